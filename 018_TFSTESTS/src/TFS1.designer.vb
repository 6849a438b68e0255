<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TFS1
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TFS1))
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.SettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SettingsToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpTopicsToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpIndexToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ABSTHToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MaskingToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpTopicsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ABSTHToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MaskingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.MaskingToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ABSTHToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SettingsToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MaskingToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ABSTHToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip1.SuspendLayout()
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
        Me.MenuStrip1.Size = New System.Drawing.Size(270, 24)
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
        'TFS1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(270, 125)
        Me.ControlBox = False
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
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents SettingsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpTopicsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ABSTHToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MaskingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SettingsToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpTopicsToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ABSTHToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MaskingToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpIndexToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents SettingsToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MaskingToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ABSTHToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MaskingToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ABSTHToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
End Class
