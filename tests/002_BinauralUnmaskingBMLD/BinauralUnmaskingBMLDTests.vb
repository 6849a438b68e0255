Imports System.IO
Imports Binaural_Unmasking_BMLD

Namespace BinauralUnmaskingBMLDTests

    ''' <summary>Drives 002 as the program joins it: the start form BMLD_1 (default instance), the setup BMLD_Trial
    ''' it opens, the response boxes and FinalRes, with a calibrated temporary PSYCHOACOUSTICS folder.</summary>
    Public Class BinauralUnmaskingBMLDTests

        Private Shared ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "bmld_tests")
        Private Shared ReadOnly Program As String = Path.Combine(Root, "Binaural_Unmasking_BMLD")

        Private Shared ReadOnly Property Forms As Global.Binaural_Unmasking_BMLD.My.MyProject.MyForms
            Get
                Return Global.Binaural_Unmasking_BMLD.My.MyProject.Forms
            End Get
        End Property

        ''' <summary>Starts the program in a fresh launcher folder (1 V gives 100 dB SPL) and opens the setup
        ''' with the BMLD button.</summary>
        Private Shared Function OpenSetup() As BMLD_Trial
            If Directory.Exists(Root) Then Directory.Delete(Root, True)
            WriteCalibration(Root, 1.0, 1.0, 100)
            File.Copy(Path.Combine(Suite, "numlock.exe"), Path.Combine(Root, "numlock.exe"))
            Environment.SetEnvironmentVariable("PSYCHOACOUSTICS", Root)
            Environment.SetEnvironmentVariable("DSOUND_SPEED", "50")
            Directory.SetCurrentDirectory(Root)
            BMLD_1.ApplicationRootDirectory = Nothing
            Forms.BMLD_1.Show()
            Forms.BMLD_1.BMLDButton.PerformClick()
            Return Forms.BMLD_Trial
        End Function

        Private Shared Function Example(name As String) As String
            Return Path.Combine(Program, "Input_data", name, name & ".in")
        End Function

        <Fact>
        Public Sub BMLDButtonRunsTheStartupOnceAndOpensTheSetup()
            Run(Sub()
                    Dim setup = OpenSetup()
                    Assert.True(setup.Visible)
                    Assert.False(Forms.BMLD_1.Visible)
                    Assert.Equal(Root, BMLD_1.TempDirectory)
                    Assert.Equal(Program, BMLD_1.ApplicationRootDirectory)
                    Assert.Equal("WINDOWS 10", BMLD_1.OSName)
                    Assert.Equal(100.0, BMLD_1.MaxLevelForSine)
                    Assert.True(File.Exists(Example("BMLDExampleFORNoise")))
                    setup.BackButton.PerformClick()
                    Assert.True(Forms.BMLD_1.Visible)
                    Forms.BMLD_1.BMLDButton.PerformClick()
                    Assert.Equal(Program, BMLD_1.ApplicationRootDirectory)
                    Assert.Equal("0", BMLD_1.MaskingType)
                    Forms.BMLD_1.AboutToolStripMenuItem.PerformClick()
                    Assert.True(Forms.AboutBox1.Visible)
                End Sub)
            Assert.Empty(Messages)
        End Sub

        <Fact>
        Public Sub EnteredValuesAreCheckedOnLeavingTheBox()
            Run(Sub()
                    Dim setup = OpenSetup()
                    Enter(setup.RampTextBox, "60")
                    Assert.Equal("", setup.RampTextBox.Text)
                    Enter(setup.RampTextBox, "15")
                    Assert.Equal(15.0, BMLD_1.BMLDRamp)
                    Enter(setup.RightEarSignalLevelTextBox, "55")
                    Assert.Equal(55.0, BMLD_1.RightEarInitialSignalLevel)
                End Sub)
            Assert.Equal(1, Messages.Count)
            Assert.Contains("50", Messages(0))
        End Sub

        ''' <summary>On a fresh setup the left-ear masker boxes take typing once hovered, as the other boxes do, and
        ''' Start runs on the typed values.</summary>
        <Fact>
        Public Sub FreshSetupRunsOnTypedLeftEarMasker()
            Run(Sub()
                    Dim setup = OpenSetup()
                    setup.SubjectTextBox.Text = "Ann"
                    For Each typed In {Tuple.Create(setup.LeftEarNBCentreFrequencyTextBox, "500"), Tuple.Create(setup.LeftEarNBBandwidthTextBox, "200"), Tuple.Create(setup.LeftEarNoiseLevelTextBox, "55"),
                                       Tuple.Create(setup.MaskerDurationTextBox, "400"), Tuple.Create(setup.SignalDurationTextBox, "300"), Tuple.Create(setup.RampTextBox, "10"),
                                       Tuple.Create(setup.SignalDelayAheadMaskerTextBox, "50"), Tuple.Create(setup.BMLDisiTextBox, "500")}
                        Raise(typed.Item1, "MouseHover")
                        Assert.False(typed.Item1.ReadOnly, typed.Item1.Name)
                        Enter(typed.Item1, typed.Item2)
                    Next
                    setup.BMLDStartButton.PerformClick()
                    Assert.Equal({500.0, 200.0, 55.0}, {BMLD_1.LeftEarNBCentreFrequency, BMLD_1.LeftEarNBBandwidth, BMLD_1.LeftEarNoiseLevel})
                    Application.OpenForms.OfType(Of ResponseBox)().Single().StopButton.PerformClick()
                End Sub)
            Assert.Empty(Messages)
            Assert.Equal({"500", "200", "0", "55"}, File.ReadAllLines(Path.Combine(Program, "Input_data", "Ann", "Ann.in")).Skip(12).Take(4))
        End Sub

        ''' <summary>So/No: a left-ear masker band typed after the level is saved for both ears, with the spectrum level
        ''' of the typed band (65 dB over 100 Hz is 45 dB/Hz).</summary>
        <Fact>
        Public Sub TypedLeftEarMaskerBandIsSavedForBothEars()
            Run(Sub()
                    Dim setup = OpenSetup()
                    setup.LoadInDataButton.PerformClick()
                    setup.SubjectTextBox.Text = "Ann"
                    Enter(setup.LeftEarNoiseLevelTextBox, "65")
                    Enter(setup.LeftEarNBCentreFrequencyTextBox, "500")
                    Enter(setup.LeftEarNBBandwidthTextBox, "100")
                    setup.SaveInDtataButton.PerformClick()
                End Sub, files:={Example("BMLDExampleSIM")})
            Dim lines = File.ReadAllLines(Path.Combine(Program, "Input_data", "Ann", "Ann.in"))
            Dim typed = {"500", "100", "0", "65", "45"}
            Assert.Equal(typed.Concat(typed), lines.Skip(12).Take(5).Concat(lines.Skip(21).Take(5)))
            Assert.Empty(Messages)
        End Sub

        <Fact>
        Public Sub LoadFillsTheSetupFromAnExample()
            Run(Sub()
                    Dim setup = OpenSetup()
                    setup.LoadInDataButton.PerformClick()
                    Assert.Equal(1, setup.MaskingTypeComboBox.SelectedIndex)
                    Assert.Equal("BMLDExampleFOR", setup.SubjectTextBox.Text)
                    Assert.Equal(BMLD_1.BMLDMaskerDuration.ToString, setup.MaskerDurationTextBox.Text)
                    Assert.Equal("2 AFC", setup.MethodComboBox.Text)
                End Sub, files:={Example("BMLDExampleFOR")})
            Assert.Empty(Messages)
        End Sub

        ''' <summary>A file whose signal frequency was edited to text is reported as wrong.</summary>
        <Fact>
        Public Sub AFileWithTextForANumberIsReportedWrong()
            Dim edited = Path.Combine(Program, "Edited.in")
            Run(Sub()
                    Dim setup = OpenSetup()
                    Dim lines = File.ReadAllLines(Example("BMLDExampleSIM"))
                    lines(9) = "500 Hz"
                    File.WriteAllLines(edited, lines)
                    setup.LoadInDataButton.PerformClick()
                    Assert.True(setup.Visible)
                End Sub, files:={edited})
            Assert.StartsWith("Some input data are missing or they are in wrong format", Assert.Single(Messages))
        End Sub

        <Fact>
        Public Sub SaveWritesTheSubjectsInputFileAndRefusesTheExamples()
            Run(Sub()
                    Dim setup = OpenSetup()
                    setup.LoadInDataButton.PerformClick()
                    setup.SaveInDtataButton.PerformClick()
                    Assert.False(BMLD_1.DataHasBeenSaved)
                    setup.SubjectTextBox.Text = "Ann"
                    setup.LeftEarSignalLevelTextBox.Text = "62"
                    setup.SaveInDtataButton.PerformClick()
                    Assert.True(BMLD_1.DataHasBeenSaved)
                End Sub, files:={Example("BMLDExampleSIM")})
            Dim lines = File.ReadAllLines(Path.Combine(Program, "Input_data", "Ann", "Ann.in"))
            Assert.Equal({"Ann", "Left Ear", "500", "62"}, lines.Skip(7).Take(4).ToArray())
            Assert.Single(Messages)
            Assert.Contains("protected", Messages(0))
        End Sub

        ''' <summary>A listener who hears the tone above 50 dB: the 2 AFC track comes down from 70 dB to the
        ''' threshold, which is saved and shown; CLOSE gives the setup back.</summary>
        <Fact>
        Public Sub RunTracksTheToneToTheThresholdAndSavesIt()
            Run(Sub()
                    Dim setup = OpenSetup()
                    setup.LoadInDataButton.PerformClick()
                    setup.SubjectTextBox.Text = "Ann"
                    setup.NoOfTurnpointsComboBox.SelectedIndex = 0
                    setup.BMLDStartButton.PerformClick()
                    Dim box = Application.OpenForms.OfType(Of ResponseBox)().Single()
                    Dim answers As Integer = 0
                    Do While Application.OpenForms.OfType(Of FinalRes)().Count = 0
                        Assert.True(answers < 200, "no result after 200 answers")
                        Dim heard As Boolean = BMLD_1.LeftEarSignalLevel > 50
                        Dim right As Boolean = Forms.BMLD_1.SignalInterval = 1
                        Dim button As Button = If(right Xor Not heard, box.ResponseButton1, box.ResponseButton2)
                        button.PerformClick()
                        answers += 1
                    Loop
                    Dim res = Application.OpenForms.OfType(Of FinalRes)().Single()
                    Assert.InRange(Forms.BMLD_1.Res(1), 45.0, 55.0)
                    Assert.Equal(Convert.ToString(Math.Round(Forms.BMLD_1.Res(1), 1)), res.TextBox1.Text)
                    Assert.False(setup.Enabled)
                    res.Button1.PerformClick()
                    Assert.True(setup.Visible And setup.Enabled)
                End Sub, files:={Example("BMLDExampleSIM")})
            Dim results = Directory.GetFiles(Path.Combine(Program, "OUT_data", "Ann"), "Ann_*_1.out")
            Assert.Single(results)
            Assert.Empty(Messages)
        End Sub


        ''' <summary>3 AFC with a noise band as signal, heard above 50 dB: the track ends in a saved threshold
        ''' near 50 dB, shown by FinalRes.</summary>
        <Fact>
        Public Sub ThreeAFCRunTracksTheNoiseBandToTheThreshold()
            Run(Sub()
                    Dim setup = OpenSetup()
                    setup.LoadInDataButton.PerformClick()
                    setup.SubjectTextBox.Text = "Bob"
                    setup.MethodComboBox.SelectedIndex = 1
                    setup.NoOfTurnpointsComboBox.SelectedIndex = 0
                    setup.BMLDStartButton.PerformClick()
                    Dim box = Application.OpenForms.OfType(Of ResponseBox_3AFC)().Single()
                    Dim buttons = {box.ResponseButton1, box.ResponseButton2, box.ResponseButton3}
                    Dim answers As Integer = 0
                    Do While Application.OpenForms.OfType(Of FinalRes)().Count = 0
                        Assert.True(answers < 200, "no result after 200 answers")
                        Dim right As Integer = Forms.BMLD_1.SignalInterval
                        Dim pick As Integer = If(BMLD_1.LeftEarSignalLevel > 50, right, right Mod 3 + 1)
                        buttons(pick - 1).PerformClick()
                        answers += 1
                    Loop
                    Assert.InRange(Forms.BMLD_1.Res(1), 45.0, 55.0)
                End Sub, files:={Example("BMLDExampleSIMNoise")})
            Assert.Single(Directory.GetFiles(Path.Combine(Program, "OUT_data", "Bob"), "Bob_*_1.out"))
            Assert.Empty(Messages)
        End Sub

        ''' <summary>The 3 AFC noise-band signal follows the tracked level (20 dB more is 10 times the
        ''' amplitude) and the masker is the chosen one (Npi: the right ear inverted).</summary>
        <Fact>
        Public Sub ThreeAFCStimuliFollowTheTrackAndTheMaskerType()
            Run(Sub()
                    Dim setup = OpenSetup()
                    setup.LoadInDataButton.PerformClick()
                    setup.SubjectTextBox.Text = "Bob"
                    setup.MethodComboBox.SelectedIndex = 1
                    setup.MaskerTypeComboBox.SelectedIndex = 1
                    setup.SaveInDtataButton.PerformClick()
                    Dim signals = Forms.SignalsGeneration
                    Dim amplitude = Function(level As Double) As Double
                                        BMLD_1.LeftEarSignalLevel = level
                                        BMLD_1.RightEarSignalLevel = level
                                        signals.CalculateBandofNoiseAsSIGNALForBMLD(1)
                                        Dim sum As Double = 0
                                        For i = 0 To BMLD_1.NOISE_SIGNAL.GetLength(1) - 1
                                            sum += BMLD_1.NOISE_SIGNAL(1, i) ^ 2
                                        Next
                                        Return Math.Sqrt(sum)
                                    End Function
                    Assert.InRange(amplitude(60) / amplitude(40), 9.9, 10.1)
                    signals.BMLDMakeNarrowBandOfNoise(2)
                    Dim masker As Double = 0
                    For i = 0 To BMLD_1.NOISE.GetLength(1) - 1
                        Assert.Equal(-BMLD_1.NOISE(1, i), BMLD_1.NOISE(2, i))
                        masker += Math.Abs(BMLD_1.NOISE(1, i))
                    Next
                    Assert.True(masker > 0)
                End Sub, files:={Example("BMLDExampleSIMNoise")})
        End Sub

        <Fact>
        Public Sub StopGivesTheSetupBack()
            Run(Sub()
                    Dim setup = OpenSetup()
                    setup.LoadInDataButton.PerformClick()
                    setup.SubjectTextBox.Text = "Ann"
                    setup.BMLDStartButton.PerformClick()
                    Dim box = Application.OpenForms.OfType(Of ResponseBox)().Single()
                    box.StopButton.PerformClick()
                    Assert.False(box.Visible)
                    Assert.True(setup.Visible And setup.Enabled)
                End Sub, files:={Example("BMLDExampleSIM")})
            Assert.Empty(Messages)
        End Sub

        ''' <summary>2 AFC: with Nu the right ear's masker is drawn anew for the second interval, and a forward
        ''' noise-band probe shifted by 1000 µs reaches the right ear 48 samples after the left in both
        ''' intervals.</summary>
        <Fact>
        Public Sub TwoAFCStimuliRenewTheRightEarNoiseAndKeepTheTimeShift()
            Run(Sub()
                    Dim setup = OpenSetup()
                    setup.LoadInDataButton.PerformClick()
                    setup.SubjectTextBox.Text = "Bob"
                    setup.MaskerTypeComboBox.SelectedIndex = 2
                    setup.ProbeTypeComboBox.SelectedIndex = 1
                    setup.MicroSecondsTextBox.Text = "1000"
                    setup.SaveInDtataButton.PerformClick()
                    Forms.SignalsGeneration.BMLDMakeNarrowBandOfNoise(1)
                    Dim gap As Integer = CInt((BMLD_1.BMLDMaskerDuration + BMLD_1.BMLDisi) / 1000 * BMLD_1.SamplingRate)
                    Assert.NotEqual(BMLD_1.NOISE(2, 100), BMLD_1.NOISE(2, gap + 101))
                    For interval = 1 To 2
                        Forms.SignalsForward.CalculateSineForBMLD_FORWARD(interval)
                        Dim onset = Function(ear As Integer) Enumerable.Range(0, BMLD_1.NOISE_SIGNAL_FORWARD.GetLength(1)).First(Function(i) BMLD_1.NOISE_SIGNAL_FORWARD(ear, i) <> 0)
                        Assert.Equal(48, onset(2) - onset(1))
                    Next
                End Sub, files:={Example("BMLDExampleFORNoise")})
        End Sub

        ''' <summary>2 AFC, simultaneous: a noise-band signal as long as the masker and shifted by 1000 µs in the
        ''' right ear fits the second interval; the right ear starts 48 samples after the left.</summary>
        <Fact>
        Public Sub TwoAFCTimeShiftedSignalFillsTheSecondInterval()
            Run(Sub()
                    Dim setup = OpenSetup()
                    setup.LoadInDataButton.PerformClick()
                    setup.SubjectTextBox.Text = "Bob"
                    setup.ProbeTypeComboBox.SelectedIndex = 1
                    setup.MicroSecondsTextBox.Text = "1000"
                    setup.SignalDurationTextBox.Text = setup.MaskerDurationTextBox.Text
                    setup.SignalDelayAheadMaskerTextBox.Text = "0"
                    setup.SaveInDtataButton.PerformClick()
                    Forms.SignalsGeneration.CalculateBandofNoiseAsSIGNALForBMLD(2)
                    Dim onset = Function(ear As Integer) Enumerable.Range(0, BMLD_1.NOISE_SIGNAL.GetLength(1)).First(Function(i) BMLD_1.NOISE_SIGNAL(ear, i) <> 0)
                    Assert.Equal(48, onset(2) - onset(1))
                End Sub, files:={Example("BMLDExampleSIMNoise")})
            Assert.Empty(Messages)
        End Sub

        ''' <summary>Forward masking with a tone as signal, loaded from a file that keeps the time-shifted probe type
        ''' (1000 µs): the tone probe is written to S#.wav, in 2 AFC and in 3 AFC.</summary>
        <Fact>
        Public Sub ForwardToneProbeWithATimeShiftIsWritten()
            Dim tone = Path.Combine(Program, "Tone.in")
            Run(Sub()
                    Dim setup = OpenSetup()
                    Dim lines = File.ReadAllLines(Example("BMLDExampleFORNoise"))
                    lines(7) = "Bob" : lines(36) = "0" : lines(43) = "1" : lines(44) = "1000"
                    File.WriteAllLines(tone, lines)
                    setup.LoadInDataButton.PerformClick()
                    For Each method In {0, 1}
                        setup.MethodComboBox.SelectedIndex = method
                        setup.SaveInDtataButton.PerformClick()
                        File.Delete(Path.Combine(Program, "S#.wav"))
                        Forms.SignalsForward.CalculateSineForBMLD_FORWARD(1)
                        Assert.True(File.Exists(Path.Combine(Program, "S#.wav")), setup.MethodComboBox.Text)
                    Next
                End Sub, files:={tone})
            Assert.Empty(Messages)
        End Sub

        ''' <summary>NmR: the right ear of the played sound holds the typed right-ear masker band (2000/400 Hz), not the
        ''' left-ear one (1000/300 Hz).</summary>
        <Fact>
        Public Sub NmRPlaysTheTypedRightEarMaskerBand()
            Run(Sub()
                    Dim setup = OpenSetup()
                    setup.LoadInDataButton.PerformClick()
                    setup.SubjectTextBox.Text = "Ann"
                    setup.MaskerTypeComboBox.SelectedIndex = 4
                    Enter(setup.RightEarNBCentreFrequencyTextBox, "2000")
                    Enter(setup.RightEarNBBandwidthTextBox, "400")
                    setup.BMLDStartButton.PerformClick()
                    Dim box = Application.OpenForms.OfType(Of ResponseBox)().Single()
                    Assert.True(WaitFor(Function() box.ResponseButton1.Enabled))
                    Dim wav = File.ReadAllBytes(Path.Combine(Program, "#.wav"))
                    Dim right = Enumerable.Range(0, (wav.Length - 44) \ 4).Select(Function(i) CDbl(BitConverter.ToInt16(wav, 46 + 4 * i))).ToArray()
                    Dim power = Function(f As Double) As Double
                                    Dim re As Double = 0, im As Double = 0
                                    For n = 0 To right.Length - 1
                                        re += right(n) * Math.Cos(2 * Math.PI * f * n / 48000)
                                        im += right(n) * Math.Sin(2 * Math.PI * f * n / 48000)
                                    Next
                                    Return re * re + im * im
                                End Function
                    ' Energy within 100 Hz of a centre frequency, from the power every 10 Hz.
                    Dim band = Function(centre As Double) Enumerable.Range(-10, 21).Sum(Function(k) power(centre + 10 * k))
                    Dim at2000 = band(2000), at1000 = band(1000)
                    Assert.True(at2000 > 100 * at1000, $"right ear: {at2000:E2} around 2000 Hz, {at1000:E2} around 1000 Hz")
                End Sub, files:={Example("BMLDExampleSIM")})
            Assert.Empty(Messages)
        End Sub
    End Class

End Namespace
