<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MASK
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MASK))
        Me.SettingsButton = New System.Windows.Forms.Button()
        Me.BMLDMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BMLDMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.BMLDMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.BMLDMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.BMLDMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.BMLDMenuItem5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.BMLDMenuItem6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.QUITToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.SettingsLabel = New System.Windows.Forms.Label()
        Me.MaskingLabel = New System.Windows.Forms.Label()
        Me.MaskingButton = New System.Windows.Forms.Button()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'SettingsButton
        '
        Me.SettingsButton.BackColor = System.Drawing.Color.WhiteSmoke
        Me.SettingsButton.Location = New System.Drawing.Point(12, 27)
        Me.SettingsButton.Name = "SettingsButton"
        Me.SettingsButton.Size = New System.Drawing.Size(360, 65)
        Me.SettingsButton.TabIndex = 11
        Me.SettingsButton.UseVisualStyleBackColor = False
        '
        'BMLDMenuItem
        '
        Me.BMLDMenuItem.AutoSize = False
        Me.BMLDMenuItem.AutoToolTip = True
        Me.BMLDMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.BMLDMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BMLDMenuItem1, Me.BMLDMenuItem2, Me.BMLDMenuItem3, Me.BMLDMenuItem4, Me.BMLDMenuItem5, Me.BMLDMenuItem6})
        Me.BMLDMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BMLDMenuItem.Name = "BMLDMenuItem"
        Me.BMLDMenuItem.Size = New System.Drawing.Size(50, 20)
        Me.BMLDMenuItem.Text = "BMLD"
        Me.BMLDMenuItem.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BMLDMenuItem.Visible = False
        '
        'BMLDMenuItem1
        '
        Me.BMLDMenuItem1.AutoSize = False
        Me.BMLDMenuItem1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BMLDMenuItem1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BMLDMenuItem1.Name = "BMLDMenuItem1"
        Me.BMLDMenuItem1.ShowShortcutKeys = False
        Me.BMLDMenuItem1.Size = New System.Drawing.Size(152, 22)
        Me.BMLDMenuItem1.Text = "1"
        Me.BMLDMenuItem1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BMLDMenuItem1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.BMLDMenuItem1.ToolTipText = "1"
        '
        'BMLDMenuItem2
        '
        Me.BMLDMenuItem2.AutoSize = False
        Me.BMLDMenuItem2.Name = "BMLDMenuItem2"
        Me.BMLDMenuItem2.Size = New System.Drawing.Size(152, 22)
        Me.BMLDMenuItem2.Text = "2"
        Me.BMLDMenuItem2.ToolTipText = "2"
        '
        'BMLDMenuItem3
        '
        Me.BMLDMenuItem3.Name = "BMLDMenuItem3"
        Me.BMLDMenuItem3.Size = New System.Drawing.Size(80, 22)
        Me.BMLDMenuItem3.Text = "3"
        Me.BMLDMenuItem3.ToolTipText = "3"
        '
        'BMLDMenuItem4
        '
        Me.BMLDMenuItem4.AutoToolTip = True
        Me.BMLDMenuItem4.Name = "BMLDMenuItem4"
        Me.BMLDMenuItem4.Size = New System.Drawing.Size(80, 22)
        Me.BMLDMenuItem4.Text = "4"
        Me.BMLDMenuItem4.ToolTipText = "4"
        '
        'BMLDMenuItem5
        '
        Me.BMLDMenuItem5.AutoToolTip = True
        Me.BMLDMenuItem5.Name = "BMLDMenuItem5"
        Me.BMLDMenuItem5.Size = New System.Drawing.Size(80, 22)
        Me.BMLDMenuItem5.Text = "5"
        '
        'BMLDMenuItem6
        '
        Me.BMLDMenuItem6.AutoToolTip = True
        Me.BMLDMenuItem6.Name = "BMLDMenuItem6"
        Me.BMLDMenuItem6.Size = New System.Drawing.Size(80, 22)
        Me.BMLDMenuItem6.Text = "6"
        Me.BMLDMenuItem6.ToolTipText = "6"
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
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BMLDMenuItem, Me.AboutToolStripMenuItem, Me.QUITToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(386, 24)
        Me.MenuStrip1.TabIndex = 2
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'SettingsLabel
        '
        Me.SettingsLabel.AutoSize = True
        Me.SettingsLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.SettingsLabel.Location = New System.Drawing.Point(25, 48)
        Me.SettingsLabel.Name = "SettingsLabel"
        Me.SettingsLabel.Size = New System.Drawing.Size(68, 20)
        Me.SettingsLabel.TabIndex = 9
        Me.SettingsLabel.Text = "Settings"
        '
        'MaskingLabel
        '
        Me.MaskingLabel.AutoSize = True
        Me.MaskingLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.MaskingLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.MaskingLabel.Location = New System.Drawing.Point(25, 131)
        Me.MaskingLabel.Name = "MaskingLabel"
        Me.MaskingLabel.Size = New System.Drawing.Size(68, 20)
        Me.MaskingLabel.TabIndex = 13
        Me.MaskingLabel.Text = "Masking"
        '
        'MaskingButton
        '
        Me.MaskingButton.BackColor = System.Drawing.Color.WhiteSmoke
        Me.MaskingButton.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.MaskingButton.Location = New System.Drawing.Point(12, 110)
        Me.MaskingButton.Name = "MaskingButton"
        Me.MaskingButton.Size = New System.Drawing.Size(360, 65)
        Me.MaskingButton.TabIndex = 14
        Me.MaskingButton.UseVisualStyleBackColor = False
        '
        'MASK
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(386, 198)
        Me.Controls.Add(Me.MaskingLabel)
        Me.Controls.Add(Me.SettingsLabel)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.SettingsButton)
        Me.Controls.Add(Me.MaskingButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "MASK"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SettingsButton As System.Windows.Forms.Button
    Friend WithEvents BMLDMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents BMLDMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BMLDMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BMLDMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BMLDMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BMLDMenuItem5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BMLDMenuItem6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents QUITToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents SettingsLabel As System.Windows.Forms.Label
    Friend WithEvents MaskingLabel As System.Windows.Forms.Label
    Friend WithEvents MaskingButton As System.Windows.Forms.Button

End Class
