Imports System.IO

Public Class NoiseGeneration
    ''' <summary>
    ''' Frame length passed to fft as nn, so it must stay a power of two; npts2 in BekNoise is half
    ''' of it.
    ''' </summary>
    Public npts As Integer = 2048
    ''' <summary>
    ''' Copied from MainStartup when the form is created; later changes there are not seen through
    ''' these fields.
    ''' </summary>
    Dim ApplicationRootDirectory As String = MainStartup.ApplicationRootDirectory
    Dim SamplingRate As Integer = MainStartup.SamplingRate
    Dim Ear As String = MainStartup.Ear
    ''' <summary>
    ''' Set True when BekNoise finishes, then overwritten by the result of CreateNoiseInfoFile.
    ''' </summary>
    Dim NoiseReady As Boolean = False

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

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

    ''' <summary>
    ''' Raw 8-byte doubles with no header, starting at index 1; element 0 is skipped.
    ''' </summary>
    Public Function SaveBin(ByVal filename As String, ByVal data As Double()) As Boolean
        Dim fs As New System.IO.FileStream(filename, IO.FileMode.Create)
        Dim sr As New IO.BinaryWriter(fs)
        For i As Integer = 1 To data.Length - 1
            sr.Write(data(i))
        Next
        sr.Close()
        fs.Close()
        Return True
    End Function
    ''' <summary>
    ''' Builds the signal by overlap-add. Each frame is a random-phase spectrum nonzero only in bins
    ''' iF1..iF2, inverse-transformed, windowed, then added at a half-frame offset.
    ''' </summary>
    Public Function BekNoise(ByVal SamplingRate As Integer, ByVal LFrequency As Double, ByVal HFrequency As Double, ByVal NoiseDuration As Double, ByVal Bandwidth As Double, ByVal CentreFDirection As Boolean) As Double()
        ' Sweeped frequency notched noise (frequency domain technique)
        ' LFrequency  - Lowest centre frequency  of the noise = CF
        ' HFrequency  - Highest centre frequency of the noise = CF
        ' Bandwidth   – The notch bandwidth Hz
        ' full 2*npts - long data for fft
        Dim npts2 As Integer = CInt(Me.npts / 2)
        Dim dt, DF, f1, f2 As Double
        Dim iF1, iF2 As Integer
        ' Example: 44100 Hz and 1 s give 44100 points. idpts is then Ceiling(44100/1024)-1 = 43,
        ' and NDat has upper bound 43*1024+2048 = 46080.
        Dim ndpts As Integer = CInt(SamplingRate * NoiseDuration) ' Number of data points
        Dim NyquistF As Integer = CInt(SamplingRate / 2) ' Nyquist frequency
        Dim idpts As Integer = CInt(Math.Ceiling(ndpts / npts2) - 1) ' Number of passes at npts/2 steps
        ' Computation of noise data
        Dim NDat(idpts * npts2 + npts) As Double ' Allocation of memory for noise time signal data
        Dim NiTdat(idpts * npts2 + npts) As Double ' Allocation of memory for normalized noise time signal data
        Dim hamm(npts), Omeg(npts), Fi(npts), f3(2 * npts), Soutt(npts), Sout2(2 * npts) As Double
        ' Octaves per pass. Example: 1000 to 4000 Hz with idpts = 43 gives 2/43, about 0.0465.
        ' When the two frequencies are equal this is 0, so that case goes to the Else branch
        ' instead of a For with Step 0.
        DF = Log2(HFrequency / LFrequency) / idpts
        Me.Show()

        Debug.WriteLine(NoiseReady)
        NoiseCalculation.Visible = True
        NoiseCalculation.Minimum = 1
        NoiseCalculation.Maximum = idpts
        ' Creation of Hanning window (Hanning's second windowing function)
        hamm = HanningSecondType(SamplingRate, npts)

        ' Pass loop cycle for full notched noise time signal
        ' dpts - Number of passes at npts/2 steps)
        Dim ik As Integer
        Dim ik2 As Integer
        Dim CFrequency As Double '   Lowest centre frequency
        Dim MeanF As Double ' Current mean frequency = Centre F.
        Dim LowF As Integer ' Low notch cut frequency in points
        Dim HighF As Integer ' High notch cut frequency in points
        ik = 0

        If Not LFrequency = HFrequency Then
            Dim lFmax As Double = Log2(LFrequency)
            Dim lFmin As Double = Log2(HFrequency)
            ' The centre frequency steps evenly in log2, from LFrequency to HFrequency in about
            ' idpts+1 frames. The last frame then ends at npts2*idpts+npts, exactly the upper
            ' bound of NDat.
            For lF As Double = lFmax To lFmin Step DF
                ik = ik + 1
                CFrequency = 2 ^ lF
                f1 = CFrequency - Bandwidth * 0.5
                f2 = CFrequency + Bandwidth * 0.5
                ' Number of low and high notch cut frequency in points

                iF1 = CInt(f1 * npts2 / NyquistF)
                iF2 = CInt(f2 * npts2 / NyquistF)
                For ir As Integer = 1 To npts
                    Soutt(ir) = 0 ' real part zero valued
                    Fi(ir) = 0 ' imaginary part zero valued
                Next ir
                ' Real phase values random (uniformly) distributed in a narrow band in 0 -2*pi radians
                ' Imaginary valued phase antisymmetric in the narrow band
                If iF1 < 1 Then iF1 = 1
                For im As Integer = iF1 To iF2
                    ' Bin k sits at index k+1 because index 1 holds DC in the 1-based layout. Its
                    ' partner npts-k sits at index npts-k+1 and gets the negated phase, so the
                    ' spectrum is conjugate-symmetric and the inverse transform is real. iF1 must
                    ' be at least 1: im = 0 would write index npts+1, past the array.
                    Fi(im + 1) = 2 * Math.PI * Rnd()
                    Fi(npts - im + 1) = -1 * Fi(im + 1)
                Next im
                ' Conversion from phase values to sin and cos values
                For ip As Integer = iF1 To iF2
                    Soutt(ip + 1) = Math.Cos(Fi(ip + 1))
                    Soutt(npts - ip + 1) = Math.Cos(Fi(npts - ip + 1))
                    Fi(ip + 1) = Math.Sin(Fi(ip + 1))
                    Fi(npts - ip + 1) = Math.Sin(Fi(npts - ip + 1))
                Next ip
                ' Creation of N-long data for computation FFT
                ' inverse DFT (SOVAC)
                For ik1 As Integer = 1 To npts
                    ' Interleaves real and imaginary parts into the 1-based layout fft expects;
                    ' f3(0) stays unused.
                    f3(2 * ik1 - 1) = Soutt(ik1) ' real part
                    f3(2 * ik1) = Fi(ik1) '  imaginary part
                Next ik1
                ' fft works in place and returns f3 itself, so Sout2 and f3 share one array. That
                ' is harmless because every element from 1 to 2*npts is rewritten before the next
                ' call.
                Sout2 = fft(f3, npts, -1)
                ' Dita is the array of double type for fft(data, numb, isgn). It is
                ' encoded in a real array of length "numb" as follows: Any input element with
                '  subscript j is numb^j, and is encoded in data as follows: data[(j-1)*2] =
                '  Re(number^j), data[(j-1)*2+1] = Im(number^j), j=1,2,...numb. you need to
                '  input a 1-offset data array, setting data[0] to 0.0.)
                ' Conversion the data to the specktrum with the window and scaling for
                '  the computation of Inverse Sperctrum)
                For ik1 As Integer = 1 To npts
                    ' Only the real part of the inverse transform is kept, then windowed.
                    Omeg(ik1) = Sout2(2 * ik1 - 1) * hamm(ik1)
                Next ik1
                ' MeanF holds the frame's peak, not a mean. Dividing by 2*MeanF scales each frame
                ' to a peak of 0.5, so two half-overlapping frames add to at most 1. An all-zero
                ' frame makes MeanF 0 and the frame NaN.
                MeanF = FindMax(Omeg) ' Maximum value of noise amplitude
                ' Amplitude of noise
                For ik1 As Integer = 1 To npts
                    ' Overlap-add: frame ik starts npts2 samples after frame ik-1, so consecutive
                    ' frames overlap by half their length.
                    NDat(npts2 * (ik - 1) + ik1) = NDat(npts2 * (ik - 1) + ik1) + Omeg(ik1) / (2 * MeanF)
                Next ik1
                ik2 = (npts2 * (ik - 1) + npts)
                NoiseCalculation.PerformStep()

            Next lF ' npts/2 step pass for both flanks simultaneusly
        Else
            Dim ik_ As Integer
            ik_ = 1
            ' Runs exactly idpts frames, one fewer than a sweep, so the last npts2 samples of NDat
            ' stay zero.
            While ik_ <= idpts
                ik = ik + 1
                CFrequency = 1 / 2 * (HFrequency + LFrequency)
                f1 = CFrequency - Bandwidth * 0.5
                f2 = CFrequency + Bandwidth * 0.5
                ' Number of low and high notch cut frequency in points

                iF1 = CInt(f1 * npts2 / NyquistF)
                iF2 = CInt(f2 * npts2 / NyquistF)
                For ir As Integer = 1 To npts
                    Soutt(ir) = 0 ' real part zero valued
                    Fi(ir) = 0 ' imaginary part zero valued
                Next ir
                ' Real phase values random (uniformly) distributed in a narrow band in 0 -2*pi radians
                ' Imaginary valued phase antisymmetric in the narrow band
                If iF1 < 1 Then iF1 = 1
                For im As Integer = iF1 To iF2
                    Fi(im + 1) = 2 * Math.PI * Rnd()
                    Fi(npts - im + 1) = -1 * Fi(im + 1)
                Next im
                ' Conversion from phase values to sin and cos values
                For ip As Integer = iF1 To iF2
                    Soutt(ip + 1) = Math.Cos(Fi(ip + 1))
                    Soutt(npts - ip + 1) = Math.Cos(Fi(npts - ip + 1))
                    Fi(ip + 1) = Math.Sin(Fi(ip + 1))
                    Fi(npts - ip + 1) = Math.Sin(Fi(npts - ip + 1))
                Next ip
                ' Creation of N-long data for computation FFT
                ' inverse DFT (SOVAC)
                For ik1 As Integer = 1 To npts
                    f3(2 * ik1 - 1) = Soutt(ik1) ' real part
                    f3(2 * ik1) = Fi(ik1) '  imaginary part
                Next ik1
                Sout2 = fft(f3, npts, -1)
                ' Dita is the array of double type for fft(data, numb, isgn). It is
                ' encoded in a real array of length "numb" as follows: Any input element with
                '  subscript j is numb^j, and is encoded in data as follows: data[(j-1)*2] =
                '  Re(number^j), data[(j-1)*2+1] = Im(number^j), j=1,2,...numb. you need to
                '  input a 1-offset data array, setting data[0] to 0.0.)
                ' Conversion the data to the specktrum with the window and scaling for
                '  the computation of Inverse Sperctrum)
                For ik1 As Integer = 1 To npts
                    Omeg(ik1) = Sout2(2 * ik1 - 1) * hamm(ik1)
                Next ik1
                MeanF = FindMax(Omeg) ' Maximum value of noise amplitude
                ' Amplitude of noise
                For ik1 As Integer = 1 To npts
                    NDat(npts2 * (ik - 1) + ik1) = NDat(npts2 * (ik - 1) + ik1) + Omeg(ik1) / (2 * MeanF)
                Next ik1
                ik2 = (npts2 * (ik - 1) + npts)
                NoiseCalculation.PerformStep()

                ik_ = ik_ + 1
            End While ' npts/2 step pass for both flanks simultaneusly
        End If
        ' Normalization of noise time signal

        MeanF = FindMax(NDat) ' Search for a maximum value of noise pressure

        ik2 = NDat.Length - 1
        If CentreFDirection Then
            For ire As Integer = 1 To ik2 ' save noise vector in forward direction
                NiTdat(ire) = NDat(ire) / MeanF
            Next
        Else
            For ire As Integer = 1 To ik2 ' save noise vector in reversed direction
                ' Reversed copy: NiTdat(1) gets NDat(ik2), and so on down to NDat(1).
                NiTdat(ire) = NDat(ik2 - ire + 1) / MeanF
            Next
        End If

        NoiseReady = True
        Return NiTdat
    End Function
    ''' <summary>
    ''' For even NN, ik2 is greater than ik3, so the flat loop never runs. Both remaining loops then
    ''' use the same formula, so the whole of 1..NN is one raised-cosine curve with period NN-1.
    ''' temp(0) stays 0.
    ''' </summary>
    Function HanningSecondType(ByVal SamplingRate As Double, ByVal NN As Integer) As Double()
        ' Function HanningSecondType returns Hanning's second windowing function
        ' #Hanning, Julius Von ->('Windowing Function')' Dependent on number OD DATA POINTS
        ' for Johanes Fourier transformation data window
        ' inputs: SamplingRate – sampling rate data frequency
        '            NN - length of the transformation
        ' outputs: Hanning2, Hanning's second windowing function

        Dim temp(NN) As Double
        Dim ik As Integer
        Dim ik1 As Integer
        Dim ik2 As Integer
        Dim ik3 As Integer
        Dim ik4 As Integer
        ik1 = CInt(NN / 2)
        For ik = 1 To ik1
            temp(ik) = 0.5 * (1.0 - Math.Cos(2.0 * Math.PI * ik / (NN - 1)))
        Next ik
        ik2 = CInt(NN / 2 + 1)
        ik3 = CInt(NN - NN / 2)
        For ik = ik2 To ik3
            temp(ik) = 1.0
        Next ik
        ik4 = CInt(NN - NN / 2 + 1)
        For ik = ik4 To NN
            temp(ik) = 0.5 * (1.0 - Math.Cos(2.0 * Math.PI * (ik - NN + NN) / (NN - 1)))
        Next ik
        Return temp
    End Function
    ''' <summary>
    ''' Largest absolute value over indices 1..Length-1; element 0 is ignored. An array of length 1
    ''' throws, and all-zero input returns 0, which the callers divide by.
    ''' </summary>
    Function FindMax(ByVal xxx() As Double) As Double
        ' Function FindMax returns a maximum data absolute value
        ' From the computation of inverse spectrum
        ' inputs: xxx data
        ' outputs:
        ' FindMax - maximum data absolute value
        Dim ik As Long
        FindMax = Math.Abs(xxx(1))
        For ik = 1 To xxx.Length - 1
            If Math.Abs(xxx(ik)) > FindMax Then FindMax = Math.Abs(xxx(ik))
        Next ik
    End Function
    ''' <summary>
    ''' The file name matches the one in SaveNoiseFile except for the extension, so each .inf pairs
    ''' with its .wav. Convert.ToString uses the current culture, so a fractional value may appear
    ''' with a comma.
    ''' </summary>
    Public Function CreateNoiseInfoFile(ByVal LFrequency As Double, ByVal HFrequency As Double, ByVal NoiseDuration As Double, ByVal Bandwidth As Double, ByVal CentreFDirection As Boolean, ByVal Destination As String) As Boolean

        Dim CFD, FileName, content As String
        If CentreFDirection Then
            CFD = "FOR"
            content = "FORWARD"
        Else
            CFD = "REV"
            content = "REVERSED"
        End If

        FileName = "SwNoise_" & Convert.ToString(LFrequency) & "_Hz_" & Convert.ToString(HFrequency) & "_Hz_Band=" & Convert.ToString(Bandwidth) & "_Hz_SR=" & Convert.ToString(SamplingRate) & "_Hz_Dur=" & Convert.ToString(NoiseDuration) & "s_" & CFD & "_Ear=" & Ear & ".inf"
        ' Destination is resolved relative to ApplicationRootDirectory. An exception after this
        ' point leaves the process current directory changed.
        Directory.SetCurrentDirectory(ApplicationRootDirectory) ' Go to the root dir is always
        If Not Directory.Exists(Destination) Then Directory.CreateDirectory(Destination)
        Directory.SetCurrentDirectory(Destination)
        Dim linesToWriteToTheFile() As String = {"Basic paremeters of the noise:" _
                                                 , "The lowest centre frequency of the noise = " & Convert.ToString(LFrequency) & " Hz" _
                                                 , "The highest centre frequency of the noise = " & Convert.ToString(HFrequency) & " Hz" _
                                                 , "The bandwidth of the noise = " & Convert.ToString(Bandwidth) & " Hz" _
                                                 , "Sampling rate = " & Convert.ToString(SamplingRate) & " Hz" _
                                                 , "Noise duration = " & Convert.ToString(NoiseDuration) & " ms" _
                                                 , "Centre Frequency sweep direction : " & content _
                                                 , "Channel = " & Ear _
                                                 , "Created on : " & DateTime.Now & " by (computer\user) : " & My.User.Name.TrimEnd}
        File.WriteAllLines(FileName, linesToWriteToTheFile)
        Directory.SetCurrentDirectory(ApplicationRootDirectory) ' Go to the root dir is always
        Return True
    End Function

    ''' <summary>
    ''' Sweeps are saved under Destination and fixed-frequency noise under PrevNoise in the root.
    ''' Both channels receive the same samples.
    ''' </summary>
    Function SaveNoiseFile(ByVal Noise() As Double, ByVal LFrequency As Double, ByVal HFrequency As Double, ByVal NoiseDuration As Double, ByVal Bandwidth As Double, ByVal CentreFDirection As Boolean, ByVal Destination As String) As Boolean
        Dim CFD, FileName As String
        If CentreFDirection Then
            CFD = "FOR"
        Else
            CFD = "REV"
        End If
        FileName = "SwNoise_" & Convert.ToString(LFrequency) & "_Hz_" & Convert.ToString(HFrequency) & "_Hz_Band=" & Convert.ToString(Bandwidth) & "_Hz_SR=" & Convert.ToString(SamplingRate) & "_Hz_Dur=" & Convert.ToString(NoiseDuration) & "s_" & CFD & "_Ear=" & Ear & ".wav"


        Directory.SetCurrentDirectory(ApplicationRootDirectory) ' Go to the root dir is always
        If Not LFrequency = HFrequency Then
            If Not Directory.Exists("Noise") Then Directory.CreateDirectory(Destination)
            Directory.SetCurrentDirectory(Destination)

            SaveSignalToWaveFile(Noise, Noise, FileName, SamplingRate, "B")
        Else
            If Not Directory.Exists("PrevNoise") Then Directory.CreateDirectory("PrevNoise")
            Directory.SetCurrentDirectory("PrevNoise")
            SaveSignalToWaveFile(Noise, Noise, FileName, SamplingRate, "B")
        End If
        Directory.SetCurrentDirectory(MainStartup.ApplicationRootDirectory)
        Return True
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
    ''' <summary>
    ''' Parameters are untyped, so calls are late-bound. The .wav is written only if the info file
    ''' step returned True.
    ''' </summary>
    Public Sub halas(ByVal SamplingRate, ByVal LFrequency, ByVal HFrequency, ByVal NoiseDuration, ByVal Bandwidth, ByVal CentreFDirection)
        Dim SweptNoise(NoiseDuration * SamplingRate) As Double
        Dim Noise As String = "Noise"
        SweptNoise = BekNoise(SamplingRate, LFrequency, HFrequency, NoiseDuration, Bandwidth, CentreFDirection)
        NoiseReady = CreateNoiseInfoFile(LFrequency, HFrequency, NoiseDuration, Bandwidth, CentreFDirection, Noise)
        NoiseCalculation.Text = " . . .  and  saving  noise  file.  Please  wait . . ."
        ' All work runs on the calling thread, so these Refresh calls are what repaint the window
        ' between steps.
        Me.Refresh()
        ValidateChildren()
        NoiseCalculation.Refresh()

        If NoiseCalculation.Text = " . . .  and  saving  noise  file.  Please  wait . . ." And NoiseReady Then
            Me.Refresh()
            ValidateChildren()
            NoiseCalculation.Refresh()
            SaveNoiseFile(SweptNoise, LFrequency, HFrequency, NoiseDuration, Bandwidth, CentreFDirection, Noise)
        End If
        ' The form is hidden rather than closed, so it is not disposed here.
        Me.Visible = False
        Me.Enabled = False
    End Sub

    ''' <summary>
    ''' Busy-waits for duration milliseconds (10000 ticks each), blocking the thread and using the
    ''' CPU meanwhile.
    ''' </summary>
    Public Function pause(ByVal duration As Long) As Boolean
        Dim sleep As Long = 10000
        Dim current_time As Long
        current_time = DateTime.Now.Ticks
        current_time += duration * sleep
        While (DateTime.Now.Ticks < current_time)
        End While
    End Function
    Function GenerateWhiteNoise(ByVal SamplingRate As Integer, ByVal WhiteNoiseNPTS As Integer) As Double()

        Dim NyquistFrequency As Double = SamplingRate / 2
        Dim LFrequency As Double = 50 ' Cut low frequency
        Dim HFrequency As Double = 20000 ' Cut high frequency

        Dim WhiteNoiseOut(WhiteNoiseNPTS) As Double
        ' Next power of two at or above the requested length plus 10000. 44100 points gives 54100,
        ' rounded up to 65536. The margin keeps index k + 5000 within SSSS2.
        Dim NPTS_2 As Integer = CInt(Math.Pow(2, Math.Ceiling(Log2(WhiteNoiseNPTS + 10000))))
        Dim F_S_2 As Integer = CInt(NPTS_2 / 2)
        Dim Fi(NPTS_2), Pix(NPTS_2), OutP(NPTS_2), z(NPTS_2) As Double
        Dim K1 As Double
        Dim K2 As Double
        Dim LowF As Integer
        Dim HighF As Integer
        Dim InterleavedSpectrum(2 * NPTS_2), InverseTransform(2 * NPTS_2) As Double

        Dim SSSS2(NPTS_2) As Double


        K1 = LFrequency
        K2 = HFrequency
        ' HighF must not exceed NPTS_2 - 1, or the mirror index drops below 1. With a 20000 Hz
        ' upper edge that needs a Nyquist frequency above 10000 Hz.
        LowF = CInt(K1 * F_S_2 / NyquistFrequency)
        HighF = CInt(K2 * F_S_2 / NyquistFrequency)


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

            InterleavedSpectrum((2 * j) - 1) = z(j)
            InterleavedSpectrum(2 * j) = Pix(j)
        Next
        InverseTransform = fft(InterleavedSpectrum, NPTS_2, -1)
        For j As Integer = 1 To NPTS_2

            SSSS2(j) = InverseTransform(((2 * j) - 1))
        Next
        ' The first 5000 samples of the transform are skipped. The output is not normalised; its
        ' level grows with the number of nonzero bins.
        For k As Integer = 5001 To WhiteNoiseNPTS + 5000

            WhiteNoiseOut(k - 5000) = SSSS2(k)

        Next


        Return WhiteNoiseOut

    End Function
    Function GenerateBandNoise(ByVal SamplingRate As Integer, ByVal LFrequency As Double, ByVal HFrequency As Double, ByVal BandOfNoiseNPTS As Integer) As Double()
        Dim NyquistFrequency As Double = SamplingRate / 2
        ' The message does not stop generation. A LowF that rounds to 0 is raised to 1, so the
        ' mirror index stays within the array.
        If LFrequency < 1 Or HFrequency >= NyquistFrequency Then
            MsgBox("Low cutoff frequency should be greater than 1 Hz and high cutoff frequency should be less than " & Convert.ToString(NyquistFrequency - 1) & " Hz.", MsgBoxStyle.OkOnly, "AM FM warning message")
        End If


        Dim BandOfNoiseOut(BandOfNoiseNPTS) As Double
        Dim NPTS_2 As Integer = CInt(Math.Pow(2, Math.Ceiling(Log2(BandOfNoiseNPTS + 10000))))
        Dim F_S_2 As Integer = CInt(NPTS_2 / 2)
        Dim Fi(NPTS_2), Pix(NPTS_2), OutP(NPTS_2), z(NPTS_2) As Double
        Dim K1 As Double
        Dim K2 As Double
        Dim LowF As Integer
        Dim HighF As Integer
        Dim InterleavedSpectrum(2 * NPTS_2), InverseTransform(2 * NPTS_2) As Double

        Dim SSSS2(NPTS_2) As Double


        K1 = LFrequency
        K2 = HFrequency
        LowF = CInt(K1 * F_S_2 / NyquistFrequency)
        If LowF < 1 Then LowF = 1
        HighF = CInt(K2 * F_S_2 / NyquistFrequency)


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
            InterleavedSpectrum(((2 * j) - 1)) = z(j)
            InterleavedSpectrum(2 * j) = Pix(j)
        Next
        InverseTransform = fft(InterleavedSpectrum, NPTS_2, -1)
        For j As Integer = 1 To NPTS_2
            SSSS2(j) = InverseTransform((2 * j) - 1)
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
                    If MainStartup.Ear = "r" Or MainStartup.Ear = "R" Then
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
                    If MainStartup.Ear = "l" Or MainStartup.Ear = "L" Then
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
                    Directory.SetCurrentDirectory(MainStartup.ApplicationRootDirectory)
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

    ''' <summary>
    ''' Same format as SaveSignalTo24BIT_WaveFile, but every frame is written whatever the filename.
    ''' </summary>
    Public Function SaveSignalTo24BIT_WaveFileBIS(ByVal SSSS() As Double, ByVal TTTT() As Double, ByVal filename As String, ByVal SamplingRate As Integer) As Boolean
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
