' Declares the Trial form's controls and the DirectSound objects it holds, and ties them to the
' form's lifetime: the constructor runs InitializeComponent, and Dispose releases the components
' container before the base form cleans up.
Imports Microsoft.DirectX.DirectSound

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Trial
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form is disposed even if disposing the container
        ' throws.
        Try
            ' The container is disposed only on an explicit Dispose call, and only if it was ever
            ' created.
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
    ''' WithEvents lets Handles clauses in other parts of this partial class attach to these
    ''' controls, and reassigning a field moves the handlers to the new control.
    ''' </summary>
    Friend WithEvents AddNoiseLevelTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents AddPSDTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents InitialGapDurationLabel As System.Windows.Forms.Label
    Friend WithEvents InitialGapDurationTextBox As System.Windows.Forms.TextBox
    Friend WithEvents NoOfTurnpointsComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents NoOfTurnpointsLabel As System.Windows.Forms.Label
    Friend WithEvents MButton1 As System.Windows.Forms.Button
    Friend WithEvents MButton2 As System.Windows.Forms.Button
    Friend WithEvents MButton3 As System.Windows.Forms.Button
    Friend WithEvents MButton4 As System.Windows.Forms.Button
    Friend WithEvents MButton5 As System.Windows.Forms.Button
    Friend WithEvents MButton6 As System.Windows.Forms.Button
    Friend WithEvents MButton7 As System.Windows.Forms.Button
    Friend WithEvents MButton8 As System.Windows.Forms.Button
    Friend WithEvents MButton12 As System.Windows.Forms.Button
    Friend WithEvents MButton11 As System.Windows.Forms.Button
    Friend WithEvents MButton10 As System.Windows.Forms.Button
    Friend WithEvents MButton9 As System.Windows.Forms.Button
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents SineSignalGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents SignalTypeComboBox As System.Windows.Forms.ComboBox

    Public SignalBuffer As SecondaryBuffer
    ''' <summary>
    ''' Declared without a type, so calls on it are late bound; the new Device is created before the
    ''' constructor body runs.
    ''' </summary>
    Public SoundDevice = New Device
    ''' <summary>
    ''' Carriage return followed by line feed, the Windows line break.
    ''' </summary>
    Const CR = vbCr + vbLf
End Class
