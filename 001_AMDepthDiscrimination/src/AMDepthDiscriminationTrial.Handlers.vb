Partial Public Class AMDepthDiscriminationTrial
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads a .in file picked in Input_Data, copies its rows into MainStartup fields and form
    ''' controls, and then checks them. Any exception from conversion, indexing or the forced checks
    ''' lands in the single Catch, which shows one message and blanks most boxes. Cancelling the
    ''' dialog only restores the working directory.
    ''' </summary>
    Private Sub LoadInDataButton_Click(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles LoadInDataButton.Click
        ''checks if directory input_data is available, otherwise creates input_data directory
        System.IO.Directory.SetCurrentDirectory(MainStartup.ApplicationRootDirectory)
        If Not (System.IO.Directory.Exists("Input_Data")) Then System.IO.Directory.CreateDirectory("Input_Data")
        ' Switching into Input_Data lets the dialog's InitialDirectory below pick it up. The root
        ' is restored on cancel and again before the checks.
        System.IO.Directory.SetCurrentDirectory("Input_Data")

        Dim i, k As Integer
        Dim Ofd As New OpenFileDialog
        ' Row buffer indexed from 1: slot k holds the k-th non-empty row of the file. It has 32
        ' slots (0 to 31), so a file with more than 31 non-empty rows makes k reach 32, which
        ' throws IndexOutOfRangeException; the Catch reports that as a bad file.
        Dim DataRowReadIn(31) As String
        Dim DataString As String
        Dim DataStringTemp As String


        ' Only *.in files are listed, and the dialog opens in Input_Data because the working
        ' directory was just switched there.
        Ofd.Filter = "Files|*.in"
        Ofd.InitialDirectory = System.IO.Directory.GetCurrentDirectory
        Ofd.Title = "Loading input data form .in file"
        Try
        If (Ofd.ShowDialog = Windows.Forms.DialogResult.OK) Then
            'get all file:
            DataString = My.Computer.FileSystem.ReadAllText(Ofd.FileName)
            DataStringTemp = ""
            k = 1
            ' Splits the text into rows. Each character with code 32 or more (space included) is
            ' appended to the current row, and any control character such as CR, LF or tab closes
            ' it. Empty rows are skipped, so a CRLF pair ends a row only once. For example,
            ' "...\r\nAB\tCD\r\n" gives two consecutive rows, AB and CD.
            For i = 1 To DataString.Length - 1
                If AscW(DataString(i)) >= 32 Then
                    DataStringTemp = DataStringTemp & DataString(i)
                Else
                    If Not (DataStringTemp = "") Then
                        DataRowReadIn(k) = DataStringTemp
                        k = k + 1
                        DataStringTemp = ""
                    End If
                End If
            Next i
            ' Rows are read by fixed position: row 2 and rows 7 to 28. Where a MainStartup field
            ' is numeric, a row that is not a number throws during the assignment and goes to the
            ' Catch.
            MainStartup.ExperimentType = DataRowReadIn(2)
            MainStartup.Subject = DataRowReadIn(7)
            MainStartup.Ear = DataRowReadIn(8)
            MainStartup.SignalFrequency = DataRowReadIn(9)
            MainStartup.SignalLevel = DataRowReadIn(10)
            MainStartup.AMModulationRate = DataRowReadIn(11)
            MainStartup.BaseLineAMModulationDepth = DataRowReadIn(12)
            MainStartup.MaxLineAMModulationDepth = DataRowReadIn(13)
            MainStartup.SignalDuration_MS = DataRowReadIn(14)
            ' Durations are kept twice, in milliseconds as read and in seconds. For example, a row
            ' 14 of 500 gives SignalDuration 0.5.
            MainStartup.SignalDuration = MainStartup.SignalDuration_MS / 1000
            MainStartup.isi_MS = DataRowReadIn(15)
            MainStartup.isi = MainStartup.isi_MS / 1000
            MainStartup.SignalLevelRoving = DataRowReadIn(16)
            ' Setting SelectedIndex from row text fires that combo's SelectedIndexChanged handler,
            ' which stores the index in MainStartup. An index outside the item list throws, and
            ' the Catch reports it as a bad file.
            ModulatorStartingPhasesComboBox.SelectedIndex = DataRowReadIn(17)
            NumberofPairsComboBox.SelectedIndex = DataRowReadIn(18)


            ' Rows 19 and 20 (noise centre frequency and bandwidth) are read only for NB. Rows 21
            ' to 23 are read for either type, so files of both types use the same row positions.
            If MainStartup.ExperimentType.ToUpper = "NB" Then
                MainStartup.NBCentreFrequency = DataRowReadIn(19)
                MainStartup.NBBandwidth = DataRowReadIn(20)
                MainStartup.Method = DataRowReadIn(21)
                MainStartup.Procedure = DataRowReadIn(22)
                MainStartup.RiseFallTime = DataRowReadIn(23)
            Else
                MainStartup.Method = DataRowReadIn(21)
                MainStartup.Procedure = DataRowReadIn(22)
                MainStartup.RiseFallTime = DataRowReadIn(23)
            End If

            ' Setting each check box fires its CheckedChanged handler, which forces the other box
            ' to the opposite state. When rows 24 and 25 disagree with that pairing, row 25, set
            ' last, decides. For example, 1 and 1 ends with the psychometric box checked and the
            ' method box unchecked.
            MethodProcedureCheckBox.CheckState = DataRowReadIn(24)
            PsychometricFunctionCheckBox.CheckState = DataRowReadIn(25)
            OrderOfPresentationComboBox.SelectedIndex = DataRowReadIn(26)

            MainStartup.SteadyStateDuration = DataRowReadIn(27)
            AMSpacingTypeComboBox.SelectedIndex = DataRowReadIn(28)
        Else
            System.IO.Directory.SetCurrentDirectory(MainStartup.ApplicationRootDirectory)
            Exit Sub
        End If
        ' Checks and shows the values just read.
            ExperimentTypeTextBox.Text = MainStartup.ExperimentType
            SubjectTextBox.Text = MainStartup.Subject
            EarTextBox.Text = MainStartup.Ear
            SignalFrequencyTextBox.Text = Convert.ToDouble(MainStartup.SignalFrequency)
            SignalLevelTextBox.Text = Convert.ToDouble(MainStartup.SignalLevel)
            SignalDurationTextBox.Text = Convert.ToDouble(MainStartup.SignalDuration_MS)
            ISITextBox.Text = Convert.ToDouble(MainStartup.isi_MS)
            AMModulationRateTextBox.Text = Convert.ToDouble(MainStartup.AMModulationRate)
            BaseLineAMDepthTextBox.Text = Convert.ToDouble(MainStartup.BaseLineAMModulationDepth)
            MaxAMDepthTextBox.Text = Convert.ToDouble(MainStartup.MaxLineAMModulationDepth)
            RLRTextBox.Text = MainStartup.SignalLevelRoving
            If MainStartup.ExperimentType.ToUpper = "NB" Then
                NBCentreFrequencyTextBox.Text = Convert.ToDouble(MainStartup.NBCentreFrequency)
                NBBandwidthTextBox.Text = Convert.ToDouble(MainStartup.NBBandwidth)

                MethodComboBox.Text = MainStartup.Method
                DecisionComboBox.Text = MainStartup.Procedure

                RiseFallTextBox.Text = Convert.ToDouble(MainStartup.RiseFallTime)
            Else
                MethodComboBox.Text = MainStartup.Method
                DecisionComboBox.Text = MainStartup.Procedure
                RiseFallTextBox.Text = Convert.ToDouble(MainStartup.RiseFallTime)
            End If
            AMSteadyStateDurationTextBox.Text = Convert.ToDouble(MainStartup.SteadyStateDuration)
            ' The transition time in ms is half the modulation period minus the steady-state part.
            ' For example, a rate of 8 Hz gives 1000 / 8 / 2 = 62.5 ms, and a steady state of 20
            ' ms leaves 42.5 ms. This value is not rounded, while the box handlers round it to one
            ' decimal.
            MainStartup.TransitionDuration = 1000 / MainStartup.AMModulationRate / 2 - MainStartup.SteadyStateDuration

            TransitionDurationTextBox.ReadOnly = False
            TransitionDurationTextBox.Text = Convert.ToString(MainStartup.TransitionDuration)
            TransitionDurationTextBox.ReadOnly = True

            ' Re-selects the item at the loaded index. If row 28 left the index at -1, Items(-1)
            ' throws and the Catch reports the file.
            AMSpacingTypeComboBox.SelectedItem = AMSpacingTypeComboBox.Items(AMSpacingTypeComboBox.SelectedIndex)

            ' The working directory goes back to the root before the checks below, because any of
            ' them may jump to the Catch, which does not change it.
            System.IO.Directory.SetCurrentDirectory(MainStartup.ApplicationRootDirectory)

            Select Case MainStartup.Method
                Case Is = "2 AFC", "3 AFC"
                Case Else
                    Convert.ToDouble("")
            End Select

            Select Case MainStartup.Procedure
                Case Is = "2d1u", "3d1u"
                Case Else
                    Convert.ToDouble("")
            End Select
            ' Accepted types are SIN and NB, written as upper-cased literals. The loaded row was
            ' stored as read and is not upper-cased before this comparison.
            Select Case MainStartup.ExperimentType
                Case Is = "sin".ToUpper, "nb".ToUpper
                Case Else
                    ExperimentTypeTextBox.Text = ""
                    Convert.ToDouble("")
            End Select

            ' For a non-NB type the noise-band group is hidden and the carrier frequency box is
            ' enabled. The NB case is handled after End Try, so it runs on the failure path too.
            If Not (MainStartup.ExperimentType = "nb".ToUpper) Then
                NBGroupBox.Visible = False
                SignalFrequencyTextBox.Enabled = True
            End If
            Select Case MainStartup.Ear
                ' "R" or "L" passes in either case.
                Case Is = "r".ToUpper, "l".ToUpper, "r", "l"
                Case Else
                    Convert.ToDouble("")
            End Select
            ' A depth outside 0 to 1 shows its own message and then throws, so the user sees this
            ' message followed by the general bad-file message from the Catch.
            If MainStartup.MaxLineAMModulationDepth > 1 Or MainStartup.BaseLineAMModulationDepth < 0 Then
                MsgBox("AM depth must be expressed in linear (0-1) units!!", vbOKOnly, MainStartup.Msg)
                Convert.ToDouble("")
            End If


            ' Equal baseline and max depths pass here: the step is then 0 and all five comparison
            ' depths equal the baseline.
            If MainStartup.MaxLineAMModulationDepth >= MainStartup.BaseLineAMModulationDepth Then
                Dim steep As Double
                Dim test As Double
                Dim AMDepthString As String = ""
                ' Spacing index 0 gives equal linear steps from baseline to max. With baseline 0.1
                ' and max 0.6, the step is 0.1 and the depths are 0.2, 0.3, 0.4, 0.5 and 0.6; the
                ' baseline itself is not among the five.
                If AMSpacingTypeComboBox.SelectedIndex = 0 Then
                    steep = (MainStartup.MaxLineAMModulationDepth - MainStartup.BaseLineAMModulationDepth) / 5
                    MainStartup.AMDepthsPsychometric(1) = MainStartup.BaseLineAMModulationDepth + steep
                    MainStartup.AMDepthsPsychometric(2) = MainStartup.BaseLineAMModulationDepth + 2 * steep
                    MainStartup.AMDepthsPsychometric(3) = MainStartup.BaseLineAMModulationDepth + 3 * steep
                    MainStartup.AMDepthsPsychometric(4) = MainStartup.BaseLineAMModulationDepth + 4 * steep
                    MainStartup.AMDepthsPsychometric(5) = MainStartup.MaxLineAMModulationDepth
                Else
                    ' Any other spacing index gives equal steps in depth squared. With baseline
                    ' 0.1 and max 0.6, test = (0.36 - 0.01) / 5 = 0.07, so the depths are the
                    ' square roots of 0.08, 0.15, 0.22, 0.29 and 0.36, which are about 0.283,
                    ' 0.387, 0.469, 0.539 and 0.6.
                    test = (MainStartup.MaxLineAMModulationDepth ^ 2 - MainStartup.BaseLineAMModulationDepth ^ 2) / 5
                    MainStartup.AMDepthsPsychometric(1) = Math.Sqrt(MainStartup.BaseLineAMModulationDepth ^ 2 + test)
                    MainStartup.AMDepthsPsychometric(2) = Math.Sqrt(MainStartup.BaseLineAMModulationDepth ^ 2 + 2 * test)
                    MainStartup.AMDepthsPsychometric(3) = Math.Sqrt(MainStartup.BaseLineAMModulationDepth ^ 2 + 3 * test)
                    MainStartup.AMDepthsPsychometric(4) = Math.Sqrt(MainStartup.BaseLineAMModulationDepth ^ 2 + 4 * test)
                    MainStartup.AMDepthsPsychometric(5) = Math.Sqrt((MainStartup.MaxLineAMModulationDepth ^ 2))

                End If


                ' Builds the display string at two decimals and writes column 1 of AMDDFinalRes at
                ' four decimals. In the squared example the box shows 0.28 while the table keeps
                ' 0.2828.
                For i = 1 To 5
                    AMDepthString = AMDepthString + Convert.ToString(Math.Round(MainStartup.AMDepthsPsychometric(i), 2)) + ";  "
                    MainStartup.AMDDFinalRes(i, 1) = Math.Round(MainStartup.AMDepthsPsychometric(i), 4)
                Next i
                RemainingAMDepthsTextBox.Text = AMDepthString
            Else
                ' Reached only when the max depth is below the baseline. It shows a message, then
                ' raises the forced exception so the Catch blanks the boxes.
                MsgBox("Base-line AM depth must be smaller than the Max AM depth!!", vbOKOnly, MainStartup.Msg)
                Convert.ToDouble("")

            End If

        Catch
            ' Any failure in the load or the checks ends here, with one message and the listed
            ' boxes emptied. MainStartup fields already assigned from the file keep their new
            ' values.
            MsgBox("Your input file is wrong", vbOKOnly, MainStartup.Msg)
            ExperimentTypeTextBox.Text = ""
            SubjectTextBox.Text = ""
            EarTextBox.Text = ""
            SignalFrequencyTextBox.Text = ""
            SignalLevelTextBox.Text = ""
            SignalDurationTextBox.Text = ""
            ISITextBox.Text = ""
            AMModulationRateTextBox.Text = ""
            BaseLineAMDepthTextBox.Text = ""
            MaxAMDepthTextBox.Text = ""
            RemainingAMDepthsTextBox.Text = ""

            RLRTextBox.Text = ""

            NBCentreFrequencyTextBox.Text = ""
            NBBandwidthTextBox.Text = ""
            MethodComboBox.Text = ""
            DecisionComboBox.Text = ""
        End Try
        ' Runs after both the Try path and the Catch path: an NB type disables the carrier
        ' frequency box and shows the noise-band group. After a failed load the type box is empty,
        ' so the group is hidden.
        If ExperimentTypeTextBox.Text.ToUpper = "NB" Then SignalFrequencyTextBox.Enabled = False

        If ExperimentTypeTextBox.Text.ToUpper = "NB" Then NBGroupBox.Visible = True Else NBGroupBox.Visible = False
    End Sub
    ''' <summary>
    ''' Re-enables the subject box and repaints the form; it changes no MainStartup field.
    ''' </summary>
    Public Sub Restoration()
        SubjectTextBox.Enabled = True
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Prepares and starts a session. It sets the headphone correction, the pair count and the
    ''' signal order, then validates the input. Only with the method/procedure box unchecked does it
    ''' save the input, set the mixer for the detected Windows version and open ResponseBox; the
    ''' checked state only shows a message.
    ''' </summary>
    Public Sub StartButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartButton.Click

        Dim ind As Boolean
        Dim ind2 As Boolean
        Dim vo As GetMixerReady
        Dim Response As ResponseBox

        Dim numlocprocpath As String

        ' Runs before validation, so it uses whatever SignalFrequency holds at that moment.
        MainStartup.HeadphonesLevelCorrection = ExtraFunctions.HeadPhoneToneCorrection(MainStartup.SignalFrequency)

        ' Five initial pairs, the same count of practice pairs that the pairs combo's help text
        ' names.
        MainStartup.InitialPairs = 5



        ExtraFunctions.GetSignalsOrder()
        ExtraFunctions.MakeZerosResultTable()
        ' The pair counter is reset so a new session starts at pair 0 even after an earlier
        ' session from this form.
        MainStartup.CurrentNumberOfPair = 0

        vo = New GetMixerReady
        ' numlock.exe is run from TempDirectory with the argument off before validation, so it
        ' runs whether or not the input is accepted.
        numlocprocpath = MainStartup.TempDirectory + "\numlock.exe"
        Process.Start(numlocprocpath, "off")
        If InputDataValidation() = True Then
            ' The unchecked method/procedure box is the psychometric-function mode, since the two
            ' boxes are kept opposite by their handlers. The checked state is refused with the
            ' message below.
            If MethodProcedureCheckBox.CheckState = CheckState.Unchecked Then
                MainStartup.TrialNumber = 0
                MainStartup.ThresholdToolStripMenuItem.Enabled = False
                MainStartup.SettingsToolStripMenuItem.Enabled = False
                MainStartup.ModulationTrialToolStripMenuItem.Enabled = False
                SaveInputData()
                ' ind stays False unless one of the two OS lists matches and its mixer call
                ' succeeds. With no match at all, the exit branch below is taken once the data has
                ' been saved.
                If (MainStartup.OSName = "WINXP") Or (MainStartup.OSName = "WIN2000") Then
                    ' And does not short-circuit, but the OS test is already true inside this If,
                    ' so ind2 is simply the result of the mixer call.
                    ind2 = ((MainStartup.OSName = "WINXP") Or (MainStartup.OSName = "WIN2000")) And vo.SetMixerForExperiment()
                    If ind2 = True Then
                        ind = True
                    Else
                        ind = False
                    End If
                End If

                ' The newer Windows names use Win7Mixer instead of GetMixerReady, although vo is
                ' created above in every case.
                If (MainStartup.OSName = "WIN7") Or (MainStartup.OSName = "WIN-VISTA") _
                Or (MainStartup.OSName = "WINDOWS 8") Or (MainStartup.OSName = "WIN8.1") _
                Or (MainStartup.OSName = "WINDOWS 10") Or (MainStartup.OSName = "WINDOWS 11") Then
                    ind2 = ((MainStartup.OSName = "WIN7") Or (MainStartup.OSName = "WIN-VISTA") _
                    Or (MainStartup.OSName = "WINDOWS 8") Or (MainStartup.OSName = "WIN8.1") _
                    Or (MainStartup.OSName = "WINDOWS 10") Or (MainStartup.OSName = "WINDOWS 11")) And Win7Mixer.SetWin7MixerForExperiment()
                    If ind2 = True Then
                        ind = True
                    Else
                        ind = False
                    End If
                    ' Called after the mixer setup on these versions, whatever the result of that
                    ' setup.
                    MainStartup.RestoreVolumeSettings_LimitedForWin7()
                End If

                ' DataHasBeenSaved is read right after SaveInputData. When it is False the form
                ' stays visible and no session starts.
                If MainStartup.DataHasBeenSaved = True Then
                    If ind = True Then

                        Response = New ResponseBox
                        ' The setup form is disabled and ResponseBox is shown non-modally and
                        ' topmost, so input goes to the response window while the session runs.
                        Me.Enabled = False
                        Response.Show()
                        Response.TopMost = True

                    Else
                        ' Reached when the mixer setup failed or no OS name matched: the form is
                        ' hidden and Application.Exit is called.
                        Me.Hide()
                        Application.Exit()
                    End If
                Else
                    Me.Show()
                End If

            Else
                MsgBox("This option, i.e. measuring the DLs for AM depth using an adaptive procedure is not avaliable.", vbOKOnly, MainStartup.Msg)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Hover makes the box editable and shows help. The paired MouseLeave makes it read-only again
    ''' and checks the entry, so typing only takes effect while the pointer is over the box.
    ''' </summary>
    Private Sub SignalFrequencyTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles SignalFrequencyTextBox.MouseHover
        SignalFrequencyTextBox.ReadOnly = False
        HelpLabel.Text = "Enter the desired signal frequency in Hz." & vbCrLf & "The allowed range is 20 Hz to 20 kHz."
    End Sub

    ''' <summary>
    ''' Accepts 20 to 20000 Hz inclusive. An out-of-range entry leaves two spaces in the box rather
    ''' than an empty string, while a non-number empties the box through the Catch.
    ''' </summary>
    Private Sub SignalFrequencyTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SignalFrequencyTextBox.MouseLeave
        SignalFrequencyTextBox.ReadOnly = True
        HelpLabel.Text = ""

        Try
            Dim SignalFrequencyTemp As Double

            ' The text is passed through DalroLix.CheckForComas before converting, and that
            ' cleaned text is what gets written back.
            SignalFrequencyTemp = Convert.ToDouble(DalroLix.CheckForComas(SignalFrequencyTextBox.Text))
            If ((SignalFrequencyTemp < 20) Or (SignalFrequencyTemp > 20000)) Then
                SignalFrequencyTextBox.Text = "  "
                MsgBox("Number (>=20 and =<20000 expected!!", vbOKOnly, MainStartup.Msg)
            Else
                MainStartup.SignalFrequency = SignalFrequencyTemp
                SignalFrequencyTextBox.Text = DalroLix.CheckForComas(SignalFrequencyTextBox.Text)
            End If

        Catch
            SignalFrequencyTextBox.Text = ""
        End Try
    End Sub

    ''' <summary>
    ''' Only toggles editability and help text; the subject text is not copied to MainStartup here.
    ''' </summary>
    Private Sub SubjectTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles SubjectTextBox.MouseHover
        SubjectTextBox.ReadOnly = False
        HelpLabel.Text = "Enter subject name or  his/her initials." & vbCrLf & "Based on the subject's name/initials, input " & vbCrLf & "and output files will be created and updated. " & vbCrLf & "Therefore do not use symbols like \? /.,<> etc."
    End Sub

    Private Sub SubjectTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SubjectTextBox.MouseLeave
        HelpLabel.Text = ""
        SubjectTextBox.ReadOnly = True
    End Sub

    ''' <summary>
    ''' Besides opening this box for editing, it also sets the ISI box read-only.
    ''' </summary>
    Private Sub SignalDurationTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles SignalDurationTextBox.MouseHover
        HelpLabel.Text = "Enter the duration of each burst of the carrier," & vbCrLf & "in milliseconds"
        SignalDurationTextBox.ReadOnly = False
        ISITextBox.ReadOnly = True
    End Sub

    ''' <summary>
    ''' Accepts 0 to 5000 ms inclusive and stores both milliseconds and seconds; for example, 250
    ''' gives SignalDuration 0.25. The box becomes read-only only after the check.
    ''' </summary>
    Private Sub StimulusDurationTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SignalDurationTextBox.MouseLeave

        Try
            Dim signaldurationms As Double

            signaldurationms = Convert.ToDouble(DalroLix.CheckForComas(SignalDurationTextBox.Text))
            If ((signaldurationms < 0) Or (signaldurationms > 5000)) Then
                SignalDurationTextBox.Text = ""
                MsgBox("Number (>=0 and =<5000) expexted!!", vbOKOnly, MainStartup.Msg)

            Else
                MainStartup.SignalDuration_MS = signaldurationms
                MainStartup.SignalDuration = MainStartup.SignalDuration_MS / 1000
                SignalDurationTextBox.Text = DalroLix.CheckForComas(SignalDurationTextBox.Text)
            End If

        Catch
            SignalDurationTextBox.Text = ""
        End Try
        SignalDurationTextBox.ReadOnly = True
    End Sub

    Private Sub ISITextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles ISITextBox.MouseHover
        HelpLabel.Text = "Enter the interval between the two carrier bursts" & vbCrLf & "on each trial. The interval should be less than 2000 ms."
        ISITextBox.ReadOnly = False
    End Sub

    ''' <summary>
    ''' ISI must be above 0 and at most 2000 ms, so 0 is refused here even though a signal duration
    ''' of 0 is allowed.
    ''' </summary>
    Private Sub ISITextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ISITextBox.MouseLeave
        HelpLabel.Text = ""
        ISITextBox.ReadOnly = True

        Try
            Dim isims As Double

            isims = Convert.ToDouble(DalroLix.CheckForComas(ISITextBox.Text))
            If ((isims <= 0) Or (isims > 2000)) Then
                ISITextBox.Text = ""
                MsgBox("Number (>0 and =<2000) expected!!", vbOKOnly, MainStartup.Msg)
            Else
                MainStartup.isi_MS = isims
                MainStartup.isi = MainStartup.isi_MS / 1000
                ISITextBox.Text = DalroLix.CheckForComas(ISITextBox.Text)
            End If
        Catch
            ISITextBox.Text = ""
        End Try
    End Sub

    Private Sub SignalLevelTextBox_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SignalLevelTextBox.MouseClick
    End Sub
    Private Sub SignalLevelTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles SignalLevelTextBox.MouseHover
        HelpLabel.Text = "Enter the signal level in dB SPL"
        SignalLevelTextBox.ReadOnly = False
    End Sub

    Private Sub SignalLevelTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SignalLevelTextBox.MouseLeave
        HelpLabel.Text = ""
        SignalLevelTextBox.ReadOnly = True

        Try
            Dim rolevel As Double

            rolevel = Convert.ToDouble(DalroLix.CheckForComas(SignalLevelTextBox.Text))
            ' The two range checks below run one after the other; the level is stored by the one
            ' for its type, and only when it is in range.
            If ((MainStartup.ExperimentType.ToUpper = "AM" Or MainStartup.ExperimentType.ToUpper = "FM" Or MainStartup.ExperimentType.ToUpper = "SIN") And (rolevel > MainStartup.MaxLevelForSine Or rolevel < MainStartup.MinLevelForSine)) Then
                MsgBox("Number from a range of (" + MainStartup.MinLevelForSine.ToString + " : " + MainStartup.MaxLevelForSine.ToString + ") expected!!", vbOKOnly, MainStartup.Msg)
                SignalLevelTextBox.Text = ""
            ElseIf (MainStartup.ExperimentType.ToUpper = "AM" Or MainStartup.ExperimentType.ToUpper = "FM" Or MainStartup.ExperimentType.ToUpper = "SIN") Then
                MainStartup.SignalLevel = rolevel
                SignalLevelTextBox.Text = DalroLix.CheckForComas(SignalLevelTextBox.Text)
            End If
            ' For BN or NB the upper limit is MaxLevelForNoise, while the lower limit is still
            ' MinLevelForSine.
            If ((MainStartup.ExperimentType.ToUpper = "BN" Or MainStartup.ExperimentType.ToUpper = "NB") And (rolevel > MainStartup.MaxLevelForNoise Or rolevel < MainStartup.MinLevelForSine)) Then
                MsgBox("Number from a range of (" + MainStartup.MinLevelForSine.ToString + " : " + MainStartup.MaxLevelForNoise.ToString + ") expected!!", vbOKOnly, MainStartup.Msg)
                SignalLevelTextBox.Text = ""
            ElseIf (MainStartup.ExperimentType.ToUpper <> "AM" And MainStartup.ExperimentType.ToUpper <> "FM" And MainStartup.ExperimentType.ToUpper <> "SIN") Then
                MainStartup.SignalLevel = rolevel
                SignalLevelTextBox.Text = DalroLix.CheckForComas(SignalLevelTextBox.Text)
            End If

        Catch
            SignalLevelTextBox.Text = ""
        End Try

    End Sub
    ''' <summary>
    ''' Leaving only locks the box. The ear text is not copied to MainStartup here; it is checked
    ''' against R and L only when a file is loaded or restored.
    ''' </summary>
    Private Sub EarTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles EarTextBox.MouseLeave
        EarTextBox.ReadOnly = True
        HelpLabel.Text = ""
    End Sub

    Private Sub EarTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles EarTextBox.MouseHover
        EarTextBox.ReadOnly = False
        HelpLabel.Text = "Enter  R  or  L  for right and left ear respectively"
    End Sub

    Private Sub LoadInDataButton_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles LoadInDataButton.MouseHover
        HelpLabel.Text = "Press this button to load previously used" & vbCrLf & "input data. An example of input data " & vbCrLf & "can be found in the example file."
    End Sub

    Private Sub LoadInDataButton_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LoadInDataButton.MouseLeave
        HelpLabel.Text = ""
    End Sub

    Private Sub SaveInDtataButton_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveInDtataButton.MouseHover
        HelpLabel.Text = "Press this button to save input data." & vbCrLf & "Note that all fields must be correctly filled in." & vbCrLf & "Name of the file will be automatically composed" & vbCrLf & "based on the subject name."
    End Sub

    Private Sub SaveInDtataButton_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveInDtataButton.MouseLeave
        HelpLabel.Text = ""
    End Sub

    Private Sub StartButton_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles StartButton.MouseHover
        HelpLabel.Text = "Press this button to start main experiment." & vbCrLf & "There will be a brief pause while the stimuli are created."
    End Sub

    Private Sub StartButton_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles StartButton.MouseLeave
        HelpLabel.Text = ""
    End Sub

    Private Sub RLRTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles RLRTextBox.MouseHover
        HelpLabel.Text = "Enter the range of random level change in dB."
        RLRTextBox.ReadOnly = False
    End Sub


    ' The handlers below, from 013_ModulationIdentification's copy of this form (same controls), join the
    ' boxes, check boxes, combos and the Quit/Back button that had none here.
    Private Sub RLRTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles RLRTextBox.MouseLeave

        ' Accepts a roving range from 0 to 10 dB inclusive and stores it in SignalLevelRoving; a
        ' non-number empties the box.
        HelpLabel.Text = ""
        RLRTextBox.ReadOnly = True
        Try
            Dim lvl As Double
            lvl = Convert.ToDouble(DalroLix.CheckForComas(RLRTextBox.Text))
            If lvl < 0 Or lvl > 10 Then
                RLRTextBox.Text = ""
                MsgBox("Number >=0 and <10 expected!", , "Warning message")
            Else
                MainStartup.SignalLevelRoving = lvl
                RLRTextBox.Text = DalroLix.CheckForComas(RLRTextBox.Text)
            End If
        Catch
            RLRTextBox.Text = ""
        End Try

    End Sub

    ''' <summary>
    ''' Accepts only SIN or NB as entered; any other text is cleared.
    ''' </summary>
    Private Sub ExperimentTypeTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExperimentTypeTextBox.MouseLeave
        Try
            Dim s As String
            s = ExperimentTypeTextBox.Text
            If s <> "sin".ToUpper And s <> "nb".ToUpper Then
                ExperimentTypeTextBox.Text = ""
            Else
                MainStartup.ExperimentType = s.ToUpper
            End If
        Catch
            ExperimentTypeTextBox.Text = ""

        End Try
        ' Runs after the check in every case. A rejected entry therefore sets ExperimentType to
        ' the empty string instead of keeping the earlier type, and the NB group is then hidden.
        MainStartup.ExperimentType = ExperimentTypeTextBox.Text.ToUpper
        ExperimentTypeTextBox.Text = MainStartup.ExperimentType

        If MainStartup.ExperimentType.ToUpper = "NB" Then
            SignalFrequencyTextBox.Enabled = False
            If MainStartup.ExperimentType.ToUpper = "NB" Then
                NBGroupBox.Visible = True
            End If
        Else
            SignalFrequencyTextBox.Enabled = True
        End If

        If MainStartup.ExperimentType.ToUpper <> "NB" Then
            NBGroupBox.Visible = False
        End If
        ExperimentTypeTextBox.ReadOnly = True
    End Sub

    Private Sub ExperimentTypeTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExperimentTypeTextBox.MouseHover

        HelpLabel.Text = "SIN and NB are available. In the SIN option, a Sine" & CR & _
                          "Signal is a carrier while NB stands for Narrow Band" & CR & _
                          "of noise. AM index gets constant predefined values."

        ExperimentTypeTextBox.ReadOnly = False
    End Sub


    ''' <summary>
    ''' Accepts 0 to 100 Hz. An out-of-range entry shows a message but stays in the box and is not
    ''' stored.
    ''' </summary>
    Private Sub AMModulationRateTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles AMModulationRateTextBox.MouseLeave


        HelpLabel.Text = ""
        AMModulationRateTextBox.ReadOnly = True
        Try
            Dim freq As Double
            freq = Convert.ToDouble(DalroLix.CheckForComas(AMModulationRateTextBox.Text))
            If freq < 0 Or freq > 100 Then
                MsgBox("Number >0 and <100 expected!", , "Warning message")

            Else
                MainStartup.AMModulationRate = freq
                AMModulationRateTextBox.Text = DalroLix.CheckForComas(AMModulationRateTextBox.Text)
                ' A stored steady-state time longer than half the new modulation period no longer
                ' fits. At 10 Hz the half period is 1000 x 0.5 / 10 = 50 ms, so a steady state of
                ' 60 ms empties the steady-state and transition boxes. Otherwise the transition is
                ' rounded to one decimal: 3 Hz with 20 ms gives 166.67 - 20 = 146.7 ms.
                If AMSteadyStateDurationTextBox.Text <> "" And MainStartup.SteadyStateDuration > 1000 * (0.5 / MainStartup.AMModulationRate) Then
                    AMSteadyStateDurationTextBox.Text = ""
                    TransitionDurationTextBox.Text = ""
                    MsgBox("You have to specify steady state time", , MainStartup.Msg)
                ElseIf AMSteadyStateDurationTextBox.Text <> "" Then
                    ' A steady-state time that still fits gives a new transition time, as its own box does.
                    MainStartup.TransitionDuration = Math.Round((1000 / MainStartup.AMModulationRate) / 2 - MainStartup.SteadyStateDuration, 1)
                    TransitionDurationTextBox.Text = Convert.ToString(MainStartup.TransitionDuration)
                End If
            End If
        Catch

            AMModulationRateTextBox.Text = ""
        End Try
    End Sub

    Private Sub AMModulationRateTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles AMModulationRateTextBox.MouseHover

        HelpLabel.Text = "Enter the AM modulation rate."
        AMModulationRateTextBox.ReadOnly = False
    End Sub

    ''' <summary>
    ''' Acts only when the box has text. The entry must be 0 to 1, and then, if the max box is
    ''' filled, the stored max must exceed the stored baseline before the five depths are rebuilt.
    ''' The comparison uses MainStartup values, so after a rejected entry the previous baseline is
    ''' compared.
    ''' </summary>
    Private Sub BaseLineAMDepthTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles BaseLineAMDepthTextBox.MouseLeave

        HelpLabel.Text = ""

        If BaseLineAMDepthTextBox.Text <> "" Then
            BaseLineAMDepthTextBox.ReadOnly = True
            Try
                Dim depth As Double
                depth = Convert.ToDouble(DalroLix.CheckForComas(BaseLineAMDepthTextBox.Text))
                If depth < 0 Or depth > 1 Then
                    BaseLineAMDepthTextBox.Text = ""
                    MsgBox("Number >=0 and <=1 expected!", , "Warning message")
                Else
                    MainStartup.BaseLineAMModulationDepth = depth
                    BaseLineAMDepthTextBox.Text = DalroLix.CheckForComas(BaseLineAMDepthTextBox.Text)
                End If

            Catch

                BaseLineAMDepthTextBox.Text = ""
            End Try

            If MaxAMDepthTextBox.Text <> "" Then

                ' Equal depths are refused here, and all three depth boxes are blanked while
                ' MainStartup keeps the last stored values.
                If MainStartup.MaxLineAMModulationDepth <= MainStartup.BaseLineAMModulationDepth Then
                    MsgBox("Base-line AM depth must be smaller than the Max AM depth", , MainStartup.Msg)
                    RemainingAMDepthsTextBox.Text = ""
                    MaxAMDepthTextBox.Text = ""
                    BaseLineAMDepthTextBox.Text = ""
                ElseIf MainStartup.MaxLineAMModulationDepth > MainStartup.BaseLineAMModulationDepth Then
                    ' Same spacing rule as the file load: index 0 is linear, and any other index
                    ' gives equal steps in depth squared.
                    If AMSpacingTypeComboBox.SelectedIndex = 0 Then
                        Dim a As Double
                        a = (MainStartup.MaxLineAMModulationDepth - MainStartup.BaseLineAMModulationDepth) / 5
                        MainStartup.AMDepthsPsychometric(1) = MainStartup.BaseLineAMModulationDepth + a
                        MainStartup.AMDepthsPsychometric(2) = MainStartup.BaseLineAMModulationDepth + 2 * a
                        MainStartup.AMDepthsPsychometric(3) = MainStartup.BaseLineAMModulationDepth + 3 * a
                        MainStartup.AMDepthsPsychometric(4) = MainStartup.BaseLineAMModulationDepth + 4 * a
                        MainStartup.AMDepthsPsychometric(5) = MainStartup.MaxLineAMModulationDepth
                    Else
                        Dim dd As Double
                        dd = ((MainStartup.MaxLineAMModulationDepth ^ 2) - (MainStartup.BaseLineAMModulationDepth ^ 2)) / 5
                        MainStartup.AMDepthsPsychometric(1) = Math.Sqrt((MainStartup.BaseLineAMModulationDepth ^ 2) + dd)
                        MainStartup.AMDepthsPsychometric(2) = Math.Sqrt((MainStartup.BaseLineAMModulationDepth ^ 2) + 2 * dd)
                        MainStartup.AMDepthsPsychometric(3) = Math.Sqrt((MainStartup.BaseLineAMModulationDepth ^ 2) + 3 * dd)
                        MainStartup.AMDepthsPsychometric(4) = Math.Sqrt((MainStartup.BaseLineAMModulationDepth ^ 2) + 4 * dd)
                        MainStartup.AMDepthsPsychometric(5) = Math.Sqrt((MainStartup.MaxLineAMModulationDepth ^ 2))

                    End If


                    Dim s As String = ""
                    Dim i As Integer

                    ' Same display and rounding as on load: two decimals in the box and four in
                    ' AMDDFinalRes column 1.
                    For i = 1 To 5
                        s = s + Convert.ToString(Math.Round(MainStartup.AMDepthsPsychometric(i), 2)) + ";  "
                        MainStartup.AMDDFinalRes(i, 1) = Math.Round(MainStartup.AMDepthsPsychometric(i), 4)
                    Next i
                    RemainingAMDepthsTextBox.Text = s
                End If
            Else
                ' With no max depth yet, the max box and the depth list are cleared, so the list
                ' stays empty until both depths are set.
                MaxAMDepthTextBox.Text = ""
                RemainingAMDepthsTextBox.Text = ""
            End If
        End If
    End Sub

    Private Sub BaseLineAMDepthTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles BaseLineAMDepthTextBox.MouseHover

        HelpLabel.Text = "Enter the modulation depth (0 to 1 range)."
        BaseLineAMDepthTextBox.ReadOnly = False
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        DalroLix.CheckForComas("999,222")
    End Sub


    ''' <summary>
    ''' Accepts 0 up to half the SamplingRate minus 1; a SamplingRate of 44100, for example, gives
    ''' an upper limit of 22049 Hz. An out-of-range entry leaves two spaces in the box.
    ''' </summary>
    Private Sub NBCentreFrequencyTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles NBCentreFrequencyTextBox.MouseLeave

        NBCentreFrequencyTextBox.ReadOnly = True
        HelpLabel.Text = ""
        Try
            Dim d As Double

            d = Convert.ToDouble(DalroLix.CheckForComas(NBCentreFrequencyTextBox.Text))
            If d < 0 Or d > (MainStartup.SamplingRate / 2) - 1 Then
                NBCentreFrequencyTextBox.Text = "  "
                MsgBox("Number (>0 and <" & Convert.ToString((MainStartup.SamplingRate / 2) - 1) & " expected!!", , "Warning message")
            Else : MainStartup.NBCentreFrequency = d
                NBCentreFrequencyTextBox.Text = DalroLix.CheckForComas(NBCentreFrequencyTextBox.Text)

            End If
        Catch

            NBCentreFrequencyTextBox.Text = ""
        End Try

    End Sub

    Private Sub NBCentreFrequencyTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles NBCentreFrequencyTextBox.MouseHover

        HelpLabel.Text = "Enter centre frequency of the noiseband,"
        NBCentreFrequencyTextBox.ReadOnly = False
    End Sub

    ''' <summary>
    ''' The band, centre plus or minus half the bandwidth, must stay within range and is built from
    ''' the stored centre frequency, so the centre must be set first. With a centre of 1000 Hz, a
    ''' bandwidth of 400 gives 800 to 1200 Hz and passes, while 2000 gives a lower edge of 0, which
    ''' the &lt;= 0 test refuses.
    ''' </summary>
    Private Sub BandwidthTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles NBBandwidthTextBox.MouseLeave

        NBBandwidthTextBox.ReadOnly = True
        HelpLabel.Text = ""
        Try
            Dim d As Double

            d = Convert.ToDouble(DalroLix.CheckForComas(NBBandwidthTextBox.Text))
            If (d < 0 Or d > (MainStartup.SamplingRate / 2) - 1) Or _
                ((MainStartup.NBCentreFrequency + 0.5 * d > (MainStartup.SamplingRate / 2) - 1) Or (MainStartup.NBCentreFrequency - 0.5 * d <= 0)) Then
                NBBandwidthTextBox.Text = "  "
                MsgBox("The highest frequency in the band is higher than half of sampling rate," & vbCrLf & _
                                             "or the lowest one is less than zero!!!", , "Warning message")
            Else : MainStartup.NBBandwidth = d
                NBBandwidthTextBox.Text = DalroLix.CheckForComas(NBBandwidthTextBox.Text)

            End If
        Catch

            NBBandwidthTextBox.Text = ""
        End Try
    End Sub

    Private Sub NBBandwidthTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles NBBandwidthTextBox.MouseHover


        HelpLabel.Text = "Enter bandwidth of the noiseband in Hertz,"
        NBBandwidthTextBox.ReadOnly = False
    End Sub

    Private Sub QuitBackButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QuitBackButton.Click

        'visiual set up: hide active windows and unhide the starting one
        MainStartup.ModulationTrialSetupPresent = False
        ' Every setup-present flag is cleared, not only the one for this form.
        MainStartup.IntensityDiscriminationTrialSetupPresent = False
        MainStartup.AMDepthDiscriminationTrialSetupPresent = False
        MainStartup.FrequencyDiscriminationTrialSetupPresent = False
        MainStartup.FMDepthDiscriminationTrialSetupPresent = False
        MainStartup.ModulationTypeDiscriminationTrialSetupPresent = False

        ' The start form is shown before this window closes, so that (with the shutdown style
        ' AfterAllFormsClose) the program goes on with it, and is re-enabled afterwards.
        Hide()
        MainStartup.Show()

        Close()
        MainStartup.EnableStartingForm()
    End Sub

    ''' <summary>
    ''' Refills the boxes from MainStartup, then reruns the load checks. The combo texts are looked
    ''' up with Items(index), so a stored index outside the item list throws out of this method.
    ''' </summary>
    Public Sub AMDepthDiscriminationDataRestoration()
        Console.WriteLine(CStr(OrderOfPresentationComboBox.SelectedIndex) & "    " & OrderOfPresentationComboBox.SelectedItem)
        'Restore dialog box while coming back from performance of Session
        ExperimentTypeTextBox.Text = MainStartup.ExperimentType
        SubjectTextBox.Text = MainStartup.Subject
        EarTextBox.Text = MainStartup.Ear
        SignalFrequencyTextBox.Text = Convert.ToDouble(MainStartup.SignalFrequency)
        SignalLevelTextBox.Text = Convert.ToDouble(MainStartup.SignalLevel)
        SignalDurationTextBox.Text = Convert.ToDouble(MainStartup.SignalDuration_MS)
        ISITextBox.Text = Convert.ToDouble(MainStartup.isi_MS)
        AMModulationRateTextBox.Text = Convert.ToDouble(MainStartup.AMModulationRate)
        BaseLineAMDepthTextBox.Text = Convert.ToDouble(MainStartup.BaseLineAMModulationDepth)
        MaxAMDepthTextBox.Text = Convert.ToDouble(MainStartup.MaxLineAMModulationDepth)
        RLRTextBox.Text = MainStartup.SignalLevelRoving
        ' Setting SelectedIndex fires SpacingTypeComboBox_SelectedIndexChanged when the index
        ' changes. The depth boxes were filled just above, so that handler can rebuild the five
        ' depths and AMDDFinalRes from the stored baseline and max.
        AMSpacingTypeComboBox.SelectedIndex = MainStartup.AMSpacingTypeIndex
        AMSpacingTypeComboBox.SelectedItem = MainStartup.AMSpacingType
        AMSteadyStateDurationTextBox.Text = Convert.ToDouble(MainStartup.SteadyStateDuration)
        ' Same formula as on load, not rounded.
        MainStartup.TransitionDuration = ((1000 / MainStartup.AMModulationRate) / 2) - MainStartup.SteadyStateDuration
        TransitionDurationTextBox.ReadOnly = False 'make it not ReadOnly, so that text can be changed
        TransitionDurationTextBox.Text = Convert.ToString(MainStartup.TransitionDuration)
        TransitionDurationTextBox.ReadOnly = True 'make it  ReadOnly, so that user cannot change the text
        OrderOfPresentationComboBox.Text = OrderOfPresentationComboBox.Items(MainStartup.OrderOfPresentation)
        NumberofPairsComboBox.Text = NumberofPairsComboBox.Items(MainStartup.NumberOfPairs)
        ModulatorStartingPhasesComboBox.Text = ModulatorStartingPhasesComboBox.Items(MainStartup.ModulatorStartingPhases)

        If MainStartup.ExperimentType.ToUpper = "NB" Then
            NBCentreFrequencyTextBox.Text = Convert.ToDouble(MainStartup.NBCentreFrequency)
            NBBandwidthTextBox.Text = Convert.ToDouble(MainStartup.NBBandwidth)

            MethodComboBox.Text = MainStartup.Method
            DecisionComboBox.Text = MainStartup.Procedure
        Else : MethodComboBox.Text = MainStartup.Method
            DecisionComboBox.Text = MainStartup.Procedure
        End If

        IO.Directory.SetCurrentDirectory(MainStartup.ApplicationRootDirectory)

        ' Same checks as after a file load, but there is no Try here. An unknown method,
        ' procedure, type or ear raises FormatException to the caller at the first failure, and
        ' the later steps do not run.
        Select Case MainStartup.Method
            Case "2 AFC", "3 AFC"
            Case Else
                Dim qq As Double
                qq = Convert.ToDouble("")
        End Select

        Select Case MainStartup.Procedure
            Case "2d1u", "3d1u"
            Case Else
                Dim qq As Double
                qq = Convert.ToDouble("")
        End Select
        MainStartup.ExperimentType = ExperimentTypeTextBox.Text

        Select Case MainStartup.ExperimentType
            Case "sin".ToUpper, "nb".ToUpper
            Case Else : ExperimentTypeTextBox.Text = ""

                Dim p As Double
                p = Convert.ToDouble("")
        End Select

        If MainStartup.ExperimentType <> "nb".ToUpper Then
            NBGroupBox.Visible = False
            SignalFrequencyTextBox.Enabled = True
        End If

        Select Case MainStartup.Ear
            Case "r".ToUpper, "l".ToUpper, "r", "l"
            Case Else
                Dim qq As Double
                qq = Convert.ToDouble("")
        End Select

        If ExperimentTypeTextBox.Text.ToUpper = "NB" Then

            SignalFrequencyTextBox.Enabled = False

        End If
        If ExperimentTypeTextBox.Text.ToUpper = "NB" Then

            NBGroupBox.Visible = True
        Else : NBGroupBox.Visible = False
        End If

        ' The list is built from AMDepthsPsychometric as stored; AMDDFinalRes is not rewritten
        ' here, unlike in the edit handlers.
        Dim s As String = ""
        Dim i As Integer
        For i = 1 To 5
            s = s + Convert.ToString(Math.Round(MainStartup.AMDepthsPsychometric(i), 2)) + ";  "

        Next i
        RemainingAMDepthsTextBox.Text = s

    End Sub

    ''' <summary>
    ''' Acts only when both depth boxes have text. If the baseline box is empty, that box and the
    ''' depth list are cleared and the max entry is not validated. Otherwise the entry is checked
    ''' against 0 to 1, compared with the stored baseline, and the five depths are rebuilt.
    ''' </summary>
    Private Sub MaxAMDepthTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaxAMDepthTextBox.MouseLeave


        HelpLabel.Text = ""
        MaxAMDepthTextBox.ReadOnly = True
        If MaxAMDepthTextBox.Text <> "" Then

            If BaseLineAMDepthTextBox.Text <> "" Then

                Try
                    Dim depth As Double
                    depth = Convert.ToDouble(DalroLix.CheckForComas(MaxAMDepthTextBox.Text))
                    If depth < 0 Or depth > 1 Then
                        MaxAMDepthTextBox.Text = ""
                        MsgBox("Number >=0 and <=1 expected!", , "Warning message")
                    Else
                        MainStartup.MaxLineAMModulationDepth = depth
                        MaxAMDepthTextBox.Text = DalroLix.CheckForComas(MaxAMDepthTextBox.Text)
                    End If

                Catch
                    MaxAMDepthTextBox.Text = ""
                End Try
                If BaseLineAMDepthTextBox.Text <> "" Then

                    ' A max equal to or below the baseline is refused, and all three depth boxes
                    ' are emptied.
                    If MainStartup.MaxLineAMModulationDepth <= MainStartup.BaseLineAMModulationDepth Then
                        MsgBox("Base-line AM depth must be smaller than the Max AM depth", , MainStartup.Msg)
                        RemainingAMDepthsTextBox.Text = ""
                        MaxAMDepthTextBox.Text = ""
                        BaseLineAMDepthTextBox.Text = ""
                    ElseIf AMSpacingTypeComboBox.SelectedIndex = 0 Then
                        Dim a As Double
                        a = (MainStartup.MaxLineAMModulationDepth - MainStartup.BaseLineAMModulationDepth) / 5
                        MainStartup.AMDepthsPsychometric(1) = MainStartup.BaseLineAMModulationDepth + a
                        MainStartup.AMDepthsPsychometric(2) = MainStartup.BaseLineAMModulationDepth + 2 * a
                        MainStartup.AMDepthsPsychometric(3) = MainStartup.BaseLineAMModulationDepth + 3 * a
                        MainStartup.AMDepthsPsychometric(4) = MainStartup.BaseLineAMModulationDepth + 4 * a
                        MainStartup.AMDepthsPsychometric(5) = MainStartup.MaxLineAMModulationDepth
                    Else
                        Dim dd As Double
                        dd = ((MainStartup.MaxLineAMModulationDepth ^ 2) - (MainStartup.BaseLineAMModulationDepth ^ 2)) / 5
                        MainStartup.AMDepthsPsychometric(1) = Math.Sqrt((MainStartup.BaseLineAMModulationDepth ^ 2) + dd)
                        MainStartup.AMDepthsPsychometric(2) = Math.Sqrt((MainStartup.BaseLineAMModulationDepth ^ 2) + 2 * dd)
                        MainStartup.AMDepthsPsychometric(3) = Math.Sqrt((MainStartup.BaseLineAMModulationDepth ^ 2) + 3 * dd)
                        MainStartup.AMDepthsPsychometric(4) = Math.Sqrt((MainStartup.BaseLineAMModulationDepth ^ 2) + 4 * dd)
                        MainStartup.AMDepthsPsychometric(5) = Math.Sqrt((MainStartup.MaxLineAMModulationDepth ^ 2))
                    End If

                    Dim s As String = ""
                    Dim i As Integer


                    For i = 1 To 5
                        s = s + Convert.ToString(Math.Round(MainStartup.AMDepthsPsychometric(i), 2)) + ";  "
                        MainStartup.AMDDFinalRes(i, 1) = Math.Round(MainStartup.AMDepthsPsychometric(i), 4)
                    Next i
                    RemainingAMDepthsTextBox.Text = s
                End If
            Else : BaseLineAMDepthTextBox.Text = ""
                RemainingAMDepthsTextBox.Text = ""
            End If
        End If
    End Sub

    Private Sub MaxAMDepthTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaxAMDepthTextBox.MouseHover

        HelpLabel.Text = "Enter the modulation depth (0 to 1  range)."
        MaxAMDepthTextBox.ReadOnly = False
    End Sub

    ''' <summary>
    ''' Keeps the two mode boxes opposite: checking one unchecks the other and enables only its
    ''' group. Setting the other box fires its handler once, and that handler finds this box already
    ''' in the wanted state, so the pair settles after one round. The Indeterminate state matches
    ''' neither If and changes nothing.
    ''' </summary>
    Private Sub PsychometricFunctionCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PsychometricFunctionCheckBox.CheckedChanged
        If PsychometricFunctionCheckBox.CheckState = CheckState.Checked Then
            MethodProcedureCheckBox.CheckState = CheckState.Unchecked
            MethodGroupBox.Enabled = False
            PsychometricFunctionGroupBox.Enabled = True
        End If
        If PsychometricFunctionCheckBox.CheckState = CheckState.Unchecked Then
            MethodProcedureCheckBox.CheckState = CheckState.Checked
            MethodGroupBox.Enabled = True
            PsychometricFunctionGroupBox.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Mirror of the handler above, driven by the method/procedure box.
    ''' </summary>
    Private Sub MethodProcedureCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MethodProcedureCheckBox.CheckedChanged
        If MethodProcedureCheckBox.CheckState = CheckState.Checked Then
            PsychometricFunctionCheckBox.CheckState = CheckState.Unchecked
            PsychometricFunctionGroupBox.Enabled = False
            MethodGroupBox.Enabled = True
        End If
        If MethodProcedureCheckBox.CheckState = CheckState.Unchecked Then
            PsychometricFunctionCheckBox.CheckState = CheckState.Checked
            PsychometricFunctionGroupBox.Enabled = True
            MethodGroupBox.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Stores the index, not the item text, as do the two handlers below; a cleared selection
    ''' stores -1.
    ''' </summary>
    Private Sub OrderOfPresentationComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OrderOfPresentationComboBox.SelectedIndexChanged
        MainStartup.OrderOfPresentation = OrderOfPresentationComboBox.SelectedIndex
    End Sub

    Private Sub ModulatorStartingPhasesComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ModulatorStartingPhasesComboBox.SelectedIndexChanged
        MainStartup.ModulatorStartingPhases = ModulatorStartingPhasesComboBox.SelectedIndex
    End Sub

    Private Sub NumberofPairsComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumberofPairsComboBox.SelectedIndexChanged
        MainStartup.NumberOfPairs = NumberofPairsComboBox.SelectedIndex
    End Sub

    Private Sub ModulatorStartingPhasesComboBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles ModulatorStartingPhasesComboBox.MouseHover
        HelpLabel.Text = "ZERO - refers to zero phase in each intervals" & CR & "SAME - non zero phases but the same in two intervals" & CR & "RANDOM - random phases in two intervals"

    End Sub

    Private Sub OrderOfPresentationComboBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles OrderOfPresentationComboBox.MouseHover
        HelpLabel.Text = "Random - refers to ranndom order of trials" & CR & "Max2Min - from the highest to lowest difference" & CR & "Min2Max- from the lowest to highest  difference"
    End Sub

    Private Sub NumberofPairsComboBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumberofPairsComboBox.MouseHover
        HelpLabel.Text = "Number of signal pairs to be presented." & CR & "The avaliable options are 30 and 55." & CR & _
                         "First 5 pairs are always practising ones." & CR & "The final score does not take them into accout."
    End Sub

    Private Sub RemainingAMDepthsTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles RemainingAMDepthsTextBox.MouseHover
        HelpLabel.Text = "This is a ReadOnly box. It shows AM depths " & CR & "automatically calculated based on Baseline" & CR & _
        "and Max. AM depths"
    End Sub

    Private Sub NumberofPairsComboBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumberofPairsComboBox.MouseLeave
        Me.HelpLabel.Text = ""
    End Sub

    Private Sub SpacingTypeComboBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles AMSpacingTypeComboBox.MouseHover
        Me.HelpLabel.Text = "Spacing between successive modulation depths"
    End Sub

    Private Sub SpacingTypeComboBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles AMSpacingTypeComboBox.MouseLeave
        Me.HelpLabel.Text = ""
    End Sub

    ''' <summary>
    ''' Rebuilds the depths with the newly chosen spacing only when both depth boxes have text and
    ''' the stored max exceeds the baseline. Otherwise the list is left as it was.
    ''' </summary>
    Private Sub SpacingTypeComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AMSpacingTypeComboBox.SelectedIndexChanged
        If MaxAMDepthTextBox.Text <> "" And BaseLineAMDepthTextBox.Text <> "" Then
            If MainStartup.MaxLineAMModulationDepth - MainStartup.BaseLineAMModulationDepth > 0 Then
                If AMSpacingTypeComboBox.SelectedIndex = 0 Then
                    Dim a As Double
                    a = (MainStartup.MaxLineAMModulationDepth - MainStartup.BaseLineAMModulationDepth) / 5
                    MainStartup.AMDepthsPsychometric(1) = MainStartup.BaseLineAMModulationDepth + a
                    MainStartup.AMDepthsPsychometric(2) = MainStartup.BaseLineAMModulationDepth + 2 * a
                    MainStartup.AMDepthsPsychometric(3) = MainStartup.BaseLineAMModulationDepth + 3 * a
                    MainStartup.AMDepthsPsychometric(4) = MainStartup.BaseLineAMModulationDepth + 4 * a
                    MainStartup.AMDepthsPsychometric(5) = MainStartup.MaxLineAMModulationDepth
                Else
                    Dim dd As Double
                    dd = ((MainStartup.MaxLineAMModulationDepth ^ 2) - (MainStartup.BaseLineAMModulationDepth ^ 2)) / 5
                    MainStartup.AMDepthsPsychometric(1) = Math.Sqrt((MainStartup.BaseLineAMModulationDepth ^ 2) + dd)
                    MainStartup.AMDepthsPsychometric(2) = Math.Sqrt((MainStartup.BaseLineAMModulationDepth ^ 2) + 2 * dd)
                    MainStartup.AMDepthsPsychometric(3) = Math.Sqrt((MainStartup.BaseLineAMModulationDepth ^ 2) + 3 * dd)
                    MainStartup.AMDepthsPsychometric(4) = Math.Sqrt((MainStartup.BaseLineAMModulationDepth ^ 2) + 4 * dd)
                    MainStartup.AMDepthsPsychometric(5) = Math.Sqrt((MainStartup.MaxLineAMModulationDepth ^ 2))
                End If
                Dim s As String = ""
                Dim i As Integer
                For i = 1 To 5
                    s = s + Convert.ToString(Math.Round(MainStartup.AMDepthsPsychometric(i), 2)) + ";  "
                    MainStartup.AMDDFinalRes(i, 1) = Math.Round(MainStartup.AMDepthsPsychometric(i), 4)
                Next i
                RemainingAMDepthsTextBox.Text = s
            End If
        End If
    End Sub

    ''' <summary>
    ''' A rate is needed first: with the rate box empty, any entry is refused. The limit 500 / rate
    ''' is half the modulation period in ms, so an accepted value never makes the transition
    ''' negative. At 8 Hz the limit is 62.5 ms, and 20 ms leaves a transition of 62.5 - 20 = 42.5
    ''' ms.
    ''' </summary>
    Private Sub SteadyStateDurationTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles AMSteadyStateDurationTextBox.MouseLeave


        If AMModulationRateTextBox.Text = "" And AMSteadyStateDurationTextBox.Text <> "" Then
            HelpLabel.Text = ""
            MsgBox("Specify the AM rate first", , MainStartup.Msg)
            AMSteadyStateDurationTextBox.Text = ""

        Else

            AMSteadyStateDurationTextBox.ReadOnly = True

            Try
                Dim d As Double
                d = Convert.ToDouble(DalroLix.CheckForComas(AMSteadyStateDurationTextBox.Text))
                If d < 0 Or d > (500 / MainStartup.AMModulationRate) Then
                    MsgBox("Number >0 and <" & Convert.ToString(500 / MainStartup.AMModulationRate) & " expected!", , "Warning message")
                    AMSteadyStateDurationTextBox.Text = ""
                Else
                    MainStartup.SteadyStateDuration = d
                    AMSteadyStateDurationTextBox.Text = DalroLix.CheckForComas(AMSteadyStateDurationTextBox.Text)
                    MainStartup.TransitionDuration = Math.Round((1000 / MainStartup.AMModulationRate) / 2 - MainStartup.SteadyStateDuration, 1)
                    TransitionDurationTextBox.ReadOnly = False 'make it not ReadOnly, so that text can be changed
                    TransitionDurationTextBox.Text = Convert.ToString(MainStartup.TransitionDuration)
                    TransitionDurationTextBox.ReadOnly = True 'make it  ReadOnly, so that user cannot change the text

                End If

            Catch
                AMSteadyStateDurationTextBox.Text = ""
            End Try

        End If

        HelpLabel.Text = ""

    End Sub

    Private Sub SteadyStateDurationTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles AMSteadyStateDurationTextBox.MouseHover

        HelpLabel.Text = "Specify the steady state duration of the modulator"
        AMSteadyStateDurationTextBox.ReadOnly = False
    End Sub

    Private Sub TransitionDurationTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles TransitionDurationTextBox.MouseHover
        HelpLabel.Text = "Transition duration is calculated based on AM rate" & CR & "and steady state duration. This field is Read Only."
    End Sub

    ''' <summary>
    ''' Accepts 1 to 50 ms inclusive and stores it in RiseFallTime. An out-of-range entry leaves two
    ''' spaces, and a non-number empties the box.
    ''' </summary>
    Private Sub RiseFallTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles RiseFallTextBox.MouseLeave
        HelpLabel.Text = ""
        Try
            Dim d As Double
            d = Convert.ToDouble(DalroLix.CheckForComas(RiseFallTextBox.Text))
            If d < 1 Or d > 50 Then
                RiseFallTextBox.Text = "  "
                MsgBox("Number (>=1 and =< 50 ms expected!!", , MainStartup.Msg)
            Else
                MainStartup.RiseFallTime = d
                RiseFallTextBox.Text = DalroLix.CheckForComas(RiseFallTextBox.Text)
            End If
        Catch
            RiseFallTextBox.Text = ""
        End Try
    End Sub

End Class
