' Keeps the trial form's signal and masker controls consistent with the chosen binaural
' configuration. When the signal-type or masker-type combo changes, the handlers copy one ear's
' stored parameters into the other ear's fields in BMLD_1. They then push those values into the
' text boxes and lock or unlock boxes, so only the parameters that are free under that
' configuration can be edited. MouseLeave handlers parse and range-check typed values before
' storing them in BMLD_1, and blank the box on bad input. MouseHover handlers fill HelpLabel with
' explanations, which the matching MouseLeave handlers clear. The signal-delay check needs the
' masker and signal duration boxes to already hold numbers.
Option Strict On

Imports Binaural_Unmasking_BMLD.BMLD_1
Partial Public Class BMLD_Trial
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Branches first on ToneOrNoisebandAsSignalComboBox (0 tone, 1 noiseband) and then on the
    ''' signal-type index. Each branch writes SignalType, rewrites the dependent ear's fields from
    ''' the independent ear and sets the ReadOnly flags. Any other combination changes only the
    ''' colours and the help text.
    ''' </summary>
    Private Sub SignalTypeComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SignalTypeComboBox.SelectedIndexChanged
        'This procedure determines the changes regarding the signal parameters
        'depending which kind of signal is selected by the user.

        LeftEarSignalLevelTextBox.BackColor = System.Drawing.SystemColors.Control
        LeftEarSignalPhaseTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.Refresh()

        '1.a. Left and right ear signals have the same interaural relationship.
        If ToneOrNoisebandAsSignalComboBox.SelectedIndex = 0 Then
            ' For So the right-ear frequency, level and phase are copied from the left ear, and
            ' both ears stay editable, so the two ears may drift apart again after the user types.
            If SignalTypeComboBox.SelectedIndex = 0 Then 'there are no restrictions for both ear signals
                SignalType = 0
                LeftEarSignalFrequencyTextBox.ReadOnly = False
                LeftEarSignalLevelTextBox.ReadOnly = False
                LeftEarSignalPhaseTextBox.ReadOnly = False
                RightEarSignalFrequency = LeftEarSignalFrequency
                RightEarSignalFrequencyTextBox.Text = RightEarSignalFrequency.ToString
                LeftEarSignalFrequencyTextBox.Text = LeftEarSignalFrequency.ToString
                RightEarInitialSignalLevel = LeftEarInitialSignalLevel
                RightEarSignalLevelTextBox.Text = RightEarInitialSignalLevel.ToString
                LeftEarSignalLevelTextBox.Text = LeftEarInitialSignalLevel.ToString
                RightEarSignalPhase = LeftEarSignalPhase
                RightEarSignalPhaseTextBox.Text = RightEarSignalPhase.ToString
                LeftEarSignalPhaseTextBox.Text = LeftEarSignalPhase.ToString
                RightEarSignalFrequencyTextBox.ReadOnly = False
                RightEarSignalLevelTextBox.ReadOnly = False
                RightEarSignalPhaseTextBox.ReadOnly = False
            End If

            ' Spi uses the same copy as So except that the right phase is offset by 180. A left
            ' phase of 30 gives 210, and a left phase of 270 gives 450, which is stored as it is
            ' with no wrapping into 0..360.
            If SignalTypeComboBox.SelectedIndex = 1 Then 'the phase difference of the two ear signals should be 180 degrees
                SignalType = 1
                LeftEarSignalFrequencyTextBox.ReadOnly = False
                LeftEarSignalLevelTextBox.ReadOnly = False
                LeftEarSignalPhaseTextBox.ReadOnly = False
                RightEarSignalFrequency = LeftEarSignalFrequency
                RightEarSignalFrequencyTextBox.Text = RightEarSignalFrequency.ToString
                LeftEarSignalFrequencyTextBox.Text = LeftEarSignalFrequency.ToString
                RightEarInitialSignalLevel = LeftEarInitialSignalLevel
                RightEarSignalLevelTextBox.Text = RightEarInitialSignalLevel.ToString
                LeftEarSignalLevelTextBox.Text = LeftEarInitialSignalLevel.ToString
                RightEarSignalPhase = LeftEarSignalPhase + 180
                RightEarSignalPhaseTextBox.Text = RightEarSignalPhase.ToString
                LeftEarSignalPhaseTextBox.Text = LeftEarSignalPhase.ToString
                RightEarSignalFrequencyTextBox.ReadOnly = False
                RightEarSignalLevelTextBox.ReadOnly = False
                RightEarSignalPhaseTextBox.ReadOnly = False
            End If

            ' For Stheta the right ear starts equal to the left, so theta is 0 at first. The right
            ' phase box is unlocked so the user sets the difference, and the right frequency and
            ' level boxes are also editable.
            If SignalTypeComboBox.SelectedIndex = 2 Then
                'the phase difference of the two ear signals should be theta the same as the left ear signal
                SignalType = 2
                LeftEarSignalPhaseTextBox.BackColor = System.Drawing.SystemColors.Control
                RightEarSignalPhaseTextBox.BackColor = System.Drawing.SystemColors.Control
                RightEarSignalPhaseTextBox.ReadOnly = False
                RightEarSignalFrequency = LeftEarSignalFrequency
                RightEarSignalFrequencyTextBox.Text = RightEarSignalFrequency.ToString
                LeftEarSignalFrequencyTextBox.Text = LeftEarSignalFrequency.ToString
                RightEarInitialSignalLevel = LeftEarInitialSignalLevel
                RightEarSignalLevelTextBox.Text = RightEarInitialSignalLevel.ToString
                LeftEarSignalLevelTextBox.Text = LeftEarInitialSignalLevel.ToString
                RightEarSignalPhase = LeftEarSignalPhase
                RightEarSignalPhaseTextBox.Text = RightEarSignalPhase.ToString
                LeftEarSignalPhaseTextBox.Text = LeftEarSignalPhase.ToString
                RightEarSignalFrequencyTextBox.ReadOnly = False
                RightEarSignalLevelTextBox.ReadOnly = False
            End If

            If SignalTypeComboBox.SelectedIndex = 3 Then
                'the left ear signal is monaural (i.e. ear with monaural signal should be left)
                SignalType = 3
                ' In SmL the left ear is the signal ear, so its three boxes are unlocked and
                ' refreshed from the stored left-ear values.
                LeftEarSignalPhaseTextBox.ReadOnly = False
                LeftEarSignalLevelTextBox.ReadOnly = False
                LeftEarSignalFrequencyTextBox.ReadOnly = False
                LeftEarSignalFrequencyTextBox.Text = LeftEarSignalFrequency.ToString
                LeftEarSignalLevelTextBox.Text = LeftEarInitialSignalLevel.ToString
                LeftEarSignalPhaseTextBox.Text = LeftEarSignalPhase.ToString
                'we assume the signal at right ear would be 500 Hz tone with minimum level for tone signal
                ' (in case different SignalType was selected before)
                RightEarSignalFrequency = 500
                ' The right-ear placeholder values are written to both the fields and the boxes,
                ' and the boxes are locked, so the silent ear cannot be edited until another
                ' signal type is selected.
                RightEarSignalFrequencyTextBox.Text = RightEarSignalFrequency.ToString
                RightEarSignalFrequencyTextBox.ReadOnly = True
                RightEarInitialSignalLevel = MinLevelForSine
                RightEarSignalLevelTextBox.Text = RightEarInitialSignalLevel.ToString
                RightEarSignalLevelTextBox.ReadOnly = True
                RightEarSignalPhase = 0
                RightEarSignalPhaseTextBox.Text = RightEarSignalPhase.ToString()
                RightEarSignalPhaseTextBox.ReadOnly = True
                LeftEarSignalFrequencyTextBox.ReadOnly = False
                LeftEarSignalLevelTextBox.ReadOnly = False
                LeftEarSignalPhaseTextBox.ReadOnly = False
            End If

            If SignalTypeComboBox.SelectedIndex = 4 Then
                'the right ear signal is monaural (i.e. ear with monaural signal should be right)
                SignalType = 4
                ' SmR mirrors SmL with the ears swapped: the right boxes are unlocked and shown
                ' from their stored values, and the left ear is forced to the placeholder tone and
                ' locked.
                RightEarSignalPhaseTextBox.ReadOnly = False
                RightEarSignalLevelTextBox.ReadOnly = False
                RightEarSignalFrequencyTextBox.ReadOnly = False
                RightEarSignalFrequencyTextBox.Text = RightEarSignalFrequency.ToString
                RightEarSignalLevelTextBox.Text = RightEarInitialSignalLevel.ToString
                RightEarSignalPhaseTextBox.Text = RightEarSignalPhase.ToString
                'we assume the signal at left ear would be 500 Hz tone with minimum level for tone signal 
                ' (in case different SignalType was selected before)
                LeftEarSignalFrequency = 500
                LeftEarSignalFrequencyTextBox.Text = LeftEarSignalFrequency.ToString
                LeftEarSignalFrequencyTextBox.ReadOnly = True
                LeftEarInitialSignalLevel = MinLevelForSine
                LeftEarSignalLevelTextBox.Text = LeftEarInitialSignalLevel.ToString
                LeftEarSignalLevelTextBox.ReadOnly = True
                LeftEarSignalPhase = 0
                LeftEarSignalPhaseTextBox.Text = LeftEarSignalPhase.ToString()
                LeftEarSignalPhaseTextBox.ReadOnly = True
                ' The three right-ear boxes return to the idle colour here; the left-ear boxes
                ' were already reset at the top of the handler.
                RightEarSignalLevelTextBox.BackColor = System.Drawing.SystemColors.Control
                RightEarSignalFrequencyTextBox.BackColor = System.Drawing.SystemColors.Control
                RightEarSignalPhaseTextBox.BackColor = System.Drawing.SystemColors.Control
            End If
        End If


        '1.b. Left and right ear noisebands have the necessary interaural relatioship necessary in between.
        ' so this applies only for noise-bands as signals
        If ToneOrNoisebandAsSignalComboBox.SelectedIndex = 1 Then 'only noisband as signals is enabled

            ' The noiseband list has no Stheta entry, so its indices are shifted: index 2 maps to
            ' SignalType 3 and index 3 maps to SignalType 4. This keeps the SignalType values the
            ' same as in the tone case.
            If SignalTypeComboBox.SelectedIndex = 0 Then 'there are no restrictions for both noisebands
                ' For noiseband So the right ear's centre frequency, starting level and bandwidth
                ' are copied from the left and locked, so only the left-ear values can be changed.
                SignalType = 0
                LeftEarCFTextBox.ReadOnly = False
                StartingNoisebanLevelLETextBox.ReadOnly = False
                LeftEarSignalBandwidthTextBox.ReadOnly = False
                RightEarCF = LeftEarCF
                LeftEarCFTextBox.Text = LeftEarCF.ToString
                RightEarCFTextBox.Text = RightEarCF.ToString
                RightEarCFTextBox.ReadOnly = True
                StartingNoisebanLevelRE = StartingNoisebanLevelLE
                ' After the assignment above both levels are equal, so the left box shows the left
                ' value even though it reads the right-ear field.
                StartingNoisebanLevelLETextBox.Text = StartingNoisebanLevelRE.ToString
                StartingNoisebanLevelRETextBox.Text = StartingNoisebanLevelRE.ToString
                StartingNoisebanLevelRETextBox.ReadOnly = True
                RightEarSignalBandwidth = LeftEarSignalBandwidth
                LeftEarSignalBandwidthTextBox.Text = LeftEarSignalBandwidth.ToString
                RightEarSignalBandwidthTextBox.Text = RightEarSignalBandwidth.ToString
                RightEarSignalBandwidthTextBox.ReadOnly = True
                ' Also redisplays the stored right-ear noiseband delay and reselects the stored
                ' reversed-band index, so those controls match their fields after the switch.
                MicroSecondsTextBox.Text = RightEarSignalNoisebandDelay.ToString
                REReversedBandComboBox.SelectedIndex = REReversedBandIndex
            End If

            ' Noiseband Spi only unlocks the left centre-frequency box; every other noiseband
            ' field and box keeps its previous value and lock state.
            If SignalTypeComboBox.SelectedIndex = 1 Then
                SignalType = 1
                LeftEarCFTextBox.ReadOnly = False
            End If

            If SignalTypeComboBox.SelectedIndex = 2 Then
                'noiseband signal in the left ear only
                SignalType = 3
                LeftEarCFTextBox.ReadOnly = False
                ' The right-ear starting level is pinned to MinLevelForNoise and locked, while the
                ' centre-frequency and bandwidth boxes are left as they were.
                StartingNoisebanLevelRE = MinLevelForNoise
                StartingNoisebanLevelRETextBox.Text = StartingNoisebanLevelRE.ToString
                StartingNoisebanLevelRETextBox.ReadOnly = True
                StartingNoisebanLevelLETextBox.ReadOnly = False
            End If

            ' In noiseband SmR the right ear drives. The left centre frequency and bandwidth are
            ' copied from the right and locked, and the left starting level is pinned to
            ' MinLevelForNoise.
            If SignalTypeComboBox.SelectedIndex = 3 Then
                SignalType = 4
                LeftEarCF = RightEarCF
                LeftEarCFTextBox.Text = LeftEarCF.ToString
                RightEarCFTextBox.Text = RightEarCF.ToString
                LeftEarCFTextBox.ReadOnly = True
                RightEarSignalBandwidthTextBox.ReadOnly = False
                LeftEarSignalBandwidth = RightEarSignalBandwidth
                LeftEarSignalBandwidthTextBox.Text = LeftEarSignalBandwidth.ToString
                RightEarSignalBandwidthTextBox.Text = RightEarSignalBandwidth.ToString
                LeftEarSignalBandwidthTextBox.ReadOnly = True
                StartingNoisebanLevelLE = MinLevelForNoise
                StartingNoisebanLevelLETextBox.Text = StartingNoisebanLevelLE.ToString
                StartingNoisebanLevelLETextBox.ReadOnly = True
                StartingNoisebanLevelRETextBox.ReadOnly = False
            End If
        End If
        ' Clears any help text left by SignalTypeComboBox_MouseHover.
        HelpLabel.Text = ""
    End Sub

    ''' <summary>
    ''' Runs when the pointer leaves the box, so the typed phase is checked only at that moment, not
    ''' on each keystroke.
    ''' </summary>
    Private Sub RightEarSignalPhaseTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles RightEarSignalPhaseTextBox.MouseLeave
        'check for proper value for the Phase of the Right Ear Signal
        Dim RightEarSignalPh As Double
        HelpLabel.Text = ""

        Try
            RightEarSignalPh = Convert.ToDouble(DalroLix.CheckForComas(RightEarSignalPhaseTextBox.Text))
            ' The range is inclusive: 0 and 360 pass, while -1 or 360.5 is rejected with a message
            ' and the box set to two spaces. BMLD_1.RightEarSignalPhase keeps its previous value
            ' in that case.
            If RightEarSignalPh < 0 Or RightEarSignalPh > 360 Then
                RightEarSignalPhaseTextBox.Text = "  "
                MsgBox("Number (>=0 and <=360  expected!!", MsgBoxStyle.OkOnly, BMLD_1.Msg)
            Else
                BMLD_1.RightEarSignalPhase = RightEarSignalPh
                RightEarSignalPhaseTextBox.Text = DalroLix.CheckForComas(RightEarSignalPhaseTextBox.Text)
                ' The box ends up showing the stored Double's ToString form, so a typed "090" is
                ' shown as "90".
                RightEarSignalPhaseTextBox.Text = BMLD_1.RightEarSignalPhase.ToString()
            End If
        Catch
            RightEarSignalPhaseTextBox.Text = ""

        End Try
        ' Restores the idle colour whether the value was accepted, rejected or unparsable.
        RightEarSignalPhaseTextBox.BackColor = System.Drawing.SystemColors.Control

    End Sub

    ''' <summary>
    ''' Each masker index rewrites MaskerType and the masker fields. Indices 0 to 3 derive the right
    ''' ear from the left, while index 4 hands control to the right ear and silences the left.
    ''' </summary>
    Private Sub MaskerTypeComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MaskerTypeComboBox.SelectedIndexChanged
        'This procedure determines the right-ear masker 
        'parameters (centre frequency, bandwidth, level, and type of level measurement,
        ' PSD of the masker) if 
        'Masker Type was specified by the user


        Me.Refresh()

        ' No, Npi and Nu copy the same values; they differ only in that No keeps the right level
        ' and PSD boxes read-only, while Npi and Nu leave them editable.
        If MaskerTypeComboBox.SelectedIndex = 0 Then ' No
            'all right-ear masker parameters should be same as the left ear ones
            MaskerType = 0
            'right ear noise centre frequency is set the same as left ear one
            RightEarNBCentreFrequency = LeftEarNBCentreFrequency
            RightEarNBCentreFrequencyTextBox.Text = RightEarNBCentreFrequency.ToString
            RightEarNBCentreFrequencyTextBox.ReadOnly = True
            RightEarNBBandwidth = LeftEarNBBandwidth
            RightEarNBBandwidthTextBox.Text = RightEarNBBandwidth.ToString
            RightEarNBBandwidthTextBox.ReadOnly = False
            ' The right level-type combo is disabled and, at the end of the branch, set to the
            ' left combo's index, so both ears measure the masker level the same way.
            RightEarNoiseLevelTypeComboBox.Enabled = False
            RightEarNoiseLevel = LeftEarNoiseLevel
            RightEarNoiseLevelTextBox.Text = RightEarNoiseLevel.ToString
            RightEarNoiseLevelTextBox.ReadOnly = True
            RightEarPSDofNoise = LeftEarPSDofNoise
            RightEarPSDTextBox.Text = RightEarPSDofNoise.ToString
            RightEarPSDTextBox.ReadOnly = True
            LeftEarNoiseLevelTypeComboBox.Enabled = True
            ' Assigning a different index raises
            ' RightEarNoiseLevelTypeComboBox_SelectedIndexChanged at once. That handler resets the
            ' ReadOnly flags of both ears' level and PSD boxes, overriding the flags set above.
            ' Assigning the same index raises nothing.
            RightEarNoiseLevelTypeComboBox.SelectedIndex = LeftEarNoiseLevelTypeComboBox.SelectedIndex
        End If

        If MaskerTypeComboBox.SelectedIndex = 1 Then ' Npi
            ' (PSD should be the same for the two maskers.)
            MaskerType = 1
            RightEarNBCentreFrequency = LeftEarNBCentreFrequency
            RightEarNBCentreFrequencyTextBox.Text = RightEarNBCentreFrequency.ToString
            RightEarNBCentreFrequencyTextBox.ReadOnly = True
            RightEarNBBandwidth = LeftEarNBBandwidth
            RightEarNBBandwidthTextBox.Text = RightEarNBBandwidth.ToString
            RightEarNBBandwidthTextBox.ReadOnly = False
            RightEarNoiseLevelTypeComboBox.Enabled = False
            RightEarNoiseLevel = LeftEarNoiseLevel
            RightEarNoiseLevelTextBox.Text = RightEarNoiseLevel.ToString
            RightEarNoiseLevelTextBox.ReadOnly = False
            RightEarPSDofNoise = LeftEarPSDofNoise
            RightEarPSDTextBox.Text = RightEarPSDofNoise.ToString
            RightEarPSDTextBox.ReadOnly = False
            LeftEarNoiseLevelTypeComboBox.Enabled = True
            RightEarNoiseLevelTypeComboBox.SelectedIndex = LeftEarNoiseLevelTypeComboBox.SelectedIndex
        End If

        If MaskerTypeComboBox.SelectedIndex = 2 Then 'Nu - noise uncorrelated at the two ears
            'This means that PSD_L(f)=PSD_R(f) for all f
            MaskerType = 2
            RightEarNBCentreFrequency = LeftEarNBCentreFrequency
            RightEarNBCentreFrequencyTextBox.Text = RightEarNBCentreFrequency.ToString
            RightEarNBCentreFrequencyTextBox.ReadOnly = True
            RightEarNBBandwidth = LeftEarNBBandwidth
            RightEarNBBandwidthTextBox.Text = RightEarNBBandwidth.ToString
            RightEarNBBandwidthTextBox.ReadOnly = False
            RightEarNoiseLevelTypeComboBox.Enabled = False
            RightEarNoiseLevel = LeftEarNoiseLevel
            RightEarNoiseLevelTextBox.Text = RightEarNoiseLevel.ToString
            RightEarNoiseLevelTextBox.ReadOnly = False
            RightEarPSDofNoise = LeftEarPSDofNoise
            RightEarPSDTextBox.Text = RightEarPSDofNoise.ToString
            RightEarPSDTextBox.ReadOnly = False
            LeftEarNoiseLevelTypeComboBox.Enabled = True
            RightEarNoiseLevelTypeComboBox.SelectedIndex = LeftEarNoiseLevelTypeComboBox.SelectedIndex
        End If

        If MaskerTypeComboBox.SelectedIndex = 3 Then 'NmL - noise monaural, presented to the LEFT ear only
            MaskerType = 3
            'right ear noise centre frequency is set the same as left ear one,
            ' right ear noise level is set to the minimum level for noise
            RightEarNBCentreFrequency = LeftEarNBCentreFrequency
            RightEarNBCentreFrequencyTextBox.Text = RightEarNBCentreFrequency.ToString
            RightEarNBCentreFrequencyTextBox.ReadOnly = True
            RightEarNBBandwidth = LeftEarNBBandwidth
            RightEarNBBandwidthTextBox.Text = RightEarNBBandwidth.ToString
            RightEarNBBandwidthTextBox.ReadOnly = False
            RightEarNoiseLevelTypeComboBox.Enabled = False
            ' The right masker is made effectively silent by pinning its level to
            ' MinLevelForNoise, while its centre frequency and bandwidth still follow the left
            ' ear.
            RightEarNoiseLevel = MinLevelForNoise
            RightEarNoiseLevelTextBox.Text = RightEarNoiseLevel.ToString
            RightEarNoiseLevelTextBox.ReadOnly = True
            ' The PSD is the level minus 10·log10(bandwidth), rounded to one decimal; for example,
            ' a level of 40 with a bandwidth of 100 gives 40 − 20 = 20.0. A bandwidth of 0 makes
            ' Log10 return negative infinity, so the PSD becomes positive infinity.
            RightEarPSDofNoise = Math.Round(RightEarNoiseLevel - 10 * Math.Log10(RightEarNBBandwidth), 1)
            RightEarPSDTextBox.Text = RightEarPSDofNoise.ToString
            RightEarPSDTextBox.ReadOnly = True
            LeftEarNoiseLevelTypeComboBox.Enabled = True
            RightEarNoiseLevelTypeComboBox.SelectedIndex = LeftEarNoiseLevelTypeComboBox.SelectedIndex
        End If

        If MaskerTypeComboBox.SelectedIndex = 4 Then
            'NmR - noise monaural, presented to the right ear only

            MaskerType = 4
            'left ear masker level is set to the minimum level for noise and its parameters are disabled,
            ' the right ear masker parameters are enabled
            RightEarNBCentreFrequencyTextBox.Enabled = True
            RightEarNBCentreFrequencyTextBox.ReadOnly = False
            RightEarNoiseLevelTypeComboBox.Enabled = True
            RightEarNBBandwidthTextBox.ReadOnly = False
            ' The right level-type combo decides which right box is editable: index 0 (level)
            ' unlocks the level box, and any other index unlocks the PSD box.
            If RightEarNoiseLevelTypeComboBox.SelectedIndex = 0 Then
                RightEarNoiseLevelTextBox.ReadOnly = False
                RightEarPSDTextBox.ReadOnly = True
            Else
                RightEarNoiseLevelTextBox.ReadOnly = True
                RightEarPSDTextBox.ReadOnly = False
            End If
            ' The left masker is expressed as a level, so its PSD below is derived from
            ' MinLevelForNoise and the left bandwidth by the same formula as the NmL right ear.
            ' The level and PSD are written explicitly after this assignment, so they hold
            ' whatever runs when the index changes.
            LeftEarNoiseLevelTypeComboBox.SelectedIndex = 0 'measured as level
            LeftEarNoiseLevel = MinLevelForNoise
            LeftEarNoiseLevelTextBox.Text = LeftEarNoiseLevel.ToString
            LeftEarPSDofNoise = Math.Round(LeftEarNoiseLevel - 10 * Math.Log10(LeftEarNBBandwidth), 1)
            LeftEarPSDTextBox.Text = LeftEarPSDofNoise.ToString
            LeftEarPSDTextBox.ReadOnly = True

            ' All left masker inputs are locked and the left level-type combo is disabled, so the
            ' silent ear cannot be edited until another masker type is chosen.
            LeftEarNBCentreFrequencyTextBox.ReadOnly = True
            LeftEarNBBandwidthTextBox.ReadOnly = True
            LeftEarNoiseLevelTextBox.ReadOnly = True
            LeftEarPSDTextBox.ReadOnly = True
            LeftEarNoiseLevelTypeComboBox.Enabled = False
            RightEarNoiseLevelTextBox.BackColor = System.Drawing.SystemColors.Control
            RightEarPSDTextBox.BackColor = System.Drawing.SystemColors.Control
            RightEarNBBandwidthTextBox.BackColor = System.Drawing.SystemColors.Control
            RightEarNBCentreFrequencyTextBox.BackColor = System.Drawing.SystemColors.Control
        End If
        HelpLabel.Text = ""
    End Sub

    ''' <summary>
    ''' Makes exactly one of the two right-ear level boxes editable and locks both left-ear boxes
    ''' for either index. It also runs when MaskerTypeComboBox_SelectedIndexChanged assigns a new
    ''' index to this combo. An index of -1 changes nothing but the help text.
    ''' </summary>
    Private Sub RightEarNoiseLevelTypeComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RightEarNoiseLevelTypeComboBox.SelectedIndexChanged
        If RightEarNoiseLevelTypeComboBox.SelectedIndex = 0 Then 'Index 0 corresponds to the LEVEL measurement of NL
            RightEarPSDTextBox.ReadOnly = True
            RightEarNoiseLevelTextBox.ReadOnly = False
            LeftEarPSDTextBox.ReadOnly = True
            LeftEarNoiseLevelTextBox.ReadOnly = True
        End If

        If RightEarNoiseLevelTypeComboBox.SelectedIndex = 1 Then 'Index 1 corresponds to the PSD measurement of NL 
            ' RightEarNoiseLevel is measured as PSD (spectrum level)
            RightEarPSDTextBox.ReadOnly = False
            RightEarNoiseLevelTextBox.ReadOnly = True
            LeftEarPSDTextBox.ReadOnly = True
            LeftEarNoiseLevelTextBox.ReadOnly = True
        End If
        HelpLabel.Text = ""
    End Sub

    Private Sub MaskingTypeComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MaskingTypeComboBox.SelectedIndexChanged
        'This procedure determines the value for the variable MaskingType, depending on the
        ' type of masking selected by the user.
        If MaskingTypeComboBox.SelectedIndex = 0 Then SignalDelayAheadMaskerLabel.Text = "Signal delay:" 'simultaneaous masking
        ' Each of the three choices sets the same caption on the delay label.
        If MaskingTypeComboBox.SelectedIndex = 1 Then SignalDelayAheadMaskerLabel.Text = "Signal delay:" 'forward masking 
        If MaskingTypeComboBox.SelectedIndex = 2 Then SignalDelayAheadMaskerLabel.Text = "Signal delay:" 'backward masking
        ' MaskingType holds the index as text, so "2" means backward masking, and an empty
        ' selection (index -1) stores "-1".
        BMLD_1.MaskingType = CStr(MaskingTypeComboBox.SelectedIndex)
        HelpLabel.Text = ""
    End Sub

    ''' <summary>
    ''' Highlights the box in the window colour while the help is shown; the MouseLeave handler
    ''' restores the idle colour.
    ''' </summary>
    Private Sub SignalDelayAheadMaskerTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles SignalDelayAheadMaskerTextBox.MouseHover
        SignalDelayAheadMaskerTextBox.BackColor = System.Drawing.SystemColors.Window
        HelpLabel.Text = "When SIMULTANEOUS is selected for Masking type," & vbNewLine & _
        "this determines the time delay between the onset of" & vbNewLine & _
        "the masker and the onset of the signal, in ms. " & vbNewLine & _
        "When FORWARD is selected, this determines the time" & vbNewLine & _
        "between the end of the masker and the start of the" & vbNewLine & _
        "signal, in ms. When BACKWARD is selected, this" & vbNewLine & _
        "determines the time between the end of the signal" & vbNewLine & _
        "and the start of the masker, in ms."
    End Sub

    ''' <summary>
    ''' StartTime receives the masker duration and EndTime the signal duration, despite their names.
    ''' </summary>
    Private Sub SignalDelayAheadMaskerTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SignalDelayAheadMaskerTextBox.MouseLeave
        ' this procedure check for proper value of the time interval between MaskerOnset and signal Presentation 
        Dim StartTime As Double = 0
        Dim EndTime As Double = 0
        Dim SignalDelay As Double = 0
        Dim SignalDelayAheadMaskerTemp As Double
        HelpLabel.Text = ""

        ' And does not short-circuit, so both TryParse calls always run. The check passes only
        ' when both duration boxes are non-empty and numeric.
        If MaskerDurationTextBox.Text <> "" And SignalDurationTextBox.Text <> "" _
            And Double.TryParse(DalroLix.CheckForComas(MaskerDurationTextBox.Text), StartTime) _
            And Double.TryParse(DalroLix.CheckForComas(SignalDurationTextBox.Text), EndTime) Then
            If StartTime <> EndTime Then 'Forward and backward masking are allowed when SignalDurationText.text<>maskerdurationtext.text

                ' The allowed delay is the masker duration minus the signal duration; for example,
                ' a masker of 500 and a signal of 300 allow a delay from 0 to 200 inclusive.
                SignalDelay = StartTime - EndTime
                Try
                    ' Non-numeric text throws here, and the Catch blanks the box without a
                    ' message, leaving BMLD_1.SignalDelayAheadMasker unchanged.
                    SignalDelayAheadMaskerTemp = Convert.ToDouble(DalroLix.CheckForComas(SignalDelayAheadMaskerTextBox.Text))

                    If SignalDelayAheadMaskerTemp < 0 Or SignalDelayAheadMaskerTemp > SignalDelay Then
                        SignalDelayAheadMaskerTextBox.Text = ""
                        MsgBox("Number >=0 and <= " & SignalDelay.ToString & " is expected!!", MsgBoxStyle.OkOnly, BMLD_1.Msg)
                    Else 'put in variabe the ok value of the signal delay
                        BMLD_1.SignalDelayAheadMasker = SignalDelayAheadMaskerTemp
                        ' The box is rewritten with the CheckForComas form of the typed text
                        ' rather than the parsed number.
                        SignalDelayAheadMaskerTextBox.Text = DalroLix.CheckForComas(SignalDelayAheadMaskerTextBox.Text)
                    End If

                Catch
                    SignalDelayAheadMaskerTextBox.Text = ""
                End Try
            Else

                ' Equal durations leave no room for a delay, so the delay is forced to 0 in both
                ' the box and the field.
                SignalDelayAheadMaskerTextBox.Text = "0"
                BMLD_1.SignalDelayAheadMasker = 0
            End If
        Else
            ' Without both durations the delay cannot be bounded, so the entry is discarded and
            ' the user is asked to fill in the durations first.
            SignalDelayAheadMaskerTextBox.Text = ""
            MsgBox("Specify first masker and signal duration!")
        End If
        HelpLabel.Text = ""
        ' Restores the idle colour set by SignalDelayAheadMaskerTextBox_MouseHover.
        SignalDelayAheadMaskerTextBox.BackColor = System.Drawing.SystemColors.Control
    End Sub

    Private Sub MaskingTypeComboBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaskingTypeComboBox.MouseHover
        ' The three entries follow the combo's index order, which
        ' MaskingTypeComboBox_SelectedIndexChanged stores as MaskingType.
        HelpLabel.Text = "SIMULTANEOUS - stands for simultaneous masking," & vbNewLine & _
        "FORWARD   - for forward masking," & vbNewLine & _
        "BACKWARD  - for backward masking."
    End Sub

    Private Sub MaskingTypeComboBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaskingTypeComboBox.MouseLeave
        HelpLabel.Text = ""
    End Sub

    Private Sub SignalTypeComboBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles SignalTypeComboBox.MouseHover
        ' The noiseband help omits Stheta, matching the shifted index mapping in
        ' SignalTypeComboBox_SelectedIndexChanged. When neither tone nor noiseband is selected,
        ' HelpLabel keeps its current text.
        If ToneOrNoisebandAsSignalComboBox.SelectedIndex = 0 Then
            HelpLabel.Text = "So (signal the same at the two ears) " & vbNewLine & _
                "Spi (phase difference of 180 degs between ears)" & vbNewLine & _
                "Stheta (phase difference of theta between the two ears)" & vbNewLine & _
                "SmL (signal monaural, presented to the left ear only)" & vbNewLine & _
                "SmR (signal monaural, presented to the right ear only)"
        End If
        If ToneOrNoisebandAsSignalComboBox.SelectedIndex = 1 Then
            HelpLabel.Text = "So (signal the same at the two ears) " & vbNewLine & _
            "Spi (phase difference of 180 degs between ears)" & vbNewLine & _
            "SmL (signal monaural, presented to the left ear only)" & vbNewLine & _
            "SmR (signal monaural, presented to the right ear only)"
        End If
    End Sub

    Private Sub SignalTypeComboBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SignalTypeComboBox.MouseLeave
        HelpLabel.Text = ""
    End Sub

    Private Sub MaskerTypeComboBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaskerTypeComboBox.MouseHover
        ' The lines follow masker indices 0 to 4 in the order
        ' MaskerTypeComboBox_SelectedIndexChanged handles them.
        HelpLabel.Text = "No (masker the same at the two ears)" & vbNewLine & _
        "Npi (phase difference of 180 degs between ears, i.e. the noise" & vbNewLine & _
        "waveform is inverted at one ear relative to that in the other ear)" & vbNewLine & _
        "Nu (noise uncorrelated at the two ears)" & vbNewLine & _
        "NmL (noise monaural, presented to the left ear only)" & vbNewLine & _
        "NmR (noise monaural, presented to the right ear only)"
    End Sub

    ''' <summary>
    ''' Clears the help text shown by MaskerTypeComboBox_MouseHover.
    ''' </summary>
    Private Sub MaskerTypeComboBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaskerTypeComboBox.MouseLeave
        HelpLabel.Text = ""
    End Sub
End Class
