' Opens the trial form only when a process named Psychoacoustics_Main is running or the shared
' calrelin flag is set; otherwise it shows a message and exits the application. On a successful
' load it calls MASK.POCZ, marks the trial setup as present, locks the protocol text boxes, picks
' the first masking and noise-level options and fills the narrowband fields from MASK. The subject
' and ear handlers check each edit and copy accepted text into MASK's shared Subject and Ear
' fields.
Imports System
Imports System.Threading.Thread
Imports System.Diagnostics
Imports Microsoft.DirectX
Imports Microsoft.DirectX.DirectSound
Imports CoreAudioApi
Imports System.IO.File

Imports System.Windows.Forms

Partial Public Class Trial
    Inherits System.Windows.Forms.Form

    Private WithEvents MaskingTypeLabel As System.Windows.Forms.Label

    Public Shared calrelin As Boolean = False

    Public Sub Trial_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' An empty result leaves LauncherRunning False, so the form refuses to open.
        Dim Processi As Process() = Process.GetProcessesByName("Psychoacoustics_Main")
        Dim ProID As Integer
        Dim LauncherRunning As Boolean = False

        For ProID = 0 To Processi.Length - 1
            Console.WriteLine(Processi(ProID).ProcessName)
            If Processi(ProID).ProcessName = "Psychoacoustics_Main" Then LauncherRunning = True
        Next ProID

        ' Setting calrelin to True lets the form open without the main program running.
        If LauncherRunning = True Or calrelin = True Then

            MASK.POCZ()

            MASK.TrialSetupPresent = True

            SubjectTextBox.ReadOnly = True
            EarTextBox.ReadOnly = True
            SignalFrequencyTextBox.ReadOnly = True
            MaskerDurationTextBox.ReadOnly = True
            ISITextBox.ReadOnly = True
            SignalLevelTextBox.ReadOnly = True
            RLRTextBox.ReadOnly = True

            NoiseLevelTypeComboBox.SelectedIndex = 0

            NBCentreFrequencyTextBox.Text = MASK.NBCentreFrequency.ToString
            NBBandwidthTextBox.Text = MASK.NBBandwidth.ToString

            MaskingTypeComboBox.SelectedIndex = 0
            MaskingTypeComboBox.SelectedText = "Fixed M"
            NoiseLevelTypeComboBox.SelectedIndex = 0
            NoiseLevelTypeComboBox.SelectedItem = "Total Level "

        Else
            MsgBox("Run PSYCHOACOUSTICS first.")
            Application.Exit()
        End If

    End Sub
    Private Sub SubjectTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SubjectTextBox.TextChanged

        Dim i As Integer
        Dim NameChar As String
        Try
            NameChar = SubjectTextBox.Text
            For i = 0 To NameChar.Length - 1

                ' Allowed codes are 48–57 (digits), 65–90 and 97–122 (letters) and 32 (space); for
                ' "Ann-2" the hyphen (45) fails every range, so it is reported and the text
                ' becomes "Ann2".
                If (Convert.ToInt16(NameChar(i)) < 48 Or Convert.ToInt16(NameChar(i)) > 57) And (Convert.ToInt16(NameChar(i)) < 65 Or Convert.ToInt16(NameChar(i)) > 90) And (Convert.ToInt16(NameChar(i)) < 97 Or Convert.ToInt16(NameChar(i)) > 122) And Convert.ToInt16(NameChar(i)) <> 32 Then
                    MsgBox(CStr(NameChar(i)) + "  -  invalid character in the name", 0, MASK.Msg)
                    ' The character that failed the check is dropped.
                    SubjectTextBox.Text = NameChar.Remove(i, 1)
                    Exit For
                Else
                    MASK.Subject = NameChar
                End If

            Next

        Catch
            ' Convert.ToInt16 throws for a character code above 32767, and that clears the box.
            SubjectTextBox.Text = ""
        End Try

        ' Clearing the box leaves the previous MASK.Subject in place.
        If SubjectTextBox.Text <> "" Then MASK.Subject = SubjectTextBox.Text

    End Sub
    Private Sub EarTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EarTextBox.TextChanged
        Try
            Dim NameChar As String = EarTextBox.Text

            ' Only a single R, r, L or l is kept; "RL" or any other text clears the box.
            If NameChar <> "R" And NameChar <> "r" And NameChar <> "L" And NameChar <> "l" Then
                EarTextBox.Text = ""
            Else
                MASK.Ear = NameChar
            End If

        Catch
            EarTextBox.Text = ""
        End Try
        ' After a rejected entry this stores the now empty box text.
        MASK.Ear = EarTextBox.Text
    End Sub
End Class
