Partial Class NewFlankers
    Inherits System.Windows.Forms.Form

    Friend WithEvents GoBackButton As System.Windows.Forms.Button
    Friend WithEvents FlankerTypeLabel As System.Windows.Forms.Label
    Friend WithEvents FlankerFrequencyLabel As System.Windows.Forms.Label
    Friend WithEvents FlankerBandwidthLabel As System.Windows.Forms.Label
    Friend WithEvents FlankerLevelLabel As System.Windows.Forms.Label
    Friend WithEvents FlankerModulationRateLabel As System.Windows.Forms.Label
    Friend WithEvents FlankerAMDepthLabel As System.Windows.Forms.Label
    Friend WithEvents FlankerFMDeviationLabel As System.Windows.Forms.Label
    Friend WithEvents FlankerAMFMPhaseShiftLabel As System.Windows.Forms.Label
    Friend WithEvents Flanker1GroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents Flanker1AMFMPhaseShiftTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Flanker1FMDeviationTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Flanker1AMDepthTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Flanker1ModulationRateTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Flanker1LevelTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Flanker1BandwidthTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Flanker1FrequencyTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Flanker1TypeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Flanker2GroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents Flanker2AMFMPhaseShiftTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Flanker2FMDeviationTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Flanker2AMDepthTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Flanker2ModulationRateTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Flanker2LevelTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Flanker2BandwidthTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Flanker2FrequencyTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Flanker2TypeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Flanker3GroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents Flanker3AMFMPhaseShiftTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Flanker3FMDeviationTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Flanker3AMDepthTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Flanker3ModulationRateTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Flanker3LevelTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Flanker3BandwidthTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Flanker3FrequencyTextBox As System.Windows.Forms.TextBox
End Class
