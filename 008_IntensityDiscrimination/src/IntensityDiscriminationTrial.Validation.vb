Imports System.IO

''' <summary>
''' The start, save and entry handlers and the input check of this form, which the first commit
''' lacks; written after 005_FrequencyDiscrimination's FrequencyDiscriminationTrial (Load,
''' SaveInDtataButton_Click, the Subject/Ear TextChanged handlers and
''' FreqencyDisciminationInputDataValidation).
''' </summary>
Partial Public Class IntensityDiscriminationTrial
    Inherits System.Windows.Forms.Form

    Public Sub IntensityDiscriminationTrial_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Load the main form - THATS NECESSARY
        MainStartup.POCZ()
        ' Only this setup is marked present; all the other trial setup flags are cleared.
        MainStartup.IntensityDiscriminationTrialSetupPresent = True
        MainStartup.ModulationTrialSetupPresent = False
        MainStartup.FrequencyDiscriminationTrialSetupPresent = False
        MainStartup.AMDepthDiscriminationTrialSetupPresent = False
        MainStartup.FMDepthDiscriminationTrialSetupPresent = False
        MainStartup.ModulationTypeDiscriminationTrialSetupPresent = False

        SubjectTextBox.ReadOnly = True
        EarTextBox.ReadOnly = True
        SignalFrequencyTextBox.ReadOnly = True
        SignalDurationTextBox.ReadOnly = True
        ISITextBox.ReadOnly = True
        SignalLevelTextBox.ReadOnly = True
        NumberOfComponentsTextBox.ReadOnly = True
        FrequencyRovingTextBox.ReadOnly = True
        SignalLevelRovingTextBox.ReadOnly = True

        ExperimentTypeComboBox.SelectedIndex = 0

        MainStartup.InputFileCreation()
        GreenSliderOff()
    End Sub

    Private Sub SaveInDtataButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveInDtataButton.Click
        SaveInputData()
    End Sub

    Private Sub SubjectTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SubjectTextBox.TextChanged

        Try
            Dim SubjectPom As String
            SubjectPom = SubjectTextBox.Text

            ' Accepted codes are 48-57 (digits), 65-90 (upper case), 97-122 and 32 (space); "Jan
            ' 2" passes, while in "Jan!" the '!' (33) is rejected.
            For i As Integer = 0 To SubjectPom.Length - 1

                If (Convert.ToInt16(SubjectPom.Chars(i)) < 48 Or Convert.ToInt16(SubjectPom.Chars(i)) > 57) And (Convert.ToInt16(SubjectPom.Chars(i)) < 65 Or Convert.ToInt16(SubjectPom.Chars(i)) > 90) And (Convert.ToInt16(SubjectPom.Chars(i)) < 97 Or Convert.ToInt16(SubjectPom.Chars(i)) > 122) And Not (Convert.ToInt16(SubjectPom.Chars(i)) = 32) Then

                    MsgBox(SubjectPom.Chars(i) & "  -  invalid character in the name", 0, MainStartup.Msg)
                    ' This drops the invalid character, and assigning Text raises TextChanged
                    ' again, so the shortened text is checked anew; "a!b" becomes "ab".
                    SubjectTextBox.Text = SubjectPom.Remove(i, 1)
                    Exit For

                Else

                    MainStartup.Subject = SubjectPom
                End If
            Next

        Catch

            ' Any exception during the check clears the name.
            SubjectTextBox.Text = ""

        End Try

        ' Empty text leaves the previous MainStartup.Subject unchanged.
        If SubjectTextBox.Text <> "" Then

            MainStartup.Subject = SubjectTextBox.Text

        End If
    End Sub

    Private Sub EarTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EarTextBox.TextChanged

        Try
            Dim EarPom As String
            EarPom = EarTextBox.Text

            ' Only a single R, r, L or l is kept; any other text, including a second character,
            ' clears the box.
            If Not EarPom = "R" And Not EarPom = "r" And Not EarPom = "L" And Not EarPom = "l" Then EarTextBox.Text = ("") Else MainStartup.Ear = EarPom

        Catch
            EarTextBox.Text = ""

        End Try
        ' Ear always ends as the box text, so rejected input leaves Ear as an empty string.
        MainStartup.Ear = EarTextBox.Text
    End Sub

    ''' <summary>
    ''' Reads the calibration files and the boxes into MainStartup and checks them; a failed check
    ''' shows a message and returns False. The adaptive track starts from InitialLevelDifference.
    ''' </summary>
    Public Function IntensityDiscriminationInputDataValidation() As Boolean
        Refresh()
        Try
            Directory.SetCurrentDirectory(MainStartup.ApplicationRootDirectory)
            ' A missing calibration or headphone file here leaves the value POCZ read in place.
            If File.Exists("calib.txt") = True Then MainStartup.MeasuredVoltage = File.ReadAllText("calib.txt")
            If File.Exists("voltage.txt") = True Then MainStartup.Voltage = File.ReadAllText("voltage.txt")
            If File.Exists("Headphones.txt") = True Then MainStartup.HeadphonesEmits = File.ReadAllText("Headphones.txt")
            Dim object1 As New DalroLix
            object1.CalcUZero()

            MainStartup.SignalDuration_MS = Convert.ToDouble(SignalDurationTextBox.Text)
            MainStartup.SignalDuration = MainStartup.SignalDuration_MS / 1000.0
            MainStartup.isi_MS = Convert.ToDouble(ISITextBox.Text)
            MainStartup.isi = MainStartup.isi_MS / 1000.0
            MainStartup.SignalLevel = Convert.ToDouble(SignalLevelTextBox.Text)
            MainStartup.SignalLevelRoving = Convert.ToDouble(SignalLevelRovingTextBox.Text)
            MainStartup.InitialLevelDifference = Convert.ToDouble(InitialLevelDifferenceTextBox.Text)
            MainStartup.FrequencyRoving_PERCENT = Convert.ToDouble(FrequencyRovingTextBox.Text)
            MainStartup.FrequencyRoving = MainStartup.FrequencyRoving_PERCENT / 100
            MainStartup.Method = MethodComboBox.Text
            MainStartup.Procedure = DecisionComboBox.Text
            MainStartup.ExperimentType = ExperimentTypeComboBox.Text
            MainStartup.Subject = SubjectTextBox.Text

            ' Each failed check throws and lands in the Catch, as in the other setup forms.
            Select Case MainStartup.ExperimentType.ToUpper
                Case "SS", "NB"
                Case Else
                    Dim err As String = Convert.ToDouble("")
            End Select
            Select Case MainStartup.Ear.ToUpper
                Case "R", "L"
                Case Else
                    Dim err As String = Convert.ToDouble("")
            End Select
            Select Case MainStartup.Method
                Case "2 AFC", "3 AFC"
                Case Else
                    Dim err As String = Convert.ToDouble("")
            End Select
            Select Case MainStartup.Procedure
                Case "3d1u", "2d1u"
                Case Else
                    Dim err As String = Convert.ToDouble("")
            End Select
            If MainStartup.HeadphonesEmits = 0.0 Or MainStartup.Voltage = 0.0 Or MainStartup.SamplingRate <> 48000 Or MainStartup.MeasuredVoltage = 0.0 Or MainStartup.Subject = "" Or MainStartup.SignalDuration <= 0.0 Or MainStartup.isi < 0.0 Or MainStartup.InitialLevelDifference <= 0.0 Then
                Dim err As String = Convert.ToDouble("")
            End If
            If (MainStartup.FrequencyRoving_PERCENT < 0.0 Or MainStartup.FrequencyRoving_PERCENT > 10.0) Or (MainStartup.SignalLevelRoving < 0.0 Or MainStartup.SignalLevelRoving > 20.0) Then
                Dim err As String = Convert.ToDouble("")
            End If
            If MainStartup.ExperimentType.ToUpper = "SS" Then
                MainStartup.SignalFrequency = Convert.ToDouble(SignalFrequencyTextBox.Text)
                If MainStartup.SignalFrequency < 20 Or MainStartup.SignalFrequency > 20000 Then
                    Dim err As String = Convert.ToDouble("")
                End If
                ' The louder interval sits half the difference above SignalLevel.
                If 0.5 * MainStartup.InitialLevelDifference + MainStartup.SignalLevel > MainStartup.MaxLevelForSine Then
                    InitialLevelDifferenceTextBox.Text = "  "
                    MsgBox("The level of a louder soud is to high", MsgBoxStyle.OkOnly, MainStartup.Msg)
                    Dim err As String = Convert.ToDouble("")
                End If
            End If
            If MainStartup.ExperimentType.ToUpper = "NB" Then
                If MainStartup.NBCentreFrequency + 0.5 * MainStartup.NBBandwidth > MainStartup.SamplingRate / 2 - 1 Or MainStartup.NBCentreFrequency - 0.5 * MainStartup.NBBandwidth <= 0 Then
                    Dim err As String = Convert.ToDouble("")
                End If
                If 0.5 * MainStartup.InitialLevelDifference + MainStartup.SignalLevel > MainStartup.MaxLevelForNoise Then
                    InitialLevelDifferenceTextBox.Text = "  "
                    MsgBox("The level of a louder soud is to high", MsgBoxStyle.OkOnly, MainStartup.Msg)
                    Dim err As String = Convert.ToDouble("")
                End If
            End If
            ' Rise/decay must be 0 to 50 ms inclusive.
            If MainStartup.RiseDecayTime < 0 Or MainStartup.RiseDecayTime > 50 Then
                MsgBox("Rise/decay time should be for the range of 0 to 50 ms.", MsgBoxStyle.OkOnly, MainStartup.Msg)
                RiseDecayTimeTextBox.Text = ""
                Dim err As String = Convert.ToDouble("")
            End If
            MainStartup.CurrentLevelDifference = MainStartup.InitialLevelDifference
            Return True
        Catch ex As Exception
            MsgBox("Some input data are missing, out of range or they are in wrong format !", MsgBoxStyle.OkOnly, MainStartup.Msg)
            Return False
        End Try
    End Function

End Class
