' Holds the DirectSound objects and the Windows Forms controls of a trial window whose fields
' cover signal duration, frequency, level and roving, rise/decay time, narrowband centre frequency
' and bandwidth, subject and ear, and the method, decision and turnpoint choices. Building the
' form runs the base Form constructor, then the field initializers (which create the sound
' Device), then InitializeComponent. The form itself keeps no per-trial state beyond these fields.
' Disposal releases the components container and then the base form.
Imports System
Imports System.Threading.Thread
Imports System.Math
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports Microsoft.DirectX
Imports Microsoft.DirectX.DirectSound
Imports CoreAudioApi

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class IntensityDiscriminationTrial
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' DirectSound SecondaryBuffer that starts as Nothing; because it is Public, any code holding
    ''' the form can assign or replace it, and it must be assigned before anything plays from it.
    ''' </summary>
    Public SignalBuffer As SecondaryBuffer
    ''' <summary>
    ''' Declared without an As clause, so the field is typed Object and every member call on it is
    ''' resolved at run time, which only compiles with Option Strict Off. The Device is created as
    ''' soon as the form is constructed.
    ''' </summary>
    Public SoundDevice = New Device()

    ''' <summary>
    ''' Carriage-return plus line-feed pair, kept as a short name for building multi-line text.
    ''' </summary>
    Private Const CR = ControlChars.CrLf

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' In Visual Basic, field initializers run right after MyBase.New, so SoundDevice already
    ''' exists when InitializeComponent runs. Setup that depends on the controls must go after that
    ''' call.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call 


    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' With disposing True the designer's components container is released. With False, only
        ' the base class is told, so managed objects are left alone during finalization.
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
        Finally
            ' Placed in Finally so the base Form is disposed even when releasing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers declared with Handles on these fields attach automatically whenever
    ''' a control is assigned to the field. Friend scope lets other code in the same assembly reach
    ''' each control directly.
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
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SignalGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents SubjectLabel As System.Windows.Forms.Label
    Friend WithEvents SubjectTextBox As System.Windows.Forms.TextBox
    Friend WithEvents EarLabel As System.Windows.Forms.Label
    Friend WithEvents EarTextBox As System.Windows.Forms.TextBox
    Friend WithEvents NumberOfComponents As System.Windows.Forms.Label
    Friend WithEvents NumberOfComponentsTextBox As System.Windows.Forms.TextBox
    Friend WithEvents StartButton As System.Windows.Forms.Button
    Friend WithEvents HelpLabel As System.Windows.Forms.Label
    Friend WithEvents HelpGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents SaveInDtataButton As System.Windows.Forms.Button
    Friend WithEvents LoadInDataButton As System.Windows.Forms.Button
    Friend WithEvents dBSPLLabel1 As System.Windows.Forms.Label
    Friend WithEvents SignalLevelTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SignalLevelLabel As System.Windows.Forms.Label
    Friend WithEvents FrequencyRovingTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents SignalLevelRovingTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SignalLevelRovingLabel As System.Windows.Forms.Label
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
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents InitialLevelDifferenceTextBox As System.Windows.Forms.TextBox
    Friend WithEvents InitialLevelDifferenceLabel As System.Windows.Forms.Label
    Friend WithEvents QuitBackButton As System.Windows.Forms.Button
    ''' <summary>
    ''' MButton12 down to MButton1 are plain Button fields declared in descending order, with the
    ''' same event wiring as the other controls.
    ''' </summary>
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
    ''' <summary>
    ''' The experiment type has both a combo box here and a separate text box below, so code reading
    ''' it must choose which control it takes the value from.
    ''' </summary>
    Friend WithEvents ExperimentTypeComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents ExperimentTypeLabel As System.Windows.Forms.Label
    Friend WithEvents ComponentsGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents ExperimentTypeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents NoOfTurnpointsComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents NoOfTurnpointsLabel As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents RiseDecayTimeLabel As System.Windows.Forms.Label
    ''' <summary>
    ''' Like the other parameter boxes, this holds text, so any numeric use needs parsing and must
    ''' deal with empty or non-numeric entries.
    ''' </summary>
    Friend WithEvents RiseDecayTimeTextBox As System.Windows.Forms.TextBox
#End Region



End Class
