' Handles the main-band inputs of the Trial form: the low and high cut-off frequencies, and the
' linked pair of overall noise level and spectral density. Each edit checks the frequency against
' the range 0 to SamplingRate/2 - 1 and clears the box on bad input. It then recomputes whichever
' of level or density MainNoiseLevelTypeComboBox marks as derived, storing the values in shared
' GAP_MAIN fields. The two quantities differ by 10·log10 of the bandwidth (high minus low),
' rounded to one decimal. Hover and leave handlers put guidance in HelpLabel and toggle read-only
' state, and the signal-type choice swaps which group box is shown.
Partial Public Class Trial
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs on every keystroke in the low box, so the derived noise field updates live. It also
    ''' reads the high box, so a derived value appears only once both frequencies and the given
    ''' level or density are filled.
    ''' </summary>
    Private Sub LowCutOffFrequencyTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LowCutOffFrequencyTextBox.TextChanged
        LowCutOffFrequencyTextBox.BackColor = SystemColors.Control
        HelpLabel.Text = ""
        Try
            ' Commas are passed through CheckForComas before parsing. Some later conversions of the
            ' same box read its raw text.
            Dim F As Double = Convert.ToDouble(DalroLix.CheckForComas(LowCutOffFrequencyTextBox.Text))
            ' The accepted range is 0 to SamplingRate/2 - 1 inclusive. With SamplingRate 44100 the
            ' bound is 22049, so 22050 is rejected and the box cleared.
            If (f < 0) Or (f > GAP_MAIN.SamplingRate / 2 - 1) Then
                ' Clearing the box inside its own TextChanged handler raises TextChanged again.
                ' This handler then re-runs with empty text and clears the derived field below.
                LowCutOffFrequencyTextBox.Text = ""
                MsgBox("Number (>=0 and <" & Convert.ToString(GAP_MAIN.SamplingRate / 2 - 1) & ") expected!", , GAP_MAIN.Msg)
            Else
                If HighCutOffFrequencyTextBox.Text <> "" Then
                End If
            End If
        Catch
            ' Any conversion failure, such as non-numeric text, empties the box instead of showing
            ' a message.
            LowCutOffFrequencyTextBox.Text = ""
        End Try

        If LowCutOffFrequencyTextBox.Text <> "" Then
            ' Index 0 means the level is entered and the density is derived as level -
            ' 10·log10(high - low). For level 70, low 1000 and high 2000, the bandwidth is 1000
            ' and 10·log10(1000) = 30, so the PSD box shows 40.
            If MainNoiseLevelTypeComboBox.SelectedIndex = 0 Then
                If MAINNoiseLevelTextBox.Text <> "" And LowCutOffFrequencyTextBox.Text <> "" And HighCutOffFrequencyTextBox.Text <> "" Then
                    GAP_MAIN.MainBandHighCutOffFrequency = Convert.ToDouble(DalroLix.CheckForComas(HighCutOffFrequencyTextBox.Text))
                    GAP_MAIN.MainBandLowCutOffFrequency = Convert.ToDouble(DalroLix.CheckForComas(LowCutOffFrequencyTextBox.Text))
                    GAP_MAIN.MainNoiseLevel = Convert.ToDouble(MAINNoiseLevelTextBox.Text)
                    ' Requiring high > low keeps the log argument positive; otherwise the PSD box
                    ' is blanked instead of showing a value.
                    If GAP_MAIN.MainBandHighCutOffFrequency > GAP_MAIN.MainBandLowCutOffFrequency Then
                        GAP_MAIN.PSDofMainNoise = Math.Round(GAP_MAIN.MainNoiseLevel - 10 * Math.Log10(GAP_MAIN.MainBandHighCutOffFrequency - GAP_MAIN.MainBandLowCutOffFrequency), 1)
                        MAINPSDTextBox.Text = Convert.ToString(GAP_MAIN.PSDofMainNoise)
                    Else
                        MAINPSDTextBox.Text = ""
                    End If
                End If
            End If
            ' Index 1 reverses the roles: the density is entered and the level is derived as PSD +
            ' 10·log10(high - low). For example, PSD 40 over a bandwidth of 1000 gives level 70.
            If MainNoiseLevelTypeComboBox.SelectedIndex = 1 Then
                If MAINPSDTextBox.Text <> "" And LowCutOffFrequencyTextBox.Text <> "" And HighCutOffFrequencyTextBox.Text <> "" Then
                    GAP_MAIN.MainBandHighCutOffFrequency = Convert.ToDouble(HighCutOffFrequencyTextBox.Text)
                    GAP_MAIN.MainBandLowCutOffFrequency = Convert.ToDouble(LowCutOffFrequencyTextBox.Text)
                    GAP_MAIN.PSDofMainNoise = Convert.ToDouble(MAINPSDTextBox.Text)
                    GAP_MAIN.MainNoiseLevel = Math.Round(GAP_MAIN.PSDofMainNoise + 10 * Math.Log10(GAP_MAIN.MainBandHighCutOffFrequency - GAP_MAIN.MainBandLowCutOffFrequency), 1)
                    MAINNoiseLevelTextBox.Text = Convert.ToString(GAP_MAIN.MainNoiseLevel)
                End If
            End If
        Else
            ' Without a low frequency the bandwidth is unknown, so only the current mode's derived
            ' field is cleared and the user's own entry stays.
            If MainNoiseLevelTypeComboBox.SelectedIndex = 0 Then MAINPSDTextBox.Text = ""
            If MainNoiseLevelTypeComboBox.SelectedIndex = 1 Then MAINNoiseLevelTextBox.Text = ""
        End If
        ' With neither frequency present, both level and density are cleared, including the one
        ' the user typed.
        If HighCutOffFrequencyTextBox.Text = "" And LowCutOffFrequencyTextBox.Text = "" Then
            MAINPSDTextBox.Text = ""
            MAINNoiseLevelTextBox.Text = ""
        End If
        ' Forces an immediate repaint so cleared or recomputed fields show while typing continues.
        LowCutOffFrequencyTextBox.Refresh()
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Besides showing guidance, hovering unlocks the box for editing.
    ''' </summary>
    Private Sub LowCutOffFrequencyTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles LowCutOffFrequencyTextBox.MouseHover
        HelpLabel.Text = "Enter low cut-off frequency of the main noiseband."
        HelpLabel.ForeColor = SystemColors.ControlText
        LowCutOffFrequencyTextBox.ReadOnly = False
    End Sub

    ''' <summary>
    ''' Leaving the high box locks it again and re-validates the value. It also checks that high
    ''' exceeds the current low cut-off, which the TextChanged handlers do not check.
    ''' </summary>
    Private Sub HighCutOffFrequencyTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles HighCutOffFrequencyTextBox.MouseLeave
        HighCutOffFrequencyTextBox.ReadOnly = True
        HighCutOffFrequencyTextBox.BackColor = SystemColors.Control
        HelpLabel.Text = ""
        Try
            Dim F As Double = Convert.ToDouble(My.Forms.DalroLix.CheckForComas(HighCutOffFrequencyTextBox.Text))
            Console.WriteLine(F)
            If (f < 0) Or (f > GAP_MAIN.SamplingRate / 2 - 1) Then
                HighCutOffFrequencyTextBox.Text = ""
                MsgBox("Number (>=0 and <" & Convert.ToString(GAP_MAIN.SamplingRate / 2 - 1) & ") expected!", , GAP_MAIN.Msg)
            Else
                If LowCutOffFrequencyTextBox.Text <> "" Then
                    If f > Convert.ToDouble(My.Forms.DalroLix.CheckForComas(LowCutOffFrequencyTextBox.Text)) Then
                        ' Writing back f.ToString normalises the text to the parsed number, so
                        ' "2000.0" becomes "2000". When the text actually changes, this raises
                        ' TextChanged and recomputes.
                        HighCutOffFrequencyTextBox.Text = f.ToString
                    Else
                        ' A high cut-off equal to or below the low one is rejected and the box
                        ' cleared.
                        HighCutOffFrequencyTextBox.Text = ""
                        MsgBox("High frequency of the band must be higher than low cut-off freqyency!", , GAP_MAIN.Msg)
                    End If
                End If
            End If
        Catch
            HighCutOffFrequencyTextBox.Text = ""
        End Try

        ' This recompute runs after validation, so a high value that failed the checks has already
        ' been emptied and the computation is skipped.
        If MainNoiseLevelTypeComboBox.SelectedIndex = 0 Then
            If MAINNoiseLevelTextBox.Text <> "" And LowCutOffFrequencyTextBox.Text <> "" And HighCutOffFrequencyTextBox.Text <> "" Then
                GAP_MAIN.MainBandHighCutOffFrequency = Convert.ToDouble(HighCutOffFrequencyTextBox.Text)
                GAP_MAIN.MainBandLowCutOffFrequency = Convert.ToDouble(LowCutOffFrequencyTextBox.Text)
                GAP_MAIN.MainNoiseLevel = Convert.ToDouble(MAINNoiseLevelTextBox.Text)
                GAP_MAIN.PSDofMainNoise = Math.Round(GAP_MAIN.MainNoiseLevel - 10 * Math.Log10(GAP_MAIN.MainBandHighCutOffFrequency - GAP_MAIN.MainBandLowCutOffFrequency), 1)
                MAINPSDTextBox.Text = Convert.ToString(GAP_MAIN.PSDofMainNoise)
            End If
        End If
        If MainNoiseLevelTypeComboBox.SelectedIndex = 1 Then
            If MAINPSDTextBox.Text <> "" And LowCutOffFrequencyTextBox.Text <> "" And HighCutOffFrequencyTextBox.Text <> "" Then
                GAP_MAIN.MainBandHighCutOffFrequency = Convert.ToDouble(HighCutOffFrequencyTextBox.Text)
                GAP_MAIN.MainBandLowCutOffFrequency = Convert.ToDouble(LowCutOffFrequencyTextBox.Text)
                GAP_MAIN.PSDofMainNoise = Convert.ToDouble(MAINPSDTextBox.Text)
                GAP_MAIN.MainNoiseLevel = Math.Round(GAP_MAIN.PSDofMainNoise + 10 * Math.Log10(GAP_MAIN.MainBandHighCutOffFrequency - GAP_MAIN.MainBandLowCutOffFrequency), 1)
                MAINNoiseLevelTextBox.Text = Convert.ToString(GAP_MAIN.MainNoiseLevel)
            End If
        End If

        HighCutOffFrequencyTextBox.Refresh()
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' As with the low box, hovering makes the high box editable; its MouseLeave handler locks it
    ''' again.
    ''' </summary>
    Private Sub HighCutOffFrequencyTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles HighCutOffFrequencyTextBox.MouseHover
        HelpLabel.Text = "Enter high cut-off frequency of the main band."
        HelpLabel.ForeColor = SystemColors.ControlText
        HighCutOffFrequencyTextBox.ReadOnly = False
    End Sub

    ''' <summary>
    ''' Mirrors the low-box TextChanged handler for the high cut-off: range check, clear on failure,
    ''' then recompute the derived field for the chosen mode.
    ''' </summary>
    Private Sub HighCutOffFrequencyTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HighCutOffFrequencyTextBox.TextChanged
        HighCutOffFrequencyTextBox.BackColor = SystemColors.Control
        HelpLabel.Text = ""
        Try
            Dim F As Double = Convert.ToDouble(My.Forms.DalroLix.CheckForComas(HighCutOffFrequencyTextBox.Text))
            If (f < 0) Or (f > GAP_MAIN.SamplingRate / 2 - 1) Then
                HighCutOffFrequencyTextBox.Text = ""
                MsgBox("Number (>=0 and <" & Convert.ToString(GAP_MAIN.SamplingRate / 2 - 1) & ") expected!", , GAP_MAIN.Msg)
            Else
                If LowCutOffFrequencyTextBox.Text <> "" Then
                End If
            End If
        Catch
            HighCutOffFrequencyTextBox.Text = ""
        End Try

        ' An empty high box skips the recompute. The else branch then clears only the derived
        ' field of the current mode.
        If HighCutOffFrequencyTextBox.Text <> "" Then
            If MainNoiseLevelTypeComboBox.SelectedIndex = 0 Then
                If MAINNoiseLevelTextBox.Text <> "" And LowCutOffFrequencyTextBox.Text <> "" And HighCutOffFrequencyTextBox.Text <> "" Then
                    GAP_MAIN.MainBandHighCutOffFrequency = Convert.ToDouble(HighCutOffFrequencyTextBox.Text)
                    GAP_MAIN.MainBandLowCutOffFrequency = Convert.ToDouble(LowCutOffFrequencyTextBox.Text)
                    GAP_MAIN.MainNoiseLevel = Convert.ToDouble(MAINNoiseLevelTextBox.Text)
                    GAP_MAIN.PSDofMainNoise = Math.Round(GAP_MAIN.MainNoiseLevel - 10 * Math.Log10(GAP_MAIN.MainBandHighCutOffFrequency - GAP_MAIN.MainBandLowCutOffFrequency), 1)
                    MAINPSDTextBox.Text = Convert.ToString(GAP_MAIN.PSDofMainNoise)
                End If
            End If
            If MainNoiseLevelTypeComboBox.SelectedIndex = 1 Then
                If MAINPSDTextBox.Text <> "" And LowCutOffFrequencyTextBox.Text <> "" And HighCutOffFrequencyTextBox.Text <> "" Then
                    GAP_MAIN.MainBandHighCutOffFrequency = Convert.ToDouble(HighCutOffFrequencyTextBox.Text)
                    GAP_MAIN.MainBandLowCutOffFrequency = Convert.ToDouble(LowCutOffFrequencyTextBox.Text)
                    GAP_MAIN.PSDofMainNoise = Convert.ToDouble(MAINPSDTextBox.Text)
                    GAP_MAIN.MainNoiseLevel = Math.Round(GAP_MAIN.PSDofMainNoise + 10 * Math.Log10(GAP_MAIN.MainBandHighCutOffFrequency - GAP_MAIN.MainBandLowCutOffFrequency), 1)
                    MAINNoiseLevelTextBox.Text = Convert.ToString(GAP_MAIN.MainNoiseLevel)
                End If
            End If
        Else
            If MainNoiseLevelTypeComboBox.SelectedIndex = 0 Then MAINPSDTextBox.Text = ""
            If MainNoiseLevelTypeComboBox.SelectedIndex = 1 Then MAINNoiseLevelTextBox.Text = ""
        End If
        ' If both frequencies are now empty, both level and density are cleared.
        If HighCutOffFrequencyTextBox.Text = "" And LowCutOffFrequencyTextBox.Text = "" Then
            MAINPSDTextBox.Text = ""
            MAINNoiseLevelTextBox.Text = ""
        End If
        HighCutOffFrequencyTextBox.Refresh()
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' The method and decision combos only describe their choices in HelpLabel on hover; the
    ''' matching MouseLeave handlers clear it.
    ''' </summary>
    Private Sub MethodComboBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles MethodComboBox.MouseHover
        HelpLabel.Text = "Choose the measurement method from:" + vbCrLf + "(1) Two-alternative forced-choice (2AFC)" + vbCrLf + "(2) Three-alternative forced-choice (3AFC)"
    End Sub

    Private Sub MethodComboBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MethodComboBox.MouseLeave
        HelpLabel.Text = ""
    End Sub

    Private Sub DecisionComboBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles DecisionComboBox.MouseHover
        HelpLabel.Text = "Choose the decision rule from" + vbCrLf + "(1) Two-down one-up (2d1u)" + vbCrLf + "(2) Three-down one-up (3d1u)"
    End Sub

    Private Sub DecisionComboBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DecisionComboBox.MouseLeave
        HelpLabel.Text = ""
    End Sub

    Private Sub NBGroupBox_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NBGroupBox.Enter
    End Sub

    Private Sub HzLabel1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HzLabel1.Click

    End Sub

    ''' <summary>
    ''' Switches the visible parameter group for the chosen signal type: index 0 shows NBGroupBox
    ''' and hides SineSignalGroupBox, and index 1 does the reverse.
    ''' </summary>
    Private Sub SignalTypeComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SignalTypeComboBox.SelectedIndexChanged
        If SignalTypeComboBox.SelectedIndex = 0 Then
            SineSignalGroupBox.Visible = False
            NBGroupBox.Visible = True
            ' The hidden sine group is also moved to (670, 130). When shown it moves to (16, 111),
            ' so its position follows the last selection.
            Dim Temp As New Point
            Temp.X = 670
            Temp.Y = 130
            SineSignalGroupBox.Location = Temp
        End If
        If SignalTypeComboBox.SelectedIndex = 1 Then
            SineSignalGroupBox.Visible = True
            NBGroupBox.Visible = False
            Dim Temp As New Point
            Temp.X = 16
            Temp.Y = 111
            SineSignalGroupBox.Location = Temp
        End If

    End Sub

End Class
