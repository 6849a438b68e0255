' Handles the input-parameter side of a partial form: it saves the values held in MainStartup to a
' per-subject ".in" text file and loads such a file back into MainStartup and the form's controls.
' It also starts an experimental block and gives each text box hover help that makes it editable
' only while the mouse is over it. Leaving a box checks its value against a range before storing
' it in MainStartup. Saving and loading change the process's current directory to Input_data under
' MainStartup.ApplicationRootDirectory and set it back to the root afterwards, so file names are
' relative. StartButton_Click depends on SaveInputData setting MainStartup.DataHasBeenSaved before
' it chooses which response box to open.
Partial Class ModulationTrial
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes the current settings to Input_data\&lt;Subject&gt;\&lt;Subject&gt;.in, one value per
    ''' line, and records the outcome in MainStartup.DataHasBeenSaved. If InputDataValidation fails,
    ''' nothing is written and DataHasBeenSaved keeps its previous value. The order of the array is
    ''' the file format: LoadInDataButton_Click reads file line k into InputData(k+1), so moving an
    ''' index here means changing the loader too.
    ''' </summary>
    Private Sub SaveInputData()
        Dim SubjectFile As String
        Dim SavedActualDirectory As String
        Dim Validated As Boolean = InputDataValidation()
        If Validated = True Then
            Dim Input_data(30) As String
            ' The directory is reset to the application root first, so Input_data and the subject
            ' folder are always created relative to the root and not to a folder left by an
            ' earlier call.
            System.IO.Directory.SetCurrentDirectory(MainStartup.ApplicationRootDirectory)
            SavedActualDirectory = System.IO.Directory.GetCurrentDirectory
            If (System.IO.Directory.Exists("Input_data") = False) Then
                System.IO.Directory.CreateDirectory("Input_data")
            End If
            System.IO.Directory.SetCurrentDirectory("Input_data")

            If (System.IO.Directory.Exists(MainStartup.Subject) = False) Then
                System.IO.Directory.CreateDirectory(MainStartup.Subject)
            End If

            ' Both folders are created only if missing, so saving again for the same subject
            ' overwrites the same file.
            System.IO.Directory.SetCurrentDirectory(MainStartup.Subject)
            ' Index 0 is a fixed header line. The loader skips its first character and stores the
            ' rest in InputData(1) without using it.
            Input_data(0) = " Input data to MDI software"
            Input_data(1) = ExperimentTypeComboBox.Text  'ExperimentType
            Input_data(2) = Convert.ToString(MainStartup.HeadphonesEmits)
            Input_data(3) = Convert.ToString(MainStartup.Voltage)
            Input_data(4) = Convert.ToString(MainStartup.SamplingRate)
            Input_data(5) = Convert.ToString(MainStartup.MeasuredVoltage)
            Input_data(6) = Convert.ToString(MainStartup.Subject)
            Input_data(7) = Convert.ToString(MainStartup.Ear)
            Input_data(8) = Convert.ToString(MainStartup.SignalFrequency)
            Input_data(9) = Convert.ToString(MainStartup.SignalLevel)
            Input_data(10) = Convert.ToString(MainStartup.FMModulationRate)
            Input_data(11) = Convert.ToString(MainStartup.InitialDeviation)
            Input_data(12) = Convert.ToString(MainStartup.SignalDuration_MS)
            Input_data(13) = Convert.ToString(MainStartup.isi_MS)

            Input_data(14) = Convert.ToString(MainStartup.AMModulationRate)
            Input_data(15) = Convert.ToString(MainStartup.AMModulationDepth)
            Input_data(16) = Convert.ToString(MainStartup.SignalLevelRoving)
            Input_data(17) = Convert.ToString(MainStartup.AMFMPhaseShift)
            ' Index 23 is written here and again below with the same value. The noise-only fields
            ' 18 and 19 depend on whether SignalType is "N" in any letter case.
            Input_data(23) = MainStartup.SignalType
            If MainStartup.SignalType.ToUpper = "N" Then
                Input_data(18) = Convert.ToString(MainStartup.SignalFrequency)
                Input_data(19) = Convert.ToString(MainStartup.NBBandwidth)
                Input_data(20) = MainStartup.Method
                Input_data(21) = MainStartup.Procedure
            Else
                ' A tone carrier has no bandwidth, so placeholders fill fields 18 and 19 to keep
                ' every later field at its fixed position in the file.
                Input_data(18) = "-------"
                Input_data(19) = "-------"
                Input_data(20) = MainStartup.Method
                Input_data(21) = MainStartup.Procedure
            End If
            Input_data(22) = MainStartup.NumberOfFlankers
            Input_data(23) = MainStartup.SignalType
            ' The turnpoint count is stored as the combo box index (0, 1 or 2), not as the count
            ' itself. The loader turns it back into 8, 10 or 12.
            Input_data(24) = Convert.ToString(NoOfTurnpointsComboBox.SelectedIndex)
            Input_data(25) = Convert.ToString(MainStartup.RiseFallTime)

            SubjectFile = MainStartup.Subject & ".in"
            ' The comparison ignores case, so a subject named "EXAMPLE" or "example" also refuses
            ' to save. DataHasBeenSaved is then False, and StartButton_Click shows the form again
            ' instead of starting.
            If String.Equals(SubjectFile, "Example.in", StringComparison.OrdinalIgnoreCase) Then 'in order to conserve Example.in file
                MsgBox("File " & SubjectFile & " is protected, ReadOnly file." & ControlChars.NewLine & "Choose any other name for subject to run experiment.", MsgBoxStyle.SystemModal, "On Top")
                Me.Refresh()
                MainStartup.DataHasBeenSaved = False
            Else
                ' Array slots 26 to 30 are never filled. They are written as empty lines, which
                ' the loader drops because it stores only non-empty runs of text.
                System.IO.File.WriteAllLines(SubjectFile, Input_data)
                MainStartup.DataHasBeenSaved = True
            End If
            ' The working directory is set back to the root in both branches.
            System.IO.Directory.SetCurrentDirectory(MainStartup.ApplicationRootDirectory)
        Else
        End If
    End Sub

    ''' <summary>
    ''' Lets the user pick a .in file from Input_data and parses it into MainStartup. It then copies
    ''' the values onto the form and checks that Method, Procedure, ExperimentType, Ear, SignalType
    ''' and NumberOfFlankers hold allowed values. Any conversion error or failed check lands in the
    ''' Catch, which warns and blanks every field.
    ''' </summary>
    Private Sub LoadInDataButton_Click(sender As System.Object, e As System.EventArgs) Handles LoadInDataButton.Click
        ' InputData processing: sets those values active
        Dim trials As Integer
        ' The Input_data folder is created if absent, so the dialog always opens in a folder that
        ' exists.
        System.IO.Directory.SetCurrentDirectory(MainStartup.ApplicationRootDirectory)
        Dim i, z As Integer
        If (System.IO.Directory.Exists("Input_data") = False) Then
            System.IO.Directory.CreateDirectory("Input_data")
        End If
        System.IO.Directory.SetCurrentDirectory("Input_data")
        Dim OpenFileDialogName As New OpenFileDialog
        Dim InputData(30) As String
        Dim BigStr As String
        OpenFileDialogName.Filter = "Files|*.in"
        OpenFileDialogName.InitialDirectory = (System.IO.Directory.GetCurrentDirectory)
        OpenFileDialogName.Title = "Loading input data form .in file"

        Dim DialogAnswer As DialogResult = OpenFileDialogName.ShowDialog()
        Try
        If DialogAnswer = DialogResult.OK Then
            ' The whole file is read as one string and split by hand below, not with a line-based
            ' reader.
            BigStr = My.Computer.FileSystem.ReadAllText(OpenFileDialogName.FileName)
            Dim SmallStr As String = ""
            trials = 1
            For i = 1 To BigStr.Length - 1
                If (AscW(BigStr(i)) >= 32) Then
                    SmallStr = SmallStr + BigStr(i)
                Else
                    If SmallStr <> "" Then
                        InputData(trials) = SmallStr
                        trials = trials + 1
                        SmallStr = ""
                    End If
                End If
            Next i

            ' Every slot here is the writer's index plus one, e.g. Subject written at 6 is read
            ' from 7. Written fields 2 to 5 (headphones, voltage, sampling rate, measured voltage)
            ' are not read back.
            MainStartup.ExperimentType = InputData(2)
            MainStartup.Subject = InputData(7)
            MainStartup.Ear = InputData(8)
            MainStartup.SignalFrequency = InputData(9)
            MainStartup.SignalLevel = InputData(10)
            MainStartup.FMModulationRate = InputData(11)
            MainStartup.InitialDeviation = InputData(12)
            MainStartup.SignalDuration_MS = InputData(13)
            ' The millisecond values are also stored as seconds, e.g. 500 ms gives 0.5.
            MainStartup.SignalDuration = MainStartup.SignalDuration_MS / 1000.0
            MainStartup.isi_MS = InputData(14)
            MainStartup.isi = MainStartup.isi_MS / 1000.0

            MainStartup.AMModulationRate = InputData(15)
            MainStartup.AMModulationDepth = InputData(16)
            MainStartup.SignalLevelRoving = InputData(17)
            MainStartup.AMFMPhaseShift = InputData(18)
            MainStartup.SignalType = InputData(24)
            ' For a noise carrier, SignalFrequency is overwritten by the copy saved in field 18,
            ' which the writer filled from the same SignalFrequency value.
            If MainStartup.SignalType.ToUpper = "N" Then
                MainStartup.SignalFrequency = InputData(19)
                MainStartup.NBBandwidth = InputData(20)
                MainStartup.Method = InputData(21)
                MainStartup.Procedure = InputData(22)
            Else
                MainStartup.Method = InputData(21)
                MainStartup.Procedure = InputData(22)
            End If
            MainStartup.NumberOfFlankers = InputData(23)
            MainStartup.SignalType = InputData(24)
            MainStartup.TotalNofTurnpointsIndex = InputData(25)
            MainStartup.RiseFallTime = InputData(26)
            ' Strings are compared with integers through implicit conversion. Index 0 gives 8
            ' turnpoints, 1 gives 10, and any other value gives 12. A non-numeric value throws and
            ' goes to the Catch.
            If InputData(25) = 0 Then
                MainStartup.TotalNofTurnpoints = 8
            ElseIf InputData(25) = 1 Then
                MainStartup.TotalNofTurnpoints = 10
            Else
                MainStartup.TotalNofTurnpoints = 12
            End If
            NoOfTurnpointsComboBox.SelectedIndex = InputData(25)
        ElseIf DialogAnswer = DialogResult.Cancel Then
            ' Cancel is the only path that leaves without filling the controls, and it puts the
            ' working directory back first.
            System.IO.Directory.SetCurrentDirectory(MainStartup.ApplicationRootDirectory)
            Exit Sub
        Else
            ' For any other dialog result, a message is shown and the code then continues: the
            ' controls are filled from whatever MainStartup already holds, and the checks below
            ' run on those values.
            MsgBox("Wrong File")
        End If
        ' Set all those values active on the screen
            ExperimentTypeComboBox.Text = MainStartup.ExperimentType
            SubjectTextBox.Text = MainStartup.Subject
            EarTextBox.Text = MainStartup.Ear
            SignalFrequencyTextBox.Text = Convert.ToDouble(MainStartup.SignalFrequency)
            SignalLevelTextBox.Text = Convert.ToDouble(MainStartup.SignalLevel)
            ModulationRateTextBox.Text = Convert.ToDouble(MainStartup.FMModulationRate)
            InitialDeviationTextBox.Text = Convert.ToDouble(MainStartup.InitialDeviation)
            SignalDurationTextBox.Text = Convert.ToDouble(MainStartup.SignalDuration_MS)
            ISITextBox.Text = Convert.ToDouble(MainStartup.isi_MS)

            AMModulationRateTextBox.Text = Convert.ToDouble(MainStartup.AMModulationRate)
            AMDepthTextBox.Text = Convert.ToDouble(MainStartup.AMModulationDepth)
            AMFMPhaseShiftTextBox.Text = Convert.ToDouble(MainStartup.AMFMPhaseShift)
            SignalLevelRovingextBox.Text = MainStartup.SignalLevelRoving
            RiseFallTextBox.Text = MainStartup.RiseFallTime
            If MainStartup.SignalType.ToUpper = "N" Then
                NBBandwidthTextBox.Text = Convert.ToDouble(MainStartup.NBBandwidth)
                MethodComboBox.Text = MainStartup.Method
                DecisionComboBox.Text = MainStartup.Procedure
            Else
                MethodComboBox.Text = MainStartup.Method
                DecisionComboBox.Text = MainStartup.Procedure
            End If
            NumberOfFlankersTextBox.Text = MainStartup.NumberOfFlankers.ToString
            SignalTypeTextBox.Text = MainStartup.SignalType
            ' The directory is restored before the validity checks. An exception raised earlier,
            ' while parsing, goes straight to the Catch, which does not change the directory.
            System.IO.Directory.SetCurrentDirectory(MainStartup.ApplicationRootDirectory)
            ' checking if for all particular experiment the data exists for all variables
            Select Case MainStartup.Method
                Case "2 AFC", "3 AFC"
                Case Else
                    ' Converting an empty string throws a FormatException. Each failed check uses
                    ' this to jump into the Catch, so Method must be exactly "2 AFC" or "3 AFC".
                    Convert.ToDouble("")
            End Select
            Select Case MainStartup.Procedure
                Case "2d1u", "3d1u"  'procedures with numerators bigger than 1
                Case Else
                    Convert.ToDouble("")
            End Select
            Select Case MainStartup.ExperimentType
                ' "nb".ToUpper yields "NB", so the only noise spelling accepted is upper case,
                ' while FM, AM and BN are accepted in any case.
                Case "FM", "fm", "AM", "am", "fM", "Fm", "aM", "Am",
                    "BN", "bn", "Bn", "bN", "nb".ToUpper
                Case Else
                    Convert.ToDouble("")
            End Select
            ' For any type other than "NB", this hides the noise group and re-enables the
            ' frequency, rate, deviation and phase boxes. The noise group's final visibility is
            ' set again after the Try from SignalType.
            If MainStartup.ExperimentType <> "nb".ToUpper Then
                NBGroupBox.Visible = False
                SignalFrequencyTextBox.Enabled = True
                ModulationRateTextBox.Enabled = True
                InitialDeviationTextBox.Enabled = True
                AMFMPhaseShiftTextBox.Enabled = True
            End If
            Select Case MainStartup.Ear
                ' R and L pass here in either case.
                Case "r".ToUpper, "l".ToUpper, "r", "l"
                Case Else
                    Convert.ToDouble("")
            End Select
            Select Case MainStartup.SignalType.ToUpper
                Case "T", "N"
                Case Else
                    Convert.ToDouble("")
            End Select
            ' The flanker count must lie from 0 to 4 inclusive.
            If MainStartup.NumberOfFlankers < 0 Or MainStartup.NumberOfFlankers > 4 Then
                Convert.ToDouble("")
            End If
        Catch
            ' Clears the visible fields only. MainStartup keeps any values already assigned before
            ' the failure.
            MsgBox("Your input file is wrong", Title:="MDI warning message")
            SubjectTextBox.Text = ""
            EarTextBox.Text = ""
            SignalFrequencyTextBox.Text = ""
            SignalLevelTextBox.Text = ""
            ModulationRateTextBox.Text = ""
            InitialDeviationTextBox.Text = ""
            SignalDurationTextBox.Text = ""
            ISITextBox.Text = ""

            AMModulationRateTextBox.Text = ""
            AMDepthTextBox.Text = ""
            AMFMPhaseShiftTextBox.Text = ""
            SignalLevelRovingextBox.Text = ""
            NBBandwidthTextBox.Text = ""
            MethodComboBox.Text = ""
            DecisionComboBox.Text = ""
            NumberOfFlankersTextBox.Text = ""
            SignalTypeTextBox.Text = ""
            RiseFallTextBox.Text = ""
        End Try
        ' This runs after both success and failure, so the noise group follows SignalType even
        ' when the Catch has cleared the text boxes.
        If UCase(MainStartup.SignalType) = "N" Then
            NBGroupBox.Visible = True
        Else
            NBGroupBox.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Re-enables the subject box and repaints the form. It is public so it can be called from
    ''' outside this form.
    ''' </summary>
    Public Sub Restoration()
        SubjectTextBox.Enabled = True
        Me.Refresh()
    End Sub

    ' This Run Trial module starts an experimental block after validating and saving input data
    Private Sub StartButton_Click(sender As System.Object, e As System.EventArgs) Handles StartButton.Click
        ' Starts a block: validates, resizes the result arrays, saves the input file and prepares
        ' the mixer for the current OS. It then opens the 2AFC or 3AFC response box, or shows this
        ' form again when the flanker check or the save fails. If the mixer cannot be prepared, or
        ' the OS name is not in either list, the application exits.
        GreenSliderOff()
        Dim MixerReady As Boolean
        Dim MainInputDataValidation As Boolean = InputDataValidation()
        If MainInputDataValidation = True Then
            ' ReDim Preserve keeps existing entries and sets the upper bound to
            ' TotalNofTurnpoints. With 10 turnpoints, each array gets indices 0 to 10.
            ReDim Preserve MainStartup.Turnpoints(MainStartup.TotalNofTurnpoints)
            ReDim Preserve MainStartup.Res(MainStartup.TotalNofTurnpoints)
            MainStartup.TrialNumber = 0
            ' The form is hidden before saving. Every path that does not open a response box or
            ' exit makes it visible again.
            Me.Visible = False
            SaveInputData()
            ' MixerReady starts False, so an OS name that matches neither list leaves it False and
            ' leads to Application.Exit once the data is saved.
            If MainStartup.OSName = "WINXP" Or MainStartup.OSName = "WIN2000" Then
                If ((MainStartup.OSName = "WINXP") Or (MainStartup.OSName = "WIN2000")) And GetMixerReady.SetMixerForExperiment() Then
                    MixerReady = True
                Else
                    MixerReady = False
                End If
            End If
            If MainStartup.OSName = "WIN7" Or MainStartup.OSName = "WIN-VISTA" Or MainStartup.OSName = "WINDOWS 8" Or MainStartup.OSName = "WIN8.1" Or MainStartup.OSName = "WINDOWS 10" Or MainStartup.OSName = "WINDOWS 11" Then
                If ((MainStartup.OSName = "WIN7") Or (MainStartup.OSName = "WIN-VISTA") Or
                    (MainStartup.OSName = "WINDOWS 8") Or (MainStartup.OSName = "WIN8.1") Or
                    (MainStartup.OSName = "WINDOWS 10") Or (MainStartup.OSName = "WINDOWS 11")) And Win7Mixer.SetWin7MixerForExperiment() Then
                    MixerReady = True
                Else
                    MixerReady = False
                End If
                ' Called for each OS in this list once the mixer call has returned, whether or not
                ' it succeeded.
                MainStartup.RestoreVolumeSettings_LimitedForWin7()
            End If
            ' With flankers, a block may start only when MainStartup.GoBackFromFlankers is set.
            ' Otherwise the form is shown with a warning. Without flankers, the block starts
            ' straight after a successful save.
            If MainStartup.NumberOfFlankers > 0 Then
                ' here is the logic IF(NumberOfFlankers greater than zero) Then
                If MainStartup.GoBackFromFlankers Then  '*************************************************************** VIKTIG!!!!!!!
                    ' here is the logic IF(IsGoingBackFromFlankers = TRUE and experiment have just started Then
                    If MainStartup.DataHasBeenSaved = True Then
                        If MixerReady = True Then
                            ' The method is matched against the combo box's first two items, which
                            ' choose the 2AFC or 3AFC response box. This form is disabled while
                            ' that box stays on top.
                            If MainStartup.Method = MethodComboBox.Items(0) Then
                                Dim p_Responsebox As New ResponseBox
                                ' here is the logic either Continue or return to the START and proceed from the scratch
                                Me.Enabled = False
                                p_Responsebox.Show()
                                p_Responsebox.TopMost = True
                            End If
                            If MainStartup.Method = MethodComboBox.Items(1) Then
                                Dim p_Responsebox3 As New ResponseBox_3AFC
                                ' here is the logic either Continue or return to the START and proceed from the scratch
                                Me.Enabled = False
                                p_Responsebox3.Show()
                                p_Responsebox3.TopMost = True
                            End If
                        Else
                            ' A failed mixer set-up ends the whole application, not just this
                            ' block.
                            Me.Hide()
                            Application.Exit()
                        End If
                        Exit Sub
                    End If
                    ' This is reached when the save did not happen, for example for the protected
                    ' Example subject, so the hidden form is shown again.
                    Me.Show()
                Else
                    ' Visible and Enabled are both restored because earlier steps may have hidden
                    ' the form.
                    Me.Visible = True
                    Me.Enabled = True
                    MsgBox("Check your flankers!!")
                    Exit Sub
                End If
            Else
                If MainStartup.DataHasBeenSaved = True Then
                    If MixerReady = True Then
                        If MainStartup.Method = MethodComboBox.Items(0) Then
                            Dim p_Responsebox As New ResponseBox
                            Me.Enabled = False
                            p_Responsebox.Show()
                            p_Responsebox.TopMost = True
                        End If
                        If MainStartup.Method = MethodComboBox.Items(1) Then
                            Dim p_Responsebox3 As New ResponseBox_3AFC
                            Me.Enabled = False
                            p_Responsebox3.Show()
                            p_Responsebox3.TopMost = True
                        End If
                    Else
                        Me.Hide()
                        Application.Exit()
                    End If
                Else
                    ' The save was refused, so the form comes back for the user to change the
                    ' subject.
                    Me.Show()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each input box in this form is read-only except while the mouse hovers over it. Hover
    ''' unlocks the box and shows help, and leaving locks it again and validates the value.
    ''' </summary>
    Private Sub SignalFrequencyTextBox_MouseHover(sender As Object, e As System.EventArgs) Handles SignalFrequencyTextBox.MouseHover
        SignalFrequencyTextBox.ReadOnly = False
        HelpLabel.Text = "This is the frequency of the sinusoidal " & ControlChars.CrLf &
            "signal that is to be discriminated." & ControlChars.CrLf &
            "Any frequency in the range 20 Hz to 20 kHz is allowed."
    End Sub

    Private Sub SignalFrequencyTextBox_MouseLeave(sender As Object, e As System.EventArgs) Handles SignalFrequencyTextBox.MouseLeave
        SignalFrequencyTextBox.ReadOnly = True
        HelpLabel.Text = ""
        Dim z As Double
        Try
            z = Convert.ToDouble(DalroLix.CheckForComas(SignalFrequencyTextBox.Text))
            ' The upper bound is half the sampling rate minus one, e.g. 44100 Hz gives 22049 Hz. A
            ' value out of range is not stored in MainStartup.
            If z < 0 Or z > (MainStartup.SamplingRate / 2 - 1) Then
                SignalFrequencyTextBox.Text = "  " 'needed
                MsgBox("Number (>0 and <" & Convert.ToString(MainStartup.SamplingRate / 2 - 1) & " expected!!", Title:="MDI warning message")
            Else
                MainStartup.SignalFrequency = z
                SignalFrequencyTextBox.Text = DalroLix.CheckForComas(SignalFrequencyTextBox.Text)
            End If
        Catch
            ' Text that cannot be converted is cleared, and MainStartup.SignalFrequency keeps its
            ' old value.
            SignalFrequencyTextBox.Text = ""
        End Try
    End Sub

    ''' <summary>
    ''' The subject name becomes the folder and file name used by SaveInputData, which is why the
    ''' help warns against path symbols.
    ''' </summary>
    Private Sub SubjectTextBox_MouseHover(sender As Object, e As System.EventArgs) Handles SubjectTextBox.MouseHover
        SubjectTextBox.ReadOnly = False
        HelpLabel.Text = "Enter subject name or  his/her initials." & ControlChars.CrLf &
            "Based on the subject's name/initials, input " & ControlChars.CrLf &
            "and output files will be created and updated. " & ControlChars.CrLf &
            "Therefore do not use symbols like \? /.,<> etc."
    End Sub

    ''' <summary>
    ''' Leaving the box only locks it. The subject name is not validated or stored here.
    ''' </summary>
    Private Sub SubjectTextBox_MouseLeave(sender As Object, e As System.EventArgs) Handles SubjectTextBox.MouseLeave
        HelpLabel.Text = ""
        SubjectTextBox.ReadOnly = True
    End Sub

    ''' <summary>
    ''' Accepts 100 to 5000 ms inclusive and stores both milliseconds and seconds, e.g. 250 gives
    ''' SignalDuration 0.25. The box is locked after the check.
    ''' </summary>
    Private Sub StimulusDurationTextBox_MouseLeave(sender As Object, e As System.EventArgs) Handles SignalDurationTextBox.MouseLeave
        Dim z As Double
        Try
            z = Convert.ToDouble(DalroLix.CheckForComas(SignalDurationTextBox.Text))
            If z < 100 Or z > 5000 Then
                SignalDurationTextBox.Text = ""
                MsgBox("Number (>=100 and =<5000) expexted!!", Title:="MDI warning message")
            Else
                MainStartup.SignalDuration_MS = z
                MainStartup.SignalDuration = MainStartup.SignalDuration_MS / 1000.0
                SignalDurationTextBox.Text = DalroLix.CheckForComas(SignalDurationTextBox.Text)
            End If
        Catch
            SignalDurationTextBox.Text = ""
        End Try
        SignalDurationTextBox.ReadOnly = True
    End Sub

    ''' <summary>
    ''' Hovering over the duration box runs both this handler and ISITextBox_MouseHover, because the
    ''' latter also handles SignalDurationTextBox.MouseHover. This one locks the ISI box, while that
    ''' one unlocks it and writes the ISI help text.
    ''' </summary>
    Private Sub SignalDurationTextBox_MouseHover(sender As Object, e As System.EventArgs) Handles SignalDurationTextBox.MouseHover
        HelpLabel.Text = "Enter the duration of each carrier burst." & ControlChars.CrLf &
             "This should be between 100 and 5000 ms"
        SignalDurationTextBox.ReadOnly = False
        ISITextBox.ReadOnly = True
    End Sub

    Private Sub ISITextBox_MouseHover(sender As Object, e As System.EventArgs) Handles SignalDurationTextBox.MouseHover, ISITextBox.MouseHover
        HelpLabel.Text = "Enter the silent interval between each carrier burst." & ControlChars.CrLf &
            "This should be between 100 and 2000 ms"
        ISITextBox.ReadOnly = False
    End Sub

    ''' <summary>
    ''' Accepts more than 0 and up to 2000 ms, although the help text says 100. For example, 500
    ''' stores isi_MS 500 and isi 0.5.
    ''' </summary>
    Private Sub ISITextBox_MouseLeave(sender As Object, e As System.EventArgs) Handles ISITextBox.MouseLeave
        HelpLabel.Text = ""
        ISITextBox.ReadOnly = True
        Dim z As Double
        Try
            z = Convert.ToDouble(DalroLix.CheckForComas(ISITextBox.Text))
            If z <= 0 Or z > 2000 Then
                ISITextBox.Text = ""
                MsgBox("Number (>0 and =<2000) expected!!", Title:="MDI warning message")
            Else
                MainStartup.isi_MS = z
                MainStartup.isi = MainStartup.isi_MS / 1000.0
                ISITextBox.Text = DalroLix.CheckForComas(ISITextBox.Text)  ' this line is OK to be preserved.
            End If
        Catch
            ISITextBox.Text = ""
        End Try
    End Sub

    Private Sub SignalLevelTextBox_MouseHover(sender As Object, e As System.EventArgs) Handles SignalLevelTextBox.MouseHover
        HelpLabel.Text = "Enter the signal level in dB SPL"
        SignalLevelTextBox.ReadOnly = False
    End Sub

    ''' <summary>
    ''' A tone level is checked against MinLevelForSine and MaxLevelForSine only when ExperimentType
    ''' is AM or FM. For any other type with a tone carrier, the value is stored without a range
    ''' check. A noise carrier is stored only by the second check below, and in an AM or FM
    ''' experiment it goes through both checks.
    ''' </summary>
    Private Sub SignalLevelTextBox_MouseLeave(sender As Object, e As System.EventArgs) Handles SignalLevelTextBox.MouseLeave
        HelpLabel.Text = ""
        SignalLevelTextBox.ReadOnly = True
        Dim z As Double
        Dim Msg() As String
        Try
            z = Convert.ToDouble(DalroLix.CheckForComas(SignalLevelTextBox.Text))

            If (MainStartup.ExperimentType.ToUpper = "AM" Or MainStartup.ExperimentType.ToUpper = "FM") And ((z > MainStartup.MaxLevelForSine) Or (z < MainStartup.MinLevelForSine)) Then
                ReDim Msg(4)
                Msg(0) = "Number from a range of ("
                Msg(1) = MainStartup.MinLevelForSine.ToString
                Msg(2) = " : "
                Msg(3) = MainStartup.MaxLevelForSine.ToString
                Msg(4) = ") expected!!"
                MsgBox(Msg(0) & Msg(1) & Msg(2) & Msg(3) & Msg(4), Title:="MDI warning message")
                SignalLevelTextBox.Text = ""
            ElseIf MainStartup.SignalType.ToUpper <> "N" Then
                MainStartup.SignalLevel = z

                SignalLevelTextBox.Text = DalroLix.CheckForComas(SignalLevelTextBox.Text)
            End If

            ' A noise carrier's level is stored by this check alone. Noise uses MinLevelForSine as its
            ' lower bound and MaxLevelForNoise as its upper bound.
            If MainStartup.SignalType.ToUpper = "N" And ((z > MainStartup.MaxLevelForNoise) Or (z < MainStartup.MinLevelForSine)) Then
                ReDim Msg(4)
                Msg(0) = "Number from a range of ("
                Msg(1) = MainStartup.MinLevelForSine.ToString
                Msg(2) = " : "
                Msg(3) = MainStartup.MaxLevelForNoise.ToString
                Msg(4) = ") expected!!"
                MsgBox(Msg(0) & Msg(1) & Msg(2) & Msg(3) & Msg(4), Title:="MDI warning message")
                SignalLevelTextBox.Text = ""
            ElseIf MainStartup.SignalType.ToUpper = "N" Then
                MainStartup.SignalLevel = z
                SignalLevelTextBox.Text = DalroLix.CheckForComas(SignalLevelTextBox.Text)
            End If
        Catch
            SignalLevelTextBox.Text = ""
        End Try
    End Sub

    ''' <summary>
    ''' As with the subject box, leaving the ear box only locks it. The value is checked only when
    ''' loaded from a file.
    ''' </summary>
    Private Sub EarTextBox_MouseLeave(sender As Object, e As System.EventArgs) Handles EarTextBox.MouseLeave
        EarTextBox.ReadOnly = True
        HelpLabel.Text = ""
    End Sub
    Private Sub EarTextBox_MouseHover(sender As Object, e As System.EventArgs) Handles EarTextBox.MouseHover
        EarTextBox.ReadOnly = False
        HelpLabel.Text = "Enter  R  or  L  for right and left ear respectively"
    End Sub

End Class
