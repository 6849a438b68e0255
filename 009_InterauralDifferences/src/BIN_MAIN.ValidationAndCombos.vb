' Validates and records the settings for an interaural level (ILD) or time (ITD) difference
' experiment on the BIN_MAIN form, and writes four example input files. Combo-box handlers
' translate list indices into shared fields such as Method, Procedure,
' TotalNumberOfCorrectAnswers, TotalNumberOfTurnpoints and the flags on InitialChoiceIA, and they
' show or hide the matching controls. CheckInputData reads those fields plus several text boxes,
' gathers every failing field into one message, and calls SaveInputData only when nothing failed.
' The text boxes for bandwidth, rise/decay time and inter-tone interval can only be edited while
' the mouse is over them, and their values are checked and stored when the mouse leaves. Hover
' handlers fill HelpLabel, and the matching MouseLeave handlers clear it.
Imports Microsoft.DirectX.DirectSound

Partial Public Class BIN_MAIN
    Inherits System.Windows.Forms.Form

    Public Sub CheckInputData()     'to checks wheather the input data are correct
        ' Reset first, so an earlier successful check cannot leave the flag True after a failed
        ' one.
        InputDataChecked = False
        ' Index of the last recorded error label; -1 means no error has been recorded yet.
        Dim i As Integer = -1
        ' Eleven slots (0 to 10) cover the worst case: ten field checks plus one
        ' starting-difference check, since only one of the ILD or ITD branches can run for a given
        ' selection.
        Dim ErrorBINPosition(10) As String
        Dim Msg As String
        Try
            Try
                If InitialChoiceIA.SignalTypeIA = "" Then Convert.ToDouble("")
            Catch ex As Exception
                i = i + 1 : ErrorBINPosition(i) = "Signal type (IA)"
            End Try
            Try
                If Subject = "" Then Convert.ToDouble("")
            Catch ex As Exception
                i = i + 1 : ErrorBINPosition(i) = "Subject"
            End Try
            Try
                ' Accepts 0 to 23980 inclusive, e.g. 500 passes and 23990 is reported.
                If Convert.ToDouble(ToneFrequency) > 24000 - 20 Or Convert.ToDouble(ToneFrequency) < 0 Then Convert.ToDouble("")
            Catch ex As Exception
                i = i + 1 : ErrorBINPosition(i) = "Tone Frequency"
            End Try
            Try
                ' The right-ear level is copied from the left-ear level before either is tested,
                ' so the two checks test the same value and are reported together.
                SignalLevelInRightEar = SignalLevelInLeftEar
                If Convert.ToDouble(SignalLevelInLeftEar) < -20 Or Convert.ToDouble(SignalLevelInLeftEar) > InitialChoiceIA.MaxLevelForSine Then Convert.ToDouble("")
            Catch ex As Exception
                i = i + 1 : ErrorBINPosition(i) = "Signal Level in Left Ear"
            End Try
            Try
                If Convert.ToDouble(SignalLevelInRightEar) < -20 Or Convert.ToDouble(SignalLevelInRightEar) > InitialChoiceIA.MaxLevelForSine Then Convert.ToDouble("")
            Catch ex As Exception
                i = i + 1 : ErrorBINPosition(i) = "Signal Level in Right Ear"
            End Try
            Try
                ' Duration is read straight from the text box and must lie between 10 and 5000
                ' inclusive.
                If Convert.ToDouble(StimulusDurationTextBox.Text) < 10 Or Convert.ToDouble(StimulusDurationTextBox.Text) > 5000 Then Convert.ToDouble("")
            Catch ex As Exception
                i = i + 1 : ErrorBINPosition(i) = "Stimulus Duration"
            End Try
            Try
                If Method = "" Then Convert.ToDouble("")
            Catch ex As Exception
                i = i + 1 : ErrorBINPosition(i) = "Method"
            End Try
            Try
                If Procedure = "" Then Convert.ToDouble("")
            Catch ex As Exception
                i = i + 1 : ErrorBINPosition(i) = "Decision"
            End Try
            Try
                ' Only emptiness is tested here; the count actually used is
                ' TotalNumberOfTurnpoints, which is set by the combo handler.
                If NoOfTurnpointsComboBox.Text = "" Then Convert.ToDouble("")
            Catch ex As Exception
                i = i + 1 : ErrorBINPosition(i) = "Number of turnpoints"
            End Try
            Try
                ' The inter-stimulus interval must lie between 100 and 2000 inclusive.
                If Convert.ToDouble(ISITextBox.Text) < 100 Or Convert.ToDouble(ISITextBox.Text) > 2000 Then Convert.ToDouble("")
            Catch ex As Exception
                i = i + 1 : ErrorBINPosition(i) = "Inter-Stimulus Interval"
            End Try
            ' The check above tested the value stored earlier by the signal-type handler; here it
            ' is overwritten with the combo text as typed, without upper-casing.
            InitialChoiceIA.SignalTypeIA = SignalTypeIAComboBox.Text
            Dim StartingDelta As Double
            If MainChoiceComboBox.SelectedIndex = 0 Then        'for ILD
                ' StartingPhaseShift is converted outside any inner Try, so a failure here goes
                ' straight to the outer Catch with whatever errors were already collected.
                StartingDelta = Convert.ToDouble(StartingPhaseShift)
                Try
                    ' The starting ILD is split evenly between the ears. With both ears at 60 and
                    ' a difference of 3, the levels become 61.5 and 58.5. The first must not
                    ' exceed MaxLevelForSine − 2, and the second must not fall below
                    ' MinLevelForSine + 2.
                    If StartingDelta / 2 + SignalLevelInRightEar > InitialChoiceIA.MaxLevelForSine - 2 Or StartingDelta / 2 + SignalLevelInLeftEar > InitialChoiceIA.MaxLevelForSine - 2 Or _
                       SignalLevelInRightEar - StartingDelta / 2 < InitialChoiceIA.MinLevelForSine + 2 Or SignalLevelInLeftEar - StartingDelta / 2 < InitialChoiceIA.MinLevelForSine + 2 Then Convert.ToDouble("")
                Catch ex As Exception
                    i = i + 1 : ErrorBINPosition(i) = "Starting level difference"
                End Try
            End If
            If MainChoiceComboBox.SelectedIndex = 1 Then        'for ITD
                StartingDelta = Convert.ToDouble(StartingPhaseShift)
                Try
                    ' For the first signal type, the ITD must lie between 0 and 500/ToneFrequency.
                    ' For a 500 Hz tone the limit is 1, which is half the period expressed in
                    ' milliseconds, so the default of 0.2 passes.
                    If SignalTypeIAComboBox.SelectedIndex = 0 Then
                        If StartingDelta < 0 Or StartingDelta > 500 / ToneFrequency Then
                            Convert.ToDouble("")
                            StartingTimeShiftTextBox.Text = ""
                        End If
                    End If
                    ' Other signal types have only an upper limit of 10; negative values are not
                    ' rejected here.
                    If SignalTypeIAComboBox.SelectedIndex <> 0 Then
                        If StartingDelta > 10 Then
                            Convert.ToDouble("")
                            StartingTimeShiftTextBox.Text = ""
                        End If
                    End If
                Catch ex As Exception
                    ' Clearing the text box forces the user to enter the starting difference
                    ' again.
                    i = i + 1 : StartingTimeShiftTextBox.Text = "" : ErrorBINPosition(i) = "Starting time difference"
                End Try
            End If
            ' Throwing here routes every failing run through the single reporting path in the
            ' Catch below.
            If i > -1 Then Convert.ToDouble("")
            InputDataChecked = True
            ' Input is saved only after every check has passed and the flag has been set.
            SaveInputData()
            Exit Sub
        Catch ex As Exception
            InputDataChecked = False
            Msg = ""
            ' When the exception came from outside the per-field checks and nothing had been
            ' recorded, i is still -1 and no message is shown.
            If i > -1 Then
                If i = 0 Then Msg = "Input data in the  <" + ErrorBINPosition(0) + ">  field is incorrect."
                If i > 0 Then
                    ' With several errors, each label gets its own line. For example, failures in
                    ' Subject and Method give i = 1 and a two-line list under the heading.
                    For err As Integer = 0 To i
                        Msg = Msg + ErrorBINPosition(err) + Chr(13) + Chr(10)
                    Next
                    Msg = "Input data in the following fields are incorrect:" + Chr(13) + Chr(10) + Msg
                End If
                MsgBox(Msg)         'incorrect input data are pointing
            End If
            ' The form is kept visible so the user can correct the fields.
            Me.Show()
        End Try
    End Sub
    ''' <summary>
    ''' Sets the practice flag, shows the ILD title in English or Polish depending on the language
    ''' setting, re-enables the exit, load and save buttons, and sets the unit to dB.
    ''' </summary>
    Public Sub BINPracticeMode()
        InitialChoiceIA.BINPracticingButtonPressed = True
        If InitialChoiceIA.language <> "PLK" Then
            Label3.Text = "Interaural Intensity Difference ILD"
        Else
            Label3.Text = "Międzyuszna różnica natężenia ILD"
        End If
        ' Refresh repaints the label immediately instead of waiting for the next paint cycle.
        Label3.Refresh()
        Button1.Enabled = True
        LoadINputDataButton.Enabled = True
        SaveInputDataButton.Enabled = True
        UnitLabel.Text = "dB"
        ' Parsing the text and writing the number back keeps StartingPhaseShift and the text box
        ' in step. The conversion is not caught, so non-numeric text throws to the caller.
        StartingPhaseShift = Convert.ToDouble(StartingTimeShiftTextBox.Text)
        StartingTimeShiftTextBox.Text = StartingPhaseShift.ToString
    End Sub
    ''' <summary>
    ''' Mirrors BINPracticeMode for the non-practice case: it clears the flag, shows the ITD title
    ''' and uses ms as the unit.
    ''' </summary>
    Public Sub BINNonPracticeMode()
        InitialChoiceIA.BINPracticingButtonPressed = False
        If InitialChoiceIA.language <> "PLK" Then
            Label3.Text = "Interaural Time Difference ITD"
        Else
            Label3.Text = "Międzyuszna różnica czasu ITD"
        End If
        Label3.Refresh()
        Button1.Enabled = True
        LoadINputDataButton.Enabled = True
        SaveInputDataButton.Enabled = True
        UnitLabel.Text = "ms"
        StartingPhaseShift = Convert.ToDouble(StartingTimeShiftTextBox.Text)
        StartingTimeShiftTextBox.Text = StartingPhaseShift.ToString
    End Sub
    Private Sub BIN_MAIN_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        ' The loop keeps running while the right button is held. Each MsgBox is modal, so the
        ' button state is checked again only after each box is closed.
        Do While (System.Windows.Forms.Control.MouseButtons.ToString() = "Right")
            InitialChoiceIA.Do_My_Read_Data() : MsgBox(InitialChoiceIA.My_Read_Data)
        Loop
    End Sub
    Private Sub BandwidthIATextBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BandwidthIATextBox.TextChanged
        ' Only records that the text was edited; the value itself is checked and stored on
        ' MouseLeave.
        InitialChoiceIA.BandwidthIATextChanged = True
    End Sub
    Private Sub BandwidthIATextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles BandwidthIATextBox.MouseLeave
        ' ToneFrequency is converted outside the Try, so a bad frequency value throws out of this
        ' handler.
        Dim Fc As Double = Convert.ToDouble(ToneFrequency)
        Dim B As Double
        Try
            B = Convert.ToDouble(BandwidthIATextBox.Text)
            ' The band Fc ± B/2 must stay at least 20 Hz above zero and 20 Hz below half the
            ' sampling rate.
            If Fc - 0.5 * B < 20 Or 0.5 * B + Fc > InitialChoiceIA.SamplingRate / 2 - 20 Then
                BandwidthIA = 0
                ' The nearer edge sets the maximum. Below a quarter of the sampling rate that is
                ' the lower edge, so Fc = 500 gives a maximum of 2 × (500 − 20) = 960, and B =
                ' 1000 is rejected because 500 − 500 = 0 < 20.
                If Fc < InitialChoiceIA.SamplingRate / 2 / 2 Then
                    Dim MaxBandwidth As Double = 2 * (Fc - 20)
                    MsgBox("Number (>0 and <" & Math.Round(MaxBandwidth, 0) & ") expected!!", MsgBoxStyle.OkOnly + MsgBoxStyle.DefaultButton1, Msg)
                Else
                    Dim MaxBandwidth As Double = (InitialChoiceIA.SamplingRate / 2 - 20 - Fc) * 2
                    MsgBox("Number (>0 and <" & Math.Round(MaxBandwidth, 0) & ") expected!!", MsgBoxStyle.OkOnly + MsgBoxStyle.DefaultButton1, Msg)
                End If
                ' A rejected or unparseable entry leaves BandwidthIA at 0 and clears the box.
                BandwidthIATextBox.Text = ""
            Else
                BandwidthIA = B
            End If
        Catch ex As Exception
            BandwidthIA = 0
            BandwidthIATextBox.Text = ""
        End Try
        ' Editing is allowed only while hovering (see MouseHover below), so each edit is validated
        ' once, when the mouse leaves.
        BandwidthIATextBox.ReadOnly = True
    End Sub
    Private Sub BandwidthIATextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles BandwidthIATextBox.MouseHover
        BandwidthIATextBox.ReadOnly = False
        HelpLabel.Text = "Enter the bandwidth of the noise band in Hz." & Chr(13) & Chr(10) _
                       & "This should not be greater than 2 times" & Chr(13) & Chr(10) _
                       & "the centre frequency."
    End Sub
    ''' <summary>
    ''' Index 0 enables the frequency field only, 1 enables frequency and bandwidth, and 2 hides
    ''' both. SignalTypeIA gets the upper-cased item text. The handler below also runs on
    ''' SelectedIndexChanged and sets overlapping properties, including different label texts for
    ''' index 1, so the final look depends on which handler runs last.
    ''' </summary>
    Private Sub SignalTypeIAComboBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SignalTypeIAComboBox.TextChanged, SignalTypeIAComboBox.SelectedIndexChanged ' Mono raises no TextChanged for a DropDownList's selection
        If SignalTypeIAComboBox.SelectedIndex = 0 Then
            InitialChoiceIA.SignalTypeIA = SignalTypeIAComboBox.Text.ToUpper
            FundamentalFrequencyLabel.Enabled = True
            BandwidthIALabel.Enabled = False
            HzLabel1.Enabled = True
            HzLabel2.Enabled = False
            ToneFrequencyTextBox.Visible = True
            ToneFrequencyTextBox.Enabled = True
            BandwidthIATextBox.Enabled = False
            If InitialChoiceIA.language <> "PLK" Then
                FundamentalFrequencyLabel.Text = "Frequency:"
            Else
                FundamentalFrequencyLabel.Text = "Częstotliwość:"
            End If
        End If
        If SignalTypeIAComboBox.SelectedIndex = 2 Then
            InitialChoiceIA.SignalTypeIA = SignalTypeIAComboBox.Text.ToUpper
            FundamentalFrequencyLabel.Enabled = False
            BandwidthIALabel.Enabled = False
            ToneFrequencyTextBox.Visible = False
            HzLabel1.Enabled = False
            HzLabel2.Enabled = False
            ToneFrequencyTextBox.Enabled = False
            BandwidthIATextBox.Enabled = False
            BandwidthIATextBox.Visible = False
        End If
        If SignalTypeIAComboBox.SelectedIndex = 1 Then
            InitialChoiceIA.SignalTypeIA = SignalTypeIAComboBox.Text.ToUpper
            FundamentalFrequencyLabel.Enabled = True
            BandwidthIALabel.Enabled = True
            If InitialChoiceIA.language <> "PLK" Then
                BandwidthIALabel.Text = "Bandwidth:"
            Else
                BandwidthIALabel.Text = "Szerokość pasma:"
            End If
            ToneFrequencyTextBox.Visible = True
            BandwidthIATextBox.Visible = True
            HzLabel1.Enabled = True
            HzLabel2.Enabled = True
            ToneFrequencyTextBox.Enabled = True
            BandwidthIATextBox.Enabled = True
            If InitialChoiceIA.language <> "PLK" Then
                FundamentalFrequencyLabel.Text = "Center frequency:"
            Else
                FundamentalFrequencyLabel.Text = "Częstotliowść środkowa:"
            End If
        End If
    End Sub
    ''' <summary>
    ''' Index 0 selects ILD and index 1 selects ITD. The two InitialChoiceIA flags are always set as
    ''' an opposite pair, and the starting difference and its unit get matching defaults.
    ''' </summary>
    Private Sub MainChoiceComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MainChoiceComboBox.SelectedIndexChanged
        If MainChoiceComboBox.SelectedIndex = 0 Then
            InitialChoiceIA.PomiarILD = True : InitialChoiceIA.PomiarITD = False
            Label3.Text = "Interaural Intensity Difference"
            StartingDifferenceLabel.Text = "Starting ILD:"
            UnitLabel.Text = "dB"
            ' Only the text is reset for ILD. StartingPhaseShift, which CheckInputData reads,
            ' keeps its previous value until the text is parsed again, for example by
            ' BINPracticeMode.
            StartingTimeShiftTextBox.Text = "3"
            SignalLevelLabel.Text = "Mean signal level:"
        End If
        If MainChoiceComboBox.SelectedIndex = 1 Then
            InitialChoiceIA.PomiarILD = False : InitialChoiceIA.PomiarITD = True
            Label3.Text = "Interaural Time Difference"
            StartingDifferenceLabel.Text = "Starting ITD:"
            SignalLevelLabel.Text = "Signal level:"
            ' For ITD the default is written to the text box and parsed into StartingPhaseShift
            ' straight away.
            StartingTimeShiftTextBox.Text = "0.2"
            StartingPhaseShift = Convert.ToDouble(StartingTimeShiftTextBox.Text)
            UnitLabel.Text = "ms"
        End If
    End Sub
    ''' <summary>
    ''' Shows or hides the frequency, bandwidth and broadband controls for each signal type. Index 2
    ''' shows BroadbandLabel, which the handler above does not touch.
    ''' </summary>
    Private Sub SignalTypeIAComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SignalTypeIAComboBox.SelectedIndexChanged
        If SignalTypeIAComboBox.SelectedIndex = 0 Then
            FundamentalFrequencyLabel.Text = "Frequency:"
            FundamentalFrequencyLabel.Visible = True
            ToneFrequencyTextBox.Visible = True
            ToneFrequencyTextBox.Enabled = True
            BroadbandLabel.Visible = False
            BandwidthIALabel.Visible = False
            BandwidthIATextBox.Visible = False
            BandwidthIATextBox.Enabled = False
            HzLabel1.Visible = True
            HzLabel1.Enabled = True
            HzLabel2.Visible = False
            HzLabel2.Enabled = False
        End If
        If SignalTypeIAComboBox.SelectedIndex = 2 Then
            FundamentalFrequencyLabel.Visible = False
            ToneFrequencyTextBox.Visible = False
            ToneFrequencyTextBox.Enabled = False
            BroadbandLabel.Visible = True
            BroadbandLabel.Enabled = True
            BandwidthIALabel.Visible = False
            BandwidthIATextBox.Visible = False
            BandwidthIATextBox.Enabled = False
            HzLabel1.Visible = False
            HzLabel1.Enabled = False
            HzLabel2.Visible = False
            HzLabel2.Enabled = False
        End If
        If SignalTypeIAComboBox.SelectedIndex = 1 Then
            FundamentalFrequencyLabel.Visible = True
            FundamentalFrequencyLabel.Enabled = True
            FundamentalFrequencyLabel.Text = "Centre frequency:"
            ToneFrequencyTextBox.Visible = True
            ToneFrequencyTextBox.Enabled = True
            BandwidthIALabel.Visible = True
            BandwidthIALabel.Enabled = True
            BandwidthIATextBox.Visible = True
            BandwidthIATextBox.Enabled = True
            BroadbandLabel.Visible = False
            BroadbandLabel.Enabled = False
            HzLabel2.Visible = True
            HzLabel2.Enabled = True
            HzLabel1.Visible = True
            HzLabel1.Enabled = True
        End If
    End Sub
    Private Sub GroupBox2_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupBox2.Enter
    End Sub
    Private Sub MethodComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MethodComboBox.SelectedIndexChanged
        ' Any other index, such as -1 for no selection, leaves Method unchanged, so an empty
        ' Method is reported by CheckInputData.
        If MethodComboBox.SelectedIndex = 0 Then Method = "2 AFC"
        If MethodComboBox.SelectedIndex = 1 Then Method = "3 AFC"
    End Sub
    Private Sub DecisionComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DecisionComboBox.SelectedIndexChanged
        ' TotalNumberOfCorrectAnswers matches the 'down' count in the rule name: 2 for 2d1u and 3
        ' for 3d1u.
        If DecisionComboBox.SelectedIndex = 0 Then Procedure = "2d1u" : TotalNumberOfCorrectAnswers = 2
        If DecisionComboBox.SelectedIndex = 1 Then Procedure = "3d1u" : TotalNumberOfCorrectAnswers = 3
    End Sub
    Private Sub NoOfTurnpointsComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NoOfTurnpointsComboBox.SelectedIndexChanged
        If NoOfTurnpointsComboBox.SelectedIndex = 0 Then TotalNumberOfTurnpoints = 8
        If NoOfTurnpointsComboBox.SelectedIndex = 1 Then TotalNumberOfTurnpoints = 10
        If NoOfTurnpointsComboBox.SelectedIndex = 2 Then TotalNumberOfTurnpoints = 12
        ' ReDim gives Turnpoints upper bound N, i.e. N + 1 elements (0 to N), and discards any
        ' earlier contents because Preserve is not used.
        ReDim Turnpoints(TotalNumberOfTurnpoints)
    End Sub
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        Application.Exit()
    End Sub
    Private Sub Label3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label3.Click
    End Sub
    Private Sub MainChoiceComboBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles MainChoiceComboBox.MouseHover
        ' The hover handlers below put a short explanation in HelpLabel, and each MouseLeave
        ' handler clears it.
        HelpLabel.Text = "Two types of experiment may be carried out:" & Chr(13) & Chr(10) _
                       & "ILD - Interaural Level Difference or" & Chr(13) & Chr(10) _
                       & "ITD - Interaural Time Difference." & Chr(13) & Chr(10) _
                       & "Choose one of them."
    End Sub
    Private Sub MainChoiceComboBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MainChoiceComboBox.MouseLeave
        HelpLabel.Text = ""
    End Sub
    Private Sub SignalTypeIAComboBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles SignalTypeIAComboBox.MouseHover
        HelpLabel.Text = "Select the signal type: SINE for a sinewave " & Chr(13) & Chr(10) _
                       & "or NB for a noise band"
    End Sub
    Private Sub SignalTypeIAComboBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SignalTypeIAComboBox.MouseLeave
        HelpLabel.Text = ""
    End Sub
    ''' <summary>
    ''' Writes four example files, each as Input_data\&lt;Subject&gt;\&lt;Subject&gt;.in under the
    ''' application root: ILD with a sine, ILD with a noise band, ITD with a sine and ITD with a
    ''' noise band. It changes the process's current directory along the way and returns to the root
    ''' at the end.
    ''' </summary>
    Public Sub InputFileCreation()
        Dim Subject As String
        Dim FileName As String
        Dim DataArr() As String
        ' The relative paths below resolve against the current directory, so the root must be set
        ' first.
        System.IO.Directory.SetCurrentDirectory(InitialChoiceIA.ApplicationRootDirectory)
        If Not System.IO.Directory.Exists("Input_data") Then
            System.IO.Directory.CreateDirectory("Input_data")
        End If
        System.IO.Directory.SetCurrentDirectory("Input_data")
        Subject = "ExampleILDsin" : FileName = "ExampleILDsin.in"
        If Not System.IO.Directory.Exists(Subject) Then
            System.IO.Directory.CreateDirectory(Subject)
        End If
        System.IO.Directory.SetCurrentDirectory(Subject)
        ' Sixteen entries are written; in the first file, entries left unset are written as empty
        ' lines.
        ReDim DataArr(0 To 15)
        DataArr(0) = "0" : DataArr(1) = "0" : DataArr(2) = Subject : DataArr(3) = "500"
        DataArr(4) = "60" : DataArr(5) = "60" : DataArr(6) = "400" : DataArr(7) = "300"
        DataArr(8) = "8" : DataArr(9) = "0" : DataArr(10) = "0" : DataArr(11) = "1"
        DataArr(12) = "20" : DataArr(13) = "100"
        ' WriteAllLines cannot overwrite a read-only file, so the attribute is cleared first on
        ' rerun.
        If System.IO.File.Exists(FileName) Then System.IO.File.SetAttributes(FileName, System.IO.FileAttributes.Normal)
        System.IO.File.WriteAllLines(FileName, DataArr)
        ' Marking the file read-only stops it from being overwritten by accident. Any rerun of
        ' this method must clear the attribute as above.
        System.IO.File.SetAttributes(FileName, System.IO.FileAttributes.ReadOnly)
        System.IO.Directory.SetCurrentDirectory(InitialChoiceIA.ApplicationRootDirectory)
        System.IO.Directory.SetCurrentDirectory(InitialChoiceIA.ApplicationRootDirectory)
        If Not System.IO.Directory.Exists("Input_data") Then
            System.IO.Directory.CreateDirectory("Input_data")
        End If
        System.IO.Directory.SetCurrentDirectory("Input_data")
        Subject = "ExampleILDNB" : FileName = "ExampleILDNB.in"
        If Not System.IO.Directory.Exists(Subject) Then
            System.IO.Directory.CreateDirectory(Subject)
        End If
        System.IO.Directory.SetCurrentDirectory(Subject)
        ' The noise-band layout equals the sine layout with "100" inserted at index 4, which
        ' shifts the later entries down by one. The first two entries are the 0/1 pair that
        ' distinguishes the four variants.
        DataArr(0) = "0" : DataArr(1) = "1" : DataArr(2) = Subject : DataArr(3) = "500"
        DataArr(4) = "100" : DataArr(5) = "60" : DataArr(6) = "60" : DataArr(7) = "400"
        DataArr(8) = "300" : DataArr(9) = "8" : DataArr(10) = "0" : DataArr(11) = "0"
        DataArr(12) = "1" : DataArr(13) = "20" : DataArr(14) = "100"
        If System.IO.File.Exists(FileName) Then System.IO.File.SetAttributes(FileName, System.IO.FileAttributes.Normal)
        System.IO.File.WriteAllLines(FileName, DataArr)
        System.IO.File.SetAttributes(FileName, System.IO.FileAttributes.ReadOnly)

        System.IO.Directory.SetCurrentDirectory(InitialChoiceIA.ApplicationRootDirectory)
        System.IO.Directory.SetCurrentDirectory(InitialChoiceIA.ApplicationRootDirectory)
        If Not System.IO.Directory.Exists("Input_data") Then
            System.IO.Directory.CreateDirectory("Input_data")
        End If
        System.IO.Directory.SetCurrentDirectory("Input_data")
        Subject = "ExampleITDsin" : FileName = "ExampleITDsin.in"
        If Not System.IO.Directory.Exists(Subject) Then
            System.IO.Directory.CreateDirectory(Subject)
        End If
        System.IO.Directory.SetCurrentDirectory(Subject)
        ' Same layout as the ILD sine file, except that the first entry is 1 and index 8 holds 0.2
        ' instead of 8.
        DataArr(0) = "1" : DataArr(1) = "0" : DataArr(2) = Subject : DataArr(3) = "500"
        DataArr(4) = "60" : DataArr(5) = "60" : DataArr(6) = "400" : DataArr(7) = "300"
        DataArr(8) = "0.2" : DataArr(9) = "0" : DataArr(10) = "0" : DataArr(11) = "1"
        DataArr(12) = "20" : DataArr(13) = "100"
        If System.IO.File.Exists(FileName) Then System.IO.File.SetAttributes(FileName, System.IO.FileAttributes.Normal)
        System.IO.File.WriteAllLines(FileName, DataArr)
        System.IO.File.SetAttributes(FileName, System.IO.FileAttributes.ReadOnly)
        System.IO.Directory.SetCurrentDirectory(InitialChoiceIA.ApplicationRootDirectory)
        System.IO.Directory.SetCurrentDirectory(InitialChoiceIA.ApplicationRootDirectory)
        If Not System.IO.Directory.Exists("Input_data") Then
            System.IO.Directory.CreateDirectory("Input_data")
        End If
        System.IO.Directory.SetCurrentDirectory("Input_data")
        Subject = "ExampleITDNB" : FileName = "ExampleITDNB.in"
        If Not System.IO.Directory.Exists(Subject) Then
            System.IO.Directory.CreateDirectory(Subject)
        End If
        System.IO.Directory.SetCurrentDirectory(Subject)
        DataArr(0) = "1" : DataArr(1) = "1" : DataArr(2) = Subject : DataArr(3) = "500"
        DataArr(4) = "100" : DataArr(5) = "60" : DataArr(6) = "60" : DataArr(7) = "400"
        DataArr(8) = "300" : DataArr(9) = "0.2" : DataArr(10) = "0" : DataArr(11) = "0"
        DataArr(12) = "1" : DataArr(13) = "20" : DataArr(14) = "100"
        If System.IO.File.Exists(FileName) Then System.IO.File.SetAttributes(FileName, System.IO.FileAttributes.Normal)
        System.IO.File.WriteAllLines(FileName, DataArr)
        System.IO.File.SetAttributes(FileName, System.IO.FileAttributes.ReadOnly)
        System.IO.Directory.SetCurrentDirectory(InitialChoiceIA.ApplicationRootDirectory)
    End Sub
    Private Sub NoOfTurnpointsComboBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles NoOfTurnpointsComboBox.MouseHover
        HelpLabel.Text = "Choose the number of turnpoints needed for" & Chr(13) & Chr(10) _
                       & "termination of a run. For 8, 10 or 12 turnpoints" & Chr(13) & Chr(10) _
                       & "the final threshold is based on the mean level " & Chr(13) & Chr(10) _
                       & "at the last 6, 8 or 8 turnpoints respectively."
        ' The only hover handler that also resets HelpLabel's text colour.
        HelpLabel.ForeColor = System.Drawing.SystemColors.ControlText
    End Sub
    Private Sub NoOfTurnpointsComboBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles NoOfTurnpointsComboBox.MouseLeave
        HelpLabel.Text = ""
    End Sub
    Private Sub MethodComboBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles MethodComboBox.MouseHover
        HelpLabel.Text = "Choose the measurement method from:" & Chr(13) & Chr(10) _
                       & "(1) Two-alternative forced-choice (2AFC)" & Chr(13) & Chr(10) _
                       & "(2) Three-alternative forced-choice (3AFC)"
    End Sub
    Private Sub MethodComboBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MethodComboBox.MouseLeave
        HelpLabel.Text = ""
    End Sub
    Private Sub DecisionComboBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles DecisionComboBox.MouseHover
        HelpLabel.Text = "Choose the decision rule from" & Chr(13) & Chr(10) _
                       & "(1) Two-down one-up (2d1u)" & Chr(13) & Chr(10) _
                       & "(2) Three-down one-up (3d1u)"
    End Sub
    Private Sub DecisionComboBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DecisionComboBox.MouseLeave
        HelpLabel.Text = ""
    End Sub
    Private Sub LoadINputDataButton_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles LoadINputDataButton.MouseHover
        HelpLabel.Text = "Press this button to load one " & Chr(13) & Chr(10) _
                       & "of several examples of input data."
    End Sub
    Private Sub LoadINputDataButton_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LoadINputDataButton.MouseLeave
        HelpLabel.Text = ""
    End Sub
    Private Sub SaveInputDataButton_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveInputDataButton.MouseHover
        HelpLabel.Text = "Press this button to save input data." & Chr(13) & Chr(10) _
                       & "Note that all fields must be correctly filled in." & Chr(13) & Chr(10) _
                       & "Name of the file will be automatically " & Chr(13) & Chr(10) _
                       & "created based on the subject name."
    End Sub
    Private Sub SaveInputDataButton_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveInputDataButton.MouseLeave
        HelpLabel.Text = ""
    End Sub
    Private Sub StartButton_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles StartButton.MouseHover
        HelpLabel.Text = "Press this button to start main experiment." & Chr(13) & Chr(10) _
                       & "There will be a brief pause while the stimuli" & Chr(13) & Chr(10) _
                       & "are created."
    End Sub
    Private Sub StartButton_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles StartButton.MouseLeave
        HelpLabel.Text = ""
    End Sub
    Private Sub RiseDecayTimeTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles RiseDecayTimeTextBox.MouseHover
        HelpLabel.Text = "Enter the rise/decay time in ms. This should not" & Chr(13) & Chr(10) _
                       & "be greater than one-half of the stimulus duration."
        RiseDecayTimeTextBox.ReadOnly = False
    End Sub
    Private Sub RiseDecayTimeTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles RiseDecayTimeTextBox.MouseLeave
        Dim RD As Double
        Try
            ' The text passes through DalroLix.CheckForComas before parsing, and the same
            ' transformed text is written back when accepted.
            RD = Convert.ToDouble(DalroLix.CheckForComas(RiseDecayTimeTextBox.Text))
            ' Values from 0 to 50 inclusive are accepted; a rejected value leaves RiseDecayTime
            ' unchanged.
            If RD < 0 Or RD > 50 Then
                RiseDecayTimeTextBox.Text = ""
                MsgBox("Number (>=0 and <50) expexted!!", MsgBoxStyle.OkOnly + MsgBoxStyle.DefaultButton1)
            Else
                RiseDecayTime = RD
                RiseDecayTimeTextBox.Text = DalroLix.CheckForComas(RiseDecayTimeTextBox.Text)
            End If
        Catch ex As Exception
            ' Unparseable text is cleared without a message.
            RiseDecayTimeTextBox.Text = ""
        End Try
        RiseDecayTimeTextBox.ReadOnly = True
        HelpLabel.Text = ""
    End Sub
    Private Sub InterToneTextBox_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles InterToneTextBox.MouseMove
        ' Editing is enabled on MouseMove and disabled again on MouseLeave.
        InterToneTextBox.ReadOnly = False
        HelpLabel.Text = "This defines a duration of an interval between" & Chr(13) & Chr(10) _
                       & "each of two adjecent tone pulses." & Chr(13) & Chr(10) _
                       & "This interval should not be shorter than 10 ms" & Chr(13) & Chr(10) _
                       & "and longer than 500 ms."
    End Sub
    Private Sub InterToneTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles InterToneTextBox.MouseLeave
        Dim II As Double
        Try
            II = Convert.ToDouble(InterToneTextBox.Text)
            If II < 10 Or II > 500 Then
                ' An out-of-range entry is replaced by the last accepted interval.
                InterToneTextBox.Text = Inner_isi_MS.ToString
                MsgBox("Number (>=10 and =<500) expexted!!", MsgBoxStyle.OkOnly + MsgBoxStyle.DefaultButton1, Msg)
            Else
                ' Stored in ms and in seconds, e.g. 50 ms gives Inner_isi = 0.05.
                Inner_isi_MS = II : Inner_isi = Inner_isi_MS / 1000.0
            End If
        Catch ex As Exception
            InterToneTextBox.Text = Inner_isi_MS.ToString
        End Try
        ' Runs on every path, so a rejected or non-numeric entry leaves Inner_isi_MS and Inner_isi
        ' at their previous values.
        Inner_isi_MS = Convert.ToDouble(InterToneTextBox.Text)
        Inner_isi = Inner_isi_MS / 1000.0
        InterToneTextBox.ReadOnly = True
        HelpLabel.Text = ""
    End Sub
    Private Sub InterToneTextBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles InterToneTextBox.TextChanged
    End Sub
End Class
