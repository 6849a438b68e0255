' Validates the experiment settings held in the form and in the shared MainStartup object, saves
' them as a one-value-per-line .in file under Input_data\<subject>, and loads such a file back
' into MainStartup and the form's controls. Validation reads the calibration text files and
' converts every numeric setting. It reports any bad value by forcing a conversion exception,
' which its Catch turns into a message and a False result. Saving runs only after validation
' succeeds. Loading reads the file back by position, so the record order written by SaveInputData
' and the indices read by the load handler must change together. Relative file and folder names in
' all three routines resolve against the application root, which each one makes the current
' directory first.
Imports System.IO   'file IO

Partial Public Class ModulationTrial
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True only when every check passes; each failed check, and any parse error from a
    ''' text box or calibration file, ends in the Catch, which shows one generic message and returns
    ''' False. As side effects it copies the form's values into MainStartup and converts its stored
    ''' settings to numbers, so SaveInputData relies on MainStartup being filled after a True
    ''' result.
    ''' </summary>
    Public Function InputDataValidation() As Boolean
        'This function validates the data, which are defined in Input data.
        Try
            Dim DalroLixObject As DalroLix
            Dim ExperimentType As String

            Dim VoltageToSensaphone_String As String 'Calibration data
            Dim Voltage_String, HeadphonesEmits As String

            ' The three calibration files below are opened by bare file names, so they are looked
            ' up in the application root set here; a missing file leaves the earlier MainStartup
            ' value in place.
            Directory.SetCurrentDirectory(MainStartup.ApplicationRootDirectory)
            'Reading and Validation the "voltage.txt", "calib.txt", "Headphones.txt" calibration info files
            If File.Exists("calib.txt") Then
                VoltageToSensaphone_String = System.IO.File.ReadAllText("calib.txt")
                MainStartup.MeasuredVoltage = VoltageToSensaphone_String
            End If
            If File.Exists("voltage.txt") Then
                Voltage_String = System.IO.File.ReadAllText("voltage.txt")
                MainStartup.Voltage = Voltage_String
            End If
            If File.Exists("Headphones.txt") Then
                HeadphonesEmits = System.IO.File.ReadAllText("Headphones.txt")
                MainStartup.HeadphonesEmits = HeadphonesEmits
            End If
            DalroLixObject = New DalroLix
            DalroLixObject.CalcUZero()
            ' Normalises the stored settings to numbers; a value that does not parse throws and
            ' lands in the Catch. Durations are typed in milliseconds and kept both ways, for
            ' example 500 in SignalDurationTextBox gives SignalDuration_MS 500 and SignalDuration
            ' 0.5.
            With MainStartup
                .HeadphonesEmits = Convert.ToDouble(MainStartup.HeadphonesEmits)
                .Voltage = Convert.ToDouble(MainStartup.Voltage)
                .MeasuredVoltage = Convert.ToDouble(MainStartup.MeasuredVoltage)
                ' Rounding lets a rate such as 47999.7 become 48000, the only rate the range check
                ' further down accepts.
                MainStartup.SamplingRate = Math.Round(Convert.ToDouble(MainStartup.SamplingRate))
                .SignalDuration = Convert.ToDouble(SignalDurationTextBox.Text) / 1000.0#
                .isi = Convert.ToDouble(ISITextBox.Text) / 1000.0#
                .SignalDuration_MS = Convert.ToDouble(SignalDurationTextBox.Text)
                .isi_MS = Convert.ToDouble(ISITextBox.Text)
                .SignalLevel = Convert.ToDouble(SignalLevelTextBox.Text)
                .AMModulationDepth = Convert.ToDouble(MainStartup.AMModulationDepth)
                .AMModulationRate = Convert.ToDouble(MainStartup.AMModulationRate)
                .AMFMPhaseShift = Convert.ToDouble(MainStartup.AMFMPhaseShift)
                .Deviation = Convert.ToDouble(MainStartup.Deviation)
            End With
            ' This test reads the current combo box selection, which is copied into MainStartup
            ' further down.
            If (ExperimentTypeComboBox.Text.ToUpper <> "NB") And (ExperimentTypeComboBox.Text.ToUpper <> "BN") Then _
                 MainStartup.SignalFrequency = Convert.ToDouble(SignalFrequencyTextBox.Text)
            ' For NB and BN the frequency box is not read at all, so SignalFrequency keeps its
            ' earlier value; NB then overwrites it with 1.0 below.
            MainStartup.SignalLevelRoving = Convert.ToDouble(SignalLevelRovingextBox.Text)
            MainStartup.Method = MethodComboBox.Text
            MainStartup.Procedure = DecisionComboBox.Text

            MainStartup.ExperimentType = ExperimentTypeComboBox.Text
            ExperimentType = MainStartup.ExperimentType
            ' Accepted types are FM and AM in any letter case, BN in any case, NB only in capitals
            ' (the entry "nb".ToUpper is just "NB"), and FM_DL or fm_dl exactly; anything else is
            ' forced into the Catch.
            Select Case ExperimentType
                Case "FM", "fm", "AM", "am", "fM", "Fm", "aM", "Am", "NB", "Fm", "aM", "Am", "BN", "bn", "bN", "Bn", "nb".ToUpper, "FM_DL", "fm_dl"
                    'this is OK
                Case Else
                    Convert.ToDouble("") 'Here a program has to be thrown into error mode
            End Select
            ' Ear is read from MainStartup here, not from EarTextBox, and must be the single
            ' letter R or L in either case.
            Select Case MainStartup.Ear
                Case "R", "r", "L", "l"
                    'this is OK
                Case Else
                    Convert.ToDouble("") 'Here a program has to be thrown into error mode
            End Select
            ' Only the exact spellings FM_DL and fm_dl get the difference computed, for example
            ' InitialDeviation 50 and BaseFrequencyDeviation 20 give DifferenceDeviation 30.
            If (MainStartup.ExperimentType = "FM_DL") Or (MainStartup.ExperimentType = "fm_dl") Then _
                MainStartup.DifferenceDeviation = MainStartup.InitialDeviation - MainStartup.BaseFrequencyDeviation

            ' NB puts fixed values into the FM fields; the 1.0 frequency is what lets an NB setup
            ' pass the nonzero SignalFrequency test below.
            If MainStartup.ExperimentType.ToUpper = "NB" Then
                MainStartup.SignalFrequency = 1.0#
                MainStartup.FMModulationRate = 1.0#
                MainStartup.InitialDeviation = 0.0#
                MainStartup.AMFMPhaseShift = 0
            End If


            ' Shared range checks for every type: calibration values, SignalFrequency, SignalLevel
            ' and isi must be nonzero, SignalDuration strictly positive, the FM and AM rates,
            ' deviation, depth and phase not negative, the text fields not empty, and the rounded
            ' sampling rate exactly 48000.
            If (MainStartup.HeadphonesEmits = 0.0#) Or (MainStartup.Voltage = 0.0#) Or (MainStartup.SamplingRate <> 48000) Or _
                (MainStartup.MeasuredVoltage = 0.0#) Or (MainStartup.ExperimentType = "") Or (MainStartup.Subject = "") Or _
                  (MainStartup.Ear = "") Or (MainStartup.SignalFrequency = 0.0#) Or (MainStartup.SignalLevel = 0.0#) Or (MainStartup.FMModulationRate < 0.0#) _
                  Or (MainStartup.InitialDeviation < 0.0#) Or (MainStartup.SignalDuration <= 0.0#) Or (MainStartup.isi = 0.0#) Or (MainStartup.RiseDecayTime.ToString = "") Or
                (MainStartup.AMModulationRate < 0.0#) Or (MainStartup.AMModulationDepth < 0.0#) Or (MainStartup.AMFMPhaseShift < 0.0#) Then _
                Convert.ToDouble("") 'Here a program has to be thrown into error status by generating a conversion error

            ' The noise band must lie strictly above 0 Hz and reach no higher than one below half
            ' the sampling rate, 23999 at 48000. Example: centre 1000 with bandwidth 500 spans 750
            ' to 1250 and passes; centre 23900 with bandwidth 400 reaches 24100 and fails.
            If MainStartup.ExperimentType.ToUpper = "NB" Then
                If (MainStartup.NBCentreFrequency < 0.0#) Or _
                  (MainStartup.NBCentreFrequency > (MainStartup.SamplingRate / 2.0# - 1.0#)) Then _
                  Convert.ToDouble("") 'Here we make a program to be thrown into an error mode
                If (MainStartup.NBBandwidth < 0.0#) Or (MainStartup.NBBandwidth > (MainStartup.SamplingRate / 2.0# - 1.0#)) Or _
                   (MainStartup.NBCentreFrequency + 0.5 * MainStartup.NBBandwidth > (MainStartup.SamplingRate / 2.0# - 1.0#)) Or _
    (MainStartup.NBCentreFrequency - 0.5 * MainStartup.NBBandwidth <= 0.0#) Then Convert.ToDouble("") 'Here we make a program to be thrown into an error mode
            End If
            ' Method and Procedure are compared case-sensitively with the exact combo-box texts,
            ' including the space in "2 AFC".
            If (MainStartup.Method <> "2 AFC") And (MainStartup.Method <> "3 AFC") Then Convert.ToDouble("")
            If (MainStartup.Procedure <> "3d1u") And (MainStartup.Procedure <> "2d1u") Then Convert.ToDouble("")
            Return True
        Catch ex As Exception
            ' Any exception in the Try, deliberate or from parsing, file reading or the calls
            ' above, ends here with the same message.
            MsgBox("Some input data are missing or they are in wrong format !!!", , MainStartup.Msg)
            Return False
        End Try
    End Function

    Private Sub SaveInDtataButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveInDtataButton.Click
        SaveInputData()
    End Sub

    ''' <summary>
    ''' Writes one value per line in a fixed order; the load handler reads the same positions back,
    ''' so any change of order here needs the matching change of indices there. Nothing is written
    ''' unless InputDataValidation returns True, and that function shows its own error message.
    ''' </summary>
    Private Sub SaveInputData()
        'This subroutin excepts the above procedure "InputDataValidation()
        'It makes the strings from input variables with aim to put it in the input *.in file
        Dim ExperimentType As String
        Dim PartialFN, MainFN As String
        Dim OutputString(0 To 23) As String
        If InputDataValidation() Then
            ' Builds Input_data\<Subject> under the application root, creating each folder if
            ' absent, and makes it current so the file name below is relative to it.
            Directory.SetCurrentDirectory(MainStartup.ApplicationRootDirectory)
            MainFN = Directory.GetCurrentDirectory
            If Directory.Exists("Input_data") = False Then Directory.CreateDirectory("Input_data")
            Directory.SetCurrentDirectory("Input_data")
            If Directory.Exists(MainStartup.Subject) = False Then Directory.CreateDirectory(MainStartup.Subject)
            Directory.SetCurrentDirectory(MainStartup.Subject)

            ' Slot 0 is a header; the loader skips its first character and stores the rest in
            ' DummyLoad(1), so OutputString(n) comes back as DummyLoad(n + 1). The sampling rate
            ' in slot 2 is written but not read back.
            OutputString(0) = MainStartup.InputFileID & " Input data to MODIDFD software"
            OutputString(1) = ExperimentTypeComboBox.Text
            OutputString(2) = Convert.ToString(MainStartup.SamplingRate)
            OutputString(3) = Convert.ToString(MainStartup.Subject)
            OutputString(4) = Convert.ToString(MainStartup.Ear)
            OutputString(5) = Convert.ToString(MainStartup.SignalFrequency)
            OutputString(6) = Convert.ToString(MainStartup.SignalLevel)
            OutputString(7) = Convert.ToString(MainStartup.FMModulationRate)
            OutputString(8) = Convert.ToString(MainStartup.InitialDeviation)

            ' Only the exact text FM_DL puts BaseFrequencyDeviation in slot 9, which moves every
            ' later value one slot further on; the loader tests the same exact text to pick its
            ' indices.
            If ExperimentTypeComboBox.Text = "FM_DL" Then
                OutputString(9) = Convert.ToString(MainStartup.BaseFrequencyDeviation)
                OutputString(10) = Convert.ToString(MainStartup.SignalDuration_MS)
                OutputString(11) = Convert.ToString(MainStartup.isi_MS)
                OutputString(12) = Convert.ToString(MainStartup.AMModulationRate)
                OutputString(13) = Convert.ToString(MainStartup.AMModulationDepth)
                OutputString(14) = Convert.ToString(MainStartup.SignalLevelRoving)
                OutputString(15) = Convert.ToString(MainStartup.AMFMPhaseShift)
                If MainStartup.ExperimentType.ToUpper = "NB" Then
                    OutputString(16) = Convert.ToString(MainStartup.NBCentreFrequency)
                    OutputString(17) = Convert.ToString(MainStartup.NBBandwidth)
                    OutputString(18) = MainStartup.Method
                    OutputString(19) = MainStartup.Procedure
                Else
                    ' Non-NB types write a dash placeholder instead of the band values, so the
                    ' slot count stays the same and the loader, which drops only empty records,
                    ' keeps its positions.
                    OutputString(16) = "-------"
                    OutputString(17) = "-------"
                    OutputString(18) = MainStartup.Method
                    OutputString(19) = MainStartup.Procedure
                End If

                ' The remaining array slots are never set; the loader skips empty records, so
                ' blank lines after the last value do not shift any index.
                OutputString(20) = Convert.ToString(MainStartup.TotalNofTurnpoints)
                OutputString(21) = Convert.ToString(MainStartup.RiseDecayTime)
            Else
                OutputString(9) = Convert.ToString(MainStartup.SignalDuration_MS)
                OutputString(10) = Convert.ToString(MainStartup.isi_MS)
                OutputString(11) = Convert.ToString(MainStartup.AMModulationRate)
                OutputString(12) = Convert.ToString(MainStartup.AMModulationDepth)
                OutputString(13) = Convert.ToString(MainStartup.SignalLevelRoving)
                OutputString(14) = Convert.ToString(MainStartup.AMFMPhaseShift)
                If MainStartup.ExperimentType.ToUpper = "NB" Then
                    OutputString(15) = Convert.ToString(MainStartup.NBCentreFrequency)
                    OutputString(16) = Convert.ToString(MainStartup.NBBandwidth)
                    OutputString(17) = MainStartup.Method
                    OutputString(18) = MainStartup.Procedure
                Else
                    OutputString(15) = "-------"
                    OutputString(16) = "-------"
                    OutputString(17) = MainStartup.Method
                    OutputString(18) = MainStartup.Procedure

                End If

                OutputString(19) = Convert.ToString(MainStartup.TotalNofTurnpoints)
                OutputString(20) = Convert.ToString(MainStartup.RiseDecayTime)
            End If
            ' The file is named after the subject, so saving again for the same subject replaces
            ' the earlier file.
            PartialFN = MainStartup.Subject & ".in"

            ' The four example subject names are refused in any letter case and DataHasBeenSaved
            ' is set False; their folders have already been created by this point.
            If PartialFN.ToUpperInvariant = "NBEXAMPLE.IN" Or PartialFN.ToUpperInvariant = "BNEXAMPLE.IN" Or PartialFN.ToUpperInvariant = "AMEXAMPLE.IN" Or PartialFN.ToUpperInvariant = "FMEXAMPLE.IN" Then
                MsgBox("File " & PartialFN & " is protected, ReadOnly file." & vbCrLf _
                & "Choose any other name for subject to run experiment.", MsgBoxStyle.SystemModal, "On Top")
                MainStartup.DataHasBeenSaved = False
            Else
                File.WriteAllLines(PartialFN, OutputString)
                MainStartup.DataHasBeenSaved = True
            End If

            ' Returns to the root so later relative paths, such as the calibration files, resolve
            ' as before.
            Directory.SetCurrentDirectory(MainStartup.ApplicationRootDirectory)
        Else
        End If
    End Sub

    ''' <summary>
    ''' Reads a chosen .in file, splits it into records by position, copies them into MainStartup
    ''' and the form, and only then checks Method, Procedure, ExperimentType and Ear; a failure at
    ''' any point shows a message and clears most input boxes.
    ''' </summary>
    Private Sub LoadInDataButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LoadInDataButton.Click
        Dim OpenF_D As New OpenFileDialog
        Dim FileContents, Contents As String, DummyLoad(0 To 25) As String 'In this array we collecting input variables
        Dim index1, index2 As Integer
        Directory.SetCurrentDirectory(MainStartup.ApplicationRootDirectory)
        OpenF_D.Filter = "Files|*.in" 'we want select only files with this extenison 
        ' The dialog opens in the folder SaveInputData writes to, but any .in file can be picked.
        OpenF_D.InitialDirectory = MainStartup.ApplicationRootDirectory & "\" & "Input_data"
        OpenF_D.Title = "Loading input data form .in file"
        Try
        If OpenF_D.ShowDialog() = DialogResult.OK Then
            FileContents = My.Computer.FileSystem.ReadAllText(OpenF_D.FileName)
            Contents = ""
            ' Counting starts at index 1, so the file's first character is never read. Characters
            ' from code 32 up are appended, any control character such as CR, LF or tab closes the
            ' record, and empty records are dropped, so a CRLF pair makes one break. Example:
            ' "#H", CRLF, "FM", CRLF gives DummyLoad(1) "H" and DummyLoad(2) "FM". A last value
            ' with no control character after it is never stored, and more than 25 records
            ' overflow the array into the Catch.
            index2 = 1
            For index1 = 1 To (FileContents.Length - 1)
                'if the chareacther value happens to be no special one - chr(32) is space and over, then add this chareacter to the 
                'content of contents, which is then ment to be a single record in the above created DummyLoad(0 to 25) array
                If AscW(FileContents(index1)) >= 32 Then
                    Contents = Contents & FileContents(index1)
                Else
                    'if the value of contents is not empty array "" add this content to the DummyLoad(0 to 25) array
                    If Contents <> "" Then
                        DummyLoad(index2) = Contents
                        index2 = index2 + 1
                        Contents = ""
                    Else
                    End If
                End If
            Next
            ' Each index is one above its save slot; DummyLoad(3), the sampling rate, is not used.
            MainStartup.ExperimentType = DummyLoad(2)
            MainStartup.Subject = DummyLoad(4)
            MainStartup.Ear = DummyLoad(5)
            MainStartup.SignalFrequency = DummyLoad(6)
            MainStartup.SignalLevel = DummyLoad(7)
            MainStartup.FMModulationRate = DummyLoad(8)
            MainStartup.InitialDeviation = DummyLoad(9)
            ' The exact text FM_DL selects the layout with BaseFrequencyDeviation at
            ' DummyLoad(10); other types read every later field one index earlier.
            If MainStartup.ExperimentType = "FM_DL" Then
                MainStartup.BaseFrequencyDeviation = DummyLoad(10)
                MainStartup.SignalDuration_MS = DummyLoad(11)
                ' Seconds are recomputed from the stored milliseconds, for example 300 gives 0.3,
                ' matching what InputDataValidation computes.
                MainStartup.SignalDuration = MainStartup.SignalDuration_MS / 1000.0#
                MainStartup.isi_MS = DummyLoad(12)
                MainStartup.isi = MainStartup.isi_MS / 1000.0#
                MainStartup.AMModulationRate = DummyLoad(13)
                MainStartup.AMModulationDepth = DummyLoad(14)
                MainStartup.SignalLevelRoving = DummyLoad(15)
                MainStartup.AMFMPhaseShift = DummyLoad(16)
                If MainStartup.ExperimentType.ToUpper = "NB" Then
                    MainStartup.NBCentreFrequency = DummyLoad(17)
                    MainStartup.NBBandwidth = DummyLoad(18)
                    MainStartup.Method = DummyLoad(19)
                    MainStartup.Procedure = DummyLoad(20)
                Else
                    MainStartup.Method = DummyLoad(19)
                    MainStartup.Procedure = DummyLoad(20)
                End If

                MainStartup.TotalNofTurnpoints = DummyLoad(21)
                MainStartup.RiseDecayTime = DummyLoad(22)

            Else
                MainStartup.SignalDuration_MS = DummyLoad(10)
                MainStartup.SignalDuration = MainStartup.SignalDuration_MS / 1000.0#
                MainStartup.isi_MS = DummyLoad(11)
                MainStartup.isi = MainStartup.isi_MS / 1000.0#
                MainStartup.AMModulationRate = DummyLoad(12)
                MainStartup.AMModulationDepth = DummyLoad(13)
                MainStartup.SignalLevelRoving = DummyLoad(14)
                MainStartup.AMFMPhaseShift = DummyLoad(15)
                If MainStartup.ExperimentType.ToUpper = "NB" Then
                    MainStartup.NBCentreFrequency = DummyLoad(16)
                    MainStartup.NBBandwidth = DummyLoad(17)
                    MainStartup.Method = DummyLoad(18)
                    MainStartup.Procedure = DummyLoad(19)
                Else
                    MainStartup.Method = DummyLoad(18)
                    MainStartup.Procedure = DummyLoad(19)
                End If

                MainStartup.TotalNofTurnpoints = DummyLoad(20)
                MainStartup.RiseDecayTime = DummyLoad(21)

            End If
        Else
            ' A cancelled dialog leaves MainStartup and the form unchanged.
            Directory.SetCurrentDirectory(MainStartup.ApplicationRootDirectory)
            Exit Sub
        End If

            ' Controls are filled before the checks below, so a file that fails them still reaches
            ' the Catch with MainStartup holding the loaded values.
            ExperimentTypeComboBox.Text = MainStartup.ExperimentType
            SubjectTextBox.Text = MainStartup.Subject
            EarTextBox.Text = MainStartup.Ear
            SignalFrequencyTextBox.Text = Convert.ToDouble(MainStartup.SignalFrequency)
            SignalLevelTextBox.Text = Convert.ToDouble(MainStartup.SignalLevel)
            ModulationRateTextBox.Text = Convert.ToDouble(MainStartup.FMModulationRate)
            InitialDeviationTextBox.Text = Convert.ToDouble(MainStartup.InitialDeviation)
            ' The base-deviation group is shown only for FM_DL and is not hidden here for other
            ' types.
            If MainStartup.ExperimentType = "FM_DL" Then
                BF_FM_GroupBox.Visible = True
                BF_FM_GroupBox.Enabled = True
                BaseFrequencyDeviationTextBox.Text = Convert.ToDouble(MainStartup.BaseFrequencyDeviation)
            End If
            SignalDurationTextBox.Text = Convert.ToDouble(MainStartup.SignalDuration_MS)
            ISITextBox.Text = Convert.ToDouble(MainStartup.isi_MS)
            AMModulationRateTextBox.Text = Convert.ToDouble(MainStartup.AMModulationRate)
            AMDepthTextBox.Text = Convert.ToDouble(MainStartup.AMModulationDepth)
            AMFMPhaseShiftTextBox.Text = Convert.ToDouble(MainStartup.AMFMPhaseShift)
            SignalLevelRovingextBox.Text = MainStartup.SignalLevelRoving
            If MainStartup.ExperimentType.ToUpper = "NB" Then
                NBCentreFrequencyTextBox.Text = Convert.ToDouble(MainStartup.NBCentreFrequency)
                NBBandwidthTextBox.Text = Convert.ToDouble(MainStartup.NBBandwidth)
                MethodComboBox.Text = MainStartup.Method
                DecisionComboBox.Text = MainStartup.Procedure
            Else
                MethodComboBox.Text = MainStartup.Method
                DecisionComboBox.Text = MainStartup.Procedure
            End If

            NoOfTPointsComboBox.Text = MainStartup.TotalNofTurnpoints
            RiseDecayTimesTextBox.Text = MainStartup.RiseDecayTime.ToString

            Directory.SetCurrentDirectory(MainStartup.ApplicationRootDirectory)
            'the giving method and procedure must be validated
            Select Case MainStartup.Method
                Case "2 AFC", "3 AFC"
                Case Else
                    Convert.ToDouble("")
            End Select

            Select Case MainStartup.Procedure
                Case "2d1u", "3d1u"
                Case Else
                    Convert.ToDouble("")
            End Select

            ' The set of accepted type spellings is the same as in InputDataValidation.
            Select Case MainStartup.ExperimentType
                Case "FM", "fm", "AM", "am", "fM", "Fm", "aM", "Am", "BN", "bn", "Bn", "bN", "nb".ToUpper, "FM_DL", "fm_dl"
                    'this is OK
                Case Else
                    Convert.ToDouble("") 'Here a program has to be thrown into error mode
            End Select

            ' Non-NB types get the NB group hidden and the frequency and modulation boxes enabled;
            ' for NB these controls are left as they were.
            If MainStartup.ExperimentType <> "nb".ToUpper Then
                NBGroupBox.Visible = False
                SignalFrequencyTextBox.Enabled = True
                ModulationRateTextBox.Enabled = True
                InitialDeviationTextBox.Enabled = True
                AMFMPhaseShiftTextBox.Enabled = True
            End If

            ' R and L pass here in either case.
            Select Case MainStartup.Ear
                Case "r".ToUpper, "l".ToUpper, "r", "l"
                Case Else : Convert.ToDouble("") ' this produce error
            End Select
        Catch
            ' Clears the value boxes only; ExperimentTypeComboBox, the base-deviation, turnpoint
            ' and rise/decay boxes, and MainStartup keep what was loaded.
            MsgBox("Your input file is wrong", , MainStartup.Msg)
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
            NBCentreFrequencyTextBox.Text = ""
            NBBandwidthTextBox.Text = ""
            MethodComboBox.Text = ""
            DecisionComboBox.Text = ""
        End Try
    End Sub

    ''' <summary>
    ''' Re-enables the subject box and repaints the form at once.
    ''' </summary>
    Public Sub Restoration()
        SubjectTextBox.Enabled = True
        Me.Refresh()
    End Sub

End Class
