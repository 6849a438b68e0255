''' <summary>
''' Builds the audio for one trial of an intensity-discrimination task. The trial is either a tone
''' made of harmonics or a band of noise, laid out as two or three observation intervals separated
''' by silent gaps. Exactly one interval holds the louder version; the others hold the softer one.
''' The builders read all settings from shared MainStartup fields, write the result to "#.wav" with
''' the stimulus on the selected ear's channel and silence on the other, and also return the
''' stimulus channel. The tone generators overwrite MainStartup.HeadphonesLevelCorrection as they
''' run, so callers should not rely on its value after a stimulus is built.
''' </summary>
Public Class SignalGenerationIntensityDiscrimination
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' XXX is the 1-based interval that gets the louder tone. For "2 AFC", any value other than 1
    ''' puts the louder tone second. For "3 AFC", a value outside 1 to 3 leaves all intervals
    ''' silent. If Method is neither string, no file is written and a two-element zero array is
    ''' returned.
    ''' </summary>
    Function MakeSingleSinusoidalIntensityDiscriminationStimuli(ByVal XXX) As Double()
        Dim NU As New Intensity_Discrimination.NoiseGeneration : Dim I As Integer : Dim CF As Double : Dim LEV As Double
        Dim SIG(1) As Double
 
        ' Roves the base level uniformly within plus or minus half of SignalLevelRoving. For
        ' example, a level of 60 with roving of 10 gives a value between 55 and 65. The same LEV
        ' is used for every interval of this trial.
        LEV = MainStartup.SignalLevel + MainStartup.SignalLevelRoving * (Rnd() - 0.5)
        ' Frequency roving is relative. A frequency of 1000 with a roving of 0.2 gives a value
        ' between 900 and 1100.
        CF = MainStartup.SignalFrequency * (1 + MainStartup.FrequencyRoving * (Rnd() - 0.5))

        If MainStartup.Method = "2 AFC" Then
            ' Buffer covers two signals plus one gap. With SignalDuration 0.5, isi 0.5 and
            ' SamplingRate 48000, the upper bound is Int(1.5*48000) = 72000.
            ReDim SIG(Int((2 * MainStartup.SignalDuration + MainStartup.isi) * MainStartup.SamplingRate))
            Dim SIG2(Int((2 * MainStartup.SignalDuration + MainStartup.isi) * MainStartup.SamplingRate)) As Double
            ' Offset of the second interval's start. With the numbers above it is 48000, so the
            ' second tone fills samples 48001 to 72000.
            Dim SignalInter As Integer = Int((MainStartup.SignalDuration + MainStartup.isi) * MainStartup.SamplingRate)
            Dim SS(Int((MainStartup.SignalDuration * MainStartup.SamplingRate))) As Double
            If XXX = 1 Then
                SS = CalculateLouderPureTone(LEV, CF)
                ' The first interval copies SS(1..24000) into the same indices. Sample 0 of both
                ' buffers stays zero.
                For I = 1 To SS.Length - 1
                    SIG(I) = SS(I) : SIG2(I) = 0
                Next
                SS = CalculateSofterPureTone(LEV, CF)
                For I = SignalInter + 1 To SIG.Length - 1
                    ' SS is read from index 0 here, so the second interval uses SS(0..23999). The
                    ' loop end is set by SIG's length, not SS's.
                    SIG(I) = SS(I - SignalInter - 1) : SIG2(I) = 0
                Next
            Else
                ' Louder-second ordering, used for every XXX other than 1.
                SS = CalculateSofterPureTone(LEV, CF)
                For I = 1 To SS.Length - 1
                    SIG(I) = SS(I)
                Next
                SS = CalculateLouderPureTone(LEV, CF)
                For I = SignalInter + 1 To SIG.Length - 1
                    SIG(I) = SS(I - SignalInter - 1) : SIG2(I) = 0
                Next
            End If
            ' Only resolutions 16 and 24 produce a file. For ear "L" the stimulus goes in the
            ' first channel argument; for "R" the two are swapped, and SIG2 supplies the silent
            ' channel.
            If MainStartup.SoundCardResolution = 16 Then
                If MainStartup.Ear = "L" Or MainStartup.Ear = "l" Then NU.SaveSignalToWaveFile(SIG, SIG2, "#.wav", MainStartup.SamplingRate, "B")
                If MainStartup.Ear = "R" Or MainStartup.Ear = "r" Then NU.SaveSignalToWaveFile(SIG2, SIG, "#.wav", MainStartup.SamplingRate, "B")
            End If
            If MainStartup.SoundCardResolution = 24 Then
                If MainStartup.Ear = "L" Or MainStartup.Ear = "l" Then NU.SaveSignalTo24BIT_WaveFile(SIG, SIG2, "#.wav", MainStartup.SamplingRate)
                If MainStartup.Ear = "R" Or MainStartup.Ear = "r" Then NU.SaveSignalTo24BIT_WaveFile(SIG2, SIG, "#.wav", MainStartup.SamplingRate)
            End If
        End If

        If MainStartup.Method = "3 AFC" Then
            ' Three signals and two gaps. With the example numbers the bound is Int(2.5*48000) =
            ' 120000.
            ReDim SIG(Int((3 * MainStartup.SignalDuration + 2 * MainStartup.isi) * MainStartup.SamplingRate))
            Dim SIG2(Int((3 * MainStartup.SignalDuration + 2 * MainStartup.isi) * MainStartup.SamplingRate)) As Double
            Dim SignalInter As Integer = Int((MainStartup.SignalDuration + MainStartup.isi) * MainStartup.SamplingRate)
            Dim SS(Int((MainStartup.SignalDuration * MainStartup.SamplingRate))) As Double
            ' Each interval starts at a multiple of SignalInter: 0, 48000 and 96000 in the
            ' example. All three copy SS(1..N), so the third interval ends exactly at index
            ' 120000.
            If XXX = 1 Then
                SS = CalculateLouderPureTone(LEV, CF)
                For I = 1 To SS.Length - 1
                    SIG(I) = SS(I) : SIG2(I) = 0
                Next
                SS = CalculateSofterPureTone(LEV, CF)
                For I = 1 To SS.Length - 1
                    SIG(SignalInter + I) = SS(I) : SIG2(I) = 0
                Next
                SS = CalculateSofterPureTone(LEV, CF)
                For I = 1 To SS.Length - 1
                    SIG(2 * SignalInter + I) = SS(I) : SIG2(I) = 0
                Next
            End If
            If XXX = 2 Then
                SS = CalculateSofterPureTone(LEV, CF)
                For I = 1 To SS.Length - 1
                    SIG(I) = SS(I) : SIG2(I) = 0
                Next
                SS = CalculateLouderPureTone(LEV, CF)
                For I = 1 To SS.Length - 1
                    SIG(SignalInter + I) = SS(I) : SIG2(I) = 0
                Next
                SS = CalculateSofterPureTone(LEV, CF)
                For I = 1 To SS.Length - 1
                    SIG(2 * SignalInter + I) = SS(I) : SIG2(I) = 0
                Next
            End If
            If XXX = 3 Then
                SS = CalculateSofterPureTone(LEV, CF)
                For I = 1 To SS.Length - 1
                    SIG(I) = SS(I) : SIG2(I) = 0
                Next
                SS = CalculateSofterPureTone(LEV, CF)
                For I = 1 To SS.Length - 1
                    SIG(SignalInter + I) = SS(I) : SIG2(I) = 0
                Next
                SS = CalculateLouderPureTone(LEV, CF)
                For I = 1 To SS.Length - 1
                    SIG(2 * SignalInter + I) = SS(I) : SIG2(I) = 0
                Next
            End If
            ' Same channel routing as the two-interval case. Here the ear letter is upper-cased
            ' instead of being compared against both cases.
            If MainStartup.SoundCardResolution = 16 Then
                If MainStartup.Ear.ToUpper = "L" Then NU.SaveSignalToWaveFile(SIG, SIG2, "#.wav", MainStartup.SamplingRate, "B")
                If MainStartup.Ear.ToUpper = "R" Then NU.SaveSignalToWaveFile(SIG2, SIG, "#.wav", MainStartup.SamplingRate, "B")
            End If
            If MainStartup.SoundCardResolution = 24 Then
                If MainStartup.Ear.ToUpper = "L" Then NU.SaveSignalTo24BIT_WaveFile(SIG, SIG2, "#.wav", MainStartup.SamplingRate)
                If MainStartup.Ear.ToUpper = "R" Then NU.SaveSignalTo24BIT_WaveFile(SIG2, SIG, "#.wav", MainStartup.SamplingRate)
            End If
        End If


        Return SIG

    End Function


    ''' <summary>
    ''' Returns the duration-long tone with N+1 samples, where index 0 is left at zero. The tone is
    ''' set half of CurrentLevelDifference above Level, so it pairs with CalculateSofterPureTone to
    ''' give a total gap of CurrentLevelDifference.
    ''' </summary>
    Function CalculateLouderPureTone(ByVal Level, ByVal Frequency) As Double()
        Dim I As Integer : Dim J As Integer : Dim OLF As New Intensity_Discrimination.DalroLix
        Dim N As Integer = MainStartup.SignalDuration * MainStartup.SamplingRate
        Dim Z(N) As Double : Dim CS(N) As Double : Dim x(N) As Double : Dim XX As Double
        XX = MainStartup.RiseDecayTime
        For I = 1 To N : Z(I) = 0 : CS(I) = 0 : Next
        ' Sums NumberOFCOmponents harmonics of Frequency. Component J has frequency J*Frequency,
        ' so 3 components at 500 give 500, 1000 and 1500.
        For J = 1 To MainStartup.NumberOFCOmponents
            For I = 1 To N
                CS(I) = 0.999 * Math.Sin(2 * Math.PI * J * Frequency * I / MainStartup.SamplingRate)
            Next
            ' Writes the correction for this harmonic into the shared MainStartup field, which is
            ' then read on the next line.
            MainStartup.HeadphonesLevelCorrection = ExtraFunctions.HeadPhoneToneCorrection(J * Frequency)
            ' Each harmonic is scaled on its own, to its headphone correction plus the unroved
            ' SignalLevel, before summing. The roved Level is applied only to the final sum.
            DalroLix.NormalizeLevelToExpectedValue(CS, MainStartup.HeadphonesLevelCorrection + MainStartup.SignalLevel)
            For I = 1 To N : Z(I) = Z(I) + CS(I) : Next
        Next
        ' Ramp length in samples is twice RiseDecayTime, with RiseDecayTime divided by 1000. A
        ' value of 10 at 48000 samples per second gives 960.
        Z = Intensity_Discrimination.DalroLix.Hanning(MainStartup.SamplingRate, Z, Int(MainStartup.RiseDecayTime / 1000 * 2 * MainStartup.SamplingRate))
        Dim LEVCORR As Double
        LEVCORR = MainStartup.CurrentLevelDifference * 0.5
        ' Final scaling of the summed, ramped tone. Level 60 with CurrentLevelDifference 2 gives a
        ' target of 61.
        Intensity_Discrimination.DalroLix.NormalizeLevelToExpectedValue(Z, Level + LEVCORR)
        Return Z
    End Function

    ''' <summary>
    ''' Same harmonic synthesis, ramp and per-component scaling as CalculateLouderPureTone. The only
    ''' difference is that the final target is lowered by half the level difference.
    ''' </summary>
    Function CalculateSofterPureTone(ByVal Level, ByVal Frequency) As Double()
    
        Dim I As Integer : Dim J As Integer : Dim OLF As New Intensity_Discrimination.DalroLix
        Dim N As Integer = MainStartup.SignalDuration * MainStartup.SamplingRate
        Dim Z(N) As Double : Dim CS(N) As Double : Dim x(N) As Double : Dim XX As Double
        XX = MainStartup.RiseDecayTime
        For I = 1 To N : Z(I) = 0 : CS(I) = 0 : Next
        For J = 1 To MainStartup.NumberOFCOmponents
            For I = 1 To N
                CS(I) = 0.999 * Math.Sin(2 * Math.PI * J * Frequency * I / MainStartup.SamplingRate)
            Next
            MainStartup.HeadphonesLevelCorrection = ExtraFunctions.HeadPhoneToneCorrection(J * Frequency)
            DalroLix.NormalizeLevelToExpectedValue(CS, MainStartup.HeadphonesLevelCorrection + MainStartup.SignalLevel)
            For I = 1 To N : Z(I) = Z(I) + CS(I) : Next
        Next
        Z = Intensity_Discrimination.DalroLix.Hanning(MainStartup.SamplingRate, Z, Int(MainStartup.RiseDecayTime / 1000 * 2 * MainStartup.SamplingRate))
        Dim LEVCORR As Double
        LEVCORR = MainStartup.CurrentLevelDifference * 0.5
        ' Level 60 with CurrentLevelDifference 2 gives a target of 59, so it sits 2 below the
        ' louder tone.
        Intensity_Discrimination.DalroLix.NormalizeLevelToExpectedValue(Z, Level - LEVCORR)
        Return Z
    End Function

    ''' <summary>
    ''' Same interval layout, ordering and file output as the tone builder. The intervals are filled
    ''' with noise bands of bandwidth BAND centred on CF instead of tones.
    ''' </summary>
    Function MakeNoiseBandIntensityDiscriminationStimuli(ByVal XXX) As Double()
        Dim NU As New Intensity_Discrimination.NoiseGeneration : Dim I As Integer : Dim CF As Double : Dim LEV As Double : Dim BAND As Double
        Dim SIG(1) As Double
        LEV = MainStartup.SignalLevel + MainStartup.SignalLevelRoving * (Rnd() - 0.5)
        CF = MainStartup.NBCentreFrequency * (1 + MainStartup.FrequencyRoving * (Rnd() - 0.5))
        BAND = MainStartup.NBBandwidth
        ' For experiment type "BN", roving and the configured band are overridden with a band
        ' spanning nearly the whole spectrum. At 48000 samples per second, CF is 12000 and BAND is
        ' 23900, giving edges at 50 and 23950.
        If MainStartup.ExperimentType.ToUpper = "BN" Then
            CF = 0.25 * MainStartup.SamplingRate
            BAND = 0.5 * MainStartup.SamplingRate - 100
        End If
        If MainStartup.Method = "2 AFC" Then
            ReDim SIG(Int((2 * MainStartup.SignalDuration + MainStartup.isi) * MainStartup.SamplingRate))
            Dim SIG2(Int((2 * MainStartup.SignalDuration + MainStartup.isi) * MainStartup.SamplingRate)) As Double
            Dim SignalInter As Integer = Int((MainStartup.SignalDuration + MainStartup.isi) * MainStartup.SamplingRate)
            Dim SS(Int(((MainStartup.SignalDuration) * MainStartup.SamplingRate))) As Double
            If XXX = 1 Then
                SS = LouderBandOfNoise(CF, BAND, LEV)
                For I = 1 To SS.Length - 1
                    SIG(I) = SS(I) : SIG2(I) = 0
                Next
                SS = SofterBandOfNoise(CF, BAND, LEV)
                For I = SignalInter + 1 To SIG.Length - 1
                    SIG(I) = SS(I - SignalInter - 1) : SIG2(I) = 0
                Next
            Else
                ' Louder-second ordering for every XXX other than 1.
                SS = SofterBandOfNoise(CF, BAND, LEV)
                For I = 1 To SS.Length - 1
                    SIG(I) = SS(I)
                Next
                SS = LouderBandOfNoise(CF, BAND, LEV)
                For I = SignalInter + 1 To SIG.Length - 1
                    SIG(I) = SS(I - SignalInter - 1) : SIG2(I) = 0
                Next
            End If
            If MainStartup.SoundCardResolution = 16 Then
                If MainStartup.Ear = "L" Or MainStartup.Ear = "l" Then NU.SaveSignalToWaveFile(SIG, SIG2, "#.wav", MainStartup.SamplingRate, "B")
                If MainStartup.Ear = "R" Or MainStartup.Ear = "r" Then NU.SaveSignalToWaveFile(SIG2, SIG, "#.wav", MainStartup.SamplingRate, "B")
            End If
            If MainStartup.SoundCardResolution = 24 Then
                If MainStartup.Ear = "L" Or MainStartup.Ear = "l" Then NU.SaveSignalTo24BIT_WaveFile(SIG, SIG2, "#.wav", MainStartup.SamplingRate)
                If MainStartup.Ear = "R" Or MainStartup.Ear = "r" Then NU.SaveSignalTo24BIT_WaveFile(SIG2, SIG, "#.wav", MainStartup.SamplingRate)
            End If
        End If
        If MainStartup.Method = "3 AFC" Then
            ' Three intervals at offsets 0, SignalInter and 2*SignalInter, as in the tone case.
            ReDim SIG(Int((3 * MainStartup.SignalDuration + 2 * MainStartup.isi) * MainStartup.SamplingRate))
            Dim SIG2(Int((3 * MainStartup.SignalDuration + 2 * MainStartup.isi) * MainStartup.SamplingRate)) As Double
            Dim SignalInter As Integer = Int((MainStartup.SignalDuration + MainStartup.isi) * MainStartup.SamplingRate)
            Dim SS(Int(MainStartup.SignalDuration * MainStartup.SamplingRate)) As Double
            If XXX = 1 Then
                SS = LouderBandOfNoise(CF, BAND, LEV)
                For I = 1 To SS.Length - 1
                    SIG(I) = SS(I) : SIG2(I) = 0
                Next
                SS = SofterBandOfNoise(CF, BAND, LEV)
                For I = 1 To SS.Length - 1
                    SIG(SignalInter + I) = SS(I) : SIG2(I) = 0
                Next
                SS = SofterBandOfNoise(CF, BAND, LEV)
                For I = 1 To SS.Length - 1
                    SIG(2 * SignalInter + I) = SS(I) : SIG2(I) = 0
                Next
            End If
            If XXX = 2 Then
                SS = SofterBandOfNoise(CF, BAND, LEV)
                For I = 1 To SS.Length - 1
                    SIG(I) = SS(I) : SIG2(I) = 0
                Next
                SS = LouderBandOfNoise(CF, BAND, LEV)
                For I = 1 To SS.Length - 1
                    SIG(SignalInter + I) = SS(I) : SIG2(I) = 0
                Next
                SS = SofterBandOfNoise(CF, BAND, LEV)
                For I = 1 To SS.Length - 1
                    SIG(2 * SignalInter + I) = SS(I) : SIG2(I) = 0
                Next
            End If
            If XXX = 3 Then
                SS = SofterBandOfNoise(CF, BAND, LEV)
                For I = 1 To SS.Length - 1
                    SIG(I) = SS(I) : SIG2(I) = 0
                Next
                SS = SofterBandOfNoise(CF, BAND, LEV)
                For I = 1 To SS.Length - 1
                    SIG(SignalInter + I) = SS(I) : SIG2(I) = 0
                Next
                SS = LouderBandOfNoise(CF, BAND, LEV)
                For I = 1 To SS.Length - 1
                    SIG(2 * SignalInter + I) = SS(I) : SIG2(I) = 0
                Next
            End If
            If MainStartup.SoundCardResolution = 16 Then
                If MainStartup.Ear.ToUpper = "L" Then NU.SaveSignalToWaveFile(SIG, SIG2, "#.wav", MainStartup.SamplingRate, "B")
                If MainStartup.Ear.ToUpper = "R" Then NU.SaveSignalToWaveFile(SIG2, SIG, "#.wav", MainStartup.SamplingRate, "B")
            End If
            If MainStartup.SoundCardResolution = 24 Then
                If MainStartup.Ear.ToUpper = "L" Then NU.SaveSignalTo24BIT_WaveFile(SIG, SIG2, "#.wav", MainStartup.SamplingRate)
                If MainStartup.Ear.ToUpper = "R" Then NU.SaveSignalTo24BIT_WaveFile(SIG2, SIG, "#.wav", MainStartup.SamplingRate)
            End If
        End If

        Return SIG


    End Function

    ''' <summary>
    ''' Fresh noise is generated on every call, so each interval in a trial gets an independent
    ''' sample of noise. The result has N1+1 samples and is set half of CurrentLevelDifference above
    ''' LEV.
    ''' </summary>
    Function LouderBandOfNoise(ByVal CF As Double, ByVal BAND As Double, ByVal LEV As Double) As Double()
   
       
        Dim NU As New Intensity_Discrimination.NoiseGeneration : Dim I As Integer : Dim JK As Integer
        Dim XX As Double
        XX = MainStartup.RiseDecayTime
        Dim COR As Double()
        ' The headphone filter coefficients are reloaded from the temp directory on each call.
        ' Their count sets how many extra noise samples are generated.
        COR = ExtraFunctions.LoadBinWhole(MainStartup.TempDirectory & "\HeadphonesCoefficients.bin")
        Dim WW, Z2 As Double()
        Dim NC As Integer = COR.Length - 1
        Dim N, N1 As Integer
        ' Extra length equals the filter length minus one. For example, with 257 coefficients and
        ' 24000 signal samples, N is 24256.
        N = MainStartup.SignalDuration * MainStartup.SamplingRate + COR.Length - 1
        N1 = MainStartup.SignalDuration * MainStartup.SamplingRate
        ReDim WW(N)
        ReDim Z2(N1)
        ' Band edges lie half a bandwidth on either side of CF. CF 1000 with BAND 200 gives 900 to
        ' 1100.
        WW = NU.GenerateBandNoise(MainStartup.SamplingRate, CF - 0.5 * BAND, CF + 0.5 * BAND, N)
        Dim FILT() As Double = ExtraFunctions.Filtering(WW, COR)
        ' Skips the first Int(NC/2) filtered samples, which is 128 when NC is 256. If the
        ' generator returns N+1 samples, the loop fills Z2(1..N1) and leaves Z2(0) at zero.
        For I = 1 To WW.Length - 1 - NC
            Z2(I) = FILT(Int(NC / 2) + I)
        Next
        ' Same ramp length as the tones: twice RiseDecayTime in samples.
        Z2 = Intensity_Discrimination.DalroLix.Hanning(MainStartup.SamplingRate, Z2, Int(MainStartup.RiseDecayTime / 1000 * 2 * MainStartup.SamplingRate))
        Dim LEVCORR As Double
        LEVCORR = MainStartup.CurrentLevelDifference * 0.5
        ' Level scaling happens after filtering and ramping, so the target applies to the final
        ' waveform.
        Intensity_Discrimination.DalroLix.NormalizeLevelToExpectedValue(Z2, LEV + LEVCORR)
        Return Z2
       
     
    End Function

    ''' <summary>
    ''' Identical to LouderBandOfNoise except for the sign of the level offset. Because its noise is
    ''' generated independently, it gives a different waveform from the louder interval.
    ''' </summary>
    Function SofterBandOfNoise(ByVal CF As Double, ByVal BAND As Double, ByVal LEV As Double) As Double()
     
        Dim NU As New Intensity_Discrimination.NoiseGeneration : Dim I As Integer : Dim JK As Integer
        Dim XX As Double
        XX = MainStartup.RiseDecayTime
        Dim COR As Double()
        COR = ExtraFunctions.LoadBinWhole(MainStartup.TempDirectory & "\HeadphonesCoefficients.bin")
        Dim WW, Z2 As Double()
        Dim NC As Integer = COR.Length - 1
        Dim N, N1 As Integer
        N = MainStartup.SignalDuration * MainStartup.SamplingRate + COR.Length - 1
        N1 = MainStartup.SignalDuration * MainStartup.SamplingRate
        ReDim WW(N)
        ReDim Z2(N1)
        WW = NU.GenerateBandNoise(MainStartup.SamplingRate, CF - 0.5 * BAND, CF + 0.5 * BAND, N)
        Dim FILT() As Double = ExtraFunctions.Filtering(WW, COR)
        For I = 1 To WW.Length - 1 - NC
            Z2(I) = FILT(Int(NC / 2) + I)
        Next
        Z2 = Intensity_Discrimination.DalroLix.Hanning(MainStartup.SamplingRate, Z2, Int(MainStartup.RiseDecayTime / 1000 * 2 * MainStartup.SamplingRate))
        Dim LEVCORR As Double
        LEVCORR = MainStartup.CurrentLevelDifference * 0.5
        ' LEV 60 with CurrentLevelDifference 2 gives a target of 59.
        Intensity_Discrimination.DalroLix.NormalizeLevelToExpectedValue(Z2, LEV - LEVCORR)
        Return Z2
    End Function


    ''' <summary>
    ''' Passes the louder-interval number to the noise-band builder, which writes the wave file. The
    ''' broadband case is chosen inside that builder by ExperimentType "BN".
    ''' </summary>
    Function MakeBroadBandNoiseIntensityDiscriminationStimuli(ByVal XXX) As Double
        MakeNoiseBandIntensityDiscriminationStimuli(XXX)
    End Function


End Class
