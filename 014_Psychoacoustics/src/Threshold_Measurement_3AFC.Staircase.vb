' Runs an adaptive up-down staircase for a threshold measurement with two or three observation
' intervals per trial. ThMainExperiment plays the sound named by ThSignalLevelFileName through
' DirectSound, lights the interval buttons in step with the buffer position, then waits for
' Response to become non-zero. AnswerAnalysis scores that answer, moves ThSignalLevel by the step
' StepSizeSetting picks from the turnpoint count, and calls ThMainExperiment again, so trials
' recurse until ThTotalNofTurnpoints turnpoints are stored. ThFinalCalculation then averages the
' later turnpoints and ThSaveResults writes a report under AbsTh\OUT_data\<Subject>.
' StopButton_Click sets ThStopRequested, which ends the response wait and with it the chain of
' trials.
Imports Microsoft.DirectX.DirectSound

Partial Public Class Threshold_Measurement_3AFC
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set by StopButton_Click and cleared at the start of each trial; when the response wait in
    ''' ThMainExperiment sees it True it returns, so neither AnswerAnalysis nor a further trial
    ''' follows.
    ''' </summary>
    Private ThStopRequested As Boolean = False

    Public Sub ThMainExperiment()

        ThStopRequested = False

        ' Selects the control after StopButton in tab order so StopButton does not hold focus; the
        ' same call repeats on every pass of the playback loop.
        Me.SelectNextControl(StopButton, True, True, True, True)

        ' Despite the name this is bytes for two samples of SoundCardResolution bits: Int(2 * 16 /
        ' 8.0) = 4, and 6 for 24-bit. Multiplied by SamplingRate and a time in the unit of
        ' AbsThSignalDuration it gives a byte offset, the unit WritePosition and PlayPosition
        ' report.
        Dim SamplesPerMs As Integer = Int(2 * PSYCHOACOUSTICS_Main.SoundCardResolution / 8.0)

        ' Recomputed so StepStep matches the current ThTurnpointNumber before the trial;
        ' AnswerAnalysis calls it again after scoring.
        StepSizeSetting()

        '******************** Writing data to buffer **********************************
        Dim ThSignalLevelFileName As String = "##" + ".wav"

        Dim WavHeaderOffset As Integer

        ' Every trial, including each one reached by recursion from AnswerAnalysis, plays only
        ' while turnpoints remain; otherwise the method returns without sound.
        If ThTurnpointNumber < ThTotalNofTurnpoints Then

            ThOlek()
            Application.DoEvents()


            ' Each trial builds a fresh Device and SecondaryBuffer, disposing the old buffer
            ' before the old device. Only resolutions 16 and 24 load a buffer. The file name is
            ' relative, so it resolves against the process's current directory at the moment the
            ' buffer is created; this branch resets that directory to ApplicationRootDirectory
            ' only afterwards.
            If PSYCHOACOUSTICS_Main.SoundCardResolution = 16 Then

                If SignalBuffer IsNot Nothing Then SignalBuffer.Dispose()
                If SoundDevice IsNot Nothing Then SoundDevice.Dispose()
                SoundDevice = New Device

                SoundDevice.SetCooperativeLevel(Me.Handle, CooperativeLevel.Priority)

                Dim BufferDescription As New BufferDescription
                BufferDescription.ControlPositionNotify = True
                BufferDescription.ControlVolume = True
                BufferDescription.CanGetCurrentPosition = True
                BufferDescription.StaticBuffer = True
                BufferDescription.LocateInSoftware = True
                BufferDescription.StickyFocus = True
                BufferDescription.GlobalFocus = True
                BufferDescription.ControlPan = True

                ' The buffer is sized from the file, and its Caps.BufferBytes later marks the end
                ' of the trial for the playback loops.
                SignalBuffer = New SecondaryBuffer(ThSignalLevelFileName, BufferDescription, SoundDevice)

                IO.Directory.SetCurrentDirectory(PSYCHOACOUSTICS_Main.ApplicationRootDirectory)
                SignalBuffer.SetCurrentPosition(10) ' Start signal along the buffer just a bit off the beginning.


            End If

            '************************************************************************************************
            If PSYCHOACOUSTICS_Main.SoundCardResolution = 24 Then

                IO.Directory.SetCurrentDirectory(PSYCHOACOUSTICS_Main.ApplicationRootDirectory)
                Me.Refresh()


                If SignalBuffer IsNot Nothing Then SignalBuffer.Dispose()
                If SoundDevice IsNot Nothing Then SoundDevice.Dispose()
                SoundDevice = New Device
                SoundDevice.SetCooperativeLevel(Me.Handle, CooperativeLevel.Priority)

                Dim BufferDescription As New BufferDescription
                BufferDescription.ControlPositionNotify = True
                BufferDescription.ControlVolume = True
                BufferDescription.CanGetCurrentPosition = True
                BufferDescription.LocateInSoftware = False
                BufferDescription.StaticBuffer = True

                SignalBuffer = New SecondaryBuffer(ThSignalLevelFileName, BufferDescription, SoundDevice)
                SignalBuffer.SetCurrentPosition(10)


                Dim SignalLevel As Integer = 0
                ' DirectSound volume is attenuation in hundredths of a decibel, so 0 plays the
                ' file at its recorded level; the 16-bit branch leaves Volume unset.
                SignalBuffer.Volume = SignalLevel

            End If
            '**********************************************************************************************

            Response = 0

            ' Quit, Stop and KBD stay disabled while the sound plays, so a stop can only arrive
            ' before playback or during the response wait.
            ThQuit.Enabled = False
            StopButton.Enabled = False

            KBD.Enabled = False

            Application.DoEvents()

            If SignalBuffer IsNot Nothing Then
                ' Priority 0 with default flags plays the buffer once, without looping, from the
                ' position 10 set above; the outer loop below ends when it stops.
                SignalBuffer.Play(0, BufferPlayFlags.Default) ' Note: play the signal along the buffer just a bit off the beginning.
            End If


            ' Each pass walks the position through the interval windows in order: first tone,
            ' first gap, second tone, and in 3AFC a second gap and third tone. Every inner loop
            ' re-reads the position and repaints while it lies inside its window, then falls
            ' through. The last loop waits for the end, and Stop makes Status.Playing False, so in
            ' the normal case the outer loop runs once.
            Do While SignalBuffer.Status.Playing

                Me.SelectNextControl(StopButton, True, True, True, True)

                If PSYCHOACOUSTICS_Main.SoundCardResolution = 16 Then
                    ' 16-bit reads WritePosition and any other resolution PlayPosition; every
                    ' position read below repeats this choice, so a change must be made in all of
                    ' them.
                    WavHeaderOffset = SignalBuffer.WritePosition
                Else
                    WavHeaderOffset = SignalBuffer.PlayPosition
                End If

                '*******************************************************************************
                ' Loop for the first interval
                Do While WavHeaderOffset < SamplesPerMs * PSYCHOACOUSTICS_Main.SamplingRate * (AbsThSignalDuration - 0.05) And WavHeaderOffset > 0

                    ' The enclosing window test also requires a position above 0, so a read of 0
                    ' skips the first-interval colouring.
                    If PSYCHOACOUSTICS_Main.SoundCardResolution = 16 Then
                        WavHeaderOffset = SignalBuffer.WritePosition
                    Else
                        WavHeaderOffset = SignalBuffer.PlayPosition
                    End If
                    ' Only the interval being played turns Blue; each gap window paints all three
                    ' buttons LightGray.
                    FirstIntervalButton.BackColor = Color.Blue
                    FirstIntervalButton.Refresh()
                    SecondIntervalButton.Visible = True
                    SecondIntervalButton.BackColor = Color.LightGray
                    SecondIntervalButton.Refresh()
                    ThirdIntervalButton.BackColor = Color.LightGray
                    ThirdIntervalButton.Refresh()

                Loop

                ' Each boundary sits 0.05 of the duration's unit before its nominal edge. With
                ' 16-bit (4), SamplingRate 44100, AbsThSignalDuration 0.3 and AbsThISI 0.5, the
                ' windows end at 44100 (first tone), 132300 (first gap), 185220 (second tone) and
                ' 273420 (second gap) bytes; the third tone runs to Caps.BufferBytes.
                If PSYCHOACOUSTICS_Main.SoundCardResolution = 16 Then
                    WavHeaderOffset = SignalBuffer.WritePosition
                Else
                    WavHeaderOffset = SignalBuffer.PlayPosition
                End If

                ' Loop for the first inter-stimulus interval
                Do While WavHeaderOffset > SamplesPerMs * PSYCHOACOUSTICS_Main.SamplingRate * (AbsThSignalDuration - 0.05) And WavHeaderOffset < SamplesPerMs * PSYCHOACOUSTICS_Main.SamplingRate * (AbsThISI + AbsThSignalDuration - 0.05)

                    If PSYCHOACOUSTICS_Main.SoundCardResolution = 16 Then
                        WavHeaderOffset = SignalBuffer.WritePosition
                    Else
                        WavHeaderOffset = SignalBuffer.PlayPosition
                    End If
                    FirstIntervalButton.BackColor = Color.LightGray
                    FirstIntervalButton.Refresh()
                    SecondIntervalButton.Visible = True
                    SecondIntervalButton.BackColor = Color.LightGray
                    SecondIntervalButton.Refresh()
                    ThirdIntervalButton.BackColor = Color.LightGray
                    ThirdIntervalButton.Refresh()

                Loop

                If PSYCHOACOUSTICS_Main.SoundCardResolution = 16 Then
                    WavHeaderOffset = SignalBuffer.WritePosition
                Else
                    WavHeaderOffset = SignalBuffer.PlayPosition
                End If

                ' Loop for the second interval
                Do While WavHeaderOffset >= SamplesPerMs * PSYCHOACOUSTICS_Main.SamplingRate * (AbsThISI + AbsThSignalDuration - 0.05) And WavHeaderOffset < SamplesPerMs * PSYCHOACOUSTICS_Main.SamplingRate * (2 * AbsThSignalDuration + AbsThISI - 0.05)

                    If PSYCHOACOUSTICS_Main.SoundCardResolution = 16 Then
                        WavHeaderOffset = SignalBuffer.WritePosition
                    Else
                        WavHeaderOffset = SignalBuffer.PlayPosition
                    End If
                    FirstIntervalButton.BackColor = Color.LightGray
                    FirstIntervalButton.Refresh()
                    SecondIntervalButton.Visible = True
                    SecondIntervalButton.BackColor = Color.Blue
                    SecondIntervalButton.Refresh()
                    ThirdIntervalButton.BackColor = Color.LightGray
                    ThirdIntervalButton.Refresh()

                Loop
                ' In 2AFC the second-gap and third-tone windows are skipped, and the closing wait
                ' below covers everything from the end of the second tone to the end of the
                ' buffer.
                If ThMethod = "3AFC" Then
                    ' Loop for the second inter-stimulus interval
                    Do While WavHeaderOffset >= SamplesPerMs * PSYCHOACOUSTICS_Main.SamplingRate * (2 * AbsThSignalDuration + AbsThISI - 0.05) And WavHeaderOffset < SamplesPerMs * PSYCHOACOUSTICS_Main.SamplingRate * (2 * (AbsThISI + AbsThSignalDuration) - 0.05)

                        If PSYCHOACOUSTICS_Main.SoundCardResolution = 16 Then
                            WavHeaderOffset = SignalBuffer.WritePosition
                        Else
                            WavHeaderOffset = SignalBuffer.PlayPosition
                        End If
                        FirstIntervalButton.BackColor = Color.LightGray
                        FirstIntervalButton.Refresh()
                        SecondIntervalButton.Visible = True
                        SecondIntervalButton.BackColor = Color.LightGray
                        SecondIntervalButton.Refresh()
                        ThirdIntervalButton.BackColor = Color.LightGray

                        ThirdIntervalButton.Refresh()

                    Loop

                    If PSYCHOACOUSTICS_Main.SoundCardResolution = 16 Then
                        WavHeaderOffset = SignalBuffer.WritePosition
                    Else
                        WavHeaderOffset = SignalBuffer.PlayPosition
                    End If

                    ' Loop for the third interval
                    Do While WavHeaderOffset >= SamplesPerMs * PSYCHOACOUSTICS_Main.SamplingRate * (2 * (AbsThISI + AbsThSignalDuration) - 0.05) And WavHeaderOffset < SignalBuffer.Caps.BufferBytes

                        If PSYCHOACOUSTICS_Main.SoundCardResolution = 16 Then
                            WavHeaderOffset = SignalBuffer.WritePosition
                        Else
                            WavHeaderOffset = SignalBuffer.PlayPosition
                        End If
                        FirstIntervalButton.BackColor = Color.LightGray
                        FirstIntervalButton.Refresh()
                        SecondIntervalButton.Visible = True
                        SecondIntervalButton.BackColor = Color.LightGray
                        SecondIntervalButton.Refresh()
                        ' This window's upper bound is the whole buffer length, so the third
                        ' button stays Blue until playback reaches the end.
                        ThirdIntervalButton.BackColor = Color.Blue

                        ThirdIntervalButton.Refresh()

                    Loop
                End If

                '**********************************************************************************************
                If PSYCHOACOUSTICS_Main.SoundCardResolution = 16 Then
                    WavHeaderOffset = SignalBuffer.WritePosition
                Else
                    WavHeaderOffset = SignalBuffer.PlayPosition
                End If

                ' Waits out the rest of the buffer; a read of exactly 0 also ends the wait.
                Do While WavHeaderOffset < SignalBuffer.Caps.BufferBytes And WavHeaderOffset <> 0

                    If PSYCHOACOUSTICS_Main.SoundCardResolution = 16 Then
                        WavHeaderOffset = SignalBuffer.WritePosition
                    Else
                        WavHeaderOffset = SignalBuffer.PlayPosition
                    End If
                Loop
                '************************************************************************************************

                SignalBuffer.Stop()

            Loop

            Application.DoEvents()

            ' Controls come back only after the outer loop has seen the buffer stop.
            ThQuit.Enabled = True
            StopButton.Enabled = True
            KBD.Enabled = True

            FirstIntervalButton.BackColor = Color.LightGray
            FirstIntervalButton.Refresh()
            SecondIntervalButton.Visible = True
            SecondIntervalButton.BackColor = Color.LightGray
            SecondIntervalButton.Refresh()

            ThirdIntervalButton.BackColor = Color.LightGray
            If ThMethod = "3AFC" Then ThirdIntervalButton.Refresh()
            Application.DoEvents()

            KeyboardActive = True

            FirstIntervalButton.Visible = True
            SecondIntervalButton.Visible = True
            FirstIntervalButton.Enabled = True
            SecondIntervalButton.Enabled = True
            If ThMethod = "3AFC" Then ThirdIntervalButton.Visible = True
            If ThMethod = "3AFC" Then ThirdIntervalButton.Enabled = True

            ' Counts presented trials; AnswerAnalysis compares it with ThInitialTrials + 1 to fix
            ' the starting direction.
            ThTrialNumber = ThTrialNumber + 1

            Application.DoEvents()

            ' When KeyboardButtonPressed is set, KBD is clicked in code; Flag is True only for the
            ' span of that PerformClick call.
            If KeyboardButtonPressed = True Then
                KBD.Select()
                KBD.Focus()
                Flag = True
                KBD.PerformClick()
                Flag = False
            End If

            Response = 0
            ' Response is set outside this loop while DoEvents dispatches UI events; any non-zero
            ' value ends the wait, and 1 to 3 leave through Exit Do. A stop request returns from
            ' the sub and skips AnswerAnalysis, which ends the run.
            Do While Response = 0
                Application.DoEvents()
                Application.DoEvents()
                If Response = 1 Or Response = 2 Or Response = 3 Then Exit Do
                Application.DoEvents()
                If ThStopRequested Then Exit Sub
            Loop

            Me.Refresh()
            DalroLix.pause(50)
            Me.Refresh()
            ' AnswerAnalysis calls back into ThMainExperiment for the next trial, so the run is a
            ' mutual recursion: each trial adds two frames to the call stack until the last
            ' turnpoint.
            AnswerAnalysis()

        End If ' End the big If

    End Sub

    Public Sub AnswerAnalysis() ' Note that ThSignalInterval is the correct interval, Response is the subject's interval!

        ' 3d1u needs three correct answers in a row before a level drop; any other rule needs two.
        ' A single wrong answer always raises the level.
        If ThDecisionRole = "3d1u" Then
            MaxNumberOfCorrectAnswers = 3
        Else
            MaxNumberOfCorrectAnswers = 2
        End If

        StepSizeSetting() ' This function sets the step size to the desired value

        ' Worked trace with 2 needed, StepStep 4, direction up and level 40: two correct answers
        ' store a turnpoint at 40 and drop to 36; a wrong answer next finds the count at 0 after a
        ' correct one, stores 36 as a turnpoint and raises to 40.
        If ThTurnpointNumber < ThTotalNofTurnpoints Then

            ' Correct answer recorded: Volume down.
            If Response = ThSignalInterval Then

                ' The first scored trial after ThInitialTrials sets ThDirection from its own
                ' answer.
                If ThTrialNumber = ThInitialTrials + 1 Then ThDirection = "down" ' turn point

                ThAnswer = "Correct" ' Record the answer
                ThNumberOfCOrrectAnswers = ThNumberOfCOrrectAnswers + 1

                If ThNumberOfCOrrectAnswers = MaxNumberOfCorrectAnswers Then

                    If ThDirection = "up" Then ' This is a turn point

                        ThTurnpointNumber = ThTurnpointNumber + 1

                        THGreenSlider()         ' Easy to see where the turn point is in the GUI
                        Me.Refresh()
                        ' The stored level is the one just heard, before the step is applied;
                        ' indices start at 1 because the count is raised first, which
                        ' ThFinalCalculation relies on.
                        ThTurnpoints(ThTurnpointNumber) = ThSignalLevel
                        ThDirection = "down" ' We change the direction of the sequence presentation
                        ThNumberOfCOrrectAnswers = 0 ' and we "reset" the number of correct answers
                        ' Called after the count changes, so the drop below already uses the step
                        ' for the new turnpoint count.
                        StepSizeSetting()
                        ThSignalLevel = ThSignalLevel - StepStep

                    Else

                        ThSignalLevel = ThSignalLevel - StepStep ' Decrease  the signal level
                        ThNumberOfCOrrectAnswers = 0            ' and we "reset" the number of correct answers
                        ThDirection = "down" ' We change the direction of the sequence presentation

                    End If

                    ' This floor, round(MinLevelForSine) + 1, applies only after a drop; the
                    ' MinLevelForSine_TRUE floor further down applies after every answer.
                    If ThSignalLevel < Math.Round(PSYCHOACOUSTICS_Main.MinLevelForSine, 0) + 1 Then ThSignalLevel = Math.Round(PSYCHOACOUSTICS_Main.MinLevelForSine, 0) + 1

                End If

            End If

            If Response <> ThSignalInterval Then    'Incorrect answer recorded: Volume up.

                If ThTrialNumber = ThInitialTrials + 1 Then ThDirection = "up" ' Down turn point

                ThAnswer = "Incorrect" ' Record the answer

                ' A turnpoint on a wrong answer needs a correct previous answer. A count of 0
                ' means that correct answer completed a run and lowered the level, so the level
                ' now reverses from down to up whatever ThDirection holds; after a partial run the
                ' turnpoint counts only if the direction was down.
                If ThPreviousAnswer = "Correct" Then

                    If ThNumberOfCOrrectAnswers = 0 Then

                        ThTurnpointNumber = ThTurnpointNumber + 1
                        THGreenSlider()
                        Me.Refresh()
                        ThTurnpoints(ThTurnpointNumber) = ThSignalLevel
                        ' Runs before the raise at the end of this branch, so the raise uses the
                        ' step for the new turnpoint count.
                        StepSizeSetting()
                        ThNumberOfCOrrectAnswers = 0

                    Else

                        If ThDirection = "down" Then ' This is a turn point

                            ThTurnpointNumber = ThTurnpointNumber + 1

                            THGreenSlider()         ' Easy to see where the turn point is in the GUI
                            Me.Refresh()
                            ThTurnpoints(ThTurnpointNumber) = ThSignalLevel
                            StepSizeSetting()
                            ThNumberOfCOrrectAnswers = 0 ' and we "reset" the number of correct answers

                        End If

                    End If

                End If

                ' Every wrong answer clears the run of correct answers, sets the direction up and
                ' raises the level by StepStep, whether or not a turnpoint was stored.
                ThNumberOfCOrrectAnswers = 0 ' We "reset" the number of correct answers
                ThDirection = "up" ' We change the direction of the sequence presentation
                ThSignalLevel = ThSignalLevel + StepStep ' Increase the signal level

            End If

            ' Kept for the next trial's turnpoint test in the wrong-answer branch.
            ThPreviousAnswer = ThAnswer

            ' Any level above round(MaxLevelForSine) is set one below it, and ThOverButton is
            ' shown, then hidden after DalroLix.pause(400).
            If ThSignalLevel > Math.Round(PSYCHOACOUSTICS_Main.MaxLevelForSine, 0) Then
                ThSignalLevel = Math.Round(PSYCHOACOUSTICS_Main.MaxLevelForSine, 0) - 1
                ThOverButton.Visible = True
                ThOverButton.Refresh()
                DalroLix.pause(400)
                ThOverButton.Visible = False
            End If


            ' Checked after every answer: the level is lifted to MinLevelForSine_TRUE + 2, and the
            ' modal warning box halts the run until it is dismissed.
            If ThSignalLevel < PSYCHOACOUSTICS_Main.MinLevelForSine_TRUE Then
                ThSignalLevel = PSYCHOACOUSTICS_Main.MinLevelForSine_TRUE + 2
                MsgBox("Warning: desired signal level is below the least-significant bit." + Chr(13) + Chr(10) + _
                     "To achieve lower levels repeat the calibration procedure" + Chr(13) + Chr(10) + _
                           "and reduce the output voltage of your sound card.", MsgBoxStyle.OkOnly, "Abs_Th")
            End If


            ' The turnpoint count may have just reached the total in this call, so this second
            ' test chooses between the next trial and the final result.
            If ThTurnpointNumber < ThTotalNofTurnpoints Then

                ThMainExperiment()

            Else

                KBD.Visible = False
                FirstIntervalButton.Visible = False
                SecondIntervalButton.Visible = False
                ThirdIntervalButton.Visible = False

                ThFinalCalculation(ThTurnpoints)
                ThresholdTextBoxXX.Visible = True

                ThresholdTextBoxXX.Text = "Threshold = " + Convert.ToString(Math.Round(Threshold, 1)) + " dB SPL and its SD = " & SD_ABS_Thershold & " dB"

                ' Must match the Discard that ThFinalCalculation and ThSaveResults each recompute
                ' from ThTotalNofTurnpoints: 4 for 12 turnpoints, 2 for any other total.
                If ThTotalNofTurnpoints = 12 Then Discard = 4 Else Discard = 2

                ThresholdDescriptionLabel.Text = "Based on last " + (ThTotalNofTurnpoints - Discard).ToString + " trnpoints"
                ThresholdDescriptionLabel.Visible = True
                PSYCHOACOUSTICS_Main.ThresholdWasRun = True
                StopButton.Visible = False

                ThQuit.Enabled = True
                ThQuit.Visible = True
                ThQuit.Text = "OK"

            End If
        End If
        Me.Refresh()

    End Sub

    ''' <summary>
    ''' The step depends only on how many turnpoints are stored. With 12 turnpoints deno is 1, so
    ''' the step is 4 up to four turnpoints and 2 from the fifth; for any other total 4 / deno is
    ''' 2.0, so it is 2 from the third. Turnpoints 1 to Discard + 1 are thus reached with step 4,
    ''' and only the first Discard of them are left out of the mean.
    ''' </summary>
    Public Sub StepSizeSetting()

        Dim deno As Integer

        If ThTotalNofTurnpoints = 12 Then deno = 1 Else deno = 2

        If ThTurnpointNumber <= 4 / deno Then
            StepStep = 4 ' Standard step
        Else
            StepStep = 2
        End If

    End Sub

    ''' <summary>
    ''' The parameter is untyped, so it is late bound, and inside this method it hides the field of
    ''' the same name; AnswerAnalysis passes that field. The mean goes to Threshold and the SD is
    ''' rounded to one decimal. ThSaveResults runs last and reads the class field, not this
    ''' parameter.
    ''' </summary>
    Private Sub ThFinalCalculation(ByVal ThTurnpoints)

        If ThTotalNofTurnpoints = 12 Then Discard = 4 Else Discard = 2

        Dim A As Integer

        Dim VariAna As Double = 0

        ' Only turnpoints Discard + 1 to ThTotalNofTurnpoints are averaged. With 12 turnpoints
        ' that is turnpoints 5 to 12, eight values.
        Threshold = 0
        For A = (Discard + 1) To ThTotalNofTurnpoints
            Threshold = Threshold + ThTurnpoints(A)
        Next

        ' The divisor ThTotalNofTurnpoints - Discard must be positive, so the total has to exceed
        ' Discard.
        Threshold = Threshold / (ThTotalNofTurnpoints - Discard)

        ' A whole-number copy of the mean; the displayed and saved results use Threshold rounded
        ' to one decimal instead.
        ABS_Threshold = Math.Round(Threshold, 0)

        For A = (Discard + 1) To ThTotalNofTurnpoints
            ' Deviations are taken from the mean Threshold, and the sum is divided by
            ' n. For example, turnpoints 10, 12, 10, 12 give a mean of 11 and an SD of 1.
            VariAna = VariAna + ((ThTurnpoints(A) - Threshold) * (ThTurnpoints(A) - Threshold))
        Next

        SD_ABS_Thershold = Math.Sqrt(VariAna / (ThTotalNofTurnpoints - Discard))

        SD_ABS_Thershold = Math.Round(SD_ABS_Thershold, 1)

        ThSaveResults()

    End Sub

    ''' <summary>
    ''' Writes a fixed 23-slot report into ApplicationRootDirectory\AbsTh\OUT_data\&lt;Subject&gt;,
    ''' creating each folder as needed. It moves there by changing the process's current directory
    ''' one level at a time and restores ApplicationRootDirectory at the end, so relative paths used
    ''' in between resolve inside the subject folder.
    ''' </summary>
    Public Sub ThSaveResults()

        Dim DalroLix4 As New DalroLix

        Dim RecordedNums As String
        Dim FileOUTData As String
        Dim TempOutputArray(0 To 22) As String

        IO.Directory.SetCurrentDirectory(PSYCHOACOUSTICS_Main.ApplicationRootDirectory)

        Dim Day As String = Convert.ToString(System.DateTime.Now.Day)

        ' Day and month are padded to two digits, and Chars(2) and Chars(3) of the four-digit year
        ' keep its last two digits, so day 5 and month 3 become 05 and 03 in the DDMMYY stamp.
        If Len(Day) = 1 Then Day = "0" & Day

        Dim Month As String = Convert.ToString(System.DateTime.Now.Month)
        If Len(Month) = 1 Then Month = "0" & Month

        Dim Year As String = Convert.ToString(System.DateTime.Now.Year)
        Year = Year.Chars(2) + Year.Chars(3)

        IO.Directory.SetCurrentDirectory(PSYCHOACOUSTICS_Main.ApplicationRootDirectory)

        If Not (IO.Directory.Exists("AbsTh")) Then IO.Directory.CreateDirectory("AbsTh")
        IO.Directory.SetCurrentDirectory("AbsTh")

        If Not (IO.Directory.Exists("OUT_data")) Then IO.Directory.CreateDirectory("OUT_data")
        IO.Directory.SetCurrentDirectory("OUT_data")

        If Not (IO.Directory.Exists(PSYCHOACOUSTICS_Main.Subject)) Then IO.Directory.CreateDirectory(PSYCHOACOUSTICS_Main.Subject)
        IO.Directory.SetCurrentDirectory(PSYCHOACOUSTICS_Main.Subject)

        Dim di As IO.DirectoryInfo = New IO.DirectoryInfo(IO.Directory.GetCurrentDirectory)

        ' The run number starts at the count of existing .out files for this subject and day,
        ' plus one, and is raised past any name already in use. It gives names like
        ' Subject_DDMMYY_3_AbsTh.out.
        Dim FileInfoArray As IO.FileInfo() = di.GetFiles(PSYCHOACOUSTICS_Main.Subject + "_" + Day + Month + Year + "_*.out")

        Dim RunNumber As Integer = FileInfoArray.Length + 1
        While IO.File.Exists(PSYCHOACOUSTICS_Main.Subject + "_" + Day + Month + Year + "_" + Convert.ToString(RunNumber) + "_AbsTh.out")
            RunNumber = RunNumber + 1
        End While
        FileOUTData = PSYCHOACOUSTICS_Main.Subject + "_" + Day + Month + Year + "_" + Convert.ToString(RunNumber) + "_AbsTh.out"

        TempOutputArray(0) = "AbsTh software run for threshold measurement at " + CStr(System.DateTime.Now)
        TempOutputArray(1) = "Headphones give ..................... = " + CStr(PSYCHOACOUSTICS_Main.HeadphonesEmits) + " dB SPL   for " + Convert.ToString(PSYCHOACOUSTICS_Main.Voltage) + " V RMS"
        TempOutputArray(2) = "Maximum level for a sinewave ........ = " + CStr(Math.Round(PSYCHOACOUSTICS_Main.MaxLevelForSine, 0)) + " dB SPL"
        TempOutputArray(3) = "Subject ............................. = " + PSYCHOACOUSTICS_Main.Subject
        TempOutputArray(4) = "Tone frequency .......................= " + ToneFrequency + " Hz"
        TempOutputArray(5) = "Initial signal level ................ = " + CStr(InitialLevel) + " dB SPL"
        TempOutputArray(6) = "Stimulus duration ................... = " + CStr(AbsThSignalDuration_MS) + " ms"
        TempOutputArray(7) = "Inter-stimulus interval ............. = " + CStr(AbsThISI_MS) + " ms"
        TempOutputArray(8) = "Rise/decay time ......................= " + CStr(THRamp_MS) + " ms"
        TempOutputArray(9) = "Test ear ............................ = " + PSYCHOACOUSTICS_Main.Ear
        TempOutputArray(10) = "Method used ......................... = " + ThMethod
        TempOutputArray(11) = "Decision role ....................... = " + ThDecisionRole
        TempOutputArray(12) = "Feedback present? ................... = " + FeedbackComboBox.Text
        TempOutputArray(13) = "Total number of turnpoints .......... = " + ThTotalNofTurnpoints.ToString
        TempOutputArray(14) = "-------------------------------------------------------"
        TempOutputArray(15) = ThTotalNofTurnpoints.ToString + " turnpoints were determined:"

        ' TempOutputArray(16) starts as Nothing, which VB string concatenation treats as empty;
        ' each turnpoint is rounded to two decimals and followed by five spaces, all on that one
        ' line.
        For A = 1 To ThTotalNofTurnpoints
            RecordedNums = Convert.ToString(Math.Round(ThTurnpoints(A), 2))
            TempOutputArray(16) = TempOutputArray(16) + (String.Format("{0:14}", RecordedNums)) + "     "
        Next

        TempOutputArray(17) = "-------------------------------------------------------"

        If ThTotalNofTurnpoints = 12 Then Discard = 4 Else Discard = 2

        TempOutputArray(18) = "Threshold (arithmetic mean of last " + (ThTotalNofTurnpoints - Discard).ToString + " turnpoints) =  " + Convert.ToString(Math.Round(Threshold, 1)) + " dB SPL"
        TempOutputArray(19) = "Standard deviation of the mean is : " & SD_ABS_Thershold & " dB"
        TempOutputArray(20) = "#######################################################"

        ' WriteAllLines overwrites a file of that name, but the run-number loop above has already
        ' picked a name that is not in use.
        System.IO.File.WriteAllLines(FileOUTData, TempOutputArray)

        Label3.Text = "Output data saved in : ..\AbsTh\OUT_Data\" + FileOUTData
        Label3.Visible = True

        IO.Directory.SetCurrentDirectory(PSYCHOACOUSTICS_Main.ApplicationRootDirectory)

    End Sub

    ''' <summary>
    ''' Reachable only while StopButton is enabled, which excludes playback. It restores the setup
    ''' controls, sets ThStopRequested for the response wait to see, and resets ThSignalLevel to
    ''' InitialLevel so a new run starts from there.
    ''' </summary>
    Private Sub StopButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StopButton.Click

        ThQuit.BringToFront()
        StartButton.Visible = True
        LoadInputThButton.Visible = True
        SaveInThDataButton.Visible = True
        FirstIntervalButton.Visible = False
        SecondIntervalButton.Visible = False
        ThirdIntervalButton.Visible = False
        FirstIntervalButton.Refresh()
        SecondIntervalButton.Refresh()
        ThirdIntervalButton.Refresh()
        ThEarTextBox.Enabled = True
        ThSubjectTextBox.Enabled = True
        FrequencyTextBox.Enabled = True
        TimingGroupBox.Enabled = True
        InitialLevelTextBox.Enabled = True
        MethodDecisonRoleComboBox.Enabled = True
        FeedbackComboBox.Enabled = True
        ThTotalNumberOfTurnpointsComboBox.Enabled = True
        StopButton.Visible = False
        ThStopRequested = True
        ThSignalLevel = InitialLevel

        ' When Num Lock is on, numlock.exe in ApplicationRootDirectory is started with the
        ' argument off; Dispose releases the Process handle without waiting for the program to
        ' exit.
        If My.Computer.Keyboard.NumLock = True Then

            Dim ProgrammPath As String
            ProgrammPath = PSYCHOACOUSTICS_Main.ApplicationRootDirectory + "\numlock.exe"
            Process.Start(ProgrammPath, "off").Dispose()
            KBD.Enabled = False
            KeyboardActive = False

        End If

        KBD.ForeColor = Color.Black
        KBD.Enabled = False
        KeyboardButtonPressed = False
        Me.Refresh()

    End Sub

End Class
