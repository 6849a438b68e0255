Partial Class TFS1
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TFS1))
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.SettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SettingsToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpTopicsToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpIndexToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AboutToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.ABSTHToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.MaskingToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpTopicsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AboutToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ABSTHToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.MaskingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.MaskingToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.ABSTHToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem
        Me.AboutToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem
        Me.SettingsToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem
        Me.MaskingToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem
        Me.ABSTHToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.AboutToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem
        Me.MaskingTextBox = New System.Windows.Forms.TextBox
        Me.MainGroupBox = New System.Windows.Forms.GroupBox
        Me.ComponentsPhaseComboBox = New System.Windows.Forms.ComboBox
        Me.LowestComponentTextBox = New System.Windows.Forms.TextBox
        Me.CentreFrequencyLabel = New System.Windows.Forms.Label
        Me.AdditionalLabel1 = New System.Windows.Forms.Label
        Me.PracticingButtonTFS = New System.Windows.Forms.Button
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.NoCompsWithinPassbandTextBox = New System.Windows.Forms.TextBox
        Me.NoButton = New System.Windows.Forms.Button
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.EarTextBox = New System.Windows.Forms.TextBox
        Me.ThButton = New System.Windows.Forms.Button
        Me.NoiseLevelTextBox = New System.Windows.Forms.TextBox
        Me.EarLabel = New System.Windows.Forms.Label
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.X8TextBox = New System.Windows.Forms.TextBox
        Me.OverTextBox = New System.Windows.Forms.TextBox
        Me.X7TextBox = New System.Windows.Forms.TextBox
        Me.X6TextBox = New System.Windows.Forms.TextBox
        Me.StartingFrequencyDeviationTextBox = New System.Windows.Forms.TextBox
        Me.X5TextBox = New System.Windows.Forms.TextBox
        Me.QuitButton = New System.Windows.Forms.Button
        Me.X4TextBox = New System.Windows.Forms.TextBox
        Me.ISITextBox = New System.Windows.Forms.TextBox
        Me.X3TextBox = New System.Windows.Forms.TextBox
        Me.StimulusDurationTextBox = New System.Windows.Forms.TextBox
        Me.SignalLevelTextBox = New System.Windows.Forms.TextBox
        Me.X2TextBox = New System.Windows.Forms.TextBox
        Me.X1TextBox = New System.Windows.Forms.TextBox
        Me.StartingFrequencyDeviationLabel = New System.Windows.Forms.Label
        Me.ISILabel = New System.Windows.Forms.Label
        Me.StimulusDurationLabel = New System.Windows.Forms.Label
        Me.SignalLevelLabel = New System.Windows.Forms.Label
        Me.FundamentalFrequencyLabel = New System.Windows.Forms.Label
        Me.SubjectLabel = New System.Windows.Forms.Label
        Me.CentreFrequencyTextBox = New System.Windows.Forms.TextBox
        Me.FundamentalFrequencyTextBox = New System.Windows.Forms.TextBox
        Me.SubjectTextBox = New System.Windows.Forms.TextBox
        Me.sLabel2 = New System.Windows.Forms.Label
        Me.sLabel1 = New System.Windows.Forms.Label
        Me.HzLabel4 = New System.Windows.Forms.Label
        Me.dBSPLLabel1 = New System.Windows.Forms.Label
        Me.HzLabel2 = New System.Windows.Forms.Label
        Me.HzLabel1 = New System.Windows.Forms.Label
        Me.StartMeasurementButton = New System.Windows.Forms.Button
        Me.SaveInputDataButton = New System.Windows.Forms.Button
        Me.LoadInputDataButton = New System.Windows.Forms.Button
        Me.dBSPLLabel2 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.BreakButton = New System.Windows.Forms.Button
        Me.Label5 = New System.Windows.Forms.Label
        Me.LevelRovingTextBox = New System.Windows.Forms.TextBox
        Me.RunNumberTextBox = New System.Windows.Forms.TextBox
        Me.TFSMmainWindow = New System.Windows.Forms.Panel
        Me.MenuStrip1.SuspendLayout()
        Me.MainGroupBox.SuspendLayout()
        Me.TFSMmainWindow.SuspendLayout()
        Me.SuspendLayout()
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 1000000
        '
        'SettingsToolStripMenuItem
        '
        Me.SettingsToolStripMenuItem.Name = "SettingsToolStripMenuItem"
        Me.SettingsToolStripMenuItem.Size = New System.Drawing.Size(58, 20)
        Me.SettingsToolStripMenuItem.Text = "Settings"
        '
        'SettingsToolStripMenuItem1
        '
        Me.SettingsToolStripMenuItem1.Name = "SettingsToolStripMenuItem1"
        Me.SettingsToolStripMenuItem1.Size = New System.Drawing.Size(58, 20)
        Me.SettingsToolStripMenuItem1.Text = "Settings"
        '
        'HelpToolStripMenuItem1
        '
        Me.HelpToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HelpTopicsToolStripMenuItem1, Me.HelpIndexToolStripMenuItem, Me.AboutToolStripMenuItem2})
        Me.HelpToolStripMenuItem1.Name = "HelpToolStripMenuItem1"
        Me.HelpToolStripMenuItem1.Size = New System.Drawing.Size(40, 20)
        Me.HelpToolStripMenuItem1.Text = "Help"
        '
        'HelpTopicsToolStripMenuItem1
        '
        Me.HelpTopicsToolStripMenuItem1.Name = "HelpTopicsToolStripMenuItem1"
        Me.HelpTopicsToolStripMenuItem1.Size = New System.Drawing.Size(135, 22)
        Me.HelpTopicsToolStripMenuItem1.Text = "Help Topics"
        '
        'HelpIndexToolStripMenuItem
        '
        Me.HelpIndexToolStripMenuItem.Name = "HelpIndexToolStripMenuItem"
        Me.HelpIndexToolStripMenuItem.Size = New System.Drawing.Size(135, 22)
        Me.HelpIndexToolStripMenuItem.Text = "Help Index"
        '
        'AboutToolStripMenuItem2
        '
        Me.AboutToolStripMenuItem2.Name = "AboutToolStripMenuItem2"
        Me.AboutToolStripMenuItem2.Size = New System.Drawing.Size(135, 22)
        Me.AboutToolStripMenuItem2.Text = "About"
        '
        'ABSTHToolStripMenuItem1
        '
        Me.ABSTHToolStripMenuItem1.Name = "ABSTHToolStripMenuItem1"
        Me.ABSTHToolStripMenuItem1.Size = New System.Drawing.Size(57, 20)
        Me.ABSTHToolStripMenuItem1.Text = "ABS_TH"
        '
        'MaskingToolStripMenuItem1
        '
        Me.MaskingToolStripMenuItem1.Name = "MaskingToolStripMenuItem1"
        Me.MaskingToolStripMenuItem1.Size = New System.Drawing.Size(123, 20)
        Me.MaskingToolStripMenuItem1.Text = "Contralateral masking"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HelpTopicsToolStripMenuItem, Me.AboutToolStripMenuItem1, Me.AboutToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(40, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'HelpTopicsToolStripMenuItem
        '
        Me.HelpTopicsToolStripMenuItem.Name = "HelpTopicsToolStripMenuItem"
        Me.HelpTopicsToolStripMenuItem.Size = New System.Drawing.Size(135, 22)
        Me.HelpTopicsToolStripMenuItem.Text = "Help Topics"
        '
        'AboutToolStripMenuItem1
        '
        Me.AboutToolStripMenuItem1.Name = "AboutToolStripMenuItem1"
        Me.AboutToolStripMenuItem1.Size = New System.Drawing.Size(135, 22)
        Me.AboutToolStripMenuItem1.Text = "Help Index"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(135, 22)
        Me.AboutToolStripMenuItem.Text = "About"
        '
        'ABSTHToolStripMenuItem
        '
        Me.ABSTHToolStripMenuItem.Name = "ABSTHToolStripMenuItem"
        Me.ABSTHToolStripMenuItem.Size = New System.Drawing.Size(57, 20)
        Me.ABSTHToolStripMenuItem.Text = "ABS_TH"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(12, 20)
        '
        'MaskingToolStripMenuItem
        '
        Me.MaskingToolStripMenuItem.Name = "MaskingToolStripMenuItem"
        Me.MaskingToolStripMenuItem.Size = New System.Drawing.Size(123, 20)
        Me.MaskingToolStripMenuItem.Text = "Contralateral masking"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MaskingToolStripMenuItem2, Me.ABSTHToolStripMenuItem2, Me.ToolStripMenuItem2})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(824, 24)
        Me.MenuStrip1.TabIndex = 2
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'MaskingToolStripMenuItem2
        '
        Me.MaskingToolStripMenuItem2.Name = "MaskingToolStripMenuItem2"
        Me.MaskingToolStripMenuItem2.Size = New System.Drawing.Size(64, 20)
        Me.MaskingToolStripMenuItem2.Text = "Masking"
        '
        'ABSTHToolStripMenuItem2
        '
        Me.ABSTHToolStripMenuItem2.Name = "ABSTHToolStripMenuItem2"
        Me.ABSTHToolStripMenuItem2.Size = New System.Drawing.Size(60, 20)
        Me.ABSTHToolStripMenuItem2.Text = "ABS_TH"
        Me.ABSTHToolStripMenuItem2.Visible = False
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HelpToolStripMenuItem4, Me.AboutToolStripMenuItem4})
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(47, 20)
        Me.ToolStripMenuItem2.Text = "HELP"
        '
        'HelpToolStripMenuItem4
        '
        Me.HelpToolStripMenuItem4.Name = "HelpToolStripMenuItem4"
        Me.HelpToolStripMenuItem4.Size = New System.Drawing.Size(120, 22)
        Me.HelpToolStripMenuItem4.Text = "TFS Help"
        '
        'AboutToolStripMenuItem4
        '
        Me.AboutToolStripMenuItem4.Name = "AboutToolStripMenuItem4"
        Me.AboutToolStripMenuItem4.Size = New System.Drawing.Size(120, 22)
        Me.AboutToolStripMenuItem4.Text = "About"
        '
        'SettingsToolStripMenuItem3
        '
        Me.SettingsToolStripMenuItem3.Enabled = False
        Me.SettingsToolStripMenuItem3.Name = "SettingsToolStripMenuItem3"
        Me.SettingsToolStripMenuItem3.Size = New System.Drawing.Size(58, 20)
        Me.SettingsToolStripMenuItem3.Text = "Settings"
        Me.SettingsToolStripMenuItem3.Visible = False
        '
        'MaskingToolStripMenuItem3
        '
        Me.MaskingToolStripMenuItem3.Name = "MaskingToolStripMenuItem3"
        Me.MaskingToolStripMenuItem3.Size = New System.Drawing.Size(57, 20)
        Me.MaskingToolStripMenuItem3.Text = "Masking"
        '
        'ABSTHToolStripMenuItem3
        '
        Me.ABSTHToolStripMenuItem3.Name = "ABSTHToolStripMenuItem3"
        Me.ABSTHToolStripMenuItem3.Size = New System.Drawing.Size(51, 20)
        Me.ABSTHToolStripMenuItem3.Text = "ABSTH"
        '
        'HelpToolStripMenuItem3
        '
        Me.HelpToolStripMenuItem3.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HelpToolStripMenuItem2, Me.AboutToolStripMenuItem3})
        Me.HelpToolStripMenuItem3.Name = "HelpToolStripMenuItem3"
        Me.HelpToolStripMenuItem3.Size = New System.Drawing.Size(39, 20)
        Me.HelpToolStripMenuItem3.Text = "????"
        '
        'HelpToolStripMenuItem2
        '
        Me.HelpToolStripMenuItem2.Name = "HelpToolStripMenuItem2"
        Me.HelpToolStripMenuItem2.Size = New System.Drawing.Size(107, 22)
        Me.HelpToolStripMenuItem2.Text = "Help"
        '
        'AboutToolStripMenuItem3
        '
        Me.AboutToolStripMenuItem3.Name = "AboutToolStripMenuItem3"
        Me.AboutToolStripMenuItem3.Size = New System.Drawing.Size(107, 22)
        Me.AboutToolStripMenuItem3.Text = "About"
        '
        'MaskingTextBox
        '
        Me.MaskingTextBox.ForeColor = System.Drawing.Color.Black
        Me.MaskingTextBox.Location = New System.Drawing.Point(55, 542)
        Me.MaskingTextBox.Name = "MaskingTextBox"
        Me.MaskingTextBox.Size = New System.Drawing.Size(314, 29)
        Me.MaskingTextBox.TabIndex = 50
        Me.MaskingTextBox.Text = "Masking sound in the opposite ear"
        Me.MaskingTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.MaskingTextBox.Visible = False
        '
        'MainGroupBox
        '
        Me.MainGroupBox.Controls.Add(Me.ComponentsPhaseComboBox)
        Me.MainGroupBox.Controls.Add(Me.LowestComponentTextBox)
        Me.MainGroupBox.Controls.Add(Me.CentreFrequencyLabel)
        Me.MainGroupBox.Controls.Add(Me.AdditionalLabel1)
        Me.MainGroupBox.Controls.Add(Me.PracticingButtonTFS)
        Me.MainGroupBox.Controls.Add(Me.Label10)
        Me.MainGroupBox.Controls.Add(Me.Label9)
        Me.MainGroupBox.Controls.Add(Me.NoCompsWithinPassbandTextBox)
        Me.MainGroupBox.Controls.Add(Me.NoButton)
        Me.MainGroupBox.Controls.Add(Me.Label8)
        Me.MainGroupBox.Controls.Add(Me.Label7)
        Me.MainGroupBox.Controls.Add(Me.EarTextBox)
        Me.MainGroupBox.Controls.Add(Me.ThButton)
        Me.MainGroupBox.Controls.Add(Me.NoiseLevelTextBox)
        Me.MainGroupBox.Controls.Add(Me.EarLabel)
        Me.MainGroupBox.Controls.Add(Me.RichTextBox1)
        Me.MainGroupBox.Controls.Add(Me.Label3)
        Me.MainGroupBox.Controls.Add(Me.Label2)
        Me.MainGroupBox.Controls.Add(Me.Label4)
        Me.MainGroupBox.Controls.Add(Me.X8TextBox)
        Me.MainGroupBox.Controls.Add(Me.OverTextBox)
        Me.MainGroupBox.Controls.Add(Me.X7TextBox)
        Me.MainGroupBox.Controls.Add(Me.X6TextBox)
        Me.MainGroupBox.Controls.Add(Me.StartingFrequencyDeviationTextBox)
        Me.MainGroupBox.Controls.Add(Me.X5TextBox)
        Me.MainGroupBox.Controls.Add(Me.QuitButton)
        Me.MainGroupBox.Controls.Add(Me.X4TextBox)
        Me.MainGroupBox.Controls.Add(Me.ISITextBox)
        Me.MainGroupBox.Controls.Add(Me.X3TextBox)
        Me.MainGroupBox.Controls.Add(Me.StimulusDurationTextBox)
        Me.MainGroupBox.Controls.Add(Me.SignalLevelTextBox)
        Me.MainGroupBox.Controls.Add(Me.X2TextBox)
        Me.MainGroupBox.Controls.Add(Me.X1TextBox)
        Me.MainGroupBox.Controls.Add(Me.StartingFrequencyDeviationLabel)
        Me.MainGroupBox.Controls.Add(Me.ISILabel)
        Me.MainGroupBox.Controls.Add(Me.StimulusDurationLabel)
        Me.MainGroupBox.Controls.Add(Me.SignalLevelLabel)
        Me.MainGroupBox.Controls.Add(Me.FundamentalFrequencyLabel)
        Me.MainGroupBox.Controls.Add(Me.SubjectLabel)
        Me.MainGroupBox.Controls.Add(Me.CentreFrequencyTextBox)
        Me.MainGroupBox.Controls.Add(Me.FundamentalFrequencyTextBox)
        Me.MainGroupBox.Controls.Add(Me.SubjectTextBox)
        Me.MainGroupBox.Controls.Add(Me.sLabel2)
        Me.MainGroupBox.Controls.Add(Me.sLabel1)
        Me.MainGroupBox.Controls.Add(Me.HzLabel4)
        Me.MainGroupBox.Controls.Add(Me.dBSPLLabel1)
        Me.MainGroupBox.Controls.Add(Me.HzLabel2)
        Me.MainGroupBox.Controls.Add(Me.HzLabel1)
        Me.MainGroupBox.Controls.Add(Me.StartMeasurementButton)
        Me.MainGroupBox.Controls.Add(Me.SaveInputDataButton)
        Me.MainGroupBox.Controls.Add(Me.LoadInputDataButton)
        Me.MainGroupBox.Controls.Add(Me.dBSPLLabel2)
        Me.MainGroupBox.Controls.Add(Me.Label6)
        Me.MainGroupBox.Controls.Add(Me.BreakButton)
        Me.MainGroupBox.Controls.Add(Me.Label5)
        Me.MainGroupBox.Controls.Add(Me.LevelRovingTextBox)
        Me.MainGroupBox.Controls.Add(Me.RunNumberTextBox)
        Me.MainGroupBox.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.MainGroupBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.MainGroupBox.ForeColor = System.Drawing.Color.Black
        Me.MainGroupBox.Location = New System.Drawing.Point(11, 3)
        Me.MainGroupBox.MaximumSize = New System.Drawing.Size(800, 530)
        Me.MainGroupBox.MinimumSize = New System.Drawing.Size(800, 530)
        Me.MainGroupBox.Name = "MainGroupBox"
        Me.MainGroupBox.Size = New System.Drawing.Size(800, 530)
        Me.MainGroupBox.TabIndex = 28
        Me.MainGroupBox.TabStop = False
        Me.MainGroupBox.Text = "Input Data ------------------------------------------------------             40 dB"
        '
        'ComponentsPhaseComboBox
        '
        Me.ComponentsPhaseComboBox.BackColor = System.Drawing.SystemColors.Control
        Me.ComponentsPhaseComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ComponentsPhaseComboBox.FormattingEnabled = True
        Me.ComponentsPhaseComboBox.Items.AddRange(New Object() {"RANDOM", "COSINE", "'1,3'"})
        Me.ComponentsPhaseComboBox.Location = New System.Drawing.Point(383, 416)
        Me.ComponentsPhaseComboBox.Name = "ComponentsPhaseComboBox"
        Me.ComponentsPhaseComboBox.Size = New System.Drawing.Size(113, 32)
        Me.ComponentsPhaseComboBox.TabIndex = 67
        '
        'LowestComponentTextBox
        '
        Me.LowestComponentTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LowestComponentTextBox.Location = New System.Drawing.Point(385, 103)
        Me.LowestComponentTextBox.Name = "LowestComponentTextBox"
        Me.LowestComponentTextBox.Size = New System.Drawing.Size(67, 29)
        Me.LowestComponentTextBox.TabIndex = 66
        Me.LowestComponentTextBox.Text = "10000"
        '
        'CentreFrequencyLabel
        '
        Me.CentreFrequencyLabel.AutoSize = True
        Me.CentreFrequencyLabel.BackColor = System.Drawing.Color.Transparent
        Me.CentreFrequencyLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CentreFrequencyLabel.Location = New System.Drawing.Point(11, 106)
        Me.CentreFrequencyLabel.Name = "CentreFrequencyLabel"
        Me.CentreFrequencyLabel.Size = New System.Drawing.Size(346, 24)
        Me.CentreFrequencyLabel.TabIndex = 4
        Me.CentreFrequencyLabel.Text = "Freq. of lowest component in passband:"
        Me.CentreFrequencyLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'AdditionalLabel1
        '
        Me.AdditionalLabel1.AutoSize = True
        Me.AdditionalLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.AdditionalLabel1.Location = New System.Drawing.Point(416, 383)
        Me.AdditionalLabel1.Name = "AdditionalLabel1"
        Me.AdditionalLabel1.Size = New System.Drawing.Size(33, 24)
        Me.AdditionalLabel1.TabIndex = 63
        Me.AdditionalLabel1.Text = "dB"
        Me.AdditionalLabel1.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.AdditionalLabel1.Visible = False
        '
        'PracticingButtonTFS
        '
        Me.PracticingButtonTFS.Location = New System.Drawing.Point(641, 455)
        Me.PracticingButtonTFS.Name = "PracticingButtonTFS"
        Me.PracticingButtonTFS.Size = New System.Drawing.Size(116, 47)
        Me.PracticingButtonTFS.TabIndex = 62
        Me.PracticingButtonTFS.Text = "Practice using sinewave"
        Me.PracticingButtonTFS.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label10.Location = New System.Drawing.Point(512, 416)
        Me.Label10.MaximumSize = New System.Drawing.Size(180, 33)
        Me.Label10.MinimumSize = New System.Drawing.Size(210, 33)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(210, 33)
        Me.Label10.TabIndex = 60
        Me.Label10.Text = "Random phase;  'Cosine phase; or '1,3' a special case"
        '
        'Label9
        '
        Me.Label9.AccessibleRole = System.Windows.Forms.AccessibleRole.Cursor
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!)
        Me.Label9.Location = New System.Drawing.Point(97, 420)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(261, 24)
        Me.Label9.TabIndex = 59
        Me.Label9.Text = "Components' Starting Phases:"
        '
        'NoCompsWithinPassbandTextBox
        '
        Me.NoCompsWithinPassbandTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.NoCompsWithinPassbandTextBox.Location = New System.Drawing.Point(384, 378)
        Me.NoCompsWithinPassbandTextBox.Name = "NoCompsWithinPassbandTextBox"
        Me.NoCompsWithinPassbandTextBox.Size = New System.Drawing.Size(26, 29)
        Me.NoCompsWithinPassbandTextBox.TabIndex = 52
        Me.NoCompsWithinPassbandTextBox.Text = "3"
        '
        'NoButton
        '
        Me.NoButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!)
        Me.NoButton.Location = New System.Drawing.Point(753, 460)
        Me.NoButton.Name = "NoButton"
        Me.NoButton.Size = New System.Drawing.Size(33, 38)
        Me.NoButton.TabIndex = 48
        Me.NoButton.Text = "N"
        Me.NoButton.UseVisualStyleBackColor = True
        Me.NoButton.Visible = False
        '
        'Label8
        '
        Me.Label8.AccessibleRole = System.Windows.Forms.AccessibleRole.Cursor
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!)
        Me.Label8.Location = New System.Drawing.Point(37, 379)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(323, 24)
        Me.Label8.TabIndex = 51
        Me.Label8.Text = "No. of Components Within Passband:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.Label7.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Label7.Location = New System.Drawing.Point(531, 144)
        Me.Label7.MaximumSize = New System.Drawing.Size(242, 36)
        Me.Label7.MinimumSize = New System.Drawing.Size(242, 36)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(242, 36)
        Me.Label7.TabIndex = 57
        Me.Label7.Text = "The signal level should be 20 dB higher than the absolute threshold."
        Me.Label7.Visible = False
        '
        'EarTextBox
        '
        Me.EarTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.EarTextBox.Location = New System.Drawing.Point(384, 344)
        Me.EarTextBox.Name = "EarTextBox"
        Me.EarTextBox.Size = New System.Drawing.Size(25, 29)
        Me.EarTextBox.TabIndex = 48
        Me.EarTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ThButton
        '
        Me.ThButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!)
        Me.ThButton.Location = New System.Drawing.Point(602, 460)
        Me.ThButton.Name = "ThButton"
        Me.ThButton.Size = New System.Drawing.Size(33, 38)
        Me.ThButton.TabIndex = 46
        Me.ThButton.Text = "Y"
        Me.ThButton.UseVisualStyleBackColor = True
        Me.ThButton.Visible = False
        '
        'NoiseLevelTextBox
        '
        Me.NoiseLevelTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.NoiseLevelTextBox.Location = New System.Drawing.Point(384, 307)
        Me.NoiseLevelTextBox.Name = "NoiseLevelTextBox"
        Me.NoiseLevelTextBox.Size = New System.Drawing.Size(55, 29)
        Me.NoiseLevelTextBox.TabIndex = 37
        Me.NoiseLevelTextBox.Text = "45"
        '
        'EarLabel
        '
        Me.EarLabel.AccessibleRole = System.Windows.Forms.AccessibleRole.Cursor
        Me.EarLabel.AutoSize = True
        Me.EarLabel.BackColor = System.Drawing.Color.Transparent
        Me.EarLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.EarLabel.Location = New System.Drawing.Point(277, 347)
        Me.EarLabel.Name = "EarLabel"
        Me.EarLabel.Size = New System.Drawing.Size(83, 24)
        Me.EarLabel.TabIndex = 8
        Me.EarLabel.Text = "Test ear:"
        Me.EarLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'RichTextBox1
        '
        Me.RichTextBox1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.RichTextBox1.BackColor = System.Drawing.SystemColors.Control
        Me.RichTextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!)
        Me.RichTextBox1.Location = New System.Drawing.Point(41, 309)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.ReadOnly = True
        Me.RichTextBox1.Size = New System.Drawing.Size(321, 46)
        Me.RichTextBox1.TabIndex = 55
        Me.RichTextBox1.Text = ""
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.Label3.Location = New System.Drawing.Point(581, 256)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(192, 36)
        Me.Label3.TabIndex = 53
        Me.Label3.Text = "The signal will not be audible" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " with this noise leve" & _
            "l."
        Me.Label3.Visible = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.Label2.Location = New System.Drawing.Point(537, 344)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(236, 53)
        Me.Label2.TabIndex = 52
        Me.Label2.Text = "The level of the noise has been set " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "15 dB below the signal lev" & _
            "el." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "You can still adjust the noise level."
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.Label4.Location = New System.Drawing.Point(509, 25)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(285, 53)
        Me.Label4.TabIndex = 47
        Me.Label4.Text = "The frequency of the lowest component" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "has been set to 9 times " & _
            "the fundamental " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "frequency. You can change this if you want."
        Me.Label4.Visible = False
        '
        'X8TextBox
        '
        Me.X8TextBox.AllowDrop = True
        Me.X8TextBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.X8TextBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.X8TextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 4.0!)
        Me.X8TextBox.ForeColor = System.Drawing.Color.Black
        Me.X8TextBox.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.X8TextBox.Location = New System.Drawing.Point(492, 507)
        Me.X8TextBox.Multiline = True
        Me.X8TextBox.Name = "X8TextBox"
        Me.X8TextBox.Size = New System.Drawing.Size(56, 12)
        Me.X8TextBox.TabIndex = 47
        Me.X8TextBox.Visible = False
        '
        'OverTextBox
        '
        Me.OverTextBox.AllowDrop = True
        Me.OverTextBox.BackColor = System.Drawing.Color.Red
        Me.OverTextBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.OverTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.0!)
        Me.OverTextBox.ForeColor = System.Drawing.Color.Red
        Me.OverTextBox.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.OverTextBox.Location = New System.Drawing.Point(555, 454)
        Me.OverTextBox.Multiline = True
        Me.OverTextBox.Name = "OverTextBox"
        Me.OverTextBox.Size = New System.Drawing.Size(15, 46)
        Me.OverTextBox.TabIndex = 39
        Me.OverTextBox.Visible = False
        '
        'X7TextBox
        '
        Me.X7TextBox.AllowDrop = True
        Me.X7TextBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.X7TextBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.X7TextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 4.0!)
        Me.X7TextBox.ForeColor = System.Drawing.Color.Black
        Me.X7TextBox.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.X7TextBox.Location = New System.Drawing.Point(427, 507)
        Me.X7TextBox.Multiline = True
        Me.X7TextBox.Name = "X7TextBox"
        Me.X7TextBox.Size = New System.Drawing.Size(56, 12)
        Me.X7TextBox.TabIndex = 46
        Me.X7TextBox.Visible = False
        '
        'X6TextBox
        '
        Me.X6TextBox.AllowDrop = True
        Me.X6TextBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.X6TextBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.X6TextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 4.0!)
        Me.X6TextBox.ForeColor = System.Drawing.Color.Black
        Me.X6TextBox.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.X6TextBox.Location = New System.Drawing.Point(362, 507)
        Me.X6TextBox.Multiline = True
        Me.X6TextBox.Name = "X6TextBox"
        Me.X6TextBox.Size = New System.Drawing.Size(56, 12)
        Me.X6TextBox.TabIndex = 45
        Me.X6TextBox.Visible = False
        '
        'StartingFrequencyDeviationTextBox
        '
        Me.StartingFrequencyDeviationTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.StartingFrequencyDeviationTextBox.Location = New System.Drawing.Point(384, 263)
        Me.StartingFrequencyDeviationTextBox.Name = "StartingFrequencyDeviationTextBox"
        Me.StartingFrequencyDeviationTextBox.Size = New System.Drawing.Size(55, 29)
        Me.StartingFrequencyDeviationTextBox.TabIndex = 35
        Me.StartingFrequencyDeviationTextBox.Text = "100"
        '
        'X5TextBox
        '
        Me.X5TextBox.AllowDrop = True
        Me.X5TextBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.X5TextBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.X5TextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 4.0!)
        Me.X5TextBox.ForeColor = System.Drawing.Color.Black
        Me.X5TextBox.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.X5TextBox.Location = New System.Drawing.Point(297, 507)
        Me.X5TextBox.Multiline = True
        Me.X5TextBox.Name = "X5TextBox"
        Me.X5TextBox.Size = New System.Drawing.Size(56, 12)
        Me.X5TextBox.TabIndex = 44
        Me.X5TextBox.Visible = False
        '
        'QuitButton
        '
        Me.QuitButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.QuitButton.Location = New System.Drawing.Point(42, 454)
        Me.QuitButton.Name = "QuitButton"
        Me.QuitButton.Size = New System.Drawing.Size(99, 49)
        Me.QuitButton.TabIndex = 2
        Me.QuitButton.Text = "BACK"
        Me.QuitButton.UseVisualStyleBackColor = True
        '
        'X4TextBox
        '
        Me.X4TextBox.AllowDrop = True
        Me.X4TextBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.X4TextBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.X4TextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 4.0!)
        Me.X4TextBox.ForeColor = System.Drawing.Color.Black
        Me.X4TextBox.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.X4TextBox.Location = New System.Drawing.Point(232, 507)
        Me.X4TextBox.Multiline = True
        Me.X4TextBox.Name = "X4TextBox"
        Me.X4TextBox.Size = New System.Drawing.Size(56, 12)
        Me.X4TextBox.TabIndex = 43
        Me.X4TextBox.Visible = False
        '
        'ISITextBox
        '
        Me.ISITextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ISITextBox.Location = New System.Drawing.Point(384, 225)
        Me.ISITextBox.Name = "ISITextBox"
        Me.ISITextBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.ISITextBox.Size = New System.Drawing.Size(55, 29)
        Me.ISITextBox.TabIndex = 32
        Me.ISITextBox.Text = "300"
        '
        'X3TextBox
        '
        Me.X3TextBox.AllowDrop = True
        Me.X3TextBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.X3TextBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.X3TextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 4.0!)
        Me.X3TextBox.ForeColor = System.Drawing.Color.Black
        Me.X3TextBox.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.X3TextBox.Location = New System.Drawing.Point(167, 507)
        Me.X3TextBox.Multiline = True
        Me.X3TextBox.Name = "X3TextBox"
        Me.X3TextBox.Size = New System.Drawing.Size(56, 12)
        Me.X3TextBox.TabIndex = 42
        Me.X3TextBox.Visible = False
        '
        'StimulusDurationTextBox
        '
        Me.StimulusDurationTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.StimulusDurationTextBox.Location = New System.Drawing.Point(384, 189)
        Me.StimulusDurationTextBox.Name = "StimulusDurationTextBox"
        Me.StimulusDurationTextBox.Size = New System.Drawing.Size(55, 29)
        Me.StimulusDurationTextBox.TabIndex = 31
        Me.StimulusDurationTextBox.Text = "200"
        '
        'SignalLevelTextBox
        '
        Me.SignalLevelTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.SignalLevelTextBox.Location = New System.Drawing.Point(384, 144)
        Me.SignalLevelTextBox.Name = "SignalLevelTextBox"
        Me.SignalLevelTextBox.Size = New System.Drawing.Size(55, 29)
        Me.SignalLevelTextBox.TabIndex = 30
        Me.SignalLevelTextBox.Text = "60"
        '
        'X2TextBox
        '
        Me.X2TextBox.AllowDrop = True
        Me.X2TextBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.X2TextBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.X2TextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 4.0!)
        Me.X2TextBox.ForeColor = System.Drawing.Color.Black
        Me.X2TextBox.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.X2TextBox.Location = New System.Drawing.Point(102, 507)
        Me.X2TextBox.Multiline = True
        Me.X2TextBox.Name = "X2TextBox"
        Me.X2TextBox.Size = New System.Drawing.Size(56, 12)
        Me.X2TextBox.TabIndex = 41
        Me.X2TextBox.Visible = False
        '
        'X1TextBox
        '
        Me.X1TextBox.AllowDrop = True
        Me.X1TextBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.X1TextBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.X1TextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 4.0!)
        Me.X1TextBox.ForeColor = System.Drawing.Color.Black
        Me.X1TextBox.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.X1TextBox.Location = New System.Drawing.Point(37, 507)
        Me.X1TextBox.Multiline = True
        Me.X1TextBox.Name = "X1TextBox"
        Me.X1TextBox.Size = New System.Drawing.Size(56, 12)
        Me.X1TextBox.TabIndex = 40
        Me.X1TextBox.Visible = False
        '
        'StartingFrequencyDeviationLabel
        '
        Me.StartingFrequencyDeviationLabel.AccessibleRole = System.Windows.Forms.AccessibleRole.Cursor
        Me.StartingFrequencyDeviationLabel.AutoSize = True
        Me.StartingFrequencyDeviationLabel.BackColor = System.Drawing.Color.Transparent
        Me.StartingFrequencyDeviationLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!)
        Me.StartingFrequencyDeviationLabel.Location = New System.Drawing.Point(142, 266)
        Me.StartingFrequencyDeviationLabel.Name = "StartingFrequencyDeviationLabel"
        Me.StartingFrequencyDeviationLabel.Size = New System.Drawing.Size(214, 24)
        Me.StartingFrequencyDeviationLabel.TabIndex = 10
        Me.StartingFrequencyDeviationLabel.Text = "Starting Frequency Shift:"
        '
        'ISILabel
        '
        Me.ISILabel.AccessibleRole = System.Windows.Forms.AccessibleRole.Cursor
        Me.ISILabel.AutoSize = True
        Me.ISILabel.BackColor = System.Drawing.Color.Transparent
        Me.ISILabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!)
        Me.ISILabel.Location = New System.Drawing.Point(165, 228)
        Me.ISILabel.Name = "ISILabel"
        Me.ISILabel.Size = New System.Drawing.Size(192, 24)
        Me.ISILabel.TabIndex = 7
        Me.ISILabel.Text = "Inter-Stimulus Interval:"
        Me.ISILabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'StimulusDurationLabel
        '
        Me.StimulusDurationLabel.AccessibleRole = System.Windows.Forms.AccessibleRole.Cursor
        Me.StimulusDurationLabel.AutoSize = True
        Me.StimulusDurationLabel.BackColor = System.Drawing.Color.Transparent
        Me.StimulusDurationLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!)
        Me.StimulusDurationLabel.Location = New System.Drawing.Point(195, 189)
        Me.StimulusDurationLabel.Name = "StimulusDurationLabel"
        Me.StimulusDurationLabel.Size = New System.Drawing.Size(161, 24)
        Me.StimulusDurationLabel.TabIndex = 6
        Me.StimulusDurationLabel.Text = "Stimulus Duration:"
        Me.StimulusDurationLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SignalLevelLabel
        '
        Me.SignalLevelLabel.AccessibleRole = System.Windows.Forms.AccessibleRole.Cursor
        Me.SignalLevelLabel.AutoSize = True
        Me.SignalLevelLabel.BackColor = System.Drawing.Color.Transparent
        Me.SignalLevelLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.SignalLevelLabel.Location = New System.Drawing.Point(238, 147)
        Me.SignalLevelLabel.Name = "SignalLevelLabel"
        Me.SignalLevelLabel.Size = New System.Drawing.Size(117, 24)
        Me.SignalLevelLabel.TabIndex = 5
        Me.SignalLevelLabel.Text = "Signal Level:"
        Me.SignalLevelLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'FundamentalFrequencyLabel
        '
        Me.FundamentalFrequencyLabel.AutoSize = True
        Me.FundamentalFrequencyLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!)
        Me.FundamentalFrequencyLabel.Location = New System.Drawing.Point(134, 64)
        Me.FundamentalFrequencyLabel.Name = "FundamentalFrequencyLabel"
        Me.FundamentalFrequencyLabel.Size = New System.Drawing.Size(223, 24)
        Me.FundamentalFrequencyLabel.TabIndex = 1
        Me.FundamentalFrequencyLabel.Text = "Fundamental Frequency:"
        Me.FundamentalFrequencyLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SubjectLabel
        '
        Me.SubjectLabel.AutoSize = True
        Me.SubjectLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!)
        Me.SubjectLabel.Location = New System.Drawing.Point(226, 28)
        Me.SubjectLabel.Name = "SubjectLabel"
        Me.SubjectLabel.Size = New System.Drawing.Size(131, 24)
        Me.SubjectLabel.TabIndex = 0
        Me.SubjectLabel.Text = "Subject name:"
        Me.SubjectLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'CentreFrequencyTextBox
        '
        Me.CentreFrequencyTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CentreFrequencyTextBox.Location = New System.Drawing.Point(384, 103)
        Me.CentreFrequencyTextBox.Name = "CentreFrequencyTextBox"
        Me.CentreFrequencyTextBox.Size = New System.Drawing.Size(67, 29)
        Me.CentreFrequencyTextBox.TabIndex = 27
        Me.CentreFrequencyTextBox.Text = "2200"
        Me.CentreFrequencyTextBox.Visible = False
        '
        'FundamentalFrequencyTextBox
        '
        Me.FundamentalFrequencyTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.FundamentalFrequencyTextBox.Location = New System.Drawing.Point(385, 64)
        Me.FundamentalFrequencyTextBox.Name = "FundamentalFrequencyTextBox"
        Me.FundamentalFrequencyTextBox.Size = New System.Drawing.Size(67, 29)
        Me.FundamentalFrequencyTextBox.TabIndex = 25
        Me.FundamentalFrequencyTextBox.Text = "200"
        '
        'SubjectTextBox
        '
        Me.SubjectTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.SubjectTextBox.Location = New System.Drawing.Point(385, 25)
        Me.SubjectTextBox.Name = "SubjectTextBox"
        Me.SubjectTextBox.Size = New System.Drawing.Size(175, 29)
        Me.SubjectTextBox.TabIndex = 24
        Me.SubjectTextBox.Text = "AS"
        '
        'sLabel2
        '
        Me.sLabel2.AutoSize = True
        Me.sLabel2.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.sLabel2.Location = New System.Drawing.Point(444, 192)
        Me.sLabel2.Name = "sLabel2"
        Me.sLabel2.Size = New System.Drawing.Size(35, 24)
        Me.sLabel2.TabIndex = 23
        Me.sLabel2.Text = "ms"
        Me.sLabel2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'sLabel1
        '
        Me.sLabel1.AutoSize = True
        Me.sLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.sLabel1.Location = New System.Drawing.Point(444, 225)
        Me.sLabel1.Name = "sLabel1"
        Me.sLabel1.Size = New System.Drawing.Size(35, 24)
        Me.sLabel1.TabIndex = 22
        Me.sLabel1.Text = "ms"
        Me.sLabel1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'HzLabel4
        '
        Me.HzLabel4.AutoSize = True
        Me.HzLabel4.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.HzLabel4.Location = New System.Drawing.Point(444, 268)
        Me.HzLabel4.Name = "HzLabel4"
        Me.HzLabel4.Size = New System.Drawing.Size(33, 24)
        Me.HzLabel4.TabIndex = 21
        Me.HzLabel4.Text = "Hz"
        Me.HzLabel4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'dBSPLLabel1
        '
        Me.dBSPLLabel1.AutoSize = True
        Me.dBSPLLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.dBSPLLabel1.Location = New System.Drawing.Point(444, 309)
        Me.dBSPLLabel1.Name = "dBSPLLabel1"
        Me.dBSPLLabel1.Size = New System.Drawing.Size(72, 24)
        Me.dBSPLLabel1.TabIndex = 18
        Me.dBSPLLabel1.Text = "dB SPL"
        Me.dBSPLLabel1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'HzLabel2
        '
        Me.HzLabel2.AutoSize = True
        Me.HzLabel2.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.HzLabel2.Location = New System.Drawing.Point(453, 106)
        Me.HzLabel2.Name = "HzLabel2"
        Me.HzLabel2.Size = New System.Drawing.Size(33, 24)
        Me.HzLabel2.TabIndex = 17
        Me.HzLabel2.Text = "Hz"
        Me.HzLabel2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'HzLabel1
        '
        Me.HzLabel1.AutoSize = True
        Me.HzLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.HzLabel1.Location = New System.Drawing.Point(454, 69)
        Me.HzLabel1.Name = "HzLabel1"
        Me.HzLabel1.Size = New System.Drawing.Size(33, 24)
        Me.HzLabel1.TabIndex = 16
        Me.HzLabel1.Text = "Hz"
        Me.HzLabel1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'StartMeasurementButton
        '
        Me.StartMeasurementButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.StartMeasurementButton.Location = New System.Drawing.Point(369, 456)
        Me.StartMeasurementButton.Name = "StartMeasurementButton"
        Me.StartMeasurementButton.Size = New System.Drawing.Size(179, 47)
        Me.StartMeasurementButton.TabIndex = 1
        Me.StartMeasurementButton.Text = "Start Measurement"
        Me.StartMeasurementButton.UseVisualStyleBackColor = True
        '
        'SaveInputDataButton
        '
        Me.SaveInputDataButton.Location = New System.Drawing.Point(263, 454)
        Me.SaveInputDataButton.Name = "SaveInputDataButton"
        Me.SaveInputDataButton.Size = New System.Drawing.Size(100, 47)
        Me.SaveInputDataButton.TabIndex = 14
        Me.SaveInputDataButton.Text = "Save Input Data"
        Me.SaveInputDataButton.UseVisualStyleBackColor = True
        '
        'LoadInputDataButton
        '
        Me.LoadInputDataButton.Location = New System.Drawing.Point(147, 455)
        Me.LoadInputDataButton.Name = "LoadInputDataButton"
        Me.LoadInputDataButton.Size = New System.Drawing.Size(110, 47)
        Me.LoadInputDataButton.TabIndex = 13
        Me.LoadInputDataButton.Text = "Load Input Data"
        Me.LoadInputDataButton.UseVisualStyleBackColor = True
        '
        'dBSPLLabel2
        '
        Me.dBSPLLabel2.AutoSize = True
        Me.dBSPLLabel2.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.dBSPLLabel2.Location = New System.Drawing.Point(448, 150)
        Me.dBSPLLabel2.Name = "dBSPLLabel2"
        Me.dBSPLLabel2.Size = New System.Drawing.Size(72, 24)
        Me.dBSPLLabel2.TabIndex = 19
        Me.dBSPLLabel2.Text = "dB SPL"
        Me.dBSPLLabel2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.Label6.Location = New System.Drawing.Point(531, 303)
        Me.Label6.MaximumSize = New System.Drawing.Size(242, 36)
        Me.Label6.MinimumSize = New System.Drawing.Size(242, 36)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(242, 36)
        Me.Label6.TabIndex = 54
        Me.Label6.Text = "Recommended  level of the noise is" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "15 dB below the sign" & _
            "al level." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'BreakButton
        '
        Me.BreakButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!)
        Me.BreakButton.Location = New System.Drawing.Point(369, 456)
        Me.BreakButton.Name = "BreakButton"
        Me.BreakButton.Size = New System.Drawing.Size(180, 41)
        Me.BreakButton.TabIndex = 38
        Me.BreakButton.Text = "STOP RUN"
        Me.BreakButton.UseVisualStyleBackColor = True
        Me.BreakButton.Visible = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.Label5.Location = New System.Drawing.Point(509, 79)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(283, 53)
        Me.Label5.TabIndex = 51
        Me.Label5.Text = "It is not recommended to set the frequency " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "of the lowest compon" & _
            "ent less than 9 times " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "the fundamental frequency."
        Me.Label5.Visible = False
        '
        'LevelRovingTextBox
        '
        Me.LevelRovingTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LevelRovingTextBox.Location = New System.Drawing.Point(384, 378)
        Me.LevelRovingTextBox.Name = "LevelRovingTextBox"
        Me.LevelRovingTextBox.ReadOnly = True
        Me.LevelRovingTextBox.Size = New System.Drawing.Size(26, 29)
        Me.LevelRovingTextBox.TabIndex = 64
        Me.LevelRovingTextBox.Text = "0"
        Me.LevelRovingTextBox.Visible = False
        '
        'RunNumberTextBox
        '
        Me.RunNumberTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.RunNumberTextBox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RunNumberTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.RunNumberTextBox.Location = New System.Drawing.Point(627, 502)
        Me.RunNumberTextBox.Multiline = True
        Me.RunNumberTextBox.Name = "RunNumberTextBox"
        Me.RunNumberTextBox.Size = New System.Drawing.Size(132, 23)
        Me.RunNumberTextBox.TabIndex = 61
        Me.RunNumberTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.RunNumberTextBox.Visible = False
        '
        'TFSMmainWindow
        '
        Me.TFSMmainWindow.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.TFSMmainWindow.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TFSMmainWindow.CausesValidation = False
        Me.TFSMmainWindow.Controls.Add(Me.MainGroupBox)
        Me.TFSMmainWindow.Controls.Add(Me.MaskingTextBox)
        Me.TFSMmainWindow.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.TFSMmainWindow.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TFSMmainWindow.ForeColor = System.Drawing.Color.Red
        Me.TFSMmainWindow.Location = New System.Drawing.Point(0, 24)
        Me.TFSMmainWindow.MaximumSize = New System.Drawing.Size(825, 600)
        Me.TFSMmainWindow.Name = "TFSMmainWindow"
        Me.TFSMmainWindow.Size = New System.Drawing.Size(825, 583)
        Me.TFSMmainWindow.TabIndex = 1
        Me.TFSMmainWindow.TabStop = True
        '
        'TFS1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(824, 606)
        Me.ControlBox = False
        Me.Controls.Add(Me.TFSMmainWindow)
        Me.Controls.Add(Me.MenuStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(10, 100)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "TFS1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "TFS1"
        Me.TopMost = True
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.MainGroupBox.ResumeLayout(False)
        Me.MainGroupBox.PerformLayout()
        Me.TFSMmainWindow.ResumeLayout(False)
        Me.TFSMmainWindow.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
