Imports System.IO
Imports System.IO.File
Imports Microsoft.VisualBasic.FileIO
Imports System.ComponentModel
Imports System.Runtime.InteropServices.Marshal
Imports CoreAudioApi
Imports Microsoft.DirectX.DirectSound

Public Class ResponseBox

    ''' <summary>
    ''' Full circle in radians; the tone generators multiply it by a frequency in Hz and a time in
    ''' seconds to get the sine argument.
    ''' </summary>
    Private Const TwoPi = 6.283185307179586
    Private Const CR As String = vbCrLf ' Equivalent to Chr(13)+Chr(10)
    ''' <summary>
    ''' CALRELIN subtracts this value, so the background noise RMS target is UZero times
    ''' 10^((NoiseLevelPer1kERB + 15.9)/20); for a level of 30 that is 10^(45.9/20), about 197 times
    ''' UZero.
    ''' </summary>
    Private Const NoiseConstant = -15.9 ' We have added 15.9 in order NOT to apply a correction for
    ' 1/3 octave wide filter, rather than the 1 ERBN one.

    '   This form starts the signal generation: the TFS1 stimulus for the pure-tone data and the
    '   AM stimulus for the AM data.

    Private MaskingInOtherEar As Boolean = TFS1.MaskingInOtherEar

    '-------------------------------------------------------------------
    ' Constants used in different parametes
    '-------------------------------------------------------------------

    Public CentreFrequency As Double = TFS1.CentreFrequency
    ''' <summary>
    ''' These initializers run once, when the form object is created, so each field keeps the value
    ''' TFS1 or InitialChoice had at that moment; a later change made on those forms does not reach
    ''' these copies.
    ''' </summary>
    Public FundamentalFrequency As Double = TFS1.FundamentalFrequency
    ''' <summary>
    ''' Used only as an argument to the filter-coefficient calculation in Load and Shaping.
    ''' </summary>
    Public NoOfComponentsWithinPassband As Integer = TFS1.NoOfComponentsWithinPassband
    ''' <summary>
    ''' Number of harmonics summed by the non-practice tone generators, and the upper index used in
    ''' the PHASE arrays.
    ''' </summary>
    Private NumberOfComponents As Integer = TFS1.NumberOfComponents
    ''' <summary>
    ''' Each array has indices 0 to NumberOfComponents and only 1 to NumberOfComponents are read,
    ''' one phase per harmonic. CALRELIN refills all four with random phases on every trial when
    ''' TFS1.ComponentPhases is "'1,3'"; the non-SI sequence alternates PHASE1 and PHASE2, the SI
    ''' sequence alternates PHASE4 and PHASE3.
    ''' </summary>
    Private PHASE1(NumberOfComponents), PHASE2(NumberOfComponents), PHASE3(NumberOfComponents) As Double
    Private PHASE4(NumberOfComponents) As Double
    ''' <summary>
    ''' Level in dB; the tone generators scale each piece to an RMS of UZero*10^(SignalLevel/20), so
    ''' 60 gives 1000 times UZero.
    ''' </summary>
    Public SignalLevel As Double = TFS1.SignalLevel
    ''' <summary>
    ''' Seconds between the two sequences of a trial; CALRELIN uses it for the paste point and the
    ''' playback loops use it for the button-highlight windows.
    ''' </summary>
    Public isi As Double = TFS1.isi
    ''' <summary>
    ''' Passed as the duration to the noise-based generators; the tone generators and all length
    ''' calculations read TFS1.sig_dur_TFS1 directly instead.
    ''' </summary>
    Public sig_dur As Double = TFS1.sig_dur_TFS1
    ''' <summary>
    ''' SinglePieceGeneration picks its phase rule from this copy ("RANDOM"/"r" or "COSINE"/"c"),
    ''' whereas the "'1,3'" test in CALRELIN and the Make functions reads TFS1.ComponentPhases
    ''' directly.
    ''' </summary>
    Private ComponentPhases As String = TFS1.ComponentPhases
    ''' <summary>
    ''' "NONE" makes ReadNoiseFile return silence and makes CALRELIN skip the noise mix and pink
    ''' noise; any other value uses the embedded noise recording.
    ''' </summary>
    Private NoiseType As String = TFS1.NoiseType
    ''' <summary>
    ''' Level of the background noise in dB before the NoiseConstant correction; see the scaling
    ''' step in CALRELIN.
    ''' </summary>
    Public NoiseLevelPer1kERB As Double = TFS1.NoiseLevelPer1kERB
    Private InnerISI As Double = TFS1.InnerISI
    ''' <summary>
    ''' Copied into FrequencyDeviation by Load, so it is the deviation of the first initial trial.
    ''' </summary>
    Private StartingDeviation As Double = TFS1.StartingDeviation
    ''' <summary>
    ''' Overwritten by CALRELIN with the RMS of the SI sequence of each trial and then handed to the
    ''' pink-noise psd step, so the other-ear noise follows the current signal level.
    ''' </summary>
    Public Signal_RMS As Double = TFS1.Signal_RMS
    Public PinkNoiseLevelBellow As Double = TFS1.PinkNoiseLevelBellow
    ''' <summary>
    ''' GenerateSignals ends the staircase when TurnpointNumber reaches this count; GreenSlider only
    ''' has markers for turnpoints 1 to 8.
    ''' </summary>
    Public TotalNofTurnpoints As Integer = 8
    ''' <summary>
    ''' Set at the end of CALRELIN to the last index of the mixed output array.
    ''' </summary>
    Public LengthOfTheSignal As Integer
    ''' <summary>
    ''' Set by KeyBoardButton_Click when it switches NumLock on; while True, every trial ends by
    ''' selecting and clicking KeyBoardButton so that numeric keypad presses arrive at its KeyDown
    ''' handler.
    ''' </summary>
    Public KeyboardButtonPressed As Boolean = False
    ''' <summary>
    ''' Holds the wave file of the current trial; a new buffer is made from "#.wav" for every trial
    ''' and disposed once playback ends.
    ''' </summary>
    Public SignalBuffer As SecondaryBuffer
    ''' <summary>
    ''' Created with the form; every trial disposes it and creates a new device before the buffer is
    ''' loaded.
    ''' </summary>
    Public SoundDevice = New Microsoft.DirectX.DirectSound.Device()
    ''' <summary>
    ''' The methods that play sound each declare a local Integer Threshold, which hides this field
    ''' inside them.
    ''' </summary>
    Public Threshold As Double = 0.0#

    '---------------------------------------------------------
    '   Constants from the initial menu 

    Public Pzwrotne As Integer
    Private Voltage As Double = InitialChoice.Voltage
    Private HeadphonesEmits As Double = InitialChoice.HeadphonesEmits
    ''' <summary>
    ''' Every sample count in the stimulus builders and every byte bound in the playback loops is
    ''' derived from this rate.
    ''' </summary>
    Private SamplingRate As Double = InitialChoice.SamplingRate
    Private MeasuredVoltage As Double = InitialChoice.MeasuredVoltage
    Private Uzero As Double = InitialChoice.UZero

    '---------------------------------------------------------
    Public TotalNumberOfInitialPairs As Integer = 2 ' Initial pairs of SI and unSI
    ''' <summary>
    ''' Counts down by one on each answer; while it is still above zero after the decrement another
    ''' initial trial is played, so the starting value of 2 gives two initial trials before scoring
    ''' starts.
    ''' </summary>
    Public InitialPairs As Integer = TotalNumberOfInitialPairs ' Total number of initial pairs

    Public getTime
    Public Response As Integer ' Response = 0  no ansver, Response = 1 first interval chosen, Response = 2 second interval chosen

    '   Signal array and signal generation
    Public NonIntervalSignal() As Double
    ''' <summary>
    ''' 1 or 2: which of the two sequences carries the deviation. CALRELIN draws it, and every
    ''' answer check compares the chosen interval with it.
    ''' </summary>
    Public SignalInterval As Integer
    Dim ExtraCounter As Integer = 0
    Public FrequencyDeviation As String
    ''' <summary>
    ''' "Shaped" is the only value Shaping tests for; with it the filter coefficients are computed.
    ''' </summary>
    Public StimulusType As String = "Shaped"

    ''' <summary>
    ''' Size of the noise store; GetPlayedNoise draws each trial's window from it, so a whole trial
    ''' plus 100 samples must fit inside this count.
    ''' </summary>
    Public NumberOfNoiseSamples As Integer = 873000
    ''' <summary>
    ''' Replaced by the array that ReadNoiseFile returns in Load.
    ''' </summary>
    Public Noise(NumberOfNoiseSamples) As Double
    ''' <summary>
    ''' Filter length; the tone generators make this many extra samples and drop the first
    ''' NumberOfCoefficients after filtering so the filter's start-up transient is cut off.
    ''' </summary>
    Public NumberOfCoefficients As Integer = 512
    ''' <summary>
    ''' Shared by every ResponseBox; it must be filled (Load does this through Shaping) before any
    ''' non-practice tone is generated, because the generators filter with it.
    ''' </summary>
    Public Shared Coeffs() As Double
    ''' <summary>
    ''' One sequence is four pieces with three inner gaps, so for example 4 × 0.4 s + 3 × 0.1 s =
    ''' 1.9 s. It is computed once, at creation, from TFS1.sig_dur_TFS1 and the InnerISI field
    ''' declared above it.
    ''' </summary>
    Dim sig_dur_total As Double = 4 * TFS1.sig_dur_TFS1 + 3 * InnerISI

    'General parameters
    Public DoingMeasurementNow As Boolean = False
    ''' <summary>
    ''' Counts the times ResponseAnalysis clamps the deviation at its upper limit; the clamp that
    ''' brings it to MaxNoTurnPointCounter raises ExtraCounter.
    ''' </summary>
    Public NoTurnPointCounter As Integer = 0
    Public MaxNoTurnPointCounter As Integer = 2
    Public MaxK_Counter As Integer = 2
    ''' <summary>
    ''' "" until the first staircase step, then "up" after a wrong answer and "down" after a step
    ''' down; a turnpoint is recorded whenever the direction reverses.
    ''' </summary>
    Public Direction As String = ""       'up = toward higher devations
    ''' <summary>
    ''' Step ratio: the deviation is divided by a step after two correct answers and multiplied
    ''' after a wrong one. BigStep is 1.25 × 1.25 = 1.5625.
    ''' </summary>
    Public SmallStep As Double = 1.25
    Public BigStep As Double = SmallStep * SmallStep
    ''' <summary>
    ''' Ratio actually applied at the next change; TurnpointSetting chooses it from the current
    ''' turnpoint count.
    ''' </summary>
    Public StepStep As Double
    Public Answer As String   ' Correct ir Incorrect
    Public PreviousAnswer As String = ""
    ''' <summary>
    ''' Also the index into TFS1.Turnpoints; it is incremented before the value is stored, so the
    ''' first turnpoint lands at index 1.
    ''' </summary>
    Public TurnpointNumber As Integer = 0
    ''' <summary>
    ''' 0 during initial trials, 1 during the staircase (GenerateSignals), 2 during fixed-deviation
    ''' trials (MainExperimentType2); the shortcut buttons set it too before opening the results
    ''' form.
    ''' </summary>
    Public Shared ExperimentType As Byte = 0
    ''' <summary>
    ''' KeyDown ignores every key unless this is True. It is cleared at the key press and set again
    ''' only after the next trial has played, so keys pressed while a trial is playing are not taken
    ''' as answers.
    ''' </summary>
    Public KeyboardActive As Boolean = False


    Public PinknoiseDuration As Double
    ''' <summary>
    ''' Correct answers in a row at the current deviation; reset at each turnpoint, each step down,
    ''' each wrong answer and at the end of every initial trial.
    ''' </summary>
    Public Shared NumberOfCOrrectAnswers As Integer = 0

    Public K_Counter As Integer = 0
    Dim Overfloat As Boolean = True

    ''' <summary>
    ''' Order matters here: filter coefficients, TFS1 display state, the lowest component frequency,
    ''' Shaping, the starting deviation and the noise store must all be ready before
    ''' Five_initial_trials builds and plays the first stimulus.
    ''' </summary>
    Public Sub ResponseBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Shaping below computes the same coefficients again with the same arguments while
        ' StimulusType is "Shaped".
        If InitialChoice.AMexperiment = True Then Coeffs = FiltersAndFFT.FilterCoefficientCalculations(NumberOfCoefficients, NoOfComponentsWithinPassband, CentreFrequency, FundamentalFrequency, InitialChoice.SamplingRate)

        '------------------------------------------------------------------------------------------------

        If My.Application.CommandLineArgs.Count = 3 Then GCButton2.Visible = True

        ' The form is shown and refreshed before the blocking first trial, so its buttons are
        ' drawn while the sound plays.
        Me.Show()
        TFS1.Visible = True
        If TFS1.MultiRunExperiment Then
            TFS1.RunNumberTextBox.Visible = True
            ' Shows text such as "2 out of 5".
            TFS1.RunNumberTextBox.Text = Convert.ToString(TFS1.RunNumber) + " out of " + Convert.ToString(TFS1.TotalNumberOfRuns)
            TFS1.RunNumberTextBox.Refresh()
        End If
        ' TFS1 stays disabled while trials run; BreakButton_Click enables it again.
        TFS1.Enabled = False

        TFS1.NoButton.Visible = False
        TFS1.ThButton.Visible = False
        TFS1.Label6.Visible = False
        TFS1.Label7.Visible = False
        TFS1.TopMost = False
        If InitialChoice.AMexperiment = False Then
            ' Practice and non-practice modes only change TFS1's display here; the generators read
            ' the practice flag themselves.
            If InitialChoice.TFS1PracticeButtonPressed Then TFS1.TFS1PracticeMode() Else TFS1.TFS1NonPracticeMode()
        End If
        TFS1.Refresh()

        TFS1.LowestComponentInPassband = Convert.ToDouble(TFS1.LowestComponentTextBox.Text) ' LowestComponentInPassband is a public variable

        Me.Refresh()

        TopMost = True

        ' Fills Coeffs, which the non-practice tone generators need from the first trial on.
        Call Shaping()

        '---------------------------------------------------------
        '------------Let's generate the initial pairs of SI and nonSI stimuli ----------- 
        '---------------------------------------------------------
        FrequencyDeviation = StartingDeviation

        ' Must precede the first trial, because CALRELIN takes its background noise from this
        ' array through GetPlayedNoise.
        Noise = ReadNoiseFile(NoiseType)
        ' The remaining initial trials and all later trials are started from the answer handlers.
        Call Five_initial_trials()

    End Sub
    '================================================================================================================================
    Sub Shaping()

        ' The coefficients go to FiltersAndFFT.Filtering in both tone generators; because
        ' StimulusType starts as "Shaped", this runs on every Load.
        If StimulusType = "Shaped" Then Coeffs = FiltersAndFFT.FilterCoefficientCalculations(NumberOfCoefficients, NoOfComponentsWithinPassband, CentreFrequency, FundamentalFrequency, InitialChoice.SamplingRate)

    End Sub
    '=================================================================================================================
    Private Function SinglePieceGeneration(ByVal Deviation) As Double()

        '------------------------------------------------------------------------------------------------
        ' Calculating the number of samples needed
        '------------------------------------------------------------------------------------------------
        Dim Phase As Double
        ' Makes one tone piece with indices 0 to Int(sig_dur_TFS1 × Fs). In practice mode it is a
        ' single sine at LowestComponentInPassband + Dev Hz, written without filtering; otherwise
        ' every harmonic of F0 is shifted by Dev Hz, summed, filtered and trimmed. Both paths then
        ' get onset/offset ramps and an RMS scaling to the signal level.
        Dim FM As Integer               ' FM = number of the component
        Dim w1 As Double                ' w1 = F0
        Dim k As Integer
        Dim Fs As Double = Convert.ToDouble(SamplingRate)
        w1 = Convert.ToDouble(FundamentalFrequency)
        Dim NumberOfSamples1 As Integer
        Dim Dev As Double = Convert.ToDouble(Deviation)
        ' For example, Fs = 44100 and sig_dur_TFS1 = 0.4 give 17640 + 512 = 18152; Signal then has
        ' indices 0 to 18152 and TrimmedSignal 0 to 17640.
        NumberOfSamples1 = Int(TFS1.sig_dur_TFS1 * Fs) + NumberOfCoefficients
        Dim Signal(NumberOfSamples1) As Double
        Dim TrimmedSignal(NumberOfSamples1 - NumberOfCoefficients) As Double
        Dim i, BandpassFilterRoving As Double

        If InitialChoice.TFS1PracticeButtonPressed Then
            FM = 1
            w1 = Convert.ToDouble(TFS1.LowestComponentInPassband)
            ' Fills indices 1 onward; index 0 stays zero.
            For k = 1 To NumberOfSamples1 - NumberOfCoefficients
                i = k / Fs
                TrimmedSignal(k) = Math.Sin(TwoPi * (w1 * FM + Dev) * i)
            Next k
        Else
            For FM = 1 To NumberOfComponents
                ' A random phase is drawn per component on every call, so each piece of a sequence
                ' gets new phases; with any value other than the random or cosine rules Phase
                ' keeps its last value, which starts at 0.
                If ComponentPhases = "RANDOM" Or ComponentPhases = "r" Then Phase = TwoPi * Rnd()
                ' Adding π/2 to a sine makes each component a cosine.
                If ComponentPhases = "COSINE" Or ComponentPhases = "c" Then Phase = 0.5 * Math.PI

                For k = 1 To NumberOfSamples1
                    i = k / Fs
                    ' Every component is shifted by the same Dev Hz, so with F0 = 100 and Dev = 25
                    ' the components sit at 125, 225, 325 Hz: the spacing stays F0 but the
                    ' partials are no longer harmonics.
                    Signal(k) = Signal(k) + Math.Sin(TwoPi * (w1 * FM + Dev) * i + Phase)
                Next k  ' end of signal generation (k-loop)
            Next FM     ' end of tone componets loop (FM-loop)
            '------------------------------------------------------------------------------------------------
            ' Filtering, getting rid of filter ramps
            '-----------------------------------------------------------------------------------------------
            Signal = FiltersAndFFT.Filtering(Signal, Coeffs)
            ' Copies from sample NumberOfCoefficients onward; with 18152 as above, k runs 0 to
            ' 17640 and k + 512 reaches 18152, the last index of Signal, so this relies on
            ' Filtering returning at least as many samples as it was given.
            For k = 0 To TrimmedSignal.Length - 1
                TrimmedSignal(k) = Signal(k + NumberOfCoefficients)
            Next k

        End If

        ' Ramps are applied before the RMS scaling, so the scaling measures the ramped piece.
        ExtraFunctions.Hanning(SamplingRate, TrimmedSignal, TFS1.TFS1Ramps)
        '---------------------------------------------------------------------------
        ' Signal roving is applied here
        '---------------------------------------------------------------------------

        BandpassFilterRoving = (2 * Rnd() - 1) * InitialChoice.LevelRoving

        ' The roving offset is uniform in ±LevelRoving dB and is added only in practice mode; Rnd
        ' is drawn in both modes, so the random sequence advances the same way. With LevelRoving =
        ' 5 and Rnd = 0.8 the offset is +3 dB.
        If InitialChoice.TFS1PracticeButtonPressed = True Then
            ' With SignalLevel 60 and +3 dB roving, the RMS target is UZero × 10^(63/20), about
            ' 1413 times UZero.
            ExtraFunctions.Normalize_RMS(TrimmedSignal, InitialChoice.UZero * 10 ^ ((SignalLevel + BandpassFilterRoving) / 20))
        Else
            ExtraFunctions.Normalize_RMS(TrimmedSignal, InitialChoice.UZero * 10 ^ ((SignalLevel) / 20))
        End If

        Return TrimmedSignal

    End Function
    '-------------------------------------------------------------------------------


    Private Function MakeNoneSIStimulus(ByVal Deviation) As Double()

        ' Builds the reference sequence: four pieces at the same frequency (deviation 0), the
        ' first at the start and each later one after a silent gap of InnerISI, filling an array
        ' sized for sig_dur_total.
        Dim i, j As Integer ' Variables used for generating TFS1 or AM stimuli
        ' Same length formula as every sequence builder, so SI and non-SI sequences come out the
        ' same size.
        Dim Length_of_full_signal As Integer = Int(SamplingRate * sig_dur_total)


        Dim SingleInterval1() As Double
        Dim SingleInterval2() As Double
        Dim sig() As Double

        ' Samples per piece; each copy loop reads indices 1 to signal_length of a piece.
        Dim signal_length As Integer = Int(TFS1.sig_dur_TFS1 * SamplingRate)
        ReDim SingleInterval1(signal_length)

        ' Length of one gap plus one piece; the three later pieces are each placed in a block of
        ' this size.
        Dim Two_signals_length As Integer = Int(SamplingRate * (TFS1.sig_dur_TFS1 + InnerISI))
        ReDim SingleInterval2(Two_signals_length)

        ' Silent samples placed before each of the three later pieces.
        Dim New_samples_dur As Integer = Int(SamplingRate * InnerISI)

        ' --------------------------------------------------------------------------------------------------------------
        ' ISI DEFINITION IN THE CODE: ------------------------------>    " Insert  """"""""""""  &  ............... "
        ' -------------------------------------------------------------------------------------------------------------
        '   isi = InsertedSamples/SamplingRate


        ReDim sig(Length_of_full_signal)


        ' Only SignalType "S" writes tones here; for any other type the returned array is all zero
        ' at full length.
        If InitialChoice.SignalType.ToUpper = "S" Then ' "Signal only"
            ' Positions 1 and 3 use the PHASE1 set and positions 2 and 4 the PHASE2 set, all at
            ' deviation 0, so the pieces differ in phase but not in frequency.
            If TFS1.ComponentPhases = "'1,3'" Then

                SingleInterval1 = SinglePieceGenerationForTellalia(PHASE1, 0)
                For i = 1 To signal_length
                    sig(i) = SingleInterval1(i)
                Next i

                For j = 1 To 3
                    If j = 1 Or j = 3 Then
                        SingleInterval1 = SinglePieceGenerationForTellalia(PHASE2, 0)
                    Else
                        SingleInterval1 = SinglePieceGenerationForTellalia(PHASE1, 0)
                    End If

                    For i = 1 To signal_length
                        ' The piece is written after the first New_samples_dur indices, which are
                        ' never written on any pass, so the same array keeps a silent lead for
                        ' every j.
                        SingleInterval2(i + New_samples_dur) = SingleInterval1(i)
                    Next i

                    For i = 1 * j To Two_signals_length
                        ' Example with signal_length 100 and Two_signals_length 150: j = 1 writes
                        ' indices 100 to 249, j = 2 writes 251 to 399, j = 3 writes 402 to 549,
                        ' all inside an array of 550 samples when Fs × sig_dur_total = 550.
                        sig(signal_length + i + (j - 1) * Two_signals_length - 1) = SingleInterval2(i)
                    Next i

                Next j

            Else
                ' Each piece is generated by its own call, so with random phases all four pieces
                ' have different phases.
                SingleInterval1 = SinglePieceGeneration(0)
                For i = 1 To signal_length
                    sig(i) = SingleInterval1(i)
                Next i

                For j = 1 To 3
                    SingleInterval1 = SinglePieceGeneration(0)

                    For i = 1 To signal_length
                        SingleInterval2(i + New_samples_dur) = SingleInterval1(i)
                    Next i

                    For i = 1 * j To Two_signals_length
                        sig(signal_length + i + (j - 1) * Two_signals_length - 1) = SingleInterval2(i)
                    Next i
                Next j
            End If
        End If

        ' The caller copies this array into the trial buffer, at the start or at the paste point.
        Return sig

    End Function
    '==============================================================================

    Private Function MakeSIStimulus(ByVal Deviation) As Double()


        ' Builds the target sequence with the same layout as MakeNoneSIStimulus, but pieces 2 and
        ' 4 are shifted by Deviation Hz while pieces 1 and 3 are not, so it alternates between two
        ' frequency patterns where the reference sequence does not.
        Dim i, j As Integer ' Variables used for generating TFS1 or AM stimuli

        ' Same length as the reference sequence, so CALRELIN can paste either one at either
        ' position.
        Dim Length_of_full_signal As Integer = Int(SamplingRate * sig_dur_total)


        Dim SingleInterval1() As Double
        Dim SingleInterval2() As Double
        Dim sig() As Double

        '--------------------------------------------------------------------------------

        Dim signal_length As Integer = Int(TFS1.sig_dur_TFS1 * SamplingRate)

        ReDim SingleInterval1(signal_length)
        '--------------------------------------------------------------------------------

        Dim Two_signals_length As Integer = Int(SamplingRate * (TFS1.sig_dur_TFS1 + InnerISI))

        ' Its leading New_samples_dur entries stay zero on every pass, forming the silent gap
        ' before each later piece.
        ReDim SingleInterval2(Two_signals_length)

        '--------------------------------------------------------------------------------

        Dim New_samples_dur As Integer = Int(SamplingRate * InnerISI)

        ' --------------------------------------------------------------------------------------------------------------
        ' ISI DEFINITION IN THE CODE: ------------------------------>    " Insert  """"""""""""  &  ............... "
        ' -------------------------------------------------------------------------------------------------------------
        '   isi = InsertedSamples/SamplingRate


        ReDim sig(Length_of_full_signal)


        If InitialChoice.SignalType.ToUpper = "S" Then ' "Signal only"
            ' In this mode unshifted pieces use PHASE4 and shifted pieces PHASE3, both drawn fresh
            ' by CALRELIN for this trial.
            If TFS1.ComponentPhases = "'1,3'" Then

                SingleInterval1 = SinglePieceGenerationForTellalia(PHASE4, 0)
                For i = 1 To signal_length
                    sig(i) = SingleInterval1(i)
                Next i

                For j = 1 To 3
                    If j = 1 Or j = 3 Then
                        ' j = 1 and j = 3 are the second and fourth pieces of the sequence.
                        SingleInterval1 = SinglePieceGenerationForTellalia(PHASE3, Deviation)
                    Else
                        SingleInterval1 = SinglePieceGenerationForTellalia(PHASE4, 0)
                    End If

                    For i = 1 To signal_length
                        SingleInterval2(i + New_samples_dur) = SingleInterval1(i)
                    Next i

                    For i = 1 * j To Two_signals_length
                        ' Same placement formula as in MakeNoneSIStimulus, so the pieces of both
                        ' sequences start at the same sample positions.
                        sig(signal_length + i + (j - 1) * Two_signals_length - 1) = SingleInterval2(i)
                    Next i

                Next j

            Else
                ' The first piece is never shifted.
                SingleInterval1 = SinglePieceGeneration(0)
                For i = 1 To signal_length
                    sig(i) = SingleInterval1(i)
                Next i

                For j = 1 To 3
                    ' j = 2 is the third piece, which stays at the unshifted frequency.
                    If j = 2 Then
                        SingleInterval1 = SinglePieceGeneration(0)
                    Else
                        SingleInterval1 = SinglePieceGeneration(Deviation)
                    End If

                    For i = 1 To signal_length
                        SingleInterval2(i + New_samples_dur) = SingleInterval1(i)
                    Next i

                    For i = 1 * j To Two_signals_length
                        sig(signal_length + i + (j - 1) * Two_signals_length - 1) = SingleInterval2(i)
                    Next i
                Next j

            End If
        End If

        Return sig

    End Function
    '==============================================================================

    Function MakeSIStimulus_NOISE(ByVal SamplingRate, ByVal FundamentalFrequency, ByVal FrequencyDeviation, ByVal sig_dur, ByVal BandwidthType, ByVal Bandwidth) As Double()

        ' Noise-based target sequence: each piece comes from TFS1_NoiseGeneration.C_Noise, with
        ' FrequencyDeviation for pieces 2 and 4 and 0 for pieces 1 and 3. The lengths still come
        ' from TFS1.sig_dur_TFS1, so C_Noise must return at least signal_length + 1 samples for
        ' the sig_dur passed in.
        Dim i, j As Integer ' Variables used for generating TFS1 or AM stimuli

        ' SamplingRate here is the parameter, which hides the field of the same name; CALRELIN
        ' passes the field, so the values agree.
        Dim Length_of_full_signal As Integer = Int(SamplingRate * sig_dur_total)


        Dim SingleInterval1() As Double
        Dim SingleInterval2() As Double
        Dim sig() As Double

        '--------------------------------------------------------------------------------

        Dim signal_length As Integer = Int(TFS1.sig_dur_TFS1 * SamplingRate)

        ReDim SingleInterval1(signal_length)
        '--------------------------------------------------------------------------------

        Dim Two_signals_length As Integer = Int(SamplingRate * (TFS1.sig_dur_TFS1 + InnerISI))

        ReDim SingleInterval2(Two_signals_length)

        '--------------------------------------------------------------------------------

        Dim New_samples_dur As Integer = Int(SamplingRate * InnerISI)

        ' --------------------------------------------------------------------------------------------------------------
        ' ISI DEFINITION IN THE CODE: ------------------------------>    " Insert  """"""""""""  &  ............... "
        ' -------------------------------------------------------------------------------------------------------------
        '  isi = InsertedSamples/SamplingRate


        ReDim sig(Length_of_full_signal)
        ' This local Noise hides the Noise field; the sequence uses a fresh noise generator, not
        ' the stored recording.
        Dim Noise As New TFS1_NoiseGeneration


        SingleInterval1 = Noise.C_Noise(SamplingRate, FundamentalFrequency, 0, sig_dur, BandwidthType, Bandwidth)

        For i = 1 To signal_length
            sig(i) = SingleInterval1(i)
        Next i

        For j = 1 To 3
            ' j = 2 is the third piece, generated with zero deviation like the first.
            If j = 2 Then
                SingleInterval1 = Noise.C_Noise(SamplingRate, FundamentalFrequency, 0, sig_dur, BandwidthType, Bandwidth)
            Else
                SingleInterval1 = Noise.C_Noise(SamplingRate, FundamentalFrequency, FrequencyDeviation, sig_dur, BandwidthType, Bandwidth)
            End If

            For i = 1 To signal_length
                SingleInterval2(i + New_samples_dur) = SingleInterval1(i)
            Next i

            For i = 1 * j To Two_signals_length
                ' Same placement as the tone sequences, so noise and tone stimuli share one
                ' timing.
                sig(signal_length + i + (j - 1) * Two_signals_length - 1) = SingleInterval2(i)
            Next i

        Next j

        Return sig

    End Function
    '==============================================================
    Function MakeNoneSIStimulus_NOISE(ByVal SamplingRate, ByVal FundamentalFrequency, ByVal FrequencyDeviation, ByVal sig_dur, ByVal BandwidthType, ByVal Bandwidth) As Double()


        ' Noise-based reference sequence: four C_Noise pieces, all with zero deviation, each from
        ' its own call, laid out like MakeNoneSIStimulus.
        Dim i, j As Integer ' Variables used for generating TFS1 or AM stimuli

        Dim Length_of_full_signal As Integer = Int(SamplingRate * sig_dur_total)


        Dim SingleInterval1() As Double
        Dim SingleInterval2() As Double
        Dim sig() As Double

        '--------------------------------------------------------------------------------

        Dim signal_length As Integer = Int(TFS1.sig_dur_TFS1 * SamplingRate)

        ReDim SingleInterval1(signal_length)
        '--------------------------------------------------------------------------------

        Dim Two_signals_length As Integer = Int(SamplingRate * (TFS1.sig_dur_TFS1 + InnerISI))

        ReDim SingleInterval2(Two_signals_length)

        '--------------------------------------------------------------------------------

        Dim New_samples_dur As Integer = Int(SamplingRate * InnerISI)

        ' --------------------------------------------------------------------------------------------------------------
        ' ISI DEFINITION IN THE CODE: ------------------------------>    " Insert  """"""""""""  &  ............... "
        ' -------------------------------------------------------------------------------------------------------------
        '  isi = InsertedSamples/SamplingRate


        ReDim sig(Length_of_full_signal)
        Dim Noise As New TFS1_NoiseGeneration


        ' The FrequencyDeviation parameter is not passed on here; every piece uses 0.
        SingleInterval1 = Noise.C_Noise(SamplingRate, FundamentalFrequency, 0, sig_dur, BandwidthType, Bandwidth)

        For i = 1 To signal_length
            sig(i) = SingleInterval1(i)
        Next i

        For j = 1 To 3
            SingleInterval1 = Noise.C_Noise(SamplingRate, FundamentalFrequency, 0, sig_dur, BandwidthType, Bandwidth)

            For i = 1 To signal_length
                SingleInterval2(i + New_samples_dur) = SingleInterval1(i)
            Next i

            For i = 1 * j To Two_signals_length
                sig(signal_length + i + (j - 1) * Two_signals_length - 1) = SingleInterval2(i)
            Next i
        Next j

        Return sig

    End Function
    '==============================================================================
    Public Sub CALRELIN()

        ' Builds one trial and writes it to "#.wav": the SI and non-SI sequences go into Signal in
        ' the order given by SignalInterval, the second pasted sig_dur_total + isi seconds after
        ' the first; then, if background noise is on, the trial is mixed into a noise slice 0.3 s
        ' in, ramped, paired with pink noise or silence for the other ear, and saved at the sound
        ' card's resolution.
        Dim PasteAT, i, Length_of_full_signal, Total_total_length As Integer ' Variables used for generating stimuli
        Dim Pink(), Signal(), PlayedNoise(), OrginalSignal() As Double
        Dim ExtraSpaceBeforeNonSIStimulus As Integer
        Dim SI_SAVED() As Double
        Dim TFS1_NOISE As New TFS1_NoiseGeneration

        ' Example with Fs = 44100, sig_dur_total = 1.9 s and isi = 0.5 s: Int(44100 × 4.9) =
        ' 216090, leaving 0.6 s beyond the two sequences and the isi for the 0.3 s lead-in and the
        ' tail.
        Total_total_length = Int(Convert.ToDouble(SamplingRate) * (2 * Convert.ToDouble(sig_dur_total) + Convert.ToDouble(isi) + 0.6))
        ReDim Pink(Total_total_length)
        ReDim PlayedNoise(Total_total_length)
        ' Same example: Int(44100 × 4.3) = 189630 samples for two sequences and the gap between
        ' them.
        Length_of_full_signal = Int(SamplingRate * (2 * Convert.ToDouble(sig_dur_total) + isi))
        ' Same example: 44100 × 2.4 = 105840, the index where the second sequence starts; the rate
        ' is rounded to an integer first by Convert.ToInt32.
        PasteAT = Int(Convert.ToInt32(SamplingRate) * (Convert.ToDouble(sig_dur_total) + Convert.ToDouble(isi)))

        ' Two spare entries; with the numbers above the second sequence ends at 105840 + 83790 =
        ' 189630, inside the 0 to 189632 range.
        ReDim Signal(Length_of_full_signal + 2)
        ReDim OrginalSignal(Int(SamplingRate * sig_dur_total))

        '---------------------------------------------------------------
        ' ISI DEFINITION IN THE CODE:    " Dur = sig_dur_total (SI stimulus)  &  Extra_space    "
        ' --------------------------------------------------------------------------------------
        '
        '                               "Space = isi               &      sig_dur_total (Non Si stimulus)   "
        '                               
        '                ------------------------------------------------------ 
        ExtraSpaceBeforeNonSIStimulus = Int(0.3 * SamplingRate)


        '-----------------------------------------------------------------
        ' signal interval is random and 50% of playing the signal and none SI stimuli

        SignalInterval = Int(2 * Rnd() + 1)

        ' The four phase sets are redrawn for every trial, so phase patterns never repeat from one
        ' trial to the next.
        If TFS1.ComponentPhases = "'1,3'" Then
            For i = 1 To NumberOfComponents
                PHASE1(i) = TwoPi * Rnd()
                PHASE2(i) = TwoPi * Rnd()
                PHASE3(i) = TwoPi * Rnd()
                PHASE4(i) = TwoPi * Rnd()
            Next i
        End If

        ' SignalInterval was drawn just above with Int(2 × Rnd() + 1), giving 1 or 2 with equal
        ' chance; 1 puts the SI sequence first. This draw is made after any earlier draw by the
        ' caller, so it is the value the answer handlers check.
        If SignalInterval = 1 Then
            '---------------------------------------------------------------------------
            ' Making SI and UNSI segments
            '---------------------------------------------------------------------------
            'Make SI segment
            If InitialChoice.AMexperiment = True Then
                ' The AM path takes both sequences from ExtraFunctions and passes the deviation to
                ' the non-SI helper too.
                SI_SAVED = ExtraFunctions.Make_AM_SIStimulus(FrequencyDeviation)
            Else
                ' "F" is sent to MakeSIStimulus as well; any other signal type uses the
                ' noise-based builders.
                If InitialChoice.SignalType.ToUpper = "S" Or InitialChoice.SignalType.ToUpper = "F" Then
                    SI_SAVED = MakeSIStimulus(FrequencyDeviation)
                Else
                    SI_SAVED = MakeSIStimulus_NOISE(SamplingRate, FundamentalFrequency, FrequencyDeviation, sig_dur, InitialChoice.BandwidthType, InitialChoice.Bandwidth)
                End If
                ' Signal_RMS is refreshed here for tone and noise stimuli.
                Signal_RMS = ExtraFunctions.RMS(SI_SAVED)
            End If

            ' Copies from index 1, so sample 0 of Signal stays zero.
            For i = 1 To SI_SAVED.Length - 1
                Signal(i) = SI_SAVED(i)
            Next i


            '-----------------------------------------------------------------------------
            ' Then, make the NonSI signal

            If InitialChoice.AMexperiment = True Then

                NonIntervalSignal = ExtraFunctions.Make_AM_NoneSIStimulus(FrequencyDeviation)

            Else
                If InitialChoice.SignalType.ToUpper = "S" Or InitialChoice.SignalType.ToUpper = "F" Then
                    NonIntervalSignal = MakeNoneSIStimulus(0)
                Else
                    NonIntervalSignal = MakeNoneSIStimulus_NOISE(SamplingRate, FundamentalFrequency, 0, sig_dur, InitialChoice.BandwidthType, InitialChoice.Bandwidth)
                End If
            End If


            ' Index 0 of the reference sequence lands at PasteAT, so the second sequence starts
            ' isi seconds after the first one ends.
            For i = PasteAT To PasteAT + NonIntervalSignal.Length - 1
                Signal(i) = NonIntervalSignal(i - PasteAT)
            Next i

        Else
            '--------------------------------------------------------------------------
            ' Making nonSI Segment
            '--------------------------------------------------------------------------
            If InitialChoice.AMexperiment = True Then
                NonIntervalSignal = ExtraFunctions.Make_AM_NoneSIStimulus(0)
            Else
                If InitialChoice.SignalType.ToUpper = "S" Or InitialChoice.SignalType.ToUpper = "F" Then
                    NonIntervalSignal = MakeNoneSIStimulus(0)
                Else
                    NonIntervalSignal = MakeNoneSIStimulus_NOISE(SamplingRate, FundamentalFrequency, 0, sig_dur, InitialChoice.BandwidthType, InitialChoice.Bandwidth)
                End If
            End If
            ' Reference sequence first when SignalInterval is 2.
            For i = 1 To NonIntervalSignal.Length - 1
                Signal(i) = NonIntervalSignal(i)
            Next i

            '--------------------------------------------------------------------------
            ' Making SI Segment
            '--------------------------------------------------------------------------
            If InitialChoice.AMexperiment = True Then
                SI_SAVED = ExtraFunctions.Make_AM_SIStimulus(FrequencyDeviation)
            Else
                If InitialChoice.SignalType.ToUpper = "S" Or InitialChoice.SignalType.ToUpper = "F" Then
                    SI_SAVED = MakeSIStimulus(FrequencyDeviation)
                Else
                    SI_SAVED = MakeSIStimulus_NOISE(SamplingRate, FundamentalFrequency, FrequencyDeviation, sig_dur, InitialChoice.BandwidthType, InitialChoice.Bandwidth)
                End If
            End If

            ' In this order Signal_RMS is set in the AM case too.
            Signal_RMS = ExtraFunctions.RMS(SI_SAVED)
            For i = PasteAT To PasteAT + SI_SAVED.Length - 1
                Signal(i) = SI_SAVED(i - PasteAT)
            Next i
        End If
        '---------------------------------------------------------------------------
        ' ADDING NOISE IF THERE IS ANY !!!
        '---------------------------------------------------------------------------
        If NoiseType <> "NONE" Then
            ' The noise window has Total_total_length + 1 samples, the same size as PlayedNoise
            ' and Pink.
            PlayedNoise = GetPlayedNoise()
            ' Scales the noise to UZero × 10^((NoiseLevelPer1kERB − NoiseConstant)/20), i.e. level
            ' plus 15.9 dB.
            ExtraFunctions.Normalize_RMS(PlayedNoise, (InitialChoice.UZero * 10 ^ ((NoiseLevelPer1kERB - NoiseConstant) / 20)))

            ' In practice mode the noise slice is cleared, so the file holds only the offset
            ' signal, still with ramps and the other-ear channel.
            If InitialChoice.TFS1PracticeButtonPressed Then
                For i = 0 To PlayedNoise.Length - 1
                    PlayedNoise(i) = 0.0#
                Next i

                For i = ExtraSpaceBeforeNonSIStimulus To ExtraSpaceBeforeNonSIStimulus + Signal.Length - 1
                    PlayedNoise(i) = 0.0# * PlayedNoise(i) + Signal(i - ExtraSpaceBeforeNonSIStimulus)
                Next i
            Else
                ' Signal index 0 lands at Int(0.3 × Fs); with the numbers above that is 13230, and
                ' the last index is 13230 + 189633 − 1 = 202862, inside the 216090 noise slice,
                ' leaving noise after the trial.
                For i = ExtraSpaceBeforeNonSIStimulus To ExtraSpaceBeforeNonSIStimulus + Signal.Length - 1
                    PlayedNoise(i) = PlayedNoise(i) + Signal(i - ExtraSpaceBeforeNonSIStimulus)
                Next i
            End If

            ' Ramps the whole mix, so the background noise also fades in and out.
            ExtraFunctions.Hanning(SamplingRate, PlayedNoise, TFS1.TFS1Ramps)

            If MaskingInOtherEar Then
                ' Pink noise for the other ear is generated at full trial length, ramped, and
                ' passed to psd along with 65536 and the SI sequence RMS; the file gets whatever
                ' Pink holds after that call.
                Pink = TFS1_NOISE.GeneratePinkNoise(Total_total_length)
                Pink = ExtraFunctions.Hanning(SamplingRate, Pink, TFS1.TFS1Ramps)
                TFS1_NOISE.psd(Pink, 65536, Signal_RMS) ' psd stands for the power spectral density

            Else
                ' Silence for the other ear; index 0 is already zero in a new array.
                For i = 1 To Total_total_length
                    Pink(i) = 0.0#
                Next i

            End If

            If InitialChoice.SoundCardResolution = 16 Then
                If InitialChoice.Ear = "L" Or InitialChoice.Ear = "l" Then
                    ' For ear "L" or "l" the test mix is the first channel argument and the
                    ' other-ear signal the second; for any other ear value the order is swapped.
                    ExtraFunctions.SaveSignalToWaveFile(PlayedNoise, Pink, "#.wav", SamplingRate, "B")
                Else
                    ExtraFunctions.SaveSignalToWaveFile(Pink, PlayedNoise, "#.wav", SamplingRate, "B")
                End If
            End If

            ' At 24-bit the same channel order is kept, using the 24-bit writer.
            If InitialChoice.SoundCardResolution = 24 Then
                If InitialChoice.Ear = "L" Or InitialChoice.Ear = "l" Then
                    ExtraFunctions.SaveSignalTo24BIT_WaveFile(PlayedNoise, Pink, "#.wav", SamplingRate)
                Else
                    ExtraFunctions.SaveSignalTo24BIT_WaveFile(Pink, PlayedNoise, "#.wav", SamplingRate)
                End If
            End If
            '---------------------------------------------------------------------------

        Else
            ' Without background noise the trial is written without the 0.3 s lead-in, and the
            ' same array goes to both channels.
            For i = 1 To Int(SamplingRate * sig_dur)
                OrginalSignal(i) = Signal(i)
            Next i
            If InitialChoice.SoundCardResolution = 16 Then ExtraFunctions.SaveSignalToWaveFile(Signal, Signal, "#.wav", SamplingRate, "B")

            If InitialChoice.SoundCardResolution = 24 Then ExtraFunctions.SaveSignalTo24BIT_WaveFile(Signal, Signal, "#.wav", SamplingRate)

        End If

        ' PlayedNoise keeps its Total_total_length + 1 size in both branches, so this value is the
        ' same with or without noise.
        LengthOfTheSignal = PlayedNoise.Length - 1
        '----------------------------------------------------------------------

    End Sub
    '==============================================================================

    Public Sub Five_initial_trials()
        '---------------------------------------------------------------------------------------------------------------------
        '                   Switching to the root directory. This is experiments dependent!
        '--------------------------------------------------------------------------------------------------------------------
        Directory.SetCurrentDirectory(InitialChoice.ApplicationRootDirectory)
        ' Lets pending window messages be handled before the long synchronous build and playback.
        Application.DoEvents() ' take any commands from joystick or menus

        ' These locals hide the Threshold field; here Threshold is an integer byte factor.
        Dim Threshold, k As Integer

        Dim fe As String = "#.wav"

        ' Marks the initial-trial phase for the rest of the program.
        ExperimentType = 0

        '---------------------------------------------------------
        '   Make signal array for the initial trails to be played
        '---------------------------------------------------------

        SignalInterval = Int(2 * Rnd() + 1) ' To give a randomness to the series
        ' Clears any earlier answer before this trial plays.
        Response = 0

        ' Bytes per sample frame for two channels: 2 × 16 / 8 = 4 at 16 bits and 2 × 24 / 8 = 6 at
        ' 24 bits, so Threshold × SamplingRate × seconds is a byte position in the buffer.
        Threshold = Int(2 * InitialChoice.SoundCardResolution / 8.0#)

        ' "#.wav" is a relative path. The file is written and then loaded in the current directory
        ' set above, so CALRELIN must run before the buffer is created.
        CALRELIN()

        fe = "#.wav"
        Application.DoEvents() ' take any commands from joystick or menus

        If InitialChoice.SoundCardResolution = 16 Then
            ' A new device and buffer are made for every trial; the previous device is disposed
            ' first, and the buffer after playback.
            SoundDevice.Dispose()
            ' A new device is needed because the previous one was disposed on the line above.
            SoundDevice = New Microsoft.DirectX.DirectSound.Device()
            ' Priority level is tied to this form's window handle.
            SoundDevice.SetCooperativeLevel(Me.Handle, CooperativeLevel.Priority)
            Dim Desc As New BufferDescription()
            Desc.Flags = BufferDescriptionFlags.GlobalFocus
            Desc.GlobalFocus = True
            Desc.ControlPan = True
            Desc.ControlPositionNotify = True
            Desc.ControlVolume = True
            Desc.CanGetCurrentPosition = True
            ' A static buffer loads the whole file at once, so the byte positions polled below map
            ' straight to times in the trial.
            Desc.StaticBuffer = True
            Desc.LocateInSoftware = True
            Desc.StickyFocus = True
            Desc.GlobalFocus = True
            Desc.ControlPan = True
            SignalBuffer = New SecondaryBuffer(fe, Desc, SoundDevice)
            Directory.SetCurrentDirectory(InitialChoice.ApplicationRootDirectory)
            ' Moves the cursor off the start, so the first polling window, which needs a position
            ' above zero, is entered.
            SignalBuffer.SetCurrentPosition(10)
        End If

        ' The 24-bit path places the buffer in hardware and sets Volume 0, which in DirectSound
        ' means no attenuation.
        If InitialChoice.SoundCardResolution = 24 Then
            SoundDevice.Dispose()
            SoundDevice = New Microsoft.DirectX.DirectSound.Device()
            SoundDevice.SetCooperativeLevel(Me.Handle, CooperativeLevel.Priority)
            Dim Desc As New BufferDescription()
            Desc.Flags = BufferDescriptionFlags.GlobalFocus
            Desc.GlobalFocus = True
            Desc.ControlPan = True
            Desc.ControlPositionNotify = True
            Desc.ControlVolume = True
            Desc.CanGetCurrentPosition = True
            Dim VOLUME As Integer
            Desc.LocateInSoftware = False
            Desc.StaticBuffer = True
            SignalBuffer = New SecondaryBuffer(fe, Desc, SoundDevice)
            SignalBuffer.SetCurrentPosition(10)
            VOLUME = 0
            SignalBuffer.Volume = VOLUME
            Directory.SetCurrentDirectory(InitialChoice.ApplicationRootDirectory)
            Me.Refresh()
        End If
        Console.WriteLine(InitialChoice.ApplicationRootDirectory)

        ' Play is called only if a buffer was created, i.e. for a resolution of 16 or 24.
        If SignalBuffer Is Nothing = False Then

            SignalBuffer.Play(0, BufferPlayFlags.Default) ' This plays the sound
        End If
        '-------------------------------------------------------
        While SignalBuffer.Status.Playing

            ' BreakButton stays disabled while the trial is playing.
            BreakButton.Enabled = False
            BreakButton.Enabled = False

            ' At 16 bits the write cursor is polled, otherwise the play cursor; both are byte
            ' offsets in the buffer.
            If InitialChoice.SoundCardResolution = 16 Then
                k = SignalBuffer.WritePosition
            Else
                k = SignalBuffer.PlayPosition
            End If

            ' First window: from the start until sig_dur_total + 0.15 s, with the first button
            ' blue. Example at 16 bits, 44100 Hz and 1.9 s: 4 × 44100 × 2.05 = 361620 bytes. The
            ' loop also ends if the cursor reads 0.
            While k < Threshold * SamplingRate * (sig_dur_total + 0.15) And k > 0
                '********************************************
                If True Then
                    If InitialChoice.SoundCardResolution = 16 Then
                        k = SignalBuffer.WritePosition
                    Else
                        k = SignalBuffer.PlayPosition
                    End If
                    ResponseButton1.Visible = True
                    ResponseButton1.BackColor = Color.Blue
                    ResponseButton1.Refresh()
                    ResponseButton2.Visible = True
                    ResponseButton2.BackColor = Color.LightGray
                    ResponseButton2.Refresh()
                    Me.Refresh()

                End If
                '********************************************
            End While
            If InitialChoice.SoundCardResolution = 16 Then
                k = SignalBuffer.WritePosition
            Else
                k = SignalBuffer.PlayPosition
            End If

            ' Gap window between the end of the first sequence and the start of the second: both
            ' buttons grey.
            While k >= Threshold * SamplingRate * (sig_dur_total + 0.05) And _
            k < Threshold * SamplingRate * (isi + sig_dur_total + 0.05)
                '********************************************
                If True Then
                    If InitialChoice.SoundCardResolution = 16 Then
                        k = SignalBuffer.WritePosition
                    Else
                        k = SignalBuffer.PlayPosition
                    End If
                    ResponseButton1.BackColor = Color.LightGray
                    ResponseButton1.Refresh()
                    ResponseButton2.Visible = True
                    ResponseButton2.BackColor = Color.LightGray
                    ResponseButton2.Refresh()
                    Me.Refresh()

                End If
                '********************************************
            End While
            If InitialChoice.SoundCardResolution = 16 Then
                k = SignalBuffer.WritePosition
            Else
                k = SignalBuffer.PlayPosition
            End If
            ' Second window, isi + sig_dur_total to isi + 2 × sig_dur_total: the second button
            ' blue. These bounds are measured from the buffer start and do not include the 0.3 s
            ' lead-in added with background noise.
            While k >= Threshold * SamplingRate * (isi + sig_dur_total) And _
            k < Threshold * SamplingRate * (isi + 2 * sig_dur_total)
                '********************************************
                If True Then
                    If InitialChoice.SoundCardResolution = 16 Then
                        k = SignalBuffer.WritePosition
                    Else
                        k = SignalBuffer.PlayPosition
                    End If
                    ResponseButton1.BackColor = Color.LightGray
                    ResponseButton1.Refresh()
                    ResponseButton2.Visible = True
                    ResponseButton2.BackColor = Color.Blue
                    ResponseButton2.Refresh()
                    Me.Refresh()
                End If
                '********************************************
            End While

            If InitialChoice.SoundCardResolution = 16 Then
                k = SignalBuffer.WritePosition
            Else
                k = SignalBuffer.PlayPosition
            End If

            ' Waits until the cursor reaches the end of the buffer or wraps to 0, i.e. until the
            ' whole file has played.
            While k < SignalBuffer.Caps.BufferBytes And Not k = 0

                '********************************************                
                If True Then
                    If InitialChoice.SoundCardResolution = 16 Then
                        k = SignalBuffer.WritePosition
                    Else
                        k = SignalBuffer.PlayPosition
                    End If
                End If

                '********************************************
            End While

            ' After Stop, Status.Playing is False, so the outer loop normally finishes after one
            ' pass.
            SignalBuffer.Stop()

            Application.DoEvents()
        End While

        SignalBuffer.Stop()
        ' Releases the buffer so the next trial can write "#.wav" and load it again.
        SignalBuffer.Dispose()

        Application.DoEvents()
        ' Playback is over, so the listener may break off the run again.
        BreakButton.Enabled = True


        SignalBuffer.Dispose()
        QuestionTextBox.Visible = False
        ResponseButton1.Visible = True
        ResponseButton1.BackColor = Color.LightGray
        ResponseButton1.Refresh()
        ResponseButton2.Visible = True
        ResponseButton2.BackColor = Color.LightGray
        ResponseButton2.Refresh()
        ResponseButton1.Enabled = False
        ResponseButton2.Enabled = False

        Application.DoEvents()
        '-----------------------
        TFS1.TrialNumber = TFS1.TrialNumber + 1
        ' The deviation of the trial just played is stored under its new trial number;
        ' ResponseAnalysis later writes whether it was answered correctly into DEV1 at the same
        ' index.
        TFS1.DEV(TFS1.TrialNumber) = FrequencyDeviation
        ' From here a keypad answer is accepted.
        KeyboardActive = True
        ' Clicking KeyBoardButton gives it the focus, so keypad presses reach its KeyDown handler.
        If KeyboardButtonPressed Then
            KeyBoardButton.Select()
            KeyBoardButton.PerformClick()
            KeyBoardButton.Focus()
            KeyBoardButton.PerformClick()

        End If

        '------------------------
        QuestionTextBox.Visible = True
        ' Clicks still queued from playback are processed by the DoEvents below while the buttons
        ' are disabled, so they are not taken as answers.
        ResponseButton1.Enabled = False
        ResponseButton2.Enabled = False
        Application.DoEvents()

        ResponseButton1.Visible = True
        ResponseButton2.Visible = True
        ' Only now can the listener answer this trial.
        ResponseButton1.Enabled = True
        ResponseButton2.Enabled = True
        ' Each initial trial starts the count of correct answers in a row from zero.
        NumberOfCOrrectAnswers = 0
    End Sub
    '==============================================================================

    Public Sub TurnpointSetting()
        ' Step before the first turnpoint is 1.25³ = 1.953125, after the first 1.5625, from the
        ' second on 1.25. ResponseAnalysis calls this after updating TurnpointNumber, so a change
        ' made right at turnpoint n already uses the step for n.
        If TurnpointNumber < 1 Then
            StepStep = SmallStep * SmallStep * SmallStep
        ElseIf TurnpointNumber >= 1 And TurnpointNumber < 2 Then
            StepStep = BigStep
        Else
            StepStep = SmallStep
        End If
    End Sub
    '-------------------------------------
    Private Function GetPlayedNoise() As Double()


        ' Returns a random window of the stored noise, as long as the whole trial buffer in
        ' CALRELIN, so each trial hears a different slice.
        Dim i, PastingPoint As Integer

        ' Same formula as Total_total_length in CALRELIN, so the window matches PlayedNoise and
        ' Pink in size.
        Dim length_of_full_signal As Integer = Int(SamplingRate * (2 * Convert.ToDouble(sig_dur_total) + isi + 0.6))
        Dim Sign(length_of_full_signal) As Double
        ' The start offset is uniform in 0 to NumberOfNoiseSamples − length − 101, so the trial
        ' plus 100 samples must fit in the store: with 873000 samples at 44100 Hz that is about
        ' 19.8 s. With a 216090 sample window the start lies below 656810.
        PastingPoint = Int(Rnd() * (NumberOfNoiseSamples - length_of_full_signal - 100))


        ' Index 0 of the window is left at zero.
        For i = 1 To length_of_full_signal
            Sign(i) = Noise(PastingPoint + i)
        Next i

        Return Sign

    End Function


    '==============================================================
    Private Sub GreenSlider()
        ' Shows the marker text box for the turnpoint just reached; a TurnpointNumber outside 1 to
        ' 8 shows nothing.
        If TurnpointNumber = 1 Then
            TFS1.X1TextBox.Visible = True
            TFS1.X1TextBox.Refresh()
        End If
        If TurnpointNumber = 2 Then
            TFS1.X2TextBox.Visible = True
            TFS1.X2TextBox.Refresh()
        End If
        If TurnpointNumber = 3 Then
            TFS1.X3TextBox.Visible = True
            TFS1.X3TextBox.Refresh()
        End If
        If TurnpointNumber = 4 Then
            TFS1.X4TextBox.Visible = True
            TFS1.X4TextBox.Refresh()
        End If
        If TurnpointNumber = 5 Then
            TFS1.X5TextBox.Visible = True
            TFS1.X5TextBox.Refresh()
        End If
        If TurnpointNumber = 6 Then
            TFS1.X6TextBox.Visible = True
            TFS1.X6TextBox.Refresh()
        End If
        If TurnpointNumber = 7 Then
            TFS1.X7TextBox.Visible = True
            TFS1.X7TextBox.Refresh()
        End If
        If TurnpointNumber = 8 Then
            TFS1.X8TextBox.Visible = True
            TFS1.X8TextBox.Refresh()
        End If
        ' Redraws this form after the TFS1 boxes change.
        Me.Refresh()
    End Sub
    '==============================================================================

    Public Sub GreenSliderOff()
        ' Hides all eight turnpoint markers; BreakButton_Click uses this when a run is broken off.
        TFS1.X1TextBox.Visible = False
        TFS1.X2TextBox.Visible = False
        TFS1.X3TextBox.Visible = False
        TFS1.X4TextBox.Visible = False
        TFS1.X5TextBox.Visible = False
        TFS1.X6TextBox.Visible = False
        TFS1.X7TextBox.Visible = False
        TFS1.X8TextBox.Visible = False
    End Sub
    '==============================================================================

    Public Sub MainExperimentType2(ByVal Response As Integer)
        ' This sub runs the experiment shown in Fig.5 of Ruggero et al. (1997)

        ExperimentType = 2
        ' Runs the fixed-deviation phase: it first scores the answer to the previous trial of this
        ' phase, then plays another trial at the fixed deviation, until TotalTrialNumberType2
        ' trials have been played, and then opens the results form.
        Dim Threshold As Integer = Int(2 * InitialChoice.SoundCardResolution / 8.0#)
        Dim k As Integer
        Dim fe As String

        ' Shown during the whole fixed-deviation phase; BreakButton_Click hides it.
        TFS1.OverTextBox.Visible = True

        ' Moves the focus to the control after BreakButton, so a keyboard press does not go to
        ' BreakButton.
        Me.SelectNextControl(BreakButton, True, True, True, True)
        '==================================================
        If TFS1.TrialNumberType2 > 0 Then
            ' Scoring happens before a new SignalInterval is drawn, so the answer is compared with
            ' the trial it belongs to. When TrialNumberType2 is still 0, as for the answer that
            ' led into this phase if the counter starts at 0, nothing is scored.
            If Response = SignalInterval Then '
                Answer = "Correct"
                ' Only correct answers are counted; wrong answers leave every counter unchanged in
                ' this phase.
                TFS1.CorrectResponcesType2 = TFS1.CorrectResponcesType2 + 1
                FeedbackTextBox.Refresh()
            End If
        End If

        ' Each call plays one trial until the trial count reaches TotalTrialNumberType2.
        If TFS1.TrialNumberType2 < TFS1.TotalTrialNumberType2 Then
            fe = "#.wav"

            SignalInterval = Int(2 * Rnd() + 1) ' 50% for playing the TFS1 or NoneTFS1

            ' The fixed deviation equals the upper limit that ResponseAnalysis clamps to in the
            ' same mode: 0.8 × CentreFrequency in practice, 0.5 × FundamentalFrequency otherwise.
            If InitialChoice.TFS1PracticeButtonPressed = True Then
                FrequencyDeviation = 0.8 * CentreFrequency
            Else
                FrequencyDeviation = 0.5 * FundamentalFrequency
            End If

            '-----------------015---------
            ' Make signal array for the learning period
            '-----------------015---------
            CALRELIN()

            '---------------------------
            Directory.SetCurrentDirectory(InitialChoice.ApplicationRootDirectory)
            ' This assigns the ByVal parameter, which hides the Response field, so only the local
            ' copy is cleared.
            Response = 0

            If InitialChoice.SoundCardResolution = 16 Then
                SoundDevice.Dispose()
                SoundDevice = New Microsoft.DirectX.DirectSound.Device()
                SoundDevice.SetCooperativeLevel(Me.Handle, CooperativeLevel.Priority)
                Dim Desc As New BufferDescription()
                Desc.Flags = BufferDescriptionFlags.GlobalFocus
                Desc.GlobalFocus = True
                Desc.ControlPan = True
                Desc.ControlPositionNotify = True
                Desc.ControlVolume = True
                Desc.CanGetCurrentPosition = True
                Desc.StaticBuffer = True
                Desc.LocateInSoftware = True
                Desc.StickyFocus = True
                Desc.GlobalFocus = True
                Desc.ControlPan = True
                ' Built from "#.wav" just written by CALRELIN in the current directory.
                SignalBuffer = New SecondaryBuffer(fe, Desc, SoundDevice)
                Directory.SetCurrentDirectory(InitialChoice.ApplicationRootDirectory)
                SignalBuffer.SetCurrentPosition(10)
            End If

            If InitialChoice.SoundCardResolution = 24 Then
                SoundDevice.Dispose()
                SoundDevice = New Microsoft.DirectX.DirectSound.Device()
                SoundDevice.SetCooperativeLevel(Me.Handle, CooperativeLevel.Priority)
                Dim Desc As New BufferDescription()
                Desc.Flags = BufferDescriptionFlags.GlobalFocus
                Desc.GlobalFocus = True
                Desc.ControlPan = True
                Desc.ControlPositionNotify = True
                Desc.ControlVolume = True
                Desc.CanGetCurrentPosition = True
                Dim VOLUME As Integer
                Desc.LocateInSoftware = False
                Desc.StaticBuffer = True
                SignalBuffer = New SecondaryBuffer(fe, Desc, SoundDevice)
                SignalBuffer.SetCurrentPosition(10)
                VOLUME = 0
                SignalBuffer.Volume = VOLUME
                Directory.SetCurrentDirectory(InitialChoice.ApplicationRootDirectory)
                Me.Refresh()
            End If
            Application.DoEvents()

            If SignalBuffer Is Nothing = False Then
                SignalBuffer.Play(0, BufferPlayFlags.Default) ' This plays the sound
            End If

            '-------------------------------------------------------
            While SignalBuffer.Status.Playing
                '*************************************************
                BreakButton.Enabled = False
                Me.SelectNextControl(BreakButton, True, True, True, True)

                BreakButton.Enabled = False
                If InitialChoice.SoundCardResolution = 16 Then
                    k = SignalBuffer.WritePosition
                Else
                    k = SignalBuffer.PlayPosition
                End If
                ' Same byte windows as in Five_initial_trials: first button blue, then both grey,
                ' then second button blue, then wait for the end.
                While k < Threshold * SamplingRate * (sig_dur_total + 0.15) And k > 0
                    '********************************************
                    If True Then
                        If InitialChoice.SoundCardResolution = 16 Then
                            k = SignalBuffer.WritePosition
                        Else
                            k = SignalBuffer.PlayPosition
                        End If
                        ResponseButton1.Visible = True
                        ResponseButton1.BackColor = Color.Blue
                        ResponseButton1.Refresh()
                        ResponseButton2.Visible = True
                        ResponseButton2.BackColor = Color.LightGray
                        ResponseButton2.Refresh()
                        Me.Refresh()
                    End If
                    '********************************************
                End While

                If InitialChoice.SoundCardResolution = 16 Then
                    k = SignalBuffer.WritePosition
                Else
                    k = SignalBuffer.PlayPosition
                End If

                While k >= Threshold * SamplingRate * (sig_dur_total + 0.05) And _
                k < Threshold * SamplingRate * (isi + sig_dur_total + 0.05)
                    '********************************************
                    If True Then
                        If InitialChoice.SoundCardResolution = 16 Then
                            k = SignalBuffer.WritePosition
                        Else
                            k = SignalBuffer.PlayPosition
                        End If
                        ResponseButton1.BackColor = Color.LightGray
                        ResponseButton1.Refresh()
                        ResponseButton2.Visible = True
                        ResponseButton2.BackColor = Color.LightGray
                        ResponseButton2.Refresh()
                        Me.Refresh()
                    End If
                    '********************************************
                End While

                If InitialChoice.SoundCardResolution = 16 Then
                    k = SignalBuffer.WritePosition
                Else
                    k = SignalBuffer.PlayPosition
                End If

                While k >= Threshold * SamplingRate * (isi + sig_dur_total) And _
                k < Threshold * SamplingRate * (isi + 2 * sig_dur_total)
                    '********************************************
                    If True Then
                        If InitialChoice.SoundCardResolution = 16 Then
                            k = SignalBuffer.WritePosition
                        Else
                            k = SignalBuffer.PlayPosition
                        End If
                        ResponseButton1.BackColor = Color.LightGray
                        ResponseButton1.Refresh()
                        ResponseButton2.Visible = True
                        ResponseButton2.BackColor = Color.Blue
                        ResponseButton2.Refresh()
                        Me.Refresh()
                    End If
                    '********************************************
                End While
                If InitialChoice.SoundCardResolution = 16 Then
                    k = SignalBuffer.WritePosition
                Else
                    k = SignalBuffer.PlayPosition
                End If

                ' Waits until the cursor reaches the buffer end or wraps to 0.
                While k < SignalBuffer.Caps.BufferBytes And Not k = 0
                    '********************************************                
                    If True Then
                        If InitialChoice.SoundCardResolution = 16 Then
                            k = SignalBuffer.WritePosition
                        Else
                            k = SignalBuffer.PlayPosition
                        End If
                    End If
                    '********************************************
                End While

                Console.WriteLine(SignalBuffer.WritePosition)

                SignalBuffer.Stop()
            End While
            SignalBuffer.Stop()
            ' The buffer is released before the next trial rewrites "#.wav".
            SignalBuffer.Dispose()
            Application.DoEvents()
            BreakButton.Enabled = True
            ResponseButton1.BackColor = Color.LightGray
            ResponseButton1.Refresh()
            ResponseButton2.BackColor = Color.LightGray
            ResponseButton2.Refresh()

            Application.DoEvents()
            BreakButton.Enabled = True

            QuestionTextBox.Visible = True

            ResponseButton1.Visible = True
            ResponseButton2.Visible = True
            ' Disabled during the DoEvents so answers queued during playback are dropped, then
            ' enabled for the real answer.
            ResponseButton1.Enabled = False
            ResponseButton2.Enabled = False
            Application.DoEvents()

            ResponseButton1.Visible = True
            ResponseButton2.Visible = True
            ResponseButton1.Enabled = True
            ResponseButton2.Enabled = True
            ' Counted after playback, so the next call scores this trial's answer.
            TFS1.TrialNumberType2 = TFS1.TrialNumberType2 + 1
            ' A keypad answer is accepted again from here.
            KeyboardActive = True
            FeedbackTextBox.Refresh()

            If KeyboardButtonPressed Then
                KeyBoardButton.Select()
                KeyBoardButton.PerformClick()
                KeyBoardButton.Focus()
                KeyBoardButton.PerformClick()
            End If


        Else
            ' All fixed-deviation trials are done: the answer buttons are removed before the
            ' results form opens.
            ResponseButton1.Visible = False
            ResponseButton2.Visible = False
            ResponseButton1.Enabled = False
            ResponseButton2.Enabled = False

            Dim binary_filename2 As String
            binary_filename2 = InitialChoice.TempDirectory + "\numlock.exe"
            ' Starts numlock.exe from the temp directory with "off"; the Using block only disposes
            ' the Process object and does not wait for the program to finish.
            Using numlock_proc As System.Diagnostics.Process = System.Diagnostics.Process.Start(binary_filename2, "off") 'This turns the Num Lock off for the test
            End Using

            ' Keypad answers are no longer accepted.
            KeyboardActive = False
            KeyboardButtonPressed = False


            ' TFS1FinalRes reads the turnpoints and trial records stored in TFS1.
            Dim Fn2 As New TFS1FinalRes
            Me.Hide()
            Fn2.Show()

        End If
        '---------------------------------------------------------------------------------
    End Sub
    '==============================================================================


    Private Sub GenerateSignals()

        ' Plays one staircase trial at the current FrequencyDeviation while fewer than
        ' TotalNofTurnpoints turnpoints exist; otherwise it ends the run and opens the results
        ' form. ResponseAnalysis must have updated the deviation before this is called.
        ExperimentType = 1

        ' Same byte factor as in Five_initial_trials: 4 at 16 bits, 6 at 24 bits.
        Dim Threshold As Integer = Int(2 * InitialChoice.SoundCardResolution / 8.0#)
        Dim k As Integer
        Dim fe As String

        ' The run ends once the eighth turnpoint has been recorded.
        If TurnpointNumber < TotalNofTurnpoints Then
            QuestionTextBox.Visible = False

            ' BreakButton stays disabled from here until playback ends.
            BreakButton.Enabled = False
            fe = "#.wav"

            'The next function returns the SignalInterval (1 or 2) in which the TFS1 signal will be played 
            '----------------------------------------------------------------------------------------------
            SignalInterval = Int(2 * Rnd() + 1)
            ' This follows the same rule as the initial trials: the deviation is logged under the
            ' new TrialNumber before CALRELIN builds the stimulus.
            TFS1.TrialNumber = TFS1.TrialNumber + 1
            ' The deviation is logged under the new trial number before CALRELIN builds the
            ' stimulus.
            TFS1.DEV(TFS1.TrialNumber) = FrequencyDeviation
            Debug.WriteLine("")
            Debug.WriteLine("Just before signal is generated ....")
            Debug.WriteLine("FrequencyDeviation =" + FrequencyDeviation)
            Debug.WriteLine("Direction = " + Direction)
            Debug.WriteLine("K_Counter = " & K_Counter)
            Debug.WriteLine("TurnpointNumber = " + Convert.ToString(TurnpointNumber))
            Debug.WriteLine("NumberOfCOrrectAnswers = " & NumberOfCOrrectAnswers)
            Debug.WriteLine("TrialNumeber = " & TFS1.TrialNumber)
            ' DEV1 for this trial is written only when it is answered, so this prints whatever the
            ' entry held before.
            Debug.WriteLine("DEV(TrialNumber) =" & TFS1.DEV(TFS1.TrialNumber))
            Debug.WriteLine("DEV1(TrialNumber) =" & TFS1.DEV1(TFS1.TrialNumber))
            Debug.WriteLine("")

            '-----------------015---------
            ' Make signal array for the learning period
            '-----------------015---------
            CALRELIN()
            '--------------------------------------------------------------------------

            If InitialChoice.SoundCardResolution = 16 Then
                SoundDevice.Dispose()
                SoundDevice = New Microsoft.DirectX.DirectSound.Device()
                SoundDevice.SetCooperativeLevel(Me.Handle, CooperativeLevel.Priority)
                Dim Desc As New BufferDescription()
                Desc.Flags = BufferDescriptionFlags.GlobalFocus
                Desc.GlobalFocus = True
                Desc.ControlPan = True
                Desc.ControlPositionNotify = True
                Desc.ControlVolume = True
                Desc.CanGetCurrentPosition = True
                Desc.StaticBuffer = True
                Desc.LocateInSoftware = True
                Desc.StickyFocus = True
                Desc.GlobalFocus = True
                Desc.ControlPan = True
                ' The buffer is built from the "#.wav" that CALRELIN has just written.
                SignalBuffer = New SecondaryBuffer(fe, Desc, SoundDevice)
                Directory.SetCurrentDirectory(InitialChoice.ApplicationRootDirectory)
                SignalBuffer.SetCurrentPosition(10)
            End If

            If InitialChoice.SoundCardResolution = 24 Then
                SoundDevice.Dispose()
                SoundDevice = New Microsoft.DirectX.DirectSound.Device()
                SoundDevice.SetCooperativeLevel(Me.Handle, CooperativeLevel.Priority)
                Dim Desc As New BufferDescription()
                Desc.Flags = BufferDescriptionFlags.GlobalFocus
                Desc.GlobalFocus = True
                Desc.ControlPan = True
                Desc.ControlPositionNotify = True
                Desc.ControlVolume = True
                Desc.CanGetCurrentPosition = True
                Dim VOLUME As Integer
                Desc.LocateInSoftware = False
                Desc.StaticBuffer = True
                SignalBuffer = New SecondaryBuffer(fe, Desc, SoundDevice)
                SignalBuffer.SetCurrentPosition(10)
                VOLUME = 0
                SignalBuffer.Volume = VOLUME
                Directory.SetCurrentDirectory(InitialChoice.ApplicationRootDirectory)
                Me.Refresh()
            End If
            Application.DoEvents()
            ' The file was loaded relative to this directory, which is set again here.
            Directory.SetCurrentDirectory(InitialChoice.ApplicationRootDirectory)
            If SignalBuffer Is Nothing = False Then
                SignalBuffer.Play(0, BufferPlayFlags.Default) ' This plays the sound
            End If

            '-------------------------------------------------------
            While SignalBuffer.Status.Playing
                '*************************************************
                BreakButton.Enabled = False
                Me.SelectNextControl(BreakButton, True, True, True, True)

                BreakButton.Enabled = False
                If InitialChoice.SoundCardResolution = 16 Then
                    k = SignalBuffer.WritePosition
                Else
                    k = SignalBuffer.PlayPosition
                End If
                ' First sequence window: the first button is blue until sig_dur_total + 0.15 s of
                ' bytes have played.
                While k < Threshold * SamplingRate * (sig_dur_total + 0.15) And k > 0
                    '********************************************
                    If True Then
                        If InitialChoice.SoundCardResolution = 16 Then
                            k = SignalBuffer.WritePosition
                        Else
                            k = SignalBuffer.PlayPosition
                        End If
                        ResponseButton1.Visible = True
                        ResponseButton1.BackColor = Color.Blue
                        ResponseButton1.Refresh()
                        ResponseButton2.Visible = True
                        ResponseButton2.BackColor = Color.LightGray
                        ResponseButton2.Refresh()
                        Me.Refresh()
                    End If
                    '********************************************
                End While

                If InitialChoice.SoundCardResolution = 16 Then
                    k = SignalBuffer.WritePosition
                Else
                    k = SignalBuffer.PlayPosition
                End If

                ' Gap window: both buttons grey.
                While k >= Threshold * SamplingRate * (sig_dur_total + 0.05) And _
                k < Threshold * SamplingRate * (isi + sig_dur_total + 0.05)
                    '********************************************
                    If True Then
                        If InitialChoice.SoundCardResolution = 16 Then
                            k = SignalBuffer.WritePosition
                        Else
                            k = SignalBuffer.PlayPosition
                        End If
                        ResponseButton1.BackColor = Color.LightGray
                        ResponseButton1.Refresh()
                        ResponseButton2.Visible = True
                        ResponseButton2.BackColor = Color.LightGray
                        ResponseButton2.Refresh()
                        Me.Refresh()
                    End If
                    '********************************************
                End While

                If InitialChoice.SoundCardResolution = 16 Then
                    k = SignalBuffer.WritePosition
                Else
                    k = SignalBuffer.PlayPosition
                End If

                ' Second sequence window: the second button blue.
                While k >= Threshold * SamplingRate * (isi + sig_dur_total) And _
                k < Threshold * SamplingRate * (isi + 2 * sig_dur_total)
                    '********************************************
                    If True Then
                        If InitialChoice.SoundCardResolution = 16 Then
                            k = SignalBuffer.WritePosition
                        Else
                            k = SignalBuffer.PlayPosition
                        End If
                        ResponseButton1.BackColor = Color.LightGray
                        ResponseButton1.Refresh()
                        ResponseButton2.Visible = True
                        ResponseButton2.BackColor = Color.Blue
                        ResponseButton2.Refresh()
                        Me.Refresh()
                    End If
                    '********************************************
                End While
                If InitialChoice.SoundCardResolution = 16 Then
                    k = SignalBuffer.WritePosition
                Else
                    k = SignalBuffer.PlayPosition
                End If

                ' Waits until the end of the buffer or a wrap to position 0.
                While k < SignalBuffer.Caps.BufferBytes And Not k = 0
                    '********************************************                
                    If True Then
                        If InitialChoice.SoundCardResolution = 16 Then
                            k = SignalBuffer.WritePosition
                        Else
                            k = SignalBuffer.PlayPosition
                        End If
                    End If
                    '********************************************
                End While

                SignalBuffer.Stop()
            End While


            SignalBuffer.Stop()
            ' Freed before the next trial writes and loads the file again.
            SignalBuffer.Dispose()
            Application.DoEvents()
            BreakButton.Enabled = True
            ' Clears the stored answer before the listener responds to this trial.
            Response = 0
            BreakButton.Enabled = True
            ResponseButton1.BackColor = Color.LightGray
            ResponseButton1.Refresh()
            ResponseButton2.BackColor = Color.LightGray
            ResponseButton2.Refresh()
            Application.DoEvents()
            BreakButton.Enabled = True ' to avoid refresh problems 
            QuestionTextBox.Visible = True
            ResponseButton1.Visible = True
            ResponseButton2.Visible = True
            ' Disabled during the DoEvents so clicks queued during playback are dropped, then
            ' enabled for the real answer.
            ResponseButton1.Enabled = False
            ResponseButton2.Enabled = False
            Application.DoEvents()

            ResponseButton1.Visible = True
            ResponseButton2.Visible = True
            ResponseButton1.Enabled = True
            ResponseButton2.Enabled = True

            ' Keypad answers are accepted again from here.
            KeyboardActive = True
            If KeyboardButtonPressed Then
                KeyBoardButton.Select()
                KeyBoardButton.PerformClick()
                KeyBoardButton.Focus()
                KeyBoardButton.PerformClick()
            End If

        Else
            '------------------------------------------------------------------------------------------------------
            QuestionTextBox.Visible = False

            ' Reached when TurnpointNumber equals TotalNofTurnpoints: the staircase is finished.
            ResponseButton1.Visible = False
            ResponseButton2.Visible = False
            Dim binary_filename2 As String
            binary_filename2 = InitialChoice.TempDirectory + "\numlock.exe"
            Using numlock_proc As System.Diagnostics.Process = System.Diagnostics.Process.Start(binary_filename2, "off") 'This turns the Num Lock off for the test
            End Using

            ' Keypad answers are no longer accepted.
            KeyboardActive = False
            KeyboardButtonPressed = False

            ' TFS1FinalRes works from TFS1.Turnpoints, DEV and DEV1 filled during the run.
            Dim Fn2 As New TFS1FinalRes
            Me.Hide()
            Fn2.Show()
        End If

    End Sub
    '-------------------------------------------------------------------------
    Sub ResponseAnalysis(ByVal Response As Integer)

        ' Updates the staircase from one answer: two correct answers in a row lower the deviation,
        ' one wrong answer raises it, and every change of direction records a turnpoint.
        ' Afterwards the deviation is clamped to its upper limit, and repeated clamping raises
        ' ExtraCounter, which sends later answers to MainExperimentType2.
        Me.SelectNextControl(BreakButton, True, True, True, True)

        ' Feedback is hidden before the next trial is built.
        FeedbackTextBox.Visible = False
        ' create new turn point in the right direction
        '---------------------------------------------

        If TurnpointNumber < TotalNofTurnpoints Then
            ' Scores the trial just played; TFS1.TrialNumber still points to it, because it was
            ' incremented when that trial was played.
            If Response = SignalInterval Then '
                Answer = "Correct"
                ' DEV1 holds 1 for correct and 0 for wrong, at the same index as the deviation in
                ' DEV.
                TFS1.DEV1(TFS1.TrialNumber) = 1
                NumberOfCOrrectAnswers = NumberOfCOrrectAnswers + 1
                ' Any wrong answer resets the count, so only two correct answers in a row reach
                ' this point.
                If NumberOfCOrrectAnswers = 2 Then ' WHEN NumberOfCOrrectAnswers is 2 a TURN POINT IS CREATED

                    ' Going up and now stepping down is a reversal, so a turnpoint is recorded at
                    ' the deviation that was just answered correctly twice.
                    If Direction = "up" Then
                        TurnpointNumber = TurnpointNumber + 1
                        ' The marker is shown only while the staircase phase is still active, i.e.
                        ' ExtraCounter is below 1.
                        If ExtraCounter < 1 Then GreenSlider()

                        'whenever you have made a certain turn point, you have to update
                        'the Direction of the next turn poining!!!
                        '----------------------------------------
                        TFS1.Turnpoints(TurnpointNumber) = FrequencyDeviation
                        ' Debug trace of the new turnpoint.
                        Debug.WriteLine("Turnpoint no. " + Convert.ToString(TurnpointNumber) + " = " + Convert.ToString(TFS1.Turnpoints(TurnpointNumber)))
                        Direction = "down"
                        NumberOfCOrrectAnswers = 0
                        ' The step is chosen after the turnpoint count rises, so the first
                        ' reversal already uses 1.5625.
                        TurnpointSetting()
                        ' Example: with 10 Hz before any turnpoint, two correct answers give 10 /
                        ' 1.953125 = 5.12 Hz.
                        FrequencyDeviation = FrequencyDeviation / StepStep


                    Else
                        ' Direction is "Down"
                        TurnpointSetting()
                        ' No reversal when already going down or before the first move: the
                        ' deviation simply steps down.
                        FrequencyDeviation = FrequencyDeviation / StepStep
                        ' Restarting the count means another two correct answers are needed before
                        ' the next step down.
                        NumberOfCOrrectAnswers = 0 ' To ensure that the next turnpoint in the same direction
                        '                     'will not be generated at the next trial

                        Direction = "down"
                    End If
                End If
            End If

            ' A wrong answer always moves the deviation up, and records a turnpoint first if the
            ' staircase was going down.
            If Response <> SignalInterval Then  ' WHEN A TURN POINT IS GENERATED BY A WRONG RESPONSE, THIS UPDATES THE NumberOfCOrrectAnswers
                Answer = "Incorrect"
                TFS1.DEV1(TFS1.TrialNumber) = 0
                ' A wrong answer while going down is a reversal; the deviation just missed is
                ' stored as the turnpoint. Example: after the step to 5.12 Hz a wrong answer
                ' stores 5.12 as turnpoint 1 and then raises the deviation to 5.12 × 1.5625 = 8.0
                ' Hz.
                If Direction = "down" Then ' To ensure that the turnpoint with the highest
                    ' frequency increament will be originized
                    TurnpointNumber = TurnpointNumber + 1
                    TFS1.Turnpoints(TurnpointNumber) = FrequencyDeviation
                    Debug.WriteLine("Turnpoint no. " + Convert.ToString(TurnpointNumber) + " = " + Convert.ToString(TFS1.Turnpoints(TurnpointNumber)))
                    If ExtraCounter < 1 Then GreenSlider()
                    NumberOfCOrrectAnswers = 0
                End If
                NumberOfCOrrectAnswers = 0
                ' While Direction is still "" (no step taken yet), a wrong answer sets "up"
                ' without recording a turnpoint.
                Direction = "up"
                TurnpointSetting()
                ' The step comes from TurnpointSetting after the turnpoint count has been updated.
                FrequencyDeviation = FrequencyDeviation * StepStep
                PreviousAnswer = Answer
            End If
            'FrequencyDeviation high bound for the TFS1PracticeMode is 0.8*CF and
            ' 0.5*F0 (high bound) is for the non-practice mode
            '-------------------------------------------------------------------------
            If InitialChoice.TFS1PracticeButtonPressed Then
                ' Practice mode ceiling: 0.8 × CentreFrequency; larger values are clamped and the
                ' overload indicator on TFS1 is lit.
                If FrequencyDeviation > 0.8 * CentreFrequency Then
                    TFS1.OverloadLight()
                    FrequencyDeviation = 0.8 * CentreFrequency

                    ' Not binds less tightly than =, so the second operand is Not (1 = 0), which
                    ' is True; every clamp is therefore counted.
                    If Not TurnpointNumber = 0 Or Not 1 = 0 Then
                        NoTurnPointCounter = NoTurnPointCounter + 1
                        ' Equality means only the clamp that makes the count exactly
                        ' MaxNoTurnPointCounter (the second) raises ExtraCounter through this
                        ' line.
                        If NoTurnPointCounter = MaxNoTurnPointCounter Then ExtraCounter = ExtraCounter + 1
                    End If

                    ' From the second turnpoint on, every clamp also raises ExtraCounter, so one
                    ' clamp there is enough to switch to the fixed-deviation phase.
                    If TurnpointNumber >= 2 Then ExtraCounter = ExtraCounter + 1
                End If
            Else ' N.B. The TFS1NonPracticeMode is running
                ' Non-practice ceiling: half the fundamental frequency, with the same counting as
                ' in practice mode.
                If FrequencyDeviation > 0.5 * FundamentalFrequency Then
                    TFS1.OverloadLight()
                    FrequencyDeviation = 0.5 * FundamentalFrequency
                    If Not TurnpointNumber = 0 Or Not 1 = 0 Then
                        NoTurnPointCounter = NoTurnPointCounter + 1
                        If NoTurnPointCounter = MaxNoTurnPointCounter Then ExtraCounter = ExtraCounter + 1
                    End If

                    If TurnpointNumber >= 2 Then ExtraCounter = ExtraCounter + 1

                End If
            End If
        End If
    End Sub
    '===============================================================================================================================================
    Private Sub BreakButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BreakButton.Click
        '---------------------------------------------------------------------------------
        Dim binary_filename2 As String
        ' Breaking off switches NumLock off again, using the same external program that keypad
        ' mode uses to switch it on.
        binary_filename2 = InitialChoice.TempDirectory + "\numlock.exe"
        Using numlock_proc As System.Diagnostics.Process = System.Diagnostics.Process.Start(binary_filename2, "off") 'This turns the Num Lock off for the test
        End Using
        ' Keypad answers are no longer accepted once the run is broken off.
        KeyboardActive = False
        KeyboardButtonPressed = False

        ' Clears the turnpoint markers on TFS1 for the next run.
        GreenSliderOff()

        TFS1.OverTextBox.Visible = False

        '---------------------------------------------------------------------------

        Me.Hide()
        ' Hands control back to TFS1, which Load had disabled; SuccesfulySaved is reset so TFS1
        ' treats this run's data as unsaved.
        TFS1.Visible = True
        TFS1.Enabled = True
        TFS1.TopMost = True
        TFS1.SuccesfulySaved = False
        ' In a multi-run experiment, saving input data and practising are blocked on TFS1.
        If TFS1.MultiRunExperiment = True Then
            TFS1.SaveInputDataButton.Enabled = False
            TFS1.PracticingButtonTFS.Enabled = False
        End If
        Dim RunsToGO As Integer
        ' Example: TotalNumberOfRuns 3 and RunNumber 2 give 3 − 2 + 1 = 2, shown as "2 runs to
        ' go"; exactly 1 uses the singular text.
        RunsToGO = TFS1.TotalNumberOfRuns - TFS1.RunNumber + 1
        If TFS1.MultiRunExperiment = True Then
            If RunsToGO > 1 Then TFS1.RunNumberTextBox.Text = RunsToGO & " runs to go"

            If RunsToGO = 1 Then TFS1.RunNumberTextBox.Text = RunsToGO & " run to go"
        End If

        ' These TFS1 menu items are enabled again once the run stops.
        TFS1.MaskingToolStripMenuItem2.Enabled = True
        TFS1.ABSTHToolStripMenuItem2.Enabled = True

    End Sub
    '--------------------------------------------------

    Function ReadNoiseFile(ByVal NoiseType As String) As Double()
        '---------------------------------------------------------
        ' --- Reads the 16-bit noise samples from the embedded wave resource
        Dim N As Integer
        ' Decodes the embedded TEN_SPL wave resource into sample values; this initial byte array
        ' is replaced by the resource array, and the sample array has a fixed NumberOfNoiseSamples
        ' + 1 entries, so the resource may hold no more samples than that after its header.
        Dim Data_sample(2 * NumberOfNoiseSamples + 44) As Byte
        Dim NoiseSamples(NumberOfNoiseSamples) As Double
        Dim U As Double
        '---------------------------------------------------------
        'Reading and putting data into the signal buffer 

        If Not NoiseType = "NONE" Then
            ' The embedded recording is used for every NoiseType except "NONE"; the parameter only
            ' selects between noise and silence.
            Data_sample = My.Resources.Resource1.TEN_SPL
            ' Skips the 44-byte wave header; each sample is two bytes, low byte first.
            For i As Integer = 44 To Data_sample.Length - 1 Step 2
                ' Byte 44 gives sample 0, byte 46 sample 1, and so on.
                N = (i - 44) / 2
                ' A high byte above 128 is read as negative. Example: low 16, high 255 gives U =
                ' −1 and a sample of −256 + 16 = −240.
                If Data_sample(i + 1) > 128 Then U = -(256 - Data_sample(i + 1)) Else U = Data_sample(i + 1)
                NoiseSamples(N) = 256 * U + Data_sample(i)
            Next i
        Else
            ' A new Double array starts at zero, so in this branch the returned noise is all
            ' silence.
            For i As Integer = 44 To Data_sample.Length - 1 Step 2
                NoiseSamples(N) = 0.0#
            Next i
        End If

        Return NoiseSamples

    End Function
    ' ==============================================================================

    Private Sub ResponseButton1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResponseButton1.Click

        ' Mouse answer for the first interval. It records the answer, flashes feedback, and then
        ' either plays another initial trial or scores the answer and starts the next staircase or
        ' fixed-deviation trial.
        Response = 1

        ' Both buttons are disabled at once, so a second click cannot be counted for the same
        ' trial.
        ResponseButton1.Enabled = False
        ResponseButton2.Enabled = False

        ' Counted before the branch below, so with the start value 2 the first answer leaves 1 and
        ' plays one more initial trial.
        InitialPairs = InitialPairs - 1
        Dim i As Integer
        Dim WaitTime As Integer

        ' Each flash calls pause twice with this value, three flashes in all.
        WaitTime = 50
        QuestionTextBox.Visible = False

        ' The first interval is correct only when the deviated sequence was placed first.
        If SignalInterval = 1 Then
            FeedbackTextBox.Text = ""
            FeedbackTextBox.Show()
            FeedbackTextBox.Refresh()
            FeedbackTextBox.Text = "CORRECT"
            FeedbackTextBox.Refresh()


            For i = 1 To 3
                ExtraFunctions.pause(WaitTime)
                ResponseButton1.BackColor = Color.Lime
                ResponseButton1.Refresh()
                ExtraFunctions.pause(WaitTime)
                ResponseButton1.BackColor = Color.LightGray
                ResponseButton1.Refresh()
            Next i
        Else
            FeedbackTextBox.Text = ""
            FeedbackTextBox.Show()
            FeedbackTextBox.Refresh()
            FeedbackTextBox.Text = "INCORRECT"
            FeedbackTextBox.Refresh()
            '-----------------------------------
            For i = 1 To 3
                ExtraFunctions.pause(WaitTime)
                ResponseButton1.BackColor = Color.Red
                ResponseButton1.Refresh()
                ExtraFunctions.pause(WaitTime)
                ResponseButton1.BackColor = Color.LightGray
                ResponseButton1.Refresh()
            Next i

        End If
        '-----------------------------------
        ExtraFunctions.pause(10)

        '-----------------------------------
        If InitialPairs > 0 Then
            FeedbackTextBox.Visible = False
            ' Plays the next initial trial; its answer arrives through this handler again.
            Call Five_initial_trials()
        End If

        ' Once the initial trials are used up, every answer is routed to the staircase or the
        ' fixed-deviation phase.
        If InitialPairs <= 0 Then
            FeedbackTextBox.Visible = False
            If Not Response = 0 Then
                ' The answer is not scored while TFS1.TrialNumber is 2; if the count started at 0
                ' that is the answer to the second initial trial, so the staircase begins with the
                ' first trial GenerateSignals plays.
                If Not TFS1.TrialNumber = 2 Then Call ResponseAnalysis(Response)
            End If
            ' ExtraCounter, raised by repeated clamping in ResponseAnalysis, decides which phase
            ' plays the next trial.
            If ExtraCounter < 1 Then
                Call GenerateSignals()
            Else
                FeedbackTextBox.Visible = False

                ' MainExperimentType2 scores this answer itself against SignalInterval.
                Call MainExperimentType2(Response)
            End If
        End If
        '-----------------------------------
        '_______________________________________________________________________________________________________________________________________
        Me.SelectNextControl(BreakButton, True, True, True, True)
        '_______________________________________________________________________________________________________________________________________

    End Sub
    ' ==============================================================================

    Private Sub ResponseButton2_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResponseButton2.Click

        ' Mouse answer for the second interval; the same flow as ResponseButton1_Click with
        ' Response 2.
        Dim i As Integer
        Dim WaitTime As Integer

        WaitTime = 50
        ' Counted down before the check below, as for the first button.
        InitialPairs = InitialPairs - 1

        Response = 2
        ResponseButton1.Enabled = False
        ResponseButton2.Enabled = False

        QuestionTextBox.Visible = False
        '-------------------------------------------------------
        ExtraFunctions.pause(1)
        ' The second interval is correct only when the deviated sequence was placed second.
        If SignalInterval = 2 Then
            FeedbackTextBox.Text = ""
            FeedbackTextBox.Show()
            FeedbackTextBox.Refresh()
            FeedbackTextBox.Text = "CORRECT"
            FeedbackTextBox.Refresh()


            For i = 1 To 3
                ExtraFunctions.pause(WaitTime)
                ResponseButton2.BackColor = Color.Lime
                ResponseButton2.Refresh()
                ExtraFunctions.pause(WaitTime)
                ResponseButton2.BackColor = Color.LightGray
                ResponseButton2.Refresh()
            Next i
        Else
            FeedbackTextBox.Text = ""
            FeedbackTextBox.Show()
            FeedbackTextBox.Refresh()
            FeedbackTextBox.Text = "INCORRECT"
            FeedbackTextBox.Refresh()
            '-------------------------------------------
            For i = 1 To 3

                ExtraFunctions.pause(WaitTime)
                ResponseButton2.BackColor = Color.Red
                ResponseButton2.Refresh()
                ExtraFunctions.pause(WaitTime)
                ResponseButton2.BackColor = Color.LightGray
                ResponseButton2.Refresh()
            Next i
        End If
        '----------------------------------------
        ResponseButton2.Refresh()
        ExtraFunctions.pause(10)

        '-----------------------------------
        If InitialPairs > 0 Then
            FeedbackTextBox.Visible = False
            Call Five_initial_trials()
        End If

        If InitialPairs <= 0 Then
            FeedbackTextBox.Visible = False
            If Not Response = 0 Then
                ' Same rule as for the first button: no scoring while TrialNumber is 2.
                If Not TFS1.TrialNumber = 2 Then Call ResponseAnalysis(Response)
            End If
            ' The answer goes to the staircase while ExtraCounter is below 1, otherwise to the
            ' fixed-deviation phase.
            If ExtraCounter < 1 Then
                Call GenerateSignals()
            Else
                FeedbackTextBox.Visible = False
                MainExperimentType2(Response)
            End If
        End If
        '-----------------------------------
        '_______________________________________________________________________________________________________________________________________
        Me.SelectNextControl(BreakButton, True, True, True, True)
        '_______________________________________________________________________________________________________________________________________

    End Sub

    ''' <summary>
    ''' Fills TFS1 with a fixed set of eight turnpoints and 21 trial records, marks the staircase as
    ''' finished, sets 33 correct fixed-deviation answers, and opens the results form without
    ''' playing any trial.
    ''' </summary>
    Public Sub Great_cheet()
        '--------------------------------------------------------------------
        TFS1.Visible = True
        TFS1.TopMost = True
        ' Turnpoints(1) is set twice in this routine; the later value 17 is the one kept.
        TFS1.Turnpoints(1) = 20 ' to fill the index out
        TFS1.Turnpoints(2) = 60 ' The frequencies that the turnpoints represent
        '---------------------------------------------------------------------
        TFS1.Turnpoints(1) = 17
        TFS1.Turnpoints(3) = 40
        ' This is needed for threshold calculations and drawing subProcedures
        TFS1.Turnpoints(4) = 22
        TFS1.Turnpoints(5) = 18
        TFS1.Turnpoints(6) = 44
        TFS1.Turnpoints(7) = 18
        TFS1.Turnpoints(8) = 44

        ' Must match the number of DEV and DEV1 entries filled below.
        TFS1.TrialNumber = 21

        ' Deviation of each of the 21 trials; DEV1 below marks each as correct (1) or wrong (0),
        ' as ResponseAnalysis would.
        TFS1.DEV(1) = 100
        TFS1.DEV(2) = 100
        TFS1.DEV(3) = 100
        TFS1.DEV(4) = 100
        TFS1.DEV(5) = 51.2
        TFS1.DEV(6) = 80
        TFS1.DEV(7) = 100
        TFS1.DEV(8) = 100
        TFS1.DEV(9) = 80

        TFS1.DEV(10) = 80
        TFS1.DEV(11) = 64
        TFS1.DEV(12) = 80
        TFS1.DEV(13) = 80
        TFS1.DEV(14) = 64
        TFS1.DEV(15) = 80
        TFS1.DEV(16) = 80
        TFS1.DEV(17) = 100
        TFS1.DEV(18) = 100
        TFS1.DEV(19) = 80
        TFS1.DEV(20) = 100
        TFS1.DEV(21) = 100


        TFS1.DEV1(1) = 0
        TFS1.DEV1(2) = 0
        TFS1.DEV1(3) = 1
        TFS1.DEV1(4) = 1
        TFS1.DEV1(5) = 0
        TFS1.DEV1(6) = 0
        TFS1.DEV1(7) = 1
        TFS1.DEV1(8) = 1
        TFS1.DEV1(9) = 1

        TFS1.DEV1(10) = 1
        TFS1.DEV1(11) = 0
        TFS1.DEV1(12) = 1
        TFS1.DEV1(13) = 1
        TFS1.DEV1(14) = 0
        TFS1.DEV1(15) = 1
        TFS1.DEV1(16) = 0
        TFS1.DEV1(17) = 1
        TFS1.DEV1(18) = 1
        TFS1.DEV1(19) = 0
        TFS1.DEV1(20) = 1
        TFS1.DEV1(21) = 1

        TFS1.TrialNumber = 21

        ' Same state the staircase leaves when it ends: going down with eight turnpoints, in phase
        ' 1.
        Direction = "down"
        TurnpointNumber = 8
        ExperimentType = 1
        ' Number of correct answers in the fixed-deviation phase that the results form will see.
        TFS1.CorrectResponcesType2 = 33


        ' Results form opened on the data set above.
        Dim Fn2 As New TFS1FinalRes
        Me.Hide()
        Fn2.Show()

    End Sub


    '==============================================================================
    Private Sub KeyBoardButton_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles KeyBoardButton.KeyDown

        ' Keypad answers: NumPad1 and NumPad2 take the same steps as the two answer buttons, but
        ' only while KeyboardActive is True.
        If KeyboardActive Then

            Dim i, WaitTime, WaitTime10 As Integer
            '-------------------------------------------------------------------
            If Not My.Computer.Keyboard.NumLock Then 'This turns the NumLock ON
                Dim binary_filename As String
                ' NumLock is switched on by an external program in the temp directory so the
                ' keypad sends NumPad key codes.
                binary_filename = InitialChoice.TempDirectory + "\numlock.exe"
                Using numlock_proc As System.Diagnostics.Process = System.Diagnostics.Process.Start(binary_filename, "on")
                End Using
            End If

            ' NumPad1 answers "first interval".
            If e.KeyCode = Keys.NumPad1 Then
                ' Cleared at once, so further key presses are ignored until the next trial has
                ' played.
                KeyboardActive = False

                Response = 1
                ResponseButton1.Enabled = False
                ResponseButton2.Enabled = False

                ' Counted down exactly as in the button handlers.
                InitialPairs = InitialPairs - 1
                WaitTime = 50
                QuestionTextBox.Visible = False


                If SignalInterval = 1 Then
                    '
                    FeedbackTextBox.Text = ""
                    FeedbackTextBox.Show()
                    FeedbackTextBox.Refresh()
                    FeedbackTextBox.Text = "CORRECT"
                    FeedbackTextBox.Refresh()

                    For i = 1 To 3
                        ExtraFunctions.pause(WaitTime)
                        ResponseButton1.BackColor = Color.Lime
                        ResponseButton1.Refresh()
                        ExtraFunctions.pause(WaitTime)
                        ResponseButton1.BackColor = Color.LightGray
                        ResponseButton1.Refresh()
                    Next i

                Else
                    '
                    FeedbackTextBox.Text = ""
                    FeedbackTextBox.Show()
                    FeedbackTextBox.Refresh()
                    FeedbackTextBox.Text = "INCORRECT"
                    FeedbackTextBox.Refresh()

                    For i = 1 To 3
                        ExtraFunctions.pause(WaitTime)
                        ResponseButton1.BackColor = Color.Red
                        ResponseButton1.Refresh()
                        ExtraFunctions.pause(WaitTime)
                        ResponseButton1.BackColor = Color.LightGray
                        ResponseButton1.Refresh()
                    Next i
                    '
                End If
                '
                ExtraFunctions.pause(100)
                ' Lets the feedback redraw before the next trial starts.
                Application.DoEvents()

                If InitialPairs > 0 Then
                    FeedbackTextBox.Visible = False
                    Call Five_initial_trials()
                End If
                '
                If InitialPairs <= 0 Then
                    FeedbackTextBox.Visible = False
                    If Not Response = 0 Then
                        ' Same scoring rule as the buttons: nothing is scored while TrialNumber is
                        ' 2.
                        If Not TFS1.TrialNumber = 2 Then Call ResponseAnalysis(Response)
                    End If
                    If ExtraCounter < 1 Then
                        Call GenerateSignals()
                    Else
                        FeedbackTextBox.Visible = False

                        MainExperimentType2(Response)
                    End If
                End If
            End If

            ' NumPad2 answers "second interval"; the two tests are exclusive because one key event
            ' carries one key code.
            If e.KeyCode = Keys.NumPad2 Then
                KeyboardActive = False
                WaitTime10 = 50
                ' Counted down exactly as in the button handlers.
                InitialPairs = InitialPairs - 1

                Response = 2
                ResponseButton1.Enabled = False
                ResponseButton2.Enabled = False
                QuestionTextBox.Visible = False
                ExtraFunctions.pause(1)

                ' Correct only if the deviated sequence was placed second.
                If SignalInterval = 2 Then
                    '
                    FeedbackTextBox.Text = ""
                    FeedbackTextBox.Show()
                    FeedbackTextBox.Refresh()
                    FeedbackTextBox.Text = "CORRECT"
                    FeedbackTextBox.Refresh()


                    For i = 1 To 3
                        ExtraFunctions.pause(WaitTime10)
                        ResponseButton2.BackColor = Color.Lime
                        ResponseButton2.Refresh()
                        ExtraFunctions.pause(WaitTime10)
                        ResponseButton2.BackColor = Color.LightGray
                        ResponseButton2.Refresh()
                    Next i

                Else
                    '
                    FeedbackTextBox.Text = ""
                    FeedbackTextBox.Show()
                    FeedbackTextBox.Refresh()
                    FeedbackTextBox.Text = "INCORRECT"
                    FeedbackTextBox.Refresh()

                    For i = 1 To 3

                        ExtraFunctions.pause(WaitTime10)
                        ResponseButton2.BackColor = Color.Red
                        ResponseButton2.Refresh()
                        ExtraFunctions.pause(WaitTime10)
                        ResponseButton2.BackColor = Color.LightGray
                        ResponseButton2.Refresh()
                    Next i
                End If

                ResponseButton2.Refresh()
                ExtraFunctions.pause(100)

                If InitialPairs > 0 Then
                    FeedbackTextBox.Visible = False
                    Call Five_initial_trials()
                End If

                If InitialPairs <= 0 Then
                    FeedbackTextBox.Visible = False
                    If Not Response = 0 Then
                        ' Same scoring rule as the buttons.
                        If Not TFS1.TrialNumber = 2 Then Call ResponseAnalysis(Response)
                    End If
                    ' ExtraCounter chooses the phase for the next trial.
                    If ExtraCounter < 1 Then
                        Call GenerateSignals()
                    Else
                        FeedbackTextBox.Visible = False
                        Call MainExperimentType2(Response)
                    End If
                End If
            End If

        End If

    End Sub
    '==============================================================================
    Private Sub KeyBoardButton_Click(sender As Object, e As System.EventArgs) Handles KeyBoardButton.Click

        ' Only when NumLock is off does a click switch it on and turn keypad mode on; the repeated
        ' PerformClick calls after each trial therefore change nothing while NumLock stays on.
        If Not My.Computer.Keyboard.NumLock Then 'This turns the NumLock ON
            Dim binary_filename As String
            binary_filename = InitialChoice.TempDirectory + "\numlock.exe"
            Using numlock_proc As System.Diagnostics.Process = System.Diagnostics.Process.Start(binary_filename, "on")
            End Using
            ' Enables keypad answers and the refocusing of this button after every trial.
            KeyboardActive = True
            KeyboardButtonPressed = True
        End If
    End Sub
    ''' <summary>
    ''' Same fixed turnpoints and 21 trial records as Great_cheet, then opens the results form;
    ''' unlike Great_cheet it leaves TFS1.CorrectResponcesType2 unchanged.
    ''' </summary>
    Private Sub GCButton1_Click(sender As Object, e As EventArgs) Handles GCButton1.Click

        '--------------------------------------------------------------------
        TFS1.Visible = True
        TFS1.TopMost = True
        ' Turnpoints(1) is set twice here; the later value 17 is the one kept.
        TFS1.Turnpoints(1) = 20 ' to fill the index out
        TFS1.Turnpoints(2) = 60 ' The frequencies that the turnpoints represent
        '---------------------------------------------------------------------
        TFS1.Turnpoints(1) = 17
        TFS1.Turnpoints(3) = 40
        ' This is needed for threshold calculations and drawing subProcedures
        TFS1.Turnpoints(4) = 22
        TFS1.Turnpoints(5) = 18
        TFS1.Turnpoints(6) = 44
        TFS1.Turnpoints(7) = 18
        TFS1.Turnpoints(8) = 44

        ' Must match the 21 DEV and DEV1 entries filled below.
        TFS1.TrialNumber = 21

        TFS1.DEV(1) = 100
        TFS1.DEV(2) = 100
        TFS1.DEV(3) = 100
        TFS1.DEV(4) = 100
        TFS1.DEV(5) = 51.2
        TFS1.DEV(6) = 80
        TFS1.DEV(7) = 100
        TFS1.DEV(8) = 100
        TFS1.DEV(9) = 80

        TFS1.DEV(10) = 80
        TFS1.DEV(11) = 64
        TFS1.DEV(12) = 80
        TFS1.DEV(13) = 80
        TFS1.DEV(14) = 64
        TFS1.DEV(15) = 80
        TFS1.DEV(16) = 80
        TFS1.DEV(17) = 100
        TFS1.DEV(18) = 100
        TFS1.DEV(19) = 80
        TFS1.DEV(20) = 100
        TFS1.DEV(21) = 100


        TFS1.DEV1(1) = 0
        TFS1.DEV1(2) = 0
        TFS1.DEV1(3) = 1
        TFS1.DEV1(4) = 1
        TFS1.DEV1(5) = 0
        TFS1.DEV1(6) = 0
        TFS1.DEV1(7) = 1
        TFS1.DEV1(8) = 1
        TFS1.DEV1(9) = 1

        TFS1.DEV1(10) = 1
        TFS1.DEV1(11) = 0
        TFS1.DEV1(12) = 1
        TFS1.DEV1(13) = 1
        TFS1.DEV1(14) = 0
        TFS1.DEV1(15) = 1
        TFS1.DEV1(16) = 0
        TFS1.DEV1(17) = 1
        TFS1.DEV1(18) = 1
        TFS1.DEV1(19) = 0
        TFS1.DEV1(20) = 1
        TFS1.DEV1(21) = 1

        TFS1.TrialNumber = 21

        ' Leaves the staircase state as a finished phase 1 run with eight turnpoints.
        Direction = "down"
        TurnpointNumber = 8
        ExperimentType = 1


        Dim Fn2 As New TFS1FinalRes
        Me.Hide()
        Fn2.Show()

    End Sub

    ''' <summary>
    ''' This button is shown only when the program was started with exactly three command-line
    ''' arguments (see Load).
    ''' </summary>
    Private Sub GCButton2_Click(sender As Object, e As EventArgs) Handles GCButton2.Click
        'THIS SHOULD ONLY BE USED WHEN EXPERIMENT TYPE 1 (THRESHOLD DETERMINATION HAS BEEN DONE!!!)
        'This procedure made as a way for continuing a crashed experiment, which is of a special kind!!

        ExperimentType = 2
        ' The fixed-phase correct count is restored from the value InitialChoice kept, so the
        ' results form sees that count.
        TFS1.CorrectResponcesType2 = InitialChoice.CorrectResponcesType2_temp

        TFS1.Enabled = True

        ' TFS1 is enabled and then hidden, and the results form is opened directly.
        TFS1.Hide()

        Dim Fn2 As New TFS1FinalRes
        Me.Hide()
        Fn2.Show()


    End Sub

    Private Function SinglePieceGenerationForTellalia(ByVal PHASE, ByVal Deviation) As Double()

        '------------------------------------------------------------------------------------------------
        ' Calculating the number of samples needed
        '------------------------------------------------------------------------------------------------
        Dim FM As Integer                       ' FM = number of the component
        Dim w1, BandpassFilterRoving As Double  ' w1 = F0
        Dim k, NumberOfSamples1 As Integer
        Dim Signal() As Double
        Dim TrimmedSignal() As Double
        Dim i As Double

        Dim Dev As Double = Convert.ToDouble(Deviation)
        Dim Fs As Double = Convert.ToDouble(SamplingRate)
        w1 = Convert.ToDouble(FundamentalFrequency)

        ' Same sample count as SinglePieceGeneration: the piece length plus NumberOfCoefficients
        ' for the filter run-in.
        NumberOfSamples1 = Int(TFS1.sig_dur_TFS1 * Fs) + NumberOfCoefficients
        ReDim Signal(NumberOfSamples1)
        ReDim TrimmedSignal(NumberOfSamples1 - NumberOfCoefficients)

        If InitialChoice.TFS1PracticeButtonPressed Then
            FM = 1
            w1 = Convert.ToDouble(TFS1.LowestComponentInPassband)
            ' Practice mode ignores the phase array and plays a single sine at
            ' LowestComponentInPassband + Dev Hz.
            For k = 1 To NumberOfSamples1 - NumberOfCoefficients
                i = k / Fs
                TrimmedSignal(k) = Math.Sin(TwoPi * (w1 * FM + Dev) * i)
            Next k
        Else

            For FM = 1 To NumberOfComponents

                For k = 1 To NumberOfSamples1
                    i = k / Fs
                    ' Every harmonic is shifted by the same Dev Hz; the array must hold an entry
                    ' for every index up to NumberOfComponents.
                    Signal(k) = Signal(k) + Math.Sin(TwoPi * (w1 * FM + Dev) * i + PHASE(FM))
                Next k  ' end of signal generation (k-loop)
            Next FM     ' end of tone componets loop (FM-loop)
            '------------------------------------------------------------------------------------------------
            ' Filtering, getting rid of filter ramps
            '-----------------------------------------------------------------------------------------------
            Signal = FiltersAndFFT.Filtering(Signal, Coeffs)
            ' Drops the first NumberOfCoefficients filtered samples, as in SinglePieceGeneration.
            For k = 0 To TrimmedSignal.Length - 1

                TrimmedSignal(k) = Signal(k + NumberOfCoefficients)
            Next k
        End If

        ' Ramps are applied before the RMS scaling below.
        ExtraFunctions.Hanning(SamplingRate, TrimmedSignal, TFS1.TFS1Ramps)
        '----------------------------------------------------------------------------
        ' Signal roving is applied here
        '----------------------------------------------------------------------------

        BandpassFilterRoving = (2 * Rnd() - 1) * InitialChoice.LevelRoving

        ' Roving only in practice mode, uniform within ±LevelRoving dB; Rnd is drawn in both
        ' modes.
        If InitialChoice.TFS1PracticeButtonPressed = True Then
            ExtraFunctions.Normalize_RMS(TrimmedSignal, InitialChoice.UZero * 10 ^ ((SignalLevel + BandpassFilterRoving) / 20))
        Else
            ExtraFunctions.Normalize_RMS(TrimmedSignal, InitialChoice.UZero * 10 ^ ((SignalLevel) / 20))
        End If

        Return TrimmedSignal

    End Function

End Class
