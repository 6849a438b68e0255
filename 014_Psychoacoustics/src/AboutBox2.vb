''' <summary>
''' About box of the suite (written for the launcher's About menu, which fills its labels and shows it).
''' </summary>
Public Class AboutBox2

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub

End Class
