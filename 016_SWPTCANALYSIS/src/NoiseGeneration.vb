Imports System.IO

''' <summary>
''' 016's copy of 013_ModulationIdentification's NoiseGeneration (as 014 holds it), holding only the
''' 16-bit WAV writer 016 calls; Settings calls it without the channel, which the writer does not use.
''' </summary>
Public Class NoiseGeneration
    Inherits System.Windows.Forms.Form

    Public Function SaveSignalToWaveFile(ByVal SSSS() As Double, ByVal TTTT() As Double, ByVal filename As String, ByVal SamplingRate As Integer, Optional ByVal Channel As String = "B") As Boolean

        Dim fs As New System.IO.FileStream(filename, IO.FileMode.Create)
        Dim sr As New IO.BinaryWriter(fs)
        With sr

            ' Write(Char) with the writer's default UTF-8 encoding emits one byte per ASCII
            ' character. The 44-byte header depends on that.
            .Write("R"c)
            .Write("I"c)
            .Write("F"c)
            .Write("F"c)
            ' The RIFF size is the file size minus 8, that is 36 plus the data bytes. An array of
            ' length 1001 gives 4000 data bytes and 4036.
            .Write((((SSSS.Length - 1) * 4) + 44) - 8)
            .Write("W"c)
            .Write("A"c)
            .Write("V"c)
            .Write("E"c)
            .Write("f"c)
            .Write("m"c)
            .Write("t"c)
            .Write(" "c)
            .Write(16) ' Integer:      1 4  'standard value (FMT chunk size)
            ' 131073 is &H00020001; written as one little-endian Integer it fills two 16-bit
            ' header fields at once: audio format 1 (PCM), then channel count 2.
            .Write(131073) ' Integer:      5 6  'stereo
            .Write(SamplingRate) ' Long: sample rate
            ' Byte rate = rate × 2 channels × 2 bytes.
            .Write(4 * SamplingRate) ' Long:         9 12 'Wave.header.byteRate
            .Write(CShort((32 / 16) * 2)) ' Integer:     13 14 'Wave.header.blockAlign
            .Write(CShort(16)) ' Integer:     15 16 '16bit/sample
            .Write("d"c)
            .Write("a"c)
            .Write("t"c)
            .Write("a"c)
            .Write((SSSS.Length - 1) * 4)
            Try
                ' Writes Length-1 frames, from index 0 to Length-2, matching the sizes in the
                ' header.
                For numb As Integer = 0 To SSSS.Length - 2
                    ' CShort rounds and throws OverflowException outside -32768..32767. Samples
                    ' must therefore stay within about ±1.0; larger values end in the Catch
                    ' branch.
                    .Write(CShort(32767 * SSSS(numb)))
                    .Write(CShort(32767 * TTTT(numb)))
                Next
                sr.Close()
                fs.Close()
            Catch
                sr.Close()
                fs.Close()
                MsgBox("Level you requested cannot be acheived without increasing" & vbCrLf & "the maximum output voltage from your system", MsgBoxStyle.OkOnly, "Warning message")
                Return False
            End Try
        End With
        Return True
    End Function
End Class
