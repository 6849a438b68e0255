Public Class FinalRes
    Private Sub FinalRes_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Trial.ControlButtonGroupBox.Visible = False
        Label1.Text = " The gap duration at the detection threshold is equal to: "
        Label5.Text = "ms"
        Label6.Text = "ms"

        ' Rounded to one decimal for display, e.g. 4.36 shows as 4.4.
        TextBox1.Text = Convert.ToString(System.Math.Round(GAP_MAIN.Res(1), 1))
        TextBox2.Text = Convert.ToString(System.Math.Round(GAP_MAIN.Res(2), 1))
        lOG10TextBox1.Visible = False
        lOG10TextBox1.Enabled = False
        LOG10TextBox2.Visible = False
        LOG10TextBox2.Enabled = False
        Label4.Visible = False
        Label7.Visible = False
        Label8.Visible = False
        Label9.Visible = False
        TextBox3.Text = "....\Out_Data\" + GAP_MAIN.Subject + "\" + GAP_MAIN.Nazwa
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' The rest of this handler still runs after the window closes.
        Me.Close()
        Trial.GapGreenSliderOff()
        Trial.Show()
        Trial.Enabled = True
        Trial.ControlButtonGroupBox.Visible = True
        Trial.ControlButtonGroupBox.Enabled = True
        Trial.LoadInDataButton.Visible = True
        Trial.LoadInDataButton.Enabled = True
        Trial.SaveInDtataButton.Enabled = True
        Trial.SaveInDtataButton.Visible = True
        Trial.StartButton.Enabled = True
        Trial.StartButton.Visible = True
        Dim strstr As String = GAP_MAIN.TempDirectory + "\numlock.exe"
        Using Numlock As Process = Process.Start(strstr, "off")
        End Using

    End Sub
End Class
