' Keeps the BMLD_Trial form's probe controls and BMLD_1 settings in step as the user picks a noise
' paradigm, and shows or clears help text in HelpLabel when the mouse enters or leaves a control.
' For indices 0–3, the left-ear centre frequency, bandwidth and starting noise level are copied to
' the right ear, and the right-ear boxes are locked. Index 1 also shows the microsecond delay box.
' Index 4 or 5 drops the other ear's starting noise level to BMLD_1.MinLevelForNoise. The delay
' box is checked and stored in RightEarSignalNoisebandDelay only when the mouse leaves it.
Partial Public Class BMLD_Trial
    Inherits System.Windows.Forms.Form

    'This sub enables:
    'reading different experiment paradigms (passed by the ComboBox)
    'these data should be inserted when the Experiment TAB is selected
    Private Sub ProbeTypeComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ProbeTypeComboBox.SelectedIndexChanged

        ' The help text lists indices 0–3 as diotic, time shifted, inverted and uncorrelated; all
        ' four share this mirroring. Index 1 falls through into the next block as well. The delay
        ' is zeroed here, so it resets on every pick from 0 to 3.
        If ProbeTypeComboBox.SelectedIndex = 0 Or ProbeTypeComboBox.SelectedIndex = 1 Or ProbeTypeComboBox.SelectedIndex = 2 Or ProbeTypeComboBox.SelectedIndex = 3 Then

            ByLabel.Visible = False : MicroSecondsTextBox.Visible = False : MicroSecLabel.Visible = False   'These  inputs should be hidden
            BMLD_1.RightEarSignalNoisebandDelay = 0  'This prameter is set zero 
            LeftEarCFTextBox.ReadOnly = False
            LeftEarSignalBandwidthTextBox.ReadOnly = False
            StartingNoisebanLevelLETextBox.ReadOnly = False

            Dim ParsedValue As Double
            ' If TryParse fails, the previous BMLD_1 value is kept, and that old value is what
            ' gets mirrored to the right ear. For example, a left CF box holding "abc" leaves
            ' LeftEarCF unchanged, and the right CF box shows that unchanged value.
            If Double.TryParse(DalroLix.CheckForComas(LeftEarCFTextBox.Text), ParsedValue) Then BMLD_1.LeftEarCF = ParsedValue
            BMLD_1.RightEarCF = BMLD_1.LeftEarCF
            RightEarCFTextBox.Text = BMLD_1.RightEarCF.ToString()
            RightEarCFTextBox.ReadOnly = True

            If Double.TryParse(DalroLix.CheckForComas(LeftEarSignalBandwidthTextBox.Text), ParsedValue) Then BMLD_1.LeftEarSignalBandwidth = ParsedValue
            BMLD_1.RightEarSignalBandwidth = BMLD_1.LeftEarSignalBandwidth
            RightEarSignalBandwidthTextBox.Text = BMLD_1.RightEarSignalBandwidth.ToString()
            RightEarSignalBandwidthTextBox.ReadOnly = True

            If Double.TryParse(DalroLix.CheckForComas(StartingNoisebanLevelLETextBox.Text), ParsedValue) Then BMLD_1.StartingNoisebanLevelLE = ParsedValue
            BMLD_1.StartingNoisebanLevelRE = BMLD_1.StartingNoisebanLevelLE
            StartingNoisebanLevelRETextBox.Text = BMLD_1.StartingNoisebanLevelRE.ToString()
            StartingNoisebanLevelRETextBox.ReadOnly = True

        End If

        ' The block above has already set the delay to 0, so the box is filled with "0" here.
        If ProbeTypeComboBox.SelectedIndex = 1 Then

            MicroSecLabel.Visible = True : ByLabel.Visible = True : MicroSecondsTextBox.Visible = True
            MicroSecondsTextBox.Text = CStr(BMLD_1.RightEarSignalNoisebandDelay)
            BMLD_1.RightEarSignalNoisebandDelay = 0
            ' The label, "by" text and box are placed at fixed pixel positions on one row, near y
            ' = 145.
            Dim myPoint1 As New Point(145, 145) : MicroSecLabel.Location = myPoint1
            Dim myPoint2 As New Point(60, 145) : ByLabel.Location = myPoint2
            Dim myPoint3 As New Point(90, 142) : MicroSecondsTextBox.Location = myPoint3
        End If

        ' This path skips the mirroring block, so whatever the right CF and bandwidth boxes held
        ' before stays in them.
        If ProbeTypeComboBox.SelectedIndex = 4 Then 'Left ear

            'The noiseband level at the irrelevant ear is set to the minimum noise level.
            StartingNoisebanLevelRETextBox.ReadOnly = False
            BMLD_1.StartingNoisebanLevelRE = BMLD_1.MinLevelForNoise
            StartingNoisebanLevelRETextBox.Text = BMLD_1.StartingNoisebanLevelRE.ToString()
            StartingNoisebanLevelRETextBox.Refresh()
            System.Windows.Forms.Application.DoEvents()
            StartingNoisebanLevelRETextBox.ReadOnly = True

            StartingNoisebanLevelLETextBox.ReadOnly = False
            LeftEarCFTextBox.ReadOnly = False
            LeftEarSignalBandwidthTextBox.ReadOnly = False
            MicroSecondsTextBox.Visible = False : MicroSecLabel.Visible = False
            ByLabel.Visible = False
        End If

        ' Only the right-ear boxes stay editable here. The left starting level is pinned to the
        ' minimum, and the left CF and bandwidth boxes are locked.
        If ProbeTypeComboBox.SelectedIndex = 5 Then 'Right ear

            'The noiseband level at the irrelevant ear is set to the minimum noise level.
            BMLD_1.StartingNoisebanLevelLE = BMLD_1.MinLevelForNoise
            StartingNoisebanLevelLETextBox.Text = BMLD_1.StartingNoisebanLevelLE.ToString()
            StartingNoisebanLevelLETextBox.ReadOnly = True

            LeftEarCFTextBox.ReadOnly = True
            LeftEarSignalBandwidthTextBox.ReadOnly = True
            RightEarCFTextBox.ReadOnly = False
            RightEarSignalBandwidthTextBox.ReadOnly = False
            StartingNoisebanLevelRETextBox.ReadOnly = False
            MicroSecondsTextBox.Visible = False : MicroSecLabel.Visible = False
            ByLabel.Visible = False
        End If
        ' Clears any help text and repaints the whole form after the layout changes.
        HelpLabel.Text = "" : Me.Refresh()

    End Sub

    Private Sub MicroSecondsTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles MicroSecondsTextBox.MouseHover
        ' The white background marks the box as active while its help text shows. MouseLeave
        ' restores the Control colour.
        Dim MyForeColor As Color : MicroSecondsTextBox.BackColor = System.Drawing.SystemColors.Window
        HelpLabel.Text = "Time shift between noisebands" & ControlChars.Cr _
        & "to be detected, (MICROSECONDS)"

    End Sub

    Private Sub MicroSecondsTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MicroSecondsTextBox.MouseLeave

        Dim MicroSec As Double
        Try
            MicroSec = System.Convert.ToDouble(DalroLix.CheckForComas(MicroSecondsTextBox.Text))
            ' The accepted range is 0 up to, but not including, 10000. For example, 9999.5 is
            ' stored, while 10000 or -1 clears the box and shows the message.
            If MicroSec >= 10000 Or MicroSec < 0 Then
                MicroSecondsTextBox.Text = ""
                MsgBox("Number =<10000 and >=0  is expected!!", MsgBoxStyle.OkOnly, BMLD_1.Msg)
            Else
                BMLD_1.RightEarSignalNoisebandDelay = MicroSec
                ' The box is rewritten with the CheckForComas result of its own text.
                MicroSecondsTextBox.Text = DalroLix.CheckForComas(MicroSecondsTextBox.Text)
            End If
        Catch
            MicroSecondsTextBox.Text = ""
        End Try
        HelpLabel.Text = "" : MicroSecondsTextBox.BackColor = System.Drawing.SystemColors.Control

    End Sub

    Private Sub ProbeTypeComboBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles ProbeTypeComboBox.MouseHover

        ' The six lines follow the paradigm order; the handler's own comments mark index 4 as left
        ' ear and index 5 as right ear.
        HelpLabel.Text = "Diotic (noise the same at the two ears)" & ControlChars.Cr _
        & "Time shifted (noise delayed in right ear relative to left ear)" & ControlChars.Cr _
        & "Inverted (noise waveform inverted in one ear relative to other ear)" & ControlChars.Cr _
        & "Uncorrelated (noise uncorrelated at the two ears)" & ControlChars.Cr _
        & "Left ear (noise in left ear only)" & ControlChars.Cr _
        & "Right ear (noise in right ear only) "
    End Sub

    Private Sub ProbeTypeComboBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ProbeTypeComboBox.MouseLeave
        ' Each MouseLeave and selection handler below only clears HelpLabel, so no help text stays
        ' on screen.
        HelpLabel.Text = ""
    End Sub


    Private Sub ToneOrNoisebandAsSignalComboBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToneOrNoisebandAsSignalComboBox.MouseHover

        HelpLabel.Text = "TONE - stands for a sinusoidal signal," & ControlChars.Cr _
            & "NOISE - stands for a noiseband."
    End Sub

    Private Sub ToneOrNoisebandAsSignalComboBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToneOrNoisebandAsSignalComboBox.MouseLeave
        HelpLabel.Text = ""
    End Sub


    Private Sub MethodComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MethodComboBox.SelectedIndexChanged
        HelpLabel.Text = ""
    End Sub

    Private Sub DecisionComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DecisionComboBox.SelectedIndexChanged
        HelpLabel.Text = ""
    End Sub

    Private Sub BMLDisiLabel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BMLDisiLabel.Click

    End Sub
End Class
