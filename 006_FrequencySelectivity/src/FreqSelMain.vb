Imports System.Windows.Forms
Imports Microsoft.DirectX.DirectSound
Imports System.Threading.Timer
Imports System.Threading.Thread
Imports System.IO

Public Class FreqSelMain

    Structure NamesAndGainsInMixer
        Dim Name As String              'Name of the gain
        Dim ControlType As Integer      'Volume or mute
        Dim Value As Integer            'Current gain value
        Dim Gain As Integer             'Stored gain value for Experiment
        Dim Mute As Boolean             'Mute status: True or False
    End Structure

    Public Shared MyScreen() As System.Windows.Forms.Screen

    '   ***************************************************************************************
    '   *******               Declaration of the variables            *************************
    '   ***************************************************************************************

    Public Shared LowerBandwidthPSD As Double
    Public Shared UpperBandwidthPSD As Double
    '
    ' ****************************************************
    ' ******             SUBJECTS' NAMES        **************
    ' ****************************************************
    Public Shared Subject As String
    '
    ' ****************************************************
    ' ******            CONSTANTS AND COEFFICIENTS   *****
    '          (NOTE: all values in dB)            ******
    ' ****************************************************
    Public Shared LowerG As Double                 ' dB - LOWER GAP
    Public Shared UpperG As Double                 ' dB - UPPER GAP
    Public Shared LowerBandwidth As Double         ' dB - LOWER DISPLAYED RANGE OF PSD
    Public Shared UpperBandwidth As Double         ' dB - UPPER DISPLAYED RANGE OF PSD
    Public Shared LowerBandwidthLevel As Double    ' dB - LOWER RANGE OF SIGNAL LEVEL. 
    Public Shared UpperBandwidthLevel As Double    ' dB - UPPER RANGE OF SIGNAL LEVEL
    '
    ' ****************************************************
    ' ******                 CONSTANTS                *****************
    ' ****************************************************
    '
    Public Const CR As String = vbCrLf 'Carriage Return  (NEW LINE)
    '
    Public Shared LowerBandLowestFrequency As Double
    Public Shared LowerBandHighestFrequency As Double
    Public Shared HigherBandLowestFrequency As Double
    Public Shared HigherBandHighestFrequency As Double


    '   **************************************************************************************
    '   **************************************************************************************
    '    *****       DECLARATION OF THE PUBLIC VARIABLES                   *******************
    '
    '   **************************************************************************************
    '   **************************************************************************************


    Public Shared ApplicationRootDirectory As String        'Current directory
    Public Shared TempDirectory As String = ""              'Directory for all kind of temporary files, ex. RESOLUTION.txt
    '
    Public Shared TempDirectorySignals As String = ""
    '
    Public Shared NotchedNoiseMethod As New PattersonMethodTrial
    Public Shared Datalength As Integer = 40
    ''' <summary>
    ''' This is sized once from Datalength at type initialization, giving indices 0 to 40. Later
    ''' changes to Datalength do not resize it.
    ''' </summary>
    Public Shared Z(Datalength) As Integer   ' mixer values
    '
    Public Shared MaskerDuration As Double          'Masker's total duration in second
    Public Shared MaskerRiseDecayTime As Double     'tFminMSK in sec
    Public Shared SignalRiseDecayTime As Double     'tSIGNAL in sec
    Public Shared Asynchrony As Double              'Delay in ms
    Public Shared CurrentSignalLevel As Double      'Current signal level
    Public Shared MySelectedIndex As Integer        'Stores the position of the number set selected from the list of the pulldown menu

    '   *********************************************************************
    '   *************        SOUND CARD PARAMETERS  *************************
    '   *********************************************************************
    '
    Public Shared SamplingRate As Integer = 48000 ' you can enter any supported rate here  
    Public Shared SoundCardResolution As Integer
    '
    Public Shared Ear As String = "L"
    '
    '   *********************************************************************
    '   *************     SIGNALS FOR CALIBRATION     *************************
    '   *********************************************************************
    '
    Public Shared SignalFrequency As Double = 1000  'Default value of the signal frequency for calibration tone [Hz]
    Public Shared SignalLevel As Double = 60        'Default value of the signal level for calibration tone [dB]
    Public Shared SignalDuration As Double = 1.0    'Default value of the signal duration for calibration tone [SEC]
    ''' <summary>
    ''' This is the RMS of a sine with amplitude 1.
    ''' </summary>
    Public Shared OneOverSqrtTwo As Double = 0.707106781186547      ' [V]
    Public Shared CalibrationToneRMS As Double = 0.707106781186547  ' [V]
    Public Shared UZero As Double            ' Un-calibrated reference voltage        ' [V]
    Public Shared UZeroDigital As Double
    Public Shared MeasuredVoltage As Double         '[V] is a voltage measured with thelp of and oscilloscope and 60 dB SPL calibrated signal (1000 Hz)
    Public Shared HeadphonesEmits As Double
    Public Shared Voltage As Double
    '
    '**********************************************************************************************************
    '*****************  Declarations of Variables relare both the rove to the test *************************
    '**********************************************************************************************************
    '
    Public Shared isi As Double = 0.3
    '
    '   *************************************************************************
    '   ******************            COUNTER
    '   ************************************************************************
    Public Shared StimuliNumber As Integer = 0             'Number of the stimulus presented
    '
    '   *********************************************************************
    '   *************        SIGNAL SUBFOLDER      ****************************
    '   *********************************************************************
    Public Shared SignalFileName As String
    '
    ' ********************************Results window constants ******************************
    Public Shared TotalNofTurnpoints As Integer
    '
    ' *****************new variables added for input checking   *******************
    ' *******************************************************************************
    Public Shared SignalInterval As Integer
    '
    Public Shared TrialNumber, Response As Integer
    '
    Public Shared Direction, PreviousAnswer As String
    '
    '
    Public Shared NumberOfCOrrectAnswers As Integer
    '
    Public Shared TurnpointNumber As Integer
    '
    '   *********************************************************************
    '   *************     Variables transfered from input form      *********
    '   *********************************************************************
    '
    Public Shared Deviation As Double
    Public Shared Nazwa As String
    '
    'For AM modulation
    '
    Public Shared AMModulationRate As Double                '[Hz]
    Public Shared AMModulationDepth As Double           'Modulation depth in dB
    Public Shared BaseLineAMModulationDepth As Double       'Modulation depth default value in dB
    Public Shared MaxLineAMModulationDepth As Double    'Modulation depth indicated by a maximum line  in dB
    Public Shared AMFMPhaseShift As Double      'Modulator phase shift in deg.
    '
    ' *********************************************************************************

    '   *********************************************************************
    '   *************     SOUND CARD MIXER CONTROL    ***************
    '   ************* ByVal iMixerDevice  Integer, =0 usually ***
    '   *********************************************************************
    Public Shared MixerNumber As Integer
    Public Shared MaxLevelForSine As Double
    Public Shared MinLevelForSine As Double
    Public Shared MinLevelForSine_TRUE As Double
    Public Shared MaxLevelForNoise As Double
    Public MixerPresent As Boolean
    '
    '   *********************************************************************
    '   ************* OTHER       ***************
    '   *********************************************************************

    Public MixerProcess As New Process
    Public Shared NBCentreFrequency As Double
    Public Shared NBBandwidth As Double
    '
    Public Shared MaxNumOfCorrectAnswers As Integer        'total number of draws at the 75% level
    Public Shared MinNumOfCorrectAnswers As Integer         ' NumOfCorrectAnswers*(100-75)/100
    Public Shared NumberOfIntervals As Integer
    Public Shared NumberOfInputArguments As Integer
    Public Shared AbsThMaxNumOfCorrectAnswers As Integer
    Public Shared AbsThMinNumOfCorrectAnswers As Integer
    '
    Public Shared InitialLevelDifference As Double
    Public Shared CurrentLevelDifference As Double
    '
    Public Shared InitialFrequencyDifference As Double
    Public Shared CurrentFrequencyDifference As Double
    '
    Public Shared CommponentsNumbers() As Double

    '
    Public Shared NumberOfPresentations As Integer    'drawn number, may also be current number of 
    ' ************************************************************************************
    Public InitialDeviation As Double
    Public Threshold As Double
    Public ThresholdWasRun As Boolean = False
    '
    Public FMModulationRate As Double = 2       '[Hz]
    '
    Public Answer As String
    '
    Public Shared TestowaModulacja As Double        'Testowa Modulacja
    Public Shared HeadphonesLevelCorrection As Double
    Public Shared CurrentNumberOfPair As Integer
    ''' <summary>
    ''' This is the default for XP-style systems. OperatingSystemDetection replaces it on a
    ''' recognized OS.
    ''' </summary>
    Public Shared SystemMixer As String = System.Environment.GetFolderPath(Environment.SpecialFolder.System) & "\sndvol32.exe"
    Public Shared OSName As String = ""             'Keeps the OS system name
    Public Shared OperatingSystemFullName As String = ""
    Public Shared OperatingSystemPlatform As String = ""
    Public Shared OperatingSystemVersion As String = ""
    Public Shared SoundCardName As String = ""
    Public Shared SoundCardSecretCode As String = ""
    '
    ' *********************************************************************************
    '
    ' *************************Shared variables for calibration *************************
    ' *****  are taken from the shared settings of FreqSelMain **************
    '
    Public Shared SuccesfullyFinished As Boolean = False
    Public Shared Msg As String = "Patterson's method: warning message"
    Public Shared InitialPairs As Integer = 0
    Public Shared SmallStep As Double = 1.25
    Public Shared BigStep As Double = 1.5
    Public Shared Res(8) As Double        'A variable to store resolution
    Public Shared KeyBoardActive As Boolean = False
    Public Shared ExperimentType As String = "FM"
    Public Shared AMDepthsPsychometric(5) As Double
    Public Shared AMDepthCurrent As Double = 0
    Public Shared ThresholdMeasurementPresent As Boolean = False
    Public Shared SettingsPresent As Boolean = False
    Public Shared PreveiewPresent As Boolean = True
    Public Shared HistoryOfTrial(4, 1) As Double    'A history of all trials
    Public Shared OutDataL(1) As Double
    Public Shared OutDataLTPMA(1) As Double
    Public Shared OutDataF(1) As Double
    Public Shared OutDataFTPMA(1) As Double
    Public Shared Method As String = "2 AFC"
    Public Shared Procedure As String = "2d1u"
    Public Shared ThreeAFC As Boolean = False
    Public Shared AbsThMethod As String = "2 AFC"
    Public Shared AbsThProcedure As String = "2d1u"
    '

    '   *********************************************************************
    '   *************     Variables which are transmitted *******************
    '   *********************************************************************
    Public Shared NumberOFCOmponents As Integer = 1
    Public Shared SignalLevelRoving As Double = 6
    Public Shared FrequencyRoving As Double = 0.1
    Public Shared ModulationTrialSetupPresent As Boolean = False
    Public Shared IntensityDiscriminationTrialSetupPresent As Boolean = False
    Public Shared FrequencyDiscriminationTrialSetupPresent As Boolean = False
    Public Shared AMDepthDiscriminationTrialSetupPresent As Boolean = False
    Public Shared ComponentsPhasesIndex As Integer = 0
    Public Shared MaskerLevelForHC As Double = 50
    Public Shared HotComponentNumber As Integer = 2         'The hot component has usually a single component of the masker between components and the highest component of the mazker
    '
    Public Shared LevelRandomizationtypeIndex As Integer = 0
    Public Shared FrequencyShiftDirectionIndex As Integer = 0
    Public Shared MaskerTypeIndex As Integer = 0
    Public Shared LevelRandomizationIndex As Integer = 0
    Public Shared SignalsOrder(1) As Integer
    Public Shared OrderOfPresentation As Integer = 0
    Public Shared NumberOfPairs As Integer = 0
    Public Shared ModulatorStartingPhases As Integer = 0
    Public Shared AMDDFinalRes(5, 4) As Double  'A variable to store AM depth discrimination experiment final results
    Public Shared Checking As Boolean = True
    Public Shared NoiseLevelSpecificationIndex As Integer = 0
    Public Shared TotalNofTurnpointsIndex As Integer = 0
    '
    Public Shared Turnpoints(TotalNofTurnpoints) As Double
    '
    Public Shared DataHasBeenSaved As Boolean = False
    ''' <summary>
    ''' Holds 26 entries, indices 0 to 25.
    ''' </summary>
    Public Shared NNGG(25) As NamesAndGainsInMixer

    ''' <summary>
    ''' This is the startup sequence, and its order matters. The working folder and TempDirectory
    ''' are set first. OS detection comes next because SoundCardFinding branches on OSName.
    ''' Resolution detection and the calibration files follow, since the level limits at the end use
    ''' them.
    ''' </summary>
    Public Sub POCZ()
        '
        ApplicationRootDirectory = Directory.GetCurrentDirectory()
        If Directory.Exists("Freq_Sel") = False Then
            Directory.CreateDirectory("Freq_Sel")
        End If
        ' From here on every relative path resolves inside Freq_Sel, and ApplicationRootDirectory
        ' points there. InputFileCreation returns to this folder when it finishes.
        Directory.SetCurrentDirectory("Freq_Sel")
        ApplicationRootDirectory = Directory.GetCurrentDirectory()
        '
        If My.Computer.Name.ToUpper = "LAPTOP64" Then
            If Microsoft.VisualBasic.Left(Directory.GetCurrentDirectory.ToUpper, 17) = "C:\USERS\CALRELIN" Then
                TempDirectory = "C:\Users\Zenlenix\Documents\Visual Studio 2010\Projects\Psychoacoustics\PSYCHO\Psycho\bin\Debug"
                TempDirectorySignals = "C:\Users\zenlenix\Documents\Visual Studio 2010\Projects\Psychoacoustics\FreqSel\FreqSel\bin\Debug\Freq_Sel"
            Else
                TempDirectory = "C:\Users\Public\PSYCHOACOUSTICS"
                TempDirectorySignals = "C:\Users\Public\PSYCHO\Freq_Sel"
            End If
        Else
            If Microsoft.VisualBasic.Left(Directory.GetCurrentDirectory.ToUpper, 17) = "C:\USERS\CALRELIN" Then
                TempDirectory = "C:\Users\Calrelin\Documents\Visual Studio 2010\Projects\PSYCHOACOUSTICS_LORRATO\Psychoacoustics\PSYCHOACOUSTICS\Psycho\bin\Debug"
            Else
                TempDirectory = "C:\Users\Public\PSYCHOACOUSTICS"
            End If
        End If
        If Environment.GetEnvironmentVariable("PSYCHOACOUSTICS") <> "" Then TempDirectory = Environment.GetEnvironmentVariable("PSYCHOACOUSTICS")
        '
        'Checking for existence of the file with customized shape of a decimal point
        '
        DalroLix.DecimalPointShapeChange()
        '
        '
        OperatingSystemDetection()
        If OSName = "" Then Exit Sub
        '
        DalroLix.TurnOffSystemSounds()
        '
        If SoundCardFinding() = True Then
            ' This runs only after one usable card was found. It sets SoundCardResolution, which
            ' decides the minimum levels further down.
            Sound_Card_Resolution_Check_Up()
            '
            If MixerControl.mixerGetNumDevs > 0 Then MixerPresent = True
            '
            'To read the calibration value
            If IO.File.Exists((TempDirectory & "\calib.txt")) = True Then
                ' If calib.txt is missing, MeasuredVoltage keeps its previous value, 0 on first
                ' start, and that value still feeds the level limits below.
                Dim FileReader As String = File.ReadAllText(TempDirectory & "\calib.txt")
                ' This is an implicit String-to-Double conversion. Text that is not a number in
                ' the current culture throws InvalidCastException and ends startup here.
                MeasuredVoltage = FileReader
            End If
            '
            'To read the voltage value
            If IO.File.Exists((TempDirectory & "\voltage.txt")) = True Then
                ' Same conversion rule as calib.txt. If the file is missing, the previous Voltage
                ' is kept.
                Dim FileReader As String = File.ReadAllText(TempDirectory & "\voltage.txt")
                Voltage = FileReader
            End If
            '
            'To read the headphone's level
            If IO.File.Exists((TempDirectory & "\Headphones.txt")) = True Then
                ' Same conversion rule. If the file is missing, the previous HeadphonesEmits is
                ' kept.
                Dim FileReader As String = File.ReadAllText(TempDirectory & "\Headphones.txt")
                HeadphonesEmits = FileReader
            End If
            '
            Dim [myClass] As New DalroLix
            '
            'Creation of the 'Input_Data' folder if it doesn't exist
            InputFileCreation()
            '
            '
            'Mixer initialization:
            If MixerControl.mixerGetNumDevs > 0 Then
                MixerNumber = 0
                MixerPresent = True
                '
                Dim Mixer1 As New GetMixerReady
                Mixer1.InitializeMixerSection()
                Mixer1.CheckGainsAndSaveThem()
                Mixer1.CheckMutesAndSaveThem()
                '
                '
            Else
                MsgBox("It seems that there is no sound card in this computer.  " & CR & "Application will be terminated")
                ' Application.Exit returns to this method, so the steps below still run after the
                ' message.
                Application.Exit()
            End If
            '
            If GetMixerReady.SetMixerForExperiment = False Then
                AbsoluteThresholdDeterminationLabel.Enabled = False
                NotchedNoiseMethodLabel.Enabled = False
                ThresholdToolStripMenuItem.Enabled = False
                ExtraLabel.Visible = True
            End If
            '
            ' *****************************************************************************
            '       CALCULATION OF UZERO IS RE-PERFORMED
            ' *****************************************************************************
            [myClass].CalcUZero()
            '
            'LevelCalculator gives a level which equals 110dB in theory. In reality it is lower of about 17 dB (measured with Iso-TECH IST 180 informational device) 
            MaxLevelForSine = Math.Floor([myClass].LevelCalc(MeasuredVoltage))
            '
            If SoundCardResolution = 24 Then
                MinLevelForSine = MaxLevelForSine - 100 'NB. A judgment call
                MinLevelForSine_TRUE = MaxLevelForSine - 138
            Else
                MinLevelForSine = MaxLevelForSine - 90        'A judgment call
                MinLevelForSine_TRUE = MaxLevelForSine - 96
            End If
            '
            MaxLevelForNoise = MaxLevelForSine - 12            'A judgment call

            ' MaxLevelForSine still holds the floored level here, so a sine at that level has RMS
            ' 1/√2, which is a full-scale amplitude of 1. Example: a calculated level of 92.6
            ' floors to 92, giving 0.7071 × 10^(-4.6) ≈ 1.776e-5.
            UZeroDigital = OneOverSqrtTwo * 10 ^ (-(MaxLevelForSine / 20))
            '
            '
        Else
            Application.Exit()
        End If
        '
    End Sub

    Private Sub AboutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AboutToolStripMenuItem.Click
        '
        AboutBox1.Visible = True
        '
        AboutBox1.LabelVersion.Text = Application.ProductName + "   ver. " + Application.ProductVersion
        '
        AboutBox1.LabelCopyright.Text = "Copyright by GARMENIX and LORRATO"
        '
        AboutBox1.LabelCompanyName.Text = Convert.ToString(Date.Now.Month.ToString) + "/" + Convert.ToString(Date.Now.Year)
        AboutBox1.TextBoxDescription.Text = "This is a program for the auditroy filter shape determination using a notched-noise masker." & CR & CR & " For WIN XP, 7, 8, 8.1 and 10.  16- or 24-bit soud card"
    End Sub
    '
    Function LevelCalc(ByVal ZZZ As Double) As Double
        '
        Dim YYY As Double
        '
        'U=U0*10^(X/20)
        'dB= ZZZ
        '
        YYY = 20 * Math.Log10(ZZZ / UZero)
        '
        Return YYY
        '
    End Function

    ''' <summary>
    ''' This sets OSName and the path of the system volume program from the third word of the OS
    ''' full name. OSName keeps its previous value when no case matches. On first start that value
    ''' is in none of the accepted names, so the exit message follows.
    ''' </summary>
    Sub OperatingSystemDetection()
        '
        Dim Ssss As Integer                 'Counter
        '
        OperatingSystemFullName = My.Computer.Info.OSFullName
        '
        OperatingSystemPlatform = My.Computer.Info.OSPlatform
        '
        OperatingSystemVersion = My.Computer.Info.OSVersion
        '
        'Define some local variables for char and String
        Dim c As Char = " "c ' the space char is used to separate out the string below

        ' The name needs at least three space-separated words, otherwise words(2) throws
        ' IndexOutOfRangeException. Example: "Microsoft Windows 10 Pro" gives "10".
        Dim words As String() = OperatingSystemFullName.Split(c) ' bring the char and the operating string into the split function and declare a collection of strings that contain parts of the operating system string.
        If OperatingSystemFullName = "Unix" Then words = {"Mono", "on", "10"} ' this host (Mono) is taken as Windows 10
        '
        Dim s3 As String = ""   ' s is just reusing a string to take the first 5 characters
        Dim s4 As String = words(2) ' grabs the third part of the string from the operating system

        ' A third word longer than five characters is cut to its first five, indices 0 to 4, so
        ' "ABCDEFG" becomes "ABCDE".
        If words(2).Length > 5 Then
            '
            Ssss = 0
            Do
                s3 += s4(Ssss)
                Ssss += 1
            Loop Until Ssss = 4 + 1
            words(2) = s3
        End If
        '
        Select Case (words(2))
            Case Is = "Vista"
                OSName = "WIN-VISTA"
                SystemMixer = System.Environment.GetFolderPath(Environment.SpecialFolder.System) & "\sndvol.exe"
            Case Is = "7"
                OSName = "WIN7"
                SystemMixer = System.Environment.GetFolderPath(Environment.SpecialFolder.System) & "\sndvol.exe"
            Case Is = "XP"
                OSName = "WINXP"
                SystemMixer = System.Environment.GetFolderPath(Environment.SpecialFolder.System) & "\sndvol32.exe"
            Case Is = "2000"
                OSName = "WIN2000"
                SystemMixer = System.Environment.GetFolderPath(Environment.SpecialFolder.System) & "\sndvol32.exe"
            Case Is = "8"
                OSName = "WINDOWS 8"
                SystemMixer = System.Environment.GetFolderPath(Environment.SpecialFolder.System) & "\sndvol.exe"
            Case Is = "8.1"
                OSName = "WIN8.1"
                SystemMixer = System.Environment.GetFolderPath(Environment.SpecialFolder.System) & "\sndvol.exe"
            Case Is = "10"
                OSName = "WINDOWS 10"
                SystemMixer = System.Environment.GetFolderPath(Environment.SpecialFolder.System) & "\sndvol.exe"
                If OperatingSystemFullName = "Unix" Then SystemMixer = Application.StartupPath & "\sndvol.exe"
            Case Is = "11"
                OSName = "WINDOWS 11"
                SystemMixer = System.Environment.GetFolderPath(Environment.SpecialFolder.System) & "\sndvol.exe"
        End Select

        ' Close and Application.Exit below do not stop the caller. Control returns to POCZ, which
        ' sees the empty OSName and stops before the sound card search.
        If OSName <> "WIN-VISTA" And OSName <> "WIN7" And OSName <> "WINXP" And OSName <> "WIN2000" And OSName <> "WIN8.1" _
            And OSName <> "WINDOWS 8" And OSName <> "WINDOWS 10" And OSName <> "WINDOWS 11" Then

            Dim projName As String = ProductName & " software, version  " & ProductVersion
            MsgBox(projName & ", has not been compiled for " & OperatingSystemFullName & ". " & CR & "You may use it with Win 10, Win 8.1, Win 8, Win 7, Win XP or Wind 2000. " & CR & "Application will exit now.", , Msg)
            '
            Close()
            '            
            Application.Exit()
            '
        End If

    End Sub
    '   *********************************************************************************================
    '   *********************************************************************************================
    '   *********************************************************************================
    '         DETERMINATION IF IT IS ALLOWED TO USE MORE THEN ONE SOUND CARD
    '         TRACING NUMBER OF SOUND CARDS PRESENT IN THE SYSTEM. AND ALLOWES IF THEY ARE MORE THAN ONE
    '   *********************************************************************************================
    '   *********************************************************************************================
    '
    Private Function SoundCardFinding() As Boolean
        '
        'Check if one sound card is enabled. 
        '
        SoundCardFinding = False
        '
        Dim MyDevices As New DevicesCollection()
        ' DirectSound lists the primary sound driver as entry 0, so the real outputs start at
        ' index 1. The function returns True for exactly one output, or for several on XP/2000 by
        ' taking entry 1. It returns False for several outputs on a newer system, for the primary
        ' entry alone, or for no entries at all.
        Dim MyString As String = ""
        Dim DeviceNumber As Integer
        '
        If MyDevices.Count > 2 Then
            '
            For DeviceNumber = 1 To MyDevices.Count - 1
                '
                MyString &= DeviceNumber.ToString & ". " & MyDevices(DeviceNumber).Description & CR
                Console.WriteLine(MyDevices(DeviceNumber).DriverGuid.ToString & CR & MyDevices(DeviceNumber).Description)
            Next DeviceNumber
            '
            If (OSName = "WIN7" Or OSName = "WIN-VISTA" Or OSName = "WIN8.1" Or OSName = "WINDOWS 8" Or OSName = "WINDOWS 10" Or OSName = "WINDOWS 11") Then
                MsgBox("There is more than one active sound adapter (or output line) in this system." & CR & "To use this software, only one sound card output should be active in your computer." & CR & "Go to Control panel > Sounds > Playback  and turn off all unused devices." & CR & "This application will be closed now.")
                ' The function value stays False, and no later branch matches a count above 2 on
                ' these systems, so the call ends False.
                SoundCardFinding = False
            End If
        End If
        '
        If MyDevices.Count() > 2 Then
            '
            If OSName = "WINXP" Or OSName = "WIN2000" Then ' In case there are more than one audio card 
                '                                         ' in the system and the user uses XP then only one soundcard can be used,
                '                                         ' the first one is taken, or the user will have to reorder
                '                                         ' the priority of the sound cards in the control panel in Windows
                '
                MsgBox("There are " & (MyDevices.Count - 1).ToString & " sound cards in the system" & CR & _
                      "The " & MyDevices(1).Description & " will be used")
                '
                SoundCardName = MyDevices(1).Description
                '
                SoundCardSecretCode = MyDevices(1).DriverGuid.ToString
                '
                Return True
                '
            End If
            '
        End If
        '
        If MyDevices.Count() = 1 Then
            MsgBox("The mixer of your sound card has not been detected," & CR & _
                    "or, in case of an internal sound card, headphones" & CR & _
                    "are not plugged in. Connect headphones and try again. ")
            Return False
        End If
        '
        If MyDevices.Count() = 2 Then
            ' Entry 1 is the first real device. Its description and driver GUID identify the card
            ' that is used.
            SoundCardName = MyDevices(1).Description
            SoundCardSecretCode = MyDevices(1).DriverGuid.ToString
            Return True
        End If
        '
    End Function

    ''' <summary>
    ''' This decides between 24 and 16 bit by loading and playing sound_24bit.wav from
    ''' TempDirectory. Any exception, including a missing file, counts as 16-bit. The result is kept
    ''' in SoundCardResolution and written to Resolution.txt.
    ''' </summary>
    Sub Sound_Card_Resolution_Check_Up()
        Dim FileWriter16() As String       'Displays resolution
        Dim FileWriter24() As String       'Displays resolution
        '
        Dim Device24 As New Device()                        'Declares the object used to play back the sound.
        ' Handle is the form's window handle, and the cooperative level is bound to that window.
        Device24.SetCooperativeLevel(Handle, CooperativeLevel.Priority)     'sets the cooperative level to allow access of the physical speakers.
        Dim Description As New BufferDescription()
        Description.ControlPositionNotify = True
        Description.ControlVolume = True
        Description.CanGetCurrentPosition = True
        '
        Try
            Dim Buffer24 As New SecondaryBuffer(TempDirectory & "\sound_24bit.wav", Description, Device24)      'Opens the sound card for playback. 
            ' DirectSound volume is in hundredths of a dB from -10000 to 0, so -9999 plays the
            ' test file at about -100 dB.
            Buffer24.Volume = -9999            'Change the value of volume from default value to make adjust  

            If Not (Buffer24 Is Nothing) Then
                Buffer24.Play(0, BufferPlayFlags.Default)                                         'Starts playback.
            End If
            '
            ReDim FileWriter24(1)
            ' ReDim(1) makes two elements and the second stays Nothing, so the file gets "24"
            ' followed by an empty line.
            FileWriter24(0) = "24"
            SoundCardResolution = 24
            File.WriteAllLines(TempDirectory & "\Resolution.txt", FileWriter24)
            Buffer24.Dispose()
            '
        Catch
            ReDim FileWriter16(1)
            FileWriter16(0) = "16"
            SoundCardResolution = 16
            ' If TempDirectory does not exist, this write throws outside the Try.
            File.WriteAllLines(TempDirectory & "\Resolution.txt", FileWriter16)
            '
        Finally
            Device24.Dispose()
        End Try
        '
    End Sub

    ''' <summary>
    ''' VOL_SLIDERS.TXT must hold at least two lines of integers. The first line goes to control 4
    ''' and the second to control &amp;H1000 + 8. Fewer lines throw IndexOutOfRangeException, and
    ''' non-integer text throws FormatException. The function returns True only when both values
    ''' were applied.
    ''' </summary>
    Function RestoreVolumeSettings() As Boolean
        '
        'In case of the system crash making a current gains wrong. To correct those values in the necessary file
        Dim ReadFromTheFile() As String
        '
        Dim PathToSave As String = TempDirectory & "\VOL_SLIDERS.TXT"
        '
        If File.Exists(PathToSave) = True Then
            '
            ReadFromTheFile = File.ReadAllLines(TempDirectory & "\VOL_SLIDERS.TXT")
            '
            If MixerControl.mixerGetNumDevs > 0 Then
                MixerPresent = True
                MixerControl.SetOutVolume(MixerNumber, 4, Convert.ToInt32(ReadFromTheFile(0)))
                MixerControl.SetOutVolume(MixerNumber, &H1000 + 8, Convert.ToInt32(ReadFromTheFile(1))) 'save as a variable
                '
                MixerControl.SetOutLineUnMute(MixerNumber, 4)
                MixerPresent = True
                Return True
                '
            Else
                MsgBox("It seems that there is no sound card in this computer.  " & CR & "Application will be terminated")
                MixerPresent = False
                '
                Return False
                '
            End If
            '
        Else
            MsgBox("Can't find VOL_SLIDERS file. Run settings  to calibrate your system.", , Msg)
            MixerPresent = False
            Return False
        End If
        '
    End Function

    ''' <summary>
    ''' Same as RestoreVolumeSettings, except that a missing VOL_SLIDERS.TXT returns False without a
    ''' message.
    ''' </summary>
    Function RestoreVolumeSettings_LimitedForWin7() As Boolean
        '
        'In case of the system crash making a current gains wrong. To correct those values in the necessary file
        Dim ReadFromTheFile() As String
        '
        Dim PathToSave As String = TempDirectory & "\VOL_SLIDERS.TXT"
        '
        If File.Exists(PathToSave) = True Then
            '
            ReadFromTheFile = File.ReadAllLines(TempDirectory & "\VOL_SLIDERS.TXT")
            '
            If MixerControl.mixerGetNumDevs > 0 Then
                MixerPresent = True
                MixerControl.SetOutVolume(MixerNumber, 4, Convert.ToInt32(ReadFromTheFile(0)))
                MixerControl.SetOutVolume(MixerNumber, &H1000 + 8, Convert.ToInt32(ReadFromTheFile(1))) 'save as a variable
                '
                MixerControl.SetOutLineUnMute(MixerNumber, 4)
                MixerPresent = True
                Return True
                '
            Else
                MsgBox("It seems that there is no sound card in this computer.  " & CR & "Application will be terminated")
                MixerPresent = False
                '
                Return False
                '
            End If
            '
        Else
            MixerPresent = False
            Return False
        End If
        '
    End Function

    ''' <summary>
    ''' Button1, About and QUIT stay usable. EnableStartingForm turns back on exactly these five
    ''' controls.
    ''' </summary>
    Public Sub DisableStartingForm()
        AbsoluteThresholdDeterminationLabel.Enabled = False
        ThresholdToolStripMenuItem.Enabled = False
        SettingsToolStripMenuItem.Enabled = False
        NotchedNoiseMethodLabel.Enabled = False
        SettingsLabel.Enabled = False
    End Sub

    Public Sub EnableStartingForm()
        SettingsToolStripMenuItem.Enabled = True
        ThresholdToolStripMenuItem.Enabled = True
        AbsoluteThresholdDeterminationLabel.Enabled = True
        NotchedNoiseMethodLabel.Enabled = True
        SettingsLabel.Enabled = True
    End Sub

    ''' <summary>
    ''' This changes the process-wide current directory. An exception before the last line leaves it
    ''' inside Input_data or Example. Example.in is rewritten on every start.
    ''' </summary>
    Sub InputFileCreation()
        'Creation of the 'Input_Data' folder if it doesn't exist
        Directory.SetCurrentDirectory(ApplicationRootDirectory)
        If Directory.Exists("Input_data") = False Then
            Directory.CreateDirectory("Input_data")
        End If
        Directory.SetCurrentDirectory("Input_data")
        '
        'Creation of the 'Example' folder if it doesn't exist
        If Directory.Exists("Example") = False Then
            Directory.CreateDirectory("Example")
        End If
        Directory.SetCurrentDirectory("Example")
        '
        Dim FreqSelInitPar(22) As String
        ' Indices 0 to 22 make 23 lines. Index 22 is never set and is written as an empty last
        ' line.
        FreqSelInitPar(0) = " Input data for nothed-noise software"
        FreqSelInitPar(1) = "48000"
        FreqSelInitPar(2) = "Example"
        FreqSelInitPar(3) = "L"
        FreqSelInitPar(4) = "1000"
        FreqSelInitPar(5) = "65"
        FreqSelInitPar(6) = "0.2"
        FreqSelInitPar(7) = "0.2"
        FreqSelInitPar(8) = "200"
        FreqSelInitPar(9) = "100"
        FreqSelInitPar(10) = "65"
        FreqSelInitPar(11) = "65"
        FreqSelInitPar(12) = "1000"
        FreqSelInitPar(13) = "200"
        FreqSelInitPar(14) = "2 AFC"
        FreqSelInitPar(15) = "2d1u"
        FreqSelInitPar(16) = "0"
        FreqSelInitPar(17) = "0"
        FreqSelInitPar(18) = "20"
        FreqSelInitPar(19) = "1000"
        FreqSelInitPar(20) = "0"
        FreqSelInitPar(21) = "0"

        'Save Frequently used signals file in Input_Data/Example folder.
        IO.File.WriteAllLines("Example.in", FreqSelInitPar)

        ' This restores Freq_Sel as the current directory for the rest of POCZ.
        Directory.SetCurrentDirectory(ApplicationRootDirectory)

    End Sub

End Class
