' Handles the order files listed in ListBox2 and the basket grid DataGridView1: it mails the
' selected file as an attachment, deletes it, loads it into the grid, edits quantities and saves
' the grid to koszyk.txt. Button11_Click reads the SMTP settings from config.ini into the form's
' fields and then starts BackgroundWorker1. Its DoWork sends the mail, and its RunWorkerCompleted
' re-enables the button. Button10_Click and sprawdz_koszyk parse the same fixed-column text layout
' that auto_zapis writes, so a change to a column position must be made in all three. auto_zapis
' runs on each Timer1 tick and once more when the form closes.
Imports System.IO
Imports System.Net.Mail

Partial Public Class Form1
  Inherits System.Windows.Forms.Form

  ''' <summary>
  ''' Mail settings shared between threads: Button11_Click fills them on the UI thread before
  ''' RunWorkerAsync, and DoWork reads them on the worker thread. filename is the full path of the
  ''' file to attach.
  ''' </summary>
  Public config As Ini
  Public email_from As String
  Public pass As String
  Public port As String
  Public smtp As String
  Public email_to As String
  Public subject As String
  Public body As String
  Public filename As String

  Friend WithEvents Button1 As System.Windows.Forms.Button
  Friend WithEvents Button11 As System.Windows.Forms.Button
  ''' <summary>
  ''' Each tick saves the grid through auto_zapis.
  ''' </summary>
  Friend WithEvents Timer1 As System.Windows.Forms.Timer
  ''' <summary>
  ''' Shown while a send is in progress and hidden again in RunWorkerCompleted.
  ''' </summary>
  Friend WithEvents Label14 As System.Windows.Forms.Label
  Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker

  ''' <summary>
  ''' Builds a copy of nazwa one character at a time, keeping only characters that are not \ / : * ?
  ''' " &lt; &gt; |, CR or LF. For example, "a/b:c?" gives "abc". An empty or all-reserved input
  ''' gives "".
  ''' </summary>
  Public Function usun_zastrzezone_znaki(ByVal nazwa As String)
    Dim erg As String
    erg = ""
    For i = 1 To Len(nazwa)
      If Mid(nazwa, i, 1) <> "\" And Mid(nazwa, i, 1) <> "/" And Mid(nazwa, i, 1) <> ":" And Mid(nazwa, i, 1) <> "*" And Mid(nazwa, i, 1) <> "?" And Mid(nazwa, i, 1) <> """" And Mid(nazwa, i, 1) <> "<" And Mid(nazwa, i, 1) <> ">" And Mid(nazwa, i, 1) <> "|" And Mid(nazwa, i, 1) <> vbCr And Mid(nazwa, i, 1) <> vbLf Then
        erg &= Mid(nazwa, i, 1)
      End If
    Next i

    Return (erg)
  End Function

  Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click
    ' A missing config.ini is created as a template of placeholder values and the send stops
    ' there. Its email_from placeholder is the value checked below, so the send keeps failing
    ' until the file is edited.
    If File.Exists(Application.StartupPath & IO.Path.DirectorySeparatorChar & "config.ini") Then

    Else

      Dim Stream1 As FileStream
      Stream1 = New FileStream(Application.StartupPath & IO.Path.DirectorySeparatorChar & "config.ini", FileMode.Create, FileAccess.Write)
      Dim Writer1 As StreamWriter
      Writer1 = New StreamWriter(Stream1, System.Text.Encoding.Default)

      Writer1.Write("[Config]" & vbCrLf)
      Writer1.Write("email_from=test@test.com.pl" & vbCrLf)
      Writer1.Write("pass=haslo" & vbCrLf)
      Writer1.Write("port=587" & vbCrLf)
      Writer1.Write("smtp=smtp.test.pl" & vbCrLf)
      Writer1.Write("email_to=test@test.pl" & vbCrLf)
      Writer1.Write("subject=Wiadomość testowa" & vbCrLf)
      Writer1.Write("body=" & vbCrLf)

      Writer1.Close()

      _okno_.Label1.Text = "Błąd konfiguracji w pliku config.ini"
      _okno_.ShowDialog()

      Exit Sub

    End If

    ' Any missing key reads as "" through the third argument.
    config = New Ini(Application.StartupPath & IO.Path.DirectorySeparatorChar & "config.ini")
    Me.email_from = config.Read("Config", "email_from", "")
    Me.pass = config.Read("Config", "pass", "")
    Me.port = config.Read("Config", "port", "")
    Me.smtp = config.Read("Config", "smtp", "")
    Me.email_to = config.Read("Config", "email_to", "")
    Me.subject = config.Read("Config", "subject", "")
    Me.body = config.Read("Config", "body", "")
    Me.filename = ""

    ' This rejects a config.ini whose sender address is still the template placeholder.
    If email_from = "test@test.com.pl" Then
      _okno_.Label1.Text = "Błąd konfiguracji w pliku config.ini"
      _okno_.ShowDialog()
      Exit Sub
    End If

    If Me.ListBox2.Items.Count > 0 And ListBox2.SelectedIndex >= 0 Then

      Me.Label14.Visible = True

      ' ListBox3 holds the file names parallel to ListBox2, both indexed by
      ' ListBox2.SelectedIndex, which the If above requires to be set.
      filename = Label1.Text & IO.Path.DirectorySeparatorChar & ListBox3.Items.Item(ListBox2.SelectedIndex)

      ' Disabled until RunWorkerCompleted, so a second click cannot call RunWorkerAsync while the
      ' worker is still busy.
      Button11.Enabled = False

      BackgroundWorker1.RunWorkerAsync()
    End If

  End Sub

  Private Sub BackgroundWorker1_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
    ' Declared before the Try, so the Finally releases the attached file whether or not the send
    ' succeeds.
    Dim SmtpServer As New SmtpClient

    Dim mail As New MailMessage
    Try

      SmtpServer.Credentials = New Net.NetworkCredential(email_from, pass)

      ' port is a String, so this converts implicitly. A value that is not a number throws here,
      ' and the Catch reports it.
      SmtpServer.Port = port
      SmtpServer.Host = smtp
      ' The login and the message go over STARTTLS, except to a server on this machine, where they
      ' never leave it.
      SmtpServer.EnableSsl = Not Net.Dns.GetHostAddresses(smtp).All(Function(adres) Net.IPAddress.IsLoopback(adres))

      mail = New MailMessage()

      mail.From = New MailAddress(email_from)
      mail.To.Add(email_to)

      mail.Subject = subject

      ' Opening the attachment throws if filename no longer exists, for example after Button12
      ' deleted it.
      Dim dataFile As New Attachment(filename)
      mail.Attachments.Add(dataFile)

      mail.Body = body

      SmtpServer.Send(mail)

      _okno_.Label1.Text = "Wysłano"
      _okno_.ShowDialog()


    Catch ex As Exception
      ' Any failure (DNS, login, send, missing file) is shown in full, and no "Wysłano" dialog
      ' appears.
      MsgBox(ex.ToString)

    Finally
      ' Mono's MailMessage.Dispose leaves the attachments open, so they are disposed here.
      mail.Attachments.Dispose()
      mail.Dispose()
      SmtpServer.Dispose()
    End Try
  End Sub

  Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
    Me.Label14.Visible = False
    Button11.Enabled = True

  End Sub

  ''' <summary>
  ''' Deletes the selected order file from disk and removes it from both lists, keeping a selection
  ''' at the same position when possible.
  ''' </summary>
  Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click
    Dim index As Short

    If ListBox2.Items.Count > 0 And ListBox2.SelectedIndex >= 0 Then

      If MessageBox.Show("Czy chcesz skasować " + ListBox3.Items(ListBox2.SelectedIndex) + " ?", "Potwierdź usunięcie", MessageBoxButtons.OKCancel, MessageBoxIcon.None, MessageBoxDefaultButton.Button1) = DialogResult.OK Then

        File.Delete(Label1.Text + IO.Path.DirectorySeparatorChar + ListBox3.Items(ListBox2.SelectedIndex))

        ' Saved before the removals, because removing the item resets SelectedIndex.
        index = ListBox2.SelectedIndex

        ' ListBox3 is removed first, while ListBox2.SelectedIndex still points at the entry being
        ' deleted.
        ListBox3.Items.Remove(ListBox3.Items(ListBox2.SelectedIndex))
        ListBox2.Items.Remove(ListBox2.SelectedItem)

        ' Clamps to the new last item. With 3 items and index 2 deleted, Count becomes 2, so index
        ' becomes 1. With the only item deleted, index becomes -1 and the else branch clears the
        ' preview.
        If index > ListBox2.Items.Count - 1 Then
          index = ListBox2.Items.Count - 1
        End If

        If index >= 0 Then
          ListBox2.SelectedIndex = index
        Else
          RichTextBox1.Text = ""
        End If

      End If

    End If

  End Sub

  ''' <summary>
  ''' Loads the selected order file into the grid, replacing the current basket, and asks first only
  ''' when the grid already has rows.
  ''' </summary>
  Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click

    If Me.ListBox2.Items.Count = 0 Or ListBox2.SelectedIndex < 0 Then
      Exit Sub
    End If


    If DataGridView1.RowCount > 0 Then
      If MessageBox.Show("Czy chcesz skopiować " + ListBox3.Items(ListBox2.SelectedIndex) + " do koszyka?", "Kopiowanie", MessageBoxButtons.OKCancel, MessageBoxIcon.None, MessageBoxDefaultButton.Button1) = DialogResult.OK Then
      Else
        Exit Sub
      End If

    End If

    DataGridView1.Rows.Clear()
    DataGridView1.RowCount = 0
    Dim file_to_open As String = (Label1.Text & IO.Path.DirectorySeparatorChar & ListBox3.Items(ListBox2.SelectedIndex))

    Dim FileReader As StreamReader
    Dim po_naglowku As Boolean = False
    Dim uwagi As Boolean = False
    Dim tresc As String = ""
    Dim uwagi_ As String = ""
    Dim zamawiajacy As String = ""

    Dim Kod__ As String
    Dim Nazwa_ As String
    Dim Na_stanie_ As String
    Dim Cena_N_ As String
    Dim Cena_B_ As String
    Dim Sztuk_ As String
    Dim Suma_ As String

    FileReader = New StreamReader(file_to_open, System.Text.Encoding.Default)
    tresc = FileReader.ReadLine()
    ' Lines before the header line "No.   Kod produktu" are customer text. Lines after it are
    ' product rows, a total line and the remarks after "Uwagi:".
    While Not tresc Is Nothing

      If po_naglowku = True Then

        ' Mid is 1-based: Kod is columns 1–4, and Nazwa is columns 7–43 after two separator
        ' spaces, matching the layout auto_zapis writes.
        Kod__ = Trim(Mid(tresc, 1, 4))

        Nazwa_ = Trim(Mid(tresc, 7, 37))
        Na_stanie_ = ""
        Cena_N_ = ""
        Cena_B_ = ""
        Sztuk_ = ""
        Suma_ = ""

        ' A line longer than 75 characters has the full layout, with the Na stanie column at 44. A
        ' shorter line has no stock column, so the prices start at 44 and the same price fills
        ' both Cena_N and Cena_B.
        If Len(tresc) > 75 Then
          Na_stanie_ = Trim(Mid(tresc, 44, 10))
          Cena_N_ = Trim(Mid(tresc, 54, 10))
          Cena_B_ = Trim(Mid(tresc, 64, 10))
          Sztuk_ = Trim(Mid(tresc, 74, 10))
          Suma_ = Trim(Mid(tresc, 84, 10))
        Else
          Cena_N_ = Trim(Mid(tresc, 44, 10))                    'RÓWNANIE
          Cena_B_ = Trim(Mid(tresc, 44, 10))
          Sztuk_ = Trim(Mid(tresc, 54, 10))
          Suma_ = Trim(Mid(tresc, 64, 10))
        End If

        ' Only lines whose first four characters trim to a number become rows. The total line
        ' starts with spaces, and the remark lines start with text, so neither adds a row.
        If IsNumeric(Kod__) Then
          DataGridView1.Rows.Add()
          DataGridView1.Rows(DataGridView1.RowCount - 1).Cells(0).Value = Kod__
          DataGridView1.Rows(DataGridView1.RowCount - 1).Cells(1).Value = Nazwa_
          DataGridView1.Rows(DataGridView1.RowCount - 1).Cells(2).Value = Na_stanie_
          DataGridView1.Rows(DataGridView1.RowCount - 1).Cells(3).Value = Cena_N_
          DataGridView1.Rows(DataGridView1.RowCount - 1).Cells(4).Value = Cena_B_
          DataGridView1.Rows(DataGridView1.RowCount - 1).Cells(5).Value = Sztuk_
          DataGridView1.Rows(DataGridView1.RowCount - 1).Cells(6).Value = Suma_

        End If

        If uwagi And Len(tresc) > 0 Then
          uwagi_ &= (If(Len(uwagi_) > 0, vbCrLf, "") & tresc)
        End If

        ' Set after the append above, so the "Uwagi:" line itself is not kept; only the lines
        ' after it are.
        If Mid(tresc, 1, 6) = "Uwagi:" Then uwagi = True

      Else
        ' The header line, the "Zamawiający:" label and empty lines are dropped, so blank lines in
        ' the customer text are lost on reload.
        If Mid(tresc, 1, 18) <> "No.   Kod produktu" And Mid(tresc, 1, 12) <> "Zamawiający:" And Len(tresc) > 0 Then
          zamawiajacy &= (If(Len(zamawiajacy) > 0, vbCrLf, "") & tresc)
        End If
      End If

      If (Mid(tresc, 1, 18) = "No.   Kod produktu") Then
        po_naglowku = True
      End If

      tresc = FileReader.ReadLine()
    End While

    FileReader.Close()

    TextBox2.Text = zamawiajacy
    TextBox3.Text = uwagi_

    Panel3.Visible = False
    Panel2.Visible = True

    If DataGridView1.RowCount > 0 Then DataGridView1.Focus()

  End Sub

  ''' <summary>
  ''' Only the exact text "dostępny" is shown in black. Every other value, including "", is red.
  ''' </summary>
  Private Sub Label10_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label10.TextChanged
    If Label10.Text = "dostępny" Then
      Label10.ForeColor = Color.Black
    Else
      Label10.ForeColor = Color.Red
    End If
  End Sub

  ''' <summary>
  ''' Adds up column 6 (Suma), skipping any cell that is not numeric. For example, "12,50" and
  ''' "7,50" give "Suma: 20,00" under a comma-decimal culture.
  ''' </summary>
  Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click

    If DataGridView1.RowCount > 0 Then
      Dim Suma As Double = 0

      For i As Integer = 0 To DataGridView1.RowCount - 1
        If IsNumeric(DataGridView1.Rows(i).Cells(6).Value) Then
          Suma = Suma + Convert.ToDouble(DataGridView1.Rows(i).Cells(6).Value)
        End If
      Next
      MessageBox.Show("Suma: " + (Format(Suma, "0.00")))
      DataGridView1.Focus()
    End If

  End Sub

  ''' <summary>
  ''' An empty TextBox4 restores the normal folder tree. Otherwise LoadDir_szukanie rebuilds the
  ''' tree under a root node named after the startup folder.
  ''' </summary>
  Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
    TreeView1.Visible = False
    TreeView1.Nodes.Clear()
    TreeView1.Visible = True

    If TextBox4.Text = "" Then
      LoadFolderTree(sciezka_do_folderu)
    Else
      LoadDir_szukanie(Application.StartupPath, TreeView1.Nodes.Add(My.Computer.FileSystem.GetName(Application.StartupPath)))
    End If
  End Sub

  Private Sub Button17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button17.Click
    TreeView1.Visible = False
    TreeView1.Nodes.Clear()
    TreeView1.Visible = True

    ' No range chosen reloads the folder tree; otherwise the tree is rebuilt from the startup folder
    ' with the folders holding products in that price range.
    If ComboBox1.SelectedIndex < 1 Then
      LoadFolderTree(sciezka_do_folderu)
    Else
      LoadDir_szukanie_cena(Application.StartupPath, TreeView1.Nodes.Add(My.Computer.FileSystem.GetName(Application.StartupPath)))
    End If
  End Sub

  ''' <summary>
  ''' Escape closes the form, which runs FormClosing and with it the final save. Enter on a row
  ''' opens its Sztuk cell (column 5) for editing.
  ''' </summary>
  Private Sub DataGridView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGridView1.KeyDown
    If (e.KeyData = Keys.Escape) Then
      Me.Close()
    End If

    If (e.KeyData = Keys.Enter) Then
      If DataGridView1.RowCount > 0 Then
        ' Sztuk stays read-only except during this edit. CellEndEdit sets it back to ReadOnly.
        DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells(5).ReadOnly = False
        DataGridView1.CurrentCell = DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells(5)
        ' True selects the whole cell text, so typing replaces the old quantity.
        DataGridView1.BeginEdit(True)
        e.Handled = True
      End If

    End If

  End Sub


  ''' <summary>
  ''' Works on CurrentRow, the row the Enter key opened. Each cell that is not numeric is reset to
  ''' zero, and then Suma is recomputed from the Cena_B price (column 4) times Sztuk.
  ''' </summary>
  Private Sub DataGridView1_CellEndEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellEndEdit
    If IsNumeric(DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells(3).Value) Then
    Else
      DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells(3).Value = "0,00"
    End If

    If IsNumeric(DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells(4).Value) Then
    Else
      DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells(4).Value = "0,00"
    End If

    If IsNumeric(DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells(5).Value) Then
    Else
      DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells(5).Value = "0"
    End If

    ' For example, Cena_B "12,50" and Sztuk "3" give 37.5, which is written as "37,50" under a
    ' comma-decimal culture.
    DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells(6).Value = Format(Convert.ToDouble(DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells(4).Value) * Convert.ToDouble(DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells(5).Value), "0.00")

    DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells(5).ReadOnly = True

  End Sub

  Protected Overrides Function ProcessCmdKey(ByRef msg As Message, _
                          ByVal keyData As Keys) As Boolean

    If (keyData = Keys.Enter) And (DataGridView1.IsCurrentCellInEditMode) Then

      ' Casting -1 sets every DataGridViewDataErrorContexts flag. Returning True stops the grid
      ' from also handling Enter, so it does not move to the next row.
      DataGridView1.EndEdit(CType(-1, DataGridViewDataErrorContexts))

      Return True
    Else
      ' Mono's grid handles Enter itself after raising KeyDown, which would close the Sztuk cell
      ' at once, so Enter on the grid goes to DataGridView1_KeyDown here and is consumed.
      If (keyData = Keys.Enter) And DataGridView1.Focused Then
        Dim klawisz As New KeyEventArgs(keyData)
        DataGridView1_KeyDown(DataGridView1, klawisz)
        Return klawisz.Handled
      End If
    End If

  End Function


  ''' <summary>
  ''' Restores the basket saved by auto_zapis when koszyk.txt exists, and leaves the grid untouched
  ''' when it does not. It parses the same way as Button10_Click, but fills empty or non-numeric
  ''' price, quantity and sum fields with zeros.
  ''' </summary>
  Public Function sprawdz_koszyk()

    If File.Exists(Application.StartupPath & IO.Path.DirectorySeparatorChar & "koszyk.txt") Then
    Else
      Exit Function
    End If

    Try

      DataGridView1.Rows.Clear()
      DataGridView1.RowCount = 0
      Dim file_to_open As String = Application.StartupPath & IO.Path.DirectorySeparatorChar & "koszyk.txt"

      Dim FileReader As StreamReader
      Dim po_naglowku As Boolean = False
      Dim uwagi As Boolean = False
      Dim tresc As String = ""
      Dim uwagi_ As String = ""
      Dim zamawiajacy As String = ""

      Dim Kod__ As String
      Dim Nazwa_ As String
      Dim Na_stanie_ As String
      Dim Cena_N_ As String
      Dim Cena_B_ As String
      Dim Sztuk_ As String
      Dim Suma_ As String

      FileReader = New StreamReader(file_to_open, System.Text.Encoding.Default)
      tresc = FileReader.ReadLine()
      While Not tresc Is Nothing

        If po_naglowku = True Then

          Kod__ = Trim(Mid(tresc, 1, 4))

          Nazwa_ = Trim(Mid(tresc, 7, 37))
          Na_stanie_ = ""
          Cena_N_ = ""
          Cena_B_ = ""
          Sztuk_ = ""
          Suma_ = ""

          If Len(tresc) > 75 Then
            Na_stanie_ = Trim(Mid(tresc, 44, 10))
            Cena_N_ = Trim(Mid(tresc, 54, 10))
            Cena_B_ = Trim(Mid(tresc, 64, 10))
            Sztuk_ = Trim(Mid(tresc, 74, 10))
            Suma_ = Trim(Mid(tresc, 84, 10))
          Else
            Cena_N_ = Trim(Mid(tresc, 44, 10))
            Sztuk_ = Trim(Mid(tresc, 54, 10))
            Suma_ = Trim(Mid(tresc, 64, 10))
          End If

          If IsNumeric(Cena_N_) = False Then
            Cena_N_ = "0,00"
          End If

          If IsNumeric(Cena_B_) = False Then
            Cena_B_ = "0,00"
          End If


          If IsNumeric(Sztuk_) = False Then
            Sztuk_ = "0"
          End If

          If IsNumeric(Suma_) = False Then
            Suma_ = "0,00"
          End If

          If IsNumeric(Kod__) Then
            DataGridView1.Rows.Add()
            DataGridView1.Rows(DataGridView1.RowCount - 1).Cells(0).Value = Kod__
            DataGridView1.Rows(DataGridView1.RowCount - 1).Cells(1).Value = Nazwa_
            DataGridView1.Rows(DataGridView1.RowCount - 1).Cells(2).Value = Na_stanie_
            DataGridView1.Rows(DataGridView1.RowCount - 1).Cells(3).Value = Cena_N_
            DataGridView1.Rows(DataGridView1.RowCount - 1).Cells(4).Value = Cena_B_
            DataGridView1.Rows(DataGridView1.RowCount - 1).Cells(5).Value = Sztuk_
            DataGridView1.Rows(DataGridView1.RowCount - 1).Cells(6).Value = Suma_
          End If

          If uwagi And Len(tresc) > 0 Then
            uwagi_ &= (If(Len(uwagi_) > 0, vbCrLf, "") & tresc)
          End If

          If Mid(tresc, 1, 6) = "Uwagi:" Then uwagi = True

        Else
          If Mid(tresc, 1, 18) <> "No.   Kod produktu" And Mid(tresc, 1, 12) <> "Zamawiający:" And Len(tresc) > 0 Then
            zamawiajacy &= (If(Len(zamawiajacy) > 0, vbCrLf, "") & tresc)
          End If
        End If

        If (Mid(tresc, 1, 18) = "No.   Kod produktu") Then
          po_naglowku = True
        End If

        tresc = FileReader.ReadLine()

      End While

      FileReader.Close()


      TextBox2.Text = zamawiajacy
      TextBox3.Text = uwagi_



    Catch ex As Exception

    End Try


  End Function

  ''' <summary>
  ''' Writes the grid and both text boxes in the fixed layout that Button10_Click and sprawdz_koszyk
  ''' read back. It writes to koszyk.tmp first and copies it over koszyk.txt only after the writers
  ''' are closed.
  ''' </summary>
  Function auto_zapis()
    Try


      ' An empty grid deletes the old basket, so it leaves no koszyk.txt and the next start
      ' restores nothing. Otherwise the old basket is replaced only once the new one is whole.
      If File.Exists(Application.StartupPath & IO.Path.DirectorySeparatorChar & "koszyk.txt") And DataGridView1.RowCount = 0 Then
        File.Delete(Application.StartupPath & IO.Path.DirectorySeparatorChar & "koszyk.txt")
      End If

      If DataGridView1.RowCount = 0 Then Exit Function

      If DataGridView1.RowCount > 0 Then


        Dim file_zapis As String
        file_zapis = Application.StartupPath & IO.Path.DirectorySeparatorChar & "koszyk.tmp"
        Using fstr As New FileStream(file_zapis, FileMode.Create, FileAccess.Write)


          Using sw As New StreamWriter(fstr, System.Text.Encoding.Default)
            Dim suma As Double = 0

            ' The text before the header line is read back as customer text. The "Zamawiający:"
            ' label and blank lines are skipped on reload.
            sw.Write("Zamawiający:" & vbCrLf)
            sw.Write(TextBox2.Text)
            sw.Write(vbCrLf & vbCrLf)
            ' The loaders recognise this line only by its first 18 characters, "No.   Kod
            ' produktu".
            sw.Write("No.   Kod produktu                          Na stanie    Cena_N    Cena_B     Sztuk      Suma  " & vbCrLf)

            For i As Integer = 1 To DataGridView1.RowCount
              Dim Kod As String = Convert.ToString(DataGridView1.Rows(i - 1).Cells(0).Value)
              ' Nazwa is cut to 37 characters, so it always fits its column.
              Dim Nazwa As String = Mid(Convert.ToString(DataGridView1.Rows(i - 1).Cells(1).Value), 1, 37)
              Dim Na_stanie As String = Convert.ToString(DataGridView1.Rows(i - 1).Cells(2).Value)
              Dim Cena_n As String = Convert.ToString(DataGridView1.Rows(i - 1).Cells(3).Value)
              Dim Cena_b As String = Convert.ToString(DataGridView1.Rows(i - 1).Cells(4).Value)
              Dim Sztuk As String = Convert.ToString(DataGridView1.Rows(i - 1).Cells(5).Value)
              Dim Suma_ As String = Convert.ToString(DataGridView1.Rows(i - 1).Cells(6).Value)
              ' A Suma cell that does not parse throws here, and the empty catch leaves koszyk.txt
              ' as it was.
              suma += Convert.ToDouble(Suma_)

              ' Fields are padded to fixed widths so the loaders can cut them back by position. Kod is
              ' right-aligned in 4 characters, followed by two spaces and Nazwa in 37. Six
              ' right-aligned 10-character columns then start at 44, 54, 64, 74 and 84. A full line is
              ' 103 characters, so on reload it takes the Len > 75 branch. Each value must fit its
              ' width: a longer one gives Space a negative count, which throws and ends the save in
              ' the empty catch, and koszyk.txt keeps the basket saved before.
              sw.Write(Space(4 - Len(Kod)) & Kod & "  " & Nazwa & Space(37 - Len(Nazwa)) & Space(10 - Len(Na_stanie)) & Na_stanie & Space(10 - Len(Cena_n)) & Cena_n & Space(10 - Len(Cena_b)) & Cena_b & Space(10 - Len(Sztuk)) & Sztuk & Space(10 - Len(Suma_)) & Suma_ & vbCrLf)

            Next

            ' The total is right-aligned to end at column 83. For example, 37,50 is 5 characters,
            ' so it gets 78 spaces. Its leading spaces keep it from being read as a row.
            sw.Write(vbCrLf & Space(83 - Len(Format(suma, "0.00"))) & Format(suma, "0.00") & vbCrLf)
            ' The loaders start collecting remarks after the line that begins "Uwagi:". The
            ' trailing space does not affect that match.
            sw.Write(vbCrLf & vbCrLf & "Uwagi: " & vbCrLf)
            sw.Write(TextBox3.Text)

          End Using
        End Using
        ' True overwrites the previous basket, and the temporary file is removed only after the
        ' copy succeeds.
        File.Copy(file_zapis, Application.StartupPath & IO.Path.DirectorySeparatorChar & "koszyk.txt", True)
        File.Delete(file_zapis)


      End If

    Catch ex As Exception

    End Try


  End Function

  Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
    auto_zapis()

  End Sub

  Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    ' Stopping the timer first makes this save the last one.
    Timer1.Enabled = False

    auto_zapis()

  End Sub

  Private Sub Form1_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
    If Me.WindowState = FormWindowState.Normal Then

      Exit Sub

    End If

  End Sub


End Class
