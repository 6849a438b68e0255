Partial Class IntensityDiscriminationTrial
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(IntensityDiscriminationTrial))
        Me.SignalGroupBox = New System.Windows.Forms.GroupBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.RiseDecayTimeLabel = New System.Windows.Forms.Label
        Me.RiseDecayTimeTextBox = New System.Windows.Forms.TextBox
        Me.ComponentsGroupBox = New System.Windows.Forms.GroupBox
        Me.NumberOfComponentsTextBox = New System.Windows.Forms.TextBox
        Me.NumberOfComponents = New System.Windows.Forms.Label
        Me.ExperimentTypeLabel = New System.Windows.Forms.Label
        Me.ExperimentTypeComboBox = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.InitialLevelDifferenceTextBox = New System.Windows.Forms.TextBox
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
        Me.ComponentsGroupBox.SuspendLayout()
        Me.MethodGroupBox.SuspendLayout()
        Me.NBGroupBox.SuspendLayout()
        Me.ControlButtonGroupBox.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.HelpGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'SignalGroupBox
        '
        Me.SignalGroupBox.Controls.Add(Me.Label6)
        Me.SignalGroupBox.Controls.Add(Me.RiseDecayTimeLabel)
        Me.SignalGroupBox.Controls.Add(Me.RiseDecayTimeTextBox)
        Me.SignalGroupBox.Controls.Add(Me.ComponentsGroupBox)
        Me.SignalGroupBox.Controls.Add(Me.ExperimentTypeLabel)
        Me.SignalGroupBox.Controls.Add(Me.ExperimentTypeComboBox)
        Me.SignalGroupBox.Controls.Add(Me.Label3)
        Me.SignalGroupBox.Controls.Add(Me.InitialLevelDifferenceTextBox)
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
        Me.SignalGroupBox.Location = New System.Drawing.Point(9, 94)
        Me.SignalGroupBox.Name = "SignalGroupBox"
        Me.SignalGroupBox.Size = New System.Drawing.Size(661, 249)
        Me.SignalGroupBox.TabIndex = 0
        Me.SignalGroupBox.TabStop = False
        Me.SignalGroupBox.Text = "Signal"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label6.Location = New System.Drawing.Point(307, 219)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(28, 18)
        Me.Label6.TabIndex = 59
        Me.Label6.Text = "ms"
        '
        'RiseDecayTimeLabel
        '
        Me.RiseDecayTimeLabel.AutoSize = True
        Me.RiseDecayTimeLabel.Location = New System.Drawing.Point(109, 220)
        Me.RiseDecayTimeLabel.Name = "RiseDecayTimeLabel"
        Me.RiseDecayTimeLabel.Size = New System.Drawing.Size(111, 16)
        Me.RiseDecayTimeLabel.TabIndex = 58
        Me.RiseDecayTimeLabel.Text = "Rise/decay time:"
        '
        'RiseDecayTimeTextBox
        '
        Me.RiseDecayTimeTextBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.RiseDecayTimeTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.RiseDecayTimeTextBox.Location = New System.Drawing.Point(243, 217)
        Me.RiseDecayTimeTextBox.Name = "RiseDecayTimeTextBox"
        Me.RiseDecayTimeTextBox.Size = New System.Drawing.Size(72, 22)
        Me.RiseDecayTimeTextBox.TabIndex = 57
        '
        'ComponentsGroupBox
        '
        Me.ComponentsGroupBox.Controls.Add(Me.NumberOfComponentsTextBox)
        Me.ComponentsGroupBox.Controls.Add(Me.NumberOfComponents)
        Me.ComponentsGroupBox.Location = New System.Drawing.Point(428, 42)
        Me.ComponentsGroupBox.Name = "ComponentsGroupBox"
        Me.ComponentsGroupBox.Size = New System.Drawing.Size(225, 77)
        Me.ComponentsGroupBox.TabIndex = 55
        Me.ComponentsGroupBox.TabStop = False
        Me.ComponentsGroupBox.Text = "Components"
        Me.ComponentsGroupBox.Visible = False
        '
        'NumberOfComponentsTextBox
        '
        Me.NumberOfComponentsTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.NumberOfComponentsTextBox.Location = New System.Drawing.Point(66, 42)
        Me.NumberOfComponentsTextBox.Name = "NumberOfComponentsTextBox"
        Me.NumberOfComponentsTextBox.Size = New System.Drawing.Size(72, 22)
        Me.NumberOfComponentsTextBox.TabIndex = 23
        '
        'NumberOfComponents
        '
        Me.NumberOfComponents.AutoSize = True
        Me.NumberOfComponents.Location = New System.Drawing.Point(25, 18)
        Me.NumberOfComponents.Name = "NumberOfComponents"
        Me.NumberOfComponents.Size = New System.Drawing.Size(150, 16)
        Me.NumberOfComponents.TabIndex = 16
        Me.NumberOfComponents.Text = "Number of components:"
        '
        'ExperimentTypeLabel
        '
        Me.ExperimentTypeLabel.AutoSize = True
        Me.ExperimentTypeLabel.Location = New System.Drawing.Point(484, 18)
        Me.ExperimentTypeLabel.Name = "ExperimentTypeLabel"
        Me.ExperimentTypeLabel.Size = New System.Drawing.Size(90, 16)
        Me.ExperimentTypeLabel.TabIndex = 54
        Me.ExperimentTypeLabel.Text = "Stimulus type:"
        '
        'ExperimentTypeComboBox
        '
        Me.ExperimentTypeComboBox.BackColor = System.Drawing.SystemColors.Control
        Me.ExperimentTypeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ExperimentTypeComboBox.FormattingEnabled = True
        Me.ExperimentTypeComboBox.Items.AddRange(New Object() {"SS", "NB"})
        Me.ExperimentTypeComboBox.Location = New System.Drawing.Point(590, 14)
        Me.ExperimentTypeComboBox.Name = "ExperimentTypeComboBox"
        Me.ExperimentTypeComboBox.Size = New System.Drawing.Size(53, 24)
        Me.ExperimentTypeComboBox.TabIndex = 53
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label3.Location = New System.Drawing.Point(307, 191)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(27, 18)
        Me.Label3.TabIndex = 52
        Me.Label3.Text = "dB"
        '
        'InitialLevelDifferenceTextBox
        '
        Me.InitialLevelDifferenceTextBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.InitialLevelDifferenceTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.InitialLevelDifferenceTextBox.Location = New System.Drawing.Point(243, 188)
        Me.InitialLevelDifferenceTextBox.Name = "InitialLevelDifferenceTextBox"
        Me.InitialLevelDifferenceTextBox.Size = New System.Drawing.Size(72, 22)
        Me.InitialLevelDifferenceTextBox.TabIndex = 51
        '
        'InitialLevelDifferenceLabel
        '
        Me.InitialLevelDifferenceLabel.AutoSize = True
        Me.InitialLevelDifferenceLabel.Location = New System.Drawing.Point(87, 189)
        Me.InitialLevelDifferenceLabel.Name = "InitialLevelDifferenceLabel"
        Me.InitialLevelDifferenceLabel.Size = New System.Drawing.Size(135, 16)
        Me.InitialLevelDifferenceLabel.TabIndex = 50
        Me.InitialLevelDifferenceLabel.Text = "Initial level difference:"
        '
        'MethodGroupBox
        '
        Me.MethodGroupBox.Controls.Add(Me.NoOfTurnpointsComboBox)
        Me.MethodGroupBox.Controls.Add(Me.NoOfTurnpointsLabel)
        Me.MethodGroupBox.Controls.Add(Me.DecisionComboBox)
        Me.MethodGroupBox.Controls.Add(Me.DecisionLabel)
        Me.MethodGroupBox.Controls.Add(Me.MethodLabel)
        Me.MethodGroupBox.Controls.Add(Me.MethodComboBox)
        Me.MethodGroupBox.Location = New System.Drawing.Point(428, 120)
        Me.MethodGroupBox.Name = "MethodGroupBox"
        Me.MethodGroupBox.Size = New System.Drawing.Size(226, 123)
        Me.MethodGroupBox.TabIndex = 49
        Me.MethodGroupBox.TabStop = False
        Me.MethodGroupBox.Text = "Method/Procedure"
        '
        'NoOfTurnpointsComboBox
        '
        Me.NoOfTurnpointsComboBox.BackColor = System.Drawing.SystemColors.Control
        Me.NoOfTurnpointsComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.NoOfTurnpointsComboBox.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.NoOfTurnpointsComboBox.FormattingEnabled = True
        Me.NoOfTurnpointsComboBox.Items.AddRange(New Object() {"8", "10", "12"})
        Me.NoOfTurnpointsComboBox.Location = New System.Drawing.Point(122, 86)
        Me.NoOfTurnpointsComboBox.Name = "NoOfTurnpointsComboBox"
        Me.NoOfTurnpointsComboBox.Size = New System.Drawing.Size(43, 24)
        Me.NoOfTurnpointsComboBox.TabIndex = 8
        '
        'NoOfTurnpointsLabel
        '
        Me.NoOfTurnpointsLabel.AutoSize = True
        Me.NoOfTurnpointsLabel.Location = New System.Drawing.Point(6, 91)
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
        Me.DecisionComboBox.Location = New System.Drawing.Point(122, 51)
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
        Me.MethodLabel.Location = New System.Drawing.Point(54, 25)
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
        Me.NBGroupBox.Location = New System.Drawing.Point(428, 42)
        Me.NBGroupBox.Name = "NBGroupBox"
        Me.NBGroupBox.Size = New System.Drawing.Size(226, 80)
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
        Me.Button1.Location = New System.Drawing.Point(368, 179)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(45, 51)
        Me.Button1.TabIndex = 47
        Me.Button1.Text = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label4.Location = New System.Drawing.Point(308, 161)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(27, 18)
        Me.Label4.TabIndex = 40
        Me.Label4.Text = "dB"
        '
        'SignalLevelRovingTextBox
        '
        Me.SignalLevelRovingTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.SignalLevelRovingTextBox.Location = New System.Drawing.Point(243, 159)
        Me.SignalLevelRovingTextBox.Name = "SignalLevelRovingTextBox"
        Me.SignalLevelRovingTextBox.Size = New System.Drawing.Size(72, 22)
        Me.SignalLevelRovingTextBox.TabIndex = 39
        '
        'SignalLevelRovingLabel
        '
        Me.SignalLevelRovingLabel.AutoSize = True
        Me.SignalLevelRovingLabel.Location = New System.Drawing.Point(102, 162)
        Me.SignalLevelRovingLabel.Name = "SignalLevelRovingLabel"
        Me.SignalLevelRovingLabel.Size = New System.Drawing.Size(121, 16)
        Me.SignalLevelRovingLabel.TabIndex = 38
        Me.SignalLevelRovingLabel.Text = "Signal level roving:"
        '
        'ExperimentTypeTextBox
        '
        Me.ExperimentTypeTextBox.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.ExperimentTypeTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ExperimentTypeTextBox.Location = New System.Drawing.Point(400, 12)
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
        Me.Label2.Location = New System.Drawing.Point(308, 44)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(22, 18)
        Me.Label2.TabIndex = 33
        Me.Label2.Text = "%"
        '
        'FrequencyRovingTextBox
        '
        Me.FrequencyRovingTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.FrequencyRovingTextBox.Location = New System.Drawing.Point(243, 42)
        Me.FrequencyRovingTextBox.Name = "FrequencyRovingTextBox"
        Me.FrequencyRovingTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.FrequencyRovingTextBox.Size = New System.Drawing.Size(72, 22)
        Me.FrequencyRovingTextBox.TabIndex = 32
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(105, 46)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(115, 16)
        Me.Label1.TabIndex = 31
        Me.Label1.Text = "Frequency roving:"
        '
        'dBSPLLabel1
        '
        Me.dBSPLLabel1.AutoSize = True
        Me.dBSPLLabel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.dBSPLLabel1.Location = New System.Drawing.Point(308, 73)
        Me.dBSPLLabel1.Name = "dBSPLLabel1"
        Me.dBSPLLabel1.Size = New System.Drawing.Size(55, 18)
        Me.dBSPLLabel1.TabIndex = 12
        Me.dBSPLLabel1.Text = "dB SPL"
        '
        'SLabel2
        '
        Me.SLabel2.AutoSize = True
        Me.SLabel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SLabel2.Location = New System.Drawing.Point(308, 132)
        Me.SLabel2.Name = "SLabel2"
        Me.SLabel2.Size = New System.Drawing.Size(28, 18)
        Me.SLabel2.TabIndex = 11
        Me.SLabel2.Text = "ms"
        '
        'SLabel1
        '
        Me.SLabel1.AutoSize = True
        Me.SLabel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SLabel1.Location = New System.Drawing.Point(308, 102)
        Me.SLabel1.Name = "SLabel1"
        Me.SLabel1.Size = New System.Drawing.Size(28, 18)
        Me.SLabel1.TabIndex = 10
        Me.SLabel1.Text = "ms"
        '
        'HzLabel1
        '
        Me.HzLabel1.AutoSize = True
        Me.HzLabel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.HzLabel1.Location = New System.Drawing.Point(308, 15)
        Me.HzLabel1.Name = "HzLabel1"
        Me.HzLabel1.Size = New System.Drawing.Size(26, 18)
        Me.HzLabel1.TabIndex = 9
        Me.HzLabel1.Text = "Hz"
        '
        'SignalLevelTextBox
        '
        Me.SignalLevelTextBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.SignalLevelTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.SignalLevelTextBox.Location = New System.Drawing.Point(243, 71)
        Me.SignalLevelTextBox.Name = "SignalLevelTextBox"
        Me.SignalLevelTextBox.Size = New System.Drawing.Size(72, 22)
        Me.SignalLevelTextBox.TabIndex = 8
        '
        'ISITextBox
        '
        Me.ISITextBox.BackColor = System.Drawing.SystemColors.Control
        Me.ISITextBox.Location = New System.Drawing.Point(243, 130)
        Me.ISITextBox.Name = "ISITextBox"
        Me.ISITextBox.Size = New System.Drawing.Size(72, 22)
        Me.ISITextBox.TabIndex = 7
        '
        'SignalDurationTextBox
        '
        Me.SignalDurationTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.SignalDurationTextBox.Location = New System.Drawing.Point(243, 100)
        Me.SignalDurationTextBox.Name = "SignalDurationTextBox"
        Me.SignalDurationTextBox.Size = New System.Drawing.Size(72, 22)
        Me.SignalDurationTextBox.TabIndex = 6
        '
        'SignalFrequencyTextBox
        '
        Me.SignalFrequencyTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.SignalFrequencyTextBox.Location = New System.Drawing.Point(243, 13)
        Me.SignalFrequencyTextBox.Name = "SignalFrequencyTextBox"
        Me.SignalFrequencyTextBox.Size = New System.Drawing.Size(72, 22)
        Me.SignalFrequencyTextBox.TabIndex = 5
        '
        'SignalLevelLabel
        '
        Me.SignalLevelLabel.AutoSize = True
        Me.SignalLevelLabel.Location = New System.Drawing.Point(91, 74)
        Me.SignalLevelLabel.Name = "SignalLevelLabel"
        Me.SignalLevelLabel.Size = New System.Drawing.Size(135, 16)
        Me.SignalLevelLabel.TabIndex = 4
        Me.SignalLevelLabel.Text = "Nominal signal  level:"
        '
        'ISILabel
        '
        Me.ISILabel.AutoSize = True
        Me.ISILabel.Location = New System.Drawing.Point(27, 133)
        Me.ISILabel.Name = "ISILabel"
        Me.ISILabel.Size = New System.Drawing.Size(199, 16)
        Me.ISILabel.TabIndex = 3
        Me.ISILabel.Text = "Interval  between  signal  pulses:"
        '
        'SignalDurationLabel
        '
        Me.SignalDurationLabel.AutoSize = True
        Me.SignalDurationLabel.Location = New System.Drawing.Point(123, 103)
        Me.SignalDurationLabel.Name = "SignalDurationLabel"
        Me.SignalDurationLabel.Size = New System.Drawing.Size(103, 16)
        Me.SignalDurationLabel.TabIndex = 2
        Me.SignalDurationLabel.Text = "Signal  duration:"
        '
        'SignalFrequencyLabel
        '
        Me.SignalFrequencyLabel.AutoSize = True
        Me.SignalFrequencyLabel.Location = New System.Drawing.Point(72, 16)
        Me.SignalFrequencyLabel.MaximumSize = New System.Drawing.Size(154, 16)
        Me.SignalFrequencyLabel.MinimumSize = New System.Drawing.Size(154, 16)
        Me.SignalFrequencyLabel.Name = "SignalFrequencyLabel"
        Me.SignalFrequencyLabel.Size = New System.Drawing.Size(154, 16)
        Me.SignalFrequencyLabel.TabIndex = 1
        Me.SignalFrequencyLabel.Text = "Signal frequency:"
        Me.SignalFrequencyLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ControlButtonGroupBox
        '
        Me.ControlButtonGroupBox.Controls.Add(Me.QuitBackButton)
        Me.ControlButtonGroupBox.Controls.Add(Me.SaveInDtataButton)
        Me.ControlButtonGroupBox.Controls.Add(Me.LoadInDataButton)
        Me.ControlButtonGroupBox.Controls.Add(Me.StartButton)
        Me.ControlButtonGroupBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ControlButtonGroupBox.Location = New System.Drawing.Point(11, 349)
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
        Me.QuitBackButton.TabIndex = 51
        Me.QuitBackButton.Text = "Quit/Back"
        Me.QuitBackButton.UseVisualStyleBackColor = True
        '
        'SaveInDtataButton
        '
        Me.SaveInDtataButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!)
        Me.SaveInDtataButton.Location = New System.Drawing.Point(330, 19)
        Me.SaveInDtataButton.Name = "SaveInDtataButton"
        Me.SaveInDtataButton.Size = New System.Drawing.Size(160, 31)
        Me.SaveInDtataButton.TabIndex = 3
        Me.SaveInDtataButton.Text = "Save input data"
        Me.SaveInDtataButton.UseVisualStyleBackColor = True
        '
        'LoadInDataButton
        '
        Me.LoadInDataButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!)
        Me.LoadInDataButton.Location = New System.Drawing.Point(167, 19)
        Me.LoadInDataButton.Name = "LoadInDataButton"
        Me.LoadInDataButton.Size = New System.Drawing.Size(160, 31)
        Me.LoadInDataButton.TabIndex = 2
        Me.LoadInDataButton.Text = "Load input data"
        Me.LoadInDataButton.UseVisualStyleBackColor = True
        '
        'StartButton
        '
        Me.StartButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!)
        Me.StartButton.Location = New System.Drawing.Point(493, 19)
        Me.StartButton.Name = "StartButton"
        Me.StartButton.Size = New System.Drawing.Size(160, 31)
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
        Me.GroupBox1.Location = New System.Drawing.Point(10, 2)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(320, 80)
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
        Me.SubjectTextBox.Location = New System.Drawing.Point(113, 13)
        Me.SubjectTextBox.Name = "SubjectTextBox"
        Me.SubjectTextBox.Size = New System.Drawing.Size(198, 22)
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
        Me.HelpGroupBox.Location = New System.Drawing.Point(336, 1)
        Me.HelpGroupBox.Name = "HelpGroupBox"
        Me.HelpGroupBox.Size = New System.Drawing.Size(332, 80)
        Me.HelpGroupBox.TabIndex = 5
        Me.HelpGroupBox.TabStop = False
        Me.HelpGroupBox.Text = "Pocket help"
        '
        'MButton12
        '
        Me.MButton12.BackColor = System.Drawing.Color.Green
        Me.MButton12.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton12.ForeColor = System.Drawing.Color.Green
        Me.MButton12.Location = New System.Drawing.Point(561, 416)
        Me.MButton12.Name = "MButton12"
        Me.MButton12.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.MButton12.Size = New System.Drawing.Size(37, 5)
        Me.MButton12.TabIndex = 89
        Me.MButton12.UseVisualStyleBackColor = False
        '
        'MButton11
        '
        Me.MButton11.BackColor = System.Drawing.Color.Green
        Me.MButton11.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton11.ForeColor = System.Drawing.Color.Green
        Me.MButton11.Location = New System.Drawing.Point(518, 416)
        Me.MButton11.Name = "MButton11"
        Me.MButton11.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.MButton11.Size = New System.Drawing.Size(37, 5)
        Me.MButton11.TabIndex = 88
        Me.MButton11.UseVisualStyleBackColor = False
        '
        'MButton10
        '
        Me.MButton10.BackColor = System.Drawing.Color.Green
        Me.MButton10.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton10.ForeColor = System.Drawing.Color.Green
        Me.MButton10.Location = New System.Drawing.Point(475, 416)
        Me.MButton10.Name = "MButton10"
        Me.MButton10.Size = New System.Drawing.Size(37, 5)
        Me.MButton10.TabIndex = 87
        Me.MButton10.UseVisualStyleBackColor = False
        '
        'MButton9
        '
        Me.MButton9.BackColor = System.Drawing.Color.Green
        Me.MButton9.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton9.ForeColor = System.Drawing.Color.Green
        Me.MButton9.Location = New System.Drawing.Point(434, 416)
        Me.MButton9.Name = "MButton9"
        Me.MButton9.Size = New System.Drawing.Size(37, 5)
        Me.MButton9.TabIndex = 86
        Me.MButton9.UseVisualStyleBackColor = False
        '
        'MButton8
        '
        Me.MButton8.BackColor = System.Drawing.Color.Green
        Me.MButton8.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton8.ForeColor = System.Drawing.Color.Green
        Me.MButton8.Location = New System.Drawing.Point(388, 416)
        Me.MButton8.Name = "MButton8"
        Me.MButton8.Size = New System.Drawing.Size(37, 5)
        Me.MButton8.TabIndex = 85
        Me.MButton8.UseVisualStyleBackColor = False
        '
        'MButton7
        '
        Me.MButton7.BackColor = System.Drawing.Color.Green
        Me.MButton7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton7.ForeColor = System.Drawing.Color.Green
        Me.MButton7.Location = New System.Drawing.Point(345, 416)
        Me.MButton7.Name = "MButton7"
        Me.MButton7.Size = New System.Drawing.Size(37, 5)
        Me.MButton7.TabIndex = 84
        Me.MButton7.UseVisualStyleBackColor = False
        '
        'MButton6
        '
        Me.MButton6.BackColor = System.Drawing.Color.Green
        Me.MButton6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton6.ForeColor = System.Drawing.Color.Green
        Me.MButton6.Location = New System.Drawing.Point(302, 416)
        Me.MButton6.Name = "MButton6"
        Me.MButton6.Size = New System.Drawing.Size(37, 5)
        Me.MButton6.TabIndex = 83
        Me.MButton6.UseVisualStyleBackColor = False
        '
        'MButton5
        '
        Me.MButton5.BackColor = System.Drawing.Color.Green
        Me.MButton5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton5.ForeColor = System.Drawing.Color.Green
        Me.MButton5.Location = New System.Drawing.Point(261, 416)
        Me.MButton5.Name = "MButton5"
        Me.MButton5.Size = New System.Drawing.Size(37, 5)
        Me.MButton5.TabIndex = 82
        Me.MButton5.UseVisualStyleBackColor = False
        '
        'MButton4
        '
        Me.MButton4.BackColor = System.Drawing.Color.Green
        Me.MButton4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton4.ForeColor = System.Drawing.Color.Green
        Me.MButton4.Location = New System.Drawing.Point(217, 416)
        Me.MButton4.Name = "MButton4"
        Me.MButton4.Size = New System.Drawing.Size(37, 5)
        Me.MButton4.TabIndex = 81
        Me.MButton4.UseVisualStyleBackColor = False
        '
        'MButton3
        '
        Me.MButton3.BackColor = System.Drawing.Color.Green
        Me.MButton3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton3.ForeColor = System.Drawing.Color.Green
        Me.MButton3.Location = New System.Drawing.Point(172, 415)
        Me.MButton3.Name = "MButton3"
        Me.MButton3.Size = New System.Drawing.Size(37, 5)
        Me.MButton3.TabIndex = 80
        Me.MButton3.UseVisualStyleBackColor = False
        '
        'MButton2
        '
        Me.MButton2.BackColor = System.Drawing.Color.Green
        Me.MButton2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton2.ForeColor = System.Drawing.Color.Green
        Me.MButton2.Location = New System.Drawing.Point(125, 415)
        Me.MButton2.Name = "MButton2"
        Me.MButton2.Size = New System.Drawing.Size(37, 5)
        Me.MButton2.TabIndex = 79
        Me.MButton2.UseVisualStyleBackColor = False
        '
        'MButton1
        '
        Me.MButton1.BackColor = System.Drawing.Color.Green
        Me.MButton1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton1.ForeColor = System.Drawing.Color.Green
        Me.MButton1.Location = New System.Drawing.Point(82, 415)
        Me.MButton1.Name = "MButton1"
        Me.MButton1.Size = New System.Drawing.Size(37, 5)
        Me.MButton1.TabIndex = 78
        Me.MButton1.UseVisualStyleBackColor = False
        '
        'IntensityDiscriminationTrial
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(679, 427)
        Me.ControlBox = False
        Me.Controls.Add(Me.MButton12)
        Me.Controls.Add(Me.HelpGroupBox)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.MButton11)
        Me.Controls.Add(Me.ControlButtonGroupBox)
        Me.Controls.Add(Me.SignalGroupBox)
        Me.Controls.Add(Me.MButton10)
        Me.Controls.Add(Me.MButton8)
        Me.Controls.Add(Me.MButton4)
        Me.Controls.Add(Me.MButton9)
        Me.Controls.Add(Me.MButton3)
        Me.Controls.Add(Me.MButton5)
        Me.Controls.Add(Me.MButton2)
        Me.Controls.Add(Me.MButton7)
        Me.Controls.Add(Me.MButton6)
        Me.Controls.Add(Me.MButton1)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(550, 100)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(685, 455)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(685, 455)
        Me.Name = "IntensityDiscriminationTrial"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Intensity Discrimination: Single run setup"
        Me.TopMost = True
        Me.SignalGroupBox.ResumeLayout(False)
        Me.SignalGroupBox.PerformLayout()
        Me.ComponentsGroupBox.ResumeLayout(False)
        Me.ComponentsGroupBox.PerformLayout()
        Me.MethodGroupBox.ResumeLayout(False)
        Me.MethodGroupBox.PerformLayout()
        Me.NBGroupBox.ResumeLayout(False)
        Me.NBGroupBox.PerformLayout()
        Me.ControlButtonGroupBox.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.HelpGroupBox.ResumeLayout(False)
        Me.HelpGroupBox.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
