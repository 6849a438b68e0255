Imports System
Imports System.Math

Imports Microsoft.DirectX.DirectSound
Imports System.Drawing.Drawing2D
Imports System.Drawing

Partial Public Class TFS1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Carriage return plus line feed, used to put each bad field name on its own line of the
    ''' warning.
    ''' </summary>
    Private Const CR As String = Chr(13) & Chr(10)
    ''' <summary>
    ''' Noise level in force before practice began, restored by TFS1NonPracticeMode.
    ''' </summary>
    Private NoiseLevelBeforePractice As Double
    ''' <summary>
    ''' Set once the pre-practice noise level is stored, so that calling TFS1PracticeMode again
    ''' cannot overwrite it with the practice level; cleared on restore.
    ''' </summary>
    Private NoiseLevelSavedForPractice As Boolean = False


    ''' <summary>
    ''' Collects every failing field rather than stopping at the first one, because each check has
    ''' its own Try, and starts the test only when none failed.
    ''' </summary>
    Public Sub TFS_InputDataValidationNew()
        ' nc is the index of the last recorded bad field in G; -1 means none so far. G has slots 0
        ' to 15, more than the twelve checks below can fill.
        Dim nc As Integer = -1
        Dim G(15) As String
        Dim CorrectInputData As Boolean = True
        Dim Warning_Message, Num_Format As String

        Try
            Try
                ' An empty subject is rejected by throwing on purpose; the catch counts the field.
                If Subject = "" Then Convert.ToDouble("")
            Catch ex As Exception
                CorrectInputData = False
                nc = nc + 1
                G(nc) = "Client"
            End Try


            ' The fundamental is checked only outside AM and outside practice, where its text box
            ' is shown; practice mode hides it.
            If Not InitialChoice.AMexperiment Then
                If Not InitialChoice.TFS1PracticeButtonPressed Then
                    Try
                        ' A value outside 0 to 1250, or text that is not a number, lands in the
                        ' catch; for example "1300" fails the range and "abc" fails the
                        ' conversion.
                        If Convert.ToDouble(FundamentalFrequency) > 1250 Or Convert.ToDouble(FundamentalFrequency) < 0 Then Convert.ToDouble("")

                    Catch ex As Exception
                        CorrectInputData = False
                        nc = nc + 1
                        G(nc) = "Fundamental Frequency"
                    End Try
                End If
            End If


            Try
                If Convert.ToDouble(CentreFrequency) > 17500 Or Convert.ToDouble(CentreFrequency) < 0 Then Convert.ToDouble("")
            Catch ex As Exception
                CorrectInputData = False
                nc = nc + 1
                G(nc) = "Centre Frequency"
            End Try

            Try
                If Convert.ToDouble(LowestComponentInPassband) > 17500 Or Convert.ToDouble(LowestComponentInPassband) < 0 Then Convert.ToDouble("")
            Catch ex As Exception
                CorrectInputData = False
                nc = nc + 1
                G(nc) = "Lowest component"
            End Try


            Try
                ' The upper limit comes from InitialChoice.MaxLevelForSine rather than a constant.
                If Convert.ToDouble(SignalLevel) < -20 Or Convert.ToDouble(SignalLevel) > InitialChoice.MaxLevelForSine Then Convert.ToDouble("")
            Catch ex As Exception
                CorrectInputData = False
                nc = nc + 1
                G(nc) = "Signal Level"
            End Try

            Try
                If Convert.ToDouble(StimulusDurationTextBox.Text) < 0 Or Convert.ToDouble(StimulusDurationTextBox.Text) > 650 Then Convert.ToDouble("")
            Catch ex As Exception
                CorrectInputData = False
                nc = nc + 1
                G(nc) = "Stimulus Duration"
            End Try

            Try
                If Convert.ToDouble(ISITextBox.Text) < 50 Or Convert.ToDouble(ISITextBox.Text) > 1000 Then Convert.ToDouble("")
            Catch ex As Exception
                CorrectInputData = False
                nc = nc + 1
                G(nc) = "Inter-Stimulus Interval"
            End Try

            If Not InitialChoice.AMexperiment Then
                If Not InitialChoice.TFS1PracticeButtonPressed Then
                    Try
                        ' The starting shift may be at most half the fundamental; with a
                        ' fundamental of 200, up to 100 passes. If the fundamental itself is not
                        ' numeric, this conversion throws as well and this field is also listed.
                        If Convert.ToDouble(StartingFrequencyDeviationTextBox.Text) < 0 Or Convert.ToDouble(StartingFrequencyDeviationTextBox.Text) > 0.5 * Convert.ToDouble(FundamentalFrequency) Then _
                            Convert.ToDouble("")
                    Catch ex As Exception
                        CorrectInputData = False
                        nc = nc + 1
                        G(nc) = "Starting Frequency Shift"
                    End Try
                End If
            End If


            Try
                If Convert.ToDouble(NoiseLevelPer1kERB) < -15 Or Convert.ToDouble(NoiseLevelPer1kERB) > 100 Then Convert.ToDouble("")
            Catch ex As Exception
                CorrectInputData = False
                nc = nc + 1
                G(nc) = "Noise Level"
            End Try

            Try
                ' The Xor is true only when exactly one of "not R" and "not L" holds, that is when
                ' the ear is R or L in either case; any other value throws.
                If Not (Not InitialChoice.Ear.ToUpper = "R" Xor Not InitialChoice.Ear.ToUpper = "L") Then Convert.ToDouble("")
            Catch ex As Exception
                CorrectInputData = False
                nc = nc + 1
                G(nc) = "Test Ear"
            End Try

            If Not InitialChoice.AMexperiment Then
                If Not InitialChoice.TFS1PracticeButtonPressed Then
                    Try
                        If Convert.ToDouble(NoOfComponentsWithinPassband) < 1 Or Convert.ToDouble(NoOfComponentsWithinPassband) > 7 Then
                            Convert.ToDouble("")
                        End If
                    Catch ex As Exception
                        CorrectInputData = False
                        nc = nc + 1
                        G(nc) = "No. of Components Within Passband"
                    End Try
                End If
            End If

            If Not InitialChoice.TFS1PracticeButtonPressed Then
                Try
                    ' Compared in upper case, so "cosine" passes; the third allowed value includes
                    ' its quote marks. This check is skipped in practice but runs in AM mode.
                    If Not (ComponentPhases.ToUpper = "RANDOM" Or ComponentPhases.ToUpper = "COSINE" Or ComponentPhases.ToUpper = "'1,3'") Then
                        Convert.ToDouble("")
                    End If
                Catch ex As Exception
                    CorrectInputData = False
                    nc = nc + 1
                    G(nc) = "Components' Starting Phases"
                End Try
            End If

            ' Any recorded failure jumps to the outer catch, so none of the conversions, the save
            ' or START below run.
            If nc > -1 Then Convert.ToDouble("")

            ' The lowest component and signal level are re-read from their text boxes, while the
            ' other values are converted from their stored fields.
            LowestComponentInPassband = Convert.ToDouble(LowestComponentTextBox.Text)

            FundamentalFrequency = Convert.ToDouble(FundamentalFrequency)
            SignalLevel = Convert.ToDouble(SignalLevelTextBox.Text)

            NoiseLevelPer1kERB = Convert.ToDouble(NoiseLevelPer1kERB)

            ' Four stimulus durations plus three inner gaps; for example durations of 400 and a
            ' gap of 300 give 4*400 + 3*300 = 2500.
            sig_dur_total = 4 * Convert.ToDouble(sig_dur_TFS1) + 3 * Convert.ToDouble(InnerISI)

            ' Uses the centre frequency held before it is recomputed below. With a centre of 1000
            ' and a fundamental of 200, Int(5 + 40) = 45 components, and 45*200 = 9000 stays. With
            ' a fundamental of 1000 and a centre of 2000, 42*1000 exceeds 19000, so the count
            ' drops to Floor(19000/1000) = 19.
            NumberOfComponents = Int(CentreFrequency / FundamentalFrequency + 40)
            If (NumberOfComponents * FundamentalFrequency) > 19000 Then
                NumberOfComponents = Math.Floor(19000 / FundamentalFrequency)
            End If
            ' The centre sits midway across the passband's components; a lowest component of 1000,
            ' 5 components and a fundamental of 200 give 1000 + 2*200 = 1400, and 4 components
            ' give Int(1000 + 1.5*200) = 1300.
            CentreFrequency = Int(LowestComponentInPassband + (NoOfComponentsWithinPassband - 1) / 2 * FundamentalFrequency)

            CentreFrequencyTextBox.Text = CentreFrequency.ToString

            Call ExtraFunctions.pause(100)

            ' Runs the save handler, whose outcome is read below through
            ' InitialChoice.DataHasBeenSaved. In practice mode the save button is disabled by
            ' TFS1PracticeMode.
            SaveInputDataButton.PerformClick()

            If InitialChoice.TFS1PracticeButtonPressed Then
                START()
            Else
                ' Outside practice, the test starts only if the save handler has set
                ' InitialChoice.DataHasBeenSaved, or the run's block comes from a loaded multi-run file.
                If InitialChoice.DataHasBeenSaved Or MultiRunExperiment Then START()
            End If

        Catch ex As Exception
            ' Reached either through the forced jump, where nc shows which fields failed, or
            ' through a real exception in the conversions, the save or START, where nc is still -1
            ' and the exception's own message is shown.
            Warning_Message = ""
            If nc > -1 Then
                If nc = 0 Then
                    Warning_Message = "Input data in the  <" & G(0) & ">  field is incorrect."
                Else
                    For i As Integer = 0 To nc
                        Warning_Message = Warning_Message & G(i) & CR
                    Next
                    Warning_Message = "Input data in the following fields are incorrect:" & CR & Warning_Message
                End If
                MsgBox(Warning_Message, MsgBoxStyle.OkOnly, "TFS TESTS  warning message")
            Else
                MsgBox(ex.Message, MsgBoxStyle.OkOnly, "TFS TESTS  warning message")
            End If
        End Try

    End Sub


    ''' <summary>
    ''' Flips the practice flag and applies the matching layout. On leaving practice, a starting
    ''' deviation above half the fundamental is clipped, so that the next validation accepts it; a
    ''' fundamental of 300 and a deviation of 200 become 150.
    ''' </summary>
    Private Sub PracticingButtonTFS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PracticingButtonTFS.Click
        InitialChoice.TFS1PracticeButtonPressed = Not InitialChoice.TFS1PracticeButtonPressed
        If InitialChoice.TFS1PracticeButtonPressed Then TFS1PracticeMode()

        If Not InitialChoice.TFS1PracticeButtonPressed Then
            Call TFS1NonPracticeMode()

            If CDbl(StartingDeviation) > 0.5 * CDbl(FundamentalFrequency) Then
                StartingDeviation = (0.5 * CDbl(FundamentalFrequency))
                StartingFrequencyDeviationTextBox.Text = StartingDeviation.ToString
            End If
        End If

    End Sub

    ''' <summary>
    ''' Hides the controls for the fundamental and the component count, blocks quit, load and save,
    ''' switches to the practice noise level, and relabels Label8 for level roving.
    ''' </summary>
    Public Sub TFS1PracticeMode()

        PracticingButtonTFS.Text = "   Stop    practicing"
        FundamentalFrequencyLabel.Visible = False
        HzLabel1.Visible = False
        FundamentalFrequencyTextBox.Visible = False

        Label2.Visible = False
        Label6.Visible = False
        Label7.Visible = False

        Label9.Visible = False
        Label10.Visible = False
        ThButton.Visible = False
        NoButton.Visible = False

        QuitButton.Enabled = False
        LoadInputDataButton.Enabled = False
        SaveInputDataButton.Enabled = False
        NoCompsWithinPassbandTextBox.Visible = False
        ' The noise level is stored only the first time and only if it parses; if it does not
        ' parse, nothing is restored when practice ends.
        If Not NoiseLevelSavedForPractice AndAlso Double.TryParse(NoiseLevelPer1kERB, NoiseLevelBeforePractice) Then NoiseLevelSavedForPractice = True
        NoiseLevelPer1kERB = InitialChoice.NoiseLevelPer1kERBForPracticing
        NoiseLevelTextBox.Text = NoiseLevelPer1kERB.ToString
        SubjectLabel.Location = New System.Drawing.Point(295, 66)
        SubjectTextBox.Location = New System.Drawing.Point(385, 66)
        CentreFrequencyLabel.Text = "                                     Tone Frequency:"
        StartMeasurementButton.Text = "Start Practicing"

        Label8.Text = "Level Roving +/-"
        Label8.Location = New System.Drawing.Point(210, 381)
        AdditionalLabel1.Visible = True
        LevelRovingTextBox.Visible = True

        TFS1PracticeModeSession = True

    End Sub
    ''' <summary>
    ''' Restores the measurement layout and the noise level stored when practice began, and hides
    ''' the level-roving controls again.
    ''' </summary>
    Public Sub TFS1NonPracticeMode()

        PracticingButtonTFS.Text = "Practice using sinewave"
        FundamentalFrequencyLabel.Visible = True
        HzLabel1.Visible = True
        FundamentalFrequencyTextBox.Visible = True
        Label6.Visible = True
        Label7.Visible = True
        ThButton.Visible = False
        NoButton.Visible = False
        Label8.Visible = True
        Label9.Visible = True
        Label10.Visible = True
        QuitButton.Enabled = True
        LoadInputDataButton.Enabled = True
        SaveInputDataButton.Enabled = True
        NoCompsWithinPassbandTextBox.Visible = True
        ' Restores only if a value was stored, then clears the flag so the next practice session
        ' stores afresh.
        If NoiseLevelSavedForPractice Then
            NoiseLevelPer1kERB = NoiseLevelBeforePractice
            NoiseLevelSavedForPractice = False
        End If
        NoiseLevelTextBox.Text = NoiseLevelPer1kERB.ToString

        SubjectLabel.Location = New System.Drawing.Point(226, 28)

        SubjectTextBox.Location = New System.Drawing.Point(385, 25)
        CentreFrequencyLabel.Text = "Freq. of lowest component in passband:"
        StartMeasurementButton.Text = "Start Measurement"
        Label8.Text = "No. of Components Within Passband:"
        Label8.Location = New System.Drawing.Point(37, 379)

        AdditionalLabel1.Visible = False
        LevelRovingTextBox.Visible = False

    End Sub

    ''' <summary>
    ''' The box becomes editable while hovered; MouseLeave validates it and locks it again.
    ''' </summary>
    Private Sub LevelRovingTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles LevelRovingTextBox.MouseHover
        LevelRovingTextBox.ReadOnly = False
    End Sub


    ''' <summary>
    ''' Accepts a roving value from 0 to 10. A value out of range or not a number clears the box,
    ''' and an empty box becomes "0". For example "12" shows the warning and stores 0. "3.6" is
    ''' rounded to 4 only for the range test; 3.6 itself is stored.
    ''' </summary>
    Private Sub LevelRovingTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LevelRovingTextBox.MouseLeave
        Dim lowest_level, highest_level As String
        Dim Intlevel As Integer

        ' These strings only feed the warning text.
        lowest_level = Math.Round(0, 0).ToString
        highest_level = Math.Round(10, 0).ToString

        Try
            Intlevel = CInt(Convert.ToDouble(LevelRovingTextBox.Text))
            If (Intlevel < 0 Or Intlevel > 10) Then
                LevelRovingTextBox.Text = ""
                MsgBox("Number >" & lowest_level & " and" & " <" & highest_level & " expected!!", MsgBoxStyle.OkOnly, "TFS1 warning message")
            End If
        Catch ex As Exception
            LevelRovingTextBox.Text = ""
        End Try

        If (LevelRovingTextBox.Text = "") Then
            InitialChoice.LevelRoving = 0
            LevelRovingTextBox.Text = "0"
        End If

        InitialChoice.LevelRoving = Convert.ToDouble(LevelRovingTextBox.Text)
        ' Marks the pending edit as committed.
        LevelRovingTextChanged = False
        LevelRovingTextBox.ReadOnly = True

    End Sub
    Private Sub LevelRovingTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LevelRovingTextBox.TextChanged

        LevelRovingTextChanged = True

    End Sub
    Private Sub LowestComponentTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles LowestComponentTextBox.MouseHover
        LowestComponentTextBox.ReadOnly = False
    End Sub
    ''' <summary>
    ''' Commits an edit of the lowest passband component and recomputes the centre frequency only if
    ''' the value actually changed.
    ''' </summary>
    Private Sub LowestComponentTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LowestComponentTextBox.MouseLeave
        Dim temp_low_component_pass_tfs1, temp_low_component_pass As Double

        'CENTRE FREQ
        If Not InitialChoice.AMexperiment Then
            temp_low_component_pass_tfs1 = LowestComponentInPassband
            Try

                temp_low_component_pass = Convert.ToDouble(LowestComponentTextBox.Text)
                ' The value must also be a whole multiple of the fundamental; with a fundamental
                ' of 200, 1000 (5 times) passes and 1050 (5.25 times) is rejected.
                If temp_low_component_pass < 25 Or temp_low_component_pass > 17500 Or
                Not Int(temp_low_component_pass / FundamentalFrequency) = (temp_low_component_pass / FundamentalFrequency) Then
                    LowestComponentTextBox.Text = ""
                    MsgBox("Number (>25 and <17500) expected that is an integer multiplication of Fundamental Frequency", MsgBoxStyle.OkOnly, "TFS1 warning message")
                Else
                    LowestComponentInPassband = temp_low_component_pass
                End If
            Catch ex As Exception
                LowestComponentTextBox.Text = ""
            End Try

            ' A Double always converts to a non-empty string, so the box is always rewritten with
            ' the stored value, putting back the previous value after a rejection.
            If Not Convert.ToString(LowestComponentInPassband) = "" Then LowestComponentTextBox.Text = Convert.ToString(LowestComponentInPassband)

            If Not temp_low_component_pass_tfs1 = LowestComponentInPassband Then

                CentreFrequency = Int(LowestComponentInPassband + (NoOfComponentsWithinPassband - 1) / 2 * FundamentalFrequency)
                CentreFrequencyTextBox.Text = CentreFrequency.ToString

            End If

            LowestComponentInPassband = CDbl(LowestComponentTextBox.Text)

        End If
        ' AM mode accepts a wider range, up to 23000, and has no multiple-of-fundamental rule.
        If InitialChoice.AMexperiment Then
            Dim temp_carrier_freq, temp_carrier_freq_AM As Double
            temp_carrier_freq = LowestComponentInPassband
            Try

                temp_carrier_freq_AM = Convert.ToDouble(LowestComponentTextBox.Text)

                If temp_carrier_freq_AM < 25 Or temp_carrier_freq_AM > 23000 Then
                    LowestComponentTextBox.Text = ""
                    MsgBox("Number (>25 and <23000) expected", MsgBoxStyle.OkOnly, "TFS1 AM warning message")

                Else
                    LowestComponentInPassband = temp_carrier_freq_AM
                End If
            Catch ex As Exception
                LowestComponentTextBox.Text = ""
            End Try

            If Not Convert.ToString(LowestComponentInPassband) = "" Then LowestComponentTextBox.Text = Convert.ToString(LowestComponentInPassband)

            If Not temp_carrier_freq = LowestComponentInPassband Then

                CentreFrequency = Int(LowestComponentInPassband + (NoOfComponentsWithinPassband - 1) / 2 * FundamentalFrequency)
                CentreFrequencyTextBox.Text = CentreFrequency.ToString

            End If

            LowestComponentInPassband = CDbl(LowestComponentTextBox.Text)

        End If
        LowestComponentTextBox.ReadOnly = True
    End Sub


    Private Sub TFS1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown

        ' Each box is modal. After it closes the button state is read again, so the box reappears
        ' as long as the right button stays held.
        While Control.MouseButtons.ToString = "Right"
            MsgBox(InitialChoice.My_Read_Data)
        End While


    End Sub
    Private Sub TFSMmainWindow_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TFSMmainWindow.MouseDown

        While Control.MouseButtons.ToString = "Right"
            ' Refreshes InitialChoice.My_Read_Data before showing it, unlike the form's own
            ' MouseDown handler.
            InitialChoice.Do_My_Read_Data()
            MsgBox(InitialChoice.My_Read_Data)
        End While

    End Sub
    Private Sub TFS1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        ' Ctrl+P shows a fixed message.
        If (e.Control And e.KeyCode = Keys.P) Then
            MsgBox("XXX")
        End If

    End Sub

    Private Sub LowestComponentTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LowestComponentTextBox.TextChanged
        ' Records that the lowest component text was edited, for code that reads
        ' InitialChoice.LowestComponentTextBoxChanged.
        InitialChoice.LowestComponentTextBoxChanged = True
    End Sub

    Private Sub ComponentsPhaseComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComponentsPhaseComboBox.SelectedIndexChanged

        ' Maps the combo's three entries to the exact strings the phase check accepts; any other
        ' index, such as -1 when nothing is selected, leaves ComponentPhases unchanged.
        If ComponentsPhaseComboBox.SelectedIndex = 0 Then ComponentPhases = "RANDOM"
        If ComponentsPhaseComboBox.SelectedIndex = 1 Then ComponentPhases = "COSINE"
        If ComponentsPhaseComboBox.SelectedIndex = 2 Then ComponentPhases = "'1,3'"


    End Sub
End Class
