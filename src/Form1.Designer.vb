<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Button13 As System.Windows.Forms.Button
    Friend WithEvents Button14 As System.Windows.Forms.Button
    Friend WithEvents Label17 As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Button18 = New System.Windows.Forms.Button()
        Me.Button14 = New System.Windows.Forms.Button()
        Me.Button15 = New System.Windows.Forms.Button()
        Me.Button13 = New System.Windows.Forms.Button()
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Button17 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ListBox2 = New System.Windows.Forms.ListBox()
        Me.ListBox3 = New System.Windows.Forms.ListBox()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.Button12 = New System.Windows.Forms.Button()
        Me.Button16 = New System.Windows.Forms.Button()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.xScreenShotBox = New System.Windows.Forms.PictureBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.xScreenShotName = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Button23 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column7 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        CType(Me.xScreenShotBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel4.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.SteelBlue
        Me.Panel4.Location = New System.Drawing.Point(0, 0)
        Me.Panel4.Size = New System.Drawing.Size(1159, 28)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Controls.Add(Me.Label17)
        Me.Panel4.Controls.Add(Me.Panel5)
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.Label17.ForeColor = System.Drawing.Color.White
        Me.Label17.Location = New System.Drawing.Point(8, 6)
        Me.Label17.Text = "Label17"
        Me.Label17.Name = "Label17"
        '
        'Panel5
        '
        Me.Panel5.Location = New System.Drawing.Point(1055, 0)
        Me.Panel5.Size = New System.Drawing.Size(104, 28)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Controls.Add(Me.Button18)
        Me.Panel5.Controls.Add(Me.Button14)
        Me.Panel5.Controls.Add(Me.Button15)
        Me.Panel5.Controls.Add(Me.Button13)
        '
        'Button18
        '
        Me.Button18.Location = New System.Drawing.Point(2, 2)
        Me.Button18.Size = New System.Drawing.Size(24, 24)
        Me.Button18.Text = "↻"
        Me.Button18.Name = "Button18"
        '
        'Button14
        '
        Me.Button14.Location = New System.Drawing.Point(28, 2)
        Me.Button14.Size = New System.Drawing.Size(24, 24)
        Me.Button14.Text = "_"
        Me.Button14.Name = "Button14"
        '
        'Button15
        '
        Me.Button15.Location = New System.Drawing.Point(54, 2)
        Me.Button15.Size = New System.Drawing.Size(24, 24)
        Me.Button15.Text = "□"
        Me.Button15.Name = "Button15"
        '
        'Button13
        '
        Me.Button13.Location = New System.Drawing.Point(80, 2)
        Me.Button13.Size = New System.Drawing.Size(24, 24)
        Me.Button13.Text = "X"
        Me.Button13.Name = "Button13"
        '
        'TreeView1
        '
        Me.TreeView1.PathSeparator = IO.Path.DirectorySeparatorChar
        Me.TreeView1.Location = New System.Drawing.Point(5, 33)
        Me.TreeView1.Size = New System.Drawing.Size(250, 375)
        Me.TreeView1.Name = "TreeView1"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(5, 413)
        Me.Label13.Text = "Szukaj:"
        Me.Label13.Name = "Label13"
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Checked = True
        Me.RadioButton1.Location = New System.Drawing.Point(5, 430)
        Me.RadioButton1.Text = "po nazwie pliku"
        Me.RadioButton1.Name = "RadioButton1"
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Location = New System.Drawing.Point(130, 430)
        Me.RadioButton2.Text = "w magazynie"
        Me.RadioButton2.Name = "RadioButton2"
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(5, 455)
        Me.TextBox4.Size = New System.Drawing.Size(170, 20)
        Me.TextBox4.Name = "TextBox4"
        '
        'Button9
        '
        Me.Button9.Location = New System.Drawing.Point(180, 453)
        Me.Button9.Size = New System.Drawing.Size(75, 24)
        Me.Button9.Text = "Szukaj"
        Me.Button9.Name = "Button9"
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.Location = New System.Drawing.Point(5, 482)
        Me.ComboBox1.Size = New System.Drawing.Size(170, 21)
        Me.ComboBox1.Name = "ComboBox1"
        '
        'Button17
        '
        Me.Button17.Location = New System.Drawing.Point(180, 481)
        Me.Button17.Size = New System.Drawing.Size(75, 24)
        Me.Button17.Text = "Cena"
        Me.Button17.Name = "Button17"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(5, 510)
        Me.Label1.Size = New System.Drawing.Size(500, 36)
        Me.Label1.Name = "Label1"
        '
        'ListBox2
        '
        Me.ListBox2.Location = New System.Drawing.Point(260, 33)
        Me.ListBox2.Size = New System.Drawing.Size(245, 375)
        Me.ListBox2.Name = "ListBox2"
        '
        'ListBox3
        '
        Me.ListBox3.Location = New System.Drawing.Point(260, 33)
        Me.ListBox3.Size = New System.Drawing.Size(50, 20)
        Me.ListBox3.Visible = False
        Me.ListBox3.Name = "ListBox3"
        '
        'Button10
        '
        Me.Button10.Location = New System.Drawing.Point(260, 413)
        Me.Button10.Size = New System.Drawing.Size(120, 26)
        Me.Button10.Text = "Do koszyka"
        Me.Button10.Name = "Button10"
        '
        'Button11
        '
        Me.Button11.Location = New System.Drawing.Point(385, 413)
        Me.Button11.Size = New System.Drawing.Size(120, 26)
        Me.Button11.Text = "Wyślij e-mail"
        Me.Button11.Name = "Button11"
        '
        'Button12
        '
        Me.Button12.Location = New System.Drawing.Point(260, 443)
        Me.Button12.Size = New System.Drawing.Size(120, 26)
        Me.Button12.Text = "Usuń"
        Me.Button12.Name = "Button12"
        '
        'Button16
        '
        Me.Button16.Location = New System.Drawing.Point(385, 443)
        Me.Button16.Size = New System.Drawing.Size(120, 26)
        Me.Button16.Text = "Drukuj"
        Me.Button16.Name = "Button16"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.ForeColor = System.Drawing.Color.Red
        Me.Label14.Location = New System.Drawing.Point(260, 476)
        Me.Label14.Text = "Wysyłanie..."
        Me.Label14.Visible = False
        Me.Label14.Name = "Label14"
        '
        'xScreenShotBox
        '
        Me.xScreenShotBox.Location = New System.Drawing.Point(512, 33)
        Me.xScreenShotBox.Size = New System.Drawing.Size(400, 375)
        Me.xScreenShotBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.xScreenShotBox.Name = "xScreenShotBox"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(920, 33)
        Me.Label3.Text = "Nazwa:"
        Me.Label3.Name = "Label3"
        '
        'xScreenShotName
        '
        Me.xScreenShotName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.xScreenShotName.Location = New System.Drawing.Point(920, 50)
        Me.xScreenShotName.Size = New System.Drawing.Size(210, 40)
        Me.xScreenShotName.Name = "xScreenShotName"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(920, 95)
        Me.Label2.Text = "Z magazynu:"
        Me.Label2.Name = "Label2"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.Label10.Location = New System.Drawing.Point(300, 10)
        Me.Label10.Text = ""
        Me.Label10.Name = "Label10"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(920, 120)
        Me.Label15.Text = "Stan:"
        Me.Label15.Name = "Label15"
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(1010, 120)
        Me.Label16.Size = New System.Drawing.Size(100, 16)
        Me.Label16.Name = "Label16"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(920, 145)
        Me.Label11.Text = "Na stanie:"
        Me.Label11.Name = "Label11"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(1010, 145)
        Me.Label12.Size = New System.Drawing.Size(100, 16)
        Me.Label12.Name = "Label12"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(920, 170)
        Me.Label7.Text = "Cena brutto:"
        Me.Label7.Name = "Label7"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(1010, 170)
        Me.Label4.Size = New System.Drawing.Size(100, 16)
        Me.Label4.Name = "Label4"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(920, 195)
        Me.Label18.Text = "Cena netto:"
        Me.Label18.Name = "Label18"
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(1010, 195)
        Me.Label19.Size = New System.Drawing.Size(100, 16)
        Me.Label19.Name = "Label19"
        '
        'Button7
        '
        Me.Button7.Enabled = False
        Me.Button7.Location = New System.Drawing.Point(920, 222)
        Me.Button7.Size = New System.Drawing.Size(210, 2)
        Me.Button7.Name = "Button7"
        '
        'Panel1
        '
        Me.Panel1.Location = New System.Drawing.Point(512, 413)
        Me.Panel1.Size = New System.Drawing.Size(620, 60)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Controls.Add(Me.TextBox1)
        Me.Panel1.Controls.Add(Me.Button23)
        Me.Panel1.Controls.Add(Me.Button3)
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Controls.Add(Me.Button2)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.Label10)
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(5, 8)
        Me.TextBox1.Size = New System.Drawing.Size(50, 20)
        Me.TextBox1.Name = "TextBox1"
        '
        'Button23
        '
        Me.Button23.Location = New System.Drawing.Point(60, 5)
        Me.Button23.Size = New System.Drawing.Size(130, 26)
        Me.Button23.Text = "Dodaj do koszyka"
        Me.Button23.Name = "Button23"
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(195, 5)
        Me.Button3.Size = New System.Drawing.Size(90, 26)
        Me.Button3.Text = "Koszyk"
        Me.Button3.Name = "Button3"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(525, 5)
        Me.Button1.Size = New System.Drawing.Size(40, 26)
        Me.Button1.Text = "<"
        Me.Button1.Name = "Button1"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(570, 5)
        Me.Button2.Size = New System.Drawing.Size(40, 26)
        Me.Button2.Text = ">"
        Me.Button2.Name = "Button2"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(5, 38)
        Me.Label6.Text = "Label6"
        Me.Label6.Name = "Label6"
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Location = New System.Drawing.Point(512, 30)
        Me.Panel2.Size = New System.Drawing.Size(620, 540)
        Me.Panel2.Visible = False
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Controls.Add(Me.DataGridView1)
        Me.Panel2.Controls.Add(Me.TextBox2)
        Me.Panel2.Controls.Add(Me.TextBox3)
        Me.Panel2.Controls.Add(Me.Button4)
        Me.Panel2.Controls.Add(Me.Button5)
        Me.Panel2.Controls.Add(Me.Button6)
        Me.Panel2.Controls.Add(Me.Button8)
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.Anchor = CType(15, System.Windows.Forms.AnchorStyles)
        Me.DataGridView1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.DataGridView1.Location = New System.Drawing.Point(5, 5)
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.Size = New System.Drawing.Size(608, 380)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2, Me.Column3, Me.Column4, Me.Column8, Me.Column5, Me.Column6, Me.Column7})
        '
        'TextBox2
        '
        Me.TextBox2.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.TextBox2.Location = New System.Drawing.Point(5, 392)
        Me.TextBox2.Multiline = True
        Me.TextBox2.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox2.Size = New System.Drawing.Size(300, 100)
        Me.TextBox2.Name = "TextBox2"
        '
        'TextBox3
        '
        Me.TextBox3.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.TextBox3.Location = New System.Drawing.Point(313, 392)
        Me.TextBox3.Multiline = True
        Me.TextBox3.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox3.Size = New System.Drawing.Size(300, 100)
        Me.TextBox3.Name = "TextBox3"
        '
        'Button4
        '
        Me.Button4.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.Button4.Location = New System.Drawing.Point(5, 500)
        Me.Button4.Size = New System.Drawing.Size(100, 28)
        Me.Button4.Text = "Zamknij"
        Me.Button4.Name = "Button4"
        '
        'Button5
        '
        Me.Button5.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.Button5.Location = New System.Drawing.Point(110, 500)
        Me.Button5.Size = New System.Drawing.Size(140, 28)
        Me.Button5.Text = "Zapisz zamówienie"
        Me.Button5.Name = "Button5"
        '
        'Button6
        '
        Me.Button6.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.Button6.Location = New System.Drawing.Point(255, 500)
        Me.Button6.Size = New System.Drawing.Size(100, 28)
        Me.Button6.Text = "Wyczyść"
        Me.Button6.Name = "Button6"
        '
        'Button8
        '
        Me.Button8.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.Button8.Location = New System.Drawing.Point(360, 500)
        Me.Button8.Size = New System.Drawing.Size(100, 28)
        Me.Button8.Text = "Suma"
        Me.Button8.Name = "Button8"
        '
        'Panel3
        '
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel3.Location = New System.Drawing.Point(512, 30)
        Me.Panel3.Size = New System.Drawing.Size(620, 540)
        Me.Panel3.Visible = False
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Controls.Add(Me.RichTextBox1)
        '
        'RichTextBox1
        '
        Me.RichTextBox1.Font = New System.Drawing.Font("Lucida Console", 8.25!)
        Me.RichTextBox1.Location = New System.Drawing.Point(0, 0)
        Me.RichTextBox1.Size = New System.Drawing.Size(618, 538)
        Me.RichTextBox1.WordWrap = False
        Me.RichTextBox1.Name = "RichTextBox1"
        '
        'Column1
        '
        Me.Column1.HeaderText = "No."
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        Me.Column1.Width = 35
        '
        'Column2
        '
        Me.Column2.HeaderText = "Kod produktu"
        Me.Column2.Name = "Column2"
        Me.Column2.ReadOnly = True
        Me.Column2.Width = 190
        '
        'Column3
        '
        Me.Column3.HeaderText = "Na stanie"
        Me.Column3.Name = "Column3"
        Me.Column3.ReadOnly = True
        Me.Column3.Width = 65
        '
        'Column4
        '
        Me.Column4.HeaderText = "Cena_N"
        Me.Column4.Name = "Column4"
        Me.Column4.ReadOnly = True
        Me.Column4.Width = 65
        '
        'Column8
        '
        Me.Column8.HeaderText = "Cena_B"
        Me.Column8.Name = "Column8"
        Me.Column8.ReadOnly = True
        Me.Column8.Width = 65
        '
        'Column5
        '
        Me.Column5.HeaderText = "Sztuk"
        Me.Column5.Name = "Column5"
        Me.Column5.Width = 55
        '
        'Column6
        '
        Me.Column6.HeaderText = "Suma"
        Me.Column6.Name = "Column6"
        Me.Column6.ReadOnly = True
        Me.Column6.Width = 70
        '
        'Column7
        '
        Me.Column7.HeaderText = "Usuń"
        Me.Column7.Name = "Column7"
        Me.Column7.Width = 45
        '
        'Timer1
        '
        Me.Timer1.Interval = 5000
        '
        'Form1
        '
        Me.ClientSize = New System.Drawing.Size(1159, 590)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Button17)
        Me.Controls.Add(Me.TreeView1)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.RadioButton1)
        Me.Controls.Add(Me.RadioButton2)
        Me.Controls.Add(Me.TextBox4)
        Me.Controls.Add(Me.Button9)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ListBox2)
        Me.Controls.Add(Me.ListBox3)
        Me.Controls.Add(Me.Button10)
        Me.Controls.Add(Me.Button11)
        Me.Controls.Add(Me.Button12)
        Me.Controls.Add(Me.Button16)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.xScreenShotBox)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.xScreenShotName)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.Button7)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Katalog produktów"
        CType(Me.xScreenShotBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
