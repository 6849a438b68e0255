''' <summary>
''' Generates band-limited random noise when the form loads, then exits the application.
''' LNN_GenerateBandNoise builds a spectrum with random phases and turns it into a time signal with
''' fft. It then runs six passes that divide the signal by its ENVELOPE, reapply the band mask in
''' the frequency domain, and rescale with Normalize_RMS and FindMax. Arrays are 1-based with
''' element 0 unused, and complex buffers hold the real part at odd indices and the imaginary part
''' at even indices. fft works in place and returns the array it was given, so the caller's buffer
''' is overwritten.
''' </summary>
Public Class LNN

    Public SamplingRate As Integer = 48000
    Public AMsig() As Double
    Public ENV() As Double
    ''' <summary>
    ''' Read when the object is created, and restored by Form1_Load as the current directory, so
    ''' relative file names resolve against the startup folder.
    ''' </summary>
    Public Dir As String = System.IO.Directory.GetCurrentDirectory

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        System.IO.Directory.SetCurrentDirectory(Dir)

        ' One second of 1–200 Hz noise at 48 kHz; the application quits right after it is built.
        Dim Band As Double() = LNN_GenerateBandNoise(48000, 1, 200, 48000)

        Application.Exit()
    End Sub

    ''' <summary>
    ''' Sums the squares of every element, including element 0, and divides by Length - 1, which is
    ''' the number of 1-based samples. An array of length 1 divides by zero.
    ''' </summary>
    Function RMS(ByVal xxx() As Double) As Double
        Dim Y As Double = 0
        Dim i As Long
        For i = 0 To xxx.Length - 1
            Y = Y + xxx(i) * xxx(i)
        Next
        RMS = Math.Sqrt(Y / (xxx.Length - 1))
    End Function
    ''' <summary>
    ''' Returns the largest absolute value among elements 1 to the end and ignores element 0. The
    ''' array needs at least two elements.
    ''' </summary>
    Function FindMax(ByVal xxx() As Double) As Double
        Dim i As Long
        FindMax = Math.Abs(xxx(1))
        For i = 1 To xxx.Length - 1
            If Math.Abs(xxx(i)) > FindMax Then FindMax = Math.Abs(xxx(i))
        Next
    End Function
    Public Function Log2(ByVal x As Double) As Double
        Log2 = Math.Log(x) / Math.Log(2)
    End Function
    ''' <summary>
    ''' Computes the magnitude of the analytic signal for data(1..N). The samples are zero-padded to
    ''' the next power of two; for example, N = 1000 gives nn = 1024. The forward fft is weighted so
    ''' that negative-frequency bins are removed, the inverse fft is scaled by 1/nn, and the modulus
    ''' of each complex sample is taken. The result is indexed 1..N.
    ''' </summary>
    Function ENVELOPE(ByVal data() As Double, ByVal N As Integer) As Double()
        Dim nn As Integer = 2 ^ Math.Ceiling(Log2(N))
        Dim i As Integer
        Dim data2(nn) As Double
        Dim ENV(N) As Double
        For i = 1 To N
            data2(i) = data(i)
        Next
        Dim oo As Double = 0
        Dim reee(2 * nn) As Double
        Dim imee(2 * nn) As Double
        Dim reF(nn) As Double
        Dim imF(nn) As Double
        Dim HH((nn)) As Double
        Dim imH((nn)) As Double
        Dim Real((nn)) As Double
        Dim Imag((nn)) As Double
        ' Puts sample k into the real slot 2k-1. The imaginary slots of the new array are already
        ' zero.
        For i = 1 To 2 * nn Step 2
            reee(i) = data2(i / 2 + 0.5)
            reee(i / 2 + 1) = 0
        Next
        Dim lala() As Double
        lala = fft(reee, nn, 1)
        Dim F(2 * nn) As Double
        For i = 1 To 2 * nn Step 2
            reF((i / 2 + 0.5)) = lala(i)
            imF(((i + 1) / 2)) = lala(i + 1)
        Next
        ' F weights the interleaved values, not the bins. For nn = 8: F(1)=1 and F(2)=0 keep only
        ' the real part of DC. F(3..8)=2 doubles bins 1–3. F(9..10)=1 keeps the Nyquist bin, and
        ' F(11..16)=0 removes the negative frequencies.
        F(1) = 1
        For i = 2 To nn
            F(i) = 2
        Next
        F(2) = 0
        F(nn + 1) = 1
        F(nn + 2) = 1
        For i = 1 To nn * 2
            imee(i) = lala(i) * F(i)
        Next
        ' fft does not normalise, so a forward and inverse pair scales the values by nn; dividing
        ' by nn undoes that.
        lala = fft(imee, nn, -1)
        For i = 1 To 2 * nn Step 2
            lala(i) = lala(i) / nn
            lala(i + 1) = lala(i + 1) / nn
        Next


        ' Only the first N complex points are used; the padded tail is dropped.
        For i = 1 To 2 * N Step 2
            ENV(i / 2 + 0.5) = Math.Sqrt((lala(i) * lala(i) + lala(i + 1) * lala(i + 1)))
        Next

        ENVELOPE = ENV
    End Function
    ''' <summary>
    ''' Writes elements 1 to the end as 8-byte doubles and skips element 0. Any existing file is
    ''' replaced.
    ''' </summary>
    Function SaveBin(ByVal filename As String, ByVal data() As Double) As Boolean
        Dim FILE_NAME As String = filename
        Dim TextLine As String = ""
        Dim objWriter As New System.IO.FileStream(FILE_NAME, IO.FileMode.Create)
        Dim binWriter As New System.IO.BinaryWriter(objWriter)

        For i = 1 To data.Length - 1
            binWriter.Write(data(i))
        Next
        binWriter.Close()
        objWriter.Close()
        SaveBin = 1
    End Function
    ''' <summary>
    ''' In-place radix-2 complex FFT on data(1..2*nn), where nn must be a power of two. isign sets
    ''' the sign of the exponent. The output is not normalised and is returned in the same array.
    ''' </summary>
    Function fft(ByVal data() As Double, ByVal nn As Integer, ByVal isign As Integer) As Double()
        Dim n, mmax, m, j, istep, i As Integer
        Dim wtemp, wr, wpr, wpi, wi, theta As Double
        Dim tempr, tempi As Double

        ' Bit-reversal reordering. For nn = 4, j runs 1, 5, 3, 7, so only complex points 1 and 2
        ' (0-based) are swapped.
        n = nn << 1
        j = 1
        For i = 1 To n - 1 Step 2
            If (j > i) Then
                tempr = data(j)
                data(j) = data(i)
                data(i) = tempr
                tempr = data(j + 1)
                data(j + 1) = data(i + 1)
                data(i + 1) = tempr
            End If
            m = n >> 1
            Do Until Not (m >= 2 And j > m)
                j -= m
                m >>= 1
            Loop
            j += m
        Next

        ' Butterfly stages double mmax each pass. The twiddle factor (wr, wi) advances by a
        ' trigonometric recurrence with wpr = -2sin²(θ/2) and wpi = sin θ, so sine and cosine are
        ' not called inside the loop.
        mmax = 2
        Do While n > mmax
            istep = 2 * mmax
            theta = 6.28318530717959 / (isign * mmax)
            wtemp = Math.Sin(0.5 * theta)
            wpr = -2.0# * wtemp * wtemp
            wpi = Math.Sin(theta)
            wr = 1.0#
            wi = 0.0#
            For m = 1 To mmax - 1 Step 2
                For i = m To n Step istep
                    j = i + mmax
                    tempr = wr * data(j) - wi * data(j + 1)
                    tempi = wr * data(j + 1) + wi * data(j)
                    data(j) = data(i) - tempr
                    data(j + 1) = data(i + 1) - tempi
                    data(i) += tempr
                    data(i + 1) += tempi
                Next i
                wtemp = wr
                wr += wr * wpr - wi * wpi
                wi += wi * wpr + wtemp * wpi
            Next
            mmax = istep
        Loop
        fft = data
    End Function
    ''' <summary>
    ''' Scales xxx in place, so callers that ignore the return value still see the scaled data. A
    ''' zero RMS gives Infinity or NaN.
    ''' </summary>
    Function Normalize_RMS(ByVal xxx() As Double, ByVal N_RMS As Double) As Double()
        Dim RMS_xxx As Double
        RMS_xxx = RMS(xxx)
        Dim ii As Long
        For ii = 0 To xxx.Length() - 1 Step 1
            xxx(ii) = xxx(ii) * (N_RMS / RMS_xxx)
        Next
        Normalize_RMS = xxx
    End Function

    ''' <summary>
    ''' Returns BandOfNoiseNPTS samples in indices 1..BandOfNoiseNPTS. Each pass ends by dividing by
    ''' the peak, so the largest absolute sample is 1.
    ''' </summary>
    Public Function LNN_GenerateBandNoise(ByVal SpmlingRate As Integer, ByVal LFrequency As Double, ByVal HFrequency As Double, ByVal BandOfNoiseNPTS As Integer) As Double()
        Dim SamplingFrequencyNyquist As Double = SpmlingRate / 2
        ' Only a warning is shown; generation goes on with the given cutoffs.
        If ((LFrequency < 1) Or (HFrequency >= SamplingFrequencyNyquist)) Then
            MsgBox("Low cutoff frequency should be greater than 0 Hz and high cutoff frequency should be less than " & Convert.ToString(SamplingFrequencyNyquist - 1) & " Hz.", 0, "CMR warning message")
        End If
        Dim i, BandOfNoiseNPTS_zp, nn, jj As Integer
        Dim TWOPI, ENV(), BandOfNoise(BandOfNoiseNPTS), BandOfNoise_xF_BAND_REAL_REG(), BandOfNoise_xF_BAND_IMAG_REG() As Double
        Dim LowCutOffFreqNoise, HighCutOffFreqNoise As Double
        Dim jLowCut, jHighCut As Integer
        ' For 48000 samples, 53000 rounds up to nn = 65536. That gives FrequencyPoints = 32768 and
        ' a bin spacing of about 0.73 Hz.
        nn = 2 ^ Math.Ceiling(Log2(BandOfNoiseNPTS + 5000))
        BandOfNoiseNPTS_zp = nn ' Total Number of Samples Zero Pad
        Dim FrequencyPoints As Integer = BandOfNoiseNPTS_zp / 2
        Dim BandOfNoise_xT(BandOfNoiseNPTS_zp), BandOfNoise_xF_Phase(BandOfNoiseNPTS_zp), BandOfNoise_xF_REAL(BandOfNoiseNPTS_zp), BandOfNoise_xF_IMAG(BandOfNoiseNPTS_zp), BandOfNoise_xF_RAND_PHASERET_REAL(BandOfNoiseNPTS_zp), BandOfNoise_xF_RAND_PHASERET_IMAG(BandOfNoiseNPTS_zp), BandOfNoise_xT_RAND_PHASERET(BandOfNoiseNPTS_zp), data(2 * BandOfNoiseNPTS_zp), data2(2 * BandOfNoiseNPTS_zp), BandOfNoise_xF_BAND_REAL(BandOfNoiseNPTS_zp), BandOfNoise_xF_BAND_IMAG(BandOfNoiseNPTS_zp), H(BandOfNoiseNPTS_zp), BandOfNoise_xT_Final(2 * BandOfNoiseNPTS_zp) As Double
        LowCutOffFreqNoise = LFrequency
        HighCutOffFreqNoise = HFrequency
        ' Integer conversion rounds to the nearest bin. At 48 kHz, 1 Hz gives bin 1 (from 1.37)
        ' and 200 Hz gives bin 273 (from 273.07).
        jLowCut = LowCutOffFreqNoise * FrequencyPoints / SamplingFrequencyNyquist
        jHighCut = HighCutOffFreqNoise * FrequencyPoints / SamplingFrequencyNyquist

        For i = 1 To BandOfNoiseNPTS_zp
            BandOfNoise_xF_RAND_PHASERET_REAL(i) = 0
            BandOfNoise_xF_RAND_PHASERET_IMAG(i) = 0
            H(i) = 0
            H(i - 1) = 0
        Next

        Randomize()
        ' Rnd gives a phase in [0, 2π). Mirror bin nn - i gets the negated phase, so the spectrum
        ' is conjugate-symmetric and the inverse transform is real.
        For i = jLowCut To jHighCut
            BandOfNoise_xF_Phase(i + 1) = 2 * Math.PI * Rnd()
            BandOfNoise_xF_Phase(BandOfNoiseNPTS_zp - i + 1) = -1 * BandOfNoise_xF_Phase(i + 1)
        Next
        For i = jLowCut To jHighCut
            BandOfNoise_xF_RAND_PHASERET_IMAG(i + 1) = Math.Sin(BandOfNoise_xF_Phase(i + 1))
            BandOfNoise_xF_RAND_PHASERET_IMAG(BandOfNoiseNPTS_zp - i + 1) = Math.Sin(BandOfNoise_xF_Phase(BandOfNoiseNPTS_zp - i + 1))
            BandOfNoise_xF_RAND_PHASERET_REAL(i + 1) = 1 * Math.Cos(BandOfNoise_xF_Phase(i + 1))
            BandOfNoise_xF_RAND_PHASERET_REAL(BandOfNoiseNPTS_zp - i + 1) = 1 * Math.Cos(BandOfNoise_xF_Phase(BandOfNoiseNPTS_zp - i + 1))
            ' H is the band mask: 1 on the chosen bins and their mirrors, 0 elsewhere.
            H(i + 1) = 1
            H(BandOfNoiseNPTS_zp - i + 1) = 1
        Next

        For i = 1 To BandOfNoiseNPTS_zp
            data2(2 * i - 1) = BandOfNoise_xF_RAND_PHASERET_REAL(i)
            data2(2 * i) = BandOfNoise_xF_RAND_PHASERET_IMAG(i)
        Next
        data = fft(data2, BandOfNoiseNPTS_zp, -1)

        For i = 1 To BandOfNoiseNPTS_zp
            BandOfNoise_xF_REAL(i) = data(2 * i - 1)
            BandOfNoise_xF_IMAG(i) = data(2 * i)
        Next

        ' Works in place; the real time signal now has an RMS of 1.
        Normalize_RMS(BandOfNoise_xF_REAL, 1)

        For jj = 1 To 6
            Dim FILE_NAME As String = "s" & jj
            FILE_NAME = FILE_NAME & ".bin"
            Dim FILE_NAME2 As String = "obw" & jj
            FILE_NAME2 = FILE_NAME2 & ".bin"

            ' N = nn, so the envelope covers the whole padded signal. Dividing by it flattens the
            ' amplitude, but a zero envelope value would give Infinity or NaN.
            ENV = ENVELOPE(BandOfNoise_xF_REAL, BandOfNoise_xF_REAL.Length - 1)
            For i = 1 To BandOfNoiseNPTS_zp
                BandOfNoise_xF_REAL(i) = BandOfNoise_xF_REAL(i) / ENV(i)
            Next

            For i = 1 To BandOfNoiseNPTS_zp
                data2(2 * i - 1) = BandOfNoise_xF_REAL(i)
                data2(2 * i) = BandOfNoise_xF_IMAG(i)
            Next
            data = fft(data2, BandOfNoiseNPTS_zp, 1)

            For i = 1 To BandOfNoiseNPTS_zp
                BandOfNoise_xF_REAL(i) = data(2 * i - 1)
                BandOfNoise_xF_IMAG(i) = data(2 * i)
            Next

            ' Dividing by the envelope spreads energy outside the band; the mask removes it again.
            For i = 1 To BandOfNoiseNPTS_zp
                BandOfNoise_xF_REAL(i) = BandOfNoise_xF_REAL(i) * H(i)
                BandOfNoise_xF_IMAG(i) = BandOfNoise_xF_IMAG(i) * H(i)
            Next

            For i = 1 To BandOfNoiseNPTS_zp
                data2(2 * i - 1) = BandOfNoise_xF_REAL(i)
                data2(2 * i) = BandOfNoise_xF_IMAG(i)
            Next
            ' fft returns data2 itself, so data, data2 and BandOfNoise_xT_Final all refer to one
            ' buffer. Each pass rewrites indices 1..2*nn before the next transform.
            BandOfNoise_xT_Final = fft(data2, BandOfNoiseNPTS_zp, -1)
            Normalize_RMS(BandOfNoise_xT_Final, 0.5)
            data2 = BandOfNoise_xT_Final

            For i = 1 To BandOfNoiseNPTS_zp
                BandOfNoise_xF_REAL(i) = data2(2 * i - 1)
                BandOfNoise_xF_IMAG(i) = data2(2 * i)
            Next

            ' Fixes the scale of each pass so that the peak absolute value is exactly 1.
            Dim yyy As Double = FindMax(BandOfNoise_xF_REAL)
            For i = 1 To BandOfNoise_xF_REAL.Length() - 1
                BandOfNoise_xF_REAL(i) = BandOfNoise_xF_REAL(i) / yyy
            Next
        Next
        ' The padded length holds BandOfNoiseNPTS + 5000 samples. For example, 53000 <= 65536.
        For i = 5000 + 1 To BandOfNoiseNPTS + 5000
            ' Skips the first 5000 padded samples and any samples after BandOfNoiseNPTS + 5000.
            BandOfNoise(i - 5000) = BandOfNoise_xF_REAL(i)
        Next

        LNN_GenerateBandNoise = BandOfNoise
    End Function


End Class
