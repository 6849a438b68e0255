''' <summary>
''' Builds frequency-modulation stimuli for a depth-discrimination trial: a two-interval
''' trapezoidal-FM trial and a single sine-FM interval, with every setting read from shared
''' MainStartup fields. CalculateTrapezoidalModulatorForFM writes a phase trajectory into
''' MainStartup.FM_TrapesoidalModulator and its sine into MainStartup.FMTrapezoidalModulation.
''' FM_DD_MakeSignal_Trapezoidal calls it once per interval and then copies a window out of that
''' shared array, so each copy has to follow its own calculation call. Each interval is tapered with
''' DalroLix.Hanning and scaled with Normalize_RMS to a roved level before it is placed into the
''' left buffer.
''' </summary>
Public Class FM_DD_SignalGeneration

    ''' <summary>
    ''' Empty handler for the form's Load event; none of the generation methods rely on it.
    ''' </summary>
    Private Sub FM_DD_SignalGeneration_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Fills the shared phase buffer with repeated periods of a trapezoidal frequency path around
    ''' SignalFrequency: a half transition up to +deviation, a steady part, a full transition down
    ''' to -deviation, a second steady part and a half transition back. Each segment starts from the
    ''' last phase of the one before, so the phase has no jumps. The factor deviation / (1 / (2T))
    ''' equals deviation * 2T, with T the transition time in seconds; the slope of its cosine term
    ''' is a frequency offset of deviation * sin(pi t / T), which reaches the full deviation at t =
    ''' T/2.
    ''' </summary>
    Public Function CalculateTrapezoidalModulatorForFM(ByVal FM_CurrentDeviation) As Double

        Dim j, i As Integer
        Dim u1 As Double
        Dim Noi As New NoiseGeneration
        Dim NrOfPeriods As Integer
        Dim ModulatorLength As Integer
        Dim k1 As Integer
        Dim iii As Integer
        Dim Phase0 As Double

        ' Two periods beyond the rounded period count leave room for a start offset of up to one
        ' period when a window is read out later; for 0.5 s at 2 Hz this gives 3 periods.
        NrOfPeriods = System.Math.Round(System.Math.Round(MainStartup.SignalDuration * MainStartup.FMModulationRate, 0) + 2)
        Phase0 = 0
        ' The buffer holds NrOfPeriods whole periods of j1 samples, the rounded segment lengths
        ' filled below (two half transitions, two steady parts and a full transition), plus a
        ' 200-sample margin.
        ModulatorLength = NrOfPeriods * (2 * System.Math.Round(0.5 * (MainStartup.FMTransitionDuration / 1000) * MainStartup.SamplingRate) + 2 * System.Math.Round(MainStartup.FMSteadyStateDuration * MainStartup.SamplingRate / 1000) + System.Math.Round((MainStartup.FMTransitionDuration / 1000) * MainStartup.SamplingRate)) + 200

        ' ReDim allocates indices 0 through ModulatorLength and drops the earlier contents, so
        ' each call replaces the modulator left by the previous interval.
        ReDim MainStartup.FM_TrapesoidalModulator(ModulatorLength)
        Console.WriteLine(ModulatorLength)

        For j = 1 To NrOfPeriods

            ' With a 20 ms transition at 44100 Hz, SignalFM1 has 442 elements and SignalFM3 has
            ' 883, one more than the rounded sample count because VB array bounds are inclusive.
            Dim SignalFM1(System.Math.Round((0.5 * ((MainStartup.FMTransitionDuration / 1000)) * MainStartup.SamplingRate))) As Double
            Dim SignalFM2(System.Math.Round((MainStartup.FMSteadyStateDuration * MainStartup.SamplingRate / 1000))) As Double

            Dim SignalFM3(System.Math.Round(((MainStartup.FMTransitionDuration / 1000) * MainStartup.SamplingRate))) As Double
            Dim SignalFM4(System.Math.Round((MainStartup.FMSteadyStateDuration * MainStartup.SamplingRate / 1000))) As Double

            Dim j1

            ' Period length in samples: the first and last segments each write one sample fewer
            ' than their array length, and segments three to five each start on the previous
            ' segment's last index, which together take 5 off the summed lengths; period j then
            ' covers indices (j - 1) * j1 + 1 through j * j1.
            j1 = SignalFM1.Length + SignalFM2.Length + SignalFM3.Length + SignalFM4.Length + SignalFM1.Length - 5

            For i = 1 To SignalFM1.Length - 1
                ' Rising half transition: at i = 0 the cosine term is 0, and at the last sample (t
                ' = T/2) the instantaneous frequency has reached SignalFrequency + deviation.
                SignalFM1(i) = Phase0 + (2 * System.Math.PI * MainStartup.SignalFrequency * i / MainStartup.SamplingRate + FM_CurrentDeviation / (1 / (2 * MainStartup.FMTransitionDuration / 1000)) * (1 - System.Math.Cos(2 * System.Math.PI * (1 / (2 * MainStartup.FMTransitionDuration / 1000)) * i / MainStartup.SamplingRate)))

                MainStartup.FM_TrapesoidalModulator(i + (j - 1) * j1) = SignalFM1(i)
            Next i

            ' Anchors the steady part on the last phase of the rise so the phase stays continuous;
            ' each later u1 read does the same for its segment.
            u1 = MainStartup.FM_TrapesoidalModulator(SignalFM1.Length - 1 + (j - 1) * j1)

            ' Upper plateau: the phase grows linearly at SignalFrequency + deviation, counting
            ' from 1 so that the first sample is already one step past u1.
            For i = SignalFM1.Length To SignalFM1.Length + SignalFM2.Length - 1
                MainStartup.FM_TrapesoidalModulator(i + (j - 1) * j1) = u1 + 2 * System.Math.PI * (MainStartup.SignalFrequency + FM_CurrentDeviation) * (i - SignalFM1.Length + 1) / MainStartup.SamplingRate
            Next i

            u1 = MainStartup.FM_TrapesoidalModulator(SignalFM1.Length + SignalFM2.Length - 1 + (j - 1) * j1)

            ' Full transition from +deviation down to -deviation; it starts on the plateau's last
            ' index, where cos(pi/2) = 0 makes the written value equal u1, so overwriting that
            ' sample leaves it unchanged.
            For i = SignalFM1.Length + SignalFM2.Length - 1 To SignalFM3.Length + SignalFM1.Length + SignalFM2.Length - 2

                MainStartup.FM_TrapesoidalModulator(i + (j - 1) * j1) = 2 * System.Math.PI * MainStartup.SignalFrequency * (1 + i - SignalFM1.Length - SignalFM2.Length) / MainStartup.SamplingRate + u1 - FM_CurrentDeviation / (1 / (2 * MainStartup.FMTransitionDuration / 1000)) * (System.Math.Cos(Math.PI / 2 + 2 * System.Math.PI * (1 / (2 * MainStartup.FMTransitionDuration / 1000)) * (1 + i - SignalFM1.Length - SignalFM2.Length) / MainStartup.SamplingRate))
            Next i

            ' k1 is the last index of the fall and iii the last index of the lower plateau, both
            ' counted from the period start.
            k1 = SignalFM1.Length + SignalFM2.Length + SignalFM3.Length - 2
            iii = SignalFM1.Length + SignalFM2.Length + SignalFM3.Length + SignalFM4.Length - 3

            ' u1 comes from the sample before k1, so the plateau's first sample at k1 replaces the
            ' fall's final sample with u1 plus one step at SignalFrequency - deviation.
            u1 = MainStartup.FM_TrapesoidalModulator(k1 - 1 + (j - 1) * j1)

            For i = k1 To iii

                MainStartup.FM_TrapesoidalModulator(i + (j - 1) * j1) = u1 + 2 * System.Math.PI * (MainStartup.SignalFrequency - FM_CurrentDeviation) * (i - k1 + 1) / MainStartup.SamplingRate

            Next i

            ' The final half transition runs from the plateau's last index up to j1, the end of
            ' the period.
            k1 = SignalFM1.Length + SignalFM2.Length + SignalFM3.Length + SignalFM4.Length - 3
            iii = SignalFM1.Length + SignalFM2.Length + SignalFM3.Length + SignalFM4.Length + SignalFM1.Length - 5


            u1 = MainStartup.FM_TrapesoidalModulator(k1 - 1 + (j - 1) * j1)

            For i = k1 To iii
                ' Because cos(3pi/2 + x) = sin x, the added term is -deviation * 2T * sin(pi t /
                ' T); its slope starts at SignalFrequency - deviation and returns to
                ' SignalFrequency at t = T/2, which is the frequency the next period starts from.
                MainStartup.FM_TrapesoidalModulator(i + (j - 1) * j1) = u1 + 2 * System.Math.PI * MainStartup.SignalFrequency * (i - k1 + 1) / MainStartup.SamplingRate + (FM_CurrentDeviation / (1 / (2 * MainStartup.FMTransitionDuration / 1000)) * (-System.Math.Cos(3 * System.Math.PI / 2 + 2 * System.Math.PI * (1 / (2 * MainStartup.FMTransitionDuration / 1000)) * (i - k1 + 1) / MainStartup.SamplingRate)))
            Next i


            Phase0 = MainStartup.FM_TrapesoidalModulator(iii * j)

        Next j

        ' The sine of the phase is the waveform that FM_DD_MakeSignal_Trapezoidal reads; index 0
        ' is never written and stays 0.
        ReDim MainStartup.FMTrapezoidalModulation(ModulatorLength)

        For i = 1 To MainStartup.FM_TrapesoidalModulator.Length - 1
            MainStartup.FMTrapezoidalModulation(i) = System.Math.Sin(MainStartup.FM_TrapesoidalModulator(i))
        Next i

    End Function


    ''' <summary>
    ''' Builds a two-interval trial separated by isi seconds of silence. When XXX is 2 the target
    ''' deviation is in the second interval, otherwise in the first, and BaseLineFMDeviation fills
    ''' the other interval. With InitialPairs above 0 the target is MaxLineFMModulationDeviation,
    ''' otherwise FMTestowaModulacja. Only the "2 AFC" method fills the buffers and writes a file;
    ''' any other method returns SignalLeft still all zeros.
    ''' </summary>
    Public Function FM_DD_MakeSignal_Trapezoidal(ByVal XXX) As Double()
        Dim Noi As New NoiseGeneration
        Dim i, ModulatorStartPhase As Integer
        Dim SignalLevel() As Double
        Dim FM_CurrentSignal() As Double
        Dim SignalLeft(1) As Double
        Dim SignalRight() As Double
        Dim PhaseRand As Double
        Dim SecondIntervalStart As Integer

        ' Both channels span two intervals plus the gap; with 0.5 s signals, an isi of 0.5 s and
        ' 44100 Hz this is Int(1.5 * 44100) = 66150, giving indices 0 to 66150.
        ReDim SignalLeft(Int((2 * MainStartup.SignalDuration + MainStartup.isi) * MainStartup.SamplingRate))
        ReDim SignalRight(Int((2 * MainStartup.SignalDuration + MainStartup.isi) * MainStartup.SamplingRate))

        ' For the same values this is 44100, so the second interval is copied in from index 44101.
        SecondIntervalStart = Int((MainStartup.SignalDuration + MainStartup.isi) * MainStartup.SamplingRate)

        ' SignalLevel is used only for its length, which bounds the copy of the first interval.
        ReDim SignalLevel(Int(MainStartup.SignalDuration * MainStartup.SamplingRate))
        ReDim FM_CurrentSignal(Int(MainStartup.SignalDuration * MainStartup.SamplingRate))
        Dim TransientDuration_CoeffMod As Double

        TransientDuration_CoeffMod = MainStartup.RiseFallTime / 1000

        ' Starting-phase mode: 0 reads the modulator from its start, 1 draws one random offset of
        ' up to one modulation period that both intervals share, and 2 draws a new offset before
        ' each interval. At 44100 Hz and a 2 Hz rate the offset lies between 0 and 22050 samples,
        ' rounded when assigned to the Integer.
        If MainStartup.ModulatorStartingPhases = 0 Then ModulatorStartPhase = 0
        If MainStartup.ModulatorStartingPhases = 1 Then ModulatorStartPhase = MainStartup.SamplingRate * (1 / MainStartup.FMModulationRate) * Rnd()

        If MainStartup.Method = "2 AFC" Then

            If MainStartup.InitialPairs > 0 Then

                If XXX = 2 Then

                    If MainStartup.ModulatorStartingPhases = 2 Then ModulatorStartPhase = MainStartup.SamplingRate * (1 / MainStartup.FMModulationRate) * Rnd()

                    ' Recomputes the shared modulator for this interval's deviation; the copy
                    ' below has to come after this call because the next call replaces the array.
                    Call CalculateTrapezoidalModulatorForFM(MainStartup.BaseLineFMDeviation)

                    For i = 1 To FM_CurrentSignal.Length - 1
                        ' The window starts ModulatorStartPhase samples into the modulator, and
                        ' the two spare periods allocated there keep the read inside the array.
                        FM_CurrentSignal(i) = MainStartup.FMTrapezoidalModulation(i + ModulatorStartPhase)
                    Next i

                    ' The third argument is twice the rise/fall time in samples, 1764 for 20 ms at 44100 Hz.
                    FM_CurrentSignal = DalroLix.Hanning(MainStartup.SamplingRate, FM_CurrentSignal, Int((TransientDuration_CoeffMod * 2 * MainStartup.SamplingRate)))
                    ' From here on XXX no longer chooses the interval order; it holds a rove drawn
                    ' uniformly within plus or minus half of SignalLevelRoving dB, for example -5
                    ' to +5 dB for a roving of 10.
                    XXX = (Rnd() - 0.5) * MainStartup.SignalLevelRoving
                    ' The target RMS is UZeroDigital scaled by 10 ^ ((rove + SignalLevel) / 20),
                    ' so +6 dB roughly doubles it.
                    Call DalroLix.Normalize_RMS(FM_CurrentSignal, MainStartup.UZeroDigital * 10 ^ ((XXX + MainStartup.SignalLevel) / 20))
                    For i = 1 To SignalLevel.Length - 1
                        ' The first interval fills the left channel from index 1 onward; the right
                        ' channel stays silent throughout.
                        SignalLeft(i) = FM_CurrentSignal(i)
                        SignalRight(i) = 0
                    Next i
                    If MainStartup.ModulatorStartingPhases = 2 Then ModulatorStartPhase = MainStartup.SamplingRate * (1 / MainStartup.FMModulationRate) * Rnd()

                    Call CalculateTrapezoidalModulatorForFM(MainStartup.MaxLineFMModulationDeviation)

                    For i = 1 To FM_CurrentSignal.Length - 1
                        FM_CurrentSignal(i) = MainStartup.FMTrapezoidalModulation(i + ModulatorStartPhase)
                    Next i

                    FM_CurrentSignal = DalroLix.Hanning(MainStartup.SamplingRate, FM_CurrentSignal, Int((TransientDuration_CoeffMod * 2 * MainStartup.SamplingRate)))
                    XXX = (Rnd() - 0.5) * MainStartup.SignalLevelRoving
                    Call DalroLix.Normalize_RMS(FM_CurrentSignal, MainStartup.UZeroDigital * 10 ^ ((XXX + MainStartup.SignalLevel) / 20))

                    For i = SecondIntervalStart + 1 To SignalLeft.Length - 1
                        ' Offset by SecondIntervalStart + 1, so the second interval begins with
                        ' element 0 of the tapered signal.
                        SignalLeft(i) = FM_CurrentSignal(i - SecondIntervalStart - 1)
                        SignalRight(i) = 0
                    Next i

                Else

                    ' Same steps as above in the other order: target deviation first, reference
                    ' second.
                    If MainStartup.ModulatorStartingPhases = 2 Then ModulatorStartPhase = MainStartup.SamplingRate * (1 / MainStartup.FMModulationRate) * Rnd()

                    Call CalculateTrapezoidalModulatorForFM(MainStartup.MaxLineFMModulationDeviation)

                    For i = 1 To FM_CurrentSignal.Length - 1
                        FM_CurrentSignal(i) = MainStartup.FMTrapezoidalModulation(i + ModulatorStartPhase)
                    Next i

                    FM_CurrentSignal = DalroLix.Hanning(MainStartup.SamplingRate, FM_CurrentSignal, Int((TransientDuration_CoeffMod * 2 * MainStartup.SamplingRate)))
                    XXX = (Rnd() - 0.5) * MainStartup.SignalLevelRoving

                    Call DalroLix.Normalize_RMS(FM_CurrentSignal, MainStartup.UZeroDigital * 10 ^ ((XXX + MainStartup.SignalLevel) / 20))
                    For i = 1 To SignalLevel.Length - 1
                        SignalLeft(i) = FM_CurrentSignal(i)
                        SignalRight(i) = 0
                    Next i
                    If MainStartup.ModulatorStartingPhases = 2 Then ModulatorStartPhase = MainStartup.SamplingRate * (1 / MainStartup.FMModulationRate) * Rnd()

                    Call CalculateTrapezoidalModulatorForFM(MainStartup.BaseLineFMDeviation)

                    For i = 1 To FM_CurrentSignal.Length - 1
                        FM_CurrentSignal(i) = MainStartup.FMTrapezoidalModulation(i + ModulatorStartPhase)
                    Next i
                    FM_CurrentSignal = DalroLix.Hanning(MainStartup.SamplingRate, FM_CurrentSignal, Int((TransientDuration_CoeffMod * 2 * MainStartup.SamplingRate)))
                    XXX = (Rnd() - 0.5) * MainStartup.SignalLevelRoving

                    Call DalroLix.Normalize_RMS(FM_CurrentSignal, MainStartup.UZeroDigital * 10 ^ ((XXX + MainStartup.SignalLevel) / 20))

                    For i = SecondIntervalStart + 1 To SignalLeft.Length - 1
                        SignalLeft(i) = FM_CurrentSignal(i - SecondIntervalStart - 1)
                        SignalRight(i) = 0
                    Next i
                End If
            Else
                ' Same interval layout as the InitialPairs branch, with FMTestowaModulacja as the
                ' target deviation.
                If XXX = 2 Then

                    If MainStartup.ModulatorStartingPhases = 2 Then ModulatorStartPhase = MainStartup.SamplingRate * (1 / MainStartup.FMModulationRate) * Rnd()
                    Call CalculateTrapezoidalModulatorForFM(MainStartup.BaseLineFMDeviation)

                    For i = 1 To FM_CurrentSignal.Length - 1
                        FM_CurrentSignal(i) = MainStartup.FMTrapezoidalModulation(i + ModulatorStartPhase)
                    Next i

                    FM_CurrentSignal = DalroLix.Hanning(MainStartup.SamplingRate, FM_CurrentSignal, Int((TransientDuration_CoeffMod * 2 * MainStartup.SamplingRate)))
                    XXX = (Rnd() - 0.5) * MainStartup.SignalLevelRoving
                    Call DalroLix.Normalize_RMS(FM_CurrentSignal, MainStartup.UZeroDigital * 10 ^ ((XXX + MainStartup.SignalLevel) / 20))
                    For i = 1 To SignalLevel.Length - 1
                        SignalLeft(i) = FM_CurrentSignal(i)
                        SignalRight(i) = 0
                    Next i

                    If MainStartup.ModulatorStartingPhases = 2 Then ModulatorStartPhase = MainStartup.SamplingRate * (1 / MainStartup.FMModulationRate) * Rnd()


                    Call CalculateTrapezoidalModulatorForFM(MainStartup.FMTestowaModulacja)


                    For i = 1 To FM_CurrentSignal.Length - 1
                        FM_CurrentSignal(i) = MainStartup.FMTrapezoidalModulation(i + ModulatorStartPhase)
                    Next i

                    FM_CurrentSignal = DalroLix.Hanning(MainStartup.SamplingRate, FM_CurrentSignal, Int((TransientDuration_CoeffMod * 2 * MainStartup.SamplingRate)))
                    XXX = (Rnd() - 0.5) * MainStartup.SignalLevelRoving

                    Call DalroLix.Normalize_RMS(FM_CurrentSignal, MainStartup.UZeroDigital * 10 ^ ((XXX + MainStartup.SignalLevel) / 20))

                    For i = SecondIntervalStart + 1 To SignalLeft.Length - 1
                        SignalLeft(i) = FM_CurrentSignal(i - SecondIntervalStart - 1)
                        SignalRight(i) = 0
                    Next i
                Else
                    If MainStartup.ModulatorStartingPhases = 2 Then ModulatorStartPhase = MainStartup.SamplingRate * (1 / MainStartup.FMModulationRate) * Rnd()

                    Call CalculateTrapezoidalModulatorForFM(MainStartup.FMTestowaModulacja)


                    For i = 1 To FM_CurrentSignal.Length - 1
                        FM_CurrentSignal(i) = MainStartup.FMTrapezoidalModulation(i + ModulatorStartPhase)
                    Next i

                    FM_CurrentSignal = DalroLix.Hanning(MainStartup.SamplingRate, FM_CurrentSignal, Int((TransientDuration_CoeffMod * 2 * MainStartup.SamplingRate)))
                    XXX = (Rnd() - 0.5) * MainStartup.SignalLevelRoving

                    Call DalroLix.Normalize_RMS(FM_CurrentSignal, MainStartup.UZeroDigital * 10 ^ ((XXX + MainStartup.SignalLevel) / 20))
                    For i = 1 To SignalLevel.Length - 1
                        SignalLeft(i) = FM_CurrentSignal(i)
                        SignalRight(i) = 0
                    Next i

                    If MainStartup.ModulatorStartingPhases = 2 Then ModulatorStartPhase = MainStartup.SamplingRate * (1 / MainStartup.FMModulationRate) * Rnd()

                    Call CalculateTrapezoidalModulatorForFM(MainStartup.BaseLineFMDeviation)

                    For i = 1 To FM_CurrentSignal.Length - 1
                        FM_CurrentSignal(i) = MainStartup.FMTrapezoidalModulation(i + ModulatorStartPhase)
                    Next i
                    FM_CurrentSignal = DalroLix.Hanning(MainStartup.SamplingRate, FM_CurrentSignal, Int((TransientDuration_CoeffMod * 2 * MainStartup.SamplingRate)))
                    XXX = (Rnd() - 0.5) * MainStartup.SignalLevelRoving

                    Call DalroLix.Normalize_RMS(FM_CurrentSignal, MainStartup.UZeroDigital * 10 ^ ((XXX + MainStartup.SignalLevel) / 20))
                    For i = SecondIntervalStart + 1 To SignalLeft.Length - 1
                        SignalLeft(i) = FM_CurrentSignal(i - SecondIntervalStart - 1)
                        SignalRight(i) = 0
                    Next i
                End If
            End If

            ' Only resolutions of 16 and 24 write a file; any other value writes nothing.
            If MainStartup.SoundCardResolution = 16 Then
                If MainStartup.Ear = "L" Or MainStartup.Ear = "l" Then Call Noi.SaveSignalToWaveFile(SignalLeft, SignalRight, "#.wav", MainStartup.SamplingRate, "B")
                ' For "R" or "r" the two buffers are passed in swapped order, so the stimulus goes
                ' in as the other channel argument.
                If MainStartup.Ear = "R" Or MainStartup.Ear = "r" Then Call Noi.SaveSignalToWaveFile(SignalRight, SignalLeft, "#.wav", MainStartup.SamplingRate, "B")
            End If

            If MainStartup.SoundCardResolution = 24 Then
                If MainStartup.Ear = "L" Or MainStartup.Ear = "l" Then Call Noi.SaveSignalTo24BIT_WaveFile(SignalLeft, SignalRight, "#.wav", MainStartup.SamplingRate)
                If MainStartup.Ear = "R" Or MainStartup.Ear = "r" Then Call Noi.SaveSignalTo24BIT_WaveFile(SignalRight, SignalLeft, "#.wav", MainStartup.SamplingRate)
            End If
        End If
        ' The left buffer is returned whatever the method or ear, so callers get the stimulus even
        ' when it was routed to the right channel.
        FM_DD_MakeSignal_Trapezoidal = SignalLeft

    End Function


    ''' <summary>
    ''' Generates one tapered interval of sinusoidal FM with a roved level. The phase is 2 pi f t
    ''' plus (Deviation / FMModulationRate) * (cos(Mod_Phase) - cos(2 pi fm t + Mod_Phase)); its
    ''' slope gives a frequency of SignalFrequency + Deviation * sin(2 pi fm t + Mod_Phase), and the
    ''' cos(Mod_Phase) term makes the FM part zero at t = 0 for any starting phase. A 10 Hz
    ''' deviation at 2 Hz gives a modulation index of 5 radians.
    ''' </summary>
    Public Function FM_DD_CalculateFMSineSignal(ByVal Deviation As Double, ByVal Mod_Phase As Double) As Double()
        'The function generates a single interval containing FM sine wave
        Dim OlFunctions As New DalroLix
        Dim SignalRPRIME(), SignalR() As Double
        Dim TransientDuration As Double
        Dim SignalLevelRand As Double

        'Initialization
        Dim NSamples As Integer
        Dim i As Integer

        ' Assigning the Double product to an Integer rounds it; the arrays run from 0 to NSamples,
        ' and index 0 stays 0.
        NSamples = MainStartup.SignalDuration * MainStartup.SamplingRate

        ReDim SignalR(NSamples)
        ReDim SignalRPRIME(NSamples)
        ' The taper length is fixed at 20 ms here, unlike the RiseFallTime used by the trapezoidal
        ' signal.
        TransientDuration = 0.02

        'Sine wave CS
        For i = 1 To NSamples
            SignalR(i) = Math.Sin(2 * System.Math.PI * MainStartup.SignalFrequency * i / MainStartup.SamplingRate + (Deviation / MainStartup.FMModulationRate) * (Math.Cos(Mod_Phase) - Math.Cos(2 * System.Math.PI * MainStartup.FMModulationRate * i / MainStartup.SamplingRate + Mod_Phase)))
        Next i

        SignalR = DalroLix.Hanning(MainStartup.SamplingRate, SignalR, Int((TransientDuration * 2 * MainStartup.SamplingRate)))

        ' Same level rule as the two-interval trial: the rove is uniform within plus or minus half
        ' of SignalLevelRoving dB and is added to SignalLevel before conversion to amplitude.
        SignalLevelRand = (Rnd() - 0.5) * MainStartup.SignalLevelRoving

        ' Normalize_RMS is called through a DalroLix instance here, where the other method calls
        ' it through the class name.
        OlFunctions.Normalize_RMS(SignalR, MainStartup.UZeroDigital * 10 ^ ((SignalLevelRand + MainStartup.SignalLevel) / 20))

        FM_DD_CalculateFMSineSignal = SignalR

    End Function

End Class
