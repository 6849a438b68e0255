''' <summary>
''' Final result window; its boxes are filled only when the frequency discrimination setup is
''' present, otherwise they stay empty.
''' </summary>
Public Class FinalRes
    Private Sub FinalRes_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim RunPrg As String = MainStartup.TempDirectory + "\numlock.exe"
        ' Throws if numlock.exe is not in the temp directory.
        Using NumLockProcess As Process = Process.Start(RunPrg, "off")   'switch off NUM LOCK
        End Using
        ' NumLock --------------------------------------------------------------
        If MainStartup.FrequencyDiscriminationTrialSetupPresent = True Then
            Label5.Text = "Hz"
            Label4.Visible = False
            Label7.Visible = False
            Label8.Visible = False
            Label9.Visible = False
            ' RESP(1), RESP(2) and RESP(3) hold the threshold, the SD of log values and the
            ' equivalent SD, each rounded to two decimals, so 1.2345 shows as 1.23.
            TextBox1.Text() = Convert.ToString(Math.Round(MainStartup.RESP(1), 2))
            SDofLogValuesTextBox.Text() = Convert.ToString(Math.Round(MainStartup.RESP(2), 2))
            SDEquivalentTextBox.Text() = Convert.ToString(Math.Round(MainStartup.RESP(3), 2))
            lOG10TextBox1.Visible = False
            lOG10TextBox1.Enabled = False 'cannot be selected during opening
            LOG10TextBox2.Visible = False
            LOG10TextBox2.Enabled = False 'cannot be selected during opening
            TextBox3.Text() = "....\Output_data\" & MainStartup.Subject & "\" & MainStartup.Nazwa
        End If
        '=======================================================================

    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click
        ' The handler keeps running after Close, so the trial window is still restored below.
        Me.Close() 'close the window
        'Frequency resolution ----------------------------------------------
        If MainStartup.FrequencyDiscriminationTrialSetupPresent = True Then
            FrequencyDiscriminationTrial.GreenSliderOff()
            FrequencyDiscriminationTrial.Visible = True
            FrequencyDiscriminationTrial.Enabled = True
            FrequencyDiscriminationTrial.TopMost = True
            FrequencyDiscriminationTrial.ControlButtonGroupBox.Visible = True
            ' ToUpper makes the NB check ignore case.
            If MainStartup.ExperimentType.ToUpper = "NB" Then FrequencyDiscriminationTrial.NBGroupBox.Visible = True
        End If
        'End of frequency resolution ============================================
        Dim RunPrg As String = MainStartup.TempDirectory + "\numlock.exe"
        Using NumLockProcess As Process = Process.Start(RunPrg, "off")   'switch off NUM LOCK
        End Using
    End Sub
End Class
