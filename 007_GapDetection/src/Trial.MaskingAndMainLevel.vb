Imports System.Math
Partial Public Class Trial
    Inherits System.Windows.Forms.Form


    'This subroutine is checking if the value entered in ModulationRateTextBox is in correct range
    Private Sub ModulationRateTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ModulationRateTextBox.MouseLeave
        ' Leaving the box locks it again, so it can be edited only after a hover has unlocked it.
        ' The next such hover is what makes it editable again.
        HelpLabel.Text = ""
        ModulationRateTextBox.ReadOnly = True
        Dim MR As Double
        Try
            ' If the conversion throws, for example on letters or on an empty box, the Catch below
            ' blanks the box and shows no message. GAP_MAIN.FMModulationRate then keeps its
            ' earlier value.
            MR = Convert.ToDouble(DalroLix.CheckForComas((ModulationRateTextBox.Text)))
            ' Accepts 0 < MR <= 1000. Zero is refused here, while 1000 itself passes and 1000.5 is
            ' refused.
            If MR <= 0 Or MR > 1000 Then
                ModulationRateTextBox.Text = ""
                MsgBox("Number >0 and <1000 expected!", MsgBoxStyle.OkOnly, GAP_MAIN.Msg)
            Else
                ' GAP_MAIN is written only on this branch, so a rejected entry never overwrites
                ' the value stored by the last valid one.
                GAP_MAIN.FMModulationRate = MR
                ' The box is rewritten with the same DalroLix.CheckForComas result that was just
                ' parsed, so what is shown matches what was stored.
                ModulationRateTextBox.Text = DalroLix.CheckForComas(ModulationRateTextBox.Text)
            End If
        Catch
            ModulationRateTextBox.Text = ""
        End Try

    End Sub


    ''' <summary>
    ''' Each hover handler resets ForeColor to ControlText because the total noise level hover can
    ''' leave HelpLabel red.
    ''' </summary>
    Private Sub LoadInDataButton_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles LoadInDataButton.MouseHover

        HelpLabel.Text = "Press this button to load previously used" & vbNewLine & _
        "input data. Some example of the input data" & vbNewLine & _
       "can be found in example files."

        HelpLabel.ForeColor = SystemColors.ControlText
    End Sub

    Private Sub LoadInDataButton_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LoadInDataButton.MouseLeave

        HelpLabel.Text = ""

    End Sub



    Private Sub SaveInDtataButton_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveInDtataButton.MouseHover

        HelpLabel.Text = "Press this button to save input data." & vbNewLine & _
        "Note that all fields must be correctly filed in." & vbNewLine & _
        "Name of the file will be automatically composed" & vbNewLine & _
        "based on the subject name."

        HelpLabel.ForeColor = SystemColors.ControlText
    End Sub

    Private Sub SaveInDtataButton_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveInDtataButton.MouseLeave

        HelpLabel.Text = ""

    End Sub

    Private Sub StartButton_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles StartButton.MouseHover

        HelpLabel.Text = "Press this button to start main experiment." & vbNewLine & _
        "There will be a brief pause while the stimuli are created."
        HelpLabel.ForeColor = SystemColors.ControlText
    End Sub

    Private Sub StartButton_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles StartButton.MouseLeave

        HelpLabel.Text = ""

    End Sub


    Private Sub LFMaskerLabel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LFMaskerLabel.Click

    End Sub

    Private Sub HzLabel3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles HzLabel3.Click

    End Sub



    Private Sub RLRTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles RLRTextBox.MouseHover
        ' The hover unlocks the box, and the MouseLeave below parses whatever was typed while it
        ' was open.
        HelpLabel.Text = "Enter the range of random level change in dB."
        HelpLabel.ForeColor = SystemColors.ControlText
        RLRTextBox.ReadOnly = False
    End Sub

    Private Sub RLRTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles RLRTextBox.MouseLeave
        HelpLabel.Text = ""

        Dim RLR As Double
        Try
            RLR = Convert.ToDouble(DalroLix.CheckForComas(RLRTextBox.Text))
            ' Accepts 0 to 10 inclusive, so a range of 0 is allowed.
            If RLR < 0 Or RLR > 10 Then
                RLRTextBox.Text = ""
                MsgBox("Number >=0 and <10 expected!", MsgBoxStyle.OkOnly, GAP_MAIN.Msg)
            Else
                GAP_MAIN.RandomLevelRange = RLR
                RLRTextBox.Text = DalroLix.CheckForComas(RLRTextBox.Text)
            End If
        Catch
            RLRTextBox.Text = ""
        End Try


    End Sub


    Private Sub ExperimentTypeTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExperimentTypeTextBox.MouseLeave

        ' Whatever was typed is overwritten, so GAP_MAIN.ExperimentType is always "GD" after the
        ' box is left. Because the literal is already upper case, ToUpper changes nothing.
        ExperimentTypeTextBox.Text = "GD"
        GAP_MAIN.ExperimentType = ExperimentTypeTextBox.Text.ToUpper
        ExperimentTypeTextBox.ReadOnly = True

    End Sub

    Private Sub ExperimentTypeTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExperimentTypeTextBox.MouseHover
        HelpLabel.Text = "GD stands for GapDetection." & vbNewLine & _
        "This is the only avaliable option."
        HelpLabel.ForeColor = SystemColors.ControlText
        ExperimentTypeTextBox.ReadOnly = False
    End Sub

    Private Sub AMModulationRateTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles AMModulationRateTextBox.MouseLeave

        HelpLabel.Text = ""
        AMModulationRateTextBox.ReadOnly = True
        Dim AMMR As Double
        Try
            AMMR = Convert.ToDouble(DalroLix.CheckForComas(AMModulationRateTextBox.Text))
            ' Zero is accepted here, unlike the FM rate check, so the accepted range is 0 to 1000
            ' inclusive.
            If AMMR < 0 Or AMMR > 1000 Then
                AMModulationRateTextBox.Text = ""
                MsgBox("Number >0 and <1000 expected!", MsgBoxStyle.OkOnly, GAP_MAIN.Msg)
            Else
                GAP_MAIN.AMModulationRate = AMMR
                AMModulationRateTextBox.Text = DalroLix.CheckForComas(AMModulationRateTextBox.Text)
            End If
        Catch
            AMModulationRateTextBox.Text = ""
        End Try

    End Sub

    Private Sub AMModulationRateTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles AMModulationRateTextBox.MouseHover
        HelpLabel.Text = "Enter the AM modulation rate."
        HelpLabel.ForeColor = SystemColors.ControlText

        AMModulationRateTextBox.ReadOnly = False
    End Sub

    Private Sub AMDepthTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles AMDepthTextBox.MouseLeave
        HelpLabel.Text = ""

        AMDepthTextBox.ReadOnly = True

        Dim AMD As Double

        Try
            AMD = Convert.ToDouble(DalroLix.CheckForComas(AMDepthTextBox.Text))
            ' Depth must lie in 0 to 1 inclusive. For example, 0.5 is stored and 1.2 blanks the
            ' box.
            If AMD < 0 Or AMD > 1 Then
                AMDepthTextBox.Text = ""
                MsgBox("Number >=0 and <1 expected!", MsgBoxStyle.OkOnly, GAP_MAIN.Msg)
            Else
                GAP_MAIN.AMModulationDepth = AMD
                AMDepthTextBox.Text = DalroLix.CheckForComas(AMDepthTextBox.Text)
            End If
        Catch
            AMDepthTextBox.Text = ""
        End Try


    End Sub

    Private Sub AMDepthTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles AMDepthTextBox.MouseHover
        HelpLabel.Text = "Enter the modulation depth (0 to 1  range)."
        HelpLabel.ForeColor = SystemColors.ControlText
        AMDepthTextBox.ReadOnly = False
    End Sub

    Private Sub AMFMPhaseShiftTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles AMFMPhaseShiftTextBox.MouseLeave


        HelpLabel.Text = ""

        AMFMPhaseShiftTextBox.ReadOnly = True

        Dim AMFM As Double

        Try
            AMFM = Convert.ToDouble(DalroLix.CheckForComas(AMFMPhaseShiftTextBox.Text))
            ' Accepts 0 to 360 inclusive. Both ends are kept, although they may describe the same
            ' shift.
            If AMFM < 0 Or AMFM > 360 Then
                AMFMPhaseShiftTextBox.Text = ""
                MsgBox("Number >=0 and =<360 expected!", MsgBoxStyle.OkOnly, GAP_MAIN.Msg)
            Else
                GAP_MAIN.AMFMPhaseShift = AMFM
                AMFMPhaseShiftTextBox.Text = DalroLix.CheckForComas(AMFMPhaseShiftTextBox.Text)
            End If
        Catch
            AMFMPhaseShiftTextBox.Text = ""
        End Try

    End Sub

    Private Sub AMFMPhaseShiftTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles AMFMPhaseShiftTextBox.MouseHover
        HelpLabel.Text = "For  AM_rate=FM_rate  this difference referes to" & vbNewLine & _
        "the shift between maximum in frequency and" & vbNewLine & _
        "maximum in amplitude of the mofulated waveform"
        HelpLabel.ForeColor = SystemColors.ControlText
        AMFMPhaseShiftTextBox.ReadOnly = False
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim A As String
        A = DalroLix.CheckForComas("999,222")

    End Sub

    Private Sub InitialDeviationTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles InitialDeviationTextBox.MouseHover
        HelpLabel.Text = "Enter initial frequency deviation. Note, however," & _
            vbNewLine & "that it shoud not be higher that about 15 % of the " & _
            vbNewLine & "carrier frequency, which is very clearly audible."
        InitialDeviationTextBox.ReadOnly = False
    End Sub

    Private Sub InitialDeviationTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles InitialDeviationTextBox.MouseLeave
        HelpLabel.Text = ""

        InitialDeviationTextBox.ReadOnly = True

        Dim ID As Double

        Try
            ID = Convert.ToDouble(DalroLix.CheckForComas(InitialDeviationTextBox.Text))
            ' Accepts 0 to 300 inclusive, the same values the message shows.
            If ID < 0 Or ID > 300 Then
                InitialDeviationTextBox.Text = ""
                MsgBox("Number >=0 and =<300 expected!", MsgBoxStyle.OkOnly, GAP_MAIN.Msg)
            Else
                GAP_MAIN.InitialDeviation = ID
                InitialDeviationTextBox.Text = DalroLix.CheckForComas(InitialDeviationTextBox.Text)
            End If
        Catch
            InitialDeviationTextBox.Text = ""
        End Try
    End Sub

    Private Sub MaskingTimingComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaskingTimingComboBox.SelectedIndexChanged

        ' Index 0 selects simultaneous masking. Any other index, such as -1 when nothing is
        ' selected, matches neither block and changes nothing.
        If MaskingTimingComboBox.SelectedIndex = 0 Then

            'Hiding the labels and textboxes that are not necessary for the SIM masking timing
            GAP_MAIN.MaskingTiming = "SIM"

            MaskerSignalDeltaTLabel.Visible = False
            DeltaTTextBox.Visible = False
            Label11.Visible = False
            ProbeDuratioLabel.Visible = False
            ProbeDurationTextBox.Visible = False
            Label12.Visible = False
            SignalDurationLabel.Text = "Signal  duration:"

            ' DeltaT is reset to 1 here so that a gap entered earlier under forward masking does
            ' not stay in GAP_MAIN while its box is hidden.
            GAP_MAIN.DeltaT = 1

        End If

        If MaskingTimingComboBox.SelectedIndex = 1 Then

            ' Switching back to forward masking does not restore DeltaT. It stays 1 until the
            ' DeltaT box is left holding a valid number.
            GAP_MAIN.MaskingTiming = "FOR"

            MaskerSignalDeltaTLabel.Visible = True

            DeltaTTextBox.Visible = True
            Label11.Visible = True
            ProbeDuratioLabel.Visible = True
            ProbeDurationTextBox.Visible = True
            Label12.Visible = True

            ' Raising the two labels in the z-order keeps them from being drawn under controls
            ' that overlap them.
            Label11.BringToFront()
            Label12.BringToFront()

            ' The same duration label is reused, and its caption tells which sound the duration
            ' field applies to in each mode.
            SignalDurationLabel.Text = "Masker duration:"

        End If
    End Sub

    Private Sub MaskingTypeComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaskingTypeComboBox.SelectedIndexChanged

        ' Both indices set the same caption, so only the GAP_MAIN.MaskingType code tells the two
        ' modes apart.
        If MaskingTypeComboBox.SelectedIndex = 0 Then
            GAP_MAIN.MaskingType = "NOR"
            SignalLevelLabel.Text = "Signal level:"

        End If

        If MaskingTypeComboBox.SelectedIndex = 1 Then
            GAP_MAIN.MaskingType = "PTC"
            SignalLevelLabel.Text = "Signal level:"

        End If
    End Sub

    Private Sub RiseDecayTimesTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles RiseDecayTimesTextBox.MouseHover

        HelpLabel.Text = "Enter the rise/decay times for both" & vbNewLine & _
        "masker and signal, in milliseconds!"
        HelpLabel.ForeColor = SystemColors.ControlText
        RiseDecayTimesTextBox.ReadOnly = False


    End Sub

    'This function is checking if the value entered in RiseDecayTimes is in the correct range,
    'it also warns the user if the value is not in the correct range
    Private Sub RiseDecayTimesTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles RiseDecayTimesTextBox.MouseLeave

        ' The back colour is reset on every leave, whether or not the entry turns out to be valid.
        RiseDecayTimesTextBox.BackColor = System.Drawing.SystemColors.Control

        HelpLabel.Text = ""

        Dim RDT As Double

        Try
            RDT = Convert.ToDouble(DalroLix.CheckForComas(RiseDecayTimesTextBox.Text))

            ' Accepts 0 to 50 ms inclusive. An out-of-range entry becomes two spaces rather than
            ' empty text, which will then fail the next parse.
            If RDT < 0 Or RDT > 50 Then
                RiseDecayTimesTextBox.Text = "  "
                MsgBox("Number (>0 and < 50 ms expected!!", MsgBoxStyle.OkOnly, GAP_MAIN.Msg)

            Else
                GAP_MAIN.RiseDecayTime = RDT
                RiseDecayTimesTextBox.Text = DalroLix.CheckForComas(RiseDecayTimesTextBox.Text)

            End If

        Catch

            RiseDecayTimesTextBox.Text = ""
        End Try

        ' Relocking happens after the Try block, so the box is locked again whatever the outcome.
        RiseDecayTimesTextBox.ReadOnly = True

    End Sub


    Private Sub DeltaTTextBox_MouseHover_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles DeltaTTextBox.MouseHover
        HelpLabel.Text = "Enter the time distance between" & vbNewLine & _
        "masker and signal, in milliseconds!"
        HelpLabel.ForeColor = SystemColors.ControlText
        DeltaTTextBox.ReadOnly = False
    End Sub

    'This subrutine is checking if the value entered in DeltaT textbox is between 1 and 500 (ms)
    Private Sub DeltaTTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DeltaTTextBox.MouseLeave

        HelpLabel.Text = ""

        Dim DT As Double

        Try
            DT = Convert.ToDouble(DalroLix.CheckForComas(DeltaTTextBox.Text))

            ' The gap must be 1 to 500 ms inclusive. For example, 0.5 is refused, and so is 0,
            ' which would put masker and signal together.
            If DT < 1 Or DT > 500 Then
                DeltaTTextBox.Text = "  "
                MsgBox("Number (>1 and < 500 ms expected!!", MsgBoxStyle.OkOnly, GAP_MAIN.Msg)

            Else
                GAP_MAIN.DeltaT = DT

                DeltaTTextBox.Text = DalroLix.CheckForComas(DeltaTTextBox.Text)
            End If

        Catch

            DeltaTTextBox.Text = ""

        End Try

        DeltaTTextBox.ReadOnly = True

    End Sub

    Private Sub MaskingTimingComboBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaskingTimingComboBox.MouseHover

        HelpLabel.Text = "  SIM = simultaneous masking" & vbNewLine & _
       "FOR = froward masking"

        HelpLabel.ForeColor = SystemColors.ControlText
    End Sub

    Private Sub MaskingTimingComboBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaskingTimingComboBox.MouseLeave

        HelpLabel.Text = ""

    End Sub

    Private Sub MaskingTypeComboBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaskingTypeComboBox.MouseHover
        HelpLabel.Text = "NOR = conventional masking" & vbNewLine & _
        "   PTC = psychophysical tunign curve"
        HelpLabel.ForeColor = SystemColors.ControlText
    End Sub

    Private Sub MaskingTypeComboBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaskingTypeComboBox.MouseLeave

        HelpLabel.Text = ""

    End Sub

    Private Sub ProbeDurationTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles ProbeDurationTextBox.MouseHover
        HelpLabel.Text = "Enter the probe signal duration" & vbNewLine & _
        "in milliseconds!"
        HelpLabel.ForeColor = SystemColors.ControlText
        ProbeDurationTextBox.ReadOnly = False
    End Sub

    'This routine is checking if the value of probe duration is in correct range
    Private Sub ProbeDurationTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ProbeDurationTextBox.MouseLeave

        HelpLabel.Text = ""


        Dim PD As Double

        Try
            PD = Convert.ToDouble(DalroLix.CheckForComas(ProbeDurationTextBox.Text))

            ' Probe duration must be 1 to 200 ms inclusive. A refused value leaves the previously
            ' stored GAP_MAIN.ProbeDuration unchanged.
            If PD < 1 Or PD > 200 Then
                ProbeDurationTextBox.Text = "  "
                MsgBox("Number (>1 and < 200 ms expected!!", MsgBoxStyle.OkOnly, GAP_MAIN.Msg)

            Else

                GAP_MAIN.ProbeDuration = PD

                ProbeDurationTextBox.Text = DalroLix.CheckForComas(ProbeDurationTextBox.Text)

            End If
        Catch

            ProbeDurationTextBox.Text = ""

        End Try


    End Sub

    Private Sub MainNoiseLevelTypeComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MainNoiseLevelTypeComboBox.SelectedIndexChanged

        ' Changing the level type blanks both boxes, so a level and a PSD from different modes
        ' never appear together.
        MAINPSDTextBox.Text = ""
        MAINNoiseLevelTextBox.Text = ""

        ' Index 0 means the total level is entered and the PSD is derived from it. The PSD box is
        ' locked and dBPerHzLabel turns red. Neither branch unlocks the other box; the level box's
        ' hover does that.
        If MainNoiseLevelTypeComboBox.SelectedIndex = 0 Then
            MAINPSDTextBox.ReadOnly = True
            dBSPLLabel2.BackColor = System.Drawing.SystemColors.Control
            dBPerHzLabel.BackColor = Color.Red

        End If

        If MainNoiseLevelTypeComboBox.SelectedIndex = 1 Then
            MAINNoiseLevelTextBox.ReadOnly = True
            dBSPLLabel2.BackColor = Color.Red
            dBPerHzLabel.BackColor = System.Drawing.SystemColors.Control
        End If


    End Sub

    Private Sub MAINNoiseLevelTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles MAINNoiseLevelTextBox.MouseHover
        ' Only in total level mode does the hover unlock this box; in PSD mode it stays locked and
        ' the help text turns red.
        If MainNoiseLevelTypeComboBox.SelectedIndex = 0 Then

            HelpLabel.Text = "Enter the total level of the noiseband, dB SPL"
            HelpLabel.ForeColor = SystemColors.ControlText
            MAINNoiseLevelTextBox.ReadOnly = False
            MAINPSDTextBox.ReadOnly = True

        Else
            HelpLabel.Text = "The Total Noise Level box is Read Only now "
            HelpLabel.ForeColor = Color.Red

            MAINNoiseLevelTextBox.ReadOnly = True
        End If
    End Sub

    Private Sub MainNoiseLevelTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MAINNoiseLevelTextBox.MouseLeave

        ' The cut-off boxes are repainted before their Text is tested below.
        HighCutOffFrequencyTextBox.Refresh()
        LowCutOffFrequencyTextBox.Refresh()
        HelpLabel.Text = ""
        If MainNoiseLevelTypeComboBox.SelectedIndex = 0 Then
            Dim TNL As Double
            Try

                TNL = Convert.ToDouble(DalroLix.CheckForComas(MAINNoiseLevelTextBox.Text))
                ' The lower bound is GAP_MAIN.MinLevelForSine, not a noise-specific minimum, while
                ' the upper bound is GAP_MAIN.MaxLevelForNoise.
                If TNL > GAP_MAIN.MaxLevelForNoise Or TNL < GAP_MAIN.MinLevelForSine Then
                    MAINNoiseLevelTextBox.Text = ""
                    MsgBox("Number from the range (" & GAP_MAIN.MinLevelForSine.ToString & " : " & GAP_MAIN.MaxLevelForNoise.ToString & " expected!!", MsgBoxStyle.OkOnly, GAP_MAIN.Msg)
                Else
                    GAP_MAIN.MainNoiseLevel = TNL

                    ' Writing Text here also raises MAINNoiseLevelTextBox_TextChanged, which
                    ' repeats the maximum check and the PSD calculation.
                    MAINNoiseLevelTextBox.Text = DalroLix.CheckForComas(MAINNoiseLevelTextBox.Text)

                    ' Log10 needs a positive bandwidth; a width of zero or less would give
                    ' -Infinity or NaN, so no PSD is computed then. This uses the cut-off values
                    ' already stored on GAP_MAIN, not the text boxes.
                    If GAP_MAIN.MainNoiseLevel > -20 And GAP_MAIN.MainBandHighCutOffFrequency - GAP_MAIN.MainBandLowCutOffFrequency > 0 Then
                        ' PSD = level - 10*log10(high - low), rounded to 0.1. For example, 70 dB
                        ' SPL over 1000 to 2000 Hz gives 70 - 10*log10(1000) = 40.0 dB/Hz.
                        GAP_MAIN.PSDofMainNoise = Math.Round((GAP_MAIN.MainNoiseLevel - (10 * Math.Log10(GAP_MAIN.MainBandHighCutOffFrequency - GAP_MAIN.MainBandLowCutOffFrequency))), 1)
                        ' The stored PSD is always updated, but it is shown only when both cut-off
                        ' boxes hold text.
                        If (HighCutOffFrequencyTextBox.Text = "" Or LowCutOffFrequencyTextBox.Text = "") Then
                            MAINPSDTextBox.Text = ""

                        Else

                            MAINPSDTextBox.Text = GAP_MAIN.PSDofMainNoise.ToString
                        End If
                    End If

                End If

            Catch
                MAINNoiseLevelTextBox.Text = ""
            End Try

        End If

    End Sub

    ''' <summary>
    ''' This runs on every keystroke and on every programmatic write to the box, so it refuses only a
    ''' level above the maximum; the minimum is checked when the box is left (MouseLeave).
    ''' </summary>
    Private Sub MAINNoiseLevelTextBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MAINNoiseLevelTextBox.TextChanged

        HighCutOffFrequencyTextBox.Refresh()
        LowCutOffFrequencyTextBox.Refresh()
        HelpLabel.Text = ""

        If MainNoiseLevelTypeComboBox.SelectedIndex = 0 Then
            Dim TNL As Double

            Try

                ' A partial entry such as "-" throws, and the Catch blanks only the PSD box, so
                ' the typed text stays in place while typing continues.
                TNL = Convert.ToDouble(DalroLix.CheckForComas(MAINNoiseLevelTextBox.Text))
                If TNL > GAP_MAIN.MaxLevelForNoise Then
                    MAINNoiseLevelTextBox.Text = ""
                    MAINPSDTextBox.Text = ""
                    MsgBox("Number from the range (" & GAP_MAIN.MinLevelForSine.ToString & ", " & GAP_MAIN.MaxLevelForNoise.ToString & ") expected!!", MsgBoxStyle.OkOnly, GAP_MAIN.Msg)
                Else
                        GAP_MAIN.MainNoiseLevel = TNL

                    ' Writing Text from inside its own TextChanged handler can raise this handler
                    ' again, with the text it has just set.
                    MAINNoiseLevelTextBox.Text = DalroLix.CheckForComas(MAINNoiseLevelTextBox.Text)


                    ' Here the cut-offs are read straight from their boxes into GAP_MAIN, without
                    ' DalroLix.CheckForComas. A conversion failure lands in the Catch and blanks
                    ' the PSD.
                    If HighCutOffFrequencyTextBox.Text <> "" And LowCutOffFrequencyTextBox.Text <> "" Then
                        GAP_MAIN.MainBandHighCutOffFrequency = Convert.ToDouble(HighCutOffFrequencyTextBox.Text)
                        GAP_MAIN.MainBandLowCutOffFrequency = Convert.ToDouble(LowCutOffFrequencyTextBox.Text)

                        If GAP_MAIN.MainNoiseLevel > -20 And GAP_MAIN.MainBandHighCutOffFrequency - GAP_MAIN.MainBandLowCutOffFrequency > 0 Then
                            ' This is the same formula as in the MouseLeave handler. For example,
                            ' 80 dB SPL over a 100 Hz band gives 80 - 20 = 60.0 dB/Hz.
                            GAP_MAIN.PSDofMainNoise = Math.Round((GAP_MAIN.MainNoiseLevel - (10 * Math.Log10(GAP_MAIN.MainBandHighCutOffFrequency - GAP_MAIN.MainBandLowCutOffFrequency))), 1)
                            MAINPSDTextBox.Text = Convert.ToString(GAP_MAIN.PSDofMainNoise)

                        End If
                    End If

                End If

            Catch
                MAINPSDTextBox.Text = ""
            End Try
        End If

        ' A NaN value fails the greater-than test, since every comparison with NaN is false, so
        ' the range check alone lets it through. This step blanks the box when its text is the
        ' literal "NaN".
        If MAINNoiseLevelTextBox.Text = "NaN" Then
            MAINNoiseLevelTextBox.Text = ""
        End If

    End Sub


    Private Sub MAINPSDTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MAINPSDTextBox.MouseLeave

        HighCutOffFrequencyTextBox.Refresh()
        LowCutOffFrequencyTextBox.Refresh()
        HelpLabel.Text = ""
        MAINPSDTextBox.BackColor = System.Drawing.SystemColors.Control


        ' Index 1 means the PSD is entered and the total level is derived from it, the reverse of
        ' the calculation in the level handlers.
        If MainNoiseLevelTypeComboBox.SelectedIndex = 1 Then
            Try

                Dim PSD, TNM, PSM, PSDMin As Double
                PSD = Convert.ToDouble(DalroLix.CheckForComas(MAINPSDTextBox.Text))

                ' The lowest allowed PSD is GAP_MAIN.MinLevelForSine itself, while the highest
                ' depends on the bandwidth.
                PSDMin = GAP_MAIN.MinLevelForSine
                ' With no positive bandwidth, nothing inside runs: the entry is neither checked,
                ' stored nor blanked.
                If GAP_MAIN.MainBandHighCutOffFrequency - GAP_MAIN.MainBandLowCutOffFrequency > 0 Then

                    TNM = Math.Round((PSD + (10 * Math.Log10(GAP_MAIN.MainBandHighCutOffFrequency - GAP_MAIN.MainBandLowCutOffFrequency))), 1)
                    ' PSM is the density at which the total would reach GAP_MAIN.MaxLevelForNoise.
                    ' For example, a maximum of 100 dB SPL over a 1000 Hz band gives 100 - 30 =
                    ' 70.0 dB/Hz.
                    PSM = Math.Round((GAP_MAIN.MaxLevelForNoise - (10 * Math.Log10(GAP_MAIN.MainBandHighCutOffFrequency - GAP_MAIN.MainBandLowCutOffFrequency))), 1)
                    If (PSD > PSM Or PSD < PSDMin) Then
                        MAINPSDTextBox.Text = " "
                        MsgBox("Number from the range of (" & PSDMin.ToString & " : " & PSM.ToString & ") is expected!!", MsgBoxStyle.OkOnly, GAP_MAIN.Msg)
                    Else
                        GAP_MAIN.PSDofMainNoise = PSD

                        ' The total level is rebuilt from the accepted PSD, so 40 dB/Hz over 1000
                        ' Hz gives 70.0 dB SPL.
                        GAP_MAIN.MainNoiseLevel = Math.Round((GAP_MAIN.PSDofMainNoise + (10 * Math.Log10(GAP_MAIN.MainBandHighCutOffFrequency - GAP_MAIN.MainBandLowCutOffFrequency))), 1)
                        If (HighCutOffFrequencyTextBox.Text = "" Or LowCutOffFrequencyTextBox.Text = "") Then
                            MAINNoiseLevelTextBox.Text = ""

                        Else

                            ' This write raises MAINNoiseLevelTextBox_TextChanged. In PSD mode,
                            ' that handler's calculation is skipped and only its NaN text check
                            ' runs.
                            MAINNoiseLevelTextBox.Text = GAP_MAIN.MainNoiseLevel.ToString
                        End If
                    End If
                End If


            Catch
                MAINPSDTextBox.Text = ""
            End Try
        End If

    End Sub

End Class
