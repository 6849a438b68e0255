' Runs one three-interval forced-choice session for the frequency-selectivity test, as an adaptive
' staircase on the signal level. Load resets the shared staircase state in FreqSelMain, copies the
' settings back into the NotchedNoiseMethod form and plays the first trial through FiveInitials.
' Each answer, from a response button or a numpad key, is flashed as right or wrong. The first two
' answers only start another trial. From the third answer on, PattersonMainExperiment3AFC scores
' the answer, moves the level, records reversals as turnpoints and plays the next trial until the
' turnpoint target is reached, when ResponseBox computes, saves and shows the result.
Imports Microsoft.DirectX.DirectSound
Public Class ResponseBox_3AFC
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The DirectSound buffer for the current trial. It is disposed and rebuilt from the stimulus
    ''' file before every trial, and its play or write position drives the interval highlighting.
    ''' </summary>
    Public SignalBuffer As SecondaryBuffer
    ''' <summary>
    ''' Declared as Object, so the Dispose, SetCooperativeLevel and constructor uses below are
    ''' late-bound calls. A new Device replaces it on every trial.
    ''' </summary>
    Public SoundDevice As Object = New Device
    Public PresentationNumber As Integer = 0
    ''' <summary>
    ''' Set to True by StopButton_Click when the run is ended by hand.
    ''' </summary>
    Public StopPressed As Boolean = False
    ''' <summary>
    ''' Keeps keyboard-answer mode alive across trials: when True, the end of each trial clicks
    ''' KeyboardButton again from code so it regains focus and NumLock is kept on.
    ''' </summary>
    Public KeyboardButtonPressed As Boolean = False
    ''' <summary>
    ''' Follows KeyboardButtonPressed in KeyboardButton_Click. It is separate from
    ''' FreqSelMain.KeyBoardActive, which is the flag that gates numpad answers in
    ''' KeyboardButton_KeyDown.
    ''' </summary>
    Public KeyboardActive As Boolean = True
    ''' <summary>
    ''' True only while the code itself clicks KeyboardButton, so KeyboardButton_Click can turn
    ''' NumLock on but never turns keyboard mode off on that click.
    ''' </summary>
    Public Flag As Boolean = False

    ''' <summary>
    ''' Prepares shared state for a fresh run and starts the first trial. The staircase fields must
    ''' be reset here because the scoring code only increments and compares them.
    ''' </summary>
    Private Sub ResponseBox_3AFC_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim NofPairs As Integer
        NofPairs = FreqSelMain.NumberOfPairs
        ' Indices 0 to TotalNofTurnpoints exist. TurnpointNumber is incremented before each store,
        ' so turnpoints fill indices 1 to TotalNofTurnpoints and index 0 stays unused.
        ReDim FreqSelMain.Turnpoints(FreqSelMain.TotalNofTurnpoints)


        Me.Text = "Response Box : " & FreqSelMain.Method & " and " & FreqSelMain.Procedure & " procedure"

        ' Button1 is shown only when PattersonMethodTrial.calrelin is True.
        If PattersonMethodTrial.calrelin = True Then
            Me.Button1.Visible = True
        Else : Me.Button1.Visible = False
        End If
        OvermodulationButton.Visible = False
        StopButton.Visible = True
        StopButton.Enabled = True

        ' Starting state of the staircase: moving down with no correct answers counted, and
        ' PreviousAnswer "Incorrect" so that an incorrect first scored answer records no
        ' turnpoint.
        FreqSelMain.Direction = "down"
        FreqSelMain.PreviousAnswer = "Incorrect"
        FreqSelMain.NumberOfCOrrectAnswers = 0
        FreqSelMain.TurnpointNumber = 0
        ' Counts down once per answer. Trace: the trial started below answers 3→2 and the next
        ' answers 2→1 and 1→0, so only the third answer, at zero, goes to
        ' PattersonMainExperiment3AFC and is the first one scored.
        FreqSelMain.InitialPairs = 3
        Label1.Text = "Indicate the interval in which a tone was present"
        Application.DoEvents()

        Dim Page As New DalroLix
        ' Writes the current settings back into the NotchedNoiseMethod form, whose controls then
        ' show the values this run uses.
        FreqSelMain.NotchedNoiseMethod.SubjectTextBox.Text = FreqSelMain.Subject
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
        ' Index 0 shows the band levels; any other index shows the PSD values in the same two text
        ' boxes.
        If FreqSelMain.NoiseLevelSpecificationIndex = 0 Then
            FreqSelMain.NotchedNoiseMethod.LowerBandwidthLevelTextBox.Text = FreqSelMain.LowerBandwidthLevel
            FreqSelMain.NotchedNoiseMethod.UpperBandwidthLevelTextBox.Text = FreqSelMain.UpperBandwidthLevel
        Else
            FreqSelMain.NotchedNoiseMethod.LowerBandwidthLevelTextBox.Text = FreqSelMain.LowerBandwidthPSD
            FreqSelMain.NotchedNoiseMethod.UpperBandwidthLevelTextBox.Text = FreqSelMain.UpperBandwidthPSD
        End If
        ' Only the exact strings "2 AFC" and "2d1u" select index 0. Any other value, including
        ' this form's own 3AFC method or "3d1u", selects index 1.
        If FreqSelMain.Method = "2 AFC" Then FreqSelMain.NotchedNoiseMethod.MethodComboBox.SelectedIndex = 0 Else FreqSelMain.NotchedNoiseMethod.MethodComboBox.SelectedIndex = 1
        If FreqSelMain.Procedure = "2d1u" Then FreqSelMain.NotchedNoiseMethod.DecisionComboBox.SelectedIndex = 0 Else FreqSelMain.NotchedNoiseMethod.DecisionComboBox.SelectedIndex = 1

        Dim NumlockDirectory As String
        ' Runs numlock.exe from TempDirectory to switch NumLock off at the start. Using only
        ' releases the Process object; it does not wait for the program to finish.
        NumlockDirectory = FreqSelMain.TempDirectory & "\numlock.exe"
        Using Numlock As Process = Process.Start(NumlockDirectory, "off")
        End Using
        Page.pause(100)

        ' The form is shown and given time to paint before it is made topmost and the first sound
        ' plays, so the buttons are visible when the first interval is lit.
        Me.Show()
        Page.pause(500)
        TopMost = True
        Refresh()

        ' Resets the trial history array, with bounds 4 and 1, and the stimulus counter before the
        ' first trial.
        ReDim FreqSelMain.HistoryOfTrial(4, 1)
        FreqSelMain.StimuliNumber = 0
        Call FiveInitials()
    End Sub
    ''' <summary>
    ''' Ends the run early. SuccesfullyFinished is cleared and no final calculation is done, so the
    ''' turnpoints gathered so far are not processed here.
    ''' </summary>
    Public Sub StopButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StopButton.Click

        Me.Close()
        ' Hands control back to the main window and the PattersonMethodTrial window and turns off
        ' its slider.
        PattersonMethodTrial.MakeMainWindowAccessible()
        FreqSelMain.ThresholdToolStripMenuItem.Enabled = True
        FreqSelMain.SettingsToolStripMenuItem.Enabled = True

        StopPressed = True

        PattersonMethodTrial.GapGreenSliderOff()

        Dim Strona As New DalroLix
        FreqSelMain.SuccesfullyFinished = False
        Strona.pause(5)
        Dim NumlockDirectory As String
        NumlockDirectory = FreqSelMain.TempDirectory & "\numlock.exe"
        ' NumLock is switched off again on the way out, whatever state keyboard mode left it in.
        Using Numlock As Process = Process.Start(NumlockDirectory, "off")
        End Using
        PattersonMethodTrial.Show()
        PattersonMethodTrial.Refresh()
        PattersonMethodTrial.Enabled = True
    End Sub

    ''' <summary>
    ''' Plays one trial of the opening phase. It draws the signal interval, builds and loads the
    ''' stimulus, plays it while lighting each interval's button in turn, then re-arms the response
    ''' controls. The same block is repeated in PattersonMainExperiment3AFC, so changes to playback
    ''' or highlighting must be made in both places.
    ''' </summary>
    Sub FiveInitials()



        Dim Pulse As New SignalGeneration
        Dim Pulse2 As New SignalGenerationIntensityDiscrimination

        Dim IsiNumberOfSamples As Integer
        ' Despite its name this is bytes per sample frame: 2 × 16/8 = 4 for 16-bit and 2 × 24/8 =
        ' 6 for 24-bit. Multiplied by SamplingRate it turns seconds into buffer byte positions,
        ' e.g. 4 × 44100 = 176400 bytes per second.
        IsiNumberOfSamples = 2 * (FreqSelMain.SoundCardResolution / 8)

        Dim Strona As New DalroLix

        FreqSelMain.Response = 0
        ResponseButton1.Visible = True
        ResponseButton1.BackColor = Color.LightGray
        ResponseButton1.Refresh()
        ResponseButton2.Visible = True
        ResponseButton2.BackColor = Color.LightGray
        ResponseButton2.Refresh()
        ' The response buttons stay disabled while the sound plays and are enabled only after
        ' playback ends.
        ResponseButton1.Enabled = False
        ResponseButton2.Enabled = False
        Refresh()

        ' Rnd() is in [0, 1), so 3 × Rnd() + 1 is in [1, 4) and Int gives 1, 2 or 3 with equal
        ' chance. The response handlers compare the answer with this value.
        FreqSelMain.SignalInterval = Int(3 * Rnd() + 1)
        ' The stimulus for the chosen interval is generated before the buffer loads the file, so
        ' the file read below belongs to this trial.
        Pulse2.MakeStimuliForPattersonMethod(FreqSelMain.SignalInterval)
        ' A relative file name, so which file is opened depends on the process's current directory
        ' when SecondaryBuffer is constructed.
        Dim FileName As String = "#.wav"
        Application.DoEvents()
        ' 16 and 24 are the only resolutions with a branch. With any other value no new buffer is
        ' built, and the previous SignalBuffer, or Nothing, is what plays below.
        If FreqSelMain.SoundCardResolution = 16 Then
            'OFFICJALNIE 16 BITOW
            If Not (SignalBuffer Is Nothing) Then SignalBuffer.Dispose()
            SoundDevice.Dispose()
            SoundDevice = New Device
            SoundDevice.SetCooperativeLevel(Me.Handle, CooperativeLevel.Priority)
            Dim desc As New BufferDescription()
            desc.ControlPositionNotify = True
            desc.ControlVolume = True
            desc.CanGetCurrentPosition = True
            desc.StaticBuffer = True 'bardzo wazne przy dostepie do position (sampels)
            desc.LocateInSoftware = True
            desc.StickyFocus = True
            desc.GlobalFocus = True
            desc.ControlPan = True

            ' In this branch the file is loaded before the current directory is reset to
            ' ApplicationRootDirectory on the next line.
            SignalBuffer = New SecondaryBuffer(FileName, desc, SoundDevice)

            System.IO.Directory.SetCurrentDirectory(FreqSelMain.ApplicationRootDirectory)

            ' Moves the cursor 10 bytes in; Play(0, ...) below then starts from that cursor
            ' position.
            SignalBuffer.SetCurrentPosition(10)

        End If

        ' The 24-bit branch sets the current directory first and then loads the file, and asks for
        ' a buffer that is not forced into software.
        If FreqSelMain.SoundCardResolution = 24 Then

            System.IO.Directory.SetCurrentDirectory(FreqSelMain.ApplicationRootDirectory)
            If Not (SignalBuffer Is Nothing) Then SignalBuffer.Dispose()
            SoundDevice.Dispose()
            SoundDevice = New Device
            SoundDevice.SetCooperativeLevel(Me.Handle, CooperativeLevel.Priority)
            Dim desc As New BufferDescription()
            desc.ControlPositionNotify = True
            desc.ControlVolume = True
            desc.CanGetCurrentPosition = True
            desc.LocateInSoftware = False
            desc.StaticBuffer = True
            SignalBuffer = New SecondaryBuffer(FileName, desc, SoundDevice)

            SignalBuffer.SetCurrentPosition(10)

            Dim VolumeForBuffer As Integer
            VolumeForBuffer = 0
            ' DirectSound volume is attenuation in hundredths of a decibel, so 0 plays the buffer
            ' with no attenuation.
            SignalBuffer.Volume = VolumeForBuffer
        End If
        FreqSelMain.Response = 0
        ' Stop and keyboard-mode changes are blocked during playback; the polling loops below
        ' would not notice a closed form or a changed mode.
        StopButton.Enabled = False
        KeyboardButton.Enabled = False
        Application.DoEvents()

        Dim SignalPosition As Integer
        ' Default flags play the buffer once without looping, so Status.Playing turns False at the
        ' end of the data.
        If Not (SignalBuffer Is Nothing) Then SignalBuffer.Play(0, BufferPlayFlags.Default)
        ' The five inner loops run in order, once each, in a single pass. The last one ends with
        ' Stop, so in normal runs this outer loop runs once.
        While (SignalBuffer.Status.Playing)
            ' Moves focus to the control after StopButton in the tab order on each pass.
            SelectNextControl(StopButton, True, True, True, True)

            ' The 16-bit buffer is tracked by its write cursor, other resolutions by the play
            ' cursor. The same choice is repeated in every polling loop below.
            If FreqSelMain.SoundCardResolution = 16 Then SignalPosition = SignalBuffer.WritePosition Else SignalPosition = SignalBuffer.PlayPosition
            While (SignalPosition < (IsiNumberOfSamples * FreqSelMain.SamplingRate) * (FreqSelMain.MaskerDuration / 1000 - 0.05)) And (SignalPosition > 0)
                If FreqSelMain.SoundCardResolution = 16 Then SignalPosition = SignalBuffer.WritePosition Else SignalPosition = SignalBuffer.PlayPosition
                ResponseButton1.BackColor = System.Drawing.Color.Blue
                ResponseButton1.Refresh()
                ResponseButton2.Visible = True
                ResponseButton2.BackColor = System.Drawing.Color.LightGray
                ResponseButton2.Refresh()
                ResponseButton3.BackColor = System.Drawing.Color.LightGray
                ResponseButton3.Refresh()
            End While
            ' Gap before interval 2: B×(M − 0.05) up to B×(I + M − 0.05). With I = 0.3 that is
            ' 61740 to 114660. All buttons are grey.
            While (SignalPosition >= IsiNumberOfSamples * FreqSelMain.SamplingRate * (FreqSelMain.MaskerDuration / 1000 - 0.05)) And (SignalPosition < IsiNumberOfSamples * FreqSelMain.SamplingRate * (FreqSelMain.isi / 1000 + FreqSelMain.MaskerDuration / 1000 - 0.05))
                If FreqSelMain.SoundCardResolution = 16 Then SignalPosition = SignalBuffer.WritePosition Else SignalPosition = SignalBuffer.PlayPosition
                ResponseButton1.BackColor = System.Drawing.Color.LightGray
                ResponseButton1.Refresh()
                ResponseButton2.Visible = True
                ResponseButton2.BackColor = System.Drawing.Color.LightGray
                ResponseButton2.Refresh()
                ResponseButton3.BackColor = System.Drawing.Color.LightGray
                ResponseButton3.Refresh()
            End While
            ' Interval 2 is lit up to B×(I + 2M − 0.05), i.e. 114660 to 185220 in the same
            ' example.
            While (SignalPosition >= IsiNumberOfSamples * FreqSelMain.SamplingRate * (FreqSelMain.isi / 1000 + FreqSelMain.MaskerDuration / 1000 - 0.05)) And (SignalPosition < IsiNumberOfSamples * FreqSelMain.SamplingRate * (FreqSelMain.isi / 1000 + 2 * FreqSelMain.MaskerDuration / 1000 - 0.05))
                If FreqSelMain.SoundCardResolution = 16 Then SignalPosition = SignalBuffer.WritePosition Else SignalPosition = SignalBuffer.PlayPosition
                ResponseButton1.BackColor = System.Drawing.Color.LightGray
                ResponseButton1.Refresh()
                ResponseButton2.Visible = True
                ResponseButton2.BackColor = System.Drawing.Color.Blue
                ResponseButton2.Refresh()
                ResponseButton3.BackColor = System.Drawing.Color.LightGray
                ResponseButton3.Refresh()
            End While
            ' Second gap, up to B×2×(I + M − 0.05) = B×(2I + 2M − 0.1), i.e. above 185220 and
            ' below 229320. The strict > means a position exactly on the lower bound skips this
            ' loop.
            While (SignalPosition > IsiNumberOfSamples * FreqSelMain.SamplingRate * (FreqSelMain.isi / 1000 + 2 * FreqSelMain.MaskerDuration / 1000 - 0.05)) And (SignalPosition < IsiNumberOfSamples * FreqSelMain.SamplingRate * 2 * (FreqSelMain.isi / 1000 + FreqSelMain.MaskerDuration / 1000 - 0.05))
                If FreqSelMain.SoundCardResolution = 16 Then SignalPosition = SignalBuffer.WritePosition Else SignalPosition = SignalBuffer.PlayPosition
                ResponseButton1.BackColor = System.Drawing.Color.LightGray
                ResponseButton1.Refresh()
                ResponseButton2.Visible = True
                ResponseButton2.BackColor = System.Drawing.Color.LightGray
                ResponseButton2.Refresh()
                ResponseButton3.BackColor = System.Drawing.Color.LightGray
                ResponseButton3.Refresh()
            End While
            ' Interval 3 is lit up to B×(2I + 3M − 0.05), i.e. above 229320 and below 308700.
            ' Every boundary is shifted 50 ms early by the − 0.05 term.
            While (SignalPosition > IsiNumberOfSamples * FreqSelMain.SamplingRate * 2 * (FreqSelMain.isi / 1000 + FreqSelMain.MaskerDuration / 1000 - 0.05)) And (SignalPosition < IsiNumberOfSamples * FreqSelMain.SamplingRate * (2 * FreqSelMain.isi / 1000 + 3 * FreqSelMain.MaskerDuration / 1000 - 0.05))
                If FreqSelMain.SoundCardResolution = 16 Then SignalPosition = SignalBuffer.WritePosition Else SignalPosition = SignalBuffer.PlayPosition
                ResponseButton1.BackColor = System.Drawing.Color.LightGray
                ResponseButton1.Refresh()
                ResponseButton2.Visible = True
                ResponseButton2.BackColor = System.Drawing.Color.LightGray
                ResponseButton2.Refresh()
                ResponseButton3.BackColor = System.Drawing.Color.Blue
                ResponseButton3.Refresh()
            End While
            ' Busy-waits for the tail of the buffer, until the cursor reaches BufferBytes or wraps
            ' to 0.
            While (SignalPosition < SignalBuffer.Caps.BufferBytes) And (SignalPosition <> 0)
                If FreqSelMain.SoundCardResolution = 16 Then SignalPosition = SignalBuffer.WritePosition Else SignalPosition = SignalBuffer.PlayPosition
            End While
            SignalBuffer.Stop()
        End While
        SignalBuffer.Stop()
        ' After playback the Stop and keyboard controls are usable again and every button goes
        ' back to grey.
        StopButton.Enabled = True
        KeyboardButton.Enabled = True
        SelectNextControl(StopButton, True, True, True, True)
        Application.DoEvents()
        ResponseButton1.BackColor = Color.LightGray
        ResponseButton1.Refresh()
        ResponseButton2.Visible = True
        ResponseButton2.BackColor = Color.LightGray
        ResponseButton2.Refresh()
        ResponseButton3.BackColor = Color.LightGray
        ResponseButton3.Refresh()
        Me.Refresh()
        ResponseButton2.Refresh()
        ' The buttons are disabled and events are pumped before they are enabled again. Clicks
        ' queued during playback land on disabled buttons and are dropped, so only answers given
        ' after the sound counts.
        ResponseButton1.Enabled = False
        ResponseButton2.Enabled = False
        ResponseButton3.Enabled = False
        Application.DoEvents()
        ' Opens the numpad answer path in KeyboardButton_KeyDown for this trial; a numpad answer
        ' closes it again.
        FreqSelMain.KeyBoardActive = True
        ResponseButton1.Visible = True
        ResponseButton2.Visible = True
        ResponseButton3.Visible = True

        ResponseButton1.Enabled = True
        ResponseButton2.Enabled = True
        ResponseButton3.Enabled = True
        ' TrialNumber counts every trial played, including the two unscored ones.
        FreqSelMain.TrialNumber += 1
        Application.DoEvents()
        ' Puts focus back on KeyboardButton so its KeyDown handler receives numpad keys. With Flag
        ' set, the click can only turn NumLock on, never turn keyboard mode off.
        If KeyboardButtonPressed = True Then
            KeyboardButton.Select()
            KeyboardButton.Focus()
            Flag = True
            KeyboardButton.PerformClick()
            Flag = False
        End If

    End Sub

    ''' <summary>
    ''' Mouse answer for interval 1. It records the answer, gives feedback, then either plays
    ''' another opening trial or passes the answer to the staircase.
    ''' </summary>
    Private Sub ResponseButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResponseButton1.Click
        FreqSelMain.Response = 1
        ' Response is set before CollectHistory, so the call runs with this trial's answer in
        ' FreqSelMain.Response.
        ResponseBox.CollectHistory()
        Dim Strona As New DalroLix
        ResponseButton1.Enabled = False
        ResponseButton2.Enabled = False
        ResponseButton3.Enabled = False
        ' The count goes down on every answer, including those given after the staircase has
        ' started, where it only goes further below zero.
        FreqSelMain.InitialPairs = FreqSelMain.InitialPairs - 1
        Dim Delay As Integer
        Delay = 50
        ' Feedback is three flashes of 50 ms colour and 50 ms grey, about 300 ms: lime if interval
        ' 1 held the signal, red otherwise.
        If FreqSelMain.SignalInterval = 1 Then

            For i = 1 To 3
                Strona.pause(Delay)
                ResponseButton1.BackColor = System.Drawing.Color.Lime
                ResponseButton1.Refresh()
                Strona.pause(Delay)
                ResponseButton1.BackColor = System.Drawing.Color.LightGray
                ResponseButton1.Refresh()

            Next
        Else
            For i = 1 To 3
                Strona.pause(Delay)
                ResponseButton1.BackColor = System.Drawing.Color.Red
                ResponseButton1.Refresh()
                Strona.pause(Delay)
                ResponseButton1.BackColor = System.Drawing.Color.LightGray
                ResponseButton1.Refresh()
            Next
        End If
        Strona.pause(100)
        Application.DoEvents()
        ' The next trial starts from inside this click handler. It runs after the feedback, so the
        ' new SignalInterval is drawn only after the comparison above.
        If FreqSelMain.InitialPairs > 0 Then Call FiveInitials() Else PattersonMainExperiment3AFC(FreqSelMain.Response)
    End Sub

    ''' <summary>
    ''' Same as ResponseButton1_Click for interval 2.
    ''' </summary>
    Private Sub ResponseButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResponseButton2.Click
        FreqSelMain.Response = 2
        ResponseBox.CollectHistory()
        Dim Strona As New DalroLix
        ResponseButton1.Enabled = False
        ResponseButton2.Enabled = False
        ResponseButton3.Enabled = False
        FreqSelMain.InitialPairs = FreqSelMain.InitialPairs - 1


        Dim Delay As Integer
        Delay = 50
        If FreqSelMain.SignalInterval = 2 Then

            For i = 1 To 3
                Strona.pause(Delay)
                ResponseButton2.BackColor = System.Drawing.Color.Lime
                ResponseButton2.Refresh()
                Strona.pause(Delay)
                ResponseButton2.BackColor = System.Drawing.Color.LightGray
                ResponseButton2.Refresh()

            Next
        Else
            For i = 1 To 3
                Strona.pause(Delay)
                ResponseButton2.BackColor = System.Drawing.Color.Red
                ResponseButton2.Refresh()
                Strona.pause(Delay)
                ResponseButton2.BackColor = System.Drawing.Color.LightGray
                ResponseButton2.Refresh()
            Next
        End If
        ResponseButton2.Refresh()
        Strona.pause(100)
        Application.DoEvents()
        If FreqSelMain.InitialPairs > 0 Then FiveInitials() Else PattersonMainExperiment3AFC(FreqSelMain.Response)
    End Sub

    ''' <summary>
    ''' Same as ResponseButton1_Click for interval 3.
    ''' </summary>
    Private Sub ResponseButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResponseButton3.Click
        FreqSelMain.Response = 3
        ResponseBox.CollectHistory()
        Dim Strona As New DalroLix
        ResponseButton1.Enabled = False
        ResponseButton2.Enabled = False
        ResponseButton3.Enabled = False
        FreqSelMain.InitialPairs = FreqSelMain.InitialPairs - 1


        Dim Delay As Integer
        Delay = 50
        If FreqSelMain.SignalInterval = 3 Then

            For i = 1 To 3
                Strona.pause(Delay)
                ResponseButton3.BackColor = System.Drawing.Color.Lime
                ResponseButton3.Refresh()
                Strona.pause(Delay)
                ResponseButton3.BackColor = System.Drawing.Color.LightGray
                ResponseButton3.Refresh()

            Next
        Else
            For i = 1 To 3
                Strona.pause(Delay)
                ResponseButton3.BackColor = System.Drawing.Color.Red
                ResponseButton3.Refresh()
                Strona.pause(Delay)
                ResponseButton3.BackColor = System.Drawing.Color.LightGray
                ResponseButton3.Refresh()
            Next
        End If
        ResponseButton3.Refresh()
        Strona.pause(100)
        Application.DoEvents()
        If FreqSelMain.InitialPairs > 0 Then FiveInitials() Else PattersonMainExperiment3AFC(FreqSelMain.Response)
    End Sub
    ''' <summary>
    ''' Scores one answer with a down-up staircase, then either plays the next trial or finishes the
    ''' run. Reversals are stored in FreqSelMain.Turnpoints; when TurnpointNumber reaches
    ''' TotalNofTurnpoints, no further trial is played and ResponseBox computes the result.
    ''' </summary>
    Sub PattersonMainExperiment3AFC(ByVal Response As Integer)

        Dim Pulse2 As New SignalGenerationIntensityDiscrimination
        Dim IsiNumberOfSamples As Integer
        IsiNumberOfSamples = 2 * (FreqSelMain.SoundCardResolution / 8)

        Dim Strona As New DalroLix
        Dim Pulse As New SignalGeneration

        ' Sets how many correct answers in a row lower the level: 2 for "2d1u", 3 for "3d1u". For
        ' any other Procedure the value already in FreqSelMain is kept.
        If FreqSelMain.Procedure = "2d1u" Then
            FreqSelMain.MaxNumOfCorrectAnswers = 2
        End If

        If FreqSelMain.Procedure = "3d1u" Then
            FreqSelMain.MaxNumOfCorrectAnswers = 3
        End If


        Dim TurnpointsMultiplier As Integer
        ' Sets the step size. With 12 turnpoints the step is 4 dB while TurnpointNumber ≤ 4 and 2
        ' dB from the fifth turnpoint on. With any other total, 4/2 = 2, so the step is 4 dB only
        ' up to the second turnpoint.
        If FreqSelMain.TotalNofTurnpoints = 12 Then TurnpointsMultiplier = 1 Else TurnpointsMultiplier = 2
        Dim Step2 As Double
        If FreqSelMain.TurnpointNumber <= (4 / TurnpointsMultiplier) Then Step2 = 4 Else Step2 = 2
        ' Scoring is skipped once the target is reached. The check below then ends the run instead
        ' of playing.
        If FreqSelMain.TurnpointNumber < FreqSelMain.TotalNofTurnpoints Then

            ' A correct answer lowers the level only when the run of correct answers reaches
            ' MaxNumOfCorrectAnswers. Below that count the level and direction stay as they are.
            If Response = FreqSelMain.SignalInterval Then
                FreqSelMain.Answer = "Correct"
                FreqSelMain.NumberOfCOrrectAnswers += 1

                If FreqSelMain.NumberOfCOrrectAnswers = FreqSelMain.MaxNumOfCorrectAnswers Then
                    ' Turning from up to down is a reversal. The level before this step is stored
                    ' as the next turnpoint, and then the level is lowered by Step2.
                    If FreqSelMain.Direction = "up" Then

                        FreqSelMain.TurnpointNumber += 1
                        PattersonMethodTrial.GapGreenSlider()
                        FreqSelMain.NotchedNoiseMethod.Refresh()
                        FreqSelMain.Turnpoints(FreqSelMain.TurnpointNumber) = FreqSelMain.CurrentSignalLevel
                        System.Console.WriteLine("Turnpoint no. " & Convert.ToString(FreqSelMain.TurnpointNumber) & " = " & Convert.ToString(Math.Round(FreqSelMain.Turnpoints(FreqSelMain.TurnpointNumber), 2)) & _
                                                "  dB")
                        FreqSelMain.Direction = "down"
                        FreqSelMain.NumberOfCOrrectAnswers = 0
                        FreqSelMain.CurrentSignalLevel -= Step2
                    Else
                        ' Already moving down: the level is lowered and the count restarts with no
                        ' turnpoint recorded.
                        FreqSelMain.CurrentSignalLevel -= Step2
                        FreqSelMain.NumberOfCOrrectAnswers = 0
                        FreqSelMain.Direction = "down"
                    End If

                    ' regulowanie min pozomu slyszalnosci 
                    If FreqSelMain.CurrentSignalLevel < FreqSelMain.MinLevelForSine_TRUE Then
                        ' A level below MinLevelForSine_TRUE is replaced by that minimum plus 2
                        ' dB, and the listener is warned on each such trial.
                        FreqSelMain.CurrentSignalLevel = FreqSelMain.MinLevelForSine_TRUE + 2
                        MsgBox("Warning: desired signal level is below the least-significant bit." & vbCrLf _
                            & "To achieve lower levels repeat the calibration procedure" & vbCrLf & _
                            "and reduce the output voltage of your sound card.", , "FreqSel")
                    End If
                End If
            End If


            ' INCORRECT 
            If Response <> FreqSelMain.SignalInterval Then
                ' An incorrect answer raises the level by Step2 on every trial. It is a turnpoint
                ' only when it directly follows a correct answer and the staircase was moving
                ' down, or the correct count had just been reset by a down step.
                FreqSelMain.Answer = "Incorrect"
                If FreqSelMain.PreviousAnswer = "Correct" Then
                    ' A zero count after a correct answer means that answer completed a down step.
                    ' Example with 2d1u: correct, correct (level −4), then incorrect here, so the
                    ' lowered level is stored as a turnpoint.
                    If FreqSelMain.NumberOfCOrrectAnswers = 0 Then
                        FreqSelMain.TurnpointNumber += 1
                        PattersonMethodTrial.GapGreenSlider()
                        FreqSelMain.NotchedNoiseMethod.Refresh()
                        FreqSelMain.Turnpoints(FreqSelMain.TurnpointNumber) = FreqSelMain.CurrentSignalLevel
                        System.Console.WriteLine("Turnpoint no. " & Convert.ToString(FreqSelMain.TurnpointNumber) & " = " & Convert.ToString(Math.Round(FreqSelMain.Turnpoints(FreqSelMain.TurnpointNumber), 2)) & _
                                                "  dB")
                    Else

                        ' After a partial run of correct answers, only a staircase moving down
                        ' counts this as a reversal. Moving up, the level just goes up again.
                        If FreqSelMain.Direction = "down" Then
                            FreqSelMain.TurnpointNumber += 1
                            PattersonMethodTrial.GapGreenSlider()
                            FreqSelMain.NotchedNoiseMethod.Refresh()
                            FreqSelMain.Turnpoints(FreqSelMain.TurnpointNumber) = FreqSelMain.CurrentSignalLevel
                            System.Console.WriteLine("Turnpoint no. " + Convert.ToString(FreqSelMain.TurnpointNumber) + " = " + Convert.ToString(Math.Round(FreqSelMain.Turnpoints(FreqSelMain.TurnpointNumber), 2)) + _
                                                    "  dB")
                            FreqSelMain.NumberOfCOrrectAnswers = 0
                        End If
                        ' Every incorrect answer leaves the count at zero: here it is reset, and
                        ' after an earlier incorrect it was already zero.
                        FreqSelMain.NumberOfCOrrectAnswers = 0
                    End If
                End If
                ' The incorrect answer sets the direction to up, so the next completed run of
                ' correct answers records an up-to-down turnpoint.
                FreqSelMain.Direction = "up"
                FreqSelMain.CurrentSignalLevel += Step2
            End If


            ' Stored after both branches so the next call can tell whether an incorrect answer
            ' follows a correct one.
            FreqSelMain.PreviousAnswer = FreqSelMain.Answer
            ' At or above MaxLevelForSine the level is held at that maximum, and the
            ' overmodulation notice is shown for 500 ms.
            If FreqSelMain.CurrentSignalLevel >= FreqSelMain.MaxLevelForSine Then
                OvermodulationButton.Visible = True
                OvermodulationButton.Show()
                Refresh()
                Strona.pause(500)
                OvermodulationButton.Visible = False
                Refresh()
                FreqSelMain.CurrentSignalLevel = FreqSelMain.MaxLevelForSine
            End If
        End If

        ' Checked again because the scoring above may just have recorded the final turnpoint. In
        ' that case no more sound is played.
        If FreqSelMain.TurnpointNumber < FreqSelMain.TotalNofTurnpoints Then

            ' Draws the next signal interval after scoring, so the comparison above used the
            ' interval of the trial just answered. The updated CurrentSignalLevel is in place
            ' before the next stimulus is generated.
            FreqSelMain.SignalInterval = Int(3 * Rnd() + 1)
            Pulse2.MakeStimuliForPattersonMethod(FreqSelMain.SignalInterval)


            Dim FileName As String = "#.wav"
            Application.DoEvents()
            ' Same buffer setup as in FiveInitials, with the same branch-specific order of loading
            ' and resetting the current directory.
            If FreqSelMain.SoundCardResolution = 16 Then

                'OFFICJALNIE 16 BITOW
                If Not (SignalBuffer Is Nothing) Then SignalBuffer.Dispose()
                SoundDevice.Dispose()
                SoundDevice = New Device
                SoundDevice.SetCooperativeLevel(Me.Handle, CooperativeLevel.Priority)
                Dim desc As New BufferDescription()

                desc.ControlPositionNotify = True
                desc.ControlVolume = True
                desc.CanGetCurrentPosition = True
                desc.StaticBuffer = True 'bardzo wazne przy dostepie do position (sampels)
                desc.LocateInSoftware = True
                desc.StickyFocus = True
                desc.GlobalFocus = True
                desc.ControlPan = True

                SignalBuffer = New SecondaryBuffer(FileName, desc, SoundDevice)

                System.IO.Directory.SetCurrentDirectory(FreqSelMain.ApplicationRootDirectory)


                SignalBuffer.SetCurrentPosition(10)

            End If
            If FreqSelMain.SoundCardResolution = 24 Then
                System.IO.Directory.SetCurrentDirectory(FreqSelMain.ApplicationRootDirectory)
                Me.Refresh()
                If Not (SignalBuffer Is Nothing) Then SignalBuffer.Dispose()
                SoundDevice.Dispose()
                SoundDevice = New Device
                SoundDevice.SetCooperativeLevel(Me.Handle, CooperativeLevel.Priority)
                Dim desc As New BufferDescription()

                desc.ControlPositionNotify = True
                desc.ControlVolume = True
                desc.CanGetCurrentPosition = True
                desc.LocateInSoftware = False
                desc.StaticBuffer = True
                SignalBuffer = New SecondaryBuffer(FileName, desc, SoundDevice)
                SignalBuffer.SetCurrentPosition(10)
                Dim VolumeForBuffer As Integer
                VolumeForBuffer = 0
                SignalBuffer.Volume = VolumeForBuffer
            End If
            ' Both branches end with the current directory set to ApplicationRootDirectory.
            System.IO.Directory.SetCurrentDirectory(FreqSelMain.ApplicationRootDirectory)

            StopButton.Enabled = False
            KeyboardButton.Enabled = False

            FreqSelMain.Response = 0
            Application.DoEvents()
            Dim SignalPosition As Integer
            ' The playback, highlighting and re-arming below match FiveInitials; see the boundary
            ' examples there.
            If Not (SignalBuffer Is Nothing) Then SignalBuffer.Play(0, BufferPlayFlags.Default)
            While (SignalBuffer.Status.Playing)
                SelectNextControl(StopButton, True, True, True, True)

                If FreqSelMain.SoundCardResolution = 16 Then SignalPosition = SignalBuffer.WritePosition Else SignalPosition = SignalBuffer.PlayPosition
                While (SignalPosition < (IsiNumberOfSamples * FreqSelMain.SamplingRate) * (FreqSelMain.MaskerDuration / 1000 - 0.05)) And (SignalPosition > 0)
                    If FreqSelMain.SoundCardResolution = 16 Then SignalPosition = SignalBuffer.WritePosition Else SignalPosition = SignalBuffer.PlayPosition
                    ResponseButton1.BackColor = System.Drawing.Color.Blue
                    ResponseButton1.Refresh()
                    ResponseButton2.Visible = True
                    ResponseButton2.BackColor = System.Drawing.Color.LightGray
                    ResponseButton2.Refresh()
                    ResponseButton3.BackColor = System.Drawing.Color.LightGray
                    ResponseButton3.Refresh()
                End While
                While (SignalPosition >= IsiNumberOfSamples * FreqSelMain.SamplingRate * (FreqSelMain.MaskerDuration / 1000 - 0.05)) And (SignalPosition < IsiNumberOfSamples * FreqSelMain.SamplingRate * (FreqSelMain.isi / 1000 + FreqSelMain.MaskerDuration / 1000 - 0.05))
                    If FreqSelMain.SoundCardResolution = 16 Then SignalPosition = SignalBuffer.WritePosition Else SignalPosition = SignalBuffer.PlayPosition
                    ResponseButton1.BackColor = System.Drawing.Color.LightGray
                    ResponseButton1.Refresh()
                    ResponseButton2.Visible = True
                    ResponseButton2.BackColor = System.Drawing.Color.LightGray
                    ResponseButton2.Refresh()
                    ResponseButton3.BackColor = System.Drawing.Color.LightGray
                    ResponseButton3.Refresh()
                End While
                While (SignalPosition >= IsiNumberOfSamples * FreqSelMain.SamplingRate * (FreqSelMain.isi / 1000 + FreqSelMain.MaskerDuration / 1000 - 0.05)) And (SignalPosition < IsiNumberOfSamples * FreqSelMain.SamplingRate * (FreqSelMain.isi / 1000 + 2 * FreqSelMain.MaskerDuration / 1000 - 0.05))
                    If FreqSelMain.SoundCardResolution = 16 Then SignalPosition = SignalBuffer.WritePosition Else SignalPosition = SignalBuffer.PlayPosition
                    ResponseButton1.BackColor = System.Drawing.Color.LightGray
                    ResponseButton1.Refresh()
                    ResponseButton2.Visible = True
                    ResponseButton2.BackColor = System.Drawing.Color.Blue
                    ResponseButton2.Refresh()
                    ResponseButton3.BackColor = System.Drawing.Color.LightGray
                    ResponseButton3.Refresh()
                End While
                While (SignalPosition > IsiNumberOfSamples * FreqSelMain.SamplingRate * (FreqSelMain.isi / 1000 + 2 * FreqSelMain.MaskerDuration / 1000 - 0.05)) And (SignalPosition < IsiNumberOfSamples * FreqSelMain.SamplingRate * 2 * (FreqSelMain.isi / 1000 + FreqSelMain.MaskerDuration / 1000 - 0.05))
                    If FreqSelMain.SoundCardResolution = 16 Then SignalPosition = SignalBuffer.WritePosition Else SignalPosition = SignalBuffer.PlayPosition
                    ResponseButton1.BackColor = System.Drawing.Color.LightGray
                    ResponseButton1.Refresh()
                    ResponseButton2.Visible = True
                    ResponseButton2.BackColor = System.Drawing.Color.LightGray
                    ResponseButton2.Refresh()
                    ResponseButton3.BackColor = System.Drawing.Color.LightGray
                    ResponseButton3.Refresh()
                End While
                While (SignalPosition > IsiNumberOfSamples * FreqSelMain.SamplingRate * 2 * (FreqSelMain.isi / 1000 + FreqSelMain.MaskerDuration / 1000 - 0.05)) And (SignalPosition < IsiNumberOfSamples * FreqSelMain.SamplingRate * (2 * FreqSelMain.isi / 1000 + 3 * FreqSelMain.MaskerDuration / 1000 - 0.05))
                    If FreqSelMain.SoundCardResolution = 16 Then SignalPosition = SignalBuffer.WritePosition Else SignalPosition = SignalBuffer.PlayPosition
                    ResponseButton1.BackColor = System.Drawing.Color.LightGray
                    ResponseButton1.Refresh()
                    ResponseButton2.Visible = True
                    ResponseButton2.BackColor = System.Drawing.Color.LightGray
                    ResponseButton2.Refresh()
                    ResponseButton3.BackColor = System.Drawing.Color.Blue
                    ResponseButton3.Refresh()
                End While
                While (SignalPosition < SignalBuffer.Caps.BufferBytes) And (SignalPosition <> 0)
                    If FreqSelMain.SoundCardResolution = 16 Then SignalPosition = SignalBuffer.WritePosition Else SignalPosition = SignalBuffer.PlayPosition
                End While
                SignalBuffer.Stop()
            End While
            SignalBuffer.Stop()
            StopButton.Enabled = True
            KeyboardButton.Enabled = True
            Application.DoEvents()
            SelectNextControl(StopButton, True, True, True, True)
            Application.DoEvents()
            ResponseButton1.BackColor = Color.LightGray
            ResponseButton1.Refresh()
            ResponseButton2.Visible = True
            ResponseButton2.BackColor = Color.LightGray
            ResponseButton2.Refresh()
            ResponseButton3.BackColor = Color.LightGray
            ResponseButton3.Refresh()
            Me.Refresh()
            ResponseButton2.Refresh()
            ResponseButton1.Enabled = False
            ResponseButton2.Enabled = False
            ResponseButton3.Enabled = False
            Application.DoEvents()
            FreqSelMain.KeyBoardActive = True
            ResponseButton1.Visible = True
            ResponseButton2.Visible = True
            ResponseButton3.Visible = True
            ResponseButton1.Enabled = True
            ResponseButton2.Enabled = True
            ResponseButton3.Enabled = True
            ' The next answer to arrive comes back into this method through a response handler.
            FreqSelMain.TrialNumber += 1
            Application.DoEvents()
            If KeyboardButtonPressed = True Then
                KeyboardButton.Select()
                KeyboardButton.Focus()
                Flag = True
                KeyboardButton.PerformClick()
                Flag = False
            End If
        Else
            ' Run complete: the form is hidden and the stored turnpoints are passed to ResponseBox
            ' for the final calculation, then saved and shown, in that order.
            Me.Hide()
            ResponseBox.FinalCalculation(FreqSelMain.Turnpoints)
            ResponseBox.SaveResults()
            ResponseBox.DisplayFinalResult()
        End If


    End Sub
    ''' <summary>
    ''' Toggles numpad answering, using NumLock's state as the switch. When NumLock is off it is
    ''' turned on and keyboard mode starts. When it is on, a user click turns it off and ends
    ''' keyboard mode, and a code click with Flag set does nothing.
    ''' </summary>
    Private Sub KeyboardButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles KeyboardButton.Click

        If My.Computer.Keyboard.NumLock = False Then
            Dim NumlockDirectory As String
            NumlockDirectory = FreqSelMain.TempDirectory & "\numlock.exe"
            Using Numlock As Process = Process.Start(NumlockDirectory, "on")
            End Using
            ' Green text marks keyboard mode as active; black marks it as off.
            KeyboardButton.ForeColor = System.Drawing.Color.Green
            KeyboardButtonPressed = True
            KeyboardActive = True
        Else
            If Flag = False Then
                Dim NumlockDirectory As String
                NumlockDirectory = FreqSelMain.TempDirectory & "\numlock.exe"
                Using Numlock As Process = Process.Start(NumlockDirectory, "off")
                End Using
                KeyboardButton.ForeColor = System.Drawing.Color.Black
                KeyboardButtonPressed = False
                KeyboardActive = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Numpad answer path, active only between the end of a trial's playback and the first numpad
    ''' answer. Keys other than NumPad1 to NumPad3 do nothing beyond the NumLock check.
    ''' </summary>
    Private Sub KeyboardButton_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles KeyboardButton.KeyDown

        If FreqSelMain.KeyBoardActive = True Then


            Dim Strona As New DalroLix
            Dim Delay As Integer
            ' NumLock is forced on before the key is read, so the numpad keeps sending NumPad key
            ' codes.
            If My.Computer.Keyboard.NumLock = False Then
                Dim NumlockDirectory As String
                NumlockDirectory = FreqSelMain.TempDirectory & "\numlock.exe"
                Using Numlock As Process = Process.Start(NumlockDirectory, "on")
                End Using
            End If

            If e.KeyCode = Keys.NumPad1 Then
                ' Clearing the flag first means further numpad presses are ignored during the
                ' feedback and the next trial's playback.
                FreqSelMain.KeyBoardActive = False
                FreqSelMain.Response = 1
                ResponseBox.CollectHistory()
                ResponseButton1.Enabled = False
                ResponseButton2.Enabled = False
                ResponseButton3.Enabled = False
                FreqSelMain.InitialPairs = FreqSelMain.InitialPairs - 1


                Delay = 50
                If FreqSelMain.SignalInterval = 1 Then

                    For i = 1 To 3
                        Strona.pause(Delay)
                        ResponseButton1.BackColor = System.Drawing.Color.Lime
                        ResponseButton1.Refresh()
                        Strona.pause(Delay)
                        ResponseButton1.BackColor = System.Drawing.Color.LightGray
                        ResponseButton1.Refresh()

                    Next
                Else
                    For i = 1 To 3
                        Strona.pause(Delay)
                        ResponseButton1.BackColor = System.Drawing.Color.Red
                        ResponseButton1.Refresh()
                        Strona.pause(Delay)
                        ResponseButton1.BackColor = System.Drawing.Color.LightGray
                        ResponseButton1.Refresh()
                    Next
                End If
                Strona.pause(100)
                Application.DoEvents()

                If FreqSelMain.InitialPairs > 0 Then FiveInitials() Else PattersonMainExperiment3AFC(FreqSelMain.Response)
            End If


            ' Same as the NumPad1 branch for interval 2. The InitialPairs decrement comes before
            ' the answer is recorded here, which gives the same state by the time the branch test
            ' runs.
            If e.KeyCode = Keys.NumPad2 Then
                FreqSelMain.KeyBoardActive = False
                Delay = 50
                FreqSelMain.InitialPairs = FreqSelMain.InitialPairs - 1
                FreqSelMain.Response = 2
                ResponseBox.CollectHistory()
                ResponseButton1.Enabled = False
                ResponseButton2.Enabled = False
                ResponseButton3.Enabled = False

                If FreqSelMain.SignalInterval = 2 Then


                    For i = 1 To 3
                        Strona.pause(Delay)
                        ResponseButton2.BackColor = System.Drawing.Color.Lime
                        ResponseButton2.Refresh()
                        Strona.pause(Delay)
                        ResponseButton2.BackColor = System.Drawing.Color.LightGray
                        ResponseButton2.Refresh()


                    Next
                Else

                    For i = 1 To 3
                        Strona.pause(Delay)
                        ResponseButton2.BackColor = System.Drawing.Color.Red
                        ResponseButton2.Refresh()
                        Strona.pause(Delay)
                        ResponseButton2.BackColor = System.Drawing.Color.LightGray
                        ResponseButton2.Refresh()
                    Next
                End If
                Strona.pause(100)
                Application.DoEvents()
                If FreqSelMain.InitialPairs > 0 Then FiveInitials() Else PattersonMainExperiment3AFC(FreqSelMain.Response)
            End If
            ' Same as the NumPad1 branch for interval 3.
            If e.KeyCode = Keys.NumPad3 Then
                FreqSelMain.KeyBoardActive = False
                Delay = 50
                FreqSelMain.InitialPairs = FreqSelMain.InitialPairs - 1
                FreqSelMain.Response = 3
                ResponseBox.CollectHistory()
                ResponseButton1.Enabled = False
                ResponseButton2.Enabled = False
                ResponseButton3.Enabled = False


                If FreqSelMain.SignalInterval = 3 Then

                    For i = 1 To 3
                        Strona.pause(Delay)
                        ResponseButton3.BackColor = System.Drawing.Color.Lime
                        ResponseButton3.Refresh()
                        Strona.pause(Delay)
                        ResponseButton3.BackColor = System.Drawing.Color.LightGray
                        ResponseButton3.Refresh()
                    Next
                Else
                    For i = 1 To 3
                        Strona.pause(Delay)
                        ResponseButton3.BackColor = System.Drawing.Color.Red
                        ResponseButton3.Refresh()
                        Strona.pause(Delay)
                        ResponseButton3.BackColor = System.Drawing.Color.LightGray
                        ResponseButton3.Refresh()
                    Next
                End If
                Strona.pause(100)
                Application.DoEvents()
                If FreqSelMain.InitialPairs > 0 Then FiveInitials() Else PattersonMainExperiment3AFC(FreqSelMain.Response)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Ends the run with a fixed turnpoint list instead of measured values, then runs the same
    ''' final calculation, save and display as a finished run. The button is shown only in the case
    ''' described in Load.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
        ' Fixed lists exist only for totals of 12, 10 and 8. For any other total, Turnpoints keeps
        ' whatever it already holds.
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
        ' Called after Me.Close in this handler, so the result is computed and shown after the
        ' response box has been closed.
        ResponseBox.FinalCalculation(FreqSelMain.Turnpoints)
        ResponseBox.SaveResults()
        ResponseBox.DisplayFinalResult()
    End Sub

End Class
