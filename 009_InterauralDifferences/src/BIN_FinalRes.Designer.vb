<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BIN_FinalRes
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BIN_FinalRes))
        Me.FinalResultGroupBox = New System.Windows.Forms.GroupBox
        Me.SDLogsTextBox = New System.Windows.Forms.TextBox
        Me.ThresholdTextBox = New System.Windows.Forms.TextBox
        Me.FinalResultTextBox = New System.Windows.Forms.TextBox
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.SDTextBox = New System.Windows.Forms.TextBox
        Me.BackButton = New System.Windows.Forms.Button
        Me.PLOTButton = New System.Windows.Forms.Button
        Me.FinalResultGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'FinalResultGroupBox
        '
        Me.FinalResultGroupBox.Controls.Add(Me.SDLogsTextBox)
        Me.FinalResultGroupBox.Controls.Add(Me.ThresholdTextBox)
        Me.FinalResultGroupBox.Controls.Add(Me.FinalResultTextBox)
        Me.FinalResultGroupBox.Controls.Add(Me.TextBox1)
        Me.FinalResultGroupBox.Controls.Add(Me.Label1)
        Me.FinalResultGroupBox.Controls.Add(Me.SDTextBox)
        Me.FinalResultGroupBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.FinalResultGroupBox.ForeColor = System.Drawing.Color.Black
        Me.FinalResultGroupBox.Location = New System.Drawing.Point(12, 12)
        Me.FinalResultGroupBox.Name = "FinalResultGroupBox"
        Me.FinalResultGroupBox.Size = New System.Drawing.Size(294, 229)
        Me.FinalResultGroupBox.TabIndex = 63
        Me.FinalResultGroupBox.TabStop = False
        Me.FinalResultGroupBox.Text = "Final Results"
        Me.FinalResultGroupBox.Visible = False
        '
        'SDLogsTextBox
        '
        Me.SDLogsTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.SDLogsTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.SDLogsTextBox.Location = New System.Drawing.Point(14, 97)
        Me.SDLogsTextBox.Name = "SDLogsTextBox"
        Me.SDLogsTextBox.Size = New System.Drawing.Size(262, 26)
        Me.SDLogsTextBox.TabIndex = 14
        Me.SDLogsTextBox.Tag = "1"
        Me.SDLogsTextBox.Text = "SD of log values ="
        Me.SDLogsTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ThresholdTextBox
        '
        Me.ThresholdTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ThresholdTextBox.Location = New System.Drawing.Point(14, 58)
        Me.ThresholdTextBox.Name = "ThresholdTextBox"
        Me.ThresholdTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.ThresholdTextBox.Size = New System.Drawing.Size(262, 26)
        Me.ThresholdTextBox.TabIndex = 11
        Me.ThresholdTextBox.Tag = "1"
        Me.ThresholdTextBox.Text = "Threshold = "
        Me.ThresholdTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'FinalResultTextBox
        '
        Me.FinalResultTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.FinalResultTextBox.Location = New System.Drawing.Point(40, 23)
        Me.FinalResultTextBox.Name = "FinalResultTextBox"
        Me.FinalResultTextBox.ReadOnly = True
        Me.FinalResultTextBox.Size = New System.Drawing.Size(217, 29)
        Me.FinalResultTextBox.TabIndex = 10
        Me.FinalResultTextBox.Tag = "1"
        Me.FinalResultTextBox.Text = "FINAL RESULT"
        Me.FinalResultTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox1
        '
        Me.TextBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.TextBox1.Location = New System.Drawing.Point(11, 194)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(265, 26)
        Me.TextBox1.TabIndex = 13
        Me.TextBox1.Tag = "1"
        Me.TextBox1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 174)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(67, 17)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Saved in:"
        '
        'SDTextBox
        '
        Me.SDTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.SDTextBox.Location = New System.Drawing.Point(14, 138)
        Me.SDTextBox.Name = "SDTextBox"
        Me.SDTextBox.Size = New System.Drawing.Size(262, 26)
        Me.SDTextBox.TabIndex = 12
        Me.SDTextBox.Tag = "1"
        Me.SDTextBox.Text = "Equivalent value of SD "
        Me.SDTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'BackButton
        '
        Me.BackButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.BackButton.Location = New System.Drawing.Point(12, 248)
        Me.BackButton.Name = "BackButton"
        Me.BackButton.Size = New System.Drawing.Size(149, 33)
        Me.BackButton.TabIndex = 64
        Me.BackButton.UseVisualStyleBackColor = True
        '
        'PLOTButton
        '
        Me.PLOTButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.PLOTButton.Location = New System.Drawing.Point(254, 247)
        Me.PLOTButton.Name = "PLOTButton"
        Me.PLOTButton.Size = New System.Drawing.Size(52, 34)
        Me.PLOTButton.TabIndex = 66
        Me.PLOTButton.Text = "PLOT"
        Me.PLOTButton.UseVisualStyleBackColor = True
        '
        'BIN_FinalRes
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(319, 291)
        Me.ControlBox = False
        Me.Controls.Add(Me.FinalResultGroupBox)
        Me.Controls.Add(Me.BackButton)
        Me.Controls.Add(Me.PLOTButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(610, 150)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(325, 320)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(325, 320)
        Me.Name = "BIN_FinalRes"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "ILD&ITD: Final result"
        Me.FinalResultGroupBox.ResumeLayout(False)
        Me.FinalResultGroupBox.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents FinalResultGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents ThresholdTextBox As System.Windows.Forms.TextBox
    Friend WithEvents FinalResultTextBox As System.Windows.Forms.TextBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents SDTextBox As System.Windows.Forms.TextBox
    Friend WithEvents BackButton As System.Windows.Forms.Button
    Friend WithEvents PLOTButton As System.Windows.Forms.Button
    Friend WithEvents SDLogsTextBox As System.Windows.Forms.TextBox
End Class
