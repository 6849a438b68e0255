' Sets up and checks the single-run form for the modulation detection interference experiment, and
' holds the settings it collects in the shared MainStartup members. The load handler opens the
' form only when a process named Psychoacoustics_Main is running or calrelin is set. The two
' TextChanged handlers filter the subject and ear entries as they are typed. InputDataValidation
' reads calibration files, copies the remaining fields into MainStartup and rejects the run
' through one Catch.
Imports System.IO
Partial Public Class ModulationTrial
  Inherits System.Windows.Forms.Form

  Public WithEvents NumberOfFlankersTextBox As System.Windows.Forms.TextBox

  ''' <summary>
  ''' Shared flag; when True, Trial_Load proceeds even if no Psychoacoustics_Main process is found.
  ''' </summary>
  Public Shared calrelin As Boolean = False

  Private Sub Trial_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    Dim px As Process() ' Declare an array of processes.
    px = Process.GetProcessesByName("Psychoacoustics_Main")
    Dim i As Integer
    Dim psy As Boolean = False
    ' GetProcessesByName already filters by name, so psy becomes True as soon as any matching
    ' process exists.
    For i = 0 To px.Length - 1
      ' The process name must match exactly; calrelin set to True skips this requirement.
      If px(i).ProcessName = "Psychoacoustics_Main" Then psy = True
    Next i
    If (psy = True Or calrelin = True) Then
      MainStartup.POCZ()
      MainStartup.ModulationTrialSetupPresent = True
      MainStartup.IntensityDiscriminationTrialSetupPresent = False
      MainStartup.AMDepthDiscriminationTrialSetupPresent = False
      MainStartup.FrequencyDiscriminationTrialSetupPresent = False
      MainStartup.FMDepthDiscriminationTrialSetupPresent = False
      MainStartup.ModulationTypeDiscriminationTrialSetupPresent = False
      ' The fields below become read-only so the user cannot type into them; the form opens at
      ' screen point (150,150) with the first experiment type selected and ExperimentType set to
      ' "AM".
      GreenSliderOff()
      Me.Text = "Modulation Detection Interference (MDI): single run setup"
      SubjectTextBox.ReadOnly = True
      EarTextBox.ReadOnly = True
      SignalFrequencyTextBox.ReadOnly = True
      SignalDurationTextBox.ReadOnly = True
      ISITextBox.ReadOnly = True
      SignalLevelTextBox.ReadOnly = True
      ModulationRateTextBox.ReadOnly = True
      InitialDeviationTextBox.ReadOnly = True
      SignalLevelRovingextBox.ReadOnly = True
      AMDepthTextBox.ReadOnly = True
      AMModulationRateTextBox.ReadOnly = True
      AMFMPhaseShiftTextBox.ReadOnly = True
      Dim position As Point
      position.X = 150
      position.Y = 150
      Me.Location = position
      ExperimentTypeComboBox.SelectedIndex = 0
      MainStartup.ExperimentType = "AM"
    Else
      ' Without the main program and with calrelin False, the application exits instead of showing
      ' the form.
      MsgBox("Run PSYCHOACOUSTICS first")
      Application.Exit()
    End If
  End Sub

  Private Sub SubjectTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SubjectTextBox.TextChanged
    Dim i As Integer
    Dim mystring As String
    Try
      mystring = SubjectTextBox.Text
      For i = 0 To mystring.Length - 1
        ' Allowed character codes are 48-57, 65-90, 97-122 and 32 (space); Convert.ToInt16 throws
        ' on a character above 32767, which the Catch turns into an empty box.
        If (((Convert.ToInt16((mystring.Chars(i))) < 48) Or (Convert.ToInt16((mystring.Chars(i))) > 57)) And ((Convert.ToInt16(mystring.Chars(i)) < 65) Or (Convert.ToInt16((mystring.Chars(i))) > 90)) And ((Convert.ToInt16(mystring.Chars(i)) < 97) Or (Convert.ToInt16((mystring.Chars(i))) > 122)) And (Not (Convert.ToInt16(mystring.Chars(i)) = 32))) Then
          ' MDI mesage box ------ START
          MsgBox(CStr(mystring.Chars(i)) & "  -  invalid character in the name", , "MDI warning message")
          ' MDI mesage box ------ STOP
          SubjectTextBox.Text = mystring.Remove(i, 1)
          ' Assigning Text raises TextChanged again, so the shortened string is checked by a new
          ' call; this call stops here. For example, "Ab-1" loses "-" (code 45) and becomes "Ab1".
          Exit For
        Else
          ' Subject is updated to the whole string after each valid character, so it holds the
          ' full text once the loop passes every character.
          MainStartup.Subject = mystring
        End If
      Next i
    Catch
      SubjectTextBox.Text = ""
    End Try
    ' An empty box leaves the previous Subject value unchanged.
    If (SubjectTextBox.Text <> "") Then MainStartup.Subject = SubjectTextBox.Text
  End Sub

  Private Sub EarTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EarTextBox.TextChanged
    Try
      Dim mystring As String
      mystring = EarTextBox.Text
      ' Only a single R, r, L or l is kept; any other text, including two letters, clears the box.
      If ((mystring <> "R") And (mystring <> "r") And (mystring <> "L") And (mystring <> "l")) Then
        EarTextBox.Text = ""
      Else
        MainStartup.Ear = mystring
      End If
    Catch
      EarTextBox.Text = ""
    End Try
    ' Ear always ends up holding the box text, so it is either a valid letter or empty.
    MainStartup.Ear = EarTextBox.Text
  End Sub

  ''' <summary>
  ''' Returns True only when every check passes; any failed check or conversion throws, and the
  ''' single Catch shows one message and returns False.
  ''' </summary>
  Public Function InputDataValidation() As Boolean   ' results of the check of the input data for correctness and exisitng errors

    Try
      Dim calculator As DalroLix
      Dim ex As Exception
      Dim FileTextCalibration, FileTextVoltage, FileTextHeadphones As String
      Dim ExperimentTypeVar As String
      ' Changes the process-wide current directory so that the relative file names below resolve
      ' under the application root.
      Directory.SetCurrentDirectory(MainStartup.ApplicationRootDirectory)

      ' A missing file leaves the earlier MainStartup value in place; a file whose text is not a
      ' number makes CDbl throw and fails validation.
      If File.Exists("calib.txt") Then
        FileTextCalibration = File.ReadAllText("calib.txt")
        MainStartup.MeasuredVoltage = CDbl(FileTextCalibration)
      End If
      If File.Exists("voltage.txt") Then
        FileTextVoltage = File.ReadAllText("voltage.txt")
        MainStartup.Voltage = CDbl(FileTextVoltage)
      End If
      If File.Exists("Headphones.txt") Then
        FileTextHeadphones = File.ReadAllText("Headphones.txt")
        MainStartup.HeadphonesEmits = CDbl(FileTextHeadphones)
      End If
      calculator = New DalroLix()
      calculator.CalcUZero()
      With MainStartup
        .HeadphonesEmits = Convert.ToDouble(MainStartup.HeadphonesEmits)
        .Voltage = Convert.ToDouble(MainStartup.Voltage)
        .MeasuredVoltage = Convert.ToDouble(MainStartup.MeasuredVoltage)
        ' CInt rounds to the nearest integer, and the check further down accepts only 48000.
        MainStartup.SamplingRate = CInt(Convert.ToDouble(MainStartup.SamplingRate))
        MainStartup.SignalDuration_MS = Convert.ToDouble(Me.SignalDurationTextBox.Text)
        ' Durations are typed in milliseconds and stored in seconds as well, e.g. 500 ms gives
        ' SignalDuration 0.5.
        MainStartup.SignalDuration = MainStartup.SignalDuration_MS / 1000.0
        MainStartup.isi_MS = Convert.ToDouble(Me.ISITextBox.Text)
        MainStartup.isi = MainStartup.isi_MS / 1000.0
        .SignalLevel = Convert.ToDouble(Me.SignalLevelTextBox.Text)
        MainStartup.AMModulationDepth = Convert.ToDouble(MainStartup.AMModulationDepth)
        MainStartup.AMModulationRate = Convert.ToDouble(MainStartup.AMModulationRate)
        MainStartup.AMFMPhaseShift = Convert.ToDouble(MainStartup.AMFMPhaseShift)
        MainStartup.ExperimentType = CStr(ExperimentTypeComboBox.SelectedItem)
        MainStartup.SignalType = SignalTypeTextBox.Text
      End With
      MainStartup.SignalLevelRoving = Convert.ToDouble(Me.SignalLevelRovingextBox.Text)
      MainStartup.Method = MethodComboBox.Text
      MainStartup.Procedure = DecisionComboBox.Text
      ' This overwrites the value assigned from SelectedItem inside the With block, so the combo
      ' box text decides ExperimentType.
      MainStartup.ExperimentType = ExperimentTypeComboBox.Text
      ExperimentTypeVar = MainStartup.ExperimentType
      If ((ExperimentTypeVar <> "FM") And (ExperimentTypeVar <> "fm") And (ExperimentTypeVar <> "AM") And (ExperimentTypeVar <> "am") And (ExperimentTypeVar <> "fM") And (ExperimentTypeVar <> "Fm") And (ExperimentTypeVar <> "aM") And (ExperimentTypeVar <> "Am") And (ExperimentTypeVar <> "NB") And (ExperimentTypeVar <> "Fm") And (ExperimentTypeVar <> "aM") And (ExperimentTypeVar <> "Am") And (ExperimentTypeVar <> "BN") And (ExperimentTypeVar <> "bn") And (ExperimentTypeVar <> "bN") And (ExperimentTypeVar <> "Bn") And (ExperimentTypeVar <> "nb".ToUpper)) Then Convert.ToDouble("")
      ExperimentTypeVar = MainStartup.Ear
      If ((ExperimentTypeVar <> "R") And (ExperimentTypeVar <> "r") And (ExperimentTypeVar <> "L") And (ExperimentTypeVar <> "l")) Then Convert.ToDouble("")
      'correcting free parameters in order to avoid errors
      If (MainStartup.ExperimentType.ToUpper = "NB") Then
        ' For NB these values are fixed so that the zero and negative checks below do not reject
        ' the run.
        MainStartup.SignalFrequency = 1.0
        MainStartup.FMModulationRate = 1.0
        MainStartup.InitialDeviation = 0.0
        MainStartup.AMFMPhaseShift = 0.0
      End If

      ' The zero tests treat 0 as unset; the rate, depth, deviation and phase values may be zero
      ' but not negative.
      If ((MainStartup.HeadphonesEmits = 0.0) Or (MainStartup.Voltage = 0.0) Or (MainStartup.SamplingRate <> 48000) Or (MainStartup.MeasuredVoltage = 0.0) Or (MainStartup.ExperimentType = "") Or (MainStartup.Subject = "") _
       Or (MainStartup.Ear = "") Or (MainStartup.SignalFrequency = 0.0) Or (MainStartup.SignalLevel = 0.0) Or (MainStartup.FMModulationRate < 0.0) Or (MainStartup.InitialDeviation < 0.0) Or (MainStartup.SignalDuration <= 0.0) Or _
       (MainStartup.isi = 0.0) Or (MainStartup.AMModulationRate < 0) Or (MainStartup.AMModulationDepth < 0) Or (MainStartup.AMFMPhaseShift < 0)) Then _
       Convert.ToDouble("")
      If ((MainStartup.SignalType <> "T") And (MainStartup.SignalType <> "N")) Then Convert.ToDouble("")
      If (MainStartup.ExperimentType.ToUpper = "NB") Then
        ' The band edges must lie above 0 Hz and no higher than the Nyquist frequency minus 1 Hz;
        ' at 48000 Hz the bandwidth itself may be at most 23999.
        If (MainStartup.NBBandwidth < 0.0) Or _
          (MainStartup.NBBandwidth > ((MainStartup.SamplingRate / 2.0) - 1.0)) Or _
          (((MainStartup.SignalFrequency + (0.5 * MainStartup.NBBandwidth)) > ((MainStartup.SamplingRate / 2.0) - 1.0)) Or ((MainStartup.SignalFrequency - (0.5 * MainStartup.NBBandwidth)) <= 0.0)) _
                  Then Convert.ToDouble("")
      End If
      If ((MainStartup.Method <> "2 AFC") And (MainStartup.Method <> "3 AFC")) Then Convert.ToDouble("")
      If ((MainStartup.Procedure <> "3d1u") And (MainStartup.Procedure <> "2d1u")) Then Convert.ToDouble("")
      ' Flanker counts from 0 to 4 inclusive are accepted.
      If ((MainStartup.NumberOfFlankers < 0) Or (MainStartup.NumberOfFlankers > 4)) Then
        Convert.ToDouble("")
      End If
      Return True
    Catch ex As Exception
      MsgBox("Some input data are missing or they are in wrong format !!!", , MainStartup.Msg)
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Saves the form's input data; it does not run InputDataValidation first.
  ''' </summary>
  Private Sub SaveInDtataButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveInDtataButton.Click
    SaveInputData()
  End Sub
End Class
