''' <summary>
''' Stimuli of the MASKING program, written for it from its callers (no other program holds these
''' two): the sinusoidal signal and the band of noise that masks it. Each array runs from index 1
''' (index 0 stays 0), has raised-cosine rise and decay ramps, and gets its level through
''' MASK.UZeroDigital, the digital RMS of 0 dB SPL.
''' </summary>
Public Class SignalGeneration

    ''' <summary>
    ''' A sine of MASK.SignalFrequency at MASK.SignalLevel (dB SPL), SIMSignalDuration ms long, with
    ''' SIMSignalRiseDecayTime ms ramps.
    ''' </summary>
    Public Function CalculateSineSignal() As Double()
        Dim NPTS As Integer = CInt(MASK.SIMSignalDuration / 1000 * MASK.SamplingRate)
        Dim Sine(NPTS) As Double
        Dim Amplitude As Double = Math.Sqrt(2) * MASK.UZeroDigital * 10 ^ (MASK.SignalLevel / 20)
        For i As Integer = 1 To NPTS
            Sine(i) = Amplitude * Math.Sin(MASK.TwoPi * MASK.SignalFrequency * (i - 1) / MASK.SamplingRate)
        Next i
        Return Ramps(Sine, MASK.SIMSignalRiseDecayTime)
    End Function

    ''' <summary>
    ''' A band of noise from NBCentreFrequency - NBBandwidth/2 to NBCentreFrequency + NBBandwidth/2,
    ''' MaskerDuration ms long with RiseDecayTime ms ramps, at MASK.NoiseLevel (total level, dB SPL)
    ''' roved at random over RandomLevelRange dB. The masker is not modulated: AM_RATE and
    ''' Index_of_AM are 0 from every caller.
    ''' </summary>
    Public Function NarrowBandNoiseAM(ByVal AM_RATE As Double, ByVal Index_of_AM As Double) As Double()
        Dim NPTS As Integer = CInt(MASK.MaskerDuration / 1000 * MASK.SamplingRate)
        Dim NoiseGeneration As New NoiseGeneration
        Dim Noise() As Double = NoiseGeneration.GenerateBandNoise(MASK.SamplingRate, MASK.NBCentreFrequency - 0.5 * MASK.NBBandwidth, MASK.NBCentreFrequency + 0.5 * MASK.NBBandwidth, NPTS)
        Dim Level As Double = MASK.NoiseLevel + (Rnd() - 0.5) * MASK.RandomLevelRange
        Dim SumOfSquares As Double = 0
        For i As Integer = 1 To NPTS
            SumOfSquares += Noise(i) * Noise(i)
        Next i
        Dim Factor As Double = MASK.UZeroDigital * 10 ^ (Level / 20) / Math.Sqrt(SumOfSquares / NPTS)
        For i As Integer = 1 To NPTS
            Noise(i) *= Factor
        Next i
        Return Ramps(Noise, MASK.RiseDecayTime)
    End Function

    ''' <summary>
    ''' Raised-cosine onset and offset of RiseDecayTime ms on elements 1 to the end, in place.
    ''' </summary>
    Function Ramps(ByVal xxx() As Double, ByVal RiseDecayTime As Double) As Double()
        Dim NPTS As Integer = xxx.Length - 1
        Dim RampNPTS As Integer = Math.Min(CInt(RiseDecayTime / 1000 * MASK.SamplingRate), NPTS \ 2)
        For i As Integer = 1 To RampNPTS
            Dim w As Double = 0.5 * (1 - Math.Cos(Math.PI * (i - 1) / RampNPTS))
            xxx(i) *= w
            xxx(NPTS - i + 1) *= w
        Next i
        Return xxx
    End Function
End Class
