Imports System.IO
Imports Modulation_Detection

Namespace ModulationDetectionTests

    ''' <summary>The modulation detection program as 014 starts it: ModulationTrial, its default instance, run by the user.</summary>
    Public Class ModulationDetectionTests

        Private Shared ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "ModulationDetectionTests")
        Private Shared ReadOnly Root As String = Path.Combine(Folder, "Modulation_Detection")

        ''' <summary>The hidden data holder's default instance on the test's UI thread.</summary>
        Private Shared ReadOnly Property Main As MainStartup
            Get
                Return Global.Modulation_Detection.My.MyProject.Forms.MainStartup
            End Get
        End Property

        ''' <summary>Starts ModulationTrial in an empty folder holding the calibration (100 dB at full scale) and
        ''' numlock.exe, with the part's own flag instead of the launcher process.</summary>
        Private Shared Function OpenTrial() As ModulationTrial
            If Directory.Exists(Folder) Then Directory.Delete(Folder, True)
            UI.WriteCalibration(Folder, 1, 0.01, 60)
            File.Copy(Path.Combine(UI.Suite, "numlock.exe"), Path.Combine(Folder, "numlock.exe"))
            Environment.SetEnvironmentVariable("PSYCHOACOUSTICS", Folder)
            Environment.SetEnvironmentVariable("DSOUND_SPEED", "100")
            Directory.SetCurrentDirectory(Folder)
            ModulationTrial.olek = True
            ' The launcher's command line, "on", instead of the test runner's (MainStartup's Load reads it).
            GetType(Microsoft.VisualBasic.ApplicationServices.ConsoleApplicationBase).GetProperty("InternalCommandLine", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) _
                .SetValue(Global.Modulation_Detection.My.MyProject.Application, New ObjectModel.ReadOnlyCollection(Of String)({"on"}))
            ' Trial_Load ran POCZ (UI.Run starts again when Load's process scan met a process that ended meanwhile).
            MainStartup.ApplicationRootDirectory = ""
            Dim form = Global.Modulation_Detection.My.MyProject.Forms.ModulationTrial
            form.Show()
            Assert.Equal(Root, MainStartup.ApplicationRootDirectory)
            Return form
        End Function

        Private Shared Sub EnterAM(form As ModulationTrial, subject As String)
            form.SubjectTextBox.Text = subject
            form.EarTextBox.Text = "L"
            UI.Enter(form.SignalFrequencyTextBox, "1000")
            UI.Enter(form.SignalLevelTextBox, "60")
            UI.Enter(form.AMModulationRateTextBox, "8")
            UI.Enter(form.AMDepthTextBox, "0.5")
            UI.Enter(form.SignalDurationTextBox, "300")
            UI.Enter(form.ISITextBox, "200")
            UI.Enter(form.RiseDecayTimesTextBox, "10")
            UI.Enter(form.SignalLevelRovingextBox, "0")
            form.MethodComboBox.SelectedIndex = 0
            form.DecisionComboBox.SelectedIndex = 0
            form.NoOfTPointsComboBox.SelectedIndex = 0
        End Sub

        ''' <summary>Answers the open response box (2 or 3 AFC) right, right, wrong, ... until FinalRes opens.</summary>
        Private Shared Function Answer() As FinalRes
            Dim n As Integer = 0
            Do
                Assert.True(UI.WaitFor(Function() Application.OpenForms.OfType(Of FinalRes)().Any() OrElse
                                           Application.OpenForms.OfType(Of Form)().Any(Function(f) (TypeOf f Is ResponseBox OrElse TypeOf f Is ResponseBox_3AFC) AndAlso f.Visible AndAlso
                                                                                            f.Controls.OfType(Of Button)().First(Function(b) b.Name = "ResponseButton1").Enabled)))
                Dim res = Application.OpenForms.OfType(Of FinalRes)().FirstOrDefault()
                If res IsNot Nothing Then Return res
                Dim box = Application.OpenForms.OfType(Of Form)().First(Function(f) (TypeOf f Is ResponseBox OrElse TypeOf f Is ResponseBox_3AFC) AndAlso f.Visible)
                n += 1
                Dim interval As Integer = If(n Mod 3 = 0, Main.SignalInterval Mod 2 + 1, Main.SignalInterval)
                box.Controls.OfType(Of Button)().First(Function(b) b.Name = "ResponseButton" & interval).PerformClick()
                Assert.True(n < 200)
            Loop
        End Function

        <Fact>
        Public Sub ParametersFillMainStartupRovingAboveTenIsRefusedAndTypeSetsLayout()
            UI.Run(Sub()
                       Dim form = OpenTrial()
                       EnterAM(form, "NN")
                       Assert.Equal(1000, MainStartup.SignalFrequency)
                       Assert.Equal(0.5, MainStartup.AMModulationDepth)
                       UI.Enter(form.SignalLevelRovingextBox, "15")
                       Assert.Equal("", form.SignalLevelRovingextBox.Text)
                       form.ExperimentTypeComboBox.SelectedIndex = 2
                       Assert.Equal("FM_DL", Main.ExperimentType)
                       Assert.True(form.BF_FM_GroupBox.Visible)
                       Assert.False(form.AMDepthTextBox.Visible)
                   End Sub)
            Assert.Equal({"Number >=0 and <10 expected!"}, UI.Messages)
        End Sub

        ''' <summary>A level refused for the sine carrier, or for the noise band, is not kept.</summary>
        <Fact>
        Public Sub RefusedLevelIsNotKept()
            UI.Run(Sub()
                       Dim form = OpenTrial()
                       EnterAM(form, "NN")
                       UI.Enter(form.SignalLevelTextBox, "120")
                       Assert.Equal(60.0, Main.SignalLevel)
                       form.ExperimentTypeComboBox.SelectedIndex = 3
                       UI.Enter(form.SignalLevelTextBox, "95")
                       Assert.Equal(60.0, Main.SignalLevel)
                   End Sub)
            Assert.Equal(2, UI.Messages.Count)
        End Sub

        <Fact>
        Public Sub SaveWritesInputFileWithTypedDurationAndRefusesExample()
            UI.Run(Sub()
                       Dim form = OpenTrial()
                       EnterAM(form, "NNsave")
                       ' Typed without leaving the box: validation takes the text.
                       form.SignalDurationTextBox.Text = "400"
                       form.SaveInDtataButton.PerformClick()
                       Assert.True(MainStartup.DataHasBeenSaved)
                       form.SubjectTextBox.Text = "AMExample"
                       form.SaveInDtataButton.PerformClick()
                       Assert.False(MainStartup.DataHasBeenSaved)
                   End Sub)
            Dim lines = File.ReadAllLines(Path.Combine(Root, "Input_data", "NNsave", "NNsave.in"))
            Assert.Equal("AM", lines(1))
            Assert.Equal("400", lines(9))
            Assert.False(File.Exists(Path.Combine(Root, "Input_data", "AMExample", "AMExample.in")))
            Assert.Single(UI.Messages)
        End Sub

        <Fact>
        Public Sub LoadFillsTheFormAndRefusesBadFile()
            Dim good = Path.Combine(Root, "Input_data", "NNload", "NNload.in")
            Dim bad = Path.Combine(Folder, "bad.in")
            UI.Run(Sub()
                       Dim form = OpenTrial()
                       EnterAM(form, "NNload")
                       form.SaveInDtataButton.PerformClick()
                       File.WriteAllLines(bad, {"x", "AM", "48000", "NNbad", "Q", "1000"})
                       UI.Enter(form.SignalFrequencyTextBox, "2000")
                       form.LoadInDataButton.PerformClick()
                       Assert.Equal("1000", form.SignalFrequencyTextBox.Text)
                       Assert.Equal("NNload", form.SubjectTextBox.Text)
                       form.LoadInDataButton.PerformClick()
                       Assert.Equal("", form.SignalFrequencyTextBox.Text)
                   End Sub, files:={good, bad})
            Assert.Equal({"Your input file is wrong"}, UI.Messages)
        End Sub

        ''' <summary>A file whose signal frequency was edited to text is reported as wrong.</summary>
        <Fact>
        Public Sub FileWithTextForANumberIsReportedWrong()
            Dim saved = Path.Combine(Root, "Input_data", "NNtext", "NNtext.in")
            UI.Run(Sub()
                       Dim form = OpenTrial()
                       EnterAM(form, "NNtext")
                       form.SaveInDtataButton.PerformClick()
                       Dim lines = File.ReadAllLines(saved)
                       lines(5) = "1 kHz"
                       File.WriteAllLines(saved, lines)
                       form.LoadInDataButton.PerformClick()
                       Assert.True(form.Visible)
                       Assert.Equal("", form.SignalFrequencyTextBox.Text)
                   End Sub, files:={saved})
            Assert.Equal({"Your input file is wrong"}, UI.Messages)
        End Sub

        ''' <summary>Cancelling the load dialog after a level was typed leaves the other boxes empty.</summary>
        <Fact>
        Public Sub CancelledLoadLeavesTheFormAsItWas()
            UI.Run(Sub()
                       Dim form = OpenTrial()
                       UI.Enter(form.SignalLevelTextBox, "60")
                       Dim cancel As New System.Windows.Forms.Timer With {.Interval = 100}
                       AddHandler cancel.Tick, Sub() Application.OpenForms.OfType(Of Form)().Where(Function(f) f.Modal AndAlso f.CancelButton IsNot Nothing).ToList().ForEach(Sub(f) f.CancelButton.PerformClick())
                       cancel.Start()
                       form.LoadInDataButton.PerformClick()
                       cancel.Stop()
                       Assert.Equal("60", form.SignalLevelTextBox.Text)
                       Assert.Equal("", form.SignalFrequencyTextBox.Text & form.SignalDurationTextBox.Text)
                   End Sub)
            Assert.Empty(UI.Messages)
        End Sub

        ''' <summary>An FM difference-limen file saved with a lower-case ear loads back with the phase shift it holds.</summary>
        <Fact>
        Public Sub FmDifferenceLimenFileWithLowerCaseEarLoadsBackItsPhaseShift()
            Dim saved = Path.Combine(Root, "Input_data", "NNphase", "NNphase.in")
            UI.Run(Sub()
                       Dim form = OpenTrial()
                       EnterAM(form, "NNphase")
                       form.EarTextBox.Text = "l"
                       form.ExperimentTypeComboBox.SelectedIndex = 2
                       UI.Enter(form.ModulationRateTextBox, "4")
                       UI.Enter(form.InitialDeviationTextBox, "40")
                       UI.Enter(form.BaseFrequencyDeviationTextBox, "10")
                       MainStartup.AMFMPhaseShift = 90
                       form.SaveInDtataButton.PerformClick()
                       Assert.True(MainStartup.DataHasBeenSaved)
                       MainStartup.AMFMPhaseShift = 0
                       form.LoadInDataButton.PerformClick()
                       Assert.Equal("NNphase", form.SubjectTextBox.Text)
                       Assert.Equal(90.0, MainStartup.AMFMPhaseShift)
                   End Sub, files:={saved})
            Assert.Equal("l", File.ReadAllLines(saved)(4))
            Assert.Empty(UI.Messages)
        End Sub

        <Fact>
        Public Sub Run2AFCAmWritesResultsShowsThemInPercentAndCloseReturns()
            UI.Run(Sub()
                       Dim form = OpenTrial()
                       EnterAM(form, "NNrun")
                       form.StartButton.PerformClick()
                       Dim res = Answer()
                       Assert.Equal(Math.Round(MainStartup.Res(3) * 100, 2).ToString(), res.SDEquivalentTextBox.Text)
                       Assert.Equal(Math.Round(MainStartup.Res(1) * 100, 2).ToString(), res.TextBox1.Text)
                       res.Button1.PerformClick()
                       Assert.True(form.Visible AndAlso form.Enabled)
                   End Sub)
            Dim out = File.ReadAllLines(Directory.GetFiles(Path.Combine(Root, "OUT_data", "NNrun"), "NNrun_*_1.out").Single())
            Assert.StartsWith("Modulation Detection software", out(0))
            Assert.Contains("Stimulus duration ................... = 300 ms", out)
        End Sub

        ''' <summary>A run with the ear typed in lower case, which the ear box and validation accept, opens its
        ''' response box, writes its results and returns to the set-up form.</summary>
        <Fact>
        Public Sub RunWithLowerCaseEarWritesResultsAndCloseReturns()
            UI.Run(Sub()
                       Dim form = OpenTrial()
                       EnterAM(form, "NNear")
                       form.EarTextBox.Text = "l"
                       form.StartButton.PerformClick()
                       Answer().Button1.PerformClick()
                       Assert.True(form.Visible AndAlso form.Enabled)
                   End Sub)
            Assert.Single(Directory.GetFiles(Path.Combine(Root, "OUT_data", "NNear"), "NNear_*_1.out"))
        End Sub

        ''' <summary>The noise-band carrier's centre-frequency and bandwidth boxes are not covered by the Method box, and
        ''' a run plays the band typed into them.</summary>
        <Fact>
        Public Sub NoiseBandRunUsesTheTypedBand()
            UI.Run(Sub()
                       Dim form = OpenTrial()
                       EnterAM(form, "NNnb")
                       form.ExperimentTypeComboBox.SelectedIndex = 3
                       For Each box In {form.NBCentreFrequencyTextBox, form.NBBandwidthTextBox}
                           Dim centre = New Drawing.Point(form.NBGroupBox.Left + box.Left + box.Width \ 2, form.NBGroupBox.Top + box.Top + box.Height \ 2)
                           Assert.Same(form.NBGroupBox, form.SignalGroupBox.GetChildAtPoint(centre))
                       Next
                       UI.Enter(form.NBCentreFrequencyTextBox, "2000")
                       UI.Enter(form.NBBandwidthTextBox, "400")
                       form.StartButton.PerformClick()
                       Answer()
                   End Sub)
            Dim out = File.ReadAllLines(Directory.GetFiles(Path.Combine(Root, "OUT_data", "NNnb"), "NNnb_*_1.out").Single())
            Assert.Contains("Centre Frequency of the band ........ = 2000 Hz", out)
            Assert.Contains("Bandwidth  .......................... = 400 Hz", out)
        End Sub

        <Fact>
        Public Sub Run3AFCFmDifferenceLimenTracksTheDifference()
            UI.Run(Sub()
                       Dim form = OpenTrial()
                       EnterAM(form, "NNdl")
                       form.ExperimentTypeComboBox.SelectedIndex = 2
                       UI.Enter(form.ModulationRateTextBox, "4")
                       UI.Enter(form.InitialDeviationTextBox, "40")
                       UI.Enter(form.BaseFrequencyDeviationTextBox, "10")
                       form.MethodComboBox.SelectedIndex = 1
                       form.StartButton.PerformClick()
                       Answer()
                       Assert.True(MainStartup.Turnpoints.Skip(1).All(Function(t) t > 0))
                       Assert.InRange(MainStartup.Res(1), 0.1, 100)
                   End Sub)
            Dim out = File.ReadAllLines(Directory.GetFiles(Path.Combine(Root, "OUT_data", "NNdl"), "NNdl_*_1.out").Single())
            Assert.StartsWith("Difference limens for frequency modulation", out(0))
            Assert.Contains("Stimulus duration ................... = 300 ms", out)
        End Sub

        <Fact>
        Public Sub FmDifferenceLimenPlaysBasePlusDifferenceAgainstBase()
            UI.Run(Sub()
                       OpenTrial()
                       MainStartup.Method = "2 AFC"
                       Main.ExperimentType = "FM_DL"
                       Main.Ear = "L"
                       MainStartup.SignalFrequency = 1000
                       MainStartup.SignalDuration = 0.1
                       MainStartup.isi = 0.05
                       MainStartup.RiseDecayTime = 10
                       MainStartup.SignalLevelRoving = 0
                       MainStartup.AMDepthCurrent = 0
                       Main.FMModulationRate = 4
                       Dim Make = Function(base As Double, difference As Double)
                                      MainStartup.BaseFrequencyDeviation = base
                                      MainStartup.DifferenceDeviation = difference
                                      Return New SignalGeneration().MakeSignal(1)
                                  End Function
                       Dim reference = Make(10, 20)
                       Dim otherDifference = Make(10, 60)
                       Dim otherBase = Make(30, 0)
                       Dim split = CInt(0.15 * MainStartup.SamplingRate)
                       ' Interval 1 (the target) follows base + difference, interval 2 the base alone.
                       Assert.NotEqual(reference(split \ 2), otherDifference(split \ 2))
                       Assert.Equal(reference(split + 2400), otherDifference(split + 2400))
                       Assert.Equal(reference(split \ 2), otherBase(split \ 2), 12)
                       Assert.NotEqual(reference(split + 2400), otherBase(split + 2400))
                   End Sub)
        End Sub

        <Fact>
        Public Sub BackShowsMainStartupWithItsAbout()
            UI.Run(Sub()
                       Dim form = OpenTrial()
                       form.QuitBackButton.PerformClick()
                       Assert.True(Main.Visible)
                       Assert.False(form.Visible)
                       UI.ClickMenuItem(Main.AboutToolStripMenuItem)
                       Assert.Contains("ver.", Global.Modulation_Detection.My.MyProject.Forms.AboutBox1.LabelVersion.Text)
                       UI.ClickMenuItem(Main.QUITToolStripMenuItem)
                       Assert.True(UI.WaitFor(Function() Application.OpenForms.Count = 0, 10))
                   End Sub)
        End Sub

    End Class

End Namespace
