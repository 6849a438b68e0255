' Lets the user set up the low-pass noise and the additional signals for the opposite ear, and
' checks the settings before they are used. A text box can be edited only while the mouse rests on
' it: MouseHover unlocks it and shows a hint in HelpLabel, and MouseLeave locks it again, parses
' the text and, if it is in range, copies the value into shared settings on SWPTC_MAIN or AddSigs.
' The combo box choice is stored in SWPTC_MAIN.SelectiononOfAdditionalSignals first. Every hover
' and leave handler of the seven additional-signal boxes branches on that string, so one box holds
' a different quantity for each signal type. The two validation functions read these shared values
' and some box texts, and report the first problem they find in a message box.
Partial Public Class Trial
    Inherits System.Windows.Forms.Form

    Friend WithEvents HelpLabel As System.Windows.Forms.Label
    Friend WithEvents LBNTotalLevelTextBox As System.Windows.Forms.TextBox
    Friend WithEvents LBNCutOffFrequencyTextBox As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Gets the focus when the signal type changes, so the focus leaves the combo box.
    ''' </summary>
    Friend WithEvents DummyTextBox As System.Windows.Forms.TextBox
    Friend WithEvents WicherCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents WicherComboBox As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' Holds the seven label and text box pairs whose meaning depends on the chosen additional
    ''' signal; the check box shows or hides it together with the load and save buttons.
    ''' </summary>
    Friend WithEvents AdditionalSignalsInOppisiteEarGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents AddSigSTextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents AddSigsLabel1 As System.Windows.Forms.Label
    Friend WithEvents AddSigsTextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents AddsigsTextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents AddsigsTextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents AddSigsTextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents AddsigsTextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents AddSigsTextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents AddSigsLabel7 As System.Windows.Forms.Label
    Friend WithEvents AddSigsLabel6 As System.Windows.Forms.Label
    Friend WithEvents AddSigsLabel5 As System.Windows.Forms.Label
    Friend WithEvents AddSigsLabel4 As System.Windows.Forms.Label
    Friend WithEvents AddSigsLabel3 As System.Windows.Forms.Label
    Friend WithEvents AddSigsLabel2 As System.Windows.Forms.Label
    Friend WithEvents AWLoadButton As System.Windows.Forms.Button
    Friend WithEvents AWSaveAsButton As System.Windows.Forms.Button

#Region "Low-noise-noise panel events handlers"

    ''' <summary>
    ''' Low-pass noise and TEN (SPL) noise exclude each other, as in
    ''' TENSPLNoiseCheckBox_CheckedChanged: turning low-pass noise on turns TEN off.
    ''' </summary>
    Private Sub LowPassNoisePresentCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LowPassNoisePresentCheckBox.CheckedChanged
        ' The SWPTC_MAIN flag, not the check box, is what InputDataValidation reads later, so both
        ' branches set it explicitly.
        If LowPassNoisePresentCheckBox.Checked = True Then
            SWPTC_MAIN.LowPassNoisePresent = True
            GroupBox2.Visible = True
            SWPTC_MAIN.TENSPLNoisePresent = False
            TENSPLNoiseParametersGroupBox.Visible = False
            ' Unchecking the TEN box here keeps the two check boxes in step with the two flags
            ' just set.
            TENSPLNoiseCheckBox.Checked = False
        Else
            SWPTC_MAIN.LowPassNoisePresent = False
            GroupBox2.Visible = False
        End If
    End Sub
    Private Sub LBNCutOffFrequencyTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles LBNCutOffFrequencyTextBox.MouseHover
        HelpLabel.Text = "Enter the cutoff frequency (Hz) of the lowpass noise."
        ' The box is editable only while the pointer hovers over it; MouseLeave locks it again
        ' before it reads the value.
        Me.LBNCutOffFrequencyTextBox.ReadOnly = False
    End Sub

    Private Sub LBNCutOffFrequencyTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LBNCutOffFrequencyTextBox.MouseLeave
        HelpLabel.Text = ""
        Me.LBNCutOffFrequencyTextBox.ReadOnly = True

        Try
            Dim CutOff As Double = Convert.ToDouble(Me.LBNCutOffFrequencyTextBox.Text)
            ' Accepts 10 through 4000 inclusive; for example, 5 is cleared and warned about, and
            ' 1000 is stored.
            If CutOff < 10 Or CutOff > 4000 Then
                Me.LBNCutOffFrequencyTextBox.Text = ""
                MsgBox("Number >=10 and <4000 expected!", MsgBoxStyle.OkOnly, "SWPTC warning message")
            Else
                ' The shared setting changes only on an accepted value, so a rejected entry leaves
                ' the earlier stored cutoff in place.
                SWPTC_MAIN.LBNCutOffFrequency = CutOff
            End If
        Catch
            ' Clearing the box matters because InputDataValidation treats an empty box as a
            ' missing value.
            Me.LBNCutOffFrequencyTextBox.Text = ""
        End Try

    End Sub
    Private Sub LBNTotalLevelTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles LBNTotalLevelTextBox.MouseHover
        HelpLabel.Text = "Enter the total level (dB SPL) of the lowpass noise."
        Me.LBNTotalLevelTextBox.ReadOnly = False

    End Sub
    Private Sub LBNTotalLevelTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LBNTotalLevelTextBox.MouseLeave
        HelpLabel.Text = ""
        Me.LBNTotalLevelTextBox.ReadOnly = True

        Try
            Dim TotalLevel As Double = Convert.ToDouble(Me.LBNTotalLevelTextBox.Text)
            ' The allowed window is the 90 dB just below the calibrated maximum; with
            ' MaxlevelForNoise = 100, any value from 10 to 100 is stored and 5 or 105 is cleared.
            If TotalLevel < (SWPTC_MAIN.MaxlevelForNoise - 90) Or TotalLevel > SWPTC_MAIN.MaxlevelForNoise Then
                Me.LBNTotalLevelTextBox.Text = ""
                MsgBox("Number >=" & (SWPTC_MAIN.MaxlevelForNoise - 90).ToString() & " and <" & SWPTC_MAIN.MaxlevelForNoise.ToString() & " expected!", MsgBoxStyle.OkOnly, "SWPTC warning message")
            Else
                SWPTC_MAIN.LBNTotalLevel = TotalLevel
            End If
        Catch
            ' Non-numeric text is cleared silently, like the cutoff box, and is then caught as
            ' missing by InputDataValidation.
            Me.LBNTotalLevelTextBox.Text = ""
        End Try

    End Sub

#End Region
#Region "Additional signals in the opposite ear panel events handlers"

    Private Sub WicherCheckBox_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles WicherCheckBox.CheckedChanged
        If WicherCheckBox.Checked = True Then
            ' This flag is the shared record of whether additional signals are used; the UI
            ' changes below only follow it.
            SWPTC_MAIN.AdditionalSignalsPresent = True

            Me.AdditionalSignalsInOppisiteEarGroupBox.Visible = True
            Me.AdditionalSignalsInOppisiteEarGroupBox.Enabled = True

            Me.AWLoadButton.Visible = True
            Me.AWLoadButton.Enabled = True
            Me.AWSaveAsButton.Visible = True
            Me.AWSaveAsButton.Enabled = True
        Else
            SWPTC_MAIN.AdditionalSignalsPresent = False

            Me.AdditionalSignalsInOppisiteEarGroupBox.Visible = False
            Me.AdditionalSignalsInOppisiteEarGroupBox.Enabled = False

            ' Hiding and disabling the load and save buttons keeps them out of use while no
            ' additional signal is chosen.
            Me.AWLoadButton.Visible = False
            Me.AWLoadButton.Enabled = False
            Me.AWSaveAsButton.Visible = False
            Me.AWSaveAsButton.Enabled = False

            ' Turning the option off hides all seven labels and boxes, but turning it on does not
            ' show them again.
            Me.AddSigsLabel1.Visible = False
            Me.AddSigsLabel2.Visible = False
            Me.AddSigsLabel3.Visible = False
            Me.AddSigsLabel4.Visible = False
            Me.AddSigsLabel5.Visible = False
            Me.AddSigsLabel6.Visible = False
            Me.AddSigsLabel7.Visible = False

            ' Hidden boxes are skipped by AWInputDataValidation, which checks only visible boxes.
            Me.AddSigSTextBox1.Visible = False
            Me.AddSigsTextBox2.Visible = False
            Me.AddsigsTextBox3.Visible = False
            Me.AddSigsTextBox4.Visible = False
            Me.AddsigsTextBox5.Visible = False
            Me.AddsigsTextBox6.Visible = False
            Me.AddSigsTextBox7.Visible = False
        End If
    End Sub
    Private Sub WicherComboBox_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles WicherComboBox.SelectedValueChanged
        Dim SignalType As String

        ' The text is read before the focus moves and the boxes are cleared.
        SignalType = Me.WicherComboBox.Text
        Me.DummyTextBox.Select()

        ' Clearing every box removes values typed for the previous signal type, because the same
        ' box means something else for the new type.
        Me.AddSigSTextBox1.Text = ""
        Me.AddSigsTextBox2.Text = ""
        Me.AddsigsTextBox3.Text = ""
        Me.AddSigsTextBox4.Text = ""
        Me.AddsigsTextBox5.Text = ""
        Me.AddsigsTextBox6.Text = ""
        Me.AddSigsTextBox7.Text = ""
        WicherComboBox.Refresh()

        ' The selection string is stored before the matching AddSigs routine runs. Every hover and
        ' leave handler below reads that string to decide what its box means. "Any other" is
        ' stored but calls no routine, and text that matches no case leaves the stored selection
        ' unchanged.
        Select Case SignalType
            Case Is = "Band of Noise"
                SWPTC_MAIN.SelectiononOfAdditionalSignals = "Band of Noise"
                AddSigs.AdditionalSignalsBandOfnoise()
            Case Is = "AM Band of Noise"
                SWPTC_MAIN.SelectiononOfAdditionalSignals = "AM Band of Noise"
                AddSigs.AdditionalSignals_AM_BandOfnoise()
            Case Is = "Pink Noise"
                SWPTC_MAIN.SelectiononOfAdditionalSignals = "Pink Noise"
                AddSigs.AdditionalSignalsPinkNoise()
            Case Is = "Tone"
                SWPTC_MAIN.SelectiononOfAdditionalSignals = "Tone"
                AddSigs.AdditionalSignalsTone()
            Case Is = "AM Tone"
                SWPTC_MAIN.SelectiononOfAdditionalSignals = "AM Tone"
                AddSigs.AdditionalSignals_AM_Tone()
            Case Is = "FM Tone"
                SWPTC_MAIN.SelectiononOfAdditionalSignals = "FM Tone"
                AddSigs.AdditionalSignals_FM_Tone()
            Case Is = "Any other"
                SWPTC_MAIN.SelectiononOfAdditionalSignals = "Any other"
        End Select
    End Sub

    Private Sub AddSigSTextBox1_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddSigSTextBox1.MouseHover
        ' Box 1 holds the lower band edge for both band types, the level for pink noise, and the
        ' frequency or carrier frequency for the three tones.
        Dim InputIndex As String = SWPTC_MAIN.SelectiononOfAdditionalSignals

        Select Case InputIndex
            Case Is = "Band of Noise"
                With AddSigSTextBox1
                    .ReadOnly = False
                    .Select()
                    HelpLabel.Text = "Enter the lower cuttof frequency of the band"
                End With
            Case Is = "AM Band of Noise"
                With AddSigSTextBox1
                    .ReadOnly = False
                    .Select()
                    HelpLabel.Text = "Enter the lower cuttof frequency of the AM band"
                End With
            Case Is = "Pink Noise"
                With AddSigSTextBox1
                    .ReadOnly = False
                    .Select()
                    HelpLabel.Text = "Enter the level of the pink noise"
                End With
            Case Is = "Tone"
                ' The Tone branch sets the help text after the With block; the effect is the same
                ' as in the other branches.
                With AddSigSTextBox1
                    .ReadOnly = False
                    .Select()
                End With
                HelpLabel.Text = "Enter the frequency of the tone"
            Case Is = "AM Tone"
                With AddSigSTextBox1
                    .ReadOnly = False
                    .Select()
                    HelpLabel.Text = "Enter the carrier frequency of the AM tone"
                End With
            Case Is = "FM Tone"
                With AddSigSTextBox1
                    .ReadOnly = False
                    .Select()
                    HelpLabel.Text = "Enter the carrier frequency of the FM tone"
                End With
            ' No box is unlocked for "Any other", so the box stays read-only.
            Case Is = "Any other"
        End Select
    End Sub
    Private Sub AddSigSTextBox1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddSigSTextBox1.MouseLeave
        HelpLabel.Text = ""
        ' The value is parsed and stored under the same selection that controlled unlocking on
        ' hover.
        Dim InputIndex As String = SWPTC_MAIN.SelectiononOfAdditionalSignals

        Select Case InputIndex
            Case Is = "Band of Noise"
                ' Frequencies are bounded by half the sampling rate minus 1; at 48000 Hz that is 0
                ' to 23999. The text is converted and stored only when the check returns a
                ' non-empty string.
                If DalroLix.NumericTextBoxChecking(0, SWPTC_MAIN.SamplingRate / 2 - 1, sender) <> "" Then
                    AddSigs.LowCutoffFrequencyOfBandOfNoise = Convert.ToDouble(Me.AddSigSTextBox1.Text)
                End If
            Case Is = "AM Band of Noise"
                If DalroLix.NumericTextBoxChecking(0, SWPTC_MAIN.SamplingRate / 2 - 1, sender) <> "" Then
                    ' Both band types share one stored lower cutoff, so switching between them
                    ' keeps the meaning of this value.
                    AddSigs.LowCutoffFrequencyOfBandOfNoise = Convert.ToDouble(Me.AddSigSTextBox1.Text)
                End If
            Case Is = "Pink Noise"
                ' Pink noise level is bounded above by the added-noise maximum rather than a
                ' frequency limit.
                If DalroLix.NumericTextBoxChecking(0, AddSigs.MaxLevelForAddedNoiseSignals, sender) <> "" Then
                    AddSigs.LevelOfPinkNoise = Convert.ToDouble(Me.AddSigSTextBox1.Text)
                End If
            Case Is = "Tone"
                If DalroLix.NumericTextBoxChecking(0, SWPTC_MAIN.SamplingRate / 2 - 1, sender) <> "" Then
                    ' Tone, AM tone and FM tone all store into the same carrier frequency setting.
                    AddSigs.CarrierFrequencyOfAddedTone = Convert.ToDouble(Me.AddSigSTextBox1.Text)
                End If
            Case Is = "AM Tone"
                If DalroLix.NumericTextBoxChecking(0, SWPTC_MAIN.SamplingRate / 2 - 1, sender) <> "" Then
                    AddSigs.CarrierFrequencyOfAddedTone = Convert.ToDouble(Me.AddSigSTextBox1.Text)
                End If
            Case Is = "FM Tone"
                If DalroLix.NumericTextBoxChecking(0, SWPTC_MAIN.SamplingRate / 2 - 1, sender) <> "" Then
                    AddSigs.CarrierFrequencyOfAddedTone = Convert.ToDouble(Me.AddSigSTextBox1.Text)
                End If
            Case Is = "Any other"
        End Select
    End Sub

    Private Sub AddSigsTextBox2_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddSigsTextBox2.MouseHover
        Dim InputIndex As String = SWPTC_MAIN.SelectiononOfAdditionalSignals

        Select Case InputIndex
            Case Is = "Band of Noise"
                With AddSigsTextBox2
                    .ReadOnly = False
                    .Select()
                    ' Box 2 is the higher band edge for the band types and the level for the
                    ' tones; for pink noise it is never unlocked.
                    HelpLabel.Text = "Enter the higher cuttof frequency of the band"
                End With
            Case Is = "AM Band of Noise"
                With AddSigsTextBox2
                    .ReadOnly = False
                    .Select()
                    HelpLabel.Text = "Enter the higher cuttof frequency of the AM band"
                End With
            ' An empty Case in Visual Basic does nothing and does not fall through to "Tone", so
            ' for pink noise this box stays read-only.
            Case Is = "Pink Noise"
            Case Is = "Tone"
                With AddSigsTextBox2
                    .ReadOnly = False
                    .Select()
                    HelpLabel.Text = "Enter the level of the tone"
                End With
            Case Is = "AM Tone"
                With AddSigsTextBox2
                    .ReadOnly = False
                    .Select()
                    HelpLabel.Text = "Enter the level of the AM tone"
                End With
            Case Is = "FM Tone"
                With AddSigsTextBox2
                    .ReadOnly = False
                    .Select()
                    HelpLabel.Text = "Enter the level of the FM tone"
                End With
            Case Is = "Any other"
        End Select
    End Sub
    Private Sub AddSigsTextBox2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddSigsTextBox2.MouseLeave
        HelpLabel.Text = ""
        Dim InputIndex As String = SWPTC_MAIN.SelectiononOfAdditionalSignals

        Select Case InputIndex
            Case Is = "Band of Noise"
                ' Only the Nyquist bound is checked here; the ordering of the two band edges is
                ' checked later in AWInputDataValidation against the stored values.
                If DalroLix.NumericTextBoxChecking(0, SWPTC_MAIN.SamplingRate / 2 - 1, sender) <> "" Then
                    AddSigs.HighCutoffFrequencyOfBandOfNoise = Convert.ToDouble(Me.AddSigsTextBox2.Text)
                End If
            Case Is = "AM Band of Noise"
                If DalroLix.NumericTextBoxChecking(0, SWPTC_MAIN.SamplingRate / 2 - 1, sender) <> "" Then
                    AddSigs.HighCutoffFrequencyOfBandOfNoise = Convert.ToDouble(Me.AddSigsTextBox2.Text)
                End If
            Case Is = "Pink Noise"
            Case Is = "Tone"
                ' Tone levels use their own minimum and maximum, unlike the noise levels, which
                ' start from 0 or the tone minimum.
                If DalroLix.NumericTextBoxChecking(AddSigs.MinLevelForAddedToneSignals, AddSigs.MaxLevelForAddedToneSignals, sender) <> "" Then
                    AddSigs.LevelOfAddedTone = Convert.ToDouble(Me.AddSigsTextBox2.Text)
                End If
            Case Is = "AM Tone"
                If DalroLix.NumericTextBoxChecking(AddSigs.MinLevelForAddedToneSignals, AddSigs.MaxLevelForAddedToneSignals, sender) <> "" Then
                    AddSigs.LevelOfAddedTone = Convert.ToDouble(Me.AddSigsTextBox2.Text)
                End If
            Case Is = "FM Tone"
                If DalroLix.NumericTextBoxChecking(AddSigs.MinLevelForAddedToneSignals, AddSigs.MaxLevelForAddedToneSignals, sender) <> "" Then
                    AddSigs.LevelOfAddedTone = Convert.ToDouble(Me.AddSigsTextBox2.Text)
                End If
            Case Is = "Any other"
        End Select
    End Sub

    Private Sub AddsigsTextBox3_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddsigsTextBox3.MouseHover
        Dim InputIndex As String = SWPTC_MAIN.SelectiononOfAdditionalSignals

        ' Box 3 holds the band level for the band types and the modulation rate for the AM and FM
        ' tones.
        Select Case InputIndex
            Case Is = "Band of Noise"
                With AddsigsTextBox3
                    .ReadOnly = False
                    .Select()
                    HelpLabel.Text = "Enter the level of the band of noise"
                End With
            Case Is = "AM Band of Noise"
                With AddsigsTextBox3
                    .ReadOnly = False
                    .Select()
                    HelpLabel.Text = "Enter the level of the AM band"
                End With
            ' Pink noise and plain tone use no third value, so these empty cases leave the box
            ' read-only.
            Case Is = "Pink Noise"
            Case Is = "Tone"
            Case Is = "AM Tone"
                With AddsigsTextBox3
                    .ReadOnly = False
                    .Select()
                    HelpLabel.Text = "Enter the AM rate of the AM tone"
                End With
            Case Is = "FM Tone"
                With AddsigsTextBox3
                    .ReadOnly = False
                    .Select()
                    HelpLabel.Text = "Enter the FM rate of the FM tone"
                End With
            Case Is = "Any other"
        End Select
    End Sub
    Private Sub AddsigsTextBox3_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddsigsTextBox3.MouseLeave
        HelpLabel.Text = ""
        Dim InputIndex As String = SWPTC_MAIN.SelectiononOfAdditionalSignals

        Select Case InputIndex
            Case Is = "Band of Noise"
                ' Both band types store into the same band-of-noise level.
                If DalroLix.NumericTextBoxChecking(AddSigs.MinLevelForAddedToneSignals, AddSigs.MaxLevelForAddedNoiseSignals, sender) <> "" Then
                    AddSigs.LevelOfBandOfNoise = Convert.ToDouble(Me.AddsigsTextBox3.Text)
                End If
            Case Is = "AM Band of Noise"
                If DalroLix.NumericTextBoxChecking(AddSigs.MinLevelForAddedToneSignals, AddSigs.MaxLevelForAddedNoiseSignals, sender) <> "" Then
                    AddSigs.LevelOfBandOfNoise = Convert.ToDouble(Me.AddsigsTextBox3.Text)
                End If
            Case Is = "Pink Noise"
            Case Is = "Tone"
            Case Is = "AM Tone"
                ' Modulation rates are limited to 0 to 1000; for example, 40 is stored and 1500 is
                ' not.
                If DalroLix.NumericTextBoxChecking(0, 1000, sender) <> "" Then
                    AddSigs.AMRateOfAddedTone = Convert.ToDouble(Me.AddsigsTextBox3.Text)
                End If
            Case Is = "FM Tone"
                If DalroLix.NumericTextBoxChecking(0, 1000, sender) <> "" Then
                    AddSigs.FMRateOfAddedTone = Convert.ToDouble(Me.AddsigsTextBox3.Text)
                End If
            Case Is = "Any other"
        End Select
    End Sub

    Private Sub AddSigsTextBox4_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddSigsTextBox4.MouseHover
        Dim InputIndex As String = SWPTC_MAIN.SelectiononOfAdditionalSignals

        ' Box 4 holds the AM rate of the AM band, the AM depth of the AM tone, or the deviation of
        ' the FM tone.
        Select Case InputIndex
            Case Is = "Band of Noise"
            Case Is = "AM Band of Noise"
                With AddSigsTextBox4
                    .ReadOnly = False
                    ' This branch sets the help text before selecting the box, the reverse of the
                    ' other branches; the end result is the same.
                    HelpLabel.Text = "Enter the AM rate of the AM band"
                    .Select()
                End With
            Case Is = "Pink Noise"
            Case Is = "Tone"
            Case Is = "AM Tone"
                With AddSigsTextBox4
                    .ReadOnly = False
                    .Select()
                    HelpLabel.Text = "Enter the AM depth of the AM tone"
                End With
            Case Is = "FM Tone"
                With AddSigsTextBox4
                    .ReadOnly = False
                    .Select()
                    HelpLabel.Text = "Enter the frequency deviation of the FM tone."
                End With
            Case Is = "Any other"
        End Select
    End Sub
    Private Sub AddSigsTextBox4_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddSigsTextBox4.MouseLeave
        HelpLabel.Text = ""
        ' Only the three types that use box 4 are handled; any other selection leaves the text
        ' unparsed and stored values unchanged.
        Select Case SWPTC_MAIN.SelectiononOfAdditionalSignals
            Case Is = "AM Band of Noise"
                If DalroLix.NumericTextBoxChecking(0, 1000, sender) <> "" Then
                    AddSigs.AMRateOfAddedNoise = Convert.ToDouble(Me.AddSigsTextBox4.Text)
                End If
            Case Is = "AM Tone"
                ' AM depth is a fraction from 0 to 1, so 0.5 is stored and 50 is not.
                If DalroLix.NumericTextBoxChecking(0, 1, sender) <> "" Then
                    AddSigs.AMDepthOfAddedTone = Convert.ToDouble(Me.AddSigsTextBox4.Text)
                End If
            Case Is = "FM Tone"
                ' The FM deviation uses the same Nyquist bound as the carrier; at 44100 Hz the
                ' limit is 22049.
                If DalroLix.NumericTextBoxChecking(0, SWPTC_MAIN.SamplingRate / 2 - 1, sender) <> "" Then
                    AddSigs.FrequencyDeviationOfAddedTone = Convert.ToDouble(Me.AddSigsTextBox4.Text)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' The fifth box is used only by the AM band of noise, for its AM depth.
    ''' </summary>
    Private Sub AddsigsTextBox5_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddsigsTextBox5.MouseHover
        ' Any other selection leaves box 5 read-only, so nothing can be typed there.
        If SWPTC_MAIN.SelectiononOfAdditionalSignals = "AM Band of Noise" Then
            With AddsigsTextBox5
                .ReadOnly = False
                .Select()
                HelpLabel.Text = "Enter the AM depth of the AM band"
            End With
        End If
    End Sub
    Private Sub AddsigsTextBox5_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddsigsTextBox5.MouseLeave
        HelpLabel.Text = ""
        If SWPTC_MAIN.SelectiononOfAdditionalSignals = "AM Band of Noise" Then
            ' The AM depth of the noise band uses the same 0 to 1 range as the AM depth of the
            ' tone.
            If DalroLix.NumericTextBoxChecking(0, 1, sender) <> "" Then
                AddSigs.AMDepthOfAddedNoise = Convert.ToDouble(Me.AddsigsTextBox5.Text)
            End If
        End If
    End Sub
#End Region
#Region "Validation"

    ''' <summary>
    ''' Checks the settings SaveAsButton writes: a subject usable as a file name, the ear, the signal
    ''' and the swept noise within the sampling rate's and the calibration's limits, and the values of
    ''' the chosen extra noise. The first fault is shown and False returned.
    ''' </summary>
    Public Function InputDataValidation() As Boolean
        ' An empty Fault means every check passed; each ElseIf sets a short phrase that is put
        ' into the one warning message.
        Dim Fault As String = ""
        ' Frequency limits below are strict; at 48000 Hz a signal frequency of exactly 24000 is
        ' rejected.
        Dim Nyquist As Double = SWPTC_MAIN.SamplingRate / 2
        ' The subject is later used in a file name, so characters that
        ' Path.GetInvalidFileNameChars lists, such as a colon or a slash on Windows, are rejected.
        If SWPTC_MAIN.Subject = "" Or SWPTC_MAIN.Subject.IndexOfAny(System.IO.Path.GetInvalidFileNameChars()) >= 0 Then
            Fault = "subject name"
        ElseIf UCase(SWPTC_MAIN.Ear) <> "R" And UCase(SWPTC_MAIN.Ear) <> "L" Then
            Fault = "ear (R or L)"
        ElseIf SWPTC_MAIN.SignalFrequency <= 0 Or SWPTC_MAIN.SignalFrequency >= Nyquist Then
            Fault = "signal frequency"
        ElseIf SWPTC_MAIN.SignalDuration <= 0 Or SWPTC_MAIN.isi <= 0 Then
            Fault = "signal duration and inter-stimulus interval"
        ElseIf SWPTC_MAIN.SignalLevel < SWPTC_MAIN.MinLevelForSine Or SWPTC_MAIN.SignalLevel > SWPTC_MAIN.MaxLevelForSine Then
            Fault = "signal level"
        ElseIf SWPTC_MAIN.LFrequency <= 0 Or SWPTC_MAIN.LFrequency >= SWPTC_MAIN.HFrequency Or SWPTC_MAIN.HFrequency >= Nyquist Then
            Fault = "lowest and highest centre frequency of the noise"
        ElseIf SWPTC_MAIN.Bandwidth <= 0 Or SWPTC_MAIN.NoiseDuration <= 0 Or SWPTC_MAIN.NoiseRate <= 0 Then
            Fault = "bandwidth, duration and rate of the noise"
        ElseIf SWPTC_MAIN.InitialNoiseLevel > SWPTC_MAIN.MaxLevelForNoise Then
            Fault = "initial level of the noise"
        ElseIf SWPTC_MAIN.LowPassNoisePresent And (LBNCutOffFrequencyTextBox.Text = "" Or LBNTotalLevelTextBox.Text = "") Then
            Fault = "cutoff frequency and level of the lowpass noise"
        ElseIf SWPTC_MAIN.TENSPLNoisePresent And TENLevelTextBox.Text = "" Then
            Fault = "level of the TEN (SPL) noise"
        End If
        ' The checks run in a fixed order and stop at the first fault, so the user sees one
        ' message at a time.
        If Fault = "" Then Return True
        MsgBox("Check the " & Fault & ".", MsgBoxStyle.OkOnly, "SWPTC warning message")
        Return False
    End Function

    ''' <summary>
    ''' Checks that every box shown for the chosen additional signal holds a number, and for a band
    ''' of noise that the lower cutoff lies below the higher one.
    ''' </summary>
    Public Function AWInputDataValidation() As Boolean
        ' Boxes that the current signal type leaves hidden are skipped, so one loop serves every
        ' signal type. IsNumeric rejects empty text, so a visible box left blank fails.
        For Each Box As TextBox In {AddSigSTextBox1, AddSigsTextBox2, AddsigsTextBox3, AddSigsTextBox4, AddsigsTextBox5, AddsigsTextBox6, AddSigsTextBox7}
            If Box.Visible And Not IsNumeric(Box.Text) Then
                MsgBox("Fill in every field of the " & SWPTC_MAIN.SelectiononOfAdditionalSignals & " first.", MsgBoxStyle.OkOnly, "SWPTC warning message")
                Return False
            End If
        Next
        ' The cutoffs compared here are the stored AddSigs values, not the box texts. A low of
        ' 1000 and a high of 500 fails, and equal edges fail too.
        If (SWPTC_MAIN.SelectiononOfAdditionalSignals = "Band of Noise" Or SWPTC_MAIN.SelectiononOfAdditionalSignals = "AM Band of Noise") _
            And AddSigs.LowCutoffFrequencyOfBandOfNoise >= AddSigs.HighCutoffFrequencyOfBandOfNoise Then
            MsgBox("The lower cutoff frequency must lie below the higher one.", MsgBoxStyle.OkOnly, "SWPTC warning message")
            Return False
        End If
        ' Reaching here means every visible box holds a number and any band edges are in order.
        Return True
    End Function
#End Region
End Class
