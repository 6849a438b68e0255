' Handlers on the BIN_MAIN form that take binaural experiment parameters from the user or from a
' *.in file, save them, and start a run. A *.in file holds one value per line, and the order
' depends on SignalTypeIAComboBox's index (0, 1 or 2); loading and saving use the same three
' layouts. Loading and saving change the process current directory under
' InitialChoiceIA.ApplicationRootDirectory and then reset it, so later relative paths resolve from
' the root. SaveInputData sets InitialChoiceIA.DataHasBeenSaved, and StartButton_Click goes on
' only when that flag, MixerReady and InputDataChecked are all True.
Imports System.IO

Partial Public Class BIN_MAIN
    Inherits System.Windows.Forms.Form

    Private Sub ISITextBox_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ISITextBox.MouseHover
        ' Hovering unlocks the box for typing, so edits are accepted only after the pointer has
        ' passed over it.
        ISITextBox.ReadOnly = False
        HelpLabel.Text = "This defines a duration of an interval between" + vbCrLf + _
        "each of two adjecent observation intervals." + vbCrLf + _
        "This interval should not be shorter than 100 ms" + vbCrLf + _
        "and longer than 2000 ms."

    End Sub

    ''' <summary>
    ''' The value is read from the text, checked against the current measurement mode, and stored in
    ''' StartingPhaseShift only if it passes. Any rejected or unparsable entry clears the text, and
    ''' the box is locked again on leaving.
    ''' </summary>
    Public Sub StartingPhaseShiftTextBox_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartingTimeShiftTextBox.MouseLeave
        Dim BibOk As DialogResult
        Try
            Dim StartingPhaseShiftInputDegree As Double
            StartingPhaseShiftInputDegree = Convert.ToDouble(StartingTimeShiftTextBox.Text)

            ' In ILD mode, half the difference is added to one ear's level and subtracted from the
            ' other's. Both results must stay at least 2 dB inside the sine level limits. Example:
            ' both ears at 60, difference 10, MaxLevelForSine 90: 60 + 5 = 65 is at most 88, so it
            ' passes if 55 is also at least MinLevelForSine + 2. A difference of zero or less is
            ' rejected by the last test.
            If InitialChoiceIA.PomiarILD = True Then

                ' Input ILD should be higher or equal to a 2 dB in order to displaz diferences based on ILD.

                If StartingPhaseShiftInputDegree / 2 + SignalLevelInRightEar > InitialChoiceIA.MaxLevelForSine - 2 Or
                    StartingPhaseShiftInputDegree / 2 + SignalLevelInLeftEar > InitialChoiceIA.MaxLevelForSine - 2 Or
                    SignalLevelInRightEar - StartingPhaseShiftInputDegree / 2 < InitialChoiceIA.MinLevelForSine + 2 Or
                    SignalLevelInLeftEar - StartingPhaseShiftInputDegree / 2 < InitialChoiceIA.MinLevelForSine + 2 Or 
                    StartingPhaseShiftInputDegree / 2 <= 0 Then

                    MsgBox("Requested level (difference) is out of avaliable range!", , Msg)
                    StartingTimeShiftTextBox.Text = ""
                Else : StartingPhaseShift = StartingPhaseShiftInputDegree
                End If

            End If ' okreslenie przesuniecia fazy lub ITD w przypadku badania ITD

            If InitialChoiceIA.PomiarITD = True Then
                ' Minimal size of a step is defined by 1/2 of cycle time.
                If SignalTypeIAComboBox.SelectedIndex = 0 Then
                    ' 500 / ToneFrequency is half a period in milliseconds, so at 500 Hz the
                    ' starting ITD must lie in (0, 1] ms.
                    If StartingPhaseShiftInputDegree > 500 / ToneFrequency Or StartingPhaseShiftInputDegree <= 0 Then
                        BibOk = MessageBox.Show("The starting ITD should be greater than 0 but less than 0.5 times " + vbCrLf + _
                        "one period of the sinusoidal signal.")
                        StartingTimeShiftTextBox.Text = ""
                    End If
                Else : If StartingPhaseShiftInputDegree > 10 Then
                        ' For signal types other than index 0, only the 10 ms upper bound is
                        ' checked.
                        MsgBox("Requested initial ITD should not be bigger than 10 ms.", , Msg)
                        StartingTimeShiftTextBox.Text = ""
                    End If

                End If

            Else
            End If
        Catch
            StartingTimeShiftTextBox.Text = ""
        End Try
        ' Whatever text survived the checks is stored here. This also covers the ITD path, which
        ' validates but never assigns inside the Try. A "0" entry is left in the box but not
        ' stored.
        If StartingTimeShiftTextBox.Text <> "" And StartingTimeShiftTextBox.Text <> "0" Then StartingPhaseShift = Convert.ToDouble(StartingTimeShiftTextBox.Text)
        StartingTimeShiftTextBox.ReadOnly = True
    End Sub

    ''' <summary>
    ''' The help text follows MainChoiceComboBox: index 0 is the level-difference (ILD) case, any
    ''' other index is the ITD case.
    ''' </summary>
    Private Sub StartingPhaseShiftTextBox_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartingTimeShiftTextBox.MouseHover
        If MainChoiceComboBox.SelectedIndex = 0 Then
            HelpLabel.Text = "Enter the initial level difference between" + vbCrLf + _
         "the signals in the left and right ears."
        Else
            HelpLabel.Text = "Enter the starting value of the ITD."
        End If
        StartingTimeShiftTextBox.ReadOnly = False
    End Sub

    ''' <summary>
    ''' Lets the user pick a *.in file and fills the shared parameter fields and matching controls
    ''' from it. Any parse or index error is reported, StartButton is disabled and multi-run mode is
    ''' switched off.
    ''' </summary>
    Private Sub LoadINputDataButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoadINputDataButton.Click
        Dim MyOpenFileDialog As New OpenFileDialog()
        Dim DataInputText As String = ""
        ' The root is set first so the relative "Input_data" folder is found or created beside the
        ' application, not wherever a previous call left the current directory.
        Directory.SetCurrentDirectory(InitialChoiceIA.ApplicationRootDirectory)

        If Not System.IO.Directory.Exists("Input_data") Then  ' Folders will be created if they do not already exist
            Directory.CreateDirectory("Input_data")
        End If
        Directory.SetCurrentDirectory("Input_data")

        '   Set the Initial Directory for an OpenFileDialog control
        MyOpenFileDialog.InitialDirectory = System.IO.Directory.GetCurrentDirectory()
        MyOpenFileDialog.Filter = _
            "Input Files|*.in"
        MyOpenFileDialog.Title = "Select an Input File to Load"
        ' StartButton is enabled before the dialog opens; the Catch block disables it again if
        ' reading fails.
        StartButton.Enabled = True
        '   and now Read a file 
        Try
            If MyOpenFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Dim input() As String = System.IO.File.ReadAllLines(MyOpenFileDialog.FileName)
                ' The directory is restored right after reading, because the file contents are
                ' already held in memory.
                Directory.SetCurrentDirectory(InitialChoiceIA.ApplicationRootDirectory)
                Dim Chrt As String
                Dim i, integer_A As Integer
                Dim j, sp, k As Integer

                ' Each line is cut at its first '%' or tab and right-trimmed. Example: "440<tab>%
                ' frequency" has sp = 3 and becomes "440". A line with no marker, or with the
                ' marker at index 0, has sp = 0 and is kept whole.
                For integer_A = 0 To input.Length - 1 Step 1
                    Chrt = CStr(input(integer_A))
                    sp = 0
                    For k = 0 To Chrt.Length - 1
                        ' if the character on place k is equal to % or tab (character code 9)
                        If Chrt(k) = "%" Or Convert.ToInt16(Chrt(k)) = 9 Then
                            sp = k
                            Exit For
                        End If
                    Next k
                    If sp = 0 Then
                        DataInputText = RTrim(Chrt)
                    Else : DataInputText = ""
                        For i = 0 To sp - 1
                            DataInputText = DataInputText & Chrt(i)
                        Next i
                        DataInputText = RTrim(DataInputText)
                    End If
                    input(integer_A) = DataInputText
                Next integer_A

                ' j stops at the first empty line. If there is none, the loop leaves j =
                ' input.Length, so the ReDim keeps every line.
                For j = 0 To input.Length - 1
                    If input(j) = "" Then
                        Exit For
                    End If
                Next j

                ' Dropping everything from the first blank line on also discards the empty
                ' trailing lines SaveInputData writes for unused slots. A file whose first line is
                ' blank leaves an empty array, so SSS(0) throws and the Catch block reports it.
                ReDim Preserve input(j - 1)
                SSS = input

                ' SSS(0) is the measurement choice and SSS(1) is the signal type that selects
                ' which of the three layouts below is read.
                MainChoiceComboBox.SelectedIndex = CInt(SSS(0))
                SignalTypeIAComboBox.SelectedIndex = CInt(SSS(1))
                ' Layout for signal type 0 is: subject, frequency, left level, right level, ISI
                ' ms, duration ms, starting shift, method, decision, turnpoints, rise/decay, inner
                ' ISI ms. Only the left level (SSS(4)) is read and copied to both ears; SSS(5) is
                ' skipped.
                If SSS(1) = 0 Then
                    Subject = SSS(2)
                    SubjectTextBox.Text = SSS(2)
                    ToneFrequency = Convert.ToDouble(SSS(3))
                    ToneFrequencyTextBox.Text = Convert.ToString(SSS(3))
                    SignalLevelInLeftEar = Convert.ToDouble(SSS(4))
                    SignalLevelInLeftEarTextBox.Text = Convert.ToString(SSS(4))
                    SignalLevelInRightEar = Convert.ToDouble(SSS(4))
                    SignalLevelInRightEarTextBox.Text = Convert.ToString(SSS(4))
                    isi_MS = Convert.ToDouble(SSS(6))
                    ' Times are kept both in milliseconds and in seconds, e.g. 500 ms gives isi =
                    ' 0.5.
                    isi = isi_MS / 1000
                    ISITextBox.Text = Convert.ToString(SSS(6))
                    sig_dur_TFS_LF_MS = Convert.ToDouble(SSS(7))
                    sig_dur_TFS_LF = sig_dur_TFS_LF_MS / 1000
                    StimulusDurationTextBox.Text = Convert.ToString(SSS(7))
                    StartingPhaseShift = Convert.ToDouble(SSS(8))
                    StartingTimeShiftTextBox.Text = Convert.ToString(SSS(8))
                    MethodComboBox.SelectedIndex = CInt(SSS(9))
                    DecisionComboBox.SelectedIndex = CInt(SSS(10))
                    NoOfTurnpointsComboBox.SelectedIndex = CInt(SSS(11))
                    RiseDecayTimeTextBox.Text = Convert.ToString(SSS(12))
                    RiseDecayTime = Convert.ToDouble(SSS(12))
                    InterToneTextBox.Text = SSS(13)
                    Inner_isi = Convert.ToDouble(SSS(13)) / 1000
                    Inner_isi_MS = Convert.ToDouble(SSS(13))
                End If
                ' Signal type 2 has no frequency line, so every later field sits one index earlier
                ' than in type 0. Here only the rise/decay text is loaded, not its numeric field
                ' or the inner ISI.
                If SSS(1) = 2 Then
                    Subject = SSS(2)
                    SubjectTextBox.Text = SSS(2)
                    SignalLevelInLeftEar = Convert.ToDouble(SSS(3))
                    SignalLevelInLeftEarTextBox.Text = Convert.ToString(SSS(3))
                    SignalLevelInRightEar = Convert.ToDouble(SSS(3))
                    SignalLevelInRightEarTextBox.Text = Convert.ToString(SSS(3))
                    isi_MS = Convert.ToDouble(SSS(5))
                    isi = isi_MS / 1000
                    ISITextBox.Text = Convert.ToString(SSS(5))
                    sig_dur_TFS_LF_MS = Convert.ToDouble(SSS(6))
                    sig_dur_TFS_LF = sig_dur_TFS_LF_MS / 1000
                    StimulusDurationTextBox.Text = Convert.ToString(SSS(6))
                    StartingPhaseShift = Convert.ToDouble(SSS(7))
                    StartingTimeShiftTextBox.Text = Convert.ToString(SSS(7))
                    MethodComboBox.SelectedIndex = CInt(SSS(8))
                    DecisionComboBox.SelectedIndex = CInt(SSS(9))
                    NoOfTurnpointsComboBox.SelectedIndex = CInt(SSS(10))
                    RiseDecayTimeTextBox.Text = SSS(11)
                End If
                ' Signal type 1 adds a bandwidth line after the frequency, shifting later fields
                ' one index later than in type 0.
                If SSS(1) = 1 Then
                    Subject = SSS(2)
                    SubjectTextBox.Text = SSS(2)
                    ToneFrequency = Convert.ToDouble(SSS(3))
                    ToneFrequencyTextBox.Text = Convert.ToString(SSS(3))
                    BandwidthIA = Convert.ToDouble(SSS(4))
                    BandwidthIATextBox.Text = Convert.ToString(SSS(4))
                    SignalLevelInLeftEar = Convert.ToDouble(SSS(5))
                    SignalLevelInLeftEarTextBox.Text = Convert.ToString(SSS(5))
                    SignalLevelInRightEar = Convert.ToDouble(SSS(5))
                    SignalLevelInRightEarTextBox.Text = Convert.ToString(SSS(5))
                    isi_MS = Convert.ToDouble(SSS(7))
                    isi = isi_MS / 1000
                    ISITextBox.Text = Convert.ToString(SSS(7))
                    sig_dur_TFS_LF_MS = Convert.ToDouble(SSS(8))
                    sig_dur_TFS_LF = sig_dur_TFS_LF_MS / 1000
                    StimulusDurationTextBox.Text = Convert.ToString(SSS(8))
                    StartingPhaseShift = Convert.ToDouble(SSS(9))
                    StartingTimeShiftTextBox.Text = Convert.ToString(SSS(9))
                    MethodComboBox.SelectedIndex = CInt(SSS(10))
                    DecisionComboBox.SelectedIndex = CInt(SSS(11))
                    NoOfTurnpointsComboBox.SelectedIndex = CInt(SSS(12))
                    RiseDecayTimeTextBox.Text = Convert.ToString(SSS(13))
                    RiseDecayTime = Convert.ToDouble(SSS(13))
                    InterToneTextBox.Text = SSS(14)
                    Inner_isi = Convert.ToDouble(SSS(14)) / 1000
                    Inner_isi_MS = Convert.ToDouble(SSS(14))
                End If
            End If
        Catch Myerror As Exception
            ' Any failure while parsing leaves the form partly filled, disables starting and
            ' re-enables saving.
            MultiRunExperiment = False
            SaveInputDataButton.Enabled = True
            MsgBox("Error reading input file")
            StartButton.Enabled = False
        End Try
        ' This runs whether or not the dialog was confirmed or reading failed, so the current
        ' directory always ends at the root.
        Directory.SetCurrentDirectory(InitialChoiceIA.ApplicationRootDirectory)
    End Sub

    ''' <summary>
    ''' The button leads to CheckInputData, not directly to SaveInputData.
    ''' </summary>
    Private Sub SaveInputDataButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveInputDataButton.Click
        CheckInputData()
    End Sub

    ''' <summary>
    ''' Writes the current parameters to Input_data\&lt;Subject&gt;\&lt;Subject&gt;.in, using the
    ''' same layouts LoadINputDataButton_Click reads. It sets DataHasBeenSaved to True only when the
    ''' file is written.
    ''' </summary>
    Public Sub SaveInputData()
        Dim myException As Exception
        Dim FileNameText As String
        ' Fifteen slots cover the longest layout (type 1). Shorter layouts leave trailing slots as
        ' Nothing, which File.WriteAllLines writes as empty lines.
        Dim input(0 To 14) As String ' :tablica na dane z wejscia
        Try
        Directory.SetCurrentDirectory(InitialChoiceIA.ApplicationRootDirectory)

        If Not System.IO.Directory.Exists("Input_data") Then  ' czy trzeba tworzyc folder
            Directory.CreateDirectory("Input_data")
        End If
        Directory.SetCurrentDirectory("Input_data")

        ' Each subject gets its own subfolder, so the file chooser in the loader starts one level
        ' above the saved files.
        If Not System.IO.Directory.Exists(Subject) Then  ' Folders will be created if they do not already exist
            Directory.CreateDirectory(Subject)
        End If
        Directory.SetCurrentDirectory(Subject)

        ' perform parameter checking

            ToneFrequency = Convert.ToDouble(ToneFrequencyTextBox.Text)
            ' Only the left-ear text is read; the right ear is always set equal to it, which is
            ' why the loader can read one level for both.
            SignalLevelInLeftEar = Convert.ToDouble(SignalLevelInLeftEarTextBox.Text)
            SignalLevelInRightEar = SignalLevelInLeftEar


            sig_dur_TFS_LF_MS = Convert.ToDouble(StimulusDurationTextBox.Text)
            sig_dur_TFS_LF = sig_dur_TFS_LF_MS / 1000

            isi_MS = Convert.ToDouble(ISITextBox.Text)
            isi = isi_MS / 1000

            ' Empty or non-numeric text in any of these boxes throws here, before anything is
            ' written, and control goes to the Catch block.
            StartingPhaseShift = Convert.ToDouble(StartingTimeShiftTextBox.Text)

            input(0) = CStr(MainChoiceComboBox.SelectedIndex)

            input(1) = CStr(SignalTypeIAComboBox.SelectedIndex)
            If SignalTypeIAComboBox.SelectedIndex = 0 Then
                input(2) = Convert.ToString(Subject)
                input(3) = Convert.ToString(ToneFrequency)
                input(4) = Convert.ToString(SignalLevelInLeftEar)
                input(5) = Convert.ToString(SignalLevelInRightEar)
                input(6) = Convert.ToString(isi_MS)
                input(7) = Convert.ToString(sig_dur_TFS_LF_MS)
                input(8) = Convert.ToString(StartingPhaseShift)
                input(9) = MethodComboBox.SelectedIndex.ToString()
                input(10) = DecisionComboBox.SelectedIndex.ToString()
                input(11) = NoOfTurnpointsComboBox.SelectedIndex.ToString()
                input(12) = Convert.ToString(RiseDecayTime)
                input(13) = Convert.ToString(Inner_isi_MS)
            End If
            If SignalTypeIAComboBox.SelectedIndex = 2 Then
                input(2) = Convert.ToString(Subject)
                input(3) = Convert.ToString(SignalLevelInLeftEar)
                input(4) = Convert.ToString(SignalLevelInRightEar)
                input(5) = Convert.ToString(isi_MS)
                input(6) = Convert.ToString(sig_dur_TFS_LF_MS)
                input(7) = Convert.ToString(StartingPhaseShift)
                input(8) = MethodComboBox.SelectedIndex.ToString()
                input(9) = DecisionComboBox.SelectedIndex.ToString()
                input(10) = NoOfTurnpointsComboBox.SelectedIndex.ToString()
                input(11) = Convert.ToString(RiseDecayTime)
                input(12) = Convert.ToString(Inner_isi_MS)
            End If
            If SignalTypeIAComboBox.SelectedIndex = 1 Then
                input(2) = Convert.ToString(Subject)
                input(3) = Convert.ToString(ToneFrequency)
                input(4) = Convert.ToString(BandwidthIA)
                input(5) = Convert.ToString(SignalLevelInLeftEar)
                input(6) = Convert.ToString(SignalLevelInRightEar)
                input(7) = Convert.ToString(isi_MS)
                input(8) = Convert.ToString(sig_dur_TFS_LF_MS)
                input(9) = Convert.ToString(StartingPhaseShift)
                input(10) = MethodComboBox.SelectedIndex.ToString()
                input(11) = DecisionComboBox.SelectedIndex.ToString()
                input(12) = NoOfTurnpointsComboBox.SelectedIndex.ToString()
                input(13) = Convert.ToString(RiseDecayTime)
                input(14) = Convert.ToString(Inner_isi_MS)
            End If
            FileNameText = Subject + ".in"

            ' Saving under an example subject name, in any letter case, is refused. DataHasBeenSaved
            ' stays False, which stops StartButton_Click from going on.
            If FileNameText.ToUpperInvariant = "EXAMPLEILDSIN.IN" Or FileNameText.ToUpperInvariant = "EXAMPLEILDBN.IN" Or FileNameText.ToUpperInvariant = "EXAMPLEILDNB.IN" Or _
               FileNameText.ToUpperInvariant = "EXAMPLEITDSIN.IN" Or FileNameText.ToUpperInvariant = "EXAMPLEITDBN.IN" Or FileNameText.ToUpperInvariant = "EXAMPLEITDNB.IN" Then
                MsgBox("File " + FileNameText + " is protected, ReadOnly file." + vbCrLf + _
                       "Choose any other name for subject to run experiment.")
                InitialChoiceIA.DataHasBeenSaved = False
            Else
                ' An existing file of the same name is overwritten without asking.
                File.WriteAllLines(FileNameText, input)
                InitialChoiceIA.DataHasBeenSaved = True

            End If

        Catch myException
            ' An empty required box gives a generic prompt. Otherwise specific messages are
            ' chosen: a frequency below 35 Hz clears its box, and a zero starting shift is
            ' reported. The exception text is shown only when neither rule applies, e.g. 20 Hz
            ' with a shift of 5 shows only the 35 Hz message.
            If SubjectTextBox.Text = "" Or InitialChoiceIA.SignalTypeIA = "" Or ToneFrequencyTextBox.Text = "" Or _
               CStr(BandwidthIA) = "" Or SignalLevelInRightEarTextBox.Text = "" Or SignalLevelInLeftEarTextBox.Text = "" Or _
               StimulusDurationTextBox.Text = "" Or ISITextBox.Text = "" Or _
               StartingTimeShiftTextBox.Text = "" Then
                MsgBox("Update your input data !", , Msg)
            Else
                If ToneFrequency < 35 Then
                    MsgBox("Tone frequency should not be lower than 35 Hz.", , Msg)
                    ToneFrequencyTextBox.Text = ""
                End If
                If StartingPhaseShift = 0 Then
                    MsgBox("Starting phase shift should be higher than zero!", , Msg)
                End If
                If ToneFrequency >= 35 And StartingPhaseShift <> 0 Then
                    MsgBox("Input data has not been saved." + vbCrLf + myException.Message, , Msg)
                End If
            End If
            ' After any failure the flag is cleared, so StartButton_Click will not start, and the
            ' three buttons are made visible again.
            InitialChoiceIA.DataHasBeenSaved = False
            LoadINputDataButton.Visible = True
            SaveInputDataButton.Visible = True
            StartButton.Visible = True
        End Try
        Directory.SetCurrentDirectory(InitialChoiceIA.ApplicationRootDirectory)
    End Sub

    ''' <summary>
    ''' Prepares the sound setup and noise, checks that the mixer and input data are ready, then
    ''' disables this form and opens the response window that matches Method.
    ''' </summary>
    Private Sub StartButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartButton.Click
        ' The headphone correction depends on the current ToneFrequency, so the frequency must be
        ' set before Start.
        InitialChoiceIA.HeadphonesLevelCorrection = ExtraFunctions.HeadPhoneToneCorrection(ToneFrequency)
        InitialChoiceIA.SignalTypeIA = SignalTypeIAComboBox.Text

        ' The generator counter is reset before a new random array is built for the sampling rate
        ' and the stimulus duration in seconds.
        InitialChoiceIA.CounterForNoiseGenerator = 0
        BIN_NoiseGeneration.GetRandomArray(CInt(InitialChoiceIA.SamplingRate), sig_dur_TFS_LF)
        Me.Refresh()

        Dim MixerReady As Boolean
        ' MixerReady is the gate for starting. OS names not listed in either branch leave it False, so
        ' nothing starts.
        If InitialChoiceIA.OSName = "WINXP" Or InitialChoiceIA.OSName = "WIN2000" Then
            ' For these two systems, readiness depends only on RestoreVolumeSettings being True.
            If (InitialChoiceIA.OSName = "WINXP" Or InitialChoiceIA.OSName = "WIN2000") And InitialChoiceIA.RestoreVolumeSettings = True Then
                MixerReady = True
            Else
                MixerReady = False
            End If
        End If

        If InitialChoiceIA.OSName = "WIN7" Or InitialChoiceIA.OSName = "WIN-VISTA" _
        Or InitialChoiceIA.OSName = "WIN8.1" Or InitialChoiceIA.OSName = "WINDOWS 8" Or InitialChoiceIA.OSName = "WINDOWS 10" Or InitialChoiceIA.OSName = "WINDOWS 11" Then
            ' For the newer systems, readiness is the return value of SetWin7MixerForExperiment.
            ' The limited volume restore below is called whether that succeeded or not.
            If (InitialChoiceIA.OSName = "WIN7" Or InitialChoiceIA.OSName = "WIN-VISTA" Or InitialChoiceIA.OSName = "WIN8.1" Or _
            InitialChoiceIA.OSName = "WINDOWS 8" Or InitialChoiceIA.OSName = "WINDOWS 10" Or InitialChoiceIA.OSName = "WINDOWS 11") And Win7Mixer.SetWin7MixerForExperiment = True Then
                MixerReady = True
            Else : MixerReady = False
            End If

            InitialChoiceIA.RestoreVolumeSettings_LimitedForWin7()
        End If
        ' The rise/decay time is given in milliseconds. Example: 10 ms gives Ramp_bin = 0.01 s,
        ' and Ramps_bin = 0.02 s covers both ends of the stimulus.
        Ramp_bin = RiseDecayTime / 1000
        Ramps_bin = 2 * Ramp_bin
        CheckInputData()

        ' With data not saved, nothing further happens; with the mixer not ready, the form is just
        ' shown again.
        If InitialChoiceIA.DataHasBeenSaved = True Then
            If MixerReady = True Then
                RunNumber = 1
                CheckInputData()

                ' Only the flag for the chosen mode is set to True here; the other mode's flag is
                ' not cleared.
                If MainChoiceComboBox.SelectedIndex = 0 Then InitialChoiceIA.PomiarILD = True
                If MainChoiceComboBox.SelectedIndex = 1 Then InitialChoiceIA.PomiarITD = True

                If InputDataChecked = True Then
                    TrialNumber = 0
                    CorrectResponcesType2 = 0
                    ' Clicking Save in code runs its handler again so the parameters are checked
                    ' and stored before the run starts.
                    SaveInputDataButton.PerformClick()
                    ' This form stays disabled while the response window runs the trials.
                    Me.Enabled = False
                    ' Method selects the window: "2 AFC" opens BIN_ResponseBox and "3 AFC" opens
                    ' ResponseBox_3AFC. Each is shown after a short pause.
                    If Method = "2 AFC" Then
                        Dim BINM As New BIN_ResponseBox
                        ExtraFunctions.pause(10)

                        BINM.Show()
                        Me.Refresh()
                    End If
                    If Method = "3 AFC" Then
                        Dim BINM As New ResponseBox_3AFC
                        ExtraFunctions.pause(10)

                        BINM.Show()
                        Me.Refresh()
                    End If
                Else : Me.Hide()
                End If
            Else : Me.Show()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Briefly shows OverTextBox, then hides it and repaints the form so the change is drawn at
    ''' once.
    ''' </summary>
    Public Sub OverLight()
        OverTextBox.Visible = True
        ExtraFunctions.pause(100)
        OverTextBox.Visible = False
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' In single-run mode this re-enables the file and start buttons and appends "_1" to the
    ''' subject name. Each click appends again, e.g. "A" becomes "A_1", then "A_1_1".
    ''' </summary>
    Private Sub RunNumberTextBox_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If MultiRunExperiment = False Then
            SaveInputDataButton.Enabled = True
            SaveInputDataButton.Visible = True
            StartButton.Enabled = True
            LoadINputDataButton.Enabled = True
            Subject = Subject + "_1"
            SubjectTextBox.Text = Subject
        End If

    End Sub

    Private Sub AboutToolStripMenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' The About box is shown without blocking this form.
        AboutBox1.Show()

    End Sub

End Class
