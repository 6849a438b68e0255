' Stand-in for sndvol.exe, the Windows volume mixer that Settings and Calibration open beside the
' calibration tone and close (Kill) afterwards. On this host it is an empty window titled
' "Volume Mixer" that stays open until it is closed or killed; the levels live in the mixer stand-ins. It opens at
' the screen's lower right corner, clear of the Settings and Calibration windows.
Imports System.Windows.Forms

Module SndVol
    Sub Main()
        Dim area = Screen.PrimaryScreen.WorkingArea
        Application.Run(New Form With {.Text = "Volume Mixer", .Width = 300, .Height = 200,
            .StartPosition = FormStartPosition.Manual, .Location = New Drawing.Point(area.Right - 300, area.Bottom - 200)})
    End Sub
End Module
