<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainStartup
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
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.SettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ThresholdToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ModulationTrialToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.IntensityDiscriminationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FrequencyDiscriminationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.QUITToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.ModulationTypeDiscriminationLabel = New System.Windows.Forms.Label
        Me.FMDepthDiscriminationLabel = New System.Windows.Forms.Label
        Me.AbsoluteThresholdDeterminationLabel = New System.Windows.Forms.Label
        Me.AMDepthDiscrminationLabel = New System.Windows.Forms.Label
        Me.FrequencyDiscriminationLabel = New System.Windows.Forms.Label
        Me.IntensityDiscriminationLabel = New System.Windows.Forms.Label
        Me.ModulationTrialLabel = New System.Windows.Forms.Label
        Me.MenuStrip1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SettingsToolStripMenuItem, Me.ThresholdToolStripMenuItem, Me.ModulationTrialToolStripMenuItem, Me.IntensityDiscriminationToolStripMenuItem, Me.FrequencyDiscriminationToolStripMenuItem, Me.AboutToolStripMenuItem, Me.QUITToolStripMenuItem})
        Me.MenuStrip1.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(677, 24)
        Me.MenuStrip1.TabIndex = 2
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'SettingsToolStripMenuItem
        '
        Me.SettingsToolStripMenuItem.Name = "SettingsToolStripMenuItem"
        Me.SettingsToolStripMenuItem.ShowShortcutKeys = False
        Me.SettingsToolStripMenuItem.Size = New System.Drawing.Size(61, 20)
        Me.SettingsToolStripMenuItem.Text = "Settings"
        '
        'ThresholdToolStripMenuItem
        '
        Me.ThresholdToolStripMenuItem.Name = "ThresholdToolStripMenuItem"
        Me.ThresholdToolStripMenuItem.Size = New System.Drawing.Size(52, 20)
        Me.ThresholdToolStripMenuItem.Text = "AbsTh"
        '
        'ModulationTrialToolStripMenuItem
        '
        Me.ModulationTrialToolStripMenuItem.Name = "ModulationTrialToolStripMenuItem"
        Me.ModulationTrialToolStripMenuItem.Size = New System.Drawing.Size(134, 20)
        Me.ModulationTrialToolStripMenuItem.Text = "Modulation detection"
        '
        'IntensityDiscriminationToolStripMenuItem
        '
        Me.IntensityDiscriminationToolStripMenuItem.Name = "IntensityDiscriminationToolStripMenuItem"
        Me.IntensityDiscriminationToolStripMenuItem.Size = New System.Drawing.Size(140, 20)
        Me.IntensityDiscriminationToolStripMenuItem.Text = "Intensity Discimination"
        '
        'FrequencyDiscriminationToolStripMenuItem
        '
        Me.FrequencyDiscriminationToolStripMenuItem.Name = "FrequencyDiscriminationToolStripMenuItem"
        Me.FrequencyDiscriminationToolStripMenuItem.Size = New System.Drawing.Size(154, 20)
        Me.FrequencyDiscriminationToolStripMenuItem.Text = "Frequency Discrimination"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(52, 20)
        Me.AboutToolStripMenuItem.Text = "About"
        '
        'QUITToolStripMenuItem
        '
        Me.QUITToolStripMenuItem.Name = "QUITToolStripMenuItem"
        Me.QUITToolStripMenuItem.Size = New System.Drawing.Size(45, 20)
        Me.QUITToolStripMenuItem.Text = "QUIT"
        '
        'Panel1
        '
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel1.Controls.Add(Me.ModulationTypeDiscriminationLabel)
        Me.Panel1.Controls.Add(Me.FMDepthDiscriminationLabel)
        Me.Panel1.Controls.Add(Me.AbsoluteThresholdDeterminationLabel)
        Me.Panel1.Controls.Add(Me.AMDepthDiscrminationLabel)
        Me.Panel1.Controls.Add(Me.FrequencyDiscriminationLabel)
        Me.Panel1.Controls.Add(Me.IntensityDiscriminationLabel)
        Me.Panel1.Controls.Add(Me.ModulationTrialLabel)
        Me.Panel1.Location = New System.Drawing.Point(12, 27)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(650, 375)
        Me.Panel1.TabIndex = 3
        '
        'ModulationTypeDiscriminationLabel
        '
        Me.ModulationTypeDiscriminationLabel.AutoSize = True
        Me.ModulationTypeDiscriminationLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ModulationTypeDiscriminationLabel.Location = New System.Drawing.Point(64, 324)
        Me.ModulationTypeDiscriminationLabel.Name = "ModulationTypeDiscriminationLabel"
        Me.ModulationTypeDiscriminationLabel.Size = New System.Drawing.Size(375, 24)
        Me.ModulationTypeDiscriminationLabel.TabIndex = 6
        Me.ModulationTypeDiscriminationLabel.Text = "Modulation Type Discrimination (AM vs FM)"
        '
        'FMDepthDiscriminationLabel
        '
        Me.FMDepthDiscriminationLabel.AutoSize = True
        Me.FMDepthDiscriminationLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.FMDepthDiscriminationLabel.Location = New System.Drawing.Point(65, 278)
        Me.FMDepthDiscriminationLabel.Name = "FMDepthDiscriminationLabel"
        Me.FMDepthDiscriminationLabel.Size = New System.Drawing.Size(312, 24)
        Me.FMDepthDiscriminationLabel.TabIndex = 5
        Me.FMDepthDiscriminationLabel.Text = "FM depth discrimination (Base-Line)"
        '
        'AbsoluteThresholdDeterminationLabel
        '
        Me.AbsoluteThresholdDeterminationLabel.AutoSize = True
        Me.AbsoluteThresholdDeterminationLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.AbsoluteThresholdDeterminationLabel.Location = New System.Drawing.Point(64, 46)
        Me.AbsoluteThresholdDeterminationLabel.Name = "AbsoluteThresholdDeterminationLabel"
        Me.AbsoluteThresholdDeterminationLabel.Size = New System.Drawing.Size(286, 24)
        Me.AbsoluteThresholdDeterminationLabel.TabIndex = 4
        Me.AbsoluteThresholdDeterminationLabel.Text = "Absolute threshold determination"
        '
        'AMDepthDiscrminationLabel
        '
        Me.AMDepthDiscrminationLabel.AutoSize = True
        Me.AMDepthDiscrminationLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.AMDepthDiscrminationLabel.Location = New System.Drawing.Point(64, 236)
        Me.AMDepthDiscrminationLabel.Name = "AMDepthDiscrminationLabel"
        Me.AMDepthDiscrminationLabel.Size = New System.Drawing.Size(313, 24)
        Me.AMDepthDiscrminationLabel.TabIndex = 3
        Me.AMDepthDiscrminationLabel.Text = "AM depth discrimination (Base-Line)"
        '
        'FrequencyDiscriminationLabel
        '
        Me.FrequencyDiscriminationLabel.AutoSize = True
        Me.FrequencyDiscriminationLabel.CausesValidation = False
        Me.FrequencyDiscriminationLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.FrequencyDiscriminationLabel.Location = New System.Drawing.Point(64, 191)
        Me.FrequencyDiscriminationLabel.Name = "FrequencyDiscriminationLabel"
        Me.FrequencyDiscriminationLabel.Size = New System.Drawing.Size(322, 24)
        Me.FrequencyDiscriminationLabel.TabIndex = 2
        Me.FrequencyDiscriminationLabel.Text = "Frequency discrimination experiment"
        '
        'IntensityDiscriminationLabel
        '
        Me.IntensityDiscriminationLabel.AutoSize = True
        Me.IntensityDiscriminationLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.IntensityDiscriminationLabel.Location = New System.Drawing.Point(64, 145)
        Me.IntensityDiscriminationLabel.Name = "IntensityDiscriminationLabel"
        Me.IntensityDiscriminationLabel.Size = New System.Drawing.Size(297, 24)
        Me.IntensityDiscriminationLabel.TabIndex = 1
        Me.IntensityDiscriminationLabel.Text = "Intensity discrimination experiment"
        '
        'ModulationTrialLabel
        '
        Me.ModulationTrialLabel.AutoSize = True
        Me.ModulationTrialLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ModulationTrialLabel.Location = New System.Drawing.Point(64, 92)
        Me.ModulationTrialLabel.Name = "ModulationTrialLabel"
        Me.ModulationTrialLabel.Size = New System.Drawing.Size(285, 24)
        Me.ModulationTrialLabel.TabIndex = 0
        Me.ModulationTrialLabel.Text = "Modulation detection experiment"
        '
        'MainStartup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(677, 414)
        Me.ControlBox = False
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximumSize = New System.Drawing.Size(683, 420)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(683, 420)
        Me.Name = "MainStartup"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents SettingsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ThresholdToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents QUITToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ModulationTrialToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IntensityDiscriminationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FrequencyDiscriminationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ModulationTrialLabel As System.Windows.Forms.Label
    Friend WithEvents IntensityDiscriminationLabel As System.Windows.Forms.Label
    Friend WithEvents FrequencyDiscriminationLabel As System.Windows.Forms.Label
    Friend WithEvents AMDepthDiscrminationLabel As System.Windows.Forms.Label
    Friend WithEvents AbsoluteThresholdDeterminationLabel As System.Windows.Forms.Label
    Friend WithEvents FMDepthDiscriminationLabel As System.Windows.Forms.Label
    Friend WithEvents ModulationTypeDiscriminationLabel As System.Windows.Forms.Label

End Class
