Partial Public Class Trial
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Trial))
        Me.SignalGroupBox = New System.Windows.Forms.GroupBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.AsynchronyTextBox = New System.Windows.Forms.TextBox
        Me.AsynchronyLabel = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.MaskingTypeComboBox = New System.Windows.Forms.ComboBox
        Me.MaskingTypeLabel = New System.Windows.Forms.Label
        Me.SIMSignalRiseDecayTimeTextBox = New System.Windows.Forms.TextBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.SIMSignalDurationTextBox = New System.Windows.Forms.TextBox
        Me.SignalDurationlabelSIM = New System.Windows.Forms.Label
        Me.MethodGroupBox = New System.Windows.Forms.GroupBox
        Me.NoOfTurnpointsComboBox = New System.Windows.Forms.ComboBox
        Me.NoOfTurnpointsLabel = New System.Windows.Forms.Label
        Me.DecisionComboBox = New System.Windows.Forms.ComboBox
        Me.DecisionLabel = New System.Windows.Forms.Label
        Me.MethodLabel = New System.Windows.Forms.Label
        Me.MethodComboBox = New System.Windows.Forms.ComboBox
        Me.NBGroupBox = New System.Windows.Forms.GroupBox
        Me.SLabel1 = New System.Windows.Forms.Label
        Me.TotalNoiseLevelLabel = New System.Windows.Forms.Label
        Me.NoiseLevelSpecificationLabel = New System.Windows.Forms.Label
        Me.dBSPLLabel2 = New System.Windows.Forms.Label
        Me.NoiseLevelTypeComboBox = New System.Windows.Forms.ComboBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.dBPerHzLabel = New System.Windows.Forms.Label
        Me.PSDTextBox = New System.Windows.Forms.TextBox
        Me.RiseDecayTimesTextBox = New System.Windows.Forms.TextBox
        Me.NoiseLevelTextBox = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.PSDLabel = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.NBBandwidthTextBox = New System.Windows.Forms.TextBox
        Me.BandwidthLabel = New System.Windows.Forms.Label
        Me.NBCentreFrequencyLabel = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.NBCentreFrequencyTextBox = New System.Windows.Forms.TextBox
        Me.MaskerDurationTextBox = New System.Windows.Forms.TextBox
        Me.SignalDurationLabel = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.RLRTextBox = New System.Windows.Forms.TextBox
        Me.RLRLabel = New System.Windows.Forms.Label
        Me.dBSPLLabel1 = New System.Windows.Forms.Label
        Me.SLabel2 = New System.Windows.Forms.Label
        Me.HzLabel1 = New System.Windows.Forms.Label
        Me.SignalLevelTextBox = New System.Windows.Forms.TextBox
        Me.ISITextBox = New System.Windows.Forms.TextBox
        Me.SignalFrequencyTextBox = New System.Windows.Forms.TextBox
        Me.SignalLevelLabel = New System.Windows.Forms.Label
        Me.ISILabel = New System.Windows.Forms.Label
        Me.SignalFrequencyLabel = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.Label8 = New System.Windows.Forms.Label
        Me.AMFMPhaseShiftTextBox = New System.Windows.Forms.TextBox
        Me.AMFMPhaseShiftLabel = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.AMDepthTextBox = New System.Windows.Forms.TextBox
        Me.AMDepthLabel = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.AMModulationRateTextBox = New System.Windows.Forms.TextBox
        Me.AMmodulationRateLabel = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.InitialDeviationTextBox = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.HzLabel3 = New System.Windows.Forms.Label
        Me.ModulationRateTextBox = New System.Windows.Forms.TextBox
        Me.LFMaskerLabel = New System.Windows.Forms.Label
        Me.ControlButtonGroupBox = New System.Windows.Forms.GroupBox
        Me.Button2 = New System.Windows.Forms.Button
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
        Me.ModulationGroupBox = New System.Windows.Forms.GroupBox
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
        Me.MethodGroupBox.SuspendLayout()
        Me.NBGroupBox.SuspendLayout()
        Me.ControlButtonGroupBox.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.HelpGroupBox.SuspendLayout()
        Me.ModulationGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'SignalGroupBox
        '
        Me.SignalGroupBox.Controls.Add(Me.Label15)
        Me.SignalGroupBox.Controls.Add(Me.AsynchronyTextBox)
        Me.SignalGroupBox.Controls.Add(Me.AsynchronyLabel)
        Me.SignalGroupBox.Controls.Add(Me.Label16)
        Me.SignalGroupBox.Controls.Add(Me.MaskingTypeComboBox)
        Me.SignalGroupBox.Controls.Add(Me.MaskingTypeLabel)
        Me.SignalGroupBox.Controls.Add(Me.SIMSignalRiseDecayTimeTextBox)
        Me.SignalGroupBox.Controls.Add(Me.Label17)
        Me.SignalGroupBox.Controls.Add(Me.Label14)
        Me.SignalGroupBox.Controls.Add(Me.SIMSignalDurationTextBox)
        Me.SignalGroupBox.Controls.Add(Me.SignalDurationlabelSIM)
        Me.SignalGroupBox.Controls.Add(Me.MethodGroupBox)
        Me.SignalGroupBox.Controls.Add(Me.NBGroupBox)
        Me.SignalGroupBox.Controls.Add(Me.Label3)
        Me.SignalGroupBox.Controls.Add(Me.RLRTextBox)
        Me.SignalGroupBox.Controls.Add(Me.RLRLabel)
        Me.SignalGroupBox.Controls.Add(Me.dBSPLLabel1)
        Me.SignalGroupBox.Controls.Add(Me.SLabel2)
        Me.SignalGroupBox.Controls.Add(Me.HzLabel1)
        Me.SignalGroupBox.Controls.Add(Me.SignalLevelTextBox)
        Me.SignalGroupBox.Controls.Add(Me.ISITextBox)
        Me.SignalGroupBox.Controls.Add(Me.SignalFrequencyTextBox)
        Me.SignalGroupBox.Controls.Add(Me.SignalLevelLabel)
        Me.SignalGroupBox.Controls.Add(Me.ISILabel)
        Me.SignalGroupBox.Controls.Add(Me.SignalFrequencyLabel)
        Me.SignalGroupBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.SignalGroupBox.Location = New System.Drawing.Point(20, 95)
        Me.SignalGroupBox.Name = "SignalGroupBox"
        Me.SignalGroupBox.Size = New System.Drawing.Size(674, 414)
        Me.SignalGroupBox.TabIndex = 0
        Me.SignalGroupBox.TabStop = False
        Me.SignalGroupBox.Text = "Signal"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label15.Location = New System.Drawing.Point(285, 337)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(28, 18)
        Me.Label15.TabIndex = 60
        Me.Label15.Text = "ms"
        '
        'AsynchronyTextBox
        '
        Me.AsynchronyTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.AsynchronyTextBox.Location = New System.Drawing.Point(224, 334)
        Me.AsynchronyTextBox.Name = "AsynchronyTextBox"
        Me.AsynchronyTextBox.Size = New System.Drawing.Size(72, 22)
        Me.AsynchronyTextBox.TabIndex = 71
        '
        'AsynchronyLabel
        '
        Me.AsynchronyLabel.AutoSize = True
        Me.AsynchronyLabel.Location = New System.Drawing.Point(129, 337)
        Me.AsynchronyLabel.Name = "AsynchronyLabel"
        Me.AsynchronyLabel.Size = New System.Drawing.Size(81, 16)
        Me.AsynchronyLabel.TabIndex = 70
        Me.AsynchronyLabel.Text = "Asynchrony:"
        '
        'Label16
        '
        Me.Label16.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label16.AutoSize = True
        Me.Label16.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label16.Location = New System.Drawing.Point(292, 97)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(28, 18)
        Me.Label16.TabIndex = 69
        Me.Label16.Text = "ms"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MaskingTypeComboBox
        '
        Me.MaskingTypeComboBox.BackColor = System.Drawing.SystemColors.Control
        Me.MaskingTypeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.MaskingTypeComboBox.FormattingEnabled = True
        Me.MaskingTypeComboBox.Items.AddRange(New Object() {"Fixed M", "Fixed S"})
        Me.MaskingTypeComboBox.Location = New System.Drawing.Point(521, 21)
        Me.MaskingTypeComboBox.Name = "MaskingTypeComboBox"
        Me.MaskingTypeComboBox.Size = New System.Drawing.Size(92, 24)
        Me.MaskingTypeComboBox.TabIndex = 54
        '
        'MaskingTypeLabel
        '
        Me.MaskingTypeLabel.AutoSize = True
        Me.MaskingTypeLabel.Location = New System.Drawing.Point(413, 25)
        Me.MaskingTypeLabel.Name = "MaskingTypeLabel"
        Me.MaskingTypeLabel.Size = New System.Drawing.Size(97, 16)
        Me.MaskingTypeLabel.TabIndex = 53
        Me.MaskingTypeLabel.Text = "Masking Type:"
        '
        'SIMSignalRiseDecayTimeTextBox
        '
        Me.SIMSignalRiseDecayTimeTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.SIMSignalRiseDecayTimeTextBox.Location = New System.Drawing.Point(224, 95)
        Me.SIMSignalRiseDecayTimeTextBox.Name = "SIMSignalRiseDecayTimeTextBox"
        Me.SIMSignalRiseDecayTimeTextBox.Size = New System.Drawing.Size(72, 22)
        Me.SIMSignalRiseDecayTimeTextBox.TabIndex = 68
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(68, 97)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(144, 16)
        Me.Label17.TabIndex = 67
        Me.Label17.Tag = ""
        Me.Label17.Text = "Signal rise/decay time:"
        '
        'Label14
        '
        Me.Label14.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label14.AutoSize = True
        Me.Label14.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label14.Location = New System.Drawing.Point(292, 71)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(28, 18)
        Me.Label14.TabIndex = 66
        Me.Label14.Text = "ms"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'SIMSignalDurationTextBox
        '
        Me.SIMSignalDurationTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.SIMSignalDurationTextBox.Location = New System.Drawing.Point(224, 69)
        Me.SIMSignalDurationTextBox.Name = "SIMSignalDurationTextBox"
        Me.SIMSignalDurationTextBox.Size = New System.Drawing.Size(72, 22)
        Me.SIMSignalDurationTextBox.TabIndex = 65
        '
        'SignalDurationlabelSIM
        '
        Me.SignalDurationlabelSIM.AutoSize = True
        Me.SignalDurationlabelSIM.Location = New System.Drawing.Point(113, 72)
        Me.SignalDurationlabelSIM.Name = "SignalDurationlabelSIM"
        Me.SignalDurationlabelSIM.Size = New System.Drawing.Size(100, 16)
        Me.SignalDurationlabelSIM.TabIndex = 64
        Me.SignalDurationlabelSIM.Tag = ""
        Me.SignalDurationlabelSIM.Text = "Signal duration:"
        '
        'MethodGroupBox
        '
        Me.MethodGroupBox.Controls.Add(Me.NoOfTurnpointsComboBox)
        Me.MethodGroupBox.Controls.Add(Me.NoOfTurnpointsLabel)
        Me.MethodGroupBox.Controls.Add(Me.DecisionComboBox)
        Me.MethodGroupBox.Controls.Add(Me.DecisionLabel)
        Me.MethodGroupBox.Controls.Add(Me.MethodLabel)
        Me.MethodGroupBox.Controls.Add(Me.MethodComboBox)
        Me.MethodGroupBox.Location = New System.Drawing.Point(400, 55)
        Me.MethodGroupBox.Name = "MethodGroupBox"
        Me.MethodGroupBox.Size = New System.Drawing.Size(256, 107)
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
        Me.NoOfTurnpointsComboBox.Location = New System.Drawing.Point(133, 71)
        Me.NoOfTurnpointsComboBox.Name = "NoOfTurnpointsComboBox"
        Me.NoOfTurnpointsComboBox.Size = New System.Drawing.Size(82, 24)
        Me.NoOfTurnpointsComboBox.TabIndex = 7
        '
        'NoOfTurnpointsLabel
        '
        Me.NoOfTurnpointsLabel.AutoSize = True
        Me.NoOfTurnpointsLabel.Location = New System.Drawing.Point(5, 74)
        Me.NoOfTurnpointsLabel.Name = "NoOfTurnpointsLabel"
        Me.NoOfTurnpointsLabel.Size = New System.Drawing.Size(106, 16)
        Me.NoOfTurnpointsLabel.TabIndex = 6
        Me.NoOfTurnpointsLabel.Text = "No. of turnpoints:"
        '
        'DecisionComboBox
        '
        Me.DecisionComboBox.BackColor = System.Drawing.SystemColors.Control
        Me.DecisionComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DecisionComboBox.Items.AddRange(New Object() {"2d1u", "3d1u"})
        Me.DecisionComboBox.Location = New System.Drawing.Point(133, 44)
        Me.DecisionComboBox.Name = "DecisionComboBox"
        Me.DecisionComboBox.Size = New System.Drawing.Size(82, 24)
        Me.DecisionComboBox.TabIndex = 3
        '
        'DecisionLabel
        '
        Me.DecisionLabel.AutoSize = True
        Me.DecisionLabel.Location = New System.Drawing.Point(24, 46)
        Me.DecisionLabel.Name = "DecisionLabel"
        Me.DecisionLabel.Size = New System.Drawing.Size(89, 16)
        Me.DecisionLabel.TabIndex = 2
        Me.DecisionLabel.Text = "Decision rule:"
        '
        'MethodLabel
        '
        Me.MethodLabel.AutoSize = True
        Me.MethodLabel.Location = New System.Drawing.Point(56, 22)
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
        Me.MethodComboBox.Location = New System.Drawing.Point(133, 17)
        Me.MethodComboBox.Name = "MethodComboBox"
        Me.MethodComboBox.Size = New System.Drawing.Size(82, 24)
        Me.MethodComboBox.TabIndex = 0
        '
        'NBGroupBox
        '
        Me.NBGroupBox.Controls.Add(Me.SLabel1)
        Me.NBGroupBox.Controls.Add(Me.TotalNoiseLevelLabel)
        Me.NBGroupBox.Controls.Add(Me.NoiseLevelSpecificationLabel)
        Me.NBGroupBox.Controls.Add(Me.dBSPLLabel2)
        Me.NBGroupBox.Controls.Add(Me.NoiseLevelTypeComboBox)
        Me.NBGroupBox.Controls.Add(Me.Label10)
        Me.NBGroupBox.Controls.Add(Me.dBPerHzLabel)
        Me.NBGroupBox.Controls.Add(Me.PSDTextBox)
        Me.NBGroupBox.Controls.Add(Me.RiseDecayTimesTextBox)
        Me.NBGroupBox.Controls.Add(Me.NoiseLevelTextBox)
        Me.NBGroupBox.Controls.Add(Me.Label9)
        Me.NBGroupBox.Controls.Add(Me.PSDLabel)
        Me.NBGroupBox.Controls.Add(Me.Label7)
        Me.NBGroupBox.Controls.Add(Me.NBBandwidthTextBox)
        Me.NBGroupBox.Controls.Add(Me.BandwidthLabel)
        Me.NBGroupBox.Controls.Add(Me.NBCentreFrequencyLabel)
        Me.NBGroupBox.Controls.Add(Me.Label5)
        Me.NBGroupBox.Controls.Add(Me.NBCentreFrequencyTextBox)
        Me.NBGroupBox.Controls.Add(Me.MaskerDurationTextBox)
        Me.NBGroupBox.Controls.Add(Me.SignalDurationLabel)
        Me.NBGroupBox.ForeColor = System.Drawing.SystemColors.InfoText
        Me.NBGroupBox.Location = New System.Drawing.Point(26, 123)
        Me.NBGroupBox.Name = "NBGroupBox"
        Me.NBGroupBox.Size = New System.Drawing.Size(334, 204)
        Me.NBGroupBox.TabIndex = 48
        Me.NBGroupBox.TabStop = False
        Me.NBGroupBox.Text = "Noise band masker"
        '
        'SLabel1
        '
        Me.SLabel1.AutoSize = True
        Me.SLabel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SLabel1.Location = New System.Drawing.Point(258, 152)
        Me.SLabel1.Name = "SLabel1"
        Me.SLabel1.Size = New System.Drawing.Size(28, 18)
        Me.SLabel1.TabIndex = 10
        Me.SLabel1.Text = "ms"
        '
        'TotalNoiseLevelLabel
        '
        Me.TotalNoiseLevelLabel.AutoSize = True
        Me.TotalNoiseLevelLabel.Location = New System.Drawing.Point(107, 99)
        Me.TotalNoiseLevelLabel.Name = "TotalNoiseLevelLabel"
        Me.TotalNoiseLevelLabel.Size = New System.Drawing.Size(74, 16)
        Me.TotalNoiseLevelLabel.TabIndex = 59
        Me.TotalNoiseLevelLabel.Text = "Total level:"
        '
        'NoiseLevelSpecificationLabel
        '
        Me.NoiseLevelSpecificationLabel.AutoSize = True
        Me.NoiseLevelSpecificationLabel.Location = New System.Drawing.Point(26, 73)
        Me.NoiseLevelSpecificationLabel.Name = "NoiseLevelSpecificationLabel"
        Me.NoiseLevelSpecificationLabel.Size = New System.Drawing.Size(157, 16)
        Me.NoiseLevelSpecificationLabel.TabIndex = 58
        Me.NoiseLevelSpecificationLabel.Text = "Noise level specification:"
        '
        'dBSPLLabel2
        '
        Me.dBSPLLabel2.AutoSize = True
        Me.dBSPLLabel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.dBSPLLabel2.Location = New System.Drawing.Point(258, 98)
        Me.dBSPLLabel2.Name = "dBSPLLabel2"
        Me.dBSPLLabel2.Size = New System.Drawing.Size(55, 18)
        Me.dBSPLLabel2.TabIndex = 50
        Me.dBSPLLabel2.Text = "dB SPL"
        '
        'NoiseLevelTypeComboBox
        '
        Me.NoiseLevelTypeComboBox.BackColor = System.Drawing.SystemColors.Control
        Me.NoiseLevelTypeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.NoiseLevelTypeComboBox.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.NoiseLevelTypeComboBox.FormattingEnabled = True
        Me.NoiseLevelTypeComboBox.Items.AddRange(New Object() {"Total Level ", "Spectrum level"})
        Me.NoiseLevelTypeComboBox.Location = New System.Drawing.Point(197, 69)
        Me.NoiseLevelTypeComboBox.Name = "NoiseLevelTypeComboBox"
        Me.NoiseLevelTypeComboBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.NoiseLevelTypeComboBox.Size = New System.Drawing.Size(115, 24)
        Me.NoiseLevelTypeComboBox.TabIndex = 57
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label10.Location = New System.Drawing.Point(258, 180)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(28, 18)
        Me.Label10.TabIndex = 56
        Me.Label10.Text = "ms"
        '
        'dBPerHzLabel
        '
        Me.dBPerHzLabel.AutoSize = True
        Me.dBPerHzLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.dBPerHzLabel.Location = New System.Drawing.Point(258, 124)
        Me.dBPerHzLabel.Name = "dBPerHzLabel"
        Me.dBPerHzLabel.Size = New System.Drawing.Size(47, 18)
        Me.dBPerHzLabel.TabIndex = 57
        Me.dBPerHzLabel.Text = "dB/Hz"
        '
        'PSDTextBox
        '
        Me.PSDTextBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.PSDTextBox.Location = New System.Drawing.Point(196, 122)
        Me.PSDTextBox.Name = "PSDTextBox"
        Me.PSDTextBox.ReadOnly = True
        Me.PSDTextBox.Size = New System.Drawing.Size(72, 22)
        Me.PSDTextBox.TabIndex = 55
        '
        'RiseDecayTimesTextBox
        '
        Me.RiseDecayTimesTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.RiseDecayTimesTextBox.Location = New System.Drawing.Point(197, 178)
        Me.RiseDecayTimesTextBox.Name = "RiseDecayTimesTextBox"
        Me.RiseDecayTimesTextBox.ReadOnly = True
        Me.RiseDecayTimesTextBox.Size = New System.Drawing.Size(72, 22)
        Me.RiseDecayTimesTextBox.TabIndex = 55
        '
        'NoiseLevelTextBox
        '
        Me.NoiseLevelTextBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.NoiseLevelTextBox.Location = New System.Drawing.Point(197, 96)
        Me.NoiseLevelTextBox.Name = "NoiseLevelTextBox"
        Me.NoiseLevelTextBox.ReadOnly = True
        Me.NoiseLevelTextBox.Size = New System.Drawing.Size(72, 22)
        Me.NoiseLevelTextBox.TabIndex = 50
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(30, 181)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(151, 16)
        Me.Label9.TabIndex = 54
        Me.Label9.Text = "Masker rise/decay time:"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'PSDLabel
        '
        Me.PSDLabel.AutoSize = True
        Me.PSDLabel.Location = New System.Drawing.Point(57, 125)
        Me.PSDLabel.MinimumSize = New System.Drawing.Size(125, 16)
        Me.PSDLabel.Name = "PSDLabel"
        Me.PSDLabel.Size = New System.Drawing.Size(125, 16)
        Me.PSDLabel.TabIndex = 54
        Me.PSDLabel.Text = "Spectrum level:"
        Me.PSDLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label7.Location = New System.Drawing.Point(258, 45)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(26, 18)
        Me.Label7.TabIndex = 53
        Me.Label7.Text = "Hz"
        '
        'NBBandwidthTextBox
        '
        Me.NBBandwidthTextBox.Location = New System.Drawing.Point(197, 43)
        Me.NBBandwidthTextBox.Name = "NBBandwidthTextBox"
        Me.NBBandwidthTextBox.ReadOnly = True
        Me.NBBandwidthTextBox.Size = New System.Drawing.Size(72, 22)
        Me.NBBandwidthTextBox.TabIndex = 52
        '
        'BandwidthLabel
        '
        Me.BandwidthLabel.AutoSize = True
        Me.BandwidthLabel.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BandwidthLabel.Location = New System.Drawing.Point(111, 46)
        Me.BandwidthLabel.Name = "BandwidthLabel"
        Me.BandwidthLabel.Size = New System.Drawing.Size(73, 16)
        Me.BandwidthLabel.TabIndex = 51
        Me.BandwidthLabel.Text = "Bandwidth:"
        Me.BandwidthLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'NBCentreFrequencyLabel
        '
        Me.NBCentreFrequencyLabel.AutoSize = True
        Me.NBCentreFrequencyLabel.Location = New System.Drawing.Point(72, 20)
        Me.NBCentreFrequencyLabel.Name = "NBCentreFrequencyLabel"
        Me.NBCentreFrequencyLabel.Size = New System.Drawing.Size(112, 16)
        Me.NBCentreFrequencyLabel.TabIndex = 50
        Me.NBCentreFrequencyLabel.Text = "Centre frequency:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label5.Location = New System.Drawing.Point(258, 19)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(26, 18)
        Me.Label5.TabIndex = 49
        Me.Label5.Text = "Hz"
        '
        'NBCentreFrequencyTextBox
        '
        Me.NBCentreFrequencyTextBox.Location = New System.Drawing.Point(197, 17)
        Me.NBCentreFrequencyTextBox.Name = "NBCentreFrequencyTextBox"
        Me.NBCentreFrequencyTextBox.ReadOnly = True
        Me.NBCentreFrequencyTextBox.Size = New System.Drawing.Size(74, 22)
        Me.NBCentreFrequencyTextBox.TabIndex = 0
        '
        'MaskerDurationTextBox
        '
        Me.MaskerDurationTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.MaskerDurationTextBox.Location = New System.Drawing.Point(197, 150)
        Me.MaskerDurationTextBox.Name = "MaskerDurationTextBox"
        Me.MaskerDurationTextBox.Size = New System.Drawing.Size(72, 22)
        Me.MaskerDurationTextBox.TabIndex = 6
        '
        'SignalDurationLabel
        '
        Me.SignalDurationLabel.AutoSize = True
        Me.SignalDurationLabel.Location = New System.Drawing.Point(73, 153)
        Me.SignalDurationLabel.Name = "SignalDurationLabel"
        Me.SignalDurationLabel.Size = New System.Drawing.Size(110, 16)
        Me.SignalDurationLabel.TabIndex = 2
        Me.SignalDurationLabel.Text = "Masker  duration:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label3.Location = New System.Drawing.Point(285, 389)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(27, 18)
        Me.Label3.TabIndex = 36
        Me.Label3.Text = "dB"
        '
        'RLRTextBox
        '
        Me.RLRTextBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.RLRTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.RLRTextBox.Location = New System.Drawing.Point(224, 387)
        Me.RLRTextBox.Name = "RLRTextBox"
        Me.RLRTextBox.Size = New System.Drawing.Size(72, 22)
        Me.RLRTextBox.TabIndex = 35
        '
        'RLRLabel
        '
        Me.RLRLabel.AutoSize = True
        Me.RLRLabel.Location = New System.Drawing.Point(80, 390)
        Me.RLRLabel.Name = "RLRLabel"
        Me.RLRLabel.Size = New System.Drawing.Size(133, 16)
        Me.RLRLabel.TabIndex = 34
        Me.RLRLabel.Text = "Random level range:"
        '
        'dBSPLLabel1
        '
        Me.dBSPLLabel1.AutoSize = True
        Me.dBSPLLabel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.dBSPLLabel1.Location = New System.Drawing.Point(292, 44)
        Me.dBSPLLabel1.Name = "dBSPLLabel1"
        Me.dBSPLLabel1.Size = New System.Drawing.Size(55, 18)
        Me.dBSPLLabel1.TabIndex = 12
        Me.dBSPLLabel1.Text = "dB SPL"
        '
        'SLabel2
        '
        Me.SLabel2.AutoSize = True
        Me.SLabel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SLabel2.Location = New System.Drawing.Point(285, 363)
        Me.SLabel2.Name = "SLabel2"
        Me.SLabel2.Size = New System.Drawing.Size(28, 18)
        Me.SLabel2.TabIndex = 11
        Me.SLabel2.Text = "ms"
        '
        'HzLabel1
        '
        Me.HzLabel1.AutoSize = True
        Me.HzLabel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.HzLabel1.Location = New System.Drawing.Point(292, 18)
        Me.HzLabel1.Name = "HzLabel1"
        Me.HzLabel1.Size = New System.Drawing.Size(26, 18)
        Me.HzLabel1.TabIndex = 9
        Me.HzLabel1.Text = "Hz"
        '
        'SignalLevelTextBox
        '
        Me.SignalLevelTextBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.SignalLevelTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.SignalLevelTextBox.Location = New System.Drawing.Point(224, 42)
        Me.SignalLevelTextBox.Name = "SignalLevelTextBox"
        Me.SignalLevelTextBox.Size = New System.Drawing.Size(72, 22)
        Me.SignalLevelTextBox.TabIndex = 8
        '
        'ISITextBox
        '
        Me.ISITextBox.BackColor = System.Drawing.SystemColors.Control
        Me.ISITextBox.Location = New System.Drawing.Point(224, 361)
        Me.ISITextBox.Name = "ISITextBox"
        Me.ISITextBox.Size = New System.Drawing.Size(72, 22)
        Me.ISITextBox.TabIndex = 7
        '
        'SignalFrequencyTextBox
        '
        Me.SignalFrequencyTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.SignalFrequencyTextBox.Location = New System.Drawing.Point(224, 16)
        Me.SignalFrequencyTextBox.Name = "SignalFrequencyTextBox"
        Me.SignalFrequencyTextBox.Size = New System.Drawing.Size(72, 22)
        Me.SignalFrequencyTextBox.TabIndex = 5
        '
        'SignalLevelLabel
        '
        Me.SignalLevelLabel.AutoSize = True
        Me.SignalLevelLabel.Location = New System.Drawing.Point(85, 45)
        Me.SignalLevelLabel.MaximumSize = New System.Drawing.Size(130, 16)
        Me.SignalLevelLabel.MinimumSize = New System.Drawing.Size(130, 16)
        Me.SignalLevelLabel.Name = "SignalLevelLabel"
        Me.SignalLevelLabel.Size = New System.Drawing.Size(130, 16)
        Me.SignalLevelLabel.TabIndex = 4
        Me.SignalLevelLabel.Text = "Starting signal  level:"
        Me.SignalLevelLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ISILabel
        '
        Me.ISILabel.AutoSize = True
        Me.ISILabel.Location = New System.Drawing.Point(5, 364)
        Me.ISILabel.Name = "ISILabel"
        Me.ISILabel.Size = New System.Drawing.Size(208, 16)
        Me.ISILabel.TabIndex = 3
        Me.ISILabel.Text = "Interval  between  masker  pulses:"
        '
        'SignalFrequencyLabel
        '
        Me.SignalFrequencyLabel.AutoSize = True
        Me.SignalFrequencyLabel.ForeColor = System.Drawing.SystemColors.InfoText
        Me.SignalFrequencyLabel.Location = New System.Drawing.Point(101, 19)
        Me.SignalFrequencyLabel.Name = "SignalFrequencyLabel"
        Me.SignalFrequencyLabel.Size = New System.Drawing.Size(114, 16)
        Me.SignalFrequencyLabel.TabIndex = 1
        Me.SignalFrequencyLabel.Text = "Signal  frequency:"
        Me.SignalFrequencyLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(24, 617)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(45, 51)
        Me.Button1.TabIndex = 47
        Me.Button1.Text = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label8.Location = New System.Drawing.Point(265, 128)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(27, 15)
        Me.Label8.TabIndex = 46
        Me.Label8.Text = "deg"
        '
        'AMFMPhaseShiftTextBox
        '
        Me.AMFMPhaseShiftTextBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.AMFMPhaseShiftTextBox.Location = New System.Drawing.Point(200, 126)
        Me.AMFMPhaseShiftTextBox.Name = "AMFMPhaseShiftTextBox"
        Me.AMFMPhaseShiftTextBox.Size = New System.Drawing.Size(72, 20)
        Me.AMFMPhaseShiftTextBox.TabIndex = 45
        '
        'AMFMPhaseShiftLabel
        '
        Me.AMFMPhaseShiftLabel.AutoSize = True
        Me.AMFMPhaseShiftLabel.Location = New System.Drawing.Point(50, 129)
        Me.AMFMPhaseShiftLabel.Name = "AMFMPhaseShiftLabel"
        Me.AMFMPhaseShiftLabel.Size = New System.Drawing.Size(98, 13)
        Me.AMFMPhaseShiftLabel.TabIndex = 44
        Me.AMFMPhaseShiftLabel.Text = "AM-FM Phase Shift"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label6.Location = New System.Drawing.Point(246, 105)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(59, 15)
        Me.Label6.TabIndex = 43
        Me.Label6.Text = "from 0 to 1"
        '
        'AMDepthTextBox
        '
        Me.AMDepthTextBox.Location = New System.Drawing.Point(181, 103)
        Me.AMDepthTextBox.Name = "AMDepthTextBox"
        Me.AMDepthTextBox.Size = New System.Drawing.Size(72, 20)
        Me.AMDepthTextBox.TabIndex = 42
        '
        'AMDepthLabel
        '
        Me.AMDepthLabel.AutoSize = True
        Me.AMDepthLabel.Location = New System.Drawing.Point(97, 107)
        Me.AMDepthLabel.Name = "AMDepthLabel"
        Me.AMDepthLabel.Size = New System.Drawing.Size(56, 13)
        Me.AMDepthLabel.TabIndex = 41
        Me.AMDepthLabel.Text = "AM depth:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label4.Location = New System.Drawing.Point(246, 75)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(22, 15)
        Me.Label4.TabIndex = 40
        Me.Label4.Text = "Hz"
        '
        'AMModulationRateTextBox
        '
        Me.AMModulationRateTextBox.Location = New System.Drawing.Point(181, 73)
        Me.AMModulationRateTextBox.Name = "AMModulationRateTextBox"
        Me.AMModulationRateTextBox.Size = New System.Drawing.Size(72, 20)
        Me.AMModulationRateTextBox.TabIndex = 39
        '
        'AMmodulationRateLabel
        '
        Me.AMmodulationRateLabel.AutoSize = True
        Me.AMmodulationRateLabel.Location = New System.Drawing.Point(31, 77)
        Me.AMmodulationRateLabel.Name = "AMmodulationRateLabel"
        Me.AMmodulationRateLabel.Size = New System.Drawing.Size(107, 13)
        Me.AMmodulationRateLabel.TabIndex = 38
        Me.AMmodulationRateLabel.Text = "AM Modulation Rate:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label2.Location = New System.Drawing.Point(246, 43)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(22, 15)
        Me.Label2.TabIndex = 33
        Me.Label2.Text = "Hz"
        '
        'InitialDeviationTextBox
        '
        Me.InitialDeviationTextBox.Location = New System.Drawing.Point(181, 41)
        Me.InitialDeviationTextBox.Name = "InitialDeviationTextBox"
        Me.InitialDeviationTextBox.Size = New System.Drawing.Size(72, 20)
        Me.InitialDeviationTextBox.TabIndex = 32
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(28, 46)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(110, 13)
        Me.Label1.TabIndex = 31
        Me.Label1.Text = "Frequencyl Deviation:"
        '
        'HzLabel3
        '
        Me.HzLabel3.AutoSize = True
        Me.HzLabel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.HzLabel3.Location = New System.Drawing.Point(246, 15)
        Me.HzLabel3.Name = "HzLabel3"
        Me.HzLabel3.Size = New System.Drawing.Size(22, 15)
        Me.HzLabel3.TabIndex = 30
        Me.HzLabel3.Text = "Hz"
        '
        'ModulationRateTextBox
        '
        Me.ModulationRateTextBox.Location = New System.Drawing.Point(181, 13)
        Me.ModulationRateTextBox.Name = "ModulationRateTextBox"
        Me.ModulationRateTextBox.Size = New System.Drawing.Size(72, 20)
        Me.ModulationRateTextBox.TabIndex = 23
        '
        'LFMaskerLabel
        '
        Me.LFMaskerLabel.AutoSize = True
        Me.LFMaskerLabel.Location = New System.Drawing.Point(31, 20)
        Me.LFMaskerLabel.Name = "LFMaskerLabel"
        Me.LFMaskerLabel.Size = New System.Drawing.Size(106, 13)
        Me.LFMaskerLabel.TabIndex = 16
        Me.LFMaskerLabel.Text = "FM Modulation Rate:"
        '
        'ControlButtonGroupBox
        '
        Me.ControlButtonGroupBox.Controls.Add(Me.Button2)
        Me.ControlButtonGroupBox.Controls.Add(Me.SaveInDtataButton)
        Me.ControlButtonGroupBox.Controls.Add(Me.LoadInDataButton)
        Me.ControlButtonGroupBox.Controls.Add(Me.StartButton)
        Me.ControlButtonGroupBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ControlButtonGroupBox.Location = New System.Drawing.Point(24, 515)
        Me.ControlButtonGroupBox.Name = "ControlButtonGroupBox"
        Me.ControlButtonGroupBox.Size = New System.Drawing.Size(658, 58)
        Me.ControlButtonGroupBox.TabIndex = 2
        Me.ControlButtonGroupBox.TabStop = False
        Me.ControlButtonGroupBox.Text = "Control buttons"
        '
        'Button2
        '
        Me.Button2.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Button2.Location = New System.Drawing.Point(13, 19)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(112, 31)
        Me.Button2.TabIndex = 4
        Me.Button2.Text = "Back"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'SaveInDtataButton
        '
        Me.SaveInDtataButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!)
        Me.SaveInDtataButton.Location = New System.Drawing.Point(305, 19)
        Me.SaveInDtataButton.Name = "SaveInDtataButton"
        Me.SaveInDtataButton.Size = New System.Drawing.Size(162, 31)
        Me.SaveInDtataButton.TabIndex = 3
        Me.SaveInDtataButton.Text = "Save input data"
        Me.SaveInDtataButton.UseVisualStyleBackColor = True
        '
        'LoadInDataButton
        '
        Me.LoadInDataButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!)
        Me.LoadInDataButton.Location = New System.Drawing.Point(131, 19)
        Me.LoadInDataButton.Name = "LoadInDataButton"
        Me.LoadInDataButton.Size = New System.Drawing.Size(168, 31)
        Me.LoadInDataButton.TabIndex = 2
        Me.LoadInDataButton.Text = "Load input data"
        Me.LoadInDataButton.UseVisualStyleBackColor = True
        '
        'StartButton
        '
        Me.StartButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!)
        Me.StartButton.Location = New System.Drawing.Point(473, 19)
        Me.StartButton.Name = "StartButton"
        Me.StartButton.Size = New System.Drawing.Size(179, 31)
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
        Me.GroupBox1.Size = New System.Drawing.Size(330, 93)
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
        Me.SubjectTextBox.Size = New System.Drawing.Size(205, 22)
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
        Me.HelpGroupBox.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.HelpGroupBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.HelpGroupBox.Location = New System.Drawing.Point(358, 2)
        Me.HelpGroupBox.Name = "HelpGroupBox"
        Me.HelpGroupBox.Size = New System.Drawing.Size(336, 93)
        Me.HelpGroupBox.TabIndex = 5
        Me.HelpGroupBox.TabStop = False
        Me.HelpGroupBox.Text = "Pocket help"
        '
        'ModulationGroupBox
        '
        Me.ModulationGroupBox.Controls.Add(Me.AMDepthTextBox)
        Me.ModulationGroupBox.Controls.Add(Me.LFMaskerLabel)
        Me.ModulationGroupBox.Controls.Add(Me.ModulationRateTextBox)
        Me.ModulationGroupBox.Controls.Add(Me.HzLabel3)
        Me.ModulationGroupBox.Controls.Add(Me.Label8)
        Me.ModulationGroupBox.Controls.Add(Me.Label1)
        Me.ModulationGroupBox.Controls.Add(Me.AMFMPhaseShiftTextBox)
        Me.ModulationGroupBox.Controls.Add(Me.InitialDeviationTextBox)
        Me.ModulationGroupBox.Controls.Add(Me.AMFMPhaseShiftLabel)
        Me.ModulationGroupBox.Controls.Add(Me.Label2)
        Me.ModulationGroupBox.Controls.Add(Me.Label6)
        Me.ModulationGroupBox.Controls.Add(Me.AMmodulationRateLabel)
        Me.ModulationGroupBox.Controls.Add(Me.AMModulationRateTextBox)
        Me.ModulationGroupBox.Controls.Add(Me.AMDepthLabel)
        Me.ModulationGroupBox.Controls.Add(Me.Label4)
        Me.ModulationGroupBox.Location = New System.Drawing.Point(324, 620)
        Me.ModulationGroupBox.Name = "ModulationGroupBox"
        Me.ModulationGroupBox.Size = New System.Drawing.Size(350, 153)
        Me.ModulationGroupBox.TabIndex = 6
        Me.ModulationGroupBox.TabStop = False
        Me.ModulationGroupBox.Text = "Modulation GroupBox"
        Me.ModulationGroupBox.Visible = False
        '
        'MButton12
        '
        Me.MButton12.BackColor = System.Drawing.Color.Green
        Me.MButton12.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton12.ForeColor = System.Drawing.Color.Green
        Me.MButton12.Location = New System.Drawing.Point(574, 580)
        Me.MButton12.Name = "MButton12"
        Me.MButton12.Size = New System.Drawing.Size(37, 5)
        Me.MButton12.TabIndex = 77
        Me.MButton12.UseVisualStyleBackColor = False
        Me.MButton12.Visible = False
        '
        'MButton11
        '
        Me.MButton11.BackColor = System.Drawing.Color.Green
        Me.MButton11.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton11.ForeColor = System.Drawing.Color.Green
        Me.MButton11.Location = New System.Drawing.Point(531, 580)
        Me.MButton11.Name = "MButton11"
        Me.MButton11.Size = New System.Drawing.Size(37, 5)
        Me.MButton11.TabIndex = 76
        Me.MButton11.UseVisualStyleBackColor = False
        Me.MButton11.Visible = False
        '
        'MButton10
        '
        Me.MButton10.BackColor = System.Drawing.Color.Green
        Me.MButton10.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton10.ForeColor = System.Drawing.Color.Green
        Me.MButton10.Location = New System.Drawing.Point(488, 580)
        Me.MButton10.Name = "MButton10"
        Me.MButton10.Size = New System.Drawing.Size(37, 5)
        Me.MButton10.TabIndex = 75
        Me.MButton10.UseVisualStyleBackColor = False
        Me.MButton10.Visible = False
        '
        'MButton9
        '
        Me.MButton9.BackColor = System.Drawing.Color.Green
        Me.MButton9.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton9.ForeColor = System.Drawing.Color.Green
        Me.MButton9.Location = New System.Drawing.Point(447, 580)
        Me.MButton9.Name = "MButton9"
        Me.MButton9.Size = New System.Drawing.Size(37, 5)
        Me.MButton9.TabIndex = 74
        Me.MButton9.UseVisualStyleBackColor = False
        Me.MButton9.Visible = False
        '
        'MButton8
        '
        Me.MButton8.BackColor = System.Drawing.Color.Green
        Me.MButton8.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton8.ForeColor = System.Drawing.Color.Green
        Me.MButton8.Location = New System.Drawing.Point(401, 580)
        Me.MButton8.Name = "MButton8"
        Me.MButton8.Size = New System.Drawing.Size(37, 5)
        Me.MButton8.TabIndex = 73
        Me.MButton8.UseVisualStyleBackColor = False
        Me.MButton8.Visible = False
        '
        'MButton7
        '
        Me.MButton7.BackColor = System.Drawing.Color.Green
        Me.MButton7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton7.ForeColor = System.Drawing.Color.Green
        Me.MButton7.Location = New System.Drawing.Point(358, 580)
        Me.MButton7.Name = "MButton7"
        Me.MButton7.Size = New System.Drawing.Size(37, 5)
        Me.MButton7.TabIndex = 72
        Me.MButton7.UseVisualStyleBackColor = False
        Me.MButton7.Visible = False
        '
        'MButton6
        '
        Me.MButton6.BackColor = System.Drawing.Color.Green
        Me.MButton6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton6.ForeColor = System.Drawing.Color.Green
        Me.MButton6.Location = New System.Drawing.Point(315, 580)
        Me.MButton6.Name = "MButton6"
        Me.MButton6.Size = New System.Drawing.Size(37, 5)
        Me.MButton6.TabIndex = 71
        Me.MButton6.UseVisualStyleBackColor = False
        Me.MButton6.Visible = False
        '
        'MButton5
        '
        Me.MButton5.BackColor = System.Drawing.Color.Green
        Me.MButton5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton5.ForeColor = System.Drawing.Color.Green
        Me.MButton5.Location = New System.Drawing.Point(274, 580)
        Me.MButton5.Name = "MButton5"
        Me.MButton5.Size = New System.Drawing.Size(37, 5)
        Me.MButton5.TabIndex = 70
        Me.MButton5.UseVisualStyleBackColor = False
        Me.MButton5.Visible = False
        '
        'MButton4
        '
        Me.MButton4.BackColor = System.Drawing.Color.Green
        Me.MButton4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton4.ForeColor = System.Drawing.Color.Green
        Me.MButton4.Location = New System.Drawing.Point(230, 580)
        Me.MButton4.Name = "MButton4"
        Me.MButton4.Size = New System.Drawing.Size(37, 5)
        Me.MButton4.TabIndex = 69
        Me.MButton4.UseVisualStyleBackColor = False
        Me.MButton4.Visible = False
        '
        'MButton3
        '
        Me.MButton3.BackColor = System.Drawing.Color.Green
        Me.MButton3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton3.ForeColor = System.Drawing.Color.Green
        Me.MButton3.Location = New System.Drawing.Point(185, 579)
        Me.MButton3.Name = "MButton3"
        Me.MButton3.Size = New System.Drawing.Size(37, 5)
        Me.MButton3.TabIndex = 68
        Me.MButton3.UseVisualStyleBackColor = False
        Me.MButton3.Visible = False
        '
        'MButton2
        '
        Me.MButton2.BackColor = System.Drawing.Color.Green
        Me.MButton2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton2.ForeColor = System.Drawing.Color.Green
        Me.MButton2.Location = New System.Drawing.Point(138, 579)
        Me.MButton2.Name = "MButton2"
        Me.MButton2.Size = New System.Drawing.Size(37, 5)
        Me.MButton2.TabIndex = 67
        Me.MButton2.UseVisualStyleBackColor = False
        Me.MButton2.Visible = False
        '
        'MButton1
        '
        Me.MButton1.BackColor = System.Drawing.Color.Green
        Me.MButton1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton1.ForeColor = System.Drawing.Color.Green
        Me.MButton1.Location = New System.Drawing.Point(95, 580)
        Me.MButton1.Name = "MButton1"
        Me.MButton1.Size = New System.Drawing.Size(37, 5)
        Me.MButton1.TabIndex = 66
        Me.MButton1.UseVisualStyleBackColor = False
        Me.MButton1.Visible = False
        '
        'Trial
        '
        Me.AccessibleRole = System.Windows.Forms.AccessibleRole.Sound
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ClientSize = New System.Drawing.Size(706, 591)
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
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.MButton3)
        Me.Controls.Add(Me.MButton2)
        Me.Controls.Add(Me.MButton1)
        Me.Controls.Add(Me.ModulationGroupBox)
        Me.Controls.Add(Me.HelpGroupBox)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ControlButtonGroupBox)
        Me.Controls.Add(Me.SignalGroupBox)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(550, 100)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(712, 620)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(712, 620)
        Me.Name = "Trial"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "MASKING: Single  run  setup"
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
        Me.ModulationGroupBox.ResumeLayout(False)
        Me.ModulationGroupBox.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
