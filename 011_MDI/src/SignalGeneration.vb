''' <summary>
''' Builds the multi-interval stimuli for a forced-choice trial and writes each trial as a
''' two-channel wave file. MakeSignal, MakeBroadBandStimuli and MakeNarrowBandOfNoise choose a two-
''' or three-interval layout from MainStartup.Method. They call CalculateAMSignal/CalculatePureTone,
''' BroadBandNoiseAM or NarrowBandNoiseAM once per interval and lay the results end to end with
''' silent gaps. Each generator ramps its edges with DalroLix.Hanning, roves and normalizes the
''' level, and all but BroadBandNoiseAM add the sum from GenerateFlankers. Every setting is read
''' from the shared MainStartup and NewFlankers state, so that state must be filled in before any
''' call, and GenerateFlankers writes some of it back. A file is written only when
''' SoundCardResolution is 16 or 24 and Ear is L or R, with the stimulus on that ear and silence on
''' the other, and the stimulus buffer is also returned.
''' </summary>
Public Class SignalGeneration
    ''' <summary>
    ''' Returns the tone trial even when no file is written. The parameter is untyped, so it is
    ''' compared with 1, 2 and 3 through late binding.
    ''' </summary>
    Public Function MakeSignal(ByVal ModulatedInterval) As Double()

        ' Upper bound 1, so if Method is neither "2 AFC" nor "3 AFC" the result is two zero
        ' samples and nothing is saved; both method branches replace this array with ReDim.
        Dim Signal(1) As Double

        Dim SIG_A1() As Double
        Dim SIG_B1() As Double
        Dim SIG_A2() As Double
        Dim SIG_B2() As Double

        Dim i As Integer

        Dim N As NoiseGeneration = New NoiseGeneration

        If MainStartup.Method = "2 AFC" Then
            ' ReDim takes an upper bound, so the buffer holds one sample more than the product.
            ' Example: SignalDuration 0.5 s, isi 0.5 s and SamplingRate 1000 give bound Int(1.5 *
            ' 1000) = 1500, which is 1501 samples.
            ReDim Signal(Int((2 * MainStartup.SignalDuration + MainStartup.isi) * MainStartup.SamplingRate))
            ' SIG_A1 stays all zeros and becomes the channel for the ear that receives no sound.
            ReDim SIG_A1(Int((2 * MainStartup.SignalDuration + MainStartup.isi) * MainStartup.SamplingRate))

            Dim DurSamples As Integer
            ' Start of the second interval, one signal length plus the gap. With the numbers above
            ' DurSamples is 1000, so the second interval fills indices 1001 to 1500.
            DurSamples = Int((MainStartup.SignalDuration + MainStartup.isi) * MainStartup.SamplingRate)
            ' This size is never used, because each generator call below replaces SIG_A2 with its
            ' own array.
            ReDim SIG_A2(Int(MainStartup.SignalDuration * MainStartup.SamplingRate))

            ' ModulatedInterval selects the interval that holds the modulated sound. In the two-interval case
            ' any value other than 1 puts it in the second interval.
            If ModulatedInterval = 1 Then

                ' In the first interval sample i goes to index i from 1 upward, so index 0 of
                ' Signal stays zero.
                SIG_A2 = CalculateAMSignal()
                For i = 1 To SIG_A2.Length - 1
                    Signal(i) = SIG_A2(i)
                    SIG_A1(i) = 0
                Next
                SIG_A2 = CalculatePureTone()
                ' The second interval reads from source index 0, shifted by DurSamples + 1, and
                ' stops at the end of Signal. With the example numbers i runs from 1001 to 1500
                ' and reads tone samples 0 to 499 of the 501 returned.
                For i = DurSamples + 1 To Signal.Length - 1
                    Signal(i) = SIG_A2(i - DurSamples - 1)
                    SIG_A1(i) = 0
                Next

            Else 'xxx=2

                ' Here the reference tone takes the first interval and the modulated sound the
                ' second, with the same copying as in the branch above.
                SIG_A2 = CalculatePureTone()
                For i = 1 To SIG_A2.Length - 1
                    Signal(i) = SIG_A2(i)
                Next
                SIG_A2 = CalculateAMSignal()
                For i = DurSamples + 1 To Signal.Length - 1
                    Signal(i) = SIG_A2(i - DurSamples - 1)
                    SIG_A1(i) = 0
                Next


            End If


            ' Any other resolution, or an Ear value other than L or R in either case, writes no
            ' file, but the buffer is still returned.
            If MainStartup.SoundCardResolution = 16 Then
                If MainStartup.Ear = "L" Or MainStartup.Ear = "l" Then
                    ' For the left ear the stimulus is the first channel argument and the silent
                    ' buffer the second; the right-ear call below swaps them.
                    N.SaveSignalToWaveFile(Signal, SIG_A1, "#.wav", MainStartup.SamplingRate, "B")
                End If
                If MainStartup.Ear = "R" Or MainStartup.Ear = "r" Then
                    N.SaveSignalToWaveFile(SIG_A1, Signal, "#.wav", MainStartup.SamplingRate, "B")
                End If

            End If

            ' Channel placement is the same as above, but the 24-bit writer takes no final "B"
            ' argument.
            If MainStartup.SoundCardResolution = 24 Then

                If MainStartup.Ear = "L" Or MainStartup.Ear = "l" Then
                    N.SaveSignalTo24BIT_WaveFile(Signal, SIG_A1, "#.wav", MainStartup.SamplingRate)
                End If
                If MainStartup.Ear = "R" Or MainStartup.Ear = "r" Then
                    N.SaveSignalTo24BIT_WaveFile(SIG_A1, Signal, "#.wav", MainStartup.SamplingRate)
                End If

            End If


        End If

        If MainStartup.Method = "3 AFC" Then

            ' Three intervals and two gaps. Example: 0.5 s signals, 0.5 s isi and 1000 Hz give
            ' bound 2500, and with DurSamples 1000 the intervals start at offsets 0, 1000 and
            ' 2000.
            ReDim Signal(Int((3 * MainStartup.SignalDuration + 2 * MainStartup.isi) * MainStartup.SamplingRate))
            ReDim SIG_B1(Int((3 * MainStartup.SignalDuration + 2 * MainStartup.isi) * MainStartup.SamplingRate))

            Dim DurSamples As Integer
            ' This is the step between interval starts, used below as 0, DurSamples and 2 *
            ' DurSamples.
            DurSamples = Int((MainStartup.SignalDuration + MainStartup.isi) * MainStartup.SamplingRate)
            ReDim SIG_B2(Int(MainStartup.SignalDuration * MainStartup.SamplingRate))

            ' A value of ModulatedInterval outside 1 to 3 leaves Signal all zeros, and that silent buffer is
            ' still saved below.
            If ModulatedInterval = 1 Then


                ' Unlike the two-interval case, every interval here copies source index i to
                ' offset + i starting at i = 1. So each interval's sample 0 is skipped, and in the
                ' example the third interval ends at 2000 + 500 = 2500, the last index of Signal.
                SIG_B2 = CalculateAMSignal()
                For i = 1 To SIG_B2.Length - 1
                    Signal(i) = SIG_B2(i)
                    SIG_B1(i) = 0
                Next

                ' Each generator call builds a fresh interval, so the roving offset and the
                ' flanker sum are computed anew for every interval.
                SIG_B2 = CalculatePureTone()
                For i = 1 To SIG_B2.Length - 1

                    Signal(DurSamples + i) = SIG_B2(i)
                    SIG_B1(i) = 0
                Next

                SIG_B2 = CalculatePureTone()

                For i = 1 To SIG_B2.Length - 1

                    Signal(2 * DurSamples + i) = SIG_B2(i)
                    SIG_B1(i) = 0
                Next


            End If

            ' The modulated sound goes in the middle interval, with tones before and after.
            If ModulatedInterval = 2 Then
                SIG_B2 = CalculatePureTone()

                For i = 1 To SIG_B2.Length - 1

                    Signal(i) = SIG_B2(i)
                    SIG_B1(i) = 0
                Next

                SIG_B2 = CalculateAMSignal()

                For i = 1 To SIG_B2.Length - 1

                    Signal(DurSamples + i) = SIG_B2(i)
                    SIG_B1(i) = 0
                Next


                SIG_B2 = CalculatePureTone()
                For i = 1 To SIG_B2.Length - 1

                    Signal(2 * DurSamples + i) = SIG_B2(i)
                    SIG_B1(i) = 0
                Next

            End If

            ' The modulated sound goes in the last interval, after two tones.
            If ModulatedInterval = 3 Then

                SIG_B2 = CalculatePureTone()

                For i = 1 To SIG_B2.Length - 1

                    Signal(i) = SIG_B2(i)
                    SIG_B1(i) = 0
                Next

                SIG_B2 = CalculatePureTone()

                For i = 1 To SIG_B2.Length - 1
                    Signal(DurSamples + i) = SIG_B2(i)
                    SIG_B1(i) = 0
                Next

                SIG_B2 = CalculateAMSignal()

                For i = 1 To SIG_B2.Length - 1

                    Signal(2 * DurSamples + i) = SIG_B2(i)
                    SIG_B1(i) = 0
                Next

            End If
            ' Ear is matched after ToUpper here, which accepts the same L and R values as the
            ' explicit checks in the two-interval branch.
            If MainStartup.SoundCardResolution = 16 Then

                If MainStartup.Ear.ToUpper = "L" Then
                    N.SaveSignalToWaveFile(Signal, SIG_B1, "#.wav", MainStartup.SamplingRate, "B")
                End If
                If MainStartup.Ear.ToUpper = "R" Then
                    N.SaveSignalToWaveFile(SIG_B1, Signal, "#.wav", MainStartup.SamplingRate, "B")
                End If
            End If

            If MainStartup.SoundCardResolution = 24 Then
                If MainStartup.Ear.ToUpper = "L" Then
                    N.SaveSignalTo24BIT_WaveFile(Signal, SIG_B1, "#.wav", MainStartup.SamplingRate)
                End If
                If MainStartup.Ear.ToUpper = "R" Then
                    N.SaveSignalTo24BIT_WaveFile(SIG_B1, Signal, "#.wav", MainStartup.SamplingRate)
                End If
            End If


        End If

        ' The caller gets the stimulus buffer alone, without the silent channel that went into the
        ' file.
        Return Signal

    End Function
    ''' <summary>
    ''' The Load handler is empty, so nothing is prepared ahead of time and every setting is read
    ''' from MainStartup when a method runs.
    ''' </summary>
    Public Sub SignalGeneration_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


    End Sub

    ''' <summary>
    ''' Builds one unmodulated tone interval at SignalLevel plus a random roving offset, then mixes
    ''' in the flankers. The tone is normalized before the flankers are added, so the flanker sum
    ''' does not enter the tone's level target.
    ''' </summary>
    Public Function CalculatePureTone() As Double()


        Dim OlFunction As MDI.DalroLix = New MDI.DalroLix
        Dim RiseFall As Double
        Dim TempSig(), Signal(), DelayedSignal() As Double
        Dim i As Integer
        Dim WorkingSignalDurInSamples As Integer
        ' CInt rounds to the nearest integer, whereas the interval offsets in the Make methods use
        ' Int, which truncates. For 0.5 s at 44100 Hz both give 22050.
        WorkingSignalDurInSamples = CInt(MainStartup.SignalDuration * MainStartup.SamplingRate)

        ReDim TempSig(WorkingSignalDurInSamples)
        ReDim Signal(WorkingSignalDurInSamples)
        ReDim DelayedSignal(WorkingSignalDurInSamples)

        RiseFall = MainStartup.RiseFallTime / 1000

        ' Index 0 stays zero, and samples 1 to N hold a 0.99-amplitude sine at SignalFrequency
        ' with phase 2*pi*f*i/fs.
        For i = 1 To WorkingSignalDurInSamples
            TempSig(i) = 0.99 * Math.Sin(2 * Math.PI * MainStartup.SignalFrequency * i / MainStartup.SamplingRate)

        Next
        ' RiseFallTime is in milliseconds and was turned into seconds above; the ramp argument is
        ' twice that, in samples. Example: 10 ms at 44100 Hz gives Int(0.01 * 2 * 44100) = 882.
        TempSig = DalroLix.Hanning(MainStartup.SamplingRate, TempSig, Int(RiseFall * 2 * MainStartup.SamplingRate))
        Dim levelrov As Double
        ' Rnd() lies in [0, 1), so the offset is uniform in [-SignalLevelRoving,
        ' +SignalLevelRoving) dB; with roving 0 the level is fixed.
        levelrov = (Rnd() * 2 - 1) * MainStartup.SignalLevelRoving
        ' The target is UZeroDigital times the dB level turned into an amplitude factor:
        ' SignalLevel -20 with offset 0 gives 10^(-1) = 0.1 times UZeroDigital. The call's result
        ' is not assigned, so any level change reaches TempSig only through the array passed in.
        OlFunction.Normalize_RMS(TempSig, MainStartup.UZeroDigital * 10 ^ ((levelrov + MainStartup.SignalLevel) / 20))

        ' GenerateFlankers returns WorkingSignalDurInSamples + 1 samples, all zero when there are
        ' no flankers, so in that case the sum below leaves the tone unchanged.
        DelayedSignal = GenerateFlankers()

        For i = 1 To WorkingSignalDurInSamples
            TempSig(i) = TempSig(i) + DelayedSignal(i)
        Next


        Return TempSig

    End Function
    ''' <summary>
    ''' Same pipeline as CalculatePureTone (ramp, rove, normalize, add flankers), but the carrier
    ''' has sinusoidal AM of depth AMDepthCurrent and sinusoidal FM of peak deviation Deviation.
    ''' </summary>
    Public Function CalculateAMSignal() As Double()

        Dim OlFunction As MDI.DalroLix = New MDI.DalroLix
        Dim RiseFall As Double
        Dim TempSig(), Signal(), DelayedSignal() As Double
        Dim i As Integer

        Dim WorkingSignalDurInSamples As Integer
        WorkingSignalDurInSamples = CInt(MainStartup.SignalDuration * MainStartup.SamplingRate)

        ReDim TempSig(WorkingSignalDurInSamples)
        ReDim Signal(WorkingSignalDurInSamples)
        ReDim DelayedSignal(WorkingSignalDurInSamples)

        RiseFall = MainStartup.RiseFallTime / 1000

        For i = 1 To WorkingSignalDurInSamples

            ' The envelope is 1 + m*sin(2*pi*fAM*t - phase), with AMFMPhaseShift given in degrees
            ' and turned into radians by pi/180. The FM phase term (Deviation/FMModulationRate)*(1
            ' - cos(2*pi*fFM*t)) has derivative 2*pi*Deviation*sin(2*pi*fFM*t). So the
            ' instantaneous frequency swings between SignalFrequency - Deviation and
            ' SignalFrequency + Deviation, and it starts at the carrier with no phase offset.
            ' FMModulationRate must be nonzero, since Double division by 0 gives Infinity or NaN.
            TempSig(i) = (1 + (MainStartup.AMDepthCurrent) * Math.Sin(2 * Math.PI * MainStartup.AMModulationRate * i / MainStartup.SamplingRate - Math.PI * MainStartup.AMFMPhaseShift / 180)) * _
 Math.Sin(2 * Math.PI * (MainStartup.SignalFrequency) * i / MainStartup.SamplingRate + MainStartup.Deviation / MainStartup.FMModulationRate * (1 - Math.Cos(2 * Math.PI * MainStartup.FMModulationRate * i / MainStartup.SamplingRate)))

        Next i
        ' Ramp length and roving range match CalculatePureTone, so the modulated and reference
        ' intervals share the same onset shape and level spread.
        TempSig = DalroLix.Hanning(MainStartup.SamplingRate, TempSig, Int(RiseFall * 2 * MainStartup.SamplingRate))

        Dim levelrov As Double
        levelrov = (Rnd() * 2 - 1) * MainStartup.SignalLevelRoving

        ' Uses the same level target as CalculatePureTone, computed with its own independent
        ' roving draw.
        OlFunction.Normalize_RMS(TempSig, MainStartup.UZeroDigital * 10 ^ ((levelrov + MainStartup.SignalLevel) / 20))

        ' Flankers are added after normalization, as in CalculatePureTone.
        DelayedSignal = GenerateFlankers()

        For i = 1 To WorkingSignalDurInSamples
            TempSig(i) = TempSig(i) + DelayedSignal(i)

        Next


        Return TempSig
    End Function

    ''' <summary>
    ''' Writes one buffer to both channel arguments of a 16-bit file. The file name is relative, so
    ''' setting the current directory first places the file under ApplicationRootDirectory. The Make
    ''' methods do not set the directory, so their "#.wav" goes wherever the current directory
    ''' points.
    ''' </summary>
    Private Sub SaveSignalFile(ByVal Signal)
        Dim SignalFilename As String = "#.wav"
        System.IO.Directory.SetCurrentDirectory(MainStartup.ApplicationRootDirectory)
        NoiseGeneration.SaveSignalToWaveFile(Signal, Signal, SignalFilename, MainStartup.SamplingRate, "B")

        ' Sets the same directory again after the write.
        System.IO.Directory.SetCurrentDirectory(MainStartup.ApplicationRootDirectory)
    End Sub
    ''' <summary>
    ''' Builds one white-noise interval multiplied by 1 + Index_of_AM*sin(2*pi*AM_RATE*t); with
    ''' Index_of_AM 0 it yields the unmodulated reference. Unlike the other generators it adds no
    ''' flankers.
    ''' </summary>
    Public Function BroadBandNoiseAM(ByVal AM_RATE As Double, ByVal Index_of_AM As Double) As Double()
        Dim RiseFall As Double
        Dim TempSig(), AMSignal() As Double
        Dim i As Integer

        Dim N As NoiseGeneration = New NoiseGeneration


        Dim WorkingSignalDurationInSamples As Integer

        RiseFall = MainStartup.RiseFallTime / 1000

        WorkingSignalDurationInSamples = CInt(MainStartup.SignalDuration * MainStartup.SamplingRate)
        ReDim TempSig(WorkingSignalDurationInSamples)
        ReDim AMSignal(WorkingSignalDurationInSamples)

        ' TempSig is replaced by the array from GenerateWhiteNoise. The loop below indexes up to
        ' AMSignal's upper bound, so that array needs at least WorkingSignalDurationInSamples + 1
        ' elements.
        TempSig = N.GenerateWhiteNoise(MainStartup.SamplingRate, WorkingSignalDurationInSamples)

        For i = 1 To AMSignal.Length - 1
            ' Example: Index_of_AM 0.5 gives an envelope between 0.5 and 1.5. With index 1 the
            ' envelope reaches 0 at the sine's troughs, and values above 1 flip the sign of the
            ' noise there.
            AMSignal(i) = 1 + (Index_of_AM) * Math.Sin(2 * Math.PI * AM_RATE * i / MainStartup.SamplingRate)
            TempSig(i) = TempSig(i) * AMSignal(i)
        Next

        ' The ramp is applied after modulation, so the onset and offset are shaped the same
        ' whatever the depth.
        TempSig = DalroLix.Hanning(MainStartup.SamplingRate, TempSig, Int(RiseFall * 2 * MainStartup.SamplingRate))
        Dim levelrov As Double
        ' 2*(Rnd() - 1/2) is the same uniform [-1, 1) factor that the tone generators write as
        ' Rnd()*2 - 1.
        levelrov = 2 * (Rnd() - 1 / 2) * MainStartup.SignalLevelRoving
        ' Normalize_RMS is called through the class name here, not through an instance as in the
        ' tone generators.
        DalroLix.Normalize_RMS(TempSig, MainStartup.UZeroDigital * 10 ^ ((levelrov + MainStartup.SignalLevel) / 20))
        Return TempSig


    End Function
    ''' <summary>
    ''' Same as BroadBandNoiseAM, except that the carrier is a band of noise centred on
    ''' SignalFrequency and flankers are added after normalization.
    ''' </summary>
    Public Function NarrowBandNoiseAM(ByVal AM_RATE As Double, ByVal Index_of_AM As Double) As Double()
        Dim RiseFall As Double
        Dim TempSig(), AMSignal(), DelayedSignal() As Double
        Dim i As Integer

        Dim N As NoiseGeneration = New NoiseGeneration


        Dim WorkingSignalDurationInSamples As Integer
        RiseFall = MainStartup.RiseFallTime / 1000


        WorkingSignalDurationInSamples = CInt(MainStartup.SignalDuration * MainStartup.SamplingRate)

        ReDim TempSig(WorkingSignalDurationInSamples)


        ReDim AMSignal(WorkingSignalDurationInSamples)
        ReDim DelayedSignal(WorkingSignalDurationInSamples)

        ' The band edges are SignalFrequency - NBBandwidth/2 and SignalFrequency + NBBandwidth/2;
        ' 1000 Hz with a 100 Hz bandwidth gives 950 to 1050 Hz.
        TempSig = N.GenerateBandNoise(MainStartup.SamplingRate, (MainStartup.SignalFrequency) - 1 / 2 * MainStartup.NBBandwidth, (MainStartup.SignalFrequency) + 1 / 2 * MainStartup.NBBandwidth, WorkingSignalDurationInSamples)

        For i = 1 To AMSignal.Length - 1
            AMSignal(i) = 1 + (Index_of_AM) * Math.Sin(2 * Math.PI * AM_RATE * i / MainStartup.SamplingRate)
            TempSig(i) = TempSig(i) * AMSignal(i)
        Next

        TempSig = DalroLix.Hanning(MainStartup.SamplingRate, TempSig, Int(RiseFall * 2 * MainStartup.SamplingRate))
        Dim levelrov As Double
        levelrov = 2 * (Rnd() - 1 / 2) * MainStartup.SignalLevelRoving
        DalroLix.Normalize_RMS(TempSig, MainStartup.UZeroDigital * 10 ^ ((levelrov + MainStartup.SignalLevel) / 20))

        ' Flankers are mixed in after the level is set, so they do not enter the noise's level
        ' target.
        DelayedSignal = GenerateFlankers()

        For i = 1 To WorkingSignalDurationInSamples
            TempSig(i) = TempSig(i) + DelayedSignal(i)

        Next


        Return TempSig
    End Function


    ''' <summary>
    ''' Broadband-noise version of MakeSignal with the same interval layout and the same ModulatedInterval
    ''' meaning. It returns the stimulus buffer, not the silent one, whichever ear is chosen.
    ''' </summary>
    Public Function MakeBroadBandStimuli(ByVal ModulatedInterval) As Object
        ' SIG_A1 holds the stimulus and SIG_B1 stays silent. If Method is neither value, the
        ' two-element zero SIG_A1 is returned and no file is written.
        Dim SIG_A1(1) As Double
        Dim SIG_B1(1) As Double
        Dim SIG_D2() As Double

        Dim i As Integer

        Dim N As NoiseGeneration = New NoiseGeneration

        If MainStartup.Method = "2 AFC" Then

            ReDim SIG_A1(Int((2 * MainStartup.SignalDuration + MainStartup.isi) * MainStartup.SamplingRate))
            ReDim SIG_B1(Int((2 * MainStartup.SignalDuration + MainStartup.isi) * MainStartup.SamplingRate))

            Dim DurationInSamples As Integer
            DurationInSamples = Int((MainStartup.SignalDuration + MainStartup.isi) * MainStartup.SamplingRate)
            ReDim SIG_D2(Int(MainStartup.SignalDuration * MainStartup.SamplingRate))


            If ModulatedInterval = 1 Then

                ' The target interval uses depth AMDepthCurrent and each reference uses 0. Every
                ' interval comes from a separate BroadBandNoiseAM call with its own roving draw.
                SIG_D2 = BroadBandNoiseAM(MainStartup.AMModulationRate, MainStartup.AMDepthCurrent)
                For i = 1 To SIG_D2.Length - 1
                    SIG_A1(i) = SIG_D2(i)
                    SIG_B1(i) = 0
                Next
                SIG_D2 = BroadBandNoiseAM(MainStartup.AMModulationRate, 0)
                ' The second interval starts at DurationInSamples + 1 and reads from source index
                ' 0, as in MakeSignal.
                For i = DurationInSamples + 1 To SIG_A1.Length - 1
                    SIG_A1(i) = SIG_D2(i - DurationInSamples - 1)
                    SIG_B1(i) = 0
                Next

            Else

                SIG_D2 = BroadBandNoiseAM(MainStartup.AMModulationRate, 0)
                For i = 1 To SIG_D2.Length - 1
                    SIG_A1(i) = SIG_D2(i)
                    SIG_B1(i) = 0
                Next

                SIG_D2 = BroadBandNoiseAM(MainStartup.AMModulationRate, MainStartup.AMDepthCurrent)
                For i = DurationInSamples + 1 To SIG_A1.Length - 1
                    SIG_A1(i) = SIG_D2(i - DurationInSamples - 1)
                    SIG_B1(i) = 0
                Next


            End If

            If MainStartup.SoundCardResolution = 16 Then
                If MainStartup.Ear = "L" Or MainStartup.Ear = "l" Then
                    N.SaveSignalToWaveFile(SIG_A1, SIG_B1, "#.wav", MainStartup.SamplingRate, "B")
                End If
                If MainStartup.Ear = "R" Or MainStartup.Ear = "r" Then
                    N.SaveSignalToWaveFile(SIG_B1, SIG_A1, "#.wav", MainStartup.SamplingRate, "B")
                End If
            End If

            If MainStartup.SoundCardResolution = 24 Then
                If MainStartup.Ear = "L" Or MainStartup.Ear = "l" Then
                    N.SaveSignalTo24BIT_WaveFile(SIG_A1, SIG_B1, "#.wav", MainStartup.SamplingRate)
                End If
                If MainStartup.Ear = "R" Or MainStartup.Ear = "r" Then
                    N.SaveSignalTo24BIT_WaveFile(SIG_B1, SIG_A1, "#.wav", MainStartup.SamplingRate)
                End If
            End If

        End If

        If MainStartup.Method = "3 AFC" Then

            ReDim SIG_A1(Int((3 * MainStartup.SignalDuration + 2 * MainStartup.isi) * MainStartup.SamplingRate))
            ReDim SIG_B1(Int((3 * MainStartup.SignalDuration + 2 * MainStartup.isi) * MainStartup.SamplingRate))


            Dim DurationInSamples As Integer
            DurationInSamples = Int((MainStartup.SignalDuration + MainStartup.isi) * MainStartup.SamplingRate)
            ReDim SIG_D2(Int(MainStartup.SignalDuration * MainStartup.SamplingRate))


            ' The three-interval layout uses offsets 0, DurationInSamples and 2 *
            ' DurationInSamples, and each interval is copied from source index 1. Values outside 1
            ' to 3 leave SIG_A1 silent, and it is still saved.
            If ModulatedInterval = 1 Then
                SIG_D2 = BroadBandNoiseAM(MainStartup.AMModulationRate, MainStartup.AMDepthCurrent)
                For i = 1 To SIG_D2.Length - 1
                    SIG_A1(i) = SIG_D2(i)
                    SIG_B1(i) = 0
                Next

                SIG_D2 = BroadBandNoiseAM(MainStartup.AMModulationRate, 0)

                For i = 1 To SIG_D2.Length - 1

                    SIG_A1(DurationInSamples + i) = SIG_D2(i)
                    SIG_B1(i) = 0
                Next
                SIG_D2 = BroadBandNoiseAM(MainStartup.AMModulationRate, 0)

                For i = 1 To SIG_D2.Length - 1

                    SIG_A1(2 * DurationInSamples + i) = SIG_D2(i)
                    SIG_B1(i) = 0
                Next

            End If
            If ModulatedInterval = 2 Then

                SIG_D2 = BroadBandNoiseAM(MainStartup.AMModulationRate, 0)
                For i = 1 To SIG_D2.Length - 1
                    SIG_A1(i) = SIG_D2(i)
                    SIG_B1(i) = 0
                Next

                SIG_D2 = BroadBandNoiseAM(MainStartup.AMModulationRate, MainStartup.AMDepthCurrent)
                For i = 1 To SIG_D2.Length - 1
                    SIG_A1(DurationInSamples + i) = SIG_D2(i)
                    SIG_B1(i) = 0
                Next

                SIG_D2 = BroadBandNoiseAM(MainStartup.AMModulationRate, 0)

                For i = 1 To SIG_D2.Length - 1
                    SIG_A1(2 * DurationInSamples + i) = SIG_D2(i)
                    SIG_B1(i) = 0
                Next

            End If

            If ModulatedInterval = 3 Then

                SIG_D2 = BroadBandNoiseAM(MainStartup.AMModulationRate, 0)
                For i = 1 To SIG_D2.Length - 1
                    SIG_A1(i) = SIG_D2(i)
                    SIG_B1(i) = 0
                Next

                SIG_D2 = BroadBandNoiseAM(MainStartup.AMModulationRate, 0)
                For i = 1 To SIG_D2.Length - 1
                    SIG_A1(DurationInSamples + i) = SIG_D2(i)
                    SIG_B1(i) = 0
                Next

                SIG_D2 = BroadBandNoiseAM(MainStartup.AMModulationRate, MainStartup.AMDepthCurrent)

                For i = 1 To SIG_D2.Length - 1

                    SIG_A1(2 * DurationInSamples + i) = SIG_D2(i)
                    SIG_B1(i) = 0
                Next

            End If
            ' For the left ear SIG_A1 goes first and for the right ear the two are swapped; SIG_A1
            ' is returned either way.
            If MainStartup.SoundCardResolution = 16 Then
                If MainStartup.Ear = "L" Or MainStartup.Ear = "l" Then
                    N.SaveSignalToWaveFile(SIG_A1, SIG_B1, "#.wav", MainStartup.SamplingRate, "B")
                End If
                If MainStartup.Ear = "R" Or MainStartup.Ear = "r" Then
                    N.SaveSignalToWaveFile(SIG_B1, SIG_A1, "#.wav", MainStartup.SamplingRate, "B")
                End If
            End If

            If MainStartup.SoundCardResolution = 24 Then
                If MainStartup.Ear = "L" Or MainStartup.Ear = "l" Then
                    N.SaveSignalTo24BIT_WaveFile(SIG_A1, SIG_B1, "#.wav", MainStartup.SamplingRate)
                End If
                If MainStartup.Ear = "R" Or MainStartup.Ear = "r" Then
                    N.SaveSignalTo24BIT_WaveFile(SIG_B1, SIG_A1, "#.wav", MainStartup.SamplingRate)
                End If
            End If


        End If
        Return SIG_A1

    End Function


    ''' <summary>
    ''' Narrowband-noise counterpart of MakeBroadBandStimuli, with the same layout,
    ''' ModulatedInterval meaning, file writing and returned buffer. NarrowBandNoiseAM is the
    ''' generator, so every interval includes the flanker sum.
    ''' </summary>
    Public Function MakeNarrowBandOfNoise(ByVal ModulatedInterval) As Object
        Dim SIG_A1(1) As Double
        Dim SIG_B1(1) As Double
        Dim SIG_D2() As Double

        Dim i As Integer

        Dim N As NoiseGeneration = New NoiseGeneration

        If MainStartup.Method = "2 AFC" Then

            ReDim SIG_A1(Int((2 * MainStartup.SignalDuration + MainStartup.isi) * MainStartup.SamplingRate))
            ReDim SIG_B1(Int((2 * MainStartup.SignalDuration + MainStartup.isi) * MainStartup.SamplingRate))
            Dim DurationInSamples As Integer
            DurationInSamples = Int((MainStartup.SignalDuration + MainStartup.isi) * MainStartup.SamplingRate)
            ReDim SIG_D2(Int(MainStartup.SignalDuration * MainStartup.SamplingRate))

            ' Any ModulatedInterval other than 1 puts the modulated band in the second interval.
            If ModulatedInterval = 1 Then

                SIG_D2 = NarrowBandNoiseAM(MainStartup.AMModulationRate, MainStartup.AMDepthCurrent)
                For i = 1 To SIG_D2.Length - 1
                    SIG_A1(i) = SIG_D2(i)
                    SIG_B1(i) = 0
                Next
                ''color step was choosen was the NARROWBAND 
                SIG_D2 = NarrowBandNoiseAM(MainStartup.AMModulationRate, 0)
                For i = DurationInSamples + 1 To SIG_A1.Length - 1
                    SIG_A1(i) = SIG_D2(i - DurationInSamples - 1)
                    SIG_B1(i) = 0
                Next

            Else

                SIG_D2 = NarrowBandNoiseAM(MainStartup.AMModulationRate, 0)
                For i = 1 To SIG_D2.Length - 1
                    SIG_A1(i) = SIG_D2(i)
                    SIG_B1(i) = 0
                Next

                ''color step was choosen was the NARROWBAND 
                SIG_D2 = NarrowBandNoiseAM(MainStartup.AMModulationRate, MainStartup.AMDepthCurrent)
                For i = DurationInSamples + 1 To SIG_A1.Length - 1
                    SIG_A1(i) = SIG_D2(i - DurationInSamples - 1)
                    SIG_B1(i) = 0
                Next


            End If

            If MainStartup.SoundCardResolution = 16 Then

                If MainStartup.Ear = "L" Or MainStartup.Ear = "l" Then

                    N.SaveSignalToWaveFile(SIG_A1, SIG_B1, "#.wav", MainStartup.SamplingRate, "B")
                End If
                If MainStartup.Ear = "R" Or MainStartup.Ear = "r" Then
                    N.SaveSignalToWaveFile(SIG_B1, SIG_A1, "#.wav", MainStartup.SamplingRate, "B")
                End If
            End If

            If MainStartup.SoundCardResolution = 24 Then

                If MainStartup.Ear = "L" Or MainStartup.Ear = "l" Then
                    N.SaveSignalTo24BIT_WaveFile(SIG_A1, SIG_B1, "#.wav", MainStartup.SamplingRate)
                End If
                If MainStartup.Ear = "R" Or MainStartup.Ear = "r" Then
                    N.SaveSignalTo24BIT_WaveFile(SIG_B1, SIG_A1, "#.wav", MainStartup.SamplingRate)
                End If

            End If
        End If

        If MainStartup.Method = "3 AFC" Then

            ReDim SIG_A1(Int((3 * MainStartup.SignalDuration + 2 * MainStartup.isi) * MainStartup.SamplingRate))
            ReDim SIG_B1(Int((3 * MainStartup.SignalDuration + 2 * MainStartup.isi) * MainStartup.SamplingRate))

            Dim DurationInSamples As Integer
            DurationInSamples = Int((MainStartup.SignalDuration + MainStartup.isi) * MainStartup.SamplingRate)
            ReDim SIG_D2(Int(MainStartup.SignalDuration * MainStartup.SamplingRate))


            ' Values outside 1 to 3 match no branch, so SIG_A1 stays zero and that silent buffer
            ' is still written below.
            If ModulatedInterval = 1 Then
                SIG_D2 = NarrowBandNoiseAM(MainStartup.AMModulationRate, MainStartup.AMDepthCurrent)
                For i = 1 To SIG_D2.Length - 1
                    SIG_A1(i) = SIG_D2(i)
                    SIG_B1(i) = 0
                Next

                SIG_D2 = NarrowBandNoiseAM(MainStartup.AMModulationRate, 0)

                For i = 1 To SIG_D2.Length - 1

                    SIG_A1(DurationInSamples + i) = SIG_D2(i)
                    SIG_B1(i) = 0
                Next

                ''color step was choosen was the NARROWBAND 
                SIG_D2 = NarrowBandNoiseAM(MainStartup.AMModulationRate, 0)

                For i = 1 To SIG_D2.Length - 1

                    SIG_A1(2 * DurationInSamples + i) = SIG_D2(i)
                    SIG_B1(i) = 0
                Next


            End If
            If ModulatedInterval = 2 Then

                SIG_D2 = NarrowBandNoiseAM(MainStartup.AMModulationRate, 0)
                For i = 1 To SIG_D2.Length - 1
                    SIG_A1(i) = SIG_D2(i)
                    SIG_B1(i) = 0
                Next

                ''color step was choosen was the NARROWBAND 
                SIG_D2 = NarrowBandNoiseAM(MainStartup.AMModulationRate, MainStartup.AMDepthCurrent)
                For i = 1 To SIG_D2.Length - 1
                    SIG_A1(DurationInSamples + i) = SIG_D2(i)
                    SIG_B1(i) = 0
                Next

                ''color step was choosen was the NARROWBAND 

                SIG_D2 = NarrowBandNoiseAM(MainStartup.AMModulationRate, 0)

                For i = 1 To SIG_D2.Length - 1
                    SIG_A1(2 * DurationInSamples + i) = SIG_D2(i)
                    SIG_B1(i) = 0
                Next
                ''color step was choosen was the NARROWBAND 

            End If

            If ModulatedInterval = 3 Then


                SIG_D2 = NarrowBandNoiseAM(MainStartup.AMModulationRate, 0)
                For i = 1 To SIG_D2.Length - 1
                    SIG_A1(i) = SIG_D2(i)
                    SIG_B1(i) = 0
                Next

                ''color step was choosen was the NARROWBAND 
                SIG_D2 = NarrowBandNoiseAM(MainStartup.AMModulationRate, 0)
                For i = 1 To SIG_D2.Length - 1
                    SIG_A1(DurationInSamples + i) = SIG_D2(i)
                    SIG_B1(i) = 0
                Next

                ''color step was choosen was the NARROWBAND 

                SIG_D2 = NarrowBandNoiseAM(MainStartup.AMModulationRate, MainStartup.AMDepthCurrent)

                For i = 1 To SIG_D2.Length - 1

                    SIG_A1(2 * DurationInSamples + i) = SIG_D2(i)
                    SIG_B1(i) = 0
                Next

                ''color step was choosen was the NARROWBAND 
            End If
            ' The ear and resolution rules are the same as in the two-interval branch above.
            If MainStartup.SoundCardResolution = 16 Then

                If MainStartup.Ear = "L" Or MainStartup.Ear = "l" Then
                    N.SaveSignalToWaveFile(SIG_A1, SIG_B1, "#.wav", MainStartup.SamplingRate, "B")
                End If
                If MainStartup.Ear = "R" Or MainStartup.Ear = "r" Then
                    N.SaveSignalToWaveFile(SIG_B1, SIG_A1, "#.wav", MainStartup.SamplingRate, "B")
                End If
            End If

            If MainStartup.SoundCardResolution = 24 Then
                If MainStartup.Ear = "L" Or MainStartup.Ear = "l" Then
                    N.SaveSignalTo24BIT_WaveFile(SIG_A1, SIG_B1, "#.wav", MainStartup.SamplingRate)
                End If
                If MainStartup.Ear = "R" Or MainStartup.Ear = "r" Then
                    N.SaveSignalTo24BIT_WaveFile(SIG_B1, SIG_A1, "#.wav", MainStartup.SamplingRate)
                End If

            End If
        End If
        Return (SIG_A1)

    End Function
    ''' <summary>
    ''' Sums every configured tone ("T") or noise ("N") flanker into one buffer of
    ''' WorkingSignalDurInSamples + 1 samples, writes it to fla#.wav for the chosen ear, and returns
    ''' it. Three generators call this once per interval, so fla#.wav is rewritten each time and
    ''' ends up holding the flankers of the last interval generated.
    ''' </summary>
    Function GenerateFlankers() As Double()


        Dim FlankerOutput() As Double
        Dim WorkingSignalDurInSamples As Integer
        WorkingSignalDurInSamples = CInt(MainStartup.SignalDuration * MainStartup.SamplingRate)
        ReDim FlankerOutput(WorkingSignalDurInSamples)

        Dim OlFunction As MDI.DalroLix = New MDI.DalroLix
        Dim RiseFall As Double

        ' With NumberOfFlankers 0 or less, the zero buffer is returned and fla#.wav is left as it
        ' was.
        If MainStartup.NumberOfFlankers > 0 Then
            Dim Flankers() As Double
            Dim flankerdelayed() As Double
            Dim FlankerDelayedAM() As Double

            Dim i As Integer
            ReDim Flankers(WorkingSignalDurInSamples)
            ReDim flankerdelayed(WorkingSignalDurInSamples)

            ReDim FlankerDelayedAM(WorkingSignalDurInSamples)
            RiseFall = MainStartup.RiseFallTime / 1000

            Dim j As Integer
            ' The NewFlankers arrays are read from index 1 to NumberOfFlankers, and a FlankerType
            ' other than "T" or "N" adds nothing.
            For j = 1 To MainStartup.NumberOfFlankers
                If NewFlankers.FlankerType(j) = "T" Then

                    ' These assignments write into the shared NewFlankers arrays, so a zeroed
                    ' deviation or depth stays zeroed for later calls.
                    If NewFlankers.FlankerModulationType(j) = "AM" Then NewFlankers.FlankerFMDeviation(j) = 0
                    If NewFlankers.FlankerModulationType(j) = "FM" Then NewFlankers.FlankerAMDepth(j) = 0
                    ' This overwrites the shared MainStartup.HeadphonesLevelCorrection, which
                    ' keeps the value from the last tone flanker after the call returns.
                    MainStartup.HeadphonesLevelCorrection = ExtraFunctions.HeadPhoneToneCorrection(NewFlankers.FlankerFrequency(j))


                    For i = 1 To WorkingSignalDurInSamples

                        ' Same AM/FM formula as CalculateAMSignal, but FlankerRate serves as both
                        ' the AM and the FM rate and must be nonzero. Example: an "AM" flanker has
                        ' FMDeviation 0, so the phase term vanishes and only the envelope remains.
                        Flankers(i) = (1 + (NewFlankers.FlankerAMDepth(j)) * Math.Sin(2 * Math.PI * NewFlankers.FlankerRate(j) * i / MainStartup.SamplingRate - Math.PI * NewFlankers.FlankerAM_FMDeviationShift(j) / 180)) * _
     Math.Sin(2 * Math.PI * (NewFlankers.FlankerFrequency(j)) * i / MainStartup.SamplingRate + NewFlankers.FlankerFMDeviation(j) / NewFlankers.FlankerRate(j) * (1 - Math.Cos(2 * Math.PI * NewFlankers.FlankerRate(j) * i / MainStartup.SamplingRate)))
                        ' Nothing else writes flankerdelayed, so it stays zero and serves as the
                        ' silent channel in the file write below.
                        flankerdelayed(i) = 0
                    Next i
                    ' Flankers is replaced by the ramped array each time; the next tone flanker
                    ' rewrites indices 1 to WorkingSignalDurInSamples before using it.
                    Flankers = DalroLix.Hanning(MainStartup.SamplingRate, Flankers, Int(RiseFall * 2 * MainStartup.SamplingRate))
                    ' The level target for a tone flanker adds the headphone correction for its
                    ' frequency to FlankerLevel. The result is not assigned, so the level reaches
                    ' Flankers only through the array argument.
                    DalroLix.NormalizeLevelToExpectedValue(Flankers, MainStartup.HeadphonesLevelCorrection + NewFlankers.FlankerLevel(j))

                    For i = 1 To WorkingSignalDurInSamples
                        FlankerOutput(i) += Flankers(i)
                    Next i

                End If
                If NewFlankers.FlankerType(j) = "N" Then

                    ' FlankerRate is passed in two argument positions of this call, and the length
                    ' comes from MainStartup.SignalDuration.
                    FlankerDelayedAM = MainStartup.AMFM_BanfOfNoise(MainStartup.SamplingRate, NewFlankers.FlankerRate(j), NewFlankers.FlankerFMDeviation(j), NewFlankers.FlankerRate(j), NewFlankers.FlankerAMDepth(j), NewFlankers.FlankerAM_FMDeviationShift(j), NewFlankers.FlankerFrequency(j), NewFlankers.FlankerBandwidth(j), MainStartup.SignalDuration)
                    FlankerDelayedAM = DalroLix.Hanning(MainStartup.SamplingRate, FlankerDelayedAM, Int(RiseFall * 2 * MainStartup.SamplingRate))

                    ' A noise flanker gets FlankerLevel alone, without the headphone correction
                    ' used for tone flankers.
                    DalroLix.NormalizeLevelToExpectedValue(FlankerDelayedAM, NewFlankers.FlankerLevel(j))

                    ' This reads up to index WorkingSignalDurInSamples, so AMFM_BanfOfNoise must
                    ' return at least that many samples plus one.
                    For i = 1 To WorkingSignalDurInSamples
                        FlankerOutput(i) += FlankerDelayedAM(i)
                    Next i
                End If
            Next j

            ' Same ear and resolution rules as the Make methods, with the flanker sum on the
            ' chosen ear and the zero buffer on the other.
            If MainStartup.SoundCardResolution = 16 Then
                If MainStartup.Ear = "L" Or MainStartup.Ear = "l" Then
                    NoiseGeneration.SaveSignalToWaveFile(FlankerOutput, flankerdelayed, "fla#.wav", MainStartup.SamplingRate, "B")
                End If
                If MainStartup.Ear = "R" Or MainStartup.Ear = "r" Then
                    NoiseGeneration.SaveSignalToWaveFile(flankerdelayed, FlankerOutput, "fla#.wav", MainStartup.SamplingRate, "B")
                End If

            End If


            If MainStartup.SoundCardResolution = 24 Then

                If MainStartup.Ear = "L" Or MainStartup.Ear = "l" Then

                    NoiseGeneration.SaveSignalTo24BIT_WaveFile(FlankerOutput, flankerdelayed, "fla#.wav", MainStartup.SamplingRate)
                End If
                If MainStartup.Ear = "R" Or MainStartup.Ear = "r" Then
                    NoiseGeneration.SaveSignalTo24BIT_WaveFile(flankerdelayed, FlankerOutput, "fla#.wav", MainStartup.SamplingRate)
                End If

            End If

        End If


        ' The caller adds this buffer sample by sample to its interval, so the flankers appear
        ' both in fla#.wav and in the trial's file.
        Return FlankerOutput

    End Function


End Class
