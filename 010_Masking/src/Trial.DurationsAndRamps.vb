' Event handlers for the trial-setup form that show help text in HelpLabel while the pointer is
' over a control and validate typed timing values when it leaves. For the duration, ramp and
' asynchrony text boxes, MouseHover makes the box editable and MouseLeave parses the text, stores
' an accepted value in a form field (SIMSignalDuration, SIMSignalRiseDecayTime, Asynchrony,
' MaskerDuration) and makes the box read-only again. Signal and masker durations are checked
' against their stored rise/decay times. The signal ramp can only be entered once a signal
' duration is present.
Imports Masking.MASK
Imports System.IO.Ports
Imports System.Math
Imports System.Windows.Forms.DataVisualization
Partial Public Class Trial
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each MouseHover handler here writes its help text into the shared HelpLabel, and the
    ''' matching MouseLeave handler empties it again.
    ''' </summary>
    Private Sub NoiseLevelTypeComboBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles NoiseLevelTypeComboBox.MouseHover
        HelpLabel.Text = "Levels of noisebands may be specified " & vbCrLf & _
       "as total level or power spectral density."
    End Sub

    Private Sub NoiseLevelTypeComboBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles NoiseLevelTypeComboBox.MouseLeave
        HelpLabel.Text = ""
    End Sub

    Private Sub HelpGroupBox_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpGroupBox.Enter

    End Sub

    Private Sub MethodComboBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles MethodComboBox.MouseHover
        HelpLabel.Text = "Choose the measurement method from:" & vbCrLf & _
        "(1) Two-alternative forced-choice (2AFC)," & vbCrLf & _
        "(2) Three-alternative forced-choice (3AFC)."
    End Sub

    Private Sub MethodComboBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MethodComboBox.MouseLeave
        HelpLabel.Text = ""
    End Sub

    Private Sub DecisionComboBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles DecisionComboBox.MouseHover
        HelpLabel.Text = "Choose the decision rule from:" & vbCrLf & _
    "(1) Two-down one-up (2d1u)," & vbCrLf & _
    "(2) Three-down one-up (3d1u)."
    End Sub

    Private Sub DecisionComboBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DecisionComboBox.MouseLeave
        HelpLabel.Text = ""
    End Sub

    Private Sub SIMSignalDurationTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles SIMSignalDurationTextBox.MouseHover
        HelpLabel.Text = "Enter the overall signal duration in milliseconds."
        ' Editing is unlocked only while the pointer is over the box, so a typed value is
        ' validated and stored by the MouseLeave handler.
        SIMSignalDurationTextBox.ReadOnly = False
    End Sub

    Private Sub SIMSignalDurationTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SIMSignalDurationTextBox.MouseLeave
        HelpLabel.Text = ""
        Try
            Dim a As Double = Convert.ToDouble(DalroLix.CheckForComas(SIMSignalDurationTextBox.Text))
            ' Kept so the field can be restored if the new duration conflicts with the stored ramp
            ' time.
            Dim prevSignalDuration As Double = SIMSignalDuration
            ' On an out-of-range entry the box is cleared but SIMSignalDuration keeps its earlier
            ' value, and that value is used in the ramp check below.
            If a < 0 Or a > 5000 Then
                SIMSignalDurationTextBox.Text = ""
                MsgBox("Number (>=0 and =< 5000) is expected!", , Msg)
            Else
                SIMSignalDuration = a
                SIMSignalDurationTextBox.Text = DalroLix.CheckForComas(SIMSignalDurationTextBox.Text)
            End If
            If SIMSignalRiseDecayTimeTextBox.Text <> "" Then
                ' Compares against the stored SIMSignalRiseDecayTime field, not the box text. For
                ' example, a 10 ms ramp with a 15 ms duration gives 20 > 15, so the entry is
                ' rejected and the earlier duration is restored.
                If 2 * SIMSignalRiseDecayTime > SIMSignalDuration Then
                    MsgBox("Signal duration must be at least as twice" & vbCrLf & "as long as its rise/decay time!")
                    SIMSignalDurationTextBox.Text = ""
                    SIMSignalDuration = prevSignalDuration
                End If
            End If
        Catch
            SIMSignalDurationTextBox.Text = ""
            SIMSignalRiseDecayTimeTextBox.Text = ""
        End Try
        ' Re-locked whatever the outcome above.
        SIMSignalDurationTextBox.ReadOnly = True
    End Sub

    Private Sub SIMSignalRiseDecayTimeTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles SIMSignalRiseDecayTimeTextBox.MouseHover
        HelpLabel.Text = "Enter the rise/decay time of the  signal in milliseconds."
        SIMSignalRiseDecayTimeTextBox.ReadOnly = False
    End Sub

    Private Sub SIMSignalRiseDecayTimeTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SIMSignalRiseDecayTimeTextBox.MouseLeave
        Dim dur, r As Double
        Try
            ' The duration is read from its text box, not from SIMSignalDuration. If that text
            ' fails to parse, control goes straight to the outer Catch.
            dur = Convert.ToDouble(DalroLix.CheckForComas(SIMSignalDurationTextBox.Text))
            Try
                ' A parse failure here is caught by the inner Catch, which only clears the ramp
                ' box.
                r = Convert.ToDouble(DalroLix.CheckForComas(SIMSignalRiseDecayTimeTextBox.Text))
                ' The upper limit is the smaller of 50 ms and half the duration. With a 60 ms
                ' duration the limit is Min(50, 30) = 30, so 35 is rejected and the message shows
                ' 30. With a 45 ms duration Int truncates 22.5, so the message shows 22.
                If r < 0 Or r > 50 Or 2 * r > dur Then
                    SIMSignalRiseDecayTimeTextBox.Text = ""
                    MsgBox("Number (>=0 and =<" & Min(50, Int(dur / 2)) & ") ms expected!", , Msg)
                Else
                    SIMSignalRiseDecayTime = r
                    SIMSignalRiseDecayTimeTextBox.Text = DalroLix.CheckForComas(SIMSignalRiseDecayTimeTextBox.Text)
                End If
            Catch
                SIMSignalRiseDecayTimeTextBox.Text = ""
            End Try
        Catch
            ' Reached only when the duration text does not parse. The ramp box is cleared with a
            ' prompt only when the duration box is empty and a ramp was typed.
            If SIMSignalDurationTextBox.Text = "" And SIMSignalRiseDecayTimeTextBox.Text <> "" Then
                SIMSignalRiseDecayTimeTextBox.Text = ""
                MsgBox("Enter the signal duration first!")
            End If
        End Try
        HelpLabel.Text = ""
        SIMSignalRiseDecayTimeTextBox.ReadOnly = True
    End Sub

    Private Sub AsynchronyTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles AsynchronyTextBox.MouseHover
        HelpLabel.Text = "Asynchrony refers to the time difference between the onset" & vbCrLf & _
            "of the masker and the onset of the signal (in milliseconds)." & vbCrLf & _
            "If the asynchrony is negative, the signal starts before" & vbCrLf & _
            "the masker starts."
        AsynchronyTextBox.ReadOnly = False
    End Sub

    Private Sub AsynchronyTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles AsynchronyTextBox.MouseLeave
        HelpLabel.Text = ""
        Try
            Dim a As Double = Convert.ToDouble(DalroLix.CheckForComas(AsynchronyTextBox.Text))
            ' Negative values are accepted because a negative asynchrony means the signal starts
            ' before the masker.
            If a < -5000 Or a > 5000 Then
                AsynchronyTextBox.Text = ""
                MsgBox("Number (>=-5000 and =< 5000) is expected!", , Msg)
            Else
                Asynchrony = a
                AsynchronyTextBox.Text = DalroLix.CheckForComas(AsynchronyTextBox.Text)
            End If
        Catch
            AsynchronyTextBox.Text = ""
        End Try
        AsynchronyTextBox.ReadOnly = True

    End Sub

    Private Sub MaskerDurationTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaskerDurationTextBox.MouseHover
        HelpLabel.Text = "Enter the masker duration in milliseconds. This is the" & vbCrLf & _
            "whole duration, including the rise/decay ramps."
        MaskerDurationTextBox.ReadOnly = False
    End Sub

    Private Sub MaskerDurationTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaskerDurationTextBox.MouseLeave
        Try
            Dim sigdur As Double = Convert.ToDouble(DalroLix.CheckForComas(SIMSignalDurationTextBox.Text))
        Catch ex As Exception

        End Try
        Try   ' checking
            ' The outer Try catches a failed parse of the masker text, and the inner Try guards
            ' the range and ramp checks.
            Dim a As Double = Convert.ToDouble(DalroLix.CheckForComas(MaskerDurationTextBox.Text))
            ' Kept so MaskerDuration can be rolled back if the ramp check fails.
            Dim prevMaskerDuration As Double = MaskerDuration
            Try
                ' Accepts 0 to 5000 inclusive. A rejected value leaves MaskerDuration unchanged.
                If a < 0 Or a > 5000 Then
                    MsgBox("Number (> 0 and =<5000) ms expexted.", , Msg)
                    MaskerDurationTextBox.Text = ""
                Else
                    MaskerDuration = a
                    MaskerDurationTextBox.Text = DalroLix.CheckForComas(MaskerDurationTextBox.Text)
                End If
                ' Uses the stored RiseDecayTime field, but only when its box has text. For
                ' example, RiseDecayTime 20 with a 30 ms masker gives 40 > 30, so the box is
                ' cleared and the previous duration is restored.
                If RiseDecayTimesTextBox.Text <> "" Then
                    If 2 * RiseDecayTime > MaskerDuration Then
                        MsgBox("Masker duration must be at least as twice" & vbCrLf & "as long as its rise/decay time!")
                        MaskerDurationTextBox.Text = ""
                        MaskerDuration = prevMaskerDuration
                    End If
                End If

            Catch
                MaskerDurationTextBox.Text = ""
            End Try
        Catch
            MaskerDurationTextBox.Text = ""
        End Try
        ' Re-locks the box after validation, whether the value was accepted or not.
        MaskerDurationTextBox.ReadOnly = True
    End Sub


End Class
