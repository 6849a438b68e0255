Partial Class BIN_MAIN
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BIN_MAIN))
        Me.StartingTimeShiftTextBox = New System.Windows.Forms.TextBox
        Me.ISITextBox = New System.Windows.Forms.TextBox
        Me.StimulusDurationTextBox = New System.Windows.Forms.TextBox
        Me.SignalLevelInLeftEarTextBox = New System.Windows.Forms.TextBox
        Me.StartingDifferenceLabel = New System.Windows.Forms.Label
        Me.ISILabel = New System.Windows.Forms.Label
        Me.StimulusDurationLabel = New System.Windows.Forms.Label
        Me.SignalLevelLabel = New System.Windows.Forms.Label
        Me.FundamentalFrequencyLabel = New System.Windows.Forms.Label
        Me.SubjectLabel = New System.Windows.Forms.Label
        Me.ToneFrequencyTextBox = New System.Windows.Forms.TextBox
        Me.SubjectTextBox = New System.Windows.Forms.TextBox
        Me.sLabel2 = New System.Windows.Forms.Label
        Me.sLabel1 = New System.Windows.Forms.Label
        Me.UnitLabel = New System.Windows.Forms.Label
        Me.HzLabel1 = New System.Windows.Forms.Label
        Me.dBSPLLabel2 = New System.Windows.Forms.Label
        Me.SignalLevelInRightEarTextBox = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.LoadINputDataButton = New System.Windows.Forms.Button
        Me.SaveInputDataButton = New System.Windows.Forms.Button
        Me.StartButton = New System.Windows.Forms.Button
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.OverTextBox = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem
        Me.AboutToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.AboutToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.SignalTypeIALabel = New System.Windows.Forms.Label
        Me.SignalTypeIAComboBox = New System.Windows.Forms.ComboBox
        Me.BandwidthIALabel = New System.Windows.Forms.Label
        Me.BandwidthIATextBox = New System.Windows.Forms.TextBox
        Me.HzLabel2 = New System.Windows.Forms.Label
        Me.MainChoiceComboBox = New System.Windows.Forms.ComboBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.sLabel3 = New System.Windows.Forms.Label
        Me.InterToneIntervalLabel = New System.Windows.Forms.Label
        Me.InterToneTextBox = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.RiseDecayTimeTextBox = New System.Windows.Forms.TextBox
        Me.RiseDecayTimeLabel = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.PocketHelpGroupBox = New System.Windows.Forms.GroupBox
        Me.HelpLabel = New System.Windows.Forms.Label
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.BroadbandLabel = New System.Windows.Forms.Label
        Me.MethodGroupBox = New System.Windows.Forms.GroupBox
        Me.NoOfTurnpointsComboBox = New System.Windows.Forms.ComboBox
        Me.NoOfTurnpointsLabel = New System.Windows.Forms.Label
        Me.DecisionComboBox = New System.Windows.Forms.ComboBox
        Me.DecisionLabel = New System.Windows.Forms.Label
        Me.MethodLabel = New System.Windows.Forms.Label
        Me.MethodComboBox = New System.Windows.Forms.ComboBox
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
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.PocketHelpGroupBox.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.MethodGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'StartingTimeShiftTextBox
        '
        Me.StartingTimeShiftTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.StartingTimeShiftTextBox.Location = New System.Drawing.Point(160, 124)
        Me.StartingTimeShiftTextBox.Name = "StartingTimeShiftTextBox"
        Me.StartingTimeShiftTextBox.ReadOnly = True
        Me.StartingTimeShiftTextBox.Size = New System.Drawing.Size(55, 22)
        Me.StartingTimeShiftTextBox.TabIndex = 79
        Me.StartingTimeShiftTextBox.Text = "3.3"
        '
        'ISITextBox
        '
        Me.ISITextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ISITextBox.Location = New System.Drawing.Point(160, 69)
        Me.ISITextBox.Name = "ISITextBox"
        Me.ISITextBox.ReadOnly = True
        Me.ISITextBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.ISITextBox.Size = New System.Drawing.Size(55, 22)
        Me.ISITextBox.TabIndex = 78
        Me.ISITextBox.Text = "300"
        '
        'StimulusDurationTextBox
        '
        Me.StimulusDurationTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.StimulusDurationTextBox.Location = New System.Drawing.Point(160, 42)
        Me.StimulusDurationTextBox.Name = "StimulusDurationTextBox"
        Me.StimulusDurationTextBox.ReadOnly = True
        Me.StimulusDurationTextBox.Size = New System.Drawing.Size(55, 22)
        Me.StimulusDurationTextBox.TabIndex = 77
        Me.StimulusDurationTextBox.Text = "400"
        '
        'SignalLevelInLeftEarTextBox
        '
        Me.SignalLevelInLeftEarTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.SignalLevelInLeftEarTextBox.Location = New System.Drawing.Point(160, 16)
        Me.SignalLevelInLeftEarTextBox.Name = "SignalLevelInLeftEarTextBox"
        Me.SignalLevelInLeftEarTextBox.ReadOnly = True
        Me.SignalLevelInLeftEarTextBox.Size = New System.Drawing.Size(55, 22)
        Me.SignalLevelInLeftEarTextBox.TabIndex = 76
        Me.SignalLevelInLeftEarTextBox.Text = "60"
        '
        'StartingDifferenceLabel
        '
        Me.StartingDifferenceLabel.AccessibleRole = System.Windows.Forms.AccessibleRole.Cursor
        Me.StartingDifferenceLabel.AutoSize = True
        Me.StartingDifferenceLabel.BackColor = System.Drawing.Color.Transparent
        Me.StartingDifferenceLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.StartingDifferenceLabel.Location = New System.Drawing.Point(7, 126)
        Me.StartingDifferenceLabel.MinimumSize = New System.Drawing.Size(150, 16)
        Me.StartingDifferenceLabel.Name = "StartingDifferenceLabel"
        Me.StartingDifferenceLabel.Size = New System.Drawing.Size(150, 16)
        Me.StartingDifferenceLabel.TabIndex = 65
        Me.StartingDifferenceLabel.Text = "Starting ILD:"
        Me.StartingDifferenceLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ISILabel
        '
        Me.ISILabel.AccessibleRole = System.Windows.Forms.AccessibleRole.Cursor
        Me.ISILabel.AutoSize = True
        Me.ISILabel.BackColor = System.Drawing.Color.Transparent
        Me.ISILabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ISILabel.Location = New System.Drawing.Point(3, 71)
        Me.ISILabel.MinimumSize = New System.Drawing.Size(150, 16)
        Me.ISILabel.Name = "ISILabel"
        Me.ISILabel.Size = New System.Drawing.Size(150, 16)
        Me.ISILabel.TabIndex = 63
        Me.ISILabel.Text = "Inter-stimulus interval:"
        Me.ISILabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'StimulusDurationLabel
        '
        Me.StimulusDurationLabel.AccessibleRole = System.Windows.Forms.AccessibleRole.Cursor
        Me.StimulusDurationLabel.AutoSize = True
        Me.StimulusDurationLabel.BackColor = System.Drawing.Color.Transparent
        Me.StimulusDurationLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.StimulusDurationLabel.Location = New System.Drawing.Point(13, 45)
        Me.StimulusDurationLabel.MinimumSize = New System.Drawing.Size(140, 16)
        Me.StimulusDurationLabel.Name = "StimulusDurationLabel"
        Me.StimulusDurationLabel.Size = New System.Drawing.Size(140, 16)
        Me.StimulusDurationLabel.TabIndex = 62
        Me.StimulusDurationLabel.Text = "Signal duration:"
        Me.StimulusDurationLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SignalLevelLabel
        '
        Me.SignalLevelLabel.AccessibleRole = System.Windows.Forms.AccessibleRole.Cursor
        Me.SignalLevelLabel.AutoSize = True
        Me.SignalLevelLabel.BackColor = System.Drawing.Color.Transparent
        Me.SignalLevelLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.SignalLevelLabel.Location = New System.Drawing.Point(13, 19)
        Me.SignalLevelLabel.MaximumSize = New System.Drawing.Size(140, 16)
        Me.SignalLevelLabel.MinimumSize = New System.Drawing.Size(140, 16)
        Me.SignalLevelLabel.Name = "SignalLevelLabel"
        Me.SignalLevelLabel.Size = New System.Drawing.Size(140, 16)
        Me.SignalLevelLabel.TabIndex = 61
        Me.SignalLevelLabel.Text = "Mean signal level:"
        Me.SignalLevelLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'FundamentalFrequencyLabel
        '
        Me.FundamentalFrequencyLabel.AutoSize = True
        Me.FundamentalFrequencyLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.FundamentalFrequencyLabel.Location = New System.Drawing.Point(30, 19)
        Me.FundamentalFrequencyLabel.Name = "FundamentalFrequencyLabel"
        Me.FundamentalFrequencyLabel.Size = New System.Drawing.Size(117, 16)
        Me.FundamentalFrequencyLabel.TabIndex = 59
        Me.FundamentalFrequencyLabel.Text = "Centre Frequency:"
        Me.FundamentalFrequencyLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SubjectLabel
        '
        Me.SubjectLabel.AutoSize = True
        Me.SubjectLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.SubjectLabel.Location = New System.Drawing.Point(299, 173)
        Me.SubjectLabel.Name = "SubjectLabel"
        Me.SubjectLabel.Size = New System.Drawing.Size(56, 16)
        Me.SubjectLabel.TabIndex = 58
        Me.SubjectLabel.Text = "Subject:"
        Me.SubjectLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ToneFrequencyTextBox
        '
        Me.ToneFrequencyTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ToneFrequencyTextBox.Location = New System.Drawing.Point(157, 15)
        Me.ToneFrequencyTextBox.Name = "ToneFrequencyTextBox"
        Me.ToneFrequencyTextBox.ReadOnly = True
        Me.ToneFrequencyTextBox.Size = New System.Drawing.Size(55, 22)
        Me.ToneFrequencyTextBox.TabIndex = 74
        Me.ToneFrequencyTextBox.Text = "200"
        '
        'SubjectTextBox
        '
        Me.SubjectTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.SubjectTextBox.Location = New System.Drawing.Point(361, 169)
        Me.SubjectTextBox.Name = "SubjectTextBox"
        Me.SubjectTextBox.ReadOnly = True
        Me.SubjectTextBox.Size = New System.Drawing.Size(195, 22)
        Me.SubjectTextBox.TabIndex = 93
        Me.SubjectTextBox.Text = "AS"
        '
        'sLabel2
        '
        Me.sLabel2.AutoSize = True
        Me.sLabel2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.sLabel2.Location = New System.Drawing.Point(220, 45)
        Me.sLabel2.Name = "sLabel2"
        Me.sLabel2.Size = New System.Drawing.Size(26, 16)
        Me.sLabel2.TabIndex = 72
        Me.sLabel2.Text = "ms"
        Me.sLabel2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'sLabel1
        '
        Me.sLabel1.AutoSize = True
        Me.sLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.sLabel1.Location = New System.Drawing.Point(220, 72)
        Me.sLabel1.Name = "sLabel1"
        Me.sLabel1.Size = New System.Drawing.Size(26, 16)
        Me.sLabel1.TabIndex = 71
        Me.sLabel1.Text = "ms"
        Me.sLabel1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'UnitLabel
        '
        Me.UnitLabel.AutoSize = True
        Me.UnitLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.UnitLabel.Location = New System.Drawing.Point(220, 126)
        Me.UnitLabel.Name = "UnitLabel"
        Me.UnitLabel.Size = New System.Drawing.Size(25, 16)
        Me.UnitLabel.TabIndex = 70
        Me.UnitLabel.Text = "dB"
        Me.UnitLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'HzLabel1
        '
        Me.HzLabel1.AutoSize = True
        Me.HzLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.HzLabel1.Location = New System.Drawing.Point(216, 18)
        Me.HzLabel1.Name = "HzLabel1"
        Me.HzLabel1.Size = New System.Drawing.Size(24, 16)
        Me.HzLabel1.TabIndex = 66
        Me.HzLabel1.Text = "Hz"
        Me.HzLabel1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'dBSPLLabel2
        '
        Me.dBSPLLabel2.AutoSize = True
        Me.dBSPLLabel2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.dBSPLLabel2.Location = New System.Drawing.Point(220, 19)
        Me.dBSPLLabel2.Name = "dBSPLLabel2"
        Me.dBSPLLabel2.Size = New System.Drawing.Size(53, 16)
        Me.dBSPLLabel2.TabIndex = 69
        Me.dBSPLLabel2.Text = "dB SPL"
        Me.dBSPLLabel2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SignalLevelInRightEarTextBox
        '
        Me.SignalLevelInRightEarTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.SignalLevelInRightEarTextBox.Location = New System.Drawing.Point(439, 125)
        Me.SignalLevelInRightEarTextBox.Name = "SignalLevelInRightEarTextBox"
        Me.SignalLevelInRightEarTextBox.ReadOnly = True
        Me.SignalLevelInRightEarTextBox.Size = New System.Drawing.Size(55, 22)
        Me.SignalLevelInRightEarTextBox.TabIndex = 92
        Me.SignalLevelInRightEarTextBox.Text = "60"
        Me.SignalLevelInRightEarTextBox.Visible = False
        '
        'Label1
        '
        Me.Label1.AccessibleRole = System.Windows.Forms.AccessibleRole.Cursor
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label1.Location = New System.Drawing.Point(267, 124)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(155, 19)
        Me.Label1.TabIndex = 90
        Me.Label1.Text = "Signal level in right ear:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.Label1.UseWaitCursor = True
        Me.Label1.Visible = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label2.Location = New System.Drawing.Point(503, 126)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 16)
        Me.Label2.TabIndex = 91
        Me.Label2.Text = "dB SPL"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.Label2.Visible = False
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Button1.Location = New System.Drawing.Point(6, 394)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(106, 40)
        Me.Button1.TabIndex = 73
        Me.Button1.Text = "BACK"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'LoadINputDataButton
        '
        Me.LoadINputDataButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LoadINputDataButton.Location = New System.Drawing.Point(115, 394)
        Me.LoadINputDataButton.Name = "LoadINputDataButton"
        Me.LoadINputDataButton.Size = New System.Drawing.Size(141, 40)
        Me.LoadINputDataButton.TabIndex = 94
        Me.LoadINputDataButton.Text = "Load Input Data"
        Me.LoadINputDataButton.UseVisualStyleBackColor = True
        '
        'SaveInputDataButton
        '
        Me.SaveInputDataButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.SaveInputDataButton.Location = New System.Drawing.Point(259, 394)
        Me.SaveInputDataButton.Name = "SaveInputDataButton"
        Me.SaveInputDataButton.Size = New System.Drawing.Size(150, 40)
        Me.SaveInputDataButton.TabIndex = 95
        Me.SaveInputDataButton.Text = "Save Input Data"
        Me.SaveInputDataButton.UseVisualStyleBackColor = True
        '
        'StartButton
        '
        Me.StartButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.StartButton.Location = New System.Drawing.Point(413, 394)
        Me.StartButton.Name = "StartButton"
        Me.StartButton.Size = New System.Drawing.Size(118, 40)
        Me.StartButton.TabIndex = 96
        Me.StartButton.Text = "START"
        Me.StartButton.UseVisualStyleBackColor = True
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 1000000
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'OverTextBox
        '
        Me.OverTextBox.AllowDrop = True
        Me.OverTextBox.BackColor = System.Drawing.Color.Red
        Me.OverTextBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.OverTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.0!)
        Me.OverTextBox.ForeColor = System.Drawing.Color.Red
        Me.OverTextBox.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.OverTextBox.Location = New System.Drawing.Point(537, 394)
        Me.OverTextBox.Multiline = True
        Me.OverTextBox.Name = "OverTextBox"
        Me.OverTextBox.Size = New System.Drawing.Size(15, 40)
        Me.OverTextBox.TabIndex = 107
        Me.OverTextBox.Visible = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.Desktop
        Me.Label3.Location = New System.Drawing.Point(8, 57)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(240, 20)
        Me.Label3.TabIndex = 108
        Me.Label3.Text = "XXXXXXXXXXXXXXXXXXXXX"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HelpToolStripMenuItem3, Me.AboutToolStripMenuItem2})
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(44, 20)
        Me.ToolStripMenuItem4.Text = "?????"
        '
        'HelpToolStripMenuItem3
        '
        Me.HelpToolStripMenuItem3.Name = "HelpToolStripMenuItem3"
        Me.HelpToolStripMenuItem3.Size = New System.Drawing.Size(107, 22)
        Me.HelpToolStripMenuItem3.Text = "Help"
        '
        'AboutToolStripMenuItem2
        '
        Me.AboutToolStripMenuItem2.Name = "AboutToolStripMenuItem2"
        Me.AboutToolStripMenuItem2.Size = New System.Drawing.Size(107, 22)
        Me.AboutToolStripMenuItem2.Text = "About"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(39, 20)
        Me.ToolStripMenuItem1.Text = "????"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.AboutToolStripMenuItem.Text = "About"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(49, 20)
        Me.ToolStripMenuItem2.Text = "??????"
        '
        'HelpToolStripMenuItem1
        '
        Me.HelpToolStripMenuItem1.Name = "HelpToolStripMenuItem1"
        Me.HelpToolStripMenuItem1.Size = New System.Drawing.Size(152, 22)
        Me.HelpToolStripMenuItem1.Text = "Help"
        '
        'AboutToolStripMenuItem1
        '
        Me.AboutToolStripMenuItem1.Name = "AboutToolStripMenuItem1"
        Me.AboutToolStripMenuItem1.Size = New System.Drawing.Size(152, 22)
        Me.AboutToolStripMenuItem1.Text = "About"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(44, 20)
        Me.ToolStripMenuItem3.Text = "?????"
        '
        'HelpToolStripMenuItem2
        '
        Me.HelpToolStripMenuItem2.Name = "HelpToolStripMenuItem2"
        Me.HelpToolStripMenuItem2.Size = New System.Drawing.Size(152, 22)
        Me.HelpToolStripMenuItem2.Text = "Help"
        '
        'SignalTypeIALabel
        '
        Me.SignalTypeIALabel.AutoSize = True
        Me.SignalTypeIALabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.SignalTypeIALabel.Location = New System.Drawing.Point(8, 84)
        Me.SignalTypeIALabel.MinimumSize = New System.Drawing.Size(100, 16)
        Me.SignalTypeIALabel.Name = "SignalTypeIALabel"
        Me.SignalTypeIALabel.Size = New System.Drawing.Size(100, 16)
        Me.SignalTypeIALabel.TabIndex = 112
        Me.SignalTypeIALabel.Text = "Signal type:"
        Me.SignalTypeIALabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SignalTypeIAComboBox
        '
        Me.SignalTypeIAComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SignalTypeIAComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.SignalTypeIAComboBox.Items.AddRange(New Object() {"SINE", "NB"})
        Me.SignalTypeIAComboBox.Location = New System.Drawing.Point(125, 81)
        Me.SignalTypeIAComboBox.Name = "SignalTypeIAComboBox"
        Me.SignalTypeIAComboBox.Size = New System.Drawing.Size(71, 24)
        Me.SignalTypeIAComboBox.TabIndex = 113
        '
        'BandwidthIALabel
        '
        Me.BandwidthIALabel.AutoSize = True
        Me.BandwidthIALabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.BandwidthIALabel.Location = New System.Drawing.Point(44, 48)
        Me.BandwidthIALabel.MinimumSize = New System.Drawing.Size(100, 16)
        Me.BandwidthIALabel.Name = "BandwidthIALabel"
        Me.BandwidthIALabel.Size = New System.Drawing.Size(100, 16)
        Me.BandwidthIALabel.TabIndex = 114
        Me.BandwidthIALabel.Text = "Bandwidth:"
        Me.BandwidthIALabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'BandwidthIATextBox
        '
        Me.BandwidthIATextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.BandwidthIATextBox.Location = New System.Drawing.Point(157, 45)
        Me.BandwidthIATextBox.Name = "BandwidthIATextBox"
        Me.BandwidthIATextBox.ReadOnly = True
        Me.BandwidthIATextBox.Size = New System.Drawing.Size(55, 22)
        Me.BandwidthIATextBox.TabIndex = 115
        Me.BandwidthIATextBox.Text = "200"
        '
        'HzLabel2
        '
        Me.HzLabel2.AutoSize = True
        Me.HzLabel2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.HzLabel2.Location = New System.Drawing.Point(216, 48)
        Me.HzLabel2.Name = "HzLabel2"
        Me.HzLabel2.Size = New System.Drawing.Size(24, 16)
        Me.HzLabel2.TabIndex = 116
        Me.HzLabel2.Text = "Hz"
        Me.HzLabel2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'MainChoiceComboBox
        '
        Me.MainChoiceComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.MainChoiceComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.MainChoiceComboBox.Items.AddRange(New Object() {"ILD", "ITD"})
        Me.MainChoiceComboBox.Location = New System.Drawing.Point(84, 21)
        Me.MainChoiceComboBox.Name = "MainChoiceComboBox"
        Me.MainChoiceComboBox.Size = New System.Drawing.Size(88, 33)
        Me.MainChoiceComboBox.TabIndex = 117
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.sLabel3)
        Me.GroupBox1.Controls.Add(Me.InterToneIntervalLabel)
        Me.GroupBox1.Controls.Add(Me.InterToneTextBox)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.RiseDecayTimeTextBox)
        Me.GroupBox1.Controls.Add(Me.RiseDecayTimeLabel)
        Me.GroupBox1.Controls.Add(Me.StimulusDurationLabel)
        Me.GroupBox1.Controls.Add(Me.ISILabel)
        Me.GroupBox1.Controls.Add(Me.StartingDifferenceLabel)
        Me.GroupBox1.Controls.Add(Me.StartingTimeShiftTextBox)
        Me.GroupBox1.Controls.Add(Me.ISITextBox)
        Me.GroupBox1.Controls.Add(Me.SignalLevelLabel)
        Me.GroupBox1.Controls.Add(Me.StimulusDurationTextBox)
        Me.GroupBox1.Controls.Add(Me.SignalLevelInLeftEarTextBox)
        Me.GroupBox1.Controls.Add(Me.sLabel2)
        Me.GroupBox1.Controls.Add(Me.sLabel1)
        Me.GroupBox1.Controls.Add(Me.UnitLabel)
        Me.GroupBox1.Controls.Add(Me.dBSPLLabel2)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(9, 200)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(290, 180)
        Me.GroupBox1.TabIndex = 118
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Signals"
        '
        'sLabel3
        '
        Me.sLabel3.AutoSize = True
        Me.sLabel3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.sLabel3.Location = New System.Drawing.Point(220, 99)
        Me.sLabel3.Name = "sLabel3"
        Me.sLabel3.Size = New System.Drawing.Size(26, 16)
        Me.sLabel3.TabIndex = 98
        Me.sLabel3.Text = "ms"
        Me.sLabel3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'InterToneIntervalLabel
        '
        Me.InterToneIntervalLabel.AccessibleRole = System.Windows.Forms.AccessibleRole.Cursor
        Me.InterToneIntervalLabel.AutoSize = True
        Me.InterToneIntervalLabel.BackColor = System.Drawing.Color.Transparent
        Me.InterToneIntervalLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.InterToneIntervalLabel.Location = New System.Drawing.Point(13, 100)
        Me.InterToneIntervalLabel.MinimumSize = New System.Drawing.Size(140, 16)
        Me.InterToneIntervalLabel.Name = "InterToneIntervalLabel"
        Me.InterToneIntervalLabel.Size = New System.Drawing.Size(140, 16)
        Me.InterToneIntervalLabel.TabIndex = 97
        Me.InterToneIntervalLabel.Text = "Inter-tone interval:"
        Me.InterToneIntervalLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'InterToneTextBox
        '
        Me.InterToneTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.InterToneTextBox.Location = New System.Drawing.Point(160, 97)
        Me.InterToneTextBox.Name = "InterToneTextBox"
        Me.InterToneTextBox.ReadOnly = True
        Me.InterToneTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.InterToneTextBox.Size = New System.Drawing.Size(55, 22)
        Me.InterToneTextBox.TabIndex = 96
        Me.InterToneTextBox.Text = "100"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(220, 154)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(26, 16)
        Me.Label6.TabIndex = 95
        Me.Label6.Text = "ms"
        '
        'RiseDecayTimeTextBox
        '
        Me.RiseDecayTimeTextBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.RiseDecayTimeTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.RiseDecayTimeTextBox.Location = New System.Drawing.Point(159, 151)
        Me.RiseDecayTimeTextBox.Name = "RiseDecayTimeTextBox"
        Me.RiseDecayTimeTextBox.Size = New System.Drawing.Size(55, 22)
        Me.RiseDecayTimeTextBox.TabIndex = 94
        Me.RiseDecayTimeTextBox.Text = "20"
        '
        'RiseDecayTimeLabel
        '
        Me.RiseDecayTimeLabel.AutoSize = True
        Me.RiseDecayTimeLabel.Location = New System.Drawing.Point(47, 154)
        Me.RiseDecayTimeLabel.Name = "RiseDecayTimeLabel"
        Me.RiseDecayTimeLabel.Size = New System.Drawing.Size(109, 16)
        Me.RiseDecayTimeLabel.TabIndex = 93
        Me.RiseDecayTimeLabel.Text = "Rise/decay time:"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.MainChoiceComboBox)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.SignalTypeIALabel)
        Me.GroupBox2.Controls.Add(Me.SignalTypeIAComboBox)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(9, 2)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(259, 119)
        Me.GroupBox2.TabIndex = 119
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Measurement type"
        '
        'PocketHelpGroupBox
        '
        Me.PocketHelpGroupBox.Controls.Add(Me.HelpLabel)
        Me.PocketHelpGroupBox.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.PocketHelpGroupBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.PocketHelpGroupBox.Location = New System.Drawing.Point(274, 9)
        Me.PocketHelpGroupBox.Name = "PocketHelpGroupBox"
        Me.PocketHelpGroupBox.Size = New System.Drawing.Size(288, 112)
        Me.PocketHelpGroupBox.TabIndex = 120
        Me.PocketHelpGroupBox.TabStop = False
        Me.PocketHelpGroupBox.Text = "Pocket help"
        '
        'HelpLabel
        '
        Me.HelpLabel.AutoSize = True
        Me.HelpLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.HelpLabel.Location = New System.Drawing.Point(6, 18)
        Me.HelpLabel.Name = "HelpLabel"
        Me.HelpLabel.Size = New System.Drawing.Size(124, 15)
        Me.HelpLabel.TabIndex = 6
        Me.HelpLabel.Text = "                                       "
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.BandwidthIALabel)
        Me.GroupBox3.Controls.Add(Me.FundamentalFrequencyLabel)
        Me.GroupBox3.Controls.Add(Me.HzLabel1)
        Me.GroupBox3.Controls.Add(Me.ToneFrequencyTextBox)
        Me.GroupBox3.Controls.Add(Me.HzLabel2)
        Me.GroupBox3.Controls.Add(Me.BandwidthIATextBox)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(9, 123)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(259, 75)
        Me.GroupBox3.TabIndex = 121
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Frequency content"
        '
        'BroadbandLabel
        '
        Me.BroadbandLabel.AutoSize = True
        Me.BroadbandLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.BroadbandLabel.Location = New System.Drawing.Point(284, 143)
        Me.BroadbandLabel.Name = "BroadbandLabel"
        Me.BroadbandLabel.Size = New System.Drawing.Size(112, 16)
        Me.BroadbandLabel.TabIndex = 117
        Me.BroadbandLabel.Text = "Broadband noise"
        Me.BroadbandLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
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
        Me.MethodGroupBox.Location = New System.Drawing.Point(305, 273)
        Me.MethodGroupBox.Name = "MethodGroupBox"
        Me.MethodGroupBox.Size = New System.Drawing.Size(251, 107)
        Me.MethodGroupBox.TabIndex = 122
        Me.MethodGroupBox.TabStop = False
        Me.MethodGroupBox.Text = "Method/Procedure"
        '
        'NoOfTurnpointsComboBox
        '
        Me.NoOfTurnpointsComboBox.BackColor = System.Drawing.SystemColors.Control
        Me.NoOfTurnpointsComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.NoOfTurnpointsComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.NoOfTurnpointsComboBox.Items.AddRange(New Object() {"8", "10", "12"})
        Me.NoOfTurnpointsComboBox.Location = New System.Drawing.Point(134, 72)
        Me.NoOfTurnpointsComboBox.Name = "NoOfTurnpointsComboBox"
        Me.NoOfTurnpointsComboBox.Size = New System.Drawing.Size(83, 24)
        Me.NoOfTurnpointsComboBox.TabIndex = 7
        '
        'NoOfTurnpointsLabel
        '
        Me.NoOfTurnpointsLabel.AutoSize = True
        Me.NoOfTurnpointsLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.NoOfTurnpointsLabel.Location = New System.Drawing.Point(12, 74)
        Me.NoOfTurnpointsLabel.Name = "NoOfTurnpointsLabel"
        Me.NoOfTurnpointsLabel.Size = New System.Drawing.Size(106, 16)
        Me.NoOfTurnpointsLabel.TabIndex = 6
        Me.NoOfTurnpointsLabel.Text = "No. of turnpoints:"
        '
        'DecisionComboBox
        '
        Me.DecisionComboBox.BackColor = System.Drawing.SystemColors.Control
        Me.DecisionComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DecisionComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.DecisionComboBox.Items.AddRange(New Object() {"2d1u", "3d1u"})
        Me.DecisionComboBox.Location = New System.Drawing.Point(134, 43)
        Me.DecisionComboBox.Name = "DecisionComboBox"
        Me.DecisionComboBox.Size = New System.Drawing.Size(82, 24)
        Me.DecisionComboBox.TabIndex = 3
        '
        'DecisionLabel
        '
        Me.DecisionLabel.AutoSize = True
        Me.DecisionLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.DecisionLabel.Location = New System.Drawing.Point(30, 45)
        Me.DecisionLabel.Name = "DecisionLabel"
        Me.DecisionLabel.Size = New System.Drawing.Size(89, 16)
        Me.DecisionLabel.TabIndex = 2
        Me.DecisionLabel.Text = "Decision rule:"
        '
        'MethodLabel
        '
        Me.MethodLabel.AutoSize = True
        Me.MethodLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.MethodLabel.Location = New System.Drawing.Point(61, 20)
        Me.MethodLabel.Name = "MethodLabel"
        Me.MethodLabel.Size = New System.Drawing.Size(56, 16)
        Me.MethodLabel.TabIndex = 1
        Me.MethodLabel.Text = "Method:"
        '
        'MethodComboBox
        '
        Me.MethodComboBox.BackColor = System.Drawing.SystemColors.Control
        Me.MethodComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.MethodComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.MethodComboBox.Items.AddRange(New Object() {"2 AFC", "3 AFC"})
        Me.MethodComboBox.Location = New System.Drawing.Point(134, 15)
        Me.MethodComboBox.Name = "MethodComboBox"
        Me.MethodComboBox.Size = New System.Drawing.Size(82, 24)
        Me.MethodComboBox.TabIndex = 0
        '
        'MButton12
        '
        Me.MButton12.BackColor = System.Drawing.Color.Green
        Me.MButton12.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton12.ForeColor = System.Drawing.Color.Green
        Me.MButton12.Location = New System.Drawing.Point(503, 443)
        Me.MButton12.Name = "MButton12"
        Me.MButton12.Size = New System.Drawing.Size(37, 5)
        Me.MButton12.TabIndex = 134
        Me.MButton12.UseVisualStyleBackColor = False
        Me.MButton12.Visible = False
        '
        'MButton11
        '
        Me.MButton11.BackColor = System.Drawing.Color.Green
        Me.MButton11.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton11.ForeColor = System.Drawing.Color.Green
        Me.MButton11.Location = New System.Drawing.Point(460, 443)
        Me.MButton11.Name = "MButton11"
        Me.MButton11.Size = New System.Drawing.Size(37, 5)
        Me.MButton11.TabIndex = 133
        Me.MButton11.UseVisualStyleBackColor = False
        Me.MButton11.Visible = False
        '
        'MButton10
        '
        Me.MButton10.BackColor = System.Drawing.Color.Green
        Me.MButton10.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton10.ForeColor = System.Drawing.Color.Green
        Me.MButton10.Location = New System.Drawing.Point(417, 443)
        Me.MButton10.Name = "MButton10"
        Me.MButton10.Size = New System.Drawing.Size(37, 5)
        Me.MButton10.TabIndex = 132
        Me.MButton10.UseVisualStyleBackColor = False
        Me.MButton10.Visible = False
        '
        'MButton9
        '
        Me.MButton9.BackColor = System.Drawing.Color.Green
        Me.MButton9.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton9.ForeColor = System.Drawing.Color.Green
        Me.MButton9.Location = New System.Drawing.Point(376, 443)
        Me.MButton9.Name = "MButton9"
        Me.MButton9.Size = New System.Drawing.Size(37, 5)
        Me.MButton9.TabIndex = 131
        Me.MButton9.UseVisualStyleBackColor = False
        Me.MButton9.Visible = False
        '
        'MButton8
        '
        Me.MButton8.BackColor = System.Drawing.Color.Green
        Me.MButton8.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton8.ForeColor = System.Drawing.Color.Green
        Me.MButton8.Location = New System.Drawing.Point(330, 443)
        Me.MButton8.Name = "MButton8"
        Me.MButton8.Size = New System.Drawing.Size(37, 5)
        Me.MButton8.TabIndex = 130
        Me.MButton8.UseVisualStyleBackColor = False
        Me.MButton8.Visible = False
        '
        'MButton7
        '
        Me.MButton7.BackColor = System.Drawing.Color.Green
        Me.MButton7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton7.ForeColor = System.Drawing.Color.Green
        Me.MButton7.Location = New System.Drawing.Point(287, 443)
        Me.MButton7.Name = "MButton7"
        Me.MButton7.Size = New System.Drawing.Size(37, 5)
        Me.MButton7.TabIndex = 129
        Me.MButton7.UseVisualStyleBackColor = False
        Me.MButton7.Visible = False
        '
        'MButton6
        '
        Me.MButton6.BackColor = System.Drawing.Color.Green
        Me.MButton6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton6.ForeColor = System.Drawing.Color.Green
        Me.MButton6.Location = New System.Drawing.Point(244, 443)
        Me.MButton6.Name = "MButton6"
        Me.MButton6.Size = New System.Drawing.Size(37, 5)
        Me.MButton6.TabIndex = 128
        Me.MButton6.UseVisualStyleBackColor = False
        Me.MButton6.Visible = False
        '
        'MButton5
        '
        Me.MButton5.BackColor = System.Drawing.Color.Green
        Me.MButton5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton5.ForeColor = System.Drawing.Color.Green
        Me.MButton5.Location = New System.Drawing.Point(203, 443)
        Me.MButton5.Name = "MButton5"
        Me.MButton5.Size = New System.Drawing.Size(37, 5)
        Me.MButton5.TabIndex = 127
        Me.MButton5.UseVisualStyleBackColor = False
        Me.MButton5.Visible = False
        '
        'MButton4
        '
        Me.MButton4.BackColor = System.Drawing.Color.Green
        Me.MButton4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton4.ForeColor = System.Drawing.Color.Green
        Me.MButton4.Location = New System.Drawing.Point(159, 443)
        Me.MButton4.Name = "MButton4"
        Me.MButton4.Size = New System.Drawing.Size(37, 5)
        Me.MButton4.TabIndex = 126
        Me.MButton4.UseVisualStyleBackColor = False
        Me.MButton4.Visible = False
        '
        'MButton3
        '
        Me.MButton3.BackColor = System.Drawing.Color.Green
        Me.MButton3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton3.ForeColor = System.Drawing.Color.Green
        Me.MButton3.Location = New System.Drawing.Point(114, 442)
        Me.MButton3.Name = "MButton3"
        Me.MButton3.Size = New System.Drawing.Size(37, 5)
        Me.MButton3.TabIndex = 125
        Me.MButton3.UseVisualStyleBackColor = False
        Me.MButton3.Visible = False
        '
        'MButton2
        '
        Me.MButton2.BackColor = System.Drawing.Color.Green
        Me.MButton2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton2.ForeColor = System.Drawing.Color.Green
        Me.MButton2.Location = New System.Drawing.Point(67, 442)
        Me.MButton2.Name = "MButton2"
        Me.MButton2.Size = New System.Drawing.Size(37, 5)
        Me.MButton2.TabIndex = 124
        Me.MButton2.UseVisualStyleBackColor = False
        Me.MButton2.Visible = False
        '
        'MButton1
        '
        Me.MButton1.BackColor = System.Drawing.Color.Green
        Me.MButton1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton1.ForeColor = System.Drawing.Color.Green
        Me.MButton1.Location = New System.Drawing.Point(24, 442)
        Me.MButton1.Name = "MButton1"
        Me.MButton1.Size = New System.Drawing.Size(37, 5)
        Me.MButton1.TabIndex = 123
        Me.MButton1.UseVisualStyleBackColor = False
        Me.MButton1.Visible = False
        '
        'BIN_MAIN
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(564, 456)
        Me.ControlBox = False
        Me.Controls.Add(Me.BroadbandLabel)
        Me.Controls.Add(Me.MButton12)
        Me.Controls.Add(Me.MButton11)
        Me.Controls.Add(Me.MButton10)
        Me.Controls.Add(Me.MButton9)
        Me.Controls.Add(Me.MButton8)
        Me.Controls.Add(Me.MButton7)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.MButton6)
        Me.Controls.Add(Me.SignalLevelInRightEarTextBox)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.MButton5)
        Me.Controls.Add(Me.MButton4)
        Me.Controls.Add(Me.MButton3)
        Me.Controls.Add(Me.MButton2)
        Me.Controls.Add(Me.MButton1)
        Me.Controls.Add(Me.MethodGroupBox)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.PocketHelpGroupBox)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.OverTextBox)
        Me.Controls.Add(Me.StartButton)
        Me.Controls.Add(Me.SaveInputDataButton)
        Me.Controls.Add(Me.LoadINputDataButton)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.SubjectLabel)
        Me.Controls.Add(Me.SubjectTextBox)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(550, 100)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(570, 485)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(570, 485)
        Me.Name = "BIN_MAIN"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "ILD&ITD: Single run setup"
        Me.TopMost = True
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.PocketHelpGroupBox.ResumeLayout(False)
        Me.PocketHelpGroupBox.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.MethodGroupBox.ResumeLayout(False)
        Me.MethodGroupBox.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
