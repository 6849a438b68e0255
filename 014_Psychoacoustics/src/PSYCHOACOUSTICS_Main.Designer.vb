<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PSYCHOACOUSTICS_Main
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PSYCHOACOUSTICS_Main))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.QUITToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.TFSGroupBox = New System.Windows.Forms.GroupBox
        Me.TFSComboBox = New System.Windows.Forms.ComboBox
        Me.FastPTCGroupBox = New System.Windows.Forms.GroupBox
        Me.SWPTCComboBox = New System.Windows.Forms.ComboBox
        Me.SWPTCLabel = New System.Windows.Forms.Label
        Me.CMRLabel = New System.Windows.Forms.Label
        Me.MDILabel = New System.Windows.Forms.Label
        Me.ModulationIdentificationLabel = New System.Windows.Forms.Label
        Me.FMDeviationDiscriminationLabel = New System.Windows.Forms.Label
        Me.AMDepthDiscriminationLabel = New System.Windows.Forms.Label
        Me.MELTENORLabel = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.MainGroupBox = New System.Windows.Forms.GroupBox
        Me.TextBoxInBriefDescription = New System.Windows.Forms.TextBox
        Me.InterauralDifferencesLabel = New System.Windows.Forms.Label
        Me.FrequencyDiscriminationLabel = New System.Windows.Forms.Label
        Me.IntensityDiscriminationLabel = New System.Windows.Forms.Label
        Me.ModulationLabel = New System.Windows.Forms.Label
        Me.BMLDLabel = New System.Windows.Forms.Label
        Me.MaskingLabel = New System.Windows.Forms.Label
        Me.GapDetectoinLabel = New System.Windows.Forms.Label
        Me.ExtraLabel = New System.Windows.Forms.Label
        Me.NotchedNoiseMethodLabel = New System.Windows.Forms.Label
        Me.SettingsLabel = New System.Windows.Forms.Label
        Me.AbsoluteThresholdDeterminationLabel = New System.Windows.Forms.Label
        Me.MenuStrip1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.TFSGroupBox.SuspendLayout()
        Me.FastPTCGroupBox.SuspendLayout()
        Me.MainGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.BackgroundImage = Global.Psychoacoustics.My.Resources.Resources.Obraz3
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AboutToolStripMenuItem, Me.QUITToolStripMenuItem})
        resources.ApplyResources(Me.MenuStrip1, "MenuStrip1")
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        resources.ApplyResources(Me.AboutToolStripMenuItem, "AboutToolStripMenuItem")
        '
        'QUITToolStripMenuItem
        '
        Me.QUITToolStripMenuItem.Name = "QUITToolStripMenuItem"
        resources.ApplyResources(Me.QUITToolStripMenuItem, "QUITToolStripMenuItem")
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.BackgroundImage = Global.Psychoacoustics.My.Resources.Resources.UCHO
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Controls.Add(Me.TFSGroupBox)
        Me.Panel1.Controls.Add(Me.FastPTCGroupBox)
        Me.Panel1.Controls.Add(Me.SWPTCLabel)
        Me.Panel1.Controls.Add(Me.CMRLabel)
        Me.Panel1.Controls.Add(Me.MDILabel)
        Me.Panel1.Controls.Add(Me.ModulationIdentificationLabel)
        Me.Panel1.Controls.Add(Me.FMDeviationDiscriminationLabel)
        Me.Panel1.Controls.Add(Me.AMDepthDiscriminationLabel)
        Me.Panel1.Controls.Add(Me.MELTENORLabel)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.MainGroupBox)
        Me.Panel1.Controls.Add(Me.InterauralDifferencesLabel)
        Me.Panel1.Controls.Add(Me.FrequencyDiscriminationLabel)
        Me.Panel1.Controls.Add(Me.IntensityDiscriminationLabel)
        Me.Panel1.Controls.Add(Me.ModulationLabel)
        Me.Panel1.Controls.Add(Me.BMLDLabel)
        Me.Panel1.Controls.Add(Me.MaskingLabel)
        Me.Panel1.Controls.Add(Me.GapDetectoinLabel)
        Me.Panel1.Controls.Add(Me.ExtraLabel)
        Me.Panel1.Controls.Add(Me.NotchedNoiseMethodLabel)
        Me.Panel1.Controls.Add(Me.SettingsLabel)
        Me.Panel1.Controls.Add(Me.AbsoluteThresholdDeterminationLabel)
        Me.Panel1.Name = "Panel1"
        '
        'TFSGroupBox
        '
        Me.TFSGroupBox.Controls.Add(Me.TFSComboBox)
        resources.ApplyResources(Me.TFSGroupBox, "TFSGroupBox")
        Me.TFSGroupBox.Name = "TFSGroupBox"
        Me.TFSGroupBox.TabStop = False
        '
        'TFSComboBox
        '
        Me.TFSComboBox.DisplayMember = "0"
        Me.TFSComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TFSComboBox.Items.AddRange(New Object() {resources.GetString("TFSComboBox.Items"), resources.GetString("TFSComboBox.Items1"), resources.GetString("TFSComboBox.Items2"), resources.GetString("TFSComboBox.Items3")})
        resources.ApplyResources(Me.TFSComboBox, "TFSComboBox")
        Me.TFSComboBox.Name = "TFSComboBox"
        '
        'FastPTCGroupBox
        '
        Me.FastPTCGroupBox.Controls.Add(Me.SWPTCComboBox)
        Me.FastPTCGroupBox.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        resources.ApplyResources(Me.FastPTCGroupBox, "FastPTCGroupBox")
        Me.FastPTCGroupBox.Name = "FastPTCGroupBox"
        Me.FastPTCGroupBox.TabStop = False
        '
        'SWPTCComboBox
        '
        Me.SWPTCComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SWPTCComboBox.Items.AddRange(New Object() {resources.GetString("SWPTCComboBox.Items"), resources.GetString("SWPTCComboBox.Items1"), resources.GetString("SWPTCComboBox.Items2"), resources.GetString("SWPTCComboBox.Items3")})
        resources.ApplyResources(Me.SWPTCComboBox, "SWPTCComboBox")
        Me.SWPTCComboBox.Name = "SWPTCComboBox"
        '
        'SWPTCLabel
        '
        resources.ApplyResources(Me.SWPTCLabel, "SWPTCLabel")
        Me.SWPTCLabel.Name = "SWPTCLabel"
        '
        'CMRLabel
        '
        resources.ApplyResources(Me.CMRLabel, "CMRLabel")
        Me.CMRLabel.Name = "CMRLabel"
        '
        'MDILabel
        '
        resources.ApplyResources(Me.MDILabel, "MDILabel")
        Me.MDILabel.Name = "MDILabel"
        '
        'ModulationIdentificationLabel
        '
        resources.ApplyResources(Me.ModulationIdentificationLabel, "ModulationIdentificationLabel")
        Me.ModulationIdentificationLabel.Name = "ModulationIdentificationLabel"
        '
        'FMDeviationDiscriminationLabel
        '
        resources.ApplyResources(Me.FMDeviationDiscriminationLabel, "FMDeviationDiscriminationLabel")
        Me.FMDeviationDiscriminationLabel.Name = "FMDeviationDiscriminationLabel"
        '
        'AMDepthDiscriminationLabel
        '
        resources.ApplyResources(Me.AMDepthDiscriminationLabel, "AMDepthDiscriminationLabel")
        Me.AMDepthDiscriminationLabel.Name = "AMDepthDiscriminationLabel"
        '
        'MELTENORLabel
        '
        resources.ApplyResources(Me.MELTENORLabel, "MELTENORLabel")
        Me.MELTENORLabel.Name = "MELTENORLabel"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'MainGroupBox
        '
        resources.ApplyResources(Me.MainGroupBox, "MainGroupBox")
        Me.MainGroupBox.BackColor = System.Drawing.Color.Transparent
        Me.MainGroupBox.Controls.Add(Me.TextBoxInBriefDescription)
        Me.MainGroupBox.ForeColor = System.Drawing.Color.ForestGreen
        Me.MainGroupBox.Name = "MainGroupBox"
        Me.MainGroupBox.TabStop = False
        '
        'TextBoxInBriefDescription
        '
        Me.TextBoxInBriefDescription.BackColor = System.Drawing.Color.White
        Me.TextBoxInBriefDescription.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBoxInBriefDescription.CausesValidation = False
        resources.ApplyResources(Me.TextBoxInBriefDescription, "TextBoxInBriefDescription")
        Me.TextBoxInBriefDescription.Name = "TextBoxInBriefDescription"
        '
        'InterauralDifferencesLabel
        '
        resources.ApplyResources(Me.InterauralDifferencesLabel, "InterauralDifferencesLabel")
        Me.InterauralDifferencesLabel.Name = "InterauralDifferencesLabel"
        '
        'FrequencyDiscriminationLabel
        '
        resources.ApplyResources(Me.FrequencyDiscriminationLabel, "FrequencyDiscriminationLabel")
        Me.FrequencyDiscriminationLabel.Name = "FrequencyDiscriminationLabel"
        '
        'IntensityDiscriminationLabel
        '
        resources.ApplyResources(Me.IntensityDiscriminationLabel, "IntensityDiscriminationLabel")
        Me.IntensityDiscriminationLabel.Name = "IntensityDiscriminationLabel"
        '
        'ModulationLabel
        '
        Me.ModulationLabel.AutoEllipsis = True
        Me.ModulationLabel.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.ModulationLabel, "ModulationLabel")
        Me.ModulationLabel.Name = "ModulationLabel"
        '
        'BMLDLabel
        '
        resources.ApplyResources(Me.BMLDLabel, "BMLDLabel")
        Me.BMLDLabel.Name = "BMLDLabel"
        '
        'MaskingLabel
        '
        resources.ApplyResources(Me.MaskingLabel, "MaskingLabel")
        Me.MaskingLabel.Name = "MaskingLabel"
        '
        'GapDetectoinLabel
        '
        resources.ApplyResources(Me.GapDetectoinLabel, "GapDetectoinLabel")
        Me.GapDetectoinLabel.Name = "GapDetectoinLabel"
        '
        'ExtraLabel
        '
        resources.ApplyResources(Me.ExtraLabel, "ExtraLabel")
        Me.ExtraLabel.ForeColor = System.Drawing.Color.Red
        Me.ExtraLabel.Name = "ExtraLabel"
        '
        'NotchedNoiseMethodLabel
        '
        resources.ApplyResources(Me.NotchedNoiseMethodLabel, "NotchedNoiseMethodLabel")
        Me.NotchedNoiseMethodLabel.Name = "NotchedNoiseMethodLabel"
        '
        'SettingsLabel
        '
        resources.ApplyResources(Me.SettingsLabel, "SettingsLabel")
        Me.SettingsLabel.Name = "SettingsLabel"
        '
        'AbsoluteThresholdDeterminationLabel
        '
        resources.ApplyResources(Me.AbsoluteThresholdDeterminationLabel, "AbsoluteThresholdDeterminationLabel")
        Me.AbsoluteThresholdDeterminationLabel.Name = "AbsoluteThresholdDeterminationLabel"
        '
        'PSYCHOACOUSTICS_Main
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.Name = "PSYCHOACOUSTICS_Main"
        Me.ShowIcon = False
        Me.TopMost = True
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.TFSGroupBox.ResumeLayout(False)
        Me.FastPTCGroupBox.ResumeLayout(False)
        Me.MainGroupBox.ResumeLayout(False)
        Me.MainGroupBox.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents QUITToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AbsoluteThresholdDeterminationLabel As System.Windows.Forms.Label
    Friend WithEvents NotchedNoiseMethodLabel As System.Windows.Forms.Label
    Friend WithEvents SettingsLabel As System.Windows.Forms.Label
    Friend WithEvents ExtraLabel As System.Windows.Forms.Label
    Friend WithEvents GapDetectoinLabel As System.Windows.Forms.Label
    Friend WithEvents BMLDLabel As System.Windows.Forms.Label
    Friend WithEvents MaskingLabel As System.Windows.Forms.Label
    Friend WithEvents ModulationLabel As System.Windows.Forms.Label
    Friend WithEvents IntensityDiscriminationLabel As System.Windows.Forms.Label
    Friend WithEvents FrequencyDiscriminationLabel As System.Windows.Forms.Label
    Friend WithEvents InterauralDifferencesLabel As System.Windows.Forms.Label
    Friend WithEvents MainGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents TextBoxInBriefDescription As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents MELTENORLabel As System.Windows.Forms.Label
    Friend WithEvents AMDepthDiscriminationLabel As System.Windows.Forms.Label
    Friend WithEvents FMDeviationDiscriminationLabel As System.Windows.Forms.Label
    Friend WithEvents ModulationIdentificationLabel As System.Windows.Forms.Label
    Friend WithEvents MDILabel As System.Windows.Forms.Label
    Friend WithEvents CMRLabel As System.Windows.Forms.Label
    Friend WithEvents SWPTCLabel As System.Windows.Forms.Label
    Friend WithEvents FastPTCGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents TFSGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents TFSComboBox As System.Windows.Forms.ComboBox
    Protected WithEvents SWPTCComboBox As System.Windows.Forms.ComboBox


End Class
