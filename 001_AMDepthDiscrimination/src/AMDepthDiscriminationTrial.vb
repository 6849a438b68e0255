' Declares the designer-side members of a Windows Forms trial window for an AM depth
' discrimination task, together with its DirectSound audio objects. Every control is a Friend
' WithEvents field, so Handles clauses can bind event handlers to it. Field initializers run
' first, creating the sound device, and then the constructor builds the controls. Disposal
' releases designer components before handing off to the base Form.
Imports System.Net.Mail
Imports System.Math
Imports System.Media
Imports Microsoft.DirectX.DirectSound
Imports AM_Depth_Discrimination.CommonVariables
Imports System.ComponentModel
Imports System.Threading.Thread


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AMDepthDiscriminationTrial
    Inherits System.Windows.Forms.Form

    'Required by Windows Form Designer
    Private components As System.ComponentModel.IContainer

#Region "Variables for AM Depth Discrimination "


    ''' <summary>
    ''' Starts as Nothing until some code assigns it. A DirectSound SecondaryBuffer holds audio data
    ''' that is mixed into the device's primary output when played.
    ''' </summary>
    Public SignalBuffer As SecondaryBuffer
    ''' <summary>
    ''' This field has no As clause, so it is typed Object and calls made through it are late-bound.
    ''' A new Device is created whenever the form is constructed, because field initializers run
    ''' before the constructor body.
    ''' </summary>
    Public SoundDevice = New Microsoft.DirectX.DirectSound.Device
    ''' <summary>
    ''' vbCrLf is a carriage return followed by a line feed, the Windows line break used when
    ''' joining lines of text.
    ''' </summary>
    Const CR As String = vbCrLf

#End Region

    ''' <summary>
    ''' InitializeComponent creates the controls and assigns them to the WithEvents fields below, so
    ''' those fields stay Nothing until this call returns.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base Form dispose runs even if disposing the components
        ' throws.
        Try
            ' disposing is False when the call comes from the finalizer. In that case managed
            ' objects must not be touched, so only the base cleanup runs. The components container
            ' can also be Nothing when no designer component was added to it.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    ''' <summary>
    ''' Assigning a new object to a WithEvents field unhooks the Handles-bound handlers from the old
    ''' object and hooks them to the new one.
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
    ''' An OpenFileDialog is a component, not a control, so nothing appears on the form until
    ''' ShowDialog is called on it.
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
    Friend WithEvents AMModulationRateTextBox As System.Windows.Forms.TextBox
    Friend WithEvents AMmodulationRateLabel As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents BaseLineAMDepthTextBox As System.Windows.Forms.TextBox
    Friend WithEvents AMDepthLabel As System.Windows.Forms.Label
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
    ''' <summary>
    ''' A ComboBox's selected text or index can be read to choose among configured options.
    ''' </summary>
    Friend WithEvents DecisionComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents DecisionLabel As System.Windows.Forms.Label
    Friend WithEvents MethodLabel As System.Windows.Forms.Label
    Friend WithEvents MethodComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents QuitBackButton As System.Windows.Forms.Button
    Friend WithEvents RemainingAMDepthsLabel9 As System.Windows.Forms.Label
    Friend WithEvents RemainingAMDepthsTextBox As System.Windows.Forms.TextBox
    Friend WithEvents PsychometricFunctionLabel As System.Windows.Forms.Label
    Friend WithEvents PsychometricFunctionGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents NumberofPairsComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents MaxAMDepthTextBox As System.Windows.Forms.TextBox
    Friend WithEvents MaxAMDepthLabel As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    ''' <summary>
    ''' A CheckBox exposes its state through Checked, and its CheckedChanged event fires on each
    ''' toggle.
    ''' </summary>
    Friend WithEvents PsychometricFunctionCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents MethodProcedureCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents OrderOfPresentationComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents OrderOfPresentationLabel As System.Windows.Forms.Label
    Friend WithEvents ModulatorStartingPhasesComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents AMSpacingTypeComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TransitionDurationTextBox As System.Windows.Forms.TextBox
    Friend WithEvents TransitionDurationLabel As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents AMSteadyStateDurationTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SteadyStateDurationLabel As System.Windows.Forms.Label
    Friend WithEvents RiseFallTimeLabel As System.Windows.Forms.Label
    Friend WithEvents SLabel5 As System.Windows.Forms.Label
    ''' <summary>
    ''' Like every TextBox here, its contents are plain strings, so any numeric use needs parsing
    ''' that can fail on empty or non-numeric input.
    ''' </summary>
    Friend WithEvents RiseFallTextBox As System.Windows.Forms.TextBox
End Class
