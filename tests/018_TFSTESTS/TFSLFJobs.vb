Imports System.IO
Imports System.Reflection

Namespace TFSLFTests

    ''' <summary>TFS_LF (018) as its start form BIN_MAIN drives it: its jobs, each through the program's own forms.</summary>
    Public Class TFSLFJobs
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

        ''' <summary>A TempDirectory as the launcher's Settings/Calibration leave it, also the working folder (TFS_LF goes
        ''' into it); BIN_MAIN's own flag calrelin stands for the launcher's process.</summary>
        Private Function Prepare() As String
            Dim dir = Path.Combine(Path.GetTempPath(), "tfslf_" & Guid.NewGuid().ToString("N").Substring(0, 8))
            UI.WriteCalibration(dir, 1.2, 1.0, 100)
            File.Copy(Path.Combine(UI.Suite, "numlock.exe"), Path.Combine(dir, "numlock.exe"))
            Environment.SetEnvironmentVariable("PSYCHOACOUSTICS", dir)
            If HostSpeed Is Nothing Then Environment.SetEnvironmentVariable("DSOUND_SPEED", "40")
            Global.TFS_TESTS.BIN_MAIN.calrelin = True
            Global.TFS_TESTS.BIN_MAIN.Subject = "Example"
            Global.TFS_TESTS.BIN_MAIN.MultiRunExperiment = False
            Global.TFS_TESTS.BIN_MAIN.TotalNumberOfRuns = 1
            Folder = dir
            Return dir
        End Function

        ''' <summary>Starts BIN_MAIN as the program does (its default instance as main form) in folder dir. An exception in a
        ''' handler (which Windows Forms would only report) fails the test.</summary>
        Private Shared Function Start(dir As String) As Global.TFS_TESTS.BIN_MAIN
            Directory.SetCurrentDirectory(dir)
            Dim starting As Exception = Nothing
            Dim thread = Threading.Thread.CurrentThread ' the event is shared: earlier tests' handlers stay on it
            AddHandler Application.ThreadException, Sub(s, e)
                                                        If Threading.Thread.CurrentThread IsNot thread Then Return
                                                        If starting IsNot Nothing Then Throw New Exception("in a handler", e.Exception)
                                                        starting = e.Exception
                                                    End Sub
            Dim f = Global.TFS_TESTS.My.MyProject.Forms.BIN_MAIN
            f.Show()
            Application.DoEvents()
            If starting IsNot Nothing Then Throw New Exception("in Load", starting)
            starting = New Exception("started")
            Assert.Equal("WINDOWS 10", Global.TFS_TESTS.InitialChoice.OSName)
            Return f
        End Function

        Private Shared Function OpenForm(Of T As Form)() As T
            Return Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(x) x.Visible)
        End Function

        ''' <summary>Answers each trial from BIN_ResponseBox's buttons, correct or not as correct(trial) says, until the
        ''' results window opens (keypad: NumPad1/NumPad2 after the Keyboard button); returns it.</summary>
        Private Shared Function Answer(correct As Func(Of Integer, Boolean), Optional keypad As Boolean = False) As Global.TFS_TESTS.BIN_TFSFinalRes
            Dim n As Integer = 0
            Dim res As Global.TFS_TESTS.BIN_TFSFinalRes = Nothing
            Assert.True(UI.WaitFor(Function()
                                       res = OpenForm(Of Global.TFS_TESTS.BIN_TFSFinalRes)()
                                       If res IsNot Nothing Then Return True
                                       Dim rb = OpenForm(Of Global.TFS_TESTS.BIN_ResponseBox)()
                                       If rb IsNot Nothing AndAlso rb.ResponseButton1.Enabled AndAlso rb.ResponseButton1.Visible Then
                                           Dim right = correct(n)
                                           n += 1
                                           Dim one = (rb.SignalINterval = 1) = right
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
        Public Sub EnterParameters_RefusesDurationOutside50To800()
            Dim dir = Prepare()
            UI.Run(Sub()
                       Dim f = Start(dir)
                       Enter(f.StimulusDurationTextBox, "900")
                       Assert.Contains("Number (>=50 and =<800) expexted!!", UI.Messages)
                       Assert.Equal("0", f.StimulusDurationTextBox.Text)
                       Enter(f.StimulusDurationTextBox, "300")
                       Assert.Equal(300.0, Global.TFS_TESTS.BIN_MAIN.sig_dur_TFS_LF_MS)
                       Assert.True(f.StimulusDurationTextBox.ReadOnly)
                   End Sub)
        End Sub

        <Fact>
        Public Sub EnterParameters_NameWithAForbiddenCharacterIsNotKept()
            Dim dir = Prepare()
            UI.Run(Sub()
                       Dim f = Start(dir)
                       Enter(f.SubjectTextBox, "Ti/na")
                       Assert.Contains("/  -  invalid character in the name", UI.Messages)
                       Assert.Equal("", Global.TFS_TESTS.BIN_MAIN.Subject)
                   End Sub)
        End Sub

        <Fact>
        Public Sub SaveInput_RefusesExample_AlsoOnStart_WritesSubjectFile()
            Dim dir = Prepare()
            UI.Run(Sub()
                       Dim f = Start(dir)
                       f.StartButton.PerformClick()
                       Assert.Contains(UI.Messages, Function(m) m.StartsWith("File Example.in is protected"))
                       Assert.Null(OpenForm(Of Global.TFS_TESTS.BIN_ResponseBox)())
                       Enter(f.SubjectTextBox, "Tina")
                       f.SaveInputDataButton.PerformClick()
                       Dim lines = File.ReadAllLines(Path.Combine(dir, "TFS_LF", "Input_data", "Tina", "Tina.in"))
                       Assert.Equal({"1", "Tina", f.ToneFrequencyTextBox.Text, f.SignalLevelInLeftEarTextBox.Text, f.SignalLevelInRightEarTextBox.Text,
                                     f.StimulusDurationTextBox.Text, f.ISITextBox.Text}, lines.Take(7).ToArray())
                       Assert.Equal("End", lines(8))
                       File.WriteAllText(Path.Combine(dir, "TFS_LF", "Input_data", "Cleo"), "")   ' a file where Cleo's folder would go
                       Enter(f.SubjectTextBox, "Cleo")
                       f.StartButton.PerformClick()
                       Assert.StartsWith("Input data has not been saved", UI.Messages.Last())
                       Assert.Null(OpenForm(Of Global.TFS_TESTS.BIN_ResponseBox)())
                   End Sub)
        End Sub

        <Fact>
        Public Sub Run_ReachesEightReversals_SavesOut_BackRefills_PlotSavesJpeg()
            Dim dir = Prepare()
            UI.Run(Sub()
                       Dim f = Start(dir)
                       Enter(f.SubjectTextBox, "Tester")
                       f.StartButton.PerformClick()
                       Dim res = Answer(Function(i) i < 2 OrElse i Mod 5 <> 1)
                       Dim outs = Directory.GetFiles(Path.Combine(dir, "TFS_LF", "Output_data", "Tester"), "Tester_*.out")
                       Assert.Single(outs)
                       Dim lines = File.ReadAllLines(outs(0))
                       Assert.Contains(lines, Function(l) l.StartsWith("Subject ............................. = Tester"))
                       Dim th = Global.TFS_TESTS.BIN_TFSFinalRes.RES(1)
                       Assert.True(th > 0 AndAlso th <= 180, "threshold " & th)
                       Assert.Equal("...\Output_data\Tester\" & Path.GetFileName(outs(0)), res.TextBox1.Text)
                       ' reversals in two right-aligned columns of four
                       Dim rows = lines.Where(Function(l) l.Length > 0 AndAlso Char.IsWhiteSpace(l(0)) AndAlso l.Trim().Length > 0).ToList()
                       Assert.Equal(2, rows.Count)
                       res.PLOTButton.PerformClick()
                       Dim plot = OpenForm(Of Global.TFS_TESTS.BIN_TFSPlot)()
                       Assert.NotNull(plot)
                       Application.DoEvents()
                       plot.SaveJPEGButton.PerformClick()
                       Assert.True(File.Exists(Path.ChangeExtension(outs(0), ".jpg")), "no jpg")
                       plot.BackToTFS1Button.PerformClick()
                       Assert.True(f.Visible, "BIN_MAIN not back")
                       Assert.Equal("Tester", f.SubjectTextBox.Text)
                       Assert.True(f.StartButton.Enabled)
                   End Sub)
        End Sub

        <Fact>
        Public Sub FixedLevelRun_PhaseAt180Twice_FortyTrials_SavesPercentCorrect()
            Dim dir = Prepare()
            UI.Run(Sub()
                       Dim f = Start(dir)
                       Enter(f.SubjectTextBox, "Fix")
                       Enter(f.StimulusDurationTextBox, "50")
                       Enter(f.ISITextBox, "50")
                       f.StartButton.PerformClick()
                       Dim res = Answer(Function(i) i >= 2 AndAlso i < 4 OrElse i Mod 2 = 0, keypad:=True)
                       Dim outs = Directory.GetFiles(Path.Combine(dir, "TFS_LF", "OUT_LF_data", "Fix"), "Fix_*.out")
                       Assert.Single(outs)
                       Assert.Contains(File.ReadAllLines(outs(0)), Function(l) l.Contains("50 %"))
                       Assert.Equal("...\OUT_LF_data\Fix\" & Path.GetFileName(outs(0)), res.TextBox1.Text)
                       Assert.False(res.PLOTButton.Enabled)
                   End Sub)
        End Sub

        ''' <summary>With an earlier result file of the day deleted, the new run's file takes the next free number and
        ''' the later file that stands keeps its results.</summary>
        <Fact>
        Public Sub FixedLevelRun_AfterADeletedResultFile_KeepsTheLaterOne()
            Dim dir = Prepare()
            Dim today = Date.Now.ToString("ddMMyy", Globalization.CultureInfo.InvariantCulture)
            Dim later = Path.Combine(dir, "TFS_LF", "OUT_LF_data", "Fix", "Fix_" & today & "_2.out")
            Directory.CreateDirectory(Path.GetDirectoryName(later))
            File.WriteAllText(later, "earlier session")
            UI.Run(Sub()
                       Dim f = Start(dir)
                       Enter(f.SubjectTextBox, "Fix")
                       Enter(f.StimulusDurationTextBox, "50")
                       Enter(f.ISITextBox, "50")
                       f.StartButton.PerformClick()
                       Dim res = Answer(Function(i) i >= 2 AndAlso i < 4 OrElse i Mod 2 = 0)
                       Assert.Equal("earlier session", File.ReadAllText(later))
                       Assert.Equal("...\OUT_LF_data\Fix\Fix_" & today & "_3.out", res.TextBox1.Text)
                   End Sub)
        End Sub

        <Fact>
        Public Sub LoadInput_TwoBlocks_GiveTwoRuns_EachStartTakesItsBlock()
            Dim dir = Prepare()
            Dim file2 = Path.Combine(dir, "two.in")
            File.WriteAllLines(file2, {"2", "Ben", "500", "50", "50", "50", "50", "180", "End",
                                       "Ben", "750", "55", "45", "400", "300", "90", "End"})
            UI.Run(Sub()
                       Dim f = Start(dir)
                       f.LoadINputDataButton.PerformClick()
                       Assert.True("2 runs to go" = f.RunNumberTextBox.Text, String.Join("|", UI.Messages))
                       f.StartButton.PerformClick()                  ' run 1 of 2
                       Answer(Function(i) i < 2 OrElse i Mod 5 <> 1).BackToTFS1Button.PerformClick()
                       Assert.Equal("1 run to go", f.RunNumberTextBox.Text)
                       f.StartButton.PerformClick()                  ' run 2 takes the second block
                       Assert.Equal("2  out of  2", f.RunNumberTextBox.Text)
                       Assert.Equal(750.0, Global.TFS_TESTS.BIN_MAIN.ToneFrequency)
                       Assert.Equal(55.0, Global.TFS_TESTS.BIN_MAIN.SignalLevelInLeftEar)
                       Assert.Equal(90.0, Global.TFS_TESTS.BIN_MAIN.StartingPhaseShift)
                       OpenForm(Of Global.TFS_TESTS.BIN_ResponseBox)().BreakButton.PerformClick()
                       Assert.True(f.Visible)
                   End Sub, files:={file2})
        End Sub

        ''' <summary>A line that is all comment (from a % at its start) is dropped like any comment.</summary>
        <Fact>
        Public Sub LoadInput_CommentLineIsDropped()
            Dim dir = Prepare()
            Dim file1 = Path.Combine(dir, "one.in")
            File.WriteAllLines(file1, {"1", "Ben", "500", "50", "50", "50", "50", "180", "End", "% Ben, one run"})
            UI.Run(Sub()
                       Dim f = Start(dir)
                       f.LoadINputDataButton.PerformClick()
                       Assert.Empty(UI.Messages)
                       Assert.Equal(500.0, Global.TFS_TESTS.BIN_MAIN.ToneFrequency)
                   End Sub, files:={file1})
        End Sub

        ''' <summary>Start with the mixer volumes saved for more active outputs than there are now (a headset unplugged
        ''' since Settings) sets the output that is there and starts the run.</summary>
        <Fact>
        Public Sub Start_MixerSavedForMoreOutputs_StartsTheRun()
            Dim dir = Prepare()
            File.WriteAllLines(Path.Combine(dir, "Win7MixerVolume.txt"), {"0", "0"})
            UI.Run(Sub()
                       Dim f = Start(dir)
                       Enter(f.SubjectTextBox, "Tina")
                       f.StartButton.PerformClick()
                       Dim rb = OpenForm(Of Global.TFS_TESTS.BIN_ResponseBox)()
                       Assert.NotNull(rb)
                       rb.BreakButton.PerformClick()
                   End Sub)
        End Sub

        <Fact>
        Public Sub Help_AboutShowsAboutBox2_BackCloses()
            Dim dir = Prepare()
            UI.Run(Sub()
                       Dim f = Start(dir)
                       f.AboutToolStripMenuItem3.PerformClick()
                       Dim about = OpenForm(Of Global.TFS_TESTS.AboutBox2)()
                       Assert.NotNull(about)
                       Assert.Contains("TFS_LF", about.LabelVersion.Text)
                       about.OKButton.PerformClick()
                       f.Button1.PerformClick()
                       Assert.True(f.IsDisposed OrElse Not f.Visible)
                   End Sub)
        End Sub

    End Class

End Namespace
