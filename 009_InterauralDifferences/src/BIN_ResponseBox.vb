' Runs a two-interval forced-choice test of interaural level or time differences. Each trial
' writes a stereo "#.wav" and plays it through a DirectSound secondary buffer, lighting the button
' of the interval being heard, then waits for a click or a numpad key. Answer handlers show
' feedback and start the next trial themselves, so trials chain through nested calls.
' Two_initial_trials plays the first trials while InitialPairs counts down. After that,
' ResponseAnalysis steps Phase and records turnpoints, and BIN_MainExperimentType2 plays trials
' until the turnpoint total is reached and FinalCalculationType2 summarises them.
Imports System.Windows.Forms
Imports System.IO
Imports Microsoft.DirectX.DirectSound
Imports CoreAudioApi

Public Class BIN_ResponseBox
    ''' <summary>
    ''' 2π at double precision. In ILD mode it is also added as a phase offset, which leaves a sine
    ''' unchanged because it is one whole cycle.
    ''' </summary>
    Private Const TwoPi As Double = 6.283185307179586
    ''' <summary>
    ''' Practice trials left before the staircase. It is Shared, counted down by the answer
    ''' handlers, and set to 3 again on Load.
    ''' </summary>
    Public Shared InitialPairs As Integer = 3
    ''' <summary>
    ''' Direction of the last step of Phase, "down" or "up"; ResponseAnalysis records a turnpoint
    ''' where this reverses. Starting at "down" means the first downward step is not a turnpoint.
    ''' </summary>
    Public Direction As String = "down"
    Public SmallStep As Double = 1.25
    Public Answer As String
    ''' <summary>
    ''' Starts as "Incorrect" so a first wrong answer cannot be a turnpoint, since ResponseAnalysis
    ''' only records one on a wrong answer that follows a correct one.
    ''' </summary>
    Public PreviousAnswer As String = "Incorrect"
    ''' <summary>
    ''' Value under test, passed to CALRELIN_BIN every trial. ResponseAnalysis divides or multiplies
    ''' it by BIN_MAIN.StepStep and caps it at BIN_MAIN.StartingPhaseShift, its starting value.
    ''' </summary>
    Public Phase As Double = BIN_MAIN.StartingPhaseShift
    ''' <summary>
    ''' Interval (1 or 2) that carries the difference. Int(2 * Rnd() + 1) gives 1 for Rnd() below
    ''' 0.5 and 2 otherwise, because Rnd() stays below 1.
    ''' </summary>
    Public SignalINterval As Integer
    Public Response As Integer
    ''' <summary>
    ''' Correct answers since the last step. Reaching BIN_MAIN.TotalNumberOfCorrectAnswers makes
    ''' Phase smaller. It is reset to 0 after a step down, after a wrong answer that follows a
    ''' correct one, and at the end of Two_initial_trials.
    ''' </summary>
    Public NumberOfCOrrectAnswers As Integer
    Public TrialNumberType2 As Integer
    ''' <summary>
    ''' DirectSound device created with the form and kept. Each trial sets its cooperative level and
    ''' builds a fresh SecondaryBuffer on it.
    ''' </summary>
    Public Sounddevice As New Device
    ''' <summary>
    ''' Buffer for the current trial, loaded from "#.wav" and disposed once playback has stopped.
    ''' </summary>
    Public SignalBuffer As SecondaryBuffer
    ''' <summary>
    ''' Length of one interval: four pieces of BIN_MAIN.sig_dur_TFS_LF with three BIN_MAIN.Inner_isi
    ''' gaps, so 0.1 and 0.05 give 0.55. It is Shared and computed again on Load, which picks up
    ''' BIN_MAIN values set after this initializer ran.
    ''' </summary>
    Public Shared sig_dur_total As Double = 4 * BIN_MAIN.sig_dur_TFS_LF + 3 * BIN_MAIN.Inner_isi
    ''' <summary>
    ''' Turnpoints recorded so far. It indexes BIN_MAIN.Turnpoints and picks the marker in
    ''' IADiffGreenSlider, and the staircase ends when it reaches BIN_MAIN.TotalNumberOfTurnpoints.
    ''' </summary>
    Protected TurnpointNumber As Integer = 0
    Private NoTurnPointCounter As Integer = 0
    Private ExtraCounter As Integer = 0
    Private MaxNoTurnPointCounter As Integer = 2
    Private Overfloat As Boolean = False
    ''' <summary>
    ''' True while answers come from the numeric keypad. After each trial the code then focuses
    ''' KeyBoardButton so that its KeyDown handler receives the keys.
    ''' </summary>
    Protected KeyboardButtonPressed As Boolean = False
    ''' <summary>
    ''' Set only around the PerformClick calls. When NumLock is already on, this makes
    ''' KeyBoardButton_Click leave keyboard mode as it is instead of switching it off.
    ''' </summary>
    Private Flag As Boolean = False
    ''' <summary>
    ''' Prepares a session: resets the counters and InitialPairs, keeps BIN_MAIN visible but
    ''' disabled, runs numlock.exe with "off", clears the markers and plays the first trial. Show
    ''' comes before Two_initial_trials because that call blocks until playback ends, and the
    ''' buttons must already be on screen while it lights them.
    ''' </summary>
    Sub BIN_ResponseBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        sig_dur_total = 4 * BIN_MAIN.sig_dur_TFS_LF + 3 * BIN_MAIN.Inner_isi
        Text = "Response Box : " & BIN_MAIN.Method & " and " & BIN_MAIN.Procedure & " procedure"
        ' GCButton1 fills in fixed results without playing any trials, so it is shown only when
        ' BIN_MAIN.calrelin is set.
        If BIN_MAIN.calrelin = True Then GCButton1.Visible = True Else GCButton1.Visible = False
        Refresh()
        Show()
        BIN_MAIN.Visible = True
        BIN_MAIN.Enabled = False
        BIN_MAIN.TopMost = False
        BIN_MAIN.OverTextBox.Visible = False
        BIN_MAIN.Refresh()
        NumberOfCOrrectAnswers = 0
        ' TrialNumber indexes BIN_MAIN.DEV, so restarting it at 0 makes this session's first trial
        ' DEV(1).
        BIN_MAIN.TrialNumber = 0
        Refresh()
        ' Keeps the response box above BIN_MAIN, whose TopMost was cleared above.
        TopMost = True
        InitialChoiceIA.MyExtraCounter = 0
        ' Restoring the count here gives each session the same number of initial trials.
        InitialPairs = 3
        Dim path As String
        path = InitialChoiceIA.TempDirectory & "\numlock.exe"
        ' Starts numlock.exe from the temp directory with "off". The Using block only disposes the
        ' Process object; it does not wait for the program to exit.
        Using Numlock As Process = Process.Start(path, "off")
        End Using

        IADiffGreenSliderOff()
        Two_initial_trials()
    End Sub
    ''' <summary>
    ''' Stops the session and hands control back to BIN_MAIN. Keyboard mode is turned off, the
    ''' markers are hidden and BIN_MAIN is re-enabled: practice mode for ILD only, non-practice mode
    ''' for ITD only. With both or neither flag set, neither mode call runs.
    ''' </summary>
    Private Sub BreakButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BreakButton.Click
        Dim path As String
        path = InitialChoiceIA.TempDirectory & "\numlock.exe"
        Using Numlock As Process = Process.Start(path, "off")
        End Using
        ' Refreshes the noise generator's random array for the sampling rate and piece length, as
        ' each answer handler also does before the next stimulus.
        BIN_NoiseGeneration.GetRandomArray(InitialChoiceIA.SamplingRate, BIN_MAIN.sig_dur_TFS_LF)
        InitialChoiceIA.KeyBoardActive = False
        KeyboardButtonPressed = False
        BIN_MAIN.OverTextBox.Visible = False
        IADiffGreenSliderOff()
        Hide()
        BIN_MAIN.Button1.Enabled = True
        BIN_MAIN.Visible = True
        BIN_MAIN.Enabled = True
        BIN_MAIN.TopMost = True
        If InitialChoiceIA.PomiarILD = True And InitialChoiceIA.PomiarITD = False Then BIN_MAIN.BINPracticeMode()
        If InitialChoiceIA.PomiarITD = True And InitialChoiceIA.PomiarILD = False Then BIN_MAIN.BINNonPracticeMode()
        BIN_MAIN.Refresh()
    End Sub
    ''' <summary>
    ''' Builds one piece of Int(BIN_MAIN.sig_dur_TFS_LF * fs) samples, a sine or a noise band, then
    ''' ramps it and scales it to HeadphonesLevelCorrection + Level. PhaseShift moves the piece in
    ''' time only in ITD mode; in ILD mode the ear difference arrives only through Level. If both or
    ''' neither of PomiarILD and PomiarITD are set, no branch runs and the zero-filled array is
    ''' ramped and scaled.
    ''' </summary>
    Function SinglePieceGeneration_BIN(ByVal PhaseShift, ByVal Level, ByVal Ramps) As Double()
        Dim bin_frq_in_kHz = CDbl(BIN_MAIN.ToneFrequency)
        Dim fs As Double = CDbl(InitialChoiceIA.SamplingRate)
        Dim te As Integer = Int(BIN_MAIN.sig_dur_TFS_LF * fs)
        ' sw has te + 1 elements, 0 to te. The sine loops fill 1 to te, so sample 0 stays 0.
        Dim sw(te) As Double
        Dim phi As Double
        If InitialChoiceIA.PomiarILD = True And InitialChoiceIA.PomiarITD = False Then
            phi = TwoPi
            If InitialChoiceIA.SignalTypeIA = "SINE" Then
                For n = 1 To te
                    Dim t As Double = n / fs
                    sw(n) += (Math.Sin((TwoPi * bin_frq_in_kHz * t) + phi))
                Next
            End If
            If InitialChoiceIA.SignalTypeIA = "BN" Then
                ' TimeShift is shared; setting it to 0 gives the ILD noise no time shift. The
                ' noise call returns a new array that replaces sw.
                InitialChoiceIA.TimeShift = 0
                sw = BIN_NoiseGeneration.TimeShiftedBandOfNoise(InitialChoiceIA.SamplingRate, InitialChoiceIA.SamplingRate / 4, InitialChoiceIA.TimeShift, BIN_MAIN.sig_dur_TFS_LF, "CON", 23900)
            End If
            ' Same call as "BN" but with BIN_MAIN.ToneFrequency and BIN_MAIN.BandwidthIA in place
            ' of SamplingRate / 4 and 23900.
            If InitialChoiceIA.SignalTypeIA = "NB" Then InitialChoiceIA.TimeShift = 0 : sw = BIN_NoiseGeneration.TimeShiftedBandOfNoise(InitialChoiceIA.SamplingRate, BIN_MAIN.ToneFrequency, InitialChoiceIA.TimeShift, BIN_MAIN.sig_dur_TFS_LF, "CON", BIN_MAIN.BandwidthIA)
        End If
        If InitialChoiceIA.PomiarITD = True And InitialChoiceIA.PomiarILD = False Then
            If InitialChoiceIA.SignalTypeIA = "SINE" Then
                For n = 1 To te
                    ' PhaseShift is divided by 1000 and added to the sample time n / fs. For
                    ' example, PhaseShift 0.5 adds 0.0005, which at ToneFrequency 500 is a quarter
                    ' cycle (2π · 500 · 0.0005 = π/2).
                    Dim t As Double = (n / fs) + (PhaseShift / 1000)
                    sw(n) += (Math.Sin((TwoPi * bin_frq_in_kHz * t)))
                Next
            End If
            ' In ITD mode the noise gets the same PhaseShift / 1000 shift, passed through the
            ' shared TimeShift.
            If InitialChoiceIA.SignalTypeIA = "BN" Then InitialChoiceIA.TimeShift = PhaseShift / 1000 : sw = BIN_NoiseGeneration.TimeShiftedBandOfNoise(InitialChoiceIA.SamplingRate, InitialChoiceIA.SamplingRate / 4, InitialChoiceIA.TimeShift, BIN_MAIN.sig_dur_TFS_LF, "CON", 23900)
            ' The ITD narrow band passes "FRO" where each of the other three noise calls passes
            ' "CON".
            If InitialChoiceIA.SignalTypeIA = "NB" Then InitialChoiceIA.TimeShift = PhaseShift / 1000 : sw = BIN_NoiseGeneration.TimeShiftedBandOfNoise(InitialChoiceIA.SamplingRate, BIN_MAIN.ToneFrequency, InitialChoiceIA.TimeShift, BIN_MAIN.sig_dur_TFS_LF, "FRO", BIN_MAIN.BandwidthIA)
        End If
        ' Ramp length comes from BIN_MAIN.Ramps_bin. Ramping happens before the level scaling.
        ExtraFunctions.Hanning(InitialChoiceIA.SamplingRate, sw, BIN_MAIN.Ramps_bin)
        ' Level offsets added by the louder-first and softer-first builders reach the signal only
        ' here, as part of Level.
        DalroLix.NormalizeLevelToExpectedValue(sw, InitialChoiceIA.HeadphonesLevelCorrection + Level)
        Return sw
    End Function

    ''' <summary>
    ''' Builds an interval with no difference: four pieces, each from its own call with shift 0 at
    ''' the same Level, separated by BIN_MAIN.Inner_isi of silence.
    ''' </summary>
    Function MakeNoneSIStimulus_BIN(ByVal Phase, ByVal Level, ByVal Ramps) As Double()
        Dim N_total As Integer = Int(InitialChoiceIA.SamplingRate * sig_dur_total)
        Dim N_one As Integer = Int(BIN_MAIN.sig_dur_TFS_LF * InitialChoiceIA.SamplingRate)
        Dim s1(N_one) As Double
        Dim N_internal As Integer = Int(InitialChoiceIA.SamplingRate * (BIN_MAIN.sig_dur_TFS_LF + BIN_MAIN.Inner_isi))
        Dim s2(N_internal) As Double
        Dim N_separation As Integer = Int(InitialChoiceIA.SamplingRate * BIN_MAIN.Inner_isi)
        ' s has N_total + 1 elements. Example with fs 48000, piece 0.1 and gap 0.05: N_one 4800,
        ' N_separation 2400, N_internal 7200, N_total 26400.
        Dim s(N_total) As Double
        s1 = SinglePieceGeneration_BIN(0, Level, Ramps)
        ' The first piece fills s(0) to s(N_one - 1); the three later blocks each put a gap before
        ' their piece.
        For n As Integer = 0 To N_one - 1
            s(n) = s1(n)
        Next
        For k = 1 To 3
            s1 = SinglePieceGeneration_BIN(0, Level, Ramps)
            For t As Integer = 0 To N_one - 1
                ' s2 is reused for all three blocks. Only indices from N_separation up are
                ' written, so its first N_separation samples stay 0 and form the gap.
                s2(t + N_separation) = s1(t)
            Next
            For n As Integer = 0 To N_internal - 1
                ' Block k starts at N_one + (k - 1) * N_internal - 1. With the numbers above, k =
                ' 3 writes indices 19199 to 26398, inside s(26400).
                s(N_one + n + (k - 1) * N_internal - 1) = s2(n)
            Next
        Next
        Return s
    End Function

    ''' <summary>
    ''' Builds the interval that carries the difference. Pieces 1 and 3 use shift 0 and pieces 2 and
    ''' 4 use Phase, so the shift alternates off and on. The layout matches MakeNoneSIStimulus_BIN.
    ''' In ILD mode SinglePieceGeneration_BIN ignores the shift, so this interval then differs only
    ''' through Level.
    ''' </summary>
    Function MakeSIStimulus_BIN(ByVal Phase, ByVal Level, ByVal Ramps) As Double()
        Dim N_total As Integer = Int(InitialChoiceIA.SamplingRate * sig_dur_total)
        Dim N_one As Integer = Int(BIN_MAIN.sig_dur_TFS_LF * InitialChoiceIA.SamplingRate)
        Dim s1(N_one) As Double
        Dim N_internal As Integer = Int(InitialChoiceIA.SamplingRate * (BIN_MAIN.sig_dur_TFS_LF + BIN_MAIN.Inner_isi))
        Dim s2(N_internal) As Double
        Dim N_separation As Integer = Int(InitialChoiceIA.SamplingRate * BIN_MAIN.Inner_isi)
        Dim s(N_total) As Double
        s1 = SinglePieceGeneration_BIN(0, Level, Ramps)
        For n As Integer = 0 To N_one - 1
            s(n) = s1(n)
        Next
        For k = 1 To 3
            ' k covers pieces 2 to 4, so k = 2 is the third piece, which goes back to no shift.
            If k = 2 Then
                s1 = SinglePieceGeneration_BIN(0, Level, Ramps)
            Else
                s1 = SinglePieceGeneration_BIN(Phase, Level, Ramps)
            End If
            For t As Integer = 0 To N_one - 1
                s2(t + N_separation) = s1(t)
            Next
            For n As Integer = 0 To N_internal - 1
                s(N_one + n + (k - 1) * N_internal - 1) = s2(n)
            Next
        Next
        Return s
    End Function
    ''' <summary>
    ''' Level-alternating interval for one ear. Pieces 1 and 3 are at Level + Phase / 2 and pieces 2
    ''' and 4 at Level - Phase / 2, with Phase also passed as their shift. Example: Level 60 and
    ''' Phase 4 give 62, 58, 62, 58. Paired with the softer-first builder on the other ear, the ear
    ''' difference is Phase and flips sign from piece to piece.
    ''' </summary>
    Function MakeSIStimulus_BIN_LeftLouderFirst(ByVal Phase, ByVal Level, ByVal Ramps) As Double()
        Dim N_total As Integer = Int(InitialChoiceIA.SamplingRate * sig_dur_total)
        Dim N_one As Integer = Int(BIN_MAIN.sig_dur_TFS_LF * InitialChoiceIA.SamplingRate)
        Dim s1(N_one) As Double
        Dim N_internal As Integer = Int(InitialChoiceIA.SamplingRate * (BIN_MAIN.sig_dur_TFS_LF + BIN_MAIN.Inner_isi))
        Dim s2(N_internal) As Double
        Dim N_separation As Integer = Int(InitialChoiceIA.SamplingRate * BIN_MAIN.Inner_isi)
        Dim s(N_total) As Double
        s1 = SinglePieceGeneration_BIN(0, Level + 0.5 * Phase, Ramps)
        For n As Integer = 0 To N_one - 1
            s(n) = s1(n)
        Next
        For k = 1 To 3
            If k = 2 Then
                s1 = SinglePieceGeneration_BIN(0, Level + 0.5 * Phase, Ramps)
            Else
                s1 = SinglePieceGeneration_BIN(Phase, Level - 0.5 * Phase, Ramps)
            End If
            For t As Integer = 0 To N_one - 1
                s2(t + N_separation) = s1(t)
            Next
            For n As Integer = 0 To N_internal - 1
                s(N_one + n + (k - 1) * N_internal - 1) = s2(n)
            Next
        Next
        Return s
    End Function
    ''' <summary>
    ''' Mirror of the louder-first builder: Level 60 and Phase 4 give 58, 62, 58, 62, so the two
    ''' builders on opposite ears differ by 4 at each piece.
    ''' </summary>
    Function MakeSIStimulus_BIN_LeftSofterFirst(ByVal Phase, ByVal Level, ByVal Ramps) As Double()
        Dim N_total As Integer = Int(InitialChoiceIA.SamplingRate * sig_dur_total)
        Dim N_one As Integer = Int(BIN_MAIN.sig_dur_TFS_LF * InitialChoiceIA.SamplingRate)
        Dim s1(N_one) As Double
        Dim N_internal As Integer = Int(InitialChoiceIA.SamplingRate * (BIN_MAIN.sig_dur_TFS_LF + BIN_MAIN.Inner_isi))
        Dim s2(N_internal) As Double
        Dim N_separation As Integer = Int(InitialChoiceIA.SamplingRate * BIN_MAIN.Inner_isi)
        Dim s(N_total) As Double
        s1 = SinglePieceGeneration_BIN(0, Level - 0.5 * Phase, Ramps)
        For n As Integer = 0 To N_one - 1
            s(n) = s1(n)
        Next
        For k = 1 To 3
            If k = 2 Then
                s1 = SinglePieceGeneration_BIN(0, Level - 0.5 * Phase, Ramps)
            Else
                s1 = SinglePieceGeneration_BIN(Phase, Level + 0.5 * Phase, Ramps)
            End If
            For t As Integer = 0 To N_one - 1
                s2(t + N_separation) = s1(t)
            Next
            For n As Integer = 0 To N_internal - 1
                s(N_one + n + (k - 1) * N_internal - 1) = s2(n)
            Next
        Next
        Return s
    End Function

    ''' <summary>
    ''' Writes one trial's stereo file "#.wav": two intervals of sig_dur_total separated by
    ''' BIN_MAIN.isi, with the difference in interval SignalInterval and none in the other. Combo
    ''' index 0 gives level alternation through the louder-first and softer-first builders. Any
    ''' other index splits Phase as -Phase / 2 and +Phase / 2 between the ears through
    ''' MakeSIStimulus_BIN. It must run before a SecondaryBuffer loads the file, and it returns True
    ''' on every path.
    ''' </summary>
    Function CALRELIN_BIN(ByVal SignalInterval As Integer, ByVal Phase As Double, ByVal Level_L As Double, ByVal Level_R As Double, ByVal Ramps As Double) As Boolean
        Dim sL(), sR() As Double
        Dim N_total As Integer
        Dim sL1(), sR1(), sL2(), sR2() As Double
        Dim TotalRMS As Double = 0
        ' Example: fs 48000, sig_dur_total 0.55 and isi 0.5 give N_total 76800 and L 50400. An
        ' interval array has 26401 elements, so the second interval ends at index 76800, inside
        ' channels sized N_total + 2.
        N_total = Int(InitialChoiceIA.SamplingRate * (2 * CDbl(sig_dur_total) + BIN_MAIN.isi))
        Dim L As Integer = Int(CInt(InitialChoiceIA.SamplingRate) * (CDbl(sig_dur_total) + CDbl(BIN_MAIN.isi)))
        ReDim sL(N_total + 2)
        ReDim sR(N_total + 2)
        ReDim sL1((Int(InitialChoiceIA.SamplingRate * sig_dur_total)))
        InitialChoiceIA.BINPracticingButtonPressed = True
        If BIN_MAIN.MainChoiceComboBox.SelectedIndex = 0 Then
            ' X (1 or 2) picks at random which ear gets the louder-first pattern in each interval.
            Dim X As Integer = Int(2 * Rnd() + 1)
            Console.WriteLine("Phase!!!=" & Phase & "   L=" & Level_L & "   R=" & Level_R)

            If X = 1 Then 'LEFT LOUDER FIRST 
                'LEFT CHANNEL
                If SignalInterval = 1 Then
                    sL1 = MakeSIStimulus_BIN_LeftLouderFirst(Phase, Level_L, Ramps)
                    ' The first interval is copied in from index 1, skipping the builder's sample
                    ' 0, so channel sample 0 stays 0. The second interval starts at L, leaving
                    ' silence between the two.
                    For n2 As Integer = 1 To sL1.Length - 1 : sL(n2) = sL1(n2) : Next
                    sL2 = MakeNoneSIStimulus_BIN(0, Level_L, Ramps)
                    For n2 As Integer = L To (L + sL2.Length - 1) : sL(n2) = sL2(n2 - L) : Next
                Else
                    sL2 = MakeNoneSIStimulus_BIN(0, Level_L, Ramps)
                    For n2 As Integer = 1 To sL2.Length - 1 : sL(n2) = sL2(n2) : Next
                    sL1 = MakeSIStimulus_BIN_LeftSofterFirst(Phase, Level_L, Ramps)
                    For n2 As Integer = L To (L + sL1.Length - 1) : sL(n2) = sL1(n2 - L) : Next
                End If
                'RIGHT CHANNEL
                If SignalInterval = 1 Then
                    sR1 = MakeSIStimulus_BIN_LeftSofterFirst(Phase, Level_R, Ramps)
                    For n2 As Integer = 1 To sR1.Length - 1 : sR(n2) = sR1(n2) : Next
                    sR2 = MakeNoneSIStimulus_BIN(0, Level_R, Ramps)
                    For n2 As Integer = L To (L + sR1.Length - 1) : sR(n2) = sR2(n2 - L) : Next
                Else
                    sR2 = MakeNoneSIStimulus_BIN(0, Level_R, Ramps)
                    For n2 As Integer = 1 To sR2.Length - 1 : sR(n2) = sR2(n2) : Next
                    sR1 = MakeSIStimulus_BIN_LeftLouderFirst(Phase, Level_R, Ramps)
                    For n2 As Integer = L To (L + sR1.Length - 1) : sR(n2) = sR1(n2 - L) : Next
                End If
            Else  'LEFT SOFTER FIRST ;-)
                If SignalInterval = 1 Then
                    sL1 = MakeSIStimulus_BIN_LeftSofterFirst(Phase, Level_L, Ramps)
                    For n2 As Integer = 1 To sL1.Length - 1 : sL(n2) = sL1(n2) : Next
                    sL2 = MakeNoneSIStimulus_BIN(0, Level_L, Ramps)
                    For n2 As Integer = L To (L + sL2.Length - 1) : sL(n2) = sL2(n2 - L) : Next
                Else
                    sL2 = MakeNoneSIStimulus_BIN(0, Level_L, Ramps)
                    For n2 As Integer = 1 To sL2.Length - 1 : sL(n2) = sL2(n2) : Next
                    sL1 = MakeSIStimulus_BIN_LeftLouderFirst(Phase, Level_L, Ramps)
                    For n2 As Integer = L To (L + sL1.Length - 1) : sL(n2) = sL1(n2 - L) : Next
                End If
                'RIGHT CHANNEL
                If SignalInterval = 1 Then
                    sR1 = MakeSIStimulus_BIN_LeftLouderFirst(Phase, Level_R, Ramps)
                    For n2 As Integer = 1 To sR1.Length - 1 : sR(n2) = sR1(n2) : Next
                    sR2 = MakeNoneSIStimulus_BIN(0, Level_R, Ramps)
                    For n2 As Integer = L To (L + sR2.Length - 1) : sR(n2) = sR2(n2 - L) : Next
                Else
                    sR2 = MakeNoneSIStimulus_BIN(0, Level_R, Ramps)
                    For n2 As Integer = 1 To sR2.Length - 1 : sR(n2) = sR2(n2) : Next
                    sR1 = MakeSIStimulus_BIN_LeftSofterFirst(Phase, Level_R, Ramps)
                    For n2 As Integer = L To (L + sR1.Length - 1) : sR(n2) = sR1(n2 - L) : Next
                End If
            End If
        Else 'Procedure
            ' X picks which ear gets -Phase / 2 and which +Phase / 2, so the interaural difference
            ' is Phase with a random sign. For example, Phase 0.6 with X = 1 puts -0.3 on the left
            ' and +0.3 on the right.
            Dim X As Integer = Int(2 * Rnd() + 1)
            If X = 1 Then 'Minus on left
                ' The shared MyExtraCounter is set to 0 before each ear's stimuli are built.
                InitialChoiceIA.MyExtraCounter = 0
                If SignalInterval = 1 Then
                    sL1 = MakeSIStimulus_BIN((-1 * Phase * 0.5), Level_L, Ramps)
                    TotalRMS = ExtraFunctions.RMS(sL1)
                    For n2 As Integer = 1 To sL1.Length - 1 : sL(n2) = sL1(n2) : Next
                    sL2 = MakeNoneSIStimulus_BIN(0, Level_L, Ramps)
                    For n2 As Integer = L To (L + sL2.Length - 1) : sL(n2) = sL2(n2 - L) : Next
                Else  'ProstoSinusy
                    sL1 = MakeNoneSIStimulus_BIN(0, Level_L, Ramps)
                    For n2 As Integer = 1 To sL1.Length - 1 : sL(n2) = sL1(n2) : Next
                    sL2 = MakeSIStimulus_BIN((-1 * Phase * 0.5), Level_L, Ramps)
                    TotalRMS = ExtraFunctions.RMS(sL1)
                    For n2 As Integer = L To (L + sL2.Length - 1) : sL(n2) = sL2(n2 - L) : Next
                End If

                InitialChoiceIA.MyExtraCounter = 0
                If SignalInterval = 1 Then
                    sR1 = MakeSIStimulus_BIN((1 * Phase * 0.5), Level_R, Ramps)
                    For n2 As Integer = 1 To sR1.Length - 1 : sR(n2) = sR1(n2) : Next
                    sR2 = MakeNoneSIStimulus_BIN(0, Level_R, Ramps)
                    For n2 As Integer = L To (L + sR2.Length - 1) : sR(n2) = sR2(n2 - L) : Next
                Else
                    sR1 = MakeNoneSIStimulus_BIN(0, Level_R, Ramps)
                    For n2 As Integer = 1 To sR1.Length - 1 : sR(n2) = sR1(n2) : Next
                    sR2 = MakeSIStimulus_BIN((1 * Phase * 0.5), Level_R, Ramps)
                    For n2 As Integer = L To (L + sR2.Length - 1) : sR(n2) = sR2(n2 - L) : Next
                End If
            Else
                InitialChoiceIA.MyExtraCounter = 0
                If SignalInterval = 1 Then
                    sL1 = MakeSIStimulus_BIN((1 * Phase * 0.5), Level_L, Ramps)
                    TotalRMS = ExtraFunctions.RMS(sL1)
                    For n2 As Integer = 1 To sL1.Length - 1 : sL(n2) = sL1(n2) : Next
                    sL2 = MakeNoneSIStimulus_BIN(0, Level_L, Ramps)
                    For n2 As Integer = L To (L + sL2.Length - 1) : sL(n2) = sL2(n2 - L) : Next
                Else
                    sL1 = MakeNoneSIStimulus_BIN(0, Level_L, Ramps)
                    For n2 As Integer = 1 To sL1.Length - 1 : sL(n2) = sL1(n2) : Next
                    sL2 = MakeSIStimulus_BIN((1 * Phase * 0.5), Level_L, Ramps)
                    TotalRMS = ExtraFunctions.RMS(sL1)
                    For n2 As Integer = L To (L + sL2.Length - 1) : sL(n2) = sL2(n2 - L) : Next
                End If

                InitialChoiceIA.MyExtraCounter = 0
                If SignalInterval = 1 Then
                    sR1 = MakeSIStimulus_BIN((-1 * Phase * 0.5), Level_R, Ramps)
                    For n2 As Integer = 1 To sR1.Length - 1 : sR(n2) = sR1(n2) : Next
                    sR2 = MakeNoneSIStimulus_BIN(0, Level_R, Ramps)
                    For n2 As Integer = L To (L + sR2.Length - 1) : sR(n2) = sR2(n2 - L) : Next
                Else
                    sR1 = MakeNoneSIStimulus_BIN(0, Level_R, Ramps)
                    For n2 As Integer = 1 To sR1.Length - 1 : sR(n2) = sR1(n2) : Next
                    sR2 = MakeSIStimulus_BIN((-1 * Phase * 0.5), Level_R, Ramps)
                    For n2 As Integer = L To (L + sR2.Length - 1) : sR(n2) = sR2(n2 - L) : Next
                End If
            End If
        End If

        ' "#.wav" is a relative name. Setting this directory puts the file where
        ' Two_initial_trials and BIN_MainExperimentType2 load it from, since they set the same
        ' directory.
        Directory.SetCurrentDirectory(InitialChoiceIA.ApplicationRootDirectory)
        ' Bit depth picks the writer. For a SoundCardResolution other than 16 or 24, no file is
        ' written.
        If InitialChoiceIA.SoundCardResolution = 16 Then ExtraFunctions.SaveSignalToWaveFile(sL, sR, "#.wav", CInt(InitialChoiceIA.SamplingRate), "B")
        If InitialChoiceIA.SoundCardResolution = 24 Then ExtraFunctions.SaveSignalTo24BIT_WaveFile(sL, sR, "#.wav", CInt(InitialChoiceIA.SamplingRate))
        Application.DoEvents()
        Return True
    End Function


    ''' <summary>
    ''' Plays one initial trial and leaves the form waiting for an answer. It blocks the UI thread:
    ''' after building the file it polls the write position in busy loops, lighting ResponseButton1
    ''' during the first interval and ResponseButton2 during the second. It then records Phase in
    ''' BIN_MAIN.DEV and enables the answer inputs. The answer handlers call it while InitialPairs
    ''' is above 0.
    ''' </summary>
    Overridable Sub Two_initial_trials()
        Directory.SetCurrentDirectory(InitialChoiceIA.ApplicationRootDirectory)
        Dim WavFileName As String = "#.wav"

        Dim SignalBufferDescription As BufferDescription
        Dim BytesPerFrame As Integer
        ' A new signal interval is drawn for every trial.
        SignalINterval = Int(2 * Rnd() + 1)
        Response = 0
        ResponseButton1.Visible = True
        ResponseButton1.BackColor = Color.LightGray
        ResponseButton1.Refresh()
        ResponseButton2.Visible = True
        ResponseButton2.BackColor = Color.LightGray
        ResponseButton2.Refresh()
        ' Answers stay disabled until playback has ended.
        ResponseButton1.Enabled = False
        ResponseButton2.Enabled = False
        Refresh()
        CALRELIN_BIN(SignalINterval, Phase, BIN_MAIN.SignalLevelInLeftEar, BIN_MAIN.SignalLevelInRightEar, BIN_MAIN.Ramps_bin)
        ' DirectSound needs a cooperative level tied to the form's window before a buffer is
        ' created. Priority is set again on every trial.
        Sounddevice.SetCooperativeLevel(Me.Handle, CooperativeLevel.Priority)
        SignalBufferDescription = New BufferDescription
        SignalBufferDescription.ControlPositionNotify = True
        SignalBufferDescription.CanGetCurrentPosition = True
        ' A static buffer is requested only here; BIN_MainExperimentType2 leaves StaticBuffer at
        ' its default.
        SignalBufferDescription.StaticBuffer = True
        SignalBufferDescription.LocateInSoftware = False
        SignalBufferDescription.StickyFocus = True
        ' With GlobalFocus the buffer stays audible if another window takes focus during playback.
        SignalBufferDescription.GlobalFocus = True
        SignalBufferDescription.ControlPan = True
        ' Bytes per stereo frame: 2 channels x 2 bytes = 4 at 16 bit,
        ' and 6 at 24 bit. The thresholds below multiply it by samples, giving byte offsets that
        ' can be compared with WritePosition.
        BytesPerFrame = Int(2 * InitialChoiceIA.SoundCardResolution / 8)
        Directory.SetCurrentDirectory(InitialChoiceIA.ApplicationRootDirectory)
        SignalBuffer = New SecondaryBuffer(WavFileName, SignalBufferDescription, Sounddevice)
        ' Playback starts 5 bytes into the buffer; BIN_MainExperimentType2 starts at 1.
        SignalBuffer.SetCurrentPosition(5)
        BreakButton.Enabled = False
        KeyBoardButton.Enabled = False
        InitialChoiceIA.KeyBoardActive = False
        Application.DoEvents()
        ' The first argument of Play is a priority, not a position, so playback begins where
        ' SetCurrentPosition put it.
        If Not (SignalBuffer Is Nothing) Then SignalBuffer.Play(0, BufferPlayFlags.Default)

        Dim s As Integer
        ' Normally runs once: the inner loops follow the write position through the trial, and the
        ' Stop at the end clears Playing.
        Do While SignalBuffer.Status.Playing = True
            BreakButton.Enabled = False
            s = SignalBuffer.WritePosition + 1
            ' Byte thresholds are BytesPerFrame * fs * seconds. With 16 bit, fs 48000 and
            ' sig_dur_total 0.55, button 1 stays lit until 4 * 48000 * 0.70 = 134400 bytes.
            Do While (s < (BytesPerFrame * InitialChoiceIA.SamplingRate * (sig_dur_total + 0.15)) And s > 0)
                s = SignalBuffer.WritePosition + 1
                ResponseButton1.Visible = True
                ResponseButton1.BackColor = Color.Blue
                ResponseButton1.Refresh()
                ResponseButton2.Visible = True
                ResponseButton2.BackColor = Color.LightGray
                ResponseButton2.Refresh()
                Refresh()
            Loop
            ' Gap between intervals: both buttons are grey while s is past sig_dur_total + 0.05
            ' and before isi + sig_dur_total + 0.05. The first window ends 0.15 past the interval,
            ' so with isi above 0.1, s is already inside this window when that loop exits.
            Do While (s > (BytesPerFrame * InitialChoiceIA.SamplingRate * (sig_dur_total + 0.05)) And s < (BytesPerFrame * InitialChoiceIA.SamplingRate * (BIN_MAIN.isi + sig_dur_total + 0.05)))
                s = SignalBuffer.WritePosition
                ResponseButton1.BackColor = Color.LightGray
                ResponseButton1.Refresh()
                ResponseButton2.Visible = True
                ResponseButton2.BackColor = Color.LightGray
                ResponseButton2.Refresh()
                Refresh()
            Loop
            ' Second interval: ResponseButton2 is lit while s lies between isi + sig_dur_total and
            ' isi + 2 * sig_dur_total.
            Do While (s > (BytesPerFrame * InitialChoiceIA.SamplingRate * (BIN_MAIN.isi + sig_dur_total)) And s < ((BytesPerFrame * InitialChoiceIA.SamplingRate * (BIN_MAIN.isi + 2 * sig_dur_total))))
                s = SignalBuffer.WritePosition
                ResponseButton1.BackColor = Color.LightGray
                ResponseButton1.Refresh()
                ResponseButton2.Visible = True
                ResponseButton2.BackColor = Color.Blue
                ResponseButton2.Refresh()
                Refresh()
            Loop

            s = SignalBuffer.WritePosition
            ' Busy-waits until the write position reaches the end of the buffer or reads 0.
            Do While (s < SignalBuffer.Caps.BufferBytes And s <> 0)
                s = SignalBuffer.WritePosition
            Loop

            ' Stop clears Status.Playing, which ends the outer loop.
            SignalBuffer.Stop()
        Loop
        SignalBuffer.Stop()
        Application.DoEvents()
        BreakButton.Enabled = True
        KeyBoardButton.Enabled = True
        InitialChoiceIA.KeyBoardActive = True
        ' Every trial creates its own SecondaryBuffer, so this one is released here.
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

        ' TrialNumber is raised before DEV is written, here and in BIN_MainExperimentType2, so
        ' DEV(k) and DEV1(k) (set by ResponseAnalysis) belong to trial k.
        BIN_MAIN.TrialNumber += 1
        BIN_MAIN.DEV(BIN_MAIN.TrialNumber) = Phase
        QuestionTextBox.Visible = True
        ResponseButton1.Enabled = False
        ResponseButton2.Enabled = False
        Application.DoEvents()
        ResponseButton1.Visible = True
        ResponseButton2.Visible = True
        ResponseButton1.Enabled = True
        ResponseButton2.Enabled = True
        InitialChoiceIA.KeyBoardActive = True
        ' In keyboard mode, focus moves to KeyBoardButton so numpad keys reach its KeyDown
        ' handler. The PerformClick with Flag set only turns NumLock on if it is off.
        If KeyboardButtonPressed = True Then
            KeyBoardButton.Select()
            KeyBoardButton.Focus()
            Flag = True
            KeyBoardButton.PerformClick()
            Flag = False
        End If
        ' Correct answers to these trials do not carry into the staircase count.
        NumberOfCOrrectAnswers = 0
    End Sub

    ''' <summary>
    ''' Takes interval 1 as the answer: CORRECT with three green flashes when SignalINterval is 1,
    ''' otherwise INCORRECT with red flashes. It then starts the next trial from inside this
    ''' handler. With InitialPairs at 3 from Load, the first two answers lead to more initial
    ''' trials. The third brings it to 0, and since BIN_MAIN.TrialNumber is then 3, that answer is
    ''' the first passed to ResponseAnalysis.
    ''' </summary>
    Private Sub ResponseButton1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResponseButton1.Click
        Response = 1
        Call BIN_NoiseGeneration.GetRandomArray(InitialChoiceIA.SamplingRate, BIN_MAIN.sig_dur_TFS_LF)
        ResponseButton1.Enabled = False
        ResponseButton2.Enabled = False
        ' Decrements only while positive, so clicks never take InitialPairs below 0.
        If InitialPairs > 0 Then InitialPairs -= 1
        Dim Pause_duration As Integer = 50
        Dim j As Integer
        QuestionTextBox.Visible = False
        If SignalINterval = 1 Then
            FeedbackTextBox.Text = ""
            FeedbackTextBox.Show()
            FeedbackTextBox.Refresh()
            FeedbackTextBox.Text = "CORRECT"
            FeedbackTextBox.Refresh()
            For j = 1 To 3
                ' Each flash is two pauses of Pause_duration, repeated three times.
                Call ExtraFunctions.pause(Pause_duration)
                ResponseButton1.BackColor = Color.Lime
                ResponseButton1.Refresh()
                Call ExtraFunctions.pause(Pause_duration)
                ResponseButton1.BackColor = Color.LightGray
                ResponseButton1.Refresh()
            Next
        Else
            FeedbackTextBox.Text = ""
            FeedbackTextBox.Show()
            FeedbackTextBox.Refresh()
            FeedbackTextBox.Text = "INCORRECT"
            FeedbackTextBox.Refresh()
            For j = 1 To 3
                Call ExtraFunctions.pause(Pause_duration)
                ResponseButton1.BackColor = Color.Red
                ResponseButton1.Refresh()
                Call ExtraFunctions.pause(Pause_duration)
                ResponseButton1.BackColor = Color.LightGray
                ResponseButton1.Refresh()
            Next
        End If
        Call ExtraFunctions.pause(10)
        Application.DoEvents()
        If InitialPairs > 0 Then
            FeedbackTextBox.Visible = False
            Two_initial_trials()
        Else
            FeedbackTextBox.Visible = False
            ' TrialNumber > 2 keeps the answers to the first two trials out of the staircase.
            If BIN_MAIN.TrialNumber > 2 Then ResponseAnalysis(Response)
            ' Plays the next staircase trial, or ends the run once all turnpoints are recorded.
            ' This handler returns only after that trial's playback is done.
            BIN_MainExperimentType2(Response)
        End If
        ' Moves focus off the response buttons to the control after BreakButton.
        Me.SelectNextControl(BreakButton, True, True, True, True)
    End Sub

    ''' <summary>
    ''' Same flow as ResponseButton1_Click for interval 2, with green flashes when SignalINterval is
    ''' 2.
    ''' </summary>
    Private Sub ResponseButton2_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResponseButton2.Click
        Dim j, Pause_duration As Integer
        Pause_duration = 50
        If InitialPairs > 0 Then InitialPairs -= 1
        Response = 2
        Call BIN_NoiseGeneration.GetRandomArray(InitialChoiceIA.SamplingRate, BIN_MAIN.sig_dur_TFS_LF)
        ResponseButton1.Enabled = False
        ResponseButton2.Enabled = False
        QuestionTextBox.Visible = False
        Call ExtraFunctions.pause(1)
        If SignalINterval = 2 Then
            FeedbackTextBox.Text = ""
            FeedbackTextBox.Show()
            FeedbackTextBox.Refresh()
            FeedbackTextBox.Text = "CORRECT"
            FeedbackTextBox.Refresh()
            For j = 1 To 3
                Call ExtraFunctions.pause(Pause_duration)
                ResponseButton2.BackColor = Color.Lime
                ResponseButton2.Refresh()
                Call ExtraFunctions.pause(Pause_duration)
                ResponseButton2.BackColor = Color.LightGray
                ResponseButton2.Refresh()
            Next
        Else
            FeedbackTextBox.Text = ""
            FeedbackTextBox.Show()
            FeedbackTextBox.Refresh()
            FeedbackTextBox.Text = "INCORRECT"
            FeedbackTextBox.Refresh()
            For j = 1 To 3
                Call ExtraFunctions.pause(Pause_duration)
                ResponseButton2.BackColor = Color.Red
                ResponseButton2.Refresh()
                Call ExtraFunctions.pause(Pause_duration)
                ResponseButton2.BackColor = Color.LightGray
                ResponseButton2.Refresh()
            Next
        End If
        ResponseButton2.Refresh()
        Call ExtraFunctions.pause(10)
        Application.DoEvents()
        If InitialPairs > 0 Then
            FeedbackTextBox.Visible = False
            Call Two_initial_trials()
        Else
            FeedbackTextBox.Visible = False
            If BIN_MAIN.TrialNumber > 2 Then ResponseAnalysis(Response)
            BIN_MainExperimentType2(Response)
        End If
        Me.SelectNextControl(BreakButton, True, True, True, True)
    End Sub

    Private Sub GenerateSignals()
    End Sub

    ''' <summary>
    ''' Adaptive step on Phase. A correct answer adds to NumberOfCOrrectAnswers, and reaching
    ''' BIN_MAIN.TotalNumberOfCorrectAnswers divides Phase by StepStep; a wrong answer multiplies
    ''' it. The Phase before the step is stored as a turnpoint when the direction reverses. Once
    ''' TurnpointNumber has reached the total, the method only hides the form. BIN_MAIN.DEV1 marks
    ''' the current trial correct (1) or not (0).
    ''' </summary>
    Sub ResponseAnalysis(ByVal Response As Integer)
        Me.SelectNextControl(BreakButton, True, True, True, True)
        FeedbackTextBox.Visible = False
        If TurnpointNumber < BIN_MAIN.TotalNumberOfTurnpoints Then
            Console.WriteLine("1 " & Phase)
            If Response = SignalINterval Then
                Answer = "Correct"
                BIN_MAIN.DEV1(BIN_MAIN.TrialNumber) = 1
                NumberOfCOrrectAnswers += 1
                If NumberOfCOrrectAnswers = BIN_MAIN.TotalNumberOfCorrectAnswers Then
                    If Direction = "up" Then
                        TurnpointNumber += 1
                        Call IADiffGreenSlider()
                        Refresh()
                        ' The turnpoint stored is Phase before this step divides it.
                        BIN_MAIN.Turnpoints(TurnpointNumber) = Phase
                        Debug.WriteLine("Turnpoint no. " & Convert.ToString(TurnpointNumber) & " = " & Convert.ToString(BIN_MAIN.Turnpoints(TurnpointNumber)))
                        Direction = "down"
                        NumberOfCOrrectAnswers = 0
                        TurnpointSetting()
                        ' Worked example with TotalNumberOfCorrectAnswers 2 and 8 turnpoints: from
                        ' Phase 10, two correct answers with no turnpoints yet set StepStep to
                        ' 1.25^3 = 1.953125 and Phase to 5.12.
                        Phase = Phase / BIN_MAIN.StepStep
                        Console.WriteLine("2 " & Phase)
                    Else
                        TurnpointSetting()
                        Phase = Phase / BIN_MAIN.StepStep
                        NumberOfCOrrectAnswers = 0
                        Direction = "down"
                        Console.WriteLine("3 " & Phase)
                    End If
                End If
            End If
            ' A wrong answer always steps up, whatever the count of correct answers.
            If Response <> SignalINterval Then
                Answer = "Incorrect"
                BIN_MAIN.DEV1(BIN_MAIN.TrialNumber) = 0
                If PreviousAnswer = "Correct" Then
                    ' A count of 0 after a correct answer means that answer completed a step down,
                    ' so this wrong answer reverses the direction.
                    If NumberOfCOrrectAnswers = 0 Then
                        TurnpointNumber += 1
                        Call IADiffGreenSlider()
                        BIN_MAIN.Turnpoints(TurnpointNumber) = Phase
                    Else
                        ' A partial run of correct answers counts as a reversal only while going
                        ' down; in an upward run it is just cleared.
                        If Direction = "down" Then TurnpointNumber += 1 : Call IADiffGreenSlider() : BIN_MAIN.Turnpoints(TurnpointNumber) = Phase : NumberOfCOrrectAnswers = 0
                        NumberOfCOrrectAnswers = 0
                    End If
                End If
                Direction = "up"
                ' TurnpointSetting runs after TurnpointNumber is updated, so the step already
                ' reflects the new turnpoint. Continuing the example, a wrong answer at 5.12
                ' records turnpoint 1 = 5.12 and, since 1 <= 2 / 2, multiplies by 1.953125 back to
                ' 10.
                TurnpointSetting()
                Phase = Phase * BIN_MAIN.StepStep
                Console.WriteLine("4 " & Phase)
            End If
            PreviousAnswer = Answer
        Else
            ' Reached only if an answer arrives after the last turnpoint.
            Hide()
        End If
        Console.WriteLine("5 " & Phase)
        ' Phase never exceeds its starting value: a step past it is set back, and
        ' BIN_MAIN.OverLight is called.
        If Phase > BIN_MAIN.StartingPhaseShift Then Phase = BIN_MAIN.StartingPhaseShift : BIN_MAIN.OverLight()
    End Sub

    ''' <summary>
    ''' Chooses the step factor from the number of recorded turnpoints: 1.25 cubed, then squared,
    ''' then 1.25 itself. With 12 turnpoints A = 1, giving limits 2 and 4. Otherwise A = 2, and 2 /
    ''' A and 4 / A (floating division) give 1 and 2. For 8 turnpoints: 0 or 1 gives 1.953125, 2
    ''' gives 1.5625, 3 onward gives 1.25. It sets BIN_MAIN.SmallStep, not this form's field.
    ''' </summary>
    Sub TurnpointSetting()
        BIN_MAIN.SmallStep = 1.25
        Dim A As Integer
        If BIN_MAIN.TotalNumberOfTurnpoints = 12 Then A = 1 Else A = 2
        If TurnpointNumber <= 2 / A Then
            BIN_MAIN.StepStep = BIN_MAIN.SmallStep ^ 3
        ElseIf TurnpointNumber > 2 / A And TurnpointNumber <= 4 / A Then
            BIN_MAIN.StepStep = BIN_MAIN.SmallStep ^ 2
        Else
            BIN_MAIN.StepStep = BIN_MAIN.SmallStep
        End If
    End Sub

    ''' <summary>
    ''' Shows the marker for the newest turnpoint on BIN_MAIN: MButtonN at y 440, height 10, width
    ''' 62, 50 or 35 for 8, 10 or 12 turnpoints, and x = 8 + (width + 5) * (N - 1). With 10
    ''' turnpoints and N = 3, x = 8 + 55 * 2 = 118. Other totals leave the width at 0, and numbers
    ''' outside 1 to 12 show nothing.
    ''' </summary>
    Sub IADiffGreenSlider()
        Dim A As Integer
        Dim B As New Point
        B.Y = 440
        Dim C As New Size
        C.Height = 10
        If BIN_MAIN.TotalNumberOfTurnpoints = 8 Then C.Width = 62
        If BIN_MAIN.TotalNumberOfTurnpoints = 10 Then C.Width = 50
        If BIN_MAIN.TotalNumberOfTurnpoints = 12 Then C.Width = 35
        A = 8
        If TurnpointNumber = 1 Then B.X = (A + (C.Width + 5) * (TurnpointNumber - 1)) : BIN_MAIN.MButton1.Size = C : BIN_MAIN.MButton1.Location = B : BIN_MAIN.MButton1.Visible = True : BIN_MAIN.MButton1.Refresh()
        If TurnpointNumber = 2 Then B.X = (A + (C.Width + 5) * (TurnpointNumber - 1)) : BIN_MAIN.MButton2.Size = C : BIN_MAIN.MButton2.Location = B : BIN_MAIN.MButton2.Visible = True : BIN_MAIN.MButton2.Refresh()
        If TurnpointNumber = 3 Then B.X = (A + (C.Width + 5) * (TurnpointNumber - 1)) : BIN_MAIN.MButton3.Size = C : BIN_MAIN.MButton3.Location = B : BIN_MAIN.MButton3.Visible = True : BIN_MAIN.MButton3.Refresh()
        If TurnpointNumber = 4 Then B.X = (A + (C.Width + 5) * (TurnpointNumber - 1)) : BIN_MAIN.MButton4.Size = C : BIN_MAIN.MButton4.Location = B : BIN_MAIN.MButton4.Visible = True : BIN_MAIN.MButton4.Refresh()
        If TurnpointNumber = 5 Then B.X = (A + (C.Width + 5) * (TurnpointNumber - 1)) : BIN_MAIN.MButton5.Size = C : BIN_MAIN.MButton5.Location = B : BIN_MAIN.MButton5.Visible = True : BIN_MAIN.MButton5.Refresh()
        If TurnpointNumber = 6 Then B.X = (A + (C.Width + 5) * (TurnpointNumber - 1)) : BIN_MAIN.MButton6.Size = C : BIN_MAIN.MButton6.Location = B : BIN_MAIN.MButton6.Visible = True : BIN_MAIN.MButton6.Refresh()
        If TurnpointNumber = 7 Then B.X = (A + (C.Width + 5) * (TurnpointNumber - 1)) : BIN_MAIN.MButton7.Size = C : BIN_MAIN.MButton7.Location = B : BIN_MAIN.MButton7.Visible = True : BIN_MAIN.MButton7.Refresh()
        If TurnpointNumber = 8 Then B.X = (A + (C.Width + 5) * (TurnpointNumber - 1)) : BIN_MAIN.MButton8.Size = C : BIN_MAIN.MButton8.Location = B : BIN_MAIN.MButton8.Visible = True : BIN_MAIN.MButton8.Refresh()
        If TurnpointNumber = 9 Then B.X = (A + (C.Width + 5) * (TurnpointNumber - 1)) : BIN_MAIN.MButton9.Size = C : BIN_MAIN.MButton9.Location = B : BIN_MAIN.MButton9.Visible = True : BIN_MAIN.MButton9.Refresh()
        If TurnpointNumber = 10 Then B.X = (A + (C.Width + 5) * (TurnpointNumber - 1)) : BIN_MAIN.MButton10.Size = C : BIN_MAIN.MButton10.Location = B : BIN_MAIN.MButton10.Visible = True : BIN_MAIN.MButton10.Refresh()
        If TurnpointNumber = 11 Then B.X = (A + (C.Width + 5) * (TurnpointNumber - 1)) : BIN_MAIN.MButton11.Size = C : BIN_MAIN.MButton11.Location = B : BIN_MAIN.MButton11.Visible = True : BIN_MAIN.MButton11.Refresh()
        If TurnpointNumber = 12 Then B.X = (A + (C.Width + 5) * (TurnpointNumber - 1)) : BIN_MAIN.MButton12.Size = C : BIN_MAIN.MButton12.Location = B : BIN_MAIN.MButton12.Visible = True : BIN_MAIN.MButton12.Refresh()
    End Sub
    ''' <summary>
    ''' Hides all twelve turnpoint markers; called at the start of a session and on break.
    ''' </summary>
    Sub IADiffGreenSliderOff()
        BIN_MAIN.MButton1.Visible = False
        BIN_MAIN.MButton2.Visible = False
        BIN_MAIN.MButton3.Visible = False
        BIN_MAIN.MButton4.Visible = False
        BIN_MAIN.MButton5.Visible = False
        BIN_MAIN.MButton6.Visible = False
        BIN_MAIN.MButton7.Visible = False
        BIN_MAIN.MButton8.Visible = False
        BIN_MAIN.MButton9.Visible = False
        BIN_MAIN.MButton10.Visible = False
        BIN_MAIN.MButton11.Visible = False
        BIN_MAIN.MButton12.Visible = False
    End Sub
    ''' <summary>
    ''' Plays one staircase trial the same way as Two_initial_trials. Once TurnpointNumber has
    ''' reached BIN_MAIN.TotalNumberOfTurnpoints, it instead hides the answer buttons, runs
    ''' numlock.exe with "off", runs FinalCalculationType2 and hides the form. Unlike the initial
    ''' trial it does not reset NumberOfCOrrectAnswers, so correct answers build up across trials.
    ''' </summary>
    Overridable Sub BIN_MainExperimentType2(ByVal Response As Integer)
        ' Marks the run as type 2 on BIN_MAIN; GCButton1_Click sets it to 1.
        BIN_MAIN.ExperimentType = 2
        Dim BytesPerFrame As Integer = Int(2 * InitialChoiceIA.SoundCardResolution / 8)
        Me.SelectNextControl(BreakButton, True, True, True, True)
        If TurnpointNumber < BIN_MAIN.TotalNumberOfTurnpoints Then
            Dim WAV_file_name As String = "#.wav"
            Dim s As Integer
            Application.DoEvents()
            Dim SignalBufferDescription As BufferDescription
            SignalINterval = Int(2 * Rnd() + 1)
            CALRELIN_BIN(SignalINterval, Phase, BIN_MAIN.SignalLevelInLeftEar, BIN_MAIN.SignalLevelInRightEar, BIN_MAIN.Ramps_bin)
            Sounddevice.SetCooperativeLevel(Me.Handle, CooperativeLevel.Priority)
            SignalBufferDescription = New BufferDescription
            SignalBufferDescription.ControlPositionNotify = True
            SignalBufferDescription.CanGetCurrentPosition = True
            SignalBufferDescription.LocateInSoftware = False
            SignalBufferDescription.StickyFocus = True
            SignalBufferDescription.GlobalFocus = True
            SignalBufferDescription.ControlPan = True
            Directory.SetCurrentDirectory(InitialChoiceIA.ApplicationRootDirectory)
            SignalBuffer = New SecondaryBuffer(WAV_file_name, SignalBufferDescription, Sounddevice)
            ' Playback starts 1 byte in here, against 5 in Two_initial_trials.
            SignalBuffer.SetCurrentPosition(1)

            Response = 0
            BreakButton.Enabled = False
            KeyBoardButton.Enabled = False
            InitialChoiceIA.KeyBoardActive = False
            Application.DoEvents()
            If Not (SignalBuffer Is Nothing) Then SignalBuffer.Play(0, BufferPlayFlags.Default)

            Do While SignalBuffer.Status.Playing = True
                BreakButton.Enabled = False
                Me.SelectNextControl(BreakButton, True, True, True, True)
                BreakButton.Enabled = False
                s = SignalBuffer.WritePosition + 1
                ' Same position windows as in Two_initial_trials; the byte example there applies
                ' here too.
                Do While (s < BytesPerFrame * InitialChoiceIA.SamplingRate * (sig_dur_total + 0.15) And s > 0)
                    s = SignalBuffer.WritePosition + 1
                    ResponseButton1.Visible = True
                    ResponseButton1.BackColor = Color.Blue
                    ResponseButton1.Refresh()
                    ResponseButton2.Visible = True
                    ResponseButton2.BackColor = Color.LightGray
                    ResponseButton2.Refresh()
                    Refresh()
                Loop
                Do While (s > BytesPerFrame * InitialChoiceIA.SamplingRate * (sig_dur_total + 0.05) And s < BytesPerFrame * InitialChoiceIA.SamplingRate * (BIN_MAIN.isi + sig_dur_total + 0.05))
                    s = SignalBuffer.WritePosition
                    ResponseButton1.BackColor = Color.LightGray
                    ResponseButton1.Refresh()
                    ResponseButton2.Visible = True
                    ResponseButton2.BackColor = Color.LightGray
                    ResponseButton2.Refresh()
                    Refresh()
                Loop
                Do While (s > BytesPerFrame * InitialChoiceIA.SamplingRate * (BIN_MAIN.isi + sig_dur_total) And s < (BytesPerFrame * InitialChoiceIA.SamplingRate * (BIN_MAIN.isi + 2 * sig_dur_total)))
                    s = SignalBuffer.WritePosition
                    ResponseButton1.BackColor = Color.LightGray
                    ResponseButton1.Refresh()
                    ResponseButton2.Visible = True
                    ResponseButton2.BackColor = Color.Blue
                    ResponseButton2.Refresh()
                    Refresh()
                Loop

                s = SignalBuffer.WritePosition
                Do While (s < SignalBuffer.Caps.BufferBytes And s <> 0)
                    s = SignalBuffer.WritePosition
                Loop
                SignalBuffer.Stop()

            Loop
            ' Released after each trial, since the next trial creates its own buffer.
            SignalBuffer.Dispose()

            Application.DoEvents()

            BreakButton.Enabled = True
            KeyBoardButton.Enabled = True
            InitialChoiceIA.KeyBoardActive = True
            ResponseButton1.BackColor = Color.LightGray
            ResponseButton1.Refresh()
            ResponseButton2.BackColor = Color.LightGray
            ResponseButton2.Refresh()
            Application.DoEvents()
            BIN_MAIN.TrialNumber += 1
            BIN_MAIN.DEV(BIN_MAIN.TrialNumber) = Phase
            BreakButton.Enabled = True
            QuestionTextBox.Visible = True
            ResponseButton1.Visible = True
            ResponseButton2.Visible = True
            ResponseButton1.Enabled = False
            ResponseButton2.Enabled = False
            Application.DoEvents()
            ResponseButton1.Visible = True
            ResponseButton2.Visible = True
            ResponseButton1.Enabled = True
            ResponseButton2.Enabled = True

            FeedbackTextBox.Refresh()
            InitialChoiceIA.KeyBoardActive = True
            ' Same keyboard hand-off as at the end of Two_initial_trials.
            If KeyboardButtonPressed = True Then
                KeyBoardButton.Select()
                KeyBoardButton.Focus()
                Flag = True
                KeyBoardButton.PerformClick()
                Flag = False
            End If
        Else
            ResponseButton1.Visible = False
            ResponseButton2.Visible = False
            ResponseButton1.Enabled = False
            ResponseButton2.Enabled = False
            Dim path As String
            path = InitialChoiceIA.TempDirectory & "\numlock.exe"
            Using Numlock As Process = Process.Start(path, "off")
            End Using
            InitialChoiceIA.KeyBoardActive = False
            KeyboardButtonPressed = False
            BIN_MAIN.OverTextBox.Visible = False
            ' The summary runs before Hide, so its result window opens while this form still
            ' exists.
            FinalCalculationType2()
            Hide()
        End If
    End Sub

    ''' <summary>
    ''' Toggles keyboard answering from the NumLock state. NumLock off means run numlock.exe with
    ''' "on" and enter keyboard mode. NumLock on means switch it off and leave keyboard mode, unless
    ''' Flag is set by the trial code's PerformClick, in which case nothing changes.
    ''' </summary>
    Private Sub KeyBoardButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KeyBoardButton.Click
        Dim path, path1 As String
        If My.Computer.Keyboard.NumLock = False Then
            path = InitialChoiceIA.TempDirectory & "\numlock.exe"
            Using Numlock As Process = Process.Start(path, "on")
            End Using
            KeyBoardButton.ForeColor = Color.Green
            KeyboardButtonPressed = True
            InitialChoiceIA.KeyBoardActive = True
        Else
            If Flag = False Then
                path1 = InitialChoiceIA.TempDirectory & "\numlock.exe"
                Using Numlock As Process = Process.Start(path1, "off")
                End Using
                KeyBoardButton.ForeColor = Color.Black
                KeyboardButtonPressed = False
                InitialChoiceIA.KeyBoardActive = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Answers from the numeric keypad, accepted only while InitialChoiceIA.KeyBoardActive is True,
    ''' which the trial code sets after playback. NumPad1 and NumPad2 repeat the button handlers'
    ''' feedback and flow, with three differences: KeyBoardActive is cleared at once so repeated
    ''' keys are ignored, InitialPairs is decremented even below 0, and a further delay is added
    ''' when CF_Factor is set.
    ''' </summary>
    Private Sub KeyBoardButton_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles KeyBoardButton.KeyDown
        Dim Pause_duration As Integer
        If InitialChoiceIA.KeyBoardActive = True Then
            Dim path As String
            ' NumLock is turned on first, because the keypad gives NumPad1 and NumPad2 key codes
            ' only with NumLock on.
            If My.Computer.Keyboard.NumLock = False Then
                path = InitialChoiceIA.TempDirectory & "\numlock.exe"
                Using Numlock As Process = Process.Start(path, "on")
                End Using
            End If
            BIN_NoiseGeneration.GetRandomArray(InitialChoiceIA.SamplingRate, BIN_MAIN.sig_dur_TFS_LF)
            If e.KeyCode = Keys.NumPad1 Then 'PIERWSZA
                InitialChoiceIA.KeyBoardActive = False
                Response = 1
                ResponseButton1.Enabled = False
                ResponseButton2.Enabled = False
                InitialPairs -= 1
                Dim j As Integer
                QuestionTextBox.Visible = False
                If SignalINterval = 1 Then
                    FeedbackTextBox.Text = ""
                    FeedbackTextBox.Show()
                    FeedbackTextBox.Refresh()
                    FeedbackTextBox.Text = "CORRECT"
                    FeedbackTextBox.Refresh()
                    Pause_duration = 50
                    For j = 1 To 3
                        Call ExtraFunctions.pause(Pause_duration)
                        ResponseButton1.BackColor = Color.Lime
                        ResponseButton1.Refresh()
                        Call ExtraFunctions.pause(Pause_duration)
                        ResponseButton1.BackColor = Color.LightGray
                        ResponseButton1.Refresh()
                    Next
                Else

                    FeedbackTextBox.Text = ""
                    FeedbackTextBox.Show()
                    FeedbackTextBox.Refresh()
                    FeedbackTextBox.Text = "INCORRECT"
                    FeedbackTextBox.Refresh()
                    Pause_duration = 50
                    For j = 1 To 3
                        Call ExtraFunctions.pause(Pause_duration)
                        ResponseButton1.BackColor = Color.Red
                        ResponseButton1.Refresh()
                        Call ExtraFunctions.pause(Pause_duration)
                        ResponseButton1.BackColor = Color.LightGray
                        ResponseButton1.Refresh()
                    Next
                End If

                ExtraFunctions.pause(100)
                ' The extra wait of AdditionalDelayForNorratia * 1000 happens only when CF_Factor
                ' is set, before the next trial is played.
                If InitialChoiceIA.CF_Factor = True Then InitialChoiceIA.Sleep(InitialChoiceIA.AdditionalDelayForNorratia * 1000)
                Application.DoEvents()

                ' Two separate If tests: the second one runs after Two_initial_trials returns, and
                ' it is skipped while InitialPairs is still above 0.
                If InitialPairs > 0 Then FeedbackTextBox.Visible = False : Two_initial_trials()
                If InitialPairs <= 0 Then
                    FeedbackTextBox.Visible = False
                    If Response <> 0 Then
                        ' The test here is TrialNumber <> 2, where the buttons use > 2. Both leave
                        ' out the first two trials, because InitialPairs is still above 0 for
                        ' them.
                        If BIN_MAIN.TrialNumber <> 2 Then ResponseAnalysis(Response)
                    End If
                    FeedbackTextBox.Visible = False
                    BIN_MainExperimentType2(Response)
                End If
            End If

            If e.KeyCode = Keys.NumPad2 Then 'Druga
                InitialChoiceIA.KeyBoardActive = False
                Dim j As Integer
                Pause_duration = 50
                InitialPairs -= 1
                Response = 2
                ResponseButton1.Enabled = False
                ResponseButton2.Enabled = False
                QuestionTextBox.Visible = False
                ExtraFunctions.pause(1)
                If SignalINterval = 2 Then
                    FeedbackTextBox.Text = ""
                    FeedbackTextBox.Show()
                    FeedbackTextBox.Refresh()
                    FeedbackTextBox.Text = "CORRECT"
                    FeedbackTextBox.Refresh()

                    For j = 1 To 3
                        Call ExtraFunctions.pause(Pause_duration)
                        ResponseButton2.BackColor = Color.Lime
                        ResponseButton2.Refresh()
                        Call ExtraFunctions.pause(Pause_duration)
                        ResponseButton2.BackColor = Color.LightGray
                        ResponseButton2.Refresh()
                    Next
                Else

                    FeedbackTextBox.Text = ""
                    FeedbackTextBox.Show()
                    FeedbackTextBox.Refresh()
                    FeedbackTextBox.Text = "INCORRECT"
                    FeedbackTextBox.Refresh()

                    For j = 1 To 3
                        Call ExtraFunctions.pause(Pause_duration)
                        ResponseButton2.BackColor = Color.Red
                        ResponseButton2.Refresh()
                        Call ExtraFunctions.pause(Pause_duration)
                        ResponseButton2.BackColor = Color.LightGray
                        ResponseButton2.Refresh()
                    Next
                End If
                ResponseButton2.Refresh()
                ExtraFunctions.pause(100)
                Application.DoEvents()
                If InitialChoiceIA.CF_Factor = True Then InitialChoiceIA.Sleep(InitialChoiceIA.AdditionalDelayForNorratia * 1000)
                Application.DoEvents()

                If InitialPairs > 0 Then FeedbackTextBox.Visible = False : Two_initial_trials()
                If InitialPairs <= 0 Then
                    FeedbackTextBox.Visible = False
                    If Response <> 0 Then
                        If BIN_MAIN.TrialNumber <> 2 Then ResponseAnalysis(Response)
                    End If
                    FeedbackTextBox.Visible = False
                    BIN_MainExperimentType2(Response)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Closes the form, then summarises whatever turnpoints are stored in BIN_MAIN.
    ''' </summary>
    Private Sub GCButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Close()
        FinalCalculationType2()
    End Sub

    ''' <summary>
    ''' Shown only when BIN_MAIN.calrelin is set. It loads fixed Turnpoints and DEV values and runs
    ''' the final calculation without playing any trials.
    ''' </summary>
    Private Sub GCButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GCButton1.Click
        ' Close comes first, but the rest of this handler still runs after Close returns.
        Close()
        ' Turnpoints is recreated with indices 0 to 12, so any earlier values are discarded.
        ReDim BIN_MAIN.Turnpoints(12)
        'Uczestnik 1
        BIN_MAIN.Turnpoints(1) = 13.3
        BIN_MAIN.Turnpoints(2) = 6.65
        BIN_MAIN.Turnpoints(3) = 3.325
        BIN_MAIN.Turnpoints(4) = 5.1953125
        BIN_MAIN.Turnpoints(5) = 3.325
        BIN_MAIN.Turnpoints(6) = 4.15625
        BIN_MAIN.Turnpoints(7) = 3.325
        BIN_MAIN.Turnpoints(8) = 4.15625
        BIN_MAIN.Turnpoints(9) = 3.325
        BIN_MAIN.Turnpoints(10) = 4.15625
        BIN_MAIN.Turnpoints(11) = 3.325
        BIN_MAIN.Turnpoints(12) = 4.15625
        ' This runs before the DEV values below are set and before Turnpoints 1 to 8 are divided
        ' by 1000, so its window shows the values as listed. With 12 turnpoints it uses indices 5
        ' to 12, which alternate between 3.325 and 4.15625, giving a geometric mean of about
        ' 3.717.
        FinalCalculationType2()
        BIN_MAIN.ExperimentType = 1
        BIN_MAIN.TrialNumber = 21
        BIN_MAIN.DEV(1) = 180 'Uczestnik 4
        BIN_MAIN.DEV(2) = 180
        BIN_MAIN.DEV(3) = 144
        BIN_MAIN.DEV(4) = 144
        BIN_MAIN.DEV(5) = 51.2
        BIN_MAIN.DEV(6) = 80
        BIN_MAIN.DEV(7) = 100
        BIN_MAIN.DEV(8) = 100
        BIN_MAIN.DEV(9) = 80
        BIN_MAIN.DEV(10) = 80
        BIN_MAIN.DEV(11) = 64
        BIN_MAIN.DEV(12) = 80
        BIN_MAIN.DEV(13) = 80
        BIN_MAIN.DEV(14) = 64
        BIN_MAIN.DEV(15) = 80
        BIN_MAIN.DEV(16) = 80
        BIN_MAIN.DEV(17) = 100
        BIN_MAIN.DEV(18) = 100
        BIN_MAIN.DEV(19) = 80
        Dim i As Integer
        ' Divides each DEV entry by 10, so 180 becomes 18.
        For i = 1 To 19
            BIN_MAIN.DEV(i) = BIN_MAIN.DEV(i) / 10
        Next
        ' Only the first 8 turnpoints are divided by 1000; 9 to 12 keep their listed values.
        For i = 1 To 8
            BIN_MAIN.Turnpoints(i) = BIN_MAIN.Turnpoints(i) / 1000
        Next
    End Sub

    ''' <summary>
    ''' Summarises the turnpoints on a log scale after dropping the first A (4 with 12 turnpoints,
    ''' otherwise 2: the last 6, 8 or 8 of 8, 10 or 12). RES(1) is the geometric mean, and RES(2) is the standard deviation of the
    ''' log10 values, divided by n. RES(3) is half the spread between RES(1) x 10^RES(2) and RES(1)
    ''' / 10^RES(2). Example with kept turnpoints 2 and 8: RES(1) = 4, RES(2) = 0.301, RES(3) = (8 -
    ''' 2) / 2 = 3.
    ''' </summary>
    Function FinalCalculationType2() As Double()
        Dim A As Integer
        If BIN_MAIN.TotalNumberOfTurnpoints = 12 Then A = 4 Else A = 2
        ' RES(3) is not cleared here but is overwritten below. RES(0), RES(4) and RES(5) are set
        ' to 0 and not computed.
        BIN_MAIN.RES(0) = 0
        BIN_MAIN.RES(1) = 0
        BIN_MAIN.RES(2) = 0
        BIN_MAIN.RES(4) = 0
        BIN_MAIN.RES(5) = 0
        ' Log10 needs positive turnpoints: a 0 puts -Infinity into the sum, and a negative value
        ' gives NaN.
        For i As Integer = A + 1 To BIN_MAIN.TotalNumberOfTurnpoints
            BIN_MAIN.RES(1) = BIN_MAIN.RES(1) + Math.Log10(BIN_MAIN.Turnpoints(i))
        Next
        BIN_MAIN.RES(1) = BIN_MAIN.RES(1) / (BIN_MAIN.TotalNumberOfTurnpoints - A)
        BIN_MAIN.RES(1) = 10 ^ BIN_MAIN.RES(1)
        For i As Integer = A + 1 To BIN_MAIN.TotalNumberOfTurnpoints
            ' Deviations are measured from Log10(RES(1)), which equals the mean of the logs
            ' computed above.
            BIN_MAIN.RES(2) = BIN_MAIN.RES(2) + ((Math.Log10(BIN_MAIN.Turnpoints(i)) - Math.Log10(BIN_MAIN.RES(1))) * (Math.Log10(BIN_MAIN.Turnpoints(i)) - Math.Log10(BIN_MAIN.RES(1))))
        Next
        ' Divides by the number of kept turnpoints, not by one less, before taking the square
        ' root.
        BIN_MAIN.RES(2) = Math.Sqrt(BIN_MAIN.RES(2) / (BIN_MAIN.TotalNumberOfTurnpoints - A))
        BIN_MAIN.RES(3) = ((BIN_MAIN.RES(1) * (10 ^ BIN_MAIN.RES(2))) - (BIN_MAIN.RES(1) / (10 ^ BIN_MAIN.RES(2)))) / 2

        ' Show returns at once, so the result window opens without waiting.
        Dim FinalResWindow As New BIN_FinalRes
        FinalResWindow.Show()
        ' Returns the BIN_MAIN.RES array itself, not a copy, so changes made by the caller show up
        ' in BIN_MAIN.
        Return BIN_MAIN.RES
    End Function

End Class
