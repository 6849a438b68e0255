Imports System.IO
Imports Intensity_Discrimination

Namespace IntensityDiscriminationTests

    ''' <summary>Drives 008's setup form as the program joins it: the default instance (the start form), its
    ''' boxes, buttons, the response box and FinalRes, with a calibrated temporary PSYCHOACOUSTICS folder.</summary>
    Public Class IntensityDiscriminationTests

        Private Shared ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "id_tests")

        ''' <summary>A fresh launcher folder (TempDirectory) with the files Settings and Calibration leave:
        ''' 1 V gives 100 dB SPL, so MaxLevelForSine is 100 dB.</summary>
        Private Shared Function Setup() As IntensityDiscriminationTrial
            If Directory.Exists(Root) Then Directory.Delete(Root, True)
            WriteCalibration(Root, 1.0, 1.0, 100)
            File.Copy(Path.Combine(Suite, "numlock.exe"), Path.Combine(Root, "numlock.exe"))
            Environment.SetEnvironmentVariable("PSYCHOACOUSTICS", Root)
            Environment.SetEnvironmentVariable("DSOUND_SPEED", "50")
            Directory.SetCurrentDirectory(Root)
            MainStartup.ApplicationRootDirectory = Nothing
            ' The launcher's argument, in place of the test runner's.
            GetType(ApplicationServices.ConsoleApplicationBase).GetProperty("InternalCommandLine", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance).SetValue(Global.Intensity_Discrimination.My.MyProject.Application, New ObjectModel.ReadOnlyCollection(Of String)({"on"}))
            Dim form = Global.Intensity_Discrimination.My.MyProject.Forms.IntensityDiscriminationTrial
            form.Show()
            Return form
        End Function

        Private Shared ReadOnly Property Menu As MainStartup
            Get
                Return Global.Intensity_Discrimination.My.MyProject.Forms.MainStartup
            End Get
        End Property

        Private Shared Sub FillSine(form As IntensityDiscriminationTrial, subject As String)
            form.SubjectTextBox.Text = subject
            form.EarTextBox.Text = "R"
            form.SignalFrequencyTextBox.Text = "1000"
            form.SignalLevelTextBox.Text = "60"
            form.FrequencyRovingTextBox.Text = "0"
            form.SignalDurationTextBox.Text = "300"
            form.ISITextBox.Text = "200"
            form.SignalLevelRovingTextBox.Text = "0"
            form.InitialLevelDifferenceTextBox.Text = "6"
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
                    Assert.Equal(Path.Combine(Root, "IntDiscrimination"), MainStartup.ApplicationRootDirectory)
                    Assert.Equal(100.0, MainStartup.MaxLevelForSine)
                    Assert.Equal("SS", form.ExperimentTypeComboBox.Text)
                    Assert.False(form.MButton1.Visible)
                    Assert.True(MainStartup.IntensityDiscriminationTrialSetupPresent)
                    Assert.True(File.Exists(Path.Combine(Root, "IntDiscrimination", "Input_data", "NBExample", "NBExample.in")))
                End Sub)
            Assert.Empty(Messages)
        End Sub

        <Fact>
        Public Sub EnteredValuesAreCheckedOnLeavingTheBox()
            Run(Sub()
                    Dim form = Setup()
                    Enter(form.RiseDecayTimeTextBox, "60")
                    Assert.Equal("", form.RiseDecayTimeTextBox.Text)
                    Enter(form.RiseDecayTimeTextBox, "10")
                    Assert.Equal(10.0, MainStartup.RiseDecayTime)
                    form.EarTextBox.Text = "X"
                    Assert.Equal("", Menu.Ear)
                    form.SubjectTextBox.Text = "Eva"
                    Assert.Equal("Eva", Menu.Subject)
                End Sub)
            Assert.Single(Messages)
        End Sub

        <Fact>
        Public Sub SaveWritesTheSubjectsInputFileAndRefusesTheExamples()
            Dim saved As String = Path.Combine(Root, "IntDiscrimination", "Input_data", "Tom", "Tom.in")
            Run(Sub()
                    Dim form = Setup()
                    FillSine(form, "Tom")
                    form.SaveInDtataButton.PerformClick()
                    form.SubjectTextBox.Text = "SSExample"
                    form.SaveInDtataButton.PerformClick()
                    Assert.False(MainStartup.DataHasBeenSaved)
                End Sub)
            Dim lines = File.ReadAllLines(saved)
            Assert.Equal({"SS", "48000", "Tom", "R", "1000", "60"}, lines.Skip(1).Take(6).ToArray())
            Assert.Equal({"300", "200", "0", "6"}, lines.Skip(9).Take(4).ToArray())
            Assert.Single(Messages)
            Assert.Contains("protected", Messages(0))
        End Sub

        <Fact>
        Public Sub TooLoudADifferenceIsRefused()
            Run(Sub()
                    Dim form = Setup()
                    FillSine(form, "Tom")
                    form.SignalLevelTextBox.Text = "98"
                    Assert.False(form.IntensityDiscriminationInputDataValidation())
                    Assert.Equal("", form.InitialLevelDifferenceTextBox.Text.Trim())
                End Sub)
            Assert.Contains("The level of a louder soud is to high", Messages)
        End Sub

        <Fact>
        Public Sub LoadFillsTheFormInMilliseconds()
            Run(Sub()
                    Dim form = Setup()
                    form.LoadInDataButton.PerformClick()
                    Assert.Equal("L", form.EarTextBox.Text)
                    Assert.Equal("400", form.SignalDurationTextBox.Text)
                    Assert.Equal("300", form.ISITextBox.Text)
                    Assert.Equal(0.4, MainStartup.SignalDuration)
                    Assert.Equal(0.3, MainStartup.isi)
                End Sub, files:={Path.Combine(Root, "IntDiscrimination", "Input_data", "SSExample", "SSExample.in")})
            Assert.Empty(Messages)
        End Sub

        ''' <summary>A file whose signal frequency was edited to text is reported as wrong.</summary>
        <Fact>
        Public Sub AFileWithTextForANumberIsReportedWrong()
            Dim saved As String = Path.Combine(Root, "IntDiscrimination", "Input_data", "Ann", "Ann.in")
            Run(Sub()
                    Dim form = Setup()
                    FillSine(form, "Ann")
                    form.SaveInDtataButton.PerformClick()
                    Dim lines = File.ReadAllLines(saved)
                    lines(5) = "1 kHz"
                    File.WriteAllLines(saved, lines)
                    form.LoadInDataButton.PerformClick()
                    Assert.Equal("", form.SubjectTextBox.Text)
                End Sub, files:={saved})
            Assert.Equal({"Your input file is wrong"}, Messages.ToArray())
        End Sub

        ''' <summary>The louder and softer tones sit half the tracked difference above and below the roved level
        ''' they are given, not the nominal one.</summary>
        <Fact>
        Public Sub TonesFollowTheRovedLevel()
            Run(Sub()
                    Setup()
                    Menu.SignalLevel = 60
                    MainStartup.SignalFrequency = 1000
                    MainStartup.SignalDuration = 0.1
                    MainStartup.CurrentLevelDifference = 2
                    Dim gen As New SignalGenerationIntensityDiscrimination
                    Dim lix As New DalroLix
                    Assert.Equal(51.0, lix.LevelCalc(lix.RMS(gen.CalculateLouderPureTone(50.0, 1000.0)) / MainStartup.UZeroDigital * MainStartup.UZero), 3)
                    Assert.Equal(49.0, lix.LevelCalc(lix.RMS(gen.CalculateSofterPureTone(50.0, 1000.0)) / MainStartup.UZeroDigital * MainStartup.UZero), 3)
                End Sub)
        End Sub

        ''' <summary>A listener who hears differences above 1.5 dB: the track comes down from 6 dB and turns
        ''' round 1.5 dB until 8 turnpoints; the threshold is saved, FinalRes shows it and CLOSE restores the
        ''' setup.</summary>
        <Fact>
        Public Sub RunTracksTheLevelDifferenceToTheThresholdAndShowsIt()
            Run(Sub()
                    Dim form = Setup()
                    FillSine(form, "Tom")
                    form.StartButton.PerformClick()
                    Dim box = Application.OpenForms.OfType(Of ResponseBox)().Single()
                    Dim answers As Integer = 0
                    Do While Application.OpenForms.OfType(Of FinalRes)().Count = 0
                        Assert.True(answers < 200, "no result after 200 answers")
                        Dim right As Integer = Menu.SignalInterval
                        Dim heard As Boolean = MainStartup.CurrentLevelDifference > 1.5
                        Dim button As Button = If(right = 1 Xor Not heard, box.ResponseButton1, box.ResponseButton2)
                        button.PerformClick()
                        answers += 1
                    Loop
                    Dim res = Application.OpenForms.OfType(Of FinalRes)().Single()
                    Assert.InRange(MainStartup.RESP(1), 0.9, 2.4)
                    Assert.Equal(Convert.ToString(Math.Round(MainStartup.RESP(1), 2)), res.TextBox1.Text)
                    Assert.Equal("....\Output_data\Tom\" & Menu.Nazwa, res.TextBox3.Text)
                    res.Button1.PerformClick()
                    Assert.True(form.Visible And form.Enabled)
                End Sub)
            Dim results = Directory.GetFiles(Path.Combine(Root, "IntDiscrimination", "Output_data", "Tom"), "Tom_*_1.out")
            Assert.Single(results)
            Assert.Contains(File.ReadAllLines(results(0)), Function(l) l.StartsWith("Threshold (geometric mean of last 6 turnpoints)"))
        End Sub

        ''' <summary>A lower-case ear, which the ear box and the validation take, starts a run: the response box
        ''' restores the setup form from it as it opens, and the first trial is played.</summary>
        <Fact>
        Public Sub RunStartsWithALowerCaseEar()
            Run(Sub()
                    Dim form = Setup()
                    FillSine(form, "Tom")
                    form.EarTextBox.Text = "l"
                    form.StartButton.PerformClick()
                    Dim box = Application.OpenForms.OfType(Of ResponseBox)().Single()
                    Assert.NotNull(box.SignalBuffer)
                    Assert.Equal("l", form.EarTextBox.Text)
                End Sub)
            Assert.Empty(Messages)
        End Sub

        ''' <summary>The noise example in 3 AFC, answered on the numeric keypad by a listener who hears
        ''' differences above 2 dB.</summary>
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
                        Dim right As Integer = Menu.SignalInterval
                        If MainStartup.CurrentLevelDifference <= 2 Then right = right Mod 3 + 1
                        Raise(box.KeyboardButton, "KeyDown", New KeyEventArgs(Keys.NumPad1 + right - 1))
                        answers += 1
                    Loop
                    Assert.InRange(MainStartup.RESP(1), 1.2, 3.2)
                End Sub, files:={Path.Combine(Root, "IntDiscrimination", "Input_data", "NBExample", "NBExample.in")})
            Assert.Single(Directory.GetFiles(Path.Combine(Root, "IntDiscrimination", "Output_data", "Kim"), "Kim_*_1.out"))
        End Sub

        <Fact>
        Public Sub BackShowsTheMenuWhichReopensTheSetup()
            Run(Sub()
                    Dim form = Setup()
                    form.QuitBackButton.PerformClick()
                    Assert.True(Menu.Visible)
                    Raise(Menu.IntensityDiscriminationLabel, "Click")
                    Assert.True(Global.Intensity_Discrimination.My.MyProject.Forms.IntensityDiscriminationTrial.Visible)
                    Assert.Equal(Path.Combine(Root, "IntDiscrimination"), MainStartup.ApplicationRootDirectory)
                    UI.ClickMenuItem(Menu.AboutToolStripMenuItem)
                    Assert.True(Global.Intensity_Discrimination.My.MyProject.Forms.AboutBox1.Visible)
                    UI.ClickMenuItem(Menu.QUITToolStripMenuItem)
                    Assert.True(UI.WaitFor(Function() Application.OpenForms.Count = 0, 10))
                End Sub)
        End Sub

    End Class

End Namespace
