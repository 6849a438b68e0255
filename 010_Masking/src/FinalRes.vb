''' <summary>
''' The result window of the MASKING program: this program's copy of 003's FinalRes (CMR's names
''' pointed at MASK and Trial; MASK has no experiment type, so the BMLD branch is left out).
''' </summary>
Public Class FinalRes
    Private Sub FinalRes_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim tytul1 As String = " The level of the signal at the detection threshold is equal to: "
        Dim tytul2 As String = "The level of the noise at the detection threshold is equal: "
        Trial.ControlButtonGroupBox.Visible = False
        If Trial.MaskingTypeComboBox.SelectedIndex = 0 Then
            Label1.Text = tytul1
        Else
            Label1.Text = tytul2
        End If
        If Trial.NoiseLevelTypeComboBox.SelectedIndex = 1 And Trial.MaskingTypeComboBox.SelectedIndex = 1 Then
            Label5.Text = "dB/Hz"
            Label6.Text = "dB"
        Else
            Label5.Text = "dB"
            Label6.Text = "dB"
        End If

        ' Rounded to one decimal for display, e.g. 42.36 shows as 42.4.
        TextBox1.Text = Convert.ToString(System.Math.Round(MASK.Res(1), 1))
        TextBox2.Text = Convert.ToString(System.Math.Round(MASK.Res(2), 1))
        lOG10TextBox1.Visible = False
        lOG10TextBox1.Enabled = False
        LOG10TextBox2.Visible = False
        LOG10TextBox2.Enabled = False
        Label4.Visible = False
        Label7.Visible = False
        Label8.Visible = False
        Label9.Visible = False
        TextBox3.Text = "....\Out_Data\" + MASK.Subject + "\" + MASK.Nazwa
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' The rest of this handler still runs after the window closes.
        Me.Close()
        Trial.GapGreenSliderOff()
        Trial.Show()
        Trial.Enabled = True
        Trial.Enabled = True
        Trial.ControlButtonGroupBox.Visible = True
        Trial.ControlButtonGroupBox.Enabled = True
        Trial.LoadInDataButton.Visible = True
        Trial.LoadInDataButton.Enabled = True
        Trial.SaveInDtataButton.Enabled = True
        Trial.SaveInDtataButton.Visible = True
        Trial.StartButton.Enabled = True
        Trial.StartButton.Visible = True
        Dim strstr As String = MASK.TempDirectory + "\numlock.exe"
        Using NumLockProcess As Process = Process.Start(strstr, "off")
        End Using

    End Sub
End Class
