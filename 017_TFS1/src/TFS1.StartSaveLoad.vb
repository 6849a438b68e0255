Partial Public Class TFS1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' This reads the practice or non-practice settings and prepares the mixer for this OS. For a
    ''' multi-run session it loads the next run's block from SSS, then resets the trial counters and
    ''' starts input validation.
    ''' </summary>
    Sub StartMeasurementButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartMeasurementButton.Click
        '
        'Clicking "Get Levels" button - ends up here
        '

        Dim mbr As New MsgBoxResult()
        mbr = MsgBoxResult.Ok

        '
        If InitialChoice.CF_Factor = True Then
            InitialChoice.Sleep(InitialChoice.AdditionalDelayForNorratia * 1000) ' additional delay for one particular desktop PC
            ' DoEvents lets pending window messages run after the wait.
            Application.DoEvents()
        End If
        '
        If InitialChoice.AMexperiment = False Then
            If InitialChoice.TFS1PracticeButtonPressed = True Then
                ' the PraticingButton for showing stimulus parameters is pressed
                ' TFS_practice subroutine will be used to display stimulus parameters
                TFS1PracticeMode()
            End If
            '
            If InitialChoice.TFS1PracticeButtonPressed = False Then
                ' the PraticingButton for showing stimulus parameters is not pressed
                ' non-practice subroutine will be used
                TFS1NonPracticeMode()
            End If
        End If
        '
        'Calibration of amplifiers and check whether everything is ready for experiment
        Dim CalibrationOK As Boolean
        Dim LevelGetter As GetMixerReady
        LevelGetter = New GetMixerReady()
        '
NewLabel:
        '
        If (InitialChoice.OSName = "WINXP" Or InitialChoice.OSName = "WIN2000") Then
            ' If OSName is in neither list, CalibrationOK keeps its default False, and the form
            ' hides and returns to InitialChoice.
            If ((InitialChoice.OSName = "WINXP" Or InitialChoice.OSName = "WIN2000") And LevelGetter.SetMixerForExperiment) Then
                CalibrationOK = True
            Else
                CalibrationOK = False
            End If
        End If
        '
        If (InitialChoice.OSName = "WIN7" Or InitialChoice.OSName = "WIN-VISTA" Or InitialChoice.OSName = "WIN8.1" Or InitialChoice.OSName = "WINDOWS 8" Or InitialChoice.OSName = "WINDOWS 10" Or InitialChoice.OSName = "WINDOWS 11") Then
            If ((InitialChoice.OSName = "WIN7" Or InitialChoice.OSName = "WIN-VISTA" Or InitialChoice.OSName = "WIN8.1" Or InitialChoice.OSName = "WINDOWS 8" Or InitialChoice.OSName = "WINDOWS 10" Or InitialChoice.OSName = "WINDOWS 11") And Win7Mixer.SetWin7MixerForExperiment()) Then
                CalibrationOK = True
            Else
                CalibrationOK = False
            End If
            ' Volume settings are restored whether or not the mixer setup succeeded.
            InitialChoice.RestoreVolumeSettings_LimitedForWin7()
        End If
        '

        If CalibrationOK Then
            '
            '
            ' Run number is to displayed, updatred and saved
            '
            If (MultiRunExperiment = True And SuccesfulySaved) Then
                ' we need to increase Run number only if it is saved (i.e. "succesfully saved" eqal to "true"), and at the very start of multi run experiment run number is set to zero which is just results in run number be equal to "1" this time)
                RunNumber = RunNumber + 1
                ' Clearing the flag means a second click cannot advance the run again until
                ' SuccesfulySaved is True once more.
                SuccesfulySaved = False
                RunNumberTextBox.Text = System.Convert.ToString(RunNumber) + " out of " + System.Convert.ToString(TotalNumberOfRuns)

                RunNumberTextBox.Visible = True
                RunNumberTextBox.Refresh()
                '
                ' the input parameters are read from the input array and updated in input window
                Dim pp As Integer
                ' Each run takes a block of 12 lines in SSS after the run count in SSS(0) (19 in
                ' Student mode), with fields at block offsets 1 to 11. For example, RunNumber 3
                ' gives pp = 24, so Subject is read from SSS(25) and the Ear from SSS(34).
                pp = 12 * (RunNumber - 1)
                If InitialChoice.Student Then pp = 19 * (RunNumber - 1)

                'additional stimulus related output are displayed in the window
                MainGroupBox.Text = "Input data -------------- Maximum level for a sinewave = " + CStr(Math.Round(ExtraFunctions.LevelCalc(CurrentVoltage, InitialChoice.UZero), 0)) + " dB SPL"
                Subject = SSS(1 + pp)
                SubjectTextBox.Text = (SSS(1 + pp))
                FundamentalFrequency = SSS(2 + pp)
                FundamentalFrequencyTextBox.Text = SSS(2 + pp)
                LowestComponentInPassband = SSS(3 + pp)
                LowestComponentTextBox.Text = SSS(3 + pp)
                SignalLevel = SSS(4 + pp)
                SignalLevelTextBox.Text = SSS(4 + pp)
                isi_MS = SSS(5 + pp)
                isi = isi_MS / 1000
                ISITextBox.Text = SSS(5 + pp)
                sig_dur_TFS1_MS = SSS(6 + pp)
                sig_dur_TFS1 = sig_dur_TFS1_MS / 1000
                StimulusDurationTextBox.Text = SSS(6 + pp)
                StartingDeviation = SSS(7 + pp)
                StartingFrequencyDeviationTextBox.Text = SSS(7 + pp)
                NoiseLevelPer1kERB = SSS(8 + pp)
                NoiseLevelTextBox.Text = SSS(8 + pp)
                '
                If SSS(9 + pp) = "RANDOM" Then
                    ComponentPhases = "RANDOM"
                    ComponentsPhaseComboBox.SelectedIndex = 0
                    ComponentsPhaseComboBox.SelectedText = "RANDOM"
                End If
                '
                If SSS(9 + pp) = "COSINE" Then
                    ComponentsPhaseComboBox.SelectedIndex = 1
                    ComponentsPhaseComboBox.SelectedText = "COSINE"
                End If
                '
                If SSS(9 + pp) = "'1,3'" Then
                    ComponentsPhaseComboBox.SelectedIndex = 2
                    ComponentsPhaseComboBox.SelectedText = "'1,3'"
                End If
                '
                EarTextBox.Text = SSS(10 + pp)
                InitialChoice.Ear = SSS(10 + pp)
                NoCompsWithinPassbandTextBox.Text = SSS(11 + pp)
                NoOfComponentsWithinPassband = SSS(11 + pp)
            End If
            '
            ' if multi runrun experiment set to 'FALSE'(e.g., this time we are starting new experiment), then run number is set to 'ONE'
            If MultiRunExperiment = False Then
                RunNumber = 1
            End If
            '
            TrialNumber = 0

            Label4.Hide()
            Label2.Visible = False
            Label3.Visible = False
            Label4.Visible = False
            Label5.Visible = False
            Label6.Visible = False
            DoingMeasurementNow = True
            Label7.Visible = False
            ThButton.Visible = False
            NoButton.Visible = False
            Me.Refresh()
            KeyboardButtonPressed = False
            '
            'Turn off the 'num lock'
            '
KEYBOARD:
            Dim Key As New Microsoft.VisualBasic.Devices.Keyboard
            Dim NumLockCommand As String
            If Key.NumLock = True Then
                NumLockCommand = InitialChoice.TempDirectory + "\numlock.exe"
                ' Process.Start returns without waiting, so NumLock may still be on when
                ' validation begins.
                Using numlock_proc As System.Diagnostics.Process = System.Diagnostics.Process.Start(NumLockCommand, "off")
                End Using
            End If
            '
            CorrectResponcesType2 = 0
            TrialNumberType2 = 0
            ' mbr is only ever Ok in this method, so validation always runs once calibration has
            ' succeeded.
            If mbr = MsgBoxResult.Ok Then
                TFS_InputDataValidationNew()
            End If
        Else
            Me.Hide()
            InitialChoice.Show()
        End If
    End Sub
    '
    Public Sub START()
        '
        ' this subroutine prepares various parameters for 'TRIALBYTRIAL' subroutine (noise, buttons, initial deviation, etc...)
        '
        Dim K As Integer
        Dim ResponseMessage As ResponseBox
        Dim TurnPointNumbers(NumberOfNoiseSamples) As Integer
        ' Randomize seeds Rnd from the system timer, so each run draws a different sequence.
        Randomize()
        Direction = ""
        PreviousAnswer = ""
        NumberOfCOrrectAnswers = 0
        TurnpointNumber = 0
        NoTurnPointCounter = 0
        K_Counter = 0 ' number of NO trials taking place in a row
        ' Index 0 is never cleared. Turnpoints must have an upper bound of at least
        ' TotalNofTurnpoints.
        For K = 1 To TotalNofTurnpoints
            Turnpoints(K) = 0
        Next
        '
        For K = 1 To DEV.Length - 1
            DEV(K) = 0
            DEV1(K) = 0
        Next
        '
        FrequencyDeviation = StartingDeviation
        '
        TrialNumber = 0
        '
        SubjectTextBox.ReadOnly = True
        EarTextBox.ReadOnly = True
        FundamentalFrequencyTextBox.ReadOnly = True
        CentreFrequencyTextBox.ReadOnly = True
        LowestComponentTextBox.ReadOnly = True
        StartingFrequencyDeviationTextBox.ReadOnly = True
        NoiseLevelTextBox.ReadOnly = True
        ISITextBox.ReadOnly = True
        StimulusDurationTextBox.ReadOnly = True
        SignalLevelTextBox.ReadOnly = True
        NoCompsWithinPassbandTextBox.ReadOnly = True
        MainGroupBox.Width = 780
        MainGroupBox.Refresh()
        '
        Label2.Visible = False  ' small label under the Yes button
        '
        ' noise is read from file
        Noise = ReadNoiseFile(NoiseType)
        '
        ' buttons 'Start' and 'No' are hiding in order to minimize a chance accidental button presses
        ThButton.Visible = False
        NoButton.Visible = False
        '
pause200:
        ExtraFunctions.pause(100)
        '
        FundamentalFrequency = Convert.ToDouble(FundamentalFrequencyTextBox.Text)
        LowestComponentInPassband = Convert.ToDouble(LowestComponentTextBox.Text)
        ' Writing the value back shows the text in its parsed numeric form.
        LowestComponentTextBox.Text = LowestComponentInPassband.ToString
        Me.Refresh()
        '

        Me.Hide()
        ResponseMessage = New ResponseBox
pause201:
        ExtraFunctions.pause(10)
        ResponseMessage.Show()
    End Sub
    '
    Private Sub SubjectTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SubjectTextBox.TextChanged
        '  user typed new text for 'Subject'
        SubjectTextBoxTextChanged = True
    End Sub
    '
    Private Sub CentreFrequencyTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CentreFrequencyTextBox.TextChanged
        '  user typed new text for 'CentreFrequency'
        CentreFrequencyTextBoxTextChanged = True
    End Sub
    '
    Sub StartingFrequencyDeviationTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles StartingFrequencyDeviationTextBox.TextChanged
        ' user typed new text for 'StartingFrequencyDeviationTextBox' (and possibly for 'FundamentalFrequencyTextBox'

        FundamentalFrequencyTextBoxTextChanged = True
        StartingFrequencyDeviationTextBoxTextChanged = True
    End Sub
    '
    Private Sub StimulusDurationTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles StimulusDurationTextBox.TextChanged
        'The user typed new text for 'StimulusDuration_Durations'
        StimulusDurationTextBoxTextChanged = True
    End Sub
    '
    Private Sub ISITexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ISITextBox.TextChanged
        'The user typed new text for 'isi'
        ISITextBoxTextChanged = True
    End Sub
    '
    Private Sub SaveInputData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveInputDataButton.Click
        MainGroupBox.Width = 780
        MainGroupBox.Refresh()
        Dim Ex_nonpract As String
        Try
            If InitialChoice.Ear = "" Or Subject = "" Or StartingDeviation = 0 Or FundamentalFrequency < 35 Or ISITextBox.Text = "" Then
                Dim Test_Saving As Double
                ' Following is in order to get rid of warning msg in output in case those input parameters are just blank (zero would not produce this warning). So that subroutine stops here, never goes in action!
                Test_Saving = Convert.ToDouble("")
            End If
            ExtraCounter = 0
            Dim LevelCheck As Double
            LevelCheck = Convert.ToDouble(CurrentVoltage)
            SignalLevel = Convert.ToDouble(SignalLevelTextBox.Text)
            Dim LevelCheck1 As Double
            LevelCheck1 = Convert.ToDouble(NoiseLevelPer1kERB)
            ' The total covers four stimuli and three inner gaps. For example, 0.4 and 0.1 give
            ' 4*0.4 + 3*0.1 = 1.9.
            sig_dur_total = 4 * Convert.ToDouble(sig_dur_TFS1) + 3 * Convert.ToDouble(InnerISI)
            ' This allows 40 harmonics above the centre frequency. For example, CentreFrequency
            ' 2000 with FundamentalFrequency 200 gives 50 components.
            NumberOfComponents = Int((CentreFrequency / FundamentalFrequency) + 40)
            ' The highest component is kept at or below 19000. For example, F0 = 500 and CF = 4000
            ' gives 48 components, 24000 is too high, so the count becomes 38.
            If NumberOfComponents * FundamentalFrequency > 19000 Then
                NumberOfComponents = Math.Floor(19000 / FundamentalFrequency)
            End If
            If InitialChoice.AMexperiment = False Then
                ' The starting shift is limited to half the fundamental. For example, F0 = 100
                ' caps it at 50.
                If StartingDeviation > 0.5 * FundamentalFrequency Then
                    StartingDeviation = 0.5 * FundamentalFrequency
                    StartingFrequencyDeviationTextBox.Text = Convert.ToString(StartingDeviation)
                    StartingFrequencyDeviationTextBox.Refresh()
                    MsgBox("Starting frequency shift was reduced !!", , "TFS warning message")

                End If

            End If
            '
            ExtraFunctions.pause(100)
            Label6.Visible = False
            Label5.Visible = False
            ThButton.Visible = False
            NoButton.Visible = False

            ' This array has 21 slots. Slots not filled are written as empty lines by
            ' WriteAllLines. The loader stops at the first empty line, so they never reach SSS.
            Dim Input_Data(20) As String
            ' check if directory Input_data exists and create if not

            System.IO.Directory.SetCurrentDirectory(InitialChoice.ApplicationRootDirectory)
            CurrentDirectory = System.IO.Directory.GetCurrentDirectory()

            If System.IO.Directory.Exists("Input_data") = False Then
                System.IO.Directory.CreateDirectory("Input_data")
            End If
            ' moves to "Input_data" directory

            System.IO.Directory.SetCurrentDirectory("Input_data")
            '
            If System.IO.Directory.Exists(Subject) = False Then
                ' Subject is used as both a folder name and a file name, so it must be a valid
                ' path segment.
                System.IO.Directory.CreateDirectory(Subject)
            End If
            '
            System.IO.Directory.SetCurrentDirectory(Subject)
            '
            '
            ' standard TFS1 parameters
            '
            Input_Data(0) = TotalNumberOfRuns.ToString
            Input_Data(1) = Subject.ToString
            Input_Data(2) = FundamentalFrequency.ToString
            Input_Data(3) = Convert.ToString(LowestComponentInPassband)
            Input_Data(4) = SignalLevel.ToString
            Input_Data(5) = isi_MS.ToString
            Input_Data(6) = sig_dur_TFS1_MS.ToString
            Input_Data(7) = StartingDeviation.ToString

            Input_Data(8) = NoiseLevelPer1kERB.ToString
            If ComponentPhases.ToUpper = "RANDOM" Then
                Input_Data(9) = "RANDOM"
            End If

            If ComponentPhases.ToUpper = "COSINE" Then
                Input_Data(9) = "COSINE"
            End If
            If ComponentPhases.ToUpper = "'1,3'" Then
                Input_Data(9) = "'1,3'"
            End If
            '
            Input_Data(10) = Convert.ToString(InitialChoice.Ear)
            Input_Data(11) = Convert.ToString(NoOfComponentsWithinPassband)
            If InitialChoice.Student = False Then
                Input_Data(12) = "End"
            Else
                '
                ' additional subjects in Student mode (no AM option, factors FM, Sin Bands)
                '
                Input_Data(12) = InitialChoice.SignalType
                Input_Data(13) = InitialChoice.BandwidthType
                Input_Data(14) = InitialChoice.Bandwidth
                Input_Data(15) = InitialChoice.RandomLevelRangeForNoiseBands
                Input_Data(16) = InitialChoice.DeviationType
                Input_Data(17) = InitialChoice.FMRate
                Input_Data(18) = InitialChoice.FMStartingDeviation
                Input_Data(19) = "End"
            End If
            '
            ' Additional subjects in AM mode (no Student option, factors AM only)
            '
            If InitialChoice.AMexperiment = False Then
                If InitialChoice.Student = False Then
                    Input_Data(12) = "End"
                End If
            Else
                Input_Data(12) = InitialChoice.AMRate
                Input_Data(13) = InitialChoice.AMDepth
                Input_Data(14) = InitialChoice.AMRandomLevelRange
                Input_Data(15) = InitialChoice.ModulationType
                Input_Data(16) = "End"
            End If
            ' depending if AM option is on, input file extension for FM vs In AM
            '
            If InitialChoice.AMexperiment = True Then
                Ex_nonpract = Subject + ".inAM"
            Else
                Ex_nonpract = Subject + ".in"
            End If
            '
            If String.Equals(Ex_nonpract, "Example.in", StringComparison.OrdinalIgnoreCase) Then
                MsgBox("File Example.in is protected, ReadOnly file." + vbNewLine + "Choose any other name for subject to run experiment.")
                InitialChoice.DataHasBeenSaved = False
            Else
                System.IO.File.WriteAllLines(Ex_nonpract, Input_Data)
                InitialChoice.DataHasBeenSaved = True
            End If
            ' we are moving back inot root directory
            System.IO.Directory.SetCurrentDirectory(CurrentDirectory)
            MainGroupBox.Width = 780
FinishSaving:

        Catch ex As Exception
            If SubjectTextBox.Text = "" Or FundamentalFrequencyTextBox.Text = "" Or StartingFrequencyDeviationTextBox.Text = "" Or CentreFrequencyTextBox.Text = "" Or LowestComponentTextBox.Text = "" Or SignalLevelTextBox.Text = "" Or StimulusDurationTextBox.Text = "" Or ISITextBox.Text = "" Or NoiseLevelTextBox.Text = "" Or EarTextBox.Text = "" Then
                MsgBox("Update your input data !", , "TFS1 warning message")
            Else
                If FundamentalFrequency < 35 Then
                    MsgBox("Fundamental frequency should not be lower than 35 Hz.", , "TFS1 warning message")
                    FundamentalFrequencyTextBox.Text = ""
                End If
                '
                If StartingDeviation = 0 Then
                    MsgBox("Starting frequency shift should be higher than zero!", , "TFS1 warning message")
                End If
                If FundamentalFrequency >= 35 And StartingDeviation <> 0 Then
                    MsgBox("Input data has not been saved." + vbNewLine + ex.Message, , "TFS1 warning message")
                End If
            End If
            InitialChoice.DataHasBeenSaved = False
            System.IO.Directory.SetCurrentDirectory(InitialChoice.ApplicationRootDirectory)
            '
            LoadInputDataButton.Visible = True
            SaveInputDataButton.Visible = True
            StartMeasurementButton.Visible = True
            BreakButton.Visible = False
            MainGroupBox.Width = 780
        End Try

    End Sub
    '
    Private Sub LoadInputData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoadInputDataButton.Click
        Dim Path_temp As String
        Dim LastSymbolInString As String
        Dim pp As Integer
        Dim oFD As System.Windows.Forms.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Path_temp = ""
        Dim Path As String
        '
        ' moves to the root directory
        '
        System.IO.Directory.SetCurrentDirectory(InitialChoice.ApplicationRootDirectory)
        CurrentDirectory = System.IO.Directory.GetCurrentDirectory()
        '
        ' moves to "Input_data" directory
        '
        If System.IO.Directory.Exists("Input_data") = False Then
            System.IO.Directory.CreateDirectory("Input_data")
        End If
        '
        System.IO.Directory.SetCurrentDirectory("Input_data")
        '
        Path = System.IO.Directory.GetCurrentDirectory()
        '
        ' Set some properties on the dialog
        '
        If InitialChoice.AMexperiment = True Then
            oFD.Filter = "Input Files|*.inAM"
        Else
            oFD.Filter = "Input Files|*.in"
        End If
        oFD.Title = "Select an Input File to Load"
        oFD.InitialDirectory = Path
        ' Call ShowDialog and test the result
        '
        Try
            '
            If oFD.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' The OK button was pressed
                RunNumberTextBox.Visible = False
                Dim FileLines() As String = IO.File.ReadAllLines(oFD.FileName)
                Dim LineTile As String
                Dim i As Integer
                Dim j As Integer
                For i = 0 To FileLines.Length - 1
                    LineTile = FileLines(i)
                    pp = -1
                    For j = 0 To LineTile.Length - 1
                        ' Each line is cut at its first % or tab and trailing spaces are trimmed.
                        ' pp stays -1 when the line has no marker.
                        If LineTile(j) = "%" Or System.Convert.ToInt16(LineTile(j)) = 9 Then     ' system.convert relates to tab character
                            pp = j
                            GoTo IgnoreLine
                        End If
                    Next
IgnoreLine:
                    If pp = -1 Then
                        Path_temp = RTrim(LineTile)    'trim right (to get rid of spaces in the end of a string)
                    Else
                        Path_temp = ""
                        For j = 0 To pp - 1
                            Path_temp = Path_temp + LineTile(j)
                        Next
                        Path_temp = RTrim(Path_temp)
                    End If
                    FileLines(i) = Path_temp
                Next
                ' j stops at the first empty line, so every line after it is dropped, not just the
                ' empty ones. If there is no empty line, j ends at Length and the ReDim keeps
                ' everything.
                For j = 0 To FileLines.Length - 1   ' getting ride of empty strings and changing the size of input data array
                    If FileLines(j) = "" Then
                        GoTo RemoveEmptyStrings
                    End If
                Next
RemoveEmptyStrings:
                ' An empty first line gives ReDim (-1), an empty array. SSS(0) then throws, which
                ' ends in Error 3.
                ReDim Preserve FileLines(j - 1)
                SSS = FileLines
                '
                '           unless in TFS mode, AM rate and AM depth are set to zero!
                '
                If InitialChoice.AMexperiment = False Then
                    If InitialChoice.Student = False Then
                        ' A file for N runs must end exactly at index 12*N (19*N in Student mode).
                        ' For example, 2 runs need 25 lines, indices 0 to 24. A shorter file
                        ' throws here and shows Error 3. A mismatch shows the message and ends the
                        ' loading.
                        If SSS(SSS.Length - 1) <> SSS(12 * System.Convert.ToInt16(SSS(0))) Then
                            RunNumberTextBox.Visible = False
                            MultiRunExperiment = False
                            MsgBox("Error 1 reading input file", , "TFS TESTS warning message")
                            Exit Try
                        End If
                    Else
                        If SSS(SSS.Length - 1) <> SSS(19 * System.Convert.ToInt16(SSS(0))) Then
                            RunNumberTextBox.Visible = False
                            MultiRunExperiment = False
                            MsgBox("Error 2 reading input file", , "TFS TESTS warning message")
                            Exit Try
                        End If
                    End If
                End If
                ' The directory is restored before the parsing below, which can still throw.
                System.IO.Directory.SetCurrentDirectory(CurrentDirectory)
                '
                MainGroupBox.Text = "Input data -------------- Maximum level for a sinewave = " + CStr(Math.Round(ExtraFunctions.LevelCalc(CurrentVoltage, InitialChoice.UZero), 0)) + " dB SPL"
                '
                Subject = SSS(1)
                SubjectTextBox.Text = (SSS(1))
                FundamentalFrequency = Convert.ToDouble(SSS(2))
                FundamentalFrequencyTextBox.Text = SSS(2)

                LowestComponentInPassband = Convert.ToDouble(SSS(3))
                LowestComponentTextBox.Text = SSS(3)
                SignalLevel = Convert.ToDouble(SSS(4))
                SignalLevelTextBox.Text = SSS(4)
                isi_MS = Convert.ToDouble(SSS(5))
                ' The file stores times in milliseconds, and the runtime values are in seconds.
                isi = isi_MS / 1000
                ISITextBox.Text = SSS(5)
                sig_dur_TFS1_MS = Convert.ToDouble(SSS(6))
                sig_dur_TFS1 = sig_dur_TFS1_MS / 1000
                StimulusDurationTextBox.Text = SSS(6)
                StartingDeviation = Convert.ToDouble(SSS(7))
                StartingFrequencyDeviationTextBox.Text = SSS(7)
                NoiseLevelPer1kERB = Convert.ToDouble(SSS(8))
                NoiseLevelTextBox.Text = SSS(8)
                '
                If SSS(9) = "RANDOM" Or SSS(9) = "COSINE" Or SSS(9) = "'1,3'" Then
                    If SSS(9) = "RANDOM" Then
                        ComponentPhases = "RANDOM"
                        ComponentsPhaseComboBox.SelectedIndex = 0
                    End If
                    If SSS(9) = "COSINE" Then
                        ComponentPhases = "COSINE"
                        ComponentsPhaseComboBox.SelectedIndex = 1
                    End If
                    If SSS(9) = "'1,3'" Then
                        ComponentPhases = "'1,3'"
                        ComponentsPhaseComboBox.SelectedIndex = 2
                    End If
                Else
                    Dim dummy As Double
                    ' Converting a blank string throws on purpose here. An unknown phase name
                    ' therefore ends in the Error 3 message instead of loading half the settings.
                    dummy = System.Convert.ToDouble(" ")
                End If
                '
                EarTextBox.Text = SSS(10).ToUpper
                InitialChoice.Ear = (SSS(10)).ToUpper
                NoCompsWithinPassbandTextBox.Text = SSS(11)
                NoOfComponentsWithinPassband = Convert.ToDouble(SSS(11))
                TotalNumberOfRuns = System.Convert.ToInt16(SSS(0))

                ' A multi-run file disables saving and practice. RunNumber 0 together with
                ' SuccesfulySaved True lets the first Start click move to run 1.
                If TotalNumberOfRuns > 1 Then
                    RunNumberTextBox.Visible = True
                    SuccesfulySaved = True
                    RunNumberTextBox.Text = TotalNumberOfRuns & " runs to go"
                    MultiRunExperiment = True
                    SaveInputDataButton.Enabled = False
                    PracticingButtonTFS.Enabled = False
                    '
                Else
                    MultiRunExperiment = False
                    SaveInputDataButton.Enabled = True
                    PracticingButtonTFS.Enabled = True
                End If
                RunNumber = 0
                '
                If InitialChoice.AMexperiment = False Then
                    ' The lowest component is rounded down to a whole multiple of F0 using an
                    ' exact floating-point comparison. For example, 1050 with F0 200 becomes 1000.
                    If Not LowestComponentInPassband / FundamentalFrequency = Int(LowestComponentInPassband / FundamentalFrequency) Then
                        LowestComponentInPassband = Int(LowestComponentInPassband / FundamentalFrequency) * FundamentalFrequency
                        LowestComponentTextBox.Text = LowestComponentInPassband.ToString
                        MsgBox("The frequency of the lowest component within passband was changed" + vbNewLine + "to the nearest integer multiplication of the Fundamental Frequency.")
                    End If
                Else
                    MsgBox("The carrier frequency was changed")
                End If
                Me.Refresh()
            End If
        Catch
            MsgBox("Error 3 reading input file", , "TFS TESTS warning message")
        End Try
        ' The process returns to the root directory after OK, Cancel or an error.
        System.IO.Directory.SetCurrentDirectory(InitialChoice.ApplicationRootDirectory)
        '
    End Sub
    '
End Class
