''' <summary>
''' Checks Form1's cart in DataGridView1: number, code, stock, net and gross price, quantity, sum,
''' and a column 7 that deletes its row. Button23 adds the shown product with TextBox1's quantity,
''' editing a quantity recomputes its sum, Button8 reports the total, Button6 clears everything, and
''' Timer1 saves koszyk.txt or deletes it when the cart is empty.
''' </summary>
Public Class KoszykTest
    Inherits Pomoc

    <Fact>
    Public Sub Dodanie_do_koszyka_bierze_podglad_i_ilosc()
        Obrazy()
        Magazyn_butow()
        Otworz()
        Wybierz("Katalog", "Buty")
        Okno.ListBox2.SelectedIndex = Okno.ListBox3.Items.IndexOf("Trampki_1001_45,50.png")

        Okno.TextBox1.Text = ""
        Okno.Button23.PerformClick()
        ' An empty quantity counts as 1, and the label's wording follows the number: 1 sztukę, 3
        ' sztuki, 2,5 sztuk.
        Assert.Equal("Dodano 1 sztukę", Okno.Label6.Text)
        Assert.Equal({"1", "Trampki_1001", "5", "37,00", "45,50", "1", "45,50"}, Siatka()(0))
        Okno.TextBox1.Text = "3"
        Okno.Button23.PerformClick()
        Assert.Equal("Dodano 3 sztuki", Okno.Label6.Text)
        ' Sum is gross price times quantity: 45,50 × 3 = 136,50; rows are numbered in order.
        Assert.Equal({"2", "Trampki_1001", "5", "37,00", "45,50", "3", "136,50"}, Siatka()(1))
        Okno.TextBox1.Text = "0"
        Okno.Button23.PerformClick()
        ' A quantity of 0 is also taken as 1.
        Assert.Equal({"Dodano 1 sztukę", "1"}, {Okno.Label6.Text, Siatka()(2)(5)})
        Okno.TextBox1.Text = "2,5"
        Okno.Button23.PerformClick()
        ' Fractions are kept: 45,50 × 2,5 = 113,75.
        Assert.Equal({"Dodano 2,5 sztuk", "113,75"}, {Okno.Label6.Text, Siatka()(3)(6)})

        Okno.Button3.PerformClick()
        Assert.True(Okno.Panel2.Visible)
        Assert.Equal("", Okno.Label6.Text)
        Okno.Button4.PerformClick()
        Assert.False(Okno.Panel2.Visible)
    End Sub

    <Fact>
    Public Sub Enter_otwiera_sztuki_a_koniec_edycji_liczy_sume_i_blokuje_komorke()
        Otworz()
        Koszyk({"1", "Trampki_1001", "5", "37,00", "45,50", "1", "45,50"})
        Okno.DataGridView1.CurrentCell = Okno.DataGridView1.Rows(0).Cells(1)

        Okno.DataGridView1.Focus()
        ' Enter on the code cell jumps to the quantity column, 5, in edit mode.
        Klawisz(Okno.DataGridView1, Keys.Enter)
        Assert.Equal(5, Okno.DataGridView1.CurrentCell.ColumnIndex)
        Assert.True(Okno.DataGridView1.IsCurrentCellInEditMode)
        Okno.DataGridView1.EditingControl.Text = "4"
        Klawisz(Okno.DataGridView1.EditingControl, Keys.Enter)

        ' Ending the edit recomputes 45,50 × 4 = 182,00 and locks the quantity cell again.
        Assert.Equal({"4", "182,00"}, {CStr(Okno.DataGridView1.Rows(0).Cells(5).Value), CStr(Okno.DataGridView1.Rows(0).Cells(6).Value)})
        Assert.True(Okno.DataGridView1.Rows(0).Cells(5).ReadOnly)
    End Sub

    <Fact>
    Public Sub Ostatnia_kolumna_usuwa_wiersz_suma_liczy_a_czyszczenie_oproznia()
        Otworz()
        Koszyk({"1", "Trampki_1001", "5", "37,00", "45,50", "1", "45,50"},
               {"2", "Kozaki_1002", "0", "97,56", "120,00", "2", "240,00"},
               {"3", "Kapcie_1003", "2", "8,12", "9,99", "1", "9,99"})
        Okno.DataGridView1.CurrentCell = Okno.DataGridView1.Rows(0).Cells(7)
        Zdarzenie(Okno.DataGridView1, "OnCellClick", New DataGridViewCellEventArgs(7, 0))
        ' The click on column 7 removes the first row and renumbers the rest from 1.
        Assert.Equal({"1", "2"}, Okno.DataGridView1.Rows.Cast(Of DataGridViewRow).Select(Function(w) CStr(w.Cells(0).Value)))
        Assert.Equal("Kozaki_1002", Siatka()(0)(1))

        Okno.Button8.PerformClick()
        ' The total covers the remaining rows: 240,00 + 9,99 = 249,99.
        Assert.Equal({"Suma: 249,99"}, Komunikaty)

        Okno.TextBox2.Text = "Jan Kowalski"
        Okno.TextBox3.Text = "pilne"
        IO.File.WriteAllText(Sciezka("koszyk.txt"), "")
        Okno.Button6.PerformClick()
        Assert.Equal(0, Okno.DataGridView1.RowCount)
        Assert.Equal({"", ""}, {Okno.TextBox2.Text, Okno.TextBox3.Text})
        ' Button6 empties the cart and the customer fields and deletes koszyk.txt.
        Assert.False(IO.File.Exists(Sciezka("koszyk.txt")))
    End Sub

    <Fact>
    Public Sub Zegar_zapisuje_koszyk_a_pusty_koszyk_usuwa_plik()
        Otworz()
        Assert.True(Okno.Timer1.Enabled)
        Koszyk(Trampki)
        Okno.TextBox2.Text = "Jan Kowalski"
        Zdarzenie(Okno.Timer1, "OnTick", EventArgs.Empty)
        Dim zapis As String() = IO.File.ReadAllLines(Sciezka("koszyk.txt"), Text.Encoding.Default)
        Assert.Equal("Jan Kowalski", zapis(1))
        ' koszyk.txt holds the customer name on its second line and the first cart row, in Linia's
        ' format, on its fifth.
        Assert.Equal(Linia(Trampki), zapis(4))

        ' A quantity wider than its column can't be written; the basket saved before stays.
        Okno.DataGridView1.Rows.Add("2", "Kozaki_1002", "0", "97,56", "120,00", "12345678901", "0,00", False)
        Zdarzenie(Okno.Timer1, "OnTick", EventArgs.Empty)
        Assert.Equal(zapis, IO.File.ReadAllLines(Sciezka("koszyk.txt"), Text.Encoding.Default))

        Okno.DataGridView1.Rows.Clear()
        Zdarzenie(Okno.Timer1, "OnTick", EventArgs.Empty)
        Assert.False(IO.File.Exists(Sciezka("koszyk.txt")))
    End Sub
End Class
