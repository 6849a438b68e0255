''' <summary>
''' Builds a two-interval stimulus, one amplitude-modulated and one frequency-modulated, and writes
''' it to a stereo wave file. The entry method first has CalculateTrapezoidalModulatorForModDis fill
''' MainStartup.AMTrapezoidalModulator and CalculateTrapezoidalFMSignal fill
''' MainStartup.FMTrapezoidalModulation. It then cuts a window of one signal duration from each,
''' ramps and level-roves it, and places one interval at the start of the output and the other after
''' the gap. All settings are read from shared MainStartup fields, and both modulator tables are
''' stored there, so a table is valid only after its builder has run with the current settings. The
''' AM envelope and the FM frequency path share one trapezoid shape: half a transition up, a hold, a
''' full transition down, a hold, then half a transition back.
''' </summary>
Public Class ModulationTypeDiscriminationSignalGeneration

    ''' <summary>
    ''' Returns the mono stimulus and also saves it, paired with an all-zero channel, to a wave
    ''' file. XXX chooses the order: 1 puts FM first and AM second, and any other value gives the
    ''' reverse. XXX is reused later for the level-roving draw, but each order test runs before that
    ''' overwrite, so the draw never changes the order.
    ''' </summary>
    Public Function ModulationTypeDiscriminationSignalPreparation(ByVal XXX) As Double()

        Dim i, StartingPhaseBin As Integer
        Dim ModTypeDisSignal(1) As Double
        Dim SampleNumberInISI As Integer
        Dim ModDisTransitionDuration_s As Double
        Dim n As New NoiseGeneration

        ' The output holds two signal durations plus the gap. With SignalDuration 0.5 s, isi 0.3 s
        ' and 48000 Hz, the upper bound is 62400 and SampleNumberInISI is 38400. The first
        ' interval fills indices 1 to 24000, leaving index 0 at zero, and the second fills 38401
        ' to 62400 from its source indices 0 to 23999.
        ReDim ModTypeDisSignal(Int((2 * MainStartup.SignalDuration + MainStartup.isi) * MainStartup.SamplingRate))
        ' Stays all zeros and is written as the other stereo channel, so only the chosen ear gets
        ' the stimulus.
        Dim ModTypeDisSignalModPhase(Int((2 * MainStartup.SignalDuration + MainStartup.isi) * MainStartup.SamplingRate)) As Double
        SampleNumberInISI = Int((MainStartup.SignalDuration + MainStartup.isi) * MainStartup.SamplingRate)

        Dim AMModulator(Int(MainStartup.SignalDuration * MainStartup.SamplingRate)) As Double
        Dim FMHanningedSignal(Int(MainStartup.SignalDuration * MainStartup.SamplingRate)) As Double

        ' RiseFallTime is in milliseconds; each Hanning call below receives Int(2 × this ×
        ' SamplingRate) samples, for example 1920 for 20 ms at 48000 Hz.
        ModDisTransitionDuration_s = MainStartup.RiseFallTime / 1000
        ' Receives a window from the AM trapezoid at indices 0 to N, where N is SignalDuration ×
        ' SamplingRate, which is the range CalculateAMSineSignalModDis reads.
        Dim OneSignalAmpModulator(MainStartup.SignalDuration * MainStartup.SamplingRate) As Double

        ' Must run before any read of MainStartup.AMTrapezoidalModulator below, because that table
        ' is rebuilt here from the current duration, rate and transition settings.
        CalculateTrapezoidalModulatorForModDis()

        ' Sets the offset into the trapezoid tables. Mode 0 starts each interval at the start of a
        ' period, mode 1 draws one offset below one modulation period that both intervals share,
        ' and mode 2 draws a fresh offset before each interval. At 48000 Hz and 10 Hz the offset
        ' lies in 0 to 4800.
        If MainStartup.ModulatorStartingPhases = 0 Then StartingPhaseBin = 0
        If MainStartup.ModulatorStartingPhases = 1 Then StartingPhaseBin = CInt(MainStartup.SamplingRate * (1 / MainStartup.ModulationRate) * Rnd())

        ' With InitialPairs above zero, both depths come from element 4 of the d-prime tables;
        ' otherwise CurrentDeviation and CurrentAMDepth are used. The four branches differ only in
        ' depths and interval order.
        If MainStartup.InitialPairs > 0 Then
            If XXX = 1 Then

                If MainStartup.ModulatorStartingPhases = 2 Then StartingPhaseBin = CInt(MainStartup.SamplingRate * (1 / MainStartup.ModulationRate) * Rnd())
                ' Rebuilds MainStartup.FMTrapezoidalModulation for this deviation; the returned
                ' value carries nothing and is dropped.
                CalculateTrapezoidalFMSignal(MainStartup.FMDepthsForDprime(4))

                ' Index 0 keeps zero. The largest index read is N plus one period, which stays
                ' inside the table because the table holds two periods more than the signal needs.
                For i = 1 To FMHanningedSignal.Length - 1
                    FMHanningedSignal(i) = MainStartup.FMTrapezoidalModulation(i + StartingPhaseBin)
                Next
                FMHanningedSignal = DalroLix.Hanning(MainStartup.SamplingRate, FMHanningedSignal, Int(ModDisTransitionDuration_s * 2 * MainStartup.SamplingRate))
                ' Draws a uniform rove in dB over ±SignalLevelRoving/2. With roving 6 and
                ' SignalLevel 60, the target RMS lies between UZeroDigital × 10^(57/20) and
                ' UZeroDigital × 10^(63/20).
                XXX = (Rnd() - 0.5) * MainStartup.SignalLevelRoving
                DalroLix.Normalize_RMS(FMHanningedSignal, MainStartup.UZeroDigital * 10 ^ ((XXX + MainStartup.SignalLevel) / 20))

                ' The bound comes from AMModulator's declared size of N + 1 elements, so the FM
                ' interval fills indices 1 to N.
                For i = 1 To AMModulator.Length - 1
                    ModTypeDisSignal(i) = FMHanningedSignal(i)
                    ModTypeDisSignalModPhase(i) = 0
                Next

                If MainStartup.ModulatorStartingPhases = 2 Then StartingPhaseBin = CInt(MainStartup.SamplingRate * (1 / MainStartup.ModulationRate) * Rnd())
                ' Copies the AM trapezoid from the offset into indices 0 to N; the table's two
                ' extra periods keep StartingPhaseBin + N in range.
                For i = StartingPhaseBin To StartingPhaseBin + MainStartup.SignalDuration * MainStartup.SamplingRate
                    OneSignalAmpModulator(i - StartingPhaseBin) = MainStartup.AMTrapezoidalModulator(i)
                Next
                ' Applies depth, ramps and level rove to the AM interval internally with its own
                ' random draw, so the two intervals get independent levels.
                AMModulator = CalculateAMSineSignalModDis(MainStartup.AMDepthsForDprime(4), OneSignalAmpModulator)

                For i = SampleNumberInISI + 1 To ModTypeDisSignal.Length - 1
                    ' The source index starts at 0 here but at 1 in the first interval, so the
                    ' second interval also carries its source sample 0.
                    ModTypeDisSignal(i) = AMModulator(i - SampleNumberInISI - 1)
                    ModTypeDisSignalModPhase(i) = 0
                Next
            Else

                ' Puts AM first and FM second, using the same steps as the other branch with the
                ' intervals swapped.
                If MainStartup.ModulatorStartingPhases = 2 Then StartingPhaseBin = CInt(MainStartup.SamplingRate * (1 / MainStartup.ModulationRate) * Rnd())
                For i = StartingPhaseBin To MainStartup.SignalDuration * MainStartup.SamplingRate + StartingPhaseBin
                    OneSignalAmpModulator(i - StartingPhaseBin) = MainStartup.AMTrapezoidalModulator(i)
                Next
                AMModulator = CalculateAMSineSignalModDis(MainStartup.AMDepthsForDprime(4), OneSignalAmpModulator)
                For i = 1 To AMModulator.Length - 1
                    ModTypeDisSignal(i) = AMModulator(i)
                    ModTypeDisSignalModPhase(i) = 0
                Next

                If MainStartup.ModulatorStartingPhases = 2 Then StartingPhaseBin = CInt(MainStartup.SamplingRate * (1 / MainStartup.ModulationRate) * Rnd())
                CalculateTrapezoidalFMSignal(MainStartup.FMDepthsForDprime(4))
                For i = 1 To FMHanningedSignal.Length - 1
                    FMHanningedSignal(i) = MainStartup.FMTrapezoidalModulation(i + StartingPhaseBin)
                Next
                FMHanningedSignal = DalroLix.Hanning(MainStartup.SamplingRate, FMHanningedSignal, Int(ModDisTransitionDuration_s * 2 * MainStartup.SamplingRate))
                XXX = (Rnd() - 0.5) * MainStartup.SignalLevelRoving
                DalroLix.Normalize_RMS(FMHanningedSignal, MainStartup.UZeroDigital * 10 ^ ((XXX + MainStartup.SignalLevel) / 20))

                For i = SampleNumberInISI + 1 To ModTypeDisSignal.Length - 1
                    ModTypeDisSignal(i) = FMHanningedSignal(i - SampleNumberInISI - 1)
                    ModTypeDisSignalModPhase(i) = 0
                Next
            End If
        Else
            ' Gives the same two orders as above, but with CurrentDeviation and CurrentAMDepth as
            ' the depths.
            If XXX = 1 Then

                If MainStartup.ModulatorStartingPhases = 2 Then StartingPhaseBin = CInt(MainStartup.SamplingRate * (1 / MainStartup.ModulationRate) * Rnd())
                CalculateTrapezoidalFMSignal(MainStartup.CurrentDeviation)

                For i = 1 To FMHanningedSignal.Length - 1
                    FMHanningedSignal(i) = MainStartup.FMTrapezoidalModulation(i + StartingPhaseBin)
                Next
                FMHanningedSignal = DalroLix.Hanning(MainStartup.SamplingRate, FMHanningedSignal, Int(ModDisTransitionDuration_s * 2 * MainStartup.SamplingRate))
                XXX = (Rnd() - 0.5) * MainStartup.SignalLevelRoving
                DalroLix.Normalize_RMS(FMHanningedSignal, MainStartup.UZeroDigital * 10 ^ ((XXX + MainStartup.SignalLevel) / 20))

                For i = 1 To AMModulator.Length - 1
                    ModTypeDisSignal(i) = FMHanningedSignal(i)
                    ModTypeDisSignalModPhase(i) = 0
                Next

                If MainStartup.ModulatorStartingPhases = 2 Then StartingPhaseBin = CInt(MainStartup.SamplingRate * (1 / MainStartup.ModulationRate) * Rnd())
                For i = StartingPhaseBin To MainStartup.SignalDuration * MainStartup.SamplingRate + StartingPhaseBin
                    OneSignalAmpModulator(i - StartingPhaseBin) = MainStartup.AMTrapezoidalModulator(i)
                Next
                AMModulator = CalculateAMSineSignalModDis(MainStartup.CurrentAMDepth, OneSignalAmpModulator)

                For i = SampleNumberInISI + 1 To ModTypeDisSignal.Length - 1
                    ModTypeDisSignal(i) = AMModulator(i - SampleNumberInISI - 1)
                    ModTypeDisSignalModPhase(i) = 0
                Next
            Else

                If MainStartup.ModulatorStartingPhases = 2 Then StartingPhaseBin = CInt(MainStartup.SamplingRate * (1 / MainStartup.ModulationRate) * Rnd())
                For i = StartingPhaseBin To MainStartup.SignalDuration * MainStartup.SamplingRate + StartingPhaseBin
                    OneSignalAmpModulator(i - StartingPhaseBin) = MainStartup.AMTrapezoidalModulator(i)
                Next
                AMModulator = CalculateAMSineSignalModDis(MainStartup.CurrentAMDepth, OneSignalAmpModulator)
                For i = 1 To AMModulator.Length - 1
                    ModTypeDisSignal(i) = AMModulator(i)
                    ModTypeDisSignalModPhase(i) = 0
                Next

                If MainStartup.ModulatorStartingPhases = 2 Then StartingPhaseBin = CInt(MainStartup.SamplingRate * (1 / MainStartup.ModulationRate) * Rnd())
                CalculateTrapezoidalFMSignal(MainStartup.CurrentDeviation)
                For i = 1 To FMHanningedSignal.Length - 1
                    FMHanningedSignal(i) = MainStartup.FMTrapezoidalModulation(i + StartingPhaseBin)
                Next
                FMHanningedSignal = DalroLix.Hanning(MainStartup.SamplingRate, FMHanningedSignal, Int(ModDisTransitionDuration_s * 2 * MainStartup.SamplingRate))
                XXX = (Rnd() - 0.5) * MainStartup.SignalLevelRoving
                DalroLix.Normalize_RMS(FMHanningedSignal, MainStartup.UZeroDigital * 10 ^ ((XXX + MainStartup.SignalLevel) / 20))

                For i = SampleNumberInISI + 1 To ModTypeDisSignal.Length - 1
                    ModTypeDisSignal(i) = FMHanningedSignal(i - SampleNumberInISI - 1)
                    ModTypeDisSignalModPhase(i) = 0
                Next
            End If
        End If

        ' The stimulus goes to the first channel for the left ear and to the second for the right,
        ' with zeros in the other. An Ear value other than L or R, or a resolution other than 16
        ' or 24, writes no file, yet the array is still returned.
        If MainStartup.SoundCardResolution = 16 Then
            If MainStartup.Ear = "L" Or MainStartup.Ear = "l" Then n.SaveSignalToWaveFile(ModTypeDisSignal, ModTypeDisSignalModPhase, "#.wav", MainStartup.SamplingRate, "B")
            If MainStartup.Ear = "R" Or MainStartup.Ear = "r" Then n.SaveSignalToWaveFile(ModTypeDisSignalModPhase, ModTypeDisSignal, "#.wav", MainStartup.SamplingRate, "B")
        End If

        If MainStartup.SoundCardResolution = 24 Then
            If MainStartup.Ear = "L" Or MainStartup.Ear = "l" Then n.SaveSignalTo24BIT_WaveFile(ModTypeDisSignal, ModTypeDisSignalModPhase, "#.wav", MainStartup.SamplingRate)
            If MainStartup.Ear = "R" Or MainStartup.Ear = "r" Then n.SaveSignalTo24BIT_WaveFile(ModTypeDisSignalModPhase, ModTypeDisSignal, "#.wav", MainStartup.SamplingRate)
        End If

        Return ModTypeDisSignal
    End Function

    ''' <summary>
    ''' Makes a sinusoidal FM tone of SignalDuration, with Deviation as the peak frequency swing in
    ''' Hz, then ramps and level-roves it like the intervals above.
    ''' </summary>
    Private Function CalculateFMSineSignal(ByVal Deviation As Double, ByVal Mod_Phase As Double) As Double()

        Dim i As Integer
        Dim s As New DalroLix
        Dim SignalLengthInM2 As Integer = CInt(MainStartup.SignalDuration * MainStartup.SamplingRate)
        Dim SignalInM2(SignalLengthInM2) As Double
        Dim Signal_Modulation_Phase(SignalLengthInM2) As Double
        Dim ModDisTransitionDuration_s As Double
        Dim XXX As Double

        ModDisTransitionDuration_s = MainStartup.RiseFallTime / 1000

        For i = 1 To SignalLengthInM2
            ' The phase is 2π·fc·t + (Deviation/fm)(cos φ − cos(2π·fm·t + φ)). Its derivative
            ' gives an instantaneous frequency of fc + Deviation·sin(2π·fm·t + φ), and the cos φ
            ' term makes the modulation part zero at t = 0.
            SignalInM2(i) = Math.Sin(2 * Math.PI * MainStartup.SignalFrequency * i / MainStartup.SamplingRate + Deviation / MainStartup.ModulationRate * (Math.Cos(Mod_Phase) - Math.Cos(2 * Math.PI * MainStartup.ModulationRate * i / MainStartup.SamplingRate + Mod_Phase)))
        Next i

        SignalInM2 = DalroLix.Hanning(MainStartup.SamplingRate, SignalInM2, Int(ModDisTransitionDuration_s * 2 * MainStartup.SamplingRate))
        XXX = (Rnd() - 0.5) * MainStartup.SignalLevelRoving
        s.Normalize_RMS(SignalInM2, MainStartup.UZeroDigital * 10 ^ ((XXX + MainStartup.SignalLevel) / 20))

        Return SignalInM2

    End Function

    ''' <summary>
    ''' Makes a sinusoidal AM tone with its depth in dB, then ramps and level-roves it; index 0
    ''' stays zero because the loop starts at 1.
    ''' </summary>
    Public Function CalculateAMSignal(ByVal AM_Depth As Double, ByVal Mod_Phase As Double) As Double()

        Dim i As Integer
        Dim Power_Of_Modulator As Double
        Dim s As New DalroLix
        Dim SignalLengthInM2 As Integer = CInt(MainStartup.SignalDuration * MainStartup.SamplingRate)
        Dim SignalInM2(SignalLengthInM2) As Double
        Dim Signal_Modulation_Phase(SignalLengthInM2) As Double
        Dim ModDisTransitionDuration_s As Double
        Dim XXX As Double

        ModDisTransitionDuration_s = MainStartup.RiseFallTime / 1000
        ' Converts dB to a linear modulation index: −6 dB gives about 0.5, and 0 dB gives 1.
        Power_Of_Modulator = 10 ^ (AM_Depth / 20)

        For i = 1 To SignalLengthInM2
            ' The envelope is 1 + m·sin(2π·fm·t − φ) times the carrier, so Mod_Phase delays the
            ' modulator by φ radians.
            SignalInM2(i) = (1 + Power_Of_Modulator * Math.Sin(2 * Math.PI * MainStartup.ModulationRate * i / MainStartup.SamplingRate - Mod_Phase)) * Math.Sin(2 * Math.PI * MainStartup.SignalFrequency * i / MainStartup.SamplingRate)
        Next i

        SignalInM2 = DalroLix.Hanning(MainStartup.SamplingRate, SignalInM2, Int(ModDisTransitionDuration_s * 2 * MainStartup.SamplingRate))
        XXX = (Rnd() - 0.5) * MainStartup.SignalLevelRoving
        s.Normalize_RMS(SignalInM2, MainStartup.UZeroDigital * 10 ^ ((XXX + MainStartup.SignalLevel) / 20))

        Return SignalInM2

    End Function

    ''' <summary>
    ''' Builds the phase of a carrier whose instantaneous frequency follows a trapezoid between fc +
    ''' deviation and fc − deviation. The phase goes into MainStartup.FM_TrapesoidalModulator and
    ''' its sine into MainStartup.FMTrapezoidalModulation.
    ''' </summary>
    Public Function CalculateTrapezoidalFMSignal(ByVal FM_CurrentDeviation As Double) As Double
        Dim i, k, w, e As Integer
        Dim Phase_At_Beginning_Of_Period As Double
        Dim n As New NoiseGeneration
        ' Adds two periods beyond the signal so the entry method can shift its window by up to one
        ' period.
        Dim nPeriods As Integer = Math.Round(MainStartup.SignalDuration * MainStartup.ModulationRate) + 2
        Dim ModTrapesoidalPhase As Double = 0
        ' Despite its name this is the total table size: with 1 s, 10 Hz and 48000 Hz it is
        ' Round(12 / 10 × 48000) + 200 = 57800.
        Dim BinsInSinglePeriod As Integer = Math.Round(Math.Round(nPeriods * (1 / MainStartup.ModulationRate) * MainStartup.SamplingRate) + 200)
        ReDim MainStartup.FM_TrapesoidalModulator(BinsInSinglePeriod)
        Console.WriteLine(BinsInSinglePeriod)

        For w = 1 To nPeriods

            Dim RiseTime As Double()
            Dim UpperSteadyState As Double()
            Dim FallTime As Double()
            Dim LowerSteadyState As Double()
            Dim SinglePeriodLength

            ' Segment sizes mirror the AM trapezoid: half a transition, a hold, a full transition
            ' and a hold, while the closing half transition reuses RiseTime's size.
            ReDim RiseTime((0.5 * (MainStartup.ModDisTransitionDuration / 1000) * MainStartup.SamplingRate))
            ReDim UpperSteadyState((MainStartup.ModDisSteadyStateDuration * MainStartup.SamplingRate) / 1000)
            ReDim FallTime(((MainStartup.ModDisTransitionDuration / 1000) * MainStartup.SamplingRate))
            ReDim LowerSteadyState((MainStartup.ModDisSteadyStateDuration * MainStartup.SamplingRate) / 1000)
            ' The rise writes Length − 1 samples and the upper hold writes its full length. The
            ' fall, lower hold and closing rise each start on the previous segment's last index,
            ' and the closing rise is one shorter too, so a period is the sizes summed minus 5.
            ' Period w therefore ends at w × SinglePeriodLength; 20 ms transitions and 30 ms holds
            ' at 48000 Hz give 4800 samples.
            SinglePeriodLength = RiseTime.Length + UpperSteadyState.Length + FallTime.Length + LowerSteadyState.Length + RiseTime.Length - 5
            ' The pieces are rounded to whole samples, so nPeriods periods can pass the size taken
            ' from ModulationRate (by 172 samples at 86 Hz for 5 s); the arrays then take the longer.
            If nPeriods * SinglePeriodLength > BinsInSinglePeriod Then BinsInSinglePeriod = nPeriods * SinglePeriodLength : ReDim Preserve MainStartup.FM_TrapesoidalModulator(BinsInSinglePeriod)

            For i = 1 To RiseTime.Length - 1
                ' The phase adds (dev/fr)(1 − cos(2π·fr·t)), with fr = 1/(2 × transition in s).
                ' The frequency is then fc + dev·sin(2π·fr·t), which climbs from fc to fc + dev
                ' over the half transition.
                RiseTime(i) = ModTrapesoidalPhase + (2 * Math.PI * MainStartup.SignalFrequency * i / MainStartup.SamplingRate + FM_CurrentDeviation / ((1.0 / (2.0 * MainStartup.ModDisTransitionDuration / 1000.0))) * (1 - Math.Cos(2 * Math.PI * (1.0 / (2.0 * MainStartup.ModDisTransitionDuration / 1000.0)) * i / MainStartup.SamplingRate)))
                MainStartup.FM_TrapesoidalModulator(i + ((w - 1) * SinglePeriodLength)) = RiseTime(i)
            Next

            ' Each segment continues from the last stored phase, so the carrier has no phase jump
            ' at the boundaries.
            Phase_At_Beginning_Of_Period = MainStartup.FM_TrapesoidalModulator(RiseTime.Length - 1 + ((w - 1) * SinglePeriodLength))
            For i = RiseTime.Length To (RiseTime.Length + UpperSteadyState.Length - 1)
                MainStartup.FM_TrapesoidalModulator(i + ((w - 1) * SinglePeriodLength)) = Phase_At_Beginning_Of_Period + 2 * Math.PI * (MainStartup.SignalFrequency + FM_CurrentDeviation) * (i - RiseTime.Length + 1) / MainStartup.SamplingRate
            Next

            Phase_At_Beginning_Of_Period = MainStartup.FM_TrapesoidalModulator(RiseTime.Length + UpperSteadyState.Length - 1 + ((w - 1) * SinglePeriodLength))
            ' The cosine term equals (dev/fr)·sin(2π·fr·t), so the frequency is fc +
            ' dev·cos(2π·fr·t), falling from fc + dev to fc − dev over one transition. Its first
            ' sample is at t = 0 and rewrites the boundary with the same phase.
            For i = (RiseTime.Length + UpperSteadyState.Length - 1) To (RiseTime.Length + UpperSteadyState.Length + FallTime.Length - 2)
                MainStartup.FM_TrapesoidalModulator(i + ((w - 1) * SinglePeriodLength)) = 2 * Math.PI * MainStartup.SignalFrequency * (1 + i - RiseTime.Length - UpperSteadyState.Length) / MainStartup.SamplingRate + Phase_At_Beginning_Of_Period - FM_CurrentDeviation / ((1.0 / (2.0 * MainStartup.ModDisTransitionDuration / 1000.0))) * Math.Cos(Math.PI / 2 + 2 * Math.PI * ((1.0 / (2.0 * MainStartup.ModDisTransitionDuration / 1000.0))) * (1 + i - RiseTime.Length - UpperSteadyState.Length) / MainStartup.SamplingRate)
            Next

            k = RiseTime.Length + UpperSteadyState.Length + FallTime.Length - 2
            e = RiseTime.Length + UpperSteadyState.Length + FallTime.Length + LowerSteadyState.Length - 3
            ' The lower hold runs at fc − dev, stepping from the sample before k, so it overwrites
            ' the fall's last sample.
            Phase_At_Beginning_Of_Period = MainStartup.FM_TrapesoidalModulator(k - 1 + ((w - 1) * SinglePeriodLength))
            For i = k To e
                MainStartup.FM_TrapesoidalModulator(i + ((w - 1) * SinglePeriodLength)) = Phase_At_Beginning_Of_Period + 2 * Math.PI * (MainStartup.SignalFrequency - FM_CurrentDeviation) * (i - k + 1) / MainStartup.SamplingRate
            Next

            k = RiseTime.Length + UpperSteadyState.Length + FallTime.Length + LowerSteadyState.Length - 3
            e = RiseTime.Length + UpperSteadyState.Length + FallTime.Length + LowerSteadyState.Length + RiseTime.Length - 5
            Phase_At_Beginning_Of_Period = MainStartup.FM_TrapesoidalModulator(k - 1 + ((w - 1) * SinglePeriodLength))
            For i = k To e
                ' Since −cos(3π/2 + x) = −sin x, the frequency is fc − dev·cos x, returning from
                ' fc − dev to fc over half a transition.
                MainStartup.FM_TrapesoidalModulator(i + ((w - 1) * SinglePeriodLength)) = Phase_At_Beginning_Of_Period + 2 * Math.PI * MainStartup.SignalFrequency * (i - k + 1) / MainStartup.SamplingRate + FM_CurrentDeviation / (1 / (2 * MainStartup.ModDisTransitionDuration / 1000)) * -Math.Cos(3 * Math.PI / 2 + 2 * Math.PI * (1 / (2 * MainStartup.ModDisTransitionDuration / 1000)) * (i - k + 1) / MainStartup.SamplingRate)
            Next

            ModTrapesoidalPhase = MainStartup.FM_TrapesoidalModulator(e * w)
        Next

        ' Stores the carrier waveform itself, the sine of the accumulated phase, with index 0 left
        ' at zero.
        ReDim MainStartup.FMTrapezoidalModulation(BinsInSinglePeriod)
        For i = 1 To MainStartup.FM_TrapesoidalModulator.Length - 1
            MainStartup.FMTrapezoidalModulation(i) = Math.Sin(MainStartup.FM_TrapesoidalModulator(i))
        Next

        ' Always returns −1; the only results are the two MainStartup arrays.
        Return -1
    End Function

    ''' <summary>
    ''' Makes an AM tone whose envelope follows a supplied modulator rather than a sine;
    ''' AM_Modulator must reach index CInt(SignalDuration × SamplingRate).
    ''' </summary>
    Public Function CalculateAMSineSignalModDis(ByVal AM_Depth As Double, ByVal AM_Modulator() As Double) As Double()

        Dim i As Integer
        Dim s As New DalroLix
        Dim SignalLengthInM2 As Integer = CInt(MainStartup.SignalDuration * MainStartup.SamplingRate)
        Dim SignalInM2(SignalLengthInM2) As Double
        Dim Signal_Modulation_Phase(SignalLengthInM2) As Double
        Dim ModDisTransitionDuration_s As Double
        Dim XXX As Double

        ModDisTransitionDuration_s = MainStartup.RiseFallTime / 1000
        ' Converts the depth in dB to a linear index. With the trapezoid's ±0.99 values and 0 dB,
        ' the envelope runs from 0.01 to 1.99.
        AM_Depth = 10 ^ (AM_Depth / 20)

        For i = 1 To SignalLengthInM2
            SignalInM2(i) = (1 + AM_Depth * AM_Modulator(i)) * Math.Sin(2 * Math.PI * MainStartup.SignalFrequency * i / MainStartup.SamplingRate)
        Next i

        SignalInM2 = DalroLix.Hanning(MainStartup.SamplingRate, SignalInM2, Int(ModDisTransitionDuration_s * 2 * MainStartup.SamplingRate))
        XXX = (Rnd() - 0.5) * MainStartup.SignalLevelRoving
        s.Normalize_RMS(SignalInM2, MainStartup.UZeroDigital * 10 ^ ((XXX + MainStartup.SignalLevel) / 20))

        Return SignalInM2

    End Function

    ''' <summary>
    ''' Builds one AM trapezoid period from sine-shaped transitions reaching ±0.99, with holds
    ''' between them. It stores the period's length in AMSinglePeriodModulatorLength and tiles the
    ''' period into MainStartup.AMTrapezoidalModulator.
    ''' </summary>
    Public Sub CalculateTrapezoidalModulatorForModDis()
        Dim i, j As Integer

        Dim RiseTime As Double()
        ReDim RiseTime((0.5 * (MainStartup.ModDisTransitionDuration / 1000) * MainStartup.SamplingRate))
        For i = 1 To RiseTime.Length - 1
            ' This is a quarter sine: x reaches π/2 at RiseTime's last index, so the value climbs
            ' from 0 to 0.99.
            RiseTime(i) = 0.99 * Math.Sin(2 * Math.PI * (1.0 / (2.0 * MainStartup.ModDisTransitionDuration / 1000.0)) * i / MainStartup.SamplingRate)
        Next

        Dim SteadyState As Double()
        ReDim SteadyState((MainStartup.ModDisSteadyStateDuration * MainStartup.SamplingRate) / 1000)
        For i = 1 To SteadyState.Length - 1
            SteadyState(i) = 0.99
        Next

        Dim FallTime As Double()
        ReDim FallTime(((MainStartup.ModDisTransitionDuration / 1000) * MainStartup.SamplingRate))
        For i = 1 To FallTime.Length - 1
            ' sin(x + π/2) = cos x over a full transition, running from 0.99 down to −0.99.
            FallTime(i) = 0.99 * Math.Sin(2 * Math.PI * (1.0 / (2.0 * MainStartup.ModDisTransitionDuration / 1000.0)) * i / MainStartup.SamplingRate + Math.PI / 2)
        Next

        Dim Trough As Double()
        ReDim Trough((0.5 * (MainStartup.ModDisTransitionDuration / 1000) * MainStartup.SamplingRate))
        For i = 1 To RiseTime.Length - 1
            ' sin(x + 3π/2) = −cos x, rising from −0.99 back to 0 over half a transition.
            Trough(i) = 0.99 * Math.Sin(2 * Math.PI * (1.0 / (2.0 * MainStartup.ModDisTransitionDuration / 1000.0)) * i / MainStartup.SamplingRate + 3 * Math.PI / 2)
        Next

        ' Each piece drops its unused element 0, hence the −5, and the period fills indices 1 to
        ' this length. With 20 ms transitions and 30 ms holds at 48000 Hz this is 481 + 1441 + 961
        ' + 1441 + 481 − 5 = 4800.
        MainStartup.AMSinglePeriodModulatorLength = RiseTime.Length + SteadyState.Length + FallTime.Length + SteadyState.Length + Trough.Length - 5
        Dim AMSinglePeriodModulator As Double()
        ReDim AMSinglePeriodModulator(MainStartup.AMSinglePeriodModulatorLength)

        For i = 1 To RiseTime.Length - 1
            AMSinglePeriodModulator(i) = RiseTime(i)
        Next

        ' The source index i − RiseTime.Length + 1 starts at 1, so each piece is appended without
        ' a gap or overlap.
        For i = RiseTime.Length To RiseTime.Length + SteadyState.Length - 2
            AMSinglePeriodModulator(i) = SteadyState(i - RiseTime.Length + 1)
        Next

        For i = RiseTime.Length + SteadyState.Length - 1 To (RiseTime.Length + SteadyState.Length + FallTime.Length - 3)
            AMSinglePeriodModulator(i) = FallTime(i - RiseTime.Length - SteadyState.Length + 2)
        Next

        For i = RiseTime.Length + SteadyState.Length + FallTime.Length - 2 To (RiseTime.Length + 2 * SteadyState.Length + FallTime.Length - 4)
            ' The lower hold reuses SteadyState, negated to −0.99.
            AMSinglePeriodModulator(i) = -1 * SteadyState(i - RiseTime.Length - SteadyState.Length - FallTime.Length + 3)
        Next

        For i = RiseTime.Length + 2 * SteadyState.Length + FallTime.Length - 3 To (RiseTime.Length + 2 * SteadyState.Length + FallTime.Length + Trough.Length - 5)
            AMSinglePeriodModulator(i) = Trough(i - RiseTime.Length - 2 * SteadyState.Length - FallTime.Length + 4)
        Next

        Dim nPeriods As Integer = Math.Round(MainStartup.SignalDuration * MainStartup.ModulationRate) + 2
        ' The array is filled from AMSinglePeriodModulatorLength, whose pieces are rounded to whole
        ' samples, so a trapezoid can be a few samples longer than 1 / ModulationRate (4364
        ' against 4363.6 at 11 Hz and 48000 Hz). The array takes the longer of the two, so a
        ' longer trapezoid stays inside it and a shorter one leaves zeros at the tail.
        ReDim MainStartup.AMTrapezoidalModulator(Math.Max(nPeriods * (1 / MainStartup.ModulationRate) * MainStartup.SamplingRate, nPeriods * MainStartup.AMSinglePeriodModulatorLength))
        ' Period j starts at index (j − 1) × AMSinglePeriodModulatorLength + 1, so periods join
        ' without gaps and index 0 stays zero.
        For j = 1 To nPeriods
            For i = 1 To AMSinglePeriodModulator.Length - 1
                MainStartup.AMTrapezoidalModulator(i + ((AMSinglePeriodModulator.Length - 1) * (j - 1))) = AMSinglePeriodModulator(i)
            Next
        Next

    End Sub

End Class
