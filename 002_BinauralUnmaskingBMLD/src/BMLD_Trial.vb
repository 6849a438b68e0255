' BMLD_Trial is a Windows Forms window that collects the settings for one binaural unmasking
' trial: subject, per-ear signal frequency, level, phase and bandwidth, per-ear narrow-band noise
' parameters, timing values, the method and decision choices and the number of turnpoints. This
' part declares the controls as WithEvents fields, which the constructor prepares through
' InitializeComponent. It also disposes of the component container through the standard Dispose
' override. Two Shared Double fields hold a noise level for each ear. Because they are Shared,
' their values belong to the class rather than to any one open window.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class BMLD_Trial
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Calling InitializeComponent first matters because every control field below stays Nothing
    ''' until it is assigned, and touching one before this call would throw a
    ''' NullReferenceException.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes sure the base Form is disposed of even if disposing of the
        ' component container throws, so the window handle and child controls are still released.
        Try
            ' When disposing is False the call comes from the finalizer, where other managed
            ' objects may already be finalized, so the container is touched only on an explicit
            ' Dispose. The Nothing check covers a form whose container was never created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Running last, the base dispose tears down the form's own resources after the owned
            ' components are gone.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Each WithEvents field lets event handlers be attached with a Handles clause. Those handlers
    ''' are hooked up whenever the field is assigned, so replacing a control at run time moves its
    ''' handlers to the new instance.
    ''' </summary>
    Friend WithEvents HelpGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents HelpLabel As System.Windows.Forms.Label
    Friend WithEvents InitialDataGroupBox As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' The text boxes take free text, so any numeric value entered here has to be parsed wherever
    ''' it is read, and empty or non-numeric entries must be handled there.
    ''' </summary>
    Friend WithEvents SubjectTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SubjectLabel As System.Windows.Forms.Label
    Friend WithEvents dBSPLLabel1 As System.Windows.Forms.Label
    Friend WithEvents HzLabel1 As System.Windows.Forms.Label
    ''' <summary>
    ''' Level, frequency and phase text boxes for the left ear come paired with unit labels such as
    ''' dBSPLLabel1, HzLabel1 and DegLabel. A matching set for the right ear follows further down.
    ''' </summary>
    Friend WithEvents LeftEarSignalLevelTextBox As System.Windows.Forms.TextBox
    Friend WithEvents LeftEarSignalFrequencyTextBox As System.Windows.Forms.TextBox
    Friend WithEvents LeftEarSignalLevelLabel As System.Windows.Forms.Label
    Friend WithEvents SignalFrequencyLabel As System.Windows.Forms.Label
    ''' <summary>
    ''' The method and decision choices are combo boxes, so the selected item or index is what the
    ''' rest of the form works from.
    ''' </summary>
    Friend WithEvents MethodGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents DecisionComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents DecisionLabel As System.Windows.Forms.Label
    Friend WithEvents MethodLabel As System.Windows.Forms.Label
    Friend WithEvents MethodComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents TimingGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents SLabel2 As System.Windows.Forms.Label
    Friend WithEvents SLabel1 As System.Windows.Forms.Label
    ''' <summary>
    ''' The timing group holds the signal duration and the BMLDisi value, each next to a seconds
    ''' label (SLabel1 and SLabel2).
    ''' </summary>
    Friend WithEvents BMLDisiTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SignalDurationTextBox As System.Windows.Forms.TextBox
    Friend WithEvents BMLDisiLabel As System.Windows.Forms.Label
    Friend WithEvents SignalDurationLabel As System.Windows.Forms.Label
    ''' <summary>
    ''' The left-ear narrow-band group offers both a noise level text box and a PSD text box in dB
    ''' per Hz, together with a combo box for the level type, plus centre frequency and bandwidth
    ''' boxes.
    ''' </summary>
    Friend WithEvents LENBGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents LeftEarTotalNoiseLevelLabel As System.Windows.Forms.Label
    Friend WithEvents LeftEarNoiseLevelSpecificationLabel As System.Windows.Forms.Label
    Friend WithEvents dBSPLLabel2 As System.Windows.Forms.Label
    Friend WithEvents LeftEarNoiseLevelTypeComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents dBPerHzLabel As System.Windows.Forms.Label
    Friend WithEvents LeftEarPSDTextBox As System.Windows.Forms.TextBox
    Friend WithEvents LeftEarNoiseLevelTextBox As System.Windows.Forms.TextBox
    Friend WithEvents LeftEarPSDLabel As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents LeftEarNBBandwidthTextBox As System.Windows.Forms.TextBox
    Friend WithEvents LeftEarBandwidthLabel As System.Windows.Forms.Label
    Friend WithEvents LeftEarNBCentreFrequencyLabel As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents LeftEarNBCentreFrequencyTextBox As System.Windows.Forms.TextBox
    Friend WithEvents DegLabel As System.Windows.Forms.Label
    Friend WithEvents LeftEarSignalPhaseTextBox As System.Windows.Forms.TextBox
    Friend WithEvents StartingSignalPhaseLabel As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    ''' <summary>
    ''' The right-ear signal fields mirror the left-ear ones. Several labels here keep names such as
    ''' SignalFreequencyLabel and RightEarSignalFrequenctLabel, and code that refers to them must
    ''' use those spellings exactly.
    ''' </summary>
    Friend WithEvents RightEarSignalPhaseTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents SignalFreequencyLabel As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents RightEarSignalLevelTextBox As System.Windows.Forms.TextBox
    Friend WithEvents RightEarSignalFrequencyTextBox As System.Windows.Forms.TextBox
    Friend WithEvents RightEarSignalFrequenctLabel As System.Windows.Forms.Label
    ''' <summary>
    ''' The right-ear narrow-band group repeats the left-ear layout: total level, level
    ''' specification, PSD, bandwidth and centre frequency.
    ''' </summary>
    Friend WithEvents RENBGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents RightEarTotalNoiseLevelLabel As System.Windows.Forms.Label
    Friend WithEvents RightEarLevelSpecificationLabel As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents RightEarPSDTextBox As System.Windows.Forms.TextBox
    Friend WithEvents RightEarNoiseLevelTextBox As System.Windows.Forms.TextBox
    Friend WithEvents RightEarPSDLabel As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents RightEarNBBandwidthTextBox As System.Windows.Forms.TextBox
    Friend WithEvents RightEarBandwidthLabel As System.Windows.Forms.Label
    Friend WithEvents RightEarCentreFrequencyLabel As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents RightEarNBCentreFrequencyTextBox As System.Windows.Forms.TextBox
    ''' <summary>
    ''' The save, load and start buttons hold the form's main actions; SaveInDtataButton keeps that
    ''' spelling.
    ''' </summary>
    Friend WithEvents SaveInDtataButton As System.Windows.Forms.Button
    Friend WithEvents LoadInDataButton As System.Windows.Forms.Button
    Friend WithEvents BMLDStartButton As System.Windows.Forms.Button
    Friend WithEvents ControlButtonsGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents BackButton As System.Windows.Forms.Button
    ''' <summary>
    ''' The number of turnpoints is picked from a combo box rather than typed, which limits it to
    ''' the listed items.
    ''' </summary>
    Friend WithEvents NoOfTurnpointsComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents NoOfTurnpointsLabel As System.Windows.Forms.Label
    ''' <summary>
    ''' Twelve buttons, MButton1 to MButton12, are declared here in descending order.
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
    Friend WithEvents SignalTypeLabel As System.Windows.Forms.Label
    Friend WithEvents MaskerTypeLabel As System.Windows.Forms.Label
    Friend WithEvents MaskingTypeLabel As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents SignalDelayAheadMaskerLabel As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents RampTextBox As System.Windows.Forms.TextBox
    Friend WithEvents MaskerSignalRiseDecayTimeLabel As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents MaskerDurationTextBox As System.Windows.Forms.TextBox
    Friend WithEvents MaskerDurationLabel As System.Windows.Forms.Label
    ''' <summary>
    ''' MainPictureBox and the masking-related labels around it make up the descriptive display area
    ''' rather than input fields.
    ''' </summary>
    Friend WithEvents MainPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents MainMaskingLabel As System.Windows.Forms.Label
    Friend WithEvents ToneOrNoiseAsSignalLabel As System.Windows.Forms.Label
    Friend WithEvents LEStartingNoisebanLevelLabel As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents HzLabel21 As System.Windows.Forms.Label
    Friend WithEvents StartingNoisebanLevelLETextBox As System.Windows.Forms.TextBox
    Friend WithEvents LeftEarCFTextBox As System.Windows.Forms.TextBox
    Friend WithEvents LefEarNoisebandCFLabel As System.Windows.Forms.Label
    Friend WithEvents HZLabel20 As System.Windows.Forms.Label
    Friend WithEvents LeftEarSignalBandwidthTextBox As System.Windows.Forms.TextBox
    Friend WithEvents LeftEarSignalBandwidthLabel As System.Windows.Forms.Label
    ''' <summary>
    ''' The right-ear reversed-band combo box sits with the right-ear signal bandwidth and
    ''' noise-band delay text boxes, the latter also in the noise-band section.
    ''' </summary>
    Friend WithEvents REReversedBandComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents REReverseNoisebandLabel As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents RightEarSignalBandwidthTextBox As System.Windows.Forms.TextBox
    Friend WithEvents RightEarSignalBandwidthLabel As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents RightEarSignalNoisebandDelayTextBox As System.Windows.Forms.TextBox
    Friend WithEvents RENoisebandDelayLabel As System.Windows.Forms.Label
    Friend WithEvents REStartingNoisebanLevelLabel As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents StartingNoisebanLevelRETextBox As System.Windows.Forms.TextBox
    Friend WithEvents RightEarCFTextBox As System.Windows.Forms.TextBox
    Friend WithEvents RightEarNoisebandCFLabel As System.Windows.Forms.Label
    Friend WithEvents NoiseSignalTypeLabel As System.Windows.Forms.Label
    ''' <summary>
    ''' MicroSecondsTextBox is shown with ByLabel and MicroSecLabel, so its value is read as a count
    ''' of microseconds.
    ''' </summary>
    Friend WithEvents MicroSecondsTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ByLabel As System.Windows.Forms.Label
    Friend WithEvents MicroSecLabel As System.Windows.Forms.Label
    Friend WithEvents SignalDelayAheadMaskerTextBox As System.Windows.Forms.TextBox
    ''' <summary>
    ''' FREEZ is the only CheckBox on the form, so its value is a Checked state rather than text.
    ''' </summary>
    Friend WithEvents FREEZ As System.Windows.Forms.CheckBox

#Region " Public and Private Variables "

    'Noise signal level for each ear
    Public Shared NoiseSignalLevelLE As Double
    ''' <summary>
    ''' Being Shared, each of these two levels is stored once per class rather than per window, so
    ''' every BMLD_Trial instance and any other code reading BMLD_Trial.NoiseSignalLevelLE or
    ''' BMLD_Trial.NoiseSignalLevelRE sees the same value. Both start at 0.0 until they are
    ''' assigned.
    ''' </summary>
    Public Shared NoiseSignalLevelRE As Double

#End Region

End Class
