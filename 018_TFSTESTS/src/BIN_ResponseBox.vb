Imports System.IO

Public Class BIN_ResponseBox
    ''' <summary>
    ''' Prepares BIN_MAIN for the chosen mode, shows this window on top of a disabled BIN_MAIN, and
    ''' starts the first trial. The trial runs inside this Load handler, so the form is shown
    ''' explicitly first; otherwise the buttons that light up during playback would not yet be on
    ''' screen.
    ''' </summary>
    Private Sub BIN_ResponseBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' In practice mode the adaptive value is a level difference in dB, not a phase shift, so
        ' the label is moved and relabelled and the load, save and start controls on BIN_MAIN are
        ' locked while practising.
        If InitialChoice.BINPracticingButtonPressed = True Then
            BIN_MAIN.BINPracticingButton.Text = "Stop practicing"
            BIN_MAIN.Button1.Enabled = False
            BIN_MAIN.LoadINputDataButton.Enabled = False
            BIN_MAIN.SaveInputDataButton.Enabled = False
            BIN_MAIN.StartingFrequencyDeviationLabel.Location = New System.Drawing.Point(33, 316)
            BIN_MAIN.StartingFrequencyDeviationLabel.Text = "Starting Level Difference:"
            BIN_MAIN.HzLabel4.Text = ("dB")
        End If

        ' Normal mode restores the phase wording in degrees and re-enables the controls that
        ' practice mode disabled.
        If InitialChoice.BINPracticingButtonPressed = False Then
            BIN_MAIN.BINPracticingButton.Text = "Practice using sinewave"
            BIN_MAIN.Button1.Enabled = True
            BIN_MAIN.LoadINputDataButton.Enabled = True
            BIN_MAIN.SaveInputDataButton.Enabled = True
            BIN_MAIN.StartingFrequencyDeviationLabel.Location = New System.Drawing.Point(75, 316)
            BIN_MAIN.StartingFrequencyDeviationLabel.Text = "Starting Phase Shift:"
            BIN_MAIN.HzLabel4.Text = ("Deg")
        End If


        Me.Show()
        BIN_MAIN.Visible = True

        ' For multi-run experiments the counter shows, for example, "2  out of  5" when RunNumber
        ' is 2 and TotalNumberOfRuns is 5.
        If BIN_MAIN.MultiRunExperiment = True Then
            BIN_MAIN.RunNumberTextBox.Visible = True
            BIN_MAIN.RunNumberTextBox.Text = Convert.ToString(BIN_MAIN.RunNumber) + "  out of  " + Convert.ToString(BIN_MAIN.TotalNumberOfRuns)
            BIN_MAIN.RunNumberTextBox.Refresh()
        End If

        ' BIN_MAIN stays visible but disabled and not topmost, so every click during the trial
        ' goes to this response window; BreakButton_Click reverses all three settings.
        BIN_MAIN.Enabled = False
        BIN_MAIN.TopMost = False
        BIN_MAIN.Refresh()

        Me.Refresh()
        Me.TopMost = True

        ' Starts the first of the InitialPairs unscored trials; each later trial is started from a
        ' response handler.
        Two_initial_trials()

    End Sub

    ''' <summary>
    ''' Stops the session: turns the keyboard helper off, hides this window, and hands control back
    ''' to BIN_MAIN with the number of runs still left.
    ''' </summary>
    Private Sub BreakButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BreakButton.Click

        Dim TempProgram As New System.Text.StringBuilder
        Dim ArgString As String
        TempProgram.Append(InitialChoice.TempDirectory)
        TempProgram.Append("\")
        TempProgram.Append("numlock.exe")
        ArgString = "off"
        ' Starts numlock.exe from the temp directory with the argument "off"; the Using block only
        ' releases the Process object and does not wait for the program to exit.
        Using Numlock As Process = Process.Start(TempProgram.ToString, ArgString)
        End Using
        ' Clearing both flags stops the keypad handler from accepting answers and stops later
        ' trials from clicking KeyBoardButton automatically.
        KeyboardActive = False
        KeyboardButtonPressed = False
        BIN_MAIN.OverTextBox.Visible = False
        GreenSliderOff()
        Me.Hide()

        If BIN_MAIN.MultiRunExperiment = True Then
            BIN_MAIN.SaveInputDataButton.Enabled = False
            BIN_MAIN.BINPracticingButton.Enabled = False
        End If
        Dim RemainingRuns As Integer
        ' The current run is counted as still to go: with TotalNumberOfRuns 3 and RunNumber 2 this
        ' gives 2 ("2 runs to go"). A result below 1 leaves the text box unchanged.
        RemainingRuns = BIN_MAIN.TotalNumberOfRuns - BIN_MAIN.RunNumber + 1

        If BIN_MAIN.MultiRunExperiment = True Then
            If RemainingRuns > 1 Then
                BIN_MAIN.RunNumberTextBox.Text = (RemainingRuns) & (" runs to go")
            End If

            If RemainingRuns = 1 Then
                BIN_MAIN.RunNumberTextBox.Text = (RemainingRuns) & (" run to go")
            End If
        End If

        BIN_MAIN.Visible = True
        BIN_MAIN.Enabled = True
        BIN_MAIN.TopMost = True
        BIN_MAIN.Refresh()

    End Sub

    Private Const TwoPi As Double = 2 * Math.PI

    ''' <summary>
    ''' Direction of the last staircase move: "down" after a decrease and "up" after an increase.
    ''' The initial empty string matches neither, so the first error and the first pair of correct
    ''' answers do not count as turnpoints.
    ''' </summary>
    Public Direction As String = ""
    ''' <summary>
    ''' Multiplicative step of the staircase once at least two turnpoints exist. TurnpointSetting
    ''' also uses it cubed (1.953125) before the first turnpoint.
    ''' </summary>
    Public SmallStep As Double = 1.25
    ''' <summary>
    ''' Equals 1.5625; TurnpointSetting uses it while exactly one turnpoint exists. It is computed
    ''' once when the field is initialised, so changing SmallStep later does not update it.
    ''' </summary>
    Public BigStep As Double = SmallStep * SmallStep
    ''' <summary>
    ''' Current step factor chosen by TurnpointSetting. It is zero until that method first runs, and
    ''' ResponseAnalysis divides by it only on paths where TurnpointSetting has already set it.
    ''' </summary>
    Public StepStep As Double
    Public Answer As String
    Public PreviousAnswer As String = ""
    ''' <summary>
    ''' Current adaptive value: a phase shift in degrees, or a level difference in dB in practice
    ''' mode. It is read from BIN_MAIN once, when this form is created, so the form must be created
    ''' after the starting value is set.
    ''' </summary>
    Public Phase As Double = BIN_MAIN.StartingPhaseShift
    ''' <summary>
    ''' Which of the two intervals, 1 or 2, holds the signal in the trial now waiting for an answer.
    ''' Each trial method draws it anew, and the response handlers compare the answer against it.
    ''' </summary>
    Public SignalINterval As Integer
    ''' <summary>
    ''' Interval the listener chose (1 or 2); 0 means no answer yet.
    ''' </summary>
    Public Response As Integer
    ''' <summary>
    ''' Correct answers in a row since the last move; ResponseAnalysis moves the staircase down when
    ''' it reaches 2.
    ''' </summary>
    Public NumberOfCOrrectAnswers As Integer
    ''' <summary>
    ''' Number of fixed-value trials played so far; BIN_MainExperimentType2 scores the previous
    ''' trial only when it is above zero.
    ''' </summary>
    Public TrialNumberType2 As Integer
    ''' <summary>
    ''' A device is created here, then disposed and recreated before each trial so that every
    ''' trial's buffer gets a fresh device bound to this window's handle.
    ''' </summary>
    Public Sounddevice As New Microsoft.DirectX.DirectSound.Device
    Public SignalBuffer As Microsoft.DirectX.DirectSound.SecondaryBuffer
    ''' <summary>
    ''' True only while a trial is waiting for an answer; the keypad handler ignores keys otherwise,
    ''' which blocks answers during playback and double answers.
    ''' </summary>
    Public KeyboardActive As Boolean = False
    ''' <summary>
    ''' Number of trials started by Two_initial_trials. Every answer decrements it, and while it
    ''' stays above zero the next trial is another initial trial.
    ''' </summary>
    Public InitialPairs As Integer = 2

    ''' <summary>
    ''' Returns one Hanning-ramped sine tone of length sig_dur_TFS_LF at the test frequency, scaled
    ''' to an RMS of UZero * 10^(Level/20). Element 0 of the array is left at zero, and samples 1 to
    ''' OInt hold the tone.
    ''' </summary>
    Private Function SinglePieceGeneration_BIN(ByVal PhaseShift, ByVal Level, ByVal Ramps) As Double()
        Dim Fr As Double = Convert.ToDouble(BIN_MAIN.ToneFrequency)
        Dim SmpRt As Double = Convert.ToDouble(InitialChoice.SamplingRate)
        ' When InitialChoice's mode string is "FrequencyIsAnAdaptive", the tone uses the adaptive
        ' frequency kept on BIN_MAIN instead of ToneFrequency.
        If InitialChoice.LORRATOChristian = "FrequencyIsAnAdaptive" Then
            Fr = BIN_MAIN.ToneFrequencyChristian
        End If
        Dim OInt, i As Integer
        ' Sample count, truncated: a 0.4 s tone at 44100 Hz gives 17640 samples.
        OInt = Int(BIN_MAIN.sig_dur_TFS_LF * SmpRt)
        Dim OutputSound() As Double
        ReDim OutputSound(OInt)
        Dim t As Double
        Dim ph As Double
        ' Practice mode ignores PhaseShift and starts every tone at phase 0, so practice trials
        ' differ only in level. Otherwise degrees are converted to radians, for example 180
        ' becomes pi and 90 becomes pi/2.
        If InitialChoice.BINPracticingButtonPressed = True Then
            ph = 0
        Else
            ph = Math.PI * (PhaseShift / 180)
        End If
        ' Loop starts at 1 because the callers copy from index 1. Since the array is new, += acts
        ' as a plain assignment.
        For i = 1 To OInt
            t = i / SmpRt
            OutputSound(i) += Math.Sin(TwoPi * Fr * t + ph)
        Next i

        ' The ramp length comes from BIN_MAIN.Ramps_bin; the Ramps argument is not used here.
        Call ExtraFunctions.Hanning(InitialChoice.SamplingRate, OutputSound, BIN_MAIN.Ramps_bin)
        ' Level is in dB relative to UZero: Level 20 gives a target RMS of 10 * UZero, and Level 0
        ' gives UZero itself.
        Call ExtraFunctions.Normalize_RMS(OutputSound, InitialChoice.UZero * (10 ^ (Level / 20)))

        Return OutputSound
    End Function

    ''' <summary>
    ''' Builds the non-signal sequence for one ear: four identical tones at phase 0, separated by
    ''' gaps of Inner_isi. The total length is sig_dur_total.
    ''' </summary>
    Private Function MakeNoneSIStimulus_BIN(ByVal Phase, ByVal Level, ByVal Ramps) As Double()

        Dim OutInt, OutIntSig, OutIntSil As Integer
        Dim period As Integer
        ' Sizes in samples: OutInt is the whole sequence, OutIntSig one tone, OutIntSil one gap
        ' plus one tone, and period one gap.
        OutInt = Int(InitialChoice.SamplingRate * (sig_dur_total))
        OutIntSig = Int(InitialChoice.SamplingRate * BIN_MAIN.sig_dur_TFS_LF)
        OutIntSil = Int(InitialChoice.SamplingRate * (BIN_MAIN.sig_dur_TFS_LF + BIN_MAIN.Inner_isi))
        period = Int(InitialChoice.SamplingRate * (BIN_MAIN.Inner_isi))
        ' The first tone goes directly to the start of the output with no leading gap.
        Dim Sig() As Double = SinglePieceGeneration_BIN(0, Level, Ramps)
        Dim SigSil() As Double 'Hanned ' in case needed
        Dim SigOut() As Double 'Hanned
        ' SigSil is a gap-then-tone block. Its first period samples are never written and stay
        ' zero, and each loop pass overwrites only the tone part, so the silent gap survives
        ' reuse.
        ReDim SigSil(OutIntSil)
        ReDim SigOut(OutInt)

        Dim j As Integer
        For j = 1 To OutIntSig
            SigOut(j) = Sig(j)
        Next

        Dim i As Integer
        ' Three more gap-then-tone blocks follow the first tone. Block i starts roughly at
        ' OutIntSig + (i - 1) * OutIntSil, for example near 4410 and 11025 for 0.1 s tones and
        ' 0.05 s gaps at 44100 Hz.
        For i = 1 To 3
            Sig = SinglePieceGeneration_BIN(0, Level, Ramps)

            For j = 1 To OutIntSig
                ' Writing at j + period puts the tone after the silent prefix of the block.
                SigSil(j + period) = Sig(j)
            Next j

            For j = 1 * i To OutIntSil
                SigOut(OutIntSig + j + (i - 1) * OutIntSil - 1) = SigSil(j)
            Next j

        Next i


        Return SigOut

    End Function

    ''' <summary>
    ''' Same layout as MakeNoneSIStimulus_BIN, but the tones alternate phase 0, Phase, 0, Phase.
    ''' Paired with a steady other ear, this makes the interaural phase difference switch on and off
    ''' within the interval.
    ''' </summary>
    Private Function MakeSIStimulus_BIN(ByVal Phase, ByVal Level, ByVal Ramps) As Double()
        Dim OutInt, OutIntSig, OutIntSil As Integer
        Dim period As Integer
        OutInt = Int(InitialChoice.SamplingRate * (sig_dur_total))
        OutIntSig = Int(InitialChoice.SamplingRate * BIN_MAIN.sig_dur_TFS_LF)
        OutIntSil = Int(InitialChoice.SamplingRate * (BIN_MAIN.sig_dur_TFS_LF + BIN_MAIN.Inner_isi))
        period = Int(InitialChoice.SamplingRate * (BIN_MAIN.Inner_isi))
        Dim Sig() As Double = SinglePieceGeneration_BIN(0, Level, Ramps)
        Dim SigSil() As Double 'Hanned ' in case needed
        Dim SigOut() As Double 'Hanned
        ReDim SigSil(OutIntSil)
        ReDim SigOut(OutInt)

        Dim j As Integer
        For j = 1 To OutIntSig
            SigOut(j) = Sig(j)
        Next

        Dim i As Integer
        For i = 1 To 3
            ' Block 2 (the third tone overall) goes back to phase 0; blocks 1 and 3 carry the
            ' shift.
            If i = 2 Then
                Sig = SinglePieceGeneration_BIN(0, Level, Ramps)
            Else
                Sig = SinglePieceGeneration_BIN(Phase, Level, Ramps)
            End If

            For j = 1 To OutIntSig
                SigSil(j + period) = Sig(j)
            Next j

            For j = 1 * i To OutIntSil
                SigOut(OutIntSig + j + (i - 1) * OutIntSil - 1) = SigSil(j)
            Next j

        Next i

        Return SigOut

    End Function

    ''' <summary>
    ''' Practice-mode signal sequence in which Phase acts as a level difference in dB. The tones
    ''' alternate Level + Phase/2 and Level - Phase/2, starting louder; with Level 60 and Phase 10
    ''' that gives 65, 55, 65, 55 dB. Tone phase stays 0, because SinglePieceGeneration_BIN ignores
    ''' phase in practice mode.
    ''' </summary>
    Private Function MakeSIStimulus_BIN_LeftLouderFirst(ByVal Phase, ByVal Level, ByVal Ramps) As Double()
        Dim OutInt, OutIntSig, OutIntSil As Integer
        Dim period As Integer
        OutInt = Int(InitialChoice.SamplingRate * (sig_dur_total))
        OutIntSig = Int(InitialChoice.SamplingRate * BIN_MAIN.sig_dur_TFS_LF)
        OutIntSil = Int(InitialChoice.SamplingRate * (BIN_MAIN.sig_dur_TFS_LF + BIN_MAIN.Inner_isi))
        period = Int(InitialChoice.SamplingRate * (BIN_MAIN.Inner_isi))
        ' The first tone is the louder one.
        Dim Sig() As Double = SinglePieceGeneration_BIN(0, Level + 0.5 * Phase, Ramps)
        Dim SigSil() As Double 'Hanned ' in case needed
        Dim SigOut() As Double 'Hanned
        ReDim SigSil(OutIntSil)
        ReDim SigOut(OutInt)

        Dim j As Integer
        For j = 1 To OutIntSig
            SigOut(j) = Sig(j)
        Next

        Dim i As Integer
        For i = 1 To 3
            If i = 2 Then
                Sig = SinglePieceGeneration_BIN(0, Level + 0.5 * Phase, Ramps)
            Else
                ' Blocks 1 and 3 are the softer tones. The Phase argument passed here has no
                ' effect on the waveform in practice mode.
                Sig = SinglePieceGeneration_BIN(Phase, Level - 0.5 * Phase, Ramps)
            End If

            For j = 1 To OutIntSig
                SigSil(j + period) = Sig(j)
            Next j

            For j = 1 * i To OutIntSil
                SigOut(OutIntSig + j + (i - 1) * OutIntSil - 1) = SigSil(j)
            Next j

        Next i

        Return SigOut

    End Function

    ''' <summary>
    ''' Mirror of the louder-first sequence: the tones alternate Level - Phase/2 and Level +
    ''' Phase/2, starting softer. Giving one ear this sequence and the other ear the louder-first
    ''' one makes the interaural level difference flip sign on each tone.
    ''' </summary>
    Private Function MakeSIStimulus_BIN_LeftSofterFirst(ByVal Phase, ByVal Level, ByVal Ramps) As Double()
        Dim OutInt, OutIntSig, OutIntSil As Integer
        Dim period As Integer
        OutInt = Int(InitialChoice.SamplingRate * (sig_dur_total))
        OutIntSig = Int(InitialChoice.SamplingRate * BIN_MAIN.sig_dur_TFS_LF)
        OutIntSil = Int(InitialChoice.SamplingRate * (BIN_MAIN.sig_dur_TFS_LF + BIN_MAIN.Inner_isi))
        period = Int(InitialChoice.SamplingRate * (BIN_MAIN.Inner_isi))
        Dim Sig() As Double = SinglePieceGeneration_BIN(0, Level - 0.5 * Phase, Ramps)
        Dim SigSil() As Double 'Hanned ' in case needed
        Dim SigOut() As Double 'Hanned
        ReDim SigSil(OutIntSil)
        ReDim SigOut(OutInt)

        Dim j As Integer
        For j = 1 To OutIntSig
            SigOut(j) = Sig(j)
        Next

        Dim i As Integer
        For i = 1 To 3
            If i = 2 Then
                Sig = SinglePieceGeneration_BIN(0, Level - 0.5 * Phase, Ramps)
            Else
                ' Blocks 1 and 3 are the louder tones.
                Sig = SinglePieceGeneration_BIN(Phase, Level + 0.5 * Phase, Ramps)
            End If

            For j = 1 To OutIntSig
                SigSil(j + period) = Sig(j)
            Next j

            For j = 1 * i To OutIntSil
                SigOut(OutIntSig + j + (i - 1) * OutIntSil - 1) = SigSil(j)
            Next j

        Next i

        Return SigOut

    End Function

    ''' <summary>
    ''' Builds the stereo trial: for each ear, two sequences separated by BIN_MAIN.isi, with the
    ''' signal sequence in interval SignalInterval and the non-signal sequence in the other. The
    ''' result is written to "#.wav" in the application root. It returns True on every path.
    ''' </summary>
    Public Function OLEK_BIN(ByVal SignalInterval As Integer, ByVal Phase As Double, ByVal Level_L As Double, ByVal Level_R As Double, ByVal Ramps As Double) As Boolean


        Dim Stim1(), Stim2() As Double
        Dim Stim3(), Stim4() As Double
        Dim sig_RMS As Double

        sig_RMS = 0.0#
        Dim i, period, delay As Integer
        ' Total samples for both intervals plus the gap between them. Example: sig_dur_total 0.55
        ' s, isi 0.5 s and 44100 Hz give Int(44100 * 1.6) = 70560.
        period = Int(InitialChoice.SamplingRate * (2 * sig_dur_total + BIN_MAIN.isi))
        ' Start sample of the second interval: one sequence plus the gap. With the same numbers
        ' this is Int(44100 * 1.05) = 46305.
        delay = Int(Convert.ToInt32(InitialChoice.SamplingRate) * (Convert.ToDouble(sig_dur_total) + Convert.ToDouble(BIN_MAIN.isi)))

        ' Both channels are allocated with period + 2 elements beyond zero so the second interval,
        ' written from delay onward, fits. Unwritten samples stay zero and form the silence
        ' between intervals.
        Dim TotarraySIZEL1(period + 2) As Double
        Dim TotarraySIZER2(period + 2) As Double

        Dim Delay2(Int(InitialChoice.SamplingRate * sig_dur_total)) As Double

        Dim numberLL As Integer


        ' Practice trials carry a level difference. A coin flip decides which ear gets the
        ' louder-first sequence, and the other ear gets the softer-first one.
        If InitialChoice.BINPracticingButtonPressed = True Then


            ' Rnd returns a value in [0, 1), so this yields 1 or 2 with equal chance; the same
            ' formula draws SignalINterval elsewhere.
            numberLL = Int((2 * Rnd()) + 1)
            If numberLL = 1 Then


                ' Left channel: the signal sequence goes first when SignalInterval is 1 and at
                ' delay when it is 2, and the plain sequence fills the other interval.
                If SignalInterval = 1 Then

                    Stim1 = MakeSIStimulus_BIN_LeftLouderFirst(Phase, Level_L, Ramps)
                    For i = 1 To Stim1.Length - 1
                        TotarraySIZEL1(i) = Stim1(i)
                    Next i

                    Stim2 = MakeNoneSIStimulus_BIN(0, Level_L, Ramps)
                    For i = delay To delay + Stim2.Length - 1
                        TotarraySIZEL1(i) = Stim2(i - delay)
                    Next i

                Else 'signal interval 2nd-------------------------------------

                    Stim2 = MakeNoneSIStimulus_BIN(0, Level_L, Ramps)
                    For i = 1 To Stim2.Length - 1
                        TotarraySIZEL1(i) = Stim2(i)
                    Next i

                    Stim1 = MakeSIStimulus_BIN_LeftSofterFirst(Phase, Level_L, Ramps)
                    For i = delay To delay + Stim1.Length - 1
                        TotarraySIZEL1(i) = Stim1(i - delay)
                    Next i

                End If

                '..............................................................
                'Repeat using other ear


                If SignalInterval = 1 Then

                    ' Right channel uses the opposite level pattern to the left, so the two ears
                    ' differ in level only in the signal interval.
                    Stim3 = MakeSIStimulus_BIN_LeftSofterFirst(Phase, Level_R, Ramps)
                    For i = 1 To Stim3.Length - 1
                        TotarraySIZER2(i) = Stim3(i)
                    Next i

                    Stim4 = MakeNoneSIStimulus_BIN(0, Level_R, Ramps)
                    For i = delay To delay + Stim3.Length - 1
                        TotarraySIZER2(i) = Stim4(i - delay)
                    Next i

                Else ' signal i2

                    Stim4 = MakeNoneSIStimulus_BIN(0, Level_R, Ramps)
                    For i = 1 To Stim4.Length - 1
                        TotarraySIZER2(i) = Stim4(i)
                    Next i

                    Stim3 = MakeSIStimulus_BIN_LeftLouderFirst(Phase, Level_R, Ramps)
                    For i = delay To delay + Stim3.Length - 1
                        TotarraySIZER2(i) = Stim3(i - delay)
                    Next i

                End If

            Else
                'Rozpoczynamy od prawej
                If SignalInterval = 1 Then

                    Stim1 = MakeSIStimulus_BIN_LeftSofterFirst(Phase, Level_L, Ramps)
                    For i = 1 To Stim1.Length - 1
                        TotarraySIZEL1(i) = Stim1(i)
                    Next i

                    Stim2 = MakeNoneSIStimulus_BIN(0, Level_L, Ramps)
                    For i = delay To delay + Stim2.Length - 1
                        TotarraySIZEL1(i) = Stim2(i - delay)
                    Next i

                Else 'signal interval 2nd-----------------------------------

                    Stim2 = MakeNoneSIStimulus_BIN(0, Level_L, Ramps)
                    For i = 1 To Stim2.Length - 1
                        TotarraySIZEL1(i) = Stim2(i)
                    Next i

                    Stim1 = MakeSIStimulus_BIN_LeftLouderFirst(Phase, Level_L, Ramps)
                    For i = delay To delay + Stim1.Length - 1
                        TotarraySIZEL1(i) = Stim1(i - delay)
                    Next i

                End If

                '..............................................................
                'Repeat using other ear

                If SignalInterval = 1 Then

                    Stim3 = MakeSIStimulus_BIN_LeftLouderFirst(Phase, Level_R, Ramps)
                    For i = 1 To Stim3.Length - 1
                        TotarraySIZER2(i) = Stim3(i)
                    Next i

                    Stim4 = MakeNoneSIStimulus_BIN(0, Level_R, Ramps)
                    For i = delay To delay + Stim4.Length - 1
                        TotarraySIZER2(i) = Stim4(i - delay)
                    Next i

                Else ' signal i2

                    Stim4 = MakeNoneSIStimulus_BIN(0, Level_R, Ramps)
                    For i = 1 To Stim4.Length - 1
                        TotarraySIZER2(i) = Stim4(i)
                    Next i

                    Stim3 = MakeSIStimulus_BIN_LeftSofterFirst(Phase, Level_R, Ramps)
                    For i = delay To delay + Stim3.Length - 1
                        TotarraySIZER2(i) = Stim3(i - delay)
                    Next i

                End If

            End If

        Else

            ' Normal trials: only the left ear carries the phase-alternating sequence, in the
            ' interval given by SignalInterval.
            If SignalInterval = 1 Then

                Stim1 = MakeSIStimulus_BIN(Phase, Level_L, Ramps)
                sig_RMS = ExtraFunctions.RMS(Stim1)
                For i = 1 To Stim1.Length - 1
                    TotarraySIZEL1(i) = Stim1(i)
                Next i

                Stim2 = MakeNoneSIStimulus_BIN(0, Level_L, Ramps)
                For i = delay To delay + Stim2.Length - 1
                    TotarraySIZEL1(i) = Stim2(i - delay)
                Next i

            Else 'signal inteval 2nd
                Stim2 = MakeNoneSIStimulus_BIN(0, Level_L, Ramps)
                For i = 1 To Stim2.Length - 1
                    TotarraySIZEL1(i) = Stim2(i)
                Next i

                Stim1 = MakeSIStimulus_BIN(Phase, Level_L, Ramps)
                sig_RMS = ExtraFunctions.RMS(Stim1)
                For i = delay To delay + Stim1.Length - 1
                    TotarraySIZEL1(i) = Stim1(i - delay)
                Next i

            End If

            '..............................................................
            'Repeat using other ear


            Stim3 = MakeNoneSIStimulus_BIN(0, Level_R, Ramps)

            ' The right channel gets the plain phase-0 sequence in both intervals, so any
            ' interaural difference comes from the left channel alone.
            For i = 1 To Stim3.Length - 1
                TotarraySIZER2(i) = Stim3(i)
            Next i

            Stim4 = MakeNoneSIStimulus_BIN(0, Level_R, Ramps)
            For i = delay To delay + Stim4.Length - 1
                TotarraySIZER2(i) = Stim4(i - delay)
            Next i

        End If

        ' The wave file name is relative, so the current directory decides where it is written;
        ' the play code sets the same directory before loading it.
        Directory.SetCurrentDirectory(InitialChoice.ApplicationRootDirectory)

        ' The writer follows the sound card resolution. For any resolution other than 16 or 24 no
        ' file is written, and the file from the previous trial stays in place.
        If InitialChoice.SoundCardResolution = 16 Then
            Call ExtraFunctions.SaveSignalToWaveFile(TotarraySIZEL1, TotarraySIZER2, "#.wav", InitialChoice.SamplingRate, "B")
        End If

        If InitialChoice.SoundCardResolution = 24 Then
            Call ExtraFunctions.SaveSignalTo24BIT_WaveFile(TotarraySIZEL1, TotarraySIZER2, "#.wav", InitialChoice.SamplingRate)
        End If

        Return True


    End Function

    ''' <summary>
    ''' Plays one of the unscored initial trials: it draws the signal interval, builds and loads the
    ''' sound, plays it while lighting the buttons, logs the value used, and then enables answering.
    ''' It returns without waiting; the answer arrives later through a response handler.
    ''' </summary>
    Public Sub Two_initial_trials()


        Directory.SetCurrentDirectory(InitialChoice.ApplicationRootDirectory)

        ' ExperimentType 1 marks the adaptive part for BIN_MAIN.
        BIN_MAIN.ExperimentType = 1

        Dim SignalFile As String
        SignalFile = "#.wav"

        ' Drawn before OLEK_BIN so the file is built for the same interval that the response
        ' handlers will check.
        SignalINterval = Int((2 * Rnd()) + 1)
        Response = 0

        ' Uses the Phase field and the per-ear levels from BIN_MAIN; the return value is ignored.
        OLEK_BIN(SignalINterval, Phase, BIN_MAIN.SignalLevelInLeftEar, BIN_MAIN.SignalLevelInRightEar, BIN_MAIN.Ramps_bin)

        If InitialChoice.SoundCardResolution = 16 Then

            ' The old device is disposed and a new one is bound to this window at priority level,
            ' which DirectSound needs before buffers are created.
            Sounddevice.Dispose()
            Sounddevice = New Microsoft.DirectX.DirectSound.Device
            Sounddevice.SetCooperativeLevel(Me.Handle, Microsoft.DirectX.DirectSound.CooperativeLevel.Priority)
            Dim BufferDescription As New Microsoft.DirectX.DirectSound.BufferDescription
            ' GlobalFocus keeps the buffer audible when another window gains focus.
            BufferDescription.Flags = Microsoft.DirectX.DirectSound.BufferDescriptionFlags.GlobalFocus
            BufferDescription.GlobalFocus = True
            BufferDescription.ControlPan = True
            BufferDescription.ControlPositionNotify = True
            BufferDescription.ControlVolume = True
            BufferDescription.CanGetCurrentPosition = True
            BufferDescription.StaticBuffer = True
            BufferDescription.LocateInSoftware = True
            BufferDescription.StickyFocus = True
            BufferDescription.GlobalFocus = True
            BufferDescription.ControlPan = True

            ' Loads "#.wav" from the current directory into a static secondary buffer; the buffer
            ' takes its format from the file.
            SignalBuffer = New Microsoft.DirectX.DirectSound.SecondaryBuffer(SignalFile, BufferDescription, Sounddevice)
            Directory.SetCurrentDirectory(InitialChoice.ApplicationRootDirectory)
            ' Playback starts 10 bytes into the buffer.
            SignalBuffer.SetCurrentPosition(10)

        End If

        If InitialChoice.SoundCardResolution = 24 Then


            Sounddevice.Dispose()
            Sounddevice = New Microsoft.DirectX.DirectSound.Device
            Sounddevice.SetCooperativeLevel(Me.Handle, Microsoft.DirectX.DirectSound.CooperativeLevel.Priority)
            Dim BufferDescription As New Microsoft.DirectX.DirectSound.BufferDescription
            BufferDescription.Flags = Microsoft.DirectX.DirectSound.BufferDescriptionFlags.GlobalFocus
            BufferDescription.GlobalFocus = True
            BufferDescription.ControlPan = True
            BufferDescription.ControlPositionNotify = True
            BufferDescription.ControlVolume = True
            BufferDescription.CanGetCurrentPosition = True
            ' The 24-bit path asks for a buffer outside software mixing and sets volume 0, which
            ' in DirectSound means no attenuation.
            BufferDescription.LocateInSoftware = False
            BufferDescription.StaticBuffer = True

            SignalBuffer = New Microsoft.DirectX.DirectSound.SecondaryBuffer(SignalFile, BufferDescription, Sounddevice)

            SignalBuffer.SetCurrentPosition(10)

            Dim Vol24bit As Integer = 0
            SignalBuffer.Volume = Vol24bit
            Directory.SetCurrentDirectory(InitialChoice.ApplicationRootDirectory)
            Me.Refresh()

        End If


        Dim CompDelay As Double
        System.Windows.Forms.Application.DoEvents()
        ' Bytes per stereo frame: 2 channels times 2 bytes at 16-bit gives 4, and 2 times 3 bytes
        ' at 24-bit gives 6. Multiplying by the sampling rate and a time turns that time into a
        ' buffer byte position for the loops below.
        CompDelay = Int(2 * InitialChoice.SoundCardResolution / 8)

        Directory.SetCurrentDirectory(InitialChoice.ApplicationRootDirectory)
        System.Windows.Forms.Application.DoEvents()
        ' Play(0, 0) plays the buffer once without looping.
        If SignalBuffer Is Nothing = False Then
            SignalBuffer.Play(0, 0)
        End If

        Dim playpos As Integer

        ' Polls the playback position and highlights the button of the interval being heard. Each
        ' inner loop keeps painting until the position leaves its time window.
        While (SignalBuffer.Status.Playing = True) ' synchronization loop

            Me.BreakButton.Enabled = False

            If InitialChoice.SoundCardResolution = 16 Then
                ' At 16 bits the write cursor is polled; otherwise the play cursor is.
                playpos = SignalBuffer.WritePosition
            Else
                playpos = SignalBuffer.PlayPosition
            End If

            ' First interval plus 0.15 s: button 1 blue. Example: 16-bit, 44100 Hz, sig_dur_total
            ' 0.55 s gives a limit of 4 * 44100 * 0.70 = 123480 bytes. A position of 0 also ends
            ' this loop.
            While playpos < CompDelay * InitialChoice.SamplingRate * (sig_dur_total + 0.15) And playpos > 0

                If InitialChoice.SoundCardResolution = 16 Then
                    playpos = SignalBuffer.WritePosition
                Else
                    playpos = SignalBuffer.PlayPosition
                End If

                ResponseButton1.Visible = True
                ResponseButton1.BackColor = Color.Blue
                ResponseButton1.Refresh()
                ResponseButton2.Visible = True
                ResponseButton2.BackColor = Color.LightGray
                ResponseButton2.Refresh()
                Me.Refresh()
            End While

            ' Gap between intervals: both buttons grey, from 0.05 s after the first sequence until
            ' 0.05 s into the second.
            While playpos > CompDelay * InitialChoice.SamplingRate * (sig_dur_total + 0.05) And playpos < CompDelay * InitialChoice.SamplingRate * (BIN_MAIN.isi + sig_dur_total + 0.05)
                If InitialChoice.SoundCardResolution = 16 Then
                    playpos = SignalBuffer.WritePosition
                Else
                    playpos = SignalBuffer.PlayPosition
                End If

                ResponseButton1.BackColor = Color.LightGray
                ResponseButton1.Refresh()
                ResponseButton2.Visible = True
                ResponseButton2.BackColor = Color.LightGray
                ResponseButton2.Refresh()
                Me.Refresh()
            End While


            ' Second interval: button 2 blue, from the start of the second sequence until its end.
            While playpos > CompDelay * InitialChoice.SamplingRate * (BIN_MAIN.isi + sig_dur_total) And playpos < CompDelay * InitialChoice.SamplingRate * (BIN_MAIN.isi + 2 * sig_dur_total)

                If InitialChoice.SoundCardResolution = 16 Then
                    playpos = SignalBuffer.WritePosition
                Else
                    playpos = SignalBuffer.PlayPosition
                End If

                ResponseButton1.BackColor = Color.LightGray
                ResponseButton1.Refresh()
                ResponseButton2.Visible = True
                ResponseButton2.BackColor = Color.Blue
                ResponseButton2.Refresh()
                Me.Refresh()
            End While
            If InitialChoice.SoundCardResolution = 16 Then
                playpos = SignalBuffer.WritePosition
            Else
                playpos = SignalBuffer.PlayPosition
            End If

            ' Busy-waits until the cursor reaches the end of the buffer or wraps to 0, so the
            ' trial does not continue while sound is still playing.
            While playpos < SignalBuffer.Caps.BufferBytes And playpos <> 0

                If InitialChoice.SoundCardResolution = 16 Then
                    playpos = SignalBuffer.WritePosition
                Else
                    playpos = SignalBuffer.PlayPosition
                End If
            End While

            ' Stopping here clears Playing, so the outer loop runs its body at most once per
            ' trial.
            SignalBuffer.Stop()
        End While

        ' The buffer is disposed after each trial; the next trial creates a new one.
        SignalBuffer.Stop()
        SignalBuffer.Dispose()
        System.Windows.Forms.Application.DoEvents()
        BreakButton.Enabled = True

        QuestionTextBox.Visible = False

        ResponseButton1.Visible = True
        ResponseButton1.BackColor = Color.LightGray
        ResponseButton1.Refresh()
        ResponseButton2.Visible = True
        ResponseButton2.BackColor = Color.LightGray
        ResponseButton2.Refresh()
        ResponseButton1.Enabled = False
        ResponseButton2.Enabled = False
        System.Windows.Forms.Application.DoEvents()

        ' The logged value is stored at the new trial index, for example DEV(1) for the first
        ' initial trial if TrialNumber started at 0.
        BIN_MAIN.TrialNumber = BIN_MAIN.TrialNumber + 1

        ' In "FrequencyIsAnAdaptive" mode the adaptive tone frequency is logged; otherwise the
        ' current phase or level difference is.
        If InitialChoice.LORRATOChristian = "FrequencyIsAnAdaptive" Then
            BIN_MAIN.DEV(BIN_MAIN.TrialNumber) = BIN_MAIN.ToneFrequencyChristian
        Else
            BIN_MAIN.DEV(BIN_MAIN.TrialNumber) = Phase
        End If

        QuestionTextBox.Visible = True
        ResponseButton1.Enabled = False
        ResponseButton2.Enabled = False
        System.Windows.Forms.Application.DoEvents()

        ResponseButton1.Visible = True
        ResponseButton2.Visible = True
        ResponseButton1.Enabled = True
        ResponseButton2.Enabled = True
        ' From here on a keypad answer is accepted.
        KeyboardActive = True

        ' In keyboard mode, KeyBoardButton is clicked and focused so it receives the KeyDown
        ' events that carry the keypad answers. Its click handler also turns NumLock on if it is
        ' off.
        If KeyboardButtonPressed = True Then
            Me.KeyBoardButton.Select()
            Me.KeyBoardButton.PerformClick()
            Me.KeyBoardButton.Focus()
            Me.KeyBoardButton.PerformClick()
        End If

        ' The initial trials do not feed the staircase, so the count of correct answers in a row
        ' starts from zero for the first scored answer.
        NumberOfCOrrectAnswers = 0

    End Sub

    ''' <summary>
    ''' Handles an answer of interval 1: disables both buttons, shows CORRECT or INCORRECT with
    ''' seven flashes of about 100 ms each, waits the configured extra delay, then starts the next
    ''' trial by the rules below.
    ''' </summary>
    Private Sub ResponseButton1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResponseButton1.Click

        Response = 1
        ResponseButton1.Enabled = False
        ResponseButton2.Enabled = False
        ' The decrement happens before the branch below, so with InitialPairs at 2 the first
        ' answer starts the second initial trial and the second answer moves on to scoring and
        ' GenerateSignals.
        InitialPairs = InitialPairs - 1
        Dim i As Integer
        Dim waittime As Integer = 50
        QuestionTextBox.Visible = False

        ' Correctness is judged against the interval drawn for the trial just played.
        If SignalINterval = 1 Then
            FeedbackTextBox.Text = ""
            FeedbackTextBox.Show()
            FeedbackTextBox.Refresh()
            FeedbackTextBox.Text = ("CORRECT")
            FeedbackTextBox.Refresh()
            For i = 1 To 7
                ExtraFunctions.pause(waittime)
                ResponseButton1.BackColor = Color.Lime
                ResponseButton1.Refresh()
                ExtraFunctions.pause(waittime)
                ResponseButton1.BackColor = Color.LightGray
                ResponseButton1.Refresh()
            Next

        Else

            FeedbackTextBox.Text = ""
            FeedbackTextBox.Show()
            FeedbackTextBox.Refresh()
            FeedbackTextBox.Text = ("INCORRECT")
            FeedbackTextBox.Refresh()
            For i = 1 To 7
                ExtraFunctions.pause(waittime)

                ResponseButton1.BackColor = Color.Red
                ResponseButton1.Refresh()

                ExtraFunctions.pause(waittime)
                ResponseButton1.BackColor = Color.LightGray
                ResponseButton1.Refresh()
            Next
        End If

        ExtraFunctions.pause(10)


        ' The pause is AdditionalDelayForNorratia times 800 ms, applied on every click; the keypad
        ' path applies its pause only when CF_Factor is set.
        InitialChoice.Sleep(InitialChoice.AdditionalDelayForNorratia * 800)

        System.Windows.Forms.Application.DoEvents()

        ' While initial trials remain, the next one plays inside this handler, and the block below
        ' is skipped because InitialPairs is still positive.
        If InitialPairs > 0 Then
            FeedbackTextBox.Visible = False
            Two_initial_trials()
        End If

        ' Once the initial trials are used up, each answer is scored and the next adaptive or
        ' fixed trial starts.
        If InitialPairs <= 0 Then
            FeedbackTextBox.Visible = False
            If Response <> 0 Then
                ' An answer given when TrialNumber is 2 (the answer to the second initial trial if
                ' counting started at 0) is not scored.
                If BIN_MAIN.TrialNumber <> 2 Then
                    Call ResponseAnalysis(Response)
                End If
            End If
            ' ExtraCounter stays 0 until the staircase hits its upper limit often enough, so
            ' normal runs continue with adaptive trials.
            If ExtraCounter < 1 Then

                GenerateSignals()
            Else
                FeedbackTextBox.Visible = False
                BIN_MainExperimentType2(Response)
            End If

        End If

        ' Moves focus from BreakButton to the next control in tab order, so a stray Enter or Space
        ' does not trigger the break.
        Me.SelectNextControl(BreakButton, 1, 1, 1, 1)


    End Sub

    ''' <summary>
    ''' Same flow as ResponseButton1_Click_1 for an answer of interval 2. The INCORRECT feedback
    ''' here flashes three times instead of seven.
    ''' </summary>
    Private Sub ResponseButton2_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResponseButton2.Click

        Dim i As Integer
        Dim waittime As Integer = 50
        InitialPairs = InitialPairs - 1
        Response = 2
        ResponseButton1.Enabled = False
        ResponseButton2.Enabled = False
        QuestionTextBox.Visible = False
        ExtraFunctions.pause(1)
        If SignalINterval = 2 Then
            FeedbackTextBox.Text = ""
            FeedbackTextBox.Show()
            FeedbackTextBox.Refresh()
            FeedbackTextBox.Text = ("CORRECT")
            FeedbackTextBox.Refresh()

            For i = 1 To 7

                ExtraFunctions.pause(waittime)
                ResponseButton2.BackColor = Color.Lime

                ResponseButton2.Refresh()

                ExtraFunctions.pause(waittime)
                ResponseButton2.BackColor = Color.LightGray

                ResponseButton2.Refresh()

            Next

        Else
            FeedbackTextBox.Text = ""
            FeedbackTextBox.Show()
            FeedbackTextBox.Refresh()
            FeedbackTextBox.Text = ("INCORRECT")
            FeedbackTextBox.Refresh()
            For i = 1 To 3
                ExtraFunctions.pause(waittime)
                ResponseButton2.BackColor = Color.Red
                ResponseButton2.Refresh()
                ExtraFunctions.pause(waittime)
                ResponseButton2.BackColor = Color.LightGray
                ResponseButton2.Refresh()
            Next
        End If

        ResponseButton2.Refresh()

        ExtraFunctions.pause(10)

        InitialChoice.Sleep(InitialChoice.AdditionalDelayForNorratia * 800)

        System.Windows.Forms.Application.DoEvents()

        If InitialPairs > 0 Then
            FeedbackTextBox.Visible = False
            Two_initial_trials()
        End If

        If InitialPairs <= 0 Then
            FeedbackTextBox.Visible = False

            If Response <> 0 Then
                If BIN_MAIN.TrialNumber <> 2 Then
                    Call ResponseAnalysis(Response)
                End If
            End If
            If ExtraCounter < 1 Then

                GenerateSignals()
            Else
                FeedbackTextBox.Visible = False
                BIN_MainExperimentType2(Response)
            End If

        End If

        Me.SelectNextControl(BreakButton, 1, 1, 1, 1)


    End Sub

    ''' <summary>
    ''' Plays the next adaptive trial, or ends the adaptive part by opening BIN_TFSFinalRes once
    ''' TurnpointNumber reaches BIN_MAIN.TotalNofTurnpoints. The playback and button handling match
    ''' Two_initial_trials.
    ''' </summary>
    Private Sub GenerateSignals()
        BIN_MAIN.ExperimentType = 1
        Dim CompDelay As Double
        CompDelay = Int(2 * InitialChoice.SoundCardResolution / 8)

        ' The turnpoint limit is the stopping rule of the adaptive part, for example eight
        ' reversals when TotalNofTurnpoints is 8.
        If TurnpointNumber < BIN_MAIN.TotalNofTurnpoints Then
            QuestionTextBox.Visible = False
            BreakButton.Enabled = False
            Dim SignalFile As String
            SignalFile = "#.wav"

            ' A new interval is drawn for every trial, so the signal is in interval 1 or 2 with
            ' equal chance.
            SignalINterval = Int((2 * Rnd()) + 1)

            ' The trial is logged before playback, with the value that ResponseAnalysis has just
            ' set.
            BIN_MAIN.TrialNumber = BIN_MAIN.TrialNumber + 1
            If InitialChoice.LORRATOChristian = "FrequencyIsAnAdaptive" Then
                BIN_MAIN.DEV(BIN_MAIN.TrialNumber) = BIN_MAIN.ToneFrequencyChristian
            Else
                BIN_MAIN.DEV(BIN_MAIN.TrialNumber) = Phase
            End If


            OLEK_BIN(SignalINterval, Phase, BIN_MAIN.SignalLevelInLeftEar, BIN_MAIN.SignalLevelInRightEar, BIN_MAIN.Ramps_bin)


            If InitialChoice.SoundCardResolution = 16 Then

                Sounddevice.Dispose()
                Sounddevice = New Microsoft.DirectX.DirectSound.Device
                Sounddevice.SetCooperativeLevel(Me.Handle, Microsoft.DirectX.DirectSound.CooperativeLevel.Priority)
                Dim BufferDescription As New Microsoft.DirectX.DirectSound.BufferDescription
                BufferDescription.Flags = Microsoft.DirectX.DirectSound.BufferDescriptionFlags.GlobalFocus
                BufferDescription.GlobalFocus = True
                BufferDescription.ControlPan = True
                BufferDescription.ControlPositionNotify = True
                BufferDescription.ControlVolume = True
                BufferDescription.CanGetCurrentPosition = True
                BufferDescription.StaticBuffer = True
                BufferDescription.LocateInSoftware = True
                BufferDescription.StickyFocus = True
                BufferDescription.GlobalFocus = True
                BufferDescription.ControlPan = True

                SignalBuffer = New Microsoft.DirectX.DirectSound.SecondaryBuffer(SignalFile, BufferDescription, Sounddevice)
                Directory.SetCurrentDirectory(InitialChoice.ApplicationRootDirectory)
                SignalBuffer.SetCurrentPosition(10)

            End If

            If InitialChoice.SoundCardResolution = 24 Then

                Sounddevice.Dispose()
                Sounddevice = New Microsoft.DirectX.DirectSound.Device
                Sounddevice.SetCooperativeLevel(Me.Handle, Microsoft.DirectX.DirectSound.CooperativeLevel.Priority)
                Dim BufferDescription As New Microsoft.DirectX.DirectSound.BufferDescription
                BufferDescription.Flags = Microsoft.DirectX.DirectSound.BufferDescriptionFlags.GlobalFocus
                BufferDescription.GlobalFocus = True
                BufferDescription.ControlPan = True
                BufferDescription.ControlPositionNotify = True
                BufferDescription.ControlVolume = True
                BufferDescription.CanGetCurrentPosition = True
                BufferDescription.LocateInSoftware = False
                BufferDescription.StaticBuffer = True

                SignalBuffer = New Microsoft.DirectX.DirectSound.SecondaryBuffer(SignalFile, BufferDescription, Sounddevice)

                SignalBuffer.SetCurrentPosition(10)

                Dim Vol24bit As Integer = 0
                SignalBuffer.Volume = Vol24bit
                Directory.SetCurrentDirectory(InitialChoice.ApplicationRootDirectory)
                Me.Refresh()

            End If

            System.Windows.Forms.Application.DoEvents()

            Directory.SetCurrentDirectory(InitialChoice.ApplicationRootDirectory)
            System.Windows.Forms.Application.DoEvents()
            If SignalBuffer Is Nothing = False Then
                SignalBuffer.Play(0, 0)
            End If


            Dim playpos As Integer
            While SignalBuffer.Status.Playing
                Me.BreakButton.Enabled = False

                ' Keeps focus off BreakButton during playback, as well as disabling it.
                Me.SelectNextControl(BreakButton, 1, 1, 1, 1)

                Me.BreakButton.Enabled = False

                If InitialChoice.SoundCardResolution = 16 Then
                    playpos = SignalBuffer.WritePosition
                Else
                    playpos = SignalBuffer.PlayPosition
                End If

                While playpos < CompDelay * InitialChoice.SamplingRate * (sig_dur_total + 0.15) And playpos > 0

                    If InitialChoice.SoundCardResolution = 16 Then
                        playpos = SignalBuffer.WritePosition
                    Else
                        playpos = SignalBuffer.PlayPosition
                    End If

                    ResponseButton1.Visible = True
                    ResponseButton1.BackColor = Color.Blue
                    ResponseButton1.Refresh()
                    ResponseButton2.Visible = True
                    ResponseButton2.BackColor = Color.LightGray
                    ResponseButton2.Refresh()
                    Me.Refresh()
                End While

                While playpos > CompDelay * InitialChoice.SamplingRate * (sig_dur_total + 0.05) And playpos < CompDelay * InitialChoice.SamplingRate * (BIN_MAIN.isi + sig_dur_total + 0.05)
                    If InitialChoice.SoundCardResolution = 16 Then
                        playpos = SignalBuffer.WritePosition
                    Else
                        playpos = SignalBuffer.PlayPosition
                    End If

                    ResponseButton1.BackColor = Color.LightGray
                    ResponseButton1.Refresh()
                    ResponseButton2.Visible = True
                    ResponseButton2.BackColor = Color.LightGray
                    ResponseButton2.Refresh()
                    Me.Refresh()
                End While


                While playpos > CompDelay * InitialChoice.SamplingRate * (BIN_MAIN.isi + sig_dur_total) And playpos < CompDelay * InitialChoice.SamplingRate * (BIN_MAIN.isi + 2 * sig_dur_total)

                    If InitialChoice.SoundCardResolution = 16 Then
                        playpos = SignalBuffer.WritePosition
                    Else
                        playpos = SignalBuffer.PlayPosition
                    End If

                    ResponseButton1.BackColor = Color.LightGray
                    ResponseButton1.Refresh()
                    ResponseButton2.Visible = True
                    ResponseButton2.BackColor = Color.Blue
                    ResponseButton2.Refresh()
                    Me.Refresh()
                End While
                If InitialChoice.SoundCardResolution = 16 Then
                    playpos = SignalBuffer.WritePosition
                Else
                    playpos = SignalBuffer.PlayPosition
                End If

                While playpos < SignalBuffer.Caps.BufferBytes And playpos <> 0

                    If InitialChoice.SoundCardResolution = 16 Then
                        playpos = SignalBuffer.WritePosition
                    Else
                        playpos = SignalBuffer.PlayPosition
                    End If
                End While

                SignalBuffer.Stop()
            End While

            System.Windows.Forms.Application.DoEvents()
            SignalBuffer.Stop()
            SignalBuffer.Dispose()
            BreakButton.Enabled = True

            ' Clears the answer; the click and key handlers set it again when the listener
            ' responds.
            Response = 0

            BreakButton.Enabled = True

            ResponseButton1.BackColor = Color.LightGray
            ResponseButton1.Refresh()
            ResponseButton2.BackColor = Color.LightGray
            ResponseButton2.Refresh()

            System.Windows.Forms.Application.DoEvents()

            BreakButton.Enabled = True
            QuestionTextBox.Visible = True

            ResponseButton1.Visible = True
            ResponseButton2.Visible = True
            ' The buttons are briefly disabled and events are processed before re-enabling them,
            ' so clicks queued during playback are handled while the buttons are still disabled
            ' and are dropped.
            ResponseButton1.Enabled = False
            ResponseButton2.Enabled = False
            System.Windows.Forms.Application.DoEvents()

            ResponseButton1.Visible = True
            ResponseButton2.Visible = True
            ResponseButton1.Enabled = True
            ResponseButton2.Enabled = True
            KeyboardActive = True
            If KeyboardButtonPressed = True Then
                Me.KeyBoardButton.Select()
                Me.KeyBoardButton.PerformClick()
                Me.KeyBoardButton.Focus()
                Me.KeyBoardButton.PerformClick()
            End If
        Else
            ' End of the adaptive part: the response buttons are hidden and the results form is
            ' shown.
            QuestionTextBox.Visible = False
            ResponseButton1.Visible = False
            ResponseButton2.Visible = False
            BIN_MAIN.Visible = True
            Dim CloseForm As New BIN_TFSFinalRes
            Me.Hide()
            CloseForm.Show()
        End If

    End Sub

    ''' <summary>
    ''' Applies the staircase rule to one answer: two correct answers in a row move the value down
    ''' by StepStep, and one error moves it up. Each change of direction records a turnpoint. In
    ''' "FrequencyIsAnAdaptive" mode the frequency on BIN_MAIN moves instead of Phase. The value is
    ''' then clamped to its upper limit.
    ''' </summary>
    Public Sub ResponseAnalysis(ByVal Response As Integer)

        Me.SelectNextControl(BreakButton, 1, 1, 1, 1)

        FeedbackTextBox.Visible = False

        ' Once the required turnpoints exist, answers are no longer analysed.
        If TurnpointNumber < BIN_MAIN.TotalNofTurnpoints Then

            If Response = SignalINterval Then
                Answer = "Correct"
                ' DEV1 records 1 for a correct answer and 0 for a wrong one, at the same index as
                ' the value logged in DEV.
                BIN_MAIN.DEV1(BIN_MAIN.TrialNumber) = 1
                NumberOfCOrrectAnswers = NumberOfCOrrectAnswers + 1

                ' The move happens only on the second correct answer in a row, because the count
                ' is reset after each move and after each error.
                If NumberOfCOrrectAnswers = 2 Then
                    ' Coming from an upward move, this decrease is a reversal. The value before
                    ' dividing is stored as the turnpoint, and the step factor kept from the last
                    ' TurnpointSetting call is used.
                    If Direction = "up" Then

                        ' Turnpoints are numbered from 1, so the first one stored is
                        ' Turnpoints(1).
                        TurnpointNumber = TurnpointNumber + 1

                        If ExtraCounter < 1 Then
                            GreenSlider()
                            Me.Refresh()

                        End If

                        If InitialChoice.LORRATOChristian = "FrequencyIsAnAdaptive" Then
                            BIN_MAIN.Turnpoints(TurnpointNumber) = BIN_MAIN.ToneFrequencyChristian
                        Else
                            BIN_MAIN.Turnpoints(TurnpointNumber) = Phase
                        End If
                        Debug.WriteLine("Turnpoint no. " & Convert.ToString(TurnpointNumber) & " = " & Convert.ToString(BIN_MAIN.Turnpoints(TurnpointNumber)))
                        ' Direction is set to "down" after the turnpoint is recorded, so the next
                        ' error will count as a reversal.
                        Direction = "down"
                        NumberOfCOrrectAnswers = 0
                        If InitialChoice.LORRATOChristian = "FrequencyIsAnAdaptive" Then
                            BIN_MAIN.ToneFrequencyChristian = BIN_MAIN.ToneFrequencyChristian / StepStep
                        Else
                            Phase = Phase / StepStep
                        End If
                    Else

                        ' No reversal: the step is chosen for the current turnpoint count, then
                        ' the value is divided. Starting at 180 with no turnpoints gives 180 /
                        ' 1.953125 = 92.16.
                        If InitialChoice.LORRATOChristian = "FrequencyIsAnAdaptive" Then

                            TurnpointSetting()
                            BIN_MAIN.ToneFrequencyChristian = BIN_MAIN.ToneFrequencyChristian / StepStep
                            NumberOfCOrrectAnswers = 0
                            Direction = "down"
                        Else
                            TurnpointSetting()
                            Phase = Phase / StepStep
                            NumberOfCOrrectAnswers = 0
                            Direction = "down"
                        End If

                    End If
                End If
            End If

            ' Any wrong answer moves the value up; if the previous move was down, it also records
            ' a turnpoint.
            If Response <> SignalINterval Then
                Answer = "Incorrect"
                BIN_MAIN.DEV1(BIN_MAIN.TrialNumber) = 0

                ' A reversal from down to up. Example: at 92.16 after one decrease, this stores
                ' Turnpoints(1) = 92.16.
                If Direction = "down" Then
                    TurnpointNumber = TurnpointNumber + 1

                    If InitialChoice.LORRATOChristian = "FrequencyIsAnAdaptive" Then
                        BIN_MAIN.Turnpoints(TurnpointNumber) = BIN_MAIN.ToneFrequencyChristian
                    Else
                        BIN_MAIN.Turnpoints(TurnpointNumber) = Phase
                    End If
                    Debug.WriteLine("Turnpoint no. " & Convert.ToString(TurnpointNumber) & " = " & Convert.ToString(BIN_MAIN.Turnpoints(TurnpointNumber)))
                    If ExtraCounter < 1 Then
                        GreenSlider()
                        Me.Refresh()
                    End If
                    NumberOfCOrrectAnswers = 0
                End If

                ' TurnpointSetting runs after the turnpoint count is raised, so the step already
                ' reflects the new count. Continuing the example, with one turnpoint the step is
                ' 1.5625 and 92.16 becomes 144.
                If InitialChoice.LORRATOChristian = "FrequencyIsAnAdaptive" Then
                    NumberOfCOrrectAnswers = 0
                    Direction = "up"
                    TurnpointSetting()
                    BIN_MAIN.ToneFrequencyChristian = BIN_MAIN.ToneFrequencyChristian * StepStep
                    PreviousAnswer = Answer
                Else
                    NumberOfCOrrectAnswers = 0
                    Direction = "up"
                    TurnpointSetting()
                    Phase = Phase * StepStep
                    PreviousAnswer = Answer
                End If

            End If

            ' Caps the value at StartingPhaseShift in practice mode and at 180 degrees otherwise,
            ' and flags the event on BIN_MAIN through OverLight.
            If InitialChoice.BINPracticingButtonPressed = True Then
                If Phase > BIN_MAIN.StartingPhaseShift Then
                    Call BIN_MAIN.OverLight()
                    Phase = BIN_MAIN.StartingPhaseShift
                    If (TurnpointNumber = 0) Or 1 Then
                        ' Counts how many times the value was clamped; reaching
                        ' MaxNoTurnPointCounter (2) raises ExtraCounter.
                        NoTurnPointCounter = NoTurnPointCounter + 1
                        If NoTurnPointCounter = MaxNoTurnPointCounter Then
                            ExtraCounter = ExtraCounter + 1
                        End If
                    End If
                    ' A clamp with at least two turnpoints also raises ExtraCounter. Once
                    ' ExtraCounter is 1 or more, the response handlers send the run to
                    ' BIN_MainExperimentType2.
                    If TurnpointNumber >= 2 Then
                        ExtraCounter = ExtraCounter + 1
                    End If
                End If
            Else
                If Phase > 180 Then
                    Call BIN_MAIN.OverLight()
                    Phase = 180
                    If (TurnpointNumber = 0) Or 1 Then
                        NoTurnPointCounter = NoTurnPointCounter + 1
                        If NoTurnPointCounter = MaxNoTurnPointCounter Then
                            ExtraCounter = ExtraCounter + 1
                        End If
                    End If
                    If TurnpointNumber >= 2 Then
                        ExtraCounter = ExtraCounter + 1
                    End If
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Sets StepStep from the turnpoint count: 1.25^3 = 1.953125 with no turnpoints, 1.5625 with
    ''' one, and 1.25 from two onward. This gives large steps early and finer ones near the
    ''' threshold.
    ''' </summary>
    Public Sub TurnpointSetting()
        If TurnpointNumber < 1 Then
            StepStep = SmallStep * SmallStep * SmallStep
        ElseIf (TurnpointNumber >= 1) And (TurnpointNumber < 2) Then
            StepStep = BigStep
        Else
            StepStep = SmallStep
        End If

        ' With a command-line argument "FFF" in any letter case, the factors become 1/1.4, 1/1.2
        ' and 1/1.1. Because these are below 1, dividing by StepStep then raises the value and
        ' multiplying lowers it.
        For Each StringStep As String In My.Application.CommandLineArgs
            If StringStep.ToUpper = "FFF" Then
                If TurnpointNumber < 1 Then
                    StepStep = 1 / 1.4
                ElseIf (TurnpointNumber >= 1) And (TurnpointNumber < 2) Then
                    StepStep = 1 / 1.2
                Else
                    StepStep = 1 / 1.1
                End If
            End If
        Next

    End Sub


    ''' <summary>
    ''' Shows the indicator button on BIN_MAIN that matches the current turnpoint count. Only counts
    ''' 1 to 8 have a button, so higher counts show nothing new.
    ''' </summary>
    Private Sub GreenSlider()
        If TurnpointNumber = 1 Then
            BIN_MAIN.X1Button.Visible = True
            BIN_MAIN.X1Button.Refresh()
        End If

        If TurnpointNumber = 2 Then
            BIN_MAIN.X2Button.Visible = True
            BIN_MAIN.X2Button.Refresh()
        End If


        If TurnpointNumber = 3 Then
            BIN_MAIN.X3Button.Visible = True
            BIN_MAIN.X3Button.Refresh()
        End If


        If TurnpointNumber = 4 Then
            BIN_MAIN.X4Button.Visible = True
            BIN_MAIN.X4Button.Refresh()
        End If

        If TurnpointNumber = 5 Then
            BIN_MAIN.X5Button.Visible = True
            BIN_MAIN.X5Button.Refresh()
        End If

        If TurnpointNumber = 6 Then
            BIN_MAIN.X6Button.Visible = True
            BIN_MAIN.X6Button.Refresh()
        End If

        If TurnpointNumber = 7 Then
            BIN_MAIN.X7Button.Visible = True
            BIN_MAIN.X7Button.Refresh()
        End If

        If TurnpointNumber = 8 Then
            BIN_MAIN.X8Button.Visible = True
            BIN_MAIN.X8Button.Refresh()
        End If

        Me.Refresh()


    End Sub

    ''' <summary>
    ''' Hides all eight turnpoint indicators on BIN_MAIN, as at the start of a new run.
    ''' </summary>
    Public Sub GreenSliderOff()

        BIN_MAIN.X1Button.Visible = False
        BIN_MAIN.X2Button.Visible = False
        BIN_MAIN.X3Button.Visible = False
        BIN_MAIN.X4Button.Visible = False
        BIN_MAIN.X5Button.Visible = False
        BIN_MAIN.X6Button.Visible = False
        BIN_MAIN.X7Button.Visible = False
        BIN_MAIN.X8Button.Visible = False

    End Sub

    ''' <summary>
    ''' Runs the fixed-value stage: it scores the answer to the previous fixed trial, then either
    ''' plays another trial at the starting value or, after TotalTrialNumberType2 trials, turns the
    ''' keyboard helper off and shows the results.
    ''' </summary>
    Public Sub BIN_MainExperimentType2(ByVal Response As Integer)


        BIN_MAIN.ExperimentType = 2
        BIN_MAIN.OverTextBox.Visible = True
        Dim CompDelay As Double
        CompDelay = Int(2 * InitialChoice.SoundCardResolution / 8)
        Me.SelectNextControl(BreakButton, 1, 1, 1, 1)


        ' No trial has been played yet on the first call, so the answer that triggered the switch
        ' is not scored here.
        If TrialNumberType2 > 0 Then
            ' This comparison uses SignalINterval from the trial just answered, so it must come
            ' before the new interval is drawn below.
            If Response = SignalINterval Then
                Answer = "Correct"
                BIN_MAIN.CorrectResponcesType2 = BIN_MAIN.CorrectResponcesType2 + 1
                Console.WriteLine("BIN_MAIN.CorrectResponcesType2 " & BIN_MAIN.CorrectResponcesType2)
                FeedbackTextBox.Refresh()
            End If
        End If

        ' The trials continue until TrialNumberType2 reaches the total; the counter is raised only
        ' after each trial has finished playing.
        If TrialNumberType2 < BIN_MAIN.TotalTrialNumberType2 Then
            Dim SignalFile As String
            SignalFile = "#.wav"

            SignalINterval = Int((2 * Rnd()) + 1)

            ' Fixed value: StartingPhaseShift in practice mode, otherwise the 180 degree limit.
            If InitialChoice.BINPracticingButtonPressed = True Then
                Phase = BIN_MAIN.StartingPhaseShift
            Else
                Phase = 180
            End If

            OLEK_BIN(SignalINterval, Phase, BIN_MAIN.SignalLevelInLeftEar, BIN_MAIN.SignalLevelInRightEar, BIN_MAIN.Ramps_bin)

            If InitialChoice.SoundCardResolution = 16 Then

                Sounddevice.Dispose()
                Sounddevice = New Microsoft.DirectX.DirectSound.Device
                Sounddevice.SetCooperativeLevel(Me.Handle, Microsoft.DirectX.DirectSound.CooperativeLevel.Priority)
                Dim BufferDescription As New Microsoft.DirectX.DirectSound.BufferDescription
                BufferDescription.Flags = Microsoft.DirectX.DirectSound.BufferDescriptionFlags.GlobalFocus
                BufferDescription.GlobalFocus = True
                BufferDescription.ControlPan = True
                BufferDescription.ControlPositionNotify = True
                BufferDescription.ControlVolume = True
                BufferDescription.CanGetCurrentPosition = True
                BufferDescription.StaticBuffer = True
                BufferDescription.LocateInSoftware = True
                BufferDescription.StickyFocus = True
                BufferDescription.GlobalFocus = True
                BufferDescription.ControlPan = True

                SignalBuffer = New Microsoft.DirectX.DirectSound.SecondaryBuffer(SignalFile, BufferDescription, Sounddevice)
                Directory.SetCurrentDirectory(InitialChoice.ApplicationRootDirectory)
                SignalBuffer.SetCurrentPosition(10)

            End If

            If InitialChoice.SoundCardResolution = 24 Then

                Sounddevice.Dispose()
                Sounddevice = New Microsoft.DirectX.DirectSound.Device
                Sounddevice.SetCooperativeLevel(Me.Handle, Microsoft.DirectX.DirectSound.CooperativeLevel.Priority)
                Dim BufferDescription As New Microsoft.DirectX.DirectSound.BufferDescription
                BufferDescription.Flags = Microsoft.DirectX.DirectSound.BufferDescriptionFlags.GlobalFocus
                BufferDescription.GlobalFocus = True
                BufferDescription.ControlPan = True
                BufferDescription.ControlPositionNotify = True
                BufferDescription.ControlVolume = True
                BufferDescription.CanGetCurrentPosition = True
                BufferDescription.LocateInSoftware = False
                BufferDescription.StaticBuffer = True

                SignalBuffer = New Microsoft.DirectX.DirectSound.SecondaryBuffer(SignalFile, BufferDescription, Sounddevice)

                SignalBuffer.SetCurrentPosition(10)

                Dim Vol24bit As Integer = 0
                SignalBuffer.Volume = Vol24bit
                Directory.SetCurrentDirectory(InitialChoice.ApplicationRootDirectory)
                Me.Refresh()

            End If

            System.Windows.Forms.Application.DoEvents()

            ' This assigns the Response parameter, which shadows the form field of the same name;
            ' the field keeps its value.
            Response = 0

            If SignalBuffer Is Nothing = False Then
                SignalBuffer.Play(0, 0)
            End If
            Dim playpos As Integer

            While SignalBuffer.Status.Playing
                Me.BreakButton.Enabled = False

                Me.SelectNextControl(BreakButton, 1, 1, 1, 1)

                Me.BreakButton.Enabled = False

                If InitialChoice.SoundCardResolution = 16 Then
                    playpos = SignalBuffer.WritePosition
                Else
                    playpos = SignalBuffer.PlayPosition
                End If

                While playpos < CompDelay * InitialChoice.SamplingRate * (sig_dur_total + 0.15) And playpos > 0

                    If InitialChoice.SoundCardResolution = 16 Then
                        playpos = SignalBuffer.WritePosition
                    Else
                        playpos = SignalBuffer.PlayPosition
                    End If

                    ResponseButton1.Visible = True
                    ResponseButton1.BackColor = Color.Blue
                    ResponseButton1.Refresh()
                    ResponseButton2.Visible = True
                    ResponseButton2.BackColor = Color.LightGray
                    ResponseButton2.Refresh()
                    Me.Refresh()
                End While

                While playpos > CompDelay * InitialChoice.SamplingRate * (sig_dur_total + 0.05) And playpos < CompDelay * InitialChoice.SamplingRate * (BIN_MAIN.isi + sig_dur_total + 0.05)
                    If InitialChoice.SoundCardResolution = 16 Then
                        playpos = SignalBuffer.WritePosition
                    Else
                        playpos = SignalBuffer.PlayPosition
                    End If

                    ResponseButton1.BackColor = Color.LightGray
                    ResponseButton1.Refresh()
                    ResponseButton2.Visible = True
                    ResponseButton2.BackColor = Color.LightGray
                    ResponseButton2.Refresh()
                    Me.Refresh()
                End While


                While playpos > CompDelay * InitialChoice.SamplingRate * (BIN_MAIN.isi + sig_dur_total) And playpos < CompDelay * InitialChoice.SamplingRate * (BIN_MAIN.isi + 2 * sig_dur_total)

                    If InitialChoice.SoundCardResolution = 16 Then
                        playpos = SignalBuffer.WritePosition
                    Else
                        playpos = SignalBuffer.PlayPosition
                    End If

                    ResponseButton1.BackColor = Color.LightGray
                    ResponseButton1.Refresh()
                    ResponseButton2.Visible = True
                    ResponseButton2.BackColor = Color.Blue
                    ResponseButton2.Refresh()
                    Me.Refresh()
                End While
                If InitialChoice.SoundCardResolution = 16 Then
                    playpos = SignalBuffer.WritePosition
                Else
                    playpos = SignalBuffer.PlayPosition
                End If

                While playpos < SignalBuffer.Caps.BufferBytes And playpos <> 0

                    If InitialChoice.SoundCardResolution = 16 Then
                        playpos = SignalBuffer.WritePosition
                    Else
                        playpos = SignalBuffer.PlayPosition
                    End If
                End While

                SignalBuffer.Stop()
            End While
            System.Windows.Forms.Application.DoEvents()


            SignalBuffer.Stop()
            SignalBuffer.Dispose()
            Directory.SetCurrentDirectory(InitialChoice.ApplicationRootDirectory)

            System.Windows.Forms.Application.DoEvents()
            BreakButton.Enabled = True


            BreakButton.Enabled = True

            ResponseButton1.BackColor = Color.LightGray
            ResponseButton1.Refresh()
            ResponseButton2.BackColor = Color.LightGray
            ResponseButton2.Refresh()
            System.Windows.Forms.Application.DoEvents()

            BreakButton.Enabled = True
            QuestionTextBox.Visible = True

            ResponseButton1.Visible = True
            ResponseButton2.Visible = True
            ResponseButton1.Enabled = False
            ResponseButton2.Enabled = False
            System.Windows.Forms.Application.DoEvents()

            ResponseButton1.Visible = True
            ResponseButton2.Visible = True
            ResponseButton1.Enabled = True
            ResponseButton2.Enabled = True
            ' The trial is counted after playback, so the next call sees a positive count and
            ' scores this trial's answer.
            TrialNumberType2 = TrialNumberType2 + 1
            FeedbackTextBox.Refresh()
            KeyboardActive = True
            If KeyboardButtonPressed = True Then
                Me.KeyBoardButton.Select()
                Me.KeyBoardButton.PerformClick()
                Me.KeyBoardButton.Focus()
                Me.KeyBoardButton.PerformClick()
            End If
        Else
            ' End of the fixed-value stage: answering is disabled, NumLock is switched off,
            ' keyboard mode is cleared and the results form is shown.
            ResponseButton1.Visible = False
            ResponseButton2.Visible = False
            ResponseButton1.Enabled = False
            ResponseButton2.Enabled = False

            Dim TempProgram As New System.Text.StringBuilder
            Dim ArgString As String
            TempProgram.Append(InitialChoice.TempDirectory)
            TempProgram.Append("\")
            TempProgram.Append("numlock.exe")
            ArgString = "off"
            Using Numlock As Process = Process.Start(TempProgram.ToString, ArgString)
            End Using
            KeyboardActive = False
            KeyboardButtonPressed = False
            BIN_MAIN.OverTextBox.Visible = False

            Dim CloseForm As New BIN_TFSFinalRes
            Me.Hide()
            CloseForm.Show()
        End If

    End Sub


    ''' <summary>
    ''' Turns on keyboard answering. If NumLock is off, the helper program is run with "on" so the
    ''' keypad sends NumPad1 and NumPad2. Both flags are set only in that case; with NumLock already
    ''' on, the click changes nothing.
    ''' </summary>
    Private Sub KeyBoardButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KeyBoardButton.Click

        If Not My.Computer.Keyboard.NumLock Then

            Dim TempProgram As New System.Text.StringBuilder
            Dim ArgString As String
            TempProgram.Append(InitialChoice.TempDirectory)
            TempProgram.Append("\")
            TempProgram.Append("numlock.exe")
            ArgString = "on"
            Using Numlock As Process = Process.Start(TempProgram.ToString, ArgString)
            End Using
            KeyboardActive = True
            KeyboardButtonPressed = True
        End If

    End Sub


    Private Sub BIN_ResponseBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

    End Sub
    ''' <summary>
    ''' Keypad answers: NumPad1 and NumPad2 follow the same path as the two response buttons, but
    ''' only while KeyboardActive is true. They always flash three times and add the extra pause
    ''' only when CF_Factor is set.
    ''' </summary>
    Private Sub KeyBoardButton_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles KeyBoardButton.KeyDown
        If KeyboardActive = True Then

            ' NumLock is forced back on before the key code is read, in case it was switched off.
            If My.Computer.Keyboard.NumLock = False Then
                Dim TempProgram As New System.Text.StringBuilder
                Dim ArgString As String
                TempProgram.Append(InitialChoice.TempDirectory)
                TempProgram.Append("\")
                TempProgram.Append("numlock.exe")
                ArgString = "on"
                Using Numlock As Process = Process.Start(TempProgram.ToString, ArgString)
                End Using
            End If

            Dim i As Integer
            Dim waittime As Integer

            If e.KeyCode = Keys.NumPad1 Then
                ' Clearing KeyboardActive first means further keys are ignored until the next
                ' trial sets it again.
                KeyboardActive = False
                Response = 1
                ResponseButton1.Enabled = False
                ResponseButton2.Enabled = False
                InitialPairs = InitialPairs - 1
                waittime = 50
                QuestionTextBox.Visible = False
                If SignalINterval = 1 Then
                    FeedbackTextBox.Text = ""
                    FeedbackTextBox.Show()
                    FeedbackTextBox.Refresh()
                    FeedbackTextBox.Text = ("CORRECT")
                    FeedbackTextBox.Refresh()
                    For i = 1 To 3
                        ExtraFunctions.pause(waittime)
                        ResponseButton1.BackColor = Color.Lime
                        ResponseButton1.Refresh()
                        ExtraFunctions.pause(waittime)
                        ResponseButton1.BackColor = Color.LightGray
                        ResponseButton1.Refresh()
                    Next

                Else


                    FeedbackTextBox.Text = ""
                    FeedbackTextBox.Show()
                    FeedbackTextBox.Refresh()
                    FeedbackTextBox.Text = ("INCORRECT")
                    FeedbackTextBox.Refresh()
                    For i = 1 To 3
                        ExtraFunctions.pause(waittime)

                        ResponseButton1.BackColor = Color.Red
                        ResponseButton1.Refresh()

                        ExtraFunctions.pause(waittime)
                        ResponseButton1.BackColor = Color.LightGray
                        ResponseButton1.Refresh()

                    Next
                End If
                ' Pause of 100 ms after the feedback flashes.
                ExtraFunctions.pause(100)

                If InitialChoice.CF_Factor = True Then InitialChoice.Sleep((InitialChoice.AdditionalDelayForNorratia) * 1000)

                System.Windows.Forms.Application.DoEvents()
                If InitialPairs > 0 Then
                    FeedbackTextBox.Visible = False
                    Two_initial_trials()
                End If
                If InitialPairs <= 0 Then
                    FeedbackTextBox.Visible = False
                    If Response <> 0 Then
                        If BIN_MAIN.TrialNumber <> 2 Then
                            Call ResponseAnalysis(Response)
                        End If
                    End If
                    If ExtraCounter < 1 Then

                        GenerateSignals()
                    Else
                        FeedbackTextBox.Visible = False
                        BIN_MainExperimentType2(Response)
                    End If
                End If
            End If
            ' Same as the NumPad1 branch, with the roles of interval 1 and interval 2 swapped.
            If e.KeyCode = Keys.NumPad2 Then
                KeyboardActive = False
                waittime = 50
                InitialPairs = InitialPairs - 1
                Response = 2
                ResponseButton1.Enabled = False
                ResponseButton2.Enabled = False
                QuestionTextBox.Visible = False
                ExtraFunctions.pause(1)
                If SignalINterval = 2 Then
                    FeedbackTextBox.Text = ""
                    FeedbackTextBox.Show()
                    FeedbackTextBox.Refresh()
                    FeedbackTextBox.Text = ("CORRECT")
                    FeedbackTextBox.Refresh()
                    For i = 1 To 3
                        ExtraFunctions.pause(waittime)
                        ResponseButton2.BackColor = Color.Lime
                        ResponseButton2.Refresh()
                        ExtraFunctions.pause(waittime)
                        ResponseButton2.BackColor = Color.LightGray
                        ResponseButton2.Refresh()
                    Next

                Else


                    FeedbackTextBox.Text = ""
                    FeedbackTextBox.Show()
                    FeedbackTextBox.Refresh()
                    FeedbackTextBox.Text = ("INCORRECT")
                    FeedbackTextBox.Refresh()
                    For i = 1 To 3
                        ExtraFunctions.pause(waittime)
                        ResponseButton2.BackColor = Color.Red
                        ResponseButton2.Refresh()
                        ExtraFunctions.pause(waittime)
                        ResponseButton2.BackColor = Color.LightGray
                        ResponseButton2.Refresh()
                    Next
                End If

                ResponseButton2.Refresh()
                ExtraFunctions.pause(100)

                If InitialChoice.CF_Factor = True Then InitialChoice.Sleep((InitialChoice.AdditionalDelayForNorratia) * 1000)

                System.Windows.Forms.Application.DoEvents()
                If InitialPairs > 0 Then
                    FeedbackTextBox.Visible = False
                    Two_initial_trials()
                End If
                If InitialPairs <= 0 Then
                    FeedbackTextBox.Visible = False
                    If Response <> 0 Then
                        If BIN_MAIN.TrialNumber <> 2 Then
                            Call ResponseAnalysis(Response)
                        End If
                    End If
                    If ExtraCounter < 1 Then

                        GenerateSignals()
                    Else
                        FeedbackTextBox.Visible = False
                        BIN_MainExperimentType2(Response)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets ExperimentType 2 with a random count of correct fixed-value answers from 0 to 37 and
    ''' opens the results form without running any trials.
    ''' </summary>
    Private Sub GCButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GCButton2.Click

        BIN_MAIN.ExperimentType = 2
        BIN_MAIN.CorrectResponcesType2 = Int(38 * Rnd())
        Dim CloseForm As New BIN_TFSFinalRes
        Me.Hide()
        CloseForm.Show()

    End Sub

    ''' <summary>
    ''' Fills BIN_MAIN with eight turnpoints (fixed bases plus random offsets in [0, 10)) and 21
    ''' logged trial values, then opens the results form as if the adaptive part had finished.
    ''' </summary>
    Private Sub GCButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GCButton1.Click

        BIN_MAIN.Visible = True
        BIN_MAIN.TopMost = True
        BIN_MAIN.Turnpoints(1) = 92.16 + 10 * Rnd()
        BIN_MAIN.Turnpoints(2) = 144 + 10 * Rnd()
        BIN_MAIN.Turnpoints(3) = 115.2 + 10 * Rnd()
        BIN_MAIN.Turnpoints(4) = 144 + 10 * Rnd()
        BIN_MAIN.Turnpoints(5) = 37.749 + 10 * Rnd()
        BIN_MAIN.Turnpoints(6) = 47.186 + 10 * Rnd()
        BIN_MAIN.Turnpoints(7) = 37.749 + 10 * Rnd()
        BIN_MAIN.Turnpoints(8) = 47.186 + 10 * Rnd()

        BIN_MAIN.ExperimentType = 1
        ' TrialNumber 21 matches the DEV entries filled below.
        BIN_MAIN.TrialNumber = 21
        BIN_MAIN.DEV(1) = 180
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
        BIN_MAIN.DEV(20) = 100
        BIN_MAIN.DEV(21) = 100

        Dim CloseForm As New BIN_TFSFinalRes
        Me.Hide()
        CloseForm.Show()

    End Sub

    ''' <summary>
    ''' Number of clamps at the upper limit, compared against MaxNoTurnPointCounter in
    ''' ResponseAnalysis.
    ''' </summary>
    Private NoTurnPointCounter As Integer = 0
    ''' <summary>
    ''' Zero while the adaptive part runs. Once it is 1 or more, each answer goes to
    ''' BIN_MainExperimentType2 instead of GenerateSignals.
    ''' </summary>
    Private ExtraCounter As Integer = 0
    Private MaxNoTurnPointCounter As Integer = 2
    ''' <summary>
    ''' Length of one sequence: four tones and three inner gaps. For example, 0.1 s tones and 0.05 s
    ''' gaps give 0.55 s. Like Phase, it is read from BIN_MAIN once, when the form is created.
    ''' </summary>
    Private sig_dur_total As Double = ((4 * BIN_MAIN.sig_dur_TFS_LF) + (3 * BIN_MAIN.Inner_isi))
    Private Overfloat As Boolean = False
    ''' <summary>
    ''' Set by the KeyBoardButton click when it turns NumLock on. While it is set, each trial
    ''' focuses KeyBoardButton so keypad answers reach its KeyDown handler.
    ''' </summary>
    Private KeyboardButtonPressed As Boolean = False
    ''' <summary>
    ''' Count of staircase reversals so far. It drives TurnpointSetting, the indicator buttons, the
    ''' turnpoint log and the stopping rule in GenerateSignals.
    ''' </summary>
    Private TurnpointNumber As Integer = 0


End Class
