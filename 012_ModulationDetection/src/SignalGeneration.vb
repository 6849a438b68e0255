Option Strict Off
Option Explicit On

''' <summary>
''' Every setting is read from MainStartup at call time, so a change there between intervals would
''' show up in the later intervals of the same trial.
''' </summary>
Public Class SignalGeneration
    ''' <summary>
    ''' Composes the signal to be presented as a function of time
    ''' </summary>
    ''' <param name="XXX">The interval that holds the modulated signal. 2 AFC: 1 (first), otherwise second. 3 AFC: 1, 2 or 3</param>
    ''' <returns>The signal of the tested ear as a function of time</returns>
    ''' <remarks></remarks>
    Function MakeSignal(ByVal XXX) As Double()
        Dim Noise As New NoiseGeneration
        Dim SignalOut(1) As Double
        Dim isignal As Integer
        Dim outp As Double()
        Dim isi2 As Integer
        Dim outprob As Double()
        Dim i As Integer
        Dim outp2 As Double()
        Dim outprob2 As Double()

        ' Method must match "2 AFC" or "3 AFC" exactly, case included. Otherwise no file is
        ' written and the two-element zero array is returned.
        If MainStartup.Method = "2 AFC" Then
            ReDim SignalOut(CInt(Int(((2 * MainStartup.SignalDuration) + MainStartup.isi) * MainStartup.SamplingRate)))
            ' outprob is the silent channel: ReDim zero-fills it and no line stores a non-zero
            ' value.
            ReDim outprob(CInt(Int(((2 * MainStartup.SignalDuration) + MainStartup.isi) * MainStartup.SamplingRate)))
            isignal = CInt(Int((MainStartup.SignalDuration + MainStartup.isi) * MainStartup.SamplingRate))
            ReDim outp(CInt(Int(MainStartup.SignalDuration * MainStartup.SamplingRate)))

            ' Any value other than 1 puts the modulated signal in the second interval.
            If XXX = 1 Then
                outp = CalculateAMSignal()
                For i = 1 To (outp.Length - 1)
                    SignalOut(i) = outp(i)
                    outprob(i) = 0
                Next
                outp = CalculatePureTone()
                For i = (isignal + 1) To (SignalOut.Length - 1)
                    ' The second interval starts at sample isignal + 1 and copies from index 0 of
                    ' the new buffer. Example: SignalDuration 0.5 s, isi 0.5 s and 44100 Hz give
                    ' SignalOut(0..66150) and isignal 44100, so outp(0..22049) lands in
                    ' 44101..66150. The loop runs to the end of SignalOut, so the generator must
                    ' return at least SignalOut.Length − isignal − 1 samples.
                    SignalOut(i) = outp(i - (isignal + 1))
                    outprob(i) = 0
                Next
            Else
                outp = CalculatePureTone()
                For i = 1 To (outp.Length - 1)
                    SignalOut(i) = outp(i)
                Next
                outp = CalculateAMSignal()
                For i = (isignal + 1) To (SignalOut.Length - 1)
                    SignalOut(i) = outp(i - (isignal + 1))
                    outprob(i) = 0
                Next

            End If
            If MainStartup.SoundCardResolution = 16 Then
                ' The argument order picks the channel. For "L" the stimulus is the first channel
                ' argument and the zero array the second, and for "R" the reverse. Any other Ear
                ' value, or a SoundCardResolution other than 16 or 24, writes no file but the
                ' array is still returned.
                If MainStartup.Ear = "L" Or MainStartup.Ear = "l" Then
                    Noise.SaveSignalToWaveFile(SignalOut, outprob, "#.wav", MainStartup.SamplingRate, "B")
                End If
                If MainStartup.Ear = "R" Or MainStartup.Ear = "r" Then
                    Noise.SaveSignalToWaveFile(outprob, SignalOut, "#.wav", MainStartup.SamplingRate, "B")
                End If
            End If

            If MainStartup.SoundCardResolution = 24 Then
                If MainStartup.Ear = "L" Or MainStartup.Ear = "l" Then
                    Noise.SaveSignalTo24BIT_WaveFile(SignalOut, outprob, "#.wav", MainStartup.SamplingRate)
                End If
                If MainStartup.Ear = "R" Or MainStartup.Ear = "r" Then
                    Noise.SaveSignalTo24BIT_WaveFile(outprob, SignalOut, "#.wav", MainStartup.SamplingRate)
                End If
            End If

        End If

        If MainStartup.Method = "3 AFC" Then
            ReDim SignalOut(CInt(((3 * MainStartup.SignalDuration) + (2 * MainStartup.isi)) * MainStartup.SamplingRate))
            ReDim outprob2(CInt(((3 * MainStartup.SignalDuration) + (2 * MainStartup.isi)) * MainStartup.SamplingRate))
            ' In 3 AFC, interval k starts at (k − 1)·isi2 + 1 and copies from sample 1, not from 0
            ' as the 2 AFC second interval does. With 0.5 s, 0.5 s and 44100 Hz the third interval
            ' ends at 2·44100 + 22050 = 110250, the last index of SignalOut, so any longer tone
            ' buffer overruns the array.
            isi2 = CInt(Int((MainStartup.SignalDuration + MainStartup.isi) * MainStartup.SamplingRate))
            ReDim outp2(CInt(Int(MainStartup.SignalDuration * MainStartup.SamplingRate)))

            ' Any XXX other than 1, 2 or 3 leaves SignalOut all zeros, which is still written and
            ' returned.
            If XXX = 1 Then 'AM NOISE
                outp2 = CalculateAMSignal()
                For i = 1 To (outp2.Length - 1)
                    SignalOut(i) = outp2(i)
                    outprob2(i) = 0
                Next
                outp2 = CalculatePureTone()
                For i = 1 To (outp2.Length - 1)
                    SignalOut(isi2 + i) = outp2(i)
                    outprob2(i) = 0
                Next
                outp2 = CalculatePureTone()
                For i = 1 To (outp2.Length - 1)
                    SignalOut(2 * isi2 + i) = outp2(i)
                    outprob2(i) = 0
                Next
            End If

            If XXX = 2 Then
                outp2 = CalculatePureTone()
                For i = 1 To (outp2.Length - 1)
                    SignalOut(i) = outp2(i)
                    outprob2(i) = 0
                Next
                outp2 = CalculateAMSignal()
                For i = 1 To (outp2.Length - 1)
                    SignalOut(isi2 + i) = outp2(i)
                    outprob2(i) = 0
                Next
                outp2 = CalculatePureTone()
                For i = 1 To (outp2.Length - 1)
                    SignalOut(2 * isi2 + i) = outp2(i)
                    outprob2(i) = 0
                Next
            End If

            If XXX = 3 Then
                outp2 = CalculatePureTone()
                For i = 1 To (outp2.Length - 1)
                    SignalOut(i) = outp2(i)
                    outprob2(i) = 0
                Next
                outp2 = CalculatePureTone()
                For i = 1 To (outp2.Length - 1)
                    SignalOut(isi2 + i) = outp2(i)
                    outprob2(i) = 0
                Next
                outp2 = CalculateAMSignal()
                For i = 1 To (outp2.Length - 1)
                    SignalOut(2 * isi2 + i) = outp2(i)
                    outprob2(i) = 0
                Next
            End If
            If MainStartup.SoundCardResolution = 16 Then
                ' ToUpper throws if Ear is Nothing. The 2 AFC comparisons with = treat Nothing as
                ' an empty string and just write nothing.
                If MainStartup.Ear.ToUpper = "L" Then
                    Noise.SaveSignalToWaveFile(SignalOut, outprob2, "#.wav", MainStartup.SamplingRate, "B")
                End If
                If MainStartup.Ear.ToUpper = "R" Then
                    Noise.SaveSignalToWaveFile(outprob2, SignalOut, "#.wav", MainStartup.SamplingRate, "B")
                End If
            End If

            If MainStartup.SoundCardResolution = 24 Then
                If MainStartup.Ear.ToUpper = "L" Then
                    Noise.SaveSignalTo24BIT_WaveFile(SignalOut, outprob2, "#.wav", MainStartup.SamplingRate)
                End If
                If MainStartup.Ear.ToUpper = "R" Then
                    Noise.SaveSignalTo24BIT_WaveFile(outprob2, SignalOut, "#.wav", MainStartup.SamplingRate)
                End If
            End If

        End If

        Return SignalOut
    End Function

    Public Sub SignalGeneration_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load


    End Sub
    ''' <summary>
    ''' Calculates the actual pure tone
    ''' </summary>
    ''' <returns>It returns the a vector over time of the signal. The function uses among other the signal level, the signal duration and the reference level to calculate this function.</returns>
    ''' <remarks></remarks>
    Function CalculatePureTone() As Double()
        Dim aaa As Integer
        Dim oo As New DalroLix

        ' Assigning a Double to Integer rounds to nearest (ties to even), while MakeSignal sizes
        ' its buffers with Int, which truncates. The two lengths agree only when
        ' SignalDuration·SamplingRate is a whole number.
        Dim Dur As Integer = MainStartup.SignalDuration * MainStartup.SamplingRate
        Dim Sinus(Dur) As Double
        Dim SinusProb(Dur) As Double
        ' The loop starts at 1, so sample 0 is left at zero before the ramp.
        For aaa = 1 To Dur
            Sinus(aaa) = 0.99 * Math.Sin((2 * Math.PI * MainStartup.SignalFrequency) * aaa / MainStartup.SamplingRate)
            ' FM_DL: the standard intervals are frequency modulated at the base deviation.
            If MainStartup.ExperimentType = "FM_DL" Then Sinus(aaa) = 0.99 * Math.Sin((2 * Math.PI * MainStartup.SignalFrequency * aaa / MainStartup.SamplingRate) + (MainStartup.BaseFrequencyDeviation / MainStartup.FMModulationRate) * (1 - Math.Cos(2 * Math.PI * MainStartup.FMModulationRate * aaa / MainStartup.SamplingRate)))
        Next

        ' The ramp argument is twice RiseDecayTime, read as milliseconds, in samples: 10 ms at
        ' 44100 Hz gives 882.
        Sinus = DalroLix.Hanning(MainStartup.SamplingRate, Sinus, Int(MainStartup.RiseDecayTime / 1000 * 2 * MainStartup.SamplingRate))
        'normalize the intensities

        Dim PortionSignalLevelRoving As Double
        ' The rove is uniform in [−SignalLevelRoving, +SignalLevelRoving) dB, since Rnd is in [0,
        ' 1). It is drawn on every call, so each interval of a trial gets its own level.
        PortionSignalLevelRoving = ((Rnd() * 2) - 1) * MainStartup.SignalLevelRoving

        ' The target RMS is UZeroDigital·10^(dB/20). SignalLevel 60 with no rove gives
        ' 1000·UZeroDigital, and a ±5 dB rove scales that by 0.56 to 1.78. The level is set after
        ' the ramp, so the target covers the ramped waveform.
        oo.Normalize_RMS(Sinus, MainStartup.UZeroDigital * 10 ^ ((PortionSignalLevelRoving + MainStartup.SignalLevel) / 20))

        Return Sinus
    End Function

    ''' <summary>
    ''' Builds the target tone with sinusoidal AM and FM. The comparison intervals use
    ''' CalculatePureTone, which has neither (FM at the base deviation for FM_DL).
    ''' </summary>
    Function CalculateAMSignal() As Double()
        Dim ii As Integer
        Dim oo As New DalroLix
        Dim NFT As Integer = MainStartup.SignalDuration * MainStartup.SamplingRate
        Dim Sinus(NFT) As Double
        Dim SinusProb(NFT) As Double
        ' FM_DL: the target's deviation is the base deviation plus the tracked difference.
        Dim FMDeviation As Double = MainStartup.Deviation
        If MainStartup.ExperimentType = "FM_DL" Then FMDeviation = MainStartup.BaseFrequencyDeviation + MainStartup.DifferenceDeviation

        For ii = 1 To NFT
            ' Instantaneous frequency is SignalFrequency + Deviation·sin(2π·FMModulationRate·t),
            ' because the derivative of (Deviation/FMModulationRate)(1 − cos) adds Deviation·sin.
            ' The 1 − cos form keeps the added phase at zero at the start. FMModulationRate must
            ' be non-zero, even when Deviation is 0: otherwise every sample is NaN (Infinity or
            ' NaN times zero). AMFMPhaseShift is in degrees. An AMDepthCurrent above 1 makes the
            ' envelope change sign.
            Sinus(ii) = (1.0 + MainStartup.AMDepthCurrent * Math.Sin(2 * Math.PI * MainStartup.AMModulationRate * ii / MainStartup.SamplingRate - Math.PI * MainStartup.AMFMPhaseShift / 180)) * Math.Sin((2 * Math.PI * MainStartup.SignalFrequency * ii / MainStartup.SamplingRate) + (FMDeviation / MainStartup.FMModulationRate) * (1 - Math.Cos(2 * Math.PI * MainStartup.FMModulationRate * ii / MainStartup.SamplingRate)))

        Next

        Sinus = DalroLix.Hanning(MainStartup.SamplingRate, Sinus, Int(MainStartup.RiseDecayTime / 1000 * 2 * MainStartup.SamplingRate))

        'Normalize the intensities
        Dim PortionSignalLevelRoving As Double
        PortionSignalLevelRoving = ((Rnd() * 2) - 1) * MainStartup.SignalLevelRoving

        oo.Normalize_RMS(Sinus, MainStartup.UZeroDigital * 10 ^ ((PortionSignalLevelRoving + MainStartup.SignalLevel) / 20))

        Return Sinus
    End Function

    ''' <summary>
    ''' Writes the same signal to both channels, unlike the Make methods, which leave one ear
    ''' silent. "#.wav" is relative to the current directory, so the directory is set before the
    ''' write. The Make methods write the same name without setting it.
    ''' </summary>
    Private Sub SaveSignalFile(ByVal Signal)
        Dim FileName As String = "#.wav"
        System.IO.Directory.SetCurrentDirectory(MainStartup.ApplicationRootDirectory)
        NoiseGeneration.SaveSignalToWaveFile(Signal, Signal, FileName, MainStartup.SamplingRate, "B")
        System.IO.Directory.SetCurrentDirectory(MainStartup.ApplicationRootDirectory)
    End Sub

    Public Function BroadBandNoiseAM(ByVal AM_RATE As Double, ByVal Index_of_AM As Double) As Double()

        Dim ObjNoise As New NoiseGeneration

        Dim NFT As Integer = MainStartup.SignalDuration * MainStartup.SamplingRate
        Dim Noise(NFT) As Double
        Dim modulator(NFT) As Double
        Dim ktelprob As Integer

        'Generate white noise 
        Noise = ObjNoise.GenerateWhiteNoise(MainStartup.SamplingRate, NFT)
        For ktelprob = 1 To modulator.Length - 1
            modulator(ktelprob) = 1 + Index_of_AM * Math.Sin(2 * Math.PI * AM_RATE * ktelprob / MainStartup.SamplingRate)
            ' Sample 0 is not modulated. With Index_of_AM = 0 the modulator is 1, which gives the
            ' unmodulated comparison noise through the same ramp and level steps. The loop runs
            ' over the bounds of modulator, so the generated noise must have at least NFT + 1
            ' samples.
            Noise(ktelprob) = Noise(ktelprob) * modulator(ktelprob)
        Next
        Noise = DalroLix.Hanning(MainStartup.SamplingRate, Noise, Int(MainStartup.RiseDecayTime / 1000 * 2 * MainStartup.SamplingRate))

        Dim PortionSignalLevelRoving As Double
        PortionSignalLevelRoving = 2 * (Rnd() - 0.5) * MainStartup.SignalLevelRoving

        ' The level is set after modulation. Sinusoidal AM of depth m raises mean power by 1 +
        ' m²/2 (m = 1 gives ×1.5, about 1.8 dB), so the RMS target applies to the modulated
        ' waveform.
        DalroLix.Normalize_RMS(Noise, MainStartup.UZeroDigital * 10 ^ ((PortionSignalLevelRoving + MainStartup.SignalLevel) / 20))
        Return Noise
    End Function
    Public Function NarrowBandNoiseAM(ByVal AM_RATE As Double, ByVal Index_of_AM As Double) As Double()
        Dim ktelprob As Integer
        Dim ObjNoise As New NoiseGeneration

        Dim NFT As Integer = MainStartup.SignalDuration * MainStartup.SamplingRate
        Dim Noise(NFT) As Double
        Dim modulator(NFT) As Double

        'Generate narrow band noise 
        Noise = ObjNoise.GenerateBandNoise(MainStartup.SamplingRate, MainStartup.NBCentreFrequency - (0.5 * MainStartup.NBBandwidth), MainStartup.NBCentreFrequency + (0.5 * MainStartup.NBBandwidth), NFT)
        For ktelprob = 1 To modulator.Length - 1
            modulator(ktelprob) = 1 + Index_of_AM * Math.Sin(2 * Math.PI * AM_RATE * ktelprob / MainStartup.SamplingRate)
            Noise(ktelprob) = Noise(ktelprob) * modulator(ktelprob)
        Next
        Noise = DalroLix.Hanning(MainStartup.SamplingRate, Noise, CInt(Int(MainStartup.RiseDecayTime / 1000 * 2 * MainStartup.SamplingRate)))
        Dim PortionSignalLevelRoving As Double
        PortionSignalLevelRoving = 2 * (Rnd() - 0.5) * MainStartup.SignalLevelRoving

        DalroLix.Normalize_RMS(Noise, MainStartup.UZeroDigital * 10 ^ ((PortionSignalLevelRoving + MainStartup.SignalLevel) / 20))

        Return Noise
    End Function

    ''' <summary>
    ''' Uses the same interval layout and file output as MakeSignal, with broadband noise. Interval
    ''' XXX gets AMDepthCurrent and the others depth 0. Every interval draws fresh noise and its own
    ''' rove. In 3 AFC any XXX other than 1, 2 or 3 leaves the output silent. Returns a Double()
    ''' typed as Object.
    ''' </summary>
    Public Function MakeBroadBandStimuli(ByVal XXX) As Object
        Dim Noise As New NoiseGeneration
        Dim StimuliOut(1) As Double
        Dim outprob(1) As Double

        Dim isignal As Integer
        Dim outp As Double()

        Dim i As Integer

        Dim isi2 As Integer
        Dim outp2 As Double()

        If MainStartup.Method = "2 AFC" Then
            ReDim StimuliOut(CInt(Int(((2 * MainStartup.SignalDuration) + MainStartup.isi) * MainStartup.SamplingRate)))
            ReDim outprob(CInt(Int(((2 * MainStartup.SignalDuration) + MainStartup.isi) * MainStartup.SamplingRate)))

            isignal = CInt(Int((MainStartup.SignalDuration + MainStartup.isi) * MainStartup.SamplingRate))
            ReDim outp(CInt(Int(MainStartup.SignalDuration * MainStartup.SamplingRate)))

            ' In 2 AFC, XXX = 1 puts the modulated noise first and any other value puts it second.
            If XXX = 1 Then 'BroadBand AM NOISE
                outp = BroadBandNoiseAM(MainStartup.AMModulationRate, MainStartup.AMDepthCurrent)
                For i = 1 To (outp.Length - 1)
                    StimuliOut(i) = outp(i)
                    outprob(i) = 0
                Next
                outp = BroadBandNoiseAM(MainStartup.AMModulationRate, 0)
                For i = (isignal + 1) To (StimuliOut.Length - 1)
                    StimuliOut(i) = outp(i - (isignal + 1))
                    outprob(i) = 0
                Next
            Else
                outp = BroadBandNoiseAM(MainStartup.AMModulationRate, 0)
                For i = 1 To (outp.Length - 1)
                    StimuliOut(i) = outp(i)
                    outprob(i) = 0
                Next
                outp = BroadBandNoiseAM(MainStartup.AMModulationRate, MainStartup.AMDepthCurrent)
                For i = (isignal + 1) To (StimuliOut.Length - 1)
                    StimuliOut(i) = outp(i - (isignal + 1))
                    outprob(i) = 0
                Next
            End If

            If MainStartup.SoundCardResolution = 16 Then
                If MainStartup.Ear = "L" Or MainStartup.Ear = "l" Then
                    Noise.SaveSignalToWaveFile(StimuliOut, outprob, "#.wav", MainStartup.SamplingRate, "B")
                End If
                If MainStartup.Ear = "R" Or MainStartup.Ear = "r" Then
                    Noise.SaveSignalToWaveFile(outprob, StimuliOut, "#.wav", MainStartup.SamplingRate, "B")
                End If
            End If

            If MainStartup.SoundCardResolution = 24 Then
                If MainStartup.Ear = "L" Or MainStartup.Ear = "l" Then
                    Noise.SaveSignalTo24BIT_WaveFile(StimuliOut, outprob, "#.wav", MainStartup.SamplingRate)
                End If
                If MainStartup.Ear = "R" Or MainStartup.Ear = "r" Then
                    Noise.SaveSignalTo24BIT_WaveFile(outprob, StimuliOut, "#.wav", MainStartup.SamplingRate)
                End If
            End If

        End If

        If MainStartup.Method = "3 AFC" Then
            ReDim StimuliOut(CInt(Int(((3 * MainStartup.SignalDuration) + (2 * MainStartup.isi)) * MainStartup.SamplingRate)))
            ReDim outprob(CInt(Int(((3 * MainStartup.SignalDuration) + (2 * MainStartup.isi)) * MainStartup.SamplingRate)))

            isi2 = CInt(Int((MainStartup.SignalDuration + MainStartup.isi) * MainStartup.SamplingRate))
            ReDim outp2(CInt(Int(MainStartup.SignalDuration * MainStartup.SamplingRate)))

            If XXX = 1 Then
                outp2 = BroadBandNoiseAM(MainStartup.AMModulationRate, MainStartup.AMDepthCurrent)
                For i = 1 To (outp2.Length - 1)
                    StimuliOut(i) = outp2(i)
                    outprob(i) = 0
                Next
                outp2 = BroadBandNoiseAM(MainStartup.AMModulationRate, 0)
                For i = 1 To (outp2.Length - 1)
                    StimuliOut(isi2 + i) = outp2(i)
                    outprob(i) = 0
                Next
                outp2 = BroadBandNoiseAM(MainStartup.AMModulationRate, 0)
                For i = 1 To (outp2.Length - 1)
                    StimuliOut(2 * isi2 + i) = outp2(i)
                    outprob(i) = 0
                Next
            End If

            If XXX = 2 Then
                outp2 = BroadBandNoiseAM(MainStartup.AMModulationRate, 0)
                For i = 1 To (outp2.Length - 1)
                    StimuliOut(i) = outp2(i)
                    outprob(i) = 0
                Next

                outp2 = BroadBandNoiseAM(MainStartup.AMModulationRate, MainStartup.AMDepthCurrent)

                For i = 1 To (outp2.Length - 1)
                    StimuliOut(isi2 + i) = outp2(i)
                    outprob(i) = 0
                Next
                outp2 = BroadBandNoiseAM(MainStartup.AMModulationRate, 0)
                For i = 1 To (outp2.Length - 1)
                    StimuliOut(2 * isi2 + i) = outp2(i)
                    outprob(i) = 0
                Next
            End If

            If XXX = 3 Then
                outp2 = BroadBandNoiseAM(MainStartup.AMModulationRate, 0)
                For i = 1 To (outp2.Length - 1)
                    StimuliOut(i) = outp2(i)
                    outprob(i) = 0
                Next
                outp2 = BroadBandNoiseAM(MainStartup.AMModulationRate, 0)
                For i = 1 To (outp2.Length - 1)
                    StimuliOut(isi2 + i) = outp2(i)
                    outprob(i) = 0
                Next
                outp2 = BroadBandNoiseAM(MainStartup.AMModulationRate, MainStartup.AMDepthCurrent)
                For i = 1 To (outp2.Length - 1)
                    StimuliOut(2 * isi2 + i) = outp2(i)
                    outprob(i) = 0
                Next
            End If
            If MainStartup.SoundCardResolution = 16 Then
                If MainStartup.Ear = "L" Or MainStartup.Ear = "l" Then
                    Noise.SaveSignalToWaveFile(StimuliOut, outprob, "#.wav", MainStartup.SamplingRate, "B")
                End If
                If MainStartup.Ear = "R" Or MainStartup.Ear = "r" Then
                    Noise.SaveSignalToWaveFile(outprob, StimuliOut, "#.wav", MainStartup.SamplingRate, "B")
                End If
            End If

            If MainStartup.SoundCardResolution = 24 Then
                If MainStartup.Ear = "L" Or MainStartup.Ear = "l" Then
                    Noise.SaveSignalTo24BIT_WaveFile(StimuliOut, outprob, "#.wav", MainStartup.SamplingRate)
                End If
                If MainStartup.Ear = "R" Or MainStartup.Ear = "r" Then
                    Noise.SaveSignalTo24BIT_WaveFile(outprob, StimuliOut, "#.wav", MainStartup.SamplingRate)
                End If
            End If

        End If

        Return StimuliOut

    End Function


    ''' <summary>
    ''' Works as MakeBroadBandStimuli does, with band-limited noise from NarrowBandNoiseAM in every
    ''' interval.
    ''' </summary>
    Function MakeNarrowBandOfNoise(ByVal XXX) As Object
        Dim noise As New NoiseGeneration
        Dim NoiseOut(1) As Double
        Dim outprob(1) As Double

        Dim isignal As Integer
        Dim outp As Double()

        Dim i As Integer

        Dim isi2 As Integer
        Dim outp2 As Double()

        If MainStartup.Method = "2 AFC" Then
            ReDim NoiseOut(CInt(Int(((2 * MainStartup.SignalDuration) + MainStartup.isi) * MainStartup.SamplingRate)))
            ReDim outprob(CInt(Int(((2 * MainStartup.SignalDuration) + MainStartup.isi) * MainStartup.SamplingRate)))

            isignal = CInt(Int((MainStartup.SignalDuration + MainStartup.isi) * MainStartup.SamplingRate))
            ReDim outp(CInt(Int(MainStartup.SignalDuration * MainStartup.SamplingRate)))

            If XXX = 1 Then
                outp = NarrowBandNoiseAM(MainStartup.AMModulationRate, MainStartup.AMDepthCurrent)
                For i = 1 To (outp.Length - 1)
                    NoiseOut(i) = outp(i)
                    outprob(i) = 0
                Next
                outp = NarrowBandNoiseAM(MainStartup.AMModulationRate, 0)
                For i = (isignal + 1) To (NoiseOut.Length - 1)
                    NoiseOut(i) = outp(i - (isignal + 1))
                    outprob(i) = 0
                Next
            Else
                outp = NarrowBandNoiseAM(MainStartup.AMModulationRate, 0)
                For i = 1 To (outp.Length - 1)
                    NoiseOut(i) = outp(i)
                    outprob(i) = 0
                Next
                outp = NarrowBandNoiseAM(MainStartup.AMModulationRate, MainStartup.AMDepthCurrent)
                For i = (isignal + 1) To (NoiseOut.Length - 1)
                    NoiseOut(i) = outp(i - (isignal + 1))
                    outprob(i) = 0
                Next
            End If
            If MainStartup.SoundCardResolution = 16 Then
                If MainStartup.Ear = "L" Or MainStartup.Ear = "l" Then
                    noise.SaveSignalToWaveFile(NoiseOut, outprob, "#.wav", MainStartup.SamplingRate, "B")
                End If
                If MainStartup.Ear = "R" Or MainStartup.Ear = "r" Then
                    noise.SaveSignalToWaveFile(outprob, NoiseOut, "#.wav", MainStartup.SamplingRate, "B")
                End If
            End If

            If MainStartup.SoundCardResolution = 24 Then
                If MainStartup.Ear = "L" Or MainStartup.Ear = "l" Then
                    noise.SaveSignalTo24BIT_WaveFile(NoiseOut, outprob, "#.wav", MainStartup.SamplingRate)
                End If
                If MainStartup.Ear = "R" Or MainStartup.Ear = "r" Then
                    noise.SaveSignalTo24BIT_WaveFile(outprob, NoiseOut, "#.wav", MainStartup.SamplingRate)
                End If
            End If

        End If


        If MainStartup.Method = "3 AFC" Then
            ReDim NoiseOut(CInt(Int(((3 * MainStartup.SignalDuration) + (2 * MainStartup.isi)) * MainStartup.SamplingRate)))
            ReDim outprob(CInt(Int(((3 * MainStartup.SignalDuration) + (2 * MainStartup.isi)) * MainStartup.SamplingRate)))

            isi2 = CInt(Int((MainStartup.SignalDuration + MainStartup.isi) * MainStartup.SamplingRate))
            ReDim outp2(CInt(Int(MainStartup.SignalDuration * MainStartup.SamplingRate)))

            If XXX = 1 Then
                outp2 = NarrowBandNoiseAM(MainStartup.AMModulationRate, MainStartup.AMDepthCurrent)
                For i = 1 To (outp2.Length - 1)
                    NoiseOut(i) = outp2(i)
                    outprob(i) = 0
                Next
                outp2 = NarrowBandNoiseAM(MainStartup.AMModulationRate, 0)
                For i = 1 To (outp2.Length - 1)
                    NoiseOut(isi2 + i) = outp2(i)
                    outprob(i) = 0
                Next
                outp2 = NarrowBandNoiseAM(MainStartup.AMModulationRate, 0)
                For i = 1 To (outp2.Length - 1)
                    NoiseOut(2 * isi2 + i) = outp2(i)
                    outprob(i) = 0
                Next
            End If

            If XXX = 2 Then
                outp2 = NarrowBandNoiseAM(MainStartup.AMModulationRate, 0)
                For i = 1 To (outp2.Length - 1)
                    NoiseOut(i) = outp2(i)
                    outprob(i) = 0
                Next
                outp2 = NarrowBandNoiseAM(MainStartup.AMModulationRate, MainStartup.AMDepthCurrent)
                For i = 1 To (outp2.Length - 1)
                    NoiseOut(isi2 + i) = outp2(i)
                    outprob(i) = 0
                Next
                outp2 = NarrowBandNoiseAM(MainStartup.AMModulationRate, 0)
                For i = 1 To (outp2.Length - 1)
                    NoiseOut(2 * isi2 + i) = outp2(i)
                    outprob(i) = 0
                Next
            End If

            If XXX = 3 Then
                outp2 = NarrowBandNoiseAM(MainStartup.AMModulationRate, 0)
                For i = 1 To (outp2.Length - 1)
                    NoiseOut(i) = outp2(i)
                    outprob(i) = 0
                Next

                outp2 = NarrowBandNoiseAM(MainStartup.AMModulationRate, 0)
                For i = 1 To (outp2.Length - 1)
                    NoiseOut(isi2 + i) = outp2(i)
                    outprob(i) = 0
                Next

                outp2 = NarrowBandNoiseAM(MainStartup.AMModulationRate, MainStartup.AMDepthCurrent)

                For i = 1 To (outp2.Length - 1)
                    NoiseOut(2 * isi2 + i) = outp2(i)
                    outprob(i) = 0
                Next
            End If
            If MainStartup.SoundCardResolution = 16 Then
                If MainStartup.Ear = "L" Or MainStartup.Ear = "l" Then
                    noise.SaveSignalToWaveFile(NoiseOut, outprob, "#.wav", MainStartup.SamplingRate, "B")
                End If
                If MainStartup.Ear = "R" Or MainStartup.Ear = "r" Then
                    noise.SaveSignalToWaveFile(outprob, NoiseOut, "#.wav", MainStartup.SamplingRate, "B")
                End If
            End If

            If MainStartup.SoundCardResolution = 24 Then
                If MainStartup.Ear = "L" Or MainStartup.Ear = "l" Then
                    noise.SaveSignalTo24BIT_WaveFile(NoiseOut, outprob, "#.wav", MainStartup.SamplingRate)
                End If
                If MainStartup.Ear = "R" Or MainStartup.Ear = "r" Then
                    noise.SaveSignalTo24BIT_WaveFile(outprob, NoiseOut, "#.wav", MainStartup.SamplingRate)
                End If
            End If

        End If

        Return NoiseOut
    End Function

End Class
