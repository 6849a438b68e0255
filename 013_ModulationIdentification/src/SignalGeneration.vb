' Builds the sound for one forced-choice trial: two intervals when Method is "2 AFC" and three
' when it is "3 AFC", with exactly one interval modulated and the others plain. The three Make
' functions place bursts into one zero-filled sample array, at whole multiples of the interval
' step (SignalDuration + isi) in samples, and pair it with an all-zero array. They write both to
' "#.wav" as a stereo file, with the signal on the channel picked by MainStartup.Ear, and return
' the signal array. Every burst comes from a generator that fills samples from index 1, applies
' DalroLix.Hanning ramps, and scales the RMS to a roved level. All settings are read from the
' MainStartup globals, so they must be set before any call.
Imports Modulation_Identification.MainStartup
Public Class SignalGeneration

#Region "Function MakeSignal" 'Funtion MakeSignal -->> Generate the final signal (with AM or FM modulation)
    ''' <summary>
    ''' Builds the tone trial: one sinusoidal AM/FM burst from CalculateAMSignal and unmodulated
    ''' bursts from CalculatePureTone. Each burst is a separate call, so each draws its own level
    ''' rove.
    ''' </summary>
    Function MakeSignal(ByVal ModulatedInterval) As Double()
        ' When Method is neither "2 AFC" nor "3 AFC", this two-element zero array is returned and
        ' no file is written.
        Dim Signal() As Double = New Double(1) {}

        Dim objNo As New NoiseGeneration
        Dim SignalTone() As Double, ii As Integer
        Dim Intervel As Integer, Intervel1 As Integer, Fmsilence() As Double
        ' ModulatedInterval is the interval, counted from 1, that gets the modulated sound. In 2 AFC any value
        ' other than 1 puts it in the second interval.
        If Method = "2 AFC" Then
            ' Upper bound of the trial buffer, e.g. SignalDuration 0.5 s, isi 0.25 s, SamplingRate
            ' 40000 gives Int(1.25 * 40000) = 50000, so indices run 0 to 50000.
            ReDim Signal(Int((2 * SignalDuration + isi) * SamplingRate))
            ReDim Fmsilence(Int((2 * SignalDuration + isi) * SamplingRate))
            ' Start of the second interval in samples: with the numbers above, Int(0.75 * 40000) =
            ' 30000.
            Intervel1 = Int((SignalDuration + isi) * SamplingRate)
            ReDim SignalTone(Int(SignalDuration * SamplingRate))
            ' The first loop copies tone samples 1 to 20000 to the same indices. Index 0 stays
            ' zero because every generator leaves its own index 0 at zero.
            If ModulatedInterval = 1 Then
                SignalTone = CalculateAMSignal()
                For ii = 1 To SignalTone.Length - 1
                    Signal(ii) = SignalTone(ii)
                    Fmsilence(ii) = 0
                Next ii
                SignalTone = CalculatePureTone()
                ' This loop fills to the end of the buffer rather than to the tone length. With
                ' the example, ii runs 30001 to 50000 and reads tone indices 0 to 19999.
                For ii = Intervel1 + 1 To Signal.Length - 1
                    Signal(ii) = SignalTone(ii - Intervel1 - 1)
                    Fmsilence(ii) = 0
                Next ii
            Else
                SignalTone = CalculatePureTone()
                For ii = 1 To SignalTone.Length - 1
                    Signal(ii) = SignalTone(ii)
                Next ii

                SignalTone = CalculateAMSignal()
                For ii = Intervel1 + 1 To Signal.Length - 1
                    Signal(ii) = SignalTone(ii - Intervel1 - 1)
                    Fmsilence(ii) = 0
                Next ii
            End If
            ' Only resolutions 16 and 24 write a file. The file is written before the array is
            ' returned, so the caller can play "#.wav" at once.
            If SoundCardResolution = 16 Then
                ' Left ear puts the signal in the first channel argument and the zero array in the
                ' second. Right ear swaps them. Any Ear value other than L or R in either case
                ' writes nothing.
                If MainStartup.Ear = "L" Or MainStartup.Ear = "l" Then objNo.SaveSignalToWaveFile(Signal, Fmsilence, "#.wav", SamplingRate, "B")
                If MainStartup.Ear = "R" Or MainStartup.Ear = "r" Then objNo.SaveSignalToWaveFile(Fmsilence, Signal, "#.wav", SamplingRate, "B")
            End If
            If SoundCardResolution = 24 Then
                If MainStartup.Ear = "L" Or MainStartup.Ear = "l" Then objNo.SaveSignalTo24BIT_WaveFile(Signal, Fmsilence, "#.wav", SamplingRate)
                If MainStartup.Ear = "R" Or MainStartup.Ear = "r" Then objNo.SaveSignalTo24BIT_WaveFile(Fmsilence, Signal, "#.wav", SamplingRate)
            End If
        End If

        If Method = "3 AFC" Then
            Intervel = Int((SignalDuration + isi) * SamplingRate)
            ' Taking the larger of the two sizes keeps the last write in bounds. Int truncates,
            ' while CInt and the Integer TotalLength in the generators round, so the buffer could
            ' otherwise come out one sample short. Example: Int((1.5 + 0.5) * 40000) = 80000 and 2
            ' * 30000 + 20000 = 80000.
            ReDim Signal(Math.Max(Int((3 * SignalDuration + 2 * isi) * SamplingRate), 2 * Intervel + CInt(SignalDuration * SamplingRate)))
            ReDim Fmsilence(Math.Max(Int((3 * SignalDuration + 2 * isi) * SamplingRate), 2 * Intervel + CInt(SignalDuration * SamplingRate)))
            ReDim SignalTone(Int(SignalDuration * SamplingRate))
            If ModulatedInterval = 1 Then
                SignalTone = CalculateAMSignal()
                For ii = 1 To SignalTone.Length - 1
                    Signal(ii) = SignalTone(ii)
                    Fmsilence(ii) = 0
                Next
                SignalTone = CalculatePureTone()
                For ii = 1 To SignalTone.Length - 1
                    ' Each later interval is offset by a multiple of Intervel. With the example,
                    ' the second burst fills 30001 to 50000 and the third fills 60001 to 80000,
                    ' leaving isi-long gaps of zeros.
                    Signal(Intervel + ii) = SignalTone(ii)
                    Fmsilence(ii) = 0
                Next
                SignalTone = CalculatePureTone()
                For ii = 1 To SignalTone.Length - 1
                    Signal(2 * Intervel + ii) = SignalTone(ii)
                    Fmsilence(ii) = 0
                Next
            End If
            If ModulatedInterval = 2 Then
                SignalTone = CalculatePureTone()
                For ii = 1 To SignalTone.Length - 1
                    Signal(ii) = SignalTone(ii)
                    Fmsilence(ii) = 0
                Next
                SignalTone = CalculateAMSignal()
                For ii = 1 To SignalTone.Length - 1
                    Signal(Intervel + ii) = SignalTone(ii)
                    Fmsilence(ii) = 0
                Next
                SignalTone = CalculatePureTone()
                For ii = 1 To SignalTone.Length - 1
                    Signal(2 * Intervel + ii) = SignalTone(ii)
                    Fmsilence(ii) = 0
                Next
            End If
            ' A value of ModulatedInterval outside 1 to 3 leaves Signal all zeros but still writes the file.
            If ModulatedInterval = 3 Then
                SignalTone = CalculatePureTone()
                For ii = 1 To SignalTone.Length - 1
                    Signal(ii) = SignalTone(ii)
                    Fmsilence(ii) = 0
                Next
                SignalTone = CalculatePureTone()
                For ii = 1 To SignalTone.Length - 1
                    Signal(Intervel + ii) = SignalTone(ii)
                    Fmsilence(ii) = 0
                Next
                SignalTone = CalculateAMSignal()
                For ii = 1 To SignalTone.Length - 1
                    Signal(2 * Intervel + ii) = SignalTone(ii)
                    Fmsilence(ii) = 0
                Next
            End If
            If SoundCardResolution = 16 Then
                ' Same channel choice as in the 2 AFC branch, written here with ToUpper instead of
                ' two comparisons.
                If MainStartup.Ear.ToUpper() = "L" Then objNo.SaveSignalToWaveFile(Signal, Fmsilence, "#.wav", SamplingRate, "B")
                If MainStartup.Ear.ToUpper() = "R" Then objNo.SaveSignalToWaveFile(Fmsilence, Signal, "#.wav", SamplingRate, "B")
            End If
            If SoundCardResolution = 24 Then
                If MainStartup.Ear.ToUpper() = "L" Then objNo.SaveSignalTo24BIT_WaveFile(Signal, Fmsilence, "#.wav", SamplingRate)
                If MainStartup.Ear.ToUpper() = "R" Then objNo.SaveSignalTo24BIT_WaveFile(Fmsilence, Signal, "#.wav", SamplingRate)
            End If
        End If
        ' The returned array is the same one written to the file: mono, with the modulated burst
        ' in the chosen interval.
        Return Signal
    End Function
#End Region

    Public Sub SignalGeneration_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

#Region "Function CalculatePureTone" 'Generate a Pure Tone without modulation!!
    ''' <summary>
    ''' Makes one unmodulated sinusoid at SignalFrequency, ramped and scaled the same way as the AM
    ''' tone so the intervals differ only in modulation.
    ''' </summary>
    Public Function CalculatePureTone() As Double()
        Dim iii As Integer, risefalltimes As Double
        Dim objOl As New DalroLix
        ' Assigning the Double product to an Integer rounds it to the nearest whole number. The
        ' array holds TotalLength + 1 samples, e.g. 20000 gives indices 0 to 20000.
        Dim TotalLength As Integer = SignalDuration * SamplingRate
        Dim ddata() As Double = New Double(TotalLength) {}
        Dim ffmdata() As Double = New Double(TotalLength) {}

        risefalltimes = RiseFallTime / 1000
        ' Starting at 1 leaves sample 0 at zero. The peak of 0.99 is irrelevant after RMS scaling
        ' below.
        For iii = 1 To TotalLength
            ddata(iii) = 0.99 * Math.Sin(2.0 * Math.PI * SignalFrequency * iii / SamplingRate)
        Next iii
        ' Passes twice the rise/fall time in samples to DalroLix.Hanning. For example,
        ' RiseFallTime 10 ms at 40000 Hz gives Int(0.01 * 2 * 40000) = 800.
        ddata = DalroLix.Hanning(SamplingRate, ddata, Int(risefalltimes * 2 * SamplingRate))
        ' Rnd returns values in [0, 1), so the rove falls in [-SignalLevelRoving,
        ' +SignalLevelRoving) dB and is drawn anew on each call.
        Dim RMSfluctuation As Double = (Rnd() * 2 - 1) * SignalLevelRoving
        ' The target RMS is UZeroDigital scaled by the level in dB. For example, SignalLevel -20
        ' with no rove gives UZeroDigital * 10^(-1) = 0.1 * UZeroDigital.
        objOl.Normalize_RMS(ddata, UZeroDigital * Math.Pow(10, (RMSfluctuation + MainStartup.SignalLevel) / 20))
        CalculatePureTone = ddata
    End Function
#End Region

#Region "Function CalculateAMSignal" 'Generate an AM Tone!!!Generate an AM Tone!!!
    ''' <summary>
    ''' Makes the modulated burst. The carrier at SignalFrequency is amplitude-modulated at
    ''' AMModulationRate with depth AMDepthCurrent and frequency-modulated at FMModulationRate. It
    ''' is then ramped and RMS-scaled like the pure tone.
    ''' </summary>
    Public Function CalculateAMSignal() As Double()
        Dim iii As Integer, risefalltimes As Double
        Dim objOl As New DalroLix
        Dim TotalLength As Integer = SignalDuration * SamplingRate
        Dim ddata() As Double = New Double(TotalLength) {}
        Dim ffmdata() As Double = New Double(TotalLength) {}
        Dim dirFile As String

        risefalltimes = RiseFallTime / 1000
        For iii = 1 To TotalLength
            ' The AM envelope is 1 + depth·sin, with AMFMPhaseShift converted from degrees to
            ' radians, so a depth of 0.5 swings between 0.5 and 1.5. The FM phase term
            ' (Deviation/FMModulationRate)·(1 − cos) starts at zero and differentiates to
            ' Deviation·sin, so the instantaneous frequency swings by ±Deviation Hz.
            ' FMModulationRate must be nonzero: at zero that term becomes Infinity or NaN times
            ' zero, which makes every sample NaN.
            ddata(iii) = (1 + AMDepthCurrent * Math.Sin(2 * Math.PI * AMModulationRate * iii / SamplingRate - Math.PI * AMFMPhaseShift / 180)) * Math.Sin(2.0 * Math.PI * SignalFrequency * iii / SamplingRate + MainStartup.Deviation / MainStartup.FMModulationRate * (1 - Math.Cos(2.0 * Math.PI * MainStartup.FMModulationRate * iii / SamplingRate)))
        Next iii
        ' Writes the raw samples to z.bin in ApplicationRootDirectory before ramping and RMS
        ' scaling, so that file holds the unscaled waveform.
        dirFile = ApplicationRootDirectory & "\z.bin"
        NoiseGeneration.SaveBin(dirFile, ddata)

        ' The ramps come after the binary dump, so only the returned array is windowed and
        ' level-scaled.
        ddata = DalroLix.Hanning(SamplingRate, ddata, Int(risefalltimes * 2 * SamplingRate))
        Dim RMSfluctuation As Double = (Rnd() * 2 - 1) * SignalLevelRoving
        objOl.Normalize_RMS(ddata, UZeroDigital * Math.Pow(10, (RMSfluctuation + MainStartup.SignalLevel) / 20))
        CalculateAMSignal = ddata
    End Function
#End Region


    ''' <summary>
    ''' Writes the same array to both channels of "#.wav". The file name is relative, so the current
    ''' directory is set to ApplicationRootDirectory first to fix where the file lands.
    ''' </summary>
    Private Sub SaveSignalFile(ByVal Signal)
        Dim FileName As String
        FileName = "#.wav"
        System.IO.Directory.SetCurrentDirectory(ApplicationRootDirectory)
        NoiseGeneration.SaveSignalToWaveFile(CType(Signal, Double()), CType(Signal, Double()), FileName, SamplingRate, "B")
        System.IO.Directory.SetCurrentDirectory(ApplicationRootDirectory)

    End Sub

#Region "Amplitude modulated Broadband noise"   'Generate an AM Broadband noise tone !!!
    ''' <summary>
    ''' Makes one white-noise burst with the sinusoidal envelope 1 +
    ''' Index_of_AM·sin(2π·AM_RATE·n/SamplingRate). With Index_of_AM = 0 the envelope is 1, which is
    ''' how the Make functions get their unmodulated intervals.
    ''' </summary>
    Public Function BroadBandNoiseAM(ByVal AM_RATE As Double, ByVal Index_of_AM As Double) As Double()
        Dim obj As New NoiseGeneration
        Dim risefalltimes As Double, iii As Integer, AMEnvelop() As Double, TaskSignal() As Double, TotalLength As Integer
        risefalltimes = RiseFallTime / 1000
        TotalLength = SignalDuration * SamplingRate
        ReDim TaskSignal(TotalLength)
        ReDim AMEnvelop(TotalLength)
        ' This replaces the array from the ReDim above. The loop bound comes from AMEnvelop, so
        ' the noise returned must have at least TotalLength + 1 elements.
        TaskSignal = obj.GenerateWhiteNoise(SamplingRate, TotalLength)
        For iii = 1 To AMEnvelop.Length - 1
            ' Example: Index_of_AM 0.5 gives an envelope from 0.5 to 1.5. At 1 it touches zero,
            ' and above 1 it goes negative and flips the sign of the noise. Sample 0 is left
            ' unmodulated.
            AMEnvelop(iii) = 1 + (Index_of_AM * Math.Sin(2 * Math.PI * AM_RATE * iii / SamplingRate))
            TaskSignal(iii) = TaskSignal(iii) * AMEnvelop(iii)
        Next iii
        TaskSignal = DalroLix.Hanning(SamplingRate, TaskSignal, Int(risefalltimes * 2 * SamplingRate))
        ' Same rove range and dB-to-RMS scaling as the tone generators. The level is set after
        ' modulation, so modulated and unmodulated bursts share the same target RMS.
        Dim RMSfluctuation As Double = 2 * (Rnd() - 0.5) * SignalLevelRoving
        DalroLix.Normalize_RMS(TaskSignal, UZeroDigital * Math.Pow(10, (RMSfluctuation + MainStartup.SignalLevel) / 20))
        Return TaskSignal
    End Function
#End Region

#Region "Amplitude modulated Narrowband noise"
    ''' <summary>
    ''' Same as BroadBandNoiseAM except that the noise is band-limited around NBCentreFrequency.
    ''' </summary>
    Public Function NarrowBandNoiseAM(ByVal AM_RATE As Double, ByVal Index_of_AM As Double) As Double()
        Dim obj As New NoiseGeneration
        Dim risefalltimes As Double, iii As Integer, AMEnvelop() As Double, TaskSignal() As Double, TotalLength As Integer
        risefalltimes = RiseFallTime / 1000
        TotalLength = SignalDuration * SamplingRate
        ReDim TaskSignal(TotalLength)
        ReDim AMEnvelop(TotalLength)
        ' The band is centred on NBCentreFrequency with total width NBBandwidth. For example, 1000
        ' Hz and 200 Hz give edges of 900 and 1100 Hz.
        TaskSignal = obj.GenerateBandNoise(SamplingRate, NBCentreFrequency - 0.5 * NBBandwidth, NBCentreFrequency + 0.5 * NBBandwidth, TotalLength)
        For iii = 1 To AMEnvelop.Length - 1
            AMEnvelop(iii) = 1 + (Index_of_AM * Math.Sin(2 * Math.PI * AM_RATE * iii / SamplingRate))
            TaskSignal(iii) = TaskSignal(iii) * AMEnvelop(iii)
        Next iii
        TaskSignal = DalroLix.Hanning(SamplingRate, TaskSignal, Int(risefalltimes * 2 * SamplingRate))
        Dim RMSfluctuation As Double = 2 * (Rnd() - 0.5) * SignalLevelRoving
        DalroLix.Normalize_RMS(TaskSignal, UZeroDigital * Math.Pow(10, (RMSfluctuation + MainStartup.SignalLevel) / 20))
        Return TaskSignal
    End Function
#End Region

#Region "Function MakeNoiseStimuli -->> Generate the final broadband noise stimuli"
    ''' <summary>
    ''' Builds the broadband-noise trial with the same buffer sizes, interval offsets and file
    ''' writing as MakeSignal. It has no declared return type, so the array comes back as Object. A
    ''' ModulatedInterval outside 1 to 3 in "3 AFC" leaves the buffer zero but still writes the
    ''' file.
    ''' </summary>
    Function MakeBroadBandStimuli(ByVal ModulatedInterval)
        Dim obj As New NoiseGeneration
        Dim Signal(1) As Double
        Dim Silence(1) As Double
        Dim ii As Integer
        Dim Intervel As Integer
        Dim TaskSignal() As Double
        If Method = "2 AFC" Then
            ReDim Signal(Int((2 * SignalDuration + isi) * SamplingRate))
            ReDim Silence(Int((2 * SignalDuration + isi) * SamplingRate))
            Intervel = Int((SignalDuration + isi) * SamplingRate)
            ReDim TaskSignal(Int(SignalDuration * SamplingRate))
            If ModulatedInterval = 1 Then
                ' Every interval is a separate BroadBandNoiseAM call, so each gets fresh noise and
                ' its own level rove.
                TaskSignal = BroadBandNoiseAM(AMModulationRate, AMDepthCurrent)
                For ii = 1 To TaskSignal.Length - 1
                    Signal(ii) = TaskSignal(ii)
                    Silence(ii) = 0
                Next
                ' A depth of 0 keeps the envelope at 1, so this burst differs from the modulated
                ' one only in its envelope.
                TaskSignal = BroadBandNoiseAM(AMModulationRate, 0)
                For ii = Intervel + 1 To Signal.Length - 1
                    Signal(ii) = TaskSignal(ii - Intervel - 1)
                    Silence(ii) = 0
                Next
            Else
                TaskSignal = BroadBandNoiseAM(AMModulationRate, 0)
                For ii = 1 To TaskSignal.Length - 1
                    Signal(ii) = TaskSignal(ii)
                    Silence(ii) = 0
                Next
                TaskSignal = BroadBandNoiseAM(AMModulationRate, AMDepthCurrent)
                For ii = Intervel + 1 To Signal.Length - 1
                    Signal(ii) = TaskSignal(ii - Intervel - 1)
                    Silence(ii) = 0
                Next
            End If
            If SoundCardResolution = 16 Then
                If MainStartup.Ear = "L" Or MainStartup.Ear = "l" Then obj.SaveSignalToWaveFile(Signal, Silence, "#.wav", SamplingRate, "B")
                If MainStartup.Ear = "R" Or MainStartup.Ear = "r" Then obj.SaveSignalToWaveFile(Silence, Signal, "#.wav", SamplingRate, "B")
            End If
            If SoundCardResolution = 24 Then
                If MainStartup.Ear = "L" Or MainStartup.Ear = "l" Then obj.SaveSignalTo24BIT_WaveFile(Signal, Silence, "#.wav", SamplingRate)
                If MainStartup.Ear = "R" Or MainStartup.Ear = "r" Then obj.SaveSignalTo24BIT_WaveFile(Silence, Signal, "#.wav", SamplingRate)
            End If
        End If

        If Method = "3 AFC" Then
            Intervel = Int((SignalDuration + isi) * SamplingRate)
            ReDim Signal(Math.Max(Int((3 * SignalDuration + 2 * isi) * SamplingRate), 2 * Intervel + CInt(SignalDuration * SamplingRate)))
            ReDim Silence(Math.Max(Int((3 * SignalDuration + 2 * isi) * SamplingRate), 2 * Intervel + CInt(SignalDuration * SamplingRate)))
            ReDim TaskSignal(Int(SignalDuration * SamplingRate))
            If ModulatedInterval = 1 Then
                TaskSignal = BroadBandNoiseAM(AMModulationRate, AMDepthCurrent)
                For ii = 1 To TaskSignal.Length - 1
                    Signal(ii) = TaskSignal(ii)
                    Silence(ii) = 0
                Next
                TaskSignal = BroadBandNoiseAM(AMModulationRate, 0)
                For ii = 1 To TaskSignal.Length - 1
                    Signal(Intervel + ii) = TaskSignal(ii)
                    Silence(ii) = 0
                Next
                TaskSignal = BroadBandNoiseAM(AMModulationRate, 0)
                For ii = 1 To TaskSignal.Length - 1
                    Signal(2 * Intervel + ii) = TaskSignal(ii)
                    Silence(ii) = 0
                Next
            End If
            If ModulatedInterval = 2 Then
                TaskSignal = BroadBandNoiseAM(AMModulationRate, 0)
                For ii = 1 To TaskSignal.Length - 1
                    Signal(ii) = TaskSignal(ii)
                    Silence(ii) = 0
                Next
                TaskSignal = BroadBandNoiseAM(AMModulationRate, AMDepthCurrent)
                For ii = 1 To TaskSignal.Length - 1
                    Signal(Intervel + ii) = TaskSignal(ii)
                    Silence(ii) = 0
                Next
                TaskSignal = BroadBandNoiseAM(AMModulationRate, 0)
                For ii = 1 To TaskSignal.Length - 1
                    Signal(2 * Intervel + ii) = TaskSignal(ii)
                    Silence(ii) = 0
                Next
            End If
            If ModulatedInterval = 3 Then
                TaskSignal = BroadBandNoiseAM(AMModulationRate, 0)
                For ii = 1 To TaskSignal.Length - 1
                    Signal(ii) = TaskSignal(ii)
                    Silence(ii) = 0
                Next
                TaskSignal = BroadBandNoiseAM(AMModulationRate, 0)
                For ii = 1 To TaskSignal.Length - 1
                    Signal(Intervel + ii) = TaskSignal(ii)
                    Silence(ii) = 0
                Next
                TaskSignal = BroadBandNoiseAM(AMModulationRate, AMDepthCurrent)
                For ii = 1 To TaskSignal.Length - 1
                    Signal(2 * Intervel + ii) = TaskSignal(ii)
                    Silence(ii) = 0
                Next
            End If
            If SoundCardResolution = 16 Then
                If MainStartup.Ear = "L" Or MainStartup.Ear = "l" Then obj.SaveSignalToWaveFile(Signal, Silence, "#.wav", SamplingRate, "B")
                If MainStartup.Ear = "R" Or MainStartup.Ear = "r" Then obj.SaveSignalToWaveFile(Silence, Signal, "#.wav", SamplingRate, "B")
            End If
            If SoundCardResolution = 24 Then
                If MainStartup.Ear = "L" Or MainStartup.Ear = "l" Then obj.SaveSignalTo24BIT_WaveFile(Signal, Silence, "#.wav", SamplingRate)
                If MainStartup.Ear = "R" Or MainStartup.Ear = "r" Then obj.SaveSignalTo24BIT_WaveFile(Silence, Signal, "#.wav", SamplingRate)
            End If
        End If
        ' Returns the two-element zero array when Method is neither forced-choice string.
        Return Signal
    End Function
#End Region

#Region "Function MakeNarrowBandOfNoise" 'Funtion MakeNarrowBandOfNoise -->> Generate the final narrowband noise, either with AM
    ''' <summary>
    ''' Narrowband counterpart of MakeBroadBandStimuli: the same layout and the same channel choice,
    ''' with bursts from NarrowBandNoiseAM. A ModulatedInterval outside 1 to 3 in "3 AFC" gives a
    ''' silent buffer that is still written to "#.wav".
    ''' </summary>
    Function MakeNarrowBandOfNoise(ByVal ModulatedInterval)
        Dim obj As New NoiseGeneration
        Dim Signal(1) As Double
        Dim Silence(1) As Double
        Dim ii As Integer
        Dim Intervel As Integer
        Dim TaskSignal() As Double
        If Method = "2 AFC" Then
            ReDim Signal(Int((2 * SignalDuration + isi) * SamplingRate))
            ReDim Silence(Int((2 * SignalDuration + isi) * SamplingRate))
            Intervel = Int((SignalDuration + isi) * SamplingRate)
            ReDim TaskSignal(Int(SignalDuration * SamplingRate))
            If ModulatedInterval = 1 Then
                ' Modulated burst at AMDepthCurrent. The other intervals call the same generator
                ' with depth 0, so every interval shares the band and level settings.
                TaskSignal = NarrowBandNoiseAM(AMModulationRate, AMDepthCurrent)
                For ii = 1 To TaskSignal.Length - 1
                    Signal(ii) = TaskSignal(ii)
                    Silence(ii) = 0
                Next
                TaskSignal = NarrowBandNoiseAM(AMModulationRate, 0)
                For ii = Intervel + 1 To Signal.Length - 1
                    Signal(ii) = TaskSignal(ii - Intervel - 1)
                    Silence(ii) = 0
                Next
            Else
                TaskSignal = NarrowBandNoiseAM(AMModulationRate, 0)
                For ii = 1 To TaskSignal.Length - 1
                    Signal(ii) = TaskSignal(ii)
                    Silence(ii) = 0
                Next
                TaskSignal = NarrowBandNoiseAM(AMModulationRate, AMDepthCurrent)
                For ii = Intervel + 1 To Signal.Length - 1
                    Signal(ii) = TaskSignal(ii - Intervel - 1)
                    Silence(ii) = 0
                Next
            End If
            If SoundCardResolution = 16 Then
                If MainStartup.Ear = "L" Or MainStartup.Ear = "l" Then obj.SaveSignalToWaveFile(Signal, Silence, "#.wav", SamplingRate, "B")
                If MainStartup.Ear = "R" Or MainStartup.Ear = "r" Then obj.SaveSignalToWaveFile(Silence, Signal, "#.wav", SamplingRate, "B")
            End If
            If SoundCardResolution = 24 Then
                If MainStartup.Ear = "L" Or MainStartup.Ear = "l" Then obj.SaveSignalTo24BIT_WaveFile(Signal, Silence, "#.wav", SamplingRate)
                If MainStartup.Ear = "R" Or MainStartup.Ear = "r" Then obj.SaveSignalTo24BIT_WaveFile(Silence, Signal, "#.wav", SamplingRate)
            End If
        End If

        If Method = "3 AFC" Then
            Intervel = Int((SignalDuration + isi) * SamplingRate)
            ReDim Signal(Math.Max(Int((3 * SignalDuration + 2 * isi) * SamplingRate), 2 * Intervel + CInt(SignalDuration * SamplingRate)))
            ReDim Silence(Math.Max(Int((3 * SignalDuration + 2 * isi) * SamplingRate), 2 * Intervel + CInt(SignalDuration * SamplingRate)))
            ReDim TaskSignal(Int(SignalDuration * SamplingRate))
            If ModulatedInterval = 1 Then
                TaskSignal = NarrowBandNoiseAM(AMModulationRate, AMDepthCurrent)
                For ii = 1 To TaskSignal.Length - 1
                    Signal(ii) = TaskSignal(ii)
                    Silence(ii) = 0
                Next
                TaskSignal = NarrowBandNoiseAM(AMModulationRate, 0)
                For ii = 1 To TaskSignal.Length - 1
                    Signal(Intervel + ii) = TaskSignal(ii)
                    Silence(ii) = 0
                Next
                TaskSignal = NarrowBandNoiseAM(AMModulationRate, 0)
                For ii = 1 To TaskSignal.Length - 1
                    Signal(2 * Intervel + ii) = TaskSignal(ii)
                    Silence(ii) = 0
                Next
            End If
            If ModulatedInterval = 2 Then
                TaskSignal = NarrowBandNoiseAM(AMModulationRate, 0)
                For ii = 1 To TaskSignal.Length - 1
                    Signal(ii) = TaskSignal(ii)
                    Silence(ii) = 0
                Next
                TaskSignal = NarrowBandNoiseAM(AMModulationRate, AMDepthCurrent)
                For ii = 1 To TaskSignal.Length - 1
                    Signal(Intervel + ii) = TaskSignal(ii)
                    Silence(ii) = 0
                Next
                TaskSignal = NarrowBandNoiseAM(AMModulationRate, 0)
                For ii = 1 To TaskSignal.Length - 1
                    Signal(2 * Intervel + ii) = TaskSignal(ii)
                    Silence(ii) = 0
                Next
            End If
            If ModulatedInterval = 3 Then
                TaskSignal = NarrowBandNoiseAM(AMModulationRate, 0)
                For ii = 1 To TaskSignal.Length - 1
                    Signal(ii) = TaskSignal(ii)
                    Silence(ii) = 0
                Next
                TaskSignal = NarrowBandNoiseAM(AMModulationRate, 0)
                For ii = 1 To TaskSignal.Length - 1
                    Signal(Intervel + ii) = TaskSignal(ii)
                    Silence(ii) = 0
                Next
                TaskSignal = NarrowBandNoiseAM(AMModulationRate, AMDepthCurrent)
                For ii = 1 To TaskSignal.Length - 1
                    Signal(2 * Intervel + ii) = TaskSignal(ii)
                    Silence(ii) = 0
                Next
            End If
            If SoundCardResolution = 16 Then
                If MainStartup.Ear = "L" Or MainStartup.Ear = "l" Then obj.SaveSignalToWaveFile(Signal, Silence, "#.wav", SamplingRate, "B")
                If MainStartup.Ear = "R" Or MainStartup.Ear = "r" Then obj.SaveSignalToWaveFile(Silence, Signal, "#.wav", SamplingRate, "B")
            End If
            If SoundCardResolution = 24 Then
                If MainStartup.Ear = "L" Or MainStartup.Ear = "l" Then obj.SaveSignalTo24BIT_WaveFile(Signal, Silence, "#.wav", SamplingRate)
                If MainStartup.Ear = "R" Or MainStartup.Ear = "r" Then obj.SaveSignalTo24BIT_WaveFile(Silence, Signal, "#.wav", SamplingRate)
            End If
        End If
        ' The returned array is the mono signal, the same data written to the file on the chosen
        ' ear.
        Return Signal
    End Function
#End Region


End Class
