Imports System.IO
Imports SWPTC_ANALYSIS

Namespace SWPTCAnalysisTests

    ''' <summary>SWPTC_ANALYSIS as 014 starts it: SWPTC_MAIN in the launcher's folder, with Settings, Calibration and Trial.</summary>
    Public Class SWPTCAnalysisTests

        Private Shared ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "SWPTCAnalysisTests")

        Private Shared ReadOnly Property Forms As Global.SWPTC_ANALYSIS.My.MyProject.MyForms
            Get
                Return Global.SWPTC_ANALYSIS.My.MyProject.Forms
            End Get
        End Property

        ''' <summary>Starts SWPTC_MAIN in a folder holding the launcher's calibration (99.6 dB at full scale).</summary>
        Private Shared Sub Start()
            If Directory.Exists(Folder) Then Directory.Delete(Folder, True)
            UI.WriteCalibration(Folder, 1, 0.01, 59.6)
            Environment.SetEnvironmentVariable("PSYCHOACOUSTICS", Folder)
            Directory.SetCurrentDirectory(Folder)
            Forms.SWPTC_MAIN.Show()
        End Sub

        ''' <summary>Opens Trial from SWPTC_MAIN's button.</summary>
        Private Shared Function OpenTrial() As Trial
            Start()
            Forms.SWPTC_MAIN.TrialButton.PerformClick()
            Return Forms.Trial
        End Function

        <Fact>
        Public Sub StartWritesTheExampleResultFilesAndSetsTheLevelLimits()
            UI.Run(Sub()
                       Start()
                       Assert.Equal(99, SWPTC_MAIN.MaxLevelForSine)
                       Assert.Equal(87, SWPTC_MAIN.MaxLevelForNoise)
                       Assert.Equal(16, SWPTC_MAIN.SoundCardResolution)
                       Dim examples = Path.Combine(Folder, "out_data", "Example")
                       Assert.Equal({191, 157, 181, 197}, {1, 2, 3, 4}.Select(Function(n) File.ReadAllLines(Path.Combine(examples, "Example_" & n & ".out")).Length).ToArray())
                       Assert.True(Forms.SWPTC_MAIN.TrialButton.Enabled)
                   End Sub)
        End Sub

        <Fact>
        Public Sub SettingsShowsTheFilesValuesAndRefusesANegativeVoltage()
            UI.Run(Sub()
                       Start()
                       Forms.SWPTC_MAIN.SettingsButton.PerformClick()
                       Dim settings = Forms.Settings
                       Assert.Equal("0.01", settings.VoltageTextBox.Text)
                       Assert.Equal("59.6", settings.HeadphonesEmitsTextBox.Text)
                       Assert.Equal("22050", settings.SamplingRateTextBox.Text)
                       UI.Enter(settings.VoltageTextBox, "-1")
                       Assert.Equal("Number >0 expected!", UI.Messages.Single())
                       Assert.Equal(0.01, SWPTC_MAIN.Voltage)
                       Assert.Equal("", settings.VoltageTextBox.Text)
                       UI.Enter(settings.VoltageTextBox, "0.5")
                       Assert.Equal(0.5, SWPTC_MAIN.Voltage)
                   End Sub)
        End Sub

        <Fact>
        Public Sub CalibrateStartsTheMixerWritesToneAndSettingsAndCalibrationSavesTheLevels()
            UI.Run(Sub()
                       Start()
                       Forms.SWPTC_MAIN.SettingsButton.PerformClick()
                       Dim settings = Forms.Settings
                       UI.Enter(settings.VoltageTextBox, "0.5")
                       ' The start takes the stand-in beside the running exe; here that is the test runner's folder.
                       Assert.EndsWith("\sndvol.exe", SWPTC_MAIN.SystemMixer)
                       SWPTC_MAIN.SystemMixer = Path.Combine(UI.Suite, "sndvol.exe")
                       UI.Raise(settings.CalibrateTexbox, "Click")
                       Assert.False(SWPTC_MAIN.MixerProcess.HasExited)
                       Assert.Equal(44 + 220500 * 4, New FileInfo(Path.Combine(Folder, "Calibration_Tone_16B.wav")).Length)
                       Assert.Equal("0.5", File.ReadAllLines(Path.Combine(Folder, "voltage.txt"))(0))
                       Assert.Equal("59.6", File.ReadAllLines(Path.Combine(Folder, "Headphones.txt"))(0))
                       Dim calibration = Application.OpenForms.OfType(Of Calibration)().Single()
                       Assert.True(calibration.Visible)
                       Assert.False(settings.Visible)
                       UI.Enter(calibration.MeasuredVoltageTextBox, "2")
                       calibration.ContinueButton.PerformClick()
                       Assert.True(SWPTC_MAIN.MixerProcess.WaitForExit(5000))
                       Assert.Equal("2", File.ReadAllLines(Path.Combine(Folder, "calib.txt"))(0))
                       Assert.Equal(Math.Round(20 * Math.Log10(2 / (0.5 * 10 ^ (-59.6 / 20)))), SWPTC_MAIN.MaxLevelForSine)
                       Assert.StartsWith("Maximum level for a sinewave", UI.Messages.Last())
                       Assert.False(calibration.Visible)
                   End Sub)
        End Sub

        <Fact>
        Public Sub TrialOptionsAreCheckedAndKeptAndTheNoisesExcludeEachOther()
            UI.Run(Sub()
                       Dim form = OpenTrial()
                       form.LowPassNoisePresentCheckBox.Checked = True
                       UI.Enter(form.LBNCutOffFrequencyTextBox, "5000")
                       Assert.Equal("Number >=10 and <4000 expected!", UI.Messages.Single())
                       Assert.Equal("", form.LBNCutOffFrequencyTextBox.Text)
                       UI.Enter(form.LBNCutOffFrequencyTextBox, "1000")
                       Assert.Equal(1000, SWPTC_MAIN.LBNCutOffFrequency)
                       form.TENSPLNoiseCheckBox.Checked = True
                       Assert.True(SWPTC_MAIN.TENSPLNoisePresent)
                       Assert.False(SWPTC_MAIN.LowPassNoisePresent)
                       Assert.False(form.LowPassNoisePresentCheckBox.Checked)
                       form.WicherCheckBox.Checked = True
                       form.WicherComboBox.SelectedItem = "AM Band of Noise"
                       Assert.Equal("AM Band of Noise", SWPTC_MAIN.SelectiononOfAdditionalSignals)
                       Assert.True(form.AddsigsTextBox5.Visible)
                       Assert.False(form.AddsigsTextBox6.Visible)
                       UI.Enter(form.AddsigsTextBox5, "0.5")
                       Assert.Equal(0.5, AddSigs.AMDepthOfAddedNoise)
                   End Sub)
        End Sub

        ''' <summary>A refused cutoff, lowpass-noise level or TEN level is not kept: the value taken before stays in use.</summary>
        <Fact>
        Public Sub RefusedTrialValuesAreNotStored()
            UI.Run(Sub()
                       Dim form = OpenTrial()
                       form.LowPassNoisePresentCheckBox.Checked = True
                       UI.Enter(form.LBNCutOffFrequencyTextBox, "1000")
                       UI.Enter(form.LBNCutOffFrequencyTextBox, "5000")
                       UI.Enter(form.LBNTotalLevelTextBox, "70")
                       UI.Enter(form.LBNTotalLevelTextBox, "500")
                       form.TENSPLNoiseCheckBox.Checked = True
                       UI.Enter(form.TENLevelTextBox, "50")
                       UI.Enter(form.TENLevelTextBox, "500")
                       Assert.Equal(3, UI.Messages.Count)
                       Assert.Equal(1000, SWPTC_MAIN.LBNCutOffFrequency)
                       Assert.Equal(70, SWPTC_MAIN.LBNTotalLevel)
                       Assert.Equal(50, SWPTC_MAIN.TENSPLLevel)
                   End Sub)
        End Sub

        <Fact>
        Public Sub SaveAsWritesTheMainInputFileAfterItsCheck()
            UI.Run(Sub()
                       Dim form = OpenTrial()
                       form.LowPassNoisePresentCheckBox.Checked = True
                       form.SaveAsButton.PerformClick()
                       Assert.Equal("Check the cutoff frequency and level of the lowpass noise.", UI.Messages.Single())
                       UI.Enter(form.LBNCutOffFrequencyTextBox, "1000")
                       UI.Enter(form.LBNTotalLevelTextBox, "70")
                       Dim saved = Path.Combine(Folder, "in_data", "Example.in")
                       UI.Files.Enqueue(saved)
                       form.SaveAsButton.PerformClick()
                       Dim lines = File.ReadAllLines(saved)
                       Assert.Equal(23, lines.Length)
                       Assert.Equal({"Example", "R", "1000"}, lines.Skip(5).Take(3).ToArray())
                       Assert.Equal({"LOW Pass Noise Parameters Section", "True", "1000", "70", "End of Input file"}, lines.Skip(18).ToArray())
                   End Sub)
        End Sub

        <Fact>
        Public Sub AdditionalSignalIsSavedAndLoadedBackAndARefusedSaveDoesNotNestTheFolder()
            UI.Run(Sub()
                       Dim form = OpenTrial()
                       form.WicherCheckBox.Checked = True
                       form.WicherComboBox.SelectedItem = "Tone"
                       form.AWSaveAsButton.PerformClick()
                       form.AWSaveAsButton.PerformClick()
                       Assert.Equal(2, UI.Messages.Where(Function(m) m = "Fill in every field of the Tone first.").Count())
                       Assert.False(Directory.Exists(Path.Combine(Folder, "AW_in_data", "AW_in_data")))
                       UI.Enter(form.AddSigSTextBox1, "500")
                       UI.Enter(form.AddSigsTextBox2, "40")
                       Dim saved = Path.Combine(Folder, "AW_in_data", "Tone.in")
                       UI.Files.Enqueue(saved)
                       form.AWSaveAsButton.PerformClick()
                       form.WicherComboBox.SelectedItem = "Pink Noise"
                       AddSigs.CarrierFrequencyOfAddedTone = 0
                       UI.Files.Enqueue(saved)
                       form.AWLoadButton.PerformClick()
                       Assert.Equal("Tone", SWPTC_MAIN.SelectiononOfAdditionalSignals)
                       Assert.Equal(500, AddSigs.CarrierFrequencyOfAddedTone)
                       Assert.Equal(40, AddSigs.LevelOfAddedTone)
                       Assert.Equal("500", form.AddSigSTextBox1.Text)
                       Assert.False(form.AddsigsTextBox3.Visible)
                   End Sub)
        End Sub

    End Class

End Namespace
