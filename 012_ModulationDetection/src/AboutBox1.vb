' AboutBox1: the About box MainStartup's About menu fills (version, date, description); written from that caller.
Public NotInheritable Class AboutBox1

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub

End Class
