Option Explicit On
Imports System
Imports System.IO
Imports System.Media
Imports Microsoft.DirectX.DirectSound
Imports Microsoft.DirectX
Imports System.Runtime.InteropServices

Partial Public Class FMDepthDiscriminationTrial
    Inherits System.Windows.Forms.Form

#Region " Part 5"
    ''' <summary>
    ''' Returns True only if every conversion and check passes, and False after showing a message
    ''' otherwise. It also has side effects used later: it overwrites MainStartup fields with
    ''' converted values, fills FMDeviationsPsychometric(1..5) and FMDDFinalRes(1..5, 1), and
    ''' updates RemainingFMDeviationsTextBox.
    ''' </summary>
    Function InputDataValidation() As Boolean
        ' Set when the specific baseline/max message has already been shown, so the Catch block
        ' does not show it a second time.
        Dim FMDeviationMessageShown As Boolean = False
        Try
            ' The calibration file names below are relative, so they resolve against the
            ' application root only after this call.
            System.IO.Directory.SetCurrentDirectory(MainStartup.ApplicationRootDirectory)

            Dim DalroLixInstan1 As DalroLix
            Dim calibfile, Voltfile, HeadPhonesFile As String
            Dim FIN1 As Boolean

            ' Each calibration file is optional; if it is missing, the MainStartup value already
            ' held is kept and is still converted and range-checked below.
            FIN1 = System.IO.File.Exists("calib.txt")
            If (FIN1 = True) Then
                calibfile = System.IO.File.ReadAllText("calib.txt")
                MainStartup.MeasuredVoltage = calibfile
            End If

            FIN1 = System.IO.File.Exists("voltage.txt")
            If (FIN1 = True) Then
                Voltfile = System.IO.File.ReadAllText("voltage.txt")
                MainStartup.Voltage = Voltfile
            End If

            FIN1 = System.IO.File.Exists("Headphones.txt")
            If (FIN1 = True) Then
                HeadPhonesFile = System.IO.File.ReadAllText("Headphones.txt")
                MainStartup.HeadphonesEmits = HeadPhonesFile
            End If

            DalroLixInstan1 = New DalroLix

            ' Called before the numeric conversions, while the calibration fields may still hold
            ' the raw text read from the files.
            DalroLixInstan1.CalcUZero()

            ' These fields may hold text from the files or from a loaded .in file; converting here
            ' makes a non-numeric value throw and reject the input.
            MainStartup.HeadphonesEmits = Convert.ToDouble(MainStartup.HeadphonesEmits)
            MainStartup.Voltage = Convert.ToDouble(MainStartup.Voltage)
            MainStartup.MeasuredVoltage = Convert.ToDouble(MainStartup.MeasuredVoltage)
            MainStartup.SamplingRate = Convert.ToDouble(MainStartup.SamplingRate)
            MainStartup.SignalFrequency = Convert.ToDouble(SignalFrequencyTextBox.Text)
            MainStartup.SignalLevel = Convert.ToDouble(SignalLevelTextBox.Text)
            MainStartup.FMModulationRate = Convert.ToDouble(MainStartup.FMModulationRate)
            MainStartup.SignalDuration_MS = Convert.ToDouble(SignalDurationTextBox.Text)
            ' Durations are typed in milliseconds and stored in seconds as well, e.g. 500 ms gives
            ' SignalDuration = 0.5.
            MainStartup.SignalDuration = MainStartup.SignalDuration_MS / 1000
            MainStartup.isi_MS = Convert.ToDouble(ISITextBox.Text)
            MainStartup.isi = MainStartup.isi_MS / 1000

            MainStartup.MaxLineFMModulationDeviation = Convert.ToDouble(MainStartup.MaxLineFMModulationDeviation)

            MainStartup.SignalLevelRoving = Convert.ToDouble(RLRTextBox.Text)
            MainStartup.BaseLineFMDeviation = Convert.ToDouble(MainStartup.BaseLineFMDeviation)
            MainStartup.SignalLevelRoving = Convert.ToDouble(RLRTextBox.Text)
            MainStartup.Method = MethodComboBox.Text
            MainStartup.Procedure = DecisionComboBox.Text
            ' Both the spacing text and its index are kept; index 0 selects linear spacing in the
            ' depth calculation below.
            MainStartup.FMSpacingType = CStr(FMSpacingTypeComboBox.SelectedItem)
            MainStartup.FMSpacingTypeIndex = FMSpacingTypeComboBox.SelectedIndex

            If (MainStartup.ExperimentType <> "FM") Then
                ' Only experiment type "FM" passes; any other value throws into the Catch block.
                Convert.ToDouble("")
            End If

            ' The ear must be R or L in either case.
            If (MainStartup.Ear <> "R") And (MainStartup.Ear <> "r") And (MainStartup.Ear <> "L") And (MainStartup.Ear <> "l") Then
                Convert.ToDouble("")
            End If

            ' The psychometric-function mode forces 2 AFC and 2d1u, both in MainStartup and in the
            ' combo boxes. Because this runs before the Method and Procedure checks, those checks
            ' pass in this mode.
            If (PsychometricFunctionCheckBox.Checked = True) Then
                MainStartup.Method = "2 AFC"
                MethodComboBox.SelectedIndex = 0
                MainStartup.Procedure = "2d1u"
                DecisionComboBox.SelectedIndex = 0
            End If

            ' The sampling rate must be exactly 48000. Headphone, voltage, frequency, level and
            ' ISI must be non-zero, the text fields must be non-empty, and the rate, deviations,
            ' duration and phase shift must not be negative.
            If (MainStartup.HeadphonesEmits = 0) Or (MainStartup.Voltage = 0) Or (MainStartup.SamplingRate <> 48000) Or (MainStartup.MeasuredVoltage = 0) Or (MainStartup.ExperimentType = "") Or (MainStartup.Subject = "") Or (MainStartup.Ear = "") Or (MainStartup.SignalFrequency = 0) Or (MainStartup.SignalLevel = 0) Or _
             (MainStartup.FMModulationRate < 0) Or (MainStartup.InitialDeviation < 0) Or (MainStartup.SignalDuration <= 0) Or (MainStartup.isi = 0) Or (MainStartup.FMModulationRate < 0) Or (MainStartup.BaseLineFMDeviation < 0) Or (MainStartup.AMFMPhaseShift < 0) Then
                Convert.ToDouble("")
            End If

            ' Validation accepts both 2 AFC and 3 AFC, while the loader below accepts only 2 AFC.
            If (MainStartup.Method <> "2 AFC") And (MainStartup.Method <> "3 AFC") Then
                Convert.ToDouble("")
            End If

            If (MainStartup.Procedure <> "3d1u") And (MainStartup.Procedure <> "2d1u") Then
                Convert.ToDouble("")
            End If

            ' Equal values are rejected as well, so any code that passes this point has Max
            ' strictly greater than Baseline.
            If MainStartup.MaxLineFMModulationDeviation <= MainStartup.BaseLineFMDeviation Then
                MsgBox("Baseline FM deviation must be smaller than the Max. FM deviation", , MainStartup.Msg)
                FMDeviationMessageShown = True
                Convert.ToDouble("")
            End If

            ' Splits the range into five steps above the baseline, and the fifth value is the
            ' maximum. Linear example: baseline 2, max 12 gives a step of 2 and depths 4, 6, 8,
            ' 10, 12. Quadratic example: baseline 1, max 4 gives a step of (16 - 1) / 5 = 3 in
            ' squared depth, and depths √4 = 2, √7 ≈ 2.65, √10 ≈ 3.16, √13 ≈ 3.61, 4. Index 0 of
            ' the array is not filled here.
            If MainStartup.MaxLineFMModulationDeviation >= MainStartup.BaseLineFMDeviation Then
                Dim FMDeviationDiff, FMDeviationDiff1 As Double

                If (FMSpacingTypeComboBox.SelectedIndex = 0) Then
                    FMDeviationDiff = (MainStartup.MaxLineFMModulationDeviation - MainStartup.BaseLineFMDeviation) / 5 'Linear
                    MainStartup.FMDeviationsPsychometric(1) = MainStartup.BaseLineFMDeviation + FMDeviationDiff
                    MainStartup.FMDeviationsPsychometric(2) = MainStartup.BaseLineFMDeviation + 2 * FMDeviationDiff
                    MainStartup.FMDeviationsPsychometric(3) = MainStartup.BaseLineFMDeviation + 3 * FMDeviationDiff
                    MainStartup.FMDeviationsPsychometric(4) = MainStartup.BaseLineFMDeviation + 4 * FMDeviationDiff
                    MainStartup.FMDeviationsPsychometric(5) = MainStartup.MaxLineFMModulationDeviation
                Else
                    FMDeviationDiff1 = ((MainStartup.MaxLineFMModulationDeviation ^ 2) - (MainStartup.BaseLineFMDeviation ^ 2)) / 5 'Quadratic
                    MainStartup.FMDeviationsPsychometric(1) = System.Math.Sqrt(MainStartup.BaseLineFMDeviation ^ 2 + FMDeviationDiff1)
                    MainStartup.FMDeviationsPsychometric(2) = System.Math.Sqrt(MainStartup.BaseLineFMDeviation ^ 2 + 2 * FMDeviationDiff1)
                    MainStartup.FMDeviationsPsychometric(3) = System.Math.Sqrt(MainStartup.BaseLineFMDeviation ^ 2 + 3 * FMDeviationDiff1)
                    MainStartup.FMDeviationsPsychometric(4) = System.Math.Sqrt(MainStartup.BaseLineFMDeviation ^ 2 + 4 * FMDeviationDiff1)
                    MainStartup.FMDeviationsPsychometric(5) = System.Math.Sqrt(MainStartup.MaxLineFMModulationDeviation ^ 2)
                End If
            End If

            Dim KK As Integer
            Dim remainingFMDevs As String

            remainingFMDevs = ""
            ' The display string uses 2 decimals with ";  " separators, while the results table
            ' gets 4 decimals in column 1, one row per depth.
            For KK = 1 To 5
                remainingFMDevs = remainingFMDevs + Convert.ToString(System.Math.Round(MainStartup.FMDeviationsPsychometric(KK), 2)) & ";  "
                MainStartup.FMDDFinalRes(KK, 1) = System.Math.Round(MainStartup.FMDeviationsPsychometric(KK), 4)
            Next KK
            RemainingFMDeviationsTextBox.Text = remainingFMDevs

            ' The trapezoidal modulator check needs a non-empty transition text box and
            ' non-negative transition and steady-state durations.
            If (FMTrasitionDurationTextBox.Text = "") Or (MainStartup.FMTransitionDuration < 0) Or (MainStartup.FMSteadyStateDuration < 0) Then
                MsgBox("Check parameters of the trapezoidal modulator", , MainStartup.Msg)
                Convert.ToDouble("")
            End If

            InputDataValidation = True
        Catch Except As System.Exception
            MsgBox("Some input data are missing or they are in wrong format !!!", , MainStartup.Msg)
            ' If the baseline/max check caused the failure, its message was already shown at the
            ' check. This repeats it only when that check was not the one that raised the
            ' exception.
            If Not FMDeviationMessageShown AndAlso MainStartup.MaxLineFMModulationDeviation <= MainStartup.BaseLineFMDeviation Then
                MsgBox("Baseline FM deviation must be smaller than the highest FM deviation", , MainStartup.Msg)
            Else
            End If
            InputDataValidation = False
        End Try
    End Function

    Private Sub SaveInDtataButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveInDtataButton.Click
        SaveInputData()
    End Sub

    ''' <summary>
    ''' Writes nothing when validation fails, because InputDataValidation has already told the user
    ''' why. Otherwise it writes to ApplicationRoot\Input_data\&lt;Subject&gt;\&lt;Subject&gt;.in
    ''' and creates the folders when needed.
    ''' </summary>
    Private Sub SaveInputData()
        If InputDataValidation() Then
            Dim FILEFOLDER, InputDataFile1 As String
            ' The 28 entries, indexes 0 to 27, become one line each. The loader reads line k back
            ' at InDataStrArrays(k + 1), so this order and the loader's indexes must change
            ' together.
            Dim infor(27) As String
            Dim INFILFOLDER As Boolean

            ' Settings are saved to Input_data under a folder named after the subject.
            System.IO.Directory.SetCurrentDirectory(MainStartup.ApplicationRootDirectory)

            FILEFOLDER = System.IO.Directory.GetCurrentDirectory()

            INFILFOLDER = System.IO.Directory.Exists("Input_data")
            If (INFILFOLDER = False) Then
                System.IO.Directory.CreateDirectory("Input_data")
            End If

            System.IO.Directory.SetCurrentDirectory("Input_data")

            INFILFOLDER = System.IO.Directory.Exists(MainStartup.Subject)
            If (INFILFOLDER = False) Then
                System.IO.Directory.CreateDirectory(MainStartup.Subject)
            End If

            System.IO.Directory.SetCurrentDirectory(MainStartup.Subject)

            ' The header line is kept only as a label; the loader stores it at index 1 and does
            ' not read it.
            infor(0) = " Input data to FM psychometric function determination"
            infor(1) = Convert.ToString(MainStartup.ExperimentType)
            infor(2) = Convert.ToString(MainStartup.HeadphonesEmits)
            infor(3) = Convert.ToString(MainStartup.Voltage)
            infor(4) = Convert.ToString(MainStartup.SamplingRate)
            infor(5) = Convert.ToString(MainStartup.MeasuredVoltage)
            infor(6) = Convert.ToString(MainStartup.Subject)
            infor(7) = Convert.ToString(MainStartup.Ear)
            infor(8) = Convert.ToString(MainStartup.SignalFrequency)
            infor(9) = Convert.ToString(MainStartup.SignalLevel)
            infor(10) = Convert.ToString(MainStartup.FMModulationRate)
            infor(11) = Convert.ToString(MainStartup.BaseLineFMDeviation)
            infor(12) = Convert.ToString(MainStartup.MaxLineFMModulationDeviation)
            infor(13) = Convert.ToString(MainStartup.SignalDuration_MS)
            infor(14) = Convert.ToString(MainStartup.isi_MS)
            infor(15) = Convert.ToString(MainStartup.SignalLevelRoving)
            ' Combo boxes are stored by SelectedIndex, and the loader restores them by index, so
            ' the order of the combo items must stay stable.
            infor(16) = CStr(ModulatorStartingPhasesComboBox.SelectedIndex)
            infor(17) = CStr(NumberofPairsComboBox.SelectedIndex)

            If (MainStartup.ExperimentType.ToUpper = "NB") Then
                infor(18) = Convert.ToString(MainStartup.NBCentreFrequency)
                infor(19) = Convert.ToString(MainStartup.NBBandwidth)
                infor(20) = MainStartup.Method
                infor(21) = MainStartup.Procedure
                infor(22) = CStr(MainStartup.RiseFallTime)
            Else
                infor(18) = "-------"
                infor(19) = "-------"
                infor(20) = MainStartup.Method
                infor(21) = MainStartup.Procedure
                infor(22) = CStr(MainStartup.RiseFallTime)
            End If
            ' Check states are stored as their integer values and cast back to CheckState on load.
            infor(23) = Convert.ToString(CInt(MethodProcedureCheckBox.CheckState))
            infor(24) = Convert.ToString(CInt(PsychometricFunctionCheckBox.CheckState))
            infor(25) = CStr(OrderOfPresentationComboBox.SelectedIndex)
            infor(26) = Convert.ToString(MainStartup.FMSteadyStateDuration)
            infor(27) = Convert.ToString((FMSpacingTypeComboBox.SelectedIndex))

            InputDataFile1 = MainStartup.Subject & ".in"

            ' This one subject file name is refused, compared case-insensitively, and
            ' DataHasBeenSaved is cleared so callers can see that nothing was written.
            If (InputDataFile1.ToUpperInvariant = "FMDEPTHDISCRIMINATIONEXAMPLE.IN") Then
                MsgBox("File " & InputDataFile1 & " is protected, ReadOnly file." & ControlChars.CrLf & _
                 "Choose any other name for subject to run experiment.")
                MainStartup.DataHasBeenSaved = False
            Else
                ' WriteAllLines replaces any existing file for the same subject and ends every
                ' line with a line break, which the loader relies on to close the last value.
                System.IO.File.WriteAllLines(InputDataFile1, infor)
                MainStartup.DataHasBeenSaved = True
            End If
            ' Restores the working directory changed above, so later relative file paths resolve
            ' from the application root again.
            System.IO.Directory.SetCurrentDirectory(MainStartup.ApplicationRootDirectory)
        Else
        End If
    End Sub

    ''' <summary>
    ''' Creates Input_data if needed so the dialog opens there. After the dialog, the form is
    ''' refilled and re-checked against stricter rules than InputDataValidation. Any failure clears
    ''' the main fields in the Catch block.
    ''' </summary>
    Private Sub LoadInDataButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LoadInDataButton.Click
        System.IO.Directory.SetCurrentDirectory(MainStartup.ApplicationRootDirectory)
        If Not System.IO.Directory.Exists("Input_data") Then
            System.IO.Directory.CreateDirectory("Input_data")
        End If
        System.IO.Directory.SetCurrentDirectory("Input_data")

        Dim OpenFIle As OpenFileDialog
        OpenFIle = New OpenFileDialog
        ' Indexes 1 to 28 hold the 28 saved lines. A file with more lines makes the assignment go
        ' past the array bounds, which throws into the Catch block.
        Dim InDataStrArrays(28) As String

        OpenFIle.Filter = "Files|*.in"
        OpenFIle.InitialDirectory = System.IO.Directory.GetCurrentDirectory()
        OpenFIle.Title = "Loading input data form .in file"
        ' If the dialog is cancelled, parsing is skipped, but the form is still refilled below
        ' from the current MainStartup values.
        Try
        If OpenFIle.ShowDialog() = DialogResult.OK Then
            Dim InputDataFile, InputDataText As String
            Dim I, J As Integer
            InputDataFile = My.Computer.FileSystem.ReadAllText(OpenFIle.FileName)
            InputDataText = ""

            J = 1
            ' Starts at index 1, so the first character, the leading space of the header line, is
            ' skipped. Any character below code 32, such as CR or LF, ends the current value.
            ' Empty values are dropped, so a CRLF pair counts as one break and blank lines are
            ' ignored.
            For I = 1 To (InputDataFile.Length - 1)
                If AscW(InputDataFile.Chars(I)) >= 32 Then
                    InputDataText = InputDataText + CStr(InputDataFile.Chars(I))

                Else
                    If InputDataText <> "" Then
                        InDataStrArrays(J) = InputDataText
                        J = J + 1
                        InputDataText = ""
                    End If
                End If
            Next

            MainStartup.ExperimentType = InDataStrArrays(2)
            MainStartup.Subject = InDataStrArrays(7)
            MainStartup.Ear = InDataStrArrays(8)
            MainStartup.SignalFrequency = InDataStrArrays(9)
            MainStartup.SignalLevel = InDataStrArrays(10)
            MainStartup.FMModulationRate = InDataStrArrays(11)
            MainStartup.BaseLineFMDeviation = InDataStrArrays(12)
            MainStartup.MaxLineFMModulationDeviation = InDataStrArrays(13)
            MainStartup.SignalDuration_MS = InDataStrArrays(14)
            MainStartup.SignalDuration = MainStartup.SignalDuration_MS / 1000

            MainStartup.isi_MS = InDataStrArrays(15)
            MainStartup.isi = MainStartup.isi_MS / 1000

            MainStartup.SignalLevelRoving = InDataStrArrays(16)
            ' CInt throws on a non-integer value, and an index outside the combo's items throws as
            ' well; both end in the Catch block.
            ModulatorStartingPhasesComboBox.SelectedIndex = CInt(InDataStrArrays(17))
            NumberofPairsComboBox.SelectedIndex = CInt(InDataStrArrays(18))

            If (MainStartup.ExperimentType.ToUpper = "NB") Then
                MainStartup.NBCentreFrequency = InDataStrArrays(19)
                MainStartup.NBBandwidth = InDataStrArrays(20)
                MainStartup.Method = InDataStrArrays(21)
                MainStartup.Procedure = InDataStrArrays(22)
                MainStartup.RiseFallTime = InDataStrArrays(23)
            Else
                MainStartup.Method = InDataStrArrays(21)
                MainStartup.Procedure = InDataStrArrays(22)
                MainStartup.RiseFallTime = InDataStrArrays(23)
            End If

            MethodProcedureCheckBox.CheckState = CType(CInt(InDataStrArrays(24)), System.Windows.Forms.CheckState)
            PsychometricFunctionCheckBox.CheckState = CType(CInt(InDataStrArrays(25)), System.Windows.Forms.CheckState)
            OrderOfPresentationComboBox.SelectedIndex = CInt(InDataStrArrays(26))
            MainStartup.FMSteadyStateDuration = InDataStrArrays(27)
            FMSpacingTypeComboBox.SelectedIndex = CInt(InDataStrArrays(28))
        End If

            ExperimentTypeTextBox.Text = MainStartup.ExperimentType
            SubjectTextBox.Text = MainStartup.Subject
            EarTextBox.Text = MainStartup.Ear
            SignalFrequencyTextBox.Text = Convert.ToDouble(MainStartup.SignalFrequency)
            SignalLevelTextBox.Text = Convert.ToDouble(MainStartup.SignalLevel)
            SignalDurationTextBox.Text = Convert.ToDouble(MainStartup.SignalDuration_MS)
            ISITextBox.Text = Convert.ToDouble(MainStartup.isi_MS)
            FMModulationRateTextBox.Text = Convert.ToDouble(MainStartup.FMModulationRate)
            BaseLineFMDeviationTextBox.Text = Convert.ToDouble(MainStartup.BaseLineFMDeviation)
            MaxFMDeviationTextBox.Text = Convert.ToDouble(MainStartup.MaxLineFMModulationDeviation)
            RLRTextBox.Text = MainStartup.SignalLevelRoving

            If (MainStartup.ExperimentType.ToUpper = "NB") Then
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

            FMSteadyStateDurationTextBox.Text = Convert.ToDouble(MainStartup.FMSteadyStateDuration)
            ' Half the modulation period in milliseconds, minus the steady-state part. Example:
            ' rate 2 Hz gives 1000 / 2 / 2 = 250 ms, and with a steady state of 50 ms the
            ' transition is 200 ms.
            MainStartup.FMTransitionDuration = (1000 / MainStartup.FMModulationRate) / 2 - MainStartup.FMSteadyStateDuration
            ' The box is unlocked only while its text is set, then locked again, so the value
            ' stays derived from rate and steady-state duration.
            FMTrasitionDurationTextBox.ReadOnly = False
            FMTrasitionDurationTextBox.Text = Convert.ToString(System.Math.Round((1000 / MainStartup.FMModulationRate) / 2 - MainStartup.FMSteadyStateDuration, 1))
            FMTrasitionDurationTextBox.ReadOnly = True
            ' Re-selects the item at the loaded index. Items.Item(-1) throws when nothing is
            ' selected, which rejects the file.
            FMSpacingTypeComboBox.SelectedItem = FMSpacingTypeComboBox.Items.Item(FMSpacingTypeComboBox.SelectedIndex)

            System.IO.Directory.SetCurrentDirectory(MainStartup.ApplicationRootDirectory)

            ' The loader accepts only 2 AFC, 2d1u and experiment type FM; any other value raises
            ' an exception and clears the form in the Catch block.
            Select Case MainStartup.Method
                Case "2 AFC"
                Case Else
                    Convert.ToDouble("")
            End Select

            Select Case MainStartup.Procedure
                Case "2d1u"
                Case Else
                    Convert.ToDouble("")
            End Select

            Select Case MainStartup.ExperimentType
                Case "FM"
                Case Else
                    Convert.ToDouble("")
            End Select

            ' Hides the NB controls and enables the frequency box for every type except NB; the
            ' checks after the Try block set them again from the displayed type.
            Select Case MainStartup.ExperimentType
                Case "nb".ToUpper
                Case Else
                    NBGroupBox.Visible = False
                    SignalFrequencyTextBox.Enabled = True
            End Select

            ' R and L pass here in either case, as in InputDataValidation.
            Select Case MainStartup.Ear
                Case "r".ToUpper, "l".ToUpper, "r", "l"
                Case Else
                    Convert.ToDouble("")
            End Select

            ' Unlike InputDataValidation, this accepts equal baseline and max. In that case the
            ' linear step is 0 and all five depths equal the baseline.
            If (MainStartup.MaxLineFMModulationDeviation >= MainStartup.BaseLineFMDeviation) Then

                Dim remainingFMDevs As String
                Dim I As Integer
                Dim FMDeviationDiff, FMDeviationDiff1 As Double
                remainingFMDevs = ""

                If (FMSpacingTypeComboBox.SelectedIndex = 0) Then
                    FMDeviationDiff = (MainStartup.MaxLineFMModulationDeviation - MainStartup.BaseLineFMDeviation) / 5
                    MainStartup.FMDeviationsPsychometric(1) = MainStartup.BaseLineFMDeviation + FMDeviationDiff
                    MainStartup.FMDeviationsPsychometric(2) = MainStartup.BaseLineFMDeviation + 2 * FMDeviationDiff
                    MainStartup.FMDeviationsPsychometric(3) = MainStartup.BaseLineFMDeviation + 3 * FMDeviationDiff
                    MainStartup.FMDeviationsPsychometric(4) = MainStartup.BaseLineFMDeviation + 4 * FMDeviationDiff
                    MainStartup.FMDeviationsPsychometric(5) = MainStartup.MaxLineFMModulationDeviation
                Else
                    FMDeviationDiff1 = ((MainStartup.MaxLineFMModulationDeviation ^ 2) - (MainStartup.BaseLineFMDeviation ^ 2)) / 5 'Quadratic
                    MainStartup.FMDeviationsPsychometric(1) = System.Math.Sqrt(MainStartup.BaseLineFMDeviation ^ 2 + FMDeviationDiff1)
                    MainStartup.FMDeviationsPsychometric(2) = System.Math.Sqrt(MainStartup.BaseLineFMDeviation ^ 2 + 2 * FMDeviationDiff1)
                    MainStartup.FMDeviationsPsychometric(3) = System.Math.Sqrt(MainStartup.BaseLineFMDeviation ^ 2 + 3 * FMDeviationDiff1)
                    MainStartup.FMDeviationsPsychometric(4) = System.Math.Sqrt(MainStartup.BaseLineFMDeviation ^ 2 + 4 * FMDeviationDiff1)
                    MainStartup.FMDeviationsPsychometric(5) = System.Math.Sqrt(MainStartup.MaxLineFMModulationDeviation ^ 2)
                End If

                For I = 1 To 5
                    remainingFMDevs = remainingFMDevs + Convert.ToString(System.Math.Round(MainStartup.FMDeviationsPsychometric(I), 2)) & ";  "
                    ' The loader stores the rounded depths in FMDDFinalRes column 1.
                    MainStartup.FMDDFinalRes(I, 1) = System.Math.Round(MainStartup.FMDeviationsPsychometric(I), 4)
                Next I
                RemainingFMDeviationsTextBox.Text = remainingFMDevs
            Else
                ' After this message the exception also brings up the general "input file is
                ' wrong" message in the Catch block.
                MsgBox("Baseline FM deviation must be smaller than the highest FM deviation!!", , MainStartup.Msg)
                Convert.ToDouble("")
            End If
        Catch Except As System.Exception
            ' Clears the main text and combo fields so the values from a bad file are not left for
            ' a later save.
            MsgBox("Your input file is wrong", , MainStartup.Msg)
            ExperimentTypeTextBox.Text = ""
            SubjectTextBox.Text = ""
            EarTextBox.Text = ""
            SignalFrequencyTextBox.Text = ""
            SignalLevelTextBox.Text = ""
            SignalDurationTextBox.Text = ""
            ISITextBox.Text = ""
            FMModulationRateTextBox.Text = ""
            BaseLineFMDeviationTextBox.Text = ""
            MaxFMDeviationTextBox.Text = ""
            RemainingFMDeviationsTextBox.Text = ""
            RLRTextBox.Text = ""
            NBCentreFrequencyTextBox.Text = ""
            NBBandwidthTextBox.Text = ""
            MethodComboBox.Text = ""
            DecisionComboBox.Text = ""
        End Try

        ' Runs after the Try block whether the load worked or failed, and sets the frequency box
        ' and NB group from whatever experiment type is now shown.
        If ExperimentTypeTextBox.Text.ToUpper = "BN" Or ExperimentTypeTextBox.Text.ToUpper = "NB" Then
            SignalFrequencyTextBox.Enabled = False
        End If

        If ExperimentTypeTextBox.Text.ToUpper = "NB" Then
            NBGroupBox.Visible = True
        Else
            NBGroupBox.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Re-enables subject entry and redraws the form at once.
    ''' </summary>
    Sub Restoration()
        SubjectTextBox.Enabled = True
        Me.Refresh()
    End Sub
#End Region

End Class
