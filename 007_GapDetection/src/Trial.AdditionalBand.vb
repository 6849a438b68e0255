' Handles the Trial form's input boxes for the main and additional noise bands. It checks each
' typed number and copies accepted values into shared fields on GAP_MAIN, which is also the form
' shown again when this one closes. For each band, the total level and the spectrum level are kept
' in step by level = PSD + 10·log10(high cut-off − low cut-off), rounded to 0.1 dB. The band's
' level-type combo box decides which of the two is typed and which is derived. The cut-off and
' ramp boxes follow a hover/leave pattern: hovering shows help and unlocks the box, and leaving
' checks the value and locks the box again. TextChanged handlers repeat the range checks and
' recompute the derived value on every change, but no level is derived until both cut-off boxes
' are filled.
Imports Microsoft.DirectX.DirectSound
Imports System.Runtime.InteropServices
Imports System.Media

Partial Public Class Trial
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs on every edit of the main band's PSD box but does real work only when the main
    ''' level-type combo is at index 1 (PSD entry). It checks the PSD against a range that depends
    ''' on bandwidth, then derives the total level. Example: cut-offs of 500 and 1500 Hz give a 1000
    ''' Hz band, and 10·log10(1000) = 30, so a PSD of 20 yields a total level of 50.0.
    ''' </summary>
    Private Sub MAINPSDTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MAINPSDTextBox.TextChanged
        HighCutOffFrequencyTextBox.Refresh()
        LowCutOffFrequencyTextBox.Refresh()
        ' Any edit clears the help text and resets the box colour before the value is checked.
        HelpLabel.Text = ""
        MAINPSDTextBox.BackColor = System.Drawing.SystemColors.Control

        Dim PSDofMainNoise As Double
        Dim MainNoiseLevel As Double
        Dim MaxLevelForNoise As Double
        Dim MinLevelForNoise As Double
        ' In any other mode the box is only checked for the text NaN at the end.
        If MainNoiseLevelTypeComboBox.SelectedIndex = 1 Then
            Try
                If MAINPSDTextBox.Text = "-" Then
                    PSDofMainNoise = -1 * Convert.ToDouble(DalroLix.CheckForComas(MAINPSDTextBox.Text))
                Else
                    PSDofMainNoise = Convert.ToDouble(DalroLix.CheckForComas(MAINPSDTextBox.Text))
                End If
                ' The lower bound is taken as is from GAP_MAIN.MinLevelForSine and does not depend
                ' on bandwidth.
                MinLevelForNoise = GAP_MAIN.MinLevelForSine

                ' Both main cut-off boxes must be filled; otherwise a message is shown and both
                ' the typed PSD and the derived level are cleared.
                If HighCutOffFrequencyTextBox.Text <> "" And LowCutOffFrequencyTextBox.Text <> "" Then

                    ' The cut-offs are stored in GAP_MAIN before the PSD is range-checked, so they
                    ' stay updated even when the PSD is then rejected.
                    GAP_MAIN.MainBandHighCutOffFrequency = Convert.ToDouble(HighCutOffFrequencyTextBox.Text)
                    GAP_MAIN.MainBandLowCutOffFrequency = Convert.ToDouble(LowCutOffFrequencyTextBox.Text)

                    ' A zero or negative bandwidth skips everything below, so the PSD is neither
                    ' stored nor rejected.
                    If GAP_MAIN.MainBandHighCutOffFrequency - GAP_MAIN.MainBandLowCutOffFrequency > 0 Then
                        MainNoiseLevel = Math.Round(PSDofMainNoise + 10 * Math.Log10(GAP_MAIN.MainBandHighCutOffFrequency - GAP_MAIN.MainBandLowCutOffFrequency), 1)
                        ' The upper PSD bound is the overall maximum level minus the bandwidth
                        ' term, so a wider band allows a lower PSD. For example, if
                        ' GAP_MAIN.MaxLevelForNoise were 90 and the band 1000 Hz wide, the PSD
                        ' could be at most 60.0.
                        MaxLevelForNoise = Math.Round(GAP_MAIN.MaxLevelForNoise - 10 * Math.Log10(GAP_MAIN.MainBandHighCutOffFrequency - GAP_MAIN.MainBandLowCutOffFrequency), 1)

                        ' Both bounds are inclusive. Clearing the box raises TextChanged again, so
                        ' this handler runs once more on the empty text.
                        If PSDofMainNoise > MaxLevelForNoise Or PSDofMainNoise < MinLevelForNoise Then
                            MAINPSDTextBox.Text = ""
                            MsgBox("Number from the range of (" + MinLevelForNoise.ToString + " : " + MaxLevelForNoise.ToString + ") is expected!!", MsgBoxStyle.OkOnly, GAP_MAIN.Msg)
                        Else
                            GAP_MAIN.PSDofMainNoise = PSDofMainNoise
                            ' Rewriting the text shows the value in the form that
                            ' DalroLix.CheckForComas returns.
                            MAINPSDTextBox.Text = DalroLix.CheckForComas(MAINPSDTextBox.Text)

                            ' Only a PSD above -100 updates the stored total level and its display
                            ' box.
                            If GAP_MAIN.PSDofMainNoise > -100 And GAP_MAIN.MainBandHighCutOffFrequency - GAP_MAIN.MainBandLowCutOffFrequency > 0 Then
                                GAP_MAIN.MainNoiseLevel = Math.Round(GAP_MAIN.PSDofMainNoise + 10 * Math.Log10(GAP_MAIN.MainBandHighCutOffFrequency - GAP_MAIN.MainBandLowCutOffFrequency), 1)
                                MAINNoiseLevelTextBox.Text = GAP_MAIN.MainNoiseLevel.ToString
                                Console.WriteLine("GAP_MAIN.MainNoiseLevel.ToString  =  " + GAP_MAIN.MainNoiseLevel.ToString)
                            End If
                        End If
                    End If
                Else
                    MsgBox("Specify cut-off frequencies first!")
                    MAINPSDTextBox.Text = ""
                    MAINNoiseLevelTextBox.Text = ""
                End If

            Catch ex1 As Exception
                ' A failed conversion leaves the typed PSD in place but clears the derived total
                ' level.
                MAINNoiseLevelTextBox.Text = ""
            End Try
        End If
        ' Text that reads NaN is cleared whatever the mode.
        If MAINPSDTextBox.Text = "NaN" Then
            MAINPSDTextBox.Text = ""
        End If
    End Sub


    ''' <summary>
    ''' Hovering unlocks the PSD box only in PSD mode. In the other mode the PSD box stays
    ''' locked and the help text is shown in red.
    ''' </summary>
    Private Sub MainPSDTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs)

        If MainNoiseLevelTypeComboBox.SelectedIndex = 1 Then
            HelpLabel.Text = "Enter the power spectrum level of the noise." + vbCrLf + _
            "The total noise level will be calculated" + vbCrLf + _
            "based on its PSD and bandwidth."
            HelpLabel.ForeColor = System.Drawing.SystemColors.ControlText
            ' In PSD mode the total level box is locked at the same time, so only one of the two
            ' boxes can be edited.
            MAINNoiseLevelTextBox.ReadOnly = True
            MAINPSDTextBox.ReadOnly = False
        Else
            MAINPSDTextBox.ReadOnly = True
            HelpLabel.Text = "The PSD of Noiseband box is Read Only now"
            HelpLabel.ForeColor = System.Drawing.Color.Red
        End If
    End Sub

    Private Sub EarTextBox_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles EarTextBox.MouseClick
    End Sub
    ''' <summary>
    ''' The main form is shown again before this form closes, and its BMLD menu item is re-enabled.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        GAP_MAIN.Show()
        Me.Close()
        GAP_MAIN.BMLDMenuItem.Enabled = True
    End Sub

    Private Sub SubjectTextBox_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SubjectTextBox.MouseClick
    End Sub

    Private Sub RLRTextBox_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles RLRTextBox.MouseClick
    End Sub
    Private Sub RiseDecayTimesTextBox_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles RiseDecayTimesTextBox.MouseClick
    End Sub

    Private Sub DeltaTTextBox_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DeltaTTextBox.MouseClick
    End Sub

    Private Sub ProbeDurationTextBox_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ProbeDurationTextBox.MouseClick
    End Sub

    Private Sub ExperimentTypeTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExperimentTypeTextBox.TextChanged
    End Sub

    ''' <summary>
    ''' Hovering unlocks the ramp box; the MouseLeave handler locks it again after checking the
    ''' value.
    ''' </summary>
    Private Sub RiseDecayGAPTimeTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles RiseDecayGAPTimeTextBox.MouseHover
        HelpLabel.Text = "Enter the duration of each ramp defining" + vbCrLf + _
        "the start and end of the gap, in ms."
        HelpLabel.ForeColor = System.Drawing.SystemColors.ControlText
        RiseDecayGAPTimeTextBox.ReadOnly = False
    End Sub

    ''' <summary>
    ''' The gap ramp time is checked when the pointer leaves, not while typing. Accepted values run
    ''' from 0 to 5 ms inclusive and are stored in GAP_MAIN.RiseDecayGAPTime.
    ''' </summary>
    Private Sub RiseDecayGAPTimeTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles RiseDecayGAPTimeTextBox.MouseLeave
        RiseDecayGAPTimeTextBox.BackColor = System.Drawing.SystemColors.Control
        HelpLabel.Text = ""
        Dim RiseDecayGAPTime As Double
        Try
            RiseDecayGAPTime = Convert.ToDouble(DalroLix.CheckForComas(RiseDecayGAPTimeTextBox.Text))
            If RiseDecayGAPTime < 0 Or RiseDecayGAPTime > 5 Then
                RiseDecayGAPTimeTextBox.Text = "  "
                MsgBox("Number (>=0 and < 5 ms expected!!", MsgBoxStyle.OkOnly, GAP_MAIN.Msg)
            Else
                GAP_MAIN.RiseDecayGAPTime = RiseDecayGAPTime
                RiseDecayGAPTimeTextBox.Text = DalroLix.CheckForComas(RiseDecayGAPTimeTextBox.Text)
            End If
        Catch ex1 As Exception
            ' Text that does not convert is cleared without a message, and GAP_MAIN keeps its
            ' previous ramp time.
            RiseDecayGAPTimeTextBox.Text = ""
        End Try
        ' The box is locked whether or not the value was accepted.
        RiseDecayGAPTimeTextBox.ReadOnly = True
    End Sub

    ''' <summary>
    ''' Unlocks the low cut-off box for editing; the matching MouseLeave handler locks it again.
    ''' </summary>
    Private Sub AddLowCutOfffrequencyTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddLowCutOffFrequencyTextBox.MouseHover

        HelpLabel.Text = "Enter the lower cutoff frequency of the additional" + vbCrLf + _
        "band in Hz."
        HelpLabel.ForeColor = System.Drawing.SystemColors.ControlText
        AddLowCutOffFrequencyTextBox.ReadOnly = False
    End Sub

    ''' <summary>
    ''' Checks the additional band's low cut-off on leave, then recomputes whichever level quantity
    ''' the combo marks as derived. The upper limit is half the sampling rate minus 1, for example
    ''' 22049 Hz at a 44100 Hz sampling rate.
    ''' </summary>
    Private Sub AddLowCutOffFrequencyTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddLowCutOffFrequencyTextBox.MouseLeave
        Dim AddBandLowCutOffFrequency As Double

        ' The box is locked first, so it is read-only again even if the check below fails.
        AddLowCutOffFrequencyTextBox.ReadOnly = True
        AddLowCutOffFrequencyTextBox.BackColor = System.Drawing.SystemColors.Control
        HelpLabel.Text = ""

        Try
            AddBandLowCutOffFrequency = Convert.ToDouble(DalroLix.CheckForComas(AddLowCutOffFrequencyTextBox.Text))
            Console.WriteLine(AddBandLowCutOffFrequency)
            ' Both ends are inclusive: 0 and SamplingRate/2 − 1 are accepted.
            If AddBandLowCutOffFrequency < 0 Or AddBandLowCutOffFrequency > GAP_MAIN.SamplingRate / 2 - 1 Then
                AddLowCutOffFrequencyTextBox.Text = ""
                MsgBox("Number (>=0 and <" + Convert.ToString(GAP_MAIN.SamplingRate / 2 - 1) + " expected!!", MsgBoxStyle.OkOnly, GAP_MAIN.Msg)

            ElseIf AddHighCutOffFrequencyTextBox.Text <> "" Then
                ' The low/high order is checked only when the high box has text, and equal values
                ' are rejected. A valid value is rewritten with Double.ToString, so 100.0 shows as
                ' 100. With no high cut-off, a valid value is left as typed.
                If AddBandLowCutOffFrequency < Convert.ToDouble(DalroLix.CheckForComas(AddHighCutOffFrequencyTextBox.Text)) Then
                    AddLowCutOffFrequencyTextBox.Text = AddBandLowCutOffFrequency.ToString
                Else
                    AddLowCutOffFrequencyTextBox.Text = ""
                    MsgBox("Low frequency of the band must be lower than high cut-off freqyency!", MsgBoxStyle.OkOnly, GAP_MAIN.Msg)
                End If
            End If
        Catch ex1 As Exception
            ' A conversion failure empties the box without a message, and the code below then
            ' finds it empty and derives nothing.
            AddLowCutOffFrequencyTextBox.Text = ""
        End Try
        ' Index 0 means the total level is typed and the PSD is derived. For example, a 60 dB
        ' level over 1000–2000 Hz gives 60 − 30 = 30.0 for the PSD.
        If AddNoiseLevelTypeComboBox.SelectedIndex = 0 Then
            If AddNoiseLevelTextBox.Text <> "" And _
              AddLowCutOffFrequencyTextBox.Text <> "" And AddHighCutOffFrequencyTextBox.Text <> "" Then
                ' The band edges and level are written to GAP_MAIN only when all three boxes are
                ' filled.
                GAP_MAIN.AddBandHighCutOffFrequency = Convert.ToDouble(AddHighCutOffFrequencyTextBox.Text)
                GAP_MAIN.AddBandLowCutOffFrequency = Convert.ToDouble(AddLowCutOffFrequencyTextBox.Text)
                GAP_MAIN.AddNoiseLevel = Convert.ToDouble(AddNoiseLevelTextBox.Text)
                GAP_MAIN.PSDofAddNoise = Math.Round(GAP_MAIN.AddNoiseLevel - 10 * Math.Log10(GAP_MAIN.AddBandHighCutOffFrequency - GAP_MAIN.AddBandLowCutOffFrequency), 1)
                AddPSDTextBox.Text = Convert.ToString(GAP_MAIN.PSDofAddNoise)
            End If

        End If

        ' Index 1 is the reverse: the typed PSD plus 10·log10(bandwidth) gives the total level.
        If AddNoiseLevelTypeComboBox.SelectedIndex = 1 Then
            If AddPSDTextBox.Text <> "" And _
              AddLowCutOffFrequencyTextBox.Text <> "" And AddHighCutOffFrequencyTextBox.Text <> "" Then
                GAP_MAIN.AddBandHighCutOffFrequency = Convert.ToDouble(AddHighCutOffFrequencyTextBox.Text)
                GAP_MAIN.AddBandLowCutOffFrequency = Convert.ToDouble(AddLowCutOffFrequencyTextBox.Text)
                GAP_MAIN.PSDofAddNoise = Convert.ToDouble(AddPSDTextBox.Text)
                GAP_MAIN.AddNoiseLevel = Math.Round(GAP_MAIN.PSDofAddNoise + 10 * Math.Log10(GAP_MAIN.AddBandHighCutOffFrequency - GAP_MAIN.AddBandLowCutOffFrequency), 1)
                AddNoiseLevelTextBox.Text = Convert.ToString(GAP_MAIN.AddNoiseLevel)
            End If
        End If
        ' Repaints the box and the form so the recomputed values show at once.
        AddLowCutOffFrequencyTextBox.Refresh()
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Runs on each change of the low cut-off text. Unlike the leave handler, it checks only the
    ''' range and not the order against the high cut-off. It also clears the derived level or PSD
    ''' box when the cut-off becomes empty.
    ''' </summary>
    Private Sub AddLowCutOffFrequencyTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddLowCutOffFrequencyTextBox.TextChanged
        Dim AddBandLowCutOffFrequency As Double

        AddLowCutOffFrequencyTextBox.BackColor = System.Drawing.SystemColors.Control
        HelpLabel.Text = ""
        Try
            AddBandLowCutOffFrequency = Convert.ToDouble(DalroLix.CheckForComas(AddLowCutOffFrequencyTextBox.Text))
            ' Clearing the text here raises TextChanged again with empty text.
            If AddBandLowCutOffFrequency < 0 Or AddBandLowCutOffFrequency > GAP_MAIN.SamplingRate / 2 - 1 Then
                AddLowCutOffFrequencyTextBox.Text = ""
                MsgBox("Number (>=0 and <" + Convert.ToString(GAP_MAIN.SamplingRate / 2 - 1) + ") expected!", MsgBoxStyle.OkOnly, GAP_MAIN.Msg)
            ElseIf AddHighCutOffFrequencyTextBox.Text <> "" Then
            End If
        Catch ex1 As Exception
            AddLowCutOffFrequencyTextBox.Text = ""
        End Try
        ' A non-empty cut-off recomputes the derived quantity exactly as on leave. An empty one
        ' clears only the derived box of the current mode and keeps the typed value.
        If AddLowCutOffFrequencyTextBox.Text <> "" Then
            If AddNoiseLevelTypeComboBox.SelectedIndex = 0 Then
                If AddNoiseLevelTextBox.Text <> "" And _
                  AddLowCutOffFrequencyTextBox.Text <> "" And AddHighCutOffFrequencyTextBox.Text <> "" Then
                    GAP_MAIN.AddBandHighCutOffFrequency = Convert.ToDouble(AddHighCutOffFrequencyTextBox.Text)
                    GAP_MAIN.AddBandLowCutOffFrequency = Convert.ToDouble(AddLowCutOffFrequencyTextBox.Text)
                    GAP_MAIN.AddNoiseLevel = Convert.ToDouble(AddNoiseLevelTextBox.Text)
                    GAP_MAIN.PSDofAddNoise = Math.Round(GAP_MAIN.AddNoiseLevel - 10 * Math.Log10(GAP_MAIN.AddBandHighCutOffFrequency - GAP_MAIN.AddBandLowCutOffFrequency), 1)
                    AddPSDTextBox.Text = Convert.ToString(GAP_MAIN.PSDofAddNoise)
                End If
            End If
            If AddNoiseLevelTypeComboBox.SelectedIndex = 1 Then
                If AddPSDTextBox.Text <> "" And _
                  AddLowCutOffFrequencyTextBox.Text <> "" And AddHighCutOffFrequencyTextBox.Text <> "" Then
                    GAP_MAIN.AddBandHighCutOffFrequency = Convert.ToDouble(AddHighCutOffFrequencyTextBox.Text)
                    GAP_MAIN.AddBandLowCutOffFrequency = Convert.ToDouble(AddLowCutOffFrequencyTextBox.Text)
                    GAP_MAIN.PSDofAddNoise = Convert.ToDouble(AddPSDTextBox.Text)
                    GAP_MAIN.AddNoiseLevel = Math.Round(GAP_MAIN.PSDofAddNoise + 10 * Math.Log10(GAP_MAIN.AddBandHighCutOffFrequency - GAP_MAIN.AddBandLowCutOffFrequency), 1)
                    AddNoiseLevelTextBox.Text = Convert.ToString(GAP_MAIN.AddNoiseLevel)
                End If
            End If
        Else
            If AddNoiseLevelTypeComboBox.SelectedIndex = 0 Then
                AddPSDTextBox.Text = ""
            End If
            If AddNoiseLevelTypeComboBox.SelectedIndex = 1 Then
                AddNoiseLevelTextBox.Text = ""
            End If
        End If

        ' With both cut-offs empty, both the PSD and the total level are cleared, including the
        ' one the user typed.
        If AddHighCutOffFrequencyTextBox.Text = "" And AddLowCutOffFrequencyTextBox.Text = "" Then
            AddPSDTextBox.Text = ""
            AddNoiseLevelTextBox.Text = ""
        End If
        AddLowCutOffFrequencyTextBox.Refresh()
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Unlocks the high cut-off box; the MouseLeave handler locks it again.
    ''' </summary>
    Private Sub AddHighCutOffFrequencyTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddHighCutOffFrequencyTextBox.MouseHover
        HelpLabel.Text = "Enter the upper cutoff frequency of the additional" + vbCrLf + _
            "band in Hz."
        HelpLabel.ForeColor = System.Drawing.SystemColors.ControlText
        AddHighCutOffFrequencyTextBox.ReadOnly = False
    End Sub

    ''' <summary>
    ''' Mirrors the low cut-off leave handler. It range-checks the value, then requires the high
    ''' cut-off to exceed the low one when that box is filled, rejecting equal values. Afterwards it
    ''' recomputes the derived level or PSD for the current mode.
    ''' </summary>
    Private Sub AddHighCutOffFrequencyTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddHighCutOffFrequencyTextBox.MouseLeave
        Dim AddBandHighCutOffFrequency As Double

        AddHighCutOffFrequencyTextBox.ReadOnly = True
        AddHighCutOffFrequencyTextBox.BackColor = System.Drawing.SystemColors.Control
        HelpLabel.Text = ""

        Try
            AddBandHighCutOffFrequency = Convert.ToDouble(DalroLix.CheckForComas(AddHighCutOffFrequencyTextBox.Text))
            If AddBandHighCutOffFrequency < 0 Or AddBandHighCutOffFrequency > GAP_MAIN.SamplingRate / 2 - 1 Then
                AddHighCutOffFrequencyTextBox.Text = ""
                MsgBox("Number (>=0 and <" + Convert.ToString(GAP_MAIN.SamplingRate / 2 - 1) + ") expected!", MsgBoxStyle.OkOnly, GAP_MAIN.Msg)
            ElseIf AddLowCutOffFrequencyTextBox.Text <> "" Then
                If AddBandHighCutOffFrequency > Convert.ToDouble(DalroLix.CheckForComas(AddLowCutOffFrequencyTextBox.Text)) Then
                    AddHighCutOffFrequencyTextBox.Text = AddBandHighCutOffFrequency.ToString
                Else
                    AddHighCutOffFrequencyTextBox.Text = ""
                    MsgBox("High frequency of the band must be higher than low cut-off freqyency!", MsgBoxStyle.OkOnly, GAP_MAIN.Msg)
                End If
            End If
        Catch ex1 As Exception
            ' A value that does not convert is cleared without a message, so no level is derived
            ' below.
            AddHighCutOffFrequencyTextBox.Text = ""
        End Try

        ' Uses the same derivation as the low cut-off handler, so GAP_MAIN ends in the same state
        ' whichever edge was edited last.
        If AddNoiseLevelTypeComboBox.SelectedIndex = 0 Then
            If AddNoiseLevelTextBox.Text <> "" And _
              AddLowCutOffFrequencyTextBox.Text <> "" And AddHighCutOffFrequencyTextBox.Text <> "" Then
                GAP_MAIN.AddBandHighCutOffFrequency = Convert.ToDouble(AddHighCutOffFrequencyTextBox.Text)
                GAP_MAIN.AddBandLowCutOffFrequency = Convert.ToDouble(AddLowCutOffFrequencyTextBox.Text)
                GAP_MAIN.AddNoiseLevel = Convert.ToDouble(AddNoiseLevelTextBox.Text)
                GAP_MAIN.PSDofAddNoise = Math.Round(GAP_MAIN.AddNoiseLevel - 10 * Math.Log10(GAP_MAIN.AddBandHighCutOffFrequency - GAP_MAIN.AddBandLowCutOffFrequency), 1)
                AddPSDTextBox.Text = Convert.ToString(GAP_MAIN.PSDofAddNoise)
            End If

        End If

        If AddNoiseLevelTypeComboBox.SelectedIndex = 1 Then
            If AddPSDTextBox.Text <> "" And _
              AddLowCutOffFrequencyTextBox.Text <> "" And AddHighCutOffFrequencyTextBox.Text <> "" Then
                GAP_MAIN.AddBandHighCutOffFrequency = Convert.ToDouble(AddHighCutOffFrequencyTextBox.Text)
                GAP_MAIN.AddBandLowCutOffFrequency = Convert.ToDouble(AddLowCutOffFrequencyTextBox.Text)
                GAP_MAIN.PSDofAddNoise = Convert.ToDouble(AddPSDTextBox.Text)
                GAP_MAIN.AddNoiseLevel = Math.Round(GAP_MAIN.PSDofAddNoise + 10 * Math.Log10(GAP_MAIN.AddBandHighCutOffFrequency - GAP_MAIN.AddBandLowCutOffFrequency), 1)
                AddNoiseLevelTextBox.Text = Convert.ToString(GAP_MAIN.AddNoiseLevel)
            End If
        End If
        AddHighCutOffFrequencyTextBox.Refresh()
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Mirrors the low cut-off TextChanged handler for the upper edge; the order of the two edges
    ''' is checked only on leave.
    ''' </summary>
    Private Sub AddHighCutOffFrequencyTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddHighCutOffFrequencyTextBox.TextChanged
        Dim AddBandHighCutOffFrequency As Double

        AddHighCutOffFrequencyTextBox.BackColor = System.Drawing.SystemColors.Control
        HelpLabel.Text = ""
        Try
            AddBandHighCutOffFrequency = Convert.ToDouble(DalroLix.CheckForComas(AddHighCutOffFrequencyTextBox.Text))
            If AddBandHighCutOffFrequency < 0 Or AddBandHighCutOffFrequency > GAP_MAIN.SamplingRate / 2 - 1 Then
                ' Clearing the text here raises TextChanged again with empty text.
                AddHighCutOffFrequencyTextBox.Text = ""
                MsgBox("Number (>=0 and <" + Convert.ToString(GAP_MAIN.SamplingRate / 2 - 1) + ") expected!", MsgBoxStyle.OkOnly, GAP_MAIN.Msg)
            ElseIf AddLowCutOffFrequencyTextBox.Text <> "" Then
            End If
        Catch ex1 As Exception
            AddHighCutOffFrequencyTextBox.Text = ""
        End Try
        ' A non-empty cut-off recomputes the derived quantity; an empty one clears only the
        ' derived box of the current mode.
        If AddHighCutOffFrequencyTextBox.Text <> "" Then
            If AddNoiseLevelTypeComboBox.SelectedIndex = 0 Then
                If AddNoiseLevelTextBox.Text <> "" And _
                  AddLowCutOffFrequencyTextBox.Text <> "" And AddHighCutOffFrequencyTextBox.Text <> "" Then
                    GAP_MAIN.AddBandHighCutOffFrequency = Convert.ToDouble(AddHighCutOffFrequencyTextBox.Text)
                    GAP_MAIN.AddBandLowCutOffFrequency = Convert.ToDouble(AddLowCutOffFrequencyTextBox.Text)
                    GAP_MAIN.AddNoiseLevel = Convert.ToDouble(AddNoiseLevelTextBox.Text)
                    GAP_MAIN.PSDofAddNoise = Math.Round(GAP_MAIN.AddNoiseLevel - 10 * Math.Log10(GAP_MAIN.AddBandHighCutOffFrequency - GAP_MAIN.AddBandLowCutOffFrequency), 1)
                    AddPSDTextBox.Text = Convert.ToString(GAP_MAIN.PSDofAddNoise)
                End If
            End If
            If AddNoiseLevelTypeComboBox.SelectedIndex = 1 Then
                If AddPSDTextBox.Text <> "" And _
                  AddLowCutOffFrequencyTextBox.Text <> "" And AddHighCutOffFrequencyTextBox.Text <> "" Then
                    GAP_MAIN.AddBandHighCutOffFrequency = Convert.ToDouble(AddHighCutOffFrequencyTextBox.Text)
                    GAP_MAIN.AddBandLowCutOffFrequency = Convert.ToDouble(AddLowCutOffFrequencyTextBox.Text)
                    GAP_MAIN.PSDofAddNoise = Convert.ToDouble(AddPSDTextBox.Text)
                    GAP_MAIN.AddNoiseLevel = Math.Round(GAP_MAIN.PSDofAddNoise + 10 * Math.Log10(GAP_MAIN.AddBandHighCutOffFrequency - GAP_MAIN.AddBandLowCutOffFrequency), 1)
                    AddNoiseLevelTextBox.Text = Convert.ToString(GAP_MAIN.AddNoiseLevel)
                End If
            End If
        Else
            If AddNoiseLevelTypeComboBox.SelectedIndex = 0 Then
                AddPSDTextBox.Text = ""
            End If
            If AddNoiseLevelTypeComboBox.SelectedIndex = 1 Then
                AddNoiseLevelTextBox.Text = ""
            End If
        End If
        ' With both cut-offs empty, both level boxes are cleared, whichever one was typed.
        If AddHighCutOffFrequencyTextBox.Text = "" And AddLowCutOffFrequencyTextBox.Text = "" Then
            AddPSDTextBox.Text = ""
            AddNoiseLevelTextBox.Text = ""
        End If
        AddHighCutOffFrequencyTextBox.Refresh()
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Switching mode clears both the PSD and the total level boxes, so no value derived under the
    ''' old mode carries over. Index 0 locks the PSD box and marks Label17 red; index 1 locks the
    ''' total level box and marks Label16 red. Neither box is unlocked here; the level box is
    ''' unlocked by its hover handler when index 0 is selected.
    ''' </summary>
    Private Sub AddNoiseLevelTypeComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddNoiseLevelTypeComboBox.SelectedIndexChanged
        AddPSDTextBox.Text = ""
        AddNoiseLevelTextBox.Text = ""

        If AddNoiseLevelTypeComboBox.SelectedIndex = 0 Then
            AddPSDTextBox.ReadOnly = True
            Label16.BackColor = System.Drawing.SystemColors.Control
            Label17.BackColor = System.Drawing.Color.Red
        End If

        If AddNoiseLevelTypeComboBox.SelectedIndex = 1 Then
            AddNoiseLevelTextBox.ReadOnly = True
            Label16.BackColor = System.Drawing.Color.Red
            Label17.BackColor = System.Drawing.SystemColors.Control
        End If

    End Sub

    ''' <summary>
    ''' Hovering unlocks the total level box only at index 0, and locks the PSD box at the same
    ''' time. At any other index the box stays locked and the help text turns red.
    ''' </summary>
    Private Sub AddNoiseLevelTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddNoiseLevelTextBox.MouseHover
        If AddNoiseLevelTypeComboBox.SelectedIndex = 0 Then
            HelpLabel.Text = "Enter the total level of the additional noise band" + vbCrLf + _
                "in dB SPL."
            HelpLabel.ForeColor = System.Drawing.SystemColors.ControlText
            AddNoiseLevelTextBox.ReadOnly = False
            AddPSDTextBox.ReadOnly = True
        Else
            HelpLabel.Text = "The Total Noise Level box is Read Only now "
            HelpLabel.ForeColor = System.Drawing.Color.Red
            AddNoiseLevelTextBox.ReadOnly = True
        End If
    End Sub

End Class
