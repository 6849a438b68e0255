' Lets the operator save the BMLD trial form's parameters to a per-subject text file and load them
' back. Saving first runs BMLDInputDataValidation. That function reads calibration values from
' text files in the application root, copies every form field into the shared BMLD_1 settings, and
' rejects the set by forcing a conversion failure. Only if it returns True are the values written,
' one per line, to Input_data\<Subject>\<Subject>.in. Loading reads such a file, splits it into
' lines, and assigns them by fixed position back to BMLD_1 and the controls. Both paths change the
' process current directory: save returns it to the root, while load leaves it in Input_data.
Imports CoreAudioApi
Imports System.IO
Partial Public Class BMLD_Trial
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents so that Handles clauses elsewhere in the partial class can bind to this
    ''' combo box's events.
    ''' </summary>
    Public WithEvents RightEarNoiseLevelTypeComboBox As System.Windows.Forms.ComboBox
    Public WithEvents SignalTypeComboBox As System.Windows.Forms.ComboBox

#Region "Subrutines and functions"

    ''' <summary>
    ''' The only entry point for saving; validation and writing both happen inside
    ''' BMLDSaveInputData.
    ''' </summary>
    Private Sub SaveInDtataButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SaveInDtataButton.Click

        BMLDSaveInputData()

    End Sub

    Private Function BMLDInputDataValidation() As Boolean

        Dim DalroLixInstance As DalroLix
        Dim stemp, stemp1, stemp2, Message As String
        Try
            ' This default text is shown for any plain conversion failure; the checks below
            ' overwrite it just before throwing so the box names the specific rule.
            Message = "Some input data are missing or they are in wrong format !!!"
            ' The three calibration files below are opened by relative name, so they must sit in
            ' the application root.
            Directory.SetCurrentDirectory(BMLD_1.ApplicationRootDirectory)
            'Reading  the input parameters
            If (File.Exists("calib.txt")) Then
                ' A missing file leaves the previous BMLD_1 value in place. The file text is
                ' assigned straight to the property and converted implicitly, so non-numeric
                ' content throws into the Catch with the generic message.
                stemp = File.ReadAllText("calib.txt")
                BMLD_1.MeasuredVoltage = stemp
            End If

            If (File.Exists("voltage.txt")) Then
                stemp1 = File.ReadAllText("voltage.txt")
                BMLD_1.Voltage = stemp1
            End If

            If (File.Exists("Headphones.txt")) Then
                stemp2 = File.ReadAllText("Headphones.txt")
                BMLD_1.HeadphonesEmits = stemp2
            End If

            DalroLixInstance = New DalroLix
            DalroLixInstance.CalcUZero()


            BMLD_1.Subject = SubjectTextBox.Text
            BMLD_1.LeftEarSignalFrequency = Convert.ToDouble(LeftEarSignalFrequencyTextBox.Text)
            BMLD_1.LeftEarInitialSignalLevel = Convert.ToDouble(LeftEarSignalLevelTextBox.Text)
            BMLD_1.LeftEarSignalPhase = Convert.ToDouble(LeftEarSignalPhaseTextBox.Text)
            BMLD_1.LeftEarNBCentreFrequency = Convert.ToDouble(LeftEarNBCentreFrequencyTextBox.Text)
            BMLD_1.LeftEarNBBandwidth = Convert.ToDouble(LeftEarNBBandwidthTextBox.Text)
            LeftEarNoiseLevelTypeComboBox.SelectedIndex = Convert.ToInt16(LeftEarNoiseLevelTypeComboBox.SelectedIndex)
            BMLD_1.LeftEarNoiseLevel = Convert.ToDouble(LeftEarNoiseLevelTextBox.Text)
            BMLD_1.LeftEarPSDofNoise = Convert.ToDouble(LeftEarPSDTextBox.Text)
            BMLD_1.RightEarSignalFrequency = Convert.ToDouble(RightEarSignalFrequencyTextBox.Text)
            BMLD_1.RightEarInitialSignalLevel = Convert.ToDouble(RightEarSignalLevelTextBox.Text)
            BMLD_1.RightEarSignalPhase = Convert.ToDouble(RightEarSignalPhaseTextBox.Text)
            BMLD_1.RightEarNBCentreFrequency = Convert.ToDouble(RightEarNBCentreFrequencyTextBox.Text)
            BMLD_1.RightEarNBBandwidth = Convert.ToDouble(RightEarNBBandwidthTextBox.Text)
            RightEarNoiseLevelTypeComboBox.SelectedIndex = Convert.ToInt16(RightEarNoiseLevelTypeComboBox.SelectedIndex)
            BMLD_1.RightEarNoiseLevel = Convert.ToDouble(RightEarNoiseLevelTextBox.Text)
            BMLD_1.RightEarPSDofNoise = Convert.ToDouble(RightEarPSDTextBox.Text)
            BMLD_1.BMLDSignalDuration = Convert.ToDouble(SignalDurationTextBox.Text)
            BMLD_1.BMLDisi = Convert.ToDouble(BMLDisiTextBox.Text)
            BMLD_1.BMLDMaskerDuration = Convert.ToDouble(MaskerDurationTextBox.Text)
            BMLD_1.BMLDRamp = Convert.ToDouble(RampTextBox.Text)
            BMLD_1.SignalDelayAheadMasker = Convert.ToDouble(SignalDelayAheadMaskerTextBox.Text)
            ' The three type settings are stored as combo box indexes, not texts, and the save
            ' file stores them the same way.
            BMLD_1.SignalType = SignalTypeComboBox.SelectedIndex
            BMLD_1.MaskerType = MaskerTypeComboBox.SelectedIndex
            BMLD_1.MaskingType = MaskingTypeComboBox.SelectedIndex
            BMLD_1.Method = MethodComboBox.Text
            BMLD_1.Procedure = DecisionComboBox.Text
            ' CInt converts the displayed text, for example "10" becomes 10. The allowed set is
            ' checked further down.
            BMLD_1.TotalNofTurnpoints = CInt(NoOfTurnpointsComboBox.Text)
            BMLD_1.LeftEarCF = Convert.ToDouble(LeftEarCFTextBox.Text)
            BMLD_1.RightEarCF = Convert.ToDouble(RightEarCFTextBox.Text)
            BMLD_1.LeftEarSignalBandwidth = Convert.ToDouble(LeftEarSignalBandwidthTextBox.Text)
            BMLD_1.RightEarSignalBandwidth = Convert.ToDouble(RightEarSignalBandwidthTextBox.Text)
            BMLD_1.StartingNoisebanLevelLE = Convert.ToDouble(StartingNoisebanLevelLETextBox.Text)
            BMLD_1.StartingNoisebanLevelRE = Convert.ToDouble(StartingNoisebanLevelRETextBox.Text)
            BMLD_1.ProbeType = ProbeTypeComboBox.SelectedIndex
            BMLD_1.RightEarSignalNoisebandDelay = Convert.ToDouble(MicroSecondsTextBox.Text)

            ' Zero in any of these fields counts as missing, and the sampling rate must be exactly
            ' 48000. The plain Or evaluates every term, which is harmless because all are simple
            ' comparisons.
            If BMLD_1.HeadphonesEmits = 0 Or BMLD_1.Voltage = 0 Or BMLD_1.SamplingRate <> 48000 Or BMLD_1.MeasuredVoltage = 0 Or
                       BMLD_1.Subject = "" Or BMLD_1.LeftEarSignalFrequency = 0 Or BMLD_1.LeftEarInitialSignalLevel = 0 Or BMLD_1.BMLDSignalDuration <= 0 Or
                       BMLD_1.BMLDisi = 0 Then
                ' Converting an empty string always throws FormatException; this is how each rule
                ' here jumps to the Catch.
                Convert.ToDouble("")
            End If

            ' Exact, case-sensitive text match; the loader maps these same two strings to
            ' MethodComboBox indexes 0 and 1.
            If BMLD_1.Method <> "2 AFC" And BMLD_1.Method <> "3 AFC" Then
                Message = "The only options are: 2 AFC or 3 AFC"
                Convert.ToDouble("")
            End If

            ' Exact match again; the loader maps "2d1u" to index 0 and "3d1u" to index 1 of
            ' DecisionComboBox.
            If BMLD_1.Procedure <> "3d1u" And BMLD_1.Procedure <> "2d1u" Then
                Message = "2d1u or 3d1u only"
                Convert.ToDouble("")
            End If

            'if noiseband
            If LeftEarNBCentreFrequencyTextBox.Text = "" Or LeftEarNBBandwidthTextBox.Text = "" Or
               LeftEarPSDTextBox.Text = "" Or LeftEarNoiseLevelTextBox.Text = "" Then
                Convert.ToDouble("")
            End If


            ' Only 8, 10 or 12 are accepted, the same three values the turnpoint handler produces
            ' from indexes 0, 1 and 2.
            If BMLD_1.TotalNofTurnpoints <> 8 And BMLD_1.TotalNofTurnpoints <> 10 And BMLD_1.TotalNofTurnpoints <> 12 Then
                Message = "8, 10 or 12 turpoints only."
                Convert.ToDouble("")
            End If
            Return True

        Catch ex As Exception
            MsgBox(Message, MsgBoxStyle.OkOnly, BMLD_1.Msg)
            Return False
        End Try

    End Function


    ''' <summary>
    ''' Writes nothing unless validation succeeds. Validation has already refreshed BMLD_1 from the
    ''' form, so the file records the values just checked.
    ''' </summary>
    Private Sub BMLDSaveInputData()

        If BMLDInputDataValidation() = True Then

            ' Holds indexes 0 to 50. Only 0 to 44 are filled, and the loader's parser drops the
            ' remaining empty entries, so the extra slots do not shift any positions.
            Dim symbol(50) As String
            Dim folderpath As String
            Dim fileName As String


            ' Folder creation and the write below use relative paths, so the order matters: root,
            ' then Input_data, then the subject folder.
            Directory.SetCurrentDirectory(BMLD_1.ApplicationRootDirectory)
            folderpath = Directory.GetCurrentDirectory

            If Not (Directory.Exists("Input_data")) Then Directory.CreateDirectory("Input_data")

            ' Working folders
            Directory.SetCurrentDirectory("Input_data")

            If Not (Directory.Exists(BMLD_1.Subject)) Then Directory.CreateDirectory(BMLD_1.Subject)
            Directory.SetCurrentDirectory(BMLD_1.Subject)

            ' Line order is the file format. The loader reads each value by its position, so
            ' inserting or moving a line here requires the same shift in LoadInDataButton_Click.
            symbol(0) = "Input data to BMLD software"

            symbol(1) = Convert.ToString(SignalTypeComboBox.SelectedIndex)
            symbol(2) = Convert.ToString(MaskerTypeComboBox.SelectedIndex)
            symbol(3) = Convert.ToString(BMLD_1.HeadphonesEmits)
            symbol(4) = Convert.ToString(BMLD_1.Voltage)
            symbol(5) = Convert.ToString(BMLD_1.SamplingRate)
            symbol(6) = Convert.ToString(BMLD_1.MeasuredVoltage)
            symbol(7) = Convert.ToString(BMLD_1.Subject)
            ' The "Left Ear", "Right Ear" and "Both ears" label lines only separate groups; the
            ' loader skips their positions.
            symbol(8) = "Left Ear"
            symbol(9) = Convert.ToString(BMLD_1.LeftEarSignalFrequency)
            symbol(10) = Convert.ToString(BMLD_1.LeftEarInitialSignalLevel)
            symbol(11) = Convert.ToString(BMLD_1.LeftEarSignalPhase)
            symbol(12) = Convert.ToString(BMLD_1.LeftEarNBCentreFrequency)
            symbol(13) = Convert.ToString(BMLD_1.LeftEarNBBandwidth)
            symbol(14) = Convert.ToString(LeftEarNoiseLevelTypeComboBox.SelectedIndex)
            symbol(15) = Convert.ToString(BMLD_1.LeftEarNoiseLevel)
            symbol(16) = Convert.ToString(BMLD_1.LeftEarPSDofNoise)
            symbol(17) = "Right Ear"
            symbol(18) = Convert.ToString(BMLD_1.RightEarSignalFrequency)
            symbol(19) = Convert.ToString(BMLD_1.RightEarInitialSignalLevel)
            symbol(20) = Convert.ToString(BMLD_1.RightEarSignalPhase)
            symbol(21) = Convert.ToString(BMLD_1.RightEarNBCentreFrequency)
            symbol(22) = Convert.ToString(BMLD_1.RightEarNBBandwidth)
            symbol(23) = Convert.ToString(RightEarNoiseLevelTypeComboBox.SelectedIndex)
            symbol(24) = Convert.ToString(BMLD_1.RightEarNoiseLevel)
            symbol(25) = Convert.ToString(BMLD_1.RightEarPSDofNoise)
            symbol(26) = "Both ears"
            symbol(27) = Convert.ToString(BMLD_1.BMLDSignalDuration)
            symbol(28) = Convert.ToString(BMLD_1.BMLDisi)
            symbol(29) = Convert.ToString(BMLD_1.BMLDMaskerDuration)
            symbol(30) = Convert.ToString(BMLD_1.BMLDRamp)
            symbol(31) = Convert.ToString(BMLD_1.SignalDelayAheadMasker)
            symbol(32) = BMLD_1.Method
            symbol(33) = BMLD_1.Procedure
            ' The index is stored, not the count, so 10 turnpoints is saved as 1 and rebuilt on
            ' load as 8 + 2 * 1.
            symbol(34) = Convert.ToString(NoOfTurnpointsComboBox.SelectedIndex)
            symbol(35) = Convert.ToString(MaskingTypeComboBox.SelectedIndex)
            symbol(36) = Convert.ToString(ToneOrNoisebandAsSignalComboBox.SelectedIndex)
            symbol(37) = Convert.ToString(BMLD_1.LeftEarCF)
            symbol(38) = Convert.ToString(BMLD_1.RightEarCF)
            symbol(39) = Convert.ToString(BMLD_1.LeftEarSignalBandwidth)
            symbol(40) = Convert.ToString(BMLD_1.RightEarSignalBandwidth)
            symbol(41) = Convert.ToString(BMLD_1.StartingNoisebanLevelLE)
            symbol(42) = Convert.ToString(BMLD_1.StartingNoisebanLevelRE)
            symbol(43) = Convert.ToString(ProbeTypeComboBox.SelectedIndex)
            symbol(44) = Convert.ToString(BMLD_1.RightEarSignalNoisebandDelay)
            fileName = BMLD_1.Subject & ".in"

            ' Comparison ignores case, so a subject typed as "bmldexamplesim" is refused just like
            ' "BMLDExampleSIM". A refused save clears DataHasBeenSaved, and any existing file with
            ' that name is left untouched.
            If fileName.Equals("BMLDExampleSIM.in", StringComparison.OrdinalIgnoreCase) Or fileName.Equals("BMLDExampleFOR.in", StringComparison.OrdinalIgnoreCase) Or fileName.Equals("BMLDExampleBACK.in", StringComparison.OrdinalIgnoreCase) Or fileName.Equals("BMLDExampleSIMNoise.in", StringComparison.OrdinalIgnoreCase) Or fileName.Equals("BMLDExampleFORNoise.in", StringComparison.OrdinalIgnoreCase) Or fileName.Equals("BMLDExampleBACKNoise.in", StringComparison.OrdinalIgnoreCase) Then
                MsgBox("File " & fileName & " is protected, ReadOnly file." & vbCrLf & "Choose any other name for subject to run experiment.")
                BMLD_1.DataHasBeenSaved = False
            Else
                File.WriteAllLines(fileName, symbol)
                BMLD_1.DataHasBeenSaved = True
            End If
            ' Runs after both branches, so later relative paths start from the root again.
            Directory.SetCurrentDirectory(BMLD_1.ApplicationRootDirectory)
        Else
            MsgBox("You have not read carefully in Pocket help!!" & vbCr & "Fill in all fields in the form.", MsgBoxStyle.OkOnly, BMLD_1.Msg)
        End If

    End Sub


    ''' <summary>
    ''' The Start button is enabled before the dialog opens, so it stays enabled even if the user
    ''' cancels or the file fails to load.
    ''' </summary>
    Private Sub LoadInDataButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LoadInDataButton.Click
        Dim i, j As Integer
        Dim stemp As String
        Dim file As OpenFileDialog


        BMLDStartButton.Enabled = True

        Directory.SetCurrentDirectory(BMLD_1.ApplicationRootDirectory)
        ' Only Input_data is ensured; the dialog opens there and the user steps into the subject
        ' folder.
        If Not (Directory.Exists("Input_data")) Then Directory.CreateDirectory("Input_data")

        ' Working folders
        Directory.SetCurrentDirectory("Input_data")
        file = New OpenFileDialog
        Dim symbol(50) As String
        Dim mText, lineS, data As String

        stemp = ""
        file.Filter = "Files|*.in"
        file.InitialDirectory = Directory.GetCurrentDirectory
        file.Title = "Loading input data form .in file"
        If file.ShowDialog = DialogResult.OK Then
            ' The whole file is read at once and then split by hand into the symbol array.
            mText = My.Computer.FileSystem.ReadAllText(file.FileName)

            lineS = ""
            ' Parsing starts at character 1 and slot 1, so file line k (counting from 0) lands in
            ' symbol(k + 1). For example, the Method line at saved position 32 becomes symbol(33).
            ' The first character belongs to the header line, which is never read back.
            j = 1
            For i = 1 To mText.Length - 1

                ' Printable characters build the current line. Any control character ends it, but
                ' only if text has accumulated. With CR LF endings, CR closes the line and LF is
                ' ignored, and blank lines never take a slot. Text after the last line break is
                ' not stored.
                If AscW(mText(i)) >= 32 Then
                    lineS = lineS & mText(i)
                ElseIf lineS <> "" Then
                    symbol(j) = lineS
                    j = j + 1
                    lineS = ""
                End If

            Next i

            ' These strings are converted implicitly to the target property types. A text that is
            ' not numeric throws, and the Catch below reports it.
            Try
            ' Positions 4 to 7 (headphones, voltage, sampling rate, measured voltage) are not
            ' restored; validation reloads those from the calibration files instead.
            SignalTypeComboBox.SelectedIndex = symbol(2)
            MaskerTypeComboBox.SelectedIndex = symbol(3)

            BMLD_1.Subject = symbol(8)
            BMLD_1.LeftEarSignalFrequency = symbol(10)
            BMLD_1.LeftEarInitialSignalLevel = symbol(11)
            BMLD_1.LeftEarSignalPhase = symbol(12)
            BMLD_1.LeftEarNBCentreFrequency = symbol(13)
            BMLD_1.LeftEarNBBandwidth = symbol(14)
            ' Assigning an out-of-range index to a combo box throws, and the Catch reports it
            ' together with the exception text.
            LeftEarNoiseLevelTypeComboBox.SelectedIndex = symbol(15)
            BMLD_1.LeftEarNoiseLevel = symbol(16)
            BMLD_1.LeftEarPSDofNoise = symbol(17)
            BMLD_1.RightEarSignalFrequency = symbol(19)
            BMLD_1.RightEarInitialSignalLevel = symbol(20)
            BMLD_1.RightEarSignalPhase = symbol(21)
            BMLD_1.RightEarNBCentreFrequency = symbol(22)
            BMLD_1.RightEarNBBandwidth = symbol(23)
            RightEarNoiseLevelTypeComboBox.SelectedIndex = symbol(24)
            BMLD_1.RightEarNoiseLevel = symbol(25)
            BMLD_1.RightEarPSDofNoise = symbol(26)

            BMLD_1.BMLDSignalDuration = symbol(28)
            BMLD_1.BMLDisi = symbol(29)
            BMLD_1.BMLDMaskerDuration = symbol(30)
            BMLD_1.BMLDRamp = symbol(31)
            BMLD_1.SignalDelayAheadMasker = symbol(32)

            BMLD_1.Method = symbol(33)
            BMLD_1.Procedure = symbol(34)

            ' Setting this index raises SelectedIndexChanged only if the value actually changes,
            ' so TotalNofTurnpoints is set again explicitly at the end.
            NoOfTurnpointsComboBox.SelectedIndex = symbol(35)
            MaskingTypeComboBox.SelectedIndex = symbol(36)
            ToneOrNoisebandAsSignalComboBox.SelectedIndex = symbol(37)
            BMLD_1.LeftEarCF = symbol(38)
            BMLD_1.RightEarCF = symbol(39)
            BMLD_1.LeftEarSignalBandwidth = symbol(40)
            BMLD_1.RightEarSignalBandwidth = symbol(41)
            BMLD_1.StartingNoisebanLevelLE = symbol(42)
            BMLD_1.StartingNoisebanLevelRE = symbol(43)
            ProbeTypeComboBox.SelectedIndex = symbol(44)
            BMLD_1.RightEarSignalNoisebandDelay = symbol(45)
                ' From here the text boxes are rebuilt from the BMLD_1 values just assigned, so
                ' each number appears in its converted form rather than as the raw file text.
                SubjectTextBox.Text = BMLD_1.Subject
                LeftEarSignalFrequencyTextBox.Text = BMLD_1.LeftEarSignalFrequency.ToString
                LeftEarSignalLevelTextBox.Text = BMLD_1.LeftEarInitialSignalLevel.ToString
                LeftEarSignalPhaseTextBox.Text = BMLD_1.LeftEarSignalPhase.ToString
                LeftEarNBCentreFrequencyTextBox.Text = BMLD_1.LeftEarNBCentreFrequency.ToString
                LeftEarNBBandwidthTextBox.Text = BMLD_1.LeftEarNBBandwidth.ToString
                LeftEarNoiseLevelTextBox.Text = BMLD_1.LeftEarNoiseLevel.ToString
                ' Any PSD read from the file is replaced by level minus 10·log10(bandwidth),
                ' rounded to 0.1. For example, level 70 and bandwidth 100 give 70 − 20 = 50.0, and
                ' bandwidth 250 gives 70 − 23.98 = 46.0.
                BMLD_1.LeftEarPSDofNoise = Math.Round(BMLD_1.LeftEarNoiseLevel - 10 * Math.Log10(BMLD_1.LeftEarNBBandwidth), 1)
                LeftEarPSDTextBox.Text = Convert.ToString(BMLD_1.LeftEarPSDofNoise)
                RightEarSignalFrequencyTextBox.Text = BMLD_1.RightEarSignalFrequency.ToString
                RightEarSignalLevelTextBox.Text = BMLD_1.RightEarInitialSignalLevel.ToString
                RightEarSignalPhaseTextBox.Text = BMLD_1.RightEarSignalPhase.ToString
                RightEarNBCentreFrequencyTextBox.Text = BMLD_1.RightEarNBCentreFrequency.ToString
                RightEarNBBandwidthTextBox.Text = BMLD_1.RightEarNBBandwidth.ToString
                RightEarNoiseLevelTextBox.Text = BMLD_1.RightEarNoiseLevel.ToString
                BMLD_1.RightEarPSDofNoise = Math.Round(BMLD_1.RightEarNoiseLevel - 10 * Math.Log10(BMLD_1.RightEarNBBandwidth), 1)
                RightEarPSDTextBox.Text = Convert.ToString(BMLD_1.RightEarPSDofNoise)
                SignalDurationTextBox.Text = BMLD_1.BMLDSignalDuration.ToString
                BMLDisiTextBox.Text = BMLD_1.BMLDisi.ToString
                MaskerDurationTextBox.Text = BMLD_1.BMLDMaskerDuration.ToString
                RampTextBox.Text = BMLD_1.BMLDRamp.ToString
                SignalDelayAheadMaskerTextBox.Text = BMLD_1.SignalDelayAheadMasker.ToString
                ' These two settings are read back from the combo boxes set above rather than from
                ' the file text.
                BMLD_1.MaskingType = MaskingTypeComboBox.SelectedIndex
                LeftEarCFTextBox.Text = (BMLD_1.LeftEarCF).ToString
                RightEarCFTextBox.Text = (BMLD_1.RightEarCF).ToString
                LeftEarSignalBandwidthTextBox.Text = BMLD_1.LeftEarSignalBandwidth.ToString
                RightEarSignalBandwidthTextBox.Text = BMLD_1.RightEarSignalBandwidth.ToString
                StartingNoisebanLevelLETextBox.Text = BMLD_1.StartingNoisebanLevelLE.ToString
                StartingNoisebanLevelRETextBox.Text = BMLD_1.StartingNoisebanLevelRE.ToString

                BMLD_1.ProbeType = ProbeTypeComboBox.SelectedIndex
                MicroSecondsTextBox.Text = BMLD_1.RightEarSignalNoisebandDelay.ToString
                ' Any Method other than the two accepted strings is rejected by the empty-string
                ' conversion trick. By that point every earlier field has already been applied to
                ' BMLD_1 and the form.
                Select Case BMLD_1.Method
                    Case "2 AFC", "3 AFC"

                    Case Else
                        Convert.ToDouble("")
                End Select

                If BMLD_1.Method = "2 AFC" Then MethodComboBox.SelectedIndex = 0
                If BMLD_1.Method = "3 AFC" Then MethodComboBox.SelectedIndex = 1
                Select Case BMLD_1.Procedure
                    Case "2d1u", "3d1u"

                    Case Else
                        Convert.ToDouble("")
                End Select
                If BMLD_1.Procedure = "2d1u" Then DecisionComboBox.SelectedIndex = 0
                If BMLD_1.Procedure = "3d1u" Then DecisionComboBox.SelectedIndex = 1

                ' Maps index 0, 1 or 2 to 8, 10 or 12, matching the turnpoint combo handler, and
                ' also covers the case where the index did not change.
                BMLD_1.TotalNofTurnpoints = 8 + 2 * NoOfTurnpointsComboBox.SelectedIndex
            Catch ex As Exception
                ' Unlike validation, this message appends the exception text, so the user can see
                ' which conversion or index failed.
                MsgBox("Some input data are missing or they are in wrong format !!!" & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, BMLD_1.Msg)
            End Try

        End If
        ' Repaints the form whether or not a file was chosen or loaded successfully.
        Me.Refresh()

    End Sub

    ''' <summary>
    ''' Keeps BMLD_1.TotalNofTurnpoints in step with the combo box. With no selection (index −1) the
    ''' previous count is kept, and the help text is cleared on every change.
    ''' </summary>
    Private Sub NoOfTurnpointsComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NoOfTurnpointsComboBox.SelectedIndexChanged

        If NoOfTurnpointsComboBox.SelectedIndex = 0 Then BMLD_1.TotalNofTurnpoints = 8
        If NoOfTurnpointsComboBox.SelectedIndex = 1 Then BMLD_1.TotalNofTurnpoints = 10
        If NoOfTurnpointsComboBox.SelectedIndex = 2 Then BMLD_1.TotalNofTurnpoints = 12
        HelpLabel.Text = ""

    End Sub


#End Region


End Class
