' Builds the stimuli for a gap-detection forced-choice task, reading every setting from shared
' GAP_MAIN fields. MakeSignal and MakeNarrowBandOfNoise draw a fresh tone (CalculateAMSignal) or
' headphone-corrected narrow-band noise (NarrowBandNoiseAM) for each interval. They multiply the
' chosen interval by the envelope from CreateGap, lay the intervals out Start_MARK samples apart
' with silence between, and write a two-channel wave file. The tone and noise generators rescale
' their output with DalroLix.NormalizeLevelToExpectedValue, and all but the BMLD and added-noise
' ones add a random level offset from Rnd, so repeated calls differ. The wave writers take
' relative file names, so where files land depends on the process working directory, which
' SaveSignalFile changes.
Partial Public Class SignalGeneration
    ' ***************************************************************
    ' GENERAR EL TONO PURO
    ' ***************************************************************
    Public Function MakeSignal(ByVal GapInterval) As Double()
        ' GapInterval is the 1-based interval that gets the gap. In 2 AFC, 1 means the first interval and
        ' any other value means the second. In 3 AFC, any value other than 1, 2 or 3 leaves
        ' Signal_Out all zeros, and it is still written to file. A Method other than "2 AFC" or "3
        ' AFC" returns this two-element zero array and writes no file.
        Dim Signal_Out(1) As Double
        Dim Sig As New NoiseGeneration

        ' GENERAR EL TONO PURO
        If GAP_MAIN.Method = "2 AFC" Then
            ' Two intervals plus one isi, truncated to whole samples: at 48000 Hz with
            ' SignalDuration 0.5 and isi 0.25 the upper bound is 60000, so the array holds 60001
            ' samples and the loops below never write index 0.
            Signal_Out = New Double(CInt(Int((2 * GAP_MAIN.SignalDuration + GAP_MAIN.isi) * GAP_MAIN.SamplingRate))) {}
            ' Sized to match Signal_Out because the two arrays are written as the two channels of
            ' one file.
            Dim Signal_MARK(CInt(Int((2 * GAP_MAIN.SignalDuration + GAP_MAIN.isi) * GAP_MAIN.SamplingRate))) As Double
            ' Offset of the second interval, one duration plus one isi: 36000 in the example,
            ' which leaves samples 24001 to 36000 silent between the intervals.
            Dim Start_MARK As Integer = CInt(Int((GAP_MAIN.SignalDuration + GAP_MAIN.isi) * GAP_MAIN.SamplingRate))
            Dim Signal_Temp(CInt(Int(GAP_MAIN.SignalDuration * GAP_MAIN.SamplingRate))) As Double
            Dim Gap As Double()

            ' Gap holds Int(SignalDuration*SamplingRate)+1 gain values, one per interval sample,
            ' so it lines up index for index with each interval.
            Gap = CreateGap()

            If GapInterval = 1 Then
                Signal_Temp = Me.CalculateAMSignal()
                For i = 1 To Signal_Temp.Length - 1
                    Signal_Out(i) = Signal_Temp(i) * Gap(i)
                    ' The marker channel (the other ear) stays silent, as in 3 AFC.
                    Signal_MARK(i) = 0
                Next i

                Signal_Temp = Me.CalculateAMSignal()
                ' The second interval fills from Start_MARK+1 to the array end and reads the tone
                ' from index 0. In the example, i = 36001 to 60000 reads tone samples 0 to 23999,
                ' one sample earlier in the tone than the first interval uses.
                For i = (Start_MARK + 1) To Signal_Out.Length - 1
                    Signal_Out(i) = Signal_Temp(i - Start_MARK - 1)
                    Signal_MARK(i) = 0
                Next i
            Else
                Signal_Temp = Me.CalculateAMSignal()
                For i = 1 To Signal_Temp.Length - 1
                    Signal_Out(i) = Signal_Temp(i)
                    Signal_MARK(i) = 0
                Next i

                Signal_Temp = Me.CalculateAMSignal()
                For i = (Start_MARK + 1) To Signal_Out.Length - 1
                    ' Gap is indexed by i - Start_MARK (1 to 24000) while the tone uses i -
                    ' Start_MARK - 1, so here the envelope runs one sample ahead of the tone.
                    Signal_Out(i) = Signal_Temp(i - Start_MARK - 1) * Gap(i - Start_MARK)
                    Signal_MARK(i) = 0
                Next i
            End If

            ' A file is written only for resolution 16 or 24 and ear L or R in either case; any
            ' other value returns the array without writing. For L the stimulus goes as the first
            ' channel argument and the silent track second; for R the two swap.
            If GAP_MAIN.SoundCardResolution = 16 Then
                If GAP_MAIN.Ear = "L" Or GAP_MAIN.Ear = "l" Then Sig.SaveSignalToWaveFile(Signal_Out, Signal_MARK, "S#.wav", GAP_MAIN.SamplingRate, "B")
                If GAP_MAIN.Ear = "R" Or GAP_MAIN.Ear = "r" Then Sig.SaveSignalToWaveFile(Signal_MARK, Signal_Out, "S#.wav", GAP_MAIN.SamplingRate, "B")
            End If

            If GAP_MAIN.SoundCardResolution = 24 Then
                If GAP_MAIN.Ear = "L" Or GAP_MAIN.Ear = "l" Then Sig.SaveSignalTo24BIT_WaveFile(Signal_Out, Signal_MARK, "S#.wav", GAP_MAIN.SamplingRate)
                If GAP_MAIN.Ear = "R" Or GAP_MAIN.Ear = "r" Then Sig.SaveSignalTo24BIT_WaveFile(Signal_MARK, Signal_Out, "S#.wav", GAP_MAIN.SamplingRate)
            End If
        End If

        If GAP_MAIN.Method = "3 AFC" Then
            ' Three intervals and two isi gaps, upper bound 96000 with the example numbers.
            ' Intervals begin at 1, Start_MARK+1 and 2*Start_MARK+1.
            Signal_Out = New Double(CInt(Int((3 * GAP_MAIN.SignalDuration + 2 * GAP_MAIN.isi) * GAP_MAIN.SamplingRate))) {}
            Dim Signal_MARK(CInt(Int((3 * GAP_MAIN.SignalDuration + 2 * GAP_MAIN.isi) * GAP_MAIN.SamplingRate))) As Double
            Dim Start_MARK As Integer = CInt(Int((GAP_MAIN.SignalDuration + GAP_MAIN.isi) * GAP_MAIN.SamplingRate))
            Dim Signal_Temp(CInt(Int(GAP_MAIN.SignalDuration * GAP_MAIN.SamplingRate))) As Double
            Dim Echo(CInt(Int((GAP_MAIN.SignalDuration + GAP_MAIN.isi) * GAP_MAIN.SamplingRate))) As Double
            Dim Signal_HEADPHONES(CInt(2 * Int((GAP_MAIN.SignalDuration + GAP_MAIN.isi) * GAP_MAIN.SamplingRate))) As Double
            Dim Gap As Double()

            Gap = Me.CreateGap()

            ' Whatever GapInterval is, a new tone, and so a new random level, is drawn for each interval,
            ' as MakeNarrowBandOfNoise does for every interval.
            Signal_Temp = Me.CalculateAMSignal()

            If GapInterval = 1 Then
                For i = 1 To Signal_Temp.Length - 1
                    Signal_Out(i) = Signal_Temp(i) * Gap(i)
                    Signal_MARK(i) = 0
                Next i
                Signal_Temp = Me.CalculateAMSignal()
                For i = 1 To Signal_Temp.Length - 1
                    Signal_Out(Start_MARK + i) = Signal_Temp(i)
                    Signal_MARK(Start_MARK + i) = 0
                Next i
                Signal_Temp = Me.CalculateAMSignal()
                ' The third interval stops at Length - 2, so its last write is 2*Start_MARK +
                ' Length - 2, which is 95999 in the example, one below the array's upper bound.
                For i = 1 To Signal_Temp.Length - 2
                    Signal_Out(2 * Start_MARK + i) = Signal_Temp(i)
                    Signal_MARK(2 * Start_MARK + i) = 0
                Next i
            End If

            If GapInterval = 2 Then
                For i = 1 To Signal_Temp.Length - 1
                    Signal_Out(i) = Signal_Temp(i)
                    Signal_MARK(i) = 0
                Next i
                Signal_Temp = Me.CalculateAMSignal()
                For i = 1 To Signal_Temp.Length - 1
                    Signal_Out(Start_MARK + i) = Signal_Temp(i) * Gap(i)
                    Signal_MARK(Start_MARK + i) = 0
                Next i
                Signal_Temp = Me.CalculateAMSignal()
                For i = 1 To Signal_Temp.Length - 2
                    Signal_Out(2 * Start_MARK + i) = Signal_Temp(i)
                    Signal_MARK(2 * Start_MARK + i) = 0
                Next i
            End If

            If GapInterval = 3 Then
                For i = 1 To Signal_Temp.Length - 1
                    Signal_Out(i) = Signal_Temp(i)
                    Signal_MARK(i) = 0
                Next i

                Signal_Temp = Me.CalculateAMSignal()

                For i = 1 To Signal_Temp.Length - 1
                    Signal_Out(Start_MARK + i) = Signal_Temp(i)
                    Signal_MARK(Start_MARK + i) = 0
                Next i

                Signal_Temp = Me.CalculateAMSignal()

                For i = 1 To Signal_Temp.Length - 2
                    ' i counts from 1 within the interval, so Gap(i) lines up with the third
                    ' interval's own samples rather than with positions in Signal_Out.
                    Signal_Out(2 * Start_MARK + i) = Signal_Temp(i) * Gap(i)
                    Signal_MARK(2 * Start_MARK + i) = 0
                Next i
            End If

            If GAP_MAIN.SoundCardResolution = 16 Then
                ' Same channel routing as the 2 AFC branch; ToUpper gives the same
                ' case-insensitive ear test as the explicit L/l comparisons there.
                If GAP_MAIN.Ear.ToUpper = "L" Then Sig.SaveSignalToWaveFile(Signal_Out, Signal_MARK, "S#.wav", GAP_MAIN.SamplingRate, "B")
                If GAP_MAIN.Ear.ToUpper = "R" Then Sig.SaveSignalToWaveFile(Signal_MARK, Signal_Out, "S#.wav", GAP_MAIN.SamplingRate, "B")
            End If

            If GAP_MAIN.SoundCardResolution = 24 Then
                If GAP_MAIN.Ear.ToUpper = "L" Then Sig.SaveSignalTo24BIT_WaveFile(Signal_Out, Signal_MARK, "S#.wav", GAP_MAIN.SamplingRate)
                If GAP_MAIN.Ear.ToUpper = "R" Then Sig.SaveSignalTo24BIT_WaveFile(Signal_MARK, Signal_Out, "S#.wav", GAP_MAIN.SamplingRate)
            End If
        End If

        Return Signal_Out
    End Function

    Public Sub SignalGeneration_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Returns a ramped sine at SignalFrequency with CInt(SignalDuration*SamplingRate)+1 elements,
    ''' rescaled to SignalLevel plus a random offset. The sample loop starts at 1, so index 0 is
    ''' left at zero before the ramp is applied.
    ''' </summary>
    Public Function CalculatePureTone() As Double()
        Dim i As Integer
        Dim OlFunctions As New DalroLix  ' FUNCIONES PERSONALES
        ' GENERAR EL TONO PURO
        Dim s(CInt(GAP_MAIN.SignalDuration * GAP_MAIN.SamplingRate)), t(CInt(GAP_MAIN.SignalDuration * GAP_MAIN.SamplingRate)) As Double
        Dim RiseFallTime As Double = 0.02
        Dim Noise As Double
        RiseFallTime = GAP_MAIN.RiseDecayTime / 1000

        For i = 1 To CInt(GAP_MAIN.SignalDuration * GAP_MAIN.SamplingRate)
            s(i) = Math.Sin(2 * Math.PI * GAP_MAIN.SignalFrequency * i / GAP_MAIN.SamplingRate)
        Next
        ' The window-length argument is twice the rise/decay time in samples: RiseDecayTime 10 ms
        ' at 48000 Hz gives Int(0.01*2*48000) = 960.
        s = DalroLix.Hanning(GAP_MAIN.SamplingRate, s, Int(RiseFallTime * 2 * GAP_MAIN.SamplingRate))

        ' Rnd returns values in [0, 1), so the offset lies between -RandomLevelRange/2 and just
        ' under +RandomLevelRange/2; a range of 6 gives -3 up to under +3.
        Noise = (Rnd() - 0.5) * GAP_MAIN.RandomLevelRange

        DalroLix.NormalizeLevelToExpectedValue(s, GAP_MAIN.SignalLevel + Noise)

        Return s
    End Function

    ''' <summary>
    ''' Computes the same unmodulated ramped sine as CalculatePureTone, except that the random
    ''' offset is drawn before the sine is built. MakeSignal calls it once per interval, so each
    ''' interval gets its own level offset.
    ''' </summary>
    Public Function CalculateAMSignal() As Double()
        Dim i As Integer
        Dim OlFunctions As New DalroLix  ' FUNCIONES PERSONALES
        ' GENERAR EL TONO PURO
        Dim s(CInt(GAP_MAIN.SignalDuration * GAP_MAIN.SamplingRate)), t(CInt(GAP_MAIN.SignalDuration * GAP_MAIN.SamplingRate)) As Double
        Dim RiseFallTime As Double = 0.02
        Dim Noise As Double
        RiseFallTime = GAP_MAIN.RiseDecayTime / 1000

        Noise = (Rnd() - 0.5) * GAP_MAIN.RandomLevelRange

        For i = 1 To CInt(GAP_MAIN.SignalDuration * GAP_MAIN.SamplingRate)
            s(i) = Math.Sin(2 * Math.PI * GAP_MAIN.SignalFrequency * i / GAP_MAIN.SamplingRate)
        Next
        s = DalroLix.Hanning(GAP_MAIN.SamplingRate, s, Int(RiseFallTime * 2 * GAP_MAIN.SamplingRate))
        DalroLix.NormalizeLevelToExpectedValue(s, GAP_MAIN.SignalLevel + Noise)
        Return s
    End Function

    ''' <summary>
    ''' Writing the relative name after switching the working directory puts the file in
    ''' ApplicationRootDirectory, and passing Signal twice puts the same samples in both channels.
    ''' The directory change is process-wide, so later relative writes such as S#.wav and N#.wav
    ''' also land there.
    ''' </summary>
    Private Sub SaveSignalFile(ByVal Signal)
        Dim NombreFichero As String = "#.wav"

        System.IO.Directory.SetCurrentDirectory(GAP_MAIN.ApplicationRootDirectory)
        NoiseGeneration.SaveSignalToWaveFile(Signal, Signal, NombreFichero, GAP_MAIN.SamplingRate, "B")
        System.IO.Directory.SetCurrentDirectory(GAP_MAIN.ApplicationRootDirectory)
    End Sub

    ''' <summary>
    ''' Produces one interval of noise between MainBandLowCutOffFrequency and
    ''' MainBandHighCutOffFrequency, filtered with the headphone-correction coefficients, ramped,
    ''' and rescaled. The coefficient file is read from TempDirectory on every call, so it must
    ''' exist before the first interval is generated.
    ''' </summary>
    Public Function NarrowBandNoiseAM(ByVal AM_RATE As Double, ByVal Index_of_AM As Double) As Double()
        Dim Sig As New NoiseGeneration
        Dim Noise(), Signal_Headphones(), Key(), Signal_Out() As Double
        Dim RiseFallTime As Double
        Dim i, No_of_Total_Points, No_of_Signal_Points, Filtro_Orden As Integer
        Dim Nivel As Double

        RiseFallTime = GAP_MAIN.RiseDecayTime / 1000

        ' CARGAR LOS COEFICIENTES PARA LA CORRECCION DE AURICULARES                       ' Cargar el contenido del Filter
        Key = ExtraFunctions.LoadBinWhole(GAP_MAIN.TempDirectory + "\HeadphonesCoefficients.bin")
        Filtro_Orden = Key.Length - 1

        ' Generates Key.Length - 1 extra samples beyond the interval, so that enough samples
        ' remain after the filter output is read from an offset.
        No_of_Total_Points = CInt(GAP_MAIN.SignalDuration * GAP_MAIN.SamplingRate + Key.Length - 1)
        No_of_Signal_Points = CInt(GAP_MAIN.SignalDuration * GAP_MAIN.SamplingRate)
        ReDim Noise(No_of_Total_Points)
        ReDim Signal_Out(No_of_Signal_Points)

        ' GENERAR RUIDO DE BANDA ESTRECHA
        Noise = Sig.GenerateBandNoise(GAP_MAIN.SamplingRate, GAP_MAIN.MainBandLowCutOffFrequency, GAP_MAIN.MainBandHighCutOffFrequency, No_of_Total_Points)

        Signal_Headphones = ExtraFunctions.Filtering(Noise, Key)

        ' QUITAR LOS INICIALES ACOPLES DEL FILTRO ELIMINANDO PRIMERAS MUESTRAS
        For i = 1 To Noise.Length - 1 - Filtro_Orden
            ' Reads from half the filter order in: with 257 coefficients, Filtro_Orden is 256 and
            ' Signal_Out(i) takes Signal_Headphones(128 + i). The loop count is the returned noise
            ' length minus the filter order, so a return of No_of_Total_Points + 1 samples fills
            ' indices 1 to No_of_Signal_Points.
            Signal_Out(i) = Signal_Headphones(Int(Filtro_Orden / 2) + i)
        Next i

        ' APLICAR SUAVIZACION A LOS BORDES
        Signal_Out = DalroLix.Hanning(GAP_MAIN.SamplingRate, Signal_Out, Int(RiseFallTime * 2 * GAP_MAIN.SamplingRate))

        Nivel = (Rnd() - 0.5) * GAP_MAIN.RandomLevelRange
        Console.WriteLine("NarrowBandNoiseAM = " & (GAP_MAIN.SignalLevel + Nivel))
        ' The target is MainNoiseLevel plus the random offset Nivel, so the noise level roves from
        ' interval to interval.
        DalroLix.NormalizeLevelToExpectedValue(Signal_Out, GAP_MAIN.MainNoiseLevel + Nivel)

        Return Signal_Out
    End Function

    ''' <summary>
    ''' Builds one noise track spanning the whole trial (all intervals plus their isi gaps) in the
    ''' AddBand frequency range, headphone-corrected, with edge smoothing applied once to the whole
    ''' track.
    ''' </summary>
    Public Function AddNoiseForGapDetection() As Double()
        Dim Sig As New NoiseGeneration
        Dim RiseFallTime As Double
        Dim Noise(), Signal_Out() As Double
        Dim Key(), Signal_Headphones() As Double
        Dim Extra As Double
        Dim i, No_of_Total_Points, No_of_Temporal_Points, Filtro_Orden As Integer

        RiseFallTime = GAP_MAIN.RiseDecayTime / 1000

        ' CARGAR LOS COEFICIENTES PARA LA CORRECCION DE AURICULARES                       ' Cargar el contenido del Filter
        Key = ExtraFunctions.LoadBinWhole(GAP_MAIN.TempDirectory + "\HeadphonesCoefficients.bin")
        Filtro_Orden = Key.Length - 1
        ' For a Method other than 2 AFC or 3 AFC, both point counts stay at zero.
        If GAP_MAIN.Method = "2 AFC" Then
            No_of_Total_Points = CInt((2 * GAP_MAIN.SignalDuration + GAP_MAIN.isi) * GAP_MAIN.SamplingRate + Key.Length - 1)
            No_of_Temporal_Points = CInt((2 * GAP_MAIN.SignalDuration + GAP_MAIN.isi) * GAP_MAIN.SamplingRate)
        End If
        If GAP_MAIN.Method = "3 AFC" Then
            No_of_Total_Points = CInt((3 * GAP_MAIN.SignalDuration + 2 * GAP_MAIN.isi) * GAP_MAIN.SamplingRate + Key.Length - 1)
            No_of_Temporal_Points = CInt((3 * GAP_MAIN.SignalDuration + 2 * GAP_MAIN.isi) * GAP_MAIN.SamplingRate)
        End If

        ReDim Noise(No_of_Total_Points)
        ReDim Signal_Out(No_of_Temporal_Points)

        ' GENERAR RUIDO ADICIONAL
        Noise = Sig.GenerateBandNoise(GAP_MAIN.SamplingRate, GAP_MAIN.AddBandLowCutOffFrequency, GAP_MAIN.AddBandHighCutOffFrequency, No_of_Total_Points)

        ' APLICAR LA CORRECCION DE AURICULARES
        Signal_Headphones = ExtraFunctions.Filtering(Noise, Key)

        ' Same half-filter-order offset as in NarrowBandNoiseAM, here across the full trial
        ' length.
        For i = 1 To Noise.Length - 1 - Filtro_Orden
            Signal_Out(i) = Signal_Headphones(Int(Filtro_Orden / 2) + i)
        Next i

        Signal_Out = DalroLix.Hanning(GAP_MAIN.SamplingRate, Signal_Out, Int(RiseFallTime * 2 * GAP_MAIN.SamplingRate))

        ' NORMALIZAR SENAL
        Extra = (Rnd() - 0.5) * GAP_MAIN.RandomLevelRange
        ' Zeroing Extra after the draw normalizes the added noise to exactly AddNoiseLevel, while
        ' the Rnd call still advances the random sequence used by the later generators.
        Extra = 0
        DalroLix.NormalizeLevelToExpectedValue(Signal_Out, GAP_MAIN.AddNoiseLevel + Extra)

        Return Signal_Out
    End Function

    ''' <summary>
    ''' The band is centred on LeftEarNBCentreFrequency with LeftEarNBBandwidth total width: centre
    ''' 500 and width 100 give 450 to 550. It uses BMLDSignalDuration and a fixed 20 ms rise/decay
    ''' (window argument 1920 at 48000 Hz), with no headphone filter and no random level.
    ''' </summary>
    Public Function NarrowBandNoiseBMLD() As Double()
        Dim Sig As New NoiseGeneration
        Dim RiseFallTime As Double = 20 / 1000
        Dim Signal_Out() As Double
        Dim No_of_Total_Sample_Points As Integer

        No_of_Total_Sample_Points = CInt(GAP_MAIN.BMLDSignalDuration * GAP_MAIN.SamplingRate)
        ReDim Signal_Out(No_of_Total_Sample_Points)
        ' The array returned here replaces the one from ReDim, so the length is whatever
        ' GenerateBandNoise returns.
        Signal_Out = Sig.GenerateBandNoise(GAP_MAIN.SamplingRate, GAP_MAIN.LeftEarNBCentreFrequency - 0.5 * GAP_MAIN.LeftEarNBBandwidth, GAP_MAIN.LeftEarNBCentreFrequency + 0.5 * GAP_MAIN.LeftEarNBBandwidth, No_of_Total_Sample_Points)

        ' APLICAR SUAVIZACION A LOS BORDES
        Signal_Out = DalroLix.Hanning(GAP_MAIN.SamplingRate, Signal_Out, Int(RiseFallTime * 2 * GAP_MAIN.SamplingRate))

        DalroLix.NormalizeLevelToExpectedValue(Signal_Out, GAP_MAIN.LeftEarNoiseLevel)

        Return Signal_Out
    End Function

    ''' <summary>
    ''' Builds a gain envelope, one value per interval sample, that is 1 except for a dip near the
    ''' middle: a falling edge, a run of zeros and a rising edge. The edges come from Hanning_GAP
    ''' applied to an all-ones array twice RiseDecayGAPTime long in samples, and each ramp value r
    ''' becomes 1 - r.
    ''' </summary>
    Public Function CreateGap()
        Dim Gap_Out(CInt(Int(GAP_MAIN.SignalDuration * GAP_MAIN.SamplingRate))) As Double
        Dim Rise2RiseTime_Of_Gap(CInt(Int(GAP_MAIN.SamplingRate * 2 * GAP_MAIN.RiseDecayGAPTime / 1000))) As Double
        Dim ramp() As Double
        Dim Gap_Width() As Double
        Dim Start_of_Gap As Integer
        Dim i As Integer

        For i = 0 To Rise2RiseTime_Of_Gap.Length - 1
            Rise2RiseTime_Of_Gap(i) = 1
        Next i
        ramp = DalroLix.Hanning_GAP(GAP_MAIN.SamplingRate, Rise2RiseTime_Of_Gap, Int(GAP_MAIN.RiseDecayGAPTime / 1000 * 2 * GAP_MAIN.SamplingRate))

        ' GapDuration is in milliseconds. Gap_Width supplies only the zero-run length,
        ' Int(GapDuration*SamplingRate/1000)+1 samples, which is 481 for 10 ms at 48000 Hz.
        ReDim Gap_Width(CInt(Int(GAP_MAIN.GapDuration * GAP_MAIN.SamplingRate / 1000)))

        ' Centres the dip at half the interval, minus half the ramp, minus half the gap: at 48000
        ' Hz with SignalDuration 0.5, GapDuration 10 ms and a 96-element ramp, 12000 - 48 - 240 =
        ' 11712. The result must not be negative, so the gap and ramps together must fit in the
        ' interval.
        Start_of_Gap = CInt(Int(GAP_MAIN.SignalDuration * GAP_MAIN.SamplingRate) / 2 - ramp.Length / 2 - Int(0.5 * GAP_MAIN.GapDuration * GAP_MAIN.SamplingRate / 1000))

        For i = 0 To Start_of_Gap
            Gap_Out(i) = 1
        Next i

        ' The falling edge uses the first half of ramp. Its first index is also the last one set
        ' to 1, and its last index is also the first zero (11712 and 11760 in the example), so the
        ' loops must run in this order for the later loop to win at the shared samples.
        For i = Start_of_Gap To Start_of_Gap + ramp.Length / 2
            Gap_Out(i) = ramp(i - Start_of_Gap) * (-1) + 1
        Next i

        For i = Start_of_Gap + ramp.Length / 2 To Start_of_Gap + ramp.Length / 2 + Gap_Width.Length - 1
            Gap_Out(i) = 0
        Next i

        ' The rising edge reads the second half of ramp: in the example i = 12241 to 12288 maps to
        ' ramp indices 48 to 95, and the ones resume at 12289.
        For i = Start_of_Gap + ramp.Length / 2 + Gap_Width.Length To Start_of_Gap + ramp.Length + Gap_Width.Length - 1
            Gap_Out(i) = ramp(i - (Start_of_Gap + ramp.Length / 2 + Gap_Width.Length) + ramp.Length / 2) * (-1) + 1
        Next i

        For i = Start_of_Gap + ramp.Length + Gap_Width.Length To Gap_Out.Length - 1
            Gap_Out(i) = 1
        Next i

        System.IO.Directory.GetCurrentDirectory()

        Return Gap_Out
    End Function

    ''' <summary>
    ''' Uses the same layout, interval lengths and channel routing as MakeSignal, but each interval
    ''' is a fresh NarrowBandNoiseAM draw and the file is N#.wav. In 3 AFC, a GapInterval other than
    ''' 1 to 3 writes an all-zero file. Any other Method returns a two-element zero array and writes
    ''' nothing.
    ''' </summary>
    Public Function MakeNarrowBandOfNoise(ByVal GapInterval)
        Dim Sig As New NoiseGeneration
        Dim Signal_Out(1) As Double
        Dim Signal_Out_MARK(1) As Double
        Dim Gap As Double()

        Gap = CreateGap()


        ' GENERAR RUIDO DE BANDA ESTRECHA
        If GAP_MAIN.Method = "2 AFC" Then
            Signal_Out = New Double(CInt(Int((2 * GAP_MAIN.SignalDuration + GAP_MAIN.isi) * GAP_MAIN.SamplingRate))) {}
            Signal_Out_MARK = New Double(CInt(Int((2 * GAP_MAIN.SignalDuration + GAP_MAIN.isi) * GAP_MAIN.SamplingRate))) {}
            Dim Start_MARK As Integer = CInt(Int((GAP_MAIN.SignalDuration + GAP_MAIN.isi) * GAP_MAIN.SamplingRate))
            Dim Signal_Temp(CInt(Int(GAP_MAIN.SignalDuration * GAP_MAIN.SamplingRate))) As Double

            If GapInterval = 1 Then
                Signal_Temp = Me.NarrowBandNoiseAM(GAP_MAIN.AMModulationRate, 0)
                For i = 1 To Signal_Temp.Length - 1
                    Signal_Out(i) = Signal_Temp(i) * Gap(i)
                    Signal_Out_MARK(i) = 0
                Next i

                Signal_Temp = Me.NarrowBandNoiseAM(GAP_MAIN.AMModulationRate, 0)
                For i = (Start_MARK + 1) To Signal_Out.Length - 1
                    Signal_Out(i) = Signal_Temp(i - Start_MARK - 1)
                    Signal_Out_MARK(i) = 0
                Next i
            Else
                Signal_Temp = Me.NarrowBandNoiseAM(GAP_MAIN.AMModulationRate, 0)
                For i = 1 To Signal_Temp.Length - 1
                    Signal_Out(i) = Signal_Temp(i)
                    Signal_Out_MARK(i) = 0
                Next i

                Signal_Temp = Me.NarrowBandNoiseAM(GAP_MAIN.AMModulationRate, 0)
                For i = (Start_MARK + 1) To Signal_Out.Length - 1
                    ' As in MakeSignal, the gap index runs one sample ahead of the noise index in
                    ' the second interval.
                    Signal_Out(i) = Signal_Temp(i - Start_MARK - 1) * Gap(i - Start_MARK)
                    Signal_Out_MARK(i) = 0
                Next i
            End If

            If GAP_MAIN.SoundCardResolution = 16 Then
                If GAP_MAIN.Ear = "L" Or GAP_MAIN.Ear = "l" Then Sig.SaveSignalToWaveFile(Signal_Out, Signal_Out_MARK, "N#.wav", GAP_MAIN.SamplingRate, "B")
                If GAP_MAIN.Ear = "R" Or GAP_MAIN.Ear = "r" Then Sig.SaveSignalToWaveFile(Signal_Out_MARK, Signal_Out, "N#.wav", GAP_MAIN.SamplingRate, "B")
            End If

            If GAP_MAIN.SoundCardResolution = 24 Then
                If GAP_MAIN.Ear = "L" Or GAP_MAIN.Ear = "l" Then Sig.SaveSignalTo24BIT_WaveFile(Signal_Out, Signal_Out_MARK, "N#.wav", GAP_MAIN.SamplingRate)
                If GAP_MAIN.Ear = "R" Or GAP_MAIN.Ear = "r" Then Sig.SaveSignalTo24BIT_WaveFile(Signal_Out_MARK, Signal_Out, "N#.wav", GAP_MAIN.SamplingRate)
            End If
        End If


        If GAP_MAIN.Method = "3 AFC" Then
            Signal_Out = New Double(CInt(Int((3 * GAP_MAIN.SignalDuration + 2 * GAP_MAIN.isi) * GAP_MAIN.SamplingRate))) {}
            Signal_Out_MARK = New Double(CInt(Int((3 * GAP_MAIN.SignalDuration + 2 * GAP_MAIN.isi) * GAP_MAIN.SamplingRate))) {}
            Dim Start_MARK As Integer = CInt(Int((GAP_MAIN.SignalDuration + GAP_MAIN.isi) * GAP_MAIN.SamplingRate))
            Dim Signal_Temp(CInt(Int(GAP_MAIN.SignalDuration * GAP_MAIN.SamplingRate))) As Double
            Dim Echo(CInt(Int((GAP_MAIN.SignalDuration + GAP_MAIN.isi) * GAP_MAIN.SamplingRate))) As Double
            Dim Signal_HEADPHONES(CInt(2 * Int((GAP_MAIN.SignalDuration + GAP_MAIN.isi) * GAP_MAIN.SamplingRate))) As Double

            If GapInterval = 1 Then
                Signal_Temp = Me.NarrowBandNoiseAM(GAP_MAIN.AMModulationRate, 0)
                For i = 1 To Signal_Temp.Length - 1
                    Signal_Out(i) = Signal_Temp(i) * Gap(i)
                    Signal_Out_MARK(i) = 0
                Next i

                Signal_Temp = Me.NarrowBandNoiseAM(GAP_MAIN.AMModulationRate, 0)
                For i = 1 To Signal_Temp.Length - 1
                    Signal_Out(Start_MARK + i) = Signal_Temp(i)
                    Signal_Out_MARK(i) = 0
                Next i

                Signal_Temp = Me.NarrowBandNoiseAM(GAP_MAIN.AMModulationRate, 0)
                ' As in MakeSignal's 3 AFC branch, the third interval stops at Length - 2, one
                ' sample before the end of the array.
                For i = 1 To Signal_Temp.Length - 2
                    Signal_Out(2 * Start_MARK + i) = Signal_Temp(i)
                    Signal_Out_MARK(i) = 0
                Next i
            End If

            If GapInterval = 2 Then
                Signal_Temp = Me.NarrowBandNoiseAM(GAP_MAIN.AMModulationRate, 0)
                For i = 1 To Signal_Temp.Length - 1
                    Signal_Out(i) = Signal_Temp(i)
                    Signal_Out_MARK(i) = 0
                Next i

                Signal_Temp = Me.NarrowBandNoiseAM(GAP_MAIN.AMModulationRate, 0)
                For i = 1 To Signal_Temp.Length - 1
                    Signal_Out(Start_MARK + i) = Signal_Temp(i) * Gap(i)
                    Signal_Out_MARK(i) = 0
                Next i

                Signal_Temp = Me.NarrowBandNoiseAM(GAP_MAIN.AMModulationRate, 0)
                For i = 1 To Signal_Temp.Length - 2
                    Signal_Out(2 * Start_MARK + i) = Signal_Temp(i)
                    Signal_Out_MARK(i) = 0
                Next i
            End If

            If GapInterval = 3 Then
                Signal_Temp = Me.NarrowBandNoiseAM(GAP_MAIN.AMModulationRate, 0)
                For i = 1 To Signal_Temp.Length - 1
                    Signal_Out(i) = Signal_Temp(i)
                    Signal_Out_MARK(i) = 0
                Next i

                Signal_Temp = Me.NarrowBandNoiseAM(GAP_MAIN.AMModulationRate, 0)
                For i = 1 To Signal_Temp.Length - 1
                    Signal_Out(Start_MARK + i) = Signal_Temp(i)
                    Signal_Out_MARK(i) = 0
                Next i

                Signal_Temp = Me.NarrowBandNoiseAM(GAP_MAIN.AMModulationRate, 0)
                For i = 1 To Signal_Temp.Length - 2
                    Signal_Out(2 * Start_MARK + i) = Signal_Temp(i) * Gap(i)
                    Signal_Out_MARK(i) = 0
                Next i
            End If

            If GAP_MAIN.SoundCardResolution = 16 Then
                If GAP_MAIN.Ear = "L" Or GAP_MAIN.Ear = "l" Then Sig.SaveSignalToWaveFile(Signal_Out, Signal_Out_MARK, "N#.wav", GAP_MAIN.SamplingRate, "B")
                If GAP_MAIN.Ear = "R" Or GAP_MAIN.Ear = "r" Then Sig.SaveSignalToWaveFile(Signal_Out_MARK, Signal_Out, "N#.wav", GAP_MAIN.SamplingRate, "B")
            End If

            If GAP_MAIN.SoundCardResolution = 24 Then
                If GAP_MAIN.Ear = "L" Or GAP_MAIN.Ear = "l" Then
                    Sig.SaveSignalTo24BIT_WaveFile(Signal_Out, Signal_Out_MARK, "N#.wav", GAP_MAIN.SamplingRate)
                End If
                If GAP_MAIN.Ear = "R" Or GAP_MAIN.Ear = "r" Then
                    Sig.SaveSignalTo24BIT_WaveFile(Signal_Out_MARK, Signal_Out, "N#.wav", GAP_MAIN.SamplingRate)
                End If
            End If
        End If

        Return Signal_Out

    End Function

    ''' <summary>
    ''' Returns a buffer (DeltaT + ProbeDuration) milliseconds long that stays silent for about
    ''' DeltaT and ends with a ramped probe tone at SignalLevel plus a random offset. With DeltaT
    ''' 50, ProbeDuration 20 and 48000 Hz, there are 3360 total and 960 probe samples.
    ''' </summary>
    Public Function CalculateProbeAndGap() As Double()
        Dim i As Integer
        Dim OlFunctions As New DalroLix  ' FUNCIONES PERSONALES
        ' GENERAR EL TONO PURO
        Dim No_of_Total_Samples As Integer = CInt((GAP_MAIN.DeltaT + GAP_MAIN.ProbeDuration) / 1000 * GAP_MAIN.SamplingRate)  ' deltaT + TProbe
        Dim No_of_Probe_Samples As Integer = CInt(GAP_MAIN.ProbeDuration / 1000 * GAP_MAIN.SamplingRate)
        Dim Probe(No_of_Probe_Samples) As Double
        Dim Signal_Out(No_of_Total_Samples), Signal_Temp(No_of_Probe_Samples) As Double
        Dim RiseFallTime, Noise As Double

        ' The doubling is done here, so the window argument below equals twice the rise/decay time
        ' in samples, as in the other generators.
        RiseFallTime = (2 * GAP_MAIN.RiseDecayTime) / 1000

        ' PONER 0's HASTA QUE ENTRE EL TONO
        For i = 1 To No_of_Total_Samples
            Signal_Out(i) = 0
        Next i

        ' GENERAR EL TONO PURO (Probe)
        For i = 1 To No_of_Probe_Samples
            Probe(i) = 0.99 * Math.Sin(2 * Math.PI * GAP_MAIN.SignalFrequency * i / GAP_MAIN.SamplingRate)
        Next

        ' APLICAR SUAVIZACION A LOS BORDES
        Probe = DalroLix.Hanning(GAP_MAIN.SamplingRate, Probe, Int(RiseFallTime * GAP_MAIN.SamplingRate))
        Noise = (Rnd() - 0.5) * GAP_MAIN.RandomLevelRange
        DalroLix.NormalizeLevelToExpectedValue(Probe, GAP_MAIN.SignalLevel + Noise)

        ' DESPUES DE LOS 0 's HASTA EL FINAL METER EL TONO PURO
        For i = 1 To No_of_Probe_Samples - 1
            ' Copies probe samples 1 to N-1 into the tail: in the example, i = 1 to 959 fills
            ' indices 2401 to 3359, which leaves 0 to 2400 and the final index 3360 at zero.
            Signal_Out(No_of_Total_Samples - No_of_Probe_Samples + i) = Probe(i)
        Next i

        Return Signal_Out
    End Function

End Class
