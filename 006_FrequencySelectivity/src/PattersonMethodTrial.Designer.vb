Partial Class PattersonMethodTrial
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PattersonMethodTrial))
        Me.SignalGroupBox = New System.Windows.Forms.GroupBox
        Me.dBSPLLabel1 = New System.Windows.Forms.Label
        Me.HzLabel1 = New System.Windows.Forms.Label
        Me.SignalLevelTextBox = New System.Windows.Forms.TextBox
        Me.SignalFrequencyTextBox = New System.Windows.Forms.TextBox
        Me.SignalLevelLabel = New System.Windows.Forms.Label
        Me.SignalFrequencyLabel = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.UpperBandGroupBox = New System.Windows.Forms.GroupBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.UpperBandwidthLevelTextBox = New System.Windows.Forms.TextBox
        Me.UpperBandwidthLevelLabel = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.UpperBandwidthTextBox = New System.Windows.Forms.TextBox
        Me.UpperBandwidthLabel = New System.Windows.Forms.Label
        Me.UpperGLabel = New System.Windows.Forms.Label
        Me.UpperGTextBox = New System.Windows.Forms.TextBox
        Me.LowerBandGroupBox = New System.Windows.Forms.GroupBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.LowerBandwidthLevelTextBox = New System.Windows.Forms.TextBox
        Me.LowerBandwidthLevelLabel = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.LowerBandwidthTextBox = New System.Windows.Forms.TextBox
        Me.LowerBandwidthLabel = New System.Windows.Forms.Label
        Me.LowerGLabel = New System.Windows.Forms.Label
        Me.LowerGTextBox = New System.Windows.Forms.TextBox
        Me.MethodGroupBox = New System.Windows.Forms.GroupBox
        Me.NoOfTurnpointsComboBox = New System.Windows.Forms.ComboBox
        Me.NoOfTurnpointsLabel = New System.Windows.Forms.Label
        Me.DecisionComboBox = New System.Windows.Forms.ComboBox
        Me.DecisionLabel = New System.Windows.Forms.Label
        Me.MethodLabel = New System.Windows.Forms.Label
        Me.MethodComboBox = New System.Windows.Forms.ComboBox
        Me.SLabel2 = New System.Windows.Forms.Label
        Me.SLabel1 = New System.Windows.Forms.Label
        Me.ISITextBox = New System.Windows.Forms.TextBox
        Me.SignalDurationTextBox = New System.Windows.Forms.TextBox
        Me.ISILabel = New System.Windows.Forms.Label
        Me.SignalDurationLabel = New System.Windows.Forms.Label
        Me.ControlButtonGroupBox = New System.Windows.Forms.GroupBox
        Me.QuitBackButton = New System.Windows.Forms.Button
        Me.SaveInDtataButton = New System.Windows.Forms.Button
        Me.LoadInDataButton = New System.Windows.Forms.Button
        Me.StartButton = New System.Windows.Forms.Button
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.InitialDataGroupBox = New System.Windows.Forms.GroupBox
        Me.EarTextBox = New System.Windows.Forms.TextBox
        Me.SubjectTextBox = New System.Windows.Forms.TextBox
        Me.EarLabel = New System.Windows.Forms.Label
        Me.SubjectLabel = New System.Windows.Forms.Label
        Me.HelpLabel = New System.Windows.Forms.Label
        Me.HelpGroupBox = New System.Windows.Forms.GroupBox
        Me.TimingGroupBox = New System.Windows.Forms.GroupBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.AsynchronyTextBox = New System.Windows.Forms.TextBox
        Me.AsynchronyLabel = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.MaskerRiseDecayTimeTextBox = New System.Windows.Forms.TextBox
        Me.MaskerRiseDecayTimeLabel = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.MaskerDurationLabel = New System.Windows.Forms.Label
        Me.MaskerDurationTextBox = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.SignalRiseDecayTimeTextBox = New System.Windows.Forms.TextBox
        Me.SignalRiseDecayLabel = New System.Windows.Forms.Label
        Me.NoiseLevelSpecificationGroupBox = New System.Windows.Forms.GroupBox
        Me.NoiseLevelSpecificationComboBox = New System.Windows.Forms.ComboBox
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
        Me.UpperBandGroupBox.SuspendLayout()
        Me.LowerBandGroupBox.SuspendLayout()
        Me.MethodGroupBox.SuspendLayout()
        Me.ControlButtonGroupBox.SuspendLayout()
        Me.InitialDataGroupBox.SuspendLayout()
        Me.HelpGroupBox.SuspendLayout()
        Me.TimingGroupBox.SuspendLayout()
        Me.NoiseLevelSpecificationGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'SignalGroupBox
        '
        Me.SignalGroupBox.Controls.Add(Me.dBSPLLabel1)
        Me.SignalGroupBox.Controls.Add(Me.HzLabel1)
        Me.SignalGroupBox.Controls.Add(Me.SignalLevelTextBox)
        Me.SignalGroupBox.Controls.Add(Me.SignalFrequencyTextBox)
        Me.SignalGroupBox.Controls.Add(Me.SignalLevelLabel)
        Me.SignalGroupBox.Controls.Add(Me.SignalFrequencyLabel)
        Me.SignalGroupBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.SignalGroupBox.Location = New System.Drawing.Point(6, 88)
        Me.SignalGroupBox.Name = "SignalGroupBox"
        Me.SignalGroupBox.Size = New System.Drawing.Size(324, 77)
        Me.SignalGroupBox.TabIndex = 0
        Me.SignalGroupBox.TabStop = False
        Me.SignalGroupBox.Text = "Signal"
        '
        'dBSPLLabel1
        '
        Me.dBSPLLabel1.AutoSize = True
        Me.dBSPLLabel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.dBSPLLabel1.Location = New System.Drawing.Point(250, 44)
        Me.dBSPLLabel1.Name = "dBSPLLabel1"
        Me.dBSPLLabel1.Size = New System.Drawing.Size(55, 18)
        Me.dBSPLLabel1.TabIndex = 12
        Me.dBSPLLabel1.Text = "dB SPL"
        '
        'HzLabel1
        '
        Me.HzLabel1.AutoSize = True
        Me.HzLabel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.HzLabel1.Location = New System.Drawing.Point(250, 14)
        Me.HzLabel1.Name = "HzLabel1"
        Me.HzLabel1.Size = New System.Drawing.Size(26, 18)
        Me.HzLabel1.TabIndex = 9
        Me.HzLabel1.Text = "Hz"
        '
        'SignalLevelTextBox
        '
        Me.SignalLevelTextBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.SignalLevelTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.SignalLevelTextBox.Location = New System.Drawing.Point(185, 42)
        Me.SignalLevelTextBox.Name = "SignalLevelTextBox"
        Me.SignalLevelTextBox.Size = New System.Drawing.Size(72, 22)
        Me.SignalLevelTextBox.TabIndex = 8
        '
        'SignalFrequencyTextBox
        '
        Me.SignalFrequencyTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.SignalFrequencyTextBox.Location = New System.Drawing.Point(185, 12)
        Me.SignalFrequencyTextBox.Name = "SignalFrequencyTextBox"
        Me.SignalFrequencyTextBox.Size = New System.Drawing.Size(72, 22)
        Me.SignalFrequencyTextBox.TabIndex = 5
        '
        'SignalLevelLabel
        '
        Me.SignalLevelLabel.AutoSize = True
        Me.SignalLevelLabel.Location = New System.Drawing.Point(54, 46)
        Me.SignalLevelLabel.Name = "SignalLevelLabel"
        Me.SignalLevelLabel.Size = New System.Drawing.Size(115, 16)
        Me.SignalLevelLabel.TabIndex = 4
        Me.SignalLevelLabel.Text = "Initial signal  level:"
        '
        'SignalFrequencyLabel
        '
        Me.SignalFrequencyLabel.AutoSize = True
        Me.SignalFrequencyLabel.Location = New System.Drawing.Point(54, 15)
        Me.SignalFrequencyLabel.Name = "SignalFrequencyLabel"
        Me.SignalFrequencyLabel.Size = New System.Drawing.Size(114, 16)
        Me.SignalFrequencyLabel.TabIndex = 1
        Me.SignalFrequencyLabel.Text = "Signal  frequency:"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(638, 510)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(45, 51)
        Me.Button1.TabIndex = 47
        Me.Button1.Text = "QQQ"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'UpperBandGroupBox
        '
        Me.UpperBandGroupBox.Controls.Add(Me.Label8)
        Me.UpperBandGroupBox.Controls.Add(Me.UpperBandwidthLevelTextBox)
        Me.UpperBandGroupBox.Controls.Add(Me.UpperBandwidthLevelLabel)
        Me.UpperBandGroupBox.Controls.Add(Me.Label10)
        Me.UpperBandGroupBox.Controls.Add(Me.UpperBandwidthTextBox)
        Me.UpperBandGroupBox.Controls.Add(Me.UpperBandwidthLabel)
        Me.UpperBandGroupBox.Controls.Add(Me.UpperGLabel)
        Me.UpperBandGroupBox.Controls.Add(Me.UpperGTextBox)
        Me.UpperBandGroupBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.UpperBandGroupBox.Location = New System.Drawing.Point(344, 171)
        Me.UpperBandGroupBox.Name = "UpperBandGroupBox"
        Me.UpperBandGroupBox.Size = New System.Drawing.Size(330, 100)
        Me.UpperBandGroupBox.TabIndex = 58
        Me.UpperBandGroupBox.TabStop = False
        Me.UpperBandGroupBox.Text = "Upper Band"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label8.Location = New System.Drawing.Point(265, 74)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(55, 18)
        Me.Label8.TabIndex = 54
        Me.Label8.Text = "dB SPL"
        '
        'UpperBandwidthLevelTextBox
        '
        Me.UpperBandwidthLevelTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.UpperBandwidthLevelTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.UpperBandwidthLevelTextBox.Location = New System.Drawing.Point(212, 71)
        Me.UpperBandwidthLevelTextBox.Name = "UpperBandwidthLevelTextBox"
        Me.UpperBandwidthLevelTextBox.Size = New System.Drawing.Size(60, 22)
        Me.UpperBandwidthLevelTextBox.TabIndex = 57
        '
        'UpperBandwidthLevelLabel
        '
        Me.UpperBandwidthLevelLabel.AutoSize = True
        Me.UpperBandwidthLevelLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.UpperBandwidthLevelLabel.Location = New System.Drawing.Point(77, 73)
        Me.UpperBandwidthLevelLabel.Name = "UpperBandwidthLevelLabel"
        Me.UpperBandwidthLevelLabel.Size = New System.Drawing.Size(130, 16)
        Me.UpperBandwidthLevelLabel.TabIndex = 56
        Me.UpperBandwidthLevelLabel.Text = "Level of upper band:"
        Me.UpperBandwidthLevelLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label10.Location = New System.Drawing.Point(269, 47)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(26, 18)
        Me.Label10.TabIndex = 49
        Me.Label10.Text = "Hz"
        '
        'UpperBandwidthTextBox
        '
        Me.UpperBandwidthTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.UpperBandwidthTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.UpperBandwidthTextBox.Location = New System.Drawing.Point(212, 44)
        Me.UpperBandwidthTextBox.Name = "UpperBandwidthTextBox"
        Me.UpperBandwidthTextBox.Size = New System.Drawing.Size(64, 22)
        Me.UpperBandwidthTextBox.TabIndex = 54
        '
        'UpperBandwidthLabel
        '
        Me.UpperBandwidthLabel.AutoSize = True
        Me.UpperBandwidthLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.UpperBandwidthLabel.Location = New System.Drawing.Point(96, 47)
        Me.UpperBandwidthLabel.Name = "UpperBandwidthLabel"
        Me.UpperBandwidthLabel.Size = New System.Drawing.Size(113, 16)
        Me.UpperBandwidthLabel.TabIndex = 55
        Me.UpperBandwidthLabel.Text = "Upper bandwidth:"
        '
        'UpperGLabel
        '
        Me.UpperGLabel.AutoSize = True
        Me.UpperGLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.UpperGLabel.Location = New System.Drawing.Point(113, 17)
        Me.UpperGLabel.Name = "UpperGLabel"
        Me.UpperGLabel.Size = New System.Drawing.Size(94, 16)
        Me.UpperGLabel.TabIndex = 54
        Me.UpperGLabel.Text = "Delta f/f upper:"
        '
        'UpperGTextBox
        '
        Me.UpperGTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.UpperGTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.UpperGTextBox.Location = New System.Drawing.Point(212, 14)
        Me.UpperGTextBox.Name = "UpperGTextBox"
        Me.UpperGTextBox.Size = New System.Drawing.Size(63, 22)
        Me.UpperGTextBox.TabIndex = 54
        '
        'LowerBandGroupBox
        '
        Me.LowerBandGroupBox.Controls.Add(Me.Label6)
        Me.LowerBandGroupBox.Controls.Add(Me.LowerBandwidthLevelTextBox)
        Me.LowerBandGroupBox.Controls.Add(Me.LowerBandwidthLevelLabel)
        Me.LowerBandGroupBox.Controls.Add(Me.Label5)
        Me.LowerBandGroupBox.Controls.Add(Me.LowerBandwidthTextBox)
        Me.LowerBandGroupBox.Controls.Add(Me.LowerBandwidthLabel)
        Me.LowerBandGroupBox.Controls.Add(Me.LowerGLabel)
        Me.LowerBandGroupBox.Controls.Add(Me.LowerGTextBox)
        Me.LowerBandGroupBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LowerBandGroupBox.Location = New System.Drawing.Point(6, 171)
        Me.LowerBandGroupBox.Name = "LowerBandGroupBox"
        Me.LowerBandGroupBox.Size = New System.Drawing.Size(324, 100)
        Me.LowerBandGroupBox.TabIndex = 53
        Me.LowerBandGroupBox.TabStop = False
        Me.LowerBandGroupBox.Text = "Lower Band"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label6.Location = New System.Drawing.Point(261, 73)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(55, 18)
        Me.Label6.TabIndex = 54
        Me.Label6.Text = "dB SPL"
        '
        'LowerBandwidthLevelTextBox
        '
        Me.LowerBandwidthLevelTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.LowerBandwidthLevelTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LowerBandwidthLevelTextBox.Location = New System.Drawing.Point(211, 71)
        Me.LowerBandwidthLevelTextBox.Name = "LowerBandwidthLevelTextBox"
        Me.LowerBandwidthLevelTextBox.Size = New System.Drawing.Size(60, 22)
        Me.LowerBandwidthLevelTextBox.TabIndex = 57
        '
        'LowerBandwidthLevelLabel
        '
        Me.LowerBandwidthLevelLabel.AutoSize = True
        Me.LowerBandwidthLevelLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LowerBandwidthLevelLabel.Location = New System.Drawing.Point(81, 73)
        Me.LowerBandwidthLevelLabel.Name = "LowerBandwidthLevelLabel"
        Me.LowerBandwidthLevelLabel.Size = New System.Drawing.Size(127, 16)
        Me.LowerBandwidthLevelLabel.TabIndex = 56
        Me.LowerBandwidthLevelLabel.Text = "Level of lower band:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label5.Location = New System.Drawing.Point(268, 45)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(26, 18)
        Me.Label5.TabIndex = 49
        Me.Label5.Text = "Hz"
        '
        'LowerBandwidthTextBox
        '
        Me.LowerBandwidthTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.LowerBandwidthTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LowerBandwidthTextBox.Location = New System.Drawing.Point(213, 43)
        Me.LowerBandwidthTextBox.Name = "LowerBandwidthTextBox"
        Me.LowerBandwidthTextBox.Size = New System.Drawing.Size(64, 22)
        Me.LowerBandwidthTextBox.TabIndex = 54
        '
        'LowerBandwidthLabel
        '
        Me.LowerBandwidthLabel.AutoSize = True
        Me.LowerBandwidthLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LowerBandwidthLabel.Location = New System.Drawing.Point(98, 46)
        Me.LowerBandwidthLabel.Name = "LowerBandwidthLabel"
        Me.LowerBandwidthLabel.Size = New System.Drawing.Size(111, 16)
        Me.LowerBandwidthLabel.TabIndex = 55
        Me.LowerBandwidthLabel.Text = "Lower bandwidth:"
        '
        'LowerGLabel
        '
        Me.LowerGLabel.AutoSize = True
        Me.LowerGLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LowerGLabel.Location = New System.Drawing.Point(118, 17)
        Me.LowerGLabel.Name = "LowerGLabel"
        Me.LowerGLabel.Size = New System.Drawing.Size(91, 16)
        Me.LowerGLabel.TabIndex = 54
        Me.LowerGLabel.Text = "Delta f/f lower:"
        '
        'LowerGTextBox
        '
        Me.LowerGTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.LowerGTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LowerGTextBox.Location = New System.Drawing.Point(213, 14)
        Me.LowerGTextBox.Name = "LowerGTextBox"
        Me.LowerGTextBox.Size = New System.Drawing.Size(63, 22)
        Me.LowerGTextBox.TabIndex = 54
        '
        'MethodGroupBox
        '
        Me.MethodGroupBox.Controls.Add(Me.NoOfTurnpointsComboBox)
        Me.MethodGroupBox.Controls.Add(Me.NoOfTurnpointsLabel)
        Me.MethodGroupBox.Controls.Add(Me.DecisionComboBox)
        Me.MethodGroupBox.Controls.Add(Me.DecisionLabel)
        Me.MethodGroupBox.Controls.Add(Me.MethodLabel)
        Me.MethodGroupBox.Controls.Add(Me.MethodComboBox)
        Me.MethodGroupBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.MethodGroupBox.Location = New System.Drawing.Point(342, 307)
        Me.MethodGroupBox.Name = "MethodGroupBox"
        Me.MethodGroupBox.Size = New System.Drawing.Size(330, 100)
        Me.MethodGroupBox.TabIndex = 49
        Me.MethodGroupBox.TabStop = False
        Me.MethodGroupBox.Text = "Method/Procedure"
        '
        'NoOfTurnpointsComboBox
        '
        Me.NoOfTurnpointsComboBox.BackColor = System.Drawing.SystemColors.Control
        Me.NoOfTurnpointsComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.NoOfTurnpointsComboBox.Items.AddRange(New Object() {"8", "10", "12"})
        Me.NoOfTurnpointsComboBox.Location = New System.Drawing.Point(205, 71)
        Me.NoOfTurnpointsComboBox.Name = "NoOfTurnpointsComboBox"
        Me.NoOfTurnpointsComboBox.Size = New System.Drawing.Size(60, 24)
        Me.NoOfTurnpointsComboBox.TabIndex = 5
        '
        'NoOfTurnpointsLabel
        '
        Me.NoOfTurnpointsLabel.AutoSize = True
        Me.NoOfTurnpointsLabel.Location = New System.Drawing.Point(59, 74)
        Me.NoOfTurnpointsLabel.Name = "NoOfTurnpointsLabel"
        Me.NoOfTurnpointsLabel.Size = New System.Drawing.Size(133, 16)
        Me.NoOfTurnpointsLabel.TabIndex = 4
        Me.NoOfTurnpointsLabel.Text = "Number of turnpoints:"
        '
        'DecisionComboBox
        '
        Me.DecisionComboBox.BackColor = System.Drawing.SystemColors.Control
        Me.DecisionComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DecisionComboBox.Items.AddRange(New Object() {"2d1u", "3d1u"})
        Me.DecisionComboBox.Location = New System.Drawing.Point(205, 41)
        Me.DecisionComboBox.Name = "DecisionComboBox"
        Me.DecisionComboBox.Size = New System.Drawing.Size(60, 24)
        Me.DecisionComboBox.TabIndex = 3
        '
        'DecisionLabel
        '
        Me.DecisionLabel.AutoSize = True
        Me.DecisionLabel.Location = New System.Drawing.Point(103, 43)
        Me.DecisionLabel.Name = "DecisionLabel"
        Me.DecisionLabel.Size = New System.Drawing.Size(89, 16)
        Me.DecisionLabel.TabIndex = 2
        Me.DecisionLabel.Text = "Decision rule:"
        '
        'MethodLabel
        '
        Me.MethodLabel.AutoSize = True
        Me.MethodLabel.Location = New System.Drawing.Point(136, 17)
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
        Me.MethodComboBox.Location = New System.Drawing.Point(205, 12)
        Me.MethodComboBox.Name = "MethodComboBox"
        Me.MethodComboBox.Size = New System.Drawing.Size(60, 24)
        Me.MethodComboBox.TabIndex = 0
        '
        'SLabel2
        '
        Me.SLabel2.AutoSize = True
        Me.SLabel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SLabel2.Location = New System.Drawing.Point(283, 171)
        Me.SLabel2.Name = "SLabel2"
        Me.SLabel2.Size = New System.Drawing.Size(28, 18)
        Me.SLabel2.TabIndex = 11
        Me.SLabel2.Text = "ms"
        '
        'SLabel1
        '
        Me.SLabel1.AutoSize = True
        Me.SLabel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SLabel1.Location = New System.Drawing.Point(283, 20)
        Me.SLabel1.Name = "SLabel1"
        Me.SLabel1.Size = New System.Drawing.Size(28, 18)
        Me.SLabel1.TabIndex = 10
        Me.SLabel1.Text = "ms"
        '
        'ISITextBox
        '
        Me.ISITextBox.BackColor = System.Drawing.SystemColors.Control
        Me.ISITextBox.Location = New System.Drawing.Point(218, 169)
        Me.ISITextBox.Name = "ISITextBox"
        Me.ISITextBox.Size = New System.Drawing.Size(72, 22)
        Me.ISITextBox.TabIndex = 7
        '
        'SignalDurationTextBox
        '
        Me.SignalDurationTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.SignalDurationTextBox.Location = New System.Drawing.Point(218, 18)
        Me.SignalDurationTextBox.Name = "SignalDurationTextBox"
        Me.SignalDurationTextBox.Size = New System.Drawing.Size(72, 22)
        Me.SignalDurationTextBox.TabIndex = 6
        '
        'ISILabel
        '
        Me.ISILabel.AutoSize = True
        Me.ISILabel.Location = New System.Drawing.Point(6, 172)
        Me.ISILabel.Name = "ISILabel"
        Me.ISILabel.Size = New System.Drawing.Size(208, 16)
        Me.ISILabel.TabIndex = 3
        Me.ISILabel.Text = "Interval  between  masker  pulses:"
        '
        'SignalDurationLabel
        '
        Me.SignalDurationLabel.AutoSize = True
        Me.SignalDurationLabel.Location = New System.Drawing.Point(108, 21)
        Me.SignalDurationLabel.Name = "SignalDurationLabel"
        Me.SignalDurationLabel.Size = New System.Drawing.Size(103, 16)
        Me.SignalDurationLabel.TabIndex = 2
        Me.SignalDurationLabel.Text = "Signal  duration:"
        '
        'ControlButtonGroupBox
        '
        Me.ControlButtonGroupBox.Controls.Add(Me.QuitBackButton)
        Me.ControlButtonGroupBox.Controls.Add(Me.SaveInDtataButton)
        Me.ControlButtonGroupBox.Controls.Add(Me.LoadInDataButton)
        Me.ControlButtonGroupBox.Controls.Add(Me.StartButton)
        Me.ControlButtonGroupBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ControlButtonGroupBox.Location = New System.Drawing.Point(6, 510)
        Me.ControlButtonGroupBox.Name = "ControlButtonGroupBox"
        Me.ControlButtonGroupBox.Size = New System.Drawing.Size(666, 58)
        Me.ControlButtonGroupBox.TabIndex = 2
        Me.ControlButtonGroupBox.TabStop = False
        Me.ControlButtonGroupBox.Text = "Control buttons"
        '
        'QuitBackButton
        '
        Me.QuitBackButton.BackColor = System.Drawing.SystemColors.ControlLight
        Me.QuitBackButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!)
        Me.QuitBackButton.Location = New System.Drawing.Point(13, 19)
        Me.QuitBackButton.Name = "QuitBackButton"
        Me.QuitBackButton.Size = New System.Drawing.Size(145, 31)
        Me.QuitBackButton.TabIndex = 51
        Me.QuitBackButton.Text = "Quit/Back"
        Me.QuitBackButton.UseVisualStyleBackColor = True
        '
        'SaveInDtataButton
        '
        Me.SaveInDtataButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!)
        Me.SaveInDtataButton.Location = New System.Drawing.Point(335, 19)
        Me.SaveInDtataButton.Name = "SaveInDtataButton"
        Me.SaveInDtataButton.Size = New System.Drawing.Size(145, 31)
        Me.SaveInDtataButton.TabIndex = 3
        Me.SaveInDtataButton.Text = "Save input data"
        Me.SaveInDtataButton.UseVisualStyleBackColor = True
        '
        'LoadInDataButton
        '
        Me.LoadInDataButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!)
        Me.LoadInDataButton.Location = New System.Drawing.Point(173, 19)
        Me.LoadInDataButton.Name = "LoadInDataButton"
        Me.LoadInDataButton.Size = New System.Drawing.Size(145, 31)
        Me.LoadInDataButton.TabIndex = 2
        Me.LoadInDataButton.Text = "Load input data"
        Me.LoadInDataButton.UseVisualStyleBackColor = True
        '
        'StartButton
        '
        Me.StartButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!)
        Me.StartButton.Location = New System.Drawing.Point(494, 19)
        Me.StartButton.Name = "StartButton"
        Me.StartButton.Size = New System.Drawing.Size(145, 31)
        Me.StartButton.TabIndex = 1
        Me.StartButton.Text = "Start"
        Me.StartButton.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'InitialDataGroupBox
        '
        Me.InitialDataGroupBox.Controls.Add(Me.EarTextBox)
        Me.InitialDataGroupBox.Controls.Add(Me.SubjectTextBox)
        Me.InitialDataGroupBox.Controls.Add(Me.EarLabel)
        Me.InitialDataGroupBox.Controls.Add(Me.SubjectLabel)
        Me.InitialDataGroupBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.InitialDataGroupBox.Location = New System.Drawing.Point(6, 2)
        Me.InitialDataGroupBox.Name = "InitialDataGroupBox"
        Me.InitialDataGroupBox.Size = New System.Drawing.Size(324, 80)
        Me.InitialDataGroupBox.TabIndex = 4
        Me.InitialDataGroupBox.TabStop = False
        Me.InitialDataGroupBox.Text = "Initial  data"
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
        Me.SubjectTextBox.Size = New System.Drawing.Size(180, 22)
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
        Me.HelpGroupBox.Location = New System.Drawing.Point(344, 2)
        Me.HelpGroupBox.Name = "HelpGroupBox"
        Me.HelpGroupBox.Size = New System.Drawing.Size(330, 80)
        Me.HelpGroupBox.TabIndex = 5
        Me.HelpGroupBox.TabStop = False
        Me.HelpGroupBox.Text = "Pocket help"
        '
        'TimingGroupBox
        '
        Me.TimingGroupBox.Controls.Add(Me.Label15)
        Me.TimingGroupBox.Controls.Add(Me.AsynchronyTextBox)
        Me.TimingGroupBox.Controls.Add(Me.AsynchronyLabel)
        Me.TimingGroupBox.Controls.Add(Me.Label2)
        Me.TimingGroupBox.Controls.Add(Me.MaskerRiseDecayTimeTextBox)
        Me.TimingGroupBox.Controls.Add(Me.MaskerRiseDecayTimeLabel)
        Me.TimingGroupBox.Controls.Add(Me.Label1)
        Me.TimingGroupBox.Controls.Add(Me.MaskerDurationLabel)
        Me.TimingGroupBox.Controls.Add(Me.MaskerDurationTextBox)
        Me.TimingGroupBox.Controls.Add(Me.Label16)
        Me.TimingGroupBox.Controls.Add(Me.SignalRiseDecayTimeTextBox)
        Me.TimingGroupBox.Controls.Add(Me.SignalRiseDecayLabel)
        Me.TimingGroupBox.Controls.Add(Me.SLabel1)
        Me.TimingGroupBox.Controls.Add(Me.SLabel2)
        Me.TimingGroupBox.Controls.Add(Me.ISITextBox)
        Me.TimingGroupBox.Controls.Add(Me.SignalDurationLabel)
        Me.TimingGroupBox.Controls.Add(Me.ISILabel)
        Me.TimingGroupBox.Controls.Add(Me.SignalDurationTextBox)
        Me.TimingGroupBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TimingGroupBox.Location = New System.Drawing.Point(6, 289)
        Me.TimingGroupBox.Name = "TimingGroupBox"
        Me.TimingGroupBox.Size = New System.Drawing.Size(324, 215)
        Me.TimingGroupBox.TabIndex = 59
        Me.TimingGroupBox.TabStop = False
        Me.TimingGroupBox.Text = "Timing"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label15.Location = New System.Drawing.Point(283, 140)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(28, 18)
        Me.Label15.TabIndex = 79
        Me.Label15.Text = "ms"
        '
        'AsynchronyTextBox
        '
        Me.AsynchronyTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.AsynchronyTextBox.Location = New System.Drawing.Point(218, 137)
        Me.AsynchronyTextBox.Name = "AsynchronyTextBox"
        Me.AsynchronyTextBox.Size = New System.Drawing.Size(72, 22)
        Me.AsynchronyTextBox.TabIndex = 81
        '
        'AsynchronyLabel
        '
        Me.AsynchronyLabel.AutoSize = True
        Me.AsynchronyLabel.Location = New System.Drawing.Point(131, 138)
        Me.AsynchronyLabel.Name = "AsynchronyLabel"
        Me.AsynchronyLabel.Size = New System.Drawing.Size(81, 16)
        Me.AsynchronyLabel.TabIndex = 80
        Me.AsynchronyLabel.Text = "Asynchrony:"
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label2.AutoSize = True
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label2.Location = New System.Drawing.Point(283, 109)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(28, 18)
        Me.Label2.TabIndex = 78
        Me.Label2.Text = "ms"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MaskerRiseDecayTimeTextBox
        '
        Me.MaskerRiseDecayTimeTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.MaskerRiseDecayTimeTextBox.Location = New System.Drawing.Point(218, 107)
        Me.MaskerRiseDecayTimeTextBox.Name = "MaskerRiseDecayTimeTextBox"
        Me.MaskerRiseDecayTimeTextBox.Size = New System.Drawing.Size(72, 22)
        Me.MaskerRiseDecayTimeTextBox.TabIndex = 77
        '
        'MaskerRiseDecayTimeLabel
        '
        Me.MaskerRiseDecayTimeLabel.AutoSize = True
        Me.MaskerRiseDecayTimeLabel.Location = New System.Drawing.Point(61, 109)
        Me.MaskerRiseDecayTimeLabel.Name = "MaskerRiseDecayTimeLabel"
        Me.MaskerRiseDecayTimeLabel.Size = New System.Drawing.Size(151, 16)
        Me.MaskerRiseDecayTimeLabel.TabIndex = 76
        Me.MaskerRiseDecayTimeLabel.Tag = ""
        Me.MaskerRiseDecayTimeLabel.Text = "Masker rise/decay time:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label1.Location = New System.Drawing.Point(283, 80)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(28, 18)
        Me.Label1.TabIndex = 75
        Me.Label1.Text = "ms"
        '
        'MaskerDurationLabel
        '
        Me.MaskerDurationLabel.AutoSize = True
        Me.MaskerDurationLabel.Location = New System.Drawing.Point(101, 81)
        Me.MaskerDurationLabel.Name = "MaskerDurationLabel"
        Me.MaskerDurationLabel.Size = New System.Drawing.Size(107, 16)
        Me.MaskerDurationLabel.TabIndex = 73
        Me.MaskerDurationLabel.Text = "Masker duration:"
        '
        'MaskerDurationTextBox
        '
        Me.MaskerDurationTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.MaskerDurationTextBox.Location = New System.Drawing.Point(218, 78)
        Me.MaskerDurationTextBox.Name = "MaskerDurationTextBox"
        Me.MaskerDurationTextBox.Size = New System.Drawing.Size(72, 22)
        Me.MaskerDurationTextBox.TabIndex = 74
        '
        'Label16
        '
        Me.Label16.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label16.AutoSize = True
        Me.Label16.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label16.Location = New System.Drawing.Point(283, 50)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(28, 18)
        Me.Label16.TabIndex = 72
        Me.Label16.Text = "ms"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'SignalRiseDecayTimeTextBox
        '
        Me.SignalRiseDecayTimeTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.SignalRiseDecayTimeTextBox.Location = New System.Drawing.Point(218, 46)
        Me.SignalRiseDecayTimeTextBox.Name = "SignalRiseDecayTimeTextBox"
        Me.SignalRiseDecayTimeTextBox.Size = New System.Drawing.Size(72, 22)
        Me.SignalRiseDecayTimeTextBox.TabIndex = 71
        '
        'SignalRiseDecayLabel
        '
        Me.SignalRiseDecayLabel.AutoSize = True
        Me.SignalRiseDecayLabel.Location = New System.Drawing.Point(64, 48)
        Me.SignalRiseDecayLabel.Name = "SignalRiseDecayLabel"
        Me.SignalRiseDecayLabel.Size = New System.Drawing.Size(144, 16)
        Me.SignalRiseDecayLabel.TabIndex = 70
        Me.SignalRiseDecayLabel.Tag = ""
        Me.SignalRiseDecayLabel.Text = "Signal rise/decay time:"
        '
        'NoiseLevelSpecificationGroupBox
        '
        Me.NoiseLevelSpecificationGroupBox.Controls.Add(Me.NoiseLevelSpecificationComboBox)
        Me.NoiseLevelSpecificationGroupBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.NoiseLevelSpecificationGroupBox.Location = New System.Drawing.Point(344, 94)
        Me.NoiseLevelSpecificationGroupBox.Name = "NoiseLevelSpecificationGroupBox"
        Me.NoiseLevelSpecificationGroupBox.Size = New System.Drawing.Size(330, 71)
        Me.NoiseLevelSpecificationGroupBox.TabIndex = 60
        Me.NoiseLevelSpecificationGroupBox.TabStop = False
        Me.NoiseLevelSpecificationGroupBox.Text = "Noise Level Specification"
        '
        'NoiseLevelSpecificationComboBox
        '
        Me.NoiseLevelSpecificationComboBox.BackColor = System.Drawing.SystemColors.Control
        Me.NoiseLevelSpecificationComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.NoiseLevelSpecificationComboBox.ForeColor = System.Drawing.Color.Black
        Me.NoiseLevelSpecificationComboBox.FormattingEnabled = True
        Me.NoiseLevelSpecificationComboBox.Items.AddRange(New Object() {"Total Level ", "Spectrum level"})
        Me.NoiseLevelSpecificationComboBox.Location = New System.Drawing.Point(139, 31)
        Me.NoiseLevelSpecificationComboBox.Name = "NoiseLevelSpecificationComboBox"
        Me.NoiseLevelSpecificationComboBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.NoiseLevelSpecificationComboBox.Size = New System.Drawing.Size(120, 24)
        Me.NoiseLevelSpecificationComboBox.TabIndex = 61
        '
        'MButton12
        '
        Me.MButton12.BackColor = System.Drawing.Color.Green
        Me.MButton12.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton12.ForeColor = System.Drawing.Color.Green
        Me.MButton12.Location = New System.Drawing.Point(563, 577)
        Me.MButton12.Name = "MButton12"
        Me.MButton12.Size = New System.Drawing.Size(37, 5)
        Me.MButton12.TabIndex = 130
        Me.MButton12.UseVisualStyleBackColor = False
        Me.MButton12.Visible = False
        '
        'MButton11
        '
        Me.MButton11.BackColor = System.Drawing.Color.Green
        Me.MButton11.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton11.ForeColor = System.Drawing.Color.Green
        Me.MButton11.Location = New System.Drawing.Point(520, 577)
        Me.MButton11.Name = "MButton11"
        Me.MButton11.Size = New System.Drawing.Size(37, 5)
        Me.MButton11.TabIndex = 129
        Me.MButton11.UseVisualStyleBackColor = False
        Me.MButton11.Visible = False
        '
        'MButton10
        '
        Me.MButton10.BackColor = System.Drawing.Color.Green
        Me.MButton10.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton10.ForeColor = System.Drawing.Color.Green
        Me.MButton10.Location = New System.Drawing.Point(477, 577)
        Me.MButton10.Name = "MButton10"
        Me.MButton10.Size = New System.Drawing.Size(37, 5)
        Me.MButton10.TabIndex = 128
        Me.MButton10.UseVisualStyleBackColor = False
        Me.MButton10.Visible = False
        '
        'MButton9
        '
        Me.MButton9.BackColor = System.Drawing.Color.Green
        Me.MButton9.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton9.ForeColor = System.Drawing.Color.Green
        Me.MButton9.Location = New System.Drawing.Point(436, 577)
        Me.MButton9.Name = "MButton9"
        Me.MButton9.Size = New System.Drawing.Size(37, 5)
        Me.MButton9.TabIndex = 127
        Me.MButton9.UseVisualStyleBackColor = False
        Me.MButton9.Visible = False
        '
        'MButton8
        '
        Me.MButton8.BackColor = System.Drawing.Color.Green
        Me.MButton8.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton8.ForeColor = System.Drawing.Color.Green
        Me.MButton8.Location = New System.Drawing.Point(390, 577)
        Me.MButton8.Name = "MButton8"
        Me.MButton8.Size = New System.Drawing.Size(37, 5)
        Me.MButton8.TabIndex = 126
        Me.MButton8.UseVisualStyleBackColor = False
        Me.MButton8.Visible = False
        '
        'MButton7
        '
        Me.MButton7.BackColor = System.Drawing.Color.Green
        Me.MButton7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton7.ForeColor = System.Drawing.Color.Green
        Me.MButton7.Location = New System.Drawing.Point(347, 577)
        Me.MButton7.Name = "MButton7"
        Me.MButton7.Size = New System.Drawing.Size(37, 5)
        Me.MButton7.TabIndex = 125
        Me.MButton7.UseVisualStyleBackColor = False
        Me.MButton7.Visible = False
        '
        'MButton6
        '
        Me.MButton6.BackColor = System.Drawing.Color.Green
        Me.MButton6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton6.ForeColor = System.Drawing.Color.Green
        Me.MButton6.Location = New System.Drawing.Point(304, 577)
        Me.MButton6.Name = "MButton6"
        Me.MButton6.Size = New System.Drawing.Size(37, 5)
        Me.MButton6.TabIndex = 124
        Me.MButton6.UseVisualStyleBackColor = False
        Me.MButton6.Visible = False
        '
        'MButton5
        '
        Me.MButton5.BackColor = System.Drawing.Color.Green
        Me.MButton5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton5.ForeColor = System.Drawing.Color.Green
        Me.MButton5.Location = New System.Drawing.Point(263, 577)
        Me.MButton5.Name = "MButton5"
        Me.MButton5.Size = New System.Drawing.Size(37, 5)
        Me.MButton5.TabIndex = 123
        Me.MButton5.UseVisualStyleBackColor = False
        Me.MButton5.Visible = False
        '
        'MButton4
        '
        Me.MButton4.BackColor = System.Drawing.Color.Green
        Me.MButton4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton4.ForeColor = System.Drawing.Color.Green
        Me.MButton4.Location = New System.Drawing.Point(219, 577)
        Me.MButton4.Name = "MButton4"
        Me.MButton4.Size = New System.Drawing.Size(37, 5)
        Me.MButton4.TabIndex = 122
        Me.MButton4.UseVisualStyleBackColor = False
        Me.MButton4.Visible = False
        '
        'MButton3
        '
        Me.MButton3.BackColor = System.Drawing.Color.Green
        Me.MButton3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton3.ForeColor = System.Drawing.Color.Green
        Me.MButton3.Location = New System.Drawing.Point(174, 576)
        Me.MButton3.Name = "MButton3"
        Me.MButton3.Size = New System.Drawing.Size(37, 5)
        Me.MButton3.TabIndex = 121
        Me.MButton3.UseVisualStyleBackColor = False
        Me.MButton3.Visible = False
        '
        'MButton2
        '
        Me.MButton2.BackColor = System.Drawing.Color.Green
        Me.MButton2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton2.ForeColor = System.Drawing.Color.Green
        Me.MButton2.Location = New System.Drawing.Point(127, 576)
        Me.MButton2.Name = "MButton2"
        Me.MButton2.Size = New System.Drawing.Size(37, 5)
        Me.MButton2.TabIndex = 120
        Me.MButton2.UseVisualStyleBackColor = False
        Me.MButton2.Visible = False
        '
        'MButton1
        '
        Me.MButton1.BackColor = System.Drawing.Color.Green
        Me.MButton1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton1.ForeColor = System.Drawing.Color.Green
        Me.MButton1.Location = New System.Drawing.Point(84, 576)
        Me.MButton1.Name = "MButton1"
        Me.MButton1.Size = New System.Drawing.Size(37, 5)
        Me.MButton1.TabIndex = 119
        Me.MButton1.UseVisualStyleBackColor = False
        Me.MButton1.Visible = False
        '
        'PattersonMethodTrial
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(684, 591)
        Me.ControlBox = False
        Me.Controls.Add(Me.MButton12)
        Me.Controls.Add(Me.MButton11)
        Me.Controls.Add(Me.MButton10)
        Me.Controls.Add(Me.MButton9)
        Me.Controls.Add(Me.MButton8)
        Me.Controls.Add(Me.MButton7)
        Me.Controls.Add(Me.MButton6)
        Me.Controls.Add(Me.MButton5)
        Me.Controls.Add(Me.MButton4)
        Me.Controls.Add(Me.MButton3)
        Me.Controls.Add(Me.MButton2)
        Me.Controls.Add(Me.MButton1)
        Me.Controls.Add(Me.NoiseLevelSpecificationGroupBox)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.UpperBandGroupBox)
        Me.Controls.Add(Me.TimingGroupBox)
        Me.Controls.Add(Me.LowerBandGroupBox)
        Me.Controls.Add(Me.HelpGroupBox)
        Me.Controls.Add(Me.MethodGroupBox)
        Me.Controls.Add(Me.InitialDataGroupBox)
        Me.Controls.Add(Me.ControlButtonGroupBox)
        Me.Controls.Add(Me.SignalGroupBox)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(550, 100)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(690, 620)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(690, 620)
        Me.Name = "PattersonMethodTrial"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Notched-noise method"
        Me.TopMost = True
        Me.SignalGroupBox.ResumeLayout(False)
        Me.SignalGroupBox.PerformLayout()
        Me.UpperBandGroupBox.ResumeLayout(False)
        Me.UpperBandGroupBox.PerformLayout()
        Me.LowerBandGroupBox.ResumeLayout(False)
        Me.LowerBandGroupBox.PerformLayout()
        Me.MethodGroupBox.ResumeLayout(False)
        Me.MethodGroupBox.PerformLayout()
        Me.ControlButtonGroupBox.ResumeLayout(False)
        Me.InitialDataGroupBox.ResumeLayout(False)
        Me.InitialDataGroupBox.PerformLayout()
        Me.HelpGroupBox.ResumeLayout(False)
        Me.HelpGroupBox.PerformLayout()
        Me.TimingGroupBox.ResumeLayout(False)
        Me.TimingGroupBox.PerformLayout()
        Me.NoiseLevelSpecificationGroupBox.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
