Public Class SignalGeneration
    Sub SignalGeneration_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    ''' <summary>
    ''' This builds a stereo pair: the signal channel and an all-zero channel. Every loop starts at
    ''' index 1, so element 0 of both buffers keeps its default zero. If Method is neither "2 AFC"
    ''' nor "3 AFC", the two-element zero array declared below is returned and no file is written.
    ''' </summary>
    Function MakeSignal(ByVal XXX) As Double()
        'This functions makes target signal (tone, tone in narrow band noise or 
        'narrow band noise in masking noise).
        'XXX=1 : no signal (tone or tone in narrow band noise) in first interval.
        'XXX=2 : no signal (tone or tone in narrow band noise) in second interval.
        'XXX=3 : no signal (tone or tone in narrow band noise) in both interval.

        Dim CouplerNoiseSignal(1) As Double
        Dim SigWavefile_CH1(), SigWaveFile_CH2() As Double
        Dim NoiseGeneration As New NoiseGeneration
        Dim i, Interval1EndSample, InterValDurationInSample, InterVal1StartSample, InterVal2StartSample As Integer
        Dim InterVal2EndSample As Integer
        Dim Interval1ToneSign() As Double
        Dim Interval2ToneSign() As Double
        Dim Interval3ToneSign() As Double
        Dim Interval1StartSample1 As Integer
        Dim Interval2StartSample1, Interval3StartSample1 As Integer
        Dim MaskingNoise() As Double
        Dim Interval1TrialSign(), Interval2TrialSign() As Double
        Dim i1 As Integer

        ' The method string must match exactly. Example layout with SignalDuration 0.5 s, isi 0.5
        ' s and 44100 Hz: the upper bound is 66150, the first interval ends at 44100, and the
        ' second interval fills 44101 to 66150 from masker samples 0 to 22049.
        If CMR.Method = "2 AFC" Then
            'Interval1TrialSign =(signalG, quiet), Interval2TrialSign =(quiet,signalG)
            ReDim CouplerNoiseSignal(Int((2 * CMR.SignalDuration + CMR.isi) * CMR.SamplingRate))
            ReDim SigWaveFile_CH2(Int((2 * CMR.SignalDuration + CMR.isi) * CMR.SamplingRate))
            InterVal1EndSample = Int((CMR.SignalDuration + CMR.isi) * CMR.SamplingRate)
            ' When XXX is not 1, the zeroing loop below reads MaskingNoise.Length before
            ' CalculateAMSignal replaces the array, so this ReDim sets how many first-interval
            ' samples that loop covers.
            ReDim MaskingNoise(Int(CMR.SignalDuration * CMR.SamplingRate))

            ' This Else covers every XXX other than 1, not only 2.
            If XXX = 1 Then
                'CouplerNoiseSignal(tone,tone)
                MaskingNoise = CalculateAMSignal()
                For i = 1 To MaskingNoise.Length - 1
                    CouplerNoiseSignal(i) = MaskingNoise(i)
                    SigWaveFile_CH2(i) = 0
                Next i

                For i = InterVal1EndSample + 1 To CouplerNoiseSignal.Length - 1
                    CouplerNoiseSignal(i) = 0
                    SigWaveFile_CH2(i) = 0
                Next i
            Else
                'XXX=2
                'CouplerNoiseSignal(quiet, tone)
                For i = 1 To MaskingNoise.Length - 1
                    'zero signal during interval 1
                    CouplerNoiseSignal(i) = 0
                    SigWaveFile_CH2(i) = 0
                Next i

                MaskingNoise = CalculateAMSignal()
                For i = InterVal1EndSample + 1 To CouplerNoiseSignal.Length - 1
                    CouplerNoiseSignal(i) = MaskingNoise(i - InterVal1EndSample - 1)
                    SigWaveFile_CH2(i) = 0
                Next i
            End If

            ' A file is written only for resolutions 16 and 24 and for ear L or R in either case.
            ' The buffer is returned either way. Swapping the two arrays moves the signal to the
            ' other channel.
            If CMR.SoundCardResolution = 16 Then
                '16 bit resolution
                If (CMR.Ear = "L") Or (CMR.Ear = "l") Then
                    'Save in left channel and play in the left channel.
                    NoiseGeneration.SaveSignalToWaveFile(CouplerNoiseSignal, SigWaveFile_CH2, "S" & "#.wav", CMR.SamplingRate, "B")
                End If
                If (CMR.Ear = "R") Or (CMR.Ear = "r") Then
                    'Save in right channel and play in the right channel.
                    NoiseGeneration.SaveSignalToWaveFile(SigWaveFile_CH2, CouplerNoiseSignal, "S" & "#.wav", CMR.SamplingRate, "B")
                End If
            End If

            If CMR.SoundCardResolution = 24 Then
                '24 bit resolution
                If (CMR.Ear = "L") Or (CMR.Ear = "l") Then
                    'Save in left channel and play in the left ear.
                    NoiseGeneration.SaveSignalTo24BIT_WaveFile(CouplerNoiseSignal, SigWaveFile_CH2, "S" & "#.wav", CMR.SamplingRate)
                End If
                If (CMR.Ear = "R") Or (CMR.Ear = "r") Then
                    'Save in right channel and play in the right ear.
                    NoiseGeneration.SaveSignalTo24BIT_WaveFile(SigWaveFile_CH2, CouplerNoiseSignal, "S" & "#.wav", CMR.SamplingRate)
                End If
            End If
        End If

        ' InterValDurationInSample is the stride from one interval start to the next. With 0.5 s,
        ' isi 0.5 s and 44100 Hz, the stride is 44100, the upper bound is 110250, and the third
        ' interval starts writing at 88201.
        If CMR.Method = "3 AFC" Then
            'Interval1ToneSign =(w/ noise, quiet,quiet), Interval2ToneSign =(quiet, w/ noise, quiet)
            'Interval3ToneSign=(quiet, quiet, w/ noise)

            ReDim CouplerNoiseSignal(Int((3 * CMR.SignalDuration + 2 * CMR.isi) * CMR.SamplingRate))
            ReDim SigWaveFile_CH2(Int((3 * CMR.SignalDuration + 2 * CMR.isi) * CMR.SamplingRate))
            InterValDurationInSample = Int((CMR.SignalDuration + CMR.isi) * CMR.SamplingRate)
            ReDim MaskingNoise(Int(CMR.SignalDuration * CMR.SamplingRate))
            ReDim Interval1ToneSign(Int((CMR.SignalDuration + CMR.isi) * CMR.SamplingRate))
            ReDim Interval2ToneSign(2 * Int((CMR.SignalDuration + CMR.isi) * CMR.SamplingRate))

            ' If XXX is outside 1 to 3, none of these blocks run, and the all-zero buffers are
            ' still saved and returned.
            If XXX = 1 Then
                'CouplerNoiseSignal(noise,quiet, quiet)
                MaskingNoise = CalculateAMSignal()
                For i = 1 To MaskingNoise.Length - 1
                    CouplerNoiseSignal(i) = MaskingNoise(i)
                    SigWaveFile_CH2(i) = 0
                Next i

                For i = 1 To MaskingNoise.Length - 1
                    CouplerNoiseSignal(InterValDurationInSample + i) = 0
                    SigWaveFile_CH2(InterValDurationInSample + i) = 0
                Next i

                ' CalculateAMSignal sizes its output with CInt, which rounds, while these offsets
                ' use Int, which truncates. The third-interval loops stop at Length - 2, one
                ' sample earlier than the others, which leaves that much room at the end of the
                ' buffer.
                For i = 1 To MaskingNoise.Length - 2
                    CouplerNoiseSignal(2 * InterValDurationInSample + i) = 0
                    SigWaveFile_CH2(2 * InterValDurationInSample + i) = 0
                Next i

            End If
            If XXX = 2 Then
                'CouplerNoiseSignal(quiet,noise, quiet)
                For i = 1 To MaskingNoise.Length - 1
                    'zero signal during interval 1
                    CouplerNoiseSignal(i) = 0
                    SigWaveFile_CH2(i) = 0
                Next i

                MaskingNoise = CalculateAMSignal()
                For i = 1 To MaskingNoise.Length - 1
                    CouplerNoiseSignal(InterValDurationInSample + i) = MaskingNoise(i)
                    SigWaveFile_CH2(InterValDurationInSample + i) = 0
                Next i

                For i = 1 To MaskingNoise.Length - 2
                    CouplerNoiseSignal(2 * InterValDurationInSample + i) = 0
                    SigWaveFile_CH2(2 * InterValDurationInSample + i) = 0
                Next i
            End If
            If XXX = 3 Then
                'CouplerNoiseSignal(quiet,quiet, noise)
                For i = 1 To MaskingNoise.Length - 1
                    'zero signal during interval 1
                    CouplerNoiseSignal(i) = 0
                    SigWaveFile_CH2(i) = 0
                Next i

                For i = 1 To MaskingNoise.Length - 1
                    CouplerNoiseSignal(InterValDurationInSample + i) = 0
                    SigWaveFile_CH2(InterValDurationInSample + i) = 0
                Next i

                MaskingNoise = CalculateAMSignal()
                For i = 1 To MaskingNoise.Length - 2
                    CouplerNoiseSignal(2 * InterValDurationInSample + i) = MaskingNoise(i)
                    SigWaveFile_CH2(2 * InterValDurationInSample + i) = 0
                Next i
            End If
            ' Unlike the 2 AFC branch, ToUpper is called on CMR.Ear, so a Nothing value throws
            ' here instead of just matching no ear.
            If CMR.SoundCardResolution = 16 Then
                '16 bit resolution
                If (CMR.Ear.ToUpper() = "L") Then
                    'Save in left channel and play in the left channel.
                    NoiseGeneration.SaveSignalToWaveFile(CouplerNoiseSignal, SigWaveFile_CH2, "S" & "#.wav", CMR.SamplingRate, "B")
                End If
                If (CMR.Ear.ToUpper() = "R") Then
                    'Save in right channel and play in the right channel.
                    NoiseGeneration.SaveSignalToWaveFile(SigWaveFile_CH2, CouplerNoiseSignal, "S" & "#.wav", CMR.SamplingRate, "B")
                End If
            End If
            If CMR.SoundCardResolution = 24 Then
                '24 bit resolution
                If (CMR.Ear.ToUpper() = "L") Then
                    'Save in left channel and play in the left ear.
                    NoiseGeneration.SaveSignalTo24BIT_WaveFile(CouplerNoiseSignal, SigWaveFile_CH2, "S" & "#.wav", CMR.SamplingRate)
                End If
                If (CMR.Ear.ToUpper() = "R") Then
                    'Save in right channel and play in the right ear.
                    NoiseGeneration.SaveSignalTo24BIT_WaveFile(SigWaveFile_CH2, CouplerNoiseSignal, "S" & "#.wav", CMR.SamplingRate)
                End If

            End If
        End If
        ' This returns the signal-channel buffer itself, whichever ear it was saved to.
        Return CouplerNoiseSignal
    End Function

    ''' <summary>
    ''' Samples 1 to N are filled and index 0 is left at zero. Because the phase uses i, sample 0
    ''' would be the zero-phase point.
    ''' </summary>
    Function CalculatePureTone() As Double()
        'This function makes pure tone with a given frequency, duration, level and starting phase
        'in a given channel.
        Dim DalroLix As New DalroLix
        Dim i, DurationInSamples As Integer
        Dim HanningDuration, LevelRandomization, TempValue As Double
        Dim PureToneSignal(), PureToneSignalWithoutHanning() As Double
        DurationInSamples = CInt(CMR.SignalDuration * CMR.SamplingRate)
        ReDim PureToneSignal(DurationInSamples)
        ReDim PureToneSignalWithoutHanning(DurationInSamples)

        'hanning windowing duration in seconds.
        HanningDuration = 0.02
        For i = 1 To DurationInSamples
            PureToneSignal(i) = Math.Sin(2 * Math.PI * CMR.SignalFrequency * (i) / CMR.SamplingRate)
        Next i
        ' The ramp argument is 2 × 20 ms in samples, about 1764 at 44100 Hz.
        PureToneSignal = My.Forms.DalroLix.Hanning(CMR.SamplingRate, PureToneSignal, Int(HanningDuration * 2 * CMR.SamplingRate))
        ' Rnd() returns a value in [0, 1), so the offset lies in [-RandomLevelRange/2,
        ' +RandomLevelRange/2). A range of 6 gives -3 up to just under +3, in the units of
        ' SignalLevel.
        TempValue = (Rnd() - 0.5)
        LevelRandomization = TempValue * CMR.RandomLevelRange
        My.Forms.DalroLix.NormalizeLevelToExpectedValue(PureToneSignal, CMR.SignalLevel + LevelRandomization)
        Return PureToneSignal
    End Function

    ''' <summary>
    ''' The shown body computes an unmodulated sine at SignalFrequency, the same as
    ''' CalculatePureTone. The only difference is that the target level also adds
    ''' CMR.HeadphonesLevelCorrection.
    ''' </summary>
    Function CalculateAMSignal() As Double()
        'This function makes amplitude modulated signal
        'with a given frequency,  modulation frequency,
        'duration, level and starting phase in a given channel.
        Dim DalroLix As New DalroLix
        Dim i, DurationInSamples As Integer
        Dim HanningDuration, LevelRandomization, TempValue As Double
        Dim PureToneSignal(), PureToneSignalWithoutHanning() As Double
        DurationInSamples = CInt(CMR.SignalDuration * CMR.SamplingRate)
        ReDim PureToneSignal(DurationInSamples)
        ReDim PureToneSignalWithoutHanning(DurationInSamples)
        'hanning windowing duration in seconds.
        HanningDuration = 0.02
        TempValue = (Rnd() - 0.5)
        LevelRandomization = TempValue * CMR.RandomLevelRange
        For i = 1 To DurationInSamples
            PureToneSignal(i) = Math.Sin(2 * Math.PI * CMR.SignalFrequency * (i) / CMR.SamplingRate)
        Next i

        PureToneSignal = My.Forms.DalroLix.Hanning(CMR.SamplingRate, PureToneSignal, Int(HanningDuration * 2 * CMR.SamplingRate))
        My.Forms.DalroLix.NormalizeLevelToExpectedValue(PureToneSignal, CMR.HeadphonesLevelCorrection + CMR.SignalLevel + LevelRandomization)

        Return PureToneSignal
    End Function

    Private Sub SaveSignalFile(ByVal Signal As Object)
        'This function saves signal in a wave file in
        'the root directory.
        Dim WaveFileName As String = "#.wav"
        ' WaveFileName is relative, so the file lands in ApplicationRootDirectory. The same signal
        ' is written to both channels.
        System.IO.Directory.SetCurrentDirectory(CMR.ApplicationRootDirectory)
        NoiseGeneration.SaveSignalToWaveFile(Signal, Signal, WaveFileName, CMR.SamplingRate, "B")
        System.IO.Directory.SetCurrentDirectory(CMR.ApplicationRootDirectory)
    End Sub

    ''' <summary>
    ''' AM_RATE and Index_of_AM do not enter the computation shown here. The modulator comes from
    ''' CMR settings and from ModulatorTypeComboBox on CMR_Trial.
    ''' </summary>
    Function NarrowBandNoiseAM(ByVal AM_RATE As Double, ByVal Index_of_AM As Double) As Double()
        Dim CouplerNoise() As Double
        Dim SinusoidalModulator(), FilteredSignal(), HeadphoneSignal() As Double
        Dim NoiseGeneration As New NoiseGeneration
        Dim i As Integer
        Dim LevelRandomization As Double
        Dim HanningDuration As Double
        Dim TempValue As Double
        Dim ModulatingSignal() As Double
        Dim Filter_Length As Integer 'filter length of HP coefficients
        Dim MaskingNoiseDurationInSamples, FilteredSignalDurationInSamples, Filter As Integer
        Dim SinModMaxValue As Double
        Dim ModulatingSignalMaxValue As Double
        Dim ModulatingSignalG() As Double

        HanningDuration = 0.02
        ' Filter_Length below is taken from this array, so the coefficient count sets both the
        ' extra noise length and the trim offset.
        HeadphoneSignal = ExtraFunctions.LoadBinWhole(CMR.TempDirectory + "\HeadphonesCoefficients.bin")
        Filter_Length = HeadphoneSignal.Length - 1


        ' The noise is made Length - 1 samples longer than the signal so that the part kept after
        ' convolution with the headphone coefficients still spans the full duration. With 0.5 s at
        ' 44100 Hz and 512 coefficients this is 22050 + 511 = 22561.
        FilteredSignalDurationInSamples = CInt((CMR.SignalDuration * CMR.SamplingRate) + HeadphoneSignal.Length - 1)
        MaskingNoiseDurationInSamples = CInt(CMR.SignalDuration * CMR.SamplingRate)
        ReDim FilteredSignal(FilteredSignalDurationInSamples)
        ReDim CouplerNoise(MaskingNoiseDurationInSamples)
        ReDim SinusoidalModulator(MaskingNoiseDurationInSamples)


        '***We need low-pass noise: GenerateBandNoise makes bandpass noise. To convert it
        'to low-pass noise, make center frequency zero.
        FilteredSignal = NoiseGeneration.GenerateBandNoise(CMR.SamplingRate, CMR.NBCentreFrequency - 0.5 * CMR.NBBandwidth, CMR.NBCentreFrequency + 0.5 * CMR.NBBandwidth, FilteredSignalDurationInSamples)
        ' FilteredSignal holds band noise from NBCentreFrequency - NBBandwidth/2 to
        ' NBCentreFrequency + NBBandwidth/2; a centre of 1000 and a bandwidth of 100 give 950 to
        ' 1050. The convolution result then replaces the coefficient array in HeadphoneSignal, so
        ' HeadphoneSignal no longer holds coefficients after this line.
        HeadphoneSignal = ExtraFunctions.Filtering(FilteredSignal, HeadphoneSignal)
        ' This skips the first Int(Filter_Length / 2) filtered samples, which is Int(511 / 2) =
        ' 255 for 512 coefficients. Copying starts at CouplerNoise(1), so index 0 stays zero.
        For Filter = 1 To FilteredSignal.Length - 1 - Filter_Length
            CouplerNoise(Filter) = HeadphoneSignal(Int(Filter_Length / 2) + Filter)
        Next Filter

        'Sinusoidal amplitude modulation ************************************
        'AM adding
        If (CMR_Trial.ModulatorTypeComboBox.SelectedIndex = 0) Then
            ' Each factor 1 + m·sin(2π·fm·i/fs) swings between 1 - m and 1 + m. A depth of 1 gives
            ' envelope troughs of 0 and peaks of 2.
            For i = 0 To CouplerNoise.Length - 1
                SinusoidalModulator(i) = (CMR.AMDepthOfMaskingNoise * Math.Sin(2 * Math.PI * CMR.SinusoidalModulatorFrequency * (i) / CMR.SamplingRate))
            Next i
            ' LNN.wav is overwritten on every call that takes this branch.
            ExtraFunctions.SaveSingleChannelSignalToWaveFile(SinusoidalModulator, "LNN.wav", CMR.SamplingRate)

            'Multiply the modulator signal by NB noise
            For i = 0 To CouplerNoise.Length - 1
                CouplerNoise(i) = CouplerNoise(i) * (1 + SinusoidalModulator(i))
            Next i
        End If

        'Low-pass Noise modulation *****************************************
        If (CMR_Trial.ModulatorTypeComboBox.SelectedIndex = 1) Then
            Dim BandWidthLPN As Double
            Dim CentreFreqLPN As Double

            ' The modulator band runs from 1 Hz up to CutOffFrequencyOfLPN - 1. A cutoff of 50
            ' gives a bandwidth of 49, a centre of 24.5 and edges at 1 and 49.
            BandWidthLPN = CMR.CutOffFrequencyOfLPN - 1
            CentreFreqLPN = BandWidthLPN / 2
            ModulatingSignal = NoiseGeneration.GenerateBandNoise(CMR.SamplingRate, CentreFreqLPN - 0.5 * BandWidthLPN + 1, CentreFreqLPN + 0.5 * BandWidthLPN, MaskingNoiseDurationInSamples)
            ' Every sample is divided by what FindMax returns. A result of zero would make every
            ' sample infinite or NaN.
            ModulatingSignalMaxValue = DalroLix.FindMax(ModulatingSignal)

            For i = 0 To ModulatingSignal.Length - 1
                ModulatingSignal(i) = ModulatingSignal(i) / ModulatingSignalMaxValue
            Next

            'LPN in DSP
            If (CMR.LNN = True) Then
                SinusoidalModulator = LNN.LNN_GenerateBandNoise(CMR.SamplingRate, 1 + CentreFreqLPN - 0.5 * BandWidthLPN, CentreFreqLPN + 0.5 * BandWidthLPN, MaskingNoiseDurationInSamples)

                ExtraFunctions.SaveSingleChannelSignalToWaveFile(SinusoidalModulator, "LNN.wav", CMR.SamplingRate)
            Else
                'LPN by Matlab
                For i = 0 To CouplerNoise.Length - 1
                    ' With depth 1 and a modulator that peaks at 1, the gain factor peaks at 2.
                    SinusoidalModulator(i) = (CMR.AMDepthOfMaskingNoise * ModulatingSignal(i)) 'Low-pass modulator
                    CouplerNoise(i) = CouplerNoise(i) * (1 + SinusoidalModulator(i))
                Next i
            End If
        End If

        'narrow band noise from goated in DSP**************************
        If (CMR_Trial.ModulatorTypeComboBox.SelectedIndex = 2) Then
            ' The lower edge is raised by 1 Hz. A centre of 10 and a bandwidth of 10 give edges at
            ' 6 and 15.
            ModulatingSignalG = NoiseGeneration.GenerateBandNoise(CMR.SamplingRate, 1 + CMR.CentreFrequencyOfNBN - 0.5 * CMR.BandwidthOfNBN, CMR.CentreFrequencyOfNBN + 0.5 * CMR.BandwidthOfNBN, MaskingNoiseDurationInSamples)
            ModulatingSignalMaxValue = DalroLix.FindMax(ModulatingSignalG)

            For i = 0 To ModulatingSignalG.Length - 1
                ModulatingSignalG(i) = ModulatingSignalG(i) / ModulatingSignalMaxValue
            Next
            If (CMR.LNN = True) Then
                SinusoidalModulator = LNN.LNN_GenerateBandNoise(CMR.SamplingRate, CMR.CentreFrequencyOfNBN - 0.5 * CMR.BandwidthOfNBN, CMR.CentreFrequencyOfNBN + 0.5 * CMR.BandwidthOfNBN, MaskingNoiseDurationInSamples)

                ExtraFunctions.SaveSingleChannelSignalToWaveFile(SinusoidalModulator, "LNN.wav", CMR.SamplingRate)
            Else
                For i = 0 To CouplerNoise.Length - 1
                    SinusoidalModulator(i) = (CMR.AMDepthOfMaskingNoise * ModulatingSignalG(i))
                    CouplerNoise(i) = CouplerNoise(i) * (1 + SinusoidalModulator(i))
                Next i
            End If
        End If
        ' Index 3, and any index not handled above such as -1, leaves the noise unmodulated.
        If (CMR_Trial.ModulatorTypeComboBox.SelectedIndex = 3) Then
            'FM to AM
        End If

        'You have to apply some windowing because the modulated signal has discontinuity at the end
        CouplerNoise = DalroLix.Hanning(CMR.SamplingRate, CouplerNoise, Int(HanningDuration * 2 * CMR.SamplingRate))

        ' The window is applied after modulation, so the envelope edges are ramped too.
        TempValue = (Rnd() - 0.5)
        LevelRandomization = TempValue * CMR.RandomLevelRange
        ' This target uses NoiseLevel with no HeadphonesLevelCorrection term. The noise was
        ' convolved with the headphone coefficients instead.
        DalroLix.NormalizeLevelToExpectedValue(CouplerNoise, CMR.NoiseLevel + LevelRandomization)
        Return CouplerNoise
    End Function


    Function NarrowBandNoiseBMLD() As Double()
        'Deprecated function.
        'This function is applied only in BMLD08 file.
        Dim LeftEarNarrowBandNoise() As Double
        Dim i, DurationInSamples As Integer
        Dim HanningDuration As Double
        Dim NoiseGeneration As New NoiseGeneration
        HanningDuration = 0.02

        ' Duration, band and level all come from the BMLD and left-ear settings. Nothing here
        ' reads SignalDuration or NoiseLevel.
        DurationInSamples = CInt(CMR.BMLDSignalDuration * CMR.SamplingRate)
        ReDim LeftEarNarrowBandNoise(DurationInSamples)

        LeftEarNarrowBandNoise = NoiseGeneration.GenerateBandNoise(CMR.SamplingRate, CMR.LeftEarNBCentreFrequency - 0.5 * CMR.LeftEarNBBandwidth, CMR.LeftEarNBCentreFrequency + 0.5 * CMR.LeftEarNBBandwidth, DurationInSamples)

        LeftEarNarrowBandNoise = DalroLix.Hanning(CMR.SamplingRate, LeftEarNarrowBandNoise, Int(HanningDuration * 2 * CMR.SamplingRate))
        DalroLix.NormalizeLevelToExpectedValue(LeftEarNarrowBandNoise, CMR.LeftEarNoiseLevel)
        Return LeftEarNarrowBandNoise
    End Function

    ''' <summary>
    ''' In the shown code every XXX value fills all intervals with noise. Each interval calls
    ''' NarrowBandNoiseAM separately, so each gets its own noise draw and its own level offset. In 3
    ''' AFC, an XXX outside 1 to 3 leaves the buffer all zero; in 2 AFC, any XXX other than 1 takes
    ''' the Else path.
    ''' </summary>
    Function MakeNarrowBandOfNoise(ByVal XXX) As Object
        'This function makes narrow band noise signals. It has three masking noise in two channels: NB masking noise, 
        'the probe (optional), and the gap (optional)
        'XXX=1 : no noise in the first interval.
        'XXX=2 : no noise in the second interval.
        'XXX=3 : no noise in both  interval.

        Dim NoiseGeneration As New NoiseGeneration
        Dim CouplerNarrowBandNoise(1), WaveFileNarrowBandNoise(), CouplerProbe(), WaveFileNarrowBandNoise_CH2(1) As Double
        Dim InterVal As Integer
        Dim InterVal3FirstSample, InterVal3EndSample As Integer
        Dim InterVal1EndSample As Integer
        Dim InterVal1StartSample As Integer
        Dim InterVal2StartSample As Integer
        Dim InterVal2EndSample As Integer
        Dim Interval1Noise() As Double
        Dim Interval2Noise() As Double
        Dim Interval3Noise() As Double
        Dim Interval1StartSample1 As Integer
        Dim Interval2StartSample1 As Integer
        Dim Interval3StartSample1 As Integer
        Dim NarrowBandNoise() As Double
        Dim NarrowBandNoiseInterval1() As Double
        Dim NarrowBandNoiseInterval2() As Double
        Dim i As Integer
        Dim Interval1TrialNoise(), Interval2TrialNoise() As Double

        If CMR.Method = "2 AFC" Then
            'Interval1TrialNoise =(noise, quiet), Interval2TrialNoise =(quiet,noise)
            ReDim CouplerNarrowBandNoise(Int((2 * CMR.SignalDuration + CMR.isi) * CMR.SamplingRate))
            ReDim WaveFileNarrowBandNoise_CH2(Int((2 * CMR.SignalDuration + CMR.isi) * CMR.SamplingRate))
            'InterVal1=0-299 300-599
            InterVal1EndSample = Int((CMR.SignalDuration + CMR.isi) * CMR.SamplingRate)

            ReDim NarrowBandNoise(Int(CMR.SignalDuration * CMR.SamplingRate))
            If XXX = 1 Then
                ' The first call's output is replaced by the second call's, so the two intervals
                ' never share samples.
                NarrowBandNoise = NarrowBandNoiseAM(0, 0)
                For i = 1 To NarrowBandNoise.Length - 1
                    CouplerNarrowBandNoise(i) = NarrowBandNoise(i)
                    WaveFileNarrowBandNoise_CH2(i) = 0
                Next i

                NarrowBandNoise = NarrowBandNoiseAM(0, 0)
                For i = InterVal1EndSample + 1 To CouplerNarrowBandNoise.Length - 1
                    CouplerNarrowBandNoise(i) = NarrowBandNoise(i - InterVal1EndSample - 1)
                    WaveFileNarrowBandNoise_CH2(i) = 0
                Next i
            Else
                'interval 1,  NB masking noise
                NarrowBandNoise = NarrowBandNoiseAM(0, 0)
                For i = 1 To NarrowBandNoise.Length - 1
                    CouplerNarrowBandNoise(i) = NarrowBandNoise(i)
                    WaveFileNarrowBandNoise_CH2(i) = 0
                Next i

                NarrowBandNoise = NarrowBandNoiseAM(0, 0)
                'interval2, NB masking noise
                For i = InterVal1EndSample + 1 To CouplerNarrowBandNoise.Length - 1
                    CouplerNarrowBandNoise(i) = NarrowBandNoise(i - InterVal1EndSample - 1)
                    WaveFileNarrowBandNoise_CH2(i) = 0
                Next i
            End If

            If CMR.SoundCardResolution = 16 Then
                '16 bit resolution
                If (CMR.Ear = "L") Or (CMR.Ear = "l") Then
                    'Save in left channel and play in the left channel.
                    NoiseGeneration.SaveSignalToWaveFile(CouplerNarrowBandNoise, WaveFileNarrowBandNoise_CH2, "N" & "#.wav", CMR.SamplingRate, "B")
                End If
                If (CMR.Ear = "R") Or (CMR.Ear = "r") Then
                    'Save in right channel and play in the right channel.
                    NoiseGeneration.SaveSignalToWaveFile(WaveFileNarrowBandNoise_CH2, CouplerNarrowBandNoise, "N" & "#.wav", CMR.SamplingRate, "B")
                End If
            End If

            If CMR.SoundCardResolution = 24 Then
                '24 bit resolution
                If (CMR.Ear = "L") Or (CMR.Ear = "l") Then
                    'Save in left channel and play in the left channel.
                    NoiseGeneration.SaveSignalTo24BIT_WaveFile(CouplerNarrowBandNoise, WaveFileNarrowBandNoise_CH2, "N" & "#.wav", CMR.SamplingRate)
                End If
                If (CMR.Ear = "R") Or (CMR.Ear = "r") Then
                    'Save in right channel and play in the right ear.
                    NoiseGeneration.SaveSignalTo24BIT_WaveFile(WaveFileNarrowBandNoise_CH2, CouplerNarrowBandNoise, "N" & "#.wav", CMR.SamplingRate)
                End If
            End If
        End If

        If CMR.Method = "3 AFC" Then
            'Interval1Noise=(noise, quiet,quiet), Interval2Noise=(quiet,noise,quiet)
            'Interval3Nosie=(quiet,quiet,noise)
            ReDim CouplerNarrowBandNoise(Int((3 * CMR.SignalDuration + 2 * CMR.isi) * CMR.SamplingRate))
            ReDim WaveFileNarrowBandNoise_CH2(Int((3 * CMR.SignalDuration + 2 * CMR.isi) * CMR.SamplingRate))
            ' InterVal is the stride between interval starts, the same as in MakeSignal.
            InterVal = Int((CMR.SignalDuration + CMR.isi) * CMR.SamplingRate)

            ReDim NarrowBandNoiseInterval1(Int(CMR.SignalDuration * CMR.SamplingRate))
            ReDim NarrowBandNoiseInterval2(Int((CMR.SignalDuration + CMR.isi) * CMR.SamplingRate))
            ReDim NarrowBandNoise(2 * Int((CMR.SignalDuration + CMR.isi) * CMR.SamplingRate))

            If XXX = 1 Then
                'interval 1
                NarrowBandNoiseInterval1 = NarrowBandNoiseAM(0, 0)
                For i = 1 To NarrowBandNoiseInterval1.Length - 1
                    CouplerNarrowBandNoise(i) = NarrowBandNoiseInterval1(i)
                    WaveFileNarrowBandNoise_CH2(i) = 0
                Next i
                'interval 2
                NarrowBandNoiseInterval1 = NarrowBandNoiseAM(0, 0)
                For i = 1 To NarrowBandNoiseInterval1.Length - 1
                    CouplerNarrowBandNoise(InterVal + i) = NarrowBandNoiseInterval1(i)
                    ' The second channel is only ever zero, so the index used for it does not
                    ' change the output.
                    WaveFileNarrowBandNoise_CH2(i) = 0
                Next i
                'interval3
                NarrowBandNoiseInterval1 = NarrowBandNoiseAM(0, 0)
                ' NarrowBandNoiseAM sizes its output with CInt, while InterVal uses Int. Stopping
                ' at Length - 2 in the last interval leaves one sample of room at the end of the
                ' buffer.
                For i = 1 To NarrowBandNoiseInterval1.Length - 2
                    CouplerNarrowBandNoise(2 * InterVal + i) = NarrowBandNoiseInterval1(i)
                    WaveFileNarrowBandNoise_CH2(i) = 0
                Next i
            End If
            If XXX = 2 Then
                'interval1
                NarrowBandNoiseInterval1 = NarrowBandNoiseAM(0, 0)
                For i = 1 To NarrowBandNoiseInterval1.Length - 1
                    CouplerNarrowBandNoise(i) = NarrowBandNoiseInterval1(i)
                    WaveFileNarrowBandNoise_CH2(i) = 0
                Next i
                'interval 2
                NarrowBandNoiseInterval1 = NarrowBandNoiseAM(0, 0)
                For i = 1 To NarrowBandNoiseInterval1.Length - 1
                    CouplerNarrowBandNoise(InterVal + i) = NarrowBandNoiseInterval1(i)
                    WaveFileNarrowBandNoise_CH2(i) = 0
                Next i
                'interval 3
                NarrowBandNoiseInterval1 = NarrowBandNoiseAM(0, 0)

                For i = 1 To NarrowBandNoiseInterval1.Length - 2
                    CouplerNarrowBandNoise(2 * InterVal + i) = NarrowBandNoiseInterval1(i)
                    WaveFileNarrowBandNoise_CH2(i) = 0
                Next i
            End If
            If XXX = 3 Then
                'interval1
                NarrowBandNoiseInterval1 = NarrowBandNoiseAM(0, 0)

                For i = 1 To NarrowBandNoiseInterval1.Length - 1
                    CouplerNarrowBandNoise(i) = NarrowBandNoiseInterval1(i)
                    WaveFileNarrowBandNoise_CH2(i) = 0
                Next i
                NarrowBandNoiseInterval1 = NarrowBandNoiseAM(0, 0)

                For i = 1 To NarrowBandNoiseInterval1.Length - 1
                    CouplerNarrowBandNoise(InterVal + i) = NarrowBandNoiseInterval1(i)
                    WaveFileNarrowBandNoise_CH2(i) = 0
                Next i
                NarrowBandNoiseInterval1 = NarrowBandNoiseAM(0, 0)

                For i = 1 To NarrowBandNoiseInterval1.Length - 2
                    CouplerNarrowBandNoise(2 * InterVal + i) = NarrowBandNoiseInterval1(i)
                    WaveFileNarrowBandNoise_CH2(i) = 0
                Next i
            End If

            If CMR.SoundCardResolution = 16 Then
                '16 bit resolution
                If (CMR.Ear = "L") Or (CMR.Ear = "l") Then
                    'Save in left channel and play in the left channel.
                    NoiseGeneration.SaveSignalToWaveFile(CouplerNarrowBandNoise, WaveFileNarrowBandNoise_CH2, "N" & "#.wav", CMR.SamplingRate, "B")
                End If
                If (CMR.Ear = "R") Or (CMR.Ear = "r") Then
                    'Save in right channel and play in the right channel.
                    NoiseGeneration.SaveSignalToWaveFile(WaveFileNarrowBandNoise_CH2, CouplerNarrowBandNoise, "N" & "#.wav", CMR.SamplingRate, "B")
                End If
            End If

            If CMR.SoundCardResolution = 24 Then
                '24 bit resolution
                If (CMR.Ear = "L") Or (CMR.Ear = "l") Then
                    'Save in left channel and play in the left ear.
                    NoiseGeneration.SaveSignalTo24BIT_WaveFile(CouplerNarrowBandNoise, WaveFileNarrowBandNoise_CH2, "N" & "#.wav", CMR.SamplingRate)
                End If
                If (CMR.Ear = "R") Or (CMR.Ear = "r") Then
                    'Save in right channel and play in the right ear.
                    NoiseGeneration.SaveSignalTo24BIT_WaveFile(WaveFileNarrowBandNoise_CH2, CouplerNarrowBandNoise, "N" & "#.wav", CMR.SamplingRate)
                End If
            End If
        End If

        Return CouplerNarrowBandNoise
    End Function

    Function CalculateProbeAndGap() As Double()
        'This fuinction make the probe and the gap in narrow band of noise in forward masking
        'The time seperation between two probas is 1 second. This time assures there is no overlap between the 
        'adaptation proba and the main proba. In this fuction,  the probe is a tone that starts and ends with zero crossing.
        Dim DalroLix As New DalroLix
        Dim i, DurationInSamples As Integer
        Dim LevelRandomization, TempValue, RiseDecayTimeInSec As Double
        Dim PureToneSignal(), ProbeAndGap() As Double
        Dim ProbeAndGapDurationInSamples, DeltaTInSamples As Integer
        Dim ProberDurationInSamples As Integer
        Dim PureToneSignalWithoutHanning() As Double

        ' DeltaT and ProbeDuration are in milliseconds. With DeltaT 10, ProbeDuration 20 and 44100
        ' Hz, the block is 1323 samples long and the probe is 882.
        ProbeAndGapDurationInSamples = CInt(((CMR.DeltaT + CMR.ProbeDuration) / 1000) * CMR.SamplingRate)
        ProberDurationInSamples = CInt((CMR.ProbeDuration / 1000) * CMR.SamplingRate)

        ReDim PureToneSignal(ProberDurationInSamples)
        ReDim ProbeAndGap(ProbeAndGapDurationInSamples)
        ReDim PureToneSignalWithoutHanning(ProberDurationInSamples)

        ' This passes twice RiseDecayTime, converted from milliseconds to seconds. A value of 5
        ' gives 0.01 s, about 441 samples at 44100 Hz.
        RiseDecayTimeInSec = 2 * CMR.RiseDecayTime / 1000
        'Makes gap, where is signal, where is zero
        For i = 1 To ProbeAndGapDurationInSamples
            ProbeAndGap(i) = 0
        Next i

        'Makes the pure tone used as probe
        For i = 1 To ProberDurationInSamples
            PureToneSignal(i) = 0.99 * (Math.Sin(2 * Math.PI * CMR.SignalFrequency * (i) / CMR.SamplingRate))
        Next i
        PureToneSignal = My.Forms.DalroLix.Hanning(CMR.SamplingRate, PureToneSignal, Int(RiseDecayTimeInSec * CMR.SamplingRate))
        ' Each probe gets its own level draw, independent of the masker draws.
        TempValue = (Rnd() - 0.5)
        LevelRandomization = TempValue * CMR.RandomLevelRange
        My.Forms.DalroLix.NormalizeLevelToExpectedValue(PureToneSignal, CMR.SignalLevel + LevelRandomization)

        'Add pure tone to the gap and keep last probertime delta 
        For i = 1 To ProberDurationInSamples - 1
            ' The probe is right-aligned in the block, so the leading zeros form the gap. In the
            ' example above, indices 0 to 441 stay zero and PureToneSignal(1) to (881) land at 442
            ' to 1322.
            ProbeAndGap(ProbeAndGapDurationInSamples - ProberDurationInSamples + i) = PureToneSignal(i)
        Next i
        Return ProbeAndGap
    End Function

    ''' <summary>
    ''' Each interval is a masker followed by a probe-and-gap slot. A 300 ms masker, 10 ms gap and
    ''' 20 ms probe give a 330 ms slot. Only 2 AFC is handled; any other method returns the
    ''' two-element zero array declared below, and no file is written.
    ''' </summary>
    Function MakeNarrowBandOfNoiseForwardMasking(ByVal XXX) As Double()
        'This function makes narrow band noise signals for forward masking. It has three masking noise in two channels: NB masking noise, 
        'the probe (optional), and the gap (optional)
        'XXX=1 : no noise in the first interval.
        'XXX=2 : no noise in the second interval.
        'XXX=3 : no noise in both  interval.

        Dim NoiseGeneration As New NoiseGeneration
        Dim CouplerNarrowBandNoise(1), WaveFileNarrowBandNoise(), CouplerProbeAndGap(), WaveFileNarrowBandNoise_CH2(1) As Double
        Dim InterVal As Integer
        Dim InterVal3FirstSample, InterVal3EndSample As Integer
        Dim InterVal1EndSample, InterVal1StartSample, InterVal2StartSample, InterVal2EndSample As Integer
        Dim Interval1Noise(), Interval2Noise(), Interval3Noise(), InterVal1StartSample1, InterVal2StartSample1 As Integer
        Dim InterVal3StartSample1 As Integer
        Dim NarrowBandNoise(), NarrowBandNoiseInterval1(), NarrowBandNoiseInterval2() As Double
        Dim i As Integer
        Dim Interval1TrialNoise(), Interval2TrialNoise() As Double


        If CMR.Method = "2 AFC" Then
            'Interval1TrialNoise =(noise, quiet), Interval2TrialNoise =(quiet,noise)

            ReDim CouplerNarrowBandNoise(Int((2 * (CMR.SignalDuration + CMR.DeltaT / 1000 + CMR.ProbeDuration / 1000) + CMR.isi) * CMR.SamplingRate))
            ReDim WaveFileNarrowBandNoise_CH2(Int((2 * (CMR.SignalDuration + CMR.DeltaT / 1000 + CMR.ProbeDuration / 1000) + CMR.isi) * CMR.SamplingRate))

            'InterVal1=0-299 300-599
            InterVal1EndSample = Int((CMR.SignalDuration + CMR.DeltaT / 1000 + CMR.ProbeDuration / 1000 + CMR.isi) * CMR.SamplingRate)

            ReDim NarrowBandNoise(Int(CMR.SignalDuration * CMR.SamplingRate))

            ' One probe-and-gap block is computed per call. It follows the first masker when XXX
            ' is 1 and the second masker for any other XXX. Both intervals always carry a masker.
            CouplerProbeAndGap = CalculateProbeAndGap()
            If XXX = 1 Then
                NarrowBandNoise = NarrowBandNoiseAM(0, 0)
                For i = 1 To NarrowBandNoise.Length - 1
                    CouplerNarrowBandNoise(i) = NarrowBandNoise(i)
                    WaveFileNarrowBandNoise_CH2(i) = 0
                Next

                ' The probe block starts at NarrowBandNoise.Length, directly after the last masker
                ' sample, and copies its leading zeros as the gap.
                For i = NarrowBandNoise.Length To NarrowBandNoise.Length + CouplerProbeAndGap.Length - 1
                    CouplerNarrowBandNoise(i) = CouplerProbeAndGap(i - NarrowBandNoise.Length)
                    WaveFileNarrowBandNoise_CH2(i) = 0
                Next

                NarrowBandNoise = NarrowBandNoiseAM(0, 0)
                For i = InterVal1EndSample + 1 To InterVal1EndSample + NarrowBandNoise.Length - 1
                    CouplerNarrowBandNoise(i) = NarrowBandNoise(i - InterVal1EndSample - 1)
                    WaveFileNarrowBandNoise_CH2(i) = 0
                Next

                ' This zero-fills from the end of the second masker to the end of the buffer, the
                ' space that a probe block takes in the other branch.
                For i = InterVal1EndSample + NarrowBandNoise.Length To CouplerNarrowBandNoise.Length - 1
                    CouplerNarrowBandNoise(i) = 0
                    WaveFileNarrowBandNoise_CH2(i) = 0
                Next
            Else
                'interval 1,  NB masking noise
                NarrowBandNoise = NarrowBandNoiseAM(0, 0)
                For i = 1 To NarrowBandNoise.Length - 1
                    CouplerNarrowBandNoise(i) = NarrowBandNoise(i)
                    WaveFileNarrowBandNoise_CH2(i) = 0
                Next

                For i = NarrowBandNoise.Length To InterVal1EndSample
                    'zero signal during interval 1
                    CouplerNarrowBandNoise(i) = 0
                    WaveFileNarrowBandNoise_CH2(i) = 0
                Next

                ' In this branch the second interval starts at the same sample as when XXX is 1,
                ' after the first masker, an empty probe slot and the inter-stimulus gap. The
                ' trailing zero of the probe block is not copied if it would fall past the end of
                ' the buffer, and any spare samples at the end are filled with zeros.
                InterVal1EndSample = Int((CMR.SignalDuration + CMR.DeltaT / 1000 + CMR.ProbeDuration / 1000 + CMR.isi) * CMR.SamplingRate)
                NarrowBandNoise = NarrowBandNoiseAM(0, 0)
                'interval2, NB masking noise
                For i = InterVal1EndSample + 1 To InterVal1EndSample + NarrowBandNoise.Length - 1
                    CouplerNarrowBandNoise(i) = NarrowBandNoise(i - InterVal1EndSample - 1)
                    WaveFileNarrowBandNoise_CH2(i) = 0
                Next

                For i = (InterVal1EndSample + NarrowBandNoise.Length) To Math.Min(InterVal1EndSample + NarrowBandNoise.Length + CouplerProbeAndGap.Length - 1, CouplerNarrowBandNoise.Length - 1)
                    CouplerNarrowBandNoise(i) = CouplerProbeAndGap(i - InterVal1EndSample - NarrowBandNoise.Length)
                    WaveFileNarrowBandNoise_CH2(i) = 0
                Next

                For i = (InterVal1EndSample + NarrowBandNoise.Length + CouplerProbeAndGap.Length) To CouplerNarrowBandNoise.Length - 1
                    CouplerNarrowBandNoise(i) = 0
                    WaveFileNarrowBandNoise_CH2(i) = 0
                Next
            End If

            If CMR.SoundCardResolution = 16 Then
                '16 bit resolution
                If (CMR.Ear = "L") Or (CMR.Ear = "l") Then
                    'Save in left channel and play in the left channel.
                    NoiseGeneration.SaveSignalToWaveFile(CouplerNarrowBandNoise, WaveFileNarrowBandNoise_CH2, "N" & "#.wav", CMR.SamplingRate, "B")
                End If

                If (CMR.Ear = "R") Or (CMR.Ear = "r") Then
                    'Save in right channel and play in the right channel.
                    NoiseGeneration.SaveSignalToWaveFile(WaveFileNarrowBandNoise_CH2, CouplerNarrowBandNoise, "N" & "#.wav", CMR.SamplingRate, "B")
                End If
            End If

            If CMR.SoundCardResolution = 24 Then
                '24 bit resolution
                If (CMR.Ear = "L") Or (CMR.Ear = "l") Then
                    'Save in left channel and play in the left channel.
                    NoiseGeneration.SaveSignalTo24BIT_WaveFile(CouplerNarrowBandNoise, WaveFileNarrowBandNoise_CH2, "N" & "#.wav", CMR.SamplingRate)
                End If
                If (CMR.Ear = "R") Or (CMR.Ear = "r") Then
                    'Save in right channel and play in the right ear.
                    NoiseGeneration.SaveSignalTo24BIT_WaveFile(WaveFileNarrowBandNoise_CH2, CouplerNarrowBandNoise, "N" & "#.wav", CMR.SamplingRate)
                End If
            End If
        End If

        Return CouplerNarrowBandNoise
    End Function
End Class
