''' <summary>
''' Shows the final results of an FM depth discrimination run and returns control to the trial
''' window. On load, when MainStartup reports a trial setup, it hides the unused log10 and summary
''' controls, writes a five-row table from MainStartup.FMDDFinalRes and shows the output folder.
''' Button1 brings the trial form back and then runs the numlock helper with "off".
''' </summary>
Public Class FinalRes

    ''' <summary>
    ''' If the setup flag is false, nothing is hidden or filled, so the form keeps its designer
    ''' defaults.
    ''' </summary>
    Private Sub FinalRes_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If MainStartup.FMDepthDiscriminationTrialSetupPresent Then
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

            ' Rows 1 to 5 of FMDDFinalRes give depth in column 1, rounded to one decimal (12.46
            ' shows as 12.5), the number presented in column 2 and the number correct in column 3.
            ' The array must reach these indices or the load throws. The columns are lined up with
            ' spaces, so they only align in a fixed-width font.
            TextBox4.Text = "FM depth.    No. presented   No. correct" & vbCrLf & _
                            "       " & vbCrLf & _
                            "       " & Math.Round(MainStartup.FMDDFinalRes(1, 1), 1).ToString & _
                            "               " & MainStartup.FMDDFinalRes(1, 2).ToString & _
                            "               " & MainStartup.FMDDFinalRes(1, 3).ToString & _
                            vbCrLf & _
                            "       " & Math.Round(MainStartup.FMDDFinalRes(2, 1), 1).ToString & _
                            "               " & MainStartup.FMDDFinalRes(2, 2).ToString & _
                            "               " & MainStartup.FMDDFinalRes(2, 3).ToString & _
                            vbCrLf & _
                            "       " & Math.Round(MainStartup.FMDDFinalRes(3, 1), 1).ToString & _
                            "               " & MainStartup.FMDDFinalRes(3, 2).ToString & _
                            "               " & MainStartup.FMDDFinalRes(3, 3).ToString & _
                            vbCrLf & _
                            "       " & Math.Round(MainStartup.FMDDFinalRes(4, 1), 1).ToString & _
                            "               " & MainStartup.FMDDFinalRes(4, 2).ToString & _
                            "               " & MainStartup.FMDDFinalRes(4, 3).ToString & _
                            vbCrLf & _
                            "       " & Math.Round(MainStartup.FMDDFinalRes(5, 1), 1).ToString & _
                            "               " & MainStartup.FMDDFinalRes(5, 2).ToString & _
                            "               " & MainStartup.FMDDFinalRes(5, 3).ToString

            ' This path is display text, built as the Subject folder followed by Nazwa.
            TextBox3.Text = "....\FMDepthDiscrimination\Out_Data\" & MainStartup.Subject & "\" & MainStartup.Nazwa
        End If

    End Sub


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' The rest of this handler still runs after Close.
        Me.Close()
        If MainStartup.FMDepthDiscriminationTrialSetupPresent Then
            FMDepthDiscriminationTrial.Visible = True
            FMDepthDiscriminationTrial.Enabled = True
            FMDepthDiscriminationTrial.TopMost = True
            FMDepthDiscriminationTrial.ControlButtonGroupBox.Visible = True
        End If
        Dim TempOffNumLock As String = MainStartup.TempDirectory & "\numlock.exe"
        ' Using disposes the process handle without waiting for numlock.exe to exit.
        Using NumLockProcess As Process = Process.Start(TempOffNumLock, "off")
        End Using
    End Sub

End Class
