' Runs a two-interval forced-choice adaptive staircase for modulation detection. Each trial places
' the modulated stimulus at random in interval 1 or 2 and plays it through a freshly built
' DirectSound buffer, lighting the button for whichever interval is sounding, then waits for a
' mouse click or a numeric-keypad answer. Load resets the staircase state kept on MainStartup and
' plays the first warm-up trial through FiveInitials. Each answer handler decrements InitialPairs
' and calls FiveInitials again until that count reaches zero; after that, every answer goes to
' ModulationMainExperiment, which scores it, records turnpoints, scales the tracked value and
' plays the next trial. Once TotalNofTurnpoints turnpoints exist, FinalCalculation, SaveResults
' and DisplayFinalResult run in that order, sharing data through MainStartup.Turnpoints and
' MainStartup.Res.
Imports System.IO
Imports Microsoft.DirectX

Public Class ResponseBox
    ''' <summary>
    ''' Counts scored answers in ModulationMainExperiment. Only the first one (Counter = 1) sets the
    ''' starting Direction: down if that answer is correct, up if not. The counter is only ever
    ''' incremented in this class.
    ''' </summary>
    Dim Counter As Integer = 0
    ''' <summary>
    ''' Replaced by a new buffer on every trial, and the previous one is disposed first. The
    ''' playback loops poll its Status and its position while it plays.
    ''' </summary>
    Public SignalBuffer As DirectSound.SecondaryBuffer
    ''' <summary>
    ''' Typed as Object, so SetCooperativeLevel on it is bound at run time. It is disposed and
    ''' recreated just before each new buffer is built, and it is tied to this form's window handle.
    ''' </summary>
    Public SoundDevice As Object = New DirectSound.Device
    ''' <summary>
    ''' Set True when the run is abandoned with the Stop button.
    ''' </summary>
    Public StopPressed As Boolean = False
    ''' <summary>
    ''' True while keyboard answering is switched on through KeyboardButton_Click. After each trial
    ''' it makes the code refocus KeyboardButton, so that button's KeyDown handler receives the
    ''' keypad answer.
    ''' </summary>
    Private KeyboardButtonPressed As Boolean = False
    Private KeyboardPressed As Boolean = False
    ''' <summary>
    ''' Raised only around the programmatic KeyboardButton.PerformClick after a trial. This stops
    ''' KeyboardButton_Click from treating that click as a request to switch keyboard mode off.
    ''' </summary>
    Private Flag As Boolean = False

    ''' <summary>
    ''' Resets the staircase state on MainStartup before the first trial. These values must be in
    ''' place before FiveInitials runs, because the answers that follow reach
    ''' ModulationMainExperiment, which reads Direction, PreviousAnswer, the correct-answer count
    ''' and TurnpointNumber.
    ''' </summary>
    Sub ResponseBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim Numberofpairs As Integer = MainStartup.NumberOfPairs
        Me.Text = "Response Box : " & MainStartup.Method & " and " & MainStartup.Procedure & " procedure"
        ' Button1 ends the run with fixed turnpoints (see Button1_Click), so it is shown only when
        ' ModulationTrial.olek is set.
        If ModulationTrial.olek = True Then
            Button1.Visible = True

        Else
            Button1.Visible = False


        End If
        OvermodulationButton.Visible = False
        StopButton.Visible = True
        StopButton.Enabled = True
        ' Starting with Direction down and PreviousAnswer Incorrect means the first scored wrong
        ' answer cannot be a turnpoint, because a turnpoint on a wrong answer needs the previous
        ' answer to be correct.
        MainStartup.Direction = "down"
        MainStartup.PreviousAnswer = "Incorrect"
        MainStartup.NumberOfCOrrectAnswers = 0
        MainStartup.TurnpointNumber = 0
        ' Base step factor of 1.25. ModulationMainExperiment squares or cubes it while few
        ' turnpoints have been recorded.
        MainStartup.SmallStep = 5 / 4

        ' For AM the deviation is zeroed, because the AM track moves AMDepthCurrent instead.
        If MainStartup.ExperimentType.ToUpper = "AM" Then
            MainStartup.InitialDeviation = 0
        End If

        If MainStartup.ExperimentType = "FM_DL" Then
            MainStartup.Deviation = MainStartup.InitialDeviation - MainStartup.BaseFrequencyDeviation
        End If

        ' The FM track starts from InitialDeviation.
        MainStartup.Deviation = MainStartup.InitialDeviation

        ' Every type other than FM and FM_DL tracks AMDepthCurrent, which starts from the
        ' configured depth.
        MainStartup.AMDepthCurrent = MainStartup.AMModulationDepth

        ' Three warm-up trials. FiveInitials plays the first one from Load, and each answer
        ' decrements this count and replays FiveInitials while the count stays above zero. Answers
        ' 1 and 2 are therefore unscored, and answer 3 is the first one passed to
        ' ModulationMainExperiment.
        MainStartup.InitialPairs = 3


        ' Gives indices 0 to TotalNofTurnpoints. Turnpoints are stored from index 1 onward,
        ' because TurnpointNumber is incremented before each write.
        ReDim MainStartup.Turnpoints(MainStartup.TotalNofTurnpoints)


        ' When the setup form exists, it is shown but disabled for the whole run, and its
        ' threshold data is restored into it.
        If MainStartup.ModulationTrialSetupPresent Then
            ModulationTrial.ExperimentTypeComboBox.Text = MainStartup.ExperimentType
            ModulationTrial.Visible = True
            ModulationTrial.Enabled = False
            ModulationTrial.ModulationThresholdDataRestoration()

            ' Lets the setup form repaint before the blocking first trial starts.
            Application.DoEvents()

        End If


        ' Runs the numlock helper from TempDirectory with the argument off. The Using block
        ' disposes the Process object straight away and does not wait for the helper to exit.
        Using NumLockProcess As System.Diagnostics.Process = System.Diagnostics.Process.Start(MainStartup.TempDirectory & "\numlock.exe", "off")
        End Using

        ' The form is shown and refreshed explicitly because FiveInitials plays the first trial on
        ' the UI thread before Load returns.
        Me.Show()
        Dim AlertFun As New DalroLix
        AlertFun.Pause(500)


        Me.TopMost = True


        Me.Refresh()

        ' Plays the first warm-up trial. The user's answer then arrives through a button or key
        ' handler.
        FiveInitials()


    End Sub

    ''' <summary>
    ''' Abandons the run. Me.Close does not end the handler, which goes on to hand control back to
    ''' the setup form and the main menu and to mark the run as not finished. This handler saves no
    ''' results.
    ''' </summary>
    Public Sub StopButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles StopButton.Click
        Me.Close()

        ' The setup form is re-enabled with its green slider off and made topmost, and its
        ' threshold data is restored again.
        If MainStartup.ModulationTrialSetupPresent Then
            ModulationTrial.GreenSliderOff()
            ModulationTrial.Visible = True
            ModulationTrial.Enabled = True
            ModulationTrial.TopMost = True

            ModulationTrial.ModulationThresholdDataRestoration()
        End If

        MainStartup.ThresholdToolStripMenuItem.Enabled = True
        MainStartup.SettingsToolStripMenuItem.Enabled = True
        MainStartup.ModulationTrialToolStripMenuItem.Enabled = True

        ' StopPressed and SuccesfullyFinished = False record that this run ended without a result.
        Me.StopPressed = True

        Dim pauzeFun As New DalroLix
        MainStartup.SuccesfullyFinished = False


        pauzeFun.Pause(5)


        ' NumLock is forced off again, as at Load, which undoes any change made while keyboard
        ' mode was on.
        Using NumLockProcess As System.Diagnostics.Process = System.Diagnostics.Process.Start(MainStartup.TempDirectory & "\numlock.exe", "off")
        End Using


    End Sub

    Public Sub CanCantHear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Plays one unscored warm-up trial. It picks the target interval, regenerates the stimulus,
    ''' loads it into a fresh buffer, plays it while colouring the button of the interval currently
    ''' sounding, and finally enables the answer buttons. It changes no staircase value such as
    ''' Deviation, AMDepthCurrent or TurnpointNumber; only SignalInterval, Response, TrialNumber and
    ''' KeyBoardActive change.
    ''' </summary>
    Public Sub FiveInitials()
        Dim signaltoset As New SignalGeneration


        ' Rnd() lies in [0, 1), so 2 * Rnd() + 1 lies in [1, 3), and Int gives 1 or 2 with equal
        ' chance. The answer is later checked against this interval.
        MainStartup.SignalInterval = CInt(Int((2 * Rnd()) + 1))


        ' Twice the bytes per sample: 4 for 16-bit and 6 for 24-bit. Multiplied by SamplingRate
        ' and a time in seconds, it turns that time into a byte offset in the buffer. For example,
        ' 16-bit at 44100 Hz and 0.45 s gives 4 × 44100 × 0.45 = 79380 bytes.
        Dim PlayPositionatStart As Integer = CInt(2 * (MainStartup.SoundCardResolution / 8))


        Dim CalrelinPause As New DalroLix

        ' Response 0 means no answer yet; the answer handlers set it to 1 or 2.
        MainStartup.Response = 0


        ResponseButton1.Visible = True
        ResponseButton1.BackColor = System.Drawing.Color.LightGray
        ResponseButton1.Refresh()


        ResponseButton2.Visible = True
        ResponseButton2.BackColor = System.Drawing.Color.LightGray
        ResponseButton2.Refresh()

        ' Both answer buttons stay disabled until playback has finished, so a click during the
        ' stimulus is not taken as an answer.
        ResponseButton1.Enabled = False


        ResponseButton2.Enabled = False

        Me.Refresh()

        'AM turnpoints should not be interrupted by switching the signal on and off
        If MainStartup.ModulationTrialSetupPresent = True Then
            ' A new stimulus is generated only when the setup form is present. BN and NB are
            ' compared case-insensitively, and every other type goes to MakeSignal. Each generator
            ' is given the chosen interval.
            If MainStartup.ExperimentType.ToUpper = "BN" Then
                signaltoset.MakeBroadBandStimuli(MainStartup.SignalInterval)
            Else
                If MainStartup.ExperimentType.ToUpper = "NB" Then
                    signaltoset.MakeNarrowBandOfNoise(MainStartup.SignalInterval)
                Else
                    signaltoset.MakeSignal(MainStartup.SignalInterval)
                End If
            End If

        End If

        ' Relative file name, resolved against the working directory at the moment the buffer is
        ' constructed.
        Dim Signal As String = "#.wav"

        Dim PlayPosition As Integer


        Application.DoEvents()

        ' 16-bit path: a software buffer with global and sticky focus, so the sound stays audible
        ' while another window has focus.
        If MainStartup.SoundCardResolution = 16 Then


            ' The old buffer and device are disposed before their replacements are made, so only
            ' one of each exists at a time. The new device is bound to this form's handle at
            ' Priority cooperative level.
            If Not SignalBuffer Is Nothing Then SignalBuffer.Dispose()
            If Not SoundDevice Is Nothing Then CType(SoundDevice, IDisposable).Dispose()
            SoundDevice = New DirectSound.Device
            SoundDevice.SetCooperativeLevel(Me.Handle, DirectSound.CooperativeLevel.Priority)


            Dim SignalBufferDesc16bit As New DirectSound.BufferDescription

            SignalBufferDesc16bit.Flags = DirectSound.BufferDescriptionFlags.GlobalFocus


            SignalBufferDesc16bit.GlobalFocus = True
            SignalBufferDesc16bit.ControlPan = True
            SignalBufferDesc16bit.ControlPositionNotify = True
            SignalBufferDesc16bit.ControlVolume = True
            SignalBufferDesc16bit.CanGetCurrentPosition = True
            SignalBufferDesc16bit.StaticBuffer = True ' In hardware as well as software
            SignalBufferDesc16bit.LocateInSoftware = True
            SignalBufferDesc16bit.StickyFocus = True
            SignalBufferDesc16bit.GlobalFocus = True

            SignalBufferDesc16bit.ControlPan = True


            ' Loads the whole wave file into a static secondary buffer. Caps.BufferBytes then
            ' gives its size, which the last playback phase waits for.
            SignalBuffer = New DirectSound.SecondaryBuffer(Signal, SignalBufferDesc16bit, SoundDevice)

            Directory.SetCurrentDirectory(MainStartup.ApplicationRootDirectory)

            SignalBuffer.SetCurrentPosition(10)

        End If


        ' 24-bit path: the same set-up, except that the working directory is set before the load,
        ' the buffer is not placed in software, and Volume is set to 0. In DirectSound a Volume of
        ' 0 means no attenuation.
        If MainStartup.SoundCardResolution = 24 Then

            Directory.SetCurrentDirectory(MainStartup.ApplicationRootDirectory)

            If Not SignalBuffer Is Nothing Then SignalBuffer.Dispose()
            If Not SoundDevice Is Nothing Then CType(SoundDevice, IDisposable).Dispose()
            SoundDevice = New DirectSound.Device
            SoundDevice.SetCooperativeLevel(Me.Handle, DirectSound.CooperativeLevel.Priority)


            Dim SignalBufferDesc As New DirectSound.BufferDescription
            SignalBufferDesc.Flags = DirectSound.BufferDescriptionFlags.GlobalFocus

            SignalBufferDesc.GlobalFocus = True
            SignalBufferDesc.ControlPan = True
            SignalBufferDesc.ControlPositionNotify = True
            SignalBufferDesc.ControlVolume = True
            SignalBufferDesc.CanGetCurrentPosition = True
            SignalBufferDesc.LocateInSoftware = False 'This is mandatory for 24 bit cards
            SignalBufferDesc.StaticBuffer = True

            SignalBuffer = New DirectSound.SecondaryBuffer(Signal, SignalBufferDesc, SoundDevice)

            SignalBuffer.SetCurrentPosition(10)
            Dim VolumeValue As Integer = 0
            SignalBuffer.Volume = VolumeValue

        End If

        ' Cleared again right before playback, so any answer recorded before this point is
        ' discarded.
        MainStartup.Response = 0


        ' The Stop and keyboard-toggle buttons are disabled for the length of playback and
        ' re-enabled once the buffer stops.
        StopButton.Enabled = False
        KeyboardButton.Enabled = False


        Application.DoEvents()
        ' Play(0, 0) uses priority 0 and no looping flag, so the buffer plays once and
        ' Status.Playing turns false at its end.
        If Not SignalBuffer Is Nothing Then SignalBuffer.Play(0, 0)

        ' Busy-waits on the buffer position in four phases: ResponseButton1 is blue during the
        ' first interval, both buttons are grey during the gap, ResponseButton2 is blue during the
        ' second interval, and the last phase waits for the end of the buffer. The - 0.05 moves
        ' each boundary 50 ms earlier.
        Do While SignalBuffer.Status.Playing

            Me.SelectNextControl(StopButton, True, True, True, True)

            ' The 16-bit path reads WritePosition and the 24-bit path reads PlayPosition. Both are
            ' byte offsets and are compared against the same thresholds.
            If MainStartup.SoundCardResolution = 16 Then
                PlayPosition = SignalBuffer.WritePosition
            Else
                PlayPosition = SignalBuffer.PlayPosition
            End If

            ' Phase 1, the first interval. With 16-bit, 44100 Hz and SignalDuration 0.5 s, the
            ' limit is 4 × 44100 × 0.45 = 79380 bytes. The PlayPosition > 0 test skips this phase
            ' when the position reads 0.
            Do While PlayPosition < CInt(PlayPositionatStart * MainStartup.SamplingRate) * (MainStartup.SignalDuration - 0.05) And PlayPosition > 0



                If MainStartup.SoundCardResolution = 16 Then
                    PlayPosition = SignalBuffer.WritePosition
                Else
                    PlayPosition = SignalBuffer.PlayPosition
                End If

                ResponseButton1.BackColor = System.Drawing.Color.Blue


                ResponseButton1.Refresh()

                ResponseButton2.Visible = True
                ResponseButton2.BackColor = System.Drawing.Color.LightGray

                ResponseButton2.Refresh()

            Loop

            ' Phase 2, the inter-stimulus gap, which ends at isi + SignalDuration - 0.05 seconds.
            ' With isi 0.3 s and the numbers above, that end is 4 × 44100 × 0.75 = 132300 bytes.
            Do While PlayPosition >= CInt(PlayPositionatStart * MainStartup.SamplingRate * (MainStartup.SignalDuration - 0.05)) And PlayPosition < CInt(PlayPositionatStart * MainStartup.SamplingRate * (MainStartup.isi + MainStartup.SignalDuration - 0.05))

                If MainStartup.SoundCardResolution = 16 Then
                    PlayPosition = SignalBuffer.WritePosition
                Else
                    PlayPosition = SignalBuffer.PlayPosition
                End If

                ResponseButton1.BackColor = System.Drawing.Color.LightGray


                ResponseButton1.Refresh()

                ResponseButton2.Visible = True
                ResponseButton2.BackColor = System.Drawing.Color.LightGray

                ResponseButton2.Refresh()


            Loop

            ' Phase 3, the second interval. It has only a lower bound, so it holds until the
            ' position reads below the end of the gap.
            Do While PlayPosition >= CInt(PlayPositionatStart * MainStartup.SamplingRate) * (MainStartup.isi + MainStartup.SignalDuration - 0.05)
                If MainStartup.SoundCardResolution = 16 Then
                    PlayPosition = SignalBuffer.WritePosition
                Else

                    PlayPosition = SignalBuffer.PlayPosition

                End If

                ResponseButton1.BackColor = System.Drawing.Color.LightGray


                ResponseButton1.Refresh()
                ResponseButton2.Visible = True

                ResponseButton2.BackColor = System.Drawing.Color.Blue


                ResponseButton2.Refresh()

            Loop
            ' Phase 4 spins until the position reaches the buffer size or reads 0, and the buffer
            ' is then stopped.
            Do While PlayPosition < CInt(SignalBuffer.Caps.BufferBytes) And PlayPosition <> 0
                If MainStartup.SoundCardResolution = 16 Then
                    PlayPosition = SignalBuffer.WritePosition
                Else

                    PlayPosition = SignalBuffer.PlayPosition

                End If


            Loop

            SignalBuffer.Stop()


            Application.DoEvents()

            StopButton.Enabled = True
            KeyboardButton.Enabled = True

        Loop

        ' Also stops the buffer when Status.Playing was already false and the loop body never ran.
        SignalBuffer.Stop()

        Me.SelectNextControl(StopButton, True, True, True, True)


        Application.DoEvents()

        ' Both buttons return to grey, and they are enabled only after the sound has ended.
        ResponseButton1.BackColor = System.Drawing.Color.LightGray


        ResponseButton1.Refresh()

        ResponseButton2.Visible = True
        ResponseButton2.BackColor = System.Drawing.Color.LightGray

        ResponseButton2.Refresh()


        Me.Refresh()
        ResponseButton2.Refresh()


        ResponseButton1.Enabled = False


        ResponseButton2.Enabled = False

        Application.DoEvents()

        ' Setting KeyBoardActive to True lets KeyboardButton_KeyDown accept one keypad answer. The
        ' key handler clears it again as soon as an answer arrives.
        MainStartup.KeyBoardActive = True

        ResponseButton1.Visible = True
        ResponseButton2.Visible = True
        ResponseButton1.Enabled = True
        ResponseButton2.Enabled = True

        ' TrialNumber counts every trial played, warm-up trials included.
        MainStartup.TrialNumber += 1


        Application.DoEvents()
        ' In keyboard mode the button must have focus for its KeyDown to fire. Setting Flag around
        ' PerformClick keeps that click from switching keyboard mode off while NumLock is on.
        If KeyboardButtonPressed Then
            KeyboardButton.Select()
            KeyboardButton.Focus()

            Flag = True
            KeyboardButton.PerformClick()
            Flag = False

        End If

    End Sub

    ''' <summary>
    ''' Mouse answer for interval 1. It blinks the button lime if interval 1 held the target and red
    ''' otherwise, then starts the next trial from inside this handler. If InitialPairs is still
    ''' positive after the decrement, the next trial is another warm-up; otherwise this answer is
    ''' passed to ModulationMainExperiment.
    ''' </summary>
    Private Sub ResponseButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResponseButton1.Click

        MainStartup.Response = 1

        Dim CalrelinPause As New DalroLix

        ' Both buttons are disabled at once, so a second click during feedback and the next trial
        ' is not counted.
        ResponseButton1.Enabled = False


        ResponseButton2.Enabled = False

        ' Decremented on every answer. After the warm-ups it goes negative, and the > 0 test below
        ' stays false from then on.
        MainStartup.InitialPairs = MainStartup.InitialPairs - 1

        Dim i, WaitPeriod As Integer


        WaitPeriod = 50 '50 ms

        If MainStartup.SignalInterval = 1 Then

            ' Each blink is two 50 ms pauses, so the three blinks give about 300 ms of feedback.
            For i = 1 To 3 '3 blinks
                CalrelinPause.Pause(WaitPeriod)
                ResponseButton1.BackColor = System.Drawing.Color.Lime


                ResponseButton1.Refresh()
                CalrelinPause.Pause(WaitPeriod)
                ResponseButton1.BackColor = System.Drawing.Color.LightGray


                ResponseButton1.Refresh()


            Next
        Else
            For i = 1 To 3 '3 blinks
                CalrelinPause.Pause(WaitPeriod)
                ResponseButton1.BackColor = System.Drawing.Color.Red


                ResponseButton1.Refresh()
                CalrelinPause.Pause(WaitPeriod)
                ResponseButton1.BackColor = System.Drawing.Color.LightGray


                ResponseButton1.Refresh()

            Next
        End If

        ' A short pause after the feedback and before the next stimulus starts.
        CalrelinPause.Pause(100)


        Application.DoEvents()


        ' The next trial, playback included, runs inside this click handler, so the handler
        ' returns only after that trial has finished playing.
        If MainStartup.InitialPairs > 0 Then
            FiveInitials()
        Else
            ' Without the setup form, no staircase step runs and no further trial is played.
            If MainStartup.ModulationTrialSetupPresent Then
                ModulationMainExperiment(MainStartup.Response)
            End If
        End If

    End Sub


    ''' <summary>
    ''' Mirror of ResponseButton1_Click for interval 2. It sets Response = 2, gives feedback on
    ''' ResponseButton2, and blinks lime only when SignalInterval is 2.
    ''' </summary>
    Private Sub ResponseButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResponseButton2.Click


        Dim i, WaitPeriod As Integer

        MainStartup.Response = 2


        Dim CalrelinPause As New DalroLix


        ResponseButton1.Enabled = False


        ResponseButton2.Enabled = False

        ' Same warm-up countdown as in ResponseButton1_Click.
        MainStartup.InitialPairs = MainStartup.InitialPairs - 1

        WaitPeriod = 50 '50 ms

        If MainStartup.SignalInterval = 2 Then

            For i = 1 To 3 '3 blinks
                CalrelinPause.Pause(WaitPeriod)
                ResponseButton2.BackColor = System.Drawing.Color.Lime


                ResponseButton2.Refresh()

                CalrelinPause.Pause(WaitPeriod)
                ResponseButton2.BackColor = System.Drawing.Color.LightGray


                ResponseButton2.Refresh()


            Next
        Else
            For i = 1 To 3 '3 blinks
                CalrelinPause.Pause(WaitPeriod)
                ResponseButton2.BackColor = System.Drawing.Color.Red


                ResponseButton2.Refresh()

                CalrelinPause.Pause(WaitPeriod)
                ResponseButton2.BackColor = System.Drawing.Color.LightGray


                ResponseButton2.Refresh()


            Next
        End If
        ResponseButton2.Refresh()


        CalrelinPause.Pause(100)


        Application.DoEvents()


        If MainStartup.InitialPairs > 0 Then
            FiveInitials()
        Else
            If MainStartup.ModulationTrialSetupPresent Then
                ModulationMainExperiment(MainStartup.Response)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Scores one answer against SignalInterval and moves the adaptive track. It then either plays
    ''' the next trial or, once TotalNofTurnpoints turnpoints are recorded, computes, saves and
    ''' shows the result. The tracked value is Deviation for FM, DifferenceDeviation for FM_DL, and
    ''' AMDepthCurrent for the other types. A completed run of MaxNumOfCorrectAnswers correct
    ''' answers divides it by the step factor, and each wrong answer multiplies it.
    ''' </summary>
    Public Sub ModulationMainExperiment(ByVal Response As Integer)

        ' Same bytes-per-second scale as in FiveInitials.
        Dim PlayPositionatStart As Integer = CInt(2 * (MainStartup.SoundCardResolution / 8))
        Dim lSmallStep As Integer
        Dim CalrelinPause As New DalroLix
        Dim Nazwa As String
        Dim NewModulationRand As New SignalGeneration
        Dim SmallStep As Double

        ' Procedures other than 2d1u and 3d1u leave MaxNumOfCorrectAnswers at whatever value
        ' MainStartup already holds.
        If MainStartup.Procedure = "2d1u" Then
            MainStartup.MaxNumOfCorrectAnswers = 2
        End If

        If MainStartup.Procedure = "3d1u" Then
            MainStartup.MaxNumOfCorrectAnswers = 3
        End If

        MainStartup.SmallStep = 5 / 4
        ' lSmallStep sets the turnpoint limits for the step size: limits 2 and 4 with 12
        ' turnpoints, and 1 and 2 with any other count.
        If MainStartup.TotalNofTurnpoints = 12 Then
            lSmallStep = 1
        Else
            lSmallStep = 2
        End If

        ' The step factor shrinks as turnpoints accumulate, from 1.25³ = 1.953125 to 1.25² =
        ' 1.5625 and then 1.25. With 12 turnpoints, turnpoints 0 to 2 use 1.953125, 3 to 4 use
        ' 1.5625, and 5 onward use 1.25. With 8 or 10 turnpoints, the breaks come after 1 and
        ' after 2.
        If MainStartup.TurnpointNumber <= 2 / lSmallStep Then

            SmallStep = MainStartup.SmallStep * MainStartup.SmallStep * MainStartup.SmallStep

        Else
            If MainStartup.TurnpointNumber > 2 / lSmallStep And MainStartup.TurnpointNumber <= 4 / lSmallStep Then
                SmallStep = MainStartup.SmallStep * MainStartup.SmallStep

            Else
                SmallStep = MainStartup.SmallStep
            End If
        End If

        ' Scoring runs only while turnpoints remain. The same test is repeated after scoring to
        ' choose between a new trial and finishing.
        If MainStartup.TurnpointNumber < MainStartup.TotalNofTurnpoints Then


            ' Correct answer: the value goes down only once MaxNumOfCorrectAnswers correct answers
            ' in a row have been given.
            If Response = MainStartup.SignalInterval Then
                Counter += 1
                If Counter = 1 Then
                    MainStartup.Direction = "down"
                End If

                MainStartup.Answer = "Correct"

                MainStartup.NumberOfCOrrectAnswers = MainStartup.NumberOfCOrrectAnswers + 1

                ' A completed correct run while Direction is up reverses the track from rising to
                ' falling. The current value is therefore stored as a turnpoint before it is
                ' divided.
                If MainStartup.NumberOfCOrrectAnswers = MainStartup.MaxNumOfCorrectAnswers Then
                    If MainStartup.Direction = "up" Then
                        MainStartup.TurnpointNumber += 1
                        ' The setup form's GreenSlider is called at every recorded turnpoint.
                        ModulationTrial.GreenSlider()

                        If MainStartup.ExperimentType = "FM" Then

                            MainStartup.Turnpoints(MainStartup.TurnpointNumber) = MainStartup.Deviation

                            ' For FM and FM_DL, Button1 flashes briefly at each turnpoint.
                            Button1.Visible = True
                            DalroLix.Pause(1)
                            Button1.Visible = False


                            Console.WriteLine("Turnpoint no. " & Convert.ToString(MainStartup.TurnpointNumber) & " = " & Convert.ToString(Math.Round(MainStartup.Turnpoints(MainStartup.TurnpointNumber), 2)) + "  Hz")

                        Else
                            If MainStartup.ExperimentType = "FM_DL" Then

                                Button1.Visible = True
                                MainStartup.Turnpoints(MainStartup.TurnpointNumber) = MainStartup.DifferenceDeviation
                                DalroLix.Pause(1)
                                Button1.Visible = False

                                Console.WriteLine("Turnpoint FM_DL no. " & Convert.ToString(MainStartup.TurnpointNumber) & " = " & Convert.ToString(Math.Round(MainStartup.Turnpoints(MainStartup.TurnpointNumber), 2)) + "  Hz")


                            Else
                                MainStartup.Turnpoints(MainStartup.TurnpointNumber) = MainStartup.AMDepthCurrent
                                Debug.WriteLine("Turnpoint no. " & Convert.ToString(MainStartup.TurnpointNumber) & " = " & Convert.ToString(Math.Round(100.0# * MainStartup.Turnpoints(MainStartup.TurnpointNumber), 2)) + "  %")

                            End If

                        End If

                        ' Resets the run count and marks the track as falling for the next
                        ' reversal test.
                        MainStartup.Direction = "down"
                        MainStartup.NumberOfCOrrectAnswers = 0

                        Console.WriteLine(MainStartup.ExperimentType)
                        If MainStartup.ExperimentType = "FM" Then
                            ' For example, a Deviation of 100 Hz with factor 1.5625 becomes 64 Hz.
                            MainStartup.Deviation = MainStartup.Deviation / SmallStep
                        Else
                            If MainStartup.ExperimentType = "FM_DL" Then
                                MainStartup.DifferenceDeviation = MainStartup.DifferenceDeviation / SmallStep
                            Else
                                MainStartup.AMDepthCurrent = MainStartup.AMDepthCurrent / SmallStep
                                Console.WriteLine("1.MainStartup.AMDepthCurrent = " & MainStartup.AMDepthCurrent)
                            End If
                        End If
                    Else
                        ' A completed run while the track is already falling records no turnpoint;
                        ' it only takes the downward step and resets the count.
                        If MainStartup.ExperimentType = "FM_DL" Then
                            MainStartup.DifferenceDeviation = MainStartup.DifferenceDeviation / SmallStep

                        End If
                        If MainStartup.ExperimentType = "FM" Then
                            MainStartup.Deviation = MainStartup.Deviation / SmallStep
                        Else
                            MainStartup.AMDepthCurrent = MainStartup.AMDepthCurrent / SmallStep
                        End If

                        MainStartup.NumberOfCOrrectAnswers = 0
                        MainStartup.Direction = "down"
                    End If
                End If


            End If


            ' Wrong answer: the value goes up by one step after every wrong answer, with no run
            ' needed.
            If Response <> MainStartup.SignalInterval Then
                Counter += 1
                If Counter = 1 Then
                    MainStartup.Direction = "up"
                End If

                MainStartup.Answer = "Incorrect"
                ' A turnpoint on a wrong answer needs the previous answer to have been correct.
                ' Two wrong answers in a row record nothing.
                If MainStartup.PreviousAnswer = "Correct" Then


                    ' A count of 0 after a correct answer means that answer completed a run and
                    ' stepped down. This wrong answer therefore reverses the track and is recorded
                    ' as a turnpoint.
                    If MainStartup.NumberOfCOrrectAnswers = 0 Then
                        MainStartup.TurnpointNumber = MainStartup.TurnpointNumber + 1
                        ModulationTrial.GreenSlider()

                        If MainStartup.ExperimentType = "FM" Then

                            MainStartup.Turnpoints(MainStartup.TurnpointNumber) = MainStartup.Deviation

                            Debug.WriteLine("Turnpoint FM_DL no. " & Convert.ToString(MainStartup.TurnpointNumber) & " = " & Convert.ToString(Math.Round(MainStartup.Turnpoints(MainStartup.TurnpointNumber), 2)) + "  Hz")

                        Else
                            If MainStartup.ExperimentType = "FM_DL" Then

                                MainStartup.Turnpoints(MainStartup.TurnpointNumber) = MainStartup.DifferenceDeviation
                                Debug.WriteLine("Turnpoint no. " & Convert.ToString(MainStartup.TurnpointNumber) & " = " & Convert.ToString(Math.Round(MainStartup.Turnpoints(MainStartup.TurnpointNumber), 2)) + "  Hz")


                            Else
                                MainStartup.Turnpoints(MainStartup.TurnpointNumber) = MainStartup.AMDepthCurrent

                                Debug.WriteLine("Turnpoint no. " & Convert.ToString(MainStartup.TurnpointNumber) & " = " & Convert.ToString(Math.Round(100.0# * MainStartup.Turnpoints(MainStartup.TurnpointNumber), 2)) + "  %")

                            End If

                        End If


                    Else
                        ' Partial correct run: it is a turnpoint only if the last step was
                        ' downward. With Direction up, the track keeps rising and no turnpoint is
                        ' recorded.
                        If MainStartup.Direction = "down" Then
                            MainStartup.TurnpointNumber += 1
                            ModulationTrial.GreenSlider()

                            If MainStartup.ExperimentType = "FM" Then

                                MainStartup.Turnpoints(MainStartup.TurnpointNumber) = MainStartup.Deviation

                                Debug.WriteLine("Turnpoint no. " & Convert.ToString(MainStartup.TurnpointNumber) & " = " & Convert.ToString(Math.Round(MainStartup.Turnpoints(MainStartup.TurnpointNumber), 2)) + "  Hz")

                            Else
                                If MainStartup.ExperimentType = "FM_DL" Then


                                    MainStartup.Turnpoints(MainStartup.TurnpointNumber) = MainStartup.DifferenceDeviation

                                    Debug.WriteLine("Turnpoint FM_DL no. " & Convert.ToString(MainStartup.TurnpointNumber) & " = " & Convert.ToString(Math.Round(MainStartup.Turnpoints(MainStartup.TurnpointNumber), 2)) + "  Hz")

                                Else

                                    MainStartup.Turnpoints(MainStartup.TurnpointNumber) = MainStartup.AMDepthCurrent
                                    Debug.WriteLine("Turnpoint no. " & Convert.ToString(MainStartup.TurnpointNumber) & " = " & Convert.ToString(Math.Round(100.0# * MainStartup.Turnpoints(MainStartup.TurnpointNumber), 2)) + "  %")


                                End If

                            End If
                            MainStartup.NumberOfCOrrectAnswers = 0

                        End If
                        ' Any partial run of correct answers is discarded by a wrong answer.
                        MainStartup.NumberOfCOrrectAnswers = 0
                    End If

                End If


                ' Direction is set to up only after the turnpoint tests, so those tests still see
                ' the direction of the previous step.
                MainStartup.Direction = "up"


                If MainStartup.ExperimentType = "FM_DL" Then
                    MainStartup.DifferenceDeviation = MainStartup.DifferenceDeviation * SmallStep

                End If

                ' For example, an AM depth of 0.1 with factor 1.953125 becomes about 0.195.
                If MainStartup.ExperimentType = "FM" Then
                    MainStartup.Deviation = MainStartup.Deviation * SmallStep
                Else
                    MainStartup.AMDepthCurrent = MainStartup.AMDepthCurrent * SmallStep
                End If

            End If

            ' PreviousAnswer is updated after all the turnpoint tests, which must compare against
            ' the answer before this one.
            MainStartup.PreviousAnswer = MainStartup.Answer

            ' Caps the FM track at half of SignalFrequency, for example 500 Hz for a 1000 Hz
            ' carrier. OvermodulationButton is shown for the length of the pause.
            If MainStartup.ExperimentType = "FM" Or MainStartup.ExperimentType = "FM_DL" Then
                If MainStartup.Deviation > 0.5 * MainStartup.SignalFrequency Or MainStartup.DifferenceDeviation > 0.5 * MainStartup.SignalFrequency Then
                    OvermodulationButton.Visible = True
                    OvermodulationButton.Show()
                    Me.Refresh()
                    CalrelinPause.Pause(500)
                    OvermodulationButton.Visible = False
                    Me.Refresh()
                    MainStartup.Deviation = 0.5 * MainStartup.SignalFrequency
                End If

            Else
                ' The AM depth is capped at 1, which the debug output shows as 100 %.
                If MainStartup.AMDepthCurrent > 1.0# Then
                    OvermodulationButton.Visible = True
                    OvermodulationButton.Show()
                    Me.Refresh()
                    CalrelinPause.Pause(500)
                    OvermodulationButton.Visible = False
                    Me.Refresh()
                    MainStartup.AMDepthCurrent = 1.0#
                End If
            End If
        End If

        ' Turnpoints still remain, so the next trial is generated and played in the same way as in
        ' FiveInitials.
        If MainStartup.TurnpointNumber < MainStartup.TotalNofTurnpoints Then

            ' A new target interval, 1 or 2, is drawn for the next trial.
            MainStartup.SignalInterval = CInt(Int((2 * Rnd()) + 1))

            If MainStartup.ModulationTrialSetupPresent = True Then
                If MainStartup.ExperimentType.ToUpper = "BN" Then
                    NewModulationRand.MakeBroadBandStimuli(MainStartup.SignalInterval)
                Else
                    If MainStartup.ExperimentType.ToUpper = "NB" Then
                        NewModulationRand.MakeNarrowBandOfNoise(MainStartup.SignalInterval)
                    Else
                        NewModulationRand.MakeSignal(MainStartup.SignalInterval)
                    End If
                End If

            End If


            ' The same relative stimulus file name as in FiveInitials.
            Nazwa = "#.wav"

            Application.DoEvents()


            If MainStartup.SoundCardResolution = 16 Then

                If Not SignalBuffer Is Nothing Then SignalBuffer.Dispose()
                If Not SoundDevice Is Nothing Then CType(SoundDevice, IDisposable).Dispose()
                SoundDevice = New DirectSound.Device
                SoundDevice.SetCooperativeLevel(Me.Handle, DirectSound.CooperativeLevel.Priority)

                Dim SignalBufferDesc16bit As New DirectSound.BufferDescription
                SignalBufferDesc16bit.Flags = DirectSound.BufferDescriptionFlags.GlobalFocus

                SignalBufferDesc16bit.GlobalFocus = True
                SignalBufferDesc16bit.ControlPan = True
                SignalBufferDesc16bit.ControlPositionNotify = True
                SignalBufferDesc16bit.ControlVolume = True
                SignalBufferDesc16bit.CanGetCurrentPosition = True
                SignalBufferDesc16bit.StaticBuffer = True ' In hardware as well as software
                SignalBufferDesc16bit.LocateInSoftware = True
                SignalBufferDesc16bit.StickyFocus = True
                SignalBufferDesc16bit.GlobalFocus = True

                SignalBufferDesc16bit.ControlPan = True


                SignalBuffer = New DirectSound.SecondaryBuffer(Nazwa, SignalBufferDesc16bit, SoundDevice)

                Directory.SetCurrentDirectory(MainStartup.ApplicationRootDirectory)


                SignalBuffer.SetCurrentPosition(10)

            End If


            If MainStartup.SoundCardResolution = 24 Then

                Directory.SetCurrentDirectory(MainStartup.ApplicationRootDirectory)

                Me.Refresh()

                If Not SignalBuffer Is Nothing Then SignalBuffer.Dispose()
                If Not SoundDevice Is Nothing Then CType(SoundDevice, IDisposable).Dispose()
                SoundDevice = New DirectSound.Device
                SoundDevice.SetCooperativeLevel(Me.Handle, DirectSound.CooperativeLevel.Priority)


                Dim SignalBufferDesc As New DirectSound.BufferDescription
                SignalBufferDesc.Flags = DirectSound.BufferDescriptionFlags.GlobalFocus
                SignalBufferDesc.GlobalFocus = True
                SignalBufferDesc.ControlPan = True
                SignalBufferDesc.ControlPositionNotify = True
                SignalBufferDesc.ControlVolume = True
                SignalBufferDesc.CanGetCurrentPosition = True
                SignalBufferDesc.LocateInSoftware = False ' Must be used for 24 bit cards due to bug in DS
                SignalBufferDesc.StaticBuffer = True


                SignalBuffer = New DirectSound.SecondaryBuffer(Nazwa, SignalBufferDesc, SoundDevice)

                SignalBuffer.SetCurrentPosition(10)

                Dim VolumeValue As Integer = 0

                SignalBuffer.Volume = VolumeValue

            End If

            StopButton.Enabled = False
            KeyboardButton.Enabled = False


            Application.DoEvents()

            ' The working directory is reset before playback, whichever resolution path was taken.
            Directory.SetCurrentDirectory(MainStartup.ApplicationRootDirectory)


            MainStartup.Response = 0
            ' Plays once, with no looping.
            If Not SignalBuffer Is Nothing Then SignalBuffer.Play(0, 0)

            ' The same four-phase position loop as in FiveInitials, except that the position is
            ' re-read between phases and the whole form is refreshed on each pass.
            Do While SignalBuffer.Status.Playing
                Me.SelectNextControl(StopButton, True, True, True, True)


                Dim PlayPosition As Integer


                If MainStartup.SoundCardResolution = 16 Then
                    PlayPosition = SignalBuffer.WritePosition
                Else
                    PlayPosition = SignalBuffer.PlayPosition
                End If


                ' Phase 1: ResponseButton1 is blue while the position is below the end of the
                ' first interval.
                Do While PlayPosition < PlayPositionatStart * MainStartup.SamplingRate * (MainStartup.SignalDuration - 0.05) And PlayPosition > 0

                    If MainStartup.SoundCardResolution = 16 Then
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
                Loop

                If MainStartup.SoundCardResolution = 16 Then
                    PlayPosition = SignalBuffer.WritePosition
                Else
                    PlayPosition = SignalBuffer.PlayPosition
                End If

                ' Phase 2: both buttons are grey during the inter-stimulus gap.
                Do While PlayPosition >= PlayPositionatStart * MainStartup.SamplingRate * (MainStartup.SignalDuration - 0.05) And PlayPosition < PlayPositionatStart * MainStartup.SamplingRate * (MainStartup.isi + MainStartup.SignalDuration - 0.05)

                    If MainStartup.SoundCardResolution = 16 Then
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
                Loop
                If MainStartup.SoundCardResolution = 16 Then
                    PlayPosition = SignalBuffer.WritePosition
                Else

                    PlayPosition = SignalBuffer.PlayPosition

                End If

                ' Phase 3: ResponseButton2 is blue from the end of the gap onward.
                Do While PlayPosition >= PlayPositionatStart * MainStartup.SamplingRate * (MainStartup.isi + MainStartup.SignalDuration - 0.05)


                    If MainStartup.SoundCardResolution = 16 Then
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

                Loop
                If MainStartup.SoundCardResolution = 16 Then
                    PlayPosition = SignalBuffer.WritePosition
                Else

                    PlayPosition = SignalBuffer.PlayPosition

                End If

                ' Phase 4: waits for the end of the buffer, or for the position to read 0.
                Do While PlayPosition < CInt(SignalBuffer.Caps.BufferBytes) And PlayPosition <> 0
                    If MainStartup.SoundCardResolution = 16 Then
                        PlayPosition = SignalBuffer.WritePosition

                    Else

                        PlayPosition = SignalBuffer.PlayPosition
                    End If

                Loop

                SignalBuffer.Stop()

            Loop

            SignalBuffer.Stop()

            Me.SelectNextControl(StopButton, True, True, True, True)


            Application.DoEvents()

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

            Application.DoEvents()

            ' Allows one keypad answer for this trial.
            MainStartup.KeyBoardActive = True

            ResponseButton1.Visible = True
            ResponseButton2.Visible = True
            ResponseButton1.Enabled = True
            ResponseButton2.Enabled = True

            MainStartup.TrialNumber += 1


            Application.DoEvents()

            ' Refocuses the keyboard button after each trial, exactly as in FiveInitials.
            If KeyboardButtonPressed = True Then
                KeyboardButton.Select()
                KeyboardButton.Focus()

                Flag = True
                KeyboardButton.PerformClick()
                Flag = False
            End If

        Else



            ' The last turnpoint is recorded, so the form is hidden and the results are computed
            ' into MainStartup.Res, written to file and shown. SaveResults reads Res and
            ' Turnpoints, so this order must be kept.
            Me.Hide()

            FinalCalculation(MainStartup.Turnpoints)

            SaveResults()

            DisplayFinalResult()


        End If

    End Sub

    ''' <summary>
    ''' Discards the first Geom_Ini_TP turnpoints and summarises the rest on a log10 scale, writing
    ''' into MainStartup.Res and returning that same array. Res(1) is the geometric mean and Res(2)
    ''' the SD of the log10 values, divided by N rather than N - 1. Res(3) is half the linear
    ''' distance between mean × 10^SD and mean / 10^SD. For AM and NB only, Res(4) is that span in
    ''' 10·log10 units, which equals 10 × Res(2).
    ''' </summary>
    Public Function FinalCalculation(ByVal Turnpoints() As Double) As Double()
        Dim i, size, TPTU, Geom_Ini_TP, Ini_TPTU, higher_size As Integer

        MainStartup.Res(1) = 0.0#
        MainStartup.Res(2) = 0.0#
        MainStartup.Res(3) = 0.0#
        MainStartup.Res(4) = 0.0#


        ' Kept turnpoints: indices 5 to 12 (8 values) for 12, 3 to 10 (8 values) for 10, and 3 to
        ' 8 (6 values) for 8. These counts match FinalTPTU in SaveResults.
        If MainStartup.TotalNofTurnpoints = 12 Then
            Geom_Ini_TP = 4
        Else
            Geom_Ini_TP = 2
        End If

        ' Res must reach at least index 6, or this loop throws.
        For i = 1 To 6
            MainStartup.Res(i) = 0.0#
        Next i

        If (MainStartup.ExperimentType = "AM") Or (MainStartup.ExperimentType = "NB") Then
            'AM calibration
            Ini_TPTU = Geom_Ini_TP + 1
            higher_size = MainStartup.TotalNofTurnpoints
            For i = Ini_TPTU To higher_size

                ' A worked example: kept values 0.1 and 0.001 have log10 values -1 and -3, with
                ' mean -2, so Res(1) = 0.01, SD = 1, Res(3) = (0.1 - 0.001) / 2 = 0.0495 and
                ' Res(4) = 10. A turnpoint of 0 gives Log10 = negative infinity, which is carried
                ' into every result.
                MainStartup.Res(1) = MainStartup.Res(1) + Math.Log10(Turnpoints(i))

            Next i
            MainStartup.Res(1) = MainStartup.Res(1) / (MainStartup.TotalNofTurnpoints - Geom_Ini_TP)
            MainStartup.Res(1) = 10.0 ^ MainStartup.Res(1)
            'standard deviation of log values
            TPTU = Geom_Ini_TP + 1
            size = MainStartup.TotalNofTurnpoints
            For i = Ini_TPTU To size
                MainStartup.Res(2) = MainStartup.Res(2) + (Math.Log10(Turnpoints(i)) - Math.Log10(MainStartup.Res(1))) * (Math.Log10(Turnpoints(i)) - Math.Log10(MainStartup.Res(1)))
            Next i
            MainStartup.Res(2) = Math.Sqrt(MainStartup.Res(2) / (MainStartup.TotalNofTurnpoints - Geom_Ini_TP))
            'Corresponding interval of SD
            MainStartup.Res(3) = ((MainStartup.Res(1) * (10.0 ^ MainStartup.Res(2))) - (MainStartup.Res(1) / (10.0 ^ MainStartup.Res(2)))) / 2.0
            ' 10·log10(m × 10^SD) minus 10·log10(m / 10^SD) is 20 × SD, so halving it gives 10 ×
            ' SD.
            MainStartup.Res(4) = ((10.0 * Math.Log10(MainStartup.Res(1) * (10.0 ^ MainStartup.Res(2)))) - (10.0 * Math.Log10(MainStartup.Res(1) / (10.0 ^ MainStartup.Res(2))))) / 2.0

        End If

        ' FM and FM_DL use the same mean, SD and linear span; Res(4) stays 0.
        If (MainStartup.ExperimentType = "FM") Or (MainStartup.ExperimentType = "FM_DL") Then

            Ini_TPTU = Geom_Ini_TP + 1
            size = MainStartup.TotalNofTurnpoints
            For i = Ini_TPTU To size

                MainStartup.Res(1) = MainStartup.Res(1) + Math.Log10(Turnpoints(i))

            Next i
            MainStartup.Res(1) = MainStartup.Res(1) / (MainStartup.TotalNofTurnpoints - Geom_Ini_TP)
            MainStartup.Res(1) = 10.0 ^ MainStartup.Res(1)
            'standard deviation of log values
            TPTU = Geom_Ini_TP + 1
            higher_size = MainStartup.TotalNofTurnpoints
            For i = Ini_TPTU To higher_size
                MainStartup.Res(2) = MainStartup.Res(2) + (Math.Log10(Turnpoints(i)) - Math.Log10(MainStartup.Res(1))) * (Math.Log10(Turnpoints(i)) - Math.Log10(MainStartup.Res(1)))
            Next i
            MainStartup.Res(2) = Math.Sqrt(MainStartup.Res(2) / (MainStartup.TotalNofTurnpoints - Geom_Ini_TP))
            'Corresponding interval of SD
            MainStartup.Res(3) = ((MainStartup.Res(1) * (10.0 ^ MainStartup.Res(2))) - (MainStartup.Res(1) / (10.0 ^ MainStartup.Res(2)))) / 2.0

        End If

        ' Returns MainStartup.Res itself, so callers that ignore the return value still find the
        ' results there.
        Return MainStartup.Res


    End Function

    ''' <summary>
    ''' Writes a plain-text report for the run into OUT_data\&lt;Subject&gt; under
    ''' ApplicationRootDirectory. The report holds a header, the experiment settings, all turnpoints
    ''' four to a row, and the summary from MainStartup.Res. It changes the working directory while
    ''' it runs and restores it at the end. FinalCalculation must have run first.
    ''' </summary>
    Public Sub SaveResults()

        'Save Final Analysis for subject participating in experiment
        Dim CalrelinPause As New DalroLix

        Dim Empty, FinalTPTU, GT As Integer
        Dim s As String

        Dim previous As System.IO.DirectoryInfo
        Dim Files() As System.IO.FileInfo

        Dim dzien, miesiac As String

        Dim WhichInteger As Integer

        ' Indices 0 to 40. Entries left unset are Nothing, which WriteAllLines writes as empty
        ' lines.
        Dim Wyniki_do_pliku(40) As String
        Dim Rok As String

        ' Set directory
        Directory.SetCurrentDirectory(MainStartup.ApplicationRootDirectory)

        ' Day and month are padded to two digits, so 5 becomes 05.
        dzien = Convert.ToString(Date.Now.Day)
        If Len(dzien) = 1 Then dzien = "0" & dzien
        miesiac = Convert.ToString(Date.Now.Month)
        If Len(miesiac) = 1 Then miesiac = "0" & miesiac
        Rok = Convert.ToString(Date.Now.Year)
        ' Characters 2 and 3 of the four-digit year string, which are its last two digits.
        Rok = Rok(2) & Rok(3)

        ' Both folders are created relative to the working directory, which was just set to
        ' ApplicationRootDirectory.
        If Not Directory.Exists(MainStartup.ApplicationRootDirectory & "\OUT_data") Then Directory.CreateDirectory("OUT_data")
        Directory.SetCurrentDirectory("OUT_data")
        If Not Directory.Exists(MainStartup.Subject) Then Directory.CreateDirectory(MainStartup.Subject)
        Directory.SetCurrentDirectory(MainStartup.Subject)
        previous = New IO.DirectoryInfo(Directory.GetCurrentDirectory)

        ' The run number is the count of the subject's existing files for the same day plus one,
        ' so the first run is _1.out, raised past any name already in use.
        Files = previous.GetFiles(MainStartup.Subject + "_" + dzien + miesiac + Rok + "_*.out")

        Dim Number As Integer = Files.Length + 1
        While File.Exists(MainStartup.Subject + "_" + dzien + miesiac + Rok + "_" + Convert.ToString(Number) + ".out")
            Number = Number + 1
        End While
        MainStartup.Nazwa = MainStartup.Subject + "_" + dzien + miesiac + Rok + "_" + Convert.ToString(Number) + ".out"
        ' This suffix names the method and procedure and is appended to the description line.
        s = " using " & MainStartup.Method & " and " & MainStartup.Procedure & "  decision rule."
        If MainStartup.ExperimentType = "FM_DL" Then
            Wyniki_do_pliku(0) = "Difference limens for frequency modulation software by TRW and DLN run at " & Date.Now
        Else
            Wyniki_do_pliku(0) = "Modulation Detection software by TRW and DLN run at " & Date.Now
        End If

        ' The description line depends on the type. Every type that is not FM, FM_DL, AM or BN
        ' gets the narrow-band wording.
        If MainStartup.ExperimentType.ToUpper = "FM" Or MainStartup.ExperimentType.ToUpper = "FM_DL" Then
            Wyniki_do_pliku(1) = Convert.ToString(MainStartup.ExperimentType) & " detection threshold determination/difference limens " & s
        Else
            If MainStartup.ExperimentType.ToUpper = "AM" Then
                Wyniki_do_pliku(1) = Convert.ToString(MainStartup.ExperimentType) & " detection threshold determination for a sine carrier" & s
            Else
                If MainStartup.ExperimentType.ToUpper = "BN" Then
                    Wyniki_do_pliku(1) = "AM threshold determination for BroadBand noise carrier" & s
                Else
                    Wyniki_do_pliku(1) = "AM threshold determination for Narrow Band noise carrier" & s
                End If
            End If


        End If
        Wyniki_do_pliku(2) = "Headphones give ..................... = " & MainStartup.HeadphonesEmits & " dB SPL" & "   for " & MainStartup.Voltage & " V RMS"

        Wyniki_do_pliku(3) = "Maximum level for a sinewave ........ = " & Math.Round(CalrelinPause.LevelCalc(MainStartup.MeasuredVoltage), 0) & " dB"


        Wyniki_do_pliku(4) = "Subject ............................. = " & MainStartup.Subject
        Wyniki_do_pliku(5) = "Test ear ............................ = " & MainStartup.Ear

        'Here Wyniki_do_pliku(6) is reserved for settings that are for all trials, so could be subject dependent

        If MainStartup.ExperimentType.ToUpper = "AM" Then

            ' The settings block starts at index 6 and differs by type. Its length decides where
            ' the turnpoint rows begin, and that position is held in Empty.
            Wyniki_do_pliku(6) = "Signal frequency .................... = " & MainStartup.SignalFrequency & " Hz"
            Wyniki_do_pliku(7) = "Signal level ........................ = " & MainStartup.SignalLevel & " dB SPL"
            Wyniki_do_pliku(8) = "Stimulus duration ................... = " & MainStartup.SignalDuration_MS & " ms"
            Wyniki_do_pliku(9) = "Inter-stimuli interval .............. = " & MainStartup.isi_MS & " ms"
            Wyniki_do_pliku(10) = "Amplitude modulation rate ........... = " & MainStartup.AMModulationRate & " Hz"
            Wyniki_do_pliku(11) = "Starting amplitude modulation depth . = " & MainStartup.AMModulationDepth
            Wyniki_do_pliku(12) = "Signal rise/decay time .............. = " & MainStartup.RiseDecayTime & " ms"
            Wyniki_do_pliku(13) = "Signal level roving ................. = " & MainStartup.SignalLevelRoving & " dB"

            Wyniki_do_pliku(14) = "-------------------------------------------------------"
            Wyniki_do_pliku(15) = "The following turnpoints were determined:"
        End If

        If MainStartup.ExperimentType.ToUpper = "NB" Then

            Wyniki_do_pliku(6) = "Centre Frequency of the band ........ = " & MainStartup.NBCentreFrequency & " Hz"

            Wyniki_do_pliku(7) = "Bandwidth  .......................... = " & MainStartup.NBBandwidth & " Hz"


            Wyniki_do_pliku(8) = "Signal level ........................ = " & MainStartup.SignalLevel & " dB SPL"
            Wyniki_do_pliku(9) = "Stimulus duration ................... = " & MainStartup.SignalDuration_MS & " ms"
            Wyniki_do_pliku(10) = "Inter-stimuli interval .............. = " & MainStartup.isi_MS & " ms"
            Wyniki_do_pliku(11) = "Amplitude modulation rate ........... = " & MainStartup.AMModulationRate & " Hz"
            Wyniki_do_pliku(12) = "Signal rise/decay time .............. = " & MainStartup.RiseDecayTime & " ms"
            Wyniki_do_pliku(13) = "Starting amplitude modulation depth . = " & MainStartup.AMModulationDepth
            Wyniki_do_pliku(14) = "Signal level roving ................. = " & MainStartup.SignalLevelRoving & " dB"
            Wyniki_do_pliku(15) = "-------------------------------------------------------"
            Wyniki_do_pliku(16) = "The following turnpoints were determined:"
        End If

        If MainStartup.ExperimentType.ToUpper = "BN" Then


            Wyniki_do_pliku(6) = "Signal level ........................ = " & MainStartup.SignalLevel & " dB SPL"
            Wyniki_do_pliku(7) = "Stimulus duration ................... = " & MainStartup.SignalDuration_MS & " ms"
            Wyniki_do_pliku(8) = "Inter-stimuli interval .............. = " & MainStartup.isi_MS & " ms"
            Wyniki_do_pliku(9) = "Amplitude modulation rate ........... = " & MainStartup.AMModulationRate & " Hz"
            Wyniki_do_pliku(10) = "Starting amplitude modulation depth . = " & MainStartup.AMModulationDepth


            Wyniki_do_pliku(11) = "Signal level roving ................. = " & MainStartup.SignalLevelRoving & " dB"

            Wyniki_do_pliku(12) = "-------------------------------------------------------"
            Wyniki_do_pliku(13) = "The following turnpoints were determined:"
        End If

        If MainStartup.ExperimentType.ToUpper = "FM" Then

            Wyniki_do_pliku(6) = "Signal frequency .................... = " & MainStartup.SignalFrequency & " Hz"
            Wyniki_do_pliku(7) = "Signal level ........................ = " & MainStartup.SignalLevel & " dB SPL"
            Wyniki_do_pliku(8) = "Stimulus duration ................... = " & MainStartup.SignalDuration_MS & " ms"
            Wyniki_do_pliku(9) = "Inter-stimuli interval .............. = " & MainStartup.isi_MS & " ms"
            Wyniki_do_pliku(10) = "Frequency modulation rate ........... = " & MainStartup.FMModulationRate & " Hz"
            Wyniki_do_pliku(11) = "Starting deviation .................. = " & MainStartup.InitialDeviation & " Hz"
            Wyniki_do_pliku(12) = "Signal rise/decay time .............. = " & MainStartup.RiseDecayTime & " ms"
            Wyniki_do_pliku(13) = "Signal level roving ................. = " & MainStartup.SignalLevelRoving & " dB"
            Wyniki_do_pliku(14) = "-------------------------------------------------------"
            Wyniki_do_pliku(15) = "The following turnpoints were determined:"
        End If

        If MainStartup.ExperimentType.ToUpper = "FM_DL" Then

            Wyniki_do_pliku(6) = "Signal frequency .................... = " & MainStartup.SignalFrequency & " Hz"
            Wyniki_do_pliku(7) = "Signal level ........................ = " & MainStartup.SignalLevel & " dB SPL"
            Wyniki_do_pliku(8) = "Stimulus duration ................... = " & MainStartup.SignalDuration_MS & " ms"
            Wyniki_do_pliku(9) = "Inter-stimuli interval .............. = " & MainStartup.isi_MS & " ms"
            Wyniki_do_pliku(10) = "Frequency modulation rate ........... = " & MainStartup.FMModulationRate & " Hz"
            Wyniki_do_pliku(11) = "Base frequency deviation ............ = " & MainStartup.BaseFrequencyDeviation & " Hz"

            Wyniki_do_pliku(12) = "Starting deviation .................. = " & MainStartup.InitialDeviation & " Hz"
            Wyniki_do_pliku(13) = "Signal rise/decay time .............. = " & MainStartup.RiseDecayTime & " ms"
            Wyniki_do_pliku(14) = "Signal level roving ................. = " & MainStartup.SignalLevelRoving & " dB"
            Wyniki_do_pliku(15) = "-------------------------------------------------------"
            Wyniki_do_pliku(16) = "The following turnpoints were determined:"
        End If

        ' Empty is the first index after the settings block. It is 16 after the AM and FM blocks,
        ' which end at 15, and 17 after the NB and FM_DL blocks, which end at 16.
        If MainStartup.ExperimentType.ToUpper = "AM" Or MainStartup.ExperimentType.ToUpper = "FM" Then Empty = 16
        If MainStartup.ExperimentType.ToUpper = "FM_DL" Then Empty = 17
        If MainStartup.ExperimentType.ToUpper = "NB" Then Empty = 17

        ' Decimal places for turnpoints: 5 for the AM and NB depth values, 3 otherwise.
        GT = 3
        If MainStartup.ExperimentType.ToUpper = "AM" Or MainStartup.ExperimentType.ToUpper = "NB" Then GT = 5


        ' Eight turnpoints fill two rows, Empty and Empty + 1. WhichInteger = 1 pulls the summary
        ' up one line, so it starts at Empty + 2 with no gap.
        If MainStartup.TotalNofTurnpoints = 8 Then
            '8 turnpoints
            Wyniki_do_pliku(Empty) = Math.Round((MainStartup.Turnpoints(1)), GT) & _
            "          " & Math.Round((MainStartup.Turnpoints(2)), GT) & _
            "          " & Math.Round((MainStartup.Turnpoints(3)), GT) & _
            "          " & Math.Round((MainStartup.Turnpoints(4)), 3)

            Wyniki_do_pliku(Empty + 1) = Math.Round((MainStartup.Turnpoints(5)), GT) & _
            "          " & Math.Round((MainStartup.Turnpoints(6)), GT) & _
            "          " & Math.Round((MainStartup.Turnpoints(7)), GT) & _
            "          " & Math.Round((MainStartup.Turnpoints(8)), 3)

            FinalTPTU = 6
            WhichInteger = 1

        End If

        ' Ten turnpoints take three rows, the last holding two values, and the summary starts at
        ' Empty + 3.
        If MainStartup.TotalNofTurnpoints = 10 Then
            '10 turnpoints
            Wyniki_do_pliku(Empty) = Math.Round((MainStartup.Turnpoints(1)), GT) & _
           "          " & Math.Round((MainStartup.Turnpoints(2)), GT) & _
           "          " & Math.Round((MainStartup.Turnpoints(3)), GT) & _
           "          " & Math.Round((MainStartup.Turnpoints(4)), 3)

            Wyniki_do_pliku(Empty + 1) = Math.Round((MainStartup.Turnpoints(5)), GT) & _
            "          " & Math.Round((MainStartup.Turnpoints(6)), GT) & _
            "          " & Math.Round((MainStartup.Turnpoints(7)), GT) & _
            "          " & Math.Round((MainStartup.Turnpoints(8)), 3)

            Wyniki_do_pliku(Empty + 2) = Math.Round((MainStartup.Turnpoints(9)), GT) & _
            "          " & Math.Round((MainStartup.Turnpoints(10)), GT)
            ' FinalTPTU is used only in the report text, as the number of turnpoints averaged.
            FinalTPTU = 8
            WhichInteger = 0

        End If

        ' Twelve turnpoints take three full rows, and the summary starts at Empty + 3.
        If MainStartup.TotalNofTurnpoints = 12 Then
            '12 turnpoints
            Wyniki_do_pliku(Empty) = Math.Round((MainStartup.Turnpoints(1)), GT) & _
           "          " & Math.Round((MainStartup.Turnpoints(2)), GT) & _
           "          " & Math.Round((MainStartup.Turnpoints(3)), GT) & _
           "          " & Math.Round((MainStartup.Turnpoints(4)), 3)

            Wyniki_do_pliku(Empty + 1) = Math.Round((MainStartup.Turnpoints(5)), GT) & _
            "          " & Math.Round((MainStartup.Turnpoints(6)), GT) & _
            "          " & Math.Round((MainStartup.Turnpoints(7)), GT) & _
            "          " & Math.Round((MainStartup.Turnpoints(8)), 3)

            Wyniki_do_pliku(Empty + 2) = Math.Round((MainStartup.Turnpoints(9)), GT) & _
            "          " & Math.Round((MainStartup.Turnpoints(10)), GT) & _
            "          " & Math.Round((MainStartup.Turnpoints(11)), GT) & _
            "          " & Math.Round((MainStartup.Turnpoints(12)), 3)

            FinalTPTU = 8
            WhichInteger = 0

        End If

        ' AM and NB summary: the linear threshold, the log SD and the linear SD span, then the
        ' threshold in dB as 20·log10(m) with Res(4) as its SD. For example, m = 0.01 gives -40
        ' dB. For NB with 12 turnpoints the last line is index 17 + 10 = 27, within the 40
        ' available.
        If MainStartup.ExperimentType.ToUpper = "AM" Or MainStartup.ExperimentType.ToUpper = "NB" Then
            Wyniki_do_pliku(Empty + 3 - WhichInteger) = "-------------------------------------------------------"


            Wyniki_do_pliku(Empty + 4 - WhichInteger) = "Threshold in linear units (GEOMETRIC mean of last " & FinalTPTU & " turnpoints) =  " & Convert.ToString(Math.Round(MainStartup.Res(1), 2))

            Wyniki_do_pliku(Empty + 5 - WhichInteger) = "SD of log values at last " & FinalTPTU & " turnpoints = " & Convert.ToString(Math.Round(MainStartup.Res(2), 2))
            Wyniki_do_pliku(Empty + 6 - WhichInteger) = "Equivalent value of SD = " _
            & Convert.ToString(Math.Round(MainStartup.Res(3), 2))
            Wyniki_do_pliku(Empty + 7 - WhichInteger) = "-------------------------------------------------------"
            Wyniki_do_pliku(Empty + 8 - WhichInteger) = "AM threshold in terms of 20Log10(m) = " & Convert.ToString(Math.Round((20.0 * Math.Log10(MainStartup.Res(1))), 2)) & " dB"
            Wyniki_do_pliku(Empty + 9 - WhichInteger) = "and its SD is = " & Convert.ToString(Math.Round((MainStartup.Res(4)), 2))
            Wyniki_do_pliku(Empty + 10 - WhichInteger) = "################################################################################################"
        End If

        ' The FM summary reports the threshold and the SD span in Hz, rounded to one decimal.
        If MainStartup.ExperimentType.ToUpper = "FM" Then
            Wyniki_do_pliku(Empty + 3 - WhichInteger) = "-------------------------------------------------------"

            Wyniki_do_pliku(Empty + 4 - WhichInteger) = "Threshold (geometric mean of last " & FinalTPTU & " turnpoints) =  " & Convert.ToString(Math.Round(MainStartup.Res(1), 1)) & " Hz"
            Wyniki_do_pliku(Empty + 5 - WhichInteger) = "SD of log values at last " & FinalTPTU & " turnpoints = " & Convert.ToString(Math.Round(MainStartup.Res(2), 2))
            Wyniki_do_pliku(Empty + 6 - WhichInteger) = "Equivalent value of SD = " _
            & Convert.ToString(Math.Round(MainStartup.Res(3), 1)) & " Hz"
            Wyniki_do_pliku(Empty + 7 - WhichInteger) = "################################################################################################"

        End If

        ' FM_DL uses the same layout as FM, with the threshold labelled as a difference limen.
        If MainStartup.ExperimentType.ToUpper = "FM_DL" Then
            Wyniki_do_pliku(Empty + 3 - WhichInteger) = "-------------------------------------------------------"

            Wyniki_do_pliku(Empty + 4 - WhichInteger) = "Threshold (DL) (geometric mean of last " & FinalTPTU & " turnpoints) =  " & Convert.ToString(Math.Round(MainStartup.Res(1), 1)) & " Hz"
            Wyniki_do_pliku(Empty + 5 - WhichInteger) = "SD of log values at last " & FinalTPTU & " turnpoints = " & Convert.ToString(Math.Round(MainStartup.Res(2), 2))
            Wyniki_do_pliku(Empty + 6 - WhichInteger) = "Equivalent value of SD = " _
            & Convert.ToString(Math.Round(MainStartup.Res(3), 1)) & " Hz"
            Wyniki_do_pliku(Empty + 7 - WhichInteger) = "################################################################################################"

        End If
        'write results to the previously created file
        File.WriteAllLines(MainStartup.Nazwa, Wyniki_do_pliku)

        'restores current directory
        System.IO.Directory.SetCurrentDirectory(MainStartup.ApplicationRootDirectory)
    End Sub

    ''' <summary>
    ''' Closes this form, then opens FinalRes. No data is passed to FinalRes here.
    ''' </summary>
    Public Sub DisplayFinalResult()

        Dim ResForm As New FinalRes
        Me.Close()
        ResForm.Show()


    End Sub

    ''' <summary>
    ''' Toggles keyboard answering, using the NumLock state as the switch. With NumLock off, the
    ''' helper turns NumLock on and keyboard mode on. With NumLock on, both are turned off, unless
    ''' Flag shows the click came from the post-trial PerformClick.
    ''' </summary>
    Private Sub KeyboardButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KeyboardButton.Click
        If Not My.Computer.Keyboard.NumLock = True Then

            Dim SetNumLock As String


            SetNumLock = MainStartup.TempDirectory & "\numlock.exe"


            ' The Using block disposes the Process object without waiting for the helper to
            ' finish.
            Using NumLockProcess As System.Diagnostics.Process = System.Diagnostics.Process.Start(SetNumLock, "on")
            End Using
            KeyboardButton.ForeColor = Color.Green

            KeyboardButtonPressed = True

            MainStartup.KeyBoardActive = True
        Else
            If Not Flag Then
                Dim SetNumLock As String


                SetNumLock = MainStartup.TempDirectory & "\numlock.exe"

                Using NumLockProcess As System.Diagnostics.Process = System.Diagnostics.Process.Start(SetNumLock, "off")
                End Using
                KeyboardButton.ForeColor = Color.Black
                KeyboardButtonPressed = False
                MainStartup.KeyBoardActive = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Takes one numeric-keypad answer per trial: key 1 answers interval 1 and key 2 answers
    ''' interval 2, each handled like the matching button click. KeyBoardActive is cleared first, so
    ''' further keys are ignored until the next trial's playback ends and sets it again.
    ''' </summary>
    Private Sub KeyboardButton_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles KeyboardButton.KeyDown
        If MainStartup.KeyBoardActive Then


            Dim CalrelinKey As New DalroLix

            ' The NumPad1 and NumPad2 key codes arrive only while NumLock is on, so NumLock is
            ' turned on here if needed.
            If Not My.Computer.Keyboard.NumLock = True Then
                Dim SetNumLock As String
                SetNumLock = MainStartup.TempDirectory & "\numlock.exe"
                Using NumLockProcess As System.Diagnostics.Process = System.Diagnostics.Process.Start(SetNumLock, "on")
                End Using


            End If
            Dim i, WaitPeriod As Integer

            ' Interval 1 answer: the same feedback and warm-up countdown as ResponseButton1_Click.
            If e.KeyCode = Keys.NumPad1 Then

                MainStartup.KeyBoardActive = False


                MainStartup.Response = 1


                ResponseButton1.Enabled = False


                ResponseButton2.Enabled = False

                ' Decremented on every answer. After the warm-ups it goes negative, so the scored
                ' path is taken.
                MainStartup.InitialPairs = MainStartup.InitialPairs - 1


                WaitPeriod = 50 '50 ms

                If MainStartup.SignalInterval = 1 Then

                    For i = 1 To 3 '3 blinks
                        CalrelinKey.Pause(WaitPeriod)
                        ResponseButton1.BackColor = System.Drawing.Color.Lime


                        ResponseButton1.Refresh()
                        CalrelinKey.Pause(WaitPeriod)
                        ResponseButton1.BackColor = System.Drawing.Color.LightGray


                        ResponseButton1.Refresh()


                    Next
                Else
                    For i = 1 To 3 '3 blinks
                        CalrelinKey.Pause(WaitPeriod)
                        ResponseButton1.BackColor = System.Drawing.Color.Red


                        ResponseButton1.Refresh()
                        CalrelinKey.Pause(WaitPeriod)
                        ResponseButton1.BackColor = System.Drawing.Color.LightGray


                        ResponseButton1.Refresh()

                    Next
                End If

                CalrelinKey.Pause(100)


                Application.DoEvents()


                ' The next trial runs inside this key handler, so the handler returns only after
                ' that trial has been played.
                If MainStartup.InitialPairs > 0 Then
                    FiveInitials()
                Else
                    If MainStartup.ModulationTrialSetupPresent Then
                        ModulationMainExperiment(MainStartup.Response)
                    End If
                End If

            End If


            ' Interval 2 answer, mirroring the NumPad1 branch with feedback on ResponseButton2.
            If e.KeyCode = Keys.NumPad2 Then


                MainStartup.KeyBoardActive = False

                Dim CalrelinWaitPeriod As Integer

                CalrelinWaitPeriod = 50 '50 ms

                MainStartup.InitialPairs = MainStartup.InitialPairs - 1

                MainStartup.Response = 2


                ResponseButton1.Enabled = False


                ResponseButton2.Enabled = False

                If MainStartup.SignalInterval = 2 Then

                    For i = 1 To 3 '3 blinks
                        CalrelinKey.Pause(CalrelinWaitPeriod)
                        ResponseButton2.BackColor = System.Drawing.Color.Lime


                        ResponseButton2.Refresh()

                        CalrelinKey.Pause(CalrelinWaitPeriod)
                        ResponseButton2.BackColor = System.Drawing.Color.LightGray


                        ResponseButton2.Refresh()


                    Next
                Else
                    For i = 1 To 3 '3 blinks
                        CalrelinKey.Pause(CalrelinWaitPeriod)
                        ResponseButton2.BackColor = System.Drawing.Color.Red


                        ResponseButton2.Refresh()

                        CalrelinKey.Pause(CalrelinWaitPeriod)
                        ResponseButton2.BackColor = System.Drawing.Color.LightGray


                        ResponseButton2.Refresh()


                    Next
                End If


                CalrelinKey.Pause(100)


                Application.DoEvents()

                ' The same choice between a warm-up trial and a scored step as in the button
                ' handlers.
                If MainStartup.InitialPairs > 0 Then
                    FiveInitials()
                Else
                    If MainStartup.ModulationTrialSetupPresent Then
                        ModulationMainExperiment(MainStartup.Response)
                    End If
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes fixed turnpoint values for AM and FM, then runs the normal finishing chain. For AM,
    ''' the array is resized to 12 entries first.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        'Finishes experiment and computes result, just to be used while debugging
        Me.Close()

        If MainStartup.ExperimentType = "AM" Then
            ReDim MainStartup.Turnpoints(12)
            MainStartup.Turnpoints(1) = 0.2234
            MainStartup.Turnpoints(2) = 0.12234
            MainStartup.Turnpoints(3) = 0.2234
            MainStartup.Turnpoints(4) = 0.12234
            MainStartup.Turnpoints(5) = 0.2234
            MainStartup.Turnpoints(6) = 0.12234
            MainStartup.Turnpoints(7) = 0.2234
            MainStartup.Turnpoints(8) = 0.12234
            MainStartup.Turnpoints(9) = 0.2234
            MainStartup.Turnpoints(10) = 0.02234
            MainStartup.Turnpoints(11) = 0.2234
            MainStartup.Turnpoints(12) = 0.02234
        End If

        If MainStartup.ExperimentType = "FM" Then
            MainStartup.Turnpoints(1) = 5.0
            MainStartup.Turnpoints(2) = 7.0
            MainStartup.Turnpoints(3) = 4.0
            MainStartup.Turnpoints(4) = 7.0
            MainStartup.Turnpoints(5) = 4.0
            MainStartup.Turnpoints(6) = 8.0
            MainStartup.Turnpoints(7) = 3.0
            MainStartup.Turnpoints(8) = 6.0
            MainStartup.Turnpoints(9) = 4.0
            MainStartup.Turnpoints(10) = 8.0

            MainStartup.Turnpoints(11) = 6.0
            MainStartup.Turnpoints(12) = 18.0


        End If

        ' The same order as at the end of ModulationMainExperiment: compute, save, then display.
        FinalCalculation(MainStartup.Turnpoints)
        SaveResults()

        DisplayFinalResult()
        ' With the depth-discrimination setup present, rows 1 to 5 of AMDDFinalRes get the
        ' psychometric depths in column 1 and the fixed values 5, 4 and 0 in columns 2 to 4.
        If MainStartup.AMDepthDiscriminationTrialSetupPresent Then
            Dim i As Integer
            For i = 1 To 5
                MainStartup.AMDDFinalRes(i, 1) = MainStartup.AMDepthsPsychometric(i)
                MainStartup.AMDDFinalRes(i, 2) = 5.0#
                MainStartup.AMDDFinalRes(i, 3) = 4.0#
                MainStartup.AMDDFinalRes(i, 4) = 0.0#
            Next i
        End If


    End Sub
End Class
