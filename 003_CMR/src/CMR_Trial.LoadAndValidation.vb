' Sets up and checks the trial settings form. On load it goes on only if a process named
' Psychoacoustics_Main is running or the shared olek flag is set; it then locks fixed fields,
' picks default list entries and pins the window size, and otherwise it exits the application. The
' Subject and Ear handlers filter what is typed and copy accepted text into shared CMR fields.
' InputDataValidation reads calibration files and the form's boxes into CMR and range-checks them,
' returning True only when no check fails. Every failed check goes to one Catch that reports the
' problem.
Partial Public Class CMR_Trial
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shared, so other code can set it before the form loads; when True, Trial_Load goes ahead
    ''' even if no Psychoacoustics_Main process is found.
    ''' </summary>
    Public Shared olek As Boolean = False

    Private Sub Trial_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Every process with this name; an empty array leaves ContinueFlag False, so the form
        ' shuts the application down.
        Dim aProcesses() As Process = Process.GetProcessesByName("Psychoacoustics_Main")
        Dim local As Integer = 0
        Dim ContinueFlag As Boolean = False
        Do While local <= (aProcesses.Length - 1)
            If (aProcesses(local).ProcessName = "Psychoacoustics_Main") Then
                ContinueFlag = True
            End If
            local += 1
        Loop

        ' Either a matching process or the olek override is enough to set up the form.
        If (ContinueFlag Or olek) Then
            CMR.POCZ()

            CMR.TrialSetupPresent = True
            ' Code can still assign these read-only boxes, and assigning Text still raises their
            ' TextChanged handlers.
            Me.SubjectTextBox.ReadOnly = True
            Me.EarTextBox.ReadOnly = True
            Me.SignalFrequencyTextBox.ReadOnly = True
            Me.SignalDurationTextBox.ReadOnly = True
            Me.ISITextBox.ReadOnly = True
            Me.SignalLevelTextBox.ReadOnly = True
            Me.ModulationRateTextBox.ReadOnly = True
            Me.InitialDeviationTextBox.ReadOnly = True
            Me.RLRTextBox.ReadOnly = True
            Me.AMDepthTextBox.ReadOnly = True
            Me.AMModulationRateTextBox.ReadOnly = True
            Me.AMFMPhaseShiftTextBox.ReadOnly = True
            ' These are default selections; index 3 of the modulator list is the case that
            ' InputDataValidation zeroes all modulator boxes for.
            Me.ModulatorTypeComboBox.SelectedIndex = 3
            Me.NoiseLevelTypeComboBox.SelectedIndex = 0
            Me.MaskingTimingComboBox.SelectedIndex = 0
            Me.MaskingTypeComboBox.SelectedIndex = 0
            Me.NBCentreFrequencyTextBox.Text = CMR.NBCentreFrequency.ToString
            Me.NBBandwidthTextBox.Text = CMR.NBBandwidth.ToString

            ' Setting Size, MaximumSize and MinimumSize to the same 712 x 535 stops the user from
            ' resizing the window.
            Me.Size = New System.Drawing.Size(712, 535)
            Me.MaximumSize = New System.Drawing.Size(712, 535)
            Me.MinimumSize = New System.Drawing.Size(712, 535)

        Else
            ' Application.Exit ends the whole application, not just this form.
            MsgBox("Run PSYCHOACOUSTICS first")
            Application.Exit()
        End If
    End Sub


    Private Sub SubjectTextBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SubjectTextBox.TextChanged
        Dim ch As Integer
        Dim Name As String
        Try
            Name = Me.SubjectTextBox.Text
            ' Convert.ToInt16 of a character above 32767 throws OverflowException, which the Catch
            ' handles by clearing the box.
            For ch = 0 To Name.Length - 1
                ' Accepted character codes are 48–57, 65–90, 97–122 and 32. Any other code
                ' counts as invalid.
                If (Convert.ToInt16(Name.Chars(ch)) < 48 Or Convert.ToInt16(Name.Chars(ch)) > 57) And (Convert.ToInt16(Name.Chars(ch)) < 65 Or Convert.ToInt16(Name.Chars(ch)) > 90) And (Convert.ToInt16(Name.Chars(ch)) < 97 Or Convert.ToInt16(Name.Chars(ch)) > 122) And (Convert.ToInt16(Name.Chars(ch)) <> 32) Then
                    MsgBox((CStr(Name(ch)) & "  -  invalid character in the name"), MsgBoxStyle.ApplicationModal, CMR.Msg)
                    ' This drops the invalid character. Assigning Text raises this handler
                    ' again, so the shortened name is checked afresh.
                    SubjectTextBox.Text = Name.Remove(ch, 1)
                    Exit For
                Else
                    ' Assigned on each valid character, so Subject holds the full name only once
                    ' the loop ends without finding a bad character.
                    CMR.Subject = Name
                End If
            Next
        Catch
            SubjectTextBox.Text = ""
        End Try
        ' Final copy, so after the recursive call triggered by the Remove, Subject matches the
        ' cleaned text. For example, "Ann!" fails on '!' (code 33), the box becomes "Ann", and the
        ' re-raised handler stores "Ann".
        If Me.SubjectTextBox.Text <> "" Then CMR.Subject = Me.SubjectTextBox.Text
    End Sub


    Private Sub EarTextBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles EarTextBox.TextChanged
        Try
            Dim Ear As String = Me.EarTextBox.Text

            ' Only a single R, r, L or l is accepted. "Rx" or a second character clears the box,
            ' and the handler then runs again on the empty text.
            If (Ear <> "R") And (Ear <> "r") And (Ear <> "L") And (Ear <> "l") Then
                EarTextBox.Text = ""
            Else
                CMR.Ear = Ear
            End If
        Catch
            EarTextBox.Text = ""
        End Try
        ' Always mirrors the box, so a rejected entry leaves CMR.Ear empty, which
        ' InputDataValidation then rejects.
        CMR.Ear = EarTextBox.Text
    End Sub

#Region "Validation of All Input Data"
    Function InputDataValidation() As System.Boolean
        Dim ErrorMessage As String = ""

        Try

            Dim OLChainElement As DalroLix
            Dim calib, voltageText, headphones As String
            ' The calibration file names below are relative, so they resolve against
            ' CMR.ApplicationRootDirectory.
            System.IO.Directory.SetCurrentDirectory(CMR.ApplicationRootDirectory)

            ' A missing file leaves the earlier CMR value in place. Text that CDbl cannot parse
            ' throws and makes the validation fail.
            If System.IO.File.Exists("calib.txt") = True Then
                calib = System.IO.File.ReadAllText("calib.txt")
                CMR.MeasuredVoltage = CDbl(calib)
            End If
            If System.IO.File.Exists("voltage.txt") = True Then
                voltageText = System.IO.File.ReadAllText("voltage.txt")
                CMR.Voltage = CDbl(voltageText)
            End If
            If System.IO.File.Exists("Headphones.txt") = True Then
                headphones = System.IO.File.ReadAllText("Headphones.txt")
                CMR.HeadphonesEmits = CDbl(headphones)
            End If

            OLChainElement = New DalroLix
            OLChainElement.CalcUZero()

            CMR.HeadphonesEmits = Convert.ToDouble(CMR.HeadphonesEmits)
            CMR.Voltage = Convert.ToDouble(CMR.Voltage)
            CMR.MeasuredVoltage = Convert.ToDouble(CMR.MeasuredVoltage)
            ' CInt rounds a fractional rate to a whole number; the rate must then equal exactly
            ' 48000 to pass the combined check further down.
            CMR.SamplingRate = CInt(Convert.ToDouble(CMR.SamplingRate))
            CMR.SignalFrequency = Convert.ToDouble(Me.SignalFrequencyTextBox.Text)
            CMR.SignalDuration_MS = Convert.ToDouble(Me.SignalDurationTextBox.Text)
            ' Converts milliseconds to seconds, e.g. 300 ms gives 0.3 s. The ISI below is
            ' converted the same way.
            CMR.SignalDuration = CMR.SignalDuration_MS / 1000

            CMR.isi_MS = Convert.ToDouble(Me.ISITextBox.Text)
            CMR.isi = CMR.isi_MS / 1000
            CMR.SignalLevel = Convert.ToDouble(Me.SignalLevelTextBox.Text)
            CMR.RandomLevelRange = Convert.ToDouble(Me.RLRTextBox.Text)
            CMR.RiseDecayTime = Convert.ToDouble(Me.RiseDecayTimesTextBox.Text)
            CMR.Method = MethodComboBox.Text
            CMR.Procedure = DecisionComboBox.Text
            CMR.TotalNofTurnpoints = CInt(NoOfTurnpointsComboBox.SelectedItem)

            CMR.ModulatorTypeIndex = ModulatorTypeComboBox.SelectedIndex
            ' For each modulator type, the boxes it does not use are set to "0" (bandwidth "1") so
            ' that they parse and pass the range checks. Type 3 clears all of them, type 2 keeps
            ' the AM depth, centre frequency and bandwidth, type 1 keeps the AM depth and cut-off,
            ' and type 0 keeps the sine frequency and AM depth.
            If (CMR.ModulatorTypeIndex = 3) Then
                SineModulatorFrequencyTextBox.Text = "0"
                AMDepthTextBox1.Text = "0"
                CutOffFrequencyTextBox.Text = "0"
                ModulatorCenterFrequencyTextBox.Text = "0"
                ModulatorBandwidthTextBox.Text = "1"
            End If
            If (CMR.ModulatorTypeIndex = 2) Then
                SineModulatorFrequencyTextBox.Text = "0"
                CutOffFrequencyTextBox.Text = "0"
            End If
            If (CMR.ModulatorTypeIndex = 1) Then
                SineModulatorFrequencyTextBox.Text = "0"
                ModulatorCenterFrequencyTextBox.Text = "0"
                ModulatorBandwidthTextBox.Text = "1"
            End If
            If (CMR.ModulatorTypeIndex = 0) Then
                CutOffFrequencyTextBox.Text = "0"
                ModulatorCenterFrequencyTextBox.Text = "0"
                ModulatorBandwidthTextBox.Text = "1"
            End If
            CMR.SinusoidalModulatorFrequency = Convert.ToDouble(Me.SineModulatorFrequencyTextBox.Text)
            CMR.AMDepthOfMaskingNoise = Convert.ToDouble(Me.AMDepthTextBox1.Text)
            CMR.CutOffFrequencyOfLPN = Convert.ToDouble(Me.CutOffFrequencyTextBox.Text)
            CMR.CentreFrequencyOfNBN = Convert.ToDouble(Me.ModulatorCenterFrequencyTextBox.Text)
            CMR.BandwidthOfNBN = Convert.ToDouble(Me.ModulatorBandwidthTextBox.Text)

            ' Copies the state of CMR.LNN onto the check box, not the other way round.
            If CMR.LNN = True Then LNNCheckBox.Checked = True Else LNNCheckBox.Checked = False

            ' Any ExperimentType other than "NB" fails the validation.
            Select Case CMR.ExperimentType
                Case Is <> "nb".ToUpper
                    Dim NBValue As Double = Convert.ToDouble("")
            End Select
            Select Case CMR.Ear
                Case "R", "r", "L", "l"
                Case Else
                    Dim TestValue As Double = Convert.ToDouble("")
            End Select
            ' Zero, a wrong sampling rate, or an empty entry in any of these fields fails through
            ' the general message only, because ErrorMessage is left empty.
            If CMR.HeadphonesEmits = 0 Or CMR.Voltage = 0 Or
               CMR.SamplingRate <> 48000 Or CMR.MeasuredVoltage = 0 _
               Or CMR.ExperimentType = "" Or CMR.Subject = "" Or CMR.Ear = "" Or CMR.SignalFrequency = 0 _
               Or CMR.SignalLevel = 0 Or CMR.FMModulationRate < 0 Or CMR.InitialDeviation < 0 _
               Or CMR.SignalDuration <= 0 Or CMR.isi = 0 Then
                Dim Temp As Double = Convert.ToDouble("")
            End If

            Console.WriteLine(CMR.Method + "    " + CMR.Procedure)

            ' ErrorMessage is set before each throw so the Catch can show this specific text after
            ' the general message.
            If CMR.Method <> "2 AFC" And CMR.Method <> "3 AFC" Then
                ErrorMessage = "The only options are: 2 AFC or 3 AFC."
                Dim Temp As Double = Convert.ToDouble("")
            End If

            If CMR.Procedure <> "3d1u" And CMR.Procedure <> "2d1u" Then
                ErrorMessage = ("2d1u or 3d1u only.")
                Dim Temp As Double = Convert.ToDouble("")
            End If
            If CMR.TotalNofTurnpoints <> 8 And CMR.TotalNofTurnpoints <> 10 And CMR.TotalNofTurnpoints <> 12 Then
                ErrorMessage = "8, 10 or 12 turpoints only."
                Dim Temp As Double = Convert.ToDouble("")
            End If
            If (CMR.RiseDecayTime < 1.0) Or (CMR.RiseDecayTime > 50.0) Then
                ErrorMessage = "1 to 50 ms only."
                Dim Temp As Double = Convert.ToDouble("")
            End If
            ' When the second method and the second masking timing are both selected, the method
            ' falls back to 2 AFC with a notice instead of failing.
            If MethodComboBox.SelectedIndex = 1 And MaskingTimingComboBox.SelectedIndex = 1 Then
                MethodComboBox.SelectedIndex = 0 : CMR.Method = "2 AFC" : MsgBox("For Forward masking the 2 AFC procedure is avaliable only.")
            End If

            If MaskingTimingComboBox.SelectedIndex = 1 Then
                ' With the second masking timing, ProbeDuration must be at least twice
                ' RiseDecayTime; e.g. a rise/decay time of 10 needs a probe duration of 20 or
                ' more.
                If CMR.ProbeDuration < 2.0 * CMR.RiseDecayTime Then
                    Dim Temp As Double = Convert.ToDouble("")
                End If
            End If

            ' Only checks that these boxes are not empty; their contents are not parsed here.
            If NBCentreFrequencyTextBox.Text = "" Or NBBandwidthTextBox.Text = "" Or PSDTextBox.Text = "" Or NoiseLevelTextBox.Text = "" Then
                Dim Temp As Double = Convert.ToDouble("")
            End If


            If CMR.SinusoidalModulatorFrequency < 0.0 Or CMR.SinusoidalModulatorFrequency > 300.0 Then
                ErrorMessage = CMR.SinusoidalModulatorFrequency.ToString + " Hz  ?????        0 to 300 Hz only instead."
                Dim Temp As Double = Convert.ToDouble("")
            End If

            If CMR.AMDepthOfMaskingNoise < 0.0 Or CMR.AMDepthOfMaskingNoise > 1.0 Then
                ErrorMessage = "0 to 1 only."
                Dim Temp As Double = Convert.ToDouble("")
            End If
            If CMR.CutOffFrequencyOfLPN < 0.0 Or CMR.CutOffFrequencyOfLPN > 300.0 Then
                ErrorMessage = "0 to 300 Hz only."
                Dim Temp As Double = Convert.ToDouble("")
            End If
            If CMR.CentreFrequencyOfNBN < 0.0 Or CMR.CentreFrequencyOfNBN > 300.0 Then
                ErrorMessage = "0 to 300 Hz only."
                Dim Temp As Double = Convert.ToDouble("")
            End If
            ' The bandwidth is read from its box again just before its 0 to 600 range test.
            CMR.BandwidthOfNBN = Convert.ToDouble(ModulatorBandwidthTextBox.Text)
            If CMR.BandwidthOfNBN < 0.0 Or CMR.BandwidthOfNBN > 600.0 Then
                ErrorMessage = "0 to 600 Hz only."
                Dim Temp As Double = Convert.ToDouble("")
            End If


            ' Reached only if none of the checks above threw.
            Return True
        Catch ex As Exception

            MsgBox("Some input data are missing or they are in the wrong format !!!", MsgBoxStyle.ApplicationModal, CMR.Msg)
            ' The probe-duration check sets no ErrorMessage, so the Catch tests the condition
            ' again to give its own warning.
            If MaskingTimingComboBox.SelectedIndex = 1 Then If CMR.ProbeDuration < 2.0 * CMR.RiseDecayTime Then MsgBox("Rise + Fall time is longer than signal duration!! Correct it!!")

            If ErrorMessage <> "" Then MsgBox(ErrorMessage, MsgBoxStyle.ApplicationModal, CMR.Msg)
            Return False


        End Try

    End Function

#End Region


    'Up to here all values in SI units
    Private Sub SaveInDtataButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveInDtataButton.Click
        ' Passes straight to SaveInputData; nothing here checks the data through
        ' InputDataValidation first.
        SaveInputData()
    End Sub

End Class
