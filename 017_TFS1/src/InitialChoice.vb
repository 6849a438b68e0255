' Copy of 018's InitialChoice (settings, start-up checks and levels of the TFS tests) for TFS1: its own folder TFS1,
' its own Example.in in TFS1's layout, and the members TFS1 uses that 018's copy does not hold.
Imports System.IO
Public Class InitialChoice
    ' NAME : InitialChoice 
    ' FUNCTION : Run TFStests or configure magnitude of audio signal
    ' LAST UPDATE : Oct, 13 2024
    ' ABOUT : Constructors etc.
    '**************************************************************************************************
    ' NAMESPACE TFS_TEST  
    Public Shared Sub Sleep(ByVal milliseconds As Long) ' kernel32's Sleep is not there under Mono
        System.Threading.Thread.Sleep(CInt(milliseconds))
    End Sub
    Public Const CR As String = Chr(13) & Chr(10)
    Public Const TwoPi As Double = 6.283185307179586
    Public Shared Cheet As Boolean = False

    '**************************************************************************************************
    '  CHANGEABLE  VARIABLES

    Public SamplingRate As Double = 48000
    Public Shared SoundCardResolution As Integer 'could be 16 or 24

    Public HeadphonesEmits As Double
    Public Voltage As Double = 0
    Public MeasuredVoltage As Double
    Public Shared UZero As Double
    Public Shared UZeroDigital As Double
    Public Shared MaxLevelForSine As Double
    Public Shared MinLevelForSine As Double
    Public Shared MinLevelForSine_TRUE As Double
    Public MaxLevelForNoise As Double 'MaxLevelForSine-12

    Public Shared sig_dur As Double = 0.2
    ' ApplicationRootDirectory
    Public Shared ApplicationRootDirectory As String
    Public Shared TempDirectory As String
    Public Shared OneOverSqrtTwo As Double = 0.707106781186547
    Public JumpFromOldTFS2Settings As Boolean = False
    Public JumpFromInitialChoice2AbsTh As Boolean = False
    Public JumpFromOldTFS2AbsTh As Boolean = False
    Public JumpFromAbsTH2OldTFS2 As Boolean = False
    Public JumpFromInitialChoice2Kwerenda As Boolean = False
    Public Shared NewDataBaseFulLocalization As String
    Public Subject As String = ""
    ''' <summary>
    ''' This path is built from the executable's folder, so the directory changes in POCZ and
    ''' InputFileCreation do not affect it.
    ''' </summary>
    Public WelcomeHelpFile As String = My.Application.Info.DirectoryPath & "\TFS TESTS help.Chm"
    Public Shared My_Read_Data As String
    Public Shared ForSeldeViaObrevan As Double ' przesuniecie pragow

    Public Shared CorrectResponcesType2_temp As Integer
    Public Shared DataHasBeenSaved As Boolean = False
    Public Shared sig_dur_MS As Double = sig_dur * 1000
    Public Shared LORRATOChristian As String
    Public Shared AdditionalDelayForNorratia As Double
    Public Shared CarrierFrequencyOfAM As Double
    Public Shared NumberOfInputArguments As Integer

    '***********************************************************************************
    '  VARIABLES THAT CAN BE CHANGED VIA  Settings_Form
    Public Shared Student As Boolean = False ' = True  means that student version is ON and this will alow only Left EAR tests 
    Public Shared Ear As String = "L"
    Public Shared DataBaseFileName As String = ""
    Public Shared Main_TFS_TABLE_Name As String = "TFSTable"
    ' variables obtained automatically by GetMixerReady
    Public Shared MixerPresent As Boolean = False
    Public Shared MixerNumber As Integer = 0
    Public Shared OSName As String = "", OperatingSystemFullName As String = "", OperatingSystemPlatform As String = "", OperatingSystemVersion As String = ""
    Public Shared SystemMixer As String = ""
    Public Shared SoundCardName As String = ""
    Public Shared SoundCardSecretCode As String = ""
    ' variables obtained automatically by InputFileGeneration
    Public Shared TFS1PracticeButtonPressed As Boolean = False
    Public Shared BINPracticingButtonPressed As Boolean = False
    Public Shared NoiseLevelPer1kERBForPracticing As Double = -15

    '***********************************************************************************
    '  VARIABLES THAT CAN BE CHANGED VIA  InitialChoiceForm  *** Extra Functions
    Public Shared LevelRoving As Double = 0 ' Randomly roves base level across trials by ±randomlevelrangedB
    Public Shared SignalType As String = "S" ' (S,N,MS,MN,M,ER1,ER2)
    Public Shared BandwidthType As String = "CON" ' (CON)
    Public Shared Bandwidth As Double = 0 ' (0 indicates no filtering) in Hz
    Public Shared DeviationType As String = "CON" ' (CON)
    Public Shared FMRate As Double = 1 ' modulation frequency for FM modulation in Hz
    Public Shared FMStartingDeviation As Double = 0 ' standard deviation in Hz of frequency modulation
    Public Shared RandomLevelRangeForNoiseBands As Double = 0 ' Randomly roves base level indep for each noise by ±randomlevelrangedB
    Public Shared CF_Factor As Boolean = False ' Equals True when experiment uses a CF in the range 250-2000 Hz  
    Public Shared FACTOR As Integer = 9

    Public Shared AMexperiment As Boolean = False
    Public Shared ModulationType As String = "LINmod"
    Public Shared AMRate As Double = 1 ' modulation frequency for AM modulation in Hz
    Public Shared AMDepth As Double = 0.5  ' modulation depth (unitless) for AM modulation
    Public Shared AMRandomLevelRange As Double = 0 ' modulation depth (unitless) for AM modulation
    ''' <summary>
    ''' This is computed once, when the type is initialised, from the initial AMDepth of 0.5, giving
    ''' 50. Later changes to AMDepth do not update it.
    ''' </summary>
    Public Shared AMDepthPercent As Double = AMDepth * 100  ' modulaton depth for B&S modulation expressed in %; i.e., M <- Amdepth
    '********************************************************************************************
    ' Variables used to smooth TFS channels

    Public Shared LowestComponentTextBoxChanged As Boolean = False
    ''' <summary>
    ''' 2050 entries, indices 0 to 2049.
    ''' </summary>
    Public Shared ER2Coefs(2049) As Double
    Public Shared HeadphonesEmitsHasChanged As Boolean = False
    Public Shared VoltageHasChanged As Boolean = False
    Public Shared CurrentVoltageHasChanged As Boolean = False
    '********************************************************************************************
    Public Structure NamesAndGainsInMixer
        ' this structure keep info for one channel of mixer 
        ' for example MIC gain, Speakers gain etc. 
        ' 26 such channels are typically present in Windows "Record" Mixer
        Public Name As String
        Public ControlType As Integer
        Public Value As Integer
        Public Gain As Integer
        Public Mute As Boolean
    End Structure
    ''' <summary>
    ''' 26 entries, indices 0 to 25.
    ''' </summary>
    Public Shared NNGG(25) As NamesAndGainsInMixer

    Public Sub POCZ()

        ' This first value is overwritten at 122. After POCZ, ApplicationRootDirectory is the
        ' TFS1 subfolder of the start-up directory. From here on, relative paths resolve inside
        ' TFS1.
        ApplicationRootDirectory = Directory.GetCurrentDirectory

        If Not (Directory.Exists("TFS1")) Then Directory.CreateDirectory("TFS1")
        Directory.SetCurrentDirectory("TFS1")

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


        ExtraFunctions.DecimalPointShapeChange()

        OperatingSystemDetection()
        If OSName = "" Then Exit Sub
        ExtraFunctions.TurnOffSystemSounds()
        Dim Success = SoundCardFinding()
        If Success Then
            ' This step writes Resolution.txt and sets SoundCardResolution, which the level floors
            ' below depend on. It must therefore stay ahead of them.
            Sound_Card_Resolution_Check_Up()
            If MixerControl.mixerGetNumDevs() > 0 Then
                MixerPresent = True
            End If

            ' here we calculate the voltage pressent on headphones output for 0dB

            ' and  MeasuredVoltage is  WRITTEN by TwoPointsCalibration from file calib.txt

            If File.Exists(TempDirectory & "\calib.txt") Then
                Dim ss As String = File.ReadAllText(TempDirectory & "\calib.txt")
                ' The file text is converted to Double implicitly using the current culture. Text
                ' that is not numeric throws here. If the file is absent, the value keeps what it
                ' had before, which is 0 at start-up.
                MeasuredVoltage = ss
                TFS1.CurrentVoltage = ss
            End If

            If File.Exists(TempDirectory & "\voltage.txt") Then
                Dim ss As String = File.ReadAllText(TempDirectory & "\voltage.txt")
                Voltage = ss
            End If

            If File.Exists(TempDirectory & "\Headphones.txt") Then
                Dim ss As String = File.ReadAllText(TempDirectory & "\Headphones.txt")
                HeadphonesEmits = ss
            End If

            Dim MYEXFU As New ExtraFunctions

            If MixerControl.mixerGetNumDevs() > 0 Then
                ' Index 0 is the first mixer reported by mixerGetNumDevs.
                ' RestoreVolumeSettings_LimitedForWin7 uses the same index.
                MixerNumber = 0 ' there is only ONE sound card in the system
                MixerPresent = True
                Dim GetMixerReadyInstance As GetMixerReady
                GetMixerReadyInstance = New GetMixerReady
                GetMixerReadyInstance.InitializeMixerSection()
                GetMixerReadyInstance.CheckGainsAndSaveThem()
                GetMixerReadyInstance.CheckMutesAndSaveThem()
            Else
                ' Application.Exit only asks the message loop to end. This sub still goes on to
                ' compute levels and write the example file.
                MsgBox("It seems that there is no sound card in this computer.  " & CR & "Application will be terminated")
                Application.Exit()
            End If
            ExtraFunctions.CalcUZero()

            ' The level range below is built on this floored value. For example, if LevelCalc
            ' returns 97.6, this line gives 97: the 24-bit floors are -3 and -41, and the 16-bit
            ' floors are 7 and 1.
            MaxLevelForSine = Math.Floor(ExtraFunctions.LevelCalc(MeasuredVoltage)) ' wcześniej było LevelCalc(Voltage)
            '  New branch - Sept 19 2012 , begin ( Voltage  was not well calibrated before so  MaxLevelForSine can changed
            ' from 97 to 98 and this will solve problem with the no possibbiity to choose 98dB noise)
            If SoundCardResolution = 24 Then
                ' The usable floor is always the maximum less a fixed span. The _TRUE floor lies
                ' lower: by 38 dB more with 24-bit cards, and by 6 dB more with 16-bit cards.
                MinLevelForSine = MaxLevelForSine - 100
                MinLevelForSine_TRUE = MaxLevelForSine - 138
            Else
                MinLevelForSine = MaxLevelForSine - 90
                MinLevelForSine_TRUE = MaxLevelForSine - 96
            End If

            ' New branch - Sept 19 2012 ,end

            MaxLevelForNoise = MaxLevelForSine - 12
            ' This is the RMS of a unit-amplitude sine (1/√2) lowered by MaxLevelForSine dB. For
            ' 97 dB: 0.7071 × 10^(-4.85) ≈ 9.99e-6.
            UZeroDigital = OneOverSqrtTwo * 10 ^ (-MaxLevelForSine / 20)

            InputFileCreation()
        Else
            Application.Exit()

        End If
    End Sub
    Public Sub InitialChoice_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    ' TFS1 hides itself and shows this form when the mixer set-up fails: back to the test, or quit.
    Private Sub TFS1Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TFS1Button.Click
        Me.Hide()
        TFS1.Show()
    End Sub

    Private Sub QuitButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QuitButton.Click
        Application.Exit()
    End Sub

    Public Sub Do_My_Read_Data()
        My_Read_Data = "HeadphonesEmits = " & Math.Round(HeadphonesEmits, 1).ToString & " dB SPL" & " for " & Math.Round(Voltage, 2).ToString & "V RMS" & vbCrLf
        My_Read_Data = My_Read_Data & "MeasuredVoltage = " & Math.Round(MeasuredVoltage, 5).ToString & "V RMS" & vbCrLf
        My_Read_Data = My_Read_Data & "DataBaseFileName = " & DataBaseFileName.ToString & CR
        My_Read_Data = My_Read_Data & "SoundCardResolution = " & SoundCardResolution.ToString & " bit" & vbCrLf
        My_Read_Data = My_Read_Data & "UZero = " & Math.Round(UZero, 9).ToString & CR
        My_Read_Data = My_Read_Data & "MaxLevelForSine = " & Math.Round(MaxLevelForSine, 1).ToString & "dB SPL" & vbCrLf
        My_Read_Data = My_Read_Data & "MinLevelForSine = " & Math.Round(MinLevelForSine, 1).ToString & "dB SPL" & vbCrLf
        My_Read_Data = My_Read_Data & "MaxLevelForNoise = " & Math.Round(MaxLevelForNoise, 1).ToString & "dB SPL" & vbCrLf
    End Sub

#Region "MIXER SECTION"
    ''' <summary>
    ''' This returns True only when VOL_SLIDERS.TXT exists and a mixer is present. The first two
    ''' lines must be integers for the left and right volumes. Fewer lines, or text that is not an
    ''' integer, throws.
    ''' </summary>
    Public Function RestoreVolumeSettings_LimitedForWin7() As Boolean
        ' Goal restore volume settings as they were when program was started.
        ' This is indeed Left and Right Volumes or PCM and WAV on Windows mixers
        ' This so called limited restore is performed only for Left and Right Input 
        ' ‘Destination’ Volumes and Mutes, the ones that are used in this program

        'In the root directory VOL_SLIDERS.TXT exist.txt
        ' it contains the value of left and right SMsound card level set on entry.

        Dim SlidersFileSulLoc As String = ApplicationRootDirectory & "\VOL_SLIDERS.TXT"
        If File.Exists(SlidersFileSulLoc) Then

            Dim s() As String
            ' reads old settings from file VOL_SLIDERS.txt 
            s = System.IO.File.ReadAllLines(SlidersFileSulLoc)


            If MixerControl.mixerGetNumDevs() > 0 Then
                MixerPresent = True
                MixerControl.SetOutVolume(MixerNumber, 4, Convert.ToInt32(s(0)))
                MixerControl.SetOutVolume(MixerNumber, 4104, Convert.ToInt32(s(1)))
                MixerControl.SetOutLineUnMute(MixerNumber, 4)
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
#End Region

    Public Sub OperatingSystemDetection()
        OperatingSystemFullName = My.Computer.Info.OSFullName
        OperatingSystemPlatform = My.Computer.Info.OSPlatform
        OperatingSystemVersion = My.Computer.Info.OSVersion
        ' this function separates from Windows formatted sting, 
        'so called OperatingSystemFullName with main system version 
        ' so examples are: (XP, Vista, Windows 8) the word "Microsoft" is removed 
        ' in the case "Microsoft Windows 7 Home Premium"  will give result "Windows 7" 
        Dim result() As String
        Dim result2 As String, i As Integer
        Dim result1 As String = ""
        result = OperatingSystemFullName.Split(" "c)
        If OperatingSystemFullName = "Unix" Then result = {"Unix", "as", "10"} ' this host (Mono) is taken as Windows 10
        ' The third space-separated word is the version. For example, "Microsoft Windows 10 Pro"
        ' gives "10". A name with fewer than three words throws here.
        result2 = result(2) 'Result2 is what we are looking for, for WindowXP the length("Windows XP")>5 and first 5 words are separated 
        ' A word longer than 5 characters is cut to its first 5. "Vista" is exactly 5 and is left
        ' whole.
        If result(2).Length > 5 Then
            For i = 0 To 4 ' removes Windows
                result1 += result2(i)
            Next
            result(2) = result1
        End If

        Select Case result(2)
            Case "Vista"
                OSName = "WIN-VISTA"
                ' I have to check C:\WINDOWS\system32\sndvol.exe  for Windows XP
                ' and C:\Windows\SysWOW64\sndvol32.exe for Windows 2000 
                ' if I want to have French and Polish version of Windows 7
                SystemMixer = System.Environment.GetFolderPath(System.Environment.SpecialFolder.System) & "\sndvol.exe"
                'C:\WINDOWS\sndvol.exe for Windows XP C:\Windows\SysWOW64\sndvol32.exe for Windows 2000 
            Case "7"
                OSName = "WIN7"
                SystemMixer = System.Environment.GetFolderPath(System.Environment.SpecialFolder.System) & "\sndvol.exe"
            Case "XP"
                OSName = "WINXP"
                SystemMixer = System.Environment.GetFolderPath(System.Environment.SpecialFolder.System) & "\sndvol32.exe"
            Case "2000"
                OSName = "WIN2000"
                SystemMixer = System.Environment.GetFolderPath(System.Environment.SpecialFolder.System) & "\sndvol32.exe"
            Case "8.1"
                OSName = "WIN8.1"
                SystemMixer = System.Environment.GetFolderPath(System.Environment.SpecialFolder.System) & "\sndvol.exe"
            Case "8"
                OSName = "WINDOWS 8"
                SystemMixer = System.Environment.GetFolderPath(System.Environment.SpecialFolder.System) & "\sndvol.exe"
            Case "10"
                OSName = "WINDOWS 10"
                SystemMixer = System.Environment.GetFolderPath(System.Environment.SpecialFolder.System) & "\sndvol.exe"
            Case "11"
                OSName = "WINDOWS 11"
                SystemMixer = System.Environment.GetFolderPath(System.Environment.SpecialFolder.System) & "\sndvol.exe"
        End Select


        If OperatingSystemFullName = "Unix" Then SystemMixer = My.Application.Info.DirectoryPath & "\sndvol.exe"
        ' Any version not matched above leaves OSName unchanged (empty at start-up) and ends the
        ' program. Close and Exit both return; POCZ sees the empty OSName and stops.
        If (OSName <> "WIN-VISTA") And (OSName <> "WIN7") And (OSName <> "WINXP") And (OSName <> "WIN2000") And (OSName <> "WINDOWS 8") And (OSName <> "WIN8.1") And (OSName <> "WINDOWS 10") And (OSName <> "WINDOWS 11") Then
            Dim ProgramName As String = Me.ProductName & " software, version  " & Me.ProductVersion
            MsgBox(ProgramName & ", has not been compiled for " & OperatingSystemFullName & ". " & CR & "You may use it with Windows 11, Windows 7, Windows 8, Windows 8.1, Windows XP or Windows 2000." _
                    & Chr(13) & Chr(10) & "Application will exit now.", MsgBoxStyle.OkOnly, "TFS TESTS message")
            Me.Close()
            Application.Exit()
        End If
    End Sub

    ''' <summary>
    ''' The first DirectSound entry is the default-device entry, so a Count of 2 means exactly one
    ''' real output. A Count of 0 returns False without any message.
    ''' </summary>
    Private Function SoundCardFinding() As Boolean
        ' Returns False or True depending on whether the unique sound card  has been found or not
        ' Takes global string variable below and modify them if card has been found.
        '              SoundCardName = ""
        '    Public Shared SoundCardSecretCode = ""
        ' https://msdn.microsoft.com/en-us/library/microsoft.directx.directsound.devicescollection.count(v=vs.80).aspx

        Dim DS_Names_A As New Microsoft.DirectX.DirectSound.DevicesCollection, i As Integer
        Dim SoundCardNames As String = ""
        SoundCardFinding = False
        ' On Vista and later, more than one real output leaves the result False. On XP or 2000 the
        ' next block takes the first real device instead.
        If DS_Names_A.Count > 2 Then

            'SoundCard has at least two conections 
            For i = 1 To DS_Names_A.Count - 1
                SoundCardNames += i.ToString & ". " & DS_Names_A.Item(i).Description & CR
                Debug.WriteLine(DS_Names_A.Item(i).DriverGuid.ToString & CR & DS_Names_A.Item(i).Description)
            Next

            If (OSName = "WIN7") Or (OSName = "WIN-VISTA") Or (OSName = "WIN8.1") Or (OSName = "WINDOWS 8") Or (OSName = "WINDOWS 10") Or (OSName = "WINDOWS 11") Then

                MsgBox("There is more than one active sound adapter (or output line) in this system." & CR & "To use TFS TESTS only one sound card output should be active in your computer." & CR & "Go to Control panel > Sounds > Playback  and turn off all unused devices." & CR & "This application will be closed now.")
                SoundCardFinding = False

            End If

        End If

        '        There are 4 sound cards in the System
        ' The       V   For      V  will be used
        If DS_Names_A.Count > 2 Then
            If OSName = "WINXP" Or OSName = "WIN2000" Then


                MsgBox("There are " & (DS_Names_A.Count - 1).ToString & " sound cards in the system" & CR & "The " & DS_Names_A.Item(1).Description & " will be used")
                SoundCardName = DS_Names_A.Item(1).Description
                SoundCardSecretCode = DS_Names_A.Item(1).DriverGuid.ToString
                SoundCardFinding = True
            End If
        End If

        ' Only the default-device entry is present, so there is no real output.
        If DS_Names_A.Count = 1 Then
            MsgBox("The mixer of your sound card has not been detected," & CR & "or, in case of an internal sound card, headphones" & CR & "are not plugged in. Connect headphones and try again. ")
            SoundCardFinding = False
        End If

        If DS_Names_A.Count = 2 Then
            SoundCardName = DS_Names_A.Item(1).Description
            SoundCardSecretCode = DS_Names_A.Item(1).DriverGuid.ToString
            SoundCardFinding = True
        End If


    End Function

    ''' <summary>
    ''' The card counts as 24-bit whenever a buffer can be built from sound_24bit.wav without
    ''' throwing. Any exception, including a missing file, gives 16. Either way, Resolution.txt is
    ''' rewritten.
    ''' </summary>
    Public Sub Sound_Card_Resolution_Check_Up()
        ' we create and play sound_24bit.wav from temporary directory
        ' if this fails we conclude that Soundcard is not capabile of playing signals with 24 bit resolution

        Dim SoundDevice As New Microsoft.DirectX.DirectSound.Device
        ' DirectSound needs a cooperative level on a window handle before any buffer is created on
        ' the device.
        SoundDevice.SetCooperativeLevel(Me.Handle, Microsoft.DirectX.DirectSound.CooperativeLevel.Priority)
        Dim buffer_description As New Microsoft.DirectX.DirectSound.BufferDescription
        buffer_description.ControlPositionNotify = True
        buffer_description.ControlVolume = True
        buffer_description.CanGetCurrentPosition = True
        Dim Test_Buffer As Microsoft.DirectX.DirectSound.SecondaryBuffer = Nothing
        Try
            Test_Buffer = New Microsoft.DirectX.DirectSound.SecondaryBuffer(TempDirectory & "\" & "sound_24bit.wav", buffer_description, SoundDevice)
            ' DirectSound volume is in hundredths of a dB, so -9999 is about -100 dB. The test
            ' sound is practically silent.
            Test_Buffer.Volume = -9999 ' Volume should be  very low to not annoy listener on start up
            If Test_Buffer IsNot Nothing Then
                Test_Buffer.Play(0, Microsoft.DirectX.DirectSound.BufferPlayFlags.Default)
            End If
            ' A two-element array is written, so Resolution.txt holds the value followed by one
            ' empty line.
            Dim Resolution(1) As String
            Resolution(0) = "24"
            SoundCardResolution = 24
            System.IO.File.WriteAllLines(TempDirectory & "\Resolution.txt", Resolution)

        Catch
            Dim Resolution(1) As String
            Resolution(0) = "16"
            SoundCardResolution = 16
            System.IO.File.WriteAllLines(TempDirectory & "\Resolution.txt", Resolution)
        End Try
        If Not (Test_Buffer Is Nothing) Then
            Test_Buffer.Dispose()
        End If
        SoundDevice.Dispose()
    End Sub


    ''' <summary>
    ''' This relies on ApplicationRootDirectory already pointing at the TFS1 folder set in POCZ.
    ''' It changes the current directory and sets it back to that folder at the end.
    ''' </summary>
    Public Sub InputFileCreation()
        ' If it does not exist, it creates a Input_data sub directory (under ApplicationRootDirectory )
        ' then it creates an example sub directory (under Input_data) and put in Example.in default file.
        Dim fullPath As String
        ' The array has 16 slots but only 13 are filled. The empty slots are written as empty
        ' lines, so Example.in always has 16 lines.
        Dim myArray(15) As String
        Directory.SetCurrentDirectory(ApplicationRootDirectory)
        If Not (Directory.Exists("Input_data")) Then Directory.CreateDirectory("Input_data")
        Directory.SetCurrentDirectory("Input_data")
        If Not (Directory.Exists("Example")) Then Directory.CreateDirectory("Example")
        Directory.SetCurrentDirectory("Example")
        ' THIS IS the way I will SET the INITIAL POSITION OF CHANGEABLE VARIABLES 
        ' Below will write 16 lines into the myArray array, in TFS1's .in layout
        myArray(0) = "1"
        myArray(1) = "Example"
        myArray(2) = "200"
        myArray(3) = "1800"
        myArray(4) = "60"
        myArray(5) = "300"
        myArray(6) = "200"
        myArray(7) = "100"
        myArray(8) = "45"
        myArray(9) = "RANDOM"
        myArray(10) = "L"
        myArray(11) = "3"
        myArray(12) = "End"

        fullPath = "Example" & ".in"
        If File.Exists(fullPath) Then
            ' The read-only flag set at 427 is cleared first, because WriteAllLines throws on a
            ' read-only file on every start after the first.
            File.SetAttributes(fullPath, FileAttributes.Normal)
        End If
        File.WriteAllLines(fullPath, myArray)

        File.SetAttributes(fullPath, FileAttributes.ReadOnly)

        Directory.SetCurrentDirectory(ApplicationRootDirectory)


    End Sub


End Class
