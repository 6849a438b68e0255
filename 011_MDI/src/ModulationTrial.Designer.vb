Partial Class ModulationTrial
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ModulationTrial))
        Me.SignalGroupBox = New System.Windows.Forms.GroupBox
        Me.SLabel3 = New System.Windows.Forms.Label
        Me.RiseFallTextBox = New System.Windows.Forms.TextBox
        Me.RiseFallLabel = New System.Windows.Forms.Label
        Me.dBSPLLabel1 = New System.Windows.Forms.Label
        Me.SignalLevelTextBox = New System.Windows.Forms.TextBox
        Me.SignalLevelLabel = New System.Windows.Forms.Label
        Me.ExperimentLabel = New System.Windows.Forms.Label
        Me.SignalTypeTextBox = New System.Windows.Forms.TextBox
        Me.SignalTypeLabel = New System.Windows.Forms.Label
        Me.NumberOfFlankersTextBox = New System.Windows.Forms.TextBox
        Me.FMGroupBox = New System.Windows.Forms.GroupBox
        Me.HzLabel3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.LFMaskerLabel = New System.Windows.Forms.Label
        Me.ModulationRateTextBox = New System.Windows.Forms.TextBox
        Me.FrequencyDeviationLabel = New System.Windows.Forms.Label
        Me.InitialDeviationTextBox = New System.Windows.Forms.TextBox
        Me.NumberOfFlankersLabel = New System.Windows.Forms.Label
        Me.FlankersButton = New System.Windows.Forms.Button
        Me.ExperimentTypeComboBox = New System.Windows.Forms.ComboBox
        Me.MethodGroupBox = New System.Windows.Forms.GroupBox
        Me.NoOfTurnpointsComboBox = New System.Windows.Forms.ComboBox
        Me.NumeberOfTurnpointsLabel = New System.Windows.Forms.Label
        Me.DecisionComboBox = New System.Windows.Forms.ComboBox
        Me.DecisionLabel = New System.Windows.Forms.Label
        Me.MethodLabel = New System.Windows.Forms.Label
        Me.MethodComboBox = New System.Windows.Forms.ComboBox
        Me.NBGroupBox = New System.Windows.Forms.GroupBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.NBBandwidthTextBox = New System.Windows.Forms.TextBox
        Me.BandwidthLabel = New System.Windows.Forms.Label
        Me.NBCentreFrequencyLabel = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.SignalLevelRovingextBox = New System.Windows.Forms.TextBox
        Me.RLRLabel = New System.Windows.Forms.Label
        Me.SLabel2 = New System.Windows.Forms.Label
        Me.SLabel1 = New System.Windows.Forms.Label
        Me.HzLabel1 = New System.Windows.Forms.Label
        Me.ISITextBox = New System.Windows.Forms.TextBox
        Me.SignalDurationTextBox = New System.Windows.Forms.TextBox
        Me.SignalFrequencyTextBox = New System.Windows.Forms.TextBox
        Me.ISILabel = New System.Windows.Forms.Label
        Me.SignalDurationLabel = New System.Windows.Forms.Label
        Me.SignalFrequencyLabel = New System.Windows.Forms.Label
        Me.AMGroupBox = New System.Windows.Forms.GroupBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.AMDepthLabel = New System.Windows.Forms.Label
        Me.AMDepthTextBox = New System.Windows.Forms.TextBox
        Me.AMmodulationRateLabel = New System.Windows.Forms.Label
        Me.AMModulationRateTextBox = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.AMFMPhaseShiftTextBox = New System.Windows.Forms.TextBox
        Me.AMFMPhaseShiftLabel = New System.Windows.Forms.Label
        Me.ControlButtonGroupBox = New System.Windows.Forms.GroupBox
        Me.QuitBackButton = New System.Windows.Forms.Button
        Me.SaveInDtataButton = New System.Windows.Forms.Button
        Me.LoadInDataButton = New System.Windows.Forms.Button
        Me.StartButton = New System.Windows.Forms.Button
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.EarTextBox = New System.Windows.Forms.TextBox
        Me.SubjectTextBox = New System.Windows.Forms.TextBox
        Me.EarLabel = New System.Windows.Forms.Label
        Me.SubjectLabel = New System.Windows.Forms.Label
        Me.HelpLabel = New System.Windows.Forms.Label
        Me.HelpGroupBox = New System.Windows.Forms.GroupBox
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
        Me.SignalGroupBox.SuspendLayout()
        Me.FMGroupBox.SuspendLayout()
        Me.MethodGroupBox.SuspendLayout()
        Me.NBGroupBox.SuspendLayout()
        Me.AMGroupBox.SuspendLayout()
        Me.ControlButtonGroupBox.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.HelpGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'SignalGroupBox
        '
        Me.SignalGroupBox.Controls.Add(Me.SLabel3)
        Me.SignalGroupBox.Controls.Add(Me.RiseFallTextBox)
        Me.SignalGroupBox.Controls.Add(Me.RiseFallLabel)
        Me.SignalGroupBox.Controls.Add(Me.dBSPLLabel1)
        Me.SignalGroupBox.Controls.Add(Me.SignalLevelTextBox)
        Me.SignalGroupBox.Controls.Add(Me.SignalLevelLabel)
        Me.SignalGroupBox.Controls.Add(Me.ExperimentLabel)
        Me.SignalGroupBox.Controls.Add(Me.SignalTypeTextBox)
        Me.SignalGroupBox.Controls.Add(Me.SignalTypeLabel)
        Me.SignalGroupBox.Controls.Add(Me.NumberOfFlankersTextBox)
        Me.SignalGroupBox.Controls.Add(Me.FMGroupBox)
        Me.SignalGroupBox.Controls.Add(Me.NumberOfFlankersLabel)
        Me.SignalGroupBox.Controls.Add(Me.FlankersButton)
        Me.SignalGroupBox.Controls.Add(Me.ExperimentTypeComboBox)
        Me.SignalGroupBox.Controls.Add(Me.MethodGroupBox)
        Me.SignalGroupBox.Controls.Add(Me.NBGroupBox)
        Me.SignalGroupBox.Controls.Add(Me.Label3)
        Me.SignalGroupBox.Controls.Add(Me.SignalLevelRovingextBox)
        Me.SignalGroupBox.Controls.Add(Me.RLRLabel)
        Me.SignalGroupBox.Controls.Add(Me.SLabel2)
        Me.SignalGroupBox.Controls.Add(Me.SLabel1)
        Me.SignalGroupBox.Controls.Add(Me.HzLabel1)
        Me.SignalGroupBox.Controls.Add(Me.ISITextBox)
        Me.SignalGroupBox.Controls.Add(Me.SignalDurationTextBox)
        Me.SignalGroupBox.Controls.Add(Me.SignalFrequencyTextBox)
        Me.SignalGroupBox.Controls.Add(Me.ISILabel)
        Me.SignalGroupBox.Controls.Add(Me.SignalDurationLabel)
        Me.SignalGroupBox.Controls.Add(Me.SignalFrequencyLabel)
        Me.SignalGroupBox.Controls.Add(Me.AMGroupBox)
        Me.SignalGroupBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.SignalGroupBox.Location = New System.Drawing.Point(20, 81)
        Me.SignalGroupBox.Name = "SignalGroupBox"
        Me.SignalGroupBox.Size = New System.Drawing.Size(674, 296)
        Me.SignalGroupBox.TabIndex = 0
        Me.SignalGroupBox.TabStop = False
        Me.SignalGroupBox.Text = "Signal"
        '
        'SLabel3
        '
        Me.SLabel3.AutoSize = True
        Me.SLabel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SLabel3.Location = New System.Drawing.Point(307, 211)
        Me.SLabel3.Name = "SLabel3"
        Me.SLabel3.Size = New System.Drawing.Size(28, 18)
        Me.SLabel3.TabIndex = 59
        Me.SLabel3.Text = "ms"
        '
        'RiseFallTextBox
        '
        Me.RiseFallTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.RiseFallTextBox.Location = New System.Drawing.Point(243, 209)
        Me.RiseFallTextBox.Name = "RiseFallTextBox"
        Me.RiseFallTextBox.Size = New System.Drawing.Size(72, 22)
        Me.RiseFallTextBox.TabIndex = 58
        '
        'RiseFallLabel
        '
        Me.RiseFallLabel.AutoSize = True
        Me.RiseFallLabel.Location = New System.Drawing.Point(128, 212)
        Me.RiseFallLabel.Name = "RiseFallLabel"
        Me.RiseFallLabel.Size = New System.Drawing.Size(109, 16)
        Me.RiseFallLabel.TabIndex = 57
        Me.RiseFallLabel.Text = "Rise/decay time:"
        '
        'dBSPLLabel1
        '
        Me.dBSPLLabel1.AutoSize = True
        Me.dBSPLLabel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.dBSPLLabel1.Location = New System.Drawing.Point(308, 53)
        Me.dBSPLLabel1.Name = "dBSPLLabel1"
        Me.dBSPLLabel1.Size = New System.Drawing.Size(55, 18)
        Me.dBSPLLabel1.TabIndex = 12
        Me.dBSPLLabel1.Text = "dB SPL"
        '
        'SignalLevelTextBox
        '
        Me.SignalLevelTextBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.SignalLevelTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.SignalLevelTextBox.Location = New System.Drawing.Point(242, 51)
        Me.SignalLevelTextBox.Name = "SignalLevelTextBox"
        Me.SignalLevelTextBox.Size = New System.Drawing.Size(72, 22)
        Me.SignalLevelTextBox.TabIndex = 8
        '
        'SignalLevelLabel
        '
        Me.SignalLevelLabel.AutoSize = True
        Me.SignalLevelLabel.Location = New System.Drawing.Point(91, 54)
        Me.SignalLevelLabel.Name = "SignalLevelLabel"
        Me.SignalLevelLabel.Size = New System.Drawing.Size(135, 16)
        Me.SignalLevelLabel.TabIndex = 4
        Me.SignalLevelLabel.Text = "Nominal signal  level:"
        '
        'ExperimentLabel
        '
        Me.ExperimentLabel.AutoSize = True
        Me.ExperimentLabel.Location = New System.Drawing.Point(403, 46)
        Me.ExperimentLabel.Name = "ExperimentLabel"
        Me.ExperimentLabel.Size = New System.Drawing.Size(149, 16)
        Me.ExperimentLabel.TabIndex = 55
        Me.ExperimentLabel.Text = "Target modulation type:"
        '
        'SignalTypeTextBox
        '
        Me.SignalTypeTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.SignalTypeTextBox.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.SignalTypeTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.SignalTypeTextBox.Location = New System.Drawing.Point(559, 13)
        Me.SignalTypeTextBox.Name = "SignalTypeTextBox"
        Me.SignalTypeTextBox.Size = New System.Drawing.Size(52, 22)
        Me.SignalTypeTextBox.TabIndex = 54
        Me.SignalTypeTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'SignalTypeLabel
        '
        Me.SignalTypeLabel.AutoSize = True
        Me.SignalTypeLabel.Location = New System.Drawing.Point(475, 17)
        Me.SignalTypeLabel.Name = "SignalTypeLabel"
        Me.SignalTypeLabel.Size = New System.Drawing.Size(78, 16)
        Me.SignalTypeLabel.TabIndex = 53
        Me.SignalTypeLabel.Text = "Signal type:"
        '
        'NumberOfFlankersTextBox
        '
        Me.NumberOfFlankersTextBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.NumberOfFlankersTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.NumberOfFlankersTextBox.Location = New System.Drawing.Point(243, 267)
        Me.NumberOfFlankersTextBox.Name = "NumberOfFlankersTextBox"
        Me.NumberOfFlankersTextBox.Size = New System.Drawing.Size(72, 22)
        Me.NumberOfFlankersTextBox.TabIndex = 52
        '
        'FMGroupBox
        '
        Me.FMGroupBox.Controls.Add(Me.HzLabel3)
        Me.FMGroupBox.Controls.Add(Me.Label2)
        Me.FMGroupBox.Controls.Add(Me.LFMaskerLabel)
        Me.FMGroupBox.Controls.Add(Me.ModulationRateTextBox)
        Me.FMGroupBox.Controls.Add(Me.FrequencyDeviationLabel)
        Me.FMGroupBox.Controls.Add(Me.InitialDeviationTextBox)
        Me.FMGroupBox.Location = New System.Drawing.Point(36, 71)
        Me.FMGroupBox.Name = "FMGroupBox"
        Me.FMGroupBox.Size = New System.Drawing.Size(324, 75)
        Me.FMGroupBox.TabIndex = 56
        Me.FMGroupBox.TabStop = False
        Me.FMGroupBox.Text = "FM"
        '
        'HzLabel3
        '
        Me.HzLabel3.AutoSize = True
        Me.HzLabel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.HzLabel3.Location = New System.Drawing.Point(273, 14)
        Me.HzLabel3.Name = "HzLabel3"
        Me.HzLabel3.Size = New System.Drawing.Size(26, 18)
        Me.HzLabel3.TabIndex = 30
        Me.HzLabel3.Text = "Hz"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label2.Location = New System.Drawing.Point(273, 46)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(26, 18)
        Me.Label2.TabIndex = 33
        Me.Label2.Text = "Hz"
        '
        'LFMaskerLabel
        '
        Me.LFMaskerLabel.AutoSize = True
        Me.LFMaskerLabel.Location = New System.Drawing.Point(131, 16)
        Me.LFMaskerLabel.Name = "LFMaskerLabel"
        Me.LFMaskerLabel.Size = New System.Drawing.Size(56, 16)
        Me.LFMaskerLabel.TabIndex = 16
        Me.LFMaskerLabel.Text = "FM rate:"
        '
        'ModulationRateTextBox
        '
        Me.ModulationRateTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.ModulationRateTextBox.Location = New System.Drawing.Point(206, 12)
        Me.ModulationRateTextBox.Name = "ModulationRateTextBox"
        Me.ModulationRateTextBox.Size = New System.Drawing.Size(72, 22)
        Me.ModulationRateTextBox.TabIndex = 23
        '
        'FrequencyDeviationLabel
        '
        Me.FrequencyDeviationLabel.AutoSize = True
        Me.FrequencyDeviationLabel.Location = New System.Drawing.Point(11, 47)
        Me.FrequencyDeviationLabel.Name = "FrequencyDeviationLabel"
        Me.FrequencyDeviationLabel.Size = New System.Drawing.Size(176, 16)
        Me.FrequencyDeviationLabel.TabIndex = 31
        Me.FrequencyDeviationLabel.Text = "Starting frequency deviation:"
        '
        'InitialDeviationTextBox
        '
        Me.InitialDeviationTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.InitialDeviationTextBox.Location = New System.Drawing.Point(206, 43)
        Me.InitialDeviationTextBox.Name = "InitialDeviationTextBox"
        Me.InitialDeviationTextBox.Size = New System.Drawing.Size(72, 22)
        Me.InitialDeviationTextBox.TabIndex = 32
        '
        'NumberOfFlankersLabel
        '
        Me.NumberOfFlankersLabel.AutoSize = True
        Me.NumberOfFlankersLabel.Location = New System.Drawing.Point(95, 270)
        Me.NumberOfFlankersLabel.Name = "NumberOfFlankersLabel"
        Me.NumberOfFlankersLabel.Size = New System.Drawing.Size(123, 16)
        Me.NumberOfFlankersLabel.TabIndex = 51
        Me.NumberOfFlankersLabel.Text = "Number of flankers:"
        '
        'FlankersButton
        '
        Me.FlankersButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!)
        Me.FlankersButton.Location = New System.Drawing.Point(398, 129)
        Me.FlankersButton.Name = "FlankersButton"
        Me.FlankersButton.Size = New System.Drawing.Size(254, 37)
        Me.FlankersButton.TabIndex = 50
        Me.FlankersButton.Text = "FLANKERS"
        Me.FlankersButton.UseVisualStyleBackColor = True
        '
        'ExperimentTypeComboBox
        '
        Me.ExperimentTypeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ExperimentTypeComboBox.FormattingEnabled = True
        Me.ExperimentTypeComboBox.Items.AddRange(New Object() {"AM", "FM"})
        Me.ExperimentTypeComboBox.Location = New System.Drawing.Point(559, 42)
        Me.ExperimentTypeComboBox.Name = "ExperimentTypeComboBox"
        Me.ExperimentTypeComboBox.Size = New System.Drawing.Size(52, 24)
        Me.ExperimentTypeComboBox.TabIndex = 8
        '
        'MethodGroupBox
        '
        Me.MethodGroupBox.Controls.Add(Me.NoOfTurnpointsComboBox)
        Me.MethodGroupBox.Controls.Add(Me.NumeberOfTurnpointsLabel)
        Me.MethodGroupBox.Controls.Add(Me.DecisionComboBox)
        Me.MethodGroupBox.Controls.Add(Me.DecisionLabel)
        Me.MethodGroupBox.Controls.Add(Me.MethodLabel)
        Me.MethodGroupBox.Controls.Add(Me.MethodComboBox)
        Me.MethodGroupBox.Location = New System.Drawing.Point(400, 172)
        Me.MethodGroupBox.Name = "MethodGroupBox"
        Me.MethodGroupBox.Size = New System.Drawing.Size(254, 115)
        Me.MethodGroupBox.TabIndex = 49
        Me.MethodGroupBox.TabStop = False
        Me.MethodGroupBox.Text = "Method\Procedure"
        '
        'NoOfTurnpointsComboBox
        '
        Me.NoOfTurnpointsComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.NoOfTurnpointsComboBox.FormattingEnabled = True
        Me.NoOfTurnpointsComboBox.Items.AddRange(New Object() {"8", "10", "12"})
        Me.NoOfTurnpointsComboBox.Location = New System.Drawing.Point(145, 81)
        Me.NoOfTurnpointsComboBox.Name = "NoOfTurnpointsComboBox"
        Me.NoOfTurnpointsComboBox.Size = New System.Drawing.Size(94, 24)
        Me.NoOfTurnpointsComboBox.TabIndex = 5
        '
        'NumeberOfTurnpointsLabel
        '
        Me.NumeberOfTurnpointsLabel.AutoSize = True
        Me.NumeberOfTurnpointsLabel.Location = New System.Drawing.Point(6, 85)
        Me.NumeberOfTurnpointsLabel.Name = "NumeberOfTurnpointsLabel"
        Me.NumeberOfTurnpointsLabel.Size = New System.Drawing.Size(133, 16)
        Me.NumeberOfTurnpointsLabel.TabIndex = 4
        Me.NumeberOfTurnpointsLabel.Text = "Number of turnpoints:"
        '
        'DecisionComboBox
        '
        Me.DecisionComboBox.BackColor = System.Drawing.SystemColors.Control
        Me.DecisionComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DecisionComboBox.Items.AddRange(New Object() {"2d1u", "3d1u"})
        Me.DecisionComboBox.Location = New System.Drawing.Point(146, 49)
        Me.DecisionComboBox.Name = "DecisionComboBox"
        Me.DecisionComboBox.Size = New System.Drawing.Size(93, 24)
        Me.DecisionComboBox.TabIndex = 3
        '
        'DecisionLabel
        '
        Me.DecisionLabel.AutoSize = True
        Me.DecisionLabel.Location = New System.Drawing.Point(48, 53)
        Me.DecisionLabel.Name = "DecisionLabel"
        Me.DecisionLabel.Size = New System.Drawing.Size(89, 16)
        Me.DecisionLabel.TabIndex = 2
        Me.DecisionLabel.Text = "Decision rule:"
        '
        'MethodLabel
        '
        Me.MethodLabel.AutoSize = True
        Me.MethodLabel.Location = New System.Drawing.Point(81, 25)
        Me.MethodLabel.Name = "MethodLabel"
        Me.MethodLabel.Size = New System.Drawing.Size(56, 16)
        Me.MethodLabel.TabIndex = 1
        Me.MethodLabel.Text = "Method:"
        '
        'MethodComboBox
        '
        Me.MethodComboBox.BackColor = System.Drawing.SystemColors.Control
        Me.MethodComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.MethodComboBox.Items.AddRange(New Object() {"2 AFC", "3 AFC"})
        Me.MethodComboBox.Location = New System.Drawing.Point(146, 17)
        Me.MethodComboBox.Name = "MethodComboBox"
        Me.MethodComboBox.Size = New System.Drawing.Size(93, 24)
        Me.MethodComboBox.TabIndex = 0
        '
        'NBGroupBox
        '
        Me.NBGroupBox.Controls.Add(Me.Label7)
        Me.NBGroupBox.Controls.Add(Me.NBBandwidthTextBox)
        Me.NBGroupBox.Controls.Add(Me.BandwidthLabel)
        Me.NBGroupBox.Controls.Add(Me.NBCentreFrequencyLabel)
        Me.NBGroupBox.Controls.Add(Me.Label5)
        Me.NBGroupBox.ForeColor = System.Drawing.SystemColors.InfoText
        Me.NBGroupBox.Location = New System.Drawing.Point(400, 71)
        Me.NBGroupBox.Name = "NBGroupBox"
        Me.NBGroupBox.Size = New System.Drawing.Size(253, 53)
        Me.NBGroupBox.TabIndex = 48
        Me.NBGroupBox.TabStop = False
        Me.NBGroupBox.Text = " Noise band target"
        Me.NBGroupBox.Visible = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label7.Location = New System.Drawing.Point(189, 24)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(26, 18)
        Me.Label7.TabIndex = 53
        Me.Label7.Text = "Hz"
        '
        'NBBandwidthTextBox
        '
        Me.NBBandwidthTextBox.Location = New System.Drawing.Point(134, 21)
        Me.NBBandwidthTextBox.Name = "NBBandwidthTextBox"
        Me.NBBandwidthTextBox.ReadOnly = True
        Me.NBBandwidthTextBox.Size = New System.Drawing.Size(61, 22)
        Me.NBBandwidthTextBox.TabIndex = 52
        '
        'BandwidthLabel
        '
        Me.BandwidthLabel.AutoSize = True
        Me.BandwidthLabel.Location = New System.Drawing.Point(45, 24)
        Me.BandwidthLabel.Name = "BandwidthLabel"
        Me.BandwidthLabel.Size = New System.Drawing.Size(73, 16)
        Me.BandwidthLabel.TabIndex = 51
        Me.BandwidthLabel.Text = "Bandwidth:"
        '
        'NBCentreFrequencyLabel
        '
        Me.NBCentreFrequencyLabel.AutoSize = True
        Me.NBCentreFrequencyLabel.Location = New System.Drawing.Point(6, 54)
        Me.NBCentreFrequencyLabel.Name = "NBCentreFrequencyLabel"
        Me.NBCentreFrequencyLabel.Size = New System.Drawing.Size(112, 16)
        Me.NBCentreFrequencyLabel.TabIndex = 50
        Me.NBCentreFrequencyLabel.Text = "Centre frequency:"
        Me.NBCentreFrequencyLabel.Visible = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label5.Location = New System.Drawing.Point(189, 54)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(26, 18)
        Me.Label5.TabIndex = 49
        Me.Label5.Text = "Hz"
        Me.Label5.Visible = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label3.Location = New System.Drawing.Point(309, 240)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(27, 18)
        Me.Label3.TabIndex = 36
        Me.Label3.Text = "dB"
        '
        'SignalLevelRovingextBox
        '
        Me.SignalLevelRovingextBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.SignalLevelRovingextBox.BackColor = System.Drawing.SystemColors.Control
        Me.SignalLevelRovingextBox.Location = New System.Drawing.Point(243, 238)
        Me.SignalLevelRovingextBox.Name = "SignalLevelRovingextBox"
        Me.SignalLevelRovingextBox.Size = New System.Drawing.Size(72, 22)
        Me.SignalLevelRovingextBox.TabIndex = 35
        '
        'RLRLabel
        '
        Me.RLRLabel.AutoSize = True
        Me.RLRLabel.Location = New System.Drawing.Point(102, 241)
        Me.RLRLabel.Name = "RLRLabel"
        Me.RLRLabel.Size = New System.Drawing.Size(121, 16)
        Me.RLRLabel.TabIndex = 34
        Me.RLRLabel.Text = "Signal level roving:"
        '
        'SLabel2
        '
        Me.SLabel2.AutoSize = True
        Me.SLabel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SLabel2.Location = New System.Drawing.Point(308, 182)
        Me.SLabel2.Name = "SLabel2"
        Me.SLabel2.Size = New System.Drawing.Size(28, 18)
        Me.SLabel2.TabIndex = 11
        Me.SLabel2.Text = "ms"
        '
        'SLabel1
        '
        Me.SLabel1.AutoSize = True
        Me.SLabel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SLabel1.Location = New System.Drawing.Point(308, 152)
        Me.SLabel1.Name = "SLabel1"
        Me.SLabel1.Size = New System.Drawing.Size(28, 18)
        Me.SLabel1.TabIndex = 10
        Me.SLabel1.Text = "ms"
        '
        'HzLabel1
        '
        Me.HzLabel1.AutoSize = True
        Me.HzLabel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.HzLabel1.Location = New System.Drawing.Point(308, 18)
        Me.HzLabel1.Name = "HzLabel1"
        Me.HzLabel1.Size = New System.Drawing.Size(26, 18)
        Me.HzLabel1.TabIndex = 9
        Me.HzLabel1.Text = "Hz"
        '
        'ISITextBox
        '
        Me.ISITextBox.BackColor = System.Drawing.SystemColors.Control
        Me.ISITextBox.Location = New System.Drawing.Point(243, 180)
        Me.ISITextBox.Name = "ISITextBox"
        Me.ISITextBox.Size = New System.Drawing.Size(72, 22)
        Me.ISITextBox.TabIndex = 7
        '
        'SignalDurationTextBox
        '
        Me.SignalDurationTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.SignalDurationTextBox.Location = New System.Drawing.Point(243, 150)
        Me.SignalDurationTextBox.Name = "SignalDurationTextBox"
        Me.SignalDurationTextBox.Size = New System.Drawing.Size(72, 22)
        Me.SignalDurationTextBox.TabIndex = 6
        '
        'SignalFrequencyTextBox
        '
        Me.SignalFrequencyTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.SignalFrequencyTextBox.Location = New System.Drawing.Point(243, 16)
        Me.SignalFrequencyTextBox.Name = "SignalFrequencyTextBox"
        Me.SignalFrequencyTextBox.Size = New System.Drawing.Size(72, 22)
        Me.SignalFrequencyTextBox.TabIndex = 5
        '
        'ISILabel
        '
        Me.ISILabel.AutoSize = True
        Me.ISILabel.Location = New System.Drawing.Point(27, 183)
        Me.ISILabel.Name = "ISILabel"
        Me.ISILabel.Size = New System.Drawing.Size(199, 16)
        Me.ISILabel.TabIndex = 3
        Me.ISILabel.Text = "Interval  between  signal  pulses:"
        '
        'SignalDurationLabel
        '
        Me.SignalDurationLabel.AutoSize = True
        Me.SignalDurationLabel.Location = New System.Drawing.Point(123, 153)
        Me.SignalDurationLabel.Name = "SignalDurationLabel"
        Me.SignalDurationLabel.Size = New System.Drawing.Size(103, 16)
        Me.SignalDurationLabel.TabIndex = 2
        Me.SignalDurationLabel.Text = "Signal  duration:"
        '
        'SignalFrequencyLabel
        '
        Me.SignalFrequencyLabel.AutoSize = True
        Me.SignalFrequencyLabel.Location = New System.Drawing.Point(112, 19)
        Me.SignalFrequencyLabel.Name = "SignalFrequencyLabel"
        Me.SignalFrequencyLabel.Size = New System.Drawing.Size(114, 16)
        Me.SignalFrequencyLabel.TabIndex = 1
        Me.SignalFrequencyLabel.Text = "Signal  frequency:"
        '
        'AMGroupBox
        '
        Me.AMGroupBox.Controls.Add(Me.Label4)
        Me.AMGroupBox.Controls.Add(Me.Label6)
        Me.AMGroupBox.Controls.Add(Me.AMDepthLabel)
        Me.AMGroupBox.Controls.Add(Me.AMDepthTextBox)
        Me.AMGroupBox.Controls.Add(Me.AMmodulationRateLabel)
        Me.AMGroupBox.Controls.Add(Me.AMModulationRateTextBox)
        Me.AMGroupBox.Location = New System.Drawing.Point(30, 71)
        Me.AMGroupBox.Name = "AMGroupBox"
        Me.AMGroupBox.Size = New System.Drawing.Size(361, 73)
        Me.AMGroupBox.TabIndex = 34
        Me.AMGroupBox.TabStop = False
        Me.AMGroupBox.Text = "AM"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label4.Location = New System.Drawing.Point(279, 14)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(26, 18)
        Me.Label4.TabIndex = 40
        Me.Label4.Text = "Hz"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label6.Location = New System.Drawing.Point(280, 47)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(70, 18)
        Me.Label6.TabIndex = 43
        Me.Label6.Text = "from 0 to 1"
        '
        'AMDepthLabel
        '
        Me.AMDepthLabel.AutoSize = True
        Me.AMDepthLabel.Location = New System.Drawing.Point(75, 47)
        Me.AMDepthLabel.Name = "AMDepthLabel"
        Me.AMDepthLabel.Size = New System.Drawing.Size(116, 16)
        Me.AMDepthLabel.TabIndex = 41
        Me.AMDepthLabel.Text = "Starting AM depth:"
        '
        'AMDepthTextBox
        '
        Me.AMDepthTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.AMDepthTextBox.Location = New System.Drawing.Point(213, 45)
        Me.AMDepthTextBox.Name = "AMDepthTextBox"
        Me.AMDepthTextBox.Size = New System.Drawing.Size(72, 22)
        Me.AMDepthTextBox.TabIndex = 42
        '
        'AMmodulationRateLabel
        '
        Me.AMmodulationRateLabel.AutoSize = True
        Me.AMmodulationRateLabel.Location = New System.Drawing.Point(134, 16)
        Me.AMmodulationRateLabel.Name = "AMmodulationRateLabel"
        Me.AMmodulationRateLabel.Size = New System.Drawing.Size(57, 16)
        Me.AMmodulationRateLabel.TabIndex = 38
        Me.AMmodulationRateLabel.Text = "AM rate:"
        '
        'AMModulationRateTextBox
        '
        Me.AMModulationRateTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.AMModulationRateTextBox.Location = New System.Drawing.Point(214, 12)
        Me.AMModulationRateTextBox.Name = "AMModulationRateTextBox"
        Me.AMModulationRateTextBox.Size = New System.Drawing.Size(72, 22)
        Me.AMModulationRateTextBox.TabIndex = 39
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label8.Location = New System.Drawing.Point(627, 477)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(27, 15)
        Me.Label8.TabIndex = 46
        Me.Label8.Text = "deg"
        '
        'AMFMPhaseShiftTextBox
        '
        Me.AMFMPhaseShiftTextBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.AMFMPhaseShiftTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.AMFMPhaseShiftTextBox.Location = New System.Drawing.Point(562, 475)
        Me.AMFMPhaseShiftTextBox.Name = "AMFMPhaseShiftTextBox"
        Me.AMFMPhaseShiftTextBox.Size = New System.Drawing.Size(72, 20)
        Me.AMFMPhaseShiftTextBox.TabIndex = 45
        '
        'AMFMPhaseShiftLabel
        '
        Me.AMFMPhaseShiftLabel.AutoSize = True
        Me.AMFMPhaseShiftLabel.Location = New System.Drawing.Point(414, 478)
        Me.AMFMPhaseShiftLabel.Name = "AMFMPhaseShiftLabel"
        Me.AMFMPhaseShiftLabel.Size = New System.Drawing.Size(101, 13)
        Me.AMFMPhaseShiftLabel.TabIndex = 44
        Me.AMFMPhaseShiftLabel.Text = "AM-FM Phase Shift:"
        '
        'ControlButtonGroupBox
        '
        Me.ControlButtonGroupBox.Controls.Add(Me.QuitBackButton)
        Me.ControlButtonGroupBox.Controls.Add(Me.SaveInDtataButton)
        Me.ControlButtonGroupBox.Controls.Add(Me.LoadInDataButton)
        Me.ControlButtonGroupBox.Controls.Add(Me.StartButton)
        Me.ControlButtonGroupBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ControlButtonGroupBox.Location = New System.Drawing.Point(36, 383)
        Me.ControlButtonGroupBox.Name = "ControlButtonGroupBox"
        Me.ControlButtonGroupBox.Size = New System.Drawing.Size(658, 58)
        Me.ControlButtonGroupBox.TabIndex = 2
        Me.ControlButtonGroupBox.TabStop = False
        Me.ControlButtonGroupBox.Text = "Control buttons"
        '
        'QuitBackButton
        '
        Me.QuitBackButton.BackColor = System.Drawing.SystemColors.ControlLight
        Me.QuitBackButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!)
        Me.QuitBackButton.Location = New System.Drawing.Point(6, 19)
        Me.QuitBackButton.Name = "QuitBackButton"
        Me.QuitBackButton.Size = New System.Drawing.Size(160, 31)
        Me.QuitBackButton.TabIndex = 50
        Me.QuitBackButton.Text = "Quit/Back"
        Me.QuitBackButton.UseVisualStyleBackColor = True
        '
        'SaveInDtataButton
        '
        Me.SaveInDtataButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!)
        Me.SaveInDtataButton.Location = New System.Drawing.Point(335, 19)
        Me.SaveInDtataButton.Name = "SaveInDtataButton"
        Me.SaveInDtataButton.Size = New System.Drawing.Size(160, 31)
        Me.SaveInDtataButton.TabIndex = 3
        Me.SaveInDtataButton.Text = "Save input data"
        Me.SaveInDtataButton.UseVisualStyleBackColor = True
        '
        'LoadInDataButton
        '
        Me.LoadInDataButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!)
        Me.LoadInDataButton.Location = New System.Drawing.Point(171, 19)
        Me.LoadInDataButton.Name = "LoadInDataButton"
        Me.LoadInDataButton.Size = New System.Drawing.Size(160, 31)
        Me.LoadInDataButton.TabIndex = 2
        Me.LoadInDataButton.Text = "Load input data"
        Me.LoadInDataButton.UseVisualStyleBackColor = True
        '
        'StartButton
        '
        Me.StartButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!)
        Me.StartButton.Location = New System.Drawing.Point(500, 19)
        Me.StartButton.Name = "StartButton"
        Me.StartButton.Size = New System.Drawing.Size(150, 31)
        Me.StartButton.TabIndex = 1
        Me.StartButton.Text = "Start"
        Me.StartButton.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.EarTextBox)
        Me.GroupBox1.Controls.Add(Me.SubjectTextBox)
        Me.GroupBox1.Controls.Add(Me.EarLabel)
        Me.GroupBox1.Controls.Add(Me.SubjectLabel)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(20, 2)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(342, 80)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Initial  data"
        '
        'EarTextBox
        '
        Me.EarTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.EarTextBox.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.EarTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.EarTextBox.Location = New System.Drawing.Point(113, 42)
        Me.EarTextBox.Name = "EarTextBox"
        Me.EarTextBox.Size = New System.Drawing.Size(26, 22)
        Me.EarTextBox.TabIndex = 7
        Me.EarTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'SubjectTextBox
        '
        Me.SubjectTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.SubjectTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.SubjectTextBox.Location = New System.Drawing.Point(112, 15)
        Me.SubjectTextBox.Name = "SubjectTextBox"
        Me.SubjectTextBox.Size = New System.Drawing.Size(223, 22)
        Me.SubjectTextBox.TabIndex = 6
        '
        'EarLabel
        '
        Me.EarLabel.AutoSize = True
        Me.EarLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.EarLabel.Location = New System.Drawing.Point(45, 43)
        Me.EarLabel.Name = "EarLabel"
        Me.EarLabel.Size = New System.Drawing.Size(64, 16)
        Me.EarLabel.TabIndex = 1
        Me.EarLabel.Text = "Test  ear:"
        '
        'SubjectLabel
        '
        Me.SubjectLabel.AutoSize = True
        Me.SubjectLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.SubjectLabel.Location = New System.Drawing.Point(13, 16)
        Me.SubjectLabel.Name = "SubjectLabel"
        Me.SubjectLabel.Size = New System.Drawing.Size(96, 16)
        Me.SubjectLabel.TabIndex = 0
        Me.SubjectLabel.Text = "Subject  name:"
        '
        'HelpLabel
        '
        Me.HelpLabel.AutoSize = True
        Me.HelpLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.HelpLabel.Location = New System.Drawing.Point(6, 15)
        Me.HelpLabel.Name = "HelpLabel"
        Me.HelpLabel.Size = New System.Drawing.Size(124, 15)
        Me.HelpLabel.TabIndex = 5
        Me.HelpLabel.Text = "                                       "
        Me.HelpLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'HelpGroupBox
        '
        Me.HelpGroupBox.Controls.Add(Me.HelpLabel)
        Me.HelpGroupBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.HelpGroupBox.Location = New System.Drawing.Point(368, 2)
        Me.HelpGroupBox.Name = "HelpGroupBox"
        Me.HelpGroupBox.Size = New System.Drawing.Size(326, 80)
        Me.HelpGroupBox.TabIndex = 5
        Me.HelpGroupBox.TabStop = False
        Me.HelpGroupBox.Text = "Pocket help"
        '
        'MButton12
        '
        Me.MButton12.BackColor = System.Drawing.Color.Green
        Me.MButton12.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton12.ForeColor = System.Drawing.Color.Green
        Me.MButton12.Location = New System.Drawing.Point(569, 448)
        Me.MButton12.Name = "MButton12"
        Me.MButton12.Size = New System.Drawing.Size(37, 5)
        Me.MButton12.TabIndex = 77
        Me.MButton12.UseVisualStyleBackColor = False
        '
        'MButton11
        '
        Me.MButton11.BackColor = System.Drawing.Color.Green
        Me.MButton11.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton11.ForeColor = System.Drawing.Color.Green
        Me.MButton11.Location = New System.Drawing.Point(526, 448)
        Me.MButton11.Name = "MButton11"
        Me.MButton11.Size = New System.Drawing.Size(37, 5)
        Me.MButton11.TabIndex = 76
        Me.MButton11.UseVisualStyleBackColor = False
        '
        'MButton10
        '
        Me.MButton10.BackColor = System.Drawing.Color.Green
        Me.MButton10.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton10.ForeColor = System.Drawing.Color.Green
        Me.MButton10.Location = New System.Drawing.Point(483, 448)
        Me.MButton10.Name = "MButton10"
        Me.MButton10.Size = New System.Drawing.Size(37, 5)
        Me.MButton10.TabIndex = 75
        Me.MButton10.UseVisualStyleBackColor = False
        '
        'MButton9
        '
        Me.MButton9.BackColor = System.Drawing.Color.Green
        Me.MButton9.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton9.ForeColor = System.Drawing.Color.Green
        Me.MButton9.Location = New System.Drawing.Point(442, 448)
        Me.MButton9.Name = "MButton9"
        Me.MButton9.Size = New System.Drawing.Size(37, 5)
        Me.MButton9.TabIndex = 74
        Me.MButton9.UseVisualStyleBackColor = False
        '
        'MButton8
        '
        Me.MButton8.BackColor = System.Drawing.Color.Green
        Me.MButton8.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton8.ForeColor = System.Drawing.Color.Green
        Me.MButton8.Location = New System.Drawing.Point(396, 448)
        Me.MButton8.Name = "MButton8"
        Me.MButton8.Size = New System.Drawing.Size(37, 5)
        Me.MButton8.TabIndex = 73
        Me.MButton8.UseVisualStyleBackColor = False
        '
        'MButton7
        '
        Me.MButton7.BackColor = System.Drawing.Color.Green
        Me.MButton7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton7.ForeColor = System.Drawing.Color.Green
        Me.MButton7.Location = New System.Drawing.Point(353, 448)
        Me.MButton7.Name = "MButton7"
        Me.MButton7.Size = New System.Drawing.Size(37, 5)
        Me.MButton7.TabIndex = 72
        Me.MButton7.UseVisualStyleBackColor = False
        '
        'MButton6
        '
        Me.MButton6.BackColor = System.Drawing.Color.Green
        Me.MButton6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton6.ForeColor = System.Drawing.Color.Green
        Me.MButton6.Location = New System.Drawing.Point(310, 448)
        Me.MButton6.Name = "MButton6"
        Me.MButton6.Size = New System.Drawing.Size(37, 5)
        Me.MButton6.TabIndex = 71
        Me.MButton6.UseVisualStyleBackColor = False
        '
        'MButton5
        '
        Me.MButton5.BackColor = System.Drawing.Color.Green
        Me.MButton5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton5.ForeColor = System.Drawing.Color.Green
        Me.MButton5.Location = New System.Drawing.Point(269, 448)
        Me.MButton5.Name = "MButton5"
        Me.MButton5.Size = New System.Drawing.Size(37, 5)
        Me.MButton5.TabIndex = 70
        Me.MButton5.UseVisualStyleBackColor = False
        '
        'MButton4
        '
        Me.MButton4.BackColor = System.Drawing.Color.Green
        Me.MButton4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton4.ForeColor = System.Drawing.Color.Green
        Me.MButton4.Location = New System.Drawing.Point(225, 448)
        Me.MButton4.Name = "MButton4"
        Me.MButton4.Size = New System.Drawing.Size(37, 5)
        Me.MButton4.TabIndex = 69
        Me.MButton4.UseVisualStyleBackColor = False
        '
        'MButton3
        '
        Me.MButton3.BackColor = System.Drawing.Color.Green
        Me.MButton3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton3.ForeColor = System.Drawing.Color.Green
        Me.MButton3.Location = New System.Drawing.Point(180, 447)
        Me.MButton3.Name = "MButton3"
        Me.MButton3.Size = New System.Drawing.Size(37, 5)
        Me.MButton3.TabIndex = 68
        Me.MButton3.UseVisualStyleBackColor = False
        '
        'MButton2
        '
        Me.MButton2.BackColor = System.Drawing.Color.Green
        Me.MButton2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton2.ForeColor = System.Drawing.Color.Green
        Me.MButton2.Location = New System.Drawing.Point(133, 447)
        Me.MButton2.Name = "MButton2"
        Me.MButton2.Size = New System.Drawing.Size(37, 5)
        Me.MButton2.TabIndex = 67
        Me.MButton2.UseVisualStyleBackColor = False
        '
        'MButton1
        '
        Me.MButton1.BackColor = System.Drawing.Color.Green
        Me.MButton1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton1.ForeColor = System.Drawing.Color.Green
        Me.MButton1.Location = New System.Drawing.Point(90, 447)
        Me.MButton1.Name = "MButton1"
        Me.MButton1.Size = New System.Drawing.Size(37, 5)
        Me.MButton1.TabIndex = 66
        Me.MButton1.UseVisualStyleBackColor = False
        '
        'ModulationTrial
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ClientSize = New System.Drawing.Size(706, 456)
        Me.ControlBox = False
        Me.Controls.Add(Me.MButton12)
        Me.Controls.Add(Me.MButton11)
        Me.Controls.Add(Me.MButton10)
        Me.Controls.Add(Me.MButton9)
        Me.Controls.Add(Me.HelpGroupBox)
        Me.Controls.Add(Me.MButton8)
        Me.Controls.Add(Me.MButton7)
        Me.Controls.Add(Me.MButton6)
        Me.Controls.Add(Me.MButton5)
        Me.Controls.Add(Me.MButton4)
        Me.Controls.Add(Me.MButton3)
        Me.Controls.Add(Me.MButton2)
        Me.Controls.Add(Me.MButton1)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.AMFMPhaseShiftTextBox)
        Me.Controls.Add(Me.ControlButtonGroupBox)
        Me.Controls.Add(Me.AMFMPhaseShiftLabel)
        Me.Controls.Add(Me.SignalGroupBox)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(100, 100)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(712, 485)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(712, 485)
        Me.Name = "ModulationTrial"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Single  run  setup"
        Me.TopMost = True
        Me.SignalGroupBox.ResumeLayout(False)
        Me.SignalGroupBox.PerformLayout()
        Me.FMGroupBox.ResumeLayout(False)
        Me.FMGroupBox.PerformLayout()
        Me.MethodGroupBox.ResumeLayout(False)
        Me.MethodGroupBox.PerformLayout()
        Me.NBGroupBox.ResumeLayout(False)
        Me.NBGroupBox.PerformLayout()
        Me.AMGroupBox.ResumeLayout(False)
        Me.AMGroupBox.PerformLayout()
        Me.ControlButtonGroupBox.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.HelpGroupBox.ResumeLayout(False)
        Me.HelpGroupBox.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
