Imports System.IO

''' <summary>
''' 016's copy of 014_Psychoacoustics' ExtraFunctions, pointed at SWPTC_MAIN, holding only the
''' member Calibration calls.
''' </summary>
Public Class ExtraFunctions
    Inherits System.Windows.Forms.Form

    Public Sub SaveSoundCardName()
        ' //////// Save file function
        Dim FileName As String = SWPTC_MAIN.ApplicationRootDirectory & "\SoundCardFilename.txt"
        ' Overwrites any earlier file.
        File.WriteAllText(FileName, SWPTC_MAIN.SoundCardName)
        ' //////// Save file function
    End Sub
End Class
