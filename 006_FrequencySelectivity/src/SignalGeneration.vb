' Builds the stimulus for one forced-choice trial: a target interval and one or two standard
' intervals, separated by silent gaps, in a single array. There are three variants: a modulated
' tone against pure tones, broadband noise with and without AM, and narrowband noise with and
' without AM. Every setting comes from FreqSelMain: method, durations, gap, rate, levels,
' modulation values, ear and resolution. Each interval is built by its own call to a generator.
' That call synthesises the samples, applies DalroLix.Hanning, draws a random level rove and
' normalises the RMS. The trial is then written to "#.wav" through NoiseGeneration, with the other
' channel silent, and returned.
Imports System.IO

Public Class SignalGeneration

    ''' <summary>
    ''' Builds one tone trial with the AM/FM target in interval TargetInterval and returns the single-channel
    ''' array that is also written to the file.
    ''' </summary>
    Function MakeSignal(ByVal TargetInterval) As Double()
        ' Stimuli starts with two zero elements. If Method is neither "2 AFC" nor "3 AFC", it is
        ' returned that way and no file is written.
        Dim Stimuli(1) As Double
        Dim p1 As New NoiseGeneration
        If FreqSelMain.Method = "2 AFC" Then
            Dim Counter As Integer
            Dim M1(), W1() As Double

            ' The 2 AFC length covers two intervals and one gap. For example, SignalDuration 500
            ' ms, isi 500 ms and SamplingRate 1000 give (1 + 0.5) * 1000 = an upper index of 1500.
            ReDim Stimuli(Int((2 * FreqSelMain.SignalDuration / 1000 + FreqSelMain.isi / 1000) * FreqSelMain.SamplingRate))
            ' M1 has the same size and is only ever zero, so it becomes the silent channel of the
            ' stereo file.
            ReDim M1(Int((2 * FreqSelMain.SignalDuration / 1000 + FreqSelMain.isi / 1000) * FreqSelMain.SamplingRate))
            ' This is the offset in samples from the start of one interval to the start of the
            ' next, i.e. one duration plus one gap: 1000 in the example above.
            Dim Ind_inDuration As Integer = Int((FreqSelMain.SignalDuration / 1000 + FreqSelMain.isi / 1000) * FreqSelMain.SamplingRate)

            ' This presize is replaced by the generator's array, whose upper index is the
            ' generator's own nn.
            ReDim W1(Int(FreqSelMain.SignalDuration / 1000 * FreqSelMain.SamplingRate))

            Console.WriteLine("Signal interval = " & TargetInterval)

            ' Any TargetInterval other than 1 puts the AM signal in the second
            ' interval.
            If TargetInterval = 1 Then
                W1 = CalculateAMSignal()
                ' The first interval copies W1(1..nn) into Stimuli(1..nn). Index 0 of both arrays
                ' stays zero.
                For Counter = 1 To W1.Length - 1
                    Stimuli(Counter) = W1(Counter)
                    M1(Counter) = 0
                Next
                W1 = CalculatePureTone()
                ' The source index is Counter - Ind_inDuration - 1. In the example,
                ' Stimuli(1001..1500) receives W1(0..499), so this interval begins at W1(0), not
                ' at W1(1) like the first.
                For Counter = Ind_inDuration + 1 To Stimuli.Length - 1
                    Stimuli(Counter) = W1(Counter - Ind_inDuration - 1)
                    M1(Counter) = 0
                Next
            Else
                W1 = CalculatePureTone()
                For Counter = 1 To W1.Length - 1
                    Stimuli(Counter) = W1(Counter)
                    M1(Counter) = 0
                Next
                W1 = CalculateAMSignal()
                For Counter = Ind_inDuration + 1 To Stimuli.Length - 1
                    Stimuli(Counter) = W1(Counter - Ind_inDuration - 1)
                    M1(Counter) = 0
                Next
            End If

            ' Ear sets the channel order. With "L" the stimulus is the first array and M1 the
            ' second; "R" swaps them. Any other Ear value, or a resolution other than 16 or 24,
            ' writes no file, but Stimuli is still returned.
            If FreqSelMain.SoundCardResolution = 16 Then
                If FreqSelMain.Ear = "L" Or FreqSelMain.Ear = "l" Then
                    ' The file name is relative, so it resolves against the process's current
                    ' directory at this moment.
                    p1.SaveSignalToWaveFile(Stimuli, M1, "#.wav", FreqSelMain.SamplingRate, "B")
                End If
                If FreqSelMain.Ear = "R" Or FreqSelMain.Ear = "r" Then
                    p1.SaveSignalToWaveFile(M1, Stimuli, "#.wav", FreqSelMain.SamplingRate, "B")
                End If
            End If

            If FreqSelMain.SoundCardResolution = 24 Then
                If FreqSelMain.Ear = "L" Or FreqSelMain.Ear = "l" Then
                    ' The 24-bit writer gets the same channel order but takes no fifth argument.
                    p1.SaveSignalTo24BIT_WaveFile(Stimuli, M1, "#.wav", FreqSelMain.SamplingRate)
                End If
                If FreqSelMain.Ear = "R" Or FreqSelMain.Ear = "r" Then
                    p1.SaveSignalTo24BIT_WaveFile(M1, Stimuli, "#.wav", FreqSelMain.SamplingRate)
                End If
            End If

        End If
        ' With "3 AFC", a TargetInterval of 1, 2 or 3 picks the target interval; any other value leaves
        ' Stimuli all zero.
        If FreqSelMain.Method = "3 AFC" Then
            Dim Counter As Integer
            Dim M1(), W1() As Double

            ' The 3 AFC length covers three intervals and two gaps: 1500 + 1000 = upper index 2500
            ' in the example.
            ReDim Stimuli(Int((3 * FreqSelMain.SignalDuration / 1000 + 2 * FreqSelMain.isi / 1000) * FreqSelMain.SamplingRate))
            ReDim M1(Int((3 * FreqSelMain.SignalDuration / 1000 + 2 * FreqSelMain.isi / 1000) * FreqSelMain.SamplingRate))
            Dim Ind_inDuration As Integer = Int((FreqSelMain.SignalDuration / 1000 + FreqSelMain.isi / 1000) * FreqSelMain.SamplingRate)

            ReDim W1(Int(FreqSelMain.SignalDuration / 1000 * FreqSelMain.SamplingRate))

            ' Interval k starts at (k - 1) * Ind_inDuration + 1 and takes W1(1..nn). In the
            ' example the third interval fills Stimuli(2001..2500).
            If TargetInterval = 1 Then
                W1 = CalculateAMSignal()
                For Counter = 1 To W1.Length - 1
                    Stimuli(Counter) = W1(Counter)
                    M1(Counter) = 0
                Next
                ' Each generator call draws a fresh level rove, so the target and each standard
                ' get independent levels within ±SignalLevelRoving of SignalLevel.
                W1 = CalculatePureTone()
                For Counter = 1 To W1.Length - 1
                    Stimuli(Ind_inDuration + Counter) = W1(Counter)
                    M1(Counter) = 0
                Next
                W1 = CalculatePureTone()
                For Counter = 1 To W1.Length - 1
                    Stimuli(2 * Ind_inDuration + Counter) = W1(Counter)
                    M1(Counter) = 0
                Next
            End If

            If TargetInterval = 2 Then
                W1 = CalculatePureTone()
                For Counter = 1 To W1.Length - 1
                    Stimuli(Counter) = W1(Counter)
                    M1(Counter) = 0
                Next
                W1 = CalculateAMSignal()
                For Counter = 1 To W1.Length - 1
                    Stimuli(Ind_inDuration + Counter) = W1(Counter)
                    M1(Counter) = 0
                Next
                W1 = CalculatePureTone()
                For Counter = 1 To W1.Length - 1
                    Stimuli(2 * Ind_inDuration + Counter) = W1(Counter)
                    M1(Counter) = 0
                Next
            End If
            If TargetInterval = 3 Then
                W1 = CalculatePureTone()
                For Counter = 1 To W1.Length - 1
                    Stimuli(Counter) = W1(Counter)
                    M1(Counter) = 0
                Next
                W1 = CalculatePureTone()
                For Counter = 1 To W1.Length - 1
                    Stimuli(Ind_inDuration + Counter) = W1(Counter)
                    M1(Counter) = 0
                Next
                W1 = CalculateAMSignal()
                For Counter = 1 To W1.Length - 1
                    Stimuli(2 * Ind_inDuration + Counter) = W1(Counter)
                    M1(Counter) = 0
                Next
            End If

            If FreqSelMain.SoundCardResolution = 16 Then
                ' Upper-casing Ear accepts "l"/"L" and "r"/"R", the same as the paired comparisons
                ' in the 2 AFC branch.
                If FreqSelMain.Ear.ToUpper = "L" Then
                    p1.SaveSignalToWaveFile(Stimuli, M1, "#.wav", FreqSelMain.SamplingRate, "B")
                End If
                If FreqSelMain.Ear.ToUpper = "R" Then
                    p1.SaveSignalToWaveFile(M1, Stimuli, "#.wav", FreqSelMain.SamplingRate, "B")
                End If
            End If

            If FreqSelMain.SoundCardResolution = 24 Then
                If FreqSelMain.Ear.ToUpper = "L" Then
                    p1.SaveSignalTo24BIT_WaveFile(Stimuli, M1, "#.wav", FreqSelMain.SamplingRate)
                End If
                If FreqSelMain.Ear.ToUpper = "R" Then
                    p1.SaveSignalTo24BIT_WaveFile(M1, Stimuli, "#.wav", FreqSelMain.SamplingRate)
                End If
            End If
        End If


        ' Assigning to the function name sets the value returned when the function ends.
        MakeSignal = Stimuli
    End Function
    Sub SignalGeneration_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Synthesises one unmodulated tone interval at SignalFrequency, ramped and scaled to the roved
    ''' target level.
    ''' </summary>
    Function CalculatePureTone() As Double()
        Dim i As Integer
        Dim ol As New DalroLix
        Dim ger As Double
        ' The implicit Double-to-Integer conversion rounds (ties to even), whereas the Make*
        ' methods use Int, which truncates. The two agree whenever duration times rate is a whole
        ' number.
        Dim nn As Integer = FreqSelMain.SignalDuration / 1000 * FreqSelMain.SamplingRate
        ' y has nn + 1 elements. y(0) is never set by the loop, so it starts at zero.
        Dim y(nn) As Double
        Dim noise(nn) As Double
        Dim ramp As Double = 0.02 ' temporally(20 msec) Hanning window
        For i = 1 To nn
            ' Sample i is taken at time i / SamplingRate, with peak amplitude 0.99.
            y(i) = 0.99 * Math.Sin(2 * Math.PI * FreqSelMain.SignalFrequency * i / FreqSelMain.SamplingRate)
        Next i
        ' The third argument is 2 * ramp * SamplingRate samples, e.g. Int(0.04 * 1000) = 40 at
        ' 1000 Hz. The array Hanning returns replaces y.
        y = DalroLix.Hanning(FreqSelMain.SamplingRate, y, Int(ramp * 2 * FreqSelMain.SamplingRate))
        ' Rnd() lies in [0, 1), so ger lies in [-SignalLevelRoving, +SignalLevelRoving). A new
        ' value is drawn on every call.
        ger = (Rnd() * 2 - 1) * FreqSelMain.SignalLevelRoving
        ' The dB level becomes a linear factor on UZeroDigital. At SignalLevel 20, ger 0 gives
        ' ×10, and ger ±6 gives about ×5.0 to ×20. Only changes Normalize_RMS makes to the array
        ' passed in reach the returned y.
        ol.Normalize_RMS(y, FreqSelMain.UZeroDigital * 10 ^ ((ger + FreqSelMain.SignalLevel) / 20))

        CalculatePureTone = y

    End Function

    ''' <summary>
    ''' Synthesises the target interval: a carrier at SignalFrequency with sinusoidal AM and FM,
    ''' ramped and level-roved the same way as CalculatePureTone.
    ''' </summary>
    Function CalculateAMSignal() As Double()
        Dim om As New DalroLix
        Dim i As Integer
        Dim ger As Double
        Dim nn As Integer = FreqSelMain.SignalDuration / 1000 * FreqSelMain.SamplingRate
        Dim y(nn) As Double
        Dim noise(nn) As Double
        Dim ramp As Double = 0.02 ' temporally(20 msec) Hanning window
        For i = 1 To nn
            ' The envelope is 1 + AMDepthCurrent * sin(...); depth 0.5 makes it swing from 0.5 to
            ' 1.5. The FM phase term (Deviation / FMModulationRate)(1 - cos) gives an
            ' instantaneous frequency of SignalFrequency + Deviation * sin(2π * FMModulationRate *
            ' t) and starts from zero phase offset at t = 0. AMFMPhaseShift is in degrees,
            ' converted to radians, and delays the AM envelope. With depth and Deviation both 0,
            ' this reduces to a plain sine of amplitude 1.
            y(i) = (1 + FreqSelMain.AMDepthCurrent * Math.Sin(2 * Math.PI * FreqSelMain.AMModulationRate * i / FreqSelMain.SamplingRate - Math.PI * FreqSelMain.AMFMPhaseShift / 180)) * Math.Sin(2 * Math.PI * FreqSelMain.SignalFrequency * (i) / FreqSelMain.SamplingRate + FreqSelMain.Deviation / FreqSelMain.FMModulationRate * (1 - Math.Cos(2 * Math.PI * FreqSelMain.FMModulationRate * i / FreqSelMain.SamplingRate)))
        Next i
        y = DalroLix.Hanning(FreqSelMain.SamplingRate, y, Int(ramp * 2 * FreqSelMain.SamplingRate))
        ' This is the same independent per-call level rove as in CalculatePureTone.
        ger = (Rnd() * 2 - 1) * FreqSelMain.SignalLevelRoving
        om.Normalize_RMS(y, FreqSelMain.UZeroDigital * 10 ^ ((ger + FreqSelMain.SignalLevel) / 20))

        CalculateAMSignal = y

    End Function

    ''' <summary>
    ''' Sets the current directory first so that the relative name "#.wav" lands in
    ''' ApplicationRootDirectory. The same array is passed as both channels, so both channels carry
    ''' identical samples.
    ''' </summary>
    Private Sub SaveSignalFile(ByVal Signal)
        Dim Filename As String
        Filename = "#" & ".wav"
        Directory.SetCurrentDirectory(FreqSelMain.ApplicationRootDirectory)
        ' The writer is called through the type name here, whereas the Make* methods call it on an
        ' instance.
        NoiseGeneration.SaveSignalToWaveFile(Signal, Signal, Filename, FreqSelMain.SamplingRate, "B")
        Directory.SetCurrentDirectory(FreqSelMain.ApplicationRootDirectory)
    End Sub
    ''' <summary>
    ''' Builds one interval of white noise multiplied by 1 + Index_of_AM * sin(2π * AM_RATE * t). An
    ''' Index_of_AM of 0 gives an unmodulated reference noise at the same level settings.
    ''' </summary>
    Function BroadBandNoiseAM(ByVal AM_RATE As Double, ByVal Index_of_AM As Double) As Double()
        Dim p1 As New NoiseGeneration
        Dim i As Integer
        Dim ger As Double
        Dim ramp As Double = 0.02
        Dim nn As Integer = FreqSelMain.SignalDuration / 1000 * FreqSelMain.SamplingRate
        Dim Bandnoise(nn) As Double
        Dim Env(nn) As Double
        ' The presized array is replaced by GenerateWhiteNoise's result. The loop below indexes up
        ' to nn, so that result must have at least nn + 1 elements.
        Bandnoise = p1.GenerateWhiteNoise(FreqSelMain.SamplingRate, nn)
        For i = 1 To Env.Length - 1
            ' Sample 0 is not multiplied. With Index_of_AM 1 the envelope ranges from 0 to 2;
            ' values above 1 make it dip below zero.
            Env(i) = 1 + (Index_of_AM * Math.Sin(2 * Math.PI * AM_RATE * i / FreqSelMain.SamplingRate))
            Bandnoise(i) = Bandnoise(i) * Env(i)
        Next
        Bandnoise = DalroLix.Hanning(FreqSelMain.SamplingRate, Bandnoise, Int(ramp * 2 * FreqSelMain.SamplingRate))
        ' 2 * (Rnd() - 0.5) spans the same [-1, 1) range as Rnd() * 2 - 1 in the tone generators.
        ger = 2 * (Rnd() - 0.5) * FreqSelMain.SignalLevelRoving
        DalroLix.Normalize_RMS(Bandnoise, FreqSelMain.UZeroDigital * 10 ^ ((ger + FreqSelMain.SignalLevel) / 20))

        BroadBandNoiseAM = Bandnoise

    End Function

    ''' <summary>
    ''' This is the same modulation, ramp and roving as BroadBandNoiseAM, applied to band-limited
    ''' noise instead of white noise.
    ''' </summary>
    Function NarrowBandNoiseAM(ByVal AM_RATE As Double, ByVal Index_of_AM As Double) As Double()
        Dim p1 As New NoiseGeneration
        Dim i As Integer
        Dim Env(), Bandnoise() As Double
        Dim ger As Double
        Dim ramp As Double = 0.02
        Dim nn As Integer = FreqSelMain.SignalDuration / 1000 * FreqSelMain.SamplingRate
        ReDim Bandnoise(nn)
        ReDim Env(nn)


        ' The band edges are centre ± half the bandwidth. Centre 1000 and bandwidth 200 give 900
        ' to 1100 Hz.
        Bandnoise = p1.GenerateBandNoise(FreqSelMain.SamplingRate, FreqSelMain.NBCentreFrequency - 0.5 * FreqSelMain.NBBandwidth, FreqSelMain.NBCentreFrequency + 0.5 * FreqSelMain.NBBandwidth, nn)

        For i = 1 To Env.Length - 1
            ' The envelope is the same as in BroadBandNoiseAM. Index_of_AM 0 leaves the band noise
            ' unchanged before ramping.
            Env(i) = 1 + (Index_of_AM * Math.Sin(2 * Math.PI * AM_RATE * i / FreqSelMain.SamplingRate))
            Bandnoise(i) = Bandnoise(i) * Env(i)
        Next
        Bandnoise = DalroLix.Hanning(FreqSelMain.SamplingRate, Bandnoise, Int(ramp * 2 * FreqSelMain.SamplingRate))
        ger = 2 * (Rnd() - 0.5) * FreqSelMain.SignalLevelRoving
        DalroLix.Normalize_RMS(Bandnoise, FreqSelMain.UZeroDigital * 10 ^ ((ger + FreqSelMain.SignalLevel) / 20))

        NarrowBandNoiseAM = Bandnoise

    End Function
    ''' <summary>
    ''' With no As clause, this returns the Double array as an Object. The interval layout matches
    ''' MakeSignal, but the target is noise with AMDepthCurrent and each standard is a fresh noise
    ''' with depth 0 at the same rate. Modulation is therefore the only designed difference between
    ''' intervals.
    ''' </summary>
    Function MakeBroadBandStimuli(ByVal TargetInterval)
        Dim p1 As New NoiseGeneration
        ' Both arrays start with two zero elements, which are returned if Method matches neither
        ' branch.
        Dim Stimuli(1), M1(1) As Double

        If FreqSelMain.Method = "2 AFC" Then
            Dim Counter As Integer
            Dim W1() As Double

            ReDim Stimuli(Int((2 * FreqSelMain.SignalDuration / 1000 + FreqSelMain.isi / 1000) * FreqSelMain.SamplingRate))
            ReDim M1(Int((2 * FreqSelMain.SignalDuration / 1000 + FreqSelMain.isi / 1000) * FreqSelMain.SamplingRate))
            Dim ind_inDuration As Integer = Int((FreqSelMain.SignalDuration / 1000 + FreqSelMain.isi / 1000) * FreqSelMain.SamplingRate)

            ReDim W1(Int(FreqSelMain.SignalDuration / 1000 * FreqSelMain.SamplingRate))

            ' For 2 AFC, any TargetInterval other than 1 puts the modulated noise in the second interval.
            If TargetInterval = 1 Then
                W1 = BroadBandNoiseAM(FreqSelMain.AMModulationRate, FreqSelMain.AMDepthCurrent)
                For Counter = 1 To W1.Length - 1
                    Stimuli(Counter) = W1(Counter)
                    M1(Counter) = 0
                Next
                W1 = BroadBandNoiseAM(FreqSelMain.AMModulationRate, 0)
                ' The second interval is offset as in MakeSignal: Stimuli(Ind + 1) takes W1(0).
                For Counter = ind_inDuration + 1 To Stimuli.Length - 1
                    Stimuli(Counter) = W1(Counter - ind_inDuration - 1)
                    M1(Counter) = 0
                Next
            Else
                W1 = BroadBandNoiseAM(FreqSelMain.AMModulationRate, 0)
                For Counter = 1 To W1.Length - 1
                    Stimuli(Counter) = W1(Counter)
                    M1(Counter) = 0
                Next
                W1 = BroadBandNoiseAM(FreqSelMain.AMModulationRate, FreqSelMain.AMDepthCurrent)
                For Counter = ind_inDuration + 1 To Stimuli.Length - 1
                    Stimuli(Counter) = W1(Counter - ind_inDuration - 1)
                    M1(Counter) = 0
                Next
            End If

            If FreqSelMain.SoundCardResolution = 16 Then
                If FreqSelMain.Ear = "L" Or FreqSelMain.Ear = "l" Then
                    p1.SaveSignalToWaveFile(Stimuli, M1, "#.wav", FreqSelMain.SamplingRate, "B")
                End If
                If FreqSelMain.Ear = "R" Or FreqSelMain.Ear = "r" Then
                    p1.SaveSignalToWaveFile(M1, Stimuli, "#.wav", FreqSelMain.SamplingRate, "B")
                End If
            End If

            If FreqSelMain.SoundCardResolution = 24 Then
                If FreqSelMain.Ear = "L" Or FreqSelMain.Ear = "l" Then
                    p1.SaveSignalTo24BIT_WaveFile(Stimuli, M1, "#.wav", FreqSelMain.SamplingRate)
                End If
                If FreqSelMain.Ear = "R" Or FreqSelMain.Ear = "r" Then
                    p1.SaveSignalTo24BIT_WaveFile(M1, Stimuli, "#.wav", FreqSelMain.SamplingRate)
                End If
            End If

        End If
        If FreqSelMain.Method = "3 AFC" Then
            Dim Counter As Integer
            Dim W1() As Double

            ReDim Stimuli(Int((3 * FreqSelMain.SignalDuration / 1000 + 2 * FreqSelMain.isi / 1000) * FreqSelMain.SamplingRate))
            ReDim M1(Int((3 * FreqSelMain.SignalDuration / 1000 + 2 * FreqSelMain.isi / 1000) * FreqSelMain.SamplingRate))
            Dim ind_inDuration As Integer = Int((FreqSelMain.SignalDuration / 1000 + FreqSelMain.isi / 1000) * FreqSelMain.SamplingRate)

            ReDim W1(Int(FreqSelMain.SignalDuration / 1000 * FreqSelMain.SamplingRate))

            ' A TargetInterval other than 1, 2 or 3 leaves every interval silent, yet the all-zero
            ' trial is still written to the file below.
            If TargetInterval = 1 Then
                W1 = BroadBandNoiseAM(FreqSelMain.AMModulationRate, FreqSelMain.AMDepthCurrent)
                For Counter = 1 To W1.Length - 1
                    Stimuli(Counter) = W1(Counter)
                    M1(Counter) = 0
                Next
                W1 = BroadBandNoiseAM(FreqSelMain.AMModulationRate, 0)
                For Counter = 1 To W1.Length - 1
                    Stimuli(ind_inDuration + Counter) = W1(Counter)
                    M1(Counter) = 0
                Next
                W1 = BroadBandNoiseAM(FreqSelMain.AMModulationRate, 0)
                For Counter = 1 To W1.Length - 1
                    Stimuli(2 * ind_inDuration + Counter) = W1(Counter)
                    M1(Counter) = 0
                Next
            End If

            If TargetInterval = 2 Then
                W1 = BroadBandNoiseAM(FreqSelMain.AMModulationRate, 0)
                For Counter = 1 To W1.Length - 1
                    Stimuli(Counter) = W1(Counter)
                    M1(Counter) = 0
                Next
                W1 = BroadBandNoiseAM(FreqSelMain.AMModulationRate, FreqSelMain.AMDepthCurrent)
                For Counter = 1 To W1.Length - 1
                    Stimuli(ind_inDuration + Counter) = W1(Counter)
                    M1(Counter) = 0
                Next
                W1 = BroadBandNoiseAM(FreqSelMain.AMModulationRate, 0)
                For Counter = 1 To W1.Length - 1
                    Stimuli(2 * ind_inDuration + Counter) = W1(Counter)
                    M1(Counter) = 0
                Next
            End If
            If TargetInterval = 3 Then
                W1 = BroadBandNoiseAM(FreqSelMain.AMModulationRate, 0)
                For Counter = 1 To W1.Length - 1
                    Stimuli(Counter) = W1(Counter)
                    M1(Counter) = 0
                Next
                W1 = BroadBandNoiseAM(FreqSelMain.AMModulationRate, 0)
                For Counter = 1 To W1.Length - 1
                    Stimuli(ind_inDuration + Counter) = W1(Counter)
                    M1(Counter) = 0
                Next
                W1 = BroadBandNoiseAM(FreqSelMain.AMModulationRate, FreqSelMain.AMDepthCurrent)
                For Counter = 1 To W1.Length - 1
                    Stimuli(2 * ind_inDuration + Counter) = W1(Counter)
                    M1(Counter) = 0
                Next
            End If

            If FreqSelMain.SoundCardResolution = 16 Then
                ' Only exact "L"/"l" or "R"/"r" select a channel. Any other Ear value writes
                ' nothing.
                If FreqSelMain.Ear = "L" Or FreqSelMain.Ear = "l" Then
                    p1.SaveSignalToWaveFile(Stimuli, M1, "#.wav", FreqSelMain.SamplingRate, "B")
                End If
                If FreqSelMain.Ear = "R" Or FreqSelMain.Ear = "r" Then
                    p1.SaveSignalToWaveFile(M1, Stimuli, "#.wav", FreqSelMain.SamplingRate, "B")
                End If
            End If

            If FreqSelMain.SoundCardResolution = 24 Then
                If FreqSelMain.Ear = "L" Or FreqSelMain.Ear = "l" Then
                    p1.SaveSignalTo24BIT_WaveFile(Stimuli, M1, "#.wav", FreqSelMain.SamplingRate)
                End If
                If FreqSelMain.Ear = "R" Or FreqSelMain.Ear = "r" Then
                    p1.SaveSignalTo24BIT_WaveFile(M1, Stimuli, "#.wav", FreqSelMain.SamplingRate)
                End If
            End If
        End If

        MakeBroadBandStimuli = Stimuli
    End Function

    ''' <summary>
    ''' This mirrors MakeBroadBandStimuli, using NarrowBandNoiseAM for every interval. The target
    ''' carries AMDepthCurrent and the standards carry depth 0, each drawn as new band noise.
    ''' </summary>
    Function MakeNarrowBandOfNoise(ByVal TargetInterval)
        Dim p1 As New NoiseGeneration
        Dim Stimuli(1), M1(1) As Double

        If FreqSelMain.Method = "2 AFC" Then
            Dim counter As Integer
            Dim W1() As Double

            ReDim Stimuli(Int((2 * FreqSelMain.SignalDuration / 1000 + FreqSelMain.isi / 1000) * FreqSelMain.SamplingRate))
            ReDim M1(Int((2 * FreqSelMain.SignalDuration / 1000 + FreqSelMain.isi / 1000) * FreqSelMain.SamplingRate))
            ' This is one duration plus one gap in samples, and it is where the second interval
            ' begins.
            Dim ind_inDuration As Integer = Int((FreqSelMain.SignalDuration / 1000 + FreqSelMain.isi / 1000) * FreqSelMain.SamplingRate)

            ReDim W1(Int(FreqSelMain.SignalDuration / 1000 * FreqSelMain.SamplingRate))

            If TargetInterval = 1 Then
                W1 = NarrowBandNoiseAM(FreqSelMain.AMModulationRate, FreqSelMain.AMDepthCurrent)
                For counter = 1 To W1.Length - 1
                    Stimuli(counter) = W1(counter)
                    M1(counter) = 0
                Next
                W1 = NarrowBandNoiseAM(FreqSelMain.AMModulationRate, 0)
                ' Stimuli(counter) takes W1(counter - ind_inDuration - 1), so W1(0) lands at
                ' ind_inDuration + 1.
                For counter = ind_inDuration + 1 To Stimuli.Length - 1
                    Stimuli(counter) = W1(counter - ind_inDuration - 1)
                    M1(counter) = 0
                Next
            Else
                W1 = NarrowBandNoiseAM(FreqSelMain.AMModulationRate, 0)
                For counter = 1 To W1.Length - 1
                    Stimuli(counter) = W1(counter)
                    M1(counter) = 0
                Next
                W1 = NarrowBandNoiseAM(FreqSelMain.AMModulationRate, FreqSelMain.AMDepthCurrent)
                For counter = ind_inDuration + 1 To Stimuli.Length - 1
                    Stimuli(counter) = W1(counter - ind_inDuration - 1)
                    M1(counter) = 0
                Next
            End If

            If FreqSelMain.SoundCardResolution = 16 Then
                If FreqSelMain.Ear = "L" Or FreqSelMain.Ear = "l" Then
                    p1.SaveSignalToWaveFile(Stimuli, M1, "#.wav", FreqSelMain.SamplingRate, "B")
                End If
                If FreqSelMain.Ear = "R" Or FreqSelMain.Ear = "r" Then
                    p1.SaveSignalToWaveFile(M1, Stimuli, "#.wav", FreqSelMain.SamplingRate, "B")
                End If
            End If

            If FreqSelMain.SoundCardResolution = 24 Then
                If FreqSelMain.Ear = "L" Or FreqSelMain.Ear = "l" Then
                    p1.SaveSignalTo24BIT_WaveFile(Stimuli, M1, "#.wav", FreqSelMain.SamplingRate)
                End If
                If FreqSelMain.Ear = "R" Or FreqSelMain.Ear = "r" Then
                    p1.SaveSignalTo24BIT_WaveFile(M1, Stimuli, "#.wav", FreqSelMain.SamplingRate)
                End If
            End If

        End If
        If FreqSelMain.Method = "3 AFC" Then
            Dim counter As Integer
            Dim W1() As Double

            ReDim Stimuli(Int((3 * FreqSelMain.SignalDuration / 1000 + 2 * FreqSelMain.isi / 1000) * FreqSelMain.SamplingRate))
            ReDim M1(Int((3 * FreqSelMain.SignalDuration / 1000 + 2 * FreqSelMain.isi / 1000) * FreqSelMain.SamplingRate))
            Dim ind_inDuration As Integer = Int((FreqSelMain.SignalDuration / 1000 + FreqSelMain.isi / 1000) * FreqSelMain.SamplingRate)

            ReDim W1(Int(FreqSelMain.SignalDuration / 1000 * FreqSelMain.SamplingRate))

            ' Each interval k fills Stimuli((k - 1) * ind_inDuration + 1 ...) from W1(1..nn). A
            ' TargetInterval outside 1 to 3 writes silence to the file.
            If TargetInterval = 1 Then
                W1 = NarrowBandNoiseAM(FreqSelMain.AMModulationRate, FreqSelMain.AMDepthCurrent)
                For counter = 1 To W1.Length - 1
                    Stimuli(counter) = W1(counter)
                    M1(counter) = 0
                Next
                W1 = NarrowBandNoiseAM(FreqSelMain.AMModulationRate, 0)
                For counter = 1 To W1.Length - 1
                    Stimuli(ind_inDuration + counter) = W1(counter)
                    M1(counter) = 0
                Next
                W1 = NarrowBandNoiseAM(FreqSelMain.AMModulationRate, 0)
                For counter = 1 To W1.Length - 1
                    Stimuli(2 * ind_inDuration + counter) = W1(counter)
                    M1(counter) = 0
                Next
            End If

            If TargetInterval = 2 Then
                W1 = NarrowBandNoiseAM(FreqSelMain.AMModulationRate, 0)
                For counter = 1 To W1.Length - 1
                    Stimuli(counter) = W1(counter)
                    M1(counter) = 0
                Next
                W1 = NarrowBandNoiseAM(FreqSelMain.AMModulationRate, FreqSelMain.AMDepthCurrent)
                For counter = 1 To W1.Length - 1
                    Stimuli(ind_inDuration + counter) = W1(counter)
                    M1(counter) = 0
                Next
                W1 = NarrowBandNoiseAM(FreqSelMain.AMModulationRate, 0)
                For counter = 1 To W1.Length - 1
                    Stimuli(2 * ind_inDuration + counter) = W1(counter)
                    M1(counter) = 0
                Next
            End If
            If TargetInterval = 3 Then
                W1 = NarrowBandNoiseAM(FreqSelMain.AMModulationRate, 0)
                For counter = 1 To W1.Length - 1
                    Stimuli(counter) = W1(counter)
                    M1(counter) = 0
                Next
                W1 = NarrowBandNoiseAM(FreqSelMain.AMModulationRate, 0)
                For counter = 1 To W1.Length - 1
                    Stimuli(ind_inDuration + counter) = W1(counter)
                    M1(counter) = 0
                Next
                W1 = NarrowBandNoiseAM(FreqSelMain.AMModulationRate, FreqSelMain.AMDepthCurrent)
                For counter = 1 To W1.Length - 1
                    Stimuli(2 * ind_inDuration + counter) = W1(counter)
                    M1(counter) = 0
                Next
            End If

            ' The channel and bit-depth choices match the other Make* methods. An unmatched Ear or
            ' resolution skips the write only.
            If FreqSelMain.SoundCardResolution = 16 Then
                If FreqSelMain.Ear = "L" Or FreqSelMain.Ear = "l" Then
                    p1.SaveSignalToWaveFile(Stimuli, M1, "#.wav", FreqSelMain.SamplingRate, "B")
                End If
                If FreqSelMain.Ear = "R" Or FreqSelMain.Ear = "r" Then
                    p1.SaveSignalToWaveFile(M1, Stimuli, "#.wav", FreqSelMain.SamplingRate, "B")
                End If
            End If

            If FreqSelMain.SoundCardResolution = 24 Then
                If FreqSelMain.Ear = "L" Or FreqSelMain.Ear = "l" Then
                    p1.SaveSignalTo24BIT_WaveFile(Stimuli, M1, "#.wav", FreqSelMain.SamplingRate)
                End If
                If FreqSelMain.Ear = "R" Or FreqSelMain.Ear = "r" Then
                    p1.SaveSignalTo24BIT_WaveFile(M1, Stimuli, "#.wav", FreqSelMain.SamplingRate)
                End If
            End If
        End If

        ' The return value is the mono trial array, independent of whether a file was written.
        MakeNarrowBandOfNoise = Stimuli

    End Function

End Class
