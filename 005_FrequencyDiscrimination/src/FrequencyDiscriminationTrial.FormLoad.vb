' Prepares the frequency discrimination trial setup window and keeps it in step with shared state
' on MainStartup. Loading goes ahead only if a process named Psychoacoustics_Main is running or
' olek is True. Otherwise the program exits. On a successful load, MainStartup.POCZ runs and this
' form's setup flag is set. The five other setup flags are cleared, the parameter boxes are locked
' and the input file is created. Closing or quitting clears the flag and calls EnableStartingForm.
' The subject and ear boxes check each edit and copy accepted text into MainStartup.Subject and
' MainStartup.Ear.
Partial Public Class FrequencyDiscriminationTrial
    Inherits System.Windows.Forms.Form

    Private WithEvents ExperimentTypeLabel As Label

    ''' <summary>
    ''' When True, Load continues even if no Psychoacoustics_Main process is found.
    ''' </summary>
    Public Shared olek As Boolean = False

    Public Sub FrequencyDiscriminationTrial_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim psychoacousticsrunning As Boolean = False

        'Check if the Psychoacoustic is runnung 
        Dim runningdProceses() As Process
        ' GetProcessesByName returns an empty array when no such process runs, so the loop does
        ' nothing and the flag stays False.
        runningdProceses = Process.GetProcessesByName("Psychoacoustics_Main")
        For i As Integer = 0 To runningdProceses.Length - 1
            If runningdProceses(i).ProcessName = "Psychoacoustics_Main" Then psychoacousticsrunning = True
        Next

        If psychoacousticsrunning = True Or olek = True Then


            'Load the main form - THATS NECESSARY
            MainStartup.POCZ()
            ' After these six assignments, this form's flag is the only one of them left True.
            MainStartup.FrequencyDiscriminationTrialSetupPresent = True
            MainStartup.ModulationTrialSetupPresent = False
            MainStartup.IntensityDiscriminationTrialSetupPresent = False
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

            HotComponentNumberTextBox.ReadOnly = True

            ' Index 0 needs the combo box to hold at least one item, or setting it throws
            ' ArgumentOutOfRangeException.
            ExperimentTypeComboBox.SelectedIndex = 0


            HideHArmonicGroupBox()

            MainStartup.InputFileCreation()
            GreenSliderOff()

        Else

            MsgBox("Run PSYCHOACOUSTICS first")

            Application.Exit()

        End If
    End Sub

    ''' <summary>
    ''' Me.Close in QuitBackButton_Click also raises this event, so quitting calls
    ''' EnableStartingForm twice.
    ''' </summary>
    Private Sub FrequecyDiscriminationTrial_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        MainStartup.FrequencyDiscriminationTrialSetupPresent = False
        MainStartup.EnableStartingForm()

    End Sub

    Private Sub QuitBackButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QuitBackButton.Click

        MainStartup.ModulationTrialSetupPresent = False
        MainStartup.IntensityDiscriminationTrialSetupPresent = False
        MainStartup.AMDepthDiscriminationTrialSetupPresent = False
        MainStartup.FrequencyDiscriminationTrialSetupPresent = False
        MainStartup.FMDepthDiscriminationTrialSetupPresent = False
        MainStartup.ModulationTypeDiscriminationTrialSetupPresent = False

        Me.Hide()
        ' Shown before this form closes, so it stays open and the program goes on with it.
        MainStartup.Show()
        Me.Close()
        MainStartup.EnableStartingForm()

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

            ' Clearing the box raises TextChanged again with empty text, and the loop then has
            ' nothing to check.
            SubjectTextBox.Text = ""

        End Try

        ' Subject is updated only for non-empty text, so emptying the box keeps the previous
        ' MainStartup.Subject.
        If SubjectTextBox.Text <> "" Then

            MainStartup.Subject = SubjectTextBox.Text

        End If
    End Sub

    Private Sub EarTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EarTextBox.TextChanged

        Try
            Dim EarPom As String
            EarPom = EarTextBox.Text

            ' Only the whole text R, r, L or l is accepted. Typing "Rx" clears the box instead of
            ' removing the x.
            If Not EarPom = "R" And Not EarPom = "r" And Not EarPom = "L" And Not EarPom = "l" Then EarTextBox.Text = ("") Else MainStartup.Ear = EarPom

        Catch
            EarTextBox.Text = ""

        End Try
        ' This runs after the check too, so rejected input leaves MainStartup.Ear as an empty
        ' string.
        MainStartup.Ear = EarTextBox.Text
    End Sub

End Class
