' Saves the trial settings to a per-subject .in file, loads such a file back into the shared
' GAP_MAIN settings and the form, and starts a run. All three paths read and write GAP_MAIN.
' SaveInputData writes one value per line, and LoadInDataButton_Click reads the values back by
' counting non-empty lines, so both must keep the same field order. StartButton_Click validates
' and saves the settings, checks the OS-specific volume setup, and only then opens one of two
' response windows. The mouse hover and leave handlers unlock a text box, show help text, then
' parse and range-check the typed value into GAP_MAIN.
Imports System.IO
Partial Public Class Trial
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes only after InputDataValidation passes. It moves the current directory to
    ''' ApplicationRootDirectory\Input_data\&lt;Subject&gt; to write the file and restores the root
    ''' directory at the end of that branch.
    ''' </summary>
    Private Sub SaveInputData()
        Dim fn$
        Dim n%
        Dim Data_in$()
        Dim i%
        Dim DataOk As Boolean = InputDataValidation()
        If (DataOk = True) Then

            ' Slots run from 0 to 30. The noise layout fills slots 0–23 and the sine layout fills
            ' 0–21, so the remaining slots are never assigned.
            ReDim Data_in(30)
            ' Input_data and the subject folder are created relative to the root, so a new subject
            ' gets its own folder on first save.
            Directory.SetCurrentDirectory(GAP_MAIN.ApplicationRootDirectory)
            If Not Directory.Exists("Input_data") Then
                Directory.CreateDirectory("Input_data")
            End If
            Directory.SetCurrentDirectory("Input_data")
            If Not Directory.Exists(GAP_MAIN.Subject) Then
                Directory.CreateDirectory(GAP_MAIN.Subject)
            End If
            Directory.SetCurrentDirectory(GAP_MAIN.Subject)

            Data_in(0) = " Input data to Gap Detection software"
            Data_in(1) = Convert.ToString(GAP_MAIN.ExperimentType)
            Data_in(2) = Convert.ToString(GAP_MAIN.SamplingRate)
            Data_in(3) = Convert.ToString(GAP_MAIN.Subject)
            Data_in(4) = Convert.ToString(GAP_MAIN.Ear)

            ' Noise (signal type index 0) needs four slots (6–9) for band edges, level and PSD,
            ' while the sine type needs two (6–7). n=2 moves every shared field below up by two
            ' slots.
            n = 0
            If (SignalTypeComboBox.SelectedIndex = 0) Then
                ' The Integer SelectedIndex is stored as a string here, and the loader assigns it
                ' straight back to SelectedIndex.
                Data_in(5) = SignalTypeComboBox.SelectedIndex
                Data_in(6) = Convert.ToString(GAP_MAIN.MainBandLowCutOffFrequency)
                Data_in(7) = Convert.ToString(GAP_MAIN.MainBandHighCutOffFrequency)
                Data_in(8) = Convert.ToString(GAP_MAIN.MainNoiseLevel)
                Data_in(9) = Convert.ToString(GAP_MAIN.PSDofMainNoise)
                n = 0

            Else
                Data_in(5) = SignalTypeComboBox.SelectedIndex
                Data_in(6) = Convert.ToString(GAP_MAIN.SignalFrequency)
                Data_in(7) = Convert.ToString(GAP_MAIN.SignalLevel)
                n = 2


            End If
            ' With n from above, SignalDuration_MS lands in slot 10 for noise and in slot 8 for
            ' sine. The same shift applies to every field down to slot 23-n.
            Data_in(10 - n) = Convert.ToString(GAP_MAIN.SignalDuration_MS)
            Data_in(11 - n) = Convert.ToString(GAP_MAIN.isi_MS)
            Data_in(12 - n) = Convert.ToString(GAP_MAIN.RiseDecayTime)
            Data_in(13 - n) = Convert.ToString(GAP_MAIN.RiseDecayGAPTime)
            Data_in(14 - n) = Convert.ToString(GAP_MAIN.AddBandLowCutOffFrequency)
            Data_in(15 - n) = Convert.ToString(GAP_MAIN.AddBandHighCutOffFrequency)
            Data_in(16 - n) = Convert.ToString(GAP_MAIN.AddNoiseLevel)
            Data_in(17 - n) = Convert.ToString(GAP_MAIN.PSDofAddNoise)
            Data_in(18 - n) = Convert.ToString(GAP_MAIN.InitialGapDuration)
            Data_in(19 - n) = GAP_MAIN.Method
            Data_in(20 - n) = GAP_MAIN.Procedure
            ' The three combo boxes are saved by index, not by text, so reordering their items
            ' changes the meaning of existing .in files.
            Data_in(21 - n) = NoOfTurnpointsComboBox.SelectedIndex.ToString
            Data_in(22 - n) = MainNoiseLevelTypeComboBox.SelectedIndex
            Data_in(23 - n) = AddNoiseLevelTypeComboBox.SelectedIndex

            ' The file is named after the subject, for example subject AB gives AB.in inside
            ' Input_data\AB.
            fn = GAP_MAIN.Subject & ".in"

            ' These two subject names are refused, and DataHasBeenSaved stays False. StartButton
            ' checks that flag, so no run starts for them. The comparison ignores letter case.
            If (fn.ToUpperInvariant = "EXAMPLENOISE.IN") Or (fn.ToUpperInvariant = "EXAMPLESIN.IN") Then
                MsgBox("File " & fn & " is protected, ReadOnly file." & vbCrLf &
                       "Choose any other name for subject to run experiment.")
                GAP_MAIN.DataHasBeenSaved = False
            Else
                ' WriteAllLines replaces any existing file of the same name. The flag set next is
                ' what StartButton_Click checks before opening a response window.
                File.WriteAllLines(fn, Data_in)
                GAP_MAIN.DataHasBeenSaved = True
            End If

            Directory.SetCurrentDirectory(GAP_MAIN.ApplicationRootDirectory)
        Else
            ' On failed validation nothing is written, and DataHasBeenSaved keeps whatever value
            ' it already had.
            MsgBox("You have not read carefully in Pocket help!!" & vbCrLf &
                   "Fill in all fields in the form.", , GAP_MAIN.Msg)
        End If
    End Sub


    ''' <summary>
    ''' Lets the user pick a .in file, rebuilds GAP_MAIN from it, fills the form, then checks four
    ''' text fields. Any failure shows one message and clears the text boxes.
    ''' </summary>
    Private Sub LoadInDataButton_Click(sender As System.Object, e As System.EventArgs) Handles LoadInDataButton.Click
        Directory.SetCurrentDirectory(GAP_MAIN.ApplicationRootDirectory)
        If Not Directory.Exists("Input_data") Then
            Directory.CreateDirectory("Input_data")
        End If
        Directory.SetCurrentDirectory("Input_data")

        Dim i%, j%
        Dim openfd As New OpenFileDialog
        Dim Data_in$()
        ReDim Data_in(30)
        openfd.Filter = "Files|*.in"
        openfd.InitialDirectory = IO.Directory.GetCurrentDirectory
        openfd.Title = "Loading input data form .in file"
        Try
        If (openfd.ShowDialog() = Windows.Forms.DialogResult.OK) Then
            Dim varFileContents As String, TempString As String
            Dim n%
            varFileContents = My.Computer.FileSystem.ReadAllText(openfd.FileName)
            TempString = ""
            ' Splits the text on control characters and keeps only non-empty runs, so CR/LF pairs
            ' and blank lines are skipped. Starting at character 1 drops the header's leading
            ' space. For " Input…\r\nGD\r\n", slot 1 gets "Input…" and slot 2 gets "GD".
            j = 1
            For i = 1 To varFileContents.Length - 1
                If AscW(varFileContents.Chars(i)) >= 32 Then
                    TempString = TempString & varFileContents.Chars(i)
                ElseIf Not (TempString = "") Then
                    Data_in(j) = TempString
                    j = j + 1
                    TempString = ""
                End If

            Next
            ' Each value sits one slot higher than where SaveInputData put it, because j starts at
            ' 1. Slot 3 holds the sampling rate and is not copied back.
            GAP_MAIN.ExperimentType = Data_in(2)
            GAP_MAIN.Subject = Data_in(4)
            GAP_MAIN.Ear = Data_in(5)
            SignalTypeComboBox.SelectedIndex = Data_in(6)
            ' The branch tests the index just loaded, and n shifts the following fields exactly as
            ' in SaveInputData.
            If (SignalTypeComboBox.SelectedIndex = 0) Then
                GAP_MAIN.MainBandLowCutOffFrequency = Data_in(7)
                GAP_MAIN.MainBandHighCutOffFrequency = Data_in(8)
                GAP_MAIN.MainNoiseLevel = Data_in(9)
                GAP_MAIN.PSDofMainNoise = Data_in(10)
                n = 0
            Else
                GAP_MAIN.SignalFrequency = Data_in(7)
                GAP_MAIN.SignalLevel = Data_in(8)
                n = 2
            End If
            GAP_MAIN.SignalDuration_MS = Data_in(11 - n)
            ' The seconds value is derived here because only the millisecond value is stored in
            ' the file.
            GAP_MAIN.SignalDuration = GAP_MAIN.SignalDuration_MS / 1000.0
            GAP_MAIN.isi_MS = Data_in(12 - n)
            GAP_MAIN.isi = GAP_MAIN.isi_MS / 1000.0
            GAP_MAIN.RiseDecayTime = Data_in(13 - n)
            GAP_MAIN.RiseDecayGAPTime = Data_in(14 - n)
            GAP_MAIN.AddBandLowCutOffFrequency = Data_in(15 - n)
            GAP_MAIN.AddBandHighCutOffFrequency = Data_in(16 - n)
            GAP_MAIN.AddNoiseLevel = Data_in(17 - n)
            GAP_MAIN.PSDofAddNoise = Data_in(18 - n)
            GAP_MAIN.InitialGapDuration = Data_in(19 - n)
            GAP_MAIN.Method = Data_in(20 - n)
            GAP_MAIN.Procedure = Data_in(21 - n)
            NoOfTurnpointsComboBox.SelectedIndex = Data_in(22 - n)
            MainNoiseLevelTypeComboBox.SelectedIndex = Data_in(23 - n)
            AddNoiseLevelTypeComboBox.SelectedIndex = Data_in(24 - n)
        Else
            ' A cancelled dialog restores the root directory and leaves GAP_MAIN and the form
            ' untouched.
            Directory.SetCurrentDirectory(GAP_MAIN.ApplicationRootDirectory)
            Exit Sub
        End If

        ' The loaded settings are shown and checked.
            ExperimentTypeTextBox.Text = GAP_MAIN.ExperimentType
            SubjectTextBox.Text = GAP_MAIN.Subject
            EarTextBox.Text = GAP_MAIN.Ear

            ' The noise-band fields are filled only for signal type 0, and the sine fields only
            ' for type 1.
            If (SignalTypeComboBox.SelectedIndex = 0) Then
                LowCutOffFrequencyTextBox.Text = Convert.ToDouble(GAP_MAIN.MainBandLowCutOffFrequency).ToString
                HighCutOffFrequencyTextBox.Text = Convert.ToDouble(GAP_MAIN.MainBandHighCutOffFrequency).ToString

                If MainNoiseLevelTypeComboBox.SelectedIndex = 0 Then
                    MAINNoiseLevelTextBox.Text = GAP_MAIN.MainNoiseLevel.ToString

                    ' When the level type is 0, the level is taken as given and the PSD is derived
                    ' as level minus 10·log10(bandwidth), rounded to 0.1. Example: 70 dB over a
                    ' 1000–3000 Hz band gives 70 − 33.0 = 37.0.
                    GAP_MAIN.PSDofMainNoise = Math.Round(GAP_MAIN.MainNoiseLevel - 10.0 * Math.Log10(GAP_MAIN.MainBandHighCutOffFrequency - GAP_MAIN.MainBandLowCutOffFrequency), 1)
                    MAINPSDTextBox.Text = Convert.ToDouble(GAP_MAIN.PSDofMainNoise).ToString
                Else

                    MAINPSDTextBox.Text = Convert.ToDouble(GAP_MAIN.PSDofMainNoise).ToString
                    ' Otherwise the PSD is taken as given and the level is derived the opposite
                    ' way. Example: PSD 37.0 over a 2000 Hz bandwidth gives 70.0.
                    GAP_MAIN.MainNoiseLevel = Math.Round(GAP_MAIN.PSDofMainNoise + 10.0 * Math.Log10(GAP_MAIN.MainBandHighCutOffFrequency - GAP_MAIN.MainBandLowCutOffFrequency), 1)

                End If

            End If
            If (SignalTypeComboBox.SelectedIndex = 1) Then
                SignalFrequencyTextBox.Text = Convert.ToDouble(GAP_MAIN.SignalFrequency).ToString
                SignalLevelTextBox.Text = Convert.ToDouble(GAP_MAIN.SignalLevel).ToString
            End If

            SignalDurationTextBox.Text = Convert.ToDouble(GAP_MAIN.SignalDuration_MS)
            ISITextBox.Text = Convert.ToDouble(GAP_MAIN.isi_MS)
            RiseDecayTimesTextBox.Text = Convert.ToDouble(GAP_MAIN.RiseDecayTime)
            RiseDecayGAPTimeTextBox.Text = Convert.ToDouble(GAP_MAIN.RiseDecayGAPTime)
            AddLowCutOffFrequencyTextBox.Text = Convert.ToDouble(GAP_MAIN.AddBandLowCutOffFrequency)
            AddHighCutOffFrequencyTextBox.Text = Convert.ToDouble(GAP_MAIN.AddBandHighCutOffFrequency)
            If AddNoiseLevelTypeComboBox.SelectedIndex = 0 Then
                AddNoiseLevelTextBox.Text = GAP_MAIN.AddNoiseLevel.ToString
                ' The additional noise band uses the same level/PSD rule, chosen by its own
                ' level-type combo box.
                GAP_MAIN.PSDofAddNoise = Math.Round(GAP_MAIN.AddNoiseLevel - 10.0 * Math.Log10(GAP_MAIN.AddBandHighCutOffFrequency - GAP_MAIN.AddBandLowCutOffFrequency), 1)
                AddPSDTextBox.Text = Convert.ToDouble(GAP_MAIN.PSDofAddNoise)
            Else
                AddPSDTextBox.Text = Convert.ToDouble(GAP_MAIN.PSDofAddNoise)
                GAP_MAIN.AddNoiseLevel = Math.Round(GAP_MAIN.PSDofAddNoise + 10.0 * Math.Log10(GAP_MAIN.AddBandHighCutOffFrequency - GAP_MAIN.AddBandLowCutOffFrequency), 1)

            End If
            InitialGapDurationTextBox.Text = Convert.ToDouble(GAP_MAIN.InitialGapDuration)


            MethodComboBox.Text = GAP_MAIN.Method
            DecisionComboBox.Text = GAP_MAIN.Procedure

            Directory.SetCurrentDirectory(GAP_MAIN.ApplicationRootDirectory)

            Select Case GAP_MAIN.Method
                Case "2 AFC"
                Case "3 AFC"
                Case Else
                    Convert.ToDouble("")
            End Select

            Select Case GAP_MAIN.Procedure
                Case "2d1u"
                Case "3d1u"
                Case Else
                    Convert.ToDouble("")
            End Select

            ' Only "GD" is accepted as the experiment type.
            Select Case GAP_MAIN.ExperimentType
                Case "gd".ToUpper
                Case Else
                    Convert.ToDouble("")
            End Select

            Select Case GAP_MAIN.Ear
                Case "r".ToUpper, "l".ToUpper, "r", "l"
                Case Else
                    Convert.ToDouble("")
            End Select


        Catch ex As Exception
            ' The Catch clears the text boxes, but GAP_MAIN keeps every value assigned before the
            ' failure. The method and procedure combo boxes are refilled from those retained
            ' values.
            MsgBox("Your input file is wrong", , GAP_MAIN.Msg)
            ExperimentTypeTextBox.Text = ""
            SubjectTextBox.Text = ""
            EarTextBox.Text = ""
            LowCutOffFrequencyTextBox.Text = ""
            HighCutOffFrequencyTextBox.Text = ""
            MAINNoiseLevelTextBox.Text = ""
            MAINPSDTextBox.Text = ""
            SignalDurationTextBox.Text = ""
            ISITextBox.Text = ""
            RiseDecayTimesTextBox.Text = ""
            RiseDecayGAPTimeTextBox.Text = ""
            AddLowCutOffFrequencyTextBox.Text = ""
            AddHighCutOffFrequencyTextBox.Text = ""
            AddNoiseLevelTextBox.Text = ""
            AddPSDTextBox.Text = ""
            InitialGapDurationTextBox.Text = ""
            MethodComboBox.Text = GAP_MAIN.Method
            DecisionComboBox.Text = GAP_MAIN.Procedure

        End Try
    End Sub

    ''' <summary>
    ''' Copies the procedure, sets the turnpoint count, resets the gap, validates and saves. If the
    ''' save succeeded and the volume setup passed, it opens the response window that matches
    ''' Method.
    ''' </summary>
    Private Sub StartButton_Click(sender As System.Object, _
                                  e As System.EventArgs) _
                                  Handles StartButton.Click
        GAP_MAIN.Procedure = DecisionComboBox.Text
        'setup No of turnoints
        If (NoOfTurnpointsComboBox.SelectedIndex = 0) Then
            GAP_MAIN.TotalNofTurnpoints = 8
        End If
        If NoOfTurnpointsComboBox.SelectedIndex = 1 Then
            GAP_MAIN.TotalNofTurnpoints = 10
        End If
        If NoOfTurnpointsComboBox.SelectedIndex = 2 Then
            GAP_MAIN.TotalNofTurnpoints = 12
        End If

        GapGreenSliderOff()
        DalroLix.pause(1000)
        ' Every start begins from the initial gap duration, not from the gap where the previous
        ' run ended.
        GAP_MAIN.GapDuration = GAP_MAIN.InitialGapDuration

        Dim DataOk As Boolean = InputDataValidation()
        If (DataOk = True) Then
            GAP_MAIN.TrialNumber = 0
            ' SaveInputData validates again. A protected subject name leaves DataHasBeenSaved
            ' False, so no response window opens below.
            SaveInputData()

            GAP_MAIN.InitialNoiseLevel = GAP_MAIN.MainNoiseLevel
            Dim DataOK_Windows As Boolean

            ' DataOK_Windows starts as False. For an OS name not listed in either block it stays
            ' False, and a saved run then hides the form and exits the application.
            If (GAP_MAIN.OSName = "WINXP") Or (GAP_MAIN.OSName = "WIN2000") Then

                ' The inner OS test repeats the outer one, so the result here is simply the value
                ' of RestoreVolumeSettings.
                If (((GAP_MAIN.OSName = "WINXP") Or (GAP_MAIN.OSName = "WIN2000")) And (GAP_MAIN.RestoreVolumeSettings)) Then
                    DataOK_Windows = True
                Else
                    DataOK_Windows = False
                End If
            End If

            If (GAP_MAIN.OSName = "WIN7") Or (GAP_MAIN.OSName = "WIN-VISTA") _
            Or (GAP_MAIN.OSName = "WIN8.1") Or (GAP_MAIN.OSName = "WINDOWS 8") _
            Or (GAP_MAIN.OSName = "WINDOWS 10") Or (GAP_MAIN.OSName = "WINDOWS 11") Then

                ' Again the OS test is already true inside this block, so the result equals the
                ' return of Win7Mixer.SetWin7MixerForExperiment.
                If (((GAP_MAIN.OSName = "WIN7") Or (GAP_MAIN.OSName = "WIN-VISTA") _
            Or (GAP_MAIN.OSName = "WIN8.1") Or (GAP_MAIN.OSName = "WINDOWS 8") _
            Or (GAP_MAIN.OSName = "WINDOWS 10") Or (GAP_MAIN.OSName = "WINDOWS 11")) _
            And (Win7Mixer.SetWin7MixerForExperiment)) Then
                    DataOK_Windows = True
                Else
                    DataOK_Windows = False
                End If
                ' This call runs whatever the mixer setup returned.
                GAP_MAIN.RestoreVolumeSettings_LimitedForWin7()
            End If



            If GAP_MAIN.DataHasBeenSaved Then
                If DataOK_Windows Then
                    ' Method is compared with the combo's first and second items. A Method that
                    ' matches neither leaves the form without any response window.
                    If GAP_MAIN.Method = MethodComboBox.Items(0) Then

                        Dim ResponseBox As ResponseBox

                        ResponseBox = New ResponseBox
                        ' The setup form is disabled while the response window is open, and that
                        ' window is kept on top.
                        Me.Enabled = False
                        ResponseBox.Show()
                        ResponseBox.TopMost = True
                    End If

                    If GAP_MAIN.Method = MethodComboBox.Items(1) Then

                        Dim ResponseBox_3AFC As ResponseBox_3AFC

                        ResponseBox_3AFC = New ResponseBox_3AFC
                        Me.Enabled = False
                        ResponseBox_3AFC.Show()
                        ResponseBox_3AFC.TopMost = True
                    End If

                Else
                    ' A failed volume setup ends the program instead of running a trial with
                    ' unknown levels.
                    Me.Hide()
                    Application.Exit()
                End If

            End If

            ' Runs for every validated start, whether or not a response window was opened.
            Me.Show()

        End If

    End Sub

    Private Sub Trial_FormClosed(sender As System.Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Clears the shared flag so other code can see that the setup form is no longer open.
        GAP_MAIN.TrialSetupPresent = False
    End Sub


    ''' <summary>
    ''' Each hover handler makes its box editable and shows help. The matching MouseLeave handler
    ''' then checks the value.
    ''' </summary>
    Private Sub SignalFrequencyTextBox_MouseHover(sender As Object, e As EventArgs) Handles SignalFrequencyTextBox.MouseHover
        SignalFrequencyTextBox.ReadOnly = False
        HelpLabel.Text = "Enter the frequency of the sinusoidal signal" & vbNewLine &
            "pulses that define the gap. The permitted" & vbNewLine &
            "range is 20 to 20000 Hz."
    End Sub

    ''' <summary>
    ''' The text is passed through DalroLix.CheckForComas before conversion. 20 and 20000 are both
    ''' accepted. Out-of-range input sets the text to two spaces with a message, while unparsable
    ''' input is cleared silently.
    ''' </summary>
    Private Sub SignalFrequencyTextBox_MouseLeave(sender As Object, e As EventArgs) Handles SignalFrequencyTextBox.MouseLeave
        HelpLabel.Text = ""
        Dim temp As Double

        Try
            temp = Convert.ToDouble(DalroLix.CheckForComas(SignalFrequencyTextBox.Text))
            If (temp < 20.0) Or (temp > 20000.0) Then
                SignalFrequencyTextBox.Text = "  "
                MsgBox("Number (>=20 and =<20000 expected!!", , GAP_MAIN.Msg)
            Else
                ' Only an accepted value reaches GAP_MAIN, and the box then shows CheckForComas's
                ' result.
                GAP_MAIN.SignalFrequency = temp

                SignalFrequencyTextBox.Text = DalroLix.CheckForComas(SignalFrequencyTextBox.Text)
            End If

        Catch ex As Exception
            SignalFrequencyTextBox.Text = ""
        End Try
        SignalFrequencyTextBox.BackColor = SystemColors.Control
    End Sub


    Private Sub SubjectTextBox_MouseHover(sender As Object, e As EventArgs) Handles SubjectTextBox.MouseHover
        SubjectTextBox.ReadOnly = False
        HelpLabel.Text = "Enter subject name or  his/her initials." & vbNewLine &
            "Based on the subject's name/initials, input " & vbNewLine &
            "and output files will be created and updated. " & vbNewLine &
            "Therefore do not use symbols like \? /.,<> etc."
    End Sub

    Private Sub SubjectTextBox_MouseLeave(sender As Object, e As EventArgs) Handles SubjectTextBox.MouseLeave
        HelpLabel.Text = ""
    End Sub


    ''' <summary>
    ''' Because ISITextBox_MouseHover also handles this box's MouseHover, both handlers run on one
    ''' hover. They write HelpLabel, and they set ISITextBox.ReadOnly to opposite values.
    ''' </summary>
    Private Sub SignalDurationTextBox_MouseHover(sender As Object, e As EventArgs) Handles SignalDurationTextBox.MouseHover

        HelpLabel.Text = "Enter the overall duration of the sinewave defining" & vbNewLine &
            "the gap. The gap is centred within this duration"
        HelpLabel.ForeColor = SystemColors.ControlText
        SignalDurationTextBox.ReadOnly = False
        ISITextBox.ReadOnly = True
    End Sub

    Private Sub StimulusDurationTextBox_MouseLeave(sender As Object, e As EventArgs) Handles SignalDurationTextBox.MouseLeave
        SignalDurationTextBox.BackColor = SystemColors.Control
        Dim durationtemporary As Double
        Try
            durationtemporary = Convert.ToDouble(DalroLix.CheckForComas(SignalDurationTextBox.Text))
            ' Both ends are accepted, so 100 and 5000 pass. An accepted value also updates
            ' SignalDuration in seconds, for example 500 ms gives 0.5.
            If (durationtemporary < 100) Or (durationtemporary > 5000) Then
                SignalDurationTextBox.Text = ""
                MsgBox("Number (>=100 and <5000) expexted!!", , GAP_MAIN.Msg)
            Else
                GAP_MAIN.SignalDuration_MS = durationtemporary
                GAP_MAIN.SignalDuration = GAP_MAIN.SignalDuration_MS / 1000.0
                SignalDurationTextBox.Text = DalroLix.CheckForComas(SignalDurationTextBox.Text)
            End If
        Catch ex As Exception
            SignalDurationTextBox.Text = ""
        End Try
        ' The box is locked again after every leave, so the next edit needs another hover.
        SignalDurationTextBox.ReadOnly = True
        HelpLabel.Text = ""
    End Sub

    ''''''''''''''''''''''''''''''''''''''''''''''
    '' ISITextBoxEvents
    ''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub ISITextBox_MouseHover(sender As Object, e As EventArgs) Handles ISITextBox.MouseHover, SignalDurationTextBox.MouseHover
        ' This text is also shown when hovering the signal-duration box, through the second
        ' Handles entry.
        HelpLabel.Text = "Enter the interval between the sinewave pulses." & vbNewLine &
            "This should be between 1 and 5000 ms."
        HelpLabel.ForeColor = SystemColors.ControlText
        ISITextBox.ReadOnly = False

    End Sub

    Private Sub ISITextBox_MouseLeave(sender As Object, e As EventArgs) Handles ISITextBox.MouseLeave
        ISITextBox.BackColor = SystemColors.Control
        HelpLabel.Text = ""
        Dim isitemporary As Double
        Try
            isitemporary = Convert.ToDouble(DalroLix.CheckForComas(ISITextBox.Text))
            ' 0 and negative values are rejected, and 5000 is accepted. An accepted value also
            ' updates isi in seconds, for example 250 ms gives 0.25.
            If (isitemporary <= 0) Or (isitemporary > 5000) Then
                ISITextBox.Text = ""
                MsgBox("Number (>0 and <5000) expected!!", , GAP_MAIN.Msg)
            Else
                GAP_MAIN.isi_MS = isitemporary
                GAP_MAIN.isi = GAP_MAIN.isi_MS / 1000.0
                ISITextBox.Text = DalroLix.CheckForComas(ISITextBox.Text)
            End If
        Catch ex As Exception
            ISITextBox.Text = ""
        End Try
        ISITextBox.ReadOnly = True
    End Sub


    Private Sub SignalLevelTextBox_MouseHover(sender As Object, e As EventArgs) Handles SignalLevelTextBox.MouseHover

        HelpLabel.Text = "Enter the signal level in dB SPL"
        SignalLevelTextBox.ReadOnly = False
    End Sub

    Private Sub SignalLevelTextBox_MouseLeave(sender As Object, e As EventArgs) Handles SignalLevelTextBox.MouseLeave
        HelpLabel.Text = ""
        Dim temp As Double
        Try
            temp = Convert.ToDouble(DalroLix.CheckForComas(SignalLevelTextBox.Text))
            ' Both limits come from GAP_MAIN and are inclusive. The message names only the
            ' maximum, although values below MinLevelForSine are rejected too.
            If (temp > GAP_MAIN.MaxLevelForSine) Or (temp < GAP_MAIN.MinLevelForSine) Then

                SignalLevelTextBox.Text = ""
                MsgBox("Number less than " & GAP_MAIN.MaxLevelForSine.ToString & " expected!!", , GAP_MAIN.Msg)
            Else
                GAP_MAIN.SignalLevel = temp
                SignalLevelTextBox.Text = DalroLix.CheckForComas(SignalLevelTextBox.Text)
            End If

        Catch ex As Exception
            SignalLevelTextBox.Text = ""
        End Try
        SignalLevelTextBox.BackColor = SystemColors.Control
    End Sub


    ''' <summary>
    ''' Only the help text is cleared here, because the ear value is checked elsewhere.
    ''' </summary>
    Private Sub EarTextBox_MouseLeave(sender As Object, e As EventArgs) Handles EarTextBox.MouseLeave
        HelpLabel.Text = ""
    End Sub

    Private Sub EarTextBox_MouseHover(sender As Object, e As EventArgs) Handles EarTextBox.MouseHover
        EarTextBox.ReadOnly = False
        HelpLabel.Text = "Enter  R  or  L  for right and left ear respectively."
        HelpLabel.ForeColor = SystemColors.ControlText
    End Sub

    ''' <summary>
    ''' Unlocks the modulation-rate box and shows its help, like the other hover handlers.
    ''' </summary>
    Private Sub ModulationRateTextBox_MouseHover(sender As Object, e As EventArgs) Handles ModulationRateTextBox.MouseHover
        HelpLabel.Text = "Enter the FM modulation rate."
        HelpLabel.ForeColor = SystemColors.ControlText
        ModulationRateTextBox.ReadOnly = False
    End Sub


End Class
