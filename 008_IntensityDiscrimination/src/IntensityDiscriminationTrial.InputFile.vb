' Saves experiment settings to a per-subject ".in" text file, loads such a file back into the
' shared MainStartup settings and the form's controls, and starts an experiment run. Save and load
' use the same line order, so the value on saved line n is read back as word n+1. Start validates,
' saves, sets up the mixer for the detected OS, and opens a response window only if the save
' succeeded and the mixer was set. Both file routines change the process's current directory and
' set it back to the application root. Mouse hover and leave handlers show help text, unlock each
' text box, then lock and check it.
Imports System.IO
Imports System.Text
Imports CoreAudioApi
Imports CoreAudioApi.Interfaces
Imports System.ComponentModel
Imports Microsoft.DirectX.DirectSound


Partial Public Class IntensityDiscriminationTrial
    Inherits System.Windows.Forms.Form

#Region "Saving of input data"


    ''' <summary>
    ''' Writes nothing unless validation passes. The relative paths below all depend on the current
    ''' directory, so the order of the SetCurrentDirectory calls matters: root, then Input_data,
    ''' then the subject folder.
    ''' </summary>
    Private Sub SaveInputData()
        'If input data are correct then start the experiment and create a data file
        If IntensityDiscriminationInputDataValidation() = False Then
            Exit Sub
        End If

        Dim OutPutFileName As String
        ' Slots 0 to 18 are filled, one value per line. LoadInDataButton_Click reads each back at
        ' index + 1, so the order here and there must change together.
        Dim InputData(23) As String

        ' For subject "AB" the file ends up at <root>\Input_data\AB\AB.in, and both folders are
        ' created if missing.
        System.IO.Directory.SetCurrentDirectory(MainStartup.ApplicationRootDirectory)

        Dim WorkingDir As String
        WorkingDir = System.IO.Directory.GetCurrentDirectory
        If Directory.Exists("Input_data") = False Then
            System.IO.Directory.CreateDirectory("Input_data")
        End If
        System.IO.Directory.SetCurrentDirectory("Input_data")
        If Directory.Exists(MainStartup.Subject) = False Then
            System.IO.Directory.CreateDirectory(MainStartup.Subject)
        End If


        System.IO.Directory.SetCurrentDirectory(MainStartup.Subject)


        ' The header line is written but its text is never read back as a setting.
        InputData(0) = (MainStartup.InputFileID & " Input data for intensyty discrimination software")
        InputData(1) = (ExperimentTypeComboBox.Text)
        InputData(2) = Convert.ToString(MainStartup.SamplingRate)
        InputData(3) = Convert.ToString(MainStartup.Subject)
        InputData(4) = Convert.ToString(MainStartup.Ear)
        InputData(5) = (Convert.ToString(MainStartup.SignalFrequency))
        InputData(6) = (Convert.ToString(MainStartup.SignalLevel))
        InputData(7) = (Convert.ToString(MainStartup.NumberOFCOmponents))
        InputData(8) = (Convert.ToString(MainStartup.FrequencyRoving_PERCENT))
        InputData(9) = (Convert.ToString(MainStartup.SignalDuration_MS))
        InputData(10) = (Convert.ToString(MainStartup.isi_MS))
        InputData(11) = (Convert.ToString(MainStartup.SignalLevelRoving))
        InputData(12) = (Convert.ToString(MainStartup.InitialLevelDifference))

        If MainStartup.ExperimentType.ToUpper = "NB" Then
            InputData(13) = (Convert.ToString(MainStartup.NBCentreFrequency))
            InputData(14) = (Convert.ToString(MainStartup.NBBandwidth))
            InputData(15) = (MainStartup.Method)
            InputData(16) = (MainStartup.Procedure)
            ' The turnpoint combo box's index is saved, not its text, and the loader assigns it
            ' straight back to SelectedIndex.
            InputData(17) = (NoOfTurnpointsComboBox.SelectedIndex).ToString
        Else
            InputData(13) = ("-------")
            InputData(14) = ("-------")
            InputData(15) = (MainStartup.Method)
            InputData(16) = (MainStartup.Procedure)
            InputData(17) = (NoOfTurnpointsComboBox.SelectedIndex).ToString
        End If

        InputData(18) = (Convert.ToString(MainStartup.RiseDecayTime))
        OutPutFileName = (MainStartup.Subject & ".in")

        ' The example file names are compared in upper case, so "nbexample" is refused too. A
        ' False DataHasBeenSaved makes StartButton_Click show the form again instead of starting.
        If OutPutFileName.ToUpperInvariant = "NBEXAMPLE.IN" Or OutPutFileName.ToUpperInvariant = "BNEXAMPLE.IN" Or OutPutFileName.ToUpperInvariant = "SSEXAMPLE.IN" Then
            MsgBox("File " & OutPutFileName & " is protected, ReadOnly file." & vbNewLine & "Choose any other name for subject to run experiment.", MsgBoxStyle.SystemModal, "On Top")
            MainStartup.DataHasBeenSaved = False
        Else
            System.IO.File.WriteAllLines(OutPutFileName, InputData)
            MainStartup.DataHasBeenSaved = True
        End If

        ' Restored so later relative paths again start from the application root.
        System.IO.Directory.SetCurrentDirectory(MainStartup.ApplicationRootDirectory)

    End Sub

#End Region


    ''' <summary>
    ''' Reads a chosen .in file, splits it into words, copies them into MainStartup and the text
    ''' boxes, and checks method, procedure, type and ear. Any failure lands in the Catch, which
    ''' blanks the boxes.
    ''' </summary>
    Private Sub LoadInDataButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoadInDataButton.Click
        System.IO.Directory.SetCurrentDirectory(MainStartup.ApplicationRootDirectory)
        Dim i As Integer, j As Integer

        Dim OFD As New OpenFileDialog()

        Dim MyWord(35) As String
        OFD.Filter = "Files|*.in"

        OFD.InitialDirectory = (MainStartup.ApplicationRootDirectory & _
                                   "\Input_data")

        OFD.Title = "Loading input data form .in file"

        ' On cancel only the directory is reset and the dialog disposed. No setting changes.
        If (OFD.ShowDialog() = Windows.Forms.DialogResult.Cancel) Then
            System.IO.Directory.SetCurrentDirectory(MainStartup.ApplicationRootDirectory)
            OFD.Dispose()
            Exit Sub
        End If

        Dim Tre As String = My.Computer.FileSystem.ReadAllText(OFD.FileName)

        Dim TekstString As String = ""
        ' Control characters end a word and printable ones build it. For
        ' "xHdr\r\nNB\r\n44100\r\n", MyWord(1) = "Hdr", MyWord(2) = "NB" and MyWord(3) = "44100".
        ' The LF after a CR finds TekstString empty, so CR LF counts as one break. The loop starts
        ' at index 1, so the header's first character is dropped. A last value is stored only if a
        ' line break follows it.
        j = 1
        For i = 1 To (Tre.Length - 1)
            If AscW(Tre(i)) >= 32 Then
                TekstString = TekstString & Tre(i)
            ElseIf TekstString <> "" Then
                MyWord(j) = TekstString
                j = j + 1
                TekstString = ""
            End If
        Next

        Try
        ' MyWord(3), the sampling rate, is never read back into any setting.
        MainStartup.ExperimentType = MyWord(2)
        MainStartup.Subject = MyWord(4)
        MainStartup.Ear = MyWord(5)
        MainStartup.SignalFrequency = MyWord(6)
        MainStartup.SignalLevel = MyWord(7)
        MainStartup.NumberOFCOmponents = MyWord(8)
        MainStartup.FrequencyRoving_PERCENT = MyWord(9)

        ' Derived working value: 10 percent becomes 0.1.
        MainStartup.FrequencyRoving = MainStartup.FrequencyRoving_PERCENT / 100

        ' Milliseconds are kept for display and seconds for stimulus timing, e.g. 500 becomes 0.5.
        MainStartup.SignalDuration_MS = MyWord(10) : MainStartup.SignalDuration = MainStartup.SignalDuration_MS / 1000
        MainStartup.isi_MS = MyWord(11) : MainStartup.isi = MainStartup.isi_MS / 1000
        MainStartup.SignalLevelRoving = MyWord(12)
        MainStartup.InitialLevelDifference = MyWord(13)


        If MainStartup.ExperimentType.ToUpper = "NB" Then
            MainStartup.NBCentreFrequency = MyWord(14)
            MainStartup.NBBandwidth = MyWord(15)
            MainStartup.Method = MyWord(16)
            MainStartup.Procedure = MyWord(17)
            ' The text is converted to an integer index. An index outside the combo box's items
            ' throws and goes to the Catch.
            Me.NoOfTurnpointsComboBox.SelectedIndex = MyWord(18)
        Else
            MainStartup.Method = MyWord(16)
            MainStartup.Procedure = MyWord(17)
            Me.NoOfTurnpointsComboBox.SelectedIndex = MyWord(18)
            SignalFrequencyTextBox.Enabled = True
        End If
        MainStartup.RiseDecayTime = MyWord(19)

        ' Lets pending window messages run so the form repaints between the stages of filling it.
        Application.DoEvents()

            ExperimentTypeComboBox.Text = MainStartup.ExperimentType

            SubjectTextBox.Text = MainStartup.Subject
            EarTextBox.Text = MainStartup.Ear
            SignalFrequencyTextBox.Text = Convert.ToDouble(MainStartup.SignalFrequency)
            SignalLevelTextBox.Text = Convert.ToDouble(MainStartup.SignalLevel)
            NumberOfComponentsTextBox.Text = Convert.ToDouble(MainStartup.NumberOFCOmponents)
            FrequencyRovingTextBox.Text = Convert.ToDouble(MainStartup.FrequencyRoving_PERCENT)
            SignalDurationTextBox.Text = Convert.ToDouble(MainStartup.SignalDuration_MS)
            ISITextBox.Text = Convert.ToDouble(MainStartup.isi_MS)
            SignalLevelRovingTextBox.Text = Convert.ToDouble(MainStartup.SignalLevelRoving)
            InitialLevelDifferenceTextBox.Text = Convert.ToDouble(MainStartup.InitialLevelDifference)
            RiseDecayTimeTextBox.Text = Convert.ToDouble(MainStartup.RiseDecayTime)
            Application.DoEvents()

            ' NB files show no frequency or component count, only the roving percent and the NB
            ' group.
            If MainStartup.ExperimentType.ToUpper = "NB" Then
                SignalFrequencyTextBox.Text = ""
                NumberOfComponentsTextBox.Text = ""
                FrequencyRovingTextBox.Text = MainStartup.FrequencyRoving_PERCENT.ToString()
                NBGroupBox.Visible = True
                NBGroupBox.Enabled = True
                NBCentreFrequencyTextBox.Text = Convert.ToDouble(MainStartup.NBCentreFrequency)
                NBBandwidthTextBox.Text = Convert.ToDouble(MainStartup.NBBandwidth)
                MethodComboBox.Text = (MainStartup.Method)
                DecisionComboBox.Text = (MainStartup.Procedure)
            Else
                MethodComboBox.Text = (MainStartup.Method)
                DecisionComboBox.Text = (MainStartup.Procedure)
            End If
            Application.DoEvents()

            ' BN also clears roving and hides the NB group.
            If MainStartup.ExperimentType.ToUpper = "BN" Then
                SignalFrequencyTextBox.Text = ""
                NumberOfComponentsTextBox.Text = ""
                FrequencyRovingTextBox.Text = ""
                NBGroupBox.Visible = False
                NBGroupBox.Enabled = False
            End If

            If MainStartup.ExperimentType.ToUpper = "SS" Then
                NumberOfComponentsTextBox.Text = ""
            End If

            System.IO.Directory.SetCurrentDirectory(MainStartup.ApplicationRootDirectory)
            Application.DoEvents()

            Select Case MainStartup.Method
                Case "2 AFC", "3 AFC"
                Case Else
                    System.Convert.ToDouble("")
            End Select

            ' The procedure must be exactly "2d1u" or "3d1u", with case as written.
            Select Case MainStartup.Procedure
                Case "2d1u", "3d1u"
                Case Else
                    System.Convert.ToDouble("")
            End Select

            ' The type must be SS, NB, BN or HC. Only SS is compared after ToUpper, so the other
            ' three must already be upper case.
            If MainStartup.ExperimentType.ToUpper <> "SS" And MainStartup.ExperimentType <> "NB" And _
               MainStartup.ExperimentType <> "BN" And MainStartup.ExperimentType <> "HC" Then
                System.Convert.ToDouble("")
            End If

            ' "nb".ToUpper is "NB", so every type except exact "NB" hides the group and re-enables
            ' the three signal boxes.
            If Not (MainStartup.ExperimentType = "nb".ToUpper) Then
                NBGroupBox.Visible = False
                SignalFrequencyTextBox.Enabled = True
                NumberOfComponentsTextBox.Enabled = True
                FrequencyRovingTextBox.Enabled = True
            End If

            ' R and L pass in either case, as the ear box and validation take them.
            Select Case MainStartup.Ear
                Case "r".ToUpper, "r"
                Case "l".ToUpper, "l"
                Case Else
                    System.Convert.ToDouble("")
            End Select

        Catch

            ' Only the text boxes are cleared. Values already copied into MainStartup before the
            ' failure keep what the file held.
            MsgBox("Your input file is wrong", MsgBoxStyle.OkOnly, MainStartup.Msg)
            ExperimentTypeTextBox.Text = ""
            SubjectTextBox.Text = ""

            EarTextBox.Text = ""
            SignalFrequencyTextBox.Text = ""
            SignalLevelTextBox.Text = ""
            NumberOfComponentsTextBox.Text = ""
            FrequencyRovingTextBox.Text = ""
            SignalDurationTextBox.Text = ""
            ISITextBox.Text = ""
            SignalLevelRovingTextBox.Text = ""
            InitialLevelDifferenceTextBox.Text = ""
            NBCentreFrequencyTextBox.Text = ""
            NBBandwidthTextBox.Text = ""
            MethodComboBox.Text = ""
            DecisionComboBox.Text = ""

        End Try

        ' Runs after success or after the Catch, so the box shows whatever ExperimentType holds,
        ' even a value from a rejected file.
        ExperimentTypeTextBox.Text = MainStartup.ExperimentType
        If (ExperimentTypeTextBox.Text.ToUpper = "BN") Then
            SignalFrequencyTextBox.Enabled = False
            NumberOfComponentsTextBox.Enabled = False
            FrequencyRovingTextBox.Enabled = False
        End If
        If (ExperimentTypeTextBox.Text.ToUpper = "NB") Then
            SignalFrequencyTextBox.Enabled = False
            NumberOfComponentsTextBox.Enabled = False
            FrequencyRovingTextBox.Enabled = True
        End If


        ' Depends on the combo box text set inside the Try. If the failure came before that, the
        ' combo box keeps its earlier text.
        If ExperimentTypeComboBox.Text.ToUpper = "NB" Then
            FrequencyRovingTextBox.Enabled = True
            FrequencyRovingTextBox.Text = MainStartup.FrequencyRoving_PERCENT
            NBGroupBox.Visible = True
        Else
            NBGroupBox.Visible = False
        End If

    End Sub


    ''' <summary>
    ''' Order: validate, compute the headphone correction, hide the form, save, set the mixer, then
    ''' open the response window chosen by the method.
    ''' </summary>
    Private Sub StartButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartButton.Click

        If (IntensityDiscriminationInputDataValidation() = False) Then
            Exit Sub
        End If

        ' Derived from the current SignalFrequency before saving, so it reflects the value the
        ' last frequency check accepted.
        MainStartup.HeadphonesLevelCorrection = ExtraFunctions.HeadPhoneToneCorrection(MainStartup.SignalFrequency)

        Me.Visible = False
        ' The trial counter restarts at zero on each start.
        MainStartup.TrialNumber = 0

        MainStartup.ThresholdToolStripMenuItem.Enabled = False
        MainStartup.SettingsToolStripMenuItem.Enabled = False
        MainStartup.ModulationTrialToolStripMenuItem.Enabled = False

        ' Sets DataHasBeenSaved, which decides below whether the run continues or the form comes
        ' back.
        SaveInputData()

        ' Stays False for any OSName not in either list below. A saved run then ends in
        ' Application.Exit.
        Dim MixerOK As Boolean

        Dim MixerPrepare As New GetMixerReady

        If MainStartup.OSName = "WINXP" Or MainStartup.OSName = "WIN2000" Then
            If (MainStartup.OSName = "WINXP" Or MainStartup.OSName = "WIN2000") _
            And MixerPrepare.SetMixerForExperiment() Then
                MixerOK = True
            Else
                MixerOK = False
            End If
        End If

        ' On Vista through Windows 11, RestoreVolumeSettings_LimitedForWin7 runs whether or not
        ' the mixer call succeeded.
        If (MainStartup.OSName = "WIN7" Or MainStartup.OSName = "WIN-VISTA" Or MainStartup.OSName = "WINDOWS 8" Or MainStartup.OSName = "WIN8.1" Or MainStartup.OSName = "WINDOWS 10" Or MainStartup.OSName = "WINDOWS 11") Then
            If (MainStartup.OSName = "WIN7" Or MainStartup.OSName = "WIN-VISTA" Or MainStartup.OSName = "WINDOWS 8" Or MainStartup.OSName = "WIN8.1" Or MainStartup.OSName = "WINDOWS 10" Or MainStartup.OSName = "WINDOWS 11") _
            And Win7Mixer.SetWin7MixerForExperiment() Then
                MixerOK = True
            Else
                MixerOK = False
            End If
            MainStartup.RestoreVolumeSettings_LimitedForWin7()
        End If


        ' Three outcomes: saved with mixer set opens a response window; saved without mixer exits
        ' the application; not saved shows this form again.
        If MainStartup.DataHasBeenSaved = True Then

            If MixerOK = True Then
                ' The first method item opens ResponseBox and the second ResponseBox_3AFC, with
                ' this form disabled. If Method matches neither item, no window opens and the form
                ' stays hidden.
                If MainStartup.Method = MethodComboBox.Items(0) Then
                    Dim Form1 = New ResponseBox()
                    Me.Enabled = False
                    Form1.Show()
                    Form1.TopMost() = True
                End If
                If MainStartup.Method = MethodComboBox.Items(1) Then
                    Dim Form1 = New ResponseBox_3AFC()
                    Me.Enabled = False
                    Form1.Show()
                    Form1.TopMost() = True
                End If

            Else
                Me.Hide()
                Application.Exit()
            End If
        Else
            Me.Show()
            Exit Sub
        End If

    End Sub

#Region "Help tip part of the Form"

    ''' <summary>
    ''' Every box here follows the same pattern: hover unlocks it and shows help, and leave locks it
    ''' again and, for numeric boxes, checks the value.
    ''' </summary>
    Private Sub SignalFrequencyTextBox_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SignalFrequencyTextBox.MouseHover
        SignalFrequencyTextBox.ReadOnly = False
        HelpLabel.Text = "Enter the desired signal frequency in Hz." & vbNewLine & _
                        "The allowed range is 20 Hz to 20 kHz."

    End Sub

    ''' <summary>
    ''' Accepts 20 to 20000 inclusive, e.g. 440 is stored in SignalFrequency. Out-of-range text
    ''' becomes two spaces with a message, while non-numeric text is cleared without one.
    ''' </summary>
    Private Sub SignalFrequencyTextBox_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SignalFrequencyTextBox.MouseLeave
        SignalFrequencyTextBox.ReadOnly = True
        HelpLabel.Text = ""

        Dim SetFreq As Double
        Try
            SetFreq = Convert.ToDouble(DalroLix.CheckForComas(SignalFrequencyTextBox.Text))
            If SetFreq < 20 Or SetFreq > 20000 Then
                SignalFrequencyTextBox.Text = "  "
                MsgBox("Number (>=20 and =<20000) expected!!", MsgBoxStyle.OkOnly, MainStartup.Msg)
            Else
                MainStartup.SignalFrequency = SetFreq
                SignalFrequencyTextBox.Text = DalroLix.CheckForComas(SignalFrequencyTextBox.Text)
            End If
        Catch
            SignalFrequencyTextBox.Text = ""
        End Try
    End Sub

    Private Sub SubjectTextBox_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SubjectTextBox.MouseHover
        SubjectTextBox.ReadOnly = False
        HelpLabel.Text = "Enter subject name or  his/her initials." & vbNewLine & _
                        "Based on the subject's name/initials, input " & vbNewLine & _
                        "and output files will be created and updated. " & vbNewLine & _
                        "Therefore do not use symbols like \? /.,<> etc."
    End Sub

    Private Sub SubjectTextBox_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SubjectTextBox.MouseLeave
        HelpLabel.Text = ""
        SubjectTextBox.ReadOnly = True
    End Sub

    ''' <summary>
    ''' Also locks the ISI box, so only the duration box is editable at that moment.
    ''' </summary>
    Private Sub SignalDurationTextBox_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SignalDurationTextBox.MouseHover
        HelpLabel.Text = "Enter the overall duration of the signal in milliseconds," & vbNewLine & _
                         "including rise/decay ramps."
        SignalDurationTextBox.ReadOnly = False
        ISITextBox.ReadOnly = True
    End Sub

    ''' <summary>
    ''' Accepts 100 to 5000 inclusive, storing milliseconds and seconds, e.g. 250 gives 0.25. Any
    ''' failure leaves the old MainStartup values unchanged.
    ''' </summary>
    Private Sub StimulusDurationTextBox_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SignalDurationTextBox.MouseLeave
        Dim SetDur As Double
        Try
            SetDur = Convert.ToDouble(DalroLix.CheckForComas(SignalDurationTextBox.Text))
            If SetDur < 100 Or SetDur > 5000 Then
                SignalDurationTextBox.Text = ""
                MsgBox("Number (>=100 and <5000) expexted!!", MsgBoxStyle.OkOnly, MainStartup.Msg)
            Else
                MainStartup.SignalDuration_MS = SetDur ' Signal durstion in milisecondds
                MainStartup.SignalDuration = MainStartup.SignalDuration_MS / 1000  ' convert to seconds for tones creating 
                SignalDurationTextBox.Text = DalroLix.CheckForComas(SignalDurationTextBox.Text)
            End If
        Catch
            SignalDurationTextBox.Text = ""
        End Try
        SignalDurationTextBox.ReadOnly = True
        HelpLabel.Text = ""
    End Sub

    Private Sub ISITextBox_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ISITextBox.MouseHover
        HelpLabel.Text = "Enter the interval between signal pulses in milliseconds."
        ISITextBox.ReadOnly = False
    End Sub

    ''' <summary>
    ''' Accepts 0 to 2000 inclusive, so a zero gap is allowed. For example, 300 stores 0.3 s in isi.
    ''' </summary>
    Private Sub ISITextBox_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ISITextBox.MouseLeave
        HelpLabel.Text = ""
        ISITextBox.ReadOnly = True
        Dim SetISI As Double
        Try
            SetISI = Convert.ToDouble(DalroLix.CheckForComas(ISITextBox.Text))
            If SetISI < 0 Or SetISI > 2000 Then
                ISITextBox.Text = ""
                MsgBox("Number (>=0 and =<2000) expected!!", MsgBoxStyle.OkOnly, MainStartup.Msg)
            Else
                MainStartup.isi_MS = SetISI ' for user's insight 
                MainStartup.isi = MainStartup.isi_MS / 1000  ' convert to seconds
                ISITextBox.Text = DalroLix.CheckForComas(ISITextBox.Text)
            End If
        Catch
            ISITextBox.Text = ""
        End Try
    End Sub

    Private Sub SignalLevelTextBox_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    End Sub

    Private Sub SignalLevelTextBox_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SignalLevelTextBox.MouseHover
        HelpLabel.Text = "Enter the signal level in dB SPL"
        SignalLevelTextBox.ReadOnly = False
    End Sub

    ''' <summary>
    ''' Checked only once an experiment type is set. The MinLevelForSine/MaxLevelForSine range
    ''' applies only to SS and NB, so for BN or HC any number is stored.
    ''' </summary>
    Private Sub SignalLevelTextBox_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SignalLevelTextBox.MouseLeave
        HelpLabel.Text = ""
        SignalLevelTextBox.ReadOnly = True


        If ((MainStartup.ExperimentType <> "")) Then
            Dim SetLev As Double
            Dim strTemp(4) As String
            Try
                SetLev = Convert.ToDouble(DalroLix.CheckForComas(SignalLevelTextBox.Text))
                If (MainStartup.ExperimentType.ToUpper = "SS" Or _
                    MainStartup.ExperimentType.ToUpper = "NB") _
                    And (SetLev > MainStartup.MaxLevelForSine Or (SetLev < MainStartup.MinLevelForSine)) Then
                    strTemp(0) = "Number from a range of ("
                    strTemp(1) = MainStartup.MinLevelForSine.ToString
                    strTemp(2) = " : "
                    strTemp(3) = MainStartup.MaxLevelForSine.ToString
                    strTemp(4) = ") expected!!"
                    MsgBox(String.Concat(strTemp), MsgBoxStyle.OkOnly, MainStartup.Msg)
                    SignalLevelTextBox.Text = ""
                Else
                    MainStartup.SignalLevel = SetLev
                    SignalLevelTextBox.Text = DalroLix.CheckForComas(SignalLevelTextBox.Text)
                End If
            Catch
                SignalLevelTextBox.Text = ""
            End Try
        End If
    End Sub

    ''' <summary>
    ''' The ear text is not checked on leave. The R/L check happens when a file is loaded.
    ''' </summary>
    Private Sub EarTextBox_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EarTextBox.MouseLeave
        EarTextBox.ReadOnly = True
        HelpLabel.Text = ""
    End Sub

    Private Sub EarTextBox_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EarTextBox.MouseHover
        EarTextBox.ReadOnly = False
        HelpLabel.Text = "Enter  R  or  L  for right and left ear respectively"
    End Sub

    Private Sub NumberOfCOmponentsTextBox_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumberOfComponentsTextBox.MouseHover
        HelpLabel.Text = "Enter the number of components."
        NumberOfComponentsTextBox.ReadOnly = False
    End Sub

    ''' <summary>
    ''' Accepts 1 to 21 inclusive. Convert.ToInt16 rounds halves to even, so 2.5 is stored as 2
    ''' while the box keeps showing 2.5.
    ''' </summary>
    Private Sub NumberOfCOmponentsTextBox_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumberOfComponentsTextBox.MouseLeave
        HelpLabel.Text = ""
        NumberOfComponentsTextBox.ReadOnly = True

        Dim SetCom As Double

        Try

            SetCom = Convert.ToDouble(DalroLix.CheckForComas(NumberOfComponentsTextBox.Text))

            If SetCom < 1 Or SetCom > 21 Then
                NumberOfComponentsTextBox.Text = ""
                MsgBox("Number >0 and <20 expected!", MsgBoxStyle.OkOnly, MainStartup.Msg)
            Else
                MainStartup.NumberOFCOmponents = Convert.ToInt16(SetCom)
                NumberOfComponentsTextBox.Text = Convert.ToString(SetCom)
                NumberOfComponentsTextBox.Text = DalroLix.CheckForComas(NumberOfComponentsTextBox.Text)
            End If
        Catch

            NumberOfComponentsTextBox.Text = ""
        End Try


    End Sub


    ''' <summary>
    ''' Hover and leave only change the help label. The button's click handlers do the loading and
    ''' saving.
    ''' </summary>
    Private Sub LoadInDataButton_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoadInDataButton.MouseHover
        HelpLabel.Text = "Press this button to load previously used" & vbNewLine & _
                        "input data. An example of the input data " & vbNewLine & _
                        "can be found in example files."
    End Sub

    Private Sub LoadInDataButton_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoadInDataButton.MouseLeave
        HelpLabel.Text = ""
    End Sub

    Private Sub SaveInDtataButton_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveInDtataButton.MouseHover
        HelpLabel.Text = "Press this button to save input data." & vbNewLine & _
                        "Note that all fields must be correctly filled in." & vbNewLine & _
                        "Name of the file will be automatically composed" & vbNewLine & _
                        "based on the subject name and current date."
    End Sub

    Private Sub SaveInDtataButton_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveInDtataButton.MouseLeave
        HelpLabel.Text = ""
    End Sub

    Private Sub StartButton_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartButton.MouseHover
        HelpLabel.Text = "Press this button to start main experiment." & vbNewLine & _
                        "There will be a brief pause while the stimuli are created."
    End Sub

    Private Sub StartButton_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartButton.MouseLeave
        HelpLabel.Text = ""
    End Sub


    Private Sub LFMaskerLabel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub HzLabel3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

#End Region


End Class
