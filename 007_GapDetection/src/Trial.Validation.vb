' Part of the Trial form that starts a gap-detection session and checks its inputs. Trial_Load
' opens the form only when a Psychoacoustics_Main process is running or the shared olek flag is
' set. The TextChanged handlers filter the subject name and ear letter as they are typed.
' InputDataValidation copies calibration files and form fields into shared GAP_MAIN state and
' returns True only if every check passes. Each failed check raises an exception on purpose, so
' all failures end in one Catch block.
Imports System.IO
Imports Gap_Detection.GAP_MAIN
Imports System.Math

Partial Public Class Trial
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents so the form can handle its events. Load sets it to index 0, and
    ''' validation tests that index before the main-noise PSD check.
    ''' </summary>
    Public WithEvents MainNoiseLevelTypeComboBox As System.Windows.Forms.ComboBox

    ''' <summary>
    ''' Shared switch that skips the running-process check in Trial_Load, so the form can open
    ''' without the main program.
    ''' </summary>
    Public Shared olek As Boolean = False
    Private Sub Trial_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        ' GetProcessesByName already filters by name. Finding any such process is enough to set t.
        Dim startedprocesses As Process() = Process.GetProcessesByName("Psychoacoustics_Main")
        Dim j As Integer
        Dim t As Boolean = False
        For j = 0 To startedprocesses.Length - 1
            If startedprocesses(j).ProcessName = "Psychoacoustics_Main" Then t = True
        Next
        ' If neither condition holds, the user is told to start the main program and the whole
        ' application exits instead of showing the form.
        If (t Or olek) Then

            GAP_MAIN.POCZ()

            GAP_MAIN.TrialSetupPresent = True
            Me.SignalTypeComboBox.SelectedIndex = 0
            GapGreenSliderOff()
            ' The signal and modulation fields are locked against typing. Validation still reads
            ' some of them, so their values must come from code.
            SubjectTextBox.ReadOnly = True
            EarTextBox.ReadOnly = True
            SignalFrequencyTextBox.ReadOnly = True
            SignalDurationTextBox.ReadOnly = True
            ISITextBox.ReadOnly = True
            SignalLevelTextBox.ReadOnly = True
            ModulationRateTextBox.ReadOnly = True
            InitialDeviationTextBox.ReadOnly = True
            RLRTextBox.ReadOnly = True
            AMDepthTextBox.ReadOnly = True
            AMModulationRateTextBox.ReadOnly = True
            AMFMPhaseShiftTextBox.ReadOnly = True
            MainNoiseLevelTypeComboBox.SelectedIndex = 0
            AddNoiseLevelTypeComboBox.SelectedIndex = 0
            ' Both noise bands start empty. A later validation with signal type 0 fails until the
            ' user fills them.
            LowCutOffFrequencyTextBox.Text = ""
            HighCutOffFrequencyTextBox.Text = ""
            AddLowCutOffFrequencyTextBox.Text = ""
            AddHighCutOffFrequencyTextBox.Text = ""
            Me.Show()
            Me.Refresh()
        Else
            MsgBox("Run PSYCHOACOUSTICS first")
            Application.Exit()

        End If
    End Sub
    Private Sub SubjectTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SubjectTextBox.TextChanged
        Try
            Dim textstring As String = SubjectTextBox.Text
            Dim i As Integer
            For i = 0 To textstring.Length - 1
                ' Only ASCII digits, letters and spaces are accepted. For example, "Ann_1" stops
                ' at "_" with a message.
                If (Convert.ToInt16(textstring.Chars(i)) < Asc("0") Or Convert.ToInt16(textstring.Chars(i)) > Asc("9")) And (Convert.ToInt16(textstring.Chars(i)) < Asc("A") Or Convert.ToInt16(textstring.Chars(i)) > Asc("Z")) And (Convert.ToInt16(textstring.Chars(i)) < Asc("a") Or Convert.ToInt16(textstring.Chars(i)) > Asc("z")) And (Convert.ToInt16(textstring.Chars(i)) <> Asc(" ")) Then
                    MsgBox(textstring.Chars(i) & "  -  invalid character in the name", , GAP_MAIN.Msg)
                    ' Changing Text here raises this handler again, so the shortened string is
                    ' checked from the start. Exit For stops the outer pass.
                    SubjectTextBox.Text = textstring.Remove(i, 1)
                    Exit For
                Else : GAP_MAIN.Subject = textstring
                End If
            Next
        Catch
            ' Any exception during the scan empties the name.
            SubjectTextBox.Text = ""
        End Try
        ' Subject is always finally set from the box itself, so it matches whatever text survived
        ' filtering or clearing.
        If SubjectTextBox.Text <> "" Then
            GAP_MAIN.Subject = SubjectTextBox.Text
        Else
            GAP_MAIN.Subject = ""
        End If

    End Sub
    Private Sub EarTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EarTextBox.TextChanged
        Try
            Dim textear As String = EarTextBox.Text
            ' The whole text must be exactly one of R, r, L or l. Typing "Ri" clears the box
            ' rather than keeping "R".
            If textear <> "R" And textear <> "r" And textear <> "L" And textear <> "l" Then
                EarTextBox.Text = ""
            Else : GAP_MAIN.Ear = textear
            End If
        Catch
            EarTextBox.Text = ""
        End Try
        ' After a rejection this stores an empty Ear, which validation later treats as missing.
        GAP_MAIN.Ear = EarTextBox.Text

    End Sub
    Function InputDataValidation() As Boolean
        Dim DalroLix1 As DalroLix
        Dim VoltageText As String
        Dim CalibText, HeadphonesText As String

        Try
            ' The calibration files below are opened by relative name, so they must sit in the
            ' application root directory.
            System.IO.Directory.SetCurrentDirectory(GAP_MAIN.ApplicationRootDirectory)

            ' A missing file leaves the earlier GAP_MAIN value unchanged. Unparsable text makes
            ' CDbl throw, which lands in the Catch.
            If System.IO.File.Exists("calib.txt") = True Then CalibText = System.IO.File.ReadAllText("calib.txt") : GAP_MAIN.MeasuredVoltage = CDbl(CalibText)
            If System.IO.File.Exists("voltage.txt") = True Then VoltageText = System.IO.File.ReadAllText("voltage.txt") : GAP_MAIN.Voltage = CDbl(VoltageText)
            If System.IO.File.Exists("Headphones.txt") = True Then HeadphonesText = System.IO.File.ReadAllText("Headphones.txt") : GAP_MAIN.HeadphonesEmits = CDbl(HeadphonesText)

            DalroLix1 = New DalroLix()
            DalroLix1.CalcUZero()


            GAP_MAIN.HeadphonesEmits = Convert.ToDouble(GAP_MAIN.HeadphonesEmits)
            GAP_MAIN.Voltage = Convert.ToDouble(GAP_MAIN.Voltage)
            GAP_MAIN.MeasuredVoltage = Convert.ToDouble(GAP_MAIN.MeasuredVoltage)
            ' CInt rounds the rate to a whole number. The check further down accepts only exactly
            ' 48000.
            GAP_MAIN.SamplingRate = CInt(Convert.ToDouble(GAP_MAIN.SamplingRate))

            If SignalTypeComboBox.SelectedIndex = 0 Then
                GAP_MAIN.MainBandLowCutOffFrequency = Convert.ToDouble(LowCutOffFrequencyTextBox.Text)
                GAP_MAIN.MainBandHighCutOffFrequency = Convert.ToDouble(HighCutOffFrequencyTextBox.Text)
                GAP_MAIN.MainNoiseLevel = Convert.ToDouble(MAINNoiseLevelTextBox.Text)

                If MainNoiseLevelTypeComboBox.SelectedIndex = 0 Then
                    'right type of noise parameterization - PSD
                End If


                GAP_MAIN.PSDofMainNoise = Convert.ToDouble(MAINPSDTextBox.Text)
                ' PSD must equal level minus 10·log10(bandwidth), rounded to 0.1 dB. For example,
                ' level 70 with a 1000–3000 Hz band gives 70 − 33.01 = 36.99, so 37.0 is required.
                ' A mismatch clears the PSD box, and the empty-field check near the end then
                ' rejects the input.
                If GAP_MAIN.PSDofMainNoise <> Math.Round(GAP_MAIN.MainNoiseLevel - 10 * Math.Log10(GAP_MAIN.MainBandHighCutOffFrequency - GAP_MAIN.MainBandLowCutOffFrequency), 1) Then
                    MsgBox("Correct the main noise parameters.")
                    MAINPSDTextBox.Text = ""
                Else
                    GAP_MAIN.PSDofMainNoise = Convert.ToDouble(MAINPSDTextBox.Text)
                End If
            End If

            If SignalTypeComboBox.SelectedIndex = 0 Then
                GAP_MAIN.AddBandLowCutOffFrequency = Convert.ToDouble(AddLowCutOffFrequencyTextBox.Text)
                GAP_MAIN.AddBandHighCutOffFrequency = Convert.ToDouble(AddHighCutOffFrequencyTextBox.Text)
                GAP_MAIN.AddNoiseLevel = Convert.ToDouble(AddNoiseLevelTextBox.Text)
                GAP_MAIN.PSDofAddNoise = Convert.ToDouble(AddPSDTextBox.Text)
                ' Same PSD rule for the additional noise band. AddPSDTextBox is also covered by
                ' the final empty-field check.
                If GAP_MAIN.PSDofAddNoise <> Math.Round(GAP_MAIN.AddNoiseLevel - 10 * Math.Log10(GAP_MAIN.AddBandHighCutOffFrequency - GAP_MAIN.AddBandLowCutOffFrequency), 1) Then
                    MsgBox("Correct additional noise parameters.")
                    AddPSDTextBox.Text = ""
                Else
                    GAP_MAIN.PSDofAddNoise = Convert.ToDouble(AddPSDTextBox.Text)
                End If

            End If

            ' Frequency and level are read only for signal type 1. For type 0 they keep their
            ' earlier GAP_MAIN values, which must still be nonzero to pass the check below.
            If SignalTypeComboBox.SelectedIndex = 1 Then
                GAP_MAIN.SignalFrequency = Convert.ToDouble(SignalFrequencyTextBox.Text)
                GAP_MAIN.SignalLevel = Convert.ToDouble(SignalLevelTextBox.Text)

            End If

            ' Converts the typed milliseconds to seconds, e.g. 500 becomes 0.5.
            GAP_MAIN.SignalDuration = Convert.ToDouble(SignalDurationTextBox.Text) / 1000
            GAP_MAIN.isi = Convert.ToDouble(ISITextBox.Text) / 1000

            GAP_MAIN.RiseDecayTime = Convert.ToDouble(RiseDecayTimesTextBox.Text)
            GAP_MAIN.RiseDecayGAPTime = Convert.ToDouble(RiseDecayGAPTimeTextBox.Text)
            GAP_MAIN.InitialGapDuration = Convert.ToDouble(InitialGapDurationTextBox.Text)
            GAP_MAIN.Method = MethodComboBox.Text
            GAP_MAIN.Procedure = DecisionComboBox.Text

            If GAP_MAIN.Ear <> "R" And GAP_MAIN.Ear <> "r" And GAP_MAIN.Ear <> "L" And GAP_MAIN.Ear <> "l" Then
                ' Converting an empty string throws a FormatException. This routes a failed check
                ' to the Catch block, which reports the error and returns False.
                Convert.ToDouble("")
            End If
            ' Any zero, empty or wrong value among the calibration, subject, ear and timing
            ' settings fails validation. Sampling rate must be exactly 48000.
            If GAP_MAIN.HeadphonesEmits = 0 Or GAP_MAIN.Voltage = 0 Or GAP_MAIN.SamplingRate <> 48000 Or GAP_MAIN.MeasuredVoltage = 0 Or GAP_MAIN.ExperimentType = "" Or GAP_MAIN.Subject = "" Or GAP_MAIN.Ear = "" Or GAP_MAIN.SignalFrequency = 0 Or GAP_MAIN.SignalLevel = 0 Or GAP_MAIN.SignalDuration <= 0 Or GAP_MAIN.isi = 0 Then
                Convert.ToDouble("")
            End If
            If GAP_MAIN.Method <> "2 AFC" And GAP_MAIN.Method <> "3 AFC" Then
                Convert.ToDouble("")
            End If

            If GAP_MAIN.Procedure <> "3d1u" And GAP_MAIN.Procedure <> "2d1u" Then
                Convert.ToDouble("")
            End If

            ' DeltaT and ProbeDuration are not set in this method, so the ranges 1–500 and 1–300
            ' apply to values already held in GAP_MAIN.
            If GAP_MAIN.DeltaT < 1 Or GAP_MAIN.DeltaT > 500 Then
                Convert.ToDouble("")
            End If

            If GAP_MAIN.RiseDecayTime < 1 Or GAP_MAIN.RiseDecayTime > 50 Then
                Convert.ToDouble("")
            End If

            If GAP_MAIN.ProbeDuration < 1 Or GAP_MAIN.ProbeDuration > 300 Then
                Convert.ToDouble("")
            End If

            ' With masking timing 1, method index 1 is switched back to index 0 and "2 AFC". This
            ' happens after the method text was checked above.
            If (MethodComboBox.SelectedIndex = 1 And MaskingTimingComboBox.SelectedIndex = 1) Then
                MethodComboBox.SelectedIndex = 0
                GAP_MAIN.Method = "2 AFC"
                MsgBox("For Forward masking the 2 AFC procedure is avaliable only")
            End If
            If (MaskingTimingComboBox.SelectedIndex = 1) Then
                ' The probe must be at least twice the rise/decay time. For example, a rise/decay
                ' of 10 requires a probe of 20 or more.
                If GAP_MAIN.ProbeDuration < 2 * GAP_MAIN.RiseDecayTime Then

                    Convert.ToDouble("")

                End If
            End If
            If SignalTypeComboBox.SelectedIndex = 0 Then
                ' The noise band fields are required only when signal type index 0 is selected.
                If LowCutOffFrequencyTextBox.Text = "" Or HighCutOffFrequencyTextBox.Text = "" Or MAINPSDTextBox.Text = "" Or MAINNoiseLevelTextBox.Text = "" Or AddPSDTextBox.Text = "" Then Convert.ToDouble("")
            End If

            Return True


        Catch ex As Exception

            MsgBox("Some input data are missing or they are in wrong format !!!", , GAP_MAIN.Msg)

            ' The same duration test is repeated here to add a specific message after the generic
            ' one.
            If (MaskingTimingComboBox.SelectedIndex = 1) Then
                If GAP_MAIN.ProbeDuration < 2 * GAP_MAIN.RiseDecayTime Then

                    MsgBox("Rise + Fall time is longer than signal duration!! Correct it!!")

                End If
            End If
            Return False
        End Try

    End Function

    Private Sub SaveInDtataButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveInDtataButton.Click

        ' Saving calls SaveInputData directly, without running InputDataValidation first.
        SaveInputData()

    End Sub
End Class
