''' <summary>
''' Response box of the CMR program for the 3 AFC procedure: this program's copy of 010_Masking's
''' ResponseBox_3AFC (MASK and Trial pointed at CMR and CMR_Trial, Trial.calrelin at CMR_Trial.olek), with the
''' stimulus built for CMR's simultaneous masker (Przypadki_3AFC).
''' </summary>
Public Class ResponseBox_3AFC
    ''' <summary>
    ''' The trial's stimulus (the test ear's channel and the silent one) and the interval durations in ms
    ''' that the playback lights follow; Przypadki fills them.
    ''' </summary>
    Public FinalSignals_FINAL(), ZEROS_FINAL() As Double
    Public SignalIntervalDuration, NonSignalIntervalDuration As Double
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

        Me.Text = "Response Box : " & CMR.Method & " and " & CMR.Procedure & " procedure"
        ' Button1 is offered only when CMR_Trial.olek is True.
        If CMR_Trial.olek = True Then
            Button1.Visible = True
        Else
            Button1.Visible = False
        End If
        ' Shown and painted here because the first trial plays synchronously later in Load.
        ' Without this the window would not appear until that stimulus had finished.
        Me.Refresh()
        Me.Show()
        Dim FilePath As String
        FilePath = CMR.TempDirectory & "\numlock.exe"
        ' The helper is started without waiting for it. It switches NumLock off so keyboard mode
        ' begins off, matching KeyboardButtonPressed False.
        Process.Start(FilePath, "off")

        OvermodulationButton.Visible = False

        StopButton.Visible = True
        StopButton.Enabled = True

        'Variables to be reset at the beginning of each new measurement :
        CMR.Direction = "down"
        ' Preset to Incorrect so that the first scored miss cannot count as a turnpoint.
        CMR.PreviousAnswer = "Incorrect"
        CMR.NumberOfCOrrectAnswers = 0
        CMR.TurnpointNumber = 0
        ' Each response lowers InitialPairs by 1 before the test. Starting at 3, responses one and
        ' two (3 to 2, 2 to 1) lead to another unscored trial. Response three (1 to 0) is the
        ' first passed to MainExperiment; from then on the value stays at or below 0.
        CMR.InitialPairs = 3
        ' MainExperiment takes its steps from its local deviation2, not from CMR.Deviation.
        CMR.Deviation = CMR.InitialDeviation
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
        CMR_Trial.GapGreenSliderOff()
        StopPressed = True
        Dim DalroLixObject As New DalroLix
        ' Marks the measurement as neither finished nor main before Trial is shown again.
        CMR.SuccesfullyFinished = False
        DalroLixObject.pause(5)
        CMR.MainMeasuremet = False
        CMR_Trial.Show()
        CMR_Trial.Enabled = True
        Dim FilePath As String
        FilePath = CMR.TempDirectory & "\numlock.exe"
        ' NumLock is turned off and keyboard mode is cleared, so the next measurement starts with
        ' mouse input.
        Process.Start(FilePath, "off")
        KeyboardButton.Enabled = False
        KeyboardButtonPressed = False
    End Sub

    Public Sub CanCantHear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Builds and plays one trial at the current level without scoring it or changing the level.
    ''' Load uses it for the first trial, and the response handlers call it while CMR.InitialPairs
    ''' is still above 0. It blocks the UI thread for the whole stimulus and returns after the three
    ''' response buttons are enabled again.
    ''' </summary>
    Public Sub FiveInitials()
        'Unconditionally present the signal, starting 5 trials with a below trheshold signal
        '----------------------------------------------------------------------------------

        Dim SignalGenerationObject As New SignalGeneration

        ' Rnd returns a value in [0, 1), so this gives 1, 2 or 3 with equal chance. For example,
        ' 0.7 gives Int(3.1) = 3.
        CMR.SignalInterval = Int(3 * Rnd() + 1)

        Dim InitialDeviation As Integer
        InitialDeviation = 2 * (CMR.SoundCardResolution / 8)
        Dim DalroLixObject As New DalroLix
        CMR.Response = 0

        ResponseButton1.Visible = True
        ResponseButton1.BackColor = Color.LightGray
        ResponseButton1.Refresh()

        ResponseButton2.Visible = True
        ResponseButton2.BackColor = Color.LightGray
        ResponseButton2.Refresh()

        ResponseButton3.Visible = True
        ResponseButton3.BackColor = Color.LightGray
        ResponseButton3.Refresh()

        ResponseButton1.Enabled = False
        ResponseButton2.Enabled = False
        ResponseButton3.Enabled = False

        Me.Refresh()

        ' Must run after SignalInterval is set, since the stimulus puts the sine into that
        ' interval.
        Przypadki_3AFC() 'The proper procedure name goes here depending on the selection. 

        ' A peak above 1 ends the measurement through the same path as the Stop button; this trial
        ' is neither played nor counted.
        If DalroLix.FindMax(FinalSignals_FINAL) > 1 Then
            MsgBox("Levels are too high")
            StopButton.PerformClick()
        Else
            ReleaseSound()
            Dim NoiseGenerationObject As New NoiseGeneration
            Dim WaveFileName As String
            ' Only resolutions 16 and 24 write a file and build a buffer below, and only Ear
            ' values L and R, in either case, write a file. The generated signal goes to the
            ' chosen ear and ZEROS_FINAL to the other channel.
            If CMR.SoundCardResolution = 16 Then
                If CMR.Ear.ToUpper = "L" Then NoiseGenerationObject.SaveSignalToWaveFile(FinalSignals_FINAL, ZEROS_FINAL, "#.wav", CMR.SamplingRate, "B")
                If CMR.Ear.ToUpper = "R" Then NoiseGenerationObject.SaveSignalToWaveFile(ZEROS_FINAL, FinalSignals_FINAL, "#.wav", CMR.SamplingRate, "B")
            End If
            If CMR.SoundCardResolution = 24 Then
                If CMR.Ear.ToUpper = "L" Then NoiseGenerationObject.SaveSignalTo24BIT_WaveFile(FinalSignals_FINAL, ZEROS_FINAL, "#.wav", CMR.SamplingRate)
                If CMR.Ear.ToUpper = "R" Then NoiseGenerationObject.SaveSignalTo24BIT_WaveFile(ZEROS_FINAL, FinalSignals_FINAL, "#.wav", CMR.SamplingRate)
            End If

            ' The file name is relative, so it is written and loaded against the current directory
            ' at that moment. The SetCurrentDirectory calls below change where the next trial's
            ' file goes.
            WaveFileName = "#.wav"
            System.Windows.Forms.Application.DoEvents()

            If CMR.SoundCardResolution = 16 Then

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
                BufferDescription.ControlVolume = True
                BufferDescription.CanGetCurrentPosition = True
                BufferDescription.StaticBuffer = True
                BufferDescription.LocateInSoftware = True
                ' StickyFocus and GlobalFocus keep this buffer audible when another application
                ' has the input focus.
                BufferDescription.StickyFocus = True
                BufferDescription.GlobalFocus = True
                BufferDescription.ControlPan = True

                'Creating the SecondaryBuffer and set its start-position :
                SignalBuffer = New Microsoft.DirectX.DirectSound.SecondaryBuffer(WaveFileName, BufferDescription, SoundDevice)
                System.IO.Directory.SetCurrentDirectory(CMR.ApplicationRootDirectory)
                ' Play(0, 0) starts from this position rather than from byte 0 and plays once,
                ' without looping. Starting past 0 also keeps the first cursor reading non-zero,
                ' which matters because the loops below treat a reading of 0 as the end of
                ' playback.
                SignalBuffer.SetCurrentPosition(10)
            End If

            If CMR.SoundCardResolution = 24 Then

                System.IO.Directory.SetCurrentDirectory(CMR.ApplicationRootDirectory)

                'Creating a new DirectSound Device and setting its CooperativeLevel :
                SoundDevice = New Microsoft.DirectX.DirectSound.Device
                SoundDevice.SetCooperativeLevel(Me.Handle, Microsoft.DirectX.DirectSound.CooperativeLevel.Priority)

                'Here we're describing the SecondaryBuffer that will be used to play sound
                Dim BufferDescription As New Microsoft.DirectX.DirectSound.BufferDescription
                BufferDescription.ControlPositionNotify = True
                BufferDescription.ControlVolume = True
                BufferDescription.CanGetCurrentPosition = True
                ' This branch sets neither GlobalFocus nor StickyFocus, so the buffer is muted
                ' while another application has the focus.
                BufferDescription.LocateInSoftware = False
                BufferDescription.StaticBuffer = True

                'Creating the SecondaryBuffer and set its start-position :
                SignalBuffer = New Microsoft.DirectX.DirectSound.SecondaryBuffer(WaveFileName, BufferDescription, SoundDevice)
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
            KeyboardButton.Enabled = False
            KeyboardButton.Refresh()
            CMR.KeyBoardActive = False

            System.Windows.Forms.Application.DoEvents()

            CMR.Response = 0

            ' Three copies of the same loop, one per signal position. The signal interval lasts
            ' SignalIntervalDuration and the other two last NonSignalIntervalDuration. The band
            ' edges therefore depend on where the signal is and must match the layout
            ' Przypadki_3AFC builds.
            If CMR.SignalInterval = 1 Then

                If Not SignalBuffer Is Nothing Then SignalBuffer.Play(0, 0)
                ' Stop at the end of the body clears the Playing status, so this makes one pass.
                ' None of the loops inside pump messages: clicks and keys wait in the queue until
                ' the DoEvents after playback.
                While SignalBuffer.Status.Playing
                    ' Moves focus off the Stop button to the next selectable control in tab order.
                    Me.SelectNextControl(StopButton, True, True, True, True)
                    Dim Position As Integer
                    ' The 16-bit path reads the write cursor, which DirectSound keeps ahead of the
                    ' play cursor, so its highlighting runs slightly ahead of the sound. The
                    ' 24-bit path follows the play cursor.
                    If CMR.SoundCardResolution = 16 Then
                        Position = SignalBuffer.WritePosition
                    Else
                        Position = SignalBuffer.PlayPosition
                    End If
                    ' Cursor values are bytes. Bytes per second are 2 channels times bytes per
                    ' sample times SamplingRate: 16-bit at 44100 Hz gives 4 * 44100 = 176400, and
                    ' 24-bit gives 6 * 44100 = 264600. Each edge is moved 50 ms early: a 300 ms
                    ' interval at 16-bit ends its highlight at (0.3 - 0.05) * 176400 = 44100
                    ' bytes. The Position > 0 test skips this band on a reading of 0.
                    While (Position < (CInt(2 * CMR.SoundCardResolution / 8) * CMR.SamplingRate) * (SignalIntervalDuration / 1000 - 0.05) And Position > 0)
                        If CMR.SoundCardResolution = 16 Then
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
                    ' Gap of isi milliseconds: all three buttons gray.
                    While (Position >= (CInt(2 * CMR.SoundCardResolution / 8) * CMR.SamplingRate) * (SignalIntervalDuration / 1000 - 0.05) And Position < (CInt(2 * CMR.SoundCardResolution / 8) * CMR.SamplingRate) * ((CMR.isi_MS + SignalIntervalDuration) / 1000 - 0.05))
                        If CMR.SoundCardResolution = 16 Then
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
                    While (Position >= (CInt(2 * CMR.SoundCardResolution / 8) * CMR.SamplingRate) * ((CMR.isi_MS + SignalIntervalDuration) / 1000 - 0.05) And Position < (CInt(2 * CMR.SoundCardResolution / 8) * CMR.SamplingRate) * ((CMR.isi_MS + SignalIntervalDuration + NonSignalIntervalDuration) / 1000 - 0.05))
                        If CMR.SoundCardResolution = 16 Then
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
                    While (Position > (CInt(2 * CMR.SoundCardResolution / 8) * CMR.SamplingRate) * ((CMR.isi_MS + NonSignalIntervalDuration + SignalIntervalDuration) / 1000 - 0.05) And Position < (CInt(2 * CMR.SoundCardResolution / 8) * CMR.SamplingRate) * ((2 * CMR.isi_MS + NonSignalIntervalDuration + SignalIntervalDuration) / 1000 - 0.05))
                        If CMR.SoundCardResolution = 16 Then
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
                    While (Position > (CInt(2 * CMR.SoundCardResolution / 8) * CMR.SamplingRate) * ((2 * CMR.isi_MS + SignalIntervalDuration + NonSignalIntervalDuration) / 1000 - 0.05) And Position < (CInt(2 * CMR.SoundCardResolution / 8) * CMR.SamplingRate) * ((2 * CMR.isi_MS + 2 * NonSignalIntervalDuration + SignalIntervalDuration) / 1000 - 0.05))
                        If CMR.SoundCardResolution = 16 Then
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
                        If CMR.SoundCardResolution = 16 Then
                            Position = SignalBuffer.WritePosition
                        Else
                            Position = SignalBuffer.PlayPosition
                        End If
                    End While
                    SignalBuffer.Stop()
                End While
            End If

            If CMR.SignalInterval = 2 Then
                If Not SignalBuffer Is Nothing Then SignalBuffer.Play(0, 0)
                While SignalBuffer.Status.Playing
                    Me.SelectNextControl(StopButton, True, True, True, True)
                    Dim Position As Integer
                    If CMR.SoundCardResolution = 16 Then
                        Position = SignalBuffer.WritePosition
                    Else
                        Position = SignalBuffer.PlayPosition
                    End If
                    While (Position < (CInt(2 * CMR.SoundCardResolution / 8) * CMR.SamplingRate) * (NonSignalIntervalDuration / 1000 - 0.05) And Position > 0)
                        If CMR.SoundCardResolution = 16 Then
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
                    While (Position >= (CInt(2 * CMR.SoundCardResolution / 8) * CMR.SamplingRate) * (NonSignalIntervalDuration / 1000 - 0.05) And Position < (CInt(2 * CMR.SoundCardResolution / 8) * CMR.SamplingRate) * ((CMR.isi_MS + NonSignalIntervalDuration) / 1000 - 0.05))
                        If CMR.SoundCardResolution = 16 Then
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
                    While (Position >= (CInt(2 * CMR.SoundCardResolution / 8) * CMR.SamplingRate) * ((CMR.isi_MS + NonSignalIntervalDuration) / 1000 - 0.05) And Position < (CInt(2 * CMR.SoundCardResolution / 8) * CMR.SamplingRate) * ((CMR.isi_MS + SignalIntervalDuration + NonSignalIntervalDuration) / 1000 - 0.05))
                        If CMR.SoundCardResolution = 16 Then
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
                    While (Position > (CInt(2 * CMR.SoundCardResolution / 8) * CMR.SamplingRate) * ((CMR.isi_MS + SignalIntervalDuration + NonSignalIntervalDuration) / 1000 - 0.05) And Position < (CInt(2 * CMR.SoundCardResolution / 8) * CMR.SamplingRate) * ((2 * CMR.isi_MS + NonSignalIntervalDuration + SignalIntervalDuration) / 1000 - 0.05))
                        If CMR.SoundCardResolution = 16 Then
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
                    While (Position > (CInt(2 * CMR.SoundCardResolution / 8) * CMR.SamplingRate) * ((2 * CMR.isi_MS + SignalIntervalDuration + NonSignalIntervalDuration) / 1000 - 0.05) And Position < (CInt(2 * CMR.SoundCardResolution / 8) * CMR.SamplingRate) * ((2 * CMR.isi_MS + 2 * NonSignalIntervalDuration + SignalIntervalDuration) / 1000 - 0.05))
                        If CMR.SoundCardResolution = 16 Then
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
                        If CMR.SoundCardResolution = 16 Then
                            Position = SignalBuffer.WritePosition
                        Else
                            Position = SignalBuffer.PlayPosition
                        End If
                    End While
                    SignalBuffer.Stop()
                End While
            End If

            If CMR.SignalInterval = 3 Then
                If Not SignalBuffer Is Nothing Then SignalBuffer.Play(0, 0)
                While SignalBuffer.Status.Playing
                    Me.SelectNextControl(StopButton, True, True, True, True)
                    Dim Position As Integer
                    If CMR.SoundCardResolution = 16 Then
                        Position = SignalBuffer.WritePosition
                    Else
                        Position = SignalBuffer.PlayPosition
                    End If
                    While (Position < (CInt(2 * CMR.SoundCardResolution / 8) * CMR.SamplingRate) * (NonSignalIntervalDuration / 1000 - 0.05) And Position > 0)
                        If CMR.SoundCardResolution = 16 Then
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
                    While (Position >= (CInt(2 * CMR.SoundCardResolution / 8) * CMR.SamplingRate) * (NonSignalIntervalDuration / 1000 - 0.05) And Position < (CInt(2 * CMR.SoundCardResolution / 8) * CMR.SamplingRate) * ((CMR.isi_MS + NonSignalIntervalDuration) / 1000 - 0.05))
                        If CMR.SoundCardResolution = 16 Then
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
                    While (Position >= (CInt(2 * CMR.SoundCardResolution / 8) * CMR.SamplingRate) * ((CMR.isi_MS + NonSignalIntervalDuration) / 1000 - 0.05) And Position < (CInt(2 * CMR.SoundCardResolution / 8) * CMR.SamplingRate) * ((CMR.isi_MS + 2 * NonSignalIntervalDuration) / 1000 - 0.05))
                        If CMR.SoundCardResolution = 16 Then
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
                    While (Position > (CInt(2 * CMR.SoundCardResolution / 8) * CMR.SamplingRate) * ((CMR.isi_MS + 2 * NonSignalIntervalDuration) / 1000 - 0.05) And Position < (CInt(2 * CMR.SoundCardResolution / 8) * CMR.SamplingRate) * ((2 * CMR.isi_MS + 2 * NonSignalIntervalDuration) / 1000 - 0.05))
                        If CMR.SoundCardResolution = 16 Then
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
                    While (Position > (CInt(2 * CMR.SoundCardResolution / 8) * CMR.SamplingRate) * (2 * (CMR.isi_MS + NonSignalIntervalDuration) / 1000 - 0.05) And Position < (CInt(2 * CMR.SoundCardResolution / 8) * CMR.SamplingRate) * ((2 * CMR.isi_MS + 2 * NonSignalIntervalDuration + SignalIntervalDuration) / 1000 - 0.05))
                        If CMR.SoundCardResolution = 16 Then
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
                        If CMR.SoundCardResolution = 16 Then
                            Position = SignalBuffer.WritePosition
                        Else
                            Position = SignalBuffer.PlayPosition
                        End If
                    End While
                    SignalBuffer.Stop()
                End While
            End If

            System.Windows.Forms.Application.DoEvents()
            SignalBuffer.Stop()

            ' Stop and keyboard input come back before the queued messages are pumped below.
            StopButton.Enabled = True
            KeyboardButton.Enabled = True
            CMR.KeyBoardActive = True
            System.Windows.Forms.Application.DoEvents()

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
            ' The buttons are disabled, queued messages are pumped, and only then are the buttons
            ' enabled. Mouse input that piled up during the loops is therefore dispatched while
            ' the buttons cannot take it.
            ResponseButton1.Enabled = False
            ResponseButton2.Enabled = False
            ResponseButton3.Enabled = False

            System.Windows.Forms.Application.DoEvents()

            'Enable Response Buttons
            CMR.KeyBoardActive = True
            ResponseButton1.Visible = True
            ResponseButton2.Visible = True
            ResponseButton3.Visible = True
            ResponseButton1.Enabled = True
            ResponseButton2.Enabled = True
            ResponseButton3.Enabled = True

            'Increase Trial Count
            CMR.TrialNumber = CMR.TrialNumber + 1

            System.Windows.Forms.Application.DoEvents()
            ' In keyboard mode the KeyboardButton must regain the focus, since only its KeyDown is
            ' handled and SelectNextControl moved focus away. Flag makes this programmatic click
            ' re-assert NumLock on without switching keyboard mode off.
            If KeyboardButtonPressed = True Then
                KeyboardButton.Select()
                KeyboardButton.Focus()
                Flag = True
                KeyboardButton.PerformClick()
                Flag = False
            End If

        End If
        ' Logs the chosen interval even when the trial was not played.
        Console.WriteLine("CMR.SignalInterval = " & CMR.SignalInterval)
    End Sub

    ''' <summary>
    ''' Records response 1, flashes feedback, then starts the next trial from inside this handler.
    ''' The three button handlers and the three numpad cases in KeyboardButton_KeyDown follow the
    ''' same steps, so a change to one needs the others.
    ''' </summary>
    Private Sub ResponseButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ResponseButton1.Click
        CMR.Response = 1
        Dim i As Integer
        Dim GUIDelay As Integer

        Dim DalroLixObject As New DalroLix

        ' Disabled before the feedback so that no further click is taken for this trial.
        ResponseButton1.Enabled = False
        ResponseButton2.Enabled = False
        ResponseButton3.Enabled = False

        ' Decremented on every response, scored or not; the test at the end uses the new value.
        CMR.InitialPairs = CMR.InitialPairs - 1

        GUIDelay = 50

        ' Green for the interval holding the signal, red otherwise. Feedback is shown for the
        ' unscored opening trials too.
        If CMR.SignalInterval = 1 Then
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

        System.Windows.Forms.Application.DoEvents()

        If CMR.InitialPairs > 0 Then
            FiveInitials()
        Else
            MainExperiment(CMR.Response)
        End If
    End Sub
    ''' <summary>
    ''' Same steps as ResponseButton1_Click, for interval 2.
    ''' </summary>
    Private Sub ResponseButton2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ResponseButton2.Click
        CMR.Response = 2
        Dim i As Integer
        Dim GUIDelay As Integer

        Dim DalroLixObject As New DalroLix

        ResponseButton1.Enabled = False
        ResponseButton2.Enabled = False
        ResponseButton3.Enabled = False

        CMR.InitialPairs = CMR.InitialPairs - 1

        GUIDelay = 50

        If CMR.SignalInterval = 2 Then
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
        ResponseButton2.Refresh()


        DalroLixObject.pause(100)

        System.Windows.Forms.Application.DoEvents()

        If CMR.InitialPairs > 0 Then
            FiveInitials()
        Else
            MainExperiment(CMR.Response)
        End If
    End Sub
    ''' <summary>
    ''' Same steps as ResponseButton1_Click, for interval 3.
    ''' </summary>
    Private Sub ResponseButton3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ResponseButton3.Click
        CMR.Response = 3
        Dim i As Integer
        Dim GUIDelay As Integer

        Dim DalroLixObject As New DalroLix

        ResponseButton1.Enabled = False
        ResponseButton2.Enabled = False
        ResponseButton3.Enabled = False

        CMR.InitialPairs = CMR.InitialPairs - 1

        GUIDelay = 50

        If CMR.SignalInterval = 3 Then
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
        ResponseButton3.Refresh()

        DalroLixObject.pause(100)

        System.Windows.Forms.Application.DoEvents()

        If CMR.InitialPairs > 0 Then
            FiveInitials()
        Else
            MainExperiment(CMR.Response)
        End If
    End Sub

    ''' <summary>
    ''' Scores the response to the trial just played and moves the level one step along the up-down
    ''' staircase. It then either plays the next trial at the new level or, once
    ''' CMR.TotalNofTurnpoints turnpoints are recorded, hides this window and hands the turnpoints
    ''' to ResponseBox. The next trial is played synchronously, so this call returns only after that
    ''' stimulus has finished and the buttons are enabled again.
    ''' </summary>
    Public Sub MainExperiment(ByVal Response As Integer)
        Dim InitialDeviation As Integer
        InitialDeviation = 2 * (CMR.SoundCardResolution / 8)

        Dim StrikeRate As Integer
        Dim DalroLixObject As New DalroLix

        Dim SignalGenerationObject As New SignalGeneration
        'Condition for restarting TurnpointNumber counter
        '------------------------------------------------
        If CMR.Procedure = "2d1u" Then CMR.MaxNumOfCorrectAnswers = 2
        If CMR.Procedure = "3d1u" Then CMR.MaxNumOfCorrectAnswers = 3

        ' StrikeRate only changes how many turnpoints use the large step. A total of 12 keeps the
        ' large step through count 4; any other total keeps it through count 2.
        If CMR.TotalNofTurnpoints = 12 Then
            StrikeRate = 1
        Else
            StrikeRate = 2
        End If

        Dim deviation2 As Double
        ' Step size in dB. TurnpointNumber counts the turnpoints already recorded, before this
        ' response is scored. With 12 turnpoints the step is 4 while the count is 0 to 4 and 2
        ' from 5 on. With any other total the limit is 4 / 2 = 2, so the step is 4 for counts 0 to
        ' 2 and 2 from 3 on.
        If CMR.TurnpointNumber <= 4 / StrikeRate Then
            deviation2 = 4
        Else
            deviation2 = 2
        End If

        ' Scoring and level changes happen only while turnpoints are still needed. The second test
        ' further down chooses between the next trial and the final result.
        If CMR.TurnpointNumber < CMR.TotalNofTurnpoints Then
            ' Down always means harder for the listener. With MaskingTypeComboBox index 0 the
            ' signal level is varied and drops; otherwise the noise level is varied and rises. Up
            ' is the mirror image, so a change to a step rule has to be made in both halves.
            If Response = CMR.SignalInterval Then
                CMR.Answer = "Correct"
                CMR.NumberOfCOrrectAnswers = CMR.NumberOfCOrrectAnswers + 1
                ' The level steps down only when the run of correct answers reaches the required
                ' count; shorter runs just accumulate in NumberOfCOrrectAnswers.
                If CMR.NumberOfCOrrectAnswers = CMR.MaxNumOfCorrectAnswers Then
                    ' Completing a run while the track was going up is a reversal, so the level is
                    ' stored as a turnpoint before it is lowered.
                    If CMR.Direction = "up" Then
                        CMR.TurnpointNumber = CMR.TurnpointNumber + 1
                        CMR_Trial.GapGreenSlider()
                        If CMR_Trial.MaskingTypeComboBox.SelectedIndex = 0 Then
                            ' Turnpoints is filled from index 1, because the counter is raised
                            ' before the store. The stored value is the level of the trial just
                            ' answered, taken before this call changes it.
                            CMR.Turnpoints(CMR.TurnpointNumber) = CMR.SignalLevel
                        Else
                            CMR.Turnpoints(CMR.TurnpointNumber) = CMR.NoiseLevel
                        End If
                        Debug.WriteLine("Turnpoint no. " & Convert.ToString(CMR.TurnpointNumber) & " = " & Convert.ToString(Math.Round(CMR.Turnpoints(CMR.TurnpointNumber), 2)) & " dB")
                        CMR.Direction = "down"
                        CMR.NumberOfCOrrectAnswers = 0
                        If CMR_Trial.MaskingTypeComboBox.SelectedIndex = 0 Then
                            CMR.SignalLevel = CMR.SignalLevel - deviation2
                        Else
                            CMR.NoiseLevel = CMR.NoiseLevel + deviation2
                        End If
                    Else
                        ' A completed run while already going down lowers the level without
                        ' recording a turnpoint.
                        If CMR_Trial.MaskingTypeComboBox.SelectedIndex = 0 Then
                            CMR.SignalLevel = CMR.SignalLevel - deviation2
                        Else
                            CMR.NoiseLevel = CMR.NoiseLevel + deviation2
                        End If
                        CMR.NumberOfCOrrectAnswers = 0
                        CMR.Direction = "down"
                    End If
                End If
            End If

            ' Any incorrect answer sends the track up one step. A turnpoint is recorded only when
            ' the answer before was correct. A miss right after the start, where PreviousAnswer is
            ' preset to Incorrect, or a miss after another miss never counts as a reversal.
            If Response <> CMR.SignalInterval Then
                CMR.Answer = "Incorrect"
                If CMR.PreviousAnswer = "Correct" Then
                    ' A count of 0 after a correct answer means that answer completed a run and
                    ' already stepped the level down, so this miss reverses the direction.
                    If CMR.NumberOfCOrrectAnswers = 0 Then
                        CMR.TurnpointNumber = CMR.TurnpointNumber + 1
                        CMR_Trial.GapGreenSlider()
                        If CMR_Trial.MaskingTypeComboBox.SelectedIndex = 0 Then
                            CMR.Turnpoints(CMR.TurnpointNumber) = CMR.SignalLevel
                        Else
                            CMR.Turnpoints(CMR.TurnpointNumber) = CMR.NoiseLevel
                        End If
                        Debug.WriteLine("Turnpoint no. " & Convert.ToString(CMR.TurnpointNumber) & " = " & Convert.ToString(Math.Round(CMR.Turnpoints(CMR.TurnpointNumber), 2)) & " dB")
                    Else
                        ' A partial run broken by a miss counts as a reversal only if the track
                        ' was going down. The count is cleared either way, so
                        ' NumberOfCOrrectAnswers is always 0 after an incorrect answer.
                        If CMR.Direction = "down" Then
                            CMR.TurnpointNumber = CMR.TurnpointNumber + 1
                            CMR_Trial.GapGreenSlider()
                            If CMR_Trial.MaskingTypeComboBox.SelectedIndex = 0 Then
                                CMR.Turnpoints(CMR.TurnpointNumber) = CMR.SignalLevel
                            Else
                                CMR.Turnpoints(CMR.TurnpointNumber) = CMR.NoiseLevel
                            End If
                            Debug.WriteLine("Turnpoint no. " & Convert.ToString(CMR.TurnpointNumber) & " = " & Convert.ToString(Math.Round(CMR.Turnpoints(CMR.TurnpointNumber), 2)) & " dB")
                            CMR.NumberOfCOrrectAnswers = 0
                        End If
                        CMR.NumberOfCOrrectAnswers = 0
                    End If
                End If
                CMR.Direction = "up"
                If CMR_Trial.MaskingTypeComboBox.SelectedIndex = 0 Then
                    CMR.SignalLevel = CMR.SignalLevel + deviation2
                Else
                    CMR.NoiseLevel = CMR.NoiseLevel - deviation2
                End If
            End If

            ' Must come after both branches above, because the incorrect branch reads the value
            ' left by the previous call.
            CMR.PreviousAnswer = CMR.Answer

            System.Windows.Forms.Application.DoEvents()

            ' A level at or above the upper limit is set 0.5 below it, so the next step starts
            ' inside the allowed range. A limit of 90 gives 89.5. This runs before the lower-limit
            ' check.
            If CMR_Trial.MaskingTypeComboBox.SelectedIndex = 0 Then
                If CMR.SignalLevel >= CMR.MaxLevelForSine Then
                    Me.Refresh()
                    DalroLixObject.pause(500)
                    OvermodulationButton.Visible = False
                    Me.Refresh()
                    CMR.SignalLevel = CMR.MaxLevelForSine - 0.5
                End If
            Else
                If CMR.NoiseLevel >= CMR.MaxLevelForNoise Then
                    Me.Refresh()
                    DalroLixObject.pause(500)
                    OvermodulationButton.Visible = False
                    Me.Refresh()
                    CMR.NoiseLevel = CMR.MaxLevelForNoise - 0.5
                End If
            End If
            If CMR_Trial.MaskingTypeComboBox.SelectedIndex = 0 Then
                ' Below the lower limit the level is raised 2 above it and a warning box appears.
                ' The box is modal, so the next trial starts only after it is closed.
                If (CMR.SignalLevel < CMR.MinLevelForSine_TRUE) Then
                    CMR.SignalLevel = CMR.MinLevelForSine_TRUE + 2 'setting ability to avoid ZERO-SOUND-EXECUTION
                    MsgBox("Warning: desired signal level is below the least-significant bit." + vbCrLf + "To achieve lower levels repeat the calibration procedure" + vbCrLf + "and reduce the output voltage of your sound card.", , "CMR")
                End If
            Else
                ' The noise floor sits 12 above MinLevelForSine_TRUE, and a noise level below it
                ' is reset 2 above that floor. With a minimum of 10 the floor is 22 and the reset
                ' value is 24.
                If (CMR.NoiseLevel < CMR.MinLevelForSine_TRUE + 12) Then
                    CMR.NoiseLevel = CMR.MinLevelForSine_TRUE + 12 + 2 'setting ability to avoid ZERO-SOUND-EXECUTION
                    MsgBox("Warning: desired noise level is below the least-significant bit." + vbCrLf + "To achieve lower levels repeat the calibration procedure" + vbCrLf + "and reduce the output voltage of your sound card.", , "CMR")
                End If
            End If
        End If

        ' If the block above recorded the last required turnpoint, the measurement ends in this
        ' same call and no further trial is played.
        If CMR.TurnpointNumber < CMR.TotalNofTurnpoints Then
            Console.WriteLine("CMR.TurnpointNumber   " & CMR.TurnpointNumber)

            ' A new interval is drawn before the stimulus is built, because Przypadki_3AFC places
            ' the sine according to it.
            CMR.SignalInterval = Int(3 * Rnd() + 1)

            'AND NOW we are calling the procedure selected by the user 
            'to renerate proper signal for the current masking iteration:
            Przypadki_3AFC()
            If DalroLix.FindMax(FinalSignals_FINAL) > 1 Then
                MsgBox("Levels are too high")
                StopButton.PerformClick()
            Else


                ReleaseSound()
                Dim NoiseGenerationObject As New NoiseGeneration
                Dim WaveFileName As String

                If CMR.SoundCardResolution = 16 Then
                    If CMR.Ear.ToUpper = "L" Then NoiseGenerationObject.SaveSignalToWaveFile(FinalSignals_FINAL, ZEROS_FINAL, "#.wav", CMR.SamplingRate, "B")
                    If CMR.Ear.ToUpper = "R" Then NoiseGenerationObject.SaveSignalToWaveFile(ZEROS_FINAL, FinalSignals_FINAL, "#.wav", CMR.SamplingRate, "B")
                End If
                If CMR.SoundCardResolution = 24 Then
                    If CMR.Ear.ToUpper = "L" Then NoiseGenerationObject.SaveSignalTo24BIT_WaveFile(FinalSignals_FINAL, ZEROS_FINAL, "#.wav", CMR.SamplingRate)
                    If CMR.Ear.ToUpper = "R" Then NoiseGenerationObject.SaveSignalTo24BIT_WaveFile(ZEROS_FINAL, FinalSignals_FINAL, "#.wav", CMR.SamplingRate)
                End If

                WaveFileName = "#.wav"

                System.Windows.Forms.Application.DoEvents()

                If CMR.SoundCardResolution = 16 Then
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
                    System.IO.Directory.SetCurrentDirectory(CMR.ApplicationRootDirectory)
                    SignalBuffer.SetCurrentPosition(10)
                End If

                If CMR.SoundCardResolution = 24 Then
                    System.IO.Directory.SetCurrentDirectory(CMR.ApplicationRootDirectory)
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

                StopButton.Enabled = False
                KeyboardButton.Enabled = False
                KeyboardButton.Refresh()
                CMR.KeyBoardActive = False

                System.Windows.Forms.Application.DoEvents()
                ' Set again after the buffer is loaded, so the next trial's file is written in
                ' ApplicationRootDirectory.
                System.IO.Directory.SetCurrentDirectory(CMR.ApplicationRootDirectory)

                CMR.Response = 0

                ' This playback and highlighting block is a copy of the one in FiveInitials. Any
                ' change to timing, buffer setup or button handling has to be made in both.
                If CMR.SignalInterval = 1 Then

                    If Not SignalBuffer Is Nothing Then SignalBuffer.Play(0, 0)
                    While SignalBuffer.Status.Playing
                        Me.SelectNextControl(StopButton, True, True, True, True)
                        Dim Position As Integer
                        If CMR.SoundCardResolution = 16 Then
                            Position = SignalBuffer.WritePosition
                        Else
                            Position = SignalBuffer.PlayPosition
                        End If
                        While (Position < (CInt(2 * CMR.SoundCardResolution / 8) * CMR.SamplingRate) * (SignalIntervalDuration / 1000 - 0.05) And Position > 0)
                            If CMR.SoundCardResolution = 16 Then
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
                        While (Position >= (CInt(2 * CMR.SoundCardResolution / 8) * CMR.SamplingRate) * (SignalIntervalDuration / 1000 - 0.05) And Position < (CInt(2 * CMR.SoundCardResolution / 8) * CMR.SamplingRate) * ((CMR.isi_MS + SignalIntervalDuration) / 1000 - 0.05))
                            If CMR.SoundCardResolution = 16 Then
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
                        While (Position >= (CInt(2 * CMR.SoundCardResolution / 8) * CMR.SamplingRate) * ((CMR.isi_MS + SignalIntervalDuration) / 1000 - 0.05) And Position < (CInt(2 * CMR.SoundCardResolution / 8) * CMR.SamplingRate) * ((CMR.isi_MS + SignalIntervalDuration + NonSignalIntervalDuration) / 1000 - 0.05))
                            If CMR.SoundCardResolution = 16 Then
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
                        While (Position > (CInt(2 * CMR.SoundCardResolution / 8) * CMR.SamplingRate) * ((CMR.isi_MS + NonSignalIntervalDuration + SignalIntervalDuration) / 1000 - 0.05) And Position < (CInt(2 * CMR.SoundCardResolution / 8) * CMR.SamplingRate) * ((2 * CMR.isi_MS + NonSignalIntervalDuration + SignalIntervalDuration) / 1000 - 0.05))
                            If CMR.SoundCardResolution = 16 Then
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
                        While (Position > (CInt(2 * CMR.SoundCardResolution / 8) * CMR.SamplingRate) * ((2 * CMR.isi_MS + SignalIntervalDuration + NonSignalIntervalDuration) / 1000 - 0.05) And Position < (CInt(2 * CMR.SoundCardResolution / 8) * CMR.SamplingRate) * ((2 * CMR.isi_MS + 2 * NonSignalIntervalDuration + SignalIntervalDuration) / 1000 - 0.05))
                            If CMR.SoundCardResolution = 16 Then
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
                            If CMR.SoundCardResolution = 16 Then
                                Position = SignalBuffer.WritePosition
                            Else
                                Position = SignalBuffer.PlayPosition
                            End If
                        End While
                        SignalBuffer.Stop()
                    End While
                End If

                If CMR.SignalInterval = 2 Then
                    If Not SignalBuffer Is Nothing Then SignalBuffer.Play(0, 0)
                    While SignalBuffer.Status.Playing
                        Me.SelectNextControl(StopButton, True, True, True, True)
                        Dim Position As Integer
                        If CMR.SoundCardResolution = 16 Then
                            Position = SignalBuffer.WritePosition
                        Else
                            Position = SignalBuffer.PlayPosition
                        End If
                        While (Position < (CInt(2 * CMR.SoundCardResolution / 8) * CMR.SamplingRate) * (NonSignalIntervalDuration / 1000 - 0.05) And Position > 0)
                            If CMR.SoundCardResolution = 16 Then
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
                        While (Position >= (CInt(2 * CMR.SoundCardResolution / 8) * CMR.SamplingRate) * (NonSignalIntervalDuration / 1000 - 0.05) And Position < (CInt(2 * CMR.SoundCardResolution / 8) * CMR.SamplingRate) * ((CMR.isi_MS + NonSignalIntervalDuration) / 1000 - 0.05))
                            If CMR.SoundCardResolution = 16 Then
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
                        While (Position >= (CInt(2 * CMR.SoundCardResolution / 8) * CMR.SamplingRate) * ((CMR.isi_MS + NonSignalIntervalDuration) / 1000 - 0.05) And Position < (CInt(2 * CMR.SoundCardResolution / 8) * CMR.SamplingRate) * ((CMR.isi_MS + SignalIntervalDuration + NonSignalIntervalDuration) / 1000 - 0.05))
                            If CMR.SoundCardResolution = 16 Then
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
                        While (Position > (CInt(2 * CMR.SoundCardResolution / 8) * CMR.SamplingRate) * ((CMR.isi_MS + SignalIntervalDuration + NonSignalIntervalDuration) / 1000 - 0.05) And Position < (CInt(2 * CMR.SoundCardResolution / 8) * CMR.SamplingRate) * ((2 * CMR.isi_MS + NonSignalIntervalDuration + SignalIntervalDuration) / 1000 - 0.05))
                            If CMR.SoundCardResolution = 16 Then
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
                        While (Position > (CInt(2 * CMR.SoundCardResolution / 8) * CMR.SamplingRate) * ((2 * CMR.isi_MS + SignalIntervalDuration + NonSignalIntervalDuration) / 1000 - 0.05) And Position < (CInt(2 * CMR.SoundCardResolution / 8) * CMR.SamplingRate) * ((2 * CMR.isi_MS + 2 * NonSignalIntervalDuration + SignalIntervalDuration) / 1000 - 0.05))
                            If CMR.SoundCardResolution = 16 Then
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
                            If CMR.SoundCardResolution = 16 Then
                                Position = SignalBuffer.WritePosition
                            Else
                                Position = SignalBuffer.PlayPosition
                            End If
                        End While
                        SignalBuffer.Stop()
                    End While
                End If

                If CMR.SignalInterval = 3 Then
                    If Not SignalBuffer Is Nothing Then SignalBuffer.Play(0, 0)
                    While SignalBuffer.Status.Playing
                        Me.SelectNextControl(StopButton, True, True, True, True)
                        Dim Position As Integer
                        If CMR.SoundCardResolution = 16 Then
                            Position = SignalBuffer.WritePosition
                        Else
                            Position = SignalBuffer.PlayPosition
                        End If
                        While (Position < (CInt(2 * CMR.SoundCardResolution / 8) * CMR.SamplingRate) * (NonSignalIntervalDuration / 1000 - 0.05) And Position > 0)
                            If CMR.SoundCardResolution = 16 Then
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
                        While (Position >= (CInt(2 * CMR.SoundCardResolution / 8) * CMR.SamplingRate) * (NonSignalIntervalDuration / 1000 - 0.05) And Position < (CInt(2 * CMR.SoundCardResolution / 8) * CMR.SamplingRate) * ((CMR.isi_MS + NonSignalIntervalDuration) / 1000 - 0.05))
                            If CMR.SoundCardResolution = 16 Then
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
                        While (Position >= (CInt(2 * CMR.SoundCardResolution / 8) * CMR.SamplingRate) * ((CMR.isi_MS + NonSignalIntervalDuration) / 1000 - 0.05) And Position < (CInt(2 * CMR.SoundCardResolution / 8) * CMR.SamplingRate) * ((CMR.isi_MS + 2 * NonSignalIntervalDuration) / 1000 - 0.05))
                            If CMR.SoundCardResolution = 16 Then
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
                        While (Position > (CInt(2 * CMR.SoundCardResolution / 8) * CMR.SamplingRate) * ((CMR.isi_MS + 2 * NonSignalIntervalDuration) / 1000 - 0.05) And Position < (CInt(2 * CMR.SoundCardResolution / 8) * CMR.SamplingRate) * ((2 * CMR.isi_MS + 2 * NonSignalIntervalDuration) / 1000 - 0.05))
                            If CMR.SoundCardResolution = 16 Then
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
                        While (Position > (CInt(2 * CMR.SoundCardResolution / 8) * CMR.SamplingRate) * (2 * (CMR.isi_MS + NonSignalIntervalDuration) / 1000 - 0.05) And Position < (CInt(2 * CMR.SoundCardResolution / 8) * CMR.SamplingRate) * ((2 * CMR.isi_MS + 2 * NonSignalIntervalDuration + SignalIntervalDuration) / 1000 - 0.05))
                            If CMR.SoundCardResolution = 16 Then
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
                            If CMR.SoundCardResolution = 16 Then
                                Position = SignalBuffer.WritePosition
                            Else
                                Position = SignalBuffer.PlayPosition
                            End If
                        End While
                        SignalBuffer.Stop()
                    End While
                End If

                SignalBuffer.Stop()

                System.Windows.Forms.Application.DoEvents()

                StopButton.Enabled = True
                CMR.KeyBoardActive = True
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
                ResponseButton1.Enabled = False
                ResponseButton2.Enabled = False
                ResponseButton3.Enabled = False

                System.Windows.Forms.Application.DoEvents()

                'Enable Response Buttons
                CMR.KeyBoardActive = True
                ResponseButton1.Visible = True
                ResponseButton2.Visible = True
                ResponseButton3.Visible = True
                ResponseButton1.Enabled = True
                ResponseButton2.Enabled = True
                ResponseButton3.Enabled = True

                'Increase Trial Count
                CMR.TrialNumber = CMR.TrialNumber + 1

                System.Windows.Forms.Application.DoEvents()
                If KeyboardButtonPressed = True Then
                    KeyboardButton.Select()
                    KeyboardButton.Focus()
                    Flag = True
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
            ResponseBox.FinalCalculation(CMR.Turnpoints)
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
            FilePath = CMR.TempDirectory & "\numlock.exe"
            ' Process.Start returns without waiting, so NumLock can change after this handler has
            ' finished.
            Process.Start(FilePath, "on")
            KeyboardButton.ForeColor = Color.Green
            KeyboardButtonPressed = True
            CMR.KeyBoardActive = True
        Else
            If Flag = False Then
                Dim FilePath As String
                FilePath = CMR.TempDirectory & "\numlock.exe"
                Process.Start(FilePath, "off")

                KeyboardButton.ForeColor = Color.Black
                KeyboardButtonPressed = False
                CMR.KeyBoardActive = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Handles numpad answers. Only KeyboardButton's KeyDown is wired, so it needs the focus, and
    ''' nothing happens while CMR.KeyBoardActive is False.
    ''' </summary>
    Private Sub KeyboardButton_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles KeyboardButton.KeyDown
        If CMR.KeyBoardActive = True Then
            Dim DalroLixObject As New DalroLix
            Dim GUIDelay As Integer
            Dim i As Integer

            ' Keys.NumPad1 to NumPad3 are reported only with NumLock on. With it off the same keys
            ' arrive as navigation keys and match none of the cases below.
            If My.Computer.Keyboard.NumLock = False Then
                Dim FilePath As String
                FilePath = CMR.TempDirectory & "\numlock.exe"
                Process.Start(FilePath, "on")
            End If
            'Except simbols on numpad 
            If e.KeyCode = Keys.NumPad1 Then
                ' Cleared first so that further KeyDown events dispatched by the pauses or
                ' DoEvents below are ignored until the next trial sets it again.
                CMR.KeyBoardActive = False
                CMR.Response = 1
                ResponseButton1.Enabled = False
                ResponseButton2.Enabled = False
                ResponseButton3.Enabled = False
                CMR.InitialPairs = CMR.InitialPairs - 1

                GUIDelay = 50
                If CMR.SignalInterval = 1 Then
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
                System.Windows.Forms.Application.DoEvents()
                If CMR.InitialPairs > 0 Then
                    FiveInitials()
                Else
                    MainExperiment(CMR.Response)
                End If
            End If
            ' Same steps as NumPad1, for interval 2.
            If e.KeyCode = Keys.NumPad2 Then
                CMR.KeyBoardActive = False
                GUIDelay = 50
                CMR.InitialPairs = CMR.InitialPairs - 1
                CMR.Response = 2
                ResponseButton1.Enabled = False
                ResponseButton2.Enabled = False
                ResponseButton3.Enabled = False
                If CMR.SignalInterval = 2 Then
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
                If CMR.InitialPairs > 0 Then
                    FiveInitials()
                Else
                    MainExperiment(CMR.Response)
                End If
            End If
            ' Same steps as NumPad1, for interval 3.
            If e.KeyCode = Keys.NumPad3 Then
                CMR.KeyBoardActive = False
                GUIDelay = 50
                CMR.InitialPairs = CMR.InitialPairs - 1
                CMR.Response = 3
                ResponseButton1.Enabled = False
                ResponseButton2.Enabled = False
                ResponseButton3.Enabled = False
                If CMR.SignalInterval = 3 Then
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
                If CMR.InitialPairs > 0 Then
                    FiveInitials()
                Else
                    MainExperiment(CMR.Response)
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
        CMR.Turnpoints(5) = 66
        CMR.Turnpoints(6) = 62
        CMR.Turnpoints(7) = 64
        CMR.Turnpoints(8) = 58
        CMR.Turnpoints(9) = 60
        CMR.Turnpoints(10) = 54
        CMR.Turnpoints(11) = 26
        CMR.Turnpoints(12) = 52
        ResponseBox.FinalCalculation(CMR.Turnpoints)
        ResponseBox.SaveResults()
        ResponseBox.DisplayFinalResult()
    End Sub

    ''' <summary>
    ''' Builds the whole three-interval stimulus as one mono array, for CMR's simultaneous masking. Each
    ''' interval holds the masker (SignalGeneration.NarrowBandNoiseAM, SignalDuration long), isi ms of
    ''' silence lie between them, and the tone (CalculateAMSignal) is added to the interval named by
    ''' SignalInterval, starting with its masker.
    ''' </summary>
    Public Sub Przypadki_3AFC()
        Dim i As Integer
        Dim SIGNAL() As Double
        Dim Noise() As Double
        Dim SineSignal() As Double
        Dim obj As SignalGeneration = New SignalGeneration
        Dim Delta_sygnalu As Integer

        SignalIntervalDuration = CMR.SignalDuration_MS
        NonSignalIntervalDuration = CMR.SignalDuration_MS
        ReDim SIGNAL(Int((3 * CMR.SignalDuration_MS / 1000 + 2 * CMR.isi_MS / 1000) * CMR.SamplingRate))
        SineSignal = obj.CalculateAMSignal()
        For Interval As Integer = 1 To 3
            ' Each later interval starts after the ones before it and their gaps.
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

    Private Sub ReleaseSound()
        If Not SignalBuffer Is Nothing Then SignalBuffer.Dispose()
        SignalBuffer = Nothing
        If Not SoundDevice Is Nothing Then SoundDevice.Dispose()
        SoundDevice = Nothing
    End Sub
End Class
