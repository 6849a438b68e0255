' Partial Windows Forms class holding the state of a listening-measurement form: GDI resolution
' queries, flags for edited inputs, staircase step and counter fields, signal and noise buffers, a
' DirectSound secondary buffer, and the designer-managed controls. Field initializers run in
' declaration order when an instance is created, and some of them read fields declared above them.
' Shared fields are one copy for every instance of the form. The constructor builds the controls,
' and Dispose releases them.
Imports System.Runtime.InteropServices
Imports System.Data.OleDb
Imports Microsoft.DirectX
Imports Microsoft.DirectX.DirectSound
Imports System.Threading
Imports System.ComponentModel
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class TFS1
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' These are the standard GetDeviceCaps index values for the desktop's vertical and horizontal
    ''' resolution in pixels.
    ''' </summary>
    Public Const DESKTOPVERTRES As Integer = 117
    Public Const DESKTOPHORZRES As Integer = 118
    ''' <summary>
    ''' Returns the integer capability selected by nIndex for the device context hdc, for example
    ''' DESKTOPHORZRES.
    ''' </summary>
    Declare Function GetDeviceCaps Lib "gdi32.dll" (ByVal hdc As IntPtr, ByVal nIndex As Integer) As Integer
    Declare Function SetDeviceCaps Lib "gdi32.dll" (ByVal hdc As IntPtr, ByVal nIndex As Integer) As Integer
    Public LengthOfTheSignal As Integer
    'properties and subroutines
    Public Shared LowestComponentInPassband As Double
    ''' <summary>
    ''' Each flag starts False and is named after the input box it tracks.
    ''' </summary>
    Public SubjectTextBoxTextChanged As Boolean = False
    Public FundamentalFrequencyTextBoxTextChanged As Boolean = False
    Public CentreFrequencyTextBoxTextChanged As Boolean = False
    Public LowestComponetFrequencyTextBoxTextChanged As Boolean = False
    Public SignalLevelTextBoxTextChanged As Boolean = False
    Public StimulusDurationTextBoxTextChanged As Boolean = False
    Public ISITextBoxTextChanged As Boolean = False
    Public StartingFrequencyDeviationTextBoxTextChanged As Boolean = False
    Public NoiseLevelTextBoxTextChanged As Boolean = False
    Public EarTextBoxTextChanged As Boolean = False
    Public NoCompsWithinPassbandTextBoxTextChanged As Boolean = False
    Public ComponentStartingPhasesTextBoxTextChanged As Boolean = False
    Public KeyboardButtonPressed As Boolean = False
    Public LevelRovingTextChanged As Boolean = False
    Public SignalBuffer As SecondaryBuffer
    Public ThresholdWasRun As Boolean = False
    Public Threshold As Double
    ''' <summary>
    ''' The help file path is the executable's folder joined with the help file name by string
    ''' concatenation.
    ''' </summary>
    Public helpfile As String = My.Application.Info.DirectoryPath + "\TFS1 help.chm"
    Public TotalNumberOfInitialPairs As Integer = 2
    ''' <summary>
    ''' This copies TotalNumberOfInitialPairs at construction, giving 2, only because that field is
    ''' declared above it. If the order were reversed it would read 0.
    ''' </summary>
    Public InitialPairs As Integer = TotalNumberOfInitialPairs
    Public getTime As Object
    Public Response As Integer
    Public NonIntervalSignal() As Double
    Public SignalInterval As Integer
    Public CurrentDirectory As String
    Public NoiseType As String = "TEN_SPL"
    Public SingleSignal() As Integer
    Public FrequencyDeviation As String
    ''' <summary>
    ''' The sampling rate is copied from InitialChoice when the form instance is created, so later
    ''' changes there are not seen here.
    ''' </summary>
    Public SamplingRate As String = InitialChoice.SamplingRate
    Public ExtraCounter As Integer = 0
    Public SS30 As Integer
    Public CurrentVoltage As String
    Public cal_tone As Array
    ''' <summary>
    ''' VB array bounds are upper indexes, so Noise holds NumberOfNoiseSamples + 1 elements, and
    ''' Coeffs likewise holds NumberOfCoefficients + 1.
    ''' </summary>
    Public Noise(NumberOfNoiseSamples) As Double
    Public Coeffs(NumberOfCoefficients) As Double
    Public NoiseConstant As Double ' skalowanie szumu do sygnalu
    Public PreviousLevel As String
    ''' <summary>
    ''' Both Pzwrotne and RunNumber are Shared Integers, so they are common to all form instances.
    ''' </summary>
    Public Shared Pzwrotne, RunNumber As Integer
    Public Shared NoiseLevel As String 'wielkosc (quasi Fouriera)
    Public Shared NumberOfComponents As String 'string sprzezony ze "skladnikami fatur"
    Public Shared Signal_RMS As Double
    Public Shared TrialNumber As Integer
    Public Shared TrialNumberType2 As Integer
    Public Shared TFS1_Type1_Threshold As Double
    Public Shared TFS1_Type1_SD As Double
    Public Shared TFS1_Type1_nazwa As String
    Public Shared TFS1_Type2_nazwa As String
    ''' <summary>
    ''' Four signal durations separated by three inner gaps. For example, sig_dur_TFS1 = 400 and
    ''' InnerISI = 100 give 4*400 + 3*100 = 1900. The value is fixed at construction.
    ''' </summary>
    Public sig_dur_total As Double = 4 * sig_dur_TFS1 + 3 * InnerISI
    Public DoingMeasurementNow As Boolean = False
    Public ThresholdMeasurementSecondKind As Boolean = False
    Public JPEG_Name As String
    ''' <summary>
    ''' Counters start at 0, and their limits of 2 are used in the staircase logic.
    ''' </summary>
    Public NoTurnPointCounter As Integer = 0
    Public MaxNoTurnPointCounter As Integer = 2
    Public MaxK_Counter As Integer = 2
    Public Direction As String = ""
    Public SmallStep As Double = 1.25
    ''' <summary>
    ''' The big step is the small step squared: 1.25 * 1.25 = 1.5625.
    ''' </summary>
    Public BigStep As Double = SmallStep * SmallStep
    Public StepStep As Double 'True value is found in EST_StaircaseMethod
    Public Answer As String
    Public PreviousAnswer As String = ""
    Public NumberOfCOrrectAnswers As Integer = 0
    Public TurnpointNumber As Integer = 0
    Public KeyboardActive As Boolean = False 'this is for avoiding keyboard strokes while measuring
    Public PinknoiseDuration As Double
    Public PinkNoiseLevelBellow As Double = 40
    ''' <summary>
    ''' Index bound 256 gives 257 coefficients.
    ''' </summary>
    Public TEN_Coefficients(256) As Double
    Public K_Counter As Integer = 0
    ''' <summary>
    ''' The device context and the screen scale and resolution values are Shared, so all instances
    ''' see the same display data.
    ''' </summary>
    Public Shared hdc As IntPtr
    Public Shared sclX, sclY, True_ResX, True_ResY As Single

    ''' <summary>
    ''' InitializeComponent must run before any control field is used, because it creates and lays
    ''' out those controls.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form is disposed even if disposing the components
        ' throws.
        Try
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
    ''' WithEvents lets handler methods attach to these controls through Handles clauses. The fields
    ''' stay Nothing until InitializeComponent assigns them.
    ''' </summary>
    Friend WithEvents CentreFrequencyTextBox As System.Windows.Forms.TextBox
    Friend WithEvents FundamentalFrequencyTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SubjectTextBox As System.Windows.Forms.TextBox
    Friend WithEvents sLabel2 As System.Windows.Forms.Label
    Friend WithEvents sLabel1 As System.Windows.Forms.Label
    Friend WithEvents HzLabel4 As System.Windows.Forms.Label
    Friend WithEvents dBSPLLabel1 As System.Windows.Forms.Label
    Friend WithEvents HzLabel2 As System.Windows.Forms.Label
    Friend WithEvents HzLabel1 As System.Windows.Forms.Label
    Friend WithEvents StartMeasurementButton As System.Windows.Forms.Button
    Friend WithEvents SaveInputDataButton As System.Windows.Forms.Button
    Friend WithEvents LoadInputDataButton As System.Windows.Forms.Button
    Friend WithEvents dBSPLLabel2 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents BreakButton As System.Windows.Forms.Button
    Friend WithEvents RunNumberTextBox As System.Windows.Forms.TextBox
    Friend WithEvents MaskingToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ABSTHToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PracticingButtonTFS As System.Windows.Forms.Button
    Friend WithEvents AdditionalLabel1 As System.Windows.Forms.Label
    Friend WithEvents LevelRovingTextBox As System.Windows.Forms.TextBox
    Friend WithEvents LowestComponentTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ComponentsPhaseComboBox As System.Windows.Forms.ComboBox

End Class
