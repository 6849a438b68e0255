''' <summary>
''' Runs a three-interval forced-choice masking measurement as an up-down staircase whose state
''' lives in shared MASK fields. Load resets the track and plays a first trial. Each answer, by
''' button or by numpad key on KeyboardButton, flashes feedback and then either plays another
''' unscored trial through FiveInitials or is scored by MainExperiment, which steps SignalLevel or
''' NoiseLevel and plays the next trial. Each played trial follows one path: Przypadki_3AFC builds
''' the stimulus, which is written to a wave file, loaded into a new DirectSound buffer and played
''' while busy loops light the button of the interval being heard. Once enough turnpoints are
''' stored, ResponseBox receives them.
''' </summary>
Public Class ResponseBox_3AFC
    ''' <summary>
    ''' Rebuilt for every trial from the freshly written wave file; the highlighting loops read its
    ''' cursors.
    ''' </summary>
    Public SignalBuffer As Microsoft.DirectX.DirectSound.SecondaryBuffer
    ''' <summary>
    ''' Declared without As, so the field is Object and its members are bound at run time. A device
    ''' is created when the form is built and replaced for every trial.
    ''' </summary>
    Public SoundDevice = New Microsoft.DirectX.DirectSound.Device

    ''' <summary>
    ''' Set only by StopButton_Click; nothing in this class clears it.
    ''' </summary>
    Public StopPressed As Boolean = False

    ''' <summary>
    ''' True while keyboard mode is on. After each trial it decides whether KeyboardButton gets the
    ''' focus back.
    ''' </summary>
    Private KeyboardButtonPressed As Boolean = False
    Private KeyboardPressed As Boolean = False

    ''' <summary>
    ''' True only around the programmatic KeyboardButton.PerformClick after a trial, so
    ''' KeyboardButton_Click keeps keyboard mode on.
    ''' </summary>
    Private Flag As Boolean = False

    ''' <summary>
    ''' Resets the staircase and plays the first trial from inside Load.
    ''' </summary>
    Private Sub ResponseBox_3AFC_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Open a blank Response box

        Me.Text = "Response Box : " & MASK.Method & " and " & MASK.Procedure & " procedure"
        ' Button1 is offered only when Trial.calrelin is True.
        If Trial.calrelin = True Then
            Button1.Visible = True
        Else
            Button1.Visible = False
        End If
        ' Shown and painted here because the first trial plays synchronously later in Load.
        ' Without this the window would not appear until that stimulus had finished.
        Me.Refresh()
        Me.Show()
        Dim FilePath As String
        ' The same helper path is rebuilt from MASK.TempDirectory in StopButton_Click,
        ' KeyboardButton_Click and KeyboardButton_KeyDown. Every caller in this class passes only
        ' "on" or "off" as the argument, and none of them waits for the helper or checks what it
        ' returns.
        FilePath = MASK.TempDirectory & "\numlock.exe"
        ' The helper is started without waiting for it. It switches NumLock off so keyboard mode
        ' begins off, matching KeyboardButtonPressed False.
        Using NumLockProcess As Process = Process.Start(FilePath, "off")
        End Using

        ' This class only ever hides this button. Load hides it here, and MainExperiment hides it
        ' again when a level reaches the upper limit. No line here sets it visible, so any showing
        ' has to come from outside this class.
        OvermodulationButton.Visible = False

        ' Stop can be used before the first stimulus. FiveInitials and MainExperiment disable it
        ' while a stimulus plays and enable it again only after playback has ended and queued
        ' input has been pumped once.
        StopButton.Visible = True
        StopButton.Enabled = True

        'Variables to be reset at the beginning of each new measurement :
        MASK.Direction = "down"
        ' Preset to Incorrect so that the first scored miss cannot count as a turnpoint.
        MASK.PreviousAnswer = "Incorrect"
        ' Holds the length of the current run of correct answers. MainExperiment compares it with
        ' MaxNumOfCorrectAnswers to decide on a downward step, and clears it after a completed run
        ' and after any miss.
        MASK.NumberOfCOrrectAnswers = 0
        ' Turnpoints are stored from index 1 upwards. MainExperiment stops playing trials once
        ' this counter reaches MASK.TotalNofTurnpoints. MASK.TrialNumber is not reset here;
        ' FiveInitials and MainExperiment only add 1 to it for each trial they play.
        MASK.TurnpointNumber = 0
        ' Each response lowers InitialPairs by 1 before the test. Starting at 3, responses one and
        ' two (3 to 2, 2 to 1) lead to another unscored trial. Response three (1 to 0) is the
        ' first passed to MainExperiment; from then on the value stays at or below 0.
        MASK.InitialPairs = 3
        ' MainExperiment takes its steps from its local deviation2, not from MASK.Deviation.
        MASK.Deviation = MASK.InitialDeviation
        ' FiveInitials builds and plays the whole stimulus before it returns, so Load finishes
        ' only after the first trial has been heard and the response buttons are enabled. The
        ' answer to that first trial arrives later, as a click or key event.
        Call FiveInitials()
    End Sub

    ''' <summary>
    ''' Also reached through StopButton.PerformClick when a stimulus peaks above 1. The button is
    ''' disabled while a stimulus plays, so a user click arrives only between trials.
    ''' </summary>
    Public Sub StopButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StopButton.Click
        ' To stop the ongoing measurement. 
        ' Return to the calibration window.
        ' Reset calibration variables.

        Me.Hide()
        Trial.GapGreenSliderOff()
        ' Nothing in this class reads StopPressed after this. It stays True for the rest of the
        ' form's life, including any later measurement started with the same instance, because
        ' Load does not clear it.
        StopPressed = True
        ' Needed only for the pause call a few lines below.
        Dim DalroLixObject As New DalroLix
        ' Marks the measurement as neither finished nor main before Trial is shown again.
        MASK.SuccesfullyFinished = False
        DalroLixObject.pause(5)
        MASK.MainMeasuremet = False
        ' When this handler is reached through PerformClick inside FiveInitials or MainExperiment,
        ' the caller resumes after Trial has been shown and enabled. It then skips its playback
        ' branch, so no further stimulus follows the stop.
        Trial.Show()
        Trial.Enabled = True
        Dim FilePath As String
        FilePath = MASK.TempDirectory & "\numlock.exe"
        ' NumLock is turned off and keyboard mode is cleared, so the next measurement starts with
        ' mouse input.
        Using NumLockProcess As Process = Process.Start(FilePath, "off")
        End Using
        ' KeyboardButton stays disabled until the end of the next played trial enables it again.
        ' With KeyboardButtonPressed False, the re-arm at the end of each trial no longer clicks
        ' the button or hands it the focus.
        KeyboardButton.Enabled = False
        KeyboardButtonPressed = False
    End Sub

    Public Sub CanCantHear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Builds and plays one trial at the current level without scoring it or changing the level.
    ''' Load uses it for the first trial, and the response handlers call it while MASK.InitialPairs
    ''' is still above 0. It blocks the UI thread for the whole stimulus and returns after the three
    ''' response buttons are enabled again.
    ''' </summary>
    Public Sub FiveInitials()
        'Unconditionally present the signal, starting 5 trials with a below trheshold signal
        '----------------------------------------------------------------------------------

        Dim SignalGenerationObject As New SignalGeneration

        ' Rnd returns a value in [0, 1), so this gives 1, 2 or 3 with equal chance. For example,
        ' 0.7 gives Int(3.1) = 3.
        MASK.SignalInterval = Int(3 * Rnd() + 1)

        Dim InitialDeviation As Integer
        InitialDeviation = 2 * (MASK.SoundCardResolution / 8)
        Dim DalroLixObject As New DalroLix
        ' Cleared before the stimulus is built and again just before playback. Response therefore
        ' reads 0 until one of the answer handlers stores 1, 2 or 3 for this trial.
        MASK.Response = 0

        ' The three buttons are shown and painted gray one at a time. Each Refresh paints at once
        ' instead of waiting for the message loop, which matters because the UI thread stays busy
        ' building and playing the stimulus.
        ResponseButton1.Visible = True
        ResponseButton1.BackColor = Color.LightGray
        ResponseButton1.Refresh()

        ResponseButton2.Visible = True
        ResponseButton2.BackColor = Color.LightGray
        ResponseButton2.Refresh()

        ResponseButton3.Visible = True
        ResponseButton3.BackColor = Color.LightGray
        ResponseButton3.Refresh()

        ' The buttons stay disabled from here until playback has finished and one more pump has
        ' run. A click dispatched by any DoEvents during setup or playback therefore reaches a
        ' disabled button and has no effect.
        ResponseButton1.Enabled = False
        ResponseButton2.Enabled = False
        ResponseButton3.Enabled = False

        ' Paints the whole form before the stimulus build and the buffer setup keep the UI thread
        ' busy.
        Me.Refresh()

        ' Must run after SignalInterval is set, since the stimulus puts the sine into that
        ' interval.
        Przypadki_3AFC() 'The proper procedure name goes here depending on the selection. 

        ' A peak above 1 ends the measurement through the same path as the Stop button; this trial
        ' is neither played nor counted.
        If DalroLix.FindMax(MASK.FinalSignals_FINAL) > 1 Then
            MsgBox("Levels are too high")
            ' PerformClick runs StopButton_Click before it returns, which hides this window and
            ' shows Trial. Execution then continues past the Else to the log line, so no wave file
            ' is written, no buffer is built and the trial count does not change.
            StopButton.PerformClick()
        Else
            ' Disposes the previous trial's buffer and device before a new file is written and
            ' loaded. On the first trial SignalBuffer is still Nothing, so only the device created
            ' with the form is disposed. Both fields are Nothing until the branch below creates
            ' new ones.
            ReleaseSound()
            Dim NoiseGenerationObject As New NoiseGeneration
            Dim WaveFileName As String
            ' Only resolutions 16 and 24 write a file and build a buffer below, and only Ear
            ' values L and R, in either case, write a file. The generated signal goes to the
            ' chosen ear and ZEROS_FINAL to the other channel.
            If MASK.SoundCardResolution = 16 Then
                If MASK.Ear.ToUpper = "L" Then NoiseGenerationObject.SaveSignalToWaveFile(MASK.FinalSignals_FINAL, MASK.ZEROS_FINAL, "#.wav", MASK.SamplingRate, "B")
                If MASK.Ear.ToUpper = "R" Then NoiseGenerationObject.SaveSignalToWaveFile(MASK.ZEROS_FINAL, MASK.FinalSignals_FINAL, "#.wav", MASK.SamplingRate, "B")
            End If
            ' The 24-bit writer is a separate method and takes no fifth argument. The order of its
            ' two channel arrays follows the same rule as the 16-bit calls above.
            If MASK.SoundCardResolution = 24 Then
                If MASK.Ear.ToUpper = "L" Then NoiseGenerationObject.SaveSignalTo24BIT_WaveFile(MASK.FinalSignals_FINAL, MASK.ZEROS_FINAL, "#.wav", MASK.SamplingRate)
                If MASK.Ear.ToUpper = "R" Then NoiseGenerationObject.SaveSignalTo24BIT_WaveFile(MASK.ZEROS_FINAL, MASK.FinalSignals_FINAL, "#.wav", MASK.SamplingRate)
            End If

            ' The file name is relative, so it is written and loaded against the current directory
            ' at that moment. The SetCurrentDirectory calls below change where the next trial's
            ' file goes.
            WaveFileName = "#.wav"
            ' Lets pending paint and input messages run between writing the file and building the
            ' buffer. The response buttons are disabled at this point, so clicks on them do
            ' nothing.
            System.Windows.Forms.Application.DoEvents()

            If MASK.SoundCardResolution = 16 Then

                'Creating a new DirectSound Device and setting its CooperativeLevel :
                SoundDevice = New Microsoft.DirectX.DirectSound.Device
                ' A new device is created for every trial and tied to this window's handle.
                ' DirectSound needs a cooperative level set before a buffer on the device can
                ' play.
                SoundDevice.SetCooperativeLevel(Me.Handle, Microsoft.DirectX.DirectSound.CooperativeLevel.Priority)

                'Here we're describing the SecondaryBuffer that will be used to play sound
                Dim BufferDescription As New Microsoft.DirectX.DirectSound.BufferDescription
                ' CanGetCurrentPosition is what makes the cursor readings in the highlighting
                ' loops usable.
                BufferDescription.ControlPositionNotify = True
                ' ControlVolume lets the Volume property be set later. Only the 24-bit branch sets
                ' it, to 0.
                BufferDescription.ControlVolume = True
                BufferDescription.CanGetCurrentPosition = True
                ' StaticBuffer describes a buffer that is loaded once from the file and not
                ' refilled while it plays, which fits a stimulus played once from start to end.
                BufferDescription.StaticBuffer = True
                ' LocateInSoftware True places this buffer in software memory for mixing; the
                ' 24-bit branch sets it False.
                BufferDescription.LocateInSoftware = True
                ' StickyFocus and GlobalFocus keep this buffer audible when another application
                ' has the input focus.
                BufferDescription.StickyFocus = True
                BufferDescription.GlobalFocus = True
                BufferDescription.ControlPan = True

                'Creating the SecondaryBuffer and set its start-position :
                SignalBuffer = New Microsoft.DirectX.DirectSound.SecondaryBuffer(WaveFileName, BufferDescription, SoundDevice)
                ' The buffer created above took its format and size from the wave file, so
                ' Caps.BufferBytes, which ends the last highlighting loop, follows the length of
                ' the stimulus. In this branch the directory is reset only after the file has been
                ' loaded, so the file is read from wherever the previous trial left the current
                ' directory.
                System.IO.Directory.SetCurrentDirectory(MASK.ApplicationRootDirectory)
                ' Play(0, 0) starts from this position rather than from byte 0 and plays once,
                ' without looping. Starting past 0 also keeps the first cursor reading non-zero,
                ' which matters because the loops below treat a reading of 0 as the end of
                ' playback.
                SignalBuffer.SetCurrentPosition(10)
            End If

            If MASK.SoundCardResolution = 24 Then

                ' Unlike the 16-bit branch, the directory is set before the buffer is loaded. The
                ' file is therefore read from ApplicationRootDirectory, while it was written to
                ' whatever directory was current before this line.
                System.IO.Directory.SetCurrentDirectory(MASK.ApplicationRootDirectory)

                'Creating a new DirectSound Device and setting its CooperativeLevel :
                SoundDevice = New Microsoft.DirectX.DirectSound.Device
                ' Same device setup as the 16-bit branch: a new device for each trial, bound to
                ' this window at Priority level.
                SoundDevice.SetCooperativeLevel(Me.Handle, Microsoft.DirectX.DirectSound.CooperativeLevel.Priority)

                'Here we're describing the SecondaryBuffer that will be used to play sound
                Dim BufferDescription As New Microsoft.DirectX.DirectSound.BufferDescription
                ' The 24-bit description sets no ControlPan, StickyFocus or GlobalFocus.
                ' ControlPositionNotify, ControlVolume and CanGetCurrentPosition match the 16-bit
                ' branch, so the cursor readings below work the same way.
                BufferDescription.ControlPositionNotify = True
                BufferDescription.ControlVolume = True
                BufferDescription.CanGetCurrentPosition = True
                ' This branch sets neither GlobalFocus nor StickyFocus, so the buffer is muted
                ' while another application has the focus.
                BufferDescription.LocateInSoftware = False
                BufferDescription.StaticBuffer = True

                'Creating the SecondaryBuffer and set its start-position :
                SignalBuffer = New Microsoft.DirectX.DirectSound.SecondaryBuffer(WaveFileName, BufferDescription, SoundDevice)
                ' Starts the buffer at byte 10 for the same reason as in the 16-bit branch: a
                ' first reading of 0 would end the highlighting loops at once.
                SignalBuffer.SetCurrentPosition(10)

                Dim Volume As Integer
                Volume = 0
                ' DirectSound volume is an attenuation in hundredths of a decibel, so 0 plays the
                ' file at the level it was written with.
                SignalBuffer.Volume = Volume
            End If

            ' Stop and keyboard input are switched off for the whole stimulus. While
            ' KeyBoardActive is False the KeyDown handler ignores numpad keys.
            StopButton.Enabled = False
            ' KeyboardButton is disabled together with Stop, so neither keyboard mode nor the stop
            ' path can be entered while the stimulus plays. The Refresh paints the disabled look
            ' before the busy loops take over the thread.
            KeyboardButton.Enabled = False
            KeyboardButton.Refresh()
            MASK.KeyBoardActive = False

            ' A click or key queued before playback is dispatched now, while Stop, KeyboardButton
            ' and the response buttons are disabled and KeyBoardActive is False. Such input
            ' therefore has no effect on those controls.
            System.Windows.Forms.Application.DoEvents()

            MASK.Response = 0

            ' Three copies of the same loop, one per signal position. The signal interval lasts
            ' SignalIntervalDuration and the other two last NonSignalIntervalDuration. The band
            ' edges therefore depend on where the signal is and must match the layout
            ' Przypadki_3AFC builds.
            If MASK.SignalInterval = 1 Then

                If Not SignalBuffer Is Nothing Then SignalBuffer.Play(0, 0)
                ' Stop at the end of the body clears the Playing status, so this makes one pass.
                ' None of the loops inside pump messages: clicks and keys wait in the queue until
                ' the DoEvents after playback.
                While SignalBuffer.Status.Playing
                    ' Moves focus off the Stop button to the next selectable control in tab order.
                    Me.SelectNextControl(StopButton, True, True, True, True)
                    ' Position is declared inside the outer loop, so each pass starts from a fresh
                    ' cursor reading taken just below.
                    Dim Position As Integer
                    ' The 16-bit path reads the write cursor, which DirectSound keeps ahead of the
                    ' play cursor, so its highlighting runs slightly ahead of the sound. The
                    ' 24-bit path follows the play cursor.
                    If MASK.SoundCardResolution = 16 Then
                        Position = SignalBuffer.WritePosition
                    Else
                        Position = SignalBuffer.PlayPosition
                    End If
                    ' Cursor values are bytes. Bytes per second are 2 channels times bytes per
                    ' sample times SamplingRate: 16-bit at 44100 Hz gives 4 * 44100 = 176400, and
                    ' 24-bit gives 6 * 44100 = 264600. Each edge is moved 50 ms early: a 300 ms
                    ' interval at 16-bit ends its highlight at (0.3 - 0.05) * 176400 = 44100
                    ' bytes. The Position > 0 test skips this band on a reading of 0.
                    While (Position < (CInt(2 * MASK.SoundCardResolution / 8) * MASK.SamplingRate) * (MASK.SignalIntervalDuration / 1000 - 0.05) And Position > 0)
                        ' Each pass re-reads the cursor before painting, then repaints all three
                        ' buttons. The loop exits on the first reading at or past the band edge,
                        ' or on a reading of 0.
                        If MASK.SoundCardResolution = 16 Then
                            Position = SignalBuffer.WritePosition
                        Else
                            Position = SignalBuffer.PlayPosition
                        End If
                        ' Button 1 turns blue while the first interval is playing.
                        ResponseButton1.BackColor = Color.Blue
                        ResponseButton1.Refresh()
                        ResponseButton2.Visible = True
                        ResponseButton2.BackColor = Color.LightGray
                        ResponseButton2.Refresh()
                        ResponseButton3.BackColor = Color.LightGray
                        ResponseButton3.Refresh()
                    End While
                    ' Gap of isi milliseconds: all three buttons gray.
                    While (Position >= (CInt(2 * MASK.SoundCardResolution / 8) * MASK.SamplingRate) * (MASK.SignalIntervalDuration / 1000 - 0.05) And Position < (CInt(2 * MASK.SoundCardResolution / 8) * MASK.SamplingRate) * ((MASK.isi + MASK.SignalIntervalDuration) / 1000 - 0.05))
                        If MASK.SoundCardResolution = 16 Then
                            Position = SignalBuffer.WritePosition
                        Else
                            Position = SignalBuffer.PlayPosition
                        End If
                        ResponseButton1.BackColor = Color.LightGray
                        ResponseButton1.Refresh()
                        ResponseButton2.Visible = True
                        ResponseButton2.BackColor = Color.LightGray
                        ResponseButton2.Refresh()
                        ResponseButton3.BackColor = Color.LightGray
                        ResponseButton3.Refresh()
                    End While
                    ' Second interval, masker only in this layout. With SignalIntervalDuration
                    ' 300, isi 500 and NonSignalIntervalDuration 300 at 16 bits and 44100 Hz,
                    ' button 2 is blue from 0.75 * 176400 = 132300 to 1.05 * 176400 = 185220
                    ' bytes.
                    While (Position >= (CInt(2 * MASK.SoundCardResolution / 8) * MASK.SamplingRate) * ((MASK.isi + MASK.SignalIntervalDuration) / 1000 - 0.05) And Position < (CInt(2 * MASK.SoundCardResolution / 8) * MASK.SamplingRate) * ((MASK.isi + MASK.SignalIntervalDuration + MASK.NonSignalIntervalDuration) / 1000 - 0.05))
                        If MASK.SoundCardResolution = 16 Then
                            Position = SignalBuffer.WritePosition
                        Else
                            Position = SignalBuffer.PlayPosition
                        End If
                        ResponseButton1.BackColor = Color.LightGray
                        ResponseButton1.Refresh()
                        ResponseButton2.Visible = True
                        ResponseButton2.BackColor = Color.Blue
                        ResponseButton2.Refresh()
                        ResponseButton3.BackColor = Color.LightGray
                        ResponseButton3.Refresh()
                    End While
                    ' Second gap, all buttons gray. It runs from (isi + SignalIntervalDuration +
                    ' NonSignalIntervalDuration) to (2 * isi + the same sum), each less 50 ms; in
                    ' the example above that is 1.05 s to 1.55 s.
                    While (Position > (CInt(2 * MASK.SoundCardResolution / 8) * MASK.SamplingRate) * ((MASK.isi + MASK.NonSignalIntervalDuration + MASK.SignalIntervalDuration) / 1000 - 0.05) And Position < (CInt(2 * MASK.SoundCardResolution / 8) * MASK.SamplingRate) * ((2 * MASK.isi + MASK.NonSignalIntervalDuration + MASK.SignalIntervalDuration) / 1000 - 0.05))
                        If MASK.SoundCardResolution = 16 Then
                            Position = SignalBuffer.WritePosition
                        Else
                            Position = SignalBuffer.PlayPosition
                        End If
                        ResponseButton1.BackColor = Color.LightGray
                        ResponseButton1.Refresh()
                        ResponseButton2.Visible = True
                        ResponseButton2.BackColor = Color.LightGray
                        ResponseButton2.Refresh()
                        ResponseButton3.BackColor = Color.LightGray
                        ResponseButton3.Refresh()
                    End While
                    ' Third interval. Button 3 stays blue until (2 * isi + 2 *
                    ' NonSignalIntervalDuration + SignalIntervalDuration) less 50 ms, which is
                    ' 1.85 * 176400 = 326340 bytes in the example.
                    While (Position > (CInt(2 * MASK.SoundCardResolution / 8) * MASK.SamplingRate) * ((2 * MASK.isi + MASK.SignalIntervalDuration + MASK.NonSignalIntervalDuration) / 1000 - 0.05) And Position < (CInt(2 * MASK.SoundCardResolution / 8) * MASK.SamplingRate) * ((2 * MASK.isi + 2 * MASK.NonSignalIntervalDuration + MASK.SignalIntervalDuration) / 1000 - 0.05))
                        If MASK.SoundCardResolution = 16 Then
                            Position = SignalBuffer.WritePosition
                        Else
                            Position = SignalBuffer.PlayPosition
                        End If
                        ResponseButton1.BackColor = Color.LightGray
                        ResponseButton1.Refresh()
                        ResponseButton2.Visible = True
                        ResponseButton2.BackColor = Color.LightGray
                        ResponseButton2.Refresh()
                        ResponseButton3.BackColor = Color.Blue
                        ResponseButton3.Refresh()
                    End While
                    ' Busy-waits through the rest of the buffer with all buttons gray. It ends
                    ' when the cursor reaches Caps.BufferBytes or reads 0.
                    While (Position < SignalBuffer.Caps.BufferBytes) And (Position <> 0)
                        If MASK.SoundCardResolution = 16 Then
                            Position = SignalBuffer.WritePosition
                        Else
                            Position = SignalBuffer.PlayPosition
                        End If
                    End While
                    SignalBuffer.Stop()
                End While
            End If

            ' With the signal in interval 2, the first interval is masker only, so every band edge
            ' starts from NonSignalIntervalDuration. Button 1 is still lit during the first
            ' interval: the highlight follows the interval being played, not where the signal is.
            If MASK.SignalInterval = 2 Then
                If Not SignalBuffer Is Nothing Then SignalBuffer.Play(0, 0)
                While SignalBuffer.Status.Playing
                    Me.SelectNextControl(StopButton, True, True, True, True)
                    Dim Position As Integer
                    If MASK.SoundCardResolution = 16 Then
                        Position = SignalBuffer.WritePosition
                    Else
                        Position = SignalBuffer.PlayPosition
                    End If
                    ' The first band ends at NonSignalIntervalDuration less 50 ms. A 300 ms masker
                    ' at 24 bits and 44100 Hz gives 0.25 * 264600 = 66150 bytes of play cursor.
                    While (Position < (CInt(2 * MASK.SoundCardResolution / 8) * MASK.SamplingRate) * (MASK.NonSignalIntervalDuration / 1000 - 0.05) And Position > 0)
                        If MASK.SoundCardResolution = 16 Then
                            Position = SignalBuffer.WritePosition
                        Else
                            Position = SignalBuffer.PlayPosition
                        End If
                        ResponseButton1.BackColor = Color.Blue
                        ResponseButton1.Refresh()
                        ResponseButton2.Visible = True
                        ResponseButton2.BackColor = Color.LightGray
                        ResponseButton2.Refresh()
                        ResponseButton3.BackColor = Color.LightGray
                        ResponseButton3.Refresh()
                    End While
                    While (Position >= (CInt(2 * MASK.SoundCardResolution / 8) * MASK.SamplingRate) * (MASK.NonSignalIntervalDuration / 1000 - 0.05) And Position < (CInt(2 * MASK.SoundCardResolution / 8) * MASK.SamplingRate) * ((MASK.isi + MASK.NonSignalIntervalDuration) / 1000 - 0.05))
                        If MASK.SoundCardResolution = 16 Then
                            Position = SignalBuffer.WritePosition
                        Else
                            Position = SignalBuffer.PlayPosition
                        End If
                        ResponseButton1.BackColor = Color.LightGray
                        ResponseButton1.Refresh()
                        ResponseButton2.Visible = True
                        ResponseButton2.BackColor = Color.LightGray
                        ResponseButton2.Refresh()
                        ResponseButton3.BackColor = Color.LightGray
                        ResponseButton3.Refresh()
                    End While
                    ' Button 2 marks the signal interval in this layout. It is lit from (isi +
                    ' NonSignalIntervalDuration) to (isi + NonSignalIntervalDuration +
                    ' SignalIntervalDuration), each less 50 ms.
                    While (Position >= (CInt(2 * MASK.SoundCardResolution / 8) * MASK.SamplingRate) * ((MASK.isi + MASK.NonSignalIntervalDuration) / 1000 - 0.05) And Position < (CInt(2 * MASK.SoundCardResolution / 8) * MASK.SamplingRate) * ((MASK.isi + MASK.SignalIntervalDuration + MASK.NonSignalIntervalDuration) / 1000 - 0.05))
                        If MASK.SoundCardResolution = 16 Then
                            Position = SignalBuffer.WritePosition
                        Else
                            Position = SignalBuffer.PlayPosition
                        End If
                        ResponseButton1.BackColor = Color.LightGray
                        ResponseButton1.Refresh()
                        ResponseButton2.Visible = True
                        ResponseButton2.BackColor = Color.Blue
                        ResponseButton2.Refresh()
                        ResponseButton3.BackColor = Color.LightGray
                        ResponseButton3.Refresh()
                    End While
                    ' Second gap. Its upper edge has the same value as in the interval-1 layout,
                    ' since both orders sum one signal interval and one masker-only interval
                    ' before it.
                    While (Position > (CInt(2 * MASK.SoundCardResolution / 8) * MASK.SamplingRate) * ((MASK.isi + MASK.SignalIntervalDuration + MASK.NonSignalIntervalDuration) / 1000 - 0.05) And Position < (CInt(2 * MASK.SoundCardResolution / 8) * MASK.SamplingRate) * ((2 * MASK.isi + MASK.NonSignalIntervalDuration + MASK.SignalIntervalDuration) / 1000 - 0.05))
                        If MASK.SoundCardResolution = 16 Then
                            Position = SignalBuffer.WritePosition
                        Else
                            Position = SignalBuffer.PlayPosition
                        End If
                        ResponseButton1.BackColor = Color.LightGray
                        ResponseButton1.Refresh()
                        ResponseButton2.Visible = True
                        ResponseButton2.BackColor = Color.LightGray
                        ResponseButton2.Refresh()
                        ResponseButton3.BackColor = Color.LightGray
                        ResponseButton3.Refresh()
                    End While
                    ' The last band ends at the same total as in the other two layouts: 2 * isi +
                    ' 2 * NonSignalIntervalDuration + SignalIntervalDuration, less 50 ms.
                    While (Position > (CInt(2 * MASK.SoundCardResolution / 8) * MASK.SamplingRate) * ((2 * MASK.isi + MASK.SignalIntervalDuration + MASK.NonSignalIntervalDuration) / 1000 - 0.05) And Position < (CInt(2 * MASK.SoundCardResolution / 8) * MASK.SamplingRate) * ((2 * MASK.isi + 2 * MASK.NonSignalIntervalDuration + MASK.SignalIntervalDuration) / 1000 - 0.05))
                        If MASK.SoundCardResolution = 16 Then
                            Position = SignalBuffer.WritePosition
                        Else
                            Position = SignalBuffer.PlayPosition
                        End If
                        ResponseButton1.BackColor = Color.LightGray
                        ResponseButton1.Refresh()
                        ResponseButton2.Visible = True
                        ResponseButton2.BackColor = Color.LightGray
                        ResponseButton2.Refresh()
                        ResponseButton3.BackColor = Color.Blue
                        ResponseButton3.Refresh()
                    End While
                    While (Position < SignalBuffer.Caps.BufferBytes) And (Position <> 0)
                        If MASK.SoundCardResolution = 16 Then
                            Position = SignalBuffer.WritePosition
                        Else
                            Position = SignalBuffer.PlayPosition
                        End If
                    End While
                    SignalBuffer.Stop()
                End While
            End If

            ' Signal in interval 3. The first two intervals are masker only, so the first four
            ' band edges use NonSignalIntervalDuration twice, and SignalIntervalDuration enters
            ' only at the final edge.
            If MASK.SignalInterval = 3 Then
                If Not SignalBuffer Is Nothing Then SignalBuffer.Play(0, 0)
                While SignalBuffer.Status.Playing
                    Me.SelectNextControl(StopButton, True, True, True, True)
                    Dim Position As Integer
                    If MASK.SoundCardResolution = 16 Then
                        Position = SignalBuffer.WritePosition
                    Else
                        Position = SignalBuffer.PlayPosition
                    End If
                    While (Position < (CInt(2 * MASK.SoundCardResolution / 8) * MASK.SamplingRate) * (MASK.NonSignalIntervalDuration / 1000 - 0.05) And Position > 0)
                        If MASK.SoundCardResolution = 16 Then
                            Position = SignalBuffer.WritePosition
                        Else
                            Position = SignalBuffer.PlayPosition
                        End If
                        ResponseButton1.BackColor = Color.Blue
                        ResponseButton1.Refresh()
                        ResponseButton2.Visible = True
                        ResponseButton2.BackColor = Color.LightGray
                        ResponseButton2.Refresh()
                        ResponseButton3.BackColor = Color.LightGray
                        ResponseButton3.Refresh()
                    End While
                    While (Position >= (CInt(2 * MASK.SoundCardResolution / 8) * MASK.SamplingRate) * (MASK.NonSignalIntervalDuration / 1000 - 0.05) And Position < (CInt(2 * MASK.SoundCardResolution / 8) * MASK.SamplingRate) * ((MASK.isi + MASK.NonSignalIntervalDuration) / 1000 - 0.05))
                        If MASK.SoundCardResolution = 16 Then
                            Position = SignalBuffer.WritePosition
                        Else
                            Position = SignalBuffer.PlayPosition
                        End If
                        ResponseButton1.BackColor = Color.LightGray
                        ResponseButton1.Refresh()
                        ResponseButton2.Visible = True
                        ResponseButton2.BackColor = Color.LightGray
                        ResponseButton2.Refresh()
                        ResponseButton3.BackColor = Color.LightGray
                        ResponseButton3.Refresh()
                    End While
                    ' Button 2 stays blue until isi + 2 * NonSignalIntervalDuration less 50 ms.
                    ' With isi 500 and a 300 ms masker that is 1.05 s, which at 16 bits and 48000
                    ' Hz is 1.05 * 192000 = 201600 bytes.
                    While (Position >= (CInt(2 * MASK.SoundCardResolution / 8) * MASK.SamplingRate) * ((MASK.isi + MASK.NonSignalIntervalDuration) / 1000 - 0.05) And Position < (CInt(2 * MASK.SoundCardResolution / 8) * MASK.SamplingRate) * ((MASK.isi + 2 * MASK.NonSignalIntervalDuration) / 1000 - 0.05))
                        If MASK.SoundCardResolution = 16 Then
                            Position = SignalBuffer.WritePosition
                        Else
                            Position = SignalBuffer.PlayPosition
                        End If
                        ResponseButton1.BackColor = Color.LightGray
                        ResponseButton1.Refresh()
                        ResponseButton2.Visible = True
                        ResponseButton2.BackColor = Color.Blue
                        ResponseButton2.Refresh()
                        ResponseButton3.BackColor = Color.LightGray
                        ResponseButton3.Refresh()
                    End While
                    While (Position > (CInt(2 * MASK.SoundCardResolution / 8) * MASK.SamplingRate) * ((MASK.isi + 2 * MASK.NonSignalIntervalDuration) / 1000 - 0.05) And Position < (CInt(2 * MASK.SoundCardResolution / 8) * MASK.SamplingRate) * ((2 * MASK.isi + 2 * MASK.NonSignalIntervalDuration) / 1000 - 0.05))
                        If MASK.SoundCardResolution = 16 Then
                            Position = SignalBuffer.WritePosition
                        Else
                            Position = SignalBuffer.PlayPosition
                        End If
                        ResponseButton1.BackColor = Color.LightGray
                        ResponseButton1.Refresh()
                        ResponseButton2.Visible = True
                        ResponseButton2.BackColor = Color.LightGray
                        ResponseButton2.Refresh()
                        ResponseButton3.BackColor = Color.LightGray
                        ResponseButton3.Refresh()
                    End While
                    ' The lower edge is written as 2 * (isi + NonSignalIntervalDuration), the same
                    ' value as the upper edge of the gap loop just above.
                    While (Position > (CInt(2 * MASK.SoundCardResolution / 8) * MASK.SamplingRate) * (2 * (MASK.isi + MASK.NonSignalIntervalDuration) / 1000 - 0.05) And Position < (CInt(2 * MASK.SoundCardResolution / 8) * MASK.SamplingRate) * ((2 * MASK.isi + 2 * MASK.NonSignalIntervalDuration + MASK.SignalIntervalDuration) / 1000 - 0.05))
                        If MASK.SoundCardResolution = 16 Then
                            Position = SignalBuffer.WritePosition
                        Else
                            Position = SignalBuffer.PlayPosition
                        End If
                        ResponseButton1.BackColor = Color.LightGray
                        ResponseButton1.Refresh()
                        ResponseButton2.Visible = True
                        ResponseButton2.BackColor = Color.LightGray
                        ResponseButton2.Refresh()
                        ResponseButton3.BackColor = Color.Blue
                        ResponseButton3.Refresh()
                    End While
                    While (Position < SignalBuffer.Caps.BufferBytes) And (Position <> 0)
                        If MASK.SoundCardResolution = 16 Then
                            Position = SignalBuffer.WritePosition
                        Else
                            Position = SignalBuffer.PlayPosition
                        End If
                    End While
                    SignalBuffer.Stop()
                End While
            End If

            ' This is the first pump after playback. Stop, KeyboardButton and the response buttons
            ' are still disabled and KeyBoardActive is False, so clicks on them and numpad keys
            ' queued during the stimulus are dispatched without effect.
            System.Windows.Forms.Application.DoEvents()
            SignalBuffer.Stop()

            ' Stop and keyboard input come back before the queued messages are pumped below.
            StopButton.Enabled = True
            KeyboardButton.Enabled = True
            MASK.KeyBoardActive = True
            ' From this pump on, a queued Stop click is acted on, and so is a numpad key when
            ' KeyboardButton has the focus. The response buttons are still disabled at this point.
            System.Windows.Forms.Application.DoEvents()

            'Disable All Response Buttons Unless Enabled :
            Me.SelectNextControl(StopButton, True, True, True, True)
            ' All three buttons go back to gray, in case the last band loop left one of them blue.
            ResponseButton1.BackColor = Color.LightGray
            ResponseButton1.Refresh()
            ResponseButton2.Visible = True
            ResponseButton2.BackColor = Color.LightGray
            ResponseButton2.Refresh()
            ResponseButton3.BackColor = Color.LightGray
            ResponseButton3.Refresh()
            Me.Refresh()

            ResponseButton2.Refresh()
            ' The buttons are disabled, queued messages are pumped, and only then are the buttons
            ' enabled. Mouse input that piled up during the loops is therefore dispatched while
            ' the buttons cannot take it.
            ResponseButton1.Enabled = False
            ResponseButton2.Enabled = False
            ResponseButton3.Enabled = False

            System.Windows.Forms.Application.DoEvents()

            'Enable Response Buttons
            MASK.KeyBoardActive = True
            ResponseButton1.Visible = True
            ResponseButton2.Visible = True
            ResponseButton3.Visible = True
            ' From here a click on any of the three buttons runs its handler. That handler calls
            ' back into FiveInitials or MainExperiment, which plays the next trial.
            ResponseButton1.Enabled = True
            ResponseButton2.Enabled = True
            ResponseButton3.Enabled = True

            'Increase Trial Count
            MASK.TrialNumber = MASK.TrialNumber + 1

            ' The trial count above counts every played trial, scored or not, and nothing in this
            ' class reads it. With the buttons now enabled, a click already waiting in the queue
            ' is dispatched here, so its handler and the next trial can run nested inside this
            ' call before FiveInitials returns.
            System.Windows.Forms.Application.DoEvents()
            ' In keyboard mode the KeyboardButton must regain the focus, since only its KeyDown is
            ' handled and SelectNextControl moved focus away. Flag makes this programmatic click
            ' re-assert NumLock on without switching keyboard mode off.
            If KeyboardButtonPressed = True Then
                KeyboardButton.Select()
                KeyboardButton.Focus()
                Flag = True
                ' Runs KeyboardButton_Click with Flag True. With NumLock off, that handler turns
                ' NumLock on and keeps keyboard mode on; with NumLock already on, it changes
                ' nothing, so this call can never switch keyboard mode off.
                KeyboardButton.PerformClick()
                Flag = False
            End If

        End If
        ' Logs the chosen interval even when the trial was not played.
        Console.WriteLine("MASK.SignalInterval = " & MASK.SignalInterval)
    End Sub

    ''' <summary>
    ''' Records response 1, flashes feedback, then starts the next trial from inside this handler.
    ''' The three button handlers and the three numpad cases in KeyboardButton_KeyDown follow the
    ''' same steps, so a change to one needs the others.
    ''' </summary>
    Private Sub ResponseButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ResponseButton1.Click
        ' The value is stored in MASK.Response and later passed to MainExperiment as its argument.
        ' The NumPad1 block of KeyboardButton_KeyDown stores the same value.
        MASK.Response = 1
        Dim i As Integer
        Dim GUIDelay As Integer

        ' Needed only for the feedback pauses.
        Dim DalroLixObject As New DalroLix

        ' Disabled before the feedback so that no further click is taken for this trial.
        ResponseButton1.Enabled = False
        ResponseButton2.Enabled = False
        ResponseButton3.Enabled = False

        ' Decremented on every response, scored or not; the test at the end uses the new value.
        MASK.InitialPairs = MASK.InitialPairs - 1

        ' Three flashes of two pause(GUIDelay) calls each, plus the pause(100) after them, pass 3
        ' * 2 * 50 + 100 = 400 to pause for each response before the next trial starts.
        GUIDelay = 50

        ' Green for the interval holding the signal, red otherwise. Feedback is shown for the
        ' unscored opening trials too.
        If MASK.SignalInterval = 1 Then
            ' Each flash ends on LightGray, so the button is gray again when the next trial
            ' starts.
            For i = 1 To 3
                DalroLixObject.pause(GUIDelay)
                ResponseButton1.BackColor = Color.Lime
                ResponseButton1.Refresh()
                DalroLixObject.pause(GUIDelay)
                ResponseButton1.BackColor = Color.LightGray
                ResponseButton1.Refresh()
            Next
        Else
            For i = 1 To 3
                DalroLixObject.pause(GUIDelay)
                ResponseButton1.BackColor = Color.Red
                ResponseButton1.Refresh()
                DalroLixObject.pause(GUIDelay)
                ResponseButton1.BackColor = Color.LightGray
                ResponseButton1.Refresh()
            Next
        End If

        DalroLixObject.pause(100)

        ' Pumps messages queued during the feedback. All three response buttons are disabled, so
        ' clicks on them are dropped.
        System.Windows.Forms.Application.DoEvents()

        ' SignalInterval still holds the interval of the trial just answered. FiveInitials and
        ' MainExperiment draw a new one only after this point, so the scoring compares the
        ' response with the trial that was actually played.
        If MASK.InitialPairs > 0 Then
            FiveInitials()
        Else
            MainExperiment(MASK.Response)
        End If
    End Sub
    ''' <summary>
    ''' Same steps as ResponseButton1_Click, for interval 2.
    ''' </summary>
    Private Sub ResponseButton2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ResponseButton2.Click
        ' Stores response 2. The feedback and the choice of the next step are the same as in
        ' ResponseButton1_Click.
        MASK.Response = 2
        Dim i As Integer
        Dim GUIDelay As Integer

        Dim DalroLixObject As New DalroLix

        ResponseButton1.Enabled = False
        ResponseButton2.Enabled = False
        ResponseButton3.Enabled = False

        MASK.InitialPairs = MASK.InitialPairs - 1

        GUIDelay = 50

        ' Lime flashes only when interval 2 held the signal; otherwise the flashes are red.
        If MASK.SignalInterval = 2 Then
            For i = 1 To 3
                DalroLixObject.pause(GUIDelay)
                ResponseButton2.BackColor = Color.Lime
                ResponseButton2.Refresh()
                DalroLixObject.pause(GUIDelay)
                ResponseButton2.BackColor = Color.LightGray
                ResponseButton2.Refresh()
            Next
        Else
            For i = 1 To 3
                DalroLixObject.pause(GUIDelay)
                ResponseButton2.BackColor = Color.Red
                ResponseButton2.Refresh()
                DalroLixObject.pause(GUIDelay)
                ResponseButton2.BackColor = Color.LightGray
                ResponseButton2.Refresh()
            Next
        End If
        ' A further paint after the flashes, when the button is already gray.
        ResponseButton2.Refresh()


        DalroLixObject.pause(100)

        System.Windows.Forms.Application.DoEvents()

        ' The same test on the decremented InitialPairs as in the other two handlers.
        If MASK.InitialPairs > 0 Then
            FiveInitials()
        Else
            MainExperiment(MASK.Response)
        End If
    End Sub
    ''' <summary>
    ''' Same steps as ResponseButton1_Click, for interval 3.
    ''' </summary>
    Private Sub ResponseButton3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ResponseButton3.Click
        ' Stores response 3. The feedback and the choice of the next step are the same as in
        ' ResponseButton1_Click.
        MASK.Response = 3
        Dim i As Integer
        Dim GUIDelay As Integer

        Dim DalroLixObject As New DalroLix

        ResponseButton1.Enabled = False
        ResponseButton2.Enabled = False
        ResponseButton3.Enabled = False

        MASK.InitialPairs = MASK.InitialPairs - 1

        GUIDelay = 50

        ' Lime flashes only when interval 3 held the signal; otherwise the flashes are red.
        If MASK.SignalInterval = 3 Then
            For i = 1 To 3
                DalroLixObject.pause(GUIDelay)
                ResponseButton3.BackColor = Color.Lime
                ResponseButton3.Refresh()
                DalroLixObject.pause(GUIDelay)
                ResponseButton3.BackColor = Color.LightGray
                ResponseButton3.Refresh()
            Next
        Else
            For i = 1 To 3
                DalroLixObject.pause(GUIDelay)
                ResponseButton3.BackColor = Color.Red
                ResponseButton3.Refresh()
                DalroLixObject.pause(GUIDelay)
                ResponseButton3.BackColor = Color.LightGray
                ResponseButton3.Refresh()
            Next
        End If
        ' A further paint after the flashes, when the button is already gray.
        ResponseButton3.Refresh()

        DalroLixObject.pause(100)

        System.Windows.Forms.Application.DoEvents()

        ' From here on the steps match the other two handlers exactly.
        If MASK.InitialPairs > 0 Then
            FiveInitials()
        Else
            MainExperiment(MASK.Response)
        End If
    End Sub

    ''' <summary>
    ''' Scores the response to the trial just played and moves the level one step along the up-down
    ''' staircase. It then either plays the next trial at the new level or, once
    ''' MASK.TotalNofTurnpoints turnpoints are recorded, hides this window and hands the turnpoints
    ''' to ResponseBox. The next trial is played synchronously, so this call returns only after that
    ''' stimulus has finished and the buttons are enabled again.
    ''' </summary>
    Public Sub MainExperiment(ByVal Response As Integer)
        Dim InitialDeviation As Integer
        InitialDeviation = 2 * (MASK.SoundCardResolution / 8)

        ' StrikeRate is an Integer, so 4 / StrikeRate below evaluates to 4.0 or 2.0 and is
        ' compared with TurnpointNumber.
        Dim StrikeRate As Integer
        ' Needed for the pause when a level reaches the upper limit.
        Dim DalroLixObject As New DalroLix

        Dim SignalGenerationObject As New SignalGeneration
        'Condition for restarting TurnpointNumber counter
        '------------------------------------------------
        If MASK.Procedure = "2d1u" Then MASK.MaxNumOfCorrectAnswers = 2
        If MASK.Procedure = "3d1u" Then MASK.MaxNumOfCorrectAnswers = 3

        ' StrikeRate only changes how many turnpoints use the large step. A total of 12 keeps the
        ' large step through count 4; any other total keeps it through count 2.
        If MASK.TotalNofTurnpoints = 12 Then
            StrikeRate = 1
        Else
            StrikeRate = 2
        End If

        Dim deviation2 As Double
        ' Step size in dB. TurnpointNumber counts the turnpoints already recorded, before this
        ' response is scored. With 12 turnpoints the step is 4 while the count is 0 to 4 and 2
        ' from 5 on. With any other total the limit is 4 / 2 = 2, so the step is 4 for counts 0 to
        ' 2 and 2 from 3 on.
        If MASK.TurnpointNumber <= 4 / StrikeRate Then
            deviation2 = 4
        Else
            deviation2 = 2
        End If

        ' Scoring and level changes happen only while turnpoints are still needed. The second test
        ' further down chooses between the next trial and the final result.
        If MASK.TurnpointNumber < MASK.TotalNofTurnpoints Then
            ' Down always means harder for the listener. With MaskingTypeComboBox index 0 the
            ' signal level is varied and drops; otherwise the noise level is varied and rises. Up
            ' is the mirror image, so a change to a step rule has to be made in both halves.
            If Response = MASK.SignalInterval Then
                ' Trace with 2d1u, index 0, SignalLevel 40, step 4 and Direction down. A correct
                ' answer gives count 1 and no level change. A second correct answer gives count 2,
                ' level 36 and count 0. A miss then finds PreviousAnswer Correct and count 0,
                ' stores turnpoint 1 = 36, sets Direction up and raises the level to 40.
                MASK.Answer = "Correct"
                MASK.NumberOfCOrrectAnswers = MASK.NumberOfCOrrectAnswers + 1
                ' The level steps down only when the run of correct answers reaches the required
                ' count; shorter runs just accumulate in NumberOfCOrrectAnswers.
                If MASK.NumberOfCOrrectAnswers = MASK.MaxNumOfCorrectAnswers Then
                    ' Completing a run while the track was going up is a reversal, so the level is
                    ' stored as a turnpoint before it is lowered.
                    If MASK.Direction = "up" Then
                        MASK.TurnpointNumber = MASK.TurnpointNumber + 1
                        Trial.GapGreenSlider()
                        If Trial.MaskingTypeComboBox.SelectedIndex = 0 Then
                            ' Turnpoints is filled from index 1, because the counter is raised
                            ' before the store. The stored value is the level of the trial just
                            ' answered, taken before this call changes it.
                            MASK.Turnpoints(MASK.TurnpointNumber) = MASK.SignalLevel
                        Else
                            MASK.Turnpoints(MASK.TurnpointNumber) = MASK.NoiseLevel
                        End If
                        ' Debug.WriteLine is compiled only into builds with DEBUG defined. The
                        ' value is rounded to two decimals only for the log line; the stored
                        ' turnpoint keeps full precision.
                        Debug.WriteLine("Turnpoint no. " & Convert.ToString(MASK.TurnpointNumber) & " = " & Convert.ToString(Math.Round(MASK.Turnpoints(MASK.TurnpointNumber), 2)) & " dB")
                        ' After a recorded reversal the track goes down again, and a new run
                        ' starts from zero.
                        MASK.Direction = "down"
                        MASK.NumberOfCOrrectAnswers = 0
                        ' Continuing the trace while going up: after the miss at 40, two correct
                        ' answers store turnpoint 2 = 40 and lower the level to 36, still by 4
                        ' because TurnpointNumber was 1 when the step was chosen.
                        If Trial.MaskingTypeComboBox.SelectedIndex = 0 Then
                            MASK.SignalLevel = MASK.SignalLevel - deviation2
                        Else
                            MASK.NoiseLevel = MASK.NoiseLevel + deviation2
                        End If
                    Else
                        ' A completed run while already going down lowers the level without
                        ' recording a turnpoint.
                        If Trial.MaskingTypeComboBox.SelectedIndex = 0 Then
                            ' No turnpoint is stored here. The direction is already down, so a
                            ' completed run only moves the level one step.
                            MASK.SignalLevel = MASK.SignalLevel - deviation2
                        Else
                            MASK.NoiseLevel = MASK.NoiseLevel + deviation2
                        End If
                        MASK.NumberOfCOrrectAnswers = 0
                        MASK.Direction = "down"
                    End If
                End If
            End If

            ' Any incorrect answer sends the track up one step. A turnpoint is recorded only when
            ' the answer before was correct. A miss right after the start, where PreviousAnswer is
            ' preset to Incorrect, or a miss after another miss never counts as a reversal.
            If Response <> MASK.SignalInterval Then
                MASK.Answer = "Incorrect"
                If MASK.PreviousAnswer = "Correct" Then
                    ' A count of 0 after a correct answer means that answer completed a run and
                    ' already stepped the level down, so this miss reverses the direction.
                    If MASK.NumberOfCOrrectAnswers = 0 Then
                        ' In the trace above this is turnpoint 1, stored as 36 before the level
                        ' goes back up.
                        MASK.TurnpointNumber = MASK.TurnpointNumber + 1
                        Trial.GapGreenSlider()
                        If Trial.MaskingTypeComboBox.SelectedIndex = 0 Then
                            MASK.Turnpoints(MASK.TurnpointNumber) = MASK.SignalLevel
                        Else
                            MASK.Turnpoints(MASK.TurnpointNumber) = MASK.NoiseLevel
                        End If
                        Debug.WriteLine("Turnpoint no. " & Convert.ToString(MASK.TurnpointNumber) & " = " & Convert.ToString(Math.Round(MASK.Turnpoints(MASK.TurnpointNumber), 2)) & " dB")
                    Else
                        ' A partial run broken by a miss counts as a reversal only if the track
                        ' was going down. The count is cleared either way, so
                        ' NumberOfCOrrectAnswers is always 0 after an incorrect answer.
                        If MASK.Direction = "down" Then
                            ' With 3d1u going down, one correct answer followed by a miss stores a
                            ' turnpoint at the current level, because the count is 1 and the
                            ' direction is down.
                            MASK.TurnpointNumber = MASK.TurnpointNumber + 1
                            Trial.GapGreenSlider()
                            If Trial.MaskingTypeComboBox.SelectedIndex = 0 Then
                                MASK.Turnpoints(MASK.TurnpointNumber) = MASK.SignalLevel
                            Else
                                MASK.Turnpoints(MASK.TurnpointNumber) = MASK.NoiseLevel
                            End If
                            Debug.WriteLine("Turnpoint no. " & Convert.ToString(MASK.TurnpointNumber) & " = " & Convert.ToString(Math.Round(MASK.Turnpoints(MASK.TurnpointNumber), 2)) & " dB")
                            MASK.NumberOfCOrrectAnswers = 0
                        End If
                        ' Going up, a partial run broken by a miss records nothing. With 2d1u, one
                        ' correct answer followed by a miss leaves TurnpointNumber unchanged and
                        ' raises the level again.
                        MASK.NumberOfCOrrectAnswers = 0
                    End If
                End If
                ' Every miss leaves the track going up, whether or not a turnpoint was recorded.
                MASK.Direction = "up"
                If Trial.MaskingTypeComboBox.SelectedIndex = 0 Then
                    ' In signal mode a miss raises the sine. In noise mode it lowers the masker by
                    ' the same step, for example 60 - 4 = 56.
                    MASK.SignalLevel = MASK.SignalLevel + deviation2
                Else
                    MASK.NoiseLevel = MASK.NoiseLevel - deviation2
                End If
            End If

            ' Must come after both branches above, because the incorrect branch reads the value
            ' left by the previous call.
            MASK.PreviousAnswer = MASK.Answer

            ' Pumps messages between scoring and the limit checks. The response buttons are
            ' disabled at this point, so clicks on them do nothing.
            System.Windows.Forms.Application.DoEvents()

            ' A level at or above the upper limit is set 0.5 below it, so the next step starts
            ' inside the allowed range. A limit of 90 gives 89.5. This runs before the lower-limit
            ' check.
            If Trial.MaskingTypeComboBox.SelectedIndex = 0 Then
                If MASK.SignalLevel >= MASK.MaxLevelForSine Then
                    Me.Refresh()
                    ' The pause runs before the clamp, and the window is refreshed on both sides
                    ' of it.
                    DalroLixObject.pause(500)
                    OvermodulationButton.Visible = False
                    Me.Refresh()
                    MASK.SignalLevel = MASK.MaxLevelForSine - 0.5
                End If
            Else
                ' The same clamp in noise mode: a MaxLevelForNoise of 80 resets NoiseLevel to
                ' 79.5.
                If MASK.NoiseLevel >= MASK.MaxLevelForNoise Then
                    Me.Refresh()
                    DalroLixObject.pause(500)
                    OvermodulationButton.Visible = False
                    Me.Refresh()
                    MASK.NoiseLevel = MASK.MaxLevelForNoise - 0.5
                End If
            End If
            If Trial.MaskingTypeComboBox.SelectedIndex = 0 Then
                ' Below the lower limit the level is raised 2 above it and a warning box appears.
                ' The box is modal, so the next trial starts only after it is closed.
                If (MASK.SignalLevel < MASK.MinLevelForSine_TRUE) Then
                    ' With MinLevelForSine_TRUE at 10, a SignalLevel of 8 becomes 12.
                    MASK.SignalLevel = MASK.MinLevelForSine_TRUE + 2 'setting ability to avoid ZERO-SOUND-EXECUTION
                    ' MsgBox without a button argument shows only OK. The level has already been
                    ' reset by the time the box appears.
                    MsgBox("Warning: desired signal level is below the least-significant bit." + vbCrLf + "To achieve lower levels repeat the calibration procedure" + vbCrLf + "and reduce the output voltage of your sound card.", , "MASKING")
                End If
            Else
                ' The noise floor sits 12 above MinLevelForSine_TRUE, and a noise level below it
                ' is reset 2 above that floor. With a minimum of 10 the floor is 22 and the reset
                ' value is 24.
                If (MASK.NoiseLevel < MASK.MinLevelForSine_TRUE + 12) Then
                    MASK.NoiseLevel = MASK.MinLevelForSine_TRUE + 12 + 2 'setting ability to avoid ZERO-SOUND-EXECUTION
                    MsgBox("Warning: desired noise level is below the least-significant bit." + vbCrLf + "To achieve lower levels repeat the calibration procedure" + vbCrLf + "and reduce the output voltage of your sound card.", , "MASKING")
                End If
            End If
        End If

        ' If the block above recorded the last required turnpoint, the measurement ends in this
        ' same call and no further trial is played.
        If MASK.TurnpointNumber < MASK.TotalNofTurnpoints Then
            Console.WriteLine("MASK.TurnpointNumber   " & MASK.TurnpointNumber)

            ' A new interval is drawn before the stimulus is built, because Przypadki_3AFC places
            ' the sine according to it.
            MASK.SignalInterval = Int(3 * Rnd() + 1)

            'AND NOW we are calling the procedure selected by the user 
            'to renerate proper signal for the current masking iteration:
            Przypadki_3AFC()
            ' The stimulus for the new interval is built just above, at the level this call has
            ' set. The peak is then checked as in FiveInitials, before any file is written.
            If DalroLix.FindMax(MASK.FinalSignals_FINAL) > 1 Then
                MsgBox("Levels are too high")
                ' After StopButton_Click returns, the Else is skipped and MainExperiment ends. The
                ' answer handler that called it then returns without a new trial.
                StopButton.PerformClick()
            Else


                ' As in FiveInitials, the previous buffer and device are disposed before the new
                ' file is written.
                ReleaseSound()
                Dim NoiseGenerationObject As New NoiseGeneration
                Dim WaveFileName As String

                If MASK.SoundCardResolution = 16 Then
                    If MASK.Ear.ToUpper = "L" Then NoiseGenerationObject.SaveSignalToWaveFile(MASK.FinalSignals_FINAL, MASK.ZEROS_FINAL, "#.wav", MASK.SamplingRate, "B")
                    If MASK.Ear.ToUpper = "R" Then NoiseGenerationObject.SaveSignalToWaveFile(MASK.ZEROS_FINAL, MASK.FinalSignals_FINAL, "#.wav", MASK.SamplingRate, "B")
                End If
                If MASK.SoundCardResolution = 24 Then
                    If MASK.Ear.ToUpper = "L" Then NoiseGenerationObject.SaveSignalTo24BIT_WaveFile(MASK.FinalSignals_FINAL, MASK.ZEROS_FINAL, "#.wav", MASK.SamplingRate)
                    If MASK.Ear.ToUpper = "R" Then NoiseGenerationObject.SaveSignalTo24BIT_WaveFile(MASK.ZEROS_FINAL, MASK.FinalSignals_FINAL, "#.wav", MASK.SamplingRate)
                End If

                WaveFileName = "#.wav"

                System.Windows.Forms.Application.DoEvents()

                ' From here to the end of playback the steps repeat FiveInitials: a new device, a
                ' software buffer with global focus, and start position 10.
                If MASK.SoundCardResolution = 16 Then
                    'Creating a new DirectSound Device and setting its CooperativeLevel :
                    SoundDevice = New Microsoft.DirectX.DirectSound.Device
                    SoundDevice.SetCooperativeLevel(Me.Handle, Microsoft.DirectX.DirectSound.CooperativeLevel.Priority)

                    'Here we're describing the SecondaryBuffer that will be used to play sound
                    Dim BufferDescription As New Microsoft.DirectX.DirectSound.BufferDescription
                    BufferDescription.ControlPositionNotify = True
                    BufferDescription.ControlVolume = True
                    BufferDescription.CanGetCurrentPosition = True
                    BufferDescription.StaticBuffer = True
                    BufferDescription.LocateInSoftware = True
                    BufferDescription.StickyFocus = True
                    BufferDescription.GlobalFocus = True
                    BufferDescription.ControlPan = True

                    'Creating the SecondaryBuffer and set its start-position :
                    SignalBuffer = New Microsoft.DirectX.DirectSound.SecondaryBuffer(WaveFileName, BufferDescription, SoundDevice)
                    System.IO.Directory.SetCurrentDirectory(MASK.ApplicationRootDirectory)
                    SignalBuffer.SetCurrentPosition(10)
                End If

                If MASK.SoundCardResolution = 24 Then
                    System.IO.Directory.SetCurrentDirectory(MASK.ApplicationRootDirectory)
                    ' An extra paint that only the 24-bit path makes, before the device is
                    ' created.
                    Me.Refresh()

                    'Creating a new DirectSound Device and setting its CooperativeLevel :
                    SoundDevice = New Microsoft.DirectX.DirectSound.Device
                    SoundDevice.SetCooperativeLevel(Me.Handle, Microsoft.DirectX.DirectSound.CooperativeLevel.Priority)

                    'Here we're describing the SecondaryBuffer that will be used to play sound
                    Dim BufferDescription As New Microsoft.DirectX.DirectSound.BufferDescription
                    BufferDescription.ControlPositionNotify = True
                    BufferDescription.ControlVolume = True
                    BufferDescription.CanGetCurrentPosition = True
                    BufferDescription.LocateInSoftware = False
                    BufferDescription.StaticBuffer = True

                    'Creating the SecondaryBuffer and set its start-position :
                    SignalBuffer = New Microsoft.DirectX.DirectSound.SecondaryBuffer(WaveFileName, BufferDescription, SoundDevice)
                    SignalBuffer.SetCurrentPosition(10)

                    Dim Volume As Integer
                    Volume = 0
                    SignalBuffer.Volume = Volume
                End If

                ' The same lock-out as in FiveInitials: Stop and keyboard mode cannot be used
                ' while the stimulus plays.
                StopButton.Enabled = False
                KeyboardButton.Enabled = False
                KeyboardButton.Refresh()
                MASK.KeyBoardActive = False

                ' Dispatches queued input while Stop, KeyboardButton and the response buttons are
                ' disabled. The response buttons have been disabled since the answer handler that
                ' called this method.
                System.Windows.Forms.Application.DoEvents()
                ' Set again after the buffer is loaded, so the next trial's file is written in
                ' ApplicationRootDirectory.
                System.IO.Directory.SetCurrentDirectory(MASK.ApplicationRootDirectory)

                MASK.Response = 0

                ' This playback and highlighting block is a copy of the one in FiveInitials. Any
                ' change to timing, buffer setup or button handling has to be made in both.
                If MASK.SignalInterval = 1 Then

                    If Not SignalBuffer Is Nothing Then SignalBuffer.Play(0, 0)
                    While SignalBuffer.Status.Playing
                        Me.SelectNextControl(StopButton, True, True, True, True)
                        Dim Position As Integer
                        If MASK.SoundCardResolution = 16 Then
                            Position = SignalBuffer.WritePosition
                        Else
                            Position = SignalBuffer.PlayPosition
                        End If
                        ' A 24-bit example: with SignalIntervalDuration 350 at 44100 Hz, the first
                        ' band ends at 264600 * (0.35 - 0.05) = 79380 bytes of play cursor.
                        While (Position < (CInt(2 * MASK.SoundCardResolution / 8) * MASK.SamplingRate) * (MASK.SignalIntervalDuration / 1000 - 0.05) And Position > 0)
                            If MASK.SoundCardResolution = 16 Then
                                Position = SignalBuffer.WritePosition
                            Else
                                Position = SignalBuffer.PlayPosition
                            End If
                            ResponseButton1.BackColor = Color.Blue
                            ResponseButton1.Refresh()
                            ResponseButton2.Visible = True
                            ResponseButton2.BackColor = Color.LightGray
                            ResponseButton2.Refresh()
                            ResponseButton3.BackColor = Color.LightGray
                            ResponseButton3.Refresh()
                        End While
                        While (Position >= (CInt(2 * MASK.SoundCardResolution / 8) * MASK.SamplingRate) * (MASK.SignalIntervalDuration / 1000 - 0.05) And Position < (CInt(2 * MASK.SoundCardResolution / 8) * MASK.SamplingRate) * ((MASK.isi + MASK.SignalIntervalDuration) / 1000 - 0.05))
                            If MASK.SoundCardResolution = 16 Then
                                Position = SignalBuffer.WritePosition
                            Else
                                Position = SignalBuffer.PlayPosition
                            End If
                            ResponseButton1.BackColor = Color.LightGray
                            ResponseButton1.Refresh()
                            ResponseButton2.Visible = True
                            ResponseButton2.BackColor = Color.LightGray
                            ResponseButton2.Refresh()
                            ResponseButton3.BackColor = Color.LightGray
                            ResponseButton3.Refresh()
                        End While
                        While (Position >= (CInt(2 * MASK.SoundCardResolution / 8) * MASK.SamplingRate) * ((MASK.isi + MASK.SignalIntervalDuration) / 1000 - 0.05) And Position < (CInt(2 * MASK.SoundCardResolution / 8) * MASK.SamplingRate) * ((MASK.isi + MASK.SignalIntervalDuration + MASK.NonSignalIntervalDuration) / 1000 - 0.05))
                            If MASK.SoundCardResolution = 16 Then
                                Position = SignalBuffer.WritePosition
                            Else
                                Position = SignalBuffer.PlayPosition
                            End If
                            ResponseButton1.BackColor = Color.LightGray
                            ResponseButton1.Refresh()
                            ResponseButton2.Visible = True
                            ResponseButton2.BackColor = Color.Blue
                            ResponseButton2.Refresh()
                            ResponseButton3.BackColor = Color.LightGray
                            ResponseButton3.Refresh()
                        End While
                        ' Second gap, all gray. Its edges match the interval-1 loops in
                        ' FiveInitials exactly.
                        While (Position > (CInt(2 * MASK.SoundCardResolution / 8) * MASK.SamplingRate) * ((MASK.isi + MASK.NonSignalIntervalDuration + MASK.SignalIntervalDuration) / 1000 - 0.05) And Position < (CInt(2 * MASK.SoundCardResolution / 8) * MASK.SamplingRate) * ((2 * MASK.isi + MASK.NonSignalIntervalDuration + MASK.SignalIntervalDuration) / 1000 - 0.05))
                            If MASK.SoundCardResolution = 16 Then
                                Position = SignalBuffer.WritePosition
                            Else
                                Position = SignalBuffer.PlayPosition
                            End If
                            ResponseButton1.BackColor = Color.LightGray
                            ResponseButton1.Refresh()
                            ResponseButton2.Visible = True
                            ResponseButton2.BackColor = Color.LightGray
                            ResponseButton2.Refresh()
                            ResponseButton3.BackColor = Color.LightGray
                            ResponseButton3.Refresh()
                        End While
                        While (Position > (CInt(2 * MASK.SoundCardResolution / 8) * MASK.SamplingRate) * ((2 * MASK.isi + MASK.SignalIntervalDuration + MASK.NonSignalIntervalDuration) / 1000 - 0.05) And Position < (CInt(2 * MASK.SoundCardResolution / 8) * MASK.SamplingRate) * ((2 * MASK.isi + 2 * MASK.NonSignalIntervalDuration + MASK.SignalIntervalDuration) / 1000 - 0.05))
                            If MASK.SoundCardResolution = 16 Then
                                Position = SignalBuffer.WritePosition
                            Else
                                Position = SignalBuffer.PlayPosition
                            End If
                            ResponseButton1.BackColor = Color.LightGray
                            ResponseButton1.Refresh()
                            ResponseButton2.Visible = True
                            ResponseButton2.BackColor = Color.LightGray
                            ResponseButton2.Refresh()
                            ResponseButton3.BackColor = Color.Blue
                            ResponseButton3.Refresh()
                        End While
                        While (Position < SignalBuffer.Caps.BufferBytes) And (Position <> 0)
                            If MASK.SoundCardResolution = 16 Then
                                Position = SignalBuffer.WritePosition
                            Else
                                Position = SignalBuffer.PlayPosition
                            End If
                        End While
                        SignalBuffer.Stop()
                    End While
                End If

                If MASK.SignalInterval = 2 Then
                    If Not SignalBuffer Is Nothing Then SignalBuffer.Play(0, 0)
                    While SignalBuffer.Status.Playing
                        Me.SelectNextControl(StopButton, True, True, True, True)
                        Dim Position As Integer
                        If MASK.SoundCardResolution = 16 Then
                            Position = SignalBuffer.WritePosition
                        Else
                            Position = SignalBuffer.PlayPosition
                        End If
                        ' With the signal in interval 2, the first band uses
                        ' NonSignalIntervalDuration, as in FiveInitials.
                        While (Position < (CInt(2 * MASK.SoundCardResolution / 8) * MASK.SamplingRate) * (MASK.NonSignalIntervalDuration / 1000 - 0.05) And Position > 0)
                            If MASK.SoundCardResolution = 16 Then
                                Position = SignalBuffer.WritePosition
                            Else
                                Position = SignalBuffer.PlayPosition
                            End If
                            ResponseButton1.BackColor = Color.Blue
                            ResponseButton1.Refresh()
                            ResponseButton2.Visible = True
                            ResponseButton2.BackColor = Color.LightGray
                            ResponseButton2.Refresh()
                            ResponseButton3.BackColor = Color.LightGray
                            ResponseButton3.Refresh()
                        End While
                        While (Position >= (CInt(2 * MASK.SoundCardResolution / 8) * MASK.SamplingRate) * (MASK.NonSignalIntervalDuration / 1000 - 0.05) And Position < (CInt(2 * MASK.SoundCardResolution / 8) * MASK.SamplingRate) * ((MASK.isi + MASK.NonSignalIntervalDuration) / 1000 - 0.05))
                            If MASK.SoundCardResolution = 16 Then
                                Position = SignalBuffer.WritePosition
                            Else
                                Position = SignalBuffer.PlayPosition
                            End If
                            ResponseButton1.BackColor = Color.LightGray
                            ResponseButton1.Refresh()
                            ResponseButton2.Visible = True
                            ResponseButton2.BackColor = Color.LightGray
                            ResponseButton2.Refresh()
                            ResponseButton3.BackColor = Color.LightGray
                            ResponseButton3.Refresh()
                        End While
                        ' Button 2 is blue over the signal interval here. A 350 ms signal after a
                        ' 300 ms masker and isi 500 is lit from 0.75 s to 1.10 s, each edge
                        ' already less 50 ms.
                        While (Position >= (CInt(2 * MASK.SoundCardResolution / 8) * MASK.SamplingRate) * ((MASK.isi + MASK.NonSignalIntervalDuration) / 1000 - 0.05) And Position < (CInt(2 * MASK.SoundCardResolution / 8) * MASK.SamplingRate) * ((MASK.isi + MASK.SignalIntervalDuration + MASK.NonSignalIntervalDuration) / 1000 - 0.05))
                            If MASK.SoundCardResolution = 16 Then
                                Position = SignalBuffer.WritePosition
                            Else
                                Position = SignalBuffer.PlayPosition
                            End If
                            ResponseButton1.BackColor = Color.LightGray
                            ResponseButton1.Refresh()
                            ResponseButton2.Visible = True
                            ResponseButton2.BackColor = Color.Blue
                            ResponseButton2.Refresh()
                            ResponseButton3.BackColor = Color.LightGray
                            ResponseButton3.Refresh()
                        End While
                        While (Position > (CInt(2 * MASK.SoundCardResolution / 8) * MASK.SamplingRate) * ((MASK.isi + MASK.SignalIntervalDuration + MASK.NonSignalIntervalDuration) / 1000 - 0.05) And Position < (CInt(2 * MASK.SoundCardResolution / 8) * MASK.SamplingRate) * ((2 * MASK.isi + MASK.NonSignalIntervalDuration + MASK.SignalIntervalDuration) / 1000 - 0.05))
                            If MASK.SoundCardResolution = 16 Then
                                Position = SignalBuffer.WritePosition
                            Else
                                Position = SignalBuffer.PlayPosition
                            End If
                            ResponseButton1.BackColor = Color.LightGray
                            ResponseButton1.Refresh()
                            ResponseButton2.Visible = True
                            ResponseButton2.BackColor = Color.LightGray
                            ResponseButton2.Refresh()
                            ResponseButton3.BackColor = Color.LightGray
                            ResponseButton3.Refresh()
                        End While
                        While (Position > (CInt(2 * MASK.SoundCardResolution / 8) * MASK.SamplingRate) * ((2 * MASK.isi + MASK.SignalIntervalDuration + MASK.NonSignalIntervalDuration) / 1000 - 0.05) And Position < (CInt(2 * MASK.SoundCardResolution / 8) * MASK.SamplingRate) * ((2 * MASK.isi + 2 * MASK.NonSignalIntervalDuration + MASK.SignalIntervalDuration) / 1000 - 0.05))
                            If MASK.SoundCardResolution = 16 Then
                                Position = SignalBuffer.WritePosition
                            Else
                                Position = SignalBuffer.PlayPosition
                            End If
                            ResponseButton1.BackColor = Color.LightGray
                            ResponseButton1.Refresh()
                            ResponseButton2.Visible = True
                            ResponseButton2.BackColor = Color.LightGray
                            ResponseButton2.Refresh()
                            ResponseButton3.BackColor = Color.Blue
                            ResponseButton3.Refresh()
                        End While
                        ' Waits out the rest of the buffer after the last band, as in the other
                        ' layouts.
                        While (Position < SignalBuffer.Caps.BufferBytes) And (Position <> 0)
                            If MASK.SoundCardResolution = 16 Then
                                Position = SignalBuffer.WritePosition
                            Else
                                Position = SignalBuffer.PlayPosition
                            End If
                        End While
                        SignalBuffer.Stop()
                    End While
                End If

                If MASK.SignalInterval = 3 Then
                    If Not SignalBuffer Is Nothing Then SignalBuffer.Play(0, 0)
                    While SignalBuffer.Status.Playing
                        Me.SelectNextControl(StopButton, True, True, True, True)
                        Dim Position As Integer
                        If MASK.SoundCardResolution = 16 Then
                            Position = SignalBuffer.WritePosition
                        Else
                            Position = SignalBuffer.PlayPosition
                        End If
                        ' The interval-3 layout, with two masker-only intervals first.
                        While (Position < (CInt(2 * MASK.SoundCardResolution / 8) * MASK.SamplingRate) * (MASK.NonSignalIntervalDuration / 1000 - 0.05) And Position > 0)
                            If MASK.SoundCardResolution = 16 Then
                                Position = SignalBuffer.WritePosition
                            Else
                                Position = SignalBuffer.PlayPosition
                            End If
                            ResponseButton1.BackColor = Color.Blue
                            ResponseButton1.Refresh()
                            ResponseButton2.Visible = True
                            ResponseButton2.BackColor = Color.LightGray
                            ResponseButton2.Refresh()
                            ResponseButton3.BackColor = Color.LightGray
                            ResponseButton3.Refresh()
                        End While
                        While (Position >= (CInt(2 * MASK.SoundCardResolution / 8) * MASK.SamplingRate) * (MASK.NonSignalIntervalDuration / 1000 - 0.05) And Position < (CInt(2 * MASK.SoundCardResolution / 8) * MASK.SamplingRate) * ((MASK.isi + MASK.NonSignalIntervalDuration) / 1000 - 0.05))
                            If MASK.SoundCardResolution = 16 Then
                                Position = SignalBuffer.WritePosition
                            Else
                                Position = SignalBuffer.PlayPosition
                            End If
                            ResponseButton1.BackColor = Color.LightGray
                            ResponseButton1.Refresh()
                            ResponseButton2.Visible = True
                            ResponseButton2.BackColor = Color.LightGray
                            ResponseButton2.Refresh()
                            ResponseButton3.BackColor = Color.LightGray
                            ResponseButton3.Refresh()
                        End While
                        While (Position >= (CInt(2 * MASK.SoundCardResolution / 8) * MASK.SamplingRate) * ((MASK.isi + MASK.NonSignalIntervalDuration) / 1000 - 0.05) And Position < (CInt(2 * MASK.SoundCardResolution / 8) * MASK.SamplingRate) * ((MASK.isi + 2 * MASK.NonSignalIntervalDuration) / 1000 - 0.05))
                            If MASK.SoundCardResolution = 16 Then
                                Position = SignalBuffer.WritePosition
                            Else
                                Position = SignalBuffer.PlayPosition
                            End If
                            ResponseButton1.BackColor = Color.LightGray
                            ResponseButton1.Refresh()
                            ResponseButton2.Visible = True
                            ResponseButton2.BackColor = Color.Blue
                            ResponseButton2.Refresh()
                            ResponseButton3.BackColor = Color.LightGray
                            ResponseButton3.Refresh()
                        End While
                        While (Position > (CInt(2 * MASK.SoundCardResolution / 8) * MASK.SamplingRate) * ((MASK.isi + 2 * MASK.NonSignalIntervalDuration) / 1000 - 0.05) And Position < (CInt(2 * MASK.SoundCardResolution / 8) * MASK.SamplingRate) * ((2 * MASK.isi + 2 * MASK.NonSignalIntervalDuration) / 1000 - 0.05))
                            If MASK.SoundCardResolution = 16 Then
                                Position = SignalBuffer.WritePosition
                            Else
                                Position = SignalBuffer.PlayPosition
                            End If
                            ResponseButton1.BackColor = Color.LightGray
                            ResponseButton1.Refresh()
                            ResponseButton2.Visible = True
                            ResponseButton2.BackColor = Color.LightGray
                            ResponseButton2.Refresh()
                            ResponseButton3.BackColor = Color.LightGray
                            ResponseButton3.Refresh()
                        End While
                        ' The third band starts at 2 * (isi + NonSignalIntervalDuration) less 50
                        ' ms and lasts SignalIntervalDuration more.
                        While (Position > (CInt(2 * MASK.SoundCardResolution / 8) * MASK.SamplingRate) * (2 * (MASK.isi + MASK.NonSignalIntervalDuration) / 1000 - 0.05) And Position < (CInt(2 * MASK.SoundCardResolution / 8) * MASK.SamplingRate) * ((2 * MASK.isi + 2 * MASK.NonSignalIntervalDuration + MASK.SignalIntervalDuration) / 1000 - 0.05))
                            If MASK.SoundCardResolution = 16 Then
                                Position = SignalBuffer.WritePosition
                            Else
                                Position = SignalBuffer.PlayPosition
                            End If
                            ResponseButton1.BackColor = Color.LightGray
                            ResponseButton1.Refresh()
                            ResponseButton2.Visible = True
                            ResponseButton2.BackColor = Color.LightGray
                            ResponseButton2.Refresh()
                            ResponseButton3.BackColor = Color.Blue
                            ResponseButton3.Refresh()
                        End While
                        While (Position < SignalBuffer.Caps.BufferBytes) And (Position <> 0)
                            If MASK.SoundCardResolution = 16 Then
                                Position = SignalBuffer.WritePosition
                            Else
                                Position = SignalBuffer.PlayPosition
                            End If
                        End While
                        SignalBuffer.Stop()
                    End While
                End If

                SignalBuffer.Stop()

                ' Pumps queued input before Stop and keyboard input are enabled again, in the same
                ' order as FiveInitials.
                System.Windows.Forms.Application.DoEvents()

                StopButton.Enabled = True
                MASK.KeyBoardActive = True
                KeyboardButton.Enabled = True
                KeyboardButton.Refresh()

                'Disable All Response Buttons Unless Enabled :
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
                ' The buttons are disabled across the next pump, so mouse input that piled up
                ' during playback meets disabled buttons, as in FiveInitials.
                ResponseButton1.Enabled = False
                ResponseButton2.Enabled = False
                ResponseButton3.Enabled = False

                System.Windows.Forms.Application.DoEvents()

                'Enable Response Buttons
                MASK.KeyBoardActive = True
                ResponseButton1.Visible = True
                ResponseButton2.Visible = True
                ResponseButton3.Visible = True
                ' From here a click answers this trial and, through its handler, leads to the next
                ' call of MainExperiment.
                ResponseButton1.Enabled = True
                ResponseButton2.Enabled = True
                ResponseButton3.Enabled = True

                'Increase Trial Count
                MASK.TrialNumber = MASK.TrialNumber + 1

                ' A click already in the queue can be handled here, so the next response and trial
                ' run nested inside this call.
                System.Windows.Forms.Application.DoEvents()
                If KeyboardButtonPressed = True Then
                    KeyboardButton.Select()
                    KeyboardButton.Focus()
                    Flag = True
                    ' The same re-arm as in FiveInitials: with Flag set, KeyboardButton_Click can
                    ' only switch NumLock on, never keyboard mode off.
                    KeyboardButton.PerformClick()
                    Flag = False
                End If
            End If
        Else
            'Computing the average of the last 4 (or 6) tuprnpoints
            'and file saving will take care at this point
            '-------------------------------------------------------
            Me.Hide()
            ' The final calculation, save and display belong to the ResponseBox form, which
            ' receives the whole Turnpoints array. StopButton_Click does not run on this path, so
            ' Trial is not shown again from here.
            ResponseBox.FinalCalculation(MASK.Turnpoints)
            ' Called after FinalCalculation, in the same order that Button1_Click uses.
            ResponseBox.SaveResults()
            ResponseBox.DisplayFinalResult()
        End If
    End Sub

    ''' <summary>
    ''' Toggles keyboard mode from the actual NumLock state, not from KeyboardButtonPressed. With
    ''' NumLock off it turns NumLock on and enables keyboard mode. With NumLock on it turns both
    ''' off, unless Flag is set by the re-arm after a trial, in which case nothing changes.
    ''' </summary>
    Private Sub KeyboardButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles KeyboardButton.Click
        If My.Computer.Keyboard.NumLock = False Then
            Dim FilePath As String
            ' The same helper path as in Load and StopButton_Click.
            FilePath = MASK.TempDirectory & "\numlock.exe"
            ' Process.Start returns without waiting, so NumLock can change after this handler has
            ' finished.
            Using NumLockProcess As Process = Process.Start(FilePath, "on")
            End Using
            ' Green text marks keyboard mode as on; black text marks it as off.
            KeyboardButton.ForeColor = Color.Green
            ' Makes FiveInitials and MainExperiment give KeyboardButton the focus back after every
            ' trial.
            KeyboardButtonPressed = True
            ' Every trial end also sets KeyBoardActive True, whatever the keyboard mode. This
            ' handler only changes it between trials, because KeyboardButton is disabled during
            ' playback.
            MASK.KeyBoardActive = True
        Else
            If Flag = False Then
                Dim FilePath As String
                FilePath = MASK.TempDirectory & "\numlock.exe"
                Using NumLockProcess As Process = Process.Start(FilePath, "off")
                End Using

                KeyboardButton.ForeColor = Color.Black
                KeyboardButtonPressed = False
                ' Numpad keys are ignored until the next played trial sets KeyBoardActive True
                ' again.
                MASK.KeyBoardActive = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Handles numpad answers. Only KeyboardButton's KeyDown is wired, so it needs the focus, and
    ''' nothing happens while MASK.KeyBoardActive is False.
    ''' </summary>
    Private Sub KeyboardButton_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles KeyboardButton.KeyDown
        ' KeyBoardActive is False during playback, during the feedback for a key answer and after
        ' keyboard mode is switched off, so keys that arrive then are dropped.
        If MASK.KeyBoardActive = True Then
            ' Needed only for the feedback pauses.
            Dim DalroLixObject As New DalroLix
            Dim GUIDelay As Integer
            Dim i As Integer

            ' Keys.NumPad1 to NumPad3 are reported only with NumLock on. With it off the same keys
            ' arrive as navigation keys and match none of the cases below.
            If My.Computer.Keyboard.NumLock = False Then
                Dim FilePath As String
                FilePath = MASK.TempDirectory & "\numlock.exe"
                ' The KeyCode of this event is already fixed, so switching NumLock on here only
                ' affects later keystrokes.
                Using NumLockProcess As Process = Process.Start(FilePath, "on")
                End Using
            End If
            'Except simbols on numpad 
            If e.KeyCode = Keys.NumPad1 Then
                ' Cleared first so that further KeyDown events dispatched by the pauses or
                ' DoEvents below are ignored until the next trial sets it again.
                MASK.KeyBoardActive = False
                ' The three key tests are separate Ifs, but e.KeyCode does not change, so at most
                ' one block runs for each key. The Response value, the InitialPairs decrement, the
                ' feedback and the next step follow ResponseButton1_Click.
                MASK.Response = 1
                ResponseButton1.Enabled = False
                ResponseButton2.Enabled = False
                ResponseButton3.Enabled = False
                MASK.InitialPairs = MASK.InitialPairs - 1

                GUIDelay = 50
                If MASK.SignalInterval = 1 Then
                    For i = 1 To 3
                        DalroLixObject.pause(GUIDelay)
                        ResponseButton1.BackColor = Color.Lime
                        ResponseButton1.Refresh()
                        DalroLixObject.pause(GUIDelay)
                        ResponseButton1.BackColor = Color.LightGray
                        ResponseButton1.Refresh()
                    Next
                Else
                    For i = 1 To 3
                        DalroLixObject.pause(GUIDelay)
                        ResponseButton1.BackColor = Color.Red
                        ResponseButton1.Refresh()
                        DalroLixObject.pause(GUIDelay)
                        ResponseButton1.BackColor = Color.LightGray
                        ResponseButton1.Refresh()
                    Next
                End If
                DalroLixObject.pause(100)
                ' Keys queued during the feedback meet KeyBoardActive False and do nothing, and
                ' clicks on the response buttons meet disabled buttons.
                System.Windows.Forms.Application.DoEvents()
                ' If FiveInitials or MainExperiment plays a further trial, KeyBoardActive is True
                ' again when it returns. If the measurement has ended or Stop was triggered, it
                ' stays False.
                If MASK.InitialPairs > 0 Then
                    FiveInitials()
                Else
                    MainExperiment(MASK.Response)
                End If
            End If
            ' Same steps as NumPad1, for interval 2.
            If e.KeyCode = Keys.NumPad2 Then
                MASK.KeyBoardActive = False
                GUIDelay = 50
                ' Here InitialPairs is decremented before Response is set, the reverse of the
                ' NumPad1 block; nothing reads either value in between.
                MASK.InitialPairs = MASK.InitialPairs - 1
                MASK.Response = 2
                ResponseButton1.Enabled = False
                ResponseButton2.Enabled = False
                ResponseButton3.Enabled = False
                ' Lime flashes mark a correct answer to key 2 and red flashes a wrong one.
                If MASK.SignalInterval = 2 Then
                    For i = 1 To 3
                        DalroLixObject.pause(GUIDelay)
                        ResponseButton2.BackColor = Color.Lime
                        ResponseButton2.Refresh()
                        DalroLixObject.pause(GUIDelay)
                        ResponseButton2.BackColor = Color.LightGray
                        ResponseButton2.Refresh()
                    Next
                Else
                    For i = 1 To 3
                        DalroLixObject.pause(GUIDelay)
                        ResponseButton2.BackColor = Color.Red
                        ResponseButton2.Refresh()
                        DalroLixObject.pause(GUIDelay)
                        ResponseButton2.BackColor = Color.LightGray
                        ResponseButton2.Refresh()
                    Next
                End If
                DalroLixObject.pause(100)
                System.Windows.Forms.Application.DoEvents()
                ' The same test as in ResponseButton2_Click, on the value decremented above.
                If MASK.InitialPairs > 0 Then
                    FiveInitials()
                Else
                    MainExperiment(MASK.Response)
                End If
            End If
            ' Same steps as NumPad1, for interval 3.
            If e.KeyCode = Keys.NumPad3 Then
                MASK.KeyBoardActive = False
                GUIDelay = 50
                MASK.InitialPairs = MASK.InitialPairs - 1
                MASK.Response = 3
                ResponseButton1.Enabled = False
                ResponseButton2.Enabled = False
                ResponseButton3.Enabled = False
                ' Lime flashes mark a correct answer to key 3 and red flashes a wrong one.
                If MASK.SignalInterval = 3 Then
                    For i = 1 To 3
                        DalroLixObject.pause(GUIDelay)
                        ResponseButton3.BackColor = Color.Lime
                        ResponseButton3.Refresh()
                        DalroLixObject.pause(GUIDelay)
                        ResponseButton3.BackColor = Color.LightGray
                        ResponseButton3.Refresh()
                    Next
                Else
                    For i = 1 To 3
                        DalroLixObject.pause(GUIDelay)
                        ResponseButton3.BackColor = Color.Red
                        ResponseButton3.Refresh()
                        DalroLixObject.pause(GUIDelay)
                        ResponseButton3.BackColor = Color.LightGray
                        ResponseButton3.Refresh()
                    Next
                End If
                DalroLixObject.pause(100)
                System.Windows.Forms.Application.DoEvents()
                ' The same test as in ResponseButton3_Click, on the value decremented above.
                If MASK.InitialPairs > 0 Then
                    FiveInitials()
                Else
                    MainExperiment(MASK.Response)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes fixed levels into Turnpoints 5 to 12, over any recorded values. It then runs the
    ''' final calculation, save and display at once, without hiding this window or ending the
    ''' measurement.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Turnpoints 1 to 4 keep whatever the staircase has recorded, and FinalCalculation
        ' receives the whole array with these eight fixed values in place.
        MASK.Turnpoints(5) = 66
        MASK.Turnpoints(6) = 62
        MASK.Turnpoints(7) = 64
        MASK.Turnpoints(8) = 58
        MASK.Turnpoints(9) = 60
        MASK.Turnpoints(10) = 54
        MASK.Turnpoints(11) = 26
        MASK.Turnpoints(12) = 52
        ' Apart from Turnpoints, this handler changes no staircase field.
        ResponseBox.FinalCalculation(MASK.Turnpoints)
        ResponseBox.SaveResults()
        ResponseBox.DisplayFinalResult()
    End Sub

    ''' <summary>
    ''' Builds the mono stimulus for one trial into MASK.FinalSignals_FINAL: three intervals
    ''' separated by isi, each holding masker noise, with the sine added to the interval given by
    ''' MASK.SignalInterval. Durations are in milliseconds; ms / 1000 * SamplingRate gives a sample
    ''' count. It also sets SignalIntervalDuration and NonSignalIntervalDuration, which the
    ''' highlighting loops read. For a positive MaskerDuration exactly one branch below matches any
    ''' Asynchrony and SIMSignalDuration. A SignalInterval outside 1 to 3 leaves a full-length array
    ''' of silence.
    ''' </summary>
    Public Sub Przypadki_3AFC()

        ' Supplies the sine through CalculateSineSignal and the masker through
        ' NarrowBandNoiseAM(0, 0). Most masker placements below make their own NarrowBandNoiseAM
        ' call rather than reusing an earlier array.
        Dim SignalGenerationObject As New SignalGeneration
        Dim i As Integer

        ' Intervals without the signal last exactly one masker.
        MASK.NonSignalIntervalDuration = MASK.MaskerDuration

        ' Negative asynchrony: the sine starts at the interval onset and the masker starts
        ' |Asynchrony| ms later.
        If MASK.Asynchrony < 0 Then
            ' The three negative-asynchrony cases split on how the sine ends: before the masker
            ' starts, inside it, or after it. Each case sets SignalIntervalDuration before the
            ' array is sized.
            If MASK.SIMSignalDuration <= Math.Abs(MASK.Asynchrony) Then
                ' The sine ends before the masker starts, or just as it starts. The interval runs
                ' from sine onset to masker end, so Asynchrony -50 with a 300 ms masker gives 350
                ' ms.
                MASK.SignalIntervalDuration = Math.Abs(MASK.Asynchrony) + MASK.MaskerDuration

                Dim FinalSignal_3AFC() As Double
                ' This is an upper bound truncated by Int, so the array has one element more than
                ' the product. With a signal interval of 350, masker 300, isi 500 and 44100 Hz:
                ' (0.35 + 0.6 + 1.0) * 44100 = 85995, so indices run 0 to 85995. The array ends
                ' right after the third interval, so a generated array longer than its slot in the
                ' last interval runs past the end and throws.
                ReDim FinalSignal_3AFC(Int((MASK.SignalIntervalDuration / 1000 + 2 * MASK.MaskerDuration / 1000 + 2 * MASK.isi / 1000) * MASK.SamplingRate))
                Dim FinalSignal_3AFC_ZEROS() As Double
                ReDim FinalSignal_3AFC_ZEROS(Int((MASK.SignalIntervalDuration / 1000 + 2 * MASK.MaskerDuration / 1000 + 2 * MASK.isi / 1000) * MASK.SamplingRate))

                If MASK.SignalInterval = 1 Then
                    Dim CalculateSineSignal() As Double
                    CalculateSineSignal = SignalGenerationObject.CalculateSineSignal

                    ' Copy loops read source indices 1 to Length - 2 and add them at offset + i,
                    ' so overlapping sounds are summed rather than replaced.
                    For i = 1 To CalculateSineSignal.Length - 2
                        FinalSignal_3AFC(i) = FinalSignal_3AFC(i) + CalculateSineSignal(i)
                    Next

                    ' SignalStartPoint and MaskerStartPoint are set only in interval-1 branches,
                    ' and not in all of them. Other trials leave the values from an earlier trial
                    ' in place.
                    MASK.SignalStartPoint = 1

                    Dim SignalAndMaskerGEthrFromNarrowBandNoiseAM() As Double
                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)

                    ' Asynchrony -50 at 44100 Hz puts the masker at sample 2205.
                    MASK.MaskerStartPoint = Math.Abs(MASK.Asynchrony) / 1000 * MASK.SamplingRate
                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i + MASK.MaskerStartPoint) = FinalSignal_3AFC(i + MASK.MaskerStartPoint) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                    Next


                    ' A new masker for interval 2, placed after the signal interval and one gap.
                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)

                    Dim StartNoiseAM_IntervalNo_2 As Integer
                    ' The second interval starts after the signal interval plus one gap.
                    StartNoiseAM_IntervalNo_2 = (MASK.SignalIntervalDuration + MASK.isi) / 1000 * MASK.SamplingRate

                    ' With a 350 ms signal interval and isi 500 at 44100 Hz, the second masker
                    ' starts at 0.85 * 44100 = 37485.
                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i + StartNoiseAM_IntervalNo_2) = FinalSignal_3AFC(i + StartNoiseAM_IntervalNo_2) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                    Next

                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)
                    Dim StartNoiseAM_IntervalNo_3 As Integer
                    ' The third interval starts after the signal interval, one masker and two
                    ' gaps.
                    StartNoiseAM_IntervalNo_3 = (MASK.SignalIntervalDuration + MASK.MaskerDuration + 2 * MASK.isi) / 1000 * MASK.SamplingRate

                    ' In the same example, the third masker starts at 1.65 * 44100 = 72765.
                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i + StartNoiseAM_IntervalNo_3) = FinalSignal_3AFC(i + StartNoiseAM_IntervalNo_3) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                    Next
                End If

                ' The interval-2 layout: a masker-only first interval, then the sine with its
                ' delayed masker, then a masker-only third interval.
                If MASK.SignalInterval = 2 Then
                    Dim SignalAndMaskerGEthrFromNarrowBandNoiseAM() As Double
                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)

                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        ' The masker of interval 1 starts at sample 1 and is one masker long,
                        ' matching NonSignalIntervalDuration.
                        FinalSignal_3AFC(i) = FinalSignal_3AFC(i) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                    Next

                    Dim CalculateSineSignal() As Double
                    CalculateSineSignal = SignalGenerationObject.CalculateSineSignal
                    Dim startsignal As Integer
                    ' With the signal in interval 2, the first interval is one masker long, so the
                    ' second starts at MaskerDuration + isi. Assigning the Double to an Integer
                    ' rounds to nearest, halves to even, while the array size uses Int, which
                    ' truncates: 1543.6 becomes 1544 here but 1543 there.
                    startsignal = (MASK.MaskerDuration + MASK.isi) / 1000 * MASK.SamplingRate

                    For i = 1 To CalculateSineSignal.Length - 2
                        FinalSignal_3AFC(i + startsignal) = FinalSignal_3AFC(i + startsignal) + CalculateSineSignal(i)
                    Next

                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)
                    ' The masker in interval 2 starts |Asynchrony| ms after the sine.
                    startsignal = (MASK.MaskerDuration + MASK.isi + Math.Abs(MASK.Asynchrony)) / 1000 * MASK.SamplingRate
                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i + startsignal) = FinalSignal_3AFC(i + startsignal) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                    Next

                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)

                    ' The third masker comes after one masker, two gaps and the signal interval:
                    ' (300 + 1000 + 350) ms gives sample 72765, the same onset as in the
                    ' interval-1 layout.
                    startsignal = (MASK.MaskerDuration + 2 * MASK.isi + MASK.SignalIntervalDuration) / 1000 * MASK.SamplingRate
                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i + startsignal) = FinalSignal_3AFC(i + startsignal) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                    Next

                End If

                ' The interval-3 layout: two masker-only intervals, then the sine at the start of
                ' the third interval and its masker |Asynchrony| later.
                If MASK.SignalInterval = 3 Then
                    Dim SignalAndMaskerGEthrFromNarrowBandNoiseAM() As Double

                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)

                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i) = FinalSignal_3AFC(i) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                    Next

                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)

                    Dim startsignal As Integer
                    ' The second masker starts after one masker and one gap: 0.8 * 44100 = 35280
                    ' for 300 and 500 ms.
                    startsignal = (MASK.MaskerDuration + MASK.isi) / 1000 * MASK.SamplingRate
                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i + startsignal) = FinalSignal_3AFC(i + startsignal) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                    Next

                    Dim CalculateSineSignal() As Double
                    CalculateSineSignal = SignalGenerationObject.CalculateSineSignal
                    ' A signal in interval 3 starts after two masker-only intervals and two gaps.
                    startsignal = (2 * MASK.MaskerDuration + 2 * MASK.isi) / 1000 * MASK.SamplingRate

                    For i = 1 To CalculateSineSignal.Length - 2
                        FinalSignal_3AFC(i + startsignal) = FinalSignal_3AFC(i + startsignal) + CalculateSineSignal(i)
                    Next

                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)

                    ' The masker of interval 3 starts at (600 + 1000 + 50) ms, sample 72765, 50 ms
                    ' after the sine.
                    startsignal = (2 * MASK.MaskerDuration + 2 * MASK.isi + Math.Abs(MASK.Asynchrony)) / 1000 * MASK.SamplingRate
                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i + startsignal) = FinalSignal_3AFC(i + startsignal) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                    Next
                End If

                ' FinalSignals_FINAL is redimensioned and then replaced by the built array, so
                ' only ZEROS_FINAL keeps the new allocation. It is all zeros and becomes the
                ' silent channel.
                ReDim MASK.FinalSignals_FINAL(FinalSignal_3AFC.Length)
                ReDim MASK.ZEROS_FINAL(FinalSignal_3AFC.Length)

                ' ReDim takes an upper bound, so ZEROS_FINAL has one element more than the built
                ' array that FinalSignals_FINAL now holds.
                MASK.FinalSignals_FINAL = FinalSignal_3AFC


            End If
            ' The sine starts before the masker and ends inside it or with it. Asynchrony -50,
            ' SIMSignalDuration 100 and masker 300 give 100 > 50 and 50 <= 300, so the interval is
            ' 350 ms.
            If MASK.SIMSignalDuration > Math.Abs(MASK.Asynchrony) And MASK.SIMSignalDuration - Math.Abs(MASK.Asynchrony) <= MASK.MaskerDuration Then
                ' The same value as in the first negative branch: the sine begins first and the
                ' masker sets the end.
                MASK.SignalIntervalDuration = Math.Abs(MASK.Asynchrony) + MASK.MaskerDuration

                Dim FinalSignal_3AFC() As Double
                ReDim FinalSignal_3AFC(Int((MASK.SignalIntervalDuration / 1000 + 2 * MASK.MaskerDuration / 1000 + 2 * MASK.isi / 1000) * MASK.SamplingRate))
                Dim FinalSignal_3AFC_ZEROS() As Double
                ReDim FinalSignal_3AFC_ZEROS(Int((MASK.SignalIntervalDuration / 1000 + 2 * MASK.MaskerDuration / 1000 + 2 * MASK.isi / 1000) * MASK.SamplingRate))

                ' In all three intervals, this branch places every sound exactly as the first
                ' negative branch does.
                If MASK.SignalInterval = 1 Then
                    Dim CalculateSineSignal() As Double
                    CalculateSineSignal = SignalGenerationObject.CalculateSineSignal

                    For i = 1 To CalculateSineSignal.Length - 2
                        FinalSignal_3AFC(i) = FinalSignal_3AFC(i) + CalculateSineSignal(i)
                    Next

                    MASK.SignalStartPoint = 1

                    Dim SignalAndMaskerGEthrFromNarrowBandNoiseAM() As Double
                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)

                    ' Asynchrony -100 at 48000 Hz would put the masker at sample 4800.
                    MASK.MaskerStartPoint = Math.Abs(MASK.Asynchrony) / 1000 * MASK.SamplingRate
                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i + MASK.MaskerStartPoint) = FinalSignal_3AFC(i + MASK.MaskerStartPoint) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                    Next


                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)

                    Dim StartNoiseAM_IntervalNo_2 As Integer
                    StartNoiseAM_IntervalNo_2 = (MASK.SignalIntervalDuration + MASK.isi) / 1000 * MASK.SamplingRate

                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i + StartNoiseAM_IntervalNo_2) = FinalSignal_3AFC(i + StartNoiseAM_IntervalNo_2) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                    Next

                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)
                    Dim StartNoiseAM_IntervalNo_3 As Integer
                    StartNoiseAM_IntervalNo_3 = (MASK.SignalIntervalDuration + MASK.MaskerDuration + 2 * MASK.isi) / 1000 * MASK.SamplingRate

                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i + StartNoiseAM_IntervalNo_3) = FinalSignal_3AFC(i + StartNoiseAM_IntervalNo_3) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                    Next
                End If

                If MASK.SignalInterval = 2 Then
                    Dim SignalAndMaskerGEthrFromNarrowBandNoiseAM() As Double
                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)

                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i) = FinalSignal_3AFC(i) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                    Next

                    Dim CalculateSineSignal() As Double
                    CalculateSineSignal = SignalGenerationObject.CalculateSineSignal
                    Dim startsignal As Integer
                    startsignal = (MASK.MaskerDuration + MASK.isi) / 1000 * MASK.SamplingRate

                    For i = 1 To CalculateSineSignal.Length - 2
                        FinalSignal_3AFC(i + startsignal) = FinalSignal_3AFC(i + startsignal) + CalculateSineSignal(i)
                    Next

                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)
                    startsignal = (MASK.MaskerDuration + MASK.isi + Math.Abs(MASK.Asynchrony)) / 1000 * MASK.SamplingRate
                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i + startsignal) = FinalSignal_3AFC(i + startsignal) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                    Next

                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)
                    startsignal = (MASK.MaskerDuration + 2 * MASK.isi + MASK.SignalIntervalDuration) / 1000 * MASK.SamplingRate
                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i + startsignal) = FinalSignal_3AFC(i + startsignal) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                    Next
                End If

                If MASK.SignalInterval = 3 Then
                    Dim SignalAndMaskerGEthrFromNarrowBandNoiseAM() As Double
                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)

                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i) = FinalSignal_3AFC(i) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                    Next

                    Dim startsignal As Integer
                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)
                    startsignal = (MASK.MaskerDuration + MASK.isi) / 1000 * MASK.SamplingRate
                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i + startsignal) = FinalSignal_3AFC(i + startsignal) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                    Next

                    Dim CalculateSineSignal() As Double
                    CalculateSineSignal = SignalGenerationObject.CalculateSineSignal
                    startsignal = (2 * MASK.MaskerDuration + 2 * MASK.isi) / 1000 * MASK.SamplingRate

                    For i = 1 To CalculateSineSignal.Length - 2
                        FinalSignal_3AFC(i + startsignal) = FinalSignal_3AFC(i + startsignal) + CalculateSineSignal(i)
                    Next

                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)
                    startsignal = (2 * MASK.MaskerDuration + 2 * MASK.isi + Math.Abs(MASK.Asynchrony)) / 1000 * MASK.SamplingRate
                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i + startsignal) = FinalSignal_3AFC(i + startsignal) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                    Next

                End If

                ReDim MASK.FinalSignals_FINAL(FinalSignal_3AFC.Length)
                ReDim MASK.ZEROS_FINAL(FinalSignal_3AFC.Length)

                MASK.FinalSignals_FINAL = FinalSignal_3AFC

            End If

            ' The sine starts before the masker and outlasts it, so it sets the interval length.
            ' Asynchrony -50, SIMSignalDuration 400 and masker 300 give 400 - 50 = 350 > 300, so
            ' the interval is 400 ms.
            If MASK.SIMSignalDuration > Math.Abs(MASK.Asynchrony) And MASK.SIMSignalDuration - Math.Abs(MASK.Asynchrony) > MASK.MaskerDuration Then
                MASK.SignalIntervalDuration = MASK.SIMSignalDuration

                Dim FinalSignal_3AFC() As Double
                ' With a 400 ms sine, a 300 ms masker and isi 500 at 44100 Hz, the array spans
                ' (0.4 + 0.6 + 1.0) * 44100, about 88200 samples.
                ReDim FinalSignal_3AFC(Int((MASK.SignalIntervalDuration / 1000 + 2 * MASK.MaskerDuration / 1000 + 2 * MASK.isi / 1000) * MASK.SamplingRate))
                Dim FinalSignal_3AFC_ZEROS() As Double
                ReDim FinalSignal_3AFC_ZEROS(Int((MASK.SignalIntervalDuration / 1000 + 2 * MASK.MaskerDuration / 1000 + 2 * MASK.isi / 1000) * MASK.SamplingRate))


                If MASK.SignalInterval = 1 Then
                    Dim CalculateSineSignal() As Double
                    CalculateSineSignal = SignalGenerationObject.CalculateSineSignal

                    For i = 1 To CalculateSineSignal.Length - 2
                        FinalSignal_3AFC(i) = FinalSignal_3AFC(i) + CalculateSineSignal(i)
                    Next

                    MASK.SignalStartPoint = 1

                    Dim SignalAndMaskerGEthrFromNarrowBandNoiseAM() As Double
                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)

                    ' With Asynchrony -50 at 44100 Hz the masker again starts at 2205, inside the
                    ' longer sine.
                    MASK.MaskerStartPoint = Math.Abs(MASK.Asynchrony) / 1000 * MASK.SamplingRate
                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i + MASK.MaskerStartPoint) = FinalSignal_3AFC(i + MASK.MaskerStartPoint) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                    Next

                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)

                    Dim StartNoiseAM_IntervalNo_2 As Integer
                    ' The second masker starts at (400 + 500) ms, sample 39690.
                    StartNoiseAM_IntervalNo_2 = (MASK.SignalIntervalDuration + MASK.isi) / 1000 * MASK.SamplingRate

                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i + StartNoiseAM_IntervalNo_2) = FinalSignal_3AFC(i + StartNoiseAM_IntervalNo_2) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                    Next

                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)
                    Dim StartNoiseAM_IntervalNo_3 As Integer
                    ' The third masker starts at (400 + 300 + 1000) ms, sample 74970.
                    StartNoiseAM_IntervalNo_3 = (MASK.SignalIntervalDuration + MASK.MaskerDuration + 2 * MASK.isi) / 1000 * MASK.SamplingRate

                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i + StartNoiseAM_IntervalNo_3) = FinalSignal_3AFC(i + StartNoiseAM_IntervalNo_3) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                    Next
                End If

                If MASK.SignalInterval = 2 Then
                    Dim SignalAndMaskerGEthrFromNarrowBandNoiseAM() As Double
                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)

                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i) = FinalSignal_3AFC(i) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                    Next

                    Dim CalculateSineSignal() As Double
                    CalculateSineSignal = SignalGenerationObject.CalculateSineSignal
                    Dim startsignal As Integer
                    ' In interval 2 the sine starts after one masker and one gap, at 35280, and
                    ' its masker follows at 37485 for Asynchrony -50.
                    startsignal = (MASK.MaskerDuration + MASK.isi) / 1000 * MASK.SamplingRate

                    For i = 1 To CalculateSineSignal.Length - 2
                        FinalSignal_3AFC(i + startsignal) = FinalSignal_3AFC(i + startsignal) + CalculateSineSignal(i)
                    Next

                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)
                    startsignal = (MASK.MaskerDuration + MASK.isi + Math.Abs(MASK.Asynchrony)) / 1000 * MASK.SamplingRate
                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i + startsignal) = FinalSignal_3AFC(i + startsignal) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                    Next

                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)

                    ' The third masker starts at 1.7 * 44100 = 74970, as in the interval-1 layout
                    ' of this branch.
                    startsignal = (MASK.MaskerDuration + 2 * MASK.isi + MASK.SignalIntervalDuration) / 1000 * MASK.SamplingRate
                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i + startsignal) = FinalSignal_3AFC(i + startsignal) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                    Next

                End If

                If MASK.SignalInterval = 3 Then
                    Dim SignalAndMaskerGEthrFromNarrowBandNoiseAM() As Double

                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)

                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i) = FinalSignal_3AFC(i) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                    Next

                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)

                    Dim startsignal As Integer
                    startsignal = (MASK.MaskerDuration + MASK.isi) / 1000 * MASK.SamplingRate
                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i + startsignal) = FinalSignal_3AFC(i + startsignal) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                    Next

                    Dim CalculateSineSignal() As Double
                    CalculateSineSignal = SignalGenerationObject.CalculateSineSignal
                    ' The sine of interval 3 starts at (600 + 1000) ms, sample 70560.
                    startsignal = (2 * MASK.MaskerDuration + 2 * MASK.isi) / 1000 * MASK.SamplingRate

                    For i = 1 To CalculateSineSignal.Length - 2
                        FinalSignal_3AFC(i + startsignal) = FinalSignal_3AFC(i + startsignal) + CalculateSineSignal(i)
                    Next

                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)
                    ' Its masker starts 50 ms later, at sample 72765.
                    startsignal = (2 * MASK.MaskerDuration + 2 * MASK.isi + Math.Abs(MASK.Asynchrony)) / 1000 * MASK.SamplingRate
                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i + startsignal) = FinalSignal_3AFC(i + startsignal) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                    Next

                End If

                ReDim MASK.FinalSignals_FINAL(FinalSignal_3AFC.Length)
                ReDim MASK.ZEROS_FINAL(FinalSignal_3AFC.Length)

                MASK.FinalSignals_FINAL = FinalSignal_3AFC
            End If
        End If

        ' Zero asynchrony: sine and masker start together.
        If MASK.Asynchrony = 0 Then
            ' A sine shorter than the masker leaves the interval one masker long.
            If MASK.SIMSignalDuration < MASK.MaskerDuration Then
                MASK.SignalIntervalDuration = MASK.MaskerDuration

                Dim FinalSignal_3AFC() As Double
                ' With a 300 ms masker and isi 500 at 44100 Hz, the array spans 1.9 * 44100, about
                ' 83790 samples.
                ReDim FinalSignal_3AFC(Int((MASK.SignalIntervalDuration / 1000 + 2 * MASK.MaskerDuration / 1000 + 2 * MASK.isi / 1000) * MASK.SamplingRate))
                Dim FinalSignal_3AFC_ZEROS() As Double
                ReDim FinalSignal_3AFC_ZEROS(Int((MASK.SignalIntervalDuration / 1000 + 2 * MASK.MaskerDuration / 1000 + 2 * MASK.isi / 1000) * MASK.SamplingRate))


                If MASK.SignalInterval = 1 Then

                    Dim CalculateSineSignal() As Double
                    CalculateSineSignal = SignalGenerationObject.CalculateSineSignal
                    ' Asynchrony is 0 in this branch, so the sine starts at sample 0.
                    MASK.SignalStartPoint = MASK.Asynchrony / 1000 * MASK.SamplingRate

                    ' The sine and the first masker both start at sample 1 and are summed where
                    ' they overlap.
                    For i = 1 To CalculateSineSignal.Length - 2
                        FinalSignal_3AFC(i + MASK.SignalStartPoint) = FinalSignal_3AFC(i + MASK.SignalStartPoint) + CalculateSineSignal(i)
                    Next

                    Dim SignalAndMaskerGEthrFromNarrowBandNoiseAM() As Double
                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)

                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i) = FinalSignal_3AFC(i) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                    Next

                    Dim StartNoiseAM_IntervalNo_2 As Integer
                    ' The second masker starts at 0.8 * 44100 = 35280.
                    StartNoiseAM_IntervalNo_2 = (MASK.SignalIntervalDuration + MASK.isi) / 1000 * MASK.SamplingRate

                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)

                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i + StartNoiseAM_IntervalNo_2) = FinalSignal_3AFC(i + StartNoiseAM_IntervalNo_2) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                    Next

                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)
                    Dim StartNoiseAM_IntervalNo_3 As Integer
                    StartNoiseAM_IntervalNo_3 = (MASK.SignalIntervalDuration + MASK.MaskerDuration + 2 * MASK.isi) / 1000 * MASK.SamplingRate

                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i + StartNoiseAM_IntervalNo_3) = FinalSignal_3AFC(i + StartNoiseAM_IntervalNo_3) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                    Next
                End If

                If MASK.SignalInterval = 2 Then
                    Dim SignalAndMaskerGEthrFromNarrowBandNoiseAM() As Double
                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)

                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i) = FinalSignal_3AFC(i) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                    Next

                    Dim CalculateSineSignal() As Double
                    CalculateSineSignal = SignalGenerationObject.CalculateSineSignal
                    Dim startsignal As Integer
                    ' Asynchrony is 0 here, so the sine and masker of interval 2 share the onset
                    ' 35280.
                    startsignal = (MASK.MaskerDuration + MASK.isi + MASK.Asynchrony) / 1000 * MASK.SamplingRate

                    For i = 1 To CalculateSineSignal.Length - 2
                        FinalSignal_3AFC(i + startsignal) = FinalSignal_3AFC(i + startsignal) + CalculateSineSignal(i)
                    Next

                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)
                    startsignal = (MASK.MaskerDuration + MASK.isi) / 1000 * MASK.SamplingRate
                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i + startsignal) = FinalSignal_3AFC(i + startsignal) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                    Next

                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)

                    ' The third masker starts at 2 * 300 + 2 * 500 ms, sample 70560. With the
                    ' signal interval one masker long, this equals SignalIntervalDuration +
                    ' MaskerDuration + 2 * isi.
                    startsignal = (2 * MASK.MaskerDuration + 2 * MASK.isi) / 1000 * MASK.SamplingRate
                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i + startsignal) = FinalSignal_3AFC(i + startsignal) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                    Next

                End If

                If MASK.SignalInterval = 3 Then
                    Dim SignalAndMaskerGEthrFromNarrowBandNoiseAM() As Double

                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)

                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i) = FinalSignal_3AFC(i) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                    Next

                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)

                    Dim startsignal As Integer
                    startsignal = (MASK.MaskerDuration + MASK.isi) / 1000 * MASK.SamplingRate
                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i + startsignal) = FinalSignal_3AFC(i + startsignal) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                    Next

                    Dim CalculateSineSignal() As Double
                    CalculateSineSignal = SignalGenerationObject.CalculateSineSignal
                    ' The sine of interval 3 starts at 1.6 * 44100 = 70560, together with its
                    ' masker.
                    startsignal = (2 * MASK.MaskerDuration + 2 * MASK.isi + MASK.Asynchrony) / 1000 * MASK.SamplingRate

                    For i = 1 To CalculateSineSignal.Length - 2
                        FinalSignal_3AFC(i + startsignal) = FinalSignal_3AFC(i + startsignal) + CalculateSineSignal(i)
                    Next

                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)
                    startsignal = (2 * MASK.MaskerDuration + 2 * MASK.isi) / 1000 * MASK.SamplingRate
                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i + startsignal) = FinalSignal_3AFC(i + startsignal) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)

                    Next

                End If

                ReDim MASK.FinalSignals_FINAL(FinalSignal_3AFC.Length)
                ReDim MASK.ZEROS_FINAL(FinalSignal_3AFC.Length)

                MASK.FinalSignals_FINAL = FinalSignal_3AFC
            End If


            ' Equal lengths: the interval is one masker long.
            If MASK.SIMSignalDuration = MASK.MaskerDuration Then
                MASK.SignalIntervalDuration = MASK.MaskerDuration

                Dim FinalSignal_3AFC() As Double
                ' Apart from its test, this branch places every sound exactly as the shorter-sine
                ' branch above does.
                ReDim FinalSignal_3AFC(Int((MASK.SignalIntervalDuration / 1000 + 2 * MASK.MaskerDuration / 1000 + 2 * MASK.isi / 1000) * MASK.SamplingRate))
                Dim FinalSignal_3AFC_ZEROS() As Double
                ReDim FinalSignal_3AFC_ZEROS(Int((MASK.SignalIntervalDuration / 1000 + 2 * MASK.MaskerDuration / 1000 + 2 * MASK.isi / 1000) * MASK.SamplingRate))


                If MASK.SignalInterval = 1 Then

                    Dim CalculateSineSignal() As Double
                    CalculateSineSignal = SignalGenerationObject.CalculateSineSignal
                    MASK.SignalStartPoint = MASK.Asynchrony / 1000 * MASK.SamplingRate

                    For i = 1 To CalculateSineSignal.Length - 2
                        FinalSignal_3AFC(i + MASK.SignalStartPoint) = FinalSignal_3AFC(i + MASK.SignalStartPoint) + CalculateSineSignal(i)
                    Next

                    Dim SignalAndMaskerGEthrFromNarrowBandNoiseAM() As Double
                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)

                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i) = FinalSignal_3AFC(i) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                    Next

                    Dim StartNoiseAM_IntervalNo_2 As Integer
                    StartNoiseAM_IntervalNo_2 = (MASK.SignalIntervalDuration + MASK.isi) / 1000 * MASK.SamplingRate

                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)

                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i + StartNoiseAM_IntervalNo_2) = FinalSignal_3AFC(i + StartNoiseAM_IntervalNo_2) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                    Next

                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)
                    Dim StartNoiseAM_IntervalNo_3 As Integer
                    StartNoiseAM_IntervalNo_3 = (MASK.SignalIntervalDuration + MASK.MaskerDuration + 2 * MASK.isi) / 1000 * MASK.SamplingRate

                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i + StartNoiseAM_IntervalNo_3) = FinalSignal_3AFC(i + StartNoiseAM_IntervalNo_3) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                    Next
                End If

                If MASK.SignalInterval = 2 Then
                    Dim SignalAndMaskerGEthrFromNarrowBandNoiseAM() As Double
                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)

                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i) = FinalSignal_3AFC(i) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                    Next

                    Dim CalculateSineSignal() As Double
                    CalculateSineSignal = SignalGenerationObject.CalculateSineSignal
                    Dim startsignal As Integer
                    startsignal = (MASK.MaskerDuration + MASK.isi + MASK.Asynchrony) / 1000 * MASK.SamplingRate

                    For i = 1 To CalculateSineSignal.Length - 2
                        FinalSignal_3AFC(i + startsignal) = FinalSignal_3AFC(i + startsignal) + CalculateSineSignal(i)
                    Next

                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)
                    startsignal = (MASK.MaskerDuration + MASK.isi) / 1000 * MASK.SamplingRate
                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i + startsignal) = FinalSignal_3AFC(i + startsignal) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                    Next

                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)

                    startsignal = (2 * MASK.MaskerDuration + 2 * MASK.isi) / 1000 * MASK.SamplingRate
                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i + startsignal) = FinalSignal_3AFC(i + startsignal) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                    Next

                End If

                If MASK.SignalInterval = 3 Then
                    Dim SignalAndMaskerGEthrFromNarrowBandNoiseAM() As Double

                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)

                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i) = FinalSignal_3AFC(i) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                    Next

                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)

                    Dim startsignal As Integer
                    startsignal = (MASK.MaskerDuration + MASK.isi) / 1000 * MASK.SamplingRate
                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i + startsignal) = FinalSignal_3AFC(i + startsignal) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                    Next

                    Dim CalculateSineSignal() As Double
                    CalculateSineSignal = SignalGenerationObject.CalculateSineSignal
                    startsignal = (2 * MASK.MaskerDuration + 2 * MASK.isi + MASK.Asynchrony) / 1000 * MASK.SamplingRate

                    For i = 1 To CalculateSineSignal.Length - 2
                        FinalSignal_3AFC(i + startsignal) = FinalSignal_3AFC(i + startsignal) + CalculateSineSignal(i)
                    Next

                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)
                    startsignal = (2 * MASK.MaskerDuration + 2 * MASK.isi) / 1000 * MASK.SamplingRate
                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i + startsignal) = FinalSignal_3AFC(i + startsignal) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)

                    Next

                End If

                ReDim MASK.FinalSignals_FINAL(FinalSignal_3AFC.Length)
                ReDim MASK.ZEROS_FINAL(FinalSignal_3AFC.Length)

                MASK.FinalSignals_FINAL = FinalSignal_3AFC
            End If

            ' A sine longer than the masker makes the interval SIMSignalDuration long. The sine is
            ' computed once and placed in whichever interval was chosen.
            If MASK.SIMSignalDuration > MASK.MaskerDuration Then
                MASK.SignalIntervalDuration = MASK.SIMSignalDuration

                Dim FinalSignal_3AFC() As Double
                ' A 400 ms sine with a 300 ms masker and isi 500 gives an array of about 2.0 *
                ' 44100 = 88200 samples.
                ReDim FinalSignal_3AFC(Int((MASK.SignalIntervalDuration / 1000 + 2 * MASK.MaskerDuration / 1000 + 2 * MASK.isi / 1000) * MASK.SamplingRate))
                Dim FinalSignal_3AFC_ZEROS() As Double
                ReDim FinalSignal_3AFC_ZEROS(Int((MASK.SignalIntervalDuration / 1000 + 2 * MASK.MaskerDuration / 1000 + 2 * MASK.isi / 1000) * MASK.SamplingRate))

                Dim CalculateSineSignal() As Double
                CalculateSineSignal = SignalGenerationObject.CalculateSineSignal

                If MASK.SignalInterval = 1 Then
                    For i = 1 To CalculateSineSignal.Length - 2
                        FinalSignal_3AFC(i) = FinalSignal_3AFC(i) + CalculateSineSignal(i)
                    Next

                    Dim SignalAndMaskerGEthrFromNarrowBandNoiseAM() As Double
                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)

                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i) = FinalSignal_3AFC(i) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                    Next

                    Dim StartNoiseAM_IntervalNo_2 As Integer
                    ' The second masker starts after the 400 ms signal interval and a gap: 0.9 *
                    ' 44100 = 39690.
                    StartNoiseAM_IntervalNo_2 = (MASK.SignalIntervalDuration + MASK.isi) / 1000 * MASK.SamplingRate

                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)

                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i + StartNoiseAM_IntervalNo_2) = FinalSignal_3AFC(i + StartNoiseAM_IntervalNo_2) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                    Next

                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)
                    Dim StartNoiseAM_IntervalNo_3 As Integer
                    StartNoiseAM_IntervalNo_3 = (MASK.SignalIntervalDuration + MASK.MaskerDuration + 2 * MASK.isi) / 1000 * MASK.SamplingRate

                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i + StartNoiseAM_IntervalNo_3) = FinalSignal_3AFC(i + StartNoiseAM_IntervalNo_3) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                    Next
                End If

                ' In interval 2 the sine and its masker start together at 35280. The third masker
                ' waits for the full signal interval: (400 + 300 + 1000) ms gives 74970.
                If MASK.SignalInterval = 2 Then
                    Dim SignalAndMaskerGEthrFromNarrowBandNoiseAM() As Double
                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)

                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i) = FinalSignal_3AFC(i) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                    Next

                    Dim startsignal As Integer
                    startsignal = (MASK.MaskerDuration + MASK.isi) / 1000 * MASK.SamplingRate

                    For i = 1 To CalculateSineSignal.Length - 2
                        FinalSignal_3AFC(i + startsignal) = FinalSignal_3AFC(i + startsignal) + CalculateSineSignal(i)
                    Next

                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)
                    startsignal = (MASK.MaskerDuration + MASK.isi) / 1000 * MASK.SamplingRate
                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i + startsignal) = FinalSignal_3AFC(i + startsignal) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                    Next

                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)

                    startsignal = (MASK.SignalIntervalDuration + MASK.MaskerDuration + 2 * MASK.isi) / 1000 * MASK.SamplingRate
                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i + startsignal) = FinalSignal_3AFC(i + startsignal) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                    Next
                End If

                ' In interval 3 the 400 ms sine starts at 70560, at the same sample as its masker.
                If MASK.SignalInterval = 3 Then
                    Dim SignalAndMaskerGEthrFromNarrowBandNoiseAM() As Double

                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)

                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i) = FinalSignal_3AFC(i) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                    Next

                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)

                    Dim startsignal As Integer
                    startsignal = (MASK.MaskerDuration + MASK.isi) / 1000 * MASK.SamplingRate
                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i + startsignal) = FinalSignal_3AFC(i + startsignal) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                    Next

                    startsignal = (2 * MASK.MaskerDuration + 2 * MASK.isi) / 1000 * MASK.SamplingRate

                    For i = 1 To CalculateSineSignal.Length - 2
                        FinalSignal_3AFC(i + startsignal) = FinalSignal_3AFC(i + startsignal) + CalculateSineSignal(i)
                    Next

                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)
                    startsignal = (2 * MASK.MaskerDuration + 2 * MASK.isi) / 1000 * MASK.SamplingRate
                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i + startsignal) = FinalSignal_3AFC(i + startsignal) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                    Next

                End If

                ReDim MASK.FinalSignals_FINAL(FinalSignal_3AFC.Length)
                ReDim MASK.ZEROS_FINAL(FinalSignal_3AFC.Length)

                MASK.FinalSignals_FINAL = FinalSignal_3AFC
            End If
        End If

        ' Positive asynchrony shorter than the masker: the sine starts inside the masker,
        ' Asynchrony ms after its onset.
        If MASK.Asynchrony > 0 And MASK.Asynchrony < MASK.MaskerDuration Then
            ' The sine ends before the masker, so the interval is one masker. Asynchrony 100,
            ' SIMSignalDuration 50 and masker 300 give 150 < 300: a 300 ms interval with the sine
            ' at 100 ms.
            If MASK.SIMSignalDuration + MASK.Asynchrony < MASK.MaskerDuration Then
                MASK.SignalIntervalDuration = MASK.MaskerDuration

                Dim FinalSignal_3AFC() As Double
                ' A 300 ms masker and isi 500 give about 83790 samples, as in the zero-asynchrony
                ' case.
                ReDim FinalSignal_3AFC(Int((MASK.SignalIntervalDuration / 1000 + 2 * MASK.MaskerDuration / 1000 + 2 * MASK.isi / 1000) * MASK.SamplingRate))
                Dim FinalSignal_3AFC_ZEROS() As Double
                ReDim FinalSignal_3AFC_ZEROS(Int((MASK.SignalIntervalDuration / 1000 + 2 * MASK.MaskerDuration / 1000 + 2 * MASK.isi / 1000) * MASK.SamplingRate))

                If MASK.SignalInterval = 1 Then
                    Dim CalculateSineSignal() As Double
                    CalculateSineSignal = SignalGenerationObject.CalculateSineSignal
                    Dim startsignal As Integer
                    ' Asynchrony 100 at 44100 Hz puts the sine at sample 4410, inside the first
                    ' masker.
                    startsignal = MASK.Asynchrony / 1000 * MASK.SamplingRate

                    For i = 1 To CalculateSineSignal.Length - 2
                        FinalSignal_3AFC(i + startsignal) = FinalSignal_3AFC(i + startsignal) + CalculateSineSignal(i)
                    Next

                    Dim SignalAndMaskerGEthrFromNarrowBandNoiseAM() As Double
                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)

                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i) = FinalSignal_3AFC(i) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                    Next

                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)

                    Dim StartNoiseAM_IntervalNo_2 As Integer
                    ' The second masker starts at 35280, since the signal interval is one masker
                    ' long.
                    StartNoiseAM_IntervalNo_2 = (MASK.SignalIntervalDuration + MASK.isi) / 1000 * MASK.SamplingRate

                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i + StartNoiseAM_IntervalNo_2) = FinalSignal_3AFC(i + StartNoiseAM_IntervalNo_2) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                    Next

                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)
                    Dim StartNoiseAM_IntervalNo_3 As Integer
                    StartNoiseAM_IntervalNo_3 = (MASK.SignalIntervalDuration + MASK.MaskerDuration + 2 * MASK.isi) / 1000 * MASK.SamplingRate

                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i + StartNoiseAM_IntervalNo_3) = FinalSignal_3AFC(i + StartNoiseAM_IntervalNo_3) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                    Next
                End If

                If MASK.SignalInterval = 2 Then
                    Dim SignalAndMaskerGEthrFromNarrowBandNoiseAM() As Double
                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)

                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i) = FinalSignal_3AFC(i) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                    Next

                    Dim CalculateSineSignal() As Double
                    CalculateSineSignal = SignalGenerationObject.CalculateSineSignal
                    Dim startsignal As Integer
                    ' The sine of interval 2 starts at (300 + 500 + 100) ms, sample 39690, 100 ms
                    ' after its masker.
                    startsignal = (MASK.MaskerDuration + MASK.isi + MASK.Asynchrony) / 1000 * MASK.SamplingRate

                    For i = 1 To CalculateSineSignal.Length - 2
                        FinalSignal_3AFC(i + startsignal) = FinalSignal_3AFC(i + startsignal) + CalculateSineSignal(i)
                    Next

                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)
                    ' SignalIntervalDuration equals MaskerDuration here, so this is the same
                    ' onset, 35280, as one masker plus one gap.
                    startsignal = (MASK.SignalIntervalDuration + MASK.isi) / 1000 * MASK.SamplingRate
                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i + startsignal) = FinalSignal_3AFC(i + startsignal) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                    Next

                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)

                    startsignal = (MASK.SignalIntervalDuration + MASK.MaskerDuration + 2 * MASK.isi) / 1000 * MASK.SamplingRate
                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i + startsignal) = FinalSignal_3AFC(i + startsignal) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                    Next

                End If

                If MASK.SignalInterval = 3 Then
                    Dim SignalAndMaskerGEthrFromNarrowBandNoiseAM() As Double

                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)

                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i) = FinalSignal_3AFC(i) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                    Next

                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)

                    Dim startsignal As Integer
                    startsignal = (MASK.SignalIntervalDuration + MASK.isi) / 1000 * MASK.SamplingRate
                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i + startsignal) = FinalSignal_3AFC(i + startsignal) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                    Next

                    Dim CalculateSineSignal() As Double
                    CalculateSineSignal = SignalGenerationObject.CalculateSineSignal
                    ' The sine of interval 3 starts at (300 + 300 + 1000 + 100) ms, sample 74970,
                    ' 100 ms into the third masker at 70560.
                    startsignal = (MASK.SignalIntervalDuration + MASK.MaskerDuration + 2 * MASK.isi + MASK.Asynchrony) / 1000 * MASK.SamplingRate

                    For i = 1 To CalculateSineSignal.Length - 2
                        FinalSignal_3AFC(i + startsignal) = FinalSignal_3AFC(i + startsignal) + CalculateSineSignal(i)
                    Next

                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)
                    startsignal = (MASK.SignalIntervalDuration + MASK.MaskerDuration + 2 * MASK.isi) / 1000 * MASK.SamplingRate
                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i + startsignal) = FinalSignal_3AFC(i + startsignal) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                    Next

                End If


                ReDim MASK.FinalSignals_FINAL(FinalSignal_3AFC.Length)
                ReDim MASK.ZEROS_FINAL(FinalSignal_3AFC.Length)

                MASK.FinalSignals_FINAL = FinalSignal_3AFC
            End If

            ' The sine ends exactly with the masker.
            If MASK.SIMSignalDuration + MASK.Asynchrony = MASK.MaskerDuration Then
                ' Only the test differs from the branch above; SignalIntervalDuration and every
                ' placement are the same.
                MASK.SignalIntervalDuration = MASK.MaskerDuration

                Dim FinalSignal_3AFC() As Double
                ReDim FinalSignal_3AFC(Int((MASK.SignalIntervalDuration / 1000 + 2 * MASK.MaskerDuration / 1000 + 2 * MASK.isi / 1000) * MASK.SamplingRate))
                Dim FinalSignal_3AFC_ZEROS() As Double
                ReDim FinalSignal_3AFC_ZEROS(Int((MASK.SignalIntervalDuration / 1000 + 2 * MASK.MaskerDuration / 1000 + 2 * MASK.isi / 1000) * MASK.SamplingRate))

                If MASK.SignalInterval = 1 Then
                    Dim CalculateSineSignal() As Double
                    CalculateSineSignal = SignalGenerationObject.CalculateSineSignal
                    Dim startsignal As Integer
                    startsignal = MASK.Asynchrony / 1000 * MASK.SamplingRate

                    For i = 1 To CalculateSineSignal.Length - 2
                        FinalSignal_3AFC(i + startsignal) = FinalSignal_3AFC(i + startsignal) + CalculateSineSignal(i)
                    Next

                    Dim SignalAndMaskerGEthrFromNarrowBandNoiseAM() As Double
                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)

                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i) = FinalSignal_3AFC(i) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                    Next

                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)

                    Dim StartNoiseAM_IntervalNo_2 As Integer
                    StartNoiseAM_IntervalNo_2 = (MASK.SignalIntervalDuration + MASK.isi) / 1000 * MASK.SamplingRate

                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i + StartNoiseAM_IntervalNo_2) = FinalSignal_3AFC(i + StartNoiseAM_IntervalNo_2) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                    Next

                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)
                    Dim StartNoiseAM_IntervalNo_3 As Integer
                    StartNoiseAM_IntervalNo_3 = (MASK.SignalIntervalDuration + MASK.MaskerDuration + 2 * MASK.isi) / 1000 * MASK.SamplingRate

                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i + StartNoiseAM_IntervalNo_3) = FinalSignal_3AFC(i + StartNoiseAM_IntervalNo_3) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                    Next
                End If

                If MASK.SignalInterval = 2 Then
                    Dim SignalAndMaskerGEthrFromNarrowBandNoiseAM() As Double
                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)

                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i) = FinalSignal_3AFC(i) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                    Next

                    Dim CalculateSineSignal() As Double
                    CalculateSineSignal = SignalGenerationObject.CalculateSineSignal
                    Dim startsignal As Integer
                    startsignal = (MASK.MaskerDuration + MASK.isi + MASK.Asynchrony) / 1000 * MASK.SamplingRate

                    For i = 1 To CalculateSineSignal.Length - 2
                        FinalSignal_3AFC(i + startsignal) = FinalSignal_3AFC(i + startsignal) + CalculateSineSignal(i)
                    Next

                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)
                    startsignal = (MASK.SignalIntervalDuration + MASK.isi) / 1000 * MASK.SamplingRate
                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i + startsignal) = FinalSignal_3AFC(i + startsignal) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                    Next

                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)
                    startsignal = (MASK.SignalIntervalDuration + MASK.MaskerDuration + 2 * MASK.isi) / 1000 * MASK.SamplingRate
                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i + startsignal) = FinalSignal_3AFC(i + startsignal) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                    Next

                End If

                If MASK.SignalInterval = 3 Then
                    Dim SignalAndMaskerGEthrFromNarrowBandNoiseAM() As Double

                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)

                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i) = FinalSignal_3AFC(i) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                    Next

                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)

                    Dim startsignal As Integer
                    startsignal = (MASK.SignalIntervalDuration + MASK.isi) / 1000 * MASK.SamplingRate
                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i + startsignal) = FinalSignal_3AFC(i + startsignal) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                    Next

                    Dim CalculateSineSignal() As Double
                    CalculateSineSignal = SignalGenerationObject.CalculateSineSignal
                    startsignal = (MASK.SignalIntervalDuration + MASK.MaskerDuration + 2 * MASK.isi + MASK.Asynchrony) / 1000 * MASK.SamplingRate

                    For i = 1 To CalculateSineSignal.Length - 2
                        FinalSignal_3AFC(i + startsignal) = FinalSignal_3AFC(i + startsignal) + CalculateSineSignal(i)
                    Next

                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)
                    startsignal = (MASK.SignalIntervalDuration + MASK.MaskerDuration + 2 * MASK.isi) / 1000 * MASK.SamplingRate
                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i + startsignal) = FinalSignal_3AFC(i + startsignal) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                    Next

                End If

                ReDim MASK.FinalSignals_FINAL(FinalSignal_3AFC.Length)
                ReDim MASK.ZEROS_FINAL(FinalSignal_3AFC.Length)

                MASK.FinalSignals_FINAL = FinalSignal_3AFC
            End If

            ' The sine outlasts the masker, so the interval is Asynchrony + SIMSignalDuration: 100
            ' + 250 = 350 ms against a 300 ms masker.
            If MASK.SIMSignalDuration + MASK.Asynchrony > MASK.MaskerDuration Then
                MASK.SignalIntervalDuration = MASK.Asynchrony + MASK.SIMSignalDuration

                Dim FinalSignal_3AFC() As Double
                ' Asynchrony 100 and a 250 ms sine give a 350 ms signal interval and an array of
                ' about 1.95 * 44100 = 85995 samples.
                ReDim FinalSignal_3AFC(Int((MASK.SignalIntervalDuration / 1000 + 2 * MASK.MaskerDuration / 1000 + 2 * MASK.isi / 1000) * MASK.SamplingRate))
                Dim FinalSignal_3AFC_ZEROS() As Double
                ReDim FinalSignal_3AFC_ZEROS(Int((MASK.SignalIntervalDuration / 1000 + 2 * MASK.MaskerDuration / 1000 + 2 * MASK.isi / 1000) * MASK.SamplingRate))


                If MASK.SignalInterval = 1 Then

                    Dim CalculateSineSignal() As Double
                    CalculateSineSignal = SignalGenerationObject.CalculateSineSignal()
                    Dim startsignal As Integer
                    ' The sine starts at 4410, 100 ms into the first masker, and runs past the
                    ' masker's end.
                    startsignal = MASK.Asynchrony / 1000 * MASK.SamplingRate

                    For i = 1 To CalculateSineSignal.Length - 2
                        FinalSignal_3AFC(i + startsignal) = FinalSignal_3AFC(i + startsignal) + CalculateSineSignal(i)
                    Next

                    Dim SignalAndMaskerGEthrFromNarrowBandNoiseAM() As Double
                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)

                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i) = FinalSignal_3AFC(i) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                    Next

                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)

                    Dim StartNoiseAM_IntervalNo_2 As Integer
                    ' The second masker starts at (350 + 500) ms, sample 37485.
                    StartNoiseAM_IntervalNo_2 = (MASK.SignalIntervalDuration + MASK.isi) / 1000 * MASK.SamplingRate

                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i + StartNoiseAM_IntervalNo_2) = FinalSignal_3AFC(i + StartNoiseAM_IntervalNo_2) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                    Next

                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)
                    Dim StartNoiseAM_IntervalNo_3 As Integer
                    StartNoiseAM_IntervalNo_3 = (MASK.SignalIntervalDuration + MASK.MaskerDuration + 2 * MASK.isi) / 1000 * MASK.SamplingRate

                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i + StartNoiseAM_IntervalNo_3) = FinalSignal_3AFC(i + StartNoiseAM_IntervalNo_3) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                    Next
                End If

                If MASK.SignalInterval = 2 Then
                    Dim SignalAndMaskerGEthrFromNarrowBandNoiseAM() As Double
                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)

                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i) = FinalSignal_3AFC(i) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                    Next

                    Dim CalculateSineSignal() As Double
                    CalculateSineSignal = SignalGenerationObject.CalculateSineSignal
                    Dim startsignal As Integer
                    ' The sine of interval 2 starts at 900 ms, sample 39690; its masker starts at
                    ' 35280.
                    startsignal = (MASK.MaskerDuration + MASK.isi + MASK.Asynchrony) / 1000 * MASK.SamplingRate

                    For i = 1 To CalculateSineSignal.Length - 2
                        FinalSignal_3AFC(i + startsignal) = FinalSignal_3AFC(i + startsignal) + CalculateSineSignal(i)
                    Next

                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)
                    startsignal = (MASK.MaskerDuration + MASK.isi) / 1000 * MASK.SamplingRate
                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i + startsignal) = FinalSignal_3AFC(i + startsignal) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                    Next

                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)

                    ' The third masker starts at (350 + 300 + 1000) ms, sample 72765.
                    startsignal = (MASK.SignalIntervalDuration + MASK.MaskerDuration + 2 * MASK.isi) / 1000 * MASK.SamplingRate
                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i + startsignal) = FinalSignal_3AFC(i + startsignal) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                    Next
                End If

                If MASK.SignalInterval = 3 Then
                    Dim SignalAndMaskerGEthrFromNarrowBandNoiseAM() As Double

                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)

                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i) = FinalSignal_3AFC(i) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                    Next

                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)

                    Dim startsignal As Integer
                    startsignal = (MASK.SignalIntervalDuration + MASK.isi) / 1000 * MASK.SamplingRate
                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i + startsignal) = FinalSignal_3AFC(i + startsignal) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                    Next

                    Dim CalculateSineSignal() As Double
                    CalculateSineSignal = SignalGenerationObject.CalculateSineSignal
                    ' The sine of interval 3 starts at (600 + 1000 + 100) ms, sample 74970, with
                    ' its masker at 70560 placed just below.
                    startsignal = (2 * MASK.MaskerDuration + 2 * MASK.isi + MASK.Asynchrony) / 1000 * MASK.SamplingRate

                    For i = 1 To CalculateSineSignal.Length - 2
                        FinalSignal_3AFC(i + startsignal) = FinalSignal_3AFC(i + startsignal) + CalculateSineSignal(i)
                    Next

                    SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)
                    startsignal = (2 * MASK.MaskerDuration + 2 * MASK.isi) / 1000 * MASK.SamplingRate
                    For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                        FinalSignal_3AFC(i + startsignal) = FinalSignal_3AFC(i + startsignal) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                    Next

                End If

                ReDim MASK.FinalSignals_FINAL(FinalSignal_3AFC.Length)
                ReDim MASK.ZEROS_FINAL(FinalSignal_3AFC.Length)

                MASK.FinalSignals_FINAL = FinalSignal_3AFC
            End If
        End If


        ' The sine starts at or after the masker's end. Both assignments below give Asynchrony +
        ' SIMSignalDuration. Masker 300, Asynchrony 400 and SIMSignalDuration 50 give 450 ms, with
        ' 100 ms of silence between masker end and sine onset.
        If MASK.Asynchrony >= MASK.MaskerDuration Then

            If MASK.Asynchrony = MASK.MaskerDuration Then
                MASK.SignalIntervalDuration = MASK.MaskerDuration + MASK.SIMSignalDuration
            End If

            If MASK.Asynchrony > MASK.MaskerDuration Then
                MASK.SignalIntervalDuration = MASK.Asynchrony + MASK.SIMSignalDuration
            End If

            Dim FinalSignal_3AFC() As Double
            ' A 300 ms masker, Asynchrony 400 and a 50 ms sine give a 450 ms signal interval and
            ' an array of about 2.05 * 44100 = 90405 samples.
            ReDim FinalSignal_3AFC(Int((MASK.SignalIntervalDuration / 1000 + 2 * MASK.MaskerDuration / 1000 + 2 * MASK.isi / 1000) * MASK.SamplingRate))
            Dim FinalSignal_3AFC_ZEROS() As Double
            ReDim FinalSignal_3AFC_ZEROS(Int((MASK.SignalIntervalDuration / 1000 + 2 * MASK.MaskerDuration / 1000 + 2 * MASK.isi / 1000) * MASK.SamplingRate))


            If MASK.SignalInterval = 1 Then
                Dim CalculateSineSignal() As Double
                CalculateSineSignal = SignalGenerationObject.CalculateSineSignal()

                Dim startsignal As Integer
                ' The sine goes Asynchrony ms into interval 1; the masker starts at sample 0.
                startsignal = MASK.Asynchrony / 1000 * MASK.SamplingRate


                ' Asynchrony 400 at 44100 Hz puts the sine at 17640, after the first masker has
                ' ended.
                For i = 1 To CalculateSineSignal.Length - 2
                    FinalSignal_3AFC(i + startsignal) = FinalSignal_3AFC(i + startsignal) + CalculateSineSignal(i)
                Next

                Dim SignalAndMaskerGEthrFromNarrowBandNoiseAM() As Double
                SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)

                For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                    FinalSignal_3AFC(i) = FinalSignal_3AFC(i) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                Next

                SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)

                Dim StartNoiseAM_IntervalNo_2 As Integer
                ' The second masker starts at (450 + 500) ms, sample 41895.
                StartNoiseAM_IntervalNo_2 = (MASK.SignalIntervalDuration + MASK.isi) / 1000 * MASK.SamplingRate

                For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                    FinalSignal_3AFC(i + StartNoiseAM_IntervalNo_2) = FinalSignal_3AFC(i + StartNoiseAM_IntervalNo_2) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                Next

                SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)
                Dim StartNoiseAM_IntervalNo_3 As Integer
                ' The third masker starts at (450 + 300 + 1000) ms, sample 77175.
                StartNoiseAM_IntervalNo_3 = (MASK.SignalIntervalDuration + MASK.MaskerDuration + 2 * MASK.isi) / 1000 * MASK.SamplingRate

                For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                    FinalSignal_3AFC(i + StartNoiseAM_IntervalNo_3) = FinalSignal_3AFC(i + StartNoiseAM_IntervalNo_3) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                Next
            End If

            If MASK.SignalInterval = 2 Then
                Dim SignalAndMaskerGEthrFromNarrowBandNoiseAM() As Double
                SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)

                For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                    FinalSignal_3AFC(i) = FinalSignal_3AFC(i) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                Next

                Dim CalculateSineSignal() As Double
                CalculateSineSignal = SignalGenerationObject.CalculateSineSignal
                Dim startsignal As Integer
                ' The sine of interval 2 starts at (300 + 500 + 400) ms, sample 52920, 400 ms
                ' after its masker at 35280.
                startsignal = (MASK.MaskerDuration + MASK.isi + MASK.Asynchrony) / 1000 * MASK.SamplingRate

                For i = 1 To CalculateSineSignal.Length - 2
                    FinalSignal_3AFC(i + startsignal) = FinalSignal_3AFC(i + startsignal) + CalculateSineSignal(i)
                Next

                SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)
                startsignal = (MASK.MaskerDuration + MASK.isi) / 1000 * MASK.SamplingRate
                For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                    FinalSignal_3AFC(i + startsignal) = FinalSignal_3AFC(i + startsignal) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                Next

                ' The third masker starts at 1.75 * 44100 = 77175.
                startsignal = (MASK.SignalIntervalDuration + MASK.MaskerDuration + 2 * MASK.isi) / 1000 * MASK.SamplingRate
                For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                    FinalSignal_3AFC(i + startsignal) = FinalSignal_3AFC(i + startsignal) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                Next
            End If

            If MASK.SignalInterval = 3 Then
                Dim SignalAndMaskerGEthrFromNarrowBandNoiseAM() As Double

                SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)

                For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                    FinalSignal_3AFC(i) = FinalSignal_3AFC(i) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                Next

                SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)

                Dim startsignal As Integer
                startsignal = (MASK.MaskerDuration + MASK.isi) / 1000 * MASK.SamplingRate
                For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                    FinalSignal_3AFC(i + startsignal) = FinalSignal_3AFC(i + startsignal) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                Next

                SignalAndMaskerGEthrFromNarrowBandNoiseAM = SignalGenerationObject.NarrowBandNoiseAM(0, 0)
                startsignal = (2 * MASK.MaskerDuration + 2 * MASK.isi) / 1000 * MASK.SamplingRate
                For i = 1 To SignalAndMaskerGEthrFromNarrowBandNoiseAM.Length - 2
                    FinalSignal_3AFC(i + startsignal) = FinalSignal_3AFC(i + startsignal) + SignalAndMaskerGEthrFromNarrowBandNoiseAM(i)
                Next

                Dim CalculateSineSignal() As Double
                CalculateSineSignal = SignalGenerationObject.CalculateSineSignal
                ' The sine of interval 3 starts at (600 + 1000 + 400) ms, sample 88200, after the
                ' third masker that begins at 70560.
                startsignal = (2 * MASK.MaskerDuration + 2 * MASK.isi + MASK.Asynchrony) / 1000 * MASK.SamplingRate

                For i = 1 To CalculateSineSignal.Length - 2
                    FinalSignal_3AFC(i + startsignal) = FinalSignal_3AFC(i + startsignal) + CalculateSineSignal(i)
                Next

            End If

            ReDim MASK.FinalSignals_FINAL(FinalSignal_3AFC.Length)
            ReDim MASK.ZEROS_FINAL(FinalSignal_3AFC.Length)

            MASK.FinalSignals_FINAL = FinalSignal_3AFC
        End If

    End Sub

    ''' <summary>
    ''' Disposes the buffer before the device it was created on, then clears both fields, so a
    ''' second call in a row finds Nothing and disposes nothing. SoundDevice is declared without As,
    ''' so its Dispose is bound at run time.
    ''' </summary>
    Private Sub ReleaseSound()
        If Not SignalBuffer Is Nothing Then SignalBuffer.Dispose()
        SignalBuffer = Nothing
        If Not SoundDevice Is Nothing Then SoundDevice.Dispose()
        SoundDevice = Nothing
    End Sub
End Class
