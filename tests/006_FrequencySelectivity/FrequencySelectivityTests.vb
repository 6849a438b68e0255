Imports System.IO
Imports Frequency_Selectivity

Namespace FrequencySelectivityTests

    ''' <summary>The notched-noise program as 014 starts it: PattersonMethodTrial, its default instance, run by the user.</summary>
    Public Class FrequencySelectivityTests

        Private Shared Function Setup() As PattersonMethodTrial
            Environment.SetEnvironmentVariable("PSYCHOACOUSTICS", UI.Suite)
            UI.WriteCalibration(UI.Suite, 1.1, 1, 100)
            PattersonMethodTrial.calrelin = True
            Dim form = Global.Frequency_Selectivity.My.MyProject.Forms.PattersonMethodTrial
            form.Show()
            Return form
        End Function

        Private Shared Sub EnterRun(form As PattersonMethodTrial, subject As String)
            form.SubjectTextBox.Text = subject
            form.EarTextBox.Text = "L"
            UI.Enter(form.SignalFrequencyTextBox, "1000")
            UI.Enter(form.SignalLevelTextBox, "60")
            UI.Enter(form.LowerGTextBox, "0.2")
            UI.Enter(form.UpperGTextBox, "0.2")
            UI.Enter(form.LowerBandwidthTextBox, "200")
            UI.Enter(form.UpperBandwidthTextBox, "200")
            UI.Enter(form.LowerBandwidthLevelTextBox, "60")
            UI.Enter(form.UpperBandwidthLevelTextBox, "60")
            UI.Enter(form.SignalDurationTextBox, "200")
            UI.Enter(form.SignalRiseDecayTimeTextBox, "20")
            UI.Enter(form.MaskerDurationTextBox, "200")
            UI.Enter(form.MaskerRiseDecayTimeTextBox, "20")
            UI.Enter(form.AsynchronyTextBox, "0")
            UI.Enter(form.ISITextBox, "200")
            form.MethodComboBox.SelectedIndex = 0
            form.DecisionComboBox.SelectedIndex = 0
        End Sub

        <Fact>
        Public Sub StartMakesExampleAndFlooredLevelsFromCalibration()
            UI.Run(Sub()
                       Setup()
                       Assert.Equal(100, FreqSelMain.MaxLevelForSine)
                       Assert.Equal(88, FreqSelMain.MaxLevelForNoise)
                       Assert.Equal(8, FreqSelMain.TotalNofTurnpoints)
                       Assert.True(File.Exists(Path.Combine(UI.Suite, "Freq_Sel", "Input_data", "Example", "Example.in")))
                   End Sub)
        End Sub

        <Fact>
        Public Sub DeltaFAboveLimitIsRefused()
            UI.Run(Sub()
                       Dim form = Setup()
                       UI.Enter(form.LowerGTextBox, "0.9")
                       Assert.Equal("", form.LowerGTextBox.Text)
                   End Sub)
            Assert.Single(UI.Messages)
        End Sub

        <Fact>
        Public Sub SaveWritesInputFileAndRefusesExample()
            Dim saved = Path.Combine(UI.Suite, "Freq_Sel", "Input_data", "NNsave", "NNsave.in")
            If File.Exists(saved) Then File.Delete(saved)
            UI.Run(Sub()
                       Dim form = Setup()
                       EnterRun(form, "NNsave")
                       form.NoiseLevelSpecificationComboBox.SelectedIndex = 1
                       form.SaveInDtataButton.PerformClick()
                       Assert.True(FreqSelMain.DataHasBeenSaved)
                       EnterRun(form, "Example")
                       form.SaveInDtataButton.PerformClick()
                       Assert.False(FreqSelMain.DataHasBeenSaved)
                   End Sub)
            Dim lines = File.ReadAllLines(saved)
            Assert.Equal("1000", lines(4))
            Assert.Equal("1", lines(17))
        End Sub

        <Fact>
        Public Sub LoadFillsTheFormFromExample()
            UI.Run(Sub()
                       Dim form = Setup()
                       form.LoadInDataButton.PerformClick()
                       Assert.Equal("Example", FreqSelMain.Subject)
                       Assert.Equal(65, FreqSelMain.SignalLevel)
                       Assert.Equal("2 AFC", form.MethodComboBox.Text)
                       Assert.Equal(8, FreqSelMain.TotalNofTurnpoints)
                   End Sub, files:={Path.Combine(UI.Suite, "Freq_Sel", "Input_data", "Example", "Example.in")})
        End Sub

        ''' <summary>A 2AFC 2d1u run to 8 turnpoints: answers right, right, wrong in turn; the .out file holds the
        ''' mean of the last 6 turnpoints, which FinalRes shows, and its CLOSE gives the setup back.</summary>
        <Fact>
        Public Sub RunToEightTurnpointsSavesAndShowsThreshold()
            UI.Run(Sub()
                       Dim form = Setup()
                       EnterRun(form, "NNrun")
                       form.NoOfTurnpointsComboBox.SelectedIndex = 0
                       form.StartButton.PerformClick()
                       Dim answers = 0
                       Do
                           Dim box = Application.OpenForms.OfType(Of ResponseBox)().FirstOrDefault()
                           If box Is Nothing Then Exit Do
                           Assert.True(UI.WaitFor(Function() box.ResponseButton1.Enabled))
                           answers += 1
                           Dim right = answers Mod 3 <> 0
                           If (FreqSelMain.SignalInterval = 1) = right Then box.ResponseButton1.PerformClick() Else box.ResponseButton2.PerformClick()
                           Assert.True(answers < 60)
                       Loop
                       Dim result = Application.OpenForms.OfType(Of FinalRes)().Single()
                       Dim last6 = FreqSelMain.Turnpoints.Skip(3).Take(6).Average()
                       Assert.Equal(Math.Round(last6, 1).ToString(), result.TextBox1.Text)
                       Assert.True(File.Exists(Path.Combine(UI.Suite, "Freq_Sel", "NotchedNoise", "NNrun", FreqSelMain.Nazwa)))
                       Assert.False(form.Enabled)
                       result.Button1.PerformClick()
                       Assert.True(form.Enabled)
                   End Sub)
        End Sub

        ''' <summary>Keyboard mode: a keypad 1 answers the trial as button 1 would; Stop/Break then gives the setup
        ''' back, and Quit/Back closes the start form, which ends the program.</summary>
        <Fact>
        Public Sub KeypadAnswerThenStopThenQuit()
            UI.Run(Sub()
                       Dim form = Setup()
                       EnterRun(form, "NNkeys")
                       form.StartButton.PerformClick()
                       Dim box = Application.OpenForms.OfType(Of ResponseBox)().Single()
                       box.KeyboardButton.PerformClick()
                       Assert.True(FreqSelMain.KeyBoardActive)
                       UI.Raise(box.KeyboardButton, "KeyDown", New KeyEventArgs(Keys.NumPad1))
                       Assert.Equal(2, FreqSelMain.InitialPairs)
                       box.StopButton.PerformClick()
                       Assert.True(form.Enabled)
                       form.QuitBackButton.PerformClick()
                       Assert.True(form.IsDisposed)
                   End Sub)
        End Sub

        ''' <summary>With the band levels filled, a bandwidth typed from its decimal point (".5") is taken key by key
        ''' without an error, and as the whole value on leaving the box.</summary>
        <Fact>
        Public Sub BandwidthTypedFromItsDecimalPointIsTaken()
            UI.Run(Sub()
                       Dim form = Setup()
                       UI.Enter(form.LowerBandwidthLevelTextBox, "60")
                       UI.Enter(form.UpperBandwidthLevelTextBox, "60")
                       For Each box In {form.LowerBandwidthTextBox, form.UpperBandwidthTextBox}
                           box.Text = "."
                           UI.Enter(box, ".5")
                       Next
                       Assert.Equal(0.5, FreqSelMain.LowerBandwidth)
                       Assert.Equal(0.5, FreqSelMain.UpperBandwidth)
                   End Sub)
            Assert.Empty(UI.Messages)
        End Sub

        ''' <summary>3AFC: while a keypad answer flashes, a click on button 3 gives no second answer to the trial.</summary>
        <Fact>
        Public Sub KeypadAnswerIn3AfcTakesNoSecondAnswer()
            UI.Run(Sub()
                       Dim form = Setup()
                       EnterRun(form, "NN3afc")
                       form.MethodComboBox.SelectedIndex = 1
                       form.StartButton.PerformClick()
                       Dim box = Application.OpenForms.OfType(Of ResponseBox_3AFC)().Single()
                       Assert.True(UI.WaitFor(Function() box.ResponseButton3.Enabled))
                       box.KeyboardButton.PerformClick()
                       Dim clickDuringFlash As New Timer With {.Interval = 100}
                       AddHandler clickDuringFlash.Tick, Sub()
                                                             clickDuringFlash.Stop()
                                                             box.ResponseButton3.PerformClick()
                                                         End Sub
                       clickDuringFlash.Start()
                       UI.Raise(box.KeyboardButton, "KeyDown", New KeyEventArgs(Keys.NumPad1))
                       Assert.Equal(2, FreqSelMain.InitialPairs)
                   End Sub)
        End Sub

        ''' <summary>The report of a run takes the next number of the subject's day that no file holds: with _2.out
        ''' left after _1.out was removed, it is _3.out, and the earlier _2.out stays.</summary>
        <Fact>
        Public Sub ReportPassesOverANumberInUse()
            Dim folder = Path.Combine(UI.Suite, "Freq_Sel", "NotchedNoise", "NNnumber")
            If Directory.Exists(folder) Then Directory.Delete(folder, True)
            Directory.CreateDirectory(folder)
            Dim day = Now.ToString("ddMMyy")
            Dim earlier = Path.Combine(folder, "NNnumber_" & day & "_2.out")
            File.WriteAllText(earlier, "earlier")
            UI.Run(Sub()
                       Dim form = Setup()
                       EnterRun(form, "NNnumber")
                       FreqSelMain.TotalNofTurnpoints = 8
                       ReDim FreqSelMain.Turnpoints(8)
                       Global.Frequency_Selectivity.My.MyProject.Forms.ResponseBox.SaveResults()
                       Assert.Equal("NNnumber_" & day & "_3.out", FreqSelMain.Nazwa)
                   End Sub)
            Assert.Equal("earlier", File.ReadAllText(earlier))
            Assert.True(File.Exists(Path.Combine(folder, "NNnumber_" & day & "_3.out")))
        End Sub

        ''' <summary>FinalCalculation averages the last 8 of 10 turnpoints and of 12, and the last 6 of 8.</summary>
        <Fact>
        Public Sub FinalCalculationOmitsTheFirstTwoOrFour()
            UI.Run(Sub()
                       Setup()
                       Dim box = Global.Frequency_Selectivity.My.MyProject.Forms.ResponseBox
                       For Each n In {8, 10, 12}
                           FreqSelMain.TotalNofTurnpoints = n
                           Dim tp(n) As Double
                           For i = 1 To n : tp(i) = i : Next
                           Dim kept = If(n = 8, 6, 8)
                           Assert.Equal(Enumerable.Range(n - kept + 1, kept).Average(), box.FinalCalculation(tp)(1))
                       Next
                   End Sub)
        End Sub

        ''' <summary>The start check finds the launcher by its process name while other programs start and end on the
        ''' machine meanwhile, and still refuses to start once the launcher has ended.</summary>
        <Fact>
        Public Sub StartCheckFindsTheLauncherWhileOtherProgramsEnd()
            Dim launcher = Path.Combine(Path.GetTempPath(), "Psychoacoustics_Main")
            File.Copy("/bin/sleep", launcher, True)
            Dim main = Process.Start(launcher, "120")
            Dim others = Process.Start("/bin/sh", "-c ""while :; do /bin/true; done""")
            Try
                UI.Run(Sub()
                           Setup()
                           PattersonMethodTrial.calrelin = False
                           Dim form = Global.Frequency_Selectivity.My.MyProject.Forms.PattersonMethodTrial
                           For i = 1 To 20
                               form.PattersonMethodTrial_Load(form, EventArgs.Empty)
                           Next
                           Assert.Empty(UI.Messages)
                           main.Kill()
                           main.WaitForExit()
                           form.PattersonMethodTrial_Load(form, EventArgs.Empty)
                           Assert.True(UI.WaitFor(Function() UI.Messages.Contains("Run PSYCHOACOUSTICS first"), 10))
                       End Sub)
            Finally
                others.Kill()
                If Not main.HasExited Then main.Kill()
            End Try
        End Sub

    End Class

End Namespace
