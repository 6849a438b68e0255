Public Class FinalRes
    Private Sub FinalRes_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim tytul1 As String = " The level of the signal at the detection threshold is equal to: "
        PattersonMethodTrial.ControlButtonGroupBox.Visible = False
        Label1.Text = tytul1
        Label5.Text = "dB"
        Label6.Text = "dB"

        ' Rounded to one decimal for display, e.g. 42.36 shows as 42.4. The SD is in Res(3).
        TextBox1.Text = Convert.ToString(System.Math.Round(FreqSelMain.Res(1), 1))
        TextBox2.Text = Convert.ToString(System.Math.Round(FreqSelMain.Res(3), 1))
        lOG10TextBox1.Visible = False
        lOG10TextBox1.Enabled = False
        LOG10TextBox2.Visible = False
        LOG10TextBox2.Enabled = False
        Label4.Visible = False
        Label7.Visible = False
        Label8.Visible = False
        Label9.Visible = False
        TextBox3.Text = "....\NotchedNoise\" + FreqSelMain.Subject + "\" + FreqSelMain.Nazwa
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' The rest of this handler still runs after the window closes.
        Me.Close()
        PattersonMethodTrial.GapGreenSliderOff()
        PattersonMethodTrial.Show()
        PattersonMethodTrial.Enabled = True
        PattersonMethodTrial.ControlButtonGroupBox.Visible = True
        PattersonMethodTrial.ControlButtonGroupBox.Enabled = True
        PattersonMethodTrial.LoadInDataButton.Visible = True
        PattersonMethodTrial.LoadInDataButton.Enabled = True
        PattersonMethodTrial.SaveInDtataButton.Enabled = True
        PattersonMethodTrial.SaveInDtataButton.Visible = True
        PattersonMethodTrial.StartButton.Enabled = True
        PattersonMethodTrial.StartButton.Visible = True
        Dim strstr As String = FreqSelMain.TempDirectory + "\numlock.exe"
        Using Numlock As Process = Process.Start(strstr, "off")
        End Using

    End Sub
End Class
