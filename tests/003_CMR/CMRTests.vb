Imports System.IO
Imports Shared_ = CMR.CMR

Namespace CMRTests

    ''' <summary>Drives 003 as the program joins it: the start form CMR_Trial (default instance), the CMR form that
    ''' holds the shared values, the response boxes and FinalRes, with a calibrated temporary PSYCHOACOUSTICS
    ''' folder. CMR_Trial.olek stands for the launcher's process.</summary>
    Public Class CMRTests

        Private Shared ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "cmr_tests")
        Private Shared ReadOnly Program As String = Path.Combine(Root, "CMR")
        Private Shared ReadOnly ExampleFile As String = Path.Combine(Program, "Input_data", "CMRExample", "CMRExample.in")

        Private Shared ReadOnly Property Forms As Global.CMR.My.MyProject.MyForms
            Get
                Return Global.CMR.My.MyProject.Forms
            End Get
        End Property

        ''' <summary>Starts the program in a fresh launcher folder (1 V gives 100 dB SPL).</summary>
        Private Shared Function Start() As Global.CMR.CMR_Trial
            If Directory.Exists(Root) Then Directory.Delete(Root, True)
            WriteCalibration(Root, 1.0, 1.0, 100)
            File.Copy(Path.Combine(Suite, "numlock.exe"), Path.Combine(Root, "numlock.exe"))
            Environment.SetEnvironmentVariable("PSYCHOACOUSTICS", Root)
            Environment.SetEnvironmentVariable("DSOUND_SPEED", "50")
            Directory.SetCurrentDirectory(Root)
            Global.CMR.CMR_Trial.olek = True
            Forms.CMR_Trial.Show()
            Return Forms.CMR_Trial
        End Function

        <Fact>
        Public Sub StartReadsTheLauncherFolderAndWritesTheExample()
            Run(Sub()
                    Dim setup = Start()
                    Assert.True(setup.Visible)
                    Assert.Equal(Root, Shared_.TempDirectory)
                    Assert.Equal(Program, Shared_.ApplicationRootDirectory)
                    Assert.Equal("WINDOWS 10", Shared_.OSName)
                    Assert.Equal(100.0, Shared_.MaxLevelForSine)
                    Assert.True(File.Exists(ExampleFile))
                End Sub)
            Assert.Empty(Messages)
        End Sub

        ''' <summary>An ISI outside 1..2000 ms is refused; a negative spectrum level above the floor is taken.</summary>
        <Fact>
        Public Sub EnteredValuesAreCheckedOnLeavingTheBox()
            Run(Sub()
                    Dim setup = Start()
                    Enter(setup.ISITextBox, "3000")
                    Assert.Equal("", setup.ISITextBox.Text)
                    Enter(setup.ISITextBox, "250")
                    Assert.Equal(250.0, Shared_.isi_MS)
                    setup.NoiseLevelTypeComboBox.SelectedIndex = 1
                    Enter(setup.PSDTextBox, "-5")
                    Assert.Equal(-5.0, Shared_.PSDofNoise)
                End Sub)
            Assert.Equal(1, Messages.Count)
            Assert.Contains("2000", Messages(0))
        End Sub

        <Fact>
        Public Sub LoadFillsTheFormFromTheExample()
            Run(Sub()
                    Dim setup = Start()
                    setup.LoadInDataButton.PerformClick()
                    Assert.Equal("CMRExample", setup.SubjectTextBox.Text)
                    Assert.Equal("500", setup.SignalDurationTextBox.Text)
                    Assert.Equal("300", setup.ISITextBox.Text)
                    Assert.Equal(2, setup.ModulatorTypeComboBox.SelectedIndex)
                    Assert.Equal(10, Forms.CMR.TotalNofTurnpoints)
                    Assert.True(Shared_.LNN)
                End Sub, files:={ExampleFile})
            Assert.Empty(Messages)
        End Sub

        ''' <summary>A file whose subject name holds a letter beyond ASCII loads; the name box then drops the letter
        ''' as it does when one is typed.</summary>
        <Fact>
        Public Sub LoadTakesAFileWithAnAccentedLetter()
            Dim zoe As String = Path.Combine(Program, "Input_data", "Zoe", "Zoe.in")
            Run(Sub()
                    Dim setup = Start()
                    Dim lines = File.ReadAllLines(ExampleFile)
                    lines(3) = "Zoë"
                    Directory.CreateDirectory(Path.GetDirectoryName(zoe))
                    File.WriteAllLines(zoe, lines)
                    setup.LoadInDataButton.PerformClick()
                    Assert.Equal("Zo", setup.SubjectTextBox.Text)
                    Assert.Equal("300", setup.ISITextBox.Text)
                End Sub, files:={zoe})
            Assert.Contains("invalid character", Assert.Single(Messages))
        End Sub

        ''' <summary>A file whose signal frequency was edited to text is reported as wrong.</summary>
        <Fact>
        Public Sub AFileWithTextForANumberIsReportedWrong()
            Dim kim As String = Path.Combine(Program, "Input_data", "Kim", "Kim.in")
            Run(Sub()
                    Dim setup = Start()
                    Dim lines = File.ReadAllLines(ExampleFile)
                    lines(5) = "1 kHz"
                    Directory.CreateDirectory(Path.GetDirectoryName(kim))
                    File.WriteAllLines(kim, lines)
                    setup.LoadInDataButton.PerformClick()
                    Assert.Equal("", setup.SubjectTextBox.Text)
                End Sub, files:={kim})
            Assert.Equal({"Your input file is wrong"}, Messages.ToArray())
        End Sub

        ''' <summary>Cancelling the load dialog leaves the form as it was, the number of turnpoints among it.</summary>
        <Fact>
        Public Sub CancelledLoadLeavesTheFormAsItWas()
            Run(Sub()
                    Dim setup = Start()
                    setup.LoadInDataButton.PerformClick()
                    setup.NoOfTurnpointsComboBox.SelectedIndex = 2
                    Dim cancel As New System.Windows.Forms.Timer With {.Interval = 100}
                    AddHandler cancel.Tick, Sub() Application.OpenForms.OfType(Of Form)().Where(Function(f) f.Modal AndAlso f.CancelButton IsNot Nothing).ToList().ForEach(Sub(f) f.CancelButton.PerformClick())
                    cancel.Start()
                    setup.LoadInDataButton.PerformClick()
                    cancel.Stop()
                    Assert.Equal(2, setup.NoOfTurnpointsComboBox.SelectedIndex)
                    Assert.Equal(12, Forms.CMR.TotalNofTurnpoints)
                End Sub, files:={ExampleFile})
            Assert.Empty(Messages)
        End Sub

        ''' <summary>Save writes the subject's file and refuses the example's name; 3 AFC is refused for forward
        ''' masking, which leaves 2 AFC in the combo and in CMR.Method alike.</summary>
        <Fact>
        Public Sub SaveWritesTheSubjectsInputFileAndRefusesTheExample()
            Run(Sub()
                    Dim setup = Start()
                    setup.LoadInDataButton.PerformClick()
                    setup.SaveInDtataButton.PerformClick()
                    Assert.False(Shared_.DataHasBeenSaved)
                    setup.SubjectTextBox.Text = "Ann"
                    setup.MethodComboBox.SelectedIndex = 1
                    setup.MaskingTimingComboBox.SelectedIndex = 1
                    setup.SaveInDtataButton.PerformClick()
                    Assert.True(Shared_.DataHasBeenSaved)
                    Assert.Equal(0, setup.MethodComboBox.SelectedIndex)
                    Assert.Equal("2 AFC", Shared_.Method)
                End Sub, files:={ExampleFile})
            Dim lines = File.ReadAllLines(Path.Combine(Program, "Input_data", "Ann", "Ann.in"))
            Assert.Equal({"NB", "48000", "Ann", "L", "1000", "70"}, lines.Skip(1).Take(6).ToArray())
            Assert.Contains(Messages, Function(m) m.Contains("CMRExample"))
            Assert.Contains(Messages, Function(m) m.Contains("Forward masking"))
        End Sub

        ''' <summary>A listener who hears the tone above 50 dB in the example's modulated masker: the 2 AFC
        ''' track comes down from 70 dB to the threshold, which is saved and shown; CLOSE gives the setup back.</summary>
        <Fact>
        Public Sub RunTracksTheToneToTheThresholdAndSavesIt()
            Run(Sub()
                    Dim setup = Start()
                    setup.LoadInDataButton.PerformClick()
                    setup.SubjectTextBox.Text = "Ann"
                    setup.NoOfTurnpointsComboBox.SelectedIndex = 0
                    setup.StartButton.PerformClick()
                    Dim box = Application.OpenForms.OfType(Of Global.CMR.ResponseBox)().Single()
                    Dim answers As Integer = 0
                    Do While Application.OpenForms.OfType(Of Global.CMR.FinalRes)().Count = 0
                        Assert.True(answers < 200, "no result after 200 answers")
                        Dim heard As Boolean = Shared_.SignalLevel > 50
                        Dim right As Boolean = Forms.CMR.SignalInterval = 1
                        Dim button As Button = If(right Xor Not heard, box.ResponseButton1, box.ResponseButton2)
                        button.PerformClick()
                        answers += 1
                    Loop
                    Dim res = Application.OpenForms.OfType(Of Global.CMR.FinalRes)().Single()
                    Assert.InRange(Forms.CMR.Res(1), 45.0, 55.0)
                    Assert.Equal(Convert.ToString(Math.Round(Forms.CMR.Res(1), 1)), res.TextBox1.Text)
                    Assert.False(setup.Enabled)
                    res.Button1.PerformClick()
                    Assert.True(setup.Visible And setup.Enabled)
                End Sub, files:={ExampleFile})
            Assert.Single(Directory.GetFiles(Path.Combine(Program, "Out_Data", "Ann"), "Ann_*_1.out"))
            Assert.Empty(Messages)
        End Sub

        <Fact>
        Public Sub ThreeAFCRunTracksTheToneToTheThreshold()
            Run(Sub()
                    Dim setup = Start()
                    setup.LoadInDataButton.PerformClick()
                    setup.SubjectTextBox.Text = "Bob"
                    setup.MethodComboBox.SelectedIndex = 1
                    setup.NoOfTurnpointsComboBox.SelectedIndex = 0
                    setup.StartButton.PerformClick()
                    Dim box = Application.OpenForms.OfType(Of Global.CMR.ResponseBox_3AFC)().Single()
                    Dim buttons = {box.ResponseButton1, box.ResponseButton2, box.ResponseButton3}
                    Dim answers As Integer = 0
                    Do While Application.OpenForms.OfType(Of Global.CMR.FinalRes)().Count = 0
                        Assert.True(answers < 200, "no result after 200 answers")
                        Dim right As Integer = Forms.CMR.SignalInterval
                        buttons(If(Shared_.SignalLevel > 50, right, right Mod 3 + 1) - 1).PerformClick()
                        answers += 1
                    Loop
                    Assert.InRange(Forms.CMR.Res(1), 45.0, 55.0)
                End Sub, files:={ExampleFile})
            Assert.Single(Directory.GetFiles(Path.Combine(Program, "Out_Data", "Bob"), "Bob_*_1.out"))
            Assert.Empty(Messages)
        End Sub

        ''' <summary>Forward masking, 2 AFC: the second masker starts at the same sample whichever interval holds the
        ''' probe, after the same silence, so its onset gives no cue.</summary>
        <Fact>
        Public Sub ForwardMaskingSecondMaskerStartsAlikeInBothTrialTypes()
            Run(Sub()
                    Dim setup = Start()
                    setup.LoadInDataButton.PerformClick()
                    setup.SubjectTextBox.Text = "Ann"
                    setup.MaskingTimingComboBox.SelectedIndex = 1
                    setup.SaveInDtataButton.PerformClick()
                    Assert.True(Shared_.DataHasBeenSaved)
                    Dim secondMasker = CInt(Int((Shared_.SignalDuration + Shared_.DeltaT / 1000 + Shared_.ProbeDuration / 1000 + Shared_.isi) * Shared_.SamplingRate))
                    For Each probeInterval In {1, 2}
                        Dim stimulus = New Global.CMR.SignalGeneration().MakeNarrowBandOfNoiseForwardMasking(probeInterval)
                        Assert.True(stimulus.Skip(secondMasker - 100).Take(100).All(Function(x) x = 0))
                        Assert.True(stimulus.Skip(secondMasker + 1).Take(100).Any(Function(x) x <> 0))
                    Next
                End Sub, files:={ExampleFile})
            Assert.Empty(Messages)
        End Sub

        ''' <summary>The low-noise modulator for a 600 ms masker at 48 kHz (more samples than fit below the power
        ''' of two with the 5000-sample lead).</summary>
        <Fact>
        Public Sub LowNoiseNoiseCoversALongMasker()
            Run(Sub()
                    Start()
                    Dim noise = Forms.LNN.LNN_GenerateBandNoise(48000, 33, 77, 28800)
                    Assert.Equal(28801, noise.Length)
                    Assert.True(noise.Skip(1).Any(Function(x) x <> 0))
                End Sub)
        End Sub

        ''' <summary>Back shows the CMR form instead of ending the program; its About fills AboutBox1.</summary>
        <Fact>
        Public Sub BackShowsTheCMRFormWithItsAbout()
            Run(Sub()
                    Dim setup = Start()
                    setup.Button2.PerformClick()
                    Assert.True(Forms.CMR.Visible)
                    Forms.CMR.AboutToolStripMenuItem.PerformClick()
                    Assert.True(Forms.AboutBox1.Visible)
                    Assert.StartsWith("CMR", Forms.AboutBox1.LabelVersion.Text)
                End Sub)
        End Sub


        <Fact>
        Public Sub StopGivesTheSetupBack()
            Run(Sub()
                    Dim setup = Start()
                    setup.LoadInDataButton.PerformClick()
                    setup.SubjectTextBox.Text = "Ann"
                    setup.StartButton.PerformClick()
                    Dim box = Application.OpenForms.OfType(Of Global.CMR.ResponseBox)().Single()
                    box.StopButton.PerformClick()
                    Assert.False(box.Visible)
                    Assert.True(setup.Visible And setup.Enabled)
                End Sub, files:={ExampleFile})
            Assert.Empty(Messages)
        End Sub

        ''' <summary>Back shows the CMR form, whose BMLD button opens the setup again.</summary>
        <Fact>
        Public Sub BackShowsTheCMRFormWhoseBMLDButtonReopensTheSetup()
            Run(Sub()
                    Start().Button2.PerformClick()
                    Forms.CMR.BMLDButton.PerformClick()
                    Assert.False(Forms.CMR.Visible)
                    Assert.True(Forms.CMR_Trial.Visible)
                    Assert.Equal(Program, Shared_.ApplicationRootDirectory)
                End Sub)
        End Sub

    End Class

End Namespace
