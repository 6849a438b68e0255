' Declares the trial form's signal group box and frequency label as event-capable control fields.
Imports System
Imports System.Windows.Forms
Imports System.Media
Imports CoreAudioApi


Partial Public Class FMDepthDiscriminationTrial
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Public, unlike the label, so code outside the form can reach it.
    ''' </summary>
    Public WithEvents SignalGroupBox As System.Windows.Forms.GroupBox
    Private WithEvents SignalFrequencyLabel As Label
End Class
