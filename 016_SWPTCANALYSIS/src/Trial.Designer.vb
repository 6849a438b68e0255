<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Trial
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LowPassNoisePresentCheckBox = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.LBNCutOffFrequencyLabel = New System.Windows.Forms.Label()
        Me.LBNCutOffFrequencyTextBox = New System.Windows.Forms.TextBox()
        Me.LBNTotalLevelLabel = New System.Windows.Forms.Label()
        Me.LBNTotalLevelTextBox = New System.Windows.Forms.TextBox()
        Me.TENSPLNoiseCheckBox = New System.Windows.Forms.CheckBox()
        Me.TENSPLNoiseParametersGroupBox = New System.Windows.Forms.GroupBox()
        Me.TENLevelLabel = New System.Windows.Forms.Label()
        Me.TENLevelTextBox = New System.Windows.Forms.TextBox()
        Me.WicherCheckBox = New System.Windows.Forms.CheckBox()
        Me.AdditionalSignalsInOppisiteEarGroupBox = New System.Windows.Forms.GroupBox()
        Me.WicherComboBox = New System.Windows.Forms.ComboBox()
        Me.AddSigsLabel1 = New System.Windows.Forms.Label()
        Me.AddSigSTextBox1 = New System.Windows.Forms.TextBox()
        Me.AddSigsLabel2 = New System.Windows.Forms.Label()
        Me.AddSigsTextBox2 = New System.Windows.Forms.TextBox()
        Me.AddSigsLabel3 = New System.Windows.Forms.Label()
        Me.AddsigsTextBox3 = New System.Windows.Forms.TextBox()
        Me.AddSigsLabel4 = New System.Windows.Forms.Label()
        Me.AddSigsTextBox4 = New System.Windows.Forms.TextBox()
        Me.AddSigsLabel5 = New System.Windows.Forms.Label()
        Me.AddsigsTextBox5 = New System.Windows.Forms.TextBox()
        Me.AddSigsLabel6 = New System.Windows.Forms.Label()
        Me.AddsigsTextBox6 = New System.Windows.Forms.TextBox()
        Me.AddSigsLabel7 = New System.Windows.Forms.Label()
        Me.AddSigsTextBox7 = New System.Windows.Forms.TextBox()
        Me.HelpLabel = New System.Windows.Forms.Label()
        Me.SaveAsButton = New System.Windows.Forms.Button()
        Me.AWLoadButton = New System.Windows.Forms.Button()
        Me.AWSaveAsButton = New System.Windows.Forms.Button()
        Me.DummyTextBox = New System.Windows.Forms.TextBox()
        Me.GroupBox2.SuspendLayout()
        Me.TENSPLNoiseParametersGroupBox.SuspendLayout()
        Me.AdditionalSignalsInOppisiteEarGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'LowPassNoisePresentCheckBox
        '
        Me.LowPassNoisePresentCheckBox.Location = New System.Drawing.Point(12, 12)
        Me.LowPassNoisePresentCheckBox.Name = "LowPassNoisePresentCheckBox"
        Me.LowPassNoisePresentCheckBox.Size = New System.Drawing.Size(260, 20)
        Me.LowPassNoisePresentCheckBox.TabIndex = 0
        Me.LowPassNoisePresentCheckBox.Text = "Additional lowpass noise"
        '
        'GroupBox2
        '
        Me.GroupBox2.Location = New System.Drawing.Point(12, 36)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(280, 80)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.Text = "Lowpass noise"
        Me.GroupBox2.Visible = False
        '
        'LBNCutOffFrequencyLabel
        '
        Me.LBNCutOffFrequencyLabel.Location = New System.Drawing.Point(8, 22)
        Me.LBNCutOffFrequencyLabel.Name = "LBNCutOffFrequencyLabel"
        Me.LBNCutOffFrequencyLabel.Size = New System.Drawing.Size(160, 20)
        Me.LBNCutOffFrequencyLabel.TabIndex = 2
        Me.LBNCutOffFrequencyLabel.Text = "Cutoff frequency (Hz)"
        '
        'LBNCutOffFrequencyTextBox
        '
        Me.LBNCutOffFrequencyTextBox.Location = New System.Drawing.Point(175, 19)
        Me.LBNCutOffFrequencyTextBox.Name = "LBNCutOffFrequencyTextBox"
        Me.LBNCutOffFrequencyTextBox.Size = New System.Drawing.Size(90, 20)
        Me.LBNCutOffFrequencyTextBox.TabIndex = 3
        Me.LBNCutOffFrequencyTextBox.ReadOnly = True
        '
        'LBNTotalLevelLabel
        '
        Me.LBNTotalLevelLabel.Location = New System.Drawing.Point(8, 50)
        Me.LBNTotalLevelLabel.Name = "LBNTotalLevelLabel"
        Me.LBNTotalLevelLabel.Size = New System.Drawing.Size(160, 20)
        Me.LBNTotalLevelLabel.TabIndex = 4
        Me.LBNTotalLevelLabel.Text = "Total level (dB SPL)"
        '
        'LBNTotalLevelTextBox
        '
        Me.LBNTotalLevelTextBox.Location = New System.Drawing.Point(175, 47)
        Me.LBNTotalLevelTextBox.Name = "LBNTotalLevelTextBox"
        Me.LBNTotalLevelTextBox.Size = New System.Drawing.Size(90, 20)
        Me.LBNTotalLevelTextBox.TabIndex = 5
        Me.LBNTotalLevelTextBox.ReadOnly = True
        '
        'TENSPLNoiseCheckBox
        '
        Me.TENSPLNoiseCheckBox.Location = New System.Drawing.Point(12, 124)
        Me.TENSPLNoiseCheckBox.Name = "TENSPLNoiseCheckBox"
        Me.TENSPLNoiseCheckBox.Size = New System.Drawing.Size(260, 20)
        Me.TENSPLNoiseCheckBox.TabIndex = 6
        Me.TENSPLNoiseCheckBox.Text = "TEN (SPL) noise"
        '
        'TENSPLNoiseParametersGroupBox
        '
        Me.TENSPLNoiseParametersGroupBox.Location = New System.Drawing.Point(12, 148)
        Me.TENSPLNoiseParametersGroupBox.Name = "TENSPLNoiseParametersGroupBox"
        Me.TENSPLNoiseParametersGroupBox.Size = New System.Drawing.Size(280, 52)
        Me.TENSPLNoiseParametersGroupBox.TabIndex = 7
        Me.TENSPLNoiseParametersGroupBox.Text = "TEN (SPL) noise"
        Me.TENSPLNoiseParametersGroupBox.Visible = False
        '
        'TENLevelLabel
        '
        Me.TENLevelLabel.Location = New System.Drawing.Point(8, 22)
        Me.TENLevelLabel.Name = "TENLevelLabel"
        Me.TENLevelLabel.Size = New System.Drawing.Size(160, 20)
        Me.TENLevelLabel.TabIndex = 8
        Me.TENLevelLabel.Text = "Level (dB/ERBn at 1 kHz)"
        '
        'TENLevelTextBox
        '
        Me.TENLevelTextBox.Location = New System.Drawing.Point(175, 19)
        Me.TENLevelTextBox.Name = "TENLevelTextBox"
        Me.TENLevelTextBox.Size = New System.Drawing.Size(90, 20)
        Me.TENLevelTextBox.TabIndex = 9
        Me.TENLevelTextBox.ReadOnly = True
        '
        'WicherCheckBox
        '
        Me.WicherCheckBox.Location = New System.Drawing.Point(12, 210)
        Me.WicherCheckBox.Name = "WicherCheckBox"
        Me.WicherCheckBox.Size = New System.Drawing.Size(280, 20)
        Me.WicherCheckBox.TabIndex = 10
        Me.WicherCheckBox.Text = "Additional signal in the opposite ear"
        '
        'AdditionalSignalsInOppisiteEarGroupBox
        '
        Me.AdditionalSignalsInOppisiteEarGroupBox.Location = New System.Drawing.Point(12, 234)
        Me.AdditionalSignalsInOppisiteEarGroupBox.Name = "AdditionalSignalsInOppisiteEarGroupBox"
        Me.AdditionalSignalsInOppisiteEarGroupBox.Size = New System.Drawing.Size(280, 236)
        Me.AdditionalSignalsInOppisiteEarGroupBox.TabIndex = 11
        Me.AdditionalSignalsInOppisiteEarGroupBox.Text = "Additional signal"
        Me.AdditionalSignalsInOppisiteEarGroupBox.Visible = False
        Me.AdditionalSignalsInOppisiteEarGroupBox.Enabled = False
        '
        'WicherComboBox
        '
        Me.WicherComboBox.Location = New System.Drawing.Point(8, 20)
        Me.WicherComboBox.Name = "WicherComboBox"
        Me.WicherComboBox.Size = New System.Drawing.Size(200, 21)
        Me.WicherComboBox.TabIndex = 12
        Me.WicherComboBox.Items.AddRange(New Object() {"Band of Noise", "AM Band of Noise", "Pink Noise", "Tone", "AM Tone", "FM Tone", "Any other"})
        '
        'AddSigsLabel1
        '
        Me.AddSigsLabel1.Location = New System.Drawing.Point(8, 53)
        Me.AddSigsLabel1.Name = "AddSigsLabel1"
        Me.AddSigsLabel1.Size = New System.Drawing.Size(160, 20)
        Me.AddSigsLabel1.TabIndex = 13
        Me.AddSigsLabel1.Visible = False
        '
        'AddSigSTextBox1
        '
        Me.AddSigSTextBox1.Location = New System.Drawing.Point(175, 50)
        Me.AddSigSTextBox1.Name = "AddSigSTextBox1"
        Me.AddSigSTextBox1.Size = New System.Drawing.Size(90, 20)
        Me.AddSigSTextBox1.TabIndex = 14
        Me.AddSigSTextBox1.ReadOnly = True
        Me.AddSigSTextBox1.Visible = False
        '
        'AddSigsLabel2
        '
        Me.AddSigsLabel2.Location = New System.Drawing.Point(8, 79)
        Me.AddSigsLabel2.Name = "AddSigsLabel2"
        Me.AddSigsLabel2.Size = New System.Drawing.Size(160, 20)
        Me.AddSigsLabel2.TabIndex = 15
        Me.AddSigsLabel2.Visible = False
        '
        'AddSigsTextBox2
        '
        Me.AddSigsTextBox2.Location = New System.Drawing.Point(175, 76)
        Me.AddSigsTextBox2.Name = "AddSigsTextBox2"
        Me.AddSigsTextBox2.Size = New System.Drawing.Size(90, 20)
        Me.AddSigsTextBox2.TabIndex = 16
        Me.AddSigsTextBox2.ReadOnly = True
        Me.AddSigsTextBox2.Visible = False
        '
        'AddSigsLabel3
        '
        Me.AddSigsLabel3.Location = New System.Drawing.Point(8, 105)
        Me.AddSigsLabel3.Name = "AddSigsLabel3"
        Me.AddSigsLabel3.Size = New System.Drawing.Size(160, 20)
        Me.AddSigsLabel3.TabIndex = 17
        Me.AddSigsLabel3.Visible = False
        '
        'AddsigsTextBox3
        '
        Me.AddsigsTextBox3.Location = New System.Drawing.Point(175, 102)
        Me.AddsigsTextBox3.Name = "AddsigsTextBox3"
        Me.AddsigsTextBox3.Size = New System.Drawing.Size(90, 20)
        Me.AddsigsTextBox3.TabIndex = 18
        Me.AddsigsTextBox3.ReadOnly = True
        Me.AddsigsTextBox3.Visible = False
        '
        'AddSigsLabel4
        '
        Me.AddSigsLabel4.Location = New System.Drawing.Point(8, 131)
        Me.AddSigsLabel4.Name = "AddSigsLabel4"
        Me.AddSigsLabel4.Size = New System.Drawing.Size(160, 20)
        Me.AddSigsLabel4.TabIndex = 19
        Me.AddSigsLabel4.Visible = False
        '
        'AddSigsTextBox4
        '
        Me.AddSigsTextBox4.Location = New System.Drawing.Point(175, 128)
        Me.AddSigsTextBox4.Name = "AddSigsTextBox4"
        Me.AddSigsTextBox4.Size = New System.Drawing.Size(90, 20)
        Me.AddSigsTextBox4.TabIndex = 20
        Me.AddSigsTextBox4.ReadOnly = True
        Me.AddSigsTextBox4.Visible = False
        '
        'AddSigsLabel5
        '
        Me.AddSigsLabel5.Location = New System.Drawing.Point(8, 157)
        Me.AddSigsLabel5.Name = "AddSigsLabel5"
        Me.AddSigsLabel5.Size = New System.Drawing.Size(160, 20)
        Me.AddSigsLabel5.TabIndex = 21
        Me.AddSigsLabel5.Visible = False
        '
        'AddsigsTextBox5
        '
        Me.AddsigsTextBox5.Location = New System.Drawing.Point(175, 154)
        Me.AddsigsTextBox5.Name = "AddsigsTextBox5"
        Me.AddsigsTextBox5.Size = New System.Drawing.Size(90, 20)
        Me.AddsigsTextBox5.TabIndex = 22
        Me.AddsigsTextBox5.ReadOnly = True
        Me.AddsigsTextBox5.Visible = False
        '
        'AddSigsLabel6
        '
        Me.AddSigsLabel6.Location = New System.Drawing.Point(8, 183)
        Me.AddSigsLabel6.Name = "AddSigsLabel6"
        Me.AddSigsLabel6.Size = New System.Drawing.Size(160, 20)
        Me.AddSigsLabel6.TabIndex = 23
        Me.AddSigsLabel6.Visible = False
        '
        'AddsigsTextBox6
        '
        Me.AddsigsTextBox6.Location = New System.Drawing.Point(175, 180)
        Me.AddsigsTextBox6.Name = "AddsigsTextBox6"
        Me.AddsigsTextBox6.Size = New System.Drawing.Size(90, 20)
        Me.AddsigsTextBox6.TabIndex = 24
        Me.AddsigsTextBox6.ReadOnly = True
        Me.AddsigsTextBox6.Visible = False
        '
        'AddSigsLabel7
        '
        Me.AddSigsLabel7.Location = New System.Drawing.Point(8, 209)
        Me.AddSigsLabel7.Name = "AddSigsLabel7"
        Me.AddSigsLabel7.Size = New System.Drawing.Size(160, 20)
        Me.AddSigsLabel7.TabIndex = 25
        Me.AddSigsLabel7.Visible = False
        '
        'AddSigsTextBox7
        '
        Me.AddSigsTextBox7.Location = New System.Drawing.Point(175, 206)
        Me.AddSigsTextBox7.Name = "AddSigsTextBox7"
        Me.AddSigsTextBox7.Size = New System.Drawing.Size(90, 20)
        Me.AddSigsTextBox7.TabIndex = 26
        Me.AddSigsTextBox7.ReadOnly = True
        Me.AddSigsTextBox7.Visible = False
        '
        'HelpLabel
        '
        Me.HelpLabel.Location = New System.Drawing.Point(310, 12)
        Me.HelpLabel.Name = "HelpLabel"
        Me.HelpLabel.Size = New System.Drawing.Size(290, 120)
        Me.HelpLabel.TabIndex = 27
        Me.HelpLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        '
        'SaveAsButton
        '
        Me.SaveAsButton.Location = New System.Drawing.Point(310, 150)
        Me.SaveAsButton.Name = "SaveAsButton"
        Me.SaveAsButton.Size = New System.Drawing.Size(140, 30)
        Me.SaveAsButton.TabIndex = 28
        Me.SaveAsButton.Text = "Save input as..."
        Me.SaveAsButton.UseVisualStyleBackColor = True
        '
        'AWLoadButton
        '
        Me.AWLoadButton.Location = New System.Drawing.Point(310, 250)
        Me.AWLoadButton.Name = "AWLoadButton"
        Me.AWLoadButton.Size = New System.Drawing.Size(140, 30)
        Me.AWLoadButton.TabIndex = 29
        Me.AWLoadButton.Text = "Load signal..."
        Me.AWLoadButton.UseVisualStyleBackColor = True
        Me.AWLoadButton.Visible = False
        Me.AWLoadButton.Enabled = False
        '
        'AWSaveAsButton
        '
        Me.AWSaveAsButton.Location = New System.Drawing.Point(310, 290)
        Me.AWSaveAsButton.Name = "AWSaveAsButton"
        Me.AWSaveAsButton.Size = New System.Drawing.Size(140, 30)
        Me.AWSaveAsButton.TabIndex = 30
        Me.AWSaveAsButton.Text = "Save signal as..."
        Me.AWSaveAsButton.UseVisualStyleBackColor = True
        Me.AWSaveAsButton.Visible = False
        Me.AWSaveAsButton.Enabled = False
        '
        'DummyTextBox
        '
        Me.DummyTextBox.Location = New System.Drawing.Point(310, 450)
        Me.DummyTextBox.Name = "DummyTextBox"
        Me.DummyTextBox.Size = New System.Drawing.Size(1, 20)
        Me.DummyTextBox.TabIndex = 31
        Me.DummyTextBox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DummyTextBox.ReadOnly = True
        Me.DummyTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox2.Controls.Add(Me.LBNCutOffFrequencyLabel)
        Me.GroupBox2.Controls.Add(Me.LBNCutOffFrequencyTextBox)
        Me.GroupBox2.Controls.Add(Me.LBNTotalLevelLabel)
        Me.GroupBox2.Controls.Add(Me.LBNTotalLevelTextBox)
        Me.TENSPLNoiseParametersGroupBox.Controls.Add(Me.TENLevelLabel)
        Me.TENSPLNoiseParametersGroupBox.Controls.Add(Me.TENLevelTextBox)
        Me.AdditionalSignalsInOppisiteEarGroupBox.Controls.Add(Me.WicherComboBox)
        Me.AdditionalSignalsInOppisiteEarGroupBox.Controls.Add(Me.AddSigsLabel1)
        Me.AdditionalSignalsInOppisiteEarGroupBox.Controls.Add(Me.AddSigSTextBox1)
        Me.AdditionalSignalsInOppisiteEarGroupBox.Controls.Add(Me.AddSigsLabel2)
        Me.AdditionalSignalsInOppisiteEarGroupBox.Controls.Add(Me.AddSigsTextBox2)
        Me.AdditionalSignalsInOppisiteEarGroupBox.Controls.Add(Me.AddSigsLabel3)
        Me.AdditionalSignalsInOppisiteEarGroupBox.Controls.Add(Me.AddsigsTextBox3)
        Me.AdditionalSignalsInOppisiteEarGroupBox.Controls.Add(Me.AddSigsLabel4)
        Me.AdditionalSignalsInOppisiteEarGroupBox.Controls.Add(Me.AddSigsTextBox4)
        Me.AdditionalSignalsInOppisiteEarGroupBox.Controls.Add(Me.AddSigsLabel5)
        Me.AdditionalSignalsInOppisiteEarGroupBox.Controls.Add(Me.AddsigsTextBox5)
        Me.AdditionalSignalsInOppisiteEarGroupBox.Controls.Add(Me.AddSigsLabel6)
        Me.AdditionalSignalsInOppisiteEarGroupBox.Controls.Add(Me.AddsigsTextBox6)
        Me.AdditionalSignalsInOppisiteEarGroupBox.Controls.Add(Me.AddSigsLabel7)
        Me.AdditionalSignalsInOppisiteEarGroupBox.Controls.Add(Me.AddSigsTextBox7)
        '
        'Trial
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(620, 482)
        Me.Controls.Add(Me.LowPassNoisePresentCheckBox)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.TENSPLNoiseCheckBox)
        Me.Controls.Add(Me.TENSPLNoiseParametersGroupBox)
        Me.Controls.Add(Me.WicherCheckBox)
        Me.Controls.Add(Me.AdditionalSignalsInOppisiteEarGroupBox)
        Me.Controls.Add(Me.HelpLabel)
        Me.Controls.Add(Me.SaveAsButton)
        Me.Controls.Add(Me.AWLoadButton)
        Me.Controls.Add(Me.AWSaveAsButton)
        Me.Controls.Add(Me.DummyTextBox)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "Trial"
        Me.Text = "SWPTC:  Input data"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.TENSPLNoiseParametersGroupBox.ResumeLayout(False)
        Me.TENSPLNoiseParametersGroupBox.PerformLayout()
        Me.AdditionalSignalsInOppisiteEarGroupBox.ResumeLayout(False)
        Me.AdditionalSignalsInOppisiteEarGroupBox.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LowPassNoisePresentCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents LBNCutOffFrequencyLabel As System.Windows.Forms.Label
    Friend WithEvents LBNTotalLevelLabel As System.Windows.Forms.Label
    Friend WithEvents TENSPLNoiseParametersGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents TENLevelLabel As System.Windows.Forms.Label
    Friend WithEvents SaveAsButton As System.Windows.Forms.Button
End Class
