Option Explicit On

''' <summary>
''' The about window of each program: its name and version from My.Application.Info, and an OK button that closes it.
''' </summary>
Public Class AboutBox1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The labels are filled only in AboutBox1_Load, from the assembly information of the running
    ''' program, so the same form serves whichever program it is linked into.
    ''' </summary>
    Friend WithEvents LabelProductName As New Label
    Friend WithEvents LabelVersion As New Label
    Friend WithEvents OKButton As New Button

    Public Sub New()
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(320, 130)
        LabelProductName.SetBounds(12, 15, 296, 20)
        LabelVersion.SetBounds(12, 45, 296, 20)
        OKButton.SetBounds(233, 95, 75, 23)
        OKButton.Text = "OK"
        ' With OKButton as both AcceptButton and CancelButton, Enter and Esc both click it, and
        ' its Click handler closes the box.
        AcceptButton = OKButton
        CancelButton = OKButton
        Controls.AddRange(New Control() {LabelProductName, LabelVersion, OKButton})
    End Sub

    Private Sub AboutBox1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Text = String.Format("About {0}", My.Application.Info.Title)
        LabelProductName.Text = My.Application.Info.ProductName
        LabelVersion.Text = String.Format("Version {0}", My.Application.Info.Version.ToString)
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Close()
    End Sub
End Class
