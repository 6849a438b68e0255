Imports System.IO
Imports AM_Depth_Discrimination

Namespace AMDepthDiscriminationTests

    ''' <summary>Drives 001's setup form as the program joins it: the default instance (the start form), its
    ''' boxes and buttons, the response box and the results window, with a calibrated temporary
    ''' PSYCHOACOUSTICS folder.</summary>
    Public Class AMDepthDiscriminationTests

        Private Shared ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "amdd_tests")
        Private Shared ReadOnly AppRoot As String = Path.Combine(Root, "AMDepthDiscrimination")

        ''' <summary>A fresh launcher folder (TempDirectory) with the files Settings and Calibration leave:
        ''' 1 V gives 100 dB SPL, so MaxLevelForSine is 100 dB.</summary>
        Private Shared Function Setup() As AMDepthDiscriminationTrial
            If Directory.Exists(Root) Then Directory.Delete(Root, True)
            WriteCalibration(Root, 1.0, 1.0, 100)
            File.Copy(Path.Combine(Suite, "numlock.exe"), Path.Combine(Root, "numlock.exe"))
            Environment.SetEnvironmentVariable("PSYCHOACOUSTICS", Root)
            Environment.SetEnvironmentVariable("DSOUND_SPEED", "50")
            Directory.SetCurrentDirectory(Root)
            MainStartup.ApplicationRootDirectory = Nothing
            AMDepthDiscriminationTrial.olek = True
            Dim form = Global.AM_Depth_Discrimination.My.MyProject.Forms.AMDepthDiscriminationTrial
            form.Show()
            Return form
        End Function

        Private Shared Function Main() As MainStartup
            Return Global.AM_Depth_Discrimination.My.MyProject.Forms.MainStartup
        End Function

        ''' <summary>Fills every box; asShown leaves the carrier type and the spacing as the form shows them.</summary>
        Private Shared Sub Fill(form As AMDepthDiscriminationTrial, subject As String, Optional asShown As Boolean = False)
            form.SubjectTextBox.Text = subject
            form.EarTextBox.Text = "L"
            If Not asShown Then Enter(form.ExperimentTypeTextBox, "SIN")
            Enter(form.SignalFrequencyTextBox, "1000")
            Enter(form.SignalLevelTextBox, "70")
            Enter(form.AMModulationRateTextBox, "10")
            Enter(form.AMSteadyStateDurationTextBox, "20")
            Enter(form.BaseLineAMDepthTextBox, "0.1")
            Enter(form.MaxAMDepthTextBox, "0.6")
            If Not asShown Then form.AMSpacingTypeComboBox.SelectedIndex = 0
            Enter(form.SignalDurationTextBox, "300")
            Enter(form.RiseFallTextBox, "20")
            Enter(form.ISITextBox, "200")
            Enter(form.RLRTextBox, "0")
        End Sub

        <Fact>
        Public Sub EnteredValuesAreCheckedAndGiveTheFiveDepths()
            Run(Sub()
                    Dim form = Setup()
                    Assert.Equal(AppRoot, MainStartup.ApplicationRootDirectory)
                    Assert.Equal("WINDOWS 10", MainStartup.OSName)
                    Fill(form, "Ann")
                    Assert.Equal("SIN", Main().ExperimentType)
                    Assert.Equal("0.2;  0.3;  0.4;  0.5;  0.6;  ", form.RemainingAMDepthsTextBox.Text)
                    Assert.Equal(30.0, MainStartup.TransitionDuration)
                    Assert.Equal(20.0, MainStartup.RiseFallTime)
                    Enter(form.SignalFrequencyTextBox, "10")
                    Assert.Equal(1000.0, MainStartup.SignalFrequency)
                    Enter(form.SignalLevelTextBox, "120")
                    Assert.Equal("", form.SignalLevelTextBox.Text)
                    Enter(form.MaxAMDepthTextBox, "0.05")
                    Assert.Equal("", form.BaseLineAMDepthTextBox.Text & form.MaxAMDepthTextBox.Text)
                End Sub)
            Assert.Equal(3, Messages.Count)
            Assert.StartsWith("Number (>=20", Messages(0))
            Assert.StartsWith("Number from a range of (10 : 100)", Messages(1))
            Assert.StartsWith("Base-line AM depth must be smaller", Messages(2))
        End Sub

        ''' <summary>A new AM rate gives the transition time that goes with the steady-state time, and a rate whose half period
        ''' the steady-state time no longer fits leaves a set-up that validation refuses.</summary>
        <Fact>
        Public Sub TransitionFollowsTheRate()
            Run(Sub()
                    Dim form = Setup()
                    Fill(form, "Ann")
                    Enter(form.AMModulationRateTextBox, "20")
                    Assert.Equal(5.0, MainStartup.TransitionDuration)
                    Assert.Equal("5", form.TransitionDurationTextBox.Text)
                    Assert.True(form.InputDataValidation())
                    Enter(form.AMModulationRateTextBox, "40")
                    Assert.Equal("", form.AMSteadyStateDurationTextBox.Text)
                    Assert.False(form.InputDataValidation())
                End Sub)
        End Sub

        ''' <summary>A level above the tone's (100 dB) or the noise band's (88 dB) limit is refused and the
        ''' level entered before it kept.</summary>
        <Fact>
        Public Sub RefusedLevelKeepsTheLevelBefore()
            Run(Sub()
                    Dim form = Setup()
                    Enter(form.ExperimentTypeTextBox, "SIN")
                    Enter(form.SignalLevelTextBox, "70")
                    Enter(form.SignalLevelTextBox, "120")
                    Assert.Equal(70.0, Main().SignalLevel)
                    Enter(form.ExperimentTypeTextBox, "NB")
                    Enter(form.SignalLevelTextBox, "95")
                    Assert.Equal(70.0, Main().SignalLevel)
                End Sub)
            Assert.Equal(2, Messages.Count)
        End Sub

        <Fact>
        Public Sub SaveWritesTheInputFileAndLoadReadsItBack()
            Dim saved As String = Path.Combine(AppRoot, "Input_Data", "Ann", "Ann.in")
            Run(Sub()
                    Dim form = Setup()
                    Fill(form, "Ann")
                    form.SaveInDtataButton.PerformClick()
                    Assert.True(Main().DataHasBeenSaved)
                    form.SubjectTextBox.Text = "AMDepthDiscriminationSIN"
                    form.SaveInDtataButton.PerformClick()
                    Assert.False(Main().DataHasBeenSaved)
                    Enter(form.AMModulationRateTextBox, "4")
                    form.LoadInDataButton.PerformClick()
                    Assert.Equal("Ann", form.SubjectTextBox.Text)
                    Assert.Equal(10.0, MainStartup.AMModulationRate)
                    Assert.Equal("300", form.SignalDurationTextBox.Text)
                    Assert.Equal("0.2;  0.3;  0.4;  0.5;  0.6;  ", form.RemainingAMDepthsTextBox.Text)
                    Dim wrong = File.ReadAllLines(saved)
                    wrong(1) = "FM"
                    File.WriteAllLines(saved, wrong)
                    form.LoadInDataButton.PerformClick()
                    Assert.Equal("", form.SubjectTextBox.Text)
                End Sub, files:={saved, saved})
            Dim lines = File.ReadAllLines(saved)
            Assert.Equal(28, lines.Length)
            Assert.Equal({"Ann", "L", "1000", "70", "10", "0.1", "0.6", "300", "200"}, lines.Skip(6).Take(9).ToArray())
            Assert.Equal(2, Messages.Count)
            Assert.Contains("protected", Messages(0))
            Assert.Equal("Your input file is wrong", Messages(1))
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
                    Assert.Equal("", form.SignalFrequencyTextBox.Text & form.RemainingAMDepthsTextBox.Text)
                End Sub)
            Assert.Empty(Messages)
        End Sub

        ''' <summary>A file with a letter above code 127 (in its heading) loads as any other.</summary>
        <Fact>
        Public Sub AFileWithAnAccentedLetterLoads()
            Dim saved As String = Path.Combine(AppRoot, "Input_Data", "Zoe", "Zoe.in")
            Run(Sub()
                    Dim form = Setup()
                    Fill(form, "Zoe")
                    form.SaveInDtataButton.PerformClick()
                    Dim lines = File.ReadAllLines(saved)
                    lines(0) &= " für Zoë"
                    File.WriteAllLines(saved, lines)
                    Enter(form.AMModulationRateTextBox, "4")
                    form.LoadInDataButton.PerformClick()
                    Assert.Equal(10.0, MainStartup.AMModulationRate)
                End Sub, files:={saved})
            Assert.Empty(Messages)
        End Sub

        ''' <summary>A file whose carrier frequency was edited to text is reported as wrong.</summary>
        <Fact>
        Public Sub AFileWithTextForANumberIsReportedWrong()
            Dim saved As String = Path.Combine(AppRoot, "Input_Data", "Ann", "Ann.in")
            Run(Sub()
                    Dim form = Setup()
                    Fill(form, "Ann")
                    form.SaveInDtataButton.PerformClick()
                    Dim lines = File.ReadAllLines(saved)
                    lines(8) = "1 kHz"
                    File.WriteAllLines(saved, lines)
                    form.LoadInDataButton.PerformClick()
                    Assert.Equal("", form.SubjectTextBox.Text)
                End Sub, files:={saved})
            Assert.Equal({"Your input file is wrong"}, Messages.ToArray())
        End Sub

        <Fact>
        Public Sub ShownCarrierAndSpacingAreSavedAndLoadBack()
            Run(Sub()
                    Dim form = Setup()
                    Fill(form, "Ann", asShown:=True)
                    form.SaveInDtataButton.PerformClick()
                    Assert.True(Main().DataHasBeenSaved)
                    Assert.Equal("0.2;  0.3;  0.4;  0.5;  0.6;  ", form.RemainingAMDepthsTextBox.Text)
                    form.LoadInDataButton.PerformClick()
                    Assert.Equal("Ann", form.SubjectTextBox.Text)
                End Sub, files:={Path.Combine(AppRoot, "Input_Data", "Ann", "Ann.in")})
            Assert.Empty(Messages)
        End Sub

        <Fact>
        Public Sub NoiseBandSetUpIsSavedWithoutACarrierFrequency()
            Dim saved As String = Path.Combine(AppRoot, "Input_Data", "Nina", "Nina.in")
            Run(Sub()
                    Dim form = Setup()
                    form.SubjectTextBox.Text = "Nina"
                    form.EarTextBox.Text = "L"
                    Enter(form.ExperimentTypeTextBox, "NB")
                    Assert.False(form.SignalFrequencyTextBox.Enabled)
                    Assert.Equal("", form.SignalFrequencyTextBox.Text)
                    Enter(form.NBCentreFrequencyTextBox, "2000")
                    Enter(form.NBBandwidthTextBox, "800")
                    Enter(form.SignalLevelTextBox, "65")
                    Enter(form.AMModulationRateTextBox, "10")
                    Enter(form.AMSteadyStateDurationTextBox, "20")
                    form.AMSpacingTypeComboBox.SelectedIndex = 1
                    Enter(form.BaseLineAMDepthTextBox, "0")
                    Enter(form.MaxAMDepthTextBox, "1")
                    Enter(form.SignalDurationTextBox, "300")
                    Enter(form.RiseFallTextBox, "20")
                    Enter(form.ISITextBox, "200")
                    Enter(form.RLRTextBox, "0")
                    form.SaveInDtataButton.PerformClick()
                    Assert.Equal("0.45;  0.63;  0.77;  0.89;  1;  ", form.RemainingAMDepthsTextBox.Text)
                End Sub)
            Assert.Empty(Messages)
            Dim lines = File.ReadAllLines(saved)
            Assert.Equal("NB", lines(1))
            Assert.Equal({"Nina", "L", "1", "65", "10", "0", "1", "300", "200"}, lines.Skip(6).Take(9).ToArray())
            Assert.Equal({"2000", "800"}, {lines(18), lines(19)})
            Assert.Equal("1", lines(27))
        End Sub

        ''' <summary>A lower-case ear, which the box and the validation take, survives the restoration that ends a session.</summary>
        <Fact>
        Public Sub RestorationAfterASessionKeepsALowerCaseEar()
            Run(Sub()
                    Dim form = Setup()
                    Fill(form, "Ann")
                    form.EarTextBox.Text = "l"
                    form.AMDepthDiscriminationDataRestoration()
                    Assert.Equal("l", form.EarTextBox.Text)
                End Sub)
            Assert.Empty(Messages)
        End Sub

        ''' <summary>At 11 Hz with a 25 ms steady state the trapezoid rounds to more samples than 1 / 11 s holds at 48 kHz;
        ''' the pair is still made.</summary>
        <Fact>
        Public Sub RateWhoseTrapezoidOutlastsItsPeriodStillMakesAPair()
            Run(Sub()
                    Dim form = Setup()
                    Fill(form, "Ann")
                    Enter(form.AMModulationRateTextBox, "11")
                    Enter(form.AMSteadyStateDurationTextBox, "25")
                    Enter(form.SignalDurationTextBox, "500")
                    Enter(form.ISITextBox, "500")
                    Assert.True(form.InputDataValidation())
                    Dim pair = New AM_DD_SignalGeneration().AM_DD_MakeSignal(1)
                    Assert.Equal(72001, pair.Length)
                End Sub)
            Assert.Empty(Messages)
        End Sub

        <Fact>
        Public Sub StartRunsThePsychometricFunctionAndShowsTheTable()
            Run(Sub()
                    Dim form = Setup()
                    Fill(form, "Ann")
                    form.OrderOfPresentationComboBox.SelectedIndex = 2
                    form.StartButton.PerformClick()
                    Assert.False(form.Enabled)
                    Dim box = Application.OpenForms.OfType(Of ResponseBox)().Single()
                    For pair As Integer = 1 To 30
                        Assert.True(WaitFor(Function() box.ResponseButton1.Enabled))
                        If pair = 6 Then Assert.Equal(0.2, MainStartup.TestowaModulacja, 6)
                        If Main().SignalInterval = 1 Then box.ResponseButton1.PerformClick() Else box.ResponseButton2.PerformClick()
                    Next
                    Dim results = Application.OpenForms.OfType(Of FinalRes)().Single()
                    Assert.Contains("0.6" & Space(15) & "5" & Space(15) & "5", results.TextBox4.Text)
                    Assert.True(File.Exists(Path.Combine(AppRoot, "Out_Data", "Ann", Main().Nazwa)))
                    results.Button1.PerformClick()
                    Assert.True(form.Enabled)
                    Assert.Equal("300", form.SignalDurationTextBox.Text)
                End Sub)
            For i As Integer = 1 To 5
                Assert.Equal(5.0, MainStartup.AMDDFinalRes(i, 2))
                Assert.Equal(5.0, MainStartup.AMDDFinalRes(i, 3))
            Next
            Assert.Empty(Messages)
        End Sub

        <Fact>
        Public Sub QuitBackShowsTheMenuWhoseLabelReopensTheSetup()
            Run(Sub()
                    Dim form = Setup()
                    form.QuitBackButton.PerformClick()
                    Assert.True(form.IsDisposed)
                    Assert.True(Main().Visible)
                    Assert.False(MainStartup.AMDepthDiscriminationTrialSetupPresent)
                    Raise(Main().AMDepthDiscrminationLabel, "Click")
                    Assert.Equal(AppRoot, MainStartup.ApplicationRootDirectory)
                    Assert.True(Global.AM_Depth_Discrimination.My.MyProject.Forms.AMDepthDiscriminationTrial.Visible)
                    Assert.False(Main().AMDepthDiscrminationLabel.Enabled)
                    UI.ClickMenuItem(Main().AboutToolStripMenuItem)
                    Assert.True(Global.AM_Depth_Discrimination.My.MyProject.Forms.AboutBox1.Visible)
                    UI.ClickMenuItem(Main().QUITToolStripMenuItem)
                    Assert.True(UI.WaitFor(Function() Application.OpenForms.Count = 0, 10))
                End Sub)
        End Sub

    End Class

End Namespace
