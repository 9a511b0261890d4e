''' <summary>
''' Tests the main window's startup and title-bar buttons against a cart file written beforehand.
''' Each test first calls Zapisz_koszyk, which creates a Katalog folder and a koszyk.txt file with a
''' customer, one product line, a total and notes. Only then does it call Otworz, so that the window
''' finds the cart when it starts. The first test checks the restored tree, price ranges, grid and
''' text boxes. The second test clicks each window button in turn and ends with the close button.
''' </summary>
Public Class StartTest
    Inherits Pomoc

    Private Sub Zapisz_koszyk()
        IO.Directory.CreateDirectory(Sciezka("Katalog"))
        IO.File.WriteAllLines(Sciezka("koszyk.txt"), {"Zamawiający:", "Jan Kowalski", "",
            "No.   Kod produktu                          Na stanie    Cena_N    Cena_B     Sztuk      Suma  ",
            Linia(Trampki),
            "", "91,00".PadLeft(83), "", "", "Uwagi: ", "pilne"}, Text.Encoding.Default)
    End Sub

    <Fact>
    Public Sub Start_buduje_drzewo_ceny_i_przywraca_koszyk()
        Zapisz_koszyk()
        Otworz()

        Dim korzen As TreeNode = Okno.TreeView1.Nodes(0)
        Assert.Equal(IO.Path.GetFileName(Folder), korzen.Text)
        Assert.Contains(Sciezka("Katalog"), korzen.Nodes.Cast(Of TreeNode).Select(Function(w) CStr(w.Tag)))
        Assert.Equal({"", "0 - 2", "2 - 5", "5 - 10", "10 - 20", "20 - 50", "50 - 100", "100 - "}, Okno.ComboBox1.Items.Cast(Of String))
        Assert.Equal(1, Okno.DataGridView1.RowCount)
        Assert.Equal({Trampki}, Siatka())
        Assert.Equal("Jan Kowalski", Okno.TextBox2.Text)
        Assert.Equal("pilne", Okno.TextBox3.Text)
        Assert.Equal(Okno.Text, Okno.Label17.Text)
    End Sub

    <Fact>
    Public Sub Przyciski_okna_przelaczaja_uklad_pokazuja_orientacje_minimalizuja_i_zamykaja_z_zapisem()
        Zapisz_koszyk()
        Otworz()
        Assert.Equal(FormWindowState.Maximized, Okno.WindowState)

        Okno.Button15.PerformClick()
        Assert.Equal(FormWindowState.Normal, Okno.WindowState)
        ' 1159 by 590 is the size that Button15 gives the restored window; a second click
        ' maximises it again to the full screen width.
        Assert.Equal(New Size(1159, 590), Okno.Size)
        Okno.Button15.PerformClick()
        Assert.Equal(FormWindowState.Maximized, Okno.WindowState)
        Assert.Equal(Screen.PrimaryScreen.Bounds.Width, Okno.Width)

        Okno.Button18.PerformClick()
        Assert.Equal({"Run in landscape"}, Komunikaty)

        Okno.Button14.PerformClick()
        Assert.Equal(FormWindowState.Minimized, Okno.WindowState)

        ' Deleting the cart first means the check below passes only if closing wrote koszyk.txt
        ' anew.
        IO.File.Delete(Sciezka("koszyk.txt"))
        Okno.Button13.PerformClick()
        Czekaj()
        Assert.True(Okno.IsDisposed)
        Assert.Contains("Trampki_1001", IO.File.ReadAllText(Sciezka("koszyk.txt"), Text.Encoding.Default))
    End Sub
End Class
