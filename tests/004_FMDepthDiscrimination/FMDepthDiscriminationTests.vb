Imports System.IO
Imports FM_Depth_Discrimination

Namespace FMDepthDiscriminationTests

    ''' <summary>Drives 004's setup form as the program joins it: the default instance (the start form), its
    ''' boxes and buttons, the response box and the results window, with a calibrated temporary
    ''' PSYCHOACOUSTICS folder.</summary>
    Public Class FMDepthDiscriminationTests

        Private Shared ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "fmdd_tests")
        Private Shared ReadOnly AppRoot As String = Path.Combine(Root, "FMDepthDiscrimination")
        Private Shared ReadOnly Example As String = Path.Combine(AppRoot, "Input_data", "FMDepthDiscriminationExample", "FMDepthDiscriminationExample.in")

        ''' <summary>A fresh launcher folder (TempDirectory) with the files Settings and Calibration leave:
        ''' 1 V gives 100 dB SPL, so MaxLevelForSine is 100 dB.</summary>
        Private Shared Function Setup() As FMDepthDiscriminationTrial
            If Directory.Exists(Root) Then Directory.Delete(Root, True)
            WriteCalibration(Root, 1.0, 1.0, 100)
            File.Copy(Path.Combine(Suite, "numlock.exe"), Path.Combine(Root, "numlock.exe"))
            Environment.SetEnvironmentVariable("PSYCHOACOUSTICS", Root)
            Environment.SetEnvironmentVariable("DSOUND_SPEED", "50")
            Directory.SetCurrentDirectory(Root)
            MainStartup.ApplicationRootDirectory = Nothing
            FMDepthDiscriminationTrial.calrelin = True
            Dim form = Global.FM_Depth_Discrimination.My.MyProject.Forms.FMDepthDiscriminationTrial
            form.Show()
            Return form
        End Function

        Private Shared Function Main() As MainStartup
            Return Global.FM_Depth_Discrimination.My.MyProject.Forms.MainStartup
        End Function

        Private Shared Sub Fill(form As FMDepthDiscriminationTrial, subject As String)
            form.SubjectTextBox.Text = subject
            form.EarTextBox.Text = "R"
            Enter(form.SignalFrequencyTextBox, "1000")
            Enter(form.SignalLevelTextBox, "70")
            Enter(form.FMModulationRateTextBox, "10")
            Enter(form.FMSteadyStateDurationTextBox, "20")
            Enter(form.BaseLineFMDeviationTextBox, "10")
            Enter(form.MaxFMDeviationTextBox, "60")
            form.FMSpacingTypeComboBox.SelectedIndex = 0
            Enter(form.SignalDurationTextBox, "300")
            Enter(form.RiseFallTextBox, "20")
            Enter(form.ISITextBox, "200")
            Enter(form.RLRTextBox, "0")
        End Sub

        <Fact>
        Public Sub EnteredValuesAreCheckedAndGiveTheFiveDeviations()
            Run(Sub()
                    Dim form = Setup()
                    Assert.Equal(AppRoot, MainStartup.ApplicationRootDirectory)
                    Assert.True(File.Exists(Example))
                    Fill(form, "Bob")
                    Assert.Equal("20;  30;  40;  50;  60;  ", form.RemainingFMDeviationsTextBox.Text)
                    Assert.Equal(30.0, MainStartup.FMTransitionDuration)
                    Enter(form.MaxFMDeviationTextBox, "5")
                    Assert.Equal("", form.BaseLineFMDeviationTextBox.Text & form.MaxFMDeviationTextBox.Text)
                End Sub)
            Assert.Equal({"Baseline FM deviation must be smaller than the highest FM deviation"}, Messages.ToArray())
        End Sub

        ''' <summary>A new FM rate gives the transition time that goes with the steady-state time.</summary>
        <Fact>
        Public Sub TransitionFollowsTheRate()
            Run(Sub()
                    Dim form = Setup()
                    Fill(form, "Bob")
                    Enter(form.FMModulationRateTextBox, "20")
                    Assert.Equal(5.0, MainStartup.FMTransitionDuration)
                    Assert.Equal("5", form.FMTrasitionDurationTextBox.Text)
                End Sub)
        End Sub

        <Fact>
        Public Sub SaveWritesTheInputFileAndLoadReadsTheExample()
            Dim saved As String = Path.Combine(AppRoot, "Input_data", "Bob", "Bob.in")
            Run(Sub()
                    Dim form = Setup()
                    Fill(form, "Bob")
                    form.SaveInDtataButton.PerformClick()
                    Assert.True(Main().DataHasBeenSaved)
                    form.SubjectTextBox.Text = "FMDepthDiscriminationExample"
                    form.SaveInDtataButton.PerformClick()
                    Assert.False(Main().DataHasBeenSaved)
                    form.LoadInDataButton.PerformClick()
                    Assert.Equal("FMDepthDiscriminationExample", form.SubjectTextBox.Text)
                    Assert.Equal("7", form.MaxFMDeviationTextBox.Text)
                    Assert.Equal(7.0, MainStartup.FMDDFinalRes(5, 1))
                    Dim wrong = File.ReadAllLines(saved)
                    wrong(1) = "AM"
                    File.WriteAllLines(saved, wrong)
                    form.LoadInDataButton.PerformClick()
                    Assert.Equal("", form.SubjectTextBox.Text)
                End Sub, files:={Example, saved})
            Assert.Equal(2, Messages.Count)
            Assert.Contains("protected", Messages(0))
            Assert.Equal("Your input file is wrong", Messages(1))
        End Sub

        ''' <summary>A file whose carrier level was edited to text is reported as wrong.</summary>
        <Fact>
        Public Sub AFileWithTextForANumberIsReportedWrong()
            Dim saved As String = Path.Combine(AppRoot, "Input_data", "Bob", "Bob.in")
            Run(Sub()
                    Dim form = Setup()
                    Fill(form, "Bob")
                    form.SaveInDtataButton.PerformClick()
                    Dim lines = File.ReadAllLines(saved)
                    lines(9) = "70 dB"
                    File.WriteAllLines(saved, lines)
                    form.LoadInDataButton.PerformClick()
                    Assert.Equal("", form.SubjectTextBox.Text)
                End Sub, files:={saved})
            Assert.Equal({"Your input file is wrong"}, Messages.ToArray())
        End Sub

        <Fact>
        Public Sub StartRunsThePsychometricFunctionAndShowsTheTable()
            Dim saved As String = Path.Combine(AppRoot, "Input_data", "Bob", "Bob.in")
            Run(Sub()
                    Dim form = Setup()
                    Fill(form, "Bob")
                    form.OrderOfPresentationComboBox.SelectedIndex = 2
                    form.StartButton.PerformClick()
                    Assert.True(File.Exists(saved))
                    Assert.False(form.Enabled)
                    Dim box = Application.OpenForms.OfType(Of ResponseBox)().Single()
                    For pair As Integer = 1 To 30
                        Assert.True(WaitFor(Function() box.ResponseButton1.Enabled))
                        If pair = 6 Then Assert.Equal(20.0, MainStartup.FMTestowaModulacja, 6)
                        If Main().SignalInterval = 1 Then box.ResponseButton1.PerformClick() Else box.ResponseButton2.PerformClick()
                    Next
                    Dim results = Application.OpenForms.OfType(Of FinalRes)().Single()
                    Assert.Contains("60" & Space(15) & "5" & Space(15) & "5", results.TextBox4.Text)
                    Assert.True(File.Exists(Path.Combine(AppRoot, "Out_Data", "Bob", Main().Nazwa)))
                    results.Button1.PerformClick()
                    Assert.True(form.Enabled)
                End Sub)
            For i As Integer = 1 To 5
                Assert.Equal(5.0, MainStartup.FMDDFinalRes(i, 2))
                Assert.Equal(5.0, MainStartup.FMDDFinalRes(i, 3))
            Next
            Assert.Empty(Messages)
        End Sub

        ''' <summary>A run with the ear typed in lower case, which the ear box and validation accept, ends in the
        ''' results window and the set-up form again.</summary>
        <Fact>
        Public Sub RunWithLowerCaseEarEndsInTheResultsAndTheSetup()
            Run(Sub()
                    Dim form = Setup()
                    Fill(form, "Rob")
                    form.EarTextBox.Text = "r"
                    form.StartButton.PerformClick()
                    Dim box = Application.OpenForms.OfType(Of ResponseBox)().Single()
                    For pair As Integer = 1 To 30
                        Assert.True(WaitFor(Function() box.ResponseButton1.Enabled))
                        If Main().SignalInterval = 1 Then box.ResponseButton1.PerformClick() Else box.ResponseButton2.PerformClick()
                    Next
                    Dim results = Application.OpenForms.OfType(Of FinalRes)().Single()
                    Assert.True(File.Exists(Path.Combine(AppRoot, "Out_Data", "Rob", Main().Nazwa)))
                    results.Button1.PerformClick()
                    Assert.True(form.Enabled)
                    Assert.Equal("r", form.EarTextBox.Text)
                End Sub)
        End Sub

        <Fact>
        Public Sub QuitBackShowsTheMenuWhoseLabelReopensTheSetup()
            Run(Sub()
                    Dim form = Setup()
                    form.QuitBackButton.PerformClick()
                    Assert.True(form.IsDisposed)
                    Assert.True(Main().Visible)
                    Assert.False(MainStartup.FMDepthDiscriminationTrialSetupPresent)
                    Raise(Main().FMDepthDiscriminationLabel, "Click")
                    Assert.Equal(AppRoot, MainStartup.ApplicationRootDirectory)
                    Assert.True(Global.FM_Depth_Discrimination.My.MyProject.Forms.FMDepthDiscriminationTrial.Visible)
                    Assert.False(Main().FMDepthDiscriminationLabel.Enabled)
                    UI.ClickMenuItem(Main().AboutToolStripMenuItem)
                    Assert.True(Global.FM_Depth_Discrimination.My.MyProject.Forms.AboutBox1.Visible)
                    UI.ClickMenuItem(Main().QUITToolStripMenuItem)
                    Assert.True(UI.WaitFor(Function() Application.OpenForms.Count = 0, 10))
                End Sub)
        End Sub

    End Class

End Namespace
