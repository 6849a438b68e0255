Partial Class NewFlankers
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(NewFlankers))
        Me.GoBackButton = New System.Windows.Forms.Button
        Me.FlankerTypeLabel = New System.Windows.Forms.Label
        Me.FlankerFrequencyLabel = New System.Windows.Forms.Label
        Me.FlankerBandwidthLabel = New System.Windows.Forms.Label
        Me.FlankerLevelLabel = New System.Windows.Forms.Label
        Me.FlankerModulationRateLabel = New System.Windows.Forms.Label
        Me.FlankerAMDepthLabel = New System.Windows.Forms.Label
        Me.FlankerFMDeviationLabel = New System.Windows.Forms.Label
        Me.FlankerAMFMPhaseShiftLabel = New System.Windows.Forms.Label
        Me.Flanker1GroupBox = New System.Windows.Forms.GroupBox
        Me.Flanker1AMFMPhaseShiftTextBox = New System.Windows.Forms.TextBox
        Me.Flanker1FMDeviationTextBox = New System.Windows.Forms.TextBox
        Me.Flanker1AMDepthTextBox = New System.Windows.Forms.TextBox
        Me.Flanker1ModulationRateTextBox = New System.Windows.Forms.TextBox
        Me.Flanker1LevelTextBox = New System.Windows.Forms.TextBox
        Me.Flanker1BandwidthTextBox = New System.Windows.Forms.TextBox
        Me.Flanker1FrequencyTextBox = New System.Windows.Forms.TextBox
        Me.Flanker1TypeTextBox = New System.Windows.Forms.TextBox
        Me.Flanker2GroupBox = New System.Windows.Forms.GroupBox
        Me.Flanker2AMFMPhaseShiftTextBox = New System.Windows.Forms.TextBox
        Me.Flanker2FMDeviationTextBox = New System.Windows.Forms.TextBox
        Me.Flanker2AMDepthTextBox = New System.Windows.Forms.TextBox
        Me.Flanker2ModulationRateTextBox = New System.Windows.Forms.TextBox
        Me.Flanker2LevelTextBox = New System.Windows.Forms.TextBox
        Me.Flanker2BandwidthTextBox = New System.Windows.Forms.TextBox
        Me.Flanker2FrequencyTextBox = New System.Windows.Forms.TextBox
        Me.Flanker2TypeTextBox = New System.Windows.Forms.TextBox
        Me.Flanker3GroupBox = New System.Windows.Forms.GroupBox
        Me.Flanker3AMFMPhaseShiftTextBox = New System.Windows.Forms.TextBox
        Me.Flanker3FMDeviationTextBox = New System.Windows.Forms.TextBox
        Me.Flanker3AMDepthTextBox = New System.Windows.Forms.TextBox
        Me.Flanker3ModulationRateTextBox = New System.Windows.Forms.TextBox
        Me.Flanker3LevelTextBox = New System.Windows.Forms.TextBox
        Me.Flanker3BandwidthTextBox = New System.Windows.Forms.TextBox
        Me.Flanker3FrequencyTextBox = New System.Windows.Forms.TextBox
        Me.Flanker3TypeTextBox = New System.Windows.Forms.TextBox
        Me.Flanker4GroupBox = New System.Windows.Forms.GroupBox
        Me.Flanker4AMFMPhaseShiftTextBox = New System.Windows.Forms.TextBox
        Me.Flanker4FMDeviationTextBox = New System.Windows.Forms.TextBox
        Me.Flanker4AMDepthTextBox = New System.Windows.Forms.TextBox
        Me.Flanker4ModulationRateTextBox = New System.Windows.Forms.TextBox
        Me.Flanker4LevelTextBox = New System.Windows.Forms.TextBox
        Me.Flanker4BandwidthTextBox = New System.Windows.Forms.TextBox
        Me.Flanker4FrequencyTextBox = New System.Windows.Forms.TextBox
        Me.Flanker4TypeTextBox = New System.Windows.Forms.TextBox
        Me.NewFlankerHelpLabel = New System.Windows.Forms.Label
        Me.MDIHelpGroupBox = New System.Windows.Forms.GroupBox
        Me.LoadFlankersButton = New System.Windows.Forms.Button
        Me.Flanker3ModulationTypeTextBox = New System.Windows.Forms.TextBox
        Me.FlankerModulationTypeLabel = New System.Windows.Forms.Label
        Me.Flanker2ModulationTypeTextBox = New System.Windows.Forms.TextBox
        Me.Flanker4ModulationTypeTextBox = New System.Windows.Forms.TextBox
        Me.Flanker1ModulationTypeTextBox = New System.Windows.Forms.TextBox
        Me.Flanker1GroupBox.SuspendLayout()
        Me.Flanker2GroupBox.SuspendLayout()
        Me.Flanker3GroupBox.SuspendLayout()
        Me.Flanker4GroupBox.SuspendLayout()
        Me.MDIHelpGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'GoBackButton
        '
        Me.GoBackButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.GoBackButton.Location = New System.Drawing.Point(9, 354)
        Me.GoBackButton.Name = "GoBackButton"
        Me.GoBackButton.Size = New System.Drawing.Size(136, 31)
        Me.GoBackButton.TabIndex = 0
        Me.GoBackButton.Text = "Go Back/Save"
        Me.GoBackButton.UseVisualStyleBackColor = True
        '
        'FlankerTypeLabel
        '
        Me.FlankerTypeLabel.AutoSize = True
        Me.FlankerTypeLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.FlankerTypeLabel.Location = New System.Drawing.Point(81, 124)
        Me.FlankerTypeLabel.Name = "FlankerTypeLabel"
        Me.FlankerTypeLabel.Size = New System.Drawing.Size(88, 16)
        Me.FlankerTypeLabel.TabIndex = 1
        Me.FlankerTypeLabel.Text = "Flanker Type"
        '
        'FlankerFrequencyLabel
        '
        Me.FlankerFrequencyLabel.AutoSize = True
        Me.FlankerFrequencyLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.FlankerFrequencyLabel.Location = New System.Drawing.Point(24, 152)
        Me.FlankerFrequencyLabel.Name = "FlankerFrequencyLabel"
        Me.FlankerFrequencyLabel.Size = New System.Drawing.Size(144, 16)
        Me.FlankerFrequencyLabel.TabIndex = 2
        Me.FlankerFrequencyLabel.Text = "(Centre) Frequency, Hz"
        '
        'FlankerBandwidthLabel
        '
        Me.FlankerBandwidthLabel.AutoSize = True
        Me.FlankerBandwidthLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.FlankerBandwidthLabel.Location = New System.Drawing.Point(74, 180)
        Me.FlankerBandwidthLabel.Name = "FlankerBandwidthLabel"
        Me.FlankerBandwidthLabel.Size = New System.Drawing.Size(92, 16)
        Me.FlankerBandwidthLabel.TabIndex = 3
        Me.FlankerBandwidthLabel.Text = "Bandwidth, Hz"
        '
        'FlankerLevelLabel
        '
        Me.FlankerLevelLabel.AutoSize = True
        Me.FlankerLevelLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.FlankerLevelLabel.Location = New System.Drawing.Point(102, 208)
        Me.FlankerLevelLabel.Name = "FlankerLevelLabel"
        Me.FlankerLevelLabel.Size = New System.Drawing.Size(64, 16)
        Me.FlankerLevelLabel.TabIndex = 4
        Me.FlankerLevelLabel.Text = "Level, dB"
        '
        'FlankerModulationRateLabel
        '
        Me.FlankerModulationRateLabel.AutoSize = True
        Me.FlankerModulationRateLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.FlankerModulationRateLabel.Location = New System.Drawing.Point(38, 239)
        Me.FlankerModulationRateLabel.Name = "FlankerModulationRateLabel"
        Me.FlankerModulationRateLabel.Size = New System.Drawing.Size(128, 16)
        Me.FlankerModulationRateLabel.TabIndex = 6
        Me.FlankerModulationRateLabel.Text = "Modulation Rate, Hz"
        '
        'FlankerAMDepthLabel
        '
        Me.FlankerAMDepthLabel.AutoSize = True
        Me.FlankerAMDepthLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.FlankerAMDepthLabel.Location = New System.Drawing.Point(62, 267)
        Me.FlankerAMDepthLabel.Name = "FlankerAMDepthLabel"
        Me.FlankerAMDepthLabel.Size = New System.Drawing.Size(104, 16)
        Me.FlankerAMDepthLabel.TabIndex = 7
        Me.FlankerAMDepthLabel.Text = "AM Depth, (0...1)"
        '
        'FlankerFMDeviationLabel
        '
        Me.FlankerFMDeviationLabel.AutoSize = True
        Me.FlankerFMDeviationLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.FlankerFMDeviationLabel.Location = New System.Drawing.Point(57, 295)
        Me.FlankerFMDeviationLabel.Name = "FlankerFMDeviationLabel"
        Me.FlankerFMDeviationLabel.Size = New System.Drawing.Size(109, 16)
        Me.FlankerFMDeviationLabel.TabIndex = 8
        Me.FlankerFMDeviationLabel.Text = "FM Deviation, Hz"
        '
        'FlankerAMFMPhaseShiftLabel
        '
        Me.FlankerAMFMPhaseShiftLabel.AutoSize = True
        Me.FlankerAMFMPhaseShiftLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.FlankerAMFMPhaseShiftLabel.Location = New System.Drawing.Point(6, 322)
        Me.FlankerAMFMPhaseShiftLabel.Name = "FlankerAMFMPhaseShiftLabel"
        Me.FlankerAMFMPhaseShiftLabel.Size = New System.Drawing.Size(163, 16)
        Me.FlankerAMFMPhaseShiftLabel.TabIndex = 9
        Me.FlankerAMFMPhaseShiftLabel.Text = "AM/FM Phase Shift (degs)"
        '
        'Flanker1GroupBox
        '
        Me.Flanker1GroupBox.Controls.Add(Me.Flanker1AMFMPhaseShiftTextBox)
        Me.Flanker1GroupBox.Controls.Add(Me.Flanker1FMDeviationTextBox)
        Me.Flanker1GroupBox.Controls.Add(Me.Flanker1AMDepthTextBox)
        Me.Flanker1GroupBox.Controls.Add(Me.Flanker1ModulationRateTextBox)
        Me.Flanker1GroupBox.Controls.Add(Me.Flanker1LevelTextBox)
        Me.Flanker1GroupBox.Controls.Add(Me.Flanker1BandwidthTextBox)
        Me.Flanker1GroupBox.Controls.Add(Me.Flanker1FrequencyTextBox)
        Me.Flanker1GroupBox.Controls.Add(Me.Flanker1TypeTextBox)
        Me.Flanker1GroupBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Flanker1GroupBox.Location = New System.Drawing.Point(170, 98)
        Me.Flanker1GroupBox.Name = "Flanker1GroupBox"
        Me.Flanker1GroupBox.Size = New System.Drawing.Size(80, 250)
        Me.Flanker1GroupBox.TabIndex = 10
        Me.Flanker1GroupBox.TabStop = False
        Me.Flanker1GroupBox.Text = "Flanker 1"
        '
        'Flanker1AMFMPhaseShiftTextBox
        '
        Me.Flanker1AMFMPhaseShiftTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.Flanker1AMFMPhaseShiftTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Flanker1AMFMPhaseShiftTextBox.Location = New System.Drawing.Point(14, 218)
        Me.Flanker1AMFMPhaseShiftTextBox.Name = "Flanker1AMFMPhaseShiftTextBox"
        Me.Flanker1AMFMPhaseShiftTextBox.Size = New System.Drawing.Size(60, 22)
        Me.Flanker1AMFMPhaseShiftTextBox.TabIndex = 8
        Me.Flanker1AMFMPhaseShiftTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Flanker1FMDeviationTextBox
        '
        Me.Flanker1FMDeviationTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.Flanker1FMDeviationTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Flanker1FMDeviationTextBox.Location = New System.Drawing.Point(14, 190)
        Me.Flanker1FMDeviationTextBox.Name = "Flanker1FMDeviationTextBox"
        Me.Flanker1FMDeviationTextBox.Size = New System.Drawing.Size(60, 22)
        Me.Flanker1FMDeviationTextBox.TabIndex = 7
        Me.Flanker1FMDeviationTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Flanker1AMDepthTextBox
        '
        Me.Flanker1AMDepthTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.Flanker1AMDepthTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Flanker1AMDepthTextBox.Location = New System.Drawing.Point(14, 162)
        Me.Flanker1AMDepthTextBox.Name = "Flanker1AMDepthTextBox"
        Me.Flanker1AMDepthTextBox.Size = New System.Drawing.Size(60, 22)
        Me.Flanker1AMDepthTextBox.TabIndex = 6
        Me.Flanker1AMDepthTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Flanker1ModulationRateTextBox
        '
        Me.Flanker1ModulationRateTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.Flanker1ModulationRateTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Flanker1ModulationRateTextBox.Location = New System.Drawing.Point(14, 134)
        Me.Flanker1ModulationRateTextBox.Name = "Flanker1ModulationRateTextBox"
        Me.Flanker1ModulationRateTextBox.Size = New System.Drawing.Size(60, 22)
        Me.Flanker1ModulationRateTextBox.TabIndex = 5
        Me.Flanker1ModulationRateTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Flanker1LevelTextBox
        '
        Me.Flanker1LevelTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.Flanker1LevelTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Flanker1LevelTextBox.Location = New System.Drawing.Point(14, 103)
        Me.Flanker1LevelTextBox.Name = "Flanker1LevelTextBox"
        Me.Flanker1LevelTextBox.Size = New System.Drawing.Size(60, 22)
        Me.Flanker1LevelTextBox.TabIndex = 3
        Me.Flanker1LevelTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Flanker1BandwidthTextBox
        '
        Me.Flanker1BandwidthTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.Flanker1BandwidthTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Flanker1BandwidthTextBox.Location = New System.Drawing.Point(14, 75)
        Me.Flanker1BandwidthTextBox.Name = "Flanker1BandwidthTextBox"
        Me.Flanker1BandwidthTextBox.Size = New System.Drawing.Size(60, 22)
        Me.Flanker1BandwidthTextBox.TabIndex = 2
        Me.Flanker1BandwidthTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Flanker1FrequencyTextBox
        '
        Me.Flanker1FrequencyTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.Flanker1FrequencyTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Flanker1FrequencyTextBox.Location = New System.Drawing.Point(14, 47)
        Me.Flanker1FrequencyTextBox.Name = "Flanker1FrequencyTextBox"
        Me.Flanker1FrequencyTextBox.Size = New System.Drawing.Size(60, 22)
        Me.Flanker1FrequencyTextBox.TabIndex = 1
        Me.Flanker1FrequencyTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Flanker1TypeTextBox
        '
        Me.Flanker1TypeTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.Flanker1TypeTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Flanker1TypeTextBox.Location = New System.Drawing.Point(14, 19)
        Me.Flanker1TypeTextBox.Name = "Flanker1TypeTextBox"
        Me.Flanker1TypeTextBox.Size = New System.Drawing.Size(60, 22)
        Me.Flanker1TypeTextBox.TabIndex = 0
        Me.Flanker1TypeTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Flanker2GroupBox
        '
        Me.Flanker2GroupBox.Controls.Add(Me.Flanker2AMFMPhaseShiftTextBox)
        Me.Flanker2GroupBox.Controls.Add(Me.Flanker2FMDeviationTextBox)
        Me.Flanker2GroupBox.Controls.Add(Me.Flanker2AMDepthTextBox)
        Me.Flanker2GroupBox.Controls.Add(Me.Flanker2ModulationRateTextBox)
        Me.Flanker2GroupBox.Controls.Add(Me.Flanker2LevelTextBox)
        Me.Flanker2GroupBox.Controls.Add(Me.Flanker2BandwidthTextBox)
        Me.Flanker2GroupBox.Controls.Add(Me.Flanker2FrequencyTextBox)
        Me.Flanker2GroupBox.Controls.Add(Me.Flanker2TypeTextBox)
        Me.Flanker2GroupBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Flanker2GroupBox.Location = New System.Drawing.Point(250, 98)
        Me.Flanker2GroupBox.Name = "Flanker2GroupBox"
        Me.Flanker2GroupBox.Size = New System.Drawing.Size(80, 250)
        Me.Flanker2GroupBox.TabIndex = 11
        Me.Flanker2GroupBox.TabStop = False
        Me.Flanker2GroupBox.Text = "Flanker 2"
        '
        'Flanker2AMFMPhaseShiftTextBox
        '
        Me.Flanker2AMFMPhaseShiftTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.Flanker2AMFMPhaseShiftTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Flanker2AMFMPhaseShiftTextBox.Location = New System.Drawing.Point(8, 218)
        Me.Flanker2AMFMPhaseShiftTextBox.Name = "Flanker2AMFMPhaseShiftTextBox"
        Me.Flanker2AMFMPhaseShiftTextBox.Size = New System.Drawing.Size(60, 22)
        Me.Flanker2AMFMPhaseShiftTextBox.TabIndex = 8
        Me.Flanker2AMFMPhaseShiftTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Flanker2FMDeviationTextBox
        '
        Me.Flanker2FMDeviationTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.Flanker2FMDeviationTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Flanker2FMDeviationTextBox.Location = New System.Drawing.Point(8, 190)
        Me.Flanker2FMDeviationTextBox.Name = "Flanker2FMDeviationTextBox"
        Me.Flanker2FMDeviationTextBox.Size = New System.Drawing.Size(60, 22)
        Me.Flanker2FMDeviationTextBox.TabIndex = 7
        Me.Flanker2FMDeviationTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Flanker2AMDepthTextBox
        '
        Me.Flanker2AMDepthTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.Flanker2AMDepthTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Flanker2AMDepthTextBox.Location = New System.Drawing.Point(8, 162)
        Me.Flanker2AMDepthTextBox.Name = "Flanker2AMDepthTextBox"
        Me.Flanker2AMDepthTextBox.Size = New System.Drawing.Size(60, 22)
        Me.Flanker2AMDepthTextBox.TabIndex = 6
        Me.Flanker2AMDepthTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Flanker2ModulationRateTextBox
        '
        Me.Flanker2ModulationRateTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.Flanker2ModulationRateTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Flanker2ModulationRateTextBox.Location = New System.Drawing.Point(8, 134)
        Me.Flanker2ModulationRateTextBox.Name = "Flanker2ModulationRateTextBox"
        Me.Flanker2ModulationRateTextBox.Size = New System.Drawing.Size(60, 22)
        Me.Flanker2ModulationRateTextBox.TabIndex = 5
        Me.Flanker2ModulationRateTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Flanker2LevelTextBox
        '
        Me.Flanker2LevelTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.Flanker2LevelTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Flanker2LevelTextBox.Location = New System.Drawing.Point(8, 103)
        Me.Flanker2LevelTextBox.Name = "Flanker2LevelTextBox"
        Me.Flanker2LevelTextBox.Size = New System.Drawing.Size(60, 22)
        Me.Flanker2LevelTextBox.TabIndex = 3
        Me.Flanker2LevelTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Flanker2BandwidthTextBox
        '
        Me.Flanker2BandwidthTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.Flanker2BandwidthTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Flanker2BandwidthTextBox.Location = New System.Drawing.Point(8, 75)
        Me.Flanker2BandwidthTextBox.Name = "Flanker2BandwidthTextBox"
        Me.Flanker2BandwidthTextBox.Size = New System.Drawing.Size(60, 22)
        Me.Flanker2BandwidthTextBox.TabIndex = 2
        Me.Flanker2BandwidthTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Flanker2FrequencyTextBox
        '
        Me.Flanker2FrequencyTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.Flanker2FrequencyTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Flanker2FrequencyTextBox.Location = New System.Drawing.Point(8, 47)
        Me.Flanker2FrequencyTextBox.Name = "Flanker2FrequencyTextBox"
        Me.Flanker2FrequencyTextBox.Size = New System.Drawing.Size(60, 22)
        Me.Flanker2FrequencyTextBox.TabIndex = 1
        Me.Flanker2FrequencyTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Flanker2TypeTextBox
        '
        Me.Flanker2TypeTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.Flanker2TypeTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Flanker2TypeTextBox.Location = New System.Drawing.Point(8, 19)
        Me.Flanker2TypeTextBox.Name = "Flanker2TypeTextBox"
        Me.Flanker2TypeTextBox.Size = New System.Drawing.Size(60, 22)
        Me.Flanker2TypeTextBox.TabIndex = 0
        Me.Flanker2TypeTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Flanker3GroupBox
        '
        Me.Flanker3GroupBox.Controls.Add(Me.Flanker3AMFMPhaseShiftTextBox)
        Me.Flanker3GroupBox.Controls.Add(Me.Flanker3FMDeviationTextBox)
        Me.Flanker3GroupBox.Controls.Add(Me.Flanker3AMDepthTextBox)
        Me.Flanker3GroupBox.Controls.Add(Me.Flanker3ModulationRateTextBox)
        Me.Flanker3GroupBox.Controls.Add(Me.Flanker3LevelTextBox)
        Me.Flanker3GroupBox.Controls.Add(Me.Flanker3BandwidthTextBox)
        Me.Flanker3GroupBox.Controls.Add(Me.Flanker3FrequencyTextBox)
        Me.Flanker3GroupBox.Controls.Add(Me.Flanker3TypeTextBox)
        Me.Flanker3GroupBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Flanker3GroupBox.Location = New System.Drawing.Point(330, 98)
        Me.Flanker3GroupBox.Name = "Flanker3GroupBox"
        Me.Flanker3GroupBox.Size = New System.Drawing.Size(80, 250)
        Me.Flanker3GroupBox.TabIndex = 12
        Me.Flanker3GroupBox.TabStop = False
        Me.Flanker3GroupBox.Text = "Flanker 3"
        '
        'Flanker3AMFMPhaseShiftTextBox
        '
        Me.Flanker3AMFMPhaseShiftTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.Flanker3AMFMPhaseShiftTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Flanker3AMFMPhaseShiftTextBox.Location = New System.Drawing.Point(8, 218)
        Me.Flanker3AMFMPhaseShiftTextBox.Name = "Flanker3AMFMPhaseShiftTextBox"
        Me.Flanker3AMFMPhaseShiftTextBox.Size = New System.Drawing.Size(60, 22)
        Me.Flanker3AMFMPhaseShiftTextBox.TabIndex = 8
        Me.Flanker3AMFMPhaseShiftTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Flanker3FMDeviationTextBox
        '
        Me.Flanker3FMDeviationTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.Flanker3FMDeviationTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Flanker3FMDeviationTextBox.Location = New System.Drawing.Point(8, 190)
        Me.Flanker3FMDeviationTextBox.Name = "Flanker3FMDeviationTextBox"
        Me.Flanker3FMDeviationTextBox.Size = New System.Drawing.Size(60, 22)
        Me.Flanker3FMDeviationTextBox.TabIndex = 7
        Me.Flanker3FMDeviationTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Flanker3AMDepthTextBox
        '
        Me.Flanker3AMDepthTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.Flanker3AMDepthTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Flanker3AMDepthTextBox.Location = New System.Drawing.Point(8, 162)
        Me.Flanker3AMDepthTextBox.Name = "Flanker3AMDepthTextBox"
        Me.Flanker3AMDepthTextBox.Size = New System.Drawing.Size(60, 22)
        Me.Flanker3AMDepthTextBox.TabIndex = 6
        Me.Flanker3AMDepthTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Flanker3ModulationRateTextBox
        '
        Me.Flanker3ModulationRateTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.Flanker3ModulationRateTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Flanker3ModulationRateTextBox.Location = New System.Drawing.Point(8, 134)
        Me.Flanker3ModulationRateTextBox.Name = "Flanker3ModulationRateTextBox"
        Me.Flanker3ModulationRateTextBox.Size = New System.Drawing.Size(60, 22)
        Me.Flanker3ModulationRateTextBox.TabIndex = 5
        Me.Flanker3ModulationRateTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Flanker3LevelTextBox
        '
        Me.Flanker3LevelTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.Flanker3LevelTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Flanker3LevelTextBox.Location = New System.Drawing.Point(8, 103)
        Me.Flanker3LevelTextBox.Name = "Flanker3LevelTextBox"
        Me.Flanker3LevelTextBox.Size = New System.Drawing.Size(60, 22)
        Me.Flanker3LevelTextBox.TabIndex = 3
        Me.Flanker3LevelTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Flanker3BandwidthTextBox
        '
        Me.Flanker3BandwidthTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.Flanker3BandwidthTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Flanker3BandwidthTextBox.Location = New System.Drawing.Point(8, 75)
        Me.Flanker3BandwidthTextBox.Name = "Flanker3BandwidthTextBox"
        Me.Flanker3BandwidthTextBox.Size = New System.Drawing.Size(60, 22)
        Me.Flanker3BandwidthTextBox.TabIndex = 2
        Me.Flanker3BandwidthTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Flanker3FrequencyTextBox
        '
        Me.Flanker3FrequencyTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.Flanker3FrequencyTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Flanker3FrequencyTextBox.Location = New System.Drawing.Point(8, 47)
        Me.Flanker3FrequencyTextBox.Name = "Flanker3FrequencyTextBox"
        Me.Flanker3FrequencyTextBox.Size = New System.Drawing.Size(60, 22)
        Me.Flanker3FrequencyTextBox.TabIndex = 1
        Me.Flanker3FrequencyTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Flanker3TypeTextBox
        '
        Me.Flanker3TypeTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.Flanker3TypeTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Flanker3TypeTextBox.Location = New System.Drawing.Point(8, 19)
        Me.Flanker3TypeTextBox.Name = "Flanker3TypeTextBox"
        Me.Flanker3TypeTextBox.Size = New System.Drawing.Size(60, 22)
        Me.Flanker3TypeTextBox.TabIndex = 0
        Me.Flanker3TypeTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Flanker4GroupBox
        '
        Me.Flanker4GroupBox.Controls.Add(Me.Flanker4AMFMPhaseShiftTextBox)
        Me.Flanker4GroupBox.Controls.Add(Me.Flanker4FMDeviationTextBox)
        Me.Flanker4GroupBox.Controls.Add(Me.Flanker4AMDepthTextBox)
        Me.Flanker4GroupBox.Controls.Add(Me.Flanker4ModulationRateTextBox)
        Me.Flanker4GroupBox.Controls.Add(Me.Flanker4LevelTextBox)
        Me.Flanker4GroupBox.Controls.Add(Me.Flanker4BandwidthTextBox)
        Me.Flanker4GroupBox.Controls.Add(Me.Flanker4FrequencyTextBox)
        Me.Flanker4GroupBox.Controls.Add(Me.Flanker4TypeTextBox)
        Me.Flanker4GroupBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Flanker4GroupBox.Location = New System.Drawing.Point(404, 98)
        Me.Flanker4GroupBox.Name = "Flanker4GroupBox"
        Me.Flanker4GroupBox.Size = New System.Drawing.Size(80, 250)
        Me.Flanker4GroupBox.TabIndex = 13
        Me.Flanker4GroupBox.TabStop = False
        Me.Flanker4GroupBox.Text = "Flanker 4"
        '
        'Flanker4AMFMPhaseShiftTextBox
        '
        Me.Flanker4AMFMPhaseShiftTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.Flanker4AMFMPhaseShiftTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Flanker4AMFMPhaseShiftTextBox.Location = New System.Drawing.Point(8, 218)
        Me.Flanker4AMFMPhaseShiftTextBox.Name = "Flanker4AMFMPhaseShiftTextBox"
        Me.Flanker4AMFMPhaseShiftTextBox.Size = New System.Drawing.Size(60, 22)
        Me.Flanker4AMFMPhaseShiftTextBox.TabIndex = 8
        Me.Flanker4AMFMPhaseShiftTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Flanker4FMDeviationTextBox
        '
        Me.Flanker4FMDeviationTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.Flanker4FMDeviationTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Flanker4FMDeviationTextBox.Location = New System.Drawing.Point(8, 190)
        Me.Flanker4FMDeviationTextBox.Name = "Flanker4FMDeviationTextBox"
        Me.Flanker4FMDeviationTextBox.Size = New System.Drawing.Size(60, 22)
        Me.Flanker4FMDeviationTextBox.TabIndex = 7
        Me.Flanker4FMDeviationTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Flanker4AMDepthTextBox
        '
        Me.Flanker4AMDepthTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.Flanker4AMDepthTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Flanker4AMDepthTextBox.Location = New System.Drawing.Point(8, 162)
        Me.Flanker4AMDepthTextBox.Name = "Flanker4AMDepthTextBox"
        Me.Flanker4AMDepthTextBox.Size = New System.Drawing.Size(60, 22)
        Me.Flanker4AMDepthTextBox.TabIndex = 6
        Me.Flanker4AMDepthTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Flanker4ModulationRateTextBox
        '
        Me.Flanker4ModulationRateTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.Flanker4ModulationRateTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Flanker4ModulationRateTextBox.Location = New System.Drawing.Point(8, 134)
        Me.Flanker4ModulationRateTextBox.Name = "Flanker4ModulationRateTextBox"
        Me.Flanker4ModulationRateTextBox.Size = New System.Drawing.Size(60, 22)
        Me.Flanker4ModulationRateTextBox.TabIndex = 5
        Me.Flanker4ModulationRateTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Flanker4LevelTextBox
        '
        Me.Flanker4LevelTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.Flanker4LevelTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Flanker4LevelTextBox.Location = New System.Drawing.Point(8, 103)
        Me.Flanker4LevelTextBox.Name = "Flanker4LevelTextBox"
        Me.Flanker4LevelTextBox.Size = New System.Drawing.Size(60, 22)
        Me.Flanker4LevelTextBox.TabIndex = 3
        Me.Flanker4LevelTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Flanker4BandwidthTextBox
        '
        Me.Flanker4BandwidthTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.Flanker4BandwidthTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Flanker4BandwidthTextBox.Location = New System.Drawing.Point(8, 75)
        Me.Flanker4BandwidthTextBox.Name = "Flanker4BandwidthTextBox"
        Me.Flanker4BandwidthTextBox.Size = New System.Drawing.Size(60, 22)
        Me.Flanker4BandwidthTextBox.TabIndex = 2
        Me.Flanker4BandwidthTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Flanker4FrequencyTextBox
        '
        Me.Flanker4FrequencyTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.Flanker4FrequencyTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Flanker4FrequencyTextBox.Location = New System.Drawing.Point(8, 47)
        Me.Flanker4FrequencyTextBox.Name = "Flanker4FrequencyTextBox"
        Me.Flanker4FrequencyTextBox.Size = New System.Drawing.Size(60, 22)
        Me.Flanker4FrequencyTextBox.TabIndex = 1
        Me.Flanker4FrequencyTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Flanker4TypeTextBox
        '
        Me.Flanker4TypeTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.Flanker4TypeTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Flanker4TypeTextBox.Location = New System.Drawing.Point(8, 19)
        Me.Flanker4TypeTextBox.Name = "Flanker4TypeTextBox"
        Me.Flanker4TypeTextBox.Size = New System.Drawing.Size(60, 22)
        Me.Flanker4TypeTextBox.TabIndex = 0
        Me.Flanker4TypeTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'NewFlankerHelpLabel
        '
        Me.NewFlankerHelpLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.NewFlankerHelpLabel.Location = New System.Drawing.Point(5, 16)
        Me.NewFlankerHelpLabel.Name = "NewFlankerHelpLabel"
        Me.NewFlankerHelpLabel.Size = New System.Drawing.Size(235, 76)
        Me.NewFlankerHelpLabel.TabIndex = 14
        '
        'MDIHelpGroupBox
        '
        Me.MDIHelpGroupBox.Controls.Add(Me.NewFlankerHelpLabel)
        Me.MDIHelpGroupBox.Location = New System.Drawing.Point(4, 0)
        Me.MDIHelpGroupBox.Name = "MDIHelpGroupBox"
        Me.MDIHelpGroupBox.Size = New System.Drawing.Size(246, 96)
        Me.MDIHelpGroupBox.TabIndex = 15
        Me.MDIHelpGroupBox.TabStop = False
        Me.MDIHelpGroupBox.Text = "Flanker(s)"
        '
        'LoadFlankersButton
        '
        Me.LoadFlankersButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LoadFlankersButton.Location = New System.Drawing.Point(155, 354)
        Me.LoadFlankersButton.Name = "LoadFlankersButton"
        Me.LoadFlankersButton.Size = New System.Drawing.Size(96, 31)
        Me.LoadFlankersButton.TabIndex = 16
        Me.LoadFlankersButton.Text = "Load"
        Me.LoadFlankersButton.UseVisualStyleBackColor = True
        '
        'Flanker3ModulationTypeTextBox
        '
        Me.Flanker3ModulationTypeTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.Flanker3ModulationTypeTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Flanker3ModulationTypeTextBox.Location = New System.Drawing.Point(270, 49)
        Me.Flanker3ModulationTypeTextBox.Name = "Flanker3ModulationTypeTextBox"
        Me.Flanker3ModulationTypeTextBox.Size = New System.Drawing.Size(60, 22)
        Me.Flanker3ModulationTypeTextBox.TabIndex = 4
        Me.Flanker3ModulationTypeTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.Flanker3ModulationTypeTextBox.Visible = False
        '
        'FlankerModulationTypeLabel
        '
        Me.FlankerModulationTypeLabel.AutoSize = True
        Me.FlankerModulationTypeLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.FlankerModulationTypeLabel.Location = New System.Drawing.Point(256, 16)
        Me.FlankerModulationTypeLabel.Name = "FlankerModulationTypeLabel"
        Me.FlankerModulationTypeLabel.Size = New System.Drawing.Size(109, 16)
        Me.FlankerModulationTypeLabel.TabIndex = 5
        Me.FlankerModulationTypeLabel.Text = "Modulation Type"
        Me.FlankerModulationTypeLabel.Visible = False
        '
        'Flanker2ModulationTypeTextBox
        '
        Me.Flanker2ModulationTypeTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.Flanker2ModulationTypeTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Flanker2ModulationTypeTextBox.Location = New System.Drawing.Point(437, 12)
        Me.Flanker2ModulationTypeTextBox.Name = "Flanker2ModulationTypeTextBox"
        Me.Flanker2ModulationTypeTextBox.Size = New System.Drawing.Size(60, 22)
        Me.Flanker2ModulationTypeTextBox.TabIndex = 4
        Me.Flanker2ModulationTypeTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.Flanker2ModulationTypeTextBox.Visible = False
        '
        'Flanker4ModulationTypeTextBox
        '
        Me.Flanker4ModulationTypeTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.Flanker4ModulationTypeTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Flanker4ModulationTypeTextBox.Location = New System.Drawing.Point(371, 49)
        Me.Flanker4ModulationTypeTextBox.Name = "Flanker4ModulationTypeTextBox"
        Me.Flanker4ModulationTypeTextBox.Size = New System.Drawing.Size(60, 22)
        Me.Flanker4ModulationTypeTextBox.TabIndex = 4
        Me.Flanker4ModulationTypeTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.Flanker4ModulationTypeTextBox.Visible = False
        '
        'Flanker1ModulationTypeTextBox
        '
        Me.Flanker1ModulationTypeTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.Flanker1ModulationTypeTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Flanker1ModulationTypeTextBox.Location = New System.Drawing.Point(371, 12)
        Me.Flanker1ModulationTypeTextBox.Name = "Flanker1ModulationTypeTextBox"
        Me.Flanker1ModulationTypeTextBox.Size = New System.Drawing.Size(60, 22)
        Me.Flanker1ModulationTypeTextBox.TabIndex = 4
        Me.Flanker1ModulationTypeTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.Flanker1ModulationTypeTextBox.Visible = False
        '
        'NewFlankers
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(524, 397)
        Me.ControlBox = False
        Me.Controls.Add(Me.LoadFlankersButton)
        Me.Controls.Add(Me.MDIHelpGroupBox)
        Me.Controls.Add(Me.Flanker4GroupBox)
        Me.Controls.Add(Me.Flanker3GroupBox)
        Me.Controls.Add(Me.Flanker4ModulationTypeTextBox)
        Me.Controls.Add(Me.Flanker3ModulationTypeTextBox)
        Me.Controls.Add(Me.Flanker2ModulationTypeTextBox)
        Me.Controls.Add(Me.Flanker1ModulationTypeTextBox)
        Me.Controls.Add(Me.Flanker2GroupBox)
        Me.Controls.Add(Me.Flanker1GroupBox)
        Me.Controls.Add(Me.FlankerAMFMPhaseShiftLabel)
        Me.Controls.Add(Me.FlankerFMDeviationLabel)
        Me.Controls.Add(Me.FlankerAMDepthLabel)
        Me.Controls.Add(Me.FlankerModulationRateLabel)
        Me.Controls.Add(Me.FlankerModulationTypeLabel)
        Me.Controls.Add(Me.FlankerLevelLabel)
        Me.Controls.Add(Me.FlankerBandwidthLabel)
        Me.Controls.Add(Me.FlankerFrequencyLabel)
        Me.Controls.Add(Me.FlankerTypeLabel)
        Me.Controls.Add(Me.GoBackButton)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "NewFlankers"
        Me.Tag = "6"
        Me.Text = "MDI Flankers"
        Me.TopMost = True
        Me.Flanker1GroupBox.ResumeLayout(False)
        Me.Flanker1GroupBox.PerformLayout()
        Me.Flanker2GroupBox.ResumeLayout(False)
        Me.Flanker2GroupBox.PerformLayout()
        Me.Flanker3GroupBox.ResumeLayout(False)
        Me.Flanker3GroupBox.PerformLayout()
        Me.Flanker4GroupBox.ResumeLayout(False)
        Me.Flanker4GroupBox.PerformLayout()
        Me.MDIHelpGroupBox.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
