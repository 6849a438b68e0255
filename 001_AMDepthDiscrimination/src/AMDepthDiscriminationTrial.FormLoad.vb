' Sets up the form for finding a psychometric function for AM depth discrimination, and checks two
' of its inputs as they are typed. On load it goes on only if the main psychoacoustics process is
' running or the shared flag olek is set. It then registers this experiment in MainStartup, locks
' the parameter boxes and restores the combo selections from MainStartup. The subject and ear
' handlers write accepted values back to MainStartup, so later code reads them from there.
Partial Public Class AMDepthDiscriminationTrial
    Inherits System.Windows.Forms.Form

    Private WithEvents CarrierTypeLabel As System.Windows.Forms.Label

    Public Shared YYYYY As Boolean = False
    Public Shared olek As Boolean = False
    Private Sub Trial_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim p() As Process
        p = Process.GetProcessesByName("Psychoacoustics_Main")
        Dim i As Integer
        Dim YYY As Boolean = False
        For i = 0 To p.Length - 1
            If p(i).ProcessName = "Psychoacoustics_Main" Then YYY = True
        Next
        If YYY = True Or olek = True Then
            MainStartup.POCZ()
            MainStartup.ExperimentType = ExperimentTypeTextBox.Text
            ' Exactly one setup-present flag is set, which marks AM depth discrimination as the
            ' active setup.
            MainStartup.AMDepthDiscriminationTrialSetupPresent = True
            MainStartup.FMDepthDiscriminationTrialSetupPresent = False
            MainStartup.ModulationTrialSetupPresent = False
            MainStartup.IntensityDiscriminationTrialSetupPresent = False
            MainStartup.FrequencyDiscriminationTrialSetupPresent = False
            MainStartup.ModulationTypeDiscriminationTrialSetupPresent = False
            PsychometricFunctionGroupBox.Text = " Psychometric Function with 2 AFC"
            Me.Text = "AM depth discrimination: Psychometric function determination"
            ' These parameter boxes are read-only, so their values can only be set from code.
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
            MethodComboBox.SelectedIndex = 0
            DecisionComboBox.SelectedIndex = 0
            ' Switches the form from the adaptive method group to the psychometric function group.
            MethodProcedureCheckBox.Checked = False
            MethodGroupBox.Enabled = False
            PsychometricFunctionCheckBox.Checked = True
            PsychometricFunctionGroupBox.Enabled = True
            ' A stored index outside a combo's item range raises ArgumentOutOfRangeException here.
            OrderOfPresentationComboBox.SelectedIndex = MainStartup.OrderOfPresentation
            NumberofPairsComboBox.SelectedIndex = MainStartup.NumberOfPairs
            ModulatorStartingPhasesComboBox.SelectedIndex = MainStartup.ModulatorStartingPhases
            AMSpacingTypeComboBox.SelectedIndex = MainStartup.AMSpacingTypeIndex
            RemainingAMDepthsTextBox.Text = ""
            ' ReDim with an upper bound of 5 gives six elements, indices 0 to 5, and discards any
            ' earlier contents.
            ReDim MainStartup.AMDepthsPsychometric(5)
        Else
            MsgBox("Run PSYCHOACOUSTICS first")
            Application.Exit()
        End If


    End Sub

    Private Sub SubjectTextBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SubjectTextBox.TextChanged
        ' Check if subject name is valid (does not contain inappropriate characters)

        Dim Name As String
        Try
            Name = SubjectTextBox.Text
            For i As Integer = 0 To Name.Length - 1
                ' A character passes only if it is a digit, an ASCII letter or a space. For
                ' "Ann_1" the underscore fails every range and is removed, leaving "Ann1".
                If (Convert.ToInt16(Name(i)) < Asc("0") Or Convert.ToInt16(Name(i)) > Asc("9")) And _
                (Convert.ToInt16(Name(i)) < Asc("A") Or Convert.ToInt16(Name(i)) > Asc("Z")) And _
                (Convert.ToInt16(Name(i)) < Asc("a") Or Convert.ToInt16(Name(i)) > Asc("z")) And Not Convert.ToInt16(Name(i)) = Asc(" ") Then
                    MsgBox(Name(i) & "  -  invalid character in the name", , MainStartup.Msg)
                    ' Changing Text raises TextChanged again, so the shortened name is checked
                    ' again from the start, and Exit For ends this pass.
                    SubjectTextBox.Text = Name.Remove(i, 1)
                    Exit For
                Else
                    MainStartup.Subject = Name
                End If
            Next
        Catch
            ' Convert.ToInt16 throws for a character code above 32767; that case lands here and
            ' clears the box.
            SubjectTextBox.Text = ""
        End Try
        If SubjectTextBox.Text <> "" Then MainStartup.Subject = SubjectTextBox.Text


    End Sub

    Private Sub EarTextBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles EarTextBox.TextChanged
        Dim EarC As String
        Try
            EarC = EarTextBox.Text.ToUpper
            ' Only a single R or L passes, in either case. Anything else, including "RL" or an
            ' empty box, leaves the box empty.
            If EarC <> "R" And EarC <> "L" Then
                EarTextBox.Text = ""
            Else : MainStartup.Ear = EarC
            End If
        Catch
            EarTextBox.Text = ""
        End Try
        MainStartup.Ear = EarTextBox.Text

    End Sub

End Class
