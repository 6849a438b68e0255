' Starts the psychoacoustics suite and then launches its experiment programs. At load it fixes the
' working directory, recognises the Windows version, requires a single sound output, probes
' whether the card can play a 24-bit file, reads the calibration files and prepares the mixer,
' then derives the level limits from the measured voltage. Most experiment labels hide this form,
' start a separate executable from ApplicationRootDirectory and poll HasExited until that program
' ends, then re-enable the launchers. The combo-box selections start programs only once START is
' nonzero, and START is set by hover handlers and launches. Because of that, the index reset done
' at load starts nothing. The Shared fields hold the calibration and level values computed at
' load, together with experiment parameters kept as class-wide state.
Imports System.IO
Imports System.Security.Permissions
Imports Microsoft.DirectX.DirectSound
Imports System.Text


''' <summary>
''' Other forms reach the Shared members as PSYCHOACOUSTICS_Main.&lt;name&gt;, with one value per
''' process. The few instance fields, such as Threshold, Answer and MixerPresent, belong to one
''' particular form object.
''' </summary>
Public Class PSYCHOACOUSTICS_Main

    ''' <summary>
    ''' These two fields are typed Object. The TFS combo handler writes the private Integer
    ''' TFSSelectedIndex, which has a different spelling. The SWPTC handler sets SWPTCSelectedIndex
    ''' to 0. TFSSelctedIndex is not touched in this form.
    ''' </summary>
    Public Shared SWPTCSelectedIndex, TFSSelctedIndex As Object

    Public Structure ActiveMixeLineStructuteWin7
        Dim LineIndex As Integer
        Dim LineName As String
        Dim LineMasterVolume As Double

    End Structure

    Public Structure NamesAndGainsInMixer '  in mixer values names and gains of signals going to head phones
        Dim Name As String
        Dim ControlType As Integer
        Dim Value As Integer
        Dim Gain As Integer
        Dim Mute As Boolean
    End Structure

    ''' <summary>
    ''' A VB array bound is the upper index, so this holds 26 structures, indexes 0 to 25.
    ''' </summary>
    Public Shared NNGG(25) As NamesAndGainsInMixer

    Public Shared MyScreen() As Screen
    Public Shared LowerBandwidthPSD As Double
    Public Shared UpperBandwidthPSD As Double
    Public Shared Subject As String
    Public Shared LowerG As Double
    Public Shared UpperG As Double
    Public Shared LowerBandwidth As Double
    Public Shared UpperBandwidth As Double
    Public Shared LowerBandwidthLevel As Double
    Public Shared UpperBandwidthLevel As Double
    Public Const CR As String = vbCrLf
    Public Shared LowerBandLowestFrequency As Double
    Public Shared LowerBandHighestFrequency As Double
    Public Shared HigherBandLowestFrequency As Double
    Public Shared HigherBandHighestFrequency As Double

    ''' <summary>
    ''' Declared without a type, so it is an Object holding 0, and the combo-box handlers compare it
    ''' with 0 late-bound. It becomes 1 on hover over the SWPTC and TFS controls and after several
    ''' launches. Nothing in this form sets it back to 0.
    ''' </summary>
    Public Shared START = 0
    ''' <summary>
    ''' Set in Load after the optional directory change. Every executable path, the 24-bit probe
    ''' file and Resolution.txt are built from it.
    ''' </summary>
    Public Shared ApplicationRootDirectory As String
    Public Shared Datalength As Integer = 40
    ''' <summary>
    ''' Sized from Datalength when the shared fields initialise, giving 41 elements, 0 to 40. A
    ''' later change to Datalength does not resize it.
    ''' </summary>
    Public Shared Z(Datalength) As Integer
    Public Shared SamplingRate As Integer = 48000

    Public Shared SignalDuration_MS, isi_MS As Double
    Public Shared Ear As String = "L"
    Public Shared SignalFrequency As Double = 1000
    Public Shared CurrentSignalLevel As Double
    Public Shared SignalLevel As Double = 60
    ''' <summary>
    ''' This is the RMS-to-peak ratio of a sine. Load multiplies it into UZeroDigital.
    ''' </summary>
    Public Shared OneOverSqrtTwo As Double = 0.707106781186547
    ''' <summary>
    ''' Five rows by two columns, indexes 0..4 and 0..1.
    ''' </summary>
    Public Shared HistoryOfTrial(4, 1) As Double
    Public Shared StimuliNumber As Integer = 0
    ''' <summary>
    ''' Shared initialisers run in declaration order while SignalDuration_MS is still 0, so
    ''' SignalDuration starts at 0. It is not recomputed when SignalDuration_MS changes later.
    ''' </summary>
    Public Shared SignalDuration As Double = SignalDuration_MS / 1000
    ''' <summary>
    ''' Same as SignalDuration: computed once from isi_MS while that is 0.
    ''' </summary>
    Public Shared isi As Double = isi_MS / 1000
    Public Shared RiseDecayTime As Double = 20
    ''' <summary>
    ''' Default sensitivity in dB. Load replaces it with the number in Headphones.txt when that file
    ''' exists.
    ''' </summary>
    Public Shared HeadphonesEmits As Double = 95
    Public Shared TotalNofTurnpoints As Integer = 12
    ''' <summary>
    ''' Bound 12 gives 13 slots, indexes 0 to 12.
    ''' </summary>
    Public Shared Turnpoints(TotalNofTurnpoints) As Double
    Public Shared ThresholdMeasurementPresent As Boolean = False
    Public Shared SettingsPresent As Boolean = False
    Public Shared PreveiewPresent As Boolean = True
    ''' <summary>
    ''' Each of these four arrays has two elements, indexes 0 and 1.
    ''' </summary>
    Public Shared OutDataL(1), OutDataLTPMA(1), OutDataF(1), OutDataFTPMA(1) As Double
    Public Shared SuccesfullyFinished As Boolean = False
    Public Shared Msg As String = "Psychoacoustics: warning message"
    Public Shared InitialPairs As Integer = 3
    Public Shared SmallStep As Double = 1.25
    Public Shared BigStep As Double = 1.5
    ''' <summary>
    ''' Nine elements, indexes 0 to 8.
    ''' </summary>
    Public Shared Res(8) As Double
    Public Shared KeyBoardActive As Boolean = False
    Public Shared ExperimentType As String = "FM"
    Public Shared MySelectedIndex As Integer
    ''' <summary>
    ''' Instance field: another form sees it only through a particular PSYCHOACOUSTICS_Main object,
    ''' not through the class name.
    ''' </summary>
    Public InitialDeviation As Double
    Public Threshold As Double
    Public ThresholdWasRun As Boolean = False
    Public FMModulationRate As Double = 2
    Public Shared UZero As Double
    Public Shared UZeroDigital As Double
    Public Answer As String
    Public Shared Voltage, MeasuredVoltage As Double
    ''' <summary>
    ''' Six elements, indexes 0 to 5.
    ''' </summary>
    Public Shared AMDepthsPsychometric(5) As Double
    Public Shared AMDepthCurrent As Double = 0
    Public Shared SignalFileName As String
    ''' <summary>
    ''' Starting path only. OperatingSystemDetection overwrites it for every recognised version.
    ''' </summary>
    Public Shared SystemMixer As String = Environment.GetFolderPath(Environment.SpecialFolder.System) & "\sndvol32.exe"
    Public Shared OSName As String = ""
    Public Shared OperatingSystemFullName As String = ""
    Public Shared OperatingSystemPlatform As String = ""
    Public Shared OperatingSystemVersion As String = ""
    Public Shared SoundCardName As String = ""
    ''' <summary>
    ''' Receives the DriverGuid text of the DirectSound entry that SoundCardFinding picks.
    ''' </summary>
    Public Shared SoundCardSecretCode As String = ""
    Public Shared SignalInterval As Integer
    Public Shared TrialNumber As Integer
    Public Shared Response As Integer ' is 0 or 1
    Public Shared Direction As String
    Public Shared PreviousAnswer As String
    Public Shared NumberOfCOrrectAnswers As Integer
    Public Shared TurnpointNumber As Integer
    Public Shared Method As String = "2 AFC"
    Public Shared Procedure As String = "2d1u"
    Public Shared AbsThMethod As String = "2 AFC"
    Public Shared AbsThProcedure As String = "2d1u"
    Public Shared ThreeAFC As Boolean = False
    Public Shared Deviation As Double
    Public Shared Nazwa As String
    Public Shared AMModulationRate As Double
    Public Shared AMModulationDepth As Double
    Public Shared BaseLineAMModulationDepth As Double
    Public Shared MaxLineAMModulationDepth As Double
    Public Shared AMFMPhaseShift As Double
    Public Shared MixerNumber As Integer
    ''' <summary>
    ''' Instance flag written by Load and by both RestoreVolumeSettings functions.
    ''' </summary>
    Public MixerPresent As Boolean
    ''' <summary>
    ''' MaxLevelForSine and the minimum levels below are all derived in Load from the calibrated
    ''' voltage.
    ''' </summary>
    Public Shared MaxLevelForSine As Double
    Public Shared MinLevelForSine As Double
    Public Shared MinLevelForSine_TRUE As Double
    Public Shared MaxLevelForNoise As Double
    ''' <summary>
    ''' One Process object is created with each form instance. No code in this form starts it.
    ''' </summary>
    Public MixerProcess As New Process()
    ''' <summary>
    ''' Holds 16 or 24, set by Sound_Card_Resolution_Check_Up. Load uses it to choose the range
    ''' subtracted from MaxLevelForSine.
    ''' </summary>
    Public Shared SoundCardResolution As Integer
    Public Shared NBCentreFrequency As Double
    Public Shared NBBandwidth As Double
    Public Shared NumberOFCOmponents As Integer = 1
    Public Shared SignalLevelRoving As Double = 6
    Public Shared FrequencyRoving As Double = 0.1
    Public Shared ModulationTrialSetupPresent As Boolean = False
    Public Shared IntensityDiscriminationTrialSetupPresent As Boolean = False
    Public Shared FrequencyDiscriminationTrialSetupPresent As Boolean = False
    Public Shared AMDepthDiscriminationTrialSetupPresent As Boolean = False
    Public Shared ComponentsPhasesIndex As Integer = 0
    Public Shared MaskerLevelForHC As Double = 50
    Public Shared HotComponentNumber As Integer = 2
    Public Shared LevelRandomizationtypeIndex As Integer = 0
    Public Shared FrequencyShiftDirectionIndex As Integer = 0
    Public Shared MaskerTypeIndex As Integer = 0
    Public Shared LevelRandomizationIndex As Integer = 0
    ''' <summary>
    ''' Two elements, indexes 0 and 1.
    ''' </summary>
    Public Shared SignalsOrder(1) As Integer
    Public Shared OrderOfPresentation As Integer = 0
    Public Shared NumberOfPairs As Integer = 0
    Public Shared ModulatorStartingPhases As Integer = 0
    Public Shared NumberOfInputArguments As Integer
    Public Shared AbsThMaxNumOfCorrectAnswers As Integer
    Public Shared AbsThMinNumOfCorrectAnswers As Integer
    Public Shared MaxNumOfCorrectAnswers As Integer
    Public Shared MinNumOfCorrectAnswers As Integer
    Public Shared InitialLevelDifference As Double
    Public Shared CurrentLevelDifference As Double
    Public Shared InitialFrequencyDifference As Double
    Public Shared CurrentFrequencyDifference As Double
    ''' <summary>
    ''' Six rows by five columns.
    ''' </summary>
    Public Shared AMDDFinalRes(5, 4) As Double
    Public Shared Checking As Boolean = True
    Public Shared NumberOfIntervals As Integer
    Public Shared NoiseLevelSpecificationIndex As Integer = 0
    Public Shared DataHasBeenSaved As Boolean = False
    Public Shared CommponentsNumbers() As Double
    Public Shared NumberOfPresentations As Integer
    Public Shared TestowaModulacja As Double
    Public Shared CurrentNumberOfPair As Integer
    Public Shared HeadphonesName As String
    ''' <summary>
    ''' Private Integer, separate from the public Object TFSSelctedIndex at the top of the class.
    ''' The TFS combo handler sets it to the chosen entry and back to 0.
    ''' </summary>
    Private Shared TFSSelectedIndex As Integer

    Private Sub PSYCHO_Main_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' When the PSYCHOACOUSTICS environment variable is set and non-empty, the working
        ' directory moves there first. An unset variable returns Nothing, which equals "" in a VB
        ' string comparison, so the directory is then left alone. Every relative path used later,
        ' such as MainDIR.txt and the SWPTC folder, resolves against this directory.
        If Environment.GetEnvironmentVariable("PSYCHOACOUSTICS") <> "" Then Directory.SetCurrentDirectory(Environment.GetEnvironmentVariable("PSYCHOACOUSTICS"))
        ApplicationRootDirectory = System.IO.Directory.GetCurrentDirectory
        ' Records the chosen directory in a file inside that same directory. WriteAllText replaces
        ' any earlier copy.
        File.WriteAllText("MainDIR.txt", ApplicationRootDirectory)
        ' Called before any of the CDbl calls below. CDbl parses with the current culture, so how
        ' the calibration numbers are read depends on the culture in force at that point.
        DalroLix.DecimalPointShapeChange()
        ' Must run before SoundCardFinding, whose messages and acceptance rules depend on OSName.
        OperatingSystemDetection()
        ' OSName stays empty when the version word is not recognised. By then
        ' OperatingSystemDetection has shown its message and requested exit. This return is what
        ' stops the remaining setup, because Application.Exit does not end the running handler.
        If OSName = "" Then Exit Sub
        DalroLix.TurnOffSystemSounds()
        Me.Text = "PSYCHOACOUSTICS"
        MainGroupBox.Visible = False
        ' Declared here but only created after the calibration files are read. It is then used for
        ' CalcUZero and LevelCalc at the end of setup.
        Dim DalroLixC As DalroLix
        ' False covers three cases: a single DirectSound entry, several outputs on Vista or later,
        ' or none at all. The matching Else then exits without any further setup.
        If SoundCardFinding() = True Then
            ' Needs ApplicationRootDirectory for the path of the 24-bit probe file, so it must
            ' follow the directory setup above.
            Sound_Card_Resolution_Check_Up()
            If MixerControl.mixerGetNumDevs() > 0 Then MixerPresent = True
            Dim MicCalibration As String
            ' Each calibration file is optional. When one is missing, its field keeps its earlier
            ' value: 0 for MeasuredVoltage and Voltage, 95 for HeadphonesEmits. Contents that are
            ' not a number make CDbl throw inside Load.
            If File.Exists(Directory.GetCurrentDirectory & "\calib.txt") Then
                MicCalibration = File.ReadAllText(Directory.GetCurrentDirectory & "\calib.txt")
                MeasuredVoltage = CDbl(MicCalibration)
            End If
            Dim SignalVoltage As String
            If File.Exists(Directory.GetCurrentDirectory & "\voltage.txt") = True Then
                SignalVoltage = File.ReadAllText(Directory.GetCurrentDirectory & "\voltage.txt")
                Voltage = CDbl(SignalVoltage)
            End If
            Dim HeadphonesSens As String
            If File.Exists(Directory.GetCurrentDirectory & "\Headphones.txt") = True Then
                HeadphonesSens = File.ReadAllText(Directory.GetCurrentDirectory & "\Headphones.txt")
                HeadphonesEmits = CDbl(HeadphonesSens)
            End If
            Dim HeadphonesRead As String
            ' This file decides whether experiments are offered. If it is present, its text goes
            ' into the window title. If it is absent, ExtraLabel appears and SomeLabelsOff
            ' disables the experiment launchers, while Settings stays usable.
            If File.Exists(Directory.GetCurrentDirectory & "\HeadphonesNameFile.txt") = True Then
                HeadphonesRead = File.ReadAllText(Directory.GetCurrentDirectory & "\HeadphonesNameFile.txt")
                HeadphonesName = HeadphonesRead
                Me.Text = "PSYCHOACOUSTICS" & " (" & HeadphonesName & ")"
            Else
                ExtraLabel.Visible = True
                SomeLabelsOff()
            End If

            DalroLixC = New DalroLix()
            ' With at least one mixer device, mixer 0 is used and its gains and mute states are
            ' read and stored, in that order. Without one, the user is told and the application
            ' exits.
            If MixerControl.mixerGetNumDevs() > 0 Then
                MixerNumber = 0
                MixerPresent = True
                Dim GMR As New GetMixerReady() ' to learn how to deal with AWE 32 sound card
                GMR.InitializeMixerSection()
                GMR.CheckGainsAndSaveThem()
                GMR.CheckMutesAndSaveThem()
            Else
                ' there is no mixer in the system
                MsgBox("It seems that there is no sound card in this computer.  " & vbCrLf & _
                       "Application will be terminated")
                Application.Exit()
                ' Application.Exit only asks the message loops to close and then returns. Exit Sub
                ' is what stops the rest of this handler.
                Exit Sub
            End If

            ' A False result leaves the same restricted launcher as a missing headphones name
            ' file.
            If GetMixerReady.SetMixerForExperiment() = False Then
                SomeLabelsOff()
                ExtraLabel.Visible = True
            End If

            ' Called on the same object just before its LevelCalc is used below. Load uses this
            ' DalroLix LevelCalc, not the LevelCalc defined in this form.
            DalroLixC.CalcUZero()
            ' MaxLevelForSine is truncated with Int, and the Min levels, MaxLevelForNoise and
            ' UZeroDigital are all derived from that truncated value. For example, a level of
            ' 102.6 gives 102 here. With a 24-bit card, MinLevelForSine is then 2,
            ' MinLevelForSine_TRUE is -36 and MaxLevelForNoise is 90.
            MaxLevelForSine = Int(DalroLixC.LevelCalc(MeasuredVoltage))
            If SoundCardResolution = 24 Then
                MinLevelForSine = MaxLevelForSine - 100
                MinLevelForSine_TRUE = MaxLevelForSine - 138
            Else
                ' For a 16-bit card, the level 102 from the example above gives MinLevelForSine 12
                ' and MinLevelForSine_TRUE 6.
                MinLevelForSine = MaxLevelForSine - 90
                MinLevelForSine_TRUE = MaxLevelForSine - 96
            End If
            MaxLevelForNoise = MaxLevelForSine - 12
            ' A full-scale sine has RMS 1/√2, and 20·log10((1/√2)/UZeroDigital) equals
            ' MaxLevelForSine. For example, MaxLevelForSine = 100 gives UZeroDigital = 0.7071 ×
            ' 10^-5, about 7.07e-6.
            UZeroDigital = OneOverSqrtTwo * (10 ^ (-MaxLevelForSine / 20))
            ' Both combo boxes are set to item 0 while START is still 0. Their
            ' SelectedIndexChanged handlers therefore only resize the group boxes and start
            ' nothing.
            SWPTCComboBox.SelectedIndex = 0
            TFSComboBox.SelectedIndex = 0
        Else : Application.Exit()
        End If
    End Sub
    ''' <summary>
    ''' Disables the experiment launchers and both combo-box groups, but not SettingsLabel or the
    ''' Quit item, so calibration can still be run. Load calls it when the headphones name file is
    ''' missing or mixer setup fails. EnableStartingForm calls it again whenever ExtraLabel is
    ''' visible, so the restriction comes back after every return from a program.
    ''' </summary>
    Sub SomeLabelsOff()
        AbsoluteThresholdDeterminationLabel.Enabled = False
        NotchedNoiseMethodLabel.Enabled = False
        GapDetectoinLabel.Enabled = False
        BMLDLabel.Enabled = False
        MaskingLabel.Enabled = False
        ModulationLabel.Enabled = False
        IntensityDiscriminationLabel.Enabled = False
        FrequencyDiscriminationLabel.Enabled = False
        InterauralDifferencesLabel.Enabled = False
        MELTENORLabel.Enabled = False
        AMDepthDiscriminationLabel.Enabled = False
        FMDeviationDiscriminationLabel.Enabled = False
        ModulationIdentificationLabel.Enabled = False
        MELTENORLabel.Enabled = False
        MDILabel.Enabled = False
        CMRLabel.Enabled = False
        TFSGroupBox.Enabled = False
        FastPTCGroupBox.Enabled = False
    End Sub
    ''' <summary>
    ''' Receives a count in Pzwrotne. Below 6, the user is asked whether to repeat the
    ''' absolute-threshold measurement: Yes opens a new Threshold_Measurement_3AFC form and keeps
    ''' this form hidden, No restores the launcher. A count of 6 or more returns without touching
    ''' the form. The parameters are untyped, so they arrive as Object and the comparison with 6 is
    ''' late-bound.
    ''' </summary>
    Sub Powrot(ByVal Threshold, ByVal ThresholdWasRun, ByVal Pzwrotne)
        ThresholdWasRun = True 'bo inaczej po zakoczeniu senksu, co jest drugim charakterystycznym punktem, od razu powraca do form_main
        Dim tres3AFC As Threshold_Measurement_3AFC
        Dim MojMsgBox As MsgBoxResult
        If (Pzwrotne < 6) Then
            MojMsgBox = MsgBox("The absolute threshold has not been determined properly." & vbCrLf & "Would you like to try again?", _
                               MsgBoxStyle.YesNo, Msg)
            If (MojMsgBox = MsgBoxResult.Yes) Then
                tres3AFC = New Threshold_Measurement_3AFC()
                DisableStartingForm()
                tres3AFC.Show()
                DisableStartingForm()
            Else : EnableStartingForm()
            End If
        Else : Exit Sub
        End If
    End Sub
    Private Sub QUITToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QUITToolStripMenuItem.Click
        Application.Exit()
    End Sub
    ''' <summary>
    ''' Converts a voltage to dB relative to the shared UZero: 20·log10(ZZZ/UZero). With UZero =
    ''' 0.001 and ZZZ = 0.1 the ratio is 100 and the result is 40 dB. ZZZ equal to UZero gives 0 dB,
    ''' and halving ZZZ lowers the result by about 6.02 dB.
    ''' </summary>
    Public Function LevelCalc(ByVal ZZZ As Double) As Double
        Dim ZDB As Double

        ZDB = 20 * Math.Log10(ZZZ / UZero)
        Return ZDB
    End Function
    ''' <summary>
    ''' Sets OSName and the SystemMixer path from the third space-separated word of OSFullName. An
    ''' unrecognised word leaves OSName empty, shows a message and requests exit, and Load then
    ''' stops because OSName is still empty.
    ''' </summary>
    Sub OperatingSystemDetection()
        OperatingSystemFullName = My.Computer.Info.OSFullName
        OperatingSystemPlatform = My.Computer.Info.OSPlatform
        OperatingSystemVersion = My.Computer.Info.OSVersion
        Dim Separators As Char = " "
        Dim SplitList() As String
        ' Splits on single spaces. "Microsoft Windows 10 Pro" gives
        ' {"Microsoft","Windows","10","Pro"}, so index 2 holds "10". The name must contain at
        ' least three words, otherwise reading index 2 below throws.
        SplitList = OperatingSystemFullName.Split(Separators)
        ' This host (Mono on Unix) is taken as Windows 10, with the system-mixer stand-in in the suite folder.
        If OperatingSystemFullName = "Unix" Then SplitList = {"", "", "Unix"}
        Dim i As Integer
        Dim x As String = ""
        Dim y As String = ""
        y = SplitList(2)

        ' Words longer than five characters are cut to their first five. Shorter words such as
        ' "Vista", "8.1" or "XP" pass unchanged. A six-letter word such as "Server" becomes
        ' "Serve", which matches no case below, so the version is refused.
        If SplitList(2).Length > 5 Then
            For i = 0 To 4
                x = x & y(i)
            Next
            SplitList(2) = x
        End If
        ' The match is against exact strings, so "8.1" and "8" are separate cases. Vista and later
        ' get sndvol.exe, while XP and 2000 keep sndvol32.exe, the same file the field starts
        ' with.
        Select Case SplitList(2)
            Case "Vista"
                OSName = "WIN-VISTA"
                SystemMixer = Environment.GetFolderPath(Environment.SpecialFolder.System) & "\sndvol.exe"
            Case "7"
                OSName = "WIN7"
                SystemMixer = Environment.GetFolderPath(Environment.SpecialFolder.System) & "\sndvol.exe"
            Case "XP"
                OSName = "WINXP"
                SystemMixer = Environment.GetFolderPath(Environment.SpecialFolder.System) & "\sndvol32.exe"
            Case "2000"
                OSName = "WIN2000"
                SystemMixer = Environment.GetFolderPath(Environment.SpecialFolder.System) & "\sndvol32.exe"
            Case "8.1"
                OSName = "WIN8.1"
                SystemMixer = Environment.GetFolderPath(Environment.SpecialFolder.System) & "\sndvol.exe"
            Case "8"
                OSName = "WINDOWS 8"
                SystemMixer = Environment.GetFolderPath(Environment.SpecialFolder.System) & "\sndvol.exe"
            Case "10"
                OSName = "WINDOWS 10"
                SystemMixer = Environment.GetFolderPath(Environment.SpecialFolder.System) & "\sndvol.exe"
            Case "11"
                OSName = "WINDOWS 11"
                SystemMixer = Environment.GetFolderPath(Environment.SpecialFolder.System) & "\sndvol.exe"
            ' Load has already set ApplicationRootDirectory before calling this, so this mixer
            ' path points into the application directory rather than the system folder.
            Case "Unix"
                OSName = "WINDOWS 10"
                SystemMixer = ApplicationRootDirectory & "\sndvol.exe"
        End Select
        ' OSName is still empty here for any word not listed above. Me.Close and Application.Exit
        ' both return to the caller, and Load's check of OSName is what ends the setup.
        If OSName <> "WIN-VISTA" And OSName <> "WIN7" And OSName <> "WINXP" And OSName <> "WIN2000" And OSName <> "WIN8.1" And OSName <> "WINDOWS 8" And OSName <> "WINDOWS 10" And OSName <> "WINDOWS 11" Then
            Dim ShortProdName As String = Me.ProductName + " software, version  " + Me.ProductVersion
            MsgBox(ShortProdName + ", has not been compiled for " + OperatingSystemFullName + ". " & vbCrLf & "You may use it with Win 10, Win 8, Win 8.1, Win 7, Win XP or Wind 2000. " & vbCrLf & "Application will exit now.", MsgBoxStyle.OkOnly, Msg)
            Me.Close()
            Application.Exit()
        End If
    End Sub
    ''' <summary>
    ''' Chooses the output device by counting DirectSound entries, and entry 0 is never taken as the
    ''' card. A count of 2, meaning one entry besides entry 0, is accepted. More than 2 is refused
    ''' on Vista and later but accepted on XP and 2000 with entry 1. A count of 1 gives a message
    ''' and False. The description and driver GUID of the chosen entry go to SoundCardName and
    ''' SoundCardSecretCode.
    ''' </summary>
    Private Function SoundCardFinding() As Boolean
        Dim dc As New Microsoft.DirectX.DirectSound.DevicesCollection()
        Dim LISTA As String = ""
        Dim i As Integer
        SoundCardFinding = False
        ' On the refusing systems the function value stays False, which makes Load call
        ' Application.Exit.
        If dc.Count > 2 Then
            For i = 1 To dc.Count - 1
                LISTA = LISTA & i.ToString & ". " & dc.Item(i).Description & CR
            Next i
            If OSName = "WIN7" Or OSName = "WIN-VISTA" Or OSName = "WIN8.1" Or OSName = "WINDOWS 8" Or OSName = "WINDOWS 10" Or OSName = "WINDOWS 11" Then
                MsgBox("There is more than one active sound adapter (or output line) in this " & vbCrLf & "system. To use this software, only one sound card output should be" & vbCrLf & "active in your computer. Go to Control panel > Sounds > Playback  " & vbCrLf & "and turn off all unused devices. This application will be closed now.")
                SoundCardFinding = False
            End If
        End If
        ' XP and 2000 pass the first block without a message and land here. Entry 1 is then taken
        ' as the card even though several are listed, and the count shown excludes entry 0.
        If dc.Count > 2 Then
            If OSName = "WINXP" Or OSName = "WIN2000" Then
                MsgBox("There are " & (dc.Count - 1).ToString & " sound cards in the system" & vbCrLf & "The " & dc.Item(1).Description & " will be used")
                SoundCardName = dc.Item(1).Description
                SoundCardSecretCode = dc.Item(1).DriverGuid.ToString
                SoundCardFinding = True
            End If
        End If
        ' A lone entry means no usable output is listed. The message asks for headphones to be
        ' connected, and the False result closes the application.
        If dc.Count = 1 Then
            MsgBox("The mixer of your sound card has not been detected," & vbCrLf & "or, in case of an internal sound card, headphones" & vbCrLf & "are not plugged in. Connect headphones and try again. ")
            SoundCardFinding = False
        End If
        If dc.Count = 2 Then
            SoundCardName = dc.Item(1).Description
            SoundCardSecretCode = dc.Item(1).DriverGuid.ToString
            SoundCardFinding = True
        End If
    End Function

    ''' <summary>
    ''' Decides between 16 and 24 bits by trying to load sound_24bit.wav from the application
    ''' directory into a DirectSound secondary buffer and play it. Any exception during creation or
    ''' play counts as 16-bit. The result is kept in SoundCardResolution and also written as the
    ''' first line of Resolution.txt in the application directory.
    ''' </summary>
    Public Sub Sound_Card_Resolution_Check_Up()
        Dim d As New Microsoft.DirectX.DirectSound.Device
        ' Reading Me.Handle creates the form's window handle if needed. The Priority level is
        ' bound to that window.
        d.SetCooperativeLevel(Me.Handle, Microsoft.DirectX.DirectSound.CooperativeLevel.Priority)
        Dim bufferdesc As New Microsoft.DirectX.DirectSound.BufferDescription

        bufferdesc.ControlPositionNotify = True
        bufferdesc.ControlVolume = True
        bufferdesc.CanGetCurrentPosition = True
        Dim SB As Microsoft.DirectX.DirectSound.SecondaryBuffer ' to check if seccondary buffer is working with a sound card

        Try
            SB = New Microsoft.DirectX.DirectSound.SecondaryBuffer(ApplicationRootDirectory & "\sound_24bit.wav", bufferdesc, d)
            ' DirectSound volume is in hundredths of a decibel, with -10000 as silence. -9999
            ' therefore plays the probe at about -100 dB, which is practically inaudible.
            SB.Volume = -9999
            If Not SB Is Nothing Then
                SB.Play(0, Microsoft.DirectX.DirectSound.BufferPlayFlags.Default)
            End If
            Dim answer1(1) As String
            answer1(0) = "24"
            SoundCardResolution = 24
            File.WriteAllLines(ApplicationRootDirectory & "\Resolution.txt", answer1)
        Catch ex As Exception
            Dim answer2(1) As String
            answer2(0) = "16"
            SoundCardResolution = 16
            File.WriteAllLines(ApplicationRootDirectory & "\Resolution.txt", answer2)
        End Try
        ' SB is Nothing when its constructor threw, so it is disposed only if it was created. The
        ' device is released afterwards in both cases.
        If SB IsNot Nothing Then SB.Dispose()
        d.Dispose()

    End Sub

    Function RestoreVolumeSettings() As Boolean
        ' odkad odczytuj volume siadanie
        Dim VOL_SLIDERSfn As String = ApplicationRootDirectory & "\VOL_SLIDERS.TXT"
        Dim answer() As String
        If File.Exists(VOL_SLIDERSfn) = True Then
            answer = File.ReadAllLines(VOL_SLIDERSfn)
            If MixerControl.mixerGetNumDevs() > 0 Then
                MixerPresent = True
                MixerControl.SetOutVolume(MixerNumber, 4, Convert.ToInt32(answer(0)))
                MixerControl.SetOutVolume(MixerNumber, 4104, Convert.ToInt32(answer(1)))
                MixerControl.SetOutLineUnMute(MixerNumber, 4)
                MixerPresent = True
                Return True
            Else
                ' there is no mixer in the system 
                MsgBox("It seems that there is no sound card in this computer.  " & vbCrLf & _
                    "Application will be terminated")
                MixerPresent = False
                Return False
            End If
        Else : MsgBox("Can't find VOL_SLIDERS file. Run settings  to calibrate your system.", 0, "Psychoacoustics")
            MixerPresent = False
            Return False
        End If
    End Function
    ''' <summary>
    ''' Performs the same restore as RestoreVolumeSettings when the file exists. A missing file
    ''' returns False with no message, whether or not a mixer is present, so the caller decides what
    ''' to tell the user.
    ''' </summary>
    Function RestoreVolumeSettings_LimitedForWin7() As Boolean
        ' in Win10 and Win7 there is only one sider (set during claibration at the begining) to adjust

        Dim VOL_SLIDERSfn As String = ApplicationRootDirectory & "\VOL_SLIDERS.TXT"
        Dim answer() As String
        If File.Exists(VOL_SLIDERSfn) = True Then
            answer = File.ReadAllLines(VOL_SLIDERSfn)
            If MixerControl.mixerGetNumDevs() > 0 Then
                MixerPresent = True
                MixerControl.SetOutVolume(MixerNumber, 4, Convert.ToInt32(answer(0)))
                MixerControl.SetOutVolume(MixerNumber, 4104, Convert.ToInt32(answer(1)))
                MixerControl.SetOutLineUnMute(MixerNumber, 4)
                MixerPresent = True
                Return True
            Else
                ' there is no mixer in the system 
                MsgBox("It seems that there is no sound card in this computer.  " & vbCrLf & _
                    "Application will be terminated")
                MixerPresent = False
                Return False
            End If
        Else
            If MixerControl.mixerGetNumDevs() > 0 Then
                ' there is a mixer but the sliders has not been established yet. 
                MixerPresent = False
                Return False
            Else
                ' there is no mixer in the system
                MixerPresent = False
                Return False
            End If
        End If
    End Function

    ''' <summary>
    ''' Hides this form and disables Quit, Settings, the experiment launchers and both combo-box
    ''' groups. Each launcher calls it before opening a form or starting a program, and
    ''' EnableStartingForm undoes it. SWPTCLabel is not in this list.
    ''' </summary>
    Sub DisableStartingForm()
        Me.Visible = False
        QUITToolStripMenuItem.Visible = False
        QUITToolStripMenuItem.Enabled = False
        AbsoluteThresholdDeterminationLabel.Enabled = False
        NotchedNoiseMethodLabel.Enabled = False
        SettingsLabel.Enabled = False
        GapDetectoinLabel.Enabled = False
        MaskingLabel.Enabled = False
        BMLDLabel.Enabled = False
        ModulationLabel.Enabled = False
        IntensityDiscriminationLabel.Enabled = False
        FrequencyDiscriminationLabel.Enabled = False
        InterauralDifferencesLabel.Enabled = False
        AMDepthDiscriminationLabel.Enabled = False
        FMDeviationDiscriminationLabel.Enabled = False
        ModulationIdentificationLabel.Enabled = False
        MELTENORLabel.Enabled = False
        MDILabel.Enabled = False
        CMRLabel.Enabled = False
        TFSGroupBox.Enabled = False
        FastPTCGroupBox.Enabled = False
    End Sub

    ''' <summary>
    ''' Re-enables every launcher, then disables again those SomeLabelsOff disabled at load.
    ''' </summary>
    Sub EnableStartingForm()
        Me.Visible = True
        QUITToolStripMenuItem.Visible = True
        QUITToolStripMenuItem.Enabled = True
        AbsoluteThresholdDeterminationLabel.Enabled = True
        NotchedNoiseMethodLabel.Enabled = True
        SettingsLabel.Enabled = True
        GapDetectoinLabel.Enabled = True
        MaskingLabel.Enabled = True
        BMLDLabel.Enabled = True
        ModulationLabel.Enabled = True
        IntensityDiscriminationLabel.Enabled = True
        FrequencyDiscriminationLabel.Enabled = True
        InterauralDifferencesLabel.Enabled = True
        AMDepthDiscriminationLabel.Enabled = True
        FMDeviationDiscriminationLabel.Enabled = True
        ModulationIdentificationLabel.Enabled = True
        MELTENORLabel.Enabled = True
        MDILabel.Enabled = True
        CMRLabel.Enabled = True
        TFSGroupBox.Enabled = True
        FastPTCGroupBox.Enabled = True
        ' Load makes ExtraLabel visible when the headphones name file is missing or mixer setup
        ' fails. Nothing in this form hides it again, so the restriction lasts for the whole
        ' session.
        If ExtraLabel.Visible Then SomeLabelsOff()
    End Sub
    ''' <summary>
    ''' Starts a part's program; a missing file gives a message and Nothing, so the caller brings
    ''' this form back instead of leaving it hidden and disabled.
    ''' </summary>
    Private Function StartPart(ByVal MyApp As String, Optional ByVal Arguments As String = "") As Process
        Try
            Return Process.Start(MyApp, Arguments)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, Msg)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Unlike most launchers, this opens a form inside this process and returns at once. The
    ''' launcher stays hidden until EnableStartingForm is called, for example by Powrot when the
    ''' user declines a retry.
    ''' </summary>
    Private Sub AbsoluteThresholdDeterminationLabel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AbsoluteThresholdDeterminationLabel.Click
        Dim tres3afc As New Threshold_Measurement_3AFC
        DisableStartingForm()
        tres3afc.Show()
        START = 1
    End Sub
    Private Sub SettingsLabel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SettingsLabel.Click

        TextBoxInBriefDescription.Visible = False
        Me.Refresh()
        ' The Settings form opens only while SettingsPresent is False. Settings.Show() uses the
        ' default form instance, and this handler does not restore the launcher afterwards.
        If SettingsPresent = False Then
            Dim PK As New Settings
            Settings.Show()
            TextBoxInBriefDescription.Visible = False
            Me.Refresh()
            DisableStartingForm()
        End If

    End Sub
    ''' <summary>
    ''' This is the common launch sequence. It hides the description, calls DisableStartingForm,
    ''' starts Frequency_Selectivity.exe with the argument "on", and stays in this handler until
    ''' that program exits. It then restores the form and sets START to 1, so later combo-box
    ''' selections can start their programs.
    ''' </summary>
    Private Sub NotchedNoiseMethodLabel_Click(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotchedNoiseMethodLabel.Click

        TextBoxInBriefDescription.Visible = False
        MainGroupBox.Visible = False
        Me.Refresh()
        DisableStartingForm()
        Dim MyApp As String
        Dim MyProcess As Process = Nothing
        ' The executable is found in ApplicationRootDirectory, not the current directory, so a
        ' later change of the working directory does not affect it.
        MyApp = ApplicationRootDirectory & "\Frequency_Selectivity.exe"
        NotchedNoiseMethodLabel.Enabled = True
        MyProcess = StartPart(MyApp, "on")
        ' Polls HasExited with no DoEvents inside the loop, so this form handles no messages until
        ' the child ends, and it stays hidden meanwhile. A Nothing result from StartPart skips the
        ' loop, and the form is restored at once.
        Do Until MyProcess Is Nothing OrElse MyProcess.HasExited
            NotchedNoiseMethodLabel.Enabled = False
        Loop
        ' Releases the Process object once the child has ended. It is skipped when StartPart
        ' returned Nothing.
        If MyProcess IsNot Nothing Then MyProcess.Dispose()
        ' Lets queued messages run while the launchers are still disabled, before
        ' EnableStartingForm turns them back on.
        Application.DoEvents()
        EnableStartingForm()
        Process.GetCurrentProcess()
        START = 1
    End Sub

    ''' <summary>
    ''' Same sequence as the notched-noise launcher, with Gap_Detection.exe, but START is left
    ''' unchanged here.
    ''' </summary>
    Private Sub GapDetectoinLabel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GapDetectoinLabel.Click

        TextBoxInBriefDescription.Visible = False
        MainGroupBox.Visible = False
        Me.Refresh()
        DisableStartingForm()
        Dim MyApp As String
        Dim MyProcess As Process = Nothing
        MyApp = ApplicationRootDirectory & "\Gap_Detection.exe"
        GapDetectoinLabel.Enabled = True
        MyProcess = StartPart(MyApp, "on")
        Do Until MyProcess Is Nothing OrElse MyProcess.HasExited
            GapDetectoinLabel.Enabled = False
        Loop
        If MyProcess IsNot Nothing Then MyProcess.Dispose()
        Application.DoEvents()
        EnableStartingForm()
        Process.GetCurrentProcess()
    End Sub
    ''' <summary>
    ''' Same launch sequence for Masking.exe, ending with START = 1.
    ''' </summary>
    Private Sub MaskingLabel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MaskingLabel.Click

        TextBoxInBriefDescription.Visible = False
        MainGroupBox.Visible = False
        Me.Refresh()
        DisableStartingForm()
        Dim MyApp As String
        Dim MyProcess As Process = Nothing
        MyApp = ApplicationRootDirectory & "\Masking.exe"
        MaskingLabel.Enabled = True
        MyProcess = StartPart(MyApp, "on")
        Do Until MyProcess Is Nothing OrElse MyProcess.HasExited
            MaskingLabel.Enabled = False
        Loop
        If MyProcess IsNot Nothing Then MyProcess.Dispose()
        Application.DoEvents()
        EnableStartingForm()
        Process.GetCurrentProcess()
        START = 1
    End Sub
    ''' <summary>
    ''' Besides the usual steps, this also clears the description text before hiding the form. START
    ''' is left unchanged.
    ''' </summary>
    Private Sub BMLDLabel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BMLDLabel.Click

        TextBoxInBriefDescription.Visible = False
        MainGroupBox.Visible = False
        Me.Refresh()
        MainGroupBox.Visible = False
        TextBoxInBriefDescription.Text = ""
        DisableStartingForm()
        Dim MyApp As String
        Dim MyProcess As Process = Nothing
        MyApp = ApplicationRootDirectory & "\Binaural_Unmasking_BMLD.exe"
        BMLDLabel.Enabled = True
        MyProcess = StartPart(MyApp, "on")
        Do Until MyProcess Is Nothing OrElse MyProcess.HasExited
            BMLDLabel.Enabled = False
        Loop
        If MyProcess IsNot Nothing Then MyProcess.Dispose()
        Application.DoEvents()
        EnableStartingForm()
        Process.GetCurrentProcess()
    End Sub
    ''' <summary>
    ''' Launches Modulation_Detection.exe with "on". This launcher does not set START.
    ''' </summary>
    Private Sub ModulationLabel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ModulationLabel.Click

        TextBoxInBriefDescription.Visible = False
        MainGroupBox.Visible = False
        Me.Refresh()
        DisableStartingForm()
        Dim MyApp As String
        Dim MyProcess As Process = Nothing
        MyApp = ApplicationRootDirectory & "\Modulation_Detection.exe"
        ModulationLabel.Enabled = True
        MyProcess = StartPart(MyApp, "on")
        Do Until MyProcess Is Nothing OrElse MyProcess.HasExited
            ModulationLabel.Enabled = False
        Loop
        If MyProcess IsNot Nothing Then MyProcess.Dispose()
        Application.DoEvents()
        EnableStartingForm()
        Process.GetCurrentProcess()
    End Sub
    ''' <summary>
    ''' Here Me.Refresh runs after the child exits, not before DisableStartingForm, and START is set
    ''' to 1 at the end.
    ''' </summary>
    Private Sub IntensityDiscriminationLabel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IntensityDiscriminationLabel.Click
        TextBoxInBriefDescription.Visible = False
        MainGroupBox.Visible = False
        DisableStartingForm()
        Dim MyApp As String
        Dim MyProcess As Process = Nothing
        MyApp = ApplicationRootDirectory & "\Intensity_Discrimination.exe"
        IntensityDiscriminationLabel.Enabled = True
        MyProcess = StartPart(MyApp, "on")
        Do Until MyProcess Is Nothing OrElse MyProcess.HasExited
            IntensityDiscriminationLabel.Enabled = False
        Loop
        If MyProcess IsNot Nothing Then MyProcess.Dispose()
        Me.Refresh()
        Application.DoEvents()
        EnableStartingForm()
        Process.GetCurrentProcess()
        START = 1
    End Sub
    ''' <summary>
    ''' Launches Frequency_Discrimination.exe with "on", then sets START to 1.
    ''' </summary>
    Private Sub FrequencyDiscriminationLabel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FrequencyDiscriminationLabel.Click

        TextBoxInBriefDescription.Visible = False
        MainGroupBox.Visible = False
        Me.Refresh()
        DisableStartingForm()
        Dim MyApp As String
        Dim MyProcess As Process = Nothing
        MyApp = ApplicationRootDirectory & "\Frequency_Discrimination.exe"
        FrequencyDiscriminationLabel.Enabled = True
        MyProcess = StartPart(MyApp, "on")
        Do Until MyProcess Is Nothing OrElse MyProcess.HasExited
            FrequencyDiscriminationLabel.Enabled = False
        Loop
        If MyProcess IsNot Nothing Then MyProcess.Dispose()
        Application.DoEvents()
        EnableStartingForm()
        Process.GetCurrentProcess()
        START = 1
    End Sub

    ''' <summary>
    ''' Launches Interaural_Differences.exe with "on", then sets START to 1.
    ''' </summary>
    Private Sub InterauralDifferencesLabel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InterauralDifferencesLabel.Click

        TextBoxInBriefDescription.Visible = False
        MainGroupBox.Visible = False
        Me.Refresh()
        DisableStartingForm()
        Dim MyApp As String
        Dim MyProcess As Process = Nothing
        MyApp = ApplicationRootDirectory & "\Interaural_Differences.exe"
        InterauralDifferencesLabel.Enabled = True
        MyProcess = StartPart(MyApp, "on")
        Do Until MyProcess Is Nothing OrElse MyProcess.HasExited
            InterauralDifferencesLabel.Enabled = False
        Loop
        If MyProcess IsNot Nothing Then MyProcess.Dispose()
        Application.DoEvents()
        EnableStartingForm()
        Process.GetCurrentProcess()
        START = 1
    End Sub

    ''' <summary>
    ''' The label is enabled right after DisableStartingForm, then disabled on every pass of the
    ''' wait loop. It is therefore disabled for as long as the program runs.
    ''' </summary>
    Private Sub AMDepthDiscriminationLabel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AMDepthDiscriminationLabel.Click
        TextBoxInBriefDescription.Visible = False
        MainGroupBox.Visible = False
        Me.Refresh()
        DisableStartingForm()
        AMDepthDiscriminationLabel.Enabled = True
        Dim MyApp As String
        Dim MyProcess As Process = Nothing
        MyApp = ApplicationRootDirectory & "\AM_Depth_Discrimination.exe"
        AMDepthDiscriminationLabel.Enabled = True
        MyProcess = StartPart(MyApp, "on")
        Do Until MyProcess Is Nothing OrElse MyProcess.HasExited
            AMDepthDiscriminationLabel.Enabled = False
        Loop
        If MyProcess IsNot Nothing Then MyProcess.Dispose()
        Application.DoEvents()
        EnableStartingForm()
        Process.GetCurrentProcess()
        START = 1
    End Sub
    ''' <summary>
    ''' Same sequence for FM_Depth_Discrimination.exe, passing "on" and setting START to 1
    ''' afterwards.
    ''' </summary>
    Private Sub FMDeviationDiscriminationLabel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FMDeviationDiscriminationLabel.Click
        TextBoxInBriefDescription.Visible = False
        MainGroupBox.Visible = False
        Me.Refresh()
        DisableStartingForm()
        FMDeviationDiscriminationLabel.Enabled = True
        Dim MyApp As String
        Dim MyProcess As Process = Nothing
        MyApp = ApplicationRootDirectory & "\FM_Depth_Discrimination.exe"
        FMDeviationDiscriminationLabel.Enabled = True
        MyProcess = StartPart(MyApp, "on")
        Do Until MyProcess Is Nothing OrElse MyProcess.HasExited
            FMDeviationDiscriminationLabel.Enabled = False
        Loop
        If MyProcess IsNot Nothing Then MyProcess.Dispose()
        Application.DoEvents()
        EnableStartingForm()
        Process.GetCurrentProcess()
        START = 1
    End Sub
    ''' <summary>
    ''' Same sequence for Modulation_Identification.exe, passing "on" and setting START to 1
    ''' afterwards.
    ''' </summary>
    Private Sub ModulationIdentificationLabel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ModulationIdentificationLabel.Click
        TextBoxInBriefDescription.Visible = False
        MainGroupBox.Visible = False
        Me.Refresh()
        DisableStartingForm()
        ModulationIdentificationLabel.Enabled = True
        Dim MyApp As String
        Dim MyProcess As Process = Nothing
        MyApp = ApplicationRootDirectory & "\Modulation_Identification.exe"
        ModulationIdentificationLabel.Enabled = True
        MyProcess = StartPart(MyApp, "on")
        Do Until MyProcess Is Nothing OrElse MyProcess.HasExited
            ModulationIdentificationLabel.Enabled = False
        Loop
        If MyProcess IsNot Nothing Then MyProcess.Dispose()
        Application.DoEvents()
        EnableStartingForm()
        Process.GetCurrentProcess()
        START = 1
    End Sub
    ''' <summary>
    ''' Same sequence for MELTENOR.exe, passing "on" and setting START to 1 afterwards.
    ''' </summary>
    Private Sub MELTENORLabel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MELTENORLabel.Click
        TextBoxInBriefDescription.Visible = False
        MainGroupBox.Visible = False
        Me.Refresh()
        DisableStartingForm()
        MELTENORLabel.Enabled = True
        Dim MyApp As String
        Dim MyProcess As Process = Nothing
        MyApp = ApplicationRootDirectory & "\MELTENOR.exe"
        MyProcess = StartPart(MyApp, "on")
        Do Until MyProcess Is Nothing OrElse MyProcess.HasExited
            MELTENORLabel.Enabled = False
        Loop
        If MyProcess IsNot Nothing Then MyProcess.Dispose()
        Application.DoEvents()
        EnableStartingForm()
        Process.GetCurrentProcess()
        START = 1
    End Sub
    ''' <summary>
    ''' Same sequence for MDI.exe, passing "on" and setting START to 1 afterwards.
    ''' </summary>
    Private Sub MDILabel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MDILabel.Click
        TextBoxInBriefDescription.Visible = False
        MainGroupBox.Visible = False
        Me.Refresh()
        DisableStartingForm()
        MDILabel.Enabled = True
        Dim MyApp As String
        Dim MyProcess As Process = Nothing
        MyApp = ApplicationRootDirectory & "\MDI.exe"
        MyProcess = StartPart(MyApp, "on")
        Do Until MyProcess Is Nothing OrElse MyProcess.HasExited
            MDILabel.Enabled = False
        Loop
        If MyProcess IsNot Nothing Then MyProcess.Dispose()
        Application.DoEvents()
        EnableStartingForm()
        Process.GetCurrentProcess()
        START = 1
    End Sub
    ''' <summary>
    ''' Same sequence for CMR.exe, passing "on" and setting START to 1 afterwards.
    ''' </summary>
    Private Sub CMRLabel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMRLabel.Click
        TextBoxInBriefDescription.Visible = False
        MainGroupBox.Visible = False
        Me.Refresh()
        DisableStartingForm()
        CMRLabel.Enabled = True
        Dim MyApp As String
        Dim MyProcess As Process = Nothing
        MyApp = ApplicationRootDirectory & "\CMR.exe"
        MyProcess = StartPart(MyApp, "on")
        Do Until MyProcess Is Nothing OrElse MyProcess.HasExited
            CMRLabel.Enabled = False
        Loop
        If MyProcess IsNot Nothing Then MyProcess.Dispose()
        Application.DoEvents()
        EnableStartingForm()
        Process.GetCurrentProcess()
        START = 1
    End Sub

    ''' <summary>
    ''' Removes the description shown by SettingsLabel_MouseHover. TextBoxInBriefDescription.Visible
    ''' stays True until the next launch hides it.
    ''' </summary>
    Private Sub SettingsLabel_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SettingsLabel.MouseLeave
        MainGroupBox.Visible = False
        TextBoxInBriefDescription.Text = ""
    End Sub

    ''' <summary>
    ''' Each hover handler shows the group box, sizes the text box and the group for its own
    ''' message, and fills in the text. The matching MouseLeave hides the group and clears the text.
    ''' Here a three-line message gets a 48-pixel-high box inside a 67-high group.
    ''' </summary>
    Private Sub AbsoluteThresholdDeterminationLabel_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AbsoluteThresholdDeterminationLabel.MouseHover
        MainGroupBox.Visible = True
        TextBoxInBriefDescription.Visible = True
        TextBoxInBriefDescription.Size = New System.Drawing.Size(320, 48)
        MainGroupBox.Size = New System.Drawing.Size(310, 67)
        TextBoxInBriefDescription.Text = "Press this button to measure the absolute threshold" & vbCrLf & _
                                         "(the lowest detectable level) for a sinusoid (pure tone)." & vbCrLf & "You can specify the frequency of the tone."
    End Sub

    Private Sub AbsoluteThresholdDeterminationLabel_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AbsoluteThresholdDeterminationLabel.MouseLeave
        MainGroupBox.Visible = False
        TextBoxInBriefDescription.Text = ""
    End Sub

    ''' <summary>
    ''' The masking text runs to five lines, so its box is 80 high inside an 85-high group.
    ''' </summary>
    Private Sub MaskingLabel_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MaskingLabel.MouseHover
        MainGroupBox.Visible = True
        TextBoxInBriefDescription.Visible = True
        TextBoxInBriefDescription.Size = New System.Drawing.Size(320, 80)
        MainGroupBox.Size = New System.Drawing.Size(310, 85)

        TextBoxInBriefDescription.Text = "Press this button to measure the masked threshold" & vbCrLf & _
                                         "of a sinusoid in the presence of a band of  noise." & vbCrLf & "The characteristics of the noise are specified by the" & vbCrLf & "user. The masker can be presented simultaneously" & vbCrLf & "with the tone or before the tone (forward masking)."
    End Sub

    Private Sub MaskingLabel_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MaskingLabel.MouseLeave
        MainGroupBox.Visible = False
        TextBoxInBriefDescription.Text = ""
    End Sub

    ''' <summary>
    ''' Three lines in a 300-wide, 55-high box. Several other handlers use the same group size of
    ''' 310 by 85.
    ''' </summary>
    Private Sub IntensityDiscriminationLabel_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IntensityDiscriminationLabel.MouseHover
        MainGroupBox.Visible = True
        TextBoxInBriefDescription.Visible = True
        TextBoxInBriefDescription.Size = New System.Drawing.Size(300, 55)
        MainGroupBox.Size = New System.Drawing.Size(310, 85)
        TextBoxInBriefDescription.Text = ("Press this button to measure the threshold for" & vbCrLf & _
                                    "detecting a change in intensity of a sinusoid (S)," & vbCrLf & "or a noise band (NB).")
    End Sub

    Private Sub IntensityDiscriminationLabel_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IntensityDiscriminationLabel.MouseLeave
        MainGroupBox.Visible = False
        TextBoxInBriefDescription.Text = ""
    End Sub

    ''' <summary>
    ''' Two lines of text fit a 40-high box, with the group reduced to 67.
    ''' </summary>
    Private Sub FrequencyDiscriminationLabel_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FrequencyDiscriminationLabel.MouseHover
        MainGroupBox.Visible = True
        TextBoxInBriefDescription.Visible = True
        TextBoxInBriefDescription.Size = New System.Drawing.Size(300, 40)
        MainGroupBox.Size = New System.Drawing.Size(310, 67)
        TextBoxInBriefDescription.Text = ("Press this button to measure the threshold " & vbCrLf & _
                                    "for detecting a change in frequency of a sinusoid.")
    End Sub

    Private Sub FrequencyDiscriminationLabel_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FrequencyDiscriminationLabel.MouseLeave
        MainGroupBox.Visible = False
        TextBoxInBriefDescription.Text = ""
    End Sub
    ''' <summary>
    ''' At 33 high, this two-line box sits in the smallest group, 52 high.
    ''' </summary>
    Private Sub GapDetectoinLabel_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GapDetectoinLabel.MouseHover
        MainGroupBox.Visible = True
        TextBoxInBriefDescription.Visible = True
        TextBoxInBriefDescription.Size = New System.Drawing.Size(320, 33)
        MainGroupBox.Size = New System.Drawing.Size(310, 52)
        TextBoxInBriefDescription.Text = ("Press this button to measure the smallest detectable" & vbCrLf & _
                                    "gap (silent interval) in a band of noise.")
    End Sub

    Private Sub GapDetectoinLabel_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GapDetectoinLabel.MouseLeave
        MainGroupBox.Visible = False
        TextBoxInBriefDescription.Text = ""
    End Sub

    ''' <summary>
    ''' Same sizes as the intensity description: a 300 by 55 box in a 310 by 85 group.
    ''' </summary>
    Private Sub ModulationLabel_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ModulationLabel.MouseHover
        MainGroupBox.Visible = True
        TextBoxInBriefDescription.Visible = True
        TextBoxInBriefDescription.Size = New System.Drawing.Size(300, 55)
        MainGroupBox.Size = New System.Drawing.Size(310, 85)
        TextBoxInBriefDescription.Text = ("Press this button to measure the threshold for" & vbCrLf & _
                                     "detecting frequency modulation (FM) or amplitude" & vbCrLf & "modulation (AM). ")
    End Sub

    Private Sub ModulationLabel_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ModulationLabel.MouseLeave
        MainGroupBox.Visible = False
        TextBoxInBriefDescription.Text = ""
    End Sub

    ''' <summary>
    ''' Four lines in a 65-high box. The group is set taller, to 100.
    ''' </summary>
    Private Sub BMLDLabel_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BMLDLabel.MouseHover
        MainGroupBox.Visible = True
        TextBoxInBriefDescription.Visible = True
        TextBoxInBriefDescription.Size = New System.Drawing.Size(310, 65)
        MainGroupBox.Size = New System.Drawing.Size(310, 100)
        TextBoxInBriefDescription.Text = ("Press this button to measure the improvement in the" & vbCrLf & _
                                    "detection threshold of a tone in noise produced by " & vbCrLf & "making the interaural phase or level of the tone " & vbCrLf & "different from that of the noise. ")
    End Sub

    Private Sub BMLDLabel_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BMLDLabel.MouseLeave
        MainGroupBox.Visible = False
        TextBoxInBriefDescription.Text = ""
    End Sub

    ''' <summary>
    ''' Three lines in a 50-high box inside an 85-high group.
    ''' </summary>
    Private Sub InterauralDifferencesLabel_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InterauralDifferencesLabel.MouseHover
        MainGroupBox.Visible = True
        TextBoxInBriefDescription.Visible = True
        TextBoxInBriefDescription.Size = New System.Drawing.Size(320, 50)
        MainGroupBox.Size = New System.Drawing.Size(310, 85)
        TextBoxInBriefDescription.Text = ("Press this button to measure the smallest detectable" & vbCrLf & _
                                    "interaural level difference (ILD) or interaural time" & vbCrLf & "difference (ITD).")
    End Sub

    Private Sub InterauralDifferencesLabel_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InterauralDifferencesLabel.MouseLeave
        MainGroupBox.Visible = False
        TextBoxInBriefDescription.Text = ""
    End Sub

    ''' <summary>
    ''' Five lines of text. The box height of 85 equals the group height here.
    ''' </summary>
    Private Sub NotchedNoiseMethodLabel_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NotchedNoiseMethodLabel.MouseHover
        MainGroupBox.Visible = True
        TextBoxInBriefDescription.Visible = True
        TextBoxInBriefDescription.Size = New System.Drawing.Size(300, 85)
        MainGroupBox.Size = New System.Drawing.Size(310, 85)
        TextBoxInBriefDescription.Text = ("Press this button to measure the masked threshold" & vbCrLf & _
                                    "of a sinusoid in a noise with a spectral notch." & vbCrLf & _
                                    "If this is done for 3 or more notch widths," & vbCrLf & _
                                    "the results can be used to estimate the auditory" & vbCrLf & "filter shape using 'MELTENOR'.")
    End Sub

    Private Sub NotchedNoiseMethodLabel_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NotchedNoiseMethodLabel.MouseLeave
        MainGroupBox.Visible = False
        TextBoxInBriefDescription.Text = ""
    End Sub

    ''' <summary>
    ''' The settings text box is 94 high, one pixel more than its 93-high group.
    ''' </summary>
    Private Sub SettingsLabel_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SettingsLabel.MouseHover
        MainGroupBox.Visible = True
        TextBoxInBriefDescription.Visible = True
        TextBoxInBriefDescription.Size = New System.Drawing.Size(320, 94)
        MainGroupBox.Size = New System.Drawing.Size(310, 93)
        TextBoxInBriefDescription.Text = ("Press this button to calibrate your system." & vbCrLf & _
                                    "You need to enter the sensitivity of your headphones" & vbCrLf & _
                                    "(the sound level produced for a given input voltage," & vbCrLf & _
                                    "e.g. 1 volt) and the voltage produced by your sound" & vbCrLf & "card when the calibration signal is played.")
    End Sub

    ''' <summary>
    ''' Two lines in a 45-high box. The group keeps the 93 height used by the later descriptions.
    ''' </summary>
    Private Sub MELTENORLabel_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MELTENORLabel.MouseHover
        MainGroupBox.Visible = True
        TextBoxInBriefDescription.Visible = True
        TextBoxInBriefDescription.Size = New System.Drawing.Size(320, 45)
        MainGroupBox.Size = New System.Drawing.Size(310, 93)
        TextBoxInBriefDescription.Text = ("Press this button to estimate the auditory filter shape" & vbCrLf & "from notched-noise data (fixed masker level only).")
    End Sub

    Private Sub MELTENORLabel_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MELTENORLabel.MouseLeave
        MainGroupBox.Visible = False
        TextBoxInBriefDescription.Text = ""
    End Sub

    ''' <summary>
    ''' Four lines in a 65-high box inside a 93-high group.
    ''' </summary>
    Private Sub AMDepthDiscriminationLabel_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AMDepthDiscriminationLabel.MouseHover
        MainGroupBox.Visible = True
        TextBoxInBriefDescription.Visible = True
        TextBoxInBriefDescription.Size = New System.Drawing.Size(320, 65)
        MainGroupBox.Size = New System.Drawing.Size(310, 93)
        TextBoxInBriefDescription.Text = ("Press this button to measure the ability to detect" & vbCrLf & _
                                      "changes in amplitude modulation (AM) depth. " & vbCrLf & _
                                      "Performance is measured for several fixed " & vbCrLf & _
                                      "AM depth differences.")
    End Sub

    Private Sub AMDepthDiscriminationLabel_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AMDepthDiscriminationLabel.MouseLeave
        MainGroupBox.Visible = False
        TextBoxInBriefDescription.Text = ""
    End Sub

    ''' <summary>
    ''' Same sizes as the AM depth description: 320 by 65 inside 310 by 93.
    ''' </summary>
    Private Sub FMDeviationDiscriminationLabel_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FMDeviationDiscriminationLabel.MouseHover
        MainGroupBox.Visible = True
        TextBoxInBriefDescription.Visible = True
        TextBoxInBriefDescription.Size = New System.Drawing.Size(320, 65)
        MainGroupBox.Size = New System.Drawing.Size(310, 93)
        TextBoxInBriefDescription.Text = ("Press this button to measure the ability to detect" & vbCrLf & _
                                     "changes in the depth of frequency modulation (FM). " & vbCrLf & _
                                     "Performance is measured for several fixed FM depth" & vbCrLf & "differences.")
    End Sub

    Private Sub FMDeviationDiscriminationLabel_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FMDeviationDiscriminationLabel.MouseLeave
        MainGroupBox.Visible = False
        TextBoxInBriefDescription.Text = ""
    End Sub

    ''' <summary>
    ''' Three lines in an 85-high box, the same height the MDI description uses.
    ''' </summary>
    Private Sub ModulationIdentificationLabel_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ModulationIdentificationLabel.MouseHover
        MainGroupBox.Visible = True
        TextBoxInBriefDescription.Visible = True
        TextBoxInBriefDescription.Size = New System.Drawing.Size(320, 85)
        MainGroupBox.Size = New System.Drawing.Size(310, 93)
        TextBoxInBriefDescription.Text = ("Press this button to measure the ability to discriminate" & vbCrLf & _
                                     "amplitude modulation (AM) from frequency modulation " & vbCrLf & _
                                     "(FM) when the AM and the FM are equally detectable.")
    End Sub

    Private Sub ModulationIdentificationLabel_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ModulationIdentificationLabel.MouseLeave
        MainGroupBox.Visible = False
        TextBoxInBriefDescription.Text = ""
    End Sub

    ''' <summary>
    ''' Five lines in an 80-high box inside an 85-high group.
    ''' </summary>
    Private Sub CMRLabel_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMRLabel.MouseHover
        MainGroupBox.Visible = True
        TextBoxInBriefDescription.Visible = True
        TextBoxInBriefDescription.Size = New System.Drawing.Size(320, 80)
        MainGroupBox.Size = New System.Drawing.Size(310, 85)

        TextBoxInBriefDescription.Text = "Press this button to measure the masked threshold" & vbCrLf &
                                         "of a sinusoid in the presence of a band of  noise" & vbCrLf &
                                         "or the theshols while masking noise is amplitude" & vbCrLf &
                                         "modulated by a random signal whose parameters" & vbCrLf &
                                         "can be easily set"

    End Sub
    ''' <summary>
    ''' Hides the group and clears the CMR description. Like the other leave handlers, it does not
    ''' change the text box size.
    ''' </summary>
    Private Sub CMRLabel_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMRLabel.MouseLeave
        MainGroupBox.Visible = False
        TextBoxInBriefDescription.Text = ""
    End Sub
    ''' <summary>
    ''' Five lines in an 85-high box inside a 93-high group.
    ''' </summary>
    Private Sub MDILabel_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MDILabel.MouseHover
        MainGroupBox.Visible = True
        TextBoxInBriefDescription.Visible = True
        TextBoxInBriefDescription.Size = New System.Drawing.Size(320, 85)
        MainGroupBox.Size = New System.Drawing.Size(310, 93)
        TextBoxInBriefDescription.Text = "Press this button to measure the ability to detect" & vbCrLf &
                                         "amplitude (AM) or frequency (FM) modulation while" & vbCrLf &
                                         "other modulated signal(s) (either AM and/or FM) at" & vbCrLf &
                                         "different carrier(s) frequency(ies) is(are) present" & vbCrLf &
                                         "at the same time."
    End Sub
    ''' <summary>
    ''' Clears the MDI description when the pointer leaves the label.
    ''' </summary>
    Private Sub MDILabel_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MDILabel.MouseLeave
        MainGroupBox.Visible = False
        TextBoxInBriefDescription.Text = ""
    End Sub

    ''' <summary>
    ''' Starts SWPTC.exe with "ERB" and, unlike the combo-box entries, writes no Exp_type.txt. START
    ''' is not changed.
    ''' </summary>
    Private Sub SWPTCLabel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SWPTCLabel.Click

        TextBoxInBriefDescription.Visible = False
        MainGroupBox.Visible = False
        Me.Refresh()
        DisableStartingForm()
        SWPTCLabel.Enabled = True
        Dim MyApp As String
        Dim MyProcess As Process = Nothing
        MyApp = ApplicationRootDirectory & "\SWPTC.exe"
        MyProcess = StartPart(MyApp, "ERB")
        Do Until MyProcess Is Nothing OrElse MyProcess.HasExited
            SWPTCLabel.Enabled = False
        Loop
        If MyProcess IsNot Nothing Then MyProcess.Dispose()
        Application.DoEvents()
        EnableStartingForm()
        Process.GetCurrentProcess()
    End Sub

    ''' <summary>
    ''' Opening the list enlarges the group to 130 pixels. SelectedIndexChanged, MouseLeave and the
    ''' group's Leave event shrink it back to 55.
    ''' </summary>
    Private Sub ComboBox1_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles SWPTCComboBox.DropDown
        FastPTCGroupBox.Height = 130
    End Sub
    ''' <summary>
    ''' Resizes the group on every selection, including the reset to 0 and the initial selection
    ''' made during Load. Programs start only after START has been armed.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SWPTCComboBox.SelectedIndexChanged
        FastPTCGroupBox.Height = 55
        If (START <> 0) Then
            SWPTCComboBox.DroppedDown = False
            ' Index 1 writes "2" into SWPTC\Exp_type.txt under the current directory, creating the
            ' folder if needed. WriteAllText replaces the earlier value each time.
            If SWPTCComboBox.SelectedIndex = 1 Then
                If Not IO.Directory.Exists("SWPTC") Then
                    IO.Directory.CreateDirectory("SWPTC")
                End If
                IO.Directory.SetCurrentDirectory("SWPTC")
                IO.File.WriteAllText("Exp_type.txt", "2")
                IO.Directory.GetCurrentDirectory()
                ' Stepping back with ".." returns to the previous working directory, so later
                ' relative paths such as MainDIR.txt still resolve there.
                IO.Directory.SetCurrentDirectory("..")
                TextBoxInBriefDescription.Visible = False
                MainGroupBox.Visible = False
                Me.Refresh()
                DisableStartingForm()
                SWPTCLabel.Enabled = True
                Dim MyApp1 As String
                Dim MyProcess1 As Process = Nothing
                MyApp1 = ApplicationRootDirectory & "\SWPTC.exe"
                ' The argument joins "LPN " with the index, giving "LPN 1".
                MyProcess1 = StartPart(MyApp1, "LPN " & SWPTCComboBox.SelectedIndex)
                Do Until MyProcess1 Is Nothing OrElse MyProcess1.HasExited
                    SWPTCLabel.Enabled = False
                Loop
                If MyProcess1 IsNot Nothing Then MyProcess1.Dispose()
                Application.DoEvents()
                EnableStartingForm()
                Process.GetCurrentProcess()
                ' Setting the index to 0 re-enters this handler at once. With index 0 no branch
                ' matches, so only the height changes. The reset also happens before the later Ifs
                ' are tested, so only one branch runs per selection: after branch 1, the tests for
                ' 2 and 3 see 0.
                SWPTCComboBox.SelectedIndex = 0
                SWPTCSelectedIndex = 0 ' see new comment at the end of the instruction
            End If
            ' Index 2 takes the same route, but writes "3" into Exp_type.txt before starting the
            ' program.
            If SWPTCComboBox.SelectedIndex = 2 Then
                If Not IO.Directory.Exists("SWPTC") Then
                    IO.Directory.CreateDirectory("SWPTC")
                End If
                IO.Directory.SetCurrentDirectory("SWPTC")
                IO.File.WriteAllText("Exp_type.txt", "3")
                IO.Directory.SetCurrentDirectory("..")
                TextBoxInBriefDescription.Visible = False
                MainGroupBox.Visible = False
                Me.Refresh()
                DisableStartingForm()
                SWPTCLabel.Enabled = True
                Dim MyApp2 As String
                Dim MyProcess2 As Process = Nothing
                MyApp2 = ApplicationRootDirectory & "\SWPTC.exe"
                ' There is no space in this argument, so it becomes "TEN2".
                MyProcess2 = StartPart(MyApp2, "TEN" & SWPTCComboBox.SelectedIndex)
                Do Until MyProcess2 Is Nothing OrElse MyProcess2.HasExited
                    SWPTCLabel.Enabled = False
                Loop
                If MyProcess2 IsNot Nothing Then MyProcess2.Dispose()
                Application.DoEvents()
                EnableStartingForm()
                Process.GetCurrentProcess()
                SWPTCComboBox.SelectedIndex = 0
                SWPTCSelectedIndex = 0 ' In this way this software do not remember about the mode (ie LPN) in which the main
                'fast Ptc has been measured and assumes every time that eventual reboot is equal to zero
            End If
            ' Index 3 runs SWPTC_ANALYSIS.exe with no arguments and leaves Exp_type.txt unchanged.
            If SWPTCComboBox.SelectedIndex = 3 Then

                TextBoxInBriefDescription.Visible = False
                MainGroupBox.Visible = False
                Me.Refresh()
                DisableStartingForm()
                Dim MyApp4 As String
                Dim MyProcess4 As Process = Nothing
                MyApp4 = ApplicationRootDirectory & "\SWPTC_ANALYSIS.exe"
                MyProcess4 = StartPart(MyApp4)
                Do Until MyProcess4 Is Nothing OrElse MyProcess4.HasExited
                    SWPTCLabel.Enabled = False
                Loop
                If MyProcess4 IsNot Nothing Then MyProcess4.Dispose()
                Application.DoEvents()
                EnableStartingForm()
                Process.GetCurrentProcess()
                SWPTCComboBox.SelectedIndex = 0
                SWPTCSelectedIndex = 0 ' see new comment at the end of the instruction
            End If
        End If
    End Sub
    ''' <summary>
    ''' Leaving the group collapses it back to its closed height of 55.
    ''' </summary>
    Private Sub FastPTCGroupBox_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles FastPTCGroupBox.Leave
        FastPTCGroupBox.Height = 55
    End Sub
    Private Sub ComboBox1_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SWPTCComboBox.MouseLeave
        FastPTCGroupBox.Height = 55
    End Sub
    Private Sub ComboBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles SWPTCComboBox.Validated
    End Sub
    Private Sub TFSComboBox_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TFSComboBox.MouseLeave
        TFSGroupBox.Height = 55
    End Sub
    Private Sub TFSComboBox_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TFSComboBox.Validated
        TFSGroupBox.Height = 55
    End Sub
    ''' <summary>
    ''' The TFS group opens to 120 pixels. MouseLeave, Validated and Leave return it to 55.
    ''' </summary>
    Private Sub TFSComboBox_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles TFSComboBox.DropDown
        TFSGroupBox.Height = 120
    End Sub
    ''' <summary>
    ''' Uses the same START gate and reset-to-0 scheme as the SWPTC combo. Index 1 starts TFS1.exe,
    ''' 2 starts TFS_LF.exe and 3 starts "TFS AF.exe", none with arguments. TFSSelectedIndex holds
    ''' the running choice and returns to 0 with the combo.
    ''' </summary>
    Private Sub TFSComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TFSComboBox.SelectedIndexChanged
        TFSGroupBox.Height = 55
        If (START <> 0) Then
            TFSComboBox.DroppedDown = False
            If TFSComboBox.SelectedIndex = 1 Then
                TFSSelectedIndex = 1
                TextBoxInBriefDescription.Visible = False
                MainGroupBox.Visible = False
                Me.Refresh()
                DisableStartingForm()
                Dim MyApp As String
                Dim MyProcess As Process = Nothing
                MyApp = ApplicationRootDirectory & "\TFS1.exe"
                MyProcess = StartPart(MyApp)
                Do Until MyProcess Is Nothing OrElse MyProcess.HasExited
                    SWPTCLabel.Enabled = False
                Loop
                If MyProcess IsNot Nothing Then MyProcess.Dispose()
                Application.DoEvents()
                EnableStartingForm()
                Process.GetCurrentProcess()
                TFSComboBox.SelectedIndex = 0
                TFSSelectedIndex = 0
            End If
            If TFSComboBox.SelectedIndex = 2 Then
                TFSSelectedIndex = 2
                TextBoxInBriefDescription.Visible = False
                MainGroupBox.Visible = False
                Me.Refresh()
                DisableStartingForm()
                Dim MyApp2 As String
                Dim MyProcess2 As Process = Nothing
                MyApp2 = ApplicationRootDirectory & "\TFS_LF.exe"
                MyProcess2 = StartPart(MyApp2)
                Do Until MyProcess2 Is Nothing OrElse MyProcess2.HasExited
                    SWPTCLabel.Enabled = False
                Loop
                If MyProcess2 IsNot Nothing Then MyProcess2.Dispose()
                Application.DoEvents()
                EnableStartingForm()
                Process.GetCurrentProcess()
                TFSComboBox.SelectedIndex = 0
                TFSSelectedIndex = 0
            End If
            If TFSComboBox.SelectedIndex = 3 Then
                TFSSelectedIndex = 3
                TextBoxInBriefDescription.Visible = False
                MainGroupBox.Visible = False
                Me.Refresh()
                DisableStartingForm()
                Dim MyApp3 As String
                Dim MyProcess3 As Process = Nothing
                ' Process.Start takes the file name and arguments separately, so the space in "TFS
                ' AF.exe" needs no quoting.
                MyApp3 = ApplicationRootDirectory & "\TFS AF.exe"
                MyProcess3 = StartPart(MyApp3)
                Do Until MyProcess3 Is Nothing OrElse MyProcess3.HasExited
                    SWPTCLabel.Enabled = False
                Loop
                If MyProcess3 IsNot Nothing Then MyProcess3.Dispose()
                Application.DoEvents()
                EnableStartingForm()
                Process.GetCurrentProcess()
                TFSComboBox.SelectedIndex = 0
                TFSSelectedIndex = 0
            End If
        End If
    End Sub
    ''' <summary>
    ''' Hovering the group arms START and makes sure the SWPTC folder exists under the current
    ''' directory. That is the folder the SWPTC selections write into.
    ''' </summary>
    Private Sub FastPTCGroupBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles FastPTCGroupBox.MouseHover
        START = 1
        If (Not IO.Directory.Exists("SWPTC")) Then
            IO.Directory.CreateDirectory("SWPTC")
        End If
    End Sub
    ''' <summary>
    ''' Hovering the combo arms START, so the next selection can start a program.
    ''' </summary>
    Private Sub SWPTCComboBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles SWPTCComboBox.MouseHover
        START = 1
        Application.DoEvents()
    End Sub
    ''' <summary>
    ''' Arms START for the TFS selections, then redraws and processes pending messages.
    ''' </summary>
    Private Sub TFSGroupBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles TFSGroupBox.MouseHover
        START = 1
        Me.Refresh()
        Application.DoEvents()
    End Sub
    ''' <summary>
    ''' Collapses the TFS group and also arms START.
    ''' </summary>
    Private Sub TFSGroupBox_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TFSGroupBox.Leave
        TFSGroupBox.Height = 55
        START = 1
    End Sub
    Private Sub TFSComboBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles TFSComboBox.MouseHover
        START = 1
        Application.DoEvents()
    End Sub
    ''' <summary>
    ''' The two Ifs run in sequence. From 130, the first sets 55 and the second sets it back to 130.
    ''' From 55 it becomes 130, so a click leaves the height at 130 in both cases.
    ''' </summary>
    Private Sub SWPTCComboBox_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SWPTCComboBox.MouseClick
        If FastPTCGroupBox.Height = 130 Then
            FastPTCGroupBox.Height = 55
        End If
        If FastPTCGroupBox.Height = 55 Then
            FastPTCGroupBox.Height = 130
        End If
    End Sub

    Private Sub NotchedNoiseMethodLabel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NotchedNoiseMethodLabel.Click

    End Sub

    ''' <summary>
    ''' Shows the default AboutBox2 instance and fills its labels. The version line comes from the
    ''' application's product name and version. The company label is overwritten with the current
    ''' month and year joined by "/".
    ''' </summary>
    Private Sub AboutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AboutToolStripMenuItem.Click
        AboutBox2.Visible = True
        AboutBox2.LabelVersion.Text = System.Windows.Forms.Application.ProductName + "   ver. " + System.Windows.Forms.Application.ProductVersion
        AboutBox2.LabelCopyright.Text = "Copyright by J. Doe and R. Roe"
        AboutBox2.LabelCompanyName.Text = System.Convert.ToString(System.DateTime.Now.Month.ToString) + "/" + System.Convert.ToString(System.DateTime.Now.Year)
        AboutBox2.TextBoxDescription.Text = "This is a suite of programs for running psychoacoustic experiments " + vbCrLf +
            "using WIN XP, 7, 8, 8.1, 10 or 11.  16- or 24-bit sound cards can be used, " + vbCrLf +
            "(24-bit external card recommended)."
    End Sub

End Class
