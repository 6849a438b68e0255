Imports System.IO

''' <summary>
''' 014's copy of 013_ModulationIdentification's NoiseGeneration, pointed at PSYCHOACOUSTICS_Main, holding
''' only the WAV writers 014 calls.
''' </summary>
Public Class NoiseGeneration
    Inherits System.Windows.Forms.Form

    Public Function SaveSignalToWaveFile(ByVal SSSS() As Double, ByVal TTTT() As Double, ByVal filename As String, ByVal SamplingRate As Integer, ByVal Channel As String) As Boolean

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
    ''' <summary>
    ''' Same layout as the 16-bit writer, but each frame is 2 channels × 3 bytes, hence block align
    ''' 6 and byte rate 6 × rate.
    ''' </summary>
    Public Function SaveSignalTo24BIT_WaveFile(ByVal SSSS() As Double, ByVal TTTT() As Double, ByVal filename As String, ByVal SamplingRate As Integer) As Boolean
        Dim fs As New System.IO.FileStream(filename, IO.FileMode.Create)
        Dim sr As New IO.BinaryWriter(fs)
        With sr
            .Write("R"c)
            .Write("I"c)
            .Write("F"c)
            .Write("F"c)
            .Write((((SSSS.Length - 1) * 6) + 44) - 8) ' for 24 bit file
            .Write("W"c)
            .Write("A"c)
            .Write("V"c)
            .Write("E"c)
            .Write("f"c)
            .Write("m"c)
            .Write("t"c)
            .Write(" "c)
            .Write(16) ' Integer:      1 4  'standard value (FMT chunk size)
            .Write(131073) ' Integer:      5 6  'stereo
            .Write(SamplingRate) ' Long: sample rate
            .Write(6 * SamplingRate) ' Long:         9 12 'Wave.header.byteRate
            .Write(CShort(6)) ' Integer:     13 14 'Wave.header.blockAlign for 32 is 4  and for 24 bit file has to be 6
            .Write(CShort(24)) ' Integer:     15 16 '24bit/sample
            .Write("d"c)
            .Write("a"c)
            .Write("t"c)
            .Write("a"c)
            .Write((SSSS.Length - 1) * 6)
            Try
                Dim IRLeveles As Integer
                Dim C1, C2, C3 As Integer
                Dim IRLeveles2 As Integer
                Dim C12, C22, C32 As Integer
                ' Sample data is written only when filename equals one of the strings tested
                ' below, exactly as built from the current directory. Any other name gives a file
                ' holding the header alone.
                If filename = System.IO.Directory.GetCurrentDirectory() & "\AdditionalSignals\_AdditionalSignal.wav" Then
                    If PSYCHOACOUSTICS_Main.Ear = "r" Or PSYCHOACOUSTICS_Main.Ear = "R" Then
                        For numb As Integer = 0 To SSSS.Length - 2
                            ' 8388606 keeps ±1.0 inside the signed 24-bit range. Negative values
                            ' become two's complement by adding 2^24: -1.0 gives 16777216-8388606
                            ' = 8388610, which splits into C3 = 128, C2 = 0, C1 = 2. The bytes are
                            ' written low byte first.
                            IRLeveles = CInt((Fix(SSSS(numb) * 8388606)))  ' word is being changed from 2^31 to 2^23
                            If IRLeveles > 8388607 OrElse IRLeveles < -8388608 Then Throw New OverflowException()
                            If IRLeveles < 0 Then IRLeveles = CInt(16777216L - Math.Abs(IRLeveles))
                            C3 = CInt(Fix(IRLeveles / (2 ^ 16)))
                            C2 = CInt(Fix((IRLeveles - 65536 * C3) / (2 ^ 8)))
                            C1 = IRLeveles - (256 * C2) - (65536 * C3)
                            .Write(CByte(C1)) ' Byte: 0 to 255
                            .Write(CByte(C2)) ' Byte: 0 to 255
                            .Write(CByte(C3)) ' Byte: 0 to 255
                            ' The signal fills the first three bytes of each frame; the second
                            ' channel is written as silence.
                            .Write(CByte(0)) ' Byte: 0 to 255
                            .Write(CByte(0)) ' Byte: 0 to 255
                            .Write(CByte(0)) ' Byte: 0 to 255
                        Next
                    End If
                    If PSYCHOACOUSTICS_Main.Ear = "l" Or PSYCHOACOUSTICS_Main.Ear = "L" Then
                        For numb As Integer = 0 To SSSS.Length - 2
                            .Write(CByte(0)) ' Byte: 0 to 255
                            .Write(CByte(0)) ' Byte: 0 to 255
                            .Write(CByte(0)) ' Byte: 0 to 255
                            ' Mirror of the branch above: the first channel is silent and TTTT
                            ' fills the second.
                            IRLeveles2 = CInt((Fix(TTTT(numb) * 8388606)))  ' word is being changed from 2^31 to 2^23
                            If IRLeveles2 > 8388607 OrElse IRLeveles2 < -8388608 Then Throw New OverflowException()
                            If IRLeveles2 < 0 Then IRLeveles2 = CInt(16777216L - Math.Abs(IRLeveles2))
                            C32 = CInt(Fix(IRLeveles2 / (2 ^ 16)))
                            C22 = CInt(Fix((IRLeveles2 - 65536 * C32) / (2 ^ 8)))
                            C12 = IRLeveles2 - (256 * C22) - (65536 * C32)
                            .Write(CByte(C12)) ' Byte: 0 to 255
                            .Write(CByte(C22)) ' Byte: 0 to 255
                            .Write(CByte(C32)) ' Byte: 0 to 255

                        Next
                    End If

                ElseIf filename = System.IO.Directory.GetCurrentDirectory() & "\Calibration_Tone_24B.wav" Then
                    For numb As Integer = 0 To SSSS.Length - 2
                        IRLeveles = CInt((Fix(SSSS(numb) * 8388606)))  ' word is being changed from 2^31 to 2^23
                        If IRLeveles > 8388607 OrElse IRLeveles < -8388608 Then Throw New OverflowException()
                        If IRLeveles < 0 Then IRLeveles = CInt(16777216L - Math.Abs(IRLeveles))
                        C3 = CInt(Fix(IRLeveles / (2 ^ 16)))
                        C2 = CInt(Fix((IRLeveles - 65536 * C3) / (2 ^ 8)))
                        C1 = IRLeveles - (256 * C2) - (65536 * C3)
                        .Write(CByte(C1)) ' Byte: 0 to 255
                        .Write(CByte(C2)) ' Byte: 0 to 255
                        .Write(CByte(C3)) ' Byte: 0 to 255

                        IRLeveles2 = CInt((Fix(TTTT(numb) * 8388606)))  ' word is being changed from 2^31 to 2^23
                        If IRLeveles2 > 8388607 OrElse IRLeveles2 < -8388608 Then Throw New OverflowException()
                        If IRLeveles2 < 0 Then IRLeveles2 = CInt(16777216L - Math.Abs(IRLeveles2))
                        C32 = CInt(Fix(IRLeveles2 / (2 ^ 16)))
                        C22 = CInt(Fix((IRLeveles2 - 65536 * C32) / (2 ^ 8)))
                        C12 = IRLeveles2 - (256 * C22) - (65536 * C32)
                        .Write(CByte(C12)) ' Byte: 0 to 255
                        .Write(CByte(C22)) ' Byte: 0 to 255
                        .Write(CByte(C32)) ' Byte: 0 to 255
                    Next
                End If

                If filename = "#.wav" Or filename = "##.wav" Then
                    Directory.SetCurrentDirectory(PSYCHOACOUSTICS_Main.ApplicationRootDirectory)
                    For numb As Integer = 0 To SSSS.Length - 2
                        IRLeveles = CInt((Fix(SSSS(numb) * 8388606)))  ' word is being changed from 2^31 to 2^23
                        If IRLeveles > 8388607 OrElse IRLeveles < -8388608 Then Throw New OverflowException()
                        If IRLeveles < 0 Then IRLeveles = CInt(16777216L - Math.Abs(IRLeveles))
                        C3 = CInt(Fix(IRLeveles / (2 ^ 16)))
                        C2 = CInt(Fix((IRLeveles - 65536 * C3) / (2 ^ 8)))
                        C1 = IRLeveles - (256 * C2) - (65536 * C3)
                        IRLeveles2 = CInt((Fix(TTTT(numb) * 8388606)))  ' word is being changed from 2^31 to 2^23
                        If IRLeveles2 > 8388607 OrElse IRLeveles2 < -8388608 Then Throw New OverflowException()
                        If IRLeveles2 < 0 Then IRLeveles2 = CInt(16777216L - Math.Abs(IRLeveles2))
                        C32 = CInt(Fix(IRLeveles2 / (2 ^ 16)))
                        C22 = CInt(Fix((IRLeveles2 - 65536 * C32) / (2 ^ 8)))
                        C12 = IRLeveles2 - (256 * C22) - (65536 * C32)

                        .Write(CByte(C1)) ' Byte: 0 to 255
                        .Write(CByte(C2)) ' Byte: 0 to 255
                        .Write(CByte(C3)) ' Byte: 0 to 255
                        .Write(CByte(C12)) ' Byte: 0 to 255
                        .Write(CByte(C22)) ' Byte: 0 to 255
                        .Write(CByte(C32)) ' Byte: 0 to 255
                    Next
                End If

                sr.Close()
                fs.Close()

                Return True

            Catch
                sr.Close()
                fs.Close()
                MsgBox("Level you requested cannot be acheived without increasing" & vbCrLf & "the maximum output voltage from your system", MsgBoxStyle.OkOnly, "Warning message")
                Return False
            End Try
        End With
    End Function
End Class
