<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SWPTC_MAIN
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SWPTC_MAIN))
        Me.SettingsButton = New System.Windows.Forms.Button()
        Me.TrialButton = New System.Windows.Forms.Button()
        Me.QuitButton = New System.Windows.Forms.Button()
        Me.ExtraLabel = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'SettingsButton
        '
        Me.SettingsButton.Location = New System.Drawing.Point(12, 12)
        Me.SettingsButton.Name = "SettingsButton"
        Me.SettingsButton.Size = New System.Drawing.Size(120, 30)
        Me.SettingsButton.TabIndex = 0
        Me.SettingsButton.Text = "Settings"
        Me.SettingsButton.UseVisualStyleBackColor = True
        '
        'TrialButton
        '
        Me.TrialButton.Location = New System.Drawing.Point(12, 52)
        Me.TrialButton.Name = "TrialButton"
        Me.TrialButton.Size = New System.Drawing.Size(120, 30)
        Me.TrialButton.TabIndex = 1
        Me.TrialButton.Text = "Input data"
        Me.TrialButton.UseVisualStyleBackColor = True
        '
        'QuitButton
        '
        Me.QuitButton.Location = New System.Drawing.Point(12, 92)
        Me.QuitButton.Name = "QuitButton"
        Me.QuitButton.Size = New System.Drawing.Size(120, 30)
        Me.QuitButton.TabIndex = 2
        Me.QuitButton.Text = "QUIT"
        Me.QuitButton.UseVisualStyleBackColor = True
        '
        'ExtraLabel
        '
        Me.ExtraLabel.ForeColor = System.Drawing.Color.Red
        Me.ExtraLabel.Location = New System.Drawing.Point(150, 12)
        Me.ExtraLabel.Name = "ExtraLabel"
        Me.ExtraLabel.Size = New System.Drawing.Size(250, 60)
        Me.ExtraLabel.TabIndex = 3
        Me.ExtraLabel.Text = "System must be calibrated first.  Please click on Settings to calibrate"
        Me.ExtraLabel.Visible = False
        '
        'SWPTC_MAIN
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(414, 136)
        Me.Controls.Add(Me.ExtraLabel)
        Me.Controls.Add(Me.QuitButton)
        Me.Controls.Add(Me.TrialButton)
        Me.Controls.Add(Me.SettingsButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "SWPTC_MAIN"
        Me.Text = "SWPTC analysis"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SettingsButton As System.Windows.Forms.Button
    Friend WithEvents TrialButton As System.Windows.Forms.Button
    Friend WithEvents QuitButton As System.Windows.Forms.Button
    Friend WithEvents ExtraLabel As System.Windows.Forms.Label
End Class
