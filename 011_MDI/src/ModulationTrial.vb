' Designer-side declarations for a Windows Forms window: its combo boxes, buttons, labels, text
' boxes and group boxes, plus a DirectSound device and buffer held as public fields. The
' constructor builds the controls, and Dispose releases the component container before the base
' form.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ModulationTrial
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The field initializers, including the DirectSound device creation, run before
    ''' InitializeComponent.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' The container can be Nothing when no component registered in it, and when disposing
            ' is False it is left untouched.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Sits in Finally so the base form is still disposed if disposing the container
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets event handlers attach to these controls through Handles clauses.
    ''' </summary>
    Friend WithEvents MethodComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents QuitBackButton As System.Windows.Forms.Button
    Friend WithEvents ExperimentTypeComboBox As System.Windows.Forms.ComboBox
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
    Friend WithEvents FlankersButton As System.Windows.Forms.Button
    Friend WithEvents NumberOfFlankersLabel As System.Windows.Forms.Label
    Friend WithEvents ExperimentLabel As System.Windows.Forms.Label
    Friend WithEvents SignalTypeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SignalTypeLabel As System.Windows.Forms.Label
    Friend WithEvents NoOfTurnpointsComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents NumeberOfTurnpointsLabel As System.Windows.Forms.Label
    Friend WithEvents AMGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents FMGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents SLabel3 As System.Windows.Forms.Label
    Friend WithEvents RiseFallTextBox As System.Windows.Forms.TextBox
    Friend WithEvents RiseFallLabel As System.Windows.Forms.Label

    ''' <summary>
    ''' Starts as Nothing until a buffer is assigned.
    ''' </summary>
    Public SignalBuffer As Microsoft.DirectX.DirectSound.SecondaryBuffer
    ''' <summary>
    ''' Typed As Object, so calls on it bind late at run time.
    ''' </summary>
    Public SoundDevice As Object = New Microsoft.DirectX.DirectSound.Device

    ''' <summary>
    ''' The two-character carriage return and line feed pair.
    ''' </summary>
    Const CR As String = Microsoft.VisualBasic.ChrW(13) + Microsoft.VisualBasic.ChrW(10)

End Class
