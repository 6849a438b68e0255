Partial Class Trial
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Trial))
        Me.SignalGroupBox = New System.Windows.Forms.GroupBox
        Me.NBGroupBox = New System.Windows.Forms.GroupBox
        Me.TotalNoiseLevelLabel = New System.Windows.Forms.Label
        Me.NoiseLevelSpecificationLabel = New System.Windows.Forms.Label
        Me.dBSPLLabel2 = New System.Windows.Forms.Label
        Me.MainNoiseLevelTypeComboBox = New System.Windows.Forms.ComboBox
        Me.dBPerHzLabel = New System.Windows.Forms.Label
        Me.MAINPSDTextBox = New System.Windows.Forms.TextBox
        Me.MAINNoiseLevelTextBox = New System.Windows.Forms.TextBox
        Me.PSDLabel = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.HighCutOffFrequencyTextBox = New System.Windows.Forms.TextBox
        Me.HighCutOffFrequencyLabel = New System.Windows.Forms.Label
        Me.LowCutOffFrequencyLabel = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.LowCutOffFrequencyTextBox = New System.Windows.Forms.TextBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.InitialGapDurationTextBox = New System.Windows.Forms.TextBox
        Me.InitialGapDurationLabel = New System.Windows.Forms.Label
        Me.AdditionalNoiseGroupBox = New System.Windows.Forms.GroupBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.AddPSDTextBox = New System.Windows.Forms.TextBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.AddNoiseLevelTextBox = New System.Windows.Forms.TextBox
        Me.AddNoiseLevelTypeComboBox = New System.Windows.Forms.ComboBox
        Me.AddHighCutOffFrequencyTextBox = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.AddLowCutOffFrequencyTextBox = New System.Windows.Forms.TextBox
        Me.PSDAddNoiseLabel5 = New System.Windows.Forms.Label
        Me.AddNoiseTotalLevelLabel4 = New System.Windows.Forms.Label
        Me.AddNoiseLevelSpecificationLabel3 = New System.Windows.Forms.Label
        Me.AddNoiseLabel2 = New System.Windows.Forms.Label
        Me.AddNoiseLabel1 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.RiseDecayGAPTimeTextBox = New System.Windows.Forms.TextBox
        Me.RiseDecayGapTime = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.RiseDecayTimesTextBox = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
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
        Me.Label3 = New System.Windows.Forms.Label
        Me.RLRTextBox = New System.Windows.Forms.TextBox
        Me.RLRLabel = New System.Windows.Forms.Label
        Me.MaskingTypeTimingGroupBox = New System.Windows.Forms.GroupBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.ProbeDurationTextBox = New System.Windows.Forms.TextBox
        Me.ProbeDuratioLabel = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.DeltaTTextBox = New System.Windows.Forms.TextBox
        Me.MaskerSignalDeltaTLabel = New System.Windows.Forms.Label
        Me.MaskingTypeComboBox = New System.Windows.Forms.ComboBox
        Me.MaskingTypeLabel = New System.Windows.Forms.Label
        Me.MaskingTimingLabel = New System.Windows.Forms.Label
        Me.MaskingTimingComboBox = New System.Windows.Forms.ComboBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.ExperimentTypeTextBox = New System.Windows.Forms.TextBox
        Me.dBSPLLabel1 = New System.Windows.Forms.Label
        Me.HzLabel1 = New System.Windows.Forms.Label
        Me.SignalLevelTextBox = New System.Windows.Forms.TextBox
        Me.SignalFrequencyTextBox = New System.Windows.Forms.TextBox
        Me.SignalLevelLabel = New System.Windows.Forms.Label
        Me.SignalFrequencyLabel = New System.Windows.Forms.Label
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
        Me.SignalTypeComboBox = New System.Windows.Forms.ComboBox
        Me.SubjectTextBox = New System.Windows.Forms.TextBox
        Me.EarLabel = New System.Windows.Forms.Label
        Me.SubjectLabel = New System.Windows.Forms.Label
        Me.HelpLabel = New System.Windows.Forms.Label
        Me.HelpGroupBox = New System.Windows.Forms.GroupBox
        Me.ModulationGroupBox = New System.Windows.Forms.GroupBox
        Me.MButton1 = New System.Windows.Forms.Button
        Me.MButton2 = New System.Windows.Forms.Button
        Me.MButton3 = New System.Windows.Forms.Button
        Me.MButton4 = New System.Windows.Forms.Button
        Me.MButton5 = New System.Windows.Forms.Button
        Me.MButton6 = New System.Windows.Forms.Button
        Me.MButton7 = New System.Windows.Forms.Button
        Me.MButton8 = New System.Windows.Forms.Button
        Me.MButton12 = New System.Windows.Forms.Button
        Me.MButton11 = New System.Windows.Forms.Button
        Me.MButton10 = New System.Windows.Forms.Button
        Me.MButton9 = New System.Windows.Forms.Button
        Me.SineSignalGroupBox = New System.Windows.Forms.GroupBox
        Me.SignalGroupBox.SuspendLayout()
        Me.NBGroupBox.SuspendLayout()
        Me.AdditionalNoiseGroupBox.SuspendLayout()
        Me.MethodGroupBox.SuspendLayout()
        Me.MaskingTypeTimingGroupBox.SuspendLayout()
        Me.ControlButtonGroupBox.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.HelpGroupBox.SuspendLayout()
        Me.ModulationGroupBox.SuspendLayout()
        Me.SineSignalGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'SignalGroupBox
        '
        Me.SignalGroupBox.Controls.Add(Me.NBGroupBox)
        Me.SignalGroupBox.Controls.Add(Me.Label18)
        Me.SignalGroupBox.Controls.Add(Me.InitialGapDurationTextBox)
        Me.SignalGroupBox.Controls.Add(Me.InitialGapDurationLabel)
        Me.SignalGroupBox.Controls.Add(Me.AdditionalNoiseGroupBox)
        Me.SignalGroupBox.Controls.Add(Me.Label13)
        Me.SignalGroupBox.Controls.Add(Me.RiseDecayGAPTimeTextBox)
        Me.SignalGroupBox.Controls.Add(Me.RiseDecayGapTime)
        Me.SignalGroupBox.Controls.Add(Me.Label10)
        Me.SignalGroupBox.Controls.Add(Me.RiseDecayTimesTextBox)
        Me.SignalGroupBox.Controls.Add(Me.Label9)
        Me.SignalGroupBox.Controls.Add(Me.MethodGroupBox)
        Me.SignalGroupBox.Controls.Add(Me.SLabel2)
        Me.SignalGroupBox.Controls.Add(Me.SLabel1)
        Me.SignalGroupBox.Controls.Add(Me.ISITextBox)
        Me.SignalGroupBox.Controls.Add(Me.SignalDurationTextBox)
        Me.SignalGroupBox.Controls.Add(Me.ISILabel)
        Me.SignalGroupBox.Controls.Add(Me.SignalDurationLabel)
        Me.SignalGroupBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.SignalGroupBox.Location = New System.Drawing.Point(6, 91)
        Me.SignalGroupBox.Name = "SignalGroupBox"
        Me.SignalGroupBox.Size = New System.Drawing.Size(650, 330)
        Me.SignalGroupBox.TabIndex = 0
        Me.SignalGroupBox.TabStop = False
        Me.SignalGroupBox.Text = "Signal(s)"
        '
        'NBGroupBox
        '
        Me.NBGroupBox.BackColor = System.Drawing.SystemColors.Control
        Me.NBGroupBox.Controls.Add(Me.TotalNoiseLevelLabel)
        Me.NBGroupBox.Controls.Add(Me.NoiseLevelSpecificationLabel)
        Me.NBGroupBox.Controls.Add(Me.dBSPLLabel2)
        Me.NBGroupBox.Controls.Add(Me.MainNoiseLevelTypeComboBox)
        Me.NBGroupBox.Controls.Add(Me.dBPerHzLabel)
        Me.NBGroupBox.Controls.Add(Me.MAINPSDTextBox)
        Me.NBGroupBox.Controls.Add(Me.MAINNoiseLevelTextBox)
        Me.NBGroupBox.Controls.Add(Me.PSDLabel)
        Me.NBGroupBox.Controls.Add(Me.Label7)
        Me.NBGroupBox.Controls.Add(Me.HighCutOffFrequencyTextBox)
        Me.NBGroupBox.Controls.Add(Me.HighCutOffFrequencyLabel)
        Me.NBGroupBox.Controls.Add(Me.LowCutOffFrequencyLabel)
        Me.NBGroupBox.Controls.Add(Me.Label5)
        Me.NBGroupBox.Controls.Add(Me.LowCutOffFrequencyTextBox)
        Me.NBGroupBox.ForeColor = System.Drawing.SystemColors.InfoText
        Me.NBGroupBox.Location = New System.Drawing.Point(10, 20)
        Me.NBGroupBox.Name = "NBGroupBox"
        Me.NBGroupBox.Size = New System.Drawing.Size(290, 160)
        Me.NBGroupBox.TabIndex = 48
        Me.NBGroupBox.TabStop = False
        Me.NBGroupBox.Text = "Main Band of Noise"
        '
        'TotalNoiseLevelLabel
        '
        Me.TotalNoiseLevelLabel.AutoSize = True
        Me.TotalNoiseLevelLabel.Location = New System.Drawing.Point(81, 106)
        Me.TotalNoiseLevelLabel.Name = "TotalNoiseLevelLabel"
        Me.TotalNoiseLevelLabel.Size = New System.Drawing.Size(83, 16)
        Me.TotalNoiseLevelLabel.TabIndex = 59
        Me.TotalNoiseLevelLabel.Text = "Noise Level:"
        '
        'NoiseLevelSpecificationLabel
        '
        Me.NoiseLevelSpecificationLabel.AutoSize = True
        Me.NoiseLevelSpecificationLabel.Location = New System.Drawing.Point(3, 74)
        Me.NoiseLevelSpecificationLabel.Name = "NoiseLevelSpecificationLabel"
        Me.NoiseLevelSpecificationLabel.Size = New System.Drawing.Size(157, 16)
        Me.NoiseLevelSpecificationLabel.TabIndex = 58
        Me.NoiseLevelSpecificationLabel.Text = "Noise level specification:"
        '
        'dBSPLLabel2
        '
        Me.dBSPLLabel2.AutoSize = True
        Me.dBSPLLabel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.dBSPLLabel2.Location = New System.Drawing.Point(219, 105)
        Me.dBSPLLabel2.Name = "dBSPLLabel2"
        Me.dBSPLLabel2.Size = New System.Drawing.Size(55, 18)
        Me.dBSPLLabel2.TabIndex = 50
        Me.dBSPLLabel2.Text = "dB SPL"
        '
        'MainNoiseLevelTypeComboBox
        '
        Me.MainNoiseLevelTypeComboBox.BackColor = System.Drawing.SystemColors.Control
        Me.MainNoiseLevelTypeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.MainNoiseLevelTypeComboBox.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.MainNoiseLevelTypeComboBox.Items.AddRange(New Object() {"Total Level ", "Spectrum level"})
        Me.MainNoiseLevelTypeComboBox.Location = New System.Drawing.Point(169, 70)
        Me.MainNoiseLevelTypeComboBox.Name = "MainNoiseLevelTypeComboBox"
        Me.MainNoiseLevelTypeComboBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.MainNoiseLevelTypeComboBox.Size = New System.Drawing.Size(115, 24)
        Me.MainNoiseLevelTypeComboBox.TabIndex = 57
        '
        'dBPerHzLabel
        '
        Me.dBPerHzLabel.AutoSize = True
        Me.dBPerHzLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.dBPerHzLabel.Location = New System.Drawing.Point(227, 132)
        Me.dBPerHzLabel.Name = "dBPerHzLabel"
        Me.dBPerHzLabel.Size = New System.Drawing.Size(47, 18)
        Me.dBPerHzLabel.TabIndex = 57
        Me.dBPerHzLabel.Text = "dB/Hz"
        '
        'MAINPSDTextBox
        '
        Me.MAINPSDTextBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.MAINPSDTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.MAINPSDTextBox.Location = New System.Drawing.Point(168, 130)
        Me.MAINPSDTextBox.Name = "MAINPSDTextBox"
        Me.MAINPSDTextBox.ReadOnly = True
        Me.MAINPSDTextBox.Size = New System.Drawing.Size(72, 22)
        Me.MAINPSDTextBox.TabIndex = 55
        '
        'MAINNoiseLevelTextBox
        '
        Me.MAINNoiseLevelTextBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.MAINNoiseLevelTextBox.Location = New System.Drawing.Point(168, 103)
        Me.MAINNoiseLevelTextBox.Name = "MAINNoiseLevelTextBox"
        Me.MAINNoiseLevelTextBox.ReadOnly = True
        Me.MAINNoiseLevelTextBox.Size = New System.Drawing.Size(72, 22)
        Me.MAINNoiseLevelTextBox.TabIndex = 50
        '
        'PSDLabel
        '
        Me.PSDLabel.AutoSize = True
        Me.PSDLabel.Location = New System.Drawing.Point(26, 133)
        Me.PSDLabel.MinimumSize = New System.Drawing.Size(125, 16)
        Me.PSDLabel.Name = "PSDLabel"
        Me.PSDLabel.Size = New System.Drawing.Size(137, 16)
        Me.PSDLabel.TabIndex = 54
        Me.PSDLabel.Text = "Noise spectrum level:"
        Me.PSDLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label7.Location = New System.Drawing.Point(221, 45)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(26, 18)
        Me.Label7.TabIndex = 53
        Me.Label7.Text = "Hz"
        '
        'HighCutOffFrequencyTextBox
        '
        Me.HighCutOffFrequencyTextBox.Location = New System.Drawing.Point(169, 43)
        Me.HighCutOffFrequencyTextBox.Name = "HighCutOffFrequencyTextBox"
        Me.HighCutOffFrequencyTextBox.ReadOnly = True
        Me.HighCutOffFrequencyTextBox.Size = New System.Drawing.Size(72, 22)
        Me.HighCutOffFrequencyTextBox.TabIndex = 52
        '
        'HighCutOffFrequencyLabel
        '
        Me.HighCutOffFrequencyLabel.AutoSize = True
        Me.HighCutOffFrequencyLabel.Location = New System.Drawing.Point(24, 46)
        Me.HighCutOffFrequencyLabel.Name = "HighCutOffFrequencyLabel"
        Me.HighCutOffFrequencyLabel.Size = New System.Drawing.Size(139, 16)
        Me.HighCutOffFrequencyLabel.TabIndex = 51
        Me.HighCutOffFrequencyLabel.Text = "High cut-off frequency:"
        '
        'LowCutOffFrequencyLabel
        '
        Me.LowCutOffFrequencyLabel.AutoSize = True
        Me.LowCutOffFrequencyLabel.Location = New System.Drawing.Point(29, 20)
        Me.LowCutOffFrequencyLabel.Name = "LowCutOffFrequencyLabel"
        Me.LowCutOffFrequencyLabel.Size = New System.Drawing.Size(135, 16)
        Me.LowCutOffFrequencyLabel.TabIndex = 50
        Me.LowCutOffFrequencyLabel.Text = "Low cut-off frequency:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label5.Location = New System.Drawing.Point(221, 19)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(26, 18)
        Me.Label5.TabIndex = 49
        Me.Label5.Text = "Hz"
        '
        'LowCutOffFrequencyTextBox
        '
        Me.LowCutOffFrequencyTextBox.Location = New System.Drawing.Point(169, 17)
        Me.LowCutOffFrequencyTextBox.Name = "LowCutOffFrequencyTextBox"
        Me.LowCutOffFrequencyTextBox.ReadOnly = True
        Me.LowCutOffFrequencyTextBox.Size = New System.Drawing.Size(74, 22)
        Me.LowCutOffFrequencyTextBox.TabIndex = 0
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label18.Location = New System.Drawing.Point(268, 302)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(28, 18)
        Me.Label18.TabIndex = 63
        Me.Label18.Text = "ms"
        '
        'InitialGapDurationTextBox
        '
        Me.InitialGapDurationTextBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.InitialGapDurationTextBox.Location = New System.Drawing.Point(224, 300)
        Me.InitialGapDurationTextBox.Name = "InitialGapDurationTextBox"
        Me.InitialGapDurationTextBox.ReadOnly = True
        Me.InitialGapDurationTextBox.Size = New System.Drawing.Size(52, 22)
        Me.InitialGapDurationTextBox.TabIndex = 62
        '
        'InitialGapDurationLabel
        '
        Me.InitialGapDurationLabel.AutoSize = True
        Me.InitialGapDurationLabel.Location = New System.Drawing.Point(87, 300)
        Me.InitialGapDurationLabel.Name = "InitialGapDurationLabel"
        Me.InitialGapDurationLabel.Size = New System.Drawing.Size(119, 16)
        Me.InitialGapDurationLabel.TabIndex = 61
        Me.InitialGapDurationLabel.Text = "Initial gap duration:"
        '
        'AdditionalNoiseGroupBox
        '
        Me.AdditionalNoiseGroupBox.Controls.Add(Me.Label17)
        Me.AdditionalNoiseGroupBox.Controls.Add(Me.Label16)
        Me.AdditionalNoiseGroupBox.Controls.Add(Me.AddPSDTextBox)
        Me.AdditionalNoiseGroupBox.Controls.Add(Me.Label15)
        Me.AdditionalNoiseGroupBox.Controls.Add(Me.AddNoiseLevelTextBox)
        Me.AdditionalNoiseGroupBox.Controls.Add(Me.AddNoiseLevelTypeComboBox)
        Me.AdditionalNoiseGroupBox.Controls.Add(Me.AddHighCutOffFrequencyTextBox)
        Me.AdditionalNoiseGroupBox.Controls.Add(Me.Label14)
        Me.AdditionalNoiseGroupBox.Controls.Add(Me.AddLowCutOffFrequencyTextBox)
        Me.AdditionalNoiseGroupBox.Controls.Add(Me.PSDAddNoiseLabel5)
        Me.AdditionalNoiseGroupBox.Controls.Add(Me.AddNoiseTotalLevelLabel4)
        Me.AdditionalNoiseGroupBox.Controls.Add(Me.AddNoiseLevelSpecificationLabel3)
        Me.AdditionalNoiseGroupBox.Controls.Add(Me.AddNoiseLabel2)
        Me.AdditionalNoiseGroupBox.Controls.Add(Me.AddNoiseLabel1)
        Me.AdditionalNoiseGroupBox.Location = New System.Drawing.Point(309, 20)
        Me.AdditionalNoiseGroupBox.Name = "AdditionalNoiseGroupBox"
        Me.AdditionalNoiseGroupBox.Size = New System.Drawing.Size(330, 160)
        Me.AdditionalNoiseGroupBox.TabIndex = 59
        Me.AdditionalNoiseGroupBox.TabStop = False
        Me.AdditionalNoiseGroupBox.Text = "Additional Noise"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label17.Location = New System.Drawing.Point(249, 132)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(47, 18)
        Me.Label17.TabIndex = 60
        Me.Label17.Text = "dB/Hz"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label16.Location = New System.Drawing.Point(241, 105)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(55, 18)
        Me.Label16.TabIndex = 60
        Me.Label16.Text = "dB SPL"
        '
        'AddPSDTextBox
        '
        Me.AddPSDTextBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.AddPSDTextBox.Location = New System.Drawing.Point(188, 130)
        Me.AddPSDTextBox.Name = "AddPSDTextBox"
        Me.AddPSDTextBox.ReadOnly = True
        Me.AddPSDTextBox.Size = New System.Drawing.Size(72, 22)
        Me.AddPSDTextBox.TabIndex = 71
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label15.Location = New System.Drawing.Point(256, 45)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(26, 18)
        Me.Label15.TabIndex = 70
        Me.Label15.Text = "Hz"
        '
        'AddNoiseLevelTextBox
        '
        Me.AddNoiseLevelTextBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.AddNoiseLevelTextBox.Location = New System.Drawing.Point(191, 103)
        Me.AddNoiseLevelTextBox.Name = "AddNoiseLevelTextBox"
        Me.AddNoiseLevelTextBox.ReadOnly = True
        Me.AddNoiseLevelTextBox.Size = New System.Drawing.Size(72, 22)
        Me.AddNoiseLevelTextBox.TabIndex = 69
        '
        'AddNoiseLevelTypeComboBox
        '
        Me.AddNoiseLevelTypeComboBox.BackColor = System.Drawing.SystemColors.Control
        Me.AddNoiseLevelTypeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.AddNoiseLevelTypeComboBox.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.AddNoiseLevelTypeComboBox.FormattingEnabled = True
        Me.AddNoiseLevelTypeComboBox.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.AddNoiseLevelTypeComboBox.Items.AddRange(New Object() {"Total Level ", "Spectrum level"})
        Me.AddNoiseLevelTypeComboBox.Location = New System.Drawing.Point(191, 70)
        Me.AddNoiseLevelTypeComboBox.Name = "AddNoiseLevelTypeComboBox"
        Me.AddNoiseLevelTypeComboBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.AddNoiseLevelTypeComboBox.Size = New System.Drawing.Size(115, 24)
        Me.AddNoiseLevelTypeComboBox.TabIndex = 68
        '
        'AddHighCutOffFrequencyTextBox
        '
        Me.AddHighCutOffFrequencyTextBox.Location = New System.Drawing.Point(191, 43)
        Me.AddHighCutOffFrequencyTextBox.Name = "AddHighCutOffFrequencyTextBox"
        Me.AddHighCutOffFrequencyTextBox.ReadOnly = True
        Me.AddHighCutOffFrequencyTextBox.Size = New System.Drawing.Size(72, 22)
        Me.AddHighCutOffFrequencyTextBox.TabIndex = 67
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label14.Location = New System.Drawing.Point(257, 19)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(26, 18)
        Me.Label14.TabIndex = 66
        Me.Label14.Text = "Hz"
        '
        'AddLowCutOffFrequencyTextBox
        '
        Me.AddLowCutOffFrequencyTextBox.Location = New System.Drawing.Point(192, 17)
        Me.AddLowCutOffFrequencyTextBox.Name = "AddLowCutOffFrequencyTextBox"
        Me.AddLowCutOffFrequencyTextBox.ReadOnly = True
        Me.AddLowCutOffFrequencyTextBox.Size = New System.Drawing.Size(74, 22)
        Me.AddLowCutOffFrequencyTextBox.TabIndex = 65
        '
        'PSDAddNoiseLabel5
        '
        Me.PSDAddNoiseLabel5.AutoSize = True
        Me.PSDAddNoiseLabel5.Location = New System.Drawing.Point(26, 133)
        Me.PSDAddNoiseLabel5.Name = "PSDAddNoiseLabel5"
        Me.PSDAddNoiseLabel5.Size = New System.Drawing.Size(157, 16)
        Me.PSDAddNoiseLabel5.TabIndex = 64
        Me.PSDAddNoiseLabel5.Text = "(A) Noise spectrum level:"
        Me.PSDAddNoiseLabel5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'AddNoiseTotalLevelLabel4
        '
        Me.AddNoiseTotalLevelLabel4.AutoSize = True
        Me.AddNoiseTotalLevelLabel4.Location = New System.Drawing.Point(78, 107)
        Me.AddNoiseTotalLevelLabel4.Name = "AddNoiseTotalLevelLabel4"
        Me.AddNoiseTotalLevelLabel4.Size = New System.Drawing.Size(103, 16)
        Me.AddNoiseTotalLevelLabel4.TabIndex = 63
        Me.AddNoiseTotalLevelLabel4.Text = "(A) Noise Level:"
        '
        'AddNoiseLevelSpecificationLabel3
        '
        Me.AddNoiseLevelSpecificationLabel3.AutoSize = True
        Me.AddNoiseLevelSpecificationLabel3.Location = New System.Drawing.Point(6, 74)
        Me.AddNoiseLevelSpecificationLabel3.Name = "AddNoiseLevelSpecificationLabel3"
        Me.AddNoiseLevelSpecificationLabel3.Size = New System.Drawing.Size(177, 16)
        Me.AddNoiseLevelSpecificationLabel3.TabIndex = 62
        Me.AddNoiseLevelSpecificationLabel3.Text = "(A) Noise level specification:"
        '
        'AddNoiseLabel2
        '
        Me.AddNoiseLabel2.AutoSize = True
        Me.AddNoiseLabel2.Location = New System.Drawing.Point(27, 46)
        Me.AddNoiseLabel2.Name = "AddNoiseLabel2"
        Me.AddNoiseLabel2.Size = New System.Drawing.Size(159, 16)
        Me.AddNoiseLabel2.TabIndex = 61
        Me.AddNoiseLabel2.Text = "(A) High cut-off frequency:"
        '
        'AddNoiseLabel1
        '
        Me.AddNoiseLabel1.AutoSize = True
        Me.AddNoiseLabel1.Location = New System.Drawing.Point(25, 20)
        Me.AddNoiseLabel1.Name = "AddNoiseLabel1"
        Me.AddNoiseLabel1.Size = New System.Drawing.Size(155, 16)
        Me.AddNoiseLabel1.TabIndex = 60
        Me.AddNoiseLabel1.Text = "(A) Low cut-off frequency:"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label13.Location = New System.Drawing.Point(267, 275)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(28, 18)
        Me.Label13.TabIndex = 57
        Me.Label13.Text = "ms"
        '
        'RiseDecayGAPTimeTextBox
        '
        Me.RiseDecayGAPTimeTextBox.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.RiseDecayGAPTimeTextBox.Location = New System.Drawing.Point(224, 273)
        Me.RiseDecayGAPTimeTextBox.Name = "RiseDecayGAPTimeTextBox"
        Me.RiseDecayGAPTimeTextBox.ReadOnly = True
        Me.RiseDecayGAPTimeTextBox.Size = New System.Drawing.Size(52, 22)
        Me.RiseDecayGAPTimeTextBox.TabIndex = 58
        '
        'RiseDecayGapTime
        '
        Me.RiseDecayGapTime.AutoSize = True
        Me.RiseDecayGapTime.Location = New System.Drawing.Point(69, 275)
        Me.RiseDecayGapTime.Name = "RiseDecayGapTime"
        Me.RiseDecayGapTime.Size = New System.Drawing.Size(138, 16)
        Me.RiseDecayGapTime.TabIndex = 57
        Me.RiseDecayGapTime.Text = "Fall/Rise time of GAP:"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label10.Location = New System.Drawing.Point(268, 247)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(28, 18)
        Me.Label10.TabIndex = 56
        Me.Label10.Text = "ms"
        '
        'RiseDecayTimesTextBox
        '
        Me.RiseDecayTimesTextBox.Location = New System.Drawing.Point(224, 245)
        Me.RiseDecayTimesTextBox.Name = "RiseDecayTimesTextBox"
        Me.RiseDecayTimesTextBox.ReadOnly = True
        Me.RiseDecayTimesTextBox.Size = New System.Drawing.Size(52, 22)
        Me.RiseDecayTimesTextBox.TabIndex = 55
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(113, 248)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(93, 16)
        Me.Label9.TabIndex = 54
        Me.Label9.Text = "Rise/decay time:"
        '
        'MethodGroupBox
        '
        Me.MethodGroupBox.Controls.Add(Me.NoOfTurnpointsComboBox)
        Me.MethodGroupBox.Controls.Add(Me.NoOfTurnpointsLabel)
        Me.MethodGroupBox.Controls.Add(Me.DecisionComboBox)
        Me.MethodGroupBox.Controls.Add(Me.DecisionLabel)
        Me.MethodGroupBox.Controls.Add(Me.MethodLabel)
        Me.MethodGroupBox.Controls.Add(Me.MethodComboBox)
        Me.MethodGroupBox.Location = New System.Drawing.Point(360, 203)
        Me.MethodGroupBox.Name = "MethodGroupBox"
        Me.MethodGroupBox.Size = New System.Drawing.Size(256, 113)
        Me.MethodGroupBox.TabIndex = 49
        Me.MethodGroupBox.TabStop = False
        Me.MethodGroupBox.Text = "Method/Procedure"
        '
        'NoOfTurnpointsComboBox
        '
        Me.NoOfTurnpointsComboBox.BackColor = System.Drawing.SystemColors.Control
        Me.NoOfTurnpointsComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.NoOfTurnpointsComboBox.Items.AddRange(New Object() {"8", "10", "12"})
        Me.NoOfTurnpointsComboBox.Location = New System.Drawing.Point(142, 77)
        Me.NoOfTurnpointsComboBox.Name = "NoOfTurnpointsComboBox"
        Me.NoOfTurnpointsComboBox.Size = New System.Drawing.Size(41, 24)
        Me.NoOfTurnpointsComboBox.TabIndex = 5
        '
        'NoOfTurnpointsLabel
        '
        Me.NoOfTurnpointsLabel.AutoSize = True
        Me.NoOfTurnpointsLabel.Location = New System.Drawing.Point(11, 80)
        Me.NoOfTurnpointsLabel.Name = "NoOfTurnpointsLabel"
        Me.NoOfTurnpointsLabel.Size = New System.Drawing.Size(106, 16)
        Me.NoOfTurnpointsLabel.TabIndex = 4
        Me.NoOfTurnpointsLabel.Text = "No. of turnpoints:"
        '
        'DecisionComboBox
        '
        Me.DecisionComboBox.BackColor = System.Drawing.SystemColors.Control
        Me.DecisionComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DecisionComboBox.Items.AddRange(New Object() {"2d1u", "3d1u"})
        Me.DecisionComboBox.Location = New System.Drawing.Point(142, 47)
        Me.DecisionComboBox.Name = "DecisionComboBox"
        Me.DecisionComboBox.Size = New System.Drawing.Size(93, 24)
        Me.DecisionComboBox.TabIndex = 3
        '
        'DecisionLabel
        '
        Me.DecisionLabel.AutoSize = True
        Me.DecisionLabel.Location = New System.Drawing.Point(26, 49)
        Me.DecisionLabel.Name = "DecisionLabel"
        Me.DecisionLabel.Size = New System.Drawing.Size(89, 16)
        Me.DecisionLabel.TabIndex = 2
        Me.DecisionLabel.Text = "Decision rule:"
        '
        'MethodLabel
        '
        Me.MethodLabel.AutoSize = True
        Me.MethodLabel.Location = New System.Drawing.Point(59, 25)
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
        Me.MethodComboBox.Location = New System.Drawing.Point(142, 17)
        Me.MethodComboBox.Name = "MethodComboBox"
        Me.MethodComboBox.Size = New System.Drawing.Size(93, 24)
        Me.MethodComboBox.TabIndex = 0
        '
        'SLabel2
        '
        Me.SLabel2.AutoSize = True
        Me.SLabel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SLabel2.Location = New System.Drawing.Point(268, 219)
        Me.SLabel2.Name = "SLabel2"
        Me.SLabel2.Size = New System.Drawing.Size(28, 18)
        Me.SLabel2.TabIndex = 11
        Me.SLabel2.Text = "ms"
        '
        'SLabel1
        '
        Me.SLabel1.AutoSize = True
        Me.SLabel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SLabel1.Location = New System.Drawing.Point(268, 193)
        Me.SLabel1.Name = "SLabel1"
        Me.SLabel1.Size = New System.Drawing.Size(28, 18)
        Me.SLabel1.TabIndex = 10
        Me.SLabel1.Text = "ms"
        '
        'ISITextBox
        '
        Me.ISITextBox.Location = New System.Drawing.Point(224, 217)
        Me.ISITextBox.Name = "ISITextBox"
        Me.ISITextBox.ReadOnly = True
        Me.ISITextBox.Size = New System.Drawing.Size(52, 22)
        Me.ISITextBox.TabIndex = 7
        '
        'SignalDurationTextBox
        '
        Me.SignalDurationTextBox.Location = New System.Drawing.Point(224, 191)
        Me.SignalDurationTextBox.Name = "SignalDurationTextBox"
        Me.SignalDurationTextBox.ReadOnly = True
        Me.SignalDurationTextBox.Size = New System.Drawing.Size(52, 22)
        Me.SignalDurationTextBox.TabIndex = 6
        '
        'ISILabel
        '
        Me.ISILabel.AutoSize = True
        Me.ISILabel.Location = New System.Drawing.Point(8, 220)
        Me.ISILabel.Name = "ISILabel"
        Me.ISILabel.Size = New System.Drawing.Size(199, 16)
        Me.ISILabel.TabIndex = 3
        Me.ISILabel.Text = "Interval  between  signal  pulses:"
        '
        'SignalDurationLabel
        '
        Me.SignalDurationLabel.AutoSize = True
        Me.SignalDurationLabel.Location = New System.Drawing.Point(104, 194)
        Me.SignalDurationLabel.Name = "SignalDurationLabel"
        Me.SignalDurationLabel.Size = New System.Drawing.Size(103, 16)
        Me.SignalDurationLabel.TabIndex = 2
        Me.SignalDurationLabel.Text = "Signal  duration:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label3.Location = New System.Drawing.Point(264, 650)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(22, 15)
        Me.Label3.TabIndex = 36
        Me.Label3.Text = "dB"
        '
        'RLRTextBox
        '
        Me.RLRTextBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.RLRTextBox.Location = New System.Drawing.Point(220, 648)
        Me.RLRTextBox.Name = "RLRTextBox"
        Me.RLRTextBox.Size = New System.Drawing.Size(52, 20)
        Me.RLRTextBox.TabIndex = 35
        '
        'RLRLabel
        '
        Me.RLRLabel.AutoSize = True
        Me.RLRLabel.Location = New System.Drawing.Point(70, 651)
        Me.RLRLabel.Name = "RLRLabel"
        Me.RLRLabel.Size = New System.Drawing.Size(105, 13)
        Me.RLRLabel.TabIndex = 34
        Me.RLRLabel.Text = "Random level range:"
        '
        'MaskingTypeTimingGroupBox
        '
        Me.MaskingTypeTimingGroupBox.Controls.Add(Me.Label12)
        Me.MaskingTypeTimingGroupBox.Controls.Add(Me.ProbeDurationTextBox)
        Me.MaskingTypeTimingGroupBox.Controls.Add(Me.ProbeDuratioLabel)
        Me.MaskingTypeTimingGroupBox.Controls.Add(Me.Label11)
        Me.MaskingTypeTimingGroupBox.Controls.Add(Me.DeltaTTextBox)
        Me.MaskingTypeTimingGroupBox.Controls.Add(Me.MaskerSignalDeltaTLabel)
        Me.MaskingTypeTimingGroupBox.Controls.Add(Me.MaskingTypeComboBox)
        Me.MaskingTypeTimingGroupBox.Controls.Add(Me.MaskingTypeLabel)
        Me.MaskingTypeTimingGroupBox.Controls.Add(Me.MaskingTimingLabel)
        Me.MaskingTypeTimingGroupBox.Controls.Add(Me.MaskingTimingComboBox)
        Me.MaskingTypeTimingGroupBox.Location = New System.Drawing.Point(26, 515)
        Me.MaskingTypeTimingGroupBox.Name = "MaskingTypeTimingGroupBox"
        Me.MaskingTypeTimingGroupBox.Size = New System.Drawing.Size(225, 127)
        Me.MaskingTypeTimingGroupBox.TabIndex = 53
        Me.MaskingTypeTimingGroupBox.TabStop = False
        Me.MaskingTypeTimingGroupBox.Text = "Masking Type/Timing"
        '
        'Label12
        '
        Me.Label12.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label12.AutoSize = True
        Me.Label12.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label12.Location = New System.Drawing.Point(191, 102)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(22, 15)
        Me.Label12.TabIndex = 60
        Me.Label12.Text = "ms"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ProbeDurationTextBox
        '
        Me.ProbeDurationTextBox.Location = New System.Drawing.Point(134, 100)
        Me.ProbeDurationTextBox.Name = "ProbeDurationTextBox"
        Me.ProbeDurationTextBox.ReadOnly = True
        Me.ProbeDurationTextBox.Size = New System.Drawing.Size(75, 20)
        Me.ProbeDurationTextBox.TabIndex = 59
        '
        'ProbeDuratioLabel
        '
        Me.ProbeDuratioLabel.AutoSize = True
        Me.ProbeDuratioLabel.Location = New System.Drawing.Point(15, 103)
        Me.ProbeDuratioLabel.Name = "ProbeDuratioLabel"
        Me.ProbeDuratioLabel.Size = New System.Drawing.Size(79, 13)
        Me.ProbeDuratioLabel.TabIndex = 58
        Me.ProbeDuratioLabel.Tag = ""
        Me.ProbeDuratioLabel.Text = "Probe duration:"
        '
        'Label11
        '
        Me.Label11.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label11.AutoSize = True
        Me.Label11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label11.Location = New System.Drawing.Point(191, 78)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(22, 15)
        Me.Label11.TabIndex = 57
        Me.Label11.Text = "ms"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'DeltaTTextBox
        '
        Me.DeltaTTextBox.Location = New System.Drawing.Point(138, 75)
        Me.DeltaTTextBox.Name = "DeltaTTextBox"
        Me.DeltaTTextBox.ReadOnly = True
        Me.DeltaTTextBox.Size = New System.Drawing.Size(75, 20)
        Me.DeltaTTextBox.TabIndex = 56
        '
        'MaskerSignalDeltaTLabel
        '
        Me.MaskerSignalDeltaTLabel.AutoSize = True
        Me.MaskerSignalDeltaTLabel.Location = New System.Drawing.Point(56, 79)
        Me.MaskerSignalDeltaTLabel.Name = "MaskerSignalDeltaTLabel"
        Me.MaskerSignalDeltaTLabel.Size = New System.Drawing.Size(45, 13)
        Me.MaskerSignalDeltaTLabel.TabIndex = 55
        Me.MaskerSignalDeltaTLabel.Tag = ""
        Me.MaskerSignalDeltaTLabel.Text = "Delta 't':"
        '
        'MaskingTypeComboBox
        '
        Me.MaskingTypeComboBox.FormattingEnabled = True
        Me.MaskingTypeComboBox.Items.AddRange(New Object() {"NOR", "PTC"})
        Me.MaskingTypeComboBox.Location = New System.Drawing.Point(134, 48)
        Me.MaskingTypeComboBox.Name = "MaskingTypeComboBox"
        Me.MaskingTypeComboBox.Size = New System.Drawing.Size(80, 21)
        Me.MaskingTypeComboBox.TabIndex = 54
        Me.MaskingTypeComboBox.Text = "NOR"
        '
        'MaskingTypeLabel
        '
        Me.MaskingTypeLabel.AutoSize = True
        Me.MaskingTypeLabel.Location = New System.Drawing.Point(14, 52)
        Me.MaskingTypeLabel.Name = "MaskingTypeLabel"
        Me.MaskingTypeLabel.Size = New System.Drawing.Size(77, 13)
        Me.MaskingTypeLabel.TabIndex = 53
        Me.MaskingTypeLabel.Text = "Masking Type:"
        '
        'MaskingTimingLabel
        '
        Me.MaskingTimingLabel.AutoSize = True
        Me.MaskingTimingLabel.Location = New System.Drawing.Point(14, 24)
        Me.MaskingTimingLabel.Name = "MaskingTimingLabel"
        Me.MaskingTimingLabel.Size = New System.Drawing.Size(80, 13)
        Me.MaskingTimingLabel.TabIndex = 52
        Me.MaskingTimingLabel.Text = "Masking timing:"
        '
        'MaskingTimingComboBox
        '
        Me.MaskingTimingComboBox.FormattingEnabled = True
        Me.MaskingTimingComboBox.Items.AddRange(New Object() {"SIM", "FOR"})
        Me.MaskingTimingComboBox.Location = New System.Drawing.Point(135, 21)
        Me.MaskingTimingComboBox.Name = "MaskingTimingComboBox"
        Me.MaskingTimingComboBox.Size = New System.Drawing.Size(79, 21)
        Me.MaskingTimingComboBox.TabIndex = 51
        Me.MaskingTimingComboBox.Text = "SIM"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(188, 765)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(98, 34)
        Me.Button1.TabIndex = 47
        Me.Button1.Text = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'ExperimentTypeTextBox
        '
        Me.ExperimentTypeTextBox.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.ExperimentTypeTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ExperimentTypeTextBox.Location = New System.Drawing.Point(47, 789)
        Me.ExperimentTypeTextBox.Name = "ExperimentTypeTextBox"
        Me.ExperimentTypeTextBox.ReadOnly = True
        Me.ExperimentTypeTextBox.Size = New System.Drawing.Size(37, 26)
        Me.ExperimentTypeTextBox.TabIndex = 37
        Me.ExperimentTypeTextBox.Text = "GD"
        '
        'dBSPLLabel1
        '
        Me.dBSPLLabel1.AutoSize = True
        Me.dBSPLLabel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.dBSPLLabel1.Location = New System.Drawing.Point(220, 81)
        Me.dBSPLLabel1.Name = "dBSPLLabel1"
        Me.dBSPLLabel1.Size = New System.Drawing.Size(55, 18)
        Me.dBSPLLabel1.TabIndex = 12
        Me.dBSPLLabel1.Text = "dB SPL"
        '
        'HzLabel1
        '
        Me.HzLabel1.AutoSize = True
        Me.HzLabel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.HzLabel1.Location = New System.Drawing.Point(233, 39)
        Me.HzLabel1.Name = "HzLabel1"
        Me.HzLabel1.Size = New System.Drawing.Size(26, 18)
        Me.HzLabel1.TabIndex = 9
        Me.HzLabel1.Text = "Hz"
        '
        'SignalLevelTextBox
        '
        Me.SignalLevelTextBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.SignalLevelTextBox.Location = New System.Drawing.Point(155, 79)
        Me.SignalLevelTextBox.Name = "SignalLevelTextBox"
        Me.SignalLevelTextBox.Size = New System.Drawing.Size(82, 22)
        Me.SignalLevelTextBox.TabIndex = 8
        '
        'SignalFrequencyTextBox
        '
        Me.SignalFrequencyTextBox.Location = New System.Drawing.Point(155, 36)
        Me.SignalFrequencyTextBox.Name = "SignalFrequencyTextBox"
        Me.SignalFrequencyTextBox.Size = New System.Drawing.Size(82, 22)
        Me.SignalFrequencyTextBox.TabIndex = 5
        '
        'SignalLevelLabel
        '
        Me.SignalLevelLabel.AutoSize = True
        Me.SignalLevelLabel.Location = New System.Drawing.Point(7, 82)
        Me.SignalLevelLabel.MaximumSize = New System.Drawing.Size(130, 16)
        Me.SignalLevelLabel.MinimumSize = New System.Drawing.Size(130, 16)
        Me.SignalLevelLabel.Name = "SignalLevelLabel"
        Me.SignalLevelLabel.Size = New System.Drawing.Size(130, 16)
        Me.SignalLevelLabel.TabIndex = 4
        Me.SignalLevelLabel.Text = "Signal  level:"
        Me.SignalLevelLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'SignalFrequencyLabel
        '
        Me.SignalFrequencyLabel.AutoSize = True
        Me.SignalFrequencyLabel.ForeColor = System.Drawing.SystemColors.InfoText
        Me.SignalFrequencyLabel.Location = New System.Drawing.Point(24, 39)
        Me.SignalFrequencyLabel.Name = "SignalFrequencyLabel"
        Me.SignalFrequencyLabel.Size = New System.Drawing.Size(114, 16)
        Me.SignalFrequencyLabel.TabIndex = 1
        Me.SignalFrequencyLabel.Text = "Signal  frequency:"
        Me.SignalFrequencyLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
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
        Me.InitialDeviationTextBox.Location = New System.Drawing.Point(180, 40)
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
        Me.LFMaskerLabel.Location = New System.Drawing.Point(31, 17)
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
        Me.ControlButtonGroupBox.Location = New System.Drawing.Point(6, 425)
        Me.ControlButtonGroupBox.Name = "ControlButtonGroupBox"
        Me.ControlButtonGroupBox.Size = New System.Drawing.Size(640, 60)
        Me.ControlButtonGroupBox.TabIndex = 2
        Me.ControlButtonGroupBox.TabStop = False
        Me.ControlButtonGroupBox.Text = "Control buttons"
        '
        'Button2
        '
        Me.Button2.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Button2.Location = New System.Drawing.Point(5, 21)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(112, 31)
        Me.Button2.TabIndex = 4
        Me.Button2.Text = "Back"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'SaveInDtataButton
        '
        Me.SaveInDtataButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!)
        Me.SaveInDtataButton.Location = New System.Drawing.Point(296, 19)
        Me.SaveInDtataButton.Name = "SaveInDtataButton"
        Me.SaveInDtataButton.Size = New System.Drawing.Size(162, 31)
        Me.SaveInDtataButton.TabIndex = 3
        Me.SaveInDtataButton.Text = "Save input data"
        Me.SaveInDtataButton.UseVisualStyleBackColor = True
        '
        'LoadInDataButton
        '
        Me.LoadInDataButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!)
        Me.LoadInDataButton.Location = New System.Drawing.Point(122, 19)
        Me.LoadInDataButton.Name = "LoadInDataButton"
        Me.LoadInDataButton.Size = New System.Drawing.Size(168, 31)
        Me.LoadInDataButton.TabIndex = 2
        Me.LoadInDataButton.Text = "Load input data"
        Me.LoadInDataButton.UseVisualStyleBackColor = True
        '
        'StartButton
        '
        Me.StartButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!)
        Me.StartButton.Location = New System.Drawing.Point(464, 19)
        Me.StartButton.Name = "StartButton"
        Me.StartButton.Size = New System.Drawing.Size(171, 31)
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
        Me.GroupBox1.Controls.Add(Me.SignalTypeComboBox)
        Me.GroupBox1.Controls.Add(Me.SubjectTextBox)
        Me.GroupBox1.Controls.Add(Me.EarLabel)
        Me.GroupBox1.Controls.Add(Me.SubjectLabel)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(6, 2)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(300, 80)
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
        'SignalTypeComboBox
        '
        Me.SignalTypeComboBox.BackColor = System.Drawing.SystemColors.Control
        Me.SignalTypeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SignalTypeComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.SignalTypeComboBox.FormattingEnabled = True
        Me.SignalTypeComboBox.Items.AddRange(New Object() {"Noiseband", "Sine"})
        Me.SignalTypeComboBox.Location = New System.Drawing.Point(198, 42)
        Me.SignalTypeComboBox.Name = "SignalTypeComboBox"
        Me.SignalTypeComboBox.Size = New System.Drawing.Size(92, 24)
        Me.SignalTypeComboBox.TabIndex = 67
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
        Me.HelpGroupBox.Location = New System.Drawing.Point(314, 2)
        Me.HelpGroupBox.Name = "HelpGroupBox"
        Me.HelpGroupBox.Size = New System.Drawing.Size(330, 80)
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
        Me.ModulationGroupBox.Location = New System.Drawing.Point(344, 636)
        Me.ModulationGroupBox.Name = "ModulationGroupBox"
        Me.ModulationGroupBox.Size = New System.Drawing.Size(350, 153)
        Me.ModulationGroupBox.TabIndex = 6
        Me.ModulationGroupBox.TabStop = False
        Me.ModulationGroupBox.Text = "Modulation GroupBox"
        Me.ModulationGroupBox.Visible = False
        '
        'MButton1
        '
        Me.MButton1.BackColor = System.Drawing.Color.Green
        Me.MButton1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton1.ForeColor = System.Drawing.Color.Green
        Me.MButton1.Location = New System.Drawing.Point(63, 490)
        Me.MButton1.Name = "MButton1"
        Me.MButton1.Size = New System.Drawing.Size(37, 5)
        Me.MButton1.TabIndex = 54
        Me.MButton1.UseVisualStyleBackColor = False
        Me.MButton1.Visible = False
        '
        'MButton2
        '
        Me.MButton2.BackColor = System.Drawing.Color.Green
        Me.MButton2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton2.ForeColor = System.Drawing.Color.Green
        Me.MButton2.Location = New System.Drawing.Point(106, 490)
        Me.MButton2.Name = "MButton2"
        Me.MButton2.Size = New System.Drawing.Size(37, 5)
        Me.MButton2.TabIndex = 55
        Me.MButton2.UseVisualStyleBackColor = False
        Me.MButton2.Visible = False
        '
        'MButton3
        '
        Me.MButton3.BackColor = System.Drawing.Color.Green
        Me.MButton3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton3.ForeColor = System.Drawing.Color.Green
        Me.MButton3.Location = New System.Drawing.Point(153, 490)
        Me.MButton3.Name = "MButton3"
        Me.MButton3.Size = New System.Drawing.Size(37, 5)
        Me.MButton3.TabIndex = 56
        Me.MButton3.UseVisualStyleBackColor = False
        Me.MButton3.Visible = False
        '
        'MButton4
        '
        Me.MButton4.BackColor = System.Drawing.Color.Green
        Me.MButton4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton4.ForeColor = System.Drawing.Color.Green
        Me.MButton4.Location = New System.Drawing.Point(198, 491)
        Me.MButton4.Name = "MButton4"
        Me.MButton4.Size = New System.Drawing.Size(37, 5)
        Me.MButton4.TabIndex = 57
        Me.MButton4.UseVisualStyleBackColor = False
        Me.MButton4.Visible = False
        '
        'MButton5
        '
        Me.MButton5.BackColor = System.Drawing.Color.Green
        Me.MButton5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton5.ForeColor = System.Drawing.Color.Green
        Me.MButton5.Location = New System.Drawing.Point(242, 491)
        Me.MButton5.Name = "MButton5"
        Me.MButton5.Size = New System.Drawing.Size(37, 5)
        Me.MButton5.TabIndex = 58
        Me.MButton5.UseVisualStyleBackColor = False
        Me.MButton5.Visible = False
        '
        'MButton6
        '
        Me.MButton6.BackColor = System.Drawing.Color.Green
        Me.MButton6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton6.ForeColor = System.Drawing.Color.Green
        Me.MButton6.Location = New System.Drawing.Point(283, 491)
        Me.MButton6.Name = "MButton6"
        Me.MButton6.Size = New System.Drawing.Size(37, 5)
        Me.MButton6.TabIndex = 59
        Me.MButton6.UseVisualStyleBackColor = False
        Me.MButton6.Visible = False
        '
        'MButton7
        '
        Me.MButton7.BackColor = System.Drawing.Color.Green
        Me.MButton7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton7.ForeColor = System.Drawing.Color.Green
        Me.MButton7.Location = New System.Drawing.Point(326, 491)
        Me.MButton7.Name = "MButton7"
        Me.MButton7.Size = New System.Drawing.Size(37, 5)
        Me.MButton7.TabIndex = 60
        Me.MButton7.UseVisualStyleBackColor = False
        Me.MButton7.Visible = False
        '
        'MButton8
        '
        Me.MButton8.BackColor = System.Drawing.Color.Green
        Me.MButton8.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton8.ForeColor = System.Drawing.Color.Green
        Me.MButton8.Location = New System.Drawing.Point(369, 491)
        Me.MButton8.Name = "MButton8"
        Me.MButton8.Size = New System.Drawing.Size(37, 5)
        Me.MButton8.TabIndex = 61
        Me.MButton8.UseVisualStyleBackColor = False
        Me.MButton8.Visible = False
        '
        'MButton12
        '
        Me.MButton12.BackColor = System.Drawing.Color.Green
        Me.MButton12.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton12.ForeColor = System.Drawing.Color.Green
        Me.MButton12.Location = New System.Drawing.Point(542, 491)
        Me.MButton12.Name = "MButton12"
        Me.MButton12.Size = New System.Drawing.Size(37, 5)
        Me.MButton12.TabIndex = 65
        Me.MButton12.UseVisualStyleBackColor = False
        Me.MButton12.Visible = False
        '
        'MButton11
        '
        Me.MButton11.BackColor = System.Drawing.Color.Green
        Me.MButton11.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton11.ForeColor = System.Drawing.Color.Green
        Me.MButton11.Location = New System.Drawing.Point(499, 491)
        Me.MButton11.Name = "MButton11"
        Me.MButton11.Size = New System.Drawing.Size(37, 5)
        Me.MButton11.TabIndex = 64
        Me.MButton11.UseVisualStyleBackColor = False
        Me.MButton11.Visible = False
        '
        'MButton10
        '
        Me.MButton10.BackColor = System.Drawing.Color.Green
        Me.MButton10.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton10.ForeColor = System.Drawing.Color.Green
        Me.MButton10.Location = New System.Drawing.Point(456, 491)
        Me.MButton10.Name = "MButton10"
        Me.MButton10.Size = New System.Drawing.Size(37, 5)
        Me.MButton10.TabIndex = 63
        Me.MButton10.UseVisualStyleBackColor = False
        Me.MButton10.Visible = False
        '
        'MButton9
        '
        Me.MButton9.BackColor = System.Drawing.Color.Green
        Me.MButton9.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton9.ForeColor = System.Drawing.Color.Green
        Me.MButton9.Location = New System.Drawing.Point(415, 491)
        Me.MButton9.Name = "MButton9"
        Me.MButton9.Size = New System.Drawing.Size(37, 5)
        Me.MButton9.TabIndex = 62
        Me.MButton9.UseVisualStyleBackColor = False
        Me.MButton9.Visible = False
        '
        'SineSignalGroupBox
        '
        Me.SineSignalGroupBox.Controls.Add(Me.dBSPLLabel1)
        Me.SineSignalGroupBox.Controls.Add(Me.SignalFrequencyLabel)
        Me.SineSignalGroupBox.Controls.Add(Me.SignalLevelTextBox)
        Me.SineSignalGroupBox.Controls.Add(Me.SignalLevelLabel)
        Me.SineSignalGroupBox.Controls.Add(Me.HzLabel1)
        Me.SineSignalGroupBox.Controls.Add(Me.SignalFrequencyTextBox)
        Me.SineSignalGroupBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.SineSignalGroupBox.Location = New System.Drawing.Point(670, 130)
        Me.SineSignalGroupBox.Name = "SineSignalGroupBox"
        Me.SineSignalGroupBox.Size = New System.Drawing.Size(290, 160)
        Me.SineSignalGroupBox.TabIndex = 66
        Me.SineSignalGroupBox.TabStop = False
        Me.SineSignalGroupBox.Text = "Sinusoidal signal"
        '
        'Trial
        '
        Me.AccessibleRole = System.Windows.Forms.AccessibleRole.Sound
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ClientSize = New System.Drawing.Size(654, 501)
        Me.ControlBox = False
        Me.Controls.Add(Me.SineSignalGroupBox)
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
        Me.Controls.Add(Me.ModulationGroupBox)
        Me.Controls.Add(Me.HelpGroupBox)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.MaskingTypeTimingGroupBox)
        Me.Controls.Add(Me.ControlButtonGroupBox)
        Me.Controls.Add(Me.ExperimentTypeTextBox)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.SignalGroupBox)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.RLRTextBox)
        Me.Controls.Add(Me.RLRLabel)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(550, 100)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(660, 530)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(660, 530)
        Me.Name = "Trial"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Gap detection: Single  run  setup"
        Me.TopMost = True
        Me.SignalGroupBox.ResumeLayout(False)
        Me.SignalGroupBox.PerformLayout()
        Me.NBGroupBox.ResumeLayout(False)
        Me.NBGroupBox.PerformLayout()
        Me.AdditionalNoiseGroupBox.ResumeLayout(False)
        Me.AdditionalNoiseGroupBox.PerformLayout()
        Me.MethodGroupBox.ResumeLayout(False)
        Me.MethodGroupBox.PerformLayout()
        Me.MaskingTypeTimingGroupBox.ResumeLayout(False)
        Me.MaskingTypeTimingGroupBox.PerformLayout()
        Me.ControlButtonGroupBox.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.HelpGroupBox.ResumeLayout(False)
        Me.HelpGroupBox.PerformLayout()
        Me.ModulationGroupBox.ResumeLayout(False)
        Me.ModulationGroupBox.PerformLayout()
        Me.SineSignalGroupBox.ResumeLayout(False)
        Me.SineSignalGroupBox.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
