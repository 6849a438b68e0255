''' <summary>
''' Runs a two-interval listening test as a form. Each trial writes a two-channel masker-plus-signal
''' file, plays it through DirectSound while lighting the button of the interval that is sounding,
''' and takes the listener's answer from two buttons or the numeric keypad. The first three answers
''' follow fixed-level trials from FiveInitials. Every later answer goes to MainExperiment, which
''' runs an adaptive up-down staircase over shared state in BMLD_1, records the level at each
''' reversal and moves the level through DecreaseSignalLevel or IncreaseSignalLevel. Settings come
''' from BMLD_1 and the choices on BMLD_Trial, so both must be set before this form loads. After
''' TotalNofTurnpoints turnpoints, FinalCalculation averages the later ones, BMLDSaveResults may
''' write a report and FinalRes is shown, while Stop or a peak above 1 abandons the run.
''' </summary>
Public Class ResponseBox
    ''' <summary>
    ''' DirectSound buffer for the current trial. It is disposed and rebuilt from the freshly
    ''' written wave file before every trial, and the playback loops poll its cursor to learn which
    ''' interval is sounding.
    ''' </summary>
    Public SignalBuffer As Microsoft.DirectX.DirectSound.SecondaryBuffer
    ''' <summary>
    ''' Declared without a type, so calls on it are late-bound. ReleaseSound disposes it, and each
    ''' trial replaces it with a new device whose cooperative level is tied to this form's window
    ''' handle.
    ''' </summary>
    Public SoundDevice = New Microsoft.DirectX.DirectSound.Device
    ''' <summary>
    ''' Set True by StopButton_Click when the run is abandoned.
    ''' </summary>
    Public StopPressed As Boolean = False
    ''' <summary>
    ''' True while keypad answering is switched on through KeyboardButton. After each playback, a
    ''' True value makes the form click KeyboardButton again, so that it regains focus and its
    ''' KeyDown handler receives the keypad answer.
    ''' </summary>
    Private KeyboardButtonPressed As Boolean = False
    Private KeyboardPressed As Boolean = False
    ''' <summary>
    ''' True only around the programmatic KeyboardButton.PerformClick after playback, so during that
    ''' click KeyboardButton_Click can switch NumLock on but never off.
    ''' </summary>
    Private Flag As Boolean = False


    ''' <summary>
    ''' Resets the staircase state in BMLD_1 and starts the first trial. InitialPairs = 3 is counted
    ''' down by each answer (3, 2, 1, 0): the two answers that leave it above zero start another
    ''' fixed-level trial, and the third goes to MainExperiment. Direction "down" with
    ''' PreviousAnswer "Incorrect" means the first scored answer cannot make a turnpoint by itself.
    ''' </summary>
    Private Sub ResponseBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Text = "Response Box : " & BMLD_1.Method & " and " & BMLD_1.Procedure & " procedure"

        ' Button1 loads a fixed set of turnpoints and goes straight to the results; it is shown
        ' only when BMLD_Trial.olek is set.
        If BMLD_Trial.olek Then
            Button1.Visible = True
        Else
            Button1.Visible = False
        End If
        ' The form is painted and shown before FiveInitials runs, because that call blocks inside
        ' its playback loop until the first trial has finished sounding.
        Refresh()
        Show()
        OvermodulationButton.Visible = False
        StopButton.Visible = True
        StopButton.Enabled = True
        BMLD_1.Direction = "down"
        BMLD_1.PreviousAnswer = "Incorrect"
        BMLD_1.NumberOfCOrrectAnswers = 0
        BMLD_1.TurnpointNumber = 0
        BMLD_1.InitialPairs = 3
        BMLD_1.Deviation = BMLD_1.InitialDeviation

        FiveInitials()
    End Sub
    ''' <summary>
    ''' Abandons the run: it marks the run unfinished, clears MainMeasuremet, brings BMLD_Trial back
    ''' when BMLDExperimentType is 1, and switches NumLock off through the numlock.exe helper in
    ''' TempDirectory. FiveInitials and MainExperiment also reach it through PerformClick when a
    ''' trial's peak exceeds 1, and in that case no sound is played.
    ''' </summary>
    Public Sub StopButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StopButton.Click
        BMLD_Trial.BMLDGreenSliderOff()
        Hide()
        StopPressed = True
        Dim Fun As New DalroLix
        BMLD_1.SuccesfullyFinished = False

        Fun.pause(5)
        BMLD_1.MainMeasuremet = False
        If BMLD_1.BMLDExperimentType = 1 Then
            BMLD_Trial.Show()
            BMLD_Trial.Enabled = True
            BMLD_Trial.TopMost = True
        End If
        Dim TempNumlock As String = BMLD_1.TempDirectory & "\numlock.exe"

        ' Disposing the returned Process only releases this program's handle to it; it does not
        ' wait for the helper to finish.
        Process.Start(TempNumlock, "off").Dispose()
        ' Keypad answering is turned off together with NumLock, so after playback the form no
        ' longer re-clicks KeyboardButton.
        KeyboardButton.Enabled = False
        KeyboardButtonPressed = False

    End Sub

    Public Sub CanCantHear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Plays one trial at the current levels without touching the staircase. It draws which
    ''' interval holds the signal, builds both channels, writes them to "#.wav", plays the file
    ''' while highlighting each interval's button, and then enables the answer buttons. It returns
    ''' as soon as playback ends. The answer arrives later through ResponseButton1_Click,
    ''' ResponseButton2_Click or KeyboardButton_KeyDown, and those decide whether the next trial
    ''' comes from here or from MainExperiment.
    ''' </summary>
    Public Sub FiveInitials()
        Dim Suma As Double
        Dim SamplesDelay As Integer

        Dim Signals As New SignalsGeneration


        ' Rnd() lies in [0, 1), so 2 * Rnd() + 1 lies in [1, 3), and Int gives 1 or 2 with equal
        ' chance. The answer handlers compare the response with this value, so it must stay
        ' unchanged until the answer has been scored.
        BMLD_1.SignalInterval = Int(2 * Rnd() + 1)
        ' Bytes per stereo frame: two channels of 2 bytes give 4 at 16 bit, and two channels of 3
        ' bytes give 6 at 24 bit. The playback loops multiply this by SamplingRate and a time in
        ' seconds to get a byte position in the buffer.
        SamplesDelay = 2 * (BMLD_1.SoundCardResolution / 8)
        ' Both channel arrays span two intervals plus the gap between them. These first sizes use
        ' the signal duration; each masking type below redimensions them, and for any other
        ' MaskingType they keep this size and stay all zero.
        Dim Levels_D(Int((2 * BMLD_1.BMLDSignalDuration / 1000 + BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate)) As Double
        Dim Levels_DCJM(Int((2 * BMLD_1.BMLDSignalDuration / 1000 + BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate)) As Double
        BMLD_1.Response = 0
        ResponseButton1.Visible = True
        ResponseButton1.BackColor = Color.LightGray
        ResponseButton1.Refresh()
        ResponseButton2.Visible = True
        ResponseButton2.BackColor = Color.LightGray
        ResponseButton2.Refresh()
        ResponseButton1.Enabled = False
        ResponseButton2.Enabled = False
        Refresh()

        Console.WriteLine("Five initials")
        If BMLD_1.MaskingType = 0 Then
            ' Simultaneous masking: one interval lasts BMLDMaskerDuration. With a 300 ms masker, a
            ' 500 ms BMLDisi and 48000 Hz, the upper bound is Int((0.6 + 0.5) * 48000) = 52800,
            ' which gives 52801 samples per channel.
            ReDim Levels_D(Int((2 * BMLD_1.BMLDMaskerDuration / 1000 + BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate))
            ReDim Levels_DCJM(Int((2 * BMLD_1.BMLDMaskerDuration / 1000 + BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate))
            ' The masker is generated first, then the signal chosen by SelectedIndex 0 (sine) or
            ' otherwise (noiseband). The loops then read BMLD_1.NOISE together with SINE or
            ' NOISE_SIGNAL as they stand after these calls.
            Signals.BMLDMakeNarrowBandOfNoise(BMLD_1.SignalInterval)
            If BMLD_Trial.ToneOrNoisebandAsSignalComboBox.SelectedIndex = 0 Then
                Signals.CalculateSineForBMLD(BMLD_1.SignalInterval)
                ' NOISE.Length / 3 serves as the per-channel sample count, which holds when NOISE
                ' has three rows (0 to 2). Row 1 is summed into Levels_DCJM and row 2 into
                ' Levels_D, sample by sample, so the peak check below sees the combined amplitude
                ' of masker and signal.
                For i As Integer = 0 To BMLD_1.NOISE.Length / 3 - 1
                    Levels_DCJM(i) = BMLD_1.NOISE(1, i) + BMLD_1.SINE(1, i)
                    Levels_D(i) = BMLD_1.NOISE(2, i) + BMLD_1.SINE(2, i)
                Next
            Else
                Signals.CalculateBandofNoiseAsSIGNALForBMLD(BMLD_1.SignalInterval)
                For i As Integer = 0 To BMLD_1.NOISE_SIGNAL.Length / 3 - 1
                    Levels_DCJM(i) = BMLD_1.NOISE(1, i) + BMLD_1.NOISE_SIGNAL(1, i)
                    Levels_D(i) = BMLD_1.NOISE(2, i) + BMLD_1.NOISE_SIGNAL(2, i)
                Next
            End If
        End If
        If BMLD_1.MaskingType = 1 Then
            ' Forward masking: each interval holds masker, delay and signal, so it lasts
            ' BMLDMaskerDuration + SignalDelayAheadMasker + BMLDSignalDuration. With 300, 50 and
            ' 100 ms, a 500 ms gap and 48000 Hz, the bound is Int((2 * 0.45 + 0.5) * 48000) =
            ' 67200.
            ReDim Levels_D(Int((2 * (BMLD_1.BMLDMaskerDuration + BMLD_1.SignalDelayAheadMasker + BMLD_1.BMLDSignalDuration) / 1000 + BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate))
            ReDim Levels_DCJM(Int((2 * (BMLD_1.BMLDMaskerDuration + BMLD_1.SignalDelayAheadMasker + BMLD_1.BMLDSignalDuration) / 1000 + BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate))
            ' Both branches make the same two calls and sum NOISE with NOISE_SIGNAL_FORWARD, so in
            ' forward masking the tone-or-noiseband choice does not change which arrays are added
            ' here.
            If BMLD_Trial.ToneOrNoisebandAsSignalComboBox.SelectedIndex = 0 Then
                SignalsForward.CalculateSineForBMLD_FORWARD(BMLD_1.SignalInterval)
                SignalsForward.BMLDMakeNarrowBandOfNoise_FORWARD(BMLD_1.SignalInterval)
                For i As Integer = 0 To BMLD_1.NOISE.Length / 3 - 1
                    Levels_DCJM(i) = BMLD_1.NOISE(1, i) + BMLD_1.NOISE_SIGNAL_FORWARD(1, i)
                    Levels_D(i) = BMLD_1.NOISE(2, i) + BMLD_1.NOISE_SIGNAL_FORWARD(2, i)
                Next

            Else
                SignalsForward.CalculateSineForBMLD_FORWARD(BMLD_1.SignalInterval)
                SignalsForward.BMLDMakeNarrowBandOfNoise_FORWARD(BMLD_1.SignalInterval)
                For i As Integer = 0 To BMLD_1.NOISE.Length / 3 - 1
                    Levels_DCJM(i) = BMLD_1.NOISE(1, i) + BMLD_1.NOISE_SIGNAL_FORWARD(1, i)
                    Levels_D(i) = BMLD_1.NOISE(2, i) + BMLD_1.NOISE_SIGNAL_FORWARD(2, i)
                Next

            End If
        End If
        If BMLD_1.MaskingType = 2 Then

            ' Backward masking uses the same interval length as forward masking. The signal is
            ' generated before the masker, and the summing loops stop one column before NOISE's
            ' last.
            ReDim Levels_DCJM(Int((2 * (BMLD_1.BMLDMaskerDuration + BMLD_1.SignalDelayAheadMasker + BMLD_1.BMLDSignalDuration) / 1000 + BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate))
            ReDim Levels_D(Int((2 * (BMLD_1.BMLDMaskerDuration + BMLD_1.SignalDelayAheadMasker + BMLD_1.BMLDSignalDuration) / 1000 + BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate))
            If BMLD_Trial.ToneOrNoisebandAsSignalComboBox.SelectedIndex = 0 Then
                SignalsBackward.CalculateSineForBMLD_BACKWARD(BMLD_1.SignalInterval)
                SignalsBackward.BMLDMakeNarrowBandOfNoise_BACKWARD(BMLD_1.SignalInterval)
                For i As Integer = 0 To BMLD_1.NOISE.Length / 3 - 2
                    Levels_DCJM(i) = BMLD_1.NOISE(1, i) + BMLD_1.SINE(1, i)
                    Levels_D(i) = BMLD_1.NOISE(2, i) + BMLD_1.SINE(2, i)
                Next
            Else
                SignalsBackward.CalculateNoiseBandAsSignalForBMLD_BACKWARD(BMLD_1.SignalInterval)
                SignalsBackward.BMLDMakeNarrowBandOfNoise_BACKWARD(BMLD_1.SignalInterval)
                For i As Integer = 0 To BMLD_1.NOISE.Length / 3 - 2
                    Levels_DCJM(i) = BMLD_1.NOISE(1, i) + BMLD_1.NOISE_SIGNAL_BACKWARD(1, i)
                    Levels_D(i) = BMLD_1.NOISE(2, i) + BMLD_1.NOISE_SIGNAL_BACKWARD(2, i)
                Next
            End If
        End If

        ' A peak above 1 in either channel ends the run through StopButton_Click, and this trial
        ' writes and plays nothing.
        If DalroLix.FindMax(Levels_DCJM) > 1 OrElse DalroLix.FindMax(Levels_D) > 1 Then
            MsgBox("Levels are too high")
            StopButton.PerformClick()
        Else
            Dim GenerateNoise As New NoiseGeneration

            ' Ear decides which array the writer receives first: "L" passes Levels_DCJM first and
            ' "R" passes Levels_D first. Any other Ear value, or a resolution other than 16 or 24,
            ' writes no file for this trial.
            If BMLD_1.SoundCardResolution = 16 Then
                If BMLD_1.Ear.ToUpper = "L" Then
                    GenerateNoise.SaveSignalToWaveFile(Levels_DCJM, Levels_D, "#.wav", BMLD_1.SamplingRate, "B")
                End If
                If BMLD_1.Ear.ToUpper = "R" Then
                    GenerateNoise.SaveSignalToWaveFile(Levels_D, Levels_DCJM, "#.wav", BMLD_1.SamplingRate, "B")
                End If
            End If
            If BMLD_1.SoundCardResolution = 24 Then
                If BMLD_1.Ear.ToUpper = "L" Then
                    GenerateNoise.SaveSignalTo24BIT_WaveFile(Levels_DCJM, Levels_D, "#.wav", BMLD_1.SamplingRate)
                End If
                If BMLD_1.Ear.ToUpper = "R" Then
                    GenerateNoise.SaveSignalTo24BIT_WaveFile(Levels_D, Levels_DCJM, "#.wav", BMLD_1.SamplingRate)
                End If
            End If
            ' The buffer loads the file by this relative name, so the name is resolved against the
            ' process's current directory when the buffer is created. BMLDSaveResults changes that
            ' directory and returns it to ApplicationRootDirectory.
            Dim SecondaryBufferName = "#.wav"
            Application.DoEvents()

            If BMLD_1.SoundCardResolution = 16 Then
                ' The previous buffer and device are disposed before new ones are made, so only
                ' the current trial's pair stays alive. The Priority cooperative level is set on
                ' this form's handle, which DirectSound requires before any buffer is created.
                ReleaseSound()
                SoundDevice = New Microsoft.DirectX.DirectSound.Device
                SoundDevice.SetCooperativeLevel(Me.Handle, Microsoft.DirectX.DirectSound.CooperativeLevel.Priority)
                Dim BuffDesc As New Microsoft.DirectX.DirectSound.BufferDescription
                BuffDesc.ControlPositionNotify = True
                BuffDesc.ControlVolume = True
                BuffDesc.CanGetCurrentPosition = True
                ' StaticBuffer loads the whole file at once, so a single Play covers both
                ' intervals and the gap, and CanGetCurrentPosition gives the loops an accurate
                ' cursor.
                BuffDesc.StaticBuffer = True
                BuffDesc.LocateInSoftware = True ' 16 bit, by default is not in hardware.
                ' StickyFocus and GlobalFocus keep the buffer audible when this form loses focus,
                ' which can happen while focus is moved between controls during playback.
                BuffDesc.StickyFocus = True
                BuffDesc.GlobalFocus = True
                BuffDesc.ControlPan = True

                SignalBuffer = New Microsoft.DirectX.DirectSound.SecondaryBuffer(SecondaryBufferName, BuffDesc, SoundDevice)
                System.IO.Directory.SetCurrentDirectory(BMLD_1.ApplicationRootDirectory)
                ' Playback starts 10 bytes in. This also keeps the first cursor reading above 0,
                ' so the first highlight loop is entered.
                SignalBuffer.SetCurrentPosition(10)
            End If
            If BMLD_1.SoundCardResolution = 24 Then
                System.IO.Directory.SetCurrentDirectory(BMLD_1.ApplicationRootDirectory)
                ReleaseSound()
                SoundDevice = New Microsoft.DirectX.DirectSound.Device
                SoundDevice.SetCooperativeLevel(Me.Handle, Microsoft.DirectX.DirectSound.CooperativeLevel.Priority)
                Dim BuffDesc As New Microsoft.DirectX.DirectSound.BufferDescription
                BuffDesc.ControlPositionNotify = True
                BuffDesc.ControlVolume = True
                BuffDesc.CanGetCurrentPosition = True
                BuffDesc.LocateInSoftware = False ' 24 bit, HAS to be in hardware.
                BuffDesc.StaticBuffer = True
                SignalBuffer = New Microsoft.DirectX.DirectSound.SecondaryBuffer(SecondaryBufferName, BuffDesc, SoundDevice)
                SignalBuffer.SetCurrentPosition(10)
                ' DirectSound volume is an attenuation in hundredths of a decibel, so 0 plays the
                ' file at its written amplitude.
                Dim volume = 0
                SignalBuffer.Volume = volume
            End If
            Dim SignalDuration As Double

            ' SignalDuration is one interval in seconds, the same length the arrays were sized
            ' with for the chosen MaskingType.
            If BMLD_1.MaskingType = 0 Then SignalDuration = BMLD_1.BMLDMaskerDuration / 1000
            If BMLD_1.MaskingType = 1 Then SignalDuration = (BMLD_1.BMLDMaskerDuration + BMLD_1.SignalDelayAheadMasker + BMLD_1.BMLDSignalDuration) / 1000
            If BMLD_1.MaskingType = 2 Then SignalDuration = (BMLD_1.BMLDSignalDuration + BMLD_1.SignalDelayAheadMasker + BMLD_1.BMLDMaskerDuration) / 1000
            ' Stop is disabled and keypad answers are blocked (KeyBoardActive False) while the
            ' sound plays, so no answer can be scored for a trial still in progress.
            StopButton.Enabled = False
            KeyboardButton.Refresh()

            BMLD_1.KeyBoardActive = False
            Application.DoEvents()
            BMLD_1.Response = 0
            ' Default flags play the buffer once without looping. Response was cleared just
            ' before, so an earlier answer cannot carry into this trial.
            If Not SignalBuffer Is Nothing Then SignalBuffer.Play(0, Microsoft.DirectX.DirectSound.BufferPlayFlags.Default)

            ' The outer loop runs while DirectSound reports the buffer playing. Each pass walks
            ' three cursor ranges in order and then stops the buffer, so Playing is False when the
            ' outer test is checked again. At 16 bit the loops read the write cursor, which leads
            ' the play cursor; at 24 bit they read the play cursor.
            While SignalBuffer.Status.Playing
                SelectNextControl(StopButton, True, True, True, True)
                Dim BuffPosition As Integer
                If BMLD_1.SoundCardResolution = 16 Then
                    BuffPosition = SignalBuffer.WritePosition
                Else
                    BuffPosition = SignalBuffer.PlayPosition
                End If
                ' First interval: ResponseButton1 is blue until the cursor reaches SignalDuration
                ' − 0.05 s. At 16 bit, 48000 Hz and a 300 ms interval, that is 4 * 48000 * 0.25 =
                ' 48000 bytes. The > 0 test ends the loop if the cursor reads 0.
                While (BuffPosition < SamplesDelay * BMLD_1.SamplingRate * (SignalDuration - 0.05)) And (BuffPosition > 0)
                    If BMLD_1.SoundCardResolution = 16 Then
                        BuffPosition = SignalBuffer.WritePosition
                    Else
                        BuffPosition = SignalBuffer.PlayPosition
                    End If
                    ResponseButton1.BackColor = Color.Blue
                    ResponseButton1.Refresh()
                    ResponseButton2.Visible = True
                    ResponseButton2.BackColor = Color.LightGray
                    ResponseButton2.Refresh()
                End While
                ' Gap: both buttons stay grey until the cursor reaches BMLDisi + SignalDuration −
                ' 0.05 s. With a 500 ms gap in the same example, that is 4 * 48000 * 0.75 = 144000
                ' bytes. Both switches happen 50 ms ahead of the matching boundary in the sound.
                While (BuffPosition >= SamplesDelay * BMLD_1.SamplingRate * (SignalDuration - 0.05)) And (BuffPosition < SamplesDelay * BMLD_1.SamplingRate * (BMLD_1.BMLDisi / 1000 + SignalDuration - 0.05))
                    If BMLD_1.SoundCardResolution = 16 Then
                        BuffPosition = SignalBuffer.WritePosition
                    Else
                        BuffPosition = SignalBuffer.PlayPosition
                    End If
                    ResponseButton1.BackColor = Color.LightGray
                    ResponseButton1.Refresh()
                    ResponseButton2.Visible = True
                    ResponseButton2.BackColor = Color.LightGray
                    ResponseButton2.Refresh()
                End While
                ' Second interval: ResponseButton2 is blue while the cursor stays at or beyond
                ' that point; once a reading falls below it, the loop ends.
                While BuffPosition >= SamplesDelay * BMLD_1.SamplingRate * (BMLD_1.BMLDisi / 1000 + SignalDuration - 0.05)
                    If BMLD_1.SoundCardResolution = 16 Then
                        BuffPosition = SignalBuffer.WritePosition
                    Else
                        BuffPosition = SignalBuffer.PlayPosition
                    End If
                    ResponseButton1.BackColor = Color.LightGray
                    ResponseButton1.Refresh()
                    ResponseButton2.Visible = True
                    ResponseButton2.BackColor = Color.Blue
                    ResponseButton2.Refresh()
                End While
                ' Waits until the cursor reads 0 or reaches the buffer's length, then stops the
                ' buffer so the outer loop ends.
                While (BuffPosition < SignalBuffer.Caps.BufferBytes) And (BuffPosition <> 0)
                    If BMLD_1.SoundCardResolution = 16 Then
                        BuffPosition = SignalBuffer.WritePosition
                    Else
                        BuffPosition = SignalBuffer.PlayPosition
                    End If
                End While
                SignalBuffer.Stop()

            End While
            SignalBuffer.Stop()
            Application.DoEvents()
            SignalBuffer.Stop()

            ' Answer inputs open only after playback: first Stop, then the keypad
            ' (KeyBoardActive), and finally both response buttons.
            StopButton.Enabled = True
            KeyboardButton.Enabled = True
            BMLD_1.KeyBoardActive = True
            SelectNextControl(StopButton, True, True, True, True)
            ResponseButton1.BackColor = Color.LightGray
            ResponseButton1.Refresh()
            ResponseButton2.Visible = True
            ResponseButton2.BackColor = Color.LightGray
            ResponseButton2.Refresh()
            Refresh()
            ResponseButton2.Refresh()
            ResponseButton1.Enabled = False
            ResponseButton2.Enabled = False
            Application.DoEvents()
            BMLD_1.KeyBoardActive = True
            ResponseButton1.Visible = True
            ResponseButton2.Visible = True
            ResponseButton1.Enabled = True
            ResponseButton2.Enabled = True
            ' TrialNumber counts every played trial, the three fixed-level ones included.
            BMLD_1.TrialNumber = BMLD_1.TrialNumber + 1
            Application.DoEvents()
            ' With keypad answering on, clicking KeyboardButton returns focus to it, so its
            ' KeyDown handler gets the next NumPad1 or NumPad2. Flag makes that click unable to
            ' switch NumLock off.
            If KeyboardButtonPressed Then
                KeyboardButton.Select()
                KeyboardButton.Focus()
                Flag = True
                KeyboardButton.PerformClick()
                Flag = False
            End If
        End If


    End Sub


    ''' <summary>
    ''' Answer "first interval". InitialPairs drops on every answer, so after the three fixed-level
    ''' trials it stays at or below 0 and every later answer goes to MainExperiment. The button
    ''' flashes three times, lime if the signal was in interval 1 and red otherwise. The flash uses
    ''' SignalInterval of the trial just played, and MainExperiment scores the same comparison
    ''' before it draws a new interval.
    ''' </summary>
    Private Sub ResponseButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResponseButton1.Click
        BMLD_1.Response = 1
        Dim Fun As New DalroLix
        ResponseButton1.Enabled = False
        ResponseButton2.Enabled = False
        BMLD_1.InitialPairs = BMLD_1.InitialPairs - 1
        Dim Tempo = 50
        If BMLD_1.SignalInterval = 1 Then
            Dim i As Integer
            For i = 1 To 3
                Fun.pause(Tempo)
                ResponseButton1.BackColor = Color.Lime
                ResponseButton1.Refresh()
                Fun.pause(Tempo)
                ResponseButton1.BackColor = Color.LightGray
                ResponseButton1.Refresh()
            Next
        Else
            Dim i As Integer
            For i = 1 To 3
                Fun.pause(Tempo)
                ResponseButton1.BackColor = Color.Red
                ResponseButton1.Refresh()
                Fun.pause(Tempo)
                ResponseButton1.BackColor = Color.LightGray
                ResponseButton1.Refresh()
            Next
        End If
        ' The next trial starts from inside this handler. Both buttons were disabled above and
        ' stay disabled until that trial's playback ends, so one trial cannot be answered twice.
        Fun.pause(100)
        Application.DoEvents()
        If BMLD_1.InitialPairs > 0 Then
            FiveInitials()
        Else
            MainExperiment(BMLD_1.Response)
        End If
    End Sub

    ''' <summary>
    ''' Mirror of ResponseButton1_Click for "second interval": the button flashes lime when
    ''' SignalInterval is 2 and red otherwise.
    ''' </summary>
    Private Sub ResponseButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResponseButton2.Click
        BMLD_1.Response = 2
        Dim Fun As New DalroLix
        ResponseButton1.Enabled = False
        ResponseButton2.Enabled = False
        BMLD_1.InitialPairs = BMLD_1.InitialPairs - 1
        Dim Tempo = 50

        If BMLD_1.SignalInterval = 2 Then
            Dim i As Integer
            For i = 1 To 3
                Fun.pause(Tempo)
                ResponseButton2.BackColor = Color.Lime
                ResponseButton2.Refresh()
                Fun.pause(Tempo)
                ResponseButton2.BackColor = Color.LightGray
                ResponseButton2.Refresh()
            Next
        Else
            Dim i As Integer
            For i = 1 To 3
                Fun.pause(Tempo)
                ResponseButton2.BackColor = Color.Red
                ResponseButton2.Refresh()
                Fun.pause(Tempo)
                ResponseButton2.BackColor = Color.LightGray
                ResponseButton2.Refresh()
            Next
        End If
        ResponseButton2.Refresh()
        Fun.pause(100)
        Application.DoEvents()
        If BMLD_1.InitialPairs > 0 Then
            FiveInitials()
        Else
            MainExperiment(BMLD_1.Response)
        End If
    End Sub
    ''' <summary>
    ''' Scores one answer against the adaptive rule, moves the level, and then either plays the next
    ''' trial or finishes the run. MaxNumOfCorrectAnswers correct answers in a row lower the level,
    ''' and one wrong answer raises it. At a reversal, TurnpointNumber is raised first and the level
    ''' of the moving ear is then stored at Turnpoints(TurnpointNumber), so Turnpoints fills from
    ''' index 1.
    ''' </summary>
    Public Sub MainExperiment(ByVal Response As Integer)
        Dim SignalDurationForSlider As Double
        Dim SamplesDelay As Integer = 2 * (BMLD_1.SoundCardResolution / 8)
        Dim Poziomy_D(Int((2 * BMLD_1.BMLDSignalDuration / 1000 + BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate)) As Double
        Dim Poziomy(Int((2 * BMLD_1.BMLDSignalDuration / 1000 + BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate)) As Double
        Dim Poziomy_DCJM(Int((2 * BMLD_1.BMLDSignalDuration / 1000 + BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate)) As Double
        Dim Fun As New DalroLix
        Dim SecondaryBufferName As String
        Dim Signals As New SignalsGeneration
        Dim deviation As Double

        ' "2d1u" needs 2 correct answers in a row to step down and "3d1u" needs 3. Any other
        ' Procedure keeps the value already held in BMLD_1.
        If BMLD_1.Procedure = "2d1u" Then BMLD_1.MaxNumOfCorrectAnswers = 2
        If BMLD_1.Procedure = "3d1u" Then BMLD_1.MaxNumOfCorrectAnswers = 3

        Dim DevisionFactor As Integer
        If BMLD_1.TotalNofTurnpoints = 12 Then DevisionFactor = 1 Else DevisionFactor = 2

        If BMLD_1.TurnpointNumber <= 4 / DevisionFactor Then
            deviation = 4
        Else
            deviation = 2
        End If
        ' TurnpointNumber is checked here and again after scoring. The answer that records the
        ' last turnpoint still builds and peak-checks the next trial's arrays, but the second
        ' check sends it to the results instead of playing.
        If BMLD_1.TurnpointNumber < BMLD_1.TotalNofTurnpoints Then
            ' Correct: the answer is counted, and when the count reaches the maximum the level
            ' steps down and the count resets. If the staircase was going up, this reversal is a
            ' turnpoint, and the level is stored before it is lowered.
            If Response = BMLD_1.SignalInterval Then
                BMLD_1.Answer = "Correct"
                BMLD_1.NumberOfCOrrectAnswers = BMLD_1.NumberOfCOrrectAnswers + 1
                If BMLD_1.NumberOfCOrrectAnswers = BMLD_1.MaxNumOfCorrectAnswers Then ' zmiana
                    If BMLD_1.Direction = "up" Then
                        BMLD_1.TurnpointNumber = BMLD_1.TurnpointNumber + 1
                        BMLD_Trial.BMLDGreenSlider()
                        ' The stored level belongs to the ear the staircase moves. That is the
                        ' right ear for sine SignalType index 4 or noiseband ProbeType index 5,
                        ' where the level routines hold the left ear at its minimum, and the left
                        ' ear otherwise.
                        If BMLD_Trial.ToneOrNoisebandAsSignalComboBox.SelectedIndex = 0 Then
                            If BMLD_Trial.SignalTypeComboBox.SelectedIndex = 4 Then
                                BMLD_1.Turnpoints(BMLD_1.TurnpointNumber) = BMLD_1.RightEarSignalLevel
                            Else
                                BMLD_1.Turnpoints(BMLD_1.TurnpointNumber) = BMLD_1.LeftEarSignalLevel
                            End If
                        Else
                            If BMLD_Trial.ProbeTypeComboBox.SelectedIndex = 5 Then
                                BMLD_1.Turnpoints(BMLD_1.TurnpointNumber) = BMLD_1.RightEarSignalLevel
                            Else
                                BMLD_1.Turnpoints(BMLD_1.TurnpointNumber) = BMLD_1.LeftEarSignalLevel
                            End If
                        End If
                        Console.WriteLine("Turnpoint no1. " & Convert.ToString(BMLD_1.TurnpointNumber) & " = " & Convert.ToString(Math.Round(BMLD_1.Turnpoints(BMLD_1.TurnpointNumber), 2)) & " dB")
                        BMLD_1.Direction = "down"
                        BMLD_1.NumberOfCOrrectAnswers = 0
                        DecreaseSignalLevel()
                    Else
                        DecreaseSignalLevel()
                        BMLD_1.NumberOfCOrrectAnswers = 0
                        BMLD_1.Direction = "down"
                    End If
                End If
            End If
            ' Incorrect: the level always steps up and Direction becomes "up". A turnpoint is
            ' taken only when the previous answer was correct and either the count was just reset
            ' (the last step went down) or a partial run was under way while going down.
            If Not Response = BMLD_1.SignalInterval Then
                BMLD_1.Answer = "Incorrect"
                ' Trace with "2d1u", starting down. Correct, correct steps down and resets the
                ' count to 0; the next correct makes it 1. A miss then finds PreviousAnswer
                ' "Correct", a count of 1 and Direction "down", so turnpoint 1 is stored at the
                ' current level before IncreaseSignalLevel raises it.
                If BMLD_1.PreviousAnswer = "Correct" Then
                    ' A count of 0 after a correct answer means that answer completed a run and
                    ' stepped the level down, so a miss now reverses the direction.
                    If BMLD_1.NumberOfCOrrectAnswers = 0 Then
                        BMLD_1.TurnpointNumber = BMLD_1.TurnpointNumber + 1
                        BMLD_Trial.BMLDGreenSlider()
                        If BMLD_Trial.ToneOrNoisebandAsSignalComboBox.SelectedIndex = 0 Then
                            If BMLD_Trial.SignalTypeComboBox.SelectedIndex = 4 Then
                                BMLD_1.Turnpoints(BMLD_1.TurnpointNumber) = BMLD_1.RightEarSignalLevel
                            Else
                                BMLD_1.Turnpoints(BMLD_1.TurnpointNumber) = BMLD_1.LeftEarSignalLevel
                            End If
                        Else
                            If BMLD_Trial.ProbeTypeComboBox.SelectedIndex = 5 Then
                                BMLD_1.Turnpoints(BMLD_1.TurnpointNumber) = BMLD_1.RightEarSignalLevel
                            Else
                                BMLD_1.Turnpoints(BMLD_1.TurnpointNumber) = BMLD_1.LeftEarSignalLevel
                            End If
                        End If
                        Console.WriteLine("Turnpoint no2. " & Convert.ToString(BMLD_1.TurnpointNumber) & " = " & Convert.ToString(Math.Round(BMLD_1.Turnpoints(BMLD_1.TurnpointNumber), 2)) & " dB")
                    Else
                        ' A partial run of correct answers that ends in a miss is a turnpoint only
                        ' when coming down; when going up, the level simply steps up again.
                        If BMLD_1.Direction = "down" Then
                            BMLD_1.TurnpointNumber = BMLD_1.TurnpointNumber + 1
                            BMLD_Trial.BMLDGreenSlider()
                            If BMLD_Trial.ToneOrNoisebandAsSignalComboBox.SelectedIndex = 0 Then
                                If BMLD_Trial.SignalTypeComboBox.SelectedIndex = 4 Then
                                    BMLD_1.Turnpoints(BMLD_1.TurnpointNumber) = BMLD_1.RightEarSignalLevel
                                Else
                                    BMLD_1.Turnpoints(BMLD_1.TurnpointNumber) = BMLD_1.LeftEarSignalLevel
                                End If
                            Else
                                If BMLD_Trial.ProbeTypeComboBox.SelectedIndex = 5 Then
                                    BMLD_1.Turnpoints(BMLD_1.TurnpointNumber) = BMLD_1.RightEarSignalLevel
                                Else
                                    BMLD_1.Turnpoints(BMLD_1.TurnpointNumber) = BMLD_1.LeftEarSignalLevel
                                End If
                            End If
                            Console.WriteLine("Turnpoint no3. " & Convert.ToString(BMLD_1.TurnpointNumber) & " = " & Convert.ToString(Math.Round(BMLD_1.Turnpoints(BMLD_1.TurnpointNumber), 2)) & " dB")
                            BMLD_1.NumberOfCOrrectAnswers = 0
                        End If
                        BMLD_1.NumberOfCOrrectAnswers = 0
                    End If
                End If
                BMLD_1.Direction = "up"
                IncreaseSignalLevel()
            End If
            ' PreviousAnswer feeds the turnpoint test on the next call.
            BMLD_1.PreviousAnswer = BMLD_1.Answer

            ' Keeps BMLD_1.SignalLevel inside the range for a sine. At or above the maximum it is
            ' set 0.5 below it; below the minimum it is set 2 above it and the listener is warned.
            ' With MaxLevelForSine at 90, a level of 91 becomes 89.5.
            If BMLD_Trial.ToneOrNoisebandAsSignalComboBox.SelectedIndex = 0 Then
                If BMLD_1.SignalLevel >= BMLD_1.MaxLevelForSine Then
                    Me.Refresh()
                    Fun.pause(500)
                    OvermodulationButton.Visible = False
                    Me.Refresh()
                    BMLD_1.SignalLevel = BMLD_1.MaxLevelForSine - 0.5
                End If
                If BMLD_1.SignalLevel < BMLD_1.MinLevelForSine_TRUE Then
                    BMLD_1.SignalLevel = BMLD_1.MinLevelForSine_TRUE + 2
                    MsgBox("Warning: desired signal level is below the least-significant bit." & vbCrLf & "To achieve lower levels repeat the calibration procedure" & vbCrLf & "and reduce the output voltage of your sound card.", , "BMLD")
                End If
            End If
            ' The same limits apply to a noiseband signal, using MaxLevelForNoise and
            ' MinLevelForNoise.
            If BMLD_Trial.ToneOrNoisebandAsSignalComboBox.SelectedIndex = 1 Then
                If BMLD_1.SignalLevel >= BMLD_1.MaxLevelForNoise Then
                    Me.Refresh()
                    Fun.pause(500)
                    OvermodulationButton.Visible = False
                    Me.Refresh()
                    BMLD_1.SignalLevel = BMLD_1.MaxLevelForNoise - 0.5
                End If
                If BMLD_1.SignalLevel < BMLD_1.MinLevelForNoise Then
                    BMLD_1.SignalLevel = BMLD_1.MinLevelForNoise + 2
                    MsgBox("Warning: desired signal level is below the least-significant bit." & vbCrLf & "To achieve lower levels repeat the calibration procedure" & vbCrLf & "and reduce the output voltage of your sound card.", , "BMLD")
                End If
            End If

            ' The next trial's interval is drawn only now, after the answer has been compared with
            ' the previous one.
            BMLD_1.SignalInterval = Int(2 * Rnd() + 1)
            ' Array building matches FiveInitials for each MaskingType, with the same sizes and
            ' sums.
            If BMLD_1.MaskingType = 0 Then
                ReDim Poziomy_D(Int((2 * BMLD_1.BMLDMaskerDuration / 1000 + BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate))
                ReDim Poziomy_DCJM(Int((2 * BMLD_1.BMLDMaskerDuration / 1000 + BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate))
                Signals.BMLDMakeNarrowBandOfNoise(BMLD_1.SignalInterval)
                If BMLD_Trial.ToneOrNoisebandAsSignalComboBox.SelectedIndex = 0 Then
                    Signals.CalculateSineForBMLD(BMLD_1.SignalInterval)
                    For i As Integer = 0 To BMLD_1.NOISE.Length / 3 - 1
                        Poziomy_DCJM(i) = BMLD_1.NOISE(1, i) + BMLD_1.SINE(1, i)
                        Poziomy_D(i) = BMLD_1.NOISE(2, i) + BMLD_1.SINE(2, i)
                    Next
                Else
                    Signals.CalculateBandofNoiseAsSIGNALForBMLD(BMLD_1.SignalInterval)
                    For i As Integer = 0 To BMLD_1.NOISE_SIGNAL.Length / 3 - 1
                        Poziomy_DCJM(i) = BMLD_1.NOISE(1, i) + BMLD_1.NOISE_SIGNAL(1, i)
                        Poziomy_D(i) = BMLD_1.NOISE(2, i) + BMLD_1.NOISE_SIGNAL(2, i)
                    Next
                End If


            End If
            If BMLD_1.MaskingType = 1 Then
                ReDim Poziomy_D(Int((2 * (BMLD_1.BMLDMaskerDuration + BMLD_1.SignalDelayAheadMasker + BMLD_1.BMLDSignalDuration) / 1000 + BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate))
                ReDim Poziomy_DCJM(Int((2 * (BMLD_1.BMLDMaskerDuration + BMLD_1.SignalDelayAheadMasker + BMLD_1.BMLDSignalDuration) / 1000 + BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate))
                If BMLD_Trial.ToneOrNoisebandAsSignalComboBox.SelectedIndex = 0 Then
                    SignalsForward.CalculateSineForBMLD_FORWARD(BMLD_1.SignalInterval)
                    SignalsForward.BMLDMakeNarrowBandOfNoise_FORWARD(BMLD_1.SignalInterval)
                    For i As Integer = 0 To BMLD_1.NOISE.Length / 3 - 1
                        Poziomy_DCJM(i) = BMLD_1.NOISE(1, i) + BMLD_1.NOISE_SIGNAL_FORWARD(1, i)
                        Poziomy_D(i) = BMLD_1.NOISE(2, i) + BMLD_1.NOISE_SIGNAL_FORWARD(2, i)
                    Next

                Else
                    SignalsForward.CalculateSineForBMLD_FORWARD(BMLD_1.SignalInterval)
                    SignalsForward.BMLDMakeNarrowBandOfNoise_FORWARD(BMLD_1.SignalInterval)
                    For i As Integer = 0 To BMLD_1.NOISE.Length / 3 - 1
                        Poziomy_DCJM(i) = BMLD_1.NOISE(1, i) + BMLD_1.NOISE_SIGNAL_FORWARD(1, i)
                        Poziomy_D(i) = BMLD_1.NOISE(2, i) + BMLD_1.NOISE_SIGNAL_FORWARD(2, i)
                    Next

                End If
            End If
            If BMLD_1.MaskingType = 2 Then
                ReDim Poziomy_DCJM(Int((2 * (BMLD_1.BMLDMaskerDuration + BMLD_1.SignalDelayAheadMasker + BMLD_1.BMLDSignalDuration) / 1000 + BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate))
                ReDim Poziomy_D(Int((2 * (BMLD_1.BMLDMaskerDuration + BMLD_1.SignalDelayAheadMasker + BMLD_1.BMLDSignalDuration) / 1000 + BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate))
                If BMLD_Trial.ToneOrNoisebandAsSignalComboBox.SelectedIndex = 0 Then
                    SignalsBackward.CalculateSineForBMLD_BACKWARD(BMLD_1.SignalInterval)
                    SignalsBackward.BMLDMakeNarrowBandOfNoise_BACKWARD(BMLD_1.SignalInterval)
                    For i As Integer = 0 To BMLD_1.NOISE.Length / 3 - 2
                        Poziomy_DCJM(i) = BMLD_1.NOISE(1, i) + BMLD_1.SINE(1, i)
                        Poziomy_D(i) = BMLD_1.NOISE(2, i) + BMLD_1.SINE(2, i)
                    Next
                Else
                    SignalsBackward.CalculateNoiseBandAsSignalForBMLD_BACKWARD(BMLD_1.SignalInterval)
                    SignalsBackward.BMLDMakeNarrowBandOfNoise_BACKWARD(BMLD_1.SignalInterval)
                    For i As Integer = 0 To BMLD_1.NOISE.Length / 3 - 2
                        Poziomy_DCJM(i) = BMLD_1.NOISE(1, i) + BMLD_1.NOISE_SIGNAL_BACKWARD(1, i)
                        Poziomy_D(i) = BMLD_1.NOISE(2, i) + BMLD_1.NOISE_SIGNAL_BACKWARD(2, i)
                    Next
                End If
            End If
            ' On a peak above 1, the run is stopped through StopButton_Click and this call returns
            ' without writing or playing anything.
            If DalroLix.FindMax(Poziomy_DCJM) > 1 OrElse DalroLix.FindMax(Poziomy_D) > 1 Then
                MsgBox("Levels are too high")
                StopButton.PerformClick()
                Exit Sub
            End If
        End If

        If BMLD_1.TurnpointNumber < BMLD_1.TotalNofTurnpoints Then
            Dim GenerateNoise As New NoiseGeneration


            ' Ear and resolution choose the writer and the channel order exactly as in
            ' FiveInitials.
            If BMLD_1.SoundCardResolution = 16 Then
                If BMLD_1.Ear.ToUpper = "L" Then
                    GenerateNoise.SaveSignalToWaveFile(Poziomy_DCJM, Poziomy_D, "#.wav", BMLD_1.SamplingRate, "B")
                End If
                If BMLD_1.Ear.ToUpper = "R" Then
                    GenerateNoise.SaveSignalToWaveFile(Poziomy_D, Poziomy_DCJM, "#.wav", BMLD_1.SamplingRate, "B")
                End If
            End If
            If BMLD_1.SoundCardResolution = 24 Then
                If BMLD_1.Ear.ToUpper = "L" Then
                    GenerateNoise.SaveSignalTo24BIT_WaveFile(Poziomy_DCJM, Poziomy_D, "#.wav", BMLD_1.SamplingRate)
                End If
                If BMLD_1.Ear.ToUpper = "R" Then
                    GenerateNoise.SaveSignalTo24BIT_WaveFile(Poziomy_D, Poziomy_DCJM, "#.wav", BMLD_1.SamplingRate)
                End If
            End If
            SecondaryBufferName = "#.wav"
            Application.DoEvents()

            ' The device and buffer are rebuilt with the same settings as in FiveInitials, for the
            ' same relative file name.
            If BMLD_1.SoundCardResolution = 16 Then
                ReleaseSound()
                SoundDevice = New Microsoft.DirectX.DirectSound.Device
                SoundDevice.SetCooperativeLevel(Me.Handle, Microsoft.DirectX.DirectSound.CooperativeLevel.Priority)
                Dim BuffDesc As New Microsoft.DirectX.DirectSound.BufferDescription
                BuffDesc.ControlPositionNotify = True
                BuffDesc.ControlVolume = True
                BuffDesc.CanGetCurrentPosition = True
                BuffDesc.StaticBuffer = True
                BuffDesc.LocateInSoftware = True ' 16 bit, by default is not in hardware.
                BuffDesc.StickyFocus = True
                BuffDesc.GlobalFocus = True
                BuffDesc.ControlPan = True

                SignalBuffer = New Microsoft.DirectX.DirectSound.SecondaryBuffer(SecondaryBufferName, BuffDesc, SoundDevice)
                System.IO.Directory.SetCurrentDirectory(BMLD_1.ApplicationRootDirectory)
                SignalBuffer.SetCurrentPosition(10)
            End If
            If BMLD_1.SoundCardResolution = 24 Then
                System.IO.Directory.SetCurrentDirectory(BMLD_1.ApplicationRootDirectory)
                Me.Refresh()
                ReleaseSound()
                SoundDevice = New Microsoft.DirectX.DirectSound.Device
                SoundDevice.SetCooperativeLevel(Me.Handle, Microsoft.DirectX.DirectSound.CooperativeLevel.Priority)
                Dim BuffDesc As New Microsoft.DirectX.DirectSound.BufferDescription
                BuffDesc.ControlPositionNotify = True
                BuffDesc.ControlVolume = True
                BuffDesc.CanGetCurrentPosition = True
                BuffDesc.LocateInSoftware = False ' 24 bit, HAS to be in hardware.
                BuffDesc.StaticBuffer = True
                SignalBuffer = New Microsoft.DirectX.DirectSound.SecondaryBuffer(SecondaryBufferName, BuffDesc, SoundDevice)
                SignalBuffer.SetCurrentPosition(10)
                Dim volume = 0
                SignalBuffer.Volume = volume
            End If
            Dim SignalDuration As Double

            If BMLD_1.MaskingType = 0 Then SignalDuration = BMLD_1.BMLDMaskerDuration / 1000
            If BMLD_1.MaskingType = 1 Then SignalDuration = (BMLD_1.BMLDMaskerDuration + BMLD_1.SignalDelayAheadMasker + BMLD_1.BMLDSignalDuration) / 1000
            If BMLD_1.MaskingType = 2 Then SignalDuration = (BMLD_1.BMLDSignalDuration + BMLD_1.SignalDelayAheadMasker + BMLD_1.BMLDMaskerDuration) / 1000
            StopButton.Enabled = False
            KeyboardButton.Refresh()

            BMLD_1.KeyBoardActive = False
            Application.DoEvents()
            System.IO.Directory.SetCurrentDirectory(BMLD_1.ApplicationRootDirectory)
            BMLD_1.Response = 0
            If Not SignalBuffer Is Nothing Then SignalBuffer.Play(0, Microsoft.DirectX.DirectSound.BufferPlayFlags.Default)

            ' Same three-phase highlight as in FiveInitials, except that the cursor is re-read
            ' between phases and the whole form is repainted on each pass.
            While SignalBuffer.Status.Playing
                SelectNextControl(StopButton, True, True, True, True)
                Dim BuffPosition As Integer
                If BMLD_1.SoundCardResolution = 16 Then
                    BuffPosition = SignalBuffer.WritePosition
                Else
                    BuffPosition = SignalBuffer.PlayPosition
                End If
                While (BuffPosition < SamplesDelay * BMLD_1.SamplingRate * (SignalDuration - 0.05)) And (BuffPosition > 0)

                    If BMLD_1.SoundCardResolution = 16 Then
                        BuffPosition = SignalBuffer.WritePosition
                    Else
                        BuffPosition = SignalBuffer.PlayPosition
                    End If
                    ResponseButton1.BackColor = Color.Blue
                    ResponseButton1.Refresh()
                    ResponseButton2.Visible = True
                    ResponseButton2.BackColor = Color.LightGray
                    ResponseButton2.Refresh()
                    Me.Refresh()
                End While
                If BMLD_1.SoundCardResolution = 16 Then
                    BuffPosition = SignalBuffer.WritePosition
                Else
                    BuffPosition = SignalBuffer.PlayPosition
                End If
                While (BuffPosition >= SamplesDelay * BMLD_1.SamplingRate * (SignalDuration - 0.05)) And (BuffPosition < SamplesDelay * BMLD_1.SamplingRate * (BMLD_1.BMLDisi / 1000 + SignalDuration - 0.05))

                    If BMLD_1.SoundCardResolution = 16 Then
                        BuffPosition = SignalBuffer.WritePosition
                    Else
                        BuffPosition = SignalBuffer.PlayPosition
                    End If
                    ResponseButton1.BackColor = Color.LightGray
                    ResponseButton1.Refresh()
                    ResponseButton2.Visible = True
                    ResponseButton2.BackColor = Color.LightGray
                    ResponseButton2.Refresh()
                    Me.Refresh()

                End While
                If BMLD_1.SoundCardResolution = 16 Then
                    BuffPosition = SignalBuffer.WritePosition
                Else
                    BuffPosition = SignalBuffer.PlayPosition
                End If
                While BuffPosition >= SamplesDelay * BMLD_1.SamplingRate * (BMLD_1.BMLDisi / 1000 + SignalDuration - 0.05)

                    If BMLD_1.SoundCardResolution = 16 Then
                        BuffPosition = SignalBuffer.WritePosition
                    Else
                        BuffPosition = SignalBuffer.PlayPosition
                    End If
                    ResponseButton1.BackColor = Color.LightGray
                    ResponseButton1.Refresh()
                    ResponseButton2.Visible = True
                    ResponseButton2.BackColor = Color.Blue
                    ResponseButton2.Refresh()
                    Me.Refresh()
                End While
                If BMLD_1.SoundCardResolution = 16 Then
                    BuffPosition = SignalBuffer.WritePosition
                Else
                    BuffPosition = SignalBuffer.PlayPosition
                End If
                While (BuffPosition < SignalBuffer.Caps.BufferBytes) And (BuffPosition <> 0)
                    If BMLD_1.SoundCardResolution = 16 Then
                        BuffPosition = SignalBuffer.WritePosition
                    Else
                        BuffPosition = SignalBuffer.PlayPosition
                    End If
                End While
                SignalBuffer.Stop()

            End While
            SignalBuffer.Stop()
            Application.DoEvents()
            StopButton.Enabled = True
            BMLD_1.KeyBoardActive = True
            KeyboardButton.Enabled = True
            KeyboardButton.Refresh()
            SelectNextControl(StopButton, True, True, True, True)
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
            BMLD_1.KeyBoardActive = True
            ResponseButton1.Visible = True
            ResponseButton2.Visible = True
            ResponseButton1.Enabled = True
            ResponseButton2.Enabled = True
            BMLD_1.TrialNumber = BMLD_1.TrialNumber + 1
            Application.DoEvents()
            If KeyboardButtonPressed Then
                KeyboardButton.Select()
                KeyboardButton.Focus()
                Flag = True
                KeyboardButton.PerformClick()
                Flag = False
            End If

        Else
            ' Finish: the form is hidden, the later turnpoints are averaged into BMLD_1.Res, the
            ' report is written only when BMLDExperimentType is 1, and FinalRes takes this form's
            ' place.
            Me.Hide()
            FinalCalculation(BMLD_1.Turnpoints)

            If BMLD_1.BMLDExperimentType = 1 Then
                BMLDSaveResults()
            End If
            DisplayFinalResult()
        End If
    End Sub
    ''' <summary>
    ''' Drops the first turnpoints and returns the mean and spread of the rest. Four are dropped
    ''' when TotalNofTurnpoints is 12 and two otherwise, so 8, 8 and 6 are averaged for totals of
    ''' 12, 10 and 8. Res(1) is the arithmetic mean and Res(2) the standard deviation divided by the
    ''' count, not count − 1. Turnpoints must be filled from index 1 to TotalNofTurnpoints.
    ''' </summary>
    Public Function FinalCalculation(ByVal Turnpoints() As Double) As Double()
        Dim NumOfLastPoints As Integer
        If BMLD_1.TotalNofTurnpoints = 12 Then
            NumOfLastPoints = 4
        Else
            NumOfLastPoints = 2
        End If
        ' Res is recreated with every element 0, so the sums below start from zero, and the array
        ' returned is BMLD_1.Res itself.
        ReDim BMLD_1.Res(8)

        ' With Button1's values and 12 turnpoints, points 5 to 12 sum to 490, so the mean is 490 /
        ' 8 = 61.25 dB.
        For i As Integer = NumOfLastPoints + 1 To BMLD_1.TotalNofTurnpoints
            BMLD_1.Res(1) = BMLD_1.Res(1) + Turnpoints(i)
            Console.WriteLine("TP " & i.ToString & "    " & Turnpoints(i))
        Next
        BMLD_1.Res(1) = BMLD_1.Res(1) / (BMLD_1.TotalNofTurnpoints - NumOfLastPoints)
        Console.WriteLine("Średndia = " & BMLD_1.Res(1).ToString)

        For i As Integer = NumOfLastPoints + 1 To BMLD_1.TotalNofTurnpoints
            ' In that example the squared deviations sum to 167.5; 167.5 / 8 = 20.9375, whose
            ' square root is about 4.58 dB. If TotalNofTurnpoints equals the number dropped, both
            ' divisions are 0 / 0 and give NaN.
            BMLD_1.Res(2) = BMLD_1.Res(2) + (Turnpoints(i) - BMLD_1.Res(1)) * (Turnpoints(i) - BMLD_1.Res(1))
        Next
        BMLD_1.Res(2) = Math.Sqrt(BMLD_1.Res(2) / (BMLD_1.TotalNofTurnpoints - NumOfLastPoints))

        FinalCalculation = BMLD_1.Res
    End Function

    Public Sub DisplayFinalResult()
        Dim ResultForm As New FinalRes
        Me.Close()
        ResultForm.Show()
    End Sub

    ''' <summary>
    ''' Disposes the buffer before the device that created it. Each trial calls it before making a
    ''' new device, so the previous trial's sound resources are released.
    ''' </summary>
    Private Sub ReleaseSound()
        If SignalBuffer IsNot Nothing Then SignalBuffer.Dispose()
        If SoundDevice IsNot Nothing Then SoundDevice.Dispose()
    End Sub


    ''' <summary>
    ''' Toggles keypad answering together with NumLock through numlock.exe. If NumLock is off, it is
    ''' switched on and keypad answers are enabled; if it is on, a user click switches both off,
    ''' while the programmatic click made with Flag True leaves everything as it is.
    ''' </summary>
    Private Sub KeyboardButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KeyboardButton.Click
        If Not My.Computer.Keyboard.NumLock Then
            Dim TempNumlock As String = BMLD_1.TempDirectory & "\numlock.exe"
            Process.Start(TempNumlock, "on").Dispose()
            KeyboardButton.ForeColor = Color.Green
            KeyboardButtonPressed = True
            BMLD_1.KeyBoardActive = True

        Else
            If Flag = False Then
                Dim TempNumlock As String = BMLD_1.TempDirectory & "\numlock.exe"
                Process.Start(TempNumlock, "off").Dispose()
                KeyboardButton.ForeColor = Color.Black

                KeyboardButtonPressed = False
                BMLD_1.KeyBoardActive = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Keypad answers count only while KeyBoardActive is True, which the trial code sets after
    ''' playback. NumPad1 and NumPad2 repeat the response-button logic for intervals 1 and 2.
    ''' KeyBoardActive is cleared first, so a repeated or held key is ignored until the next
    ''' playback finishes.
    ''' </summary>
    Private Sub KeyboardButton_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles KeyboardButton.KeyDown
        If BMLD_1.KeyBoardActive Then
            Dim Fun As New DalroLix
            Dim CzasIcona, Czas As Integer
            ' NumPad key codes are reported only while NumLock is on, so it is switched back on
            ' here if it was turned off.
            If My.Computer.Keyboard.NumLock = False Then
                Dim TempNumlock As String = BMLD_1.TempDirectory & "\numlock.exe"
                Process.Start(TempNumlock, "on").Dispose()

            End If
            If e.KeyCode = Keys.NumPad1 Then
                BMLD_1.KeyBoardActive = False
                BMLD_1.Response = 1
                ResponseButton1.Enabled = False
                ResponseButton2.Enabled = False
                BMLD_1.InitialPairs = BMLD_1.InitialPairs - 1
                Czas = 50
                If BMLD_1.SignalInterval = 1 Then
                    Dim i As Integer
                    For i = 1 To 3
                        Fun.pause(Czas)
                        ResponseButton1.BackColor = Color.Lime
                        ResponseButton1.Refresh()
                        Fun.pause(Czas)
                        ResponseButton1.BackColor = Color.LightGray
                        ResponseButton1.Refresh()
                    Next
                Else
                    Dim i As Integer
                    For i = 1 To 3
                        Fun.pause(Czas)
                        ResponseButton1.BackColor = Color.Red
                        ResponseButton1.Refresh()
                        Fun.pause(Czas)
                        ResponseButton1.BackColor = Color.LightGray
                        ResponseButton1.Refresh()
                    Next
                End If
                Fun.pause(100)
                Application.DoEvents()
                If BMLD_1.InitialPairs > 0 Then
                    FiveInitials()
                Else
                    MainExperiment(BMLD_1.Response)
                End If
            End If
            ' Same as NumPad1 for the second interval. InitialPairs and Response are set in a
            ' different order, which does not matter because neither is read before the branch
            ' below.
            If e.KeyCode = Keys.NumPad2 Then
                BMLD_1.KeyBoardActive = False
                Dim i As Integer
                Dim Czas2 = 50
                BMLD_1.InitialPairs = BMLD_1.InitialPairs - 1
                BMLD_1.Response = 2
                ResponseButton1.Enabled = False
                ResponseButton2.Enabled = False

                If BMLD_1.SignalInterval = 2 Then
                    Dim ix As Integer
                    For ix = 1 To 3
                        Fun.pause(Czas2)
                        ResponseButton2.BackColor = Color.Lime
                        ResponseButton2.Refresh()
                        Fun.pause(Czas2)
                        ResponseButton2.BackColor = Color.LightGray
                        ResponseButton2.Refresh()
                    Next
                Else
                    Dim ix As Integer
                    For ix = 1 To 3
                        Fun.pause(Czas2)
                        ResponseButton2.BackColor = Color.Red
                        ResponseButton2.Refresh()
                        Fun.pause(Czas2)
                        ResponseButton2.BackColor = Color.LightGray
                        ResponseButton2.Refresh()
                    Next
                End If
                Fun.pause(100)
                Application.DoEvents()
                If BMLD_1.InitialPairs > 0 Then
                    FiveInitials()
                Else
                    MainExperiment(BMLD_1.Response)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs the end of a session without any trials: twelve fixed turnpoints are stored, averaged,
    ''' written to the report and shown, and then NoiseGeneration.GenerateBandNoise is called with
    ''' fixed arguments. FinalCalculation uses BMLD_1.TotalNofTurnpoints as it stands, so which of
    ''' these values are averaged depends on that setting.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        ' Only indices 1 to 12 are filled, which matches how FinalCalculation and BMLDSaveResults
        ' read turnpoints.
        ReDim BMLD_1.Turnpoints(12)

        BMLD_1.Turnpoints(1) = 74
        BMLD_1.Turnpoints(2) = 70
        BMLD_1.Turnpoints(3) = 74
        BMLD_1.Turnpoints(4) = 72
        BMLD_1.Turnpoints(5) = 70
        BMLD_1.Turnpoints(6) = 62
        BMLD_1.Turnpoints(7) = 66
        BMLD_1.Turnpoints(8) = 60
        BMLD_1.Turnpoints(9) = 62
        BMLD_1.Turnpoints(10) = 56
        BMLD_1.Turnpoints(11) = 58
        BMLD_1.Turnpoints(12) = 56

        FinalCalculation(BMLD_1.Turnpoints)
        BMLDSaveResults()
        DisplayFinalResult()
        NoiseGeneration.GenerateBandNoise(48000, 1000, 1700, 48000)
    End Sub

    ''' <summary>
    ''' Writes a text report of the settings, the turnpoints, the mean and the standard deviation to
    ''' OUT_data\Subject under ApplicationRootDirectory, in a file named Subject_ddMMyy_N.out whose
    ''' name is also kept in BMLD_1.Nazwa. It changes the process's current directory while it works
    ''' and sets it back to ApplicationRootDirectory at the end, and the trials' relative "#.wav"
    ''' name depends on that directory.
    ''' </summary>
    Public Sub BMLDSaveResults()
        Dim Fun As New DalroLix
        Dim Nazwa As String
        ' Holds 46 lines (0 to 45). Slots not filled below stay Nothing and are written out as
        ' empty lines.
        Dim ModifiedSignalLevels(45) As String
        System.IO.Directory.SetCurrentDirectory(BMLD_1.ApplicationRootDirectory)
        ' Day and month are padded to two digits (7 becomes 07), and the year is cut to its last
        ' two characters, giving the ddMMyy part of the file name.
        Dim Day As String = Convert.ToString(DateTime.Now.Day)

        If Len(Day) = 1 Then
            Day = "0" & Day
        End If
        Dim Month As String = Convert.ToString(DateTime.Now.Month)
        If Len(Month) = 1 Then
            Month = "0" & Month
        End If
        Dim Year As String
        Year = Convert.ToString(DateTime.Now.Year)
        Year = Year.Chars(2) & Year.Chars(3)

        ' The existence test uses the full path, while the directory is created relative to the
        ' current directory, which was just set to ApplicationRootDirectory, so both refer to the
        ' same place.
        If Not System.IO.Directory.Exists(BMLD_1.ApplicationRootDirectory & "\OUT_data") Then
            System.IO.Directory.CreateDirectory("OUT_data")
        End If

        ' From here on the current directory is the subject's folder, so the file tests and the
        ' write below use bare file names.
        System.IO.Directory.SetCurrentDirectory("OUT_data")
        If Not System.IO.Directory.Exists(BMLD_1.Subject) Then
            System.IO.Directory.CreateDirectory(BMLD_1.Subject)
        End If
        System.IO.Directory.SetCurrentDirectory(BMLD_1.Subject)
        Dim Katalog As New System.IO.DirectoryInfo(System.IO.Directory.GetCurrentDirectory())
        ' The number of same-day files for this subject plus one starts the run number, raised past
        ' any name already in use. With two such files already present, "_1.out" and "_2.out", the
        ' new name ends in "_3.out".
        Dim Pliki() As System.IO.FileInfo = Katalog.GetFiles(BMLD_1.Subject & "_" & Day & Month & Year & "_" & "*.out")

        For Each Plik As System.IO.FileInfo In Pliki
        Next

        Dim Number As Integer = Pliki.Length + 1
        While System.IO.File.Exists(BMLD_1.Subject & "_" & Day & Month & Year & "_" & Convert.ToString(Number) & ".out")
            Number = Number + 1
        End While
        BMLD_1.Nazwa = BMLD_1.Subject & "_" & Day & Month & Year & "_" & Convert.ToString(Number) & ".out"

        Dim b As String = "(Signal Level [dB SPL] at turnpoints)"
        Dim a As String = " using " & BMLD_1.Method & " and " & BMLD_1.Procedure & " decision rule."
        Dim c As String = ""
        Dim d As String = ""
        ' c names the masking type for the report, and d labels the delay line, worded differently
        ' for backward masking.
        If BMLD_1.MaskingType = 0 Then c = "SIMULTANEOUS  MASKING"
        If BMLD_1.MaskingType = 1 Then c = "FORWARD  MASKING"
        If BMLD_1.MaskingType = 2 Then c = "BACKWARD  MASKING"
        If (BMLD_1.MaskingType = 0) Or (BMLD_1.MaskingType = 1) Then d = "Signal delay ......................... = "
        If (BMLD_1.MaskingType = 2) Then d = "Signal delay of masker ............... = "

        ModifiedSignalLevels(0) = ("BMLD software by XQ and ZRW run at " & DateTime.Now)
        ModifiedSignalLevels(1) = ("Threshold  determination for noiseband masker" & a)
        If BMLD_Trial.ToneOrNoisebandAsSignalComboBox.SelectedIndex = 0 Then
            ModifiedSignalLevels(2) = ("Signal type .......................... = Sine signal " & BMLD_Trial.SignalTypeComboBox.SelectedItem)
        Else
            ModifiedSignalLevels(2) = ("Signal type .......................... = Noiseband " & BMLD_Trial.ProbeTypeComboBox.SelectedItem)
        End If
        ModifiedSignalLevels(3) = ("Masker type .......................... = " & BMLD_Trial.MaskerTypeComboBox.SelectedItem)
        ModifiedSignalLevels(4) = ("Headphones give ...................... = " & BMLD_1.HeadphonesEmits & " dB SPL   for " & BMLD_1.Voltage & " V RMS")

        ModifiedSignalLevels(5) = ("Maximum level for a sinewave ......... = " & Math.Round(Fun.LevelCalc(BMLD_1.MeasuredVoltage), 0) & " dB")
        ModifiedSignalLevels(6) = ("Subject .............................. = " & BMLD_1.Subject)
        ModifiedSignalLevels(7) = ("BMLD" & ":   Binaural listening !")
        ModifiedSignalLevels(8) = ("Left Ear (LE) signal parameters:")
        If BMLD_Trial.ToneOrNoisebandAsSignalComboBox.SelectedIndex = 0 Then
            ModifiedSignalLevels(9) = ("LE Signal frequency .................. = " & Convert.ToString(BMLD_1.LeftEarSignalFrequency) & " Hz")
            ModifiedSignalLevels(10) = ("LE Initial signal level .............. = " & Convert.ToString(BMLD_1.LeftEarInitialSignalLevel) & " dB SPL")
            ModifiedSignalLevels(11) = ("LE Signal phase ...................... = " & Convert.ToString(BMLD_1.LeftEarSignalPhase) & " deg.")
        Else
            ModifiedSignalLevels(9) = ("LE Signal centre frequency ........... = " & Convert.ToString(BMLD_1.LeftEarCF) & " Hz")
            ModifiedSignalLevels(10) = ("LE Signal bandwidth .................. = " & Convert.ToString(BMLD_1.LeftEarSignalBandwidth) & " Hz")
            ModifiedSignalLevels(11) = ("LE Initial signal level .............. = " & Convert.ToString(BMLD_1.StartingNoisebanLevelLE) & " dB SPL")
        End If
        ModifiedSignalLevels(12) = ("LE Masker centre frequency ........... = " & Convert.ToString(BMLD_1.LeftEarNBCentreFrequency) & " Hz")
        ModifiedSignalLevels(13) = ("LE Masker bandwidth .................. = " & Convert.ToString(BMLD_1.LeftEarNBBandwidth) & " Hz")
        ModifiedSignalLevels(14) = ("LE Masker level ...................... = " & Convert.ToString(BMLD_1.LeftEarNoiseLevel) & " dB SPL")
        ModifiedSignalLevels(15) = ("LE Masker spectrum level ............. = " & Convert.ToString(BMLD_1.LeftEarPSDofNoise) & "  dB/Hz")

        ModifiedSignalLevels(16) = ("Right Ear (RE) signal parameters:")
        If BMLD_Trial.ToneOrNoisebandAsSignalComboBox.SelectedIndex = 0 Then
            ModifiedSignalLevels(17) = ("RE Signal frequency .................. = " & Convert.ToString(BMLD_1.RightEarSignalFrequency) & " Hz")
            ModifiedSignalLevels(18) = ("RE Initial signal level .............. = " & Convert.ToString(BMLD_1.RightEarInitialSignalLevel) & " dB SPL")
            ModifiedSignalLevels(19) = ("RE Signal phase ...................... = " & Convert.ToString(BMLD_1.RightEarSignalPhase) & " deg.")
        Else
            ModifiedSignalLevels(17) = ("RE Signal centre frequency ........... = " & Convert.ToString(BMLD_1.RightEarCF) & " Hz")
            ModifiedSignalLevels(18) = ("RE Signal bandwidth .................. = " & Convert.ToString(BMLD_1.RightEarSignalBandwidth) & " Hz")
            ModifiedSignalLevels(19) = ("RE Initial signal level .............. = " & Convert.ToString(BMLD_1.StartingNoisebanLevelRE) & " dB SPL")
        End If
        ModifiedSignalLevels(20) = ("RE Masker centre frequency ........... = " & Convert.ToString(BMLD_1.RightEarNBCentreFrequency) & " Hz")
        ModifiedSignalLevels(21) = ("RE Masker bandwidth .................. = " & Convert.ToString(BMLD_1.RightEarNBBandwidth) & " Hz")
        ModifiedSignalLevels(22) = ("RE Masker level ...................... = " & Convert.ToString(BMLD_1.RightEarNoiseLevel) & " dB SPL")
        ModifiedSignalLevels(23) = ("RE Masker spectrum level ............. = " & Convert.ToString(BMLD_1.RightEarPSDofNoise) & "  dB/Hz")

        ModifiedSignalLevels(24) = (c)
        ModifiedSignalLevels(25) = ("Signal duration ...................... = " & Convert.ToString(BMLD_1.BMLDSignalDuration) & " ms")
        ModifiedSignalLevels(26) = ("Masker duration ...................... = " & Convert.ToString(BMLD_1.BMLDMaskerDuration) & " ms")
        ModifiedSignalLevels(27) = (d & Convert.ToString(BMLD_1.SignalDelayAheadMasker) & " ms")
        ModifiedSignalLevels(28) = ("Signal/masker Rise/decay time ........ = " & Convert.ToString(BMLD_1.BMLDRamp) & " ms")
        ModifiedSignalLevels(29) = ("Inter-stimulus interval .............. = " & Convert.ToString(BMLD_1.BMLDisi))
        ModifiedSignalLevels(30) = ("Method ............................... = " & BMLD_1.Method)
        ModifiedSignalLevels(31) = ("Adaptive procedure ................... = " & BMLD_1.Procedure)
        ModifiedSignalLevels(32) = ("-------------------------------------------------------")
        ModifiedSignalLevels(33) = ("The following turnpoints were determined:    " & b)
        Dim TurnpointOffset As Integer
        Dim NofTurnpointsToAverage As Integer
        ' Turnpoints are printed four to a line. With 8 turnpoints there are only two such lines,
        ' so TurnpointOffset 1 moves the closing lines up one slot. NofTurnpointsToAverage repeats
        ' the count FinalCalculation used (8 − 2, 10 − 2 or 12 − 4), and any other total prints no
        ' turnpoints and reports 0 averaged.
        If BMLD_1.TotalNofTurnpoints = 8 Then
            ModifiedSignalLevels(34) = (Math.Round(BMLD_1.Turnpoints(1), 1) & "          " & Math.Round(BMLD_1.Turnpoints(2), 1) & "          " & Math.Round(BMLD_1.Turnpoints(3), 1) & "          " & Math.Round(BMLD_1.Turnpoints(4), 1))
            ModifiedSignalLevels(35) = (Math.Round(BMLD_1.Turnpoints(5), 1) & "          " & Math.Round(BMLD_1.Turnpoints(6), 1) & "          " & Math.Round(BMLD_1.Turnpoints(7), 1) & "          " & Math.Round(BMLD_1.Turnpoints(8), 1))
            NofTurnpointsToAverage = 6
            TurnpointOffset = 1
        End If
        If BMLD_1.TotalNofTurnpoints = 10 Then
            ModifiedSignalLevels(34) = (Math.Round(BMLD_1.Turnpoints(1), 1) & "          " & Math.Round(BMLD_1.Turnpoints(2), 1) & "          " & Math.Round(BMLD_1.Turnpoints(3), 1) & "          " & Math.Round(BMLD_1.Turnpoints(4), 1))
            ModifiedSignalLevels(35) = (Math.Round(BMLD_1.Turnpoints(5), 1) & "          " & Math.Round(BMLD_1.Turnpoints(6), 1) & "          " & Math.Round(BMLD_1.Turnpoints(7), 1) & "          " & Math.Round(BMLD_1.Turnpoints(8), 1))
            ModifiedSignalLevels(36) = (Math.Round(BMLD_1.Turnpoints(9), 1) & "          " & Math.Round(BMLD_1.Turnpoints(10), 1))

            NofTurnpointsToAverage = 8
            TurnpointOffset = 0
        End If

        If BMLD_1.TotalNofTurnpoints = 12 Then
            ModifiedSignalLevels(34) = (Math.Round(BMLD_1.Turnpoints(1), 1) & "          " & Math.Round(BMLD_1.Turnpoints(2), 1) & "          " & Math.Round(BMLD_1.Turnpoints(3), 1) & "          " & Math.Round(BMLD_1.Turnpoints(4), 1))
            ModifiedSignalLevels(35) = (Math.Round(BMLD_1.Turnpoints(5), 1) & "          " & Math.Round(BMLD_1.Turnpoints(6), 1) & "          " & Math.Round(BMLD_1.Turnpoints(7), 1) & "          " & Math.Round(BMLD_1.Turnpoints(8), 1))
            ModifiedSignalLevels(36) = (Math.Round(BMLD_1.Turnpoints(9), 1) & "          " & Math.Round(BMLD_1.Turnpoints(10), 1) & "          " & Math.Round(BMLD_1.Turnpoints(11), 1) & "          " & Math.Round(BMLD_1.Turnpoints(12), 1))
            NofTurnpointsToAverage = 8
            TurnpointOffset = 0
        End If

        ' The closing lines go to slots 37 to 40, or 36 to 39 with 8 turnpoints. Res(1) and Res(2)
        ' must already hold FinalCalculation's results.
        ModifiedSignalLevels(37 - TurnpointOffset) = ("-------------------------------------------------------")
        ModifiedSignalLevels(38 - TurnpointOffset) = ("Threshold  (ARITHMETIC mean of last " & Convert.ToString(NofTurnpointsToAverage) & " turnpoints) =  " & Convert.ToString(Math.Round(BMLD_1.Res(1), 1)) & " dB")
        ModifiedSignalLevels(39 - TurnpointOffset) = ("and its standard deviation = " & Convert.ToString(Math.Round(BMLD_1.Res(2), 1)) & " dB")
        ModifiedSignalLevels(40 - TurnpointOffset) = ("################################################################################################")

        ' Written in the subject folder under a name that was checked above not to exist yet.
        System.IO.File.WriteAllLines(BMLD_1.Nazwa, ModifiedSignalLevels)

        System.IO.Directory.SetCurrentDirectory(BMLD_1.ApplicationRootDirectory)
    End Sub

    ''' <summary>
    ''' Lowers the ear levels by the current step. The step is 4 while TurnpointNumber is at most 4
    ''' (12 turnpoints) or at most 2 (other totals), and 2 after that. With 12 turnpoints and 3
    ''' found, a left level of 60 becomes 56; once 5 are found, it becomes 58. MainExperiment calls
    ''' this after counting any new turnpoint, so that turnpoint already decides the step.
    ''' </summary>
    Public Sub DecreaseSignalLevel()
        Dim DevisionFactor As Integer
        If BMLD_1.TotalNofTurnpoints = 12 Then DevisionFactor = 1 Else DevisionFactor = 2
        Dim Deviation As Double
        If BMLD_1.TurnpointNumber <= 4 / DevisionFactor Then
            Deviation = 4
        Else
            Deviation = 2
        End If
        ' For a sine, the SignalType index chooses which ears move. Indices 0 to 2 move both
        ' together, 3 moves the left ear and holds the right at MinLevelForSine, and 4 holds the
        ' left at that minimum and moves the right. Any other index changes nothing.
        If BMLD_Trial.ToneOrNoisebandAsSignalComboBox.SelectedIndex = 0 Then

            If BMLD_Trial.SignalTypeComboBox.SelectedIndex = 0 Or BMLD_Trial.SignalTypeComboBox.SelectedIndex = 1 Or BMLD_Trial.SignalTypeComboBox.SelectedIndex = 2 Then
                BMLD_1.LeftEarSignalLevel = BMLD_1.LeftEarSignalLevel - Deviation
                BMLD_1.RightEarSignalLevel = BMLD_1.RightEarSignalLevel - Deviation
            End If
            If BMLD_Trial.SignalTypeComboBox.SelectedIndex = 3 Then
                BMLD_1.LeftEarSignalLevel = BMLD_1.LeftEarSignalLevel - Deviation
                BMLD_1.RightEarSignalLevel = BMLD_1.MinLevelForSine
            End If
            If BMLD_Trial.SignalTypeComboBox.SelectedIndex = 4 Then
                BMLD_1.LeftEarSignalLevel = BMLD_1.MinLevelForSine
                BMLD_1.RightEarSignalLevel = BMLD_1.RightEarSignalLevel - Deviation
            End If
        End If
        ' For a noiseband, the ProbeType index does the same with six choices: 0 to 3 move both
        ' ears, 4 moves only the left and 5 only the right, with the still ear held at
        ' MinLevelForNoise.
        If BMLD_Trial.ToneOrNoisebandAsSignalComboBox.SelectedIndex = 1 Then
            If BMLD_Trial.ProbeTypeComboBox.SelectedIndex = 0 Or BMLD_Trial.ProbeTypeComboBox.SelectedIndex = 1 Or BMLD_Trial.ProbeTypeComboBox.SelectedIndex = 2 Or BMLD_Trial.ProbeTypeComboBox.SelectedIndex = 3 Then
                BMLD_1.LeftEarSignalLevel = BMLD_1.LeftEarSignalLevel - Deviation
                BMLD_1.RightEarSignalLevel = BMLD_1.RightEarSignalLevel - Deviation
            End If
            If BMLD_Trial.ProbeTypeComboBox.SelectedIndex = 4 Then
                BMLD_1.LeftEarSignalLevel = BMLD_1.LeftEarSignalLevel - Deviation
                BMLD_1.RightEarSignalLevel = BMLD_1.MinLevelForNoise
            End If
            If BMLD_Trial.ProbeTypeComboBox.SelectedIndex = 5 Then
                BMLD_1.LeftEarSignalLevel = BMLD_1.MinLevelForNoise
                BMLD_1.RightEarSignalLevel = BMLD_1.RightEarSignalLevel - Deviation
            End If
        End If
    End Sub
    ''' <summary>
    ''' Mirror of DecreaseSignalLevel that adds the same step under the same per-ear rules.
    ''' MainExperiment calls it for every wrong answer, after any turnpoint has been counted.
    ''' </summary>
    Public Sub IncreaseSignalLevel()
        Dim DevisionFactor As Integer
        If BMLD_1.TotalNofTurnpoints = 12 Then DevisionFactor = 1 Else DevisionFactor = 2
        Dim Deviation As Double
        If BMLD_1.TurnpointNumber <= 4 / DevisionFactor Then
            Deviation = 4
        Else
            Deviation = 2
        End If
        If BMLD_Trial.ToneOrNoisebandAsSignalComboBox.SelectedIndex = 0 Then
            If BMLD_Trial.SignalTypeComboBox.SelectedIndex = 0 Or BMLD_Trial.SignalTypeComboBox.SelectedIndex = 1 Or BMLD_Trial.SignalTypeComboBox.SelectedIndex = 2 Then
                BMLD_1.LeftEarSignalLevel = BMLD_1.LeftEarSignalLevel + Deviation
                BMLD_1.RightEarSignalLevel = BMLD_1.RightEarSignalLevel + Deviation
            End If
            If BMLD_Trial.SignalTypeComboBox.SelectedIndex = 3 Then
                BMLD_1.LeftEarSignalLevel = BMLD_1.LeftEarSignalLevel + Deviation
                BMLD_1.RightEarSignalLevel = BMLD_1.MinLevelForSine
            End If
            If BMLD_Trial.SignalTypeComboBox.SelectedIndex = 4 Then
                BMLD_1.LeftEarSignalLevel = BMLD_1.MinLevelForSine
                BMLD_1.RightEarSignalLevel = BMLD_1.RightEarSignalLevel + Deviation


            End If
        End If
        If BMLD_Trial.ToneOrNoisebandAsSignalComboBox.SelectedIndex = 1 Then
            If BMLD_Trial.ProbeTypeComboBox.SelectedIndex = 0 Or BMLD_Trial.ProbeTypeComboBox.SelectedIndex = 1 Or BMLD_Trial.ProbeTypeComboBox.SelectedIndex = 2 Or BMLD_Trial.ProbeTypeComboBox.SelectedIndex = 3 Then
                BMLD_1.LeftEarSignalLevel = BMLD_1.LeftEarSignalLevel + Deviation
                BMLD_1.RightEarSignalLevel = BMLD_1.RightEarSignalLevel + Deviation
            End If
            If BMLD_Trial.ProbeTypeComboBox.SelectedIndex = 4 Then
                BMLD_1.LeftEarSignalLevel = BMLD_1.LeftEarSignalLevel + Deviation
                BMLD_1.RightEarSignalLevel = BMLD_1.MinLevelForNoise
            End If
            If BMLD_Trial.ProbeTypeComboBox.SelectedIndex = 5 Then
                BMLD_1.LeftEarSignalLevel = BMLD_1.MinLevelForNoise
                BMLD_1.RightEarSignalLevel = BMLD_1.RightEarSignalLevel + Deviation
            End If
        End If
    End Sub
End Class
