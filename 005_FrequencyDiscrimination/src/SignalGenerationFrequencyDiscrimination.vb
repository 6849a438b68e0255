''' <summary>
''' Builds frequency-discrimination trial stimuli, either harmonic tone complexes or bands of noise.
''' Each trial places one "higher" stimulus and one or two "lower" ones into successive intervals of
''' a single buffer. The two Make functions read their settings from MainStartup, rove level and
''' centre frequency, and call the Higher/Lower generators once per interval. They then write the
''' buffer to a stereo wave file with the other channel silent, and return it. Each generator shifts
''' frequency by half of MainStartup.CurrentFrequencyDifference, applies ramps with DalroLix.Hanning
''' and sets the level with DalroLix.NormalizeLevelToExpectedValue; the tone generators also
''' overwrite MainStartup.HeadphonesLevelCorrection.
''' </summary>
Public Class SignalGenerationFrequencyDiscrimination
    ''' <summary>
    ''' XXX chooses which interval gets the higher tone. In 2 AFC, 1 puts it first and any other
    ''' value puts it second. In 3 AFC, 1, 2 or 3 name the interval, and any other value leaves the
    ''' buffer silent. If Method is neither "2 AFC" nor "3 AFC", the two-element zero array from the
    ''' declaration is returned and no file is written.
    ''' </summary>
    Public Function MakeSingleSinusoidalFrequencyDiscriminationStimuli(ByVal XXX) As Double()
        Dim oNoiseGeneration As New NoiseGeneration
        Dim x(1) As Double
        Dim iBit As Integer
        Dim sFilename As String
        Dim GainAmt As Double
        Dim CFTest As Double
        Dim LocationOfJTone As Integer
        Dim y1(), y2(), SIGNAL1(), SIGNAL2(), ystand(,), ytest(,), SignalBuffer() As Double
        Dim Mat(,) As Double
        Dim ITD1 As Double
        Dim ITD2 As Double
        Dim ITD3 As Double
        Dim II3 As Integer
        Dim FF3 As Integer
        Dim Denominator As Double
        Dim ColumnIndex As Integer
        Dim SCALER, Fraction As Double
        Dim RowIndex As Integer
        Dim A1() As Double

        ' Rnd() - 0.5 lies in [-0.5, 0.5), so the level is roved uniformly within
        ' ±SignalLevelRoving/2 of SignalLevel. The tone generators add a second, independent rove
        ' of the same size.
        GainAmt = MainStartup.SignalLevel + MainStartup.SignalLevelRoving * (Rnd() - 0.5)
        ' FrequencyRoving is a total spread in percent: with SignalFrequency 1000 and
        ' FrequencyRoving 10, CFTest falls between 950 and 1050.
        CFTest = MainStartup.SignalFrequency * (1 + (MainStartup.FrequencyRoving / 100.0) * (Rnd() - 0.5))

        If MainStartup.Method = "2 AFC" Then

            ' The buffer covers two signal durations plus one interstimulus gap. Example: duration
            ' 0.3 s, isi 0.5 s and 44100 Hz give an upper index of Int(1.1 * 44100) = 48510.
            ReDim x(Int((2 * MainStartup.SignalDuration + MainStartup.isi) * MainStartup.SamplingRate))
            ' ReDim without Preserve fills the array with zeros, and this branch only ever writes
            ' zeros into it, so it becomes the silent channel.
            ReDim SIGNAL1(Int((2 * MainStartup.SignalDuration + MainStartup.isi) * MainStartup.SamplingRate))
            ' Start of the second interval, one duration plus the gap: 35280 samples in the
            ' example above. Copying begins at the next index.
            LocationOfJTone = Int((MainStartup.SignalDuration + MainStartup.isi) * MainStartup.SamplingRate)
            ReDim y1(Int((MainStartup.SignalDuration) * MainStartup.SamplingRate))
            If XXX = 1 Then
                ' Index 0 of x is never written, so the first interval starts at sample 1. This
                ' matches the generators, which also leave their index 0 at zero.
                y1 = CalculateHigherPureTone(GainAmt, CFTest)
                For iBit = 1 To y1.Length - 1
                    x(iBit) = y1(iBit)
                    SIGNAL1(iBit) = 0.0
                Next
                y1 = CalculateLowerPureTone(GainAmt, CFTest)

                ' Fills from the second interval's start to the end of x, reading the tone from
                ' its index 0. In the example this reads y1 indices 0 through 13229, inside a tone
                ' whose upper index is CInt(0.3 * 44100) = 13230.
                For iBit = LocationOfJTone + 1 To x.Length - 1
                    x(iBit) = y1(iBit - LocationOfJTone - 1)
                    SIGNAL1(iBit) = 0.0
                Next
            Else
                y1 = CalculateLowerPureTone(GainAmt, CFTest)
                For iBit = 1 To y1.Length - 1
                    x(iBit) = y1(iBit)
                Next
                y1 = CalculateHigherPureTone(GainAmt, CFTest)
                For iBit = LocationOfJTone + 1 To x.Length - 1
                    x(iBit) = y1(iBit - LocationOfJTone - 1)
                    SIGNAL1(iBit) = 0.0
                Next

            End If
            ' Only 16- and 24-bit resolutions produce a file, but the buffer is returned whatever
            ' the resolution or ear setting. For "L" the tone buffer is passed as the first
            ' channel argument and the silent buffer as the second; for "R" they swap.
            If MainStartup.SoundCardResolution = 16 Then
                If MainStartup.Ear = "L" Or MainStartup.Ear = "l" Then
                    oNoiseGeneration.SaveSignalToWaveFile(x, SIGNAL1, "#.wav", MainStartup.SamplingRate, "B")
                End If
                If MainStartup.Ear = "R" Or MainStartup.Ear = "r" Then
                    oNoiseGeneration.SaveSignalToWaveFile(SIGNAL1, x, "#.wav", MainStartup.SamplingRate, "B")
                End If
            End If
            If (MainStartup.SoundCardResolution = 24) Then
                If MainStartup.Ear = "L" Or MainStartup.Ear = "l" Then
                    oNoiseGeneration.SaveSignalTo24BIT_WaveFile(x, SIGNAL1, "#.wav", MainStartup.SamplingRate)
                End If
                If MainStartup.Ear = "R" Or MainStartup.Ear = "r" Then
                    oNoiseGeneration.SaveSignalTo24BIT_WaveFile(SIGNAL1, x, "#.wav", MainStartup.SamplingRate)
                End If
            End If
        End If

        If MainStartup.Method = "3 AFC" Then

            ' Three durations and two gaps, so consecutive intervals are spaced one duration plus
            ' one gap apart.
            ReDim x(Int((3 * MainStartup.SignalDuration + 2 * MainStartup.isi) * MainStartup.SamplingRate))
            ReDim SIGNAL2(Int((3 * MainStartup.SignalDuration + 2 * MainStartup.isi) * MainStartup.SamplingRate))
            LocationOfJTone = Int((MainStartup.SignalDuration + MainStartup.isi) * MainStartup.SamplingRate)
            ReDim y1(Int((MainStartup.SignalDuration) * MainStartup.SamplingRate))
            ' Exactly one of the three intervals gets the higher tone; XXX = 1 puts it first.
            If XXX = 1 Then
                y1 = CalculateHigherPureTone(GainAmt, CFTest)
                For iBit = 1 To y1.Length - 1
                    x(iBit) = y1(iBit)
                    SIGNAL2(iBit) = 0.0
                Next
                ' The second and third intervals start at LocationOfJTone + 1 and 2 *
                ' LocationOfJTone + 1. With duration 0.3 s, isi 0.5 s and 44100 Hz these are 35281
                ' and 70561.
                y1 = CalculateLowerPureTone(GainAmt, CFTest)
                For iBit = 1 To y1.Length - 1
                    x(LocationOfJTone + iBit) = y1(iBit)
                    SIGNAL2(iBit) = 0.0
                Next
                y1 = CalculateLowerPureTone(GainAmt, CFTest)
                For iBit = 1 To y1.Length - 1
                    x(2 * LocationOfJTone + iBit) = y1(iBit)
                    SIGNAL2(iBit) = 0.0
                Next
            End If
            ' Higher tone in the middle interval.
            If XXX = 2 Then
                y1 = CalculateLowerPureTone(GainAmt, CFTest)
                For iBit = 1 To y1.Length - 1
                    x(iBit) = y1(iBit)
                    SIGNAL2(iBit) = 0.0
                Next
                y1 = CalculateHigherPureTone(GainAmt, CFTest)
                For iBit = 1 To y1.Length - 1
                    x(LocationOfJTone + iBit) = y1(iBit)
                    SIGNAL2(iBit) = 0.0
                Next
                y1 = CalculateLowerPureTone(GainAmt, CFTest)
                For iBit = 1 To y1.Length - 1
                    x(2 * LocationOfJTone + iBit) = y1(iBit)
                    SIGNAL2(iBit) = 0.0
                Next
            End If
            ' Higher tone in the last interval.
            If XXX = 3 Then
                y1 = CalculateLowerPureTone(GainAmt, CFTest)
                For iBit = 1 To y1.Length - 1
                    x(iBit) = y1(iBit)
                    SIGNAL2(iBit) = 0.0
                Next
                y1 = CalculateLowerPureTone(GainAmt, CFTest)
                For iBit = 1 To y1.Length - 1
                    x(LocationOfJTone + iBit) = y1(iBit)
                    SIGNAL2(iBit) = 0.0
                Next
                y1 = CalculateHigherPureTone(GainAmt, CFTest)
                For iBit = 1 To y1.Length - 1
                    x(2 * LocationOfJTone + iBit) = y1(iBit)
                    SIGNAL2(iBit) = 0.0
                Next
            End If
            If MainStartup.SoundCardResolution = 16 Then
                ' ToUpper folds the ear letter, giving the same result as the explicit "L"/"l"
                ' test in the 2 AFC branch.
                If MainStartup.Ear.ToUpper = "L" Then
                    oNoiseGeneration.SaveSignalToWaveFile(x, SIGNAL2, "#.wav", MainStartup.SamplingRate, "B")
                End If
                If (MainStartup.Ear.ToUpper = "R") Then
                    oNoiseGeneration.SaveSignalToWaveFile(SIGNAL2, x, "#.wav", MainStartup.SamplingRate, "B")
                End If
            End If
            If (MainStartup.SoundCardResolution = 24) Then
                If MainStartup.Ear.ToUpper = "L" Then
                    oNoiseGeneration.SaveSignalTo24BIT_WaveFile(x, SIGNAL2, "#.wav", MainStartup.SamplingRate)
                End If
                If (MainStartup.Ear.ToUpper = "R") Then
                    oNoiseGeneration.SaveSignalTo24BIT_WaveFile(SIGNAL2, x, "#.wav", MainStartup.SamplingRate)
                End If
            End If

        End If

        ' Returned even when no file was written.
        Return x

    End Function
    ''' <summary>
    ''' Builds a complex of NumberOFCOmponents harmonics, component k sitting at k * (Frequency +
    ''' CurrentFrequencyDifference / 2). With Frequency 1000 and a difference of 20, the components
    ''' fall at 1010, 2020, 3030 and so on. The gap between the higher and lower complexes therefore
    ''' grows with harmonic number: 2020 vs 1980 at the 2nd harmonic.
    ''' </summary>
    Public Function CalculateHigherPureTone(ByVal Level, ByVal Frequency) As Double()

        Dim oDALROLIX As New DalroLix
        Dim NumberOfSamples As Integer
        Dim TempTone() As Double
        Dim FinalTone() As Double
        Dim TempTone2() As Double
        Dim iHarmo, iSam As Integer
        Dim iBurst As Double

        ' The arrays get indices 0 to NumberOfSamples. The loops start at 1, so index 0 stays zero
        ' and the sine starts at phase 2π·f/fs rather than 0.
        NumberOfSamples = CInt(MainStartup.SignalDuration * MainStartup.SamplingRate)

        ReDim FinalTone(NumberOfSamples)
        ReDim TempTone(NumberOfSamples)
        ReDim TempTone2(NumberOfSamples)
        For iSam = 1 To NumberOfSamples
            FinalTone(iSam) = 0.0
            TempTone(iSam) = 0.0
        Next
        For iHarmo = 1 To MainStartup.NumberOFCOmponents
            For iSam = 1 To NumberOfSamples
                TempTone(iSam) = 0.999 * Math.Sin(2 * Math.PI * iHarmo * (Frequency + 0.5 * MainStartup.CurrentFrequencyDifference) * iSam / MainStartup.SamplingRate)
            Next
            ' The correction is looked up at the unshifted frequency iHarmo * Frequency, so higher
            ' and lower complexes get identical per-component corrections. This writes shared
            ' MainStartup state, and the value left after the call belongs to the last harmonic.
            MainStartup.HeadphonesLevelCorrection = ExtraFunctions.HeadPhoneToneCorrection(iHarmo * Frequency)
            ' Each component is set to SignalLevel plus its correction, not to the Level argument.
            ' Level only takes effect in the final normalization of the summed complex.
            DalroLix.NormalizeLevelToExpectedValue(TempTone, MainStartup.HeadphonesLevelCorrection + MainStartup.SignalLevel)
            For iSam = 1 To NumberOfSamples
                FinalTone(iSam) = FinalTone(iSam) + TempTone(iSam)
            Next
        Next iHarmo
        ' The ramp length is Int(RiseDecayTime / 1000 * 2 * fs) samples; for example, 10 ms at
        ' 44100 Hz gives 882.
        FinalTone = DalroLix.Hanning(MainStartup.SamplingRate, FinalTone, Int(MainStartup.RiseDecayTime / 1000 * 2 * MainStartup.SamplingRate))
        ' A second level rove, drawn anew on each call. Every interval of a trial therefore gets
        ' its own offset within ±SignalLevelRoving/2 around the caller's already roved Level.
        iBurst = (Rnd() - 0.5) * MainStartup.SignalLevelRoving
        ' Sets the overall level of the summed, ramped complex to Level + iBurst.
        DalroLix.NormalizeLevelToExpectedValue(FinalTone, Level + iBurst)
        Return FinalTone
    End Function

    ''' <summary>
    ''' Mirror of CalculateHigherPureTone with the frequency shifted down by half the difference.
    ''' With Frequency 1000 and a difference of 20, the components fall at 990, 1980, 2970 and so
    ''' on. Corrections, ramps and level roving are computed the same way.
    ''' </summary>
    Public Function CalculateLowerPureTone(ByVal Level, ByVal Frequency) As Double()

        Dim oDALROLIX As New DalroLix
        Dim NumberOfSamples As Integer
        Dim TempTone() As Double
        Dim FinalTone() As Double
        Dim TempTone2() As Double
        Dim iHarmo, iSam As Integer
        Dim iBurst As Double

        NumberOfSamples = CInt(MainStartup.SignalDuration * MainStartup.SamplingRate)

        ReDim FinalTone(NumberOfSamples)
        ReDim TempTone2(NumberOfSamples)
        ReDim TempTone(NumberOfSamples)
        For iSam = 1 To NumberOfSamples
            FinalTone(iSam) = 0.0
            TempTone(iSam) = 0.0
        Next
        For iHarmo = 1 To MainStartup.NumberOFCOmponents
            For iSam = 1 To NumberOfSamples
                TempTone(iSam) = 0.999 * Math.Sin(2 * Math.PI * iHarmo * (Frequency - 0.5 * MainStartup.CurrentFrequencyDifference) * iSam / MainStartup.SamplingRate)
            Next
            MainStartup.HeadphonesLevelCorrection = ExtraFunctions.HeadPhoneToneCorrection(iHarmo * Frequency)
            DalroLix.NormalizeLevelToExpectedValue(TempTone, MainStartup.HeadphonesLevelCorrection + MainStartup.SignalLevel)
            For iSam = 1 To NumberOfSamples
                FinalTone(iSam) = FinalTone(iSam) + TempTone(iSam)
            Next
        Next iHarmo
        FinalTone = DalroLix.Hanning(MainStartup.SamplingRate, FinalTone, Int(MainStartup.RiseDecayTime / 1000 * 2 * MainStartup.SamplingRate))
        iBurst = (Rnd() - 0.5) * MainStartup.SignalLevelRoving
        DalroLix.NormalizeLevelToExpectedValue(FinalTone, Level + iBurst)
        Return FinalTone
    End Function


    ''' <summary>
    ''' Uses the same interval layout, meaning of XXX, file output and return behaviour as
    ''' MakeSingleSinusoidalFrequencyDiscriminationStimuli. The difference is that each interval
    ''' holds a band of noise instead of a tone complex.
    ''' </summary>
    Public Function MakeNoiseBandFrequencyDiscriminationStimuli(ByVal XXX) As Double()
        Dim oNoiseGeneration As New NoiseGeneration
        Dim x(1) As Double
        Dim iBit As Integer
        Dim sFilename As String
        Dim GainAmt As Double
        Dim CFTest As Double
        Dim BANDTEST As Double
        Dim LocationOfJTone As Integer
        Dim y1(), y2(), SIGNAL1(), SIGNAL2(), ystand(,), ytest(,), SignalBuffer() As Double
        Dim Mat(,) As Double
        Dim ITD1 As Double
        Dim ITD2 As Double
        Dim ITD3 As Double
        Dim II3 As Integer
        Dim FF3 As Integer
        Dim Denominator As Double
        Dim ColumnIndex As Integer
        Dim SCALER, Fraction As Double
        Dim RowIndex As Integer
        Dim A1() As Double

        GainAmt = MainStartup.SignalLevel + MainStartup.SignalLevelRoving * (Rnd() - 0.5)
        ' The centre is roved by ±FrequencyRoving/2 percent, while the bandwidth is taken unroved.
        CFTest = MainStartup.NBCentreFrequency * (1 + (MainStartup.FrequencyRoving / 100.0) * (Rnd() - 0.5))
        BANDTEST = MainStartup.NBBandwidth

        ' "BN" replaces the roved narrow band with a near full-band noise, centred at a quarter of
        ' the sampling rate with a width of half the rate less 100 Hz. At 44100 Hz that is 11025
        ' Hz centre and 21950 Hz width, i.e. 50 to 22000 Hz before the shift. A frequency
        ' difference of up to 100 Hz keeps both shifted bands within 0 to 22050 Hz.
        If MainStartup.ExperimentType.ToUpper = "BN" Then
            CFTest = 0.25 * MainStartup.SamplingRate
            BANDTEST = 0.5 * MainStartup.SamplingRate - 100
        End If

        If MainStartup.Method = "2 AFC" Then

            ReDim x(Int((2 * MainStartup.SignalDuration + MainStartup.isi) * MainStartup.SamplingRate))
            ReDim SIGNAL1(Int((2 * MainStartup.SignalDuration + MainStartup.isi) * MainStartup.SamplingRate))
            LocationOfJTone = Int((MainStartup.SignalDuration + MainStartup.isi) * MainStartup.SamplingRate)
            ReDim y1(Int((MainStartup.SignalDuration) * MainStartup.SamplingRate))
            If XXX = 1 Then
                ' As in the tone version, XXX = 1 puts the higher band first.
                y1 = HigherBandOfNoise(CFTest, BANDTEST, GainAmt)
                For iBit = 1 To y1.Length - 1
                    x(iBit) = y1(iBit)
                    SIGNAL1(iBit) = 0.0
                Next
                y1 = LowerBandOfNoise(CFTest, BANDTEST, GainAmt)
                For iBit = LocationOfJTone + 1 To x.Length - 1
                    x(iBit) = y1(iBit - LocationOfJTone - 1)
                    SIGNAL1(iBit) = 0.0
                Next
            Else
                y1 = LowerBandOfNoise(CFTest, BANDTEST, GainAmt)
                For iBit = 1 To y1.Length - 1
                    x(iBit) = y1(iBit)
                Next
                y1 = HigherBandOfNoise(CFTest, BANDTEST, GainAmt)
                For iBit = LocationOfJTone + 1 To x.Length - 1
                    x(iBit) = y1(iBit - LocationOfJTone - 1)
                    SIGNAL1(iBit) = 0.0
                Next

            End If
            If MainStartup.SoundCardResolution = 16 Then
                If MainStartup.Ear = "L" Or MainStartup.Ear = "l" Then
                    oNoiseGeneration.SaveSignalToWaveFile(x, SIGNAL1, "#.wav", MainStartup.SamplingRate, "B")
                End If
                If MainStartup.Ear = "R" Or MainStartup.Ear = "r" Then
                    oNoiseGeneration.SaveSignalToWaveFile(SIGNAL1, x, "#.wav", MainStartup.SamplingRate, "B")
                End If
            End If
            If (MainStartup.SoundCardResolution = 24) Then
                If MainStartup.Ear = "L" Or MainStartup.Ear = "l" Then
                    oNoiseGeneration.SaveSignalTo24BIT_WaveFile(x, SIGNAL1, "#.wav", MainStartup.SamplingRate)
                End If
                If MainStartup.Ear = "R" Or MainStartup.Ear = "r" Then
                    oNoiseGeneration.SaveSignalTo24BIT_WaveFile(SIGNAL1, x, "#.wav", MainStartup.SamplingRate)
                End If
            End If
        End If

        ' Three-interval layout, offsets and ear routing as in the tone version.
        If MainStartup.Method = "3 AFC" Then

            ReDim x(Int((3 * MainStartup.SignalDuration + 2 * MainStartup.isi) * MainStartup.SamplingRate))
            ReDim SIGNAL2(Int((3 * MainStartup.SignalDuration + 2 * MainStartup.isi) * MainStartup.SamplingRate))
            LocationOfJTone = Int((MainStartup.SignalDuration + MainStartup.isi) * MainStartup.SamplingRate)
            ReDim y1(Int((MainStartup.SignalDuration) * MainStartup.SamplingRate))
            If XXX = 1 Then
                y1 = HigherBandOfNoise(CFTest, BANDTEST, GainAmt)
                For iBit = 1 To y1.Length - 1
                    x(iBit) = y1(iBit)
                    SIGNAL2(iBit) = 0.0
                Next
                y1 = LowerBandOfNoise(CFTest, BANDTEST, GainAmt)
                For iBit = 1 To y1.Length - 1
                    x(LocationOfJTone + iBit) = y1(iBit)
                    SIGNAL2(iBit) = 0.0
                Next
                y1 = LowerBandOfNoise(CFTest, BANDTEST, GainAmt)
                For iBit = 1 To y1.Length - 1
                    x(2 * LocationOfJTone + iBit) = y1(iBit)
                    SIGNAL2(iBit) = 0.0
                Next
            End If
            If XXX = 2 Then
                y1 = LowerBandOfNoise(CFTest, BANDTEST, GainAmt)
                For iBit = 1 To y1.Length - 1
                    x(iBit) = y1(iBit)
                    SIGNAL2(iBit) = 0.0
                Next
                y1 = HigherBandOfNoise(CFTest, BANDTEST, GainAmt)
                For iBit = 1 To y1.Length - 1
                    x(LocationOfJTone + iBit) = y1(iBit)
                    SIGNAL2(iBit) = 0.0
                Next
                y1 = LowerBandOfNoise(CFTest, BANDTEST, GainAmt)
                For iBit = 1 To y1.Length - 1
                    x(2 * LocationOfJTone + iBit) = y1(iBit)
                    SIGNAL2(iBit) = 0.0
                Next
            End If
            If XXX = 3 Then
                y1 = LowerBandOfNoise(CFTest, BANDTEST, GainAmt)
                For iBit = 1 To y1.Length - 1
                    x(iBit) = y1(iBit)
                    SIGNAL2(iBit) = 0.0
                Next
                y1 = LowerBandOfNoise(CFTest, BANDTEST, GainAmt)
                For iBit = 1 To y1.Length - 1
                    x(LocationOfJTone + iBit) = y1(iBit)
                    SIGNAL2(iBit) = 0.0
                Next
                y1 = HigherBandOfNoise(CFTest, BANDTEST, GainAmt)
                For iBit = 1 To y1.Length - 1
                    x(2 * LocationOfJTone + iBit) = y1(iBit)
                    SIGNAL2(iBit) = 0.0
                Next
            End If
            If MainStartup.SoundCardResolution = 16 Then
                If MainStartup.Ear.ToUpper = "L" Then
                    oNoiseGeneration.SaveSignalToWaveFile(x, SIGNAL2, "#.wav", MainStartup.SamplingRate, "B")
                End If
                If (MainStartup.Ear.ToUpper = "R") Then
                    oNoiseGeneration.SaveSignalToWaveFile(SIGNAL2, x, "#.wav", MainStartup.SamplingRate, "B")
                End If
            End If
            If (MainStartup.SoundCardResolution = 24) Then
                If MainStartup.Ear.ToUpper = "L" Then
                    oNoiseGeneration.SaveSignalTo24BIT_WaveFile(x, SIGNAL2, "#.wav", MainStartup.SamplingRate)
                End If
                If (MainStartup.Ear.ToUpper = "R") Then
                    oNoiseGeneration.SaveSignalTo24BIT_WaveFile(SIGNAL2, x, "#.wav", MainStartup.SamplingRate)
                End If
            End If

        End If

        Return (x)

    End Function
    ''' <summary>
    ''' The band edges are CF2 ± BAND/2, with CF2 shifted up by half of CurrentFrequencyDifference,
    ''' so the whole band moves while its width stays BAND. Example: CF 1000, BAND 200 and a
    ''' difference of 20 give 910 to 1110 Hz, against 890 to 1090 Hz for the lower band.
    ''' </summary>
    Public Function HigherBandOfNoise(ByVal CF As Double, ByVal BAND As Double, ByVal LEV As Double) As Double()
        Dim oNoiseGeneration As New NoiseGeneration
        Dim CF2
        CF2 = CF + 0.5 * MainStartup.CurrentFrequencyDifference
        Dim NormalizedLev As Double
        Dim MaxIndex As Integer
        Dim XF2() As Double
        Dim TemporaryArray1() As Double
        Dim TemporaryArray2() As Double
        Dim TemporaryArray3() As Double
        Dim iSample As Integer
        Dim iBit As Integer
        Dim jBit As Integer
        Dim zBit As Integer
        Dim NumberOfSamples As Integer
        Dim Noise() As Double
        Dim NoiseFiltered() As Double
        Dim Salida() As Double
        Dim LengthOfFirFilter As Integer
        Dim LengthOfFirFilterAnalysis As Integer
        Dim LengthOFNoiseSample As Integer
        Dim Burst As Double
        ' The coefficients are read from disk on every call, so this file must exist in
        ' MainStartup.TempDirectory before any noise stimulus is made.
        XF2 = ExtraFunctions.LoadBinWhole(MainStartup.TempDirectory & "\HeadphonesCoefficients.bin")

        LengthOfFirFilter = XF2.Length - 1
        ' The noise is generated longer than the output by the coefficient count minus one,
        ' leaving samples to skip at both ends after filtering. Example: 13230 output samples and
        ' 513 coefficients give LengthOfFirFilter 512 and 13742 noise samples.
        LengthOFNoiseSample = MainStartup.SignalDuration * MainStartup.SamplingRate + XF2.Length - 1
        NumberOfSamples = MainStartup.SignalDuration * MainStartup.SamplingRate
        ReDim Noise(LengthOFNoiseSample)
        ReDim Salida(NumberOfSamples)
        Noise = oNoiseGeneration.GenerateBandNoise(MainStartup.SamplingRate, CF2 - 0.5 * BAND, CF2 + 0.5 * BAND, LengthOFNoiseSample)
        TemporaryArray1 = ExtraFunctions.Filtering(Noise, XF2)
        ' Copies the filtered noise starting half a filter length in (256 samples for 512). If
        ' GenerateBandNoise returns indices up to LengthOFNoiseSample, the loop ends at
        ' NumberOfSamples, filling Salida from index 1 and leaving index 0 at zero.
        For iBit = 1 To Noise.Length - 1 - LengthOfFirFilter
            Salida(iBit) = (TemporaryArray1(Int(LengthOfFirFilter / 2) + iBit))
        Next
        ' The same ramp and independent per-call level rove as the tone generators. The final
        ' normalization sets the level, so the gain of the headphone filter does not carry
        ' through.
        Salida = DalroLix.Hanning(MainStartup.SamplingRate, Salida, Int((MainStartup.RiseDecayTime / 1000) * 2 * MainStartup.SamplingRate))
        Burst = (Rnd() - 0.5) * MainStartup.SignalLevelRoving
        DalroLix.NormalizeLevelToExpectedValue(Salida, LEV + Burst)
        Return Salida

    End Function
    ''' <summary>
    ''' Mirror of HigherBandOfNoise with the band centre shifted down by half of
    ''' CurrentFrequencyDifference; the bandwidth, filtering, ramp and level rove are the same.
    ''' </summary>
    Public Function LowerBandOfNoise(ByVal CF As Double, ByVal BAND As Double, ByVal LEV As Double) As Double()
        Dim oNoiseGeneration As New NoiseGeneration
        Dim CF2
        CF2 = CF - 0.5 * MainStartup.CurrentFrequencyDifference
        Dim NormalizedLev As Double
        Dim MaxIndex As Integer
        Dim XF2() As Double
        Dim TemporaryArray1() As Double
        Dim TemporaryArray2() As Double
        Dim TemporaryArray3() As Double
        Dim iSample As Integer
        Dim iBit As Integer
        Dim jBit As Integer
        Dim zBit As Integer
        Dim NumberOfSamples As Integer
        Dim Noise() As Double
        Dim NoiseFiltered() As Double
        Dim Salida() As Double
        Dim LengthOfFirFilter As Integer
        Dim LengthOfFirFilterAnalysis As Integer
        Dim LengthOFNoiseSample As Integer
        Dim Burst As Double
        XF2 = ExtraFunctions.LoadBinWhole(MainStartup.TempDirectory & "\HeadphonesCoefficients.bin")

        LengthOfFirFilter = XF2.Length - 1
        LengthOFNoiseSample = MainStartup.SignalDuration * MainStartup.SamplingRate + XF2.Length - 1
        NumberOfSamples = MainStartup.SignalDuration * MainStartup.SamplingRate
        ReDim Noise(LengthOFNoiseSample)
        ReDim Salida(NumberOfSamples)
        Noise = oNoiseGeneration.GenerateBandNoise(MainStartup.SamplingRate, CF2 - 0.5 * BAND, CF2 + 0.5 * BAND, LengthOFNoiseSample)
        TemporaryArray1 = ExtraFunctions.Filtering(Noise, XF2)
        For iBit = 1 To Noise.Length - 1 - LengthOfFirFilter
            Salida(iBit) = (TemporaryArray1(Int(LengthOfFirFilter / 2) + iBit))
        Next
        Salida = DalroLix.Hanning(MainStartup.SamplingRate, Salida, Int((MainStartup.RiseDecayTime / 1000) * 2 * MainStartup.SamplingRate))
        Burst = (Rnd() - 0.5) * MainStartup.SignalLevelRoving
        DalroLix.NormalizeLevelToExpectedValue(Salida, LEV + Burst)
        Return Salida
    End Function
    Public Function MakeBroadBandNoiseIntensityDiscriminationStimuli(ByVal XXX) As Double


    End Function


End Class
