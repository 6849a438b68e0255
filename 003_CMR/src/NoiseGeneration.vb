Imports System.IO

''' <summary>
''' Noise and wave-file routines of the CMR program: this program's copy of 013's
''' NoiseGeneration (MainStartup's names pointed at CMR), holding only the members that CMR
''' calls.
''' </summary>
Public Class NoiseGeneration
    Inherits System.Windows.Forms.Form
    Dim SamplingRate As Integer = CMR.SamplingRate

    ''' <summary>
    ''' Radix-2 transform on a 1-based interleaved array: data(2k-1) and data(2k) are the real and
    ''' imaginary parts of element k, and data(0) is unused. The array needs at least 2*nn+1
    ''' elements. It is changed in place, so the caller's input is overwritten. The inverse is not
    ''' scaled by 1/nn.
    ''' </summary>
    Function fft(ByVal data() As Double, _
                        ByVal nn As _
               Integer, ByVal isign As Integer) As Double()
        ' replaces data by its discrete Fourier transform, if isign is input as 1,
        ' or replaces data by nn times its inverse DFT if isign is input as -1.
        ' data is a complex array of length nn, input as a real array [0..2*nn-1]
        ' nn MUST be an integer power of 2, but this isn't checked for.

        Dim n, mmax, m As Integer
        Dim j, i As Integer
        n = nn << 1
        j = 1
        ' Bit-reversal reordering. Pairs are swapped only when j > i, so each pair moves once.
        For i = 1 To n - 1 Step 2
            If j > i Then
                Dim tempr, tempi As Double
                tempr = data(j)
                data(j) = data(i) : data(i) = tempr
                tempi = data(j + 1) : data(j + 1) = data(i + 1)
                data(i + 1) = tempi
            End If
            m = n >> 1
            ' Advances j to the next bit-reversed index by clearing high set bits and adding the
            ' first clear one.
            While (m >= 2 And j > m)
                j -= m
                m >>= 1
            End While
            j += m
        Next i

        'here begins the Danielson-Lanczos section
        mmax = 2
        ' Each pass doubles the butterfly span mmax (2, 4, 8 ...) until it reaches n, giving
        ' log2(nn) passes.
        While (n > mmax)
            Dim theta As Double
            Dim wtemp, wr, wpr, wpi, wi As Double
            Dim tempr_, tempi_ As Double
            Dim istep As Integer
            istep = 2 * mmax
            ' The sign of isign selects forward or inverse. 6.28318530717959 is 2π.
            theta = 6.28318530717959 / (isign * mmax)
            wtemp = Math.Sin(0.5 * theta)
            ' wpr = cos(theta) - 1, written as -2*sin²(theta/2). The twiddle factor is then
            ' updated by a recurrence instead of a Sin/Cos call per step.
            wpr = -2.0 * wtemp * wtemp
            wpi = Math.Sin(theta)
            wr = 1.0
            wi = 0.0
            For m = 1 To mmax - 1 Step 2
                For i = m To n Step istep
                    j = i + mmax
                    tempr_ = wr * data(j) - wi * data(j + 1)
                    tempi_ = wr * data(j + 1) + wi * data(j)
                    data(j) = data(i) - tempr_
                    data(j + 1) = data(i + 1) - tempi_
                    data(i) += tempr_
                    data(i + 1) += tempi_
                Next i
                ' The old wr is kept because the wi update needs it after wr has changed.
                wtemp = wr
                wr = wr * wpr - wi * wpi + wr
                wi = wi * wpr + wtemp * wpi + wi
            Next m
            mmax = istep
        End While
        Return data
    End Function
    ''' <summary>
    ''' x must be positive; 0 gives negative infinity.
    ''' </summary>
    Function Log2(ByVal x As Double) As Double
        Return Math.Log(x) / Math.Log(2)
    End Function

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
    Function GenerateBandNoise(ByVal SpmlingRate As Integer, ByVal LFrequency As Double, ByVal HFrequency As Double, ByVal BandOfNoiseNPTS As Integer) As Double()
        Dim i As Double = CDbl(SpmlingRate / 2) '' Nyquist Frequency
        ' The message does not stop generation. A LowF that rounds to 0 is raised to 1, so the
        ' mirror index stays within the array.
        If LFrequency < 1 Or HFrequency >= i Then
            MsgBox("Low cutoff frequency should be greater than 1 Hz and high cutoff frequency should be less than " & Convert.ToString(i - 1) & " Hz.", MsgBoxStyle.OkOnly, "AM FM warning message")
        End If


        Dim BandOfNoiseOut(BandOfNoiseNPTS) As Double
        Dim NPTS_2 As Integer = CInt(Math.Pow(2, Math.Ceiling(Log2(BandOfNoiseNPTS + 10000))))
        Dim F_S_2 As Integer = CInt(NPTS_2 / 2)
        Dim Fi(NPTS_2), Pix(NPTS_2), OutP(NPTS_2), z(NPTS_2) As Double
        Dim K1 As Double
        Dim K2 As Double
        Dim LowF As Integer
        Dim HighF As Integer
        Dim tempryniai(2 * NPTS_2), tempschnube(2 * NPTS_2) As Double

        Dim SSSS2(NPTS_2) As Double


        K1 = LFrequency
        K2 = HFrequency
        LowF = CInt(K1 * F_S_2 / i)
        If LowF < 1 Then LowF = 1
        HighF = CInt(K2 * F_S_2 / i)


        For j As Integer = 1 To NPTS_2
            z(j) = 0
            Pix(j) = 0
        Next

        For j As Integer = LowF To HighF
            Fi(j + 1) = 2 * Math.PI * Rnd()
            Fi(NPTS_2 - j + 1) = -1 * Fi(j + 1)
        Next

        For j As Integer = LowF To HighF
            Pix(j + 1) = Math.Sin(Fi(j + 1))
            Pix(NPTS_2 - j + 1) = Math.Sin(Fi(NPTS_2 - j + 1))
            z(j + 1) = Math.Cos(Fi(j + 1))
            z(NPTS_2 - j + 1) = Math.Cos(Fi(NPTS_2 - j + 1))
        Next

        For j As Integer = 1 To NPTS_2
            tempryniai(((2 * j) - 1)) = z(j)
            tempryniai(2 * j) = Pix(j)
        Next
        tempschnube = fft(tempryniai, NPTS_2, -1)
        For j As Integer = 1 To NPTS_2
            SSSS2(j) = tempschnube((2 * j) - 1)
        Next
        For k As Integer = 5001 To BandOfNoiseNPTS + 5000
            BandOfNoiseOut(k - 5000) = SSSS2(k)

        Next
        Return BandOfNoiseOut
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
                    If CMR.Ear = "r" Or CMR.Ear = "R" Then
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
                    If CMR.Ear = "l" Or CMR.Ear = "L" Then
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

                If filename = "#.wav" Then
                    Directory.SetCurrentDirectory(CMR.ApplicationRootDirectory)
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
