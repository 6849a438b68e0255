' Runs a two-interval listening test. Each trial plays a generated sound through DirectSound,
' lights ResponseButton1 and then ResponseButton2 in step with the playback position, and waits
' for a click or a NumPad1/NumPad2 key naming the interval. Load resets the shared MainStartup
' state and starts FiveInitials. Each response handler starts another FiveInitials trial while
' InitialPairs stays positive, or else passes the answer to ModulationMainExperiment, an up-down
' staircase on Deviation (FM) or AMDepthCurrent that stores a turnpoint at each reversal. After
' TotalNofTurnpoints turnpoints, FinalCalculation, SaveResults and DisplayFinalResult run in that
' order, sharing MainStartup.Res.
Imports Microsoft.DirectX.DirectSound
Imports System.IO

''' <summary>
''' Almost all test state lives in MainStartup. The form keeps only Counter and the DirectSound
''' objects, so a new instance starts with Counter at 0 while MainStartup keeps its values until
''' Load resets them.
''' </summary>
Public Class ResponseBox
    ''' <summary>
    ''' Counts answers scored by ModulationMainExperiment on this instance. Only the first scored
    ''' answer (Counter = 1) sets Direction straight from the answer; after that, Direction changes
    ''' only through the staircase steps.
    ''' </summary>
    Dim Counter As Int32 = 0
    ''' <summary>
    ''' Holds the current trial's sound. ReleaseSound disposes it and a new one is built for every
    ''' trial; the polling loops read its Status and its play or write position.
    ''' </summary>
    Public SignalBuffer As SecondaryBuffer
    ''' <summary>
    ''' Declared as Object, so SetCooperativeLevel and Dispose are resolved at run time. The device
    ''' created at construction is disposed by the first ReleaseSound call, and a fresh device
    ''' replaces it on every trial.
    ''' </summary>
    Public SoundDevice As Object = New Microsoft.DirectX.DirectSound.Device()
    Public StopPressed As Boolean = False


    Public Sub ResponseBox_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim olHelper As DalroLix
        Dim ISItime As Integer
        Dim LocalNumberOfPairs As Integer

        ' Button1 is shown when calrelin is True. It fills Turnpoints with random values and runs the
        ' end-of-test steps without any trials.
        If ModulationTrial.calrelin = True Then
            Button1.Visible = True
        Else
            Button1.Visible = False
        End If

        ISItime = 0
        LocalNumberOfPairs = MainStartup.NumberOfPairs

        Me.Text = "Response Box : " & MainStartup.Method & " and " & MainStartup.Procedure & " procedure"
        OvermodulationButton.Visible = False
        StopButton.Visible = True
        StopButton.Enabled = True
        ' PreviousAnswer must start as Incorrect: a wrong answer can only record a turnpoint when
        ' the previous answer was correct, so the first scored answer can never be a turnpoint.
        MainStartup.Direction = "down"
        MainStartup.PreviousAnswer = "Incorrect"
        MainStartup.NumberOfCOrrectAnswers = 0
        MainStartup.TurnpointNumber = 0
        ' Both tracked values go back to their starting settings because ModulationMainExperiment
        ' chooses which one to step from ExperimentType on every answer.
        MainStartup.Deviation = MainStartup.InitialDeviation
        MainStartup.AMDepthCurrent = MainStartup.AMModulationDepth
        ' Each response decrements this before branching. Counting down from 3 gives 2 and then 1,
        ' which start the second and third FiveInitials trials. At 0 the third response is passed
        ' to ModulationMainExperiment as the first scored answer, and every later response goes
        ' there too as the value drops below 0.
        MainStartup.InitialPairs = 3

        ' ModulationTrial is made visible but disabled for the length of the test, and its data is
        ' restored. StopButton_Click re-enables it and restores the data again when the test is
        ' abandoned.
        If MainStartup.ModulationTrialSetupPresent Then
            'Makes visible Green Slider 
            ModulationTrial.ExperimentTypeComboBox.Text = MainStartup.ExperimentType
            ModulationTrial.Visible = True
            ModulationTrial.Enabled = False
            ModulationTrial.ModulationThresholdDataRestoration()
            Application.DoEvents()
        End If

        ' The form is shown and refreshed before FiveInitials because that call does not return
        ' until the sound has finished playing, so the buttons must already be painted.
        Me.Show()

        olHelper = New DalroLix
        olHelper.pause(500)

        Me.TopMost = True
        Me.Refresh()
        ' The first trial runs synchronously inside Load. Load returns only after playback ends
        ' and the buttons and keypad are enabled for an answer.
        FiveInitials()
    End Sub
    ''' <summary>
    ''' Abandons the test. The form is closed first, then ModulationTrial is handed back enabled and
    ''' on top with its data restored, the run is marked as not successfully finished, and
    ''' numlock.exe in TempDirectory is started with the argument off.
    ''' </summary>
    Public Sub StopButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StopButton.Click
        Dim olHelper As DalroLix

        Me.Close()
        If MainStartup.ModulationTrialSetupPresent = True Then
            'Slider is Green when Stimuli are presented
            ModulationTrial.GreenSliderOff()
            'sets visible ModulationTrial window as the main window
            ModulationTrial.Visible = True
            ModulationTrial.Enabled = True
            ModulationTrial.TopMost = True
            'restoration of data from the interrupted experiment
            ModulationTrial.ModulationThresholdDataRestoration()
        Else
        End If
        StopPressed = True
        olHelper = New DalroLix
        MainStartup.SuccesfullyFinished = False
        olHelper.pause(5)
        Dim numlock As String
        numlock = MainStartup.TempDirectory & "\numlock.exe"
        ' The Using block only releases the Process object once it has started. It does not wait
        ' for numlock.exe to finish.
        Using NumLockProcess As System.Diagnostics.Process = System.Diagnostics.Process.Start(numlock, "off")
        End Using
    End Sub

    Public Sub CanCantHear_Click(ByVal sender As System.Object, _
                           ByVal e As System.EventArgs)

    End Sub
   
    ''' <summary>
    ''' Plays one trial of the opening series. It picks the signal interval, optionally regenerates
    ''' the sound, builds a fresh device and buffer, and plays the sound while lighting the button
    ''' of the interval being heard. It then enables the buttons and keypad. The response handlers,
    ''' not this method, decide whether another opening trial or the staircase comes next.
    ''' </summary>
    Public Sub FiveInitials()
        Dim signalgeneration As SignalGeneration
        Dim currentpositionofSound As Integer
        Dim olHelper As DalroLix
        ' set up constants
        Dim wavefile As String
        Dim SampleBytes As Integer

        signalgeneration = New SignalGeneration
        ' Rnd() lies in [0, 1), so 2 * Rnd() + 1 lies in [1, 3) and Int truncates it to 1 or 2.
        ' For example, Rnd() = 0.7 gives Int(2.4) = 2. The response handlers compare the pressed
        ' button's number with this value.
        MainStartup.SignalInterval = Int(2 * Rnd() + 1)
        ' Two samples' worth of bytes: 16-bit gives 2 * (16 / 8) = 4 and 24-bit gives 2 * 3 = 6.
        ' Multiplied by SamplingRate, it turns SignalDuration and isi into byte offsets that the
        ' polling loops compare against the buffer position.
        SampleBytes = 2 * (MainStartup.SoundCardResolution / 8)
        olHelper = New DalroLix
        'Used for calculation the response based on key pressed on the response box
        'It is not used in these initial listening presentations so the variable is set to zero
        MainStartup.Response = 0
        ResponseButton1.Visible = True
        ResponseButton1.BackColor = Color.LightGray
        ResponseButton1.Refresh()
        ResponseButton2.Visible = True
        ResponseButton2.BackColor = Color.LightGray
        ResponseButton2.Refresh()
        ' The buttons are shown gray but disabled during playback, so no click can register before
        ' the sound ends. They are enabled only after the polling loops finish.
        ResponseButton1.Enabled = False
        ResponseButton2.Enabled = False
        Me.Refresh()

        ' Sound generation runs only when ModulationTrialSetupPresent is True. SignalType N (any
        ' case) selects the narrow-band noise generator and anything else selects MakeSignal; both
        ' receive SignalInterval.
        If MainStartup.ModulationTrialSetupPresent Then
            If MainStartup.SignalType.ToUpper = "N" Then
                signalgeneration.MakeNarrowBandOfNoise(MainStartup.SignalInterval)
            Else
                signalgeneration.MakeSignal(MainStartup.SignalInterval)
            End If
        End If
        ' Disposes the previous trial's buffer and then its device, and clears both fields. A new
        ' device is created below only when SoundCardResolution is 16 or 24.
        ReleaseSound()
        ' A relative file name, resolved against the process's current directory at the moment the
        ' SecondaryBuffer is constructed.
        wavefile = "#.wav"
        'Checking if card is 16 bit
        If MainStartup.SoundCardResolution = 16 Then
            'Set consts
            SoundDevice = New Microsoft.DirectX.DirectSound.Device
            ' Each trial gets its own device, bound to this form's window handle at Priority
            ' cooperative level.
            SoundDevice.SetCooperativeLevel(Me.Handle, CooperativeLevel.Priority)
            Dim bufferDescription As Microsoft.DirectX.DirectSound.BufferDescription = New Microsoft.DirectX.DirectSound.BufferDescription
            ' GlobalFocus keeps the buffer audible while another window has focus. The assignments
            ' that follow add the position reporting the polling loops need
            ' (CanGetCurrentPosition) and the volume and pan controls.
            bufferDescription.Flags = BufferDescriptionFlags.GlobalFocus
            'THAT DID TO CHANGE THE VOLUME OF TWO CHANNELS AT THE SAME TIME
            bufferDescription.GlobalFocus = True
            bufferDescription.ControlPan = True
            bufferDescription.ControlPositionNotify = True
            bufferDescription.ControlVolume = True
            bufferDescription.CanGetCurrentPosition = True
            ' 16-bit path: a static buffer mixed in software (LocateInSoftware True) with
            ' StickyFocus.
            bufferDescription.StaticBuffer = True
            bufferDescription.LocateInSoftware = True
            bufferDescription.StickyFocus = True
            bufferDescription.GlobalFocus = True
            bufferDescription.ControlPan = True
            ' The file is read now, from whatever directory is current at this point. The
            ' directory is set to ApplicationRootDirectory only on the next line.
            SignalBuffer = New SecondaryBuffer(wavefile, bufferDescription, SoundDevice)
            Directory.SetCurrentDirectory(MainStartup.ApplicationRootDirectory)
            ' Playback starts from this byte offset. The first argument of Play below is the
            ' DirectSound priority, not a start position.
            SignalBuffer.SetCurrentPosition(10)
        End If
        'for the 24 bit Delta Audiophile the SignalBuffer property is not available
        If MainStartup.SoundCardResolution = 24 Then
            ' 24-bit path: the same setup except that the buffer is placed in hardware
            ' (LocateInSoftware False) and has no StickyFocus, the directory is set before the
            ' file is read, and Volume is set to 0, which in DirectSound means no attenuation.
            Dim bufferDescription As Microsoft.DirectX.DirectSound.BufferDescription
            Directory.SetCurrentDirectory(MainStartup.ApplicationRootDirectory)
            'set consts
            SoundDevice = New Microsoft.DirectX.DirectSound.Device
            SoundDevice.SetCooperativeLevel(Me.Handle, CooperativeLevel.Priority)
            bufferDescription = New Microsoft.DirectX.DirectSound.BufferDescription
            bufferDescription.Flags = BufferDescriptionFlags.GlobalFocus
            'THAT DID TO CHANGE THE VOLUME OF TWO CHANNELS AT THE SAME TIME
            bufferDescription.GlobalFocus = True
            bufferDescription.ControlPan = True
            bufferDescription.ControlPositionNotify = True
            bufferDescription.ControlVolume = True
            bufferDescription.CanGetCurrentPosition = True
            bufferDescription.LocateInSoftware = False
            bufferDescription.StaticBuffer = True
            SignalBuffer = New SecondaryBuffer(wavefile, bufferDescription, SoundDevice)
            SignalBuffer.SetCurrentPosition(10)
            SignalBuffer.Volume = 0
        End If

        'Set the used variable to zero in order to avoid incorrect calculation of the response
        MainStartup.Response = 0
        ' StopButton stays disabled while the sound plays and is enabled again after Stop inside
        ' the outer loop.
        StopButton.Enabled = False

        ' Only resolutions 16 and 24 create a buffer, so for any other value SignalBuffer is
        ' Nothing at this point.
        If Not SignalBuffer Is Nothing Then
            SignalBuffer.Play(0, BufferPlayFlags.Default)
        End If

        ' Busy-waits on the buffer position to drive the two-interval display. Let T1 =
        ' SampleBytes * SamplingRate * (SignalDuration - 0.05) and T2 = SampleBytes * SamplingRate
        ' * (isi + SignalDuration - 0.05). ResponseButton1 is blue below T1, both buttons are gray
        ' from T1 up to T2, and ResponseButton2 is blue from T2 on. For example, SampleBytes 4,
        ' SamplingRate 44100, SignalDuration 0.5 and isi 0.5 give T1 = 79380 and T2 = 167580
        ' bytes.
        Do While (SignalBuffer.Status.Playing)
            'stop to make its possible to press the stop button
            Me.SelectNextControl(StopButton, True, True, True, True)

            ' 16-bit cards are tracked by WritePosition and other cards by PlayPosition. The same
            ' choice is repeated at every read below.
            If MainStartup.SoundCardResolution = 16 Then
                currentpositionofSound = SignalBuffer.WritePosition
            Else
                currentpositionofSound = SignalBuffer.PlayPosition
            End If

            ' The position must also be above 0, so a read of exactly 0 skips the first-interval
            ' highlight entirely.
            Do While ((currentpositionofSound < ((SampleBytes * MainStartup.SamplingRate) * (MainStartup.SignalDuration - 0.05))) And (currentpositionofSound > 0))
                'In case of SoundCardResolution=16
                If MainStartup.SoundCardResolution = 16 Then
                    currentpositionofSound = SignalBuffer.WritePosition
                Else
                    currentpositionofSound = SignalBuffer.PlayPosition
                End If
                ResponseButton1.BackColor = System.Drawing.Color.Blue
                ResponseButton1.Refresh()
                ResponseButton2.Visible = True
                ResponseButton2.BackColor = System.Drawing.Color.LightGray
                ResponseButton2.Refresh()
            Loop
            ' Entered with the last position read by the loop above, with no new read in between.
            Do While currentpositionofSound >= (SampleBytes * MainStartup.SamplingRate) * (MainStartup.SignalDuration - 0.05) And currentpositionofSound < (SampleBytes * MainStartup.SamplingRate) * (MainStartup.isi + MainStartup.SignalDuration - 0.05)
                If MainStartup.SoundCardResolution = 16 Then
                    currentpositionofSound = SignalBuffer.WritePosition
                Else
                    currentpositionofSound = SignalBuffer.PlayPosition
                End If
                ResponseButton1.BackColor = System.Drawing.Color.LightGray
                ResponseButton1.Refresh()
                ResponseButton2.Visible = True
                ResponseButton2.BackColor = System.Drawing.Color.LightGray
                ResponseButton2.Refresh()
            Loop
            ' Has no upper bound, so ResponseButton2 stays blue until a read returns a position
            ' below T2.
            Do While (currentpositionofSound >= (SampleBytes * MainStartup.SamplingRate) * (MainStartup.isi + MainStartup.SignalDuration - 0.05))

                If MainStartup.SoundCardResolution = 16 Then
                    currentpositionofSound = SignalBuffer.WritePosition
                Else
                    currentpositionofSound = SignalBuffer.PlayPosition
                End If
                ResponseButton1.BackColor = System.Drawing.Color.LightGray
                ResponseButton1.Refresh()
                ResponseButton2.Visible = True
                ResponseButton2.BackColor = System.Drawing.Color.Blue
                ResponseButton2.Refresh()
            Loop
            ' Waits, with no display change, until the position reaches Caps.BufferBytes or reads
            ' 0.
            Do While (currentpositionofSound < SignalBuffer.Caps.BufferBytes) And (currentpositionofSound <> 0)
                If MainStartup.SoundCardResolution = 16 Then
                    currentpositionofSound = SignalBuffer.WritePosition
                Else
                    currentpositionofSound = SignalBuffer.PlayPosition
                End If
            Loop
            ' After this Stop, Status.Playing is false, so the outer loop body normally runs once
            ' per trial.
            SignalBuffer.Stop()
            ' Pumps the window messages that queued while the polling loops ran, once the sound
            ' has stopped.
            Application.DoEvents()
            StopButton.Enabled = True
        Loop
        ' After playback the buttons are reset to gray and only then enabled, and KeyBoardActive
        ' is set. The keypad handler checks that flag before it accepts NumPad1 or NumPad2.
        SignalBuffer.Stop()
        Me.SelectNextControl(StopButton, True, True, True, True)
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
        MainStartup.KeyBoardActive = True
        ResponseButton1.Visible = True
        ResponseButton2.Visible = True
        ResponseButton1.Enabled = True
        ResponseButton2.Enabled = True
        ' Counts every presented trial, opening trials included.
        MainStartup.TrialNumber += 1
        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Records answer 1 and flashes the button three times: lime when SignalInterval is 1 and red
    ''' otherwise. InitialPairs is decremented first, then either another FiveInitials trial or
    ''' ModulationMainExperiment follows. The next trial runs inside this handler, so each
    ''' response's handler stays on the call stack until the trials started from it return.
    ''' </summary>
    Private Sub ResponseButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResponseButton1.Click
        Dim olHelper As DalroLix
        Dim i As Integer
        Dim pause As Integer

        MainStartup.Response = 1
        olHelper = New DalroLix
        ' Both buttons are disabled at once. They stay disabled through the feedback until the
        ' next trial's playback ends and enables them.
        ResponseButton1.Enabled = False
        ResponseButton2.Enabled = False
        MainStartup.InitialPairs -= 1
        pause = 50
        If MainStartup.SignalInterval = 1 Then
            For i = 1 To 3
                olHelper.pause(pause)
                ResponseButton1.BackColor = Color.Lime
                ResponseButton1.Refresh()
                olHelper.pause(pause)
                ResponseButton1.BackColor = Color.LightGray
                ResponseButton1.Refresh()
            Next
        Else
            For i = 1 To 3
                olHelper.pause(pause)
                ResponseButton1.BackColor = Color.Red
                ResponseButton1.Refresh()
                olHelper.pause(pause)
                ResponseButton1.BackColor = Color.LightGray
                ResponseButton1.Refresh()
            Next
        End If

        olHelper.pause(100)
        Application.DoEvents()

        ' With InitialPairs starting at 3, this branch runs for the first two responses. When
        ' ModulationTrialSetupPresent is False, the later responses start nothing further and the
        ' buttons stay disabled.
        If MainStartup.InitialPairs > 0 Then
            FiveInitials()
        Else
            If MainStartup.ModulationTrialSetupPresent Then
                ModulationMainExperiment(MainStartup.Response)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Mirrors ResponseButton1_Click for answer 2: lime when SignalInterval is 2, red otherwise,
    ''' then the same InitialPairs branching.
    ''' </summary>
    Private Sub ResponseButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResponseButton2.Click
        Dim olHelper As DalroLix
        Dim i As Integer
        Dim pause As Integer

        MainStartup.Response = 2
        olHelper = New DalroLix
        ResponseButton1.Enabled = False
        ResponseButton2.Enabled = False
        MainStartup.InitialPairs -= 1
        pause = 50
        If MainStartup.SignalInterval = 2 Then
            For i = 1 To 3
                olHelper.pause(pause)
                ResponseButton2.BackColor = Color.Lime
                ResponseButton2.Refresh()
                olHelper.pause(pause)
                ResponseButton2.BackColor = Color.LightGray
                ResponseButton2.Refresh()
            Next
        Else
            For i = 1 To 3
                olHelper.pause(pause)
                ResponseButton2.BackColor = Color.Red
                ResponseButton2.Refresh()
                olHelper.pause(pause)
                ResponseButton2.BackColor = Color.LightGray
                ResponseButton2.Refresh()
            Next
        End If

        ResponseButton2.Refresh()
        olHelper.pause(100)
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
    ''' Scores one answer on the adaptive staircase, then either plays the next trial or ends the
    ''' test. The tracked value is Deviation when ExperimentType is exactly "FM" and AMDepthCurrent
    ''' otherwise; the comparison is case-sensitive. After MaxNumOfCorrectAnswers correct answers in
    ''' a row the value is divided by NextFrequency, and after any wrong answer it is multiplied by
    ''' it. At each reversal the value from before that step is stored as a turnpoint.
    ''' </summary>
    Public Sub ModulationMainExperiment(ByVal Response As Integer)
        Dim SampleBytes As Integer
        Dim olHelper As DalroLix
        Dim signalgeneration As SignalGeneration
        Dim wavefile_mod As String
        Dim SlowdownCounter As Integer
        Dim NextFrequency As Double
        Dim currentpositionOfSound As Integer
        SampleBytes = 2 * (MainStartup.SoundCardResolution / 8)
        olHelper = New DalroLix
        signalgeneration = New SignalGeneration
        ' set up the account function to have the number of points needed
        If MainStartup.Procedure = "2d1u" Then
            MainStartup.MaxNumOfCorrectAnswers = 2
        End If
        If MainStartup.Procedure = "3d1u" Then
            MainStartup.MaxNumOfCorrectAnswers = 3
        End If

        ' With SmallStep 1.25, the step factor is 1.25^3 = 1.953125, then 1.25^2 = 1.5625, then
        ' 1.25. With 12 turnpoints (SlowdownCounter 1) these apply to TurnpointNumber 0-2, 3-4 and
        ' 5 on. For any other total (SlowdownCounter 2) the bounds halve to 1 and 2, giving 0-1,
        ' 2, and 3 on.
        MainStartup.SmallStep = 1.25

        'Deciding about the stepsize - depends on the point number
        If MainStartup.ModulationTrialSetupPresent = True Then
            If MainStartup.TotalNofTurnpoints = 12 Then
                SlowdownCounter = 1
            Else
                SlowdownCounter = 2
            End If
            If (MainStartup.TurnpointNumber <= (2 / SlowdownCounter)) Then  ' first turnpoint 
                NextFrequency = MainStartup.SmallStep * MainStartup.SmallStep * MainStartup.SmallStep
            ElseIf (MainStartup.TurnpointNumber > (2 / SlowdownCounter)) And (MainStartup.TurnpointNumber <= (4 / SlowdownCounter)) Then
                NextFrequency = MainStartup.SmallStep * MainStartup.SmallStep
            Else
                NextFrequency = MainStartup.SmallStep
            End If
        End If
        ' Scoring is skipped once TurnpointNumber reaches TotalNofTurnpoints. Turnpoints is filled
        ' from index 1 because TurnpointNumber is incremented before each store.
        If MainStartup.TurnpointNumber < MainStartup.TotalNofTurnpoints Then
            ' Example with 2d1u, Deviation 10 and factor 1.953125: the first correct answer only
            ' raises the count. The second reaches the maximum. If Direction was up, 10 is stored
            ' as a turnpoint; either way Deviation becomes 10 / 1.953125 = 5.12 and the count
            ' restarts at 0.
            If Response = MainStartup.SignalInterval Then 'Correct answers
                Counter += 1
                If Counter = 1 Then ' on the first happen - otherwise each counter >1 makes a peak
                    MainStartup.Direction = "down"
                End If
                MainStartup.Answer = "Correct"
                MainStartup.NumberOfCOrrectAnswers += 1
                If MainStartup.NumberOfCOrrectAnswers = MainStartup.MaxNumOfCorrectAnswers Then
                    If MainStartup.Direction = "up" Then
                        'Green Slider movement only if Modulation is visible 
                        MainStartup.TurnpointNumber += 1
                        ' GreenSlider runs after TurnpointNumber is incremented, so it sees the
                        ' new count.
                        ModulationTrial.GreenSlider()         'Makes movement of the Sliders using Sub-routine GreenSlider
                        If MainStartup.ExperimentType = "FM" Then
                            MainStartup.Turnpoints(MainStartup.TurnpointNumber) = MainStartup.Deviation
                            ' In the FM branch, Button1 is shown around the pause call and left
                            ' hidden afterwards, whatever visibility Load gave it. FM turnpoints
                            ' are written to Console and AM turnpoints to Debug.
                            Button1.Visible = True
                            DalroLix.pause(1)
                            Button1.Visible = False
                            Console.WriteLine("Turnpoint no. " & Convert.ToString(MainStartup.TurnpointNumber) & " = " & Convert.ToString(Math.Round(MainStartup.Turnpoints(MainStartup.TurnpointNumber), 2)) & "  Hz")
                        Else
                            MainStartup.Turnpoints(MainStartup.TurnpointNumber) = MainStartup.AMDepthCurrent
                            Debug.WriteLine("Turnpoint no. " & Convert.ToString(MainStartup.TurnpointNumber) & " = " & Convert.ToString(Math.Round(MainStartup.Turnpoints(MainStartup.TurnpointNumber) * 100, 2)) & "  %")
                        End If
                        MainStartup.Direction = "down"
                        MainStartup.NumberOfCOrrectAnswers = 0
                        If MainStartup.ExperimentType = "FM" Then
                            MainStartup.Deviation = MainStartup.Deviation / NextFrequency
                        Else
                            MainStartup.AMDepthCurrent = MainStartup.AMDepthCurrent / NextFrequency
                        End If
                    Else
                        ' Direction was already down, so this is a further step down with no
                        ' turnpoint.
                        If MainStartup.ExperimentType = "FM" Then
                            MainStartup.Deviation = MainStartup.Deviation / NextFrequency
                        Else
                            MainStartup.AMDepthCurrent = MainStartup.AMDepthCurrent / NextFrequency
                        End If
                        MainStartup.NumberOfCOrrectAnswers = 0
                        MainStartup.Direction = "down"
                    End If
                End If
            End If
            ' Exactly one of the two branches runs, because neither Response nor SignalInterval
            ' changes between the two tests.
            If Not Response = MainStartup.SignalInterval Then  ' Wrong answers 
                Counter += 1
                If Counter = 1 Then  ' on the first happen 
                    MainStartup.Direction = "up"
                End If
                MainStartup.Answer = "Incorrect"
                ' A wrong answer records a turnpoint only if the previous answer was correct and
                ' the last movement was down. That means either the earlier correct answers
                ' completed a step down (count back at 0), or a partial run had started while
                ' Direction was down. A partial run after an upward step records nothing, but its
                ' count is still cleared.
                If MainStartup.PreviousAnswer = "Correct" Then
                    If MainStartup.NumberOfCOrrectAnswers = 0 Then
                        MainStartup.TurnpointNumber += 1
                        ModulationTrial.GreenSlider()         'Makes movement of the Sliders using Sub-routine GreenSlider
                        If MainStartup.ExperimentType = "FM" Then
                            MainStartup.Turnpoints(MainStartup.TurnpointNumber) = MainStartup.Deviation
                            Debug.WriteLine("Turnpoint no. " & Convert.ToString(MainStartup.TurnpointNumber) & " = " & Convert.ToString(Math.Round(MainStartup.Turnpoints(MainStartup.TurnpointNumber), 2)) & "  Hz")
                        Else
                            MainStartup.Turnpoints(MainStartup.TurnpointNumber) = MainStartup.AMDepthCurrent
                            Debug.WriteLine("Turnpoint no. " & Convert.ToString(MainStartup.TurnpointNumber) & " = " & Convert.ToString(Math.Round(MainStartup.Turnpoints(MainStartup.TurnpointNumber) * 100, 2)) & "  %")
                        End If
                    Else

                        If MainStartup.Direction = "down" Then
                            MainStartup.TurnpointNumber += 1
                            ' stuff for sliders green 
                            ModulationTrial.GreenSlider()         'Makes movement of the Sliders using Sub-routine GreenSlider
                            If MainStartup.ExperimentType = "FM" Then
                                MainStartup.Turnpoints(MainStartup.TurnpointNumber) = MainStartup.Deviation
                                Debug.WriteLine("Turnpoint no. " & Convert.ToString(MainStartup.TurnpointNumber) & " = " & Convert.ToString(Math.Round(MainStartup.Turnpoints(MainStartup.TurnpointNumber), 2)) & "  Hz")
                            Else
                                MainStartup.Turnpoints(MainStartup.TurnpointNumber) = MainStartup.AMDepthCurrent
                                Debug.WriteLine("Turnpoint no. " & Convert.ToString(MainStartup.TurnpointNumber) & " = " & Convert.ToString(Math.Round(MainStartup.Turnpoints(MainStartup.TurnpointNumber) * 100, 2)) & "  %")
                            End If
                            MainStartup.NumberOfCOrrectAnswers = 0
                        End If
                        MainStartup.NumberOfCOrrectAnswers = 0
                    End If
                End If
                ' Every wrong answer steps up. For example, Deviation 5.12 times 1.953125 gives
                ' back 10.
                MainStartup.Direction = "up"
                If MainStartup.ExperimentType = "FM" Then
                    MainStartup.Deviation = MainStartup.Deviation * NextFrequency
                Else
                    MainStartup.AMDepthCurrent = MainStartup.AMDepthCurrent * NextFrequency
                End If
            End If 'Not Response
            ' Stored for the reversal test on the next answer.
            MainStartup.PreviousAnswer = MainStartup.Answer
            ' FM Deviation is capped at half of SignalFrequency (500 for a signal frequency of
            ' 1000) and AM depth at 1. OvermodulationButton flashes around a pause call whenever
            ' the cap applies.
            If MainStartup.ExperimentType = "FM" Then
                If MainStartup.Deviation > (0.5 * MainStartup.SignalFrequency) Then
                    OvermodulationButton.Visible = True
                    OvermodulationButton.Show()
                    Me.Refresh()
                    olHelper.pause(500)
                    OvermodulationButton.Visible = False
                    Me.Refresh()
                    MainStartup.Deviation = (0.5 * MainStartup.SignalFrequency)
                End If
            Else
                If MainStartup.AMDepthCurrent > 1 Then
                    OvermodulationButton.Visible = True
                    OvermodulationButton.Show()
                    Me.Refresh()
                    olHelper.pause(500)
                    OvermodulationButton.Visible = False
                    Me.Refresh()
                    MainStartup.AMDepthCurrent = 1
                End If
            End If
        End If
        ' Checked again after scoring, so the answer that records the last turnpoint ends the test
        ' at once instead of playing another trial.
        If MainStartup.TurnpointNumber < MainStartup.TotalNofTurnpoints Then
            MainStartup.SignalInterval = Int(2 * Rnd() + 1)
            If MainStartup.ModulationTrialSetupPresent = True Then
                If MainStartup.SignalType.ToUpper = "N" Then
                    signalgeneration.MakeNarrowBandOfNoise(MainStartup.SignalInterval)
                Else
                    signalgeneration.MakeSignal(MainStartup.SignalInterval)
                End If
            End If
            ' Same device and buffer setup as in FiveInitials, rebuilt for every trial after
            ' ReleaseSound disposes the previous pair.
            ReleaseSound()
            wavefile_mod = "#.wav"
            'Call the function 'bufferDescription() to be passed to the player alongwith the necessary properties
            If MainStartup.SoundCardResolution = 16 Then
                'Set consts
                SoundDevice = New Microsoft.DirectX.DirectSound.Device
                SoundDevice.SetCooperativeLevel(Me.Handle, CooperativeLevel.Priority)
                Dim bufferDescription As Microsoft.DirectX.DirectSound.BufferDescription = New Microsoft.DirectX.DirectSound.BufferDescription
                bufferDescription.Flags = BufferDescriptionFlags.GlobalFocus
                'THAT DID TO CHANGE THE VOLUME OF TWO CHANNELS AT THE SAME TIME
                bufferDescription.GlobalFocus = True
                bufferDescription.ControlPan = True
                bufferDescription.ControlPositionNotify = True
                bufferDescription.ControlVolume = True
                bufferDescription.CanGetCurrentPosition = True
                bufferDescription.StaticBuffer = True
                bufferDescription.LocateInSoftware = True
                bufferDescription.StickyFocus = True
                bufferDescription.GlobalFocus = True
                bufferDescription.ControlPan = True
                SignalBuffer = New SecondaryBuffer(wavefile_mod, bufferDescription, SoundDevice)
                System.IO.Directory.SetCurrentDirectory(MainStartup.ApplicationRootDirectory)
                SignalBuffer.SetCurrentPosition(10)
            End If
            'for the 24 bit Delta Audiophile the SignalBuffer property is not available
            If MainStartup.SoundCardResolution = 24 Then
                Dim bufferDescription As Microsoft.DirectX.DirectSound.BufferDescription
                System.IO.Directory.SetCurrentDirectory(MainStartup.ApplicationRootDirectory)
                Me.Refresh()
                'Set consts
                SoundDevice = New Microsoft.DirectX.DirectSound.Device
                SoundDevice.SetCooperativeLevel(Me.Handle, CooperativeLevel.Priority)
                bufferDescription = New Microsoft.DirectX.DirectSound.BufferDescription
                bufferDescription.Flags = BufferDescriptionFlags.GlobalFocus
                'THAT DID TO CHANGE THE VOLUME OF TWO CHANNELS AT THE SAME TIME
                bufferDescription.GlobalFocus = True
                bufferDescription.ControlPan = True
                bufferDescription.ControlPositionNotify = True
                bufferDescription.ControlVolume = True
                bufferDescription.CanGetCurrentPosition = True
                bufferDescription.LocateInSoftware = False
                bufferDescription.StaticBuffer = True
                SignalBuffer = New SecondaryBuffer(wavefile_mod, bufferDescription, SoundDevice)
                SignalBuffer.SetCurrentPosition(10)
                SignalBuffer.Volume = 0
            End If
            ' The directory is reset for both resolutions before playback.
            System.IO.Directory.SetCurrentDirectory(MainStartup.ApplicationRootDirectory)
            ' Response stays 0 until a click or a key sets it to 1 or 2.
            MainStartup.Response = 0
            If Not SignalBuffer Is Nothing Then
                SignalBuffer.Play(0, BufferPlayFlags.Default)
            End If
            ' Same position polling as in FiveInitials, except that the position is read afresh
            ' before each phase and the whole form is repainted on every pass. StopButton is not
            ' disabled here.
            Do While (SignalBuffer.Status.Playing)
                'stop to make its possible to press the stop button
                Me.SelectNextControl(StopButton, True, True, True, True)

                If MainStartup.SoundCardResolution = 16 Then
                    currentpositionOfSound = SignalBuffer.WritePosition
                Else
                    currentpositionOfSound = SignalBuffer.PlayPosition
                End If

                Do While ((currentpositionOfSound < ((SampleBytes * MainStartup.SamplingRate) * (MainStartup.SignalDuration - 0.05))) And (currentpositionOfSound > 0))
                    'In case of SoundCardResolution=16
                    If MainStartup.SoundCardResolution = 16 Then
                        currentpositionOfSound = SignalBuffer.WritePosition
                    Else
                        currentpositionOfSound = SignalBuffer.PlayPosition
                    End If
                    ResponseButton1.BackColor = System.Drawing.Color.Blue
                    ResponseButton1.Refresh()
                    ResponseButton2.Visible = True
                    ResponseButton2.BackColor = System.Drawing.Color.LightGray
                    ResponseButton2.Refresh()
                    Me.Refresh()


                Loop
                If MainStartup.SoundCardResolution = 16 Then
                    currentpositionOfSound = SignalBuffer.WritePosition
                Else
                    currentpositionOfSound = SignalBuffer.PlayPosition
                End If
                Do While currentpositionOfSound >= (SampleBytes * MainStartup.SamplingRate) * (MainStartup.SignalDuration - 0.05) And currentpositionOfSound < (SampleBytes * MainStartup.SamplingRate) * (MainStartup.isi + MainStartup.SignalDuration - 0.05)
                    If MainStartup.SoundCardResolution = 16 Then
                        currentpositionOfSound = SignalBuffer.WritePosition
                    Else
                        currentpositionOfSound = SignalBuffer.PlayPosition
                    End If
                    ResponseButton1.BackColor = System.Drawing.Color.LightGray
                    ResponseButton1.Refresh()
                    ResponseButton2.Visible = True
                    ResponseButton2.BackColor = System.Drawing.Color.LightGray
                    ResponseButton2.Refresh()
                    Me.Refresh()

                Loop
                If MainStartup.SoundCardResolution = 16 Then
                    currentpositionOfSound = SignalBuffer.WritePosition
                Else
                    currentpositionOfSound = SignalBuffer.PlayPosition
                End If
                Do While (currentpositionOfSound >= (SampleBytes * MainStartup.SamplingRate) * (MainStartup.isi + MainStartup.SignalDuration - 0.05))

                    If MainStartup.SoundCardResolution = 16 Then
                        currentpositionOfSound = SignalBuffer.WritePosition
                    Else
                        currentpositionOfSound = SignalBuffer.PlayPosition
                    End If
                    ResponseButton1.BackColor = System.Drawing.Color.LightGray
                    ResponseButton1.Refresh()
                    ResponseButton2.Visible = True
                    ResponseButton2.BackColor = System.Drawing.Color.Blue
                    ResponseButton2.Refresh()
                    Me.Refresh()

                Loop
                If MainStartup.SoundCardResolution = 16 Then
                    currentpositionOfSound = SignalBuffer.WritePosition
                Else
                    currentpositionOfSound = SignalBuffer.PlayPosition
                End If
                Do While (currentpositionOfSound < SignalBuffer.Caps.BufferBytes) And (currentpositionOfSound <> 0)
                    If MainStartup.SoundCardResolution = 16 Then
                        currentpositionOfSound = SignalBuffer.WritePosition
                    Else
                        currentpositionOfSound = SignalBuffer.PlayPosition
                    End If
                Loop
                SignalBuffer.Stop()
            Loop
            SignalBuffer.Stop()
            Me.SelectNextControl(StopButton, True, True, True, True)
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
            MainStartup.KeyBoardActive = True
            ResponseButton1.Visible = True
            ResponseButton2.Visible = True
            ResponseButton1.Enabled = True
            ResponseButton2.Enabled = True
            ' Scored trials add to the same counter as the opening trials.
            MainStartup.TrialNumber += 1
            Application.DoEvents()

        Else
            ' The form is hidden, FinalCalculation fills MainStartup.Res, SaveResults reads Res
            ' directly rather than the returned array, and DisplayFinalResult closes this form and
            ' opens FinalRes. This order must be kept.
            Me.Hide()
            FinalCalculation(MainStartup.Turnpoints)
            SaveResults()
            DisplayFinalResult()
        End If
    End Sub ' Main Modulation procedure

    ''' <summary>
    ''' Works out the threshold from the later turnpoints. Res(1) is their geometric mean G. Res(2)
    ''' is the standard deviation s of their log10 values, dividing by the count, not by count - 1.
    ''' Res(3) is an equivalent SD in the tracked units, (G * 10^s - G / 10^s) / 2. Res(4) is only
    ''' cleared. The AM and FM branches compute the same formulas, and any other ExperimentType
    ''' leaves Res(1) to Res(3) at 0.
    ''' </summary>
    Public Function FinalCalculation(ByVal Turnpoints() As Double) As Double()
        Dim itr As Integer
        MainStartup.Res(1) = 0
        MainStartup.Res(2) = 0
        MainStartup.Res(3) = 0
        MainStartup.Res(4) = 0
        Dim BeginOfCalcuationLoop As Integer
        ' With 12 turnpoints, values 5-12 are used (8 values). Otherwise values 3 to Total are
        ' used: 3-8 (6 values) for 8 and 3-10 (8 values) for 10. SaveResults prints these same
        ' counts as border.
        If MainStartup.TotalNofTurnpoints = 12 Then
            BeginOfCalcuationLoop = 4
        Else
            BeginOfCalcuationLoop = 2
        End If
        If MainStartup.ExperimentType = "AM" Then
            ' Every value used must be positive, because Math.Log10 returns negative infinity for
            ' 0 and NaN below 0.
            For itr = (BeginOfCalcuationLoop + 1) To MainStartup.TotalNofTurnpoints
                MainStartup.Res(1) = MainStartup.Res(1) + Math.Log10(Turnpoints(itr))
            Next
            ' Worked example with the two values 10 and 1000: their logs are 1 and 3, with mean 2,
            ' so G = 10^2 = 100. The log deviations are ±1, so s = sqrt(2 / 2) = 1 and the
            ' equivalent SD is (100 * 10 - 100 / 10) / 2 = 495.
            MainStartup.Res(1) = MainStartup.Res(1) / (MainStartup.TotalNofTurnpoints - BeginOfCalcuationLoop)   ' mean of the last points
            MainStartup.Res(1) = 10 ^ MainStartup.Res(1) ' equivalent value

            For itr = (BeginOfCalcuationLoop + 1) To MainStartup.TotalNofTurnpoints
                MainStartup.Res(2) = MainStartup.Res(2) + (Math.Log10(Turnpoints(itr)) - Math.Log10(MainStartup.Res(1))) * (Math.Log10(Turnpoints(itr)) - Math.Log10(MainStartup.Res(1)))
            Next
            MainStartup.Res(2) = Math.Sqrt(MainStartup.Res(2) / (MainStartup.TotalNofTurnpoints - BeginOfCalcuationLoop))
            'Calculating of the equivalent value of standard deviation
            MainStartup.Res(3) = (MainStartup.Res(1) * (10 ^ MainStartup.Res(2)) - MainStartup.Res(1) / (10 ^ MainStartup.Res(2))) / 2
        End If

        If MainStartup.ExperimentType = "FM" Then
            For itr = (BeginOfCalcuationLoop + 1) To MainStartup.TotalNofTurnpoints
                MainStartup.Res(1) = MainStartup.Res(1) + Math.Log10(Turnpoints(itr))
            Next
            MainStartup.Res(1) = MainStartup.Res(1) / (MainStartup.TotalNofTurnpoints - BeginOfCalcuationLoop)   ' mean of the last points
            MainStartup.Res(1) = 10 ^ MainStartup.Res(1) ' equivalent value
            For itr = (BeginOfCalcuationLoop + 1) To MainStartup.TotalNofTurnpoints
                MainStartup.Res(2) = MainStartup.Res(2) + (Math.Log10(Turnpoints(itr)) - Math.Log10(MainStartup.Res(1))) * (Math.Log10(Turnpoints(itr)) - Math.Log10(MainStartup.Res(1)))
            Next
            MainStartup.Res(2) = Math.Sqrt(MainStartup.Res(2) / (MainStartup.TotalNofTurnpoints - BeginOfCalcuationLoop))
            'Calculating of the equivalent value of standard deviation
            MainStartup.Res(3) = (MainStartup.Res(1) * (10 ^ MainStartup.Res(2)) - MainStartup.Res(1) / (10 ^ MainStartup.Res(2))) / 2
        End If
        ' Returns the MainStartup.Res array itself, the same array SaveResults reads.
        Return (MainStartup.Res)
    End Function
    ''' <summary>
    ''' Writes a text report of the run into a folder named after Subject inside OUT_data under
    ''' ApplicationRootDirectory. The report holds the settings, the turnpoints, the results in
    ''' MainStartup.Res and, when there are flankers, a table of flanker settings. The process's
    ''' current directory changes while this runs and is set back to ApplicationRootDirectory at the
    ''' end.
    ''' </summary>
    Public Sub SaveResults()
        Dim olHelper As DalroLix
        Dim dec As String
        Dim j, j2, border, count1 As Integer
        Dim foundFile As FileInfo
        'saving data into out file
        olHelper = New DalroLix

        Directory.SetCurrentDirectory(MainStartup.ApplicationRootDirectory)
        ' Day and month are zero-padded to two digits, so day 7 becomes 07. The year is cut to its
        ' third and fourth characters, giving a DDMMYY stamp for the file name.
        Dim DAY As String = Convert.ToString(DateTime.Now.Day)

        If Len(DAY) = 1 Then
            DAY = "0" & DAY
        End If

        'kod naprawiajacy zero

        Dim Month As String = Convert.ToString(DateTime.Now.Month)
        If Len(Month) = 1 Then
            Month = "0" & Month
        End If
        Dim YEAR As String = Convert.ToString(DateTime.Now.Year)
        YEAR = YEAR.Chars(2) & YEAR.Chars(3)
        'Checking if the directory to save exists already 
        If Not (Directory.Exists(MainStartup.ApplicationRootDirectory & "\OUT_data")) Then
            ' CreateDirectory takes a relative name here. It matches the absolute check above
            ' because the current directory was just set to ApplicationRootDirectory. The subject
            ' folder is likewise created relative to OUT_data.
            Directory.CreateDirectory("OUT_data")
        End If
        Directory.SetCurrentDirectory("OUT_data")
        If Not (Directory.Exists(MainStartup.Subject)) Then
            Directory.CreateDirectory(MainStartup.Subject)
        End If
        Directory.SetCurrentDirectory(MainStartup.Subject)

        'Incrementing the number of output file
        Dim dirInfo1 As New DirectoryInfo(System.IO.Directory.GetCurrentDirectory())
        ' The run number is the count of today's files for this subject plus one, so with _1 and
        ' _2 present the next file is _3. A number already in use is passed over, so no earlier
        ' file is replaced.
        Dim fileInfos1() As FileInfo = dirInfo1.GetFiles(MainStartup.Subject & "_" & DAY & Month & YEAR & "_" & "*.out")

        For Each foundFile In fileInfos1
            'just to see if we would find any .out files in the subject folder.
        Next

        ' File.Exists uses a relative name, which resolves inside the subject folder because that
        ' folder is now the current directory.
        Dim number As Integer = fileInfos1.Length + 1
        While File.Exists(MainStartup.Subject & "_" & DAY & Month & YEAR & "_" & Convert.ToString(number) & ".out")
            number = number + 1
        End While
        ' Nazwa holds the relative file name that File.WriteAllLines resolves in the subject
        ' folder.
        MainStartup.Nazwa = MainStartup.Subject & "_" & DAY & Month & YEAR & "_" & Convert.ToString(number) & ".out"

        Dim Decision_Rule_Name As String = " using " & MainStartup.Method & " and " & MainStartup.Procedure & "  decision rule."
        ' Fifty-one slots, 0 to 50. File.WriteAllLines writes every slot, so slots never filled
        ' come out as empty lines.
        Dim array(50) As String
        array(0) = "MDI software by  Research Team run at " & DateTime.Now
        ' FM runs get the plain heading. AM runs get the sine-carrier heading, or the noise-band
        ' one when SignalType is N. The comparisons here are case-insensitive through ToUpper.
        If MainStartup.ExperimentType.ToUpper = "FM" Then
            array(1) = MainStartup.ExperimentType & " detection threshold  determination" & Decision_Rule_Name
        Else
            If MainStartup.ExperimentType.ToUpper = "AM" Then
                array(1) = MainStartup.ExperimentType & " detection threshold  determination for a sine carrier" & Decision_Rule_Name
                If MainStartup.SignalType.ToUpper = "N" Then
                    array(1) = "AM threshold  determination for a Band of noise as a carrier" & Decision_Rule_Name
                End If
            End If
            If MainStartup.ExperimentType.ToUpper = "FM" Then
                array(1) = MainStartup.ExperimentType & " detection threshold  determination for a sine carrier" & Decision_Rule_Name
                If MainStartup.SignalType.ToUpper = "N" Then
                    array(1) = "FM threshold  determination for a Band of noise as a  carrier" & Decision_Rule_Name
                End If
            End If
        End If

        ' array(3) passes MeasuredVoltage through LevelCalc and rounds the result to a whole
        ' number.
        array(2) = "Headphones give ..................... = " & MainStartup.HeadphonesEmits & " dB SPL   for " & MainStartup.Voltage & " V RMS"
        'claibration data preparation
        array(3) = "Maximum level for a sinewave ........ = " & Math.Round(olHelper.LevelCalc(MainStartup.MeasuredVoltage), 0) & " dB"
        array(4) = "Subject ............................. = " & MainStartup.Subject
        array(5) = "Test ear ............................ = " & MainStartup.Ear
        ' With a noise carrier, array(6) names a centre frequency and array(7) gives NBBandwidth.
        ' For a tone, array(7) keeps only its label.
        If MainStartup.SignalType.ToUpper = "N" Then
            array(6) = "Centre frequency .................... = " & CStr(MainStartup.SignalFrequency) & " Hz"
            array(7) = "Bandwidth  .......................... = " & CStr(MainStartup.NBBandwidth) & " Hz"
        Else
            array(6) = "Signal frequency .................... = " & CStr(MainStartup.SignalFrequency) & " Hz"
            array(7) = "Bandwidth  .......................... = "
        End If
        array(8) = "Signal level ........................ = " & CStr(MainStartup.SignalLevel) & " dB SPL"
        array(9) = "Stimulus duration ................... = " & CStr(MainStartup.SignalDuration_MS) & " ms"
        array(10) = "Inter-stimulus interval ............ = " & CStr(MainStartup.isi_MS) & " ms"
        'Access to the parameters of the experiment
        If MainStartup.ExperimentType.ToUpper = "AM" Then
            array(11) = "Frequency modulation rate ........... = " & CStr(MainStartup.FMModulationRate) & " Hz"
            array(12) = "Frequency deviation ................. = " & CStr(MainStartup.InitialDeviation) & " Hz"
            array(13) = "Amplitude modulation rate ........... = " & CStr(MainStartup.AMModulationRate) & " Hz"
            array(14) = "Starting modulation depth ........... = " & CStr(MainStartup.AMModulationDepth)

        End If
        If MainStartup.ExperimentType.ToUpper = "FM" Then
            array(11) = "Frequency modulation rate ........... = " & CStr(MainStartup.FMModulationRate) & " Hz"
            array(12) = "Starting frequency deviation ........ = " & CStr(MainStartup.InitialDeviation) & " Hz"
            array(13) = "Amplitude modulation rate ........... = " & CStr(MainStartup.AMModulationRate) & " Hz"
            array(14) = "Amplitude modulation depth .......... = " & CStr(MainStartup.AMModulationDepth)
        End If
        array(15) = "AM-FM phase shift ................... = " & CStr(MainStartup.AMFMPhaseShift) & " deg"
        array(16) = "-------------------------------------------------------"
        array(17) = "The following " & MainStartup.TotalNofTurnpoints.ToString & " turnpoints were determined:"
        Dim SartLine As Integer
        If MainStartup.ExperimentType.ToUpper = "AM" Or MainStartup.ExperimentType.ToUpper = "FM" Then
            SartLine = 18
        End If
        'Displaying only selected number of the TotalNofTurnpoints
        If MainStartup.TotalNofTurnpoints = 8 Then
            array(SartLine) = Math.Round(MainStartup.Turnpoints(1), 3) & "          " & Math.Round(MainStartup.Turnpoints(2), 3) & "          " & Math.Round(MainStartup.Turnpoints(3), 3) & "          " & Math.Round(MainStartup.Turnpoints(4), 3)
            array(SartLine + 1) = Math.Round(MainStartup.Turnpoints(5), 3) & "          " & Math.Round(MainStartup.Turnpoints(6), 3) & "          " & Math.Round(MainStartup.Turnpoints(7), 3) & "          " & Math.Round(MainStartup.Turnpoints(8), 3)
            border = 6 ' definition of the average of the last "border" measurements
            count1 = 1
        End If

        If MainStartup.TotalNofTurnpoints = 10 Then
            array(SartLine) = Math.Round(MainStartup.Turnpoints(1), 3) & "          " & Math.Round(MainStartup.Turnpoints(2), 3) & "          " & Math.Round(MainStartup.Turnpoints(3), 3) & "          " & Math.Round(MainStartup.Turnpoints(4), 3)
            array(SartLine + 1) = Math.Round(MainStartup.Turnpoints(5), 3) & "          " & Math.Round(MainStartup.Turnpoints(6), 3) & "          " & Math.Round(MainStartup.Turnpoints(7), 3) & "          " & Math.Round(MainStartup.Turnpoints(8), 3)
            array(SartLine + 2) = Math.Round(MainStartup.Turnpoints(9), 3) & "          " & Math.Round(MainStartup.Turnpoints(10), 3)
            border = 8 ' definition of the average of the last "border" measurements
            count1 = 0
        End If

        If MainStartup.TotalNofTurnpoints = 12 Then
            array(SartLine) = Math.Round(MainStartup.Turnpoints(1), 3) & "          " & Math.Round(MainStartup.Turnpoints(2), 3) & "          " & Math.Round(MainStartup.Turnpoints(3), 3) & "          " & Math.Round(MainStartup.Turnpoints(4), 3)
            array(SartLine + 1) = Math.Round(MainStartup.Turnpoints(5), 3) & "          " & Math.Round(MainStartup.Turnpoints(6), 3) & "          " & Math.Round(MainStartup.Turnpoints(7), 3) & "          " & Math.Round(MainStartup.Turnpoints(8), 3)
            array(SartLine + 2) = Math.Round(MainStartup.Turnpoints(9), 3) & "          " & Math.Round(MainStartup.Turnpoints(10), 3) & "          " & Math.Round(MainStartup.Turnpoints(11), 3) & "          " & Math.Round(MainStartup.Turnpoints(12), 3)
            border = 8 ' definition of the average of the last "border" measurements
            count1 = 0
        End If

        ' With 10 or 12 turnpoints this rule lands in array(21); with 8 it lands in array(20).
        array(SartLine + 3 - count1) = "-------------------------------------------------------"
        ' Unlike the header, this test is case-sensitive. FM prints three result lines and AM
        ' prints four, adding 20 * log10 of the threshold; for example, m = 0.1 gives -20 dB. j2
        ' is the slot after the hash line: 26 for FM and 27 for AM with 10 or 12 turnpoints, one
        ' less with 8.
        If MainStartup.ExperimentType = "FM" Then
            array(SartLine + 4 - count1) = "Threshold (GEOMETRIC mean of last " & border & " turnpoints) =  " & Convert.ToString(Math.Round(MainStartup.Res(1), 1)) & " Hz"
            array(SartLine + 5 - count1) = "SD of log values = " & Convert.ToString(Math.Round(MainStartup.Res(2), 2))
            array(SartLine + 6 - count1) = "Equivalent value of SD = " & Convert.ToString(Math.Round(MainStartup.Res(3), 1)) & " Hz"
            array(SartLine + 7 - count1) = "###################################################################################"
            j2 = SartLine + 7 - count1 + 1
        Else
            array(SartLine + 4 - count1) = "AM threshold (GEO mean) in terms of m = " & Convert.ToString(Math.Round(MainStartup.Res(1), 3))
            array(SartLine + 5 - count1) = "SD of log values = " & Convert.ToString(Math.Round(MainStartup.Res(2), 2))
            array(SartLine + 6 - count1) = "Equivalent value of SD = " & Convert.ToString(Math.Round(MainStartup.Res(3), 3))
            array(SartLine + 7 - count1) = "AM threshold (GEO mean) in terms of 20Log(m) = " & Convert.ToString(Math.Round(20 * Math.Log10(MainStartup.Res(1)), 1)) & " dB"
            array(SartLine + 8 - count1) = "###################################################################################"
            j2 = SartLine + 8 - count1 + 1

        End If

        ' Singular wording only for exactly one flanker.
        If MainStartup.NumberOfFlankers = 1 Then
            dec = " flanker."
        Else
            dec = " flankers."
        End If

        array(j2) = "The above results were gathered with " & CStr(MainStartup.NumberOfFlankers) & dec
        Dim rec As String


        ' With no flankers, the report ends at the summary slot j2. Otherwise the NewFlankers
        ' arrays are read at indexes 1 to NumberOfFlankers.
        If MainStartup.NumberOfFlankers > 0 Then

            For j = 1 To MainStartup.NumberOfFlankers
                rec = "Flanker " & Convert.ToString(j).ToString
                ' Each flanker adds a 10-character right-aligned column plus five spaces to every
                ' row, and the row labels are prepended after the loop. For 12 AM turnpoints j2 =
                ' 27, so rows run to 38, inside the 50 limit.
                array(j2 + 1) = array(j2 + 1) & String.Format("{0,10}", rec.ToString()) + "     "
                array(j2 + 2) = array(j2 + 2) & String.Format("{0,10}", NewFlankers.FlankerType(j).ToString()) + "     "
                array(j2 + 3) = array(j2 + 3) & String.Format("{0,10}", NewFlankers.FlankerFrequency(j).ToString()) + "     "
                array(j2 + 4) = array(j2 + 4) & String.Format("{0,10}", NewFlankers.FlankerBandwidth(j).ToString()) + "     "
                array(j2 + 5) = array(j2 + 5) & String.Format("{0,10}", NewFlankers.FlankerLevel(j).ToString()) + "     "
                array(j2 + 6) = array(j2 + 6) & String.Format("{0,10}", NewFlankers.FlankerModulationType(j)) + "     "
                array(j2 + 7) = array(j2 + 7) & String.Format("{0,10}", NewFlankers.FlankerRate(j).ToString()) + "     "
                array(j2 + 8) = array(j2 + 8) & String.Format("{0,10}", NewFlankers.FlankerAMDepth(j).ToString()) + "     "
                array(j2 + 9) = array(j2 + 9) & String.Format("{0,10}", NewFlankers.FlankerFMDeviation(j).ToString()) + "     "
                array(j2 + 10) = array(j2 + 10) & String.Format("{0,10}", NewFlankers.FlankerAM_FMDeviationShift(j).ToString()) + "     "

            Next

            ' The header row gets a blank label of the same width, so the flanker names sit above
            ' their value columns.
            array(j2 + 1) = "                               " & array(j2 + 1)
            array(j2 + 2) = "Flanker Type                   " & array(j2 + 2)
            array(j2 + 3) = "Flanker Frequency (Hz)         " & array(j2 + 3)
            array(j2 + 4) = "Flanker Bandwidth (Hz)         " & array(j2 + 4)
            array(j2 + 5) = "Flanker Level (dB)             " & array(j2 + 5)
            array(j2 + 6) = "Flanker Modulation Type        " & array(j2 + 6)
            array(j2 + 7) = "Flanker Modulation Rate (Hz)   " & array(j2 + 7)
            array(j2 + 8) = "Flanker AM Depth               " & array(j2 + 8)
            array(j2 + 9) = "Flanker FM Deviation (Hz)      " & array(j2 + 9)
            array(j2 + 10) = "AM-FM Phase Shift (degs)       " & array(j2 + 10)
            array(j2 + 11) = "################################################################################### End"
        End If

        ' File.WriteAllLines creates the file, or replaces it if it exists, and writes UTF-8
        ' without a byte order mark.
        File.WriteAllLines(MainStartup.Nazwa, array)
        'Back to the application directory
        Directory.SetCurrentDirectory(MainStartup.ApplicationRootDirectory)
        'All data are saved and the final screen is being prepared now
    End Sub

    ''' <summary>
    ''' Disposes the buffer before the device and clears both fields. Each Dispose is skipped when
    ''' its field is already Nothing, so this can run before the first trial and again on every
    ''' trial.
    ''' </summary>
    Private Sub ReleaseSound()
        If Not SignalBuffer Is Nothing Then SignalBuffer.Dispose()
        SignalBuffer = Nothing
        If Not SoundDevice Is Nothing Then SoundDevice.Dispose()
        SoundDevice = Nothing
    End Sub
    ''' <summary>
    ''' Creates FinalRes, closes this form, then shows the result form. No data is passed to
    ''' FinalRes here.
    ''' </summary>
    Public Sub DisplayFinalResult()
        Dim resultForm As FinalRes
        resultForm = New FinalRes()
        Me.Close()
        resultForm.Show()
    End Sub

    ''' <summary>
    ''' Turns NumLock on through numlock.exe in TempDirectory when it is off, so the keypad sends
    ''' NumPad1 and NumPad2 rather than navigation keys.
    ''' </summary>
    Private Sub KeyboardButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KeyboardButton.Click
        Dim numlock As String
        If My.Computer.Keyboard.NumLock = False Then

            numlock = MainStartup.TempDirectory & "\numlock.exe"
            Using NumLockProcess As System.Diagnostics.Process = System.Diagnostics.Process.Start(numlock, "on")
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Keypad version of the response buttons. Keys are accepted only while KeyBoardActive is True,
    ''' which is set after each trial's playback and cleared here on NumPad1 or NumPad2. Keys reach
    ''' this handler only while KeyboardButton has focus. A key pressed with NumLock off arrives
    ''' under a non-NumPad code and is ignored, but it starts numlock.exe so that later presses
    ''' count.
    ''' </summary>
    Private Sub KeyboardButton_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles KeyboardButton.KeyDown
        Dim olHelper As DalroLix
        Dim i, j As Integer
        Dim pause As Integer
        Dim numlock As String
        If MainStartup.KeyBoardActive = True Then
            olHelper = New DalroLix
            If My.Computer.Keyboard.NumLock = False Then
                numlock = MainStartup.TempDirectory & "\numlock.exe"
                Using NumLockProcess As System.Diagnostics.Process = System.Diagnostics.Process.Start(numlock, "on")
                End Using
            End If
            ' Same steps as ResponseButton1_Click, except that KeyBoardActive is cleared first, so
            ' further key presses are ignored until the next trial has played.
            If e.KeyCode = Keys.NumPad1 Then
                MainStartup.KeyBoardActive = False
                MainStartup.Response = 1
                ResponseButton1.Enabled = False
                ResponseButton2.Enabled = False
                MainStartup.InitialPairs -= 1
                pause = 50
                If MainStartup.SignalInterval = 1 Then

                    For i = 1 To 3
                        olHelper.pause(pause)
                        ResponseButton1.BackColor = Color.Lime
                        ResponseButton1.Refresh()
                        olHelper.pause(pause)
                        ResponseButton1.BackColor = Color.LightGray
                        ResponseButton1.Refresh()
                    Next
                Else
                    For i = 1 To 3
                        olHelper.pause(pause)
                        ResponseButton1.BackColor = Color.Red
                        ResponseButton1.Refresh()
                        olHelper.pause(pause)
                        ResponseButton1.BackColor = Color.LightGray
                        ResponseButton1.Refresh()
                    Next
                End If

                olHelper.pause(100)
                Application.DoEvents()
                If MainStartup.InitialPairs > 0 Then
                    FiveInitials()
                Else
                    If MainStartup.ModulationTrialSetupPresent Then
                        ModulationMainExperiment(MainStartup.Response)

                    End If
                End If
            End If
            ' Same steps as ResponseButton2_Click, with KeyBoardActive cleared first as for
            ' NumPad1.
            If e.KeyCode = Keys.NumPad2 Then
                MainStartup.KeyBoardActive = False
                pause = 50
                MainStartup.InitialPairs -= 1
                MainStartup.Response = 2
                ResponseButton1.Enabled = False
                ResponseButton2.Enabled = False
                If MainStartup.SignalInterval = 2 Then
                    For j = 1 To 3
                        olHelper.pause(pause)
                        ResponseButton2.BackColor = Color.Lime
                        ResponseButton2.Refresh()
                        olHelper.pause(pause)
                        ResponseButton2.BackColor = Color.LightGray
                        ResponseButton2.Refresh()
                    Next
                Else
                    For j = 1 To 3
                        olHelper.pause(pause)
                        ResponseButton2.BackColor = Color.Red
                        ResponseButton2.Refresh()
                        olHelper.pause(pause)
                        ResponseButton2.BackColor = Color.LightGray
                        ResponseButton2.Refresh()
                    Next
                End If

                olHelper.pause(100)
                Application.DoEvents()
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
    ''' Replaces Turnpoints with a new 13-slot array (indexes 0 to 12, slot 0 left unused here).
    ''' Slots 1 to TotalNofTurnpoints are filled with Range * Rnd(), which lies in [0, 10) for FM
    ''' and [0, 0.4) otherwise. It then runs the same end sequence as the staircase:
    ''' FinalCalculation, SaveResults, DisplayFinalResult.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim i As Integer
        Dim Range As Double

        MainStartup.Turnpoints = New Double(12) {}

        If MainStartup.ExperimentType = "FM" Then
            Range = 10  ' close to the top of the range
        Else
            Range = 0.4
        End If
        For i = 1 To MainStartup.TotalNofTurnpoints
            MainStartup.Turnpoints(i) = Range * Rnd()
        Next
        FinalCalculation(MainStartup.Turnpoints)
        SaveResults()
        DisplayFinalResult()
    End Sub
End Class
