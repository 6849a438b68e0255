' Builds the audio for binaural masking-level-difference and forward-masking trials: tones,
' band-limited noise tokens and a probe after a silent gap. These are laid into two-channel
' buffers for two- or three-interval forced-choice presentations. The methods take their
' parameters from the shared BMLD_1 object, and the noise-band target also reads the probe type
' chosen on the BMLD_Trial form, so both must be set before a call. Token builders such as
' NarrowBandNoiseSignalBMLD, NarrowBandNoiseBMLD, NarrowBandNoiseAM and CalculateProbeAndGap each
' return a single array. The layout methods call them, copy each token to an offset within an
' interval, leave the left and right rows in BMLD_1.NOISE_SIGNAL, BMLD_1.SINE or BMLD_1.NOISE, and
' write "S#.wav" or "N#.wav" through NoiseGeneration in 16- or 24-bit form.
Imports System
Imports System.Math
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Runtime.InteropServices.MarshalAsAttribute


Imports System.Drawing.Imaging
Imports System.Drawing.Bitmap
Imports System.Drawing.Point
''' <summary>
''' Has no fields of its own. Every input comes from BMLD_1 or the trial form, and every two-channel
''' result is left in a BMLD_1 array or in a wave file, so a later call replaces what an earlier one
''' stored there.
''' </summary>
Public Class SignalsGeneration
    ''' <summary>
    ''' Returns one channel holding a tone at SignalFrequency that lasts BMLDSignalDuration ms, with
    ''' a Hanning ramp and a level that is randomly jittered around SignalLevel. For example, 300 ms
    ''' at 44100 Hz gives 13230 points, so the array runs from 0 to 13230, and element 0 is never
    ''' written and stays zero.
    ''' </summary>
    Public Function CalculatePureTone() As Double()

        Dim DalroLixInstance As DalroLix = New DalroLix

        Dim I, SignalDurationPoints As Integer
        Dim Signal(), RectifiedSignal() As Double
        Dim T, RandomAdditionToLevel As Double

        ' Converts milliseconds to samples, and CInt rounds to the nearest integer (ties go to
        ' even). For example, 300 / 1000 * 44100 = 13230.
        SignalDurationPoints = CInt(BMLD_1.BMLDSignalDuration / 1000 * BMLD_1.SamplingRate)
        ReDim Signal(SignalDurationPoints), RectifiedSignal(SignalDurationPoints)

        ' Sets the ramp width in seconds; Hanning receives Int(T * 2 * SamplingRate) samples,
        ' which is 1764 at 44100 Hz.
        T = 0.02 '50 Hz widening of the signal

        For I = 1 To SignalDurationPoints
            Signal(I) = Sin(2 * PI * BMLD_1.SignalFrequency * I / BMLD_1.SamplingRate)
        Next
        ' The ramp is applied before the level is set, so the level normalization below acts on
        ' the already tapered tone; Hanning returns an array that replaces Signal.
        Signal = DalroLix.Hanning(BMLD_1.SamplingRate, Signal, CInt(Int(T * 2 * BMLD_1.SamplingRate)))
        ' Rnd() lies in [0, 1), so the offset lies in [-Range/2, Range/2). For example, a
        ' RandomLevelRange of 6 gives an offset from -3 up to just under +3 around SignalLevel.
        RandomAdditionToLevel = (Rnd() - 0.5) * BMLD_1.RandomLevelRange
        ' Its return value is not used, so the level change reaches the caller by rewriting the
        ' elements of Signal in place.
        Call DalroLix.NormalizeLevelToExpectedValue(Signal, BMLD_1.SignalLevel + RandomAdditionToLevel)
        Return (Signal)
    End Function

    ''' <summary>
    ''' Builds the same ramped, level-jittered single-channel tone as CalculatePureTone from the
    ''' same BMLD_1 fields. The one difference in the order of steps is that the random level offset
    ''' is drawn before the sine is computed instead of after the ramp.
    ''' </summary>
    Public Function CalculateAMSignal() As Double()

        Dim DalroLixInstance As DalroLix = New DalroLix

        Dim I, SignalDurationPoints As Integer
        Dim Signal(), RectifiedSignal() As Double
        Dim T, RandomAdditionToLevel As Double

        SignalDurationPoints = CInt(BMLD_1.BMLDSignalDuration / 1000 * BMLD_1.SamplingRate)
        ReDim Signal(SignalDurationPoints), RectifiedSignal(SignalDurationPoints)

        T = 0.02 '50 Hz widening of the signal

        RandomAdditionToLevel = (Rnd() - 0.5) * BMLD_1.RandomLevelRange

        For I = 1 To SignalDurationPoints
            Signal(I) = Sin(2 * PI * BMLD_1.SignalFrequency * I / BMLD_1.SamplingRate)
        Next
        Signal = DalroLix.Hanning(BMLD_1.SamplingRate, Signal, CInt(Int(T * 2 * BMLD_1.SamplingRate)))
        Call DalroLix.NormalizeLevelToExpectedValue(Signal, BMLD_1.SignalLevel + RandomAdditionToLevel)
        Return (Signal)
    End Function

    ''' <summary>
    ''' Builds the noise-band target for one trial, stores the left ear in row 1 and the right ear
    ''' in row 2 of BMLD_1.NOISE_SIGNAL, and writes S#.wav. Under "2 AFC", Interval 1 places the
    ''' band in the first interval and any other value places it in the second. Under "3 AFC", only
    ''' 1, 2 and 3 place it, and any other value leaves silence. Interval has no declared type, so
    ''' its comparisons follow VB's late-bound rules.
    ''' </summary>
    Public Sub CalculateBandofNoiseAsSIGNALForBMLD(ByVal Interval)
        Dim NoiseGeneration As NoiseGeneration
        Dim N_LE, N_RE, N_LE2, N_RE2, imp_resp_le(), imp_resp_re(), signalstart_LE(), SIGNAL_LE(), SIGNAL_RE() As Double
        Dim SIGNAL_RE2(0 To 1), SIGNAL_LE2(0 To 1) As Double
        Dim signal_card16bit As Boolean
        Dim I, SignalDurationPoints As Integer
        Dim Ramp As Double

        ' At first this is the length of one token; in each method branch below it is reassigned
        ' as the stride from the start of one interval to the start of the next.
        SignalDurationPoints = CInt(BMLD_1.BMLDSignalDuration / 1000 * BMLD_1.SamplingRate)
        ReDim SIGNAL_LE(SignalDurationPoints), SIGNAL_RE(SignalDurationPoints), signalstart_LE(SignalDurationPoints)
        NoiseGeneration = New NoiseGeneration

        If BMLD_1.Method = "2 AFC" Then
            ' Allocates the whole two-interval timeline: two masker durations plus one
            ' inter-stimulus gap. For example, 300 ms maskers and a 500 ms gap at 44100 Hz give
            ' Int(1.1 * 44100) = 48510, so indices run from 0 to 48510. Row 0 of NOISE_SIGNAL is
            ' never filled here.
            ReDim SIGNAL_LE2(0 To CInt(Int((2 * BMLD_1.BMLDMaskerDuration / 1000 + BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate))), SIGNAL_RE2(0 To CInt(Int((2 * BMLD_1.BMLDMaskerDuration / 1000 + BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate))), _
            BMLD_1.NOISE_SIGNAL(0 To 2, 0 To CInt(Int((2 * BMLD_1.BMLDMaskerDuration / 1000 + BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate)))
            ' The stride is one masker plus the gap, for example (0.3 + 0.5) * 44100 = 35280, so
            ' the second interval begins at index 35280.
            SignalDurationPoints = CInt(Int((BMLD_1.BMLDMaskerDuration / 1000 + BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate))

            Dim DalroLixInstance As DalroLix = New DalroLix

            Ramp = BMLD_1.BMLDRamp / 1000
            ' Draws one band token from the left-ear centre frequency and bandwidth; the probe
            ' type below decides how the right ear is derived from it.
            signalstart_LE = NarrowBandNoiseSignalBMLD()

            Dim N_REsample, N_LEsample As Integer
            ' Gives the left-ear onset offset inside an interval, from SignalDelayAheadMasker in
            ' milliseconds.
            N_LEsample = CInt(BMLD_1.SignalDelayAheadMasker / 1000 * BMLD_1.SamplingRate)
            ' Adds the right-ear delay, which is in microseconds (hence / 1000000). For example,
            ' 50 ms plus 500 µs at 44100 Hz gives 2205 + 22.05 = 2227.05, which CInt rounds to
            ' 2227, so the right ear lags the left by 22 samples.
            N_REsample = CInt(BMLD_1.SignalDelayAheadMasker / 1000 * BMLD_1.SamplingRate + BMLD_1.RightEarSignalNoisebandDelay / 1000000 * BMLD_1.SamplingRate)


            ' Probe types 0 and 1 put the same samples in both ears.
            If My.Forms.BMLD_Trial.ProbeTypeComboBox.SelectedIndex = 0 Or My.Forms.BMLD_Trial.ProbeTypeComboBox.SelectedIndex = 1 Then
                For I = 1 To signalstart_LE.Length - 1
                    SIGNAL_LE(I) = signalstart_LE(I)
                    SIGNAL_RE(I) = signalstart_LE(I)
                Next
            End If

            ' Probe type 2 inverts the polarity of the right ear against the left.
            If My.Forms.BMLD_Trial.ProbeTypeComboBox.SelectedIndex = 2 Then
                For I = 1 To signalstart_LE.Length - 1
                    SIGNAL_LE(I) = signalstart_LE(I)
                    SIGNAL_RE(I) = -1 * signalstart_LE(I)
                Next
            End If

            ' Probe type 3 keeps the drawn token for the left ear (the same array object) and
            ' draws a separate, independent token for the right ear.
            If My.Forms.BMLD_Trial.ProbeTypeComboBox.SelectedIndex = 3 Then
                SIGNAL_LE = signalstart_LE
                SIGNAL_RE = NarrowBandNoiseSignalBMLD()
            End If

            ' Probe types 4 and 5 copy the token into both ears, exactly as types 0 and 1 do.
            If My.Forms.BMLD_Trial.ProbeTypeComboBox.SelectedIndex = 4 Or My.Forms.BMLD_Trial.ProbeTypeComboBox.SelectedIndex = 5 Then
                For I = 1 To signalstart_LE.Length - 1
                    SIGNAL_LE(I) = signalstart_LE(I)
                    SIGNAL_RE(I) = signalstart_LE(I)
                Next
            End If
            ' A non-negative InitialPairs selects the starting noiseband levels, and a negative
            ' value selects the per-ear signal levels. Both include HeadphonesLevelCorrection, and
            ' each ear is normalized on its own.
            If BMLD_1.InitialPairs >= 0 Then
                DalroLix.NormalizeLevelToExpectedValue(SIGNAL_LE, BMLD_1.HeadphonesLevelCorrection + BMLD_1.StartingNoisebanLevelLE)
                DalroLix.NormalizeLevelToExpectedValue(SIGNAL_RE, BMLD_1.HeadphonesLevelCorrection + BMLD_1.StartingNoisebanLevelRE)
            Else
                DalroLix.NormalizeLevelToExpectedValue(SIGNAL_LE, BMLD_1.HeadphonesLevelCorrection + BMLD_1.LeftEarSignalLevel)
                DalroLix.NormalizeLevelToExpectedValue(SIGNAL_RE, BMLD_1.HeadphonesLevelCorrection + BMLD_1.RightEarSignalLevel)
            End If

            ' Writes each ear's RMS and InitialPairs to the console for monitoring; this does not
            ' affect the waveform.
            Console.WriteLine("NoiseSignal_L   " & ExtraFunctions.RMS(SIGNAL_LE))
            Console.WriteLine("NoiseSignal_R   " & ExtraFunctions.RMS(SIGNAL_RE))
            Console.WriteLine("BMLD_1.InitialPairs   " & BMLD_1.InitialPairs)

            ' Copies the token into the first interval, shifted by each ear's offset. With the
            ' offsets from the example above, the left ear starts at index 2206 and the right ear
            ' at 2228.
            If Interval = 1 Then 'ODD INTERVAL SELECTION
                For I = 1 To SIGNAL_LE.Length - 1
                    SIGNAL_LE2(I + N_LEsample) = SIGNAL_LE(I)
                    SIGNAL_RE2(I + N_REsample) = SIGNAL_RE(I)
                Next
                ' The target arrays were just created by ReDim, so every position this loop
                ' covers, and every other position not written above, already holds zero.
                For I = SignalDurationPoints + 1 To SIGNAL_LE.Length - 1
                    SIGNAL_LE2(I) = 0
                    SIGNAL_RE2(I) = 0
                Next
            Else  'NOT ODD INTERVAL SELECTION
                ' Clears the first-interval span and then places the token one stride later.
                For I = 1 To SIGNAL_LE.Length - 1
                    SIGNAL_LE2(I) = 0
                    SIGNAL_RE2(I) = 0
                Next
                ' The first left-ear index written is SignalDurationPoints + N_LEsample, for
                ' example 35280 + 2205 = 37485, and the right ear is shifted further by its own
                ' extra delay.
                For I = SignalDurationPoints + 1 To SignalDurationPoints + SIGNAL_LE.Length - 1
                    SIGNAL_LE2(I + N_LEsample - 1) = SIGNAL_LE(I - SignalDurationPoints)
                    ' Only the right-ear write is range-checked, because the interaural delay
                    ' pushes its last samples furthest toward the end of SIGNAL_RE2.
                    If I + N_REsample - 1 < SIGNAL_RE2.Length Then SIGNAL_RE2(I + N_REsample - 1) = SIGNAL_RE(I - SignalDurationPoints)
                Next
            End If
            ' Re-allocates NOISE_SIGNAL, which clears it, so only the rows copied below hold data;
            ' they are filled from index 1.
            ReDim BMLD_1.NOISE_SIGNAL(0 To 2, 0 To CInt(Int((2 * BMLD_1.BMLDMaskerDuration / 1000 + BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate)))
            For I = 1 To SIGNAL_LE2.Length - 1
                BMLD_1.NOISE_SIGNAL(1, I) = SIGNAL_LE2(I)
                BMLD_1.NOISE_SIGNAL(2, I) = SIGNAL_RE2(I)
            Next

            ' Makes separate one-dimensional copies of both ears for the wave-file writer.
            Dim SIGNAL_LE4(), SIGNAL_RE4() As Double
            ReDim SIGNAL_LE4(0 To CInt(Int((2 * BMLD_1.BMLDMaskerDuration / 1000 + BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate)))
            ReDim SIGNAL_RE4(0 To CInt(Int((2 * BMLD_1.BMLDMaskerDuration / 1000 + BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate)))
            For I = 1 To SIGNAL_LE2.Length - 1
                SIGNAL_LE4(I) = SIGNAL_LE2(I)
                SIGNAL_RE4(I) = SIGNAL_RE2(I)
            Next

            ' A resolution of 16 writes a 16-bit file with the "B" argument, and 24 writes a
            ' 24-bit file. Any other value writes no file, although NOISE_SIGNAL is still filled.
            If BMLD_1.SoundCardResolution = 16 Then
                NoiseGeneration.SaveSignalToWaveFile(SIGNAL_LE4, SIGNAL_RE4, "S#.wav", BMLD_1.SamplingRate, "B")
            End If
            If BMLD_1.SoundCardResolution = 24 Then
                NoiseGeneration.SaveSignalTo24BIT_WaveFile(SIGNAL_LE4, SIGNAL_RE4, "S#.wav", BMLD_1.SamplingRate)
            End If
        End If
    ' Allocates the three-interval timeline: three maskers and two gaps. For example, 300 ms
    ' maskers and 500 ms gaps at 44100 Hz give (0.9 + 1.0) * 44100 = 83790.
    If BMLD_1.Method = "3 AFC" Then
            ReDim SIGNAL_LE2(0 To CInt(Int((3 * BMLD_1.BMLDMaskerDuration / 1000 + 2 * BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate))), SIGNAL_RE2(0 To CInt(Int((3 * BMLD_1.BMLDMaskerDuration / 1000 + 2 * BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate))), _
            BMLD_1.NOISE_SIGNAL(0 To 2, 0 To CInt(Int((3 * BMLD_1.BMLDMaskerDuration / 1000 + 2 * BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate)))
            Dim maskerstart_LE(), maskerstart_RE(), distance_between_maskerstart_and_signalstart_LE(), distance_between_maskerstart_and_signalstart_RE(), residual_LE_forsignal(), residual_RE_forsignal(), signalstart_LE3(), signalstart_RE3() As Double
            Dim distance_between_maskerstart_and_signalstart_LEsample, maskerend_longerthansignal_LEsample, distance_between_maskerstart_and_signalstart_REsample, maskerend_longerthansignal_REsample As Integer
            ' Uses the same stride as in 2 AFC, so interval k starts at (k - 1) *
            ' SignalDurationPoints, which is 0, 35280 and 70560 in the example above.
            SignalDurationPoints = CInt(Int((BMLD_1.BMLDMaskerDuration / 1000 + BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate))

            ReDim maskerstart_LE(0 To CInt(Int(BMLD_1.BMLDMaskerDuration / 1000 * BMLD_1.SamplingRate)))
            ReDim distance_between_maskerstart_and_signalstart_LE(0 To CInt(Int((BMLD_1.BMLDMaskerDuration / 1000 + BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate)))
            ReDim signalstart_LE3(0 To CInt(2 * Int((BMLD_1.BMLDMaskerDuration / 1000 + BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate)))

            Ramp = BMLD_1.BMLDRamp / 1000
            ' Draws the token, and the probe-type rules that follow match the 2 AFC branch case
            ' for case.
            signalstart_LE = NarrowBandNoiseSignalBMLD()

            distance_between_maskerstart_and_signalstart_LEsample = CInt(BMLD_1.SignalDelayAheadMasker / 1000 * BMLD_1.SamplingRate)
            ' The right-ear onset again adds the microsecond interaural delay to the shared onset
            ' offset.
            distance_between_maskerstart_and_signalstart_REsample = CInt(BMLD_1.SignalDelayAheadMasker / 1000 * BMLD_1.SamplingRate + BMLD_1.RightEarSignalNoisebandDelay / 1000000 * BMLD_1.SamplingRate)

            If My.Forms.BMLD_Trial.ProbeTypeComboBox.SelectedIndex = 0 Or My.Forms.BMLD_Trial.ProbeTypeComboBox.SelectedIndex = 1 Then
                For I = 1 To signalstart_LE.Length - 1
                    SIGNAL_LE(I) = signalstart_LE(I)
                    SIGNAL_RE(I) = signalstart_LE(I)
                Next
            End If

            If My.Forms.BMLD_Trial.ProbeTypeComboBox.SelectedIndex = 2 Then
                For I = 1 To signalstart_LE.Length - 1
                    SIGNAL_LE(I) = signalstart_LE(I)
                    SIGNAL_RE(I) = -1 * signalstart_LE(I)
                Next
            End If

            If My.Forms.BMLD_Trial.ProbeTypeComboBox.SelectedIndex = 3 Then
                SIGNAL_LE = signalstart_LE
                SIGNAL_RE = NarrowBandNoiseSignalBMLD()
            End If

            If My.Forms.BMLD_Trial.ProbeTypeComboBox.SelectedIndex = 4 Or My.Forms.BMLD_Trial.ProbeTypeComboBox.SelectedIndex = 5 Then
                For I = 1 To signalstart_LE.Length - 1
                    SIGNAL_LE(I) = signalstart_LE(I)
                    SIGNAL_RE(I) = signalstart_LE(I)
                Next
            End If

            ' 3 AFC uses the per-ear signal levels, which Start seeds with the starting noiseband levels.
            DalroLix.NormalizeLevelToExpectedValue(SIGNAL_LE, BMLD_1.HeadphonesLevelCorrection + BMLD_1.LeftEarSignalLevel)
            ' There is no InitialPairs branch here, unlike the 2 AFC path.
            DalroLix.NormalizeLevelToExpectedValue(SIGNAL_RE, BMLD_1.HeadphonesLevelCorrection + BMLD_1.RightEarSignalLevel)

            ' Places the token at the ear offsets within the first interval; the second and third
            ' intervals stay at zero. The loop over the third interval stops at Length - 2, one
            ' sample earlier than the others.
            If Interval = 1 Then  'FIRST INTERVAL HAVING SIGNAL
                For I = 1 To SIGNAL_LE.Length - 1
                    SIGNAL_LE2(I + distance_between_maskerstart_and_signalstart_LEsample) = SIGNAL_LE(I)
                    SIGNAL_RE2(I + distance_between_maskerstart_and_signalstart_REsample) = SIGNAL_RE(I)
                Next
             For I = 1 To SIGNAL_LE.Length - 1
                 SIGNAL_LE2(SignalDurationPoints + I) = 0
                    SIGNAL_RE2(SignalDurationPoints + I) = 0
                Next
            For I = 1 To SIGNAL_LE.Length - 2
                SIGNAL_LE2(2 * SignalDurationPoints + I) = 0
                SIGNAL_RE2(2 * SignalDurationPoints + I) = 0
            Next
            End If

            ' Places the token one stride in and leaves the first and third intervals at zero.
            If Interval = 2 Then  'SECOND INTERVAL HAVING SIGNAL
                For I = 1 To SIGNAL_LE.Length - 1
                    SIGNAL_LE2(I) = 0
                    SIGNAL_RE2(I) = 0
                Next
                For I = 1 To SIGNAL_LE.Length - 1
                    SIGNAL_LE2(SignalDurationPoints + I + distance_between_maskerstart_and_signalstart_LEsample) = SIGNAL_LE(I)
                    SIGNAL_RE2(SignalDurationPoints + I + distance_between_maskerstart_and_signalstart_REsample) = SIGNAL_RE(I)
                Next
                For I = 1 To SIGNAL_LE.Length - 2
                    SIGNAL_LE2(2 * SignalDurationPoints + I) = 0
                    SIGNAL_RE2(2 * SignalDurationPoints + I) = 0
                Next
            End If

            ' Places the token two strides in. The right-ear write is range-checked because its
            ' extra delay comes closest to the end of the timeline.
            If Interval = 3 Then  'THIRD INTERVAL HAVING SIGNAL
                For I = 1 To SIGNAL_LE.Length - 1
                    SIGNAL_LE2(I) = 0
                    SIGNAL_RE2(I) = 0
                Next

                For I = 1 To SIGNAL_LE.Length - 1
                    SIGNAL_LE2(SignalDurationPoints + I) = 0
                    SIGNAL_RE2(SignalDurationPoints + I) = 0
                Next
                For I = 1 To SIGNAL_LE.Length - 2
                    SIGNAL_LE2(2 * SignalDurationPoints + I + distance_between_maskerstart_and_signalstart_LEsample) = SIGNAL_LE(I)
                    ' Skips any right-ear sample whose index would fall at or beyond
                    ' SIGNAL_RE2.Length.
                    If 2 * SignalDurationPoints + I + distance_between_maskerstart_and_signalstart_REsample < SIGNAL_RE2.Length Then SIGNAL_RE2(2 * SignalDurationPoints + I + distance_between_maskerstart_and_signalstart_REsample) = SIGNAL_RE(I)
                Next
            End If

            ' NOISE_SIGNAL is not re-allocated in this branch, so it keeps the zeroed shape it
            ' received alongside SIGNAL_LE2 and SIGNAL_RE2.
            For I = 1 To SIGNAL_LE2.Length - 1
                BMLD_1.NOISE_SIGNAL(1, I) = SIGNAL_LE2(I)
                BMLD_1.NOISE_SIGNAL(2, I) = SIGNAL_RE2(I)
            Next
            Dim SIGNAL_LE4(), SIGNAL_RE4() As Double
            ReDim SIGNAL_LE4(0 To CInt(Int((3 * BMLD_1.BMLDMaskerDuration / 1000 + 2 * BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate)))
            ReDim SIGNAL_RE4(0 To CInt(Int((3 * BMLD_1.BMLDMaskerDuration / 1000 + 2 * BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate)))
            ' Reads the stored rows back into fresh arrays for the writer, which follows the same
            ' 16/24-bit rule as the 2 AFC branch.
            For I = 1 To SIGNAL_LE2.Length - 1
                SIGNAL_LE4(I) = BMLD_1.NOISE_SIGNAL(1, I)
                SIGNAL_RE4(I) = BMLD_1.NOISE_SIGNAL(2, I)
            Next


            If BMLD_1.SoundCardResolution = 16 Then
                NoiseGeneration.SaveSignalToWaveFile(SIGNAL_LE4, SIGNAL_RE4, "S#.wav", BMLD_1.SamplingRate, "B")
            End If
            If BMLD_1.SoundCardResolution = 24 Then
                NoiseGeneration.SaveSignalTo24BIT_WaveFile(SIGNAL_LE4, SIGNAL_RE4, "S#.wav", BMLD_1.SamplingRate)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds the tone target with a separate frequency, phase and level for each ear, places it in
    ''' the chosen interval, keeps only the ears that SignalType allows, stores the result in rows 1
    ''' and 2 of BMLD_1.SINE and writes S#.wav. Both ears use the left-ear onset offset, so
    ''' interaural differences come only from phase, frequency and level, not from a time shift.
    ''' </summary>
    Public Sub CalculateSineForBMLD(ByVal Interval)
        Dim SINE_RE2(0 To 1), SINE_LE2(0 To 1), SINE_LE_phi, SINE_RE_phi, SINE_RE(), SINE_LE() As Double
        Dim NoiseGeneration As NoiseGeneration

        Dim I, SignalDurationPoints As Integer
        Dim Ramp As Double


        SignalDurationPoints = CInt(BMLD_1.BMLDSignalDuration / 1000 * BMLD_1.SamplingRate)

        ReDim SINE_LE(SignalDurationPoints), SINE_RE(SignalDurationPoints)

        ' Converts degrees to radians, so 180 becomes PI. With equal frequencies, left phase 0 and
        ' right phase 180 make the right ear the negation of the left.
        SINE_LE_phi = 2 * PI * (BMLD_1.LeftEarSignalPhase / 360)
        SINE_RE_phi = 2 * PI * (BMLD_1.RightEarSignalPhase / 360)
        NoiseGeneration = New NoiseGeneration

        If BMLD_1.Method = "2 AFC" Then
            ' Uses the same two-interval timeline length as the noise-band target.
            ReDim SINE_LE2(0 To CInt(Int((2 * BMLD_1.BMLDMaskerDuration / 1000 + BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate))), SINE_RE2(0 To CInt(Int((2 * BMLD_1.BMLDMaskerDuration / 1000 + BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate))), _
            BMLD_1.SINE(0 To 2, 0 To CInt(Int((2 * BMLD_1.BMLDMaskerDuration / 1000 + BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate)))
            ' Sets the stride from the start of the first interval to the start of the second.
            SignalDurationPoints = CInt(Int((BMLD_1.BMLDMaskerDuration / 1000 + BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate))

            Dim DalroLixInstance As DalroLix = New DalroLix

            Ramp = BMLD_1.BMLDRamp / 1000


            For I = 1 To SINE_LE.Length - 1
                ' Each ear uses its own frequency, so different values make the interaural phase
                ' drift over the tone.
                SINE_LE(I) = Sin(2 * PI * BMLD_1.LeftEarSignalFrequency * I / BMLD_1.SamplingRate + SINE_LE_phi)
                SINE_RE(I) = Sin(2 * PI * BMLD_1.RightEarSignalFrequency * I / BMLD_1.SamplingRate + SINE_RE_phi)
            Next
            ' Here the level is set before the Hanning ramp, the opposite order from
            ' CalculatePureTone.
            DalroLix.NormalizeLevelToExpectedValue(SINE_LE, BMLD_1.HeadphonesLevelCorrection + BMLD_1.LeftEarSignalLevel)
            DalroLix.NormalizeLevelToExpectedValue(SINE_RE, BMLD_1.HeadphonesLevelCorrection + BMLD_1.RightEarSignalLevel)
            ' The ramp width in samples is Int(BMLDRamp / 1000 * 2 * SamplingRate); for example, a
            ' 20 ms ramp at 44100 Hz gives 1764.
            SINE_LE = DalroLix.Hanning(BMLD_1.SamplingRate, SINE_LE, CInt(Int(Ramp * 2 * BMLD_1.SamplingRate)))
            SINE_RE = DalroLix.Hanning(BMLD_1.SamplingRate, SINE_RE, CInt(Int(Ramp * 2 * BMLD_1.SamplingRate)))

            Dim N_LEsample As Integer
            ' This one offset is applied to both ears.
            N_LEsample = CInt(BMLD_1.SignalDelayAheadMasker / 1000 * BMLD_1.SamplingRate)

            ' Places the tones at the offset in the first interval; the rest of the buffer stays
            ' at zero from ReDim.
            If Interval = 1 Then  'ODD INTERVAL SELECTION
                For I = 1 To SINE_LE.Length - 1
                    SINE_LE2(I + N_LEsample) = SINE_LE(I)
                    SINE_RE2(I + N_LEsample) = SINE_RE(I)
                Next
                For I = SignalDurationPoints + 1 To SINE_LE.Length - 1
                    SINE_LE2(I) = 0
                    SINE_RE2(I) = 0
                Next
            Else  'NOT ODD INTERVAL SELECTION
                For I = 1 To SINE_LE.Length - 1
                    SINE_LE2(I) = 0
                    SINE_RE2(I) = 0
                Next
                ' Places the tones one stride later; the first index written is
                ' SignalDurationPoints + N_LEsample.
                For I = SignalDurationPoints + 1 To SignalDurationPoints + SINE_LE.Length - 1
                    SINE_LE2(I + N_LEsample - 1) = SINE_LE(I - SignalDurationPoints)
                    SINE_RE2(I + N_LEsample - 1) = SINE_RE(I - SignalDurationPoints)
                Next
            End If
            ' SignalType 0, 1 or 2 keeps both ears, 3 keeps the left only and 4 keeps the right
            ' only. Any other value leaves both SINE rows at the zeros from the ReDim above.
            If BMLD_1.SignalType = 0 Or BMLD_1.SignalType = 1 Or BMLD_1.SignalType = 2 Then
                For I = 1 To SINE_LE2.Length - 1
                    BMLD_1.SINE(1, I) = SINE_LE2(I)
                    BMLD_1.SINE(2, I) = SINE_RE2(I)
                Next
            End If

            If BMLD_1.SignalType = 3 Then
                For I = 1 To SINE_LE2.Length - 1
                    BMLD_1.SINE(1, I) = SINE_LE2(I)
                    BMLD_1.SINE(2, I) = 0 * SINE_RE2(I)
                Next
            End If

            If BMLD_1.SignalType = 4 Then
                For I = 1 To SINE_LE2.Length - 1
                    BMLD_1.SINE(1, I) = 0 * SINE_LE2(I)
                    BMLD_1.SINE(2, I) = SINE_RE2(I)
                Next
            End If


            Dim SINE_LE4(), SINE_RE4() As Double
            ' Copies the stored SINE rows into one-dimensional arrays for the wave-file writer.
            ReDim SINE_LE4(0 To CInt(Int((2 * BMLD_1.BMLDMaskerDuration / 1000 + BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate))), SINE_RE4(0 To CInt(Int((2 * BMLD_1.BMLDMaskerDuration / 1000 + BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate)))
            For I = 1 To SINE_LE2.Length - 1
                SINE_LE4(I) = BMLD_1.SINE(1, I)
                SINE_RE4(I) = BMLD_1.SINE(2, I)
            Next

            ' Writes the file only for a resolution of 16 or 24.
            If BMLD_1.SoundCardResolution = 16 Then
                NoiseGeneration.SaveSignalToWaveFile(SINE_LE4, SINE_RE4, "S#.wav", BMLD_1.SamplingRate, "B")
            End If
            If BMLD_1.SoundCardResolution = 24 Then
                NoiseGeneration.SaveSignalTo24BIT_WaveFile(SINE_LE4, SINE_RE4, "S#.wav", BMLD_1.SamplingRate)
            End If
        End If


        ' Uses three maskers and two gaps, as in the noise-band target, with the same per-ear
        ' tone, level and ramp steps as the 2 AFC branch.
        If BMLD_1.Method = "3 AFC" Then
            ReDim SINE_LE2(0 To CInt(Int((3 * BMLD_1.BMLDMaskerDuration / 1000 + 2 * BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate))), SINE_RE2(0 To CInt(Int((3 * BMLD_1.BMLDMaskerDuration / 1000 + 2 * BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate))), _
            BMLD_1.SINE(0 To 2, 0 To CInt(Int((3 * BMLD_1.BMLDMaskerDuration / 1000 + 2 * BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate)))
            Dim maskerstart_LE(), maskerstart_RE(), distance_between_maskerstart_and_signalstart_LE(), distance_between_maskerstart_and_signalstart_RE(), residual_LE_forsignal(), residual_RE_forsignal(), signalstart_LE3(), signalstart_RE3() As Double

            ' Interval k starts at (k - 1) times this stride.
            SignalDurationPoints = CInt(Int((BMLD_1.BMLDMaskerDuration / 1000 + BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate))

            ' Of these arrays, only the length of maskerstart_LE is used: Int(masker seconds *
            ' rate) + 1, which bounds the clearing loops for interval 1.
            ReDim maskerstart_LE(0 To CInt(Int(BMLD_1.BMLDMaskerDuration / 1000 * BMLD_1.SamplingRate))), _
            distance_between_maskerstart_and_signalstart_LE(0 To CInt(Int((BMLD_1.BMLDMaskerDuration / 1000 + BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate))), _
            signalstart_LE3(0 To CInt(2 * Int((BMLD_1.BMLDMaskerDuration / 1000 + BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate)))

            Ramp = BMLD_1.BMLDRamp / 1000

            For I = 1 To SINE_LE.Length - 1
                SINE_LE(I) = Sin(2 * PI * BMLD_1.LeftEarSignalFrequency * I / BMLD_1.SamplingRate + SINE_LE_phi)
                SINE_RE(I) = Sin(2 * PI * BMLD_1.RightEarSignalFrequency * I / BMLD_1.SamplingRate + SINE_RE_phi)
            Next

            DalroLix.NormalizeLevelToExpectedValue(SINE_LE, BMLD_1.HeadphonesLevelCorrection + BMLD_1.LeftEarSignalLevel)
            DalroLix.NormalizeLevelToExpectedValue(SINE_RE, BMLD_1.HeadphonesLevelCorrection + BMLD_1.RightEarSignalLevel)
            SINE_LE = DalroLix.Hanning(BMLD_1.SamplingRate, SINE_LE, CInt(Int(Ramp * 2 * BMLD_1.SamplingRate)))
            SINE_RE = DalroLix.Hanning(BMLD_1.SamplingRate, SINE_RE, CInt(Int(Ramp * 2 * BMLD_1.SamplingRate)))

            Dim distance_between_maskerstart_and_signalstart_LEsample As Integer
            ' The single shared onset offset is used for both ears in all three intervals.
            distance_between_maskerstart_and_signalstart_LEsample = CInt(BMLD_1.SignalDelayAheadMasker / 1000 * BMLD_1.SamplingRate)
            ' Puts the tones in the first interval; the clearing loops then run over the second
            ' and third intervals.
            If Interval = 1 Then  'FIRST INTERVAL HAVING SIGNAL
                For I = 1 To SINE_LE.Length - 1
                    SINE_LE2(I + distance_between_maskerstart_and_signalstart_LEsample) = SINE_LE(I)
                    SINE_RE2(I + distance_between_maskerstart_and_signalstart_LEsample) = SINE_RE(I)
                Next

                For I = 1 To maskerstart_LE.Length - 1
                    SINE_LE2(SignalDurationPoints + I) = 0
                    SINE_RE2(SignalDurationPoints + I) = 0
                Next
                For I = 1 To maskerstart_LE.Length - 2
                    SINE_LE2(2 * SignalDurationPoints + I) = 0
                    SINE_RE2(2 * SignalDurationPoints + I) = 0
                Next
            End If

            ' Puts the tones one stride in; the first and third intervals stay silent.
            If Interval = 2 Then  'SECOND INTERVAL HAVING SIGNAL
                For I = 1 To SINE_LE.Length - 1
                    SINE_LE2(I) = 0
                    SINE_RE2(I) = 0
                Next

                For I = 1 To SINE_LE.Length - 1
                    SINE_LE2(SignalDurationPoints + I + distance_between_maskerstart_and_signalstart_LEsample) = SINE_LE(I)
                    SINE_RE2(SignalDurationPoints + I + distance_between_maskerstart_and_signalstart_LEsample) = SINE_RE(I)
                Next
                For I = 1 To SINE_LE.Length - 2
                    SINE_LE2(2 * SignalDurationPoints + I) = 0
                    SINE_RE2(2 * SignalDurationPoints + I) = 0
                Next
            End If

            ' Puts the tones two strides in. Any Interval other than 1, 2 or 3 leaves the buffer
            ' silent.
            If Interval = 3 Then  'THIRD INTERVAL HAVING SIGNAL
                For I = 1 To SINE_LE.Length - 1
                    SINE_LE2(I) = 0
                    SINE_RE2(I) = 0
                Next

                For I = 1 To SINE_LE.Length - 1
                    SINE_LE2(SignalDurationPoints + I) = 0
                    SINE_RE2(SignalDurationPoints + I) = 0
                Next
                For I = 1 To SINE_LE.Length - 2
                    SINE_LE2(2 * SignalDurationPoints + I + distance_between_maskerstart_and_signalstart_LEsample) = SINE_LE(I)
                    SINE_RE2(2 * SignalDurationPoints + I + distance_between_maskerstart_and_signalstart_LEsample) = SINE_RE(I)
                Next
            End If

            ' Uses the same SignalType ear mapping as in the 2 AFC branch.
            If BMLD_1.SignalType = 0 Or BMLD_1.SignalType = 1 Or BMLD_1.SignalType = 2 Then
                For I = 1 To SINE_LE2.Length - 1
                    BMLD_1.SINE(1, I) = SINE_LE2(I)
                    BMLD_1.SINE(2, I) = SINE_RE2(I)
                Next
            End If

            If BMLD_1.SignalType = 3 Then
                For I = 1 To SINE_LE2.Length - 1
                    BMLD_1.SINE(1, I) = SINE_LE2(I)
                    BMLD_1.SINE(2, I) = 0 * SINE_RE2(I)
                Next
            End If

            If BMLD_1.SignalType = 4 Then
                For I = 1 To SINE_LE2.Length - 1
                    BMLD_1.SINE(1, I) = 0 * SINE_LE2(I)
                    BMLD_1.SINE(2, I) = SINE_RE2(I)
                Next
            End If
            Dim SINE_LE3(), SINE_RE3() As Double
            ' Copies the stored rows out for the wave-file writer.
            ReDim SINE_LE3(0 To CInt(Int((3 * BMLD_1.BMLDMaskerDuration / 1000 + 2 * BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate))), SINE_RE3(0 To CInt(Int((3 * BMLD_1.BMLDMaskerDuration / 1000 + 2 * BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate)))
            For I = 1 To SINE_LE2.Length - 1
                SINE_LE3(I) = BMLD_1.SINE(1, I)
                SINE_RE3(I) = BMLD_1.SINE(2, I)
            Next

            If BMLD_1.SoundCardResolution = 16 Then
                NoiseGeneration.SaveSignalToWaveFile(SINE_LE3, SINE_RE3, "S#.wav", BMLD_1.SamplingRate, "B")
            End If
            If BMLD_1.SoundCardResolution = 24 Then
                NoiseGeneration.SaveSignalTo24BIT_WaveFile(SINE_LE3, SINE_RE3, "S#.wav", BMLD_1.SamplingRate)
            End If
        End If


    End Sub


    ''' <summary>
    ''' Writes one array to both channels as "#.wav". The working directory is set to
    ''' ApplicationRootDirectory before the write so that the relative file name resolves there, and
    ''' it is set to that directory again afterwards.
    ''' </summary>
    Private Sub SaveSignalFile(ByVal Signal)
        Dim FN_noise As String
        FN_noise = "#.wav"

        Directory.SetCurrentDirectory(BMLD_1.ApplicationRootDirectory)
        NoiseGeneration.SaveSignalToWaveFile(Signal, Signal, FN_noise, BMLD_1.SamplingRate, "B")
        Directory.SetCurrentDirectory(BMLD_1.ApplicationRootDirectory)

    End Sub

    ''' <summary>
    ''' Returns one band-noise token lasting BMLDSignalDuration. Its passband spans
    ''' NBCentreFrequency ± NBBandwidth / 2, for example 950 to 1050 Hz for a centre of 1000 and a
    ''' width of 100. It is ramped with T and set to NoiseLevel plus a random offset.
    ''' </summary>
    Public Function NarrowBandNoiseAM(ByVal AM_RATE As Double, ByVal Index_of_AM As Double) As Double()
        Dim NoiseGeneration As NoiseGeneration
        Dim N(), T As Double
        Dim I, SignalDurationPoints As Integer

        NoiseGeneration = New NoiseGeneration

        T = 0.02 '50 Hz widening of the signal
        SignalDurationPoints = CInt(BMLD_1.BMLDSignalDuration / 1000 * BMLD_1.SamplingRate)

        ' The array that GenerateBandNoise returns replaces this allocation.
        ReDim N(SignalDurationPoints)

        N = NoiseGeneration.GenerateBandNoise(BMLD_1.SamplingRate, BMLD_1.NBCentreFrequency - 0.5 * BMLD_1.NBBandwidth, BMLD_1.NBCentreFrequency + 0.5 * BMLD_1.NBBandwidth, SignalDurationPoints)

        Dim RandomAdditionToLevel As Double

        ' At 44100 Hz the ramp covers Int(0.02 * 2 * 44100) = 1764 samples.
        N = DalroLix.Hanning(BMLD_1.SamplingRate, N, CInt(Int(T * 2 * BMLD_1.SamplingRate)))
        ' Draws a uniform offset in [-RandomLevelRange/2, RandomLevelRange/2), so each call to
        ' this function gets a fresh level.
        RandomAdditionToLevel = (Rnd() - 0.5) * BMLD_1.RandomLevelRange
        DalroLix.NormalizeLevelToExpectedValue(N, BMLD_1.NoiseLevel + RandomAdditionToLevel)
        Return (N)
    End Function

    ''' <summary>
    ''' Returns one masker token lasting BMLDMaskerDuration. Noise longer than needed is generated,
    ''' filtered with the headphone coefficients, and the middle K samples are kept. The token is
    ''' then ramped and normalized to the left-ear noise level, or to the right-ear level when
    ''' MaskerType is 4, with no HeadphonesLevelCorrection added.
    ''' </summary>
    Public Function NarrowBandNoiseBMLD() As Double()
        Dim NoiseGeneration As NoiseGeneration
        Dim B(), A(), N(), envelope(), N2(), A2(), DN(), envelope2() As Double
        Dim K, I, SignalDurationPoints As Integer
        Dim Ramp As Double

        NoiseGeneration = New NoiseGeneration
        Dim imp_resp_le(), imp_resp_re() As Double
        Dim filterorder As Integer

        Ramp = BMLD_1.BMLDRamp / 1000

        ' The coefficient file is read on every call, so it must exist in TempDirectory before any
        ' masker or band target is built.
        imp_resp_le = ExtraFunctions.LoadBinWhole(BMLD_1.TempDirectory & "\HeadphonesCoefficients.bin")

        filterorder = imp_resp_le.Length - 1
        '/////////////////////////////////////////////////////////////////////////////////////////////////////
        'Excess of the number of samples is the length of impulse response of the Left headphones filter
        SignalDurationPoints = CInt(BMLD_1.BMLDMaskerDuration / 1000 * BMLD_1.SamplingRate + imp_resp_le.Length - 1)
        ' K is the masker length in samples, for example 13230 for 300 ms at 44100 Hz. The
        ' generated noise is filterorder samples longer, so that K samples remain after the
        ' filter's leading portion is skipped.
        K = CInt(BMLD_1.BMLDMaskerDuration / 1000 * BMLD_1.SamplingRate)
        ReDim N(SignalDurationPoints), N2(K)
        '/////////////////////////////////////////////////////////////////////////////////////////////////////

        ' MaskerType 4 (right ear only) takes the right-ear band, as it takes the right-ear level below.
        If BMLD_1.MaskerType = 4 Then
            ' MaskerType 4 takes the right-ear centre frequency and bandwidth; every other type
            ' takes the left-ear values.
            N = NoiseGeneration.GenerateBandNoise(BMLD_1.SamplingRate, BMLD_1.RightEarNBCentreFrequency - 0.5 * BMLD_1.RightEarNBBandwidth, BMLD_1.RightEarNBCentreFrequency + 0.5 * BMLD_1.RightEarNBBandwidth, SignalDurationPoints)
        Else
            N = NoiseGeneration.GenerateBandNoise(BMLD_1.SamplingRate, BMLD_1.LeftEarNBCentreFrequency - 0.5 * BMLD_1.LeftEarNBBandwidth, BMLD_1.LeftEarNBCentreFrequency + 0.5 * BMLD_1.LeftEarNBBandwidth, SignalDurationPoints)
        End If

        ' Only the left-ear coefficient set is loaded, and it filters the noise for either ear.
        DN = ExtraFunctions.Filtering(N, imp_resp_le)

        'In narrowband noise  -short narrowband noises with cutoff due to Hanning are used  

        For I = 1 To N.Length - 1 - filterorder
            ' Skips the first Int(filterorder / 2) filtered samples. With 512 coefficients,
            ' filterorder is 511 and the copy starts at DN(256). If N has K + 512 elements, the
            ' loop bound N.Length - 1 - filterorder equals K.
            N2(I) = DN(CInt(Int(filterorder / 2) + I))
        Next

        ' The ramp width is Int(BMLDRamp / 1000 * 2 * SamplingRate) samples.
        N2 = DalroLix.Hanning(BMLD_1.SamplingRate, N2, CInt(Int(Ramp * 2 * BMLD_1.SamplingRate)))

        ' The level follows the same ear choice as the band above.
        If BMLD_1.MaskerType = 4 Then
            DalroLix.NormalizeLevelToExpectedValue(N2, BMLD_1.RightEarNoiseLevel)
        Else
            DalroLix.NormalizeLevelToExpectedValue(N2, BMLD_1.LeftEarNoiseLevel)
        End If
        Return (N2)
    End Function

    ''' <summary>
    ''' Returns one target band token lasting BMLDSignalDuration, made with the same generate,
    ''' filter, trim and ramp steps as NarrowBandNoiseBMLD. Its band is LeftEarCF ±
    ''' LeftEarSignalBandwidth / 2. It sets no level, so every caller must normalize the result
    ''' itself.
    ''' </summary>
    Public Function NarrowBandNoiseSignalBMLD() As Double()
        Dim NoiseGeneration As NoiseGeneration
        Dim B(), A(), N(), envelope(), N2(), A2(), DN(), envelope2() As Double
        Dim K, I, SignalDurationPoints As Integer
        Dim Ramp As Double

        NoiseGeneration = New NoiseGeneration
        Dim imp_resp_le(), imp_resp_re() As Double
        Dim filterorder As Integer

        Ramp = BMLD_1.BMLDRamp / 1000

        imp_resp_le = ExtraFunctions.LoadBinWhole(BMLD_1.TempDirectory & "\HeadphonesCoefficients.bin")

        filterorder = imp_resp_le.Length - 1
        '////////////////////////////////////////////////////////////////////////////////////////////////////////
        'Excess of the number of samples is the length of impulse response of the Left headphones filter
        SignalDurationPoints = CInt(BMLD_1.BMLDSignalDuration / 1000 * BMLD_1.SamplingRate + imp_resp_le.Length - 1)
        K = CInt(BMLD_1.BMLDSignalDuration / 1000 * BMLD_1.SamplingRate)
        ' As in the masker builder, N is longer than K by the filter order so the trimmed excerpt
        ' fills K samples.
        ReDim N(SignalDurationPoints), N2(K)
        '////////////////////////////////////////////////////////////////////////////////////////////////////////

        N = NoiseGeneration.GenerateBandNoise(BMLD_1.SamplingRate, BMLD_1.LeftEarCF - 0.5 * BMLD_1.LeftEarSignalBandwidth, BMLD_1.LeftEarCF + 0.5 * BMLD_1.LeftEarSignalBandwidth, SignalDurationPoints)

        DN = ExtraFunctions.Filtering(N, imp_resp_le)

        'In narrowband noise  -short narrowband noises with cutoff due to Hanning are used  

        For I = 1 To N.Length - 1 - filterorder
            ' Reads from Int(filterorder / 2) + 1 onward, the same offset as in
            ' NarrowBandNoiseBMLD.
            N2(I) = DN(CInt(Int(filterorder / 2) + I))
        Next

        N2 = DalroLix.Hanning(BMLD_1.SamplingRate, N2, CInt(Int(Ramp * 2 * BMLD_1.SamplingRate)))

        Return (N2)
    End Function

    ''' <summary>
    ''' Lays independent NarrowBandNoiseAM tokens, one per interval, on one channel, leaves the
    ''' other channel at zero, writes N#.wav and returns the filled channel. The function has no
    ''' declared return type, so it returns Object. If Method is neither "2 AFC" nor "3 AFC", it
    ''' returns the initial two-element array untouched and writes nothing.
    ''' </summary>
    Public Function MakeNarrowBandOfNoise(ByVal Interval)
        Dim NoiseGeneration As NoiseGeneration
        Dim NB_noise_LE(), NB_noise_RE(), NB_noise_LE2(0 To 1), NB_noise_RE2(0 To 1), NARROW_BAND_NOISE() As Double
        Dim I, SignalDurationPoints As Integer

        NoiseGeneration = New NoiseGeneration
        If BMLD_1.Method = "2 AFC" Then
            ' The timeline is two signal durations plus one gap.
            ReDim NB_noise_LE2(0 To CInt(Int((2 * BMLD_1.BMLDSignalDuration / 1000 + BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate))), NB_noise_RE2(0 To CInt(Int((2 * BMLD_1.BMLDSignalDuration / 1000 + BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate)))
            ' This is the stride to the start of the second interval.
            SignalDurationPoints = CInt(Int((BMLD_1.BMLDSignalDuration / 1000 + BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate))
            ReDim NARROW_BAND_NOISE(0 To CInt(Int(BMLD_1.BMLDSignalDuration / 1000 * BMLD_1.SamplingRate)))

            ' Both branches build the same layout, so Interval does not change the result here.
            If Interval = 1 Then
                NARROW_BAND_NOISE = NarrowBandNoiseAM(BMLD_1.AMModulationRate, 0)
                For I = 1 To NARROW_BAND_NOISE.Length - 1
                    NB_noise_LE2(I) = NARROW_BAND_NOISE(I)
                    NB_noise_RE2(I) = 0
                Next
                NARROW_BAND_NOISE = NarrowBandNoiseAM(BMLD_1.AMModulationRate, 0)
                ' The second token starts at stride + 1 and reads from its element 0, running
                ' until the end of the buffer.
                For I = SignalDurationPoints + 1 To NB_noise_LE2.Length - 1
                    NB_noise_LE2(I) = NARROW_BAND_NOISE(I - SignalDurationPoints - 1)
                    NB_noise_RE2(I) = 0
                Next

            Else 'trzeba dla wszystkich pozostałych odpowiedzi: 
                NARROW_BAND_NOISE = NarrowBandNoiseAM(BMLD_1.AMModulationRate, 0)
                For I = 1 To NARROW_BAND_NOISE.Length - 1
                    NB_noise_LE2(I) = NARROW_BAND_NOISE(I)
                    NB_noise_RE2(I) = 0
                Next
                NARROW_BAND_NOISE = NarrowBandNoiseAM(BMLD_1.AMModulationRate, 0)
                For I = SignalDurationPoints + 1 To NB_noise_LE2.Length - 1
                    NB_noise_LE2(I) = NARROW_BAND_NOISE(I - SignalDurationPoints - 1)
                    NB_noise_RE2(I) = 0
                Next

            End If
            ' Ear "L" or "l" passes the noise array first and "R" or "r" passes it second, which
            ' moves the noise to the other channel of the file. Any other Ear value writes no
            ' file.
            If BMLD_1.SoundCardResolution = 16 Then
                If BMLD_1.Ear = "L" Or BMLD_1.Ear = "l" Then NoiseGeneration.SaveSignalToWaveFile(NB_noise_LE2, NB_noise_RE2, "N#.wav", BMLD_1.SamplingRate, "B")
                If BMLD_1.Ear = "R" Or BMLD_1.Ear = "r" Then NoiseGeneration.SaveSignalToWaveFile(NB_noise_RE2, NB_noise_LE2, "N#.wav", BMLD_1.SamplingRate, "B")
            End If
            If BMLD_1.SoundCardResolution = 24 Then
                If BMLD_1.Ear = "L" Or BMLD_1.Ear = "l" Then NoiseGeneration.SaveSignalTo24BIT_WaveFile(NB_noise_LE2, NB_noise_RE2, "N#.wav", BMLD_1.SamplingRate)
                If BMLD_1.Ear = "R" Or BMLD_1.Ear = "r" Then NoiseGeneration.SaveSignalTo24BIT_WaveFile(NB_noise_RE2, NB_noise_LE2, "N#.wav", BMLD_1.SamplingRate)
            End If
        End If
    ' The timeline is three signal durations plus two gaps, with a fresh token in each of the
    ' three intervals.
    If BMLD_1.Method = "3 AFC" Then
            ReDim NB_noise_LE2(0 To CInt(Int((3 * BMLD_1.BMLDSignalDuration / 1000 + 2 * BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate))), NB_noise_RE2(0 To CInt(Int((3 * BMLD_1.BMLDSignalDuration / 1000 + 2 * BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate)))
            SignalDurationPoints = CInt(Int((BMLD_1.BMLDSignalDuration / 1000 + BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate))

            ReDim NARROW_BAND_NOISE(0 To CInt(Int(BMLD_1.BMLDSignalDuration / 1000 * BMLD_1.SamplingRate)))

            ReDim NB_noise_LE(0 To CInt(Int((BMLD_1.BMLDSignalDuration / 1000 + BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate))), NB_noise_RE(0 To CInt(2 * Int((BMLD_1.BMLDSignalDuration / 1000 + BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate)))
            ' The three Interval branches produce the same layout, so Interval only decides
            ' whether tokens are drawn at all; any value other than 1, 2 or 3 leaves the buffer
            ' silent.
            If Interval = 1 Then     'first interval noise
                NARROW_BAND_NOISE = NarrowBandNoiseAM(BMLD_1.AMModulationRate, 0)
                For I = 1 To NARROW_BAND_NOISE.Length - 1
                    NB_noise_LE2(I) = NARROW_BAND_NOISE(I)
                    NB_noise_RE2(I) = 0
                Next
                NARROW_BAND_NOISE = NarrowBandNoiseAM(BMLD_1.AMModulationRate, 0)
                ' The second token goes one stride in. The right-ear array is only ever assigned
                ' zero, so that channel stays silent.
                For I = 1 To NARROW_BAND_NOISE.Length - 1
                    NB_noise_LE2(SignalDurationPoints + I) = NARROW_BAND_NOISE(I)
                    NB_noise_RE2(I) = 0
                Next
                NARROW_BAND_NOISE = NarrowBandNoiseAM(BMLD_1.AMModulationRate, 0)
                For I = 1 To NARROW_BAND_NOISE.Length - 2
                    NB_noise_LE2(2 * SignalDurationPoints + I) = NARROW_BAND_NOISE(I)
                    NB_noise_RE2(I) = 0
                Next
            End If
            If Interval = 2 Then     'second interval noise
                NARROW_BAND_NOISE = NarrowBandNoiseAM(BMLD_1.AMModulationRate, 0)
                For I = 1 To NARROW_BAND_NOISE.Length - 1
                    NB_noise_LE2(I) = NARROW_BAND_NOISE(I)
                    NB_noise_RE2(I) = 0
                Next
                NARROW_BAND_NOISE = NarrowBandNoiseAM(BMLD_1.AMModulationRate, 0)
                For I = 1 To NARROW_BAND_NOISE.Length - 1
                    NB_noise_LE2(SignalDurationPoints + I) = NARROW_BAND_NOISE(I)
                    NB_noise_RE2(I) = 0
                Next
                NARROW_BAND_NOISE = NarrowBandNoiseAM(BMLD_1.AMModulationRate, 0)
                For I = 1 To NARROW_BAND_NOISE.Length - 2
                    NB_noise_LE2(2 * SignalDurationPoints + I) = NARROW_BAND_NOISE(I)
                    NB_noise_RE2(I) = 0
                Next
            End If
            If Interval = 3 Then     ' third interval noise
                NARROW_BAND_NOISE = NarrowBandNoiseAM(BMLD_1.AMModulationRate, 0)
                For I = 1 To NARROW_BAND_NOISE.Length - 1
                    NB_noise_LE2(I) = NARROW_BAND_NOISE(I)
                    NB_noise_RE2(I) = 0
                Next
                NARROW_BAND_NOISE = NarrowBandNoiseAM(BMLD_1.AMModulationRate, 0)
                For I = 1 To NARROW_BAND_NOISE.Length - 1
                    NB_noise_LE2(SignalDurationPoints + I) = NARROW_BAND_NOISE(I)
                    NB_noise_RE2(I) = 0
                Next
                NARROW_BAND_NOISE = NarrowBandNoiseAM(BMLD_1.AMModulationRate, 0)
                For I = 1 To NARROW_BAND_NOISE.Length - 2
                    NB_noise_LE2(2 * SignalDurationPoints + I) = NARROW_BAND_NOISE(I)
                    NB_noise_RE2(I) = 0
                Next

            End If
            If BMLD_1.SoundCardResolution = 16 Then
                If BMLD_1.Ear = "L" Or BMLD_1.Ear = "l" Then NoiseGeneration.SaveSignalToWaveFile(NB_noise_LE2, NB_noise_RE2, "N#.wav", BMLD_1.SamplingRate, "B")
                If BMLD_1.Ear = "R" Or BMLD_1.Ear = "r" Then NoiseGeneration.SaveSignalToWaveFile(NB_noise_RE2, NB_noise_LE2, "N#.wav", BMLD_1.SamplingRate, "B")
            End If
            If BMLD_1.SoundCardResolution = 24 Then
                If BMLD_1.Ear = "L" Or BMLD_1.Ear = "l" Then NoiseGeneration.SaveSignalTo24BIT_WaveFile(NB_noise_LE2, NB_noise_RE2, "N#.wav", BMLD_1.SamplingRate)
                If BMLD_1.Ear = "R" Or BMLD_1.Ear = "r" Then NoiseGeneration.SaveSignalTo24BIT_WaveFile(NB_noise_RE2, NB_noise_LE2, "N#.wav", BMLD_1.SamplingRate)
            End If
        End If
        ' Returns the left buffer, which holds the tokens whichever way Ear routes them in the
        ' file.
        Return (NB_noise_LE2)
    End Function

    ''' <summary>
    ''' Returns a silent gap of DeltaT followed by a ramped probe tone of ProbeDuration at a
    ''' jittered SignalLevel. For example, DeltaT 10 ms and a 20 ms probe at 44100 Hz give 1323
    ''' total points and 882 probe points.
    ''' </summary>
    Public Function CalculateProbeAndGap() As Double()

        Dim DalroLixInstance As DalroLix = New DalroLix

        Dim I, OneSignalDurationPoints, PROBEandGAPDurationPoints As Integer
        Dim PROBEandGAP(), ProbeSpare(), PROBE() As Double
        Dim T, RandomAdditionToLevel, EWidth2 As Double

        PROBEandGAPDurationPoints = CInt((BMLD_1.DeltaT + BMLD_1.ProbeDuration) / 1000 * BMLD_1.SamplingRate)
        OneSignalDurationPoints = CInt(BMLD_1.ProbeDuration / 1000 * BMLD_1.SamplingRate)
        ReDim PROBE(OneSignalDurationPoints), PROBEandGAP(PROBEandGAPDurationPoints), ProbeSpare(OneSignalDurationPoints)

        ' The full ramp width in seconds is twice RiseDecayTime, and Hanning receives it in
        ' samples.
        EWidth2 = 2 * BMLD_1.RiseDecayTime / 1000

        ' Clears the buffer explicitly, although it is freshly allocated by ReDim.
        For I = 1 To PROBEandGAPDurationPoints
            PROBEandGAP(I) = 0
        Next

        For I = 1 To OneSignalDurationPoints
            ' The amplitude of 0.99 only applies before normalization, which then sets the final
            ' level.
            PROBE(I) = 0.99 * Sin(2 * PI * BMLD_1.SignalFrequency * I / BMLD_1.SamplingRate)
        Next

        PROBE = DalroLix.Hanning(BMLD_1.SamplingRate, PROBE, CInt(Int(EWidth2 * BMLD_1.SamplingRate)))

        ' The probe gets its own random offset, separate from the one drawn for the masker tokens.
        RandomAdditionToLevel = (Rnd() - 0.5) * BMLD_1.RandomLevelRange
        DalroLix.NormalizeLevelToExpectedValue(PROBE, BMLD_1.SignalLevel + RandomAdditionToLevel)


        ' Right-aligns the probe. With the example sizes, indices 442 to 1322 hold probe samples 1
        ' to 881 and indices 1 to 441 form the gap; index 1323 stays zero.
        For I = 1 To OneSignalDurationPoints - 1
            PROBEandGAP(PROBEandGAPDurationPoints - OneSignalDurationPoints + I) = PROBE(I)
        Next
        Return (PROBEandGAP)
    End Function

    ''' <summary>
    ''' Builds a forward-masking trial for "2 AFC" only. Each interval holds a NarrowBandNoiseAM
    ''' masker, and the probe-and-gap follows the masker of the interval chosen by Interval (1 for
    ''' the first, any other value for the second). The result is on one channel and is written to
    ''' N#.wav according to Ear. For any other Method, nothing is written and the two-element
    ''' starting array is returned.
    ''' </summary>
    Public Function MakeNarrowBandOfNoiseForwardMasking(ByVal Interval) As Double()
        Dim NoiseGeneration As NoiseGeneration
        Dim NB_noise_LE(), NB_noise_RE(), NB_noise_LE2(0 To 1), NB_noise_RE2(0 To 1) As Double
        Dim maskerend_longerthantarget As Integer
        Dim NARROW_BAND_NOISE(), PROBEandGAP() As Double
        Dim I, N_LEsample, N_REsample, Trailing_LE_after_Signal, Trailing_LE_after_Signal2, Trailing_RE_after_Signal, Trailing_RE_after_Signal2, Trailing_After_ODD_INTERVAL_LE, Trailing_After_ODD_INTERVAL_RE As Integer
        NoiseGeneration = New NoiseGeneration
        If BMLD_1.Method = "2 AFC" Then
            ' Each interval reserves room for the masker, the gap and the probe, and one ISI
            ' separates the intervals. For example, 300 + 10 + 20 ms, twice, plus 500 ms at 44100
            ' Hz gives Int(1.16 * 44100) = 51156.
            ReDim NB_noise_LE2(0 To CInt(Int((2 * (BMLD_1.BMLDSignalDuration / 1000 + BMLD_1.DeltaT / 1000 + BMLD_1.ProbeDuration / 1000) + BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate))), _
                                NB_noise_RE2(0 To CInt(Int((2 * (BMLD_1.BMLDSignalDuration / 1000 + BMLD_1.DeltaT / 1000 + BMLD_1.ProbeDuration / 1000) + BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate)))

            ' In the Interval 1 layout the second masker starts after the first interval's masker,
            ' gap, probe and ISI, for example Int(0.83 * 44100) = 36603.
            maskerend_longerthantarget = CInt(Int((BMLD_1.BMLDSignalDuration / 1000 + BMLD_1.DeltaT / 1000 + BMLD_1.ProbeDuration / 1000 + BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate))

            ReDim NARROW_BAND_NOISE(0 To CInt(Int(BMLD_1.BMLDSignalDuration / 1000 * BMLD_1.SamplingRate)))

            ' One probe token is built per call and used in whichever interval is chosen.
            PROBEandGAP = CalculateProbeAndGap()

            ' First masker, then probe-and-gap immediately after it, then the second masker
            ' without a probe, then zeros up to the end.
            If Interval = 1 Then '1 oznacza pierwszy interwał z sygnałem ---------------------------------------
                NARROW_BAND_NOISE = NarrowBandNoiseAM(BMLD_1.AMModulationRate, 0)
                For I = 1 To NARROW_BAND_NOISE.Length - 1
                    NB_noise_LE2(I) = NARROW_BAND_NOISE(I)
                    NB_noise_RE2(I) = 0
                Next
                ' Starts at the masker's length and reads PROBEandGAP from element 0, so the gap
                ' begins right where the masker array ends.
                For I = NARROW_BAND_NOISE.Length To NARROW_BAND_NOISE.Length + PROBEandGAP.Length - 1
                    NB_noise_LE2(I) = PROBEandGAP(I - NARROW_BAND_NOISE.Length)
                    NB_noise_RE2(I) = 0
                Next

                NARROW_BAND_NOISE = NarrowBandNoiseAM(BMLD_1.AMModulationRate, 0)
                For I = maskerend_longerthantarget + 1 To maskerend_longerthantarget + NARROW_BAND_NOISE.Length - 1
                    NB_noise_LE2(I) = NARROW_BAND_NOISE(I - maskerend_longerthantarget - 1)
                    NB_noise_RE2(I) = 0
                Next

                ' Clears whatever remains after the second masker.
                For I = maskerend_longerthantarget + NARROW_BAND_NOISE.Length To NB_noise_LE2.Length - 1
                    NB_noise_LE2(I) = 0
                    NB_noise_RE2(I) = 0
                Next
            Else ' xxx = 2 ####################################################################################standard
                ' In this layout the first interval has only a masker, so the second masker starts
                ' earlier than in the Interval 1 layout.
                NARROW_BAND_NOISE = NarrowBandNoiseAM(BMLD_1.AMModulationRate, 0)
                For I = 1 To NARROW_BAND_NOISE.Length - 1
                    NB_noise_LE2(I) = NARROW_BAND_NOISE(I)
                    NB_noise_RE2(I) = 0
                Next
                For I = NARROW_BAND_NOISE.Length To CInt(NARROW_BAND_NOISE.Length + Int(BMLD_1.BMLDisi / 1000 * BMLD_1.SamplingRate) - 1)
                    NB_noise_LE2(I) = 0
                    NB_noise_RE2(I) = 0
                Next
                ' Recomputes the second-interval start as masker length plus ISI. For example,
                ' 13231 + 22050 = 35281, compared with 36603 in the Interval 1 layout.
                maskerend_longerthantarget = CInt(NARROW_BAND_NOISE.Length + Int(BMLD_1.BMLDisi / 1000 * BMLD_1.SamplingRate))

                NARROW_BAND_NOISE = NarrowBandNoiseAM(BMLD_1.AMModulationRate, 0)
                For I = maskerend_longerthantarget + 1 To maskerend_longerthantarget + NARROW_BAND_NOISE.Length - 1
                    NB_noise_LE2(I) = NARROW_BAND_NOISE(I - maskerend_longerthantarget - 1)
                    NB_noise_RE2(I) = 0
                Next
                ' Places probe-and-gap directly after the second masker, reading PROBEandGAP from
                ' element 0.
                For I = maskerend_longerthantarget + NARROW_BAND_NOISE.Length To maskerend_longerthantarget + NARROW_BAND_NOISE.Length + PROBEandGAP.Length - 1
                    NB_noise_LE2(I) = PROBEandGAP(I - NARROW_BAND_NOISE.Length - maskerend_longerthantarget)
                    NB_noise_RE2(I) = 0
                Next

                For I = maskerend_longerthantarget + NARROW_BAND_NOISE.Length + PROBEandGAP.Length To NB_noise_LE2.Length - 1
                    NB_noise_LE2(I) = 0
                    NB_noise_RE2(I) = 0
                Next
            End If
            ' Uses the same Ear routing as MakeNarrowBandOfNoise; an Ear value other than L or R
            ' writes no file.
            If BMLD_1.SoundCardResolution = 16 Then
                If BMLD_1.Ear = "L" Or BMLD_1.Ear = "l" Then NoiseGeneration.SaveSignalToWaveFile(NB_noise_LE2, NB_noise_RE2, "N#.wav", BMLD_1.SamplingRate, "B")
                If BMLD_1.Ear = "R" Or BMLD_1.Ear = "r" Then NoiseGeneration.SaveSignalToWaveFile(NB_noise_RE2, NB_noise_LE2, "N#.wav", BMLD_1.SamplingRate, "B")
            End If
            If BMLD_1.SoundCardResolution = 24 Then
                If BMLD_1.Ear = "L" Or BMLD_1.Ear = "l" Then NoiseGeneration.SaveSignalTo24BIT_WaveFile(NB_noise_LE2, NB_noise_RE2, "N#.wav", BMLD_1.SamplingRate)
                If BMLD_1.Ear = "R" Or BMLD_1.Ear = "r" Then NoiseGeneration.SaveSignalTo24BIT_WaveFile(NB_noise_RE2, NB_noise_LE2, "N#.wav", BMLD_1.SamplingRate)
            End If
        End If
        Return (NB_noise_LE2)
    End Function

    ''' <summary>
    ''' Builds the masker for every interval of a BMLD trial, applies the MaskerType ear rule,
    ''' stores the left ear in row 1 and the right ear in row 2 of BMLD_1.NOISE, and writes N#.wav.
    ''' Each masker token comes from NarrowBandNoiseBMLD, so its band and level already follow
    ''' MaskerType 4's right-ear choice.
    ''' </summary>
    Public Sub BMLDMakeNarrowBandOfNoise(ByVal Interval)
        Dim NoiseGeneration As NoiseGeneration
        Dim NB_noise_LE(), NB_noise_RE(), NB_noise_LE2(0 To 1), NB_noise_RE2(0 To 1), REsigna_delay_by_Nbnoiseduration_causedbyfilter() As Double
        Dim signal_card16bit, REsigna_delay As Boolean
        Dim maskerstart_LE(), maskerstart_RE(), residual_LE_forsignal(), residual_RE_forsignal() As Double
        Dim INCre_LE(), INCre_RE(), residual_LE_forsignal3(), residual_RE_forsignal3() As Double
        Dim I, SignalDurationPoints, N_LEsample, N_REsample, maskerend_shorterthansignalsample, Trailing_After_ODD_INTERVAL_LE, Trailing_After_ODD_INTERVAL_RE As Integer
        NoiseGeneration = New NoiseGeneration
        If BMLD_1.Method = "2 AFC" Then
            ' The sizes match the 2 AFC signal timeline, so the target and masker buffers line up
            ' sample for sample.
            ReDim NB_noise_LE2(0 To CInt(Int((2 * BMLD_1.BMLDMaskerDuration / 1000 + BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate))), NB_noise_RE2(0 To CInt(Int((2 * BMLD_1.BMLDMaskerDuration / 1000 + BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate))), _
            BMLD_1.NOISE(0 To 2, 0 To CInt(Int((2 * BMLD_1.BMLDMaskerDuration / 1000 + BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate)))
            SignalDurationPoints = CInt(Int((BMLD_1.BMLDMaskerDuration / 1000 + BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate))
            ReDim maskerstart_LE(0 To CInt(Int(BMLD_1.BMLDMaskerDuration / 1000 * BMLD_1.SamplingRate))), maskerstart_RE(0 To CInt(Int(BMLD_1.BMLDMaskerDuration / 1000 * BMLD_1.SamplingRate))), _
            REsigna_delay_by_Nbnoiseduration_causedbyfilter(0 To CInt(Int(BMLD_1.BMLDMaskerDuration / 1000 * BMLD_1.SamplingRate)))

            ' Only Interval 1 or 2 fills NOISE; any other value leaves it at the zeros from the
            ' ReDim and the file is silent.
            REsigna_delay = False
            If Interval = 1 Or Interval = 2 Then

                ' Draws two tokens, and the second is used for the right ear only when MaskerType
                ' is 2; otherwise both ears carry the left token.
                maskerstart_LE = NarrowBandNoiseBMLD()
                maskerstart_RE = NarrowBandNoiseBMLD()
                For I = 1 To maskerstart_LE.Length - 1
                    NB_noise_LE2(I) = maskerstart_LE(I)
                    If BMLD_1.MaskerType = 2 Then
                        NB_noise_RE2(I) = maskerstart_RE(I)
                    Else
                        NB_noise_RE2(I) = maskerstart_LE(I)
                    End If
                Next
                ' Both tokens are redrawn for the second interval.
                maskerstart_LE = NarrowBandNoiseBMLD()
                maskerstart_RE = NarrowBandNoiseBMLD()
                ' The second interval starts at stride + 1 and reads each token from element 0.
                For I = SignalDurationPoints + 1 To NB_noise_LE2.Length - 1
                    NB_noise_LE2(I) = maskerstart_LE(I - SignalDurationPoints - 1)
                    If BMLD_1.MaskerType = 2 Then
                        NB_noise_RE2(I) = maskerstart_RE(I - SignalDurationPoints - 1)
                    Else
                        NB_noise_RE2(I) = maskerstart_LE(I - SignalDurationPoints - 1)
                    End If
                Next
                ' MaskerType 0 and 2 copy both ears as built; for type 2 the right ear already
                ' holds its own independent draws.
                If BMLD_1.MaskerType = 0 Or BMLD_1.MaskerType = 2 Then
                    For I = 1 To NB_noise_LE2.Length - 1
                        BMLD_1.NOISE(1, I) = NB_noise_LE2(I)     'To transfer them back.
                        BMLD_1.NOISE(2, I) = NB_noise_RE2(I)
                    Next
                End If

                ' MaskerType 1 stores the right ear negated.
                If BMLD_1.MaskerType = 1 Then 'totally out of phase
                    For I = 1 To NB_noise_LE2.Length - 1
                        BMLD_1.NOISE(1, I) = NB_noise_LE2(I)     'To transfer them back.
                        BMLD_1.NOISE(2, I) = -1 * NB_noise_RE2(I)
                    Next
                End If

                If BMLD_1.MaskerType = 2 Then   'two narrowband

                End If

                ' MaskerType 3 silences the right ear.
                If BMLD_1.MaskerType = 3 Then   ' left ear
                    For I = 1 To NB_noise_LE2.Length - 1
                        BMLD_1.NOISE(1, I) = NB_noise_LE2(I)
                        BMLD_1.NOISE(2, I) = 0
                    Next
                End If

                ' MaskerType 4 sends the token to the right ear and silences the left.
                If BMLD_1.MaskerType = 4 Then
                    For I = 1 To NB_noise_LE2.Length - 1
                        BMLD_1.NOISE(1, I) = 0
                        BMLD_1.NOISE(2, I) = NB_noise_LE2(I)
                    Next
                End If
            End If

            ' Re-allocates the buffers and refills them from NOISE, so the file matches exactly
            ' what was stored.
            ReDim NB_noise_LE2(0 To CInt(Int((2 * BMLD_1.BMLDMaskerDuration / 1000 + BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate))), NB_noise_RE2(0 To CInt(Int((2 * BMLD_1.BMLDMaskerDuration / 1000 + BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate)))

            For I = 1 To NB_noise_LE2.Length - 1
                NB_noise_LE2(I) = BMLD_1.NOISE(1, I)
                NB_noise_RE2(I) = BMLD_1.NOISE(2, I)
            Next
            ' Writes 16- or 24-bit output; other resolutions write nothing.
            If BMLD_1.SoundCardResolution = 16 Then
                NoiseGeneration.SaveSignalToWaveFile(NB_noise_LE2, NB_noise_RE2, "N#.wav", BMLD_1.SamplingRate, "B")
            End If
            If BMLD_1.SoundCardResolution = 24 Then
                NoiseGeneration.SaveSignalTo24BIT_WaveFile(NB_noise_LE2, NB_noise_RE2, "N#.wav", BMLD_1.SamplingRate)
            End If
        End If


        ' Lays one masker token into all three intervals, with three maskers and two ISIs in
        ' total.
        If BMLD_1.Method = "3 AFC" Then
            ReDim NB_noise_LE2(0 To CInt(Int((3 * BMLD_1.BMLDMaskerDuration / 1000 + 2 * BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate))), NB_noise_RE2(0 To CInt(Int((3 * BMLD_1.BMLDMaskerDuration / 1000 + 2 * BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate))), _
            BMLD_1.NOISE(0 To 2, 0 To CInt(Int((3 * BMLD_1.BMLDMaskerDuration / 1000 + 2 * BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate)))
            ' Intervals begin at 0, one stride and two strides.
            SignalDurationPoints = CInt(Int((BMLD_1.BMLDMaskerDuration / 1000 + BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate))

            ReDim INCre_LE(0 To CInt(Int(BMLD_1.BMLDMaskerDuration / 1000 * BMLD_1.SamplingRate))), INCre_RE(0 To CInt(Int(BMLD_1.BMLDMaskerDuration / 1000 * BMLD_1.SamplingRate))), _
            residual_LE_forsignal3(0 To CInt(Int((BMLD_1.BMLDMaskerDuration / 1000 + BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate))), _
            residual_RE_forsignal3(0 To CInt(2 * Int((BMLD_1.BMLDMaskerDuration / 1000 + BMLD_1.BMLDisi / 1000) * BMLD_1.SamplingRate)))
            ' The three Interval branches are identical: one token repeats in every interval and
            ' in both ears, so all three maskers are the same waveform. Any other Interval leaves
            ' the left ear silent.
            If Interval = 1 Then   'target interval 1
                INCre_LE = NarrowBandNoiseBMLD()

                For I = 1 To INCre_LE.Length - 1
                    NB_noise_LE2(I) = INCre_LE(I)
                    NB_noise_RE2(I) = INCre_LE(I)
                Next
                For I = 1 To INCre_LE.Length - 1
                    NB_noise_LE2(SignalDurationPoints + I) = INCre_LE(I)
                    NB_noise_RE2(SignalDurationPoints + I) = INCre_LE(I)
                Next
                For I = 1 To INCre_LE.Length - 2
                    NB_noise_LE2(2 * SignalDurationPoints + I) = INCre_LE(I)
                    NB_noise_RE2(2 * SignalDurationPoints + I) = INCre_LE(I)
                Next
            End If


            If Interval = 2 Then   'interval with noise only
                INCre_LE = NarrowBandNoiseBMLD()

                For I = 1 To INCre_LE.Length - 1
                    NB_noise_LE2(I) = INCre_LE(I)
                    NB_noise_RE2(I) = INCre_LE(I)
                Next
                For I = 1 To INCre_LE.Length - 1
                    NB_noise_LE2(SignalDurationPoints + I) = INCre_LE(I)
                    NB_noise_RE2(SignalDurationPoints + I) = INCre_LE(I)
                Next
                For I = 1 To INCre_LE.Length - 2
                    NB_noise_LE2(2 * SignalDurationPoints + I) = INCre_LE(I)
                    NB_noise_RE2(2 * SignalDurationPoints + I) = INCre_LE(I)
                Next
            End If

            If Interval = 3 Then    'interval with noise only
                INCre_LE = NarrowBandNoiseBMLD()

                For I = 1 To INCre_LE.Length - 1
                    NB_noise_LE2(I) = INCre_LE(I)
                    NB_noise_RE2(I) = INCre_LE(I)
                Next
                For I = 1 To INCre_LE.Length - 1
                    NB_noise_LE2(SignalDurationPoints + I) = INCre_LE(I)
                    NB_noise_RE2(SignalDurationPoints + I) = INCre_LE(I)
                Next
                For I = 1 To INCre_LE.Length - 2
                    NB_noise_LE2(2 * SignalDurationPoints + I) = INCre_LE(I)
                    NB_noise_RE2(2 * SignalDurationPoints + I) = INCre_LE(I)
                Next
            End If

            ' The masker types map as in 2 AFC: 1 inverts the right ear, 2 gives the right ear its
            ' own noise, 3 plays the left ear only and 4 the right ear only.
            If BMLD_1.MaskerType = 2 Then
                ' MaskerType 2 replaces the right ear with a second independent token, repeated in
                ' all three intervals. The loop stops at Length - 2, like the third-interval
                ' loops.
                INCre_RE = NarrowBandNoiseBMLD()
                For I = 1 To INCre_RE.Length - 2
                    NB_noise_RE2(I) = INCre_RE(I)
                    NB_noise_RE2(SignalDurationPoints + I) = INCre_RE(I)
                    NB_noise_RE2(2 * SignalDurationPoints + I) = INCre_RE(I)
                Next
            End If
            ' Applies the per-type ear rule sample by sample, then stores both ears in NOISE.
            For I = 1 To NB_noise_LE2.Length - 1
                If BMLD_1.MaskerType = 1 Then NB_noise_RE2(I) = -1 * NB_noise_RE2(I)
                If BMLD_1.MaskerType = 3 Then NB_noise_RE2(I) = 0
                If BMLD_1.MaskerType = 4 Then NB_noise_LE2(I) = 0
                BMLD_1.NOISE(1, I) = NB_noise_LE2(I)
                BMLD_1.NOISE(2, I) = NB_noise_RE2(I)
            Next
            ' Writes the three-interval masker under the same 16/24-bit rule.
            If BMLD_1.SoundCardResolution = 16 Then
                NoiseGeneration.SaveSignalToWaveFile(NB_noise_LE2, NB_noise_RE2, "N#.wav", BMLD_1.SamplingRate, "B")
            End If
            If BMLD_1.SoundCardResolution = 24 Then
                NoiseGeneration.SaveSignalTo24BIT_WaveFile(NB_noise_LE2, NB_noise_RE2, "N#.wav", BMLD_1.SamplingRate)
            End If
        End If
    End Sub

End Class
