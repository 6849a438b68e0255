' Reads and writes the plain-text parameter files for a three-alternative threshold measurement
' form. Loading splits the chosen file into its non-empty lines and reads them by position. Any
' value outside its accepted range is replaced by a default, and each value goes both into a form
' control and into a shared variable, with durations also kept in seconds. Saving writes the same
' values in the same order to AbsTh\Input_data\<subject>\<subject>.in, storing combo boxes as item
' indexes that loading maps back through Items. CreateInputFile writes a read-only example file,
' and saving refuses to overwrite that name.
Imports System.Windows.Forms
Imports System.IO 'for inout /output operations
Imports Psychoacoustics.PSYCHOACOUSTICS_Main
Partial Public Class Threshold_Measurement_3AFC
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set from the combo box text when a file is loaded; no other code here assigns it.
    ''' </summary>
    Public ThDecisionRole As String
    Public ThFeedback As String

    Private Sub LoadInputThButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoadInputThButton.Click
        ' Slots 1 to 11 receive the file's non-empty lines in order, so slot N holds saved line
        ' N-1.
        Dim InData(35) As String

        Directory.SetCurrentDirectory(ApplicationRootDirectory) 'exe file directory  

        Dim FileContent As String, TempData As String, I0 As Integer, I As Integer
        Dim LoadFileDialog As New OpenFileDialog
        LoadFileDialog.Filter = "Files|*.in"
        LoadFileDialog.InitialDirectory = ApplicationRootDirectory & "\AbsTh\Input_data"
        LoadFileDialog.Title = "Loading input data form .in file"
        If LoadFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then

            FileContent = My.Computer.FileSystem.ReadAllText(LoadFileDialog.FileName)
            TempData = "" : I0 = 1
            ' Starting at index 1 skips the first character, which in files written here is the
            ' leading space of the header line. Control characters end a value. CR then LF stores
            ' once, because LF finds TempData already empty, and blank lines are dropped, so line
            ' positions never shift.
            For I = 1 To FileContent.Length - 1
                If AscW(FileContent(I)) >= &H20 Then
                    TempData = TempData & FileContent(I)
                ElseIf TempData <> Nothing Then
                    InData(I0) = TempData : I0 = I0 + 1 : TempData = ""
                End If
            Next
            ' InData(2) is the subject name; unlike the numeric fields it is used as read, without
            ' a range check.
            Subject = InData(2) : ThSubjectTextBox.Text = Subject
            ' Out-of-range values fall back to defaults; for example 25 Hz becomes 1000 Hz.
            If CDbl(InData(3)) < 30 Or CDbl(InData(3)) > 20000 Then InData(3) = 1000
            ToneFrequency = Convert.ToDouble(InData(3)) : FrequencyTextBox.Text = ToneFrequency.ToString

            ' The upper limit follows MaxLevelForSine, keeping 10 dB of headroom below it.
            If CDbl(InData(4)) < -100 Or CDbl(InData(4)) > MaxLevelForSine - 10 Then InData(4) = 40
            InitialLevel = Convert.ToDouble(InData(4)) : InitialLevelTextBox.Text = InitialLevel.ToString

            If InData(5).ToUpper <> "L" And InData(5).ToUpper <> "R" Then InData(5) = "L" '"L" - left ear, "R" - right
            Ear = InData(5) : ThEarTextBox.Text = Ear.ToString

            If CDbl(InData(6)) < 0 Or CDbl(InData(6)) > 3 Then InData(6) = 0
            ' The stored number is an item index, not text. The item text must hold a 4-character
            ' method, one separator and a 4-character decision rule for the two Substring calls
            ' that follow.
            MethodDecisonRoleComboBox.Text = MethodDecisonRoleComboBox.Items(InData(6)) 'method & decision role
            ThMethod = MethodDecisonRoleComboBox.Text.Substring(0, 4) : ThDecisionRole = MethodDecisonRoleComboBox.Text.Substring(5, 4)

            If CDbl(InData(7)) <= 1 Or CDbl(InData(7)) > 3000 Then InData(7) = 500
            ' Kept in milliseconds for display and in seconds for playback; 500 ms gives 0.5 s.
            AbsThSignalDuration_MS = Convert.ToDouble(InData(7)) : AbsThSignalDuration = AbsThSignalDuration_MS / 1000
            AbsThSignalDurationTextBox.Text = AbsThSignalDuration_MS.ToString

            ' An interval of 2500 ms is over the 2000 limit, so 300 is used, giving AbsThISI of
            ' 0.3 s.
            If CDbl(InData(8)) <= 1 Or CDbl(InData(8)) > 2000 Then InData(8) = 300
            AbsThISI_MS = Convert.ToDouble(InData(8)) : AbsThISI = AbsThISI_MS / 1000
            AbsThISITextBox.Text = AbsThISI_MS.ToString

            ' Accepted indexes 0 to 2; the turnpoint count itself is parsed from the chosen item's
            ' text.
            If Convert.ToInt16(InData(9)) < 0 Or Convert.ToInt16(InData(9)) > 2 Then InData(9) = 0
            ThTotalNumberOfTurnpointsComboBox.Text = ThTotalNumberOfTurnpointsComboBox.Items(InData(9))
            ThTotalNofTurnpoints = Convert.ToInt16(ThTotalNumberOfTurnpointsComboBox.Text)

            If (Convert.ToInt16(InData(10)) <> 0 And Convert.ToInt16(InData(10))) <> 1 Then InData(10) = 0
            ' Like the method field, this is read as an index into the feedback list.
            FeedbackComboBox.Text = FeedbackComboBox.Items(InData(10)) : ThFeedback = FeedbackComboBox.Text

            If Convert.ToDouble(InData(11)) < 1 Or Convert.ToDouble(InData(11)) > 50 Then InData(11) = 20
            THRamp_MS = Convert.ToDouble(InData(11)) : ThRampTextBox.Text = THRamp_MS.ToString
            'convert to seconds
            THRamp = THRamp_MS / 1000
        End If

    End Sub
    Private Sub SaveInThDataButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveInThDataButton.Click
        SaveInputDataThresholdMeasurement()
    End Sub

    Sub SaveInputDataThresholdMeasurement()
        'Save input data to .in file for AbsThreshold processing 

        Dim OutDataFileName As String
        ' Nothing is written, and no folder is made, unless validation passes.
        If AbsThInputDataValidation() = True Then
            Dim OutData(15) As String

            Directory.SetCurrentDirectory(ApplicationRootDirectory)
            ' Each folder level is created if missing before entering it, so the first save for a
            ' new subject builds the whole path.
            If Not Directory.Exists("AbsTh") Then Directory.CreateDirectory("AbsTh")
            Directory.SetCurrentDirectory("AbsTh")
            If Not Directory.Exists("Input_data") Then Directory.CreateDirectory("Input_data")
            Directory.SetCurrentDirectory("Input_data")
            If Not Directory.Exists(Subject) Then Directory.CreateDirectory(Subject)
            Directory.SetCurrentDirectory(Subject)

            OutData(0) = " Input data for absolute threshold measurement"
            OutData(1) = Subject
            OutData(2) = ToneFrequency.ToString
            OutData(3) = InitialLevel.ToString
            OutData(4) = Ear.ToString
            ' Combo boxes are saved as SelectedIndex, matching the index lookup the loader does
            ' through Items.
            OutData(5) = MethodDecisonRoleComboBox.SelectedIndex
            OutData(6) = AbsThSignalDuration_MS.ToString
            OutData(7) = AbsThISI_MS.ToString
            OutData(8) = ThTotalNumberOfTurnpointsComboBox.SelectedIndex
            OutData(9) = FeedbackComboBox.SelectedIndex
            OutData(10) = THRamp_MS.ToString

            OutDataFileName = Subject & ".in"

            ' CreateInputFile marks this file ReadOnly, so overwriting it is refused here, in any
            ' letter case, rather than attempted.
            If String.Equals(OutDataFileName, "THExample.in", StringComparison.OrdinalIgnoreCase) Then
                ' Start and Stop buttons are reset so a run cannot begin without saved data.
                MsgBox("File " & OutDataFileName & " is protected, ReadOnly file." & vbCrLf & _
                    "Choose any other name for subject to run experiment.")
                DataHasBeenSaved = False : StopButton.Visible = False : StartButton.Visible = True
            Else
                File.WriteAllLines(OutDataFileName, OutData)
                DataHasBeenSaved = True
            End If
            ' The working directory is restored so later relative paths start from the root again.
            Directory.SetCurrentDirectory(ApplicationRootDirectory)
        Else
            MsgBox("Some of fields have not been filled in", , Msg)
        End If
    End Sub

    ''' <summary>
    ''' The values follow the same line order as a saved file, so the loader reads this example like
    ''' any other.
    ''' </summary>
    Sub CreateInputFile()
        'create .in file with its folders
        Dim OutData(15) As String

        Directory.SetCurrentDirectory(ApplicationRootDirectory)
        If Not Directory.Exists("AbsTh") Then Directory.CreateDirectory("AbsTh")
        Directory.SetCurrentDirectory("AbsTh")
        If Not Directory.Exists("Input_data") Then Directory.CreateDirectory("Input_data")
        Directory.SetCurrentDirectory("Input_data")
        If Not Directory.Exists("THExample") Then Directory.CreateDirectory("THExample")
        Directory.SetCurrentDirectory("THExample")

        OutData(0) = " Input data for absolute threshold measurement"
        OutData(1) = "THExample"
        OutData(2) = "1000"
        OutData(3) = "40"
        OutData(4) = "L"
        OutData(5) = "0"
        OutData(6) = "500"
        OutData(7) = "300"
        OutData(8) = "2"
        OutData(9) = "1"
        OutData(10) = "20"

        'if file already exists, protection should be off to overwrite the file if necessary
        If File.Exists("THExample.in") Then File.SetAttributes("THExample.in", FileAttributes.Normal)

        ' File.WriteAllLines fails on a read-only file, which is why the attribute was cleared
        ' just before.
        File.WriteAllLines("THExample.in", OutData)
        'Protect is so it will not be possible to remove it easier
        File.SetAttributes("THExample.in", FileAttributes.ReadOnly)
        Directory.SetCurrentDirectory(ApplicationRootDirectory)
    End Sub

    Private Sub ThRampTextBox_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ThRampTextBox.MouseLeave

        Try
            Dim SoundRamp As Double
            ' Text passes through DalroLix.CheckForComas before conversion; a conversion failure
            ' jumps to the Catch, which empties the box.
            SoundRamp = Convert.ToDouble(DalroLix.CheckForComas(ThRampTextBox.Text))
            ' The same 1 to 50 ms range as the loader; 25 ms is accepted and gives THRamp of 0.025
            ' s.
            If SoundRamp < 1 Or SoundRamp > 50 Then 'recommended Sound ramp - first two cyckes
                ' On rejection the earlier THRamp values stay in place, since only the text box is
                ' changed.
                ThRampTextBox.Text = "  "
                MsgBox("Number (>=1 and =< 50 ms expected!!", , "Hearing test")
            Else
                'convert to seconds
                THRamp_MS = SoundRamp : THRamp = THRamp_MS / 1000
                ThRampTextBox.Text = DalroLix.CheckForComas(ThRampTextBox.Text)
            End If
        Catch
            ThRampTextBox.Text = ""
        End Try
    End Sub

End Class
