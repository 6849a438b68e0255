''' <summary>
''' Displays the outcome of a modulation detection run. It reads its values from shared state on
''' MainStartup and hands control back to the ModulationTrial form when dismissed. On load, if a
''' trial setup is present, the experiment type picks the units and label wording. The results in
''' MainStartup.Res are rounded into the text boxes. The trial's control buttons stay hidden while
''' this form is open, and Button1 restores them. Both load and close launch numlock.exe from the
''' temp directory with the argument "off".
''' </summary>
Public Class FinalRes



    Private Sub FinalRes_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim numlock_loc As String = MainStartup.TempDirectory & "\numlock.exe"
        ' The Using block only disposes the Process handle right away; it does not wait for
        ' numlock.exe to finish, so the form keeps loading while it runs.
        Using numlock_proc As System.Diagnostics.Process = System.Diagnostics.Process.Start(numlock_loc, "off")
        End Using


        If MainStartup.ModulationTrialSetupPresent = True Then
            ModulationTrial.ControlButtonGroupBox.Visible = False
            TextBox4.Visible = False
            ' Upper-casing the shared MainStartup.ExperimentType makes the comparisons below
            ' case-insensitive, so "fm_dl" matches "FM_DL". The stored value stays upper-cased for
            ' any later reader.
            MainStartup.ExperimentType = MainStartup.ExperimentType.ToUpper
            If MainStartup.ExperimentType = "FM" Then
                Label5.Text = "Hz"
                Label6.Visible = True
                Label6.Text = "Hz"
                '----Results of threhsold Geometric Mean & SD
                TextBox1.Text = Convert.ToString(Math.Round(CDbl(MainStartup.Res(1)), 1))
                SDEquivalentTextBox.Text = Convert.ToString(Math.Round(CDbl(MainStartup.Res(3)), 2))
                Label1.Text = "The FM detection threshold (geometric mean) = "
                SDLogTextBox.Text = Convert.ToString(Math.Round(CDbl(MainStartup.Res(2)), 1))
                Label2.Text = "Equivalent value of SD = "
                '----Log of Threhsold Geometric Mean
                LOG10TextBox1.Visible = False
                LOG10TextBox1.Enabled = False
                LOG10TextBox2.Visible = False
                LOG10TextBox2.Enabled = True
                Label4.Visible = False
                Label7.Visible = False
                Label7.Text = "Hz"
                Label8.Visible = False
                Label9.Visible = False
            End If

            If MainStartup.ExperimentType = "FM_DL" Then
                Label5.Text = "Hz"
                Label6.Visible = True
                Label6.Text = "Hz"
                '----Results of threhsold Geometric Mean & SD
                TextBox1.Text = Convert.ToString(Math.Round(CDbl(MainStartup.Res(1)), 1))
                SDEquivalentTextBox.Text = Convert.ToString(Math.Round(CDbl(MainStartup.Res(3)), 2))
                Label1.Text = "The frequenct modulation Difference Limens (geometric mean) = "
                SDLogTextBox.Text = Convert.ToString(Math.Round(CDbl(MainStartup.Res(2)), 1))
                Label2.Text = "Equivalent value of SD = "
                '----Log of Threhsold Geometric Mean
                LOG10TextBox1.Visible = False
                LOG10TextBox1.Enabled = False
                LOG10TextBox2.Visible = False
                LOG10TextBox2.Enabled = True
                Label4.Visible = False
                Label7.Visible = False
                Label7.Text = "Hz"
                Label8.Visible = False
                Label9.Visible = False
            End If


            ' The three Ifs are independent. An experiment type other than FM, FM_DL, AM or NB
            ' leaves the result fields at their designer defaults, but the output path below is
            ' still filled in.
            If MainStartup.ExperimentType = "AM" Or MainStartup.ExperimentType = "NB" Then
                Label5.Text = "%"
                Label6.Text = "%"
                Label6.Visible = True
                '----Results of threhsold Geometric Mean & SD
                TextBox1.Text = Convert.ToString(Math.Round(CDbl(MainStartup.Res(1) * 100), 2))
                SDEquivalentTextBox.Text = Convert.ToString(Math.Round(CDbl(MainStartup.Res(3) * 100), 2))
                SDLogTextBox.Text = Convert.ToString(Math.Round(CDbl(MainStartup.Res(2)), 2))
                Label1.Text = "The AM detection threshold (geometric mean) = "
                Label2.Text = "Equivalent value of SD = "
                '----Log of Threhsold Geometric Mean
                LOG10TextBox1.Visible = True
                LOG10TextBox1.Enabled = True
                LOG10TextBox2.Visible = False
                LOG10TextBox2.Enabled = False
                Label4.Visible = True
                Label7.Visible = False
                Label7.Text = "dB"
                Label8.Visible = True
                Label8.Text = "20Log10(m)"
                Label9.Visible = False
                ' Converts the modulation depth to dB. For example, 20*Log10(0.05) is -26.0206,
                ' shown as -26.02. A zero or negative Res(1) gives a non-finite result.
                LOG10TextBox1.Text = Convert.ToString(Math.Round(CDbl(20 * Math.Log10(MainStartup.Res(1))), 2))
                LOG10TextBox2.Text = Convert.ToString(Math.Round(CDbl(MainStartup.Res(4)), 2))
            End If

            ' The output path is built from the shared subject and Nazwa values and is shown for
            ' display only.
            TextBox3.Text = "....\Output_data" & "\" & MainStartup.Subject & "\" & MainStartup.Nazwa
        End If

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Close does not end the handler, so the trial form is still restored and numlock.exe runs
        ' after this form closes.
        Me.Close()
        Dim numlock_loc As String
        If MainStartup.ModulationTrialSetupPresent = True Then
            ' The trial form is made visible, enabled and topmost, and its control buttons are
            ' shown again, undoing the hiding done on load.
            ModulationTrial.GreenSliderOff()
            ModulationTrial.Visible = True
            ModulationTrial.Enabled = True
            ModulationTrial.TopMost = True
            ModulationTrial.ControlButtonGroupBox.Visible = True
        End If
        numlock_loc = MainStartup.TempDirectory & "\numlock.exe"
        Using numlock_proc As System.Diagnostics.Process = System.Diagnostics.Process.Start(numlock_loc, "off")
        End Using
    End Sub
End Class
