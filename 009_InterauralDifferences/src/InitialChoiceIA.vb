' Sets up the audio environment for the interaural-difference tests and holds the shared settings
' that the rest of the program reads. POCZ is the entry routine. It moves the working directory
' into an Interaural_Differences folder, chooses the folder that holds the calibration files, and
' detects the operating system. It then picks the sound card, tests its bit depth, reads the
' calibration values and derives the level limits for sines and noise. OperatingSystemDetection
' must run before SoundCardFinding, because SoundCardFinding branches on OSName, and
' RestoreVolumeSettings builds its path from the ApplicationRootDirectory that POCZ sets.
Imports System.IO
Imports System.Runtime.InteropServices

Public Class InitialChoiceIA
    Public SamplingRate As Double = 48000.0
    Public Const CR = vbCrLf
    Public Shared sig_dur As String = "0.2"
    Public Shared SoundCardResolution As Integer
    Public HeadphonesEmits As Double
    Public Const TwoPi As Double = 2 * Math.PI
    ''' <summary>
    ''' 1/√2 is also the RMS of a sine with amplitude 1, which is why the calibration tone RMS below
    ''' holds the same value.
    ''' </summary>
    Public Shared OneOverSqrtTwo As Double = 0.707106781186547
    Public Shared CalibrationToneRMS As Double = 0.707106781186547
    Public Shared Student As Boolean = False
    Public Shared Ear As String = "L"

    Public Shared DataBaseFileName As String = ""
    Public Shared Main_TFS_TABLE_Name As String = "TFSTable"
    Public Shared MixerPresent As Boolean = False
    Public Shared MixerNumber As Integer = 0
    Public Shared OSName As String = ""
    Public Shared OperatingSystemFullName As String = ""
    Public Shared OperatingSystemPlatform As String = ""
    Public Shared OperatingSystemVersion As String = ""
    Public Shared SystemMixer As String = ""
    Public Shared SoundCardName As String = ""
    Public Shared SoundCardSecretCode As String = ""
    Public Voltage As Double = 0.0
    Public MeasuredVoltage As Double
    Public Shared UZero As Double
    Public Shared UZeroDigital As Double
    Public Shared MaxLevelForSine As Double
    Public Shared MinLevelForSine As Double
    Public Shared MinLevelForSine_TRUE As Double
    Public Shared MaxLevelForNoise As Double
    Public Shared BINPracticingButtonPressed As Boolean = False
    Public Shared NoiseLevelPer1kERBForPracticing As Double = -15.0 ' signal in BIN_Practicing
    Public Shared LevelRoving As Double = 0.0
    Public Shared SignalType As String = "S"
    Public Shared BandwidthType As String = "CON"
    Public Shared Bandwidth As Double = 0.0
    Public Shared DeviationType As String = "CON"
    Public Shared FMRate As Double = 1.0
    Public Shared FMStartingDeviation As Double = 0.0
    Public Shared RandomLevelRangeForNoiseBands As Double = 0.0
    Public Shared CF_Factor As Boolean = False
    Public Shared FACTOR As Integer = 9
    Public Shared AMexperiment As Boolean = False
    Public Shared AMRate As Double = 555.0
    Public Shared AMDepth As Double = 0.5 ' m value
    Public Shared AMRandomLevelRange As Double = 0.0
    ''' <summary>
    ''' Shared initializers run once, so this is 50 from the starting AMDepth of 0.5 and does not
    ''' follow later changes to AMDepth.
    ''' </summary>
    Public Shared AMDepthPercent As Double = AMDepth * 100
    Public Shared PomiarITD As Boolean = False
    Public Shared PomiarILD As Boolean = False
    Public Shared BandwidthIATextChanged As Boolean = False
    ''' <summary>
    ''' VB bounds are inclusive, so this is a 101 by 101 table, indices 0 to 100.
    ''' </summary>
    Public Shared MyRandomTable(100, 100) As Double
    Public Shared StopButtonPressed As Boolean = False
    Public Shared CounterForNoiseGenerator As Integer = 0
    Public Shared RandomNumberTableInUse As Integer = 0
    Public Shared TempDirectory As String = ""
    Public Shared TempDirectorySignals As String = ""
    Public Shared DataHasBeenSaved As Boolean = False

    Public Shared NewDataBaseFulLocalization As String
    Public Shared Msg As String = "IADiff message"

    Public Shared KeyBoardActive As Boolean
    Public Shared MyExtraCounter As Integer = 0
    Public ApplicationRootDirectory As String
    Public JumpFromOldTFS2Settings As Boolean = False
    Public JumpFromInitialChoiceIA2AbsTh As Boolean = False
    Public JumpFromOldTFS2AbsTh As Boolean = False
    Public JumpFromAbsTH2OldTFS2 As Boolean = False
    Public JumpFromInitialChoiceIA2Kwerenda As Boolean = False
    Public Subject As String = ""
    Public Shared Checking As Boolean


    Public Sub POCZ()
        ' This first value is overwritten below; after the directory change
        ' ApplicationRootDirectory ends up as the Interaural_Differences subfolder.
        ApplicationRootDirectory = IO.Directory.GetCurrentDirectory
        ' The folder is relative to the current directory at call time, so a second call to POCZ
        ' would create and enter a nested Interaural_Differences inside the first one.
        If IO.Directory.Exists("Interaural_Differences") = False Then
            IO.Directory.CreateDirectory("Interaural_Differences")
        End If
        IO.Directory.SetCurrentDirectory("Interaural_Differences")
        ApplicationRootDirectory = IO.Directory.GetCurrentDirectory

        ' A machine-name check and a path-prefix check choose fixed development folders; every
        ' other case falls back to the public PSYCHOACOUSTICS folder.
        If My.Computer.Name.ToUpper = "LAPTOP64" Then

            If (Strings.Left(IO.Directory.GetCurrentDirectory.ToUpper, 17) = "C:\USERS\CALRELIN") Then
                TempDirectory = "C:\Users\Zenlenix\Documents\Visual Studio 2010\Projects\Psychoacoustics\PSYCHO\Psycho\bin\Debug"
                TempDirectorySignals = "C:\Users\zenlenix\Documents\Visual Studio 2010\Projects\Psychoacoustics\FreqSel\FreqSel\bin\Debug\IADiff"
            Else
                TempDirectory = "C:\Users\Public\PSYCHOACOUSTICS"
                TempDirectorySignals = "C:\Users\Public\PSYCHO\IADiff"

            End If
        Else
            If (Strings.Left(IO.Directory.GetCurrentDirectory.ToUpper, 17) = "C:\USERS\CALRELIN") Then
                TempDirectory = "C:\Users\Calrelin\Documents\Visual Studio 2010\Projects\PSYCHOACOUSTICS_LORRATO\Psychoacoustics\PSYCHOACOUSTICS\Psycho\bin\Debug"
            Else
                TempDirectory = "C:\Users\Public\PSYCHOACOUSTICS"
            End If
        End If
        ' When the variable is unset, GetEnvironmentVariable returns Nothing, which VB compares
        ' equal to "", so the folder chosen above is kept; any non-empty value overrides it.
        If Environment.GetEnvironmentVariable("PSYCHOACOUSTICS") <> "" Then TempDirectory = Environment.GetEnvironmentVariable("PSYCHOACOUSTICS")


        ExtraFunctions.DecimalPointShapeChange()
        ' This must precede SoundCardFinding, which reads OSName to decide whether several devices
        ' are acceptable.
        OperatingSystemDetection()
        ExtraFunctions.TurnOffSystemSounds()
        ' On failure nothing below runs, so levels, resolution and Checking keep their defaults.
        If SoundCardFinding() = True Then
            Sound_Card_Resolution_Check_Up()

            If MixerControl.mixerGetNumDevs() > 0 Then
                MixerPresent = True
            End If

            ' Each file holds one number, converted from text to Double by implicit conversion; a
            ' missing file leaves the field at 0, and text that cannot convert raises an exception
            ' here.
            If IO.File.Exists(TempDirectory & "\calib.txt") Then
                Dim Dane As String
                Dane = IO.File.ReadAllText(TempDirectory & "\calib.txt")
                MeasuredVoltage = Dane
            End If

            If IO.File.Exists(TempDirectory & "\voltage.txt") Then
                Dim Dane As String
                Dane = IO.File.ReadAllText(TempDirectory & "\voltage.txt")
                Voltage = Dane
            End If

            If IO.File.Exists(TempDirectory & "\Headphones.txt") Then
                Dim Dane As String
                Dane = IO.File.ReadAllText(TempDirectory & "\Headphones.txt")
                HeadphonesEmits = Dane
            End If


            BIN_MAIN.InputFileCreation()

            If MixerControl.mixerGetNumDevs() > 0 Then
                MixerNumber = 0
                MixerPresent = True
                Dim GG = New GetMixerReady
                GG.InitializeMixerSection()
                GG.CheckGainsAndSaveThem()
                GG.CheckMutesAndSaveThem()
            Else
                MsgBox("It seems that there is no sound card in this computer.  " & vbCrLf & "Application will be terminated")
                Application.Exit()
            End If

            ' CalcUZero runs before UZero is read on the next line.
            ExtraFunctions.CalcUZero()
            ' Floor rounds down to a whole level, e.g. a computed 100.7 becomes 100.
            MaxLevelForSine = Math.Floor(ExtraFunctions.LevelCalc(MeasuredVoltage, UZero))
            ' Worked case with MaxLevelForSine = 100: a 24-bit card gives MinLevelForSine 0 and
            ' MinLevelForSine_TRUE -38, and a 16-bit card gives 10 and 4.
            If SoundCardResolution = 24 Then
                MinLevelForSine = MaxLevelForSine - 100
                MinLevelForSine_TRUE = MaxLevelForSine - 138
            Else
                MinLevelForSine = MaxLevelForSine - 90
                MinLevelForSine_TRUE = MaxLevelForSine - 96
            End If

            ' Noise is capped 12 dB below the sine maximum, e.g. 88 when MaxLevelForSine is 100.
            MaxLevelForNoise = MaxLevelForSine - 12

            ' Scales 1/√2 by the maximum level in dB, e.g. MaxLevelForSine = 100 gives 0.7071 ×
            ' 10^-5 ≈ 7.07e-6.
            UZeroDigital = OneOverSqrtTwo * (10 ^ (-MaxLevelForSine / 20))

            MaxLevelForSine = Math.Round(MaxLevelForSine, 0)
            ' Checking is set only on this full-success path.
            Checking = True
        Else
            Application.Exit()
        End If

    End Sub


    Public Shared My_Read_Data As String

    Public Shared ForSeldeViaObrevan As Double
    Public Shared AdditionalDelayForNorratia As Double
    Public Shared CarrierFrequencyOfAM As Double
    Public Shared NumberOfInputArguments As Integer
    Public Shared SignalTypeIA As String
    Public Shared TimeShift As Double
    Public Shared language As String

    Public Sub InitialChoiceIA_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    End Sub

    Public Shared HeadphonesLevelCorrection As Double

    Public Declare Sub Sleep Lib "kernel32" (ByVal milliseconds As Long)

    Public Structure NamesAndGainsInMixer
        Public Name As String
        Public ControlType As Integer
        Public Value As Integer
        Public Gain As Integer
        Public Mute As Boolean
    End Structure

    ''' <summary>
    ''' Inclusive bound gives 26 entries, indices 0 to 25.
    ''' </summary>
    Public Shared NNGG(25) As NamesAndGainsInMixer
    Public WelcomeHelpFile As String = My.Application.Info.DirectoryPath & "\TFS TESTS help.Chm"

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click
        Help.ShowHelp(Me, WelcomeHelpFile)
    End Sub

#Region " RESTORE VOLUME SETTINGS "
    ''' <summary>
    ''' Returns True only when VOL_SLIDERS.TXT exists in ApplicationRootDirectory and at least one
    ''' mixer device is present; either failure shows a message and clears MixerPresent.
    ''' </summary>
    Public Function RestoreVolumeSettings() As Boolean
        Dim MyPath As String = ApplicationRootDirectory & "\VOL_SLIDERS.TXT"
        If IO.File.Exists(MyPath) Then
            Dim Content() As String = System.IO.File.ReadAllLines(MyPath)
            If MixerControl.mixerGetNumDevs() > 0 Then
                MixerPresent = True
                Call MixerControl.SetOutVolume(MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_DST_SPEAKERS, Convert.ToInt32(Content(0)))
                Call MixerControl.SetOutVolume(MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_SRC_WAVEOUT, Convert.ToInt32(Content(1)))
                ' The speakers line is unmuted after both volumes are applied, so restored levels
                ' become audible.
                Call MixerControl.SetOutLineUnMute(MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_DST_SPEAKERS)
                MixerPresent = True
                Return True
            Else
                MsgBox("It seems that there is no sound card in this computer.  " & vbCrLf & "Application will be terminated")
                MixerPresent = False
                Return False
            End If
        Else
            MsgBox("Can't find VOL_SLIDERS file. Run settings  to calibrate your system.", , BIN_MAIN.Msg)
            MixerPresent = False
            Return False
        End If
    End Function

    ''' <summary>
    ''' Same steps as RestoreVolumeSettings, except that a missing VOL_SLIDERS.TXT returns False
    ''' silently instead of showing a message.
    ''' </summary>
    Public Function RestoreVolumeSettings_LimitedForWin7() As Boolean
        Dim MyPath As String = ApplicationRootDirectory & "\VOL_SLIDERS.TXT"
        If IO.File.Exists(MyPath) Then
            Dim Content() As String = System.IO.File.ReadAllLines(MyPath)
            If MixerControl.mixerGetNumDevs() > 0 Then
                MixerPresent = True
                Call MixerControl.SetOutVolume(MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_DST_SPEAKERS, Convert.ToInt32(Content(0)))
                Call MixerControl.SetOutVolume(MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_SRC_WAVEOUT, Convert.ToInt32(Content(1)))
                Call MixerControl.SetOutLineUnMute(MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_DST_SPEAKERS)
                MixerPresent = True
                Return True
            Else
                MsgBox("It seems that there is no sound card in this computer.  " & vbCrLf & "Application will be terminated")
                MixerPresent = False
                Return False
            End If
        Else
            MixerPresent = False
            Return False
        End If
    End Function
#End Region

#Region "OPERATING SYSTEM"
    ''' <summary>
    ''' Takes the third space-separated word of the OS full name as the version key, e.g. "Microsoft
    ''' Windows 10 Pro" splits into four words and gives "10".
    ''' </summary>
    Public Sub OperatingSystemDetection()
        Dim SumStr As String
        Dim SumStr2 As String
        Dim c As Integer
        OperatingSystemFullName = My.Computer.Info.OSFullName
        OperatingSystemPlatform = My.Computer.Info.OSPlatform
        OperatingSystemVersion = My.Computer.Info.OSVersion
        Dim aString As Char = " "
        Dim aSplitString() As String
        aSplitString = OperatingSystemFullName.Split(aString)
        ' For a "Unix" host the split result is replaced so the key becomes "10" and the Windows
        ' 10 branch is taken.
        If OperatingSystemFullName = "Unix" Then aSplitString = {"Mono", "on", "10"} ' this host (Mono) is taken as Windows 10
        SumStr = ""
        SumStr2 = aSplitString(2)
        ' Words longer than five characters are cut to their first five; "Vista" is exactly five
        ' and passes unchanged.
        If aSplitString(2).Length > 5 Then
            For c = 0 To 4
                SumStr = SumStr & SumStr2(c)
            Next
            aSplitString(2) = SumStr
        End If

        ' A key matching no case leaves OSName and SystemMixer at their previous values, initially
        ' "".
        Select Case aSplitString(2)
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
            Case "8.1"
                OSName = "WIN8.1"
                SystemMixer = System.Environment.GetFolderPath(System.Environment.SpecialFolder.System) & "\sndvol.exe"
            Case "8"
                OSName = "WINDOWS 8"
                SystemMixer = System.Environment.GetFolderPath(System.Environment.SpecialFolder.System) & "\sndvol.exe"
            Case "10"
                OSName = "WINDOWS 10"
                SystemMixer = System.Environment.GetFolderPath(System.Environment.SpecialFolder.System) & "\sndvol.exe"
                ' On the "Unix" host the mixer program is expected beside the executable rather
                ' than in the system folder.
                If OperatingSystemFullName = "Unix" Then SystemMixer = Application.StartupPath & "\sndvol.exe"
            Case "11"
                OSName = "WINDOWS 11"
                SystemMixer = System.Environment.GetFolderPath(System.Environment.SpecialFolder.System) & "\sndvol.exe"
        End Select
    End Sub
#End Region

#Region " SOUND CARD FINDING "
    ''' <summary>
    ''' Decides by device count: 1 shows a headphone message and fails; 2 takes entry 1 and
    ''' succeeds; more than 2 succeeds with entry 1 only on XP or 2000, and otherwise fails. A count
    ''' of 0 fails without a message.
    ''' </summary>
    Private Function SoundCardFinding() As Boolean
        Dim loop1 As Integer
        Dim devicesCol As New Microsoft.DirectX.DirectSound.DevicesCollection
        Dim Message As String = ""
        SoundCardFinding = False
        If devicesCol.Count > 2 Then
            ' Entries are listed and chosen from index 1 upward; index 0 is never used as the
            ' card.
            For loop1 = 1 To devicesCol.Count - 1
                Message &= loop1.ToString & ". " & devicesCol.Item(loop1).Description & vbCrLf
                Console.WriteLine(devicesCol.Item(loop1).DriverGuid.ToString & vbCrLf & devicesCol.Item(loop1).Description)
            Next
            ' On these systems several active outputs are refused, and the function stays False so
            ' POCZ exits.
            If OSName = "WIN7" Or OSName = "WIN-VISTA" Or OSName = "WIN8.1" Or OSName = "WINDOWS 8" Or
                OSName = "WINDOWS 10" Or OSName = "WINDOWS 11" Then
                MsgBox("There is more than one active sound adapter (or output line) in this system." & vbCrLf & _
                       "To use IA TESTS only one sound card output should be active in your computer." & vbCrLf & _
                       "Go to Control panel > Sounds > Playback  and turn off all unused devices." & vbCrLf & _
                       "This application will be closed now.")
                SoundCardFinding = False
            End If

        End If

        ' The result of the block above is not undone here, because these OS names never match
        ' there.
        If devicesCol.Count > 2 Then
            If OSName = "WINXP" Or OSName = "WIN2000" Then
                MsgBox("There are " & (devicesCol.Count - 1).ToString & " sound cards in the system" & vbCrLf & _
                "The " & devicesCol.Item(1).Description & " will be used")
                SoundCardName = devicesCol.Item(1).Description
                SoundCardSecretCode = devicesCol.Item(1).DriverGuid.ToString
                SoundCardFinding = True
            End If
        End If

        If devicesCol.Count = 1 Then
            MsgBox("The mixer of your sound card has not been detected," & vbCrLf & _
                   "or, in case of an internal sound card, headphones" & vbCrLf & _
                   "are not plugged in. Connect headphones and try again. ")
            SoundCardFinding = False
        End If

        ' Exactly one entry beyond index 0 is the only case that succeeds without a message on
        ' newer systems.
        If devicesCol.Count = 2 Then
            SoundCardName = devicesCol.Item(1).Description
            SoundCardSecretCode = devicesCol.Item(1).DriverGuid.ToString
            SoundCardFinding = True
        End If
    End Function
#End Region

    ''' <summary>
    ''' Probes bit depth by loading a 24-bit WAV into a DirectSound buffer. Success records 24, and
    ''' any exception (including a missing file) records 16. The result goes into
    ''' SoundCardResolution and Resolution.txt in TempDirectory.
    ''' </summary>
    Public Sub Sound_Card_Resolution_Check_Up()
        Dim Dev As Microsoft.DirectX.DirectSound.Device
        Dev = New Microsoft.DirectX.DirectSound.Device
        ' Priority cooperative level needs a window handle, so the form's own handle is passed.
        Dev.SetCooperativeLevel(Me.Handle, Microsoft.DirectX.DirectSound.CooperativeLevel.Priority)
        Dim buffer As Microsoft.DirectX.DirectSound.SecondaryBuffer = Nothing
        Dim bufferDesc As New Microsoft.DirectX.DirectSound.BufferDescription()
        bufferDesc.ControlPositionNotify = True
        bufferDesc.ControlVolume = True
        bufferDesc.CanGetCurrentPosition = True

        Try
            buffer = New Microsoft.DirectX.DirectSound.SecondaryBuffer(TempDirectory & "\sound_24bit.wav", bufferDesc, Dev)
            ' DirectSound volume is in hundredths of a decibel, so -9999 is near silence and the
            ' probe playback is not heard.
            buffer.Volume = -9999
            If Not buffer Is Nothing Then buffer.Play(0, Microsoft.DirectX.DirectSound.BufferPlayFlags.Default)
            Dim ResolutionLines(1) As String
            ResolutionLines(0) = "24"
            SoundCardResolution = 24
            System.IO.File.WriteAllLines(TempDirectory & "\Resolution.txt", ResolutionLines)
        Catch
            Dim ResolutionLines(1) As String
            ResolutionLines(0) = "16"
            SoundCardResolution = 16
            System.IO.File.WriteAllLines(TempDirectory & "\Resolution.txt", ResolutionLines)
        End Try
        ' Both the buffer, if it was created, and the device are released whichever branch ran.
        If buffer IsNot Nothing Then buffer.Dispose()
        Dev.Dispose()
    End Sub

    Public Sub InitialChoiceIA_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        Dim KDE As KeyEventArgs = e
        ' Ctrl+Z shows whatever text Do_My_Read_Data last built; it is empty until the right mouse
        ' button has been used.
        If KDE.Control And (KDE.KeyCode = Keys.Z) Then
            MsgBox(My_Read_Data)
        End If
    End Sub


    Private Sub InitialChoiceIA_MouseDown(sender As Object, e As MouseEventArgs) Handles MyBase.MouseDown
        ' The loop repeats while the right button is still reported down, rebuilding and showing
        ' the summary each pass.
        While Control.MouseButtons.ToString = "Right"
            Call Do_My_Read_Data()
            MsgBox(My_Read_Data)
        End While

    End Sub

    ''' <summary>
    ''' Builds a multi-line summary of calibration and derived level values into the shared
    ''' My_Read_Data, rounding each one for display (e.g. UZero to 9 places, levels to 1).
    ''' </summary>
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
End Class
