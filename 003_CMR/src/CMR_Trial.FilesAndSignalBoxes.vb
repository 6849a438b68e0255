' Collects, stores and reloads the settings of a CMR listening experiment on this form and starts
' a run. Hovering over a text box shows help and unlocks it for editing. Leaving a numeric box
' parses its text, checks the range and copies an accepted value into the shared CMR settings.
' SaveInputData writes those settings one value per line to Input_data\<Subject>\<Subject>.in, and
' LoadInDataButton_Click reads such a file back into CMR and the form. StartButton_Click
' validates, saves, prepares the sound mixer for the detected Windows version and opens the 2 AFC
' or 3 AFC response window, while several methods move the process-wide current directory and
' return it to CMR.ApplicationRootDirectory afterwards.
Imports System.IO '-> for reading and writing to a file
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports Microsoft.DirectX
Imports Microsoft.DirectX.DirectSound

Partial Public Class CMR_Trial
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes the current settings to &lt;Subject&gt;.in only after InputDataValidation succeeds.
    ''' Otherwise it shows a message and touches neither the disk nor the current directory.
    ''' CMR.DataHasBeenSaved, which StartButton_Click checks afterwards, changes only on the path
    ''' that reaches the file name test.
    ''' </summary>
    Private Sub SaveInputData()
        Dim SubjectName As String
        Dim outputString() As String
        Dim OKtoContinue As Boolean
        Dim NameForInputFile As String

        Dim CurrDir As String

        OKtoContinue = InputDataValidation()
        If OKtoContinue = True Then
            ' Indices 0 to 30 exist, but only 0 to 27 are filled, so the entries above 27 stay
            ' Nothing. Index 0 is a header line, and each field's index here is also its line
            ' number in the file, which LoadInDataButton_Click reads back into the slot one
            ' higher.
            ReDim outputString(30)

            ' The current directory is shared by the whole process, so every relative path below
            ' (Input_data, the subject folder, the .in file) depends on these calls happening in
            ' this order.
            Directory.SetCurrentDirectory(CMR.ApplicationRootDirectory)
            CurrDir = Directory.GetCurrentDirectory
            OKtoContinue = Directory.Exists("Input_data")
            If OKtoContinue = False Then
                Directory.CreateDirectory("Input_data")
            End If
            Directory.SetCurrentDirectory("Input_data") 'Switch to Input_data directory before saving files

            ' CMR.Subject is used directly as a folder name and as the file name stem, so
            ' characters not allowed in Windows paths make CreateDirectory or WriteAllLines throw.
            OKtoContinue = Directory.Exists(CMR.Subject)
            If OKtoContinue = False Then
                Directory.CreateDirectory(CMR.Subject)
            End If
            Directory.SetCurrentDirectory(CMR.Subject) 'Switch to the subject's directory before saving output there
            outputString(0) = "Input data to Comodulation Masking Release (CMR) software"
            outputString(1) = Convert.ToString(CMR.ExperimentType)  '1
            outputString(2) = Convert.ToString(CMR.SamplingRate)        '2
            outputString(3) = Convert.ToString(CMR.Subject)             '3
            outputString(4) = Convert.ToString(CMR.Ear)             '4
            outputString(5) = Convert.ToString(CMR.SignalFrequency) '5
            outputString(6) = Convert.ToString(CMR.SignalLevel) '6
            outputString(7) = Convert.ToString(CMR.FMModulationRate) '7
            outputString(8) = Convert.ToString(CMR.InitialDeviation) '8
            outputString(9) = Convert.ToString(CMR.SignalDuration_MS) '9
            outputString(10) = Convert.ToString(CMR.isi_MS) '10
            outputString(11) = Convert.ToString(CMR.RandomLevelRange) '11
            outputString(12) = Convert.ToString(CMR.RiseDecayTime) '12
            outputString(13) = Convert.ToString(CMR.NBCentreFrequency) '13
            outputString(14) = Convert.ToString(CMR.NBBandwidth) '14
            outputString(15) = Convert.ToString(CMR.NoiseLevel) '15
            ' Combo boxes are saved by their selected index, not their text, so a file only loads
            ' back correctly while the item lists keep the same order.
            outputString(16) = Convert.ToString(NoiseLevelTypeComboBox.SelectedIndex.ToString) '16
            outputString(17) = Convert.ToString(CMR.PSDofNoise) '17
            outputString(18) = CMR.Method '18
            outputString(19) = CMR.Procedure '19
            outputString(20) = NoOfTurnpointsComboBox.SelectedIndex.ToString '20
            outputString(21) = Convert.ToString(ModulatorTypeComboBox.SelectedIndex) '21
            outputString(22) = Convert.ToString(CMR.SinusoidalModulatorFrequency) '22
            outputString(23) = Convert.ToString(CMR.AMDepthOfMaskingNoise) '23
            outputString(24) = Convert.ToString(CMR.CutOffFrequencyOfLPN) '24
            outputString(25) = Convert.ToString(CMR.CentreFrequencyOfNBN) '25
            outputString(26) = Convert.ToString(CMR.BandwidthOfNBN) '26
            ' Math.Abs makes the stored number non-negative; on loading, only a value equal to 1
            ' on this line sets CMR.LNN to True.
            outputString(27) = Math.Abs(Val(CMR.LNN)) '27

            SubjectName = CMR.Subject
            ' For subject AB the file becomes Input_data\AB\AB.in under the application root
            ' directory.
            NameForInputFile = SubjectName & ".in"
            ' This name is refused in any letter case. DataHasBeenSaved stays False, so
            ' StartButton_Click shows the form again instead of opening a response window.
            If NameForInputFile.ToUpperInvariant = "CMREXAMPLE.IN" Then
                MsgBox("File " & NameForInputFile & " is protected, ReadOnly file." & vbCrLf & "Choose any other name for subject to run experiment.", MsgBoxStyle.SystemModal, "On Top")
                CMR.DataHasBeenSaved = False
            Else
                ' WriteAllLines replaces an existing file of the same name, so saving again for
                ' the same subject overwrites the earlier settings.
                File.WriteAllLines(NameForInputFile, outputString)
                CMR.DataHasBeenSaved = True
            End If
            Directory.SetCurrentDirectory(CMR.ApplicationRootDirectory)
        Else
            MsgBox("You have not read carefully in Pocket help!!" & vbCrLf & "Fill in all fields in the form.", , CMR.Msg)
        End If

    End Sub

    ''' <summary>
    ''' Loads a .in file chosen by the user into CMR and onto the form. Parsing, type conversions
    ''' and the value checks all sit in one Try, so any exception, including the deliberate ones
    ''' below, ends in the same message and cleared fields.
    ''' </summary>
    Private Sub LoadInDataButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoadInDataButton.Click
        Dim Countr, k As Integer
        Dim openFile As New OpenFileDialog()
        Dim inputString() As String
        Dim allText, txtLine As String
        Dim OKtoContinue As Boolean
        Dim NameOfDirectory, ditBurst As String

        Directory.SetCurrentDirectory(CMR.ApplicationRootDirectory)
        OKtoContinue = Directory.Exists("Input_data")
        If OKtoContinue = False Then
            Directory.CreateDirectory("Input_data")
        End If
        Directory.SetCurrentDirectory("Input_data") 'Switch to Input_data directory before loading files
        ' Slots 0 to 31; slot 0 is never filled because Countr starts at 1, so file line n lands
        ' in slot n + 1. A file with more than 31 non-empty lines overruns the array and is
        ' reported as a wrong input file.
        ReDim inputString(31)
        openFile.Filter = "Files|*.in" 'In this form, these are the only files that are handled
        openFile.InitialDirectory = Directory.GetCurrentDirectory
        openFile.Title = "Loading input data form .in file"

        Try
        If openFile.ShowDialog() = DialogResult.OK Then
            ' The whole file is read as one string; the line structure is rebuilt by the loop
            ' below.
            allText = My.Computer.FileSystem.ReadAllText(openFile.FileName)
            txtLine = ""
            Countr = 1
            ' Characters with codes of 32 and above build the current line, and any control
            ' character closes it if it is non-empty. A CR LF pair therefore yields one line and
            ' blank lines are skipped, so a field saved as an empty string shifts every later
            ' field up one slot. The loop starts at index 1, dropping the header's first
            ' character, which does no harm because slot 1 is never read; text after the last
            ' control character is never stored.
            For k = 1 To allText.Length - 1 'Control characters mark the end of a line
                If AscW(allText(k)) >= 32 Then
                    txtLine = txtLine & allText.Chars(k)
                ElseIf txtLine <> "" Then
                    inputString(Countr) = txtLine
                    Countr = Countr + 1
                    txtLine = ""
                End If
            Next
            CMR.ExperimentType = inputString(2)
            CMR.Subject = inputString(4)
            CMR.Ear = inputString(5)
            CMR.SignalFrequency = inputString(6)
            CMR.SignalLevel = inputString(7)
            CMR.FMModulationRate = inputString(8)
            CMR.InitialDeviation = inputString(9)
            CMR.SignalDuration_MS = inputString(10)
            CMR.isi_MS = inputString(11)
            CMR.RandomLevelRange = inputString(12)
            CMR.RiseDecayTime = inputString(13)
            CMR.NBCentreFrequency = inputString(14)
            CMR.NBBandwidth = inputString(15)
            CMR.NoiseLevel = inputString(16)
            ' An index outside the combo box's item range throws, which also reports the file as
            ' wrong.
            NoiseLevelTypeComboBox.SelectedIndex = inputString(17)
            CMR.PSDofNoise = inputString(18)
            CMR.Method = inputString(19)
            CMR.Procedure = inputString(20)

            NoOfTurnpointsComboBox.SelectedIndex = inputString(21) 'At this time ExperimentType has already been saved in CMR.ExperimentType
            ' TotalNofTurnpoints takes the selected item itself, so it follows whatever the list
            ' holds at that index.
            CMR.TotalNofTurnpoints = NoOfTurnpointsComboBox.SelectedItem

            ModulatorTypeComboBox.SelectedIndex = inputString(22)
            CMR.SinusoidalModulatorFrequency = inputString(23)
            CMR.AMDepthOfMaskingNoise = inputString(24)
            CMR.CutOffFrequencyOfLPN = inputString(25)
            CMR.CentreFrequencyOfNBN = inputString(26)
            CMR.BandwidthOfNBN = inputString(27)
            ' The string is compared as a number: text that reads as 1 sets CMR.LNN, any other
            ' number clears it, and text that is not a number throws.
            If inputString(28) = 1 Then
                CMR.LNN = True
            Else
                CMR.LNN = False
            End If

        Else
            ' Cancelling the dialog restores the directory and leaves CMR and the form unchanged.
            Directory.SetCurrentDirectory(CMR.ApplicationRootDirectory)
            Exit Sub
        End If

            ExperimentTypeTextBox.Text = CMR.ExperimentType
            SubjectTextBox.Text = CMR.Subject
            EarTextBox.Text = CMR.Ear
            SignalFrequencyTextBox.Text = CStr(Convert.ToDouble(CMR.SignalFrequency))
            SignalLevelTextBox.Text = CStr(Convert.ToDouble(CMR.SignalLevel))
            ModulationRateTextBox.Text = CStr(Convert.ToDouble(CMR.FMModulationRate))
            InitialDeviationTextBox.Text = CStr(Convert.ToDouble(CMR.InitialDeviation))
            SignalDurationTextBox.Text = CStr(Convert.ToDouble(CMR.SignalDuration_MS))
            ISITextBox.Text = CStr(Convert.ToDouble(CMR.isi_MS))
            RLRTextBox.Text = CStr(CMR.RandomLevelRange)
            RiseDecayTimesTextBox.Text = Convert.ToString(CMR.RiseDecayTime)
            NBCentreFrequencyTextBox.Text = CStr(Convert.ToDouble(CMR.NBCentreFrequency))
            NBBandwidthTextBox.Text = CStr(Convert.ToDouble(CMR.NBBandwidth))
            NoiseLevelTextBox.Text = CStr(Convert.ToDouble(CMR.NoiseLevel))
            PSDTextBox.Text = CStr(Convert.ToDouble(CMR.PSDofNoise))
            MethodComboBox.Text = CMR.Method
            DecisionComboBox.Text = CMR.Procedure

            Directory.SetCurrentDirectory(CMR.ApplicationRootDirectory)
            NoOfTurnpointsComboBox.SelectedIndex = inputString(21) 'At this time ExperimentType has already been saved in CMR.ExperimentType

            SineModulatorFrequencyTextBox.Text = CStr(CMR.SinusoidalModulatorFrequency)
            AMDepthTextBox1.Text = CStr(CMR.AMDepthOfMaskingNoise)
            CutOffFrequencyTextBox.Text = CStr(CMR.CutOffFrequencyOfLPN)
            ModulatorCenterFrequencyTextBox.Text = CStr(CMR.CentreFrequencyOfNBN)
            ModulatorBandwidthTextBox.Text = CStr(CMR.BandwidthOfNBN)
            If CMR.LNN = True Then
                LNNCheckBox.Checked = True
            Else
                LNNCheckBox.Checked = False
            End If

            ' Accepted values are exact and case-sensitive: Method "2 AFC" or "3 AFC", Procedure
            ' "2d1u" or "3d1u", ExperimentType "NB"; Ear is "R" or "L" in either case.
            NameOfDirectory = CMR.Method
            If NameOfDirectory <> "2 AFC" And NameOfDirectory <> "3 AFC" Then
                ' Converting an empty string always throws FormatException, which serves as a jump
                ' into the Catch when a loaded value is not accepted. ditBurst never receives a
                ' value.
                ditBurst = Convert.ToDouble("") 'Program will be stopped (on purpose)
            End If

            NameOfDirectory = CMR.Procedure
            If NameOfDirectory <> "2d1u" And NameOfDirectory <> "3d1u" Then
                ditBurst = Convert.ToDouble("") 'Program will be stopped (on purpose)
            End If

            NameOfDirectory = CMR.ExperimentType
            If NameOfDirectory <> "nb".ToUpper Then
                ditBurst = Convert.ToDouble("") 'Program will be stopped (on purpose)
            End If

            If NameOfDirectory <> "nb".ToUpper() Then
                NBGroupBox.Visible = False
                SignalFrequencyTextBox.Enabled = True
                ModulationRateTextBox.Enabled = True
                InitialDeviationTextBox.Enabled = True
                AMFMPhaseShiftTextBox.Enabled = True
            End If

            NameOfDirectory = CMR.Ear
            If NameOfDirectory <> "r".ToUpper And NameOfDirectory <> "l".ToUpper And NameOfDirectory <> "r" And NameOfDirectory <> "l" Then
                ditBurst = Convert.ToDouble("") 'Program will be stopped (on purpose)
            End If

        Catch
            ' CMR properties assigned before the failure keep their loaded values; only these text
            ' boxes are cleared, while combo box indices and the other boxes stay as they were.
            MsgBox("Your input file is wrong", , CMR.Msg)
            ExperimentTypeTextBox.Text = ""
            SubjectTextBox.Text = ""
            EarTextBox.Text = ""
            SignalFrequencyTextBox.Text = ""
            SignalLevelTextBox.Text = ""
            ModulationRateTextBox.Text = ""
            InitialDeviationTextBox.Text = ""
            SignalDurationTextBox.Text = ""
            ISITextBox.Text = ""
            RLRTextBox.Text = ""
            NBCentreFrequencyTextBox.Text = ""
            NBBandwidthTextBox.Text = ""
            MethodComboBox.Text = ""
            DecisionComboBox.Text = ""
            RiseDecayTimesTextBox.Text = ""
        End Try

        ' Runs after both the success and the failure path; after a failure the experiment type
        ' box is empty, so the NB group is hidden and these boxes keep their enabled state.
        If ExperimentTypeTextBox.Text.ToUpper() = "BN" Or ExperimentTypeTextBox.Text.ToUpper() = "NB" Then
            ModulationRateTextBox.Enabled = False
            InitialDeviationTextBox.Enabled = False
            AMFMPhaseShiftTextBox.Enabled = False
            AMModulationRateTextBox.Enabled = False
            AMDepthTextBox.Enabled = False
        End If

        If ExperimentTypeTextBox.Text.ToUpper() = "NB" Then
            NBGroupBox.Visible = True
        Else
            NBGroupBox.Visible = False
        End If


    End Sub


    ''' <summary>
    ''' The headphone correction, the procedure and both masking combo boxes are set before
    ''' validation, so they change even when validation fails. On failure nothing else happens and
    ''' no message is shown here.
    ''' </summary>
    Private Sub StartButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartButton.Click
        Dim OKtoContinue As Boolean

        CMR.HeadphonesLevelCorrection = ExtraFunctions.HeadPhoneToneCorrection(CMR.SignalFrequency) 'Call a function to calculate the current correction for headphones

        CMR.Procedure = DecisionComboBox.Text

        MaskingTimingComboBox.SelectedIndex = 0 'This has to be set to 0 and stay 0
        MaskingTypeComboBox.SelectedIndex = 0 'This is 0:Masking noise, 1:Masking tone
        DalroLix.pause(1000)

        OKtoContinue = InputDataValidation()

        Dim ResponseBoxForm As ResponseBox
        Dim ResponseBox3AFCForm As ResponseBox_3AFC
        Dim MaskingNoiseOK As Boolean
        If OKtoContinue = True Then
            CMR.TrialNumber = 0
            ' SaveInputData validates again and sets CMR.DataHasBeenSaved, which decides below
            ' whether a response window opens.
            SaveInputData() 'Input data are saved every time user clicks on Start
            CMR.InitialSignalLevel = CMR.SignalLevel 'Level of the first signal
            CMR.InitialNoiseLevel = CMR.NoiseLevel 'Level of the first noise

            ' MaskingNoiseOK starts False and is set only for the OSName values listed in these
            ' tests. Any other OSName leaves it False, which, once data are saved, hides the form
            ' and exits the application.
            If CMR.OSName = "WINXP" Or CMR.OSName = "WIN2000" Then
                If CMR.OSName = "WINXP" Or CMR.OSName = "WIN2000" Then
                    If CMR.RestoreVolumeSettings = True Then
                        MaskingNoiseOK = True
                    Else
                        MaskingNoiseOK = False
                    End If
                End If
            End If
            If CMR.OSName = "WIN7" Or CMR.OSName = "WIN-VISTA" Or CMR.OSName = "WIN8.1" Or CMR.OSName = "WINDOWS 8" Or CMR.OSName = "WINDOWS 10" Or CMR.OSName = "WINDOWS 11" Then 'Use the same approach like in win7
                If CMR.OSName = "WIN7" Or CMR.OSName = "WIN-VISTA" Or CMR.OSName = "WIN8.1" Or CMR.OSName = "WINDOWS 8" Or CMR.OSName = "WINDOWS 10" Or CMR.OSName = "WINDOWS 11" Then
                    If Win7Mixer.SetWin7MixerForExperiment = True Then
                        MaskingNoiseOK = True
                    Else
                        MaskingNoiseOK = False
                    End If
                End If
                ' Called after the mixer setup for every listed newer Windows name, whatever
                ' SetWin7MixerForExperiment returned.
                CMR.RestoreVolumeSettings_LimitedForWin7()

            End If

            If CMR.DataHasBeenSaved = True Then
                If MaskingNoiseOK = True Then
                    ' The method is matched against the first two combo box items; a value
                    ' matching neither opens no window and leaves this form enabled.
                    If CMR.Method = MethodComboBox.Items(0) Then
                        '2 AFC
                        ResponseBoxForm = New ResponseBox()
                        ' This form is disabled before the response window is shown, so its fields
                        ' and buttons take no input from this point.
                        Me.Enabled = False
                        ResponseBoxForm.Show()
                        ResponseBoxForm.TopMost = True
                    End If
                    If CMR.Method = MethodComboBox.Items(1) Then
                        '3 AFC
                        ResponseBox3AFCForm = New ResponseBox_3AFC()
                        Me.Enabled = False
                        ResponseBox3AFCForm.Show()
                        ResponseBox3AFCForm.TopMost = True
                    End If
                Else
                    ' With no prepared mixer no run can start, so the whole application ends here.
                    Me.Hide()
                    Application.Exit()
                End If
            Else
                Me.Show()
                Exit Sub
            End If
        End If
    End Sub

    Private Sub Trial_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Clears CMR.TrialSetupPresent whenever this form closes, by any route.
        CMR.TrialSetupPresent = False
    End Sub

    Private Sub SignalFrequencyTextBox_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SignalFrequencyTextBox.MouseClick

    End Sub

    Private Sub SignalFrequencyTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles SignalFrequencyTextBox.MouseHover
        SignalFrequencyTextBox.ReadOnly = False
        HelpLabel.Text = "Enter the desired signal frequency in Hz." & vbCrLf & "The allowed range is 20 Hz to 20 kHz."
    End Sub

    Private Sub SignalFrequencyTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SignalFrequencyTextBox.MouseLeave
        Dim CalVal As Double

        HelpLabel.Text = ""
        Try
            CalVal = Convert.ToDouble(DalroLix.CheckForComas(SignalFrequencyTextBox.Text))
            ' Both ends are accepted: 20 and 20000 are stored, while 19.9 is rejected. A rejected
            ' value leaves two spaces in the box, not an empty string.
            If CalVal < 20.0 Or CalVal > 20000.0 Then
                SignalFrequencyTextBox.Text = "  "
                MsgBox("Number (>=20 and =<20000) expected!!", , CMR.Msg)
            Else
                CMR.SignalFrequency = CalVal
                SignalFrequencyTextBox.Text = DalroLix.CheckForComas(SignalFrequencyTextBox.Text)
            End If
        Catch
            SignalFrequencyTextBox.Text = ""
        End Try
    End Sub

    Private Sub SubjectTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles SubjectTextBox.MouseHover
        SubjectTextBox.ReadOnly = False
        HelpLabel.Text = "Enter subject name or  his/her initials." & vbCrLf & "Based on the subject's name/initials, input " & vbCrLf & "and output files will be created and updated. " & vbCrLf & "Therefore do not use symbols like \? /.,<> etc."
    End Sub

    ''' <summary>
    ''' Leaving the subject box only clears the help; nothing here checks the name or copies it to
    ''' CMR.
    ''' </summary>
    Private Sub SubjectTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SubjectTextBox.MouseLeave
        HelpLabel.Text = ""
    End Sub

    Private Sub SignalDurationTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles SignalDurationTextBox.MouseHover

        ' This event is also handled by ISITextBox_MouseHover, which sets ISITextBox.ReadOnly back
        ' to False and replaces this help text; what remains depends on which handler runs last.
        HelpLabel.Text = "Enter the masker duration in milliseconds. This is" & vbCrLf & "the whole duration, including the rise/decay ramps." & vbCrLf & "The signal and masker are presented synchronously," & vbCrLf & "so this also defines the signal duration." & vbCrLf & "The duration should not be less than 0 or greater than 5 s."
        SignalDurationTextBox.ReadOnly = False
        ISITextBox.ReadOnly = True

    End Sub

    ''' <summary>
    ''' Accepts 1 to 5000 ms inclusive; for 250 ms CMR.SignalDuration becomes 0.25 s. The help label
    ''' is cleared after the check on every path.
    ''' </summary>
    Private Sub StimulusDurationTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SignalDurationTextBox.MouseLeave
        Dim CalVal As Double

        Try
            CalVal = Convert.ToDouble(DalroLix.CheckForComas(SignalDurationTextBox.Text))
            If CalVal < 1.0 Or CalVal > 5000.0 Then
                SignalDurationTextBox.Text = ""
                MsgBox("Number (>=1 and =<50000) expexted!!", , CMR.Msg)
            Else
                CMR.SignalDuration_MS = CalVal
                CMR.SignalDuration = CMR.SignalDuration_MS / 1000.0#
                SignalDurationTextBox.Text = DalroLix.CheckForComas(SignalDurationTextBox.Text)
            End If
        Catch
            SignalDurationTextBox.Text = ""
        End Try
        HelpLabel.Text = ""

    End Sub

    ''' <summary>
    ''' Also wired to SignalDurationTextBox.MouseHover, so hovering the duration box makes the ISI
    ''' box editable too.
    ''' </summary>
    Private Sub ISITextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles ISITextBox.MouseHover, SignalDurationTextBox.MouseHover
        HelpLabel.Text = "Enter the interval between signal pulses in milliseconds." & vbCrLf & "The interval should not be less than 10 ms or greater" & vbCrLf & "than 5000 ms."
        ISITextBox.ReadOnly = False

    End Sub

    Private Sub ISITextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ISITextBox.MouseLeave
        Dim CalVal As Double

        HelpLabel.Text = ""

        Try
            CalVal = Convert.ToDouble(DalroLix.CheckForComas(ISITextBox.Text))
            ' Accepts 1 to 2000 ms inclusive, so 0.5 and 2500 are rejected.
            If CalVal < 1.0 Or CalVal > 2000.0 Then
                ISITextBox.Text = ""
                MsgBox("Number (>=1 and =<2000) expected!!", , CMR.Msg)
            Else
                CMR.isi_MS = CalVal
                ' isi is kept in seconds, like SignalDuration, so 250 gives 0.25.
                CMR.isi = CMR.isi_MS / 1000
                ISITextBox.Text = DalroLix.CheckForComas(ISITextBox.Text)
            End If
        Catch
            ISITextBox.Text = ""
        End Try

    End Sub

    Private Sub SignalLevelTextBox_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SignalLevelTextBox.MouseClick

    End Sub

    Private Sub SignalLevelTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles SignalLevelTextBox.MouseHover
        HelpLabel.Text = "Enter the starting signal level in dB SPL."
        SignalLevelTextBox.ReadOnly = False
    End Sub

    Private Sub SignalLevelTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SignalLevelTextBox.MouseLeave
        Dim CalVal As Double
        Dim msgText As String

        HelpLabel.Text = ""
        Try
            CalVal = Convert.ToDouble(DalroLix.CheckForComas(SignalLevelTextBox.Text))
            ' The limits come from CMR.MinLevelForSine and CMR.MaxLevelForSine and are inclusive;
            ' the message is built from their current values.
            If CalVal > CMR.MaxLevelForSine Or CalVal < CMR.MinLevelForSine Then
                SignalLevelTextBox.Text = ""
                msgText = "Number from a range of (" & CMR.MinLevelForSine.ToString & " : " & CMR.MaxLevelForSine.ToString & ") expected!!"
                MsgBox(msgText, , CMR.Msg)
            Else
                CMR.SignalLevel = CalVal
                SignalLevelTextBox.Text = DalroLix.CheckForComas(SignalLevelTextBox.Text)
            End If
        Catch
            SignalLevelTextBox.Text = ""
        End Try
    End Sub

    ''' <summary>
    ''' Leaving the ear box only clears the help; the R or L entry is not checked or copied to CMR
    ''' here.
    ''' </summary>
    Private Sub EarTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles EarTextBox.MouseLeave
        HelpLabel.Text = ""
    End Sub

    Private Sub EarTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles EarTextBox.MouseHover
        EarTextBox.ReadOnly = False
        HelpLabel.Text = "Enter  R  or  L  for right and left ear respectively."
    End Sub

    Private Sub ModulationRateTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles ModulationRateTextBox.MouseHover
        HelpLabel.Text = "Enter the FM modulation rate."
        ModulationRateTextBox.ReadOnly = False
    End Sub

    Private Sub ModulationRateTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ModulationRateTextBox.MouseLeave
        Dim CalVal As Double

        HelpLabel.Text = ""
        ' The box is locked again before parsing, whether or not the value is accepted; hovering
        ' unlocks it.
        ModulationRateTextBox.ReadOnly = True
        Try
            CalVal = Convert.ToDouble(DalroLix.CheckForComas(ModulationRateTextBox.Text))
            ' The lower bound is exclusive and the upper inclusive: 0 is rejected, 1000 is
            ' accepted.
            If CalVal <= 0.0 Or CalVal > 1000.0 Then
                ModulationRateTextBox.Text = ""
                MsgBox("Number >0 and <1000 expected!", , CMR.Msg)
            Else
                CMR.FMModulationRate = CalVal
                ModulationRateTextBox.Text = DalroLix.CheckForComas(ModulationRateTextBox.Text)
            End If
        Catch
            ModulationRateTextBox.Text = ""
        End Try
    End Sub

    Private Sub LoadInDataButton_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles LoadInDataButton.MouseHover
        HelpLabel.Text = "Press this button to load an example of input data."
    End Sub

    Private Sub LoadInDataButton_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LoadInDataButton.MouseLeave
        HelpLabel.Text = ""
    End Sub

    Private Sub SaveInDtataButton_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveInDtataButton.MouseHover
        HelpLabel.Text = "Press this button to save input data." & vbCrLf & "Note that all fields must be correctly filled in." & vbCrLf & "The name of the file will be automatically composed" & vbCrLf & "based on the subject name."
    End Sub

    Private Sub SaveInDtataButton_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveInDtataButton.MouseLeave
        HelpLabel.Text = ""
    End Sub

    Private Sub StartButton_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles StartButton.MouseHover
        HelpLabel.Text = "Press this button to start the experiment." & vbCrLf & "There will be a brief pause while the stimuli are created."
    End Sub

    Private Sub StartButton_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles StartButton.MouseLeave
        HelpLabel.Text = ""
    End Sub

    Private Sub LFMaskerLabel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LFMaskerLabel.Click

    End Sub

    Private Sub HzLabel3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HzLabel3.Click

    End Sub

    Private Sub RLRTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles RLRTextBox.MouseHover
        HelpLabel.Text = "Enter the range over which the masker level is to be " & vbCrLf & "randomly varied (roved) from one stimulus to the next."
        RLRTextBox.ReadOnly = False
    End Sub

    Private Sub RLRTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles RLRTextBox.MouseLeave
        Dim CalVal As Double

        HelpLabel.Text = ""
        Try
            CalVal = Convert.ToDouble(DalroLix.CheckForComas(RLRTextBox.Text))
            ' Both bounds are inclusive, so 0 and 10 are accepted and 10.5 is rejected.
            If CalVal < 0.0 Or CalVal > 10.0 Then
                RLRTextBox.Text = ""
                MsgBox("Number >=0 and <10 expected!", , CMR.Msg)
            Else
                CMR.RandomLevelRange = CalVal
                RLRTextBox.Text = DalroLix.CheckForComas(RLRTextBox.Text)
            End If
        Catch
            RLRTextBox.Text = ""
        End Try
    End Sub

End Class
