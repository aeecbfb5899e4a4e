Option Explicit On

''' <summary>
''' Asks for the command line arguments that a tool is started with; the caller sets the caption.
''' </summary>
Public Class Arg
    Inherits System.Windows.Forms.Form

    Friend WithEvents TextBox1 As New TextBox
    Friend WithEvents OK_Button As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
    Friend WithEvents Cancel_Button As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}

    Public Sub New()
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(340, 75)
        TextBox1.SetBounds(12, 12, 316, 20)
        OK_Button.SetBounds(172, 42, 75, 23)
        Cancel_Button.SetBounds(253, 42, 75, 23)
        AcceptButton = OK_Button
        CancelButton = Cancel_Button
        Controls.AddRange(New Control() {TextBox1, OK_Button, Cancel_Button})
    End Sub
End Class
