''' <summary>
''' Shows the final threshold result of a CMR_Trial run. On load it picks signal or noise wording
''' from the masking type, sets the units, shows CMR.Res(1) and CMR.Res(2) to one decimal, hides the
''' log fields and builds the output folder path. Button1 closes the form and, unless the experiment
''' is BMLD, restores CMR_Trial's controls and runs numlock.exe with "off".
''' </summary>
Public Class FinalRes
    Private Sub FinalRes_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim tytul1 As String = " The level of the signal at the detection threshold is equal to: "
        Dim tytul2 As String = "The level of the noise at the detection threshold is equal: "
        CMR_Trial.ControlButtonGroupBox.Visible = False
        ' Upper-casing here lets the exact "BMLD" check in Button1_Click match however the type
        ' was stored.
        CMR.ExperimentType = CMR.ExperimentType.ToUpper
        If CMR_Trial.MaskingTypeComboBox.SelectedIndex = 0 Then
            Label1.Text = tytul1
        Else
            Label1.Text = tytul2
        End If
        ' dB/Hz appears only when both combo boxes are at index 1; Label6 is dB in every case.
        If CMR_Trial.NoiseLevelTypeComboBox.SelectedIndex = 1 And CMR_Trial.MaskingTypeComboBox.SelectedIndex = 1 Then
            Label5.Text = "dB/Hz"
            Label6.Text = "dB"
        Else
            Label5.Text = "dB"
            Label6.Text = "dB"
        End If

        ' Rounds to one decimal, so 42.37 shows as 42.4.
        TextBox1.Text = Convert.ToString(System.Math.Round(CMR.Res(1), 1))
        TextBox2.Text = Convert.ToString(System.Math.Round(CMR.Res(2), 1))
        lOG10TextBox1.Visible = False
        lOG10TextBox1.Enabled = False
        LOG10TextBox2.Visible = False
        LOG10TextBox2.Enabled = False
        Label4.Visible = False
        Label7.Visible = False
        Label8.Visible = False
        Label9.Visible = False
        TextBox3.Text = "....\Out_Data\" + CMR.Subject + "\" + CMR.Nazwa
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
        ' This runs for every experiment type, BMLD included, before the early exit.
        CMR_Trial.GapGreenSliderOff()
        If CMR.ExperimentType = "BMLD" Then
            Exit Sub
        End If
        CMR_Trial.Show()
        CMR_Trial.Enabled = True
        CMR_Trial.Enabled = True
        CMR_Trial.ControlButtonGroupBox.Visible = True
        CMR_Trial.ControlButtonGroupBox.Enabled = True
        CMR_Trial.LoadInDataButton.Visible = True
        CMR_Trial.LoadInDataButton.Enabled = True
        CMR_Trial.SaveInDtataButton.Enabled = True
        CMR_Trial.SaveInDtataButton.Visible = True
        CMR_Trial.StartButton.Enabled = True
        CMR_Trial.StartButton.Visible = True
        Dim NumLockPath As String = CMR.TempDirectory + "\numlock.exe"
        ' Using releases the process handle at once without waiting for numlock.exe to finish.
        Using NumLockProcess As Process = Process.Start(NumLockPath, "off")
        End Using

    End Sub
End Class
