' The program's message dialog: Form1 sets Label1.Text on the default instance and calls ShowDialog.
Public Class _okno_
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button

    Public Sub New()
        Label1 = New System.Windows.Forms.Label()
        Button1 = New System.Windows.Forms.Button()
        ' Label1 spans 12 to 308 of the 320-pixel client width and centres the message.
        Label1.Location = New System.Drawing.Point(12, 12)
        Label1.Size = New System.Drawing.Size(296, 50)
        Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        ' Button1 is centred: (320 − 75) / 2 = 122.5, taken as 122.
        Button1.Location = New System.Drawing.Point(122, 70)
        Button1.Size = New System.Drawing.Size(75, 25)
        Button1.Text = "OK"
        ' A click closes the modal dialog with OK through DialogResult alone, and AcceptButton
        ' gives Enter the same effect.
        Button1.DialogResult = System.Windows.Forms.DialogResult.OK
        AcceptButton = Button1
        ClientSize = New System.Drawing.Size(320, 105)
        Controls.Add(Label1)
        Controls.Add(Button1)
        FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Text = "Komunikat"
    End Sub
End Class
