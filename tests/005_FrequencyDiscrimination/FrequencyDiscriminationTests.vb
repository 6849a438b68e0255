Imports System.IO
Imports Frequency_Discrimination

Namespace FrequencyDiscriminationTests

    ''' <summary>Drives 005's setup form as the program joins it: the default instance (the start form), its
    ''' boxes, buttons and the response box, with a calibrated temporary PSYCHOACOUSTICS folder.</summary>
    Public Class FrequencyDiscriminationTests

        Private Shared ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "fd_tests")

        ''' <summary>A fresh launcher folder (TempDirectory) with the files Settings and Calibration leave:
        ''' 1 V gives 100 dB SPL, so MaxLevelForSine is 100 dB.</summary>
        Private Shared Function Setup() As FrequencyDiscriminationTrial
            If Directory.Exists(Root) Then Directory.Delete(Root, True)
            WriteCalibration(Root, 1.0, 1.0, 100)
            File.Copy(Path.Combine(Suite, "numlock.exe"), Path.Combine(Root, "numlock.exe"))
            Environment.SetEnvironmentVariable("PSYCHOACOUSTICS", Root)
            Environment.SetEnvironmentVariable("DSOUND_SPEED", "50")
            Directory.SetCurrentDirectory(Root)
            MainStartup.ApplicationRootDirectory = Nothing
            FrequencyDiscriminationTrial.olek = True
            ' The launcher's argument, in place of the test runner's.
            GetType(ApplicationServices.ConsoleApplicationBase).GetProperty("InternalCommandLine", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance).SetValue(Global.Frequency_Discrimination.My.MyProject.Application, New ObjectModel.ReadOnlyCollection(Of String)({"on"}))
            Dim form = Global.Frequency_Discrimination.My.MyProject.Forms.FrequencyDiscriminationTrial
            form.Show()
            ' Load ran POCZ (UI.Run starts again when Load's process scan met a process that ended meanwhile).
            Assert.NotNull(MainStartup.ApplicationRootDirectory)
            Return form
        End Function

        Private Shared Sub FillSine(form As FrequencyDiscriminationTrial, subject As String)
            form.SubjectTextBox.Text = subject
            form.EarTextBox.Text = "L"
            Enter(form.SignalFrequencyTextBox, "1000")
            form.SignalLevelTextBox.Text = "60"
            form.FrequencyRovingTextBox.Text = "0"
            form.SignalDurationTextBox.Text = "300"
            form.ISITextBox.Text = "200"
            form.SignalLevelRovingTextBox.Text = "0"
            form.InitialFrequencyDifferenceTextBox.Text = "40"
            form.MethodComboBox.SelectedIndex = 0
            form.DecisionComboBox.SelectedIndex = 0
            form.NoOfTurnpointsComboBox.SelectedIndex = 0
        End Sub

        <Fact>
        Public Sub StartReadsTheLauncherFolderAndWritesTheExamples()
            Run(Sub()
                    Dim form = Setup()
                    Assert.True(form.Visible)
                    Assert.Equal(Root, MainStartup.TempDirectory)
                    Assert.Equal(Path.Combine(Root, "FreqDiscrimination"), MainStartup.ApplicationRootDirectory)
                    Assert.Equal("WINDOWS 10", MainStartup.OSName)
                    Assert.Equal(100.0, MainStartup.MaxLevelForSine)
                    Assert.Equal("SS", form.ExperimentTypeComboBox.Text)
                    Assert.True(File.Exists(Path.Combine(Root, "FreqDiscrimination", "Input_data", "NoiseExample", "NoiseExample.in")))
                End Sub)
            Assert.Empty(Messages)
        End Sub

        <Fact>
        Public Sub EnteredValuesAreCheckedOnLeavingTheBox()
            Run(Sub()
                    Dim form = Setup()
                    Enter(form.SignalDurationTextBox, "20000")
                    Assert.Equal("", form.SignalDurationTextBox.Text)
                    Enter(form.SignalDurationTextBox, "250")
                    Assert.Equal(250.0, MainStartup.SignalDuration_MS)
                    Assert.Equal(0.25, MainStartup.SignalDuration)
                    form.SubjectTextBox.Text = "Ann!"
                    Assert.Equal("Ann", Global.Frequency_Discrimination.My.MyProject.Forms.MainStartup.Subject)
                End Sub)
            Assert.Equal(2, Messages.Count)
        End Sub

        ''' <summary>A level above the tone's (100 dB) or the noise band's (88 dB) limit is refused and the
        ''' level entered before it kept.</summary>
        <Fact>
        Public Sub RefusedLevelKeepsTheLevelBefore()
            Run(Sub()
                    Dim form = Setup()
                    Dim menu = Global.Frequency_Discrimination.My.MyProject.Forms.MainStartup
                    Enter(form.SignalLevelTextBox, "60")
                    Enter(form.SignalLevelTextBox, "150")
                    Assert.Equal("", form.SignalLevelTextBox.Text)
                    Assert.Equal(60.0, menu.SignalLevel)
                    form.ExperimentTypeComboBox.SelectedIndex = 1
                    Enter(form.SignalLevelTextBox, "95")
                    Assert.Equal(60.0, menu.SignalLevel)
                End Sub)
            Assert.Equal(2, Messages.Count)
        End Sub

        <Fact>
        Public Sub SaveWritesTheSubjectsInputFileAndRefusesTheExamples()
            Dim saved As String = Path.Combine(Root, "FreqDiscrimination", "Input_data", "Tom", "Tom.in")
            Run(Sub()
                    Dim form = Setup()
                    FillSine(form, "Tom")
                    form.SaveInDtataButton.PerformClick()
                    form.SubjectTextBox.Text = "SineExample"
                    form.SaveInDtataButton.PerformClick()
                    Assert.False(Global.Frequency_Discrimination.My.MyProject.Forms.MainStartup.DataHasBeenSaved)
                End Sub)
            Dim lines = File.ReadAllLines(saved)
            Assert.Equal({"SS", "48000", "Tom", "L", "1000", "60"}, lines.Skip(1).Take(6).ToArray())
            Assert.Equal("40", lines(12))
            Assert.Single(Messages)
            Assert.Contains("protected", Messages(0))
        End Sub

        <Fact>
        Public Sub SineFrequencyOutOfRangeClearsTheDifferenceBox()
            Run(Sub()
                    Dim form = Setup()
                    FillSine(form, "Tom")
                    Enter(form.SignalFrequencyTextBox, "19990")
                    form.NBBandwidthTextBox.Text = "60"
                    Assert.False(form.FreqencyDisciminationInputDataValidation())
                    Assert.Equal("", form.InitialFrequencyDifferenceTextBox.Text.Trim())
                    Assert.Equal("60", form.NBBandwidthTextBox.Text)
                End Sub)
            Assert.Contains("The frequency of a higher pulse is to high", Messages)
        End Sub

        ''' <summary>10 % roving moves a 19500 Hz tone up to 20475 Hz, above the 20000 Hz limit.</summary>
        <Fact>
        Public Sub SineFrequencyCheckCountsTheRovingInPercent()
            Run(Sub()
                    Dim form = Setup()
                    FillSine(form, "Tom")
                    Enter(form.SignalFrequencyTextBox, "19500")
                    form.FrequencyRovingTextBox.Text = "10"
                    Assert.False(form.FreqencyDisciminationInputDataValidation())
                End Sub)
            Assert.Contains("The frequency of a higher pulse is to high", Messages)
        End Sub

        <Fact>
        Public Sub LoadFillsTheFormFromAnInputFile()
            Run(Sub()
                    Dim form = Setup()
                    form.LoadInDataButton.PerformClick()
                    Assert.Equal("NB", form.ExperimentTypeComboBox.Text)
                    Assert.Equal("R", form.EarTextBox.Text)
                    Assert.Equal("500", form.NBCentreFrequencyTextBox.Text)
                    Assert.Equal(0.4, MainStartup.SignalDuration)
                    Assert.True(form.NBGroupBox.Visible)
                End Sub, files:={Path.Combine(Root, "FreqDiscrimination", "Input_data", "NoiseExample", "NoiseExample.in")})
            Assert.Empty(Messages)
        End Sub

        <Fact>
        Public Sub LoadTakesAFileWithAnAccentedName()
            Dim zoe As String = Path.Combine(Root, "FreqDiscrimination", "Input_data", "Zoe", "Zoe.in")
            Run(Sub()
                    Dim form = Setup()
                    Dim lines = File.ReadAllLines(Path.Combine(Root, "FreqDiscrimination", "Input_data", "SineExample", "SineExample.in"))
                    lines(3) = "Zoë"
                    Directory.CreateDirectory(Path.GetDirectoryName(zoe))
                    File.WriteAllLines(zoe, lines)
                    form.LoadInDataButton.PerformClick()
                    Assert.Equal("1000", form.SignalFrequencyTextBox.Text)
                    Assert.Equal("Zo", form.SubjectTextBox.Text)
                End Sub, files:={zoe})
            Assert.Equal({"ë  -  invalid character in the name"}, Messages)
        End Sub

        <Fact>
        Public Sub LoadReportsATruncatedFileAsWrong()
            Dim cut As String = Path.Combine(Root, "FreqDiscrimination", "Input_data", "Cut", "Cut.in")
            Run(Sub()
                    Dim form = Setup()
                    Dim lines = File.ReadAllLines(Path.Combine(Root, "FreqDiscrimination", "Input_data", "SineExample", "SineExample.in"))
                    Directory.CreateDirectory(Path.GetDirectoryName(cut))
                    File.WriteAllLines(cut, lines.Take(1))
                    form.LoadInDataButton.PerformClick()
                    Assert.True(form.Visible)
                    Assert.Equal("", form.SignalFrequencyTextBox.Text)
                End Sub, files:={cut})
            Assert.Equal({"Your input file is wrong"}, Messages)
        End Sub

        ''' <summary>A listener who hears differences above 10 Hz: the track comes down from 40 Hz and turns
        ''' round 10 Hz until 8 turnpoints; the threshold is saved and shown, and CLOSE restores the setup.</summary>
        <Fact>
        Public Sub RunTracksTheDifferenceToTheThresholdAndSavesIt()
            Dim outDir As String = Path.Combine(Root, "FreqDiscrimination", "Output_data", "Tom")
            Run(Sub()
                    Dim form = Setup()
                    FillSine(form, "Tom")
                    form.StartButton.PerformClick()
                    Dim box = Application.OpenForms.OfType(Of ResponseBox)().Single()
                    Dim answers As Integer = 0
                    Do While Application.OpenForms.OfType(Of FinalRes)().Count = 0
                        Assert.True(answers < 200, "no result after 200 answers")
                        Dim right As Integer = Global.Frequency_Discrimination.My.MyProject.Forms.MainStartup.SignalInterval
                        Dim heard As Boolean = MainStartup.CurrentFrequencyDifference > 10
                        Dim button As Button = If(right = 1 Xor Not heard, box.ResponseButton1, box.ResponseButton2)
                        button.PerformClick()
                        answers += 1
                    Loop
                    Dim res = Application.OpenForms.OfType(Of FinalRes)().Single()
                    Assert.InRange(MainStartup.RESP(1), 6.0, 16.0)
                    Assert.Equal(Convert.ToString(Math.Round(MainStartup.RESP(1), 2)), res.TextBox1.Text)
                    Assert.Equal("Frequency Discrimination: Final result", res.Text)
                    res.Button1.PerformClick()
                    Assert.True(form.Visible And form.Enabled)
                End Sub)
            Dim results = Directory.GetFiles(outDir, "Tom_*_1.out")
            Assert.Single(results)
            Assert.Contains(File.ReadAllLines(results(0)), Function(l) l.StartsWith("Threshold (geometric mean of last 6 turnpoints)"))
        End Sub

        ''' <summary>The noise example in 3 AFC, answered on the numeric keypad by a listener who hears
        ''' differences above 20 Hz.</summary>
        <Fact>
        Public Sub NoiseBandRunIn3AFCTakesKeypadAnswers()
            Run(Sub()
                    Dim form = Setup()
                    form.LoadInDataButton.PerformClick()
                    form.SubjectTextBox.Text = "Kim"
                    form.MethodComboBox.SelectedIndex = 1
                    form.StartButton.PerformClick()
                    Dim box = Application.OpenForms.OfType(Of ResponseBox_3AFC)().Single()
                    Dim answers As Integer = 0
                    Do While Application.OpenForms.OfType(Of FinalRes)().Count = 0
                        Assert.True(answers < 300, "no result after 300 answers")
                        Dim right As Integer = Global.Frequency_Discrimination.My.MyProject.Forms.MainStartup.SignalInterval
                        If MainStartup.CurrentFrequencyDifference <= 20 Then right = right Mod 3 + 1
                        Raise(box.KeyboardButton, "KeyDown", New KeyEventArgs(Keys.NumPad1 + right - 1))
                        answers += 1
                    Loop
                    Assert.InRange(MainStartup.RESP(1), 12.0, 32.0)
                End Sub, files:={Path.Combine(Root, "FreqDiscrimination", "Input_data", "NoiseExample", "NoiseExample.in")})
            Assert.Single(Directory.GetFiles(Path.Combine(Root, "FreqDiscrimination", "Output_data", "Kim"), "Kim_*_1.out"))
        End Sub

        <Fact>
        Public Sub BackShowsTheMenuWhichReopensTheSetup()
            Run(Sub()
                    Dim form = Setup()
                    Dim menu = Global.Frequency_Discrimination.My.MyProject.Forms.MainStartup
                    form.QuitBackButton.PerformClick()
                    Assert.True(menu.Visible)
                    Assert.True(menu.FrequencyDiscriminationLabel.Enabled)
                    Raise(menu.FrequencyDiscriminationLabel, "Click")
                    Assert.True(Global.Frequency_Discrimination.My.MyProject.Forms.FrequencyDiscriminationTrial.Visible)
                    Assert.Equal(Path.Combine(Root, "FreqDiscrimination"), MainStartup.ApplicationRootDirectory)
                    UI.ClickMenuItem(menu.AboutToolStripMenuItem)
                    Assert.True(Global.Frequency_Discrimination.My.MyProject.Forms.AboutBox1.Visible)
                    UI.ClickMenuItem(menu.QUITToolStripMenuItem)
                    Assert.True(UI.WaitFor(Function() Application.OpenForms.Count = 0, 10))
                End Sub)
        End Sub

    End Class

End Namespace
