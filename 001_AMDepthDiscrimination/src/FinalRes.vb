''' Own copy of 004_FMDepthDiscrimination's FinalRes (the results table), pointed at this program's AM table and setup.
Public Class FinalRes

    Private Sub FinalRes_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' When this flag is false, nothing is hidden and TextBox4 keeps its designer text.
        If MainStartup.AMDepthDiscriminationTrialSetupPresent Then
            lOG10TextBox1.Visible = False
            lOG10TextBox1.Enabled = False
            LOG10TextBox2.Visible = False
            LOG10TextBox2.Enabled = False

            TextBox1.Visible = False
            TextBox2.Visible = False
            Label4.Visible = False
            Label5.Visible = False
            Label6.Visible = False
            Label7.Visible = False
            Label8.Visible = False
            Label9.Visible = False

            ' Only five rows are listed, so AMDDFinalRes must hold rows 1 to 5 and columns 1 to 3.
            ' Column 1 is the depth, rounded to two decimals as in the setup's depth list.
            ' Columns 2 and 3 are the presented and correct counts.
            TextBox4.Text = "AM depth.    No. presented   No. correct" & vbCrLf & _
                            "       " & vbCrLf & _
                            "       " & Math.Round(MainStartup.AMDDFinalRes(1, 1), 2).ToString & _
                            "               " & MainStartup.AMDDFinalRes(1, 2).ToString & _
                            "               " & MainStartup.AMDDFinalRes(1, 3).ToString & _
                            vbCrLf & _
                            "       " & Math.Round(MainStartup.AMDDFinalRes(2, 1), 2).ToString & _
                            "               " & MainStartup.AMDDFinalRes(2, 2).ToString & _
                            "               " & MainStartup.AMDDFinalRes(2, 3).ToString & _
                            vbCrLf & _
                            "       " & Math.Round(MainStartup.AMDDFinalRes(3, 1), 2).ToString & _
                            "               " & MainStartup.AMDDFinalRes(3, 2).ToString & _
                            "               " & MainStartup.AMDDFinalRes(3, 3).ToString & _
                            vbCrLf & _
                            "       " & Math.Round(MainStartup.AMDDFinalRes(4, 1), 2).ToString & _
                            "               " & MainStartup.AMDDFinalRes(4, 2).ToString & _
                            "               " & MainStartup.AMDDFinalRes(4, 3).ToString & _
                            vbCrLf & _
                            "       " & Math.Round(MainStartup.AMDDFinalRes(5, 1), 2).ToString & _
                            "               " & MainStartup.AMDDFinalRes(5, 2).ToString & _
                            "               " & MainStartup.AMDDFinalRes(5, 3).ToString

            ' This path is only displayed to the user and is never opened here.
            TextBox3.Text = "....\AMDepthDiscrimination\Out_Data\" & MainStartup.Subject & "\" & MainStartup.Nazwa
        End If

    End Sub


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Close does not end this handler, so the lines below still run.
        Me.Close()
        If MainStartup.AMDepthDiscriminationTrialSetupPresent Then
            AMDepthDiscriminationTrial.Visible = True
            AMDepthDiscriminationTrial.Enabled = True
            AMDepthDiscriminationTrial.TopMost = True
            AMDepthDiscriminationTrial.ControlButtonGroupBox.Visible = True
        End If
        ' This step runs whether or not the flag is set. Process.Start throws if numlock.exe is
        ' missing from TempDirectory.
        Dim TempOffNumLock As String = MainStartup.TempDirectory & "\numlock.exe"
        Using NumLockProcess As Process = Process.Start(TempOffNumLock, "off")
        End Using
    End Sub

End Class
