' Checks the frequency-discrimination form's input, saves it as a per-subject .in text file, and
' loads such a file back into the form. Validation reads calibration text files, copies the form
' fields into the shared MainStartup fields, and reports any bad value by throwing, so that one
' Catch shows a message and returns False. SaveInputData runs the validation first and writes only
' when it returns True. The loader splits a chosen file into lines, fills MainStartup from them,
' then fills the controls. Each routine sets the process-wide current directory to
' MainStartup.ApplicationRootDirectory so relative paths resolve there.
Imports System.Drawing.Drawing2D
Imports System.ComponentModel
Imports System.IO

Imports CoreAudioApi

Imports System.Runtime.InteropServices

Partial Public Class FrequencyDiscriminationTrial
    Inherits System.Windows.Forms.Form

#Region "Data Saving and Loading"


    Public Function FreqencyDisciminationInputDataValidation() As Boolean
        ' Redraws the form before the checks, which may show message boxes.
        Refresh()
        Try
            ' The calibration file names below are relative, so they are read from the application
            ' root.
            Directory.SetCurrentDirectory(MainStartup.ApplicationRootDirectory) 'Set the current directory

            Dim CalibFilePath As String
            Dim Voltage2FilePath As String
            Dim CalibFileString As String
            Dim Voltage2FileString As String
            Dim HeadphonesFilePath As String
            Dim HeadphonesEmitsFileString As String
            CalibFilePath = "calib.txt"
            Voltage2FilePath = "voltage.txt"
            HeadphonesFilePath = "Headphones.txt"
            'After caliberation read the voltage1 and the voltage2
            If File.Exists(CalibFilePath) = True Then
                CalibFileString = File.ReadAllText(CalibFilePath)
                ' If a calibration file is missing, the MainStartup value is left as it was. A
                ' zero or empty value then fails the combined check further down.
                MainStartup.MeasuredVoltage = CalibFileString
            End If
            If File.Exists(Voltage2FilePath) = True Then
                Voltage2FileString = File.ReadAllText(Voltage2FilePath)
                MainStartup.Voltage = Voltage2FileString
            End If

            If File.Exists(HeadphonesFilePath) = True Then
                HeadphonesEmitsFileString = File.ReadAllText(HeadphonesFilePath)
                MainStartup.HeadphonesEmits = HeadphonesEmitsFileString
            End If

            Dim object1 As New DalroLix
            ' This runs before the numeric conversions and before any form field is read.
            object1.CalcUZero()

            MainStartup.HeadphonesEmits = Convert.ToDouble(MainStartup.HeadphonesEmits)
            MainStartup.Voltage = Convert.ToDouble(MainStartup.Voltage)
            MainStartup.MeasuredVoltage = Convert.ToDouble(MainStartup.MeasuredVoltage)
            MainStartup.SamplingRate = Convert.ToDouble(MainStartup.SamplingRate)

            ' The form takes milliseconds and the stored value is in seconds; for example, 250 in
            ' the text box becomes 0.25.
            MainStartup.SignalDuration = Convert.ToDouble(SignalDurationTextBox.Text) / 1000.0
            MainStartup.isi = Convert.ToDouble(ISITextBox.Text) / 1000.0
            MainStartup.SignalLevel = Convert.ToDouble(SignalLevelTextBox.Text)

            MainStartup.SignalLevelRoving = Convert.ToDouble(SignalLevelRovingTextBox.Text)

            MainStartup.InitialFrequencyDifference = Convert.ToDouble(InitialFrequencyDifferenceTextBox.Text)
            MainStartup.Method = MethodComboBox.Text
            MainStartup.Procedure = DecisionComboBox.Text
            MainStartup.ExperimentType = ExperimentTypeComboBox.Text

            ' Only the experiment types SS and NB are accepted, in any letter case.
            Select Case MainStartup.ExperimentType.ToUpper
                Case "SS", "NB"
                Case Else
                    Dim err3D As String = Convert.ToDouble("")
            End Select

            MainStartup.Subject = SubjectTextBox.Text
            ' An empty subject name is rejected. The name is later used as a folder and file name
            ' when saving.
            Select Case MainStartup.Subject
                Case ""
                    Dim err4D As String = Convert.ToDouble("")
            End Select

            ' Ear is not read from a control here; it must already be R or L in MainStartup.
            Select Case MainStartup.Ear.ToUpper
                Case "R", "L"
                Case Else
                    Dim err As String = Convert.ToDouble("")
            End Select
            'sprawdzenie czy jestesmy w 2AFC czy 3AFC
            Select Case MainStartup.Method
                ' These comparisons are case-sensitive, so the combo box text must match "2 AFC"
                ' or "3 AFC" exactly.
                Case "2 AFC", "3 AFC"
                Case Else
                    Dim err2 As String = Convert.ToDouble("")
            End Select
            'sprawdzenie czy jestemy w 2:1 czy 3:1
            Select Case MainStartup.Procedure
                ' Likewise, the decision rule must read exactly "3d1u" or "2d1u".
                Case "3d1u", "2d1u"
                Case Else
                    Dim err2 As String = Convert.ToDouble("")
            End Select


            ' Combined sanity check: the calibration values must be non-zero, the sampling rate
            ' must be exactly 48000, and the text fields must be non-empty. Signal frequency,
            ' level and ISI must be non-zero, and duration must be positive.
            If MainStartup.HeadphonesEmits = 0.0 Or MainStartup.Voltage = 0.0 Or MainStartup.SamplingRate <> 48000 Or MainStartup.MeasuredVoltage = 0.0 Or MainStartup.ExperimentType = "" Or MainStartup.Subject = "" Or MainStartup.Ear = "" Or MainStartup.SignalFrequency = 0.0 Or MainStartup.SignalLevel = 0.0 Or MainStartup.SignalDuration <= 0.0 Or MainStartup.isi = 0.0 Then
                Dim err As String = Convert.ToDouble("")
            End If
            If MainStartup.ExperimentType.ToUpper = "SS" Then
                ' ReDim with upper bound 1 gives a two-element array; only element 0 is set.
                ReDim MainStartup.CommponentsNumbers(1)
                MainStartup.CommponentsNumbers(0) = 1

                MainStartup.SignalFrequency = Convert.ToDouble(SignalFrequencyTextBox.Text)
                MainStartup.NumberOFCOmponents = Convert.ToInt16(NumberOfComponentsTextBox.Text)
                MainStartup.FrequencyRoving = Convert.ToDouble(FrequencyRovingTextBox.Text)

                MainStartup.SignalLevelRoving = Convert.ToDouble(SignalLevelRovingTextBox.Text)

                ' For SS, the component count must be 1, frequency roving must lie in 0 to 100
                ' percent, and level roving must lie in 0 to 20.
                If (MainStartup.NumberOFCOmponents <> 1) Or (MainStartup.FrequencyRoving < 0.0 Or MainStartup.FrequencyRoving > 100) Or (MainStartup.SignalLevelRoving < 0.0 Or MainStartup.SignalLevelRoving > 20.0) Then
                    Dim err6D As String = Convert.ToDouble("")
                End If
            End If
            If MainStartup.ExperimentType.ToUpper = "NB" Then

                ' Switches the controls to the NB layout: the single-tone frequency and component
                ' count are locked, and roving and the NB group are editable.
                SignalFrequencyTextBox.Enabled = False
                NumberOfComponentsTextBox.Enabled = False
                FrequencyRovingTextBox.Enabled = True
                NBGroupBox.Enabled = True

                ' NB bounds: centre and bandwidth must lie in 0 to SamplingRate/2 - 1. The band
                ' edge, widened by half the frequency difference and half the roving share of the
                ' centre, must also stay inside that range. Example at 48000 Hz, where the limit
                ' is 23999: centre 1000, bandwidth 200, difference 50 and roving 10 give
                ' 1000+100+25+50 = 1175 on top and 1000-100-25-50 = 825 below, so both pass.
                If (MainStartup.NumberOFCOmponents <> 1) Or (MainStartup.SignalLevelRoving < 0.0 Or MainStartup.SignalLevelRoving > 20.0) Or (MainStartup.NBCentreFrequency < 0.0 Or MainStartup.NBCentreFrequency > (MainStartup.SamplingRate / 2 - 1)) Or (MainStartup.NBBandwidth < 0.0 Or MainStartup.NBBandwidth > (MainStartup.SamplingRate / 2 - 1)) Or (MainStartup.NBCentreFrequency + 0.5 * MainStartup.NBBandwidth + 0.5 * MainStartup.InitialFrequencyDifference + 0.5 * (MainStartup.FrequencyRoving / 100.0) * MainStartup.NBCentreFrequency > (MainStartup.SamplingRate / 2 - 1)) Or (MainStartup.NBCentreFrequency - 0.5 * MainStartup.NBBandwidth - 0.5 * MainStartup.InitialFrequencyDifference - 0.5 * (MainStartup.FrequencyRoving / 100.0) * MainStartup.NBCentreFrequency <= 0.0) Then


                    Dim err7D As String = Convert.ToDouble("")

                End If
            End If

            Dim HalfInitialFrequencyChange As String
            ' Holds the full difference typed by the user; the checks below apply half of it to
            ' each side of the signal frequency.
            HalfInitialFrequencyChange = Convert.ToDouble(InitialFrequencyDifferenceTextBox.Text)


            If MainStartup.ExperimentType.ToUpper = "SS" Then


                ' SS range check: the higher tone, shifted up by half the difference and half the
                ' roving share, must not exceed 20000 Hz. The lower tone must not fall below 20
                ' Hz. Example: 1000 Hz, difference 50, roving 10 gives 25+1000+50 = 1075 on top
                ' and 1000-25-50 = 925 below, so both pass.
                If 0.5 * HalfInitialFrequencyChange + MainStartup.SignalFrequency + (MainStartup.FrequencyRoving / 100.0) * 0.5 * MainStartup.SignalFrequency > 20000 Then
                    ' Clears the field so the user re-enters it. The throw that follows also shows
                    ' the generic message after this specific one.
                    InitialFrequencyDifferenceTextBox.Text = "  "
                    MsgBox("The frequency of a higher pulse is to high", MsgBoxStyle.OkOnly, MainStartup.Msg)
                    Dim err4 As String = Convert.ToDouble("")
                ElseIf MainStartup.SignalFrequency - 0.5 * HalfInitialFrequencyChange - (MainStartup.FrequencyRoving / 100.0) * 0.5 * MainStartup.SignalFrequency < 20 Then
                    InitialFrequencyDifferenceTextBox.Text = "  "
                    MsgBox("The frequency of a lower pulse is to low", MsgBoxStyle.OkOnly, MainStartup.Msg)
                    Dim err5 As String = Convert.ToDouble("")
                Else
                    MainStartup.InitialFrequencyDifference = HalfInitialFrequencyChange
                    ' The accepted difference is stored, and the text box is rewritten with the
                    ' result of DalroLix.CheckForComas.
                    InitialFrequencyDifferenceTextBox.Text = DalroLix.CheckForComas(InitialFrequencyDifferenceTextBox.Text)
                End If
            End If

            ' The running difference that the trials change starts from the initial value.
            MainStartup.CurrentFrequencyDifference = MainStartup.InitialFrequencyDifference
            If MainStartup.ExperimentType.ToUpper = "NB" Then

                ' Repeats the NB band-edge test from above, now clearing the difference field on
                ' failure.
                If MainStartup.NBCentreFrequency + 0.5 * MainStartup.NBBandwidth + 0.5 * MainStartup.InitialFrequencyDifference + 0.5 * (MainStartup.FrequencyRoving / 100.0) * MainStartup.NBCentreFrequency > (MainStartup.SamplingRate / 2 - 1) Or MainStartup.NBCentreFrequency - 0.5 * MainStartup.NBBandwidth - 0.5 * MainStartup.InitialFrequencyDifference - 0.5 * (MainStartup.FrequencyRoving / 100.0) * MainStartup.NBCentreFrequency <= 0.0 Then
                    InitialFrequencyDifferenceTextBox.Text = " "
                    Dim err7 As String = Convert.ToDouble("")
                Else
                    MainStartup.InitialFrequencyDifference = HalfInitialFrequencyChange
                    InitialFrequencyDifferenceTextBox.Text = DalroLix.CheckForComas(InitialFrequencyDifferenceTextBox.Text)
                End If
            End If

            ' Rise/decay time is taken from MainStartup and must lie between 0 and 50 ms
            ' inclusive.
            If MainStartup.RiseDecayTime < 0 Or MainStartup.RiseDecayTime > 50 Then
                MsgBox("Rise/decay time should be for the range of 0 to 50 ms.", MsgBoxStyle.OkOnly, MainStartup.Msg)
                RiseDecayTimeTextBox.Text = ""
                Dim err8D As String = Convert.ToDouble("")
            End If
            Return True
        Catch ex As Exception
            MsgBox("Some input data are missing, out of range or they are in wrong format !", MsgBoxStyle.OkOnly, MainStartup.Msg)
            Return False
        End Try
    End Function

    Private Sub SaveInDtataButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveInDtataButton.Click
        SaveInputData()
    End Sub

    ''' <summary>
    ''' Writes nothing unless validation succeeds. The file goes to
    ''' Input_data\&lt;Subject&gt;\&lt;Subject&gt;.in under the application root, and both folders
    ''' are created when absent.
    ''' </summary>
    Private Sub SaveInputData()
        If FreqencyDisciminationInputDataValidation() = True Then
            ' Upper bound 26 gives 27 slots. Only 0 to 18 are filled, and the rest are written as
            ' empty lines, which the loader skips.
            Dim InputData(26) As String
            Dim CurrentDirectory As String
            Dim fileName As String
            Directory.SetCurrentDirectory(MainStartup.ApplicationRootDirectory) 'Set the current directory

            CurrentDirectory = Directory.GetCurrentDirectory
            If Directory.Exists("Input_data") = False Then
                Directory.CreateDirectory("Input_data")
            End If
            ' Each SetCurrentDirectory here is relative to the previous one, so this order of
            ' steps is required.
            Directory.SetCurrentDirectory("Input_data")

            If Directory.Exists(MainStartup.Subject) = False Then
                Directory.CreateDirectory(MainStartup.Subject)
            End If
            Directory.SetCurrentDirectory(MainStartup.Subject)
            ' The file holds one value per line. The loader reads line k of this array into its
            ' slot k+1, so this layout and the loader's indices must change together.
            InputData(0) = MainStartup.InputFileID + " Input data for frequency discrimination software"
            InputData(1) = Convert.ToString(MainStartup.ExperimentType)
            InputData(2) = Convert.ToString(MainStartup.SamplingRate)
            InputData(3) = Convert.ToString(MainStartup.Subject)
            InputData(4) = Convert.ToString(MainStartup.Ear)
            InputData(5) = Convert.ToString(MainStartup.SignalFrequency)
            InputData(6) = Convert.ToString(MainStartup.SignalLevel)
            InputData(7) = Convert.ToString(MainStartup.NumberOFCOmponents)
            InputData(8) = Convert.ToString(MainStartup.FrequencyRoving)
            ' The millisecond forms of duration and ISI are saved here, not the seconds values set
            ' by validation.
            InputData(9) = Convert.ToString(MainStartup.SignalDuration_MS)
            InputData(10) = Convert.ToString(MainStartup.isi_MS)
            InputData(11) = Convert.ToString(MainStartup.SignalLevelRoving)
            InputData(12) = Convert.ToString(MainStartup.InitialFrequencyDifference)


            ' SS files hold dashes in the two NB slots so that the line count stays the same.
            ' Blank lines would be dropped by the loader and would shift every later field.
            If MainStartup.ExperimentType.ToUpper = "NB" Then
                InputData(13) = Convert.ToString(MainStartup.NBCentreFrequency)
                InputData(14) = Convert.ToString(MainStartup.NBBandwidth)
                InputData(15) = MainStartup.Method
                InputData(16) = MainStartup.Procedure
                ' Saves the selected index, not the text, and the loader assigns it back to
                ' SelectedIndex.
                InputData(17) = NoOfTurnpointsComboBox.SelectedIndex.ToString
            Else
                InputData(13) = "-------"
                InputData(14) = "-------"
                InputData(15) = MainStartup.Method
                InputData(16) = MainStartup.Procedure
                InputData(17) = NoOfTurnpointsComboBox.SelectedIndex.ToString
            End If

            InputData(18) = Convert.ToString(MainStartup.RiseDecayTime)

            fileName = MainStartup.Subject & ".in"
            ' Both example file names are compared case-insensitively. Writing to them is refused,
            ' and DataHasBeenSaved is set False.
            If fileName.ToUpperInvariant = "NOISEEXAMPLE.IN" Or fileName.ToUpperInvariant = "SINEEXAMPLE.IN" Then
                MsgBox("File " & fileName & " is protected, ReadOnly file." + vbCrLf & "Choose any other name for subject to run experiment.", MsgBoxStyle.SystemModal, "On Top")
                MainStartup.DataHasBeenSaved = False
            Else
                File.WriteAllLines(fileName, InputData)
                MainStartup.DataHasBeenSaved = True
            End If

            ' Puts the current directory back so later relative paths resolve against the root.
            Directory.SetCurrentDirectory(MainStartup.ApplicationRootDirectory)
        End If
    End Sub
    ''' <summary>
    ''' Lets the user pick a .in file, parses it, and fills MainStartup and the form. On any parse,
    ''' conversion or range failure, the Catch clears the form fields.
    ''' </summary>
    Private Sub LoadInDataButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoadInDataButton.Click
        Directory.SetCurrentDirectory(MainStartup.ApplicationRootDirectory)
        Dim LineNumber As Integer
        Dim FileDialogSelect As New OpenFileDialog()
        ' Slots 1 to 35 receive lines. A file with more non-empty lines overflows the array and
        ' throws, which the Catch handles.
        Dim inputdata(35) As String
        Dim Differentiator As String
        Dim i As Integer
        FileDialogSelect.Filter = "Files|*.in"
        FileDialogSelect.InitialDirectory = MainStartup.ApplicationRootDirectory & "\Input_data"
        FileDialogSelect.Title = "Loading input data form .in file"
        If FileDialogSelect.ShowDialog() = DialogResult.Cancel Then
            Directory.SetCurrentDirectory(MainStartup.ApplicationRootDirectory)
            FileDialogSelect.Dispose()

        Else
            Dim NewFileRelation As String = My.Computer.FileSystem.ReadAllText(FileDialogSelect.FileName)

            ' Values assigned to MainStartup before a failure stay loaded; only the form fields
            ' are cleared.
            Try
            Differentiator = ""
            LineNumber = 1
            ' Starts at index 1, so the first character of the header line is skipped. Any
            ' character below code 32, such as CR, LF or tab, ends the current field. Runs of such
            ' characters yield one break, so CR LF counts once and blank lines vanish. The last
            ' field is stored only if the file ends with a line break, as files written by
            ' File.WriteAllLines do.
            For i = 1 To NewFileRelation.Length - 1 Step 1
                If AscW(NewFileRelation(i)) >= 32 Then
                    Differentiator = Differentiator + NewFileRelation(i)
                Else
                    If Differentiator <> "" Then
                        inputdata(LineNumber) = Differentiator
                        LineNumber = LineNumber + 1
                        Differentiator = ""
                    End If
                End If
            Next

            ' Slot numbers are one higher than in SaveInputData: slot 2 is the type, slot 3
            ' (sampling rate) is not loaded, and slot 4 is the subject.
            MainStartup.ExperimentType = inputdata(2)

            MainStartup.Subject = inputdata(4)
            MainStartup.Ear = inputdata(5)
            MainStartup.SignalFrequency = inputdata(6)
            MainStartup.SignalLevel = inputdata(7)
            MainStartup.NumberOFCOmponents = inputdata(8)
            MainStartup.FrequencyRoving = inputdata(9)
            MainStartup.SignalDuration_MS = inputdata(10)
            ' Stored values are in milliseconds; dividing by 1000 gives seconds, so 250 becomes
            ' 0.25.
            MainStartup.SignalDuration = Convert.ToDouble(MainStartup.SignalDuration_MS / 1000.0)
            MainStartup.isi_MS = inputdata(11)
            MainStartup.isi = Convert.ToDouble(MainStartup.isi_MS / 1000.0)
            MainStartup.SignalLevelRoving = inputdata(12)
            MainStartup.InitialFrequencyDifference = inputdata(13)

            ' Both branches read method, procedure and turnpoint index from the same slots. Only
            ' NB also reads centre frequency and bandwidth from slots 14 and 15.
            If MainStartup.ExperimentType.ToUpper = "NB" Then
                MainStartup.NBCentreFrequency = inputdata(14)
                MainStartup.NBBandwidth = inputdata(15)
                MainStartup.Method = inputdata(16)
                MainStartup.Procedure = inputdata(17)
                ' This must be -1 or a valid index of the combo box list.
                NoOfTurnpointsComboBox.SelectedIndex = inputdata(18)
            Else
                MainStartup.Method = inputdata(16)
                MainStartup.Procedure = inputdata(17)
                NoOfTurnpointsComboBox.SelectedIndex = inputdata(18)
            End If
            ' Slot 19 holds rise/decay time, the last value the saver writes.
            MainStartup.RiseDecayTime = inputdata(19)

                ExperimentTypeTextBox.Text = MainStartup.ExperimentType
                ExperimentTypeComboBox.Text = MainStartup.ExperimentType
                SubjectTextBox.Text = MainStartup.Subject
                EarTextBox.Text = MainStartup.Ear
                ' Converting through Double makes a non-numeric loaded value throw here and reach
                ' the Catch.
                SignalFrequencyTextBox.Text = Convert.ToString(Convert.ToDouble(MainStartup.SignalFrequency))
                SignalLevelTextBox.Text = Convert.ToString(Convert.ToDouble(MainStartup.SignalLevel))
                NumberOfComponentsTextBox.Text = Convert.ToString(Convert.ToDouble(MainStartup.NumberOFCOmponents))
                FrequencyRovingTextBox.Text = Convert.ToString(Convert.ToDouble(MainStartup.FrequencyRoving))
                SignalDurationTextBox.Text = Convert.ToString(Convert.ToDouble(MainStartup.SignalDuration_MS))
                ISITextBox.Text = Convert.ToString(Convert.ToDouble(MainStartup.isi_MS))
                SignalLevelRovingTextBox.Text = Convert.ToString(Convert.ToDouble(MainStartup.SignalLevelRoving))
                InitialFrequencyDifferenceTextBox.Text = Convert.ToString(Convert.ToDouble(MainStartup.InitialFrequencyDifference))
                RiseDecayTimeTextBox.Text = Convert.ToString(Convert.ToDouble(MainStartup.RiseDecayTime))
                If MainStartup.ExperimentType.ToUpper = "NB" Then
                    NBCentreFrequencyTextBox.Text = Convert.ToString(Convert.ToDouble(MainStartup.NBCentreFrequency))
                    NBBandwidthTextBox.Text = Convert.ToString(Convert.ToDouble(MainStartup.NBBandwidth))
                    MethodComboBox.Text = MainStartup.Method
                    DecisionComboBox.Text = MainStartup.Procedure
                Else
                    MethodComboBox.Text = MainStartup.Method
                    DecisionComboBox.Text = MainStartup.Procedure
                End If
                ' Nothing above changes the directory, so this simply confirms the root before the
                ' remaining checks.
                Directory.SetCurrentDirectory(MainStartup.ApplicationRootDirectory)

                ' These are the same allowed values that FreqencyDisciminationInputDataValidation
                ' enforces, so a loaded file that passes here also passes those checks.
                Select Case MainStartup.Method 'sprawdzenie czy jestesmy w 2AFC czy 3AFC
                    Case "2 AFC", "3 AFC"
                    Case Else
                        Dim err As String = Convert.ToDouble("")
                End Select

                Select Case MainStartup.Procedure 'sprawdzenie czy jestemy w 2:1 czy 3:1
                    Case "2d1u", "3d1u"
                    Case Else
                        Dim err As String = Convert.ToDouble("")
                End Select

                Select Case MainStartup.ExperimentType.ToUpper
                    Case "SS", "NB"
                    Case Else
                        Dim err As String = Convert.ToDouble("")
                End Select

                ' For any type other than NB, the NB group is hidden and the single-tone fields
                ' become editable.
                Select Case MainStartup.ExperimentType.ToUpper
                    Case "NB".ToUpper
                    Case Else
                        NBGroupBox.Visible = False
                        SignalFrequencyTextBox.Enabled = True
                        NumberOfComponentsTextBox.Enabled = True
                        FrequencyRovingTextBox.Enabled = True
                End Select

                Select Case MainStartup.Ear.ToUpper
                    Case "R", "L"
                    Case Else
                        Dim err As String = Convert.ToDouble("")
                End Select

                ' SS forces one component whatever the file says and locks that field.
                If MainStartup.ExperimentType.ToUpper = "SS" Then
                    HideHArmonicGroupBox()
                    MainStartup.NumberOFCOmponents = 1
                    NumberOfComponentsTextBox.Text = MainStartup.NumberOFCOmponents.ToString

                    NumberOfComponentsTextBox.Enabled = False
                End If

                ' The 0 to 50 ms rise/decay range is the same one used by validation.
                If MainStartup.RiseDecayTime < 0 Or MainStartup.RiseDecayTime > 50 Then
                    Dim err8 As String = Convert.ToDouble("")
                End If
            Catch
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
                InitialFrequencyDifferenceTextBox.Text = ""
                NBCentreFrequencyTextBox.Text = ""
                NBBandwidthTextBox.Text = ""
                MethodComboBox.Text = ""
                DecisionComboBox.Text = ""
                RiseDecayTimeTextBox.Text = ""
            End Try

            ' Runs after the Try in both outcomes. After a failure the type box is empty, so the
            ' NB group ends up hidden.
            If ExperimentTypeTextBox.Text.ToUpper = "NB" Then
                NBGroupBox.Visible = True
                FrequencyRovingTextBox.Enabled = True
                SignalFrequencyTextBox.Enabled = False
                NumberOfComponentsTextBox.Enabled = False
                HideHArmonicGroupBox()


            Else
                NBGroupBox.Visible = False
            End If

        End If
    End Sub

#End Region
End Class
