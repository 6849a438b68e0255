' Holds the form-level state for a trial window: a DirectSound device created with each form
' instance, a public secondary-buffer field, and text boxes, labels, a combo box, a check box and
' group boxes for signal settings. The constructor runs InitializeComponent, and Dispose releases
' the component container before the base form.
Imports System
Imports Microsoft.DirectX.DirectSound
Imports System.Math

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class CMR_Trial
    Inherits System.Windows.Forms.Form

    Public SignalBuffer As SecondaryBuffer
    ''' <summary>
    ''' With no As clause this field is typed Object, so calls on it are late-bound; the Device is
    ''' built during field initialisation, before InitializeComponent runs.
    ''' </summary>
    Public SoundDevice = New Device()
    Private Const CR As String = vbCrLf

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes the base Dispose run even if disposing the container throws.
        Try
            ' The container is released only on an explicit Dispose, and only when it exists.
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
    ''' WithEvents means any Handles clauses attach when each field is assigned.
    ''' </summary>
    Friend WithEvents ModulatorBandwidthTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ModulatorCenterFrequencyTextBox As System.Windows.Forms.TextBox
    Friend WithEvents CemtreFrequencyLabel1 As System.Windows.Forms.Label
    Friend WithEvents AMDepthTextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents AMDepthLabel1 As System.Windows.Forms.Label
    Friend WithEvents ModulatorTypeLabel As System.Windows.Forms.Label
    Friend WithEvents ModulatorTypeComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents LowPassNoiseGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents CutOffFrequencyTextBox As System.Windows.Forms.TextBox
    Friend WithEvents CutOffFrequencyLabel As System.Windows.Forms.Label
    Friend WithEvents SineGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents SineModulatorFrequencyTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SineModulatorFrequencyLabel As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents LNNCheckBox As System.Windows.Forms.CheckBox

End Class
