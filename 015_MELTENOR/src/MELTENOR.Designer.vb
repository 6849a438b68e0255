<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MELTENOR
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MELTENOR))
        Me.CommentLabel = New System.Windows.Forms.Label()
        Me.CommentTextBox = New System.Windows.Forms.TextBox()
        Me.SubjectNameLabel = New System.Windows.Forms.Label()
        Me.SubjectTextBox = New System.Windows.Forms.TextBox()
        Me.HelpGroupBox = New System.Windows.Forms.GroupBox()
        Me.HelpLabel = New System.Windows.Forms.Label()
        Me.PLotDataButton = New System.Windows.Forms.Button()
        Me.NumberOfMeasurementsLabel = New System.Windows.Forms.Label()
        Me.EarLabel = New System.Windows.Forms.Label()
        Me.EarTextBox = New System.Windows.Forms.TextBox()
        Me.NumberOfMeasurementsTextBox = New System.Windows.Forms.TextBox()
        Me.MaximumForSlopesLabel = New System.Windows.Forms.Label()
        Me.MaximumForSlopesTextBox = New System.Windows.Forms.TextBox()
        Me.PowerSpectrumLevelTextBox = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.CentreFrequencyLabel = New System.Windows.Forms.Label()
        Me.CentreFrequencyTextBox = New System.Windows.Forms.TextBox()
        Me.RelativeBandwidthLabel = New System.Windows.Forms.Label()
        Me.RelativeBandwidthTextBox = New System.Windows.Forms.TextBox()
        Me.CorrectionTypeLabel = New System.Windows.Forms.Label()
        Me.CorrectionTypeComboBox = New System.Windows.Forms.ComboBox()
        Me.InitialPLabel = New System.Windows.Forms.Label()
        Me.InitialPValuesTextBox = New System.Windows.Forms.TextBox()
        Me.DynamicRangeLabel = New System.Windows.Forms.Label()
        Me.DynamicRangeTextBox = New System.Windows.Forms.TextBox()
        Me.SaveInDataButton = New System.Windows.Forms.Button()
        Me.LoadButton = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.QuitButton = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.PlotFilterButton = New System.Windows.Forms.Button()
        Me.Plot_filter_LOG_Button = New System.Windows.Forms.Button()
        Me.PlotDataGroupBox = New System.Windows.Forms.GroupBox()
        Me.PowerSpectrumLabel = New System.Windows.Forms.Label()
        Me.HelpGroupBox.SuspendLayout()
        Me.PlotDataGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'CommentLabel
        '
        Me.CommentLabel.AutoSize = True
        Me.CommentLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CommentLabel.Location = New System.Drawing.Point(24, 12)
        Me.CommentLabel.Name = "CommentLabel"
        Me.CommentLabel.Size = New System.Drawing.Size(92, 16)
        Me.CommentLabel.TabIndex = 0
        Me.CommentLabel.Text = "Any comment:"
        '
        'CommentTextBox
        '
        Me.CommentTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CommentTextBox.Location = New System.Drawing.Point(121, 12)
        Me.CommentTextBox.MinimumSize = New System.Drawing.Size(100, 20)
        Me.CommentTextBox.Multiline = True
        Me.CommentTextBox.Name = "CommentTextBox"
        Me.CommentTextBox.ReadOnly = True
        Me.CommentTextBox.Size = New System.Drawing.Size(236, 49)
        Me.CommentTextBox.TabIndex = 1
        '
        'SubjectNameLabel
        '
        Me.SubjectNameLabel.AutoSize = True
        Me.SubjectNameLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.SubjectNameLabel.Location = New System.Drawing.Point(83, 70)
        Me.SubjectNameLabel.Name = "SubjectNameLabel"
        Me.SubjectNameLabel.Size = New System.Drawing.Size(96, 16)
        Me.SubjectNameLabel.TabIndex = 2
        Me.SubjectNameLabel.Text = "Subject  name:"
        '
        'SubjectTextBox
        '
        Me.SubjectTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.SubjectTextBox.Location = New System.Drawing.Point(191, 70)
        Me.SubjectTextBox.Name = "SubjectTextBox"
        Me.SubjectTextBox.ReadOnly = True
        Me.SubjectTextBox.Size = New System.Drawing.Size(161, 22)
        Me.SubjectTextBox.TabIndex = 7
        '
        'HelpGroupBox
        '
        Me.HelpGroupBox.Controls.Add(Me.HelpLabel)
        Me.HelpGroupBox.Controls.Add(Me.PLotDataButton)
        Me.HelpGroupBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.HelpGroupBox.Location = New System.Drawing.Point(379, 5)
        Me.HelpGroupBox.Name = "HelpGroupBox"
        Me.HelpGroupBox.Size = New System.Drawing.Size(340, 110)
        Me.HelpGroupBox.TabIndex = 8
        Me.HelpGroupBox.TabStop = False
        Me.HelpGroupBox.Text = "Pocket help"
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
        'PLotDataButton
        '
        Me.PLotDataButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.PLotDataButton.Location = New System.Drawing.Point(164, 50)
        Me.PLotDataButton.Name = "PLotDataButton"
        Me.PLotDataButton.Size = New System.Drawing.Size(170, 40)
        Me.PLotDataButton.TabIndex = 34
        Me.PLotDataButton.Text = "Plot data"
        Me.PLotDataButton.UseVisualStyleBackColor = True
        Me.PLotDataButton.Visible = False
        '
        'NumberOfMeasurementsLabel
        '
        Me.NumberOfMeasurementsLabel.AutoSize = True
        Me.NumberOfMeasurementsLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.NumberOfMeasurementsLabel.Location = New System.Drawing.Point(20, 122)
        Me.NumberOfMeasurementsLabel.Name = "NumberOfMeasurementsLabel"
        Me.NumberOfMeasurementsLabel.Size = New System.Drawing.Size(165, 16)
        Me.NumberOfMeasurementsLabel.TabIndex = 9
        Me.NumberOfMeasurementsLabel.Text = "Number of measurements:"
        '
        'EarLabel
        '
        Me.EarLabel.AutoSize = True
        Me.EarLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.EarLabel.Location = New System.Drawing.Point(104, 97)
        Me.EarLabel.Name = "EarLabel"
        Me.EarLabel.Size = New System.Drawing.Size(80, 16)
        Me.EarLabel.TabIndex = 10
        Me.EarLabel.Text = "Tested  ear:"
        '
        'EarTextBox
        '
        Me.EarTextBox.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.EarTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.EarTextBox.Location = New System.Drawing.Point(191, 95)
        Me.EarTextBox.Name = "EarTextBox"
        Me.EarTextBox.ReadOnly = True
        Me.EarTextBox.Size = New System.Drawing.Size(26, 22)
        Me.EarTextBox.TabIndex = 11
        Me.EarTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'NumberOfMeasurementsTextBox
        '
        Me.NumberOfMeasurementsTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.NumberOfMeasurementsTextBox.Location = New System.Drawing.Point(191, 120)
        Me.NumberOfMeasurementsTextBox.Name = "NumberOfMeasurementsTextBox"
        Me.NumberOfMeasurementsTextBox.ReadOnly = True
        Me.NumberOfMeasurementsTextBox.Size = New System.Drawing.Size(100, 22)
        Me.NumberOfMeasurementsTextBox.TabIndex = 12
        '
        'MaximumForSlopesLabel
        '
        Me.MaximumForSlopesLabel.AutoSize = True
        Me.MaximumForSlopesLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.MaximumForSlopesLabel.Location = New System.Drawing.Point(73, 411)
        Me.MaximumForSlopesLabel.Name = "MaximumForSlopesLabel"
        Me.MaximumForSlopesLabel.Size = New System.Drawing.Size(130, 16)
        Me.MaximumForSlopesLabel.TabIndex = 14
        Me.MaximumForSlopesLabel.Text = "Maximum for slopes:"
        Me.MaximumForSlopesLabel.Visible = False
        '
        'MaximumForSlopesTextBox
        '
        Me.MaximumForSlopesTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.MaximumForSlopesTextBox.Location = New System.Drawing.Point(210, 409)
        Me.MaximumForSlopesTextBox.Name = "MaximumForSlopesTextBox"
        Me.MaximumForSlopesTextBox.ReadOnly = True
        Me.MaximumForSlopesTextBox.Size = New System.Drawing.Size(100, 22)
        Me.MaximumForSlopesTextBox.TabIndex = 15
        Me.MaximumForSlopesTextBox.Visible = False
        '
        'PowerSpectrumLevelTextBox
        '
        Me.PowerSpectrumLevelTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.PowerSpectrumLevelTextBox.Location = New System.Drawing.Point(191, 145)
        Me.PowerSpectrumLevelTextBox.Name = "PowerSpectrumLevelTextBox"
        Me.PowerSpectrumLevelTextBox.ReadOnly = True
        Me.PowerSpectrumLevelTextBox.Size = New System.Drawing.Size(100, 22)
        Me.PowerSpectrumLevelTextBox.TabIndex = 18
        '
        'Button1
        '
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Button1.Location = New System.Drawing.Point(346, 214)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(90, 30)
        Me.Button1.TabIndex = 19
        Me.Button1.Text = "Enter data"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'CentreFrequencyLabel
        '
        Me.CentreFrequencyLabel.AutoSize = True
        Me.CentreFrequencyLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CentreFrequencyLabel.Location = New System.Drawing.Point(72, 172)
        Me.CentreFrequencyLabel.Name = "CentreFrequencyLabel"
        Me.CentreFrequencyLabel.Size = New System.Drawing.Size(111, 16)
        Me.CentreFrequencyLabel.TabIndex = 20
        Me.CentreFrequencyLabel.Text = "Signal frequency:"
        '
        'CentreFrequencyTextBox
        '
        Me.CentreFrequencyTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CentreFrequencyTextBox.Location = New System.Drawing.Point(191, 170)
        Me.CentreFrequencyTextBox.Name = "CentreFrequencyTextBox"
        Me.CentreFrequencyTextBox.ReadOnly = True
        Me.CentreFrequencyTextBox.Size = New System.Drawing.Size(100, 22)
        Me.CentreFrequencyTextBox.TabIndex = 21
        '
        'RelativeBandwidthLabel
        '
        Me.RelativeBandwidthLabel.AutoSize = True
        Me.RelativeBandwidthLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.RelativeBandwidthLabel.Location = New System.Drawing.Point(59, 197)
        Me.RelativeBandwidthLabel.Name = "RelativeBandwidthLabel"
        Me.RelativeBandwidthLabel.Size = New System.Drawing.Size(125, 16)
        Me.RelativeBandwidthLabel.TabIndex = 22
        Me.RelativeBandwidthLabel.Text = "Relative bandwidth:"
        '
        'RelativeBandwidthTextBox
        '
        Me.RelativeBandwidthTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.RelativeBandwidthTextBox.Location = New System.Drawing.Point(190, 194)
        Me.RelativeBandwidthTextBox.Name = "RelativeBandwidthTextBox"
        Me.RelativeBandwidthTextBox.ReadOnly = True
        Me.RelativeBandwidthTextBox.Size = New System.Drawing.Size(101, 22)
        Me.RelativeBandwidthTextBox.TabIndex = 23
        '
        'CorrectionTypeLabel
        '
        Me.CorrectionTypeLabel.AutoSize = True
        Me.CorrectionTypeLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CorrectionTypeLabel.Location = New System.Drawing.Point(84, 223)
        Me.CorrectionTypeLabel.Name = "CorrectionTypeLabel"
        Me.CorrectionTypeLabel.Size = New System.Drawing.Size(101, 16)
        Me.CorrectionTypeLabel.TabIndex = 24
        Me.CorrectionTypeLabel.Text = "Correction type:"
        '
        'CorrectionTypeComboBox
        '
        Me.CorrectionTypeComboBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CorrectionTypeComboBox.BackColor = System.Drawing.SystemColors.Control
        Me.CorrectionTypeComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CorrectionTypeComboBox.FormattingEnabled = True
        Me.CorrectionTypeComboBox.ImeMode = System.Windows.Forms.ImeMode.Alpha
        Me.CorrectionTypeComboBox.Items.AddRange(New Object() {"none", "elc"})
        Me.CorrectionTypeComboBox.Location = New System.Drawing.Point(190, 219)
        Me.CorrectionTypeComboBox.Name = "CorrectionTypeComboBox"
        Me.CorrectionTypeComboBox.Size = New System.Drawing.Size(101, 24)
        Me.CorrectionTypeComboBox.TabIndex = 25
        '
        'InitialPLabel
        '
        Me.InitialPLabel.AutoSize = True
        Me.InitialPLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.InitialPLabel.Location = New System.Drawing.Point(45, 247)
        Me.InitialPLabel.Name = "InitialPLabel"
        Me.InitialPLabel.Size = New System.Drawing.Size(137, 16)
        Me.InitialPLabel.TabIndex = 26
        Me.InitialPLabel.Text = "Initial Pl and Pu value:"
        '
        'InitialPValuesTextBox
        '
        Me.InitialPValuesTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.InitialPValuesTextBox.Location = New System.Drawing.Point(191, 245)
        Me.InitialPValuesTextBox.Name = "InitialPValuesTextBox"
        Me.InitialPValuesTextBox.ReadOnly = True
        Me.InitialPValuesTextBox.Size = New System.Drawing.Size(100, 22)
        Me.InitialPValuesTextBox.TabIndex = 27
        '
        'DynamicRangeLabel
        '
        Me.DynamicRangeLabel.AutoSize = True
        Me.DynamicRangeLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.DynamicRangeLabel.Location = New System.Drawing.Point(55, 272)
        Me.DynamicRangeLabel.Name = "DynamicRangeLabel"
        Me.DynamicRangeLabel.Size = New System.Drawing.Size(126, 16)
        Me.DynamicRangeLabel.TabIndex = 28
        Me.DynamicRangeLabel.Text = "Initial value of r (dB):"
        '
        'DynamicRangeTextBox
        '
        Me.DynamicRangeTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.DynamicRangeTextBox.Location = New System.Drawing.Point(191, 270)
        Me.DynamicRangeTextBox.Name = "DynamicRangeTextBox"
        Me.DynamicRangeTextBox.ReadOnly = True
        Me.DynamicRangeTextBox.Size = New System.Drawing.Size(100, 22)
        Me.DynamicRangeTextBox.TabIndex = 29
        '
        'SaveInDataButton
        '
        Me.SaveInDataButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.SaveInDataButton.Location = New System.Drawing.Point(346, 133)
        Me.SaveInDataButton.Name = "SaveInDataButton"
        Me.SaveInDataButton.Size = New System.Drawing.Size(90, 30)
        Me.SaveInDataButton.TabIndex = 30
        Me.SaveInDataButton.Text = "Save Input"
        Me.SaveInDataButton.UseVisualStyleBackColor = True
        '
        'LoadButton
        '
        Me.LoadButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LoadButton.Location = New System.Drawing.Point(346, 172)
        Me.LoadButton.Name = "LoadButton"
        Me.LoadButton.Size = New System.Drawing.Size(90, 30)
        Me.LoadButton.TabIndex = 31
        Me.LoadButton.Text = "Load"
        Me.LoadButton.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'QuitButton
        '
        Me.QuitButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.QuitButton.Location = New System.Drawing.Point(346, 258)
        Me.QuitButton.Name = "QuitButton"
        Me.QuitButton.Size = New System.Drawing.Size(90, 30)
        Me.QuitButton.TabIndex = 32
        Me.QuitButton.Text = "QUIT"
        Me.QuitButton.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Button3.Location = New System.Drawing.Point(637, 314)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(96, 30)
        Me.Button3.TabIndex = 33
        Me.Button3.Text = "ROEX"
        Me.Button3.UseVisualStyleBackColor = True
        Me.Button3.Visible = False
        '
        'PlotFilterButton
        '
        Me.PlotFilterButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.PlotFilterButton.Location = New System.Drawing.Point(12, 25)
        Me.PlotFilterButton.Name = "PlotFilterButton"
        Me.PlotFilterButton.Size = New System.Drawing.Size(170, 40)
        Me.PlotFilterButton.TabIndex = 35
        Me.PlotFilterButton.Text = "Plot filter"
        Me.PlotFilterButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.PlotFilterButton.UseVisualStyleBackColor = True
        '
        'Plot_filter_LOG_Button
        '
        Me.Plot_filter_LOG_Button.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Plot_filter_LOG_Button.Location = New System.Drawing.Point(12, 78)
        Me.Plot_filter_LOG_Button.Name = "Plot_filter_LOG_Button"
        Me.Plot_filter_LOG_Button.Size = New System.Drawing.Size(170, 40)
        Me.Plot_filter_LOG_Button.TabIndex = 36
        Me.Plot_filter_LOG_Button.Text = "Plot filter LOG"
        Me.Plot_filter_LOG_Button.UseVisualStyleBackColor = True
        '
        'PlotDataGroupBox
        '
        Me.PlotDataGroupBox.Controls.Add(Me.Plot_filter_LOG_Button)
        Me.PlotDataGroupBox.Controls.Add(Me.PlotFilterButton)
        Me.PlotDataGroupBox.Enabled = False
        Me.PlotDataGroupBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.PlotDataGroupBox.Location = New System.Drawing.Point(525, 145)
        Me.PlotDataGroupBox.Name = "PlotDataGroupBox"
        Me.PlotDataGroupBox.Size = New System.Drawing.Size(190, 132)
        Me.PlotDataGroupBox.TabIndex = 37
        Me.PlotDataGroupBox.TabStop = False
        Me.PlotDataGroupBox.Text = "Plot data"
        '
        'PowerSpectrumLabel
        '
        Me.PowerSpectrumLabel.AutoSize = True
        Me.PowerSpectrumLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.PowerSpectrumLabel.Location = New System.Drawing.Point(34, 147)
        Me.PowerSpectrumLabel.Name = "PowerSpectrumLabel"
        Me.PowerSpectrumLabel.Size = New System.Drawing.Size(148, 16)
        Me.PowerSpectrumLabel.TabIndex = 17
        Me.PowerSpectrumLabel.Text = "Spectrum level (dB/Hz):"
        '
        'MELTENOR
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Button1
        Me.ClientSize = New System.Drawing.Size(734, 311)
        Me.ControlBox = False
        Me.Controls.Add(Me.PlotDataGroupBox)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.QuitButton)
        Me.Controls.Add(Me.LoadButton)
        Me.Controls.Add(Me.SaveInDataButton)
        Me.Controls.Add(Me.DynamicRangeTextBox)
        Me.Controls.Add(Me.DynamicRangeLabel)
        Me.Controls.Add(Me.InitialPValuesTextBox)
        Me.Controls.Add(Me.InitialPLabel)
        Me.Controls.Add(Me.CorrectionTypeComboBox)
        Me.Controls.Add(Me.CorrectionTypeLabel)
        Me.Controls.Add(Me.RelativeBandwidthTextBox)
        Me.Controls.Add(Me.RelativeBandwidthLabel)
        Me.Controls.Add(Me.CentreFrequencyTextBox)
        Me.Controls.Add(Me.CentreFrequencyLabel)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.PowerSpectrumLevelTextBox)
        Me.Controls.Add(Me.PowerSpectrumLabel)
        Me.Controls.Add(Me.MaximumForSlopesTextBox)
        Me.Controls.Add(Me.MaximumForSlopesLabel)
        Me.Controls.Add(Me.NumberOfMeasurementsTextBox)
        Me.Controls.Add(Me.EarTextBox)
        Me.Controls.Add(Me.EarLabel)
        Me.Controls.Add(Me.NumberOfMeasurementsLabel)
        Me.Controls.Add(Me.HelpGroupBox)
        Me.Controls.Add(Me.SubjectTextBox)
        Me.Controls.Add(Me.SubjectNameLabel)
        Me.Controls.Add(Me.CommentTextBox)
        Me.Controls.Add(Me.CommentLabel)
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.MaximumSize = New System.Drawing.Size(750, 350)
        Me.MinimumSize = New System.Drawing.Size(750, 350)
        Me.Name = "MELTENOR"
        Me.Text = "ROEX procedure by SELDELOR"
        Me.TopMost = True
        Me.HelpGroupBox.ResumeLayout(False)
        Me.HelpGroupBox.PerformLayout()
        Me.PlotDataGroupBox.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CommentLabel As System.Windows.Forms.Label
    Friend WithEvents CommentTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SubjectNameLabel As System.Windows.Forms.Label
    Friend WithEvents SubjectTextBox As System.Windows.Forms.TextBox
    Friend WithEvents HelpGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents HelpLabel As System.Windows.Forms.Label
    Friend WithEvents NumberOfMeasurementsLabel As System.Windows.Forms.Label
    Friend WithEvents EarLabel As System.Windows.Forms.Label
    Friend WithEvents EarTextBox As System.Windows.Forms.TextBox
    Friend WithEvents NumberOfMeasurementsTextBox As System.Windows.Forms.TextBox
    Friend WithEvents MaximumForSlopesLabel As System.Windows.Forms.Label
    Friend WithEvents MaximumForSlopesTextBox As System.Windows.Forms.TextBox
    Friend WithEvents PowerSpectrumLevelTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents CentreFrequencyLabel As System.Windows.Forms.Label
    Friend WithEvents CentreFrequencyTextBox As System.Windows.Forms.TextBox
    Friend WithEvents RelativeBandwidthLabel As System.Windows.Forms.Label
    Friend WithEvents RelativeBandwidthTextBox As System.Windows.Forms.TextBox
    Friend WithEvents CorrectionTypeLabel As System.Windows.Forms.Label
    Friend WithEvents InitialPLabel As System.Windows.Forms.Label
    Friend WithEvents InitialPValuesTextBox As System.Windows.Forms.TextBox
    Friend WithEvents DynamicRangeLabel As System.Windows.Forms.Label
    Friend WithEvents DynamicRangeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SaveInDataButton As System.Windows.Forms.Button
    Friend WithEvents LoadButton As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Private WithEvents CorrectionTypeComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents QuitButton As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents PLotDataButton As System.Windows.Forms.Button
    Friend WithEvents PlotFilterButton As System.Windows.Forms.Button
    Friend WithEvents Plot_filter_LOG_Button As System.Windows.Forms.Button
    Friend WithEvents PlotDataGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents PowerSpectrumLabel As System.Windows.Forms.Label
End Class
