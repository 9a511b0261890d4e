''' <summary>
''' Drives Form1's catalogue over the pictures from Obrazy and, where loaded, the stock list from
''' Magazyn_butow. Selecting a TreeView1 folder lists product names in ListBox2 and selects the
''' first; the tests then step with Button1 and Button2, search file names with Button9 or Enter in
''' TextBox4, search the stock list with RadioButton2 checked, and filter by ComboBox1's price range
''' through Button17.
''' </summary>
Public Class KatalogTest
    Inherits Pomoc

    Public Sub New()
        Obrazy()
    End Sub

    Private Function Lista() As String()
        Return Okno.ListBox2.Items.Cast(Of String).OrderBy(Function(n) n).ToArray()
    End Function

    <Fact>
    Public Sub Przegladanie_pokazuje_foldery_obrazy_i_dane_z_magazynu()
        Obraz(IO.Path.Combine("Katalog", "Sandaly"), "Sandaly_1004_20,00.bmp")
        Obraz(IO.Path.Combine("Katalog", "Sandaly"), "Klapki_1005_15,00.jpg")
        Magazyn_butow()
        Otworz()

        Dim buty As TreeNode = Wybierz("Katalog", "Buty")
        Assert.Equal({"Zimowe"}, Wezly(buty))
        ' opis.txt and the Zimowe subfolder stay out of the list, and names drop the price part of
        ' the file name.
        Assert.Equal({"Kozaki_1002", "Trampki_1001"}, Lista())
        Assert.Equal(0, Okno.ListBox2.SelectedIndex)
        Assert.NotNull(Okno.xScreenShotBox.Image)

        ' ListBox3 holds the file names in ListBox2's order, so its index picks the same product.
        Okno.ListBox2.SelectedIndex = Okno.ListBox3.Items.IndexOf("Trampki_1001_45,50.png")
        Assert.Equal("Trampki_1001", Okno.xScreenShotName.Text)
        ' Stock values come from the 1001 line (availability 5, stock 10, second price 37.00 shown
        ' as 37,00), not from the 10010 line with 7 and 70.
        Assert.Equal({"45,50", "37,00", "10", "5", "dostępny"}, {Okno.Label4.Text, Okno.Label19.Text, Okno.Label16.Text, Okno.Label12.Text, Okno.Label10.Text})
        Assert.Equal(Color.Black, Okno.Label10.ForeColor)

        Okno.ListBox2.SelectedIndex = Okno.ListBox3.Items.IndexOf("Kozaki_1002_125,00.png")
        ' Availability 0 gives "nie dostępny" in red instead of "dostępny" in black.
        Assert.Equal({"Kozaki_1002", "0", "nie dostępny"}, {Okno.xScreenShotName.Text, Okno.Label12.Text, Okno.Label10.Text})
        Assert.Equal(Color.Red, Okno.Label10.ForeColor)

        ' Under Mono, a .bmp or a .jpg saved by Bitmap.Save reads back with a resolution of 0.
        Dim nazwy As String() = {"Sandaly_1004", "Klapki_1005"}
        Wybierz("Katalog", "Sandaly")
        ' The two Sandaly files may come in either order, so the test finds which is shown first
        ' and expects the other after Button2.
        Dim pierwszy As Integer = Array.IndexOf(nazwy, Okno.xScreenShotName.Text)
        Okno.Button2.PerformClick()
        Assert.Equal(nazwy(1 - pierwszy), Okno.xScreenShotName.Text)
        Okno.Button1.PerformClick()
        Assert.Equal(nazwy(pierwszy), Okno.xScreenShotName.Text)
        Assert.NotNull(Okno.xScreenShotBox.Image)
    End Sub

    <Fact>
    Public Sub Poprzedni_i_nastepny_przechodza_po_liscie_i_zatrzymuja_sie_na_koncach()
        Magazyn_butow()
        Otworz()
        Wybierz("Katalog", "Buty")
        Dim pierwszy As String = Okno.xScreenShotName.Text
        ' Kozaki's file name says 125,00, so expecting 120,00 shows Label4 takes the price from
        ' magazyn.txt.
        Dim ceny As New Dictionary(Of String, String) From {{"Trampki_1001", "45,50"}, {"Kozaki_1002", "120,00"}}

        Okno.Button2.PerformClick()
        Assert.Equal(1, Okno.ListBox2.SelectedIndex)
        Assert.NotEqual(pierwszy, Okno.xScreenShotName.Text)
        Assert.Equal(ceny(Okno.xScreenShotName.Text), Okno.Label4.Text)
        ' Button2 on the last of two entries keeps the selection at 1; likewise Button1 on the
        ' first keeps it at 0.
        Okno.Button2.PerformClick()
        Assert.Equal(1, Okno.ListBox2.SelectedIndex)
        Assert.Equal(ceny(Okno.xScreenShotName.Text), Okno.Label4.Text)

        Okno.Button1.PerformClick()
        Assert.Equal(0, Okno.ListBox2.SelectedIndex)
        Assert.Equal(pierwszy, Okno.xScreenShotName.Text)
        Assert.Equal(ceny(pierwszy), Okno.Label4.Text)
        Okno.Button1.PerformClick()
        Assert.Equal(0, Okno.ListBox2.SelectedIndex)
    End Sub

    <Fact>
    Public Sub Szukanie_po_nazwie_pliku_zostawia_pasujace_foldery_i_pliki()
        Otworz()
        Okno.TextBox4.Text = "Tramp"
        Okno.Button9.PerformClick()

        Assert.Equal({"Katalog"}, Wezly(Okno.TreeView1.Nodes(0)))
        Wybierz("Katalog", "Buty")
        Assert.Equal({"Trampki_1001"}, Lista())

        ' Two found folders under one Buty; expanding a found folder adds its found subfolders.
        Obraz(IO.Path.Combine("Katalog", "Buty", "Letnie"), "Kapcie_1006_19,99.png")
        Okno.TextBox4.Text = "Kapcie"
        Okno.Button9.PerformClick()
        ' Kapcie now lies in Buty/Letnie and Buty/Zimowe; both found folders end up under a single
        ' Buty node.
        Dim katalog As TreeNode = Okno.TreeView1.Nodes(0).Nodes(0)
        Assert.Equal({"Buty"}, Wezly(katalog))
        Assert.Equal({"Letnie", "Zimowe"}, Wezly(katalog.Nodes(0)).OrderBy(Function(n) n))
        Dim wezel As New TreeNode()
        ' LoadDir_seek fills a fresh node with the found subfolders of the given path.
        Okno.LoadDir_seek(Sciezka("Katalog", "Buty"), wezel)
        Assert.Equal({"Letnie", "Zimowe"}, Wezly(wezel).OrderBy(Function(n) n))

        For Each nazwa In {"Sandaly", "Torby", "Worki"}
            IO.Directory.CreateDirectory(Sciezka("Katalog", nazwa, "Skorzane"))
        Next
        Okno.TextBox4.Text = ""
        ' An empty search sent with Enter rebuilds the tree; node Tags hold full paths.
        Klawisz(Okno.TextBox4, Keys.Enter)
        Assert.Contains(Sciezka("Katalog"), Okno.TreeView1.Nodes(0).Nodes.Cast(Of TreeNode).Select(Function(w) CStr(w.Tag)))

        ' GetChildren keeps only the folders found by the last search and those on the way to them.
        Wybierz("Katalog", "Buty")
        ' Sandaly, Torby and Worki exist on disk, yet Katalog's node gets only Buty.
        Okno.GetChildren(Okno.TreeView1.Nodes(0))
        Assert.Equal({"Buty"}, Wezly(Okno.TreeView1.Nodes(0).Nodes(0)))
    End Sub

    <Fact>
    Public Sub Szukanie_w_magazynie_prowadzi_od_nazwy_przez_indeks_do_plikow()
        Otworz()
        Okno.RadioButton2.Checked = True
        Okno.TextBox4.Text = "kapcie"
        ' With RadioButton2 the text is looked up in magazyn.txt; without that file a message
        ' shows and the root stays empty.
        Okno.Button9.PerformClick()
        Assert.Equal({"Brak pliku magazyn.txt"}, Komunikaty)
        Assert.Empty(Okno.TreeView1.Nodes(0).Nodes)

        Magazyn_butow()
        ' Lower-case "kapcie" still finds the Kapcie line, whose index 1003 leads to Kapcie_1003
        ' in Buty/Zimowe; Label12 then shows its availability 40000.
        Okno.Button9.PerformClick()
        Assert.Equal({"Katalog"}, Wezly(Okno.TreeView1.Nodes(0)))
        Wybierz("Katalog", "Buty", "Zimowe")
        Assert.Equal({"Kapcie_1003"}, Lista())
        Assert.Equal("40000", Okno.Label12.Text)
    End Sub

    <Fact>
    Public Sub Szukanie_po_cenie_zostawia_produkty_z_przedzialu()
        Magazyn_butow()
        Otworz()
        ' Index 5 picks a range holding Trampki at 45.50 but not Kozaki at 120.00; index 0 keeps
        ' both.
        Okno.ComboBox1.SelectedIndex = 5
        Okno.Button17.PerformClick()
        Wybierz("Katalog", "Buty")
        Assert.Equal({"Trampki_1001"}, Lista())

        Okno.ComboBox1.SelectedIndex = 0
        Okno.Button17.PerformClick()
        Wybierz("Katalog", "Buty")
        Assert.Equal({"Kozaki_1002", "Trampki_1001"}, Lista())
    End Sub
End Class
