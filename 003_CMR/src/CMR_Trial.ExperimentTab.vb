' Handles the experiment-setup and measurement-option controls of the CMR_Trial form. Most text
' boxes are unlocked when the pointer hovers over them, with help text shown in HelpLabel. When
' the pointer leaves, the entry is parsed and range-checked, then either copied into a field on
' the CMR form or cleared, usually with a message. Combo boxes map their selected index to a code
' or count stored on CMR and show or hide the controls that depend on it. Total noise level and
' spectrum level are kept in step through 10*log10(bandwidth), so the centre frequency and
' bandwidth must be set before a level can be converted. GapGreenSlider and GapGreenSliderOff draw
' and clear a row of up to twelve turnpoint markers.
#Region "Option Statements"
Option Strict On
#End Region

#Region "Imports Statements"
Imports Microsoft.DirectX.DirectSound
Imports System.IO.Ports
Imports System.Media
Imports System.Drawing.Drawing2D
Imports System.ComponentModel
Imports CoreAudioApi
#End Region
Partial Public Class CMR_Trial
    Inherits System.Windows.Forms.Form


#Region "Variables, and things I don't use"

#End Region
#Region "Experiment Tab"

#Region "Experiment Type"

    ''' <summary>
    ''' Whatever was typed, the box is reset to "NB" before it is read, so CMR.ExperimentType always
    ''' ends as "NB" and the box becomes read-only again until the next hover.
    ''' </summary>
    Private Sub ExperimentTypeTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExperimentTypeTextBox.MouseLeave

        HelpLabel.Text = ""
        ExperimentTypeTextBox.Text = "NB"
        CMR.ExperimentType = ExperimentTypeTextBox.Text.ToUpper
        CMR.ExperimentType = ExperimentTypeTextBox.Text.ToUpper
        ExperimentTypeTextBox.ReadOnly = True

    End Sub
    ''' <summary>
    ''' Hover unlocks the box and MouseLeave locks it again, so edits can only be made while the
    ''' pointer is over the control; most text boxes in this file follow the same pattern.
    ''' </summary>
    Private Sub ExperimentTypeTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExperimentTypeTextBox.MouseHover

        HelpLabel.Text = "NB stands for Narrow Band of Noise" & vbNewLine & "This is the only avliable option."
        ExperimentTypeTextBox.ReadOnly = False

    End Sub
#End Region

#Region "Initial Frequency Deviation"

    ''' <summary>
    ''' The value returned by DalroLix.CheckForComas is discarded, so clicking this button changes
    ''' no form or CMR state.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click

        DalroLix.CheckForComas("999,222")


    End Sub 'Tests CheckForComas function.

    ''' <summary>
    ''' The box stays editable until the pointer leaves, and the leave handler then validates the
    ''' entry and locks the box again.
    ''' </summary>
    Private Sub InitialDeviationTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles InitialDeviationTextBox.MouseHover

        HelpLabel.Text = "Enter initial frequency deviation. Note, however," & vbNewLine & "that it shoud not be higher that about 15 % of the " _
                         & vbNewLine & "carrier frequency, which is very clearly audible."
        InitialDeviationTextBox.ReadOnly = False

    End Sub
    ''' <summary>
    ''' Accepts values from 0 to 300 inclusive into CMR.InitialDeviation; for example, "20" is
    ''' stored as 20, while "350" clears the box and shows a message. Text that does not convert is
    ''' cleared silently by the Catch, and in both failure cases CMR.InitialDeviation keeps its
    ''' previous value.
    ''' </summary>
    Private Sub InitialDeviationTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles InitialDeviationTextBox.MouseLeave

        HelpLabel.Text = ""
        InitialDeviationTextBox.ReadOnly = True

        Try
            Dim IFD As Double
            IFD = Convert.ToDouble(DalroLix.CheckForComas(InitialDeviationTextBox.Text))
            If IFD < 0 Or IFD > 300 Then
                InitialDeviationTextBox.Text = ""
                MsgBox("Number >=0 and =<300 expected!", , CMR.Msg)
            Else
                CMR.InitialDeviation = IFD
                InitialDeviationTextBox.Text = DalroLix.CheckForComas(InitialDeviationTextBox.Text)
            End If
        Catch
            InitialDeviationTextBox.Text = ""
        End Try
    End Sub

#End Region

#Region "Narrow band centre frequency"
    ''' <summary>
    ''' The upper limit depends on CMR.SamplingRate; for example, a sampling rate of 44100 gives an
    ''' accepted range of 0 to 22049. The centre frequency is not checked against the current
    ''' bandwidth here. That check happens only when the bandwidth box is left, so the centre
    ''' frequency should be entered first.
    ''' </summary>
    Private Sub NBCentreFrequencyTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles NBCentreFrequencyTextBox.MouseLeave

        HelpLabel.Text = ""

        Try
            Dim NBcf As Double
            NBcf = Convert.ToDouble(DalroLix.CheckForComas(NBCentreFrequencyTextBox.Text))
            If NBcf < 0 Or NBcf > CMR.SamplingRate / 2 - 1 Then

                NBCentreFrequencyTextBox.Text = "  "
                MsgBox("Number (>0 and <" & Convert.ToString(CMR.SamplingRate / 2 - 1) & " expected!!", , CMR.Msg)
            Else
                CMR.NBCentreFrequency = NBcf
                NBCentreFrequencyTextBox.Text = DalroLix.CheckForComas(NBCentreFrequencyTextBox.Text)

            End If
        Catch
            NBCentreFrequencyTextBox.Text = ""

        End Try
    End Sub
    Private Sub NBCentreFrequencyTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles NBCentreFrequencyTextBox.MouseHover

        HelpLabel.Text = "Enter centre frequency of the noiseband."
        NBCentreFrequencyTextBox.ReadOnly = False

    End Sub
#End Region

#Region "Bandwidth of noiseband"

    ''' <summary>
    ''' Accepts a bandwidth only when it is positive and both band edges, centre ± bandwidth/2, lie
    ''' above 0 and no higher than SamplingRate/2 - 1. For example, a 1000 Hz centre with a 400 Hz
    ''' bandwidth gives edges of 800 and 1200 and is accepted. A 2000 Hz bandwidth gives a lower
    ''' edge of 0 and is rejected. After validation, the handler reconverts between total and
    ''' spectrum level and checks the total level against its maximum.
    ''' </summary>
    Private Sub BandwidthTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles NBBandwidthTextBox.MouseLeave

        HelpLabel.Text = ""

        Try
            Dim NBBW As Double
            NBBW = Convert.ToDouble(DalroLix.CheckForComas(NBBandwidthTextBox.Text)) 'This is what goes in

            ' The edge test reads the CMR.NBCentreFrequency stored at this moment. While that
            ' field is 0, every bandwidth fails the lower-edge test.
            If NBBW <= 0 Or NBBW > CMR.SamplingRate / 2 - 1 Or CMR.NBCentreFrequency + 0.5 * NBBW > CMR.SamplingRate / 2 - 1 _
               Or CMR.NBCentreFrequency - 0.5 * NBBW <= 0 Then
                NBBandwidthTextBox.Text = "  "
                MsgBox("The highest frequency in the band is higher than half of sampling rate," & vbNewLine & "or the lowest one is less than zero!!!", , CMR.Msg)
            Else
                CMR.NBBandwidth = NBBW
                NBBandwidthTextBox.Text = DalroLix.CheckForComas(NBBandwidthTextBox.Text)
            End If
        Catch
            NBBandwidthTextBox.Text = ""
        End Try

        ' A new bandwidth changes the relation between total and spectrum level, so the derived
        ' one is recomputed. Total level = spectrum level + 10*log10(bandwidth). For example, 60
        ' dB SPL over 100 Hz gives 60 - 20 = 40 dB/Hz. These text boxes are parsed directly,
        ' without DalroLix.CheckForComas.
        If NoiseLevelTextBox.Text <> "" And PSDTextBox.Text <> "" Then
            ' These two conversions sit outside the Try block, so text in either level box that
            ' does not convert raises an exception from this handler.
            CMR.NoiseLevel = Convert.ToDouble(NoiseLevelTextBox.Text)
            CMR.PSDofNoise = Convert.ToDouble(PSDTextBox.Text)
            ' Index 0 means the total level is the given value and the spectrum level is derived
            ' from it; index 1 means the reverse. Both results are rounded to one decimal. If the
            ' new bandwidth was rejected above, the previous CMR.NBBandwidth is used.
            If NoiseLevelTypeComboBox.SelectedIndex = 0 Then
                CMR.PSDofNoise = Math.Round(CMR.NoiseLevel - 10 * Math.Log10(CMR.NBBandwidth), 1) 'dB/Hz)
                PSDTextBox.Text = Convert.ToString(CMR.PSDofNoise)
            End If

            If NoiseLevelTypeComboBox.SelectedIndex = 1 Then
                CMR.NoiseLevel = Math.Round(CMR.PSDofNoise + 10 * Math.Log10(CMR.NBBandwidth), 1) 'dB SPL
                NoiseLevelTextBox.Text = Convert.ToString(CMR.NoiseLevel)
            End If
        End If
        ' Under a fixed spectrum level, a wider band raises the recomputed total; for example, 50
        ' dB/Hz over 1000 Hz gives 80 dB SPL. If the total exceeds CMR.MaxLevelForNoise, only the
        ' bandwidth text box is cleared, and the CMR fields set above keep their values.
        If CMR.NBBandwidth <> 0 And NoiseLevelTextBox.Text <> "" And PSDTextBox.Text <> "" Then
            Dim TotalMaskerLevel As Double

            TotalMaskerLevel = CMR.NoiseLevel
            If TotalMaskerLevel > CMR.MaxLevelForNoise Then
                NBBandwidthTextBox.Text = ""
                MsgBox("It seems that for a given PSD the bandwidth is too broad." & vbNewLine & "The total masker level exceeded" & _
                      " its max value of " & CMR.MaxLevelForNoise.ToString & " dB SPL.", , CMR.Msg)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Editing is allowed only while hovering; validation happens in BandwidthTextBox_MouseLeave.
    ''' </summary>
    Private Sub NBBandwidthTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles NBBandwidthTextBox.MouseHover

        HelpLabel.Text = "Enter bandwidth of the noiseband in Hertz,"
        NBBandwidthTextBox.ReadOnly = False

    End Sub
#End Region

#Region "Masking Timing"
    ''' <summary>
    ''' Index 0 selects simultaneous masking ("SIM"): it hides the delay and probe-duration
    ''' controls, labels the duration box as signal duration, and resets CMR.DeltaT. Index 1 selects
    ''' forward masking ("FOR"): it shows those controls and relabels the duration box as masker
    ''' duration. Any other index changes nothing.
    ''' </summary>
    Private Sub MaskingTimingComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaskingTimingComboBox.SelectedIndexChanged
        If MaskingTimingComboBox.SelectedIndex = 0 Then
            CMR.MaskingTiming = "SIM"
            MaskerSignalDeltaTLabel.Visible = False
            DeltaTTextBox.Visible = False
            Label11.Visible = False
            ProbeDuratioLabel.Visible = False
            ProbeDurationTextBox.Visible = False
            Label12.Visible = False
            SignalDurationLabel.Text = "Signal  duration:"
            ' 1.0 is the lowest value DeltaTTextBox_MouseLeave accepts. A delay entered while in
            ' forward mode therefore does not stay in CMR.DeltaT after switching back to
            ' simultaneous masking.
            CMR.DeltaT = 1.0
        End If

        If MaskingTimingComboBox.SelectedIndex = 1 Then

            CMR.MaskingTiming = "FOR"

            MaskerSignalDeltaTLabel.Visible = True
            DeltaTTextBox.Visible = True
            Label11.Visible = True
            ProbeDuratioLabel.Visible = True
            ProbeDurationTextBox.Visible = True
            Label12.Visible = True
            ' BringToFront puts these labels at the top of the z-order, so they are drawn above
            ' any sibling control that overlaps them once they become visible.
            Label11.BringToFront()
            Label12.BringToFront()
            SignalDurationLabel.Text = "Masker duration:"
        End If
    End Sub
#End Region

#Region "Masking Type"
    ''' <summary>
    ''' Stores "NOR" for index 0 or "PTC" for index 1 in CMR.MaskingType and changes only the
    ''' wording of the signal-level label; no controls are shown or hidden.
    ''' </summary>
    Private Sub MaskingTypeComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaskingTypeComboBox.SelectedIndexChanged

        If MaskingTypeComboBox.SelectedIndex = 0 Then
            CMR.MaskingType = "NOR"
            SignalLevelLabel.Text = "Starting signal level:"
        End If

        If MaskingTypeComboBox.SelectedIndex = 1 Then
            CMR.MaskingType = "PTC"
            SignalLevelLabel.Text = "Signal level:"
        End If

    End Sub
#End Region

#Region "Masker and signal sinewaves on-and-off ramp length"

    Private Sub RiseDecayTimesTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles RiseDecayTimesTextBox.MouseHover

        HelpLabel.Text = "Enter the rise/decay time of the masker and signal, " & vbNewLine & "in milliseconds."
        RiseDecayTimesTextBox.ReadOnly = False

    End Sub
    ''' <summary>
    ''' Accepts 1 to 50 ms inclusive into CMR.RiseDecayTime; for example, "5" is stored as 5, while
    ''' "0.5" or "60" leaves two spaces in the box and shows a message. Text that does not convert
    ''' is cleared by the Catch.
    ''' </summary>
    Private Sub RiseDecayTimesTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles RiseDecayTimesTextBox.MouseLeave

        HelpLabel.Text = ""
        Try
            Dim RDT As Double
            RDT = Convert.ToDouble(DalroLix.CheckForComas(RiseDecayTimesTextBox.Text))

            If RDT < 1 Or RDT > 50 Then
                RiseDecayTimesTextBox.Text = "  "
                MsgBox("Number (>=1 and =< 50 ms expected!!", , CMR.Msg)
            Else
                CMR.RiseDecayTime = RDT
                RiseDecayTimesTextBox.Text = DalroLix.CheckForComas(RiseDecayTimesTextBox.Text)
            End If
        Catch

            RiseDecayTimesTextBox.Text = ""

        End Try
    End Sub
#End Region

    ''' <summary>
    ''' DeltaTTextBox is visible only in forward-masking mode, so this hover and the leave handler
    ''' below apply only there.
    ''' </summary>
    Private Sub DeltaTTextBox_MouseHover_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles DeltaTTextBox.MouseHover

        HelpLabel.Text = "Enter the time interval between the end " & vbNewLine & "of the masker and the start of the signal (ms)."
        DeltaTTextBox.ReadOnly = False

    End Sub
    ''' <summary>
    ''' Accepts 1 to 500 ms inclusive into CMR.DeltaT; both end points pass the test below. Rejected
    ''' values leave two spaces in the box, and text that does not convert is cleared.
    ''' </summary>
    Private Sub DeltaTTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DeltaTTextBox.MouseLeave

        HelpLabel.Text = ""
        Try
            Dim DT As Double
            DT = Convert.ToDouble(DalroLix.CheckForComas(DeltaTTextBox.Text))

            If DT < 1 Or DT > 500 Then
                DeltaTTextBox.Text = "  "
                MsgBox("Number (>1 and < 500 ms expected!!", , CMR.Msg)
            Else
                CMR.DeltaT = DT
                DeltaTTextBox.Text = DalroLix.CheckForComas(DeltaTTextBox.Text)
            End If
        Catch
            DeltaTTextBox.Text = ""

        End Try
    End Sub

    ''' <summary>
    ''' The combo-box hover handlers only set the help text; their MouseLeave counterparts clear it.
    ''' </summary>
    Private Sub MaskingTimingComboBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaskingTimingComboBox.MouseHover
        HelpLabel.Text = "SIM = simultaneous masking" & vbNewLine & "FOR = forward masking"
    End Sub

    Private Sub MaskingTimingComboBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaskingTimingComboBox.MouseLeave
        HelpLabel.Text = ""
    End Sub

    Private Sub MaskingTypeComboBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaskingTypeComboBox.MouseHover
        HelpLabel.Text = "FixedM = Fixed masker level" & vbNewLine & "FixedS = Fixed signal level"
    End Sub

    Private Sub MaskingTypeComboBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaskingTypeComboBox.MouseLeave
        HelpLabel.Text = ""
    End Sub

    Private Sub ProbeDurationTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles ProbeDurationTextBox.MouseHover

        HelpLabel.Text = "Enter the probe signal duration" & vbNewLine & "in milliseconds!"
        HelpLabel.Text = "Enter the overall duration of the signal (ms)."
        ProbeDurationTextBox.ReadOnly = False

    End Sub 'Get probe signal length
    ''' <summary>
    ''' Accepts 1 to 200 ms inclusive into CMR.ProbeDuration; for example, "50" is stored as 50. The
    ''' box is shown only in forward-masking mode.
    ''' </summary>
    Private Sub ProbeDurationTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ProbeDurationTextBox.MouseLeave

        HelpLabel.Text = ""
        Try
            Dim PRobeD As Double
            PRobeD = Convert.ToDouble(DalroLix.CheckForComas(ProbeDurationTextBox.Text))
            If PRobeD < 1 Or PRobeD > 200 Then
                ProbeDurationTextBox.Text = "  "
                MsgBox("Number (>1 and < 200 ms expected!!", , CMR.Msg)
            Else
                CMR.ProbeDuration = PRobeD
                ProbeDurationTextBox.Text = DalroLix.CheckForComas(ProbeDurationTextBox.Text)
            End If
        Catch
            ProbeDurationTextBox.Text = ""
        End Try
    End Sub

#Region "Level of noisebands may be specified as total level or spectrum level"
    ''' <summary>
    ''' Both level boxes are emptied so that no value computed under the previous mode remains. The
    ''' box that becomes derived is locked: the spectrum-level box for index 0, the total-level box
    ''' for index 1. CMR.NoiseLevel and CMR.PSDofNoise are not reset here.
    ''' </summary>
    Private Sub NoiseLevelTypeComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NoiseLevelTypeComboBox.SelectedIndexChanged

        ' Level of noisebands may be specified as total level or spectrum level

        PSDTextBox.Text = ""
        NoiseLevelTextBox.Text = ""
        If NoiseLevelTypeComboBox.SelectedIndex = 0 Then PSDTextBox.ReadOnly = True
        If NoiseLevelTypeComboBox.SelectedIndex = 1 Then NoiseLevelTextBox.ReadOnly = True

    End Sub

    ''' <summary>
    ''' In total-level mode, this unlocks the total box and keeps the spectrum box locked. In
    ''' spectrum mode, the total box stays read-only, because its value is written by
    ''' PSDTextBox_MouseLeave.
    ''' </summary>
    Private Sub NoiseLevelTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles NoiseLevelTextBox.MouseHover

        If NoiseLevelTypeComboBox.SelectedIndex = 0 Then
            HelpLabel.Text = "Enter the total (overall) level of the noise band" & vbNewLine & "in dB SPL. The corresponding spectrum level" & _
                             vbNewLine & "is displayed in the next box down."
            NoiseLevelTextBox.ReadOnly = False
            PSDTextBox.ReadOnly = True
        Else
            HelpLabel.Text = "The Total noise level box is Read Only now "
            NoiseLevelTextBox.ReadOnly = True
        End If

    End Sub
    ''' <summary>
    ''' Acts only in total-level mode. A level between CMR.MinLevelForSine_TRUE and
    ''' CMR.MaxLevelForNoise inclusive is stored in CMR.NoiseLevel. A level above the maximum clears
    ''' the box. A level below the minimum only shows a message and leaves the text. In both
    ''' rejection cases CMR.NoiseLevel keeps its previous value.
    ''' </summary>
    Private Sub NoiseLevelTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles NoiseLevelTextBox.MouseLeave

        HelpLabel.Text = ""

        If NoiseLevelTypeComboBox.SelectedIndex = 0 Then
            Try
                Dim NBNL As Double 'NBNl is passed
                NBNL = Convert.ToDouble(DalroLix.CheckForComas(NoiseLevelTextBox.Text))

                If NBNL > CMR.MaxLevelForNoise Or NBNL < CMR.MinLevelForSine_TRUE Then
                    If NBNL > CMR.MaxLevelForNoise Then
                        NoiseLevelTextBox.Text = ""
                        MsgBox("Number less than " & CMR.MaxLevelForNoise.ToString & " expected!!", , CMR.Msg)
                    End If
                    If NBNL < CMR.MinLevelForSine_TRUE Then

                        MsgBox("Number higher than " & CMR.MinLevelForSine_TRUE.ToString & " expected!!", , CMR.Msg)
                    End If

                Else
                    CMR.NoiseLevel = NBNL
                    NoiseLevelTextBox.Text = DalroLix.CheckForComas(NoiseLevelTextBox.Text)
                    ' The spectrum level is derived only when the level is strictly above the
                    ' minimum and a bandwidth has been stored. For example, 70 dB SPL over 1000 Hz
                    ' gives 70 - 30 = 40 dB/Hz. A level equal to the minimum is stored but leaves
                    ' the spectrum box unchanged.
                    If CMR.NoiseLevel > CMR.MinLevelForSine_TRUE And CMR.NBBandwidth <> 0 Then
                        CMR.PSDofNoise = Math.Round(CMR.NoiseLevel - 10 * Math.Log10(CMR.NBBandwidth), 1) 'dB/Hz)
                        PSDTextBox.Text = Convert.ToString(CMR.PSDofNoise)

                    End If
                End If

            Catch
                NoiseLevelTextBox.Text = ""
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Acts only in spectrum-level mode, and needs a positive CMR.NBBandwidth; without one, the
    ''' total box is emptied and nothing is stored. When the entry does not convert, the Catch
    ''' clears the total box rather than the spectrum box.
    ''' </summary>
    Private Sub PSDTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PSDTextBox.MouseLeave

        HelpLabel.Text = ""
        If NoiseLevelTypeComboBox.SelectedIndex = 1 Then
            Dim NL As Double
            Dim NBNL As Double
            Dim MaxNL As Double
            Dim MinNL As Double
            Try
                NL = Convert.ToDouble(DalroLix.CheckForComas(PSDTextBox.Text))
                If CMR.NBBandwidth > 0 Then
                    NBNL = Math.Round(NL + 10 * Math.Log10(CMR.NBBandwidth), 1) 'dB SPL

                    ' The total-level limits are moved to the spectrum-level scale by subtracting
                    ' 10*log10(bandwidth). For example, a maximum of 90 dB SPL over 100 Hz allows
                    ' at most 70 dB/Hz. This makes the test below equivalent to keeping the
                    ' resulting total level within the minimum and maximum.
                    MaxNL = Math.Round(CMR.MaxLevelForNoise - 10 * Math.Log10(CMR.NBBandwidth), 1)
                    MinNL = Math.Round(CMR.MinLevelForSine_TRUE - 10 * Math.Log10(CMR.NBBandwidth), 1)
                    If NL > MaxNL Or NL < MinNL Then
                        PSDTextBox.Text = ""
                        MsgBox("Number less than " & MaxNL.ToString & " expected!!", , CMR.Msg)
                    Else
                        CMR.PSDofNoise = NL
                        ' The total level is rebuilt from the accepted spectrum level and rounded
                        ' to one decimal; for example, 40 dB/Hz over 1000 Hz gives 70 dB SPL. Both
                        ' boxes are then rewritten from the stored numbers.
                        CMR.NoiseLevel = Math.Round(CMR.PSDofNoise + 10 * Math.Log10(CMR.NBBandwidth), 1) 'dB to dB SPL
                        NoiseLevelTextBox.Text = CMR.NoiseLevel.ToString
                        PSDTextBox.Text = CMR.PSDofNoise.ToString

                    End If
                Else
                    NoiseLevelTextBox.Text = ""
                End If

            Catch
                NoiseLevelTextBox.Text = ""
            End Try
        End If

    End Sub

    ''' <summary>
    ''' In spectrum mode, this unlocks the spectrum box and locks the total box. In total mode, the
    ''' total box is also set read-only here, so leaving the spectrum box and moving back to the
    ''' total box relies on NoiseLevelTextBox_MouseHover to unlock it again.
    ''' </summary>
    Private Sub PSDTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles PSDTextBox.MouseHover

        If NoiseLevelTypeComboBox.SelectedIndex = 1 Then
            HelpLabel.Text = "Enter the spectrum level of the noise." & vbNewLine & "The total noise level will be calculated" & _
                             vbNewLine & "based on this and bandwidth."
            NoiseLevelTextBox.ReadOnly = True
            PSDTextBox.ReadOnly = False

        Else
            NoiseLevelTextBox.ReadOnly = True
            HelpLabel.Text = "The Spectrum level of noiseband box is Read Only now."
        End If
    End Sub
#End Region

    Private Sub EarTextBox_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles EarTextBox.MouseClick 'Determine which ear to use
    End Sub

    ''' <summary>
    ''' Shows the CMR form, closes this one, and then enables CMR.BMLDMenuItem on the CMR form.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click
        CMR.Show()
        Close()
        CMR.BMLDMenuItem.Enabled = True
    End Sub

    Private Sub SubjectTextBox_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SubjectTextBox.MouseClick
    End Sub

    Private Sub NBCentreFrequencyTextBox_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NBCentreFrequencyTextBox.MouseClick
    End Sub

    Private Sub NBBandwidthTextBox_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NBBandwidthTextBox.MouseClick
    End Sub

    Private Sub NoiseLevelTextBox_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NoiseLevelTextBox.MouseClick
    End Sub

    Private Sub PSDTextBox_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PSDTextBox.MouseClick
    End Sub

    Private Sub SignalDurationTextBox_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SignalDurationTextBox.MouseClick
    End Sub

    Private Sub ISITextBox_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ISITextBox.MouseClick
    End Sub

    Private Sub RLRTextBox_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles RLRTextBox.MouseClick
    End Sub

    Private Sub RiseDecayTimesTextBox_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles RiseDecayTimesTextBox.MouseClick
    End Sub

    Private Sub DeltaTTextBox_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DeltaTTextBox.MouseClick
    End Sub

    Private Sub ProbeDurationTextBox_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ProbeDurationTextBox.MouseClick
    End Sub


#End Region

#Region "2nd Tab on the Interface - Measurement Options"
#Region "Choose the maximum number of turnpoints for a run"
    ''' <summary>
    ''' Maps indices 0, 1 and 2 to 8, 10 and 12 turnpoints. Any other index leaves
    ''' CMR.TotalNofTurnpoints unchanged. GapGreenSlider reads this value to size its markers.
    ''' </summary>
    Private Sub NoOfTurnpointsComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NoOfTurnpointsComboBox.SelectedIndexChanged

        If NoOfTurnpointsComboBox.SelectedIndex = 0 Then
            CMR.TotalNofTurnpoints = 8
        End If

        If NoOfTurnpointsComboBox.SelectedIndex = 1 Then
            CMR.TotalNofTurnpoints = 10
        End If

        If NoOfTurnpointsComboBox.SelectedIndex = 2 Then
            CMR.TotalNofTurnpoints = 12
        End If

    End Sub
    Private Sub NoOfTurnpointsComboBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles NoOfTurnpointsComboBox.MouseLeave

        HelpLabel.Text = ""

    End Sub
    ''' <summary>
    ''' This is the only hover handler in the file that also sets HelpLabel.ForeColor, restoring the
    ''' system text colour.
    ''' </summary>
    Private Sub NoOfTurnpointsComboBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles NoOfTurnpointsComboBox.MouseHover

        HelpLabel.Text = "Choose the number of turnpoints needed for termination" & vbNewLine & "of a run. For 8, 10 or 12 turnpoints, the final threshold " & _
                          vbNewLine & "is based on the mean level at the last 6, 8 or 8 turnpoints" & vbNewLine & "respectively."
        HelpLabel.ForeColor = System.Drawing.SystemColors.ControlText
    End Sub
    ''' <summary>
    ''' Places the marker for the current CMR.TurnpointNumber at y = 490, with a height of 10 and a
    ''' width set by the total turnpoint count (81, 64 or 48 pixels for 8, 10 or 12). Earlier
    ''' markers stay visible, so calling this once per turnpoint builds a left-to-right row. If the
    ''' total is not 8, 10 or 12, the width stays 0. A turnpoint number outside 1 to 12 places
    ''' nothing.
    ''' </summary>
    Public Sub GapGreenSlider()
        Dim newtargetpoint As Point
        newtargetpoint.Y = 490

        Dim SizeMButton As Size
        SizeMButton.Height = 10

        'Find the size of the graybox, 388 70
        If CMR.TotalNofTurnpoints = 8 Then SizeMButton.Width = 81
        If CMR.TotalNofTurnpoints = 10 Then SizeMButton.Width = 64
        If CMR.TotalNofTurnpoints = 12 Then SizeMButton.Width = 48

        Dim initialfromleft As Integer
        initialfromleft = 8

        ' Every branch uses x = 8 + (width + 5) * (n - 1), giving a 5-pixel gap between markers.
        ' For example, with 8 turnpoints, marker 3 starts at 8 + 86 * 2 = 180, and marker 8 spans
        ' 610 to 691. Refresh repaints the marker immediately instead of waiting for the next
        ' paint message.
        If CMR.TurnpointNumber = 1 Then
            newtargetpoint.X = initialfromleft + (SizeMButton.Width + 5) * (CMR.TurnpointNumber - 1)

            MButton1.Size = SizeMButton
            MButton1.Location = newtargetpoint
            MButton1.Visible = True
            MButton1.Refresh()
        End If

        If CMR.TurnpointNumber = 2 Then

            newtargetpoint.X = initialfromleft + (SizeMButton.Width + 5) * (CMR.TurnpointNumber - 1)

            MButton2.Size = SizeMButton
            MButton2.Location = newtargetpoint
            MButton2.Visible = True
            MButton2.Refresh()
        End If

        If CMR.TurnpointNumber = 3 Then

            newtargetpoint.X = initialfromleft + (SizeMButton.Width + 5) * (CMR.TurnpointNumber - 1)

            MButton3.Size = SizeMButton
            MButton3.Location = newtargetpoint
            MButton3.Visible = True
            MButton3.Refresh()
        End If
        If CMR.TurnpointNumber = 4 Then

            newtargetpoint.X = initialfromleft + (SizeMButton.Width + 5) * (CMR.TurnpointNumber - 1)

            MButton4.Size = SizeMButton
            MButton4.Location = newtargetpoint
            MButton4.Visible = True
            MButton4.Refresh()
        End If

        If CMR.TurnpointNumber = 5 Then

            newtargetpoint.X = initialfromleft + (SizeMButton.Width + 5) * (CMR.TurnpointNumber - 1)

            MButton5.Size = SizeMButton
            MButton5.Location = newtargetpoint
            MButton5.Visible = True
            MButton5.Refresh()
        End If
        If CMR.TurnpointNumber = 6 Then

            newtargetpoint.X = initialfromleft + (SizeMButton.Width + 5) * (CMR.TurnpointNumber - 1)

            MButton6.Size = SizeMButton
            MButton6.Location = newtargetpoint
            MButton6.Visible = True
            MButton6.Refresh()
        End If
        If CMR.TurnpointNumber = 7 Then

            newtargetpoint.X = initialfromleft + (SizeMButton.Width + 5) * (CMR.TurnpointNumber - 1)

            MButton7.Size = SizeMButton
            MButton7.Location = newtargetpoint
            MButton7.Visible = True
            MButton7.Refresh()
        End If
        If CMR.TurnpointNumber = 8 Then

            newtargetpoint.X = initialfromleft + (SizeMButton.Width + 5) * (CMR.TurnpointNumber - 1)

            MButton8.Size = SizeMButton
            MButton8.Location = newtargetpoint
            MButton8.Visible = True
            MButton8.Refresh()
        End If
        If CMR.TurnpointNumber = 9 Then

            newtargetpoint.X = initialfromleft + (SizeMButton.Width + 5) * (CMR.TurnpointNumber - 1)

            MButton9.Size = SizeMButton
            MButton9.Location = newtargetpoint
            MButton9.Visible = True
            MButton9.Refresh()
        End If
        If CMR.TurnpointNumber = 10 Then

            newtargetpoint.X = initialfromleft + (SizeMButton.Width + 5) * (CMR.TurnpointNumber - 1)

            MButton10.Size = SizeMButton

            MButton10.Location = newtargetpoint
            MButton10.Visible = True
            MButton10.Refresh()
        End If
        If CMR.TurnpointNumber = 11 Then

            newtargetpoint.X = initialfromleft + (SizeMButton.Width + 5) * (CMR.TurnpointNumber - 1)

            MButton11.Size = SizeMButton
            MButton11.Location = newtargetpoint
            MButton11.Visible = True
            MButton11.Refresh()
        End If
        If CMR.TurnpointNumber = 12 Then

            newtargetpoint.X = initialfromleft + (SizeMButton.Width + 5) * (CMR.TurnpointNumber - 1)

            MButton12.Size = SizeMButton
            MButton12.Location = newtargetpoint
            MButton12.Visible = True
            MButton12.Refresh()
        End If

    End Sub
    ''' <summary>
    ''' Hides all twelve markers without resetting their size or location; GapGreenSlider sets both
    ''' again before showing each one.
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
    Private Sub NoOfTurnpointsLabel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles NoOfTurnpointsLabel.Click

    End Sub
#End Region
    ''' <summary>
    ''' Explains the two ways of giving the noise level; the effect of the selection is handled in
    ''' NoiseLevelTypeComboBox_SelectedIndexChanged.
    ''' </summary>
    Private Sub NoiseLevelTypeComboBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles NoiseLevelTypeComboBox.MouseHover

        HelpLabel.Text = "Levels of noisebands may be specified " & vbNewLine & "as total level or spectrum level."

    End Sub
    Private Sub NoiseLevelTypeComboBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles NoiseLevelTypeComboBox.MouseLeave

        HelpLabel.Text = ""
    End Sub

    Private Sub HelpGroupBox_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles HelpGroupBox.Enter

    End Sub

    ''' <summary>
    ''' The method and decision combo boxes only set and clear HelpLabel in these handlers;
    ''' selecting an item is not handled by them.
    ''' </summary>
    Private Sub MethodComboBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles MethodComboBox.MouseHover
        HelpLabel.Text = "Choose the measurement method from:" & vbNewLine & "(1) Two-alternative forced-choice (2AFC)," & vbNewLine & "(2) Three-alternative forced-choice (3AFC)."
    End Sub

    Private Sub MethodComboBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MethodComboBox.MouseLeave
        HelpLabel.Text = ""
    End Sub

    Private Sub DecisionComboBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles DecisionComboBox.MouseHover
        HelpLabel.Text = "Choose the decision rule from:" & vbNewLine & "(1) Two-down one-up (2d1u)," & vbNewLine & "(2) Three-down one-up (3d1u)."
    End Sub

    Private Sub DecisionComboBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DecisionComboBox.MouseLeave
        HelpLabel.Text = ""
    End Sub

#End Region

End Class
