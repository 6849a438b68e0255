Partial Class FrequencyDiscriminationTrial
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrequencyDiscriminationTrial))
        Me.SignalGroupBox = New System.Windows.Forms.GroupBox
        Me.ExperimentTypeLabel = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.RiseDecayTimeLabel = New System.Windows.Forms.Label
        Me.RiseDecayTimeTextBox = New System.Windows.Forms.TextBox
        Me.ExperimentTypeComboBox = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.InitialFrequencyDifferenceTextBox = New System.Windows.Forms.TextBox
        Me.InitialLevelDifferenceLabel = New System.Windows.Forms.Label
        Me.MethodGroupBox = New System.Windows.Forms.GroupBox
        Me.NoOfTurnpointsComboBox = New System.Windows.Forms.ComboBox
        Me.NoOfTurnpointsLabel = New System.Windows.Forms.Label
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
        Me.NBCentreFrequencyTextBox = New System.Windows.Forms.TextBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.SignalLevelRovingTextBox = New System.Windows.Forms.TextBox
        Me.SignalLevelRovingLabel = New System.Windows.Forms.Label
        Me.ExperimentTypeTextBox = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.FrequencyRovingTextBox = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.dBSPLLabel1 = New System.Windows.Forms.Label
        Me.SLabel2 = New System.Windows.Forms.Label
        Me.SLabel1 = New System.Windows.Forms.Label
        Me.HzLabel1 = New System.Windows.Forms.Label
        Me.SignalLevelTextBox = New System.Windows.Forms.TextBox
        Me.ISITextBox = New System.Windows.Forms.TextBox
        Me.SignalDurationTextBox = New System.Windows.Forms.TextBox
        Me.SignalFrequencyTextBox = New System.Windows.Forms.TextBox
        Me.SignalLevelLabel = New System.Windows.Forms.Label
        Me.ISILabel = New System.Windows.Forms.Label
        Me.SignalDurationLabel = New System.Windows.Forms.Label
        Me.SignalFrequencyLabel = New System.Windows.Forms.Label
        Me.MButton5 = New System.Windows.Forms.Button
        Me.ControlButtonGroupBox = New System.Windows.Forms.GroupBox
        Me.SaveInDtataButton = New System.Windows.Forms.Button
        Me.QuitBackButton = New System.Windows.Forms.Button
        Me.LoadInDataButton = New System.Windows.Forms.Button
        Me.StartButton = New System.Windows.Forms.Button
        Me.MButton12 = New System.Windows.Forms.Button
        Me.MButton11 = New System.Windows.Forms.Button
        Me.MButton10 = New System.Windows.Forms.Button
        Me.MButton8 = New System.Windows.Forms.Button
        Me.MButton4 = New System.Windows.Forms.Button
        Me.MButton9 = New System.Windows.Forms.Button
        Me.MButton3 = New System.Windows.Forms.Button
        Me.MButton2 = New System.Windows.Forms.Button
        Me.MButton7 = New System.Windows.Forms.Button
        Me.MButton6 = New System.Windows.Forms.Button
        Me.MButton1 = New System.Windows.Forms.Button
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.SubjectLabel = New System.Windows.Forms.Label
        Me.EarLabel = New System.Windows.Forms.Label
        Me.SubjectTextBox = New System.Windows.Forms.TextBox
        Me.EarTextBox = New System.Windows.Forms.TextBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.HelpLabel = New System.Windows.Forms.Label
        Me.HelpGroupBox = New System.Windows.Forms.GroupBox
        Me.NumberOfComponents = New System.Windows.Forms.Label
        Me.NumberOfComponentsTextBox = New System.Windows.Forms.TextBox
        Me.ComponentsnumbersLabel = New System.Windows.Forms.Label
        Me.ComponentsNumbersTextBox = New System.Windows.Forms.TextBox
        Me.HaronicsPropertiesGroupBox = New System.Windows.Forms.GroupBox
        Me.Button2 = New System.Windows.Forms.Button
        Me.dBSPLLabel = New System.Windows.Forms.Label
        Me.MaskerLevelTextBox = New System.Windows.Forms.TextBox
        Me.MaskerLevelLabel = New System.Windows.Forms.Label
        Me.MaskerTypeComboBox = New System.Windows.Forms.ComboBox
        Me.MaskerTypeLabelLabel = New System.Windows.Forms.Label
        Me.FrequencyShiftDirectionComboBox = New System.Windows.Forms.ComboBox
        Me.FrequencyShiftDirectionLabel = New System.Windows.Forms.Label
        Me.HotComponentNumberTextBox = New System.Windows.Forms.TextBox
        Me.HotComponentNumberLabel = New System.Windows.Forms.Label
        Me.LevelRandomizationTypeComboBox = New System.Windows.Forms.ComboBox
        Me.LevelRandomizationTypeLabel = New System.Windows.Forms.Label
        Me.ComponentsPhasesComboBox = New System.Windows.Forms.ComboBox
        Me.ComponentsPhasesLabel = New System.Windows.Forms.Label
        Me.SignalGroupBox.SuspendLayout()
        Me.MethodGroupBox.SuspendLayout()
        Me.NBGroupBox.SuspendLayout()
        Me.ControlButtonGroupBox.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.HelpGroupBox.SuspendLayout()
        Me.HaronicsPropertiesGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'SignalGroupBox
        '
        Me.SignalGroupBox.Controls.Add(Me.ExperimentTypeLabel)
        Me.SignalGroupBox.Controls.Add(Me.Label6)
        Me.SignalGroupBox.Controls.Add(Me.RiseDecayTimeLabel)
        Me.SignalGroupBox.Controls.Add(Me.RiseDecayTimeTextBox)
        Me.SignalGroupBox.Controls.Add(Me.ExperimentTypeComboBox)
        Me.SignalGroupBox.Controls.Add(Me.Label3)
        Me.SignalGroupBox.Controls.Add(Me.InitialFrequencyDifferenceTextBox)
        Me.SignalGroupBox.Controls.Add(Me.InitialLevelDifferenceLabel)
        Me.SignalGroupBox.Controls.Add(Me.MethodGroupBox)
        Me.SignalGroupBox.Controls.Add(Me.NBGroupBox)
        Me.SignalGroupBox.Controls.Add(Me.Button1)
        Me.SignalGroupBox.Controls.Add(Me.Label4)
        Me.SignalGroupBox.Controls.Add(Me.SignalLevelRovingTextBox)
        Me.SignalGroupBox.Controls.Add(Me.SignalLevelRovingLabel)
        Me.SignalGroupBox.Controls.Add(Me.ExperimentTypeTextBox)
        Me.SignalGroupBox.Controls.Add(Me.Label2)
        Me.SignalGroupBox.Controls.Add(Me.FrequencyRovingTextBox)
        Me.SignalGroupBox.Controls.Add(Me.Label1)
        Me.SignalGroupBox.Controls.Add(Me.dBSPLLabel1)
        Me.SignalGroupBox.Controls.Add(Me.SLabel2)
        Me.SignalGroupBox.Controls.Add(Me.SLabel1)
        Me.SignalGroupBox.Controls.Add(Me.HzLabel1)
        Me.SignalGroupBox.Controls.Add(Me.SignalLevelTextBox)
        Me.SignalGroupBox.Controls.Add(Me.ISITextBox)
        Me.SignalGroupBox.Controls.Add(Me.SignalDurationTextBox)
        Me.SignalGroupBox.Controls.Add(Me.SignalFrequencyTextBox)
        Me.SignalGroupBox.Controls.Add(Me.SignalLevelLabel)
        Me.SignalGroupBox.Controls.Add(Me.ISILabel)
        Me.SignalGroupBox.Controls.Add(Me.SignalDurationLabel)
        Me.SignalGroupBox.Controls.Add(Me.SignalFrequencyLabel)
        Me.SignalGroupBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.SignalGroupBox.Location = New System.Drawing.Point(9, 97)
        Me.SignalGroupBox.Name = "SignalGroupBox"
        Me.SignalGroupBox.Size = New System.Drawing.Size(661, 273)
        Me.SignalGroupBox.TabIndex = 6
        Me.SignalGroupBox.TabStop = False
        Me.SignalGroupBox.Text = "Signal"
        '
        'ExperimentTypeLabel
        '
        Me.ExperimentTypeLabel.AutoSize = True
        Me.ExperimentTypeLabel.Location = New System.Drawing.Point(461, 19)
        Me.ExperimentTypeLabel.Name = "ExperimentTypeLabel"
        Me.ExperimentTypeLabel.Size = New System.Drawing.Size(90, 16)
        Me.ExperimentTypeLabel.TabIndex = 57
        Me.ExperimentTypeLabel.Text = "Stimulus type:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label6.Location = New System.Drawing.Point(307, 242)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(28, 18)
        Me.Label6.TabIndex = 56
        Me.Label6.Text = "ms"
        '
        'RiseDecayTimeLabel
        '
        Me.RiseDecayTimeLabel.AutoSize = True
        Me.RiseDecayTimeLabel.Location = New System.Drawing.Point(127, 243)
        Me.RiseDecayTimeLabel.Name = "RiseDecayTimeLabel"
        Me.RiseDecayTimeLabel.Size = New System.Drawing.Size(109, 16)
        Me.RiseDecayTimeLabel.TabIndex = 55
        Me.RiseDecayTimeLabel.Text = "Rise/decay time:"
        '
        'RiseDecayTimeTextBox
        '
        Me.RiseDecayTimeTextBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.RiseDecayTimeTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.RiseDecayTimeTextBox.Location = New System.Drawing.Point(243, 240)
        Me.RiseDecayTimeTextBox.Name = "RiseDecayTimeTextBox"
        Me.RiseDecayTimeTextBox.Size = New System.Drawing.Size(72, 22)
        Me.RiseDecayTimeTextBox.TabIndex = 54
        '
        'ExperimentTypeComboBox
        '
        Me.ExperimentTypeComboBox.AutoCompleteCustomSource.AddRange(New String() {"SS", "NB"})
        Me.ExperimentTypeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ExperimentTypeComboBox.FormattingEnabled = True
        Me.ExperimentTypeComboBox.Items.AddRange(New Object() {"SS", "NB"})
        Me.ExperimentTypeComboBox.Location = New System.Drawing.Point(573, 13)
        Me.ExperimentTypeComboBox.Name = "ExperimentTypeComboBox"
        Me.ExperimentTypeComboBox.Size = New System.Drawing.Size(70, 24)
        Me.ExperimentTypeComboBox.TabIndex = 53
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label3.Location = New System.Drawing.Point(307, 213)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(26, 18)
        Me.Label3.TabIndex = 52
        Me.Label3.Text = "Hz"
        '
        'InitialFrequencyDifferenceTextBox
        '
        Me.InitialFrequencyDifferenceTextBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.InitialFrequencyDifferenceTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.InitialFrequencyDifferenceTextBox.Location = New System.Drawing.Point(243, 210)
        Me.InitialFrequencyDifferenceTextBox.Name = "InitialFrequencyDifferenceTextBox"
        Me.InitialFrequencyDifferenceTextBox.Size = New System.Drawing.Size(72, 22)
        Me.InitialFrequencyDifferenceTextBox.TabIndex = 51
        '
        'InitialLevelDifferenceLabel
        '
        Me.InitialLevelDifferenceLabel.AutoSize = True
        Me.InitialLevelDifferenceLabel.Location = New System.Drawing.Point(58, 213)
        Me.InitialLevelDifferenceLabel.Name = "InitialLevelDifferenceLabel"
        Me.InitialLevelDifferenceLabel.Size = New System.Drawing.Size(165, 16)
        Me.InitialLevelDifferenceLabel.TabIndex = 50
        Me.InitialLevelDifferenceLabel.Text = "Initial frequency difference:"
        '
        'MethodGroupBox
        '
        Me.MethodGroupBox.Controls.Add(Me.NoOfTurnpointsComboBox)
        Me.MethodGroupBox.Controls.Add(Me.NoOfTurnpointsLabel)
        Me.MethodGroupBox.Controls.Add(Me.DecisionComboBox)
        Me.MethodGroupBox.Controls.Add(Me.DecisionLabel)
        Me.MethodGroupBox.Controls.Add(Me.MethodLabel)
        Me.MethodGroupBox.Controls.Add(Me.MethodComboBox)
        Me.MethodGroupBox.Location = New System.Drawing.Point(428, 121)
        Me.MethodGroupBox.Name = "MethodGroupBox"
        Me.MethodGroupBox.Size = New System.Drawing.Size(226, 116)
        Me.MethodGroupBox.TabIndex = 49
        Me.MethodGroupBox.TabStop = False
        Me.MethodGroupBox.Text = "Method/Procedure"
        '
        'NoOfTurnpointsComboBox
        '
        Me.NoOfTurnpointsComboBox.BackColor = System.Drawing.SystemColors.Control
        Me.NoOfTurnpointsComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.NoOfTurnpointsComboBox.FormattingEnabled = True
        Me.NoOfTurnpointsComboBox.Items.AddRange(New Object() {"8", "10", "12"})
        Me.NoOfTurnpointsComboBox.Location = New System.Drawing.Point(122, 76)
        Me.NoOfTurnpointsComboBox.Name = "NoOfTurnpointsComboBox"
        Me.NoOfTurnpointsComboBox.Size = New System.Drawing.Size(43, 24)
        Me.NoOfTurnpointsComboBox.TabIndex = 8
        '
        'NoOfTurnpointsLabel
        '
        Me.NoOfTurnpointsLabel.AutoSize = True
        Me.NoOfTurnpointsLabel.Location = New System.Drawing.Point(8, 80)
        Me.NoOfTurnpointsLabel.Name = "NoOfTurnpointsLabel"
        Me.NoOfTurnpointsLabel.Size = New System.Drawing.Size(106, 16)
        Me.NoOfTurnpointsLabel.TabIndex = 7
        Me.NoOfTurnpointsLabel.Text = "No. of turnpoints:"
        '
        'DecisionComboBox
        '
        Me.DecisionComboBox.BackColor = System.Drawing.SystemColors.Control
        Me.DecisionComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DecisionComboBox.Items.AddRange(New Object() {"2d1u", "3d1u"})
        Me.DecisionComboBox.Location = New System.Drawing.Point(122, 46)
        Me.DecisionComboBox.Name = "DecisionComboBox"
        Me.DecisionComboBox.Size = New System.Drawing.Size(93, 24)
        Me.DecisionComboBox.TabIndex = 3
        '
        'DecisionLabel
        '
        Me.DecisionLabel.AutoSize = True
        Me.DecisionLabel.Location = New System.Drawing.Point(21, 53)
        Me.DecisionLabel.Name = "DecisionLabel"
        Me.DecisionLabel.Size = New System.Drawing.Size(89, 16)
        Me.DecisionLabel.TabIndex = 2
        Me.DecisionLabel.Text = "Decision rule:"
        '
        'MethodLabel
        '
        Me.MethodLabel.AutoSize = True
        Me.MethodLabel.Location = New System.Drawing.Point(53, 25)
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
        Me.MethodComboBox.Location = New System.Drawing.Point(122, 17)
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
        Me.NBGroupBox.Controls.Add(Me.NBCentreFrequencyTextBox)
        Me.NBGroupBox.ForeColor = System.Drawing.SystemColors.InfoText
        Me.NBGroupBox.Location = New System.Drawing.Point(424, 43)
        Me.NBGroupBox.Name = "NBGroupBox"
        Me.NBGroupBox.Size = New System.Drawing.Size(226, 79)
        Me.NBGroupBox.TabIndex = 48
        Me.NBGroupBox.TabStop = False
        Me.NBGroupBox.Text = "Narrow Band of Noise"
        Me.NBGroupBox.Visible = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label7.Location = New System.Drawing.Point(189, 53)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(26, 18)
        Me.Label7.TabIndex = 53
        Me.Label7.Text = "Hz"
        '
        'NBBandwidthTextBox
        '
        Me.NBBandwidthTextBox.Location = New System.Drawing.Point(134, 50)
        Me.NBBandwidthTextBox.Name = "NBBandwidthTextBox"
        Me.NBBandwidthTextBox.ReadOnly = True
        Me.NBBandwidthTextBox.Size = New System.Drawing.Size(61, 22)
        Me.NBBandwidthTextBox.TabIndex = 52
        '
        'BandwidthLabel
        '
        Me.BandwidthLabel.AutoSize = True
        Me.BandwidthLabel.Location = New System.Drawing.Point(45, 53)
        Me.BandwidthLabel.Name = "BandwidthLabel"
        Me.BandwidthLabel.Size = New System.Drawing.Size(73, 16)
        Me.BandwidthLabel.TabIndex = 51
        Me.BandwidthLabel.Text = "Bandwidth:"
        '
        'NBCentreFrequencyLabel
        '
        Me.NBCentreFrequencyLabel.AutoSize = True
        Me.NBCentreFrequencyLabel.Location = New System.Drawing.Point(6, 21)
        Me.NBCentreFrequencyLabel.Name = "NBCentreFrequencyLabel"
        Me.NBCentreFrequencyLabel.Size = New System.Drawing.Size(112, 16)
        Me.NBCentreFrequencyLabel.TabIndex = 50
        Me.NBCentreFrequencyLabel.Text = "Centre frequency:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label5.Location = New System.Drawing.Point(189, 21)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(26, 18)
        Me.Label5.TabIndex = 49
        Me.Label5.Text = "Hz"
        '
        'NBCentreFrequencyTextBox
        '
        Me.NBCentreFrequencyTextBox.Location = New System.Drawing.Point(134, 18)
        Me.NBCentreFrequencyTextBox.Name = "NBCentreFrequencyTextBox"
        Me.NBCentreFrequencyTextBox.ReadOnly = True
        Me.NBCentreFrequencyTextBox.Size = New System.Drawing.Size(61, 22)
        Me.NBCentreFrequencyTextBox.TabIndex = 0
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(6, 88)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(45, 50)
        Me.Button1.TabIndex = 47
        Me.Button1.Text = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label4.Location = New System.Drawing.Point(308, 182)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(27, 18)
        Me.Label4.TabIndex = 40
        Me.Label4.Text = "dB"
        '
        'SignalLevelRovingTextBox
        '
        Me.SignalLevelRovingTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.SignalLevelRovingTextBox.Location = New System.Drawing.Point(243, 180)
        Me.SignalLevelRovingTextBox.Name = "SignalLevelRovingTextBox"
        Me.SignalLevelRovingTextBox.Size = New System.Drawing.Size(72, 22)
        Me.SignalLevelRovingTextBox.TabIndex = 39
        '
        'SignalLevelRovingLabel
        '
        Me.SignalLevelRovingLabel.AutoSize = True
        Me.SignalLevelRovingLabel.Location = New System.Drawing.Point(103, 183)
        Me.SignalLevelRovingLabel.Name = "SignalLevelRovingLabel"
        Me.SignalLevelRovingLabel.Size = New System.Drawing.Size(121, 16)
        Me.SignalLevelRovingLabel.TabIndex = 38
        Me.SignalLevelRovingLabel.Text = "Signal level roving:"
        '
        'ExperimentTypeTextBox
        '
        Me.ExperimentTypeTextBox.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.ExperimentTypeTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ExperimentTypeTextBox.Location = New System.Drawing.Point(384, 16)
        Me.ExperimentTypeTextBox.Name = "ExperimentTypeTextBox"
        Me.ExperimentTypeTextBox.ReadOnly = True
        Me.ExperimentTypeTextBox.Size = New System.Drawing.Size(37, 26)
        Me.ExperimentTypeTextBox.TabIndex = 37
        Me.ExperimentTypeTextBox.Visible = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label2.Location = New System.Drawing.Point(308, 84)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(22, 18)
        Me.Label2.TabIndex = 33
        Me.Label2.Text = "%"
        '
        'FrequencyRovingTextBox
        '
        Me.FrequencyRovingTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.FrequencyRovingTextBox.Location = New System.Drawing.Point(243, 82)
        Me.FrequencyRovingTextBox.Name = "FrequencyRovingTextBox"
        Me.FrequencyRovingTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.FrequencyRovingTextBox.Size = New System.Drawing.Size(72, 22)
        Me.FrequencyRovingTextBox.TabIndex = 32
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(109, 85)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(115, 16)
        Me.Label1.TabIndex = 31
        Me.Label1.Text = "Frequency roving:"
        '
        'dBSPLLabel1
        '
        Me.dBSPLLabel1.AutoSize = True
        Me.dBSPLLabel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.dBSPLLabel1.Location = New System.Drawing.Point(308, 52)
        Me.dBSPLLabel1.Name = "dBSPLLabel1"
        Me.dBSPLLabel1.Size = New System.Drawing.Size(55, 18)
        Me.dBSPLLabel1.TabIndex = 12
        Me.dBSPLLabel1.Text = "dB SPL"
        '
        'SLabel2
        '
        Me.SLabel2.AutoSize = True
        Me.SLabel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SLabel2.Location = New System.Drawing.Point(308, 148)
        Me.SLabel2.Name = "SLabel2"
        Me.SLabel2.Size = New System.Drawing.Size(28, 18)
        Me.SLabel2.TabIndex = 11
        Me.SLabel2.Text = "ms"
        '
        'SLabel1
        '
        Me.SLabel1.AutoSize = True
        Me.SLabel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SLabel1.Location = New System.Drawing.Point(308, 116)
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
        'SignalLevelTextBox
        '
        Me.SignalLevelTextBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.SignalLevelTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.SignalLevelTextBox.Location = New System.Drawing.Point(243, 50)
        Me.SignalLevelTextBox.Name = "SignalLevelTextBox"
        Me.SignalLevelTextBox.Size = New System.Drawing.Size(72, 22)
        Me.SignalLevelTextBox.TabIndex = 8
        '
        'ISITextBox
        '
        Me.ISITextBox.BackColor = System.Drawing.SystemColors.Control
        Me.ISITextBox.Location = New System.Drawing.Point(243, 146)
        Me.ISITextBox.Name = "ISITextBox"
        Me.ISITextBox.Size = New System.Drawing.Size(72, 22)
        Me.ISITextBox.TabIndex = 7
        '
        'SignalDurationTextBox
        '
        Me.SignalDurationTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.SignalDurationTextBox.Location = New System.Drawing.Point(243, 114)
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
        'SignalLevelLabel
        '
        Me.SignalLevelLabel.AutoSize = True
        Me.SignalLevelLabel.Location = New System.Drawing.Point(91, 53)
        Me.SignalLevelLabel.Name = "SignalLevelLabel"
        Me.SignalLevelLabel.Size = New System.Drawing.Size(135, 16)
        Me.SignalLevelLabel.TabIndex = 4
        Me.SignalLevelLabel.Text = "Nominal signal  level:"
        '
        'ISILabel
        '
        Me.ISILabel.AutoSize = True
        Me.ISILabel.Location = New System.Drawing.Point(27, 149)
        Me.ISILabel.Name = "ISILabel"
        Me.ISILabel.Size = New System.Drawing.Size(199, 16)
        Me.ISILabel.TabIndex = 3
        Me.ISILabel.Text = "Interval  between  signal  pulses:"
        '
        'SignalDurationLabel
        '
        Me.SignalDurationLabel.AutoSize = True
        Me.SignalDurationLabel.Location = New System.Drawing.Point(123, 117)
        Me.SignalDurationLabel.Name = "SignalDurationLabel"
        Me.SignalDurationLabel.Size = New System.Drawing.Size(103, 16)
        Me.SignalDurationLabel.TabIndex = 2
        Me.SignalDurationLabel.Text = "Signal  duration:"
        '
        'SignalFrequencyLabel
        '
        Me.SignalFrequencyLabel.AutoSize = True
        Me.SignalFrequencyLabel.Location = New System.Drawing.Point(75, 19)
        Me.SignalFrequencyLabel.Name = "SignalFrequencyLabel"
        Me.SignalFrequencyLabel.Size = New System.Drawing.Size(151, 16)
        Me.SignalFrequencyLabel.TabIndex = 1
        Me.SignalFrequencyLabel.Text = "Signal centre frequency:"
        '
        'MButton5
        '
        Me.MButton5.BackColor = System.Drawing.Color.Green
        Me.MButton5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton5.ForeColor = System.Drawing.Color.Green
        Me.MButton5.Location = New System.Drawing.Point(266, 746)
        Me.MButton5.Name = "MButton5"
        Me.MButton5.Size = New System.Drawing.Size(37, 10)
        Me.MButton5.TabIndex = 94
        Me.MButton5.UseVisualStyleBackColor = False
        '
        'ControlButtonGroupBox
        '
        Me.ControlButtonGroupBox.Controls.Add(Me.SaveInDtataButton)
        Me.ControlButtonGroupBox.Controls.Add(Me.QuitBackButton)
        Me.ControlButtonGroupBox.Controls.Add(Me.LoadInDataButton)
        Me.ControlButtonGroupBox.Controls.Add(Me.StartButton)
        Me.ControlButtonGroupBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ControlButtonGroupBox.Location = New System.Drawing.Point(17, 661)
        Me.ControlButtonGroupBox.Name = "ControlButtonGroupBox"
        Me.ControlButtonGroupBox.Size = New System.Drawing.Size(658, 68)
        Me.ControlButtonGroupBox.TabIndex = 7
        Me.ControlButtonGroupBox.TabStop = False
        Me.ControlButtonGroupBox.Text = "Control buttons"
        '
        'SaveInDtataButton
        '
        Me.SaveInDtataButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!)
        Me.SaveInDtataButton.Location = New System.Drawing.Point(328, 21)
        Me.SaveInDtataButton.Name = "SaveInDtataButton"
        Me.SaveInDtataButton.Size = New System.Drawing.Size(160, 30)
        Me.SaveInDtataButton.TabIndex = 3
        Me.SaveInDtataButton.Text = "Save input data"
        Me.SaveInDtataButton.UseVisualStyleBackColor = True
        '
        'QuitBackButton
        '
        Me.QuitBackButton.BackColor = System.Drawing.SystemColors.ControlLight
        Me.QuitBackButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!)
        Me.QuitBackButton.Location = New System.Drawing.Point(6, 21)
        Me.QuitBackButton.Name = "QuitBackButton"
        Me.QuitBackButton.Size = New System.Drawing.Size(160, 30)
        Me.QuitBackButton.TabIndex = 51
        Me.QuitBackButton.Text = "Quit/Back"
        Me.QuitBackButton.UseVisualStyleBackColor = True
        '
        'LoadInDataButton
        '
        Me.LoadInDataButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!)
        Me.LoadInDataButton.Location = New System.Drawing.Point(167, 21)
        Me.LoadInDataButton.Name = "LoadInDataButton"
        Me.LoadInDataButton.Size = New System.Drawing.Size(160, 30)
        Me.LoadInDataButton.TabIndex = 2
        Me.LoadInDataButton.Text = "Load input data"
        Me.LoadInDataButton.UseVisualStyleBackColor = True
        '
        'StartButton
        '
        Me.StartButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!)
        Me.StartButton.Location = New System.Drawing.Point(492, 21)
        Me.StartButton.Name = "StartButton"
        Me.StartButton.Size = New System.Drawing.Size(160, 30)
        Me.StartButton.TabIndex = 1
        Me.StartButton.Text = "Start"
        Me.StartButton.UseVisualStyleBackColor = True
        '
        'MButton12
        '
        Me.MButton12.BackColor = System.Drawing.Color.Green
        Me.MButton12.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton12.ForeColor = System.Drawing.Color.Green
        Me.MButton12.Location = New System.Drawing.Point(566, 746)
        Me.MButton12.Name = "MButton12"
        Me.MButton12.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.MButton12.Size = New System.Drawing.Size(37, 10)
        Me.MButton12.TabIndex = 101
        Me.MButton12.UseVisualStyleBackColor = False
        '
        'MButton11
        '
        Me.MButton11.BackColor = System.Drawing.Color.Green
        Me.MButton11.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton11.ForeColor = System.Drawing.Color.Green
        Me.MButton11.Location = New System.Drawing.Point(523, 746)
        Me.MButton11.Name = "MButton11"
        Me.MButton11.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.MButton11.Size = New System.Drawing.Size(37, 10)
        Me.MButton11.TabIndex = 100
        Me.MButton11.UseVisualStyleBackColor = False
        '
        'MButton10
        '
        Me.MButton10.BackColor = System.Drawing.Color.Green
        Me.MButton10.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton10.ForeColor = System.Drawing.Color.Green
        Me.MButton10.Location = New System.Drawing.Point(480, 746)
        Me.MButton10.Name = "MButton10"
        Me.MButton10.Size = New System.Drawing.Size(37, 10)
        Me.MButton10.TabIndex = 99
        Me.MButton10.UseVisualStyleBackColor = False
        '
        'MButton8
        '
        Me.MButton8.BackColor = System.Drawing.Color.Green
        Me.MButton8.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton8.ForeColor = System.Drawing.Color.Green
        Me.MButton8.Location = New System.Drawing.Point(393, 746)
        Me.MButton8.Name = "MButton8"
        Me.MButton8.Size = New System.Drawing.Size(37, 10)
        Me.MButton8.TabIndex = 97
        Me.MButton8.UseVisualStyleBackColor = False
        '
        'MButton4
        '
        Me.MButton4.BackColor = System.Drawing.Color.Green
        Me.MButton4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton4.ForeColor = System.Drawing.Color.Green
        Me.MButton4.Location = New System.Drawing.Point(222, 746)
        Me.MButton4.Name = "MButton4"
        Me.MButton4.Size = New System.Drawing.Size(37, 10)
        Me.MButton4.TabIndex = 93
        Me.MButton4.UseVisualStyleBackColor = False
        '
        'MButton9
        '
        Me.MButton9.BackColor = System.Drawing.Color.Green
        Me.MButton9.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton9.ForeColor = System.Drawing.Color.Green
        Me.MButton9.Location = New System.Drawing.Point(439, 746)
        Me.MButton9.Name = "MButton9"
        Me.MButton9.Size = New System.Drawing.Size(37, 10)
        Me.MButton9.TabIndex = 98
        Me.MButton9.UseVisualStyleBackColor = False
        '
        'MButton3
        '
        Me.MButton3.BackColor = System.Drawing.Color.Green
        Me.MButton3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton3.ForeColor = System.Drawing.Color.Green
        Me.MButton3.Location = New System.Drawing.Point(177, 745)
        Me.MButton3.Name = "MButton3"
        Me.MButton3.Size = New System.Drawing.Size(37, 10)
        Me.MButton3.TabIndex = 92
        Me.MButton3.UseVisualStyleBackColor = False
        '
        'MButton2
        '
        Me.MButton2.BackColor = System.Drawing.Color.Green
        Me.MButton2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton2.ForeColor = System.Drawing.Color.Green
        Me.MButton2.Location = New System.Drawing.Point(130, 745)
        Me.MButton2.Name = "MButton2"
        Me.MButton2.Size = New System.Drawing.Size(37, 10)
        Me.MButton2.TabIndex = 91
        Me.MButton2.UseVisualStyleBackColor = False
        '
        'MButton7
        '
        Me.MButton7.BackColor = System.Drawing.Color.Green
        Me.MButton7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton7.ForeColor = System.Drawing.Color.Green
        Me.MButton7.Location = New System.Drawing.Point(350, 746)
        Me.MButton7.Name = "MButton7"
        Me.MButton7.Size = New System.Drawing.Size(37, 10)
        Me.MButton7.TabIndex = 96
        Me.MButton7.UseVisualStyleBackColor = False
        '
        'MButton6
        '
        Me.MButton6.BackColor = System.Drawing.Color.Green
        Me.MButton6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton6.ForeColor = System.Drawing.Color.Green
        Me.MButton6.Location = New System.Drawing.Point(307, 746)
        Me.MButton6.Name = "MButton6"
        Me.MButton6.Size = New System.Drawing.Size(37, 10)
        Me.MButton6.TabIndex = 95
        Me.MButton6.UseVisualStyleBackColor = False
        '
        'MButton1
        '
        Me.MButton1.BackColor = System.Drawing.Color.Green
        Me.MButton1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton1.ForeColor = System.Drawing.Color.Green
        Me.MButton1.Location = New System.Drawing.Point(87, 745)
        Me.MButton1.Name = "MButton1"
        Me.MButton1.Size = New System.Drawing.Size(37, 10)
        Me.MButton1.TabIndex = 90
        Me.MButton1.UseVisualStyleBackColor = False
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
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
        'SubjectTextBox
        '
        Me.SubjectTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.SubjectTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.SubjectTextBox.Location = New System.Drawing.Point(112, 15)
        Me.SubjectTextBox.Name = "SubjectTextBox"
        Me.SubjectTextBox.Size = New System.Drawing.Size(201, 22)
        Me.SubjectTextBox.TabIndex = 6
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
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.EarTextBox)
        Me.GroupBox1.Controls.Add(Me.SubjectTextBox)
        Me.GroupBox1.Controls.Add(Me.EarLabel)
        Me.GroupBox1.Controls.Add(Me.SubjectLabel)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(11, 11)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(323, 79)
        Me.GroupBox1.TabIndex = 8
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Initial  data"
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
        Me.HelpGroupBox.Location = New System.Drawing.Point(340, 11)
        Me.HelpGroupBox.Name = "HelpGroupBox"
        Me.HelpGroupBox.Size = New System.Drawing.Size(330, 79)
        Me.HelpGroupBox.TabIndex = 9
        Me.HelpGroupBox.TabStop = False
        Me.HelpGroupBox.Text = "Pocket help"
        '
        'NumberOfComponents
        '
        Me.NumberOfComponents.AutoSize = True
        Me.NumberOfComponents.Location = New System.Drawing.Point(402, 43)
        Me.NumberOfComponents.Name = "NumberOfComponents"
        Me.NumberOfComponents.Size = New System.Drawing.Size(150, 16)
        Me.NumberOfComponents.TabIndex = 16
        Me.NumberOfComponents.Text = "Number of components:"
        '
        'NumberOfComponentsTextBox
        '
        Me.NumberOfComponentsTextBox.Location = New System.Drawing.Point(568, 40)
        Me.NumberOfComponentsTextBox.Name = "NumberOfComponentsTextBox"
        Me.NumberOfComponentsTextBox.Size = New System.Drawing.Size(72, 22)
        Me.NumberOfComponentsTextBox.TabIndex = 23
        '
        'ComponentsnumbersLabel
        '
        Me.ComponentsnumbersLabel.AutoSize = True
        Me.ComponentsnumbersLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ComponentsnumbersLabel.Location = New System.Drawing.Point(75, 46)
        Me.ComponentsnumbersLabel.Name = "ComponentsnumbersLabel"
        Me.ComponentsnumbersLabel.Size = New System.Drawing.Size(145, 16)
        Me.ComponentsnumbersLabel.TabIndex = 53
        Me.ComponentsnumbersLabel.Text = "Components' numbers:"
        '
        'ComponentsNumbersTextBox
        '
        Me.ComponentsNumbersTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.755!)
        Me.ComponentsNumbersTextBox.Location = New System.Drawing.Point(232, 43)
        Me.ComponentsNumbersTextBox.Name = "ComponentsNumbersTextBox"
        Me.ComponentsNumbersTextBox.ReadOnly = True
        Me.ComponentsNumbersTextBox.Size = New System.Drawing.Size(120, 22)
        Me.ComponentsNumbersTextBox.TabIndex = 54
        Me.ComponentsNumbersTextBox.Text = "1 2 3 4 5"
        '
        'HaronicsPropertiesGroupBox
        '
        Me.HaronicsPropertiesGroupBox.Controls.Add(Me.Button2)
        Me.HaronicsPropertiesGroupBox.Controls.Add(Me.dBSPLLabel)
        Me.HaronicsPropertiesGroupBox.Controls.Add(Me.MaskerLevelTextBox)
        Me.HaronicsPropertiesGroupBox.Controls.Add(Me.MaskerLevelLabel)
        Me.HaronicsPropertiesGroupBox.Controls.Add(Me.MaskerTypeComboBox)
        Me.HaronicsPropertiesGroupBox.Controls.Add(Me.MaskerTypeLabelLabel)
        Me.HaronicsPropertiesGroupBox.Controls.Add(Me.FrequencyShiftDirectionComboBox)
        Me.HaronicsPropertiesGroupBox.Controls.Add(Me.FrequencyShiftDirectionLabel)
        Me.HaronicsPropertiesGroupBox.Controls.Add(Me.HotComponentNumberTextBox)
        Me.HaronicsPropertiesGroupBox.Controls.Add(Me.HotComponentNumberLabel)
        Me.HaronicsPropertiesGroupBox.Controls.Add(Me.LevelRandomizationTypeComboBox)
        Me.HaronicsPropertiesGroupBox.Controls.Add(Me.LevelRandomizationTypeLabel)
        Me.HaronicsPropertiesGroupBox.Controls.Add(Me.ComponentsPhasesComboBox)
        Me.HaronicsPropertiesGroupBox.Controls.Add(Me.ComponentsPhasesLabel)
        Me.HaronicsPropertiesGroupBox.Controls.Add(Me.ComponentsNumbersTextBox)
        Me.HaronicsPropertiesGroupBox.Controls.Add(Me.ComponentsnumbersLabel)
        Me.HaronicsPropertiesGroupBox.Controls.Add(Me.NumberOfComponentsTextBox)
        Me.HaronicsPropertiesGroupBox.Controls.Add(Me.NumberOfComponents)
        Me.HaronicsPropertiesGroupBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.HaronicsPropertiesGroupBox.Location = New System.Drawing.Point(18, 400)
        Me.HaronicsPropertiesGroupBox.Name = "HaronicsPropertiesGroupBox"
        Me.HaronicsPropertiesGroupBox.Size = New System.Drawing.Size(655, 232)
        Me.HaronicsPropertiesGroupBox.TabIndex = 10
        Me.HaronicsPropertiesGroupBox.TabStop = False
        Me.HaronicsPropertiesGroupBox.Text = "Harmonics' properties"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(516, 117)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(27, 33)
        Me.Button2.TabIndex = 68
        Me.Button2.Text = "Button2"
        Me.Button2.UseVisualStyleBackColor = True
        Me.Button2.Visible = False
        '
        'dBSPLLabel
        '
        Me.dBSPLLabel.AutoSize = True
        Me.dBSPLLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.dBSPLLabel.Enabled = False
        Me.dBSPLLabel.Location = New System.Drawing.Point(344, 242)
        Me.dBSPLLabel.Name = "dBSPLLabel"
        Me.dBSPLLabel.Size = New System.Drawing.Size(55, 18)
        Me.dBSPLLabel.TabIndex = 67
        Me.dBSPLLabel.Text = "dB SPL"
        '
        'MaskerLevelTextBox
        '
        Me.MaskerLevelTextBox.Enabled = False
        Me.MaskerLevelTextBox.Location = New System.Drawing.Point(230, 239)
        Me.MaskerLevelTextBox.Name = "MaskerLevelTextBox"
        Me.MaskerLevelTextBox.Size = New System.Drawing.Size(120, 22)
        Me.MaskerLevelTextBox.TabIndex = 66
        Me.MaskerLevelTextBox.Text = "50"
        '
        'MaskerLevelLabel
        '
        Me.MaskerLevelLabel.AutoSize = True
        Me.MaskerLevelLabel.Enabled = False
        Me.MaskerLevelLabel.Location = New System.Drawing.Point(122, 241)
        Me.MaskerLevelLabel.Name = "MaskerLevelLabel"
        Me.MaskerLevelLabel.Size = New System.Drawing.Size(92, 16)
        Me.MaskerLevelLabel.TabIndex = 65
        Me.MaskerLevelLabel.Text = "Masker Level:"
        '
        'MaskerTypeComboBox
        '
        Me.MaskerTypeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.MaskerTypeComboBox.Enabled = False
        Me.MaskerTypeComboBox.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MaskerTypeComboBox.FormattingEnabled = True
        Me.MaskerTypeComboBox.ImeMode = System.Windows.Forms.ImeMode.Katakana
        Me.MaskerTypeComboBox.Items.AddRange(New Object() {"NO MASKER", "TFS1 ", "TEN", "WHITE"})
        Me.MaskerTypeComboBox.Location = New System.Drawing.Point(230, 209)
        Me.MaskerTypeComboBox.Name = "MaskerTypeComboBox"
        Me.MaskerTypeComboBox.Size = New System.Drawing.Size(120, 24)
        Me.MaskerTypeComboBox.TabIndex = 64
        '
        'MaskerTypeLabelLabel
        '
        Me.MaskerTypeLabelLabel.AutoSize = True
        Me.MaskerTypeLabelLabel.Enabled = False
        Me.MaskerTypeLabelLabel.Location = New System.Drawing.Point(120, 212)
        Me.MaskerTypeLabelLabel.Name = "MaskerTypeLabelLabel"
        Me.MaskerTypeLabelLabel.Size = New System.Drawing.Size(91, 16)
        Me.MaskerTypeLabelLabel.TabIndex = 63
        Me.MaskerTypeLabelLabel.Text = "Masker Type:"
        '
        'FrequencyShiftDirectionComboBox
        '
        Me.FrequencyShiftDirectionComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FrequencyShiftDirectionComboBox.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.FrequencyShiftDirectionComboBox.FormattingEnabled = True
        Me.FrequencyShiftDirectionComboBox.ImeMode = System.Windows.Forms.ImeMode.Katakana
        Me.FrequencyShiftDirectionComboBox.Items.AddRange(New Object() {"UPWARDS", "DOWNWARDS"})
        Me.FrequencyShiftDirectionComboBox.Location = New System.Drawing.Point(228, 175)
        Me.FrequencyShiftDirectionComboBox.Name = "FrequencyShiftDirectionComboBox"
        Me.FrequencyShiftDirectionComboBox.Size = New System.Drawing.Size(122, 24)
        Me.FrequencyShiftDirectionComboBox.TabIndex = 62
        '
        'FrequencyShiftDirectionLabel
        '
        Me.FrequencyShiftDirectionLabel.AutoSize = True
        Me.FrequencyShiftDirectionLabel.Location = New System.Drawing.Point(55, 178)
        Me.FrequencyShiftDirectionLabel.Name = "FrequencyShiftDirectionLabel"
        Me.FrequencyShiftDirectionLabel.Size = New System.Drawing.Size(159, 16)
        Me.FrequencyShiftDirectionLabel.TabIndex = 61
        Me.FrequencyShiftDirectionLabel.Text = "Frequency Shift Direction:"
        '
        'HotComponentNumberTextBox
        '
        Me.HotComponentNumberTextBox.Location = New System.Drawing.Point(228, 142)
        Me.HotComponentNumberTextBox.Name = "HotComponentNumberTextBox"
        Me.HotComponentNumberTextBox.Size = New System.Drawing.Size(122, 22)
        Me.HotComponentNumberTextBox.TabIndex = 60
        Me.HotComponentNumberTextBox.Text = "2"
        '
        'HotComponentNumberLabel
        '
        Me.HotComponentNumberLabel.AutoSize = True
        Me.HotComponentNumberLabel.Location = New System.Drawing.Point(50, 144)
        Me.HotComponentNumberLabel.Name = "HotComponentNumberLabel"
        Me.HotComponentNumberLabel.Size = New System.Drawing.Size(164, 16)
        Me.HotComponentNumberLabel.TabIndex = 59
        Me.HotComponentNumberLabel.Text = "'HOT' component number:"
        '
        'LevelRandomizationTypeComboBox
        '
        Me.LevelRandomizationTypeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.LevelRandomizationTypeComboBox.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.LevelRandomizationTypeComboBox.FormattingEnabled = True
        Me.LevelRandomizationTypeComboBox.ImeMode = System.Windows.Forms.ImeMode.Katakana
        Me.LevelRandomizationTypeComboBox.Items.AddRange(New Object() {"THE SAME", "3 dB RAND", "6 dB RAND"})
        Me.LevelRandomizationTypeComboBox.Location = New System.Drawing.Point(230, 112)
        Me.LevelRandomizationTypeComboBox.Name = "LevelRandomizationTypeComboBox"
        Me.LevelRandomizationTypeComboBox.Size = New System.Drawing.Size(120, 24)
        Me.LevelRandomizationTypeComboBox.TabIndex = 58
        '
        'LevelRandomizationTypeLabel
        '
        Me.LevelRandomizationTypeLabel.AutoSize = True
        Me.LevelRandomizationTypeLabel.Location = New System.Drawing.Point(42, 115)
        Me.LevelRandomizationTypeLabel.Name = "LevelRandomizationTypeLabel"
        Me.LevelRandomizationTypeLabel.Size = New System.Drawing.Size(172, 16)
        Me.LevelRandomizationTypeLabel.TabIndex = 57
        Me.LevelRandomizationTypeLabel.Text = "Level Randomization Type:"
        '
        'ComponentsPhasesComboBox
        '
        Me.ComponentsPhasesComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComponentsPhasesComboBox.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComponentsPhasesComboBox.FormattingEnabled = True
        Me.ComponentsPhasesComboBox.Items.AddRange(New Object() {"RANDOM", "ZERO", "P_SCHROEDER", "N_SCHROEDER"})
        Me.ComponentsPhasesComboBox.Location = New System.Drawing.Point(230, 76)
        Me.ComponentsPhasesComboBox.Name = "ComponentsPhasesComboBox"
        Me.ComponentsPhasesComboBox.Size = New System.Drawing.Size(120, 24)
        Me.ComponentsPhasesComboBox.TabIndex = 56
        '
        'ComponentsPhasesLabel
        '
        Me.ComponentsPhasesLabel.AutoSize = True
        Me.ComponentsPhasesLabel.Location = New System.Drawing.Point(82, 79)
        Me.ComponentsPhasesLabel.Name = "ComponentsPhasesLabel"
        Me.ComponentsPhasesLabel.Size = New System.Drawing.Size(138, 16)
        Me.ComponentsPhasesLabel.TabIndex = 55
        Me.ComponentsPhasesLabel.Text = "Components' phases:"
        '
        'FrequencyDiscriminationTrial
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(794, 771)
        Me.ControlBox = False
        Me.Controls.Add(Me.HaronicsPropertiesGroupBox)
        Me.Controls.Add(Me.SignalGroupBox)
        Me.Controls.Add(Me.ControlButtonGroupBox)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.MButton12)
        Me.Controls.Add(Me.HelpGroupBox)
        Me.Controls.Add(Me.MButton11)
        Me.Controls.Add(Me.MButton1)
        Me.Controls.Add(Me.MButton10)
        Me.Controls.Add(Me.MButton6)
        Me.Controls.Add(Me.MButton8)
        Me.Controls.Add(Me.MButton7)
        Me.Controls.Add(Me.MButton4)
        Me.Controls.Add(Me.MButton2)
        Me.Controls.Add(Me.MButton9)
        Me.Controls.Add(Me.MButton5)
        Me.Controls.Add(Me.MButton3)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(550, 100)
        Me.MaximumSize = New System.Drawing.Size(800, 800)
        Me.MinimumSize = New System.Drawing.Size(800, 800)
        Me.Name = "FrequencyDiscriminationTrial"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Frequency discrimination: Single run setup"
        Me.TopMost = True
        Me.SignalGroupBox.ResumeLayout(False)
        Me.SignalGroupBox.PerformLayout()
        Me.MethodGroupBox.ResumeLayout(False)
        Me.MethodGroupBox.PerformLayout()
        Me.NBGroupBox.ResumeLayout(False)
        Me.NBGroupBox.PerformLayout()
        Me.ControlButtonGroupBox.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.HelpGroupBox.ResumeLayout(False)
        Me.HelpGroupBox.PerformLayout()
        Me.HaronicsPropertiesGroupBox.ResumeLayout(False)
        Me.HaronicsPropertiesGroupBox.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
