' Form1 shows a folder tree rooted at the application's start folder and loads one level of
' subfolders at a time. It can narrow that tree by a search over file names, over item indexes
' listed in magazyn.txt, or over a price range from the same file. The search routines fill the
' shared array nazwy_folderow with deduplicated folder paths that begin with the start folder's
' name, then build nodes for those paths; the index and price searches first gather matching
' indexes into indeksy_plikow. While a search text or price range is set, expanding a node goes
' through LoadDir_seek instead of LoadDir, so only listed folders are added, and GetAllChildren
' can prune nodes that are not on a listed path. LoadDir, LoadDir_seek and the two search routines
' run under On Error Resume Next, so a failing statement is skipped and the rest continues.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form
    Friend WithEvents Button18 As System.Windows.Forms.Button
    Friend WithEvents Button17 As System.Windows.Forms.Button
    Friend WithEvents Button23 As System.Windows.Forms.Button
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column8 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column7 As System.Windows.Forms.DataGridViewCheckBoxColumn

    Private Sub Form1_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        ' Ratios of screen size to the form's current size, e.g. a 1920-wide screen over a
        ' 960-wide form gives 2; they are taken before the window state change below alters Width
        ' and Height.
        przelicznik_w_poziomie = My.Computer.Screen.Bounds.Width / Width
        przelicznik_w_pionie = My.Computer.Screen.Bounds.Height / Height


        ' Both panels get the same place and size, so whichever one is shown covers the same 620
        ' by 540 area at (512, 30).
        Panel3.Location = New Point(512, 30)
        Panel3.Size = New Size(620, 540)
        Panel2.Location = New Point(512, 30)
        Panel2.Size = New Size(620, 540)

        ' The item order matters: LoadDir_szukanie_cena maps SelectedIndex 1 to 7 to these ranges,
        ' and TreeView1_AfterExpand treats the blank item at index 0 as no price filter.
        ComboBox1.Items.Clear()
        ComboBox1.Items.Add("")
        ComboBox1.Items.Add("0 - 2")
        ComboBox1.Items.Add("2 - 5")
        ComboBox1.Items.Add("5 - 10")
        ComboBox1.Items.Add("10 - 20")
        ComboBox1.Items.Add("20 - 50")
        ComboBox1.Items.Add("50 - 100")
        ComboBox1.Items.Add("100 - ")


        ' Flips the window state: a normal window is set up with ustaw_max and maximized, and any
        ' other state goes through ustaw_normal and back to normal.
        If WindowState = FormWindowState.Normal Then
            ustaw_max()
            WindowState = FormWindowState.Maximized
        Else
            ustaw_normal()

            WindowState = FormWindowState.Normal
        End If
        sprawdz_koszyk()

        ' The tree root is the folder the program started from; LoadFolderTree throws
        ' DirectoryNotFoundException if it is missing, and that exception is not caught here.
        sciezka_do_folderu = Application.StartupPath
        LoadFolderTree(sciezka_do_folderu)
        TreeView1.Sort()

        Label16.Text = ""
        Label10.Text = ""
        Label12.Text = ""
        Label6.Text = ""
        Label17.Text = Me.Text


        ' numer_startu is incremented before Timer1 starts, so the timer's handler sees the new
        ' count.
        numer_startu += 1
        Timer1.Enabled = True


    End Sub

    ''' <summary>
    ''' Portrait means the primary screen's bounds are taller than wide; a square screen counts as
    ''' landscape.
    ''' </summary>
    Sub DetectScreenRotation(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button18.Click

        Dim bounds As Rectangle = Screen.GetBounds(Screen.PrimaryScreen.Bounds)
        If (bounds.Height > bounds.Width) Then
            MsgBox("Run in portrait", MsgBoxStyle.OkOnly, "Portrait")
        Else
            MsgBox("Run in landscape", MsgBoxStyle.OkOnly, "Landscape")
        End If
    End Sub


    ''' <summary>
    ''' Adds a root node for path and loads its first level of subfolders into it.
    ''' </summary>
    Sub LoadFolderTree(ByVal path As String)

        Dim RootNode As TreeNode
        If IO.Directory.Exists(path) Then
            ' A path of three characters or fewer, such as a drive root "C:\", is shown whole
            ' because it has no folder name; longer paths show only their last segment.
            If path.Length <= 3 Then
                RootNode = TreeView1.Nodes.Add(path)

            Else
                RootNode = TreeView1.Nodes.Add(My.Computer.FileSystem.GetName(path))
            End If


            ' Tag keeps the full path, and the expand handlers read Tag, not Text, to list the
            ' folder.
            RootNode.Tag = path
            LoadDir(path, RootNode)
        Else
            Throw New IO.DirectoryNotFoundException()
        End If

        ' Nodes(0) is the first root in the tree, which is the node just added only when the tree
        ' was empty before.
        TreeView1.Focus()
        TreeView1.Nodes(0).Expand()

    End Sub

    ''' <summary>
    ''' Loading the children of each child of the expanded node, one level ahead, lets those
    ''' children show an expand sign before they are opened. Any search text, or a price range other
    ''' than the blank item, switches to the filtered loader.
    ''' </summary>
    Private Sub TreeView1_AfterExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterExpand


        For Each item As TreeNode In e.Node.Nodes
            If Len(TextBox4.Text) > 0 Or ComboBox1.SelectedIndex > 0 Then
                'sprawdzanie  

                LoadDir_seek(item.Tag, item)
            Else

                LoadDir(item.Tag, item)

            End If
        Next


    End Sub

    ''' <summary>
    ''' Adds one node per direct subfolder of DirPath under Node, with Tag set to the subfolder's
    ''' full path and image 0.
    ''' </summary>
    Sub LoadDir(ByVal DirPath As String, ByVal Node As TreeNode)


        ' A folder that cannot be listed, for example one without access rights, just leaves Node
        ' without children.
        On Error Resume Next
        ' A node that already has children is left as it is, so expanding the same node again adds
        ' no duplicates.
        If Node.Nodes.Count = 0 Then
            For Each d As String In My.Computer.FileSystem.GetDirectories(DirPath)
                ' VB compares a string with Nothing as if it were an empty string, so this holds
                ' for any non-empty DirPath.
                If DirPath <> Nothing Then
                    'platforma pomiarowa
                    Dim index As Integer

                    ' e.g. d "C:\App\Data" gives index 6 and the node text "Data".
                    index = d.LastIndexOf(IO.Path.DirectorySeparatorChar)

                    Node.Nodes.Add(d.Substring(index + 1, d.Length - index - 1).Trim).Tag = d

                    Node.LastNode.ImageIndex = 0
                End If

            Next
        End If

    End Sub

    ''' <summary>
    ''' Fills nazwy_folderow with the folders that hold matching files and adds nodes for them under
    ''' Node. RadioButton1 matches file names against TextBox4; RadioButton2 matches item names from
    ''' magazyn.txt and then looks up files by their index.
    ''' </summary>
    Sub LoadDir_szukanie(ByVal DirPath As String, ByVal Node As TreeNode)

        On Error Resume Next

        Dim index As Integer
        Dim katalog As String

        If RadioButton1.Checked Then
            index = DirPath.LastIndexOf(IO.Path.DirectorySeparatorChar)
            ' katalog is the last segment of DirPath plus a separator, e.g. "C:\App" gives "App\",
            ' so the stored entries have the same form as the root node's text and
            ' TreeNode.FullPath.
            katalog = DirPath.Substring(index + 1, DirPath.Length - index - 1) & IO.Path.DirectorySeparatorChar

            '***************************************************************** nazwy_folderow
            Dim nazwa As String = ""
            ' All 101 slots are cleared first; the dedup loop below relies on the first empty slot
            ' marking the end of the list.
            For i = 0 To 100
                nazwy_folderow(i) = ""
            Next

            Dim counter As Short

            counter = 0
            ' The search text sits between wildcards, so it can appear anywhere in a file name in
            ' any subfolder.
            For Each f As String In My.Computer.FileSystem.GetFiles(DirPath, FileIO.SearchOption.SearchAllSubDirectories, "*" & TextBox4.Text & "*.*")


                index = f.IndexOf(format_utf(DirPath))

                ' s is f relative to DirPath: Mid is 1-based, so starting at Len(DirPath)+2 skips
                ' DirPath and its separator. For DirPath "C:\App" and f "C:\App\A\B\x.txt", s is
                ' "A\B\x.txt", the last separator is at 3, and nazwa becomes "App\A\B".
                Dim s = Mid(f, Len(DirPath) + 2, Len(f) - Len(DirPath))
                index = s.LastIndexOf(IO.Path.DirectorySeparatorChar)
                nazwa = katalog & Mid(s, 1, index)

                ' First-fit dedup: a path already present stops the scan, otherwise it takes the
                ' first empty slot. Slots fill in order with no gaps, and once all 101 are used,
                ' further folders are dropped.
                For i = 0 To 100

                    If nazwy_folderow(i) = nazwa Then

                        Exit For
                    End If
                    If nazwy_folderow(i) = "" Then
                        nazwy_folderow(i) = nazwa
                        Exit For
                    End If
                Next i


            Next

            ' Each entry is cut after its first separator to drop the katalog prefix: "App\A\B"
            ' gives index 3 and nazwa_podkatalog "A\B".
            For i = 0 To 100
                If Len(nazwy_folderow(i)) > 0 Then
                    index = nazwy_folderow(i).IndexOf(IO.Path.DirectorySeparatorChar)
                    Dim nazwa_podkatalog As String = Mid(nazwy_folderow(i), index + 2, Len(nazwy_folderow(i)) - index)
                    Dim k As Short = 1
                    If nazwa_podkatalog.Contains(IO.Path.DirectorySeparatorChar) Then

                        Dim nazwa_podkatalog_1 As String = ""

                        Dim gora_drzewa As TreeNode = Node


                        ' Walks the path one segment at a time, e.g. "A\B\C" yields "A" and then
                        ' "B", with gora_drzewa following the created or found node; "C" is left
                        ' for the line after the loop.
                        Do While nazwa_podkatalog.Contains(IO.Path.DirectorySeparatorChar)
                            index = nazwa_podkatalog.IndexOf(IO.Path.DirectorySeparatorChar)

                            nazwa_podkatalog_1 = Mid(nazwa_podkatalog, 1, index)
                            nazwa_podkatalog = Mid(nazwa_podkatalog, index + 2, Len(nazwa_podkatalog) - index)


                            If k = 1 Then
                                ' An existing key means the top-level node is reused instead
                                ' of added twice.
                                If Node.Nodes.ContainsKey(nazwa_podkatalog_1) Then

                                Else
                                    ' The key is the segment name, which ContainsKey and
                                    ' Nodes(key) look up for later entries.
                                    Node.Nodes.Add(nazwa_podkatalog_1, nazwa_podkatalog_1)
                                    Node.LastNode.Tag = nazwa_podkatalog_1

                                    Node.LastNode.ImageIndex = 0
                                End If

                            Else

                                ' Each level is looked up under the node of the level above and
                                ' added only when it is missing there.
                                If Not gora_drzewa.Nodes.ContainsKey(nazwa_podkatalog_1) Then gora_drzewa.Nodes.Add(nazwa_podkatalog_1, nazwa_podkatalog_1)
                            End If

                            k = k + 1
                            ' Nodes(key) returns the child with that Name, so the next segment is
                            ' nested under it.
                            gora_drzewa = gora_drzewa.Nodes(nazwa_podkatalog_1)

                        Loop


                        If Not gora_drzewa.Nodes.ContainsKey(nazwa_podkatalog) Then gora_drzewa.Nodes.Add(nazwa_podkatalog, nazwa_podkatalog)

                    Else
                        ' A single-segment path is added straight under Node, with Tag set to the
                        ' segment name.
                        Node.Nodes.Add(nazwa_podkatalog)
                        Node.LastNode.Tag = nazwa_podkatalog

                        Node.LastNode.ImageIndex = 0
                    End If


                End If
            Next







        End If

        ' Index search: magazyn.txt is read as fixed-width lines, item names that match TextBox4
        ' give their indexes, and files whose names hold "_index_" mark the folders to list.
        If RadioButton2.Checked Then
            index = DirPath.LastIndexOf(IO.Path.DirectorySeparatorChar)
            katalog = DirPath.Substring(index + 1, DirPath.Length - index - 1) & IO.Path.DirectorySeparatorChar

            '***************************************************************** nazwy_folderow
            Dim nazwa As String = ""
            For i = 0 To 100
                nazwy_folderow(i) = ""
            Next


            'czyszczenie indeksy_plikow[]
            For i = 0 To 500
                indeksy_plikow(i) = ""
            Next

            Dim indeks As String = ""

            Dim cale_indeksy As String



            ' magazyn.txt must sit in the start folder; when it is missing, a message is shown in
            ' the _okno_ dialog and the sub exits before the tree is expanded.
            cale_indeksy = Application.StartupPath & IO.Path.DirectorySeparatorChar & "magazyn.txt"
            If IO.File.Exists(cale_indeksy) = False Then
                _okno_.Label1.Text = "Brak pliku magazyn.txt"
                _okno_.ShowDialog()
                Exit Sub

            Else
                Dim objreader As System.IO.StreamReader
                objreader = System.IO.File.OpenText(cale_indeksy)
                Dim strLine As String
                Dim indeks_nazwa As String
                strLine = objreader.ReadLine()
                Do Until strLine Is Nothing
                    indeks_nazwa = ""
                    ' Lines of 65 characters or fewer are skipped. The name is the 8 characters
                    ' from column 75 (1-based), so a line of 66 to 74 characters gives an empty
                    ' name, which matches only an empty search text.
                    If Len(strLine) > 65 Then
                        indeks_nazwa = Trim(Mid(strLine, 75, 8))
                    Else
                        ' The next line is read before jumping to dalej, which sits just before
                        ' Loop, so the read at the end of the loop body is not repeated.
                        strLine = objreader.ReadLine()
                        GoTo dalej
                    End If

                    ' Matching ignores case and finds the text anywhere in the name, so an empty
                    ' TextBox4 matches every line that is long enough.
                    If indeks_nazwa.ToLower.Contains(TextBox4.Text.ToLower) Then

                        ' The index is the first 8 characters and goes into the first empty slot
                        ' of indeksy_plikow; with more than 501 matches the rest are dropped, and
                        ' the same index can be stored twice.
                        indeks = Trim(Mid(strLine, 1, 8))


                        For i = 0 To 500
                            If indeksy_plikow(i) = "" Then
                                indeksy_plikow(i) = indeks

                                Exit For
                            End If


                        Next

                    End If
                    strLine = objreader.ReadLine()
dalej:
                Loop
                objreader.Close()
            End If

            ' Stops at the first empty slot, which marks the end of the collected indexes.
            For i = 0 To 500
                If indeksy_plikow(i) = "" Then
                    Exit For
                End If
                ' Files are found by the index wrapped in underscores, e.g. index AB12 matches a
                ' name like part_AB12_v2.txt in any subfolder.
                For Each f As String In My.Computer.FileSystem.GetFiles(DirPath, FileIO.SearchOption.SearchAllSubDirectories, "*" & "_" & indeksy_plikow(i) & "_" & "*")

                    index = f.IndexOf(format_utf(DirPath))

                    Dim s = Mid(f, Len(DirPath) + 2, Len(f) - Len(DirPath))
                    index = s.LastIndexOf(IO.Path.DirectorySeparatorChar)
                    nazwa = katalog & Mid(s, 1, index)

                    For j = 0 To 100

                        If nazwy_folderow(j) = nazwa Then

                            Exit For
                        End If
                        If nazwy_folderow(j) = "" Then
                            nazwy_folderow(j) = nazwa
                            Exit For
                        End If
                    Next j


                Next

            Next

            ' Builds the nodes the same way as the file-name search above.
            For i = 0 To 100
                If Len(nazwy_folderow(i)) > 0 Then
                    index = nazwy_folderow(i).IndexOf(IO.Path.DirectorySeparatorChar)
                    Dim nazwa_podkatalog As String = Mid(nazwy_folderow(i), index + 2, Len(nazwy_folderow(i)) - index)
                    Dim k As Short = 1
                    If nazwa_podkatalog.Contains(IO.Path.DirectorySeparatorChar) Then

                        Dim nazwa_podkatalog_1 As String = ""

                        Dim gora_drzewa As TreeNode = Node


                        Do While nazwa_podkatalog.Contains(IO.Path.DirectorySeparatorChar)
                            index = nazwa_podkatalog.IndexOf(IO.Path.DirectorySeparatorChar)

                            nazwa_podkatalog_1 = Mid(nazwa_podkatalog, 1, index)
                            nazwa_podkatalog = Mid(nazwa_podkatalog, index + 2, Len(nazwa_podkatalog) - index)


                            If k = 1 Then
                                If Node.Nodes.ContainsKey(nazwa_podkatalog_1) Then

                                Else
                                    Node.Nodes.Add(nazwa_podkatalog_1, nazwa_podkatalog_1)
                                    Node.LastNode.Tag = nazwa_podkatalog_1

                                    Node.LastNode.ImageIndex = 0
                                End If

                            Else

                                If Not gora_drzewa.Nodes.ContainsKey(nazwa_podkatalog_1) Then gora_drzewa.Nodes.Add(nazwa_podkatalog_1, nazwa_podkatalog_1)
                            End If

                            k = k + 1
                            gora_drzewa = gora_drzewa.Nodes(nazwa_podkatalog_1)

                        Loop


                        If Not gora_drzewa.Nodes.ContainsKey(nazwa_podkatalog) Then gora_drzewa.Nodes.Add(nazwa_podkatalog, nazwa_podkatalog)

                    Else
                        Node.Nodes.Add(nazwa_podkatalog)
                        Node.LastNode.Tag = nazwa_podkatalog

                        Node.LastNode.ImageIndex = 0
                    End If


                End If
            Next




        End If
        ' Runs whichever radio button is checked, and also when neither is, expanding every node
        ' under the first root so the results are visible.
        TreeView1.Focus()
        TreeView1.Nodes(0).ExpandAll()


    End Sub

    ''' <summary>
    ''' Price search: lines of magazyn.txt whose price falls in the ComboBox1 range give their
    ''' indexes, and the folders holding files named with those indexes are added under Node as in
    ''' LoadDir_szukanie.
    ''' </summary>
    Sub LoadDir_szukanie_cena(ByVal DirPath As String, ByVal Node As TreeNode)


        On Error Resume Next

        Dim index As Integer
        Dim katalog As String

        index = DirPath.LastIndexOf(IO.Path.DirectorySeparatorChar)
        katalog = DirPath.Substring(index + 1, DirPath.Length - index - 1) & IO.Path.DirectorySeparatorChar

        '***************************************************************** nazwy_folderow
        Dim nazwa As String = ""
        For i = 0 To 100
            nazwy_folderow(i) = ""
        Next


        'czyszczenie indeksy_plikow[]
        For i = 0 To 500
            indeksy_plikow(i) = ""
        Next

        Dim indeks As String = ""

        Dim cale_indeksy As String



        cale_indeksy = Application.StartupPath & IO.Path.DirectorySeparatorChar & "magazyn.txt"
        If IO.File.Exists(cale_indeksy) = False Then
            _okno_.Label1.Text = "Brak pliku magazyn.txt"
            _okno_.ShowDialog()
            Exit Sub

        Else

            '************************************************************************** Parametry wyszukiwania
            Dim cena_min As Double = 0
            Dim cena_max As Double = 0

            ' The ranges follow the ComboBox1 items added in Form1_Shown. The blank item, or no
            ' selection at all, leaves 0 to 0, which matches only a price of zero; the last range
            ' runs up to 999999.
            Select Case ComboBox1.SelectedIndex
                Case 0
                    cena_min = 0
                    cena_max = 0
                Case 1
                    cena_min = 0
                    cena_max = 2
                Case 2
                    cena_min = 2
                    cena_max = 5
                Case 3
                    cena_min = 5
                    cena_max = 10
                Case 4
                    cena_min = 10
                    cena_max = 20
                Case 5
                    cena_min = 20
                    cena_max = 50
                Case 6
                    cena_min = 50
                    cena_max = 100
                Case 7
                    cena_min = 100
                    cena_max = 999999
            End Select

            Dim strLine As String
            Dim indeks_cena As String
            Dim objreader As System.IO.StreamReader
            objreader = System.IO.File.OpenText(cale_indeksy)


            strLine = objreader.ReadLine()
            Do Until strLine Is Nothing
                indeks_cena = ""
                If Len(strLine) > 65 Then
                    indeks_cena = Replace(Trim(Mid(strLine, 84, 10)), ".", ",")
                Else
                    strLine = objreader.ReadLine()
                    GoTo dalej
                End If
                ' Lines whose price field is not a number are skipped.
                If IsNumeric(indeks_cena) Then
                Else
                    strLine = objreader.ReadLine()
                    GoTo dalej
                End If

                ' Both ends are inclusive, so a price of exactly 2 falls in both "0 - 2" and "2 -
                ' 5".
                If Convert.ToDouble(indeks_cena) >= cena_min And Convert.ToDouble(indeks_cena) <= cena_max Then

                    indeks = Trim(Mid(strLine, 1, 8))


                    For i = 0 To 500
                        If indeksy_plikow(i) = "" Then
                            indeksy_plikow(i) = indeks
                            Exit For
                        End If


                    Next

                End If
                strLine = objreader.ReadLine()
dalej:
            Loop
            objreader.Close()
        End If


        ' Stops at the first empty slot, which marks the end of the collected indexes.
        For i = 0 To 500
            If indeksy_plikow(i) = "" Then
                Exit For
            End If
            For Each f As String In My.Computer.FileSystem.GetFiles(DirPath, FileIO.SearchOption.SearchAllSubDirectories, "*" & "_" & indeksy_plikow(i) & "_" & "*")

                index = f.IndexOf(format_utf(DirPath))

                Dim s = Mid(f, Len(DirPath) + 2, Len(f) - Len(DirPath))
                index = s.LastIndexOf(IO.Path.DirectorySeparatorChar)
                nazwa = katalog & Mid(s, 1, index)

                For j = 0 To 100

                    If nazwy_folderow(j) = nazwa Then

                        Exit For
                    End If
                    If nazwy_folderow(j) = "" Then
                        nazwy_folderow(j) = nazwa
                        Exit For
                    End If
                Next j


            Next

        Next

        ' Exit For at the first empty slot is valid because the dedup loop fills slots without
        ' gaps.
        For i = 0 To 100
            If Len(nazwy_folderow(i)) > 0 Then
                index = nazwy_folderow(i).IndexOf(IO.Path.DirectorySeparatorChar)
                Dim nazwa_podkatalog As String = Mid(nazwy_folderow(i), index + 2, Len(nazwy_folderow(i)) - index)
                Dim k As Short = 1
                If nazwa_podkatalog.Contains(IO.Path.DirectorySeparatorChar) Then

                    Dim nazwa_podkatalog_1 As String = ""

                    Dim gora_drzewa As TreeNode = Node


                    Do While nazwa_podkatalog.Contains(IO.Path.DirectorySeparatorChar)
                        index = nazwa_podkatalog.IndexOf(IO.Path.DirectorySeparatorChar)

                        nazwa_podkatalog_1 = Mid(nazwa_podkatalog, 1, index)
                        nazwa_podkatalog = Mid(nazwa_podkatalog, index + 2, Len(nazwa_podkatalog) - index)


                        If k = 1 Then
                            If Node.Nodes.ContainsKey(nazwa_podkatalog_1) Then

                            Else
                                Node.Nodes.Add(nazwa_podkatalog_1, nazwa_podkatalog_1)
                                Node.LastNode.Tag = nazwa_podkatalog_1

                                Node.LastNode.ImageIndex = 0
                            End If

                        Else

                            If Not gora_drzewa.Nodes.ContainsKey(nazwa_podkatalog_1) Then gora_drzewa.Nodes.Add(nazwa_podkatalog_1, nazwa_podkatalog_1)
                        End If

                        k = k + 1
                        gora_drzewa = gora_drzewa.Nodes(nazwa_podkatalog_1)

                    Loop


                    If Not gora_drzewa.Nodes.ContainsKey(nazwa_podkatalog) Then gora_drzewa.Nodes.Add(nazwa_podkatalog, nazwa_podkatalog)

                Else
                    Node.Nodes.Add(nazwa_podkatalog)
                    Node.LastNode.Tag = nazwa_podkatalog

                    Node.LastNode.ImageIndex = 0
                End If


            Else
                Exit For
            End If
        Next

        TreeView1.Focus()
        TreeView1.Nodes(0).ExpandAll()


    End Sub

    ''' <summary>
    ''' Calls GetAllChildren on parentNode, which removes every descendant that is not on a path in
    ''' nazwy_folderow, and returns the list passed along to it.
    ''' </summary>
    Function GetChildren(parentNode As TreeNode) As List(Of String)
        'ret list to be returned
        GetChildren = New List(Of String)

        'recursive call to populate list
        GetAllChildren(parentNode, GetChildren)

    End Function

    Sub GetAllChildren(parentNode As TreeNode, nodes As List(Of String))
        ' A copy is walked, so removing a node skips none of its siblings.
        For Each node As TreeNode In parentNode.Nodes.Cast(Of TreeNode).ToArray()

            Dim k As Boolean = False
            ' With entry "App\A\B", node "App\A" stays because the entry starts with "App\A\"
            ' (InStr gives 1 only for a match at the start); node "App\Ab" is removed, because the
            ' added separator stops a bare prefix match.
            For i = 0 To 100
                ' FullPath has the same "Shop\A\B" form stored in nazwy_folderow, since the root
                ' node text is the start folder name. A folder on the way to a listed one stays too.
                If nazwy_folderow(i) = node.FullPath Or InStr(nazwy_folderow(i), node.FullPath & IO.Path.DirectorySeparatorChar) = 1 Then
                    k = True
                    Exit For
                End If
            Next i
            If k Then
            Else
                parentNode.Nodes.Remove(node)
            End If


            ' Only kept nodes are searched further; a removed node takes its whole subtree with
            ' it.
            If k Then GetAllChildren(node, nodes)
        Next
    End Sub

    ''' <summary>
    ''' Filtered form of LoadDir used while a search is active: a subfolder gets a node only when
    ''' its path matches an entry of nazwy_folderow.
    ''' </summary>
    Sub LoadDir_seek(ByVal DirPath As String, ByVal Node As TreeNode)
        On Error Resume Next
        ' As in LoadDir, a node that already has children is not filled again.
        If Node.Nodes.Count = 0 Then
            For Each d As String In My.Computer.FileSystem.GetDirectories(DirPath)

                Dim dodaj As Boolean = False

                For i = 0 To 100
                    If nazwy_folderow(i) = "" Then

                    Else


                        ' The first Len(cofnij_folder(Application.StartupPath)) characters of d,
                        ' and one more for the separator, are cut off, and the rest must equal an
                        ' entry exactly. A folder that only lies on the way to a listed folder
                        ' does not pass this test.
                        If nazwy_folderow(i) = Mid(d, Len(cofnij_folder(Application.StartupPath)) + 2) Then
                            dodaj = True
                            Exit For
                        End If
                    End If
                Next
                ' Only subfolders listed in nazwy_folderow, which holds paths from the start folder's
                ' name on, are added.
                If dodaj = True Then

                    Dim index = d.LastIndexOf(IO.Path.DirectorySeparatorChar)
                    ' The new node keeps the full path in Tag, so expanding it lists the right
                    ' folder; unlike LoadDir, no ImageIndex is set and the name is not trimmed.
                    Node.Nodes.Add(d.Substring(index + 1, d.Length - index - 1))
                    Node.LastNode.Tag = d


                End If
            Next
        End If

    End Sub

End Class
