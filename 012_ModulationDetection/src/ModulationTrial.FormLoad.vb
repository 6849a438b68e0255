' Starts a trial setup form only when a process named Psychoacoustics_Main is running or the
' shared flag olek is True, and otherwise exits the application. On a successful load it
' initializes MainStartup, records which trial setups are present, makes the parameter boxes
' read-only and sizes the window. The Subject and Ear handlers check text as it changes and copy
' accepted text into MainStartup.Subject and MainStartup.Ear.
Partial Public Class ModulationTrial
    Inherits System.Windows.Forms.Form

    Public WithEvents DecisionComboBox As System.Windows.Forms.ComboBox
    Public WithEvents MethodComboBox As System.Windows.Forms.ComboBox

    ''' <summary>
    ''' Shared flag that, when True, lets Trial_Load proceed even if no matching process is found.
    ''' </summary>
    Public Shared olek As Boolean = False

    Private Sub Trial_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Scans the processes named Psychoacoustics_Main; the name must match exactly, and any one match is enough.
        Dim p() As Process = Process.GetProcessesByName("Psychoacoustics_Main")
        Dim i As Integer
        Dim nasze As Boolean = False

        For i = 0 To p.Length - 1
            If p(i).ProcessName = "Psychoacoustics_Main" Then               ' spraedzam, czy nie wystartowala juz ta aplikacja
                nasze = True
            End If
        Next i

        ' Or evaluates both sides, and either one being True is enough to run the setup.
        If nasze Or olek Then
            MainStartup.POCZ()               'inicjalizacja
            ExperimentTypeComboBox.SelectedIndex = 0
            ' Of these flags, the modulation and FM depth entries are set True and all the others
            ' False.
            MainStartup.ModulationTrialSetupPresent = True
            MainStartup.IntensityDiscriminationTrialSetupPresent = False
            MainStartup.AMDepthDiscriminationTrialSetupPresent = False
            MainStartup.FrequencyDiscriminationTrialSetupPresent = False
            MainStartup.FMDepthDiscriminationTrialSetupPresent = True
            MainStartup.ModulationTypeDiscriminationTrialSetupPresent = False
            GreenSliderOff()
            Me.Text = "Modulation threshold: Single run setup"
            ' The user cannot type into read-only boxes, but setting their Text in code still
            ' raises TextChanged.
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
            Dim sizee As Size
            sizee = New Size(900, 500)
            Size = sizee

        Else
            ' Application.Exit runs only after the message box is closed.
            MsgBox("Run PSYCHOACOUSTICS first") : Application.Exit()
        End If

    End Sub


    Private Sub SubjectTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SubjectTextBox.TextChanged
        Dim temp As String
        Dim i As Integer

        Try                                   'input validity test
            temp = SubjectTextBox.Text                          'wpisz w bufor dla latwosci manipulacji

            ' Accepted codes are 48-57 (digits), 65-90 (A-Z), 97-122 and space. Example: "Jan_" is
            ' rejected at '_' (code 95) and becomes "Jan".
            For i = 0 To temp.Length - 1
                ' Convert.ToInt16 gives the character's UTF-16 code, so non-ASCII letters such as
                ' 'é' (233) fall outside every range and are rejected.
                If (Convert.ToInt16(temp.Chars(i)) < 48 Or Convert.ToInt16(temp.Chars(i)) > 57) And _
                   (Convert.ToInt16(temp.Chars(i)) < 65 Or Convert.ToInt16(temp.Chars(i)) > 90) And _
                   (Convert.ToInt16(temp.Chars(i)) < 97 Or Convert.ToInt16(temp.Chars(i)) > 122) And _
                   Convert.ToInt16(temp.Chars(i)) <> Asc(" ") Then
                    MsgBox(CStr(temp.Chars(i)) + "  -  invalid character in the name", , MainStartup.Msg)
                    ' This drops the rejected character. Setting Text raises TextChanged again,
                    ' so the shorter text is checked anew.
                    SubjectTextBox.Text = temp.Remove(i, 1)
                    Exit For
                Else
                    ' The whole text is stored each time a character passes, so Subject may
                    ' briefly hold text that a later character rejects.
                    MainStartup.Subject = temp
                End If
            Next i

        Catch
            ' Clearing the box raises TextChanged again, and the empty text passes the loop
            ' unchanged.
            SubjectTextBox.Text = ""
        End Try
        ' Empty text leaves MainStartup.Subject at its previous value.
        If Not SubjectTextBox.Text = "" Then MainStartup.Subject = SubjectTextBox.Text
    End Sub

    Private Sub EarTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EarTextBox.TextChanged
        Dim temp As String

        Try
            temp = EarTextBox.Text
            ' Only a single "R", "r", "L" or "l" is kept, so "RL" or "x" clears the box.
            If Not temp = "R" And Not temp = "r" And Not temp = "L" And Not temp = "l" Then
                EarTextBox.Text = ""
            Else
                MainStartup.Ear = temp
            End If
        Catch
            EarTextBox.Text = ""
        End Try

        ' Unlike Subject, Ear is always copied, so a rejected entry sets MainStartup.Ear to an
        ' empty string.
        MainStartup.Ear = EarTextBox.Text
    End Sub

End Class
