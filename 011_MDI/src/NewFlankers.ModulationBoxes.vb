' Validates and stores the per-flanker modulation settings typed into four groups of text boxes,
' one group for each flanker numbered 1 to 4. Each box follows the same two-handler cycle:
' hovering shows a hint in NewFlankerHelpLabel and unlocks the box for typing, and leaving clears
' the hint, locks the box again and checks its text. A value that parses and lies in range is
' written into the matching NewFlankers array at the flanker's index, and the box then shows the
' text returned by DalroLix.CheckForComas. Anything else blanks the box and leaves the stored
' array entry unchanged. Every handler touches only its own box, the help label and one array
' entry.
Partial Public Class NewFlankers
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Accepts AM, FM or MM in any letter case, so typing "fm" both shows and stores "FM" in
    ''' FlankerModulationType(4). Any other text, including an empty box, blanks the box but does
    ''' not touch FlankerModulationType(4), which keeps whatever it held before.
    ''' </summary>
    Private Sub Flanker4ModulationTypeTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Flanker4ModulationTypeTextBox.MouseLeave
        ' The box is locked first, so it ends read-only whether the code below accepts or rejects
        ' the text.
        Flanker4ModulationTypeTextBox.ReadOnly = True
        Try
            Dim txt As String = Flanker4ModulationTypeTextBox.Text
            ' Each comparison upper-cases the same text, and the upper-cased form is also what
            ' gets stored, so this handler only ever writes upper-case codes into
            ' FlankerModulationType.
            If txt.ToUpper = "AM" Or txt.ToUpper = "FM" Or txt.ToUpper = "MM" Then
                Flanker4ModulationTypeTextBox.Text = txt.ToUpper
                FlankerModulationType(4) = txt.ToUpper
            Else
                Flanker4ModulationTypeTextBox.Text = ""
            End If
        Catch
            Flanker4ModulationTypeTextBox.Text = ""
        End Try
        ' The hint is cleared last here, while the numeric handlers clear it first; either way the
        ' label is empty once the pointer has left.
        NewFlankerHelpLabel.Text = ""
    End Sub

    ''' <summary>
    ''' Unlocking on hover is what allows typing at all, because the matching leave handler sets
    ''' ReadOnly back to True every time the pointer moves away.
    ''' </summary>
    Private Sub Flanker1ModulationRateTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Flanker1ModulationRateTextBox.MouseHover
        NewFlankerHelpLabel.Text = "Enter the modulation rate of the flanker in Hz."
        Flanker1ModulationRateTextBox.ReadOnly = False
    End Sub

    ''' <summary>
    ''' Validation runs on every leave, even if nothing was typed, so an already valid value is
    ''' parsed and stored again each time the pointer passes over the box.
    ''' </summary>
    Private Sub Flanker1ModulationRateTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Flanker1ModulationRateTextBox.MouseLeave
        NewFlankerHelpLabel.Text = ""

        ' Locking before the Try means the box ends read-only on the accepted, rejected and
        ' unparsable paths alike.
        Flanker1ModulationRateTextBox.ReadOnly = True

        Try
            Dim rate As Double = Convert.ToDouble(DalroLix.CheckForComas(Flanker1ModulationRateTextBox.Text))
            ' Both bounds are inclusive: 0 and 1000 are accepted and stored, while -0.5 or 1000.5
            ' is rejected with a message.
            If rate < 0 Or rate > 1000 Then
                Flanker1ModulationRateTextBox.Text = ""
                MsgBox("Number >0 and <1000 expected.")
            Else
                ' The rate array entry is written only on this path, so a rejected or unparsable
                ' entry leaves the earlier rate in place even though the box now looks blank.
                NewFlankers.FlankerRate(1) = rate
                ' The box is rewritten with the CheckForComas form of its own text rather than
                ' rate.ToString, so the display shows what that function returns, not a
                ' reformatted number.
                Flanker1ModulationRateTextBox.Text = DalroLix.CheckForComas(Flanker1ModulationRateTextBox.Text)
            End If
        Catch
            Flanker1ModulationRateTextBox.Text = ""
        End Try


    End Sub

    Private Sub Flanker2ModulationRateTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Flanker2ModulationRateTextBox.MouseHover
        NewFlankerHelpLabel.Text = "Enter the modulation rate of the flanker in Hz."
        Flanker2ModulationRateTextBox.ReadOnly = False
    End Sub

    ''' <summary>
    ''' Same steps as the flanker 1 rate handler, but the result goes to FlankerRate(2); a change to
    ''' the range or the parsing has to be repeated in all four rate handlers to keep them
    ''' consistent.
    ''' </summary>
    Private Sub Flanker2ModulationRateTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Flanker2ModulationRateTextBox.MouseLeave
        NewFlankerHelpLabel.Text = ""

        Flanker2ModulationRateTextBox.ReadOnly = True

        Try
            Dim rate As Double = Convert.ToDouble(DalroLix.CheckForComas(Flanker2ModulationRateTextBox.Text))
            If rate < 0 Or rate > 1000 Then
                Flanker2ModulationRateTextBox.Text = ""
                MsgBox("Number >0 and <1000 expected.")
            Else
                ' Index 2 ties this box to the second flanker; every other flanker 2 handler in
                ' this file writes the same index.
                NewFlankers.FlankerRate(2) = rate
                Flanker2ModulationRateTextBox.Text = DalroLix.CheckForComas(Flanker2ModulationRateTextBox.Text)
            End If
        Catch
            Flanker2ModulationRateTextBox.Text = ""
        End Try

    End Sub

    Private Sub Flanker3ModulationRateTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Flanker3ModulationRateTextBox.MouseHover
        NewFlankerHelpLabel.Text = "Enter the modulation rate of the flanker in Hz."
        Flanker3ModulationRateTextBox.ReadOnly = False
    End Sub

    ''' <summary>
    ''' Flanker 3 copy of the rate check, writing FlankerRate(3) only when the value lies between 0
    ''' and 1000 inclusive.
    ''' </summary>
    Private Sub Flanker3ModulationRateTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Flanker3ModulationRateTextBox.MouseLeave
        NewFlankerHelpLabel.Text = ""

        Flanker3ModulationRateTextBox.ReadOnly = True

        Try
            Dim rate As Double = Convert.ToDouble(DalroLix.CheckForComas(Flanker3ModulationRateTextBox.Text))
            If rate < 0 Or rate > 1000 Then
                Flanker3ModulationRateTextBox.Text = ""
                MsgBox("Number >0 and <1000 expected.")
            Else
                NewFlankers.FlankerRate(3) = rate
                Flanker3ModulationRateTextBox.Text = DalroLix.CheckForComas(Flanker3ModulationRateTextBox.Text)
            End If
        Catch
            Flanker3ModulationRateTextBox.Text = ""
        End Try

    End Sub

    Private Sub Flanker4ModulationRateTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Flanker4ModulationRateTextBox.MouseHover
        NewFlankerHelpLabel.Text = "Enter the modulation rate of the flanker in Hz."
        Flanker4ModulationRateTextBox.ReadOnly = False
    End Sub

    ''' <summary>
    ''' Flanker 4 copy of the rate check, writing FlankerRate(4).
    ''' </summary>
    Private Sub Flanker4ModulationRateTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Flanker4ModulationRateTextBox.MouseLeave
        NewFlankerHelpLabel.Text = ""

        Flanker4ModulationRateTextBox.ReadOnly = True

        Try
            Dim rate As Double = Convert.ToDouble(DalroLix.CheckForComas(Flanker4ModulationRateTextBox.Text))
            ' Example: entering 250 stores 250 in FlankerRate(4) and leaves the box showing its
            ' text; entering 2000 blanks the box, shows the message and keeps the previous
            ' FlankerRate(4).
            If rate < 0 Or rate > 1000 Then
                Flanker4ModulationRateTextBox.Text = ""
                MsgBox("Number >0 and <1000 expected.")
            Else
                NewFlankers.FlankerRate(4) = rate
                Flanker4ModulationRateTextBox.Text = DalroLix.CheckForComas(Flanker4ModulationRateTextBox.Text)
            End If
        Catch
            Flanker4ModulationRateTextBox.Text = ""
        End Try
    End Sub

    ''' <summary>
    ''' The hint names the 0 to 1 range that the leave handler enforces.
    ''' </summary>
    Private Sub Flanker1AMDepthTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Flanker1AMDepthTextBox.MouseHover
        NewFlankerHelpLabel.Text = "Enter the flanker AM depth (0 to 1)."
        Flanker1AMDepthTextBox.ReadOnly = False
    End Sub

    ''' <summary>
    ''' Accepts depths from 0 to 1 inclusive: 0, 0.5 and 1 are stored in FlankerAMDepth(1), while
    ''' 1.2 or -0.1 blanks the box and shows a warning.
    ''' </summary>
    Private Sub Flanker1AMDepthTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Flanker1AMDepthTextBox.MouseLeave
        NewFlankerHelpLabel.Text = ""
        Flanker1AMDepthTextBox.ReadOnly = True
        Try
            Dim amDepth As Double = Convert.ToDouble(DalroLix.CheckForComas(Flanker1AMDepthTextBox.Text))
            If amDepth < 0 Or amDepth > 1 Then
                Flanker1AMDepthTextBox.Text = ""
                MsgBox("Number >=0 and <1 expected.")
            Else
                ' Only this branch writes FlankerAMDepth(1); every failure path leaves the
                ' previous depth stored.
                NewFlankers.FlankerAMDepth(1) = amDepth
                Flanker1AMDepthTextBox.Text = DalroLix.CheckForComas(Flanker1AMDepthTextBox.Text)
            End If
        Catch
            Flanker1AMDepthTextBox.Text = ""
        End Try
    End Sub

    Private Sub Flanker2AMDepthTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Flanker2AMDepthTextBox.MouseHover
        NewFlankerHelpLabel.Text = "Enter the flanker AM depth (0 to 1)."
        Flanker2AMDepthTextBox.ReadOnly = False
    End Sub

    ''' <summary>
    ''' Flanker 2 copy of the depth check, writing FlankerAMDepth(2) only for values from 0 to 1
    ''' inclusive.
    ''' </summary>
    Private Sub Flanker2AMDepthTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Flanker2AMDepthTextBox.MouseLeave
        NewFlankerHelpLabel.Text = ""
        Flanker2AMDepthTextBox.ReadOnly = True
        Try
            Dim amDepth As Double = Convert.ToDouble(DalroLix.CheckForComas(Flanker2AMDepthTextBox.Text))
            If amDepth < 0 Or amDepth > 1 Then
                Flanker2AMDepthTextBox.Text = ""
                MsgBox("Number >=0 and <1 expected.")
            Else
                NewFlankers.FlankerAMDepth(2) = amDepth
                Flanker2AMDepthTextBox.Text = DalroLix.CheckForComas(Flanker2AMDepthTextBox.Text)
            End If
        Catch
            Flanker2AMDepthTextBox.Text = ""
        End Try
    End Sub

    Private Sub Flanker3AMDepthTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Flanker3AMDepthTextBox.MouseHover
        NewFlankerHelpLabel.Text = "Enter the flanker AM depth (0 to 1)."
        Flanker3AMDepthTextBox.ReadOnly = False
    End Sub

    ''' <summary>
    ''' Flanker 3 copy of the depth check, writing FlankerAMDepth(3).
    ''' </summary>
    Private Sub Flanker3AMDepthTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Flanker3AMDepthTextBox.MouseLeave
        NewFlankerHelpLabel.Text = ""
        Flanker3AMDepthTextBox.ReadOnly = True
        Try
            Dim amDepth As Double = Convert.ToDouble(DalroLix.CheckForComas(Flanker3AMDepthTextBox.Text))
            If amDepth < 0 Or amDepth > 1 Then
                Flanker3AMDepthTextBox.Text = ""
                MsgBox("Number >=0 and <1 expected.")
            Else
                NewFlankers.FlankerAMDepth(3) = amDepth
                Flanker3AMDepthTextBox.Text = DalroLix.CheckForComas(Flanker3AMDepthTextBox.Text)
            End If
        Catch
            Flanker3AMDepthTextBox.Text = ""
        End Try
    End Sub

    Private Sub Flanker4AMDepthTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Flanker4AMDepthTextBox.MouseHover
        NewFlankerHelpLabel.Text = "Enter the flanker AM depth (0 to 1)."
        Flanker4AMDepthTextBox.ReadOnly = False
    End Sub

    ''' <summary>
    ''' Flanker 4 copy of the depth check, writing FlankerAMDepth(4); like the others, unparsable
    ''' text is blanked without a message.
    ''' </summary>
    Private Sub Flanker4AMDepthTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Flanker4AMDepthTextBox.MouseLeave
        NewFlankerHelpLabel.Text = ""
        Flanker4AMDepthTextBox.ReadOnly = True
        Try
            Dim amDepth As Double = Convert.ToDouble(DalroLix.CheckForComas(Flanker4AMDepthTextBox.Text))
            If amDepth < 0 Or amDepth > 1 Then
                Flanker4AMDepthTextBox.Text = ""
                MsgBox("Number >=0 and <1 expected.")
            Else
                NewFlankers.FlankerAMDepth(4) = amDepth
                Flanker4AMDepthTextBox.Text = DalroLix.CheckForComas(Flanker4AMDepthTextBox.Text)
            End If
        Catch
            Flanker4AMDepthTextBox.Text = ""
        End Try
    End Sub

    ''' <summary>
    ''' The hint describes the value as a peak deviation in Hz, the same quantity the leave handler
    ''' limits to 300.
    ''' </summary>
    Private Sub Flanker1FMDeviationTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Flanker1FMDeviationTextBox.MouseHover
        NewFlankerHelpLabel.Text = "Enter the peak frequency deviation from the carrier frequency of the flanker (Hz)."
        Flanker1FMDeviationTextBox.ReadOnly = False
    End Sub

    ''' <summary>
    ''' Accepts a peak deviation from 0 to 300 inclusive; for example 300 is stored in
    ''' FlankerFMDeviation(1) and 300.1 is rejected. Unlike the rate and depth warnings, this one is
    ''' shown with the title "MDI warning message".
    ''' </summary>
    Private Sub Flanker1FMDeviationTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Flanker1FMDeviationTextBox.MouseLeave
        NewFlankerHelpLabel.Text = ""
        Flanker1FMDeviationTextBox.ReadOnly = True

        Try
            Dim fmDeviation As Double = Convert.ToDouble(DalroLix.CheckForComas(Flanker1FMDeviationTextBox.Text))
            If fmDeviation < 0 Or fmDeviation > 300 Then
                Flanker1FMDeviationTextBox.Text = ""
                MsgBox("Number >=0 and =<300 expected!", , "MDI warning message")
            Else
                ' The deviation array entry changes only here, so a blank or rejected box leaves
                ' the earlier deviation in effect.
                NewFlankers.FlankerFMDeviation(1) = fmDeviation
                Flanker1FMDeviationTextBox.Text = DalroLix.CheckForComas(Flanker1FMDeviationTextBox.Text)
            End If
        Catch
            Flanker1FMDeviationTextBox.Text = ""
        End Try
    End Sub

    Private Sub Flanker2FMDeviationTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Flanker2FMDeviationTextBox.MouseHover
        NewFlankerHelpLabel.Text = "Enter the peak frequency deviation from the carrier frequency of the flanker (Hz)."
        Flanker2FMDeviationTextBox.ReadOnly = False
    End Sub

    ''' <summary>
    ''' Flanker 2 copy of the deviation check, writing FlankerFMDeviation(2).
    ''' </summary>
    Private Sub Flanker2FMDeviationTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Flanker2FMDeviationTextBox.MouseLeave
        NewFlankerHelpLabel.Text = ""
        Flanker2FMDeviationTextBox.ReadOnly = True

        Try
            Dim fmDeviation As Double = Convert.ToDouble(DalroLix.CheckForComas(Flanker2FMDeviationTextBox.Text))
            If fmDeviation < 0 Or fmDeviation > 300 Then
                Flanker2FMDeviationTextBox.Text = ""
                MsgBox("Number >=0 and =<300 expected!", , "MDI warning message")
            Else
                NewFlankers.FlankerFMDeviation(2) = fmDeviation
                Flanker2FMDeviationTextBox.Text = DalroLix.CheckForComas(Flanker2FMDeviationTextBox.Text)
            End If
        Catch
            Flanker2FMDeviationTextBox.Text = ""
        End Try
    End Sub

    Private Sub Flanker3FMDeviationTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Flanker3FMDeviationTextBox.MouseHover
        NewFlankerHelpLabel.Text = "Enter the peak frequency deviation from the carrier frequency of the flanker (Hz)."
        Flanker3FMDeviationTextBox.ReadOnly = False
    End Sub

    ''' <summary>
    ''' Flanker 3 copy of the deviation check, writing FlankerFMDeviation(3).
    ''' </summary>
    Private Sub Flanker3FMDeviationTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Flanker3FMDeviationTextBox.MouseLeave
        NewFlankerHelpLabel.Text = ""
        Flanker3FMDeviationTextBox.ReadOnly = True

        Try
            Dim fmDeviation As Double = Convert.ToDouble(DalroLix.CheckForComas(Flanker3FMDeviationTextBox.Text))
            If fmDeviation < 0 Or fmDeviation > 300 Then
                Flanker3FMDeviationTextBox.Text = ""
                MsgBox("Number >=0 and =<300 expected!", , "MDI warning message")
            Else
                NewFlankers.FlankerFMDeviation(3) = fmDeviation
                Flanker3FMDeviationTextBox.Text = DalroLix.CheckForComas(Flanker3FMDeviationTextBox.Text)
            End If
        Catch
            Flanker3FMDeviationTextBox.Text = ""
        End Try
    End Sub

    Private Sub Flanker4FMDeviationTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Flanker4FMDeviationTextBox.MouseHover
        NewFlankerHelpLabel.Text = "Enter the peak frequency deviation from the carrier frequency of the flanker (Hz)."
        Flanker4FMDeviationTextBox.ReadOnly = False
    End Sub

    ''' <summary>
    ''' Flanker 4 copy of the deviation check, writing FlankerFMDeviation(4).
    ''' </summary>
    Private Sub Flanker4FMDeviationTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Flanker4FMDeviationTextBox.MouseLeave
        NewFlankerHelpLabel.Text = ""
        Flanker4FMDeviationTextBox.ReadOnly = True

        Try
            Dim fmDeviation As Double = Convert.ToDouble(DalroLix.CheckForComas(Flanker4FMDeviationTextBox.Text))
            ' Example: entering 0 stores a zero deviation, since the lower bound is inclusive;
            ' entering -5 blanks the box and shows the titled warning.
            If fmDeviation < 0 Or fmDeviation > 300 Then
                Flanker4FMDeviationTextBox.Text = ""
                MsgBox("Number >=0 and =<300 expected!", , "MDI warning message")
            Else
                NewFlankers.FlankerFMDeviation(4) = fmDeviation
                Flanker4FMDeviationTextBox.Text = DalroLix.CheckForComas(Flanker4FMDeviationTextBox.Text)
            End If
        Catch
            Flanker4FMDeviationTextBox.Text = ""
        End Try
    End Sub

    ''' <summary>
    ''' The hint ties a value of 0 to the frequency maximum coinciding with the amplitude maximum;
    ''' the leave handler accepts 0 to 360.
    ''' </summary>
    Private Sub Flanker1AMFMPhaseShiftTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Flanker1AMFMPhaseShiftTextBox.MouseHover
        NewFlankerHelpLabel.Text = "This determines the relative phase of the AM and FM applied to the flanker carrier. If 0 is specified, a maximum in frequency coincides with a maximum in amplitude."
        Flanker1AMFMPhaseShiftTextBox.ReadOnly = False
    End Sub

    ''' <summary>
    ''' Both 0 and 360 pass the check and are stored exactly as given, with no wrapping of 360 back
    ''' to 0; 361 or -1 is rejected with a message.
    ''' </summary>
    Private Sub Flanker1AMFMPhaseShiftTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Flanker1AMFMPhaseShiftTextBox.MouseLeave
        NewFlankerHelpLabel.Text = ""
        Flanker1AMFMPhaseShiftTextBox.ReadOnly = True
        Try
            Dim phaseShift As Double = Convert.ToDouble(DalroLix.CheckForComas(Flanker1AMFMPhaseShiftTextBox.Text))
            If phaseShift < 0 Or phaseShift > 360 Then
                Flanker1AMFMPhaseShiftTextBox.Text = ""
                MsgBox("Number >=0 and =<360 expected.")
            Else
                ' Only the in-range branch writes FlankerAM_FMDeviationShift(1); rejected or
                ' unparsable text leaves the earlier phase stored.
                NewFlankers.FlankerAM_FMDeviationShift(1) = phaseShift
                Flanker1AMFMPhaseShiftTextBox.Text = DalroLix.CheckForComas(Flanker1AMFMPhaseShiftTextBox.Text)
            End If
        Catch
            Flanker1AMFMPhaseShiftTextBox.Text = ""
        End Try
    End Sub

    Private Sub Flanker2AMFMPhaseShiftTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Flanker2AMFMPhaseShiftTextBox.MouseHover
        NewFlankerHelpLabel.Text = "This determines the relative phase of the AM and FM applied to the flanker carrier. If 0 is specified, a maximum in frequency coincides with a maximum in amplitude."
        Flanker2AMFMPhaseShiftTextBox.ReadOnly = False
    End Sub

    ''' <summary>
    ''' Flanker 2 copy of the phase check, writing FlankerAM_FMDeviationShift(2).
    ''' </summary>
    Private Sub Flanker2AMFMPhaseShiftTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Flanker2AMFMPhaseShiftTextBox.MouseLeave
        NewFlankerHelpLabel.Text = ""
        Flanker2AMFMPhaseShiftTextBox.ReadOnly = True
        Try
            Dim phaseShift As Double = Convert.ToDouble(DalroLix.CheckForComas(Flanker2AMFMPhaseShiftTextBox.Text))
            If phaseShift < 0 Or phaseShift > 360 Then
                Flanker2AMFMPhaseShiftTextBox.Text = ""
                MsgBox("Number >=0 and =<360 expected.")
            Else
                NewFlankers.FlankerAM_FMDeviationShift(2) = phaseShift
                Flanker2AMFMPhaseShiftTextBox.Text = DalroLix.CheckForComas(Flanker2AMFMPhaseShiftTextBox.Text)
            End If
        Catch
            Flanker2AMFMPhaseShiftTextBox.Text = ""
        End Try
    End Sub

    Private Sub Flanker3AMFMPhaseShiftTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Flanker3AMFMPhaseShiftTextBox.MouseHover
        NewFlankerHelpLabel.Text = "This determines the relative phase of the AM and FM applied to the flanker carrier. If 0 is specified, a maximum in frequency coincides with a maximum in amplitude."
        Flanker3AMFMPhaseShiftTextBox.ReadOnly = False
    End Sub

    ''' <summary>
    ''' Flanker 3 copy of the phase check, writing FlankerAM_FMDeviationShift(3).
    ''' </summary>
    Private Sub Flanker3AMFMPhaseShiftTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Flanker3AMFMPhaseShiftTextBox.MouseLeave
        NewFlankerHelpLabel.Text = ""
        Flanker3AMFMPhaseShiftTextBox.ReadOnly = True
        Try
            Dim phaseShift As Double = Convert.ToDouble(DalroLix.CheckForComas(Flanker3AMFMPhaseShiftTextBox.Text))
            If phaseShift < 0 Or phaseShift > 360 Then
                Flanker3AMFMPhaseShiftTextBox.Text = ""
                MsgBox("Number >=0 and =<360 expected.")
            Else
                NewFlankers.FlankerAM_FMDeviationShift(3) = phaseShift
                Flanker3AMFMPhaseShiftTextBox.Text = DalroLix.CheckForComas(Flanker3AMFMPhaseShiftTextBox.Text)
            End If
        Catch
            Flanker3AMFMPhaseShiftTextBox.Text = ""
        End Try
    End Sub

    Private Sub Flanker4AMFMPhaseShiftTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Flanker4AMFMPhaseShiftTextBox.MouseHover
        NewFlankerHelpLabel.Text = "This determines the relative phase of the AM and FM applied to the flanker carrier. If 0 is specified, a maximum in frequency coincides with a maximum in amplitude."
        Flanker4AMFMPhaseShiftTextBox.ReadOnly = False
    End Sub

    ''' <summary>
    ''' Flanker 4 copy of the phase check, writing FlankerAM_FMDeviationShift(4).
    ''' </summary>
    Private Sub Flanker4AMFMPhaseShiftTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Flanker4AMFMPhaseShiftTextBox.MouseLeave
        NewFlankerHelpLabel.Text = ""
        Flanker4AMFMPhaseShiftTextBox.ReadOnly = True
        Try
            Dim phaseShift As Double = Convert.ToDouble(DalroLix.CheckForComas(Flanker4AMFMPhaseShiftTextBox.Text))
            If phaseShift < 0 Or phaseShift > 360 Then
                Flanker4AMFMPhaseShiftTextBox.Text = ""
                MsgBox("Number >=0 and =<360 expected.")
            Else
                ' Index 4 matches the index that every other flanker 4 handler in this file
                ' writes, including the modulation type handler.
                NewFlankers.FlankerAM_FMDeviationShift(4) = phaseShift
                Flanker4AMFMPhaseShiftTextBox.Text = DalroLix.CheckForComas(Flanker4AMFMPhaseShiftTextBox.Text)
            End If
        Catch
            Flanker4AMFMPhaseShiftTextBox.Text = ""
        End Try
    End Sub

End Class
