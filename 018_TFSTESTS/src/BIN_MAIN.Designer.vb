<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BIN_MAIN
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BIN_MAIN))
        Me.StartingPhaseShiftTextBox = New System.Windows.Forms.TextBox()
        Me.ISITextBox = New System.Windows.Forms.TextBox()
        Me.StimulusDurationTextBox = New System.Windows.Forms.TextBox()
        Me.SignalLevelInLeftEarTextBox = New System.Windows.Forms.TextBox()
        Me.StartingFrequencyDeviationLabel = New System.Windows.Forms.Label()
        Me.StimulusDurationLabel = New System.Windows.Forms.Label()
        Me.SignalLevelLabel = New System.Windows.Forms.Label()
        Me.FundamentalFrequencyLabel = New System.Windows.Forms.Label()
        Me.SubjectLabel = New System.Windows.Forms.Label()
        Me.ToneFrequencyTextBox = New System.Windows.Forms.TextBox()
        Me.SubjectTextBox = New System.Windows.Forms.TextBox()
        Me.sLabel2 = New System.Windows.Forms.Label()
        Me.sLabel1 = New System.Windows.Forms.Label()
        Me.HzLabel4 = New System.Windows.Forms.Label()
        Me.HzLabel1 = New System.Windows.Forms.Label()
        Me.dBSPLLabel2 = New System.Windows.Forms.Label()
        Me.SignalLevelInRightEarTextBox = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.LoadINputDataButton = New System.Windows.Forms.Button()
        Me.SaveInputDataButton = New System.Windows.Forms.Button()
        Me.StartButton = New System.Windows.Forms.Button()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.RunNumberTextBox = New System.Windows.Forms.TextBox()
        Me.X1Button = New System.Windows.Forms.Button()
        Me.X2Button = New System.Windows.Forms.Button()
        Me.X3Button = New System.Windows.Forms.Button()
        Me.X4Button = New System.Windows.Forms.Button()
        Me.X5Button = New System.Windows.Forms.Button()
        Me.X6Button = New System.Windows.Forms.Button()
        Me.X7Button = New System.Windows.Forms.Button()
        Me.X8Button = New System.Windows.Forms.Button()
        Me.OverTextBox = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DBNameLabel = New System.Windows.Forms.Label()
        Me.BINPracticingButton = New System.Windows.Forms.Button()
        Me.ISILabel = New System.Windows.Forms.Label()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'StartingPhaseShiftTextBox
        '
        Me.StartingPhaseShiftTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.StartingPhaseShiftTextBox.Location = New System.Drawing.Point(279, 311)
        Me.StartingPhaseShiftTextBox.Name = "StartingPhaseShiftTextBox"
        Me.StartingPhaseShiftTextBox.ReadOnly = True
        Me.StartingPhaseShiftTextBox.Size = New System.Drawing.Size(55, 29)
        Me.StartingPhaseShiftTextBox.TabIndex = 79
        Me.StartingPhaseShiftTextBox.Text = "180"
        '
        'ISITextBox
        '
        Me.ISITextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ISITextBox.Location = New System.Drawing.Point(279, 273)
        Me.ISITextBox.Name = "ISITextBox"
        Me.ISITextBox.ReadOnly = True
        Me.ISITextBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.ISITextBox.Size = New System.Drawing.Size(55, 29)
        Me.ISITextBox.TabIndex = 78
        Me.ISITextBox.Text = "300"
        '
        'StimulusDurationTextBox
        '
        Me.StimulusDurationTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.StimulusDurationTextBox.Location = New System.Drawing.Point(279, 237)
        Me.StimulusDurationTextBox.Name = "StimulusDurationTextBox"
        Me.StimulusDurationTextBox.ReadOnly = True
        Me.StimulusDurationTextBox.Size = New System.Drawing.Size(55, 29)
        Me.StimulusDurationTextBox.TabIndex = 77
        Me.StimulusDurationTextBox.Text = "200"
        '
        'SignalLevelInLeftEarTextBox
        '
        Me.SignalLevelInLeftEarTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.SignalLevelInLeftEarTextBox.Location = New System.Drawing.Point(279, 155)
        Me.SignalLevelInLeftEarTextBox.Name = "SignalLevelInLeftEarTextBox"
        Me.SignalLevelInLeftEarTextBox.ReadOnly = True
        Me.SignalLevelInLeftEarTextBox.Size = New System.Drawing.Size(55, 29)
        Me.SignalLevelInLeftEarTextBox.TabIndex = 76
        Me.SignalLevelInLeftEarTextBox.Text = "60"
        '
        'StartingFrequencyDeviationLabel
        '
        Me.StartingFrequencyDeviationLabel.AccessibleRole = System.Windows.Forms.AccessibleRole.Cursor
        Me.StartingFrequencyDeviationLabel.AutoSize = True
        Me.StartingFrequencyDeviationLabel.BackColor = System.Drawing.Color.Transparent
        Me.StartingFrequencyDeviationLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!)
        Me.StartingFrequencyDeviationLabel.Location = New System.Drawing.Point(75, 316)
        Me.StartingFrequencyDeviationLabel.Name = "StartingFrequencyDeviationLabel"
        Me.StartingFrequencyDeviationLabel.Size = New System.Drawing.Size(175, 24)
        Me.StartingFrequencyDeviationLabel.TabIndex = 65
        Me.StartingFrequencyDeviationLabel.Text = "Starting Phase Shift:"
        '
        'StimulusDurationLabel
        '
        Me.StimulusDurationLabel.AccessibleRole = System.Windows.Forms.AccessibleRole.Cursor
        Me.StimulusDurationLabel.AutoSize = True
        Me.StimulusDurationLabel.BackColor = System.Drawing.Color.Transparent
        Me.StimulusDurationLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!)
        Me.StimulusDurationLabel.Location = New System.Drawing.Point(90, 237)
        Me.StimulusDurationLabel.Name = "StimulusDurationLabel"
        Me.StimulusDurationLabel.Size = New System.Drawing.Size(161, 24)
        Me.StimulusDurationLabel.TabIndex = 62
        Me.StimulusDurationLabel.Text = "Stimulus Duration:"
        Me.StimulusDurationLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SignalLevelLabel
        '
        Me.SignalLevelLabel.AccessibleRole = System.Windows.Forms.AccessibleRole.Cursor
        Me.SignalLevelLabel.AutoSize = True
        Me.SignalLevelLabel.BackColor = System.Drawing.Color.Transparent
        Me.SignalLevelLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.SignalLevelLabel.Location = New System.Drawing.Point(50, 158)
        Me.SignalLevelLabel.Name = "SignalLevelLabel"
        Me.SignalLevelLabel.Size = New System.Drawing.Size(205, 24)
        Me.SignalLevelLabel.TabIndex = 61
        Me.SignalLevelLabel.Text = "Signal Level in Left Ear:"
        Me.SignalLevelLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'FundamentalFrequencyLabel
        '
        Me.FundamentalFrequencyLabel.AutoSize = True
        Me.FundamentalFrequencyLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!)
        Me.FundamentalFrequencyLabel.Location = New System.Drawing.Point(93, 112)
        Me.FundamentalFrequencyLabel.Name = "FundamentalFrequencyLabel"
        Me.FundamentalFrequencyLabel.Size = New System.Drawing.Size(157, 24)
        Me.FundamentalFrequencyLabel.TabIndex = 59
        Me.FundamentalFrequencyLabel.Text = "Tone Frequency:"
        Me.FundamentalFrequencyLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SubjectLabel
        '
        Me.SubjectLabel.AutoSize = True
        Me.SubjectLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!)
        Me.SubjectLabel.Location = New System.Drawing.Point(119, 73)
        Me.SubjectLabel.Name = "SubjectLabel"
        Me.SubjectLabel.Size = New System.Drawing.Size(131, 24)
        Me.SubjectLabel.TabIndex = 58
        Me.SubjectLabel.Text = "Subject name:"
        Me.SubjectLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ToneFrequencyTextBox
        '
        Me.ToneFrequencyTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ToneFrequencyTextBox.Location = New System.Drawing.Point(280, 112)
        Me.ToneFrequencyTextBox.Name = "ToneFrequencyTextBox"
        Me.ToneFrequencyTextBox.ReadOnly = True
        Me.ToneFrequencyTextBox.Size = New System.Drawing.Size(55, 29)
        Me.ToneFrequencyTextBox.TabIndex = 74
        Me.ToneFrequencyTextBox.Text = "200"
        '
        'SubjectTextBox
        '
        Me.SubjectTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.SubjectTextBox.Location = New System.Drawing.Point(280, 73)
        Me.SubjectTextBox.Name = "SubjectTextBox"
        Me.SubjectTextBox.ReadOnly = True
        Me.SubjectTextBox.Size = New System.Drawing.Size(198, 29)
        Me.SubjectTextBox.TabIndex = 93
        Me.SubjectTextBox.Text = "XY"
        '
        'sLabel2
        '
        Me.sLabel2.AutoSize = True
        Me.sLabel2.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.sLabel2.Location = New System.Drawing.Point(349, 240)
        Me.sLabel2.Name = "sLabel2"
        Me.sLabel2.Size = New System.Drawing.Size(35, 24)
        Me.sLabel2.TabIndex = 72
        Me.sLabel2.Text = "ms"
        Me.sLabel2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'sLabel1
        '
        Me.sLabel1.AutoSize = True
        Me.sLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.sLabel1.Location = New System.Drawing.Point(349, 273)
        Me.sLabel1.Name = "sLabel1"
        Me.sLabel1.Size = New System.Drawing.Size(35, 24)
        Me.sLabel1.TabIndex = 71
        Me.sLabel1.Text = "ms"
        Me.sLabel1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'HzLabel4
        '
        Me.HzLabel4.AutoSize = True
        Me.HzLabel4.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.HzLabel4.Location = New System.Drawing.Point(349, 316)
        Me.HzLabel4.Name = "HzLabel4"
        Me.HzLabel4.Size = New System.Drawing.Size(45, 24)
        Me.HzLabel4.TabIndex = 70
        Me.HzLabel4.Text = "Deg"
        Me.HzLabel4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'HzLabel1
        '
        Me.HzLabel1.AutoSize = True
        Me.HzLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.HzLabel1.Location = New System.Drawing.Point(348, 117)
        Me.HzLabel1.Name = "HzLabel1"
        Me.HzLabel1.Size = New System.Drawing.Size(33, 24)
        Me.HzLabel1.TabIndex = 66
        Me.HzLabel1.Text = "Hz"
        Me.HzLabel1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'dBSPLLabel2
        '
        Me.dBSPLLabel2.AutoSize = True
        Me.dBSPLLabel2.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.dBSPLLabel2.Location = New System.Drawing.Point(343, 158)
        Me.dBSPLLabel2.Name = "dBSPLLabel2"
        Me.dBSPLLabel2.Size = New System.Drawing.Size(72, 24)
        Me.dBSPLLabel2.TabIndex = 69
        Me.dBSPLLabel2.Text = "dB SPL"
        Me.dBSPLLabel2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SignalLevelInRightEarTextBox
        '
        Me.SignalLevelInRightEarTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.SignalLevelInRightEarTextBox.Location = New System.Drawing.Point(279, 194)
        Me.SignalLevelInRightEarTextBox.Name = "SignalLevelInRightEarTextBox"
        Me.SignalLevelInRightEarTextBox.ReadOnly = True
        Me.SignalLevelInRightEarTextBox.Size = New System.Drawing.Size(55, 29)
        Me.SignalLevelInRightEarTextBox.TabIndex = 92
        Me.SignalLevelInRightEarTextBox.Text = "60"
        '
        'Label1
        '
        Me.Label1.AccessibleRole = System.Windows.Forms.AccessibleRole.Cursor
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label1.Location = New System.Drawing.Point(36, 197)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(219, 24)
        Me.Label1.TabIndex = 90
        Me.Label1.Text = "Signal Level in Right Ear:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label2.Location = New System.Drawing.Point(343, 197)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(72, 24)
        Me.Label2.TabIndex = 91
        Me.Label2.Text = "dB SPL"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Button1.Location = New System.Drawing.Point(14, 355)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(106, 53)
        Me.Button1.TabIndex = 73
        Me.Button1.Text = "BACK"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'LoadINputDataButton
        '
        Me.LoadINputDataButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LoadINputDataButton.Location = New System.Drawing.Point(130, 355)
        Me.LoadINputDataButton.Name = "LoadINputDataButton"
        Me.LoadINputDataButton.Size = New System.Drawing.Size(104, 53)
        Me.LoadINputDataButton.TabIndex = 94
        Me.LoadINputDataButton.Text = "Load Input Data"
        Me.LoadINputDataButton.UseVisualStyleBackColor = True
        '
        'SaveInputDataButton
        '
        Me.SaveInputDataButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.SaveInputDataButton.Location = New System.Drawing.Point(243, 355)
        Me.SaveInputDataButton.Name = "SaveInputDataButton"
        Me.SaveInputDataButton.Size = New System.Drawing.Size(108, 53)
        Me.SaveInputDataButton.TabIndex = 95
        Me.SaveInputDataButton.Text = "Save Input Data"
        Me.SaveInputDataButton.UseVisualStyleBackColor = True
        '
        'StartButton
        '
        Me.StartButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.StartButton.Location = New System.Drawing.Point(360, 355)
        Me.StartButton.Name = "StartButton"
        Me.StartButton.Size = New System.Drawing.Size(98, 53)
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
        'RunNumberTextBox
        '
        Me.RunNumberTextBox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RunNumberTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.RunNumberTextBox.Location = New System.Drawing.Point(353, 442)
        Me.RunNumberTextBox.Multiline = True
        Me.RunNumberTextBox.Name = "RunNumberTextBox"
        Me.RunNumberTextBox.ReadOnly = True
        Me.RunNumberTextBox.Size = New System.Drawing.Size(126, 20)
        Me.RunNumberTextBox.TabIndex = 97
        Me.RunNumberTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.RunNumberTextBox.Visible = False
        '
        'X1Button
        '
        Me.X1Button.BackColor = System.Drawing.Color.Lime
        Me.X1Button.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.X1Button.Location = New System.Drawing.Point(15, 414)
        Me.X1Button.Name = "X1Button"
        Me.X1Button.Size = New System.Drawing.Size(48, 15)
        Me.X1Button.TabIndex = 99
        Me.X1Button.Text = "   "
        Me.X1Button.UseVisualStyleBackColor = False
        Me.X1Button.Visible = False
        '
        'X2Button
        '
        Me.X2Button.BackColor = System.Drawing.Color.Lime
        Me.X2Button.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.X2Button.Location = New System.Drawing.Point(72, 414)
        Me.X2Button.Name = "X2Button"
        Me.X2Button.Size = New System.Drawing.Size(48, 15)
        Me.X2Button.TabIndex = 100
        Me.X2Button.Text = "   "
        Me.X2Button.UseVisualStyleBackColor = False
        Me.X2Button.Visible = False
        '
        'X3Button
        '
        Me.X3Button.BackColor = System.Drawing.Color.Lime
        Me.X3Button.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.X3Button.Location = New System.Drawing.Point(130, 414)
        Me.X3Button.Name = "X3Button"
        Me.X3Button.Size = New System.Drawing.Size(48, 15)
        Me.X3Button.TabIndex = 101
        Me.X3Button.Text = "   "
        Me.X3Button.UseVisualStyleBackColor = False
        Me.X3Button.Visible = False
        '
        'X4Button
        '
        Me.X4Button.BackColor = System.Drawing.Color.Lime
        Me.X4Button.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.X4Button.Location = New System.Drawing.Point(187, 414)
        Me.X4Button.Name = "X4Button"
        Me.X4Button.Size = New System.Drawing.Size(48, 15)
        Me.X4Button.TabIndex = 102
        Me.X4Button.Text = "   "
        Me.X4Button.UseVisualStyleBackColor = False
        Me.X4Button.Visible = False
        '
        'X5Button
        '
        Me.X5Button.BackColor = System.Drawing.Color.Lime
        Me.X5Button.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.X5Button.Location = New System.Drawing.Point(243, 414)
        Me.X5Button.Name = "X5Button"
        Me.X5Button.Size = New System.Drawing.Size(48, 15)
        Me.X5Button.TabIndex = 103
        Me.X5Button.Text = "   "
        Me.X5Button.UseVisualStyleBackColor = False
        Me.X5Button.Visible = False
        '
        'X6Button
        '
        Me.X6Button.BackColor = System.Drawing.Color.Lime
        Me.X6Button.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.X6Button.Location = New System.Drawing.Point(300, 414)
        Me.X6Button.Name = "X6Button"
        Me.X6Button.Size = New System.Drawing.Size(48, 15)
        Me.X6Button.TabIndex = 104
        Me.X6Button.Text = "   "
        Me.X6Button.UseVisualStyleBackColor = False
        Me.X6Button.Visible = False
        '
        'X7Button
        '
        Me.X7Button.BackColor = System.Drawing.Color.Lime
        Me.X7Button.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.X7Button.Location = New System.Drawing.Point(357, 414)
        Me.X7Button.Name = "X7Button"
        Me.X7Button.Size = New System.Drawing.Size(48, 15)
        Me.X7Button.TabIndex = 105
        Me.X7Button.Text = "   "
        Me.X7Button.UseVisualStyleBackColor = False
        Me.X7Button.Visible = False
        '
        'X8Button
        '
        Me.X8Button.BackColor = System.Drawing.Color.Lime
        Me.X8Button.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.X8Button.Location = New System.Drawing.Point(413, 414)
        Me.X8Button.Name = "X8Button"
        Me.X8Button.Size = New System.Drawing.Size(48, 15)
        Me.X8Button.TabIndex = 106
        Me.X8Button.Text = "   "
        Me.X8Button.UseVisualStyleBackColor = False
        Me.X8Button.Visible = False
        '
        'OverTextBox
        '
        Me.OverTextBox.AllowDrop = True
        Me.OverTextBox.BackColor = System.Drawing.Color.Red
        Me.OverTextBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.OverTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.0!)
        Me.OverTextBox.ForeColor = System.Drawing.Color.Red
        Me.OverTextBox.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.OverTextBox.Location = New System.Drawing.Point(466, 357)
        Me.OverTextBox.Multiline = True
        Me.OverTextBox.Name = "OverTextBox"
        Me.OverTextBox.Size = New System.Drawing.Size(15, 49)
        Me.OverTextBox.TabIndex = 107
        Me.OverTextBox.Visible = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.Desktop
        Me.Label3.Location = New System.Drawing.Point(36, 35)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(285, 20)
        Me.Label3.TabIndex = 108
        Me.Label3.Text = "Binaural test  for sensitivity to TFS"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem5})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(504, 24)
        Me.MenuStrip1.TabIndex = 109
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HelpToolStripMenuItem4, Me.AboutToolStripMenuItem3})
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(47, 20)
        Me.ToolStripMenuItem5.Text = "HELP"
        '
        'HelpToolStripMenuItem4
        '
        Me.HelpToolStripMenuItem4.Name = "HelpToolStripMenuItem4"
        Me.HelpToolStripMenuItem4.Size = New System.Drawing.Size(130, 22)
        Me.HelpToolStripMenuItem4.Text = "TFSLF help"
        '
        'AboutToolStripMenuItem3
        '
        Me.AboutToolStripMenuItem3.Name = "AboutToolStripMenuItem3"
        Me.AboutToolStripMenuItem3.Size = New System.Drawing.Size(130, 22)
        Me.AboutToolStripMenuItem3.Text = "About"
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
        'DBNameLabel
        '
        Me.DBNameLabel.AutoSize = True
        Me.DBNameLabel.Location = New System.Drawing.Point(15, 442)
        Me.DBNameLabel.Name = "DBNameLabel"
        Me.DBNameLabel.Size = New System.Drawing.Size(50, 13)
        Me.DBNameLabel.TabIndex = 110
        Me.DBNameLabel.Text = "DBName"
        '
        'BINPracticingButton
        '
        Me.BINPracticingButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.BINPracticingButton.Location = New System.Drawing.Point(165, 433)
        Me.BINPracticingButton.Name = "BINPracticingButton"
        Me.BINPracticingButton.Size = New System.Drawing.Size(186, 30)
        Me.BINPracticingButton.TabIndex = 111
        Me.BINPracticingButton.Text = "Practice using ILDs"
        Me.BINPracticingButton.UseVisualStyleBackColor = True
        Me.BINPracticingButton.Visible = False
        '
        'ISILabel
        '
        Me.ISILabel.AccessibleRole = System.Windows.Forms.AccessibleRole.Cursor
        Me.ISILabel.AutoSize = True
        Me.ISILabel.BackColor = System.Drawing.Color.Transparent
        Me.ISILabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!)
        Me.ISILabel.Location = New System.Drawing.Point(72, 276)
        Me.ISILabel.Name = "ISILabel"
        Me.ISILabel.Size = New System.Drawing.Size(180, 24)
        Me.ISILabel.TabIndex = 63
        Me.ISILabel.Text = "Inter-Interval Interval:"
        Me.ISILabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'BIN_MAIN
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(504, 468)
        Me.ControlBox = False
        Me.Controls.Add(Me.BINPracticingButton)
        Me.Controls.Add(Me.DBNameLabel)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.OverTextBox)
        Me.Controls.Add(Me.X8Button)
        Me.Controls.Add(Me.X7Button)
        Me.Controls.Add(Me.X6Button)
        Me.Controls.Add(Me.X5Button)
        Me.Controls.Add(Me.X4Button)
        Me.Controls.Add(Me.X3Button)
        Me.Controls.Add(Me.X2Button)
        Me.Controls.Add(Me.X1Button)
        Me.Controls.Add(Me.RunNumberTextBox)
        Me.Controls.Add(Me.StartButton)
        Me.Controls.Add(Me.SaveInputDataButton)
        Me.Controls.Add(Me.LoadINputDataButton)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.SignalLevelInRightEarTextBox)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.StartingPhaseShiftTextBox)
        Me.Controls.Add(Me.ISITextBox)
        Me.Controls.Add(Me.StimulusDurationTextBox)
        Me.Controls.Add(Me.SignalLevelInLeftEarTextBox)
        Me.Controls.Add(Me.StartingFrequencyDeviationLabel)
        Me.Controls.Add(Me.ISILabel)
        Me.Controls.Add(Me.StimulusDurationLabel)
        Me.Controls.Add(Me.SignalLevelLabel)
        Me.Controls.Add(Me.FundamentalFrequencyLabel)
        Me.Controls.Add(Me.SubjectLabel)
        Me.Controls.Add(Me.ToneFrequencyTextBox)
        Me.Controls.Add(Me.SubjectTextBox)
        Me.Controls.Add(Me.sLabel2)
        Me.Controls.Add(Me.sLabel1)
        Me.Controls.Add(Me.HzLabel4)
        Me.Controls.Add(Me.HzLabel1)
        Me.Controls.Add(Me.dBSPLLabel2)
        Me.Controls.Add(Me.MenuStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(100, 100)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(510, 497)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(510, 497)
        Me.Name = "BIN_MAIN"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "TFS_LF"
        Me.TopMost = True
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents StartingPhaseShiftTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ISITextBox As System.Windows.Forms.TextBox
    Friend WithEvents StimulusDurationTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SignalLevelInLeftEarTextBox As System.Windows.Forms.TextBox
    Friend WithEvents StartingFrequencyDeviationLabel As System.Windows.Forms.Label
    Friend WithEvents StimulusDurationLabel As System.Windows.Forms.Label
    Friend WithEvents SignalLevelLabel As System.Windows.Forms.Label
    Friend WithEvents FundamentalFrequencyLabel As System.Windows.Forms.Label
    Friend WithEvents SubjectLabel As System.Windows.Forms.Label
    Friend WithEvents ToneFrequencyTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SubjectTextBox As System.Windows.Forms.TextBox
    Friend WithEvents sLabel2 As System.Windows.Forms.Label
    Friend WithEvents sLabel1 As System.Windows.Forms.Label
    Friend WithEvents HzLabel4 As System.Windows.Forms.Label
    Friend WithEvents HzLabel1 As System.Windows.Forms.Label
    Friend WithEvents dBSPLLabel2 As System.Windows.Forms.Label
    Friend WithEvents SignalLevelInRightEarTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents LoadINputDataButton As System.Windows.Forms.Button
    Friend WithEvents SaveInputDataButton As System.Windows.Forms.Button
    Friend WithEvents StartButton As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents RunNumberTextBox As System.Windows.Forms.TextBox
    Friend WithEvents X1Button As System.Windows.Forms.Button
    Friend WithEvents X2Button As System.Windows.Forms.Button
    Friend WithEvents X3Button As System.Windows.Forms.Button
    Friend WithEvents X4Button As System.Windows.Forms.Button
    Friend WithEvents X5Button As System.Windows.Forms.Button
    Friend WithEvents X6Button As System.Windows.Forms.Button
    Friend WithEvents X7Button As System.Windows.Forms.Button
    Friend WithEvents X8Button As System.Windows.Forms.Button
    Friend WithEvents OverTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DBNameLabel As System.Windows.Forms.Label
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BINPracticingButton As System.Windows.Forms.Button
    Friend WithEvents ISILabel As System.Windows.Forms.Label
End Class
