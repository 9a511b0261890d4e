' Lets the user browse a catalogue of product pictures, collect chosen items in a cart grid and
' save the cart as a text order. Choosing a tree node fills ListBox3 with full file names and
' ListBox2 with display names at the same positions, optionally filtered by the code list or
' TextBox4. Selecting an entry, directly or through ChangeImage, scales the picture into
' xScreenShotBox, takes name and price from the file name and looks up stock in magazyn.txt,
' leaving the results in labels. Button23 copies those labels into a cart row, and Button5 writes
' all rows to a timestamped file in ZAMÓWIENIA, clears the cart and opens the file. Nodes whose
' path contains "ZAMÓWIENIA" list saved orders, which are shown as text instead of pictures.
Imports System.IO
Imports System.Net.Mail
Imports System.Text
Imports System.IO.Compression
Imports System.IO.Ports

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The parent of this path, from cofnij_folder, is the root that tree node paths are appended
    ''' to.
    ''' </summary>
    Public sciezka_do_folderu As String
    ''' <summary>
    ''' Codes matched in file names as "_code_", case-insensitively; scans stop at the first empty
    ''' entry, because Nothing compares equal to "" in VB.
    ''' </summary>
    Dim indeksy_plikow(500) As String
    Dim nazwy_folderow(100) As String
    Dim numer_startu As Integer

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents xScreenShotBox As System.Windows.Forms.PictureBox
    Friend WithEvents xScreenShotName As System.Windows.Forms.Label
    Friend WithEvents ListBox2 As System.Windows.Forms.ListBox
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents ListBox3 As System.Windows.Forms.ListBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox

    ''' <summary>
    ''' Builds the folder path from the parent of sciezka_do_folderu plus the node's FullPath, and
    ''' refills both lists so that an index names the same file in each. Any exception, such as a
    ''' missing folder, is swallowed, and the lists keep whatever was added before it.
    ''' </summary>
    Private Sub TreeView1_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles TreeView1.AfterSelect
        Try
            Label1.Text = cofnij_folder(sciezka_do_folderu) & IO.Path.DirectorySeparatorChar & e.Node.FullPath
            Dim dir As New DirectoryInfo(cofnij_folder(sciezka_do_folderu) & IO.Path.DirectorySeparatorChar & e.Node.FullPath)
            Dim filedatas As FileInfo() = dir.GetFiles()
            ListBox2.Items.Clear()
            ListBox3.Items.Clear()
            For Each file As System.IO.FileInfo In filedatas
                ' Only picture extensions pass, except under an order folder, where every file is
                ' listed.
                If sprawdz_rozszerzenie(file.Name) Or e.Node.FullPath.Contains("ZAMÓWIENIA") Then
                    ' Index 0 counts as no choice, so only a later entry switches on the code
                    ' filter.
                    If ComboBox1.SelectedIndex > 0 Then ' czy użytkownik wybrał indeks
                        If e.Node.FullPath.Contains("ZAMÓWIENIA") Then
                            ListBox3.Items.Add(file.Name)
                            ListBox2.Items.Add(file.Name)
                        Else
                            ' A file is added once for each code it contains, so one file can
                            ' appear several times.
                            For w = 0 To 500
                                If indeksy_plikow(w) = "" Then Exit For
                                If file.Name.ToUpper.Contains("_" + indeksy_plikow(w).ToUpper + "_") Then
                                    ListBox3.Items.Add(file.Name)
                                    ' The display name drops the extension and then the last "_"
                                    ' part, the price: "Kubek_K12_12,50.jpg" becomes
                                    ' "Kubek_K12_12,50" and then "Kubek_K12".
                                    ListBox2.Items.Add(wytnij_ostatni_znak(wytnij_ostatni_znak(file.Name, "."), "_"))
                                End If
                            Next
                        End If
                    ElseIf Len(TextBox4.Text) > 0 Then 'nie wybrał, sprawdza inne pola tesktowe
                        ' Plain substring search for TextBox4's text, ignoring case.
                        If RadioButton1.Checked Then
                            If file.Name.ToUpper.Contains(TextBox4.Text.ToUpper) Then
                                If e.Node.FullPath.Contains("ZAMÓWIENIA") Then
                                    ListBox3.Items.Add(file.Name)
                                    ListBox2.Items.Add(file.Name)
                                Else
                                    ListBox3.Items.Add(file.Name)
                                    ListBox2.Items.Add(wytnij_ostatni_znak(wytnij_ostatni_znak(file.Name, "."), "_"))
                                End If
                            End If
                        End If
                        ' This option ignores TextBox4's text and filters by the code list, like
                        ' the combo box case.
                        If RadioButton2.Checked Then
                            If e.Node.FullPath.Contains("ZAMÓWIENIA") Then
                                ListBox3.Items.Add(file.Name)
                                ListBox2.Items.Add(file.Name)
                            Else
                                For w = 0 To 500
                                    If indeksy_plikow(w) = "" Then Exit For
                                    If file.Name.ToUpper.Contains("_" + indeksy_plikow(w).ToUpper + "_") Then
                                        ListBox3.Items.Add(file.Name)
                                        ListBox2.Items.Add(wytnij_ostatni_znak(wytnij_ostatni_znak(file.Name, "."), "_"))
                                    End If
                                Next
                            End If
                        End If
                    Else ' jak nie to wszystkie
                        ' With no filter set, every file that passed the extension test is listed.
                        If e.Node.FullPath.Contains("ZAMÓWIENIA") Then
                            ListBox3.Items.Add(file.Name)
                            ListBox2.Items.Add(file.Name)
                        Else
                            ListBox3.Items.Add(file.Name)
                            ListBox2.Items.Add(wytnij_ostatni_znak(wytnij_ostatni_znak(file.Name, "."), "_"))
                        End If

                    End If
                End If


            Next
            ' An empty result clears the preview and all product and stock labels.
            If ListBox2.Items.Count = 0 Then
                xScreenShotBox.Image = Nothing
                xScreenShotName.Text = ""
                Label12.Text = ""
                Label4.Text = ""
                Label16.Text = ""
                Label19.Text = ""
            Else
                xScreenShotBox.Image = New Bitmap(Label1.Text + IO.Path.DirectorySeparatorChar + ListBox3.Items(ListBox2.SelectedIndex).ToString)
                xScreenShotName.Text = ListBox3.Items(ListBox2.SelectedIndex)
            End If
        Catch ex As Exception
        End Try
        ' Runs outside the Try, so it still runs after a swallowed exception; setting the index
        ' raises ListBox2_SelectedIndexChanged, which draws the first entry.
        If ListBox2.Items.Count > 0 Then ListBox2.SelectedIndex = 0
    End Sub
    Private Sub TreeView1_Click(sender As Object, e As System.EventArgs) Handles TreeView1.Click

    End Sub
    ''' <summary>
    ''' Builds the file path from the folder in Label1 and the ListBox3 entry at the same index as
    ''' ListBox2.
    ''' </summary>
    Private Sub ListBox2_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles ListBox2.SelectedIndexChanged

        If ListBox2.Items.Count = 0 Then
            Exit Sub
        End If
        If ListBox2.SelectedItem = Nothing Then ListBox2.SelectedItem = 1

        If ListBox2.SelectedItem = Nothing Then Exit Sub
        Dim picpath As String = (Label1.Text + IO.Path.DirectorySeparatorChar) & ListBox3.Items(ListBox2.SelectedIndex)
        ' Tests only the selected node's own text, while AfterSelect tests the node's full path.
        If TreeView1.SelectedNode.Text.Contains("ZAMÓWIENIA") Then
            Panel2.Visible = False
            Panel3.Visible = True
            ' Encoding.Default matches the encoding Button5 uses to write orders.
            RichTextBox1.Text = File.ReadAllText(picpath, Encoding.Default)
            RichTextBox1.SelectionStart = 0
        Else

            Dim InputImage As Bitmap = Image.FromFile(picpath)
            ' The larger of the two factors makes both sides fit the box with the aspect ratio
            ' kept: a 1600x1200 picture in a 400x400 box gives 4 and 3, so it is drawn at 400x300.
            ' Pictures smaller than the box get a factor below 1 and are enlarged.
            Dim ratioX As Double = InputImage.Width / xScreenShotBox.Width
            Dim ratioY As Double = InputImage.Height / xScreenShotBox.Height
            Dim ratio As Double
            If ratioX > ratioY Then
                ratio = ratioX
            Else
                ratio = ratioY
            End If
            Dim newBmp As New Bitmap(CInt(InputImage.Width / ratio), CInt(InputImage.Height / ratio))
            ' Mono reads a .bmp, or a .jpg whose density has no unit, with a resolution of 0, and
            ' SetResolution(0, 0) throws. Such a picture keeps newBmp's own resolution.
            If InputImage.HorizontalResolution > 0 And InputImage.VerticalResolution > 0 Then newBmp.SetResolution(InputImage.HorizontalResolution, InputImage.VerticalResolution)
            Dim grOut As Graphics = Graphics.FromImage(newBmp)
            grOut.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
            grOut.DrawImage(InputImage, New Rectangle(0, 0, CInt(InputImage.Width / ratio), CInt(InputImage.Height / ratio)), 0, 0, InputImage.Width, InputImage.Height, GraphicsUnit.Pixel)
            grOut.Dispose()
            ' Image.FromFile keeps the file locked until the image is disposed.
            InputImage.Dispose()
            ' The previous preview is disposed before it is replaced, so bitmaps don't pile up.
            If xScreenShotBox.Image IsNot Nothing Then xScreenShotBox.Image.Dispose()
            xScreenShotBox.Image = newBmp
            xScreenShotName.Text = wytnij_nazwe(ListBox3.Items(ListBox2.SelectedIndex))
            ' sprawdz_dostepnosc overwrites this file-name price whenever it finds a code and
            ' magazyn.txt exists.
            Label4.Text = wytnij_cene(ListBox3.Items(ListBox2.SelectedIndex))
            ' xScreenShotName has lost the price part, so the part after its last "_" is the code:
            ' "Kubek_K12" gives "K12".
            Label10.Text = sprawdz_dostepnosc(xScreenShotName.Text)
            Label6.Text = ""
            If Panel2.Visible Then
                Panel2.Visible = False
            End If
            If Panel3.Visible Then
                Panel3.Visible = False
            End If
        End If

    End Sub



    ''' <summary>
    ''' Escapes text one character at a time, doubling backslashes and putting a backslash before
    ''' single quotes: a'b\c becomes a\'b\\c. The length is held in Int16, so input over 32767
    ''' characters overflows.
    ''' </summary>
    Function format_utf(ccc)
        Dim proces As String = ""
        Dim i, dlugosc As Int16
        i = 0
        Dim zn As String = ""
        dlugosc = Len(ccc)
        For i = 1 To dlugosc
            zn = Mid(ccc, i, 1)
            Select Case zn
                Case "\"
                    zn = "\\"
                Case "'"
                    zn = "\'"
            End Select

            proces &= zn

        Next
        Return (proces)
    End Function
    ''' <summary>
    ''' Takes the code after the last "_" and reads the fixed-width columns of the first magazyn.txt
    ''' line for that code. It writes stock and prices to Label16, Label4, Label19 and Label12, and
    ''' returns the availability text.
    ''' </summary>
    Function sprawdz_dostepnosc(ByVal nazwa As String)
        Dim kod As String = ""
        Dim ind As String = ""
        Dim stan As String = ""
        Dim cena1 As String = ""
        Dim cena2 As String = ""
        Dim linia As String
        For i = Len(nazwa) To 1 Step -1
            If Mid(nazwa, i, 1) = "_" Then
                kod = Mid(nazwa, i + 1, Len(nazwa) - i + 2)
                Exit For
            End If
        Next
        ' A name without "_" has no code; the function returns "" and leaves all labels as they
        ' were.
        If Len(kod) = 0 Then Return ""

        Dim sciezka As String = Application.StartupPath + IO.Path.DirectorySeparatorChar + "magazyn.txt"
        If Not File.Exists(sciezka) Then
            Return ""
        End If
        Dim reader As System.IO.StreamReader
        ' File.OpenText reads the stock list as UTF-8.
        reader = System.IO.File.OpenText(sciezka)
        linia = reader.ReadLine
        Do While Not linia Is Nothing
            ' The line must start with the code followed by a blank, so code "12" doesn't match a
            ' line beginning "123". The first matching line wins.
            If Mid(linia, 1, Len(kod)) = kod And Trim(Mid(linia, Len(kod) + 1, 1)) = "" Then
                ' Mid is 1-based: available quantity at 41 (9 chars), stock at 65 (9), prices at
                ' 84 and 95 (10 each). A short line yields empty strings here.
                ind = Trim(Mid(linia, 41, 9))
                stan = Trim(Mid(linia, 65, 9))
                cena1 = Trim(Mid(linia, 84, 10))
                cena2 = Trim(Mid(linia, 95, 10))
                Exit Do
            End If
            linia = reader.ReadLine
        Loop
        reader.Close()

        ' An empty, non-numeric or exactly "0" stock value becomes "1"; this also happens when no
        ' line matched.
        If IsNumeric(stan) And stan <> "0" Then
        Else
            stan = "1"
        End If
        ' Decimal points become commas, matching the "0,00" defaults used across the form.
        cena1 = cena1.Replace(".", ",")
        cena2 = cena2.Replace(".", ",")
        Label16.Text = stan
        If IsNumeric(cena1) Then
            Label4.Text = cena1
        Else
            Label4.Text = "0,00"
        End If
        If IsNumeric(cena2) Then
            Label19.Text = cena2
        Else
            Label19.Text = "0,00"
        End If



        ' A positive quantity means available; zero or negative is shown but unavailable; a
        ' non-numeric value or no matching line leaves Label12 empty.
        If IsNumeric(ind) Then
            If Convert.ToDouble(ind) > 0 Then
                Label12.Text = ind
                Return "dostępny"
            Else
                Label12.Text = ind
                Return "nie dostępny"
            End If
        Else
            Label12.Text = ""
            Return "nie dostępny"
        End If
    End Function

    ''' <summary>
    ''' Moves the selection one step and clamps it at both ends. At an end the index doesn't change,
    ''' but the picture and labels are still rebuilt below.
    ''' </summary>
    Private Sub ChangeImage(ByVal pForward As Boolean)
        If ListBox2.Items.Count = 0 Then Exit Sub

        If pForward Then
            ' Changing SelectedIndex raises SelectedIndexChanged, which redraws the picture and
            ' fills the stock labels before the lines below run. As there, the stock list's price
            ' then replaces the one from the file name in Label4.
            If ListBox2.SelectedIndex < (ListBox2.Items.Count - 1) Then ListBox2.SelectedIndex += 1
        Else
            If (ListBox2.SelectedIndex > 0) Then ListBox2.SelectedIndex -= 1
        End If
        ' An order is shown as text by the selection change; it is no picture.
        If TreeView1.SelectedNode.Text.Contains("ZAMÓWIENIA") Then Exit Sub

        ' From here the selection handler's drawing and label steps run again for the new entry.
        Dim picpath As String = (Label1.Text & IO.Path.DirectorySeparatorChar) & ListBox3.Items(ListBox2.SelectedIndex)


        Dim InputImage As Bitmap = Image.FromFile(picpath)
        ' Same fit-to-box factor as in ListBox2_SelectedIndexChanged.
        Dim ratioX As Double = InputImage.Width / xScreenShotBox.Width
        Dim ratioY As Double = InputImage.Height / xScreenShotBox.Height
        Dim ratio As Double
        If ratioX > ratioY Then
            ratio = ratioX
        Else
            ratio = ratioY
        End If
        Dim newBmp As New Bitmap(CInt(InputImage.Width / ratio), CInt(InputImage.Height / ratio))
        ' A resolution of 0 (Mono, see ListBox2_SelectedIndexChanged) is not copied.
        If InputImage.HorizontalResolution > 0 And InputImage.VerticalResolution > 0 Then newBmp.SetResolution(InputImage.HorizontalResolution, InputImage.VerticalResolution)
        Dim grOut As Graphics = Graphics.FromImage(newBmp)
        grOut.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
        grOut.DrawImage(InputImage, New Rectangle(0, 0, CInt(InputImage.Width / ratio), CInt(InputImage.Height / ratio)), 0, 0, InputImage.Width, InputImage.Height, GraphicsUnit.Pixel)
        grOut.Dispose()
        InputImage.Dispose()

        ' The old preview is disposed before the new bitmap takes its place.
        If xScreenShotBox.Image IsNot Nothing Then xScreenShotBox.Image.Dispose()
        xScreenShotBox.Image = newBmp
        xScreenShotName.Text = wytnij_nazwe(ListBox3.Items(ListBox2.SelectedIndex))
        ' As in the selection handler, sprawdz_dostepnosc can replace this price with the stock
        ' list's price.
        Label4.Text = wytnij_cene(ListBox3.Items(ListBox2.SelectedIndex))
        Label10.Text = sprawdz_dostepnosc(xScreenShotName.Text)
    End Sub
    ''' <summary>
    ''' Returns everything before the last "_". If there is none, or "_" is the first character, the
    ''' whole name is returned.
    ''' </summary>
    Function wytnij_nazwe(ByVal nazwa As String)
        Dim zwrot As String = ""
        For i = Len(nazwa) To 1 Step -1
            If Mid(nazwa, i, 1) = "_" Then
                zwrot = Mid(nazwa, 1, i - 1)
                Exit For
            End If
        Next
        If Len(zwrot) = 0 Then zwrot = nazwa
        Return zwrot
    End Function
    ''' <summary>
    ''' Takes the part after the last "_" and keeps only digits and commas: "Kubek_K12_12,50.jpg"
    ''' gives "12,50". A dot is dropped, so "12.50" gives "1250"; a name without "_" gives "".
    ''' </summary>
    Function wytnij_cene(ByVal nazwa As String)
        Dim zwrot As String = ""
        Dim temp As String
        For i = Len(nazwa) To 1 Step -1
            If Mid(nazwa, i, 1) = "_" Then
                zwrot = Mid(nazwa, i + 1, Len(nazwa))
                Exit For
            End If
        Next
        temp = ""
        If Len(zwrot) > 0 Then
            For i = 1 To Len(zwrot)
                If IsNumeric(Mid(zwrot, i, 1)) Or Mid(zwrot, i, 1) = "," Then
                    temp &= Mid(zwrot, i, 1)
                End If
            Next

        End If

        Return temp
    End Function

    ''' <summary>
    ''' Button2 steps forward through the list and Button1 steps back.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As System.EventArgs) Handles Button2.Click
        ChangeImage(True)
    End Sub

    Private Sub Button1_Click(sender As Object, e As System.EventArgs) Handles Button1.Click
        ChangeImage(False)
    End Sub
    ''' <summary>
    ''' LastIndexOf is zero-based, so it equals the number of characters before the mark, and Mid
    ''' keeps exactly those. If the mark is missing (-1) or first (0), the text is returned
    ''' unchanged.
    ''' </summary>
    Function wytnij_ostatni_znak(ByVal nazwa As String, znak As String)
        Dim zwrot As String = nazwa
        Dim pozycja As Int16 = 0
        pozycja = zwrot.LastIndexOf(znak)
        If IsNumeric(pozycja) Then

            If pozycja > 0 Then zwrot = Mid(nazwa, 1, pozycja)
        End If

        Return zwrot
    End Function
    ''' <summary>
    ''' Only the text after the last dot counts, compared in lower case; a name with no dot is
    ''' rejected.
    ''' </summary>
    Function sprawdz_rozszerzenie(ByVal nazwa As String)
        Dim czy_dobry As Boolean = False
        For i = Len(nazwa) To 1 Step -1
            If Mid(nazwa, i, 1) = "." Then
                Dim rozszerzenie As String = Mid(nazwa, i + 1, Len(nazwa))
                rozszerzenie = rozszerzenie.ToLower
                If rozszerzenie = "jpg" Or _
                        rozszerzenie = "jpeg" Or _
                        rozszerzenie = "bmp" Or _
                        rozszerzenie = "png" Or _
                        rozszerzenie = "gif" Then czy_dobry = True
                Exit For
            End If
        Next
        If czy_dobry Then Return (True)
        Return (False)
    End Function
    ''' <summary>
    ''' Cuts off the last separator and everything after it: "/home/u/katalog" gives "/home/u", and
    ''' "/a/b/" gives "/a/b". A path with no separator is returned as is.
    ''' </summary>
    Function cofnij_folder(ByVal path As String)
        Dim poz As Integer
        For poz = Len(path) To 1 Step -1
            If Mid(path, poz, 1) = IO.Path.DirectorySeparatorChar Then
                path = Mid(path, 1, poz - 1)
                Exit For
            End If
        Next
        Return (path)
    End Function


    ''' <summary>
    ''' Adds the shown product to the cart. It needs a product name in xScreenShotName, and it takes
    ''' stock and prices from the labels filled by sprawdz_dostepnosc.
    ''' </summary>
    Private Sub Button23_Click(sender As Object, e As EventArgs) Handles Button23.Click
        If Len(xScreenShotName.Text) = 0 Then
            Label6.Text = ""
            Exit Sub
        End If
        ' An empty, "0" or non-numeric quantity becomes 1. Negative numbers, fractions and large
        ' values are kept, as the cart's Sztuk column takes them.
        If Len(TextBox1.Text) = 0 Or TextBox1.Text = "0" Then
            TextBox1.Text = "1"
        Else
            If IsNumeric(TextBox1.Text) Then
            Else
                TextBox1.Text = "1"
            End If
        End If
        ' Polish plural: exactly 1 gives "sztukę", exactly 2, 3 or 4 gives "sztuki", and anything
        ' else, such as 5 or 22, gives "sztuk".
        Select Case Convert.ToDouble(TextBox1.Text)
            Case 1
                Label6.Text = "Dodano 1 sztukę"
            Case 2, 3, 4
                Label6.Text = "Dodano " & TextBox1.Text & " sztuki"
            Case Else
                Label6.Text = "Dodano " & TextBox1.Text & " sztuk"
        End Select
        ' Columns: 0 number, 1 name, 2 available quantity, 3 Label19 price, 4 Label4 price, 5
        ' quantity, 6 total, 7 remove. Column 0 gets the row count, so rows are numbered from 1.
        DataGridView1.Rows.Add()
        DataGridView1.Rows(DataGridView1.RowCount - 1).Cells(0).Value = DataGridView1.RowCount
        DataGridView1.Rows(DataGridView1.RowCount - 1).Cells(1).Value = xScreenShotName.Text
        If Len(Label12.Text) = 0 Then
            DataGridView1.Rows(DataGridView1.RowCount - 1).Cells(2).Value = "0"
        Else
            DataGridView1.Rows(DataGridView1.RowCount - 1).Cells(2).Value = Label12.Text
        End If

        DataGridView1.Rows(DataGridView1.RowCount - 1).Cells(3).Value = Label19.Text
        DataGridView1.Rows(DataGridView1.RowCount - 1).Cells(4).Value = Label4.Text
        DataGridView1.Rows(DataGridView1.RowCount - 1).Cells(5).Value = TextBox1.Text
        If IsNumeric(Label4.Text) And IsNumeric(TextBox1.Text) Then
            ' Total is price times quantity: 12,50 and 3 give 37,50 under a culture whose decimal
            ' mark is a comma.
            DataGridView1.Rows(DataGridView1.RowCount - 1).Cells(6).Value = Format(Convert.ToDouble(Label4.Text) * Convert.ToDouble(TextBox1.Text), "0.00")
        Else
            DataGridView1.Rows(DataGridView1.RowCount - 1).Cells(6).Value = "0,00"
        End If

        DataGridView1.Rows(DataGridView1.RowCount - 1).Cells(7).Value = False
        ' A relative path, so this looks in the current directory, not the startup folder. If the
        ' file exists, the quantity box is cleared after each add.
        If File.Exists("ilosc.txt") Then
            TextBox1.Text = ""

        End If
    End Sub

    ''' <summary>
    ''' Shows the cart panel, hides the order text panel and moves focus to the grid.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Label6.Text = ""
        Panel3.Visible = False
        Panel2.Visible = True
        DataGridView1.Focus()
    End Sub

    Private Sub DataGridView1_CellClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellClick
        ' A click on the header has row index -1 and removes nothing.
        If e.ColumnIndex = 7 And e.RowIndex >= 0 Then
            ' Column 7 acts as the remove button for the clicked row. The remaining rows are
            ' renumbered from 1.
            DataGridView1.Rows.Remove(DataGridView1.Rows(e.RowIndex))
            ' Numbers are rewritten as text, while Button23 stores the row count as a number.
            For wiersz = 0 To DataGridView1.RowCount - 1
                DataGridView1.Rows(wiersz).Cells(0).Value = (wiersz + 1).ToString
            Next
        End If
    End Sub
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Panel2.Visible = False
    End Sub

    ''' <summary>
    ''' Empties the cart, the customer and notes boxes, and deletes koszyk.txt in the startup
    ''' folder.
    ''' </summary>
    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        DataGridView1.Rows.Clear()

        TextBox2.Text = ""
        TextBox3.Text = ""
        If File.Exists(Application.StartupPath + IO.Path.DirectorySeparatorChar + "koszyk.txt") Then File.Delete(Application.StartupPath + IO.Path.DirectorySeparatorChar + "koszyk.txt")
    End Sub

    ''' <summary>
    ''' Does nothing when the cart is empty. Otherwise it writes the customer, one fixed-width line
    ''' per row, the grand total and the notes.
    ''' </summary>
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        If System.IO.Directory.Exists(Application.StartupPath + IO.Path.DirectorySeparatorChar + "ZAMÓWIENIA") Then
        Else
            System.IO.Directory.CreateDirectory(Application.StartupPath + IO.Path.DirectorySeparatorChar + "ZAMÓWIENIA")
        End If
        Dim nazwa_pliku As String

        Dim fs1 As System.IO.FileStream
        Dim sw As System.IO.StreamWriter
        Dim wiersze_wartosc As Double = 0
        ' At most the first 16 characters of the customer text, trimmed, go into the file name.
        Dim nazwa_krotka As String = usun_zastrzezone_znaki(TextBox2.Text)
        nazwa_krotka = Trim(Mid(nazwa_krotka, 1, 16))
        If DataGridView1.RowCount > 0 Then
            ' The name follows yyyyMMdd_HHmmss_customer.txt; FileMode.Create overwrites a file
            ' saved in the same second with the same customer text.
            nazwa_pliku = Application.StartupPath & IO.Path.DirectorySeparatorChar & "ZAMÓWIENIA" & IO.Path.DirectorySeparatorChar + Format(Now(), "yyyyMMdd") + "_" + Format(Now(), "HHmmss") + "_" + nazwa_krotka + ".txt"
            fs1 = New System.IO.FileStream(nazwa_pliku, FileMode.Create, FileAccess.Write)

            sw = New System.IO.StreamWriter(fs1, System.Text.Encoding.Default)
            Dim lp As Integer
            Dim zn1, zn2, zn3, zn4, zn5, zn6 As String


            sw.Write("Zamawiający:" + vbCrLf)
            sw.Write(TextBox2.Text)
            sw.Write(vbCrLf + vbCrLf)
            ' The header order matches the cells written below: available (2), Cena_N (3), Cena_B
            ' (4), quantity (5), total (6).
            sw.Write("No.   Kod produktu                          Na stanie    Cena_N    Cena_B     Sztuk      Suma  " & vbCrLf)
            For lp = 1 To DataGridView1.RowCount

                zn1 = Convert.ToString(DataGridView1.Rows(lp - 1).Cells(0).Value)
                ' The name is cut to 37 characters so that it fits its column.
                zn4 = Mid(Convert.ToString(DataGridView1.Rows(lp - 1).Cells(1).Value), 1, 37)
                zn2 = Convert.ToString(DataGridView1.Rows(lp - 1).Cells(2).Value)
                zn3 = Convert.ToString(DataGridView1.Rows(lp - 1).Cells(3).Value)
                zn5 = Convert.ToString(DataGridView1.Rows(lp - 1).Cells(4).Value)
                zn6 = Convert.ToString(DataGridView1.Rows(lp - 1).Cells(5).Value)
                Dim ww As String = Convert.ToString(DataGridView1.Rows(lp - 1).Cells(6).Value)
                ' Row totals are parsed back from their text with the current culture.
                wiersze_wartosc += Convert.ToDouble(ww)

                ' The number is right-aligned in 4 characters, then two spaces and the name padded
                ' to 37, then five right-aligned 10-character columns. A value longer than its
                ' width gives Space a negative count, which throws.
                sw.Write(Space(4 - Len(zn1)) + zn1 + "  " + zn4 + Space(37 - Len(zn4)) + Space(10 - Len(zn2)) + zn2 + Space(10 - Len(zn3)) + zn3 + Space(10 - Len(zn5)) + zn5 + Space(10 - Len(zn6)) + zn6 + Space(10 - Len(ww)) + ww + vbCrLf)

            Next
            ' 4 + 2 + 37 + 5 × 10 = 93, so the grand total ends in the same column as the row
            ' totals.
            sw.Write(vbCrLf + Space(93 - Len(Format(wiersze_wartosc, "0.00"))) + Format(wiersze_wartosc, "0.00") + vbCrLf)
            sw.Write(vbCrLf + vbCrLf + "Uwagi: " + vbCrLf)
            sw.Write(TextBox3.Text)
            sw.Close()
            fs1.Close()
            ' Clearing runs only after the file is closed, so the cart is emptied only once the
            ' order is written.
            Button6.PerformClick()
            ' This opens the saved order with the program associated with .txt. Mono cannot open a
            ' data file by itself, so there xdg-open does it.
            If Environment.OSVersion.Platform = PlatformID.Unix Then
                Process.Start("xdg-open", """" & nazwa_pliku & """")
            Else
                Process.Start(nazwa_pliku)
            End If

        End If
    End Sub


End Class
