' Validates the trial form's signal type, turnpoint count and rise/fall time, and copies accepted
' values into shared settings on MainStartup. The signal-type handler branches on
' MainStartup.ExperimentType. For AM it accepts only T or N and shows NBGroupBox for N. For FM it
' forces a tone and locks the box. Hover handlers fill HelpLabel and leave handlers clear it, and
' the rise/fall box is editable only between hover and leave, so an edit is checked and stored
' only when the pointer leaves.
Partial Public Class ModulationTrial
    Inherits System.Windows.Forms.Form

    Private Sub SignalTypeTextBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SignalTypeTextBox.TextChanged
        Dim strSignal As String

        If MainStartup.ExperimentType = "AM" Then

            SignalTypeTextBox.ReadOnly = False
            Try
                strSignal = SignalTypeTextBox.Text
                ' The test ignores case but the text is kept as typed, so SignalType may be
                ' lowercase, which is why the checks below use UCase; empty text fails both tests
                ' and is cleared, and clearing raises TextChanged again.
                If strSignal.ToUpper <> "T" And strSignal.ToUpper <> "N" Then
                    SignalTypeTextBox.Text = "" ' wrong entry
                Else
                    MainStartup.SignalType = strSignal
                End If
            Catch
                SignalTypeTextBox.Text = ""
            End Try

            If UCase(MainStartup.SignalType) = "N" Then
                SignalFrequencyLabel.Text = "Centre frequency:"
                NBGroupBox.Visible = True
            End If

            ' signal is Tone
            If UCase(MainStartup.SignalType) = "T" Then
                SignalFrequencyLabel.Text = "Signal frequency:"
                NBGroupBox.Visible = False
            End If
            ' This stores whatever the box now holds, which is an empty string after a rejected
            ' entry.
            MainStartup.SignalType = SignalTypeTextBox.Text
        End If 'AM

        If MainStartup.ExperimentType = "FM" Then 'FM

            ' Setting Text raises TextChanged again; that pass takes this same branch and writes
            ' the same values.
            SignalTypeTextBox.Text = "T"
            MainStartup.SignalType = "T"
            SignalTypeTextBox.ReadOnly = True
            SignalFrequencyLabel.Text = "Signal frequency:"
            NBGroupBox.Visible = False
        End If 'FM-experiment
    End Sub

    Private Sub NoOfTurnpointsComboBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles NoOfTurnpointsComboBox.MouseHover
        HelpLabel.Text = "Choose the number of turnpoints needed for termination" + vbNewLine + _
        "of a run. For 8, 10 or 12 turnpoints, the final threshold " + vbNewLine + _
        "is based on the mean level at the last 6, 8 or 8 turnpoints" + vbNewLine + _
        "respectively."
    End Sub

    Private Sub NoOfTurnpointsComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NoOfTurnpointsComboBox.SelectedIndexChanged
        ' Index 0, 1 and 2 give 8, 10 and 12; any other index, such as -1 with nothing selected,
        ' leaves TotalNofTurnpoints unchanged.
        If NoOfTurnpointsComboBox.SelectedIndex = 0 Then MainStartup.TotalNofTurnpoints = 8
        If NoOfTurnpointsComboBox.SelectedIndex = 1 Then MainStartup.TotalNofTurnpoints = 10
        If NoOfTurnpointsComboBox.SelectedIndex = 2 Then MainStartup.TotalNofTurnpoints = 12
    End Sub
    Private Sub NoOfTurnpointsComboBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles NoOfTurnpointsComboBox.MouseLeave
        HelpLabel.Text = ""
    End Sub

    Private Sub RiseFallTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles RiseFallTextBox.MouseHover
        HelpLabel.Text = "Enter the rise/decay times for both masker and signal," + vbNewLine + _
        " in milliseconds." + vbNewLine + _
        "Note, that the same values will applied to all flankers!"
        HelpLabel.ForeColor = SystemColors.ControlText
        RiseFallTextBox.ReadOnly = False
    End Sub

    Private Sub RiseFallTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles RiseFallTextBox.MouseLeave

        RiseFallTextBox.BackColor = SystemColors.Control
        HelpLabel.Text = ""
        Dim dbl_Val As Double
        Try
            ' Text that cannot convert throws, and the Catch clears the box without touching
            ' RiseFallTime; 0 and 50 themselves pass, so 2.5 is stored while 60 is rejected.
            dbl_Val = Convert.ToDouble(DalroLix.CheckForComas(RiseFallTextBox.Text))
            If dbl_Val < 0 Or dbl_Val > 50 Then
                RiseFallTextBox.Text = "  "
                MsgBox("Number (>0 and < 50 ms expected!!", MsgBoxStyle.OkOnly, MainStartup.Msg)
            Else
                MainStartup.RiseFallTime = dbl_Val
                RiseFallTextBox.Text = DalroLix.CheckForComas(RiseFallTextBox.Text)
            End If
        Catch
            RiseFallTextBox.Text = ""
        End Try
        ' Runs on every path, locking the box again until the next hover.
        RiseFallTextBox.ReadOnly = True
    End Sub

End Class
