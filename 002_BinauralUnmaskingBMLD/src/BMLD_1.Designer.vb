<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BMLD_1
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BMLD_1))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.BMLDMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BMLDMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.BMLDMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.BMLDMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.BMLDMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.BMLDMenuItem5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.BMLDMenuItem6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.QUITToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SettingsPictureBoxXXX = New System.Windows.Forms.PictureBox()
        Me.AbsThPictureBox = New System.Windows.Forms.PictureBox()
        Me.BMLDPictureBox = New System.Windows.Forms.PictureBox()
        Me.SettingsPictureBox = New System.Windows.Forms.PictureBox()
        Me.MainPictureBox = New System.Windows.Forms.PictureBox()
        Me.MainMaskingLabel = New System.Windows.Forms.Label()
        Me.SettingsLabel = New System.Windows.Forms.Label()
        Me.MainMenuButton = New System.Windows.Forms.Button()
        Me.SettingsButton = New System.Windows.Forms.Button()
        Me.MaskingLabel = New System.Windows.Forms.Label()
        Me.MaskingButton = New System.Windows.Forms.Button()
        Me.BMLDButton = New System.Windows.Forms.Button()
        Me.BMLDLabel = New System.Windows.Forms.Label()
        Me.AbsThButton = New System.Windows.Forms.Button()
        Me.AbsThLabel = New System.Windows.Forms.Label()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.SettingsPictureBoxXXX, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AbsThPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BMLDPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SettingsPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MainPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BMLDMenuItem, Me.AboutToolStripMenuItem, Me.QUITToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(394, 24)
        Me.MenuStrip1.TabIndex = 2
        Me.MenuStrip1.Text = "MenuStrip1"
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
        'SettingsPictureBoxXXX
        '
        Me.SettingsPictureBoxXXX.Image = Global.Binaural_Unmasking_BMLD.My.Resources.Resources.Obraz3
        Me.SettingsPictureBoxXXX.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.SettingsPictureBoxXXX.Location = New System.Drawing.Point(96, 177)
        Me.SettingsPictureBoxXXX.Name = "SettingsPictureBoxXXX"
        Me.SettingsPictureBoxXXX.Size = New System.Drawing.Size(270, 50)
        Me.SettingsPictureBoxXXX.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.SettingsPictureBoxXXX.TabIndex = 4
        Me.SettingsPictureBoxXXX.TabStop = False
        '
        'AbsThPictureBox
        '
        Me.AbsThPictureBox.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.AbsThPictureBox.Image = Global.Binaural_Unmasking_BMLD.My.Resources.Resources.Obraz11
        Me.AbsThPictureBox.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.AbsThPictureBox.Location = New System.Drawing.Point(99, 321)
        Me.AbsThPictureBox.Name = "AbsThPictureBox"
        Me.AbsThPictureBox.Size = New System.Drawing.Size(270, 50)
        Me.AbsThPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.AbsThPictureBox.TabIndex = 7
        Me.AbsThPictureBox.TabStop = False
        '
        'BMLDPictureBox
        '
        Me.BMLDPictureBox.Image = Global.Binaural_Unmasking_BMLD.My.Resources.Resources.Obraz10
        Me.BMLDPictureBox.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.BMLDPictureBox.Location = New System.Drawing.Point(96, 251)
        Me.BMLDPictureBox.Name = "BMLDPictureBox"
        Me.BMLDPictureBox.Size = New System.Drawing.Size(270, 50)
        Me.BMLDPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.BMLDPictureBox.TabIndex = 6
        Me.BMLDPictureBox.TabStop = False
        '
        'SettingsPictureBox
        '
        Me.SettingsPictureBox.Image = Global.Binaural_Unmasking_BMLD.My.Resources.Resources.Obraz4
        Me.SettingsPictureBox.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.SettingsPictureBox.Location = New System.Drawing.Point(96, 104)
        Me.SettingsPictureBox.Name = "SettingsPictureBox"
        Me.SettingsPictureBox.Size = New System.Drawing.Size(270, 50)
        Me.SettingsPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.SettingsPictureBox.TabIndex = 5
        Me.SettingsPictureBox.TabStop = False
        '
        'MainPictureBox
        '
        Me.MainPictureBox.Image = Global.Binaural_Unmasking_BMLD.My.Resources.Resources.Linia_1
        Me.MainPictureBox.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.MainPictureBox.Location = New System.Drawing.Point(96, 36)
        Me.MainPictureBox.Name = "MainPictureBox"
        Me.MainPictureBox.Size = New System.Drawing.Size(270, 50)
        Me.MainPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.MainPictureBox.TabIndex = 3
        Me.MainPictureBox.TabStop = False
        '
        'MainMaskingLabel
        '
        Me.MainMaskingLabel.AutoSize = True
        Me.MainMaskingLabel.BackColor = System.Drawing.Color.Transparent
        Me.MainMaskingLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.MainMaskingLabel.Location = New System.Drawing.Point(25, 36)
        Me.MainMaskingLabel.Name = "MainMaskingLabel"
        Me.MainMaskingLabel.Size = New System.Drawing.Size(213, 20)
        Me.MainMaskingLabel.TabIndex = 8
        Me.MainMaskingLabel.Text = "Masking and BMLD software"
        '
        'SettingsLabel
        '
        Me.SettingsLabel.AutoSize = True
        Me.SettingsLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.SettingsLabel.Location = New System.Drawing.Point(22, 115)
        Me.SettingsLabel.Name = "SettingsLabel"
        Me.SettingsLabel.Size = New System.Drawing.Size(68, 20)
        Me.SettingsLabel.TabIndex = 9
        Me.SettingsLabel.Text = "Settings"
        '
        'MainMenuButton
        '
        Me.MainMenuButton.BackColor = System.Drawing.Color.WhiteSmoke
        Me.MainMenuButton.Location = New System.Drawing.Point(17, 27)
        Me.MainMenuButton.Name = "MainMenuButton"
        Me.MainMenuButton.Size = New System.Drawing.Size(360, 65)
        Me.MainMenuButton.TabIndex = 10
        Me.MainMenuButton.UseVisualStyleBackColor = False
        '
        'SettingsButton
        '
        Me.SettingsButton.BackColor = System.Drawing.Color.WhiteSmoke
        Me.SettingsButton.Location = New System.Drawing.Point(17, 98)
        Me.SettingsButton.Name = "SettingsButton"
        Me.SettingsButton.Size = New System.Drawing.Size(360, 65)
        Me.SettingsButton.TabIndex = 11
        Me.SettingsButton.UseVisualStyleBackColor = False
        '
        'MaskingLabel
        '
        Me.MaskingLabel.AutoSize = True
        Me.MaskingLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.MaskingLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.MaskingLabel.Location = New System.Drawing.Point(25, 190)
        Me.MaskingLabel.Name = "MaskingLabel"
        Me.MaskingLabel.Size = New System.Drawing.Size(68, 20)
        Me.MaskingLabel.TabIndex = 13
        Me.MaskingLabel.Text = "Masking"
        '
        'MaskingButton
        '
        Me.MaskingButton.BackColor = System.Drawing.Color.WhiteSmoke
        Me.MaskingButton.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.MaskingButton.Location = New System.Drawing.Point(17, 170)
        Me.MaskingButton.Name = "MaskingButton"
        Me.MaskingButton.Size = New System.Drawing.Size(360, 65)
        Me.MaskingButton.TabIndex = 14
        Me.MaskingButton.UseVisualStyleBackColor = False
        '
        'BMLDButton
        '
        Me.BMLDButton.BackColor = System.Drawing.Color.WhiteSmoke
        Me.BMLDButton.Location = New System.Drawing.Point(17, 243)
        Me.BMLDButton.Name = "BMLDButton"
        Me.BMLDButton.Size = New System.Drawing.Size(360, 65)
        Me.BMLDButton.TabIndex = 15
        Me.BMLDButton.UseVisualStyleBackColor = False
        '
        'BMLDLabel
        '
        Me.BMLDLabel.AutoSize = True
        Me.BMLDLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.BMLDLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.BMLDLabel.Location = New System.Drawing.Point(25, 264)
        Me.BMLDLabel.Name = "BMLDLabel"
        Me.BMLDLabel.Size = New System.Drawing.Size(54, 20)
        Me.BMLDLabel.TabIndex = 16
        Me.BMLDLabel.Text = "BMLD"
        '
        'AbsThButton
        '
        Me.AbsThButton.BackColor = System.Drawing.Color.WhiteSmoke
        Me.AbsThButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.AbsThButton.Location = New System.Drawing.Point(17, 314)
        Me.AbsThButton.Name = "AbsThButton"
        Me.AbsThButton.Size = New System.Drawing.Size(360, 65)
        Me.AbsThButton.TabIndex = 17
        Me.AbsThButton.UseVisualStyleBackColor = False
        '
        'AbsThLabel
        '
        Me.AbsThLabel.AutoSize = True
        Me.AbsThLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.AbsThLabel.Location = New System.Drawing.Point(29, 336)
        Me.AbsThLabel.Name = "AbsThLabel"
        Me.AbsThLabel.Size = New System.Drawing.Size(55, 20)
        Me.AbsThLabel.TabIndex = 18
        Me.AbsThLabel.Text = "AbsTh"
        '
        'BMLD_1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(394, 392)
        Me.Controls.Add(Me.AbsThLabel)
        Me.Controls.Add(Me.BMLDLabel)
        Me.Controls.Add(Me.MaskingLabel)
        Me.Controls.Add(Me.SettingsLabel)
        Me.Controls.Add(Me.MainMaskingLabel)
        Me.Controls.Add(Me.BMLDPictureBox)
        Me.Controls.Add(Me.SettingsPictureBox)
        Me.Controls.Add(Me.MainPictureBox)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.SettingsPictureBoxXXX)
        Me.Controls.Add(Me.MainMenuButton)
        Me.Controls.Add(Me.SettingsButton)
        Me.Controls.Add(Me.MaskingButton)
        Me.Controls.Add(Me.BMLDButton)
        Me.Controls.Add(Me.AbsThPictureBox)
        Me.Controls.Add(Me.AbsThButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "BMLD_1"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.SettingsPictureBoxXXX, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AbsThPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BMLDPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SettingsPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MainPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents QUITToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BMLDMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents BMLDMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BMLDMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BMLDMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BMLDMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BMLDMenuItem5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BMLDMenuItem6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MainPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents SettingsPictureBoxXXX As System.Windows.Forms.PictureBox
    Friend WithEvents SettingsPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents BMLDPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents AbsThPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents MainMaskingLabel As System.Windows.Forms.Label
    Friend WithEvents SettingsLabel As System.Windows.Forms.Label
    Friend WithEvents MainMenuButton As System.Windows.Forms.Button
    Friend WithEvents SettingsButton As System.Windows.Forms.Button
    Friend WithEvents MaskingLabel As System.Windows.Forms.Label
    Friend WithEvents MaskingButton As System.Windows.Forms.Button
    Friend WithEvents BMLDButton As System.Windows.Forms.Button
    Friend WithEvents BMLDLabel As System.Windows.Forms.Label
    Friend WithEvents AbsThButton As System.Windows.Forms.Button
    Friend WithEvents AbsThLabel As System.Windows.Forms.Label

End Class
