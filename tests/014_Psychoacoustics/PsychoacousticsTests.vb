Imports System.IO
Imports Psychoacoustics

Namespace PsychoacousticsTests

    ''' <summary>The launcher, Psychoacoustics_Main, as the program starts it: the default instance of PSYCHOACOUSTICS_Main
    ''' shown (its Load run) with PSYCHOACOUSTICS naming a folder of its own, and its jobs through its labels.</summary>
    Public Class PsychoacousticsTests
        Implements IDisposable

        Private Shared ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "PsychoacousticsTests" & Process.GetCurrentProcess().Id)

        Private Shared ReadOnly Property Main As PSYCHOACOUSTICS_Main
            Get
                Return Global.Psychoacoustics.My.MyProject.Forms.PSYCHOACOUSTICS_Main
            End Get
        End Property

        ''' <summary>Makes an empty root folder holding the stand-ins the launcher starts from it (sndvol.exe, numlock.exe)
        ''' and the shipped Headphones\Flat.txt; calibrated writes the files Settings and Calibration leave (1 V gives
        ''' 100 dB SPL, the tone measured 3 V).</summary>
        Private Shared Sub MakeRoot(calibrated As Boolean)
            If Directory.Exists(Folder) Then Directory.Delete(Folder, True)
            Directory.CreateDirectory(Path.Combine(Folder, "Headphones"))
            File.Copy(Path.Combine(UI.Suite, "Headphones", "Flat.txt"), Path.Combine(Folder, "Headphones", "Flat.txt"))
            For Each f In {"sndvol.exe", "numlock.exe"}
                File.Copy(Path.Combine(UI.Suite, f), Path.Combine(Folder, f))
            Next
            If calibrated Then
                UI.WriteCalibration(Folder, 3, 1, 100)
                File.WriteAllText(Path.Combine(Folder, "VOL_SLIDERS.TXT"), "65535" & vbCrLf & "65535" & vbCrLf)
            End If
            Environment.SetEnvironmentVariable("PSYCHOACOUSTICS", Folder)
            Environment.SetEnvironmentVariable("DSOUND_SPEED", "100")
        End Sub

        Private Shared Function OpenForm(Of T As Form)() As T
            Return Application.OpenForms.OfType(Of T)().LastOrDefault()
        End Function

        <Fact>
        Public Sub StartComputesLevelsFromCalibrationFiles()
            MakeRoot(True)
            UI.Run(Sub()
                       Main.Show()
                       ' 3 V at 1 V per 100 dB SPL is 109.54 dB: the maximum and the range below it are both
                       ' taken from the floored level (109).
                       Assert.Equal(109, PSYCHOACOUSTICS_Main.MaxLevelForSine)
                       Assert.Equal(16, PSYCHOACOUSTICS_Main.SoundCardResolution)
                       Assert.Equal(19, PSYCHOACOUSTICS_Main.MinLevelForSine)
                       Assert.Equal(13, PSYCHOACOUSTICS_Main.MinLevelForSine_TRUE)
                       Assert.Equal(97, PSYCHOACOUSTICS_Main.MaxLevelForNoise)
                       Assert.Equal(0.707106781186547 * 10 ^ (-109 / 20), PSYCHOACOUSTICS_Main.UZeroDigital, 12)
                       Assert.Equal(0.00001, PSYCHOACOUSTICS_Main.UZero, 12)
                       Assert.Equal("WINDOWS 10", PSYCHOACOUSTICS_Main.OSName)
                       Assert.Equal(Folder & "\sndvol.exe", PSYCHOACOUSTICS_Main.SystemMixer)
                       Assert.Equal("PSYCHOACOUSTICS (Flat)", Main.Text)
                       Assert.False(Main.ExtraLabel.Visible)
                       Assert.True(Main.AbsoluteThresholdDeterminationLabel.Enabled)
                       Assert.Empty(UI.Messages)
                       Assert.Equal("16", File.ReadAllLines(Path.Combine(Folder, "Resolution.txt"))(0))
                       Assert.Equal(Folder, File.ReadAllText(Path.Combine(Folder, "MainDIR.txt")))
                   End Sub)
        End Sub

        <Fact>
        Public Sub StartBeforeSettingsLeavesOnlySettingsAndSWPTC()
            MakeRoot(False)
            UI.Run(Sub()
                       Main.Show()
                       Assert.Equal({"System must be calibrated first.  Please click on Settings to calibrate"}, UI.Messages)
                       Assert.True(Main.ExtraLabel.Visible)
                       Assert.True(Main.SettingsLabel.Enabled)
                       Assert.True(Main.SWPTCLabel.Enabled)
                       Assert.False(Main.AbsoluteThresholdDeterminationLabel.Enabled)
                       Assert.False(Main.CMRLabel.Enabled)
                   End Sub)
        End Sub

        ''' <summary>Settings on a first run: Flat.txt is taken, a response file without 1000 Hz is refused, one saved as
        ''' ANSI with an accented header and no line break after its last line is read whole, and Calibrate stores the
        ''' sensitivity and voltage entered.</summary>
        <Fact>
        Public Sub SettingsTakesHeadphoneResponseAndStoresSensitivity()
            MakeRoot(False)
            Dim bad = Path.Combine(Folder, "Headphones", "No1000.txt")
            File.WriteAllText(bad, "% no 1000 Hz" & vbCrLf & "500 3" & vbCrLf & "2000 5" & vbCrLf)
            Dim good = Path.Combine(Folder, "Headphones", "HDA200.txt")
            File.WriteAllText(good, "% HDA200 Kopfhörer" & vbCrLf & "90 105" & vbCrLf & "1000  100" & vbCrLf & "16000 90", Text.Encoding.GetEncoding(1252))
            UI.Run(Sub()
                       Main.Show()
                       UI.Raise(Main.SettingsLabel, "Click")
                       Dim s = Global.Psychoacoustics.My.MyProject.Forms.Settings
                       Assert.True(s.Visible)
                       Assert.Contains("Choose the headphones you will be using.", UI.Messages(1))
                       Assert.Equal("Flat", File.ReadAllText(Path.Combine(Folder, "HeadphonesNameFile.txt")))
                       ' Flat.txt's 125, 1000 and 8000 Hz at 0 dB, widened by 85, 105, 9000 and 10000 Hz.
                       Dim pairs = ReadDoubles(Path.Combine(Folder, "HeadPhonesFreqChar.bin"))
                       Assert.Equal({85.0, 0, 105, 0, 125, 0, 1000, 0, 8000, 0, 9000, 0, 10000, 0}, pairs)
                       ' The 2048 FIR taps of a flat response gather round the middle, where the delay puts them.
                       Dim taps = ReadDoubles(Path.Combine(Folder, "HeadphonesCoefficients.bin")).Select(Function(x) Math.Abs(x)).ToList()
                       Assert.Equal(2048, taps.Count)
                       Assert.InRange(taps.IndexOf(taps.Max()), 1020, 1028)
                       Assert.True(taps.Max() > 0.5)

                       UI.Messages.Clear()
                       UI.Files.Enqueue(bad)
                       s.HeadphonesButton.PerformClick()
                       Assert.Contains("is in an incorrect format", UI.Messages.Single())
                       Assert.Equal("Flat", File.ReadAllText(Path.Combine(Folder, "HeadphonesNameFile.txt")))

                       ' Levels become corrections against 1000 Hz.
                       UI.Files.Enqueue(good)
                       s.HeadphonesButton.PerformClick()
                       Assert.Equal("HDA200", File.ReadAllText(Path.Combine(Folder, "HeadphonesNameFile.txt")))
                       Assert.Equal("PSYCHOACOUSTICS (HDA200)", Main.Text)
                       Assert.Equal({90.0, -5, 1000, 0, 16000, 10}, ReadDoubles(Path.Combine(Folder, "HeadPhonesFreqChar.bin")))

                       UI.Enter(s.HeadphonesEmitsTextBox, "100")
                       UI.Enter(s.VoltageTextBox, "1")
                       UI.Raise(s.CalibrateTexbox, "Click")
                       Assert.NotNull(OpenForm(Of Calibration)())
                       Assert.False(Main.MixerProcess.HasExited)
                       Main.MixerProcess.Kill()
                       Assert.Equal("100", File.ReadAllLines(Path.Combine(Folder, "Headphones.txt"))(0))
                       Assert.Equal("1", File.ReadAllLines(Path.Combine(Folder, "voltage.txt"))(0))
                   End Sub)
        End Sub

        ''' <summary>Calibration from Settings' Calibrate: the tone is written and played, a negative voltage is refused,
        ''' Continue stores the calibration, recomputes the levels and gives the launcher back.</summary>
        <Fact>
        Public Sub CalibrationStoresMeasuredVoltageAndLevels()
            MakeRoot(True)
            File.Delete(Path.Combine(Folder, "calib.txt"))
            File.Delete(Path.Combine(Folder, "VOL_SLIDERS.TXT"))
            UI.Run(Sub()
                       Main.Show()
                       UI.Raise(Main.SettingsLabel, "Click")
                       Dim s = Global.Psychoacoustics.My.MyProject.Forms.Settings
                       UI.Raise(s.CalibrateTexbox, "Click")
                       Dim c = OpenForm(Of Calibration)()
                       c.VASTARTButton.PerformClick()
                       Assert.Equal(44 + 4 * 480000, New FileInfo(Path.Combine(Folder, "Calibration_Tone_16B.wav")).Length)
                       Assert.True(c.VASTARTButton.Enabled)

                       UI.Messages.Clear()
                       Dim kept = PSYCHOACOUSTICS_Main.MeasuredVoltage
                       UI.Enter(c.MeasuredVoltageTextBox, "-3")
                       Assert.Equal({"Number >0 expected!"}, UI.Messages)
                       Assert.Equal(kept, PSYCHOACOUSTICS_Main.MeasuredVoltage)
                       Assert.Equal("", c.MeasuredVoltageTextBox.Text)
                       UI.Enter(c.MeasuredVoltageTextBox, "3")
                       c.ContinueButton.PerformClick()

                       Assert.True(Main.MixerProcess.WaitForExit(5000))
                       Assert.Equal("3", File.ReadAllLines(Path.Combine(Folder, "calib.txt"))(0))
                       Assert.Equal(2, File.ReadAllLines(Path.Combine(Folder, "VOL_SLIDERS.TXT")).Count(Function(l) l <> ""))
                       Assert.Equal(Microsoft.DirectX.DirectSound.DevicesCollection.DeviceDescription, File.ReadAllText(Path.Combine(Folder, "SoundCardFilename.txt")))
                       Assert.True(File.Exists(Path.Combine(Folder, "Win7MixerVolume.txt")))
                       Assert.Equal(110, PSYCHOACOUSTICS_Main.MaxLevelForSine)
                       Assert.Equal(20, PSYCHOACOUSTICS_Main.MinLevelForSine)
                       Assert.Equal(97, PSYCHOACOUSTICS_Main.MaxLevelForNoise)
                       Assert.Equal(0.707106781186547 * 10 ^ (-110 / 20), PSYCHOACOUSTICS_Main.UZeroDigital, 12)
                       Assert.StartsWith("Maximum level for a sinewave = 110 dB SPL", UI.Messages.Last())
                       Assert.True(Main.Visible)
                       Assert.True(Main.AbsoluteThresholdDeterminationLabel.Enabled)
                       Assert.False(PSYCHOACOUSTICS_Main.SettingsPresent)
                   End Sub)
        End Sub

        ''' <summary>A negative sensitivity typed into Settings is refused and not kept: Calibrate writes the one stored
        ''' before.</summary>
        <Fact>
        Public Sub SettingsRefusedNegativeLevelIsNotWritten()
            MakeRoot(True)
            UI.Run(Sub()
                       Main.Show()
                       UI.Raise(Main.SettingsLabel, "Click")
                       Dim s = Global.Psychoacoustics.My.MyProject.Forms.Settings
                       UI.Enter(s.HeadphonesEmitsTextBox, "-5")
                       Assert.Equal({"Number >0 expected!"}, UI.Messages)
                       UI.Raise(s.CalibrateTexbox, "Click")
                       Main.MixerProcess.Kill()
                       Assert.Equal("100", File.ReadAllLines(Path.Combine(Folder, "Headphones.txt"))(0))
                   End Sub)
        End Sub

        ''' <summary>A whole 2AFC/2d1u run to 8 turnpoints, answered in turn on the keypad and with the interval boxes
        ''' (right, right, wrong), then OK back to the launcher.</summary>
        <Fact>
        Public Sub AbsoluteThresholdRunWritesOutFile()
            MakeRoot(True)
            UI.Run(Sub()
                       Main.Show()
                       UI.Raise(Main.AbsoluteThresholdDeterminationLabel, "Click")
                       Dim th = OpenForm(Of Threshold_Measurement_3AFC)()
                       Assert.False(Main.Visible)
                       Assert.True(th.TimingGroupBox.Visible)
                       Assert.True(File.Exists(Path.Combine(Folder, "AbsTh", "Input_data", "THExample", "THExample.in")))
                       UI.Enter(th.ThSubjectTextBox, "Tom")
                       UI.Enter(th.FrequencyTextBox, "1000")
                       Dim answers = 0
                       Dim answered = -1
                       Dim shown As Date = Nothing
                       ' One answer per trial, posted to the window like a user's a moment after the boxes light up, so
                       ' that the timer is free while the next trial waits.
                       Dim answer As New System.Windows.Forms.Timer With {.Interval = 20}
                       AddHandler answer.Tick, Sub()
                                                   If th.ThTrialNumber = answered OrElse Not (th.FirstIntervalButton.Enabled AndAlso th.FirstIntervalButton.Visible) Then
                                                       shown = Nothing
                                                       Return
                                                   End If
                                                   If shown = Nothing Then shown = Now
                                                   If Now < shown.AddMilliseconds(300) Then Return
                                                   answered = th.ThTrialNumber
                                                   answers += 1
                                                   Dim interval = th.ThSignalInterval
                                                   If answers Mod 3 = 0 Then interval = 3 - interval
                                                   Dim useKeypad = answers Mod 2 = 0
                                                   th.BeginInvoke(Sub()
                                                                      If useKeypad Then
                                                                          UI.Raise(th.KBD, "KeyDown", New KeyEventArgs(CType(Keys.NumPad0 + interval, Keys)))
                                                                      ElseIf interval = 1 Then
                                                                          th.FirstIntervalButton.PerformClick()
                                                                      Else
                                                                          th.SecondIntervalButton.PerformClick()
                                                                      End If
                                                                  End Sub)
                                               End Sub
                       answer.Start()
                       th.StartButton.PerformClick()
                       Assert.True(UI.WaitFor(Function() th.Label3.Visible, 200))
                       answer.Stop()
                       Dim out = Directory.GetFiles(Path.Combine(Folder, "AbsTh", "OUT_data", "Tom"), "Tom_*_1_AbsTh.out").Single()
                       Dim lines = File.ReadAllLines(out)
                       Dim turnpoints = lines(16).Split({" "c}, StringSplitOptions.RemoveEmptyEntries).Select(Function(x) CDbl(x)).ToArray()
                       Assert.Equal(8, turnpoints.Length)
                       Dim mean = Math.Round(turnpoints.Skip(2).Average(), 1)
                       Assert.Equal("Threshold (arithmetic mean of last 6 turnpoints) =  " & mean & " dB SPL", lines(18))
                       Assert.StartsWith("Threshold = " & mean & " dB SPL", th.ThresholdTextBoxXX.Text)
                       th.ThQuit.PerformClick()
                       Assert.True(Main.Visible)
                       Assert.True(Main.CMRLabel.Enabled)
                   End Sub)
        End Sub

        ''' <summary>A run number left free by a deleted result file of the day is not taken again: the new file follows the
        ''' highest and the later one is kept.</summary>
        <Fact>
        Public Sub AbsoluteThresholdResultAfterAGapKeepsTheLaterFile()
            MakeRoot(True)
            UI.Run(Sub()
                       Main.Show()
                       UI.Raise(Main.AbsoluteThresholdDeterminationLabel, "Click")
                       Dim th = OpenForm(Of Threshold_Measurement_3AFC)()
                       UI.Enter(th.ThSubjectTextBox, "Tom")
                       Dim dayName = "Tom_" & Now.ToString("ddMMyy") & "_"
                       Dim kept = Path.Combine(Folder, "AbsTh", "OUT_data", "Tom", dayName & "2_AbsTh.out")
                       Directory.CreateDirectory(Path.GetDirectoryName(kept))
                       File.WriteAllText(kept, "kept")
                       th.ThSaveResults()
                       Assert.True(File.Exists(Path.Combine(Folder, "AbsTh", "OUT_data", "Tom", dayName & "3_AbsTh.out")))
                       Assert.Equal("kept", File.ReadAllText(kept))
                       th.ThQuit.PerformClick()
                       Assert.True(Main.Visible)
                   End Sub)
        End Sub

        ''' <summary>With a 24-bit card (sound_24bit.wav opens) the range below the maximum is 100 dB and the trial's tone is
        ''' written as 24-bit samples; STOP ends the run and BACK, with no retry, gives the launcher back.</summary>
        <Fact>
        Public Sub AbsoluteThreshold24BitTrialStopAndBack()
            MakeRoot(True)
            Using w As New BinaryWriter(File.Create(Path.Combine(Folder, "sound_24bit.wav")))
                For Each v In {&H46464952, 36 + 600, &H45564157, &H20746D66, 16, &H20001, 48000, 6 * 48000, &H180006, &H61746164, 600}
                    w.Write(v)
                Next
                w.Write(New Byte(599) {})
            End Using
            UI.Run(Sub()
                       Main.Show()
                       Assert.Equal(24, PSYCHOACOUSTICS_Main.SoundCardResolution)
                       Assert.Equal(9, PSYCHOACOUSTICS_Main.MinLevelForSine)
                       UI.Raise(Main.AbsoluteThresholdDeterminationLabel, "Click")
                       Dim th = OpenForm(Of Threshold_Measurement_3AFC)()
                       UI.Enter(th.ThSubjectTextBox, "Tom")
                       UI.Enter(th.FrequencyTextBox, "1000")
                       th.StartButton.PerformClick()
                       ' 0.5 s tone, 0.2 s gap, 0.5 s silence at 48 kHz, 6 bytes a frame, after the 44-byte header.
                       Dim wav = File.ReadAllBytes(Path.Combine(Folder, "##.wav"))
                       Assert.Equal(44 + 6 * 57600, wav.Length)
                       Assert.Contains(wav.Skip(44), Function(b) b <> 0)
                       th.StopButton.PerformClick()
                       Assert.True(th.StartButton.Visible)
                       th.ThQuit.PerformClick()
                       Assert.Equal({"The absolute threshold has not been determined properly." & vbCrLf & "Would you like to try again?"}, UI.Messages)
                       Assert.True(Main.Visible)
                       Assert.True(Main.AbsoluteThresholdDeterminationLabel.Enabled)
                   End Sub, {DialogResult.No})
        End Sub

        ''' <summary>STOP pressed while a trial after the first three waits for its answer ends the wait: the run returns
        ''' and START is offered again.</summary>
        <Fact>
        Public Sub AbsoluteThresholdStopWhileWaitingForAnAnswer()
            MakeRoot(True)
            UI.Run(Sub()
                       Main.Show()
                       UI.Raise(Main.AbsoluteThresholdDeterminationLabel, "Click")
                       Dim th = OpenForm(Of Threshold_Measurement_3AFC)()
                       UI.Enter(th.ThSubjectTextBox, "Tom")
                       UI.Enter(th.FrequencyTextBox, "1000")
                       Dim answered = -1
                       Dim stopped = False
                       Dim shown As Date = Nothing
                       ' Answers the three first trials, then presses STOP a moment after the fourth lights its boxes.
                       Dim answer As New System.Windows.Forms.Timer With {.Interval = 20}
                       AddHandler answer.Tick, Sub()
                                                   If stopped OrElse th.ThTrialNumber = answered OrElse Not (th.FirstIntervalButton.Enabled AndAlso th.FirstIntervalButton.Visible) Then
                                                       shown = Nothing
                                                       Return
                                                   End If
                                                   If shown = Nothing Then shown = Now
                                                   If Now < shown.AddMilliseconds(300) Then Return
                                                   answered = th.ThTrialNumber
                                                   If answered > 3 Then
                                                       stopped = True
                                                       th.BeginInvoke(Sub() th.StopButton.PerformClick())
                                                   Else
                                                       th.BeginInvoke(Sub() th.FirstIntervalButton.PerformClick())
                                                   End If
                                               End Sub
                       answer.Start()
                       th.StartButton.PerformClick()
                       Assert.True(UI.WaitFor(Function() stopped AndAlso th.StartButton.Visible, 120))
                       answer.Stop()
                       Assert.Equal(4, th.ThTrialNumber)
                       Assert.False(th.FirstIntervalButton.Visible)
                   End Sub)
        End Sub

        ''' <summary>The checks the threshold window's input rests on: a frequency outside 30..16000 Hz and the protected
        ''' THExample are refused, a loaded .in keeps an accented subject name and a bad turnpoint index in it falls back
        ''' to the first item, a second calculation averages its own turnpoints only, and START with a frequency box
        ''' emptied as invalid is refused.</summary>
        <Fact>
        Public Sub AbsoluteThresholdInputRulesAndMean()
            MakeRoot(True)
            Dim inFile = Path.Combine(Folder, "Bad.in")
            File.WriteAllLines(inFile, {" Input data for absolute threshold measurement", "Zoë", "1000", "40", "R", "2", "500", "300", "5", "1", "20"})
            UI.Run(Sub()
                       Main.Show()
                       UI.Raise(Main.AbsoluteThresholdDeterminationLabel, "Click")
                       Dim th = OpenForm(Of Threshold_Measurement_3AFC)()
                       UI.Enter(th.ThSubjectTextBox, "Tom")
                       UI.Enter(th.FrequencyTextBox, "20000")
                       Assert.False(th.AbsThInputDataValidation())
                       Assert.Equal({"Tone frequency should be from the range of 30 to 16000 Hz"}, UI.Messages)

                       UI.Messages.Clear()
                       UI.Enter(th.FrequencyTextBox, "1000")
                       UI.Enter(th.ThSubjectTextBox, "THExample")
                       th.SaveInThDataButton.PerformClick()
                       Assert.StartsWith("File THExample.in is protected", UI.Messages.Single())
                       Assert.False(PSYCHOACOUSTICS_Main.DataHasBeenSaved)

                       UI.Files.Enqueue(inFile)
                       th.LoadInputThButton.PerformClick()
                       Assert.Equal("Zoë", th.ThSubjectTextBox.Text)
                       Assert.Equal("3AFC/2d1u", th.MethodDecisonRoleComboBox.Text)
                       Assert.Equal("8", th.ThTotalNumberOfTurnpointsComboBox.Text)

                       Threshold_Measurement_3AFC.ThTotalNofTurnpoints = 12
                       ReDim Threshold_Measurement_3AFC.ThTurnpoints(14)
                       For Each k In {1, 2}
                           UI.Raise(th.GOToTFS1testButton, "Click")
                           Dim last8 = Enumerable.Range(5, 8).Select(Function(i) Threshold_Measurement_3AFC.ThTurnpoints(i)).Average()
                           Assert.Equal(last8, th.Threshold, 9)
                       Next

                       UI.Messages.Clear()
                       UI.Enter(th.FrequencyTextBox, "abc")
                       th.StartButton.PerformClick()
                       Assert.Single(UI.Messages)
                       Assert.True(th.StartButton.Visible)
                   End Sub)
        End Sub

        ''' <summary>The threshold window's Control group (START, Load, Save, BACK) lies inside the window, whatever the
        ''' font's scaling made of the form.</summary>
        <Fact>
        Public Sub AbsoluteThresholdControlsLieInsideTheWindow()
            MakeRoot(True)
            UI.Run(Sub()
                       Main.Show()
                       UI.Raise(Main.AbsoluteThresholdDeterminationLabel, "Click")
                       Dim th = OpenForm(Of Threshold_Measurement_3AFC)()
                       Assert.True(th.ClientRectangle.Contains(th.ControlGroupBox.Bounds), th.ControlGroupBox.Bounds.ToString() & " outside " & th.ClientSize.ToString())
                   End Sub)
        End Sub

        ''' <summary>A launcher label starts its part from the root folder with "on", and the TFS box its program, each
        ''' time waiting for it to end before the launcher comes back.</summary>
        <Fact>
        Public Sub LaunchersStartTheirPartsFromTheRoot()
            MakeRoot(True)
            For Each f In Directory.GetFiles(UI.Suite, "*.dll").Concat({"CMR.exe", "TFS_LF.exe"}.Select(Function(n) Path.Combine(UI.Suite, n)))
                File.Copy(f, Path.Combine(Folder, Path.GetFileName(f)))
            Next
            Dim seen As New List(Of String)
            ' Ends each child as soon as it shows up, keeping its command line.
            Dim watcher As New Threading.Thread(Sub()
                                                    Do
                                                        seen.AddRange(EndChildren())
                                                        Threading.Thread.Sleep(20)
                                                    Loop
                                                End Sub) With {.IsBackground = True}
            watcher.Start()
            UI.Run(Sub()
                       Main.Show()
                       UI.Raise(Main.CMRLabel, "Click")
                       Assert.Equal({Folder & "\CMR.exe on"}, seen)
                       Assert.True(Main.Visible)
                       Assert.True(Main.CMRLabel.Enabled)
                       Main.TFSComboBox.SelectedIndex = 2
                       Assert.Equal({Folder & "\CMR.exe on", Folder & "\TFS_LF.exe"}, seen)
                       Assert.Equal(0, Main.TFSComboBox.SelectedIndex)
                       Assert.True(Main.TFSGroupBox.Enabled)
                   End Sub)
            watcher.Abort()
        End Sub

        ''' <summary>A launcher label whose program is missing from the root folder says so and gives the launcher back.</summary>
        <Fact>
        Public Sub LauncherWithItsProgramMissingGivesTheLauncherBack()
            MakeRoot(True)
            UI.Run(Sub()
                       Main.Show()
                       UI.Raise(Main.NotchedNoiseMethodLabel, "Click", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
                       Assert.Single(UI.Messages)
                       Assert.True(Main.Visible)
                       Assert.True(Main.NotchedNoiseMethodLabel.Enabled)
                       Assert.True(Main.CMRLabel.Enabled)
                   End Sub)
        End Sub

        ''' <summary>An item chosen from the open list of the Fast PTC box and of the TFS box starts its program with the
        ''' list closed: an open list keeps the pointer, so the program would get no mouse clicks.</summary>
        <Fact>
        Public Sub ChosenProgramStartsWithTheListClosed()
            MakeRoot(True)
            For Each f In Directory.GetFiles(UI.Suite, "*.dll").Concat({"SWPTC_ANALYSIS.exe", "TFS_LF.exe"}.Select(Function(n) Path.Combine(UI.Suite, n)))
                File.Copy(f, Path.Combine(Folder, Path.GetFileName(f)))
            Next
            UI.Run(Sub()
                       Main.Show()
                       For Each choice In {Tuple.Create(Main.FastPTCGroupBox.Controls.OfType(Of ComboBox)().Single(), 3), Tuple.Create(Main.TFSComboBox, 2)}
                           Dim box = choice.Item1
                           Dim openWhileRunning As New List(Of Boolean)
                           ' Ends the program as soon as it has started, then reads whether the list is still open.
                           Dim watcher As New Threading.Thread(Sub()
                                                                   Do While EndChildren().Count = 0
                                                                       Threading.Thread.Sleep(20)
                                                                   Loop
                                                                   openWhileRunning.Add(box.DroppedDown)
                                                               End Sub) With {.IsBackground = True}
                           watcher.Start()
                           UI.Raise(box, "MouseHover")
                           box.DroppedDown = True
                           box.SelectedIndex = choice.Item2
                           Assert.True(watcher.Join(10000))
                           Assert.Equal({False}, openWhileRunning)
                       Next
                   End Sub)
        End Sub

        <Fact>
        Public Sub AboutShowsSuiteAndQuitEnds()
            MakeRoot(True)
            UI.Run(Sub()
                       Main.Show()
                       Main.AboutToolStripMenuItem.PerformClick()
                       Dim about = Global.Psychoacoustics.My.MyProject.Forms.AboutBox2
                       Assert.True(about.Visible)
                       Assert.Equal(Now.Month & "/" & Now.Year, about.LabelCompanyName.Text)
                       Assert.StartsWith("This is a suite of programs", about.TextBoxDescription.Text)
                       Main.QUITToolStripMenuItem.PerformClick()
                       Assert.True(UI.WaitFor(Function() Application.OpenForms.Count = 0, 10))
                   End Sub)
        End Sub

        ''' <summary>Ends the programs started from the root folder (the system mixer left by a failed test, the parts the
        ''' launcher starts), giving their command lines from the folder on.</summary>
        Private Shared Function EndChildren() As List(Of String)
            Dim ended As New List(Of String)
            For Each p In Directory.GetDirectories("/proc")
                Try
                    Dim cmd = File.ReadAllText(p & "/cmdline").Replace(ChrW(0), " ").Trim()
                    If cmd.Contains(Folder & "\") Then
                        Process.GetProcessById(CInt(Path.GetFileName(p))).Kill()
                        ended.Add(cmd.Substring(cmd.IndexOf(Folder)))
                    End If
                Catch
                End Try
            Next
            Return ended
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            EndChildren()
        End Sub

        Private Shared Function ReadDoubles(file As String) As Double()
            Dim bytes = IO.File.ReadAllBytes(file)
            Return Enumerable.Range(0, bytes.Length \ 8).Select(Function(i) BitConverter.ToDouble(bytes, 8 * i)).ToArray()
        End Function

    End Class

End Namespace
