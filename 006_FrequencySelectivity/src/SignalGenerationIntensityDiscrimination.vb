' Builds the notched-noise trials of a two- or three-interval forced-choice tone-in-noise task,
' and writes each trial to a stereo wave file. MakeStimuliForPattersonMethod lays out the masker
' intervals with an inter-stimulus gap between them. It calls MakeNotchedNoise once per interval,
' so each interval gets freshly generated two-band noise, and
' CalculateLouderPureToneForNotchedNoise once for the tone added to the chosen interval. All
' timing, level, frequency and ear settings are read from shared FreqSelMain members, so these
' must be set before any call. The trial goes on one channel and an all-zero array on the other,
' and Ear decides which channel gets the trial.
Imports CoreAudioApi 'for Vista. Not absolutly necessary but then start up volume changes
Public Class SignalGenerationIntensityDiscrimination


    ''' <summary>
    ''' ToneInterval picks the interval that carries the tone. In 2 AFC, 1 means the first interval and any
    ''' other value the second. In 3 AFC only 1, 2 or 3 adds a tone. The trial is saved to a wave
    ''' file and also returned.
    ''' </summary>
    Public Function MakeStimuliForPattersonMethod(ByVal ToneInterval) As Double()

        Dim ExtraFunctions As New NoiseGeneration
        Dim Stimuli(1) As Double
        Dim i, SilpauseIndexStart As Integer

        ' Method is compared exactly. Any value other than "2 AFC" or "3 AFC" skips both branches,
        ' writes no file and returns the initial two-element all-zero array.
        If FreqSelMain.Method = "2 AFC" Then
            ' The upper bound is two masker durations plus one gap, in samples, truncated by Int.
            ' Example: at 48000 Hz, a 500 ms masker and a 250 ms gap give (1.0 + 0.25) * 48000 =
            ' 60000, so indices 0 to 60000.
            ReDim Stimuli(Int((2 * FreqSelMain.MaskerDuration / 1000 + (FreqSelMain.isi / 1000)) _
                          * FreqSelMain.SamplingRate))
            Dim LoudPureTone() As Double = CalculateLouderPureToneForNotchedNoise((FreqSelMain.CurrentSignalLevel), (FreqSelMain.SignalFrequency))
            ' Same size as Stimuli and never given a nonzero value, so it becomes the silent
            ' channel of the stereo file.
            Dim TempSilence(Int((2 * FreqSelMain.MaskerDuration / 1000 + (FreqSelMain.isi / 1000)) _
                          * FreqSelMain.SamplingRate)) As Double

            ' Sample after which the second interval starts: one masker plus one gap. With the
            ' numbers above, (0.5 + 0.25) * 48000 = 36000.
            SilpauseIndexStart = Int(((FreqSelMain.MaskerDuration / 1000) + (FreqSelMain.isi / 1000)) * FreqSelMain.SamplingRate)
            Dim TempNotchedNoise(Int((FreqSelMain.MaskerDuration / 1000) * FreqSelMain.SamplingRate)) As Double

            If ToneInterval = 1 Then ' 1
                ' Interval one fills indices 1 to the noise's last index, and index 0 stays zero.
                ' The tone array is also sized to the masker length, so noise and tone are read at
                ' the same index.
                TempNotchedNoise = MakeNotchedNoise()
                For i = 1 To TempNotchedNoise.Length - 1
                    Stimuli(i) = TempNotchedNoise(i) + LoudPureTone(i)
                    TempSilence(i) = 0
                Next

                TempNotchedNoise = MakeNotchedNoise()
                ' Interval two runs from just after SilpauseIndexStart to the end, reading noise
                ' from index 0. In the example, i = 36001 to 60000 reads noise 0 to 23999, and
                ' indices 24001 to 36000 stay zero as the gap.
                For i = SilpauseIndexStart + 1 To Stimuli.Length - 1
                    Stimuli(i) = TempNotchedNoise(i - SilpauseIndexStart - 1)
                    TempSilence(i) = 0
                Next

            Else ' 2
                TempNotchedNoise = MakeNotchedNoise()
                For i = 1 To TempNotchedNoise.Length - 1
                    Stimuli(i) = TempNotchedNoise(i)
                Next

                TempNotchedNoise = MakeNotchedNoise()
                For i = SilpauseIndexStart + 1 To Stimuli.Length - 1
                    ' The tone is read with the same offset as the noise, so it lines up with this
                    ' interval's onset.
                    Stimuli(i) = TempNotchedNoise(i - SilpauseIndexStart - 1) + LoudPureTone(i - SilpauseIndexStart - 1)
                    TempSilence(i) = 0
                Next
            End If
            ' A resolution other than 16 or 24, or an Ear other than L or R in either case, writes
            ' no file, but the trial is still returned.
            If FreqSelMain.SoundCardResolution = 16 Then
                If (FreqSelMain.Ear = "L" Or FreqSelMain.Ear = "l") Then
                    ExtraFunctions.SaveSignalToWaveFile(Stimuli, TempSilence, "#.wav", FreqSelMain.SamplingRate, "B") 'Stimuli first, however, reversed when passed through to waveout make Stimuli second
                End If
                If (FreqSelMain.Ear = "R" Or FreqSelMain.Ear = "r") Then
                    ExtraFunctions.SaveSignalToWaveFile(TempSilence, Stimuli, "#.wav", FreqSelMain.SamplingRate, "B")
                End If
            End If
            If FreqSelMain.SoundCardResolution = 24 Then
                If (FreqSelMain.Ear = "L" Or FreqSelMain.Ear = "l") Then
                    ExtraFunctions.SaveSignalTo24BIT_WaveFile(Stimuli, TempSilence, "#.wav", FreqSelMain.SamplingRate) 'Stimuli second also here!
                End If
                If (FreqSelMain.Ear = "R" Or FreqSelMain.Ear = "r") Then
                    ExtraFunctions.SaveSignalTo24BIT_WaveFile(TempSilence, Stimuli, "#.wav", FreqSelMain.SamplingRate)
                End If
            End If

        End If 'End 2 AFC
        If FreqSelMain.Method = "3 AFC" Then
            ' The upper bound is three masker durations plus two gaps. Example: (1.5 + 0.5) *
            ' 48000 = 96000.
            ReDim Stimuli(Int((3 * FreqSelMain.MaskerDuration / 1000 + (2 * FreqSelMain.isi / 1000)) _
                          * FreqSelMain.SamplingRate))
            Dim LoudPureTone() As Double = CalculateLouderPureToneForNotchedNoise((FreqSelMain.CurrentSignalLevel), (FreqSelMain.SignalFrequency))
            Dim TempSilence(Int((3 * FreqSelMain.MaskerDuration / 1000 + (2 * FreqSelMain.isi / 1000)) _
                          * FreqSelMain.SamplingRate)) As Double

            ' Interval n starts at (n - 1) * SilpauseIndexStart, so in the example the third
            ' interval starts at 72000.
            SilpauseIndexStart = Int(((FreqSelMain.MaskerDuration / 1000) + (FreqSelMain.isi / 1000)) * FreqSelMain.SamplingRate)
            Dim TempNotchedNoise(Int((FreqSelMain.MaskerDuration / 1000) * FreqSelMain.SamplingRate)) As Double

            ' Each interval copies noise from its index 1 to offset + i. Only the interval
            ' matching ToneInterval also adds the tone.
            If ToneInterval = 1 Then ' + - -
                TempNotchedNoise = MakeNotchedNoise()
                For i = 1 To TempNotchedNoise.Length - 1
                    Stimuli(i) = TempNotchedNoise(i) + LoudPureTone(i)
                    TempSilence(i) = 0
                Next

                TempNotchedNoise = MakeNotchedNoise()
                For i = 1 To TempNotchedNoise.Length - 1
                    Stimuli(SilpauseIndexStart + i) = TempNotchedNoise(i)
                    TempSilence(i) = 0
                Next

                TempNotchedNoise = MakeNotchedNoise()
                ' The third interval stops one sample before the noise's end, so its last write is
                ' 2 * SilpauseIndexStart + Length - 2. In the example that is 72000 + 23999 =
                ' 95999, within the upper bound of 96000.
                For i = 1 To TempNotchedNoise.Length - 2
                    Stimuli(2 * SilpauseIndexStart + i) = TempNotchedNoise(i)
                    TempSilence(i) = 0
                Next

            End If
            ' A ToneInterval outside 1 to 3 leaves all three intervals silent here.
            If ToneInterval = 2 Then ' - + -
                TempNotchedNoise = MakeNotchedNoise()
                For i = 1 To TempNotchedNoise.Length - 1
                    Stimuli(i) = TempNotchedNoise(i)
                    TempSilence(i) = 0
                Next

                TempNotchedNoise = MakeNotchedNoise()
                For i = 1 To TempNotchedNoise.Length - 1
                    Stimuli(SilpauseIndexStart + i) = TempNotchedNoise(i) + LoudPureTone(i)
                    TempSilence(i) = 0
                Next

                TempNotchedNoise = MakeNotchedNoise()
                For i = 1 To TempNotchedNoise.Length - 2
                    Stimuli(2 * SilpauseIndexStart + i) = TempNotchedNoise(i)
                    TempSilence(i) = 0
                Next

            End If
            If ToneInterval = 3 Then ' - - +
                TempNotchedNoise = MakeNotchedNoise()
                For i = 1 To TempNotchedNoise.Length - 1
                    Stimuli(i) = TempNotchedNoise(i)
                    TempSilence(i) = 0
                Next

                TempNotchedNoise = MakeNotchedNoise()
                For i = 1 To TempNotchedNoise.Length - 1
                    Stimuli(SilpauseIndexStart + i) = TempNotchedNoise(i)
                    TempSilence(i) = 0
                Next

                TempNotchedNoise = MakeNotchedNoise()
                For i = 1 To TempNotchedNoise.Length - 2
                    Stimuli(2 * SilpauseIndexStart + i) = TempNotchedNoise(i) + LoudPureTone(i)
                    TempSilence(i) = 0
                Next

            End If
            If FreqSelMain.SoundCardResolution = 16 Then
                ' Ear is matched case-insensitively through ToUpper, the same outcome as the
                ' paired L/l and R/r tests in the 2 AFC branch.
                If (FreqSelMain.Ear.ToUpper = "L") Then
                    ExtraFunctions.SaveSignalToWaveFile(Stimuli, TempSilence, "#.wav", FreqSelMain.SamplingRate, "B") 'Stimuli first, however reversed when passed through to waveout
                End If
                If (FreqSelMain.Ear.ToUpper = "R") Then
                    ExtraFunctions.SaveSignalToWaveFile(TempSilence, Stimuli, "#.wav", FreqSelMain.SamplingRate, "B")
                End If
            End If

            If FreqSelMain.SoundCardResolution = 24 Then
                If (FreqSelMain.Ear.ToUpper = "L") Then
                    ExtraFunctions.SaveSignalTo24BIT_WaveFile(Stimuli, TempSilence, "#.wav", FreqSelMain.SamplingRate) 'Stimuli second here
                End If
                If (FreqSelMain.Ear.ToUpper = "R") Then
                    ExtraFunctions.SaveSignalTo24BIT_WaveFile(TempSilence, Stimuli, "#.wav", FreqSelMain.SamplingRate)
                End If
            End If

        End If 'End 3 AFC


        Return Stimuli

    End Function
    ''' <summary>
    ''' Builds one masker interval. It makes two band-limited noises, shapes each with the headphone
    ''' FIR filter, trims each back to masker length and sets each to its own level, then sums them
    ''' and ramps the sum.
    ''' </summary>
    Public Function MakeNotchedNoise() As Double()

        Dim NoiseGenerator As New NoiseGeneration
        Dim NotchedNoise As Double()
        Dim i As Integer
        Dim TempNoiseLowerBandwith() As Double, TempNoiseHigherBandwith() As Double 'These save the rough noise
        Dim FilteredLowerBandwith() As Double, FilteredHigherBandwith() As Double 'These save the filtered noise including the extension
        Dim LowerBandwith() As Double, HigherBandwith() As Double 'These save the Bandpass noise
        Dim AfterRiseSinFactor As Double = (FreqSelMain.SamplingRate * FreqSelMain.MaskerRiseDecayTime / 1000) 'Because Hanning() needs double MaxRiseDecayTime
        Dim FIRFilterTemp() As Double 'For the FIR Filter Signal extension
        ' The coefficients are read from disk on every call, so a 3 AFC trial reads this file
        ' three times.
        FIRFilterTemp = ExtraFunctions.LoadBinWhole(FreqSelMain.TempDirectory & "\HeadphonesCoefficients.bin") 'FileNames are parameters
        ' Holds the coefficient count minus one, which is how much filtering lengthens the signal;
        ' the trim offset below is half of it. Example: 257 coefficients give 256 here and an
        ' offset of 128.
        Dim FIRFilterHalfLength As Integer = FIRFilterTemp.Length - 1 'Length of FIR filter)

        ' The noise is generated longer by that amount so that enough filtered samples remain past
        ' the offset. With 500 ms at 48000 Hz and 257 coefficients, this is 24000 + 256 = 24256.
        ' Assigning the Double to Integer rounds it.
        Dim NewNoiseLength As Integer = (FreqSelMain.MaskerDuration / 1000 * FreqSelMain.SamplingRate) + FIRFilterTemp.Length - 1 'This would be the new length after FIR filtering of the signal
        Dim SlNoiLength As Integer = (FreqSelMain.MaskerDuration / 1000 * FreqSelMain.SamplingRate)

        ReDim TempNoiseLowerBandwith(NewNoiseLength) 'These variables save the bandnoise
        ReDim TempNoiseHigherBandwith(NewNoiseLength)
        ReDim NotchedNoise(NewNoiseLength) 'This variable saves the bandnoise after windowing

        ReDim LowerBandwith(SlNoiLength) 'These variables save the bandnoise during silence period
        ReDim HigherBandwith(SlNoiLength)
        ' This second ReDim replaces the first, so NotchedNoise ends with upper bound SlNoiLength,
        ' the masker length.
        ReDim NotchedNoise(SlNoiLength)


        'The Lower Narrowband noise
        TempNoiseLowerBandwith = NoiseGenerator.GenerateBandNoise(FreqSelMain.SamplingRate, FreqSelMain.LowerBandLowestFrequency, FreqSelMain.LowerBandHighestFrequency, NewNoiseLength)
        FilteredLowerBandwith = ExtraFunctions.Filtering(TempNoiseLowerBandwith, FIRFilterTemp)
        ' Copies from offset Int(order / 2) onward, skipping the first filtered samples. If the
        ' generated noise has NewNoiseLength + 1 samples, the loop ends at SlNoiLength (24256 + 1
        ' - 1 - 256 = 24000) and fills indices 1 to SlNoiLength.
        For i = 1 To TempNoiseLowerBandwith.Length - 1 - FIRFilterHalfLength 'This here cut off the extension, necessary for secure transfer in offline

            LowerBandwith(i) = FilteredLowerBandwith(Int(FIRFilterHalfLength / 2) + i) ' Division by 2 because we have to move into the extension

        Next
        'This function normalizes the LowerBandwith (must be done because bandpass filter changes level)
        DalroLix.NormalizeLevelToExpectedValue(LowerBandwith, FreqSelMain.LowerBandwidthLevel)

        'The Higher Narrowband noise
        TempNoiseHigherBandwith = NoiseGenerator.GenerateBandNoise(FreqSelMain.SamplingRate, FreqSelMain.HigherBandLowestFrequency, FreqSelMain.HigherBandHighestFrequency, NewNoiseLength)
        FilteredHigherBandwith = ExtraFunctions.Filtering(TempNoiseHigherBandwith, FIRFilterTemp)

        For i = 1 To TempNoiseHigherBandwith.Length - 1 - FIRFilterHalfLength 'This here cut off the extension, necessary for secure transfer in offline

            HigherBandwith(i) = FilteredHigherBandwith(Int(FIRFilterHalfLength / 2) + i) ' Division by 2 because we have to move into the extension

        Next
        ' Each band is normalized on its own, so the lower and upper bands can be set to different
        ' levels before they are summed.
        DalroLix.NormalizeLevelToExpectedValue(HigherBandwith, FreqSelMain.UpperBandwidthLevel)

        ' Summing stops at SlNoiLength - 1, so both index 0 and the last index stay zero.
        For i = 1 To SlNoiLength - 1
            NotchedNoise(i) = LowerBandwith(i) + HigherBandwith(i)
        Next
        ' The ramp argument is twice the rise/decay time in samples. For example, 10 ms at 48000
        ' Hz gives 480, passed as 960.
        NotchedNoise = DalroLix.Hanning(FreqSelMain.SamplingRate, NotchedNoise, Int(AfterRiseSinFactor * 2))
        Return NotchedNoise

    End Function
    ''' <summary>
    ''' Makes the tone for one interval. It builds a sine lasting SignalDuration, ramps it, sets it
    ''' to HeadphonesLevelCorrection + Level, and places it in a masker-length array delayed by
    ''' Asynchrony.
    ''' </summary>
    Public Function CalculateLouderPureToneForNotchedNoise(ByVal Level, ByVal Frequency) As Double()
        Dim TempRealLoudness As Double
        Dim k, TotSamSignal, AsynchronySamples As Integer
        Dim FieldOfFunction As New DalroLix
        ' Assigning this Double to an Integer rounds rather than truncates, unlike the Int calls
        ' in the other two methods.
        TotSamSignal = FreqSelMain.SignalDuration / 1000 * FreqSelMain.SamplingRate
        Dim LouderTone(TotSamSignal) As Double
        Dim TempSilence(TotSamSignal) As Double
        Dim PureToneStimulus() As Double
        TempRealLoudness = FreqSelMain.SamplingRate * FreqSelMain.SignalRiseDecayTime / 1000

        For k = 1 To TotSamSignal
            ' 6.283185307179586 is 2π, so the phase advances by Frequency / SamplingRate cycles
            ' per sample. Index 0 stays zero, and the 0.999 amplitude is later overridden by the
            ' level normalization.
            LouderTone(k) = LouderTone(k) + 0.999 * Math.Sin(6.283185307179586 * Frequency * k / FreqSelMain.SamplingRate)
        Next

        ' As for the masker, the ramp argument is twice the signal rise/decay time in samples.
        LouderTone = DalroLix.Hanning(FreqSelMain.SamplingRate, LouderTone, Int(TempRealLoudness * 2))
        FieldOfFunction.NormalizeLevelToExpectedValue(LouderTone, FreqSelMain.HeadphonesLevelCorrection + Level)
        ReDim PureToneStimulus(FreqSelMain.MaskerDuration / 1000 * FreqSelMain.SamplingRate)
        ' The tone starts AsynchronySamples after the masker onset. AsynchronySamples +
        ' TotSamSignal must not exceed the masker sample count, or the copy runs past
        ' PureToneStimulus. Example at 48000 Hz: a 200 ms tone delayed 150 ms in a 500 ms masker
        ' ends at index 7200 + 9600 = 16800 of 24000.
        AsynchronySamples = (FreqSelMain.Asynchrony / 1000 * FreqSelMain.SamplingRate)
        For k = 1 To LouderTone.Length - 1
            PureToneStimulus(k + AsynchronySamples) = LouderTone(k)
        Next
        Return PureToneStimulus

    End Function
End Class
