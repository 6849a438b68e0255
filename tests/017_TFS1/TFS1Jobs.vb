Imports System.IO
Imports System.Reflection

Namespace TFS1Tests

    ''' <summary>TFS1 (017) as its start form TFS1 drives it: its jobs, each through the program's own forms.</summary>
    Public Class TFS1Jobs
        Implements IDisposable

        ' Each test points TempDirectory at a folder of its own; the host's settings come back after it.
        Private ReadOnly HostTemp As String = Environment.GetEnvironmentVariable("PSYCHOACOUSTICS")
        Private ReadOnly HostSpeed As String = Environment.GetEnvironmentVariable("DSOUND_SPEED")

        Private Folder As String

        Public Sub Dispose() Implements IDisposable.Dispose
            If Folder IsNot Nothing Then Directory.Delete(Folder, True)
            Environment.SetEnvironmentVariable("PSYCHOACOUSTICS", HostTemp)
            Environment.SetEnvironmentVariable("DSOUND_SPEED", HostSpeed)
        End Sub

        ''' <summary>A TempDirectory as the launcher's Settings/Calibration leave it (calibration files, the mixer's saved
        ''' sound card and volume, numlock.exe); the working folder, where TFS1 makes its own folder TFS1.</summary>
        Private Function Prepare() As String
            Dim dir = Path.Combine(Path.GetTempPath(), "tfs1_" & Guid.NewGuid().ToString("N").Substring(0, 8))
            UI.WriteCalibration(dir, 1.2, 1.0, 100)
            File.Copy(Path.Combine(UI.Suite, "numlock.exe"), Path.Combine(dir, "numlock.exe"))
            Environment.SetEnvironmentVariable("PSYCHOACOUSTICS", dir)
            If HostSpeed Is Nothing Then Environment.SetEnvironmentVariable("DSOUND_SPEED", "40")
            Global.TFS1.InitialChoice.TFS1PracticeButtonPressed = False
            Global.TFS1.TFS1.MultiRunExperiment = False
            Global.TFS1.TFS1.Subject = "Example"
            Global.TFS1.TFS1.TotalNumberOfRuns = 1
            Global.TFS1.InitialChoice.Student = False
            Global.TFS1.InitialChoice.SignalType = "S"
            Folder = dir
            Return dir
        End Function

        ''' <summary>Starts TFS1 as the program does (its default instance as main form) in folder dir. An exception in a
        ''' handler (which Windows Forms would only report) fails the test.</summary>
        Private Shared Function Start(dir As String) As Global.TFS1.TFS1
            Directory.SetCurrentDirectory(dir)
            Dim starting As Exception = Nothing
            Dim thread = Threading.Thread.CurrentThread ' the event is shared: earlier tests' handlers stay on it
            AddHandler Application.ThreadException, Sub(s, e)
                                                        If Threading.Thread.CurrentThread IsNot thread Then Return
                                                        If starting IsNot Nothing Then Throw New Exception("in a handler", e.Exception)
                                                        starting = e.Exception
                                                    End Sub
            Dim f = Global.TFS1.My.MyProject.Forms.TFS1
            f.Show()
            Application.DoEvents()
            If starting IsNot Nothing Then Throw New Exception("in Load", starting)
            starting = New Exception("started")
            Assert.Equal("WINDOWS 10", Global.TFS1.InitialChoice.OSName)
            Return f
        End Function

        Private Shared Function OpenForm(Of T As Form)() As T
            Return Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(x) x.Visible)
        End Function

        ''' <summary>Answers each trial from ResponseBox's buttons, correct or not as answer(trial) says, until the
        ''' results window opens (keypad: NumPad1/NumPad2 after the Keyboard button); returns it.</summary>
        Private Shared Function Answer(correct As Func(Of Integer, Boolean), Optional keypad As Boolean = False) As Global.TFS1.TFS1FinalRes
            Dim n As Integer = 0
            Dim res As Global.TFS1.TFS1FinalRes = Nothing
            Assert.True(UI.WaitFor(Function()
                                       res = OpenForm(Of Global.TFS1.TFS1FinalRes)()
                                       If res IsNot Nothing Then Return True
                                       Dim rb = OpenForm(Of Global.TFS1.ResponseBox)()
                                       If rb IsNot Nothing AndAlso rb.ResponseButton1.Enabled AndAlso rb.ResponseButton1.Visible Then
                                           Dim right = correct(n)
                                           n += 1
                                           Dim one = (rb.SignalInterval = 1) = right
                                           If Not keypad Then
                                               If one Then rb.ResponseButton1.PerformClick() Else rb.ResponseButton2.PerformClick()
                                           Else
                                               If n = 1 Then rb.KeyBoardButton.PerformClick()
                                               GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(rb.KeyBoardButton, {New KeyEventArgs(If(one, Keys.NumPad1, Keys.NumPad2))})
                                           End If
                                       End If
                                       Return False
                                   End Function, 240), "the run did not reach its results")
            Return res
        End Function

        <Fact>
        Public Sub EnterParameters_RefusesF0Above1250_AndDerivesTheOthersFromAGoodOne()
            Dim dir = Prepare()
            UI.Run(Sub()
                       Dim f = Start(dir)
                       Enter(f.FundamentalFrequencyTextBox, "1300")
                       Assert.Contains("Number (>25 and <1250) expected!!", UI.Messages)
                       Assert.NotEqual("1300", Global.TFS1.TFS1.FundamentalFrequency.Trim())
                       Enter(f.FundamentalFrequencyTextBox, "250")
                       Assert.Equal("2250", f.LowestComponentTextBox.Text)           ' F0 * FACTOR (9)
                       Assert.Equal(CStr(Int(2250 + (Global.TFS1.TFS1.NoOfComponentsWithinPassband - 1) / 2 * 250)), f.CentreFrequencyTextBox.Text)
                       Assert.Equal("125", Global.TFS1.TFS1.StartingDeviation)        ' 0.5 * F0
                       Assert.True(f.FundamentalFrequencyTextBox.ReadOnly)
                   End Sub)
        End Sub

        ''' <summary>A refused fundamental leaves blanks in its box; leaving the shift box then takes the fundamental as
        ''' 200 instead of ending the program, and locks the box again.</summary>
        <Fact>
        Public Sub EnterParameters_ShiftAfterARefusedF0_IsTakenAndLocked()
            Dim dir = Prepare()
            UI.Run(Sub()
                       Dim f = Start(dir)
                       Dim shift = f.Controls.Find("StartingFrequencyDeviationTextBox", True).Single()
                       Enter(f.FundamentalFrequencyTextBox, "1300")
                       Enter(shift, "100")
                       Assert.Equal("100", Global.TFS1.TFS1.StartingDeviation)
                       Assert.True(DirectCast(shift, TextBox).ReadOnly)
                   End Sub)
        End Sub

        <Fact>
        Public Sub Run_ReachesEightReversals_SavesOutFile_PlotSavesJpeg()
            Dim dir = Prepare()
            UI.Run(Sub()
                       Dim f = Start(dir)
                       Enter(f.SubjectTextBox, "Tester")
                       f.StartMeasurementButton.PerformClick()
                       ' two correct pairs down, one wrong up: reversals without reaching the shift's bound
                       Dim res = Answer(Function(i) i Mod 5 <> 4)
                       Dim outs = Directory.GetFiles(Path.Combine(dir, "TFS1", "output_data", "Tester"), "Tester_*.out")
                       Assert.Single(outs)
                       Dim lines = File.ReadAllLines(outs(0))
                       Assert.Contains(lines, Function(l) l.StartsWith("Freq. of lowest component in passband = 1800"))
                       Assert.True(Global.TFS1.TFS1FinalRes.RES(1) > 0 AndAlso Global.TFS1.TFS1FinalRes.RES(1) <= 100, "threshold " & Global.TFS1.TFS1FinalRes.RES(1))
                       Assert.EndsWith("output_data\Tester\" & Path.GetFileName(outs(0)), Global.TFS1.TFS1.TFS1_Type1_nazwa)
                       ' Plot, and its JPEG under the .out's name
                       res.PLOTButton.PerformClick()
                       Dim plot = OpenForm(Of Global.TFS1.TFS1Plot)()
                       Assert.NotNull(plot)
                       Application.DoEvents()
                       plot.SaveJPEGButton.PerformClick()
                       Assert.True(File.Exists(Path.ChangeExtension(outs(0), ".jpg")), "no jpg")
                       plot.BackToTFS1Button.PerformClick()
                       Assert.True(f.Visible, "TFS1 not back")
                       Assert.True(f.MaskingToolStripMenuItem2.Enabled, "Masking menu")
                   End Sub)
        End Sub

        <Fact>
        Public Sub Practice_AllWrong_GivesFortyTrialPercentCorrectRun()
            Dim dir = Prepare()
            UI.Run(Sub()
                       Dim f = Start(dir)
                       f.PracticingButtonTFS.PerformClick()
                       Assert.True(Global.TFS1.InitialChoice.TFS1PracticeButtonPressed)
                       f.StartMeasurementButton.PerformClick()
                       Dim res = Answer(Function(i) i >= 4 AndAlso i Mod 2 = 0, keypad:=True)
                       Dim outs = Directory.GetFiles(Path.Combine(dir, "TFS1", "output_data", "Example"), "Example_*.out")
                       Assert.Single(outs)
                       Dim text = File.ReadAllText(outs(0))
                       Assert.Contains("Tone frequency ...................... = ", text)
                       Assert.Contains("50 %", text)
                       Global.TFS1.InitialChoice.TFS1PracticeButtonPressed = False
                   End Sub)
        End Sub

        <Fact>
        Public Sub Practice_OnAndOff_GivesTheNoiseLevelBack()
            Dim dir = Prepare()
            UI.Run(Sub()
                       Dim f = Start(dir)
                       Dim level = f.NoiseLevelTextBox.Text
                       f.PracticingButtonTFS.PerformClick()
                       Assert.NotEqual(level, f.NoiseLevelTextBox.Text)
                       f.PracticingButtonTFS.PerformClick()
                       Assert.Equal(level, f.NoiseLevelTextBox.Text)
                       Assert.Equal(level, Global.TFS1.TFS1.NoiseLevelPer1kERB)
                   End Sub)
        End Sub

        ''' <summary>A 24-bit sound file refuses a sample beyond full scale with the level warning instead of writing it
        ''' wrapped into the other sign.</summary>
        <Fact>
        Public Sub WaveFile24Bit_RefusesASampleBeyondFullScale()
            Dim dir = Prepare()
            UI.Run(Sub()
                       Dim wav = Path.Combine(dir, "#.wav")
                       Assert.True(New Global.TFS1.ExtraFunctions().SaveSignalTo24BIT_WaveFile({0, 0.5, 0}, {0, 0.5, 0}, wav, 48000))
                       Assert.Empty(UI.Messages)
                       Assert.False(New Global.TFS1.ExtraFunctions().SaveSignalTo24BIT_WaveFile({0, 1.5, 0}, {0, 0.5, 0}, wav, 48000))
                       Assert.Contains(UI.Messages, Function(m) m.StartsWith("Level you requested cannot be acheived"))
                   End Sub)
        End Sub

        <Fact>
        Public Sub SaveInput_RefusesExample_WritesSubjectFile()
            Dim dir = Prepare()
            UI.Run(Sub()
                       Dim f = Start(dir)
                       f.SaveInputDataButton.PerformClick()
                       Assert.Contains(UI.Messages, Function(m) m.StartsWith("File Example.in is protected"))
                       Assert.False(Global.TFS1.InitialChoice.DataHasBeenSaved)
                       Enter(f.SubjectTextBox, "Anna")
                       f.SaveInputDataButton.PerformClick()
                       Assert.True(Global.TFS1.InitialChoice.DataHasBeenSaved)
                       Dim lines = File.ReadAllLines(Path.Combine(dir, "TFS1", "Input_data", "Anna", "Anna.in"))
                       Assert.Equal({"1", "Anna", f.FundamentalFrequencyTextBox.Text, f.LowestComponentTextBox.Text, f.SignalLevelTextBox.Text,
                                     f.ISITextBox.Text, f.StimulusDurationTextBox.Text}, lines.Take(7).ToArray())
                       Assert.Equal({"RANDOM", f.EarTextBox.Text, f.NoCompsWithinPassbandTextBox.Text, "End", ""}, lines.Skip(9).Take(5).ToArray())
                       File.WriteAllText(Path.Combine(dir, "TFS1", "Input_data", "Cleo"), "")   ' a file where Cleo's folder would go
                       Enter(f.SubjectTextBox, "Cleo")
                       f.SaveInputDataButton.PerformClick()
                       Assert.StartsWith("Input data has not been saved", UI.Messages.Last())
                       Assert.False(Global.TFS1.InitialChoice.DataHasBeenSaved)
                       Assert.Equal(Global.TFS1.InitialChoice.ApplicationRootDirectory, Directory.GetCurrentDirectory())
                   End Sub)
        End Sub

        ''' <summary>In Student mode each block holds its seven student fields as well, and the signals are bands of noise.</summary>
        <Theory>
        <InlineData(False)>
        <InlineData(True)>
        Public Sub LoadInput_TwoBlocks_GiveTwoRuns_EachStartTakesItsBlock(student As Boolean)
            Dim dir = Prepare()
            Dim file2 = Path.Combine(dir, "two.in")
            Dim extra = If(student, {"S", "CON", "0", "0", "CON", "1", "0"}, {})
            File.WriteAllLines(file2, {"2", "Bob", "200", "1800", "60", "50", "50", "100", "45", "RANDOM", "L", "3"}.Concat(extra).Concat(
                                      {"End", "Bob", "250", "2000", "60", "400", "300", "100", "45", "COSINE", "R", "5"}).Concat(extra).Concat({"End"}))
            UI.Run(Sub()
                       Dim f = Start(dir)
                       Global.TFS1.InitialChoice.Student = student
                       If student Then Global.TFS1.InitialChoice.SignalType = "N"   ' bands of noise, each kept in SYG.bin in Student mode
                       If Not student Then
                           Enter(f.SubjectTextBox, "Other")
                           f.LoadInputDataButton.PerformClick()          ' the Example.in that POCZ writes
                           Assert.Empty(UI.Messages)
                           Assert.Equal("Example", f.SubjectTextBox.Text)
                       End If
                       f.LoadInputDataButton.PerformClick()
                       Assert.True("2 runs to go" = f.RunNumberTextBox.Text, String.Join("|", UI.Messages))
                       f.StartMeasurementButton.PerformClick()       ' run 1 of 2 starts although Save is locked
                       Answer(Function(i) i Mod 5 <> 4).BackToTFS1Button.PerformClick()
                       Assert.Equal("1 run to go", f.RunNumberTextBox.Text)
                       f.StartMeasurementButton.PerformClick()       ' run 2 takes the second block
                       Assert.Equal("2 out of 2", f.RunNumberTextBox.Text)
                       Assert.Equal("2000", f.LowestComponentTextBox.Text)
                       Assert.Equal(0.4, Global.TFS1.TFS1.isi, 6)
                       Assert.Equal(0.3, Global.TFS1.TFS1.sig_dur_TFS1, 6)
                       OpenForm(Of Global.TFS1.ResponseBox)().BreakButton.PerformClick()
                   End Sub, files:=If(student, {file2}, {Path.Combine(dir, "TFS1", "Input_data", "Example", "Example.in"), file2}))
        End Sub

        ''' <summary>After Load input the heading gives the maximum sine level of the calibration (1.2 V measured at
        ''' 1 V per 100 dB SPL: 102 dB SPL).</summary>
        <Fact>
        Public Sub LoadInput_HeadingShowsTheCalibratedMaximum()
            Dim dir = Prepare()
            UI.Run(Sub()
                       Dim f = Start(dir)
                       f.LoadInputDataButton.PerformClick()
                       Assert.EndsWith("Maximum level for a sinewave = 102 dB SPL", f.MainGroupBox.Text)
                   End Sub, files:={Path.Combine(dir, "TFS1", "Input_data", "Example", "Example.in")})
        End Sub

        <Fact>
        Public Sub Masking_SetsContralateralNoise_AndOkGivesTheMenuBack()
            Dim dir = Prepare()
            UI.Run(Sub()
                       Dim f = Start(dir)
                       f.MaskingToolStripMenuItem2.PerformClick()
                       Dim m = Global.TFS1.My.MyProject.Forms.Masking
                       Assert.True(m.Visible)
                       Assert.False(f.MaskingToolStripMenuItem2.Enabled)
                       m.CheckBox1.Checked = True
                       m.TextBox1.Text = "30"
                       Assert.True(Global.TFS1.TFS1.MaskingInOtherEar)
                       Assert.Equal(30.0, CDbl(f.PinkNoiseLevelBellow))
                       m.Button1.PerformClick()
                       Assert.True(f.MaskingToolStripMenuItem2.Enabled, "Masking menu")
                       Assert.True(f.HelpToolStripMenuItem4.Enabled)
                       m.CheckBox1.Checked = False
                   End Sub)
        End Sub

    End Class

End Namespace
