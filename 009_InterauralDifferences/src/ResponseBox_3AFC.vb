Imports System.IO
Imports Microsoft.DirectX.DirectSound

''' <summary>
''' The 3AFC response box that BIN_MAIN's Start opens for Method "3 AFC" (no file of the first commit
''' holds it): BIN_ResponseBox's run with a third interval. The moving (alternating) ILD or ITD is in
''' one of three intervals and the other two hold the reference; answers by the buttons 1-3 or
''' NumPad1-3. Practice, staircase, turnpoints, STOP and the final result are BIN_ResponseBox's.
''' </summary>
Public Class ResponseBox_3AFC
    Inherits BIN_ResponseBox

    Friend WithEvents ResponseButton3 As New Button

    Public Sub New()
        ResponseButton3.Font = ResponseButton2.Font
        ResponseButton3.BackColor = ResponseButton2.BackColor
        ResponseButton3.UseVisualStyleBackColor = False
        ResponseButton3.Text = "3"
        ' The third button stands as far right of the second as the second of the first.
        Dim Shift As Integer = ResponseButton2.Left - ResponseButton1.Left
        ResponseButton3.Bounds = ResponseButton2.Bounds
        ResponseButton3.Left += Shift
        ResponseButton3.Visible = False
        Controls.Add(ResponseButton3)
        ClientSize = New Size(ClientSize.Width + Shift, ClientSize.Height)
        QuestionTextBox.Width += Shift
        FeedbackTextBox.Width += Shift
        BreakButton.Left += Shift
    End Sub

    Public Overrides Sub Two_initial_trials()
        PlayTrial()
        BIN_MAIN.TrialNumber += 1
        BIN_MAIN.DEV(BIN_MAIN.TrialNumber) = Phase
        AnswersOpen()
        ' Practice answers do not count toward the run of correct answers the staircase needs.
        NumberOfCOrrectAnswers = 0
    End Sub

    Public Overrides Sub BIN_MainExperimentType2(ByVal Response As Integer)
        If TurnpointNumber < BIN_MAIN.TotalNumberOfTurnpoints Then
            BIN_MAIN.ExperimentType = 2
            PlayTrial()
            BIN_MAIN.TrialNumber += 1
            BIN_MAIN.DEV(BIN_MAIN.TrialNumber) = Phase
            AnswersOpen()
        Else
            ResponseButton3.Visible = False
            MyBase.BIN_MainExperimentType2(Response)
        End If
    End Sub

    ''' <summary>
    ''' Writes the trial's three intervals to #.wav, plays it and lights the button of the interval
    ''' under the play cursor.
    ''' </summary>
    Private Sub PlayTrial()
        Dim Buttons As Button() = {ResponseButton1, ResponseButton2, ResponseButton3}
        SignalINterval = Int(3 * Rnd() + 1)
        Response = 0
        For Each B In Buttons
            B.Visible = True : B.Enabled = False : B.BackColor = Color.LightGray : B.Refresh()
        Next
        BreakButton.Enabled = False
        KeyBoardButton.Enabled = False
        InitialChoiceIA.KeyBoardActive = False
        CALRELIN_BIN_3AFC(SignalINterval, Phase, BIN_MAIN.SignalLevelInLeftEar, BIN_MAIN.SignalLevelInRightEar, BIN_MAIN.Ramps_bin)
        Sounddevice.SetCooperativeLevel(Me.Handle, CooperativeLevel.Priority)
        Dim Description As New BufferDescription
        Description.ControlPositionNotify = True
        Description.CanGetCurrentPosition = True
        Description.StaticBuffer = True
        Description.GlobalFocus = True
        Directory.SetCurrentDirectory(InitialChoiceIA.ApplicationRootDirectory)
        SignalBuffer = New SecondaryBuffer("#.wav", Description, Sounddevice)
        Dim BytesPerSecond As Double = 2 * InitialChoiceIA.SoundCardResolution / 8 * InitialChoiceIA.SamplingRate
        SignalBuffer.Play(0, BufferPlayFlags.Default)
        Do While SignalBuffer.Status.Playing
            Dim Time As Double = SignalBuffer.PlayPosition / BytesPerSecond
            For i = 0 To 2
                Dim Start As Double = i * (sig_dur_total + BIN_MAIN.isi)
                Buttons(i).BackColor = If(Time >= Start And Time < Start + sig_dur_total, Color.Blue, Color.LightGray)
                Buttons(i).Update()
            Next
        Loop
        SignalBuffer.Stop()
        SignalBuffer.Dispose()
        For Each B In Buttons
            B.BackColor = Color.LightGray : B.Refresh()
        Next
        BreakButton.Enabled = True
        KeyBoardButton.Enabled = True
        Application.DoEvents()
    End Sub

    Private Sub AnswersOpen()
        QuestionTextBox.Visible = True
        ResponseButton1.Enabled = True
        ResponseButton2.Enabled = True
        ResponseButton3.Enabled = True
        InitialChoiceIA.KeyBoardActive = True
        If KeyboardButtonPressed = True Then KeyBoardButton.Select() : KeyBoardButton.Focus()
    End Sub

    ''' <summary>
    ''' CALRELIN_BIN with three intervals, each starting sig_dur_total + isi after the one before.
    ''' </summary>
    Function CALRELIN_BIN_3AFC(ByVal SignalInterval As Integer, ByVal Phase As Double, ByVal Level_L As Double, ByVal Level_R As Double, ByVal Ramps As Double) As Boolean
        Dim N_total As Integer = Int(InitialChoiceIA.SamplingRate * (3 * CDbl(sig_dur_total) + 2 * BIN_MAIN.isi))
        Dim L As Integer = Int(CInt(InitialChoiceIA.SamplingRate) * (CDbl(sig_dur_total) + CDbl(BIN_MAIN.isi)))
        Dim sL(N_total + 2), sR(N_total + 2) As Double
        Dim iL(), iR() As Double
        ' As in CALRELIN_BIN, X picks which ear starts louder (ILD) or gets the negative half of
        ' the difference (ITD).
        Dim X As Integer = Int(2 * Rnd() + 1)
        For Interval As Integer = 1 To 3
            If Interval <> SignalInterval Then
                iL = MakeNoneSIStimulus_BIN(0, Level_L, Ramps)
                iR = MakeNoneSIStimulus_BIN(0, Level_R, Ramps)
            ElseIf BIN_MAIN.MainChoiceComboBox.SelectedIndex = 0 Then
                If X = 1 Then
                    iL = MakeSIStimulus_BIN_LeftLouderFirst(Phase, Level_L, Ramps)
                    iR = MakeSIStimulus_BIN_LeftSofterFirst(Phase, Level_R, Ramps)
                Else
                    iL = MakeSIStimulus_BIN_LeftSofterFirst(Phase, Level_L, Ramps)
                    iR = MakeSIStimulus_BIN_LeftLouderFirst(Phase, Level_R, Ramps)
                End If
            Else
                Dim Sign As Integer = If(X = 1, -1, 1)
                iL = MakeSIStimulus_BIN(Sign * Phase * 0.5, Level_L, Ramps)
                iR = MakeSIStimulus_BIN(-Sign * Phase * 0.5, Level_R, Ramps)
            End If
            For n As Integer = 0 To iL.Length - 1
                sL((Interval - 1) * L + n) = iL(n)
                sR((Interval - 1) * L + n) = iR(n)
            Next
        Next
        Directory.SetCurrentDirectory(InitialChoiceIA.ApplicationRootDirectory)
        If InitialChoiceIA.SoundCardResolution = 16 Then ExtraFunctions.SaveSignalToWaveFile(sL, sR, "#.wav", CInt(InitialChoiceIA.SamplingRate), "B")
        If InitialChoiceIA.SoundCardResolution = 24 Then ExtraFunctions.SaveSignalTo24BIT_WaveFile(sL, sR, "#.wav", CInt(InitialChoiceIA.SamplingRate))
        Return True
    End Function

    Private Sub ResponseButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResponseButton3.Click
        Answer3()
    End Sub

    Private Sub KeyBoardButton_KeyDown3(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles KeyBoardButton.KeyDown
        If InitialChoiceIA.KeyBoardActive = True And e.KeyCode = Keys.NumPad3 Then Answer3()
    End Sub

    ''' <summary>
    ''' The third button's answer, as ResponseButton2_Click_1 does it for the second.
    ''' </summary>
    Private Sub Answer3()
        InitialChoiceIA.KeyBoardActive = False
        If InitialPairs > 0 Then InitialPairs -= 1
        Response = 3
        BIN_NoiseGeneration.GetRandomArray(InitialChoiceIA.SamplingRate, BIN_MAIN.sig_dur_TFS_LF)
        ResponseButton1.Enabled = False
        ResponseButton2.Enabled = False
        ResponseButton3.Enabled = False
        QuestionTextBox.Visible = False
        FeedbackTextBox.Text = If(SignalINterval = 3, "CORRECT", "INCORRECT")
        FeedbackTextBox.Show()
        FeedbackTextBox.Refresh()
        For j = 1 To 3
            ExtraFunctions.pause(50)
            ResponseButton3.BackColor = If(SignalINterval = 3, Color.Lime, Color.Red)
            ResponseButton3.Refresh()
            ExtraFunctions.pause(50)
            ResponseButton3.BackColor = Color.LightGray
            ResponseButton3.Refresh()
        Next
        FeedbackTextBox.Visible = False
        If InitialPairs > 0 Then
            Two_initial_trials()
        Else
            If BIN_MAIN.TrialNumber > 2 Then ResponseAnalysis(Response)
            BIN_MainExperimentType2(Response)
        End If
    End Sub
End Class
