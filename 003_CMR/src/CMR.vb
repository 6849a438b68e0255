' Startup hub form for a psychoacoustic threshold program: it holds the shared experiment
' settings, prepares the working folders, checks the operating system and the single active sound
' output, and derives the level limits used for stimuli. POCZ runs the setup chain in a fixed
' order: folders, decimal-point change, OS detection, sound-card choice, a 24-bit playback probe,
' calibration files, the example input file, mixer preparation and finally the maximum and minimum
' levels. Most settings are Shared fields, so they outlive any one form instance and are reachable
' through the class name. Clicking any of the three BMLD controls hides this form and opens a
' newly created trial form.
Imports Microsoft.DirectX.DirectSound
Public Class CMR
    ''' <summary>
    ''' Carriage return plus line feed, used to break lines inside message boxes.
    ''' </summary>
    Public Const CR = Chr(13) & Chr(10)
    Public Const TwoPi As Double = 2 * Math.PI
    Public Shared SinusoidalModulatorFrequency, CutOffFrequencyOfLPN, CentreFrequencyOfNBN, BandwidthOfNBN, AMDepthOfMaskingNoise As Double
    Public Ear As String = "L" 'Default 
    Public Shared ApplicationRootDirectory As String
    Public Shared TempDirectory As String
    Public Shared SignalDuration_MS As Double
    Public SignalFrequency, InitialDeviation, Threshold As Double
    Public ThresholdWasRun As Boolean = False
    Public FMModulationRate As Double = 5 ' value set by default
    ''' <summary>
    ''' UZero is the reference voltage that LevelCalc divides by; UZeroDigital is set at the end of
    ''' POCZ from MaxLevelForSine.
    ''' </summary>
    Public Shared UZero, UZeroDigital As Double
    Public Shared Answer As String
    Public Shared HeadphonesEmits, Voltage, MeasuredVoltage As Double
    Public SignalFileName As String
    Public TotalNofTurnpoints As Integer = 12
    ''' <summary>
    ''' Sized from TotalNofTurnpoints when the instance is built, so it holds 13 values (indices 0
    ''' to 12); changing TotalNofTurnpoints later does not resize it.
    ''' </summary>
    Public Turnpoints(TotalNofTurnpoints) As Double
    Public ThresholdMeasurementPresent As Boolean = False
    Public TrialSetupPresent As Boolean = False
    Public SettingsPresent As Boolean = False
    Public PreveiewPresent As Boolean = True
    Public MainMeasuremet As Boolean = False
    Public OutDataL(1), OutDataLTPMA(1), OutDataF(1), OutDataFTPMA(1) As Double
    Public SuccesfullyFinished As Boolean = False
    Public Msg As String = "MASKING: warning message"
    Public SignalInterval, TrialNumber, Response As Integer
    Public InitialPairs As Integer = 3
    Public Direction, PreviousAnswer As String
    Public NumberOfCOrrectAnswers As Integer
    Public SmallStep As Double = 1.25
    Public BigStep As Double = 1.5
    Public TurnpointNumber As Integer
    Public Deviation As Double
    Public Res(8) As Double
    Public Nazwa As String
    Public KeyBoardActive As Boolean = False
    Public RandomLevelRange As Double = 6 'previous default value 6
    Public ExperimentType As String = "NB" 'previous default for masking was "NB" for regular masking
    Public Shared MixerNumber As Integer
    Public MixerPresent As Boolean
    ''' <summary>
    ''' Set in POCZ from the calibration voltage and the card resolution.
    ''' </summary>
    Public Shared MaxLevelForSine, MinLevelForSine, MinLevelForSine_TRUE As Double
    Public MaxLevelForNoise As Double
    ''' <summary>
    ''' Default path only; OperatingSystemDetection overwrites it with the volume program that
    ''' matches the detected system.
    ''' </summary>
    Public SystemMixer As String = Environment.GetFolderPath(Environment.SpecialFolder.System) & "\sndvol32.exe"
    Public MixerProcess As New Process
    ''' <summary>
    ''' Either 16 or 24, written by Sound_Card_Resolution_Check_Up.
    ''' </summary>
    Public Shared SoundCardResolution As Integer
    Public Shared MaxNumOfCorrectAnswers, MinNumOfCorrectAnswers As Integer
    Public Shared NumberOfIntervals As Integer
    Public Shared NumberOfInputArguments As Integer
    Public Shared AbsThMaxNumOfCorrectAnswers, AbsThMinNumOfCorrectAnswers As Integer
    Public Shared InitialSignalLevel, InitialNoiseLevel As Double
    Public Shared NoiseLevel, LeftEarPSDofNoise As Double
    Public Shared RightEarNoiseType As Integer
    Public Shared HeadphonesLevelCorrection As Double
    Structure NamesAndGainsInMixer
        Dim Name As String
        Dim ControlType As Integer
        Dim Value As Integer
        Dim Gain As Integer
        Dim Mute As Boolean
    End Structure
    ''' <summary>
    ''' 26 mixer control records, indices 0 to 25.
    ''' </summary>
    Public Shared NNGG(25) As NamesAndGainsInMixer
    Public Shared ModulatorTypeIndex As Integer = 3 'white noise
    Public Shared LNN As Boolean = False 'Use minimal noise level  for noise masked sinewaves
    ''' <summary>
    ''' RMS of a sine of amplitude 1; POCZ uses it to derive UZeroDigital.
    ''' </summary>
    Public Shared OneOverSqrtTwo As Double = 0.707106781186547
    Public Shared CalibrationToneRMS As Double = 0.707106781186547
    Public Shared SamplingRate As Integer = 48000
    Public Shared SignalDuration As Double = SignalDuration_MS / 1000
    Public Shared isi_MS As Double = 300.0 ' 300 ms 
    ''' <summary>
    ''' Computed once at type initialization: 300 ms becomes 0.3 s, and later changes to isi_MS are
    ''' not reflected here.
    ''' </summary>
    Public Shared isi As Double = isi_MS / 1000.0
    Public Shared Subject As String = "MrExample"
    Public Shared OSName As String = ""
    Public Shared OperatingSystemFullName As String = ""
    Public Shared OperatingSystemPlatform As String = ""
    Public Shared OperatingSystemVersion As String = ""
    Public Shared SoundCardName As String = ""
    Public Shared SoundCardSecretCode As String = ""
    Public Shared NBCentreFrequency As Double = 1000 '  Default Hz
    Public Shared NBBandwidth As Double = 500
    Public Shared Method As String = "2 AFC" ' 2-alternative forced choice
    Public Shared Procedure As String = "2d1u" '  double staircase rule; one step up and two steps down
    Public Shared AbsThMethod As String = "2 AFC" ' 2-alternative forced choice
    Public Shared AbsThProcedure As String = "2d1u" '  double staircase rule; one step up and two steps down
    Public Shared ThreeAFC As Boolean = False
    Public Shared MaskingType As String = "NOR" 'normal masking or low level noise masking or modulation masking
    Public Shared MaskingTiming As String = "SIM" 'simultaneous masking
    Public Shared RiseDecayTime As Double = 20
    Public Shared DeltaT As Double = 100 'masking delay time
    Public Shared ProbeDuration As Double = 50
    'NOISE => RightEarNoise (First Index), LeftEarNoise (Second Index)
    Public Shared SignalLevel As Double = 60
    Public Shared PSDofNoise As Double = 0 'Power Spectrum Density level of noise; zero level by default
    Public Shared NOISE(1, 1) As Double 'REAL NOISE output
    Public Shared SINE(1, 1) As Double  'Sine Wave
    ' =================Variables used in BMLD Experiment
    ' =================Variables used for left ear signal==========================
    Public Shared LeftEarSignalFrequency As Double = 500
    Public Shared LeftEarInitialSignalLevel As Double = 70
    ''' <summary>
    ''' Starts equal to the initial level, 70 dB, copied when the class is first initialized.
    ''' </summary>
    Public Shared LeftEarSignalLevel As Double = LeftEarInitialSignalLevel
    Public Shared LeftEarSignalPhase As Double = 0 ' " 90 " for N0Spi
    Public Shared LeftEarNBCentreFrequency As Double = 1000  'Default   Hz
    Public Shared LeftEarNBBandwidth As Double = 300
    Public Shared LeftEarNoiseType As Integer = 0
    Public Shared LeftEarNoiseLevel As Double = 60
    ' =================Variables used for right ear signal==========================
    Public Shared RightEarSignalFrequency As Double = LeftEarSignalFrequency
    Public Shared RightEarInitialSignalLevel As Double = LeftEarInitialSignalLevel
    Public Shared RightEarSignalLevel As Double = LeftEarSignalLevel
    Public Shared RightEarSignalPhase As Double = LeftEarSignalPhase
    Public Shared RightEarNBCentreFrequency As Double = LeftEarNBCentreFrequency
    Public Shared RightEarNBBandwidth As Double = LeftEarNBBandwidth
    Public Shared RightEarNoiseLevel As Double = LeftEarNoiseLevel
    Public Shared RightEarPSDofNoise As Double = LeftEarPSDofNoise
    '=========================================
    Public Shared BMLDSignalDuration As Double = 600 / 1000
    Public Shared BMLDisi As Double = 400 / 1000 ' Inter stimulus interval
    Public Shared BMLDExperimentType As Integer = 0
    Public Shared MeasuredThresholdType As Integer = 0
    Public Shared Checking As Boolean = True
    Public Shared DataHasBeenSaved As Boolean = False

    ''' <summary>
    ''' Each step of this setup depends on the ones before it. The working folder must be fixed
    ''' before relative paths are used, OSName must be known before the sound-card check, and the
    ''' calibration voltage and the card resolution must be read before the level limits are
    ''' derived. The routine returns early on an unsupported system and asks the application to exit
    ''' when no usable sound card or mixer is found.
    ''' </summary>
    Sub POCZ()
        ' The working directory moves to the CMR subfolder. Every relative path after this
        ' resolves there, and ApplicationRootDirectory is read again to hold the full path.
        ' A second start (Back, then the hub) begins in the folder the first one began in.
        If ApplicationRootDirectory <> "" Then IO.Directory.SetCurrentDirectory(IO.Path.GetDirectoryName(ApplicationRootDirectory))
        ApplicationRootDirectory = IO.Directory.GetCurrentDirectory
        If Not IO.Directory.Exists("CMR") Then
            '====== Create directory where all applications will be saved
            IO.Directory.CreateDirectory("CMR")
        End If
        IO.Directory.SetCurrentDirectory("CMR")
        ApplicationRootDirectory = IO.Directory.GetCurrentDirectory
        '====== Create directory for temporary files'
        If My.Computer.Name.ToUpper = "LAPTOP64" Then
            If Strings.Left(IO.Directory.GetCurrentDirectory.ToUpper, 13) = "C:\USERS\JANE" Then
                TempDirectory = "C:\Users\Janeson\Documents\Visual Studio 2010\Projects\Psychoacoustics\PSYCHO\Psycho\bin\Debug"
            Else
                TempDirectory = "C:\Users\Public\PSYCHOACOUSTICS"
            End If
        Else
            If Strings.Left(IO.Directory.GetCurrentDirectory.ToUpper, 13) = "C:\USERS\JANE" Then
                TempDirectory = "C:\Users\Jane\Documents\Visual Studio 2010\Projects\PSYCHOACOUSTICS_LAB\Psychoacoustics\PSYCHOACOUSTICS\Psycho\bin\Debug"
            Else
                TempDirectory = "C:\Users\Public\PSYCHOACOUSTICS"
            End If
        End If
        If Environment.GetEnvironmentVariable("PSYCHOACOUSTICS") <> "" Then TempDirectory = Environment.GetEnvironmentVariable("PSYCHOACOUSTICS")
        ' This call runs before every CDbl below. CDbl parses with the current culture, so the
        ' decimal separator in force at that point decides how the calibration files are read.
        DalroLix.DecimalPointShapeChange() 'change decimal point to dot in regional options
        OperatingSystemDetection()
        ' OSName stays empty when OperatingSystemDetection rejected the system. Application.Exit
        ' only queues the shutdown, so this return is what keeps the sound setup from running.
        If OSName = "" Then Exit Sub
        DalroLix.TurnOffSystemSounds()
        ' The sound setup runs only when SoundCardFinding settled on one output. The resolution
        ' probe must run before the level limits, because it sets SoundCardResolution.
        If SoundCardFinding() Then
            Sound_Card_Resolution_Check_Up()
            If MixerControl.mixerGetNumDevs() > 0 Then
                MixerPresent = True
            End If
            ' Each calibration file holds a single number. A missing file leaves the field at its
            ' current value, which is 0 on first use, and text that is not a number makes CDbl
            ' throw.
            If IO.File.Exists(TempDirectory & "\calib.txt") Then
                Dim CalibrationVoltage As String = IO.File.ReadAllText(TempDirectory & "\calib.txt")
                MeasuredVoltage = CDbl(CalibrationVoltage)
            End If
            If IO.File.Exists(TempDirectory & "\voltage.txt") Then
                Dim VoltageApplied As String = IO.File.ReadAllText(TempDirectory & "\voltage.txt")
                Voltage = CDbl(VoltageApplied)
            End If
            If IO.File.Exists(TempDirectory & "\Headphones.txt") Then
                Dim HeadPhonesEmit As String = IO.File.ReadAllText(TempDirectory & "\Headphones.txt")
                HeadphonesEmits = CDbl(HeadPhonesEmit)
            End If
            Dim MyDalroLix As New DalroLix
            ' This call moves the working folder while it writes, then returns it to
            ' ApplicationRootDirectory.
            InputFileCreation()
            ' Mixer 0 is used. Gains and mutes are read and saved only after the mixer section is
            ' initialized.
            If MixerControl.mixerGetNumDevs() > 0 Then
                MixerNumber = 0
                MixerPresent = True
                Dim MyGetMixerReady As New GetMixerReady()
                MyGetMixerReady.InitializeMixerSection()
                MyGetMixerReady.CheckGainsAndSaveThem()
                MyGetMixerReady.CheckMutesAndSaveThem()
            Else
                MsgBox("It seems that there is no sound card in this computer.  " & CR &
                         "Application will be terminated")
                Application.Exit()
            End If
            MyDalroLix.CalcUZero()
            ' The calibration voltage sets the top sine level, rounded down to whole dB; 105.7 dB,
            ' for example, becomes 105. The minimums sit a fixed distance below it and are wider
            ' for a 24-bit card. For that example a 24-bit card gives 5 and -33, and a 16-bit card
            ' gives 15 and 9.
            MaxLevelForSine = Math.Floor(MyDalroLix.LevelCalc(MeasuredVoltage))
            If SoundCardResolution = 24 Then
                MinLevelForSine = MaxLevelForSine - 100 ' arbitary number; allowing good resolution for signal
                MinLevelForSine_TRUE = MaxLevelForSine - 138 ' arbitary number; allowing good resolution for signal

            Else
                MinLevelForSine = MaxLevelForSine - 90 ' assuming 1/2 digital resol of 16-bit signal card with full scale set to allow 
                MinLevelForSine_TRUE = MaxLevelForSine - 96 ' assuming 1/2 digital resol of 16-bit signal card with full scale set to allow 
            End If
            ' Noise is capped 12 dB below the sine maximum; a MaxLevelForSine of 105 gives 93 dB.
            MaxLevelForNoise = MaxLevelForSine - 12
            ' Chosen so that UZeroDigital × 10^(L/20) equals 0.7071, the RMS of a sine of
            ' amplitude 1, exactly when L equals MaxLevelForSine. With MaxLevelForSine at 100,
            ' UZeroDigital is 0.7071 × 10^-5, about 7.07e-6.
            UZeroDigital = OneOverSqrtTwo * (10 ^ (-MaxLevelForSine / 20))
        Else
            ' Reached when SoundCardFinding returned False; that routine has already shown a
            ' message unless the device list was empty.
            Application.Exit()
        End If
    End Sub

    Public Sub SettingsToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs)
    End Sub
    Private Sub QUITToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles QUITToolStripMenuItem.Click
        Application.Exit()
    End Sub
    ''' <summary>
    ''' Closing CMR_Trial before showing it discards the default instance, so each call shows a
    ''' newly created trial form with fresh controls. This form is hidden, not closed, so its
    ''' instance fields keep their values.
    ''' </summary>
    Public Sub RunBMLD()
        CMR_Trial.Close()
        Me.Hide()
        CMR_Trial.Show()
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' The picture, the label and the button all start the same experiment.
    ''' </summary>
    Private Sub BMLDPictureBox_Click(sender As Object, e As EventArgs) Handles BMLDPictureBox.Click
        RunBMLD()
    End Sub
    Private Sub BMLDLabel_Click(sender As Object, e As EventArgs) Handles BMLDLabel.Click
        RunBMLD()
    End Sub
    Private Sub BMLDButton_Click(sender As Object, e As EventArgs) Handles BMLDButton.Click
        RunBMLD()
    End Sub
    Private Sub NewTrialToolStripMenuItem_MouseHover(sender As Object, e As System.EventArgs)
        ' Writing to CMR_Trial.HelpLabel goes through the default form instance, which is created
        ' on access if none exists.
        If TrialSetupPresent Then ' If Trial Setup Form is present
            CMR_Trial.HelpLabel.Text = "Close the existing Trial Setup Form" & vbCrLf &
                "to open a new one"
        End If
    End Sub
    Private Sub NewTrialToolStripMenuItem_MouseLeave(sender As Object, e As System.EventArgs)
        CMR_Trial.HelpLabel.Text = ""
    End Sub
    Private Sub AboutToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        AboutBox1.Visible = True
        AboutBox1.LabelVersion.Text = Application.ProductName & "   ver. " & Application.ProductVersion
        AboutBox1.LabelCopyright.Text = ""
        ' The company label shows the current month and year as month/year, with the month not
        ' zero-padded.
        AboutBox1.LabelCompanyName.Text = Convert.ToString(DateTime.Now.Month.ToString) & "/" & Convert.ToString(DateTime.Now.Year)
        AboutBox1.TextBoxDescription.Text = "This is the MASKING program for measuring threshold of a sinusoidal signal " &
                                             "at a background of any single noiseband." & vbCrLf & "(For Win XP, Win 7 Win 8, Win 8.1 and Win10. 16- or 24-bit soud card)"
    End Sub
    Private Sub ThresholdToolStripMenuItem_MouseHover(sender As Object, e As System.EventArgs)
        CMR_Trial.HelpLabel.Text = "Press this button if you want to measure" & vbCrLf &
            "the absolute threshold." & vbCrLf &
            "Make sure that at least Subject field is not empty." & vbCrLf &
            "You cannot run this without subject's initials."

    End Sub
    Private Sub ThresholdToolStripMenuItem_MouseLeave(sender As Object, e As System.EventArgs)
        CMR_Trial.HelpLabel.Text = ""
    End Sub
    Private Sub SettingsToolStripMenuItem_MouseHover(sender As Object, e As System.EventArgs)
        CMR_Trial.HelpLabel.Text = "Press this button to enter headphones parameters" & vbCrLf &
            "and output voltage produced by your audio system."
    End Sub
    Private Sub SettingsToolStripMenuItem_MouseLeave(sender As Object, e As System.EventArgs)
        CMR_Trial.HelpLabel.Text = ""
    End Sub
    ''' <summary>
    ''' Returns the level in decibels of a voltage relative to UZero, computed as
    ''' 20·log10(ZZZ/UZero). A ZZZ ten times UZero gives 20 dB, and twice UZero gives about 6.02 dB.
    ''' A ZZZ of 0 gives negative infinity and a negative ZZZ gives NaN, because Math.Log10 returns
    ''' those values instead of throwing.
    ''' </summary>
    Public Function LevelCalc(ByVal ZZZ As Double) As Double
        '  Return LEVEL based on voltage input
        Dim LevelOut As Double = 20 * Math.Log10(ZZZ / UZero)
        Return LevelOut
    End Function
    ''' <summary>
    ''' Fills the three OS description fields, then names the system by the third space-separated
    ''' word of the full OS name. For example, "Microsoft Windows 10 Pro" gives "10" and OSName
    ''' "WINDOWS 10". The full name must contain at least three words, because index 2 is read
    ''' directly. An unrecognized word leaves OSName unchanged, which is empty on first use, and
    ''' triggers the exit message.
    ''' </summary>
    Public Sub OperatingSystemDetection()
        OperatingSystemFullName = My.Computer.Info.OSFullName
        OperatingSystemPlatform = My.Computer.Info.OSPlatform
        OperatingSystemVersion = My.Computer.Info.OSVersion
        Dim OpSysSplit() As String
        Dim counter As Integer
        Dim SplitChar As Char = " "
        OpSysSplit = OperatingSystemFullName.Split(SplitChar)
        ' A Mono host reports "Unix". Substituting a three-word array makes it match the "10"
        ' case, and SystemMixer is afterwards pointed at the application folder instead of the
        ' system folder.
        If OperatingSystemFullName = "Unix" Then OpSysSplit = {"Unix", "as", "10"} ' this host (Mono) is taken as Windows 10
        Dim TruncatedWord As String = ""
        Dim VersionWord As String = OpSysSplit(2)
        ' Words longer than five characters are cut to their first five, so only that prefix is
        ' compared below. Short words such as "8.1" or "Vista" pass unchanged.
        If OpSysSplit(2).Length > 5 Then
            For counter = 0 To 4
                TruncatedWord = TruncatedWord & VersionWord.Chars(counter)
            Next
            OpSysSplit(2) = TruncatedWord
        End If
        ' Each case sets the name and the matching volume program: sndvol32.exe for XP and 2000,
        ' and sndvol.exe for Vista and later.
        Select Case OpSysSplit(2)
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
        End Select
        If OperatingSystemFullName = "Unix" Then SystemMixer = My.Application.Info.DirectoryPath & "\sndvol.exe"
        ' Close and Application.Exit request a shutdown but do not stop this method. POCZ checks
        ' OSName afterwards to halt its own setup.
        If Not (OSName = "WIN-VISTA" Or OSName = "WIN7" Or OSName = "WINXP" Or OSName = "WIN2000" Or OSName = "WIN8.1" Or OSName = "WINDOWS 8" _
                Or OSName = "WINDOWS 10" Or OSName = "WINDOWS 11") Then
            Dim ActualVersion As String = Me.ProductName & " software, version  " & Me.ProductVersion
            MsgBox(ActualVersion & ", has not been compiled for " & OperatingSystemFullName &
                   ". " & vbCrLf & "You may use it with Windows 8.1, Windows 8, Windows 7, Windows XP or Windows 2000. " &
                   vbCrLf & "Application will exit now.", 0, "MASKING: message")
            Close()
            Application.Exit()
        End If

    End Sub

    ''' <summary>
    ''' Chooses the sound output from the DirectSound device list, where index 0 is skipped and
    ''' items from index 1 upward are considered. A count of 1 shows a headphones message and fails,
    ''' and a count of 2 takes item 1 and succeeds. A count above 2 fails with a message on Vista
    ''' and later, but takes item 1 with a notice on XP and 2000. SoundCardName and
    ''' SoundCardSecretCode are set only on success, and a count of 0 fails with no message.
    ''' </summary>
    Private Function SoundCardFinding() As Boolean
        'Will find SoundCardAdapter and assign GUID and 
        'DirectX.DirectSound.DevicesCollection object contains 
        'information about all of the sound output devices that are currently 
        'installed for this driver. When each item is retrieved from the collection, 
        'it is represented as a DirectX.DirectSound.DeviceInformation object

        Dim MyDevicesCollection As New DevicesCollection
        Dim CollectionCount As String = ""
        SoundCardFinding = False
        If MyDevicesCollection.Count > 2 Then
            ' Writes each device's driver GUID and description to the console, from index 1
            ' upward.
            For I = 1 To (MyDevicesCollection.Count - 1)
                CollectionCount += I.ToString & ". " & MyDevicesCollection.Item(I).Description & vbCrLf
                Console.WriteLine(MyDevicesCollection.Item(I).DriverGuid.ToString() & vbCrLf &
                                  MyDevicesCollection.Item(I).Description)
            Next
            If OSName = "WIN7" Or OSName = "WIN-VISTA" Or OSName = "WIN8.1" Or OSName = "WINDOWS 8" _
               Or OSName = "WINDOWS 10" Or OSName = "WINDOWS 11" Then
                MsgBox("There is more than one active sound adapter (or output line) in this system." & vbCrLf &
                       "To use MASKING: only one sound card output should be active in your computer." & vbCrLf &
                       "Go to Control panel > Sounds > Playback  and turn off all unused devices." & vbCrLf &
                       "This application will be closed now.")
                SoundCardFinding = False
            End If

        End If
        ' The message counts devices from index 1, so a count of 3 is reported as 2 sound cards.
        If MyDevicesCollection.Count > 2 Then ' if more than one think that sound virtual device is installed'
            If OSName = "WINXP" Or OSName = "WIN2000" Then
                MsgBox("There are " & (MyDevicesCollection.Count - 1).ToString() & " sound cards in the system" & vbCrLf &
                       "The " & MyDevicesCollection.Item(1).Description & " will be used")
                SoundCardName = MyDevicesCollection.Item(1).Description
                SoundCardSecretCode = MyDevicesCollection.Item(1).DriverGuid.ToString()
                SoundCardFinding = True
            End If
        End If

        If MyDevicesCollection.Count = 1 Then
            MsgBox("The mixer of your sound card has not been detected," & vbCrLf &
                   "or, in case of an internal sound card, headphones" & vbCrLf &
                   "are not plugged in. Connect headphones and try again. ")
            SoundCardFinding = False
        End If
        If MyDevicesCollection.Count = 2 Then 'one sound card has been detected each additional +1 ' if only one device found see if it is sound card
            SoundCardName = MyDevicesCollection.Item(1).Description
            SoundCardSecretCode = MyDevicesCollection.Item(1).DriverGuid.ToString()
            SoundCardFinding = True
        End If

    End Function
    ''' <summary>
    ''' Decides whether the card takes 24-bit audio by loading sound_24bit.wav from TempDirectory
    ''' into a DirectSound buffer and playing it. Any exception in the Try block, including a
    ''' missing file or a failed write of Resolution.txt, classes the card as 16-bit. Both paths
    ''' store the result in SoundCardResolution and write it as the first line of Resolution.txt,
    ''' and the Finally block stops and releases the buffer and the device in every case.
    ''' </summary>
    Sub Sound_Card_Resolution_Check_Up()
        ''--------------------------------------
        Dim MyDevice As New Device
        ' Priority cooperative level, tied to this form's window handle.
        MyDevice.SetCooperativeLevel(Me.Handle, CooperativeLevel.Priority)
        Dim MyBufferDescription = New BufferDescription()
        MyBufferDescription.ControlPositionNotify = True
        MyBufferDescription.ControlVolume = True
        MyBufferDescription.CanGetCurrentPosition = True
        Dim myTestBuffer As SecondaryBuffer = Nothing
        Try
            myTestBuffer = New SecondaryBuffer(TempDirectory & "\sound_24bit.wav", MyBufferDescription, MyDevice)
            ' -9999 is just above the DirectSound minimum of -10000 hundredths of a dB, so the
            ' probe playback is practically inaudible.
            myTestBuffer.Volume = -9999
            If myTestBuffer IsNot Nothing Then
                myTestBuffer.Play(0, BufferPlayFlags.Default)
            End If
            Dim ResolutionString(1) As String
            ResolutionString(0) = "24"
            SoundCardResolution = 24
            IO.File.WriteAllLines(TempDirectory & "\Resolution.txt", ResolutionString)

        Catch
            Dim ResolutionString(1) As String
            ResolutionString(0) = "16"
            SoundCardResolution = 16
            IO.File.WriteAllLines(TempDirectory & "\Resolution.txt", ResolutionString)
        Finally
            If myTestBuffer IsNot Nothing Then
                myTestBuffer.Stop()
                myTestBuffer.Dispose()
            End If
            MyDevice.Dispose()
        End Try

    End Sub
    ''' <summary>
    ''' Restores the output volumes saved in VOL_SLIDERS.TXT. The first line sets the speaker
    ''' destination volume and the second sets the control with id 4104, after which the speaker
    ''' line is unmuted. The file needs at least two lines of integer text, or the indexing or
    ''' Convert.ToInt32 throws. With no mixer or no file it shows a message, clears MixerPresent and
    ''' returns False.
    ''' </summary>
    Public Function RestoreVolumeSettings() As Boolean
        Dim VolumeSlidersFileName As String = TempDirectory & "\VOL_SLIDERS.TXT"
        Dim SetOfValues() As String
        If IO.File.Exists(VolumeSlidersFileName) Then
            SetOfValues = IO.File.ReadAllLines(VolumeSlidersFileName)
            If MixerControl.mixerGetNumDevs() > 0 Then
                MixerPresent = True
                MixerControl.SetOutVolume(MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_DST_SPEAKERS _
                                          , Convert.ToInt32(SetOfValues(0))) 'out playback level
                MixerControl.SetOutVolume(MixerNumber, 4104, Convert.ToInt32(SetOfValues(1)))
                MixerControl.SetOutLineUnMute(MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_DST_SPEAKERS)
                MixerPresent = True
                Return True
            Else
                MsgBox("It seems that there is no sound card in this computer.  " & CR &
                         "Application will be terminated")
                MixerPresent = False
                Return False
            End If
        Else
            MsgBox("Can't find VOL_SLIDERS file. Run settings  to calibrate your system.", 0, "MASKING:")
            MixerPresent = False
            Return False
        End If
    End Function
    ''' <summary>
    ''' Same steps as RestoreVolumeSettings, except that a missing VOL_SLIDERS.TXT returns False
    ''' with no message, leaving the reaction to the caller.
    ''' </summary>
    Public Function RestoreVolumeSettings_LimitedForWin7() As Boolean
        Dim VolumeSlidersFileName As String = TempDirectory & "\VOL_SLIDERS.TXT"
        Dim SetOfValues() As String
        If IO.File.Exists(VolumeSlidersFileName) Then
            SetOfValues = IO.File.ReadAllLines(VolumeSlidersFileName)
            If MixerControl.mixerGetNumDevs() > 0 Then
                MixerPresent = True
                MixerControl.SetOutVolume(MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_DST_SPEAKERS, Convert.ToInt32(SetOfValues(0)))

                MixerControl.SetOutVolume(MixerNumber, 4104, Convert.ToInt32(SetOfValues(1)))
                MixerControl.SetOutLineUnMute(MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_DST_SPEAKERS)
                MixerPresent = True
                Return True
            Else
                MsgBox("It seems that there is no sound card in this computer.  " & CR &
                         "Application will be terminated")
                MixerPresent = False
                Return False
            End If
        Else
            MixerPresent = False
            Return False
        End If
    End Function
    ''' <summary>
    ''' Rewrites the example input file Input_data\CMRExample\CMRExample.in under
    ''' ApplicationRootDirectory on every call. The array has 32 slots, and slots 20, 24, 25 and 31
    ''' are never assigned, so they come out as empty lines. This keeps each value on the line whose
    ''' number its comment gives.
    ''' </summary>
    Public Sub InputFileCreation()
        ' Starting from the root, whatever the current folder is, makes repeated calls build the
        ' same path.
        IO.Directory.SetCurrentDirectory(ApplicationRootDirectory)
        Dim ExampleData(31) As String

        If Not IO.Directory.Exists("Input_data") Then
            '====== Create directory where all applications will be saved
            IO.Directory.CreateDirectory("Input_data")
        End If
        IO.Directory.SetCurrentDirectory("Input_data")
        If Not IO.Directory.Exists("CMRExample") Then
            '====== Create directory where all applications will be saved
            IO.Directory.CreateDirectory("CMRExample")
        End If
        IO.Directory.SetCurrentDirectory("CMRExample")
        ExampleData(0) = "Input data to CMR software" '0 
        ExampleData(1) = "NB" '1 
        ExampleData(2) = "48000" '  48 kHz sampling rate ' 2 
        ExampleData(3) = "CMRExample" '3 
        ExampleData(4) = "L" '4 
        ExampleData(5) = "1000" '   in Hz 5 
        ExampleData(6) = "70" '  in dB 6 
        ExampleData(7) = "5" ' Rate of FM in Hz  7   ' not used 
        ExampleData(8) = "0" '  Int  indicating the type of noiseband 8 
        ExampleData(9) = "500" '  CentreFrequency of the noise; in Hz 9 
        ExampleData(10) = "300" '  Noiseband  Bandwidth ; in Hz 10 
        ExampleData(11) = "0" ' SPL of white  noise component in dB 11 
        ExampleData(12) = "20" '  Rise Decay Time in ms 12 
        ExampleData(13) = "1000" ' Duration of signal  in ms. 13 
        ExampleData(14) = "200" ' Duration of ISI in ms. 14 
        ExampleData(15) = "66" ' Sound level of the noise component 15 
        ExampleData(16) = "0" '  Noise type 0=> NBN , 1=>TMLN   16 
        ExampleData(17) = "43" '  Type"43"  if the last entry was  43. 17 
        ExampleData(18) = "2 AFC" '  Type"2AFC"  'is two-alternative forced-choice task 18 
        ExampleData(19) = "2d1u" '  2down1up (double staircase rule) 19 
        ExampleData(21) = "1" ' Maximum number of correct responses. 21 
        ExampleData(22) = "2" ' Minimum number of correct responses. 22 
        ExampleData(23) = "111" ' Number of intervals per trial. 23 
        ExampleData(26) = "1" ' Number of input parameters. 26 
        ' =========================================
        ExampleData(27) = "100" '  MaskingDelayTime
        ExampleData(28) = "55"  ' LeftEarNoiseLevel; in dB
        ExampleData(29) = "44"  ' RightEarNoiseLevel ; in dB
        ExampleData(30) = "1"  '  Masking Type 1 = low level noise masking;
        ' =========================================
        If IO.File.Exists("CMRExample.in") Then
            IO.File.SetAttributes("CMRExample.in", System.IO.FileAttributes.Normal)
        End If

        IO.File.WriteAllLines("CMRExample.in", ExampleData)
        IO.File.SetAttributes("CMRExample.in", System.IO.FileAttributes.ReadOnly)
        ' The working folder goes back to the root because later relative paths, and POCZ's own
        ' steps, expect it there.
        IO.Directory.SetCurrentDirectory(ApplicationRootDirectory)
    End Sub

    Private Sub CMR_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
End Class
