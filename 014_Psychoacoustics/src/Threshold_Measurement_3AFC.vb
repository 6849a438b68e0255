' Declares the form's controls and the shared timing and tracking values for a threshold
' measurement form. The controls are WithEvents fields, so event handlers elsewhere in the partial
' class can attach to them through Handles clauses. Signal duration, interstimulus interval and
' ramp are each kept twice, in milliseconds and in seconds, and the seconds values are computed
' once from the millisecond values when the type is initialized. The trial counters and the
' turnpoint array are Shared, so every instance of the form reads and writes the same copies.
Imports System.Math
Imports System.IO.Ports

Partial Public Class Threshold_Measurement_3AFC
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Assigning a different control to a WithEvents field moves its Handles-bound event handlers
    ''' to the new control, so these fields should only be replaced deliberately.
    ''' </summary>
    Friend WithEvents FeedbackComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents FeedbackLabel As System.Windows.Forms.Label
    Friend WithEvents ThTotalNumberOfTurnpointsComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents TotalNumberOfTurnpointsLabel5 As System.Windows.Forms.Label
    Friend WithEvents MethodDecisionRoleLabel As System.Windows.Forms.Label
    Friend WithEvents MethodDecisonRoleComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents TimingGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents sLabel2 As System.Windows.Forms.Label
    Friend WithEvents AbsThISITextBox As System.Windows.Forms.TextBox
    Friend WithEvents AbsThSignalDurationTextBox As System.Windows.Forms.TextBox
    Friend WithEvents AbsThISILabel As System.Windows.Forms.Label
    Friend WithEvents AbsThSignalDirationLabel As System.Windows.Forms.Label
    Friend WithEvents DBNameLabel As System.Windows.Forms.Label
    Friend WithEvents SubjectLabel As System.Windows.Forms.Label
    Friend WithEvents ThSubjectTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ThEarTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ThEarLabel As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents dBSPLLabel2 As System.Windows.Forms.Label
    Friend WithEvents HzLabel1 As System.Windows.Forms.Label
    Friend WithEvents InitialLevelTextBox As System.Windows.Forms.TextBox
    Friend WithEvents FrequencyTextBox As System.Windows.Forms.TextBox
    Friend WithEvents InitialLevelLabel As System.Windows.Forms.Label
    Friend WithEvents ComentLabel As System.Windows.Forms.Label
    Friend WithEvents TPTHButton12 As System.Windows.Forms.Button
    Friend WithEvents TPTHButton11 As System.Windows.Forms.Button
    Friend WithEvents TPTHButton10 As System.Windows.Forms.Button
    Friend WithEvents TPTHButton9 As System.Windows.Forms.Button
    Friend WithEvents TPTHButton8 As System.Windows.Forms.Button
    Friend WithEvents TPTHButton7 As System.Windows.Forms.Button
    Friend WithEvents TPTHButton6 As System.Windows.Forms.Button
    Friend WithEvents TPTHButton5 As System.Windows.Forms.Button
    Friend WithEvents TPTHButton4 As System.Windows.Forms.Button
    Friend WithEvents TPTHButton3 As System.Windows.Forms.Button
    Friend WithEvents TPTHButton2 As System.Windows.Forms.Button
    Friend WithEvents TPTHButton1 As System.Windows.Forms.Button
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents ThresholdDescriptionLabel As System.Windows.Forms.Label
    Friend WithEvents ThresholdTextBoxXX As System.Windows.Forms.TextBox
    Friend WithEvents RecommendedTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ThirdIntervalButton As System.Windows.Forms.Button
    Friend WithEvents FirstIntervalButton As System.Windows.Forms.Button
    Friend WithEvents ThOverButton As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents KBD As System.Windows.Forms.Button
    Friend WithEvents StopButton As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ThQuit As System.Windows.Forms.Button
    Friend WithEvents StartButton As System.Windows.Forms.Button
    Friend WithEvents GOToTFS1testButton As System.Windows.Forms.Button
    Friend WithEvents SecondIntervalButton As System.Windows.Forms.Button
    Friend WithEvents LoadInputThButton As System.Windows.Forms.Button
    Friend WithEvents SaveInThDataButton As System.Windows.Forms.Button
    Friend WithEvents ControlGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents ThRampTextBox As System.Windows.Forms.TextBox

    ''' <summary>
    ''' Shared initializers run in declaration order, so each millisecond value has to stay above
    ''' the seconds value derived from it; otherwise the derived value would read zero.
    ''' </summary>
    Public Shared AbsThSignalDuration_MS As Double = 500.0  'typically msec
    ''' <summary>
    ''' The 500 ms default gives 0.5 s. This value is set only once, so a later change to
    ''' AbsThSignalDuration_MS must also update AbsThSignalDuration.
    ''' </summary>
    Public Shared AbsThSignalDuration As Double = AbsThSignalDuration_MS / 1000.0    'typically sec
    Public Shared AbsThISI_MS As Double = 500.0 'ms
    ''' <summary>
    ''' 500 ms divided by 1000 gives 0.5 s, and it goes stale in the same way if only the
    ''' millisecond value is changed later.
    ''' </summary>
    Public Shared AbsThISI As Double = AbsThISI_MS / 1000.0         'sec
    Public Shared THRamp_MS As Double = 20.0 'ms
    Public Shared THRamp As Double = THRamp_MS / 1000.0 'sec
    ''' <summary>
    ''' This holds twice the single ramp length: with the 20 ms default, THRamps_MS is 40 ms and
    ''' THRamps is 0.04 s. Neither value follows later changes to THRamp_MS.
    ''' </summary>
    Public Shared THRamps_MS As Double = 2.0 * THRamp_MS
    Public Shared THRamps As Double = 2.0 * THRamp
    Public Shared ThInitialTrials As Integer = 3
    ''' <summary>
    ''' The starting count of 3 is copied from ThInitialTrials when the type is initialized.
    ''' Changing ThInitialTrials afterwards does not reset this counter.
    ''' </summary>
    Public Shared ThInitialTrialsLeft As Integer = ThInitialTrials 'THRESHOLD_MEASUREMENT form
    ''' <summary>
    ''' Turnpoint counter that starts at zero.
    ''' </summary>
    Public Shared ThTurnpointNumber As Integer = 0
    ''' <summary>
    ''' An upper bound of 14 gives fifteen slots, indexed 0 through 14. Indexing with 15 or more
    ''' throws IndexOutOfRangeException.
    ''' </summary>
    Public Shared ThTurnpoints(14) As Double

End Class
