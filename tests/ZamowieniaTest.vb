Public Class ZamowieniaTest
    Inherits Pomoc

    Private ReadOnly otwarte As String = IO.Path.Combine(IO.Path.GetTempPath(), "otwarte.txt")

    ''' <summary>Puts an xdg-open first on PATH that notes the file it is asked to open.</summary>
    Private Sub Otwieranie()
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "xdg")
        IO.Directory.CreateDirectory(folder)
        IO.File.WriteAllText(IO.Path.Combine(folder, "xdg-open"), "#!/bin/sh" & vbLf & "printf '%s' ""$1"" > " & otwarte & vbLf)
        Process.Start("chmod", "+x " & IO.Path.Combine(folder, "xdg-open")).WaitForExit()
        Environment.SetEnvironmentVariable("PATH", folder & ":" & Environment.GetEnvironmentVariable("PATH"))
        IO.File.Delete(otwarte)
    End Sub

    Private Sub Koszyk(ParamArray wiersze()() As String)
        Okno.Button3.PerformClick()
        For Each w In wiersze
            Okno.DataGridView1.Rows.Add(w(0), w(1), w(2), w(3), w(4), w(5), w(6), False)
        Next
    End Sub

    Private Function Siatka() As String()()
        Return Okno.DataGridView1.Rows.Cast(Of DataGridViewRow).Select(Function(w) w.Cells.Cast(Of DataGridViewCell).Take(7).Select(Function(k) CStr(k.Value)).ToArray()).ToArray()
    End Function

    Private Shared ReadOnly trampki As String() = {"1", "Trampki_1001", "5", "37,00", "45,50", "2", "91,00"}
    Private Shared ReadOnly kozaki As String() = {"2", "Kozaki_1002", "0", "97,56", "120,00", "1", "120,00"}

    <Fact>
    Public Sub Zapis_zamowienia_tworzy_plik_czysci_koszyk_i_otwiera_plik()
        Otwieranie()
        Otworz()
        Koszyk(trampki, kozaki)
        Okno.TextBox2.Text = "Jan Kowalski"
        Okno.TextBox3.Text = "pilne"
        Okno.Button5.PerformClick()

        Dim plik As String = IO.Directory.GetFiles(Sciezka("ZAMÓWIENIA")).Single()
        Assert.Matches("^\d{8}_\d{6}_Jan Kowalski\.txt$", IO.Path.GetFileName(plik))
        Dim tekst As String() = IO.File.ReadAllLines(plik, Text.Encoding.Default)
        Assert.Equal({"Zamawiający:", "Jan Kowalski", ""}, tekst.Take(3))
        Assert.Equal("   1  " & "Trampki_1001".PadRight(37) & "5".PadLeft(10) & "37,00".PadLeft(10) & "45,50".PadLeft(10) & "2".PadLeft(10) & "91,00".PadLeft(10), tekst(4))
        Assert.Equal("211,00".PadLeft(93), tekst(7))
        Assert.Equal({"Uwagi: ", "pilne"}, tekst.Skip(10))
        Assert.Equal(0, Okno.DataGridView1.RowCount)
        Assert.Equal("", Okno.TextBox2.Text)
        Czekaj(1000)
        Assert.Equal(plik, IO.File.ReadAllText(otwarte))
    End Sub

    ''' <summary>Saves the orders through Button5 and lists the ZAMÓWIENIA folder.</summary>
    Private Function Zamowienia(ParamArray zamawiajacy() As String) As TreeNode
        Otwieranie()
        Otworz()
        For Each kto In zamawiajacy
            Koszyk(trampki, kozaki)
            Okno.TextBox2.Text = kto
            Okno.TextBox3.Text = "uwagi " & kto
            Okno.Button5.PerformClick()
        Next
        Okno.Button9.PerformClick()
        Return Wybierz("ZAMÓWIENIA")
    End Function

    <Fact>
    Public Sub Zamowienie_z_listy_pokazuje_sie_jako_tekst_i_wraca_do_koszyka()
        Zamowienia("Jan")
        Assert.Equal(1, Okno.ListBox2.Items.Count)
        Assert.True(Okno.Panel3.Visible)
        Dim plik As String = Sciezka("ZAMÓWIENIA", CStr(Okno.ListBox3.Items(0)))
        Assert.Equal(IO.File.ReadAllText(plik, Text.Encoding.Default).Replace(vbCrLf, vbLf), Okno.RichTextBox1.Text.Replace(vbCrLf, vbLf))

        Okno.Button10.PerformClick()
        Assert.Empty(Komunikaty)
        Assert.Equal({trampki, kozaki}, Siatka())
        Assert.Equal({"Jan", "uwagi Jan"}, {Okno.TextBox2.Text, Okno.TextBox3.Text})
        Assert.True(Okno.Panel2.Visible)

        Okno.DataGridView1.Rows.RemoveAt(1)
        Odpowiedz = DialogResult.Cancel
        Okno.Button10.PerformClick()
        Assert.Single(Komunikaty)
        Assert.Equal(1, Okno.DataGridView1.RowCount)
        Odpowiedz = DialogResult.OK
        Okno.Button10.PerformClick()
        Assert.Equal({trampki, kozaki}, Siatka())
    End Sub

    <Fact>
    Public Sub Usuwanie_pyta_kasuje_plik_i_trzyma_listy_razem()
        Zamowienia("A", "B", "C")
        Dim pliki As String() = Okno.ListBox3.Items.Cast(Of String).ToArray()
        Okno.ListBox2.SelectedIndex = 2

        Odpowiedz = DialogResult.Cancel
        Okno.Button12.PerformClick()
        Assert.Equal(3, IO.Directory.GetFiles(Sciezka("ZAMÓWIENIA")).Length)

        Odpowiedz = DialogResult.OK
        Okno.Button12.PerformClick()
        Assert.False(IO.File.Exists(Sciezka("ZAMÓWIENIA", pliki(2))))
        Assert.Equal(pliki.Take(2), Okno.ListBox3.Items.Cast(Of String))
        Assert.Equal(pliki.Take(2), Okno.ListBox2.Items.Cast(Of String))
        Assert.Equal(1, Okno.ListBox2.SelectedIndex)

        Okno.ListBox2.SelectedIndex = 0
        Okno.Button12.PerformClick()
        Okno.Button12.PerformClick()
        Assert.Empty(Okno.ListBox2.Items)
        Assert.Empty(IO.Directory.GetFiles(Sciezka("ZAMÓWIENIA")))
        Assert.Equal("", Okno.RichTextBox1.Text)
    End Sub
End Class
