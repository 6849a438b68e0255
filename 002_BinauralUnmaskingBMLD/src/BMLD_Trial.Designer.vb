Partial Class BMLD_Trial
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BMLD_Trial))
        Me.HelpGroupBox = New System.Windows.Forms.GroupBox
        Me.HelpLabel = New System.Windows.Forms.Label
        Me.InitialDataGroupBox = New System.Windows.Forms.GroupBox
        Me.ToneOrNoisebandAsSignalComboBox = New System.Windows.Forms.ComboBox
        Me.MaskingTypeComboBox = New System.Windows.Forms.ComboBox
        Me.MaskingTypeLabel = New System.Windows.Forms.Label
        Me.ToneOrNoiseAsSignalLabel = New System.Windows.Forms.Label
        Me.SubjectTextBox = New System.Windows.Forms.TextBox
        Me.SubjectLabel = New System.Windows.Forms.Label
        Me.SignalTypeLabel = New System.Windows.Forms.Label
        Me.MaskerTypeComboBox = New System.Windows.Forms.ComboBox
        Me.SignalTypeComboBox = New System.Windows.Forms.ComboBox
        Me.MaskerTypeLabel = New System.Windows.Forms.Label
        Me.LeftEarSignalGroupBox = New System.Windows.Forms.GroupBox
        Me.DegLabel = New System.Windows.Forms.Label
        Me.LeftEarSignalPhaseTextBox = New System.Windows.Forms.TextBox
        Me.StartingSignalPhaseLabel = New System.Windows.Forms.Label
        Me.LeftEarSignalLevelLabel = New System.Windows.Forms.Label
        Me.dBSPLLabel1 = New System.Windows.Forms.Label
        Me.HzLabel1 = New System.Windows.Forms.Label
        Me.LeftEarSignalLevelTextBox = New System.Windows.Forms.TextBox
        Me.LeftEarSignalFrequencyTextBox = New System.Windows.Forms.TextBox
        Me.SignalFrequencyLabel = New System.Windows.Forms.Label
        Me.MethodGroupBox = New System.Windows.Forms.GroupBox
        Me.FREEZ = New System.Windows.Forms.CheckBox
        Me.MainMaskingLabel = New System.Windows.Forms.Label
        Me.MainPictureBox = New System.Windows.Forms.PictureBox
        Me.NoOfTurnpointsComboBox = New System.Windows.Forms.ComboBox
        Me.NoOfTurnpointsLabel = New System.Windows.Forms.Label
        Me.DecisionComboBox = New System.Windows.Forms.ComboBox
        Me.DecisionLabel = New System.Windows.Forms.Label
        Me.MethodLabel = New System.Windows.Forms.Label
        Me.MethodComboBox = New System.Windows.Forms.ComboBox
        Me.TimingGroupBox = New System.Windows.Forms.GroupBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.SignalDelayAheadMaskerTextBox = New System.Windows.Forms.TextBox
        Me.SignalDelayAheadMaskerLabel = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.RampTextBox = New System.Windows.Forms.TextBox
        Me.MaskerSignalRiseDecayTimeLabel = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.MaskerDurationTextBox = New System.Windows.Forms.TextBox
        Me.MaskerDurationLabel = New System.Windows.Forms.Label
        Me.SLabel2 = New System.Windows.Forms.Label
        Me.SLabel1 = New System.Windows.Forms.Label
        Me.BMLDisiTextBox = New System.Windows.Forms.TextBox
        Me.SignalDurationTextBox = New System.Windows.Forms.TextBox
        Me.BMLDisiLabel = New System.Windows.Forms.Label
        Me.SignalDurationLabel = New System.Windows.Forms.Label
        Me.LENBGroupBox = New System.Windows.Forms.GroupBox
        Me.LeftEarTotalNoiseLevelLabel = New System.Windows.Forms.Label
        Me.dBSPLLabel2 = New System.Windows.Forms.Label
        Me.LeftEarNoiseLevelTextBox = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.LeftEarNBBandwidthTextBox = New System.Windows.Forms.TextBox
        Me.LeftEarBandwidthLabel = New System.Windows.Forms.Label
        Me.LeftEarNBCentreFrequencyLabel = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.LeftEarNBCentreFrequencyTextBox = New System.Windows.Forms.TextBox
        Me.LeftEarNoiseLevelSpecificationLabel = New System.Windows.Forms.Label
        Me.LeftEarNoiseLevelTypeComboBox = New System.Windows.Forms.ComboBox
        Me.dBPerHzLabel = New System.Windows.Forms.Label
        Me.LeftEarPSDTextBox = New System.Windows.Forms.TextBox
        Me.LeftEarPSDLabel = New System.Windows.Forms.Label
        Me.RightEarSignalGroupBox = New System.Windows.Forms.GroupBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.RightEarSignalPhaseTextBox = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.SignalFreequencyLabel = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.RightEarSignalLevelTextBox = New System.Windows.Forms.TextBox
        Me.RightEarSignalFrequencyTextBox = New System.Windows.Forms.TextBox
        Me.RightEarSignalFrequenctLabel = New System.Windows.Forms.Label
        Me.RENBGroupBox = New System.Windows.Forms.GroupBox
        Me.RightEarTotalNoiseLevelLabel = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.RightEarNoiseLevelTextBox = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.RightEarNBBandwidthTextBox = New System.Windows.Forms.TextBox
        Me.RightEarBandwidthLabel = New System.Windows.Forms.Label
        Me.RightEarCentreFrequencyLabel = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.RightEarNBCentreFrequencyTextBox = New System.Windows.Forms.TextBox
        Me.RightEarNoiseLevelTypeComboBox = New System.Windows.Forms.ComboBox
        Me.RightEarLevelSpecificationLabel = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.RightEarPSDTextBox = New System.Windows.Forms.TextBox
        Me.RightEarPSDLabel = New System.Windows.Forms.Label
        Me.SaveInDtataButton = New System.Windows.Forms.Button
        Me.LoadInDataButton = New System.Windows.Forms.Button
        Me.BMLDStartButton = New System.Windows.Forms.Button
        Me.ControlButtonsGroupBox = New System.Windows.Forms.GroupBox
        Me.BackButton = New System.Windows.Forms.Button
        Me.MButton12 = New System.Windows.Forms.Button
        Me.MButton11 = New System.Windows.Forms.Button
        Me.MButton10 = New System.Windows.Forms.Button
        Me.MButton9 = New System.Windows.Forms.Button
        Me.MButton8 = New System.Windows.Forms.Button
        Me.MButton7 = New System.Windows.Forms.Button
        Me.MButton6 = New System.Windows.Forms.Button
        Me.MButton5 = New System.Windows.Forms.Button
        Me.MButton4 = New System.Windows.Forms.Button
        Me.MButton3 = New System.Windows.Forms.Button
        Me.MButton2 = New System.Windows.Forms.Button
        Me.MButton1 = New System.Windows.Forms.Button
        Me.LeftEarNoiseBandGroupBox = New System.Windows.Forms.GroupBox
        Me.HZLabel20 = New System.Windows.Forms.Label
        Me.LeftEarSignalBandwidthTextBox = New System.Windows.Forms.TextBox
        Me.LeftEarSignalBandwidthLabel = New System.Windows.Forms.Label
        Me.LEStartingNoisebanLevelLabel = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.HzLabel21 = New System.Windows.Forms.Label
        Me.StartingNoisebanLevelLETextBox = New System.Windows.Forms.TextBox
        Me.LeftEarCFTextBox = New System.Windows.Forms.TextBox
        Me.LefEarNoisebandCFLabel = New System.Windows.Forms.Label
        Me.RightEarNoiseBandGroupBox = New System.Windows.Forms.GroupBox
        Me.REReversedBandComboBox = New System.Windows.Forms.ComboBox
        Me.REReverseNoisebandLabel = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.RightEarSignalBandwidthTextBox = New System.Windows.Forms.TextBox
        Me.RightEarSignalBandwidthLabel = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.RightEarSignalNoisebandDelayTextBox = New System.Windows.Forms.TextBox
        Me.REStartingNoisebanLevelLabel = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.StartingNoisebanLevelRETextBox = New System.Windows.Forms.TextBox
        Me.RightEarCFTextBox = New System.Windows.Forms.TextBox
        Me.RightEarNoisebandCFLabel = New System.Windows.Forms.Label
        Me.RENoisebandDelayLabel = New System.Windows.Forms.Label
        Me.MicroSecondsTextBox = New System.Windows.Forms.TextBox
        Me.ByLabel = New System.Windows.Forms.Label
        Me.ProbeTypeComboBox = New System.Windows.Forms.ComboBox
        Me.NoiseSignalTypeLabel = New System.Windows.Forms.Label
        Me.MicroSecLabel = New System.Windows.Forms.Label
        Me.HelpGroupBox.SuspendLayout()
        Me.InitialDataGroupBox.SuspendLayout()
        Me.LeftEarSignalGroupBox.SuspendLayout()
        Me.MethodGroupBox.SuspendLayout()
        CType(Me.MainPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TimingGroupBox.SuspendLayout()
        Me.LENBGroupBox.SuspendLayout()
        Me.RightEarSignalGroupBox.SuspendLayout()
        Me.RENBGroupBox.SuspendLayout()
        Me.ControlButtonsGroupBox.SuspendLayout()
        Me.LeftEarNoiseBandGroupBox.SuspendLayout()
        Me.RightEarNoiseBandGroupBox.SuspendLayout()
        Me.SuspendLayout()
        'HelpGroupBox
        Me.HelpGroupBox.Controls.Add(Me.HelpLabel)
        Me.HelpGroupBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.HelpGroupBox.Location = New System.Drawing.Point(359, 5)
        Me.HelpGroupBox.Name = "HelpGroupBox"
        Me.HelpGroupBox.Size = New System.Drawing.Size(350, 138)
        Me.HelpGroupBox.TabIndex = 7
        Me.HelpGroupBox.TabStop = False
        Me.HelpGroupBox.Text = "Pocket help"
        'HelpLabel
        Me.HelpLabel.AutoSize = True
        Me.HelpLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.HelpLabel.Location = New System.Drawing.Point(6, 15)
        Me.HelpLabel.Name = "HelpLabel"
        Me.HelpLabel.Size = New System.Drawing.Size(124, 15)
        Me.HelpLabel.TabIndex = 5
        Me.HelpLabel.Text = "                                       "
        Me.HelpLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'InitialDataGroupBox
        Me.InitialDataGroupBox.Controls.Add(Me.ToneOrNoisebandAsSignalComboBox)
        Me.InitialDataGroupBox.Controls.Add(Me.MaskingTypeComboBox)
        Me.InitialDataGroupBox.Controls.Add(Me.MaskingTypeLabel)
        Me.InitialDataGroupBox.Controls.Add(Me.ToneOrNoiseAsSignalLabel)
        Me.InitialDataGroupBox.Controls.Add(Me.SubjectTextBox)
        Me.InitialDataGroupBox.Controls.Add(Me.SubjectLabel)
        Me.InitialDataGroupBox.Controls.Add(Me.SignalTypeLabel)
        Me.InitialDataGroupBox.Controls.Add(Me.MaskerTypeComboBox)
        Me.InitialDataGroupBox.Controls.Add(Me.SignalTypeComboBox)
        Me.InitialDataGroupBox.Controls.Add(Me.MaskerTypeLabel)
        Me.InitialDataGroupBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.InitialDataGroupBox.Location = New System.Drawing.Point(13, 5)
        Me.InitialDataGroupBox.Name = "InitialDataGroupBox"
        Me.InitialDataGroupBox.Size = New System.Drawing.Size(340, 138)
        Me.InitialDataGroupBox.TabIndex = 6
        Me.InitialDataGroupBox.TabStop = False
        Me.InitialDataGroupBox.Text = "Initial  data"
        'ToneOrNoisebandAsSignalComboBox
        Me.ToneOrNoisebandAsSignalComboBox.BackColor = System.Drawing.SystemColors.Control
        Me.ToneOrNoisebandAsSignalComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ToneOrNoisebandAsSignalComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ToneOrNoisebandAsSignalComboBox.FormattingEnabled = True
        Me.ToneOrNoisebandAsSignalComboBox.Items.AddRange(New Object() {"TONE", "NOISE"})
        Me.ToneOrNoisebandAsSignalComboBox.Location = New System.Drawing.Point(270, 43)
        Me.ToneOrNoisebandAsSignalComboBox.Name = "ToneOrNoisebandAsSignalComboBox"
        Me.ToneOrNoisebandAsSignalComboBox.Size = New System.Drawing.Size(62, 24)
        Me.ToneOrNoisebandAsSignalComboBox.TabIndex = 97
        'MaskingTypeComboBox
        Me.MaskingTypeComboBox.BackColor = System.Drawing.SystemColors.Control
        Me.MaskingTypeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.MaskingTypeComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.MaskingTypeComboBox.FormattingEnabled = True
        Me.MaskingTypeComboBox.Items.AddRange(New Object() {"SIMULTANEOUS", "FORWARD", "BACKWARD"})
        Me.MaskingTypeComboBox.Location = New System.Drawing.Point(156, 76)
        Me.MaskingTypeComboBox.Name = "MaskingTypeComboBox"
        Me.MaskingTypeComboBox.Size = New System.Drawing.Size(175, 24)
        Me.MaskingTypeComboBox.TabIndex = 95
        'MaskingTypeLabel
        Me.MaskingTypeLabel.AutoSize = True
        Me.MaskingTypeLabel.Location = New System.Drawing.Point(54, 79)
        Me.MaskingTypeLabel.Name = "MaskingTypeLabel"
        Me.MaskingTypeLabel.Size = New System.Drawing.Size(91, 16)
        Me.MaskingTypeLabel.TabIndex = 94
        Me.MaskingTypeLabel.Text = "Masking type:"
        'ToneOrNoiseAsSignalLabel
        Me.ToneOrNoiseAsSignalLabel.AutoSize = True
        Me.ToneOrNoiseAsSignalLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ToneOrNoiseAsSignalLabel.Location = New System.Drawing.Point(74, 47)
        Me.ToneOrNoiseAsSignalLabel.Name = "ToneOrNoiseAsSignalLabel"
        Me.ToneOrNoiseAsSignalLabel.Size = New System.Drawing.Size(182, 16)
        Me.ToneOrNoiseAsSignalLabel.TabIndex = 96
        Me.ToneOrNoiseAsSignalLabel.Text = "Tone or noiseband as signal:"
        'SubjectTextBox
        Me.SubjectTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.SubjectTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.SubjectTextBox.Location = New System.Drawing.Point(159, 15)
        Me.SubjectTextBox.Name = "SubjectTextBox"
        Me.SubjectTextBox.Size = New System.Drawing.Size(173, 22)
        Me.SubjectTextBox.TabIndex = 6
        'SubjectLabel
        Me.SubjectLabel.AutoSize = True
        Me.SubjectLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.SubjectLabel.Location = New System.Drawing.Point(43, 18)
        Me.SubjectLabel.Name = "SubjectLabel"
        Me.SubjectLabel.Size = New System.Drawing.Size(96, 16)
        Me.SubjectLabel.TabIndex = 0
        Me.SubjectLabel.Text = "Subject  name:"
        'SignalTypeLabel
        Me.SignalTypeLabel.AutoSize = True
        Me.SignalTypeLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.SignalTypeLabel.Location = New System.Drawing.Point(8, 109)
        Me.SignalTypeLabel.Name = "SignalTypeLabel"
        Me.SignalTypeLabel.Size = New System.Drawing.Size(78, 16)
        Me.SignalTypeLabel.TabIndex = 90
        Me.SignalTypeLabel.Text = "Signal type:"
        'MaskerTypeComboBox
        Me.MaskerTypeComboBox.BackColor = System.Drawing.SystemColors.Control
        Me.MaskerTypeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.MaskerTypeComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.MaskerTypeComboBox.FormattingEnabled = True
        Me.MaskerTypeComboBox.Items.AddRange(New Object() {"No", "Npi", "Nu", "NmL", "NmR"})
        Me.MaskerTypeComboBox.Location = New System.Drawing.Point(270, 107)
        Me.MaskerTypeComboBox.Name = "MaskerTypeComboBox"
        Me.MaskerTypeComboBox.Size = New System.Drawing.Size(62, 24)
        Me.MaskerTypeComboBox.TabIndex = 93
        'SignalTypeComboBox
        Me.SignalTypeComboBox.BackColor = System.Drawing.SystemColors.Control
        Me.SignalTypeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SignalTypeComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.SignalTypeComboBox.FormattingEnabled = True
        Me.SignalTypeComboBox.Items.AddRange(New Object() {"So", "Spi", "Stheta", "SmL", "SmR"})
        Me.SignalTypeComboBox.Location = New System.Drawing.Point(92, 106)
        Me.SignalTypeComboBox.Name = "SignalTypeComboBox"
        Me.SignalTypeComboBox.Size = New System.Drawing.Size(80, 24)
        Me.SignalTypeComboBox.TabIndex = 92
        'MaskerTypeLabel
        Me.MaskerTypeLabel.AutoSize = True
        Me.MaskerTypeLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.MaskerTypeLabel.Location = New System.Drawing.Point(182, 111)
        Me.MaskerTypeLabel.Name = "MaskerTypeLabel"
        Me.MaskerTypeLabel.Size = New System.Drawing.Size(85, 16)
        Me.MaskerTypeLabel.TabIndex = 91
        Me.MaskerTypeLabel.Text = "Masker type:"
        'LeftEarSignalGroupBox
        Me.LeftEarSignalGroupBox.Controls.Add(Me.DegLabel)
        Me.LeftEarSignalGroupBox.Controls.Add(Me.LeftEarSignalPhaseTextBox)
        Me.LeftEarSignalGroupBox.Controls.Add(Me.StartingSignalPhaseLabel)
        Me.LeftEarSignalGroupBox.Controls.Add(Me.LeftEarSignalLevelLabel)
        Me.LeftEarSignalGroupBox.Controls.Add(Me.dBSPLLabel1)
        Me.LeftEarSignalGroupBox.Controls.Add(Me.HzLabel1)
        Me.LeftEarSignalGroupBox.Controls.Add(Me.LeftEarSignalLevelTextBox)
        Me.LeftEarSignalGroupBox.Controls.Add(Me.LeftEarSignalFrequencyTextBox)
        Me.LeftEarSignalGroupBox.Controls.Add(Me.SignalFrequencyLabel)
        Me.LeftEarSignalGroupBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LeftEarSignalGroupBox.Location = New System.Drawing.Point(13, 143)
        Me.LeftEarSignalGroupBox.Name = "LeftEarSignalGroupBox"
        Me.LeftEarSignalGroupBox.Size = New System.Drawing.Size(340, 108)
        Me.LeftEarSignalGroupBox.TabIndex = 8
        Me.LeftEarSignalGroupBox.TabStop = False
        Me.LeftEarSignalGroupBox.Text = "Left ear signal"
        'DegLabel
        Me.DegLabel.AutoSize = True
        Me.DegLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DegLabel.Location = New System.Drawing.Point(251, 80)
        Me.DegLabel.Name = "DegLabel"
        Me.DegLabel.Size = New System.Drawing.Size(39, 18)
        Me.DegLabel.TabIndex = 15
        Me.DegLabel.Text = "Deg."
        'LeftEarSignalPhaseTextBox
        Me.LeftEarSignalPhaseTextBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.LeftEarSignalPhaseTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.LeftEarSignalPhaseTextBox.Location = New System.Drawing.Point(186, 78)
        Me.LeftEarSignalPhaseTextBox.Name = "LeftEarSignalPhaseTextBox"
        Me.LeftEarSignalPhaseTextBox.Size = New System.Drawing.Size(72, 22)
        Me.LeftEarSignalPhaseTextBox.TabIndex = 14
        'StartingSignalPhaseLabel
        Me.StartingSignalPhaseLabel.Location = New System.Drawing.Point(5, 81)
        Me.StartingSignalPhaseLabel.MaximumSize = New System.Drawing.Size(170, 16)
        Me.StartingSignalPhaseLabel.MinimumSize = New System.Drawing.Size(170, 16)
        Me.StartingSignalPhaseLabel.Name = "StartingSignalPhaseLabel"
        Me.StartingSignalPhaseLabel.Size = New System.Drawing.Size(170, 16)
        Me.StartingSignalPhaseLabel.TabIndex = 13
        Me.StartingSignalPhaseLabel.Text = "Signal  phase (LE):"
        Me.StartingSignalPhaseLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'LeftEarSignalLevelLabel
        Me.LeftEarSignalLevelLabel.Location = New System.Drawing.Point(5, 50)
        Me.LeftEarSignalLevelLabel.MaximumSize = New System.Drawing.Size(170, 16)
        Me.LeftEarSignalLevelLabel.MinimumSize = New System.Drawing.Size(170, 16)
        Me.LeftEarSignalLevelLabel.Name = "LeftEarSignalLevelLabel"
        Me.LeftEarSignalLevelLabel.Size = New System.Drawing.Size(170, 16)
        Me.LeftEarSignalLevelLabel.TabIndex = 4
        Me.LeftEarSignalLevelLabel.Text = "Starting signal  level (LE):"
        Me.LeftEarSignalLevelLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'dBSPLLabel1
        Me.dBSPLLabel1.AutoSize = True
        Me.dBSPLLabel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.dBSPLLabel1.Location = New System.Drawing.Point(251, 49)
        Me.dBSPLLabel1.Name = "dBSPLLabel1"
        Me.dBSPLLabel1.Size = New System.Drawing.Size(55, 18)
        Me.dBSPLLabel1.TabIndex = 12
        Me.dBSPLLabel1.Text = "dB SPL"
        'HzLabel1
        Me.HzLabel1.AutoSize = True
        Me.HzLabel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.HzLabel1.Location = New System.Drawing.Point(251, 18)
        Me.HzLabel1.Name = "HzLabel1"
        Me.HzLabel1.Size = New System.Drawing.Size(26, 18)
        Me.HzLabel1.TabIndex = 9
        Me.HzLabel1.Text = "Hz"
        'LeftEarSignalLevelTextBox
        Me.LeftEarSignalLevelTextBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.LeftEarSignalLevelTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.LeftEarSignalLevelTextBox.Location = New System.Drawing.Point(186, 47)
        Me.LeftEarSignalLevelTextBox.Name = "LeftEarSignalLevelTextBox"
        Me.LeftEarSignalLevelTextBox.Size = New System.Drawing.Size(72, 22)
        Me.LeftEarSignalLevelTextBox.TabIndex = 8
        'LeftEarSignalFrequencyTextBox
        Me.LeftEarSignalFrequencyTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.LeftEarSignalFrequencyTextBox.Location = New System.Drawing.Point(186, 16)
        Me.LeftEarSignalFrequencyTextBox.Name = "LeftEarSignalFrequencyTextBox"
        Me.LeftEarSignalFrequencyTextBox.Size = New System.Drawing.Size(72, 22)
        Me.LeftEarSignalFrequencyTextBox.TabIndex = 5
        'SignalFrequencyLabel
        Me.SignalFrequencyLabel.AutoSize = True
        Me.SignalFrequencyLabel.ForeColor = System.Drawing.SystemColors.InfoText
        Me.SignalFrequencyLabel.Location = New System.Drawing.Point(35, 20)
        Me.SignalFrequencyLabel.Name = "SignalFrequencyLabel"
        Me.SignalFrequencyLabel.Size = New System.Drawing.Size(141, 16)
        Me.SignalFrequencyLabel.TabIndex = 1
        Me.SignalFrequencyLabel.Text = "Signal  frequency (LE):"
        Me.SignalFrequencyLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'MethodGroupBox
        Me.MethodGroupBox.Controls.Add(Me.FREEZ)
        Me.MethodGroupBox.Controls.Add(Me.MainMaskingLabel)
        Me.MethodGroupBox.Controls.Add(Me.MainPictureBox)
        Me.MethodGroupBox.Controls.Add(Me.NoOfTurnpointsComboBox)
        Me.MethodGroupBox.Controls.Add(Me.NoOfTurnpointsLabel)
        Me.MethodGroupBox.Controls.Add(Me.DecisionComboBox)
        Me.MethodGroupBox.Controls.Add(Me.DecisionLabel)
        Me.MethodGroupBox.Controls.Add(Me.MethodLabel)
        Me.MethodGroupBox.Controls.Add(Me.MethodComboBox)
        Me.MethodGroupBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.MethodGroupBox.Location = New System.Drawing.Point(359, 373)
        Me.MethodGroupBox.Name = "MethodGroupBox"
        Me.MethodGroupBox.Size = New System.Drawing.Size(350, 179)
        Me.MethodGroupBox.TabIndex = 49
        Me.MethodGroupBox.TabStop = False
        Me.MethodGroupBox.Text = "Method/Procedure"
        'FREEZ
        Me.FREEZ.AutoSize = True
        Me.FREEZ.Location = New System.Drawing.Point(10, 115)
        Me.FREEZ.Name = "FREEZ"
        Me.FREEZ.Size = New System.Drawing.Size(61, 20)
        Me.FREEZ.TabIndex = 12
        Me.FREEZ.Text = "Freez"
        Me.FREEZ.UseVisualStyleBackColor = True
        Me.FREEZ.Visible = False
        'MainMaskingLabel
        Me.MainMaskingLabel.AutoSize = True
        Me.MainMaskingLabel.BackColor = System.Drawing.Color.Transparent
        Me.MainMaskingLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.MainMaskingLabel.Location = New System.Drawing.Point(64, 136)
        Me.MainMaskingLabel.Name = "MainMaskingLabel"
        Me.MainMaskingLabel.Size = New System.Drawing.Size(103, 17)
        Me.MainMaskingLabel.TabIndex = 11
        Me.MainMaskingLabel.Text = "BMLD software"
        'MainPictureBox
        Me.MainPictureBox.Image = Global.Binaural_Unmasking_BMLD.My.Resources.Resources.Linia_1
        Me.MainPictureBox.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.MainPictureBox.Location = New System.Drawing.Point(6, 112)
        Me.MainPictureBox.Name = "MainPictureBox"
        Me.MainPictureBox.Size = New System.Drawing.Size(338, 60)
        Me.MainPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.MainPictureBox.TabIndex = 10
        Me.MainPictureBox.TabStop = False
        'NoOfTurnpointsComboBox
        Me.NoOfTurnpointsComboBox.BackColor = System.Drawing.SystemColors.Control
        Me.NoOfTurnpointsComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.NoOfTurnpointsComboBox.FormattingEnabled = True
        Me.NoOfTurnpointsComboBox.Items.AddRange(New Object() {"8", "10", "12"})
        Me.NoOfTurnpointsComboBox.Location = New System.Drawing.Point(187, 78)
        Me.NoOfTurnpointsComboBox.Name = "NoOfTurnpointsComboBox"
        Me.NoOfTurnpointsComboBox.Size = New System.Drawing.Size(69, 24)
        Me.NoOfTurnpointsComboBox.TabIndex = 9
        'NoOfTurnpointsLabel
        Me.NoOfTurnpointsLabel.AutoSize = True
        Me.NoOfTurnpointsLabel.Location = New System.Drawing.Point(53, 81)
        Me.NoOfTurnpointsLabel.Name = "NoOfTurnpointsLabel"
        Me.NoOfTurnpointsLabel.Size = New System.Drawing.Size(106, 16)
        Me.NoOfTurnpointsLabel.TabIndex = 8
        Me.NoOfTurnpointsLabel.Text = "No. of turnpoints:"
        'DecisionComboBox
        Me.DecisionComboBox.BackColor = System.Drawing.SystemColors.Control
        Me.DecisionComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DecisionComboBox.Items.AddRange(New Object() {"2d1u", "3d1u"})
        Me.DecisionComboBox.Location = New System.Drawing.Point(187, 45)
        Me.DecisionComboBox.Name = "DecisionComboBox"
        Me.DecisionComboBox.Size = New System.Drawing.Size(70, 24)
        Me.DecisionComboBox.TabIndex = 3
        'DecisionLabel
        Me.DecisionLabel.AutoSize = True
        Me.DecisionLabel.Location = New System.Drawing.Point(70, 47)
        Me.DecisionLabel.Name = "DecisionLabel"
        Me.DecisionLabel.Size = New System.Drawing.Size(89, 16)
        Me.DecisionLabel.TabIndex = 2
        Me.DecisionLabel.Text = "Decision rule:"
        'MethodLabel
        Me.MethodLabel.AutoSize = True
        Me.MethodLabel.Location = New System.Drawing.Point(103, 19)
        Me.MethodLabel.Name = "MethodLabel"
        Me.MethodLabel.Size = New System.Drawing.Size(56, 16)
        Me.MethodLabel.TabIndex = 1
        Me.MethodLabel.Text = "Method:"
        'MethodComboBox
        Me.MethodComboBox.BackColor = System.Drawing.SystemColors.Control
        Me.MethodComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.MethodComboBox.IntegralHeight = False
        Me.MethodComboBox.Items.AddRange(New Object() {"2 AFC", "3 AFC"})
        Me.MethodComboBox.Location = New System.Drawing.Point(186, 12)
        Me.MethodComboBox.Name = "MethodComboBox"
        Me.MethodComboBox.Size = New System.Drawing.Size(70, 24)
        Me.MethodComboBox.TabIndex = 0
        'TimingGroupBox
        Me.TimingGroupBox.Controls.Add(Me.Label9)
        Me.TimingGroupBox.Controls.Add(Me.SignalDelayAheadMaskerTextBox)
        Me.TimingGroupBox.Controls.Add(Me.SignalDelayAheadMaskerLabel)
        Me.TimingGroupBox.Controls.Add(Me.Label8)
        Me.TimingGroupBox.Controls.Add(Me.RampTextBox)
        Me.TimingGroupBox.Controls.Add(Me.MaskerSignalRiseDecayTimeLabel)
        Me.TimingGroupBox.Controls.Add(Me.Label3)
        Me.TimingGroupBox.Controls.Add(Me.MaskerDurationTextBox)
        Me.TimingGroupBox.Controls.Add(Me.MaskerDurationLabel)
        Me.TimingGroupBox.Controls.Add(Me.SLabel2)
        Me.TimingGroupBox.Controls.Add(Me.SLabel1)
        Me.TimingGroupBox.Controls.Add(Me.BMLDisiTextBox)
        Me.TimingGroupBox.Controls.Add(Me.SignalDurationTextBox)
        Me.TimingGroupBox.Controls.Add(Me.BMLDisiLabel)
        Me.TimingGroupBox.Controls.Add(Me.SignalDurationLabel)
        Me.TimingGroupBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TimingGroupBox.Location = New System.Drawing.Point(13, 373)
        Me.TimingGroupBox.Name = "TimingGroupBox"
        Me.TimingGroupBox.Size = New System.Drawing.Size(340, 179)
        Me.TimingGroupBox.TabIndex = 9
        Me.TimingGroupBox.TabStop = False
        Me.TimingGroupBox.Text = "Timing"
        'Label9
        Me.Label9.AutoSize = True
        Me.Label9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label9.Location = New System.Drawing.Point(290, 116)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(28, 18)
        Me.Label9.TabIndex = 71
        Me.Label9.Text = "ms"
        'SignalDelayAheadMaskerTextBox
        Me.SignalDelayAheadMaskerTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.SignalDelayAheadMaskerTextBox.Location = New System.Drawing.Point(222, 114)
        Me.SignalDelayAheadMaskerTextBox.MaximumSize = New System.Drawing.Size(72, 24)
        Me.SignalDelayAheadMaskerTextBox.MinimumSize = New System.Drawing.Size(72, 24)
        Me.SignalDelayAheadMaskerTextBox.Name = "SignalDelayAheadMaskerTextBox"
        Me.SignalDelayAheadMaskerTextBox.Size = New System.Drawing.Size(72, 22)
        Me.SignalDelayAheadMaskerTextBox.TabIndex = 70
        'SignalDelayAheadMaskerLabel
        Me.SignalDelayAheadMaskerLabel.AutoSize = True
        Me.SignalDelayAheadMaskerLabel.Location = New System.Drawing.Point(117, 118)
        Me.SignalDelayAheadMaskerLabel.Name = "SignalDelayAheadMaskerLabel"
        Me.SignalDelayAheadMaskerLabel.Size = New System.Drawing.Size(86, 16)
        Me.SignalDelayAheadMaskerLabel.TabIndex = 69
        Me.SignalDelayAheadMaskerLabel.Text = "Signal delay:"
        Me.SignalDelayAheadMaskerLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'Label8
        Me.Label8.AutoSize = True
        Me.Label8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label8.Location = New System.Drawing.Point(290, 83)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(28, 18)
        Me.Label8.TabIndex = 68
        Me.Label8.Text = "ms"
        'RampTextBox
        Me.RampTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.RampTextBox.Location = New System.Drawing.Point(222, 81)
        Me.RampTextBox.MaximumSize = New System.Drawing.Size(72, 24)
        Me.RampTextBox.MinimumSize = New System.Drawing.Size(72, 24)
        Me.RampTextBox.Name = "RampTextBox"
        Me.RampTextBox.Size = New System.Drawing.Size(72, 22)
        Me.RampTextBox.TabIndex = 67
        'MaskerSignalRiseDecayTimeLabel
        Me.MaskerSignalRiseDecayTimeLabel.AutoSize = True
        Me.MaskerSignalRiseDecayTimeLabel.Location = New System.Drawing.Point(20, 84)
        Me.MaskerSignalRiseDecayTimeLabel.Name = "MaskerSignalRiseDecayTimeLabel"
        Me.MaskerSignalRiseDecayTimeLabel.Size = New System.Drawing.Size(197, 16)
        Me.MaskerSignalRiseDecayTimeLabel.TabIndex = 66
        Me.MaskerSignalRiseDecayTimeLabel.Text = "Masker/signal Rise/decay time:"
        'Label3
        Me.Label3.AutoSize = True
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label3.Location = New System.Drawing.Point(291, 17)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(28, 18)
        Me.Label3.TabIndex = 65
        Me.Label3.Text = "ms"
        'MaskerDurationTextBox
        Me.MaskerDurationTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.MaskerDurationTextBox.Location = New System.Drawing.Point(222, 15)
        Me.MaskerDurationTextBox.MaximumSize = New System.Drawing.Size(72, 24)
        Me.MaskerDurationTextBox.MinimumSize = New System.Drawing.Size(72, 24)
        Me.MaskerDurationTextBox.Name = "MaskerDurationTextBox"
        Me.MaskerDurationTextBox.Size = New System.Drawing.Size(72, 22)
        Me.MaskerDurationTextBox.TabIndex = 64
        'MaskerDurationLabel
        Me.MaskerDurationLabel.AutoSize = True
        Me.MaskerDurationLabel.Location = New System.Drawing.Point(100, 18)
        Me.MaskerDurationLabel.Name = "MaskerDurationLabel"
        Me.MaskerDurationLabel.Size = New System.Drawing.Size(107, 16)
        Me.MaskerDurationLabel.TabIndex = 63
        Me.MaskerDurationLabel.Text = "Masker duration:"
        'SLabel2
        Me.SLabel2.AutoSize = True
        Me.SLabel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SLabel2.Location = New System.Drawing.Point(290, 149)
        Me.SLabel2.Name = "SLabel2"
        Me.SLabel2.Size = New System.Drawing.Size(28, 18)
        Me.SLabel2.TabIndex = 62
        Me.SLabel2.Text = "ms"
        'SLabel1
        Me.SLabel1.AutoSize = True
        Me.SLabel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SLabel1.Location = New System.Drawing.Point(291, 49)
        Me.SLabel1.Name = "SLabel1"
        Me.SLabel1.Size = New System.Drawing.Size(28, 18)
        Me.SLabel1.TabIndex = 61
        Me.SLabel1.Text = "ms"
        'BMLDisiTextBox
        Me.BMLDisiTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.BMLDisiTextBox.Location = New System.Drawing.Point(222, 147)
        Me.BMLDisiTextBox.MaximumSize = New System.Drawing.Size(72, 24)
        Me.BMLDisiTextBox.MinimumSize = New System.Drawing.Size(72, 24)
        Me.BMLDisiTextBox.Name = "BMLDisiTextBox"
        Me.BMLDisiTextBox.Size = New System.Drawing.Size(72, 22)
        Me.BMLDisiTextBox.TabIndex = 60
        'SignalDurationTextBox
        Me.SignalDurationTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.SignalDurationTextBox.Location = New System.Drawing.Point(222, 47)
        Me.SignalDurationTextBox.MaximumSize = New System.Drawing.Size(72, 24)
        Me.SignalDurationTextBox.MinimumSize = New System.Drawing.Size(72, 24)
        Me.SignalDurationTextBox.Name = "SignalDurationTextBox"
        Me.SignalDurationTextBox.Size = New System.Drawing.Size(72, 22)
        Me.SignalDurationTextBox.TabIndex = 59
        'BMLDisiLabel
        Me.BMLDisiLabel.AutoSize = True
        Me.BMLDisiLabel.Location = New System.Drawing.Point(4, 150)
        Me.BMLDisiLabel.Name = "BMLDisiLabel"
        Me.BMLDisiLabel.Size = New System.Drawing.Size(201, 16)
        Me.BMLDisiLabel.TabIndex = 58
        Me.BMLDisiLabel.Text = "Interval  between  masker bursts:"
        'SignalDurationLabel
        Me.SignalDurationLabel.AutoSize = True
        Me.SignalDurationLabel.Location = New System.Drawing.Point(104, 50)
        Me.SignalDurationLabel.Name = "SignalDurationLabel"
        Me.SignalDurationLabel.Size = New System.Drawing.Size(103, 16)
        Me.SignalDurationLabel.TabIndex = 57
        Me.SignalDurationLabel.Text = "Signal  duration:"
        'LENBGroupBox
        Me.LENBGroupBox.Controls.Add(Me.LeftEarTotalNoiseLevelLabel)
        Me.LENBGroupBox.Controls.Add(Me.dBSPLLabel2)
        Me.LENBGroupBox.Controls.Add(Me.LeftEarNoiseLevelTextBox)
        Me.LENBGroupBox.Controls.Add(Me.Label7)
        Me.LENBGroupBox.Controls.Add(Me.LeftEarNBBandwidthTextBox)
        Me.LENBGroupBox.Controls.Add(Me.LeftEarBandwidthLabel)
        Me.LENBGroupBox.Controls.Add(Me.LeftEarNBCentreFrequencyLabel)
        Me.LENBGroupBox.Controls.Add(Me.Label5)
        Me.LENBGroupBox.Controls.Add(Me.LeftEarNBCentreFrequencyTextBox)
        Me.LENBGroupBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LENBGroupBox.ForeColor = System.Drawing.SystemColors.InfoText
        Me.LENBGroupBox.Location = New System.Drawing.Point(13, 252)
        Me.LENBGroupBox.Name = "LENBGroupBox"
        Me.LENBGroupBox.Size = New System.Drawing.Size(340, 120)
        Me.LENBGroupBox.TabIndex = 50
        Me.LENBGroupBox.TabStop = False
        Me.LENBGroupBox.Text = "Masker noiseband for left ear"
        'LeftEarTotalNoiseLevelLabel
        Me.LeftEarTotalNoiseLevelLabel.AutoSize = True
        Me.LeftEarTotalNoiseLevelLabel.Location = New System.Drawing.Point(58, 85)
        Me.LeftEarTotalNoiseLevelLabel.Name = "LeftEarTotalNoiseLevelLabel"
        Me.LeftEarTotalNoiseLevelLabel.Size = New System.Drawing.Size(144, 16)
        Me.LeftEarTotalNoiseLevelLabel.TabIndex = 59
        Me.LeftEarTotalNoiseLevelLabel.Text = "Total Noise Level (LE):"
        'dBSPLLabel2
        Me.dBSPLLabel2.AutoSize = True
        Me.dBSPLLabel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.dBSPLLabel2.Location = New System.Drawing.Point(271, 84)
        Me.dBSPLLabel2.Name = "dBSPLLabel2"
        Me.dBSPLLabel2.Size = New System.Drawing.Size(55, 18)
        Me.dBSPLLabel2.TabIndex = 50
        Me.dBSPLLabel2.Text = "dB SPL"
        'LeftEarNoiseLevelTextBox
        Me.LeftEarNoiseLevelTextBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.LeftEarNoiseLevelTextBox.Location = New System.Drawing.Point(219, 82)
        Me.LeftEarNoiseLevelTextBox.Name = "LeftEarNoiseLevelTextBox"
        Me.LeftEarNoiseLevelTextBox.ReadOnly = True
        Me.LeftEarNoiseLevelTextBox.Size = New System.Drawing.Size(72, 22)
        Me.LeftEarNoiseLevelTextBox.TabIndex = 50
        'Label7
        Me.Label7.AutoSize = True
        Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label7.Location = New System.Drawing.Point(272, 51)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(26, 18)
        Me.Label7.TabIndex = 53
        Me.Label7.Text = "Hz"
        'LeftEarNBBandwidthTextBox
        Me.LeftEarNBBandwidthTextBox.Location = New System.Drawing.Point(220, 49)
        Me.LeftEarNBBandwidthTextBox.Name = "LeftEarNBBandwidthTextBox"
        Me.LeftEarNBBandwidthTextBox.ReadOnly = True
        Me.LeftEarNBBandwidthTextBox.Size = New System.Drawing.Size(72, 22)
        Me.LeftEarNBBandwidthTextBox.TabIndex = 52
        'LeftEarBandwidthLabel
        Me.LeftEarBandwidthLabel.AutoSize = True
        Me.LeftEarBandwidthLabel.Location = New System.Drawing.Point(102, 53)
        Me.LeftEarBandwidthLabel.Name = "LeftEarBandwidthLabel"
        Me.LeftEarBandwidthLabel.Size = New System.Drawing.Size(100, 16)
        Me.LeftEarBandwidthLabel.TabIndex = 51
        Me.LeftEarBandwidthLabel.Text = "Bandwidth (LE):"
        'LeftEarNBCentreFrequencyLabel
        Me.LeftEarNBCentreFrequencyLabel.AutoSize = True
        Me.LeftEarNBCentreFrequencyLabel.Location = New System.Drawing.Point(64, 22)
        Me.LeftEarNBCentreFrequencyLabel.Name = "LeftEarNBCentreFrequencyLabel"
        Me.LeftEarNBCentreFrequencyLabel.Size = New System.Drawing.Size(139, 16)
        Me.LeftEarNBCentreFrequencyLabel.TabIndex = 50
        Me.LeftEarNBCentreFrequencyLabel.Text = "Centre frequency (LE):"
        'Label5
        Me.Label5.AutoSize = True
        Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label5.Location = New System.Drawing.Point(272, 19)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(26, 18)
        Me.Label5.TabIndex = 49
        Me.Label5.Text = "Hz"
        'LeftEarNBCentreFrequencyTextBox
        Me.LeftEarNBCentreFrequencyTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.LeftEarNBCentreFrequencyTextBox.Location = New System.Drawing.Point(220, 17)
        Me.LeftEarNBCentreFrequencyTextBox.Name = "LeftEarNBCentreFrequencyTextBox"
        Me.LeftEarNBCentreFrequencyTextBox.ReadOnly = True
        Me.LeftEarNBCentreFrequencyTextBox.Size = New System.Drawing.Size(74, 22)
        Me.LeftEarNBCentreFrequencyTextBox.TabIndex = 0
        'LeftEarNoiseLevelSpecificationLabel
        Me.LeftEarNoiseLevelSpecificationLabel.AutoSize = True
        Me.LeftEarNoiseLevelSpecificationLabel.Enabled = False
        Me.LeftEarNoiseLevelSpecificationLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LeftEarNoiseLevelSpecificationLabel.Location = New System.Drawing.Point(724, 28)
        Me.LeftEarNoiseLevelSpecificationLabel.Name = "LeftEarNoiseLevelSpecificationLabel"
        Me.LeftEarNoiseLevelSpecificationLabel.Size = New System.Drawing.Size(190, 16)
        Me.LeftEarNoiseLevelSpecificationLabel.TabIndex = 58
        Me.LeftEarNoiseLevelSpecificationLabel.Text = "Noise Level Specification (LE):"
        Me.LeftEarNoiseLevelSpecificationLabel.Visible = False
        'LeftEarNoiseLevelTypeComboBox
        Me.LeftEarNoiseLevelTypeComboBox.BackColor = System.Drawing.SystemColors.Control
        Me.LeftEarNoiseLevelTypeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.LeftEarNoiseLevelTypeComboBox.Enabled = False
        Me.LeftEarNoiseLevelTypeComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LeftEarNoiseLevelTypeComboBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.LeftEarNoiseLevelTypeComboBox.FormattingEnabled = True
        Me.LeftEarNoiseLevelTypeComboBox.Items.AddRange(New Object() {"Total level ", "Spectrum level"})
        Me.LeftEarNoiseLevelTypeComboBox.Location = New System.Drawing.Point(934, 23)
        Me.LeftEarNoiseLevelTypeComboBox.Name = "LeftEarNoiseLevelTypeComboBox"
        Me.LeftEarNoiseLevelTypeComboBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LeftEarNoiseLevelTypeComboBox.Size = New System.Drawing.Size(115, 24)
        Me.LeftEarNoiseLevelTypeComboBox.TabIndex = 57
        Me.LeftEarNoiseLevelTypeComboBox.Visible = False
        'dBPerHzLabel
        Me.dBPerHzLabel.AutoSize = True
        Me.dBPerHzLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.dBPerHzLabel.Enabled = False
        Me.dBPerHzLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.dBPerHzLabel.Location = New System.Drawing.Point(995, 100)
        Me.dBPerHzLabel.Name = "dBPerHzLabel"
        Me.dBPerHzLabel.Size = New System.Drawing.Size(47, 18)
        Me.dBPerHzLabel.TabIndex = 57
        Me.dBPerHzLabel.Text = "dB/Hz"
        Me.dBPerHzLabel.Visible = False
        'LeftEarPSDTextBox
        Me.LeftEarPSDTextBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.LeftEarPSDTextBox.Enabled = False
        Me.LeftEarPSDTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LeftEarPSDTextBox.Location = New System.Drawing.Point(934, 98)
        Me.LeftEarPSDTextBox.Name = "LeftEarPSDTextBox"
        Me.LeftEarPSDTextBox.ReadOnly = True
        Me.LeftEarPSDTextBox.Size = New System.Drawing.Size(72, 22)
        Me.LeftEarPSDTextBox.TabIndex = 55
        Me.LeftEarPSDTextBox.Visible = False
        'LeftEarPSDLabel
        Me.LeftEarPSDLabel.AutoSize = True
        Me.LeftEarPSDLabel.Enabled = False
        Me.LeftEarPSDLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LeftEarPSDLabel.Location = New System.Drawing.Point(750, 101)
        Me.LeftEarPSDLabel.Name = "LeftEarPSDLabel"
        Me.LeftEarPSDLabel.Size = New System.Drawing.Size(164, 16)
        Me.LeftEarPSDLabel.TabIndex = 54
        Me.LeftEarPSDLabel.Text = "Noise spectrum level (LE):"
        Me.LeftEarPSDLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LeftEarPSDLabel.Visible = False
        'RightEarSignalGroupBox
        Me.RightEarSignalGroupBox.Controls.Add(Me.Label1)
        Me.RightEarSignalGroupBox.Controls.Add(Me.RightEarSignalPhaseTextBox)
        Me.RightEarSignalGroupBox.Controls.Add(Me.Label2)
        Me.RightEarSignalGroupBox.Controls.Add(Me.SignalFreequencyLabel)
        Me.RightEarSignalGroupBox.Controls.Add(Me.Label4)
        Me.RightEarSignalGroupBox.Controls.Add(Me.Label6)
        Me.RightEarSignalGroupBox.Controls.Add(Me.RightEarSignalLevelTextBox)
        Me.RightEarSignalGroupBox.Controls.Add(Me.RightEarSignalFrequencyTextBox)
        Me.RightEarSignalGroupBox.Controls.Add(Me.RightEarSignalFrequenctLabel)
        Me.RightEarSignalGroupBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.RightEarSignalGroupBox.Location = New System.Drawing.Point(359, 143)
        Me.RightEarSignalGroupBox.Name = "RightEarSignalGroupBox"
        Me.RightEarSignalGroupBox.Size = New System.Drawing.Size(350, 108)
        Me.RightEarSignalGroupBox.TabIndex = 16
        Me.RightEarSignalGroupBox.TabStop = False
        Me.RightEarSignalGroupBox.Text = "Right ear signal"
        'Label1
        Me.Label1.AutoSize = True
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label1.Location = New System.Drawing.Point(251, 81)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(39, 18)
        Me.Label1.TabIndex = 15
        Me.Label1.Text = "Deg."
        'RightEarSignalPhaseTextBox
        Me.RightEarSignalPhaseTextBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.RightEarSignalPhaseTextBox.Location = New System.Drawing.Point(186, 78)
        Me.RightEarSignalPhaseTextBox.Name = "RightEarSignalPhaseTextBox"
        Me.RightEarSignalPhaseTextBox.ReadOnly = True
        Me.RightEarSignalPhaseTextBox.Size = New System.Drawing.Size(72, 22)
        Me.RightEarSignalPhaseTextBox.TabIndex = 14
        'Label2
        Me.Label2.Location = New System.Drawing.Point(5, 81)
        Me.Label2.MaximumSize = New System.Drawing.Size(170, 16)
        Me.Label2.MinimumSize = New System.Drawing.Size(170, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(170, 16)
        Me.Label2.TabIndex = 13
        Me.Label2.Text = "Signal  phase (RE):"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'SignalFreequencyLabel
        Me.SignalFreequencyLabel.Location = New System.Drawing.Point(5, 49)
        Me.SignalFreequencyLabel.MaximumSize = New System.Drawing.Size(170, 16)
        Me.SignalFreequencyLabel.MinimumSize = New System.Drawing.Size(170, 16)
        Me.SignalFreequencyLabel.Name = "SignalFreequencyLabel"
        Me.SignalFreequencyLabel.Size = New System.Drawing.Size(170, 16)
        Me.SignalFreequencyLabel.TabIndex = 4
        Me.SignalFreequencyLabel.Text = "Starting signal  level (RE):"
        Me.SignalFreequencyLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'Label4
        Me.Label4.AutoSize = True
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label4.Location = New System.Drawing.Point(251, 47)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(55, 18)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "dB SPL"
        'Label6
        Me.Label6.AutoSize = True
        Me.Label6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label6.Location = New System.Drawing.Point(251, 18)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(26, 18)
        Me.Label6.TabIndex = 9
        Me.Label6.Text = "Hz"
        'RightEarSignalLevelTextBox
        Me.RightEarSignalLevelTextBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.RightEarSignalLevelTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.RightEarSignalLevelTextBox.Location = New System.Drawing.Point(186, 46)
        Me.RightEarSignalLevelTextBox.Name = "RightEarSignalLevelTextBox"
        Me.RightEarSignalLevelTextBox.Size = New System.Drawing.Size(72, 22)
        Me.RightEarSignalLevelTextBox.TabIndex = 8
        'RightEarSignalFrequencyTextBox
        Me.RightEarSignalFrequencyTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.RightEarSignalFrequencyTextBox.Location = New System.Drawing.Point(186, 16)
        Me.RightEarSignalFrequencyTextBox.Name = "RightEarSignalFrequencyTextBox"
        Me.RightEarSignalFrequencyTextBox.Size = New System.Drawing.Size(72, 22)
        Me.RightEarSignalFrequencyTextBox.TabIndex = 5
        'RightEarSignalFrequenctLabel
        Me.RightEarSignalFrequenctLabel.AutoSize = True
        Me.RightEarSignalFrequenctLabel.ForeColor = System.Drawing.SystemColors.InfoText
        Me.RightEarSignalFrequenctLabel.Location = New System.Drawing.Point(35, 20)
        Me.RightEarSignalFrequenctLabel.Name = "RightEarSignalFrequenctLabel"
        Me.RightEarSignalFrequenctLabel.Size = New System.Drawing.Size(144, 16)
        Me.RightEarSignalFrequenctLabel.TabIndex = 1
        Me.RightEarSignalFrequenctLabel.Text = "Signal  frequency (RE):"
        Me.RightEarSignalFrequenctLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'RENBGroupBox
        Me.RENBGroupBox.Controls.Add(Me.RightEarTotalNoiseLevelLabel)
        Me.RENBGroupBox.Controls.Add(Me.Label10)
        Me.RENBGroupBox.Controls.Add(Me.RightEarNoiseLevelTextBox)
        Me.RENBGroupBox.Controls.Add(Me.Label13)
        Me.RENBGroupBox.Controls.Add(Me.RightEarNBBandwidthTextBox)
        Me.RENBGroupBox.Controls.Add(Me.RightEarBandwidthLabel)
        Me.RENBGroupBox.Controls.Add(Me.RightEarCentreFrequencyLabel)
        Me.RENBGroupBox.Controls.Add(Me.Label16)
        Me.RENBGroupBox.Controls.Add(Me.RightEarNBCentreFrequencyTextBox)
        Me.RENBGroupBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.RENBGroupBox.ForeColor = System.Drawing.SystemColors.InfoText
        Me.RENBGroupBox.Location = New System.Drawing.Point(359, 252)
        Me.RENBGroupBox.Name = "RENBGroupBox"
        Me.RENBGroupBox.Size = New System.Drawing.Size(350, 120)
        Me.RENBGroupBox.TabIndex = 51
        Me.RENBGroupBox.TabStop = False
        Me.RENBGroupBox.Text = "Masker noiseband for right ear"
        'RightEarTotalNoiseLevelLabel
        Me.RightEarTotalNoiseLevelLabel.AutoSize = True
        Me.RightEarTotalNoiseLevelLabel.Location = New System.Drawing.Point(57, 85)
        Me.RightEarTotalNoiseLevelLabel.Name = "RightEarTotalNoiseLevelLabel"
        Me.RightEarTotalNoiseLevelLabel.Size = New System.Drawing.Size(147, 16)
        Me.RightEarTotalNoiseLevelLabel.TabIndex = 59
        Me.RightEarTotalNoiseLevelLabel.Text = "Total Noise Level (RE):"
        'Label10
        Me.Label10.AutoSize = True
        Me.Label10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label10.Location = New System.Drawing.Point(271, 84)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(55, 18)
        Me.Label10.TabIndex = 50
        Me.Label10.Text = "dB SPL"
        'RightEarNoiseLevelTextBox
        Me.RightEarNoiseLevelTextBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.RightEarNoiseLevelTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.RightEarNoiseLevelTextBox.Location = New System.Drawing.Point(219, 82)
        Me.RightEarNoiseLevelTextBox.Name = "RightEarNoiseLevelTextBox"
        Me.RightEarNoiseLevelTextBox.Size = New System.Drawing.Size(72, 22)
        Me.RightEarNoiseLevelTextBox.TabIndex = 50
        'Label13
        Me.Label13.AutoSize = True
        Me.Label13.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label13.Location = New System.Drawing.Point(272, 50)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(26, 18)
        Me.Label13.TabIndex = 53
        Me.Label13.Text = "Hz"
        'RightEarNBBandwidthTextBox
        Me.RightEarNBBandwidthTextBox.Location = New System.Drawing.Point(220, 48)
        Me.RightEarNBBandwidthTextBox.Name = "RightEarNBBandwidthTextBox"
        Me.RightEarNBBandwidthTextBox.ReadOnly = True
        Me.RightEarNBBandwidthTextBox.Size = New System.Drawing.Size(72, 22)
        Me.RightEarNBBandwidthTextBox.TabIndex = 52
        'RightEarBandwidthLabel
        Me.RightEarBandwidthLabel.AutoSize = True
        Me.RightEarBandwidthLabel.Location = New System.Drawing.Point(102, 52)
        Me.RightEarBandwidthLabel.Name = "RightEarBandwidthLabel"
        Me.RightEarBandwidthLabel.Size = New System.Drawing.Size(103, 16)
        Me.RightEarBandwidthLabel.TabIndex = 51
        Me.RightEarBandwidthLabel.Text = "Bandwidth (RE):"
        'RightEarCentreFrequencyLabel
        Me.RightEarCentreFrequencyLabel.AutoSize = True
        Me.RightEarCentreFrequencyLabel.Location = New System.Drawing.Point(64, 22)
        Me.RightEarCentreFrequencyLabel.Name = "RightEarCentreFrequencyLabel"
        Me.RightEarCentreFrequencyLabel.Size = New System.Drawing.Size(142, 16)
        Me.RightEarCentreFrequencyLabel.TabIndex = 50
        Me.RightEarCentreFrequencyLabel.Text = "Centre frequency (RE):"
        'Label16
        Me.Label16.AutoSize = True
        Me.Label16.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label16.Location = New System.Drawing.Point(272, 19)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(26, 18)
        Me.Label16.TabIndex = 49
        Me.Label16.Text = "Hz"
        'RightEarNBCentreFrequencyTextBox
        Me.RightEarNBCentreFrequencyTextBox.Location = New System.Drawing.Point(220, 17)
        Me.RightEarNBCentreFrequencyTextBox.Name = "RightEarNBCentreFrequencyTextBox"
        Me.RightEarNBCentreFrequencyTextBox.ReadOnly = True
        Me.RightEarNBCentreFrequencyTextBox.Size = New System.Drawing.Size(74, 22)
        Me.RightEarNBCentreFrequencyTextBox.TabIndex = 0
        'RightEarNoiseLevelTypeComboBox
        Me.RightEarNoiseLevelTypeComboBox.BackColor = System.Drawing.SystemColors.Control
        Me.RightEarNoiseLevelTypeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.RightEarNoiseLevelTypeComboBox.Enabled = False
        Me.RightEarNoiseLevelTypeComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.RightEarNoiseLevelTypeComboBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.RightEarNoiseLevelTypeComboBox.FormattingEnabled = True
        Me.RightEarNoiseLevelTypeComboBox.Items.AddRange(New Object() {"Total level", "Spectrum level"})
        Me.RightEarNoiseLevelTypeComboBox.Location = New System.Drawing.Point(934, 52)
        Me.RightEarNoiseLevelTypeComboBox.Name = "RightEarNoiseLevelTypeComboBox"
        Me.RightEarNoiseLevelTypeComboBox.Size = New System.Drawing.Size(115, 24)
        Me.RightEarNoiseLevelTypeComboBox.TabIndex = 62
        Me.RightEarNoiseLevelTypeComboBox.Visible = False
        'RightEarLevelSpecificationLabel
        Me.RightEarLevelSpecificationLabel.AutoSize = True
        Me.RightEarLevelSpecificationLabel.Enabled = False
        Me.RightEarLevelSpecificationLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.RightEarLevelSpecificationLabel.Location = New System.Drawing.Point(725, 55)
        Me.RightEarLevelSpecificationLabel.Name = "RightEarLevelSpecificationLabel"
        Me.RightEarLevelSpecificationLabel.Size = New System.Drawing.Size(193, 16)
        Me.RightEarLevelSpecificationLabel.TabIndex = 58
        Me.RightEarLevelSpecificationLabel.Text = "Noise Level Specification (RE):"
        Me.RightEarLevelSpecificationLabel.Visible = False
        'Label11
        Me.Label11.AutoSize = True
        Me.Label11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label11.Enabled = False
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label11.Location = New System.Drawing.Point(995, 145)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(47, 18)
        Me.Label11.TabIndex = 57
        Me.Label11.Text = "dB/Hz"
        Me.Label11.Visible = False
        'RightEarPSDTextBox
        Me.RightEarPSDTextBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.RightEarPSDTextBox.Enabled = False
        Me.RightEarPSDTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.RightEarPSDTextBox.Location = New System.Drawing.Point(934, 143)
        Me.RightEarPSDTextBox.Name = "RightEarPSDTextBox"
        Me.RightEarPSDTextBox.ReadOnly = True
        Me.RightEarPSDTextBox.Size = New System.Drawing.Size(72, 22)
        Me.RightEarPSDTextBox.TabIndex = 55
        Me.RightEarPSDTextBox.Visible = False
        'RightEarPSDLabel
        Me.RightEarPSDLabel.AutoSize = True
        Me.RightEarPSDLabel.Enabled = False
        Me.RightEarPSDLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.RightEarPSDLabel.Location = New System.Drawing.Point(747, 146)
        Me.RightEarPSDLabel.Name = "RightEarPSDLabel"
        Me.RightEarPSDLabel.Size = New System.Drawing.Size(170, 16)
        Me.RightEarPSDLabel.TabIndex = 54
        Me.RightEarPSDLabel.Text = "Noise spectrum level  (RE):"
        Me.RightEarPSDLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RightEarPSDLabel.Visible = False
        'SaveInDtataButton
        Me.SaveInDtataButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!)
        Me.SaveInDtataButton.Location = New System.Drawing.Point(356, 18)
        Me.SaveInDtataButton.Name = "SaveInDtataButton"
        Me.SaveInDtataButton.Size = New System.Drawing.Size(150, 30)
        Me.SaveInDtataButton.TabIndex = 54
        Me.SaveInDtataButton.Text = "Save input data"
        Me.SaveInDtataButton.UseVisualStyleBackColor = True
        'LoadInDataButton
        Me.LoadInDataButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!)
        Me.LoadInDataButton.Location = New System.Drawing.Point(180, 19)
        Me.LoadInDataButton.Name = "LoadInDataButton"
        Me.LoadInDataButton.Size = New System.Drawing.Size(150, 30)
        Me.LoadInDataButton.TabIndex = 53
        Me.LoadInDataButton.Text = "Load input data"
        Me.LoadInDataButton.UseVisualStyleBackColor = True
        'BMLDStartButton
        Me.BMLDStartButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!)
        Me.BMLDStartButton.Location = New System.Drawing.Point(527, 18)
        Me.BMLDStartButton.Name = "BMLDStartButton"
        Me.BMLDStartButton.Size = New System.Drawing.Size(150, 30)
        Me.BMLDStartButton.TabIndex = 52
        Me.BMLDStartButton.Text = "Start"
        Me.BMLDStartButton.UseVisualStyleBackColor = True
        'ControlButtonsGroupBox
        Me.ControlButtonsGroupBox.Controls.Add(Me.BackButton)
        Me.ControlButtonsGroupBox.Controls.Add(Me.LoadInDataButton)
        Me.ControlButtonsGroupBox.Controls.Add(Me.SaveInDtataButton)
        Me.ControlButtonsGroupBox.Controls.Add(Me.BMLDStartButton)
        Me.ControlButtonsGroupBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ControlButtonsGroupBox.Location = New System.Drawing.Point(13, 552)
        Me.ControlButtonsGroupBox.Name = "ControlButtonsGroupBox"
        Me.ControlButtonsGroupBox.Size = New System.Drawing.Size(696, 55)
        Me.ControlButtonsGroupBox.TabIndex = 55
        Me.ControlButtonsGroupBox.TabStop = False
        Me.ControlButtonsGroupBox.Text = "Control buttons"
        'BackButton
        Me.BackButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!)
        Me.BackButton.Location = New System.Drawing.Point(12, 18)
        Me.BackButton.Name = "BackButton"
        Me.BackButton.Size = New System.Drawing.Size(150, 30)
        Me.BackButton.TabIndex = 55
        Me.BackButton.Text = "Back"
        Me.BackButton.UseVisualStyleBackColor = True
        'MButton12
        Me.MButton12.BackColor = System.Drawing.Color.Green
        Me.MButton12.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton12.ForeColor = System.Drawing.Color.Green
        Me.MButton12.Location = New System.Drawing.Point(583, 618)
        Me.MButton12.Name = "MButton12"
        Me.MButton12.Size = New System.Drawing.Size(37, 5)
        Me.MButton12.TabIndex = 89
        Me.MButton12.UseVisualStyleBackColor = False
        Me.MButton12.Visible = False
        'MButton11
        Me.MButton11.BackColor = System.Drawing.Color.Green
        Me.MButton11.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton11.ForeColor = System.Drawing.Color.Green
        Me.MButton11.Location = New System.Drawing.Point(540, 618)
        Me.MButton11.Name = "MButton11"
        Me.MButton11.Size = New System.Drawing.Size(37, 5)
        Me.MButton11.TabIndex = 88
        Me.MButton11.UseVisualStyleBackColor = False
        Me.MButton11.Visible = False
        'MButton10
        Me.MButton10.BackColor = System.Drawing.Color.Green
        Me.MButton10.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton10.ForeColor = System.Drawing.Color.Green
        Me.MButton10.Location = New System.Drawing.Point(497, 618)
        Me.MButton10.Name = "MButton10"
        Me.MButton10.Size = New System.Drawing.Size(37, 5)
        Me.MButton10.TabIndex = 87
        Me.MButton10.UseVisualStyleBackColor = False
        Me.MButton10.Visible = False
        'MButton9
        Me.MButton9.BackColor = System.Drawing.Color.Green
        Me.MButton9.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton9.ForeColor = System.Drawing.Color.Green
        Me.MButton9.Location = New System.Drawing.Point(456, 618)
        Me.MButton9.Name = "MButton9"
        Me.MButton9.Size = New System.Drawing.Size(37, 5)
        Me.MButton9.TabIndex = 86
        Me.MButton9.UseVisualStyleBackColor = False
        Me.MButton9.Visible = False
        'MButton8
        Me.MButton8.BackColor = System.Drawing.Color.Green
        Me.MButton8.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton8.ForeColor = System.Drawing.Color.Green
        Me.MButton8.Location = New System.Drawing.Point(410, 618)
        Me.MButton8.Name = "MButton8"
        Me.MButton8.Size = New System.Drawing.Size(37, 5)
        Me.MButton8.TabIndex = 85
        Me.MButton8.UseVisualStyleBackColor = False
        Me.MButton8.Visible = False
        'MButton7
        Me.MButton7.BackColor = System.Drawing.Color.Green
        Me.MButton7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton7.ForeColor = System.Drawing.Color.Green
        Me.MButton7.Location = New System.Drawing.Point(367, 618)
        Me.MButton7.Name = "MButton7"
        Me.MButton7.Size = New System.Drawing.Size(37, 5)
        Me.MButton7.TabIndex = 84
        Me.MButton7.UseVisualStyleBackColor = False
        Me.MButton7.Visible = False
        'MButton6
        Me.MButton6.BackColor = System.Drawing.Color.Green
        Me.MButton6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton6.ForeColor = System.Drawing.Color.Green
        Me.MButton6.Location = New System.Drawing.Point(324, 618)
        Me.MButton6.Name = "MButton6"
        Me.MButton6.Size = New System.Drawing.Size(37, 5)
        Me.MButton6.TabIndex = 83
        Me.MButton6.UseVisualStyleBackColor = False
        Me.MButton6.Visible = False
        'MButton5
        Me.MButton5.BackColor = System.Drawing.Color.Green
        Me.MButton5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton5.ForeColor = System.Drawing.Color.Green
        Me.MButton5.Location = New System.Drawing.Point(283, 618)
        Me.MButton5.Name = "MButton5"
        Me.MButton5.Size = New System.Drawing.Size(37, 5)
        Me.MButton5.TabIndex = 82
        Me.MButton5.UseVisualStyleBackColor = False
        Me.MButton5.Visible = False
        'MButton4
        Me.MButton4.BackColor = System.Drawing.Color.Green
        Me.MButton4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton4.ForeColor = System.Drawing.Color.Green
        Me.MButton4.Location = New System.Drawing.Point(239, 618)
        Me.MButton4.Name = "MButton4"
        Me.MButton4.Size = New System.Drawing.Size(37, 5)
        Me.MButton4.TabIndex = 81
        Me.MButton4.UseVisualStyleBackColor = False
        Me.MButton4.Visible = False
        'MButton3
        Me.MButton3.BackColor = System.Drawing.Color.Green
        Me.MButton3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton3.ForeColor = System.Drawing.Color.Green
        Me.MButton3.Location = New System.Drawing.Point(194, 617)
        Me.MButton3.Name = "MButton3"
        Me.MButton3.Size = New System.Drawing.Size(37, 5)
        Me.MButton3.TabIndex = 80
        Me.MButton3.UseVisualStyleBackColor = False
        Me.MButton3.Visible = False
        'MButton2
        Me.MButton2.BackColor = System.Drawing.Color.Green
        Me.MButton2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton2.ForeColor = System.Drawing.Color.Green
        Me.MButton2.Location = New System.Drawing.Point(147, 617)
        Me.MButton2.Name = "MButton2"
        Me.MButton2.Size = New System.Drawing.Size(37, 5)
        Me.MButton2.TabIndex = 79
        Me.MButton2.UseVisualStyleBackColor = False
        Me.MButton2.Visible = False
        'MButton1
        Me.MButton1.BackColor = System.Drawing.Color.Green
        Me.MButton1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton1.ForeColor = System.Drawing.Color.Green
        Me.MButton1.Location = New System.Drawing.Point(104, 617)
        Me.MButton1.Name = "MButton1"
        Me.MButton1.Size = New System.Drawing.Size(37, 5)
        Me.MButton1.TabIndex = 78
        Me.MButton1.UseVisualStyleBackColor = False
        Me.MButton1.Visible = False
        'LeftEarNoiseBandGroupBox
        Me.LeftEarNoiseBandGroupBox.Controls.Add(Me.HZLabel20)
        Me.LeftEarNoiseBandGroupBox.Controls.Add(Me.LeftEarSignalBandwidthTextBox)
        Me.LeftEarNoiseBandGroupBox.Controls.Add(Me.LeftEarSignalBandwidthLabel)
        Me.LeftEarNoiseBandGroupBox.Controls.Add(Me.LEStartingNoisebanLevelLabel)
        Me.LeftEarNoiseBandGroupBox.Controls.Add(Me.Label17)
        Me.LeftEarNoiseBandGroupBox.Controls.Add(Me.HzLabel21)
        Me.LeftEarNoiseBandGroupBox.Controls.Add(Me.StartingNoisebanLevelLETextBox)
        Me.LeftEarNoiseBandGroupBox.Controls.Add(Me.LeftEarCFTextBox)
        Me.LeftEarNoiseBandGroupBox.Controls.Add(Me.LefEarNoisebandCFLabel)
        Me.LeftEarNoiseBandGroupBox.Enabled = False
        Me.LeftEarNoiseBandGroupBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LeftEarNoiseBandGroupBox.Location = New System.Drawing.Point(733, 397)
        Me.LeftEarNoiseBandGroupBox.Name = "LeftEarNoiseBandGroupBox"
        Me.LeftEarNoiseBandGroupBox.Size = New System.Drawing.Size(340, 73)
        Me.LeftEarNoiseBandGroupBox.TabIndex = 90
        Me.LeftEarNoiseBandGroupBox.TabStop = False
        Me.LeftEarNoiseBandGroupBox.Text = "Left ear signal"
        'HZLabel20
        Me.HZLabel20.AutoSize = True
        Me.HZLabel20.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.HZLabel20.Location = New System.Drawing.Point(305, 19)
        Me.HZLabel20.Name = "HZLabel20"
        Me.HZLabel20.Size = New System.Drawing.Size(26, 18)
        Me.HZLabel20.TabIndex = 18
        Me.HZLabel20.Text = "Hz"
        'LeftEarSignalBandwidthTextBox
        Me.LeftEarSignalBandwidthTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.LeftEarSignalBandwidthTextBox.Location = New System.Drawing.Point(265, 17)
        Me.LeftEarSignalBandwidthTextBox.Name = "LeftEarSignalBandwidthTextBox"
        Me.LeftEarSignalBandwidthTextBox.Size = New System.Drawing.Size(47, 22)
        Me.LeftEarSignalBandwidthTextBox.TabIndex = 17
        'LeftEarSignalBandwidthLabel
        Me.LeftEarSignalBandwidthLabel.Location = New System.Drawing.Point(162, 20)
        Me.LeftEarSignalBandwidthLabel.MaximumSize = New System.Drawing.Size(100, 16)
        Me.LeftEarSignalBandwidthLabel.MinimumSize = New System.Drawing.Size(100, 16)
        Me.LeftEarSignalBandwidthLabel.Name = "LeftEarSignalBandwidthLabel"
        Me.LeftEarSignalBandwidthLabel.Size = New System.Drawing.Size(100, 16)
        Me.LeftEarSignalBandwidthLabel.TabIndex = 16
        Me.LeftEarSignalBandwidthLabel.Text = "and bandwidth:"
        Me.LeftEarSignalBandwidthLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'LEStartingNoisebanLevelLabel
        Me.LEStartingNoisebanLevelLabel.Location = New System.Drawing.Point(5, 46)
        Me.LEStartingNoisebanLevelLabel.MaximumSize = New System.Drawing.Size(160, 16)
        Me.LEStartingNoisebanLevelLabel.MinimumSize = New System.Drawing.Size(160, 16)
        Me.LEStartingNoisebanLevelLabel.Name = "LEStartingNoisebanLevelLabel"
        Me.LEStartingNoisebanLevelLabel.Size = New System.Drawing.Size(160, 16)
        Me.LEStartingNoisebanLevelLabel.TabIndex = 4
        Me.LEStartingNoisebanLevelLabel.Text = "Starting signal level:"
        Me.LEStartingNoisebanLevelLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'Label17
        Me.Label17.AutoSize = True
        Me.Label17.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label17.Location = New System.Drawing.Point(231, 44)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(55, 18)
        Me.Label17.TabIndex = 12
        Me.Label17.Text = "dB SPL"
        'HzLabel21
        Me.HzLabel21.AutoSize = True
        Me.HzLabel21.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.HzLabel21.Location = New System.Drawing.Point(132, 19)
        Me.HzLabel21.Name = "HzLabel21"
        Me.HzLabel21.Size = New System.Drawing.Size(26, 18)
        Me.HzLabel21.TabIndex = 9
        Me.HzLabel21.Text = "Hz"
        'StartingNoisebanLevelLETextBox
        Me.StartingNoisebanLevelLETextBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.StartingNoisebanLevelLETextBox.BackColor = System.Drawing.SystemColors.Control
        Me.StartingNoisebanLevelLETextBox.Location = New System.Drawing.Point(166, 43)
        Me.StartingNoisebanLevelLETextBox.Name = "StartingNoisebanLevelLETextBox"
        Me.StartingNoisebanLevelLETextBox.Size = New System.Drawing.Size(72, 22)
        Me.StartingNoisebanLevelLETextBox.TabIndex = 8
        'LeftEarCFTextBox
        Me.LeftEarCFTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.LeftEarCFTextBox.Location = New System.Drawing.Point(87, 17)
        Me.LeftEarCFTextBox.Name = "LeftEarCFTextBox"
        Me.LeftEarCFTextBox.Size = New System.Drawing.Size(50, 22)
        Me.LeftEarCFTextBox.TabIndex = 5
        'LefEarNoisebandCFLabel
        Me.LefEarNoisebandCFLabel.AutoSize = True
        Me.LefEarNoisebandCFLabel.ForeColor = System.Drawing.SystemColors.InfoText
        Me.LefEarNoisebandCFLabel.Location = New System.Drawing.Point(6, 20)
        Me.LefEarNoisebandCFLabel.Name = "LefEarNoisebandCFLabel"
        Me.LefEarNoisebandCFLabel.Size = New System.Drawing.Size(79, 16)
        Me.LefEarNoisebandCFLabel.TabIndex = 1
        Me.LefEarNoisebandCFLabel.Text = "Centre freq.:"
        Me.LefEarNoisebandCFLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'RightEarNoiseBandGroupBox
        Me.RightEarNoiseBandGroupBox.Controls.Add(Me.REReversedBandComboBox)
        Me.RightEarNoiseBandGroupBox.Controls.Add(Me.REReverseNoisebandLabel)
        Me.RightEarNoiseBandGroupBox.Controls.Add(Me.Label14)
        Me.RightEarNoiseBandGroupBox.Controls.Add(Me.RightEarSignalBandwidthTextBox)
        Me.RightEarNoiseBandGroupBox.Controls.Add(Me.RightEarSignalBandwidthLabel)
        Me.RightEarNoiseBandGroupBox.Controls.Add(Me.Label18)
        Me.RightEarNoiseBandGroupBox.Controls.Add(Me.RightEarSignalNoisebandDelayTextBox)
        Me.RightEarNoiseBandGroupBox.Controls.Add(Me.REStartingNoisebanLevelLabel)
        Me.RightEarNoiseBandGroupBox.Controls.Add(Me.Label21)
        Me.RightEarNoiseBandGroupBox.Controls.Add(Me.Label22)
        Me.RightEarNoiseBandGroupBox.Controls.Add(Me.StartingNoisebanLevelRETextBox)
        Me.RightEarNoiseBandGroupBox.Controls.Add(Me.RightEarCFTextBox)
        Me.RightEarNoiseBandGroupBox.Controls.Add(Me.RightEarNoisebandCFLabel)
        Me.RightEarNoiseBandGroupBox.Controls.Add(Me.RENoisebandDelayLabel)
        Me.RightEarNoiseBandGroupBox.Enabled = False
        Me.RightEarNoiseBandGroupBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.RightEarNoiseBandGroupBox.Location = New System.Drawing.Point(733, 479)
        Me.RightEarNoiseBandGroupBox.Name = "RightEarNoiseBandGroupBox"
        Me.RightEarNoiseBandGroupBox.Size = New System.Drawing.Size(350, 73)
        Me.RightEarNoiseBandGroupBox.TabIndex = 91
        Me.RightEarNoiseBandGroupBox.TabStop = False
        Me.RightEarNoiseBandGroupBox.Text = "Right ear signal"
        'REReversedBandComboBox
        Me.REReversedBandComboBox.BackColor = System.Drawing.SystemColors.Control
        Me.REReversedBandComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.REReversedBandComboBox.IntegralHeight = False
        Me.REReversedBandComboBox.Items.AddRange(New Object() {"NO", "YES"})
        Me.REReversedBandComboBox.Location = New System.Drawing.Point(293, 200)
        Me.REReversedBandComboBox.Name = "REReversedBandComboBox"
        Me.REReversedBandComboBox.Size = New System.Drawing.Size(42, 24)
        Me.REReversedBandComboBox.TabIndex = 91
        'REReverseNoisebandLabel
        Me.REReverseNoisebandLabel.AutoSize = True
        Me.REReverseNoisebandLabel.ForeColor = System.Drawing.SystemColors.InfoText
        Me.REReverseNoisebandLabel.Location = New System.Drawing.Point(189, 206)
        Me.REReverseNoisebandLabel.Name = "REReverseNoisebandLabel"
        Me.REReverseNoisebandLabel.Size = New System.Drawing.Size(106, 16)
        Me.REReverseNoisebandLabel.TabIndex = 19
        Me.REReverseNoisebandLabel.Text = "Reversed Band:"
        Me.REReverseNoisebandLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'Label14
        Me.Label14.AutoSize = True
        Me.Label14.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label14.Location = New System.Drawing.Point(309, 19)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(26, 18)
        Me.Label14.TabIndex = 18
        Me.Label14.Text = "Hz"
        'RightEarSignalBandwidthTextBox
        Me.RightEarSignalBandwidthTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.RightEarSignalBandwidthTextBox.Location = New System.Drawing.Point(269, 17)
        Me.RightEarSignalBandwidthTextBox.Name = "RightEarSignalBandwidthTextBox"
        Me.RightEarSignalBandwidthTextBox.Size = New System.Drawing.Size(47, 22)
        Me.RightEarSignalBandwidthTextBox.TabIndex = 17
        'RightEarSignalBandwidthLabel
        Me.RightEarSignalBandwidthLabel.Location = New System.Drawing.Point(166, 20)
        Me.RightEarSignalBandwidthLabel.MaximumSize = New System.Drawing.Size(100, 16)
        Me.RightEarSignalBandwidthLabel.MinimumSize = New System.Drawing.Size(100, 16)
        Me.RightEarSignalBandwidthLabel.Name = "RightEarSignalBandwidthLabel"
        Me.RightEarSignalBandwidthLabel.Size = New System.Drawing.Size(100, 16)
        Me.RightEarSignalBandwidthLabel.TabIndex = 16
        Me.RightEarSignalBandwidthLabel.Text = "and bandwidth:"
        Me.RightEarSignalBandwidthLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'Label18
        Me.Label18.AutoSize = True
        Me.Label18.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label18.Location = New System.Drawing.Point(151, 206)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(28, 18)
        Me.Label18.TabIndex = 15
        Me.Label18.Text = "ms"
        'RightEarSignalNoisebandDelayTextBox
        Me.RightEarSignalNoisebandDelayTextBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.RightEarSignalNoisebandDelayTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.RightEarSignalNoisebandDelayTextBox.Location = New System.Drawing.Point(121, 204)
        Me.RightEarSignalNoisebandDelayTextBox.Name = "RightEarSignalNoisebandDelayTextBox"
        Me.RightEarSignalNoisebandDelayTextBox.Size = New System.Drawing.Size(37, 22)
        Me.RightEarSignalNoisebandDelayTextBox.TabIndex = 14
        'REStartingNoisebanLevelLabel
        Me.REStartingNoisebanLevelLabel.Location = New System.Drawing.Point(5, 46)
        Me.REStartingNoisebanLevelLabel.MaximumSize = New System.Drawing.Size(160, 16)
        Me.REStartingNoisebanLevelLabel.MinimumSize = New System.Drawing.Size(160, 16)
        Me.REStartingNoisebanLevelLabel.Name = "REStartingNoisebanLevelLabel"
        Me.REStartingNoisebanLevelLabel.Size = New System.Drawing.Size(160, 16)
        Me.REStartingNoisebanLevelLabel.TabIndex = 4
        Me.REStartingNoisebanLevelLabel.Text = "Starting signal level:"
        Me.REStartingNoisebanLevelLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'Label21
        Me.Label21.AutoSize = True
        Me.Label21.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label21.Location = New System.Drawing.Point(235, 44)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(55, 18)
        Me.Label21.TabIndex = 12
        Me.Label21.Text = "dB SPL"
        'Label22
        Me.Label22.AutoSize = True
        Me.Label22.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label22.Location = New System.Drawing.Point(132, 19)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(26, 18)
        Me.Label22.TabIndex = 9
        Me.Label22.Text = "Hz"
        'StartingNoisebanLevelRETextBox
        Me.StartingNoisebanLevelRETextBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.StartingNoisebanLevelRETextBox.BackColor = System.Drawing.SystemColors.Control
        Me.StartingNoisebanLevelRETextBox.Location = New System.Drawing.Point(170, 43)
        Me.StartingNoisebanLevelRETextBox.Name = "StartingNoisebanLevelRETextBox"
        Me.StartingNoisebanLevelRETextBox.Size = New System.Drawing.Size(72, 22)
        Me.StartingNoisebanLevelRETextBox.TabIndex = 8
        'RightEarCFTextBox
        Me.RightEarCFTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.RightEarCFTextBox.Location = New System.Drawing.Point(87, 17)
        Me.RightEarCFTextBox.Name = "RightEarCFTextBox"
        Me.RightEarCFTextBox.Size = New System.Drawing.Size(50, 22)
        Me.RightEarCFTextBox.TabIndex = 5
        'RightEarNoisebandCFLabel
        Me.RightEarNoisebandCFLabel.AutoSize = True
        Me.RightEarNoisebandCFLabel.ForeColor = System.Drawing.SystemColors.InfoText
        Me.RightEarNoisebandCFLabel.Location = New System.Drawing.Point(6, 20)
        Me.RightEarNoisebandCFLabel.Name = "RightEarNoisebandCFLabel"
        Me.RightEarNoisebandCFLabel.Size = New System.Drawing.Size(79, 16)
        Me.RightEarNoisebandCFLabel.TabIndex = 1
        Me.RightEarNoisebandCFLabel.Text = "Centre freq.:"
        Me.RightEarNoisebandCFLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'RENoisebandDelayLabel
        Me.RENoisebandDelayLabel.Location = New System.Drawing.Point(5, 206)
        Me.RENoisebandDelayLabel.MaximumSize = New System.Drawing.Size(110, 16)
        Me.RENoisebandDelayLabel.MinimumSize = New System.Drawing.Size(140, 16)
        Me.RENoisebandDelayLabel.Name = "RENoisebandDelayLabel"
        Me.RENoisebandDelayLabel.Size = New System.Drawing.Size(140, 16)
        Me.RENoisebandDelayLabel.TabIndex = 13
        Me.RENoisebandDelayLabel.Text = "Noiseband delay:"
        Me.RENoisebandDelayLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'MicroSecondsTextBox
        Me.MicroSecondsTextBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.MicroSecondsTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.MicroSecondsTextBox.Enabled = False
        Me.MicroSecondsTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.MicroSecondsTextBox.Location = New System.Drawing.Point(770, 594)
        Me.MicroSecondsTextBox.Name = "MicroSecondsTextBox"
        Me.MicroSecondsTextBox.Size = New System.Drawing.Size(50, 20)
        Me.MicroSecondsTextBox.TabIndex = 95
        'ByLabel
        Me.ByLabel.Enabled = False
        Me.ByLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ByLabel.Location = New System.Drawing.Point(744, 597)
        Me.ByLabel.MaximumSize = New System.Drawing.Size(25, 16)
        Me.ByLabel.MinimumSize = New System.Drawing.Size(25, 16)
        Me.ByLabel.Name = "ByLabel"
        Me.ByLabel.Size = New System.Drawing.Size(25, 16)
        Me.ByLabel.TabIndex = 94
        Me.ByLabel.Text = "by"
        Me.ByLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'ProbeTypeComboBox
        Me.ProbeTypeComboBox.BackColor = System.Drawing.SystemColors.Control
        Me.ProbeTypeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ProbeTypeComboBox.Enabled = False
        Me.ProbeTypeComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ProbeTypeComboBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ProbeTypeComboBox.FormattingEnabled = True
        Me.ProbeTypeComboBox.ImeMode = System.Windows.Forms.ImeMode.Katakana
        Me.ProbeTypeComboBox.Items.AddRange(New Object() {"Diotic", "Time shifted", "Inverted", "Uncorrelated", "Left Ear", "Right Ear"})
        Me.ProbeTypeComboBox.Location = New System.Drawing.Point(829, 562)
        Me.ProbeTypeComboBox.Name = "ProbeTypeComboBox"
        Me.ProbeTypeComboBox.Size = New System.Drawing.Size(95, 23)
        Me.ProbeTypeComboBox.TabIndex = 92
        'NoiseSignalTypeLabel
        Me.NoiseSignalTypeLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.NoiseSignalTypeLabel.Location = New System.Drawing.Point(752, 565)
        Me.NoiseSignalTypeLabel.MaximumSize = New System.Drawing.Size(78, 16)
        Me.NoiseSignalTypeLabel.MinimumSize = New System.Drawing.Size(78, 16)
        Me.NoiseSignalTypeLabel.Name = "NoiseSignalTypeLabel"
        Me.NoiseSignalTypeLabel.Size = New System.Drawing.Size(78, 16)
        Me.NoiseSignalTypeLabel.TabIndex = 93
        Me.NoiseSignalTypeLabel.Text = "Signal type:"
        Me.NoiseSignalTypeLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'MicroSecLabel
        Me.MicroSecLabel.Enabled = False
        Me.MicroSecLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.MicroSecLabel.Location = New System.Drawing.Point(826, 597)
        Me.MicroSecLabel.MaximumSize = New System.Drawing.Size(70, 16)
        Me.MicroSecLabel.MinimumSize = New System.Drawing.Size(100, 16)
        Me.MicroSecLabel.Name = "MicroSecLabel"
        Me.MicroSecLabel.Size = New System.Drawing.Size(100, 16)
        Me.MicroSecLabel.TabIndex = 96
        Me.MicroSecLabel.Text = "microseconds"
        Me.MicroSecLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'BMLD_Trial
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ClientSize = New System.Drawing.Size(1094, 626)
        Me.ControlBox = False
        Me.Controls.Add(Me.RightEarNoiseLevelTypeComboBox)
        Me.Controls.Add(Me.MicroSecondsTextBox)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.dBPerHzLabel)
        Me.Controls.Add(Me.RightEarPSDTextBox)
        Me.Controls.Add(Me.RightEarLevelSpecificationLabel)
        Me.Controls.Add(Me.RightEarPSDLabel)
        Me.Controls.Add(Me.LeftEarPSDTextBox)
        Me.Controls.Add(Me.LeftEarNoiseLevelSpecificationLabel)
        Me.Controls.Add(Me.LeftEarPSDLabel)
        Me.Controls.Add(Me.ByLabel)
        Me.Controls.Add(Me.RightEarNoiseBandGroupBox)
        Me.Controls.Add(Me.LeftEarNoiseLevelTypeComboBox)
        Me.Controls.Add(Me.LeftEarNoiseBandGroupBox)
        Me.Controls.Add(Me.ProbeTypeComboBox)
        Me.Controls.Add(Me.MButton12)
        Me.Controls.Add(Me.MButton11)
        Me.Controls.Add(Me.MButton10)
        Me.Controls.Add(Me.MButton9)
        Me.Controls.Add(Me.MButton8)
        Me.Controls.Add(Me.MButton7)
        Me.Controls.Add(Me.MButton6)
        Me.Controls.Add(Me.NoiseSignalTypeLabel)
        Me.Controls.Add(Me.MButton5)
        Me.Controls.Add(Me.MButton4)
        Me.Controls.Add(Me.MButton3)
        Me.Controls.Add(Me.MButton2)
        Me.Controls.Add(Me.MicroSecLabel)
        Me.Controls.Add(Me.MButton1)
        Me.Controls.Add(Me.ControlButtonsGroupBox)
        Me.Controls.Add(Me.RENBGroupBox)
        Me.Controls.Add(Me.RightEarSignalGroupBox)
        Me.Controls.Add(Me.LENBGroupBox)
        Me.Controls.Add(Me.MethodGroupBox)
        Me.Controls.Add(Me.TimingGroupBox)
        Me.Controls.Add(Me.LeftEarSignalGroupBox)
        Me.Controls.Add(Me.HelpGroupBox)
        Me.Controls.Add(Me.InitialDataGroupBox)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(570, 100)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(1100, 655)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(1100, 655)
        Me.Name = "BMLD_Trial"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "MLD: setup"
        Me.TopMost = True
        Me.HelpGroupBox.ResumeLayout(False)
        Me.HelpGroupBox.PerformLayout()
        Me.InitialDataGroupBox.ResumeLayout(False)
        Me.InitialDataGroupBox.PerformLayout()
        Me.LeftEarSignalGroupBox.ResumeLayout(False)
        Me.LeftEarSignalGroupBox.PerformLayout()
        Me.MethodGroupBox.ResumeLayout(False)
        Me.MethodGroupBox.PerformLayout()
        CType(Me.MainPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TimingGroupBox.ResumeLayout(False)
        Me.TimingGroupBox.PerformLayout()
        Me.LENBGroupBox.ResumeLayout(False)
        Me.LENBGroupBox.PerformLayout()
        Me.RightEarSignalGroupBox.ResumeLayout(False)
        Me.RightEarSignalGroupBox.PerformLayout()
        Me.RENBGroupBox.ResumeLayout(False)
        Me.RENBGroupBox.PerformLayout()
        Me.ControlButtonsGroupBox.ResumeLayout(False)
        Me.LeftEarNoiseBandGroupBox.ResumeLayout(False)
        Me.LeftEarNoiseBandGroupBox.PerformLayout()
        Me.RightEarNoiseBandGroupBox.ResumeLayout(False)
        Me.RightEarNoiseBandGroupBox.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
