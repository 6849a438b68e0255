' Starts the application and holds its program-wide settings. POCZ picks the working and data
' folders, detects the operating system, requires a single sound output, probes 16- or 24-bit
' playback, reads the calibration text files, prepares the mixer and derives the level limits that
' the rest of the program reads from the Shared fields declared here. Instance fields belong only
' to the form instance that sets them, while Shared fields are seen by every instance and form.
' POCZ depends on its order of steps: OSName must be set before the sound card check reads it, and
' SoundCardResolution and MeasuredVoltage must be set before the level limits are derived from
' them. The other members restore saved mixer sliders, switch the start menu on or off, open the
' trial form, write example input files and build an AM/FM-modulated band of noise by overlap-add.
Imports System.IO
Imports Microsoft.DirectX.DirectSound

''' <summary>
''' The class is used as a form: it uses Me.Handle, Me.Close and menu handlers. Both the default
''' instance and instances created with New exist, so a non-Shared field set on one instance is not
''' seen by the other.
''' </summary>
Public Class MainStartup

    'General info
    Public Shared RiseFallTime As Double
    Public Shared DataHasBeenSaved As String
    Public Shared TempDirectory As String
    Public Shared NumberOfFlankers As Integer
    Public Const CR As String = vbCrLf
    ''' <summary>
    ''' Instance field, so its value lives on one form instance only; the Shared fields below are
    ''' the ones visible to all instances.
    ''' </summary>
    Public Ear As String = "L"
    Public Shared ApplicationRootDirectory As String
    Public SignalLevel As Double = 60
    Public Shared InitialDeviation As Double
    Public Threshold As Double
    Public ThresholdWasRun As Boolean = False
    Public FMModulationRate As Double = 2

    Public Shared BaseLineFMDeviation As Double
    Public Shared MaxLineFMModulationDeviation As Double
    Public Shared FMTestowaModulacja As Double
    Public Shared ModulationRate As Double
    Public Shared CurrentDeviation As Double
    Public Shared CurrentAMDepth As Double
    Public Shared UZero As Double
    Public Shared UZeroDigital As Double

    'Pomiar progow
    Public Answer As String
    Public HeadphonesEmits As Double
    Public Voltage As Double
    Public Subject As String
    Public MeasuredVoltage As Double
    Public SignalFileName As String
    ''' <summary>
    ''' Read once at type initialisation to size Turnpoints further down. With 8, Turnpoints gets
    ''' indices 0 to 8, and changing this value later does not resize that array.
    ''' </summary>
    Public Shared TotalNofTurnpoints As Integer = 8
    Public ThresholdMeasurementPresent As Boolean = False
    Public SettingsPresent As Boolean = False
    Public PreveiewPresent As Boolean = True


    ''' <summary>
    ''' Declared with upper bound 1, so each of these four arrays holds two elements, indices 0 and
    ''' 1.
    ''' </summary>
    Public OutDataL(1) As Double
    Public OutDataLTPMA(1) As Double
    Public OutDataF(1) As Double
    Public OutDataFTPMA(1) As Double
    Public SuccesfullyFinished As Boolean = False
    Public Msg As String = "MDI warning message"

    Public SignalInterval As Integer
    Public TrialNumber As Integer
    Public Response As Integer
    Public InitialPairs As Integer = 5
    Public Direction As String
    Public PreviousAnswer As String
    Public NumberOfCOrrectAnswers As Integer
    Public SmallStep As Double = 1.25
    Public BigStep As Double = 1.5
    Public Shared TurnpointNumber As Integer
    Public Shared Deviation As Double
    Public Shared Res() As Double
    Public Nazwa As String


    '########################################################################################

    Public Shared GoBackFromFlankers As Boolean = False
    Public Shared TotalNofTurnpointsIndex As Integer = 0
    Public Shared SignalType As String = "T"
    ''' <summary>
    ''' Created when MainStartup's shared fields are first initialised, so one NewFlankers window
    ''' object exists before any flanker menu code runs.
    ''' </summary>
    Public Shared CurrentFlankerWindow As New NewFlankers
    Public Shared FlankersHaveBeenLoaded As Boolean = False
    Public Shared FlankersWindowPresent As Boolean = False
    Public Shared FlankersFileName As String = ""
    Public Shared NumberOfFlankersBoxAccess As Boolean = True
    ''' <summary>
    ''' Same value as CalibrationToneRMS below; POCZ uses this one to derive UZeroDigital.
    ''' </summary>
    Public Shared OneOverSqrtTwo As Double = 0.707106781186547
    Public Shared CalibrationToneRMS As Double = 0.707106781186547
    Public Shared SamplingRate As Integer = 48000
    Public Shared SignalDuration_MS As Double = 900
    ''' <summary>
    ''' Derived only at type initialisation: 900 / 1000 gives 0.9 s. Later assignments to
    ''' SignalDuration_MS do not update this field, so both must be changed together.
    ''' </summary>
    Public Shared SignalDuration As Double = SignalDuration_MS / 1000
    Public Shared isi_MS As Double = 300
    ''' <summary>
    ''' Derived once from isi_MS in the same way: 300 / 1000 gives 0.3 s.
    ''' </summary>
    Public Shared isi As Double = isi_MS / 1000
    Public Shared SignalFrequency As Double = 1000
    Public Shared FMDeviationsPsychometric(5) As Double

    Public KeyBoardActive As Boolean = False
    Public ExperimentType As String = "FM"

    Public Shared InputFileID As String = ""
    'MODULATION TRIAL SECTION
    Public Shared AMModulationRate As Double
    Public Shared AMModulationDepth As Double
    Public Shared BaseLineAMModulationDepth As Double
    Public Shared MaxLineAMModulationDepth As Double
    Public Shared AMFMPhaseShift As Double

    Public Shared NumberOfDifferentAMandFMDepths As Integer = 5
    ''' <summary>
    ''' Upper bound 4, so these three arrays each hold five entries, matching
    ''' NumberOfDifferentAMandFMDepths = 5.
    ''' </summary>
    Public Shared PredefinedDPrimes(4) As String
    Public Shared AMDepthsForDprime(4) As Double
    Public Shared FMDepthsForDprime(4) As Double



    Public Shared MixerNumber As Integer
    Public MixerPresent As Boolean
    ''' <summary>
    ''' One Shared declaration covers all four Double fields. POCZ sets them from MaxLevelForSine.
    ''' </summary>
    Public Shared MaxLevelForSine, MinLevelForSine, MinLevelForSine_TRUE, MaxLevelForNoise As Double
    ''' <summary>
    ''' Default path only. OperatingSystemDetection replaces it with the mixer executable for the
    ''' detected system.
    ''' </summary>
    Public SystemMixer As String = Environment.GetFolderPath(Environment.SpecialFolder.System) & "\sndvol32.exe"
    Public MixerProcess As New Process
    Public Shared SoundCardResolution As Integer
    Public Shared NBBandwidth As Double
    Public Shared MaxNumOfCorrectAnswers As Integer
    Public Shared MinNumOfCorrectAnswers As Integer
    Public Shared NumberOfIntervals As Integer
    Public Shared NumberOfInputArguments As Integer

    Public Shared AbsThMaxNumOfCorrectAnswers As Integer
    Public Shared AbsThMinNumOfCorrectAnswers As Integer

    Public Structure NamesAndGainsInMixer
        Dim Name As String
        Dim ControlType As Integer
        Dim Value As Integer
        Dim Gain As Integer
        Dim Mute As Boolean
    End Structure

    ''' <summary>
    ''' Upper bound 25, so 26 mixer entries are available.
    ''' </summary>
    Public Shared NNGG(25) As NamesAndGainsInMixer

    Public Shared AMDepthsPsychometric(5) As Double
    Public Shared AMDepthCurrent As Double = 0

    'Modulation Discrimination TRIAL SECTION
    Public Shared SteadyStateDuration As Double
    Public Shared TransitionDuration As Double
    Public Shared TestowaModulacja As Double

    Public Shared CurrentNumberOfPair As Integer

    Public Shared CommponentsNumbers() As Double
    Public Shared NumberOfPresentations As Integer



    'End of Modulation Discrimination TRIAL SECTION


    Public Shared OSName As String = ""

    Public Shared OperatingSystemFullName As String = ""
    Public Shared OperatingSystemPlatform As String = ""
    Public Shared OperatingSystemVersion As String = ""

    Public Shared SoundCardName As String = ""
    Public Shared SoundCardSecretCode As String = ""

    Public Shared Method As String = "2 AFC"
    Public Shared Procedure As String = "2d1u"
    Public Shared AbsThMethod As String = "2 AFC"
    Public Shared AbsThProcedure As String = "2d1u"
    Public Shared ThreeAFC As Boolean = False


    'Intensity Discrimination trial
    Public Shared NumberOFCOmponents As Integer = 1
    Public Shared SignalLevelRoving As Double = 6
    Public Shared FrequencyRoving As Double = 0.1
    Public Shared InitialLevelDifference As Double
    Public Shared CurrentLevelDifference As Double
    Public Shared InitialFrequencyDifference As Double
    Public Shared CurrentFrequencyDifference As Double


    'end Intensity Discrimination trial

    ' On the basis of these variables setups decision will be made
    Public Shared ModulationTrialSetupPresent As Boolean = False

    Public Shared IntensityDiscriminationTrialSetupPresent As Boolean = False

    Public Shared FrequencyDiscriminationTrialSetupPresent As Boolean = False

    Public Shared AMDepthDiscriminationTrialSetupPresent As Boolean = False

    Public Shared FMDepthDiscriminationTrialSetupPresent As Boolean = False

    Public Shared ModulationTypeDiscriminationTrialSetupPresent As Boolean = False
    '---------------------------------------------------------------------------------------------------------------------------

    Public Shared FMDDFinalRes(5, 4) As Double
    Public Shared ComponentsPhasesIndex As Integer = 0
    Public Shared MaskerLevelForHC As Double = 50
    Public Shared HotComponentNumber As Integer = 2

    Public Shared HarmonicDataValidationVariable As Boolean = False

    Public Shared LevelRandomizationtypeIndex As Integer = 0
    Public Shared FrequencyShiftDirectionIndex As Integer = 0
    Public Shared MaskerTypeIndex As Integer = 0
    Public Shared LevelRandomizationIndex As Integer = 0
    Public Shared SignalsOrder(1) As Integer
    Public Shared OrderOfPresentation As Integer = 0
    Public Shared NumberOfPairs As Integer = 0
    Public Shared ModulatorStartingPhases As Integer = 0


    Public Shared AMDDFinalRes(5, 4) As Double
    Public Shared AMSpacingType As String = "LIN"
    Public Shared AMSpacingTypeIndex As Integer = 0
    Public Shared FMSpacingType As String = "LIN"
    Public Shared AMTrapezoidalModulator() As Double
    Public Shared FM_TrapesoidalModulator() As Double
    ''' <summary>
    ''' Fixed at 1001 elements (indices 0 to 1000), unlike the two trapezoidal modulator arrays
    ''' above, which are left unallocated until code assigns them.
    ''' </summary>
    Public Shared FMTrapezoidalModulation(1000) As Double
    Public Shared AMSinglePeriodModulatorLength As Integer
    Public Shared FMSpacingTypeIndex As Integer
    Public Shared FMSteadyStateDuration As Double
    Public Shared FMTransitionDuration As Double
    Public Shared FMSinglePeriodModulatorLength As Integer
    Public Shared ModDisSteadyStateDuration As Double
    Public Shared ModDisTransitionDuration As Double


    '*******************************************************************************************
    Public Shared HeadphonesLevelCorrection As Double
    '********************************************************************************************

    Public Shared Turnpoints(TotalNofTurnpoints) As Double


    ''' <summary>
    ''' Start-up sequence. Each early Exit Sub or Application.Exit leaves the Shared settings only
    ''' partly filled. Later steps read values set by earlier ones: OSName is read by
    ''' SoundCardFinding, and SoundCardResolution is read by the level limits.
    ''' </summary>
    Public Sub POCZ()
        ' Overwritten three lines later. The "MDI" folder is created relative to whatever the
        ' current directory is at this point, and that subfolder then becomes
        ' ApplicationRootDirectory.
        ApplicationRootDirectory = Directory.GetCurrentDirectory
        If Not (Directory.Exists("MDI")) Then
            Directory.CreateDirectory("MDI")
        End If
        Directory.SetCurrentDirectory("MDI")
        ApplicationRootDirectory = Directory.GetCurrentDirectory

        ' On one specific machine name and user folder, TempDirectory points to a fixed
        ' development folder. In every other case it is the public PSYCHOACOUSTICS folder.
        If My.Computer.Name.ToUpper = "LAPTOP64" Then
            If Strings.Left((Directory.GetCurrentDirectory.ToUpper), 13) = "C:\USERS\JANE" Then
                TempDirectory = "C:\Users\Janesmith\Documents\Visual Studio 2010\Projects\Psychoacoustics\PSYCHO\Psycho\bin\Debug"
            Else
                TempDirectory = "C:\Users\Public\PSYCHOACOUSTICS"
            End If
        Else
            If Strings.Left((Directory.GetCurrentDirectory.ToUpper), 13) = "C:\USERS\JANE" Then
                TempDirectory = "C:\Users\Jane\Documents\Visual Studio 2010\Projects\PSYCHOACOUSTICS_LAB\PSYCHOACOUSTICS\PSYCHOACOUSTICS\Psycho\bin\Debug"
            Else
                TempDirectory = "C:\Users\Public\PSYCHOACOUSTICS"
            End If
        End If
        ' A non-empty PSYCHOACOUSTICS environment variable overrides both choices above. An unset
        ' variable returns Nothing, which compares equal to "" in VB, so the override is skipped.
        If Environment.GetEnvironmentVariable("PSYCHOACOUSTICS") <> "" Then TempDirectory = Environment.GetEnvironmentVariable("PSYCHOACOUSTICS")
        DalroLix.DecimalPointShapeChange()
        OperatingSystemDetection()
        ' OperatingSystemDetection leaves OSName empty for an unlisted system, and this line stops
        ' start-up there.
        If OSName = "" Then Exit Sub
        DalroLix.TurnOffSystemSounds()
        ' Sound card discovery needs OSName, which is set just above. If discovery fails, the Else
        ' branch at the end of this method exits the application.
        If SoundCardFinding() = True Then

            Sound_Card_Resolution_Check_Up()

            ' Only sets MixerPresent to True. The mixer itself is prepared further down.
            If MixerControl.mixerGetNumDevs() > 0 Then
                MixerPresent = True
            End If

            ' In VB, "=" binds tighter than Not. The test therefore reads Not (File.Exists(...) =
            ' False), which is simply File.Exists(...), so the file is read only when it exists.
            If Not File.Exists(TempDirectory & "\calib.txt") = False Then
                Dim TempText As String
                TempText = File.ReadAllText(TempDirectory & "\calib.txt")
                ' The text is converted to Double by late binding. A file whose content is not a
                ' number throws InvalidCastException here. A missing file leaves MeasuredVoltage
                ' at 0.
                MeasuredVoltage = (TempText)
            End If

            ' Same precedence rule as for calib.txt: voltage.txt is read only when present.
            If Not File.Exists(TempDirectory & "\voltage.txt") = False Then
                Dim TempText As String
                TempText = File.ReadAllText(TempDirectory & "\voltage.txt")
                Voltage = (TempText)
            End If

            ' Same pattern. HeadphonesEmits stays 0 when Headphones.txt is absent.
            If Not File.Exists(TempDirectory & "\Headphones.txt") = False Then
                Dim TempText As String
                TempText = File.ReadAllText(TempDirectory & "\Headphones.txt")
                HeadphonesEmits = (TempText)
            End If

            Dim DalroLix1 As New DalroLix

            ' Writes the example input files under ApplicationRootDirectory and leaves the current
            ' directory back at that root.
            InputFileCreation()


            '*******************************************************************************************************************************************************************************

            If MixerControl.mixerGetNumDevs() > 0 Then
                MixerNumber = 0
                MixerPresent = True
                Dim GetMixerReady1 As New GetMixerReady
                GetMixerReady1.InitializeMixerSection()
                GetMixerReady1.CheckGainsAndSaveThem()
                GetMixerReady1.CheckMutesAndSaveThem()
            Else
                MsgBox("It seems that there is no sound card in this computer.  " & vbCrLf & "Application will be terminated")
                Application.Exit()
            End If

            If GetMixerReady.SetMixerForExperiment() = False Then

            End If
            ' Runs on the same DalroLix instance whose LevelCalc gives MaxLevelForSine below.
            DalroLix1.CalcUZero()
            ' This should provide level of 0 dB with 0 dB MixerLevel1 and MIxerLevel2 fader settings
            MaxLevelForSine = Math.Floor(DalroLix1.LevelCalc(MeasuredVoltage))
            ' Limits are fixed offsets from the floored maximum. With MaxLevelForSine = 100 on a
            ' 24-bit card, MinLevelForSine is 0 and MinLevelForSine_TRUE is -38. On a 16-bit card
            ' they are 10 and 4. MaxLevelForNoise is 88 in both cases.
            If SoundCardResolution = 24 Then
                MinLevelForSine = MaxLevelForSine - 100
                MinLevelForSine_TRUE = MaxLevelForSine - 138
            Else
                MinLevelForSine = MaxLevelForSine - 90
                MinLevelForSine_TRUE = MaxLevelForSine - 96
            End If
            MaxLevelForNoise = MaxLevelForSine - 12
            ' Digital reference amplitude. With MaxLevelForSine = 100 it is 0.7071 * 10^-5, about
            ' 7.07e-6. Each 20 dB increase in MaxLevelForSine divides it by 10.
            UZeroDigital = OneOverSqrtTwo * 10 ^ (-(MaxLevelForSine) / 20)
            ' Floored like the limits and UZeroDigital above.
            MaxLevelForSine = Math.Floor(DalroLix1.LevelCalc(MeasuredVoltage))
        Else
            Application.Exit()
        End If
    End Sub

    Private Sub QUITToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QUITToolStripMenuItem.Click
        Application.Exit()
    End Sub

    Private Sub ModulationTrialToolStripMenuItem_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If ModulationTrialSetupPresent Then
            ModulationTrial.HelpLabel.Text = "Close the existing Trial Form" & vbCrLf & "to open a new one"
        End If
    End Sub


    Private Sub NewTrialToolStripMenuItem_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ModulationTrial.HelpLabel.Text = ""
    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        AboutBox1.Visible = True
        AboutBox1.LabelVersion.Text = Application.ProductName & "   ver. " & Application.ProductVersion
        AboutBox1.LabelCopyright.Text = "By Jane Smith"
        AboutBox1.LabelCompanyName.Text = Convert.ToString((DateTime.Now.Month).ToString) + "/" + Convert.ToString((DateTime.Now.Year))
        AboutBox1.TextBoxDescription.Text = "This is a program for measuring  the MDI (Modulation Detection Interference) effect." & vbCrLf & "The AM of FM detection threshold can be measured in a presence of different flankers." & vbCrLf & "Flankers may be stable or amplitude (or frequency) modutated." & vbCrLf & vbCrLf & "           " & vbCrLf & "jsmith@university.example, for WIN XP, 7, 8, 8.1 and 10. 16/24-bit soud card"
    End Sub

    Private Sub ThresholdToolStripMenuItem_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ModulationTrial.HelpLabel.Text = "Press this button if you want to measure" & vbCrLf & "the absolute threshold." & vbCrLf & "Make sure that at least Subject field is not empty." & vbCrLf & "You cannot run this without subject's initials."
    End Sub

    Private Sub ThresholdToolStripMenuItem_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ModulationTrial.HelpLabel.Text = ""
    End Sub

    Private Sub SettingsToolStripMenuItem_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ModulationTrial.HelpLabel.Text = "Press this button to enter headphones parameters" & vbCrLf & "and output voltage produced by your audio system."
    End Sub

    Private Sub SettingsToolStripMenuItem_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ModulationTrial.HelpLabel.Text = ""
    End Sub
    ''' <summary>
    ''' Returns the level in dB of ZZZ relative to the Shared UZero. Example: ZZZ = 10 * UZero gives
    ''' 20, and ZZZ = UZero gives 0. With ZZZ = 0 the result is negative infinity, because Double
    ''' division and Log10 do not throw.
    ''' </summary>
    Public Function LevelCalc(ByVal ZZZ As Double) As Double
        Dim A As Double
        A = 20 * Math.Log10(ZZZ / UZero)
        Return A
    End Function
    ''' <summary>
    ''' Fills the three OperatingSystem fields and then sets OSName and SystemMixer from the third
    ''' space-separated word of the OS full name. For example, "Microsoft Windows 10 Pro" gives the
    ''' word "10", which maps to "WINDOWS 10".
    ''' </summary>
    Public Sub OperatingSystemDetection()
        OperatingSystemFullName = My.Computer.Info.OSFullName
        OperatingSystemPlatform = My.Computer.Info.OSPlatform
        OperatingSystemVersion = My.Computer.Info.OSVersion

        Dim Delimiter As Char = " "
        Dim words() = OperatingSystemFullName.Split(Delimiter)
        If OperatingSystemFullName = "Unix" Then words = {"Unix", "as", "10"} ' this host (Mono) is taken as Windows 10
        Dim I As Integer
        Dim str As String = ""
        ' The version is taken from index 2, so the full name must contain at least three
        ' space-separated words. The "Unix" substitution above supplies three.
        Dim VersionWord As String = words(2)
        ' A version word longer than five characters is cut to its first five characters, built
        ' character by character. The shorter words matched below, such as "Vista" or "8.1", pass
        ' through unchanged.
        If words(2).Length > 5 Then

            For I = 0 To 4
                str = str & VersionWord(I)
            Next
            words(2) = str
        End If

        ' A word matching no case leaves OSName unchanged. On the first call that means empty,
        ' which the check below then rejects.
        Select Case words(2)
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
            Case "8"
                OSName = "WINDOWS 8"
                SystemMixer = Environment.GetFolderPath(Environment.SpecialFolder.System) & "\sndvol.exe"
            Case "8.1"
                OSName = "WIN8.1"
                SystemMixer = Environment.GetFolderPath(Environment.SpecialFolder.System) & "\sndvol.exe"
            Case "10"
                OSName = "WINDOWS 10"
                SystemMixer = Environment.GetFolderPath(Environment.SpecialFolder.System) & "\sndvol.exe"
            Case "11"
                OSName = "WINDOWS 11"


                SystemMixer = Environment.GetFolderPath(Environment.SpecialFolder.System) & "\sndvol.exe"
        End Select
        ' On a Unix host the mixer path set by the "10" case is replaced with one in the
        ' application's own folder.
        If OperatingSystemFullName = "Unix" Then SystemMixer = My.Application.Info.DirectoryPath & "\sndvol.exe"
        ' OSName keeps its previous value when no case matched, so an unlisted system ends up
        ' here. Close and Exit do not leave this method early; the caller sees the empty OSName
        ' and stops.
        If Not OSName = "WIN-VISTA" And Not OSName = "WIN7" And Not OSName = "WINXP" And Not OSName = "WIN2000" And Not OSName = "WINDOWS 8" And Not OSName = "WIN8.1" And Not OSName = "WINDOWS 10" And Not OSName = "WINDOWS 11" Then
            ' ProductName and ProductVersion are read from the form here, which gives the same
            ' values as the Application properties used in the About box.
            Dim ProductName_AndVersion As String = Me.ProductName + " software, version  " + Me.ProductVersion
            MsgBox(ProductName_AndVersion & ", has not been compiled for " & OperatingSystemFullName & ". " & vbCrLf & "You may use it with  Win 11, Win 10, Win 8.1, Win 8, Win 7, Win XP or Wind 2000. " & vbCrLf & "Application will exit now.", , "MDI message")
            Me.Close()
            Application.Exit()
        End If
    End Sub

    ''' <summary>
    ''' Decides from the DirectSound device count whether exactly one output can be used. On success
    ''' it stores the description and driver GUID of the device at index 1 and returns True. Index 0
    ''' is never chosen.
    ''' </summary>
    Private Function SoundCardFinding() As Boolean
        Dim Found As Boolean
        Dim I As Integer
        Dim Devices As New DevicesCollection()
        Dim DeviceInformation As DeviceInformation
        Dim MessageString As String = ""

        Found = False
        ' A count above 2 means more than one device after index 0. On Vista and later systems
        ' this is refused with a message, and Found stays False.
        If Devices.Count > 2 Then
            For I = 1 To Devices.Count - 1
                DeviceInformation = Devices(I)
                MessageString = MessageString + I.ToString() + ". " + DeviceInformation.Description + CR
            Next I
            If OSName = "WIN7" Or OSName = "WIN-VISTA" Or OSName = "WINDOWS 8" Or OSName = "WIN8.1" Or OSName = "WINDOWS 10" Or OSName = "WINDOWS 11" Then

                MsgBox("There is more than one active sound adapter (or output line) in this system." & vbCrLf & "To use MODIDFD only one sound card output should be active in your computer." & vbCrLf & "Go to Control panel > Sounds > Playback  and turn off all unused devices." & vbCrLf & "This application will be closed now.", , "MDI warning message")
                Found = False
            End If
        End If

        ' On XP and 2000 a count above 2 is accepted. The user is told how many cards there are
        ' (Count - 1), and the device at index 1 is used.
        If Devices.Count > 2 Then
            If OSName = "WINXP" Or OSName = "WIN2000" Then
                MsgBox("There are " + (Devices.Count - 1).ToString + " sound cards in the system" + vbCrLf + "The " + (Devices(1)).Description + " will be used", , "MDI warning message")
                SoundCardName = Devices(1).Description
                SoundCardSecretCode = Devices(1).DriverGuid.ToString
                Found = True
            End If
        End If
        ' A count of exactly 1 gives only the entry at index 0, so no usable card is reported. A
        ' count of 0 matches no branch and also returns False.
        If Devices.Count = 1 Then
            MsgBox("The mixer of your sound card has not been detected," & vbCrLf & "or, in case of an internal sound card, headphones" & vbCrLf & "are not plugged in. Connect headphones and try again. ", , "MDI warning message")
            Found = False
        End If

        ' Exactly two entries: the one at index 1 is taken as the sound card, on any OS.
        If Devices.Count = 2 Then
            SoundCardName = Devices(1).Description
            SoundCardSecretCode = Devices(1).DriverGuid.ToString
            Found = True
        End If
        Return Found
    End Function

    ''' <summary>
    ''' Probes playback resolution by loading a 24-bit WAV into a DirectSound secondary buffer. If
    ''' loading or playing succeeds the card counts as 24-bit; if anything throws it counts as
    ''' 16-bit. Either result is stored in SoundCardResolution and written to Resolution.txt.
    ''' </summary>
    Public Sub Sound_Card_Resolution_Check_Up()
        Dim Dev As New Device
        ' Requires the form's window handle, so this runs on a form instance whose handle can be
        ' created.
        Dev.SetCooperativeLevel(Me.Handle, CooperativeLevel.Priority)

        Dim BuffDes As New BufferDescription
        BuffDes.ControlPositionNotify = True
        BuffDes.ControlVolume = True
        BuffDes.CanGetCurrentPosition = True

        Dim SecBuff As SecondaryBuffer = Nothing
        Try
            SecBuff = New SecondaryBuffer(TempDirectory & "\sound_24bit.wav", BuffDes, Dev)
            ' DirectSound volume is in hundredths of a decibel. -9999 is about -100 dB, so the
            ' test sound is practically silent.
            SecBuff.Volume = -9999

            If Not (SecBuff Is Nothing) Then
                SecBuff.Play(0, BufferPlayFlags.Default)
            End If
            ' Upper bound 1 gives two lines, so the file holds the resolution followed by an empty
            ' line.
            Dim ResolutionLines(1) As String
            ResolutionLines(0) = "24"
            SoundCardResolution = 24
            File.WriteAllLines(TempDirectory & "\Resolution.txt", ResolutionLines)
        Catch
            Dim ResolutionLines(1) As String
            ResolutionLines(0) = "16"
            SoundCardResolution = 16
            File.WriteAllLines(TempDirectory & "\Resolution.txt", ResolutionLines)
        Finally
            If Not (SecBuff Is Nothing) Then
                SecBuff.Dispose()
            End If
            Dev.Dispose()
        End Try
    End Sub

    Public Function RestoreVolumeSettings() As Boolean
        Dim VolumeSlidersFile As String = ApplicationRootDirectory & "\VOL_SLIDERS.TXT"
        If File.Exists(VolumeSlidersFile) = True Then
            Dim VolumeSliders() As String = File.ReadAllLines(VolumeSlidersFile)
            If MixerControl.mixerGetNumDevs() > 0 Then
                MixerPresent = True
                ' Convert.ToInt32 throws if either line is missing or not an integer, so the file
                ' needs at least two numeric lines.
                MixerControl.SetOutVolume(MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_DST_SPEAKERS, Convert.ToInt32(VolumeSliders(0)))
                MixerControl.SetOutVolume(MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_SRC_WAVEOUT, Convert.ToInt32(VolumeSliders(1)))


                MixerControl.SetOutLineUnMute(MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_DST_SPEAKERS)
                MixerPresent = True
                Return True
                '*************************************************************************************************


            Else
                MsgBox("It seems that there is no sound card in this computer.  " & vbCrLf & "Application will be terminated", , "MDI warning message")
                MixerPresent = False
                Return False
            End If
        Else
            MsgBox("Can't find VOL_SLIDERS file. Run settings  to calibrate your system.", , "MDI warning message")
            MixerPresent = False
            Return False
        End If
    End Function


    ''' <summary>
    ''' Same restore steps as RestoreVolumeSettings. The difference is that a missing
    ''' VOL_SLIDERS.TXT returns False silently, with no message; only a missing mixer still shows
    ''' one.
    ''' </summary>
    Public Function RestoreVolumeSettings_LimitedForWin7() As Boolean
        Dim VolumeSlidersFile As String = ApplicationRootDirectory & "\VOL_SLIDERS.TXT"
        If File.Exists(VolumeSlidersFile) = True Then
            Dim VolumeSliders() As String = File.ReadAllLines(VolumeSlidersFile)


            If MixerControl.mixerGetNumDevs() > 0 Then
                MixerPresent = True

                MixerControl.SetOutVolume(MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_DST_SPEAKERS, Convert.ToInt32(VolumeSliders(0)))


                MixerControl.SetOutVolume(MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_SRC_WAVEOUT, Convert.ToInt32(VolumeSliders(1)))

                MixerControl.SetOutLineUnMute(MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_DST_SPEAKERS)

                MixerPresent = True
                '*************************************************************************************************


                Return True


            Else
                MsgBox("It seems that there is no sound card in this computer.  " & vbCrLf & "Application will be terminated", , "MDI warning message")
                MixerPresent = False
                Return False
            End If
        Else
            MixerPresent = False
            Return False
        End If
    End Function


    ''' <summary>
    ''' Opens a new ModulationTrial instance rather than the default one that the Label handler
    ''' below shows.
    ''' </summary>
    Private Sub ModulationTrialToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim ModTrial As New ModulationTrial
        ModTrial.Show()
        Me.Hide()
        ModulationTrialSetupPresent = True

    End Sub

    ''' <summary>
    ''' Opens the trial form, hides this start form and marks a trial setup as present, with input
    ''' identifier #000001.
    ''' </summary>
    Public Sub ModulationTrialLabel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ModulationTrialLabel.Click
        ' The default instance, which the other forms address; its Load runs POCZ again from the start folder.
        Directory.SetCurrentDirectory(Path.GetDirectoryName(ApplicationRootDirectory))
        ModulationTrial.Show()

        Me.Hide()
        InputFileID = "#000001"
        ModulationTrialSetupPresent = True
    End Sub

    ''' <summary>
    ''' Greys out the start menu items and labels. EnableStartingForm below re-enables the same five
    ''' controls.
    ''' </summary>
    Public Sub DisableStartingForm()
        AboutToolStripMenuItem.Enabled = False
        QUITToolStripMenuItem.Enabled = False
        SettingsLabel.Enabled = False
        AbsoluteThresholdDeterminationLabel.Enabled = False
        ModulationTrialLabel.Enabled = False
    End Sub

    Public Sub EnableStartingForm()
        AboutToolStripMenuItem.Enabled = True
        QUITToolStripMenuItem.Enabled = True
        SettingsLabel.Enabled = True
        AbsoluteThresholdDeterminationLabel.Enabled = True
        ModulationTrialLabel.Enabled = True
    End Sub

    '#########################################################################################################################################################################
    Public Function AMFM_BanfOfNoise(ByVal SamplingRate As Double, ByVal NB_FMFmod As Double, ByVal NB_FMdev As Double, ByVal NB_AMFmod As Double, ByVal NB_AMdepth As Double, ByVal NB_AMFMPaseShift As Double, ByVal NB_CarrFreq As Double, ByVal NB_Bandwidth As Double, ByVal NB_duration As Double) As Double()
        Dim HeadphonesCoeffs = ExtraFunctions.LoadBinWhole(TempDirectory & "\HeadphonesCoefficients.bin")
        Dim LimitFir As Integer = HeadphonesCoeffs.Length - 1
        Dim BANDOFNOISE As Double()
        ' The extra 2000 samples plus the filter length leave room for the last overlapping piece
        ' and for the FIR tail. For example, 1 s at 48000 Hz ends its last piece at index 48639,
        ' within the bound of at least 50000.
        BANDOFNOISE = New Double((NB_duration * SamplingRate) + 2000 + HeadphonesCoeffs.Length - 1) {}
        Dim progress As Integer
        Dim FinalNoise() As Double
        Dim j, l As Integer

        Dim SinglePieceOfNoise() As Double
        Dim nfft As Integer
        nfft = 1024
        ReDim SinglePieceOfNoise(nfft)
        Dim FreqModulation() As Double
        ' One centre frequency is stored per hop. For 1 s at 48000 Hz, 48000 / 512 = 93.75 rounds
        ' to 94, giving an upper bound of 114, which is more than the 94 hops used.
        ReDim FreqModulation(20 + (Convert.ToInt16((NB_duration * SamplingRate) / (nfft / 2))))
        Dim Window(nfft) As Double
        ' The returned array replaces the one declared above, so the inner loop needs it to hold
        ' at least nfft points.
        Window = DalroLix.HanningRAW(SamplingRate, nfft)
        Dim MaxOfWindow As Double
        MaxOfWindow = DalroLix.FindMax(Window)
        Dim i As Integer
        ' Scales the window so that its peak is 1.
        For i = 0 To Window.Length - 1
            Window(i) = Window(i) / MaxOfWindow
        Next
        ' Hop of nfft / 2 = 512 samples, a 50% overlap. With 1 s at 48000 Hz, j takes the values
        ' 1, 513 and so on up to 47617, giving 94 pieces. progress starts at its default of 0 and
        ' counts them.
        For j = 1 To (NB_duration * SamplingRate) Step (nfft / 2)

            ' Instantaneous centre frequency for this piece. With carrier 1000, deviation 400 and
            ' rate 4, it swings between 600 and 1400 Hz.
            FreqModulation(progress) = NB_CarrFreq + NB_FMdev * Math.Sin(2 * Math.PI * NB_FMFmod * j / SamplingRate)
            SinglePieceOfNoise = NoiseGeneration.SinglePieceOfNoise(SamplingRate, (FreqModulation(progress)), NB_Bandwidth, nfft)
            For i = 0 To nfft - 1

                ' Adds the windowed piece at offset progress * 512, so each sample receives
                ' contributions from up to two overlapping pieces.
                BANDOFNOISE(i + (progress * (nfft / 2))) = BANDOFNOISE(i + (progress * (nfft / 2))) + Window(i) * (SinglePieceOfNoise(i))


            Next
            progress = progress + 1
        Next
        'END OF OVERLAPPED FILTERING

        FinalNoise = ExtraFunctions.Filtering(BANDOFNOISE, HeadphonesCoeffs)

        ' ReDim Preserve keeps the start of the filtered signal and drops the tail. With upper
        ' bound N = duration * rate, N + 1 samples remain.
        ReDim Preserve FinalNoise(NB_duration * SamplingRate)
        Dim Env(FinalNoise.Length - 1) As Double
        For l = 0 To FinalNoise.Length - 1
            ' Envelope of 1 + depth * sin(...), with the phase shift converted from degrees. Depth
            ' 0.9 gives values from 0.1 to 1.9. A 180° shift starts the envelope on a falling
            ' slope.
            Env(l) = 1 + NB_AMdepth * Math.Sin(2.0# * Math.PI * NB_AMFmod * l / SamplingRate + Math.PI * NB_AMFMPaseShift / 180.0)
        Next

        For j = 0 To FinalNoise.Length - 1
            FinalNoise(j) = FinalNoise(j) * Env(j)

        Next
        Return FinalNoise

    End Function

    ''' <summary>
    ''' Runs the noise generator once with fixed parameters (1 s, carrier 1000 Hz, 100 Hz band, FM 4
    ''' Hz at ±400 Hz, AM 4 Hz at depth 0.9, 180° shift) and then exits the application.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim NB_AMdepth As Double
        Dim NB_AMFmod As Double
        Dim NB_FMFmod As Double
        Dim NB_FMdev As Double
        Dim NB_AMFMPaseShift As Double
        Dim NB_duration As Double
        Dim NB_CarrFreq As Double
        Dim NB_Bandwidth As Double
        Dim done As Double()
        NB_duration = (1)
        NB_FMFmod = 4
        NB_FMdev = 400.0R
        NB_AMFmod = 4.0R
        NB_AMdepth = 0.9R
        NB_AMFMPaseShift = 180.0R
        NB_CarrFreq = 1000.0R
        NB_Bandwidth = 100.0R
        done = AMFM_BanfOfNoise(SamplingRate, NB_FMFmod, NB_FMdev, NB_AMFmod, NB_AMdepth, NB_AMFMPaseShift, NB_CarrFreq, NB_Bandwidth, NB_duration)
        Application.Exit()

    End Sub
    '#########################################################################################################################################################################
    Public Sub InputFileCreation()

        Directory.SetCurrentDirectory(ApplicationRootDirectory)

        If Not (Directory.Exists("Input_data")) Then
            Directory.CreateDirectory("Input_data")
        End If

        Directory.SetCurrentDirectory("Input_data")
        If Not (Directory.Exists("Example")) Then
            Directory.CreateDirectory("Example")
        End If
        Directory.SetCurrentDirectory("Example")

        ' Upper bound 31 gives 32 entries, and only 0 to 25 are set. File.WriteAllLines writes the
        ' unset entries as empty lines.
        Dim InputTextExample(31) As String
        InputTextExample(0) = " Input data to MDI software"
        InputTextExample(1) = "AM"
        InputTextExample(2) = "95"
        InputTextExample(3) = "1"
        InputTextExample(4) = "48000"
        InputTextExample(5) = "1"
        InputTextExample(6) = "Example"
        InputTextExample(7) = "L"
        InputTextExample(8) = "1000"

        InputTextExample(9) = "65"
        InputTextExample(10) = "10"
        InputTextExample(11) = "5.5"
        InputTextExample(12) = "900"
        InputTextExample(13) = "300"
        InputTextExample(14) = "10"
        InputTextExample(15) = "0.9"
        InputTextExample(16) = "0.4"
        InputTextExample(17) = "0"
        InputTextExample(18) = "-------"
        InputTextExample(19) = "-------"
        InputTextExample(20) = "2 AFC"

        InputTextExample(21) = "2d1u"
        InputTextExample(22) = "1"

        InputTextExample(23) = "T"
        InputTextExample(24) = "0"
        InputTextExample(25) = "20"
        ' The file is marked read-only below, so the attribute is cleared first. Otherwise
        ' overwriting it on the next start would throw UnauthorizedAccessException.
        If File.Exists("Example.in") = True Then
            File.SetAttributes("Example.in", FileAttributes.Normal)
        End If
        File.WriteAllLines("Example.in", InputTextExample)
        File.SetAttributes("Example.in", FileAttributes.ReadOnly)

        ' Returns to the root so that the relative folder names below resolve from there again.
        Directory.SetCurrentDirectory(ApplicationRootDirectory)

        'Plik flankerów 
        Dim InputTextFlankers(40) As String

        If Not (Directory.Exists("Input_data")) Then
            Directory.CreateDirectory("Input_data")
        End If

        Directory.SetCurrentDirectory("Input_data")

        If Not (Directory.Exists("Example")) Then
            Directory.CreateDirectory("Example")
        End If

        Directory.SetCurrentDirectory("Example")
        ' After the header and the count in entry 1, the entries form four groups of nine lines,
        ' starting at indices 2, 11, 20 and 29. Entries 38 to 40 stay unset and are written as
        ' empty lines.
        InputTextFlankers(0) = " Parameters of flankers)"
        InputTextFlankers(1) = "4"
        InputTextFlankers(2) = "N"
        InputTextFlankers(3) = "300"
        InputTextFlankers(4) = "100"
        InputTextFlankers(5) = "66"
        InputTextFlankers(6) = "MM"
        InputTextFlankers(7) = "6"
        InputTextFlankers(8) = "0.1"
        InputTextFlankers(9) = "0"
        InputTextFlankers(10) = "0"
        InputTextFlankers(11) = "N"
        InputTextFlankers(12) = "2200"
        InputTextFlankers(13) = "500"
        InputTextFlankers(14) = "66"
        InputTextFlankers(15) = "MM"
        InputTextFlankers(16) = "6"
        InputTextFlankers(17) = "0.1"
        InputTextFlankers(18) = "0"
        InputTextFlankers(19) = "0"

        InputTextFlankers(20) = "N"
        InputTextFlankers(21) = "2200"
        InputTextFlankers(22) = "500"
        InputTextFlankers(23) = "66"
        InputTextFlankers(24) = "MM"
        InputTextFlankers(25) = "6"
        InputTextFlankers(26) = "0.1"
        InputTextFlankers(27) = "0"
        InputTextFlankers(28) = "0"

        InputTextFlankers(29) = "N"
        InputTextFlankers(30) = "2200"
        InputTextFlankers(31) = "500"
        InputTextFlankers(32) = "66"
        InputTextFlankers(33) = "MM"
        InputTextFlankers(34) = "6"
        InputTextFlankers(35) = "0.1"
        InputTextFlankers(36) = "0"
        InputTextFlankers(37) = "0"

        ' Same clear-write-protect sequence as for Example.in, so repeated start-ups can rewrite
        ' the file.
        If File.Exists("Example_FLANKERS.fla") = True Then
            File.SetAttributes("Example_FLANKERS.fla", FileAttributes.Normal)
        End If
        File.WriteAllLines("Example_FLANKERS.fla", InputTextFlankers)
        File.SetAttributes("Example_FLANKERS.fla", FileAttributes.ReadOnly)

        ' Leaves the process in the application root, the same directory POCZ had set before
        ' calling this method.
        Directory.SetCurrentDirectory(ApplicationRootDirectory)

    End Sub

End Class
