' Partial Windows Forms window for entering new flankers, holding text boxes, group boxes, labels
' and a load button for settings such as type, frequency, bandwidth, level, modulation rate, AM
' depth, FM deviation, AM/FM phase shift and modulation type. The constructor builds the controls,
' and Dispose releases the component container before the base form.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class NewFlankers
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer
    Friend WithEvents Flanker3TypeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Flanker4GroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents Flanker4AMFMPhaseShiftTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Flanker4FMDeviationTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Flanker4AMDepthTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Flanker4ModulationRateTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Flanker4LevelTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Flanker4BandwidthTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Flanker4FrequencyTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Flanker4TypeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents NewFlankerHelpLabel As System.Windows.Forms.Label
    Friend WithEvents MDIHelpGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents LoadFlankersButton As System.Windows.Forms.Button
    Friend WithEvents Flanker3ModulationTypeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents FlankerModulationTypeLabel As System.Windows.Forms.Label
    Friend WithEvents Flanker2ModulationTypeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Flanker4ModulationTypeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Flanker1ModulationTypeTextBox As System.Windows.Forms.TextBox

    ''' <summary>
    ''' Shared, so one flag serves every instance of the form and stays set until some code resets
    ''' it; it starts False.
    ''' </summary>
    Public Shared FlankerBandwidthError As Boolean

#Region " Windows Form Designer generated code "
    Public Sub New()
        InitializeComponent()
    End Sub
#End Region

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' The container is released only on an explicit Dispose, not when disposing is False.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Placed in Finally so the base form is still disposed if releasing the container
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
