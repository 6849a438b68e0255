''' Own copy of 013_ModulationIdentification's AM_DD_SignalGeneration (the AM depth stimuli), holding only
''' the members this program calls, with its Imports pointed at this program's MainStartup.
Imports System.IO
Imports System.math
Imports System.Media
Imports Microsoft.DirectX.DirectSound
Imports AM_Depth_Discrimination.MainStartup

''' <summary>
''' Builds two-interval pairs of AM tones and noises and writes them to "#.wav". Durations, depths,
''' rates and ear are read from shared state rather than passed in.
''' </summary>
Public Class AM_DD_SignalGeneration

    ''' <summary>
    ''' Builds one period of a trapezoidal modulator (rise, +0.99 plateau, fall, -0.99 plateau,
    ''' trough) and tiles it over the signal length plus two spare periods.
    ''' </summary>
    Public Sub CalculateTrapezoidalModulatorForAM()
        ' The rise covers half a transition, a quarter sine from 0 to 0.99. The sine frequency 1 /
        ' (2 × TransitionDuration) makes a full transition span half a cycle.
        Dim RiseTime(0.5 * (TransitionDuration / 1000) * SamplingRate) As Double
        For i = 1 To RiseTime.Length - 1
            RiseTime(i) = 0.99 * Sin(2 * PI * (1 / (2 * TransitionDuration / 1000)) * i / SamplingRate)
        Next i

        Dim SteadyState(SteadyStateDuration * samplingrate / 1000) As Double
        For i = 1 To SteadyState.Length - 1
            SteadyState(i) = 0.99
        Next i

        ' The fall spans a whole transition, running from +0.99 through 0 to -0.99 because the
        ' same sine starts at phase π/2.
        Dim FallTime(TransitionDuration / 1000 * SamplingRate) As Double
        For i = 1 To FallTime.Length - 1
            FallTime(i) = 0.99 * Sin(2 * PI * (1 / (2 * TransitionDuration / 1000)) * i / SamplingRate + PI / 2)
        Next i

        ' The trough climbs from -0.99 back to 0 over half a transition, so each period ends where
        ' it began and tiles join without a step. Its loop uses RiseTime's bound, which matches
        ' only because both arrays are declared from the same expression.
        Dim Trough(0.5 * (TransitionDuration / 1000) * SamplingRate) As Double
        For i = 1 To RiseTime.Length - 1
            Trough(i) = 0.99 * Sin(2 * PI * (1 / (2 * TransitionDuration / 1000)) * i / SamplingRate + 3 * PI / 2)
        Next i

        ' Every piece leaves index 0 unused, because a VB array declared as (n) holds n + 1
        ' elements and the fill loops start at 1. Subtracting 5 drops those five empty slots. With
        ' TransitionDuration 20 ms, SteadyStateDuration 10 ms and SamplingRate 44100, this gives
        ' 441 + 441 + 882 + 441 + 441 = 2646 samples, a 60 ms period.
        AMSinglePeriodModulatorLength = RiseTime.Length + SteadyState.Length + FallTime.Length + SteadyState.Length + Trough.Length - 5
        Dim AMSinglePeriodModulator(AMSinglePeriodModulatorLength) As Double
        For i = 1 To RiseTime.Length - 1
            AMSinglePeriodModulator(i) = RiseTime(i)
        Next i
        For i = RiseTime.Length To RiseTime.Length + SteadyState.Length - 2
            AMSinglePeriodModulator(i) = SteadyState(i - RiseTime.Length + 1)
        Next i
        For i = RiseTime.Length + SteadyState.Length - 1 To RiseTime.Length + SteadyState.Length + FallTime.Length - 3
            AMSinglePeriodModulator(i) = FallTime(i - RiseTime.Length - SteadyState.Length + 2)
        Next i
        ' The second plateau is the steady-state segment negated, holding -0.99 between the fall
        ' and the trough.
        For i = RiseTime.Length + SteadyState.Length + FallTime.Length - 2 To RiseTime.Length + 2 * SteadyState.Length + FallTime.Length - 4
            AMSinglePeriodModulator(i) = (-1) * SteadyState(i - RiseTime.Length - SteadyState.Length - FallTime.Length + 3)
        Next i
        For i = RiseTime.Length + 2 * SteadyState.Length + FallTime.Length - 3 To RiseTime.Length + 2 * SteadyState.Length + FallTime.Length + Trough.Length - 5
            AMSinglePeriodModulator(i) = Trough(i - RiseTime.Length - 2 * SteadyState.Length - FallTime.Length + 4)
        Next i

        ' Two periods beyond the signal length leave room for the random start offset k, which can
        ' reach a whole period. Example: 0.5 s with a 60 ms period gives 9 + 2 = 11 periods.
        ' Ceiling counts a partial period as a whole one.
        Dim AMModulatorLimit As Integer = Ceiling(SignalDuration * SamplingRate / AMSinglePeriodModulatorLength) + 2
        ' The buffer holds AMModulatorLimit whole tiles, each 2 × TransitionDuration + 2 ×
        ' SteadyStateDuration long.
        ReDim AMTrapezoidalModulator(AMModulatorLimit * AMSinglePeriodModulatorLength)
        For i = 1 To AMModulatorLimit
            For j = 1 To AMSinglePeriodModulator.Length - 1
                ' The stride is Length - 1, which equals AMSinglePeriodModulatorLength, so the
                ' periods join with no gap from index 1 and index 0 stays 0.
                AMTrapezoidalModulator(j + (AMSinglePeriodModulator.Length - 1) * (i - 1)) = AMSinglePeriodModulator(j)
            Next
        Next
        ' Writes the tiled modulator to both channels of zpp.wav in ApplicationRootDirectory,
        ' replacing that file on every call.
        Name = ApplicationRootDirectory & "\zpp.wav"
        NoiseGeneration.SaveSignalTo24BIT_WaveFileBIS(AMTrapezoidalModulator, AMTrapezoidalModulator, Name, SamplingRate)
    End Sub

    ''' <summary>
    ''' XXX = 2 puts the baseline depth in the first interval and the larger depth in the second;
    ''' any other value reverses the order. While InitialPairs &gt; 0 the larger depth is
    ''' MaxLineAMModulationDepth, and afterwards it is TestowaModulacja. Unless Method is "2 AFC",
    ''' nothing is generated or saved and a two-element zero array is returned.
    ''' </summary>
    Public Function AM_DD_MakeSignal(ByVal XXX) As Double()
        Dim ChosenSignal(1) As Double
        CalculateTrapezoidalModulatorForAM()
        Dim NoiseGeneration As New NoiseGeneration()

        If Method = "2 AFC" Then
            Dim SignalPair() As Double
            ReDim ChosenSignal(Int((2 * SignalDuration + isi) * SamplingRate))
            ReDim SignalPair(Int((2 * SignalDuration + isi) * SamplingRate))
            Dim i, k, ISIBegin As Integer
            ' The second interval starts at ISIBegin + 1. With SignalDuration 0.5 s, isi 0.3 s and
            ' SamplingRate 44100, samples 1 to 22050 hold the first interval. Samples 22051 to
            ' 35280 are the 0.3 s gap, and 35281 to 57330 hold the second interval.
            ISIBegin = Int((SignalDuration + isi) * SamplingRate)
            Dim AMTrapezoidModulatorTemp(Int(SignalDuration * SamplingRate)) As Double
            Dim AMTrapezoidModulator(SignalDuration * SamplingRate) As Double
            ' Setting 0 starts the modulator at the beginning of a period. Setting 1 picks one
            ' random offset shared by both intervals, and 2 draws a fresh offset before each
            ' interval. Any other value leaves the modulator at zero, which gives an unmodulated
            ' carrier.
            If ModulatorStartingPhases = 0 Then 'all modulators in the same stimulus begin in phase 0
                For i = 1 To SignalDuration * SamplingRate
                    AMTrapezoidModulator(i) = AMTrapezoidalModulator(i)
                Next
            End If
            If ModulatorStartingPhases = 1 Then
                ' k runs from 0 to AMSinglePeriodModulatorLength, one whole period.
                ' Convert.ToInt16 rounds the value and throws OverflowException once the period
                ' exceeds 32767 samples.
                k = Convert.ToInt16(AMSinglePeriodModulatorLength * Rnd())
                For i = 1 To SignalDuration * SamplingRate
                    AMTrapezoidModulator(i) = AMTrapezoidalModulator(i + k)
                Next
            End If

            If MainStartup.InitialPairs > 0 Then
                If XXX = 2 Then
                    If ModulatorStartingPhases = 2 Then
                        k = Convert.ToInt16(AMSinglePeriodModulatorLength * Rnd())
                        For i = 1 To SignalDuration * SamplingRate
                            AMTrapezoidModulator(i) = AMTrapezoidalModulator(i + k)
                        Next
                    End If
                    AMTrapezoidModulatorTemp = AM_DD_CalculateAMSineSignal(BaseLineAMModulationDepth, AMTrapezoidModulator)
                    For i = 1 To AMTrapezoidModulatorTemp.Length - 1
                        ChosenSignal(i) = AMTrapezoidModulatorTemp(i)
                        SignalPair(i) = 0
                    Next i
                    If ModulatorStartingPhases = 2 Then
                        k = Convert.ToInt16(AMSinglePeriodModulatorLength * Rnd())
                        For i = 1 To SignalDuration * SamplingRate
                            AMTrapezoidModulator(i) = AMTrapezoidalModulator(i + k)
                        Next
                    End If
                    AMTrapezoidModulatorTemp = AM_DD_CalculateAMSineSignal(MaxLineAMModulationDepth, AMTrapezoidModulator)
                    For i = ISIBegin + 1 To ChosenSignal.Length - 1
                        ' The source index here starts at 0, while the first interval copies from
                        ' 1. The second interval therefore includes index 0 of the temp array and
                        ' stops one sample short of its end.
                        ChosenSignal(i) = AMTrapezoidModulatorTemp(i - ISIBegin - 1)
                        SignalPair(i) = 0
                    Next i
                Else
                    If ModulatorStartingPhases = 2 Then
                        k = Convert.ToInt16(AMSinglePeriodModulatorLength * Rnd())
                        For i = 1 To SignalDuration * SamplingRate
                            AMTrapezoidModulator(i) = AMTrapezoidalModulator(i + k)
                        Next
                    End If
                    AMTrapezoidModulatorTemp = AM_DD_CalculateAMSineSignal(MaxLineAMModulationDepth, AMTrapezoidModulator)
                    For i = 1 To AMTrapezoidModulatorTemp.Length - 1
                        ChosenSignal(i) = AMTrapezoidModulatorTemp(i)
                    Next i

                    If ModulatorStartingPhases = 2 Then
                        k = Convert.ToInt16(AMSinglePeriodModulatorLength * Rnd())
                        For i = 1 To SignalDuration * SamplingRate
                            AMTrapezoidModulator(i) = AMTrapezoidalModulator(i + k)
                        Next
                    End If
                    AMTrapezoidModulatorTemp = AM_DD_CalculateAMSineSignal(BaseLineAMModulationDepth, AMTrapezoidModulator)
                    For i = ISIBegin + 1 To ChosenSignal.Length - 1
                        ChosenSignal(i) = AMTrapezoidModulatorTemp(i - ISIBegin - 1)
                        SignalPair(i) = 0
                    Next i
                End If
            Else
                If XXX = 2 Then
                    If ModulatorStartingPhases = 2 Then
                        k = Convert.ToInt16(AMSinglePeriodModulatorLength * Rnd())
                        For i = 1 To SignalDuration * SamplingRate
                            AMTrapezoidModulator(i) = AMTrapezoidalModulator(i + k)
                        Next
                    End If
                    AMTrapezoidModulatorTemp = AM_DD_CalculateAMSineSignal(BaseLineAMModulationDepth, AMTrapezoidModulator)
                    For i = 1 To AMTrapezoidModulatorTemp.Length - 1
                        ChosenSignal(i) = AMTrapezoidModulatorTemp(i)
                        SignalPair(i) = 0
                    Next i
                    If ModulatorStartingPhases = 2 Then
                        k = Convert.ToInt16(AMSinglePeriodModulatorLength * Rnd())
                        For i = 1 To SignalDuration * SamplingRate
                            AMTrapezoidModulator(i) = AMTrapezoidalModulator(i + k)
                        Next
                    End If
                    AMTrapezoidModulatorTemp = AM_DD_CalculateAMSineSignal(TestowaModulacja, AMTrapezoidModulator)
                    For i = ISIBegin + 1 To ChosenSignal.Length - 1
                        ChosenSignal(i) = AMTrapezoidModulatorTemp(i - ISIBegin - 1)
                        SignalPair(i) = 0
                    Next i
                Else
                    If ModulatorStartingPhases = 2 Then
                        k = Convert.ToInt16(AMSinglePeriodModulatorLength * Rnd())
                        For i = 1 To SignalDuration * SamplingRate
                            AMTrapezoidModulator(i) = AMTrapezoidalModulator(i + k)
                        Next
                    End If
                    AMTrapezoidModulatorTemp = AM_DD_CalculateAMSineSignal(TestowaModulacja, AMTrapezoidModulator)
                    For i = 1 To AMTrapezoidModulatorTemp.Length - 1
                        ChosenSignal(i) = AMTrapezoidModulatorTemp(i)
                    Next i

                    If ModulatorStartingPhases = 2 Then
                        k = Convert.ToInt16(AMSinglePeriodModulatorLength * Rnd())
                        For i = 1 To SignalDuration * SamplingRate
                            AMTrapezoidModulator(i) = AMTrapezoidalModulator(i + k)
                        Next
                    End If
                    AMTrapezoidModulatorTemp = AM_DD_CalculateAMSineSignal(BaseLineAMModulationDepth, AMTrapezoidModulator)
                    For i = ISIBegin + 1 To ChosenSignal.Length - 1
                        ChosenSignal(i) = AMTrapezoidModulatorTemp(i - ISIBegin - 1)
                        SignalPair(i) = 0
                    Next i
                End If
            End If

            ' In this function the tone is in ChosenSignal and SignalPair is silence. For "L" the
            ' tone is the first channel argument, and for "R" it is the second. An Ear other than
            ' L or R, or a resolution other than 16 or 24, saves no file. "#.wav" is relative to
            ' the current directory.
            If SoundCardResolution = 16 Then
                If MainStartup.Ear = "L" Or MainStartup.Ear = "l" Then
                    NoiseGeneration.SaveSignalToWaveFile(ChosenSignal, SignalPair, "#.wav", SamplingRate, "B")
                End If
                If MainStartup.Ear = "R" Or MainStartup.Ear = "r" Then
                    NoiseGeneration.SaveSignalToWaveFile(SignalPair, ChosenSignal, "#.wav", SamplingRate, "B")
                End If
            End If

            If SoundCardResolution = 24 Then
                If MainStartup.Ear = "L" Or MainStartup.Ear = "l" Then
                    NoiseGeneration.SaveSignalTo24BIT_WaveFile(ChosenSignal, SignalPair, "#.wav", SamplingRate)
                End If
                If MainStartup.Ear = "R" Or MainStartup.Ear = "r" Then
                    NoiseGeneration.SaveSignalTo24BIT_WaveFile(SignalPair, ChosenSignal, "#.wav", SamplingRate)
                End If
            End If
        End If
        Return ChosenSignal
    End Function



    ''' <summary>
    ''' Returns one interval: a carrier at SignalFrequency scaled by 1 + AM_Depth × modulator, then
    ''' ramped and RMS-normalized. AM_Modulator must hold at least SignalDuration × SamplingRate + 1
    ''' elements.
    ''' </summary>
    Public Function AM_DD_CalculateAMSineSignal(ByVal AM_Depth As Double, ByVal AM_Modulator() As Double) As Double()

        Dim DalroLix As New DalroLix

        Dim SingleSignal() As Double
        Dim waartosc() As Double
        Dim i As Integer
        ' Assigning to Integer rounds halves to even, while Int() elsewhere truncates.
        ' SignalDuration × SamplingRate should be a whole number so that all interval lengths
        ' agree.
        Dim FunctionDuration As Integer = SignalDuration * SamplingRate
        ReDim SingleSignal(FunctionDuration)
        ReDim waartosc(FunctionDuration)

        Dim TransitionLength As Double
        TransitionLength = RiseFallTime / 1000
        ' The modulator peaks at ±0.99, so the envelope runs between 1 - 0.99 × AM_Depth and 1 +
        ' 0.99 × AM_Depth. At depth 1 that is 0.01 to 1.99, and the envelope stays positive for
        ' depths up to 1 / 0.99.
        For i = 1 To FunctionDuration
            SingleSignal(i) = (1 + AM_Depth * AM_Modulator(i)) * Sin(2 * PI * SignalFrequency * i / SamplingRate)
        Next i
        ' The third argument is twice the rise/fall time in samples; RiseFallTime 10 ms at 44100
        ' Hz gives 882.
        SingleSignal = My.Forms.DalroLix.Hanning(SamplingRate, SingleSignal, Int(TransitionLength * 2 * SamplingRate))

        ' Roving is uniform within ±SignalLevelRoving dB and is drawn anew on each call, so the
        ' two intervals rove independently. The RMS target depends only on level and roving, not
        ' on depth. A level of -20 dB with no roving targets 0.1 × UZeroDigital.
        Dim LROoving As Double = (Rnd() * 2 - 1) * SignalLevelRoving
        DalroLix.Normalize_RMS(SingleSignal, UZeroDigital * 10 ^ ((LROoving + MainStartup.SignalLevel) / 20))

        Return SingleSignal
    End Function



    Public Function AM_DD_MakeNoiseBandSignal(ByVal AM_Depth As Double, ByVal Mod_Phase As Double) As Double()
        Dim NoiseGeneration As New NoiseGeneration()
        Dim SingleSignal() As Double
        Dim AM_Waveform() As Double
        Dim i As Integer
        Dim TransitionLength As Double = RiseFallTime / 1000
        Dim FunctionDuration As Integer = SignalDuration * SamplingRate
        ReDim SingleSignal(FunctionDuration)
        ReDim AM_Waveform(FunctionDuration)

        ' The band edges sit half a bandwidth either side of the centre; a 1000 Hz centre with 200
        ' Hz bandwidth gives 900 to 1100 Hz.
        SingleSignal = NoiseGeneration.GenerateBandNoise(SamplingRate, NBCentreFrequency - 0.5 * NBBandwidth, NBCentreFrequency + 0.5 * NBBandwidth, FunctionDuration)

        For i = 1 To AM_Waveform.Length - 1
            AM_Waveform(i) = 1 + AM_Depth * Sin(2 * PI * AMModulationRate * i / SamplingRate + Mod_Phase)
            SingleSignal(i) = SingleSignal(i) * AM_Waveform(i)
        Next i

        SingleSignal = DalroLix.Hanning(SamplingRate, SingleSignal, Int(TransitionLength * 2 * SamplingRate))
        Dim LROoving As Double = 2 * (Rnd() - 0.5) * SignalLevelRoving
        DalroLix.Normalize_RMS(SingleSignal, UZeroDigital * 10 ^ ((LROoving + MainStartup.SignalLevel) / 20))

        Return SingleSignal
    End Function


    ''' <summary>
    ''' Same structure as AM_DD_MakeBroadBandStimuli, using band-limited noise from
    ''' AM_DD_MakeNoiseBandSignal.
    ''' </summary>
    Public Function AM_DD_MakeNarrowBandOfNoise(ByVal XXX)
        Dim NoiseGeneration As New NoiseGeneration()
        Dim SignalPair(1) As Double
        Dim ChosenSignal(1) As Double
        Dim i As Integer
        Dim starting_phase1 As Double
        Dim SingleSignal() As Double
        If Method = "2 AFC" Then
            ReDim SignalPair(Int((2 * SignalDuration + isi) * SamplingRate))
            ReDim ChosenSignal(Int((2 * SignalDuration + isi) * SamplingRate))
            Dim ISIBegin As Integer = Int((SignalDuration + isi) * SamplingRate)
            ReDim SingleSignal(Int(SignalDuration * SamplingRate))

            If ModulatorStartingPhases = 0 Then 'all modulators in the same stimulus begin in phase 0
                starting_phase1 = 0
            End If
            ' Phase choice matches the broadband case: [0, π) shared for setting 1, [0, 2π) per
            ' interval for setting 2.
            If ModulatorStartingPhases = 1 Then
                starting_phase1 = PI * Rnd()
            End If
            If MainStartup.InitialPairs > 0 Then
                If XXX = 2 Then
                    If ModulatorStartingPhases = 2 Then
                        starting_phase1 = 2 * PI * Rnd()
                    End If
                    SingleSignal = AM_DD_MakeNoiseBandSignal(BaseLineAMModulationDepth, starting_phase1)
                    For i = 1 To SingleSignal.Length - 1
                        SignalPair(i) = SingleSignal(i)
                        ChosenSignal(i) = 0
                    Next i

                    If ModulatorStartingPhases = 2 Then
                        starting_phase1 = 2 * PI * Rnd()
                    End If
                    SingleSignal = AM_DD_MakeNoiseBandSignal(MaxLineAMModulationDepth, starting_phase1)
                    For i = ISIBegin + 1 To SignalPair.Length - 1
                        SignalPair(i) = SingleSignal(i - ISIBegin - 1)
                        ChosenSignal(i) = 0
                    Next i
                Else
                    If ModulatorStartingPhases = 2 Then
                        starting_phase1 = 2 * PI * Rnd()
                    End If
                    SingleSignal = AM_DD_MakeNoiseBandSignal(MaxLineAMModulationDepth, starting_phase1)
                    For i = 1 To SingleSignal.Length - 1
                        SignalPair(i) = SingleSignal(i)
                        ChosenSignal(i) = 0
                    Next i

                    If ModulatorStartingPhases = 2 Then
                        starting_phase1 = 2 * PI * Rnd()
                    End If
                    SingleSignal = AM_DD_MakeNoiseBandSignal(BaseLineAMModulationDepth, starting_phase1)
                    For i = ISIBegin + 1 To SignalPair.Length - 1
                        SignalPair(i) = SingleSignal(i - ISIBegin - 1)
                        ChosenSignal(i) = 0
                    Next i
                End If
            Else
                If XXX = 2 Then
                    If ModulatorStartingPhases = 2 Then
                        starting_phase1 = 2 * PI * Rnd()
                    End If
                    SingleSignal = AM_DD_MakeNoiseBandSignal(BaseLineAMModulationDepth, starting_phase1)
                    For i = 1 To SingleSignal.Length - 1
                        SignalPair(i) = SingleSignal(i)
                        ChosenSignal(i) = 0
                    Next i

                    If ModulatorStartingPhases = 2 Then
                        starting_phase1 = 2 * PI * Rnd()
                    End If
                    SingleSignal = AM_DD_MakeNoiseBandSignal(TestowaModulacja, starting_phase1)
                    For i = ISIBegin + 1 To SignalPair.Length - 1
                        SignalPair(i) = SingleSignal(i - ISIBegin - 1)
                        ChosenSignal(i) = 0
                    Next i
                Else
                    If ModulatorStartingPhases = 2 Then
                        starting_phase1 = 2 * PI * Rnd()
                    End If
                    SingleSignal = AM_DD_MakeNoiseBandSignal(TestowaModulacja, starting_phase1)
                    For i = 1 To SingleSignal.Length - 1
                        SignalPair(i) = SingleSignal(i)
                        ChosenSignal(i) = 0
                    Next i

                    If ModulatorStartingPhases = 2 Then
                        starting_phase1 = 2 * PI * Rnd()
                    End If
                    SingleSignal = AM_DD_MakeNoiseBandSignal(BaseLineAMModulationDepth, starting_phase1)
                    For i = ISIBegin + 1 To SignalPair.Length - 1
                        SignalPair(i) = SingleSignal(i - ISIBegin - 1)
                        ChosenSignal(i) = 0
                    Next i
                End If
            End If

            If SoundCardResolution = 16 Then
                If MainStartup.Ear = "L" Or MainStartup.Ear = "l" Then
                    NoiseGeneration.SaveSignalToWaveFile(SignalPair, ChosenSignal, "#.wav", SamplingRate, "B")
                End If
                If MainStartup.Ear = "R" Or MainStartup.Ear = "r" Then
                    NoiseGeneration.SaveSignalToWaveFile(ChosenSignal, SignalPair, "#.wav", SamplingRate, "B")
                End If
            End If

            If SoundCardResolution = 24 Then
                If MainStartup.Ear = "L" Or MainStartup.Ear = "l" Then
                    NoiseGeneration.SaveSignalTo24BIT_WaveFile(SignalPair, ChosenSignal, "#.wav", SamplingRate)
                End If
                If MainStartup.Ear = "R" Or MainStartup.Ear = "r" Then
                    NoiseGeneration.SaveSignalTo24BIT_WaveFile(ChosenSignal, SignalPair, "#.wav", SamplingRate)
                End If
            End If

        End If
        Return SignalPair
    End Function
End Class
