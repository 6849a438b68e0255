''' <summary>
''' About window that GAP_MAIN's About item fills (version, copyright, date, description). It
''' exists in no file of the first commit; written from that caller, in the plain layout of the
''' Visual Studio About box.
''' </summary>
Public Class AboutBox1
    Inherits System.Windows.Forms.Form

    Friend WithEvents LabelVersion As New Label
    Friend WithEvents LabelCopyright As New Label
    Friend WithEvents LabelCompanyName As New Label
    Friend WithEvents TextBoxDescription As New TextBox
    Friend WithEvents OKButton As New Button

    Public Sub New()
        Me.Text = "About"
        Me.ClientSize = New Size(420, 260)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterScreen
        LabelVersion.SetBounds(12, 12, 396, 20)
        LabelCopyright.SetBounds(12, 36, 396, 20)
        LabelCompanyName.SetBounds(12, 60, 396, 20)
        TextBoxDescription.Multiline = True : TextBoxDescription.ReadOnly = True
        TextBoxDescription.SetBounds(12, 86, 396, 130)
        OKButton.Text = "OK" : OKButton.SetBounds(333, 226, 75, 25)
        Me.AcceptButton = OKButton
        Me.Controls.AddRange(New Control() {LabelVersion, LabelCopyright, LabelCompanyName, TextBoxDescription, OKButton})
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub
End Class
