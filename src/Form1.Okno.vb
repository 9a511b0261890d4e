' Switches the form between a fixed 1159 by 590 layout and a full-screen layout, moves the window
' by dragging Panel4, and prints the text of RichTextBox1 page by page. ustaw_max multiplies
' control positions and sizes by przelicznik_w_poziomie and przelicznik_w_pionie, and ustaw_normal
' divides them by the same factors. The two calls must therefore alternate, with the factors
' unchanged between them, or the layout drifts. Button15 and a double-click on Panel4 choose which
' call runs from the stored window state. Button16 resets the shared print position FirstPoint and
' lpp before each job, and druk_raport_v2 advances them on every page.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Horizontal scale factor for X positions and widths. For example, 1.5 turns a 200-pixel width
    ''' into 300, and ustaw_normal divides it back to 200. A zero value would make those divisions
    ''' infinite and their conversion to Integer fail.
    ''' </summary>
    Public przelicznik_w_poziomie As Double
    ''' <summary>
    ''' Vertical counterpart of przelicznik_w_poziomie, applied to Y positions and heights.
    ''' </summary>
    Public przelicznik_w_pionie As Double
    ''' <summary>
    ''' Set by a left press on Panel4 and cleared by the left release; while it is set, MouseMove
    ''' moves the form.
    ''' </summary>
    Private IsFormBeingDragged As Boolean
    ''' <summary>
    ''' Cursor position in Panel4 coordinates at the press, used as the grab point kept under the
    ''' cursor while dragging.
    ''' </summary>
    Private MouseDownX As Integer
    Private MouseDownY As Integer
    ''' <summary>
    ''' Index into RichTextBox1.Lines of the next line to print; declared without a type, so it
    ''' holds an Object.
    ''' </summary>
    Public FirstPoint
    ''' <summary>
    ''' Lines per page for the current print job; 0 means it has not yet been measured.
    ''' </summary>
    Dim lpp As Int16
    ''' <summary>
    ''' Backing field for the shadowed WindowState.
    ''' </summary>
    Private stan_okna As FormWindowState

    ''' <summary>
    ''' The state last set. Mono on 64-bit X11 reads the window manager's state wrongly and reports
    ''' Normal, so Form1_Shown and Button15 read the state from here to alternate the layouts.
    ''' </summary>
    Public Shadows Property WindowState As FormWindowState
        Get
            Return stan_okna
        End Get
        Set(ByVal value As FormWindowState)
            stan_okna = value
            ' The base property is also set, so the real window changes while the getter keeps
            ' reporting the recorded value.
            MyBase.WindowState = value
        End Set
    End Property

    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Button15 As System.Windows.Forms.Button
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Button16 As System.Windows.Forms.Button

    ''' <summary>
    ''' Fixes the form at screen width by working-area height, with equal minimum and maximum so it
    ''' cannot be resized, then scales each listed control by the two factors.
    ''' </summary>
    Public Function ustaw_max()
        MaximumSize = New Size(My.Computer.Screen.Bounds.Width, My.Computer.Screen.WorkingArea.Height)
        MinimumSize = New Size(My.Computer.Screen.Bounds.Width, My.Computer.Screen.WorkingArea.Height)

        ' Height is clamped by the MaximumSize set just above, so the form ends at the
        ' working-area height rather than the full screen height.
        Width = My.Computer.Screen.Bounds.Width
        Height = My.Computer.Screen.Bounds.Height

        If My.Computer.Screen.Bounds.Width < My.Computer.Screen.Bounds.Height And 0 Then
            Width = 168
            Height = 260
            MaximumSize = New Size(168, 260)
            _okno_.Label1.Text = My.Computer.Screen.Bounds.Width.ToString & "  " & My.Computer.Screen.Bounds.Height.ToString
            _okno_.ShowDialog()
            _okno_.Label1.Text = My.Computer.Screen.WorkingArea.Width.ToString & "  " & My.Computer.Screen.WorkingArea.Height.ToString
            _okno_.ShowDialog()
        End If

        ' Panel4 is only widened, and Panel5 is then placed flush with its new right edge instead
        ' of being scaled. With a width of 1159 and a factor of 1.5, CInt(1738.5) rounds to 1738,
        ' so a 100-wide Panel5 lands at X 1638.
        Panel4.Size = New Size(Panel4.Size.Width * przelicznik_w_poziomie, Panel4.Size.Height)
        Panel5.Location = New Point(Panel4.Size.Width - Panel5.Size.Width, Panel5.Location.Y)
        TreeView1.Size = New Size(TreeView1.Size.Width * przelicznik_w_poziomie, TreeView1.Size.Height * przelicznik_w_pionie)

        ' For the list box and the labels below, only the X coordinate is scaled, so they keep
        ' their vertical position.
        ListBox2.Location = New Point(ListBox2.Location.X * przelicznik_w_poziomie, ListBox2.Location.Y)
        ListBox2.Size = New Size(ListBox2.Size.Width * przelicznik_w_poziomie, ListBox2.Size.Height * przelicznik_w_pionie + 4)

        Label3.Location = New Point(Label3.Location.X * przelicznik_w_poziomie, Label3.Location.Y)
        xScreenShotName.Location = New Point(xScreenShotName.Location.X * przelicznik_w_poziomie, xScreenShotName.Location.Y)

        Label2.Location = New Point(Label2.Location.X * przelicznik_w_poziomie, Label2.Location.Y)

        Label15.Location = New Point(Label15.Location.X * przelicznik_w_poziomie, Label15.Location.Y)
        Label16.Location = New Point(Label16.Location.X * przelicznik_w_poziomie, Label16.Location.Y)

        Label11.Location = New Point(Label11.Location.X * przelicznik_w_poziomie, Label11.Location.Y)
        Label12.Location = New Point(Label12.Location.X * przelicznik_w_poziomie, Label12.Location.Y)
        Label7.Location = New Point(Label7.Location.X * przelicznik_w_poziomie, Label7.Location.Y)
        Label4.Location = New Point(Label4.Location.X * przelicznik_w_poziomie, Label4.Location.Y)
        Label18.Location = New Point(Label18.Location.X * przelicznik_w_poziomie, Label18.Location.Y)
        Label19.Location = New Point(Label19.Location.X * przelicznik_w_poziomie, Label19.Location.Y)
        Button7.Location = New Point(Button7.Location.X * przelicznik_w_poziomie, Button7.Location.Y)

        ' After scaling, the panel is moved 2 pixels left; ustaw_normal adds the 2 back before
        ' dividing. With X 600 and a factor of 1.5 this gives 898, and (898 + 2) / 1.5 returns
        ' 600.
        Panel2.Location = New Point(Panel2.Location.X * przelicznik_w_poziomie - 2, Panel2.Location.Y)
        Panel2.Size = New Size(Panel2.Size.Width * przelicznik_w_poziomie, Panel2.Size.Height * przelicznik_w_pionie)

        Panel3.Location = New Point(Panel3.Location.X * przelicznik_w_poziomie - 2, Panel3.Location.Y)
        Panel3.Size = New Size(Panel3.Size.Width * przelicznik_w_poziomie, Panel3.Size.Height * przelicznik_w_pionie)

        xScreenShotBox.Location = New Point(xScreenShotBox.Location.X * przelicznik_w_poziomie, xScreenShotBox.Location.Y)
        xScreenShotBox.Size = New Size(xScreenShotBox.Size.Width * przelicznik_w_poziomie, xScreenShotBox.Size.Height * przelicznik_w_pionie)

        RichTextBox1.Size = New Size(RichTextBox1.Size.Width * przelicznik_w_poziomie, RichTextBox1.Size.Height * przelicznik_w_pionie)

        ' The text grows from 8.25 to 10 points in this layout; ustaw_normal restores 8.25.
        RichTextBox1.Font = New Drawing.Font("Lucida Console", 10)
        ' This group of controls is moved only vertically.
        Label13.Location = New Point(Label13.Location.X, Label13.Location.Y * przelicznik_w_pionie)
        RadioButton1.Location = New Point(RadioButton1.Location.X, RadioButton1.Location.Y * przelicznik_w_pionie)
        RadioButton2.Location = New Point(RadioButton2.Location.X, RadioButton2.Location.Y * przelicznik_w_pionie)
        TextBox4.Location = New Point(TextBox4.Location.X, TextBox4.Location.Y * przelicznik_w_pionie)
        Button9.Location = New Point(Button9.Location.X, Button9.Location.Y * przelicznik_w_pionie)
        Label1.Location = New Point(Label1.Location.X, Label1.Location.Y * przelicznik_w_pionie)
        ComboBox1.Location = New Point(ComboBox1.Location.X, ComboBox1.Location.Y * przelicznik_w_pionie)

        ' Panel1 and the buttons below are scaled on both axes.
        Panel1.Location = New Point(Panel1.Location.X * przelicznik_w_poziomie, Panel1.Location.Y * przelicznik_w_pionie)
        Panel1.Size = New Size(Panel1.Size.Width * przelicznik_w_poziomie, Panel1.Size.Height * przelicznik_w_pionie)

        Button10.Location = New Point(Button10.Location.X * przelicznik_w_poziomie, Button10.Location.Y * przelicznik_w_pionie)
        Button11.Location = New Point(Button11.Location.X * przelicznik_w_poziomie, Button11.Location.Y * przelicznik_w_pionie)
        Button12.Location = New Point(Button12.Location.X * przelicznik_w_poziomie, Button12.Location.Y * przelicznik_w_pionie)

        Button16.Location = New Point(Button16.Location.X * przelicznik_w_poziomie, Button16.Location.Y * przelicznik_w_pionie)

        Label14.Location = New Point(Label14.Location.X * przelicznik_w_poziomie, Label14.Location.Y * przelicznik_w_pionie)

        ' When neither Panel2 nor Panel3 is showing, the ListBox2 selection handler is run again
        ' with the selected item as sender and Nothing as arguments, so whatever it shows is
        ' redone after the resize.
        If Panel2.Visible = False And Panel3.Visible = False Then
            ListBox2_SelectedIndexChanged(ListBox2.SelectedItem, Nothing)
        End If

    End Function

    ''' <summary>
    ''' Reverses ustaw_max by dividing by the same factors, then fixes the form at 1159 by 590. Each
    ''' result is rounded to an Integer, so a full cycle can be off by a pixel: 101 times 1.5 rounds
    ''' to 152, and 152 divided by 1.5 rounds to 101.
    ''' </summary>
    Public Function ustaw_normal()
        MaximumSize = New Size(1159, 590)
        MinimumSize = New Size(1159, 590)

        Width = 1159
        Height = 590

        ' Centres the form in the primary screen's working area. A 1920-wide area gives (1920 -
        ' 1159) / 2 = 380.5, which CInt rounds to the even value 380.
        Left = (Screen.PrimaryScreen.WorkingArea.Width - Width) / 2
        Top = (Screen.PrimaryScreen.WorkingArea.Height - Height) / 2

        ' Undoes the widening of Panel4 and again places Panel5 flush with its right edge.
        Panel4.Size = New Size(Panel4.Size.Width / przelicznik_w_poziomie, Panel4.Size.Height)
        Panel5.Location = New Point(Panel4.Size.Width - Panel5.Size.Width, Panel5.Location.Y)
        TreeView1.Size = New Size(TreeView1.Size.Width / przelicznik_w_poziomie, TreeView1.Size.Height / przelicznik_w_pionie)

        ListBox2.Location = New Point(ListBox2.Location.X / przelicznik_w_poziomie, ListBox2.Location.Y)
        ListBox2.Size = New Size(ListBox2.Size.Width / przelicznik_w_poziomie, ListBox2.Size.Height / przelicznik_w_pionie)

        Label3.Location = New Point(Label3.Location.X / przelicznik_w_poziomie, Label3.Location.Y)
        xScreenShotName.Location = New Point(xScreenShotName.Location.X / przelicznik_w_poziomie, xScreenShotName.Location.Y)

        Label2.Location = New Point(Label2.Location.X / przelicznik_w_poziomie, Label2.Location.Y)

        Label15.Location = New Point(Label15.Location.X / przelicznik_w_poziomie, Label15.Location.Y)
        Label16.Location = New Point(Label16.Location.X / przelicznik_w_poziomie, Label16.Location.Y)

        Label11.Location = New Point(Label11.Location.X / przelicznik_w_poziomie, Label11.Location.Y)
        Label12.Location = New Point(Label12.Location.X / przelicznik_w_poziomie, Label12.Location.Y)
        Label7.Location = New Point(Label7.Location.X / przelicznik_w_poziomie, Label7.Location.Y)
        Label4.Location = New Point(Label4.Location.X / przelicznik_w_poziomie, Label4.Location.Y)
        Label18.Location = New Point(Label18.Location.X / przelicznik_w_poziomie, Label18.Location.Y)
        Label19.Location = New Point(Label19.Location.X / przelicznik_w_poziomie, Label19.Location.Y)
        Button7.Location = New Point(Button7.Location.X / przelicznik_w_poziomie, Button7.Location.Y)

        ' The added 2 cancels the 2-pixel shift made in ustaw_max before the division.
        Panel2.Location = New Point((Panel2.Location.X + 2) / przelicznik_w_poziomie, Panel2.Location.Y)
        Panel2.Size = New Size(Panel2.Size.Width / przelicznik_w_poziomie, Panel2.Size.Height / przelicznik_w_pionie)

        Panel3.Location = New Point((Panel3.Location.X + 2) / przelicznik_w_poziomie, Panel3.Location.Y)
        Panel3.Size = New Size(Panel3.Size.Width / przelicznik_w_poziomie, Panel3.Size.Height / przelicznik_w_pionie)

        xScreenShotBox.Location = New Point(xScreenShotBox.Location.X / przelicznik_w_poziomie, xScreenShotBox.Location.Y)
        xScreenShotBox.Size = New Size(xScreenShotBox.Size.Width / przelicznik_w_poziomie, xScreenShotBox.Size.Height / przelicznik_w_pionie)

        RichTextBox1.Size = New Size(RichTextBox1.Size.Width / przelicznik_w_poziomie, RichTextBox1.Size.Height / przelicznik_w_pionie)

        RichTextBox1.Font = New Drawing.Font("Lucida Console", 8.25)
        Label13.Location = New Point(Label13.Location.X, Label13.Location.Y / przelicznik_w_pionie)
        RadioButton1.Location = New Point(RadioButton1.Location.X, RadioButton1.Location.Y / przelicznik_w_pionie)
        RadioButton2.Location = New Point(RadioButton2.Location.X, RadioButton2.Location.Y / przelicznik_w_pionie)
        TextBox4.Location = New Point(TextBox4.Location.X, TextBox4.Location.Y / przelicznik_w_pionie)
        Button9.Location = New Point(Button9.Location.X, Button9.Location.Y / przelicznik_w_pionie)
        Label1.Location = New Point(Label1.Location.X, Label1.Location.Y / przelicznik_w_pionie)
        ComboBox1.Location = New Point(ComboBox1.Location.X, ComboBox1.Location.Y / przelicznik_w_pionie)

        Panel1.Location = New Point(Panel1.Location.X / przelicznik_w_poziomie, Panel1.Location.Y / przelicznik_w_pionie)
        Panel1.Size = New Size(Panel1.Size.Width / przelicznik_w_poziomie, Panel1.Size.Height / przelicznik_w_pionie)

        Button10.Location = New Point(Button10.Location.X / przelicznik_w_poziomie, Button10.Location.Y / przelicznik_w_pionie)
        Button11.Location = New Point(Button11.Location.X / przelicznik_w_poziomie, Button11.Location.Y / przelicznik_w_pionie)
        Button12.Location = New Point(Button12.Location.X / przelicznik_w_poziomie, Button12.Location.Y / przelicznik_w_pionie)

        Button16.Location = New Point(Button16.Location.X / przelicznik_w_poziomie, Button16.Location.Y / przelicznik_w_pionie)

        Label14.Location = New Point(Label14.Location.X / przelicznik_w_poziomie, Label14.Location.Y / przelicznik_w_pionie)

        If Panel2.Visible = False And Panel3.Visible = False Then
            ListBox2_SelectedIndexChanged(ListBox2.SelectedItem, Nothing)
        End If

    End Function
    ''' <summary>
    ''' Only a bare Enter matches, because KeyData includes modifiers; Shift+Enter does not click
    ''' Button9.
    ''' </summary>
    Private Sub TextBox4_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        If e.KeyData = Keys.Enter Then
            Button9.PerformClick()

        End If
    End Sub

    Private Sub Button13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button13.Click
        Close()

    End Sub

    Private Sub Button14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button14.Click
        ' Goes through the shadowed property, so stan_okna also records Minimized.
        WindowState = FormWindowState.Minimized
    End Sub

    Private Sub Button15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button15.Click
        ' Any stored state other than Normal, Minimized included, takes the restore branch. The
        ' layout is changed before the new state is recorded.
        If WindowState = FormWindowState.Normal Then
            ustaw_max()
            WindowState = FormWindowState.Maximized
        Else
            ustaw_normal()
            WindowState = FormWindowState.Normal
        End If
    End Sub

    Private Sub Panel4_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel4.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            IsFormBeingDragged = True
            MouseDownX = e.X
            MouseDownY = e.Y
        End If
    End Sub
    Private Sub Panel4_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel4.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Left Then
            IsFormBeingDragged = False
        End If
    End Sub
    Private Sub Panel4_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel4.MouseMove
        Dim xMin As New Point
        If IsFormBeingDragged Then
            ' The form moves by the cursor's offset from the grab point. A press at (50, 10)
            ' followed by a move to (60, 12) shifts the form by (10, 2). Because Panel4 moves with
            ' the form, the grab point stays under the cursor.
            xMin.X = Me.Location.X + (e.X - MouseDownX)
            xMin.Y = Me.Location.Y + (e.Y - MouseDownY)
            Me.Location = xMin
            xMin = Nothing
        End If

    End Sub
    Private Sub Panel4_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel4.DoubleClick
        ' A double-click on Panel4 toggles the layout exactly as Button15 does.
        Button15.PerformClick()
    End Sub

    Private Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button16.Click
        _okno_.Label1.Text = "Drukuje..."
        ' ShowDialog blocks, so printing starts only after the message window closes.
        _okno_.ShowDialog()

        ' Both values are reset so that each job starts at the first line and measures its page
        ' again.
        FirstPoint = 0

        lpp = 0

        Dim dokument As New System.Drawing.Printing.PrintDocument

        ' The handler is attached to a fresh PrintDocument on each click, so it runs once per
        ' printed page of this job.
        AddHandler dokument.PrintPage, AddressOf druk_raport_v2
        ' Each installed printer is assigned in turn until one reports itself as the default. If
        ' none does, the last one assigned stays selected; with no printers, the settings are left
        ' as created.
        For i As Integer = 0 To System.Drawing.Printing.PrinterSettings.InstalledPrinters.Count - 1
            dokument.PrinterSettings.PrinterName = System.Drawing.Printing.PrinterSettings.InstalledPrinters.Item(i).ToString
            If dokument.PrinterSettings.IsDefaultPrinter Then
                dokument.PrinterSettings.PrinterName = System.Drawing.Printing.PrinterSettings.InstalledPrinters.Item(i).ToString
                Exit For
            End If
        Next i

        ' A printing failure is shown in a message box instead of propagating out of the click
        ' handler.
        Try
            dokument.Print()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Błąd", _
            MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Prints the order shown in RichTextBox1, one line of text a printed line, in a fixed-width font.
    ''' FirstPoint is the index of the next line to print and lpp the lines per page, counted on the
    ''' first page of each job.
    ''' </summary>
    Sub druk_raport_v2(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' The lines are read again on every page, so edits made during a job affect the remaining
        ' pages.
        Dim linie() As String = RichTextBox1.Lines
        ' Mono's printing places and sizes text in points where the bounds are in hundredths of an inch.
        If Type.GetType("Mono.Runtime") IsNot Nothing Then e.Graphics.Transform = New Drawing2D.Matrix(0.72F, 0, 0, 0.72F, 0, 0)
        Using czcionka As New Font(FontFamily.GenericMonospace, 8)
            Dim wysokosc As Single = czcionka.GetHeight(e.Graphics)
            ' Measured only on the first page of a job. A margin height of 900 and a line height
            ' of 13 give Int(69.2) = 69 lines; Math.Max keeps at least one line so the job always
            ' advances.
            If lpp = 0 Then lpp = Math.Max(1, Int(e.MarginBounds.Height / wysokosc))
            Dim y As Single = e.MarginBounds.Top
            Dim i As Integer = FirstPoint
            ' Stops at the end of the text or after lpp lines from the page's starting index,
            ' whichever comes first.
            Do While i < linie.Length And i < FirstPoint + lpp
                e.Graphics.DrawString(linie(i), czcionka, Brushes.Black, e.MarginBounds.Left, y)
                y += wysokosc
                i += 1
            Loop
            FirstPoint = i
            ' With 150 lines at 69 per page, the pages hold 69, 69 and 12 lines. Empty text prints
            ' one blank page and ends the job.
            e.HasMorePages = i < linie.Length
        End Using
    End Sub
End Class
