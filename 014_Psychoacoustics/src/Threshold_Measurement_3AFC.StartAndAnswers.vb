' Runs the start, answer and quit steps of a forced-choice tone threshold test on a Windows form.
' Loading fills the form with subject, ear, frequency and combo-box defaults. Start prepares the
' system mixer for the detected Windows version, validates and saves the input settings, lays out
' two or three interval buttons with matching instructions, and presents the first trial. Each
' interval button stores the chosen interval in Response, optionally flashes green or red against
' ThSignalInterval, then hands control to ThreeInitials during the three initial trials and to
' MAIN after them. Quit passes Threshold and the turnpoint count back to the main form.
Option Strict Off
Option Explicit On

Imports System
Imports System.Math
Imports Microsoft.DirectX.DirectSound
Partial Public Class Threshold_Measurement_3AFC
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region ' Windows Form Designer generated code 


#Region " Variable definitions " '=======================================================================

    Public ToneFrequency As String ' Normally i've declared this as a Double in other parts
    'of the GUI where it gets used. It works more easily if I simply keep
    'this as a string.
    Public Signal() As Double
    ''' <summary>
    ''' Interval the listener clicked: 1, 2 or 3, set by the matching interval button handler just
    ''' before the next trial routine runs.
    ''' </summary>
    Public Response As Integer

    ''' <summary>
    ''' Interval that held the tone on the current trial; each button handler compares it with its
    ''' own number to choose green or red feedback.
    ''' </summary>
    Public ThSignalInterval As Integer
    ''' <summary>
    ''' Reset to 0 each time Start is pressed.
    ''' </summary>
    Public ThTrialNumber As Integer
    ''' <summary>
    ''' Shared across every instance of the form. Start writes it back into the turnpoints combo box
    ''' and sizes ThTurnpoints from it, so it must hold the intended count before Start runs.
    ''' </summary>
    Public Shared ThTotalNofTurnpoints As Integer
    Public Threshold As Double
    ''' <summary>
    ''' Set True by any edit of InitialLevelTextBox and cleared on load, so it records whether the
    ''' listener or operator touched the initial level since the form opened.
    ''' </summary>
    Public InitialLevelTextBoxTextChanged As Boolean
    ''' <summary>
    ''' Compared only with "2AFC" and "3AFC" in Start; each of those values selects its own button
    ''' layout and interval count.
    ''' </summary>
    Public ThMethod As String

    ''' <summary>
    ''' Number of intervals per trial: 2 for "2AFC" and 3 for "3AFC", set in Start before the first
    ''' trial.
    ''' </summary>
    Public NumberOfIntervainInTrial As Integer

#End Region ' Variable definitions 
#Region " keyboard "

    ''' <summary>
    ''' Both keyboard flags are cleared when the form quits.
    ''' </summary>
    Private KeyboardButtonPressed As Boolean
    Private KeyboardActive As Boolean

#End Region ' keyboard 


#Region " Threshold Method "

    '-- THRESHOLD --
    Public Shared HeadphoneLevelCorrection As Double


#End Region   ' Threshold Method

    ''' <summary>
    ''' Sets up the form before first display: subject and ear come from the main form, the tone
    ''' lasts 0.5 s (500 ms), and each combo box defaults to its first item. The keyboard panel is
    ''' hidden until Start. The control group moves to X = 160 and keeps its current Y. The form
    ''' stays TopMost so it remains above other windows during the test.
    ''' </summary>
    Private Sub Threshold_Measurement_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim groupLocation As System.Drawing.Point
        Dim numlockPath As String

        ThSubjectTextBox.Text = PSYCHOACOUSTICS_Main.Subject
        ThEarTextBox.Text = PSYCHOACOUSTICS_Main.Ear
        FrequencyTextBox.Text = Convert.ToString(ToneFrequency)
        TimingGroupBox.Visible = False
        TimingGroupBox.Visible = True
        AbsThSignalDuration = 0.5
        AbsThSignalDuration_MS = AbsThSignalDuration * 1000
        MethodDecisonRoleComboBox.Text = CStr(MethodDecisonRoleComboBox.Items(0))
        ThTotalNumberOfTurnpointsComboBox.Text = CStr(ThTotalNumberOfTurnpointsComboBox.Items(0))
        FeedbackComboBox.Text = CStr(FeedbackComboBox.Items(0))
        ThSubjectTextBox.Text = PSYCHOACOUSTICS_Main.Subject
        ThEarTextBox.Text = PSYCHOACOUSTICS_Main.Ear
        InitialLevelTextBoxTextChanged = False
        ThresholdDescriptionLabel.Visible = False
        KBD.Visible = False
        groupLocation.X = 160
        groupLocation.Y = ControlGroupBox.Top
        ControlGroupBox.Location = groupLocation
        numlockPath = PSYCHOACOUSTICS_Main.ApplicationRootDirectory & "\numlock.exe"
        ' Runs the numlock helper from the application folder with the argument "off". Dispose
        ' releases only the process handle, so the form does not wait for the helper to finish.
        System.Diagnostics.Process.Start(numlockPath, "off").Dispose()
        KBD.Visible = False
        CreateInputFile()
        ThresholdDescriptionLabel.Visible = False
        Label3.Visible = False
        ThQuit.Visible = True
        TopMost = True
    End Sub

    ''' <summary>
    ''' Prepares the session and presents the first trial. The starting form is disabled and the
    ''' trial counters are reset first. Three initial trials are set up, and the interval handlers
    ''' count them down. The mixer is then readied for the detected OS. Only when validation passes,
    ''' the data is saved and the mixer is ready do the settings lock and the first trial start.
    ''' </summary>
    Private Sub StartButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartButton.Click
        ' The correction depends on the tone frequency. An empty or refused frequency box leaves
        ' ToneFrequency empty, which Val reads as 0; the validation below then refuses the box.
        HeadphoneLevelCorrection = My.Forms.ExtraFunctions.HeadPhoneToneCorrection(Val(ToneFrequency))
        ' The starting form is disabled here. ThQuit_Click re-enables it when the form quits.
        My.Forms.PSYCHOACOUSTICS_Main.DisableStartingForm()
        ThTrialNumber = 0
        ' ThInitialTrialsLeft counts down once per response. With 3, the first two answers lead to
        ' ThreeInitials and the third leads to MAIN.
        ThInitialTrials = 3
        ThInitialTrialsLeft = ThInitialTrials
        ThTurnpointNumber = 0
        ThGreenSliderOff()
        Dim controlSize As System.Drawing.Size
        Dim kbdLocation As System.Drawing.Point
        Dim mixer As GetMixerReady
        Dim mixerReady As Boolean
        Dim stopLocation As System.Drawing.Point
        stopLocation.X = 255
        stopLocation.Y = 17
        StopButton.Location = stopLocation
        StopButton.Visible = True
        kbdLocation.X = 7
        kbdLocation.Y = 17
        KBD.Location = kbdLocation
        KBD.Visible = True
        KBD.BringToFront()
        controlSize = New System.Drawing.Size
        controlSize.Width = 340
        controlSize.Height = 50
        ControlGroupBox.Size = controlSize
        mixer = New GetMixerReady
        Dim firstLocation, secondLocation, thirdLocation, overLocation As System.Drawing.Point
        Dim numlockPath As String

        ' mixerReady starts False. An OS name outside both lists leaves it False, and after a
        ' successful save that sends the form to Hide and Application.Exit.
        If PSYCHOACOUSTICS_Main.OSName = "WINXP" Or PSYCHOACOUSTICS_Main.OSName = "WIN2000" Then
            If (PSYCHOACOUSTICS_Main.OSName = "WINXP" Or PSYCHOACOUSTICS_Main.OSName = "WIN2000") And mixer.SetMixerForExperiment() Then
                mixerReady = True
            Else
                mixerReady = False
            End If
        End If

        ' On the newer Windows versions the limited volume restore runs whether or not the mixer
        ' setup succeeded.
        If PSYCHOACOUSTICS_Main.OSName = "WIN7" Or PSYCHOACOUSTICS_Main.OSName = "WIN-VISTA" Or PSYCHOACOUSTICS_Main.OSName = "WIN8.1" Or PSYCHOACOUSTICS_Main.OSName = "WINDOWS 8" Or PSYCHOACOUSTICS_Main.OSName = "WINDOWS 10" Or PSYCHOACOUSTICS_Main.OSName = "WINDOWS 11" Then
            If (PSYCHOACOUSTICS_Main.OSName = "WIN7" Or PSYCHOACOUSTICS_Main.OSName = "WIN-VISTA" Or PSYCHOACOUSTICS_Main.OSName = "WIN8.1" Or PSYCHOACOUSTICS_Main.OSName = "WINDOWS 8" Or PSYCHOACOUSTICS_Main.OSName = "WINDOWS 10" Or PSYCHOACOUSTICS_Main.OSName = "WINDOWS 11") And My.Forms.Win7Mixer.SetWin7MixerForExperiment() Then
                mixerReady = True
            Else
                mixerReady = False
            End If
            My.Forms.PSYCHOACOUSTICS_Main.RestoreVolumeSettings_LimitedForWin7()
        End If

        ' When validation fails, nothing else here runs. The mixer has already been set and the
        ' starting form stays disabled.
        If AbsThInputDataValidation() Then
            SaveInputDataThresholdMeasurement()
            If PSYCHOACOUSTICS_Main.DataHasBeenSaved Then
                If mixerReady Then
                    ' The 2AFC layout shows two buttons and hides the third. The third button is
                    ' still positioned, so the layout stays consistent if the method changes
                    ' later.
                    If ThMethod = "2AFC" Then
                        NumberOfIntervainInTrial = 2
                        overLocation.X = 177
                        overLocation.Y = 358
                        ThOverButton.Location = overLocation
                        firstLocation.X = 188
                        firstLocation.Y = 353
                        FirstIntervalButton.Location = firstLocation
                        FirstIntervalButton.Visible = True
                        FirstIntervalButton.Refresh()
                        secondLocation.X = 344
                        secondLocation.Y = 353
                        SecondIntervalButton.Location = secondLocation
                        SecondIntervalButton.Visible = True
                        SecondIntervalButton.Refresh()
                        thirdLocation.X = 515
                        thirdLocation.Y = 353
                        ThirdIntervalButton.Location = thirdLocation
                        ThirdIntervalButton.Visible = False
                        RichTextBox1.Text = "On each trial, there will be two possible time intervals in which a sound may occur.  The" & vbCrLf & _
                            "two intervals will be indicated by lighting up, in succession, the two boxes marked '1' and" & vbCrLf & _
                            "'2'. Your task is to decide whether the sound occurred in interval 1 or interval 2, by using" & vbCrLf & _
                            "the mouse to 'click' on the corresponding box.  If your response is correct, the box will" & vbCrLf & _
                            "flash green briefly.  If your response is wrong, the box will flash red briefly.  After a short" & vbCrLf & _
                            "delay, the next trial will start.  The sound will become very hard to hear after a while." & vbCrLf & _
                            "Please always make a response, even if you think that you are guessing."
                    End If
                    ' The 3AFC layout shows all three buttons at 156-pixel spacing (97, 253, 409)
                    ' and shows the three-interval instructions.
                    If ThMethod = "3AFC" Then
                        NumberOfIntervainInTrial = 3
                        overLocation.X = 30
                        overLocation.Y = 40
                        ThOverButton.Location = overLocation
                        firstLocation.X = 97
                        firstLocation.Y = 353
                        FirstIntervalButton.Location = firstLocation
                        FirstIntervalButton.Visible = True
                        FirstIntervalButton.Refresh()
                        secondLocation.X = 253
                        secondLocation.Y = 353
                        SecondIntervalButton.Location = secondLocation
                        SecondIntervalButton.Visible = True
                        SecondIntervalButton.Refresh()
                        thirdLocation.X = 409
                        thirdLocation.Y = 353
                        ThirdIntervalButton.Location = thirdLocation
                        ThirdIntervalButton.Visible = True
                        ThirdIntervalButton.Refresh()
                        RichTextBox1.Text = "On each trial, there will be three possible time intervals in which a sound may occur. The" & vbCrLf & _
                            "three intervals will be indicated by lighting up, in succession, the three boxes marked '1'," & vbCrLf & _
                            "'2' and '3'. Your task is to decide whether the sound occurred in interval 1, interval 2 or " & vbCrLf & _
                            "interval 3 using the mouse to 'click' on the corresponding box. If your response is correct," & vbCrLf & _
                            "the box will flash green. If your response is wrong, the box will flash red. After a short" & vbCrLf & _
                            "delay, the next trial will start.  The sound will become very hard to hear after a while." & vbCrLf & _
                            "Please always make a response, even if you think that you are guessing."
                    End If
                    ' Locks every setting control for the whole run so the saved input data cannot
                    ' drift from what the trials use.
                    MethodDecisonRoleComboBox.Enabled = False
                    ThTotalNumberOfTurnpointsComboBox.Enabled = False
                    FeedbackComboBox.Enabled = False
                    StartButton.Visible = False
                    FrequencyTextBox.Enabled = False
                    InitialLevelTextBox.Enabled = False
                    ThEarTextBox.Enabled = False
                    ThSubjectTextBox.Enabled = False
                    TimingGroupBox.Enabled = False
                    StopButton.Visible = True
                    LoadInputThButton.Visible = False
                    SaveInThDataButton.Visible = False
                    ' Writes the shared turnpoint count back to the combo box, so the displayed
                    ' value matches the one that sizes the array.
                    ThTotalNumberOfTurnpointsComboBox.Text = ThTotalNofTurnpoints.ToString()
                    ' ReDim takes an upper bound, so ThTurnpoints gets ThTotalNofTurnpoints + 1
                    ' slots, indexed 0 to N.
                    ReDim ThTurnpoints(ThTotalNofTurnpoints)
                    numlockPath = PSYCHOACOUSTICS_Main.ApplicationRootDirectory & "\numlock.exe"
                    System.Diagnostics.Process.Start(numlockPath, "off").Dispose()
                    Me.Refresh()
                    ' ThreeInitials presents the first trial. Every later trial is started from an
                    ' interval button handler.
                    ThreeInitials()
                Else
                    Me.Hide()
                    Application.Exit()
                End If
            Else
                ' Not saved: the form stays open so the operator can try again.
                Me.Show()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Ends the measurement and returns the result. Threshold is copied to the main form before
    ''' Close. Powrot then receives the threshold, the run flag and the turnpoint count, and the
    ''' starting form disabled in Start is re-enabled last.
    ''' </summary>
    Public Sub ThQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ThQuit.Click
        Dim numlockPath As String = PSYCHOACOUSTICS_Main.ApplicationRootDirectory & "\numlock.exe"
        System.Diagnostics.Process.Start(numlockPath, "off").Dispose()
        KeyboardButtonPressed = False
        KeyboardActive = False
        My.Forms.PSYCHOACOUSTICS_Main.Threshold = Threshold
        My.Forms.PSYCHOACOUSTICS_Main.ThresholdWasRun = True
        Close()
        My.Forms.PSYCHOACOUSTICS_Main.Powrot(Threshold, My.Forms.PSYCHOACOUSTICS_Main.ThresholdWasRun, ThTurnpointNumber)
        PSYCHOACOUSTICS_Main.ThresholdMeasurementPresent = True
        My.Forms.PSYCHOACOUSTICS_Main.EnableStartingForm()
    End Sub

    ''' <summary>
    ''' Any change, including one made in code, sets the flag. Load clears it after the form is
    ''' filled.
    ''' </summary>
    Private Sub InitialLevelTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InitialLevelTextBox.TextChanged
        InitialLevelTextBoxTextChanged = True
    End Sub

    ''' <summary>
    ''' Builds one tone buffer at the requested level in dB and stores it in the Signal field as
    ''' well as returning it. Sample 0 stays 0 because the loop starts at 1. At a 44100 Hz rate and
    ''' 0.5 s, ReDim(22050) gives 22051 samples. The ramp length passed on is Int(2 × THRamp ×
    ''' SamplingRate) samples.
    ''' </summary>
    Private Function SigGen(ByVal XXXSignalLevel As Object) As Double()
        ReDim Signal(CInt(Int(PSYCHOACOUSTICS_Main.SamplingRate * AbsThSignalDuration)))
        Dim sampleIndex As Integer
        Dim levelCorrection As Object
        ' ToneFrequency is a string and is converted with CDbl on every sample. A non-numeric
        ' value throws here.
        For sampleIndex = 1 To Signal.Length - 1
            Signal(sampleIndex) = Sin(2 * PI * CDbl(ToneFrequency) * sampleIndex / PSYCHOACOUSTICS_Main.SamplingRate)
        Next
        Signal = My.Forms.DalroLix.Hanning(PSYCHOACOUSTICS_Main.SamplingRate, Signal, CInt(Int(2 * THRamp * PSYCHOACOUSTICS_Main.SamplingRate)))
        levelCorrection = My.Forms.ExtraFunctions.HeadPhoneToneCorrection(CDbl(ToneFrequency))
        ' Scales the buffer so its RMS is UZeroDigital × 10^((correction + level)/20). For
        ' example, correction + level = −20 dB gives an RMS of 0.1 × UZeroDigital.
        Signal = My.Forms.DalroLix.Normalize_RMS(Signal, CDbl(PSYCHOACOUSTICS_Main.UZeroDigital * 10 ^ ((levelCorrection + XXXSignalLevel) / 20)))
        Return Signal
    End Function

    ''' <summary>
    ''' Records an answer of interval 1. All three buttons are disabled first so a second click
    ''' cannot count during the feedback and pause. The initial-trial counter goes down on every
    ''' answer and keeps falling below zero after the initial trials, which leaves MAIN as the
    ''' branch taken from then on.
    ''' </summary>
    Private Sub FirstIntervalButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FirstIntervalButton.Click
        FirstIntervalButton.Enabled = False
        SecondIntervalButton.Enabled = False
        ThirdIntervalButton.Enabled = False
        Dim flashCount As Integer
        Dim flashDelay As Integer = 50
        ThInitialTrialsLeft = ThInitialTrialsLeft - 1
        Response = 1
        ' Feedback runs only when the combo box reads exactly "Yes". Each of the three flash
        ' cycles takes about 100 ms, so a flash lasts about 300 ms before the 1.5 s gap.
        If FeedbackComboBox.Text = "Yes" Then
            If ThSignalInterval = 1 Then
                For flashCount = 1 To 3
                    My.Forms.DalroLix.pause(flashDelay)
                    FirstIntervalButton.BackColor = System.Drawing.Color.Lime
                    FirstIntervalButton.Refresh()
                    My.Forms.DalroLix.pause(flashDelay)
                    FirstIntervalButton.BackColor = System.Drawing.Color.LightGray
                    FirstIntervalButton.Refresh()
                Next
            Else
                For flashCount = 1 To 3
                    My.Forms.DalroLix.pause(flashDelay)
                    FirstIntervalButton.BackColor = System.Drawing.Color.Red
                    FirstIntervalButton.Refresh()
                    My.Forms.DalroLix.pause(flashDelay)
                    FirstIntervalButton.BackColor = System.Drawing.Color.LightGray
                    FirstIntervalButton.Refresh()
                Next
            End If
        End If
        My.Forms.DalroLix.pause(1500)
        ' With 3 initial trials, the counter is 2 after the first answer and 1 after the second,
        ' which both lead to ThreeInitials. After the third answer it reaches 0, which leads to
        ' MAIN.
        If ThInitialTrialsLeft > 0 Then
            ThreeInitials()
        Else
            MAIN()
        End If
        ' Moves focus to the control after StopButton in tab order, wrapping around, so the
        ' clicked interval button does not keep focus.
        Me.SelectNextControl(StopButton, True, True, True, True)
    End Sub

    ''' <summary>
    ''' Same sequence as the first-interval handler, with Response = 2 and the check against
    ''' interval 2.
    ''' </summary>
    Private Sub SecondIntervalButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SecondIntervalButton.Click
        FirstIntervalButton.Enabled = False
        SecondIntervalButton.Enabled = False
        ThirdIntervalButton.Enabled = False
        Dim flashCount As Integer
        Dim flashDelay As Integer = 50
        ThInitialTrialsLeft = ThInitialTrialsLeft - 1
        Response = 2
        ' Feedback compares only against interval 2. A correct or wrong answer changes only this
        ' button's colour, and every flash ends on LightGray.
        If FeedbackComboBox.Text = "Yes" Then
            If ThSignalInterval = 2 Then
                For flashCount = 1 To 3
                    My.Forms.DalroLix.pause(flashDelay)
                    SecondIntervalButton.BackColor = System.Drawing.Color.Lime
                    SecondIntervalButton.Refresh()
                    My.Forms.DalroLix.pause(flashDelay)
                    SecondIntervalButton.BackColor = System.Drawing.Color.LightGray
                    SecondIntervalButton.Refresh()
                Next
            Else
                For flashCount = 1 To 3
                    My.Forms.DalroLix.pause(flashDelay)
                    SecondIntervalButton.BackColor = System.Drawing.Color.Red
                    SecondIntervalButton.Refresh()
                    My.Forms.DalroLix.pause(flashDelay)
                    SecondIntervalButton.BackColor = System.Drawing.Color.LightGray
                    SecondIntervalButton.Refresh()
                Next
            End If
        End If
        My.Forms.DalroLix.pause(1500)
        ' The counter reaches 0 on the third answer, which switches to MAIN. Every later answer
        ' also lands in MAIN.
        If ThInitialTrialsLeft > 0 Then
            ThreeInitials()
        Else
            MAIN()
        End If
        Me.SelectNextControl(StopButton, True, True, True, True)
    End Sub

    ''' <summary>
    ''' Same sequence as the other interval handlers, with Response = 3. This button is shown only
    ''' in the 3AFC layout.
    ''' </summary>
    Private Sub ThirdIntervalButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ThirdIntervalButton.Click
        FirstIntervalButton.Enabled = False
        SecondIntervalButton.Enabled = False
        ThirdIntervalButton.Enabled = False
        Dim flashCount As Integer
        Dim flashDelay As Integer = 50
        ThInitialTrialsLeft = ThInitialTrialsLeft - 1
        Response = 3
        If FeedbackComboBox.Text = "Yes" Then
            If ThSignalInterval = 3 Then
                For flashCount = 1 To 3
                    My.Forms.DalroLix.pause(flashDelay)
                    ThirdIntervalButton.BackColor = System.Drawing.Color.Lime
                    ThirdIntervalButton.Refresh()
                    My.Forms.DalroLix.pause(flashDelay)
                    ThirdIntervalButton.BackColor = System.Drawing.Color.LightGray
                    ThirdIntervalButton.Refresh()
                Next
            Else
                For flashCount = 1 To 3
                    My.Forms.DalroLix.pause(flashDelay)
                    ThirdIntervalButton.BackColor = System.Drawing.Color.Red
                    ThirdIntervalButton.Refresh()
                    My.Forms.DalroLix.pause(flashDelay)
                    ThirdIntervalButton.BackColor = System.Drawing.Color.LightGray
                    ThirdIntervalButton.Refresh()
                Next
            End If
        End If
        ' A fixed 1.5 s gap between the answer or its feedback and the next trial, taken whether
        ' or not feedback was shown.
        My.Forms.DalroLix.pause(1500)
        If ThInitialTrialsLeft > 0 Then
            ThreeInitials()
        Else
            MAIN()
        End If
        Me.SelectNextControl(StopButton, True, True, True, True)
    End Sub

End Class
