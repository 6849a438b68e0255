''' <summary>
''' Builds backward-masking BMLD stimuli, where each interval plays the probe first, then a gap,
''' then the masker. It writes them to shared arrays on BMLD_1 and to stereo wave files: the probe
''' goes to S#.wav and the masker to N#.wav. All timing, level and type settings are read from
''' BMLD_1 at call time; the noise-band probe also reads its type from BMLD_Trial.ProbeTypeComboBox.
''' Arrays are filled and files saved only when BMLD_1.Method is exactly "2 AFC" or "3 AFC". Every
''' buffer spans the same total duration, so probe and masker files line up. The noise-band probe
''' method also re-dimensions BMLD_1.NOISE, which empties any masker already stored there, so the
''' masker method has to run after it; an N#.wav already saved is not touched.
''' </summary>
Public Class SignalsBackward

    ''' <summary>
    ''' The Load handler is empty, so nothing is prepared on load and each method reads its settings
    ''' only when it is called.
    ''' </summary>
    Public Sub SignalsForward_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Builds the narrow-band-noise probe, places it in the interval given by Interval and saves
    ''' it. Each interval is laid out as probe (BMLDSignalDuration), then gap
    ''' (SignalDelayAheadMasker), then masker (BMLDMaskerDuration), then BMLDisi before the next
    ''' interval. All durations are in ms.
    ''' </summary>
    Public Sub CalculateNoiseBandAsSignalForBMLD_BACKWARD(ByVal Interval)

        Dim TimeI As Integer
        Dim SIG_L(1) As Double
        Dim NOISE_SIG_PROBE_L_toplay As Double()

        Dim SIG_R(1) As Double
        ' Sample delay applied to the right ear of the noise-band probe; it stays 0 for every
        ' probe type except 1.
        Dim GapDelay As Integer
        Dim SignaLenght As Integer
        Dim SignalLengthInSamples As Integer
        Dim temp_SIG_L, temp_SIG_R, temp_Sig_Renamed As Double()
        Dim Start_time_r As Integer
        Dim NOISE_SIG_PROBE_R_toplay As Double()
        Dim ij As Integer
        GapDelay = 0


        ' Probe type 1 converts the right-ear delay from microseconds to samples and truncates the
        ' result: 600 µs at 44100 Hz gives Int(26.46) = 26 samples.
        If BMLD_Trial.ProbeTypeComboBox.SelectedIndex = 1 Then
            GapDelay = Int(BMLD_1.RightEarSignalNoisebandDelay / 1000000 * BMLD_1.SamplingRate)
        Else
            ' Any other probe type also writes 0 back into the shared BMLD_1 delay setting, so a
            ' value entered earlier is lost once another type is used.
            BMLD_1.RightEarSignalNoisebandDelay = 0
            GapDelay = 0
        End If

        Dim ramp_time_r As Double
        ' Probe length in samples, truncated: 250 ms at 44100 Hz gives 11025. The buffers below
        ' get that upper bound, and index 0 is never written by the loops, so it stays 0.
        SignalLengthInSamples = Int(BMLD_1.BMLDSignalDuration / 1000 * BMLD_1.SamplingRate)
        SignaLenght = SignalLengthInSamples
        Dim ARD_Pink As New NoiseGeneration()
        ReDim temp_SIG_L(SignaLenght), temp_SIG_R(SignaLenght), temp_Sig_Renamed(SignaLenght)
        ramp_time_r = BMLD_1.BMLDRamp / 1000

        ' The generator decides the band's length, and the copy loops below run to its last index,
        ' so the band must not be longer than the temp arrays sized above.
        temp_Sig_Renamed = SignalsGeneration.NarrowBandNoiseSignalBMLD()

        ' Types 0 and 1 copy the same band into both ears; type 1 differs only through GapDelay
        ' when the probe is placed.
        If BMLD_Trial.ProbeTypeComboBox.SelectedIndex = 0 Or BMLD_Trial.ProbeTypeComboBox.SelectedIndex = 1 Then ' signal l =s R =s 
            For TimeI = 1 To temp_Sig_Renamed.Length - 1


                temp_SIG_L(TimeI) = temp_Sig_Renamed(TimeI)
                temp_SIG_R(TimeI) = temp_Sig_Renamed(TimeI)
            Next TimeI
        End If


        ' Type 2 inverts the right ear sample by sample, giving the two ears opposite polarity.
        If BMLD_Trial.ProbeTypeComboBox.SelectedIndex = 2 Then 'signal left = s right =-s
            For TimeI = 1 To temp_Sig_Renamed.Length - 1
                temp_SIG_L(TimeI) = temp_Sig_Renamed(TimeI)
                temp_SIG_R(TimeI) = -1 * temp_Sig_Renamed(TimeI)
            Next TimeI
        End If

        ' Type 3 replaces both arrays: the left takes the generated band itself, and the right
        ' takes the result of a second call to the generator.
        If BMLD_Trial.ProbeTypeComboBox.SelectedIndex = 3 Then    'Signal Left=S Right=AntiSignal
            temp_SIG_L = temp_Sig_Renamed
            temp_SIG_R = SignalsGeneration.NarrowBandNoiseSignalBMLD()


        End If

        ' Types 4 and 5 make the same identical copy as type 0; a type outside 0 to 5 leaves both
        ' arrays at zero.
        If BMLD_Trial.ProbeTypeComboBox.SelectedIndex = 4 Or BMLD_Trial.ProbeTypeComboBox.SelectedIndex = 5 Then ' phase

            For TimeI = 1 To temp_Sig_Renamed.Length - 1


                temp_SIG_L(TimeI) = temp_Sig_Renamed(TimeI)
                temp_SIG_R(TimeI) = temp_Sig_Renamed(TimeI)
            Next TimeI
        End If
        ' Each ear is scaled to its own level plus the shared headphone correction. This happens
        ' before the ramp, so the level is set on the unramped waveform.
        DalroLix.NormalizeLevelToExpectedValue(temp_SIG_L, BMLD_1.HeadphonesLevelCorrection + BMLD_1.LeftEarSignalLevel)
        DalroLix.NormalizeLevelToExpectedValue(temp_SIG_R, BMLD_1.HeadphonesLevelCorrection + BMLD_1.RightEarSignalLevel)

        ' The ramp argument is twice the ramp time in samples: a 10 ms ramp at 44100 Hz passes
        ' 882. The returned arrays replace the temp arrays.
        temp_SIG_L = DalroLix.Hanning(BMLD_1.SamplingRate, temp_SIG_L, Int(ramp_time_r * 2 * BMLD_1.SamplingRate))
        temp_SIG_R = DalroLix.Hanning(BMLD_1.SamplingRate, temp_SIG_R, Int(ramp_time_r * 2 * BMLD_1.SamplingRate))


        ' Any other Method value builds and saves nothing here, although the delay, level and ramp
        ' steps above have already run.
        If BMLD_1.Method = "2 AFC" Then

            ' Two intervals plus one ISI: with probe 250 ms, gap 125 ms, masker 250 ms and ISI 500
            ' ms at 44100 Hz, this gives Int((1.25 + 0.5) * 44100) = 77175. Row 0 is unused; rows
            ' 1 and 2 hold left and right.
            ReDim BMLD_1.NOISE_SIGNAL_BACKWARD(2, Int((2 * (BMLD_1.BMLDMaskerDuration + BMLD_1.SignalDelayAheadMasker + BMLD_1.BMLDSignalDuration) / 1000 + BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate))
            ReDim SIG_L(Int((2 * (BMLD_1.BMLDMaskerDuration + BMLD_1.SignalDelayAheadMasker + BMLD_1.BMLDSignalDuration) / 1000 + BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate))
            ReDim SIG_R(Int((2 * (BMLD_1.BMLDMaskerDuration + BMLD_1.SignalDelayAheadMasker + BMLD_1.BMLDSignalDuration) / 1000 + BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate))

            ' Re-dimensioning BMLD_1.NOISE here discards any masker stored there earlier.
            ReDim BMLD_1.NOISE(2, Int((2 * (BMLD_1.BMLDMaskerDuration + BMLD_1.SignalDelayAheadMasker + BMLD_1.BMLDSignalDuration) / 1000 + BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate))

            Start_time_r = Int((BMLD_1.BMLDMaskerDuration + BMLD_1.SignalDelayAheadMasker) / 1000 * BMLD_1.SamplingRate)
            ' Sample index where the second interval begins, one probe, gap, masker and ISI later:
            ' 1125 ms gives Int(49612.5) = 49612.
            ij = Int((BMLD_1.BMLDSignalDuration + BMLD_1.SignalDelayAheadMasker + BMLD_1.BMLDMaskerDuration + BMLD_1.BMLDisi) / 1000 * BMLD_1.SamplingRate)


            ' Interval = 1 puts the probe at the start of the first interval; any other value puts
            ' it in the second.
            If Interval = 1 Then
                For TimeI = 1 To temp_Sig_Renamed.Length - 1

                    SIG_L(TimeI) = temp_SIG_L(TimeI)
                    ' The right ear lands GapDelay samples after the left; the gap and masker time
                    ' that follows leaves room for the shifted tail.
                    SIG_R(TimeI + GapDelay) = temp_SIG_R(TimeI)

                Next TimeI
            Else
                For TimeI = 1 To temp_Sig_Renamed.Length - 1

                    ' The -1 makes the second-interval probe start exactly at index ij, because
                    ' TimeI begins at 1.
                    SIG_L(TimeI + ij - 1) = temp_SIG_L(TimeI)
                    SIG_R(TimeI + ij - 1 + GapDelay) = temp_SIG_R(TimeI)

                Next TimeI

            End If
            ' Samples go first to the shared BMLD_1.NOISE_SIGNAL_BACKWARD array, then are copied
            ' back out into plain arrays for the wave writer.
            For TimeI = 1 To SIG_L.Length - 1
                BMLD_1.NOISE_SIGNAL_BACKWARD(1, TimeI) = SIG_L(TimeI)
                BMLD_1.NOISE_SIGNAL_BACKWARD(2, TimeI) = SIG_R(TimeI)
            Next TimeI


            ReDim NOISE_SIG_PROBE_L_toplay(Int(Int((2 * (BMLD_1.BMLDMaskerDuration + BMLD_1.SignalDelayAheadMasker + BMLD_1.BMLDSignalDuration) / 1000 + BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate)))
            ReDim NOISE_SIG_PROBE_R_toplay(Int(Int((2 * (BMLD_1.BMLDMaskerDuration + BMLD_1.SignalDelayAheadMasker + BMLD_1.BMLDSignalDuration) / 1000 + BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate)))

            For TimeI = 1 To SIG_L.Length - 1
                NOISE_SIG_PROBE_L_toplay(TimeI) = BMLD_1.NOISE_SIGNAL_BACKWARD(1, TimeI)
                NOISE_SIG_PROBE_R_toplay(TimeI) = BMLD_1.NOISE_SIGNAL_BACKWARD(2, TimeI)
            Next TimeI

            ' Only resolutions 16 and 24 save a file; for any other value the shared array is
            ' filled but S#.wav is not written. The 16-bit writer takes an extra "B" argument.
            If BMLD_1.SoundCardResolution = 16 Then ARD_Pink.SaveSignalToWaveFile((NOISE_SIG_PROBE_L_toplay), (NOISE_SIG_PROBE_R_toplay), "S#.wav", BMLD_1.SamplingRate, "B")
            If BMLD_1.SoundCardResolution = 24 Then ARD_Pink.SaveSignalTo24BIT_WaveFile((NOISE_SIG_PROBE_L_toplay), (NOISE_SIG_PROBE_R_toplay), "S#.wav", BMLD_1.SamplingRate)


        End If



        If BMLD_1.Method = "3 AFC" Then


            ' Three intervals and two ISIs: with the example durations this gives Int((1.875 +
            ' 1.0) * 44100) = 126787.
            ReDim BMLD_1.NOISE_SIGNAL_BACKWARD(2, Int((3 * (BMLD_1.BMLDMaskerDuration + BMLD_1.SignalDelayAheadMasker + BMLD_1.BMLDSignalDuration) / 1000 + 2 * BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate))

            ReDim SIG_L(Int((3 * (BMLD_1.BMLDMaskerDuration + BMLD_1.SignalDelayAheadMasker + BMLD_1.BMLDSignalDuration) / 1000 + 2 * BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate))

            ReDim SIG_R(Int((3 * (BMLD_1.BMLDMaskerDuration + BMLD_1.SignalDelayAheadMasker + BMLD_1.BMLDSignalDuration) / 1000 + 2 * BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate))

            ReDim BMLD_1.NOISE(2, Int((3 * (BMLD_1.BMLDMaskerDuration + BMLD_1.SignalDelayAheadMasker + BMLD_1.BMLDSignalDuration) / 1000 + 2 * BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate))

            Dim sigstart As Integer = 1
            ' These Integer assignments round the Double to the nearest value, halves to even,
            ' instead of truncating with Int, so they can differ from a truncated start by one
            ' sample. With the example durations they give 49612 and 99225.
            Dim interval1start As Integer = (BMLD_1.BMLDSignalDuration + BMLD_1.SignalDelayAheadMasker + BMLD_1.BMLDMaskerDuration + BMLD_1.BMLDisi) / 1000 * BMLD_1.SamplingRate
            Dim interval2start As Integer = (2 * BMLD_1.BMLDSignalDuration + 2 * BMLD_1.SignalDelayAheadMasker + 2 * BMLD_1.BMLDMaskerDuration + 2 * BMLD_1.BMLDisi) / 1000 * BMLD_1.SamplingRate

            If Interval = 1 Then
                For TimeI = 1 To temp_Sig_Renamed.Length - 1
                    ' With sigstart = 1, the first-interval probe begins at index 2, one sample
                    ' later than in the 2 AFC branch.
                    SIG_L(TimeI + sigstart) = temp_SIG_L(TimeI)
                    SIG_R(TimeI + sigstart + GapDelay) = temp_SIG_R(TimeI)
                Next TimeI
            End If

            ' An Interval outside 1 to 3 leaves SIG_L and SIG_R silent, so the saved file has no
            ' probe.
            If Interval = 2 Then
                For TimeI = 1 To temp_Sig_Renamed.Length - 1
                    SIG_L(TimeI + interval1start) = temp_SIG_L(TimeI)
                    SIG_R(TimeI + interval1start + GapDelay) = temp_SIG_R(TimeI)
                Next TimeI
            End If

            If Interval = 3 Then
                ' This loop stops one element short, so the final probe sample is not written in
                ' the third interval.
                For TimeI = 1 To temp_Sig_Renamed.Length - 2
                    SIG_L(TimeI + interval2start) = temp_SIG_L(TimeI)
                    SIG_R(TimeI + interval2start + GapDelay) = temp_SIG_R(TimeI)
                Next TimeI
            End If
            For TimeI = 1 To SIG_L.Length - 1
                BMLD_1.NOISE_SIGNAL_BACKWARD(1, TimeI) = SIG_L(TimeI)
                BMLD_1.NOISE_SIGNAL_BACKWARD(2, TimeI) = SIG_R(TimeI)
            Next TimeI


            ReDim NOISE_SIG_PROBE_L_toplay(Int(Int((3 * (BMLD_1.BMLDMaskerDuration + BMLD_1.SignalDelayAheadMasker + BMLD_1.BMLDSignalDuration) / 1000 + 2 * BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate)))
            ReDim NOISE_SIG_PROBE_R_toplay(Int(Int((3 * (BMLD_1.BMLDMaskerDuration + BMLD_1.SignalDelayAheadMasker + BMLD_1.BMLDSignalDuration) / 1000 + 2 * BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate)))

            For TimeI = 1 To SIG_L.Length - 1
                NOISE_SIG_PROBE_L_toplay(TimeI) = BMLD_1.NOISE_SIGNAL_BACKWARD(1, TimeI)
                NOISE_SIG_PROBE_R_toplay(TimeI) = BMLD_1.NOISE_SIGNAL_BACKWARD(2, TimeI)
            Next TimeI

            If BMLD_1.SoundCardResolution = 16 Then ARD_Pink.SaveSignalToWaveFile((NOISE_SIG_PROBE_L_toplay), (NOISE_SIG_PROBE_R_toplay), "S#.wav", BMLD_1.SamplingRate, "B")
            If BMLD_1.SoundCardResolution = 24 Then ARD_Pink.SaveSignalTo24BIT_WaveFile((NOISE_SIG_PROBE_L_toplay), (NOISE_SIG_PROBE_R_toplay), "S#.wav", BMLD_1.SamplingRate)
        End If
    End Sub
    ''' <summary>
    ''' Builds the tone probe with its own frequency, phase and level per ear, places it in the
    ''' interval given by Interval and saves it as S#.wav.
    ''' </summary>
    Public Sub CalculateSineForBMLD_BACKWARD(ByVal Interval)

        Dim SignalProbeToPlay(1) As Double
        Dim TimeI As Integer

        ' Tone length truncated to whole samples; SIG_L and SIG_R get this as their upper bound,
        ' and index 0 stays 0.
        Dim SignalLengthInSamples As Integer = Int(BMLD_1.BMLDSignalDuration / 1000 * BMLD_1.SamplingRate)
        Dim SIG_L(SignalLengthInSamples), SIG_R(SignalLengthInSamples) As Double
        Dim Phase_Radian_L, Phase_Radian_R As Double
        Dim SIG_PROBE_R_toplay(1) As Double


        ' Degrees become radians: 180 gives π, so a left phase of 0 and a right phase of 180 at
        ' equal frequencies gives opposite-polarity tones.
        Phase_Radian_L = 2 * Math.PI * (BMLD_1.LeftEarSignalPhase / 360)
        Phase_Radian_R = 2 * Math.PI * (BMLD_1.RightEarSignalPhase / 360)
        Dim ARD_PINK As New NoiseGeneration()
        If BMLD_1.Method = "2 AFC" Then

            Dim Start_time_r, ij As Integer
            Dim ramp_time_r As Double
            ' Start_time_r holds the total 2 AFC buffer length here, the same duration as the
            ' noise-band probe buffer (77175 samples in the earlier example).
            Start_time_r = Int((2 * (BMLD_1.BMLDMaskerDuration + BMLD_1.SignalDelayAheadMasker + BMLD_1.BMLDSignalDuration) / 1000 + BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate)
            ReDim SignalProbeToPlay(Start_time_r), SIG_PROBE_R_toplay(Start_time_r)

            ReDim BMLD_1.SINE(2, Start_time_r)
            ij = Int((BMLD_1.BMLDSignalDuration + BMLD_1.SignalDelayAheadMasker + BMLD_1.BMLDMaskerDuration + BMLD_1.BMLDisi) / 1000 * BMLD_1.SamplingRate)
            ramp_time_r = BMLD_1.BMLDRamp / 1000
            ' The sine uses sample index TimeI from 1, so the first stored sample is already one
            ' sample period past the set phase. Left and right may use different frequencies.
            For TimeI = 1 To SignalLengthInSamples
                SIG_L(TimeI) = Math.Sin(2 * Math.PI * BMLD_1.LeftEarSignalFrequency * TimeI / BMLD_1.SamplingRate + Phase_Radian_L)
                SIG_R(TimeI) = Math.Sin(2 * Math.PI * BMLD_1.RightEarSignalFrequency * TimeI / BMLD_1.SamplingRate + Phase_Radian_R)
            Next TimeI


            ' Each ear's level is normalized before ramping, as for the noise-band probe.
            DalroLix.NormalizeLevelToExpectedValue(SIG_L, BMLD_1.HeadphonesLevelCorrection + BMLD_1.LeftEarSignalLevel) 'Normalization of the signal to left level
            DalroLix.NormalizeLevelToExpectedValue(SIG_R, BMLD_1.HeadphonesLevelCorrection + BMLD_1.RightEarSignalLevel)

            SIG_L = DalroLix.Hanning(BMLD_1.SamplingRate, SIG_L, Int(ramp_time_r * 2 * BMLD_1.SamplingRate))
            SIG_R = DalroLix.Hanning(BMLD_1.SamplingRate, SIG_R, Int(ramp_time_r * 2 * BMLD_1.SamplingRate))


            ' Interval 1 puts the tone at the start of the buffer; any other value puts it ij
            ' samples later. Both ears start together, because the tone has no per-ear delay.
            If Interval = 1 Then
                For TimeI = 1 To SIG_L.Length - 1

                    SignalProbeToPlay(TimeI) = SIG_L(TimeI)
                    SIG_PROBE_R_toplay(TimeI) = SIG_R(TimeI)
                Next TimeI
            Else
                For TimeI = 1 To SIG_L.Length - 1

                    SignalProbeToPlay(TimeI + ij - 1) = SIG_L(TimeI)
                    SIG_PROBE_R_toplay(TimeI + ij - 1) = SIG_R(TimeI)

                Next TimeI

            End If




            ' SignalType 0, 1 and 2 keep both ears, and the empty blocks for 1 and 2 add nothing.
            ' Type 3 silences the right ear and type 4 the left; any other value leaves
            ' BMLD_1.SINE at zero.
            If BMLD_1.SignalType = 0 Or BMLD_1.SignalType = 1 Or BMLD_1.SignalType = 2 Then
                For TimeI = 1 To SignalProbeToPlay.Length - 1
                    BMLD_1.SINE(1, TimeI) = SignalProbeToPlay(TimeI)
                    BMLD_1.SINE(2, TimeI) = SIG_PROBE_R_toplay(TimeI)

                Next TimeI
            End If
            If BMLD_1.SignalType = 1 Then

            End If
            If BMLD_1.SignalType = 2 Then

            End If
            If BMLD_1.SignalType = 3 Then
                For TimeI = 1 To SignalProbeToPlay.Length - 1
                    BMLD_1.SINE(1, TimeI) = SignalProbeToPlay(TimeI)
                    BMLD_1.SINE(2, TimeI) = 0
                Next TimeI
            End If
            If BMLD_1.SignalType = 4 Then
                For TimeI = 1 To SignalProbeToPlay.Length - 1
                    BMLD_1.SINE(1, TimeI) = 0
                    BMLD_1.SINE(2, TimeI) = SIG_PROBE_R_toplay(TimeI)
                Next TimeI
            End If

            ' Plain copies of the two SINE rows, in the form the wave writers take.
            Dim ProbeToPlay_L(Start_time_r), ProbeToPlay_R(Start_time_r) As Double
            For TimeI = 1 To SignalProbeToPlay.Length - 1

                ProbeToPlay_L(TimeI) = BMLD_1.SINE(1, TimeI)
                ProbeToPlay_R(TimeI) = BMLD_1.SINE(2, TimeI)
            Next TimeI


            ' As with the noise-band probe, only resolutions 16 and 24 write S#.wav.
            If BMLD_1.SoundCardResolution = 16 Then ARD_PINK.SaveSignalToWaveFile(ProbeToPlay_L, ProbeToPlay_R, "S#.wav", BMLD_1.SamplingRate, "B")
            If BMLD_1.SoundCardResolution = 24 Then ARD_PINK.SaveSignalTo24BIT_WaveFile(ProbeToPlay_L, ProbeToPlay_R, "S#.wav", BMLD_1.SamplingRate)

        End If
        'End of 2AFC

        If BMLD_1.Method = "3 AFC" Then
            Dim Start_time_r As Integer
            Dim ramp_time_r As Double

            ' Same total length as the 3 AFC noise-band probe buffer: 126787 samples in the
            ' example.
            Start_time_r = Int((3 * (BMLD_1.BMLDSignalDuration + BMLD_1.SignalDelayAheadMasker + BMLD_1.BMLDMaskerDuration) / 1000 + 2 * BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate)
            ReDim SignalProbeToPlay(Start_time_r), SIG_PROBE_R_toplay(Start_time_r)

            ReDim BMLD_1.SINE(2, Start_time_r)
            Dim start1 As Integer = 1
            ' start2 and start3 round as in the noise-band 3 AFC branch, and start1 = 1 shifts the
            ' first-interval tone one sample later.
            Dim start2 As Integer = (BMLD_1.BMLDSignalDuration + BMLD_1.SignalDelayAheadMasker + BMLD_1.BMLDMaskerDuration + BMLD_1.BMLDisi) / 1000 * BMLD_1.SamplingRate
            Dim start3 As Integer = (2 * BMLD_1.BMLDSignalDuration + 2 * BMLD_1.SignalDelayAheadMasker + 2 * BMLD_1.BMLDMaskerDuration + 2 * BMLD_1.BMLDisi) / 1000 * BMLD_1.SamplingRate

            ramp_time_r = BMLD_1.BMLDRamp / 1000
            For TimeI = 1 To SignalLengthInSamples
                SIG_L(TimeI) = Math.Sin(2 * Math.PI * BMLD_1.LeftEarSignalFrequency * TimeI / BMLD_1.SamplingRate + Phase_Radian_L)
                SIG_R(TimeI) = Math.Sin(2 * Math.PI * BMLD_1.RightEarSignalFrequency * TimeI / BMLD_1.SamplingRate + Phase_Radian_R)
            Next TimeI


            DalroLix.NormalizeLevelToExpectedValue(SIG_L, BMLD_1.HeadphonesLevelCorrection + BMLD_1.LeftEarSignalLevel) 'Normalization of the signal to left level
            DalroLix.NormalizeLevelToExpectedValue(SIG_R, BMLD_1.HeadphonesLevelCorrection + BMLD_1.RightEarSignalLevel)

            SIG_L = DalroLix.Hanning(BMLD_1.SamplingRate, SIG_L, Int(ramp_time_r * 2 * BMLD_1.SamplingRate))
            SIG_R = DalroLix.Hanning(BMLD_1.SamplingRate, SIG_R, Int(ramp_time_r * 2 * BMLD_1.SamplingRate))


            If Interval = 1 Then
                For TimeI = 1 To SIG_L.Length - 1

                    SignalProbeToPlay(TimeI + start1) = SIG_L(TimeI)
                    SIG_PROBE_R_toplay(TimeI + start1) = SIG_R(TimeI)
                Next TimeI
            End If
            If Interval = 2 Then
                For TimeI = 1 To SIG_L.Length - 1

                    SignalProbeToPlay(TimeI + start2) = SIG_L(TimeI)
                    SIG_PROBE_R_toplay(TimeI + start2) = SIG_R(TimeI)

                Next TimeI
            End If
            If Interval = 3 Then
                ' Here too the third-interval loop stops one element short and drops the last tone
                ' sample.
                For TimeI = 1 To SIG_L.Length - 2

                    SignalProbeToPlay(TimeI + start3) = SIG_L(TimeI)
                    SIG_PROBE_R_toplay(TimeI + start3) = SIG_R(TimeI)

                Next TimeI
            End If



            ' Same SignalType mapping as in 2 AFC; multiplying by 0 in types 3 and 4 gives silence
            ' in the other ear.
            If BMLD_1.SignalType = 0 Or BMLD_1.SignalType = 1 Or BMLD_1.SignalType = 2 Then
                For TimeI = 1 To SignalProbeToPlay.Length - 1
                    BMLD_1.SINE(1, TimeI) = SignalProbeToPlay(TimeI)
                    BMLD_1.SINE(2, TimeI) = SIG_PROBE_R_toplay(TimeI)
                Next TimeI
            End If
            If BMLD_1.SignalType = 3 Then
                For TimeI = 1 To SignalProbeToPlay.Length - 1
                    BMLD_1.SINE(1, TimeI) = SignalProbeToPlay(TimeI)
                    BMLD_1.SINE(2, TimeI) = 0 * SIG_PROBE_R_toplay(TimeI)
                Next TimeI
            End If
            If BMLD_1.SignalType = 4 Then
                For TimeI = 1 To SignalProbeToPlay.Length - 1
                    BMLD_1.SINE(1, TimeI) = 0 * SignalProbeToPlay(TimeI)
                    BMLD_1.SINE(2, TimeI) = SIG_PROBE_R_toplay(TimeI)
                Next TimeI
            End If


            Dim ProbeToPlay_L(Start_time_r), ProbeToPlay_R(Start_time_r) As Double
            For TimeI = 1 To SignalProbeToPlay.Length - 1

                ProbeToPlay_L(TimeI) = BMLD_1.SINE(1, TimeI)
                ProbeToPlay_R(TimeI) = BMLD_1.SINE(2, TimeI)
            Next TimeI


            ' As in 2 AFC, a resolution other than 16 or 24 saves no file.
            If BMLD_1.SoundCardResolution = 16 Then ARD_PINK.SaveSignalToWaveFile(ProbeToPlay_L, ProbeToPlay_R, "S#.wav", BMLD_1.SamplingRate, "B")
            If BMLD_1.SoundCardResolution = 24 Then ARD_PINK.SaveSignalTo24BIT_WaveFile(ProbeToPlay_L, ProbeToPlay_R, "S#.wav", BMLD_1.SamplingRate)
        End If
    End Sub
    ''' <summary>
    ''' Places narrow-band maskers after each interval's probe and gap, with no level scaling or
    ''' ramp applied here, then stores them in BMLD_1.NOISE and saves N#.wav.
    ''' </summary>
    Public Sub BMLDMakeNarrowBandOfNoise_BACKWARD(ByVal Interval)
        'This function generates the masker signal that will be used for BMLD threshold calculation

        Dim ARD_Pink As New NoiseGeneration
        Dim PinkNoise(1), PinkNoise2(1) As Double
        Dim TimeI As Integer

        Dim sig_start1, interval1, interval2 As Integer
        Dim NoiseM, NoiseM2 As Double()

        Dim ramp_time_r As Double

        If BMLD_1.Method = "2 AFC" Then

            Dim TotalNoiseLength As Integer
            Dim TotalLenghtOfMasker As Integer
            Dim SignalDelayWithinMasker As Integer
            Dim SecondMaskerSwitch As Integer

            ' Total length matches the probe buffers: 77175 samples with probe 250 ms, gap 125 ms,
            ' masker 250 ms and ISI 500 ms at 44100 Hz.
            TotalNoiseLength = Int((2 * (BMLD_1.BMLDSignalDuration + BMLD_1.SignalDelayAheadMasker + BMLD_1.BMLDMaskerDuration) + BMLD_1.BMLDisi) / 1000 * BMLD_1.SamplingRate)
            ReDim PinkNoise(TotalNoiseLength), PinkNoise2(TotalNoiseLength)
            ReDim BMLD_1.NOISE(2, TotalNoiseLength)

            TotalLenghtOfMasker = Int((BMLD_1.BMLDSignalDuration + BMLD_1.SignalDelayAheadMasker + BMLD_1.BMLDMaskerDuration + BMLD_1.BMLDisi) / 1000 * BMLD_1.SamplingRate)
            ' The first masker starts after the probe plus the gap: Int(0.375 * 44100) =
            ' Int(16537.5) = 16537.
            SignalDelayWithinMasker = Int((BMLD_1.BMLDSignalDuration + BMLD_1.SignalDelayAheadMasker) / 1000 * BMLD_1.SamplingRate)
            ' The second masker starts one full interval plus ISI plus probe and gap later, at
            ' 1500 ms = 66150 samples. A masker of 11025 samples then ends at 77175, the buffer's
            ' upper bound.
            SecondMaskerSwitch = Int((2 * BMLD_1.BMLDSignalDuration + 2 * BMLD_1.SignalDelayAheadMasker + BMLD_1.BMLDMaskerDuration + BMLD_1.BMLDisi) / 1000 * BMLD_1.SamplingRate)

            ' The arrays returned by the generator replace these sizes at once, so the generator's
            ' lengths decide how far the loops run.
            ReDim NoiseM(Int(BMLD_1.BMLDMaskerDuration / 1000 * BMLD_1.SamplingRate)), NoiseM2(Int(BMLD_1.BMLDMaskerDuration / 1000 * BMLD_1.SamplingRate))

            NoiseM = SignalsGeneration.NarrowBandNoiseBMLD()
            NoiseM2 = SignalsGeneration.NarrowBandNoiseBMLD()


            ' In 2 AFC, Interval picks how the ears' maskers relate rather than an interval: 1 gives
            ' the same band in both ears, 2 separate bands. Any other value leaves the first
            ' interval without masker.
            If Interval = 1 Or Interval = 2 Then
                For TimeI = 1 To NoiseM.Length - 1
                    PinkNoise(TimeI + SignalDelayWithinMasker) = NoiseM(TimeI)

                    If Interval = 2 Then
                        PinkNoise2(TimeI + SignalDelayWithinMasker) = NoiseM2(TimeI)
                    Else
                        PinkNoise2(TimeI + SignalDelayWithinMasker) = NoiseM(TimeI)
                    End If
                Next TimeI
            End If

            ' Fresh bands for the second interval; this masker is written for every Interval
            ' value.
            NoiseM = SignalsGeneration.NarrowBandNoiseBMLD()
            NoiseM2 = SignalsGeneration.NarrowBandNoiseBMLD()

            ' Unlike the first-interval loop, this one starts at index 0 and stops one element
            ' before the band's end.
            For TimeI = 0 To NoiseM.Length - 2
                PinkNoise(TimeI + SecondMaskerSwitch) = NoiseM(TimeI)
                ' Interval 2 gives the right ear its own band here too; any other value copies the
                ' left band.
                If Interval = 2 Then
                    PinkNoise2(TimeI + SecondMaskerSwitch) = NoiseM2(TimeI)
                Else
                    PinkNoise2(TimeI + SecondMaskerSwitch) = NoiseM(TimeI)
                End If
            Next TimeI

            ' MaskerType 0 and 2 keep both ears as built. In this branch, separate bands per ear
            ' come from Interval 2, not from MaskerType.
            If BMLD_1.MaskerType = 0 Or BMLD_1.MaskerType = 2 Then
                For TimeI = 1 To PinkNoise.Length - 1


                    BMLD_1.NOISE(1, TimeI) = PinkNoise(TimeI)
                    BMLD_1.NOISE(2, TimeI) = PinkNoise2(TimeI)
                Next TimeI
            End If

            ' Type 1 inverts the right ear against the left.
            If BMLD_1.MaskerType = 1 Then
                For TimeI = 1 To PinkNoise.Length - 1
                    BMLD_1.NOISE(1, TimeI) = PinkNoise(TimeI)
                    BMLD_1.NOISE(2, TimeI) = (-1) * PinkNoise2(TimeI)
                Next TimeI
            End If
            If BMLD_1.MaskerType = 2 Then

            End If
            ' Types 3 and 4 play the left band in one ear only; type 4 sends PinkNoise, not
            ' PinkNoise2, to the right. Any other type leaves NOISE at zero.
            If BMLD_1.MaskerType = 3 Then
                For TimeI = 1 To PinkNoise.Length - 1
                    BMLD_1.NOISE(1, TimeI) = PinkNoise(TimeI)
                    BMLD_1.NOISE(2, TimeI) = 0
                Next TimeI
            End If
            If BMLD_1.MaskerType = 4 Then
                For TimeI = 1 To PinkNoise.Length - 1
                    BMLD_1.NOISE(1, TimeI) = 0
                    BMLD_1.NOISE(2, TimeI) = PinkNoise(TimeI)
                Next TimeI
            End If
            Dim LP1_toplay(TotalNoiseLength), RP2_toplay(TotalNoiseLength) As Double

            For TimeI = 1 To PinkNoise.Length - 1
                LP1_toplay(TimeI) = BMLD_1.NOISE(1, TimeI)
                RP2_toplay(TimeI) = BMLD_1.NOISE(2, TimeI)
            Next TimeI

            ' 16-bit files are written through a shared call on NoiseGeneration and 24-bit files
            ' through the instance; any other resolution saves nothing.
            If BMLD_1.SoundCardResolution = 16 Then NoiseGeneration.SaveSignalToWaveFile((LP1_toplay), (RP2_toplay), "N#.wav", BMLD_1.SamplingRate, "B")
            If BMLD_1.SoundCardResolution = 24 Then ARD_Pink.SaveSignalTo24BIT_WaveFile((LP1_toplay), (RP2_toplay), "N#.wav", BMLD_1.SamplingRate)

        End If


        If BMLD_1.Method = "3 AFC" Then

            Dim TotalNoiseLength As Integer
            ' 3 AFC total length: 126787 samples in the example.
            TotalNoiseLength = Int((3 * (BMLD_1.BMLDSignalDuration + BMLD_1.SignalDelayAheadMasker + BMLD_1.BMLDMaskerDuration) / 1000 + 2 * BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate)
            ReDim PinkNoise(TotalNoiseLength), PinkNoise2(TotalNoiseLength)
            ReDim BMLD_1.NOISE(2, TotalNoiseLength)

            ' Masker starts for the three intervals are 375, 1500 and 2625 ms, or 16537, 66150 and
            ' 115762 samples. The third ends at 115762 + 11025 = 126787, the buffer's last index.
            sig_start1 = Int((BMLD_1.BMLDSignalDuration + BMLD_1.SignalDelayAheadMasker) / 1000 * BMLD_1.SamplingRate)
            interval1 = Int((2 * BMLD_1.BMLDSignalDuration + 2 * BMLD_1.SignalDelayAheadMasker + BMLD_1.BMLDMaskerDuration + BMLD_1.BMLDisi) / 1000 * BMLD_1.SamplingRate)
            interval2 = Int((3 * BMLD_1.BMLDSignalDuration + 3 * BMLD_1.SignalDelayAheadMasker + 2 * BMLD_1.BMLDMaskerDuration + 2 * BMLD_1.BMLDisi) / 1000 * BMLD_1.SamplingRate)

            Dim Pink_F2 As New DalroLix()
            ramp_time_r = BMLD_1.BMLDRamp / 1000

            Dim mask_1 As Double()
            Dim mask_2 As Double()
            ' These sizes are replaced by the generator's arrays below, as in 2 AFC.
            ReDim mask_1(Int(BMLD_1.BMLDMaskerDuration / 1000 * BMLD_1.SamplingRate))
            ReDim mask_2(Int(BMLD_1.BMLDMaskerDuration / 1000 * BMLD_1.SamplingRate))

            ' In 3 AFC, MaskerType 2 rather than Interval selects separate bands per ear. Every
            ' interval gets a masker for Interval 1 to 3; other values leave all maskers silent.
            If Interval = 1 Or Interval = 2 Or Interval = 3 Then
                ' Each interval draws two new bands, and mask_2 is used only when MaskerType is 2.
                mask_1 = SignalsGeneration.NarrowBandNoiseBMLD()
                mask_2 = SignalsGeneration.NarrowBandNoiseBMLD()

                For TimeI = 1 To mask_1.Length - 1
                    PinkNoise(TimeI + sig_start1) = mask_1(TimeI)
                    If BMLD_1.MaskerType = 2 Then
                        PinkNoise2(TimeI + sig_start1) = mask_2(TimeI)
                    Else
                        PinkNoise2(TimeI + sig_start1) = mask_1(TimeI)
                    End If
                Next TimeI

                mask_1 = SignalsGeneration.NarrowBandNoiseBMLD()
                mask_2 = SignalsGeneration.NarrowBandNoiseBMLD()
                For TimeI = 1 To mask_1.Length - 1
                    PinkNoise(TimeI + interval1) = mask_1(TimeI)
                    If BMLD_1.MaskerType = 2 Then
                        PinkNoise2(TimeI + interval1) = mask_2(TimeI)
                    Else
                        PinkNoise2(TimeI + interval1) = mask_1(TimeI)
                    End If

                Next TimeI
                mask_1 = SignalsGeneration.NarrowBandNoiseBMLD()
                mask_2 = SignalsGeneration.NarrowBandNoiseBMLD()
                For TimeI = 1 To mask_1.Length - 1
                    PinkNoise(TimeI + interval2) = mask_1(TimeI)
                    If BMLD_1.MaskerType = 2 Then
                        PinkNoise2(TimeI + interval2) = mask_2(TimeI)
                    Else
                        PinkNoise2(TimeI + interval2) = mask_1(TimeI)
                    End If

                Next TimeI
            End If

            ' Same MaskerType mapping as in 2 AFC, except that type 2 here also means the right
            ' ear got its own bands above.
            If BMLD_1.MaskerType = 0 Or BMLD_1.MaskerType = 2 Then
                For TimeI = 1 To PinkNoise.Length - 1

                    BMLD_1.NOISE(1, TimeI) = PinkNoise(TimeI)
                    BMLD_1.NOISE(2, TimeI) = PinkNoise2(TimeI)
                Next TimeI
            End If

            If BMLD_1.MaskerType = 1 Then
                For TimeI = 1 To PinkNoise.Length - 1
                    BMLD_1.NOISE(1, TimeI) = PinkNoise(TimeI)
                    BMLD_1.NOISE(2, TimeI) = (-1) * PinkNoise2(TimeI)
                Next TimeI
            End If

            If BMLD_1.MaskerType = 2 Then

            End If
            If BMLD_1.MaskerType = 3 Then
                For TimeI = 1 To PinkNoise.Length - 1
                    BMLD_1.NOISE(1, TimeI) = PinkNoise(TimeI)
                    BMLD_1.NOISE(2, TimeI) = 0
                Next TimeI
            End If
            If BMLD_1.MaskerType = 4 Then
                For TimeI = 1 To PinkNoise.Length - 1
                    BMLD_1.NOISE(1, TimeI) = 0
                    BMLD_1.NOISE(2, TimeI) = PinkNoise(TimeI)
                Next TimeI
            End If
            Dim LP1_toplay(TotalNoiseLength), RP2_toplay(TotalNoiseLength) As Double

            For TimeI = 1 To PinkNoise.Length - 1
                LP1_toplay(TimeI) = BMLD_1.NOISE(1, TimeI)
                RP2_toplay(TimeI) = BMLD_1.NOISE(2, TimeI)
            Next TimeI

            ' Saving follows the same resolution rule as in 2 AFC.
            If BMLD_1.SoundCardResolution = 16 Then NoiseGeneration.SaveSignalToWaveFile((LP1_toplay), (RP2_toplay), "N#.wav", BMLD_1.SamplingRate, "B")
            If BMLD_1.SoundCardResolution = 24 Then ARD_Pink.SaveSignalTo24BIT_WaveFile((LP1_toplay), (RP2_toplay), "N#.wav", BMLD_1.SamplingRate)


        End If

    End Sub

End Class
