Imports System.IO
Imports Modulation_Identification

Namespace ModulationIdentificationTests

    ''' <summary>The AM-versus-FM program as 014 starts it: MainStartup, whose label opens the setup's default instance.</summary>
    Public Class ModulationIdentificationTests

        Private Shared ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "ModulationIdentificationTests")

        ''' <summary>The start form's default instance on the test's UI thread.</summary>
        Private Shared ReadOnly Property Main As MainStartup
            Get
                Return Global.Modulation_Identification.My.MyProject.Forms.MainStartup
            End Get
        End Property

        ''' <summary>Starts MainStartup in an empty folder holding the calibration (99.6 dB at full scale) and numlock.exe,
        ''' and clicks the label that opens the experiment.</summary>
        Private Shared Function OpenSetup() As ModulationTypeDiscriminationTrial
            If Directory.Exists(Folder) Then Directory.Delete(Folder, True)
            UI.WriteCalibration(Folder, 1, 0.01, 59.6)
            File.Copy(Path.Combine(UI.Suite, "numlock.exe"), Path.Combine(Folder, "numlock.exe"))
            Environment.SetEnvironmentVariable("PSYCHOACOUSTICS", Folder)
            Environment.SetEnvironmentVariable("DSOUND_SPEED", "100")
            Directory.SetCurrentDirectory(Folder)
            ' The launcher's command line, "on", instead of the test runner's.
            GetType(Microsoft.VisualBasic.ApplicationServices.ConsoleApplicationBase).GetProperty("InternalCommandLine", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) _
                .SetValue(Global.Modulation_Identification.My.MyProject.Application, New ObjectModel.ReadOnlyCollection(Of String)({"on"}))
            Main.Show()
            UI.Raise(Main.ModulationTypeDiscriminationLabel, "Click")
            Return Global.Modulation_Identification.My.MyProject.Forms.ModulationTypeDiscriminationTrial
        End Function

        <Fact>
        Public Sub LabelOpensSetupWhichWritesExampleAndFlooredLevels()
            UI.Run(Sub()
                       Dim form = OpenSetup()
                       Assert.True(form.Visible)
                       Assert.False(Main.ModulationTypeDiscriminationLabel.Enabled)
                       Assert.Equal(99, MainStartup.MaxLevelForSine)
                       Assert.Equal("3.0", form.DPrime5Label.Text)
                       Assert.True(File.Exists(Path.Combine(Folder, "Modulation_Identification", "Input_data", "ModulationTypeDiscriminationExample", "ModulationTypeDiscriminationExample.in")))
                   End Sub)
        End Sub

        <Fact>
        Public Sub ParametersFillMainStartupAndCarrierOutsideRangeIsRefused()
            UI.Run(Sub()
                       Dim form = OpenSetup()
                       form.SubjectTextBox.Text = "NN"
                       form.SignalDurationTextBox.Text = "500"
                       form.ISITextBox.Text = "300"
                       form.ModulationRateTextBox.Text = "8"
                       form.SteadyStateDurationTextBox.Text = "25"
                       Assert.True(form.InputDataValidation())
                       Assert.Equal(0.5, MainStartup.SignalDuration)
                       Assert.Equal(0.3, MainStartup.isi)
                       Assert.Equal(37.5, MainStartup.ModDisTransitionDuration)
                       Assert.Equal(-20, MainStartup.AMDepthsForDprime(0))
                       Assert.Equal(20, MainStartup.FMDepthsForDprime(4))
                       form.SignalFrequencyTextBox.Text = "30000"
                       Assert.False(form.InputDataValidation())
                   End Sub)
            Assert.Single(UI.Messages)
            Assert.Contains("Carrier frequency", UI.Messages(0))
        End Sub

        <Fact>
        Public Sub RunScoresEachPairSavesResultsAndCloseReturnsToSetup()
            UI.Run(Sub()
                       Dim form = OpenSetup()
                       form.SubjectTextBox.Text = "NN"
                       form.SignalDurationTextBox.Text = "200"
                       form.ISITextBox.Text = "100"
                       form.ModulationRateTextBox.Text = "10"
                       form.SteadyStateDurationTextBox.Text = "25"
                       form.StartButton.PerformClick()
                       Dim answers As Integer = 0
                       Do
                           Assert.True(UI.WaitFor(Function() Application.OpenForms.OfType(Of FinalRes)().Any() OrElse
                                                      Application.OpenForms.OfType(Of ResponseBox)().Any(Function(r) r.ResponseButton1.Enabled)))
                           Dim box = Application.OpenForms.OfType(Of ResponseBox)().FirstOrDefault()
                           If box Is Nothing Then Exit Do
                           ' Always the FM interval: every scored pair is correct.
                           If Main.SignalInterval = 1 Then box.ResponseButton1.PerformClick() Else box.ResponseButton2.PerformClick()
                           answers += 1
                       Loop
                       Assert.Equal(30, answers)
                       For i As Integer = 1 To 5
                           Assert.Equal(5, MainStartup.FMDDFinalRes(i, 3))
                           Assert.Equal(5, MainStartup.FMDDFinalRes(i, 4))
                       Next
                       Dim out = Directory.GetFiles(Path.Combine(Folder, "Modulation_Identification", "Out_Data", "NN"))
                       Assert.Single(out)
                       Assert.Equal(Main.Nazwa, Path.GetFileName(out(0)))
                       Assert.EndsWith("-4              20              5          5", File.ReadAllLines(out(0)).Last())
                       Dim res = Application.OpenForms.OfType(Of FinalRes)().First()
                       Assert.EndsWith(Main.Nazwa, res.TextBox3.Text)
                       res.Button1.PerformClick()
                       Assert.True(form.Enabled)
                       Assert.True(form.ControlButtonGroupBox.Visible)
                   End Sub)
        End Sub

        <Fact>
        Public Sub RateWhoseTrapezoidOutlastsItsPeriodStillMakesAPair()
            UI.Run(Sub()
                       Dim form = OpenSetup()
                       form.SubjectTextBox.Text = "NN"
                       form.SignalDurationTextBox.Text = "500"
                       form.ISITextBox.Text = "500"
                       form.ModulationRateTextBox.Text = "11"
                       form.SteadyStateDurationTextBox.Text = "25"
                       Assert.True(form.InputDataValidation())
                       ' 500 / 11 - 25 ms transitions round to a trapezoid of 4364 samples, 1 / 11 s is 4363.6.
                       Dim pair = New ModulationTypeDiscriminationSignalGeneration().ModulationTypeDiscriminationSignalPreparation(1)
                       Assert.Equal(72001, pair.Length)
                   End Sub)
        End Sub

        <Fact>
        Public Sub LongPairAtAHighRateKeepsTheFMTrapezoidInsideItsArray()
            UI.Run(Sub()
                       Dim form = OpenSetup()
                       form.SubjectTextBox.Text = "NN"
                       form.SignalDurationTextBox.Text = "5000"
                       form.ISITextBox.Text = "500"
                       form.ModulationRateTextBox.Text = "86"
                       form.SteadyStateDurationTextBox.Text = "0.5"
                       Assert.True(form.InputDataValidation())
                       ' 432 periods of 1 / 86 s and 200 spare samples size the FM phase at 241316; the rounded trapezoids fill 432 x 559 = 241488.
                       Dim pair = New ModulationTypeDiscriminationSignalGeneration().ModulationTypeDiscriminationSignalPreparation(2)
                       Assert.Equal(504001, pair.Length)
                   End Sub)
        End Sub

        <Fact>
        Public Sub SavingResultsKeepsAnEarlierFileOfTheDay()
            UI.Run(Sub()
                       Dim form = OpenSetup()
                       form.SubjectTextBox.Text = "NN"
                       Assert.True(form.InputDataValidation())
                       ' File 1 of the day was removed, file 2 is still there.
                       Dim outFolder = Path.Combine(Folder, "Modulation_Identification", "Out_Data", "NN")
                       Directory.CreateDirectory(outFolder)
                       Dim earlier = Path.Combine(outFolder, "NN_" & Format(Now, "ddMMyy") & "_2.out")
                       File.WriteAllText(earlier, "earlier session")
                       Dim box As New ResponseBox
                       box.SaveResults()
                       Assert.Equal("earlier session", File.ReadAllText(earlier))
                       Assert.Equal("NN_" & Format(Now, "ddMMyy") & "_3.out", Main.Nazwa)
                       Assert.Equal(2, Directory.GetFiles(outFolder).Length)
                       box.Dispose()
                   End Sub)
        End Sub

        <Fact>
        Public Sub SampleTooLoudForSixteenBitsIsRefusedAndTheFileCanBeWrittenAgain()
            UI.Run(Sub()
                       OpenSetup()
                       Dim writer As New NoiseGeneration
                       Assert.False(writer.SaveSignalToWaveFile({0, 2.0, 0}, {0, 0, 0}, "#.wav", MainStartup.SamplingRate, "B"))
                       Assert.True(writer.SaveSignalToWaveFile({0, 0.5, 0}, {0, 0, 0}, "#.wav", MainStartup.SamplingRate, "B"))
                   End Sub)
            Assert.Single(UI.Messages)
            Assert.Contains("cannot be acheived", UI.Messages(0))
        End Sub

        ''' <summary>The AM depth set-up (no label opens it) refuses a sine-carrier level above the calibrated maximum.</summary>
        <Fact>
        Public Sub AMDepthSetupRefusesASineLevelAboveTheMaximum()
            UI.Run(Sub()
                       OpenSetup()
                       Dim form = Global.Modulation_Identification.My.MyProject.Forms.AMDepthDiscriminationTrial
                       form.Show()
                       UI.Enter(form.ExperimentTypeTextBox, "SS")
                       UI.Enter(form.SignalLevelTextBox, "120")
                       Assert.Equal("", form.SignalLevelTextBox.Text)
                   End Sub)
            Assert.Single(UI.Messages)
            Assert.EndsWith(": 99) expected!!", UI.Messages(0))
        End Sub

        ''' <summary>A lower-case ear, which its box and the validation take, survives the AM depth set-up's restoration
        ''' after a session.</summary>
        <Fact>
        Public Sub AMDepthRestorationKeepsALowerCaseEar()
            UI.Run(Sub()
                       OpenSetup()
                       Dim form = Global.Modulation_Identification.My.MyProject.Forms.AMDepthDiscriminationTrial
                       form.Show()
                       UI.Enter(form.ExperimentTypeTextBox, "SS")
                       form.EarTextBox.Text = "l"
                       form.AMDepthDiscriminationDataRestoration()
                       Assert.Equal("l", form.EarTextBox.Text)
                   End Sub)
            Assert.Empty(UI.Messages)
        End Sub

        ''' <summary>In the AM depth set-up a level above the sine carrier's (99 dB) or the noise band's (87 dB) limit is
        ''' refused and the level entered before it kept.</summary>
        <Fact>
        Public Sub AMDepthSetupKeepsTheLevelBeforeARefusedOne()
            UI.Run(Sub()
                       OpenSetup()
                       Dim form = Global.Modulation_Identification.My.MyProject.Forms.AMDepthDiscriminationTrial
                       form.Show()
                       UI.Enter(form.ExperimentTypeTextBox, "SS")
                       UI.Enter(form.SignalLevelTextBox, "70")
                       UI.Enter(form.SignalLevelTextBox, "120")
                       Assert.Equal(70.0, Main.SignalLevel)
                       UI.Enter(form.ExperimentTypeTextBox, "NB")
                       UI.Enter(form.SignalLevelTextBox, "95")
                       Assert.Equal(70.0, Main.SignalLevel)
                   End Sub)
            Assert.Equal(2, UI.Messages.Count)
        End Sub

        ''' <summary>In the AM depth set-up a new AM rate gives the transition time that goes with the steady-state time, and a
        ''' rate whose half period the steady-state time no longer fits leaves a set-up that validation refuses.</summary>
        <Fact>
        Public Sub AMDepthSetupTransitionFollowsTheRate()
            UI.Run(Sub()
                       OpenSetup()
                       Dim form = Global.Modulation_Identification.My.MyProject.Forms.AMDepthDiscriminationTrial
                       form.Show()
                       UI.Enter(form.ExperimentTypeTextBox, "SS")
                       UI.Enter(form.SubjectTextBox, "NN")
                       UI.Enter(form.EarTextBox, "L")
                       UI.Enter(form.SignalFrequencyTextBox, "1000")
                       UI.Enter(form.SignalLevelTextBox, "70")
                       UI.Enter(form.SignalDurationTextBox, "500")
                       UI.Enter(form.ISITextBox, "300")
                       UI.Enter(form.RLRTextBox, "0")
                       UI.Enter(form.BaseLineAMDepthTextBox, "0.2")
                       UI.Enter(form.MaxAMDepthTextBox, "0.7")
                       UI.Enter(form.AMModulationRateTextBox, "10")
                       UI.Enter(form.AMSteadyStateDurationTextBox, "20")
                       UI.Enter(form.AMModulationRateTextBox, "20")
                       Assert.Equal(5.0, MainStartup.TransitionDuration)
                       Assert.Equal("5", form.TransitionDurationTextBox.Text)
                       Assert.True(form.InputDataValidation())
                       UI.Enter(form.AMModulationRateTextBox, "40")
                       Assert.Equal("", form.AMSteadyStateDurationTextBox.Text)
                       Assert.False(form.InputDataValidation())
                   End Sub)
        End Sub

        <Fact>
        Public Sub AboutShowsVersionAndQuitEnds()
            UI.Run(Sub()
                       OpenSetup()
                       UI.ClickMenuItem(Main.AboutToolStripMenuItem)
                       Assert.True(Global.Modulation_Identification.My.MyProject.Forms.AboutBox1.Visible)
                       Assert.Contains("ver.", Global.Modulation_Identification.My.MyProject.Forms.AboutBox1.LabelVersion.Text)
                       UI.ClickMenuItem(Main.QUITToolStripMenuItem)
                       Assert.True(UI.WaitFor(Function() Application.OpenForms.Count = 0, 10))
                   End Sub)
        End Sub

    End Class

End Namespace
