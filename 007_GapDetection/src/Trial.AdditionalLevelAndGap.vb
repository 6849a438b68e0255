Partial Public Class Trial
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Final check of the additional band's overall level when the pointer leaves the box, in level
    ''' mode only. Unlike TextChanged, it rejects values below MinLevelForSine as well as above
    ''' MaxLevelForNoise. The PSD is derived from the cut-offs already stored in GAP_MAIN, not from
    ''' the cut-off text boxes. Example: level 60 with a 1000 to 2000 Hz band gives a 1000 Hz width,
    ''' 10*log10(1000) = 30, so PSD = 30.0.
    ''' </summary>
    Private Sub AddNoiseLevelTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddNoiseLevelTextBox.MouseLeave
        AddHighCutOffFrequencyTextBox.Refresh()
        AddLowCutOffFrequencyTextBox.Refresh()
        Me.HelpLabel.Text = ""
        Dim Level, Level1 As Double

        'Noise level
        If AddNoiseLevelTypeComboBox.SelectedIndex = 0 Then 'Noise level in dB
            Try
                ' Text that is not a number throws here, and the Catch clears the box instead of
                ' storing anything.
                Level = Convert.ToDouble(DalroLix.CheckForComas(AddNoiseLevelTextBox.Text))
                If (Level > GAP_MAIN.MaxLevelForNoise) Or (Level < GAP_MAIN.MinLevelForSine) Then
                    ' Setting Text raises TextChanged again, and that handler then runs on this
                    ' blank text.
                    Me.AddNoiseLevelTextBox.Text = " "
                    MsgBox("Number from the range (" & (GAP_MAIN.MinLevelForSine - 20).ToString & " : " & GAP_MAIN.MaxLevelForNoise.ToString & ") expected!!", MsgBoxStyle.OkOnly, GAP_MAIN.Msg)
                Else
                    GAP_MAIN.AddNoiseLevel = Level
                    Me.AddNoiseLevelTextBox.Text = DalroLix.CheckForComas(Me.AddNoiseLevelTextBox.Text)
                    ' Needs a positive bandwidth, because Log10 of zero or a negative width gives
                    ' -Infinity or NaN. If the check fails, PSDofAddNoise keeps its previous
                    ' value.
                    If (GAP_MAIN.AddNoiseLevel > -20) And (GAP_MAIN.AddBandHighCutOffFrequency - GAP_MAIN.AddBandLowCutOffFrequency > 0) Then
                        ' Rounded to one decimal so the derived PSD shows like a typed value.
                        GAP_MAIN.PSDofAddNoise = Math.Round(GAP_MAIN.AddNoiseLevel - 10 * Math.Log10(GAP_MAIN.AddBandHighCutOffFrequency - GAP_MAIN.AddBandLowCutOffFrequency), 1)
                        ' The PSD box is filled only when both cut-off boxes hold text, so no PSD
                        ' is shown for a band the user has not finished entering.
                        If AddHighCutOffFrequencyTextBox.Text = "" Or AddLowCutOffFrequencyTextBox.Text = "" Then
                            Me.AddPSDTextBox.Text = ""
                        Else
                            Me.AddPSDTextBox.Text = GAP_MAIN.PSDofAddNoise.ToString
                        End If
                    End If
                End If
            Catch
                Me.AddNoiseLevelTextBox.Text = ""
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Runs on every keystroke, so only the maximum is enforced here. A partial entry such as "-"
    ''' or the "4" on the way to "45" would fail a minimum check, so the minimum is left to
    ''' MouseLeave.
    ''' </summary>
    Private Sub AddNoiseLevelTextBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddNoiseLevelTextBox.TextChanged
        'This sub event is automatically activated every time the noise level is changed

        AddHighCutOffFrequencyTextBox.Refresh()
        AddLowCutOffFrequencyTextBox.Refresh()

        Me.HelpLabel.Text = ""
        Me.AddNoiseLevelTextBox.BackColor = System.Drawing.SystemColors.Control
        'Noise level
        If AddNoiseLevelTypeComboBox.SelectedIndex = 0 Then 'Noise level in dB
            Try
                ' An empty box or a lone minus sign throws here, and the Catch blanks only the
                ' PSD.
                Dim f As Double = Convert.ToDouble(DalroLix.CheckForComas(AddNoiseLevelTextBox.Text))
                If f > GAP_MAIN.MaxLevelForNoise Then 'AS MAX LEVEL FOR THE WHOLE SOUND! (the minimum is checked on MouseLeave)
                    AddNoiseLevelTextBox.Text = ""
                    AddPSDTextBox.Text = ""
                    MsgBox("Number from the range (" & GAP_MAIN.MinLevelForSine.ToString & ", " & GAP_MAIN.MaxLevelForNoise.ToString & ") expected!!", MsgBoxStyle.OkOnly, GAP_MAIN.Msg)
                Else
                    GAP_MAIN.AddNoiseLevel = f
                    ' If the normalised text differs from what was typed, this assignment raises
                    ' TextChanged again and the handler reruns on the normalised value.
                    Me.AddNoiseLevelTextBox.Text = DalroLix.CheckForComas(Me.AddNoiseLevelTextBox.Text)
                    If Not (AddHighCutOffFrequencyTextBox.Text = "") And Not AddLowCutOffFrequencyTextBox.Text = "" Then
                        ' The cut-offs are copied from their text boxes into GAP_MAIN first, so
                        ' the PSD below uses the band currently shown. These conversions do not
                        ' pass through CheckForComas.
                        GAP_MAIN.AddBandHighCutOffFrequency = Convert.ToDouble(AddHighCutOffFrequencyTextBox.Text)

                        GAP_MAIN.AddBandLowCutOffFrequency = Convert.ToDouble(AddLowCutOffFrequencyTextBox.Text)
                        ' Same guard as on MouseLeave: the level must be above -20 and the
                        ' bandwidth positive, otherwise Log10 would be undefined.
                        If GAP_MAIN.AddNoiseLevel > -20 And GAP_MAIN.AddBandHighCutOffFrequency - GAP_MAIN.AddBandLowCutOffFrequency > 0 Then


                            GAP_MAIN.PSDofAddNoise = Math.Round(GAP_MAIN.AddNoiseLevel - 10 * Math.Log10(GAP_MAIN.AddBandHighCutOffFrequency - GAP_MAIN.AddBandLowCutOffFrequency), 1)
                            Me.AddPSDTextBox.Text = Convert.ToString(GAP_MAIN.PSDofAddNoise)

                        End If
                    End If
                End If
            Catch

                ' Only the PSD box is cleared, so the partly typed level stays in place and the
                ' user can go on typing.
                Me.AddPSDTextBox.Text = ""

            End Try
        End If
    End Sub
    ''' <summary>
    ''' Hovering switches which box is editable. In PSD mode the PSD box opens and the level box
    ''' locks. In level mode only the PSD box is locked, and the help text says so in red.
    ''' </summary>
    Private Sub AddPSDTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddPSDTextBox.MouseHover
        If AddNoiseLevelTypeComboBox.SelectedIndex = 1 Then
            HelpLabel.Text = "Enter the spectrum level of the additional" & vbCrLf & "noise band (dB/Hz)."
            HelpLabel.ForeColor = System.Drawing.SystemColors.ControlText

            AddNoiseLevelTextBox.ReadOnly = True
            AddPSDTextBox.ReadOnly = False
        Else
            HelpLabel.Text = "The PSD box is Read Only now."
            HelpLabel.ForeColor = System.Drawing.Color.Red

            AddPSDTextBox.ReadOnly = True
        End If


    End Sub
    ''' <summary>
    ''' Does the same for the main band: in PSD mode the main PSD box becomes editable and the main
    ''' level box read-only.
    ''' </summary>
    Private Sub MAINPSDTextBox_MouseHover_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles MAINPSDTextBox.MouseHover
        If MainNoiseLevelTypeComboBox.SelectedIndex = 1 Then
            HelpLabel.Text = "Enter the PSD of the noiseband, dB/Hz."
            HelpLabel.ForeColor = System.Drawing.SystemColors.ControlText

            MAINNoiseLevelTextBox.ReadOnly = True
            MAINPSDTextBox.ReadOnly = False
        Else
            HelpLabel.Text = "The PSD box is Read Only now."
            MAINPSDTextBox.ReadOnly = True

            HelpLabel.ForeColor = System.Drawing.Color.Red
        End If

    End Sub

    ''' <summary>
    ''' Final check of the additional PSD in PSD mode. The upper limit is worked out so that the
    ''' overall level cannot pass MaxLevelForNoise: PSDmax = MaxLevelForNoise - 10*log10(bandwidth).
    ''' For a 500 Hz band, 10*log10(500) is about 27.0, so PSDmax is 27.0 below MaxLevelForNoise. If
    ''' the bandwidth is not positive, nothing is checked or stored.
    ''' </summary>
    Private Sub AddPSDTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddPSDTextBox.MouseLeave
        AddHighCutOffFrequencyTextBox.Refresh()
        AddLowCutOffFrequencyTextBox.Refresh()
        Me.HelpLabel.Text = ""
        Me.AddPSDTextBox.BackColor = System.Drawing.SystemColors.Control

        Dim Level, PSDc, PSDmax, PSDmin As Double

        'PSD
        If AddNoiseLevelTypeComboBox.SelectedIndex = 1 Then 'PSD level in dB
            Try
                PSDc = Convert.ToDouble(DalroLix.CheckForComas(AddPSDTextBox.Text))
                PSDmin = GAP_MAIN.MinLevelForSine
                If GAP_MAIN.AddBandHighCutOffFrequency - GAP_MAIN.AddBandLowCutOffFrequency > 0 Then
                    ' Level is computed here, but the stored level is recomputed from
                    ' PSDofAddNoise further down.
                    Level = Math.Round(PSDc + 10 * Math.Log10(GAP_MAIN.AddBandHighCutOffFrequency - GAP_MAIN.AddBandLowCutOffFrequency), 1)
                    PSDmax = Math.Round(GAP_MAIN.MaxLevelForNoise - 10 * Math.Log10(GAP_MAIN.AddBandHighCutOffFrequency - GAP_MAIN.AddBandLowCutOffFrequency), 1)
                    If (PSDc > PSDmax) Or (PSDc < PSDmin) Then
                        Me.AddPSDTextBox.Text = ""
                        MsgBox("Number from the range of (" & PSDmin.ToString & " : " & PSDmax.ToString & ") is expected!!", MsgBoxStyle.OkOnly, GAP_MAIN.Msg)
                    Else
                        GAP_MAIN.PSDofAddNoise = PSDc
                        ' The derived level uses the same formula in reverse. Example: PSD 30 over
                        ' 1000 Hz gives 30 + 30 = 60.0.
                        GAP_MAIN.AddNoiseLevel = Math.Round(GAP_MAIN.PSDofAddNoise + 10 * Math.Log10(GAP_MAIN.AddBandHighCutOffFrequency - GAP_MAIN.AddBandLowCutOffFrequency), 1)

                        If AddHighCutOffFrequencyTextBox.Text = "" Or AddLowCutOffFrequencyTextBox.Text = "" Then
                            Me.AddNoiseLevelTextBox.Text = ""
                        Else
                            Me.AddNoiseLevelTextBox.Text = GAP_MAIN.AddNoiseLevel.ToString
                        End If
                    End If
                End If

            Catch
                Me.AddPSDTextBox.Text = ""
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Runs on every keystroke in PSD mode. It checks both PSD limits at once and also requires
    ''' both cut-offs before it accepts anything.
    ''' </summary>
    Private Sub AddPSDTextBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddPSDTextBox.TextChanged
        'This sub event is automatically activated every time PSD is changed
        AddHighCutOffFrequencyTextBox.Refresh()
        AddLowCutOffFrequencyTextBox.Refresh()

        Me.HelpLabel.Text = ""
        Me.AddPSDTextBox.BackColor = System.Drawing.SystemColors.Control
        Dim f, PSDc, PSDmax, PSDmin, PSDmin1 As Double
        'PSD
        If AddNoiseLevelTypeComboBox.SelectedIndex = 1 Then 'PSD level in dB
            Try
                If AddNoiseLevelTextBox.Text = "-" Then
                    ' The sign is flipped only when the level box, not the PSD box, holds just
                    ' "-".
                    PSDc = -1 * Convert.ToDouble(DalroLix.CheckForComas(AddPSDTextBox.Text))
                Else
                    PSDc = Convert.ToDouble(DalroLix.CheckForComas(AddPSDTextBox.Text))
                End If
                PSDmin = GAP_MAIN.MinLevelForSine

                ' Without both cut-offs the PSD cannot be turned into a level, so the user is told
                ' to enter them first and both boxes are cleared.
                If Not (AddHighCutOffFrequencyTextBox.Text = "") And Not AddLowCutOffFrequencyTextBox.Text = "" Then
                    GAP_MAIN.AddBandHighCutOffFrequency = Convert.ToDouble(AddHighCutOffFrequencyTextBox.Text)

                    GAP_MAIN.AddBandLowCutOffFrequency = Convert.ToDouble(AddLowCutOffFrequencyTextBox.Text)

                    If GAP_MAIN.AddBandHighCutOffFrequency - GAP_MAIN.AddBandLowCutOffFrequency > 0 Then
                        f = Math.Round(PSDc + 10 * Math.Log10(GAP_MAIN.AddBandHighCutOffFrequency - GAP_MAIN.AddBandLowCutOffFrequency), 1)
                        ' PSDmax depends on the current bandwidth. Widening the band lowers the
                        ' largest PSD this check accepts.
                        PSDmax = Math.Round(GAP_MAIN.MaxLevelForNoise - 10 * Math.Log10(GAP_MAIN.AddBandHighCutOffFrequency - GAP_MAIN.AddBandLowCutOffFrequency), 1)
                        If (PSDc > PSDmax) Or (PSDc < PSDmin) Then
                            Me.AddPSDTextBox.Text = ""
                            MsgBox("Number from the range of (" & PSDmin.ToString & " : " & PSDmax.ToString & ") is expected!!", MsgBoxStyle.OkOnly, GAP_MAIN.Msg)

                        Else

                            GAP_MAIN.PSDofAddNoise = PSDc

                            ' Writing the parsed value back can change the text, for example "030"
                            ' becomes "30", and that raises TextChanged again on the normalised
                            ' text.
                            Me.AddPSDTextBox.Text = GAP_MAIN.PSDofAddNoise.ToString
                            ' Guards the level derivation: the PSD must be above -100 and the
                            ' bandwidth positive.
                            If GAP_MAIN.PSDofAddNoise > -100 And GAP_MAIN.AddBandHighCutOffFrequency - GAP_MAIN.AddBandLowCutOffFrequency > 0 Then
                                GAP_MAIN.AddNoiseLevel = Math.Round(GAP_MAIN.PSDofAddNoise + 10 * Math.Log10(GAP_MAIN.AddBandHighCutOffFrequency - GAP_MAIN.AddBandLowCutOffFrequency), 1)
                                Me.AddNoiseLevelTextBox.Text = GAP_MAIN.AddNoiseLevel.ToString
                                Console.WriteLine("GAP_MAIN.AddNoiseLevel.ToString  =  " & GAP_MAIN.AddNoiseLevel.ToString)
                            End If
                        End If
                    End If
                Else
                    MsgBox("Specify cut-off frequencies first!")
                    AddPSDTextBox.Text = ""
                    AddNoiseLevelTextBox.Text = ""
                End If

            Catch

                ' When parsing fails, the level box is cleared rather than the PSD box, so no
                ' stale level stays next to the unfinished PSD.
                Me.AddNoiseLevelTextBox.Text = ""
            End Try
        End If
        ' A NaN result from the arithmetic shows as "NaN" when turned into text, so that text is
        ' removed to keep the box empty.
        If AddPSDTextBox.Text = "NaN" Then
            AddPSDTextBox.Text = ""
        End If


    End Sub

    Private Sub InitialGapDurationTextBox_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles InitialGapDurationTextBox.MouseClick


    End Sub
    ''' <summary>
    ''' The box is editable only while the pointer is over it. MouseLeave sets ReadOnly back to True
    ''' whatever the outcome.
    ''' </summary>
    Private Sub InitialGapDurationTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles InitialGapDurationTextBox.MouseHover
        HelpLabel.Text = "Enter the initial duration of the gap in ms."
        HelpLabel.ForeColor = System.Drawing.SystemColors.ControlText

        InitialGapDurationTextBox.ReadOnly = False
    End Sub


    Private Sub InitialGapDurationTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles InitialGapDurationTextBox.MouseLeave
        Me.InitialGapDurationTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.HelpLabel.Text = ""
        Try
            Dim f As Double = Convert.ToDouble(DalroLix.CheckForComas(InitialGapDurationTextBox.Text))
            ' Accepts 0.1 to 200 ms. The tiny margin above 200 lets a value that parses to just
            ' over 200 through: 200.000000005 is accepted, 200.1 is rejected.
            If (f < 0.1) Or (f > 200.00000001) Then
                Me.InitialGapDurationTextBox.Text = "  "
                MsgBox("Number (>=0.1 and <=200 ms expected!!", MsgBoxStyle.OkOnly, GAP_MAIN.Msg)
            Else
                ' Only a value inside the range reaches GAP_MAIN. Rejected or unparsable text
                ' leaves InitialGapDuration unchanged.
                GAP_MAIN.InitialGapDuration = f
                Me.InitialGapDurationTextBox.Text = DalroLix.CheckForComas(Me.InitialGapDurationTextBox.Text)

            End If
        Catch
            Me.InitialGapDurationTextBox.Text = ""
        End Try
        InitialGapDurationTextBox.ReadOnly = True

    End Sub

    Private Sub NoOfTurnpointsComboBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles NoOfTurnpointsComboBox.MouseHover
        HelpLabel.Text = "Choose the number of turnpoints needed for termination" & vbCrLf & _
        "of a run. For 8, 10 or 12 turnpoints, the final threshold " & vbCrLf & _
        "is based on the mean level at the last 4, 8 or 8 turnpoints" & vbCrLf & _
        "respectively."
        HelpLabel.ForeColor = System.Drawing.SystemColors.ControlText

    End Sub

    Private Sub NoOfTurnpointsComboBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles NoOfTurnpointsComboBox.MouseLeave

        HelpLabel.Text = ""

    End Sub

    ''' <summary>
    ''' Maps list positions 0, 1 and 2 to 8, 10 and 12 turnpoints. Any other index, such as -1 with
    ''' nothing selected, leaves TotalNofTurnpoints as it was.
    ''' </summary>
    Private Sub NoOfTurnpointsComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NoOfTurnpointsComboBox.SelectedIndexChanged
        If NoOfTurnpointsComboBox.SelectedIndex = 0 Then
            GAP_MAIN.TotalNofTurnpoints = 8
        End If
        If NoOfTurnpointsComboBox.SelectedIndex = 1 Then
            GAP_MAIN.TotalNofTurnpoints = 10
        End If
        If NoOfTurnpointsComboBox.SelectedIndex = 2 Then
            GAP_MAIN.TotalNofTurnpoints = 12
        End If
    End Sub


    ' BELOW IS THE CODE OF THE HORIZONTAL SLIDERS "MButton" 
    Sub GapGreenSlider()
        ' Shows only the button for the current TurnpointNumber and leaves earlier buttons
        ' visible, so repeated calls build a row from left to right. The width is chosen so that
        ' 8, 10 or 12 buttons with 5 px gaps fill almost the same span: 8 + 8*80 - 5 = 643, 8 +
        ' 10*64 - 5 = 643, and 8 + 12*53 - 5 = 639. Example: 10 turnpoints, turnpoint 3 gives X =
        ' 8 + 64*2 = 136. A TotalNofTurnpoints other than these three leaves the width 0. A
        ' TurnpointNumber outside 1 to 12 shows nothing.
        Dim i As Integer
        Dim startSliderPosition As Point
        Dim startSliderSize As Size

        ' All buttons sit on one row at Y = 490 with a height of 10.
        startSliderPosition.Y = 490
        startSliderSize.Height = 10
        If GAP_MAIN.TotalNofTurnpoints = 8 Then
            startSliderSize.Width = 75
        End If
        If GAP_MAIN.TotalNofTurnpoints = 10 Then
            startSliderSize.Width = 59
        End If
        If GAP_MAIN.TotalNofTurnpoints = 12 Then
            startSliderSize.Width = 48
        End If
        ' Left margin in pixels for the first button. Every later X is measured from this value.
        i = 8
        If GAP_MAIN.TurnpointNumber = 1 Then
            startSliderPosition.X = i + (startSliderSize.Width + 5) * (GAP_MAIN.TurnpointNumber - 1)
            MButton1.Size = startSliderSize
            MButton1.Location = startSliderPosition
            MButton1.Visible = True
            ' Refresh repaints the button at once, so it appears even while other work is still
            ' running.
            MButton1.Refresh()
        End If

        If GAP_MAIN.TurnpointNumber = 2 Then
            startSliderPosition.X = i + (startSliderSize.Width + 5) * (GAP_MAIN.TurnpointNumber - 1)
            MButton2.Size = startSliderSize
            MButton2.Location = startSliderPosition
            MButton2.Visible = True
            MButton2.Refresh()
        End If
        If GAP_MAIN.TurnpointNumber = 3 Then
            startSliderPosition.X = i + (startSliderSize.Width + 5) * (GAP_MAIN.TurnpointNumber - 1)
            MButton3.Size = startSliderSize
            MButton3.Location = startSliderPosition
            MButton3.Visible = True
            MButton3.Refresh()
        End If
        If GAP_MAIN.TurnpointNumber = 4 Then
            startSliderPosition.X = i + (startSliderSize.Width + 5) * (GAP_MAIN.TurnpointNumber - 1)
            MButton4.Size = startSliderSize
            MButton4.Location = startSliderPosition
            MButton4.Visible = True
            MButton4.Refresh()
        End If
        If GAP_MAIN.TurnpointNumber = 5 Then
            startSliderPosition.X = i + (startSliderSize.Width + 5) * (GAP_MAIN.TurnpointNumber - 1)
            MButton5.Size = startSliderSize
            MButton5.Location = startSliderPosition
            MButton5.Visible = True
            MButton5.Refresh()
        End If
        If GAP_MAIN.TurnpointNumber = 6 Then
            startSliderPosition.X = i + (startSliderSize.Width + 5) * (GAP_MAIN.TurnpointNumber - 1)
            MButton6.Size = startSliderSize
            MButton6.Location = startSliderPosition
            MButton6.Visible = True
            MButton6.Refresh()
        End If
        If GAP_MAIN.TurnpointNumber = 7 Then
            startSliderPosition.X = i + (startSliderSize.Width + 5) * (GAP_MAIN.TurnpointNumber - 1)
            MButton7.Size = startSliderSize
            MButton7.Location = startSliderPosition
            MButton7.Visible = True
            MButton7.Refresh()
        End If
        If GAP_MAIN.TurnpointNumber = 8 Then
            startSliderPosition.X = i + (startSliderSize.Width + 5) * (GAP_MAIN.TurnpointNumber - 1)
            MButton8.Size = startSliderSize
            MButton8.Location = startSliderPosition
            MButton8.Visible = True
            MButton8.Refresh()
        End If
        If GAP_MAIN.TurnpointNumber = 9 Then
            startSliderPosition.X = i + (startSliderSize.Width + 5) * (GAP_MAIN.TurnpointNumber - 1)
            MButton9.Size = startSliderSize
            MButton9.Location = startSliderPosition
            MButton9.Visible = True
            MButton9.Refresh()
        End If
        If GAP_MAIN.TurnpointNumber = 10 Then
            startSliderPosition.X = i + (startSliderSize.Width + 5) * (GAP_MAIN.TurnpointNumber - 1)
            MButton10.Size = startSliderSize
            MButton10.Location = startSliderPosition
            MButton10.Visible = True
            MButton10.Refresh()
        End If
        If GAP_MAIN.TurnpointNumber = 11 Then
            startSliderPosition.X = i + (startSliderSize.Width + 5) * (GAP_MAIN.TurnpointNumber - 1)
            MButton11.Size = startSliderSize
            MButton11.Location = startSliderPosition
            MButton11.Visible = True
            MButton11.Refresh()
        End If
        If GAP_MAIN.TurnpointNumber = 12 Then
            startSliderPosition.X = i + (startSliderSize.Width + 5) * (GAP_MAIN.TurnpointNumber - 1)
            MButton12.Size = startSliderSize
            MButton12.Location = startSliderPosition
            MButton12.Visible = True
            MButton12.Refresh()
        End If
    End Sub
    ''' <summary>
    ''' Hides all twelve buttons, so the next series of GapGreenSlider calls starts from an empty
    ''' row.
    ''' </summary>
    Public Sub GapGreenSliderOff()

        MButton1.Visible = False
        MButton2.Visible = False
        MButton3.Visible = False
        MButton4.Visible = False
        MButton5.Visible = False
        MButton6.Visible = False
        MButton7.Visible = False
        MButton8.Visible = False
        MButton9.Visible = False
        MButton10.Visible = False
        MButton11.Visible = False
        MButton12.Visible = False

    End Sub
    ''' <summary>
    ''' Validates the main band's low cut-off and then recomputes the main band's derived value. The
    ''' box locks again as soon as the pointer leaves it.
    ''' </summary>
    Private Sub LowCutOffFrequencyTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LowCutOffFrequencyTextBox.MouseLeave
        LowCutOffFrequencyTextBox.ReadOnly = True

        Me.LowCutOffFrequencyTextBox.BackColor = System.Drawing.SystemColors.Control

        Me.HelpLabel.Text = ""

        Try

            Dim LowCutOffFrequency As Double = Convert.ToDouble(DalroLix.CheckForComas(LowCutOffFrequencyTextBox.Text))
            Console.WriteLine(LowCutOffFrequency)
            ' The upper bound stays below half the sampling rate. For example, a rate of 44100
            ' allows at most 22049.
            If (LowCutOffFrequency < 0) Or (LowCutOffFrequency > GAP_MAIN.SamplingRate / 2 - 1) Then
                LowCutOffFrequencyTextBox.Text = ""
                MsgBox("Number (>=0 and <" & Convert.ToString(GAP_MAIN.SamplingRate / 2 - 1) & ") expected!", MsgBoxStyle.OkOnly, GAP_MAIN.Msg)
            Else
                ' The order check runs only when a high cut-off has been entered. Otherwise the
                ' accepted text is left exactly as typed.
                If HighCutOffFrequencyTextBox.Text <> "" Then
                    If LowCutOffFrequency < Convert.ToDouble(DalroLix.CheckForComas(HighCutOffFrequencyTextBox.Text)) Then
                        ' Rewriting the text with the parsed number normalises it, for example
                        ' "0100" becomes "100".
                        LowCutOffFrequencyTextBox.Text = LowCutOffFrequency.ToString
                    Else
                        LowCutOffFrequencyTextBox.Text = ""
                        MsgBox("Low frequency of the band must be lower than high cut-off freqyency!", MsgBoxStyle.OkOnly, GAP_MAIN.Msg)
                    End If
                End If

            End If
        Catch
            LowCutOffFrequencyTextBox.Text = ""
        End Try
        ' In level mode the main PSD is re-derived from the stored level and the new band.
        ' Example: a level of 70 with 100 to 1100 Hz gives 70 - 30 = 40.0. Because an invalid low
        ' cut-off has been cleared above, this branch runs only when low is below high, so Log10
        ' gets a positive width.
        If MainNoiseLevelTypeComboBox.SelectedIndex = 0 Then
            If MAINNoiseLevelTextBox.Text <> "" And _
            LowCutOffFrequencyTextBox.Text <> "" And _
            HighCutOffFrequencyTextBox.Text <> "" Then
                GAP_MAIN.MainBandHighCutOffFrequency = Convert.ToDouble(HighCutOffFrequencyTextBox.Text)
                GAP_MAIN.MainBandLowCutOffFrequency = Convert.ToDouble(LowCutOffFrequencyTextBox.Text)
                GAP_MAIN.MainNoiseLevel = Convert.ToDouble(MAINNoiseLevelTextBox.Text)
                GAP_MAIN.PSDofMainNoise = Math.Round(GAP_MAIN.MainNoiseLevel - 10 * Math.Log10(GAP_MAIN.MainBandHighCutOffFrequency - GAP_MAIN.MainBandLowCutOffFrequency), 1)
                MAINPSDTextBox.Text = Convert.ToString(GAP_MAIN.PSDofMainNoise)
            End If
        End If
        ' In PSD mode the conversion runs the other way: the typed PSD is kept and the main level
        ' is recomputed from it.
        If MainNoiseLevelTypeComboBox.SelectedIndex = 1 Then
            If MAINPSDTextBox.Text <> "" And _
           LowCutOffFrequencyTextBox.Text <> "" And _
           HighCutOffFrequencyTextBox.Text <> "" Then
                GAP_MAIN.MainBandHighCutOffFrequency = Convert.ToDouble(HighCutOffFrequencyTextBox.Text)
                GAP_MAIN.MainBandLowCutOffFrequency = Convert.ToDouble(LowCutOffFrequencyTextBox.Text)
                GAP_MAIN.PSDofMainNoise = Convert.ToDouble(MAINPSDTextBox.Text)
                GAP_MAIN.MainNoiseLevel = Math.Round(GAP_MAIN.PSDofMainNoise + 10 * Math.Log10(GAP_MAIN.MainBandHighCutOffFrequency - GAP_MAIN.MainBandLowCutOffFrequency), 1)
                MAINNoiseLevelTextBox.Text = Convert.ToString(GAP_MAIN.MainNoiseLevel)
            End If
        End If
        ' The box and the form are repainted so the cleared or recomputed values show at once.
        LowCutOffFrequencyTextBox.Refresh()
        Refresh()

    End Sub

End Class
