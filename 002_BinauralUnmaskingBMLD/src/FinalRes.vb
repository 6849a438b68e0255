''' <summary>
''' Final result of a run: this program's copy of 003_CMR's FinalRes, pointed at BMLD_1 and BMLD_Trial.
''' </summary>
Public Class FinalRes
    Private Sub FinalRes_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim tytul1 As String = " The level of the signal at the detection threshold is equal to: "
        Dim tytul2 As String = "The level of the noise at the detection threshold is equal: "
        BMLD_Trial.ControlButtonsGroupBox.Visible = False
        If BMLD_Trial.MaskingTypeComboBox.SelectedIndex = 0 Then
            Label1.Text = tytul1
        Else
            Label1.Text = tytul2
        End If
        If BMLD_Trial.LeftEarNoiseLevelTypeComboBox.SelectedIndex = 1 And BMLD_Trial.MaskingTypeComboBox.SelectedIndex = 1 Then
            Label5.Text = "dB/Hz"
            Label6.Text = "dB"
        Else
            Label5.Text = "dB"
            Label6.Text = "dB"
        End If

        ' Rounded to one decimal for display, e.g. 42.36 shows as 42.4.
        TextBox1.Text = Convert.ToString(System.Math.Round(BMLD_1.Res(1), 1))
        TextBox2.Text = Convert.ToString(System.Math.Round(BMLD_1.Res(2), 1))
        lOG10TextBox1.Visible = False
        lOG10TextBox1.Enabled = False
        LOG10TextBox2.Visible = False
        LOG10TextBox2.Enabled = False
        Label4.Visible = False
        Label7.Visible = False
        Label8.Visible = False
        Label9.Visible = False
        TextBox3.Text = "....\OUT_data\" + BMLD_1.Subject + "\" + BMLD_1.Nazwa
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' The rest of this handler still runs after the window closes.
        Me.Close()
        BMLD_Trial.BMLDGreenSliderOff()
        BMLD_Trial.Show()
        BMLD_Trial.Enabled = True
        BMLD_Trial.Enabled = True
        BMLD_Trial.ControlButtonsGroupBox.Visible = True
        BMLD_Trial.ControlButtonsGroupBox.Enabled = True
        BMLD_Trial.LoadInDataButton.Visible = True
        BMLD_Trial.LoadInDataButton.Enabled = True
        BMLD_Trial.SaveInDtataButton.Enabled = True
        BMLD_Trial.SaveInDtataButton.Visible = True
        BMLD_Trial.BMLDStartButton.Enabled = True
        BMLD_Trial.BMLDStartButton.Visible = True
        Dim strstr As String = BMLD_1.TempDirectory + "\numlock.exe"
        Using NumLockProcess As Process = Process.Start(strstr, "off")
        End Using

    End Sub
End Class
