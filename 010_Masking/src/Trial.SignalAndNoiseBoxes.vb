' Handles the input controls of the Trial setup form for a masking experiment. Most text boxes
' become editable only while the pointer hovers over them, with help text shown in HelpLabel. When
' the pointer leaves, the text is parsed, range-checked, stored in a matching field of MASK, and
' the box is locked again. Values outside the range are cleared with a message box, and text that
' does not convert is cleared silently. Noise level and spectrum level are kept as a pair through
' the bandwidth, and NoiseLevelTypeComboBox decides which of the two is typed and which is
' derived. GapGreenSlider and GapGreenSliderOff draw and clear a row of turnpoint markers from
' MASK.TurnpointNumber and MASK.TotalNofTurnpoints.
Option Explicit On

Imports System.Math
Imports Microsoft.VisualBasic
Imports System.IO
Imports System.IO.Stream
Imports System.IO.File
Imports System.IO.StreamReader
Imports System.IO.StreamWriter
Imports System
Imports System.Drawing.Drawing2D
Imports CoreAudioApi

Partial Public Class Trial
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs on every close of the form, including the one started by Button2_Click, so
    ''' MASK.TrialSetupPresent is reset to False however the form goes away.
    ''' </summary>
    Private Sub Trial_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        MASK.TrialSetupPresent = False
    End Sub
    ''' <summary>
    ''' Wired to the click event but empty, so a click does nothing beyond what the hover and leave
    ''' handlers already do; the other empty handlers below behave the same way.
    ''' </summary>
    Private Sub SignalFrequencyTextBox_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SignalFrequencyTextBox.MouseClick
    End Sub

    ''' <summary>
    ''' Hovering unlocks the box for typing, and the matching MouseLeave handler validates and locks
    ''' it again, so a value is only committed when the pointer leaves the box.
    ''' </summary>
    Private Sub SignalFrequencyTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles SignalFrequencyTextBox.MouseHover
        SignalFrequencyTextBox.ReadOnly = False
        HelpLabel.Text = "This is the frequency of the sinusoidal signal that is to be" & vbCrLf &
                            "detected. (The frequency range is 20 Hz to 20 kHz)."
    End Sub

    Private Sub SignalFrequencyTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SignalFrequencyTextBox.MouseLeave
        Dim SigFreq As Double
        HelpLabel.Text = ""
        Try
            ' The text is passed through DalroLix.CheckForComas before conversion, and on success the
            ' same result is written back, so the box shows the text that was parsed.
            SigFreq = Convert.ToDouble(DalroLix.CheckForComas(SignalFrequencyTextBox.Text))
            ' Accepts 20 to 20000 inclusive. An out-of-range value is replaced by two spaces, and
            ' MASK.SignalFrequency keeps its previous value.
            If SigFreq < 20 Or SigFreq > 20000 Then
                SignalFrequencyTextBox.Text = "  "
                MsgBox("Number (>=20 and =<20000) expected!", , MASK.Msg)
            Else
                MASK.SignalFrequency = SigFreq
                SignalFrequencyTextBox.Text = DalroLix.CheckForComas(SignalFrequencyTextBox.Text)
            End If
        Catch
            SignalFrequencyTextBox.Text = ""
        End Try
        ' Re-locked on every path, success or failure, until the next hover.
        SignalFrequencyTextBox.ReadOnly = True
    End Sub
    Private Sub SubjectTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles SubjectTextBox.MouseHover
        SubjectTextBox.ReadOnly = False
        HelpLabel.Text = "Enter subject name or  his/her initials." & vbCrLf &
                            "Based on the subject's name/initials, input " & vbCrLf &
                            "and output files will be created and updated. " & vbCrLf &
                            "Therefore do not use symbols like \? /.,<> etc."
    End Sub

    ''' <summary>
    ''' Unlike the numeric boxes, the subject box is neither validated nor set back to read-only
    ''' here, so it stays editable after the first hover.
    ''' </summary>
    Private Sub SubjectTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SubjectTextBox.MouseLeave
        HelpLabel.Text = ""
    End Sub
    Private Sub ISITextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles ISITextBox.MouseHover
        HelpLabel.Text = "Enter the interval between masker pulses in milliseconds." & vbCrLf &
                            "The interval should not be less than 0 or greater" & vbCrLf &
                            "than 5000 ms."
        ISITextBox.ReadOnly = False
    End Sub

    Private Sub ISITextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ISITextBox.MouseLeave
        Dim isi As Double
        HelpLabel.Text = ""
        Try
            isi = Convert.ToDouble(DalroLix.CheckForComas(ISITextBox.Text))
            ' The valid range is 0 to 5000 ms inclusive, so an interval of 0 is stored.
            If isi < 0 Or isi > 5000 Then
                ISITextBox.Text = ""
                MsgBox("Number (>=0 and =<5000) expected!", , MASK.Msg)
            Else
                MASK.isi = isi
                ISITextBox.Text = DalroLix.CheckForComas(ISITextBox.Text)
            End If
        Catch
            ISITextBox.Text = ""
        End Try
        ISITextBox.ReadOnly = True
    End Sub
    Private Sub SignalLevelTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles SignalLevelTextBox.MouseHover
        HelpLabel.Text = "Enter the starting signal level in dB SPL."
        SignalLevelTextBox.ReadOnly = False
    End Sub

    Private Sub SignalLevelTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SignalLevelTextBox.MouseLeave
        Dim level As Double
        HelpLabel.Text = ""
        Try
            level = Convert.ToDouble(DalroLix.CheckForComas(SignalLevelTextBox.Text))
            ' The bounds come from MASK.MinLevelForSine and MASK.MaxLevelForSine and are
            ' inclusive. The message builds its range text from the same two fields, so it always
            ' matches the check.
            If level > MASK.MaxLevelForSine Or level < MASK.MinLevelForSine Then
                SignalLevelTextBox.Text = ""
                MsgBox("Number from a range of (" + MASK.MinLevelForSine.ToString + " : " +
                  MASK.MaxLevelForSine.ToString + ") expected!", , MASK.Msg)
            Else
                MASK.SignalLevel = level
                SignalLevelTextBox.Text = DalroLix.CheckForComas(SignalLevelTextBox.Text)
            End If
        Catch
            SignalLevelTextBox.Text = ""
        End Try
        SignalLevelTextBox.ReadOnly = True
    End Sub
    ''' <summary>
    ''' The ear box is only locked and unlocked; these handlers neither check its text nor copy it
    ''' into MASK.
    ''' </summary>
    Private Sub EarTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles EarTextBox.MouseLeave
        EarTextBox.ReadOnly = True
        HelpLabel.Text = ""
    End Sub

    Private Sub EarTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles EarTextBox.MouseHover
        EarTextBox.ReadOnly = False
        HelpLabel.Text = "Enter  R  or  L  for right and left ear respectively."
    End Sub
    Private Sub LoadInDataButton_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles LoadInDataButton.MouseHover
        HelpLabel.Text = "Press this button to load previously used input data. " & vbCrLf &
                          "An example of the input data can be found in the " & vbCrLf &
                          "MASKExample.in file. This file is Read Only"
    End Sub

    Private Sub LoadInDataButton_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LoadInDataButton.MouseLeave
        HelpLabel.Text = ""
    End Sub
    Private Sub SaveInDtataButton_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveInDtataButton.MouseHover
        HelpLabel.Text = "Press this button to save input data." & vbCrLf &
                            "Note that all fields must be correctly filled in." & vbCrLf &
                            "The name of the file will be automatically composed" & vbCrLf &
                            "based on the subject name."
    End Sub

    Private Sub SaveInDtataButton_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveInDtataButton.MouseLeave
        HelpLabel.Text = ""
    End Sub
    Private Sub StartButton_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles StartButton.MouseHover
        HelpLabel.Text = "Press this button to start main experiment." & vbCrLf &
                         "There will be a brief pause while the stimuli are created."
    End Sub

    Private Sub StartButton_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles StartButton.MouseLeave
        HelpLabel.Text = ""
    End Sub

    Private Sub LFMaskerLabel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LFMaskerLabel.Click

    End Sub

    Private Sub HzLabel3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HzLabel3.Click

    End Sub

    Private Sub RLRTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles RLRTextBox.MouseHover
        HelpLabel.Text = "Enter the range over which the masker level is to be " & vbCrLf &
                            "randomly varied (roved) from one stimulus to the next."
        RLRTextBox.ReadOnly = False
    End Sub

    Private Sub RLRTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles RLRTextBox.MouseLeave
        Dim rlr As Double
        HelpLabel.Text = ""
        Try
            rlr = Convert.ToDouble(DalroLix.CheckForComas(RLRTextBox.Text))
            ' Accepts 0 to 10 inclusive, so a roving range of exactly 10 is stored.
            If rlr < 0 Or rlr > 10 Then
                RLRTextBox.Text = ""
                MsgBox("Number >=0 and <10 expected!", , MASK.Msg)
            Else
                MASK.RandomLevelRange = rlr
                RLRTextBox.Text = DalroLix.CheckForComas(RLRTextBox.Text)
            End If
        Catch
            RLRTextBox.Text = ""
        End Try
        RLRTextBox.ReadOnly = True
    End Sub

    ''' <summary>
    ''' Calls DalroLix.CheckForComas on a fixed string and discards the result, so the click changes
    ''' no state on this form.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        DalroLix.CheckForComas("999,222")
    End Sub

    Private Sub InitialDeviationTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles InitialDeviationTextBox.MouseHover
        HelpLabel.Text = "Enter initial frequency deviation. Note, however," & vbCrLf &
                         "that it shoud not be higher that about 15 % of the " & vbCrLf &
                         "carrier frequency, which is very clearly audible."
        InitialDeviationTextBox.ReadOnly = False
    End Sub

    Private Sub InitialDeviationTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles InitialDeviationTextBox.MouseLeave
        Dim id As Double
        HelpLabel.Text = ""
        ' Here the box is locked before parsing rather than after; the outcome is the same because
        ' no later step reads ReadOnly.
        InitialDeviationTextBox.ReadOnly = True
        Try
            id = Convert.ToDouble(DalroLix.CheckForComas(InitialDeviationTextBox.Text))
            ' The deviation is accepted from 0 to 300 inclusive. This bound is fixed and is not
            ' tied to MASK.SignalFrequency.
            If id < 0 Or id > 300 Then
                InitialDeviationTextBox.Text = ""
                MsgBox("Number >=0 and =<300 expected!", , MASK.Msg)
            Else
                MASK.InitialDeviation = id
                InitialDeviationTextBox.Text = DalroLix.CheckForComas(InitialDeviationTextBox.Text)
            End If
        Catch
            InitialDeviationTextBox.Text = ""
        End Try
    End Sub

    Private Sub NBCentreFrequencyTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles NBCentreFrequencyTextBox.MouseLeave
        Dim cf As Double
        HelpLabel.Text = ""
        Try
            cf = Convert.ToDouble(DalroLix.CheckForComas(NBCentreFrequencyTextBox.Text))
            ' The upper bound is one below half of MASK.SamplingRate; at 44100 Hz, for example,
            ' the largest centre frequency accepted is 22049 Hz. The lower bound of 20 is
            ' inclusive.
            If cf < 20 Or cf > MASK.SamplingRate / 2 - 1 Then
                NBCentreFrequencyTextBox.Text = "  "
                MsgBox("Number (>20 and <" + Convert.ToString(MASK.SamplingRate / 2 - 1) + " expected!", , MASK.Msg)
            Else
                ' BandwidthTextBox_MouseLeave tests the band edges against this stored value.
                ' Changing the centre later does not re-check a bandwidth that is already stored.
                MASK.NBCentreFrequency = cf
                NBCentreFrequencyTextBox.Text = DalroLix.CheckForComas(NBCentreFrequencyTextBox.Text)
            End If
        Catch
            NBCentreFrequencyTextBox.Text = ""
        End Try
        NBCentreFrequencyTextBox.ReadOnly = True
    End Sub

    Private Sub NBCentreFrequencyTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles NBCentreFrequencyTextBox.MouseHover
        HelpLabel.Text = "Enter centre frequency of the noiseband,"
        NBCentreFrequencyTextBox.ReadOnly = False
    End Sub

    ''' <summary>
    ''' Validates the bandwidth against the stored centre frequency, then re-derives whichever of
    ''' noise level or spectrum level the user did not type, and finally checks the resulting
    ''' overall level against MASK.MaxLevelForNoise. errorFlag is reused as a scratch Boolean for
    ''' each of these tests.
    ''' </summary>
    Private Sub BandwidthTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles NBBandwidthTextBox.MouseLeave
        Dim bw, lsl As Double
        Dim errorFlag As Boolean
        HelpLabel.Text = ""

        Try
            bw = Convert.ToDouble(DalroLix.CheckForComas(NBBandwidthTextBox.Text))
            ' The band must have positive width, and both edges (centre ± bw/2) must lie between 1
            ' Hz and one below half the sampling rate. With MASK.NBCentreFrequency = 1000, bw =
            ' 500 gives 750 to 1250 Hz and passes, while bw = 2000 gives a lower edge of 0 Hz and
            ' fails.
            errorFlag = bw <= 0 Or bw > MASK.SamplingRate / 2 - 1 Or
                                   (MASK.NBCentreFrequency + 0.5 * bw > MASK.SamplingRate / 2 - 1 Or
                                    MASK.NBCentreFrequency - 0.5 * bw < 1)
            If errorFlag Then
                NBBandwidthTextBox.Text = "  "
                MsgBox("The highest frequency in the band is higher than half of sampling rate," +
                        vbCrLf +
                        "or the lowest one is less than 1 Hz!!!", , MASK.Msg)
            Else
                MASK.NBBandwidth = bw
                NBBandwidthTextBox.Text = DalroLix.CheckForComas(NBBandwidthTextBox.Text)
            End If
        Catch
            NBBandwidthTextBox.Text = ""
        End Try
        ' The pair is recomputed only when both level boxes hold text, because the bandwidth
        ' changes the conversion between overall and spectrum level. If the bandwidth was rejected
        ' above, MASK.NBBandwidth still holds its earlier value, and that value is used here.
        errorFlag = (NoiseLevelTextBox.Text <> "") And (PSDTextBox.Text <> "")
        If errorFlag Then
            MASK.NoiseLevel = Convert.ToDouble(NoiseLevelTextBox.Text)
            MASK.PSDofNoise = Convert.ToDouble(PSDTextBox.Text)
            ' Mode 0 takes the overall level as input, so the spectrum level is level −
            ' 10·log10(bw), rounded to 0.1 dB. For example, 70 dB over 100 Hz gives 50 dB/Hz.
            errorFlag = NoiseLevelTypeComboBox.SelectedIndex = 0
            If errorFlag Then
                MASK.PSDofNoise = Math.Round(MASK.NoiseLevel - 10 * Log10(MASK.NBBandwidth), 1)
                PSDTextBox.Text = Convert.ToString(MASK.PSDofNoise)
            End If
            ' Mode 1 takes the spectrum level as input, so the overall level is PSD +
            ' 10·log10(bw). For example, 40 dB/Hz over 1000 Hz gives 70 dB.
            errorFlag = NoiseLevelTypeComboBox.SelectedIndex = 1
            If errorFlag Then
                MASK.NoiseLevel = Math.Round(MASK.PSDofNoise + 10 * Log10(MASK.NBBandwidth), 1)
                NoiseLevelTextBox.Text = Convert.ToString(MASK.NoiseLevel)
            End If
        End If

        ''Check that NoiseLevel < the limit
        errorFlag = MASK.NBBandwidth <> 0 And (NoiseLevelTextBox.Text <> "") And
                    (PSDTextBox.Text <> "")
        ' A wider band raises the overall level for a fixed spectrum level, so the total is
        ' checked against MASK.MaxLevelForNoise again here. When the limit is exceeded, only the
        ' bandwidth box is cleared; MASK.NBBandwidth and MASK.NoiseLevel keep the values stored
        ' above.
        If errorFlag Then
            lsl = MASK.NoiseLevel
            errorFlag = lsl > MASK.MaxLevelForNoise
            If errorFlag Then
                NBBandwidthTextBox.Text = ""
                MsgBox("It seems that for a given spectrum level the bandwidth is too broad." +
                        vbCrLf +
                        "The total masker level exceeded its max value of " +
                        MASK.MaxLevelForNoise.ToString + " dB SPL.", , MASK.Msg)
            End If
        End If

        NBBandwidthTextBox.ReadOnly = True
    End Sub

    Private Sub NBBandwidthTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles NBBandwidthTextBox.MouseHover
        HelpLabel.Text = "Enter bandwidth of the noiseband in Hertz,"
        NBBandwidthTextBox.ReadOnly = False
    End Sub

    Private Sub MaskingTypeComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MaskingTypeComboBox.SelectedIndexChanged
        ' Index 0 fixes the masker and varies the signal, so the signal is labelled as a starting
        ' level; index 1 fixes the signal and varies the noise. The noise label moves from x 107
        ' to x 60 as its caption becomes longer.
        If MaskingTypeComboBox.SelectedIndex = 0 Then
            MASK.MaskingType = "Fixed M"
            SignalLevelLabel.Text = "Starting signal level:"
            TotalNoiseLevelLabel.Text = "Noise level:"
            TotalNoiseLevelLabel.Location = New Point(107, 99)
        End If
        If MaskingTypeComboBox.SelectedIndex = 1 Then
            MASK.MaskingType = "Fixed S"
            SignalLevelLabel.Text = "Signal level:"
            TotalNoiseLevelLabel.Text = "Starting noise level:"
            TotalNoiseLevelLabel.Location = New Point(60, 99)
        End If
    End Sub

    Private Sub RiseDecayTimesTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles RiseDecayTimesTextBox.MouseHover
        HelpLabel.Text = "Enter the rise/decay time of the masker in milliseconds."
        RiseDecayTimesTextBox.ReadOnly = False
    End Sub

    Private Sub RiseDecayTimesTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles RiseDecayTimesTextBox.MouseLeave
        Dim md, dt As Double

        ' The outer Try covers parsing the masker duration. If that fails, the inner block is
        ' skipped and control goes straight to the outer Catch.
        Try
            md = Convert.ToDouble(DalroLix.CheckForComas(MaskerDurationTextBox.Text))
            ' HelpLabel is cleared only after the duration parses, so with no valid duration the
            ' rise/decay help text stays on screen.
            HelpLabel.Text = ""
            Try
                dt = Convert.ToDouble(DalroLix.CheckForComas(RiseDecayTimesTextBox.Text))
                ' The rise and decay ramps together must fit in the masker, so 2·dt may not exceed
                ' the duration, and dt is capped at 50 ms; with a 60 ms masker the limit is 30 ms.
                ' The message rounds the half-duration down with Int, so for a 75 ms masker it
                ' shows 37, yet 37.5 is still accepted.
                If dt < 0 Or dt > 50 Or 2 * dt > md Then
                    MsgBox("Number (>0 and =<  " & Math.Min(50, Int(md / 2)) & ") ms expected!", , )
                    RiseDecayTimesTextBox.Text = ""
                Else
                    MASK.RiseDecayTime = dt
                    RiseDecayTimesTextBox.Text = DalroLix.CheckForComas(RiseDecayTimesTextBox.Text)
                End If
            Catch
                RiseDecayTimesTextBox.Text = ""
            End Try
        Catch
            ' A message appears only when the duration box is empty and a rise/decay time was
            ' typed. Any other duration text that fails to convert leaves the rise/decay box as it
            ' is.
            If MaskerDurationTextBox.Text = "" And RiseDecayTimesTextBox.Text <> "" Then
                MsgBox("Enter the masker duration first!", , )
                RiseDecayTimesTextBox.Text = ""
            End If
        End Try
        RiseDecayTimesTextBox.ReadOnly = True
    End Sub


    Private Sub MaskingTypeComboBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaskingTypeComboBox.MouseHover
        HelpLabel.Text = "Fixed M = Fixed masker level," & vbCrLf &
                         "Fixed S = Fixed signal level."
    End Sub

    Private Sub MaskingTypeComboBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaskingTypeComboBox.MouseLeave
        HelpLabel.Text = ""
    End Sub

    ''' <summary>
    ''' Switching the level mode clears both level boxes, because a pair derived under the other
    ''' mode no longer matches. It then locks the box that becomes derived: PSD in mode 0, overall
    ''' level in mode 1.
    ''' </summary>
    Private Sub NoiseLevelTypeComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NoiseLevelTypeComboBox.SelectedIndexChanged
        PSDTextBox.Text = ""
        NoiseLevelTextBox.Text = ""
        If NoiseLevelTypeComboBox.SelectedIndex = 0 Then PSDTextBox.ReadOnly = True
        If NoiseLevelTypeComboBox.SelectedIndex = 1 Then NoiseLevelTextBox.ReadOnly = True
    End Sub

    Private Sub NoiseLevelTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles NoiseLevelTextBox.MouseHover
        ' Only the box that is the input for the current mode can be unlocked. In mode 1 the
        ' overall level is filled in by PSDTextBox_MouseLeave instead.
        If NoiseLevelTypeComboBox.SelectedIndex = 0 Then
            HelpLabel.Text = "Enter the overall level of the noise band" & vbCrLf &
                             "in dB SPL. The corresponding spectrum level" & vbCrLf &
                             "is displayed in the next box."
            NoiseLevelTextBox.ReadOnly = False
            PSDTextBox.ReadOnly = True
        Else
            HelpLabel.Text = "The noise level box is Read Only now. "

            NoiseLevelTextBox.ReadOnly = True
        End If
    End Sub

    Private Sub NoiseLevelTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles NoiseLevelTextBox.MouseLeave
        Dim lsl As Double
        HelpLabel.Text = ""
        ' When the mode is not 0 this box holds a derived value, so the handler only re-locks it.
        If NoiseLevelTypeComboBox.SelectedIndex = 0 Then
            Try
                lsl = Convert.ToDouble(DalroLix.CheckForComas(NoiseLevelTextBox.Text))
                ' Only an upper bound is enforced, so any value at or below MASK.MaxLevelForNoise
                ' is accepted, including negative ones.
                If lsl > MASK.MaxLevelForNoise Then
                    NoiseLevelTextBox.Text = ""
                    MsgBox("Number less than " + MASK.MaxLevelForNoise.ToString + " expected!", , MASK.Msg)
                Else
                    MASK.NoiseLevel = lsl
                    NoiseLevelTextBox.Text = DalroLix.CheckForComas(NoiseLevelTextBox.Text)
                    ' The spectrum level is derived only when both level and bandwidth are
                    ' non-zero, so Log10 never receives a zero bandwidth. For example, 60 dB over
                    ' 200 Hz gives 60 − 23.01 = 36.99, stored as 37.
                    If MASK.NoiseLevel <> 0 And MASK.NBBandwidth <> 0 Then
                        MASK.PSDofNoise = Math.Round(MASK.NoiseLevel - 10 * Log10(MASK.NBBandwidth), 1)
                        PSDTextBox.Text = Convert.ToString(MASK.PSDofNoise)
                    End If
                End If
            Catch
                NoiseLevelTextBox.Text = ""
            End Try
        End If
        NoiseLevelTextBox.ReadOnly = True
    End Sub

    Private Sub PSDTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PSDTextBox.MouseLeave
        Dim lsl As Double
        Dim slope, PSDlimit, PSD As Double
        HelpLabel.Text = ""
        ' Active only in mode 1, where the spectrum level is the input and the overall level is
        ' derived from it.
        If NoiseLevelTypeComboBox.SelectedIndex = 1 Then
            Try
                PSD = Convert.ToDouble(DalroLix.CheckForComas(PSDTextBox.Text))
                ' Without a positive stored bandwidth no overall level can be computed, so the
                ' overall box is emptied and the typed spectrum level remains only as text.
                If MASK.NBBandwidth > 0 Then
                    slope = Math.Round(PSD + 10 * Log10(MASK.NBBandwidth), 1)
                    ' The limit is the spectrum level whose overall level would equal
                    ' MASK.MaxLevelForNoise at this bandwidth. For example, with a maximum of 90
                    ' dB and a 1000 Hz band it is 60 dB/Hz.
                    PSDlimit = Math.Round(MASK.MaxLevelForNoise - 10 * Log10(MASK.NBBandwidth), 1)
                    ' lsl keeps its default of 0 in this method, so the second test rejects any
                    ' negative spectrum level.
                    If PSD > PSDlimit Or PSD < lsl Then
                        PSDTextBox.Text = ""
                        NoiseLevelTextBox.Text = ""
                        MsgBox("For Spectrum level, number less than " + PSDlimit.ToString + " dB/Hz expected!", , MASK.Msg)
                    Else
                        ' Both boxes are rewritten from the stored numbers, so the display shows
                        ' exactly the values kept in MASK.
                        MASK.PSDofNoise = PSD
                        MASK.NoiseLevel = Math.Round(MASK.PSDofNoise + 10 * Log10(MASK.NBBandwidth), 1)
                        NoiseLevelTextBox.Text = MASK.NoiseLevel.ToString
                        PSDTextBox.Text = MASK.PSDofNoise.ToString
                    End If
                Else
                    NoiseLevelTextBox.Text = ""
                End If
            Catch
                NoiseLevelTextBox.Text = ""
                PSDTextBox.Text = ""
            End Try
        End If
        PSDTextBox.ReadOnly = True
    End Sub

    Private Sub PSDTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles PSDTextBox.MouseHover
        If NoiseLevelTypeComboBox.SelectedIndex = 1 Then
            HelpLabel.Text = "Enter the spectrum level of the noise." & vbCrLf &
                             "The noise level will be calculated" & vbCrLf &
                             "based on its value and bandwidth."
            NoiseLevelTextBox.ReadOnly = True
            PSDTextBox.ReadOnly = False
        Else
            NoiseLevelTextBox.ReadOnly = True
            HelpLabel.Text = "The spectrum level of Noiseband box is Read Only now."
        End If
    End Sub
    Private Sub EarTextBox_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles EarTextBox.MouseClick

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Shows MASK again and closes this form, which raises FormClosed and resets
        ' MASK.TrialSetupPresent, then re-enables BMLDMenuItem on MASK.
        MASK.Show()
        Me.Close()
        MASK.BMLDMenuItem.Enabled = True
    End Sub

    Private Sub SubjectTextBox_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SubjectTextBox.MouseClick

    End Sub

    Private Sub NBCentreFrequencyTextBox_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NBCentreFrequencyTextBox.MouseClick

    End Sub

    Private Sub NBBandwidthTextBox_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NBBandwidthTextBox.MouseClick

    End Sub


    Private Sub NoiseLevelTextBox_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NoiseLevelTextBox.MouseClick

    End Sub

    Private Sub PSDTextBox_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PSDTextBox.MouseClick

    End Sub

    Private Sub ISITextBox_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ISITextBox.MouseClick

    End Sub

    Private Sub RLRTextBox_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles RLRTextBox.MouseClick

    End Sub

    Private Sub RiseDecayTimesTextBox_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles RiseDecayTimesTextBox.MouseClick

    End Sub
    ''' <summary>
    ''' Maps the list position to a run of 8, 10 or 12 turnpoints; any other index leaves
    ''' MASK.TotalNofTurnpoints unchanged.
    ''' </summary>
    Private Sub NoOfTurnpointsComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NoOfTurnpointsComboBox.SelectedIndexChanged

        If NoOfTurnpointsComboBox.SelectedIndex = 0 Then MASK.TotalNofTurnpoints = 8
        If NoOfTurnpointsComboBox.SelectedIndex = 1 Then MASK.TotalNofTurnpoints = 10
        If NoOfTurnpointsComboBox.SelectedIndex = 2 Then MASK.TotalNofTurnpoints = 12

    End Sub
    Private Sub NoOfTurnpointsComboBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles NoOfTurnpointsComboBox.MouseLeave
        HelpLabel.Text = ""
    End Sub

    Private Sub NoOfTurnpointsComboBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles NoOfTurnpointsComboBox.MouseHover
        HelpLabel.Text = "Choose the number of turnpoints needed for termination" & vbCrLf &
                         "of a run. For 8, 10 or 12 turnpoints, the final threshold " & vbCrLf &
                         "is based on the mean level at the last 6, 8 or 8 turnpoints" & vbCrLf &
                         "respectively."
        ' Also restores HelpLabel's normal text colour; no other handler in this file sets
        ' ForeColor.
        HelpLabel.ForeColor = System.Drawing.SystemColors.ControlText
    End Sub

    ''' <summary>
    ''' Shows the marker for the current turnpoint, MASK.TurnpointNumber, in a single row at y =
    ''' 580. Markers are placed here but never hidden, so successive calls build up one marker per
    ''' turnpoint reached until GapGreenSliderOff clears the row.
    ''' </summary>
    Sub GapGreenSlider()
        Dim lm As Integer
        Dim NewPosition As Point
        NewPosition.Y = 580
        Dim SliderSize As Size
        SliderSize.Height = 10
        ' Marker width shrinks as the run gets longer so that the row stays compact. The last
        ' marker ends at x 691 for 8 turnpoints (8 + 7·86 + 81), at 693 for 10 (8 + 9·69 + 64) and
        ' at 639 for 12 (8 + 11·53 + 48). For any other total the width stays 0.
        If MASK.TotalNofTurnpoints = 8 Then SliderSize.Width = 81
        If MASK.TotalNofTurnpoints = 10 Then SliderSize.Width = 64
        If MASK.TotalNofTurnpoints = 12 Then SliderSize.Width = 48

        ' lm is the left margin. Each marker sits its own width plus a 5-pixel gap to the right of
        ' the previous one, so X = 8 + (width + 5)·(n − 1).
        lm = 8
        ' Only the button whose number equals MASK.TurnpointNumber is changed, so a value outside
        ' 1 to 12 changes nothing.
        If MASK.TurnpointNumber = 1 Then
            NewPosition.X = lm + (SliderSize.Width + 5) * (MASK.TurnpointNumber - 1)
            MButton1.Size = SliderSize
            MButton1.Location = NewPosition
            MButton1.Visible = True
            ' Refresh paints the marker at once instead of waiting for the next paint message.
            MButton1.Refresh()
        End If
        If MASK.TurnpointNumber = 2 Then
            NewPosition.X = lm + (SliderSize.Width + 5) * (MASK.TurnpointNumber - 1)
            MButton2.Size = SliderSize
            MButton2.Location = NewPosition
            MButton2.Visible = True
            MButton2.Refresh()
        End If
        If MASK.TurnpointNumber = 3 Then
            NewPosition.X = lm + (SliderSize.Width + 5) * (MASK.TurnpointNumber - 1)
            MButton3.Size = SliderSize
            MButton3.Location = NewPosition
            MButton3.Visible = True
            MButton3.Refresh()
        End If
        If MASK.TurnpointNumber = 4 Then
            NewPosition.X = lm + (SliderSize.Width + 5) * (MASK.TurnpointNumber - 1)
            MButton4.Size = SliderSize
            MButton4.Location = NewPosition
            MButton4.Visible = True
            MButton4.Refresh()
        End If
        If MASK.TurnpointNumber = 5 Then
            NewPosition.X = lm + (SliderSize.Width + 5) * (MASK.TurnpointNumber - 1)
            MButton5.Size = SliderSize
            MButton5.Location = NewPosition
            MButton5.Visible = True
            MButton5.Refresh()
        End If
        If MASK.TurnpointNumber = 6 Then
            NewPosition.X = lm + (SliderSize.Width + 5) * (MASK.TurnpointNumber - 1)
            MButton6.Size = SliderSize
            MButton6.Location = NewPosition
            MButton6.Visible = True
            MButton6.Refresh()
        End If
        If MASK.TurnpointNumber = 7 Then
            NewPosition.X = lm + (SliderSize.Width + 5) * (MASK.TurnpointNumber - 1)
            MButton7.Size = SliderSize
            MButton7.Location = NewPosition
            MButton7.Visible = True
            MButton7.Refresh()
        End If
        If MASK.TurnpointNumber = 8 Then
            NewPosition.X = lm + (SliderSize.Width + 5) * (MASK.TurnpointNumber - 1)
            MButton8.Size = SliderSize
            MButton8.Location = NewPosition
            MButton8.Visible = True
            MButton8.Refresh()
        End If
        If MASK.TurnpointNumber = 9 Then
            NewPosition.X = lm + (SliderSize.Width + 5) * (MASK.TurnpointNumber - 1)
            MButton9.Size = SliderSize
            MButton9.Location = NewPosition
            MButton9.Visible = True
            MButton9.Refresh()
        End If
        If MASK.TurnpointNumber = 10 Then
            NewPosition.X = lm + (SliderSize.Width + 5) * (MASK.TurnpointNumber - 1)
            MButton10.Size = SliderSize
            MButton10.Location = NewPosition
            MButton10.Visible = True
            MButton10.Refresh()
        End If
        If MASK.TurnpointNumber = 11 Then
            NewPosition.X = lm + (SliderSize.Width + 5) * (MASK.TurnpointNumber - 1)
            MButton11.Size = SliderSize
            MButton11.Location = NewPosition
            MButton11.Visible = True
            MButton11.Refresh()
        End If
        If MASK.TurnpointNumber = 12 Then
            NewPosition.X = lm + (SliderSize.Width + 5) * (MASK.TurnpointNumber - 1)
            MButton12.Size = SliderSize
            MButton12.Location = NewPosition
            MButton12.Visible = True
            MButton12.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Hides all twelve markers, so the next calls to GapGreenSlider start again from an empty row.
    ''' </summary>
    Sub GapGreenSliderOff()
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

    Private Sub NoOfTurnpointsLabel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NoOfTurnpointsLabel.Click

    End Sub
End Class
