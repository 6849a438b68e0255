Imports System.IO
Imports Masking

Namespace MaskingTests

    ''' <summary>Drives 010's setup form Trial as the program joins it (the start form's default instance, its boxes,
    ''' combos and buttons, the response boxes, FinalRes and MASK), with a calibrated temporary PSYCHOACOUSTICS
    ''' folder: 1 V gives 100.6 dB SPL, so the highest sine level is 100 dB.</summary>
    Public Class MaskingTests

        Private Shared ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "masking_tests" & Process.GetCurrentProcess().Id)
        Private Shared ReadOnly AppRoot As String = Path.Combine(Root, "Masking")

        Private Shared Function Setup() As Trial
            If Directory.Exists(Root) Then Directory.Delete(Root, True)
            WriteCalibration(Root, 1.0, 1.0, 100.6)
            File.Copy(Path.Combine(Suite, "numlock.exe"), Path.Combine(Root, "numlock.exe"))
            Environment.SetEnvironmentVariable("PSYCHOACOUSTICS", Root)
            Environment.SetEnvironmentVariable("DSOUND_SPEED", "50")
            Directory.SetCurrentDirectory(Root)
            Trial.calrelin = True
            Dim form = Global.Masking.My.MyProject.Forms.Trial
            form.Show()
            Return form
        End Function

        Private Shared Function Main() As MASK
            Return Global.Masking.My.MyProject.Forms.MASK
        End Function

        ''' <summary>A 1 kHz tone of 500 ms in a 1 kHz, 200 Hz wide band of 500 ms at 65 dB, as MASKExample.in.</summary>
        Private Shared Sub Fill(form As Trial, subject As String, method As Integer, maskingType As Integer)
            form.SubjectTextBox.Text = subject
            form.EarTextBox.Text = "L"
            form.MaskingTypeComboBox.SelectedIndex = maskingType
            Enter(form.SignalFrequencyTextBox, "1000")
            Enter(form.SignalLevelTextBox, "65")
            Enter(form.SIMSignalDurationTextBox, "500")
            Enter(form.SIMSignalRiseDecayTimeTextBox, "10")
            Enter(form.NBCentreFrequencyTextBox, "1000")
            Enter(form.NBBandwidthTextBox, "200")
            Enter(form.NoiseLevelTextBox, "65")
            Enter(form.MaskerDurationTextBox, "500")
            Enter(form.RiseDecayTimesTextBox, "10")
            Enter(form.AsynchronyTextBox, "0")
            Enter(form.ISITextBox, "300")
            Enter(form.RLRTextBox, "4")
            form.MethodComboBox.SelectedIndex = method
            form.DecisionComboBox.SelectedIndex = 0
            form.NoOfTurnpointsComboBox.SelectedIndex = 0
        End Sub

        <Fact>
        Public Sub EnteredValuesFillMaskAndAreChecked()
            Run(Sub()
                    Dim form = Setup()
                    Assert.Equal(AppRoot, MASK.ApplicationRootDirectory)
                    Assert.Equal("WINDOWS 10", MASK.OSName)
                    Assert.Equal(0, form.NoiseLevelTypeComboBox.SelectedIndex)
                    Assert.Equal(100.0, MASK.MaxLevelForSine)
                    Assert.Equal(88.0, Main().MaxLevelForNoise)
                    Fill(form, "Ann", 0, 0)
                    Assert.Equal("Ann", MASK.Subject)
                    Assert.Equal(1000.0, Main().SignalFrequency)
                    Assert.Equal(65.0, MASK.SignalLevel)
                    Assert.Equal(500.0, MASK.MaskerDuration)
                    Assert.Equal(42.0, MASK.PSDofNoise)
                    Assert.Equal(4.0, Main().RandomLevelRange)
                    Assert.Equal(8, Main().TotalNofTurnpoints)
                    Enter(form.RLRTextBox, "12")
                    Assert.Equal("", form.RLRTextBox.Text)
                    Assert.Equal(4.0, Main().RandomLevelRange)
                    Enter(form.SignalLevelTextBox, "101")
                    Assert.Equal(65.0, MASK.SignalLevel)
                End Sub)
            Assert.Equal(2, Messages.Count)
            Assert.Equal("Number >=0 and <10 expected!", Messages(0))
            Assert.Equal("Number from a range of (10 : 100) expected!", Messages(1))
        End Sub

        <Fact>
        Public Sub SaveWritesTheInputFileAndLoadReadsItBack()
            Dim saved As String = Path.Combine(AppRoot, "Input_data", "Ann", "Ann.in")
            Dim lines As String() = Nothing
            Run(Sub()
                    Dim form = Setup()
                    Fill(form, "Ann", 0, 0)
                    form.SaveInDtataButton.PerformClick()
                    Assert.True(MASK.DataHasBeenSaved)
                    form.SubjectTextBox.Text = "MASKExample"
                    form.SaveInDtataButton.PerformClick()
                    Assert.False(MASK.DataHasBeenSaved)
                    Enter(form.SignalFrequencyTextBox, "2000")
                    form.LoadInDataButton.PerformClick()
                    Assert.Equal("Ann", form.SubjectTextBox.Text)
                    Assert.Equal(1000.0, Main().SignalFrequency)
                    Assert.Equal("200", form.NBBandwidthTextBox.Text)
                    Assert.Equal(0, form.NoOfTurnpointsComboBox.SelectedIndex)
                    lines = File.ReadAllLines(saved)
                    File.WriteAllLines(saved, lines.Select(Function(l) If(l = "2 AFC", "4 AFC", l)))
                    form.LoadInDataButton.PerformClick()
                    Assert.Equal("", form.SubjectTextBox.Text)
                End Sub, files:={saved, saved})
            Assert.Equal(36, lines.Length)
            Assert.Equal({"48000", "Ann", "L", "1000", "65", "500", "300", "4", "10", "1000", "200", "65", "0", "42", "2 AFC", "2d1u", "0", "500", "10", "0"},
                         lines.Skip(1).Take(20).ToArray())
            Assert.Equal(2, Messages.Count)
            Assert.Contains("protected", Messages(0))
            Assert.Equal("Your input file is wrong.", Messages(1))
        End Sub

        ''' <summary>A file saved with a lower-case ear, which the ear box and the check accept, loads back.</summary>
        <Fact>
        Public Sub AFileSavedWithALowerCaseEarLoadsBack()
            Dim saved As String = Path.Combine(AppRoot, "Input_data", "Ann", "Ann.in")
            Run(Sub()
                    Dim form = Setup()
                    Fill(form, "Ann", 0, 0)
                    form.EarTextBox.Text = "r"
                    form.SaveInDtataButton.PerformClick()
                    Assert.True(MASK.DataHasBeenSaved)
                    form.SubjectTextBox.Text = "Bob"
                    form.LoadInDataButton.PerformClick()
                    Assert.Equal("Ann", form.SubjectTextBox.Text)
                    Assert.Equal("r", form.EarTextBox.Text)
                End Sub, files:={saved})
            Assert.Empty(Messages)
        End Sub

        ''' <summary>A result file takes the next number not in use, so it never replaces an earlier one of the day, also
        ''' where an earlier number is missing.</summary>
        <Fact>
        Public Sub SavingAResultKeepsAnEarlierFileOfTheDay()
            Dim earlier As String = Path.Combine(AppRoot, "OUT_data", "Ann", "Ann_" & Now.ToString("ddMMyy") & "_2.out")
            Run(Sub()
                    Dim form = Setup()
                    Fill(form, "Ann", 0, 0)
                    Directory.CreateDirectory(Path.GetDirectoryName(earlier))
                    File.WriteAllText(earlier, "earlier run")
                    Global.Masking.My.MyProject.Forms.ResponseBox.SaveResults()
                    Assert.Equal("Ann_" & Now.ToString("ddMMyy") & "_3.out", Main().Nazwa)
                End Sub)
            Assert.Equal("earlier run", File.ReadAllText(earlier))
        End Sub

        ''' <summary>Answers the running box until FinalRes opens: right while the tracked level is on the easy side
        ''' of 'turn', wrong otherwise, so the track turns there.</summary>
        Private Shared Function Answer(buttons As Button(), easy As Func(Of Boolean)) As FinalRes
            Dim result As FinalRes = Nothing
            Assert.True(WaitFor(Function()
                                    result = Application.OpenForms.OfType(Of FinalRes)().FirstOrDefault()
                                    If result IsNot Nothing Then Return True
                                    If buttons(0).Enabled Then
                                        Dim right = Main().SignalInterval
                                        buttons(If(easy(), right, right Mod buttons.Length + 1) - 1).PerformClick()
                                    End If
                                    Return False
                                End Function, 240))
            Return result
        End Function

        <Fact>
        Public Sub A2AFCRunOnTheSignalLevelSavesTheResultAndShowsIt()
            Dim threshold As Double
            Run(Sub()
                    Dim form = Setup()
                    Fill(form, "Ann", 0, 0)
                    form.StartButton.PerformClick()
                    Assert.False(form.Enabled)
                    Dim box = Application.OpenForms.OfType(Of ResponseBox)().Single()
                    Assert.True(File.Exists(Path.Combine(AppRoot, "#.wav")))
                    Dim result = Answer({box.ResponseButton1, box.ResponseButton2}, Function() MASK.SignalLevel > 50)
                    Assert.Equal(" The level of the signal at the detection threshold is equal to: ", result.Label1.Text)
                    threshold = Math.Round(Main().Res(1), 1)
                    Assert.InRange(threshold, 44.0, 56.0)
                    Assert.Equal(threshold.ToString(), result.TextBox1.Text)
                    result.Button1.PerformClick()
                    Assert.True(form.Enabled)
                    Assert.True(form.StartButton.Visible)
                End Sub)
            Dim outs = Directory.GetFiles(Path.Combine(AppRoot, "OUT_data", "Ann"), "Ann_" & Now.ToString("ddMMyy") & "_1.out")
            Dim lines = File.ReadAllLines(outs.Single())
            Assert.Equal("Masking  determination for noise masker using 2 AFC and 2d1u  decision rule.", lines(1))
            Assert.Equal("Fixed masker level ", lines(2))
            Assert.StartsWith("Threshold  (ARITHMETIC mean of last 6 turnpoints) =  " & threshold & " dB SPL", lines(24))
            Assert.Empty(Messages)
        End Sub

        <Fact>
        Public Sub A3AFCRunOnTheNoiseLevelByKeypadSavesTheResult()
            Run(Sub()
                    Dim form = Setup()
                    Fill(form, "Bob", 1, 1)
                    form.StartButton.PerformClick()
                    Dim box = Application.OpenForms.OfType(Of ResponseBox_3AFC)().Single()
                    box.KeyboardButton.PerformClick()
                    Dim result As FinalRes = Nothing
                    Assert.True(WaitFor(Function()
                                            result = Application.OpenForms.OfType(Of FinalRes)().FirstOrDefault()
                                            If result IsNot Nothing Then Return True
                                            If Main().KeyBoardActive AndAlso box.ResponseButton3.Enabled Then
                                                Dim right = Main().SignalInterval
                                                Dim key = If(MASK.NoiseLevel < 75, right, right Mod 3 + 1)
                                                Raise(box.KeyboardButton, "KeyDown", New KeyEventArgs(Keys.NumPad1 + key - 1))
                                            End If
                                            Return False
                                        End Function, 240))
                    Assert.Equal("The level of the noise at the detection threshold is equal: ", result.Label1.Text)
                    Assert.InRange(Main().Res(1), 69.0, 81.0)
                End Sub)
            Dim lines = File.ReadAllLines(Directory.GetFiles(Path.Combine(AppRoot, "OUT_data", "Bob")).Single())
            Assert.Equal("Fixed signal level", lines(2))
            Assert.Empty(Messages)
        End Sub

        <Fact>
        Public Sub LevelsTooHighStopTheRunWithoutPlayingOn()
            Run(Sub()
                    Dim form = Setup()
                    Fill(form, "Ann", 0, 1)
                    form.StartButton.PerformClick()
                    Dim box = Application.OpenForms.OfType(Of ResponseBox)().Single()
                    For i = 1 To 3
                        Assert.True(WaitFor(Function() box.ResponseButton1.Enabled))
                        box.ResponseButton1.PerformClick()
                    Next
                    MASK.SignalLevel = 110
                    Assert.True(WaitFor(Function() box.ResponseButton1.Enabled OrElse Not box.Visible))
                    box.ResponseButton1.PerformClick()
                    Assert.False(box.Visible)
                    Assert.False(box.ResponseButton1.Enabled)
                    Assert.True(form.Enabled)
                End Sub)
            Assert.Equal({"Levels are too high"}, Messages.ToArray())
        End Sub

        <Fact>
        Public Sub BackShowsMaskWithItsAboutBox()
            Run(Sub()
                    Dim form = Setup()
                    form.Button2.PerformClick()
                    Assert.True(form.IsDisposed)
                    Assert.True(Main().Visible)
                    Main().AboutToolStripMenuItem.PerformClick()
                    Dim about = Global.Masking.My.MyProject.Forms.AboutBox1
                    Assert.True(about.Visible)
                    Assert.Equal("Copyright by Dana Roe", about.LabelCopyright.Text)
                    Assert.StartsWith("This is the MASKING program", about.TextBoxDescription.Text)
                End Sub)
        End Sub

        ''' <summary>The program as it runs (Trial the main form, ending with its last open form): Back shows MASK and the
        ''' program stays; MASK's Masking button opens the setup again in the same folder, and QUIT ends the program.</summary>
        <Fact>
        Public Sub BackShowsMaskWhoseMaskingButtonReopensTheSetup()
            Dim reopened = False
            Run(Sub()
                    Dim forms = Global.Masking.My.MyProject.Forms
                    Dim steps As New Timer With {.Interval = 500}
                    AddHandler steps.Tick, Sub()
                                               If Not Main().Visible Then
                                                   forms.Trial.Button2.PerformClick()
                                                   Return
                                               End If
                                               steps.Stop()
                                               Main().MaskingButton.PerformClick()
                                               reopened = forms.Trial.Visible And Not Main().Visible And MASK.ApplicationRootDirectory = AppRoot
                                               Main().QUITToolStripMenuItem.PerformClick()
                                           End Sub
                    steps.Start()
                    Setup()
                    GetType(Trial).Assembly.EntryPoint.Invoke(Nothing, {New String() {}})
                End Sub)
            Assert.True(reopened)
        End Sub

    End Class

End Namespace
