' Startup form for the frequency-discrimination tools, plus the shared settings that the other
' windows read. On load (or when POCZ is called from the menu) it identifies the operating system,
' requires exactly one DirectSound output, and probes whether the card plays a 24-bit wave. It
' then reads the stored calibration values, prepares the mixer, and derives the playable level
' range from the measured voltage. OperatingSystemDetection must run first, because
' SoundCardFinding branches on the OSName it sets. The menu and label handlers open the trial
' window and lock the start controls until EnableStartingForm is called.
Option Explicit On

Imports System
Imports System.IO
Imports System.Diagnostics
Imports Microsoft.DirectX.DirectSound

Public Class MainStartup
    Public Const CR As String = vbCrLf
    Public Ear As String = "L"
    ''' <summary>
    ''' Starts out as Nothing. VB string comparison treats Nothing as equal to "", so the first call
    ''' of POCZ skips the move to the parent folder.
    ''' </summary>
    Public Shared ApplicationRootDirectory As String
    Public Shared SignalFrequency As Double
    Public SignalLevel As Double = 60.0#
    Public InitialDeviation As Double
    Public Threshold As Double
    Public ThresholdWasRun As Boolean = False
    Public FMModulationRate As Double = 2.0#
    Public Shared BaseLineFMDeviation As Double
    Public Shared MaxLineFMModulationDeviation As Double
    Public Shared FMTestowaModulacja As Double
    Public Shared ModulationRate As Double
    Public Shared CurrentDeviation As Double
    Public Shared CurrentAMDepth As Double
    Public Shared UZero As Double
    Public Shared UZeroDigital As Double
    Public Answer As String
    Public HeadphonesEmits As Double
    Public Voltage As Double
    Public Subject As String
    Public MeasuredVoltage As Double
    Public SignalFileName As String
    ''' <summary>
    ''' Instance fields initialise after Shared ones, so TotalNofTurnpoints is already 12 here. The
    ''' array therefore has 13 slots, indices 0 to 12.
    ''' </summary>
    Public Turnpoints(TotalNofTurnpoints) As Double
    Public ThresholdMeasurementPresent As Boolean = False
    Public SettingsPresent As Boolean = False
    Public PreveiewPresent As Boolean = True
    ''' <summary>
    ''' Each OutData array is declared with upper bound 1, so it holds two values at indices 0 and
    ''' 1.
    ''' </summary>
    Public OutDataL(1) As Double
    Public OutDataLTPMA(1) As Double
    Public OutDataF(1) As Double
    Public OutDataFTPMA(1) As Double
    Public SuccesfullyFinished As Boolean = False
    Public Msg As String = "Frequency discrimination: warning message"
    Public SignalInterval As Integer
    Public TrialNumber As Integer
    Public Response As Integer
    Public InitialPairs As Integer = 3
    Public Direction As String
    Public PreviousAnswer As String
    Public NumberOfCOrrectAnswers As Integer
    Public SmallStep As Double = 1.25
    Public BigStep As Double = 1.5
    Public TurnpointNumber As Integer
    Public Deviation As Double
    Public Nazwa As String
    Public KeyBoardActive As Boolean = False
    Public ExperimentType As String = "FM"
    Public Shared AMModulationRate As Double
    Public Shared AMModulationDepth As Double
    Public Shared BaseLineAMModulationDepth As Double
    Public Shared MaxLineAMModulationDepth As Double
    Public Shared AMFMPhaseShift As Double
    Public Shared MixerNumber As Integer
    Public MixerPresent As Boolean
    Public Shared MaxLevelForSine As Double
    Public Shared MinLevelForSine As Double
    Public Shared MinLevelForSine_TRUE As Double
    Public Shared MaxLevelForNoise As Double
    ''' <summary>
    ''' Default for XP-style systems. OperatingSystemDetection replaces it with the mixer path that
    ''' matches the detected system.
    ''' </summary>
    Public SystemMixer As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.System) & "\sndvol32.exe"
    Public MixerProcess As New Process
    Public Shared SoundCardResolution As Integer
    Public Shared NBCentreFrequency As Double
    Public Shared NBBandwidth As Double
    Public Shared MaxNumOfCorrectAnswers As Integer
    Public Shared MinNumOfCorrectAnswers As Integer
    Public Shared NumberOfIntervals As Integer
    Public Shared NumberOfInputArguments As Integer
    Public Shared AbsThMaxNumOfCorrectAnswers As Integer
    Public Shared AbsThMinNumOfCorrectAnswers As Integer
    Public Shared InitialLevelDifference As Double
    Public Shared CurrentLevelDifference As Double
    Public Shared InitialFrequencyDifference As Double
    Public Shared CurrentFrequencyDifference As Double
    Public Shared CommponentsNumbers() As Double
    Public Shared NumberOfPresentations As Integer
    Public Shared TestowaModulacja As Double
    Public Shared CurrentNumberOfPair As Integer
    Public Shared SteadyStateDuration As Double
    Public Shared TransitionDuration As Double
    Public Shared AMTrapezoidalModulator() As Double
    Public Shared AMSinglePeriodModulatorLength As Integer
    Public Shared FM_TrapesoidalModulator() As Double
    Public Shared FMSpacingTypeIndex As Integer
    Public Shared FMSteadyStateDuration As Double
    Public Shared FMTransitionDuration As Double
    Public Shared FMSinglePeriodModulatorLength As Integer
    Public Shared ModDisSteadyStateDuration As Double
    Public Shared ModDisTransitionDuration As Double
    Public Shared TempDirectory As String
    Public Shared HeadphonesLevelCorrection As Double
    Public Shared RESP() As Double
    Public Shared ARITH_RES() As Double

    ''' <summary>
    ''' 1/√2 ≈ 0.7071 is the RMS of a sine with peak 1. It turns a full-scale digital sine into an
    ''' RMS value when UZeroDigital is derived.
    ''' </summary>
    Public Shared OneOverSqrtTwo As Double = 1 / Math.Sqrt(2) : Public Shared CalibrationToneRMS As Double = 1 / Math.Sqrt(2)
    ''' <summary>
    ''' The _MS values are computed once, from the values to their left on this line: 1.0 s gives
    ''' 1000 ms and 0.3 s gives 300 ms. Changing SignalDuration or isi later does not update them.
    ''' </summary>
    Public Shared SamplingRate As Integer = 48000 : Public Shared SignalDuration As Double = 1.0# : Public Shared SignalDuration_MS As Double = SignalDuration * 1000 : Public Shared isi As Double = 0.3 : Public Shared isi_MS As Double = isi * 1000
    Public Shared FMDeviationsPsychometric(5) As Double
    Public Shared FMDDFinalRes(5, 4) As Double
    Public Shared InputFileID As String = ""

    ''' <summary>
    ''' This count must be initialised before the next three arrays, because Shared initialisers run
    ''' in textual order and the arrays take their size from it. A value of 5 gives five slots,
    ''' indices 0 to 4.
    ''' </summary>
    Public Shared RiseDecayTime As Double = 0.02 : Public Shared NumberOfDifferentAMandFMDepths As Integer = 5
    ''' <summary>
    ''' The form's Load handler fills these five slots with the strings "1.0" to "3.0" in steps of
    ''' 0.5.
    ''' </summary>
    Public Shared PredefinedDPrimes(NumberOfDifferentAMandFMDepths - 1) As String
    Public Shared AMDepthsForDprime(NumberOfDifferentAMandFMDepths - 1) As Double
    Public Shared FMDepthsForDprime(NumberOfDifferentAMandFMDepths - 1) As Double
    Public Shared TotalNofTurnpoints As Integer = 12
    Public Shared Res(8) As Double


    Public Shared AMDepthsPsychometric(5) As Double
    Public Shared AMDepthCurrent As Double = 0.0#
    Public Shared OSName As String = "" : Public Shared OperatingSystemFullName As String = "" : Public Shared OperatingSystemPlatform As String = "" : Public Shared OperatingSystemVersion As String = ""
    Public Shared SoundCardName As String = "" : Public Shared SoundCardSecretCode As String = ""
    Public Shared Method As String = "2 AFC" : Public Shared Procedure As String = "2d1u" : Public Shared AbsThMethod As String = "2 AFC" : Public Shared AbsThProcedure As String = "2d1u"
    Public Shared ThreeAFC As Boolean = False

    Public Shared NumberOFCOmponents As Integer = 1 : Public Shared SignalLevelRoving As Double = 6.0#
    Public Shared FrequencyRoving As Double = 0.1   ' in octaves
    Public Shared ModulationTrialSetupPresent As Boolean = False
    Public Shared IntensityDiscriminationTrialSetupPresent As Boolean = False
    Public Shared FrequencyDiscriminationTrialSetupPresent As Boolean = False
    Public Shared AMDepthDiscriminationTrialSetupPresent As Boolean = False
    Public Shared FMDepthDiscriminationTrialSetupPresent As Boolean = False
    Public Shared ModulationTypeDiscriminationTrialSetupPresent As Boolean = False
    Public Shared ComponentsPhasesIndex As Integer = 0
    Structure NamesAndGainsInMixer
        Public Name As String : Public ControlType As Integer : Public Value As Integer : Public Gain As Integer : Public Mute As Boolean
    End Structure
    ''' <summary>
    ''' Upper bound 25 gives 26 mixer entries.
    ''' </summary>
    Public Shared NNGG(25) As NamesAndGainsInMixer
    Public Shared MaskerLevelForHC As Double = 50.0#           '   used in PsychometricFunctionsSinusoids class
    Public Shared HotComponentNumber As Integer = 2
    Public Shared HarmonicDataValidationVariable As Boolean = False     '   used in PsychometricFunctionsSinusoids class
    Public Shared LevelRandomizationtypeIndex As Integer = 0
    Public Shared FrequencyShiftDirectionIndex As Integer = 0
    Public Shared MaskerTypeIndex As Integer = 0
    Public Shared LevelRandomizationIndex As Integer = 0
    ''' <summary>
    ''' Upper bound 1, so this holds the order of two signals.
    ''' </summary>
    Public Shared SignalsOrder(1) As Integer
    Public Shared OrderOfPresentation As Integer = 0
    Public Shared NumberOfPairs As Integer = 0
    Public Shared ModulatorStartingPhases As Integer = 0   '  used in PsychometricFunctionsAM/FM/MMClass class
    Public Shared AMDDFinalRes(5, 4) As Double      ' used in PsychometricFunctionsAM/FM/MMClass class as well as in AMDepDiscrimination class
    Public Shared AMSpacingType As String = "LIN" : Public Shared AMSpacingTypeIndex As Integer = 0
    ''' <summary>
    ''' Upper bound 1000 gives 1001 samples.
    ''' </summary>
    Public Shared FMSpacingType As String = "LIN" : Public Shared FMTrapezoidalModulation(1000) As Double
    Public Shared DataHasBeenSaved As Boolean = False
    ''' <summary>
    ''' Prepares the FreqDiscrimination working folder and then runs the same device and level setup
    ''' as the Load handler. Unlike Load, it reads the calibration files from TempDirectory rather
    ''' than the current folder.
    ''' </summary>
    Public Sub POCZ()
        ' A second start (the setup reopened from the menu) begins again from the folder above.
        If ApplicationRootDirectory <> "" Then Directory.SetCurrentDirectory(Directory.GetParent(ApplicationRootDirectory).FullName)
        ' Each call ends with both the process current directory and ApplicationRootDirectory
        ' pointing at the FreqDiscrimination subfolder. That subfolder is created on first use.
        ApplicationRootDirectory = Directory.GetCurrentDirectory()
        If (Not (Directory.Exists("FreqDiscrimination"))) Then
            Directory.CreateDirectory("FreqDiscrimination")
        End If
        Directory.SetCurrentDirectory("FreqDiscrimination")
        ApplicationRootDirectory = Directory.GetCurrentDirectory()
        ' TempDirectory holds calib.txt, voltage.txt, Headphones.txt, the 24-bit probe wave and
        ' Resolution.txt. It is chosen from the computer name and the first 17 characters of the
        ' upper-cased current path, with the public folder as the fallback in both branches.
        If My.Computer.Name.ToUpper = "LAPTOP64" Then
            If Strings.Left(Directory.GetCurrentDirectory.ToUpper, 17) = "C:\USERS\CALRELIN" Then                       '   temporary, for my laptop
                TempDirectory = "C:\Users\Zenlenix\Documents\Visual Studio 2010\Projects\Psychoacoustics\PSYCHO\Psycho\bin\Debug" '   temporary, for my laptop
            Else
                TempDirectory = "C:\Users\Public\PSYCHOACOUSTICS"
            End If
        Else
            If Strings.Left(Directory.GetCurrentDirectory.ToUpper, 17) = "C:\USERS\CALRELIN" Then                       '   temporary, for my laptop
                TempDirectory = "C:\Users\Calrelin\Documents\Visual Studio 2010\Projects\Psychoacoustics\Psychoacoustics\Psycho\bin\Debug" '   temporary, for my laptop
            Else
                TempDirectory = "C:\Users\Public\PSYCHOACOUSTICS"
            End If
        End If
        ' A non-empty PSYCHOACOUSTICS environment variable overrides every choice above.
        If Environment.GetEnvironmentVariable("PSYCHOACOUSTICS") <> "" Then TempDirectory = Environment.GetEnvironmentVariable("PSYCHOACOUSTICS")
        DalroLix.DecimalPointShapeChange()

        OperatingSystemDetection()
        ' OSName stays empty when no known system was matched; OperatingSystemDetection has
        ' already shown its message in that case.
        If OSName = "" Then Exit Sub
        DalroLix.TurnOffSystemSounds()
        ' The adapter check comes before the resolution probe, and both come before the
        ' calibration reads. When no single usable adapter is found, only Application.Exit is
        ' reached.
        If SoundCardFinding() Then
            Sound_Card_Resolution_Check_Up()     '   check the resolution of the sound card (16/24 bit)
            If mixerGetNumDevs() > 0 Then MixerPresent = True
            ' Each file holds one number, parsed with CDbl. A missing file leaves the field at its
            ' previous value, which is 0 on a fresh form.
            If File.Exists(TempDirectory & "\calib.txt") Then
                Dim SaveCALIB = File.ReadAllText(TempDirectory & "\calib.txt")
                MeasuredVoltage = CDbl(SaveCALIB)
            End If
            If File.Exists(TempDirectory & "\voltage.txt") Then
                Dim SaveVOLTAGE = File.ReadAllText(TempDirectory & "\voltage.txt")
                Voltage = CDbl(SaveVOLTAGE)
            End If
            If File.Exists(TempDirectory & "\Headphones.txt") Then
                Dim SaveHeadphones = File.ReadAllText(TempDirectory & "\Headphones.txt")  ' the Headphone.txt file stores answer about which headphones are you using; they have to be calibrated every time....
                HeadphonesEmits = CDbl(SaveHeadphones)
            End If

            ' Only this instance's CalcUZero and LevelCalc are used below. The form's own
            ' LevelCalc is not called here.
            Dim olFunction As New DalroLix
            If mixerGetNumDevs() > 0 Then
                ' MixerNumber 0 selects the first mixer. RestoreVolumeSettings later uses this
                ' shared index.
                MixerNumber = 0
                MixerPresent = True
                ' InitializeMixerSection runs before the two Check calls on the same object.
                Dim STARTY As New GetMixerReady
                STARTY.InitializeMixerSection()
                STARTY.CheckGainsAndSaveThem()
                STARTY.CheckMutesAndSaveThem()
            Else
                MsgBox("It seems that there is no sound card in this computer.  " & vbCrLf & "Application will be terminated")
                Application.Exit()
            End If

            '   Set the UZeroDigital, MaxLevelForSine, MaxLevelForSine, MaxLevelForNoise parameters
            olFunction.CalcUZero()
            ' LevelCalc returns 20·log10(voltage / UZero), and Floor rounds it down to whole dB.
            ' For example, a ratio of 1000 gives 60 dB. If calib.txt was missing, MeasuredVoltage
            ' is 0 and the log is negative infinity, so every level derived below is infinite as
            ' well.
            MaxLevelForSine = Math.Floor(olFunction.LevelCalc(MeasuredVoltage))
            ' The floor of the range depends on the probed resolution. With a maximum of 60 dB, a
            ' 24-bit card gets 60 − 100 = −40 and 60 − 138 = −78. A 16-bit card gets 60 − 90 = −30
            ' and 60 − 96 = −36.
            If SoundCardResolution = 24 Then
                MinLevelForSine = MaxLevelForSine - 100.0# : MinLevelForSine_TRUE = MaxLevelForSine - 138.0#
            Else
                MinLevelForSine = MaxLevelForSine - 90.0# : MinLevelForSine_TRUE = MaxLevelForSine - 96.0#
            End If
            ' Noise is capped 12 dB below the sine maximum. UZeroDigital is the digital RMS that
            ' corresponds to 0 dB. At a 60 dB maximum it is 0.7071 × 10^−3 ≈ 0.000707, so a
            ' full-scale sine lands exactly on MaxLevelForSine.
            MaxLevelForNoise = MaxLevelForSine - 12.0# : UZeroDigital = OneOverSqrtTwo * (10 ^ (-MaxLevelForSine / 20))
        Else
            Application.Exit()
        End If

    End Sub
    ''' <summary>
    ''' Form start: same device and level setup as POCZ, but it works in the process's current
    ''' folder and also parses the optional absolute-threshold command-line arguments.
    ''' </summary>
    Public Sub SWPTC_MAIN_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ApplicationRootDirectory = Directory.GetCurrentDirectory()
        DalroLix.DecimalPointShapeChange()

        OperatingSystemDetection()
        If OSName = "" Then Exit Sub
        DalroLix.TurnOffSystemSounds()

        PredefinedDPrimes(0) = "1.0" : PredefinedDPrimes(1) = "1.5" : PredefinedDPrimes(2) = "2.0" : PredefinedDPrimes(3) = "2.5" : PredefinedDPrimes(4) = "3.0"
        Me.Text = "Modulation thresholds;  Intensity discrimination;  Frequency discrimination; AM depth discrimination"

        NumberOfInputArguments = My.Application.CommandLineArgs.Count
        ' With two or more arguments, the first selects 2 AFC or 3 AFC, and the second selects the
        ' 2d1u or 3d1u rule for the absolute-threshold section.
        If NumberOfInputArguments >= 2 Then
            Try
                ' An argument other than "2" or "3" runs a conversion that raises an exception.
                ' The Catch then shows the usage text and asks the application to exit.
                If My.Application.CommandLineArgs(0) <> "2" And My.Application.CommandLineArgs(0) <> "3" Then Dim XAM As Double = Convert.ToDouble("")
                If My.Application.CommandLineArgs(1) <> "2" And My.Application.CommandLineArgs(1) <> "3" Then Dim Y As Double = Convert.ToDouble("")
            Catch ex As Exception
                MsgBox("Wrong command line input argument; it shold be: 'MODIDFD_AMC.exe X Y'" & vbCrLf & "where X (= 2 or 3) referes to 2AFC or 3AFC method respectively while" & vbCrLf & "Y (= 2 or 3) referes to 2d1u or 3d1u adptive procedure respectively" & vbCrLf & "in ABSOLUTE THRESHOLD MEASUREMENT section of this software ONLY" & vbCrLf & " This application will be terminated now. Start it again", , Msg)
                Application.Exit()
            End Try

            ' Example: arguments "3 2" give AbsThMethod "3 AFC", AbsThProcedure "2d1u" and
            ' AbsThMaxNumOfCorrectAnswers 2.
            If My.Application.CommandLineArgs(0) = "2" Then AbsThMethod = "2 AFC"
            If My.Application.CommandLineArgs(0) = "3" Then AbsThMethod = "3 AFC"
            ' In a single-line If, every colon-separated statement after Then is conditional, so
            ' both assignments depend on the test.
            If My.Application.CommandLineArgs(1) = "2" Then AbsThProcedure = "2d1u" : AbsThMaxNumOfCorrectAnswers = 2
            If My.Application.CommandLineArgs(1) = "3" Then AbsThMaxNumOfCorrectAnswers = 3 : AbsThProcedure = "3d1u"
            ' This flag is set whenever two or more arguments are given, including "2 2".
            ThreeAFC = True

        End If

        ' A third argument switches the title to diagnostic mode and echoes the parsed settings
        ' together with that argument.
        If NumberOfInputArguments > 2 Then
            Me.Text = "FM / AM detection thresholds:    DIAGNOSTIC MODE"
            Dim XMessage As String = "                     NumberOfInputArguments = " & NumberOfInputArguments.ToString & vbCrLf & "       Absolut threshold measurement Method = " & AbsThMethod & vbCrLf & "Absolut threshold measurement Decision Role = " & AbsThProcedure & vbCrLf & "                      Running software mode = " & My.Application.CommandLineArgs(2)
            MsgBox(XMessage)
        End If
        If SoundCardFinding() Then
            Sound_Card_Resolution_Check_Up()     '   check the resolution of the sound card (16/24 bit)
            If mixerGetNumDevs() > 0 Then MixerPresent = True
            ' In this path the calibration files come from the current directory, not
            ' TempDirectory.
            If File.Exists(Directory.GetCurrentDirectory() & "\calib.txt") Then
                Dim SaveCALIB = File.ReadAllText(Directory.GetCurrentDirectory() & "\calib.txt")
                MeasuredVoltage = CDbl(SaveCALIB)
            End If
            If File.Exists(Directory.GetCurrentDirectory() & "\voltage.txt") Then
                Dim SaveVOLTAGE = File.ReadAllText(Directory.GetCurrentDirectory() & "\voltage.txt")
                Voltage = CDbl(SaveVOLTAGE)
            End If
            If File.Exists(Directory.GetCurrentDirectory() & "\Headphones.txt") Then
                Dim SaveHeadphones = File.ReadAllText(Directory.GetCurrentDirectory() & "\Headphones.txt")  ' the Headphone.txt file stores answer about which headphones are you using; they have to be calibrated every time....
                HeadphonesEmits = CDbl(SaveHeadphones)
            End If

            Dim olFunction As New DalroLix
            If mixerGetNumDevs() > 0 Then
                MixerNumber = 0
                MixerPresent = True
                Dim STARTY As New GetMixerReady
                STARTY.InitializeMixerSection()
                STARTY.CheckGainsAndSaveThem()
                STARTY.CheckMutesAndSaveThem()
            Else
                MsgBox("It seems that there is no sound card in this computer.  " & vbCrLf & "Application will be terminated", , Msg)
                Application.Exit()
            End If

            '   Set the UZeroDigital, MaxLevelForSine, MaxLevelForSine, MaxLevelForNoise parameters
            olFunction.CalcUZero()
            ' As in POCZ, MaxLevelForSine is floored.
            MaxLevelForSine = Math.Floor(LevelCalc(MeasuredVoltage))
            If SoundCardResolution = 24 Then
                MinLevelForSine = MaxLevelForSine - 100.0# : MinLevelForSine_TRUE = MaxLevelForSine - 138.0#
            Else
                MinLevelForSine = MaxLevelForSine - 90.0# : MinLevelForSine_TRUE = MaxLevelForSine - 96.0#
            End If
            MaxLevelForNoise = MaxLevelForSine - 12.0# : UZeroDigital = OneOverSqrtTwo * (10 ^ (-MaxLevelForSine / 20))
        Else
            Application.Exit()
        End If
    End Sub
    Private Sub QUITToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QUITToolStripMenuItem.Click
        Application.Exit()
    End Sub
    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        AboutBox1.Visible = True
        AboutBox1.LabelVersion.Text = Application.ProductName + "   ver. " + Application.ProductVersion
        AboutBox1.LabelCopyright.Text = "Copyright"
        ' The current month and year are joined with a slash, with no zero padding.
        AboutBox1.LabelCompanyName.Text = Convert.ToString(DateTime.Now.Month.ToString) & "/" & Convert.ToString(DateTime.Now.Year)
        AboutBox1.TextBoxDescription.Text = "This is a program for measuring  AM, FM or MM detection threshold as well as intensity" & vbCrLf & "and/or frequency discrimination threshold for sinusoids and different bands of noise carrier." & vbCrLf & "It may be also used for the determination of AM and FM psychometric functions" & vbCrLf & vbCrLf & "           " & vbCrLf & " For WIN XP, 7, 8, 8.1 and 10. 16/24-bit soud card"
    End Sub
    ''' <summary>
    ''' Converts a voltage to decibels relative to the shared UZero. UZero must be set and non-zero
    ''' before the call, otherwise the result is infinite or not a number.
    ''' </summary>
    Public Function LevelCalc(ByVal ZZZ As Double) As Double
        LevelCalc = 20 * Math.Log10(ZZZ / UZero)
    End Function
    ''' <summary>
    ''' Sets the OS text fields, maps the third space-separated word of the full OS name to OSName,
    ''' and picks the matching mixer executable path. The name must contain at least three words,
    ''' because the third word is indexed directly.
    ''' </summary>
    Public Sub OperatingSystemDetection()
        OperatingSystemFullName = My.Computer.Info.OSFullName : OperatingSystemPlatform = My.Computer.Info.OSPlatform
        OperatingSystemVersion = My.Computer.Info.OSVersion

        Dim SeparatorCharacter As Char = " "
        Dim OSWords = OperatingSystemFullName.Split(SeparatorCharacter)
        ' This host (Mono on Unix) is taken as Windows 10, with the sndvol stand-in as its mixer.
        If OperatingSystemFullName = "Unix" Then OSWords = "Unix Windows 10".Split(SeparatorCharacter)
        Dim OS As String = ""
        Dim I As Integer
        Dim Word As String = OSWords(2)
        ' A third word longer than five characters is cut to its first five before matching. The
        ' other cases are short words such as "XP", "7" or "10" taken from a name like "Microsoft
        ' Windows 10 Pro".
        If OSWords(2).Length > 5 Then
            For I = 0 To 4
                OS = OS & Word(I)
            Next
            OSWords(2) = OS
        End If
        Select Case OSWords(2)
            Case "Vista"
                OSName = "WIN-VISTA"
                SystemMixer = System.Environment.GetFolderPath(System.Environment.SpecialFolder.System) & "\sndvol.exe"
            Case "7"
                OSName = "WIN7"
                SystemMixer = System.Environment.GetFolderPath(System.Environment.SpecialFolder.System) & "\sndvol.exe"
            Case "XP"
                OSName = "WINXP"

                SystemMixer = System.Environment.GetFolderPath(System.Environment.SpecialFolder.System) & "\sndvol32.exe"
            Case "2000"
                OSName = "WIN2000"
                SystemMixer = System.Environment.GetFolderPath(System.Environment.SpecialFolder.System) & "\sndvol32.exe"
            Case "8"
                OSName = "WINDOWS 8"
                SystemMixer = System.Environment.GetFolderPath(System.Environment.SpecialFolder.System) & "\sndvol.exe"
            Case "8.1"
                OSName = "WIN8.1"
                SystemMixer = System.Environment.GetFolderPath(System.Environment.SpecialFolder.System) & "\sndvol.exe"
            Case "10"
                OSName = "WINDOWS 10"
                SystemMixer = System.Environment.GetFolderPath(System.Environment.SpecialFolder.System) & "\sndvol.exe"
            Case "11"
                OSName = "WINDOWS 11"
                SystemMixer = System.Environment.GetFolderPath(System.Environment.SpecialFolder.System) & "\sndvol.exe"
        End Select
        If OperatingSystemFullName = "Unix" Then SystemMixer = My.Application.Info.DirectoryPath & "\sndvol.exe"
        ' No Case matched, so OSName keeps its earlier value. That value is empty on a first run,
        ' which makes both callers stop right after this method.
        If OSName <> "WIN-VISTA" And OSName <> "WIN7" And OSName <> "WINXP" And OSName <> "WIN2000" And OSName <> "WINDOWS 8" And OSName <> "WIN8.1" And OSName <> "WINDOWS 10" And OSName <> "WINDOWS 11" Then
            Dim LLL As String = Me.ProductName & " software, version  " & Me.ProductVersion
            MsgBox(LLL & ", has not been compiled for " & OperatingSystemFullName & ". " & vbCrLf & "You may use it with Win 10, Win 8.1, Win 8, Win 7, Win XP or Wind 2000. " & vbCrLf & "Application will exit now.", , Msg)
            Me.Close()
            Application.Exit()
        End If
    End Sub
    ''' <summary>
    ''' Returns True only when exactly one output device can be used. Entry 0 of the DirectSound
    ''' device collection is never selected, so the usable adapters start at index 1.
    ''' </summary>
    Private Function SoundCardFinding() As Boolean
        Dim SoundDevices As DevicesCollection = New DevicesCollection()
        Dim SCList As String = ""
        Dim I As Integer
        SoundCardFinding = False            '  this function checks for the existence of the sound adapter (sound card)
        ' More than two entries means more than one real output. On Vista and later this is
        ' refused with a message, while XP and 2000 fall through to the next check.
        If SoundDevices.Count > 2 Then
            For I = 1 To SoundDevices.Count - 1
                SCList = SCList & I.ToString & ". " & SoundDevices(I).Description & vbCrLf
                Console.WriteLine(SoundDevices(I).DriverGuid.ToString & vbCrLf & SoundDevices(I).Description)
            Next
            If OSName = "WIN7" Or OSName = "WIN-VISTA" Or OSName = "WINDOWS 8" Or OSName = "WIN8.1" Or OSName = "WINDOWS 10" Or OSName = "WINDOWS 11" Then
                MsgBox("There is more than one active sound adapter (or output line) in this system." & vbCrLf & "To use MODIDFD only one sound card output should be active in your computer." & vbCrLf & "Go to Control panel > Sounds > Playback  and turn off all unused devices." & vbCrLf & "This application will be closed now.", , Msg)
                SoundCardFinding = False
            End If
        End If

        ' On XP or 2000 with several outputs, the first real adapter at index 1 is taken and the
        ' result is True. On any other OS name the result stays False.
        If SoundDevices.Count > 2 Then
            If OSName = "WINXP" Or OSName = "WIN2000" Then
                MsgBox("There are " & CStr(SoundDevices.Count - 1) & " sound cards in the system" & vbCrLf & "The " & SoundDevices(1).Description & " will be used", , Msg)
                SoundCardName = SoundDevices(1).Description
                SoundCardSecretCode = SoundDevices(1).DriverGuid.ToString
                SoundCardFinding = True
            End If
        End If
        ' One entry means no real output is present.
        If SoundDevices.Count = 1 Then
            MsgBox("The mixer of your sound card has not been detected," + vbCrLf + "or, in case of an internal sound card, headphones" + vbCrLf + "are not plugged in. Connect headphones and try again. ", , Msg)
            SoundCardFinding = False
        End If
        ' The normal case: one entry plus one real adapter, which is recorded by description and
        ' driver GUID.
        If SoundDevices.Count = 2 Then
            SoundCardName = SoundDevices(1).Description
            SoundCardSecretCode = SoundDevices(1).DriverGuid.ToString
            SoundCardFinding = True
        End If
    End Function
    ''' <summary>
    ''' Decides between 24-bit and 16-bit by trying to load and play sound_24bit.wav from
    ''' TempDirectory. Any exception, including a missing file, yields 16. The result is also
    ''' written to Resolution.txt.
    ''' </summary>
    Public Sub Sound_Card_Resolution_Check_Up()    '   checks the bit resoltion of the sound adapter
        Dim SoundDevice As Device = New Device()
        Dim BUF As BufferDescription
        Dim SecBuffer1 As SecondaryBuffer = Nothing
        ' The cooperative level needs this form's window handle, so the probe can only run once
        ' the form has a handle.
        SoundDevice.SetCooperativeLevel(Handle, CooperativeLevel.Priority)
        BUF = New Microsoft.DirectX.DirectSound.BufferDescription
        BUF.ControlPositionNotify = True : BUF.ControlVolume = True : BUF.CanGetCurrentPosition = True
        Try
            SecBuffer1 = New Microsoft.DirectX.DirectSound.SecondaryBuffer(TempDirectory & "\sound_24bit.wav", BUF, SoundDevice)
            ' DirectSound volume is an attenuation in hundredths of a dB, so −9999 plays the probe
            ' at about −100 dB.
            SecBuffer1.Volume = -9999
            If SecBuffer1 IsNot Nothing Then SecBuffer1.Play(0, BufferPlayFlags.Default)
            ' Slot 1 is never filled, so Resolution.txt gets the number followed by an empty line.
            Dim WriteData(1) As String
            WriteData(0) = "24" : SoundCardResolution = 24
            IO.File.WriteAllLines(TempDirectory & "\Resolution.txt", WriteData)
        Catch
            Dim WriteData(1) As String
            WriteData(0) = "16" : SoundCardResolution = 16
            IO.File.WriteAllLines(TempDirectory & "\Resolution.txt", WriteData)
        Finally
            ' The Finally block releases the buffer and the device whether or not the probe threw.
            If SecBuffer1 IsNot Nothing Then SecBuffer1.Dispose()
            SoundDevice.Dispose()
        End Try

    End Sub
    ''' <summary>
    ''' Reapplies two stored slider values from VOL_SLIDERS.TXT in ApplicationRootDirectory, then
    ''' unmutes control 4 on the current mixer. It returns True only when the file exists and a
    ''' mixer is present. The file needs at least two integer lines.
    ''' </summary>
    Public Function RestoreVolumeSettings() As Boolean
        Dim FileName As String = ApplicationRootDirectory & "\VOL_SLIDERS.TXT"
        If File.Exists(FileName) Then
            Dim VolSliders() As String = File.ReadAllLines(FileName)
            If mixerGetNumDevs() > 0 Then
                MixerPresent = True
                SetOutVolume(MixerNumber, 4, Convert.ToInt32(VolSliders(0)))
                SetOutVolume(MixerNumber, 4104, Convert.ToInt32(VolSliders(1)))
                SetOutLineUnMute(MixerNumber, 4)
                MixerPresent = True
                Return True
            Else
                MsgBox("It seems that there is no sound card in this computer.  " & vbCrLf & "Application will be terminated", , Msg)
                MixerPresent = False
                Return False
            End If
        Else
            MsgBox("Can't find VOL_SLIDERS file. Run settings  to calibrate your system.", , Msg)
            MixerPresent = False
            Return False
        End If
    End Function
    ''' <summary>
    ''' Same steps as RestoreVolumeSettings. The difference is that a missing file returns False
    ''' silently instead of showing a message.
    ''' </summary>
    Public Function RestoreVolumeSettings_LimitedForWin7() As Boolean
        Dim FileName As String = ApplicationRootDirectory & "\VOL_SLIDERS.TXT"
        If File.Exists(FileName) Then
            Dim VolSliders() As String = File.ReadAllLines(FileName)
            If mixerGetNumDevs() > 0 Then
                MixerPresent = True
                SetOutVolume(MixerNumber, 4, Convert.ToInt32(VolSliders(0)))
                SetOutVolume(MixerNumber, 4104, Convert.ToInt32(VolSliders(1)))
                SetOutLineUnMute(MixerNumber, 4)
                MixerPresent = True
                Return True
            Else
                MsgBox("It seems that there is no sound card in this computer.  " & vbCrLf & "Application will be terminated", , Msg)
                MixerPresent = False
                Return False
            End If
        Else
            MixerPresent = False
            Return False
        End If
    End Function

    ''' <summary>
    ''' The menu path opens the trial window but does not set InputFileID or the setup-present flag;
    ''' the label path below does both.
    ''' </summary>
    Private Sub FrequencyDiscriminationToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FrequencyDiscriminationToolStripMenuItem.Click
        FrequencyDiscriminationTrial.Show()
        DisableStartingForm()
    End Sub

    Private Sub FrequencyDiscriminationLabel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FrequencyDiscriminationLabel.Click
        DisableStartingForm()
        FrequencyDiscriminationTrial.Show() : InputFileID = "#000003"
        FrequencyDiscriminationTrialSetupPresent = True
    End Sub
    ''' <summary>
    ''' Locks all twelve start controls, menu items and labels, so that only one test window is
    ''' started at a time.
    ''' </summary>
    Public Sub DisableStartingForm()
        AbsoluteThresholdDeterminationLabel.Enabled = False : ThresholdToolStripMenuItem.Enabled = False
        IntensityDiscriminationToolStripMenuItem.Enabled = False : FrequencyDiscriminationToolStripMenuItem.Enabled = False
        ModulationTrialToolStripMenuItem.Enabled = False : SettingsToolStripMenuItem.Enabled = False

        ModulationTrialLabel.Enabled = False : IntensityDiscriminationLabel.Enabled = False
        FrequencyDiscriminationLabel.Enabled = False : AMDepthDiscrminationLabel.Enabled = False
        FMDepthDiscriminationLabel.Enabled = False : ModulationTypeDiscriminationLabel.Enabled = False

    End Sub
    ''' <summary>
    ''' Re-enables exactly the twelve controls that DisableStartingForm turns off.
    ''' </summary>
    Public Sub EnableStartingForm()
        IntensityDiscriminationToolStripMenuItem.Enabled = True : FrequencyDiscriminationToolStripMenuItem.Enabled = True
        ModulationTrialToolStripMenuItem.Enabled = True : SettingsToolStripMenuItem.Enabled = True : ThresholdToolStripMenuItem.Enabled = True

        AbsoluteThresholdDeterminationLabel.Enabled = True : ModulationTrialLabel.Enabled = True : IntensityDiscriminationLabel.Enabled = True
        FrequencyDiscriminationLabel.Enabled = True : AMDepthDiscrminationLabel.Enabled = True
        FMDepthDiscriminationLabel.Enabled = True : ModulationTypeDiscriminationLabel.Enabled = True
    End Sub
    ''' <summary>
    ''' Writes two example input files, Input_data\SineExample\SineExample.in and
    ''' Input_data\NoiseExample\NoiseExample.in, under ApplicationRootDirectory. It changes the
    ''' process-wide current directory along the way and restores it after each file.
    ''' </summary>
    Public Sub InputFileCreation()
        ' Only slots 0 to 18 are filled, so WriteAllLines also writes 13 trailing empty lines for
        ' slots 19 to 31.
        Dim TestName As String, FileName As String, WriteData(31) As String
        'Create a Sine Input file
        TestName = "SineExample" : FileName = "SineExample.in"
        Directory.SetCurrentDirectory(ApplicationRootDirectory)
        If (Not (Directory.Exists("Input_data"))) Then : Directory.CreateDirectory("Input_data") : End If
        Directory.SetCurrentDirectory("Input_data")
        If (Not (Directory.Exists(TestName))) Then : Directory.CreateDirectory(TestName) : End If
        Directory.SetCurrentDirectory(TestName)
        WriteData(0) = " Input data for frequency discrimination software"
        WriteData(1) = "SS"     '   2 letters can be used, SS meand sinusoids, NB means noise which is the same as DD
        WriteData(2) = "48000"
        WriteData(3) = TestName
        WriteData(4) = "L"
        WriteData(5) = "1000"      '  sinusoid 1
        WriteData(6) = "65"
        WriteData(7) = "1"         '   sinusoid 2 here, but starting 3 CAN BE MORE SINUSOIDS
        WriteData(8) = "0"
        WriteData(9) = "400"
        WriteData(10) = "300"
        WriteData(11) = "0"
        WriteData(12) = "200"
        WriteData(13) = "-------"
        WriteData(14) = "-------"
        WriteData(15) = "2 AFC"
        WriteData(16) = "2d1u"
        WriteData(17) = "0"           '   1 means that they have been already measured
        WriteData(18) = "20"        '   THIS IS NUMBER OF REVERSALS USED TO DETERMINE THE ABSOLUTE THRESHOLDS
        ' Writing over a read-only file throws, so the attribute is cleared first and set back to
        ' ReadOnly after writing.
        If File.Exists(FileName) = True Then File.SetAttributes(FileName, FileAttributes.Normal)
        File.WriteAllLines(FileName, WriteData)
        File.SetAttributes(FileName, FileAttributes.ReadOnly)
        Directory.SetCurrentDirectory(ApplicationRootDirectory)

        'Create a Noise Input file
        TestName = "NoiseExample" : FileName = "NoiseExample.in"
        If (Not (Directory.Exists("Input_data"))) Then : Directory.CreateDirectory("Input_data") : End If
        Directory.SetCurrentDirectory("Input_data")
        If (Not (Directory.Exists(TestName))) Then : Directory.CreateDirectory(TestName) : End If
        Directory.SetCurrentDirectory(TestName)
        ' The array is reused from the sine file, and slots 0 to 18 are all overwritten, so
        ' nothing carries over. The noise file differs in its type code, ear, first frequency, and
        ' the two values in slots 13 and 14.
        WriteData(0) = "Input data for frequency discrimination software" : WriteData(1) = "NB" : WriteData(2) = "48000"
        WriteData(3) = TestName : WriteData(4) = "R" : WriteData(5) = "1001"
        WriteData(6) = "65" : WriteData(7) = "1" : WriteData(8) = "0" : WriteData(9) = "400"
        WriteData(10) = "300" : WriteData(11) = "0" : WriteData(12) = "200" : WriteData(13) = "500"
        WriteData(14) = "60" : WriteData(15) = "2 AFC" : WriteData(16) = "2d1u"
        WriteData(17) = "0" : WriteData(18) = "20"        '   THIS IS NUMBER OF REVERSALS USED TO DETERMINE THE ABSOLUTE THRESHOLDS
        If File.Exists(FileName) = True Then File.SetAttributes(FileName, FileAttributes.Normal)
        File.WriteAllLines(FileName, WriteData)
        File.SetAttributes(FileName, FileAttributes.ReadOnly)
        Directory.SetCurrentDirectory(ApplicationRootDirectory)


    End Sub

End Class
