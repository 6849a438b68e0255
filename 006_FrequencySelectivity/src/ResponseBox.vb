' Runs one adaptive two-interval threshold session on a form. Each trial builds a stimulus file
' and plays it through DirectSound. During playback it lights the first or second response button
' as the playback cursor passes each interval, then waits for an answer by mouse click or numeric
' keypad. Load resets the shared staircase state kept on FreqSelMain and calls FiveInitials; three
' warm-up trials run through FiveInitials, and every later answer goes to PattersonMainExperiment,
' which moves the signal level, records turnpoints and plays the next trial. Once
' TotalNofTurnpoints are recorded, FinalCalculation averages them, SaveResults writes a numbered
' report in the subject's folder and DisplayFinalResult opens the result form. Nearly all state
' lives in FreqSelMain fields, so the order in which the handlers run matters.
Imports Microsoft.DirectX.DirectSound

Public Class ResponseBox

    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Replaced on every trial; ReleaseSound disposes the previous buffer before the new one is
    ''' created.
    ''' </summary>
    Public SignalBuffer As SecondaryBuffer
    ''' <summary>
    ''' Declared as Object, so calls such as SetCooperativeLevel on it are late-bound. Each trial
    ''' swaps in a fresh Device after ReleaseSound has disposed the old one.
    ''' </summary>
    Public SoundDevice As Object = New Device()
    Public StopPressed As Boolean = False
    ''' <summary>
    ''' Counts calls to PattersonMainExperiment. Only the first call, with value 1, sets the
    ''' staircase direction from the answer.
    ''' </summary>
    Public PresentationNumber As Integer = 0
    ''' <summary>
    ''' Keyboard-mode toggle. While True, each trial ends by clicking KeyboardButton in code, so the
    ''' button holds focus and keypad keys reach its KeyDown handler.
    ''' </summary>
    Public KeyboardButtonPressed As Boolean = False
    Public KeyboardActive As Boolean = True
    ''' <summary>
    ''' Raised only around the in-code PerformClick, so KeyboardButton_Click does not treat that
    ''' click as a request to leave keyboard mode.
    ''' </summary>
    Public Flag As Boolean = False

    ''' <summary>
    ''' Resets the staircase to its start: direction down, no correct answers, no turnpoints, three
    ''' warm-up trials. It also copies the session settings back into the NotchedNoiseMethod form,
    ''' shows this form on top and starts the first trial. Because FiveInitials is called from
    ''' inside Load, the whole first playback runs before Load returns.
    ''' </summary>
    Public Sub ResponseBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Turnpoints is indexed from 1 to TotalNofTurnpoints and slot 0 is never written here;
        ' with 8 turnpoints the array has 9 slots.
        ReDim FreqSelMain.Turnpoints(FreqSelMain.TotalNofTurnpoints)
        Me.Text = "Response Box : " + FreqSelMain.Method + " and " + FreqSelMain.Procedure + " procedure"

        ' Button1 is shown only in this case; its handler skips every trial and goes straight to
        ' the results.
        If (PattersonMethodTrial.calrelin) Then
            Me.Button1.Visible = True
        Else
            Me.Button1.Visible = False
        End If

        OvermodulationButton.Visible = False
        StopButton.Visible = True
        StopButton.Enabled = True
        ' Starting values for the staircase; the first answer passed to PattersonMainExperiment
        ' overwrites Direction anyway.
        FreqSelMain.Direction = "down"
        FreqSelMain.PreviousAnswer = "Incorrect"
        FreqSelMain.NumberOfCOrrectAnswers = 0
        FreqSelMain.TurnpointNumber = 0
        ' Sets three warm-up trials. Each answer decrements this count, and only while it stays
        ' above 0 does the next trial come from FiveInitials. Trace: Load plays trial 1; its
        ' answer leaves 2, giving trial 2; the next leaves 1, giving trial 3; the third leaves 0,
        ' so that answer is the first one scored by PattersonMainExperiment.
        FreqSelMain.InitialPairs = 3
        Console.WriteLine(FreqSelMain.TotalNofTurnpoints)
        Me.Label1.Text = "Indicate the interval in which a tone was present"
        System.Windows.Forms.Application.DoEvents()
        Dim CalrelinF2 As New DalroLix
        FreqSelMain.NotchedNoiseMethod.SubjectTextBox.Text = FreqSelMain.Subject
        ' The noise-level choice decides which pair of values goes into the level boxes below.
        ' Index 0 copies band levels; any other index copies spectrum levels (PSD).
        FreqSelMain.NotchedNoiseMethod.NoiseLevelSpecificationComboBox.SelectedIndex = FreqSelMain.NoiseLevelSpecificationIndex
        FreqSelMain.NotchedNoiseMethod.EarTextBox.Text = FreqSelMain.Ear
        FreqSelMain.NotchedNoiseMethod.SignalFrequencyTextBox.Text = FreqSelMain.SignalFrequency
        FreqSelMain.NotchedNoiseMethod.SignalLevelTextBox.Text = FreqSelMain.SignalLevel
        FreqSelMain.NotchedNoiseMethod.LowerGTextBox.Text = FreqSelMain.LowerG
        FreqSelMain.NotchedNoiseMethod.UpperGTextBox.Text = FreqSelMain.UpperG
        FreqSelMain.NotchedNoiseMethod.LowerBandwidthTextBox.Text = FreqSelMain.LowerBandwidth
        FreqSelMain.NotchedNoiseMethod.UpperBandwidthTextBox.Text = FreqSelMain.UpperBandwidth
        FreqSelMain.NotchedNoiseMethod.SignalDurationTextBox.Text = FreqSelMain.SignalDuration
        FreqSelMain.NotchedNoiseMethod.ISITextBox.Text = FreqSelMain.isi
        If FreqSelMain.NoiseLevelSpecificationIndex = 0 Then
            FreqSelMain.NotchedNoiseMethod.LowerBandwidthLevelTextBox.Text = FreqSelMain.LowerBandwidthLevel
            FreqSelMain.NotchedNoiseMethod.UpperBandwidthLevelTextBox.Text = FreqSelMain.UpperBandwidthLevel
        Else
            FreqSelMain.NotchedNoiseMethod.LowerBandwidthLevelTextBox.Text = FreqSelMain.LowerBandwidthPSD
            FreqSelMain.NotchedNoiseMethod.UpperBandwidthLevelTextBox.Text = FreqSelMain.UpperBandwidthPSD
        End If
        ' Maps the text settings to combo indices. Only "2 AFC" gives method index 0 and only
        ' "2d1u" gives decision index 0; any other text selects index 1.
        If FreqSelMain.Method = "2 AFC" Then
            FreqSelMain.NotchedNoiseMethod.MethodComboBox.SelectedIndex = 0
        Else
            FreqSelMain.NotchedNoiseMethod.MethodComboBox.SelectedIndex = 1
        End If
        If FreqSelMain.Procedure = "2d1u" Then
            FreqSelMain.NotchedNoiseMethod.DecisionComboBox.SelectedIndex = 0
        Else
            FreqSelMain.NotchedNoiseMethod.DecisionComboBox.SelectedIndex = 1
        End If
        ' Starts numlock.exe from the temporary directory with the argument "off". The Using block
        ' disposes the Process handle at once, without waiting for the program to exit.
        Dim NumerLock As String = FreqSelMain.TempDirectory + "\numlock.exe"
        Using Numlock As Process = System.Diagnostics.Process.Start(NumerLock, "off")
        End Using
        CalrelinF2.pause(100)
        ' Showing the form explicitly inside Load lets it paint, with TopMost then set, before the
        ' first trial plays.
        Me.Show()
        CalrelinF2.pause(500)
        Me.TopMost = True
        Me.Refresh()
        ' Rows 1 to 4 of HistoryOfTrial hold per-answer data (see CollectHistory). StimuliNumber
        ' restarts at 0, so the first answer lands in column 1.
        ReDim FreqSelMain.HistoryOfTrial(0 To 4, 1)
        FreqSelMain.StimuliNumber = 0
        FiveInitials()
    End Sub

    ''' <summary>
    ''' Abandons the session. It closes this form, gives control back to the main window and the
    ''' PattersonMethodTrial form, re-enables the Threshold and Settings menus and marks the run as
    ''' not successfully finished. Unlike the normal end of a run, this path does not call
    ''' SaveResults.
    ''' </summary>
    Public Sub StopButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles StopButton.Click
        Me.Close()
        PattersonMethodTrial.MakeMainWindowAccessible()
        FreqSelMain.ThresholdToolStripMenuItem.Enabled = True
        FreqSelMain.SettingsToolStripMenuItem.Enabled = True
        StopPressed = True
        PattersonMethodTrial.GapGreenSliderOff()
        Dim DalroLixF As New DalroLix
        FreqSelMain.SuccesfullyFinished = False
        DalroLixF.pause(5)
        ' Runs the helper with "off" again, as Load does, before the trial form is shown and
        ' enabled.
        Dim NumerLock As String = FreqSelMain.TempDirectory + "\numlock.exe"
        Using Numlock As Process = System.Diagnostics.Process.Start(NumerLock, "off")
        End Using
        PattersonMethodTrial.Show()
        PattersonMethodTrial.Refresh()
        PattersonMethodTrial.Enabled = True
    End Sub

    ''' <summary>
    ''' Disposes the current buffer first, then the device that created it. Both are replaced right
    ''' after every call, so the old objects are never touched again.
    ''' </summary>
    Private Sub ReleaseSound()
        If Not SignalBuffer Is Nothing Then SignalBuffer.Dispose()
        ' SoundDevice is typed Object, so it is cast to IDisposable for this call.
        If Not SoundDevice Is Nothing Then CType(SoundDevice, IDisposable).Dispose()
    End Sub

    ''' <summary>
    ''' Plays one warm-up trial. It picks the signal interval, builds and loads the stimulus, plays
    ''' it while lighting the button of the interval being heard, then enables both response
    ''' buttons. The answer is scored by the click or key handlers, which either call this method
    ''' again or hand over to PattersonMainExperiment. The playback loops block the UI thread; only
    ''' the Refresh calls repaint the buttons while sound plays.
    ''' </summary>
    Public Sub FiveInitials()
        Dim SIG As New SignalGenerationIntensityDiscrimination
        ' Rnd returns a value in [0, 1), so 2 * Rnd() + 1 lies in [1, 3) and Int gives 1 or 2.
        ' Example: Rnd = 0.73 gives 2.46, so the signal goes in interval 2.
        FreqSelMain.SignalInterval = Int(2 * Rnd() + 1)
        ' Equals twice the bytes per sample: 16 bits give 2 * 2 = 4 and 24 bits give 2 * 3 = 6.
        ' Multiplied by SamplingRate, it turns seconds of sound into byte offsets in the buffer,
        ' the unit the position properties report.
        Dim SAA As Integer = CInt(2 * (FreqSelMain.SoundCardResolution / 8))

        Dim OlF As New DalroLix
        FreqSelMain.Response = 0
        ResponseButton1.Visible = True
        ResponseButton1.BackColor = System.Drawing.Color.LightGray
        ResponseButton1.Refresh()
        ResponseButton2.Visible = True
        ResponseButton2.BackColor = System.Drawing.Color.LightGray
        ResponseButton2.Refresh()
        ' Both buttons stay disabled during playback, so no answer can be given before both
        ' intervals have been heard.
        ResponseButton1.Enabled = False
        ResponseButton2.Enabled = False
        Me.Refresh()
        Dim StimulusFileName As String
        ' The stimulus is later loaded from "#.wav" by a relative path, so the working directory
        ' must be the application root when the buffer is created.
        System.IO.Directory.SetCurrentDirectory(FreqSelMain.ApplicationRootDirectory)
        Call SIG.MakeStimuliForPattersonMethod(FreqSelMain.SignalInterval)
        StimulusFileName = "#.wav"
        Call System.Windows.Forms.Application.DoEvents()
        ' The two resolutions build the buffer differently. 16-bit uses a software buffer with
        ' sticky and global focus and pan control. 24-bit uses a buffer not forced into software,
        ' with its volume set to 0, which in DirectSound means no attenuation. Any other
        ' resolution value leaves SignalBuffer as it was.
        If FreqSelMain.SoundCardResolution = 16 Then
            ReleaseSound()
            SoundDevice = New Device()
            ' DirectSound needs a cooperative level set on the device, tied to a window handle,
            ' before its buffers play; Priority is used here with this form's handle.
            SoundDevice.SetCooperativeLevel(Me.Handle, CooperativeLevel.Priority)
            Dim SoundBuffer16 As New BufferDescription()
            SoundBuffer16.ControlPositionNotify = True
            SoundBuffer16.ControlVolume = True
            SoundBuffer16.CanGetCurrentPosition = True
            SoundBuffer16.StaticBuffer = True
            SoundBuffer16.LocateInSoftware = True
            SoundBuffer16.StickyFocus = True
            SoundBuffer16.GlobalFocus = True
            SoundBuffer16.ControlPan = True
            SignalBuffer = New SecondaryBuffer(StimulusFileName, SoundBuffer16, SoundDevice)
            System.IO.Directory.SetCurrentDirectory(FreqSelMain.ApplicationRootDirectory)
            ' Puts the play cursor at byte 10. Play below starts from the current position and
            ' does not reset it.
            SignalBuffer.SetCurrentPosition(10)
        End If
        If FreqSelMain.SoundCardResolution = 24 Then
            System.IO.Directory.SetCurrentDirectory(FreqSelMain.ApplicationRootDirectory)
            ReleaseSound()
            SoundDevice = New Device()
            SoundDevice.SetCooperativeLevel(Me.Handle, CooperativeLevel.Priority)
            Dim SoundBuffer24 As New BufferDescription()
            SoundBuffer24.ControlPositionNotify = True
            SoundBuffer24.ControlVolume = True
            SoundBuffer24.CanGetCurrentPosition = True
            SoundBuffer24.LocateInSoftware = False
            SoundBuffer24.StaticBuffer = True
            SignalBuffer = New SecondaryBuffer(StimulusFileName, SoundBuffer24, SoundDevice)
            SignalBuffer.SetCurrentPosition(10)
            Dim SignalVolume24 As Integer = 0
            SignalBuffer.Volume = SignalVolume24
        End If
        FreqSelMain.Response = 0
        StopButton.Enabled = False
        KeyboardButton.Enabled = False
        System.Windows.Forms.Application.DoEvents()
        If Not SignalBuffer Is Nothing Then
            SignalBuffer.Play(0, BufferPlayFlags.Default)
        End If

        ' Normally makes one pass. The four inner loops follow the cursor through the stimulus,
        ' and the Stop at the end of the body clears Playing.
        While SignalBuffer.Status.Playing = True
            ' Moves focus from StopButton to the next control in tab order, wrapping around.
            Me.SelectNextControl(StopButton, True, True, True, True)
            Dim PlayPosition As Integer

            ' 16-bit buffers are tracked by WritePosition, others by PlayPosition; every loop
            ' below reads the same property as this line.
            If FreqSelMain.SoundCardResolution = 16 Then
                PlayPosition = SignalBuffer.WritePosition
            Else
                PlayPosition = SignalBuffer.PlayPosition
            End If

            ' First interval: button 1 is lit blue while the cursor lies between 0 and the first
            ' boundary. Worked number: 16-bit, 44100 Hz and a 500 ms masker give 4 * 44100 * (0.5
            ' - 0.05) = 79380 bytes. The 0.05 s shift moves each colour change 50 ms ahead of the
            ' interval edge. The "> 0" test keeps a cursor that reads 0 from counting as playback.
            While PlayPosition < (SAA * FreqSelMain.SamplingRate) * ((FreqSelMain.MaskerDuration / 1000) - 0.05) And PlayPosition > 0
                If FreqSelMain.SoundCardResolution = 16 Then
                    PlayPosition = SignalBuffer.WritePosition
                Else
                    PlayPosition = SignalBuffer.PlayPosition
                End If

                ResponseButton1.BackColor = System.Drawing.Color.Blue
                ResponseButton1.Refresh()
                ResponseButton2.Visible = True
                ResponseButton2.BackColor = System.Drawing.Color.LightGray
                ResponseButton2.Refresh()
            End While

            ' Gap between intervals: both buttons stay grey until the second boundary, which adds
            ' the inter-stimulus interval. With the numbers above and a 500 ms ISI it is 4 * 44100
            ' * (0.5 + 0.5 - 0.05) = 167580 bytes.
            While PlayPosition >= (SAA * FreqSelMain.SamplingRate) * ((FreqSelMain.MaskerDuration / 1000) - 0.05) And PlayPosition < (SAA * FreqSelMain.SamplingRate) * ((FreqSelMain.isi / 1000) + (FreqSelMain.MaskerDuration / 1000) - 0.05)
                If FreqSelMain.SoundCardResolution = 16 Then
                    PlayPosition = SignalBuffer.WritePosition
                Else
                    PlayPosition = SignalBuffer.PlayPosition
                End If

                ResponseButton1.BackColor = System.Drawing.Color.LightGray
                ResponseButton1.Refresh()
                ResponseButton2.Visible = True
                ResponseButton2.BackColor = System.Drawing.Color.LightGray
                ResponseButton2.Refresh()
            End While

            ' Second interval: button 2 is lit blue from the second boundary on. The loop ends as
            ' soon as the cursor reads below that boundary, for example 0.
            While PlayPosition >= (SAA * FreqSelMain.SamplingRate) * ((FreqSelMain.isi / 1000) + (FreqSelMain.MaskerDuration / 1000) - 0.05)
                If FreqSelMain.SoundCardResolution = 16 Then
                    PlayPosition = SignalBuffer.WritePosition
                Else
                    PlayPosition = SignalBuffer.PlayPosition
                End If

                ResponseButton1.BackColor = System.Drawing.Color.LightGray
                ResponseButton1.Refresh()
                ResponseButton2.Visible = True
                ResponseButton2.BackColor = System.Drawing.Color.Blue
                ResponseButton2.Refresh()
            End While

            ' Spins without repainting until the cursor reads 0; a reading at or past BufferBytes
            ' also ends it.
            While PlayPosition < SignalBuffer.Caps.BufferBytes And PlayPosition <> 0
                If FreqSelMain.SoundCardResolution = 16 Then
                    PlayPosition = SignalBuffer.WritePosition
                Else
                    PlayPosition = SignalBuffer.PlayPosition
                End If
            End While


            ' Stopping here clears Status.Playing, so the outer loop ends after one pass.
            SignalBuffer.Stop()
            System.Windows.Forms.Application.DoEvents()
            StopButton.Enabled = True
        End While

        ' After playback the buttons are reset to grey and kept disabled while DoEvents handles
        ' pending messages. Any clicks queued meanwhile therefore meet disabled buttons; only then
        ' are both buttons enabled for the answer.
        SignalBuffer.Stop()
        Me.SelectNextControl(StopButton, True, True, True, True)
        Call System.Windows.Forms.Application.DoEvents()
        StopButton.Enabled = True
        KeyboardButton.Enabled = True
        ResponseButton1.BackColor = System.Drawing.Color.LightGray
        ResponseButton1.Refresh()
        ResponseButton2.Visible = True
        ResponseButton2.BackColor = System.Drawing.Color.LightGray
        ResponseButton2.Refresh()
        Me.Refresh()
        ResponseButton2.Refresh()
        ResponseButton1.Enabled = False
        ResponseButton2.Enabled = False

        System.Windows.Forms.Application.DoEvents()

        ' Opens the keypad path. KeyboardButton_KeyDown ignores keys unless this FreqSelMain flag
        ' is True, and it clears the flag on the first key it accepts.
        FreqSelMain.KeyBoardActive = True
        ResponseButton1.Visible = True
        ResponseButton2.Visible = True
        ResponseButton1.Enabled = True
        ResponseButton2.Enabled = True
        ' Counts every trial played, warm-up trials included.
        FreqSelMain.TrialNumber = FreqSelMain.TrialNumber + 1
        Call System.Windows.Forms.Application.DoEvents()
        ' In keyboard mode the button is focused and clicked in code with Flag raised. It then
        ' receives the next keypad key, while KeyboardButton_Click keeps the mode on.
        If KeyboardButtonPressed = True Then
            Me.KeyboardButton.Select()
            Me.KeyboardButton.Focus()
            Flag = True
            KeyboardButton.PerformClick()
            Flag = False
        End If
    End Sub

    ''' <summary>
    ''' Scores a click on button 1. It records the answer in the history and flashes the button
    ''' three times, lime when interval 1 held the signal and red otherwise. It then plays the next
    ''' warm-up trial or passes the answer to the staircase.
    ''' </summary>
    Private Sub ResponseButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResponseButton1.Click
        FreqSelMain.Response = 1
        CollectHistory()
        Dim OlF As New DalroLix
        ResponseButton1.Enabled = False
        ResponseButton2.Enabled = False
        ' Goes below zero after the warm-up trials. Only "> 0" is tested, so every later answer
        ' goes to the staircase.
        FreqSelMain.InitialPairs = FreqSelMain.InitialPairs - 1

        Dim a As Integer
        ' Each flash cycle makes two pause calls with this value, so the three cycles make six,
        ' followed by one pause(100).
        Dim PauseT = 50
        If FreqSelMain.SignalInterval = 1 Then
            For a = 1 To 3
                OlF.pause(PauseT)
                ResponseButton1.BackColor = System.Drawing.Color.Lime
                ResponseButton1.Refresh()
                OlF.pause(PauseT)
                ResponseButton1.BackColor = System.Drawing.Color.LightGray
                ResponseButton1.Refresh()
            Next a
        Else
            For a = 1 To 3
                OlF.pause(PauseT)
                ResponseButton1.BackColor = System.Drawing.Color.Red
                ResponseButton1.Refresh()
                OlF.pause(PauseT)
                ResponseButton1.BackColor = System.Drawing.Color.LightGray
                ResponseButton1.Refresh()
            Next a
        End If
        OlF.pause(100)
        System.Windows.Forms.Application.DoEvents()
        If FreqSelMain.InitialPairs > 0 Then
            FiveInitials()
        Else
            ' FreqSelMain.Response was set to 1 at the top, and SignalInterval still holds the
            ' interval of the trial just answered, so the staircase scores this trial.
            Call PattersonMainExperiment(FreqSelMain.Response)
        End If
    End Sub

    ''' <summary>
    ''' Same flow as ResponseButton1_Click, for button 2. The answer is recorded and InitialPairs
    ''' decremented before the flashes, and lime is shown only when the signal was in interval 2.
    ''' </summary>
    Private Sub ResponseButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResponseButton2.Click
        FreqSelMain.Response = 2
        CollectHistory()
        Dim olektime As New DalroLix
        ResponseButton1.Enabled = False
        ResponseButton2.Enabled = False
        Dim a As Integer
        FreqSelMain.InitialPairs = FreqSelMain.InitialPairs - 1
        Dim PauseT = 50
        If FreqSelMain.SignalInterval = 2 Then
            For a = 1 To 3
                olektime.pause(PauseT)
                ResponseButton2.BackColor = System.Drawing.Color.Lime
                ResponseButton2.Refresh()
                olektime.pause(PauseT)
                ResponseButton2.BackColor = System.Drawing.Color.LightGray
                ResponseButton2.Refresh()
            Next a
        Else
            For a = 1 To 3
                olektime.pause(PauseT)
                ResponseButton2.BackColor = System.Drawing.Color.Red
                ResponseButton2.Refresh()
                olektime.pause(PauseT)
                ResponseButton2.BackColor = System.Drawing.Color.LightGray
                ResponseButton2.Refresh()
            Next a
        End If
        ResponseButton2.Refresh()
        olektime.pause(100)
        System.Windows.Forms.Application.DoEvents()
        If FreqSelMain.InitialPairs > 0 Then
            FiveInitials()
        Else
            Call PattersonMainExperiment(FreqSelMain.Response)
        End If
    End Sub

    ''' <summary>
    ''' Scores one answer against the 2-down-1-up or 3-down-1-up staircase and records a turnpoint
    ''' whenever the direction reverses. It then either plays the next trial, with the same playback
    ''' steps as FiveInitials, or, once TotalNofTurnpoints are recorded, hides the form and runs the
    ''' final calculation, save and display. The level it changes, CurrentSignalLevel, lives on
    ''' FreqSelMain.
    ''' </summary>
    Public Sub PattersonMainExperiment(ByVal Response As Integer)
        Dim SIG2 As New SignalGenerationIntensityDiscrimination
        Dim StimulusFileName As String
        Dim SAA As Integer = CInt(2 * (FreqSelMain.SoundCardResolution / 8))
        Dim OlF As New DalroLix
        Dim SG As New SignalGeneration
        Dim NoTurn As Integer
        ' Only the first staircase answer (PresentationNumber 1) sets the starting direction: down
        ' after a correct answer, up after a wrong one.
        PresentationNumber = PresentationNumber + 1
        If PresentationNumber = 1 Then
            If Response = FreqSelMain.SignalInterval Then
                FreqSelMain.Direction = "down"
            Else
                FreqSelMain.Direction = "up"
            End If
        End If
        ' Any other Procedure text leaves MaxNumOfCorrectAnswers as it was before.
        If FreqSelMain.Procedure = "2d1u" Then
            FreqSelMain.MaxNumOfCorrectAnswers = 2
        End If
        If FreqSelMain.Procedure = "3d1u" Then
            FreqSelMain.MaxNumOfCorrectAnswers = 3
        End If

        ' NoTurn sets how long the large steps last. Delta is chosen from the turnpoint count
        ' before this answer is scored. With 12 turnpoints, steps are 4 dB while at most 4
        ' turnpoints exist; with any other total, while at most 4 / 2 = 2 exist. After that, steps
        ' are 2 dB.
        If FreqSelMain.TotalNofTurnpoints = 12 Then
            NoTurn = 1
        Else
            NoTurn = 2
        End If

        Dim Delta As Double
        ' Example with 8 turnpoints: TurnpointNumber 2 gives 2 <= 2.0, so the step is 4 dB; at 3
        ' it drops to 2 dB.
        If FreqSelMain.TurnpointNumber <= 4 / NoTurn Then
            Delta = 4
        Else
            Delta = 2
        End If

        ' The correct and wrong branches are separate If blocks. Response either equals
        ' SignalInterval or it does not, so at most one of them changes the level on each call.
        If FreqSelMain.TurnpointNumber < FreqSelMain.TotalNofTurnpoints Then
            If Response = FreqSelMain.SignalInterval Then
                FreqSelMain.Answer = "Correct"
                FreqSelMain.NumberOfCOrrectAnswers = FreqSelMain.NumberOfCOrrectAnswers + 1
                ' The level goes down only after MaxNumOfCorrectAnswers correct answers in a row;
                ' every step and every wrong answer resets the counter to 0. Example, 2d1u at 50
                ' dB going down with Delta 4: two correct answers give 46 dB and no turnpoint.
                If FreqSelMain.NumberOfCOrrectAnswers = FreqSelMain.MaxNumOfCorrectAnswers Then
                    ' A downward step while going up is a reversal. The level before the step is
                    ' stored as the next turnpoint, then the direction becomes down.
                    If FreqSelMain.Direction = "up" Then
                        FreqSelMain.TurnpointNumber = FreqSelMain.TurnpointNumber + 1
                        PattersonMethodTrial.GapGreenSlider()
                        FreqSelMain.NotchedNoiseMethod.Refresh()
                        FreqSelMain.Turnpoints(FreqSelMain.TurnpointNumber) = FreqSelMain.CurrentSignalLevel
                        Call DalroLix.pause(100)
                        Console.WriteLine("Turnpoint no. " + Convert.ToString(FreqSelMain.TurnpointNumber) + " = " _
                        + Convert.ToString(System.Math.Round(FreqSelMain.Turnpoints(FreqSelMain.TurnpointNumber), 2)) + "  dB")
                        FreqSelMain.Direction = "down"
                        FreqSelMain.NumberOfCOrrectAnswers = 0
                        FreqSelMain.CurrentSignalLevel = FreqSelMain.CurrentSignalLevel - Delta
                    Else
                        FreqSelMain.NumberOfCOrrectAnswers = 0
                        FreqSelMain.CurrentSignalLevel = FreqSelMain.CurrentSignalLevel - Delta
                    End If
                    ' Below the lowest level allowed for the sine, the level is raised to that
                    ' minimum plus 2 dB and a warning box is shown. The MsgBox blocks until it is
                    ' dismissed.
                    If FreqSelMain.CurrentSignalLevel < FreqSelMain.MinLevelForSine_TRUE Then
                        FreqSelMain.CurrentSignalLevel = FreqSelMain.MinLevelForSine_TRUE + 2
                        MsgBox("Warning: desired signal level is below the least-significant bit." + Chr(13) + Chr(10) + _
                               "To achieve lower levels repeat the calibration procedure" + Chr(13) + Chr(10) + _
                               "and reduce the output voltage of your sound card.", , "FreqSel")
                    End If

                End If
            End If
        End If
        If FreqSelMain.TurnpointNumber < FreqSelMain.TotalNofTurnpoints Then
            ' Any wrong answer raises the level by Delta. If the direction was down, this is a
            ' reversal and the level before the rise is stored as a turnpoint. Continuing the
            ' example: at 46 dB going down, a wrong answer stores turnpoint 1 = 46 and moves to 50
            ' dB.
            If Response <> FreqSelMain.SignalInterval Then
                FreqSelMain.Answer = "Incorrect"
                Console.WriteLine(FreqSelMain.Answer + "   " + FreqSelMain.Direction + "   " + CStr(FreqSelMain.NumberOfCOrrectAnswers))
                If FreqSelMain.Direction = "down" Then
                    FreqSelMain.TurnpointNumber = FreqSelMain.TurnpointNumber + 1
                    PattersonMethodTrial.GapGreenSlider()
                    FreqSelMain.NotchedNoiseMethod.Refresh()
                    FreqSelMain.Turnpoints(FreqSelMain.TurnpointNumber) = FreqSelMain.CurrentSignalLevel
                    Console.WriteLine("Turnpoint no. " + Convert.ToString(FreqSelMain.TurnpointNumber) + " = " _
                    + Convert.ToString(System.Math.Round(FreqSelMain.Turnpoints(FreqSelMain.TurnpointNumber), 2)) + "  dB")
                    FreqSelMain.CurrentSignalLevel = FreqSelMain.CurrentSignalLevel + Delta
                    FreqSelMain.Direction = "up"
                    FreqSelMain.NumberOfCOrrectAnswers = 0
                Else
                    FreqSelMain.CurrentSignalLevel = FreqSelMain.CurrentSignalLevel + Delta
                    FreqSelMain.Direction = "up"
                    FreqSelMain.NumberOfCOrrectAnswers = 0
                End If
            End If
            ' At or above MaxLevelForSine, the overmodulation warning flashes and the level is
            ' capped at that maximum. This check runs only while turnpoints are still being
            ' collected.
            If FreqSelMain.CurrentSignalLevel >= FreqSelMain.MaxLevelForSine Then
                OvermodulationButton.Visible = True
                OvermodulationButton.Show()
                Me.Refresh()
                OlF.pause(500)
                OvermodulationButton.Visible = False
                Me.Refresh()
                FreqSelMain.CurrentSignalLevel = FreqSelMain.MaxLevelForSine
            End If
        End If
        ' Tested again after the updates above, so the answer that records the last turnpoint goes
        ' straight to the Else branch and no further trial is played.
        If FreqSelMain.TurnpointNumber < FreqSelMain.TotalNofTurnpoints Then
            ' Same 1-or-2 draw as in FiveInitials; it replaces the interval the next answer will
            ' be compared with.
            FreqSelMain.SignalInterval = Int(2 * Rnd() + 1)

            SIG2.MakeStimuliForPattersonMethod(FreqSelMain.SignalInterval)
            StimulusFileName = "#.wav"

            System.Windows.Forms.Application.DoEvents()
            If FreqSelMain.SoundCardResolution = 16 Then
                ReleaseSound()
                SoundDevice = New Device()
                SoundDevice.SetCooperativeLevel(Me.Handle, CooperativeLevel.Priority)
                Dim SoundBuffer16 As New BufferDescription()
                SoundBuffer16.ControlPositionNotify = True
                SoundBuffer16.ControlVolume = True
                SoundBuffer16.CanGetCurrentPosition = True
                SoundBuffer16.StaticBuffer = True
                SoundBuffer16.LocateInSoftware = True
                SoundBuffer16.StickyFocus = True
                SoundBuffer16.GlobalFocus = True
                SoundBuffer16.ControlPan = True
                SignalBuffer = New SecondaryBuffer(StimulusFileName, SoundBuffer16, SoundDevice)
                System.IO.Directory.SetCurrentDirectory(FreqSelMain.ApplicationRootDirectory)
                SignalBuffer.SetCurrentPosition(10)
            End If
            If FreqSelMain.SoundCardResolution = 24 Then
                System.IO.Directory.SetCurrentDirectory(FreqSelMain.ApplicationRootDirectory)
                Me.Refresh()
                ReleaseSound()
                SoundDevice = New Device()
                SoundDevice.SetCooperativeLevel(Me.Handle, CooperativeLevel.Priority)

                Dim SoundBuffer24 As New BufferDescription()
                SoundBuffer24.ControlPositionNotify = True
                SoundBuffer24.ControlVolume = True
                SoundBuffer24.CanGetCurrentPosition = True
                SoundBuffer24.LocateInSoftware = False
                SoundBuffer24.StaticBuffer = True
                SignalBuffer = New SecondaryBuffer(StimulusFileName, SoundBuffer24, SoundDevice)
                SignalBuffer.SetCurrentPosition(10)
                Dim SignalVolume24 As Integer = 0
                SignalBuffer.Volume = SignalVolume24
            End If
            ' Both resolution paths leave the working directory at the application root before
            ' playback starts.
            System.IO.Directory.SetCurrentDirectory(FreqSelMain.ApplicationRootDirectory)
            FreqSelMain.Response = 0

            StopButton.Enabled = False
            KeyboardButton.Enabled = False
            System.Windows.Forms.Application.DoEvents()

            If Not SignalBuffer Is Nothing Then
                SignalBuffer.Play(0, BufferPlayFlags.Default)
            End If

            ' Same interval tracking as in FiveInitials, except that the position is re-read
            ' between phases and the whole form is repainted in each phase.
            While SignalBuffer.Status.Playing = True
                Me.SelectNextControl(StopButton, True, True, True, True)
                Dim PlayPosition As Integer

                If FreqSelMain.SoundCardResolution = 16 Then
                    PlayPosition = SignalBuffer.WritePosition
                Else
                    PlayPosition = SignalBuffer.PlayPosition
                End If
                While PlayPosition < (SAA * FreqSelMain.SamplingRate) * ((FreqSelMain.MaskerDuration / 1000) - 0.05) And PlayPosition > 0

                    If FreqSelMain.SoundCardResolution = 16 Then
                        PlayPosition = SignalBuffer.WritePosition
                    Else
                        PlayPosition = SignalBuffer.PlayPosition
                    End If
                    ResponseButton1.BackColor = System.Drawing.Color.Blue
                    ResponseButton1.Refresh()
                    ResponseButton2.Visible = True
                    ResponseButton2.BackColor = System.Drawing.Color.LightGray
                    ResponseButton2.Refresh()
                    Me.Refresh()
                End While

                ' Re-reading here lets the next loop start from the current cursor instead of the
                ' last value the previous loop saw.
                If FreqSelMain.SoundCardResolution = 16 Then
                    PlayPosition = SignalBuffer.WritePosition
                Else
                    PlayPosition = SignalBuffer.PlayPosition
                End If

                While PlayPosition >= (SAA * FreqSelMain.SamplingRate) * ((FreqSelMain.MaskerDuration / 1000) - 0.05) And PlayPosition < (SAA * FreqSelMain.SamplingRate) * ((FreqSelMain.isi / 1000) + (FreqSelMain.MaskerDuration / 1000) - 0.05)
                    If FreqSelMain.SoundCardResolution = 16 Then
                        PlayPosition = SignalBuffer.WritePosition
                    Else
                        PlayPosition = SignalBuffer.PlayPosition
                    End If

                    ResponseButton1.BackColor = System.Drawing.Color.LightGray
                    ResponseButton1.Refresh()
                    ResponseButton2.Visible = True
                    ResponseButton2.BackColor = System.Drawing.Color.LightGray
                    ResponseButton2.Refresh()
                    Me.Refresh()
                End While

                If FreqSelMain.SoundCardResolution = 16 Then
                    PlayPosition = SignalBuffer.WritePosition
                Else
                    PlayPosition = SignalBuffer.PlayPosition
                End If

                While PlayPosition >= (SAA * FreqSelMain.SamplingRate) * ((FreqSelMain.isi / 1000) + (FreqSelMain.MaskerDuration / 1000) - 0.05)
                    If FreqSelMain.SoundCardResolution = 16 Then
                        PlayPosition = SignalBuffer.WritePosition
                    Else
                        PlayPosition = SignalBuffer.PlayPosition
                    End If

                    ResponseButton1.BackColor = System.Drawing.Color.LightGray
                    ResponseButton1.Refresh()
                    ResponseButton2.Visible = True
                    ResponseButton2.BackColor = System.Drawing.Color.Blue
                    ResponseButton2.Refresh()
                    Me.Refresh()
                End While
                If FreqSelMain.SoundCardResolution = 16 Then
                    PlayPosition = SignalBuffer.WritePosition
                Else
                    PlayPosition = SignalBuffer.PlayPosition
                End If

                ' Waits without repainting until the cursor reads 0 or reaches BufferBytes.
                While PlayPosition < SignalBuffer.Caps.BufferBytes And PlayPosition <> 0
                    If FreqSelMain.SoundCardResolution = 16 Then
                        PlayPosition = SignalBuffer.WritePosition
                    Else
                        PlayPosition = SignalBuffer.PlayPosition
                    End If

                End While
                ' Stop clears Playing, so the outer loop ends after this pass.
                SignalBuffer.Stop()
            End While

            SignalBuffer.Stop()
            Me.SelectNextControl(StopButton, True, True, True, True)
            System.Windows.Forms.Application.DoEvents()
            StopButton.Enabled = True
            KeyboardButton.Enabled = True
            ResponseButton1.BackColor = System.Drawing.Color.LightGray
            ResponseButton1.Refresh()
            ResponseButton2.Visible = True
            ResponseButton2.BackColor = System.Drawing.Color.LightGray
            ResponseButton2.Refresh()
            Me.Refresh()
            ResponseButton2.Refresh()
            ResponseButton1.Enabled = False
            ResponseButton2.Enabled = False
            System.Windows.Forms.Application.DoEvents()
            FreqSelMain.KeyBoardActive = True
            ResponseButton1.Visible = True
            ResponseButton2.Visible = True
            ResponseButton1.Enabled = True
            ResponseButton2.Enabled = True
            FreqSelMain.TrialNumber = FreqSelMain.TrialNumber + 1

            Call System.Windows.Forms.Application.DoEvents()
            ' As in FiveInitials, keyboard mode refocuses and clicks KeyboardButton in code so the
            ' next keypad answer reaches it.
            If KeyboardButtonPressed = True Then
                Me.KeyboardButton.Select()
                Me.KeyboardButton.Focus()
                Flag = True
                KeyboardButton.PerformClick()
                Flag = False
            End If
        Else
            ' Runs the final steps in order. FinalCalculation fills FreqSelMain.Res, which
            ' SaveResults reads; DisplayFinalResult then closes this form and opens the result
            ' form.
            Me.Hide()
            FinalCalculation(FreqSelMain.Turnpoints)

            Call SaveResults()
            Call DisplayFinalResult()
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Mean and spread of the turnpoints after the first 2 (for 8 or 10 turnpoints) or the first 4
    ''' (for 12). The spread divides by n, not n − 1. With Button1's 8 values, 42, 46, 44, 48, 47
    ''' and 48 are used: mean 275/6 = 45.83, squared deviations sum to 28.83, SD √(28.83/6) = 2.19.
    ''' </summary>
    Public Function FinalCalculation(ByVal Turnpoints As Double()) As Double()
        Dim NumberOfOmitted As Integer
        If FreqSelMain.TotalNofTurnpoints = 8 Or FreqSelMain.TotalNofTurnpoints = 10 Then
            NumberOfOmitted = 2
        Else
            NumberOfOmitted = 4
        End If

        Dim i As Integer
        ' Res(1) will hold the mean and Res(3) the spread. Entries 2, 4, 5 and 6 are only cleared
        ' here.
        For i = 1 To 6
            FreqSelMain.Res(i) = 0
        Next i
        For i = NumberOfOmitted + 1 To FreqSelMain.TotalNofTurnpoints
            FreqSelMain.Res(1) = FreqSelMain.Res(1) + Turnpoints(i)
        Next i
        ' Divides by the number of values kept: 6 for 8 turnpoints, 8 for 10 turnpoints (2
        ' dropped) and 8 for 12 turnpoints (4 dropped).
        FreqSelMain.Res(1) = FreqSelMain.Res(1) / (FreqSelMain.TotalNofTurnpoints - NumberOfOmitted)
        For i = NumberOfOmitted + 1 To FreqSelMain.TotalNofTurnpoints
            FreqSelMain.Res(3) = FreqSelMain.Res(3) + (Turnpoints(i) - FreqSelMain.Res(1)) * (Turnpoints(i) - FreqSelMain.Res(1))
        Next i
        FreqSelMain.Res(3) = System.Math.Sqrt(FreqSelMain.Res(3) / (FreqSelMain.TotalNofTurnpoints - NumberOfOmitted))
        ' The array returned is FreqSelMain.Res itself; the callers here ignore the return value
        ' and read FreqSelMain.Res directly.
        Return FreqSelMain.Res
    End Function

    ''' <summary>
    ''' Writes the session report to ApplicationRootDirectory\NotchedNoise\Subject, creating either
    ''' folder when it is missing. The file is named Subject_DDMMYY_N.out, and the name is kept in
    ''' FreqSelMain.Nazwa. The method changes the process working directory step by step and sets it
    ''' back to the root at the end.
    ''' </summary>
    Public Sub SaveResults()
        Dim NumberOfAveraged As Integer = 0
        Dim MethodDescription, DayStr As String
        Dim SubjectDirectory As System.IO.DirectoryInfo
        Dim TodaysFiles As System.IO.FileInfo()
        Dim MonthStr As String
        Dim OlF As New DalroLix
        Dim LineShift As Integer
        Dim YearStr As String
        Dim Lines(35) As String
        System.IO.Directory.SetCurrentDirectory(FreqSelMain.ApplicationRootDirectory)
        DayStr = Convert.ToString(DateTime.Now.Day)
        ' Day and month are zero-padded to two digits, so the 5th day of month 3 gives "05" and
        ' "03".
        If Len(DayStr) = 1 Then DayStr = "0" + DayStr
        MonthStr = Convert.ToString(DateTime.Now.Month)
        If Len(MonthStr) = 1 Then MonthStr = "0" + MonthStr
        YearStr = Convert.ToString(DateTime.Now.Year)
        ' Takes the third and fourth characters of the four-digit year, which are its last two
        ' digits.
        YearStr = YearStr(2) & YearStr(3)
        If Not System.IO.Directory.Exists(FreqSelMain.ApplicationRootDirectory + "\NotchedNoise") Then
            ' The relative path works because the first statement set the working directory to the
            ' root.
            System.IO.Directory.CreateDirectory("NotchedNoise")
        End If
        System.IO.Directory.SetCurrentDirectory("NotchedNoise")
        If Not System.IO.Directory.Exists(FreqSelMain.Subject) Then
            System.IO.Directory.CreateDirectory(FreqSelMain.Subject)
        End If
        System.IO.Directory.SetCurrentDirectory(FreqSelMain.Subject)
        SubjectDirectory = New System.IO.DirectoryInfo(System.IO.Directory.GetCurrentDirectory())
        ' Counts only files already named for this subject and today's date.
        TodaysFiles = SubjectDirectory.GetFiles(FreqSelMain.Subject + "_" + DayStr + MonthStr + YearStr + "_*.out")
        Console.WriteLine(FreqSelMain.NotchedNoiseMethod.NoiseLevelSpecificationComboBox.SelectedIndex)
        ' Reports are numbered per subject and day. With two files matching Subject_DDMMYY_*.out
        ' already present, the new name ends in _3.out; a number already in use is passed over,
        ' so no earlier report is replaced.
        Dim Number As Integer = TodaysFiles.Length + 1
        While System.IO.File.Exists(FreqSelMain.Subject + "_" + DayStr + MonthStr + YearStr + "_" + Convert.ToString(Number) + ".out")
            Number = Number + 1
        End While
        FreqSelMain.Nazwa = FreqSelMain.Subject + "_" + DayStr + MonthStr + YearStr + "_" + Convert.ToString(Number) + ".out"
        MethodDescription = " using " + FreqSelMain.Method + " and " + FreqSelMain.Procedure + "  decision rule."
        ' Lines has 36 slots; entries never assigned stay Nothing.
        Lines(0) = "Notched Noise software by JRD and LORRATO run at " & DateTime.Now
        Lines(1) = "Threshold  determination for a sinewave presented in a notched noise" + MethodDescription
        Lines(2) = "Headphones give ..................... = " & FreqSelMain.HeadphonesEmits & " dB SPL   for " & FreqSelMain.Voltage & " V RMS"
        Lines(3) = "Maximum level for a sinewave ........ = " & System.Math.Round(OlF.LevelCalc(FreqSelMain.MeasuredVoltage), 0) & " dB"
        Lines(4) = "Subject ............................. = " & FreqSelMain.Subject
        Lines(5) = "Test ear ............................ = " & FreqSelMain.Ear
        Lines(6) = "Signal frequency .................... = " & FreqSelMain.SignalFrequency & " Hz"
        Lines(7) = "Initial signal level ................ = " & FreqSelMain.SignalLevel & " dB SPL"
        Lines(8) = "Signal duration ..................... = " & FreqSelMain.SignalDuration & " ms"
        Lines(9) = "Signal rise/decay time .............. = " & FreqSelMain.SignalRiseDecayTime & " ms"
        Lines(10) = "Masker duration ..................... = " & FreqSelMain.MaskerDuration & " ms"
        Lines(11) = "Masker rise/decay time .............. = " & FreqSelMain.MaskerRiseDecayTime & " ms"
        Lines(12) = "Asynchrony .......................... = " & FreqSelMain.Asynchrony & " ms"
        Lines(13) = "Inter-stimulus interval ............. = " & FreqSelMain.isi & " ms"
        Lines(14) = "Delta f lower ....................... = " & FreqSelMain.LowerG
        Lines(15) = "Width of lower band ................. = " & FreqSelMain.LowerBandwidth & " Hz"
        ' Same choice as in Load: selection index 0 reports band levels in dB, and any other index
        ' reports spectrum levels in dB/Hz.
        If FreqSelMain.NotchedNoiseMethod.NoiseLevelSpecificationComboBox.SelectedIndex = 0 Then
            Lines(16) = "Level of lower band ................. = " & FreqSelMain.LowerBandwidthLevel & " dB"
        Else
            Lines(16) = "Spectrum level of lower band ........ = " & FreqSelMain.LowerBandwidthPSD & " dB/Hz"
        End If
        Lines(17) = "Delta f upper ....................... = " & FreqSelMain.UpperG
        Lines(18) = "Width of upper band ................. = " & FreqSelMain.UpperBandwidth & " Hz"
        If FreqSelMain.NotchedNoiseMethod.NoiseLevelSpecificationComboBox.SelectedIndex = 0 Then
            Lines(19) = "Level of upper band ................. = " & FreqSelMain.UpperBandwidthLevel & " dB"
        Else
            Lines(19) = "Spectrum level of upper band ........ = " & FreqSelMain.UpperBandwidthPSD & " dB/Hz"
        End If
        Lines(20) = "-------------------------------------------------------"
        Lines(21) = "The following turnpoints were determined:    "
        LineShift = 0
        ' Turnpoints are rounded to whole dB, four per line. With 8 turnpoints only two lines are
        ' used, so LineShift moves the summary up one line, to slots 24–27 instead of 25–28.
        If FreqSelMain.TotalNofTurnpoints = 8 Then
            Lines(22) = System.Math.Round(FreqSelMain.Turnpoints(1)) & "          " & System.Math.Round(FreqSelMain.Turnpoints(2)) & "          " & System.Math.Round(FreqSelMain.Turnpoints(3)) & "          " & System.Math.Round(FreqSelMain.Turnpoints(4))
            Lines(23) = System.Math.Round(FreqSelMain.Turnpoints(5)) & "          " & System.Math.Round(FreqSelMain.Turnpoints(6)) & "          " & System.Math.Round(FreqSelMain.Turnpoints(7)) & "          " & System.Math.Round(FreqSelMain.Turnpoints(8))
            ' Matches FinalCalculation: 8 turnpoints with the first 2 dropped leave 6 to average,
            ' and 10 or 12 with 2 or 4 dropped leave 8.
            NumberOfAveraged = 6
            LineShift = 1
        End If
        If FreqSelMain.TotalNofTurnpoints = 10 Then
            Lines(22) = System.Math.Round(FreqSelMain.Turnpoints(1)) & "          " & System.Math.Round(FreqSelMain.Turnpoints(2)) & "          " & System.Math.Round(FreqSelMain.Turnpoints(3)) & "          " & System.Math.Round(FreqSelMain.Turnpoints(4))
            Lines(23) = System.Math.Round(FreqSelMain.Turnpoints(5)) & "          " & System.Math.Round(FreqSelMain.Turnpoints(6)) & "          " & System.Math.Round(FreqSelMain.Turnpoints(7)) & "          " & System.Math.Round(FreqSelMain.Turnpoints(8))
            Lines(24) = System.Math.Round(FreqSelMain.Turnpoints(9)) & "          " & System.Math.Round(FreqSelMain.Turnpoints(10))
            NumberOfAveraged = 8
        End If
        If FreqSelMain.TotalNofTurnpoints = 12 Then
            Lines(22) = System.Math.Round(FreqSelMain.Turnpoints(1)) & "          " & System.Math.Round(FreqSelMain.Turnpoints(2)) & "          " & System.Math.Round(FreqSelMain.Turnpoints(3)) & "          " & System.Math.Round(FreqSelMain.Turnpoints(4))
            Lines(23) = System.Math.Round(FreqSelMain.Turnpoints(5)) & "          " & System.Math.Round(FreqSelMain.Turnpoints(6)) & "          " & System.Math.Round(FreqSelMain.Turnpoints(7)) & "          " & System.Math.Round(FreqSelMain.Turnpoints(8))
            Lines(24) = System.Math.Round(FreqSelMain.Turnpoints(9)) & "          " & System.Math.Round(FreqSelMain.Turnpoints(10)) & "          " & System.Math.Round(FreqSelMain.Turnpoints(11)) & "          " & System.Math.Round(FreqSelMain.Turnpoints(12))
            NumberOfAveraged = 8
        End If
        Lines(25 - LineShift) = "-------------------------------------------------------"
        ' Threshold and spread are rounded to one decimal, so a mean of 45.83 is written as 45.8.
        Lines(26 - LineShift) = "Threshold  (ARITHMETIC mean of last " & NumberOfAveraged & " turnpoints) =  " & Convert.ToString(System.Math.Round(FreqSelMain.Res(1), 1)) & " dB SPL"
        Lines(27 - LineShift) = "and its standard deviation = " + Convert.ToString(System.Math.Round(FreqSelMain.Res(3), 1)) + " dB"
        Lines(28 - LineShift) = "################################################################################################"
        ' The name is relative, so the file lands in the subject folder, which is the working
        ' directory at this point.
        System.IO.File.WriteAllLines(FreqSelMain.Nazwa, Lines)
        System.IO.Directory.SetCurrentDirectory(FreqSelMain.ApplicationRootDirectory)
    End Sub

    ''' <summary>
    ''' Closes this form before showing FinalRes. Show is not modal, so this method returns at once.
    ''' </summary>
    Public Sub DisplayFinalResult()
        Dim FinalResultForm As New FinalRes
        Me.Close()
        FinalResultForm.Show()
    End Sub

    ''' <summary>
    ''' Toggles keyboard mode using the Num Lock state read through My.Computer.Keyboard. When Num
    ''' Lock is off, the helper runs with "on" and the mode turns on with green text. When it is on
    ''' and the click is not the in-code one marked by Flag, the helper runs with "off" and the mode
    ''' turns off with black text. An in-code click while Num Lock is on changes nothing.
    ''' </summary>
    Private Sub KeyboardButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KeyboardButton.Click
        If My.Computer.Keyboard.NumLock = False Then
            Dim NumerLockOn As String = FreqSelMain.TempDirectory + "\numlock.exe"
            Using Numlock As Process = System.Diagnostics.Process.Start(NumerLockOn, "on")
            End Using
            KeyboardButton.ForeColor = System.Drawing.Color.Green
            KeyboardButtonPressed = True
            KeyboardActive = True
        Else
            If Flag = False Then
                Dim NumerLockOff As String = FreqSelMain.TempDirectory + "\numlock.exe"
                Using Numlock As Process = System.Diagnostics.Process.Start(NumerLockOff, "off")
                End Using
                KeyboardButton.ForeColor = System.Drawing.Color.Black
                KeyboardButtonPressed = False
                KeyboardActive = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Handles keypad answers while KeyboardButton has focus: NumPad1 and NumPad2 act like clicks
    ''' on buttons 1 and 2. FreqSelMain.KeyBoardActive is cleared first, so later keys are ignored
    ''' until the next trial ends and sets it again.
    ''' </summary>
    Private Sub KeyboardButton_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles KeyboardButton.KeyDown
        If FreqSelMain.KeyBoardActive = True Then
            Dim OlF As New DalroLix

            Dim a As Integer
            Dim PauseT = 50

            ' Windows sends the NumPad key codes only while Num Lock is on, so the helper is run
            ' with "on" whenever Num Lock reads off.
            If My.Computer.Keyboard.NumLock = False Then
                Dim NumerLock As String = FreqSelMain.TempDirectory + "\numlock.exe"
                Using Numlock As Process = System.Diagnostics.Process.Start(NumerLock, "on")
                End Using
            End If

            ' Same steps as ResponseButton1_Click, plus clearing KeyBoardActive so a held or
            ' repeated key cannot answer twice.
            If e.KeyCode = Keys.NumPad1 Then
                FreqSelMain.KeyBoardActive = False
                FreqSelMain.Response = 1
                CollectHistory()
                ResponseButton1.Enabled = False
                ResponseButton2.Enabled = False
                FreqSelMain.InitialPairs = FreqSelMain.InitialPairs - 1
                If FreqSelMain.SignalInterval = 1 Then
                    For a = 1 To 3
                        OlF.pause(PauseT)
                        ResponseButton1.BackColor = System.Drawing.Color.Lime
                        ResponseButton1.Refresh()
                        OlF.pause(PauseT)
                        ResponseButton1.BackColor = System.Drawing.Color.LightGray
                        ResponseButton1.Refresh()
                    Next a
                Else
                    For a = 1 To 3
                        OlF.pause(PauseT)
                        ResponseButton1.BackColor = System.Drawing.Color.Red
                        ResponseButton1.Refresh()
                        OlF.pause(PauseT)
                        ResponseButton1.BackColor = System.Drawing.Color.LightGray
                        ResponseButton1.Refresh()
                    Next a
                End If
                OlF.pause(100)
                System.Windows.Forms.Application.DoEvents()

                If FreqSelMain.InitialPairs > 0 Then
                    FiveInitials()
                Else
                    Call PattersonMainExperiment(FreqSelMain.Response)
                End If
            End If

            ' In this branch the local olektime holds the pause value of 50 used for the flashes.
            If e.KeyCode = Keys.NumPad2 Then
                FreqSelMain.KeyBoardActive = False
                Dim olektime = 50
                FreqSelMain.InitialPairs = FreqSelMain.InitialPairs - 1

                FreqSelMain.Response = 2
                CollectHistory()
                ResponseButton1.Enabled = False
                ResponseButton2.Enabled = False
                If FreqSelMain.SignalInterval = 2 Then
                    For a = 1 To 3
                        OlF.pause(olektime)
                        ResponseButton2.BackColor = System.Drawing.Color.Lime
                        ResponseButton2.Refresh()
                        OlF.pause(olektime)
                        ResponseButton2.BackColor = System.Drawing.Color.LightGray
                        ResponseButton2.Refresh()
                    Next a
                Else
                    For a = 1 To 3
                        OlF.pause(olektime)
                        ResponseButton2.BackColor = System.Drawing.Color.Red
                        ResponseButton2.Refresh()
                        OlF.pause(olektime)
                        ResponseButton2.BackColor = System.Drawing.Color.LightGray
                        ResponseButton2.Refresh()
                    Next a
                End If
                OlF.pause(100)
                System.Windows.Forms.Application.DoEvents()
                If FreqSelMain.InitialPairs > 0 Then
                    FiveInitials()
                Else
                    Call PattersonMainExperiment(FreqSelMain.Response)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adds one column per answer. Row 1 holds the running number, row 2 the signal interval, row 3
    ''' the answer and row 4 CurrentSignalLevel, which is still the level of the trial just
    ''' answered. ReDim Preserve may only grow the last dimension, which is the one extended here;
    ''' rows 0 to 4 stay fixed.
    ''' </summary>
    Public Sub CollectHistory()
        FreqSelMain.StimuliNumber = FreqSelMain.StimuliNumber + 1
        ReDim Preserve FreqSelMain.HistoryOfTrial(0 To 4, 0 To FreqSelMain.StimuliNumber)
        FreqSelMain.HistoryOfTrial(1, FreqSelMain.StimuliNumber) = FreqSelMain.StimuliNumber
        FreqSelMain.HistoryOfTrial(2, FreqSelMain.StimuliNumber) = FreqSelMain.SignalInterval
        FreqSelMain.HistoryOfTrial(3, FreqSelMain.StimuliNumber) = FreqSelMain.Response
        FreqSelMain.HistoryOfTrial(4, FreqSelMain.StimuliNumber) = FreqSelMain.CurrentSignalLevel
    End Sub

    ''' <summary>
    ''' Visible only when PattersonMethodTrial.calrelin is True. Fills the turnpoints with fixed
    ''' levels and runs the final calculation, save and result display without playing any trial.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Closes the form first. It fills slots 1 to TotalNofTurnpoints only for totals of 8, 10
        ' or 12; any other total leaves the array as it was.
        Me.Close()
        If FreqSelMain.TotalNofTurnpoints = 12 Then
            FreqSelMain.Turnpoints(1) = 44
            FreqSelMain.Turnpoints(2) = 48
            FreqSelMain.Turnpoints(3) = 42
            FreqSelMain.Turnpoints(4) = 46
            FreqSelMain.Turnpoints(5) = 44
            FreqSelMain.Turnpoints(6) = 48
            FreqSelMain.Turnpoints(7) = 47
            FreqSelMain.Turnpoints(8) = 48
            FreqSelMain.Turnpoints(9) = 44
            FreqSelMain.Turnpoints(10) = 45
            FreqSelMain.Turnpoints(11) = 44
            FreqSelMain.Turnpoints(12) = 45
        End If
        If FreqSelMain.TotalNofTurnpoints = 10 Then
            FreqSelMain.Turnpoints(1) = 44
            FreqSelMain.Turnpoints(2) = 48
            FreqSelMain.Turnpoints(3) = 42
            FreqSelMain.Turnpoints(4) = 46
            FreqSelMain.Turnpoints(5) = 44
            FreqSelMain.Turnpoints(6) = 48
            FreqSelMain.Turnpoints(7) = 47
            FreqSelMain.Turnpoints(8) = 48
            FreqSelMain.Turnpoints(9) = 44
            FreqSelMain.Turnpoints(10) = 45

        End If
        If FreqSelMain.TotalNofTurnpoints = 8 Then
            FreqSelMain.Turnpoints(1) = 44
            FreqSelMain.Turnpoints(2) = 48
            FreqSelMain.Turnpoints(3) = 42
            FreqSelMain.Turnpoints(4) = 46
            FreqSelMain.Turnpoints(5) = 44
            FreqSelMain.Turnpoints(6) = 48
            FreqSelMain.Turnpoints(7) = 47
            FreqSelMain.Turnpoints(8) = 48
        End If
        ' With 12 values the first 4 are dropped and 44, 48, 47, 48, 44, 45, 44, 45 are averaged:
        ' 365 / 8 = 45.625. With 10 values the first 2 are dropped, giving 364 / 8 = 45.5.
        FinalCalculation(FreqSelMain.Turnpoints)
        Call SaveResults()
        Call DisplayFinalResult()
    End Sub
End Class
