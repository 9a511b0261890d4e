''' <summary>
''' Reads keys of an .ini file such as the config.ini template that Button11_Click writes.
''' </summary>
Public Class Ini
    Private ReadOnly sciezka As String

    Public Sub New(ByVal path As String)
        sciezka = path
    End Sub

    ''' <summary>
    ''' Gives the value of key in [section], or the default when the file, the section or the key
    ''' is missing. Names are compared without regard to case.
    ''' </summary>
    Public Function Read(ByVal section As String, ByVal key As String, ByVal domyslna As String) As String
        If Not IO.File.Exists(sciezka) Then Return domyslna
        Dim biezaca As String = ""
        For Each wiersz As String In IO.File.ReadAllLines(sciezka, System.Text.Encoding.Default)
            wiersz = Trim(wiersz)
            If wiersz.StartsWith("[") And wiersz.EndsWith("]") Then
                biezaca = Trim(Mid(wiersz, 2, Len(wiersz) - 2))
            ElseIf String.Equals(biezaca, section, StringComparison.OrdinalIgnoreCase) And wiersz.Contains("=") Then
                Dim poz As Integer = wiersz.IndexOf("=")
                If String.Equals(Trim(wiersz.Substring(0, poz)), key, StringComparison.OrdinalIgnoreCase) Then
                    Return Trim(wiersz.Substring(poz + 1))
                End If
            End If
        Next
        Return domyslna
    End Function
End Class
