' Builds the stimuli for one intensity-discrimination trial in a two- or three-interval
' forced-choice layout. Either pure tones (a sum of harmonics) or bands of noise are used, and
' exactly one interval is louder than the others. Each interval's signal is ramped with a Hanning
' window and scaled to a target RMS level, placed into one buffer with intervals spaced by
' onset-to-onset offsets, and written to #.wav as two channels. The stimulus goes to the chosen
' ear and silence to the other. Settings come from the shared MainStartup values, and the roved
' level and frequency are drawn once per call so that every interval in a trial shares them.
Imports Microsoft.DirectX.DirectSound
'______________________________________________________________________________________________

Public Class SignalGenerationIntensityDiscrimination

    ''' <summary>
    ''' Builds one pure-tone trial and returns the mono buffer, also writing it to #.wav. XXX
    ''' selects which interval carries the louder tone: in 2 AFC the louder tone comes first only
    ''' when XXX = 1; in 3 AFC XXX = 1, 2 or 3 names the louder interval, and any other value leaves
    ''' every interval silent.
    ''' </summary>
    Function MakeSingleSinusoidalIntensityDiscriminationStimuli(ByVal XXX) As Double()
        Dim SignalDisplayPoint As Integer
        Dim SignalPresentationOnset As Integer
        Dim i, j As Integer
        Dim NoiseGen As New NoiseGeneration
        Dim ISISamples As Integer
        Dim StimulusSignal(1) As Double
        Dim LowSignal() As Double
        Dim SignalSamples1(1) As Double
        '_________________________________________________________________________
        '   This array is to store the signals when stereo signal to be presented

        Dim SignalSamples2(1) As Double
        '_______________________________________________________________
        ' Here the variables for the pure tones

        Dim SignalLevel1, CurrentSignalLevel As Double
        Dim pn As Integer
        Dim SignalLevelRoving, Signalfreq As Double

        ' Level roving draws once from Rnd, which lies in [0, 1), so the offset lies in [-0.5,
        ' 0.5) times the roving range. For example, SignalLevel 60 with roving 10 gives a level in
        ' [55, 65) dB, and both louder and softer tones are built around that same value.
        SignalLevel1 = MainStartup.SignalLevel + MainStartup.SignalLevelRoving * (Rnd() - 0.5)
        ' Frequency is roved the same way and shared by all intervals, so the intervals differ
        ' only in level.
        Signalfreq = MainStartup.SignalFrequency + MainStartup.FrequencyRoving * (Rnd() - 0.5)

        '___________________________________________________________________________________

        If MainStartup.Method = "2 AFC" Then

            ' The buffer holds the intervals plus one gap. For example, SignalDuration 0.5 s, isi
            ' 0.5 s and 44100 Hz give an upper bound of Int(1.5 * 44100) = 66150. LowSignal has
            ' the same size and serves as the silent channel.
            ReDim StimulusSignal(Int((2 * MainStartup.SignalDuration + MainStartup.isi) * MainStartup.SamplingRate))
            ReDim LowSignal(Int((2 * MainStartup.SignalDuration + MainStartup.isi) * MainStartup.SamplingRate))

            ' ISISamples is the onset-to-onset offset of the next interval (duration plus gap),
            ' not the gap alone. With the values above it is 44100, so the second tone starts at
            ' index 44101.
            ISISamples = Int((MainStartup.SignalDuration + MainStartup.isi) * MainStartup.SamplingRate)
            ReDim SignalSamples1(Int(MainStartup.SignalDuration * MainStartup.SamplingRate))
            '_____________________________________________

            Console.WriteLine(" freq    " & Signalfreq)

            Console.WriteLine(" ROvi    " & MainStartup.FrequencyRoving)

            ' With XXX = 1, the louder tone fills the first interval, written from index 1 onward
            ' so index 0 stays zero.
            If XXX = 1 Then
                SignalSamples1 = CalculateLouderPureTone(SignalLevel1, Signalfreq)
                For i = 1 To SignalSamples1.Length - 1
                    StimulusSignal(i) = SignalSamples1(i)
                    LowSignal(i) = 0
                Next

                SignalSamples1 = CalculateSofterPureTone(SignalLevel1, Signalfreq)
                ' The second interval is filled from ISISamples + 1 to the end of the buffer,
                ' reading the tone from element 0. With the numbers above, indices 44101..66150
                ' take tone elements 0..22049.
                For i = ISISamples + 1 To StimulusSignal.Length - 1
                    StimulusSignal(i) = SignalSamples1(i - ISISamples - 1)
                    LowSignal(i) = 0
                Next
            Else
                ' Any XXX other than 1 puts the softer tone first and the louder one second.
                SignalSamples1 = CalculateSofterPureTone(SignalLevel1, Signalfreq)
                For i = 1 To SignalSamples1.Length - 1
                    StimulusSignal(i) = SignalSamples1(i)
                Next
                SignalSamples1 = CalculateLouderPureTone(SignalLevel1, Signalfreq)
                For i = ISISamples + 1 To StimulusSignal.Length - 1
                    StimulusSignal(i) = SignalSamples1(i - ISISamples - 1)
                    LowSignal(i) = 0
                Next
            End If


            ' The file is written only for a resolution of 16 or 24 bits; any other value returns
            ' the buffer without writing a file. The 16-bit writer receives an extra "B" argument
            ' that the 24-bit writer does not take.
            If MainStartup.SoundCardResolution = 16 Then
                ' The first buffer passed is the first channel. For the left ear the stimulus goes
                ' first and silence second; for the right ear the order is swapped. Upper- and
                ' lower-case letters are both accepted, and any other Ear value writes nothing.
                If MainStartup.Ear = "L" Or MainStartup.Ear = "l" Then NoiseGen.SaveSignalToWaveFile(StimulusSignal, LowSignal, "#.wav", MainStartup.SamplingRate, "B")
                If MainStartup.Ear = "R" Or MainStartup.Ear = "r" Then NoiseGen.SaveSignalToWaveFile(LowSignal, StimulusSignal, "#.wav", MainStartup.SamplingRate, "B")

            End If
            If MainStartup.SoundCardResolution = 24 Then
                If MainStartup.Ear = "L" Or MainStartup.Ear = "l" Then NoiseGen.SaveSignalTo24BIT_WaveFile(StimulusSignal, LowSignal, "#.wav", MainStartup.SamplingRate)
                If MainStartup.Ear = "R" Or MainStartup.Ear = "r" Then NoiseGen.SaveSignalTo24BIT_WaveFile(LowSignal, StimulusSignal, "#.wav", MainStartup.SamplingRate)
            End If

        End If

        If MainStartup.Method = "3 AFC" Then

            ' The buffer holds three intervals and two gaps. For example, 0.3 s tones, 0.5 s isi
            ' and 44100 Hz give an upper bound of Int(1.9 * 44100) = 83790, with ISISamples =
            ' 35280.
            ReDim StimulusSignal(Int((3 * MainStartup.SignalDuration + 2 * MainStartup.isi) * MainStartup.SamplingRate))
            ReDim LowSignal(Int((3 * MainStartup.SignalDuration + 2 * MainStartup.isi) * MainStartup.SamplingRate))

            ISISamples = Int((MainStartup.SignalDuration + MainStartup.isi) * MainStartup.SamplingRate)
            ReDim SignalSamples1(Int(MainStartup.SignalDuration * MainStartup.SamplingRate))
            '_____________________________________________
            If XXX = 1 Then
                SignalSamples1 = CalculateLouderPureTone(SignalLevel1, Signalfreq)
                For i = 1 To SignalSamples1.Length - 1
                    StimulusSignal(i) = SignalSamples1(i)
                    LowSignal(i) = 0
                Next
                SignalSamples1 = CalculateSofterPureTone(SignalLevel1, Signalfreq)
                For i = 1 To SignalSamples1.Length - 1
                    ' The second interval starts at ISISamples + 1, reading the tone from element
                    ' 1, so it has the same alignment as the first interval shifted by one onset
                    ' offset.
                    StimulusSignal(ISISamples + i) = SignalSamples1(i)
                    LowSignal(i) = 0
                Next
                SignalSamples1 = CalculateSofterPureTone(SignalLevel1, Signalfreq)
                ' The third interval is offset by 2 * ISISamples, and this loop stops one tone
                ' sample earlier than the loops for the first two intervals.
                For i = 1 To SignalSamples1.Length - 2
                    StimulusSignal(2 * ISISamples + i) = SignalSamples1(i)
                    LowSignal(i) = 0
                Next
            End If
            ' With XXX = 2 the louder tone sits in the middle interval and the softer tones sit on
            ' either side.
            If XXX = 2 Then
                SignalSamples1 = CalculateSofterPureTone(SignalLevel1, Signalfreq)
                For i = 1 To SignalSamples1.Length - 1
                    StimulusSignal(i) = SignalSamples1(i)
                    LowSignal(i) = 0
                Next
                SignalSamples1 = CalculateLouderPureTone(SignalLevel1, Signalfreq)
                For i = 1 To SignalSamples1.Length - 1
                    StimulusSignal(ISISamples + i) = SignalSamples1(i)
                    LowSignal(i) = 0
                Next
                SignalSamples1 = CalculateSofterPureTone(SignalLevel1, Signalfreq)
                For i = 1 To SignalSamples1.Length - 2
                    StimulusSignal(2 * ISISamples + i) = SignalSamples1(i)
                    LowSignal(i) = 0
                Next
            End If
            ' With XXX = 3 the louder tone is last.
            If XXX = 3 Then
                SignalSamples1 = CalculateSofterPureTone(SignalLevel1, Signalfreq)
                For i = 1 To SignalSamples1.Length - 1
                    StimulusSignal(i) = SignalSamples1(i)
                    LowSignal(i) = 0
                Next
                SignalSamples1 = CalculateSofterPureTone(SignalLevel1, Signalfreq)
                For i = 1 To SignalSamples1.Length - 1
                    StimulusSignal(ISISamples + i) = SignalSamples1(i)
                    LowSignal(i) = 0
                Next
                SignalSamples1 = CalculateLouderPureTone(SignalLevel1, Signalfreq)
                For i = 1 To SignalSamples1.Length - 2
                    StimulusSignal(2 * ISISamples + i) = SignalSamples1(i)
                    LowSignal(i) = 0
                Next
            End If

            If MainStartup.SoundCardResolution = 16 Then
                ' ToUpper folds case here, so "l" and "L" behave alike. An Ear value other than L
                ' or R still writes no file.
                If MainStartup.Ear.ToUpper() = "L" Then NoiseGen.SaveSignalToWaveFile(StimulusSignal, LowSignal, "#.wav", MainStartup.SamplingRate, "B")
                If MainStartup.Ear.ToUpper() = "R" Then NoiseGen.SaveSignalToWaveFile(LowSignal, StimulusSignal, "#.wav", MainStartup.SamplingRate, "B")
            End If
            If MainStartup.SoundCardResolution = 24 Then
                If MainStartup.Ear.ToUpper() = "L" Then NoiseGen.SaveSignalTo24BIT_WaveFile(StimulusSignal, LowSignal, "#.wav", MainStartup.SamplingRate)
                If MainStartup.Ear.ToUpper() = "R" Then NoiseGen.SaveSignalTo24BIT_WaveFile(LowSignal, StimulusSignal, "#.wav", MainStartup.SamplingRate)
            End If

        End If

        ' If Method is neither "2 AFC" nor "3 AFC", the initial two-element array of zeros is
        ' returned and no file is written.
        Return StimulusSignal
    End Function
    ''' <summary>
    ''' Builds one louder tone of SignalDuration seconds. NumberOFCOmponents harmonics of Frequency
    ''' are summed, a Hanning window of Int(2 * RiseFallTime * SamplingRate) samples is applied (for
    ''' example 20 ms at 44100 Hz gives 1764), and the result is RMS-scaled to half the current
    ''' level difference above Level.
    ''' </summary>
    Function CalculateLouderPureTone(ByVal Level, ByVal Frequency) As Double()
        Dim i, j As Integer
        Dim OlFunctions As New DalroLix
        Dim DURATION, RiseFallTime As Double
        Dim NumberOfSamples As Integer
        Dim Signal1(), Signal2() As Double
        Dim CurrentSignalLevel As Double

        ' Assigning the Double product to an Integer rounds to the nearest whole number, whereas
        ' the callers size their buffers with Int, which truncates.
        NumberOfSamples = MainStartup.SignalDuration * MainStartup.SamplingRate
        ReDim Signal1(NumberOfSamples), Signal2(NumberOfSamples)
        RiseFallTime = MainStartup.RiseFallTime / 1000
        '____________________________________________________________________________________________________
        For i = 1 To NumberOfSamples
            Signal1(i) = 0
        Next
        For j = 1 To MainStartup.NumberOFCOmponents
            For i = 1 To NumberOfSamples
                ' Harmonic j has frequency j * Frequency, and every harmonic gets the same
                ' amplitude of 0.999. Time runs from sample 1, and element 0 is left at zero.
                Signal1(i) = Signal1(i) + 0.999 * Math.Sin(2 * Math.PI * j * Frequency * i / MainStartup.SamplingRate)
            Next
        Next

        '________________________________________________________________________________
        'shaping the onset and offset of the signal by hanning 
        '____________________________________________________________________________________

        Signal1 = DalroLix.Hanning(MainStartup.SamplingRate, Signal1, Int(RiseFallTime * 2 * MainStartup.SamplingRate))
        '  change the level
        CurrentSignalLevel = MainStartup.CurrentLevelDifference * 0.5
        ' The target is UZeroDigital * 10^((Level + d / 2) / 20), where d is
        ' CurrentLevelDifference. With d = 2 dB the louder tone sits 1 dB above Level and the
        ' softer one 1 dB below, so the pair differs by the full 2 dB.
        Call OlFunctions.Normalize_RMS(Signal1, MainStartup.UZeroDigital * 10 ^ ((Level + CurrentSignalLevel) / 20))
        Return Signal1
    End Function
    ''' <summary>
    ''' Builds the softer tone in the same way as the louder tone: same harmonics, same window and
    ''' same sample count. Only the sign of the half-difference in the level target differs.
    ''' </summary>
    Function CalculateSofterPureTone(ByVal Level, ByVal Frequency) As Double()
        Dim i, j As Integer
        Dim OlFunctions As New DalroLix
        Dim DURATION, RiseFallTime As Double
        Dim NumberOfSamples As Integer
        Dim Signal1(), Signal2() As Double
        Dim CurrentSignalLevel As Double

        NumberOfSamples = MainStartup.SignalDuration * MainStartup.SamplingRate
        ReDim Signal1(NumberOfSamples), Signal2(NumberOfSamples)
        RiseFallTime = MainStartup.RiseFallTime / 1000
        '____________________________________________________________________________________________________

        For i = 1 To NumberOfSamples
            Signal1(i) = 0
        Next
        For j = 1 To MainStartup.NumberOFCOmponents
            For i = 1 To NumberOfSamples
                Signal1(i) = Signal1(i) + 0.999 * Math.Sin(2 * Math.PI * j * Frequency * i / MainStartup.SamplingRate)
            Next
        Next

        '________________________________________________________________________________
        'shaping the onset and offset of the signal by hanning 
        '____________________________________________________________________________________

        Signal1 = DalroLix.Hanning(MainStartup.SamplingRate, Signal1, Int(RiseFallTime * 2 * MainStartup.SamplingRate))
        '  change the level
        CurrentSignalLevel = MainStartup.CurrentLevelDifference * 0.5
        ' The level is lowered by half the current difference. This mirrors the louder tone, so
        ' the midpoint of the pair stays at the roved Level.
        Call OlFunctions.Normalize_RMS(Signal1, MainStartup.UZeroDigital * 10 ^ ((Level - CurrentSignalLevel) / 20))
        Return Signal1
    End Function

    ''' <summary>
    ''' Builds one noise-band trial with the same interval layout, XXX meaning, channel routing and
    ''' file writing as the pure-tone builder. The roved level and roved centre frequency are
    ''' likewise drawn once and shared by all intervals.
    ''' </summary>
    Function MakeNoiseBandIntensityDiscriminationStimuli(ByVal XXX) As Double()
        Dim SignalDisplayPoint As Integer
        Dim SignalPresentationOnset As Integer
        Dim i, j As Integer
        Dim NoiseGen As New NoiseGeneration
        Dim ISISamples As Integer
        Dim StimulusSignal(1) As Double
        Dim LowSignal() As Double
        Dim SignalSamples1(1) As Double
        '_________________________________________________________________________
        '   This array is to store the signals when stereo signal to be presented

        Dim SignalSamples2(1) As Double
        '_______________________________________________________________

        Dim SignalLevel1, CurrentSignalLevel As Double
        Dim pn As Integer
        Dim SignalLevelRoving, Bandfreq, BandCenterFrequency As Double

        SignalLevel1 = MainStartup.SignalLevel + MainStartup.SignalLevelRoving * (Rnd() - 0.5)
        BandCenterFrequency = MainStartup.NBCentreFrequency + MainStartup.FrequencyRoving * (Rnd() - 0.5)
        '___________________________________________________________________________________
        'here the variables for the Band of noise 
        Dim Bandwidth As Double
        Bandwidth = MainStartup.NBBandwidth
        ' For experiment type "BN" the band is widened to almost the full spectrum, overriding
        ' both the roved centre and the configured bandwidth. At 44100 Hz the centre becomes 11025
        ' Hz and the bandwidth 21950 Hz, so the edges land at 50 Hz and 22000 Hz, which is 50 Hz
        ' inside zero and Nyquist.
        If MainStartup.ExperimentType.ToUpper() = "BN" Then
            BandCenterFrequency = 0.25 * MainStartup.SamplingRate
            Bandwidth = 0.5 * MainStartup.SamplingRate - 100

        End If
        ' The 2 AFC branch follows the same indexing as in the tone builder: the first interval is
        ' written from index 1, and the second runs from ISISamples + 1 to the buffer's end,
        ' reading from element 0.
        If MainStartup.Method = "2 AFC" Then

            ReDim StimulusSignal(Int((2 * MainStartup.SignalDuration + MainStartup.isi) * MainStartup.SamplingRate))
            ReDim LowSignal(Int((2 * MainStartup.SignalDuration + MainStartup.isi) * MainStartup.SamplingRate))

            ISISamples = Int((MainStartup.SignalDuration + MainStartup.isi) * MainStartup.SamplingRate)
            ReDim SignalSamples1(Int(MainStartup.SignalDuration * MainStartup.SamplingRate))
            '_____________________________________________

            If XXX = 1 Then
                SignalSamples1 = LouderBandOfNoise(BandCenterFrequency, Bandwidth, SignalLevel1)
                For i = 1 To SignalSamples1.Length - 1
                    StimulusSignal(i) = SignalSamples1(i)
                    LowSignal(i) = 0
                Next
                SignalSamples1 = SofterBandOfNoise(BandCenterFrequency, Bandwidth, SignalLevel1)
                For i = ISISamples + 1 To StimulusSignal.Length - 1
                    StimulusSignal(i) = SignalSamples1(i - ISISamples - 1)
                    LowSignal(i) = 0
                Next
            Else
                SignalSamples1 = SofterBandOfNoise(BandCenterFrequency, Bandwidth, SignalLevel1)
                For i = 1 To SignalSamples1.Length - 1
                    StimulusSignal(i) = SignalSamples1(i)
                Next
                SignalSamples1 = LouderBandOfNoise(BandCenterFrequency, Bandwidth, SignalLevel1)
                For i = ISISamples + 1 To StimulusSignal.Length - 1
                    StimulusSignal(i) = SignalSamples1(i - ISISamples - 1)
                    LowSignal(i) = 0
                Next
            End If

            If MainStartup.SoundCardResolution = 16 Then
                If MainStartup.Ear = "L" Or MainStartup.Ear = "l" Then NoiseGen.SaveSignalToWaveFile(StimulusSignal, LowSignal, "#.wav", MainStartup.SamplingRate, "B")
                If MainStartup.Ear = "R" Or MainStartup.Ear = "r" Then NoiseGen.SaveSignalToWaveFile(LowSignal, StimulusSignal, "#.wav", MainStartup.SamplingRate, "B")

            End If
            If MainStartup.SoundCardResolution = 24 Then
                If MainStartup.Ear = "L" Or MainStartup.Ear = "l" Then NoiseGen.SaveSignalTo24BIT_WaveFile(StimulusSignal, LowSignal, "#.wav", MainStartup.SamplingRate)
                If MainStartup.Ear = "R" Or MainStartup.Ear = "r" Then NoiseGen.SaveSignalTo24BIT_WaveFile(LowSignal, StimulusSignal, "#.wav", MainStartup.SamplingRate)
            End If

        End If

        If MainStartup.Method = "3 AFC" Then

            ReDim StimulusSignal(Int((3 * MainStartup.SignalDuration + 2 * MainStartup.isi) * MainStartup.SamplingRate))
            ReDim LowSignal(Int((3 * MainStartup.SignalDuration + 2 * MainStartup.isi) * MainStartup.SamplingRate))


            ISISamples = Int((MainStartup.SignalDuration + MainStartup.isi) * MainStartup.SamplingRate)
            ReDim SignalSamples1(Int(MainStartup.SignalDuration * MainStartup.SamplingRate))
            '_____________________________________________
            If XXX = 1 Then
                SignalSamples1 = LouderBandOfNoise(BandCenterFrequency, Bandwidth, SignalLevel1)
                For i = 1 To SignalSamples1.Length - 1
                    StimulusSignal(i) = SignalSamples1(i)
                    LowSignal(i) = 0
                Next
                SignalSamples1 = SofterBandOfNoise(BandCenterFrequency, Bandwidth, SignalLevel1)
                For i = 1 To SignalSamples1.Length - 1
                    StimulusSignal(ISISamples + i) = SignalSamples1(i)
                    LowSignal(i) = 0
                Next
                SignalSamples1 = SofterBandOfNoise(BandCenterFrequency, Bandwidth, SignalLevel1)
                ' Unlike the tone version, the third noise interval copies up to Length - 1, the
                ' same span as the first two intervals.
                For i = 1 To SignalSamples1.Length - 1
                    StimulusSignal(2 * ISISamples + i) = SignalSamples1(i)
                    LowSignal(i) = 0
                Next
            End If
            If XXX = 2 Then
                SignalSamples1 = SofterBandOfNoise(BandCenterFrequency, Bandwidth, SignalLevel1)
                For i = 1 To SignalSamples1.Length - 1
                    StimulusSignal(i) = SignalSamples1(i)
                    LowSignal(i) = 0
                Next
                SignalSamples1 = LouderBandOfNoise(BandCenterFrequency, Bandwidth, SignalLevel1)
                For i = 1 To SignalSamples1.Length - 1
                    StimulusSignal(ISISamples + i) = SignalSamples1(i)
                    LowSignal(i) = 0
                Next
                SignalSamples1 = SofterBandOfNoise(BandCenterFrequency, Bandwidth, SignalLevel1)
                For i = 1 To SignalSamples1.Length - 1
                    StimulusSignal(2 * ISISamples + i) = SignalSamples1(i)
                    LowSignal(i) = 0
                Next
            End If
            If XXX = 3 Then
                SignalSamples1 = SofterBandOfNoise(BandCenterFrequency, Bandwidth, SignalLevel1)
                For i = 1 To SignalSamples1.Length - 1
                    StimulusSignal(i) = SignalSamples1(i)
                    LowSignal(i) = 0
                Next
                SignalSamples1 = SofterBandOfNoise(BandCenterFrequency, Bandwidth, SignalLevel1)
                For i = 1 To SignalSamples1.Length - 1
                    StimulusSignal(ISISamples + i) = SignalSamples1(i)
                    LowSignal(i) = 0
                Next
                SignalSamples1 = LouderBandOfNoise(BandCenterFrequency, Bandwidth, SignalLevel1)
                For i = 1 To SignalSamples1.Length - 1
                    StimulusSignal(2 * ISISamples + i) = SignalSamples1(i)
                    LowSignal(i) = 0
                Next
            End If

            If MainStartup.SoundCardResolution = 16 Then
                If MainStartup.Ear.ToUpper() = "L" Then NoiseGen.SaveSignalToWaveFile(StimulusSignal, LowSignal, "#.wav", MainStartup.SamplingRate, "B")
                If MainStartup.Ear.ToUpper() = "R" Then NoiseGen.SaveSignalToWaveFile(LowSignal, StimulusSignal, "#.wav", MainStartup.SamplingRate, "B")
            End If
            If MainStartup.SoundCardResolution = 24 Then
                If MainStartup.Ear.ToUpper() = "L" Then NoiseGen.SaveSignalTo24BIT_WaveFile(StimulusSignal, LowSignal, "#.wav", MainStartup.SamplingRate)
                If MainStartup.Ear.ToUpper() = "R" Then NoiseGen.SaveSignalTo24BIT_WaveFile(LowSignal, StimulusSignal, "#.wav", MainStartup.SamplingRate)
            End If

        End If

        ' As with tones, an unrecognised Method returns the initial two-element zero array.
        Return StimulusSignal
    End Function

    ''' <summary>
    ''' Generates the louder band of noise. Band edges are CF ± BAND / 2; the band is ramped with
    ''' the same Hanning length rule as the tones and scaled half the current level difference above
    ''' LEV. A new noise sample is drawn on each call, so no two intervals share a waveform.
    ''' </summary>
    Function LouderBandOfNoise(ByVal CF As Double, ByVal BAND As Double, ByVal LEV As Double) As Double()
        Dim NoiseGen As New NoiseGeneration
        Dim RiseFallTime, difference, SignalDuration As Double
        Dim NumberOfSamples As Integer
        Dim BandNoise1(), BandNoise2() As Double

        RiseFallTime = MainStartup.RiseFallTime / 1000

        'here the variables for band of noise
        NumberOfSamples = MainStartup.SignalDuration * MainStartup.SamplingRate
        ReDim BandNoise1(NumberOfSamples)
        ' The edges are passed as absolute frequencies. For example, CF 1000 and BAND 200 request
        ' 900 to 1100 Hz.
        BandNoise1 = NoiseGen.GenerateBandNoise(MainStartup.SamplingRate, CF - 0.5 * BAND, CF + 0.5 * BAND, NumberOfSamples)
        'shaping the onset and offset of the signal by hanning 
        BandNoise1 = DalroLix.Hanning(MainStartup.SamplingRate, BandNoise1, Int(RiseFallTime * 2 * MainStartup.SamplingRate))
        '  change the level
        difference = MainStartup.CurrentLevelDifference * 0.5
        ' The RMS target follows the tone rule. With LEV 60 and a difference of 4 dB the target
        ' level is 62 dB relative to UZeroDigital.
        Call DalroLix.Normalize_RMS(BandNoise1, MainStartup.UZeroDigital * 10 ^ ((LEV + difference) / 20))
        Return BandNoise1
    End Function
    ''' <summary>
    ''' Mirrors the louder band of noise except that half the level difference is subtracted.
    ''' </summary>
    Function SofterBandOfNoise(ByVal CF As Double, ByVal BAND As Double, ByVal LEV As Double) As Double()
        Dim NoiseGen As New NoiseGeneration
        Dim RiseFallTime, difference, SignalDuration As Double
        Dim NumberOfSamples As Integer
        Dim BandNoise1(), BandNoise2() As Double

        RiseFallTime = MainStartup.RiseFallTime / 1000

        'here the variables for band of noise
        NumberOfSamples = MainStartup.SignalDuration * MainStartup.SamplingRate
        ReDim BandNoise1(NumberOfSamples)
        BandNoise1 = NoiseGen.GenerateBandNoise(MainStartup.SamplingRate, CF - 0.5 * BAND, CF + 0.5 * BAND, NumberOfSamples)
        'shaping the onset and offset of the signal by hanning 
        BandNoise1 = DalroLix.Hanning(MainStartup.SamplingRate, BandNoise1, Int(RiseFallTime * 2 * MainStartup.SamplingRate))
        '  change the level
        difference = MainStartup.CurrentLevelDifference * 0.5
        ' Here Normalize_RMS is called without Call, which has the same meaning in Visual Basic.
        ' The target is LEV minus half the current level difference.
        DalroLix.Normalize_RMS(BandNoise1, MainStartup.UZeroDigital * 10 ^ ((LEV - difference) / 20))
        Return BandNoise1
    End Function

    ''' <summary>
    ''' Runs the noise-band builder for broad-band trials. The buffer it returns is not passed on,
    ''' so its only effect here is writing #.wav. Broad-band settings apply only when ExperimentType
    ''' is "BN".
    ''' </summary>
    Function MakeBroadBandNoiseIntensityDiscriminationStimuli(ByVal XXX) As Double
        Dim StimulusSignal() As Double
        MakeNoiseBandIntensityDiscriminationStimuli(XXX)

    End Function


End Class
