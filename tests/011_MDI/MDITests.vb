Imports System.IO
Imports MDI

Namespace MDITests

    ''' <summary>Drives 011's setup form ModulationTrial as the program joins it (the start form's default instance, its
    ''' boxes and buttons, NewFlankers, the response boxes, FinalRes and MainStartup), with a calibrated temporary
    ''' PSYCHOACOUSTICS folder (1 V gives 100.6 dB SPL, the highest sine level 100 dB) and the example files the
    ''' program writes at its start.</summary>
    Public Class MDITests

        Private Shared ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "mdi_tests" & Process.GetCurrentProcess().Id)
        Private Shared ReadOnly AppRoot As String = Path.Combine(Root, "MDI")
        Private Shared ReadOnly Example As String = Path.Combine(AppRoot, "Input_data", "Example", "Example.in")
        Private Shared ReadOnly ExampleFlankers As String = Path.Combine(AppRoot, "Input_data", "Example", "Example_FLANKERS.fla")

        Private Shared Function Setup() As ModulationTrial
            If Directory.Exists(Root) Then Directory.Delete(Root, True)
            WriteCalibration(Root, 1.0, 1.0, 100.6)
            ' The launcher's Calibration names it VOL_SLIDERS.TXT, as every reader here does.
            If File.Exists(Path.Combine(Root, "VOL_SLIDERS.txt")) Then File.Move(Path.Combine(Root, "VOL_SLIDERS.txt"), Path.Combine(Root, "VOL_SLIDERS.TXT"))
            File.Copy(Path.Combine(Suite, "numlock.exe"), Path.Combine(Root, "numlock.exe"))
            Environment.SetEnvironmentVariable("PSYCHOACOUSTICS", Root)
            Environment.SetEnvironmentVariable("DSOUND_SPEED", "50")
            Directory.SetCurrentDirectory(Root)
            ModulationTrial.calrelin = True
            Dim form = Global.MDI.My.MyProject.Forms.ModulationTrial
            form.Show()
            Return form
        End Function

        Private Shared Function Main() As MainStartup
            Return Global.MDI.My.MyProject.Forms.MainStartup
        End Function

        ''' <summary>Loads the example (AM of a 1 kHz tone at 65 dB, 900 ms, one flanker, 2 AFC, 8 turnpoints) and renames
        ''' its subject, as a user starting from it does.</summary>
        Private Shared Sub LoadExampleAs(form As ModulationTrial, subject As String)
            Files.Enqueue(Example)
            form.LoadInDataButton.PerformClick()
            form.SubjectTextBox.Text = subject
        End Sub

        ''' <summary>Answers the running box until FinalRes opens: right while easy() holds, wrong otherwise.</summary>
        Private Shared Function Answer(buttons As Button(), easy As Func(Of Boolean)) As FinalRes
            Dim result As FinalRes = Nothing
            Assert.True(WaitFor(Function()
                                    result = Application.OpenForms.OfType(Of FinalRes)().FirstOrDefault()
                                    If result IsNot Nothing Then Return True
                                    If buttons.All(Function(b) b.Enabled) Then
                                        Dim right = Main().SignalInterval
                                        buttons(If(easy(), right, right Mod buttons.Length + 1) - 1).PerformClick()
                                    End If
                                    Return False
                                End Function, 300))
            Return result
        End Function

        <Fact>
        Public Sub EnteredValuesFillMainStartupAndAreChecked()
            Run(Sub()
                    Dim form = Setup()
                    Assert.Equal(AppRoot, MainStartup.ApplicationRootDirectory)
                    Assert.Equal("WINDOWS 10", MainStartup.OSName)
                    Assert.Equal(100.0, MainStartup.MaxLevelForSine)
                    Assert.Equal("AM", form.ExperimentTypeComboBox.Text)
                    form.SubjectTextBox.Text = "Ann"
                    form.EarTextBox.Text = "R"
                    Enter(form.SignalFrequencyTextBox, "2000")
                    Enter(form.AMModulationRateTextBox, "8")
                    Enter(form.NumberOfFlankersTextBox, "2")
                    Assert.Equal("Ann", Main().Subject)
                    Assert.Equal("R", Main().Ear)
                    Assert.Equal(2000.0, MainStartup.SignalFrequency)
                    Assert.Equal(8.0, MainStartup.AMModulationRate)
                    Assert.Equal(2, MainStartup.NumberOfFlankers)
                    Enter(form.NumberOfFlankersTextBox, "5")
                    Assert.Equal(2, MainStartup.NumberOfFlankers)
                End Sub)
            Assert.Equal({"Number >=0 and <=4 expected!"}, Messages.ToArray())
        End Sub

        <Fact>
        Public Sub SaveWritesTheInputFileAndLoadReadsItBack()
            Dim saved As String = Path.Combine(AppRoot, "Input_data", "Ann", "Ann.in")
            Run(Sub()
                    Dim form = Setup()
                    Files.Enqueue(Example)
                    form.LoadInDataButton.PerformClick()
                    Assert.Equal("Example", form.SubjectTextBox.Text)
                    Assert.Equal("900", form.SignalDurationTextBox.Text)
                    form.SaveInDtataButton.PerformClick()
                    Assert.Equal("False", MainStartup.DataHasBeenSaved)
                    form.SubjectTextBox.Text = "Ann"
                    form.SaveInDtataButton.PerformClick()
                    Assert.Equal("True", MainStartup.DataHasBeenSaved)
                    File.WriteAllLines(Path.Combine(AppRoot, "Input_data", "Ann", "Bad.in"), File.ReadAllLines(saved).Select(Function(l) If(l = "2 AFC", "4 AFC", l)))
                    Files.Enqueue(Path.Combine(AppRoot, "Input_data", "Ann", "Bad.in"))
                    form.LoadInDataButton.PerformClick()
                End Sub)
            Dim lines = File.ReadAllLines(saved)
            Assert.Equal(File.ReadAllLines(Example).Skip(7).Take(19).ToArray(), lines.Skip(7).Take(19).ToArray())
            Assert.Equal("Ann", lines(6))
            Assert.Equal(2, Messages.Count)
            Assert.Contains("protected", Messages(0))
            Assert.Equal("Your input file is wrong", Messages(1))
        End Sub

        ''' <summary>A file saved with a lower-case ear, which the ear box and the check accept, loads back.</summary>
        <Fact>
        Public Sub AFileSavedWithALowerCaseEarLoadsBack()
            Dim saved As String = Path.Combine(AppRoot, "Input_data", "Ann", "Ann.in")
            Run(Sub()
                    Dim form = Setup()
                    LoadExampleAs(form, "Ann")
                    form.EarTextBox.Text = "r"
                    form.SaveInDtataButton.PerformClick()
                    Assert.Equal("True", MainStartup.DataHasBeenSaved)
                    form.SubjectTextBox.Text = "Bob"
                    Files.Enqueue(saved)
                    form.LoadInDataButton.PerformClick()
                    Assert.Equal("Ann", form.SubjectTextBox.Text)
                    Assert.Equal("r", form.EarTextBox.Text)
                End Sub)
            Assert.Empty(Messages)
        End Sub

        ''' <summary>A level refused for the tone, or for the noise carrier, is not kept.</summary>
        <Fact>
        Public Sub ARefusedLevelIsNotKept()
            Run(Sub()
                    Dim form = Setup()
                    LoadExampleAs(form, "Ann")
                    Enter(form.SignalLevelTextBox, "120")
                    Assert.Equal(65.0, Main().SignalLevel)
                    form.SignalTypeTextBox.Text = "N"
                    Enter(form.SignalLevelTextBox, "95")
                    Assert.Equal(65.0, Main().SignalLevel)
                End Sub)
            Assert.Equal(2, Messages.Count)
        End Sub

        ''' <summary>A file with its noise carrier in lower case, which the loader accepts, keeps the noise range.</summary>
        <Fact>
        Public Sub ALowerCaseNoiseCarrierKeepsTheNoiseRange()
            Dim lower As String = Path.Combine(AppRoot, "Input_data", "Example", "Lower.in")
            Run(Sub()
                    Dim form = Setup()
                    Dim lines = File.ReadAllLines(Example)
                    lines(18) = "1000"
                    lines(19) = "200"
                    lines(23) = "n"
                    File.WriteAllLines(lower, lines)
                    Files.Enqueue(lower)
                    form.LoadInDataButton.PerformClick()
                    Enter(form.SignalLevelTextBox, "95")
                    Assert.Equal(65.0, Main().SignalLevel)
                End Sub)
            Assert.Single(Messages)
        End Sub

        ''' <summary>A lower-case ear, which the ear box and the check accept, comes back from the flankers window.</summary>
        <Fact>
        Public Sub ALowerCaseEarComesBackFromTheFlankers()
            Run(Sub()
                    Dim form = Setup()
                    LoadExampleAs(form, "Ann")
                    form.EarTextBox.Text = "r"
                    form.FlankersButton.PerformClick()
                    Dim flankers = Global.MDI.My.MyProject.Forms.NewFlankers
                    Files.Enqueue(ExampleFlankers)
                    flankers.LoadFlankersButton.PerformClick()
                    flankers.GoBackButton.PerformClick()
                    Assert.True(form.Visible)
                    Assert.Equal("r", form.EarTextBox.Text)
                End Sub)
            Assert.Empty(Messages)
        End Sub

        <Fact>
        Public Sub FlankersAreLoadedCheckedAndSaved()
            Run(Sub()
                    Dim form = Setup()
                    LoadExampleAs(form, "Ann")
                    form.FlankersButton.PerformClick()
                    Dim flankers = Global.MDI.My.MyProject.Forms.NewFlankers
                    Assert.True(flankers.Visible)
                    Assert.False(form.Visible)
                    Files.Enqueue(ExampleFlankers)
                    flankers.LoadFlankersButton.PerformClick()
                    Assert.Equal("N", NewFlankers.FlankerType(1))
                    Assert.Equal(300.0, NewFlankers.FlankerFrequency(1))
                    flankers.GoBackButton.PerformClick()
                    Assert.True(MainStartup.GoBackFromFlankers)
                    Assert.True(form.Visible)
                End Sub)
            Dim fla = File.ReadAllLines(Path.Combine(AppRoot, "Input_data", "Ann", "Ann_FLANKERS.fla"))
            Assert.Equal({"N", "300", "100", "66", "MM", "6", "0.1", "0", "0"}, fla.Skip(2).Take(9).ToArray())
            Assert.Empty(Messages)
        End Sub

        ''' <summary>A flanker file with a character above code 127 (a degree sign in its heading) loads as any other.</summary>
        <Fact>
        Public Sub FlankersLoadFromAFileWithADegreeSign()
            Dim degrees As String = Path.Combine(AppRoot, "Input_data", "Ann", "Degrees.fla")
            Run(Sub()
                    Dim form = Setup()
                    LoadExampleAs(form, "Ann")
                    form.FlankersButton.PerformClick()
                    Dim lines = File.ReadAllLines(ExampleFlankers)
                    lines(0) &= " at 20 °C"
                    File.WriteAllLines(degrees, lines)
                    Files.Enqueue(degrees)
                    Global.MDI.My.MyProject.Forms.NewFlankers.LoadFlankersButton.PerformClick()
                    Assert.Equal("N", NewFlankers.FlankerType(1))
                    Assert.Equal(300.0, NewFlankers.FlankerFrequency(1))
                End Sub)
            Assert.Empty(Messages)
        End Sub

        ''' <summary>An input file with a character above code 127 (a degree sign in its heading) loads as any other.</summary>
        <Fact>
        Public Sub InputDataLoadFromAFileWithADegreeSign()
            Dim degrees As String = Path.Combine(AppRoot, "Input_data", "Example", "Degrees.in")
            Run(Sub()
                    Dim form = Setup()
                    Dim lines = File.ReadAllLines(Example)
                    lines(0) &= " at 20 °C"
                    File.WriteAllLines(degrees, lines)
                    Files.Enqueue(degrees)
                    form.LoadInDataButton.PerformClick()
                    Assert.Equal("Example", form.SubjectTextBox.Text)
                    Assert.Equal("900", form.SignalDurationTextBox.Text)
                End Sub)
            Assert.Empty(Messages)
        End Sub

        ''' <summary>A file cut short (its carrier type and the rows after it missing) is reported as wrong.</summary>
        <Fact>
        Public Sub AShortFileIsReportedWrong()
            Dim cut As String = Path.Combine(AppRoot, "Input_data", "Example", "Cut.in")
            Run(Sub()
                    Dim form = Setup()
                    File.WriteAllLines(cut, File.ReadAllLines(Example).Take(12))
                    Files.Enqueue(cut)
                    form.LoadInDataButton.PerformClick()
                    Assert.True(form.Visible)
                    Assert.Equal("", form.SubjectTextBox.Text)
                End Sub)
            Assert.Equal({"Your input file is wrong"}, Messages.ToArray())
        End Sub

        ''' <summary>Cancelling the load dialog leaves the form as it was, its empty boxes among it.</summary>
        <Fact>
        Public Sub CancelledLoadLeavesTheFormAsItWas()
            Run(Sub()
                    Dim form = Setup()
                    Dim cancel As New System.Windows.Forms.Timer With {.Interval = 100}
                    AddHandler cancel.Tick, Sub() Application.OpenForms.OfType(Of Form)().Where(Function(f) f.Modal AndAlso f.CancelButton IsNot Nothing).ToList().ForEach(Sub(f) f.CancelButton.PerformClick())
                    cancel.Start()
                    form.LoadInDataButton.PerformClick()
                    cancel.Stop()
                    Assert.Equal("", form.SignalFrequencyTextBox.Text & form.SignalDurationTextBox.Text)
                    Assert.Equal(AppRoot, Directory.GetCurrentDirectory())
                End Sub)
            Assert.Empty(Messages)
        End Sub

        <Fact>
        Public Sub A2AFCAMRunWithAFlankerSavesTheResultAndShowsIt()
            Run(Sub()
                    Dim form = Setup()
                    LoadExampleAs(form, "Ann")
                    form.FlankersButton.PerformClick()
                    Dim flankers = Global.MDI.My.MyProject.Forms.NewFlankers
                    Files.Enqueue(ExampleFlankers)
                    flankers.LoadFlankersButton.PerformClick()
                    flankers.GoBackButton.PerformClick()
                    form.StartButton.PerformClick()
                    Assert.False(form.Enabled)
                    Dim box = Application.OpenForms.OfType(Of ResponseBox)().Single()
                    Dim result = Answer({box.ResponseButton1, box.ResponseButton2}, Function() MainStartup.AMDepthCurrent > 0.3)
                    Assert.InRange(MainStartup.Res(1), 0.15, 0.6)
                    Assert.Equal(Math.Round(MainStartup.Res(1) * 100, 2).ToString(), result.TextBox1.Text)
                    Assert.Equal(Math.Round(MainStartup.Res(3) * 100, 2).ToString(), result.SDEquivalentTextBox.Text)
                    result.Button1.PerformClick()
                    Assert.True(form.Enabled)
                    Assert.True(form.Visible)
                End Sub)
            Dim lines = File.ReadAllLines(Directory.GetFiles(Path.Combine(AppRoot, "OUT_data", "Ann"), "*.out").Single())
            Dim table = lines.SkipWhile(Function(l) Not l.StartsWith("Flanker Type")).Take(9).ToArray()
            Assert.Equal("N", table(0).Substring(31).Trim())
            Assert.StartsWith("Flanker Modulation Type", table(4))
            Assert.Equal("MM", table(4).Substring(31).Trim())
            Assert.StartsWith("Flanker Modulation Rate (Hz)", table(5))
            Assert.Equal("6", table(5).Substring(31).Trim())
            Assert.StartsWith("Flanker FM Deviation (Hz)", table(7))
            Assert.StartsWith("AM-FM Phase Shift (degs)", table(8))
        End Sub

        ''' <summary>Envelope depth of one interval of the left channel of #.wav: the spread of 25 ms RMS values over their
        ''' mean, away from the ramps.</summary>
        Private Shared Function EnvelopeDepth(samples As Short(), first As Integer, count As Integer) As Double
            Dim rms As New List(Of Double)
            For start = first + 2400 To first + count - 3600 Step 1200
                rms.Add(Math.Sqrt(Enumerable.Range(start, 1200).Average(Function(i) CDbl(samples(i)) * samples(i))))
            Next
            Dim mean = rms.Average()
            Return Math.Sqrt(rms.Average(Function(r) (r - mean) * (r - mean))) / mean
        End Function

        <Fact>
        Public Sub NoiseCarrierIsModulatedInTheScoredInterval()
            Dim seen As New HashSet(Of Integer)
            Run(Sub()
                    Dim form = Setup()
                    LoadExampleAs(form, "Ann")
                    form.SignalTypeTextBox.Text = "N"
                    Enter(form.NBBandwidthTextBox, "400")
                    Enter(form.NumberOfFlankersTextBox, "0")
                    form.StartButton.PerformClick()
                    Dim box = Application.OpenForms.OfType(Of ResponseBox)().Single()
                    Do While seen.Count < 2 AndAlso Main().TrialNumber < 12
                        Assert.True(WaitFor(Function() box.ResponseButton1.Enabled))
                        Dim wav = File.ReadAllBytes(Path.Combine(AppRoot, "#.wav"))
                        Dim left = Enumerable.Range(0, (wav.Length - 44) \ 4).Select(Function(i) BitConverter.ToInt16(wav, 44 + 4 * i)).ToArray()
                        Dim interval = CInt((MainStartup.SignalDuration + MainStartup.isi) * MainStartup.SamplingRate)
                        Dim one = EnvelopeDepth(left, 0, CInt(MainStartup.SignalDuration * MainStartup.SamplingRate))
                        Dim two = EnvelopeDepth(left, interval, CInt(MainStartup.SignalDuration * MainStartup.SamplingRate))
                        If Main().SignalInterval = 1 Then Assert.True(one > two, one & " " & two) Else Assert.True(two > one, one & " " & two)
                        seen.Add(Main().SignalInterval)
                        If Main().SignalInterval = 1 Then box.ResponseButton2.PerformClick() Else box.ResponseButton1.PerformClick()
                    Loop
                End Sub)
            Assert.Equal(2, seen.Count)
        End Sub

        <Fact>
        Public Sub A3AFCFMRunByKeypadSavesTheResult()
            Run(Sub()
                    Dim form = Setup()
                    LoadExampleAs(form, "Bob")
                    form.ExperimentTypeComboBox.SelectedIndex = 1
                    Enter(form.InitialDeviationTextBox, "20")
                    Enter(form.NumberOfFlankersTextBox, "0")
                    form.MethodComboBox.SelectedIndex = 1
                    form.StartButton.PerformClick()
                    Dim box = Application.OpenForms.OfType(Of ResponseBox_3AFC)().Single()
                    box.KeyboardButton.PerformClick()
                    Dim result As FinalRes = Nothing
                    Assert.True(WaitFor(Function()
                                            result = Application.OpenForms.OfType(Of FinalRes)().FirstOrDefault()
                                            If result IsNot Nothing Then Return True
                                            If box.ResponseButton3.Enabled Then
                                                Dim right = Main().SignalInterval
                                                Dim key = If(MainStartup.Deviation > 5, right, right Mod 3 + 1)
                                                Raise(box.KeyboardButton, "KeyDown", New KeyEventArgs(Keys.NumPad1 + key - 1))
                                            End If
                                            Return False
                                        End Function, 300))
                    Assert.Equal("The FM detection threshold (geometric mean) = ", result.Label1.Text)
                    Assert.InRange(MainStartup.Res(1), 2.5, 10.0)
                End Sub)
            Assert.Single(Directory.GetFiles(Path.Combine(AppRoot, "OUT_data", "Bob"), "*.out"))
        End Sub

        <Fact>
        Public Sub TonalFlankerKeepsOnlyItsOwnModulation()
            Run(Sub()
                    Setup()
                    MainStartup.NumberOfFlankers = 1
                    MainStartup.SignalDuration = 0.1
                    NewFlankers.FlankerType = {"", "T"}
                    NewFlankers.FlankerModulationType = {"", "AM"}
                    NewFlankers.FlankerFrequency = {0, 2000}
                    NewFlankers.FlankerLevel = {0, 60}
                    NewFlankers.FlankerRate = {0, 8}
                    NewFlankers.FlankerAMDepth = {0, 0.5}
                    NewFlankers.FlankerFMDeviation = {0, 50}
                    NewFlankers.FlankerAM_FMDeviationShift = {0, 0}
                    Call New SignalGeneration().GenerateFlankers()
                    Assert.Equal(0.0, NewFlankers.FlankerFMDeviation(1))
                    Assert.Equal(0.5, NewFlankers.FlankerAMDepth(1))
                End Sub)
        End Sub

        <Fact>
        Public Sub QuitBackShowsMainStartupWhoseLabelReopensTheSetup()
            Run(Sub()
                    Dim form = Setup()
                    form.QuitBackButton.PerformClick()
                    Assert.True(Main().Visible)
                    Main().AboutToolStripMenuItem.PerformClick()
                    Assert.Equal("By Jane Smith", Global.MDI.My.MyProject.Forms.AboutBox1.LabelCopyright.Text)
                    Raise(Main().ModulationTrialLabel, "Click")
                    Dim again = Global.MDI.My.MyProject.Forms.ModulationTrial
                    Assert.True(again.Visible)
                    Assert.Equal(AppRoot, MainStartup.ApplicationRootDirectory)
                    Assert.False(Directory.Exists(Path.Combine(AppRoot, "MDI")))
                End Sub)
        End Sub

    End Class

End Namespace
