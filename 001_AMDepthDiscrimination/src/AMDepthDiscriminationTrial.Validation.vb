' Reads calibration values from files and experiment settings from the form into the shared
' MainStartup fields. It checks them, derives five evenly spaced AM depths for a psychometric run,
' and can save the settings as a per-subject text file. InputDataValidation signals any failure by
' letting an exception reach its Catch block, which shows a message and returns False.
' SaveInputData calls it first and writes nothing unless it returns True. Both methods change the
' process-wide current directory, so relative file names depend on the order of those calls.
Imports System.IO

Partial Public Class AMDepthDiscriminationTrial
    Inherits System.Windows.Forms.Form

#Region "Data Input Validity"

    ''' <summary>
    ''' Returns True only when every check passes; MainStartup fields are updated along the way even
    ''' if a later check fails.
    ''' </summary>
    Function InputDataValidation() As Boolean


        ' Set when the depth-order message has already been shown, so the Catch block does not
        ' show it a second time.
        Dim AMDepthMessageShown As Boolean = False
        Try
            ' The three calibration files below are opened by relative name, so they are looked up
            ' in the temp directory; a missing file leaves the previous MainStartup value in
            ' place.
            System.IO.Directory.SetCurrentDirectory(MainStartup.TempDirectory)
            Dim line As String

            If System.IO.File.Exists("calib.txt") = True Then
                line = System.IO.File.ReadAllText("calib.txt")
                ' A file whose text is not a number makes CDbl throw, which ends validation
                ' through the Catch block.
                MainStartup.MeasuredVoltage = CDbl(line)
            End If

            If File.Exists("voltage.txt") = True Then
                line = System.IO.File.ReadAllText("voltage.txt")
                MainStartup.Voltage = CDbl(line)
            End If

            If File.Exists("Headphones.txt") = True Then
                line = System.IO.File.ReadAllText("Headphones.txt")
                MainStartup.HeadphonesEmits = CDbl(line)
            End If

            ' Called after the calibration files are loaded, so it sees the values just read.
            Dim objDalrolix As DalroLix = New DalroLix
            objDalrolix.CalcUZero()



            With MainStartup
                .HeadphonesEmits = Convert.ToDouble(MainStartup.HeadphonesEmits)
                .Voltage = Convert.ToDouble(MainStartup.Voltage)
                .MeasuredVoltage = Convert.ToDouble(MainStartup.MeasuredVoltage)

                MainStartup.SamplingRate = CInt(Convert.ToDouble(MainStartup.SamplingRate))

                ' For noise ("NB") experiments the frequency box is ignored and 1.0 is stored,
                ' which lets the zero-frequency check further down pass.
                If MainStartup.ExperimentType.ToUpper = "NB" Then MainStartup.SignalFrequency = 1.0# Else _
                    MainStartup.SignalFrequency = Convert.ToDouble(SignalFrequencyTextBox.Text)
                .SignalLevel = Convert.ToDouble(SignalLevelTextBox.Text)

                MainStartup.AMModulationRate = Convert.ToDouble(MainStartup.AMModulationRate)

                MainStartup.SignalDuration_MS = Convert.ToDouble(SignalDurationTextBox.Text)
                MainStartup.isi_MS = Convert.ToDouble(ISITextBox.Text)

                MainStartup.BaseLineAMModulationDepth = Convert.ToDouble(MainStartup.BaseLineAMModulationDepth)
                MainStartup.MaxLineAMModulationDepth = Convert.ToDouble(MainStartup.MaxLineAMModulationDepth)

            End With
            MainStartup.SteadyStateDuration = Convert.ToDouble(AMSteadyStateDurationTextBox.Text)
            MainStartup.SignalLevelRoving = Convert.ToDouble(RLRTextBox.Text)

            MainStartup.Method = MethodComboBox.Text
            MainStartup.Procedure = DecisionComboBox.Text
            MainStartup.AMSpacingType = CStr(AMSpacingTypeComboBox.SelectedItem)
            MainStartup.AMSpacingTypeIndex = AMSpacingTypeComboBox.SelectedIndex

            Dim ExperimentTypeString As String = MainStartup.ExperimentType
            If (ExperimentTypeString <> "sin".ToUpper And ExperimentTypeString <> "nb".ToUpper) Then
                ExperimentTypeTextBox.Text = ""
                Dim ExperimentTypeNum As Double = Convert.ToDouble("")
            End If

            Dim Ear As String = MainStartup.Ear
            ' Only R or L, in either letter case, is accepted; any other value fails through the
            ' same empty-string conversion.
            If (Ear <> "R" And Ear <> "r" And Ear <> "L" And Ear <> "l") Then
                Dim EarDouble As Double = Convert.ToDouble("")
            End If

            ' Psychometric mode forces 2 AFC with 2d1u in both MainStartup and the combo boxes,
            ' before the method and procedure checks run, so those checks then pass.
            If PsychometricFunctionCheckBox.Checked = True Then
                MainStartup.Method = "2 AFC"
                MethodComboBox.SelectedIndex = 0
                MainStartup.Procedure = "2d1u"
                DecisionComboBox.SelectedIndex = 0
            End If

            ' Any zero, negative or empty required value fails validation, and the sampling rate
            ' must be exactly 48000.
            If (MainStartup.HeadphonesEmits = 0 Or MainStartup.Voltage = 0 Or MainStartup.SamplingRate <> 48000 Or _
               MainStartup.MeasuredVoltage = 0 Or MainStartup.ExperimentType = "" Or MainStartup.Subject = "" Or _
               MainStartup.Ear = "" Or MainStartup.SignalFrequency = 0 Or MainStartup.SignalLevel = 0 _
               Or MainStartup.FMModulationRate < 0 Or MainStartup.InitialDeviation < 0 Or MainStartup.SignalDuration <= 0 _
               Or MainStartup.isi = 0 Or MainStartup.AMModulationRate < 0 Or MainStartup.AMModulationDepth < 0 _
               Or MainStartup.AMFMPhaseShift < 0) Then
                Dim InputDoubleVariable As Double = Convert.ToDouble("")
            End If

            If (MainStartup.Method <> "2 AFC") And (MainStartup.Method <> "3 AFC") Then
                Dim InputDoubleVariable As Double = Convert.ToDouble("")
            End If

            If (MainStartup.ExperimentType.ToUpper = "NB") Then

                ' Frequencies must stay below half the sampling rate minus one; at 48000 Hz that
                ' limit is 23999.
                If MainStartup.NBCentreFrequency < 0 Or MainStartup.NBCentreFrequency > MainStartup.SamplingRate / 2 - 1 Then
                    Dim InputDoubleVariable As Double = Convert.ToDouble("")
                End If

                ' Both band edges must lie inside (0, 23999]: centre 1000 with bandwidth 500 gives
                ' edges 750 and 1250 and passes, while centre 200 with bandwidth 400 gives a lower
                ' edge of 0 and fails.
                If (MainStartup.NBBandwidth < 0 Or MainStartup.NBBandwidth > MainStartup.SamplingRate / 2 - 1) Or _
                   ((MainStartup.NBCentreFrequency + 0.5 * MainStartup.NBBandwidth) > MainStartup.SamplingRate / 2 - 1 Or _
                    MainStartup.NBCentreFrequency - 0.5 * MainStartup.NBBandwidth <= 0.0) Then
                    Dim InputDoubleVariable As Double = Convert.ToDouble("")
                End If

            End If

            If (MainStartup.Procedure <> "3d1u") And (MainStartup.Procedure <> "2d1u") Then
                Dim InputDoubleVariable As Double = Convert.ToDouble("")
            End If

            ' Equal depths also fail here, so the branch below is reached only when the maximum is
            ' strictly larger.
            If MainStartup.MaxLineAMModulationDepth <= MainStartup.BaseLineAMModulationDepth Then
                MsgBox("Base-line AM depth must be smaller than the Max AM depth", MsgBoxStyle.OkOnly, MainStartup.Msg)
                AMDepthMessageShown = True
                Dim x As Double = Convert.ToDouble("")
            End If

            If MainStartup.MaxLineAMModulationDepth >= MainStartup.BaseLineAMModulationDepth _
            Then
                ' Index 0 is linear spacing. Base 0.1 and max 0.6 give a step of 0.1 and depths
                ' 0.2, 0.3, 0.4, 0.5, 0.6; the base depth itself is not among the five.
                If AMSpacingTypeComboBox.SelectedIndex = 0 Then 'Linear Scale
                    Dim AMDeltaDepth As Double = (MainStartup.MaxLineAMModulationDepth - MainStartup.BaseLineAMModulationDepth) / 5.0
                    MainStartup.AMDepthsPsychometric(1) = MainStartup.BaseLineAMModulationDepth + AMDeltaDepth
                    MainStartup.AMDepthsPsychometric(2) = MainStartup.BaseLineAMModulationDepth + 2 * AMDeltaDepth
                    MainStartup.AMDepthsPsychometric(3) = MainStartup.BaseLineAMModulationDepth + 3 * AMDeltaDepth
                    MainStartup.AMDepthsPsychometric(4) = MainStartup.BaseLineAMModulationDepth + 4 * AMDeltaDepth
                    MainStartup.AMDepthsPsychometric(5) = MainStartup.MaxLineAMModulationDepth
                Else
                    ' Other indexes space the squared depths evenly. Base 0 and max 1 give a step
                    ' of 0.2 and depths of about 0.447, 0.632, 0.775, 0.894 and 1.
                    Dim AMDeltaDepth As Double = (MainStartup.MaxLineAMModulationDepth ^ 2 - MainStartup.BaseLineAMModulationDepth ^ 2) / 5.0
                    MainStartup.AMDepthsPsychometric(1) = System.Math.Sqrt(MainStartup.BaseLineAMModulationDepth ^ 2 + AMDeltaDepth)
                    MainStartup.AMDepthsPsychometric(2) = System.Math.Sqrt(MainStartup.BaseLineAMModulationDepth ^ 2 + 2 * AMDeltaDepth)
                    MainStartup.AMDepthsPsychometric(3) = System.Math.Sqrt(MainStartup.BaseLineAMModulationDepth ^ 2 + 3 * AMDeltaDepth)
                    MainStartup.AMDepthsPsychometric(4) = System.Math.Sqrt(MainStartup.BaseLineAMModulationDepth ^ 2 + 4 * AMDeltaDepth)
                    MainStartup.AMDepthsPsychometric(5) = System.Math.Sqrt(MainStartup.MaxLineAMModulationDepth ^ 2)
                End If
            End If

            Dim strAMDepths As String = ""

            ' Slots 1 to 5 are used. The display string rounds to two decimals, while the first
            ' column of AMDDFinalRes keeps four.
            For Index As Integer = 1 To 5
                strAMDepths = (strAMDepths + Convert.ToString(Math.Round(MainStartup.AMDepthsPsychometric(Index), 2)) + ";  ")
                MainStartup.AMDDFinalRes(Index, 1) = Math.Round(MainStartup.AMDepthsPsychometric(Index), 4)
            Next

            RemainingAMDepthsTextBox.Text = strAMDepths

            Return True
        Catch ex As Exception
            ' Every exception lands here, whether it comes from a deliberate empty-string
            ' conversion or from a real parse error in a text box or file.
            MsgBox("Some input data are missing or they are in wrong format !!!", MsgBoxStyle.OkOnly, MainStartup.Msg)
            ' Adds the depth-order message only when that check was not the point of failure
            ' already reported.
            If Not AMDepthMessageShown AndAlso MainStartup.MaxLineAMModulationDepth <= MainStartup.BaseLineAMModulationDepth Then
                MsgBox("Base-line AM depth must be smaller than the Max AM depth", MsgBoxStyle.OkOnly, MainStartup.Msg)
            Else

            End If
            Return False
        End Try


    End Function

    Private Sub SaveInDtataButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveInDtataButton.Click
        SaveInputData()
    End Sub

    ''' <summary>
    ''' Saves nothing unless validation succeeds; the file goes under
    ''' ApplicationRootDirectory\Input_Data\&lt;Subject&gt;, and both folders are created when
    ''' absent.
    ''' </summary>
    Private Sub SaveInputData()

        If Me.InputDataValidation() = True Then

            ' Upper bound 27 gives 28 entries, indexes 0 to 27, each written as one line of the
            ' file.
            Dim strInputData(27) As String

            System.IO.Directory.SetCurrentDirectory(MainStartup.ApplicationRootDirectory)
            Dim subFolder As String = System.IO.Directory.GetCurrentDirectory()

            If Not System.IO.Directory.Exists("Input_Data") Then
                System.IO.Directory.CreateDirectory("Input_Data")
            End If
            System.IO.Directory.SetCurrentDirectory("Input_Data")

            ' The subject name is used directly as a folder name and as the base of the file name.
            If Not System.IO.Directory.Exists(MainStartup.Subject) Then
                System.IO.Directory.CreateDirectory(MainStartup.Subject)
            End If
            System.IO.Directory.SetCurrentDirectory(MainStartup.Subject)


            strInputData(0) = (" Input data to AM_Depth Discrimination software")

            strInputData(1) = Convert.ToString(MainStartup.ExperimentType)
            strInputData(2) = Convert.ToString(MainStartup.HeadphonesEmits)
            strInputData(3) = Convert.ToString(MainStartup.Voltage)
            strInputData(4) = Convert.ToString(MainStartup.SamplingRate)
            strInputData(5) = Convert.ToString(MainStartup.MeasuredVoltage)

            strInputData(6) = Convert.ToString(MainStartup.Subject)
            strInputData(7) = Convert.ToString(MainStartup.Ear)

            strInputData(8) = Convert.ToString(MainStartup.SignalFrequency)
            strInputData(9) = Convert.ToString(MainStartup.SignalLevel)

            strInputData(10) = Convert.ToString(MainStartup.AMModulationRate)
            strInputData(11) = Convert.ToString(MainStartup.BaseLineAMModulationDepth)
            strInputData(12) = Convert.ToString(MainStartup.MaxLineAMModulationDepth)
            strInputData(13) = Convert.ToString(MainStartup.SignalDuration_MS)
            strInputData(14) = Convert.ToString(MainStartup.isi_MS)

            strInputData(15) = Convert.ToString(MainStartup.SignalLevelRoving)
            ' The combo-box indexes are stored as numbers, not as item text.
            strInputData(16) = ModulatorStartingPhasesComboBox.SelectedIndex
            strInputData(17) = NumberofPairsComboBox.SelectedIndex

            ' Non-noise runs get a dash placeholder, so every later value keeps the same line
            ' position in the file.
            If MainStartup.ExperimentType.ToUpper = "NB" Then
                strInputData(18) = Convert.ToString(MainStartup.NBCentreFrequency)
                strInputData(19) = Convert.ToString(MainStartup.NBBandwidth)
            Else
                strInputData(18) = "-------"
                strInputData(19) = "-------"
            End If
            strInputData(20) = MainStartup.Method
            strInputData(21) = MainStartup.Procedure
            strInputData(22) = Convert.ToString(MainStartup.RiseFallTime)
            strInputData(23) = Convert.ToString(CInt(MethodProcedureCheckBox.CheckState))
            strInputData(24) = Convert.ToString(CInt(PsychometricFunctionCheckBox.CheckState))
            strInputData(25) = OrderOfPresentationComboBox.SelectedIndex
            strInputData(26) = Convert.ToString(MainStartup.SteadyStateDuration)
            strInputData(27) = Convert.ToString(AMSpacingTypeComboBox.SelectedIndex)

            Dim strInputFileName As String = ""
            strInputFileName = (MainStartup.Subject & ".in")
            ' These two names are reserved, in any letter case.
            If strInputFileName.ToUpperInvariant = "AMDEPTHDISCRIMINATIONSIN.IN" Or strInputFileName.ToUpperInvariant = "AMDEPTHDISCRIMINATIONNOISE.IN" Then
                MsgBox("File " & strInputFileName & " is protected, ReadOnly file." & vbCrLf _
                       & "Choose any other name for subject to run experiment.")
                ' The flag tells other code whether a file was written for this subject.
                MainStartup.DataHasBeenSaved = False
            Else

                ' An existing file with this name is overwritten.
                File.WriteAllLines(strInputFileName, strInputData)
                MainStartup.DataHasBeenSaved = True
            End If

            ' Restores the root directory once saving is done, so later relative paths resolve
            ' from it again.
            System.IO.Directory.SetCurrentDirectory(MainStartup.ApplicationRootDirectory)
        End If

    End Sub

#End Region
End Class
