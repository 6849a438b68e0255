Option Strict On
Imports System.IO
Imports Microsoft.DirectX
Imports Microsoft.DirectX.DirectSound
Imports System.Security.Cryptography
Imports System.Diagnostics.Process
Imports System.Math
Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.Marshal
Public Class GAP_MAIN
    Public Const CR As String = ControlChars.NewLine 'CR is a shortcut for ControlChars.NewLine
    Public Const TwoPi As Double = 2 * PI

    ''' <summary>
    ''' The RMS of a sine with unit peak, 1/Sqrt(2).
    ''' </summary>
    Public Shared OneOverSqrtTwo As Double = 0.707106781186547
    Public Shared CalibrationToneRMS As Double = 0.707106781186547   ' 1 / Sqrt(2)  'in Vrms
    Public Shared SamplingRate As Integer = 48000

    Public Shared SignalDuration As Double    'in ms
    Public Shared SignalDuration_MS As Double '= SignalDuration * 1000
    Public Shared isi As Double = 0.3 ' delay between the gate of NB and 1000-Hz pip in seconds
    Public Shared isi_MS As Double ' = Isi * 1000
    Public Shared Subject As String = "MrExample"

    Public Ear As String = "L"
    Public SignalFrequency As Double = 1000
    Public InitialDeviation As Double
    Public Threshold As Double
    Public ThresholdWasRun As Boolean = False
    Public FMModulationRate As Double = 5  'in Hz

    Public Shared ApplicationRootDirectory As String ' root directory of application
    Public Shared TempDirectory As String
    Public Shared OSName As String = ""
    Public Shared OperatingSystemFullName As String = ""
    Public Shared OperatingSystemPlatform As String = ""
    Public Shared OperatingSystemVersion As String = ""
    Public Shared SoundCardName As String = ""
    Public Shared SoundCardSecretCode As String = ""
    Public Shared SoundCardResolution As Integer

    Public Shared UZero As Double          'RMS digital amplitude corresponding to 0 dB
    Public Shared UZeroDigital As Double   'RMS digital amplitude corresponding to the Maximum Digital Gain of 1000-Hz tone in 16-bit format
    Public Shared Answer As String 'this vatriable takes its value as 2- or 3-digit string representing the order number of pressed "button"
    Public Shared HeadphonesEmits As Double  'rms electrical voltage emitted by headphones at 90 dB SPL 1k Hz tone
    Public Shared Voltage As Double        ' digitally produced voltage emitted by your audio system to headphones, is the voltage that corresponds to the MDG of the 1000-Hz tone stored in file signal_Level0.wav
    Public Shared MeasuredVoltage As Double   'digital voltage as measured at the output of your audio system by means of your measuring device, read from the file calib.txt

    Public Shared NBCentreFrequency As Double = 1000
    Public Shared NBBandwidth As Double = 1
    Public Shared Method As String = "2 AFC"
    Public Shared Procedure As String = "2d1u"
    Public Shared AbsThMethod As String = "2 AFC"
    Public Shared AbsThProcedure As String = "2d1u"
    Public Shared ThreeAFC As Boolean = False
    Public Shared MaskingType As String = "NOR"
    Public Shared MaskingTiming As String = "SIM"
    Public Shared RiseDecayTime As Double = 20
    Public Shared DeltaT As Double = 100
    Public Shared ProbeDuration As Double = 50
    Public Shared SignalLevel As Double = 60
    Public Shared PSDofMainNoise As Double = 0
    Public Shared NOISE(1, 1) As Double
    Public Shared SINE(1, 1) As Double

    Public Shared MaxNumOfCorrectAnswers As Integer
    Public Shared MinNumOfCorrectAnswers As Integer
    Public Shared NumberOfIntervals As Integer
    Public Shared NumberOfInputArguments As Integer
    Public Shared AbsThMaxNumOfCorrectAnswers As Integer
    Public Shared AbsThMinNumOfCorrectAnswers As Integer
    Public Shared InitialSignalLevel As Double
    Public Shared InitialNoiseLevel As Double
    Public Shared MainNoiseLevel As Double

    Public Shared LeftEarSignalFrequency As Double = 500
    Public Shared LeftEarInitialSignalLevel As Double = 70
    ''' <summary>
    ''' Shared initializers run in textual order, so this copies the 70 set above.
    ''' </summary>
    Public Shared LeftEarSignalLevel As Double = LeftEarInitialSignalLevel
    Public Shared LeftEarSignalPhase As Double = 0
    Public Shared LeftEarNBCentreFrequency As Double = 1000
    Public Shared LeftEarNBBandwidth As Double = 300
    Public Shared LeftEarNoiseType As Integer = 0
    Public Shared LeftEarNoiseLevel As Double = 60
    Public Shared LeftEarPSDofNoise As Double

    ''' <summary>
    ''' The right-ear values copy the left-ear values once, at type initialization. Later changes to
    ''' the left-ear fields are not carried over.
    ''' </summary>
    Public Shared RightEarSignalFrequency As Double = LeftEarSignalFrequency
    Public Shared RightEarInitialSignalLevel As Double = LeftEarInitialSignalLevel
    Public Shared RightEarSignalLevel As Double = LeftEarSignalLevel
    Public Shared RightEarSignalPhase As Double = LeftEarSignalPhase
    Public Shared RightEarNBCentreFrequency As Double = LeftEarNBCentreFrequency
    Public Shared RightEarNBBandwidth As Double = LeftEarNBBandwidth
    ''' <summary>
    ''' Has no initializer, so it starts at 0 like LeftEarNoiseType.
    ''' </summary>
    Public Shared RightEarNoiseType As Integer
    Public Shared RightEarNoiseLevel As Double = LeftEarNoiseLevel
    ''' <summary>
    ''' LeftEarPSDofNoise has no initializer, so this starts at 0.
    ''' </summary>
    Public Shared RightEarPSDofNoise As Double = LeftEarPSDofNoise

    Public Shared BMLDSignalDuration As Double = 0.6
    Public Shared BMLDisi As Double = 0.4
    Public Shared BMLDExperimentType As Integer = 0
    Public Shared MeasuredThresholdType As Integer = 0

    Public Shared MainBandLowCutOffFrequency As Double
    Public Shared MainBandHighCutOffFrequency As Double
    Public Shared AddBandLowCutOffFrequency As Double
    Public Shared AddBandHighCutOffFrequency As Double
    Public Shared AddNoiseLevel As Double
    Public Shared PSDofAddNoise As Double
    Public Shared GapDuration As Double
    Public Shared InitialGapDuration As Double
    Public Shared RiseDecayGAPTime As Double = 1
    Public Shared CarrierType As String
    Public Shared HeadphonesLevelCorrection As Double
    Public Shared Checking As Boolean = True
    Public Shared DataHasBeenSaved As Boolean = False

    Public Shared ERD As Double 'equivalent rectangular duration of GAP 

    Public SignalFileName As String
    Public TotalNofTurnpoints As Integer
    ''' <summary>
    ''' VB bounds are inclusive, so this has 13 slots, 0 to 12.
    ''' </summary>
    Public Turnpoints(12) As Double   'acoustic values of turnpoints
    ''' <summary>
    ''' 26 entries, 0 to 25.
    ''' </summary>
    Public Shared NNGG(25) As NamesAndGainsInMixer
    Public Structure NamesAndGainsInMixer
        Dim Name As String
        Dim ControlType As Integer
        Dim Value As Integer
        Dim Gain As Integer
        Dim Mute As Boolean
    End Structure
    Public ThresholdMeasurementPresent As Boolean = False
    Public TrialSetupPresent As Boolean = False
    Public SettingsPresent As Boolean = False
    Public PreveiewPresent As Boolean = True
    Public MainMeasuremet As Boolean = False

    Public OutDataL(1) As Double
    Public OutDataLTPMA(1) As Double
    Public OutDataF(1) As Double
    Public OutDataFTPMA(1) As Double

    Public SuccesfullyFinished As Boolean = False
    Public Msg As String = "Gap detection: warning message"
    Public SignalInterval As Integer
    Public TrialNumber As Integer
    Public Response As Integer
    Public InitialPairs As Integer = 3
    Public Direction As String
    Public PreviousAnswer As String
    Public NumberOfCOrrectAnswers As Integer
    Public SmallStep As Double = 1.25
    Public BigStep As Double = 1.5
    Public TurnpointNumber As Integer 'number of turning point
    Public Deviation As Double 'a value by which a level is altered during threshold run
    Public Res(8) As Double
    Public Nazwa As String ' name of combined data (Warning: no data with that name can be present as the processing is just a combination of means

    Public KeyBoardActive As Boolean = False ' filled so the picture is displayed until screen is clicked

    Public RandomLevelRange As Double = 0 'this vatriable takes its value 0 dB,  if Adaptive Rooving is not used  
    'if AR is used, this variable takes its value from the user in the range 1 to 10 dB
    '***********************************************************************************************
    'VARIABLES NEW TO AMFM and GAP_DETECTION VERSION "3" and greater
    '***********************************************************************************************
    Public ExperimentType As String = "GD" ' could be "GD", "AM", "FM", "AMFM" or "MB" for gap detection, depth AM, rate FM, both AM&FM or Modulation Rejection Bandwidth
    Public AMModulationRate As Double
    Public AMModulationDepth As Double = 0
    Public AMFMPhaseShift As Double = 0
    Public AMDepthCurrent As Double = 0
    '***********************************************************************************************
    'VARIABLES FOR MIXER
    '***********************************************************************************************
    Public Shared MixerNumber As Integer
    Public MixerPresent As Boolean
    ''' <summary>
    ''' Default only. OperatingSystemDetection replaces it with sndvol.exe or sndvol32.exe for each
    ''' recognised system.
    ''' </summary>
    Public SystemMixer As String = Environment.GetFolderPath(Environment.SpecialFolder.System) & "\sndvol32.exe"
    Public MixerProcess As New System.Diagnostics.Process
    '***********************************************************************************************
    'VARIABLES FOR SETTING THE MAX AND MIN LEVELS OF SINEWAVE/NOISE
    'TAKEN ARBITRARILY, BUT PLAUSABLY, E.G. 100 dB SPL OF SINEWAVE AND 88 dB SPL NBN 
    'THE LOWEST END OF LEVEL DIFFERENCES IS TAKEN AS 30 dB in SF MODE OR 10 IN nSFm MODE
    '***********************************************************************************************
    Public Shared MaxLevelForSine As Double
    Public Shared MinLevelForSine As Double
    Public Shared MinLevelForSine_TRUE As Double
    Public Shared MaxLevelForNoise As Double
    '***********************************************************************************************


    Public Sub POCZ()

        Dim TempText As String
        Dim Funkcje As DalroLix

        'first the operating system is detected; then the sound card, 
        'the calibration files and the mixer are prepared

        Dim Pomoc As GetMixerReady
        ' A second start (Back, then the Gap Detection label) begins in the folder the first one began in.
        If ApplicationRootDirectory <> "" Then Directory.SetCurrentDirectory(Path.GetDirectoryName(ApplicationRootDirectory))
        ' Overwritten below once the Gap_Detection folder is made the current directory.
        ApplicationRootDirectory = Directory.GetCurrentDirectory

        'Test whether Gap_Detection folder exists. If not, create new folder and set as working directory
        If Not Directory.Exists("Gap_Detection") Then
            Directory.CreateDirectory("Gap_Detection")
        End If
        ' Gap_Detection is created relative to the start directory. From here on, relative paths
        ' resolve inside it.
        Directory.SetCurrentDirectory("Gap_Detection")
        ApplicationRootDirectory = Directory.GetCurrentDirectory
        If My.Computer.Name.ToUpper = "LAPTOP64" Then
            If Strings.Left(Directory.GetCurrentDirectory.ToUpper, 17) = "C:\USERS\CALRELIN" Then
                TempDirectory = "C:\Users\Zenlenix\Documents\Visual Studio 2010\Projects\Psychoacoustics\PSYCHO\Psycho\bin\Debug"
            Else
                TempDirectory = "C:\Users\Public\PSYCHOACOUSTICS"
            End If

        Else
            If Strings.Left(Directory.GetCurrentDirectory.ToUpper, 17) = "C:\USERS\CALRELIN" Then
                TempDirectory = "C:\Users\Calrelin\Documents\Visual Studio 2010\Projects\PSYCHOACOUSTICS_LORRATO\Psychoacoustics\PSYCHOACOUSTICS\Psycho\bin\Debug"
            Else
                TempDirectory = "C:\Users\Public\PSYCHOACOUSTICS"
            End If
        End If
        If Environment.GetEnvironmentVariable("PSYCHOACOUSTICS") <> "" Then TempDirectory = Environment.GetEnvironmentVariable("PSYCHOACOUSTICS")

        'IMPORTANT INITIALIZATION SECTION - FOR EVERYTHING WHAT FOLLOWS
        'Determines the Operating System In Use
        DalroLix.DecimalPointShapeChange()
        ' Must run after DalroLix.DecimalPointShapeChange and before SoundCardFinding, which branches
        ' on the OSName set here.
        OperatingSystemDetection()
        If OSName = "" Then Return
        DalroLix.TurnOffSystemSounds()


        '******************************************************************************************************
        'SINCE VS2005 and, cirsspondingly, DOTNET, no possibility exists to have 8-bit resolution
        'Only 16 and 24-bit resolutions are possible
        '******************************************************************************************************
        'SECTION 1. FINDING WHETHER THERE IS THE SOUND CARD AND
        'IF SOUND CARD PRESENT IT CONDUCTS DETERMINATION OF THE OUTPUT SAMPLING RESOLUTION
        '******************************************************************************************************	
        If SoundCardFinding() Then
            '******************************************************************************************************
            'SECTION 2. FINDING OUTPUT SAMPLING RESOLUTION   - 16- or 24-bit
            '******************************************************************************************************		
            Sound_Card_Resolution_Check_Up()
            '******************************************************************************************************

            If MixerControl.mixerGetNumDevs > 0 Then MixerPresent = True

            If IO.File.Exists(TempDirectory & "\calib.txt") Then
                TempText = IO.File.ReadAllText(TempDirectory & "\calib.txt")
                ' CDbl parses with the current culture and throws on text that is not a number;
                ' nothing here catches it. If calib.txt is missing, MeasuredVoltage keeps its
                ' default of 0 when it reaches LevelCalc below.
                MeasuredVoltage = CDbl(TempText)
            End If

            If IO.File.Exists(TempDirectory & "\voltage.txt") Then
                TempText = IO.File.ReadAllText(TempDirectory & "\voltage.txt")
                Voltage = CDbl(TempText)
            End If

            If IO.File.Exists(TempDirectory & "\Headphones.txt") Then
                TempText = IO.File.ReadAllText(TempDirectory & "\Headphones.txt")
                HeadphonesEmits = CDbl(TempText)
            End If
            '**********************************
            Funkcje = New DalroLix
            ' Changes the current directory while writing and restores it to
            ' ApplicationRootDirectory before returning.
            InputFileCreation()

            If MixerControl.mixerGetNumDevs > 0 Then
                ' Always the first mixer. RestoreVolumeSettings uses this number.
                MixerNumber = 0
                MixerPresent = True

                Pomoc = New GetMixerReady
                Pomoc.InitializeMixerSection()
                ' Gains and mutes are saved before SetMixerForExperiment is called below.
                Pomoc.CheckGainsAndSaveThem()
                Pomoc.CheckMutesAndSaveThem()
            Else : MsgBox("It seems that there is no sound card in this computer.  " & CR & "Application will be terminated")
                Application.Exit()
                Return
            End If

            If Not GetMixerReady.SetMixerForExperiment Then
            End If

            '***********************************************************************************************
            'SETTING THE MAX AND MIN LEVEL BOUNDS FOR SINEWAVE/NOISE 
            'ACCORDING TO THE SR AND FINAL SIGNAL LEVEL
            'TAKEN ARBITRARILY, BUT PLAUSABLY, E.G. 100 dB SPL OF SINEWAVE AND 88 dB SPL NBN 
            '***********************************************************************************************
            Funkcje.CalcUZero()
            ' The bounds below and the digital scale are all taken from the floored level. For
            ' example, a level of 99.6 on a 16-bit card gives MaxLevelForSine 99, MinLevelForSine 9,
            ' MinLevelForSine_TRUE 3 and MaxLevelForNoise 87.
            MaxLevelForSine = Floor(Funkcje.LevelCalc(MeasuredVoltage))
            ' The 24-bit branch keeps bounds 100 and 138 dB below the maximum. The 16-bit branch
            ' keeps them 90 and 96 dB below.
            If SoundCardResolution = 24 Then
                MinLevelForSine = MaxLevelForSine - 100
                MinLevelForSine_TRUE = MaxLevelForSine - 138
            Else
                MinLevelForSine = MaxLevelForSine - 90
                MinLevelForSine_TRUE = MaxLevelForSine - 96
            End If
            MaxLevelForNoise = MaxLevelForSine - 12
            ' Uses the floored MaxLevelForSine. For example,
            ' MaxLevelForSine = 100 gives 0.7071 * 10^-5 = 7.07e-6.
            UZeroDigital = OneOverSqrtTwo * 10 ^ (-MaxLevelForSine / 20)

            '***********************************************************************************************
        Else
            Application.Exit()
        End If
    End Sub
    ''' <summary>
    ''' Despite its name, this handles QUITToolStripMenuItem. The QUIT1 item in the menu strip is
    ''' wired to the handler further down. Both only exit.
    ''' </summary>
    Private Sub QUIT1ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QUITToolStripMenuItem.Click
        Application.Exit()
    End Sub
    Private Sub NewTrialToolStripMenuItem_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs)
        If TrialSetupPresent Then Trial.HelpLabel.Text = "Close the existing Trial Setup Form" & CR & "to open a new one"
    End Sub
    Private Sub NewTrialToolStripMenuItem_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        Trial.HelpLabel.Text = ""
    End Sub


    Private Sub ThresholdToolStripMenuItem_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs)
        Trial.HelpLabel.Text = "Press this button if you want to measure" & CR & "the absolute threshold." & CR & "Make sure that at least Subject field is not empty." & CR & "You cannot run this without subject's initials."
    End Sub
    Private Sub ThresholdToolStripMenuItem_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        Trial.HelpLabel.Text = ""
    End Sub


    Private Sub SettingsToolStripMenuItem_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs)
        Trial.HelpLabel.Text = "Press this button to enter headphones parameters" & CR & "and output voltage produced by your audio system."
    End Sub
    Private Sub SettingsToolStripMenuItem_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        Trial.HelpLabel.Text = ""
    End Sub

    ''' <summary>
    ''' Level in dB relative to UZero. For example, ZZZ = 10 * UZero gives 20 dB and ZZZ = UZero
    ''' gives 0 dB. ZZZ = 0 gives negative infinity.
    ''' </summary>
    Public Function LevelCalc(ByVal ZZZ As Double) As Double
        Return 20 * Log10(ZZZ / UZero)
    End Function

    Public Sub OperatingSystemDetection()
        '******************************************************************************************************
        'SECTION 0. Operating System Detection
        '******************************************************************************************************
        Dim OSFullNameParts() As String
        Dim OSFullName As String
        Dim OSImePart As String
        Dim OSShortName As String
        Dim I As Integer = 0

        OperatingSystemFullName = My.Computer.Info.OSFullName

        OperatingSystemPlatform = My.Computer.Info.OSPlatform
        OperatingSystemVersion = My.Computer.Info.OSVersion

        OSFullNameParts = OperatingSystemFullName.Split(CChar(" "))
        If OperatingSystemFullName = "Unix" Then OSFullNameParts = {"Mono", "on", "10"} ' this host (Mono) is taken as Windows 10
        OSShortName = ""

        ' The OS name comes from the third space-separated word, so OSFullName must have at least
        ' three words. For example, "Microsoft Windows XP Professional" gives "XP".
        OSImePart = OSFullNameParts(2)

        ' Words longer than five characters are cut to their first five. "Vista" has exactly five
        ' and passes unchanged; any longer word matches no Case below.
        If OSFullNameParts(2).Length > 5 Then
            For I = 0 To 4
                OSShortName = OSShortName & OSImePart(I)
            Next
            OSFullNameParts(2) = OSShortName
        End If
        'THE THIRD WORD IN FULL NAME (e.g. XP, 2000, Vista, 7 etc) 
        'DEFINES THE NAME OF THE OPERATING SYSTEM (OSName)
        Select Case OSFullNameParts(2)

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
                If OperatingSystemFullName = "Unix" Then SystemMixer = Application.StartupPath & "\sndvol.exe"

            Case "11"
                OSName = "WINDOWS 11"
                SystemMixer = Environment.GetFolderPath(Environment.SpecialFolder.System) & "\sndvol.exe"

        End Select
        ' An unmatched name leaves OSName at its initial "", and the form closes.
        If Not (OSName = "WIN-VISTA" Or OSName = "WIN7" Or OSName = "WINXP" Or OSName = "WIN2000" Or OSName = "WIN8.1" Or OSName = "WINDOWS 8" Or OSName = "WINDOWS 10" Or OSName = "WINDOWS 11") Then
            OSFullName = Me.ProductName & " software, version  " & Me.ProductVersion
            MsgBox(OSFullName & ", has not been compiled for " & OperatingSystemFullName & ". " & CR & "You may use it with Windoes 8.1, Windows 8, Windows 7, Windows XP or Windows 2000. " & CR & "Application will exit now.", MsgBoxStyle.OkOnly, Msg)
            Me.Close()
            Application.Exit()
        End If
    End Sub
    Private Function SoundCardFinding() As Boolean

        Dim Kolekcija0 As New DevicesCollection
        Dim Tekst As String = ""
        Dim DevCount As Integer
        ' A count of 0 matches none of the cases below and returns False with no message.
        SoundCardFinding = False


        ' DirectSound lists the primary sound driver as the first entry, so the loop and every
        ' selection below start at index 1. A count of 2 means one real device.
        If Kolekcija0.Count > 2 Then
            For DevCount = 1 To Kolekcija0.Count - 1
                Tekst &= DevCount.ToString & ". " & Kolekcija0.Item(DevCount).Description & CR

                Console.WriteLine(Kolekcija0.Item(DevCount).DriverGuid.ToString & CR & Kolekcija0.Item(DevCount).Description)

            Next DevCount
            ' On these systems more than one device always returns False. Only XP and 2000 go on
            ' to pick item 1.
            If (OSName = "WIN7" Or OSName = "WIN-VISTA" Or OSName = "WIN8.1" Or OSName = "WINDOWS 8" Or OSName = "WINDOWS 10" Or OSName = "WINDOWS 11") Then
                MsgBox("There is more than one active sound adapter (or output line) in this system." & CR & "To use MASKING: only one sound card output should be active in your computer." & CR & "Go to Control panel > Sounds > Playback  and turn off all unused devices." & CR & "This application will be closed now.")
                SoundCardFinding = False
            End If
        End If

        If Kolekcija0.Count > 2 Then
            'This part of "if structure" works for Win Xp and Win 2000 only 
            If OSName = "WINXP" Or OSName = "WIN2000" Then
                MsgBox("There are " & (Kolekcija0.Count - 1).ToString & " sound cards in the system" & CR & "The " & Kolekcija0.Item(1).Description & " will be used")
                SoundCardName = Kolekcija0.Item(1).Description
                SoundCardSecretCode = Kolekcija0.Item(1).DriverGuid.ToString
                SoundCardFinding = True
            End If
        End If

        If Kolekcija0.Count = 1 Then
            MsgBox("The mixer of your sound card has not been detected," & CR & "or, in case of an internal sound card, headphones" & CR & "are not plugged in. Connect headphones and try again. ")
            SoundCardFinding = False
        End If

        If Kolekcija0.Count = 2 Then        ' ----> LAPTOP
            SoundCardName = Kolekcija0.Item(1).Description
            SoundCardSecretCode = Kolekcija0.Item(1).DriverGuid.ToString
            SoundCardFinding = True
        End If
    End Function

    Public Sub Sound_Card_Resolution_Check_Up()
        '******************************************************************************************************
        'SECTION 2. FINDING SOUND CARD OUTPUT SAMPLING RESOLUTION -  16 or 24 bit
        '******************************************************************************************************
        Dim MojDevice As New Device
        Dim MojDevice_24bit_Buffer As SecondaryBuffer = Nothing
        Dim MojDevice_BufferDescription As BufferDescription
        ' DirectSound needs a window handle for the cooperative level, so this must run on the
        ' form after its handle exists.
        MojDevice.SetCooperativeLevel(Me.Handle, CooperativeLevel.Priority)
        MojDevice_BufferDescription = New BufferDescription()
        MojDevice_BufferDescription.ControlPositionNotify = True
        MojDevice_BufferDescription.ControlVolume = True
        MojDevice_BufferDescription.CanGetCurrentPosition = True

        ' Any exception in this block, including a missing sound_24bit.wav or a failed write of
        ' Resolution.txt, falls to the Catch and reports 16 bits.
        Try
            'Checks whether the sound card is 24-bit compatible

            MojDevice_24bit_Buffer = New SecondaryBuffer(TempDirectory & "\sound_24bit.wav", MojDevice_BufferDescription, MojDevice)
            ' DirectSound volume is in hundredths of a decibel, with a minimum of -10000. -9999 is
            ' -99.99 dB, so the test playback is practically silent.
            MojDevice_24bit_Buffer.Volume = -9999
            If MojDevice_24bit_Buffer IsNot Nothing Then MojDevice_24bit_Buffer.Play(0, BufferPlayFlags.Default)

            Dim Pom3(1) As String
            Pom3(0) = "24"
            SoundCardResolution = 24
            IO.File.WriteAllLines(TempDirectory & "\Resolution.txt", Pom3)

        Catch
            Dim Pom2(1) As String
            Pom2(0) = "16"
            SoundCardResolution = 16
            IO.File.WriteAllLines(TempDirectory & "\Resolution.txt", Pom2)

        Finally
            If MojDevice_24bit_Buffer IsNot Nothing Then MojDevice_24bit_Buffer.Dispose()
            MojDevice.Dispose()
        End Try
    End Sub

    Public Function RestoreVolumeSettings() As Boolean
        Dim dir123 = TempDirectory & "\VOL_SLIDERS.TXT"
        Dim Pom() As String

        If System.IO.File.Exists(dir123) Then
            Pom = System.IO.File.ReadAllLines(dir123)
            If MixerControl.mixerGetNumDevs > 0 Then
                MixerPresent = True

                MixerControl.SetOutVolume(MixerNumber, MIXERLINE_COMPONENTTYPE_DST_SPEAKERS, Convert.ToInt32(Pom(0)))
                MixerControl.SetOutVolume(MixerNumber, MIXERLINE_COMPONENTTYPE_SRC_WAVEOUT, Convert.ToInt32(Pom(1)))
                MixerControl.SetOutLineUnMute(MixerNumber, MIXERLINE_COMPONENTTYPE_DST_SPEAKERS)
                MixerPresent = True
                Return True
            Else
                MsgBox("It seems that there is no sound card in this computer.  " & CR & "Application will be terminated")
                MixerPresent = False
                Return False
            End If
        Else

            MsgBox("Can't find VOL_SLIDERS file. Run settings  to calibrate your system.", MsgBoxStyle.OkOnly, Msg)
            MixerPresent = False
            Return False
        End If
    End Function
    ''' <summary>
    ''' Same as RestoreVolumeSettings, except that a missing VOL_SLIDERS.TXT returns False without a
    ''' message.
    ''' </summary>
    Public Function RestoreVolumeSettings_LimitedForWin7() As Boolean
        Dim dir123 = TempDirectory & "\VOL_SLIDERS.TXT"
        Dim Pom() As String

        If System.IO.File.Exists(dir123) Then
            Pom = System.IO.File.ReadAllLines(dir123)
            If MixerControl.mixerGetNumDevs > 0 Then
                MixerPresent = True
                MixerControl.SetOutVolume(MixerNumber, MIXERLINE_COMPONENTTYPE_DST_SPEAKERS, Convert.ToInt32(Pom(0)))
                MixerControl.SetOutVolume(MixerNumber, MIXERLINE_COMPONENTTYPE_SRC_WAVEOUT, Convert.ToInt32(Pom(1)))
                MixerControl.SetOutLineUnMute(MixerNumber, MIXERLINE_COMPONENTTYPE_DST_SPEAKERS)
                MixerPresent = True
                Return True
            Else
                MsgBox("It seems that there is no sound card in this computer.  " & CR & "Application will be terminated")
                MixerPresent = False
                Return False
            End If
        Else
            MixerPresent = False
            Return False
        End If
    End Function
    Private Sub MaskingLabel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaskingLabel.Click
        RunMasking()
    End Sub
    Private Sub SettingsPictureBoxXXX_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SettingsPictureBoxXXX.Click
        RunMasking()
    End Sub
    Private Sub MaskingButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaskingButton.Click
        RunMasking()
    End Sub
    Public Sub RunMasking()
        ' Opens the trial setup only when none is present, then hides this form.
        If Not TrialSetupPresent Then
            Trial.Show()
            Me.Hide()
        End If
    End Sub

    Private Sub QUITToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QUIT1ToolStripMenuItem.Click
        Application.Exit()
    End Sub
    Private Sub About1ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles About1ToolStripMenuItem.Click
        AboutBox1.Visible = True
        AboutBox1.LabelVersion.Text = Application.ProductName & "   ver. " & Application.ProductVersion
        AboutBox1.LabelCopyright.Text = ""
        ' The company label is used to show the current month and year, for example "3/2024".
        AboutBox1.LabelCompanyName.Text = Convert.ToString(Date.Now.Month.ToString) + "/" + Convert.ToString(Date.Now.Year)
        AboutBox1.TextBoxDescription.Text = "This is the GAP_DETECTION software for measuring threshold of gaps in band of noise." & CR & CR & "(For Win XP, Win 7 Win 8, Win 8.1 and Win10. 16- or 24-bit soud card)"
    End Sub
    Public Sub InputFileCreation()
        ' The upper bound of 24 gives 25 slots. The ExampleNoise block fills 0 to 23, so slot 24
        ' stays Nothing and File.WriteAllLines writes it as an empty last line.
        Dim Pomoc(24) As String

        ' Every relative path below depends on the current directory, so each block starts from
        ' ApplicationRootDirectory and the method restores it at the end.
        Directory.SetCurrentDirectory(ApplicationRootDirectory)
        'FOLLOWING CODE SECTION SAVES THE EXAMPLENOISE FILE TO THE 
        '"Input_data\ExampleNoise" DIRECTORY, under the name ExampleNoise.in
        '"  Along with noise, details of the SineWave  tone colocated at Turnover point are saved "
        If Not Directory.Exists("Input_data") Then
            Directory.CreateDirectory("Input_data")
        End If
        Directory.SetCurrentDirectory("Input_data")
        If Not Directory.Exists("ExampleNoise") Then
            Directory.CreateDirectory("ExampleNoise")
        End If
        Directory.SetCurrentDirectory("ExampleNoise")

        Pomoc(00) = " Input data to Gap Detection software (Noiseband)"
        Pomoc(01) = "GD"        ' ExperimentType
        Pomoc(02) = "48000"     ' SamplingRate
        Pomoc(03) = "ExampleNoise"      'SubjectInitials
        Pomoc(04) = "R"         'Ear to hear test tone
        Pomoc(05) = "0"         ' Noise type
        Pomoc(06) = "1000"      'CentreFreq
        Pomoc(07) = "2000"      'Band width
        Pomoc(08) = "77"        'Noise level         
        Pomoc(09) = "46.1"      'PSD0fNoise
        Pomoc(10) = "500"       'gap cut-off frequency
        Pomoc(11) = "350"       'Starting value of the gap
        Pomoc(12) = "10"        'Starting value of the gap duration in ms
        Pomoc(13) = "1"         'AdaptiveTracking  (i.e. Final Deviation)
        Pomoc(14) = "50"        'Delta T in the Expanded_Fixed_Level_Range of Gap Duration (Absolute_Threshold Measurement)
        Pomoc(15) = "1000"      'Gap_Duration (Absolute_Threshold Measurement)
        Pomoc(16) = "55"        'Level of the test tone (TeBB)
        Pomoc(17) = "34.5"      'Level of the comasking noise (for MODEL_CompositeTeBB)
        Pomoc(18) = "22"        'cut-off frequency (for MODEL_CompositeTeBB)
        Pomoc(19) = "2 AFC"     'Method
        Pomoc(20) = "2d1u"      'Name of the designated run sequence in the Method.xml file
        Pomoc(21) = "2"         'SegNum        - number of stimulus intervals
        Pomoc(22) = "0"         'SpeaNum0      - initial number needed to generate target for each interval
        Pomoc(23) = "0"         'Direction     - Up/Down (1/0), Up/Down (-1), or  Down/Up (+1)
        ' Each .in file is left read-only after it is written, so the attribute must be cleared
        ' before the next write. File.WriteAllLines throws UnauthorizedAccessException on a
        ' read-only file.
        If File.Exists("ExampleNoise.in") Then
            File.SetAttributes("ExampleNoise.in", System.IO.FileAttributes.Normal)
        End If
        File.WriteAllLines("ExampleNoise.in", Pomoc)
        File.SetAttributes("ExampleNoise.in", System.IO.FileAttributes.ReadOnly)
        Directory.SetCurrentDirectory(ApplicationRootDirectory)

        Directory.SetCurrentDirectory(ApplicationRootDirectory)
        If Not Directory.Exists("Input_data") Then
            Directory.CreateDirectory("Input_data")
        End If
        Directory.SetCurrentDirectory("Input_data")
        If Not Directory.Exists("ExampleSin") Then
            Directory.CreateDirectory("ExampleSin")
        End If
        Directory.SetCurrentDirectory("ExampleSin")
        '" Along with sinewave, details of the masking NBN are saved "
        ReDim Pomoc(22)
        Pomoc(00) = " Input data to Gap Detection software (Sine waveform)"
        Pomoc(01) = "GD"        ' ExperimentType
        Pomoc(02) = "48000"     ' SamplingRate
        Pomoc(03) = "ExampleSin"    'SubjectInitials
        Pomoc(04) = "R"         'Ear to hear test tone
        Pomoc(05) = "1"           'FCN or BCN
        Pomoc(06) = "1000"      'test tone Frequency
        Pomoc(07) = "52"        'test tone Level
        Pomoc(08) = "500"       'centre frequency of masking noise
        Pomoc(09) = "300"      'bandwidth of masking noise
        Pomoc(10) = "10"        'Starting Value (deviation) of the Turnpoint Interval in dB
        Pomoc(11) = "1"         'AdaptiveTracking  (i.e. Final Deviation)
        Pomoc(12) = "50"        'Delta T in the Expanded_Fixed_Level_Range of Gap Duration (Absolute_Threshold Measurement)
        Pomoc(13) = "1000"      'Gap_Duration (Absolute_Threshold Measurement)
        Pomoc(14) = "55"        'Level of the test tone (TeBB)
        Pomoc(15) = "35"        'Level of the comasking noise (for MODEL_CompositeTeBB)
        Pomoc(16) = "11"        'cut-off frequency (for MODEL_CompositeTeBB)
        Pomoc(17) = "2 AFC"      'Method
        Pomoc(18) = "2d1u"      'Name of the designated run sequence in the Method.xml file
        Pomoc(19) = "2"         'SegNum        - number of stimulus intervals
        Pomoc(20) = "0"         'SpeaNum0      - initial number needed to generate target for each interval
        Pomoc(21) = "0"         'Direction     - Up/Down (1/0), Up/Down (-1), or  Down/Up (+1)
        If File.Exists("ExampleSin.in") Then
            File.SetAttributes("ExampleSin.in", System.IO.FileAttributes.Normal)
        End If
        File.WriteAllLines("ExampleSin.in", Pomoc)
        File.SetAttributes("ExampleSin.in", System.IO.FileAttributes.ReadOnly)
        Directory.SetCurrentDirectory(ApplicationRootDirectory)

    End Sub
End Class
