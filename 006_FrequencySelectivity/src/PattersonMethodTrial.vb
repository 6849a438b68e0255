' Declares, in this partial Windows Forms class, the fields for a trial window: a DirectSound
' device and secondary buffer plus designer-built text boxes, labels, combo boxes, group boxes and
' twelve numbered buttons. Field initializers run when the form is constructed, before
' InitializeComponent creates and lays out the controls.
Imports Microsoft.DirectX.DirectSound
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class PattersonMethodTrial
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared without New, so it stays Nothing until a buffer is assigned to it.
    ''' </summary>
    Public SignalBuffer As SecondaryBuffer
    ''' <summary>
    ''' Has no As clause, so the field is typed Object and calls on it are resolved at run time; the
    ''' Device is created with its parameterless constructor during form construction.
    ''' </summary>
    Public SoundDevice = New Device

    ''' <summary>
    ''' The two-character carriage-return plus line-feed pair, for building multi-line text.
    ''' </summary>
    Const CR As String = Microsoft.VisualBasic.vbCrLf

    ''' <summary>
    ''' InitializeComponent must run before any control field is used, since it is what creates
    ''' them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes sure the base form is disposed even if disposing the component
        ' container throws.
        Try
            ' The container is released only on an explicit Dispose call, not when disposing is
            ' False.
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
    ''' WithEvents lets methods bind to these controls' events through Handles clauses.
    ''' </summary>
    Friend WithEvents LowerBandwidthTextBox As System.Windows.Forms.TextBox
    Friend WithEvents LowerBandwidthLabel As System.Windows.Forms.Label
    Friend WithEvents LowerGLabel As System.Windows.Forms.Label
    Friend WithEvents LowerGTextBox As System.Windows.Forms.TextBox
    Friend WithEvents TimingGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents NoiseLevelSpecificationGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents NoiseLevelSpecificationComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents NoOfTurnpointsLabel As System.Windows.Forms.Label
    Friend WithEvents NoOfTurnpointsComboBox As System.Windows.Forms.ComboBox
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
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents MaskerRiseDecayTimeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents MaskerRiseDecayTimeLabel As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents MaskerDurationLabel As System.Windows.Forms.Label
    Friend WithEvents MaskerDurationTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents SignalRiseDecayTimeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SignalRiseDecayLabel As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents AsynchronyTextBox As System.Windows.Forms.TextBox
    Friend WithEvents AsynchronyLabel As System.Windows.Forms.Label
End Class
