' Displays final results for the AM vs. FM discrimination task and hands control back to the trial
' window. On load, if MainStartup's discrimination setup flag is set, it hides the unused log and
' text controls and fills TextBox4 with a five-row table from MainStartup.FMDDFinalRes, plus the
' output location. The button closes this form, re-shows the trial window under the same flag, and
' runs numlock.exe from the temp directory with "off".
Imports System
Imports System.Runtime.InteropServices

Public Class FinalRes


  Private Sub FinalRes_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    ' When the flag is false nothing here runs, so the form keeps its designer defaults.
    If MainStartup.ModulationTypeDiscriminationTrialSetupPresent Then
      Text = "AM vs. FM Discrimination  Fianl Results"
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
      ' Reads rows 1 to 5 and columns 1 to 4 of FMDDFinalRes, so the array must cover those
      ' indices; each row's columns follow the header's order.
      TextBox4.Text = "AM depths    FM dev.     No.Pres.   No.Correct" & ControlChars.CrLf & "     " & ControlChars.CrLf & _
                       "     " & MainStartup.FMDDFinalRes(1, 1).ToString & "               " & MainStartup.FMDDFinalRes(1, 2).ToString & _
                       "               " & MainStartup.FMDDFinalRes(1, 3).ToString & "               " & MainStartup.FMDDFinalRes(1, 4).ToString & _
                       ControlChars.CrLf & "     " & MainStartup.FMDDFinalRes(2, 1).ToString & "               " & MainStartup.FMDDFinalRes(2, 2).ToString & _
                       "               " & MainStartup.FMDDFinalRes(2, 3).ToString & "               " & MainStartup.FMDDFinalRes(2, 4).ToString & _
                       ControlChars.CrLf & "     " & MainStartup.FMDDFinalRes(3, 1).ToString & "               " & MainStartup.FMDDFinalRes(3, 2).ToString & _
                       "               " & MainStartup.FMDDFinalRes(3, 3).ToString & "               " & MainStartup.FMDDFinalRes(3, 4).ToString & _
                       ControlChars.CrLf & "     " & MainStartup.FMDDFinalRes(4, 1).ToString & "               " & MainStartup.FMDDFinalRes(4, 2).ToString & _
                       "               " & MainStartup.FMDDFinalRes(4, 3).ToString & "               " & MainStartup.FMDDFinalRes(4, 4).ToString & _
                       ControlChars.CrLf & "     " & MainStartup.FMDDFinalRes(5, 1).ToString & "               " & MainStartup.FMDDFinalRes(5, 2).ToString & _
                       "               " & MainStartup.FMDDFinalRes(5, 3).ToString & "               " & MainStartup.FMDDFinalRes(5, 4).ToString
      ' Subject gives the folder and Nazwa the final path part.
      TextBox3.Text = "....\Modulation_Identification\Out_Data\" & MainStartup.Subject & "\" & MainStartup.Nazwa

    End If
  End Sub

  Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
    ' Closing first does not end this handler; the statements below still run.
    Me.Close()
    If MainStartup.ModulationTypeDiscriminationTrialSetupPresent Then
      ModulationTypeDiscriminationTrial.Visible = True
      ModulationTypeDiscriminationTrial.Enabled = True
      ModulationTypeDiscriminationTrial.TopMost = True
      ModulationTypeDiscriminationTrial.ControlButtonGroupBox.Visible = True
    End If
    Dim NumLockScriptExe As String
    NumLockScriptExe = MainStartup.TempDirectory & "\numlock.exe"
    ' Process.Start throws if numlock.exe is missing; Using disposes the Process handle at once
    ' without waiting for the program to exit.
    Using NumLockProcess As System.Diagnostics.Process = System.Diagnostics.Process.Start(NumLockScriptExe, "off")
    End Using

  End Sub
End Class
