''' <summary>
''' Tests saving, listing, reopening and deleting orders in the ZAMÓWIENIA folder. Otwieranie places
''' a fake xdg-open first on PATH, and that script records the path it was asked to open. Zapis
''' checks the saved file's name and layout, the emptied cart and that path. Zamowienia saves one
''' order per customer through Button5, then opens the folder's list, and the other two tests run on
''' that list. Odpowiedz is set before each click that may ask a question, which decides the answer
''' the dialog returns.
''' </summary>
Public Class ZamowieniaTest
    Inherits Pomoc

    ''' <summary>
    ''' Written by the fake xdg-open script; it is read back to learn which file the program opened.
    ''' </summary>
    Private ReadOnly otwarte As String = IO.Path.Combine(IO.Path.GetTempPath(), "otwarte.txt")

    ''' <summary>Puts an xdg-open first on PATH that notes the file it is asked to open.</summary>
    Private Sub Otwieranie()
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "xdg")
        IO.Directory.CreateDirectory(folder)
        ' printf writes the first argument with no newline, so ReadAllText returns exactly the
        ' opened path.
        IO.File.WriteAllText(IO.Path.Combine(folder, "xdg-open"), "#!/bin/sh" & vbLf & "printf '%s' ""$1"" > " & otwarte & vbLf)
        Process.Start("chmod", "+x " & IO.Path.Combine(folder, "xdg-open")).WaitForExit()
        ' Prepending the folder makes this script win over any system xdg-open for the rest of the
        ' process.
        Environment.SetEnvironmentVariable("PATH", folder & ":" & Environment.GetEnvironmentVariable("PATH"))
        ' Removing an earlier note keeps the final assertion from passing on a previous run's
        ' path.
        IO.File.Delete(otwarte)
    End Sub

    <Fact>
    Public Sub Zapis_zamowienia_tworzy_plik_czysci_koszyk_i_otwiera_plik()
        Otwieranie()
        Otworz()
        Koszyk(Trampki, Kozaki)
        Okno.TextBox2.Text = "Jan Kowalski"
        Okno.TextBox3.Text = "pilne"
        Okno.Button5.PerformClick()

        Dim plik As String = IO.Directory.GetFiles(Sciezka("ZAMÓWIENIA")).Single()
        ' The name is eight digits, six digits, then the customer; for example 20240101_120000_Jan
        ' Kowalski.txt has this shape.
        Assert.Matches("^\d{8}_\d{6}_Jan Kowalski\.txt$", IO.Path.GetFileName(plik))
        Dim tekst As String() = IO.File.ReadAllLines(plik, Text.Encoding.Default)
        Assert.Equal({"Zamawiający:", "Jan Kowalski", ""}, tekst.Take(3))
        Assert.Equal(Linia(Trampki), tekst(4))
        Assert.Equal("211,00".PadLeft(93), tekst(7))
        Assert.Equal({"Uwagi: ", "pilne"}, tekst.Skip(10))
        Assert.Equal(0, Okno.DataGridView1.RowCount)
        Assert.Equal("", Okno.TextBox2.Text)
        ' The opening runs through an outside process, so the note is only checked after a pause.
        Czekaj(1000)
        Assert.Equal(plik, IO.File.ReadAllText(otwarte))
    End Sub

    ''' <summary>Saves the orders through Button5 and lists the ZAMÓWIENIA folder.</summary>
    Private Function Zamowienia(ParamArray zamawiajacy() As String) As TreeNode
        Otwieranie()
        Otworz()
        For Each kto In zamawiajacy
            Koszyk(Trampki, Kozaki)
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
        Okno.Button2.PerformClick()
        Assert.True(Okno.Panel3.Visible)

        Okno.Button10.PerformClick()
        ' Loading into an empty cart asks nothing.
        Assert.Empty(Komunikaty)
        Assert.Equal({Trampki, Kozaki}, Siatka())
        Assert.Equal({"Jan", "uwagi Jan"}, {Okno.TextBox2.Text, Okno.TextBox3.Text})
        Assert.True(Okno.Panel2.Visible)

        Okno.DataGridView1.Rows.RemoveAt(1)
        ' Once the cart holds rows, Button10 asks first: Cancel keeps the remaining row, while OK
        ' replaces the cart with the order.
        Odpowiedz = DialogResult.Cancel
        Okno.Button10.PerformClick()
        Assert.Single(Komunikaty)
        Assert.Equal(1, Okno.DataGridView1.RowCount)
        Odpowiedz = DialogResult.OK
        Okno.Button10.PerformClick()
        Assert.Equal({Trampki, Kozaki}, Siatka())
    End Sub

    <Fact>
    Public Sub Usuwanie_pyta_kasuje_plik_i_trzyma_listy_razem()
        Zamowienia("A", "B", "C")
        Dim pliki As String() = Okno.ListBox3.Items.Cast(Of String).ToArray()
        ' With nothing selected, neither deleting nor loading changes the files or the cart.
        Okno.ListBox2.SelectedIndex = -1
        Okno.Button12.PerformClick()
        Okno.Button10.PerformClick()
        Assert.Equal({3, 0}, {IO.Directory.GetFiles(Sciezka("ZAMÓWIENIA")).Length, Okno.DataGridView1.RowCount})
        Okno.ListBox2.SelectedIndex = 2

        Odpowiedz = DialogResult.Cancel
        Okno.Button12.PerformClick()
        Assert.Equal(3, IO.Directory.GetFiles(Sciezka("ZAMÓWIENIA")).Length)

        Odpowiedz = DialogResult.OK
        Okno.Button12.PerformClick()
        Assert.False(IO.File.Exists(Sciezka("ZAMÓWIENIA", pliki(2))))
        Assert.Equal(pliki.Take(2), Okno.ListBox3.Items.Cast(Of String))
        Assert.Equal(pliki.Take(2), Okno.ListBox2.Items.Cast(Of String))
        ' Deleting the last item moves the selection to the new last item.
        Assert.Equal(1, Okno.ListBox2.SelectedIndex)

        Okno.ListBox2.SelectedIndex = 0
        ' The second click works only because the selection stays on an item after the first
        ' deletion.
        Okno.Button12.PerformClick()
        Okno.Button12.PerformClick()
        Assert.Empty(Okno.ListBox2.Items)
        Assert.Empty(IO.Directory.GetFiles(Sciezka("ZAMÓWIENIA")))
        Assert.Equal("", Okno.RichTextBox1.Text)
    End Sub
End Class
