Imports System.IO
Imports Interaural_Differences

Namespace InterauralDifferencesTests

    ''' <summary>The ILD/ITD program as 014 starts it: BIN_MAIN, its default instance, run by the user.</summary>
    Public Class InterauralDifferencesTests

        Private Shared ReadOnly Root As String = Path.Combine(UI.Suite, "Interaural_Differences")

        Private Shared Function Setup() As BIN_MAIN
            Environment.SetEnvironmentVariable("PSYCHOACOUSTICS", UI.Suite)
            UI.WriteCalibration(UI.Suite, 1, 1, 100)
            BIN_MAIN.calrelin = True
            Dim form = Global.Interaural_Differences.My.MyProject.Forms.BIN_MAIN
            form.Show()
            Return form
        End Function

        ''' <summary>A short run's settings, as the user enters them: subject, 100 ms pieces, the three combos.</summary>
        Private Shared Sub EnterRun(form As BIN_MAIN, subject As String, choice As Integer, signal As Integer, method As Integer)
            form.MainChoiceComboBox.SelectedIndex = choice
            form.SignalTypeIAComboBox.SelectedIndex = signal
            UI.Enter(form.SubjectTextBox, subject)
            UI.Enter(form.StartingTimeShiftTextBox, If(choice = 0, "3", "0.2"))
            UI.Enter(form.StimulusDurationTextBox, "100")
            UI.Enter(form.InterToneTextBox, "20")
            UI.Enter(form.RiseDecayTimeTextBox, "10")
            form.MethodComboBox.SelectedIndex = method
            form.DecisionComboBox.SelectedIndex = 0
            form.NoOfTurnpointsComboBox.SelectedIndex = 0
        End Sub

        ''' <summary>Answers the open response box until the result window shows: right, right, wrong in turn. Returns
        ''' the trials answered as (trial number, difference, right).</summary>
        Private Shared Function Answer() As List(Of Tuple(Of Integer, Double, Boolean))
            Dim trials As New List(Of Tuple(Of Integer, Double, Boolean))
            Do Until Application.OpenForms.OfType(Of BIN_FinalRes)().Any()
                Dim box = Application.OpenForms.OfType(Of BIN_ResponseBox)().First(Function(b) b.Visible)
                Assert.True(UI.WaitFor(Function() box.ResponseButton1.Enabled))
                Dim right = (trials.Count + 1) Mod 3 <> 0
                trials.Add(Tuple.Create(BIN_MAIN.TrialNumber, box.Phase, right))
                Dim three = TryCast(box, ResponseBox_3AFC)
                Dim pick = If(right, box.SignalINterval, box.SignalINterval Mod If(three Is Nothing, 2, 3) + 1)
                If pick = 3 Then three.ResponseButton3.PerformClick() Else If pick = 2 Then box.ResponseButton2.PerformClick() Else box.ResponseButton1.PerformClick()
                Assert.True(trials.Count < 90)
            Loop
            Return trials
        End Function

        <Fact>
        Public Sub StartWritesExamplesAndLevelsFromCalibration()
            UI.Run(Sub()
                       Setup()
                       Assert.Equal("WINDOWS 10", InitialChoiceIA.OSName)
                       Assert.Equal(100, InitialChoiceIA.MaxLevelForSine)
                       Assert.Equal(88, InitialChoiceIA.MaxLevelForNoise)
                       Global.Interaural_Differences.My.MyProject.Forms.InitialChoiceIA.Do_My_Read_Data()
                       Assert.Contains("HeadphonesEmits = 100 dB SPL for 1V RMS", InitialChoiceIA.My_Read_Data)
                   End Sub)
            For Each example In {"ExampleILDsin", "ExampleILDNB", "ExampleITDsin", "ExampleITDNB"}
                Assert.True(File.Exists(Path.Combine(Root, "Input_data", example, example & ".in")))
            Next
        End Sub

        ''' <summary>An ISI outside 100..2000 ms is refused; the decision rule and turnpoint combos set the run.</summary>
        <Fact>
        Public Sub EnteringRefusesIsiOutOfRangeAndSetsRule()
            UI.Run(Sub()
                       Dim form = Setup()
                       UI.Enter(form.ISITextBox, "50")
                       Assert.Equal("0", form.ISITextBox.Text)
                       UI.Enter(form.ISITextBox, "300")
                       Assert.Equal(0.3, BIN_MAIN.isi)
                       form.DecisionComboBox.SelectedIndex = 1
                       Assert.Equal(3, BIN_MAIN.TotalNumberOfCorrectAnswers)
                       form.NoOfTurnpointsComboBox.SelectedIndex = 1
                       Assert.Equal(11, BIN_MAIN.Turnpoints.Length)
                   End Sub)
            Assert.Equal({"Number (>=100 and =<2000) expexted!!"}, UI.Messages)
        End Sub

        ''' <summary>An inter-tone interval outside 10..500 ms is refused and the one entered before is kept.</summary>
        <Fact>
        Public Sub EnteringRefusesInterToneOutOfRangeAndKeepsThePrevious()
            UI.Run(Sub()
                       Dim form = Setup()
                       UI.Enter(form.InterToneTextBox, "20")
                       UI.Enter(form.InterToneTextBox, "5")
                       Assert.Equal("20", form.InterToneTextBox.Text)
                       Assert.Equal(0.02, BIN_MAIN.Inner_isi)
                   End Sub)
            Assert.Equal({"Number (>=10 and =<500) expexted!!"}, UI.Messages)
        End Sub

        <Fact>
        Public Sub SaveWritesInputFileAndRefusesExampleName()
            Dim saved = Path.Combine(Root, "Input_data", "IAsave", "IAsave.in")
            If File.Exists(saved) Then File.Delete(saved)
            UI.Run(Sub()
                       Dim form = Setup()
                       EnterRun(form, "IAsave", 0, 0, 0)
                       form.SaveInputDataButton.PerformClick()
                       Assert.True(InitialChoiceIA.DataHasBeenSaved)
                       Dim blocker = Path.Combine(Root, "Input_data", "Cleo")   ' a file where Cleo's folder would go
                       File.WriteAllText(blocker, "")
                       UI.Enter(form.SubjectTextBox, "Cleo")
                       form.SaveInputDataButton.PerformClick()
                       File.Delete(blocker)
                       Assert.False(InitialChoiceIA.DataHasBeenSaved)
                       Assert.StartsWith("Input data has not been saved", UI.Messages.Last())
                       UI.Enter(form.SubjectTextBox, "ExampleILDsin")
                       form.SaveInputDataButton.PerformClick()
                       Assert.False(InitialChoiceIA.DataHasBeenSaved)
                   End Sub)
            Assert.Equal({"0", "0", "IAsave", "500"}, File.ReadAllLines(saved).Take(4))
            Assert.Equal({"10", "20"}, File.ReadAllLines(saved).Skip(12).Take(2))
            Assert.Contains(UI.Messages, Function(m) m.Contains("ExampleILDsin.in is protected"))
        End Sub

        ''' <summary>Both ears get the mean level typed, and the noise band's bandwidth shown is the one saved and used.</summary>
        <Fact>
        Public Sub SaveGivesBothEarsTheMeanLevelAndTheShownBandwidth()
            Dim saved = Path.Combine(Root, "Input_data", "IAmean", "IAmean.in")
            UI.Run(Sub()
                       Dim form = Setup()
                       EnterRun(form, "IAmean", 0, 1, 0)
                       UI.Enter(form.SignalLevelInLeftEarTextBox, "65")
                       form.SaveInputDataButton.PerformClick()
                       Assert.Equal({65.0, 65.0}, {BIN_MAIN.SignalLevelInLeftEar, BIN_MAIN.SignalLevelInRightEar})
                       Assert.Equal({form.BandwidthIATextBox.Text, "65", "65"}, File.ReadAllLines(saved).Skip(4).Take(3))
                   End Sub)
        End Sub

        ''' <summary>The ITD sine example loads as 2 AFC, and a load sets the ramps and inter-tone interval that Start and
        ''' the report read, not only their boxes.</summary>
        <Fact>
        Public Sub LoadFillsTheFormFromExample()
            UI.Run(Sub()
                       Dim form = Setup()
                       BIN_MAIN.RiseDecayTime = 5
                       BIN_MAIN.Inner_isi_MS = 5
                       form.LoadINputDataButton.PerformClick()
                       Assert.Equal("ExampleITDsin", BIN_MAIN.Subject)
                       Assert.Equal(1, form.MainChoiceComboBox.SelectedIndex)
                       Assert.Equal("2 AFC", BIN_MAIN.Method)
                       Assert.Equal(0.2, BIN_MAIN.StartingPhaseShift)
                       Assert.Equal(20, BIN_MAIN.RiseDecayTime)
                       Assert.Equal(100, BIN_MAIN.Inner_isi_MS)
                   End Sub, files:={Path.Combine(Root, "Input_data", "ExampleITDsin", "ExampleITDsin.in")})
        End Sub

        ''' <summary>A 2AFC ILD run to 8 turnpoints: the .out file and the result window hold the geometric mean of the
        ''' last 6 turnpoints; DEV/DEV1 hold each trial's ILD and answer (what the plot shows); PLOT saves its JPEG and
        ''' Back gives the setup back; a second run starts with its three practice trials again.</summary>
        <Fact>
        Public Sub TwoAfcRunSavesThresholdPlotsAndRunsAgain()
            UI.Run(Sub()
                       Dim form = Setup()
                       EnterRun(form, "IArun", 0, 0, 0)
                       form.StartButton.PerformClick()
                       Dim trials = Answer()
                       Dim mean = Math.Pow(10, BIN_MAIN.Turnpoints.Skip(3).Take(6).Select(Function(t) Math.Log10(t)).Average())
                       Assert.Equal(mean, BIN_MAIN.RES(1), 6)
                       For Each t In trials
                           Assert.Equal(t.Item2, BIN_MAIN.DEV(t.Item1))
                           If t.Item1 > 2 Then Assert.Equal(If(t.Item3, 1, 0), BIN_MAIN.DEV1(t.Item1))
                       Next
                       Dim result = Application.OpenForms.OfType(Of BIN_FinalRes)().Single()
                       Dim report = File.ReadAllLines(Path.Combine(Root, "Output_data", "ILD_data", "IArun", result.TextBox1.Text))
                       Assert.Contains("Threshold (geometric mean of ILD at last 6 turnpoints) = " & Math.Round(mean, 2).ToString() & " dB", report)
                       result.PLOTButton.PerformClick()
                       Dim plot = Application.OpenForms.OfType(Of BIN_TFSPlot)().Single()
                       Assert.True(UI.WaitFor(Function() plot.Visible))
                       plot.SaveJPEGButton.PerformClick()
                       Assert.True(File.Exists(BIN_FinalRes.JPEG_Name.Replace("\", "/")))
                       plot.BackToTFS1Button.PerformClick()
                       Assert.True(form.Enabled And form.Visible)
                       form.StartButton.PerformClick()
                       Assert.Equal(3, BIN_ResponseBox.InitialPairs)
                   End Sub)
        End Sub

        ''' <summary>A 3AFC ITD noise-band run plays three intervals per trial and ends with its .out file.</summary>
        <Fact>
        Public Sub ThreeAfcRunPlaysThreeIntervalsAndSaves()
            UI.Run(Sub()
                       Dim form = Setup()
                       EnterRun(form, "IA3afc", 1, 1, 1)
                       form.StartButton.PerformClick()
                       Assert.IsType(Of ResponseBox_3AFC)(Application.OpenForms.OfType(Of BIN_ResponseBox)().Single())
                       Dim frames = New FileInfo(Path.Combine(Root, "#.wav")).Length / 4
                       Assert.InRange(frames / 48000, 3 * BIN_ResponseBox.sig_dur_total + 2 * BIN_MAIN.isi - 0.01, 3 * BIN_ResponseBox.sig_dur_total + 2 * BIN_MAIN.isi + 0.01)
                       Answer()
                       Dim result = Application.OpenForms.OfType(Of BIN_FinalRes)().Single()
                       Dim report = File.ReadAllLines(Path.Combine(Root, "Output_data", "ITD_data", "IA3afc", result.TextBox1.Text))
                       Assert.Equal("using 3 AFC procedure and 2d1u decision rule.", report(1))
                   End Sub)
        End Sub

        ''' <summary>Keyboard mode: keypad 2 answers as button 2 would; STOP gives the setup back; BACK ends the program.</summary>
        <Fact>
        Public Sub KeypadAnswerThenStopThenBack()
            UI.Run(Sub()
                       Dim form = Setup()
                       EnterRun(form, "IAkeys", 0, 0, 0)
                       form.StartButton.PerformClick()
                       Dim box = Application.OpenForms.OfType(Of BIN_ResponseBox)().Single()
                       box.KeyBoardButton.PerformClick()
                       Assert.True(InitialChoiceIA.KeyBoardActive)
                       UI.Raise(box.KeyBoardButton, "KeyDown", New KeyEventArgs(Keys.NumPad2))
                       Assert.Equal(2, BIN_ResponseBox.InitialPairs)
                       box.BreakButton.PerformClick()
                       Assert.True(form.Enabled)
                       form.Button1.PerformClick()
                       Assert.True(UI.WaitFor(Function() form.IsDisposed OrElse Not form.Visible, 10))
                   End Sub)
        End Sub

        ''' <summary>The threshold is the geometric mean of the last 6, 8 and 8 of 8, 10 and 12 turnpoints.</summary>
        <Fact>
        Public Sub FinalCalculationKeepsLastSixOrEight()
            UI.Run(Sub()
                       Setup()
                       BIN_MAIN.Subject = "IAcalc"
                       Dim box = Global.Interaural_Differences.My.MyProject.Forms.BIN_ResponseBox
                       For Each n In {8, 10, 12}
                           BIN_MAIN.TotalNumberOfTurnpoints = n
                           ReDim BIN_MAIN.Turnpoints(n)
                           For i = 1 To n : BIN_MAIN.Turnpoints(i) = 10 ^ i : Next
                           Dim kept = If(n = 8, 6, 8)
                           Assert.Equal(10 ^ Enumerable.Range(n - kept + 1, kept).Average(), box.FinalCalculationType2()(1), 6)
                       Next
                   End Sub)
        End Sub

    End Class

End Namespace
