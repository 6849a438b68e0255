Partial Class ModulationTrial
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ModulationTrial))
        Me.SignalGroupBox = New System.Windows.Forms.GroupBox()
        Me.BF_FM_GroupBox = New System.Windows.Forms.GroupBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.BaseFrequencyDeviationTextBox = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.MSLabel10 = New System.Windows.Forms.Label()
        Me.RiseDecayLabel = New System.Windows.Forms.Label()
        Me.RiseDecayTimesTextBox = New System.Windows.Forms.TextBox()
        Me.ExperimentTypeComboBox = New System.Windows.Forms.ComboBox()
        Me.MethodGroupBox = New System.Windows.Forms.GroupBox()
        Me.NoOfTPointsComboBox = New System.Windows.Forms.ComboBox()
        Me.NoOfTPointsLabel = New System.Windows.Forms.Label()
        Me.DecisionComboBox = New System.Windows.Forms.ComboBox()
        Me.DecisionLabel = New System.Windows.Forms.Label()
        Me.MethodLabel = New System.Windows.Forms.Label()
        Me.MethodComboBox = New System.Windows.Forms.ComboBox()
        Me.NBGroupBox = New System.Windows.Forms.GroupBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.NBBandwidthTextBox = New System.Windows.Forms.TextBox()
        Me.BandwidthLabel = New System.Windows.Forms.Label()
        Me.NBCentreFrequencyLabel = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.NBCentreFrequencyTextBox = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.AMFMPhaseShiftTextBox = New System.Windows.Forms.TextBox()
        Me.AMFMPhaseShiftLabel = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.AMDepthTextBox = New System.Windows.Forms.TextBox()
        Me.AMDepthLabel = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.AMModulationRateTextBox = New System.Windows.Forms.TextBox()
        Me.AMmodulationRateLabel = New System.Windows.Forms.Label()
        Me.ExperimentTypeTextBox = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.SignalLevelRovingextBox = New System.Windows.Forms.TextBox()
        Me.RLRLabel = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.InitialDeviationTextBox = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.dBSPLLabel1 = New System.Windows.Forms.Label()
        Me.SLabel2 = New System.Windows.Forms.Label()
        Me.SLabel1 = New System.Windows.Forms.Label()
        Me.HzLabel1 = New System.Windows.Forms.Label()
        Me.SignalLevelTextBox = New System.Windows.Forms.TextBox()
        Me.ISITextBox = New System.Windows.Forms.TextBox()
        Me.HzLabel3 = New System.Windows.Forms.Label()
        Me.SignalDurationTextBox = New System.Windows.Forms.TextBox()
        Me.SignalFrequencyTextBox = New System.Windows.Forms.TextBox()
        Me.SignalLevelLabel = New System.Windows.Forms.Label()
        Me.ISILabel = New System.Windows.Forms.Label()
        Me.SignalDurationLabel = New System.Windows.Forms.Label()
        Me.SignalFrequencyLabel = New System.Windows.Forms.Label()
        Me.ModulationRateTextBox = New System.Windows.Forms.TextBox()
        Me.LFMaskerLabel = New System.Windows.Forms.Label()
        Me.ControlButtonGroupBox = New System.Windows.Forms.GroupBox()
        Me.QuitBackButton = New System.Windows.Forms.Button()
        Me.SaveInDtataButton = New System.Windows.Forms.Button()
        Me.LoadInDataButton = New System.Windows.Forms.Button()
        Me.StartButton = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.EarTextBox = New System.Windows.Forms.TextBox()
        Me.SubjectTextBox = New System.Windows.Forms.TextBox()
        Me.EarLabel = New System.Windows.Forms.Label()
        Me.SubjectLabel = New System.Windows.Forms.Label()
        Me.HelpLabel = New System.Windows.Forms.Label()
        Me.HelpGroupBox = New System.Windows.Forms.GroupBox()
        Me.MButton12 = New System.Windows.Forms.Button()
        Me.MButton11 = New System.Windows.Forms.Button()
        Me.MButton10 = New System.Windows.Forms.Button()
        Me.MButton9 = New System.Windows.Forms.Button()
        Me.MButton8 = New System.Windows.Forms.Button()
        Me.MButton7 = New System.Windows.Forms.Button()
        Me.MButton6 = New System.Windows.Forms.Button()
        Me.MButton5 = New System.Windows.Forms.Button()
        Me.MButton4 = New System.Windows.Forms.Button()
        Me.MButton3 = New System.Windows.Forms.Button()
        Me.MButton2 = New System.Windows.Forms.Button()
        Me.MButton1 = New System.Windows.Forms.Button()
        Me.SignalGroupBox.SuspendLayout()
        Me.BF_FM_GroupBox.SuspendLayout()
        Me.MethodGroupBox.SuspendLayout()
        Me.NBGroupBox.SuspendLayout()
        Me.ControlButtonGroupBox.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.HelpGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'SignalGroupBox
        '
        Me.SignalGroupBox.Controls.Add(Me.BF_FM_GroupBox)
        Me.SignalGroupBox.Controls.Add(Me.MSLabel10)
        Me.SignalGroupBox.Controls.Add(Me.RiseDecayLabel)
        Me.SignalGroupBox.Controls.Add(Me.RiseDecayTimesTextBox)
        Me.SignalGroupBox.Controls.Add(Me.ExperimentTypeComboBox)
        Me.SignalGroupBox.Controls.Add(Me.MethodGroupBox)
        Me.SignalGroupBox.Controls.Add(Me.NBGroupBox)
        Me.SignalGroupBox.Controls.Add(Me.Button1)
        Me.SignalGroupBox.Controls.Add(Me.Label8)
        Me.SignalGroupBox.Controls.Add(Me.AMFMPhaseShiftTextBox)
        Me.SignalGroupBox.Controls.Add(Me.AMFMPhaseShiftLabel)
        Me.SignalGroupBox.Controls.Add(Me.Label6)
        Me.SignalGroupBox.Controls.Add(Me.AMDepthTextBox)
        Me.SignalGroupBox.Controls.Add(Me.AMDepthLabel)
        Me.SignalGroupBox.Controls.Add(Me.Label4)
        Me.SignalGroupBox.Controls.Add(Me.AMModulationRateTextBox)
        Me.SignalGroupBox.Controls.Add(Me.AMmodulationRateLabel)
        Me.SignalGroupBox.Controls.Add(Me.ExperimentTypeTextBox)
        Me.SignalGroupBox.Controls.Add(Me.Label3)
        Me.SignalGroupBox.Controls.Add(Me.SignalLevelRovingextBox)
        Me.SignalGroupBox.Controls.Add(Me.RLRLabel)
        Me.SignalGroupBox.Controls.Add(Me.Label2)
        Me.SignalGroupBox.Controls.Add(Me.InitialDeviationTextBox)
        Me.SignalGroupBox.Controls.Add(Me.Label1)
        Me.SignalGroupBox.Controls.Add(Me.dBSPLLabel1)
        Me.SignalGroupBox.Controls.Add(Me.SLabel2)
        Me.SignalGroupBox.Controls.Add(Me.SLabel1)
        Me.SignalGroupBox.Controls.Add(Me.HzLabel1)
        Me.SignalGroupBox.Controls.Add(Me.SignalLevelTextBox)
        Me.SignalGroupBox.Controls.Add(Me.ISITextBox)
        Me.SignalGroupBox.Controls.Add(Me.HzLabel3)
        Me.SignalGroupBox.Controls.Add(Me.SignalDurationTextBox)
        Me.SignalGroupBox.Controls.Add(Me.SignalFrequencyTextBox)
        Me.SignalGroupBox.Controls.Add(Me.SignalLevelLabel)
        Me.SignalGroupBox.Controls.Add(Me.ISILabel)
        Me.SignalGroupBox.Controls.Add(Me.SignalDurationLabel)
        Me.SignalGroupBox.Controls.Add(Me.SignalFrequencyLabel)
        Me.SignalGroupBox.Controls.Add(Me.ModulationRateTextBox)
        Me.SignalGroupBox.Controls.Add(Me.LFMaskerLabel)
        Me.SignalGroupBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.SignalGroupBox.Location = New System.Drawing.Point(18, 94)
        Me.SignalGroupBox.Name = "SignalGroupBox"
        Me.SignalGroupBox.Size = New System.Drawing.Size(670, 340)
        Me.SignalGroupBox.TabIndex = 0
        Me.SignalGroupBox.TabStop = False
        Me.SignalGroupBox.Text = "Signal"
        '
        'BF_FM_GroupBox
        '
        Me.BF_FM_GroupBox.Controls.Add(Me.Label9)
        Me.BF_FM_GroupBox.Controls.Add(Me.BaseFrequencyDeviationTextBox)
        Me.BF_FM_GroupBox.Controls.Add(Me.Label10)
        Me.BF_FM_GroupBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.BF_FM_GroupBox.Location = New System.Drawing.Point(374, 85)
        Me.BF_FM_GroupBox.Name = "BF_FM_GroupBox"
        Me.BF_FM_GroupBox.Size = New System.Drawing.Size(249, 42)
        Me.BF_FM_GroupBox.TabIndex = 6
        Me.BF_FM_GroupBox.TabStop = False
        Me.BF_FM_GroupBox.Text = "BFD"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label9.Location = New System.Drawing.Point(218, 17)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(26, 18)
        Me.Label9.TabIndex = 60
        Me.Label9.Text = "Hz"
        '
        'BaseFrequencyDeviationTextBox
        '
        Me.BaseFrequencyDeviationTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.BaseFrequencyDeviationTextBox.Location = New System.Drawing.Point(174, 15)
        Me.BaseFrequencyDeviationTextBox.Name = "BaseFrequencyDeviationTextBox"
        Me.BaseFrequencyDeviationTextBox.Size = New System.Drawing.Size(51, 22)
        Me.BaseFrequencyDeviationTextBox.TabIndex = 59
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(5, 18)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(163, 16)
        Me.Label10.TabIndex = 78
        Me.Label10.Text = "Base frequency deviation:"
        '
        'MSLabel10
        '
        Me.MSLabel10.AutoSize = True
        Me.MSLabel10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.MSLabel10.Location = New System.Drawing.Point(308, 310)
        Me.MSLabel10.Name = "MSLabel10"
        Me.MSLabel10.Size = New System.Drawing.Size(28, 18)
        Me.MSLabel10.TabIndex = 58
        Me.MSLabel10.Text = "ms"
        '
        'RiseDecayLabel
        '
        Me.RiseDecayLabel.AutoSize = True
        Me.RiseDecayLabel.Location = New System.Drawing.Point(114, 308)
        Me.RiseDecayLabel.Name = "RiseDecayLabel"
        Me.RiseDecayLabel.Size = New System.Drawing.Size(109, 16)
        Me.RiseDecayLabel.TabIndex = 57
        Me.RiseDecayLabel.Text = "Rise/decay time:"
        Me.RiseDecayLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'RiseDecayTimesTextBox
        '
        Me.RiseDecayTimesTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.RiseDecayTimesTextBox.Location = New System.Drawing.Point(242, 307)
        Me.RiseDecayTimesTextBox.Name = "RiseDecayTimesTextBox"
        Me.RiseDecayTimesTextBox.ReadOnly = True
        Me.RiseDecayTimesTextBox.Size = New System.Drawing.Size(72, 22)
        Me.RiseDecayTimesTextBox.TabIndex = 56
        '
        'ExperimentTypeComboBox
        '
        Me.ExperimentTypeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ExperimentTypeComboBox.FormattingEnabled = True
        Me.ExperimentTypeComboBox.Items.AddRange(New Object() {"AM", "FM", "FM_DL", "NB"})
        Me.ExperimentTypeComboBox.Location = New System.Drawing.Point(587, 15)
        Me.ExperimentTypeComboBox.Name = "ExperimentTypeComboBox"
        Me.ExperimentTypeComboBox.Size = New System.Drawing.Size(68, 24)
        Me.ExperimentTypeComboBox.TabIndex = 8
        '
        'MethodGroupBox
        '
        Me.MethodGroupBox.Controls.Add(Me.NoOfTPointsComboBox)
        Me.MethodGroupBox.Controls.Add(Me.NoOfTPointsLabel)
        Me.MethodGroupBox.Controls.Add(Me.DecisionComboBox)
        Me.MethodGroupBox.Controls.Add(Me.DecisionLabel)
        Me.MethodGroupBox.Controls.Add(Me.MethodLabel)
        Me.MethodGroupBox.Controls.Add(Me.MethodComboBox)
        Me.MethodGroupBox.Location = New System.Drawing.Point(428, 255)
        Me.MethodGroupBox.Name = "MethodGroupBox"
        Me.MethodGroupBox.Size = New System.Drawing.Size(226, 95)
        Me.MethodGroupBox.TabIndex = 49
        Me.MethodGroupBox.TabStop = False
        Me.MethodGroupBox.Text = "Method/Procedure"
        '
        'NoOfTPointsComboBox
        '
        Me.NoOfTPointsComboBox.AutoCompleteCustomSource.AddRange(New String() {"10", "12"})
        Me.NoOfTPointsComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.NoOfTPointsComboBox.FormattingEnabled = True
        Me.NoOfTPointsComboBox.Items.AddRange(New Object() {"8", "10", "12"})
        Me.NoOfTPointsComboBox.Location = New System.Drawing.Point(134, 65)
        Me.NoOfTPointsComboBox.Name = "NoOfTPointsComboBox"
        Me.NoOfTPointsComboBox.Size = New System.Drawing.Size(81, 24)
        Me.NoOfTPointsComboBox.TabIndex = 5
        '
        'NoOfTPointsLabel
        '
        Me.NoOfTPointsLabel.AutoSize = True
        Me.NoOfTPointsLabel.Location = New System.Drawing.Point(15, 67)
        Me.NoOfTPointsLabel.Name = "NoOfTPointsLabel"
        Me.NoOfTPointsLabel.Size = New System.Drawing.Size(106, 16)
        Me.NoOfTPointsLabel.TabIndex = 4
        Me.NoOfTPointsLabel.Text = "No. of turnpoints:"
        '
        'DecisionComboBox
        '
        Me.DecisionComboBox.AutoCompleteCustomSource.AddRange(New String() {"2d1u", "3d1u"})
        Me.DecisionComboBox.BackColor = System.Drawing.SystemColors.Control
        Me.DecisionComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DecisionComboBox.Items.AddRange(New Object() {"2d1u", "3d1u"})
        Me.DecisionComboBox.Location = New System.Drawing.Point(134, 40)
        Me.DecisionComboBox.Name = "DecisionComboBox"
        Me.DecisionComboBox.Size = New System.Drawing.Size(81, 24)
        Me.DecisionComboBox.TabIndex = 3
        '
        'DecisionLabel
        '
        Me.DecisionLabel.AutoSize = True
        Me.DecisionLabel.Location = New System.Drawing.Point(26, 43)
        Me.DecisionLabel.Name = "DecisionLabel"
        Me.DecisionLabel.Size = New System.Drawing.Size(89, 16)
        Me.DecisionLabel.TabIndex = 2
        Me.DecisionLabel.Text = "Decision rule:"
        '
        'MethodLabel
        '
        Me.MethodLabel.AutoSize = True
        Me.MethodLabel.Location = New System.Drawing.Point(59, 22)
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
        Me.MethodComboBox.Location = New System.Drawing.Point(134, 14)
        Me.MethodComboBox.Name = "MethodComboBox"
        Me.MethodComboBox.Size = New System.Drawing.Size(81, 24)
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
        Me.NBGroupBox.Location = New System.Drawing.Point(428, 149)
        Me.NBGroupBox.Name = "NBGroupBox"
        Me.NBGroupBox.Size = New System.Drawing.Size(226, 73)
        Me.NBGroupBox.TabIndex = 48
        Me.NBGroupBox.TabStop = False
        Me.NBGroupBox.Text = "Noise band carrier"
        Me.NBGroupBox.Visible = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label7.Location = New System.Drawing.Point(189, 46)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(26, 18)
        Me.Label7.TabIndex = 53
        Me.Label7.Text = "Hz"
        '
        'NBBandwidthTextBox
        '
        Me.NBBandwidthTextBox.Location = New System.Drawing.Point(134, 43)
        Me.NBBandwidthTextBox.Name = "NBBandwidthTextBox"
        Me.NBBandwidthTextBox.ReadOnly = True
        Me.NBBandwidthTextBox.Size = New System.Drawing.Size(61, 22)
        Me.NBBandwidthTextBox.TabIndex = 52
        '
        'BandwidthLabel
        '
        Me.BandwidthLabel.AutoSize = True
        Me.BandwidthLabel.Location = New System.Drawing.Point(45, 46)
        Me.BandwidthLabel.Name = "BandwidthLabel"
        Me.BandwidthLabel.Size = New System.Drawing.Size(73, 16)
        Me.BandwidthLabel.TabIndex = 51
        Me.BandwidthLabel.Text = "Bandwidth:"
        '
        'NBCentreFrequencyLabel
        '
        Me.NBCentreFrequencyLabel.AutoSize = True
        Me.NBCentreFrequencyLabel.Location = New System.Drawing.Point(6, 18)
        Me.NBCentreFrequencyLabel.Name = "NBCentreFrequencyLabel"
        Me.NBCentreFrequencyLabel.Size = New System.Drawing.Size(112, 16)
        Me.NBCentreFrequencyLabel.TabIndex = 50
        Me.NBCentreFrequencyLabel.Text = "Centre frequency:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label5.Location = New System.Drawing.Point(189, 18)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(26, 18)
        Me.Label5.TabIndex = 49
        Me.Label5.Text = "Hz"
        '
        'NBCentreFrequencyTextBox
        '
        Me.NBCentreFrequencyTextBox.Location = New System.Drawing.Point(134, 15)
        Me.NBCentreFrequencyTextBox.Name = "NBCentreFrequencyTextBox"
        Me.NBCentreFrequencyTextBox.ReadOnly = True
        Me.NBCentreFrequencyTextBox.Size = New System.Drawing.Size(61, 22)
        Me.NBCentreFrequencyTextBox.TabIndex = 0
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(9, 21)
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
        Me.Label8.Location = New System.Drawing.Point(308, 281)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(34, 18)
        Me.Label8.TabIndex = 46
        Me.Label8.Text = "deg"
        '
        'AMFMPhaseShiftTextBox
        '
        Me.AMFMPhaseShiftTextBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.AMFMPhaseShiftTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.AMFMPhaseShiftTextBox.Location = New System.Drawing.Point(243, 279)
        Me.AMFMPhaseShiftTextBox.Name = "AMFMPhaseShiftTextBox"
        Me.AMFMPhaseShiftTextBox.Size = New System.Drawing.Size(72, 22)
        Me.AMFMPhaseShiftTextBox.TabIndex = 45
        '
        'AMFMPhaseShiftLabel
        '
        Me.AMFMPhaseShiftLabel.AutoSize = True
        Me.AMFMPhaseShiftLabel.Location = New System.Drawing.Point(101, 282)
        Me.AMFMPhaseShiftLabel.Name = "AMFMPhaseShiftLabel"
        Me.AMFMPhaseShiftLabel.Size = New System.Drawing.Size(121, 16)
        Me.AMFMPhaseShiftLabel.TabIndex = 44
        Me.AMFMPhaseShiftLabel.Text = "AM-FM phase shift:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label6.Location = New System.Drawing.Point(308, 221)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(77, 18)
        Me.Label6.TabIndex = 43
        Me.Label6.Text = "from >0 to 1"
        '
        'AMDepthTextBox
        '
        Me.AMDepthTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.AMDepthTextBox.Location = New System.Drawing.Point(243, 219)
        Me.AMDepthTextBox.Name = "AMDepthTextBox"
        Me.AMDepthTextBox.Size = New System.Drawing.Size(72, 22)
        Me.AMDepthTextBox.TabIndex = 42
        '
        'AMDepthLabel
        '
        Me.AMDepthLabel.AutoSize = True
        Me.AMDepthLabel.Location = New System.Drawing.Point(107, 223)
        Me.AMDepthLabel.Name = "AMDepthLabel"
        Me.AMDepthLabel.Size = New System.Drawing.Size(116, 16)
        Me.AMDepthLabel.TabIndex = 41
        Me.AMDepthLabel.Text = "Starting AM depth:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label4.Location = New System.Drawing.Point(308, 191)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(26, 18)
        Me.Label4.TabIndex = 40
        Me.Label4.Text = "Hz"
        '
        'AMModulationRateTextBox
        '
        Me.AMModulationRateTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.AMModulationRateTextBox.Location = New System.Drawing.Point(243, 189)
        Me.AMModulationRateTextBox.Name = "AMModulationRateTextBox"
        Me.AMModulationRateTextBox.Size = New System.Drawing.Size(72, 22)
        Me.AMModulationRateTextBox.TabIndex = 39
        '
        'AMmodulationRateLabel
        '
        Me.AMmodulationRateLabel.AutoSize = True
        Me.AMmodulationRateLabel.Location = New System.Drawing.Point(166, 77)
        Me.AMmodulationRateLabel.Name = "AMmodulationRateLabel"
        Me.AMmodulationRateLabel.Size = New System.Drawing.Size(57, 16)
        Me.AMmodulationRateLabel.TabIndex = 38
        Me.AMmodulationRateLabel.Text = "AM rate:"
        '
        'ExperimentTypeTextBox
        '
        Me.ExperimentTypeTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ExperimentTypeTextBox.Location = New System.Drawing.Point(424, 16)
        Me.ExperimentTypeTextBox.Name = "ExperimentTypeTextBox"
        Me.ExperimentTypeTextBox.ReadOnly = True
        Me.ExperimentTypeTextBox.Size = New System.Drawing.Size(157, 22)
        Me.ExperimentTypeTextBox.TabIndex = 37
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label3.Location = New System.Drawing.Point(308, 251)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(27, 18)
        Me.Label3.TabIndex = 36
        Me.Label3.Text = "dB"
        '
        'SignalLevelRovingextBox
        '
        Me.SignalLevelRovingextBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.SignalLevelRovingextBox.BackColor = System.Drawing.SystemColors.Control
        Me.SignalLevelRovingextBox.Location = New System.Drawing.Point(243, 249)
        Me.SignalLevelRovingextBox.Name = "SignalLevelRovingextBox"
        Me.SignalLevelRovingextBox.Size = New System.Drawing.Size(72, 22)
        Me.SignalLevelRovingextBox.TabIndex = 35
        '
        'RLRLabel
        '
        Me.RLRLabel.AutoSize = True
        Me.RLRLabel.Location = New System.Drawing.Point(103, 252)
        Me.RLRLabel.Name = "RLRLabel"
        Me.RLRLabel.Size = New System.Drawing.Size(121, 16)
        Me.RLRLabel.TabIndex = 34
        Me.RLRLabel.Text = "Signal level roving:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label2.Location = New System.Drawing.Point(308, 102)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(26, 18)
        Me.Label2.TabIndex = 33
        Me.Label2.Text = "Hz"
        '
        'InitialDeviationTextBox
        '
        Me.InitialDeviationTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.InitialDeviationTextBox.Location = New System.Drawing.Point(243, 100)
        Me.InitialDeviationTextBox.Name = "InitialDeviationTextBox"
        Me.InitialDeviationTextBox.Size = New System.Drawing.Size(72, 22)
        Me.InitialDeviationTextBox.TabIndex = 32
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(46, 104)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(176, 16)
        Me.Label1.TabIndex = 31
        Me.Label1.Text = "Starting frequency deviation:"
        '
        'dBSPLLabel1
        '
        Me.dBSPLLabel1.AutoSize = True
        Me.dBSPLLabel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.dBSPLLabel1.Location = New System.Drawing.Point(308, 46)
        Me.dBSPLLabel1.Name = "dBSPLLabel1"
        Me.dBSPLLabel1.Size = New System.Drawing.Size(55, 18)
        Me.dBSPLLabel1.TabIndex = 12
        Me.dBSPLLabel1.Text = "dB SPL"
        '
        'SLabel2
        '
        Me.SLabel2.AutoSize = True
        Me.SLabel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SLabel2.Location = New System.Drawing.Point(308, 163)
        Me.SLabel2.Name = "SLabel2"
        Me.SLabel2.Size = New System.Drawing.Size(28, 18)
        Me.SLabel2.TabIndex = 11
        Me.SLabel2.Text = "ms"
        '
        'SLabel1
        '
        Me.SLabel1.AutoSize = True
        Me.SLabel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SLabel1.Location = New System.Drawing.Point(308, 134)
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
        Me.SignalLevelTextBox.Location = New System.Drawing.Point(243, 44)
        Me.SignalLevelTextBox.Name = "SignalLevelTextBox"
        Me.SignalLevelTextBox.Size = New System.Drawing.Size(72, 22)
        Me.SignalLevelTextBox.TabIndex = 8
        '
        'ISITextBox
        '
        Me.ISITextBox.BackColor = System.Drawing.SystemColors.Control
        Me.ISITextBox.Location = New System.Drawing.Point(243, 161)
        Me.ISITextBox.Name = "ISITextBox"
        Me.ISITextBox.Size = New System.Drawing.Size(72, 22)
        Me.ISITextBox.TabIndex = 7
        '
        'HzLabel3
        '
        Me.HzLabel3.AutoSize = True
        Me.HzLabel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.HzLabel3.Location = New System.Drawing.Point(308, 74)
        Me.HzLabel3.Name = "HzLabel3"
        Me.HzLabel3.Size = New System.Drawing.Size(26, 18)
        Me.HzLabel3.TabIndex = 30
        Me.HzLabel3.Text = "Hz"
        '
        'SignalDurationTextBox
        '
        Me.SignalDurationTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.SignalDurationTextBox.Location = New System.Drawing.Point(243, 132)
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
        Me.SignalLevelLabel.Location = New System.Drawing.Point(91, 47)
        Me.SignalLevelLabel.Name = "SignalLevelLabel"
        Me.SignalLevelLabel.Size = New System.Drawing.Size(135, 16)
        Me.SignalLevelLabel.TabIndex = 4
        Me.SignalLevelLabel.Text = "Nominal signal  level:"
        '
        'ISILabel
        '
        Me.ISILabel.AutoSize = True
        Me.ISILabel.Location = New System.Drawing.Point(90, 164)
        Me.ISILabel.Name = "ISILabel"
        Me.ISILabel.Size = New System.Drawing.Size(134, 16)
        Me.ISILabel.TabIndex = 3
        Me.ISILabel.Text = "Inter-stimulus interval:"
        '
        'SignalDurationLabel
        '
        Me.SignalDurationLabel.AutoSize = True
        Me.SignalDurationLabel.Location = New System.Drawing.Point(123, 135)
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
        Me.SignalFrequencyLabel.Size = New System.Drawing.Size(124, 16)
        Me.SignalFrequencyLabel.TabIndex = 1
        Me.SignalFrequencyLabel.Text = "Signal frequency:"
        '
        'ModulationRateTextBox
        '
        Me.ModulationRateTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.ModulationRateTextBox.Location = New System.Drawing.Point(243, 72)
        Me.ModulationRateTextBox.Name = "ModulationRateTextBox"
        Me.ModulationRateTextBox.Size = New System.Drawing.Size(72, 22)
        Me.ModulationRateTextBox.TabIndex = 23
        '
        'LFMaskerLabel
        '
        Me.LFMaskerLabel.AutoSize = True
        Me.LFMaskerLabel.Location = New System.Drawing.Point(166, 77)
        Me.LFMaskerLabel.Name = "LFMaskerLabel"
        Me.LFMaskerLabel.Size = New System.Drawing.Size(56, 16)
        Me.LFMaskerLabel.TabIndex = 16
        Me.LFMaskerLabel.Text = "FM rate:"
        '
        'ControlButtonGroupBox
        '
        Me.ControlButtonGroupBox.Controls.Add(Me.QuitBackButton)
        Me.ControlButtonGroupBox.Controls.Add(Me.SaveInDtataButton)
        Me.ControlButtonGroupBox.Controls.Add(Me.LoadInDataButton)
        Me.ControlButtonGroupBox.Controls.Add(Me.StartButton)
        Me.ControlButtonGroupBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ControlButtonGroupBox.Location = New System.Drawing.Point(23, 454)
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
        Me.GroupBox1.Size = New System.Drawing.Size(330, 80)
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
        Me.SubjectTextBox.Size = New System.Drawing.Size(200, 22)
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
        Me.HelpGroupBox.Location = New System.Drawing.Point(360, 2)
        Me.HelpGroupBox.Name = "HelpGroupBox"
        Me.HelpGroupBox.Size = New System.Drawing.Size(330, 80)
        Me.HelpGroupBox.TabIndex = 5
        Me.HelpGroupBox.TabStop = False
        Me.HelpGroupBox.Text = "Pocket help"
        '
        'MButton12
        '
        Me.MButton12.BackColor = System.Drawing.Color.Green
        Me.MButton12.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MButton12.ForeColor = System.Drawing.Color.Green
        Me.MButton12.Location = New System.Drawing.Point(569, 517)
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
        Me.MButton11.Location = New System.Drawing.Point(526, 517)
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
        Me.MButton10.Location = New System.Drawing.Point(483, 517)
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
        Me.MButton9.Location = New System.Drawing.Point(442, 517)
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
        Me.MButton8.Location = New System.Drawing.Point(396, 517)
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
        Me.MButton7.Location = New System.Drawing.Point(353, 517)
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
        Me.MButton6.Location = New System.Drawing.Point(310, 517)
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
        Me.MButton5.Location = New System.Drawing.Point(269, 517)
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
        Me.MButton4.Location = New System.Drawing.Point(225, 517)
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
        Me.MButton3.Location = New System.Drawing.Point(180, 516)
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
        Me.MButton2.Location = New System.Drawing.Point(133, 516)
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
        Me.MButton1.Location = New System.Drawing.Point(90, 516)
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
        Me.ClientSize = New System.Drawing.Size(706, 571)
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
        Me.Controls.Add(Me.HelpGroupBox)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ControlButtonGroupBox)
        Me.Controls.Add(Me.SignalGroupBox)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(550, 100)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(712, 600)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(712, 600)
        Me.Name = "ModulationTrial"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Modulation detection: Single  run  setup"
        Me.TopMost = True
        Me.SignalGroupBox.ResumeLayout(False)
        Me.SignalGroupBox.PerformLayout()
        Me.BF_FM_GroupBox.ResumeLayout(False)
        Me.BF_FM_GroupBox.PerformLayout()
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
