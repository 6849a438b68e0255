''' <summary>
''' Holds the MASKING program's shared settings, calibration values and per-run fields, and prepares
''' the machine for measurement when POCZ runs. POCZ fixes the working folder as a Masking subfolder
''' and picks TempDirectory, where calibration files live. It then checks the operating system,
''' selects a single sound output and probes whether 24-bit playback works. Next it reads the
''' calibration, voltage and headphones files, writes an example input file and prepares the mixer.
''' From the measured voltage it derives the sine and noise level limits and UZeroDigital, and
''' several failures along the way end the run through Application.Exit. Menu and button handlers
''' open the trial form or the About box, and the two RestoreVolumeSettings functions reapply saved
''' mixer slider values.
''' </summary>
Public Class MASK
    Public Shared FinalSignals_FINAL() As Double
    Public Shared ZEROS_FINAL() As Double
    Public Shared SignalStartPoint As Integer
    Public Shared MaskerStartPoint As Integer
    Public Shared SignalIntervalDuration As Double
    Public Shared NonSignalIntervalDuration As Double
    Public Shared MaskerDuration As Double
    Public Shared SIMSignalDuration As Double
    Public Shared SIMSignalRiseDecayTime As Double
    Public Shared Asynchrony As Double
    Public Const CR As String = vbCrLf
    Public Const TwoPi As Double = 6.283185307179586

    ''' <summary>
    ''' RMS of a sine with peak amplitude 1; POCZ scales it to get UZeroDigital.
    ''' </summary>
    Public Shared OneOverSqrtTwo As Double = 0.707106781186547
    Public Shared CalibrationToneRMS As Double = 0.707106781186547
    Public Shared SamplingRate As Integer = 48000
    Public Shared isi As Double = 0.3 'in secs

    Public Shared Subject As String = "MrExample"
    Public Shared Msg As String = "MASKING: warning message"
    Public Shared AMDepthCurrent As Double = 0
    Public Shared OSName As String = ""
    Public Shared OperatingSystemFullName As String = ""
    Public Shared OperatingSystemPlatform As String = ""
    Public Shared OperatingSystemVersion As String = ""
    Public Shared SoundCardName As String = ""
    ''' <summary>
    ''' Holds the chosen device's DirectSound driver GUID as text, filled by SoundCardFinding.
    ''' </summary>
    Public Shared SoundCardSecretCode As String = ""

    Public Shared NBCentreFrequency As Double = 1000 'default narrwoband centre frequency (in Hz)
    Public Shared NBBandwidth As Double = 500 'default bandwidth (Hz)
    Public Shared Method As String = "2 AFC"
    Public Shared Procedure As String = "2d1u" '2 down 1 up 
    Public Shared AbsThMethod As String = "2 AFC"
    Public Shared AbsThProcedure As String = "2d1u" '2 down 1 up 
    Public Shared ThreeAFC As Boolean = False

    Public Shared MaskingType As String = "NOR"
    'SETTINGS parameters below
    Public Shared RiseDecayTime As Double = 20
    Public Shared DeltaT As Double = 100 'the time between signals in the NON-simultaneous masking
    Public Shared ProbeDuration As Double = 50
    Public Shared SignalLevel As Double = 60 'in dB. Used only to test the function "SignalToNoiseRationImplementation". Not in INI or IN files
    Public Shared PSDofNoise As Double = 0 'dB SPL. Used only if masker is NOISE.
    ''' <summary>
    ''' Each buffer starts as a 2×2 array (bounds 0 to 1 in each dimension), four elements in all.
    ''' </summary>
    Public Shared NOISE As Double(,) = New Double(1, 1) {}
    Public Shared SINE As Double(,) = New Double(1, 1) {}  'buffers for masker
    'SETTINGS parameters above

    Public Shared LeftEarSignalFrequency As Double = 500 '(Hz)
    Public Shared LeftEarInitialSignalLevel As Double = 70 'absolute signal level in dB SPL (60)
    ''' <summary>
    ''' Copied once when the shared fields initialize, so this starts at 70, and later changes to
    ''' LeftEarInitialSignalLevel do not carry over.
    ''' </summary>
    Public Shared LeftEarSignalLevel As Double = LeftEarInitialSignalLevel 'absolute signal level in dB SPL (60)
    Public Shared LeftEarSignalPhase As Double = 0 'in degrees
    Public Shared LeftEarNBCentreFrequency As Double = 1000 'ober 500 Hz
    Public Shared LeftEarNBBandwidth As Double = 300 '200 - 1000
    Public Shared LeftEarNoiseType As Integer = 0 '0 is for NB, 1 - for BDGAUSNOISE
    Public Shared LeftEarNoiseLevel As Double = 60 's30 to 40 dB above the hearing threshold for the target.

    ''' <summary>
    ''' Each right-ear default is a one-time copy of the left-ear value, taken at type
    ''' initialization; afterwards the two ears change independently.
    ''' </summary>
    Public Shared RightEarSignalFrequency As Double = LeftEarSignalFrequency
    Public Shared RightEarInitialSignalLevel As Double = LeftEarInitialSignalLevel
    Public Shared RightEarSignalLevel As Double = LeftEarSignalLevel
    Public Shared RightEarSignalPhase As Double = LeftEarSignalPhase
    Public Shared RightEarNBCentreFrequency As Double = LeftEarNBCentreFrequency
    Public Shared RightEarNBBandwidth As Double = LeftEarNBBandwidth
    Public Shared RightEarNoiseType As Integer
    Public Shared RightEarNoiseLevel As Double = LeftEarNoiseLevel
    ''' <summary>
    ''' LeftEarPSDofNoise is declared further down with no initializer, so this copy starts at 0.
    ''' </summary>
    Public Shared RightEarPSDofNoise As Double = LeftEarPSDofNoise

    'BMLD parameters below
    Public Shared BMLDSignalDuration As Double = 0.6 's(0.2 + 400 Hz)
    Public Shared BMLDisi As Double = 0.4 's (0.4)
    Public Shared BMLDExperimentType As Integer = 0 'the flag for all BMLD experiments
    Public Shared MeasuredThresholdType As Integer = 0 'the flag all threshold measurements

    Public Shared Checking As Boolean = True
    Public Shared DataHasBeenSaved As Boolean = False

    Public Shared Property SingleIntervalDuration As Double


    'mixer section below----------------------------
    Public Structure NamesAndGainsInMixer
        Public Name As String
        Public ControlType As Integer
        Public Value As Integer
        Public Gain As Integer
        Public Mute As Boolean

    End Structure
    ''' <summary>
    ''' A bound of 25 allocates 26 entries, indexes 0 through 25.
    ''' </summary>
    Public Shared NNGG(25) As NamesAndGainsInMixer

    Public SignalFrequency As Double
    Public InitialDeviation As Double
    Public Threshold As Double
    Public ThresholdWasRun As Boolean = False
    ''' <summary>
    ''' UZero is the reference voltage that LevelCalc divides by; UZeroDigital is derived in POCZ
    ''' from MaxLevelForSine.
    ''' </summary>
    Public Shared UZero, UZeroDigital As Double
    Public Shared Answer As String
    Public Shared HeadphonesEmits, Voltage, MeasuredVoltage As Double
    Public SignalFileName As String
    Public TotalNofTurnpoints As Integer = 12
    ''' <summary>
    ''' The bound comes from TotalNofTurnpoints, which is set on the line above because instance
    ''' fields initialize in order. The array therefore holds 13 entries, 0 through 12, and changing
    ''' TotalNofTurnpoints later does not resize it.
    ''' </summary>
    Public Turnpoints(TotalNofTurnpoints) As Double
    Public ThresholdMeasurementPresent As Boolean = False
    Public TrialSetupPresent As Boolean = False
    Public SettingsPresent As Boolean = False
    Public PreveiewPresent As Boolean = True
    Public MainMeasuremet As Boolean = False
    Public Ear As String = "L"
    ''' <summary>
    ''' Each of these arrays has two elements, bounds 0 and 1.
    ''' </summary>
    Public OutDataL(1) As Double
    Public OutDataLTPMA(1) As Double
    Public OutDataF(1) As Double
    Public OutDataFTPMA(1) As Double
    Public SuccesfullyFinished As Boolean = False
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
    Public Res(8) As Double
    Public Nazwa As String
    Public KeyBoardActive As Boolean = False
    Public Shared ApplicationRootDirectory, TempDirectory As String
    Public RandomLevelRange As Double = 6

    Public Shared MixerNumber As Integer
    Public MixerPresent As Boolean
    ''' <summary>
    ''' Set by POCZ from the calibration voltage and the sound card's bit depth.
    ''' </summary>
    Public Shared MaxLevelForSine, MinLevelForSine, MinLevelForSine_TRUE As Double
    Public MaxLevelForNoise As Double
    ''' <summary>
    ''' XP-style default; OperatingSystemDetection replaces it with the mixer path matching the
    ''' detected system.
    ''' </summary>
    Public SystemMixer As String = Environment.GetFolderPath(Environment.SpecialFolder.System) & "\sndvol32.exe"
    Public MixerProcess As New System.Diagnostics.Process()
    ''' <summary>
    ''' Either 24 or 16, set by Sound_Card_Resolution_Check_Up.
    ''' </summary>
    Public Shared SoundCardResolution As Integer
    Public Shared MaxNumOfCorrectAnswers, MinNumOfCorrectAnswers As Integer
    Public Shared NumberOfIntervals As Integer
    Public Shared NumberOfInputArguments As Integer
    Public Shared AbsThMaxNumOfCorrectAnswers, AbsThMinNumOfCorrectAnswers As Integer
    Public Shared InitialSignalLevel, InitialNoiseLevel, NoiseLevel, LeftEarPSDofNoise As Double
    Public Shared HeadphonesLevelCorrection As Double

    Public Sub POCZ()
        'change decimal point into period
        ' A second start (Back, then the hub) begins in the folder the first one began in.
        If ApplicationRootDirectory <> "" Then IO.Directory.SetCurrentDirectory(IO.Path.GetDirectoryName(ApplicationRootDirectory))
        ' Records the start folder; it is overwritten once Masking is entered. On a repeat call
        ' the check above steps back out of Masking first, so the folder is not nested inside
        ' itself.
        ApplicationRootDirectory = IO.Directory.GetCurrentDirectory
        If IO.Directory.Exists("Masking") = False Then
            IO.Directory.CreateDirectory("Masking")
        End If
        ' From here on, relative paths resolve inside Masking.
        IO.Directory.SetCurrentDirectory("Masking")
        ApplicationRootDirectory = IO.Directory.GetCurrentDirectory
        ' TempDirectory, where the calibration, voltage, headphones, resolution and slider files
        ' are read or written, depends on the machine name and on the user-profile prefix of the
        ' current folder. Any other case uses the public PSYCHOACOUSTICS folder.
        If My.Computer.Name.ToUpper = "LAPTOP64" Then
            If Strings.Left(IO.Directory.GetCurrentDirectory.ToUpper, 13) = "C:\USERS\DANA" Then
                TempDirectory = "C:\Users\Danaroe\Documents\Visual Studio 2010\Projects\Psychoacoustics\PSYCHO\Psycho\bin\Debug"
            Else
                TempDirectory = "C:\Users\Public\PSYCHOACOUSTICS"
            End If
        Else

            If Strings.Left(IO.Directory.GetCurrentDirectory.ToUpper, 13) = "C:\USERS\DANA" Then
                TempDirectory = "C:\Users\Dana\Documents\Visual Studio 2010\Projects\PSYCHOACOUSTICS_DEMO\Psychoacoustics\PSYCHOACOUSTICS\Psycho\bin\Debug"
            ElseIf Strings.Left(IO.Directory.GetCurrentDirectory.ToUpper, 16) = "C:\USERS\DANAROE" Then
                TempDirectory = "C:\Users\DanaRoe\Documents\Visual Studio 2010\Projects\Psychoacoustics\PSYCHO\Psycho\bin\Debug"
            Else
                TempDirectory = "C:\Users\Public\PSYCHOACOUSTICS"
            End If

        End If
        ' A non-empty PSYCHOACOUSTICS environment variable overrides every choice made above.
        If Environment.GetEnvironmentVariable("PSYCHOACOUSTICS") <> "" Then TempDirectory = Environment.GetEnvironmentVariable("PSYCHOACOUSTICS")
        Call DalroLix.DecimalPointShapeChange()
        OperatingSystemDetection()
        ' OperatingSystemDetection leaves OSName empty when it does not recognize the system.
        ' Application.Exit only requests shutdown and returns, so this check is what stops the
        ' rest of the setup.
        If OSName = "" Then Exit Sub
        Call DalroLix.TurnOffSystemSounds()
        ' Continues only when one output was selected and its description and driver GUID stored
        ' in SoundCardName and SoundCardSecretCode.
        If SoundCardFinding() = True Then 'we got here the sound card name and secret code
            ' Sets SoundCardResolution, which decides the level floors further down.
            Call Sound_Card_Resolution_Check_Up()
            Dim CalibText As String = ""
            Dim VoltageText As String = ""
            Dim HeadphonesText As String = ""
            'CHECK NUMBER OF MIXERS AND DEFINE THE ONE THAT IS THE SOUND CARD MIXER
            If MixerControl.mixerGetNumDevs() > 0 Then
                MixerPresent = True
            End If
            ' Each optional file holds one number as text. The implicit String-to-Double
            ' conversion follows the current culture and throws on non-numeric text, so the
            ' decimal separator in effect at this point matters. A missing file leaves the earlier
            ' value, 0 on a first run.
            If IO.File.Exists(TempDirectory & "\calib.txt") = True Then

                CalibText = System.IO.File.ReadAllText(TempDirectory & "\calib.txt")

                MeasuredVoltage = CalibText
            End If
            If IO.File.Exists(TempDirectory & "\voltage.txt") = True Then

                VoltageText = System.IO.File.ReadAllText(TempDirectory & "\voltage.txt")

                Voltage = VoltageText
            End If
            If IO.File.Exists(TempDirectory & "\Headphones.txt") = True Then

                HeadphonesText = System.IO.File.ReadAllText(TempDirectory & "\Headphones.txt")

                HeadphonesEmits = HeadphonesText
            End If
            Dim calibr As New DalroLix
            ' Writes the read-only example input file and leaves the current folder back at
            ' ApplicationRootDirectory.
            Call InputFileCreation()
            ' Mixer 0 is used; gains and mutes are checked and saved after the mixer section is
            ' initialized and before SetMixerForExperiment runs.
            If MixerControl.mixerGetNumDevs() > 0 Then
                MixerNumber = 0
                MixerPresent = True
                Dim GetMixerReady As New GetMixerReady
                Call GetMixerReady.InitializeMixerSection()
                Call GetMixerReady.CheckGainsAndSaveThem()
                Call GetMixerReady.CheckMutesAndSaveThem()
            Else
                MsgBox("It seems that there is no sound card in this computer.  " & vbCrLf & _
                       "Application will be terminated")
                Application.Exit()
            End If
            If GetMixerReady.SetMixerForExperiment() = False Then
            End If

            ' CalcUZero runs before any level is derived from MeasuredVoltage.
            Call calibr.CalcUZero()

            ' The ceiling is the floored level of the measured voltage, e.g. 120.7 gives 120.
            MaxLevelForSine = Math.Floor(calibr.LevelCalc(MeasuredVoltage)) '(120 dB system)
            ' With MaxLevelForSine = 120, a 24-bit card gives MinLevelForSine 20 and
            ' MinLevelForSine_TRUE -18, while a 16-bit card gives 30 and 24.
            If SoundCardResolution = 24 Then
                MinLevelForSine = MaxLevelForSine - 100 '(20 18 = -20 dB)(-20 g(1.4 dB lower than UZeroColl) to -38 g (16.6 dB lower))
                MinLevelForSine_TRUE = MaxLevelForSine - 138
            Else
                MinLevelForSine = MaxLevelForSine - 90 '(70 dB maximum)
                MinLevelForSine_TRUE = MaxLevelForSine - 96
            End If
            ' Noise is capped 12 dB below the sine ceiling, e.g. 108 for a ceiling of 120.
            MaxLevelForNoise = MaxLevelForSine - 12
            ' A full-scale sine (peak 1, RMS 1/√2) sits at MaxLevelForSine, so the digital RMS for
            ' 0 dB is 1/√2 scaled down by MaxLevelForSine dB. For 120 that is about 7.07e-7.
            UZeroDigital = OneOverSqrtTwo * 10 ^ (-MaxLevelForSine / 20)
            MaxLevelForSine = Math.Floor(calibr.LevelCalc(MeasuredVoltage))

        Else     'we did not got here the sound card name and secret code
            ' Reached when SoundCardFinding returns False, either after one of its messages or
            ' silently when no device is listed.
            Application.Exit()
        End If
    End Sub
    Public Sub SettingsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub
    Private Sub QUITToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QUITToolStripMenuItem.Click
        Application.Exit()
    End Sub
    ''' <summary>
    ''' The label and the button both go through RunMasking.
    ''' </summary>
    Private Sub MaskingLabel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaskingLabel.Click
        RunMasking()
    End Sub
    Private Sub MaskingButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaskingButton.Click
        RunMasking()
    End Sub
    ''' <summary>
    ''' The trial form opens and this form hides only when no trial setup is flagged as present;
    ''' otherwise the call does nothing.
    ''' </summary>
    Public Sub RunMasking()
        If Not TrialSetupPresent Then
            Trial.Show()
            Me.Hide()
        End If
    End Sub
    Private Sub NewTrialToolStripMenuItem_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs)
        If TrialSetupPresent = True Then
            Trial.HelpLabel.Text = "Close the existing Trial Setup Form" & vbCrLf & "to open a new one"
        End If
    End Sub

    Private Sub NewTrialToolStripMenuItem_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        Trial.HelpLabel.Text = ""
    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        AboutBox1.Visible = True
        AboutBox1.LabelVersion.Text = Application.ProductName & "   ver. " & Application.ProductVersion
        AboutBox1.LabelCopyright.Text = "Copyright by Dana Roe"
        ' Fills the company-name label with the current month and year in M/YYYY form, without
        ' zero padding.
        AboutBox1.LabelCompanyName.Text = Convert.ToString(Date.Now.Month.ToString) & "/" & Convert.ToString(Date.Now.Year)
        AboutBox1.TextBoxDescription.Text = "This is the MASKING program for measuring threshold of a sinusoidal signal at a background of any single noiseband." & vbCrLf & _
                    "This copyright to this software is owned by Dana P. Roe    danaroe@mail.example" & vbCrLf & vbCrLf & _
                     "(For Win XP, Win 7 Win 8, Win 8.1 and Win10. 16- or 24-bit soud card)"
    End Sub


    Private Sub ThresholdToolStripMenuItem_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs)
        Trial.HelpLabel.Text = "Press this button if you want to measure" & vbCrLf & "the absolute threshold." & vbCrLf & "Make sure that at least Subject field is not empty." & vbCrLf & "You cannot run this without subject's initials."
    End Sub
    Private Sub ThresholdToolStripMenuItem_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        Trial.HelpLabel.Text = ""
    End Sub
    Private Sub SettingsToolStripMenuItem_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs)
        Trial.HelpLabel.Text = "Press this button to enter headphones parameters" & vbCrLf & "and output voltage produced by your audio system."
    End Sub
    Private Sub SettingsToolStripMenuItem_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        Trial.HelpLabel.Text = ""
    End Sub
    Public Function LevelCalc(RmsVoltage As Double) As Double
        ' Level in dB relative to UZero. With RmsVoltage = 10 × UZero the result is 20 dB. An
        ' RmsVoltage of 0 gives -Infinity, a negative one gives NaN, and a UZero of 0 gives Infinity.
        Return 20 * Math.Log10(RmsVoltage / UZero)
    End Function
    ''' <summary>
    ''' Takes the third space-separated word of the OS full name and maps it to OSName and to the
    ''' matching mixer executable path. For example, "Microsoft Windows 10 Pro" gives "10".
    ''' </summary>
    Public Sub OperatingSystemDetection()
        Dim OS_short_name, OS_long_name As String 'this is string which will contain only one name of the operating system
        OperatingSystemFullName = My.Computer.Info.OSFullName
        OperatingSystemPlatform = My.Computer.Info.OSPlatform
        OperatingSystemVersion = My.Computer.Info.OSVersion

        Dim myChar As Char = " "c
        Dim t As String = OperatingSystemFullName
        ' The full name must split into at least three words, or the index below fails.
        Dim tSplit() As String = t.Split(New Char() {myChar})
        ' A full name of exactly "Unix" is routed into the Windows 10 branch.
        If OperatingSystemFullName = "Unix" Then tSplit = {"Unix", "as", "10"} ' this host (Mono) is taken as Windows 10
        OS_short_name = ""
        OS_long_name = tSplit(2)
        ' Words longer than five characters are cut to their first five, so "VistaX" would become
        ' "Vista". Short version tokens such as "8.1" and "10" pass through unchanged.
        If tSplit(2).Length > 5 Then
            For i = 0 To 4
                OS_short_name = OS_short_name & OS_long_name(i)
            Next
            tSplit(2) = OS_short_name
        End If

        ' Matching is exact: "8.1" and "8" are separate cases, and any other word leaves OSName
        ' and SystemMixer as they were.
        Select Case tSplit(2)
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
        ' On the Unix path the mixer executable is looked for in the application's own folder.
        If OperatingSystemFullName = "Unix" Then SystemMixer = My.Application.Info.DirectoryPath & "\sndvol.exe"

        ' An unrecognized system shows the message and requests shutdown. OSName keeps its earlier
        ' value, empty on the first run, which POCZ checks before going on.
        If Not (OSName = "WIN-VISTA" Or OSName = "WIN7" Or OSName = "WINXP" Or OSName = "WIN2000" Or OSName = "WIN8.1" Or OSName = "WINDOWS 8" Or OSName = "WINDOWS 10" Or OSName = "WINDOWS 11") Then
            Dim Msg As String = Me.ProductName & " software, version  " & Me.ProductVersion

            MsgBox(Msg & ", has not been compiled for " & OperatingSystemFullName & ". " & vbCrLf & _
                    "You may use it with Windows 11, Windows 10, Windows 8.1, Windows 8, Windows 7, Windows XP or Windows 2000. " & vbCrLf & _
                    "Application will exit now.", , "MASKING: message")
            Me.Close()
            Application.Exit()

        End If
    End Sub
    ''' <summary>
    ''' DirectSound's device list puts the primary sound driver at index 0, so a count of 2 means
    ''' one real output, taken from index 1. With more entries, XP and 2000 use index 1 after
    ''' telling the user, while newer systems show a message and return False. A count of 1 reports
    ''' a missing device, and a count of 0 returns False with no message.
    ''' </summary>
    Private Function SoundCardFinding() As Boolean
        Dim i As Integer
        Dim DX As New Microsoft.DirectX.DirectSound.DevicesCollection
        Dim Devices As String = ""
        SoundCardFinding = False
        ' The loop starts at 1 to skip the primary driver entry, writing each real device's driver
        ' GUID and description to the console.
        If DX.Count > 2 Then
            For i = 1 To DX.Count - 1
                Devices = Devices & i.ToString & ". " & DX.Item(i).Description & vbCrLf
                Console.WriteLine(DX.Item(i).DriverGuid.ToString & vbCrLf & DX.Item(i).Description)
            Next
            If OSName = "WIN7" Or OSName = "WIN-VISTA" Or OSName = "WIN8.1" Or OSName = "WINDOWS 8" Or OSName = "WINDOWS 10" Or OSName = "WINDOWS 11" Then
                MsgBox("There is more than one active sound adapter (or output line) in this system." & vbCrLf & _
                        "To use MASKING: only one sound card output should be active in your computer." & vbCrLf & _
                       "Go to Control panel > Sounds > Playback  and turn off all unused devices." & vbCrLf & _
                        "This application will be closed now.")
                SoundCardFinding = False
            End If
        End If
        If DX.Count > 2 Then
            If OSName = "WINXP" Or OSName = "WIN2000" Then
                Dim i1 = DX.Count - 1
                MsgBox("There are " & i1.ToString & " sound cards in the system" & vbCrLf & _
                       "The " & DX.Item(1).Description & " will be used")
                SoundCardName = DX.Item(1).Description
                SoundCardSecretCode = DX.Item(1).DriverGuid.ToString
                SoundCardFinding = True
            End If
        End If
        If DX.Count = 1 Then
            MsgBox("The mixer of your sound card has not been detected," & vbCrLf & _
                   "or, in case of an internal sound card, headphones" & vbCrLf & _
                   "are not plugged in. Connect headphones and try again. ")

            SoundCardFinding = False
        End If
        If DX.Count = 2 Then
            SoundCardName = DX.Item(1).Description
            SoundCardSecretCode = DX.Item(1).DriverGuid.ToString
            SoundCardFinding = True
        End If

    End Function

    ''' <summary>
    ''' Tests whether DirectSound can load and start the 24-bit WAV in TempDirectory. Success
    ''' records 24; any exception while loading or starting it records 16, and the result also goes
    ''' to Resolution.txt.
    ''' </summary>
    Public Sub Sound_Card_Resolution_Check_Up()
        Dim ProbeDevice As Microsoft.DirectX.DirectSound.Device
        Dim ProbeDescription As Microsoft.DirectX.DirectSound.BufferDescription
        Dim ProbeBuffer As Microsoft.DirectX.DirectSound.SecondaryBuffer = Nothing

        ProbeDevice = New Microsoft.DirectX.DirectSound.Device
        ' The Priority cooperative level needs a window handle, so this form's handle is passed.
        ProbeDevice.SetCooperativeLevel(Me.Handle, Microsoft.DirectX.DirectSound.CooperativeLevel.Priority)
        ProbeDescription = New Microsoft.DirectX.DirectSound.BufferDescription
        ProbeDescription.ControlPositionNotify = True
        ProbeDescription.ControlVolume = True
        ProbeDescription.CanGetCurrentPosition = True

        Try
            ProbeBuffer = New Microsoft.DirectX.DirectSound.SecondaryBuffer(TempDirectory & "\sound_24bit.wav", ProbeDescription, ProbeDevice)
            ' DirectSound volume is in hundredths of a decibel, so -9999 is nearly full
            ' attenuation and the probe is practically silent.
            ProbeBuffer.Volume = -9999

            If ProbeBuffer IsNot Nothing Then
                ProbeBuffer.Play(0, Microsoft.DirectX.DirectSound.BufferPlayFlags.Default)
            End If
            ' A two-element array, so Resolution.txt gets the bit depth on its first line followed
            ' by one empty line.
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
        ' Buffer and device are disposed whichever branch ran.
        If ProbeBuffer IsNot Nothing Then ProbeBuffer.Dispose()
        ProbeDevice.Dispose()
    End Sub

    ''' <summary>
    ''' The first line of VOL_SLIDERS.TXT is the speakers volume and the second is the wave-out
    ''' volume. Both are applied to MixerNumber, then the speakers line is unmuted. Returns True
    ''' only when the file exists and a mixer is present; fewer than two lines, or text that is not
    ''' an integer, throws.
    ''' </summary>
    Public Function RestoreVolumeSettings() As Boolean
        Dim path As String = TempDirectory & "\VOL_SLIDERS.TXT"
        If IO.File.Exists(path) = True Then
            Dim linesReadAllOut() As String = System.IO.File.ReadAllLines(path)
            If MixerControl.mixerGetNumDevs() > 0 Then
                MixerPresent = True
                Call MixerControl.SetOutVolume(MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_DST_SPEAKERS, Convert.ToInt32(linesReadAllOut(0)))
                Call MixerControl.SetOutVolume(MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_SRC_WAVEOUT, Convert.ToInt32(linesReadAllOut(1)))
                Call MixerControl.SetOutLineUnMute(MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_DST_SPEAKERS)
                MixerPresent = True
                Return True
            Else
                MsgBox("It seems that there is no sound card in this computer.  " & vbCrLf & _
                       "Application will be terminated")
                MixerPresent = False
                Return False
            End If
        Else
            MsgBox("Can't find VOL_SLIDERS file. Run settings  to calibrate your system.", , "MASKING:")
            MixerPresent = False
            Return False
        End If
    End Function
    ''' <summary>
    ''' Runs the same steps as RestoreVolumeSettings, except that a missing slider file returns
    ''' False without a message.
    ''' </summary>
    Public Function RestoreVolumeSettings_LimitedForWin7() As Boolean
        Dim path As String = TempDirectory & "\VOL_SLIDERS.TXT"
        If IO.File.Exists(path) = True Then
            Dim linesReadAllOut() As String = System.IO.File.ReadAllLines(path)
            If MixerControl.mixerGetNumDevs() > 0 Then
                MixerPresent = True
                Call MixerControl.SetOutVolume(MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_DST_SPEAKERS, Convert.ToInt32(linesReadAllOut(0)))
                Call MixerControl.SetOutVolume(MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_SRC_WAVEOUT, Convert.ToInt32(linesReadAllOut(1)))
                Call MixerControl.SetOutLineUnMute(MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_DST_SPEAKERS)
                MixerPresent = True
                Return True
            Else
                MsgBox("It seems that there is no sound card in this computer.  " & vbCrLf & _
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
    ''' Changes the current directory into Input_data\MASKExample under ApplicationRootDirectory,
    ''' creating folders as needed, and changes back to ApplicationRootDirectory at the end.
    ''' </summary>
    Public Sub InputFileCreation()
        IO.Directory.SetCurrentDirectory(ApplicationRootDirectory)
        If IO.Directory.Exists("Input_data") = False Then
            IO.Directory.CreateDirectory("Input_data")
        End If
        IO.Directory.SetCurrentDirectory("Input_data")
        If IO.Directory.Exists("MASKExample") = False Then
            IO.Directory.CreateDirectory("MASKExample")
        End If
        IO.Directory.SetCurrentDirectory("MASKExample")

        ' Bounds 0 to 35 give 36 lines, and only the first 21 are set, so the file ends with 15
        ' empty lines.
        Dim linesINI(35) As String
        linesINI(0) = "Input data to MASKING software"
        linesINI(1) = "48000"
        linesINI(2) = "MASKExample"
        linesINI(3) = "L"
        linesINI(4) = "1000"
        linesINI(5) = "65"
        linesINI(6) = "500"
        linesINI(7) = "300"
        linesINI(8) = "0"
        linesINI(9) = "10"
        linesINI(10) = "1000"
        linesINI(11) = "200"
        linesINI(12) = "65"
        linesINI(13) = "0"
        linesINI(14) = "42"
        linesINI(15) = "2 AFC"
        linesINI(16) = "2d1u"
        linesINI(17) = "2"
        linesINI(18) = "500"
        linesINI(19) = "10"
        linesINI(20) = "0"

        ' The file is left read-only each time, and WriteAllLines cannot overwrite a read-only
        ' file, so the attribute is reset first.
        If System.IO.File.Exists("MASKExample.in") = True Then
            System.IO.File.SetAttributes("MASKExample.in", IO.FileAttributes.Normal)
        End If
        System.IO.File.WriteAllLines("MASKExample.in", linesINI)
        IO.File.SetAttributes("MASKExample.in", IO.FileAttributes.ReadOnly)
        IO.Directory.SetCurrentDirectory(ApplicationRootDirectory)
    End Sub
End Class
