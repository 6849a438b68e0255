' Declares this form's group box and label fields, using WithEvents so that Handles clauses can
' bind to their events.
Partial Public Class FrequencyDiscriminationTrial
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public WithEvents SignalGroupBox As System.Windows.Forms.GroupBox
    Private WithEvents SignalFrequencyLabel As System.Windows.Forms.Label
#End Region


End Class
