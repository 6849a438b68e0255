''' <summary>
''' Response box of the CMR program for the 2 AFC procedure: this program's copy of 010_Masking's
''' ResponseBox (MASK and Trial pointed at CMR and CMR_Trial, Trial.calrelin at CMR_Trial.olek), with the
''' stimulus built for CMR's simultaneous masker (Przypadki_2AFC).
''' </summary>
Imports Microsoft.DirectX
Imports Microsoft.DirectX.DirectSound
Public Class ResponseBox
    ''' <summary>
    ''' The trial's stimulus (the test ear's channel and the silent one) and the interval durations in ms
    ''' that the playback lights follow; Przypadki fills them.
    ''' </summary>
    Public FinalSignals_FINAL(), ZEROS_FINAL() As Double
    Public SignalIntervalDuration, NonSignalIntervalDuration As Double
    Public SignalBuffer As SecondaryBuffer
    Public SoundDevice = New Device
    Public StopPressed As Boolean = False
    Dim KeyboardButtonPressed As Boolean = False
    Dim KeyboardPressed As Boolean = False
    Dim Flag As Boolean = False

    ''' <summary>
    ''' The load handler runs the first trial itself. The form is shown before FiveInitials blocks
    ''' during playback.
    ''' </summary>
    Private Sub ResponseBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim MaskProgDirectory As String
        Me.Text = "Response Box : " & CMR.Method & " and " & CMR.Procedure & " procedure"

        If CMR_Trial.olek = True Then
            Button1.Visible = True
        Else
            Button1.Visible = False
        End If

        Me.Refresh()
        Me.Show()

        'turn off the numlock
        MaskProgDirectory = CMR.TempDirectory
        ' Windows reports NumPad1 and NumPad2 key codes only while NumLock is on. With NumLock
        ' off, keypad answers are impossible until keypad mode is switched on. Process.Start does
        ' not wait for numlock.exe to finish.
        Process.Start(MaskProgDirectory & "\numlock.exe", "off").Dispose()

        OvermodulationButton.Visible = False

        StopButton.Visible = True
        StopButton.Enabled = True


        'reset values for main experiment
        CMR.Direction = "down"
        ' Together with a zero count, this means the first scored error cannot create a turnpoint.
        CMR.PreviousAnswer = "Incorrect"
        CMR.NumberOfCOrrectAnswers = 0
        CMR.TurnpointNumber = 0
        ' The answer handlers decrement this before deciding what comes next. Answers to trials 1
        ' and 2 start FiveInitials again. The answer to trial 3 brings it to 0, so that answer is
        ' the first one MainExperiment scores. The value keeps falling afterwards, so every later
        ' answer goes to MainExperiment.
        CMR.InitialPairs = 3
        CMR.Deviation = CMR.InitialDeviation

        'start experiment
        FiveInitials()
    End Sub

    ''' <summary>
    ''' Ends the run without results. The run flags are cleared, the Trial form is shown again only
    ''' when BMLDExperimentType is 0, and NumLock is switched off only if it is on.
    ''' </summary>
    Public Sub StopButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StopButton.Click
        Dim msg As String

        Me.Hide()
        CMR_Trial.GapGreenSliderOff()
        StopPressed = True
        Dim enk As DalroLix = New DalroLix

        'actions taken when the StopButton is pressed

        CMR.SuccesfullyFinished = False
        ' Also reached through PerformClick from the trial code when levels exceed full scale.
        enk.pause(5) 'give time for clean finish
        CMR.MainMeasuremet = False

        'dispaly main masking form
        If CMR.BMLDExperimentType = 0 Then
            CMR_Trial.Show()
            CMR_Trial.Enabled = True
        End If


        If My.Computer.Keyboard.NumLock = True Then
            msg = CMR.TempDirectory
            Process.Start(msg & "\numlock.exe", "off").Dispose()
        End If

        KeyboardButton.Enabled = False
        KeyboardButtonPressed = False
    End Sub

    Public Sub CanCantHear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Plays one warm-up trial. It draws a new random interval, builds the stimulus and writes it
    ''' to "#.wav", plays it with the interval lights, then enables the response buttons. The level
    ''' is not tracked here.
    ''' </summary>
    Sub FiveInitials()
        Dim Xtemp As Integer
        Dim dur As Integer
        Dim enk As DalroLix
        Dim signalGenerator As New SignalGeneration
        Dim bufferDesc As BufferDescription
        Dim waveFile As String
        Dim p As Integer
        Dim noisesGeneration As NoiseGeneration


        CMR.SignalInterval = Int(2.0! * Rnd() + 1) ' It is set up HERE signal can be in first [1] or second [2] interval

        ' Bytes per stereo frame: 2 channels times SoundCardResolution / 8 bytes. That gives 4 for
        ' 16-bit and 6 for 24-bit. Multiplied by SamplingRate and a time in seconds, it gives a
        ' byte offset that the buffer cursors can be compared with.
        Xtemp = CInt(2 * (CMR.SoundCardResolution / 8))

        enk = New DalroLix

        CMR.Response = 0 'zero means that subject not pressed any button yet so user!

        ResponseButton1.Visible = True
        ResponseButton1.BackColor = Color.LightGray
        ResponseButton1.Refresh()

        ResponseButton2.Visible = True
        ResponseButton2.BackColor = Color.LightGray
        ResponseButton2.Refresh()

        ResponseButton1.Enabled = False
        ResponseButton2.Enabled = False
        Me.Refresh()

        Przypadki_2AFC()

        ' Samples above 1.0 are beyond full scale of the wave format. The jump to
        ' no_signal_generation means nothing is written or played for this trial once the stop
        ' handler has run.
        If DalroLix.FindMax(FinalSignals_FINAL) > 1.0! Then MsgBox("Levels are too high") : StopButton.PerformClick() : GoTo no_signal_generation

        'AND HERE HEADPHONES!
        ReleaseSound()

        noisesGeneration = New NoiseGeneration
        If CMR.SoundCardResolution = 16 Then
            ' For "L" the stimulus is passed first and the zero array second; "R" swaps them. Any
            ' other Ear value writes no file, and the buffer below loads whatever "#.wav" already
            ' exists.
            If CMR.Ear.ToUpper = "L" Then noisesGeneration.SaveSignalToWaveFile(FinalSignals_FINAL, ZEROS_FINAL, "#.wav", CMR.SamplingRate, "B")
            If CMR.Ear.ToUpper = "R" Then noisesGeneration.SaveSignalToWaveFile(ZEROS_FINAL, FinalSignals_FINAL, "#.wav", CMR.SamplingRate, "B")
        End If
        If CMR.SoundCardResolution = 24 Then
            If CMR.Ear.ToUpper = "L" Then noisesGeneration.SaveSignalTo24BIT_WaveFile(FinalSignals_FINAL, ZEROS_FINAL, "#.wav", CMR.SamplingRate)
            If CMR.Ear.ToUpper = "R" Then noisesGeneration.SaveSignalTo24BIT_WaveFile(ZEROS_FINAL, FinalSignals_FINAL, "#.wav", CMR.SamplingRate)
        End If

        waveFile = "#.wav"

        Application.DoEvents()

        If CMR.SoundCardResolution = 16 Then
            '---------------------------------------------------
            '
            ' Using DirectSound and .wav file to play the training tone
            '
            '---------------------------------------------------           
            SoundDevice = New Device
            SoundDevice.SetCooperativeLevel(Me.Handle, CooperativeLevel.Priority)

            bufferDesc = New BufferDescription
            bufferDesc.ControlPositionNotify = True
            bufferDesc.ControlVolume = True
            bufferDesc.CanGetCurrentPosition = True
            bufferDesc.StaticBuffer = True
            bufferDesc.LocateInSoftware = True
            ' Sticky and global focus keep the buffer audible when the response box or the
            ' application loses focus.
            bufferDesc.StickyFocus = True
            bufferDesc.GlobalFocus = True
            bufferDesc.ControlPan = True

            ' The wave file name is relative, so it resolves against the current directory at this
            ' moment. This branch loads it before resetting the directory to
            ' ApplicationRootDirectory; the 24-bit branch resets first.
            SignalBuffer = New SecondaryBuffer(waveFile, bufferDesc, SoundDevice)
            System.IO.Directory.SetCurrentDirectory(CMR.ApplicationRootDirectory)
            ' The first argument of Play is a priority, not a position, so playback starts at this
            ' 10-byte offset.
            SignalBuffer.SetCurrentPosition(10)
        End If


        If CMR.SoundCardResolution = 24 Then
            System.IO.Directory.SetCurrentDirectory(CMR.ApplicationRootDirectory)
            '---------------------------------------------------------------------
            '                     24 BIT PCM SOUND CARD
            '
            '              Using DirectSound and .wav file to play the TRAINING tone
            '
            '--------------------------------------------------------------------- 
            SoundDevice = New Device
            SoundDevice.SetCooperativeLevel(Me.Handle, CooperativeLevel.Priority)

            bufferDesc = New BufferDescription
            bufferDesc.ControlPositionNotify = True
            bufferDesc.ControlVolume = True
            bufferDesc.CanGetCurrentPosition = True
            bufferDesc.LocateInSoftware = False
            bufferDesc.StaticBuffer = True

            SignalBuffer = New SecondaryBuffer(waveFile, bufferDesc, SoundDevice)
            SignalBuffer.SetCurrentPosition(10)
            p = 0
            ' DirectSound volume is attenuation in hundredths of a decibel. 0 plays the file at
            ' its written level.
            SignalBuffer.Volume() = p
        End If
        '-------------------------------------------------------------------------------
        '
        '                      Total silence on the soundcard!!!
        '
        '-------------------------------------------------------------------------------
        StopButton.Enabled = False
        ' Stop and keyboard input stay disabled and KeyBoardActive is cleared for the whole
        ' presentation. No answer can arrive before both intervals have played.
        KeyboardButton.Enabled = False
        KeyboardButton.Refresh()
        CMR.KeyBoardActive = False
        Application.DoEvents()

        CMR.Response = 0 'in order to make sure that subject responded in the second interval
        '-------------------------------------------------------------------------------
        '
        'GENERATE THE SIGNAL IN THE 1st INTERVAL
        '
        '-------------------------------------------------------------------------------
        If CMR.SignalInterval = 1 Then

            If Not SignalBuffer Is Nothing Then SignalBuffer.Play(0, BufferPlayFlags.Default)

            ' Busy-wait on the cursor position with no message pumping. Each button is painted
            ' through Refresh, because paint messages are not processed until playback ends. The
            ' outer loop ends when the non-looping Play started above reaches the end of the
            ' buffer.
            While SignalBuffer.Status.Playing = True
                Me.SelectNextControl(StopButton, True, True, True, True)

                ' to co poniżej to JEST RUCH RĘKĄ PO BUFOREM IDZIE POZYCJI
                If CMR.SoundCardResolution = 16 Then
                    ' The 16-bit path tracks the write cursor, which DirectSound keeps ahead of
                    ' the play cursor. Its light changes therefore come slightly earlier than on
                    ' the 24-bit path, which tracks the play cursor.
                    dur = SignalBuffer.WritePosition()
                Else
                    dur = SignalBuffer.PlayPosition()
                End If


                ' Byte offset at which button 1 goes dark, 50 ms before the first interval's
                ' nominal end. Example: 16-bit at 44100 Hz with a 300 ms interval gives 4 * 44100
                ' * 0.25 = 44100 bytes. The dur > 0 test leaves the loop whenever the cursor reads
                ' 0.
                While dur < Xtemp * CMR.SamplingRate * (SignalIntervalDuration / 1000 - 0.05) And dur > 0
                    If CMR.SoundCardResolution = 16 Then
                        dur = SignalBuffer.WritePosition()
                    Else
                        dur = SignalBuffer.PlayPosition()
                    End If
                    ResponseButton1.BackColor = Color.Blue
                    ResponseButton1.Refresh()
                    ResponseButton2.Visible = True
                    ResponseButton2.BackColor = Color.LightGray
                    ResponseButton2.Refresh()

                End While


                ' Between the two thresholds both buttons stay grey. The upper bound uses isi +
                ' NonSignalIntervalDuration in the same byte units.
                While dur >= Xtemp * CMR.SamplingRate * (SignalIntervalDuration / 1000 - 0.05) And dur < Xtemp * CMR.SamplingRate * ((CMR.isi_MS + NonSignalIntervalDuration) / 1000 - 0.05)
                    If CMR.SoundCardResolution = 16 Then
                        dur = SignalBuffer.WritePosition()
                    Else
                        dur = SignalBuffer.PlayPosition()
                    End If
                    ResponseButton1.BackColor = Color.LightGray
                    ResponseButton1.Refresh()
                    ResponseButton2.Visible = True
                    ResponseButton2.BackColor = Color.LightGray
                    ResponseButton2.Refresh()

                End While

                While dur >= Xtemp * CMR.SamplingRate * ((CMR.isi_MS + NonSignalIntervalDuration) / 1000 - 0.05)
                    If CMR.SoundCardResolution = 16 Then
                        dur = SignalBuffer.WritePosition()
                    Else
                        dur = SignalBuffer.PlayPosition()
                    End If
                    ResponseButton1.BackColor = Color.LightGray
                    ResponseButton1.Refresh()
                    ResponseButton2.Visible = True
                    ResponseButton2.BackColor = Color.Blue
                    ResponseButton2.Refresh()

                End While

                ' Spins until the cursor reaches the buffer end or wraps to 0, so Stop is issued
                ' only after the whole stimulus has played.
                While dur < SignalBuffer.Caps.BufferBytes And dur <> 0
                    If CMR.SoundCardResolution = 16 Then
                        dur = SignalBuffer.WritePosition()
                    Else
                        dur = SignalBuffer.PlayPosition()
                    End If
                End While

                SignalBuffer.Stop()


            End While
            '-------------------------------------------------------------------------------
            '
            'GENERATE THE SIGNAL IN THE 2nd INTERVAL
            '
            '-------------------------------------------------------------------------------
        End If

        ' Same schedule as interval 1 with the two durations swapped, because here the masker-only
        ' interval comes first.
        If CMR.SignalInterval = 2 Then

            If Not SignalBuffer Is Nothing Then SignalBuffer.Play(0, BufferPlayFlags.Default)

            While SignalBuffer.Status.Playing = True
                Me.SelectNextControl(StopButton, True, True, True, True)
                If CMR.SoundCardResolution = 16 Then
                    dur = SignalBuffer.WritePosition()
                Else
                    dur = SignalBuffer.PlayPosition()
                End If

                While dur < Xtemp * CMR.SamplingRate * (NonSignalIntervalDuration / 1000 - 0.05) And dur > 0
                    If CMR.SoundCardResolution = 16 Then
                        dur = SignalBuffer.WritePosition()
                    Else
                        dur = SignalBuffer.PlayPosition()
                    End If
                    ResponseButton1.BackColor = Color.Blue
                    ResponseButton1.Refresh()
                    ResponseButton2.Visible = True
                    ResponseButton2.BackColor = Color.LightGray
                    ResponseButton2.Refresh()

                End While

                While dur >= Xtemp * CMR.SamplingRate * (NonSignalIntervalDuration / 1000 - 0.05) And dur < Xtemp * CMR.SamplingRate * ((CMR.isi_MS + SignalIntervalDuration) / 1000 - 0.05)
                    If CMR.SoundCardResolution = 16 Then
                        dur = SignalBuffer.WritePosition()
                    Else
                        dur = SignalBuffer.PlayPosition()
                    End If
                    ResponseButton1.BackColor = Color.LightGray
                    ResponseButton1.Refresh()
                    ResponseButton2.Visible = True
                    ResponseButton2.BackColor = Color.LightGray
                    ResponseButton2.Refresh()

                End While
                While dur >= Xtemp * CMR.SamplingRate * ((CMR.isi_MS + SignalIntervalDuration) / 1000 - 0.05)
                    If CMR.SoundCardResolution = 16 Then
                        dur = SignalBuffer.WritePosition()
                    Else
                        dur = SignalBuffer.PlayPosition()
                    End If
                    ResponseButton1.BackColor = Color.LightGray
                    ResponseButton1.Refresh()
                    ResponseButton2.Visible = True
                    ResponseButton2.BackColor = Color.Blue
                    ResponseButton2.Refresh()
                End While
                While dur < SignalBuffer.Caps.BufferBytes And dur <> 0
                    If CMR.SoundCardResolution = 16 Then
                        dur = SignalBuffer.WritePosition()
                    Else
                        dur = SignalBuffer.PlayPosition()
                    End If
                End While

                SignalBuffer.Stop()

            End While
        End If

        Application.DoEvents()
        ' Also stops the buffer on paths where the polling loop was never entered.
        SignalBuffer.Stop()

        StopButton.Enabled = True
        KeyboardButton.Enabled = True
        CMR.KeyBoardActive = True
        ' The response buttons are still disabled and the overmodulation button is hidden. The
        ' next tab stop after StopButton is therefore KeyboardButton (TabIndex 9). Keypad presses
        ' go only to the focused control, and KeyDown is handled on KeyboardButton alone.
        Me.SelectNextControl(StopButton, True, True, True, True)
        Application.DoEvents()

        ResponseButton1.BackColor = Color.LightGray
        ResponseButton1.Refresh()
        ResponseButton2.Visible = True
        ResponseButton2.BackColor = Color.LightGray
        ResponseButton2.Refresh()

        Me.Refresh()
        ResponseButton2.Refresh()

        ResponseButton1.Enabled = False
        ResponseButton2.Enabled = False
        Application.DoEvents()
        CMR.KeyBoardActive = True

        ResponseButton1.Visible = True
        ResponseButton2.Visible = True
        ' Responses are enabled only now. Every answer handler disables both buttons first, so
        ' each trial accepts one answer.
        ResponseButton1.Enabled = True
        ResponseButton2.Enabled = True
        CMR.TrialNumber = CMR.TrialNumber + 1

        Application.DoEvents()

        ' In keypad mode, clicking with Flag set makes KeyboardButton_Click turn NumLock back on
        ' if it was lost, while skipping the switch-off branch. Keypad mode therefore survives
        ' this click.
        If KeyboardButtonPressed = True Then
            KeyboardButton.Select()
            KeyboardButton.Focus()
            Flag = True

            KeyboardButton.PerformClick()
            Flag = False
        End If

no_signal_generation:
    End Sub

    Private Sub ResponseButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResponseButton1.Click

        CMR.Response = 1
        Dim i As Integer
        Dim waiting_interval As Integer
        Dim enk As DalroLix = New DalroLix
        ResponseButton1.Enabled = False
        ResponseButton2.Enabled = False

        ' ResponseButton2_Click and the keypad handler repeat this step. All three must decrement
        ' InitialPairs the same way for the warm-up count to stay at three.
        CMR.InitialPairs = CMR.InitialPairs - 1


        waiting_interval = 50

        ' Lime flashes mean the chosen interval held the tone; red means it did not. The feedback
        ' is three on/off cycles of waiting_interval pauses, followed by pause(100).
        If CMR.SignalInterval = 1 Then


            For i = 1 To 3
                enk.pause(waiting_interval)
                ResponseButton1.BackColor = Color.Lime
                ResponseButton1.Refresh()
                enk.pause(waiting_interval)
                ResponseButton1.BackColor = Color.LightGray
                ResponseButton1.Refresh()
            Next
        Else

            For i = 1 To 3
                enk.pause(waiting_interval)
                ResponseButton1.BackColor = Color.Red
                ResponseButton1.Refresh()
                enk.pause(waiting_interval)
                ResponseButton1.BackColor = Color.LightGray
                ResponseButton1.Refresh()
            Next
        End If

        enk.pause(100)
        Application.DoEvents()

        If CMR.InitialPairs > 0 Then FiveInitials() Else MainExperiment(CMR.Response)

    End Sub

    Private Sub ResponseButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResponseButton2.Click
        CMR.Response = 2
        Dim i As Integer
        Dim waiting_interval As Integer
        Dim enk As DalroLix = New DalroLix
        ResponseButton1.Enabled = False
        ResponseButton2.Enabled = False

        CMR.InitialPairs = CMR.InitialPairs - 1

        waiting_interval = 50

        If CMR.SignalInterval = 2 Then

            For i = 1 To 3
                enk.pause(waiting_interval)
                ResponseButton2.BackColor = Color.Lime
                ResponseButton2.Refresh()
                enk.pause(waiting_interval)
                ResponseButton2.BackColor = Color.LightGray
                ResponseButton2.Refresh()
            Next
        Else

            For i = 1 To 3
                enk.pause(waiting_interval)
                ResponseButton2.BackColor = Color.Red
                ResponseButton2.Refresh()
                enk.pause(waiting_interval)
                ResponseButton2.BackColor = Color.LightGray
                ResponseButton2.Refresh()
            Next
        End If

        ResponseButton2.Refresh()
        enk.pause(100)
        Application.DoEvents()
        If CMR.InitialPairs > 0 Then FiveInitials() Else MainExperiment(CMR.Response)

    End Sub

    ''' <summary>
    ''' Scores one answer with a transformed up-down rule, then plays the next trial, or ends the
    ''' run once TotalNofTurnpoints turnpoints exist. "Down" always means harder. With
    ''' MaskingTypeComboBox index 0 the signal level falls; otherwise the noise level rises. "Up"
    ''' does the reverse.
    ''' </summary>
    Sub MainExperiment(ByVal Response As Integer)
        Dim dur As Integer
        Dim Xtemp As Integer
        Dim enk As DalroLix = New DalroLix
        Dim signalGenerator As New SignalGeneration
        Dim bufferDesc As BufferDescription
        Dim waveFile As String
        Dim deltaSignal As Double
        Dim p As Integer
        Dim noisesGeneration As NoiseGeneration


        Xtemp = CInt(2 * (CMR.SoundCardResolution / 8))

        ' Any other Procedure string leaves MaxNumOfCorrectAnswers at whatever value it already
        ' held.
        If CMR.Procedure = "2d1u" Then CMR.MaxNumOfCorrectAnswers = 2
        If CMR.Procedure = "3d1u" Then CMR.MaxNumOfCorrectAnswers = 3

        Dim fct As Integer
        If CMR.TotalNofTurnpoints = 12 Then fct = 1 Else fct = 2

        ' The step size is chosen before this answer can add a turnpoint. Example with 12
        ' turnpoints: the step is 4 dB while TurnpointNumber is 0 to 4. So the move made right
        ' after the fifth turnpoint is still 4 dB, and 2 dB steps begin with the next answer. With
        ' any other total, 4 / fct is 2, so the 4 dB phase covers turnpoints 0 to 2 only.
        If CMR.TurnpointNumber <= 4 / fct Then deltaSignal = 4.0! Else deltaSignal = 2.0!

        If CMR.TurnpointNumber < CMR.TotalNofTurnpoints Then
            If Response = CMR.SignalInterval Then
                CMR.Answer = "Correct"
                CMR.NumberOfCOrrectAnswers = CMR.NumberOfCOrrectAnswers + 1
                ' A run of MaxNumOfCorrectAnswers correct answers makes the task harder. The count
                ' is reset in both branches, so the next run starts from zero.
                If CMR.NumberOfCOrrectAnswers = CMR.MaxNumOfCorrectAnswers Then
                    ' A completed run counts as a reversal only when the level was moving up. The
                    ' turnpoint is therefore taken at the level before this downward step.
                    If CMR.Direction = "up" Then
                        ' TurnpointNumber is incremented before the store, so Turnpoints is filled
                        ' from index 1. FinalCalculation reads it the same way.
                        CMR.TurnpointNumber = CMR.TurnpointNumber + 1
                        CMR_Trial.GapGreenSlider()
                        If CMR_Trial.MaskingTypeComboBox.SelectedIndex = 0 Then
                            CMR.Turnpoints(CMR.TurnpointNumber) = CMR.SignalLevel
                        Else
                            CMR.Turnpoints(CMR.TurnpointNumber) = CMR.NoiseLevel
                        End If

                        Console.WriteLine("Turnpoint no. " & Convert.ToString(CMR.TurnpointNumber) & " = " & (Convert.ToString(Math.Round(CMR.Turnpoints(CMR.TurnpointNumber), 2)) & " dB"))

                        CMR.Direction = "down"
                        CMR.NumberOfCOrrectAnswers = 0
                        If CMR_Trial.MaskingTypeComboBox.SelectedIndex = 0 Then CMR.SignalLevel -= deltaSignal Else CMR.NoiseLevel += deltaSignal
                    Else 'i.e. when decision is DOWN but correct answer is for the second time
                        If CMR_Trial.MaskingTypeComboBox.SelectedIndex = 0 Then CMR.SignalLevel -= deltaSignal Else CMR.NoiseLevel += deltaSignal
                        CMR.NumberOfCOrrectAnswers = 0
                        CMR.Direction = "down"
                    End If
                End If
            End If

            ' After any incorrect answer NumberOfCOrrectAnswers is 0. So an error that follows
            ' another error never records a turnpoint; it only makes the task easier.
            If Response <> CMR.SignalInterval Then
                CMR.Answer = "Incorrect"
                If CMR.PreviousAnswer = "Correct" Then
                    ' A count of 0 after a correct answer means that answer completed a run and
                    ' moved the level down. This error therefore reverses a downward move.
                    If CMR.NumberOfCOrrectAnswers = 0 Then
                        CMR.TurnpointNumber = CMR.TurnpointNumber + 1
                        CMR_Trial.GapGreenSlider()
                        If CMR_Trial.MaskingTypeComboBox.SelectedIndex = 0 Then
                            CMR.Turnpoints(CMR.TurnpointNumber) = CMR.SignalLevel
                        Else
                            CMR.Turnpoints(CMR.TurnpointNumber) = CMR.NoiseLevel
                        End If
                        Console.WriteLine("Turnpoint no. " & Convert.ToString(CMR.TurnpointNumber) & " = " & (Convert.ToString(Math.Round(CMR.Turnpoints(CMR.TurnpointNumber), 2)) & " dB"))

                    Else
                        ' With a partial run in progress, the error is a turnpoint only if the
                        ' last move was down. A correct answer after an up step, followed by an
                        ' error, is no reversal, because no down step came in between.
                        If CMR.Direction = "down" Then

                            CMR.TurnpointNumber = CMR.TurnpointNumber + 1
                            CMR_Trial.GapGreenSlider()
                            If CMR_Trial.MaskingTypeComboBox.SelectedIndex = 0 Then
                                CMR.Turnpoints(CMR.TurnpointNumber) = CMR.SignalLevel
                            Else
                                CMR.Turnpoints(CMR.TurnpointNumber) = CMR.NoiseLevel
                            End If

                            Console.WriteLine("Turnpoint no. " & Convert.ToString(CMR.TurnpointNumber) & " = " & (Convert.ToString(Math.Round(CMR.Turnpoints(CMR.TurnpointNumber), 2)) & " dB"))
                            CMR.NumberOfCOrrectAnswers = 0
                        End If
                        CMR.NumberOfCOrrectAnswers = 0
                    End If
                End If
                CMR.Direction = "up"
                If CMR_Trial.MaskingTypeComboBox.SelectedIndex = 0 Then CMR.SignalLevel += deltaSignal Else CMR.NoiseLevel -= deltaSignal
            End If


            ' PreviousAnswer feeds the reversal test on the next incorrect answer.
            CMR.PreviousAnswer = CMR.Answer
            ' The level is clamped after the step. The turnpoints recorded above were taken before
            ' the step, so a clamp only affects later trials.
            If CMR_Trial.MaskingTypeComboBox.SelectedIndex = 0 Then
                If CMR.SignalLevel >= CMR.MaxLevelForSine Then '-------------- sprawdzenie maskera ??? ---------------
                    Me.Refresh()
                    enk.pause(500)

                    OvermodulationButton.Visible = False
                    Me.Refresh()
                    ' This leaves the level 0.5 dB under the ceiling. Every further upward step
                    ' lands in this branch again, so the level stays pinned at MaxLevelForSine -
                    ' 0.5 until a downward step.
                    CMR.SignalLevel = CMR.MaxLevelForSine - 0.5
                End If

            Else
                If CMR.NoiseLevel >= CMR.MaxLevelForNoise Then '-------------- sprawdzenie maskera ??? ---------------
                    Me.Refresh()
                    enk.pause(500)

                    OvermodulationButton.Visible = False
                    Me.Refresh()
                    CMR.NoiseLevel = CMR.MaxLevelForNoise - 0.5
                End If
            End If

            If CMR_Trial.MaskingTypeComboBox.SelectedIndex = 0 Then
                If CMR.SignalLevel < CMR.MinLevelForSine_TRUE Then '-------------- sprawdzenie maskera ??? ---------------
                    CMR.SignalLevel = CMR.MinLevelForSine_TRUE + 2
                    MsgBox("Warning: desired signal level is below the least-significant bit." & vbCrLf & "To achieve lower levels repeat the calibration procedure" & vbCrLf & "and reduce the output voltage of your sound card.", MsgBoxStyle.OkOnly, "CMR")
                End If
            Else
                ' The noise floor is MinLevelForSine_TRUE + 12, and each reset lands 2 dB above
                ' its floor. Example: MinLevelForSine_TRUE = 10 resets the signal to 12 and the
                ' noise to 24. The modal warning appears on every trial that crosses the floor.
                If CMR.NoiseLevel < CMR.MinLevelForSine_TRUE + 12 Then '-------------- sprawdzenie maskera ??? ---------------
                    CMR.NoiseLevel = CMR.MinLevelForSine_TRUE + 12 + 2
                    MsgBox("Warning: desired noise level is below the least-significant bit." & vbCrLf & "To achieve lower levels repeat the calibration procedure" & vbCrLf & "and reduce the output voltage of your sound card.", MsgBoxStyle.OkOnly, "CMR")
                End If
            End If

            ' Przypadki_2AFC reads SignalInterval, so the interval must be drawn before the
            ' stimulus is built. Rnd returns values in [0, 1), so Int(2 * Rnd + 1) is always 1 or
            ' 2.
            CMR.SignalInterval = Int(2.0! * Rnd() + 1) 'decide in which interval the signal will be generated

            Przypadki_2AFC()
            If DalroLix.FindMax(FinalSignals_FINAL) > 1.0! Then MsgBox("Levels are too high") : StopButton.PerformClick() : Exit Sub

        End If

        'GENERATE SIGNAL
        If CMR.TurnpointNumber < CMR.TotalNofTurnpoints Then
            ReleaseSound()
            noisesGeneration = New NoiseGeneration
            If CMR.SoundCardResolution = 16 Then
                If CMR.Ear.ToUpper = "L" Then noisesGeneration.SaveSignalToWaveFile(FinalSignals_FINAL, ZEROS_FINAL, "#.wav", CMR.SamplingRate, "B")
                If CMR.Ear.ToUpper = "R" Then noisesGeneration.SaveSignalToWaveFile(ZEROS_FINAL, FinalSignals_FINAL, "#.wav", CMR.SamplingRate, "B")
            End If
            If CMR.SoundCardResolution = 24 Then
                If CMR.Ear.ToUpper = "L" Then noisesGeneration.SaveSignalTo24BIT_WaveFile(FinalSignals_FINAL, ZEROS_FINAL, "#.wav", CMR.SamplingRate)
                If CMR.Ear.ToUpper = "R" Then noisesGeneration.SaveSignalTo24BIT_WaveFile(ZEROS_FINAL, FinalSignals_FINAL, "#.wav", CMR.SamplingRate)
            End If

            waveFile = "#.wav"

            Application.DoEvents()

            If CMR.SoundCardResolution = 16 Then
                '---------------------------------------------------
                '
                ' Using DirectSound and .wav file to play the training tone
                '
                '---------------------------------------------------           
                SoundDevice = New Device
                SoundDevice.SetCooperativeLevel(Me.Handle, CooperativeLevel.Priority)

                bufferDesc = New BufferDescription
                bufferDesc.ControlPositionNotify = True
                bufferDesc.ControlVolume = True
                bufferDesc.CanGetCurrentPosition = True
                bufferDesc.StaticBuffer = True
                bufferDesc.LocateInSoftware = True
                bufferDesc.StickyFocus = True
                bufferDesc.GlobalFocus = True
                bufferDesc.ControlPan = True

                SignalBuffer = New SecondaryBuffer(waveFile, bufferDesc, SoundDevice)
                System.IO.Directory.SetCurrentDirectory(CMR.ApplicationRootDirectory)
                SignalBuffer.SetCurrentPosition(10)
            End If


            If CMR.SoundCardResolution = 24 Then
                System.IO.Directory.SetCurrentDirectory(CMR.ApplicationRootDirectory)
                '---------------------------------------------------------------------
                '                     24 BIT PCM SOUND CARD
                '
                '              Using DirectSound and .wav file to play the TRAINING tone
                '
                '--------------------------------------------------------------------- 
                Me.Refresh()
                SoundDevice = New Device
                SoundDevice.SetCooperativeLevel(Me.Handle, CooperativeLevel.Priority)

                bufferDesc = New BufferDescription
                bufferDesc.ControlPositionNotify = True
                bufferDesc.ControlVolume = True
                bufferDesc.CanGetCurrentPosition = True
                bufferDesc.LocateInSoftware = False
                bufferDesc.StaticBuffer = True

                SignalBuffer = New SecondaryBuffer(waveFile, bufferDesc, SoundDevice)
                SignalBuffer.SetCurrentPosition(10)
                p = 0
                SignalBuffer.Volume() = p
            End If

            StopButton.Enabled = False
            KeyboardButton.Enabled = False
            KeyboardButton.Refresh()
            CMR.KeyBoardActive = False
            Application.DoEvents()

            System.IO.Directory.SetCurrentDirectory(CMR.ApplicationRootDirectory)

            CMR.Response = 0 'in order to make sure that subject responded in the second interval
            '-------------------------------------------------------------------------------
            '
            'GENERATE THE SIGNAL IN THE 1st INTERVAL
            '
            '-------------------------------------------------------------------------------
            If CMR.SignalInterval = 1 Then

                If Not SignalBuffer Is Nothing Then SignalBuffer.Play(0, BufferPlayFlags.Default)

                While SignalBuffer.Status.Playing = True
                    Me.SelectNextControl(StopButton, True, True, True, True)

                    If CMR.SoundCardResolution = 16 Then
                        dur = SignalBuffer.WritePosition()
                    Else
                        dur = SignalBuffer.PlayPosition()
                    End If

                    While dur < Xtemp * CMR.SamplingRate * (SignalIntervalDuration / 1000 - 0.05) And dur > 0

                        If CMR.SoundCardResolution = 16 Then
                            dur = SignalBuffer.WritePosition()
                        Else
                            dur = SignalBuffer.PlayPosition()
                        End If
                        ResponseButton1.BackColor = Color.Blue
                        ResponseButton1.Refresh()
                        ResponseButton2.Visible = True
                        ResponseButton2.BackColor = Color.LightGray
                        ResponseButton2.Refresh()
                    End While

                    While dur >= Xtemp * CMR.SamplingRate * (SignalIntervalDuration / 1000 - 0.05) And dur < Xtemp * CMR.SamplingRate * ((CMR.isi_MS + NonSignalIntervalDuration) / 1000 - 0.05)

                        If CMR.SoundCardResolution = 16 Then
                            dur = SignalBuffer.WritePosition()
                        Else
                            dur = SignalBuffer.PlayPosition()
                        End If
                        ResponseButton1.BackColor = Color.LightGray
                        ResponseButton1.Refresh()
                        ResponseButton2.Visible = True
                        ResponseButton2.BackColor = Color.LightGray
                        ResponseButton2.Refresh()
                    End While

                    While dur >= Xtemp * CMR.SamplingRate * ((CMR.isi_MS + NonSignalIntervalDuration) / 1000 - 0.05)

                        If CMR.SoundCardResolution = 16 Then
                            dur = SignalBuffer.WritePosition()
                        Else
                            dur = SignalBuffer.PlayPosition()
                        End If
                        ResponseButton1.BackColor = Color.LightGray
                        ResponseButton1.Refresh()
                        ResponseButton2.Visible = True
                        ResponseButton2.BackColor = Color.Blue
                        ResponseButton2.Refresh()
                    End While

                    While dur < SignalBuffer.Caps.BufferBytes And dur <> 0

                        If CMR.SoundCardResolution = 16 Then
                            dur = SignalBuffer.WritePosition()
                        Else
                            dur = SignalBuffer.PlayPosition()
                        End If

                    End While

                    SignalBuffer.Stop()

                End While
                '-------------------------------------------------------------------------------
                '
                'GENERATE THE SIGNAL IN THE 2nd INTERVAL
                '
                '-------------------------------------------------------------------------------
            End If

            If CMR.SignalInterval = 2 Then

                If Not SignalBuffer Is Nothing Then SignalBuffer.Play(0, BufferPlayFlags.Default)

                While SignalBuffer.Status.Playing = True
                    Me.SelectNextControl(StopButton, True, True, True, True)

                    If CMR.SoundCardResolution = 16 Then
                        dur = SignalBuffer.WritePosition()
                    Else
                        dur = SignalBuffer.PlayPosition()
                    End If

                    While dur < Xtemp * CMR.SamplingRate * (NonSignalIntervalDuration / 1000 - 0.05) And dur > 0

                        If CMR.SoundCardResolution = 16 Then
                            dur = SignalBuffer.WritePosition()
                        Else
                            dur = SignalBuffer.PlayPosition()
                        End If
                        ResponseButton1.BackColor = Color.Blue
                        ResponseButton1.Refresh()
                        ResponseButton2.Visible = True
                        ResponseButton2.BackColor = Color.LightGray
                        ResponseButton2.Refresh()

                    End While

                    While dur >= Xtemp * CMR.SamplingRate * (NonSignalIntervalDuration / 1000 - 0.05) And dur < Xtemp * CMR.SamplingRate * ((CMR.isi_MS + SignalIntervalDuration) / 1000 - 0.05)

                        If CMR.SoundCardResolution = 16 Then
                            dur = SignalBuffer.WritePosition()
                        Else
                            dur = SignalBuffer.PlayPosition()
                        End If
                        ResponseButton1.BackColor = Color.LightGray
                        ResponseButton1.Refresh()
                        ResponseButton2.Visible = True
                        ResponseButton2.BackColor = Color.LightGray
                        ResponseButton2.Refresh()

                    End While
                    While dur >= Xtemp * CMR.SamplingRate * ((CMR.isi_MS + SignalIntervalDuration) / 1000 - 0.05)

                        If CMR.SoundCardResolution = 16 Then
                            dur = SignalBuffer.WritePosition()
                        Else
                            dur = SignalBuffer.PlayPosition()
                        End If
                        ResponseButton1.BackColor = Color.LightGray
                        ResponseButton1.Refresh()

                        ResponseButton2.Visible = True
                        ResponseButton2.BackColor = Color.Blue
                        ResponseButton2.Refresh()

                    End While

                    While dur < SignalBuffer.Caps.BufferBytes And dur <> 0

                        If CMR.SoundCardResolution = 16 Then
                            dur = SignalBuffer.WritePosition()
                        Else
                            dur = SignalBuffer.PlayPosition()
                        End If

                    End While

                    SignalBuffer.Stop()

                End While
            End If

            SignalBuffer.Stop()
            Application.DoEvents()
            StopButton.Enabled = True
            KeyboardButton.Enabled = True
            CMR.KeyBoardActive = True
            KeyboardButton.Enabled = True
            KeyboardButton.Refresh()
            Me.SelectNextControl(StopButton, True, True, True, True)
            ResponseButton1.BackColor = Color.LightGray
            ResponseButton1.Refresh()
            ResponseButton2.Visible = True
            ResponseButton2.BackColor = Color.LightGray
            ResponseButton2.Refresh()
            Me.Refresh()
            ResponseButton2.Refresh()
            ResponseButton1.Enabled = False
            ResponseButton2.Enabled = False
            Application.DoEvents()

            CMR.KeyBoardActive = True

            ResponseButton1.Visible = True
            ResponseButton2.Visible = True
            ResponseButton1.Enabled = True
            ResponseButton2.Enabled = True
            CMR.TrialNumber = CMR.TrialNumber + 1
            Application.DoEvents()

            If KeyboardButtonPressed = True Then

                KeyboardButton.Select()
                KeyboardButton.Focus()
                Flag = True

                KeyboardButton.PerformClick()
                Flag = False

            End If
        Else
            'KONIEC EKSPERYMENTU I ZALICZANIE PUNKTÓW ZWROTNYCH 
            Me.Hide()
            FinalCalculation(CMR.Turnpoints)

            ' SaveResults reads CMR.Res, so it must run after FinalCalculation.
            SaveResults()
            DisplayFinalResult()

        End If
    End Sub


    ''' <summary>
    ''' Averages the later turnpoints: the mean goes into Res(1) and the standard deviation into
    ''' Res(2). The first 4 turnpoints are dropped when there are 12, otherwise the first 2. So 12
    ''' turnpoints give 8 averaged, 10 give 8, and 8 give 6. Res is the CMR form's array, changed
    ''' in place and also returned.
    ''' </summary>
    Function FinalCalculation(ByVal Turnpoints() As Double) As Double()
        Dim start_of_averaging As Integer
        Dim i As Integer

        If CMR.TotalNofTurnpoints = 12 Then start_of_averaging = 4 Else start_of_averaging = 2

        ' Res(1) and Res(2) are accumulators, so entries 1 to 6 are cleared first.
        For i = 1 To 6
            CMR.Res(i) = 0
        Next i

        For i = start_of_averaging + 1 To CMR.TotalNofTurnpoints
            CMR.Res(1) = CMR.Res(1) + Turnpoints(i)
        Next i

        CMR.Res(1) = CMR.Res(1) / (CMR.TotalNofTurnpoints - start_of_averaging)
        For i = start_of_averaging + 1 To CMR.TotalNofTurnpoints
            CMR.Res(2) = CMR.Res(2) + (Turnpoints(i) - CMR.Res(1)) * (Turnpoints(i) - CMR.Res(1))
        Next i


        ' Dividing by N rather than N - 1 gives the population standard deviation. With the
        ' Button1 values and 12 turnpoints, turnpoints 5 to 12 sum to 490, so the mean is 61.25.
        ' The squared deviations sum to 167.5, giving sqrt(167.5 / 8) ≈ 4.58 dB.
        CMR.Res(2) = Math.Sqrt(CMR.Res(2) / (CMR.TotalNofTurnpoints - start_of_averaging))

        Return CMR.Res

    End Function


    ''' <summary>
    ''' Writes the run summary to Out_Data\&lt;Subject&gt;\&lt;Subject&gt;_DDMMYY_N.out under
    ''' ApplicationRootDirectory. Day and month are zero-padded, so day 5 of month 3 gives "0503".
    ''' </summary>
    Sub SaveResults()
        Dim help As String
        Dim counter As Integer
        Dim EndLines As Integer
        Dim enk As DalroLix = New DalroLix
        ' Holds indices 0 to 35. Entries that are never assigned stay Nothing, and WriteAllLines
        ' writes them as empty lines after the footer.
        Dim wyrazenie(35) As String
        Dim Dec, Mont, Yr As String

        System.IO.Directory.SetCurrentDirectory(CMR.ApplicationRootDirectory)

        '*******************************************************
        '***** Create Data File
        'File should be named as "Subject_day_seance.out"

        help = Convert.ToString(DateTime.Now.Day)
        If Len(help) = 1 Then help = "0" + help
        Dec = help

        help = Convert.ToString(DateTime.Now.Month)
        If Len(help) = 1 Then help = "0" + help
        Mont = help

        Yr = Convert.ToString(DateTime.Now.Year)
        ' Indexing a String returns its Chars, so this keeps the last two digits of the four-digit
        ' year.
        Yr = Yr(2) & Yr(3)

        If Not System.IO.Directory.Exists(CMR.ApplicationRootDirectory & "\Out_Data") Then
            ' The relative name resolves against the current directory, set to
            ' ApplicationRootDirectory above. So it creates the same folder the Exists check
            ' tested.
            System.IO.Directory.CreateDirectory("Out_Data")
        End If
        System.IO.Directory.SetCurrentDirectory("Out_Data")
        ' Create subject directory if it doesn't exist
        If Not System.IO.Directory.Exists(CMR.Subject) Then
            System.IO.Directory.CreateDirectory(CMR.Subject)
        End If
        ' set current directory
        System.IO.Directory.SetCurrentDirectory(CMR.Subject)
        Dim dinfo As System.IO.DirectoryInfo = _
            New System.IO.DirectoryInfo(System.IO.Directory.GetCurrentDirectory)

        ' check how many .out files in this subdirectory
        ' we need to do it in order to create a correct name
        ' in terms of consecutive number of an acqusition
        Dim filelist As System.IO.FileInfo() = dinfo.GetFiles(CMR.Subject & "_" & Dec & Mont & Yr & "_*.out")

        Dim file As System.IO.FileInfo
        For Each file In filelist
        Next file

        ' N starts at the count of matching files plus one and is raised past any name already
        ' in use, so no earlier file is replaced.
        Dim number As Integer = filelist.Length + 1
        While System.IO.File.Exists(CMR.Subject & "_" & Dec & Mont & Yr & "_" & Convert.ToString(number) & ".out")
            number = number + 1
        End While
        CMR.Nazwa = CMR.Subject & "_" & Dec & Mont & Yr & "_" & Convert.ToString(number) & ".out"

        Dim measure As String
        If CMR_Trial.MaskingTypeComboBox.SelectedIndex = 1 Then
            If CMR_Trial.NoiseLevelTypeComboBox.SelectedIndex = 0 Then
                measure = "(Expessed in Total Level of Noise [dB SPL])"
            Else
                measure = "(Expessed in Power Spectral Density of Noise [dB/Hz])"
            End If
        Else
            measure = "(Signal Level [dB SPL] at turnpoints)"
        End If
        Dim method_procedure As String = " using " & CMR.Method & " and " & CMR.Procedure & "  decision rule."

        ' Write those to the data files
        wyrazenie(0) = "CMR software run at " & DateTime.Now
        wyrazenie(1) = "CMR  determination for noise masker" & method_procedure

        If CMR_Trial.MaskingTypeComboBox.SelectedIndex = 0 Then
            wyrazenie(2) = "Fixed masker level "
        Else
            wyrazenie(2) = "Fixed signal level"
        End If
        wyrazenie(3) = "Headphones give ...................... = " & CMR.HeadphonesEmits & " dB SPL   for " & CMR.Voltage & " V RMS"
        wyrazenie(4) = "Maximum level for a sinewave ......... = " & Math.Round(enk.LevelCalc(CMR.MeasuredVoltage), 0) & " dB"
        wyrazenie(5) = "Subject .............................. = " & CMR.Subject
        wyrazenie(6) = "Test ear ............................. = " & CMR.Ear
        wyrazenie(7) = "Signal frequency ..................... = " & CMR.SignalFrequency & " Hz"
        wyrazenie(8) = "Signal duration ...................... = " & CMR.SignalDuration_MS & " ms"
        wyrazenie(9) = "Signal rise/decay time ............... = " & CMR.RiseDecayTime & " ms"
        If CMR_Trial.MaskingTypeComboBox.SelectedIndex = 0 Then
            wyrazenie(10) = "Initial signal level ................. = " & CMR.InitialSignalLevel.ToString & " dB SPL"
            If CMR_Trial.NoiseLevelTypeComboBox.SelectedIndex = 0 Then
                wyrazenie(11) = "Masker level ......................... = " & CMR.InitialNoiseLevel.ToString & " dB SPL"
            Else
                wyrazenie(11) = "Masker spectrum level ................ = " & CMR.PSDofNoise.ToString & " dB/Hz"
            End If
        Else
            wyrazenie(10) = "Signal level ......................... = " & CMR.InitialSignalLevel.ToString & " dB SPL"
            If CMR_Trial.NoiseLevelTypeComboBox.SelectedIndex = 0 Then
                wyrazenie(11) = "Initial noise level .................. = " & CMR.InitialNoiseLevel.ToString & " dB SPL"
            Else
                wyrazenie(11) = "Initial spectrum level of noise ...... = " & CMR.PSDofNoise.ToString & " dB/Hz"
            End If

        End If
        wyrazenie(12) = "Masker duration ...................... = " & CMR.SignalDuration_MS & " ms"
        wyrazenie(13) = "Rise/decay time of the masker ........ = " & CMR.RiseDecayTime & " ms"
        wyrazenie(14) = "Inter-stimulus interval .............. = " & CMR.isi_MS & " ms"
        wyrazenie(15) = "Centre frequency of the noise band ... = " & CMR.NBCentreFrequency & " Hz"
        wyrazenie(16) = "Bandwidth  ........................... = " & CMR.NBBandwidth & " Hz"
        wyrazenie(17) = "Random level range ................... = " & CMR.RandomLevelRange & " dB"
        wyrazenie(18) = "Masker modulation .................... = " & CMR_Trial.ModulatorTypeComboBox.Text

        wyrazenie(19) = "-------------------------------------------------------"
        wyrazenie(20) = "The following turnpoints were determined  " & measure
        ' With 8 turnpoints, counter is still 0 while rows 21 and 22 are written and becomes 1
        ' only afterwards. The footer therefore shifts up to indices 23 to 26. With 10 or 12
        ' turnpoints the rows use 21 to 23 and the footer 24 to 27.
        If CInt(CMR.TotalNofTurnpoints) = 8 Then
            wyrazenie(21 + counter) = Math.Round(CMR.Turnpoints(1), 2) & "          " & (Math.Round(CMR.Turnpoints(2), 2)) & "          " & (Math.Round(CMR.Turnpoints(3), 2)) & "          " & (Math.Round(CMR.Turnpoints(4), 2))
            wyrazenie(22 + counter) = Math.Round(CMR.Turnpoints(5), 2) & "          " & (Math.Round(CMR.Turnpoints(6), 2)) & "          " & (Math.Round(CMR.Turnpoints(7), 2)) & "          " & (Math.Round(CMR.Turnpoints(8), 2))
            EndLines = 6
            counter = 1
        End If
        If CInt(CMR.TotalNofTurnpoints) = 10 Then
            wyrazenie(21) = Math.Round(CMR.Turnpoints(1), 2) & "          " & (Math.Round(CMR.Turnpoints(2), 2)) & "          " & (Math.Round(CMR.Turnpoints(3), 2)) & "          " & (Math.Round(CMR.Turnpoints(4), 2))
            wyrazenie(22) = Math.Round(CMR.Turnpoints(5), 2) & "          " & (Math.Round(CMR.Turnpoints(6), 2)) & "          " & (Math.Round(CMR.Turnpoints(7), 2)) & "          " & (Math.Round(CMR.Turnpoints(8), 2))
            wyrazenie(23) = Math.Round(CMR.Turnpoints(9), 2) & "          " & (Math.Round(CMR.Turnpoints(10), 2))
            EndLines = 8
            counter = 0
        End If

        If CInt(CMR.TotalNofTurnpoints) = 12 Then
            wyrazenie(21) = Math.Round(CMR.Turnpoints(1), 2) & "          " & (Math.Round(CMR.Turnpoints(2), 2)) & "          " & (Math.Round(CMR.Turnpoints(3), 2)) & "          " & (Math.Round(CMR.Turnpoints(4), 2))
            wyrazenie(22) = Math.Round(CMR.Turnpoints(5), 2) & "          " & (Math.Round(CMR.Turnpoints(6), 2)) & "          " & (Math.Round(CMR.Turnpoints(7), 2)) & "          " & (Math.Round(CMR.Turnpoints(8), 2))
            wyrazenie(23) = Math.Round(CMR.Turnpoints(9), 2) & "          " & (Math.Round(CMR.Turnpoints(10), 2)) & "          " & (Math.Round(CMR.Turnpoints(11), 2)) & "          " & (Math.Round(CMR.Turnpoints(12), 2))
            EndLines = 8
            counter = 0
        End If
        wyrazenie(24 - counter) = "-------------------------------------------------------"
        ' Math.Round rounds halves to even, so a mean of 61.25 is written as 61.2. EndLines
        ' matches the count FinalCalculation averaged: 6 for 8 turnpoints, 8 for 10 and 12.
        wyrazenie(25 - counter) = "Threshold  (ARITHMETIC mean of last " & EndLines & " turnpoints) =  " & Convert.ToString(Math.Round(CMR.Res(1), 1)) & " dB SPL"
        wyrazenie(26 - counter) = "and its standard deviation = " & Convert.ToString(Math.Round(CMR.Res(2), 1)) & " dB"
        wyrazenie(27 - counter) = "################################################################################################"

        '                                        ################
        ' write data to the file
        '                                        ################
        System.IO.File.WriteAllLines(CMR.Nazwa, wyrazenie)

        ' Restores the working directory, because later relative names such as "#.wav" resolve
        ' against it.
        System.IO.Directory.SetCurrentDirectory(CMR.ApplicationRootDirectory)

    End Sub

    Private Sub ReleaseSound()
        If Not SignalBuffer Is Nothing Then SignalBuffer.Dispose()
        SignalBuffer = Nothing
        If Not SoundDevice Is Nothing Then SoundDevice.Dispose()
        SoundDevice = Nothing
    End Sub

    Sub DisplayFinalResult()

        Dim threshold As New FinalRes

        Me.Close()
        threshold.Show()

    End Sub

    ''' <summary>
    ''' Keypad mode follows the actual NumLock state, not KeyboardButtonPressed. If NumLock is off,
    ''' this switches it on and enters keypad mode. If it is on, this switches it off and leaves
    ''' keypad mode, unless Flag is set by a trial re-asserting the mode.
    ''' </summary>
    Private Sub KeyboardButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KeyboardButton.Click

        Dim msg As String

        ' numlock.exe runs asynchronously, so a NumLock read just after a click can still see the
        ' old state.
        If My.Computer.Keyboard.NumLock = False Then
            msg = CMR.TempDirectory
            Process.Start(msg & "\numlock.exe", "on").Dispose()

            KeyboardButton.ForeColor = Color.Green
            KeyboardButtonPressed = True
            CMR.KeyBoardActive = True
        Else
            If Flag = False Then

                msg = CMR.TempDirectory
                Process.Start(msg & "\numlock.exe", "off").Dispose()
                KeyboardButton.ForeColor = Color.Black
                KeyboardButtonPressed = False
                CMR.KeyBoardActive = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Accepts one keypad answer per trial. KeyBoardActive becomes true only after playback and is
    ''' cleared at once, so a second press during the feedback flashes is ignored. Other keys still
    ''' turn NumLock on but give no answer.
    ''' </summary>
    Private Sub KeyboardButton_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles KeyboardButton.KeyDown
        Dim enk As DalroLix
        Dim i As Integer
        Dim waiting_interval As Integer
        Dim msg As String
        Dim waiting_interval2 As Integer
        If CMR.KeyBoardActive = True Then

            enk = New DalroLix

            If My.Computer.Keyboard.NumLock = False Then
                msg = CMR.TempDirectory
                Process.Start(msg & "\numlock.exe", "on").Dispose()
            End If

            KeyboardButton.ForeColor = Color.Green
            If e.KeyCode = Keys.NumPad1 Then
                CMR.KeyBoardActive = False

                CMR.Response = 1
                ResponseButton1.Enabled = False
                ResponseButton2.Enabled = False

                CMR.InitialPairs = CMR.InitialPairs - 1


                waiting_interval = 50

                If CMR.SignalInterval = 1 Then

                    For i = 1 To 3
                        enk.pause(waiting_interval)
                        ResponseButton1.BackColor = Color.Lime
                        ResponseButton1.Refresh()
                        enk.pause(waiting_interval)
                        ResponseButton1.BackColor = Color.LightGray
                        ResponseButton1.Refresh()
                    Next
                Else

                    For i = 1 To 3
                        enk.pause(waiting_interval)
                        ResponseButton1.BackColor = Color.Red
                        ResponseButton1.Refresh()
                        enk.pause(waiting_interval)
                        ResponseButton1.BackColor = Color.LightGray
                        ResponseButton1.Refresh()
                    Next
                End If

                enk.pause(100)
                Application.DoEvents()

                If CMR.InitialPairs > 0 Then FiveInitials() Else MainExperiment(CMR.Response)
            End If


            If e.KeyCode = Keys.NumPad2 Then

                CMR.KeyBoardActive = False

                waiting_interval2 = 50

                CMR.InitialPairs = CMR.InitialPairs - 1

                CMR.Response = 2


                ResponseButton1.Enabled = False
                ResponseButton2.Enabled = False

                If CMR.SignalInterval = 2 Then

                    For i = 1 To 3
                        enk.pause(waiting_interval2)
                        ResponseButton2.BackColor = Color.Lime
                        ResponseButton2.Refresh()
                        enk.pause(waiting_interval2)
                        ResponseButton2.BackColor = Color.LightGray
                        ResponseButton2.Refresh()
                    Next
                Else

                    For i = 1 To 3
                        enk.pause(waiting_interval2)
                        ResponseButton2.BackColor = Color.Red
                        ResponseButton2.Refresh()
                        enk.pause(waiting_interval2)
                        ResponseButton2.BackColor = Color.LightGray
                        ResponseButton2.Refresh()
                    Next
                End If

                enk.pause(100)
                Application.DoEvents()
                If CMR.InitialPairs > 0 Then FiveInitials() Else MainExperiment(CMR.Response)

            End If
        End If
    End Sub

    ''' <summary>
    ''' Shortcut shown only when CMR_Trial.olek is set. It fills 12 fixed turnpoints and runs the
    ''' normal end-of-run steps. With TotalNofTurnpoints = 12 the saved threshold is 61.2 dB with a
    ''' standard deviation of 4.6 dB.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        CMR.Turnpoints(1) = 74
        CMR.Turnpoints(2) = 70
        CMR.Turnpoints(3) = 74
        CMR.Turnpoints(4) = 72
        CMR.Turnpoints(5) = 70
        CMR.Turnpoints(6) = 62
        CMR.Turnpoints(7) = 66
        CMR.Turnpoints(8) = 60
        CMR.Turnpoints(9) = 62
        CMR.Turnpoints(10) = 56
        CMR.Turnpoints(11) = 58
        CMR.Turnpoints(12) = 56

        FinalCalculation(CMR.Turnpoints)
        SaveResults()
        DisplayFinalResult()
    End Sub

    ''' <summary>
    ''' Builds the whole two-interval stimulus as one mono array, for CMR's simultaneous masking. Each
    ''' interval holds the masker (SignalGeneration.NarrowBandNoiseAM, SignalDuration long), isi ms of
    ''' silence lie between them, and the tone (CalculateAMSignal) is added to the interval named by
    ''' SignalInterval, starting with its masker.
    ''' </summary>
    Public Sub Przypadki_2AFC()
        Dim i As Integer
        Dim SIGNAL() As Double
        Dim Noise() As Double
        Dim SineSignal() As Double
        Dim obj As SignalGeneration = New SignalGeneration
        Dim Delta_sygnalu As Integer

        SignalIntervalDuration = CMR.SignalDuration_MS
        NonSignalIntervalDuration = CMR.SignalDuration_MS
        ReDim SIGNAL(Int((2 * CMR.SignalDuration_MS / 1000 + CMR.isi_MS / 1000) * CMR.SamplingRate))
        SineSignal = obj.CalculateAMSignal()
        For Interval As Integer = 1 To 2
            ' The second interval starts after the first interval and the gap.
            Delta_sygnalu = CInt(((Interval - 1) * (CMR.SignalDuration_MS + CMR.isi_MS) / 1000) * CMR.SamplingRate)
            Noise = obj.NarrowBandNoiseAM(0.0!, 0.0!)
            For i = 1 To Noise.Length - 2
                SIGNAL(i + Delta_sygnalu) = Noise(i)
            Next i
            If CMR.SignalInterval = Interval Then
                For i = 1 To SineSignal.Length - 2
                    SIGNAL(i + Delta_sygnalu) = SIGNAL(i + Delta_sygnalu) + SineSignal(i)
                Next i
            End If
        Next Interval

        ReDim ZEROS_FINAL(SIGNAL.Length)
        FinalSignals_FINAL = SIGNAL
    End Sub
End Class
