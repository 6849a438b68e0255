' Runs a three-interval forced-choice adaptive measurement: each trial builds a two-channel
' stimulus with the signal in one randomly chosen interval, writes it to a wave file, plays it
' through DirectSound while lighting the matching interval button, then takes a mouse or keypad
' answer. Loading the form resets the staircase state held in BMLD_1 and starts the first trial
' through FiveInitials. Each answer handler flashes feedback and calls FiveInitials again until
' InitialPairs runs out; after that, MainExperiment scores each answer, moves the level through
' ResponseBox and plays the next trial. Once TurnpointNumber reaches TotalNofTurnpoints,
' ResponseBox receives Turnpoints for the final result, and StopButton_Click aborts back to
' BMLD_Trial at any point.
Option Explicit On
Imports Microsoft.DirectX.DirectSound
Imports System.IO

''' <summary>
''' The form itself keeps only the sound objects and the keyboard flags; all trial and staircase
''' state is read from and written to BMLD_1.
''' </summary>
Public Class ResponseBox_3AFC

    ''' <summary>
    ''' Replaced for every trial: the previous buffer is disposed and a new one is loaded from the
    ''' freshly written wave file, so it only ever holds the current trial's sound.
    ''' </summary>
    Public SignalBuffer As Microsoft.DirectX.DirectSound.SecondaryBuffer
    ''' <summary>
    ''' Typed as Object, so its SetCooperativeLevel and Dispose calls are bound at run time; it is
    ''' disposed and recreated before each new buffer is loaded.
    ''' </summary>
    Public SoundDevice As Object = New Microsoft.DirectX.DirectSound.Device
    ''' <summary>
    ''' Set to True by StopButton_Click and not reset anywhere in this class, so once a run has been
    ''' stopped it stays True.
    ''' </summary>
    Public StopPressed As Boolean = False
    ''' <summary>
    ''' Remembers that keypad mode is on; after each playback FiveInitials and MainExperiment
    ''' re-click KeyboardButton while it is True, so focus returns there and keypad presses reach
    ''' KeyboardButton_KeyDown.
    ''' </summary>
    Private KeyboardButtonPressed As Boolean = False
    Private KeyboardPressed As Boolean = False
    ''' <summary>
    ''' Held True only around those automatic re-clicks, so KeyboardButton_Click can then switch
    ''' NumLock on but never switch keypad mode off.
    ''' </summary>
    Private Flag As Boolean = False

    ''' <summary>
    ''' Resets the shared staircase before the first trial: the search starts heading down with no
    ''' correct answers, no turnpoints and three practice answers left, and the deviation and
    ''' modulation depth are restored from their configured starting values.
    ''' </summary>
    Private Sub ResponseBox_3AFC_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "Response Box : " & BMLD_1.Method & " and " & BMLD_1.Procedure & " procedure"

        ' Button1 is offered only when BMLD_Trial.calrelin is True; otherwise it stays hidden.
        If BMLD_Trial.calrelin = True Then Button1.Visible = True Else Button1.Visible = False

        Me.Refresh()
        ' The form is made visible inside Load because FiveInitials, called at the end, blocks
        ' while the first trial plays and lights the buttons, so the window must already be on
        ' screen.
        Me.Show()
        Me.OvermodulationButton.Visible = False
        Me.StopButton.Visible = True
        Me.StopButton.Enabled = True

        BMLD_1.Direction = "down"
        ' With PreviousAnswer starting as Incorrect, a wrong first scored answer cannot count as a
        ' reversal in MainExperiment.
        BMLD_1.PreviousAnswer = "Incorrect"
        BMLD_1.NumberOfCOrrectAnswers = 0
        BMLD_1.TurnpointNumber = 0
        ' Each answer lowers InitialPairs by one. Starting from 3, the answers to trials one and
        ' two give feedback only and start another FiveInitials trial, and the third answer is the
        ' first one MainExperiment scores.
        BMLD_1.InitialPairs = 3
        BMLD_1.Deviation = BMLD_1.InitialDeviation
        BMLD_1.AMDepthCurrent = BMLD_1.AMModulationDepth

        ' FiveInitials runs inside Load and does not return until the first trial has played and
        ' the answer buttons are enabled.
        FiveInitials()
    End Sub


    ''' <summary>
    ''' Abort path, also reached through PerformClick when a built stimulus exceeds the level limit.
    ''' It hides this form, marks the run as not successfully finished and as no longer the main
    ''' measurement, and brings BMLD_Trial back enabled and in front of other windows.
    ''' </summary>
    Public Sub StopButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StopButton.Click

        Me.Hide()
        BMLD_Trial.BMLDGreenSliderOff()

        StopPressed = True
        Dim DalroLix As New DalroLix
        BMLD_1.SuccesfullyFinished = False

        BMLD_1.BMLDExperimentType = 1

        DalroLix.pause(5)
        BMLD_1.MainMeasuremet = False

        If BMLD_1.BMLDExperimentType = 0 Then

            BMLD_Trial.Show()
            BMLD_Trial.Enabled = True
        Else
            BMLD_Trial.Show()
            BMLD_Trial.Enabled = True
            BMLD_Trial.TopMost = True
        End If

        ' NumLock is switched off through the helper program in TempDirectory, and keypad mode is
        ' cleared, so a new run starts with mouse answers.
        Dim myCommand2 As String = BMLD_1.TempDirectory & "\" & "numlock.exe"
        Process.Start(myCommand2, "off")

        KeyboardButton.Enabled = False
        KeyboardButtonPressed = False
    End Sub

    Public Sub CanCantHear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Plays one practice trial. It picks the signal interval, builds both channel arrays for the
    ''' current MaskingType, checks them against the level limit, writes and loads the wave file,
    ''' plays it while lighting each interval's button, and then re-enables the three answer
    ''' buttons. No level is changed here; the answer handlers decide whether another practice trial
    ''' or MainExperiment follows.
    ''' </summary>
    Public Sub FiveInitials()   ' as in 2-down 1-up procedure for BMLD measurement

        Dim SignalsGeneration As New SignalsGeneration

        ' Rnd returns a value in [0, 1), so 3 * Rnd() + 1 lies in [1, 4) and Int truncates it to
        ' 1, 2 or 3; for example, Rnd 0.7 gives 3.1 and interval 3.
        BMLD_1.SignalInterval = CInt(Int((3 * Rnd()) + 1))  ' Randomly selects the inteval which contains the signal

        ' Bytes per stereo frame: 2 channels times SoundCardResolution / 8 bytes, which is 4 for
        ' 16-bit and 6 for 24-bit. Multiplied by SamplingRate it turns seconds into the byte
        ' positions that the playback loops compare against.
        Dim Resolution As Integer = CInt(2 * (BMLD_1.SoundCardResolution / 8))

        Dim Fun As New DalroLix

        BMLD_1.Response = 0 ' used for 2-down 1-up procedure with forced choice (2-AFC) if the response = 0 there is no response if response = 1 a response has been given

        ResponseButton1.Visible = True
        ResponseButton1.BackColor = Color.LightGray
        ResponseButton1.Refresh()

        ResponseButton2.Visible = True
        ResponseButton2.BackColor = Color.LightGray
        ResponseButton2.Refresh()

        ' The answer buttons stay disabled while the stimulus is built and played, so no answer
        ' can be given before all three intervals have been heard.
        ResponseButton1.Enabled = False
        ResponseButton2.Enabled = False
        Me.Refresh()

        ' The upper bound covers three stimuli and two gaps in samples, and VB arrays get bound +
        ' 1 elements. Example: a 300 ms masker, 500 ms gap and 44100 Hz give Int(1.9 * 44100) =
        ' 83790, so 83791 samples. Each MaskingType branch below reallocates both arrays, so these
        ' first sizes remain only when MaskingType is none of 0, 1 or 2.
        Dim MaskerSource(CInt(Int(((3 * BMLD_1.BMLDMaskerDuration / 1000) + (2 * BMLD_1.BMLDisi / 1000)) * BMLD_1.SamplingRate))) As Double

        Dim Noiseoutput2(MaskerSource.Length) As Double

        'Random selection of signal interval in three inteval 3-AFC
        BMLD_1.SignalInterval = CInt(Int((3 * Rnd()) + 1))  ' Randomly selects the inteval which contains the signal

        ' MaskingType 0: the masker band and the signal are generated for the chosen interval and
        ' summed sample by sample. Row 1 of each shared array feeds MaskerSource and row 2 feeds
        ' Noiseoutput2.
        If CDbl(BMLD_1.MaskingType) = 0 Then

            Noiseoutput2 = New Double(CInt(Int(((3 * BMLD_1.BMLDMaskerDuration / 1000) + (2 * BMLD_1.BMLDisi / 1000)) * BMLD_1.SamplingRate))) {}
            MaskerSource = New Double(CInt(Int(((3 * BMLD_1.BMLDMaskerDuration / 1000) + (2 * BMLD_1.BMLDisi / 1000)) * BMLD_1.SamplingRate))) {}

            ' NOISE is filled for the chosen interval here; the summing loops below read it
            ' together with SINE or NOISE_SIGNAL, so both must be generated for the same interval
            ' before the loop runs.
            SignalsGeneration.BMLDMakeNarrowBandOfNoise(BMLD_1.SignalInterval)

            ' Combo index 0 takes a sine as the signal; any other index takes a band of noise.
            If BMLD_Trial.ToneOrNoisebandAsSignalComboBox.SelectedIndex = 0 Then
                SignalsGeneration.CalculateSineForBMLD(BMLD_1.SignalInterval)

                ' Length of a two-dimensional array counts all of its elements, so dividing by 3
                ' gives the per-row sample count when the array holds three rows. That count must
                ' not exceed the output arrays, or the writes throw IndexOutOfRangeException.
                For sample As Integer = 0 To (CInt((BMLD_1.NOISE.Length / 3) - 1))
                    MaskerSource(sample) = BMLD_1.NOISE(1, sample) + BMLD_1.SINE(1, sample)
                    Noiseoutput2(sample) = BMLD_1.NOISE(2, sample) + BMLD_1.SINE(2, sample)
                Next
            Else

                SignalsGeneration.CalculateBandofNoiseAsSIGNALForBMLD(BMLD_1.SignalInterval)

                For sample As Integer = 0 To (CInt((BMLD_1.NOISE_SIGNAL.Length / 3) - 1))
                    MaskerSource(sample) = BMLD_1.NOISE(1, sample) + BMLD_1.NOISE_SIGNAL(1, sample)
                    Noiseoutput2(sample) = BMLD_1.NOISE(2, sample) + BMLD_1.NOISE_SIGNAL(2, sample)
                Next
            End If
        End If

        ' MaskingType 1 stretches each stimulus to masker plus delay plus signal. Example: 300 +
        ' 20 + 50 ms with 500 ms gaps at 44100 Hz gives Int((1.11 + 1.0) * 44100) = 93051 as the
        ' upper bound. Both combo choices here run the two SignalsForward calls and sum NOISE with
        ' NOISE_SIGNAL_FORWARD.
        If CDbl(BMLD_1.MaskingType) = 1 Then
            Noiseoutput2 = New Double(CInt(Int(((3 * (BMLD_1.BMLDMaskerDuration + BMLD_1.SignalDelayAheadMasker + BMLD_1.BMLDSignalDuration) / 1000) + 2 * BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate))) {}
            MaskerSource = New Double(CInt(Int(((3 * (BMLD_1.BMLDMaskerDuration + BMLD_1.SignalDelayAheadMasker + BMLD_1.BMLDSignalDuration) / 1000) + 2 * BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate))) {}

            If BMLD_Trial.ToneOrNoisebandAsSignalComboBox.SelectedIndex = 0 Then
                SignalsForward.CalculateSineForBMLD_FORWARD(BMLD_1.SignalInterval)
                SignalsForward.BMLDMakeNarrowBandOfNoise_FORWARD(BMLD_1.SignalInterval)

                For sample As Integer = 0 To (CInt((BMLD_1.NOISE.Length / 3) - 1))
                    MaskerSource(sample) = BMLD_1.NOISE(1, sample) + BMLD_1.NOISE_SIGNAL_FORWARD(1, sample)
                    Noiseoutput2(sample) = BMLD_1.NOISE(2, sample) + BMLD_1.NOISE_SIGNAL_FORWARD(2, sample)
                Next
            End If
            If BMLD_Trial.ToneOrNoisebandAsSignalComboBox.SelectedIndex = 1 Then

                SignalsForward.CalculateSineForBMLD_FORWARD(BMLD_1.SignalInterval)
                SignalsForward.BMLDMakeNarrowBandOfNoise_FORWARD(BMLD_1.SignalInterval)

                For sample As Integer = 0 To (CInt((BMLD_1.NOISE.Length / 3) - 1))
                    MaskerSource(sample) = BMLD_1.NOISE(1, sample) + BMLD_1.NOISE_SIGNAL_FORWARD(1, sample)
                    Noiseoutput2(sample) = BMLD_1.NOISE(2, sample) + BMLD_1.NOISE_SIGNAL_FORWARD(2, sample)
                Next
            End If
        End If

        ' MaskingType 2 is sized like type 1 but built through SignalsBackward. The tone branch
        ' sums SINE and the noise-band branch sums NOISE_SIGNAL_BACKWARD, and both loops stop at
        ' the per-row count minus 2.
        If CDbl(BMLD_1.MaskingType) = 2 Then
            Noiseoutput2 = New Double(CInt(Int(((3 * (BMLD_1.BMLDMaskerDuration + BMLD_1.SignalDelayAheadMasker + BMLD_1.BMLDSignalDuration) / 1000) + 2 * BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate))) {}
            MaskerSource = New Double(CInt(Int(((3 * (BMLD_1.BMLDMaskerDuration + BMLD_1.SignalDelayAheadMasker + BMLD_1.BMLDSignalDuration) / 1000) + 2 * BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate))) {}

            If BMLD_Trial.ToneOrNoisebandAsSignalComboBox.SelectedIndex = 0 Then
                SignalsBackward.CalculateSineForBMLD_BACKWARD(BMLD_1.SignalInterval)
                SignalsBackward.BMLDMakeNarrowBandOfNoise_BACKWARD(BMLD_1.SignalInterval)

                For sample As Integer = 0 To (CInt((BMLD_1.NOISE.Length / 3) - 2))
                    MaskerSource(sample) = BMLD_1.NOISE(1, sample) + BMLD_1.SINE(1, sample)
                    Noiseoutput2(sample) = BMLD_1.NOISE(2, sample) + BMLD_1.SINE(2, sample)
                Next
            Else
                SignalsBackward.CalculateNoiseBandAsSignalForBMLD_BACKWARD(BMLD_1.SignalInterval)
                SignalsBackward.BMLDMakeNarrowBandOfNoise_BACKWARD(BMLD_1.SignalInterval)

                For sample As Integer = 0 To (CInt((BMLD_1.NOISE.Length / 3) - 2))
                    MaskerSource(sample) = BMLD_1.NOISE(1, sample) + BMLD_1.NOISE_SIGNAL_BACKWARD(1, sample)
                    Noiseoutput2(sample) = BMLD_1.NOISE(2, sample) + BMLD_1.NOISE_SIGNAL_BACKWARD(2, sample)
                Next
            End If

        End If

        ' The code treats 1 as the sample limit. A higher peak aborts the run through the Stop
        ' button path before any file is written. Both channel arrays are checked.
        If DalroLix.FindMax((MaskerSource)) > 1 OrElse DalroLix.FindMax((Noiseoutput2)) > 1 Then
            MsgBox("Levels are too high")
            Me.StopButton.PerformClick()
        Else


            ' A file is written only for 16-bit and 24-bit resolution; each writer gets the two
            ' channel arrays, the file name and SamplingRate.
            Dim SourceNoise As New NoiseGeneration

            'Prepare Wavfiles for Playback

            If BMLD_1.SoundCardResolution = 16 Then

                ' Ear L passes MaskerSource first and Noiseoutput2 second; Ear R swaps them, so
                ' row 1 of the generated arrays goes to the other channel argument. The comparison
                ' uses ToUpper, so lower-case l and r match too, and any other Ear value writes no
                ' file.
                If BMLD_1.Ear.ToUpper = "L" Then SourceNoise.SaveSignalToWaveFile(MaskerSource, Noiseoutput2, "#.wav", BMLD_1.SamplingRate, "B")
                If BMLD_1.Ear.ToUpper = "R" Then SourceNoise.SaveSignalToWaveFile(Noiseoutput2, MaskerSource, "#.wav", BMLD_1.SamplingRate, "B")
            End If

            If BMLD_1.SoundCardResolution = 24 Then

                If BMLD_1.Ear.ToUpper = "L" Then SourceNoise.SaveSignalTo24BIT_WaveFile(MaskerSource, Noiseoutput2, "#.wav", BMLD_1.SamplingRate)
                If BMLD_1.Ear.ToUpper = "R" Then SourceNoise.SaveSignalTo24BIT_WaveFile(Noiseoutput2, MaskerSource, "#.wav", BMLD_1.SamplingRate)
            End If

            ' The same relative name that was just written is loaded below, so it resolves against
            ' the process's current directory at the moment the buffer is created.
            Dim wavefile As String = ("#.wav")
            Application.DoEvents()

            If BMLD_1.SoundCardResolution = 16 Then
                ' The old buffer is disposed before its device, then a new device is made, so each
                ' trial gets a fresh DirectSound setup. SetCooperativeLevel on this form's handle
                ' must come before the buffer is created.
                If SignalBuffer IsNot Nothing Then SignalBuffer.Dispose()
                If SoundDevice IsNot Nothing Then SoundDevice.Dispose()
                SoundDevice = New Microsoft.DirectX.DirectSound.Device

                SoundDevice.SetCooperativeLevel(Me.Handle, CooperativeLevel.Priority)
                Dim BufferDescription_ As New BufferDescription
                ' Position and volume control are requested so the playback loops can read cursors
                ' and the 24-bit path can set Volume. GlobalFocus and StickyFocus keep the buffer
                ' audible when this window loses focus.
                BufferDescription_.ControlPositionNotify = True
                BufferDescription_.ControlVolume = True
                BufferDescription_.CanGetCurrentPosition = True
                BufferDescription_.StaticBuffer = True
                BufferDescription_.LocateInSoftware = True
                BufferDescription_.StickyFocus = True
                BufferDescription_.GlobalFocus = True
                BufferDescription_.ControlPan = True
                SignalBuffer = New Microsoft.DirectX.DirectSound.SecondaryBuffer(wavefile, BufferDescription_, SoundDevice)
                ' In this branch the working directory is set after the file has been read; the
                ' 24-bit branch sets it before reading.
                Directory.SetCurrentDirectory(BMLD_1.ApplicationRootDirectory)
                ' Play below starts from this cursor, so playback begins at byte 10 of the buffer
                ' rather than at its start.
                SignalBuffer.SetCurrentPosition(10)
            End If

            ' In case that Sound Card is two channel 24 bits. 
            'The Microsoft sound card recognizes it as six channel sound card.
            If BMLD_1.SoundCardResolution = 24 Then

                Directory.SetCurrentDirectory(BMLD_1.ApplicationRootDirectory)

                If SignalBuffer IsNot Nothing Then SignalBuffer.Dispose()
                If SoundDevice IsNot Nothing Then SoundDevice.Dispose()
                SoundDevice = New Microsoft.DirectX.DirectSound.Device

                SoundDevice.SetCooperativeLevel(Me.Handle, CooperativeLevel.Priority)
                Dim BufferDescription_ As New BufferDescription
                BufferDescription_.ControlPositionNotify = True
                BufferDescription_.ControlVolume = True
                BufferDescription_.CanGetCurrentPosition = True
                ' This branch asks for a buffer not forced into software and sets no focus or pan
                ' flags, unlike the 16-bit branch.
                BufferDescription_.LocateInSoftware = False
                BufferDescription_.StaticBuffer = True


                SignalBuffer = New Microsoft.DirectX.DirectSound.SecondaryBuffer(wavefile, BufferDescription_, SoundDevice)
                SignalBuffer.SetCurrentPosition(10)

                Dim Volume As Integer = 0

                ' DirectSound volume is an attenuation in hundredths of a decibel, so 0 plays the
                ' file at its full written level.
                SignalBuffer.Volume = Volume
            End If


            ' Length of one stimulus in seconds, used for every interval boundary below; it must
            ' match the stimulus span written into the file, or the lit button drifts away from
            ' the sound. Types 1 and 2 add the same three durations, e.g. (300 + 20 + 50) / 1000 =
            ' 0.37 s.
            Dim StimulusDuration As Double

            If CDbl(BMLD_1.MaskingType) = 0 Then StimulusDuration = BMLD_1.BMLDMaskerDuration / 1000
            If CDbl(BMLD_1.MaskingType) = 1 Then StimulusDuration = (BMLD_1.BMLDMaskerDuration + BMLD_1.SignalDelayAheadMasker + BMLD_1.BMLDSignalDuration) / 1000
            If CDbl(BMLD_1.MaskingType) = 2 Then StimulusDuration = (BMLD_1.BMLDSignalDuration + BMLD_1.SignalDelayAheadMasker + BMLD_1.BMLDMaskerDuration) / 1000

            'end of preparing the files

            StopButton.Enabled = False
            ' During playback the Stop and keyboard buttons are disabled and KeyBoardActive is
            ' False, so KeyboardButton_KeyDown ignores keys until the trial has finished playing.
            KeyboardButton.Enabled = False
            KeyboardButton.Refresh()
            BMLD_1.KeyBoardActive = False
            BMLD_1.Response = 0

            Dim PositionMarker As Integer


            Application.DoEvents()

            'Action for the 3 Noise stimuli with one or two frequencies

            If SignalBuffer IsNot Nothing Then
                ' Play with Default flags plays the buffer once without looping, so Status.Playing
                ' turns False after the end unless Stop is called first.
                SignalBuffer.Play(0, BufferPlayFlags.Default)
            End If
            ' After the last inner loop, Stop makes Status.Playing False, so the outer loop ends
            ' after that pass.
            While (SignalBuffer.Status.Playing = True)
                Me.SelectNextControl(StopButton, True, True, True, True)

                If BMLD_1.SoundCardResolution = 16 Then
                    ' The 16-bit path follows WritePosition and the 24-bit path follows
                    ' PlayPosition; in DirectSound the write cursor runs a little ahead of the
                    ' play cursor.
                    PositionMarker = SignalBuffer.WritePosition
                Else
                    PositionMarker = SignalBuffer.PlayPosition
                End If

                ' The five inner loops map the byte cursor onto the layout stimulus, gap,
                ' stimulus, gap, stimulus, and light the matching button in blue. Each boundary is
                ' pulled 50 ms early. Example with MaskingType 0, a 300 ms stimulus and a 500 ms
                ' gap: the sounds span 0-0.3, 0.8-1.1 and 1.6-1.9 s, and button 1 is lit up to
                ' 0.25 s, button 2 from 0.75 to 1.05 s and button 3 from 1.55 to 1.85 s. The loops
                ' only call Refresh, so the form takes no input until playback ends.
                While ((PositionMarker < (Resolution * BMLD_1.SamplingRate) * (StimulusDuration - 0.05)) And (PositionMarker > 0))

                    ' Byte thresholds in numbers: 16-bit at 44100 Hz is 4 * 44100 = 176400 bytes
                    ' per second, so with a 0.3 s stimulus button 1 stays blue until the cursor
                    ' passes 0.25 * 176400 = 44100 bytes; 24-bit at 48000 Hz would be 288000 bytes
                    ' per second.
                    If BMLD_1.SoundCardResolution = 16 Then
                        PositionMarker = SignalBuffer.WritePosition
                    Else
                        PositionMarker = SignalBuffer.PlayPosition
                    End If
                    ' The colors are reassigned and repainted on every poll of the cursor, not
                    ' just on entering the region.
                    ResponseButton1.BackColor = Color.Blue
                    ResponseButton1.Refresh()

                    ResponseButton2.Visible = True
                    ResponseButton2.BackColor = Color.LightGray
                    ResponseButton2.Refresh()

                    ResponseButton3.BackColor = Color.LightGray
                    ResponseButton3.Refresh()

                End While
                ' The first gap ends at (gap + stimulus − 0.05) seconds of bytes; with a 0.3 s
                ' stimulus and 0.5 s gap at 176400 bytes per second, that is 0.75 * 176400 =
                ' 132300 bytes.
                While ((PositionMarker >= (Resolution * BMLD_1.SamplingRate) * (StimulusDuration - 0.05)) And (PositionMarker < (Resolution * BMLD_1.SamplingRate) * ((BMLD_1.BMLDisi) / 1000 + StimulusDuration - 0.05)))

                    If BMLD_1.SoundCardResolution = 16 Then
                        PositionMarker = SignalBuffer.WritePosition
                    Else
                        PositionMarker = SignalBuffer.PlayPosition
                    End If

                    ResponseButton1.BackColor = Color.LightGray
                    ResponseButton1.Refresh()

                    ResponseButton2.Visible = True
                    ResponseButton2.BackColor = Color.LightGray
                    ResponseButton2.Refresh()


                    ResponseButton3.BackColor = Color.LightGray
                    ResponseButton3.Refresh()

                End While

                ' Button 2 is lit from 132300 to 1.05 * 176400 = 185220 bytes with the same
                ' example numbers.
                While ((PositionMarker >= (Resolution * BMLD_1.SamplingRate) * ((BMLD_1.BMLDisi / 1000) + StimulusDuration - 0.05)) And (PositionMarker < (Resolution * BMLD_1.SamplingRate) * ((BMLD_1.BMLDisi / 1000) + 2 * StimulusDuration - 0.05)))

                    If BMLD_1.SoundCardResolution = 16 Then
                        PositionMarker = SignalBuffer.WritePosition
                    Else
                        PositionMarker = SignalBuffer.PlayPosition
                    End If

                    ResponseButton1.BackColor = Color.LightGray
                    ResponseButton1.Refresh()

                    ResponseButton2.Visible = True
                    ResponseButton2.BackColor = Color.Blue
                    ResponseButton2.Refresh()

                    ResponseButton3.BackColor = Color.LightGray
                    ResponseButton3.Refresh()


                End While

                While ((PositionMarker > (Resolution * BMLD_1.SamplingRate) * ((BMLD_1.BMLDisi / 1000) + 2 * StimulusDuration - 0.05)) And (PositionMarker < (Resolution * BMLD_1.SamplingRate) * ((2 * BMLD_1.BMLDisi / 1000) + 2 * StimulusDuration - 0.05)))

                    If BMLD_1.SoundCardResolution = 16 Then
                        PositionMarker = SignalBuffer.WritePosition
                    Else
                        PositionMarker = SignalBuffer.PlayPosition
                    End If

                    ResponseButton1.BackColor = Color.LightGray
                    ResponseButton1.Refresh()

                    ResponseButton2.Visible = True
                    ResponseButton2.BackColor = Color.LightGray
                    ResponseButton2.Refresh()

                    ResponseButton3.BackColor = Color.LightGray
                    ResponseButton3.Refresh()


                End While

                ' Button 3 is lit from 1.55 * 176400 = 273420 to 1.85 * 176400 = 326340 bytes with
                ' the same example numbers.
                While ((PositionMarker >= (Resolution * BMLD_1.SamplingRate) * ((2 * BMLD_1.BMLDisi / 1000) + 2 * StimulusDuration - 0.05)) And (PositionMarker < (Resolution * BMLD_1.SamplingRate) * ((2 * BMLD_1.BMLDisi / 1000) + 3 * StimulusDuration - 0.05)))

                    If BMLD_1.SoundCardResolution = 16 Then
                        PositionMarker = SignalBuffer.WritePosition
                    Else
                        PositionMarker = SignalBuffer.PlayPosition
                    End If

                    ResponseButton1.BackColor = Color.LightGray
                    ResponseButton1.Refresh()

                    ResponseButton2.Visible = True
                    ResponseButton2.BackColor = Color.LightGray
                    ResponseButton2.Refresh()

                    ResponseButton3.BackColor = Color.Blue
                    ResponseButton3.Refresh()

                End While

                ' Waits until the cursor reaches the buffer size or reads 0, then playback is
                ' stopped so Status.Playing becomes False.
                While ((PositionMarker < SignalBuffer.Caps.BufferBytes) And (PositionMarker <> 0))

                    If BMLD_1.SoundCardResolution = 16 Then
                        PositionMarker = SignalBuffer.WritePosition
                    Else
                        PositionMarker = SignalBuffer.PlayPosition
                    End If

                End While

                SignalBuffer.Stop()

            End While

            Application.DoEvents()

            ' A second Stop after the loop also covers the case where Status.Playing was already
            ' False at the first check and the loop body never ran.
            SignalBuffer.Stop()

            StopButton.Enabled = True
            KeyboardButton.Enabled = True

            ' Keypad answers are accepted from here on, while the mouse buttons are still
            ' disabled.
            BMLD_1.KeyBoardActive = True

            Me.SelectNextControl(StopButton, True, True, True, True)

            ' All three buttons go back to gray, so no interval stays highlighted while the
            ' listener answers.
            ResponseButton1.BackColor = Color.LightGray
            ResponseButton1.Refresh()

            ResponseButton2.Visible = True
            ResponseButton2.BackColor = Color.LightGray
            ResponseButton2.Refresh()

            ResponseButton3.BackColor = Color.LightGray
            ResponseButton3.Refresh()

            Me.Refresh()
            ResponseButton2.Refresh()

            ' The buttons are disabled across this DoEvents, so mouse clicks that queued up during
            ' the blocking playback are processed while they cannot raise Click; only clicks after
            ' the re-enable below count as answers.
            ResponseButton1.Enabled = False
            ResponseButton2.Enabled = False
            ResponseButton3.Enabled = False

            Application.DoEvents()

            BMLD_1.KeyBoardActive = True

            ResponseButton1.Visible = True
            ResponseButton2.Visible = True
            ResponseButton3.Visible = True

            ResponseButton1.Enabled = True
            ResponseButton2.Enabled = True
            ResponseButton3.Enabled = True

            ' TrialNumber counts every played trial, practice trials included.
            BMLD_1.TrialNumber += 1

            Application.DoEvents()

            ' With keypad mode on, the automatic click with Flag True returns focus to
            ' KeyboardButton and turns NumLock on if it is off, but cannot switch keypad mode off.
            If KeyboardButtonPressed = True Then

                KeyboardButton.Select()
                KeyboardButton.Focus()
                Flag = True
                KeyboardButton.PerformClick()
                Flag = False
            End If
        End If


    End Sub

    ''' <summary>
    ''' Mouse answer for interval 1. It records Response 1, locks all answer buttons, uses up one
    ''' practice answer, flashes button 1 three times in lime when SignalInterval is 1 or in red
    ''' otherwise, and then starts the next trial. ResponseButton2_Click, ResponseButton3_Click and
    ''' the three keypad keys in KeyboardButton_KeyDown follow the same steps for their own
    ''' interval.
    ''' </summary>
    Private Sub ResponseButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResponseButton1.Click

        BMLD_1.Response = 1
        Dim DalroLix As New DalroLix

        ResponseButton1.Enabled = False
        ResponseButton2.Enabled = False
        ResponseButton3.Enabled = False
        ' InitialPairs keeps counting down past zero; once it is 0 or below, every later answer
        ' goes to MainExperiment.
        BMLD_1.InitialPairs -= 1

        Dim FlashLength As Integer = 50    ' length in milleseconds

        If BMLD_1.SignalInterval = 1 Then

            ' Each flash cycle pauses FlashLength before switching the color on and again before
            ' switching back to gray, so three cycles make six pauses of 50, followed by the pause
            ' of 100 after the loop.
            For Index As Integer = 1 To 3

                DalroLix.pause(FlashLength)
                ResponseButton1.BackColor = Color.Lime
                ResponseButton1.Refresh()

                DalroLix.pause(FlashLength)
                ResponseButton1.BackColor = Color.LightGray
                ResponseButton1.Refresh()

            Next
        Else
            For Index As Integer = 1 To 3

                DalroLix.pause(FlashLength)
                ResponseButton1.BackColor = Color.Red
                ResponseButton1.Refresh()

                DalroLix.pause(FlashLength)
                ResponseButton1.BackColor = Color.LightGray
                ResponseButton1.Refresh()
            Next
        End If
        DalroLix.pause(100)

        Application.DoEvents()

        ' The next trial starts from inside this handler, so the handler does not return until
        ' that trial has played and its buttons are enabled. With InitialPairs 3 at load, the
        ' third answer reaches MainExperiment with InitialPairs at 0.
        If BMLD_1.InitialPairs > 0 Then
            FiveInitials()
        Else
            MainExperiment(BMLD_1.Response)
        End If

    End Sub

    ''' <summary>
    ''' Same sequence as ResponseButton1_Click for interval 2, with one extra repaint of button 2
    ''' after the flashes.
    ''' </summary>
    Private Sub ResponseButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResponseButton2.Click

        BMLD_1.Response = 2
        Dim DalroLix As New DalroLix

        ResponseButton1.Enabled = False
        ResponseButton2.Enabled = False
        ResponseButton3.Enabled = False
        BMLD_1.InitialPairs -= 1
        Dim FlashLength As Integer = 50    ' length in milleseconds

        If BMLD_1.SignalInterval = 2 Then
            For Index As Integer = 1 To 3

                DalroLix.pause(FlashLength)
                ResponseButton2.BackColor = Color.Lime
                ResponseButton2.Refresh()

                DalroLix.pause(FlashLength)
                ResponseButton2.BackColor = Color.LightGray
                ResponseButton2.Refresh()
            Next
        Else

            For Index As Integer = 1 To 3

                DalroLix.pause(FlashLength)
                ResponseButton2.BackColor = Color.Red
                ResponseButton2.Refresh()

                DalroLix.pause(FlashLength)
                ResponseButton2.BackColor = Color.LightGray
                ResponseButton2.Refresh()

            Next
        End If

        ResponseButton2.Refresh()
        DalroLix.pause(100)

        Application.DoEvents()

        If BMLD_1.InitialPairs > 0 Then
            FiveInitials()
        Else
            MainExperiment(BMLD_1.Response)
        End If

    End Sub
    ''' <summary>
    ''' Same sequence as ResponseButton1_Click for interval 3, with one extra repaint of button 3
    ''' after the flashes.
    ''' </summary>
    Private Sub ResponseButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResponseButton3.Click

        BMLD_1.Response = 3
        Dim DalroLix As New DalroLix

        ResponseButton1.Enabled = False
        ResponseButton2.Enabled = False
        ResponseButton3.Enabled = False
        BMLD_1.InitialPairs -= 1
        Dim FlashLength As Integer = 50    ' length in milleseconds

        If BMLD_1.SignalInterval = 3 Then
            For Index As Integer = 1 To 3

                DalroLix.pause(FlashLength)
                ResponseButton3.BackColor = Color.Lime
                ResponseButton3.Refresh()

                DalroLix.pause(FlashLength)
                ResponseButton3.BackColor = Color.LightGray
                ResponseButton3.Refresh()
            Next
        Else

            For Index As Integer = 1 To 3

                DalroLix.pause(FlashLength)
                ResponseButton3.BackColor = Color.Red
                ResponseButton3.Refresh()

                DalroLix.pause(FlashLength)
                ResponseButton3.BackColor = Color.LightGray
                ResponseButton3.Refresh()

            Next
        End If

        ResponseButton3.Refresh()
        DalroLix.pause(100)

        Application.DoEvents()

        If BMLD_1.InitialPairs > 0 Then
            FiveInitials()
        Else
            MainExperiment(BMLD_1.Response)
        End If
    End Sub


    ''' <summary>
    ''' Scores the given answer against SignalInterval with an adaptive staircase and records the
    ''' current ear's level at each reversal into Turnpoints. It then changes the level through
    ''' ResponseBox and either plays the next trial with the same steps as FiveInitials or, once
    ''' TurnpointNumber reaches TotalNofTurnpoints, hides the form and passes Turnpoints to
    ''' ResponseBox for the final result.
    ''' </summary>
    Public Sub MainExperiment(ByVal Response As Integer)

        Dim Resolution As Integer = CInt(2 * (BMLD_1.SoundCardResolution / 8))

        Dim Fun As New DalroLix

        Dim SignalsGeneration As New SignalsGeneration

        ' The procedure name sets how many correct answers in a row lower the level; any other
        ' name leaves MaxNumOfCorrectAnswers at its previous value.
        If BMLD_1.Procedure = "2d1u" Then BMLD_1.MaxNumOfCorrectAnswers = 2
        If BMLD_1.Procedure = "3d1u" Then BMLD_1.MaxNumOfCorrectAnswers = 3

        Dim SpecificStepSize As Double
        Dim DvaKorakaStepSize As Integer


        ' SpecificStepSize, used only in the wrong-answer branch, is 4 up to a turnpoint limit and
        ' 2 after it. With 12 total turnpoints the limit is 4 / 1 = 4, so turnpoint numbers 0 to 4
        ' use 4; with any other total it is 4 / 2 = 2. TurnpointNumber is read before this answer
        ' is scored, so a turnpoint stored now changes the step only from the next answer on.
        If BMLD_1.TotalNofTurnpoints = 12 Then
            DvaKorakaStepSize = 1

        Else
            DvaKorakaStepSize = 2
        End If

        If BMLD_1.TurnpointNumber <= (4 / DvaKorakaStepSize) Then
            SpecificStepSize = 4
        Else

            SpecificStepSize = 2
        End If

        ' Scoring runs only while turnpoints remain; the same test is repeated after scoring, so
        ' the answer that stores the last turnpoint ends the run without another trial.
        If BMLD_1.TurnpointNumber < BMLD_1.TotalNofTurnpoints Then

            ' Correct branch: the run of correct answers is counted, and when it reaches
            ' MaxNumOfCorrectAnswers the level goes down through ResponseBox.DecreaseSignalLevel
            ' and the count restarts at 0. If Direction was up, this is a reversal, and the level
            ' before the decrease is stored as the next turnpoint.
            If Response = BMLD_1.SignalInterval Then

                BMLD_1.Answer = "Correct"

                BMLD_1.NumberOfCOrrectAnswers += 1

                If BMLD_1.NumberOfCOrrectAnswers = BMLD_1.MaxNumOfCorrectAnswers Then

                    If BMLD_1.Direction = "up" Then

                        BMLD_1.TurnpointNumber += 1

                        BMLD_Trial.BMLDGreenSlider()

                        ' The stored level is the right ear's when a tone is used with
                        ' SignalTypeComboBox index 4 or a noise band with ProbeTypeComboBox index
                        ' 5, and the left ear's otherwise. Turnpoints is filled from index 1
                        ' because TurnpointNumber is raised before each store.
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

                        Console.WriteLine("Turnpoint no. " & Convert.ToString(BMLD_1.TurnpointNumber) & " = " & Convert.ToString(Math.Round(BMLD_1.Turnpoints(BMLD_1.TurnpointNumber), 2)) & "  dB")
                        BMLD_1.Direction = "down"
                        BMLD_1.NumberOfCOrrectAnswers = 0

                        ResponseBox.DecreaseSignalLevel()

                    Else

                        ResponseBox.DecreaseSignalLevel()
                        BMLD_1.NumberOfCOrrectAnswers = 0
                        BMLD_1.Direction = "down"

                    End If

                End If

            End If

            ' Wrong branch: a reversal is stored only when the previous answer was correct. Then a
            ' count of 0 means that answer completed a downward step, and a nonzero count counts
            ' only while Direction is down. Example with 2d1u: correct, correct (level down, count
            ' 0), then wrong stores a turnpoint; after an upward step, correct then wrong stores
            ' nothing. A wrong answer after a wrong one stores nothing.
            If Response <> BMLD_1.SignalInterval Then

                BMLD_1.Answer = "Incorrect"

                If BMLD_1.PreviousAnswer = "Correct" Then

                    If BMLD_1.NumberOfCOrrectAnswers = 0 Then
                        BMLD_1.TurnpointNumber += 1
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

                        Console.WriteLine("Turnpoint no. " & Convert.ToString(BMLD_1.TurnpointNumber) & " = " & Convert.ToString(Math.Round(BMLD_1.Turnpoints(BMLD_1.TurnpointNumber), 2)) & " dB")
                    Else

                        If BMLD_1.Direction = "down" Then
                            BMLD_1.TurnpointNumber += 1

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

                            Console.WriteLine("Turnpoint no. " & Convert.ToString(BMLD_1.TurnpointNumber) & " = " & Convert.ToString(Math.Round(BMLD_1.Turnpoints(BMLD_1.TurnpointNumber), 2)) & " dB")
                            BMLD_1.NumberOfCOrrectAnswers = 0

                        End If

                        ' The correct-answer run restarts after any wrong answer that follows a
                        ' correct one, whether or not a turnpoint was stored.
                        BMLD_1.NumberOfCOrrectAnswers = 0

                    End If

                End If

                ' Either change raises the signal relative to the masker.
                BMLD_1.Direction = "up"

                ' The step is applied before ResponseBox.IncreaseSignalLevel runs: to SignalLevel
                ' for MaskingTypeComboBox index 0, and to NoiseLevel for any other index.
                If BMLD_Trial.MaskingTypeComboBox.SelectedIndex = 0 Then

                    BMLD_1.SignalLevel += SpecificStepSize
                Else
                    BMLD_1.NoiseLevel -= SpecificStepSize
                End If

                ResponseBox.IncreaseSignalLevel()
            End If

            ' Stored after both branches, so the next call can tell whether its wrong answer broke
            ' a run of correct ones.
            BMLD_1.PreviousAnswer = BMLD_1.Answer

            ' The clamp runs after this pass's ResponseBox call: at or above MaxLevelForSine the
            ' level drops to 0.5 below the maximum, so a maximum of 90 leaves 89.5.
            If BMLD_1.SignalLevel >= BMLD_1.MaxLevelForSine Then

                Refresh()
                Fun.pause(500)
                Me.OvermodulationButton.Visible = False
                Refresh()
                BMLD_1.SignalLevel = BMLD_1.MaxLevelForSine - 0.5
            End If

            ' Below MinLevelForSine_TRUE the level is set 2 above that minimum and the listener is
            ' warned.
            If BMLD_1.SignalLevel < BMLD_1.MinLevelForSine_TRUE Then

                BMLD_1.SignalLevel = BMLD_1.MinLevelForSine_TRUE + 2
                MsgBox("Warning: desired signal level is below the least-significant bit." & vbCrLf & "To achieve lower levels repeat the calibration procedure" & vbCrLf & "and reduce the output voltage of your sound card.", , "BMLD")
            End If
        End If

        Application.DoEvents()

        ' Checked again after scoring; if the answer just scored stored the last turnpoint, the
        ' Else branch ends the run instead of playing a trial.
        If BMLD_1.TurnpointNumber < BMLD_1.TotalNofTurnpoints Then

            ' New random interval 1 to 3 for the next trial, chosen the same way as in
            ' FiveInitials.
            BMLD_1.SignalInterval = CInt(Int((3 * Rnd()) + 1))  ' Randomly selects the inteval which contains the signal

            ' Builds, checks, writes and plays the next stimulus with the same steps and sizes as
            ' FiveInitials, with Noiseoutput in the role of MaskerSource.
            Dim Noiseoutput(CInt(Int(((3 * BMLD_1.BMLDSignalDuration / 1000) + (2 * BMLD_1.BMLDisi / 1000)) * BMLD_1.SamplingRate))) As Double
            Dim Noiseoutput2(Noiseoutput.Length) As Double

            If CDbl(BMLD_1.MaskingType) = 0 Then
                Noiseoutput2 = New Double(CInt(Int(((3 * BMLD_1.BMLDMaskerDuration / 1000) + (2 * BMLD_1.BMLDisi / 1000)) * BMLD_1.SamplingRate))) {}
                Noiseoutput = New Double(CInt(Int(((3 * BMLD_1.BMLDMaskerDuration / 1000) + (2 * BMLD_1.BMLDisi / 1000)) * BMLD_1.SamplingRate))) {}

                SignalsGeneration.BMLDMakeNarrowBandOfNoise(BMLD_1.SignalInterval)

                If BMLD_Trial.ToneOrNoisebandAsSignalComboBox.SelectedIndex = 0 Then
                    SignalsGeneration.CalculateSineForBMLD(BMLD_1.SignalInterval)

                    For sample As Integer = 0 To (CInt((BMLD_1.NOISE.Length / 3) - 1))
                        Noiseoutput(sample) = BMLD_1.NOISE(1, sample) + BMLD_1.SINE(1, sample)
                        Noiseoutput2(sample) = BMLD_1.NOISE(2, sample) + BMLD_1.SINE(2, sample)
                    Next
                End If
                If BMLD_Trial.ToneOrNoisebandAsSignalComboBox.SelectedIndex = 1 Then

                    SignalsGeneration.CalculateBandofNoiseAsSIGNALForBMLD(BMLD_1.SignalInterval)

                    For sample As Integer = 0 To (CInt((BMLD_1.NOISE_SIGNAL.Length / 3) - 1))
                        Noiseoutput(sample) = BMLD_1.NOISE(1, sample) + BMLD_1.NOISE_SIGNAL(1, sample)
                        Noiseoutput2(sample) = BMLD_1.NOISE(2, sample) + BMLD_1.NOISE_SIGNAL(2, sample)
                    Next
                End If
            End If

            If CDbl(BMLD_1.MaskingType) = 1 Then
                Noiseoutput2 = New Double(CInt(Int(((3 * (BMLD_1.BMLDMaskerDuration + BMLD_1.SignalDelayAheadMasker + BMLD_1.BMLDSignalDuration) / 1000) + 2 * BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate))) {}
                Noiseoutput = New Double(CInt(Int(((3 * (BMLD_1.BMLDMaskerDuration + BMLD_1.SignalDelayAheadMasker + BMLD_1.BMLDSignalDuration) / 1000) + 2 * BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate))) {}

                If BMLD_Trial.ToneOrNoisebandAsSignalComboBox.SelectedIndex = 0 Then
                    SignalsForward.CalculateSineForBMLD_FORWARD(BMLD_1.SignalInterval)
                    SignalsForward.BMLDMakeNarrowBandOfNoise_FORWARD(BMLD_1.SignalInterval)

                    For sample As Integer = 0 To (CInt((BMLD_1.NOISE.Length / 3) - 1))
                        Noiseoutput(sample) = BMLD_1.NOISE(1, sample) + BMLD_1.NOISE_SIGNAL_FORWARD(1, sample)
                        Noiseoutput2(sample) = BMLD_1.NOISE(2, sample) + BMLD_1.NOISE_SIGNAL_FORWARD(2, sample)
                    Next
                End If
                If BMLD_Trial.ToneOrNoisebandAsSignalComboBox.SelectedIndex = 1 Then

                    SignalsForward.CalculateSineForBMLD_FORWARD(BMLD_1.SignalInterval)
                    SignalsForward.BMLDMakeNarrowBandOfNoise_FORWARD(BMLD_1.SignalInterval)

                    For sample As Integer = 0 To (CInt((BMLD_1.NOISE.Length / 3) - 1))
                        Noiseoutput(sample) = BMLD_1.NOISE(1, sample) + BMLD_1.NOISE_SIGNAL_FORWARD(1, sample)
                        Noiseoutput2(sample) = BMLD_1.NOISE(2, sample) + BMLD_1.NOISE_SIGNAL_FORWARD(2, sample)
                    Next
                End If
            End If

            If CDbl(BMLD_1.MaskingType) = 2 Then
                Noiseoutput2 = New Double(CInt(Int(((3 * (BMLD_1.BMLDMaskerDuration + BMLD_1.SignalDelayAheadMasker + BMLD_1.BMLDSignalDuration) / 1000) + 2 * BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate))) {}
                Noiseoutput = New Double(CInt(Int(((3 * (BMLD_1.BMLDMaskerDuration + BMLD_1.SignalDelayAheadMasker + BMLD_1.BMLDSignalDuration) / 1000) + 2 * BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate))) {}

                If BMLD_Trial.ToneOrNoisebandAsSignalComboBox.SelectedIndex = 0 Then
                    SignalsBackward.CalculateSineForBMLD_BACKWARD(BMLD_1.SignalInterval)
                    SignalsBackward.BMLDMakeNarrowBandOfNoise_BACKWARD(BMLD_1.SignalInterval)

                    For sample As Integer = 0 To (CInt((BMLD_1.NOISE.Length / 3) - 2))
                        Noiseoutput(sample) = BMLD_1.NOISE(1, sample) + BMLD_1.SINE(1, sample)
                        Noiseoutput2(sample) = BMLD_1.NOISE(2, sample) + BMLD_1.SINE(2, sample)
                    Next
                Else
                    SignalsBackward.CalculateNoiseBandAsSignalForBMLD_BACKWARD(BMLD_1.SignalInterval)
                    SignalsBackward.BMLDMakeNarrowBandOfNoise_BACKWARD(BMLD_1.SignalInterval)

                    For sample As Integer = 0 To (CInt((BMLD_1.NOISE.Length / 3) - 2))
                        Noiseoutput(sample) = BMLD_1.NOISE(1, sample) + BMLD_1.NOISE_SIGNAL_BACKWARD(1, sample)
                        Noiseoutput2(sample) = BMLD_1.NOISE(2, sample) + BMLD_1.NOISE_SIGNAL_BACKWARD(2, sample)
                    Next
                End If
            End If

            ' A stimulus above the limit aborts through the Stop button here too; the level change
            ' just made by this answer stays in BMLD_1.
            If DalroLix.FindMax((Noiseoutput)) > 1 OrElse DalroLix.FindMax((Noiseoutput2)) > 1 Then
                MsgBox("Levels are too high")
                Me.StopButton.PerformClick()

            Else

                Dim SourceNoise As New NoiseGeneration

                'Prepare Wavfiles for Playback

                If BMLD_1.SoundCardResolution = 16 Then

                    ' Ear L writes Noiseoutput first and Ear R swaps the pair, as in FiveInitials.
                    If BMLD_1.Ear.ToUpper = "L" Then SourceNoise.SaveSignalToWaveFile(Noiseoutput, Noiseoutput2, "#.wav", BMLD_1.SamplingRate, "B")
                    If BMLD_1.Ear.ToUpper = "R" Then SourceNoise.SaveSignalToWaveFile(Noiseoutput2, Noiseoutput, "#.wav", BMLD_1.SamplingRate, "B")
                End If

                If BMLD_1.SoundCardResolution = 24 Then

                    If BMLD_1.Ear.ToUpper = "L" Then SourceNoise.SaveSignalTo24BIT_WaveFile(Noiseoutput, Noiseoutput2, "#.wav", BMLD_1.SamplingRate)
                    If BMLD_1.Ear.ToUpper = "R" Then SourceNoise.SaveSignalTo24BIT_WaveFile(Noiseoutput2, Noiseoutput, "#.wav", BMLD_1.SamplingRate)
                End If

                Dim wavefile As String = ("#.wav")

                Application.DoEvents()

                If BMLD_1.SoundCardResolution = 16 Then
                    If SignalBuffer IsNot Nothing Then SignalBuffer.Dispose()
                    If SoundDevice IsNot Nothing Then SoundDevice.Dispose()
                    SoundDevice = New Microsoft.DirectX.DirectSound.Device

                    SoundDevice.SetCooperativeLevel(Me.Handle, CooperativeLevel.Priority)
                    Dim BufferDescription_ As New BufferDescription
                    BufferDescription_.ControlPositionNotify = True
                    BufferDescription_.ControlVolume = True
                    BufferDescription_.CanGetCurrentPosition = True
                    BufferDescription_.StaticBuffer = True
                    BufferDescription_.LocateInSoftware = True

                    BufferDescription_.StickyFocus = True
                    BufferDescription_.GlobalFocus = True
                    BufferDescription_.ControlPan = True

                    SignalBuffer = New Microsoft.DirectX.DirectSound.SecondaryBuffer(wavefile, BufferDescription_, SoundDevice)

                    Directory.SetCurrentDirectory(BMLD_1.ApplicationRootDirectory)

                    SignalBuffer.SetCurrentPosition(10)
                End If

                ' In case that Sound Card is two channel 24 bits. 
                'The Microsoft sound card recognizes it as six channel sound card.
                If BMLD_1.SoundCardResolution = 24 Then

                    ' Here the working directory is set before the 24-bit buffer reads the file,
                    ' as in FiveInitials.
                    Directory.SetCurrentDirectory(BMLD_1.ApplicationRootDirectory)
                    Refresh()

                    If SignalBuffer IsNot Nothing Then SignalBuffer.Dispose()
                    If SoundDevice IsNot Nothing Then SoundDevice.Dispose()
                    SoundDevice = New Microsoft.DirectX.DirectSound.Device

                    SoundDevice.SetCooperativeLevel(Me.Handle, CooperativeLevel.Priority)
                    Dim BufferDescription_ As New BufferDescription
                    BufferDescription_.ControlPositionNotify = True
                    BufferDescription_.ControlVolume = True
                    BufferDescription_.CanGetCurrentPosition = True
                    BufferDescription_.LocateInSoftware = False
                    BufferDescription_.StaticBuffer = True

                    SignalBuffer = New Microsoft.DirectX.DirectSound.SecondaryBuffer(wavefile, BufferDescription_, SoundDevice)
                    SignalBuffer.SetCurrentPosition(10)

                    Dim Volume As Integer = 0

                    SignalBuffer.Volume = Volume

                End If


                Dim StimulusDuration As Double

                If CDbl(BMLD_1.MaskingType) = 0 Then StimulusDuration = BMLD_1.BMLDMaskerDuration / 1000
                If CDbl(BMLD_1.MaskingType) = 1 Then StimulusDuration = (BMLD_1.BMLDMaskerDuration + BMLD_1.SignalDelayAheadMasker + BMLD_1.BMLDSignalDuration) / 1000
                If CDbl(BMLD_1.MaskingType) = 2 Then StimulusDuration = (BMLD_1.BMLDSignalDuration + BMLD_1.SignalDelayAheadMasker + BMLD_1.BMLDMaskerDuration) / 1000

                'end of preparing the files

                StopButton.Enabled = False
                KeyboardButton.Enabled = False
                KeyboardButton.Refresh()

                BMLD_1.KeyBoardActive = False

                Dim PositionMarker As Integer

                Application.DoEvents()

                ' The working directory is reset once more before playback, for both resolutions.
                Directory.SetCurrentDirectory(BMLD_1.ApplicationRootDirectory)

                BMLD_1.Response = 0

                'Action for the Noise stimulus with one or two frequencies

                If SignalBuffer IsNot Nothing Then

                    SignalBuffer.Play(0, BufferPlayFlags.Default)

                End If
                ' The playback and button-lighting loops repeat the FiveInitials sequence
                ' unchanged; the byte thresholds worked out there apply here as well.
                While (SignalBuffer.Status.Playing = True)

                    Me.SelectNextControl(StopButton, True, True, True, True)

                    If BMLD_1.SoundCardResolution = 16 Then
                        PositionMarker = SignalBuffer.WritePosition
                    Else
                        PositionMarker = SignalBuffer.PlayPosition
                    End If

                    While ((PositionMarker < (Resolution * BMLD_1.SamplingRate) * (StimulusDuration - 0.05)) And (PositionMarker > 0))

                        If BMLD_1.SoundCardResolution = 16 Then
                            PositionMarker = SignalBuffer.WritePosition
                        Else
                            PositionMarker = SignalBuffer.PlayPosition
                        End If

                        ResponseButton1.BackColor = Color.Blue
                        ResponseButton1.Refresh()

                        ResponseButton2.Visible = True
                        ResponseButton2.BackColor = Color.LightGray
                        ResponseButton2.Refresh()

                        ResponseButton3.BackColor = Color.LightGray
                        ResponseButton3.Refresh()

                    End While

                    While ((PositionMarker >= (Resolution * BMLD_1.SamplingRate) * (StimulusDuration - 0.05)) And (PositionMarker < (Resolution * BMLD_1.SamplingRate) * ((BMLD_1.BMLDisi) / 1000 + StimulusDuration - 0.05)))

                        If BMLD_1.SoundCardResolution = 16 Then
                            PositionMarker = SignalBuffer.WritePosition
                        Else
                            PositionMarker = SignalBuffer.PlayPosition
                        End If

                        ResponseButton1.BackColor = Color.LightGray
                        ResponseButton1.Refresh()

                        ResponseButton2.Visible = True
                        ResponseButton2.BackColor = Color.LightGray
                        ResponseButton2.Refresh()

                        ResponseButton3.BackColor = Color.LightGray
                        ResponseButton3.Refresh()

                    End While

                    While ((PositionMarker >= (Resolution * BMLD_1.SamplingRate) * ((BMLD_1.BMLDisi / 1000) + StimulusDuration - 0.05)) And (PositionMarker < (Resolution * BMLD_1.SamplingRate) * ((BMLD_1.BMLDisi / 1000) + 2 * StimulusDuration - 0.05)))

                        If BMLD_1.SoundCardResolution = 16 Then
                            PositionMarker = SignalBuffer.WritePosition
                        Else
                            PositionMarker = SignalBuffer.PlayPosition
                        End If

                        ResponseButton1.BackColor = Color.LightGray
                        ResponseButton1.Refresh()

                        ResponseButton2.Visible = True
                        ResponseButton2.BackColor = Color.Blue
                        ResponseButton2.Refresh()

                        ResponseButton3.BackColor = Color.LightGray
                        ResponseButton3.Refresh()

                    End While

                    While ((PositionMarker > (Resolution * BMLD_1.SamplingRate) * ((BMLD_1.BMLDisi / 1000) + 2 * StimulusDuration - 0.05)) And (PositionMarker < (Resolution * BMLD_1.SamplingRate) * ((2 * BMLD_1.BMLDisi / 1000) + 2 * StimulusDuration - 0.05)))

                        If BMLD_1.SoundCardResolution = 16 Then
                            PositionMarker = SignalBuffer.WritePosition
                        Else
                            PositionMarker = SignalBuffer.PlayPosition
                        End If

                        ResponseButton1.BackColor = Color.LightGray
                        ResponseButton1.Refresh()

                        ResponseButton2.Visible = True
                        ResponseButton2.BackColor = Color.LightGray
                        ResponseButton2.Refresh()

                        ResponseButton3.BackColor = Color.LightGray
                        ResponseButton3.Refresh()

                    End While

                    While ((PositionMarker >= (Resolution * BMLD_1.SamplingRate) * ((2 * BMLD_1.BMLDisi / 1000) + 2 * StimulusDuration - 0.05)) And (PositionMarker < (Resolution * BMLD_1.SamplingRate) * ((2 * BMLD_1.BMLDisi / 1000) + 3 * StimulusDuration - 0.05)))

                        If BMLD_1.SoundCardResolution = 16 Then
                            PositionMarker = SignalBuffer.WritePosition
                        Else
                            PositionMarker = SignalBuffer.PlayPosition
                        End If

                        ResponseButton1.BackColor = Color.LightGray
                        ResponseButton1.Refresh()

                        ResponseButton2.Visible = True
                        ResponseButton2.BackColor = Color.LightGray
                        ResponseButton2.Refresh()

                        ResponseButton3.BackColor = Color.Blue
                        ResponseButton3.Refresh()

                    End While

                    While ((PositionMarker < SignalBuffer.Caps.BufferBytes) And (PositionMarker <> 0))

                        If BMLD_1.SoundCardResolution = 16 Then
                            PositionMarker = SignalBuffer.WritePosition
                        Else
                            PositionMarker = SignalBuffer.PlayPosition
                        End If

                    End While

                    SignalBuffer.Stop()

                End While

                ' A second Stop after the loop, as in FiveInitials, for the case where the loop
                ' body never ran.
                SignalBuffer.Stop()

                Application.DoEvents()

                StopButton.Enabled = True

                BMLD_1.KeyBoardActive = True
                KeyboardButton.Enabled = True
                KeyboardButton.Refresh()

                Me.SelectNextControl(StopButton, True, True, True, True)

                ResponseButton1.BackColor = Color.LightGray
                ResponseButton1.Refresh()

                ResponseButton2.Visible = True
                ResponseButton2.BackColor = Color.LightGray
                ResponseButton2.Refresh()

                ResponseButton3.BackColor = Color.LightGray
                ResponseButton3.Refresh()

                Me.Refresh()
                ResponseButton2.Refresh()

                ' Disabled across the DoEvents below so clicks queued during playback cannot count
                ' as answers, as in FiveInitials.
                ResponseButton1.Enabled = False
                ResponseButton2.Enabled = False
                ResponseButton3.Enabled = False

                Application.DoEvents()

                BMLD_1.KeyBoardActive = True

                ResponseButton1.Visible = True
                ResponseButton2.Visible = True
                ResponseButton3.Visible = True

                ResponseButton1.Enabled = True
                ResponseButton2.Enabled = True
                ResponseButton3.Enabled = True

                ' TrialNumber goes on counting scored trials after the practice ones.
                BMLD_1.TrialNumber += 1

                Application.DoEvents()

                If KeyboardButtonPressed = True Then

                    KeyboardButton.Select()
                    KeyboardButton.Focus()
                    Flag = True
                    KeyboardButton.PerformClick()
                    Flag = False
                End If

            End If

        Else

            ' End of experiment 

            Me.Hide()
            ' End of run: FinalCalculation receives all recorded turnpoints, results are saved
            ' only when BMLDExperimentType is 1, and the final result is shown in every case.
            ResponseBox.FinalCalculation(BMLD_1.Turnpoints)
            If BMLD_1.BMLDExperimentType = 1 Then ResponseBox.BMLDSaveResults()
            ResponseBox.DisplayFinalResult()

        End If

    End Sub


    ''' <summary>
    ''' Toggles keypad answering. With NumLock off, it turns NumLock on through the helper in
    ''' TempDirectory and enables keypad mode, shown by green text. With NumLock on, it turns
    ''' NumLock off and leaves keypad mode, shown by black text. The NumLock state read here, not
    ''' KeyboardButtonPressed, decides which way the toggle goes.
    ''' </summary>
    Private Sub KeyboardButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KeyboardButton.Click

        If My.Computer.Keyboard.NumLock = False Then
            Dim myCommand As String = BMLD_1.TempDirectory & "\" & "numlock.exe"
            Process.Start(myCommand, "on")
            KeyboardButton.ForeColor = Color.Green
            KeyboardButtonPressed = True
            BMLD_1.KeyBoardActive = True

        Else
            ' Flag True makes this a no-op when NumLock is already on, so the automatic re-click
            ' after playback cannot switch keypad mode off.
            If Flag = False Then
                Dim myCommand2 As String = BMLD_1.TempDirectory & "\" & "numlock.exe"
                Process.Start(myCommand2, "off")
                KeyboardButton.ForeColor = Color.Black
                KeyboardButtonPressed = False
                BMLD_1.KeyBoardActive = False
            End If
        End If
    End Sub


    ' External response - keyboard
    Private Sub KeyboardButton_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles KeyboardButton.KeyDown

        ' Keys count only while KeyBoardActive is True, which the trial code sets after playback;
        ' each accepted key clears it first, so further keys are ignored through the feedback
        ' flashes and the next playback.
        If BMLD_1.KeyBoardActive = True Then

            Dim DalroLix As New DalroLix

            ' NumLock is forced on again, because with NumLock off the keypad digits do not arrive
            ' as NumPad1 to NumPad3; the key already pressed is judged by the KeyCode it arrived
            ' with.
            If My.Computer.Keyboard.NumLock = False Then
                Dim myCommand As String = BMLD_1.TempDirectory & "\" & "numlock.exe"
                Process.Start(myCommand, "on")
            End If

            ' NumPad1 mirrors ResponseButton1_Click, including the InitialPairs countdown and the
            ' choice between FiveInitials and MainExperiment.
            If e.KeyCode = Keys.NumPad1 Then

                BMLD_1.KeyBoardActive = False

                BMLD_1.Response = 1

                ResponseButton1.Enabled = False
                ResponseButton2.Enabled = False
                ResponseButton3.Enabled = False

                BMLD_1.InitialPairs -= 1
                Dim FlashLength As Integer = 50    ' length in milleseconds

                If BMLD_1.SignalInterval = 1 Then

                    For Index As Integer = 1 To 3

                        DalroLix.pause(FlashLength)
                        ResponseButton1.BackColor = Color.Lime
                        ResponseButton1.Refresh()

                        DalroLix.pause(FlashLength)
                        ResponseButton1.BackColor = Color.LightGray
                        ResponseButton1.Refresh()

                    Next
                Else
                    For Index As Integer = 1 To 3

                        DalroLix.pause(FlashLength)
                        ResponseButton1.BackColor = Color.Red
                        ResponseButton1.Refresh()

                        DalroLix.pause(FlashLength)
                        ResponseButton1.BackColor = Color.LightGray
                        ResponseButton1.Refresh()
                    Next
                End If
                DalroLix.pause(100)

                Application.DoEvents()

                If BMLD_1.InitialPairs > 0 Then
                    FiveInitials()
                Else
                    MainExperiment(BMLD_1.Response)
                End If

            End If

            ' NumPad2 follows the same steps for interval 2.
            If e.KeyCode = Keys.NumPad2 Then
                BMLD_1.KeyBoardActive = False

                Dim FlashLength As Integer = 50    ' length in milleseconds
                BMLD_1.InitialPairs -= 1
                BMLD_1.Response = 2

                ResponseButton1.Enabled = False
                ResponseButton2.Enabled = False
                ResponseButton3.Enabled = False

                If BMLD_1.SignalInterval = 2 Then

                    For Index As Integer = 1 To 3

                        DalroLix.pause(FlashLength)
                        ResponseButton2.BackColor = Color.Lime
                        ResponseButton2.Refresh()


                        DalroLix.pause(FlashLength)
                        ResponseButton2.BackColor = Color.LightGray
                        ResponseButton2.Refresh()

                    Next
                Else

                    For Index As Integer = 1 To 3

                        DalroLix.pause(FlashLength)
                        ResponseButton2.BackColor = Color.Red
                        ResponseButton2.Refresh()

                        DalroLix.pause(FlashLength)
                        ResponseButton2.BackColor = Color.LightGray
                        ResponseButton2.Refresh()

                    Next
                End If
                DalroLix.pause(100)

                Application.DoEvents()

                If BMLD_1.InitialPairs > 0 Then
                    FiveInitials()
                Else
                    MainExperiment(BMLD_1.Response)
                End If

            End If

            ' NumPad3 follows the same steps for interval 3.
            If e.KeyCode = Keys.NumPad3 Then

                BMLD_1.KeyBoardActive = False

                Dim FlashLength As Integer = 50    ' length in milleseconds
                BMLD_1.InitialPairs -= 1
                BMLD_1.Response = 3

                ResponseButton1.Enabled = False
                ResponseButton2.Enabled = False
                ResponseButton3.Enabled = False

                If BMLD_1.SignalInterval = 3 Then

                    For Index As Integer = 1 To 3

                        DalroLix.pause(FlashLength)
                        ResponseButton3.BackColor = Color.Lime
                        ResponseButton3.Refresh()

                        DalroLix.pause(FlashLength)
                        ResponseButton3.BackColor = Color.LightGray
                        ResponseButton3.Refresh()

                    Next
                Else

                    For Index As Integer = 1 To 3

                        DalroLix.pause(FlashLength)
                        ResponseButton3.BackColor = Color.Red
                        ResponseButton3.Refresh()

                        DalroLix.pause(FlashLength)
                        ResponseButton3.BackColor = Color.LightGray
                        ResponseButton3.Refresh()

                    Next
                End If
                DalroLix.pause(100)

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
    ''' Produces a result without playing trials: writes fixed levels into Turnpoints 5 to 12, then
    ''' runs the same final calculation, save and display as the end of MainExperiment, saving
    ''' regardless of BMLDExperimentType. Turnpoints 1 to 4 keep whatever they already held.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        BMLD_1.Turnpoints(5) = 66
        BMLD_1.Turnpoints(6) = 62
        BMLD_1.Turnpoints(7) = 64
        BMLD_1.Turnpoints(8) = 58
        BMLD_1.Turnpoints(9) = 60
        BMLD_1.Turnpoints(10) = 54
        BMLD_1.Turnpoints(11) = 26
        BMLD_1.Turnpoints(12) = 52

        ResponseBox.FinalCalculation(BMLD_1.Turnpoints)
        ResponseBox.BMLDSaveResults()
        ResponseBox.DisplayFinalResult()

    End Sub

End Class
