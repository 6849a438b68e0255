' AboutBox2: the About box of BIN_MAIN's HELP menu (name, version, description of TFS_LF); written from that caller.
Public NotInheritable Class AboutBox2

    Private Sub AboutBox2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "About " & My.Application.Info.Title
        LabelVersion.Text = My.Application.Info.ProductName & "   version " & My.Application.Info.Version.ToString
        LabelDescription.Text = "TFS LF: the smallest interaural phase difference (IPD) of low-frequency tones" & _
            " that can be detected, measured with a two-interval forced-choice task."
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub

End Class
