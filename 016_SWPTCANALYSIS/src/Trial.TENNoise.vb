' Shows hover help for the TEN noise checkbox and level box, and checks the typed TEN level when
' the mouse leaves the box. The box is editable only between hover and leave. A level that passes
' the check is stored in SWPTC_MAIN.TENSPLLevel.
Option Strict On
Option Explicit On
Partial Public Class Trial
    Inherits System.Windows.Forms.Form

    Friend WithEvents TENSPLNoiseCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents TENLevelTextBox As System.Windows.Forms.TextBox

#Region "TEN code"

    ''' <summary>
    ''' The hint depends on the current checked state, so it tells the user what clicking would do
    ''' next.
    ''' </summary>
    Private Sub TENSPLNoiseCheckBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles TENSPLNoiseCheckBox.MouseHover
        If TENSPLNoiseCheckBox.Checked = False Then
            HelpLabel.Text = "Check the box on the left hand side to apply " & _
                vbNewLine & "threshold equalizing noise (TEN SPL)."
        End If
        If TENSPLNoiseCheckBox.Checked = True Then
            HelpLabel.Text = "Uncheck the box on the left hand side if  you" & _
                vbNewLine & "do not want to use threshold equalizing noise."
        End If
    End Sub
    Private Sub TENSPLNoiseCheckBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TENSPLNoiseCheckBox.MouseLeave
        HelpLabel.Text = ""
    End Sub
    Private Sub TENLevelTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles TENLevelTextBox.MouseHover
        ' The box stays editable only while the pointer is over it; the leave handler locks it
        ' again and checks the value.
        TENLevelTextBox.ReadOnly = False
        HelpLabel.Text = "Enter required level of TEN noise" & vbNewLine & "(Level@ERBn centered at 1 kHz)"
    End Sub
    Private Sub TENLevelTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TENLevelTextBox.MouseLeave

        HelpLabel.Text = ""
        TENLevelTextBox.ReadOnly = True
        'error check level
        Try
            Dim level As Double = Convert.ToDouble(Me.TENLevelTextBox.Text)
            ' Both bounds are inclusive. With a MaxlevelForNoise of 100, values from -10 through
            ' 80 are accepted.
            If level < -10 Or level > SWPTC_MAIN.MaxlevelForNoise - 20 Then
                MsgBox("Number >= -10 and <" & (SWPTC_MAIN.MaxlevelForNoise - 20).ToString() & " expected!", MsgBoxStyle.OkOnly, "SWPTC warning message")
                ' Clearing the box leaves the previously stored TENSPLLevel unchanged.
                TENLevelTextBox.Text = ""
            Else
                SWPTC_MAIN.TENSPLLevel = level
            End If
        Catch
            ' Text that will not convert to a number is cleared silently, with no message box.
            TENLevelTextBox.Text = ""
        End Try
    End Sub
#End Region

End Class
