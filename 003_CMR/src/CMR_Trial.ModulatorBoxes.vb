' Configures how the masker is modulated. A combo box chooses one of four modes: sine, lowpass
' noise, narrowband noise or none. The matching parameter group box is shown at a shared spot
' inside ModulatorGroupBox, and the other boxes are hidden. Each parameter box shows a hint in
' HelpLabel while hovered. When the mouse leaves, the hint is cleared and the text is passed
' through DalroLix.CheckForComas, parsed, range-checked and stored in a shared CMR field. The
' bandwidth check reads CMR.CentreFrequencyOfNBN, so the centre frequency must be entered before
' the bandwidth.
Partial Public Class CMR_Trial
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each index is tested by its own If, so an index outside 0 to 3, such as -1 when nothing is
    ''' selected, changes nothing. The chosen group box is moved into ModulatorGroupBox at (6, 52),
    ''' so whichever mode is active appears at the same place. Hiding or disabling a box leaves the
    ''' CMR values it set untouched.
    ''' </summary>
    Private Sub ModulatorTypeComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ModulatorTypeComboBox.SelectedIndexChanged
        If ModulatorTypeComboBox.SelectedIndex = 0 Then
            'SIN
            BandOfNoiseGroupBox.Visible = False
            BandOfNoiseGroupBox.Enabled = False
            LowPassNoiseGroupBox.Visible = False
            LowPassNoiseGroupBox.Enabled = False
            SineGroupBox.Visible = True
            SineGroupBox.Enabled = True
            ' Location is relative to the new parent, so (6, 52) is measured from
            ' ModulatorGroupBox's corner, not the form's.
            SineGroupBox.Parent = ModulatorGroupBox
            SineGroupBox.Location = New System.Drawing.Point(6, 52)
            AMDepthLabel1.Visible = True
            AMDepthTextBox1.Visible = True
            ' Hiding the check box does not change its Checked state, so CMR.LNN keeps whatever
            ' value it last had while sine mode is active.
            LNNCheckBox.Visible = False
        End If

        If ModulatorTypeComboBox.SelectedIndex = 1 Then
            'LPN
            BandOfNoiseGroupBox.Visible = False
            BandOfNoiseGroupBox.Enabled = False
            LowPassNoiseGroupBox.Visible = True
            LowPassNoiseGroupBox.Enabled = True
            LowPassNoiseGroupBox.Parent = ModulatorGroupBox
            LowPassNoiseGroupBox.Location = New System.Drawing.Point(6, 52)
            SineGroupBox.Visible = False
            SineGroupBox.Enabled = False
            AMDepthLabel1.Visible = True
            AMDepthTextBox1.Visible = True
            LNNCheckBox.Visible = True
        End If

        If ModulatorTypeComboBox.SelectedIndex = 2 Then
            'NBN
            BandOfNoiseGroupBox.Visible = True
            BandOfNoiseGroupBox.Enabled = True
            BandOfNoiseGroupBox.Parent = ModulatorGroupBox
            BandOfNoiseGroupBox.Location = New System.Drawing.Point(6, 52)
            LowPassNoiseGroupBox.Visible = False
            LowPassNoiseGroupBox.Enabled = False
            SineGroupBox.Visible = False
            SineGroupBox.Enabled = False
            AMDepthLabel1.Visible = True
            AMDepthTextBox1.Visible = True
            LNNCheckBox.Visible = True
        End If

        ' No-modulation mode hides all three parameter boxes and the depth controls. It leaves the
        ' previously stored CMR values in place.
        If ModulatorTypeComboBox.SelectedIndex = 3 Then
            BandOfNoiseGroupBox.Visible = False
            BandOfNoiseGroupBox.Enabled = False
            LowPassNoiseGroupBox.Visible = False
            LowPassNoiseGroupBox.Enabled = False
            SineGroupBox.Visible = False
            SineGroupBox.Enabled = False
            AMDepthLabel1.Visible = False
            AMDepthTextBox1.Visible = False
            LNNCheckBox.Visible = False

        End If

    End Sub

    Private Sub SineModulatorFrequencyTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles SineModulatorFrequencyTextBox.MouseHover
        HelpLabel.Text = "Enter the frequency of the sinusoidal modulator." & vbCrLf & _
                         "This should not exceed 0.5 times the noise" & vbCrLf & _
                         "masker bandwidth"

    End Sub

    ''' <summary>
    ''' Runs on every mouse leave, even when nothing was edited, so the current text is revalidated
    ''' each time. The accepted range is 0 &lt; SMF &lt;= 300: 0 and 300.5 are rejected, while 300
    ''' is stored.
    ''' </summary>
    Private Sub SineModulatorFrequencyTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SineModulatorFrequencyTextBox.MouseLeave
        Dim SMF As Double

        HelpLabel.Text = ""

        Try
            SMF = Convert.ToDouble(DalroLix.CheckForComas(Me.SineModulatorFrequencyTextBox.Text))

            If SMF <= 0 Or SMF > 300 Then
                ' The box is left holding two spaces. Whitespace does not parse, so the next leave
                ' goes through the Catch and empties it.
                Me.SineModulatorFrequencyTextBox.Text = "  "
                MsgBox("Number (>0 and =<300) expected!!", , CMR.Msg)
            Else
                CMR.SinusoidalModulatorFrequency = SMF
                ' The box is rewritten with the same cleaned text that was parsed, so the display
                ' matches the stored value.
                Me.SineModulatorFrequencyTextBox.Text = DalroLix.CheckForComas(Me.SineModulatorFrequencyTextBox.Text)
            End If


        Catch
            Me.SineModulatorFrequencyTextBox.Text = ""
        End Try

    End Sub

    Private Sub CutOffFrequencyTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles CutOffFrequencyTextBox.MouseHover
        HelpLabel.Text = "Enter the cut-off frequency (Hz) of a lowpass noise," & vbCrLf & " (>0 and >300 Hz)."
        HelpLabel.Text = "Enter the cut-off frequency of the lowpass noise." & vbCrLf & _
                         "This should not exceed 0.5 times the noise masker" & vbCrLf & _
                         "bandwidth. A value between 2 and 10 Hz is recommended."
    End Sub

    ''' <summary>
    ''' Follows the sine handler's pattern, with the same 0 &lt; value &lt;= 300 range, and stores
    ''' the lowpass cut-off instead.
    ''' </summary>
    Private Sub CutOffFrequencyTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CutOffFrequencyTextBox.MouseLeave
        Dim LPNCutOFF As Double

        HelpLabel.Text = ""

        Try
            LPNCutOFF = Convert.ToDouble(DalroLix.CheckForComas(Me.CutOffFrequencyTextBox.Text))

            If LPNCutOFF <= 0 Or LPNCutOFF > 300 Then
                Me.CutOffFrequencyTextBox.Text = "  "
                MsgBox("Number (>0 and =<300) expected!!", , CMR.Msg)

            Else
                CMR.CutOffFrequencyOfLPN = LPNCutOFF

                Me.CutOffFrequencyTextBox.Text = DalroLix.CheckForComas(Me.CutOffFrequencyTextBox.Text)
            End If
        Catch
            Me.CutOffFrequencyTextBox.Text = ""
        End Try
    End Sub

    Private Sub ModulatorCenterFrequencyTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles ModulatorCenterFrequencyTextBox.MouseHover
        HelpLabel.Text = "Enter the center frequency of the noise modulator." & vbCrLf & _
                         "This should not exceed 0.5 times the noise masker" & vbCrLf & _
                         "bandwidth. A value between 2 and 10 Hz is recommended."
    End Sub

    ''' <summary>
    ''' Stores the narrowband centre frequency that the bandwidth handler below uses as its upper
    ''' reference. Entering this value first is what makes a bandwidth acceptable.
    ''' </summary>
    Private Sub ModulatorCenterFrequencyTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ModulatorCenterFrequencyTextBox.MouseLeave
        Dim CFNMod As Double

        HelpLabel.Text = ""

        Try
            CFNMod = Convert.ToDouble(DalroLix.CheckForComas(Me.ModulatorCenterFrequencyTextBox.Text))

            If CFNMod <= 0 Or CFNMod > 300 Then
                Me.ModulatorCenterFrequencyTextBox.Text = "  "
                MsgBox("Number (>0 and =<300) expected!!", , CMR.Msg)

            Else
                CMR.CentreFrequencyOfNBN = CFNMod
                Me.ModulatorCenterFrequencyTextBox.Text = DalroLix.CheckForComas(Me.ModulatorCenterFrequencyTextBox.Text)
            End If
        Catch
            Me.ModulatorCenterFrequencyTextBox.Text = ""
        End Try
    End Sub

    Private Sub ModulatorBandwidthTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles ModulatorBandwidthTextBox.MouseHover
        HelpLabel.Text = "Enter the bandwidth of the noise modulator." & vbCrLf & _
                         "This should not exceed 2 times the centre" & vbCrLf & _
                         "frequency of the noise modulator."
    End Sub

    ''' <summary>
    ''' A bandwidth is rejected if it is zero or less, above 600, or at least twice the current
    ''' centre frequency. With a centre of 5 Hz, 9.9 is stored but 10 is rejected. If
    ''' CentreFrequencyOfNBN is zero or less, every bandwidth is rejected.
    ''' </summary>
    Private Sub ModulatorBandwidthTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ModulatorBandwidthTextBox.MouseLeave
        Dim BNNMod As Double

        HelpLabel.Text = ""

        Try
            BNNMod = Convert.ToDouble(DalroLix.CheckForComas(Me.ModulatorBandwidthTextBox.Text))

            ' Once the centre has passed its own check (at most 300), twice the centre is at most
            ' 600. Any value above 600 already fails the last test, so the 600 limit only matters
            ' if the centre was set another way.
            If BNNMod <= 0 Or BNNMod > 600 Or BNNMod >= 2 * CMR.CentreFrequencyOfNBN Then
                Me.ModulatorBandwidthTextBox.Text = "  "
                ' The same message appears for every rejection here, including values of zero or
                ' less.
                MsgBox("The bandwidth is too broad!!!", , CMR.Msg)

            Else
                ' The bandwidth is checked only against the centre frequency at the moment of
                ' entry. A later change of the centre does not recheck the stored bandwidth.
                CMR.BandwidthOfNBN = BNNMod
                Me.ModulatorBandwidthTextBox.Text = DalroLix.CheckForComas(Me.ModulatorBandwidthTextBox.Text)
            End If
        Catch
            Me.ModulatorBandwidthTextBox.Text = ""
        End Try
    End Sub

    Private Sub AMDepthTextBox1_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles AMDepthTextBox1.MouseHover
        HelpLabel.Text = "Enter the modulation depth (range 0 to 1)."
    End Sub

    ''' <summary>
    ''' Both ends of the range are accepted, so 0 and 1 are stored and 1.01 is rejected. Unlike the
    ''' frequency handlers, an out-of-range entry is cleared to an empty string at once.
    ''' </summary>
    Private Sub AMDepthTextBox1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles AMDepthTextBox1.MouseLeave
        Dim AMDepth As Double

        HelpLabel.Text = ""

        ' This sets AMDepthTextBox, a different control from AMDepthTextBox1, to read-only on
        ' every leave. It happens before parsing, whatever the outcome.
        AMDepthTextBox.ReadOnly = True

        Try
            AMDepth = Convert.ToDouble(DalroLix.CheckForComas(Me.AMDepthTextBox1.Text))

            If AMDepth < 0 Or AMDepth > 1 Then
                Me.AMDepthTextBox1.Text = ""
                MsgBox("Number >=0 and <1 expected!", , CMR.Msg)

            Else
                CMR.AMDepthOfMaskingNoise = AMDepth
                Me.AMDepthTextBox1.Text = DalroLix.CheckForComas(Me.AMDepthTextBox1.Text)
            End If
        Catch
            Me.AMDepthTextBox1.Text = ""

        End Try

    End Sub

    ''' <summary>
    ''' Copies the check box state into CMR.LNN. The two Ifs together cover both states, so the
    ''' field always follows the box.
    ''' </summary>
    Private Sub LNNCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LNNCheckBox.CheckedChanged
        If LNNCheckBox.Checked = True Then
            CMR.LNN = True
        End If

        If LNNCheckBox.Checked = False Then
            CMR.LNN = False
        End If


    End Sub

    ''' <summary>
    ''' Lists the modes in the same order as indices 0 to 3 in the SelectedIndexChanged handler
    ''' above.
    ''' </summary>
    Private Sub ModulatorTypeComboBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles ModulatorTypeComboBox.MouseHover
        HelpLabel.Text = "SIN - for sinusoidal modulator," & vbCrLf & _
                                 "LPN - for lowpass noise," & vbCrLf & _
                                 "NBN - for narrow band of noise," & vbCrLf & _
                                 "NO-MOD - for no masker modulation."
    End Sub

    Private Sub ModulatorTypeComboBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ModulatorTypeComboBox.MouseLeave
        HelpLabel.Text = ""
    End Sub

    Private Sub LNNCheckBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles LNNCheckBox.MouseHover
        HelpLabel.Text = "Make NBN or LPN as a Low-Noise Noise."
    End Sub

    Private Sub LNNCheckBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LNNCheckBox.MouseLeave
        HelpLabel.Text = ""
    End Sub

    ''' <summary>
    ''' This handler and the empty ones that follow do nothing. For the modulator boxes, values
    ''' reach CMR only through the MouseLeave handlers above.
    ''' </summary>
    Private Sub SignalLevelTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SignalLevelTextBox.TextChanged

    End Sub

    Private Sub NBCentreFrequencyTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NBCentreFrequencyTextBox.TextChanged

    End Sub

    Private Sub NBBandwidthTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NBBandwidthTextBox.TextChanged

    End Sub

    ''' <summary>
    ''' TextAlignChanged fires when the box's alignment changes, not when its text changes, and its
    ''' body is empty.
    ''' </summary>
    Private Sub NoiseLevelTextBox_TextAlignChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NoiseLevelTextBox.TextAlignChanged

    End Sub

    Private Sub PSDTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PSDTextBox.TextChanged

    End Sub

    Private Sub SignalDurationTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SignalDurationTextBox.TextChanged

    End Sub

    Private Sub ISITextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ISITextBox.TextChanged

    End Sub

    Private Sub RLRTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RLRTextBox.TextChanged

    End Sub

    ''' <summary>
    ''' Typing into this box has no effect until the mouse leaves it. The MouseLeave handler then
    ''' validates the text and stores it.
    ''' </summary>
    Private Sub SineModulatorFrequencyTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SineModulatorFrequencyTextBox.TextChanged

    End Sub

    ''' <summary>
    ''' Like the sine frequency box, the cut-off is committed only by its MouseLeave handler.
    ''' </summary>
    Private Sub CutOffFrequencyTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CutOffFrequencyTextBox.TextChanged

    End Sub


End Class
