' Collects and checks the settings for an amplitude-modulation depth discrimination run, mostly
' through a shared pattern: each input box stays ReadOnly until the mouse hovers over it, and when
' the mouse leaves, its text is parsed, range-checked and stored in MainStartup. Changing the
' baseline depth, the maximum depth or the spacing type refills the five test depths in
' MainStartup.AMDepthsPsychometric and AMDDFinalRes. InputDataValidation reads calibration files,
' re-parses the boxes and runs every cross-check. SaveInputData calls it first and writes a
' 27-line .in file only when it succeeds. AMDepthDiscriminationDataRestoration fills the controls
' back from MainStartup after a session.
Imports System.IO
Imports Microsoft.DirectX.DirectSound
Public Class AMDepthDiscriminationTrial
    Public SignalBuffer As SecondaryBuffer
    ''' <summary>
    ''' Declared without As, so the field is typed Object and any member call on it is late-bound; a
    ''' new DirectSound Device is created each time the form object is constructed.
    ''' </summary>
    Public SoundDevice = New Device()
    Private Const CR As String = vbCrLf
    ''' <summary>
    ''' Runs on every load of the form. It marks this setup as the active one, locks the boxes,
    ''' selects psychometric mode and copies the stored combo choices back into the combos.
    ''' </summary>
    Private Sub Trial_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'basic settings when a new setup window is uploaded/reuploaded
        MainStartup.POCZ()
        ' Exactly one of the six setup-present flags is left True, and it names this form;
        ' QuitBackButton_Click clears all six again.
        MainStartup.AMDepthDiscriminationTrialSetupPresent = True
        MainStartup.FMDepthDiscriminationTrialSetupPresent = False
        MainStartup.ModulationTrialSetupPresent = False
        MainStartup.IntensityDiscriminationTrialSetupPresent = False
        MainStartup.FrequencyDiscriminationTrialSetupPresent = False
        MainStartup.ModulationTypeDiscriminationTrialSetupPresent = False

        Me.Text = "AM Depth Discrimination Trial.    Psychometric function determination"


        ' Every box starts ReadOnly; the matching MouseHover handler unlocks it and the MouseLeave
        ' handler locks it again after validating.
        SubjectTextBox.ReadOnly = True
        EarTextBox.ReadOnly = True
        SignalFrequencyTextBox.ReadOnly = True
        SignalLevelTextBox.ReadOnly = True
        AMModulationRateTextBox.ReadOnly = True
        BaseLineAMDepthTextBox.ReadOnly = True
        MaxAMDepthTextBox.ReadOnly = True
        RemainingAMDepthsTextBox.ReadOnly = True
        SignalDurationTextBox.ReadOnly = True
        ISITextBox.ReadOnly = True
        RLRTextBox.ReadOnly = True
        NBCentreFrequencyTextBox.ReadOnly = True
        NBBandwidthTextBox.ReadOnly = True

        ' Unchecking MethodProcedureCheckBox and then checking PsychometricFunctionCheckBox raises
        ' the CheckedChanged handlers, which keep the two modes mutually exclusive, so the form
        ' opens in psychometric mode with the method group disabled.
        MethodComboBox.SelectedIndex = 0
        DecisionComboBox.SelectedIndex = 0
        MethodProcedureCheckBox.Checked = False
        MethodGroupBox.Enabled = False
        PsychometricFunctionCheckBox.Checked = True
        PsychometricFunctionGroupBox.Enabled = True

        ' Setting SelectedIndex raises SelectedIndexChanged, and that handler writes the same
        ' index back into MainStartup, so the stored value does not change.
        OrderOfPresentationComboBox.SelectedIndex = MainStartup.OrderOfPresentation

        NumberofPairsComboBox.SelectedIndex = MainStartup.NumberOfPairs

        ModulatorStartingPhasesComboBox.SelectedIndex = MainStartup.ModulatorStartingPhases

        RemainingAMDepthsTextBox.Text = ""

        ' Gives a new six-element array of zeros on each load; only indices 1 to 5 are ever filled
        ' or read in this class, so any depths left from before are discarded.
        ReDim MainStartup.AMDepthsPsychometric(5)

    End Sub


    ''' <summary>
    ''' Lets a subject name contain only ASCII letters, digits and spaces, because the name later
    ''' becomes a folder name and a file name in SaveInputData.
    ''' </summary>
    Private Sub SubjectTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SubjectTextBox.TextChanged
        Try
            Dim s As String = SubjectTextBox.Text
            Dim a As Integer
            For a = 0 To s.Length - 1
                ' Checks the character code against 48-57 (digits), 65-90 (upper case), 97-122
                ' (lower case) and 32 (space). For example, "J" is 74 and passes, while "-" is 45,
                ' fails every range and is removed.
                If (System.Convert.ToInt16(s(a)) < 48 Or System.Convert.ToInt16(s(a)) > 57) And (System.Convert.ToInt16(s(a)) < 65 Or System.Convert.ToInt16(s(a)) > 90) And (System.Convert.ToInt16(s(a)) < 97 Or System.Convert.ToInt16(s(a)) > 122) And System.Convert.ToInt16(s(a)) <> 32 Then

                    MsgBox(s(a) & "  -  invalid character in the name", , "Warning message")
                    ' The character that failed the check is dropped. Assigning Text re-raises
                    ' TextChanged, so the shortened name is checked again.
                    SubjectTextBox.Text = s.Remove(a, 1)
                    Exit For
                Else : MainStartup.Subject = s
                End If
            Next a
        Catch
            ' Any exception during the check empties the box, which in turn leaves
            ' MainStartup.Subject unchanged, because of the test below.
            SubjectTextBox.Text = ""
        End Try
        ' An empty box never overwrites the stored subject, so clearing the box keeps the previous
        ' MainStartup.Subject.
        If SubjectTextBox.Text <> "" Then
            MainStartup.Subject = SubjectTextBox.Text
        End If
    End Sub

    ''' <summary>
    ''' Upper-cases the entry only for the comparison. Anything other than one letter R or L empties
    ''' the box, which raises TextChanged again with an empty string.
    ''' </summary>
    Private Sub EarTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EarTextBox.TextChanged
        Try
            Dim s As String = EarTextBox.Text.ToUpper
            If (s <> "R") And (s <> "L") Then
                EarTextBox.Text = ""
            Else
                MainStartup.Ear = s
            End If
        Catch
            EarTextBox.Text = ""
        End Try
        ' Runs after both branches and stores the box text as typed, so an entry of "r" is first
        ' stored as "R" and then replaced by "r". The Ear checks in InputDataValidation accept
        ' both cases.
        MainStartup.Ear = EarTextBox.Text

    End Sub
    Public Function InputDataValidation() As Boolean
        Try
            ' Each calibration file is optional and read from the temp directory. When a file is
            ' absent, the value already in MainStartup is kept, and a value that is still zero
            ' fails the combined check further down.
            IO.Directory.SetCurrentDirectory(MainStartup.TempDirectory)
            If System.IO.File.Exists("calib.txt") Then
                Dim f As String
                f = System.IO.File.ReadAllText("calib.txt")
                MainStartup.MeasuredVoltage = CDbl(f)
            End If

            If System.IO.File.Exists("voltage.txt") Then
                Dim g As String
                g = System.IO.File.ReadAllText("voltage.txt")
                MainStartup.Voltage = CDbl(g)
            End If

            If System.IO.File.Exists("Headphones.txt") Then
                Dim h As String
                h = System.IO.File.ReadAllText("Headphones.txt")
                MainStartup.HeadphonesEmits = CDbl(h)
            End If
            'read temp files
            Dim aaa As DalroLix = New DalroLix
            aaa.CalcUZero()
            With MainStartup
                .HeadphonesEmits = Convert.ToDouble(MainStartup.HeadphonesEmits)
                .Voltage = Convert.ToDouble(MainStartup.Voltage)
                .MeasuredVoltage = Convert.ToDouble(MainStartup.MeasuredVoltage)
                ' The rate is truncated to an Integer, and the combined check below accepts only
                ' exactly 48000.
                .SamplingRate = CInt(Convert.ToDouble(MainStartup.SamplingRate))
                .SignalFrequency = Convert.ToDouble(SignalFrequencyTextBox.Text)
                .SignalLevel = Convert.ToDouble(SignalLevelTextBox.Text)
                .AMModulationRate = Convert.ToDouble(MainStartup.AMModulationRate)
                .SignalDuration = Convert.ToDouble(SignalDurationTextBox.Text)
                .isi = Convert.ToDouble(ISITextBox.Text)
                .BaseLineAMModulationDepth = Convert.ToDouble(MainStartup.BaseLineAMModulationDepth)
                .MaxLineAMModulationDepth = Convert.ToDouble(MainStartup.MaxLineAMModulationDepth)
            End With

            With MainStartup
                ' An empty or non-numeric steady-state box throws here, so validation fails until
                ' a steady-state time is entered.
                .SteadyStateDuration = Convert.ToDouble(AMSteadyStateDurationTextBox.Text)
                .SignalLevelRoving = Convert.ToDouble(RLRTextBox.Text)
                MainStartup.Method = MethodComboBox.Text
                MainStartup.Procedure = DecisionComboBox.Text
                .AMSpacingType = CStr(AMSpacingTypeComboBox.SelectedItem)
                .AMSpacingTypeIndex = AMSpacingTypeComboBox.SelectedIndex
            End With

            Select Case MainStartup.ExperimentType
                ' "nb".ToUpper evaluates to "NB", so the accepted types are SS and BN in any
                ' letter case, and NB only in upper case; any other value empties the type box and
                ' fails.
                Case "SS", "ss", "sS", "Ss", "BN", "bn", "bN", "Bn", "nb".ToUpper
                Case Else
                    ExperimentTypeTextBox.Text = ""
                    Dim p As Double
                    ' The conversion of an empty string always throws a FormatException; the same
                    ' device signals failure in the checks that follow.
                    p = Convert.ToDouble("")
            End Select

            Select Case MainStartup.Ear
                Case "R", "r", "L", "l"
                Case Else
                    Dim qq As Double
                    qq = Convert.ToDouble("")
            End Select

            ' Psychometric mode forces the method to "2 AFC" and the procedure to "2d1u", and
            ' resets both combos to their first item, whatever the user had selected.
            If PsychometricFunctionCheckBox.Checked = True Then
                MainStartup.Method = "2 AFC"
                MethodComboBox.SelectedIndex = 0
                MainStartup.Procedure = "2d1u"
                DecisionComboBox.SelectedIndex = 0
            End If
            ' A zero headphone, voltage or measured-voltage value, any sampling rate other than
            ' 48000, an empty type, subject or ear, a zero frequency, level or ISI, a non-positive
            ' duration, or any negative modulation parameter fails validation.
            If MainStartup.HeadphonesEmits = 0 Or MainStartup.Voltage = 0 Or MainStartup.SamplingRate <> 48000 Or MainStartup.MeasuredVoltage = 0 Or _
            MainStartup.ExperimentType = "" Or MainStartup.Subject = "" Or MainStartup.Ear = "" Or _
            MainStartup.SignalFrequency = 0 Or MainStartup.SignalLevel = 0 Or MainStartup.FMModulationRate < 0 Or _
            MainStartup.InitialDeviation < 0 Or MainStartup.SignalDuration <= 0 Or MainStartup.isi = 0 Or _
            MainStartup.AMModulationRate < 0 Or MainStartup.AMModulationDepth < 0 Or MainStartup.AMFMPhaseShift < 0 Then
                Dim qq As Double
                qq = Convert.ToDouble("")
            End If


            Select Case MainStartup.Method
                Case "2 AFC", "3 AFC"
                Case Else
                    Dim qq As Double
                    qq = Convert.ToDouble("")
            End Select

            ' For narrow-band noise, the band must fit between 0 Hz and half the sampling rate
            ' minus 1. At 48000 the limit is 23999, so a centre of 1000 with a bandwidth of 500
            ' gives edges of 750 and 1250 and passes, while a bandwidth of 2000 puts the lower
            ' edge at 0 and fails.
            If MainStartup.ExperimentType.ToUpper = "NB" Then
                If MainStartup.NBCentreFrequency < 0 Or MainStartup.NBCentreFrequency > (MainStartup.SamplingRate / 2) - 1 Then
                    Dim pp As Double
                    pp = Convert.ToDouble("")
                End If
                If MainStartup.NBBandwidth < 0 Or MainStartup.NBBandwidth > (MainStartup.SamplingRate / 2) - 1 Or _
                    (MainStartup.NBCentreFrequency + 0.5 * MainStartup.NBBandwidth > (MainStartup.SamplingRate / 2) - 1 Or _
                    MainStartup.NBCentreFrequency - 0.5 * MainStartup.NBBandwidth <= 0) Then
                    Dim qq As Double
                    qq = Convert.ToDouble("")
                End If
            End If

            ' Only the two procedure names offered by the decision combo are accepted.
            Select Case MainStartup.Procedure
                Case "3d1u", "2d1u"
                Case Else
                    Dim qq As Double
                    qq = Convert.ToDouble("")
            End Select
            ' Equal depths are rejected as well, because they would make every step of the depth
            ' spacing zero.
            If MainStartup.MaxLineAMModulationDepth <= MainStartup.BaseLineAMModulationDepth Then
                MsgBox("Base-line AM depth must be smaller than the Max AM depth", , "Warning message")
                Dim pp As Double
                pp = Convert.ToDouble("")
            End If
            ' Only reached when Max is strictly greater than Base, because the equal case has
            ' already thrown into the Catch.
            If MainStartup.MaxLineAMModulationDepth >= MainStartup.BaseLineAMModulationDepth Then
                If AMSpacingTypeComboBox.SelectedIndex = 0 Then
                    Dim a As Double
                    ' Linear spacing splits the range into five equal steps above the baseline.
                    ' For example, base 0.2 and max 0.7 give a step of 0.1 and depths of 0.3, 0.4,
                    ' 0.5, 0.6 and 0.7; the baseline itself is not one of the five.
                    a = (MainStartup.MaxLineAMModulationDepth - MainStartup.BaseLineAMModulationDepth) / 5
                    MainStartup.AMDepthsPsychometric(1) = MainStartup.BaseLineAMModulationDepth + a
                    MainStartup.AMDepthsPsychometric(2) = MainStartup.BaseLineAMModulationDepth + 2 * a
                    MainStartup.AMDepthsPsychometric(3) = MainStartup.BaseLineAMModulationDepth + 3 * a
                    MainStartup.AMDepthsPsychometric(4) = MainStartup.BaseLineAMModulationDepth + 4 * a
                    MainStartup.AMDepthsPsychometric(5) = MainStartup.MaxLineAMModulationDepth

                Else
                    Dim dd As Double
                    ' The other spacing type makes the squared depths equally spaced. For example,
                    ' base 0 and max 1 give dd = 0.2 and depths of about 0.447, 0.632, 0.775,
                    ' 0.894 and 1.
                    dd = ((MainStartup.MaxLineAMModulationDepth ^ 2) - (MainStartup.BaseLineAMModulationDepth ^ 2)) / 5
                    MainStartup.AMDepthsPsychometric(1) = Math.Sqrt((MainStartup.BaseLineAMModulationDepth ^ 2) + dd)
                    MainStartup.AMDepthsPsychometric(2) = Math.Sqrt((MainStartup.BaseLineAMModulationDepth ^ 2) + 2 * dd)
                    MainStartup.AMDepthsPsychometric(3) = Math.Sqrt((MainStartup.BaseLineAMModulationDepth ^ 2) + 3 * dd)
                    MainStartup.AMDepthsPsychometric(4) = Math.Sqrt((MainStartup.BaseLineAMModulationDepth ^ 2) + 4 * dd)
                    MainStartup.AMDepthsPsychometric(5) = Math.Sqrt((MainStartup.MaxLineAMModulationDepth ^ 2))

                End If
            End If
            ' The display shows each depth rounded to 2 decimals and followed by ";  ", while
            ' AMDDFinalRes column 1 keeps the same depths rounded to 4 decimals for the results.
            Dim s As String = ""
            Dim i As Integer
            For i = 1 To 5
                s = s & Convert.ToString(Math.Round(MainStartup.AMDepthsPsychometric(i), 2)) + ";  "
                MainStartup.AMDDFinalRes(i, 1) = Math.Round(MainStartup.AMDepthsPsychometric(i), 4)
            Next i
            RemainingAMDepthsTextBox.Text = s
            InputDataValidation = True

        Catch ex As Exception
            ' Shows one general message for every failure, and adds the depth-order message when
            ' that is the cause, so the depth case can show two warnings in a row.
            MsgBox("Some input data are missing or they are in wrong format !!!", , MainStartup.Msg)
            If MainStartup.MaxLineAMModulationDepth <= MainStartup.BaseLineAMModulationDepth Then
                MsgBox("Base-line AM depth must be smaller than the Max AM depth", , MainStartup.Msg)
            Else

            End If
            InputDataValidation = False
        End Try
    End Function

    Private Sub SaveInDtataButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveInDtataButton.Click

        SaveInputData()

    End Sub

    ''' <summary>
    ''' Writes the settings only after InputDataValidation has succeeded, to
    ''' &lt;ApplicationRootDirectory&gt;\Input_Data\&lt;Subject&gt;\&lt;Subject&gt;.in, creating
    ''' both folders when missing. It moves the process-wide current directory along the way and
    ''' sets it back to the root at the end.
    ''' </summary>
    Private Sub SaveInputData()
        If InputDataValidation() = True Then
            Dim st(26) As String
            Dim userprofile As String
            ' The relative paths used below depend on the current directory, so this first step
            ' fixes where Input_Data is created.
            IO.Directory.SetCurrentDirectory(MainStartup.ApplicationRootDirectory)
            userprofile = IO.Directory.GetCurrentDirectory()
            'system-independent method to avoid the hard-coding the directory and file separator
            If IO.Directory.Exists("Input_Data") = False Then
                IO.Directory.CreateDirectory("Input_Data")
            End If
            IO.Directory.SetCurrentDirectory("Input_Data")
            If IO.Directory.Exists(MainStartup.Subject) = False Then
                IO.Directory.CreateDirectory(MainStartup.Subject)
            End If
            IO.Directory.SetCurrentDirectory(MainStartup.Subject)
            ' The file has one value per line in a fixed order of 27 lines, 0 to 26, starting with
            ' a title line. Anything that reads these files relies on this order, so a new field
            ' should be appended at the end.
            st(0) = " Input data to AM_Depth Discrimination software"
            st(1) = Convert.ToString(MainStartup.ExperimentType)
            st(2) = Convert.ToString(MainStartup.HeadphonesEmits)
            st(3) = Convert.ToString(MainStartup.Voltage)
            st(4) = Convert.ToString(MainStartup.SamplingRate)
            st(5) = Convert.ToString(MainStartup.MeasuredVoltage)
            st(6) = Convert.ToString(MainStartup.Subject)
            st(7) = Convert.ToString(MainStartup.Ear)
            st(8) = Convert.ToString(MainStartup.SignalFrequency)
            st(9) = Convert.ToString(MainStartup.SignalLevel)
            st(10) = Convert.ToString(MainStartup.AMModulationRate)
            st(11) = Convert.ToString(MainStartup.BaseLineAMModulationDepth)
            st(12) = Convert.ToString(MainStartup.MaxLineAMModulationDepth)
            st(13) = Convert.ToString(MainStartup.SignalDuration)
            st(14) = Convert.ToString(MainStartup.isi)
            st(15) = Convert.ToString(MainStartup.SignalLevelRoving)
            ' The combo indices are stored rather than the item texts, and the Integer is
            ' converted to a String implicitly.
            st(16) = ModulatorStartingPhasesComboBox.SelectedIndex
            st(17) = NumberofPairsComboBox.SelectedIndex

            ' For types other than NB, placeholder dashes fill the two noise-band lines, so the
            ' line count stays at 27.
            If MainStartup.ExperimentType.ToUpper = "NB" Then
                st(18) = Convert.ToString(MainStartup.NBCentreFrequency)
                st(19) = Convert.ToString(MainStartup.NBBandwidth)
                st(20) = MainStartup.Method
                st(21) = MainStartup.Procedure
            Else
                st(18) = "-------"

                st(19) = "-------"
                st(20) = MainStartup.Method
                st(21) = MainStartup.Procedure
            End If

            ' CheckState is written as its integer value: 0 for unchecked and 1 for checked.
            st(22) = Convert.ToString(CType(MethodProcedureCheckBox.CheckState, Int32))
            st(23) = Convert.ToString(CType(PsychometricFunctionCheckBox.CheckState, Int32))
            st(24) = OrderOfPresentationComboBox.SelectedIndex
            st(25) = Convert.ToString(MainStartup.SteadyStateDuration)
            st(26) = Convert.ToString(AMSpacingTypeComboBox.SelectedIndex)


            Dim filename As String
            ' WriteAllLines overwrites any earlier file for the same subject.
            filename = MainStartup.Subject + ".in"

            IO.File.WriteAllLines(filename, st)
            IO.Directory.SetCurrentDirectory(MainStartup.ApplicationRootDirectory)

        Else
        End If

    End Sub


    ''' <summary>
    ''' Re-enables the subject box and repaints the form.
    ''' </summary>
    Public Sub Restoration()
        SubjectTextBox.Enabled = True
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Unlocks the frequency box while the pointer is over it; the leave handler locks it again and
    ''' validates the entry.
    ''' </summary>
    Private Sub SignalFrequencyTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles SignalFrequencyTextBox.MouseHover

        SignalFrequencyTextBox.ReadOnly = False
        HelpLabel.Text = "Enter the desired signal frequency in Hz." & CR & _
                         "The allowed range is 20 Hz to 20 kHz."
    End Sub

    Private Sub SignalFrequencyTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SignalFrequencyTextBox.MouseLeave

        SignalFrequencyTextBox.ReadOnly = True
        HelpLabel.Text = ""
        Try
            Dim d As Double

            ' Accepts 20 to 20000 Hz inclusive. A rejected value leaves two spaces in the box, and
            ' that blank text later fails to parse in InputDataValidation.
            d = Convert.ToDouble(DalroLix.CheckForComas(SignalFrequencyTextBox.Text))
            If d < 20 Or d > 20000 Then
                SignalFrequencyTextBox.Text = "  "
                MsgBox("Number (>=20 and =<20000 expected!!", , "Warning message")
            Else : MainStartup.SignalFrequency = d
                SignalFrequencyTextBox.Text = DalroLix.CheckForComas(SignalFrequencyTextBox.Text)

            End If
        Catch

            SignalFrequencyTextBox.Text = ""
        End Try

    End Sub

    ''' <summary>
    ''' Only unlocks the subject box; the character checks happen in TextChanged.
    ''' </summary>
    Private Sub SubjectTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles SubjectTextBox.MouseHover

        SubjectTextBox.ReadOnly = False
        HelpLabel.Text = "Enter subject name or  his/her initials." & CR & _
                         "Based on the subject's name/initials, input " & CR & _
                         "and output files will be created and updated. " & CR & _
                         "Therefore do not use symbols like \? /.,<> etc."
    End Sub

    Private Sub SubjectTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SubjectTextBox.MouseLeave

        HelpLabel.Text = ""
        SubjectTextBox.ReadOnly = True
    End Sub
    Private Sub SignalDurationTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles SignalDurationTextBox.MouseHover

        HelpLabel.Text = "This defines the duration of a single sinvewave" & CR & _
            "pulse presented to the subject in the trial." & CR & _
            "The duration should not be shorter than 100 ms" & CR & _
            "and longer than 5000 ms."
        SignalDurationTextBox.ReadOnly = False
        ISITextBox.ReadOnly = True

    End Sub

    ''' <summary>
    ''' Also handles SignalDurationTextBox. It accepts 100 to 5000 ms and stores the value in
    ''' MainStartup.SignalDuration_MS, while InputDataValidation parses the same box again into
    ''' MainStartup.SignalDuration.
    ''' </summary>
    Private Sub StimulusDurationTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SignalDurationTextBox.MouseLeave


        Try
            Dim d As Double
            d = Convert.ToDouble(DalroLix.CheckForComas(SignalDurationTextBox.Text))
            If d < 100 Or d > 5000 Then
                SignalDurationTextBox.Text = ""
                MsgBox("Number (>=100 and <5000) expexted!!", , "Warning message")
            Else : MainStartup.SignalDuration_MS = d
                SignalDurationTextBox.Text = DalroLix.CheckForComas(SignalDurationTextBox.Text)
            End If

        Catch
            SignalDurationTextBox.Text = ""
        End Try
        SignalDurationTextBox.ReadOnly = True

    End Sub

    ''' <summary>
    ''' Wired to both the signal-duration box and the ISI box, so hovering over the signal-duration
    ''' box also runs this handler.
    ''' </summary>
    Private Sub ISITextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles SignalDurationTextBox.MouseHover, ISITextBox.MouseHover

        HelpLabel.Text = "This defines the duration of an interval between" & CR & _
                         "each of two adjecent sinvewave pulses." & CR & _
                         "The interval should not be shorter than 0.1 s" & CR & _
                         "and longer than 2000 ms."
        ISITextBox.ReadOnly = False


    End Sub

    Private Sub ISITextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ISITextBox.MouseLeave

        HelpLabel.Text = ""
        ISITextBox.ReadOnly = True
        Try
            Dim d As Double
            d = Convert.ToDouble(DalroLix.CheckForComas(ISITextBox.Text))
            ' Zero is excluded and 2000 ms is the largest value allowed; an accepted value goes to
            ' MainStartup.isi_MS.
            If d <= 0 Or d > 2000 Then
                ISITextBox.Text = ""
                MsgBox("Number (>0 and <2000) expected!!", , "Warning message")
            Else : MainStartup.isi_MS = d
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

    ''' <summary>
    ''' Chooses the allowed level range by experiment type. AM, FM and SS use the sine limits; BN
    ''' and NB use the sine minimum with the noise maximum.
    ''' </summary>
    Private Sub SignalLevelTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SignalLevelTextBox.MouseLeave
        Dim s() As String
        HelpLabel.Text = ""
        SignalLevelTextBox.ReadOnly = True
        Try
            Dim g As Double
            g = Convert.ToDouble(DalroLix.CheckForComas(SignalLevelTextBox.Text))

            ' The sine range applies to AM, FM and SS types. The second check below applies the noise
            ' maximum to BN and NB, keeping the sine minimum.
            If (MainStartup.ExperimentType.ToUpper = "AM" Or MainStartup.ExperimentType.ToUpper = "FM" Or MainStartup.ExperimentType.ToUpper = "SS") And (g > MainStartup.MaxLevelForSine Or g < MainStartup.MinLevelForSine) Then

                ReDim s(4)
                s(0) = "Number from a range of ("
                s(1) = MainStartup.MinLevelForSine.ToString
                s(2) = " : "
                s(3) = MainStartup.MaxLevelForSine.ToString
                s(4) = ") expected!!"
                MsgBox((s(0) & s(1) & s(2) & s(3) & s(4)), , "Warning message")

                SignalLevelTextBox.Text = ""
            ElseIf MainStartup.ExperimentType.ToUpper = "AM" Or MainStartup.ExperimentType.ToUpper = "FM" Or MainStartup.ExperimentType.ToUpper = "SS" Then
                MainStartup.SignalLevel = g
                SignalLevelTextBox.Text = DalroLix.CheckForComas(SignalLevelTextBox.Text)
            End If
            If (MainStartup.ExperimentType.ToUpper = "BN" Or MainStartup.ExperimentType.ToUpper = "NB") And (g > MainStartup.MaxLevelForNoise Or g < MainStartup.MinLevelForSine) Then
                ReDim s(4)
                s(0) = "Number from a range of ("
                s(1) = MainStartup.MinLevelForSine.ToString
                s(2) = " : "
                s(3) = MainStartup.MaxLevelForNoise.ToString
                s(4) = ") expected!!"
                MsgBox((s(0) & s(1) & s(2) & s(3) & s(4)), , "Warning message")

                SignalLevelTextBox.Text = ""
            ElseIf MainStartup.ExperimentType.ToUpper <> "AM" And MainStartup.ExperimentType.ToUpper <> "FM" And MainStartup.ExperimentType.ToUpper <> "SS" Then
                MainStartup.SignalLevel = g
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

        HelpLabel.Text = "Press this button to load previously used" & CR & _
                         "input data. An example of input data " & CR & _
                         "can be found in the example file."
    End Sub

    Private Sub LoadInDataButton_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LoadInDataButton.MouseLeave

        HelpLabel.Text = ""
    End Sub

    Private Sub SaveInDtataButton_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveInDtataButton.MouseHover

        HelpLabel.Text = "Press this button to save input data." & CR & _
                         "Note that all fields must be correctly filled in." & CR & _
                         "Name of the file will be automatically composed" & CR & _
                         "based on the subject name."
    End Sub


    Private Sub SaveInDtataButton_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveInDtataButton.MouseLeave

        HelpLabel.Text = ""
    End Sub

    Private Sub StartButton_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles StartButton.MouseHover

        HelpLabel.Text = "Press this button to start main experiment." & CR & _
                         "There will be a brief pause while the stimuli are created."
    End Sub

    Private Sub StartButton_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles StartButton.MouseLeave

        HelpLabel.Text = ""
    End Sub


    Private Sub RLRTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles RLRTextBox.MouseHover


        HelpLabel.Text = "Enter the range of random level change in dB."
        RLRTextBox.ReadOnly = False

    End Sub

    ''' <summary>
    ''' The roving range is accepted from 0 to 10 dB inclusive and stored in
    ''' MainStartup.SignalLevelRoving.
    ''' </summary>
    Private Sub RLRTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles RLRTextBox.MouseLeave

        HelpLabel.Text = ""
        RLRTextBox.ReadOnly = True
        Try
            Dim lvl As Double
            lvl = Convert.ToDouble(DalroLix.CheckForComas(RLRTextBox.Text))
            If lvl < 0 Or lvl > 10 Then
                RLRTextBox.Text = ""
                MsgBox("Number >=0 and <10 expected!", , "Warning message")
            Else
                MainStartup.SignalLevelRoving = lvl
                RLRTextBox.Text = DalroLix.CheckForComas(RLRTextBox.Text)
            End If
        Catch
            RLRTextBox.Text = ""
        End Try

    End Sub

    ''' <summary>
    ''' Sets the experiment type and switches the form between a sine carrier and a noise band. NB
    ''' disables the frequency box and shows the noise-band group; any other type re-enables the
    ''' frequency box and hides the group.
    ''' </summary>
    Private Sub ExperimentTypeTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExperimentTypeTextBox.MouseLeave
        Try
            Dim s As String
            s = ExperimentTypeTextBox.Text
            ' The comparison is case-sensitive against "SS" and "NB", so a lowercase entry such as
            ' "nb" is cleared.
            If s <> "ss".ToUpper And s <> "nb".ToUpper Then
                ExperimentTypeTextBox.Text = ""
            Else
                MainStartup.ExperimentType = s.ToUpper
            End If
        Catch
            ExperimentTypeTextBox.Text = ""

        End Try
        ' Runs after both branches, so a rejected entry stores an empty type in MainStartup as
        ' well.
        MainStartup.ExperimentType = ExperimentTypeTextBox.Text.ToUpper
        ExperimentTypeTextBox.Text = MainStartup.ExperimentType

        If MainStartup.ExperimentType.ToUpper = "NB" Then
            SignalFrequencyTextBox.Enabled = False
            If MainStartup.ExperimentType.ToUpper = "NB" Then
                NBGroupBox.Visible = True
            End If
        Else
            SignalFrequencyTextBox.Enabled = True
        End If

        If MainStartup.ExperimentType.ToUpper <> "NB" Then
            NBGroupBox.Visible = False
        End If
        ExperimentTypeTextBox.ReadOnly = True
    End Sub

    Private Sub ExperimentTypeTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExperimentTypeTextBox.MouseHover

        HelpLabel.Text = "SS and NB are available. In the SS option, a Sine" & CR & _
                          "Signal is a carrier while NB stands for Narrow Band" & CR & _
                          "of noise. AM index gets constant predefined values."

        ExperimentTypeTextBox.ReadOnly = False
    End Sub


    ''' <summary>
    ''' Accepts rates from 0 to 100. An out-of-range value only shows a warning: the box keeps its
    ''' text and MainStartup.AMModulationRate keeps its previous value.
    ''' </summary>
    Private Sub AMModulationRateTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles AMModulationRateTextBox.MouseLeave


        HelpLabel.Text = ""
        AMModulationRateTextBox.ReadOnly = True
        Try
            Dim freq As Double
            freq = Convert.ToDouble(DalroLix.CheckForComas(AMModulationRateTextBox.Text))
            If freq < 0 Or freq > 100 Then
                MsgBox("Number >0 and <100 expected!", , "Warning message")

            Else
                MainStartup.AMModulationRate = freq
                AMModulationRateTextBox.Text = DalroLix.CheckForComas(AMModulationRateTextBox.Text)
                ' The steady-state time must fit in half a modulation period, which is 500/rate
                ' ms. For example, at 4 Hz the limit is 125 ms, so a steady state of 100 ms gives
                ' a transition of 25 ms, while a new rate of 10 Hz (limit 50 ms) clears both
                ' boxes.
                If AMSteadyStateDurationTextBox.Text <> "" And MainStartup.SteadyStateDuration > 1000 * (0.5 / MainStartup.AMModulationRate) Then
                    AMSteadyStateDurationTextBox.Text = ""
                    TransitionDurationTextBox.Text = ""
                    MsgBox("You have to specify steady state time", , MainStartup.Msg)
                ElseIf AMSteadyStateDurationTextBox.Text <> "" Then
                    ' A steady-state time that still fits gives a new transition time, as its own box does.
                    MainStartup.TransitionDuration = Math.Round((1000 / MainStartup.AMModulationRate) / 2 - MainStartup.SteadyStateDuration, 1)
                    TransitionDurationTextBox.Text = Convert.ToString(MainStartup.TransitionDuration)
                End If
            End If
        Catch

            AMModulationRateTextBox.Text = ""
        End Try
    End Sub

    Private Sub AMModulationRateTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles AMModulationRateTextBox.MouseHover

        HelpLabel.Text = "Enter the AM modulation rate."
        AMModulationRateTextBox.ReadOnly = False
    End Sub

    ''' <summary>
    ''' Does nothing while the box is empty. Otherwise it stores a depth from 0 to 1 and refills the
    ''' five test depths, but only when a maximum depth is also present and greater than the
    ''' baseline.
    ''' </summary>
    Private Sub BaseLineAMDepthTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles BaseLineAMDepthTextBox.MouseLeave

        HelpLabel.Text = ""

        If BaseLineAMDepthTextBox.Text <> "" Then
            BaseLineAMDepthTextBox.ReadOnly = True
            Try
                Dim depth As Double
                depth = Convert.ToDouble(DalroLix.CheckForComas(BaseLineAMDepthTextBox.Text))
                If depth < 0 Or depth > 1 Then
                    BaseLineAMDepthTextBox.Text = ""
                    MsgBox("Number >=0 and <=1 expected!", , "Warning message")
                Else
                    MainStartup.BaseLineAMModulationDepth = depth
                    BaseLineAMDepthTextBox.Text = DalroLix.CheckForComas(BaseLineAMDepthTextBox.Text)
                End If

            Catch

                BaseLineAMDepthTextBox.Text = ""
            End Try

            ' Without a maximum, the remaining-depths display and the max box are cleared, so the
            ' depth list is never shown from only one end of the range.
            If MaxAMDepthTextBox.Text <> "" Then

                ' Compares the stored MainStartup values rather than the box texts. A rejected
                ' baseline leaves the earlier stored value in place, and that value is what gets
                ' compared here.
                If MainStartup.MaxLineAMModulationDepth <= MainStartup.BaseLineAMModulationDepth Then
                    MsgBox("Base-line AM depth must be smaller than the Max AM depth", , MainStartup.Msg)
                    RemainingAMDepthsTextBox.Text = ""
                    MaxAMDepthTextBox.Text = ""
                    BaseLineAMDepthTextBox.Text = ""
                ElseIf MainStartup.MaxLineAMModulationDepth > MainStartup.BaseLineAMModulationDepth Then
                    ' The same two spacing formulas as in InputDataValidation; the five depths
                    ' must come out the same whichever control last triggered the calculation.
                    If AMSpacingTypeComboBox.SelectedIndex = 0 Then
                        Dim a As Double
                        a = (MainStartup.MaxLineAMModulationDepth - MainStartup.BaseLineAMModulationDepth) / 5
                        MainStartup.AMDepthsPsychometric(1) = MainStartup.BaseLineAMModulationDepth + a
                        MainStartup.AMDepthsPsychometric(2) = MainStartup.BaseLineAMModulationDepth + 2 * a
                        MainStartup.AMDepthsPsychometric(3) = MainStartup.BaseLineAMModulationDepth + 3 * a
                        MainStartup.AMDepthsPsychometric(4) = MainStartup.BaseLineAMModulationDepth + 4 * a
                        MainStartup.AMDepthsPsychometric(5) = MainStartup.MaxLineAMModulationDepth
                    Else
                        Dim dd As Double
                        dd = ((MainStartup.MaxLineAMModulationDepth ^ 2) - (MainStartup.BaseLineAMModulationDepth ^ 2)) / 5
                        MainStartup.AMDepthsPsychometric(1) = Math.Sqrt((MainStartup.BaseLineAMModulationDepth ^ 2) + dd)
                        MainStartup.AMDepthsPsychometric(2) = Math.Sqrt((MainStartup.BaseLineAMModulationDepth ^ 2) + 2 * dd)
                        MainStartup.AMDepthsPsychometric(3) = Math.Sqrt((MainStartup.BaseLineAMModulationDepth ^ 2) + 3 * dd)
                        MainStartup.AMDepthsPsychometric(4) = Math.Sqrt((MainStartup.BaseLineAMModulationDepth ^ 2) + 4 * dd)
                        MainStartup.AMDepthsPsychometric(5) = Math.Sqrt((MainStartup.MaxLineAMModulationDepth ^ 2))

                    End If


                    Dim s As String = ""
                    Dim i As Integer

                    For i = 1 To 5
                        s = s + Convert.ToString(Math.Round(MainStartup.AMDepthsPsychometric(i), 2)) + ";  "
                        MainStartup.AMDDFinalRes(i, 1) = Math.Round(MainStartup.AMDepthsPsychometric(i), 4)
                    Next i
                    RemainingAMDepthsTextBox.Text = s
                End If
            Else
                MaxAMDepthTextBox.Text = ""
                RemainingAMDepthsTextBox.Text = ""
            End If
        End If
    End Sub

    Private Sub BaseLineAMDepthTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles BaseLineAMDepthTextBox.MouseHover

        HelpLabel.Text = "Enter the modulation depth (0 to 1 range)."
        BaseLineAMDepthTextBox.ReadOnly = False
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        DalroLix.CheckForComas("999,222")
    End Sub


    ''' <summary>
    ''' Accepts a centre frequency from 0 up to half the sampling rate minus 1, and stores it in
    ''' MainStartup.NBCentreFrequency.
    ''' </summary>
    Private Sub NBCentreFrequencyTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles NBCentreFrequencyTextBox.MouseLeave

        NBCentreFrequencyTextBox.ReadOnly = True
        HelpLabel.Text = ""
        Try
            Dim d As Double

            d = Convert.ToDouble(DalroLix.CheckForComas(NBCentreFrequencyTextBox.Text))
            If d < 0 Or d > (MainStartup.SamplingRate / 2) - 1 Then
                NBCentreFrequencyTextBox.Text = "  "
                MsgBox("Number (>0 and <" & Convert.ToString((MainStartup.SamplingRate / 2) - 1) & " expected!!", , "Warning message")
            Else : MainStartup.NBCentreFrequency = d
                NBCentreFrequencyTextBox.Text = DalroLix.CheckForComas(NBCentreFrequencyTextBox.Text)

            End If
        Catch

            NBCentreFrequencyTextBox.Text = ""
        End Try

    End Sub

    Private Sub NBCentreFrequencyTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles NBCentreFrequencyTextBox.MouseHover

        HelpLabel.Text = "Enter centre frequency of the noiseband,"
        NBCentreFrequencyTextBox.ReadOnly = False
    End Sub

    ''' <summary>
    ''' Checks the bandwidth against the centre frequency already stored, so the centre should be
    ''' entered first. A band whose upper edge exceeds half the sampling rate minus 1, or whose
    ''' lower edge is at or below 0, is rejected.
    ''' </summary>
    Private Sub BandwidthTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles NBBandwidthTextBox.MouseLeave

        NBBandwidthTextBox.ReadOnly = True
        HelpLabel.Text = ""
        Try
            Dim d As Double

            d = Convert.ToDouble(DalroLix.CheckForComas(NBBandwidthTextBox.Text))
            If (d < 0 Or d > (MainStartup.SamplingRate / 2) - 1) Or _
                ((MainStartup.NBCentreFrequency + 0.5 * d > (MainStartup.SamplingRate / 2) - 1) Or (MainStartup.NBCentreFrequency - 0.5 * d <= 0)) Then
                NBBandwidthTextBox.Text = "  "
                MsgBox("The highest frequency in the band is higher than half of sampling rate," & vbCrLf & _
                                             "or the lowest one is less than zero!!!", , "Warning message")
            Else : MainStartup.NBBandwidth = d
                NBBandwidthTextBox.Text = DalroLix.CheckForComas(NBBandwidthTextBox.Text)

            End If
        Catch

            NBBandwidthTextBox.Text = ""
        End Try
    End Sub

    Private Sub NBBandwidthTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles NBBandwidthTextBox.MouseHover


        HelpLabel.Text = "Enter bandwidth of the noiseband in Hertz,"
        NBBandwidthTextBox.ReadOnly = False
    End Sub

    ''' <summary>
    ''' Clears all six setup-present flags, so no setup counts as open, then closes this form and
    ''' brings the starting form back and enables it.
    ''' </summary>
    Private Sub QuitBackButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QuitBackButton.Click

        'visiual set up: hide active windows and unhide the starting one
        MainStartup.ModulationTrialSetupPresent = False
        MainStartup.IntensityDiscriminationTrialSetupPresent = False
        MainStartup.AMDepthDiscriminationTrialSetupPresent = False
        MainStartup.FrequencyDiscriminationTrialSetupPresent = False
        MainStartup.FMDepthDiscriminationTrialSetupPresent = False
        MainStartup.ModulationTypeDiscriminationTrialSetupPresent = False

        Hide()

        Close()
        MainStartup.Show()
        MainStartup.EnableStartingForm()
    End Sub

    ''' <summary>
    ''' Fills the controls from MainStartup after a session. Setting the subject and ear texts
    ''' raises their TextChanged handlers, so those values are checked again. Unlike
    ''' InputDataValidation, this method has no Try block, so the FormatException thrown by its
    ''' checks reaches its caller.
    ''' </summary>
    Public Sub AMDepthDiscriminationDataRestoration()
        Console.WriteLine(CStr(OrderOfPresentationComboBox.SelectedIndex) & "    " & OrderOfPresentationComboBox.SelectedItem)
        'Restore dialog box while coming back from performance of Session
        ExperimentTypeTextBox.Text = MainStartup.ExperimentType
        SubjectTextBox.Text = MainStartup.Subject
        EarTextBox.Text = MainStartup.Ear
        ' The Double values are assigned to Text through implicit conversion to String.
        SignalFrequencyTextBox.Text = Convert.ToDouble(MainStartup.SignalFrequency)
        SignalLevelTextBox.Text = Convert.ToDouble(MainStartup.SignalLevel)
        SignalDurationTextBox.Text = Convert.ToDouble(MainStartup.SignalDuration)
        ISITextBox.Text = Convert.ToDouble(MainStartup.isi)
        AMModulationRateTextBox.Text = Convert.ToDouble(MainStartup.AMModulationRate)
        BaseLineAMDepthTextBox.Text = Convert.ToDouble(MainStartup.BaseLineAMModulationDepth)
        MaxAMDepthTextBox.Text = Convert.ToDouble(MainStartup.MaxLineAMModulationDepth)
        RLRTextBox.Text = MainStartup.SignalLevelRoving
        AMSpacingTypeComboBox.SelectedIndex = MainStartup.AMSpacingTypeIndex
        AMSpacingTypeComboBox.SelectedItem = MainStartup.AMSpacingType
        AMSteadyStateDurationTextBox.Text = Convert.ToDouble(MainStartup.SteadyStateDuration)
        ' Recomputes the transition as half a period minus the steady state, without the 1-decimal
        ' rounding used in the steady-state handler. For example, at 8 Hz with a 40 ms steady
        ' state, this gives 62.5 - 40 = 22.5.
        MainStartup.TransitionDuration = ((1000 / MainStartup.AMModulationRate) / 2) - MainStartup.SteadyStateDuration
        TransitionDurationTextBox.ReadOnly = False 'make it not ReadOnly, so that text can be changed
        TransitionDurationTextBox.Text = Convert.ToString(MainStartup.TransitionDuration)
        TransitionDurationTextBox.ReadOnly = True 'make it  ReadOnly, so that user cannot change the text
        ' Each combo is restored by item text, looked up from the stored index.
        OrderOfPresentationComboBox.Text = OrderOfPresentationComboBox.Items(MainStartup.OrderOfPresentation)
        NumberofPairsComboBox.Text = NumberofPairsComboBox.Items(MainStartup.NumberOfPairs)
        ModulatorStartingPhasesComboBox.Text = ModulatorStartingPhasesComboBox.Items(MainStartup.ModulatorStartingPhases)

        If MainStartup.ExperimentType.ToUpper = "NB" Then
            NBCentreFrequencyTextBox.Text = Convert.ToDouble(MainStartup.NBCentreFrequency)
            NBBandwidthTextBox.Text = Convert.ToDouble(MainStartup.NBBandwidth)

            MethodComboBox.Text = MainStartup.Method
            DecisionComboBox.Text = MainStartup.Procedure
        Else : MethodComboBox.Text = MainStartup.Method
            DecisionComboBox.Text = MainStartup.Procedure
        End If

        IO.Directory.SetCurrentDirectory(MainStartup.ApplicationRootDirectory)

        Select Case MainStartup.Method
            Case "2 AFC", "3 AFC"
            Case Else
                Dim qq As Double
                qq = Convert.ToDouble("")
        End Select

        Select Case MainStartup.Procedure
            Case "2d1u", "3d1u"
            Case Else
                Dim qq As Double
                qq = Convert.ToDouble("")
        End Select
        ' Takes the type back from the box as typed, without upper-casing it, before the type
        ' check below.
        MainStartup.ExperimentType = ExperimentTypeTextBox.Text

        Select Case MainStartup.ExperimentType
            Case "SS", "ss", "sS", "Ss", "BN", "bn", "bN", "Bn", "nb".ToUpper
            Case Else : ExperimentTypeTextBox.Text = ""

                Dim p As Double
                p = Convert.ToDouble("")
        End Select

        If MainStartup.ExperimentType <> "nb".ToUpper Then
            NBGroupBox.Visible = False
            SignalFrequencyTextBox.Enabled = True
        End If

        Select Case MainStartup.Ear
            ' "r".ToUpper and "l".ToUpper evaluate to "R" and "L", so both letter cases of each
            ' ear are accepted.
            Case "r".ToUpper, "l".ToUpper, "r", "l"
            Case Else
                Dim qq As Double
                qq = Convert.ToDouble("")
        End Select

        If ExperimentTypeTextBox.Text.ToUpper = "NB" Then

            SignalFrequencyTextBox.Enabled = False

        End If
        If ExperimentTypeTextBox.Text.ToUpper = "NB" Then

            NBGroupBox.Visible = True
        Else : NBGroupBox.Visible = False
        End If

        Dim s As String = ""
        Dim i As Integer
        ' Rebuilds the display from the stored depth array without recalculating it, so it shows
        ' whatever the last depth calculation left there.
        For i = 1 To 5
            s = s + Convert.ToString(Math.Round(MainStartup.AMDepthsPsychometric(i), 2)) + ";  "

        Next i
        RemainingAMDepthsTextBox.Text = s

    End Sub

    ''' <summary>
    ''' Stores a maximum depth from 0 to 1 only when a baseline is also present, then refills the
    ''' five depths in the same way as the baseline handler.
    ''' </summary>
    Private Sub MaxAMDepthTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaxAMDepthTextBox.MouseLeave


        HelpLabel.Text = ""
        MaxAMDepthTextBox.ReadOnly = True
        If MaxAMDepthTextBox.Text <> "" Then

            ' When no baseline has been entered, the maximum is not parsed at all, and the depth
            ' display is cleared.
            If BaseLineAMDepthTextBox.Text <> "" Then

                Try
                    Dim depth As Double
                    depth = Convert.ToDouble(DalroLix.CheckForComas(MaxAMDepthTextBox.Text))
                    If depth < 0 Or depth > 1 Then
                        MaxAMDepthTextBox.Text = ""
                        MsgBox("Number >=0 and <=1 expected!", , "Warning message")
                    Else
                        MainStartup.MaxLineAMModulationDepth = depth
                        MaxAMDepthTextBox.Text = DalroLix.CheckForComas(MaxAMDepthTextBox.Text)
                    End If

                Catch
                    MaxAMDepthTextBox.Text = ""
                End Try
                If BaseLineAMDepthTextBox.Text <> "" Then

                    ' Clears both depth boxes and the display when the order is wrong, but
                    ' MainStartup keeps the rejected values until new ones are accepted.
                    If MainStartup.MaxLineAMModulationDepth <= MainStartup.BaseLineAMModulationDepth Then
                        MsgBox("Base-line AM depth must be smaller than the Max AM depth", , MainStartup.Msg)
                        RemainingAMDepthsTextBox.Text = ""
                        MaxAMDepthTextBox.Text = ""
                        BaseLineAMDepthTextBox.Text = ""
                    ElseIf AMSpacingTypeComboBox.SelectedIndex = 0 Then
                        Dim a As Double
                        a = (MainStartup.MaxLineAMModulationDepth - MainStartup.BaseLineAMModulationDepth) / 5
                        MainStartup.AMDepthsPsychometric(1) = MainStartup.BaseLineAMModulationDepth + a
                        MainStartup.AMDepthsPsychometric(2) = MainStartup.BaseLineAMModulationDepth + 2 * a
                        MainStartup.AMDepthsPsychometric(3) = MainStartup.BaseLineAMModulationDepth + 3 * a
                        MainStartup.AMDepthsPsychometric(4) = MainStartup.BaseLineAMModulationDepth + 4 * a
                        MainStartup.AMDepthsPsychometric(5) = MainStartup.MaxLineAMModulationDepth
                    Else
                        Dim dd As Double
                        dd = ((MainStartup.MaxLineAMModulationDepth ^ 2) - (MainStartup.BaseLineAMModulationDepth ^ 2)) / 5
                        MainStartup.AMDepthsPsychometric(1) = Math.Sqrt((MainStartup.BaseLineAMModulationDepth ^ 2) + dd)
                        MainStartup.AMDepthsPsychometric(2) = Math.Sqrt((MainStartup.BaseLineAMModulationDepth ^ 2) + 2 * dd)
                        MainStartup.AMDepthsPsychometric(3) = Math.Sqrt((MainStartup.BaseLineAMModulationDepth ^ 2) + 3 * dd)
                        MainStartup.AMDepthsPsychometric(4) = Math.Sqrt((MainStartup.BaseLineAMModulationDepth ^ 2) + 4 * dd)
                        MainStartup.AMDepthsPsychometric(5) = Math.Sqrt((MainStartup.MaxLineAMModulationDepth ^ 2))
                    End If

                    Dim s As String = ""
                    Dim i As Integer


                    For i = 1 To 5
                        s = s + Convert.ToString(Math.Round(MainStartup.AMDepthsPsychometric(i), 2)) + ";  "
                        MainStartup.AMDDFinalRes(i, 1) = Math.Round(MainStartup.AMDepthsPsychometric(i), 4)
                    Next i
                    RemainingAMDepthsTextBox.Text = s
                End If
            Else : BaseLineAMDepthTextBox.Text = ""
                RemainingAMDepthsTextBox.Text = ""
            End If
        End If
    End Sub

    Private Sub MaxAMDepthTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaxAMDepthTextBox.MouseHover

        HelpLabel.Text = "Enter the modulation depth (0 to 1  range)."
        MaxAMDepthTextBox.ReadOnly = False
    End Sub

    ''' <summary>
    ''' Keeps this box and MethodProcedureCheckBox opposite to each other. Changing the other box
    ''' raises its handler, which sets this box to the state it already has, so no further event
    ''' fires and the chain stops after one round.
    ''' </summary>
    Private Sub PsychometricFunctionCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PsychometricFunctionCheckBox.CheckedChanged
        If PsychometricFunctionCheckBox.CheckState = CheckState.Checked Then
            MethodProcedureCheckBox.CheckState = CheckState.Unchecked
            MethodGroupBox.Enabled = False
            PsychometricFunctionGroupBox.Enabled = True
        End If
        If PsychometricFunctionCheckBox.CheckState = CheckState.Unchecked Then
            MethodProcedureCheckBox.CheckState = CheckState.Checked
            MethodGroupBox.Enabled = True
            PsychometricFunctionGroupBox.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' The mirror of the psychometric handler: checking one box enables its group and unchecks and
    ''' disables the other.
    ''' </summary>
    Private Sub MethodProcedureCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MethodProcedureCheckBox.CheckedChanged
        If MethodProcedureCheckBox.CheckState = CheckState.Checked Then
            PsychometricFunctionCheckBox.CheckState = CheckState.Unchecked
            PsychometricFunctionGroupBox.Enabled = False
            MethodGroupBox.Enabled = True
        End If
        If MethodProcedureCheckBox.CheckState = CheckState.Unchecked Then
            PsychometricFunctionCheckBox.CheckState = CheckState.Checked
            PsychometricFunctionGroupBox.Enabled = True
            MethodGroupBox.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Each of the three option combos stores only its selected index in MainStartup; the item
    ''' texts are looked up again from that index when the form is restored.
    ''' </summary>
    Private Sub OrderOfPresentationComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OrderOfPresentationComboBox.SelectedIndexChanged
        MainStartup.OrderOfPresentation = OrderOfPresentationComboBox.SelectedIndex
    End Sub

    Private Sub ModulatorStartingPhasesComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ModulatorStartingPhasesComboBox.SelectedIndexChanged
        MainStartup.ModulatorStartingPhases = ModulatorStartingPhasesComboBox.SelectedIndex
    End Sub

    Private Sub NumberofPairsComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumberofPairsComboBox.SelectedIndexChanged
        MainStartup.NumberOfPairs = NumberofPairsComboBox.SelectedIndex
    End Sub

    Private Sub ModulatorStartingPhasesComboBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles ModulatorStartingPhasesComboBox.MouseHover
        HelpLabel.Text = "ZERO - refers to zero phase in each intervals" & CR & "SAME - non zero phases but the same in two intervals" & CR & "RANDOM - random phases in two intervals"

    End Sub

    Private Sub OrderOfPresentationComboBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles OrderOfPresentationComboBox.MouseHover
        HelpLabel.Text = "Random - refers to ranndom order of trials" & CR & "Max2Min - from the highest to lowest difference" & CR & "Min2Max- from the lowest to highest  difference"
    End Sub

    Private Sub NumberofPairsComboBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumberofPairsComboBox.MouseHover
        HelpLabel.Text = "Number of signal pairs to be presented." & CR & "The avaliable options are 30 and 55." & CR & _
                         "First 5 pairs are always practising ones." & CR & "The final score does not take them into accout."
    End Sub

    Private Sub RemainingAMDepthsTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles RemainingAMDepthsTextBox.MouseHover
        HelpLabel.Text = "This is a ReadOnly box. It shows AM depths " & CR & "automatically calculated based on Baseline" & CR & _
        "and Max. AM depths"
    End Sub

    Private Sub NumberofPairsComboBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumberofPairsComboBox.MouseLeave
        Me.HelpLabel.Text = ""
    End Sub

    Private Sub SpacingTypeComboBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles AMSpacingTypeComboBox.MouseHover
        Me.HelpLabel.Text = "Spacing between successive modulation depths"
    End Sub

    Private Sub SpacingTypeComboBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles AMSpacingTypeComboBox.MouseLeave
        Me.HelpLabel.Text = ""
    End Sub

    ''' <summary>
    ''' Recomputes the five depths for the newly chosen spacing, but only when both depth boxes hold
    ''' text and the stored maximum is above the stored baseline.
    ''' </summary>
    Private Sub SpacingTypeComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AMSpacingTypeComboBox.SelectedIndexChanged
        If MaxAMDepthTextBox.Text <> "" And BaseLineAMDepthTextBox.Text <> "" Then
            If MainStartup.MaxLineAMModulationDepth - MainStartup.BaseLineAMModulationDepth > 0 Then
                If AMSpacingTypeComboBox.SelectedIndex = 0 Then
                    Dim a As Double
                    a = (MainStartup.MaxLineAMModulationDepth - MainStartup.BaseLineAMModulationDepth) / 5
                    MainStartup.AMDepthsPsychometric(1) = MainStartup.BaseLineAMModulationDepth + a
                    MainStartup.AMDepthsPsychometric(2) = MainStartup.BaseLineAMModulationDepth + 2 * a
                    MainStartup.AMDepthsPsychometric(3) = MainStartup.BaseLineAMModulationDepth + 3 * a
                    MainStartup.AMDepthsPsychometric(4) = MainStartup.BaseLineAMModulationDepth + 4 * a
                    MainStartup.AMDepthsPsychometric(5) = MainStartup.MaxLineAMModulationDepth
                Else
                    Dim dd As Double
                    dd = ((MainStartup.MaxLineAMModulationDepth ^ 2) - (MainStartup.BaseLineAMModulationDepth ^ 2)) / 5
                    MainStartup.AMDepthsPsychometric(1) = Math.Sqrt((MainStartup.BaseLineAMModulationDepth ^ 2) + dd)
                    MainStartup.AMDepthsPsychometric(2) = Math.Sqrt((MainStartup.BaseLineAMModulationDepth ^ 2) + 2 * dd)
                    MainStartup.AMDepthsPsychometric(3) = Math.Sqrt((MainStartup.BaseLineAMModulationDepth ^ 2) + 3 * dd)
                    MainStartup.AMDepthsPsychometric(4) = Math.Sqrt((MainStartup.BaseLineAMModulationDepth ^ 2) + 4 * dd)
                    MainStartup.AMDepthsPsychometric(5) = Math.Sqrt((MainStartup.MaxLineAMModulationDepth ^ 2))
                End If
                Dim s As String = ""
                Dim i As Integer
                For i = 1 To 5
                    s = s + Convert.ToString(Math.Round(MainStartup.AMDepthsPsychometric(i), 2)) + ";  "
                    MainStartup.AMDDFinalRes(i, 1) = Math.Round(MainStartup.AMDepthsPsychometric(i), 4)
                Next i
                RemainingAMDepthsTextBox.Text = s
            End If
        End If
    End Sub

    Private Sub SteadyStateDurationTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles AMSteadyStateDurationTextBox.MouseLeave


        ' A steady-state time cannot be checked without a rate, so it is cleared while the rate
        ' box is empty.
        If AMModulationRateTextBox.Text = "" And AMSteadyStateDurationTextBox.Text <> "" Then
            HelpLabel.Text = ""
            MsgBox("Specify the AM rate first", , MainStartup.Msg)
            AMSteadyStateDurationTextBox.Text = ""

        Else

            AMSteadyStateDurationTextBox.ReadOnly = True

            Try
                Dim d As Double
                d = Convert.ToDouble(DalroLix.CheckForComas(AMSteadyStateDurationTextBox.Text))
                ' The limit 500/rate ms is half a modulation period. For example, at 10 Hz up to
                ' 50 ms is accepted, and 20 ms gives a transition of 50 - 20 = 30 ms, rounded to 1
                ' decimal.
                If d < 0 Or d > (500 / MainStartup.AMModulationRate) Then
                    MsgBox("Number >0 and <" & Convert.ToString(500 / MainStartup.AMModulationRate) & " expected!", , "Warning message")
                    AMSteadyStateDurationTextBox.Text = ""
                Else
                    MainStartup.SteadyStateDuration = d
                    AMSteadyStateDurationTextBox.Text = DalroLix.CheckForComas(AMSteadyStateDurationTextBox.Text)
                    MainStartup.TransitionDuration = Math.Round((1000 / MainStartup.AMModulationRate) / 2 - MainStartup.SteadyStateDuration, 1)
                    ' The transition box is unlocked only while its text is set, so the user never
                    ' gets to edit it.
                    TransitionDurationTextBox.ReadOnly = False 'make it not ReadOnly, so that text can be changed
                    TransitionDurationTextBox.Text = Convert.ToString(MainStartup.TransitionDuration)
                    TransitionDurationTextBox.ReadOnly = True 'make it  ReadOnly, so that user cannot change the text

                End If

            Catch
                AMSteadyStateDurationTextBox.Text = ""
            End Try

        End If

        HelpLabel.Text = ""

    End Sub

    Private Sub SteadyStateDurationTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles AMSteadyStateDurationTextBox.MouseHover

        HelpLabel.Text = "Specify the steady state duration of the modulator"
        AMSteadyStateDurationTextBox.ReadOnly = False
    End Sub

    Private Sub TransitionDurationTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles TransitionDurationTextBox.MouseHover
        HelpLabel.Text = "Transition duration is calculated based on AM rate" & CR & "and steady state duration. This field is Read Only."
    End Sub

    ''' <summary>
    ''' Accepts a rise/fall time from 1 to 50 ms inclusive and stores it in
    ''' MainStartup.RiseFallTime. A rejected value leaves two spaces in the box.
    ''' </summary>
    Private Sub RiseFallTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        HelpLabel.Text = ""
        Try
            Dim d As Double
            d = Convert.ToDouble(DalroLix.CheckForComas(RiseFallTextBox.Text))
            If d < 1 Or d > 50 Then
                RiseFallTextBox.Text = "  "
                MsgBox("Number (>=1 and =< 50 ms expected!!", , MainStartup.Msg)
            Else
                MainStartup.RiseFallTime = d
                RiseFallTextBox.Text = DalroLix.CheckForComas(RiseFallTextBox.Text)
            End If
        Catch
            RiseFallTextBox.Text = ""
        End Try
    End Sub
End Class
