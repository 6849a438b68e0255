' Checks the experimenter's entries on this form, writes accepted values into the shared
' FreqSelMain settings, fills HelpLabel with hover hints, and places one small marker per
' turnpoint along a fixed row. The bandwidth handlers reject a band whose level would exceed
' FreqSelMain.MaxLevelForNoise. Most timing fields are checked when the mouse leaves the box, not
' while typing. Asynchrony reads FreqSelMain.MaskerDuration and FreqSelMain.SignalDuration, so
' both durations must be accepted first. GapGreenSlider needs FreqSelMain.TotalNofTurnpoints, set
' from NoOfTurnpointsComboBox, and GapGreenSliderOff hides every marker again.
Imports System.Math

Partial Public Class PattersonMethodTrial
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs on every keystroke, but only once both the bandwidth and its level box are non-empty.
    ''' Text that does not parse exits quietly and leaves FreqSelMain.LowerBandwidth unchanged.
    ''' </summary>
    Private Sub LowerBandwidthTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LowerBandwidthTextBox.TextChanged
        ' Index 1 means the level is a spectrum level (per Hz), so the ceiling drops by
        ' 10·log10(bandwidth). For example, MaxLevelForNoise 90 and bandwidth 100 Hz give a
        ' ceiling of 90 − 20 = 70, and a spectrum level of 75 is rejected.
        If NoiseLevelSpecificationComboBox.SelectedIndex = 1 And (LowerBandwidthLevelTextBox.Text <> "") And (LowerBandwidthTextBox.Text <> "") Then
            Dim bw As Double
            If Not Double.TryParse(LowerBandwidthTextBox.Text, bw) Then Exit Sub
            ' The bandwidth is stored before it is checked, so a rejected value stays in
            ' FreqSelMain after the box is cleared.
            FreqSelMain.LowerBandwidth = bw
            If FreqSelMain.LowerBandwidth > 0 Then
                Dim ss As Double = FreqSelMain.MaxLevelForNoise - (10 * Log10(FreqSelMain.LowerBandwidth))
                ' Writes the computed ceiling and the stored spectrum level to the console.
                Console.WriteLine(ss & "    " & FreqSelMain.LowerBandwidthPSD)
                If FreqSelMain.LowerBandwidthPSD > ss Then
                    MsgBox("Band is too broad or its spectrum level too high.")
                    ' Clearing the box raises TextChanged again; the empty text then fails the
                    ' outer test, so the handler does not loop.
                    LowerBandwidthTextBox.Text = ""
                End If
            Else
                MsgBox("Bandwith must be broader than 0 Hz.")
                LowerBandwidthTextBox.Text = ""
            End If

        End If

        ' Index 0 means the level is a total band level, so it is compared with MaxLevelForNoise
        ' unchanged. Only one of the two blocks can match, because SelectedIndex has a single
        ' value.
        If NoiseLevelSpecificationComboBox.SelectedIndex = 0 And (LowerBandwidthLevelTextBox.Text <> "") And (LowerBandwidthTextBox.Text <> "") Then
            Dim ss As Double = FreqSelMain.MaxLevelForNoise
            Dim bw As Double
            If Not Double.TryParse(LowerBandwidthTextBox.Text, bw) Then Exit Sub
            FreqSelMain.LowerBandwidth = bw
            If FreqSelMain.LowerBandwidth > 0 Then
                If FreqSelMain.LowerBandwidthLevel > ss Then
                    MsgBox("Band is too broad or its total level is too high.")
                    ' In this mode the level box is cleared, not the bandwidth box.
                    LowerBandwidthLevelTextBox.Text = ""
                End If
            Else
                MsgBox("Bandwith must be broader than 0 Hz.")
                LowerBandwidthTextBox.Text = ""
            End If

        End If


    End Sub

    ''' <summary>
    ''' Same checks as the lower band, applied to the upper band's bandwidth, level boxes and
    ''' FreqSelMain fields.
    ''' </summary>
    Private Sub UpperBandwidthTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpperBandwidthTextBox.TextChanged
        If NoiseLevelSpecificationComboBox.SelectedIndex = 1 And (UpperBandwidthLevelTextBox.Text <> "") And (UpperBandwidthTextBox.Text <> "") Then
            Dim bw As Double
            If Not Double.TryParse(UpperBandwidthTextBox.Text, bw) Then Exit Sub
            FreqSelMain.UpperBandwidth = bw

            If FreqSelMain.UpperBandwidth > 0 Then
                ' Same per-Hz ceiling as the lower band: MaxLevelForNoise minus 10·log10 of the
                ' upper bandwidth.
                Dim ss As Double = FreqSelMain.MaxLevelForNoise - (10 * Log10(FreqSelMain.UpperBandwidth))
                Console.WriteLine(ss & "    " & FreqSelMain.UpperBandwidthPSD)
                If FreqSelMain.UpperBandwidthPSD > ss Then
                    MsgBox("Band is too broad or its spectrum level too high.")
                    UpperBandwidthTextBox.Text = ""
                End If
            Else
                MsgBox("Bandwith must be wider than 0 Hz")
                UpperBandwidthTextBox.Text = ""
            End If

        End If
        If NoiseLevelSpecificationComboBox.SelectedIndex = 0 And (UpperBandwidthLevelTextBox.Text <> "") And (UpperBandwidthTextBox.Text <> "") Then
            Dim ss As Double = FreqSelMain.MaxLevelForNoise
            Dim bw As Double
            If Not Double.TryParse(UpperBandwidthTextBox.Text, bw) Then Exit Sub
            FreqSelMain.UpperBandwidth = bw
            If FreqSelMain.UpperBandwidth > 0 Then
                If FreqSelMain.UpperBandwidthLevel > ss Then
                    MsgBox("Band is too wide or its total level too high.")
                    ' As in the lower band, total-level mode clears the level box rather than the
                    ' bandwidth.
                    UpperBandwidthLevelTextBox.Text = ""
                End If
            Else
                MsgBox("Bandwith must be wider than 0 Hz.")
                UpperBandwidthTextBox.Text = ""
            End If

        End If


    End Sub

    Private Sub UpperBandGroupBox_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpperBandGroupBox.Leave
        HelpLabel.Text = ""
    End Sub

    Private Sub LowerBandGroupBox_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LowerBandGroupBox.Leave
        HelpLabel.Text = ""
    End Sub

    ''' <summary>
    ''' Shows only the marker for the current FreqSelMain.TurnpointNumber, so earlier markers stay
    ''' visible until GapGreenSliderOff runs. A TurnpointNumber outside 1 to 12 shows nothing.
    ''' </summary>
    Public Sub GapGreenSlider()
        Dim SLoc As New Point
        Dim ssize As New Size
        ' Every marker sits on the same row at Y = 580 and is 10 pixels high.
        SLoc.Y = 580
        ssize.Height = 10
        ' The width shrinks as the count grows so the row fits about the same span. 8×77, 10×62
        ' and 12×51 end near X = 659, 673 and 675. Any other count leaves the width at 0.
        If FreqSelMain.TotalNofTurnpoints = 8 Then
            ssize.Width = 77
        End If
        If FreqSelMain.TotalNofTurnpoints = 10 Then
            ssize.Width = 62
        End If
        If FreqSelMain.TotalNofTurnpoints = 12 Then
            ssize.Width = 51
        End If

        ' Left margin of the row; each marker then steps right by its width plus a 5-pixel gap.
        Dim Shift As Integer = 8

        If FreqSelMain.TurnpointNumber = 1 Then
            ' X = 8 + (width + 5)·(n − 1). For example, with 10 turnpoints the fourth marker lands
            ' at 8 + 67·3 = 209.
            SLoc.X = Shift + (ssize.Width + 5) * (FreqSelMain.TurnpointNumber - 1)
            MButton1.Size = ssize
            MButton1.Location = SLoc
            MButton1.Visible = True
            ' Refresh repaints the marker at once, without waiting for the next paint cycle.
            MButton1.Refresh()
        End If
        If FreqSelMain.TurnpointNumber = 2 Then
            SLoc.X = Shift + (ssize.Width + 5) * (FreqSelMain.TurnpointNumber - 1)
            MButton2.Size = ssize
            MButton2.Location = SLoc
            MButton2.Visible = True
            MButton2.Refresh()
        End If
        If FreqSelMain.TurnpointNumber = 3 Then
            SLoc.X = Shift + (ssize.Width + 5) * (FreqSelMain.TurnpointNumber - 1)
            MButton3.Size = ssize
            MButton3.Location = SLoc
            MButton3.Visible = True
            MButton3.Refresh()
        End If
        If FreqSelMain.TurnpointNumber = 4 Then
            SLoc.X = Shift + (ssize.Width + 5) * (FreqSelMain.TurnpointNumber - 1)
            MButton4.Size = ssize
            MButton4.Location = SLoc
            MButton4.Visible = True
            MButton4.Refresh()
        End If
        If FreqSelMain.TurnpointNumber = 5 Then
            SLoc.X = Shift + (ssize.Width + 5) * (FreqSelMain.TurnpointNumber - 1)
            MButton5.Size = ssize
            MButton5.Location = SLoc
            MButton5.Visible = True
            MButton5.Refresh()
        End If
        If FreqSelMain.TurnpointNumber = 6 Then
            SLoc.X = Shift + (ssize.Width + 5) * (FreqSelMain.TurnpointNumber - 1)
            MButton6.Size = ssize
            MButton6.Location = SLoc
            MButton6.Visible = True
            MButton6.Refresh()
        End If
        If FreqSelMain.TurnpointNumber = 7 Then
            SLoc.X = Shift + (ssize.Width + 5) * (FreqSelMain.TurnpointNumber - 1)
            MButton7.Size = ssize
            MButton7.Location = SLoc
            MButton7.Visible = True
            MButton7.Refresh()
        End If
        If FreqSelMain.TurnpointNumber = 8 Then
            SLoc.X = Shift + (ssize.Width + 5) * (FreqSelMain.TurnpointNumber - 1)
            MButton8.Size = ssize
            MButton8.Location = SLoc
            MButton8.Visible = True
            MButton8.Refresh()
        End If
        If FreqSelMain.TurnpointNumber = 9 Then
            SLoc.X = Shift + (ssize.Width + 5) * (FreqSelMain.TurnpointNumber - 1)
            MButton9.Size = ssize
            MButton9.Location = SLoc
            MButton9.Visible = True
            MButton9.Refresh()
        End If
        If FreqSelMain.TurnpointNumber = 10 Then
            SLoc.X = Shift + (ssize.Width + 5) * (FreqSelMain.TurnpointNumber - 1)
            MButton10.Size = ssize
            MButton10.Location = SLoc
            MButton10.Visible = True
            MButton10.Refresh()
        End If
        If FreqSelMain.TurnpointNumber = 11 Then
            SLoc.X = Shift + (ssize.Width + 5) * (FreqSelMain.TurnpointNumber - 1)
            MButton11.Size = ssize
            MButton11.Location = SLoc
            MButton11.Visible = True
            MButton11.Refresh()
        End If
        If FreqSelMain.TurnpointNumber = 12 Then
            SLoc.X = Shift + (ssize.Width + 5) * (FreqSelMain.TurnpointNumber - 1)
            MButton12.Size = ssize
            MButton12.Location = SLoc
            MButton12.Visible = True
            MButton12.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Hides all twelve markers without moving them; GapGreenSlider sets size and place again
    ''' whenever it shows one.
    ''' </summary>
    Public Sub GapGreenSliderOff()
        MButton1.Visible = False
        MButton2.Visible = False
        MButton3.Visible = False
        MButton4.Visible = False
        MButton5.Visible = False
        MButton6.Visible = False
        MButton7.Visible = False
        MButton8.Visible = False
        MButton9.Visible = False
        MButton10.Visible = False
        MButton11.Visible = False
        MButton12.Visible = False
    End Sub

    ''' <summary>
    ''' Maps the three list entries to 8, 10 or 12 turnpoints. Any other index, such as −1 when
    ''' nothing is selected, leaves the previous count in place.
    ''' </summary>
    Private Sub NoOfTurnpointsComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NoOfTurnpointsComboBox.SelectedIndexChanged
        If NoOfTurnpointsComboBox.SelectedIndex = 0 Then FreqSelMain.TotalNofTurnpoints = 8
        If NoOfTurnpointsComboBox.SelectedIndex = 1 Then FreqSelMain.TotalNofTurnpoints = 10
        If NoOfTurnpointsComboBox.SelectedIndex = 2 Then FreqSelMain.TotalNofTurnpoints = 12

    End Sub

    Private Sub NoOfTurnpointsComboBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles NoOfTurnpointsComboBox.MouseHover
        HelpLabel.Text = "Choose the number of turnpoints needed for termination" + vbCrLf + "of a run. For 8, 10 or 12 turnpoints, the final threshold " + vbCrLf + "is based on the mean level at the last 6, 8 or 8 turnpoints" + vbCrLf + "respectively."
    End Sub

    Private Sub NoOfTurnpointsComboBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles NoOfTurnpointsComboBox.MouseLeave
        HelpLabel.Text = ""
    End Sub

    Private Sub MethodComboBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles MethodComboBox.MouseHover
        HelpLabel.Text = "Choose the measurement method from:" + vbCrLf + "(1) Two-alternative forced-choice (2AFC)" + vbCrLf + "(2) Three-alternative forced-choice (3AFC)"
    End Sub

    Private Sub MethodComboBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MethodComboBox.MouseLeave
        HelpLabel.Text = ""
    End Sub

    Private Sub DecisionComboBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles DecisionComboBox.MouseHover
        HelpLabel.Text = "Choose the decision rule from" + vbCrLf + "(1) Two-down one-up (2d1u)" + vbCrLf + "(2) Three-down one-up (3d1u)"
    End Sub

    Private Sub DecisionComboBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DecisionComboBox.MouseLeave
        HelpLabel.Text = ""
    End Sub

    ''' <summary>
    ''' Checked only when the mouse leaves the box, so typed text is not stored until then. Text
    ''' that does not convert to a number raises an exception, and the Catch clears the box without
    ''' a message.
    ''' </summary>
    Private Sub MaskerDurationTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaskerDurationTextBox.MouseLeave
        Try
            Dim DumDouble As Double = Convert.ToDouble(DalroLix.CheckForComas(MaskerDurationTextBox.Text))
            ' The masker may not be shorter than the signal, which relies on
            ' FreqSelMain.SignalDuration already being set. A masker entered first is compared
            ' with whatever signal duration is stored at that moment.
            If DumDouble < 1 Or DumDouble > 5000 Or DumDouble < FreqSelMain.SignalDuration Then
                MaskerDurationTextBox.Text = ""
                MsgBox("Number (>1 and <5000) expexted, but not less than signal duration!!", , FreqSelMain.Msg)
            Else
                FreqSelMain.MaskerDuration = DumDouble
                ' The box is rewritten with the same DalroLix.CheckForComas form that was
                ' converted, so the shown text matches the stored value.
                MaskerDurationTextBox.Text = DalroLix.CheckForComas(MaskerDurationTextBox.Text)
            End If
        Catch
            MaskerDurationTextBox.Text = ""
        End Try
        ' Runs on every path, including the Catch, so the hint always clears when the pointer
        ' leaves.
        HelpLabel.Text = ""
    End Sub

    Private Sub MaskerDurationTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaskerDurationTextBox.MouseHover
        HelpLabel.Text = "This defines the duration of the notched-noise" + vbCrLf + "masker presented to the subject in the trial." + vbCrLf + "The duration should not be shorter than 1 ms" + vbCrLf + "or longer than 5000 ms."
    End Sub

    ''' <summary>
    ''' Accepts 0 to 50 ms inclusive. An out-of-range value leaves two spaces in the box; on the
    ''' next leave those fail to convert and the Catch empties the box.
    ''' </summary>
    Private Sub SignalRiseDecayTimeTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SignalRiseDecayTimeTextBox.MouseLeave
        HelpLabel.Text = ""
        Try
            Dim DumDouble As Double = Convert.ToDouble(DalroLix.CheckForComas(SignalRiseDecayTimeTextBox.Text))
            If DumDouble < 0 Or DumDouble > 50 Then
                SignalRiseDecayTimeTextBox.Text = "  "
                MsgBox("Number (>0 and =< 50) ms expected!!")
            Else
                FreqSelMain.SignalRiseDecayTime = DumDouble
                SignalRiseDecayTimeTextBox.Text = DalroLix.CheckForComas(SignalRiseDecayTimeTextBox.Text)
            End If
        Catch
            SignalRiseDecayTimeTextBox.Text = ""
        End Try
    End Sub

    ''' <summary>
    ''' Same range and clearing behaviour as the signal rise/decay time, stored in
    ''' FreqSelMain.MaskerRiseDecayTime.
    ''' </summary>
    Private Sub MaskerRiseDecayTimeTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaskerRiseDecayTimeTextBox.MouseLeave
        HelpLabel.Text = ""
        Try
            Dim DumDouble As Double = Convert.ToDouble(DalroLix.CheckForComas(MaskerRiseDecayTimeTextBox.Text))
            If DumDouble < 0 Or DumDouble > 50 Then
                MaskerRiseDecayTimeTextBox.Text = "  "
                MsgBox("Number (>0 and =< 50) ms expected!!")
            Else
                FreqSelMain.MaskerRiseDecayTime = DumDouble
                MaskerRiseDecayTimeTextBox.Text = DalroLix.CheckForComas(MaskerRiseDecayTimeTextBox.Text)
            End If
        Catch
            MaskerRiseDecayTimeTextBox.Text = ""
        End Try
    End Sub

    Private Sub SignalRiseDecayTimeTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles SignalRiseDecayTimeTextBox.MouseHover
        HelpLabel.Text = "Enter the rise/decay time of the signal in milliseconds."
    End Sub

    Private Sub MaskerRiseDecayTimeTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaskerRiseDecayTimeTextBox.MouseHover
        HelpLabel.Text = "Enter the rise/decay time of the masker in milliseconds."
    End Sub

    Private Sub AsynchronyTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles AsynchronyTextBox.MouseLeave
        HelpLabel.Text = ""
        ' Both duration boxes must be filled before an asynchrony is accepted; an empty asynchrony
        ' box is allowed through and then ends in the Catch.
        If ((SignalDurationTextBox.Text = "" Or MaskerDurationTextBox.Text = "") And AsynchronyTextBox.Text <> "") Then
            MsgBox("Specify first signal duration and masker duration.")
            AsynchronyTextBox.Text = ""
            Exit Sub
        End If

        Try
            Dim DumDouble As Double
            ' DumDif is masker minus signal duration, taken from the FreqSelMain values stored by
            ' the duration handlers, not from the box text.
            Dim DumDif As Double = FreqSelMain.MaskerDuration - FreqSelMain.SignalDuration
            DumDouble = Convert.ToDouble(DalroLix.CheckForComas(AsynchronyTextBox.Text))
            ' Past the early exit, both duration boxes are non-empty whenever this line is
            ' reached, so the branch turns on DumDif >= 0. With a masker of 400 ms and a signal of
            ' 300 ms, DumDif is 100, and values from 0 to 400 pass the range test below.
            If SignalDurationTextBox.Text = "" Or MaskerDurationTextBox.Text = "" Or DumDif >= 0 Then
                If DumDouble < 0 Or DumDouble > FreqSelMain.MaskerDuration Then
                    AsynchronyTextBox.Text = "  "
                    ' The message shows DumDif as the upper bound, while the test above compares
                    ' against MaskerDuration.
                    MsgBox("Number (>=0 and =< " & Convert.ToString(DumDif) & ") ms expected!!", , FreqSelMain.Msg)
                Else
                    FreqSelMain.Asynchrony = DumDouble
                    AsynchronyTextBox.Text = DalroLix.CheckForComas(AsynchronyTextBox.Text)
                End If
            Else
                ' Reached when the stored signal is longer than the masker (DumDif < 0), so no
                ' asynchrony is stored.
                MsgBox("Specify first signal duration and masker duration.")
                AsynchronyTextBox.Text = ""
            End If
        Catch
            AsynchronyTextBox.Text = ""
        End Try
    End Sub
    Private Sub AsynchronyTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles AsynchronyTextBox.MouseHover
        HelpLabel.Text = "This referes to the time delay (in ms) beween" + vbCrLf + "the onset of the masker and the onset of the signal"
    End Sub

End Class
