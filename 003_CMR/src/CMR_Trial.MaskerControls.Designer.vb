Partial Class CMR_Trial
    Inherits System.Windows.Forms.Form

    Friend WithEvents NoiseLevelTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents InitialDeviationTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents HzLabel3 As System.Windows.Forms.Label
    Friend WithEvents ModulationRateTextBox As System.Windows.Forms.TextBox
    Friend WithEvents LFMaskerLabel As System.Windows.Forms.Label
    Friend WithEvents ModulationGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents MaskingTypeTimingGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents MaskingTypeComboBox As System.Windows.Forms.ComboBox
    Private WithEvents MaskingTypeLabel As System.Windows.Forms.Label
    Private WithEvents MaskingTimingLabel As System.Windows.Forms.Label
    Friend WithEvents MaskingTimingComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents RiseDecayTimesTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents SignalLevelLabel As System.Windows.Forms.Label
    Friend WithEvents SignalFrequencyLabel As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents DeltaTTextBox As System.Windows.Forms.TextBox
    Friend WithEvents MaskerSignalDeltaTLabel As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents ProbeDurationTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ProbeDuratioLabel As System.Windows.Forms.Label
    Friend WithEvents PSDLabel As System.Windows.Forms.Label
    Friend WithEvents PSDTextBox As System.Windows.Forms.TextBox
    Friend WithEvents dBPerHzLabel As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents NBBandwidthTextBox As System.Windows.Forms.TextBox
    Friend WithEvents BandwidthLabel As System.Windows.Forms.Label
    Friend WithEvents NoiseLevelTypeComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents TotalNoiseLevelLabel As System.Windows.Forms.Label
    Friend WithEvents NoiseLevelSpecificationLabel As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents NoOfTurnpointsComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents NoOfTurnpointsLabel As System.Windows.Forms.Label
    Friend WithEvents MButton12 As System.Windows.Forms.Button
    Friend WithEvents MButton11 As System.Windows.Forms.Button
    Friend WithEvents MButton10 As System.Windows.Forms.Button
    Friend WithEvents MButton9 As System.Windows.Forms.Button
    Friend WithEvents MButton8 As System.Windows.Forms.Button
    Friend WithEvents MButton7 As System.Windows.Forms.Button
    Friend WithEvents MButton6 As System.Windows.Forms.Button
    Friend WithEvents MButton5 As System.Windows.Forms.Button
    Friend WithEvents MButton4 As System.Windows.Forms.Button
    Friend WithEvents MButton3 As System.Windows.Forms.Button
    Friend WithEvents MButton2 As System.Windows.Forms.Button
    Friend WithEvents MButton1 As System.Windows.Forms.Button
    Friend WithEvents ModulatorGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents BandOfNoiseGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents ModulatorBandwidthLabel As System.Windows.Forms.Label

End Class
