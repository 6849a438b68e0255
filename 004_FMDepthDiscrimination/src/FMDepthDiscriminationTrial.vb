' Declares a Windows Forms window for a trial setup: its label, text box, combo box, check box,
' button, group box and file-dialog fields, a DirectSound secondary buffer and a sound device. The
' constructor only calls InitializeComponent, so the control fields stay Nothing until that call
' assigns them. The field initializer for the device runs before that call. Dispose releases only
' the designer's component container and then the base form, so the buffer and device must be
' released by whoever uses them.
Option Strict On
Imports Microsoft.DirectX.DirectSound
Imports System.Media
Imports System.ComponentModel
Imports System.Math
Imports System.IO.StringReader

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FMDepthDiscriminationTrial
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Designer container for non-visual components; it can stay Nothing, which is why Dispose
    ''' checks it before use.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' WithEvents lets Handles clauses attach to these controls; assigning a new control to one of
    ''' these fields moves its handlers to the new instance.
    ''' </summary>
    Friend WithEvents ControlButtonGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents ISILabel As System.Windows.Forms.Label
    Friend WithEvents SignalDurationLabel As System.Windows.Forms.Label
    Friend WithEvents ISITextBox As System.Windows.Forms.TextBox
    Friend WithEvents SignalDurationTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SignalFrequencyTextBox As System.Windows.Forms.TextBox
    Friend WithEvents HzLabel1 As System.Windows.Forms.Label
    Friend WithEvents SLabel2 As System.Windows.Forms.Label
    Friend WithEvents SLabel1 As System.Windows.Forms.Label
    ''' <summary>
    ''' Dialog for choosing a file; it is held as a field so the same instance and its settings
    ''' persist between openings.
    ''' </summary>
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents SubjectLabel As System.Windows.Forms.Label
    Friend WithEvents SubjectTextBox As System.Windows.Forms.TextBox
    Friend WithEvents EarLabel As System.Windows.Forms.Label
    Friend WithEvents EarTextBox As System.Windows.Forms.TextBox
    Friend WithEvents StartButton As System.Windows.Forms.Button
    Friend WithEvents HelpLabel As System.Windows.Forms.Label
    Friend WithEvents HelpGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents SaveInDtataButton As System.Windows.Forms.Button
    Friend WithEvents LoadInDataButton As System.Windows.Forms.Button
    Friend WithEvents dBSPLLabel1 As System.Windows.Forms.Label
    Friend WithEvents SignalLevelTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SignalLevelLabel As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents RLRTextBox As System.Windows.Forms.TextBox
    Friend WithEvents RLRLabel As System.Windows.Forms.Label
    Friend WithEvents ExperimentTypeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents FMModulationRateTextBox As System.Windows.Forms.TextBox
    Friend WithEvents FMmodulationRateLabel As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents BaseLineFMDeviationTextBox As System.Windows.Forms.TextBox
    Friend WithEvents FMDepthLabel As System.Windows.Forms.Label
    Friend WithEvents ModulatorStartingPhasesLabel As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents NBGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents NBBandwidthTextBox As System.Windows.Forms.TextBox
    Friend WithEvents BandwidthLabel As System.Windows.Forms.Label
    Friend WithEvents NBCentreFrequencyLabel As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents NBCentreFrequencyTextBox As System.Windows.Forms.TextBox
    Friend WithEvents MethodGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents DecisionComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents DecisionLabel As System.Windows.Forms.Label
    Friend WithEvents MethodLabel As System.Windows.Forms.Label
    Friend WithEvents MethodComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents QuitBackButton As System.Windows.Forms.Button
    Friend WithEvents RemainingFMDeviationsLabel9 As System.Windows.Forms.Label
    Friend WithEvents RemainingFMDeviationsTextBox As System.Windows.Forms.TextBox
    Friend WithEvents PsychometricFunctionLabel As System.Windows.Forms.Label
    Friend WithEvents PsychometricFunctionGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents NumberofPairsComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents MaxFMDeviationTextBox As System.Windows.Forms.TextBox
    Friend WithEvents MaxFMDevationLabel As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PsychometricFunctionCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents MethodProcedureCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents OrderOfPresentationComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents OrderOfPresentationLabel As System.Windows.Forms.Label
    Friend WithEvents ModulatorStartingPhasesComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents FMSteadyStateDurationLabel As System.Windows.Forms.Label
    Friend WithEvents FMTransitionDurationLabel As System.Windows.Forms.Label
    Friend WithEvents FMTrasitionDurationTextBox As System.Windows.Forms.TextBox
    Friend WithEvents FMSteadyStateDurationTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents FMSpacingTypeComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents RiseFallTextBox As System.Windows.Forms.TextBox
    Friend WithEvents RiseFallLabel As System.Windows.Forms.Label

    'declare variables related to signal generation, screen, sound card buffer 
    '---------------- Variables associated with the Signals ---------------

    Public SignalBuffer As SecondaryBuffer
    ''' <summary>
    ''' Typed as Object, so under Option Strict On it must be cast to Device before its members can
    ''' be called. The initializer creates the device when the form is constructed, before
    ''' InitializeComponent runs.
    ''' </summary>
    Public SoundDevice As Object = New Device


    'these are constants and can be defined here right away

    Private Const CR As String = ControlChars.NewLine

    ''' <summary>
    ''' Controls exist only after InitializeComponent returns, so any extra setup that touches them
    ''' must come after this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The debugger attribute makes Just My Code step over this method.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally guarantees the base form is disposed even if releasing the components
        ' throws.
        Try
            ' disposing is False on the finalizer path, where other managed objects may already be
            ' finalized, so the container is released only on an explicit Dispose call.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Runs last so the base form releases its own handle and child controls after the
            ' container is gone.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
