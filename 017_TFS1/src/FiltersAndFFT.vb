' FiltersAndFFT: the FIR band-pass design and the filtering that ResponseBox, ExtraFunctions and TFS1_NoiseGeneration call;
' the first commit holds no such class, so it is written from its callers. The design steps are 014's
' (ExtraFunctions.FilterCoefficientCalculations and iDFT): a dB magnitude table, a linear-phase spectrum, inverse DFT, window.
Module FiltersAndFFT

    Public Function Filtering(ByVal sig() As Double, ByVal Coeffs() As Double) As Double()
        Return ExtraFunctions.Filtering(sig, Coeffs)
    End Function

    ''' <summary>
    ''' Band-pass filter for the shaped harmonic complex: flat (0 dB) from half a fundamental below the lowest to half a
    ''' fundamental above the highest of the NoOfComponentsWithinPassband components centred on CentreFrequency, with
    ''' skirts falling 30 dB per octave down to -100 dB. Returns the taps at indexes 1..NumberOfCoefficients.
    ''' </summary>
    Public Function FilterCoefficientCalculations(ByVal NumberOfCoefficients As Integer, ByVal NoOfComponentsWithinPassband As Integer, _
                                                  ByVal CentreFrequency As Double, ByVal FundamentalFrequency As Double, ByVal SamplingRate As Double) As Double()
        Dim N As Integer = NumberOfCoefficients
        Dim LowEdge As Double = CentreFrequency - NoOfComponentsWithinPassband / 2 * FundamentalFrequency
        Dim HighEdge As Double = CentreFrequency + NoOfComponentsWithinPassband / 2 * FundamentalFrequency
        Dim FrequencyStep As Double = (SamplingRate / 2) / N
        Dim LogAmplitudes(N), freq As Double
        Dim i As Integer
        For i = 1 To N
            freq = i * FrequencyStep
            If freq < LowEdge Then LogAmplitudes(i) = Math.Max(-100, 30 * Math.Log(freq / LowEdge, 2))
            If freq > HighEdge Then LogAmplitudes(i) = Math.Max(-100, -30 * Math.Log(freq / HighEdge, 2))
        Next i

        ' 014's steps: linear phase (delay N/2), conjugate mirror, inverse DFT, raised-cosine window.
        Dim RealArgument, ReCoeff1(N), ImCoeff1(N), Amplitude As Double
        For i = 1 To N
            Amplitude = 10 ^ (LogAmplitudes(i) / 20.0#)
            RealArgument = 0.5 * N * Math.PI * i / N
            ReCoeff1(i) = Amplitude * Math.Cos(RealArgument)
            ImCoeff1(i) = -Amplitude * Math.Sin(RealArgument)
        Next i
        Dim Spectrum(4 * N - 2) As Double ' real parts at 1..2N-1, imaginary parts at 2N..4N-2
        For i = 1 To N
            Spectrum(i) = ReCoeff1(i)
            Spectrum(2 * N - 1 + i) = ImCoeff1(i)
        Next i
        For i = 1 To N - 1
            Spectrum(N + i) = ReCoeff1(N - i + 1)
            Spectrum(3 * N - 1 + i) = -ImCoeff1(N - i + 1)
        Next i
        Dim Signal() As Double = iDFT(Spectrum)
        Dim FinalCoefficients(N) As Double
        For i = 1 To N
            FinalCoefficients(i) = Signal(i) * 0.5 * (1.0# - Math.Cos(2 * Math.PI * (i - 1) / (N - 1)))
        Next
        Return FinalCoefficients
    End Function

    ''' <summary>
    ''' 014's direct inverse DFT scaled by 1/N: real parts at 1..N and imaginary parts at N+1..2N, in and out.
    ''' </summary>
    Private Function iDFT(ByVal x() As Double) As Double()
        Dim N As Integer = (x.Length - 1) \ 2
        Dim XXX(2 * N) As Double
        Dim freq As Double
        For i = 1 To N
            For k = 1 To N
                freq = (2 * Math.PI * (i - 1) * (k - 1)) / N
                XXX(i) += (x(k) * Math.Cos(freq) - x(N + k) * Math.Sin(freq)) / N
                XXX(N + i) += (x(k) * Math.Sin(freq) + x(N + k) * Math.Cos(freq)) / N
            Next k
        Next i
        Return XXX
    End Function

End Module
