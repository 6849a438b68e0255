' Sets up an FM depth discrimination trial form, but only when a process named
' "Psychoacoustics_Main" is running or the shared flag calrelin is True; otherwise it shows a
' message and exits the application. On a valid start, the load handler calls MainStartup.POCZ and
' then writes the experiment type, method, procedure and setup-present flags into shared
' MainStartup fields. It also fixes the window size, makes the parameter boxes read-only and
' restores the combo selections from MainStartup. Two TextChanged handlers check the subject name
' and ear entries and copy accepted values into MainStartup.
Option Strict On
Imports Microsoft.DirectX
Imports Microsoft.DirectX.DirectSound
Imports System.Timers
Imports System.Math
Imports System.Random
Imports System.Security.Cryptography

Partial Public Class FMDepthDiscriminationTrial
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shared flag that lets the form load without the process check; it starts as False.
    ''' </summary>
    Public Shared calrelin As Boolean = False

    Private Sub Trial_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim W As Boolean

        Dim procesy() As Process
        ' GetProcessesByName already filters by name, and the loop sets W only on an exact match,
        ' so W stays False when the array is empty.
        procesy = Process.GetProcessesByName("Psychoacoustics_Main")
        For i As Integer = 0 To procesy.Length - 1
            If procesy(i).ProcessName = "Psychoacoustics_Main" Then W = True
        Next

        If W = True Or calrelin = True Then

            ' POCZ runs before the assignments below, so any of these MainStartup fields it sets
            ' are then overwritten here.
            MainStartup.POCZ()
            RemainingFMDeviationsTextBox.Text = ""
            MainStartup.ExperimentType = "FM"
            ' Giving Size, MinimumSize and MaximumSize the same value keeps the window at 712 by
            ' 650 and stops the user from resizing it.
            Me.Size = New System.Drawing.Size(712, 650)
            Me.MinimumSize = New System.Drawing.Size(712, 650)
            Me.MaximumSize = New System.Drawing.Size(712, 650)


            Me.PsychometricFunctionGroupBox.Text = " Psychometric function with 2 AFC"
            MainStartup.Method = "2 AFC"
            MainStartup.Procedure = "2d1u"

            Me.ExperimentTypeTextBox.Text = MainStartup.ExperimentType
            Me.ExperimentTypeTextBox.ReadOnly = True

            ' Of the six setup-present flags, only the FM one is left True, which marks this form
            ' as the active trial setup.
            MainStartup.FMDepthDiscriminationTrialSetupPresent = True
            MainStartup.AMDepthDiscriminationTrialSetupPresent = False
            MainStartup.ModulationTrialSetupPresent = False
            MainStartup.IntensityDiscriminationTrialSetupPresent = False
            MainStartup.FrequencyDiscriminationTrialSetupPresent = False
            MainStartup.ModulationTypeDiscriminationTrialSetupPresent = False

            NBGroupBox.Visible = False
            Me.Text = "FM depth discrimination: Psychometric function determination"

            SubjectTextBox.ReadOnly = True
            EarTextBox.ReadOnly = True
            SignalFrequencyTextBox.ReadOnly = True
            SignalLevelTextBox.ReadOnly = True
            FMModulationRateTextBox.ReadOnly = True
            BaseLineFMDeviationTextBox.ReadOnly = True
            MaxFMDeviationTextBox.ReadOnly = True
            RemainingFMDeviationsTextBox.ReadOnly = True
            SignalDurationTextBox.ReadOnly = True
            ISITextBox.ReadOnly = True
            RLRTextBox.ReadOnly = True
            NBCentreFrequencyTextBox.ReadOnly = True
            NBBandwidthTextBox.ReadOnly = True

            ' Index 0 selects the first item, so each of these lists must hold at least one item.
            MethodComboBox.SelectedIndex = 0
            DecisionComboBox.SelectedIndex = 0

            MethodProcedureCheckBox.Checked = False
            MethodGroupBox.Enabled = False
            PsychometricFunctionCheckBox.Checked = True
            PsychometricFunctionGroupBox.Enabled = True

            ' The stored indices must fall within each list's range, or setting SelectedIndex
            ' throws.
            Me.OrderOfPresentationComboBox.SelectedIndex = MainStartup.OrderOfPresentation
            Me.NumberofPairsComboBox.SelectedIndex = MainStartup.NumberOfPairs
            Me.ModulatorStartingPhasesComboBox.SelectedIndex = MainStartup.ModulatorStartingPhases
            Me.FMSpacingTypeComboBox.SelectedIndex = MainStartup.FMSpacingTypeIndex
            ' Setting SelectedItem after SelectedIndex replaces the index-based choice when the
            ' stored text matches an item in the list.
            Me.FMSpacingTypeComboBox.SelectedItem = MainStartup.FMSpacingType

        Else
            MsgBox("Run PSYCHOACOUSTICS first")
            Application.Exit()
        End If

    End Sub

    Private Sub SubjectTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SubjectTextBox.TextChanged
        Try
            Dim TextToVerify As String
            TextToVerify = SubjectTextBox.Text

            Dim invalidcharacter As Boolean

            ' Empty text skips the loop, and the check below then leaves Subject unchanged.
            For count As Integer = 0 To TextToVerify.Length - 1

                ' The allowed character codes are 48–57, 65–90, 97–122 and 32. Convert.ToInt16
                ' overflows for codes above 32767, and the Catch below then clears the box.
                invalidcharacter = (Convert.ToInt16(TextToVerify.Chars(count)) < 48 Or Convert.ToInt16(TextToVerify.Chars(count)) > 57) And (Convert.ToInt16(TextToVerify.Chars(count)) < 65 Or Convert.ToInt16(TextToVerify.Chars(count)) > 90) And (Convert.ToInt16(TextToVerify.Chars(count)) < 97 Or Convert.ToInt16(TextToVerify.Chars(count)) > 122) And Convert.ToInt16(TextToVerify.Chars(count)) <> 32

                If invalidcharacter Then
                    MsgBox(TextToVerify.Chars(count) & "  -  invalid character in the name", , MainStartup.Msg)
                    ' This drops the invalid character. Setting Text raises TextChanged again, so the
                    ' shortened text is checked again, and removal repeats until no invalid code
                    ' is left.
                    SubjectTextBox.Text = TextToVerify.Remove(count, 1)
                    ' This stops the scan because TextToVerify is now out of date, and the nested
                    ' TextChanged call checks the shortened text.
                    Exit For
                Else : MainStartup.Subject = TextToVerify
                End If
            Next

        Catch
            ' Clearing the box raises TextChanged again; the empty text then passes without
            ' changes.
            SubjectTextBox.Text = ""
        End Try

        ' For example, "Ab 1" uses only allowed codes, so Subject becomes "Ab 1".
        If SubjectTextBox.Text <> "" Then MainStartup.Subject = SubjectTextBox.Text

    End Sub

    Private Sub EarTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EarTextBox.TextChanged

        Try
            Dim x As String
            x = EarTextBox.Text.ToUpper
            ' Because of ToUpper, "r" and "l" pass this check. Any other text, including empty or
            ' longer input, clears the box.
            If x <> "R" And x <> "L" Then
                EarTextBox.Text = ""
            Else : MainStartup.Ear = x
            End If

        Catch
            EarTextBox.Text = ""
        End Try
        ' This runs after every change, so Ear ends up equal to the box's current text and is
        ' empty once invalid input is cleared.
        MainStartup.Ear = EarTextBox.Text

    End Sub

End Class
