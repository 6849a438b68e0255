Partial Class AMDepthDiscriminationTrial
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AMDepthDiscriminationTrial))
        Me.SignalGroupBox = New System.Windows.Forms.GroupBox
        Me.CarrierTypeLabel = New System.Windows.Forms.Label
        Me.RiseFallTimeLabel = New System.Windows.Forms.Label
        Me.SLabel5 = New System.Windows.Forms.Label
        Me.RiseFallTextBox = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.TransitionDurationTextBox = New System.Windows.Forms.TextBox
        Me.TransitionDurationLabel = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.AMSteadyStateDurationTextBox = New System.Windows.Forms.TextBox
        Me.SteadyStateDurationLabel = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.AMSpacingTypeComboBox = New System.Windows.Forms.ComboBox
        Me.OrderOfPresentationComboBox = New System.Windows.Forms.ComboBox
        Me.OrderOfPresentationLabel = New System.Windows.Forms.Label
        Me.PsychometricFunctionCheckBox = New System.Windows.Forms.CheckBox
        Me.MethodProcedureCheckBox = New System.Windows.Forms.CheckBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.MaxAMDepthTextBox = New System.Windows.Forms.TextBox
        Me.MaxAMDepthLabel = New System.Windows.Forms.Label
        Me.ModulatorStartingPhasesComboBox = New System.Windows.Forms.ComboBox
        Me.PsychometricFunctionGroupBox = New System.Windows.Forms.GroupBox
        Me.NumberofPairsComboBox = New System.Windows.Forms.ComboBox
        Me.PsychometricFunctionLabel = New System.Windows.Forms.Label
        Me.RemainingAMDepthsTextBox = New System.Windows.Forms.TextBox
        Me.RemainingAMDepthsLabel9 = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.MethodGroupBox = New System.Windows.Forms.GroupBox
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
        Me.ModulatorStartingPhasesLabel = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.BaseLineAMDepthTextBox = New System.Windows.Forms.TextBox
        Me.AMDepthLabel = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.AMModulationRateTextBox = New System.Windows.Forms.TextBox
        Me.AMmodulationRateLabel = New System.Windows.Forms.Label
        Me.ExperimentTypeTextBox = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.RLRTextBox = New System.Windows.Forms.TextBox
        Me.RLRLabel = New System.Windows.Forms.Label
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
        Me.SignalGroupBox.SuspendLayout()
        Me.PsychometricFunctionGroupBox.SuspendLayout()
        Me.MethodGroupBox.SuspendLayout()
        Me.NBGroupBox.SuspendLayout()
        Me.ControlButtonGroupBox.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.HelpGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'SignalGroupBox
        '
        Me.SignalGroupBox.Controls.Add(Me.CarrierTypeLabel)
        Me.SignalGroupBox.Controls.Add(Me.RiseFallTimeLabel)
        Me.SignalGroupBox.Controls.Add(Me.SLabel5)
        Me.SignalGroupBox.Controls.Add(Me.RiseFallTextBox)
        Me.SignalGroupBox.Controls.Add(Me.Label9)
        Me.SignalGroupBox.Controls.Add(Me.TransitionDurationTextBox)
        Me.SignalGroupBox.Controls.Add(Me.TransitionDurationLabel)
        Me.SignalGroupBox.Controls.Add(Me.Label8)
        Me.SignalGroupBox.Controls.Add(Me.AMSteadyStateDurationTextBox)
        Me.SignalGroupBox.Controls.Add(Me.SteadyStateDurationLabel)
        Me.SignalGroupBox.Controls.Add(Me.Label2)
        Me.SignalGroupBox.Controls.Add(Me.AMSpacingTypeComboBox)
        Me.SignalGroupBox.Controls.Add(Me.OrderOfPresentationComboBox)
        Me.SignalGroupBox.Controls.Add(Me.OrderOfPresentationLabel)
        Me.SignalGroupBox.Controls.Add(Me.PsychometricFunctionCheckBox)
        Me.SignalGroupBox.Controls.Add(Me.MethodProcedureCheckBox)
        Me.SignalGroupBox.Controls.Add(Me.Label1)
        Me.SignalGroupBox.Controls.Add(Me.MaxAMDepthTextBox)
        Me.SignalGroupBox.Controls.Add(Me.MaxAMDepthLabel)
        Me.SignalGroupBox.Controls.Add(Me.ModulatorStartingPhasesComboBox)
        Me.SignalGroupBox.Controls.Add(Me.PsychometricFunctionGroupBox)
        Me.SignalGroupBox.Controls.Add(Me.RemainingAMDepthsTextBox)
        Me.SignalGroupBox.Controls.Add(Me.RemainingAMDepthsLabel9)
        Me.SignalGroupBox.Controls.Add(Me.Button1)
        Me.SignalGroupBox.Controls.Add(Me.MethodGroupBox)
        Me.SignalGroupBox.Controls.Add(Me.NBGroupBox)
        Me.SignalGroupBox.Controls.Add(Me.ModulatorStartingPhasesLabel)
        Me.SignalGroupBox.Controls.Add(Me.Label6)
        Me.SignalGroupBox.Controls.Add(Me.BaseLineAMDepthTextBox)
        Me.SignalGroupBox.Controls.Add(Me.AMDepthLabel)
        Me.SignalGroupBox.Controls.Add(Me.Label4)
        Me.SignalGroupBox.Controls.Add(Me.AMModulationRateTextBox)
        Me.SignalGroupBox.Controls.Add(Me.AMmodulationRateLabel)
        Me.SignalGroupBox.Controls.Add(Me.ExperimentTypeTextBox)
        Me.SignalGroupBox.Controls.Add(Me.Label3)
        Me.SignalGroupBox.Controls.Add(Me.RLRTextBox)
        Me.SignalGroupBox.Controls.Add(Me.RLRLabel)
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
        Me.SignalGroupBox.Location = New System.Drawing.Point(7, 118)
        Me.SignalGroupBox.Name = "SignalGroupBox"
        Me.SignalGroupBox.Size = New System.Drawing.Size(690, 435)
        Me.SignalGroupBox.TabIndex = 0
        Me.SignalGroupBox.TabStop = False
        Me.SignalGroupBox.Text = "Signal"
        '
        'CarrierTypeLabel
        '
        Me.CarrierTypeLabel.AutoSize = True
        Me.CarrierTypeLabel.Location = New System.Drawing.Point(526, 23)
        Me.CarrierTypeLabel.Name = "CarrierTypeLabel"
        Me.CarrierTypeLabel.Size = New System.Drawing.Size(80, 16)
        Me.CarrierTypeLabel.TabIndex = 72
        Me.CarrierTypeLabel.Text = "Carrier type:"
        '
        'RiseFallTimeLabel
        '
        Me.RiseFallTimeLabel.AutoSize = True
        Me.RiseFallTimeLabel.Location = New System.Drawing.Point(113, 286)
        Me.RiseFallTimeLabel.Name = "RiseFallTimeLabel"
        Me.RiseFallTimeLabel.Size = New System.Drawing.Size(109, 16)
        Me.RiseFallTimeLabel.TabIndex = 71
        Me.RiseFallTimeLabel.Text = "Rise/decay time:"
        '
        'SLabel5
        '
        Me.SLabel5.AutoSize = True
        Me.SLabel5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SLabel5.Location = New System.Drawing.Point(308, 284)
        Me.SLabel5.Name = "SLabel5"
        Me.SLabel5.Size = New System.Drawing.Size(28, 18)
        Me.SLabel5.TabIndex = 70
        Me.SLabel5.Text = "ms"
        '
        'RiseFallTextBox
        '
        Me.RiseFallTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.RiseFallTextBox.Location = New System.Drawing.Point(243, 282)
        Me.RiseFallTextBox.Name = "RiseFallTextBox"
        Me.RiseFallTextBox.Size = New System.Drawing.Size(72, 22)
        Me.RiseFallTextBox.TabIndex = 69
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label9.Location = New System.Drawing.Point(309, 136)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(28, 18)
        Me.Label9.TabIndex = 68
        Me.Label9.Text = "ms"
        '
        'TransitionDurationTextBox
        '
        Me.TransitionDurationTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.TransitionDurationTextBox.Location = New System.Drawing.Point(243, 133)
        Me.TransitionDurationTextBox.Name = "TransitionDurationTextBox"
        Me.TransitionDurationTextBox.ReadOnly = True
        Me.TransitionDurationTextBox.Size = New System.Drawing.Size(82, 22)
        Me.TransitionDurationTextBox.TabIndex = 67
        '
        'TransitionDurationLabel
        '
        Me.TransitionDurationLabel.AutoSize = True
        Me.TransitionDurationLabel.Location = New System.Drawing.Point(52, 136)
        Me.TransitionDurationLabel.Name = "TransitionDurationLabel"
        Me.TransitionDurationLabel.Size = New System.Drawing.Size(173, 16)
        Me.TransitionDurationLabel.TabIndex = 66
        Me.TransitionDurationLabel.Text = "Transition (""ramp"") duration:"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label8.Location = New System.Drawing.Point(309, 105)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(28, 18)
        Me.Label8.TabIndex = 65
        Me.Label8.Text = "ms"
        '
        'AMSteadyStateDurationTextBox
        '
        Me.AMSteadyStateDurationTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.AMSteadyStateDurationTextBox.Location = New System.Drawing.Point(243, 103)
        Me.AMSteadyStateDurationTextBox.Name = "AMSteadyStateDurationTextBox"
        Me.AMSteadyStateDurationTextBox.Size = New System.Drawing.Size(74, 22)
        Me.AMSteadyStateDurationTextBox.TabIndex = 64
        '
        'SteadyStateDurationLabel
        '
        Me.SteadyStateDurationLabel.AutoSize = True
        Me.SteadyStateDurationLabel.Location = New System.Drawing.Point(87, 106)
        Me.SteadyStateDurationLabel.Name = "SteadyStateDurationLabel"
        Me.SteadyStateDurationLabel.Size = New System.Drawing.Size(137, 16)
        Me.SteadyStateDurationLabel.TabIndex = 63
        Me.SteadyStateDurationLabel.Text = "Steady state duration:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(566, 202)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(61, 16)
        Me.Label2.TabIndex = 62
        Me.Label2.Text = "Spacing:"
        '
        'AMSpacingTypeComboBox
        '
        Me.AMSpacingTypeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.AMSpacingTypeComboBox.FormattingEnabled = True
        Me.AMSpacingTypeComboBox.Items.AddRange(New Object() {"LIN", "SQR"})
        Me.AMSpacingTypeComboBox.Location = New System.Drawing.Point(560, 223)
        Me.AMSpacingTypeComboBox.Name = "AMSpacingTypeComboBox"
        Me.AMSpacingTypeComboBox.Size = New System.Drawing.Size(83, 24)
        Me.AMSpacingTypeComboBox.TabIndex = 61
        '
        'OrderOfPresentationComboBox
        '
        Me.OrderOfPresentationComboBox.AutoCompleteCustomSource.AddRange(New String() {"Random", "Max2Min", "Min2Max"})
        Me.OrderOfPresentationComboBox.CausesValidation = False
        Me.OrderOfPresentationComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.OrderOfPresentationComboBox.Items.AddRange(New Object() {"Random", "Max2Min", "Min2Max"})
        Me.OrderOfPresentationComboBox.Location = New System.Drawing.Point(243, 406)
        Me.OrderOfPresentationComboBox.Name = "OrderOfPresentationComboBox"
        Me.OrderOfPresentationComboBox.Size = New System.Drawing.Size(94, 24)
        Me.OrderOfPresentationComboBox.TabIndex = 60
        '
        'OrderOfPresentationLabel
        '
        Me.OrderOfPresentationLabel.AutoSize = True
        Me.OrderOfPresentationLabel.Location = New System.Drawing.Point(79, 409)
        Me.OrderOfPresentationLabel.Name = "OrderOfPresentationLabel"
        Me.OrderOfPresentationLabel.Size = New System.Drawing.Size(143, 16)
        Me.OrderOfPresentationLabel.TabIndex = 59
        Me.OrderOfPresentationLabel.Text = "Order of presentations:"
        '
        'PsychometricFunctionCheckBox
        '
        Me.PsychometricFunctionCheckBox.AutoSize = True
        Me.PsychometricFunctionCheckBox.Checked = True
        Me.PsychometricFunctionCheckBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.PsychometricFunctionCheckBox.Enabled = False
        Me.PsychometricFunctionCheckBox.Location = New System.Drawing.Point(379, 295)
        Me.PsychometricFunctionCheckBox.Name = "PsychometricFunctionCheckBox"
        Me.PsychometricFunctionCheckBox.Size = New System.Drawing.Size(15, 14)
        Me.PsychometricFunctionCheckBox.TabIndex = 58
        Me.PsychometricFunctionCheckBox.UseVisualStyleBackColor = True
        '
        'MethodProcedureCheckBox
        '
        Me.MethodProcedureCheckBox.AllowDrop = True
        Me.MethodProcedureCheckBox.AutoSize = True
        Me.MethodProcedureCheckBox.Enabled = False
        Me.MethodProcedureCheckBox.Location = New System.Drawing.Point(388, 390)
        Me.MethodProcedureCheckBox.Name = "MethodProcedureCheckBox"
        Me.MethodProcedureCheckBox.Size = New System.Drawing.Size(15, 14)
        Me.MethodProcedureCheckBox.TabIndex = 57
        Me.MethodProcedureCheckBox.UseVisualStyleBackColor = True
        Me.MethodProcedureCheckBox.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label1.Location = New System.Drawing.Point(308, 195)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(21, 18)
        Me.Label1.TabIndex = 56
        Me.Label1.Text = "m"
        '
        'MaxAMDepthTextBox
        '
        Me.MaxAMDepthTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.MaxAMDepthTextBox.Location = New System.Drawing.Point(243, 193)
        Me.MaxAMDepthTextBox.Name = "MaxAMDepthTextBox"
        Me.MaxAMDepthTextBox.Size = New System.Drawing.Size(72, 22)
        Me.MaxAMDepthTextBox.TabIndex = 55
        '
        'MaxAMDepthLabel
        '
        Me.MaxAMDepthLabel.AutoSize = True
        Me.MaxAMDepthLabel.Location = New System.Drawing.Point(42, 196)
        Me.MaxAMDepthLabel.Name = "MaxAMDepthLabel"
        Me.MaxAMDepthLabel.Size = New System.Drawing.Size(179, 16)
        Me.MaxAMDepthLabel.TabIndex = 54
        Me.MaxAMDepthLabel.Text = "Maximum AM depth of target:"
        '
        'ModulatorStartingPhasesComboBox
        '
        Me.ModulatorStartingPhasesComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ModulatorStartingPhasesComboBox.Items.AddRange(New Object() {"ZERO", "SAME", "RANDOM"})
        Me.ModulatorStartingPhasesComboBox.Location = New System.Drawing.Point(243, 372)
        Me.ModulatorStartingPhasesComboBox.Name = "ModulatorStartingPhasesComboBox"
        Me.ModulatorStartingPhasesComboBox.Size = New System.Drawing.Size(93, 24)
        Me.ModulatorStartingPhasesComboBox.TabIndex = 53
        '
        'PsychometricFunctionGroupBox
        '
        Me.PsychometricFunctionGroupBox.Controls.Add(Me.NumberofPairsComboBox)
        Me.PsychometricFunctionGroupBox.Controls.Add(Me.PsychometricFunctionLabel)
        Me.PsychometricFunctionGroupBox.Location = New System.Drawing.Point(405, 277)
        Me.PsychometricFunctionGroupBox.Name = "PsychometricFunctionGroupBox"
        Me.PsychometricFunctionGroupBox.Size = New System.Drawing.Size(243, 58)
        Me.PsychometricFunctionGroupBox.TabIndex = 52
        Me.PsychometricFunctionGroupBox.TabStop = False
        Me.PsychometricFunctionGroupBox.Text = "Psychometric function"
        '
        'NumberofPairsComboBox
        '
        Me.NumberofPairsComboBox.AutoCompleteCustomSource.AddRange(New String() {"30", "55"})
        Me.NumberofPairsComboBox.CausesValidation = False
        Me.NumberofPairsComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.NumberofPairsComboBox.Items.AddRange(New Object() {"30", "55"})
        Me.NumberofPairsComboBox.Location = New System.Drawing.Point(126, 25)
        Me.NumberofPairsComboBox.Name = "NumberofPairsComboBox"
        Me.NumberofPairsComboBox.Size = New System.Drawing.Size(86, 24)
        Me.NumberofPairsComboBox.TabIndex = 5
        '
        'PsychometricFunctionLabel
        '
        Me.PsychometricFunctionLabel.AutoSize = True
        Me.PsychometricFunctionLabel.Location = New System.Drawing.Point(12, 28)
        Me.PsychometricFunctionLabel.Name = "PsychometricFunctionLabel"
        Me.PsychometricFunctionLabel.Size = New System.Drawing.Size(110, 16)
        Me.PsychometricFunctionLabel.TabIndex = 4
        Me.PsychometricFunctionLabel.Text = "Number of trials:  "
        '
        'RemainingAMDepthsTextBox
        '
        Me.RemainingAMDepthsTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.RemainingAMDepthsTextBox.Location = New System.Drawing.Point(243, 223)
        Me.RemainingAMDepthsTextBox.Name = "RemainingAMDepthsTextBox"
        Me.RemainingAMDepthsTextBox.Size = New System.Drawing.Size(293, 22)
        Me.RemainingAMDepthsTextBox.TabIndex = 51
        '
        'RemainingAMDepthsLabel9
        '
        Me.RemainingAMDepthsLabel9.AutoSize = True
        Me.RemainingAMDepthsLabel9.Location = New System.Drawing.Point(80, 226)
        Me.RemainingAMDepthsLabel9.Name = "RemainingAMDepthsLabel9"
        Me.RemainingAMDepthsLabel9.Size = New System.Drawing.Size(143, 16)
        Me.RemainingAMDepthsLabel9.TabIndex = 50
        Me.RemainingAMDepthsLabel9.Text = "Remaining AM depths:"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(9, 22)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(45, 51)
        Me.Button1.TabIndex = 47
        Me.Button1.Text = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'MethodGroupBox
        '
        Me.MethodGroupBox.Controls.Add(Me.DecisionComboBox)
        Me.MethodGroupBox.Controls.Add(Me.DecisionLabel)
        Me.MethodGroupBox.Controls.Add(Me.MethodLabel)
        Me.MethodGroupBox.Controls.Add(Me.MethodComboBox)
        Me.MethodGroupBox.Location = New System.Drawing.Point(408, 355)
        Me.MethodGroupBox.Name = "MethodGroupBox"
        Me.MethodGroupBox.Size = New System.Drawing.Size(244, 80)
        Me.MethodGroupBox.TabIndex = 49
        Me.MethodGroupBox.TabStop = False
        Me.MethodGroupBox.Text = "Method\Procedure"
        Me.MethodGroupBox.Visible = False
        '
        'DecisionComboBox
        '
        Me.DecisionComboBox.BackColor = System.Drawing.SystemColors.Control
        Me.DecisionComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DecisionComboBox.Items.AddRange(New Object() {"2d1u", "3d1u"})
        Me.DecisionComboBox.Location = New System.Drawing.Point(122, 47)
        Me.DecisionComboBox.Name = "DecisionComboBox"
        Me.DecisionComboBox.Size = New System.Drawing.Size(93, 24)
        Me.DecisionComboBox.TabIndex = 3
        '
        'DecisionLabel
        '
        Me.DecisionLabel.AutoSize = True
        Me.DecisionLabel.Location = New System.Drawing.Point(6, 53)
        Me.DecisionLabel.Name = "DecisionLabel"
        Me.DecisionLabel.Size = New System.Drawing.Size(89, 16)
        Me.DecisionLabel.TabIndex = 2
        Me.DecisionLabel.Text = "Decision rule:"
        '
        'MethodLabel
        '
        Me.MethodLabel.AutoSize = True
        Me.MethodLabel.Location = New System.Drawing.Point(39, 25)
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
        Me.NBGroupBox.Location = New System.Drawing.Point(429, 49)
        Me.NBGroupBox.Name = "NBGroupBox"
        Me.NBGroupBox.Size = New System.Drawing.Size(226, 80)
        Me.NBGroupBox.TabIndex = 48
        Me.NBGroupBox.TabStop = False
        Me.NBGroupBox.Text = " Noise band"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label7.Location = New System.Drawing.Point(189, 52)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(26, 18)
        Me.Label7.TabIndex = 53
        Me.Label7.Text = "Hz"
        '
        'NBBandwidthTextBox
        '
        Me.NBBandwidthTextBox.BackColor = System.Drawing.SystemColors.Control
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
        Me.Label5.Location = New System.Drawing.Point(189, 20)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(26, 18)
        Me.Label5.TabIndex = 49
        Me.Label5.Text = "Hz"
        '
        'NBCentreFrequencyTextBox
        '
        Me.NBCentreFrequencyTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.NBCentreFrequencyTextBox.Location = New System.Drawing.Point(134, 18)
        Me.NBCentreFrequencyTextBox.Name = "NBCentreFrequencyTextBox"
        Me.NBCentreFrequencyTextBox.ReadOnly = True
        Me.NBCentreFrequencyTextBox.Size = New System.Drawing.Size(61, 22)
        Me.NBCentreFrequencyTextBox.TabIndex = 0
        '
        'ModulatorStartingPhasesLabel
        '
        Me.ModulatorStartingPhasesLabel.AutoSize = True
        Me.ModulatorStartingPhasesLabel.Location = New System.Drawing.Point(63, 376)
        Me.ModulatorStartingPhasesLabel.Name = "ModulatorStartingPhasesLabel"
        Me.ModulatorStartingPhasesLabel.Size = New System.Drawing.Size(158, 16)
        Me.ModulatorStartingPhasesLabel.TabIndex = 44
        Me.ModulatorStartingPhasesLabel.Text = "Modulator starting phase:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label6.Location = New System.Drawing.Point(308, 165)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(21, 18)
        Me.Label6.TabIndex = 43
        Me.Label6.Text = "m"
        '
        'BaseLineAMDepthTextBox
        '
        Me.BaseLineAMDepthTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.BaseLineAMDepthTextBox.Location = New System.Drawing.Point(243, 163)
        Me.BaseLineAMDepthTextBox.Name = "BaseLineAMDepthTextBox"
        Me.BaseLineAMDepthTextBox.Size = New System.Drawing.Size(72, 22)
        Me.BaseLineAMDepthTextBox.TabIndex = 42
        '
        'AMDepthLabel
        '
        Me.AMDepthLabel.AutoSize = True
        Me.AMDepthLabel.Location = New System.Drawing.Point(98, 169)
        Me.AMDepthLabel.Name = "AMDepthLabel"
        Me.AMDepthLabel.Size = New System.Drawing.Size(124, 16)
        Me.AMDepthLabel.TabIndex = 41
        Me.AMDepthLabel.Text = "Baseline AM depth:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label4.Location = New System.Drawing.Point(308, 75)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(26, 18)
        Me.Label4.TabIndex = 40
        Me.Label4.Text = "Hz"
        '
        'AMModulationRateTextBox
        '
        Me.AMModulationRateTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.AMModulationRateTextBox.Location = New System.Drawing.Point(243, 73)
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
        Me.ExperimentTypeTextBox.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.ExperimentTypeTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ExperimentTypeTextBox.Location = New System.Drawing.Point(609, 17)
        Me.ExperimentTypeTextBox.Name = "ExperimentTypeTextBox"
        Me.ExperimentTypeTextBox.ReadOnly = True
        Me.ExperimentTypeTextBox.Size = New System.Drawing.Size(47, 26)
        Me.ExperimentTypeTextBox.TabIndex = 37
        Me.ExperimentTypeTextBox.Text = "SIN"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label3.Location = New System.Drawing.Point(308, 343)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(27, 18)
        Me.Label3.TabIndex = 36
        Me.Label3.Text = "dB"
        '
        'RLRTextBox
        '
        Me.RLRTextBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.RLRTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.RLRTextBox.Location = New System.Drawing.Point(243, 341)
        Me.RLRTextBox.Name = "RLRTextBox"
        Me.RLRTextBox.Size = New System.Drawing.Size(72, 22)
        Me.RLRTextBox.TabIndex = 35
        '
        'RLRLabel
        '
        Me.RLRLabel.AutoSize = True
        Me.RLRLabel.Location = New System.Drawing.Point(102, 344)
        Me.RLRLabel.Name = "RLRLabel"
        Me.RLRLabel.Size = New System.Drawing.Size(121, 16)
        Me.RLRLabel.TabIndex = 34
        Me.RLRLabel.Text = "Signal level roving:"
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
        Me.SLabel2.Location = New System.Drawing.Point(308, 313)
        Me.SLabel2.Name = "SLabel2"
        Me.SLabel2.Size = New System.Drawing.Size(28, 18)
        Me.SLabel2.TabIndex = 11
        Me.SLabel2.Text = "ms"
        '
        'SLabel1
        '
        Me.SLabel1.AutoSize = True
        Me.SLabel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SLabel1.Location = New System.Drawing.Point(308, 254)
        Me.SLabel1.Name = "SLabel1"
        Me.SLabel1.Size = New System.Drawing.Size(28, 18)
        Me.SLabel1.TabIndex = 10
        Me.SLabel1.Text = "ms"
        '
        'HzLabel1
        '
        Me.HzLabel1.AutoSize = True
        Me.HzLabel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.HzLabel1.Location = New System.Drawing.Point(308, 19)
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
        Me.ISITextBox.Location = New System.Drawing.Point(243, 311)
        Me.ISITextBox.Name = "ISITextBox"
        Me.ISITextBox.Size = New System.Drawing.Size(72, 22)
        Me.ISITextBox.TabIndex = 7
        '
        'SignalDurationTextBox
        '
        Me.SignalDurationTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.SignalDurationTextBox.Location = New System.Drawing.Point(243, 252)
        Me.SignalDurationTextBox.Name = "SignalDurationTextBox"
        Me.SignalDurationTextBox.Size = New System.Drawing.Size(72, 22)
        Me.SignalDurationTextBox.TabIndex = 6
        '
        'SignalFrequencyTextBox
        '
        Me.SignalFrequencyTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.SignalFrequencyTextBox.Location = New System.Drawing.Point(243, 17)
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
        Me.ISILabel.Location = New System.Drawing.Point(35, 314)
        Me.ISILabel.Name = "ISILabel"
        Me.ISILabel.Size = New System.Drawing.Size(188, 16)
        Me.ISILabel.TabIndex = 3
        Me.ISILabel.Text = "Interval between carrier bursts:"
        '
        'SignalDurationLabel
        '
        Me.SignalDurationLabel.AutoSize = True
        Me.SignalDurationLabel.Location = New System.Drawing.Point(116, 255)
        Me.SignalDurationLabel.Name = "SignalDurationLabel"
        Me.SignalDurationLabel.Size = New System.Drawing.Size(105, 16)
        Me.SignalDurationLabel.TabIndex = 2
        Me.SignalDurationLabel.Text = "Carrier  duration:"
        '
        'SignalFrequencyLabel
        '
        Me.SignalFrequencyLabel.AutoSize = True
        Me.SignalFrequencyLabel.Location = New System.Drawing.Point(112, 20)
        Me.SignalFrequencyLabel.Name = "SignalFrequencyLabel"
        Me.SignalFrequencyLabel.Size = New System.Drawing.Size(114, 16)
        Me.SignalFrequencyLabel.TabIndex = 1
        Me.SignalFrequencyLabel.Text = "Signal  frequency:"
        '
        'ControlButtonGroupBox
        '
        Me.ControlButtonGroupBox.Controls.Add(Me.QuitBackButton)
        Me.ControlButtonGroupBox.Controls.Add(Me.SaveInDtataButton)
        Me.ControlButtonGroupBox.Controls.Add(Me.LoadInDataButton)
        Me.ControlButtonGroupBox.Controls.Add(Me.StartButton)
        Me.ControlButtonGroupBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ControlButtonGroupBox.Location = New System.Drawing.Point(23, 555)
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
        Me.GroupBox1.Location = New System.Drawing.Point(9, 2)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(337, 118)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Initial  data"
        '
        'EarTextBox
        '
        Me.EarTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.EarTextBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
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
        Me.SubjectTextBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SubjectTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.SubjectTextBox.Location = New System.Drawing.Point(106, 15)
        Me.SubjectTextBox.Name = "SubjectTextBox"
        Me.SubjectTextBox.Size = New System.Drawing.Size(215, 22)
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
        Me.SubjectLabel.Location = New System.Drawing.Point(7, 16)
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
        Me.HelpGroupBox.Location = New System.Drawing.Point(359, 2)
        Me.HelpGroupBox.Name = "HelpGroupBox"
        Me.HelpGroupBox.Size = New System.Drawing.Size(335, 118)
        Me.HelpGroupBox.TabIndex = 5
        Me.HelpGroupBox.TabStop = False
        Me.HelpGroupBox.Text = "Pocket help"
        '
        'AMDepthDiscriminationTrial
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ClientSize = New System.Drawing.Size(706, 621)
        Me.ControlBox = False
        Me.Controls.Add(Me.HelpGroupBox)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ControlButtonGroupBox)
        Me.Controls.Add(Me.SignalGroupBox)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(100, 100)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(712, 650)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(712, 650)
        Me.Name = "AMDepthDiscriminationTrial"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "AM depth discrimination: Single  run  setup"
        Me.TopMost = True
        Me.SignalGroupBox.ResumeLayout(False)
        Me.SignalGroupBox.PerformLayout()
        Me.PsychometricFunctionGroupBox.ResumeLayout(False)
        Me.PsychometricFunctionGroupBox.PerformLayout()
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
