' Defines the window for setting up a masking trial, with input controls for signal, noise,
' modulation, timing and tracking settings, twelve buttons and a masking-type selector. The form
' also exposes a DirectSound device and a signal buffer, so audio playback state lives on the form
' instance. The constructor builds the controls, and Dispose releases them.
Imports System.Data.OleDb
Imports CoreAudioApi

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Trial
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form's own cleanup runs even if disposing the
        ' component container throws.
        Try
            ' When disposing is False, the call comes from the finalizer, where other managed
            ' objects may already be gone, so the container is released only on an explicit
            ' Dispose.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers bind to these controls through Handles clauses, and Friend scope
    ''' lets other code in the project reach them directly.
    ''' </summary>
    Friend WithEvents ModulationRateTextBox As System.Windows.Forms.TextBox
    Friend WithEvents LFMaskerLabel As System.Windows.Forms.Label
    Friend WithEvents ModulationGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents RiseDecayTimesTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents SignalLevelLabel As System.Windows.Forms.Label
    Friend WithEvents SignalFrequencyLabel As System.Windows.Forms.Label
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
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents SIMSignalRiseDecayTimeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents SIMSignalDurationTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SignalDurationlabelSIM As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents AsynchronyTextBox As System.Windows.Forms.TextBox
    Friend WithEvents AsynchronyLabel As System.Windows.Forms.Label
    Friend WithEvents MaskingTypeComboBox As System.Windows.Forms.ComboBox

    ''' <summary>
    ''' This stays Nothing until other code assigns a buffer, and the Dispose override here does not
    ''' release it.
    ''' </summary>
    Public SignalBuffer As Microsoft.DirectX.DirectSound.SecondaryBuffer 'Signal in the TIFS experiment
    ''' <summary>
    ''' With no As clause the field is typed Object, so calls on it are late-bound. The device is
    ''' created by a field initializer, which runs before InitializeComponent.
    ''' </summary>
    Public SoundDevice = New Microsoft.DirectX.DirectSound.Device

    Private Const CR As String = vbNewLine 'The constant CR represents starting a new line in a dialog box

    ''' <summary>
    ''' Every control field stays Nothing until InitializeComponent has run.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
