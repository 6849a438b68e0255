' Declares the TFS1 test's settings and running state as fields only, with no methods. Shared
' fields keep one copy for the whole program, while instance fields belong to each TFS1 object.
' Shared initializers run before any instance initializer, and each group runs in declaration
' order, so derived values take whatever their sources hold at that moment and are not recomputed
' later. Many numeric settings are kept as strings.
Imports System.Math
Imports Microsoft.DirectX
Imports Microsoft.DirectX.DirectSound
Imports System.Threading.Thread

Public Class TFS1
    Public Shared TFS1PracticeModeSession As Boolean = False
    Public Shared SuccesfulySaved As Boolean = False
    ''' <summary>
    ''' With no As clause this field is typed Object and holds a boxed False, so later reads are
    ''' late-bound.
    ''' </summary>
    Public Shared MultiRunExperiment = False
    ''' <summary>
    ''' Visual Basic bounds are upper indexes, so SSS has 201 slots, 0 through 200; the same holds
    ''' for DEV, DEV1 and TEN_Coefficients.
    ''' </summary>
    Public Shared SSS(200) As String
    Public Shared Pzwrotne As Integer
    Public Shared RunNumber As Integer
    Private Const CR = ControlChars.CrLf
    Public LengthOfTheSignal As Integer
    Public Shared LowestComponentInPassband As Double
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
    Public SignalBuffer As Microsoft.DirectX.DirectSound.SecondaryBuffer
    ''' <summary>
    ''' Also declared without a type, so the Device is held as Object and its members are resolved
    ''' at run time.
    ''' </summary>
    Public SoundDevice = New Microsoft.DirectX.DirectSound.Device
    Public ThresholdWasRun As Boolean = False
    Public Threshold As Double
    Public helpfile As String = My.Application.Info.DirectoryPath & "\TFS1 help.chm"
    Public TotalNumberOfInitialPairs As Integer = 2
    ''' <summary>
    ''' Initialized after TotalNumberOfInitialPairs, so it starts at 2.
    ''' </summary>
    Public InitialPairs As Integer = TotalNumberOfInitialPairs
    Public getTime As Object
    Public Response As Integer
    Public NonIntervalSignal() As Double
    Public SignalInterval As Integer
    Public CurrentDirectory As String
    Public Shared NoiseLevel As String
    Public Shared NumberOfComponents As String
    Public NoiseType As String = "TEN_SPL"
    Public SingleSignal() As Integer
    Public FrequencyDeviation As String
    ''' <summary>
    ''' Read once when an instance is created, so later changes to InitialChoice.SamplingRate do not
    ''' reach this field.
    ''' </summary>
    Public SamplingRate As String = InitialChoice.SamplingRate
    Public ExtraCounter As Integer = 0
    Public SS30 As Integer
    Public CurrentVoltage As String


    Public Shared Signal_RMS As Double
    Public cal_tone As Array
    Public Shared TrialNumber As Integer
    Public Shared TrialNumberType2 As Integer
    Public Shared TFS1_Type1_Threshold As Double
    Public Shared TFS1_Type1_SD As Double
    Public Shared TFS1_Type1_nazwa As String
    Public Shared TFS1_Type2_nazwa As String
    ''' <summary>
    ''' Sized from the shared count at construction, giving 873001 elements; Coeffs likewise gets
    ''' 513.
    ''' </summary>
    Public Noise(NumberOfNoiseSamples) As Double
    Public Coeffs(NumberOfCoefficients) As Double
    ''' <summary>
    ''' Four stimulus durations plus three inner gaps; e.g. with sig_dur_TFS1 at 0.4 this is 1.6 +
    ''' 0.15 = 1.75.
    ''' </summary>
    Public sig_dur_total As Double = 4 * sig_dur_TFS1 + 3 * InnerISI
    Public NoiseConstant As Double
    Public DoingMeasurementNow As Boolean = False
    Public ThresholdMeasurementSecondKind As Boolean = False
    Public PreviousLevel As String
    Public JPEG_Name As String
    Public NoTurnPointCounter As Integer = 0
    Public MaxNoTurnPointCounter As Integer = 2
    Public MaxK_Counter As Integer = 2
    Public Direction As String = ""
    Public SmallStep As Double = 1.25
    ''' <summary>
    ''' The square of SmallStep, 1.25 × 1.25 = 1.5625.
    ''' </summary>
    Public BigStep As Double = SmallStep * SmallStep
    Public StepStep As Double
    Public Answer As String
    Public PreviousAnswer As String = ""
    Public NumberOfCOrrectAnswers As Integer = 0
    Public TurnpointNumber As Integer = 0
    Public KeyboardActive As Boolean = False
    Public PinknoiseDuration As Double
    Public PinkNoiseLevelBellow As Double = 40
    Public TEN_Coefficients(256) As Double
    Public Shared TotalNofTurnpoints As Integer = 8
    ''' <summary>
    ''' The bound is fixed at 8 (nine slots) and does not follow later changes to
    ''' TotalNofTurnpoints.
    ''' </summary>
    Public Shared Turnpoints(8) As Double
    Public K_Counter As Integer = 0
    Public Shared DEV(100) As Double
    Public Shared DEV1(100) As Double
    Public Shared TotalNumberOfRuns As Integer = 1
    Public Shared Subject As String = "Listener"
    Public Shared FundamentalFrequency As String = "200"
    Public Shared CentreFrequency As String = CStr(2200)
    Public Shared SignalLevel As String = "60"
    Public Shared isi As String = "0.3"
    ''' <summary>
    ''' Copied from InitialChoice.sig_dur when TFS1's shared fields are first initialized, not on
    ''' each use.
    ''' </summary>
    Public Shared sig_dur_TFS1 As Double = InitialChoice.sig_dur
    Public Shared TFS1Ramp As Double = 0.02
    ''' <summary>
    ''' Evaluated once as 2 × 0.02 = 0.04; changing TFS1Ramp later leaves this value unchanged.
    ''' </summary>
    Public Shared TFS1Ramps As Double = 2 * TFS1Ramp
    Public Shared StartingDeviation As String = "100"
    Public Shared ComponentPhases As String = "R"
    Public Shared StimulusType As String = "Shaped"
    Public Shared NumberOfNoiseSamples As Integer = 873000
    Public Shared NumberOfCoefficients As Integer = 512
    Public Shared NoiseLevelPer1kERB As String = "45"
    Public Shared InnerISI As Double = 0.05
    Public Shared NoOfComponentsWithinPassband As Integer = 1
    Public Shared SharedPinkNoiseLevelBellow As Double = 40
    Public Shared TotalTrialNumberType2 As Integer = 40
    Public Shared CorrectResponcesType2 As Integer = 0
    Public Shared MaskingInOtherEar As Boolean = False
    Public Shared calrelin As Boolean = False
End Class
