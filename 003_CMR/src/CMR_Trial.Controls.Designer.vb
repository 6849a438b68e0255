Partial Class CMR_Trial
    Inherits System.Windows.Forms.Form

    Friend WithEvents ControlButtonGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents ISILabel As System.Windows.Forms.Label
    Friend WithEvents SignalDurationLabel As System.Windows.Forms.Label
    Friend WithEvents ISITextBox As System.Windows.Forms.TextBox
    Friend WithEvents SignalDurationTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SignalFrequencyTextBox As System.Windows.Forms.TextBox
    Friend WithEvents HzLabel1 As System.Windows.Forms.Label
    Friend WithEvents SLabel2 As System.Windows.Forms.Label
    Friend WithEvents SLabel1 As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Public WithEvents SignalGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents SubjectLabel As System.Windows.Forms.Label
    Friend WithEvents SubjectTextBox As System.Windows.Forms.TextBox
    Friend WithEvents EarLabel As System.Windows.Forms.Label
    Friend WithEvents EarTextBox As System.Windows.Forms.TextBox
    Friend WithEvents StartButton As System.Windows.Forms.Button
    Friend WithEvents HelpLabel As System.Windows.Forms.Label
    Friend WithEvents HelpGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents SaveInDtataButton As System.Windows.Forms.Button
    Friend WithEvents LoadInDataButton As System.Windows.Forms.Button
    Friend WithEvents dBSPLLabel1 As System.Windows.Forms.Label
    Friend WithEvents SignalLevelTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents RLRTextBox As System.Windows.Forms.TextBox
    Friend WithEvents RLRLabel As System.Windows.Forms.Label
    Friend WithEvents ExperimentTypeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents AMModulationRateTextBox As System.Windows.Forms.TextBox
    Friend WithEvents AMmodulationRateLabel As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents AMDepthTextBox As System.Windows.Forms.TextBox
    Friend WithEvents AMDepthLabel As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents AMFMPhaseShiftTextBox As System.Windows.Forms.TextBox
    Friend WithEvents AMFMPhaseShiftLabel As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents NBGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents NBCentreFrequencyLabel As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents NBCentreFrequencyTextBox As System.Windows.Forms.TextBox
    Friend WithEvents MethodGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents DecisionComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents DecisionLabel As System.Windows.Forms.Label
    Friend WithEvents MethodLabel As System.Windows.Forms.Label
    Friend WithEvents MethodComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents dBSPLLabel2 As System.Windows.Forms.Label

End Class
