Imports System.IO
Imports Gap_Detection

Namespace GapDetectionTests

    ''' <summary>The gap-detection program as 014 starts it: Trial, its default instance, run by the user.</summary>
    Public Class GapDetectionTests

        Private Shared ReadOnly Inputs As String = Path.Combine(UI.Suite, "Gap_Detection", "Input_data")

        ''' <summary>The hub's default instance, which the program's code uses as GAP_MAIN.</summary>
        Private Shared Function Main() As GAP_MAIN
            Return Global.Gap_Detection.My.MyProject.Forms.GAP_MAIN
        End Function

        Private Shared Function Setup(Optional headphonesEmits As Double = 100) As Trial
            Environment.SetEnvironmentVariable("PSYCHOACOUSTICS", UI.Suite)
            UI.WriteCalibration(UI.Suite, 1, 1, headphonesEmits)
            Trial.olek = True
            Dim form = Global.Gap_Detection.My.MyProject.Forms.Trial
            form.Show()
            Return form
        End Function

        ''' <summary>Loads an example through the Load button's file dialog and renames its subject.</summary>
        Private Shared Sub LoadExample(form As Trial, subject As String)
            form.LoadInDataButton.PerformClick()
            form.SubjectTextBox.Text = subject
        End Sub

        ''' <summary>Answers right, right, wrong in turn until the response box closes; returns the answers given.</summary>
        Private Shared Function AnswerToTheEnd() As Integer
            Dim answers = 0
            Do
                Dim box = Application.OpenForms.OfType(Of ResponseBox)().FirstOrDefault()
                If box Is Nothing Then Return answers
                Assert.True(UI.WaitFor(Function() box.ResponseButton1.Enabled))
                answers += 1
                Dim right = answers Mod 3 <> 0
                Dim chosen = If(right, Main.SignalInterval, Main.SignalInterval Mod 2 + 1)
                If chosen = 1 Then box.ResponseButton1.PerformClick() Else box.ResponseButton2.PerformClick()
                Assert.True(answers < 80)
            Loop
        End Function

        <Fact>
        Public Sub StartWritesExamplesAndLevels()
            UI.Run(Sub()
                       Setup()
                       Assert.Equal(100, Main.MaxLevelForSine)
                       Assert.True(File.Exists(Path.Combine(Inputs, "ExampleNoise", "ExampleNoise.in")))
                       Assert.True(File.Exists(Path.Combine(Inputs, "ExampleSin", "ExampleSin.in")))
                   End Sub)
        End Sub

        ''' <summary>An initial gap outside 0.1..200 ms is refused; a noise level is typed digit by digit without a
        ''' refusal of its first digit (below the minimum) and checked on leaving.</summary>
        <Fact>
        Public Sub EnteredValuesAreRangeChecked()
            UI.Run(Sub()
                       Dim form = Setup()
                       UI.Enter(form.InitialGapDurationTextBox, "500")
                       Assert.Equal("", form.InitialGapDurationTextBox.Text.Trim())
                       Assert.Single(UI.Messages)
                       form.MAINNoiseLevelTextBox.Text = "7"
                       form.MAINNoiseLevelTextBox.Text = "77"
                       Assert.Equal("77", form.MAINNoiseLevelTextBox.Text)
                       Assert.Single(UI.Messages)
                       UI.Enter(form.MAINNoiseLevelTextBox, "7")
                       Assert.Equal("", form.MAINNoiseLevelTextBox.Text)
                   End Sub)
        End Sub

        <Fact>
        Public Sub SaveWritesInputAndRefusesExampleName()
            Dim saved = Path.Combine(Inputs, "GDsave", "GDsave.in")
            If File.Exists(saved) Then File.Delete(saved)
            UI.Run(Sub()
                       Dim form = Setup()
                       LoadExample(form, "GDsave")
                       form.SaveInDtataButton.PerformClick()
                       Assert.True(Main.DataHasBeenSaved)
                       form.SubjectTextBox.Text = "ExampleNoise"
                       form.SaveInDtataButton.PerformClick()
                       Assert.False(Main.DataHasBeenSaved)
                   End Sub, files:={Path.Combine(Inputs, "ExampleNoise", "ExampleNoise.in")})
            Assert.Equal("GDsave", File.ReadAllLines(saved)(3))
        End Sub

        <Fact>
        Public Sub LoadFillsTheFormFromTheSineExample()
            UI.Run(Sub()
                       Dim form = Setup()
                       form.LoadInDataButton.PerformClick()
                       Assert.Equal(1, form.SignalTypeComboBox.SelectedIndex)
                       Assert.Equal("ExampleSin", Main.Subject)
                       Assert.Equal("2 AFC", Main.Method)
                   End Sub, files:={Path.Combine(Inputs, "ExampleSin", "ExampleSin.in")})
        End Sub

        ''' <summary>A file whose low cut-off was edited to text is reported as wrong.</summary>
        <Fact>
        Public Sub AFileWithTextForANumberIsReportedWrong()
            Dim bad = Path.Combine(Inputs, "GDbad", "GDbad.in")
            UI.Run(Sub()
                       Dim form = Setup()
                       Dim lines = File.ReadAllLines(Path.Combine(Inputs, "ExampleNoise", "ExampleNoise.in"))
                       lines(6) = "1 kHz"
                       Directory.CreateDirectory(Path.GetDirectoryName(bad))
                       File.WriteAllLines(bad, lines)
                       form.LoadInDataButton.PerformClick()
                       Assert.Equal("", form.LowCutOffFrequencyTextBox.Text)
                   End Sub, files:={bad})
            Assert.Equal({"Your input file is wrong"}, UI.Messages.ToArray())
        End Sub

        ''' <summary>Cancelling the load dialog leaves the form as it was.</summary>
        <Fact>
        Public Sub CancelledLoadLeavesTheFormAsItWas()
            UI.Run(Sub()
                       Dim form = Setup()
                       Dim cancel As New Timer With {.Interval = 100}
                       AddHandler cancel.Tick, Sub() Application.OpenForms.OfType(Of Form)().Where(Function(f) f.Modal AndAlso f.CancelButton IsNot Nothing).ToList().ForEach(Sub(f) f.CancelButton.PerformClick())
                       cancel.Start()
                       form.LoadInDataButton.PerformClick()
                       cancel.Stop()
                       Assert.Equal("", form.LowCutOffFrequencyTextBox.Text)
                       Assert.Equal("", form.SignalDurationTextBox.Text)
                   End Sub)
            Assert.Empty(UI.Messages)
        End Sub

        ''' <summary>A 2AFC noise run to 8 turnpoints: the gap is tracked, the .out file holds the mean of the last 4
        ''' turnpoints, FinalRes shows it and its CLOSE gives the setup back.</summary>
        <Fact>
        Public Sub NoiseRunToEightTurnpointsSavesAndShowsThreshold()
            UI.Run(Sub()
                       Dim form = Setup()
                       LoadExample(form, "GDrun")
                       form.NoOfTurnpointsComboBox.SelectedIndex = 0
                       form.StartButton.PerformClick()
                       AnswerToTheEnd()
                       Dim result = Application.OpenForms.OfType(Of FinalRes)().Single()
                       Dim last4 = Main.Turnpoints.Skip(5).Take(4).Average()
                       Assert.Equal(Math.Round(last4, 1).ToString(), result.TextBox1.Text)
                       Dim out = File.ReadAllLines(Path.Combine(UI.Suite, "Gap_Detection", "Out_Data", "GDrun", Main.Nazwa))
                       Assert.Contains(Math.Round(last4, 2).ToString(), out.Last(Function(l) l.StartsWith("Threshold")))
                       result.Button1.PerformClick()
                       Assert.True(form.Enabled)
                   End Sub, files:={Path.Combine(Inputs, "ExampleNoise", "ExampleNoise.in")})
        End Sub

        ''' <summary>A 2AFC sine trial with a gap longer than the signal allows: the gap is held inside the signal, the
        ''' other ear's channel stays silent, and Stop gives the setup back.</summary>
        <Fact>
        Public Sub SineTrialKeepsTheGapInsideAndTheOtherEarSilent()
            UI.Run(Sub()
                       Dim form = Setup()
                       LoadExample(form, "GDsine")
                       UI.Enter(form.SignalDurationTextBox, "100")
                       UI.Enter(form.InitialGapDurationTextBox, "150")
                       form.StartButton.PerformClick()
                       Dim box = Application.OpenForms.OfType(Of ResponseBox)().Single()
                       Assert.True(Main.GapDuration < 100)
                       Dim wav = File.ReadAllBytes(Path.Combine(UI.Suite, "Gap_Detection", "S#.wav"))
                       Dim leftEar = Enumerable.Range(0, (wav.Length - 44) \ 4).Select(Function(i) BitConverter.ToInt16(wav, 44 + 4 * i))
                       Assert.All(leftEar, Sub(v) Assert.Equal(0, v))
                       box.StopButton.PerformClick()
                       Assert.True(form.Enabled)
                   End Sub, files:={Path.Combine(Inputs, "ExampleSin", "ExampleSin.in")})
        End Sub

        ''' <summary>3 AFC opens the three-interval box; each trial holds three intervals and two pauses.</summary>
        <Fact>
        Public Sub ThreeIntervalRunPlaysThreeIntervals()
            UI.Run(Sub()
                       Dim form = Setup()
                       LoadExample(form, "GD3afc")
                       form.MethodComboBox.SelectedIndex = 1
                       form.StartButton.PerformClick()
                       Dim box = Application.OpenForms.OfType(Of ResponseBox_3AFC)().Single()
                       Dim frames = (New FileInfo(Path.Combine(UI.Suite, "Gap_Detection", "N#.wav")).Length - 44) \ 4
                       Assert.InRange(frames, CLng(2.2 * 48000) - 2, CLng(2.2 * 48000) + 2)
                       box.ResponseButton3.PerformClick()
                       Assert.True(UI.WaitFor(Function() box.ResponseButton3.Enabled))
                       box.StopButton.PerformClick()
                   End Sub, files:={Path.Combine(Inputs, "ExampleNoise", "ExampleNoise.in")})
        End Sub

        ''' <summary>Back shows GAP_MAIN, whose Gap Detection label opens the setup again in the same folder.</summary>
        <Fact>
        Public Sub BackAndReopenKeepTheProgramFolder()
            UI.Run(Sub()
                       Dim form = Setup()
                       Dim root = Main.ApplicationRootDirectory
                       form.Button2.PerformClick()
                       Assert.True(Main.Visible)
                       UI.Raise(Main.MaskingLabel, "Click")
                       Assert.Equal(root, Main.ApplicationRootDirectory)
                       Assert.True(Global.Gap_Detection.My.MyProject.Forms.Trial.Visible)
                   End Sub)
        End Sub

        ''' <summary>The program as it runs (Trial the main form, ending with its last open form): Back shows GAP_MAIN
        ''' and the program stays; the hub's About and Gap Detection label work, and QUIT ends the program.</summary>
        <Fact>
        Public Sub BackShowsTheHubAndTheProgramStays()
            Dim reopened = False
            UI.Run(Sub()
                       Dim forms = Global.Gap_Detection.My.MyProject.Forms
                       Dim steps As New Timer With {.Interval = 500}
                       AddHandler steps.Tick, Sub()
                                                  If Not Main.Visible Then
                                                      forms.Trial.Button2.PerformClick()
                                                      Return
                                                  End If
                                                  steps.Stop()
                                                  Main.About1ToolStripMenuItem.PerformClick()
                                                  UI.Raise(Main.MaskingLabel, "Click")
                                                  reopened = forms.AboutBox1.Visible And forms.Trial.Visible
                                                  Main.QUIT1ToolStripMenuItem.PerformClick()
                                              End Sub
                       steps.Start()
                       Setup()
                       GetType(Trial).Assembly.EntryPoint.Invoke(Nothing, {New String() {}})
                   End Sub)
            Assert.True(reopened)
        End Sub

        ''' <summary>After a 102.9 dB calibration, 103 dB is refused in its box; 102 dB is taken, but its ramped tone
        ''' cannot be written: the run stops with the warning and the setup comes back, and a lower level then plays.</summary>
        <Fact>
        Public Sub SineLevelsAboveTheScaleAreRefusedWithoutEnding()
            UI.Run(Sub()
                       Dim form = Setup(102.9)
                       LoadExample(form, "GDtop")
                       UI.Enter(form.SignalLevelTextBox, "103")
                       Assert.Equal("", form.SignalLevelTextBox.Text)
                       UI.Enter(form.SignalLevelTextBox, "102")
                       form.StartButton.PerformClick()
                       Assert.True(UI.WaitFor(Function() form.Enabled, 10))
                       Assert.Empty(Application.OpenForms.OfType(Of ResponseBox)())
                       UI.Enter(form.SignalLevelTextBox, "100")
                       form.StartButton.PerformClick()
                       Assert.True(UI.WaitFor(Function() Application.OpenForms.OfType(Of ResponseBox)().Single().ResponseButton1.Enabled))
                   End Sub, files:={Path.Combine(Inputs, "ExampleSin", "ExampleSin.in")})
            Assert.Equal("Number less than 102 expected!!", UI.Messages(0))
            Assert.StartsWith("Level you requested cannot be acheived", UI.Messages(1))
            Assert.Equal(2, UI.Messages.Count)
        End Sub

        ''' <summary>A character that is not a letter, digit or space ('{' among them) is taken out where it stands; the
        ''' rest of the name stays.</summary>
        <Fact>
        Public Sub AnInvalidCharacterIsTakenOutOfTheSubjectName()
            UI.Run(Sub()
                       Dim form = Setup()
                       form.SubjectTextBox.Text = "Jo{hn"
                       Assert.Equal("John", form.SubjectTextBox.Text)
                       Assert.Equal("John", Main.Subject)
                   End Sub)
            Assert.Single(UI.Messages)
        End Sub

        ''' <summary>In spectrum-level mode a fractional level is typed through its decimal point.</summary>
        <Fact>
        Public Sub AFractionalSpectrumLevelCanBeTyped()
            UI.Run(Sub()
                       Dim form = Setup()
                       form.MainNoiseLevelTypeComboBox.SelectedIndex = 1
                       form.LowCutOffFrequencyTextBox.Text = "1000"
                       form.HighCutOffFrequencyTextBox.Text = "2000"
                       form.MAINPSDTextBox.Text = "40."
                       Assert.Equal("40.", form.MAINPSDTextBox.Text)
                       form.MAINPSDTextBox.Text &= "5"
                       Assert.Equal("40.5", form.MAINPSDTextBox.Text)
                       Assert.Equal(70.5, Main.MainNoiseLevel)
                   End Sub)
            Assert.Empty(UI.Messages)
        End Sub

    End Class

End Namespace
