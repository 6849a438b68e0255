Partial Public Class AMDepthDiscriminationTrial
    Inherits System.Windows.Forms.Form

    Private Sub LoadInDataButton_Click(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles LoadInDataButton.Click
        ''checks if directory input_data is available, otherwise creates input_data directory
        System.IO.Directory.SetCurrentDirectory(MainStartup.ApplicationRootDirectory)
        If Not (System.IO.Directory.Exists("Input_data")) Then System.IO.Directory.CreateDirectory("Input_data")
        System.IO.Directory.SetCurrentDirectory("Input_data")

        Dim i, k As Integer
        Dim Ofd As New OpenFileDialog
        Dim DataRowReadIn(31) As String
        Dim DataString As String
        Dim DataStringTemp As String


        Ofd.Filter = "Files|*.in"
        Ofd.InitialDirectory = System.IO.Directory.GetCurrentDirectory
        Ofd.Title = "Loading input data form .in file"
        If (Ofd.ShowDialog = Windows.Forms.DialogResult.OK) Then
            'get all file:
            DataString = My.Computer.FileSystem.ReadAllText(Ofd.FileName)
            DataStringTemp = ""
            k = 1
            ' Rows are cut at every character below code 32, so CR, LF and tabs all end a row and
            ' runs of them give no empty rows. Reading starts at index 1, so the first character
            ' of the file is never looked at.
            For i = 1 To DataString.Length - 1
                If Convert.ToSByte(DataString(i)) >= 32 Then
                    DataStringTemp = DataStringTemp & DataString(i)
                Else
                    If Not (DataStringTemp = "") Then
                        ' Rows are numbered from 1 in file order. DataRowReadIn holds indexes up
                        ' to 31, and only rows 2, 7 to 28 are read below.
                        DataRowReadIn(k) = DataStringTemp
                        k = k + 1
                        DataStringTemp = ""
                    End If
                End If
            Next i
            MainStartup.ExperimentType = DataRowReadIn(2)
            MainStartup.Subject = DataRowReadIn(7)
            MainStartup.Ear = DataRowReadIn(8)
            MainStartup.SignalFrequency = DataRowReadIn(9)
            MainStartup.SignalLevel = DataRowReadIn(10)
            MainStartup.AMModulationRate = DataRowReadIn(11)
            MainStartup.BaseLineAMModulationDepth = DataRowReadIn(12)
            MainStartup.MaxLineAMModulationDepth = DataRowReadIn(13)
            MainStartup.SignalDuration_MS = DataRowReadIn(14)
            ' The file holds the duration in milliseconds, while SignalDuration is kept in
            ' seconds, e.g. 500 ms gives 0.5 s.
            MainStartup.SignalDuration = MainStartup.SignalDuration_MS / 1000
            MainStartup.isi_MS = DataRowReadIn(15)
            MainStartup.isi = MainStartup.isi_MS / 1000
            MainStartup.SignalLevelRoving = DataRowReadIn(16)
            ModulatorStartingPhasesComboBox.SelectedIndex = DataRowReadIn(17)
            NumberofPairsComboBox.SelectedIndex = DataRowReadIn(18)


            If MainStartup.ExperimentType.ToUpper = "NB" Then
                ' Rows 19 and 20 are used only for NB. For other types they are skipped, but rows
                ' 21 to 23 stay at the same positions.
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

            MethodProcedureCheckBox.CheckState = DataRowReadIn(24)
            PsychometricFunctionCheckBox.CheckState = DataRowReadIn(25)
            OrderOfPresentationComboBox.SelectedIndex = DataRowReadIn(26)

            MainStartup.SteadyStateDuration = DataRowReadIn(27)
            AMSpacingTypeComboBox.SelectedIndex = DataRowReadIn(28)
        End If
        ' This block runs even when the dialog is cancelled. It then checks and shows whatever
        ' values MainStartup already holds.
        Try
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
            ' Half a modulation period minus the steady-state part, in ms. E.g. rate 8 Hz, steady
            ' state 20 ms: 1000 / 8 / 2 - 20 = 42.5 ms.
            MainStartup.TransitionDuration = 1000 / MainStartup.AMModulationRate / 2 - MainStartup.SteadyStateDuration

            TransitionDurationTextBox.ReadOnly = False
            TransitionDurationTextBox.Text = Convert.ToString(MainStartup.TransitionDuration)
            TransitionDurationTextBox.ReadOnly = True

            ' A SelectedIndex of -1 makes Items throw here, which sends control to the Catch
            ' below.
            AMSpacingTypeComboBox.SelectedItem = AMSpacingTypeComboBox.Items(AMSpacingTypeComboBox.SelectedIndex)

            ' Reached only when nothing above has thrown. On any earlier failure the current
            ' directory stays at Input_data.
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
            ' Compared against the upper-case strings "SIN" and "NB", so ExperimentType must
            ' already be upper case to pass.
            Select Case MainStartup.ExperimentType
                Case Is = "sin".ToUpper, "nb".ToUpper
                Case Else
                    ' Clearing this box also makes the NB checks after the Try hide the NB group.
                    ExperimentTypeTextBox.Text = ""
                    Convert.ToDouble("")
            End Select

            If Not (MainStartup.ExperimentType = "nb".ToUpper) Then
                NBGroupBox.Visible = False
                SignalFrequencyTextBox.Enabled = True
            End If
            Select Case MainStartup.Ear
                ' Only upper-case "R" or "L" passes.
                Case Is = "r".ToUpper, "l".ToUpper
                Case Else
                    Convert.ToDouble("")
            End Select
            ' Depths are linear modulation depths in the range 0 to 1. Or evaluates both sides.
            If MainStartup.MaxLineAMModulationDepth > 1 Or MainStartup.BaseLineAMModulationDepth < 0 Then
                MsgBox("AM depth must be expressed in linear (0-1) units!!", vbOKOnly, MainStartup.Msg)
                Convert.ToDouble("")
            End If


            ' Equal base and max depths pass and give five equal depths.
            If MainStartup.MaxLineAMModulationDepth >= MainStartup.BaseLineAMModulationDepth Then
                Dim steep As Double
                Dim test As Double
                Dim AMDepthString As String = ""
                If AMSpacingTypeComboBox.SelectedIndex = 0 Then
                    ' Linear spacing: five equal steps above the base, so the base itself is not
                    ' one of the five. E.g. base 0.1, max 0.6 gives steep 0.1 and depths 0.2, 0.3,
                    ' 0.4, 0.5, 0.6.
                    steep = (MainStartup.MaxLineAMModulationDepth - MainStartup.BaseLineAMModulationDepth) / 5
                    MainStartup.AMDepthsPsychometric(1) = MainStartup.BaseLineAMModulationDepth + steep
                    MainStartup.AMDepthsPsychometric(2) = MainStartup.BaseLineAMModulationDepth + 2 * steep
                    MainStartup.AMDepthsPsychometric(3) = MainStartup.BaseLineAMModulationDepth + 3 * steep
                    MainStartup.AMDepthsPsychometric(4) = MainStartup.BaseLineAMModulationDepth + 4 * steep
                    MainStartup.AMDepthsPsychometric(5) = MainStartup.MaxLineAMModulationDepth
                Else
                    ' Other spacing: equal steps in squared depth. E.g. base 0, max 1 gives test
                    ' 0.2 and depths 0.447, 0.632, 0.775, 0.894, 1.
                    test = (MainStartup.MaxLineAMModulationDepth ^ 2 - MainStartup.BaseLineAMModulationDepth ^ 2) / 5
                    MainStartup.AMDepthsPsychometric(1) = Math.Sqrt(MainStartup.BaseLineAMModulationDepth ^ 2 + test)
                    MainStartup.AMDepthsPsychometric(2) = Math.Sqrt(MainStartup.BaseLineAMModulationDepth ^ 2 + 2 * test)
                    MainStartup.AMDepthsPsychometric(3) = Math.Sqrt(MainStartup.BaseLineAMModulationDepth ^ 2 + 3 * test)
                    MainStartup.AMDepthsPsychometric(4) = Math.Sqrt(MainStartup.BaseLineAMModulationDepth ^ 2 + 4 * test)
                    ' Equals the max depth, since depths here are never negative.
                    MainStartup.AMDepthsPsychometric(5) = Math.Sqrt((MainStartup.MaxLineAMModulationDepth ^ 2))

                End If


                For i = 1 To 5
                    ' The text shown is rounded to 2 decimals. The stored results are rounded to
                    ' 4.
                    AMDepthString = AMDepthString + Convert.ToString(Math.Round(MainStartup.AMDepthsPsychometric(i), 2)) + ";  "
                    MainStartup.AMDDFinalRes(i, 1) = Math.Round(MainStartup.AMDepthsPsychometric(i), 4)
                Next i
                RemainingAMDepthsTextBox.Text = AMDepthString
            Else
                MsgBox("Base-line AM depth must be smaller than the Max AM depth!!", vbOKOnly, MainStartup.Msg)
                Convert.ToDouble("")

            End If

        Catch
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
        ' Runs after both the success and the failure path. After a failure the type box is empty,
        ' so the NB group is hidden.
        If ExperimentTypeTextBox.Text.ToUpper = "NB" Then SignalFrequencyTextBox.Enabled = False

        If ExperimentTypeTextBox.Text.ToUpper = "NB" Then NBGroupBox.Visible = True Else NBGroupBox.Visible = False
    End Sub
    Public Sub Restoration()
        SubjectTextBox.Enabled = True
        Me.Refresh()
    End Sub
    Public Sub StartButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartButton.Click

        Dim ind As Boolean
        Dim ind2 As Boolean
        Dim vo As GetMixerReady
        Dim Response As ResponseBox

        Dim numlocprocpath As String

        ' Uses the signal frequency held before validation below.
        MainStartup.HeadphonesLevelCorrection = ExtraFunctions.HeadPhoneToneCorrection(MainStartup.SignalFrequency)

        ' Five pairs, one for each of the five psychometric depths.
        MainStartup.InitialPairs = 5



        ' The order and the zeroed result table are set up before validation, so they are redone
        ' on every press.
        ExtraFunctions.GetSignalsOrder()
        ExtraFunctions.MakeZerosResultTable()
        MainStartup.CurrentNumberOfPair = 0

        vo = New GetMixerReady
        numlocprocpath = MainStartup.TempDirectory + "\numlock.exe"
        ' Runs on every press, before and regardless of validation.
        Process.Start(numlocprocpath, "off")
        If InputDataValidation() = True Then
            ' Only the unchecked setting runs trials. The checked one just shows a message.
            If MethodProcedureCheckBox.CheckState = CheckState.Unchecked Then
                MainStartup.TrialNumber = 0
                MainStartup.ThresholdToolStripMenuItem.Enabled = False
                MainStartup.SettingsToolStripMenuItem.Enabled = False
                MainStartup.ModulationTrialToolStripMenuItem.Enabled = False
                SaveInputData()
                If (MainStartup.OSName = "WINXP") Or (MainStartup.OSName = "WIN2000") Then
                    ' The OS test repeats the enclosing condition, so ind2 is just the mixer
                    ' result. And does not short-circuit, so the mixer call always runs here.
                    ind2 = ((MainStartup.OSName = "WINXP") Or (MainStartup.OSName = "WIN2000")) And vo.SetMixerForExperiment()
                    If ind2 = True Then
                        ind = True
                    Else
                        ind = False
                    End If
                End If

                ' For an OSName not listed in either branch, ind stays False. If the data was
                ' saved, the application then exits.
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
                    MainStartup.RestoreVolumeSettings_LimitedForWin7()
                End If

                ' When DataHasBeenSaved is False, no trials start and the form stays shown.
                If MainStartup.DataHasBeenSaved = True Then
                    If ind = True Then

                        Response = New ResponseBox
                        ' The form is disabled while the response box is open.
                        Me.Enabled = False
                        Response.Show()
                        Response.TopMost = True

                    Else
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
    Private Sub SignalFrequencyTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles SignalFrequencyTextBox.MouseHover
        ' A field is editable only while the mouse hovers over it. Leaving it locks it again and
        ' checks the value.
        SignalFrequencyTextBox.ReadOnly = False
        HelpLabel.Text = "Enter the desired signal frequency in Hz." & vbCrLf & "The allowed range is 20 Hz to 20 kHz."
    End Sub

    Private Sub SignalFrequencyTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SignalFrequencyTextBox.MouseLeave
        SignalFrequencyTextBox.ReadOnly = True
        HelpLabel.Text = ""

        Try
            Dim SignalFrequencyTemp As Double

            ' The text is passed through DalroLix.CheckForComas before converting, and that
            ' cleaned text is what gets written back.
            SignalFrequencyTemp = Convert.ToDouble(DalroLix.CheckForComas(SignalFrequencyTextBox.Text))
            ' The range is 20 to 20000 Hz inclusive. An out-of-range value leaves two spaces in
            ' the box, which fails conversion on the next check.
            If ((SignalFrequencyTemp < 20) Or (SignalFrequencyTemp > 20000)) Then
                SignalFrequencyTextBox.Text = "  "
                MsgBox("Number (>=20 and =<20000 expected!!", vbOKOnly, MainStartup.Msg)
            Else
                MainStartup.SignalFrequency = SignalFrequencyTemp
                SignalFrequencyTextBox.Text = DalroLix.CheckForComas(SignalFrequencyTextBox.Text)
            End If

        Catch
            ' Text that is not a number clears the box and leaves SignalFrequency unchanged.
            SignalFrequencyTextBox.Text = ""
        End Try
    End Sub

    Private Sub SubjectTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles SubjectTextBox.MouseHover
        SubjectTextBox.ReadOnly = False
        HelpLabel.Text = "Enter subject name or  his/her initials." & vbCrLf & "Based on the subject's name/initials, input " & vbCrLf & "and output files will be created and updated. " & vbCrLf & "Therefore do not use symbols like \? /.,<> etc."
    End Sub

    Private Sub SubjectTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SubjectTextBox.MouseLeave
        HelpLabel.Text = ""
        SubjectTextBox.ReadOnly = True
    End Sub

    Private Sub SignalDurationTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles SignalDurationTextBox.MouseHover
        HelpLabel.Text = "Enter the duration of each burst of the carrier," & vbCrLf & "in milliseconds"
        SignalDurationTextBox.ReadOnly = False
        ISITextBox.ReadOnly = True
    End Sub

    Private Sub StimulusDurationTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SignalDurationTextBox.MouseLeave

        Try
            Dim signaldurationms As Double

            signaldurationms = Convert.ToDouble(DalroLix.CheckForComas(SignalDurationTextBox.Text))
            ' Zero is accepted here, unlike ISI.
            If ((signaldurationms < 0) Or (signaldurationms > 5000)) Then
                SignalDurationTextBox.Text = ""
                MsgBox("Number (>=0 and =<5000) expexted!!", vbOKOnly, MainStartup.Msg)

            Else
                ' Both the ms value and the seconds value are kept in step.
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

    Private Sub ISITextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ISITextBox.MouseLeave
        HelpLabel.Text = ""
        ISITextBox.ReadOnly = True

        Try
            Dim isims As Double

            isims = Convert.ToDouble(DalroLix.CheckForComas(ISITextBox.Text))
            ' ISI must be above 0 and at most 2000 ms.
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
            ' The two range checks below run one after the other, and each has its own Else that
            ' stores the level.
            If ((MainStartup.ExperimentType.ToUpper = "AM" Or MainStartup.ExperimentType.ToUpper = "FM") And (rolevel > MainStartup.MaxLevelForSine Or rolevel < MainStartup.MinLevelForSine)) Then
                MsgBox("Number from a range of (" + MainStartup.MinLevelForSine.ToString + " : " + MainStartup.MaxLevelForSine.ToString + ") expected!!", vbOKOnly, MainStartup.Msg)
                SignalLevelTextBox.Text = ""
            Else
                MainStartup.SignalLevel = rolevel
                SignalLevelTextBox.Text = DalroLix.CheckForComas(SignalLevelTextBox.Text)
            End If
            If ((MainStartup.ExperimentType.ToUpper = "BN" Or MainStartup.ExperimentType.ToUpper = "NB") And (rolevel > MainStartup.MaxLevelForNoise Or rolevel < MainStartup.MinLevelForSine)) Then
                MsgBox("Number from a range of (" + MainStartup.MinLevelForSine.ToString + " : " + MainStartup.MaxLevelForNoise.ToString + ") expected!!", vbOKOnly, MainStartup.Msg)
                SignalLevelTextBox.Text = ""
            Else
                MainStartup.SignalLevel = rolevel
                SignalLevelTextBox.Text = DalroLix.CheckForComas(SignalLevelTextBox.Text)
            End If

        Catch
            SignalLevelTextBox.Text = ""
        End Try

    End Sub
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


End Class
