<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Threshold_Measurement_3AFC
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Threshold_Measurement_3AFC))
        Me.FeedbackComboBox = New System.Windows.Forms.ComboBox
        Me.FeedbackLabel = New System.Windows.Forms.Label
        Me.ThTotalNumberOfTurnpointsComboBox = New System.Windows.Forms.ComboBox
        Me.TotalNumberOfTurnpointsLabel5 = New System.Windows.Forms.Label
        Me.MethodDecisionRoleLabel = New System.Windows.Forms.Label
        Me.MethodDecisonRoleComboBox = New System.Windows.Forms.ComboBox
        Me.TimingGroupBox = New System.Windows.Forms.GroupBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.ThRampTextBox = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.sLabel2 = New System.Windows.Forms.Label
        Me.AbsThISITextBox = New System.Windows.Forms.TextBox
        Me.AbsThSignalDurationTextBox = New System.Windows.Forms.TextBox
        Me.AbsThISILabel = New System.Windows.Forms.Label
        Me.AbsThSignalDirationLabel = New System.Windows.Forms.Label
        Me.DBNameLabel = New System.Windows.Forms.Label
        Me.SubjectLabel = New System.Windows.Forms.Label
        Me.ThSubjectTextBox = New System.Windows.Forms.TextBox
        Me.ThEarTextBox = New System.Windows.Forms.TextBox
        Me.ThEarLabel = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.dBSPLLabel2 = New System.Windows.Forms.Label
        Me.HzLabel1 = New System.Windows.Forms.Label
        Me.InitialLevelTextBox = New System.Windows.Forms.TextBox
        Me.FrequencyTextBox = New System.Windows.Forms.TextBox
        Me.InitialLevelLabel = New System.Windows.Forms.Label
        Me.ComentLabel = New System.Windows.Forms.Label
        Me.TPTHButton12 = New System.Windows.Forms.Button
        Me.TPTHButton11 = New System.Windows.Forms.Button
        Me.TPTHButton10 = New System.Windows.Forms.Button
        Me.TPTHButton9 = New System.Windows.Forms.Button
        Me.TPTHButton8 = New System.Windows.Forms.Button
        Me.TPTHButton7 = New System.Windows.Forms.Button
        Me.TPTHButton6 = New System.Windows.Forms.Button
        Me.TPTHButton5 = New System.Windows.Forms.Button
        Me.TPTHButton4 = New System.Windows.Forms.Button
        Me.TPTHButton3 = New System.Windows.Forms.Button
        Me.TPTHButton2 = New System.Windows.Forms.Button
        Me.TPTHButton1 = New System.Windows.Forms.Button
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox
        Me.ThresholdDescriptionLabel = New System.Windows.Forms.Label
        Me.ThresholdTextBoxXX = New System.Windows.Forms.TextBox
        Me.RecommendedTextBox = New System.Windows.Forms.TextBox
        Me.ThirdIntervalButton = New System.Windows.Forms.Button
        Me.FirstIntervalButton = New System.Windows.Forms.Button
        Me.ThOverButton = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.KBD = New System.Windows.Forms.Button
        Me.StopButton = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.ThQuit = New System.Windows.Forms.Button
        Me.StartButton = New System.Windows.Forms.Button
        Me.GOToTFS1testButton = New System.Windows.Forms.Button
        Me.SecondIntervalButton = New System.Windows.Forms.Button
        Me.LoadInputThButton = New System.Windows.Forms.Button
        Me.SaveInThDataButton = New System.Windows.Forms.Button
        Me.ControlGroupBox = New System.Windows.Forms.GroupBox
        Me.TimingGroupBox.SuspendLayout()
        Me.ControlGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'FeedbackComboBox
        '
        Me.FeedbackComboBox.BackColor = System.Drawing.SystemColors.Control
        Me.FeedbackComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FeedbackComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.FeedbackComboBox.FormattingEnabled = True
        Me.FeedbackComboBox.Items.AddRange(New Object() {"Yes", "No"})
        Me.FeedbackComboBox.Location = New System.Drawing.Point(514, 174)
        Me.FeedbackComboBox.Margin = New System.Windows.Forms.Padding(4)
        Me.FeedbackComboBox.Name = "FeedbackComboBox"
        Me.FeedbackComboBox.Size = New System.Drawing.Size(64, 24)
        Me.FeedbackComboBox.TabIndex = 83
        '
        'FeedbackLabel
        '
        Me.FeedbackLabel.AutoSize = True
        Me.FeedbackLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.FeedbackLabel.Location = New System.Drawing.Point(431, 177)
        Me.FeedbackLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.FeedbackLabel.Name = "FeedbackLabel"
        Me.FeedbackLabel.Size = New System.Drawing.Size(73, 16)
        Me.FeedbackLabel.TabIndex = 82
        Me.FeedbackLabel.Text = "Feedback:"
        '
        'ThTotalNumberOfTurnpointsComboBox
        '
        Me.ThTotalNumberOfTurnpointsComboBox.BackColor = System.Drawing.SystemColors.Control
        Me.ThTotalNumberOfTurnpointsComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ThTotalNumberOfTurnpointsComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ThTotalNumberOfTurnpointsComboBox.Items.AddRange(New Object() {"8", "10", "12"})
        Me.ThTotalNumberOfTurnpointsComboBox.Location = New System.Drawing.Point(514, 144)
        Me.ThTotalNumberOfTurnpointsComboBox.Margin = New System.Windows.Forms.Padding(4)
        Me.ThTotalNumberOfTurnpointsComboBox.Name = "ThTotalNumberOfTurnpointsComboBox"
        Me.ThTotalNumberOfTurnpointsComboBox.Size = New System.Drawing.Size(64, 24)
        Me.ThTotalNumberOfTurnpointsComboBox.TabIndex = 81
        '
        'TotalNumberOfTurnpointsLabel5
        '
        Me.TotalNumberOfTurnpointsLabel5.AutoSize = True
        Me.TotalNumberOfTurnpointsLabel5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TotalNumberOfTurnpointsLabel5.Location = New System.Drawing.Point(347, 147)
        Me.TotalNumberOfTurnpointsLabel5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.TotalNumberOfTurnpointsLabel5.Name = "TotalNumberOfTurnpointsLabel5"
        Me.TotalNumberOfTurnpointsLabel5.Size = New System.Drawing.Size(164, 20)
        Me.TotalNumberOfTurnpointsLabel5.TabIndex = 80
        Me.TotalNumberOfTurnpointsLabel5.Text = "Total number of turnpoints:"
        Me.TotalNumberOfTurnpointsLabel5.UseCompatibleTextRendering = True
        '
        'MethodDecisionRoleLabel
        '
        Me.MethodDecisionRoleLabel.AutoSize = True
        Me.MethodDecisionRoleLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.MethodDecisionRoleLabel.Location = New System.Drawing.Point(51, 175)
        Me.MethodDecisionRoleLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.MethodDecisionRoleLabel.Name = "MethodDecisionRoleLabel"
        Me.MethodDecisionRoleLabel.Size = New System.Drawing.Size(123, 16)
        Me.MethodDecisionRoleLabel.TabIndex = 79
        Me.MethodDecisionRoleLabel.Text = "Method/Procedure:"
        '
        'MethodDecisonRoleComboBox
        '
        Me.MethodDecisonRoleComboBox.BackColor = System.Drawing.SystemColors.Control
        Me.MethodDecisonRoleComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.MethodDecisonRoleComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.MethodDecisonRoleComboBox.FormattingEnabled = True
        Me.MethodDecisonRoleComboBox.Items.AddRange(New Object() {"2AFC/2d1u", "2AFC/3d1u", "3AFC/2d1u", "3AFC/3d1u"})
        Me.MethodDecisonRoleComboBox.Location = New System.Drawing.Point(183, 172)
        Me.MethodDecisonRoleComboBox.Margin = New System.Windows.Forms.Padding(4)
        Me.MethodDecisonRoleComboBox.Name = "MethodDecisonRoleComboBox"
        Me.MethodDecisonRoleComboBox.Size = New System.Drawing.Size(108, 24)
        Me.MethodDecisonRoleComboBox.TabIndex = 78
        '
        'TimingGroupBox
        '
        Me.TimingGroupBox.Controls.Add(Me.Label5)
        Me.TimingGroupBox.Controls.Add(Me.Label9)
        Me.TimingGroupBox.Controls.Add(Me.ThRampTextBox)
        Me.TimingGroupBox.Controls.Add(Me.Label4)
        Me.TimingGroupBox.Controls.Add(Me.sLabel2)
        Me.TimingGroupBox.Controls.Add(Me.AbsThISITextBox)
        Me.TimingGroupBox.Controls.Add(Me.AbsThSignalDurationTextBox)
        Me.TimingGroupBox.Controls.Add(Me.AbsThISILabel)
        Me.TimingGroupBox.Controls.Add(Me.AbsThSignalDirationLabel)
        Me.TimingGroupBox.Location = New System.Drawing.Point(347, 30)
        Me.TimingGroupBox.Margin = New System.Windows.Forms.Padding(4)
        Me.TimingGroupBox.Name = "TimingGroupBox"
        Me.TimingGroupBox.Padding = New System.Windows.Forms.Padding(4)
        Me.TimingGroupBox.Size = New System.Drawing.Size(274, 106)
        Me.TimingGroupBox.TabIndex = 77
        Me.TimingGroupBox.TabStop = False
        Me.TimingGroupBox.Text = "Timing"
        Me.TimingGroupBox.Visible = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label5.Location = New System.Drawing.Point(239, 75)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(26, 16)
        Me.Label5.TabIndex = 65
        Me.Label5.Text = "ms"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(49, 75)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(109, 16)
        Me.Label9.TabIndex = 64
        Me.Label9.Text = "Rise/decay time:"
        '
        'ThRampTextBox
        '
        Me.ThRampTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.ThRampTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ThRampTextBox.Location = New System.Drawing.Point(166, 72)
        Me.ThRampTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.ThRampTextBox.Name = "ThRampTextBox"
        Me.ThRampTextBox.Size = New System.Drawing.Size(65, 22)
        Me.ThRampTextBox.TabIndex = 63
        Me.ThRampTextBox.Text = "20"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label4.Location = New System.Drawing.Point(239, 43)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(26, 16)
        Me.Label4.TabIndex = 62
        Me.Label4.Text = "ms"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'sLabel2
        '
        Me.sLabel2.AutoSize = True
        Me.sLabel2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.sLabel2.Location = New System.Drawing.Point(239, 16)
        Me.sLabel2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.sLabel2.Name = "sLabel2"
        Me.sLabel2.Size = New System.Drawing.Size(26, 16)
        Me.sLabel2.TabIndex = 61
        Me.sLabel2.Text = "ms"
        Me.sLabel2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'AbsThISITextBox
        '
        Me.AbsThISITextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.AbsThISITextBox.Location = New System.Drawing.Point(166, 41)
        Me.AbsThISITextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.AbsThISITextBox.Name = "AbsThISITextBox"
        Me.AbsThISITextBox.ReadOnly = True
        Me.AbsThISITextBox.Size = New System.Drawing.Size(65, 22)
        Me.AbsThISITextBox.TabIndex = 60
        Me.AbsThISITextBox.Text = "200"
        '
        'AbsThSignalDurationTextBox
        '
        Me.AbsThSignalDurationTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.AbsThSignalDurationTextBox.Location = New System.Drawing.Point(166, 12)
        Me.AbsThSignalDurationTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.AbsThSignalDurationTextBox.Name = "AbsThSignalDurationTextBox"
        Me.AbsThSignalDurationTextBox.ReadOnly = True
        Me.AbsThSignalDurationTextBox.Size = New System.Drawing.Size(65, 22)
        Me.AbsThSignalDurationTextBox.TabIndex = 59
        Me.AbsThSignalDurationTextBox.Text = "500"
        '
        'AbsThISILabel
        '
        Me.AbsThISILabel.AutoSize = True
        Me.AbsThISILabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.AbsThISILabel.Location = New System.Drawing.Point(25, 44)
        Me.AbsThISILabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.AbsThISILabel.Name = "AbsThISILabel"
        Me.AbsThISILabel.Size = New System.Drawing.Size(134, 16)
        Me.AbsThISILabel.TabIndex = 1
        Me.AbsThISILabel.Text = "Inter-stimulus interval:"
        '
        'AbsThSignalDirationLabel
        '
        Me.AbsThSignalDirationLabel.AutoSize = True
        Me.AbsThSignalDirationLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.AbsThSignalDirationLabel.Location = New System.Drawing.Point(58, 17)
        Me.AbsThSignalDirationLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.AbsThSignalDirationLabel.Name = "AbsThSignalDirationLabel"
        Me.AbsThSignalDirationLabel.Size = New System.Drawing.Size(100, 16)
        Me.AbsThSignalDirationLabel.TabIndex = 0
        Me.AbsThSignalDirationLabel.Text = "Signal duration:"
        '
        'DBNameLabel
        '
        Me.DBNameLabel.AutoSize = True
        Me.DBNameLabel.Location = New System.Drawing.Point(484, 204)
        Me.DBNameLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.DBNameLabel.Name = "DBNameLabel"
        Me.DBNameLabel.Size = New System.Drawing.Size(0, 16)
        Me.DBNameLabel.TabIndex = 76
        '
        'SubjectLabel
        '
        Me.SubjectLabel.AutoSize = True
        Me.SubjectLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.SubjectLabel.Location = New System.Drawing.Point(41, 43)
        Me.SubjectLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.SubjectLabel.Name = "SubjectLabel"
        Me.SubjectLabel.Size = New System.Drawing.Size(56, 16)
        Me.SubjectLabel.TabIndex = 74
        Me.SubjectLabel.Text = "Subject:"
        Me.SubjectLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ThSubjectTextBox
        '
        Me.ThSubjectTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ThSubjectTextBox.Location = New System.Drawing.Point(104, 40)
        Me.ThSubjectTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.ThSubjectTextBox.Name = "ThSubjectTextBox"
        Me.ThSubjectTextBox.ReadOnly = True
        Me.ThSubjectTextBox.Size = New System.Drawing.Size(175, 22)
        Me.ThSubjectTextBox.TabIndex = 75
        '
        'ThEarTextBox
        '
        Me.ThEarTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ThEarTextBox.Location = New System.Drawing.Point(186, 137)
        Me.ThEarTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.ThEarTextBox.Name = "ThEarTextBox"
        Me.ThEarTextBox.ReadOnly = True
        Me.ThEarTextBox.Size = New System.Drawing.Size(32, 22)
        Me.ThEarTextBox.TabIndex = 73
        Me.ThEarTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ThEarLabel
        '
        Me.ThEarLabel.AutoSize = True
        Me.ThEarLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ThEarLabel.Location = New System.Drawing.Point(114, 141)
        Me.ThEarLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.ThEarLabel.Name = "ThEarLabel"
        Me.ThEarLabel.Size = New System.Drawing.Size(61, 16)
        Me.ThEarLabel.TabIndex = 72
        Me.ThEarLabel.Text = "Test ear:"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label1.Location = New System.Drawing.Point(152, 5)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(409, 30)
        Me.Label1.TabIndex = 70
        Me.Label1.Text = "Determination of the absolute threshold "
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'dBSPLLabel2
        '
        Me.dBSPLLabel2.AutoSize = True
        Me.dBSPLLabel2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.dBSPLLabel2.Location = New System.Drawing.Point(258, 108)
        Me.dBSPLLabel2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.dBSPLLabel2.Name = "dBSPLLabel2"
        Me.dBSPLLabel2.Size = New System.Drawing.Size(53, 16)
        Me.dBSPLLabel2.TabIndex = 69
        Me.dBSPLLabel2.Text = "dB SPL"
        Me.dBSPLLabel2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'HzLabel1
        '
        Me.HzLabel1.AutoSize = True
        Me.HzLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.HzLabel1.Location = New System.Drawing.Point(255, 74)
        Me.HzLabel1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.HzLabel1.Name = "HzLabel1"
        Me.HzLabel1.Size = New System.Drawing.Size(24, 16)
        Me.HzLabel1.TabIndex = 68
        Me.HzLabel1.Text = "Hz"
        Me.HzLabel1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'InitialLevelTextBox
        '
        Me.InitialLevelTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.InitialLevelTextBox.Location = New System.Drawing.Point(186, 105)
        Me.InitialLevelTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.InitialLevelTextBox.Name = "InitialLevelTextBox"
        Me.InitialLevelTextBox.ReadOnly = True
        Me.InitialLevelTextBox.Size = New System.Drawing.Size(61, 22)
        Me.InitialLevelTextBox.TabIndex = 67
        Me.InitialLevelTextBox.Text = "40"
        '
        'FrequencyTextBox
        '
        Me.FrequencyTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.FrequencyTextBox.Location = New System.Drawing.Point(186, 71)
        Me.FrequencyTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.FrequencyTextBox.Name = "FrequencyTextBox"
        Me.FrequencyTextBox.ReadOnly = True
        Me.FrequencyTextBox.Size = New System.Drawing.Size(61, 22)
        Me.FrequencyTextBox.TabIndex = 71
        Me.FrequencyTextBox.Text = "1000"
        '
        'InitialLevelLabel
        '
        Me.InitialLevelLabel.AutoSize = True
        Me.InitialLevelLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.InitialLevelLabel.Location = New System.Drawing.Point(40, 109)
        Me.InitialLevelLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.InitialLevelLabel.Name = "InitialLevelLabel"
        Me.InitialLevelLabel.Size = New System.Drawing.Size(137, 16)
        Me.InitialLevelLabel.TabIndex = 66
        Me.InitialLevelLabel.Text = "Initial level of the tone:"
        '
        'ComentLabel
        '
        Me.ComentLabel.AutoSize = True
        Me.ComentLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ComentLabel.Location = New System.Drawing.Point(40, 74)
        Me.ComentLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.ComentLabel.Name = "ComentLabel"
        Me.ComentLabel.Size = New System.Drawing.Size(139, 16)
        Me.ComentLabel.TabIndex = 65
        Me.ComentLabel.Text = "Frequency of the tone:"
        '
        'TPTHButton12
        '
        Me.TPTHButton12.BackColor = System.Drawing.Color.LimeGreen
        Me.TPTHButton12.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TPTHButton12.Location = New System.Drawing.Point(5, 11)
        Me.TPTHButton12.Margin = New System.Windows.Forms.Padding(4)
        Me.TPTHButton12.Name = "TPTHButton12"
        Me.TPTHButton12.Size = New System.Drawing.Size(10, 37)
        Me.TPTHButton12.TabIndex = 96
        Me.TPTHButton12.UseVisualStyleBackColor = False
        Me.TPTHButton12.Visible = False
        '
        'TPTHButton11
        '
        Me.TPTHButton11.BackColor = System.Drawing.Color.LimeGreen
        Me.TPTHButton11.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TPTHButton11.Location = New System.Drawing.Point(5, 49)
        Me.TPTHButton11.Margin = New System.Windows.Forms.Padding(4)
        Me.TPTHButton11.Name = "TPTHButton11"
        Me.TPTHButton11.Size = New System.Drawing.Size(10, 37)
        Me.TPTHButton11.TabIndex = 95
        Me.TPTHButton11.UseVisualStyleBackColor = False
        Me.TPTHButton11.Visible = False
        '
        'TPTHButton10
        '
        Me.TPTHButton10.BackColor = System.Drawing.Color.LimeGreen
        Me.TPTHButton10.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TPTHButton10.Location = New System.Drawing.Point(5, 87)
        Me.TPTHButton10.Margin = New System.Windows.Forms.Padding(4)
        Me.TPTHButton10.Name = "TPTHButton10"
        Me.TPTHButton10.Size = New System.Drawing.Size(10, 37)
        Me.TPTHButton10.TabIndex = 94
        Me.TPTHButton10.UseVisualStyleBackColor = False
        Me.TPTHButton10.Visible = False
        '
        'TPTHButton9
        '
        Me.TPTHButton9.BackColor = System.Drawing.Color.LimeGreen
        Me.TPTHButton9.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TPTHButton9.Location = New System.Drawing.Point(5, 126)
        Me.TPTHButton9.Margin = New System.Windows.Forms.Padding(4)
        Me.TPTHButton9.Name = "TPTHButton9"
        Me.TPTHButton9.Size = New System.Drawing.Size(10, 37)
        Me.TPTHButton9.TabIndex = 93
        Me.TPTHButton9.UseVisualStyleBackColor = False
        Me.TPTHButton9.Visible = False
        '
        'TPTHButton8
        '
        Me.TPTHButton8.BackColor = System.Drawing.Color.LimeGreen
        Me.TPTHButton8.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TPTHButton8.Location = New System.Drawing.Point(5, 164)
        Me.TPTHButton8.Margin = New System.Windows.Forms.Padding(4)
        Me.TPTHButton8.Name = "TPTHButton8"
        Me.TPTHButton8.Size = New System.Drawing.Size(10, 37)
        Me.TPTHButton8.TabIndex = 92
        Me.TPTHButton8.UseVisualStyleBackColor = False
        Me.TPTHButton8.Visible = False
        '
        'TPTHButton7
        '
        Me.TPTHButton7.BackColor = System.Drawing.Color.LimeGreen
        Me.TPTHButton7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TPTHButton7.Location = New System.Drawing.Point(5, 202)
        Me.TPTHButton7.Margin = New System.Windows.Forms.Padding(4)
        Me.TPTHButton7.Name = "TPTHButton7"
        Me.TPTHButton7.Size = New System.Drawing.Size(10, 37)
        Me.TPTHButton7.TabIndex = 91
        Me.TPTHButton7.UseVisualStyleBackColor = False
        Me.TPTHButton7.Visible = False
        '
        'TPTHButton6
        '
        Me.TPTHButton6.BackColor = System.Drawing.Color.LimeGreen
        Me.TPTHButton6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TPTHButton6.Location = New System.Drawing.Point(5, 240)
        Me.TPTHButton6.Margin = New System.Windows.Forms.Padding(4)
        Me.TPTHButton6.Name = "TPTHButton6"
        Me.TPTHButton6.Size = New System.Drawing.Size(10, 37)
        Me.TPTHButton6.TabIndex = 89
        Me.TPTHButton6.UseVisualStyleBackColor = False
        Me.TPTHButton6.Visible = False
        '
        'TPTHButton5
        '
        Me.TPTHButton5.BackColor = System.Drawing.Color.LimeGreen
        Me.TPTHButton5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TPTHButton5.Location = New System.Drawing.Point(5, 278)
        Me.TPTHButton5.Margin = New System.Windows.Forms.Padding(4)
        Me.TPTHButton5.Name = "TPTHButton5"
        Me.TPTHButton5.Size = New System.Drawing.Size(10, 37)
        Me.TPTHButton5.TabIndex = 88
        Me.TPTHButton5.UseVisualStyleBackColor = False
        Me.TPTHButton5.Visible = False
        '
        'TPTHButton4
        '
        Me.TPTHButton4.BackColor = System.Drawing.Color.LimeGreen
        Me.TPTHButton4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TPTHButton4.Location = New System.Drawing.Point(5, 316)
        Me.TPTHButton4.Margin = New System.Windows.Forms.Padding(4)
        Me.TPTHButton4.Name = "TPTHButton4"
        Me.TPTHButton4.Size = New System.Drawing.Size(10, 37)
        Me.TPTHButton4.TabIndex = 87
        Me.TPTHButton4.UseVisualStyleBackColor = False
        Me.TPTHButton4.Visible = False
        '
        'TPTHButton3
        '
        Me.TPTHButton3.BackColor = System.Drawing.Color.LimeGreen
        Me.TPTHButton3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TPTHButton3.Location = New System.Drawing.Point(5, 354)
        Me.TPTHButton3.Margin = New System.Windows.Forms.Padding(4)
        Me.TPTHButton3.Name = "TPTHButton3"
        Me.TPTHButton3.Size = New System.Drawing.Size(10, 37)
        Me.TPTHButton3.TabIndex = 86
        Me.TPTHButton3.UseVisualStyleBackColor = False
        Me.TPTHButton3.Visible = False
        '
        'TPTHButton2
        '
        Me.TPTHButton2.BackColor = System.Drawing.Color.LimeGreen
        Me.TPTHButton2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TPTHButton2.Location = New System.Drawing.Point(5, 393)
        Me.TPTHButton2.Margin = New System.Windows.Forms.Padding(4)
        Me.TPTHButton2.Name = "TPTHButton2"
        Me.TPTHButton2.Size = New System.Drawing.Size(10, 37)
        Me.TPTHButton2.TabIndex = 85
        Me.TPTHButton2.UseVisualStyleBackColor = False
        Me.TPTHButton2.Visible = False
        '
        'TPTHButton1
        '
        Me.TPTHButton1.BackColor = System.Drawing.Color.LimeGreen
        Me.TPTHButton1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TPTHButton1.Location = New System.Drawing.Point(5, 431)
        Me.TPTHButton1.Margin = New System.Windows.Forms.Padding(4)
        Me.TPTHButton1.Name = "TPTHButton1"
        Me.TPTHButton1.Size = New System.Drawing.Size(10, 37)
        Me.TPTHButton1.TabIndex = 84
        Me.TPTHButton1.UseVisualStyleBackColor = False
        Me.TPTHButton1.Visible = False
        '
        'RichTextBox1
        '
        Me.RichTextBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.RichTextBox1.Location = New System.Drawing.Point(24, 208)
        Me.RichTextBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.ReadOnly = True
        Me.RichTextBox1.Size = New System.Drawing.Size(597, 142)
        Me.RichTextBox1.TabIndex = 97
        Me.RichTextBox1.Text = resources.GetString("RichTextBox1.Text")
        '
        'ThresholdDescriptionLabel
        '
        Me.ThresholdDescriptionLabel.AutoSize = True
        Me.ThresholdDescriptionLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ThresholdDescriptionLabel.Location = New System.Drawing.Point(243, 448)
        Me.ThresholdDescriptionLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.ThresholdDescriptionLabel.Name = "ThresholdDescriptionLabel"
        Me.ThresholdDescriptionLabel.Size = New System.Drawing.Size(68, 15)
        Me.ThresholdDescriptionLabel.TabIndex = 111
        Me.ThresholdDescriptionLabel.Text = "Based on .."
        Me.ThresholdDescriptionLabel.Visible = False
        '
        'ThresholdTextBoxXX
        '
        Me.ThresholdTextBoxXX.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ThresholdTextBoxXX.Location = New System.Drawing.Point(117, 408)
        Me.ThresholdTextBoxXX.Margin = New System.Windows.Forms.Padding(4)
        Me.ThresholdTextBoxXX.Name = "ThresholdTextBoxXX"
        Me.ThresholdTextBoxXX.Size = New System.Drawing.Size(400, 26)
        Me.ThresholdTextBoxXX.TabIndex = 104
        Me.ThresholdTextBoxXX.Text = "Threshold = "
        Me.ThresholdTextBoxXX.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ThresholdTextBoxXX.Visible = False
        '
        'RecommendedTextBox
        '
        Me.RecommendedTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.RecommendedTextBox.Location = New System.Drawing.Point(156, 442)
        Me.RecommendedTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.RecommendedTextBox.Name = "RecommendedTextBox"
        Me.RecommendedTextBox.Size = New System.Drawing.Size(310, 26)
        Me.RecommendedTextBox.TabIndex = 105
        Me.RecommendedTextBox.Text = "SD of the above threshold:"
        Me.RecommendedTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.RecommendedTextBox.Visible = False
        '
        'ThirdIntervalButton
        '
        Me.ThirdIntervalButton.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.ThirdIntervalButton.FlatAppearance.BorderSize = 0
        Me.ThirdIntervalButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ThirdIntervalButton.Location = New System.Drawing.Point(396, 358)
        Me.ThirdIntervalButton.Margin = New System.Windows.Forms.Padding(4)
        Me.ThirdIntervalButton.Name = "ThirdIntervalButton"
        Me.ThirdIntervalButton.Size = New System.Drawing.Size(140, 130)
        Me.ThirdIntervalButton.TabIndex = 110
        Me.ThirdIntervalButton.Text = "3"
        Me.ThirdIntervalButton.UseVisualStyleBackColor = True
        Me.ThirdIntervalButton.Visible = False
        '
        'FirstIntervalButton
        '
        Me.FirstIntervalButton.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.FirstIntervalButton.FlatAppearance.BorderSize = 0
        Me.FirstIntervalButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.FirstIntervalButton.Location = New System.Drawing.Point(99, 358)
        Me.FirstIntervalButton.Margin = New System.Windows.Forms.Padding(4)
        Me.FirstIntervalButton.Name = "FirstIntervalButton"
        Me.FirstIntervalButton.Size = New System.Drawing.Size(140, 130)
        Me.FirstIntervalButton.TabIndex = 100
        Me.FirstIntervalButton.Text = "1"
        Me.FirstIntervalButton.UseVisualStyleBackColor = True
        Me.FirstIntervalButton.Visible = False
        '
        'ThOverButton
        '
        Me.ThOverButton.BackColor = System.Drawing.Color.Red
        Me.ThOverButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ThOverButton.Location = New System.Drawing.Point(24, 423)
        Me.ThOverButton.Margin = New System.Windows.Forms.Padding(4)
        Me.ThOverButton.Name = "ThOverButton"
        Me.ThOverButton.Size = New System.Drawing.Size(12, 62)
        Me.ThOverButton.TabIndex = 103
        Me.ThOverButton.Visible = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label3.Location = New System.Drawing.Point(133, 376)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(127, 15)
        Me.Label3.TabIndex = 109
        Me.Label3.Text = "Output  data saved in :"
        Me.Label3.Visible = False
        '
        'KBD
        '
        Me.KBD.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.KBD.Location = New System.Drawing.Point(342, 17)
        Me.KBD.Margin = New System.Windows.Forms.Padding(4)
        Me.KBD.Name = "KBD"
        Me.KBD.Size = New System.Drawing.Size(85, 25)
        Me.KBD.TabIndex = 107
        Me.KBD.Text = "Keyboard"
        Me.KBD.UseVisualStyleBackColor = True
        '
        'StopButton
        '
        Me.StopButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.StopButton.Location = New System.Drawing.Point(442, 17)
        Me.StopButton.Margin = New System.Windows.Forms.Padding(4)
        Me.StopButton.Name = "StopButton"
        Me.StopButton.Size = New System.Drawing.Size(77, 25)
        Me.StopButton.TabIndex = 98
        Me.StopButton.Text = "STOP"
        Me.StopButton.UseVisualStyleBackColor = True
        Me.StopButton.Visible = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(561, 427)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(49, 16)
        Me.Label2.TabIndex = 106
        Me.Label2.Text = "Label2"
        Me.Label2.Visible = False
        '
        'ThQuit
        '
        Me.ThQuit.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ThQuit.Location = New System.Drawing.Point(7, 16)
        Me.ThQuit.Margin = New System.Windows.Forms.Padding(4)
        Me.ThQuit.Name = "ThQuit"
        Me.ThQuit.Size = New System.Drawing.Size(85, 25)
        Me.ThQuit.TabIndex = 102
        Me.ThQuit.Text = "BACK"
        Me.ThQuit.UseVisualStyleBackColor = True
        '
        'StartButton
        '
        Me.StartButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.StartButton.Location = New System.Drawing.Point(256, 17)
        Me.StartButton.Margin = New System.Windows.Forms.Padding(4)
        Me.StartButton.Name = "StartButton"
        Me.StartButton.Size = New System.Drawing.Size(77, 25)
        Me.StartButton.TabIndex = 99
        Me.StartButton.Text = "START"
        Me.StartButton.UseVisualStyleBackColor = True
        '
        'GOToTFS1testButton
        '
        Me.GOToTFS1testButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.GOToTFS1testButton.Location = New System.Drawing.Point(554, 370)
        Me.GOToTFS1testButton.Margin = New System.Windows.Forms.Padding(4)
        Me.GOToTFS1testButton.Name = "GOToTFS1testButton"
        Me.GOToTFS1testButton.Size = New System.Drawing.Size(67, 37)
        Me.GOToTFS1testButton.TabIndex = 108
        Me.GOToTFS1testButton.Text = "GC"
        Me.GOToTFS1testButton.UseVisualStyleBackColor = True
        Me.GOToTFS1testButton.Visible = False
        '
        'SecondIntervalButton
        '
        Me.SecondIntervalButton.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.SecondIntervalButton.FlatAppearance.BorderSize = 0
        Me.SecondIntervalButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.SecondIntervalButton.Location = New System.Drawing.Point(248, 357)
        Me.SecondIntervalButton.Margin = New System.Windows.Forms.Padding(4)
        Me.SecondIntervalButton.Name = "SecondIntervalButton"
        Me.SecondIntervalButton.Size = New System.Drawing.Size(140, 130)
        Me.SecondIntervalButton.TabIndex = 101
        Me.SecondIntervalButton.Text = "2"
        Me.SecondIntervalButton.UseVisualStyleBackColor = True
        Me.SecondIntervalButton.Visible = False
        '
        'LoadInputThButton
        '
        Me.LoadInputThButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LoadInputThButton.Location = New System.Drawing.Point(98, 17)
        Me.LoadInputThButton.Margin = New System.Windows.Forms.Padding(4)
        Me.LoadInputThButton.Name = "LoadInputThButton"
        Me.LoadInputThButton.Size = New System.Drawing.Size(73, 25)
        Me.LoadInputThButton.TabIndex = 112
        Me.LoadInputThButton.Text = "Load"
        Me.LoadInputThButton.UseVisualStyleBackColor = True
        '
        'SaveInThDataButton
        '
        Me.SaveInThDataButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.SaveInThDataButton.Location = New System.Drawing.Point(176, 17)
        Me.SaveInThDataButton.Margin = New System.Windows.Forms.Padding(4)
        Me.SaveInThDataButton.Name = "SaveInThDataButton"
        Me.SaveInThDataButton.Size = New System.Drawing.Size(73, 25)
        Me.SaveInThDataButton.TabIndex = 113
        Me.SaveInThDataButton.Text = "Save"
        Me.SaveInThDataButton.UseVisualStyleBackColor = True
        '
        'ControlGroupBox
        '
        Me.ControlGroupBox.Controls.Add(Me.ThQuit)
        Me.ControlGroupBox.Controls.Add(Me.SaveInThDataButton)
        Me.ControlGroupBox.Controls.Add(Me.LoadInputThButton)
        Me.ControlGroupBox.Controls.Add(Me.StopButton)
        Me.ControlGroupBox.Controls.Add(Me.KBD)
        Me.ControlGroupBox.Controls.Add(Me.StartButton)
        Me.ControlGroupBox.Location = New System.Drawing.Point(68, 489)
        Me.ControlGroupBox.Name = "ControlGroupBox"
        Me.ControlGroupBox.Size = New System.Drawing.Size(342, 49)
        Me.ControlGroupBox.TabIndex = 114
        Me.ControlGroupBox.TabStop = False
        Me.ControlGroupBox.Text = "Control"
        '
        'Threshold_Measurement_3AFC
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(634, 541)
        Me.ControlBox = False
        Me.Controls.Add(Me.ControlGroupBox)
        Me.Controls.Add(Me.ThresholdDescriptionLabel)
        Me.Controls.Add(Me.ThresholdTextBoxXX)
        Me.Controls.Add(Me.RecommendedTextBox)
        Me.Controls.Add(Me.ThirdIntervalButton)
        Me.Controls.Add(Me.FirstIntervalButton)
        Me.Controls.Add(Me.ThOverButton)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.GOToTFS1testButton)
        Me.Controls.Add(Me.SecondIntervalButton)
        Me.Controls.Add(Me.RichTextBox1)
        Me.Controls.Add(Me.TPTHButton12)
        Me.Controls.Add(Me.TPTHButton11)
        Me.Controls.Add(Me.TPTHButton10)
        Me.Controls.Add(Me.TPTHButton9)
        Me.Controls.Add(Me.TPTHButton8)
        Me.Controls.Add(Me.TPTHButton7)
        Me.Controls.Add(Me.TPTHButton6)
        Me.Controls.Add(Me.TPTHButton5)
        Me.Controls.Add(Me.TPTHButton4)
        Me.Controls.Add(Me.TPTHButton3)
        Me.Controls.Add(Me.TPTHButton2)
        Me.Controls.Add(Me.TPTHButton1)
        Me.Controls.Add(Me.FeedbackComboBox)
        Me.Controls.Add(Me.FeedbackLabel)
        Me.Controls.Add(Me.ThTotalNumberOfTurnpointsComboBox)
        Me.Controls.Add(Me.TotalNumberOfTurnpointsLabel5)
        Me.Controls.Add(Me.MethodDecisionRoleLabel)
        Me.Controls.Add(Me.MethodDecisonRoleComboBox)
        Me.Controls.Add(Me.TimingGroupBox)
        Me.Controls.Add(Me.DBNameLabel)
        Me.Controls.Add(Me.SubjectLabel)
        Me.Controls.Add(Me.ThSubjectTextBox)
        Me.Controls.Add(Me.ThEarTextBox)
        Me.Controls.Add(Me.ThEarLabel)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.dBSPLLabel2)
        Me.Controls.Add(Me.HzLabel1)
        Me.Controls.Add(Me.InitialLevelTextBox)
        Me.Controls.Add(Me.FrequencyTextBox)
        Me.Controls.Add(Me.InitialLevelLabel)
        Me.Controls.Add(Me.ComentLabel)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(650, 580)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(650, 580)
        Me.Name = "Threshold_Measurement_3AFC"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Absolute threshold measurement"
        Me.TopMost = True
        Me.TimingGroupBox.ResumeLayout(False)
        Me.TimingGroupBox.PerformLayout()
        Me.ControlGroupBox.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
