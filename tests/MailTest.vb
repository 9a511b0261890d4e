''' <summary>
''' Tests Button11's mailing of the order selected in ZAMÓWIENIA. With no config.ini the first click
''' writes a template, and both clicks report a configuration error. Serwer then starts a local
''' aiosmtpd on a free port, rewrites config.ini to point at it and collects the mail it prints; a
''' click with nothing selected leaves Label14 hidden, while a click with the order selected shows
''' Label14 until sending ends with "Wysłano". The received mail must carry the recipient, the
''' attachment name and the base64 start of the order text.
''' </summary>
Public Class MailTest
    Inherits Pomoc

    Private Const Zamowienie As String = "20261216_120000_Jan.txt"

    ''' <summary>Debian's aiosmtpd on a free port of this machine; it prints each mail it receives.</summary>
    Private Function Serwer(wydruk As Text.StringBuilder) As Process
        ' Binding port 0 lets the system pick a free port; the listener is stopped so aiosmtpd can
        ' take it.
        Dim wolny As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        wolny.Start()
        Dim port As Integer = CType(wolny.LocalEndpoint, Net.IPEndPoint).Port
        wolny.Stop()
        ' -u keeps Python's output unbuffered, so each printed mail line reaches the handler at
        ' once.
        Dim p As Process = Process.Start(New ProcessStartInfo("/usr/bin/python3", "-u -m aiosmtpd -n -l 127.0.0.1:" & port) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        AddHandler p.OutputDataReceived, Sub(s, e)
                                              SyncLock wydruk
                                                  wydruk.AppendLine(e.Data)
                                              End SyncLock
                                          End Sub
        p.BeginOutputReadLine()
        ' Up to 50 connection attempts 100 ms apart, about 5 seconds, until the server listens.
        For proba = 1 To 50
            Try
                Using polaczenie As New Net.Sockets.TcpClient("127.0.0.1", port)
                End Using
                Exit For
            Catch ex As Net.Sockets.SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
        IO.File.WriteAllLines(Sciezka("config.ini"), {"[Config]", "email_from=sklep@localhost", "pass=haslo", "port=" & port,
            "smtp=127.0.0.1", "email_to=klient@localhost", "subject=Zamówienie", "body=W załączeniu zamówienie."}, Text.Encoding.Default)
        Return p
    End Function

    <Fact>
    Public Sub Wysylka_wymaga_wypelnionego_config_ini_i_wysyla_zaznaczone_zamowienie()
        IO.Directory.CreateDirectory(Sciezka("ZAMÓWIENIA"))
        IO.File.WriteAllText(Sciezka("ZAMÓWIENIA", Zamowienie), "Zamawiający:" & vbCrLf & "Jan", Text.Encoding.Default)
        Otworz()
        Wybierz("ZAMÓWIENIA")

        Okno.Button11.PerformClick()
        ' The template holds placeholder values, and the second click reports the same error with
        ' it in place.
        Assert.Contains("email_from=test@test.com.pl", IO.File.ReadAllText(Sciezka("config.ini"), Text.Encoding.Default))
        Okno.Button11.PerformClick()
        Assert.Equal({"Błąd konfiguracji w pliku config.ini", "Błąd konfiguracji w pliku config.ini"}, Komunikaty)
        Komunikaty.Clear()

        Dim wydruk As New Text.StringBuilder()
        Using poczta As Process = Serwer(wydruk)
            Try
                Okno.ListBox2.SelectedIndex = -1
                Okno.Button11.PerformClick()
                Assert.False(Okno.Label14.Visible)
                Okno.ListBox2.SelectedIndex = 0
                Okno.Button11.PerformClick()
                Assert.True(Okno.Label14.Visible)
                ' Sending runs in the background; Button11 is enabled again once it ends.
                Czekaj_na(Function() Okno.Button11.Enabled)
                Assert.Equal({"Wysłano"}, Komunikaty)
                Assert.False(Okno.Label14.Visible)
                Czekaj_na(Function() wydruk.ToString().Contains("END MESSAGE"))
            Finally
                poczta.Kill()
            End Try
        End Using
        ' The attachment is released once sent.
        Using New IO.FileStream(Sciezka("ZAMÓWIENIA", Zamowienie), IO.FileMode.Open, IO.FileAccess.ReadWrite, IO.FileShare.None)
        End Using
        Dim mail As String = wydruk.ToString()
        Assert.Contains("To: klient@localhost", mail)
        Assert.Matches("attachment; filename=""?" & Zamowienie.Replace(".", "\."), mail)
        ' Twelve base64 characters stand for exactly the first 9 UTF-8 bytes, so the match doesn't
        ' depend on the bytes after them.
        Assert.Contains(Convert.ToBase64String(Text.Encoding.UTF8.GetBytes("Zamawiający:")).Substring(0, 12), mail)
    End Sub
End Class
