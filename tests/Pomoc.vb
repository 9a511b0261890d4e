Imports WindowsApplication1

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Base of the tests: lays out a catalogue beside the test program, as the program keeps its
''' data beside itself, opens Form1 on it and answers its modal dialogs.
''' </summary>
Public MustInherit Class Pomoc
    Implements IDisposable

    Protected ReadOnly Folder As String = Application.StartupPath
    ''' <summary>Label1 of each _okno_ answered, or the caption of any other dialog.</summary>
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
                Komunikaty.Add(If(komunikat Is Nothing, f.Text, komunikat.Label1.Text))
                f.DialogResult = Odpowiedz
            End If
        Next
    End Sub

    Protected Function Sciezka(ParamArray czesci() As String) As String
        Return IO.Path.Combine({Folder}.Concat(czesci).ToArray())
    End Function

    ''' <summary>Writes a picture named Name_Index_Price.ext into a folder beside the program.</summary>
    Protected Sub Obraz(folder As String, nazwa As String, Optional szerokosc As Integer = 60)
        IO.Directory.CreateDirectory(Sciezka(folder))
        Using b As New Bitmap(szerokosc, 40)
            b.Save(Sciezka(folder, nazwa), Imaging.ImageFormat.Png)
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
