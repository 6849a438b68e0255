''' Own copy of 013_ModulationIdentification's MainStartup (set-up, shared settings, menu), pointed at this
''' program: its folder AMDepthDiscrimination and its setup AMDepthDiscriminationTrial.
Imports System.IO ' to  find  the  main  directory for this application 
Imports Microsoft.DirectX.DirectSound


Public Class MainStartup
    Public Sub POCZ()
        ' The first call records the starting directory; the second, after entering the subfolder,
        ' replaces it. A second start (Back, then the label) begins in the folder the first one began in.
        If ApplicationRootDirectory <> "" Then IO.Directory.SetCurrentDirectory(IO.Path.GetDirectoryName(ApplicationRootDirectory))
        ApplicationRootDirectory = System.IO.Directory.GetCurrentDirectory()

        ' Relative paths resolve against the current directory, so the folder is created beside
        ' wherever the program was started.
        If IO.Directory.Exists("AMDepthDiscrimination") = False Then
            IO.Directory.CreateDirectory("AMDepthDiscrimination")
        End If


        ' From here on, relative file paths resolve inside this subfolder.
        IO.Directory.SetCurrentDirectory("AMDepthDiscrimination")
        ApplicationRootDirectory = System.IO.Directory.GetCurrentDirectory()

        ' TempDirectory is where calib.txt, voltage.txt, Headphones.txt, sound_24bit.wav,
        ' Resolution.txt and VOL_SLIDERS.TXT are read or written.
        If My.Computer.Name.ToUpper = "LAPTOP64" Then
            If Microsoft.VisualBasic.Left(IO.Directory.GetCurrentDirectory.ToUpper, 17) = "C:\USERS\CALRELIN" Then
                TempDirectory = "C:\Users\Zenlenix\Documents\Visual Studio 2010\Projects\Psychoacoustics\PSYCHO\Psycho\bin\Debug"
            Else
                TempDirectory = "C:\Users\Public\PSYCHOACOUSTICS"
            End If
        Else
            If Microsoft.VisualBasic.Left(IO.Directory.GetCurrentDirectory.ToUpper, 17) = "C:\USERS\CALRELIN" Then
                TempDirectory = "C:\Users\Calrelin\Documents\Visual Studio 2010\Projects\PSYCHOACOUSTICS_LORRATO\Psychoacoustics\PSYCHOACOUSTICS\Psycho\bin\Debug"
            Else
                TempDirectory = "C:\Users\Public\PSYCHOACOUSTICS"
            End If
        End If
        If Environment.GetEnvironmentVariable("PSYCHOACOUSTICS") <> "" Then TempDirectory = Environment.GetEnvironmentVariable("PSYCHOACOUSTICS")

        With DalroLix
            .DecimalPointShapeChange()
        End With

        Call OperatingSystemDetection()
        If OSName = "" Then Exit Sub

        With DalroLix
            .TurnOffSystemSounds()
        End With


        ' Five d' targets from 1.0 to 3.0 in steps of 0.5, stored as text; PredefinedDPrimes(4)
        ' has exactly these five slots.
        PredefinedDPrimes(0) = "1.0"
        PredefinedDPrimes(1) = "1.5"
        PredefinedDPrimes(2) = "2.0"
        PredefinedDPrimes(3) = "2.5"
        PredefinedDPrimes(4) = "3.0"

        ' When no single usable sound card is found, the level setup below is skipped and the
        ' application exits.
        If SoundCardFinding() = True Then
            Sound_Card_Resolution_Check_Up()

            Dim Dummy_ As String
            Dim Dummy__ As String
            Dim Dummy___ As String

            If MixerControl.mixerGetNumDevs() > 0 Then
                MixerPresent = True
            End If

            ' A missing file leaves the value at 0. The text is converted implicitly to Double, so
            ' text that is not a number throws here.
            If System.IO.File.Exists(TempDirectory & "\calib.txt") = True Then
                Dummy_ = System.IO.File.ReadAllText(TempDirectory & "\calib.txt")
                MeasuredVoltage = Dummy_
            End If
            If System.IO.File.Exists(TempDirectory & "\voltage.txt") = True Then
                Dummy__ = System.IO.File.ReadAllText(TempDirectory & "\voltage.txt")
                Voltage = Dummy__
            End If
            If System.IO.File.Exists(TempDirectory & "\Headphones.txt") = True Then
                Dummy___ = System.IO.File.ReadAllText(TempDirectory & "\Headphones.txt")
                HeadphonesEmits = Dummy___
            End If

            Dim yyy As New DalroLix

            ' Mixer number 0, the first mixer, is always the one used.
            If MixerControl.mixerGetNumDevs() > 0 Then
                MixerNumber = 0
                MixerPresent = True
                Dim CheckGains As New GetMixerReady
                With CheckGains

                    ' Gains and mutes are read only after the mixer section has been initialised.
                    .InitializeMixerSection()

                    .CheckGainsAndSaveThem()
                    .CheckMutesAndSaveThem()

                End With
            Else
                MsgBox("It seems that there is no sound card in this computer.  " & CR _
                      & "Application will be terminated")
                Application.Exit()
            End If

            With yyy
                .CalcUZero()
                ' Level in dB of the measured calibration voltage, rounded down. For example, a
                ' voltage 100 times UZero gives 40. A voltage of 0 from a missing calib.txt gives
                ' negative infinity.
                MaxLevelForSine = Math.Floor(.LevelCalc(MeasuredVoltage))

                ' Usable range below the maximum. A 24-bit card gets 100 dB, with a true floor 138
                ' dB down; other cards get 90 dB and 96 dB. With a maximum of 100, a 24-bit card
                ' gives 0 and -38.
                If SoundCardResolution = 24 Then
                    MinLevelForSine = MaxLevelForSine - 100
                    MinLevelForSine_TRUE = MaxLevelForSine - 138
                Else
                    MinLevelForSine = MaxLevelForSine - 90
                    MinLevelForSine_TRUE = MaxLevelForSine - 96
                End If
                ' Noise is capped 12 dB below the sine maximum.
                MaxLevelForNoise = MaxLevelForSine - 12

                ' A sine of amplitude 1 has RMS 1/sqrt 2, scaled down by the maximum level. A
                ' maximum of 100 dB gives 0.7071 * 1e-5 = 7.07e-6.
                UZeroDigital = OneOverSqrtTwo * 10 ^ (-MaxLevelForSine / 20)
            End With

        Else
            Application.Exit()
        End If

    End Sub


    Private Sub QUITToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QUITToolStripMenuItem.Click
        Application.Exit()
    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click

        AboutBox1.Visible = True
        AboutBox1.LabelVersion.Text = Application.ProductName & "   ver. " & Application.ProductVersion
        AboutBox1.LabelCopyright.Text = ""
        ' Current month and year as M/YYYY, with no zero padding on the month.
        AboutBox1.LabelCompanyName.Text = System.Convert.ToString(System.DateTime.Now.Month.ToString) & "/" & System.Convert.ToString(System.DateTime.Now.Year)
        AboutBox1.TextBoxDescription.Text = "This is a program for measuring  AM, FM or MM detection threshold as well as intensity" & CR _
                           & "and/or frequency discrimination threshold for sinusoids and different bands of noise carrier." & CR _
                           & "It may be also used for the determination of AM and FM psychometric functions" & CR _
                           & CR & "           " & CR _
                           & " For WIN XP, 7, 8, 8.1 and 10. 16/24-bit soud card"
    End Sub

    ''' <summary>
    ''' Derives OSName from the third space-separated word of the full OS name. "Microsoft Windows
    ''' 10 Pro" gives "10", and "Microsoft Windows XP Professional" gives "XP". A name with fewer
    ''' than three words throws on Result(2).
    ''' </summary>
    Public Sub OperatingSystemDetection()

        OperatingSystemFullName = My.Computer.Info.OSFullName
        OperatingSystemPlatform = My.Computer.Info.OSPlatform
        OperatingSystemVersion = My.Computer.Info.OSVersion

        Dim delim As Char = " "
        Dim Result() As String

        Result = OperatingSystemFullName.Split(delim)
        If OperatingSystemFullName = "Unix" Then Result = {"Unix", "as", "10"} ' this host (Mono) is taken as Windows 10

        Dim UpperCase As String = ""
        Dim OSVersion As String = Result(2)

        ' Words longer than five characters are cut to their first five before matching. "Vista"
        ' is exactly five and passes unchanged.
        If Result(2).Length > 5 Then
            For i As Integer = 0 To 4
                UpperCase = UpperCase & OSVersion.Chars(i)
            Next
            Result(2) = UpperCase
        End If

        ' Each case also picks the system mixer executable: sndvol32.exe for XP and 2000,
        ' sndvol.exe for the rest.
        Select Case Result(2)
            Case "Vista"
                OSName = "WIN-VISTA"
                SystemMixer = System.Environment.GetFolderPath(Environment.SpecialFolder.System) & "\sndvol.exe"
            Case "7"
                OSName = "WIN7"
                SystemMixer = System.Environment.GetFolderPath(Environment.SpecialFolder.System) & "\sndvol.exe"
            Case "XP"
                OSName = "WINXP"
                SystemMixer = System.Environment.GetFolderPath(Environment.SpecialFolder.System) & "\sndvol32.exe"
            Case "2000"
                OSName = "WIN2000"
                SystemMixer = System.Environment.GetFolderPath(Environment.SpecialFolder.System) & "\sndvol32.exe"
            Case "8"
                OSName = "WINDOWS 8"
                SystemMixer = System.Environment.GetFolderPath(Environment.SpecialFolder.System) & "\sndvol.exe"
            Case "8.1"
                OSName = "WIN8.1"
                SystemMixer = System.Environment.GetFolderPath(Environment.SpecialFolder.System) & "\sndvol.exe"
            Case "10"
                OSName = "WINDOWS 10"
                SystemMixer = System.Environment.GetFolderPath(Environment.SpecialFolder.System) & "\sndvol.exe"
            Case "11"
                OSName = "WINDOWS 11"
                SystemMixer = System.Environment.GetFolderPath(Environment.SpecialFolder.System) & "\sndvol.exe"
        End Select

        ' OSName is Shared and set only by a matching case, so an unmatched name keeps its earlier
        ' value, which starts as "".
        If OperatingSystemFullName = "Unix" Then SystemMixer = My.Application.Info.DirectoryPath & "\sndvol.exe"
        If OSName <> "WIN-VISTA" And OSName <> "WIN7" And OSName <> "WINXP" And OSName <> "WIN2000" And OSName <> "WINDOWS 8" And OSName <> "WIN8.1" And OSName <> "WINDOWS 10" And OSName <> "WINDOWS 11" Then
            Dim ApplicationName As String = ProductName & " software, version  " & ProductVersion
            MsgBox(ApplicationName & ", " & "has not been compiled for " & OperatingSystemFullName & ". " & CR & "You may use it with Win 10, Win 8.1, Win 8, Win 7, Win XP or Wind 2000. " & CR & "Application will exit now.", , "MODIDFD message")
            Me.Close()
            Application.Exit()
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when exactly one usable output device can be chosen. DirectSound lists the
    ''' primary sound driver as entry 0, so a count of 2 means one real device.
    ''' </summary>
    Private Function SoundCardFinding() As Boolean
        Dim dc As New Microsoft.DirectX.DirectSound.DevicesCollection

        Dim Lista As String = ""
        Dim z As Int32
        ' Stays False for a count of 0, which shows no message.
        SoundCardFinding = False

        If dc.Count > 2 Then
            ' Starts at 1 to skip the primary sound driver entry.
            For z = 1 To dc.Count - 1
                Lista = Lista & z.ToString() & ". " & dc(z).Description & CR

                Console.WriteLine(dc(z).DriverGuid.ToString() & CR & dc(z).Description)
            Next

            ' On Vista and later, more than one device is refused and the user must disable the
            ' extra outputs.
            If OSName = "WIN7" Or OSName = "WIN-VISTA" Or OSName = "WINDOWS 8" Or OSName = "WIN8.1" Or OSName = "WINDOWS 10" Or OSName = "WINDOWS 11" Then
                MsgBox("There is more than one active sound adapter (or output line) in this system." & CR & "To use MODIDFD only one sound card output should be active in your computer." & CR & "Go to Control panel > Sounds > Playback  and turn off all unused devices." & CR & "This application will be closed now.", , "Warning message")
                SoundCardFinding = False
            End If

        End If

        If dc.Count > 2 Then
            ' On XP and 2000, the first real device is used and the others are ignored.
            If OSName = "WINXP" Or OSName = "WIN2000" Then
                MsgBox("There are " & (dc.Count - 1).ToString() & " sound cards in the system" & CR _
                       & "The " & dc(1).Description & " will be used", , "Warning message")
                SoundCardName = dc(1).Description
                SoundCardSecretCode = dc(1).DriverGuid.ToString()
                SoundCardFinding = True
            End If
        End If

        ' Only the primary driver entry exists, so no real output device is present.
        If dc.Count = 1 Then
            MsgBox("The mixer of your sound card has not been detected," & CR _
                   & "or, in case of an internal sound card, headphones" & CR _
         & "are not plugged in. Connect headphones and try again. " _
         , , "Warning message")
            SoundCardFinding = False
        End If

        If dc.Count = 2 Then
            SoundCardName = dc(1).Description
            SoundCardSecretCode = dc(1).DriverGuid.ToString()
            SoundCardFinding = True
        End If
    End Function

    ''' <summary>
    ''' Probes for a 24-bit card by loading sound_24bit.wav into a DirectSound buffer. Any exception
    ''' in the Try, including a missing file or a failed write, records 16 instead.
    ''' </summary>
    Public Sub Sound_Card_Resolution_Check_Up()
        Dim SoundDevice As New Device
        ' DirectSound needs a cooperative level on a window handle before buffers are created and
        ' played.
        SoundDevice.SetCooperativeLevel(Me.Handle, CooperativeLevel.Priority)
        Dim Sound_24bit As BufferDescription = New BufferDescription()
        With Sound_24bit
            .ControlPositionNotify = True
            .ControlVolume = True
            .CanGetCurrentPosition = True
        End With
        Dim Sound_24bit_Buffer As SecondaryBuffer = Nothing

        Try
            Sound_24bit_Buffer = New SecondaryBuffer(TempDirectory & "\sound_24bit.wav", Sound_24bit, SoundDevice)
            ' DirectSound volume is in hundredths of a dB, from -10000 to 0, so -9999 plays at
            ' about -100 dB.
            Sound_24bit_Buffer.Volume = -9999

            If Not Sound_24bit_Buffer Is Nothing Then
                Sound_24bit_Buffer.Play(0, 0)
            End If
            ' Two slots, so Resolution.txt gets the value and then an empty second line.
            Dim CardResolution(1) As String
            CardResolution(0) = "24"
            SoundCardResolution = 24
            System.IO.File.WriteAllLines(TempDirectory & "\Resolution.txt", CardResolution)

        Catch
            Dim CardResolution(1) As String
            CardResolution(0) = "16"
            SoundCardResolution = 16
            System.IO.File.WriteAllLines(TempDirectory & "\Resolution.txt", CardResolution)
        Finally
            If Sound_24bit_Buffer IsNot Nothing Then Sound_24bit_Buffer.Dispose()
            SoundDevice.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Same as RestoreVolumeSettings, except a missing file returns False without a message.
    ''' </summary>
    Public Function RestoreVolumeSettings_LimitedForWin7() As Boolean
        Dim FilePath As String = TempDirectory & "\VOL_SLIDERS.TXT"
        Dim Dummy() As String

        If System.IO.File.Exists(FilePath) = True Then
            Dummy = System.IO.File.ReadAllLines(FilePath)
            If MixerControl.mixerGetNumDevs() > 0 Then

                MixerPresent = True
                MixerControl.SetOutVolume(MixerNumber, 4, System.Convert.ToInt32(Dummy(0)))
                MixerControl.SetOutVolume(MixerNumber, 4104, System.Convert.ToInt32(Dummy(1)))
                MixerControl.SetOutLineUnMute(MixerNumber, 4)
                MixerPresent = True
                RestoreVolumeSettings_LimitedForWin7 = True
            Else
                MsgBox("It seems that there is no sound card in this computer.  " & CR _
                      & "Application will be terminated", , "Warning message")
                MixerPresent = False
                RestoreVolumeSettings_LimitedForWin7 = False
            End If
        Else
            MixerPresent = False
            RestoreVolumeSettings_LimitedForWin7 = False
        End If
    End Function

    Public Const CR As String = vbCrLf
    Public Shared RiseFallTime As Double
    Public Shared ApplicationRootDirectory As String
    Public Ear As String = "L"
    Public SignalLevel As Double = 60
    Public InitialDeviation, Threshold As Double
    Public FMModulationRate As Double = 2


    ''' <summary>
    ''' RMS of a sine with amplitude 1.
    ''' </summary>
    Public Shared OneOverSqrtTwo As Double = 0.707106781186547
    Public Shared SamplingRate As Integer = 48000
    Public Shared SignalDuration_MS As Double = 1000.0
    ''' <summary>
    ''' Computed once from SignalDuration_MS when the type is initialised. Later changes to
    ''' SignalDuration_MS do not update it.
    ''' </summary>
    Public Shared Shadows SignalDuration As Double = SignalDuration_MS / 1000
    Public Shared isi_MS As Double = 300
    ''' <summary>
    ''' Computed once from isi_MS, 300 ms giving 0.3 s, and not updated afterwards.
    ''' </summary>
    Public Shared Shadows isi As Double = isi_MS / 1000
    Public Shared SignalFrequency As Double = 1000

    Public Shared UZero As Double
    Public Shared UZeroDigital As Double
    Public Answer As String
    Public HeadphonesEmits, Voltage As Double
    Public Subject As String
    Public MeasuredVoltage As Double

    'Turnpoints index goes from 0
    Public TotalNofTurnpoints As Integer = 12
    ''' <summary>
    ''' The upper bound is 12, so there are 13 entries, 0 to 12. The size is fixed when the form is
    ''' constructed; changing TotalNofTurnpoints later does not resize it.
    ''' </summary>
    Public Turnpoints(TotalNofTurnpoints) As Double


    Public Shared FMDDFinalRes(5, 4) As Double
    Public Msg As String = "Warning message"
    Public SignalInterval As Integer
    Public TrialNumber As Integer
    Public Response As Integer
    Public InitialPairs As Integer = 5
    Public Shared PredefinedDPrimes(4) As String
    Public Shared AMDepthsPsychometric(5), AMDDFinalRes(5, 4) As Double
    Public Shared OSName As String = ""
    Public Shared OperatingSystemFullName As String = ""
    Public Shared OperatingSystemPlatform As String = ""
    Public Shared OperatingSystemVersion As String = ""
    Public Shared SoundCardName As String = ""
    Public Shared SoundCardSecretCode As String = ""
    Public Shared Method As String = "2 AFC"
    Public Shared Procedure As String = "2d1u"
    Public Shared NumberOFCOmponents As Integer = 1
    Public Shared SignalLevelRoving As Double = 6.0
    Public Shared FrequencyRoving As Double = 0.1
    Public Nazwa As String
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
    Public SystemMixer As String = System.Environment.GetFolderPath(Environment.SpecialFolder.System) & "\sndvol32.exe"
    Public Shared SoundCardResolution As Integer
    Public Shared ModulationTrialSetupPresent As Boolean = False
    Public Shared IntensityDiscriminationTrialSetupPresent As Boolean = False
    Public Shared FrequencyDiscriminationTrialSetupPresent As Boolean = False
    Public Shared AMDepthDiscriminationTrialSetupPresent As Boolean = False
    Public Shared FMDepthDiscriminationTrialSetupPresent As Boolean = False
    Public Shared ModulationTypeDiscriminationTrialSetupPresent As Boolean = False
    Public Shared SignalsOrder(1) As Integer
    Public Shared OrderOfPresentation As Integer = 0
    Public Shared NumberOfPairs As Integer = 0
    Public Shared ModulatorStartingPhases As Integer = 0
    Public Shared NumberOfPresentations As Integer
    Public Shared AMSpacingType As String = "LIN"
    Public Shared AMSpacingTypeIndex As Integer = 0
    Public Shared DataHasBeenSaved As Boolean = False
    ''' <summary>
    ''' 26 entries, 0 to 25.
    ''' </summary>
    Public Shared NNGG(25) As NamesAndGainsInMixer
    Public Shared NBCentreFrequency As Double
    Public Shared NBBandwidth As Double
    Public Shared CurrentLevelDifference As Double
    Public Shared CurrentFrequencyDifference As Double
    Public Shared TestowaModulacja As Double
    Public Shared SteadyStateDuration As Double
    Public Shared TransitionDuration As Double
    Public Shared AMTrapezoidalModulator() As Double
    Public Shared AMSinglePeriodModulatorLength As Integer
    Public Shared HeadphonesLevelCorrection As Double
    Public Shared CurrentNumberOfPair As Integer
    Public Shared TempDirectory As String

    Public Structure NamesAndGainsInMixer
        Dim Name As String
        Dim ControlType As Integer
        Dim Value As Integer
        Dim Gain As Integer
        Dim Mute As Boolean
    End Structure


    ''' <summary>
    ''' Disables the menu first so no other experiment can start while this one is open, and
    ''' reopens this program's setup (its default instance, which ResponseBox and FinalRes use).
    ''' </summary>
    Private Sub AMDepthDiscrminationLabel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AMDepthDiscrminationLabel.Click
        DisableStartingForm()
        AMDepthDiscriminationTrial.Show()
        AMDepthDiscriminationTrialSetupPresent = True
    End Sub

    ''' <summary>
    ''' About and QUIT stay enabled so the application can still be closed.
    ''' </summary>
    Public Sub DisableStartingForm()
        AbsoluteThresholdDeterminationLabel.Enabled = False
        ThresholdToolStripMenuItem.Enabled = False

        IntensityDiscriminationToolStripMenuItem.Enabled = False
        FrequencyDiscriminationToolStripMenuItem.Enabled = False
        ModulationTrialToolStripMenuItem.Enabled = False
        SettingsToolStripMenuItem.Enabled = False

        ModulationTrialLabel.Enabled = False
        IntensityDiscriminationLabel.Enabled = False
        FrequencyDiscriminationLabel.Enabled = False
        AMDepthDiscrminationLabel.Enabled = False
        FMDepthDiscriminationLabel.Enabled = False
        ModulationTypeDiscriminationLabel.Enabled = False
    End Sub

    ''' <summary>
    ''' Re-enables exactly the controls that DisableStartingForm turns off.
    ''' </summary>
    Public Sub EnableStartingForm()

        IntensityDiscriminationToolStripMenuItem.Enabled = True
        FrequencyDiscriminationToolStripMenuItem.Enabled = True
        ModulationTrialToolStripMenuItem.Enabled = True
        SettingsToolStripMenuItem.Enabled = True

        ThresholdToolStripMenuItem.Enabled = True

        AbsoluteThresholdDeterminationLabel.Enabled = True
        ModulationTrialLabel.Enabled = True
        IntensityDiscriminationLabel.Enabled = True
        FrequencyDiscriminationLabel.Enabled = True
        AMDepthDiscrminationLabel.Enabled = True
        FMDepthDiscriminationLabel.Enabled = True
        ModulationTypeDiscriminationLabel.Enabled = True
    End Sub

End Class
