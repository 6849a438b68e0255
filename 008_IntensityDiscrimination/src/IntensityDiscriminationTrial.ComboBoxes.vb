' Keeps the trial form's controls and the shared MainStartup settings in step with the user's
' choices. Choosing an experiment type stores it in MainStartup.ExperimentType, then shows, hides,
' enables or relabels the frequency, component and noise-band controls, and forces some
' MainStartup values along the way. The turnpoint combo box maps its selected index to a turnpoint
' count. Mouse-hover handlers write guidance into HelpLabel, and the matching mouse-leave handlers
' clear it. The rise/decay box is unlocked on hover and validated, stored and locked again on
' leave, so it takes typing only while the pointer is over it.
Partial Public Class IntensityDiscriminationTrial
    Inherits System.Windows.Forms.Form

    Private WithEvents SignalFrequencyLabel As System.Windows.Forms.Label


    ''' <summary>
    ''' Each type is tested in its own If against the upper-cased text, so the match ignores case.
    ''' Text matching none of BN, NB, HC or SS changes only the stored type and leaves every control
    ''' as it was.
    ''' </summary>
    Private Sub ExperimentTypeComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExperimentTypeComboBox.SelectedIndexChanged

        'change the screen according to the experiment options
        MainStartup.ExperimentType = ExperimentTypeComboBox.Text

        ' BN hides all frequency controls and both group boxes, pins the component count to 1 and
        ' roving to 0, and derives the noise band from the sampling rate.
        BN: If MainStartup.ExperimentType.ToUpper = "BN" Then
            SignalFrequencyTextBox.Text = ""
            SignalFrequencyTextBox.Text = Convert.ToString(MainStartup.SignalFrequency)
            SignalFrequencyTextBox.Enabled = False
            ComponentsGroupBox.Visible = False
            MainStartup.NumberOFCOmponents = 1
            NumberOfComponentsTextBox.Text = Convert.ToString(MainStartup.NumberOFCOmponents)
            NumberOfComponentsTextBox.Text = ""
            NumberOfComponentsTextBox.Enabled = False
            MainStartup.FrequencyRoving = 0
            FrequencyRovingTextBox.Text = Convert.ToString(MainStartup.FrequencyRoving)
            FrequencyRovingTextBox.Text = ""
            FrequencyRovingTextBox.Enabled = False
            NBGroupBox.Visible = False
            ' For example, a SamplingRate of 44100 gives a centre of 0.25 × 44100 = 11025 Hz and a
            ' bandwidth of 22050 − 100 = 21950 Hz.
            MainStartup.NBCentreFrequency = 0.25 * MainStartup.SamplingRate
            MainStartup.NBBandwidth = 0.5 * MainStartup.SamplingRate - 100
            SignalFrequencyTextBox.Visible = False
            SignalFrequencyLabel.Visible = False
            HzLabel1.Visible = False
            Label2.Visible = False
            Label1.Visible = False
            FrequencyRovingTextBox.Visible = False
        End If

        ' NB shows the roving box under a centre-frequency caption and shows NBGroupBox. The
        ' component count is pinned to 1 and its box is disabled.
        NB: If MainStartup.ExperimentType.ToUpper = "NB" Then
            SignalFrequencyTextBox.Visible = False
            SignalFrequencyLabel.Visible = False
            HzLabel1.Visible = False
            Label2.Visible = True
            Label1.Visible = True
            FrequencyRovingTextBox.Visible = True
            Label1.Text = "Centre frequency roving:"
            ' Moves the caption left to make room for its longer text; the SS branch moves it
            ' back.
            Label1.Location = New System.Drawing.Point(75, 46)
            FrequencyRovingTextBox.Text = Convert.ToString(MainStartup.FrequencyRoving_PERCENT)
            FrequencyRovingTextBox.Text = ""
            FrequencyRovingTextBox.Enabled = True
            MainStartup.NumberOFCOmponents = 1
            NumberOfComponentsTextBox.Text = Convert.ToString(MainStartup.NumberOFCOmponents)
            NumberOfComponentsTextBox.Text = ""
            NumberOfComponentsTextBox.Enabled = False
            SignalFrequencyTextBox.Text = ""
            SignalFrequencyTextBox.Text = Convert.ToString(MainStartup.SignalFrequency)
            SignalFrequencyTextBox.Enabled = False
            NBGroupBox.Visible = True
            ComponentsGroupBox.Visible = False
        End If

        ' HC is the only branch that enables the component-count box and shows ComponentsGroupBox.
        ' It leaves the stored component count and roving values unchanged.
        HC: If MainStartup.ExperimentType.ToUpper = "HC" Then
            ComponentsGroupBox.Visible = True
            SignalFrequencyTextBox.BackColor = System.Drawing.SystemColors.Window
            NumberOfComponentsTextBox.BackColor = System.Drawing.SystemColors.Window
            FrequencyRovingTextBox.BackColor = System.Drawing.SystemColors.Window
            SignalFrequencyTextBox.Enabled = True
            NumberOfComponentsTextBox.Enabled = True
            FrequencyRovingTextBox.Enabled = True
            NBGroupBox.Visible = False
            SignalFrequencyTextBox.Visible = True
            SignalFrequencyLabel.Visible = True
            HzLabel1.Visible = True
            Label2.Visible = True
            Label1.Visible = True
            FrequencyRovingTextBox.Visible = True
            SignalFrequencyLabel.Text = "Fundamental frequency:"
        End If

        ' SS shows the signal-frequency and roving boxes with a Control background and clears the
        ' frequency text, so the box is empty after each switch to SS.
        SS: If MainStartup.ExperimentType.ToUpper = "SS" Then
            SignalFrequencyTextBox.Visible = True
            SignalFrequencyLabel.Visible = True
            HzLabel1.Visible = True
            Label2.Visible = True
            Label1.Visible = True
            Label1.Location = New System.Drawing.Point(108, 45)
            Label1.Text = "Frequency roving:"
            FrequencyRovingTextBox.Visible = True
            SignalFrequencyLabel.Text = "Signal frequency:"
            SignalFrequencyTextBox.Enabled = True
            SignalFrequencyTextBox.Text = ""
            SignalFrequencyTextBox.BackColor = System.Drawing.SystemColors.Control
            FrequencyRovingTextBox.BackColor = System.Drawing.SystemColors.Control
            ' Resets to a single component even if HC had set more.
            MainStartup.NumberOFCOmponents = 1
            NumberOfComponentsTextBox.Text = ""
            NumberOfComponentsTextBox.Enabled = False
            FrequencyRovingTextBox.Enabled = True
            NBGroupBox.Visible = False
            ComponentsGroupBox.Visible = False


        End If
    End Sub

    Private Sub ExperimentTypeComboBox_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExperimentTypeComboBox.MouseHover
        ' ControlChars.CrLf splits the help text into separate lines inside HelpLabel.
        HelpLabel.Text = "SS and NB are available. SS stands for a Single Sinusoid" & ControlChars.CrLf & "while NB stands for a NoiseBand."

    End Sub


    Private Sub ExperimentTypeComboBox_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExperimentTypeComboBox.MouseLeave

        ' Each hover message is cleared on leave, so HelpLabel shows text only while the pointer
        ' is over its control.
        HelpLabel.Text = ""
    End Sub


    Private Sub NoOfTurnpointsComboBox_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NoOfTurnpointsComboBox.MouseHover
        HelpLabel.Text = "Choose the number of turnpoints needed for termination" & ControlChars.CrLf & "of a run. For 8, 10 or 12 turnpoints, the final threshold " & ControlChars.CrLf & "is based on the mean level at the last 4, 8 or 8 turnpoints" & ControlChars.CrLf & "respectively."
        ' Of the hover handlers shown, only this one sets the label's colour.
        HelpLabel.ForeColor = System.Drawing.SystemColors.ControlText

    End Sub

    Private Sub NoOfTurnpointsComboBox_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NoOfTurnpointsComboBox.MouseLeave
        HelpLabel.Text = ""
    End Sub

    ''' <summary>
    ''' Index 0, 1 or 2 maps to 8, 10 or 12 turnpoints. Any other index, including −1 when nothing
    ''' is selected, leaves TotalNofTurnpoints unchanged.
    ''' </summary>
    Private Sub NoOfTurnpointsComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NoOfTurnpointsComboBox.SelectedIndexChanged
        If NoOfTurnpointsComboBox.SelectedIndex = 0 Then
            MainStartup.TotalNofTurnpoints = 8
        End If
        If NoOfTurnpointsComboBox.SelectedIndex = 1 Then
            MainStartup.TotalNofTurnpoints = 10
        End If
        If NoOfTurnpointsComboBox.SelectedIndex = 2 Then
            MainStartup.TotalNofTurnpoints = 12
        End If
    End Sub

    Private Sub MethodComboBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles MethodComboBox.MouseHover
        HelpLabel.Text = "Choose the measurement method from:" & ControlChars.CrLf & "(1) Two-alternative forced-choice (2AFC)" & ControlChars.CrLf & "(2) Three-alternative forced-choice (3AFC)"
    End Sub


    Private Sub MethodComboBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MethodComboBox.MouseLeave
        HelpLabel.Text = ""
    End Sub


    Private Sub DecisionComboBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles DecisionComboBox.MouseHover
        HelpLabel.Text = "Choose the decision rule from" & ControlChars.CrLf & "(1) Two-down one-up (2d1u)" & ControlChars.CrLf & "(2) Three-down one-up (3d1u)"
    End Sub


    Private Sub DecisionComboBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DecisionComboBox.MouseLeave
        HelpLabel.Text = ""
    End Sub


    ''' <summary>
    ''' Leaving the box commits the entry: the text goes through DalroLix.CheckForComas, is
    ''' converted and is stored in RiseDecayTime only if it lies in 0..50 inclusive. For example,
    ''' "10" is stored, while "60" clears the box, shows a message and keeps the previously stored
    ''' value.
    ''' </summary>
    Private Sub RiseDecayTimeTextBox_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RiseDecayTimeTextBox.MouseLeave
        Try
            Dim b As Double = Convert.ToDouble(DalroLix.CheckForComas(RiseDecayTimeTextBox.Text))
            If b < 0 Or b > 50 Then
                RiseDecayTimeTextBox.Text = ""
                MsgBox("Number (>=0 and <50) expexted!!", MsgBoxStyle.OkOnly, MainStartup.Msg)
            Else
                MainStartup.RiseDecayTime = b
                ' Writes the CheckForComas form of the text back to the box, so the box shows the
                ' same form that was converted.
                RiseDecayTimeTextBox.Text = DalroLix.CheckForComas(RiseDecayTimeTextBox.Text)
            End If
        Catch
            ' A failed conversion always clears the box. The message appears only when the text is
            ' non-blank and has no comma, so blank input and text with a comma are cleared without
            ' a message.
            If RiseDecayTimeTextBox.Text.Trim <> "" And InStr(RiseDecayTimeTextBox.Text, ",") = 0 Then MsgBox("Number (>=0 and <50) expexted!!", MsgBoxStyle.OkOnly, MainStartup.Msg)
            RiseDecayTimeTextBox.Text = ""
        End Try
        ' Runs on every path, so the box stays locked until the next hover unlocks it.
        RiseDecayTimeTextBox.ReadOnly = True
        HelpLabel.Text = ""
    End Sub


    Private Sub RiseDecayTimeTextBox_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RiseDecayTimeTextBox.MouseHover
        HelpLabel.Text = "Enter the signal rise/decay time in milliseconds." & ControlChars.CrLf & "It should be between 0 and 50 ms."
        ' Unlocks typing only for the duration of the hover; the mouse-leave handler validates the
        ' entry and locks the box again.
        RiseDecayTimeTextBox.ReadOnly = False
    End Sub


End Class
