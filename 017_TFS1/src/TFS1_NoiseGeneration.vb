' Synthesises noise stimuli as 1-based Double arrays, leaving index 0 unused, by building spectra
' bin by bin and turning them into time signals with the in-place complex FFT defined here.
' BekNoise, GeneratePinkNoise, C_Noise and Frozen_Comodulated_Noise place unit or weighted
' magnitudes with random phases at chosen bins, mirror them with negated phase so the inverse
' transform is essentially real, keep the real parts and scale them by FindMax; BON stops after
' the inverse transform and returns the interleaved complex result. BekNoise overlap-adds windowed
' frames whose centre frequency steps on a log scale. The two comb generators overwrite the shared
' field npts, then pass their output through shaping, ramping and RMS-levelling helpers with a
' random level rove. Helper routines write and read raw Double files, apply Hann-type windows,
' measure band power and prepare folders and info files, changing the process working directory
' and restoring it to the application root.
Option Explicit On


Imports System.Math
Imports System.IO
Public Class TFS1_NoiseGeneration
    ''' <summary>
    ''' Frame length in samples for BekNoise, which advances by half of it per frame; C_Noise and
    ''' Frozen_Comodulated_Noise overwrite it with their own power-of-two FFT size, so a later
    ''' BekNoise call uses whatever value they left.
    ''' </summary>
    Public npts As Integer = 2048
    ''' <summary>
    ''' Read once when the form is constructed, so later changes in InitialChoice are not seen here;
    ''' CreateNoiseInfoFile and SaveNoiseFile put this field and Ear into file names, while the
    ''' generators use their own SamplingRate argument instead.
    ''' </summary>
    Dim SamplingRate As Integer = CInt(InitialChoice.SamplingRate)
    Dim Ear As String = InitialChoice.Ear
    Dim ZZZ As Boolean = False
    Public TEN_NumberOfCoefficients As Integer = 256
    ''' <summary>
    ''' Samples for two signals, the gap and 0.6 s of margin, evaluated at construction from TFS1's
    ''' sampling rate; at 44100 Hz each second of that total adds 44100 samples. It sizes UUUU.
    ''' </summary>
    Public NoiseLength As Integer = CInt(Microsoft.VisualBasic.Int(TFS1.SamplingRate * (2 * TFS1.sig_dur_total + TFS1.isi + 0.6)))
    ''' <summary>
    ''' GeneratePinkNoise fills and returns this same array, so each call overwrites the data held
    ''' by earlier callers.
    ''' </summary>
    Public UUUU(0 To NoiseLength) As Double
    Public UUUU_TEN(0 To NoiseLength) As Double
    Private Sub TFS1_NoiseGeneration_Load(sender As Object, e As EventArgs) Handles Me.Load
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs)
    End Sub
    ''' <summary>
    ''' In-place radix-2 complex FFT on a 1-based interleaved array: data(2k-1) and data(2k) are the
    ''' real and imaginary parts of point k, nn is the number of complex points and must be a power
    ''' of two, and the array needs at least 2*nn+1 elements. theta takes the sign of isign, and
    ''' neither direction divides by nn. Because arrays are references, the caller's array is
    ''' overwritten and the returned reference is that same array.
    ''' </summary>
    Function fft(ByVal data() As Double, ByVal nn As Integer, ByVal isign As Integer) As Double()
        Dim n, mmax, m, i, j, istep As Integer
        Dim wtemp, wr, wpr, wpi, wi, theta As Double
        Dim tempr, tempi As Double
        n = nn << 1
        j = 1
        ' Reorders points into bit-reversed order: i walks the real-part positions and j tracks
        ' its bit-reversed partner, and swapping only when j > i handles each pair once. For nn =
        ' 4 (n = 8) the only swap is between positions 3 and 5, the second and third complex
        ' points.
        For i = 1 To n - 1 Step 2
            If j > i Then
                tempr = data(j)
                data(j) = data(i)
                data(i) = tempr
                tempr = data(j + 1)
                data(j + 1) = data(i + 1)
                data(i + 1) = tempr
            End If
            ' Adds one to j in reversed bit order: while the bit m is set in j it is cleared and m
            ' halves, then the first clear bit is set.
            m = n >> 1
            Do While m >= 2 And j > m
                j -= m
                m >>= 1
            Loop
            j += m
        Next
        ' mmax is counted in Doubles, so the first pass (mmax = 2) combines single points into
        ' pairs, and each pass doubles the transform length until it spans all n values.
        mmax = 2
        Do While (n > mmax)
            istep = 2 * mmax
            ' 6.28318530717959 is 2π, so theta is ±2π divided by the current span.
            theta = 6.28318530717959 / (isign * mmax)
            wtemp = Sin(0.5 * theta)
            ' wpr = -2sin²(θ/2) = cos θ - 1 and wpi = sin θ let the twiddle factor be rotated by a
            ' recurrence instead of calling Cos and Sin for every butterfly, which keeps rounding
            ' error small; in the first pass theta is ±π, giving wpr = -2.
            wpr = -2 * wtemp * wtemp
            wpi = Sin(theta)
            wr = 1
            wi = 0
            For m = 1 To mmax - 1 Step 2
                For i = m To n Step istep
                    j = i + mmax
                    ' Butterfly: point j is multiplied by the twiddle wr + i·wi, then the
                    ' difference goes to j and the sum to i.
                    tempr = wr * data(j) - wi * data(j + 1)
                    tempi = wr * data(j + 1) + wi * data(j)
                    data(j) = data(i) - tempr
                    data(j + 1) = data(i + 1) - tempi
                    data(i) += tempr
                    data(i + 1) += tempi
                Next
                wtemp = wr
                ' Multiplies the twiddle by e^(iθ) as w + w·(wpr + i·wpi); wtemp keeps the old wr
                ' because both lines need it.
                wr = wr * wpr - wi * wpi + wr
                wi = wi * wpr + wtemp * wpi + wi
            Next
            mmax = istep
        Loop
        Return data
    End Function 'FFT
    ' ****** Noise synthesis v1.0 ******
    Function BON(ByVal SamplingRate As Integer, ByVal CentreFrequency As Double, ByVal Bandwidth As Double, ByVal NumberOfOutputSamples As Integer) As Double()
        'SamplingRate       - sampling frequency in Hz
        'CenterFrequency    - center frequency of the bandwidth in Hz
        'Bandwidth          - bandwidth of the noise in Hz
        'NumberOfOutputSamples  - number of points in a time domain signal (i.e. length of output array)
        'function returns a time domain signal of a length equal to "NumberOfOutputSample" filled up with
        'band of noise set at the CenterFrequency and with set bandwidth. 
        Dim FourierMagnitude(), FourierPhase() As Double ' FourierMagnitude contains the actual FFT of the noise
        Dim ReversedFourierMagnitude(), ReversedFourierPhase() As Double
        Dim ReflectedAndReversedFourierMagnitude(), ReflectedAndReversedFourierPhase() As Double
        Dim BonSignal() As Double
        Dim ReflectedAndReversedFourierMagnitudeComplex() As Double
        ' NCalculated is half the largest power of two not above NumberOfOutputSamples; for 1000
        ' requested samples Int(log2 1000) = 9 and NCalculated = 256, so the inverse transform has
        ' 512 complex points and the returned array holds them interleaved at indices 1 to 1024,
        ' real parts at odd indices.
        Dim NSquared As Integer = CInt(Int(Log2(NumberOfOutputSamples)))
        'NSquared - the arror coming from using number of points in several power of two fft
        Dim NCalculated As Integer = CInt(2 ^ (NSquared - 1))
        'NCalculated - number of points for the main fft
        Dim NyquistFrequency As Integer = CInt(0.5 * SamplingRate)
        'NyquistFrequency - sampling rate divided by two
        Dim CounterI As Integer
        Dim CounterI2 As Integer

        Dim BandwidthMAX As Double        'Bandwidth division by 2
        Dim BandwidthMIN As Double        'Bandwidth division by 2
        BandwidthMIN = CentreFrequency - 0.5 * Bandwidth
        BandwidthMAX = CentreFrequency + 0.5 * Bandwidth
        'Allocation of the proper dimensions for all arrays

        ReDim FourierMagnitude(0 To NCalculated)
        ReDim ReversedFourierMagnitude(0 To NCalculated)
        ReDim FourierPhase(0 To NCalculated)
        ReDim ReversedFourierPhase(0 To NCalculated)
        ' Band edges map to bins by scaling with (NCalculated - 1)/Nyquist and CInt rounding,
        ' where halves go to the even integer. At 44100 Hz with NCalculated = 256, a 1000 Hz
        ' centre and 200 Hz bandwidth give 900*255/22050 = 10.4 → 10 and 1100*255/22050 = 12.7 →
        ' 13. CounterI2 must not exceed NCalculated, so the band has to lie below Nyquist.
        CounterI = CInt((BandwidthMIN * (NCalculated - 1) / (NyquistFrequency)))
        CounterI2 = CInt(((BandwidthMAX * (NCalculated - 1)) / NyquistFrequency))
        'Creation of the FFT of the actual noise with proper length
        For CounterI = CounterI To CounterI2 Step 1
            FourierMagnitude(CounterI) = 1
            FourierPhase(CounterI) = 2 * PI * Rnd()
        Next
        ReversedFourierMagnitude(1) = 0
        ReversedFourierPhase(1) = 0

        ' Bin k goes to position NCalculated - k + 2 with negated phase, so after the
        ' concatenation below the second half mirrors the first as complex conjugates and the
        ' inverse transform comes out close to real. No k maps to position 1, so it is set to zero
        ' above.
        For CounterI = 2 To NCalculated Step +1
            ReversedFourierMagnitude(NCalculated - CounterI + 2) = FourierMagnitude(CounterI)
            ReversedFourierPhase(NCalculated - CounterI + 2) = -1.0 * FourierPhase(CounterI)
        Next

        ReDim ReflectedAndReversedFourierMagnitude(0 To 2 * NCalculated)
        ReDim ReflectedAndReversedFourierPhase(0 To 2 * NCalculated)
        ' Positions 1..NCalculated keep the original bins and NCalculated+1..2*NCalculated take
        ' the mirrored ones.
        For CounterI = 1 To NCalculated
            ReflectedAndReversedFourierMagnitude(CounterI) = FourierMagnitude(CounterI)
            ReflectedAndReversedFourierPhase(CounterI) = FourierPhase(CounterI)
        Next
        'Phase and Magnitude reflection
        For CounterI = NCalculated + 1 To 2 * NCalculated
            ReflectedAndReversedFourierMagnitude(CounterI) = ReversedFourierMagnitude(CounterI - NCalculated)
            ReflectedAndReversedFourierPhase(CounterI) = ReversedFourierPhase(CounterI - NCalculated)
        Next
        ReDim ReflectedAndReversedFourierMagnitudeComplex(0 To 4 * NCalculated)
        ' Converts each magnitude and phase to rectangular form in the interleaved layout fft
        ' expects.
        For CounterI = 1 To 2 * NCalculated
            ReflectedAndReversedFourierMagnitudeComplex(2 * CounterI - 1) = ReflectedAndReversedFourierMagnitude(CounterI) * Cos(ReflectedAndReversedFourierPhase(CounterI))
            ReflectedAndReversedFourierMagnitudeComplex(2 * CounterI) = ReflectedAndReversedFourierMagnitude(CounterI) * Sin(ReflectedAndReversedFourierPhase(CounterI))
        Next
        'Applaying calculated Fourier magnitude and phase
        'Inverse fft providing time domain signal (noise)
        BonSignal = fft(ReflectedAndReversedFourierMagnitudeComplex, 2 * NCalculated, -1)
        Return BonSignal
    End Function ' Bon
    ''' <summary>
    ''' Change of base through natural logarithms; 0 gives negative infinity and a negative argument
    ''' NaN.
    ''' </summary>
    Function Log2(ByVal x As Double) As Double
        'The function returns binary logarithm of a given number
        Log2 = (Log(x) / Log(2))
    End Function 'Log2
    ''' <summary>
    ''' Writes data(1) to data(Length-1) as consecutive 8-byte little-endian Doubles with no header,
    ''' skipping index 0, and replaces any existing file; LoadBin reads this layout back. The result
    ''' is True whenever no exception is thrown.
    ''' </summary>
    Function SaveBin(ByVal filename As String, ByVal data() As Double) As Boolean
        'myFileStream shall be there to allow write into the stream
        Dim myFileStream As New FileStream(filename, FileMode.Create)
        Dim myBWriter As New BinaryWriter(myFileStream)
        Dim i As Integer
        For i = 1 To data.Length - 1
            myBWriter.Write(data(i))
        Next
        myBWriter.Close()
        myFileStream.Close()
        Return True
    End Function 'SaveBin
    ''' <summary>
    ''' Builds noise whose centre frequency sweeps from LFrequency to HFrequency on a log scale by
    ''' overlap-adding npts-point frames with a hop of npts/2, each a fresh random-phase band of
    ''' width Bandwidth; with equal frequencies the centre stays fixed. The sum is scaled to a peak
    ''' of 1 and returned forward or time-reversed according to CentreFDirection. The buffer holds
    ''' StepNumber*npts/2 + npts samples after index 0, which can exceed SamplingRate*NoiseDuration.
    ''' </summary>
    Function BekNoise(ByVal SamplingRate As Integer, ByVal LFrequency As Double, ByVal HFrequency As Double, ByVal NoiseDuration As Double, ByVal Bandwidth As Double, _
                      ByVal CentreFDirection As Boolean) As Double()

        Dim FULLST As Integer
        Dim Step_CHANGE As Double
        Dim MiddleFrequency As Double ' It defines the centre band frequency (Hz)
        Dim FULLNOI() As Double   ' It saves the whole normalized noise band in the required sweep direction
        Dim HeadPhoneFilter() As Double
        Dim NOIBAN() As Double
        Dim NyquistFrequency As Integer
        Dim Nochunk As Integer
        Dim StepNumber As Integer
        Dim StepCounter As Integer
        Dim Nn As Double
        Dim NCalculated As Integer
        Dim band_fft() As Double
        Dim Fft_Mg_PH() As Double
        Dim re_im_mg_ph() As Double
        Dim PHASE() As Double
        Dim RandomNoise() As Double
        Dim PINKNoise() As Double
        Dim CounterI As Integer
        Dim CounterI2 As Integer
        Dim BandwidthMIN As Double
        Dim BandwidthMAX As Double
        Dim FourierMagnitudeMIN As Integer
        Dim FourierMagnitudeMAX As Integer
        Dim MaxNoise As Double
        NCalculated = CInt(npts / 2)
        Nochunk = CInt(SamplingRate * NoiseDuration)
        NyquistFrequency = CInt(SamplingRate / 2)
        ' With npts = 2048 the hop is 1024; at 44100 Hz and 1 s, Nochunk = 44100 and StepNumber =
        ' Ceiling(43.07) - 1 = 43, so NOIBAN holds 43*1024 + 2048 = 46080 samples after index 0.
        StepNumber = CInt(Ceiling(CDbl(Nochunk) / NCalculated) - 1)
        ReDim NOIBAN(0 To StepNumber * NCalculated + npts)
        ReDim FULLNOI(0 To StepNumber * NCalculated + npts)
        ReDim PHASE(0 To npts)
        ReDim Fft_Mg_PH(0 To npts)
        ReDim band_fft(0 To npts)
        ReDim HeadPhoneFilter(0 To npts)
        ReDim re_im_mg_ph(0 To 2 * npts)
        ReDim RandomNoise(0 To 2 * npts)
        ReDim PINKNoise(0 To npts)
        ' Octave step per frame; for 500 to 4000 Hz with 43 steps it is log2(8)/43 ≈ 0.0698
        ' octave, so each frame's centre is about 4.96% above the previous one.
        Step_CHANGE = Log2(HFrequency / LFrequency) / StepNumber
        ' Shows this form before the long synthesis loop.
        Show()
        ' One Hann-shaped window serves every frame so the half-overlapping frames fade in and out
        ' smoothly.
        HeadPhoneFilter = HanningSecondType(SamplingRate, npts)
        CounterI = 0
        'The second case is when sound band is required. In this time the LF goes to CF and HF is high 
        If LFrequency <> HFrequency Then
            ' Loops over log2 of the centre frequency; the Double step accumulates rounding, so
            ' the loop runs StepNumber or StepNumber + 1 times, both of which fit NOIBAN.
            For Nn = Log2(LFrequency) To Log2(HFrequency) Step Step_CHANGE
                CounterI = CounterI + 1
                MiddleFrequency = 2 ^ Nn
                BandwidthMIN = MiddleFrequency - 0.5 * Bandwidth
                BandwidthMAX = MiddleFrequency + 0.5 * Bandwidth
                ' Bins are scaled by NCalculated/Nyquist with CInt rounding; at 44100 Hz a 1000 Hz
                ' centre with 100 Hz bandwidth gives 950*1024/22050 = 44.1 → 44 and
                ' 1050*1024/22050 = 48.8 → 49. A band reaching bin 0 would give the mirror index
                ' npts + 1, outside the arrays.
                FourierMagnitudeMIN = CInt(BandwidthMIN * (NCalculated) / (NyquistFrequency))
                FourierMagnitudeMAX = CInt(BandwidthMAX * (NCalculated) / (NyquistFrequency))
                ' Clears the spectrum each frame so bins from the previous frame's band do not
                ' carry over.
                For CounterI2 = 1 To npts
                    band_fft(CounterI2) = 0.0 : Fft_Mg_PH(CounterI2) = 0.0
                Next
                ' Bin k sits at index k + 1 (index 1 is DC) and its conjugate at npts - k + 1,
                ' which makes the inverse FFT essentially real.
                For CounterI2 = FourierMagnitudeMIN To FourierMagnitudeMAX
                    PHASE(CounterI2 + 1) = 2 * PI * Rnd()
                    PHASE(npts - CounterI2 + 1) = -1 * PHASE(CounterI2 + 1)
                Next
                ' Unit-magnitude spectrum: cosine of the phase as real part, sine as imaginary
                ' part.
                For CounterI2 = FourierMagnitudeMIN To FourierMagnitudeMAX
                    Fft_Mg_PH(CounterI2 + 1) = Sin(PHASE(CounterI2 + 1))
                    Fft_Mg_PH(npts - CounterI2 + 1) = Sin(PHASE(npts - CounterI2 + 1))
                    band_fft(CounterI2 + 1) = Cos(PHASE(CounterI2 + 1))
                    band_fft(npts - CounterI2 + 1) = Cos(PHASE(npts - CounterI2 + 1))
                Next
                For CounterI2 = 1 To npts
                    re_im_mg_ph(2 * CounterI2 - 1) = band_fft(CounterI2)
                    re_im_mg_ph(2 * CounterI2) = Fft_Mg_PH(CounterI2)
                Next
                ' fft overwrites re_im_mg_ph and returns that same array, so RandomNoise aliases
                ' it; this works because the next frame rewrites every position 1 to 2*npts before
                ' transforming again.
                RandomNoise = fft(re_im_mg_ph, npts, -1)
                For CounterI2 = 1 To npts
                    ' Takes the real part of each sample and applies the frame window.
                    PINKNoise(CounterI2) = RandomNoise(2 * CounterI2 - 1) * HeadPhoneFilter(CounterI2)
                Next
                ' Each frame is scaled to a peak of 0.5, so two overlapping frames add up to at
                ' most 1 in magnitude before the final normalisation.
                MaxNoise = FindMax(PINKNoise)
                For CounterI2 = 1 To npts
                    ' Overlap-add at offset NCalculated*(CounterI-1), half a frame after the
                    ' previous frame.
                    NOIBAN(NCalculated * (CounterI - 1) + CounterI2) = NOIBAN(NCalculated * (CounterI - 1) + CounterI2) + (PINKNoise(CounterI2) / (2 * MaxNoise))
                Next
                'Here, the Bekesy noises with different centre band frequency are reading
                FULLST = CInt(NCalculated * (CounterI - 1) + npts)
            Next
        Else

            ' Same frame synthesis with a fixed centre midway between the two frequencies for
            ' exactly StepNumber + 1 frames, each with new random phases.
            For StepCounter = 1 To StepNumber + 1
                CounterI = CounterI + 1
                MiddleFrequency = 0.5 * (HFrequency + LFrequency)
                BandwidthMIN = MiddleFrequency - 0.5 * Bandwidth
                BandwidthMAX = MiddleFrequency + (0.5 * Bandwidth)
                FourierMagnitudeMIN = CInt(BandwidthMIN * (NCalculated) / (NyquistFrequency))
                FourierMagnitudeMAX = CInt(BandwidthMAX * (NCalculated) / (NyquistFrequency))

                For CounterI2 = 1 To npts
                    band_fft(CounterI2) = 0.0 : Fft_Mg_PH(CounterI2) = 0.0
                Next
                For CounterI2 = FourierMagnitudeMIN To FourierMagnitudeMAX
                    PHASE(CounterI2 + 1) = 2 * PI * Rnd()
                    PHASE(npts - CounterI2 + 1) = -1 * PHASE(CounterI2 + 1)
                Next

                For CounterI2 = FourierMagnitudeMIN To FourierMagnitudeMAX
                    Fft_Mg_PH(CounterI2 + 1) = Sin(PHASE(CounterI2 + 1))
                    Fft_Mg_PH(npts - CounterI2 + 1) = Sin(PHASE(npts - CounterI2 + 1))
                    band_fft(CounterI2 + 1) = Cos(PHASE(CounterI2 + 1))
                    band_fft(npts - CounterI2 + 1) = Cos(PHASE(npts - CounterI2 + 1))
                Next
                'Re_Im_mg_Phase For the fft
                For CounterI2 = 1 To npts
                    re_im_mg_ph(2 * CounterI2 - 1) = band_fft(CounterI2)
                    re_im_mg_ph(2 * CounterI2) = Fft_Mg_PH(CounterI2)
                Next
                RandomNoise = fft(re_im_mg_ph, npts, -1)
                For CounterI2 = 1 To npts
                    PINKNoise(CounterI2) = RandomNoise(2 * CounterI2 - 1) * HeadPhoneFilter(CounterI2)
                Next
                MaxNoise = FindMax(PINKNoise)
                For CounterI2 = 1 To npts
                    NOIBAN(NCalculated * (CounterI - 1) + CounterI2) = NOIBAN(NCalculated * (CounterI - 1) + CounterI2) + (PINKNoise(CounterI2) / (2 * MaxNoise))
                Next
                FULLST = CInt(NCalculated * (CounterI - 1) + npts)
            Next

        End If  'LF=HF
        ' Global peak normalisation over the whole buffer; FULLST becomes its last index, covering
        ' any tail no frame reached.
        MaxNoise = FindMax(NOIBAN)
        FULLST = NOIBAN.Length - 1

        If CentreFDirection = True Then
            For CounterI = 1 To FULLST
                FULLNOI(CounterI) = NOIBAN(CounterI) / MaxNoise
            Next
        Else
            ' Reads NOIBAN from the end, so FULLNOI(1) = NOIBAN(FULLST), turning an upward sweep
            ' into a downward one.
            For CounterI = 1 To FULLST
                FULLNOI(CounterI) = NOIBAN((FULLST - CounterI + 1)) / MaxNoise
            Next
        End If

        ZZZ = True
        Return FULLNOI
    End Function 'BekNoise
    ''' <summary>
    ''' For even NN the three loops give a full Hann window over indices 1..NN: the first half rises
    ''' as 0.5(1 - cos(2πn/(NN-1))), the middle loop runs from NN/2+1 to NN/2 and does nothing, and
    ''' the last loop continues the same formula (n - NN + NN is just n) back towards zero. For NN =
    ''' 2048 the value near n = 1024 is about 1 and both ends are close to 0; index 0 stays 0.
    ''' </summary>
    Function HanningSecondType(ByVal SamplingRate As Double, ByVal NN As Integer) As Double()
        Dim n As Integer
        Dim BBB(0 To NN) As Double
        For n = 1 To CInt(NN / 2)
            BBB(n) = 0.5 * (1 - Cos(2 * PI * n / (NN - 1)))
        Next n
        For n = CInt(NN / 2 + 1) To CInt(NN - NN / 2)
            BBB(n) = 1
        Next n
        For n = CInt(NN - NN / 2 + 1) To NN
            BBB(n) = 0.5 * (1 - Cos(2 * PI * (n - NN + NN) / (NN - 1)))
        Next n
        Return BBB
    End Function 'HanningSecondType
    ''' <summary>
    ''' Returns the largest absolute value among indices 1..Length-1, ignoring index 0; it starts
    ''' from xxx(1), so the array needs at least two elements. An all-zero array gives 0, and
    ''' callers dividing by it then get NaN.
    ''' </summary>
    Function FindMax(ByVal xxx() As Double) As Double
        Dim i As Long
        Dim MAX As Double
        MAX = Abs(xxx(1))
        For i = 1 To xxx.Length - 1
            If Abs(xxx(i)) > MAX Then
                MAX = Abs(xxx(i))
            End If
        Next i
        FindMax = MAX
    End Function 'Findmax
    ''' <summary>
    ''' Writes a text summary of the noise parameters, named with the same pattern as SaveNoiseFile
    ''' but ending in .inf, and overwrites an existing file of that name. The working directory is
    ''' process-wide, so it is set to the application root first, which makes a relative Destination
    ''' resolve from there, and is restored afterwards.
    ''' </summary>
    Function CreateNoiseInfoFile(ByVal LFrequency As Double, ByVal HFrequency As Double, ByVal NoiseDuration As Double, ByVal Bandwidth As Double, _
                      ByVal CentreFDirection As Boolean, ByVal Destination As String) As Boolean
        Dim InfoName As String 'Name of the info file
        Dim Direct As String 'Temporary variable
        Dim DirectName As String 'Temporary variable
        If CentreFDirection = True Then
            Direct = "FOR" : DirectName = "FORWARD"
        Else
            Direct = "REV" : DirectName = "REVERSED"
        End If
        ' SamplingRate and Ear here are the class fields captured at construction;
        ' Convert.ToString follows the current culture, so a fractional frequency may appear with
        ' a comma.
        InfoName = "SwNoise_" & Convert.ToString(LFrequency) & "_Hz_" & Convert.ToString(HFrequency) & "_Hz_Band=" & _
            Convert.ToString(Bandwidth) & "_Hz_SR=" & Convert.ToString(SamplingRate) & "_Hz_Dur=" & _
            Convert.ToString(NoiseDuration) & "s_" & Direct & "_Ear=" & Ear & ".inf"
        Directory.SetCurrentDirectory(InitialChoice.ApplicationRootDirectory) 'setting the directory
        If Directory.Exists(Destination) = False Then 'Checking if the required dir already exist
            Directory.CreateDirectory(Destination) 'Creating a directory when it does not exist
        End If
        Directory.SetCurrentDirectory(Destination)
        'Creating the text content for info file
        Dim InfoText() As String = {"Basic paremeters of the noise:", _
                                    "The lowest centre frequency of the noise = " & Convert.ToString(LFrequency) & " Hz", _
                                    "The highest centre frequency of the noise = " & Convert.ToString(HFrequency) & " Hz", _
                                    "The bandwidth of the noise = " & Convert.ToString(Bandwidth) & " Hz", _
                                    "Sampling rate = " & Convert.ToString(SamplingRate) & " Hz", _
                                    "Noise duration = " & Convert.ToString(NoiseDuration) & " s", _
                                    "Centre Frequency sweep direction : " & DirectName, _
                                    "Channel = " & Ear, _
                                    "Created on : " & DateTime.Now & " by (computer\user) : " & My.User.Name.TrimEnd()}
        'Creating the info file
        File.WriteAllLines(InfoName, InfoText)
        Directory.SetCurrentDirectory(InitialChoice.ApplicationRootDirectory) 'setting up the directory
        Return True
    End Function
    ''' <summary>
    ''' Builds the .wav name and prepares its folder: Destination for a sweep, or PrevNoise under
    ''' the application root when LFrequency equals HFrequency; it then returns to the root and
    ''' reports True.
    ''' </summary>
    Function SaveNoiseFile(ByVal Noise() As Double, ByVal LFrequency As Double, ByVal HFrequency As Double, ByVal NoiseDuration As Double, ByVal Bandwidth As Double, _
                      ByVal CentreFDirection As Boolean, ByVal Destination As String) As Boolean
        Dim NoiseName As String
        Dim Direct As String
        If CentreFDirection = True Then
            Direct = "FOR"
        Else
            Direct = "REV"
        End If
        NoiseName = "SwNoise_" & Convert.ToString(LFrequency) & "_Hz_" & Convert.ToString(HFrequency) & "_Hz_Band=" & _
            Convert.ToString(Bandwidth) & "_Hz_SR=" & Convert.ToString(SamplingRate) & "_Hz_Dur=" & _
            Convert.ToString(NoiseDuration) & "s_" & Direct & "_Ear=" & Ear & ".wav"
        Directory.SetCurrentDirectory(InitialChoice.ApplicationRootDirectory)
        If Not (LFrequency = HFrequency) Then
            If Directory.Exists(Destination) = False Then
                Directory.CreateDirectory(Destination)
            End If
            Directory.SetCurrentDirectory(Destination)
        Else
            If Directory.Exists("PrevNoise") = False Then
                Directory.CreateDirectory("PrevNoise")
            End If
            Directory.SetCurrentDirectory("PrevNoise")
        End If
        Directory.SetCurrentDirectory(InitialChoice.ApplicationRootDirectory)
        Return True
    End Function
    ''' <summary>
    ''' Makes pink noise with one large inverse FFT: each bin from 50 Hz up to 1 Hz below Nyquist
    ''' gets amplitude sqrt(1/(I+1)), so power falls as 1/f, with random phases mirrored as
    ''' conjugates. The time signal is cut from sample 5001 on, stored in the shared field UUUU,
    ''' scaled to a peak of 0.9 and returned.
    ''' </summary>
    Function GeneratePinkNoise(ByVal PinkNoiseNPTS As Integer) As Double()
        Dim UH As Double = InitialChoice.SamplingRate / 2
        Dim UL As Double = 50
        Dim U As Integer
        Dim NPT As Double
        Dim NCalculated As Integer
        Dim NN As Double
        Dim NOISE1() As Double
        Dim NUH As Double = UH - 1
        Dim FFTDAT() As Double
        Dim NoiseLowestPoint As Integer
        Dim NoiseHighestPoint As Integer
        Dim NNN As Double
        Dim I As Integer
        ' FFT size is the next power of two at or above PinkNoiseNPTS + 10000; for 88200 samples
        ' log2(98200) ≈ 16.58 rounds up to 17, giving 131072 points and 65536 bins up to Nyquist.
        ' The copy below reads up to index NoiseLength + 5000, which must not exceed this size.
        U = CInt(2 ^ Ceiling((Log2(PinkNoiseNPTS + 10000))))
        NCalculated = CInt((U / 2))
        ReDim NOISE1(0 To U), FFTDAT(0 To 2 * U)
        Dim TEMP(0 To U) As Double, PH(0 To U) As Double
        Dim AAA(0 To U) As Double
        Dim FUNC((2 * U)) As Double
        NPT = UL : NN = NUH
        ' At 44100 Hz with 65536 bins, 50 Hz maps to bin CInt(50*65536/22050) = 149 and 22049 Hz
        ' to 65533.
        NoiseLowestPoint = CInt(NPT * NCalculated / UH)
        NoiseHighestPoint = CInt(NN * NCalculated / UH)


        For I = 1 To U : AAA(I) = 0.0 : TEMP(I) = 0.0 : Next I 'Filing of AAA and TEMP with zeros FROM ONE TO NUMBER OF FFT POINTS
        For I = NoiseLowestPoint To NoiseHighestPoint
            'This FOR statement generates random numbers for PH Standard U(0,1)
            PH(I + 1) = 2 * PI * Rnd()
            PH(U - I + 1) = -1 * PH(I + 1)
        Next
        'This for statement generates the noise band in the frequency domain
        For I = NoiseLowestPoint To NoiseHighestPoint
            TEMP(I + 1) = Sin(PH(I + 1)) * Sqrt(1 / (I + 1))
            TEMP(U - I + 1) = Sin(PH(U - I + 1)) * Sqrt(1 / (I + 1))
            AAA(I + 1) = Cos(PH(I + 1)) * Sqrt(1 / (I + 1))
            AAA(U - I + 1) = Cos(PH(U - I + 1)) * Sqrt(1 / (I + 1))
        Next I
        For I = 1 To U
            FUNC(2 * I - 1) = AAA(I)
            FUNC(2 * I) = TEMP(I)
        Next
        ' FUNC is transformed in place; only the real parts are kept below.
        FFTDAT = fft(FUNC, U, -1)

        For I = 1 To U
            NOISE1(I) = FFTDAT((2 * I - 1))
        Next
        'Here the noise time samples are produced from the frequency domain
        For I = 5001 To (NoiseLength + 5000)
            UUUU((I - 5000)) = NOISE1(I)
        Next
        NNN = FindMax(UUUU)
        ' A peak of 0.9 leaves headroom below full scale.
        For I = 1 To UUUU.Length - 1
            UUUU(I) = 0.9 * UUUU(I) / NNN
        Next I

        Return UUUU
    End Function
    ''' <summary>
    ''' Scales data relative to the share of its power lying in a band around TFS1.CentreFrequency:
    ''' it takes the FFT of N real samples (N a power of two, data needing indices 1..N), sums bin
    ''' powers over the whole spectrum and over the band, and passes LEVEL/(gain*rms2/rms1) to
    ''' ExtraFunctions.Normalize_RMS. It returns the complex spectrum from the FFT.
    ''' </summary>
    Function psd(ByVal data() As Double, ByVal N As Integer, ByVal LEVEL As Double) As Double()
        Dim i As Integer
        Dim FU As Double
        Dim FL As Double
        Dim LB As Integer
        Dim UB As Integer
        Dim pw As Double
        Dim rms1 As Double
        Dim rms2 As Double
        Dim gain As Double
        Dim temp As Double
        Dim scr() As Double
        Dim R(0 To N) As Double
        Dim I1(0 To N) As Double
        Dim M(N / 2) As Double
        Dim func(0 To 2 * N) As Double
        ' FU - FL = 24.7*(4.37*CF/1000 + 1); for CF = 1000 Hz the edges are 933.7 and 1066.3 Hz.
        FU = TFS1.CentreFrequency + 12.35 * (4.37 * TFS1.CentreFrequency / 1000.0 + 1)
        FL = TFS1.CentreFrequency - 12.35 * (4.37 * TFS1.CentreFrequency / 1000.0 + 1)
        ' Edges become bins among the N/2 bins up to Nyquist; with N = 65536 at 44100 Hz they are
        ' 1388 and 1585.
        LB = CInt(FL * (N / 2) / (InitialChoice.SamplingRate / 2))
        UB = CInt(FU * (N / 2) / (InitialChoice.SamplingRate / 2))
        pw = 0.0
        ' Real input with zero imaginary parts; func is transformed in place and becomes scr.
        For i = 1 To N
            func((2 * i - 1)) = data(i)
            func((2 * i)) = 0.0
        Next i
        'FFT
        scr = fft(func, N, +1)
        ' Calculation of the power spectrum"
        For i = 2 To CInt(N / 2 + 1)
            R(i) = scr((2 * i - 1))
            I1(i) = scr((2 * i))
            M(i - 1) = R(i) ^ 2 + I1(i) ^ 2
        Next i
        'Calculation of the total power of whole stimulus
        For i = 1 To M.Length - 2
            pw = pw + 2 * M(i)
        Next
        pw = pw + M(M.Length - 1)
        ' The 2^32 divisor appears in both RMS values and cancels in their ratio temp.
        rms1 = Sqrt(pw / (2 ^ 16 * 2 ^ 16))
        'Calculation of the total power of the pink noise
        pw = 0.0
        For i = LB To UB
            pw = pw + 2 * M(i)
        Next
        rms2 = Sqrt(pw / (2 ^ 16 * 2 ^ 16))
        'Normalization of the pink noise
        gain = 10 ^ (TFS1.PinkNoiseLevelBellow / 20.0)
        temp = rms2 / rms1
        ExtraFunctions.Normalize_RMS(data, LEVEL / (gain * temp))
        Return scr
    End Function 'psd
    ''' <summary>
    ''' Reads 32768 (2^15) consecutive Doubles in SaveBin's layout into indices 1..32768; npts must
    ''' be at least 32768 and the file must hold that many values, otherwise reading ends in an
    ''' exception. FileMode.Open requires the file to exist.
    ''' </summary>
    Function LoadBin(ByVal filename As String, ByVal npts As Integer) As Double()
        Dim jjjj As Integer
        Dim LoadedData(0 To npts) As Double
        'myFileStream() reads stream of data
        Dim myFileStream As New FileStream(filename, FileMode.Open)
        Dim myBReader As New BinaryReader(myFileStream)
        For jjjj = 1 To 2 ^ 15
            LoadedData(jjjj) = CDbl(myBReader.ReadDouble())
        Next jjjj
        myBReader.Close()
        myFileStream.Close()
        Return LoadedData
    End Function 'LoadBin
    ''' <summary>
    ''' Applies raised-cosine ramps of ramps seconds to both ends of xxx(1..n), leaves the middle
    ''' unchanged, and modifies and returns the caller's array. Ramp points are rounded up to an
    ''' even count: at 44100 Hz with 0.01 s, 441 becomes 442, so 221 points rise at the start and
    ''' 221 fall at the end; xxx must be at least that long.
    ''' </summary>
    Function HanningXXmsOnEachSide(ByVal SamplingRate As Double, ByVal xxx() As Double, ByVal ramps As Double) As Double()
        'Hanning multiplis the middle part of time domain signal XXX with a window
        'providing the cubic sizes for both sides of signal
        Dim i As Integer
        Dim NumberOfPoints As Integer = CInt(Int(SamplingRate * ramps))
        NumberOfPoints = CInt(2 * Ceiling(NumberOfPoints / 2))
        Dim n As Integer = xxx.Length - 1
        Dim w(0 To n) As Double

        'Setting up the window

        'This FOR statement calculates the first HALF of the window - Ramps part
        For i = 1 To CInt((NumberOfPoints / 2))
            ' Rising half: w(1) is near 0 and w(NumberOfPoints/2) near 1.
            w(i) = 0.5 * (1 - Cos(2 * PI * i / ((NumberOfPoints) - 1)))

        Next
        'This FOR statement calculates the second HALF of the window 
        'Main Part
        For i = CInt((NumberOfPoints / 2) + 1) To CInt(n - NumberOfPoints / 2)
            w(i) = 1.0
        Next
        'Second Ramps part
        For i = CInt(n - (NumberOfPoints / 2) + 1) To n

            ' i - n + NumberOfPoints runs from NumberOfPoints/2 + 1 to NumberOfPoints, the falling
            ' half of the same cosine, reaching about 0 at i = n.
            w(i) = 0.5 * (1 - Cos(2 * PI * (i - n + NumberOfPoints) / ((NumberOfPoints) - 1)))
        Next


        For i = 1 To n

            xxx(i) = xxx(i) * w(i)

        Next
        Return xxx
    End Function 'Hanning
    ''' <summary>
    ''' Builds bands centred at I*FundamentalFrequency + FrequencyDeviation for I = 1..StepNumber in
    ''' one spectrum and one inverse FFT; BandwidthType REL sets width as a fraction of the band's
    ''' frequency, ERB as a multiple of 24.3*(4.7*f/1000 + 1), and CON or FRO in Hz. FRO reuses one
    ''' fixed phase pattern for every band, the other types draw fresh phases per bin. The real part
    ''' is cut to NumberOfSamples around the middle, peak-normalised, optionally shaped, ramped and
    ''' set to a randomly roved level.
    ''' </summary>
    Function C_Noise(ByVal SamplingRate As Integer, ByVal FundamentalFrequency As Double, ByVal FrequencyDeviation As Double, _
                     ByVal CombNoiseDuration As Double, ByVal BandwidthType As String, ByVal Bandwidth As Double) As Double()
        Dim BandwidthMIN As Double
        Dim BandwidthMAX As Double
        Dim Bandwidth2 As Double
        Dim FourierMagnitudeMIN As Integer
        Dim FourierMagnitudeMAX As Integer
        Dim NumberOfCoefficients As Integer
        Dim StepNumber As Integer
        Dim I As Integer
        Dim H As Integer
        Dim HH As Integer
        Dim COMLEN As Integer
        Dim MAX As Double
        Dim RandomLevel As Double
        Dim RMS_Energy_of_Noise As Double
        Dim NyquistFrequency As Integer
        Dim NumberOfSamples As Integer
        Dim NoiseLengthInPoints As Integer
        NumberOfSamples = CInt(SamplingRate * CombNoiseDuration)
        ' npts is the class field, so this changes the frame length BekNoise later uses; 0.5 s at
        ' 44100 Hz gives 22050 samples, rounded up to npts = 32768 with 16384 bins up to Nyquist.
        npts = CInt(2 ^ (Ceiling(Log2(NumberOfSamples))))
        NoiseLengthInPoints = CInt(npts / 2)
        NyquistFrequency = CInt(SamplingRate / 2)
        Dim SinusPhase() As Double
        Dim NoiseBand() As Double
        Dim CoMNoise() As Double
        Dim band2_semi_bandwidth() As Double
        Dim xn() As Double
        Dim Noise_re_im_mg_ph() As Double
        Dim Noise_Noise() As Double
        Dim FourierMagnitude() As Double
        ReDim Noise_Noise(0 To NumberOfSamples)
        ReDim SinusPhase(0 To npts)
        ReDim CoMNoise(0 To npts)
        ReDim band2_semi_bandwidth(0 To npts)
        ReDim NoiseBand(0 To npts)
        ReDim xn(0 To npts)
        ReDim Noise_re_im_mg_ph(0 To 2 * npts)
        ReDim FourierMagnitude(0 To npts)
        ' Number of bands; for 200 Hz at 44100 Hz it is Floor(110.25) - 1 = 109.
        StepNumber = CInt(Floor(NyquistFrequency / FundamentalFrequency) - 1)
        ' For CON and FRO the first band's edges are computed before the loop so
        ' NumberOfCoefficients, the bin count per band, can size xn; for REL and ERB both edges
        ' are still 0 here and the count is 1, which only the FRO branch uses.
        If BandwidthType.ToUpper = "CON" Or BandwidthType.ToUpper = "FRO" Then
            BandwidthMIN = FundamentalFrequency - 0.5 * Bandwidth + FrequencyDeviation
            BandwidthMAX = FundamentalFrequency + 0.5 * Bandwidth + FrequencyDeviation
        End If
        ' Int truncates, unlike the CInt rounding elsewhere: with 16384 bins over 22050 Hz, a 200
        ' Hz CON band of 50 Hz covers 175*0.743 = 130.03 → 130 to 225*0.743 = 167.2 → 167, i.e. 38
        ' bins.
        FourierMagnitudeMIN = CInt(Int(BandwidthMIN * (NoiseLengthInPoints) / (NyquistFrequency)))
        FourierMagnitudeMAX = CInt(Int(BandwidthMAX * (NoiseLengthInPoints) / NyquistFrequency))
        NumberOfCoefficients = FourierMagnitudeMAX - FourierMagnitudeMIN + 1
        ReDim xn(0 To FourierMagnitudeMAX - FourierMagnitudeMIN + 2)

        For I = 1 To npts
            NoiseBand(I) = 0.0 : band2_semi_bandwidth(I) = 0.0
        Next
        'Here, comodulated noise is generated, for these conditions start from
        For I = 1 To StepNumber
            If BandwidthType.ToUpper = "REL" Then
                BandwidthMIN = I * FundamentalFrequency * (1 - 0.5 * Bandwidth) + FrequencyDeviation
                BandwidthMAX = I * FundamentalFrequency * (1 + (0.5 * Bandwidth)) + FrequencyDeviation
            End If
            'User defines the type of bandwidth style
            If BandwidthType.ToUpper = "ERB" Then
                Bandwidth2 = 24.3 * (4.7 * I * FundamentalFrequency / 1000 + 1)
                BandwidthMIN = I * FundamentalFrequency - (0.5 * Bandwidth) * Bandwidth2 + FrequencyDeviation
                ' Here, the comodulated bandwidth is generated by the assumption of ERB=24.3*(4.7*f/1000+1)
                BandwidthMAX = I * FundamentalFrequency + (0.5 * Bandwidth) * Bandwidth2 + FrequencyDeviation
            End If
            'User defines the type of bandwidth style
            If BandwidthType.ToUpper = "CON" Or BandwidthType.ToUpper = "FRO" Then
                BandwidthMIN = (I * FundamentalFrequency - (0.5 * Bandwidth) + FrequencyDeviation)
                BandwidthMAX = (I * FundamentalFrequency + (0.5 * Bandwidth) + FrequencyDeviation)
            End If
            ' Bands wider than their spacing would overlap, and edges above Nyquist have no bins;
            ' either case shows a message and ends the process through End.
            If BandwidthMAX - BandwidthMIN > FundamentalFrequency Then
                MsgBox("Bandwidth greater than fundamental frequency" & vbCrLf & _
                       "Some bands will overlap !!!" & vbCrLf & _
                       "Application will exit now")
                Application.Exit()
                End
            End If
            If BandwidthMAX > NyquistFrequency Then
                MsgBox("The highest frequency in the signal is higher than Nyquist frequency" & vbCrLf & _
                       "Application will exit now")
                Application.Exit()
                End
            End If
            FourierMagnitudeMIN = CInt(Int(BandwidthMIN * (NoiseLengthInPoints) / (NyquistFrequency)))
            FourierMagnitudeMAX = CInt(Int(BandwidthMAX * (NoiseLengthInPoints) / (NyquistFrequency)))
            'filter chossing
            If BandwidthType.ToUpper = "FRO" Then
                ' Rnd with a negative argument returns a value fixed by that argument, so xn(HH)
                ' depends only on HH, and xn is filled only when I = 1, so every band gets the
                ' same phase sequence from its lowest bin upward. xn holds NumberOfCoefficients +
                ' 1 values, one spare for bands that round to an extra bin.
                Randomize(333)
                If I = 1 Then
                    For HH = 1 To NumberOfCoefficients + 1
                        xn(HH) = Rnd((-1 * HH * (55)))
                    Next
                End If
                For H = FourierMagnitudeMIN To FourierMagnitudeMAX
                    'Front
                    SinusPhase(H + 1) = 1
                    SinusPhase(npts - H + 1) = 1
                    CoMNoise(H + 1) = (2 * PI * xn(H - FourierMagnitudeMIN + 1))
                    CoMNoise(npts - H + 1) = -1 * (CoMNoise(H + 1))
                Next
            Else
                ' Other types draw an independent uniform phase per bin, mirrored as a conjugate.
                For H = FourierMagnitudeMIN To FourierMagnitudeMAX
                    SinusPhase(H + 1) = 1
                    SinusPhase(npts - H + 1) = 1
                    CoMNoise(H + 1) = (2 * PI * Rnd())
                    CoMNoise(npts - H + 1) = -1 * (CoMNoise(H + 1))
                Next
            End If
            ' Unit-magnitude bins from each phase: cosine as real part, sine as imaginary part.
            For H = FourierMagnitudeMIN To FourierMagnitudeMAX
                band2_semi_bandwidth(H + 1) = Sin(CoMNoise(H + 1))
                band2_semi_bandwidth(npts - H + 1) = Sin(CoMNoise(npts - H + 1))
                NoiseBand(H + 1) = Cos(CoMNoise(H + 1))
                NoiseBand(npts - H + 1) = Cos(CoMNoise(npts - H + 1))
            Next
        Next
        For I = 1 To npts
            Noise_re_im_mg_ph(2 * I - 1) = NoiseBand(I)
            Noise_re_im_mg_ph(2 * I) = band2_semi_bandwidth(I)
        Next
        ' Transforms the whole multi-band spectrum in place; only the real parts are kept.
        Noise_re_im_mg_ph = fft(Noise_re_im_mg_ph, npts, -1)
        For I = 1 To npts
            FourierMagnitude(I) = Noise_re_im_mg_ph(2 * I - 1)
        Next
        MAX = FindMax(FourierMagnitude)
        'Cutting off the part of noise from the whole "npts" length
        For I = 1 To NumberOfSamples
            ' COMLEN centres the cut: for npts 32768 and 22050 samples it is 5359, so output
            ' sample 1 is transform sample 5360.
            COMLEN = CInt(Int((npts - NumberOfSamples) / 2))
            Noise_Noise(I) = (FourierMagnitude(I + COMLEN) / (MAX))
        Next
        ' Student mode keeps a copy taken before shaping and ramps.
        If InitialChoice.Student = True Then
            SaveBin(InitialChoice.TempDirectory + "\SYG.bin", Noise_Noise)
        End If
        'If the stimulus is shaped with headphone then the shaping function is run
        If ResponseBox.StimulusType = "Shaped" Then
            ResponseBox.Shaping()
            Noise_Noise = FiltersAndFFT.Filtering(Noise_Noise, ResponseBox.Coeffs)
            Noise_Noise = ExtraFunctions.Hanning(SamplingRate, Noise_Noise, TFS1.TFS1Ramps)
        Else
            Noise_Noise = ExtraFunctions.Hanning(SamplingRate, Noise_Noise, TFS1.TFS1Ramps)
        End If
        ' Level rove is uniform within ±half of RandomLevelRangeForNoiseBands dB around
        ' TFS1.SignalLevel, corrected by 20*log10 of MeasuredVoltage and lowered by a further 4 dB
        ' before conversion to RMS with UZero.
        RandomLevel = InitialChoice.RandomLevelRangeForNoiseBands * (Rnd() - 0.5)
        Noise_Noise = ExtraFunctions.Normalize_RMS(Noise_Noise, ExtraFunctions.LevelToRMS(RandomLevel + TFS1.SignalLevel - 20 * Log10(InitialChoice.MeasuredVoltage) - 4, InitialChoice.UZero))
        RMS_Energy_of_Noise = ExtraFunctions.LevelToRMS(RandomLevel + TFS1.SignalLevel - 20 * Log10(InitialChoice.MeasuredVoltage) - 4, InitialChoice.UZero)
        Return Noise_Noise
    End Function
    ''' <summary>
    ''' Makes comodulated bands: one low-pass noise envelope up to Bandwidth/2, with phases fixed by
    ''' Rnd of negative arguments so it comes out the same on every call, multiplies cosine carriers
    ''' at FundamentalFrequency*i + FrequencyDeviation for i = 1..StepNumber. Every band therefore
    ''' shares one envelope and spans Bandwidth around its carrier. npts is overwritten here as in
    ''' C_Noise.
    ''' </summary>
    Function Frozen_Comodulated_Noise(ByVal SamplingRate As Integer, ByVal FundamentalFrequency As Double, ByVal FrequencyDeviation As Double, _
                     ByVal CombNoiseDuration As Double, ByVal BandwidthType As String, ByVal Bandwidth As Double) As Double()
        Dim NOI() As Double
        Dim SinusPhase() As Double
        Dim NoiseBand() As Double
        Dim CoMNoise() As Double
        Dim NyquistFrequency As Integer
        Dim NumberOfSamples As Integer
        Dim NoiseLengthInPoints As Integer
        Dim band2_semi_bandwidth() As Double
        Dim xn() As Double
        Dim Noise_re_im_mg_ph() As Double
        Dim FourierMagnitude() As Double
        Dim StepNumber As Integer
        Dim BandwidthMIN As Double
        Dim BandwidthMAX As Double
        Dim FourierMagnitudeMIN As Integer
        Dim FourierMagnitudeMAX As Integer
        Dim MAX As Double
        Dim COMLEN As Integer
        Dim RandomLevel As Double
        Dim RMS_Energy_of_Noise As Double
        Dim i As Integer
        NumberOfSamples = CInt(SamplingRate * CombNoiseDuration)
        npts = CInt(2 ^ (Ceiling(Log2(NumberOfSamples))))
        NoiseLengthInPoints = CInt(npts / 2)
        ReDim NOI(0 To NumberOfSamples) : ReDim xn(0 To NumberOfSamples)
        NyquistFrequency = CInt(SamplingRate / 2)
        ReDim SinusPhase(0 To npts)
        ReDim NoiseBand(0 To npts) : ReDim CoMNoise(0 To npts)
        ReDim band2_semi_bandwidth(0 To npts)
        ReDim Noise_re_im_mg_ph(0 To 2 * npts)
        ReDim FourierMagnitude(0 To npts)

        StepNumber = CInt(Floor(NyquistFrequency / FundamentalFrequency) - 1)
        For i = 1 To npts
            NoiseBand(i) = 0.0 : band2_semi_bandwidth(i) = 0.0
        Next

        ' Envelope spans 0 Hz to Bandwidth/2; for 50 Hz with 16384 bins over 22050 Hz the top bin
        ' is Int(25*0.743) = 18.
        BandwidthMIN = 0.0
        BandwidthMAX = (Bandwidth / 2)

        FourierMagnitudeMIN = CInt(Int(BandwidthMIN * (NoiseLengthInPoints) / NyquistFrequency))
        ' Bin 0 moves to 1 because its mirror index npts + 1 would fall outside the arrays, so the
        ' envelope has no DC component.
        If FourierMagnitudeMIN = 0 Then
            FourierMagnitudeMIN = 1
        End If
        FourierMagnitudeMAX = CInt(Int(BandwidthMAX * (NoiseLengthInPoints) / (NyquistFrequency)))
        Dim jjj As Integer
        Dim Temp As Double

        Randomize(333)
        For jjj = FourierMagnitudeMIN To FourierMagnitudeMAX
            SinusPhase(jjj + 1) = 1
            SinusPhase(npts - jjj + 1) = 1
            ' Rnd with a negative argument returns a value fixed by that argument, so bin jjj gets
            ' the same phase on every call.
            Temp = Rnd(-1 * jjj * (0.777))
            CoMNoise(jjj + 1) = (2 * PI * Temp)
            CoMNoise(npts - jjj + 1) = -1 * (CoMNoise(jjj + 1))
        Next
        'Here, for StepNumber times, comodulated noise is generated, start for..
        For jjj = FourierMagnitudeMIN To FourierMagnitudeMAX
            band2_semi_bandwidth(jjj + 1) = Sin(CoMNoise(jjj + 1))
            band2_semi_bandwidth(npts - jjj + 1) = Sin(CoMNoise(npts - jjj + 1))
            NoiseBand(jjj + 1) = Cos(CoMNoise(jjj + 1))
            NoiseBand(npts - jjj + 1) = Cos(CoMNoise(npts - jjj + 1))
        Next
        'Re_Im_mg_Phase For the fft
        For jjj = 1 To npts
            Noise_re_im_mg_ph(2 * jjj - 1) = NoiseBand(jjj)
            Noise_re_im_mg_ph(2 * jjj) = band2_semi_bandwidth(jjj)
        Next
        Noise_re_im_mg_ph = fft(Noise_re_im_mg_ph, npts, -1)
        For jjj = 1 To npts
            FourierMagnitude(jjj) = Noise_re_im_mg_ph(2 * jjj - 1)
        Next

        MAX = FindMax(FourierMagnitude)
        ' The centred, peak-normalised real part becomes the envelope xn, which is sized to
        ' NumberOfSamples for this.
        For jjj = 1 To NumberOfSamples
            COMLEN = CInt(Int((npts - NumberOfSamples) / 2))
            xn(jjj) = (FourierMagnitude(jjj + COMLEN) / (MAX))
            NOI(jjj) = 0
        Next

        For i = 1 To StepNumber
            For jjj = 1 To NumberOfSamples
                ' Each carrier starts at zero phase and is multiplied by the same envelope, which
                ' keeps all bands comodulated.
                NOI(jjj) = NOI(jjj) + Cos(2 * PI * (FundamentalFrequency * i + FrequencyDeviation) * jjj / SamplingRate) * xn(jjj)
            Next
        Next i
        ' Same shaping, ramp and level-rove steps as C_Noise, but ResponseBox.Shaping is not
        ' called first, so ResponseBox.Coeffs must already be set when the stimulus is shaped.
        If ResponseBox.StimulusType = "Shaped" Then
            NOI = FiltersAndFFT.Filtering(NOI, ResponseBox.Coeffs)
            NOI = ExtraFunctions.Hanning(SamplingRate, NOI, TFS1.TFS1Ramps)
        Else
            NOI = ExtraFunctions.Hanning(SamplingRate, NOI, TFS1.TFS1Ramps)
        End If
        RandomLevel = InitialChoice.RandomLevelRangeForNoiseBands * (Rnd() - 0.5)
        NOI = ExtraFunctions.Normalize_RMS(NOI, ExtraFunctions.LevelToRMS(RandomLevel + TFS1.SignalLevel - 20 * Log10(InitialChoice.MeasuredVoltage) - 4, InitialChoice.UZero))
        RMS_Energy_of_Noise = ExtraFunctions.LevelToRMS(RandomLevel + TFS1.SignalLevel - 20 * Log10(InitialChoice.MeasuredVoltage) - 4, InitialChoice.UZero)

        Return (NOI)
    End Function
End Class
