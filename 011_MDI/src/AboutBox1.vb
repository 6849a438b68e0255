''' <summary>
''' The About window that MainStartup's About menu fills and shows (written for it from that caller: the
''' standard About box with version, copyright, company and description).
''' </summary>
Public Class AboutBox1
    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub
End Class
