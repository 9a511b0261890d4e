Imports WindowsApplication1

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Base of the tests: lays out a catalogue beside the test program, as the program keeps its
''' data beside itself, opens Form1 on it and answers its modal dialogs.
''' </summary>
Public MustInherit Class Pomoc
    Implements IDisposable

    Protected ReadOnly Folder As String = Application.StartupPath
    ''' <summary>Label1 of each _okno_ answered, or the text of a message box.</summary>
    Protected ReadOnly Komunikaty As New List(Of String)
    Protected Odpowiedz As DialogResult = DialogResult.OK
    Protected Okno As Form1
    Private ReadOnly zegar As New Timer With {.Interval = 50}

    Public Sub New()
        Sprzataj()
        AddHandler zegar.Tick, AddressOf Odpowiadaj
        zegar.Start()
    End Sub

    Private Sub Odpowiadaj(sender As Object, e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
            If f.Modal Then
                Dim komunikat As _okno_ = TryCast(f, _okno_)
                Dim tekst = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                Komunikaty.Add(If(komunikat IsNot Nothing, komunikat.Label1.Text, If(tekst Is Nothing, f.Text, CStr(tekst.GetValue(f)))))
                Dim okno As Form = f
                okno.BeginInvoke(New MethodInvoker(Sub() okno.DialogResult = Odpowiedz))
            End If
        Next
    End Sub

    Protected Function Sciezka(ParamArray czesci() As String) As String
        Return IO.Path.Combine({Folder}.Concat(czesci).ToArray())
    End Function

    ''' <summary>Writes a picture named Name_Index_Price.ext into a folder beside the program, as a
    ''' .bmp, a .jpg (both without a resolution) or else a .png.</summary>
    Protected Sub Obraz(folder As String, nazwa As String, Optional szerokosc As Integer = 60)
        IO.Directory.CreateDirectory(Sciezka(folder))
        Using b As New Bitmap(szerokosc, 40)
            Dim format As Imaging.ImageFormat = If(nazwa.EndsWith(".bmp"), Imaging.ImageFormat.Bmp, If(nazwa.EndsWith(".jpg"), Imaging.ImageFormat.Jpeg, Imaging.ImageFormat.Png))
            b.Save(Sciezka(folder, nazwa), format)
        End Using
    End Sub

    ''' <summary>A magazyn.txt line: index 1-8, availability 41-49, stock 65-73, name 75-82,
    ''' prices 84-93 and 95-104.</summary>
    Protected Shared Function Pozycja(indeks As String, dostepne As String, stan As String, nazwa As String, cena1 As String, cena2 As String) As String
        Return indeks.PadRight(40) & dostepne.PadLeft(9) & Space(15) & stan.PadLeft(9) & " " & nazwa.PadRight(8) & " " & cena1.PadLeft(10) & " " & cena2.PadLeft(10)
    End Function

    Protected Sub Magazyn(ParamArray wiersze() As String)
        IO.File.WriteAllLines(Sciezka("magazyn.txt"), wiersze, Text.Encoding.Default)
    End Sub

    ''' <summary>Pictures in Katalog/Buty and Katalog/Buty/Zimowe, and a file that is no picture. Kozaki's
    ''' name holds another price than the stock list.</summary>
    Protected Sub Obrazy()
        Obraz(IO.Path.Combine("Katalog", "Buty"), "Trampki_1001_45,50.png")
        Obraz(IO.Path.Combine("Katalog", "Buty"), "Kozaki_1002_125,00.png", 30)
        IO.File.WriteAllText(Sciezka("Katalog", "Buty", "opis.txt"), "")
        Obraz(IO.Path.Combine("Katalog", "Buty", "Zimowe"), "Kapcie_1003_9,99.png")
    End Sub

    Protected Sub Magazyn_butow()
        Magazyn(Pozycja("10010", "7", "70", "Trampek", "99.00", "88.00"),
                Pozycja("1001", "5", "10", "Trampki", "45.50", "37.00"),
                Pozycja("1002", "0", "3", "Kozaki", "120.00", "97.56"),
                Pozycja("1003", "40000", "1", "Kapcie", "9.99", "8.12"))
    End Sub

    ''' <summary>Selects the node reached by these texts from the root, expanding on the way.</summary>
    Protected Function Wybierz(ParamArray teksty() As String) As TreeNode
        Dim wezel As TreeNode = Okno.TreeView1.Nodes(0)
        For Each tekst In teksty
            wezel.Expand()
            wezel = wezel.Nodes.Cast(Of TreeNode).First(Function(w) w.Text = tekst)
        Next
        Okno.TreeView1.SelectedNode = wezel
        Czekaj(100)
        Return wezel
    End Function

    ''' <summary>Cart rows: No., Kod produktu, Na stanie, Cena_N, Cena_B, Sztuk, Suma.</summary>
    Protected Shared ReadOnly Trampki As String() = {"1", "Trampki_1001", "5", "37,00", "45,50", "2", "91,00"}
    Protected Shared ReadOnly Kozaki As String() = {"2", "Kozaki_1002", "0", "97,56", "120,00", "1", "120,00"}

    ''' <summary>A cart row as koszyk.txt and the orders hold it, in fixed-width columns.</summary>
    Protected Shared Function Linia(w As String()) As String
        Return w(0).PadLeft(4) & "  " & w(1).PadRight(37) & String.Concat(w.Skip(2).Select(Function(k) k.PadLeft(10)))
    End Function

    ''' <summary>Shows the cart and puts these rows into it.</summary>
    Protected Sub Koszyk(ParamArray wiersze()() As String)
        Okno.Button3.PerformClick()
        For Each w In wiersze
            Okno.DataGridView1.Rows.Add(w(0), w(1), w(2), w(3), w(4), w(5), w(6), False)
        Next
    End Sub

    Protected Function Siatka() As String()()
        Return Okno.DataGridView1.Rows.Cast(Of DataGridViewRow).Select(Function(w) w.Cells.Cast(Of DataGridViewCell).Take(7).Select(Function(k) CStr(k.Value)).ToArray()).ToArray()
    End Function

    ''' <summary>Lets the form work until the condition holds, for the given seconds at most.</summary>
    Protected Shared Sub Czekaj_na(warunek As Func(Of Boolean), Optional sekundy As Integer = 30)
        Dim koniec As Date = Now.AddSeconds(sekundy)
        Do While Not warunek() And Now < koniec
            Czekaj(100)
        Loop
    End Sub

    Protected Function Otworz() As Form1
        Okno = New Form1()
        Okno.Show()
        Czekaj()
        Return Okno
    End Function

    ''' <summary>Lets the form handle its messages for a while.</summary>
    Protected Shared Sub Czekaj(Optional ms As Integer = 300)
        Dim koniec As Date = Now.AddMilliseconds(ms)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop While Now < koniec
    End Sub

    ''' <summary>Raises an event of a control as a user's action would, through its protected On method.</summary>
    Protected Shared Sub Zdarzenie(obiekt As Object, metoda As String, argumenty As EventArgs)
        obiekt.GetType().GetMethod(metoda, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(obiekt, {argumenty})
    End Sub

    ''' <summary>A key pressed in a control, handed on as the message loop does.</summary>
    Protected Shared Sub Klawisz(kontrolka As Control, klawisz As Keys)
        Dim komunikat As Message = Message.Create(kontrolka.Handle, &H100, New IntPtr(klawisz), IntPtr.Zero)
        If Not kontrolka.PreProcessMessage(komunikat) Then Zdarzenie(kontrolka, "OnKeyDown", New KeyEventArgs(klawisz))
    End Sub

    Protected Function Wezly(wezel As TreeNode) As String()
        Return wezel.Nodes.Cast(Of TreeNode).Select(Function(w) w.Text).ToArray()
    End Function

    Private Sub Sprzataj()
        For Each nazwa In {"Katalog", "ZAMÓWIENIA"}
            If IO.Directory.Exists(Sciezka(nazwa)) Then IO.Directory.Delete(Sciezka(nazwa), True)
        Next
        For Each nazwa In {"koszyk.txt", "magazyn.txt", "config.ini"}
            IO.File.Delete(Sciezka(nazwa))
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Okno IsNot Nothing AndAlso Not Okno.IsDisposed Then Okno.Close()
        zegar.Dispose()
        Sprzataj()
    End Sub
End Class
