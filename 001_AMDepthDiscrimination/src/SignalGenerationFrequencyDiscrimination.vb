''' <summary>
''' Builds the sample array for one trial of a frequency-discrimination task, using either harmonic
''' tone complexes or bands of noise, laid out as a two- or three-interval forced choice according
''' to MainStartup.Method. The caller passes the number of the interval that holds the
''' higher-frequency stimulus. The Make functions rove level and centre frequency once per trial,
''' ask the Higher/Lower generators for each interval's samples, and copy them into one zero-filled
''' array at offsets of one signal-plus-gap length. The higher and lower stimuli sit symmetrically
''' about the roved frequency, half of MainStartup.CurrentFrequencyDifference above and below it.
''' Durations, rates, levels and the frequency step are read from shared MainStartup members at call
''' time, so they must be set before any Make call. Besides returning the array, the trial is
''' written to a two-channel wave file with silence on the opposite ear.
''' </summary>
Public Class SignalGenerationFrequencyDiscrimination




    ''' <summary>
    ''' XXX selects the interval with the higher tone. In 2 AFC, 1 puts it first and any other value
    ''' puts it second. In 3 AFC only 1, 2 or 3 fill the intervals, and any other value leaves the
    ''' trial all zeros. If Method is neither string, the two-element zero array from the Dim below
    ''' is returned and no file is written.
    ''' </summary>
    Function MakeSingleSinusoidalFrequencyDiscriminationStimuli(ByVal XXX) As Double()
        Dim NG As New NoiseGeneration
        Dim SIGNAL(1) As Double
        Dim Level, Frequency As Double

        ' Level and frequency are roved once per trial and shared by all intervals. Rnd() - 0.5
        ' lies in [-0.5, 0.5), so SignalLevel 60 with roving 10 gives 55 up to 65; FrequencyRoving
        ' works the same way in Hz.
        Level = MainStartup.SignalLevel + MainStartup.SignalLevelRoving * (Rnd() - 0.5)
        Frequency = MainStartup.SignalFrequency + (MainStartup.FrequencyRoving) * (Rnd() - 0.5)

        If MainStartup.Method = "2 AFC" Then
            ' VB arrays include index 0, so the length is one more than this bound. With
            ' SignalDuration 0.5 s, isi 0.5 s and SamplingRate 48000, the bound is Int(1.5 *
            ' 48000) = 72000, and the second interval starts after ISIsamples = 48000.
            ReDim SIGNAL(Int((2 * MainStartup.SignalDuration + MainStartup.isi) * MainStartup.SamplingRate))
            Dim Reference(Int((2 * MainStartup.SignalDuration + MainStartup.isi) * MainStartup.SamplingRate)) As Double
            Dim ISIsamples As Integer = Int((MainStartup.SignalDuration + MainStartup.isi) * MainStartup.SamplingRate)
            ' Each Calculate call below replaces this array with its own, so this size only holds
            ' until the first assignment.
            Dim Signall(Int(MainStartup.SignalDuration * MainStartup.SamplingRate)) As Double

            If XXX = 1 Then
                ' The first interval starts at index 1; element 0 of SIGNAL stays 0.
                Signall = CalculateHigherPureTone(Level, Frequency)
                'ÜðàÜ âï ÛÞÛ<ÛøíÜ
                For I = 1 To Signall.Length - 1
                    SIGNAL(I) = Signall(I)
                    Reference(I) = 0
                Next

                Signall = CalculateLowerPureTone(Level, Frequency)
                'âöþàÜ âï ÛÞÛ<ÛøíÜ
                For I = ISIsamples + 1 To SIGNAL.Length - 1
                    SIGNAL(I) = Signall(I - ISIsamples - 1)
                    Reference(I) = 0
                Next
            Else
                ' Same layout with the lower tone first and the higher tone second.
                Signall = CalculateLowerPureTone(Level, Frequency)
                'ÜðàÜ âï ÛÞÛ<ÛøíÜ
                For I = 1 To Signall.Length - 1
                    SIGNAL(I) = Signall(I)

                Next

                Signall = CalculateHigherPureTone(Level, Frequency)
                'âöþàÜ âï ÛÞÛ<ÛøíÜ
                For I = ISIsamples + 1 To SIGNAL.Length - 1
                    SIGNAL(I) = Signall(I - ISIsamples - 1)
                    Reference(I) = 0
                Next
            End If

            ' The tone goes on the channel named by Ear, in either case, and Reference's zeros go
            ' on the other. If Ear or SoundCardResolution has any other value, no file is written,
            ' but the array is still returned.
            If MainStartup.SoundCardResolution = 16 Then
                If MainStartup.Ear = "L" Or MainStartup.Ear = "l" Then NG.SaveSignalToWaveFile(SIGNAL, Reference, "#.wav", MainStartup.SamplingRate, "B")
                If MainStartup.Ear = "R" Or MainStartup.Ear = "r" Then NG.SaveSignalToWaveFile(Reference, SIGNAL, "#.wav", MainStartup.SamplingRate, "B")
            End If
            If MainStartup.SoundCardResolution = 24 Then
                If MainStartup.Ear = "L" Or MainStartup.Ear = "l" Then NG.SaveSignalTo24BIT_WaveFile(SIGNAL, Reference, "#.wav", MainStartup.SamplingRate)
                If MainStartup.Ear = "R" Or MainStartup.Ear = "r" Then NG.SaveSignalTo24BIT_WaveFile(Reference, SIGNAL, "#.wav", MainStartup.SamplingRate)
            End If

        End If

        ' *************** 3AFC
        If MainStartup.Method = "3 AFC" Then
            ' Three intervals and two gaps: with the example settings the bound is Int(2.5 *
            ' 48000) = 120000, and the intervals start writing at 1, 48001 and 96001.
            ReDim SIGNAL(Int((3 * MainStartup.SignalDuration + 2 * MainStartup.isi) * MainStartup.SamplingRate))
            Dim Reference(Int((3 * MainStartup.SignalDuration + 2 * MainStartup.isi) * MainStartup.SamplingRate)) As Double
            Dim ISIsamples As Integer = Int((MainStartup.SignalDuration + MainStartup.isi) * MainStartup.SamplingRate)
            Dim Signall(Int(MainStartup.SignalDuration * MainStartup.SamplingRate)) As Double

            ' Interval XXX gets the higher tone and the other two get the lower one, so one
            ' interval differs from the rest.
            If XXX = 1 Then
                Signall = CalculateHigherPureTone(Level, Frequency)
                'ÜðàÜ âï ÛÞÛ<ÛøíÜ
                For I = 1 To Signall.Length - 1
                    SIGNAL(I) = Signall(I)
                    Reference(I) = 0
                Next

                Signall = CalculateLowerPureTone(Level, Frequency)
                'ÜðàÜ âï ÛÞÛ<ÛøíÜ
                For I = 1 To Signall.Length - 1
                    ' Later intervals are placed by source index, offset by whole multiples of
                    ' ISIsamples.
                    SIGNAL(ISIsamples + I) = Signall(I)
                    Reference(I) = 0
                Next

                Signall = CalculateLowerPureTone(Level, Frequency)
                'ÜðàÜ âï ÛÞÛ<ÛøíÜ
                For I = 1 To Signall.Length - 2
                    SIGNAL(2 * ISIsamples + I) = Signall(I)
                    Reference(I) = 0
                Next

            End If

            ' ****************************************************
            If XXX = 2 Then
                Signall = CalculateLowerPureTone(Level, Frequency)
                'ÜðàÜ âï ÛÞÛ<ÛøíÜ
                For I = 1 To Signall.Length - 1
                    SIGNAL(I) = Signall(I)
                    Reference(I) = 0
                Next

                Signall = CalculateHigherPureTone(Level, Frequency)
                'ÜðàÜ âï ÛÞÛ<ÛøíÜ
                For I = 1 To Signall.Length - 1
                    SIGNAL(ISIsamples + I) = Signall(I)
                    Reference(I) = 0
                Next

                Signall = CalculateLowerPureTone(Level, Frequency)
                'ÜðàÜ âï ÛÞÛ<ÛøíÜ
                For I = 1 To Signall.Length - 2
                    SIGNAL(2 * ISIsamples + I) = Signall(I)
                    Reference(I) = 0
                Next


            End If
            'Ü?Ê 3
            If XXX = 3 Then
                Signall = CalculateLowerPureTone(Level, Frequency)
                'ÜðàÜ âï ÛÞÛ<ÛøíÜ
                For I = 1 To Signall.Length - 1
                    SIGNAL(I) = Signall(I)
                    Reference(I) = 0
                Next

                Signall = CalculateLowerPureTone(Level, Frequency)
                'ÜðàÜ âï ÛÞÛ<ÛøíÜ
                For I = 1 To Signall.Length - 1
                    SIGNAL(ISIsamples + I) = Signall(I)
                    Reference(I) = 0
                Next

                Signall = CalculateHigherPureTone(Level, Frequency)
                'ÜðàÜ âï ÛÞÛ<ÛøíÜ
                For I = 1 To Signall.Length - 2
                    SIGNAL(2 * ISIsamples + I) = Signall(I)
                    Reference(I) = 0
                Next
            End If
            '***************************************************************************
            If MainStartup.SoundCardResolution = 16 Then
                ' ToUpper here does the same job as the two explicit case checks in the 2 AFC
                ' branch.
                If MainStartup.Ear.ToUpper = "L" Then NG.SaveSignalToWaveFile(SIGNAL, Reference, "#.wav", MainStartup.SamplingRate, "B")
                If MainStartup.Ear.ToUpper = "R" Then NG.SaveSignalToWaveFile(Reference, SIGNAL, "#.wav", MainStartup.SamplingRate, "B")
            End If
            If MainStartup.SoundCardResolution = 24 Then
                If MainStartup.Ear.ToUpper = "L" Then NG.SaveSignalTo24BIT_WaveFile(SIGNAL, Reference, "#.wav", MainStartup.SamplingRate)
                If MainStartup.Ear.ToUpper = "R" Then NG.SaveSignalTo24BIT_WaveFile(Reference, SIGNAL, "#.wav", MainStartup.SamplingRate)
            End If
        End If

        ' SIGNAL is a single channel; the ear assignment exists only in the saved file.
        Return SIGNAL
    End Function

    ''' <summary>
    ''' Builds one interval's tone at Frequency plus half of CurrentFrequencyDifference. With 1000
    ''' Hz and a difference of 20 Hz it uses 1010 Hz, while CalculateLowerPureTone uses 990 Hz,
    ''' giving a 20 Hz step between intervals. The array has DUR + 1 elements, and element 0 stays
    ''' 0.
    ''' </summary>
    Function CalculateHigherPureTone(ByVal Level, ByVal Frequency) As Double()
        Dim OlFunctions As New DalroLix
        Dim TEMP(), Reference() As Double
        Dim RIFA As Double

        ' With 0.5 s at 48000 Hz this is 24000, giving a 24001-element array.
        Dim DUR As Integer = (MainStartup.SignalDuration * MainStartup.SamplingRate) 'signalni
        ReDim TEMP(DUR), Reference(DUR)
        ' RiseFallTime is in milliseconds; dividing by 1000 gives seconds for the ramp length
        ' below.
        RIFA = MainStartup.RiseFallTime / 1000
        For I = 1 To DUR : TEMP(I) = 0 : Next
        ' Sums NumberOFCOmponents harmonics (Z = 1, 2, ...) of the shifted frequency, each sine
        ' scaled by 0.999. Phase is taken from sample index I. Absolute amplitude here does not
        ' matter, because the RMS step below rescales the sum.
        For Z = 1 To MainStartup.NumberOFCOmponents
            For I = 1 To DUR

                TEMP(I) = TEMP(I) + 0.999 * (Math.Sin(2 * Math.PI * Z * (Frequency + 0.5 * MainStartup.CurrentFrequencyDifference) * I / MainStartup.SamplingRate))
            Next
        Next
        ' The third argument is twice the rise/fall time in samples; for example, 10 ms at 48000
        ' Hz gives Int(0.01 * 2 * 48000) = 960.
        TEMP = DalroLix.Hanning(MainStartup.SamplingRate, TEMP, Int(RIFA * 2 * MainStartup.SamplingRate))
        ' The target RMS is UZeroDigital scaled by the dB level: Level 20 multiplies it by 10, and
        ' Level 6 by about 2. The call's return value is discarded, and TEMP as passed is what
        ' gets returned.
        OlFunctions.Normalize_RMS(TEMP, MainStartup.UZeroDigital * 10 ^ (Level / 20)) 'signalni
        Return TEMP
    End Function

    ''' <summary>
    ''' Mirrors CalculateHigherPureTone except for the minus sign on half of
    ''' CurrentFrequencyDifference, so the two tones stay symmetric about the roved Frequency.
    ''' </summary>
    Function CalculateLowerPureTone(ByVal Level, ByVal Frequency) As Double()
        Dim OlFunctions As New DalroLix
        Dim TEMP(), Reference() As Double
        Dim RIFA As Double

        Dim DUR As Integer = (MainStartup.SignalDuration * MainStartup.SamplingRate) 'signalni
        ReDim TEMP(DUR), Reference(DUR)
        RIFA = MainStartup.RiseFallTime / 1000
        For I = 1 To DUR : TEMP(I) = 0 : Next
        For Z = 1 To MainStartup.NumberOFCOmponents
            For I = 1 To DUR

                TEMP(I) = TEMP(I) + 0.999 * (Math.Sin(2 * Math.PI * Z * (Frequency - 0.5 * MainStartup.CurrentFrequencyDifference) * I / MainStartup.SamplingRate))
            Next
        Next
        TEMP = DalroLix.Hanning(MainStartup.SamplingRate, TEMP, Int(RIFA * 2 * MainStartup.SamplingRate))
        OlFunctions.Normalize_RMS(TEMP, MainStartup.UZeroDigital * 10 ^ (Level / 20)) 'signalni
        Return TEMP
    End Function


    ''' <summary>
    ''' Uses the same interval layout and file output as the tone version, but each interval is a
    ''' noise band from HigherBandOfNoise or LowerBandOfNoise. Level and centre frequency are roved
    ''' once per trial here, and each band call adds its own level rove on top, so intervals within
    ''' one trial can differ in level.
    ''' </summary>
    Function MakeNoiseBandFrequencyDiscriminationStimuli(ByVal XXX) As Double()
        Dim NG As New NoiseGeneration
        Dim SIGNAL(1) As Double
        Dim Level, Frequency, Bandwidth As Double

        Level = MainStartup.SignalLevel + MainStartup.SignalLevelRoving * (Rnd() - 0.5)
        Frequency = MainStartup.NBCentreFrequency + (MainStartup.FrequencyRoving) * (Rnd() - 0.5)
        Bandwidth = MainStartup.NBBandwidth
        ' For ExperimentType "BN" in any case, both statements after Then apply and override the
        ' frequency rove. The band is centred at a quarter of the sampling rate and is 100 Hz
        ' narrower than half of it. At 48000 Hz that means centre 12000 Hz, width 23900 Hz and
        ' edges at 50 and 23950 Hz, before the shift by CurrentFrequencyDifference.
        If MainStartup.ExperimentType.ToUpper = "BN" Then Frequency = (1 / 4) * MainStartup.SamplingRate : Bandwidth = (1 / 2) * MainStartup.SamplingRate - 100


        If MainStartup.Method = "2 AFC" Then
            ReDim SIGNAL(Int((2 * MainStartup.SignalDuration + MainStartup.isi) * MainStartup.SamplingRate))
            Dim Reference(Int((2 * MainStartup.SignalDuration + MainStartup.isi) * MainStartup.SamplingRate)) As Double
            Dim ISIsamples As Integer = Int((MainStartup.SignalDuration + MainStartup.isi) * MainStartup.SamplingRate)
            Dim Signall(Int(MainStartup.SignalDuration * MainStartup.SamplingRate)) As Double

            If XXX = 1 Then
                Signall = HigherBandOfNoise(Frequency, Bandwidth, Level)
                'ÜðàÜ âï ÛÞÛ<ÛøíÜ
                For I = 1 To Signall.Length - 1
                    SIGNAL(I) = Signall(I)
                    Reference(I) = 0
                Next

                Signall = LowerBandOfNoise(Frequency, Bandwidth, Level)
                'âöþàÜ âï ÛÞÛ<ÛøíÜ
                For I = ISIsamples + 1 To SIGNAL.Length - 1
                    SIGNAL(I) = Signall(I - ISIsamples - 1)
                    Reference(I) = 0
                Next
            Else
                ' Lower band first, higher band second.
                Signall = LowerBandOfNoise(Frequency, Bandwidth, Level)
                'ÜðàÜ âï ÛÞÛ<ÛøíÜ
                For I = 1 To Signall.Length - 1
                    SIGNAL(I) = Signall(I)

                Next

                Signall = HigherBandOfNoise(Frequency, Bandwidth, Level)
                'âöþàÜ âï ÛÞÛ<ÛøíÜ
                For I = ISIsamples + 1 To SIGNAL.Length - 1
                    SIGNAL(I) = Signall(I - ISIsamples - 1)
                    Reference(I) = 0
                Next
            End If

            If MainStartup.SoundCardResolution = 16 Then
                If MainStartup.Ear = "L" Or MainStartup.Ear = "l" Then NG.SaveSignalToWaveFile(SIGNAL, Reference, "#.wav", MainStartup.SamplingRate, "B")
                If MainStartup.Ear = "R" Or MainStartup.Ear = "r" Then NG.SaveSignalToWaveFile(Reference, SIGNAL, "#.wav", MainStartup.SamplingRate, "B")
            End If
            If MainStartup.SoundCardResolution = 24 Then
                If MainStartup.Ear = "L" Or MainStartup.Ear = "l" Then NG.SaveSignalTo24BIT_WaveFile(SIGNAL, Reference, "#.wav", MainStartup.SamplingRate)
                If MainStartup.Ear = "R" Or MainStartup.Ear = "r" Then NG.SaveSignalTo24BIT_WaveFile(Reference, SIGNAL, "#.wav", MainStartup.SamplingRate)
            End If

        End If

        ' *************** 3AFC

        If MainStartup.Method = "3 AFC" Then
            ReDim SIGNAL(Int((3 * MainStartup.SignalDuration + 2 * MainStartup.isi) * MainStartup.SamplingRate))
            Dim Reference(Int((3 * MainStartup.SignalDuration + 2 * MainStartup.isi) * MainStartup.SamplingRate)) As Double
            Dim ISIsamples As Integer = Int((MainStartup.SignalDuration + MainStartup.isi) * MainStartup.SamplingRate)
            Dim Signall(Int(MainStartup.SignalDuration * MainStartup.SamplingRate)) As Double

            If XXX = 1 Then
                ' Interval XXX gets the higher band and the other two get the lower band;
                ' intervals are offset by multiples of ISIsamples as in the tone version.
                Signall = HigherBandOfNoise(Frequency, Bandwidth, Level)
                'ÜðàÜ âï ÛÞÛ<ÛøíÜ
                For I = 1 To Signall.Length - 1
                    SIGNAL(I) = Signall(I)
                    Reference(I) = 0
                Next

                Signall = LowerBandOfNoise(Frequency, Bandwidth, Level)
                'ÜðàÜ âï ÛÞÛ<ÛøíÜ
                For I = 1 To Signall.Length - 1
                    SIGNAL(ISIsamples + I) = Signall(I)
                    Reference(I) = 0
                Next

                Signall = LowerBandOfNoise(Frequency, Bandwidth, Level)
                'ÜðàÜ âï ÛÞÛ<ÛøíÜ
                For I = 1 To Signall.Length - 1
                    SIGNAL(2 * ISIsamples + I) = Signall(I)
                    Reference(I) = 0
                Next

            End If

            ' ****************************************************
            If XXX = 2 Then
                Signall = LowerBandOfNoise(Frequency, Bandwidth, Level)
                'ÜðàÜ âï ÛÞÛ<ÛøíÜ
                For I = 1 To Signall.Length - 1
                    SIGNAL(I) = Signall(I)
                    Reference(I) = 0
                Next

                Signall = HigherBandOfNoise(Frequency, Bandwidth, Level)
                'ÜðàÜ âï ÛÞÛ<ÛøíÜ
                For I = 1 To Signall.Length - 1
                    SIGNAL(ISIsamples + I) = Signall(I)
                    Reference(I) = 0
                Next

                Signall = LowerBandOfNoise(Frequency, Bandwidth, Level)
                'ÜðàÜ âï ÛÞÛ<ÛøíÜ
                For I = 1 To Signall.Length - 1
                    SIGNAL(2 * ISIsamples + I) = Signall(I)
                    Reference(I) = 0
                Next

            End If
            'Ü?Ê 3
            If XXX = 3 Then
                Signall = LowerBandOfNoise(Frequency, Bandwidth, Level)
                'ÜðàÜ âï ÛÞÛ<ÛøíÜ
                For I = 1 To Signall.Length - 1
                    SIGNAL(I) = Signall(I)
                    Reference(I) = 0
                Next

                Signall = LowerBandOfNoise(Frequency, Bandwidth, Level)
                'ÜðàÜ âï ÛÞÛ<ÛøíÜ
                For I = 1 To Signall.Length - 1
                    SIGNAL(ISIsamples + I) = Signall(I)
                    Reference(I) = 0
                Next

                Signall = HigherBandOfNoise(Frequency, Bandwidth, Level)
                'ÜðàÜ âï ÛÞÛ<ÛøíÜ
                For I = 1 To Signall.Length - 1
                    SIGNAL(2 * ISIsamples + I) = Signall(I)
                    Reference(I) = 0
                Next

            End If
            '***************************************************************************
            If MainStartup.SoundCardResolution = 16 Then
                ' The noise goes on the Ear channel and zeros on the other, as for tones.
                If MainStartup.Ear.ToUpper = "L" Then NG.SaveSignalToWaveFile(SIGNAL, Reference, "#.wav", MainStartup.SamplingRate, "B")
                If MainStartup.Ear.ToUpper = "R" Then NG.SaveSignalToWaveFile(Reference, SIGNAL, "#.wav", MainStartup.SamplingRate, "B")
            End If
            If MainStartup.SoundCardResolution = 24 Then
                If MainStartup.Ear.ToUpper = "L" Then NG.SaveSignalTo24BIT_WaveFile(SIGNAL, Reference, "#.wav", MainStartup.SamplingRate)
                If MainStartup.Ear.ToUpper = "R" Then NG.SaveSignalTo24BIT_WaveFile(Reference, SIGNAL, "#.wav", MainStartup.SamplingRate)
            End If
        End If

        ' This array is already level-scaled per band; nothing further is applied here.
        Return SIGNAL
    End Function

    ''' <summary>
    ''' Band edges are TEMPCF ± BAND/2, around a centre raised by half of
    ''' CurrentFrequencyDifference. CF 1000, BAND 200 and a difference of 50 give a centre of 1025
    ''' Hz and edges at 925 and 1125 Hz, while LowerBandOfNoise gives 875 to 1075 Hz. The whole band
    ''' shifts, so both have the same width.
    ''' </summary>
    Function HigherBandOfNoise(ByVal CF As Double, ByVal BAND As Double, ByVal LEV As Double) As Double()
        Dim NG As New NoiseGeneration
        Dim TempSignal() As Double
        Dim RIFA As Double
        Dim DUR As Integer
        Dim TEMPCF
        Dim LevelRoving As Double
        RIFA = MainStartup.RiseFallTime / 1000

        DUR = (MainStartup.SignalDuration * MainStartup.SamplingRate)
        ReDim TempSignal(DUR)
        TEMPCF = CF + 0.5 * MainStartup.CurrentFrequencyDifference
        ' The array returned by GenerateBandNoise, requested with DUR as its length, replaces the
        ' one sized just above.
        TempSignal = NG.GenerateBandNoise(MainStartup.SamplingRate, TEMPCF - 0.5 * BAND, TEMPCF + 0.5 * BAND, DUR)
        TempSignal = DalroLix.Hanning(MainStartup.SamplingRate, TempSignal, Int(RIFA * 2 * MainStartup.SamplingRate))

        ' Rnd() * 2 - 1 lies in [-1, 1), so this per-band rove spans ±SignalLevelRoving, twice the
        ' per-trial range already in LEV. With roving of 10 dB, a band can end up as much as 15 dB
        ' away from SignalLevel.
        LevelRoving = (Rnd() * 2 - 1) * (MainStartup.SignalLevelRoving)
        DalroLix.Normalize_RMS(TempSignal, MainStartup.UZeroDigital * 10 ^ ((LEV + LevelRoving) / 20))
        Return TempSignal
    End Function

    ''' <summary>
    ''' Mirrors HigherBandOfNoise with the centre lowered by half of CurrentFrequencyDifference. Its
    ''' level rove is subtracted rather than added; because the rove is drawn symmetrically about
    ''' zero, the range of possible levels is the same.
    ''' </summary>
    Function LowerBandOfNoise(ByVal CF As Double, ByVal BAND As Double, ByVal LEV As Double) As Double()
        Dim NG As New NoiseGeneration
        Dim TempSignal() As Double
        Dim RIFA As Double
        Dim DUR As Integer
        Dim TEMPCF
        Dim LevelRoving As Double
        RIFA = MainStartup.RiseFallTime / 1000

        DUR = (MainStartup.SignalDuration * MainStartup.SamplingRate)
        ReDim TempSignal(DUR)
        TEMPCF = CF - 0.5 * MainStartup.CurrentFrequencyDifference
        TempSignal = NG.GenerateBandNoise(MainStartup.SamplingRate, TEMPCF - 0.5 * BAND, TEMPCF + 0.5 * BAND, DUR)
        TempSignal = DalroLix.Hanning(MainStartup.SamplingRate, TempSignal, Int(RIFA * 2 * MainStartup.SamplingRate))

        LevelRoving = (Rnd() * 2 - 1) * (MainStartup.SignalLevelRoving)
        DalroLix.Normalize_RMS(TempSignal, MainStartup.UZeroDigital * 10 ^ ((LEV - LevelRoving) / 20))

        Return TempSignal
    End Function


    Function MakeBroadBandNoiseIntensityDiscriminationStimuli(ByVal XXX) As Double

    End Function
End Class
