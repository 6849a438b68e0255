' Defines the fields of a Windows Forms window for setting up and running a frequency
' discrimination trial: input controls for the signal, masker, harmonics and adaptive-method
' settings, plus buttons for control and response. It also holds a DirectSound device and a
' secondary buffer for playing sounds. The constructor builds the controls through
' InitializeComponent. Dispose releases the designer's component container before the base form
' cleans up its window and child controls.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrequencyDiscriminationTrial
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared without an initial value, so it stays Nothing until a buffer is assigned. Any
    ''' playback code must check it or create it first, using SoundDevice.
    ''' </summary>
    Public SignalBuffer As Microsoft.DirectX.DirectSound.SecondaryBuffer
    ''' <summary>
    ''' Has no As clause, so under Option Strict Off it is typed Object and calls on it are
    ''' late-bound. A new DirectSound Device is created for every form instance as a field
    ''' initializer, which runs before InitializeComponent in the constructor.
    ''' </summary>
    Public SoundDevice = New Microsoft.DirectX.DirectSound.Device
    ''' <summary>
    ''' Carriage return plus line feed, for building multi-line text such as label or message
    ''' contents.
    ''' </summary>
    Const CR As String = ControlChars.CrLf

    ''' <summary>
    ''' InitializeComponent must run before any control field is used, because until then every
    ''' WithEvents control field below is Nothing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form is disposed even if disposing the component
        ' container throws.
        Try
            ' Managed components are released only when disposing is True, meaning Dispose was
            ' called explicitly rather than by the finalizer. The container can be Nothing if the
            ' designer never created one, hence the check.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Passing disposing on lets the base Form release its window handle and child controls
            ' under the same explicit-versus-finalizer rule.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods with Handles clauses subscribe to these controls' events. Friend
    ''' makes the controls reachable from other code in the same assembly, not only from this form.
    ''' </summary>
    Friend WithEvents ExperimentTypeComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents InitialFrequencyDifferenceTextBox As System.Windows.Forms.TextBox
    Friend WithEvents InitialLevelDifferenceLabel As System.Windows.Forms.Label
    Friend WithEvents MethodGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents DecisionComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents DecisionLabel As System.Windows.Forms.Label
    Friend WithEvents MethodLabel As System.Windows.Forms.Label
    Friend WithEvents MethodComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents NBGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents NBBandwidthTextBox As System.Windows.Forms.TextBox
    Friend WithEvents BandwidthLabel As System.Windows.Forms.Label
    Friend WithEvents NBCentreFrequencyLabel As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents NBCentreFrequencyTextBox As System.Windows.Forms.TextBox
    ''' <summary>
    ''' This button, like the numbered M buttons below, is referred to only by its field name here,
    ''' so any handler must be matched by that exact name in a Handles clause.
    ''' </summary>
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents SignalLevelRovingTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SignalLevelRovingLabel As System.Windows.Forms.Label
    Friend WithEvents ExperimentTypeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents FrequencyRovingTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents dBSPLLabel1 As System.Windows.Forms.Label
    Friend WithEvents SLabel2 As System.Windows.Forms.Label
    Friend WithEvents SLabel1 As System.Windows.Forms.Label
    Friend WithEvents HzLabel1 As System.Windows.Forms.Label
    Friend WithEvents SignalLevelTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ISITextBox As System.Windows.Forms.TextBox
    Friend WithEvents SignalDurationTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SignalFrequencyTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SignalLevelLabel As System.Windows.Forms.Label
    Friend WithEvents ISILabel As System.Windows.Forms.Label
    Friend WithEvents SignalDurationLabel As System.Windows.Forms.Label
    Friend WithEvents MButton5 As System.Windows.Forms.Button
    Friend WithEvents ControlButtonGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents QuitBackButton As System.Windows.Forms.Button
    Friend WithEvents SaveInDtataButton As System.Windows.Forms.Button
    Friend WithEvents LoadInDataButton As System.Windows.Forms.Button
    Friend WithEvents StartButton As System.Windows.Forms.Button
    Friend WithEvents MButton12 As System.Windows.Forms.Button
    Friend WithEvents MButton11 As System.Windows.Forms.Button
    Friend WithEvents MButton10 As System.Windows.Forms.Button
    Friend WithEvents MButton8 As System.Windows.Forms.Button
    Friend WithEvents MButton4 As System.Windows.Forms.Button
    Friend WithEvents MButton9 As System.Windows.Forms.Button
    Friend WithEvents MButton3 As System.Windows.Forms.Button
    Friend WithEvents MButton2 As System.Windows.Forms.Button
    Friend WithEvents MButton7 As System.Windows.Forms.Button
    Friend WithEvents MButton6 As System.Windows.Forms.Button
    Friend WithEvents MButton1 As System.Windows.Forms.Button
    ''' <summary>
    ''' A dialog component kept as a field, so one instance is reused each time a file has to be
    ''' chosen. Its settings persist between uses.
    ''' </summary>
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SubjectLabel As System.Windows.Forms.Label
    Friend WithEvents EarLabel As System.Windows.Forms.Label
    Friend WithEvents SubjectTextBox As System.Windows.Forms.TextBox
    Friend WithEvents EarTextBox As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents HelpLabel As System.Windows.Forms.Label
    Friend WithEvents HelpGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents NumberOfComponents As System.Windows.Forms.Label
    Friend WithEvents NumberOfComponentsTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ComponentsnumbersLabel As System.Windows.Forms.Label
    Friend WithEvents ComponentsNumbersTextBox As System.Windows.Forms.TextBox
    Friend WithEvents HaronicsPropertiesGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents dBSPLLabel As System.Windows.Forms.Label
    Friend WithEvents MaskerLevelTextBox As System.Windows.Forms.TextBox
    Friend WithEvents MaskerLevelLabel As System.Windows.Forms.Label
    Friend WithEvents MaskerTypeComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents MaskerTypeLabelLabel As System.Windows.Forms.Label
    Friend WithEvents FrequencyShiftDirectionComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents FrequencyShiftDirectionLabel As System.Windows.Forms.Label
    Friend WithEvents HotComponentNumberTextBox As System.Windows.Forms.TextBox
    Friend WithEvents HotComponentNumberLabel As System.Windows.Forms.Label
    Friend WithEvents LevelRandomizationTypeComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents LevelRandomizationTypeLabel As System.Windows.Forms.Label
    Friend WithEvents ComponentsPhasesComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents ComponentsPhasesLabel As System.Windows.Forms.Label
    Friend WithEvents NoOfTurnpointsComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents NoOfTurnpointsLabel As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents RiseDecayTimeLabel As System.Windows.Forms.Label
    ''' <summary>
    ''' Assigning a different control to any WithEvents field detaches Handles-bound handlers from
    ''' the old control and attaches them to the new one. Replacing a control at run time keeps its
    ''' event wiring.
    ''' </summary>
    Friend WithEvents RiseDecayTimeTextBox As System.Windows.Forms.TextBox

End Class
