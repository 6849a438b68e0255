' Builds the two stereo WAV files for one binaural forward-masking trial. S#.wav holds only the
' probe, either a tone or a narrow band of noise. N#.wav holds only the narrow-band masker. Each
' interval is laid out as masker, then a gap of SignalDelayAheadMasker ms, then the probe, and
' intervals are separated by BMLDisi ms; there are two intervals in "2 AFC" and three in "3 AFC".
' Every setting is read from shared fields and from the BMLD_Trial combo boxes. Along the way the
' two subs overwrite the shared two-row buffers NOISE_SIGNAL_FORWARD and NOISE, with row 1 for the
' left ear and row 2 for the right.
Imports Binaural_Unmasking_BMLD.BMLD_1
Public Class SignalsForward

  Public Sub SignalsForward_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

  End Sub
  ''' <summary>
  ''' Builds the probe-only stereo file S#.wav for one trial. Interval picks the interval that carries
  ''' the probe (1 or 2, or 3 in 3-AFC); the other intervals stay zero. Settings come from shared
  ''' fields and the BMLD_Trial combo boxes.
  ''' </summary>
  Public Sub CalculateSineForBMLD_FORWARD(ByVal Interval)

    ' These size-1 declarations only give the buffers a starting value; every buffer that gets
    ' filled is ReDimmed below first.
    Dim LeftEarSignalForwardAmplitude(1) As Double
    Dim RightEarSignalForwardAmplitude(1) As Double
    Dim LeftEarProbeSignal(1) As Double
    Dim RightEarSignal(1) As Double
    Dim LeftEarMaskerSignalForwardAmplitude(1) As Double
    Dim RightEarSignalDelay As Integer = 0
    Dim LeftEarSignalPhaseRad As Double
    Dim RightEarSignalPhaseRad As Double
    Dim NumberOfSamples, NumberOfProbeSamples, k, NumberOfSamples2AFC, NumberOfSamples3AFC As Integer
    Dim NoiseGen As NoiseGeneration
    Dim LeftEarProbeSignalForwardAmplitude() As Double
    Dim RightEarProbeSignalForwardAmplitude() As Double
    Dim LeftEarNoiseProbeForwardAmplitude() As Double
    Dim RightEarNoiseProbeForwardAmplitude() As Double
    Dim NBNoiseProbe() As Double

    ' Only probe type 1 gets an interaural delay. RightEarSignalNoisebandDelay is in microseconds:
    ' 500 at 44100 Hz gives Int(0.0005 * 44100) = Int(22.05) = 22 samples. For every other probe
    ' type the shared delay field itself is set to 0, so it stays 0 for later calls until
    ' something sets it again.
    If BMLD_Trial.ProbeTypeComboBox.SelectedIndex = 1 Then
      RightEarSignalDelay = Int((RightEarSignalNoisebandDelay / 1000000) * SamplingRate)
    Else
      RightEarSignalNoisebandDelay = 0
      RightEarSignalDelay = 0
    End If

    ' Probe length in samples, floored. For 20 ms at 44100 Hz this is Int(882.0) = 882, and
    ' ReDim(882) gives 883 slots. Index 0 never carries data because every fill and copy loop
    ' starts at 1.
    NumberOfSamples = Int((BMLDSignalDuration / 1000) * SamplingRate)
    NumberOfProbeSamples = NumberOfSamples

    ReDim LeftEarProbeSignalForwardAmplitude(NumberOfSamples)
    ReDim RightEarProbeSignalForwardAmplitude(NumberOfSamples)
    ReDim LeftEarNoiseProbeForwardAmplitude(NumberOfProbeSamples)
    ReDim RightEarNoiseProbeForwardAmplitude(NumberOfProbeSamples)
    ReDim NBNoiseProbe(NumberOfProbeSamples)

    ' 2-AFC trial length: two masker+gap+probe blocks plus one inter-stimulus interval, plus room
    ' for twice the right-ear delay. Worked example used throughout: fs=1000, masker 200, gap 10,
    ' probe 20, isi 300 ms. That gives Int((2*230/1000 + 0.3)*1000) = 760, so the indices run from
    ' 0 to 760. Row 0 of the first dimension is never written.
    ReDim NOISE_SIGNAL_FORWARD(2, 2 * RightEarSignalDelay + Int((2 * (BMLDMaskerDuration + SignalDelayAheadMasker + BMLDSignalDuration) / 1000 + BMLDisi / 1000) * SamplingRate))
    ReDim LeftEarProbeSignal(2 * RightEarSignalDelay + Int((2 * (BMLDMaskerDuration + SignalDelayAheadMasker + BMLDSignalDuration) / 1000 + BMLDisi / 1000) * SamplingRate))
    ReDim RightEarSignal(2 * RightEarSignalDelay + Int((2 * (BMLDMaskerDuration + SignalDelayAheadMasker + BMLDSignalDuration) / 1000 + BMLDisi / 1000) * SamplingRate))

    ' Degrees are converted to radians, so 90 becomes π/2 and 180 becomes π.
    LeftEarSignalPhaseRad = 2 * Math.PI * (LeftEarSignalPhase / 360.0#)
    RightEarSignalPhaseRad = 2 * Math.PI * (RightEarSignalPhase / 360.0#)

    NoiseGen = New NoiseGeneration()

    ' Method is compared with exact strings. A value other than "2 AFC" or "3 AFC" builds nothing
    ' and writes no file.
    If Method = "2 AFC" Then
      NumberOfSamples2AFC = Int((BMLDMaskerDuration + SignalDelayAheadMasker + BMLDSignalDuration + BMLDisi) / 1000 * SamplingRate)
      Dim TIME As Double
      ' The ramp is converted to seconds. Each Hanning call below receives twice this value in
      ' samples: a 10 ms ramp at 44100 Hz passes Int(0.02 * 44100) = 882.
      TIME = BMLDRamp / 1000

      ' Index 0 builds a tone probe; any other index takes the noise-band branch below.
      If BMLD_Trial.ToneOrNoisebandAsSignalComboBox.SelectedIndex = 0 Then
        ' These arrays hold the whole trial without the delay padding, because the tone path
        ' places both ears at the same index.
        ReDim LeftEarSignalForwardAmplitude(Int((2 * (BMLDMaskerDuration + SignalDelayAheadMasker + BMLDSignalDuration) / 1000 + BMLDisi / 1000) * SamplingRate))
        ReDim RightEarSignalForwardAmplitude(Int((2 * (BMLDMaskerDuration + SignalDelayAheadMasker + BMLDSignalDuration) / 1000 + BMLDisi / 1000) * SamplingRate))
        ' The sample at k is sin(2π·f·k/fs + phase). Element 0 stays 0 and is never copied out.
        For k = 1 To NumberOfSamples
          LeftEarProbeSignalForwardAmplitude(k) = Math.Sin(2 * Math.PI * LeftEarSignalFrequency * k / SamplingRate + LeftEarSignalPhaseRad)
          RightEarProbeSignalForwardAmplitude(k) = Math.Sin(2 * Math.PI * RightEarSignalFrequency * k / SamplingRate + RightEarSignalPhaseRad)
        Next k
        ' Hanning returns a new array that replaces the probe, so the length it returns sets how
        ' many samples the placement loops copy. In this branch the window is applied before level
        ' normalisation; the other three probe branches set the level first.
        LeftEarProbeSignalForwardAmplitude = DalroLix.Hanning(SamplingRate, LeftEarProbeSignalForwardAmplitude, Int(TIME * 2 * SamplingRate))
        RightEarProbeSignalForwardAmplitude = DalroLix.Hanning(SamplingRate, RightEarProbeSignalForwardAmplitude, Int(TIME * 2 * SamplingRate))
        ' The target level is the headphone correction plus that ear's signal level. The call's
        ' result is not assigned, so it acts only through the array passed in.
        DalroLix.NormalizeLevelToExpectedValue(LeftEarProbeSignalForwardAmplitude, HeadphonesLevelCorrection + LeftEarSignalLevel)
        DalroLix.NormalizeLevelToExpectedValue(RightEarProbeSignalForwardAmplitude, HeadphonesLevelCorrection + RightEarSignalLevel)

        Dim Signal1Start, Signal2AFCStart As Integer
        ' Interval 1's probe starts after the masker and the gap. In the example
        ' Int(210/1000*1000) = 210, so k=1 lands at index 211 and k=20 at 230.
        Signal1Start = Int((BMLDMaskerDuration + SignalDelayAheadMasker) / 1000 * SamplingRate)
        ' There is no Int here. Assigning a Double to an Integer rounds to the nearest value, with
        ' ties to even, instead of flooring. The example gives 400+20+20+300 = 740: the 230 ms
        ' first block, the 300 ms isi, and the second masker and gap of 210 ms.
        Signal2AFCStart = (2 * BMLDMaskerDuration + 2 * SignalDelayAheadMasker + BMLDSignalDuration + BMLDisi) / 1000 * SamplingRate
        ' Any Interval value other than 1 is placed as interval 2.
        If Interval = 1 Then
          For k = 1 To LeftEarProbeSignalForwardAmplitude.Length - 1
            LeftEarSignalForwardAmplitude(Signal1Start + k) = LeftEarProbeSignalForwardAmplitude(k)
            RightEarSignalForwardAmplitude(Signal1Start + k) = RightEarProbeSignalForwardAmplitude(k)
          Next
        Else '-----------------------------------------------------------Interval=2

          For k = 1 To LeftEarProbeSignalForwardAmplitude.Length - 1
            ' The offset is k - 1 here, so the first probe sample sits on Signal2AFCStart itself.
            ' In the example the 20 samples fill 740..759, inside the 760 bound.
            LeftEarSignalForwardAmplitude(Signal2AFCStart + k - 1) = LeftEarProbeSignalForwardAmplitude(k)
            RightEarSignalForwardAmplitude(Signal2AFCStart + k - 1) = RightEarProbeSignalForwardAmplitude(k)
          Next

        End If

        ' SignalType 0, 1 and 2 send the probe to both ears, 3 to the left only and 4 to the right
        ' only. The silenced ear is multiplied by 0, so it stays all zeros. Any other value leaves
        ' NOISE_SIGNAL_FORWARD all zeros, exactly as it was after the ReDim.
        If SignalType = 0 Or SignalType = 1 Or SignalType = 2 Then
          For k = 1 To LeftEarSignalForwardAmplitude.Length - 1
            NOISE_SIGNAL_FORWARD(1, k) = LeftEarSignalForwardAmplitude(k)
            NOISE_SIGNAL_FORWARD(2, k) = RightEarSignalForwardAmplitude(k)
          Next
        End If
        If SignalType = 3 Then
          For k = 1 To LeftEarSignalForwardAmplitude.Length - 1
            NOISE_SIGNAL_FORWARD(1, k) = LeftEarSignalForwardAmplitude(k)
            NOISE_SIGNAL_FORWARD(2, k) = 0 * RightEarSignalForwardAmplitude(k)
          Next
        End If
        If SignalType = 4 Then
          For k = 1 To LeftEarSignalForwardAmplitude.Length - 1
            NOISE_SIGNAL_FORWARD(1, k) = 0 * LeftEarSignalForwardAmplitude(k)
            NOISE_SIGNAL_FORWARD(2, k) = RightEarSignalForwardAmplitude(k)
          Next
        End If

        ' The output arrays are sized from the same quantities as LeftEarProbeSignal, including
        ' the 2*delay padding. The copy loop is bounded by LeftEarProbeSignal, so it stays inside
        ' both arrays and NOISE_SIGNAL_FORWARD.
        Dim SIGNALS_Left(Int(2 * RightEarSignalDelay + (2 * BMLDMaskerDuration + 2 * SignalDelayAheadMasker + 2 * BMLDSignalDuration + BMLDisi) / 1000 * SamplingRate)) As Double
        Dim SIGNALS_Right(Int(2 * RightEarSignalDelay + (2 * BMLDMaskerDuration + 2 * SignalDelayAheadMasker + 2 * BMLDSignalDuration + BMLDisi) / 1000 * SamplingRate)) As Double
        For k = 1 To LeftEarProbeSignal.Length - 1
          SIGNALS_Left(k) = NOISE_SIGNAL_FORWARD(1, k)
          SIGNALS_Right(k) = NOISE_SIGNAL_FORWARD(2, k)
        Next k
        ' Only 16-bit and 24-bit resolutions are handled; any other value writes no S#.wav. Every
        ' branch writes to the same fixed file name.
        If SoundCardResolution = 16 Then
          NoiseGen.SaveSignalToWaveFile(SIGNALS_Left, SIGNALS_Right, "S#.wav", SamplingRate, Chr(66))
        End If
        If SoundCardResolution = 24 Then
          NoiseGen.SaveSignalTo24BIT_WaveFile(SIGNALS_Left, SIGNALS_Right, "S#.wav", SamplingRate)
        End If

      Else
        ' The same buffers as at the top are ReDimmed again to the same length, which also resets
        ' them to zeros before the probe is placed.
        ReDim LeftEarProbeSignal(2 * RightEarSignalDelay + Int((2 * (BMLDMaskerDuration + SignalDelayAheadMasker + BMLDSignalDuration) / 1000 + BMLDisi / 1000) * SamplingRate))
        ReDim RightEarSignal(2 * RightEarSignalDelay + Int((2 * (BMLDMaskerDuration + SignalDelayAheadMasker + BMLDSignalDuration) / 1000 + BMLDisi / 1000) * SamplingRate))
        ReDim NOISE_SIGNAL_FORWARD(2, 2 * RightEarSignalDelay + Int((2 * (BMLDMaskerDuration + SignalDelayAheadMasker + BMLDSignalDuration) / 1000 + BMLDisi / 1000) * SamplingRate))

        ' One noise draw serves as the probe for both ears, unless probe type 3 asks for a second,
        ' independent draw.
        NBNoiseProbe = SignalsGeneration.NarrowBandNoiseSignalBMLD()

        ' Probe types 0, 1, 4 and 5 copy the same noise to both ears, type 2 inverts the right
        ' ear, and type 3 uses two draws. Type 1 differs from type 0 only by the right-ear delay
        ' set at the top of the sub.
        If BMLD_Trial.ProbeTypeComboBox.SelectedIndex = 0 Or BMLD_Trial.ProbeTypeComboBox.SelectedIndex = 1 Then
          For k = 1 To NBNoiseProbe.Length - 1
            LeftEarNoiseProbeForwardAmplitude(k) = NBNoiseProbe(k)
            RightEarNoiseProbeForwardAmplitude(k) = NBNoiseProbe(k)
          Next
        End If
        If BMLD_Trial.ProbeTypeComboBox.SelectedIndex = 2 Then
          For k = 1 To NBNoiseProbe.Length - 1
            LeftEarNoiseProbeForwardAmplitude(k) = NBNoiseProbe(k)
            RightEarNoiseProbeForwardAmplitude(k) = -1 * NBNoiseProbe(k)
          Next
        End If
        If BMLD_Trial.ProbeTypeComboBox.SelectedIndex = 3 Then
          ' Type 3 replaces these arrays outright, so their lengths become whatever
          ' NarrowBandNoiseSignalBMLD returns, not NumberOfProbeSamples + 1.
          LeftEarNoiseProbeForwardAmplitude = NBNoiseProbe
          RightEarNoiseProbeForwardAmplitude = SignalsGeneration.NarrowBandNoiseSignalBMLD()
        End If
        If BMLD_Trial.ProbeTypeComboBox.SelectedIndex = 4 Or BMLD_Trial.ProbeTypeComboBox.SelectedIndex = 5 Then
          For k = 1 To NBNoiseProbe.Length - 1
            LeftEarNoiseProbeForwardAmplitude(k) = NBNoiseProbe(k)
            RightEarNoiseProbeForwardAmplitude(k) = NBNoiseProbe(k)
          Next
        End If

        ' In both noise branches the level is set first and the ramp is applied afterwards.
        DalroLix.NormalizeLevelToExpectedValue(LeftEarNoiseProbeForwardAmplitude, HeadphonesLevelCorrection + LeftEarSignalLevel)
        DalroLix.NormalizeLevelToExpectedValue(RightEarNoiseProbeForwardAmplitude, HeadphonesLevelCorrection + RightEarSignalLevel)
        LeftEarNoiseProbeForwardAmplitude = DalroLix.Hanning(SamplingRate, LeftEarNoiseProbeForwardAmplitude, Int(TIME * 2 * SamplingRate))
        RightEarNoiseProbeForwardAmplitude = DalroLix.Hanning(SamplingRate, RightEarNoiseProbeForwardAmplitude, Int(TIME * 2 * SamplingRate))

        ' The onsets use the same formulas as the tone branch: 210 and 740 in the example.
        Dim Signal1Start, Signal2AFCStart As Integer
        Signal1Start = Int((BMLDMaskerDuration + SignalDelayAheadMasker) / 1000 * SamplingRate)
        Signal2AFCStart = (2 * BMLDMaskerDuration + 2 * SignalDelayAheadMasker + BMLDSignalDuration + BMLDisi) / 1000 * SamplingRate
        If Interval = 1 Then
          For k = 1 To LeftEarNoiseProbeForwardAmplitude.Length - 1
            LeftEarProbeSignal(Signal1Start + k) = LeftEarNoiseProbeForwardAmplitude(k)
            ' The right ear is shifted later by RightEarSignalDelay samples. With a 22-sample
            ' delay and onset 210, the left probe starts at 211 and the right at 233. The 2*delay
            ' padding in the buffer lengths leaves room for this shift.
            RightEarSignal(Signal1Start + k + RightEarSignalDelay) = RightEarNoiseProbeForwardAmplitude(k)
          Next
        Else '-----------------------------------------------------------Interval=2
          For k = 1 To LeftEarNoiseProbeForwardAmplitude.Length - 1
            LeftEarProbeSignal(Signal2AFCStart + k - 1) = LeftEarNoiseProbeForwardAmplitude(k)
            ' In interval 2 the right ear lands RightEarSignalDelay samples later too.
            RightEarSignal(Signal2AFCStart + k - 1 + RightEarSignalDelay) = RightEarNoiseProbeForwardAmplitude(k)
          Next

        End If

        ' Both ears, delay included, go into the shared two-row buffer, which still holds this
        ' probe after the sub returns.
        For k = 1 To LeftEarProbeSignal.Length - 1
          NOISE_SIGNAL_FORWARD(1, k) = LeftEarProbeSignal(k)
          NOISE_SIGNAL_FORWARD(2, k) = RightEarSignal(k)
        Next

        Dim SIGNALS_Left(Int(2 * RightEarSignalDelay + (2 * BMLDMaskerDuration + 2 * SignalDelayAheadMasker + 2 * BMLDSignalDuration + BMLDisi) / 1000 * SamplingRate)) As Double
        Dim SIGNALS_Right(Int(2 * RightEarSignalDelay + (2 * BMLDMaskerDuration + 2 * SignalDelayAheadMasker + 2 * BMLDSignalDuration + BMLDisi) / 1000 * SamplingRate)) As Double
        ' Both output arrays are as long as LeftEarProbeSignal here, so every slot from 1 up is
        ' filled from NOISE_SIGNAL_FORWARD.
        For k = 1 To LeftEarProbeSignal.Length - 1
          SIGNALS_Left(k) = NOISE_SIGNAL_FORWARD(1, k)
          SIGNALS_Right(k) = NOISE_SIGNAL_FORWARD(2, k)
        Next

        If SoundCardResolution = 16 Then
          NoiseGen.SaveSignalToWaveFile(SIGNALS_Left, SIGNALS_Right, "S#.wav", SamplingRate, Chr(66))
        End If
        If SoundCardResolution = 24 Then
          NoiseGen.SaveSignalTo24BIT_WaveFile(SIGNALS_Left, SIGNALS_Right, "S#.wav", SamplingRate)
        End If
      End If

    End If

' *****************************
' *****************************   BMLD- FORWARD MASKING
' *****************************

    If Method = "3 AFC" Then

      If BMLD_Trial.ToneOrNoisebandAsSignalComboBox.SelectedIndex = 0 Then
        Dim kk As Integer
        ' 3-AFC trial length: three masker+gap+probe blocks and two inter-stimulus intervals. With
        ' the example values, Int((3*230 + 600)/1000*1000) = 1290.
        NumberOfSamples3AFC = Int((3 * (BMLDMaskerDuration + SignalDelayAheadMasker + BMLDSignalDuration) / 1000 + 2 * BMLDisi / 1000) * SamplingRate)
        ReDim LeftEarSignalForwardAmplitude(Int(NumberOfSamples3AFC))
        ReDim RightEarSignalForwardAmplitude(Int(NumberOfSamples3AFC))
        ' The same formula as at the top of the sub, so the value is unchanged.
        NumberOfSamples = Int(BMLDSignalDuration / 1000 * SamplingRate)
        ReDim LeftEarProbeSignal(3 * RightEarSignalDelay + Int((3 * (BMLDMaskerDuration + SignalDelayAheadMasker + BMLDSignalDuration) / 1000 + 2 * BMLDisi / 1000) * SamplingRate))
        ReDim RightEarSignal(3 * RightEarSignalDelay + Int((3 * (BMLDMaskerDuration + SignalDelayAheadMasker + BMLDSignalDuration) / 1000 + 2 * BMLDisi / 1000) * SamplingRate))
        ' Every 3-AFC buffer carries 3*delay of padding instead of 2*delay.
        ReDim NOISE_SIGNAL_FORWARD(2, 3 * RightEarSignalDelay + Int((3 * (BMLDMaskerDuration + SignalDelayAheadMasker + BMLDSignalDuration) / 1000 + 2 * BMLDisi / 1000) * SamplingRate))
        Dim BMLD_BMLD_SIGNALS_START(Int(((BMLDMaskerDuration + SignalDelayAheadMasker + BMLDSignalDuration) / 1000 + BMLDisi / 1000) * SamplingRate)) As Double
        Dim BMLD_BMLD_SIGNALS(2 * Int((BMLDMaskerDuration + SignalDelayAheadMasker + BMLDSignalDuration + BMLDisi) / 1000 * SamplingRate)) As Double
        Dim TIME As Double
        TIME = BMLDRamp / 1000
        For kk = 1 To NumberOfSamples
          LeftEarProbeSignalForwardAmplitude(kk) = Math.Sin(2 * Math.PI * LeftEarSignalFrequency * kk / SamplingRate + LeftEarSignalPhaseRad)
          RightEarProbeSignalForwardAmplitude(kk) = Math.Sin(2 * Math.PI * RightEarSignalFrequency * kk / SamplingRate + RightEarSignalPhaseRad)
        Next kk

        ' The level is set first and the ramp applied afterwards, unlike the 2-AFC tone branch.
        DalroLix.NormalizeLevelToExpectedValue(LeftEarProbeSignalForwardAmplitude, HeadphonesLevelCorrection + LeftEarSignalLevel)
        DalroLix.NormalizeLevelToExpectedValue(RightEarProbeSignalForwardAmplitude, HeadphonesLevelCorrection + RightEarSignalLevel)
        LeftEarProbeSignalForwardAmplitude = DalroLix.Hanning(SamplingRate, LeftEarProbeSignalForwardAmplitude, Int(TIME * 2 * SamplingRate))
        RightEarProbeSignalForwardAmplitude = DalroLix.Hanning(SamplingRate, RightEarProbeSignalForwardAmplitude, Int(TIME * 2 * SamplingRate))

        Dim Signal1Start, Signal2AFCStart, SignalT3afcStart As Integer
        ' These are the interval onsets, rounded to the nearest value by the Integer assignment.
        ' The example gives 210, 740 and 600+30+40+600 = 1270; each onset is one block plus one
        ' isi after the previous one.
        Signal1Start = (BMLDMaskerDuration + SignalDelayAheadMasker) / 1000 * SamplingRate
        Signal2AFCStart = (2 * BMLDMaskerDuration + 2 * SignalDelayAheadMasker + BMLDSignalDuration + BMLDisi) / 1000 * SamplingRate
        SignalT3afcStart = (3 * BMLDMaskerDuration + 3 * SignalDelayAheadMasker + 2 * BMLDSignalDuration + 2 * BMLDisi) / 1000 * SamplingRate

        If Interval = 1 Then
          For kk = 1 To LeftEarProbeSignalForwardAmplitude.Length - 1
            ' Intervals 1 and 2 use the offset +kk, so their first sample lands one past the
            ' onset, at 211 and 741. The 2-AFC interval-2 placement uses k - 1 instead.
            LeftEarSignalForwardAmplitude(Signal1Start + kk) = LeftEarProbeSignalForwardAmplitude(kk)
            RightEarSignalForwardAmplitude(Signal1Start + kk) = RightEarProbeSignalForwardAmplitude(kk)
          Next
        End If
        If Interval = 2 Then
          For kk = 1 To LeftEarProbeSignalForwardAmplitude.Length - 1
            LeftEarSignalForwardAmplitude(Signal2AFCStart + kk) = LeftEarProbeSignalForwardAmplitude(kk)
            RightEarSignalForwardAmplitude(Signal2AFCStart + kk) = RightEarProbeSignalForwardAmplitude(kk)
          Next
        End If
        If Interval = 3 Then
          ' The third interval copies up to Length - 2, one sample fewer than the other intervals.
          ' With a 21-slot probe the loop ends at kk=19, so the last index written is 1270+19 =
          ' 1289, inside the 1290 bound.
          For kk = 1 To LeftEarProbeSignalForwardAmplitude.Length - 2
            LeftEarSignalForwardAmplitude(SignalT3afcStart + kk) = LeftEarProbeSignalForwardAmplitude(kk)
            RightEarSignalForwardAmplitude(SignalT3afcStart + kk) = RightEarProbeSignalForwardAmplitude(kk)
          Next
        End If


        ' The probe is routed to the ears by SignalType exactly as in the 2-AFC tone branch.
        If SignalType = 0 Or SignalType = 1 Or SignalType = 2 Then
          For kk = 1 To LeftEarSignalForwardAmplitude.Length - 1
            NOISE_SIGNAL_FORWARD(1, kk) = LeftEarSignalForwardAmplitude(kk)
            NOISE_SIGNAL_FORWARD(2, kk) = RightEarSignalForwardAmplitude(kk)
          Next

        End If
        If SignalType = 3 Then
          For kk = 1 To LeftEarSignalForwardAmplitude.Length - 1
            NOISE_SIGNAL_FORWARD(1, kk) = LeftEarSignalForwardAmplitude(kk)
            NOISE_SIGNAL_FORWARD(2, kk) = 0 * RightEarSignalForwardAmplitude(kk)
          Next

        End If
        If SignalType = 4 Then
          For kk = 1 To LeftEarSignalForwardAmplitude.Length - 1
            NOISE_SIGNAL_FORWARD(1, kk) = 0 * LeftEarSignalForwardAmplitude(kk)
            NOISE_SIGNAL_FORWARD(2, kk) = RightEarSignalForwardAmplitude(kk)
          Next

        End If
        ' 3*delay + NumberOfSamples3AFC equals LeftEarProbeSignal's bound, so the copy below stays
        ' in range.
        Dim SIGNALS_Left(3 * RightEarSignalDelay + NumberOfSamples3AFC) As Double
        Dim SIGNALS_Right(3 * RightEarSignalDelay + NumberOfSamples3AFC) As Double
        For kk = 1 To LeftEarProbeSignal.Length - 1
          SIGNALS_Left(kk) = NOISE_SIGNAL_FORWARD(1, kk)
          SIGNALS_Right(kk) = NOISE_SIGNAL_FORWARD(2, kk)
        Next kk

        ' As in 2-AFC, a resolution other than 16 or 24 writes no file.
        If SoundCardResolution = 16 Then
          NoiseGen.SaveSignalToWaveFile(SIGNALS_Left, SIGNALS_Right, "S#.wav", SamplingRate, Chr(66))
        End If
        If SoundCardResolution = 24 Then
          NoiseGen.SaveSignalTo24BIT_WaveFile(SIGNALS_Left, SIGNALS_Right, "S#.wav", SamplingRate)
        End If

      End If

      ' In 3-AFC only index 1 builds a noise probe. An index above 1 builds nothing and writes no
      ' S#.wav.
      If BMLD_Trial.ToneOrNoisebandAsSignalComboBox.SelectedIndex = 1 Then
        Dim kk As Integer
        Dim NumberOfSamplesPerInterval As Integer

        NumberOfSamplesPerInterval = Int((BMLDMaskerDuration + SignalDelayAheadMasker + BMLDSignalDuration + BMLDisi) / 1000 * SamplingRate)

        Dim TIME As Double
        TIME = BMLDRamp / 1000

        ReDim LeftEarProbeSignal(3 * RightEarSignalDelay + Int((3 * (BMLDMaskerDuration + SignalDelayAheadMasker + BMLDSignalDuration) / 1000 + 2 * BMLDisi / 1000) * SamplingRate))
        ReDim RightEarSignal(3 * RightEarSignalDelay + Int((3 * (BMLDMaskerDuration + SignalDelayAheadMasker + BMLDSignalDuration) / 1000 + 2 * BMLDisi / 1000) * SamplingRate))
        ReDim NOISE_SIGNAL_FORWARD(2, 3 * RightEarSignalDelay + Int((3 * (BMLDMaskerDuration + SignalDelayAheadMasker + BMLDSignalDuration) / 1000 + 2 * BMLDisi / 1000) * SamplingRate))

        ' Probe types map to the ears the same way as in the 2-AFC noise branch, including the
        ' separate draw for type 3.
        NBNoiseProbe = SignalsGeneration.NarrowBandNoiseSignalBMLD()
        If BMLD_Trial.ProbeTypeComboBox.SelectedIndex = 0 Or BMLD_Trial.ProbeTypeComboBox.SelectedIndex = 1 Then
          For kk = 1 To NBNoiseProbe.Length - 1
            LeftEarNoiseProbeForwardAmplitude(kk) = NBNoiseProbe(kk)
            RightEarNoiseProbeForwardAmplitude(kk) = NBNoiseProbe(kk)
          Next
        End If
        If BMLD_Trial.ProbeTypeComboBox.SelectedIndex = 2 Then
          For kk = 1 To NBNoiseProbe.Length - 1
            LeftEarNoiseProbeForwardAmplitude(kk) = NBNoiseProbe(kk)
            RightEarNoiseProbeForwardAmplitude(kk) = -1 * NBNoiseProbe(kk)
          Next
        End If

        If BMLD_Trial.ProbeTypeComboBox.SelectedIndex = 3 Then
          LeftEarNoiseProbeForwardAmplitude = NBNoiseProbe
          RightEarNoiseProbeForwardAmplitude = SignalsGeneration.NarrowBandNoiseSignalBMLD()
        End If
        If BMLD_Trial.ProbeTypeComboBox.SelectedIndex = 4 Or BMLD_Trial.ProbeTypeComboBox.SelectedIndex = 5 Then
          For kk = 1 To NBNoiseProbe.Length - 1
            LeftEarNoiseProbeForwardAmplitude(kk) = NBNoiseProbe(kk)
            RightEarNoiseProbeForwardAmplitude(kk) = NBNoiseProbe(kk)
          Next
        End If

        DalroLix.NormalizeLevelToExpectedValue(LeftEarNoiseProbeForwardAmplitude, HeadphonesLevelCorrection + LeftEarSignalLevel)
        DalroLix.NormalizeLevelToExpectedValue(RightEarNoiseProbeForwardAmplitude, HeadphonesLevelCorrection + RightEarSignalLevel)
        LeftEarNoiseProbeForwardAmplitude = DalroLix.Hanning(SamplingRate, LeftEarNoiseProbeForwardAmplitude, Int(TIME * 2 * SamplingRate))
        RightEarNoiseProbeForwardAmplitude = DalroLix.Hanning(SamplingRate, RightEarNoiseProbeForwardAmplitude, Int(TIME * 2 * SamplingRate))

        Dim Signal1Start, Signal2AFCStart, SignalT3afcStart As Integer
        Signal1Start = Int((BMLDMaskerDuration + SignalDelayAheadMasker) / 1000 * SamplingRate)
        Signal2AFCStart = (2 * BMLDMaskerDuration + 2 * SignalDelayAheadMasker + BMLDSignalDuration + BMLDisi) / 1000 * SamplingRate
        SignalT3afcStart = (3 * BMLDMaskerDuration + 3 * SignalDelayAheadMasker + 2 * BMLDSignalDuration + 2 * BMLDisi) / 1000 * SamplingRate
        ' Noise placement uses +kk for interval 1 and kk - 1 for intervals 2 and 3. The right ear
        ' is shifted by the delay in every interval.
        If Interval = 1 Then
          For kk = 1 To LeftEarNoiseProbeForwardAmplitude.Length - 1
            LeftEarProbeSignal(Signal1Start + kk) = LeftEarNoiseProbeForwardAmplitude(kk)
            RightEarSignal(Signal1Start + kk + RightEarSignalDelay) = RightEarNoiseProbeForwardAmplitude(kk)
          Next
        End If
        If Interval = 2 Then
          For kk = 1 To LeftEarNoiseProbeForwardAmplitude.Length - 1
            LeftEarProbeSignal(Signal2AFCStart + kk - 1) = LeftEarNoiseProbeForwardAmplitude(kk)
            RightEarSignal(Signal2AFCStart + kk - 1 + RightEarSignalDelay) = RightEarNoiseProbeForwardAmplitude(kk)
          Next
        End If
        If Interval = 3 Then
          ' Interval 3 again stops at Length - 2. In the example the left probe runs from index
          ' 1270 to 1288.
          For kk = 1 To LeftEarNoiseProbeForwardAmplitude.Length - 2
            LeftEarProbeSignal(SignalT3afcStart + kk - 1) = LeftEarNoiseProbeForwardAmplitude(kk)
            RightEarSignal(SignalT3afcStart + kk - 1 + RightEarSignalDelay) = RightEarNoiseProbeForwardAmplitude(kk)
          Next
        End If

        ' The whole trial, padding included, is copied into the shared buffer.
        For kk = 1 To LeftEarProbeSignal.Length - 1
          NOISE_SIGNAL_FORWARD(1, kk) = LeftEarProbeSignal(kk)
          NOISE_SIGNAL_FORWARD(2, kk) = RightEarSignal(kk)
        Next


        ' Flooring the whole sum gives the same bound as LeftEarProbeSignal's, because the delay
        ' term is already an integer count of samples.
        Dim SIGNALS_Left(Int(3 * RightEarSignalDelay + (3 * BMLDMaskerDuration + 3 * SignalDelayAheadMasker + 3 * BMLDSignalDuration + 2 * BMLDisi) / 1000 * SamplingRate)) As Double
        Dim SIGNALS_Right(Int(3 * RightEarSignalDelay + (3 * BMLDMaskerDuration + 3 * SignalDelayAheadMasker + 3 * BMLDSignalDuration + 2 * BMLDisi) / 1000 * SamplingRate)) As Double
        For kk = 1 To LeftEarProbeSignal.Length - 1
          SIGNALS_Left(kk) = NOISE_SIGNAL_FORWARD(1, kk)
          SIGNALS_Right(kk) = NOISE_SIGNAL_FORWARD(2, kk)
        Next kk

        If SoundCardResolution = 16 Then
          NoiseGen.SaveSignalToWaveFile(SIGNALS_Left, SIGNALS_Right, "S#.wav", SamplingRate, Chr(66))
        End If
        If SoundCardResolution = 24 Then
          NoiseGen.SaveSignalTo24BIT_WaveFile(SIGNALS_Left, SIGNALS_Right, "S#.wav", SamplingRate)
        End If
      End If
    End If

  End Sub


  ''' <summary>
  ''' Builds the masker-only file N#.wav for one trial. In 2-AFC, Interval must be 1 or 2; otherwise
  ''' no noise is drawn and the file holds zeros. In 3-AFC it is not read, and all three intervals
  ''' get a masker.
  ''' </summary>
  Public Sub BMLDMakeNarrowBandOfNoise_FORWARD(ByVal Interval)
    ' The 2-AFC file is written through the class name and the 24-bit file through this instance.
    Dim NoiseGen As NoiseGeneration = New NoiseGeneration()
    Dim MaskerSignal(1) As Double
    Dim MaskerSignalRight(1) As Double
    Dim LeftEarNoiseForwardAmplitude() As Double
    Dim RightEarNoiseForwardAmplitude() As Double
    Dim k, NumberOfSamples2AFC, NumberOfSamples3AFC As Integer
    Dim NarrowBandNoiseStimulusBMLD() As Double
    Dim NarrowBandNoiseStimulusBMLDRight() As Double
    Dim MaskerSignalGap() As Double

    Dim MaskerSignalSignal() As Double
    Dim MaskerSignalSignalRight() As Double
    Dim MaskerSignalTrialStart() As Double
    Dim MaskerSignalSignal2AFC() As Double

    If Method = "2 AFC" Then
      ' The 2-AFC masker length matches the probe file without its delay padding: 760 in the
      ' example. The two files therefore line up sample for sample only when the right-ear delay
      ' is 0.
      NumberOfSamples2AFC = Int((2 * (BMLDMaskerDuration + SignalDelayAheadMasker + BMLDSignalDuration) + BMLDisi) / 1000 * SamplingRate)
      ReDim MaskerSignal(NumberOfSamples2AFC)
      ReDim MaskerSignalRight(NumberOfSamples2AFC)
      ReDim NOISE(2, NumberOfSamples2AFC)

      Dim VV1 As Integer
      Dim VV3 As Boolean
      ' VV1 is the onset of the second interval's masker: one full masker+gap+probe block plus the
      ' isi, which is Int(530.0) = 530 in the example.
      VV1 = Int((BMLDMaskerDuration + SignalDelayAheadMasker + BMLDSignalDuration + BMLDisi) / 1000 * SamplingRate)

      ' These sizes are replaced by whatever NarrowBandNoiseBMLD returns whenever Interval is 1 or
      ' 2.
      ReDim NarrowBandNoiseStimulusBMLD(Int((BMLDMaskerDuration / 1000) * SamplingRate))
      ReDim NarrowBandNoiseStimulusBMLDRight(Int((BMLDMaskerDuration / 1000) * SamplingRate))
      ReDim MaskerSignalGap(Int((BMLDMaskerDuration / 1000) * SamplingRate))

      VV3 = False

      If Interval = 1 Or Interval = 2 Then

        ' Two independent draws are made. The right-ear draw is used only when MaskerType is 2;
        ' every other type copies the left draw.
        NarrowBandNoiseStimulusBMLD = SignalsGeneration.NarrowBandNoiseBMLD()
        NarrowBandNoiseStimulusBMLDRight = SignalsGeneration.NarrowBandNoiseBMLD()

        ' The first interval's masker starts at index 1; element 0 of the draw is not copied.
        For k = 1 To NarrowBandNoiseStimulusBMLD.Length - 1
          MaskerSignal(k) = NarrowBandNoiseStimulusBMLD(k)
          If MaskerType = 2 Then
            MaskerSignalRight(k) = NarrowBandNoiseStimulusBMLDRight(k)
          Else
            MaskerSignalRight(k) = NarrowBandNoiseStimulusBMLD(k)
          End If
        Next

        ' Only the left noise is redrawn for interval 2. With MaskerType 2 the right ear reuses
        ' the right-ear draw from interval 1, while every other type follows the new left draw.
        NarrowBandNoiseStimulusBMLD = SignalsGeneration.NarrowBandNoiseBMLD()
        ' The index k - VV1 - 1 runs from 0 to Length - 1, so the whole draw, element 0 included,
        ' lands at VV1+1 up to VV1+Length, starting at 531 in the example. The right-ear draw is
        ' read with the same indices, so it must be at least as long as the new left draw.
        For k = VV1 + 1 To NarrowBandNoiseStimulusBMLD.Length + VV1
          MaskerSignal(k) = NarrowBandNoiseStimulusBMLD(k - VV1 - 1)
          If MaskerType = 2 Then
            MaskerSignalRight(k) = NarrowBandNoiseStimulusBMLDRight(k - VV1 - 1)
          Else
            MaskerSignalRight(k) = NarrowBandNoiseStimulusBMLD(k - VV1 - 1)
          End If
        Next
      End If

      ' MaskerType 0 and 2 copy both ears as built: the same noise for 0, independent noises for
      ' 2. Type 1 inverts the right ear, type 3 keeps only the left, and type 4 plays the left-ear
      ' noise in the right ear alone. Any other type leaves NOISE all zeros.
      If MaskerType = 0 Or MaskerType = 2 Then
        For k = 1 To MaskerSignal.Length - 1
          NOISE(1, k) = MaskerSignal(k)
          NOISE(2, k) = MaskerSignalRight(k)
        Next
      End If

      If MaskerType = 1 Then
        For k = 1 To MaskerSignal.Length - 1
          NOISE(1, k) = MaskerSignal(k)
          NOISE(2, k) = -1 * MaskerSignalRight(k)
        Next
      End If

      If MaskerType = 2 Then
        'ALREADY DONE
      End If

      If MaskerType = 3 Then
        For k = 1 To MaskerSignal.Length - 1
          NOISE(1, k) = MaskerSignal(k)
          NOISE(2, k) = 0
        Next
      End If

      If MaskerType = 4 Then
        For k = 1 To MaskerSignal.Length - 1
          NOISE(1, k) = 0
          NOISE(2, k) = MaskerSignal(k)
        Next
      End If

      ' NOISE is copied into per-ear arrays for the writer; NOISE itself stays as the shared copy
      ' of this masker.
      ReDim LeftEarNoiseForwardAmplitude(NumberOfSamples2AFC)
      ReDim RightEarNoiseForwardAmplitude(NumberOfSamples2AFC)

      For k = 1 To MaskerSignal.Length - 1
        LeftEarNoiseForwardAmplitude(k) = NOISE(1, k)
        RightEarNoiseForwardAmplitude(k) = NOISE(2, k)
      Next

      ' Only resolutions 16 and 24 write N#.wav.
      If SoundCardResolution = 16 Then
        NoiseGeneration.SaveSignalToWaveFile(LeftEarNoiseForwardAmplitude, RightEarNoiseForwardAmplitude, "N#.wav", SamplingRate, Chr(66))
      End If
      If SoundCardResolution = 24 Then
        NoiseGen.SaveSignalTo24BIT_WaveFile(LeftEarNoiseForwardAmplitude, RightEarNoiseForwardAmplitude, "N#.wav", SamplingRate)
      End If

    End If
    '*********************************************************************   3 AFC

    If Method = "3 AFC" Then
      Dim kk As Integer
      ' The 3-AFC masker length equals the 3-AFC probe buffer without its delay padding: 1290 in
      ' the example.
      NumberOfSamples3AFC = Int((3 * (BMLDMaskerDuration + SignalDelayAheadMasker + BMLDSignalDuration) / 1000 + (2 * BMLDisi / 1000)) * SamplingRate)
      ReDim MaskerSignal(NumberOfSamples3AFC)
      ReDim MaskerSignalRight(NumberOfSamples3AFC)
      ReDim NOISE(2, NumberOfSamples3AFC)

      Dim VV1 As Integer
      Dim VV2 As Integer
      Dim VV3 As Integer
      Dim VV4 As Integer
      VV1 = 1
      ' VV2 and VV3 are the masker onsets of intervals 2 and 3, rounded to the nearest value by
      ' the Integer assignment: 530 and 1060 in the example. The probe onset of interval 3 (1270)
      ' is VV3 plus the 210-sample masker and gap.
      VV2 = (BMLDMaskerDuration + SignalDelayAheadMasker + BMLDSignalDuration + BMLDisi) / 1000 * SamplingRate
      VV3 = 2 * VV2
      VV4 = Int(((BMLDMaskerDuration / 1000) + (BMLDisi / 1000)) * SamplingRate)


      ' Each NarrowBandNoiseBMLD call below replaces this array, so these starting sizes are not
      ' what gets copied.
      ReDim MaskerSignalSignal(Int((BMLDMaskerDuration / 1000) * SamplingRate))
      ReDim MaskerSignalSignalRight(Int((BMLDMaskerDuration / 1000) * SamplingRate))

      ReDim MaskerSignalTrialStart(Int(((BMLDMaskerDuration / 1000) + (BMLDisi / 1000)) * SamplingRate))

      ReDim MaskerSignalSignal2AFC(2 * Int(((BMLDMaskerDuration / 1000) + (BMLDisi / 1000)) * SamplingRate))

      ' Each MaskerType draws a fresh noise for every interval. Type 0 places the same noise in
      ' both ears.
      If MaskerType = 0 Then
        MaskerSignalSignal = SignalsGeneration.NarrowBandNoiseBMLD()
        For kk = 1 To MaskerSignalSignal.Length - 1
          MaskerSignal(kk) = MaskerSignalSignal(kk)
          MaskerSignalRight(kk) = MaskerSignalSignal(kk)
        Next

        MaskerSignalSignal = SignalsGeneration.NarrowBandNoiseBMLD()
        For kk = 1 To MaskerSignalSignal.Length - 1
          MaskerSignal(VV2 + kk) = MaskerSignalSignal(kk)
          MaskerSignalRight(VV2 + kk) = MaskerSignalSignal(kk)
        Next
        MaskerSignalSignal = SignalsGeneration.NarrowBandNoiseBMLD()
        ' The third interval copies one sample fewer than intervals 1 and 2, matching the probe's
        ' third-interval loop.
        For kk = 1 To MaskerSignalSignal.Length - 2
          MaskerSignal(VV3 + kk) = MaskerSignalSignal(kk)
          MaskerSignalRight(VV3 + kk) = MaskerSignalSignal(kk)
        Next

      End If

      ' For type 1 the right ear is the inverted left noise in all three intervals.
      If MaskerType = 1 Then
        MaskerSignalSignal = SignalsGeneration.NarrowBandNoiseBMLD()
        For kk = 1 To MaskerSignalSignal.Length - 1
          MaskerSignal(kk) = MaskerSignalSignal(kk)
          MaskerSignalRight(kk) = -1 * MaskerSignalSignal(kk)
        Next
        MaskerSignalSignal = SignalsGeneration.NarrowBandNoiseBMLD()
        For kk = 1 To MaskerSignalSignal.Length - 1
          MaskerSignal(VV2 + kk) = MaskerSignalSignal(kk)
          MaskerSignalRight(VV2 + kk) = -1 * MaskerSignalSignal(kk)
        Next

        MaskerSignalSignal = SignalsGeneration.NarrowBandNoiseBMLD()
        For kk = 1 To MaskerSignalSignal.Length - 2
          MaskerSignal(VV3 + kk) = MaskerSignalSignal(kk)
          MaskerSignalRight(VV3 + kk) = -1 * MaskerSignalSignal(kk)
        Next
      End If


      ' For type 2, two independent draws are made per interval, one for each ear.
      If MaskerType = 2 Then
        MaskerSignalSignal = SignalsGeneration.NarrowBandNoiseBMLD()
        MaskerSignalSignalRight = SignalsGeneration.NarrowBandNoiseBMLD()
        For kk = 1 To MaskerSignalSignal.Length - 1
          MaskerSignal(kk) = MaskerSignalSignal(kk)
          MaskerSignalRight(kk) = MaskerSignalSignalRight(kk)
        Next
        MaskerSignalSignal = SignalsGeneration.NarrowBandNoiseBMLD()
        MaskerSignalSignalRight = SignalsGeneration.NarrowBandNoiseBMLD()
        For kk = 1 To MaskerSignalSignal.Length - 1
          MaskerSignal(VV2 + kk) = MaskerSignalSignal(kk)
          MaskerSignalRight(VV2 + kk) = MaskerSignalSignalRight(kk)
        Next

        MaskerSignalSignal = SignalsGeneration.NarrowBandNoiseBMLD()
        MaskerSignalSignalRight = SignalsGeneration.NarrowBandNoiseBMLD()
        For kk = 1 To MaskerSignalSignal.Length - 2
          MaskerSignal(VV3 + kk) = MaskerSignalSignal(kk)
          MaskerSignalRight(VV3 + kk) = MaskerSignalSignalRight(kk)
        Next
      End If

      ' For type 3 the right ear is explicitly zeroed, so only the left ear carries the masker.
      If MaskerType = 3 Then
        MaskerSignalSignal = SignalsGeneration.NarrowBandNoiseBMLD()
        For kk = 1 To MaskerSignalSignal.Length - 1
          MaskerSignal(kk) = MaskerSignalSignal(kk)
          MaskerSignalRight(kk) = 0
        Next
        MaskerSignalSignal = SignalsGeneration.NarrowBandNoiseBMLD()
        For kk = 1 To MaskerSignalSignal.Length - 1
          MaskerSignal(VV2 + kk) = MaskerSignalSignal(kk)
          MaskerSignalRight(VV2 + kk) = 0
        Next

        MaskerSignalSignal = SignalsGeneration.NarrowBandNoiseBMLD()
        For kk = 1 To MaskerSignalSignal.Length - 2
          MaskerSignal(VV3 + kk) = MaskerSignalSignal(kk)
          MaskerSignalRight(VV3 + kk) = 0
        Next

      End If

      ' For type 4 the left ear is zeroed and the right ear alone carries the masker.
      If MaskerType = 4 Then
        MaskerSignalSignal = SignalsGeneration.NarrowBandNoiseBMLD()
        For kk = 1 To MaskerSignalSignal.Length - 1
          MaskerSignal(kk) = 0
          MaskerSignalRight(kk) = MaskerSignalSignal(kk)
        Next

        MaskerSignalSignal = SignalsGeneration.NarrowBandNoiseBMLD()
        For kk = 1 To MaskerSignalSignal.Length - 1
          MaskerSignal(VV2 + kk) = 0
          MaskerSignalRight(VV2 + kk) = MaskerSignalSignal(kk)
        Next

        MaskerSignalSignal = SignalsGeneration.NarrowBandNoiseBMLD()
        For kk = 1 To MaskerSignalSignal.Length - 2
          MaskerSignal(VV3 + kk) = 0
          MaskerSignalRight(VV3 + kk) = MaskerSignalSignal(kk)
        Next

      End If

      ' NOISE is filled as the shared copy, but the file below is written straight from the
      ' MaskerSignal arrays.
      For kk = 1 To MaskerSignal.Length - 1
        NOISE(1, kk) = MaskerSignal(kk)
        NOISE(2, kk) = MaskerSignalRight(kk)
      Next

      ' Both resolutions are written through the NoiseGen instance here; other resolutions write
      ' no N#.wav.
      If SoundCardResolution = 16 Then
        NoiseGen.SaveSignalToWaveFile(MaskerSignal, MaskerSignalRight, "N#.wav", SamplingRate, Chr(66))
      End If
      If SoundCardResolution = 24 Then
        NoiseGen.SaveSignalTo24BIT_WaveFile(MaskerSignal, MaskerSignalRight, "N#.wav", SamplingRate)
      End If


    End If


  End Sub

End Class
