' Switches the trial form between a tone signal and a noise-band signal, and checks the noise-band
' signal's centre frequency, bandwidth and starting levels as the mouse hovers over and leaves
' their text boxes. Hover handlers whiten the box, set HelpLabel and, for the right-ear boxes, the
' read-only state. Leave handlers parse the text through My.Forms.DalroLix.CheckForComas,
' range-check it against BMLD_1.SamplingRate or the noise level limits, store it in BMLD_1 and
' copy it into the other ear's box. ProbeTypeComboBox decides which ear drives: indices 0 to 4
' take input from the left ear, and index 5 takes it from the right.
' BMLD_1.ToneOrNoisebandInitialIndex holds the last applied signal type, so the layout is rebuilt
' only when the selection really changes.
Partial Public Class BMLD_Trial
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The two signal group boxes are shown in tone mode (index 0) and hidden in noise-band mode
    ''' (index 1). The two noise-band group boxes below them work the other way round.
    ''' </summary>
    Public WithEvents LeftEarSignalGroupBox As System.Windows.Forms.GroupBox
    Public WithEvents RightEarSignalGroupBox As System.Windows.Forms.GroupBox
    Public WithEvents LeftEarNoiseBandGroupBox As System.Windows.Forms.GroupBox
    Public WithEvents RightEarNoiseBandGroupBox As System.Windows.Forms.GroupBox

    ''' <summary>
    ''' Rebuilds the layout only when the new index differs from BMLD_1.ToneOrNoisebandInitialIndex.
    ''' Index 0 restores the tone layout and index 1 builds the noise-band layout. The stored index
    ''' is updated and the help text is cleared on every call, even when nothing changed.
    ''' </summary>
    Private Sub ToneOrNoisebandAsSignalComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToneOrNoisebandAsSignalComboBox.SelectedIndexChanged
        Console.WriteLine(ToneOrNoisebandAsSignalComboBox.SelectedIndex)
        'Check if the user changes the option between Noiseband and Tone Signal
        If BMLD_1.ToneOrNoisebandInitialIndex <> ToneOrNoisebandAsSignalComboBox.SelectedIndex Then

            ' The form is fixed at 730 by 655 on each real change, and MaximumSize is set to the
            ' same value so the user cannot enlarge it past the laid-out area.
            Dim MySize As New Size
            MySize.Height = 655
            MySize.Width = 730
            Me.Size = MySize
            Me.MaximumSize = MySize

            ' if selected Tone As Signal
            If ToneOrNoisebandAsSignalComboBox.SelectedIndex = 0 Then

                ' Tone branch: the tone signal boxes come back and the noise-band boxes are hidden
                ' and disabled further down.
                Me.LeftEarSignalGroupBox.Visible = True
                Me.RightEarSignalGroupBox.Visible = True

                ' The noise-band branch removes item 2 ("Stheta"), so it is put back here. The
                ' comparison stops a second copy from being inserted, and Items.Item(2) expects at
                ' least three entries in the list.
                If SignalTypeComboBox.Items.Item(2).ToString <> "Stheta" Then
                    SignalTypeComboBox.Items.Insert(2, "Stheta")
                End If

                'Disabling the controls that are for NO/NB
                Me.LeftEarNoiseBandGroupBox.Visible = False
                Me.LeftEarNoiseBandGroupBox.Enabled = False
                Me.RightEarNoiseBandGroupBox.Visible = False
                Me.RightEarNoiseBandGroupBox.Enabled = False
                'Prepare and set data to default values
                Me.ProbeTypeComboBox.SelectedIndex = 0
                ' Tone mode does not use the probe type. It is reset to index 0, disabled and
                ' hidden, so later noise-band handlers start from probe type 0.
                Me.ProbeTypeComboBox.Enabled = False
                Me.SignalTypeLabel.Visible = True
                Me.SignalTypeComboBox.Visible = True
                Me.NoiseSignalTypeLabel.Visible = False
                Me.ProbeTypeComboBox.Visible = False
                'oldheight 138
                Dim OldSize As New Size(340, 138)
                ' Shrinks the initial-data group box back to 340 by 138. The noise-band branch
                ' enlarges it to 340 by 166 to make room for the probe type row.
                Me.InitialDataGroupBox.Size = OldSize
                ' The "by ... microseconds" controls are hidden in tone mode. The noise-band
                ' branch below does not show them again.
                Me.ByLabel.Visible = False
                Me.MicroSecondsTextBox.Visible = False
                Me.MicroSecLabel.Visible = False

            End If

            'Is selected Noiseband as Signal
            If ToneOrNoisebandAsSignalComboBox.SelectedIndex = 1 Then


                ' Noise-band branch: the tone signal controls are hidden and the noise-band group
                ' boxes and probe type selector take their place.
                Me.SignalTypeLabel.Visible = False
                Me.SignalTypeComboBox.Visible = False
                Me.LeftEarSignalGroupBox.Visible = False
                Me.RightEarSignalGroupBox.Visible = False
                ' Removes "Stheta" without checking what sits at position 2. This runs only when
                ' the index really changed, so entering noise-band mode twice in a row does not
                ' remove a second item; the tone branch inserts it back.
                Me.SignalTypeComboBox.Items.RemoveAt(2)

                Me.LeftEarNoiseBandGroupBox.Visible = True
                Me.LeftEarNoiseBandGroupBox.Enabled = True
                ' Both noise-band group boxes go to Y 173, with the left one at X 13 and the right
                ' one at X 359, so they sit side by side.
                Dim LeftNoiseBandGroupBoxLocation As New Point
                LeftNoiseBandGroupBoxLocation.Y = 173
                LeftNoiseBandGroupBoxLocation.X = 13
                Me.LeftEarNoiseBandGroupBox.Location = LeftNoiseBandGroupBoxLocation

                Me.RightEarNoiseBandGroupBox.Visible = True
                Me.RightEarNoiseBandGroupBox.Enabled = True
                Dim RightNoiseBandGroupBoxLocation As New Point
                RightNoiseBandGroupBoxLocation.Y = 173
                RightNoiseBandGroupBoxLocation.X = 359
                Me.RightEarNoiseBandGroupBox.Location = RightNoiseBandGroupBoxLocation

                ' The probe type selector is shown and enabled again here, undoing the reset done
                ' in tone mode.
                Me.NoiseSignalTypeLabel.Visible = True
                Me.ProbeTypeComboBox.Visible = True
                Me.ProbeTypeComboBox.Enabled = True

                ' The label (Y 114) and the combo box (Y 110) are placed on one row inside the
                ' group box, which is enlarged below so that this row fits.
                Dim NoiseSignalTypeLabelLocation As New Point
                NoiseSignalTypeLabelLocation.X = 14
                NoiseSignalTypeLabelLocation.Y = 114
                Me.NoiseSignalTypeLabel.Location = NoiseSignalTypeLabelLocation

                Dim ProbeTypeComboBoxLocation As New Point
                ProbeTypeComboBoxLocation.X = 90
                ProbeTypeComboBoxLocation.Y = 110
                Me.ProbeTypeComboBox.Location = ProbeTypeComboBoxLocation

                Dim NewSize As New Size(340, 166)

                Me.InitialDataGroupBox.Size = NewSize

            End If
        End If
        ' Stores the current index even when it did not change, because the next change event
        ' compares against this value.
        BMLD_1.ToneOrNoisebandInitialIndex = ToneOrNoisebandAsSignalComboBox.SelectedIndex
        Me.HelpLabel.Text = ""

    End Sub

#Region "Lefear Center freq"

    ''' <summary>
    ''' A white background marks the box as being edited. For probe types 0 to 4 the help explains
    ''' that the left value is mirrored to the right. For probe type 5 the box is shown grey as
    ''' read-only, and the leave handler is what actually locks it.
    ''' </summary>
    Private Sub LeftEarCFTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles LeftEarCFTextBox.MouseHover
        Me.LeftEarCFTextBox.BackColor = SystemColors.Window
        If ToneOrNoisebandAsSignalComboBox.SelectedIndex = 1 Then 'Noiseband As signal
            If ProbeTypeComboBox.SelectedIndex = 0 Or _
          ProbeTypeComboBox.SelectedIndex = 1 Or _
          ProbeTypeComboBox.SelectedIndex = 2 Or _
          ProbeTypeComboBox.SelectedIndex = 3 Or _
          ProbeTypeComboBox.SelectedIndex = 4 Then
                Me.HelpLabel.Text = "Enter the centre frequency of the noise band SIGNAL for" & vbCr & _
                "the left ear, in Hz. The same centre frequency will" & vbCr & _
                "automatically be used for the right ear."
            End If
        End If

        ' With probe type 5 the right ear drives the centre frequency, so the left box is shown as
        ' read-only.
        If ToneOrNoisebandAsSignalComboBox.SelectedIndex = 1 Then 'Noiseband As signal
            If ProbeTypeComboBox.SelectedIndex = 5 Then
                Me.HelpLabel.Text = "This field is Read Only now."
                Me.LeftEarCFTextBox.BackColor = SystemColors.Control
            End If

        End If
    End Sub

    ''' <summary>
    ''' With probe types 0 to 4 the left box is the input: its value is validated, stored and
    ''' mirrored into the right box. With probe type 5 it only hands editing over to the right box.
    ''' </summary>
    Private Sub LeftEarCFTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LeftEarCFTextBox.MouseLeave
        HelpLabel.Text = ""
        If ToneOrNoisebandAsSignalComboBox.SelectedIndex = 1 Then 'Noiseband As signal
            If ProbeTypeComboBox.SelectedIndex = 0 Or _
          ProbeTypeComboBox.SelectedIndex = 1 Or _
          ProbeTypeComboBox.SelectedIndex = 2 Or _
          ProbeTypeComboBox.SelectedIndex = 3 Or _
          ProbeTypeComboBox.SelectedIndex = 4 Then
                ' The right box is unlocked while its text is rewritten and locked again at the
                ' end, so with these probe types it only follows the left value.
                Me.RightEarCFTextBox.ReadOnly = False
                Try
                    Dim Freq As Double
                    ' Text that is not a number throws here, and the Catch blanks both boxes
                    ' without showing a message.
                    Freq = Convert.ToDouble(My.Forms.DalroLix.CheckForComas(LeftEarCFTextBox.Text))

                    ' The accepted range is 0 to SamplingRate/2 - 1, both ends included. For
                    ' example, a SamplingRate of 44100 gives an upper limit of 22049 Hz, so 22050
                    ' is rejected and both boxes are set to a single space.
                    If Freq < 0 Or Freq > BMLD_1.SamplingRate / 2 - 1 Then
                        Me.LeftEarCFTextBox.Text = " "
                        Me.RightEarCFTextBox.Text = " "
                        MsgBox("Number (>0 and <" + Convert.ToString(BMLD_1.SamplingRate / 2 - 1) + " expected!!", , BMLD_1.Msg)
                    Else
                        ' For NoMasking, Noiseband and NoisyTone maskers the value becomes the
                        ' signal centre frequency of both ears. For any other masker it goes to
                        ' LeftEarNBCentreFrequency and its own text box, and the right ear and the
                        ' signal fields are left unchanged.
                        If BMLD_1.MaskerType = BMLD.MaskTypeBMLD.NoMasking Or _
                        BMLD_1.MaskerType = BMLD.MaskTypeBMLD.Noiseband Or _
                        BMLD_1.MaskerType = BMLD.MaskTypeBMLD.NoisyTone Then 'If No or Nb Masking
                            'assign values to variables
                            BMLD_1.LeftEarCF = Freq
                            BMLD_1.RightEarCF = Freq
                            'assign values to user interface
                            Me.LeftEarCFTextBox.Text = My.Forms.DalroLix.CheckForComas(BMLD_1.LeftEarCF.ToString)
                            Me.RightEarCFTextBox.Text = My.Forms.DalroLix.CheckForComas(BMLD_1.RightEarCF.ToString)
                        Else
                            BMLD_1.LeftEarNBCentreFrequency = Freq
                            Me.LeftEarNBCentreFrequencyTextBox.Text = My.Forms.DalroLix.CheckForComas(BMLD_1.LeftEarNBCentreFrequency.ToString)
                        End If
                    End If
                Catch
                    Me.LeftEarCFTextBox.Text = ""
                    Me.RightEarCFTextBox.Text = ""
                End Try

                Me.RightEarCFTextBox.ReadOnly = True

            End If
        End If

        ' With probe type 5 the right box becomes editable and the left box is locked, so the
        ' right ear drives the value from then on.
        If ToneOrNoisebandAsSignalComboBox.SelectedIndex = 1 Then 'Noiseband As signal
            If ProbeTypeComboBox.SelectedIndex = 5 Then
                Me.RightEarCFTextBox.ReadOnly = False
                Me.LeftEarCFTextBox.ReadOnly = True
            End If

        End If
        ' Restores the grey background on every leave, matching the white background set on hover.
        Me.LeftEarCFTextBox.BackColor = SystemColors.Control
    End Sub

    ''' <summary>
    ''' The mirror of the left-box leave handler. With probe types 0 to 4 it only re-locks the right
    ''' box. With probe type 5 it validates the right box and writes the result to both ears.
    ''' </summary>
    Private Sub RightEarCFTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles RightEarCFTextBox.MouseLeave
        If ToneOrNoisebandAsSignalComboBox.SelectedIndex = 1 Then 'Noiseband As signal
            If ProbeTypeComboBox.SelectedIndex = 0 Or _
               ProbeTypeComboBox.SelectedIndex = 1 Or _
               ProbeTypeComboBox.SelectedIndex = 2 Or _
               ProbeTypeComboBox.SelectedIndex = 3 Or _
               ProbeTypeComboBox.SelectedIndex = 4 Then
                Me.RightEarCFTextBox.ReadOnly = True
            End If
        End If

        If ToneOrNoisebandAsSignalComboBox.SelectedIndex = 1 Then 'Noiseband As signal
            If ProbeTypeComboBox.SelectedIndex = 5 Then
                Me.RightEarCFTextBox.ReadOnly = False
                Try
                    Dim Freq As Double
                    Freq = Convert.ToDouble(My.Forms.DalroLix.CheckForComas(RightEarCFTextBox.Text))

                    ' Same 0 to SamplingRate/2 - 1 range as the left box, and a rejected value
                    ' blanks both boxes in the same way.
                    If Freq < 0 Or Freq > BMLD_1.SamplingRate / 2 - 1 Then
                        Me.LeftEarCFTextBox.Text = " "
                        Me.RightEarCFTextBox.Text = " "
                        MsgBox("Number (>0 and <" + Convert.ToString(BMLD_1.SamplingRate / 2 - 1) + " expected!!", , BMLD_1.Msg)
                    Else
                        ' With the NoMasking, Noiseband or NoisyTone masker types both signal
                        ' centre frequencies follow the right value. With any other masker only
                        ' RightEarNBCentreFrequency and its box change.
                        If BMLD_1.MaskerType = BMLD.MaskTypeBMLD.NoMasking Or _
                        BMLD_1.MaskerType = BMLD.MaskTypeBMLD.Noiseband Or _
                        BMLD_1.MaskerType = BMLD.MaskTypeBMLD.NoisyTone Then 'If Sn or Ns or Na
                            'assign values to variables
                            BMLD_1.LeftEarCF = Freq
                            BMLD_1.RightEarCF = Freq
                            'assign values to user interface
                            Me.LeftEarCFTextBox.Text = My.Forms.DalroLix.CheckForComas(BMLD_1.LeftEarCF.ToString)
                            Me.RightEarCFTextBox.Text = My.Forms.DalroLix.CheckForComas(BMLD_1.RightEarCF.ToString)
                        Else
                            BMLD_1.RightEarNBCentreFrequency = Freq
                            Me.RightEarNBCentreFrequencyTextBox.Text = My.Forms.DalroLix.CheckForComas(BMLD_1.RightEarNBCentreFrequency.ToString)
                        End If
                    End If
                Catch
                    Me.LeftEarCFTextBox.Text = ""
                    Me.RightEarCFTextBox.Text = ""
                End Try
            End If
        End If

        Me.RightEarCFTextBox.BackColor = SystemColors.Control
    End Sub

    ''' <summary>
    ''' With probe types 0 to 4 the right centre frequency is derived from the left one, so the box
    ''' is locked and greyed. With any other index, including 5, the box becomes editable.
    ''' </summary>
    Private Sub RightEarCFTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles RightEarCFTextBox.MouseHover
        Me.RightEarCFTextBox.BackColor = SystemColors.Window
        If ToneOrNoisebandAsSignalComboBox.SelectedIndex = 1 Then 'Noiseband As signal
            If ProbeTypeComboBox.SelectedIndex = 0 Or _
               ProbeTypeComboBox.SelectedIndex = 1 Or _
               ProbeTypeComboBox.SelectedIndex = 2 Or _
               ProbeTypeComboBox.SelectedIndex = 3 Or _
               ProbeTypeComboBox.SelectedIndex = 4 Then
                Me.RightEarCFTextBox.ReadOnly = True
                Me.RightEarCFTextBox.BackColor = SystemColors.Control
                Me.HelpLabel.Text = "This field is Read Only now."
            Else
                Me.RightEarCFTextBox.ReadOnly = False
                Me.HelpLabel.Text = "Enter the centre frequency of the noise band SIGNAL for" & vbCr & _
                "the right ear, in Hz."

            End If
        End If
    End Sub

#End Region

#Region "Left Signal Bandwidth Textbox"

    ''' <summary>
    ''' Works like the centre-frequency hover: with probe types 0 to 4 the left bandwidth is the
    ''' input and is mirrored to the right; any other index shows the box as read-only.
    ''' </summary>
    Private Sub LeftEarSignalBandwidthTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles LeftEarSignalBandwidthTextBox.MouseHover
        Me.LeftEarSignalBandwidthTextBox.BackColor = SystemColors.Window
        If ToneOrNoisebandAsSignalComboBox.SelectedIndex = 1 Then 'Noiseband As signal

            If ProbeTypeComboBox.SelectedIndex = 0 Or _
               ProbeTypeComboBox.SelectedIndex = 1 Or _
               ProbeTypeComboBox.SelectedIndex = 2 Or _
               ProbeTypeComboBox.SelectedIndex = 3 Or _
               ProbeTypeComboBox.SelectedIndex = 4 Then

                Me.HelpLabel.Text = "Enter the bandwidth of the noise signal for the" & vbCr & _
                "left ear, in Hz. The same bandwidth will automatically" & vbCr & _
                "be used for the right ear"
            Else
                Me.HelpLabel.Text = "This field is Read Only now."
                Me.LeftEarSignalBandwidthTextBox.BackColor = SystemColors.Control
            End If
        End If

    End Sub

    ''' <summary>
    ''' With probe types 0 to 4 the left bandwidth is validated, stored for both ears and copied to
    ''' the right box. Text that is not a number blanks both boxes through the Catch.
    ''' </summary>
    Private Sub LeftEarSignalBandwidthTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LeftEarSignalBandwidthTextBox.MouseLeave

        If ToneOrNoisebandAsSignalComboBox.SelectedIndex = 1 Then 'Noiseband As signal
            If ProbeTypeComboBox.SelectedIndex = 0 Or _
         ProbeTypeComboBox.SelectedIndex = 1 Or _
         ProbeTypeComboBox.SelectedIndex = 2 Or _
         ProbeTypeComboBox.SelectedIndex = 3 Or _
         ProbeTypeComboBox.SelectedIndex = 4 Then
                Try
                    Dim Band As Double
                    Band = Convert.ToDouble(My.Forms.DalroLix.CheckForComas(LeftEarSignalBandwidthTextBox.Text))
                    ' The band must be positive and no wider than SamplingRate/2 - 1, and it must
                    ' fit around BMLD_1.LeftEarNBCentreFrequency. Example: SamplingRate 44100 and
                    ' centre 1000. A band of 2000 puts the lower edge at 0, which is rejected; a
                    ' band of 1999 gives edges 0.5 and 1999.5, which are accepted.
                    If Band <= 0 Or _
                       Band > BMLD_1.SamplingRate / 2 - 1 Or _
                       (BMLD_1.LeftEarNBCentreFrequency + 0.5 * Band > BMLD_1.SamplingRate / 2 - 1) Or _
                       (BMLD_1.LeftEarNBCentreFrequency - 0.5 * Band <= 0) Then
                        LeftEarSignalBandwidthTextBox.Text = "  "
                        RightEarSignalBandwidthTextBox.Text = "  "
                        MsgBox("The highest frequency in the band is higher than half of sampling rate," + vbCr + _
                               "or the lowest one is less than zero!!!", , BMLD_1.Msg)
                    Else
                        BMLD_1.LeftEarSignalBandwidth = Band
                        BMLD_1.RightEarSignalBandwidth = Band

                        ' The right box gets the parsed number. The left box keeps the user's own
                        ' text, passed through CheckForComas along with the right one.
                        RightEarSignalBandwidthTextBox.Text = Band.ToString
                        'assign values to user interface
                        Me.LeftEarSignalBandwidthTextBox.Text = My.Forms.DalroLix.CheckForComas(LeftEarSignalBandwidthTextBox.Text)
                        Me.RightEarSignalBandwidthTextBox.Text = My.Forms.DalroLix.CheckForComas(RightEarSignalBandwidthTextBox.Text)

                    End If
                Catch
                    Me.LeftEarSignalBandwidthTextBox.Text = ""
                    Me.RightEarSignalBandwidthTextBox.Text = ""
                End Try

                ' Also resets the background of the NB bandwidth boxes to grey, whatever the
                ' outcome of the check.
                Me.LeftEarNBBandwidthTextBox.BackColor = SystemColors.Control
                Me.RightEarNBBandwidthTextBox.BackColor = SystemColors.Control
            End If

            ' With probe type 5 this box is not the input, so leaving it only clears the help
            ' text.
            If ProbeTypeComboBox.SelectedIndex = 5 Then
                Me.HelpLabel.Text = ""
            End If
        End If


        Me.LeftEarSignalBandwidthTextBox.BackColor = SystemColors.Control
    End Sub

#End Region

#Region "Right Signal Bandwidth Textbox"

    ''' <summary>
    ''' Reverses the left bandwidth box: with probe types 0 to 4 the right box is locked and greyed,
    ''' and with any other index it becomes editable and is the source of the value.
    ''' </summary>
    Private Sub RightEarSignalBandwidthTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles RightEarSignalBandwidthTextBox.MouseHover
        Me.RightEarSignalBandwidthTextBox.BackColor = SystemColors.Window
        If ToneOrNoisebandAsSignalComboBox.SelectedIndex = 1 Then 'Noiseband As signal
            If ProbeTypeComboBox.SelectedIndex = 0 Or _
               ProbeTypeComboBox.SelectedIndex = 1 Or _
               ProbeTypeComboBox.SelectedIndex = 2 Or _
               ProbeTypeComboBox.SelectedIndex = 3 Or _
               ProbeTypeComboBox.SelectedIndex = 4 Then
                Me.RightEarSignalBandwidthTextBox.BackColor = SystemColors.Control
                Me.RightEarSignalBandwidthTextBox.ReadOnly = True
                Me.HelpLabel.Text = "This field is Read Only now."
            Else
                Me.RightEarSignalBandwidthTextBox.ReadOnly = False
                Me.HelpLabel.Text = "Enter the bandwidth of the noise signal for the" & vbCr & _
                "right ear, in Hz. The bandwidth in the left ear is ignored."
            End If
        End If
    End Sub

    ''' <summary>
    ''' Acts only with probe type 5. The right bandwidth is checked around RightEarNBCentreFrequency
    ''' using the same rules as the left box, then stored for both ears.
    ''' </summary>
    Private Sub RightEarSignalBandwidthTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles RightEarSignalBandwidthTextBox.MouseLeave
        If ToneOrNoisebandAsSignalComboBox.SelectedIndex = 1 Then 'Noiseband As signal
            If ProbeTypeComboBox.SelectedIndex = 5 Then
                Try
                    Dim Band As Double
                    Band = Convert.ToDouble(My.Forms.DalroLix.CheckForComas(RightEarSignalBandwidthTextBox.Text))

                    ' Same limits as the left box: the band must be positive, and both band edges
                    ' must fall inside the range 0 to SamplingRate/2 - 1.
                    If Band <= 0 Or _
                       Band > BMLD_1.SamplingRate / 2 - 1 Or _
                       (BMLD_1.RightEarNBCentreFrequency + 0.5 * Band > BMLD_1.SamplingRate / 2 - 1) Or _
                       (BMLD_1.RightEarNBCentreFrequency - 0.5 * Band <= 0) Then

                        LeftEarSignalBandwidthTextBox.Text = "  "
                        RightEarSignalBandwidthTextBox.Text = "  "
                        MsgBox("The highest frequency in the band is higher than half of sampling rate," + vbCr + _
                               "or the lowest one is less than zero!!!", , BMLD_1.Msg)
                    Else
                        BMLD_1.LeftEarSignalBandwidth = Band
                        BMLD_1.RightEarSignalBandwidth = Band

                        RightEarSignalBandwidthTextBox.Text = Band.ToString
                        ' The left box is unlocked just long enough to receive the mirrored value
                        ' and is locked again two lines later, so with probe type 5 it only
                        ' follows the right ear.
                        LeftEarSignalBandwidthTextBox.ReadOnly = False
                        LeftEarSignalBandwidthTextBox.Text = Band.ToString

                        'assign values to user interface
                        Me.LeftEarSignalBandwidthTextBox.Text = My.Forms.DalroLix.CheckForComas(LeftEarSignalBandwidthTextBox.Text)
                        LeftEarSignalBandwidthTextBox.ReadOnly = True
                        Me.RightEarSignalBandwidthTextBox.Text = My.Forms.DalroLix.CheckForComas(RightEarSignalBandwidthTextBox.Text)

                    End If
                Catch
                    Me.LeftEarSignalBandwidthTextBox.Text = ""
                    Me.RightEarSignalBandwidthTextBox.Text = ""
                End Try
                Me.LeftEarNBBandwidthTextBox.BackColor = SystemColors.Control
                Me.RightEarNBBandwidthTextBox.BackColor = SystemColors.Control
            End If
        Else

        End If

        ' The help text and the grey background are reset on every leave, whatever the signal or
        ' probe type.
        Me.HelpLabel.Text = ""
        Me.RightEarSignalBandwidthTextBox.BackColor = SystemColors.Control
    End Sub

#End Region

#Region "Starting LE Level"

    ''' <summary>
    ''' Validates the left starting level against MinLevelForNoise to MaxLevelForNoise, both ends
    ''' included. Probe types 0 to 3 give both ears the entered level. Probe type 4 gives the left
    ''' ear the entered level and sets the right ear to MinLevelForNoise. Probe type 5 ignores the
    ''' entry, sets the left ear to MinLevelForNoise and locks the box.
    ''' </summary>
    Private Sub StartingNoisebanLevelLETextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles StartingNoisebanLevelLETextBox.MouseLeave
        Me.HelpLabel.Text = ""
        If ToneOrNoisebandAsSignalComboBox.SelectedIndex = 1 Then 'Noiseband As signal
            Try


                Dim Mylevel As Double
                ' Text that is not a number throws, and the Catch clears both level boxes without
                ' showing a message.
                Mylevel = Convert.ToDouble(My.Forms.DalroLix.CheckForComas(StartingNoisebanLevelLETextBox.Text))

                If Mylevel > BMLD_1.MaxLevelForNoise Or Mylevel < BMLD_1.MinLevelForNoise Then
                    Me.StartingNoisebanLevelLETextBox.Text = ""
                    Me.StartingNoisebanLevelRETextBox.Text = ""
                    MsgBox("Number from a range of (" + BMLD_1.MinLevelForNoise.ToString + " : " + BMLD_1.MaxLevelForNoise.ToString + ") expected!!", , BMLD_1.Msg)
                Else

                    If ProbeTypeComboBox.SelectedIndex = 0 Or _
            ProbeTypeComboBox.SelectedIndex = 1 Or _
            ProbeTypeComboBox.SelectedIndex = 2 Or _
            ProbeTypeComboBox.SelectedIndex = 3 Then 'tone to tone ,tone to noise

                        'variable left and right ear have the same value
                        BMLD_1.StartingNoisebanLevelLE = Mylevel
                        'and the text box show the value in the left level text box
                        Me.StartingNoisebanLevelLETextBox.Text = My.Forms.DalroLix.CheckForComas(BMLD_1.StartingNoisebanLevelLE.ToString)

                        'variable left and right ears have the same value; the variable equal to this in the left ear
                        BMLD_1.StartingNoisebanLevelRE = Mylevel
                        'the user interface shows the same value for the right level
                        StartingNoisebanLevelRETextBox.ReadOnly = False
                        ' The right box is unlocked only for this write and locked again, so with
                        ' these probe types the right level just shows the left one.
                        Me.StartingNoisebanLevelRETextBox.Text = My.Forms.DalroLix.CheckForComas(BMLD_1.StartingNoisebanLevelRE.ToString)
                        StartingNoisebanLevelRETextBox.ReadOnly = True
                    End If

                    ' The right ear is pinned to the minimum noise level, not to the entered
                    ' value.
                    If ProbeTypeComboBox.SelectedIndex = 4 Then 'masking
                        'variable left and right ear have the same value
                        BMLD_1.StartingNoisebanLevelLE = Mylevel
                        'and the text box show the value in the left level text box

                        Me.StartingNoisebanLevelLETextBox.Text = My.Forms.DalroLix.CheckForComas(BMLD_1.StartingNoisebanLevelLE.ToString)
                        'variable left and right ears have the same value; the variable equal to this in the left ear
                        BMLD_1.StartingNoisebanLevelRE = BMLD_1.MinLevelForNoise
                        'the user interface shows the same value for the right level
                        StartingNoisebanLevelRETextBox.ReadOnly = False
                        Me.StartingNoisebanLevelRETextBox.Text = My.Forms.DalroLix.CheckForComas(BMLD_1.StartingNoisebanLevelRE.ToString)
                        StartingNoisebanLevelRETextBox.ReadOnly = True

                    End If

                    ' With probe type 5 the right box supplies the level, so the left ear is
                    ' forced to the minimum and whatever the user typed here is replaced.
                    If ProbeTypeComboBox.SelectedIndex = 5 Then  'masking
                        'variable left and right ear have the same value
                        BMLD_1.StartingNoisebanLevelLE = BMLD_1.MinLevelForNoise
                        'and the text box show the value in the left level text box
                        Me.StartingNoisebanLevelLETextBox.Text = My.Forms.DalroLix.CheckForComas(BMLD_1.StartingNoisebanLevelLE.ToString)

                        StartingNoisebanLevelLETextBox.ReadOnly = True

                    End If

                End If

            Catch
                StartingNoisebanLevelLETextBox.Text = ""
                StartingNoisebanLevelRETextBox.Text = ""
            End Try

        End If
        'after the validation
        StartingNoisebanLevelLETextBox.BackColor = SystemColors.Control
    End Sub

    ''' <summary>
    ''' With probe types 0 to 4 the left level is the input. Any other index shows the box as
    ''' read-only and grey.
    ''' </summary>
    Private Sub StartingNoisebanLevelLETextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles StartingNoisebanLevelLETextBox.MouseHover
        Me.StartingNoisebanLevelLETextBox.BackColor = SystemColors.Window
        If ToneOrNoisebandAsSignalComboBox.SelectedIndex = 1 Then 'Noiseband As signal
            If ProbeTypeComboBox.SelectedIndex = 0 Or _
     ProbeTypeComboBox.SelectedIndex = 1 Or _
     ProbeTypeComboBox.SelectedIndex = 2 Or _
     ProbeTypeComboBox.SelectedIndex = 3 Or _
     ProbeTypeComboBox.SelectedIndex = 4 Then
                Me.HelpLabel.Text = "Enter the starting signal level in dB SPL for the left ear." & vbCr & _
     "The same level will automatically be used in the right ear."
            Else
                Me.HelpLabel.Text = "This field is Read Only now."
                Me.StartingNoisebanLevelLETextBox.BackColor = SystemColors.Control
            End If
        End If
    End Sub

#End Region

#Region "Starting RE Level"

    ''' <summary>
    ''' With probe types 0 to 4 the right level follows the left one, so the box is locked. Any
    ''' other index unlocks it for entry.
    ''' </summary>
    Private Sub StartingNoisebanLevelRETextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles StartingNoisebanLevelRETextBox.MouseHover
        Me.StartingNoisebanLevelRETextBox.BackColor = SystemColors.Window
        If ToneOrNoisebandAsSignalComboBox.SelectedIndex = 1 Then 'Noiseband As signal
            If ProbeTypeComboBox.SelectedIndex = 0 Or _
           ProbeTypeComboBox.SelectedIndex = 1 Or _
           ProbeTypeComboBox.SelectedIndex = 2 Or _
           ProbeTypeComboBox.SelectedIndex = 3 Or _
           ProbeTypeComboBox.SelectedIndex = 4 Then
                Me.StartingNoisebanLevelRETextBox.BackColor = SystemColors.Control
                Me.StartingNoisebanLevelRETextBox.ReadOnly = True
                Me.HelpLabel.Text = "This field is Read Only now."
            Else
                Me.StartingNoisebanLevelRETextBox.ReadOnly = False
                Me.HelpLabel.Text = "Enter the starting signal level in dB SPL for the right ear." & vbCr & _
                "The same level will automatically be used in the lest ear."
            End If
        End If
    End Sub

    ''' <summary>
    ''' Acts only with probe type 5. The right level is checked against the same MinLevelForNoise to
    ''' MaxLevelForNoise range, stored, and the left level is set to MinLevelForNoise.
    ''' </summary>
    Private Sub StartingNoisebanLevelRETextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles StartingNoisebanLevelRETextBox.MouseLeave
        Me.HelpLabel.Text = ""
        If ToneOrNoisebandAsSignalComboBox.SelectedIndex = 1 Then 'Noiseband As signal
            If ProbeTypeComboBox.SelectedIndex = 5 Then
                Try

                    Dim Mylevel As Double
                    Mylevel = Convert.ToDouble(My.Forms.DalroLix.CheckForComas(StartingNoisebanLevelRETextBox.Text))
                    If Mylevel > BMLD_1.MaxLevelForNoise Or Mylevel < BMLD_1.MinLevelForNoise Then
                        Me.StartingNoisebanLevelLETextBox.Text = ""
                        Me.StartingNoisebanLevelRETextBox.Text = ""
                        MsgBox("Number from a range of (" + BMLD_1.MinLevelForNoise.ToString + " : " + BMLD_1.MaxLevelForNoise.ToString + ") expected!!", , BMLD_1.Msg)
                    Else

                        BMLD_1.StartingNoisebanLevelRE = Mylevel
                        'the user interface shows the same value for the right level
                        Me.StartingNoisebanLevelRETextBox.Text = My.Forms.DalroLix.CheckForComas(BMLD_1.StartingNoisebanLevelRE.ToString)

                        ' The stored left level is pinned to the minimum, matching the left leave
                        ' handler for probe type 5.
                        BMLD_1.StartingNoisebanLevelLE = BMLD_1.MinLevelForNoise
                        StartingNoisebanLevelLETextBox.ReadOnly = True
                        StartingNoisebanLevelLETextBox.ReadOnly = True

                    End If
                Catch
                    StartingNoisebanLevelLETextBox.Text = ""
                    StartingNoisebanLevelRETextBox.Text = ""
                End Try
            End If
        End If

        Me.StartingNoisebanLevelRETextBox.BackColor = SystemColors.Control
    End Sub

#End Region

    ''' <summary>
    ''' Sets the help text only when MaskingTypeComboBox is at index 0. With any other masking type
    ''' HelpLabel is left as it was.
    ''' </summary>
    Private Sub LeftEarSignalNoisebandDelayTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs)
        If MaskingTypeComboBox.SelectedIndex = 0 Then
            HelpLabel.Text = "Number of milliseconds with respect " & vbCr & "to the begining of the masker!!!"
        End If

    End Sub

End Class
