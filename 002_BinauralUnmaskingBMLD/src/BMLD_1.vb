Imports System.IO
Imports System.Runtime.InteropServices.Marshal

''' <summary>
''' This is the start-up form. Its shared fields hold the experiment settings and level limits used
''' across the program.
''' </summary>
Public Class BMLD_1
    Public Const CR As String = vbCrLf
    Public Const TwoPi As Double = 2.0 * Math.PI
    ''' <summary>
    ''' This is the RMS of a unit-amplitude sine, 1 / sqrt(2), and it scales the digital reference
    ''' level in the startup sequence.
    ''' </summary>
    Public Shared OneOverSqrtTwo As Double = 0.707106781186547           ' Used in the attenuation of cosine ramps

    ''' <summary>
    ''' Each entry describes one mixer control, and NNGG holds up to 26 of them.
    ''' </summary>
    Public Structure NamesAndGainsInMixer                            ' entry for an item in the mixer combo box.
        Public Name As String
        Public ControlType As Integer
        Public Value As Integer
        Public Gain As Integer
        Public Mute As Boolean
    End Structure
    ''' <summary>
    ''' This is the RMS of a full-scale sine of amplitude 1.
    ''' </summary>
    Public Shared CalibrationToneRMS As Double = 0.707106781186547
    Public Shared SamplingRate As Integer = 48000
    Public Shared Subject As String = "BMLDExampleSIM"
    ''' <summary>
    ''' Res(8) has nine elements, indices 0 to 8.
    ''' </summary>
    Public Shared Res(8) As Double
    Public Shared OSName As String = ""
    Public Shared OperatingSystemFullName As String = ""
    Public Shared OperatingSystemPlatform As String = ""
    Public Shared OperatingSystemVersion As String = ""
    Public Shared SoundCardName As String = ""
    Public Shared SoundCardSecretCode As String = ""
    Public Shared NBCentreFrequency As Double = 1000.0      ' central frequency of the signal noiseband
    Public Shared NBBandwidth As Double = 1.0               ' bandwidth of the signal noiseband
    Public Shared Method As String = "2 AFC"                'default values for threshold measurement procedure
    Public Shared Procedure As String = "2d1u"
    Public Shared AbsThMethod As String = "2 AFC"                'default values for absolute thresholds measurement procedure
    Public Shared AbsThProcedure As String = "2d1u"
    Public Shared ThreeAFC As Boolean = False
    Public Shared MaskingType As String = "NOR"                      ' Shape of envelope for the stimuli- NOR - normal, Co - continuous, NON - noise only - used when regarding the sequence of signals
    Public Shared MaskingTiming As String = "SIM"                 ' Possible values SIM (from simultaneous), FOR (forward), BACK (backward)
    Public Shared RiseDecayTime As Double = 20.0                        ' RiseDecayTime-see below
    Public Shared DeltaT As Double = 100.0                            ' DeltaT-see below
    Public Shared ProbeDuration As Double = 50.0
    Public Shared SignalLevel As Double = 60.0                ' signal level in dB SPL for stimulation
    Public Shared PSDofNoise As Double = 0.0                    ' noise noisebaand spectrum level
    Public Shared NOISE(,) As Double = New Double(1, 1) {}        ' Empty arrar for Noise waveform
    Public Shared SINE(,) As Double = New Double(1, 1) {}        ' Empty arrar for Sine waveform
    Public Shared NOISE_SIGNAL(,) As Double = New Double(1, 1) {}

    Public Shared NOISE_SIGNAL_FORWARD(,) As Double = New Double(1, 1) {}  ' Empty arrar for Noise&Sine waveform
    Public Shared NOISE_SIGNAL_BACKWARD(,) As Double = New Double(1, 1) {}


    Public Shared LeftEarSignalFrequency As Double = 500.0
    Public Shared LeftEarInitialSignalLevel As Double = 65.0
    Public Shared LeftEarSignalLevel As Double = LeftEarInitialSignalLevel           ' signal level in dB SPL for stimulation in dB SPL
    Public Shared LeftEarSignalPhase As Double = 0.0
    Public Shared LeftEarNBCentreFrequency As Double = 500.0                     ' central frequency of the noiseband
    Public Shared LeftEarNBBandwidth As Double = 300.0                                  ' bandwidth of the noiseband
    Public Shared LeftEarNoiseType As Integer = 0                                    '1- Left 0- Inphase(Orhtophase) 1- Antiphase 2- Right 3- Right Inverted 4 - Right no frequency shift
    Public Shared LeftEarNoiseLevel As Double = 60.0                                       ' In db SPL masking noise-left ear

    ''' <summary>
    ''' Shared initializers run in text order, so the left-ear fields above are already set when
    ''' these copy them. They copy only once. Later changes to left-ear values reach the right ear
    ''' only where the setup copies them.
    ''' </summary>
    Public Shared RightEarSignalFrequency As Double = BMLD_1.LeftEarSignalFrequency                  ' BMLD2 500.0
    Public Shared RightEarInitialSignalLevel As Double = BMLD_1.LeftEarInitialSignalLevel
    Public Shared RightEarSignalLevel As Double = BMLD_1.LeftEarSignalLevel
    Public Shared RightEarSignalPhase As Double = BMLD_1.LeftEarSignalPhase
    Public Shared RightEarNBCentreFrequency As Double = BMLD_1.LeftEarNBCentreFrequency
    Public Shared RightEarNBBandwidth As Double = BMLD_1.LeftEarNBBandwidth
    Public Shared RightEarNoiseLevel As Double = BMLD_1.LeftEarNoiseLevel
    ''' <summary>
    ''' There is no initializer, so this starts at 0.
    ''' </summary>
    Public Shared RightEarNoiseType As Integer                                    '0- Left 1- Inphase 2- Antiphase 3- Right 4- Right Inverted
    ''' <summary>
    ''' LeftEarPSDofNoise has no initializer, so this always starts at 0.
    ''' </summary>
    Public Shared RightEarPSDofNoise As Double = LeftEarPSDofNoise

    Public Shared HeadphonesLevelCorrection As Double
    Public Shared MinLevelForNoise As Double = -20.0
    Public Shared BMLDMaskerDuration As Double = 600.0
    Public Shared BMLDRamp As Double = 20.0
    Public Shared SignalDelayAheadMasker As Double = 0.0
    Public Shared BMLDSignalDuration As Double = 600.0
    Public Shared BMLDisi As Double = 400.0 ' ms interstimulus interval 


    Public Shared BMLDExperimentType As Integer = 1
    Public Shared MaskerType As Integer
    Public Shared SignalType As Integer
    Public Shared ProbeType As Integer
    Public Shared MeasuredThresholdType As Integer = 0
    Public Shared Checking As Boolean = True

    Public Shared DataHasBeenSaved As Boolean = False

    'Definitions of additional parameters

    Public Shared LeftEarCF As Double = 500.0
    Public Shared RightEarCF As Double = 500.0

    Public Shared LeftEarSignalBandwidth As Double = 100.0 'BMLD 4 ' in Hz
    Public Shared RightEarSignalBandwidth As Double = 100.0                          'BMLD 4

    Public Shared StartingNoisebanLevelLE As Double = 65.0
    Public Shared StartingNoisebanLevelRE As Double = 65.0
    Public Shared RightEarSignalNoisebandDelay As Double = 0.0 ' in ms
    Public Shared REReversedBandIndex As Integer = 0
    Public Shared ToneOrNoisebandInitialIndex As Integer = 0

    ''' <summary>
    ''' This holds 26 mixer entries, indices 0 to 25.
    ''' </summary>
    Public Shared NNGG() As NamesAndGainsInMixer = New NamesAndGainsInMixer(25) {}
    Public Shared MaxLevelForSine As Double
    Public Shared MinLevelForSine As Double
    Public Shared MinLevelForSine_TRUE As Double
    Public Shared MaxLevelForNoise As Double
    Public Shared MixerNumber As Integer
    Public MixerPresent As Boolean

    ''' <summary>
    ''' This is the default for XP and 2000. OperatingSystemDetection replaces it for recognised
    ''' systems.
    ''' </summary>
    Public SystemMixer As String = Environment.GetFolderPath(Environment.SpecialFolder.System) & "\sndvol32.exe"
    Public MixerProcess As System.Diagnostics.Process = New System.Diagnostics.Process()
    Public Shared ApplicationRootDirectory As String
    Public Shared TempDirectory As String
    Public isi As Double = 0.3                  ' Time interval between intervals 1 and 2
    Public SignalFrequency As Double = 1000     ' Frequency of the Signal sinusoid
    Public InitialDeviation As Double           ' starting deviation of signal amplitude from its starting value in the experimental run
    Public Threshold As Double
    Public ThresholdWasRun As Boolean = False
    Public FMModulationRate As Double = 5.0 ' frequency in Hz
    Public Shared UZero As Double
    Public Shared UZeroDigital As Double
    Public Shared Answer As String
    Public Shared SoundCardResolution As Integer
    Public Shared HeadphonesEmits As Double
    Public Ear As String = "L"             ' Left ear
    Public Shared Voltage As Double
    Public Shared MeasuredVoltage As Double
    Public SignalFileName As String
    Public TotalNofTurnpoints As Integer = 12
    ''' <summary>
    ''' The array is sized once from TotalNofTurnpoints, giving 13 elements for 12. Changing
    ''' TotalNofTurnpoints later does not resize it.
    ''' </summary>
    Public Turnpoints(TotalNofTurnpoints) As Double
    Public ThresholdMeasurementPresent As Boolean = False
    Public TrialSetupPresent As Boolean = False
    Public SettingsPresent As Boolean = False
    Public PreveiewPresent As Boolean = True
    Public MainMeasuremet As Boolean = False
    Public OutDataL(1) As Double  'variables used in experimental run
    Public OutDataLTPMA(1) As Double
    Public OutDataF(1) As Double
    Public OutDataFTPMA(1) As Double
    Public SuccesfullyFinished As Boolean = False
    Public Msg As String = "BMLD: warning message"
    Public SignalInterval As Integer
    Public TrialNumber As Integer
    Public Response As Integer
    Public InitialPairs As Integer = 3
    Public Direction As String  ' Up or Down
    Public PreviousAnswer As String ' Answer in the previous trial. Correct or Incorrect.
    Public NumberOfCOrrectAnswers As Integer
    Public TurnpointNumber As Integer
    Public Deviation As Double
    Public Nazwa As String
    Public KeyBoardActive As Boolean = False
    Public RandomLevelRange As Double = 6.0
    Public AMModulationRate As Double
    Public AMModulationDepth As Double = 0.0
    Public AMFMPhaseShift As Double = 0.0
    Public AMDepthCurrent As Double = 0.0
    Public Shared MaxNumOfCorrectAnswers As Integer
    Public Shared MinNumOfCorrectAnswers As Integer
    Public Shared NumberOfIntervals As Integer
    Public Shared AbsThMaxNumOfCorrectAnswers As Integer
    Public Shared AbsThMinNumOfCorrectAnswers As Integer
    Public Shared InitialSignalLevel As Double
    Public Shared InitialNoiseLevel As Double
    Public Shared NoiseLevel As Double
    Public Shared LeftEarPSDofNoise As Double
    Public Shared NumberOfInputArguments As Integer

    ''' <summary>
    ''' This is the start-up sequence. Directory, OS check, sound card search, resolution probe,
    ''' calibration files, example inputs, mixer and level limits run in this order, and each step
    ''' relies on values from the one before.
    ''' </summary>
    Public Sub POCZ_BMLD()
        ApplicationRootDirectory = Directory.GetCurrentDirectory()
        Dim DalroLixInstance As DalroLix
        Dim CalibString As String
        Dim VoltageString As String
        Dim HeadphonesString As String

        ' This is relative to the current directory at start-up. All later relative paths, such as
        ' Input_data, resolve under this folder.
        If (Not System.IO.Directory.Exists("Binaural_Unmasking_BMLD")) Then
            System.IO.Directory.CreateDirectory("Binaural_Unmasking_BMLD")
        End If
        System.IO.Directory.SetCurrentDirectory("Binaural_Unmasking_BMLD")
        ' ApplicationRootDirectory is taken again after the change, so the value from the first
        ' line of this method does not last.
        ApplicationRootDirectory = Directory.GetCurrentDirectory()
        ' TempDirectory holds calib.txt, voltage.txt, Headphones.txt, VOL_SLIDERS.TXT,
        ' sound_24bit.wav and Resolution.txt, which are read or written below.
        If My.Computer.Name.ToUpper = "LAPTOP64" Then
            If Strings.Left(Directory.GetCurrentDirectory.ToUpper, 17) = "C:\USERS\CALRELIN" Then
                TempDirectory = "C:\Users\Zenlenix\Documents\Visual Studio 2010\Projects\Psychoacoustics\PSYCHO\Psycho\bin\Debug"
            Else
                TempDirectory = "C:\Users\Public\PSYCHOACOUSTICS"
            End If
        Else
            If Strings.Left(Directory.GetCurrentDirectory.ToUpper, 17) = "C:\USERS\CALRELIN" Then
                TempDirectory = "C:\Users\Calrelin\Documents\Visual Studio 2010\Projects\PSYCHOACOUSTICS\Psychoacoustics\Psycho\bin\Debug"
            Else
                TempDirectory = "C:\Users\Public\PSYCHOACOUSTICS"
            End If
        End If
        If Environment.GetEnvironmentVariable("PSYCHOACOUSTICS") <> "" Then TempDirectory = Environment.GetEnvironmentVariable("PSYCHOACOUSTICS")

        ' This runs before the calibration files are converted to numbers below.
        DalroLix.DecimalPointShapeChange()
        ' OSName must be set before SoundCardFinding, which branches on it.
        OperatingSystemDetection() ' Gets name and version of OS
        If OSName = "" Then Exit Sub
        DalroLix.TurnOffSystemSounds()

        ' This needs OSName from OperatingSystemDetection. With more than one output, the result
        ' depends on it.
        If SoundCardFinding() Then
            ' This needs TempDirectory for the test file, and it sets SoundCardResolution for the
            ' level limits below.
            Sound_Card_Resolution_Check_Up() ' Obtains  the resolution of a soundcard (16 - or 24-bit) or (16 or 24 bit)
            '    " sound_24bit.wav" holds 24bit data whereas  sound.wav - 16bit data.  Resolution.txt holds the answer.

            If MixerControl.mixerGetNumDevs > 0 Then
                MixerPresent = True
            End If
            ' When the file is absent, MeasuredVoltage keeps its default of 0.
            If File.Exists(TempDirectory & "\calib.txt") Then
                CalibString = File.ReadAllText(TempDirectory & "\calib.txt")
                ' The file text is converted to Double implicitly. Text that is not a number
                ' throws InvalidCastException.
                MeasuredVoltage = CalibString
            End If
            If File.Exists(TempDirectory & "\voltage.txt") Then
                VoltageString = File.ReadAllText(TempDirectory & "\voltage.txt")
                ' Voltage is converted the same way and stays 0 without voltage.txt.
                Voltage = VoltageString
            End If
            If File.Exists(TempDirectory & "\Headphones.txt") Then
                HeadphonesString = File.ReadAllText(TempDirectory & "\Headphones.txt")
                ' HeadphonesEmits is converted the same way and stays 0 without Headphones.txt.
                HeadphonesEmits = HeadphonesString
            End If

            DalroLixInstance = New DalroLix
            ' This changes the current directory several times and leaves it at
            ' ApplicationRootDirectory.
            InputFileCreation()  ' Places " Input_Data" file into System.IO.Directory.SetCurrentDirectory("Input_data") /subject

            If MixerControl.mixerGetNumDevs > 0 Then
                MixerNumber = 0
                MixerPresent = True
                Dim GMR As New GetMixerReady() ' for output and input line selection
                GMR.InitializeMixerSection() 'gets the course type, number, Source Dest(Line) Type, Input and output line source
                GMR.CheckGainsAndSaveThem() ' When new hardware can be simply swaped the program automatically detects its gains and sets the graphic interface
                GMR.CheckMutesAndSaveThem()

            Else
                ' Application.Exit returns to this method. The level limits below are still
                ' computed on this path.
                MsgBox("It seems that there is no sound card in this computer.  " & vbNewLine & "Application will be terminated")
                Application.Exit()
            End If

            ' This stays ahead of the level calculation below, since all limits derive from the
            ' maximum.
            DalroLixInstance.CalcUZero()
            ' CalcUZero is called first, so the reference is set before the maximum is derived.
            ' Math.Floor keeps the maximum at or below the computed level. Example: 99.6 gives 99.
            MaxLevelForSine = Math.Floor(DalroLixInstance.LevelCalc(MeasuredVoltage))

            ' SoundCardResolution comes from the probe above, and anything other than 24 takes the
            ' 16-bit branch. For 16 bits the true floor of 96 dB matches 20*log10(2^16), about
            ' 96.3 dB. Example with MaxLevelForSine = 105: for 24-bit, Min is 5 and TRUE is -33;
            ' for 16-bit, Min is 15 and TRUE is 9.
            If SoundCardResolution = 24 Then
                MinLevelForSine = MaxLevelForSine - 100
                MinLevelForSine_TRUE = MaxLevelForSine - 138
            Else
                MinLevelForSine = MaxLevelForSine - 90
                MinLevelForSine_TRUE = MaxLevelForSine - 96
            End If
            ' The noise ceiling sits 12 dB below the sine ceiling. With 105 that is 93.
            MaxLevelForNoise = MaxLevelForSine - 12

            ' UZeroDigital is the digital RMS that corresponds to 0 dB on the scale where a
            ' full-scale sine (RMS 0.7071) sits at MaxLevelForSine. Example: MaxLevelForSine = 100
            ' gives 0.7071 * 10^-5 = 7.07e-6, and 20*log10(0.7071 / 7.07e-6) = 100 dB. It must use
            ' the floored value, so it stays ahead of the reassignment below.
            UZeroDigital = OneOverSqrtTwo * (10 ^ (-(MaxLevelForSine / 20)))

            BMLDExperimentType = 1


        Else
            ' No usable single output was found. None of the setup above runs.
            Application.Exit()
        End If
    End Sub

    Private Sub MASKING_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
    End Sub

    Private Sub QUITToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles QUITToolStripMenuItem.Click
        Application.Exit()
    End Sub

    Private Sub NewTrialToolStripMenuItem_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If TrialSetupPresent Then
            BMLD_Trial.HelpLabel.Text = "Close the existing Trial Setup Form" & CR & "to open a new one"
        End If
    End Sub

    Private Sub NewTrialToolStripMenuItem_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        BMLD_Trial.HelpLabel.Text = ""
    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        AboutBox1.Visible = True
        AboutBox1.LabelVersion.Text = System.Windows.Forms.Application.ProductName & "   ver. " & System.Windows.Forms.Application.ProductVersion
        AboutBox1.LabelCopyright.Text = ""
        AboutBox1.LabelCompanyName.Text = Convert.ToString(DateTime.Now.Month.ToString) & "/" & Convert.ToString(DateTime.Now.Year)
        AboutBox1.TextBoxDescription.Text = "This is the MASKING program for measuring threshold of a sinusoidal signal at a background of any single noiseband." & CR & "(For Win XP, Win 7 Win 8, Win 8.1 and Win10. 16- or 24-bit soud card)"


    End Sub

    Private Sub ThresholdToolStripMenuItem_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs)
        BMLD_Trial.HelpLabel.Text = "Press this button if you want to measure" & CR & "the absolute threshold." & CR & "Make sure that at least Subject field is not empty." & CR & "You cannot run this without subject's initials."

    End Sub

    Private Sub ThresholdToolStripMenuItem_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        BMLD_Trial.HelpLabel.Text = ""

    End Sub

    Private Sub SettingsToolStripMenuItem_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs)
        BMLD_Trial.HelpLabel.Text = "Press this button to enter headphones parameters" & CR & "and output voltage produced by your audio system."
    End Sub

    Private Sub SettingsToolStripMenuItem_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        BMLD_Trial.HelpLabel.Text = ""
    End Sub


    ''' <summary>
    ''' This returns the level in dB relative to UZero. Example: ZZZ = 10 * UZero gives 20 dB, and
    ''' ZZZ = UZero gives 0 dB. ZZZ = 0 gives -Infinity, a negative ZZZ gives NaN, and UZero = 0
    ''' with a positive ZZZ gives +Infinity.
    ''' </summary>
    Public Function LevelCalc(ByVal ZZZ As Double) As Double
        Dim Level As Double
        Level = 20.0 * Math.Log10(ZZZ / UZero)
        Return Level
    End Function

    Public Sub OperatingSystemDetection()
        OperatingSystemFullName = My.Computer.Info.OSFullName
        OperatingSystemPlatform = My.Computer.Info.OSPlatform
        OperatingSystemVersion = My.Computer.Info.OSVersion

        Dim delimiter As Char = " "
        Dim substrings() As String = OperatingSystemFullName.Split(delimiter)
        If OperatingSystemFullName = "Unix" Then substrings = {"Unix", "as", "10"} ' this host (Mono) is taken as Windows 10
        Dim Ai As Integer
        Dim junk As String = ""
        ' The third space-separated word of the OS name is used, for example "10" from "Microsoft
        ' Windows 10 Pro". A name with fewer than three words throws IndexOutOfRangeException
        ' here.
        Dim input As String = substrings(2)

        ' A word longer than five characters is cut to its first five. "Vista" is exactly five and
        ' passes unchanged.
        If substrings(2).Length > 5 Then
            Ai = 0
            Do While Ai <= 4
                junk = junk & input(Ai)
                Ai += 1
            Loop
            substrings(2) = junk
        End If

        Select Case substrings(2)
            Case "Vista"
                OSName = "WIN-VISTA"  ' Kodowanie
                SystemMixer = Environment.GetFolderPath(Environment.SpecialFolder.System) & "\sndvol.exe"
                ' SpecialFolder.System members represent the System32 directory of Windows 2000, Windows XP, Windows Server 2003 or later

            Case "7"
                OSName = "WIN7"  ' Kodowanie
                SystemMixer = Environment.GetFolderPath(Environment.SpecialFolder.System) & "\sndvol.exe"

            Case "XP"
                OSName = "WINXP"  ' Kodowanie
                SystemMixer = Environment.GetFolderPath(Environment.SpecialFolder.System) & "\sndvol32.exe"

            Case "2000"
                OSName = "WIN2000"  ' Kodowanie
                SystemMixer = Environment.GetFolderPath(Environment.SpecialFolder.System) & "\sndvol32.exe"
            Case "8.1"
                OSName = "WIN8.1"  ' Kodowanie
                SystemMixer = Environment.GetFolderPath(Environment.SpecialFolder.System) & "\sndvol.exe"
            Case "8"
                OSName = "WINDOWS 8"  ' Kodowanie
                SystemMixer = Environment.GetFolderPath(Environment.SpecialFolder.System) & "\sndvol.exe"
            Case "10"
                OSName = "WINDOWS 10"  ' Kodowanie
                SystemMixer = Environment.GetFolderPath(Environment.SpecialFolder.System) & "\sndvol.exe"
            Case "11"
                OSName = "WINDOWS 11"  ' Kodowanie
                SystemMixer = Environment.GetFolderPath(Environment.SpecialFolder.System) & "\sndvol.exe"
        End Select
        If OperatingSystemFullName = "Unix" Then SystemMixer = My.Application.Info.DirectoryPath & "\sndvol.exe"

        ' An unmatched word leaves OSName empty and ends up here.
        If Not (OSName = "WIN-VISTA" Or OSName = "WIN7" Or OSName = "WINXP" Or OSName = "WIN2000" Or OSName = "WIN8.1" Or OSName = "WINDOWS 8" Or OSName = "WINDOWS 10" Or OSName = "WINDOWS 11") Then
            Dim Command As String = Me.ProductName & " software, version  " & Me.ProductVersion
            MsgBox(Command & ", has not been compiled for " & OperatingSystemFullName & ". " & vbNewLine & "You may use it with Windoes 8.1, Windows 8, Windows 7, Windows XP or Windows 2000. " & vbNewLine & "Application will exit now.", , Msg)
            ' Close and Exit both return. The caller sees the empty OSName and stops before the
            ' sound card search.
            Me.Close()
            Application.Exit()
        End If
    End Sub

    Private Function SoundCardFinding() As Boolean

        Dim DevColl As New Microsoft.DirectX.DirectSound.DevicesCollection
        Dim KsiazkaAdresowa As String = ""
        Dim i As Integer
        SoundCardFinding = False

        ' DirectSound lists the primary sound driver first. A real device therefore starts at
        ' index 1, and Count - 1 is the number of real outputs.
        If DevColl.Count > 2 Then
            For i = 1 To DevColl.Count - 1
                KsiazkaAdresowa = KsiazkaAdresowa & i.ToString & ". " & DevColl(i).Description & CR
                System.Console.WriteLine(DevColl(i).DriverGuid.ToString & CR & DevColl(i).Description)
            Next

            ' On these systems several outputs are refused. With any other OSName, including an
            ' empty one, no message is shown and the result stays False.
            If OSName = "WIN7" Or OSName = "WIN-VISTA" Or OSName = "WIN8.1" Or OSName = "WINDOWS 8" Or OSName = "WINDOWS 10" Or OSName = "WINDOWS 11" Then
                MsgBox("There is more than one active sound adapter (or output line) in this system." & vbNewLine & "To use this software only one sound card output should be active in your computer." & vbNewLine & "Go to Control panel > Sounds > Playback  and turn off all unused devices." & vbNewLine & "This application will be closed now.")
                SoundCardFinding = False
            End If
        End If

        If DevColl.Count > 2 Then

            ' On XP and 2000 several cards are accepted, and the first real device at index 1 is
            ' used.
            If OSName = "WINXP" Or OSName = "WIN2000" Then
                MsgBox("There are " + (DevColl.Count - 1).ToString + " sound cards in the system" & vbNewLine & "The " & DevColl(1).Description & " will be used")
                SoundCardName = DevColl(1).Description
                SoundCardSecretCode = DevColl(1).DriverGuid.ToString
                SoundCardFinding = True
            End If
        End If
        ' Only the primary driver is listed, so no usable output is present. A count of 0 matches
        ' no branch and returns False without a message.
        If DevColl.Count = 1 Then
            MsgBox("The mixer of your sound card has not been detected," & vbNewLine & "or, in case of an internal sound card, headphones" & vbNewLine & "are not plugged in. Connect headphones and try again. ")
            SoundCardFinding = False
        End If
        ' Exactly one real output is present. Its description and driver GUID are kept and the
        ' search succeeds.
        If DevColl.Count = 2 Then
            SoundCardName = DevColl(1).Description
            SoundCardSecretCode = DevColl(1).DriverGuid.ToString
            SoundCardFinding = True
        End If
    End Function

    'Obtains  the resolution of a soundcard (16 - or 24-bit) or (16 or 24 bit)
    'and places its value in a file " Resolution.txt" located at \PSYCHOACOUSTICS

    Public Sub Sound_Card_Resolution_Check_Up()
        Dim Device As New Microsoft.DirectX.DirectSound.Device
        ' This runs outside the Try, so a failure here propagates out of the startup sequence. It
        ' is not reported as a 16-bit card.
        Device.SetCooperativeLevel(Me.Handle, Microsoft.DirectX.DirectSound.CooperativeLevel.Priority)
        Dim BuffDesc As New Microsoft.DirectX.DirectSound.BufferDescription

        BuffDesc.ControlPositionNotify = True
        BuffDesc.ControlVolume = True
        BuffDesc.CanGetCurrentPosition = True
        Dim Sounds As Microsoft.DirectX.DirectSound.SecondaryBuffer = Nothing
        Dim Linie() As String

        Try
            ' Loading and playing the 24-bit test file without an exception counts as a 24-bit
            ' card. Any exception, including a missing file, falls through to the 16-bit branch.
            Sounds = New Microsoft.DirectX.DirectSound.SecondaryBuffer(TempDirectory & "\sound_24bit.wav", BuffDesc, Device)
            ' DirectSound volume is in hundredths of a decibel, so -9999 is about 100 dB of
            ' attenuation. The probe is close to inaudible.
            Sounds.Volume = -9999
            If Not (Sounds Is Nothing) Then
                Sounds.Play(0, Microsoft.DirectX.DirectSound.BufferPlayFlags.Default)
            End If
            ' Catching error if there is no errow then obviously a card is a 24-bit one.
            ReDim Linie(1)
            ' ReDim Linie(1) makes two entries. The second stays Nothing and is written as an
            ' empty line.
            Linie(0) = "24"
            SoundCardResolution = 24
            File.WriteAllLines(TempDirectory & "\Resolution.txt", Linie)
        Catch
            ReDim Linie(1)
            Linie(0) = "16"
            SoundCardResolution = 16
            File.WriteAllLines(TempDirectory & "\Resolution.txt", Linie)
        End Try
        If Not (Sounds Is Nothing) Then
            Sounds.Dispose()
        End If
        Device.Dispose()

    End Sub


    Public Function RestoreVolumeSettings() As Boolean

        Dim Linie() As String
        ' This local shadows the shared TempDirectory and holds the full path of the slider file.
        Dim TempDirectory As String = BMLD_1.TempDirectory & "\VOL_SLIDERS.TXT"
        If (File.Exists(TempDirectory)) Then
            ' The file must have at least two lines holding integers. Fewer lines throw
            ' IndexOutOfRangeException, and non-integer text throws FormatException from
            ' Convert.ToInt32.
            Linie = File.ReadAllLines(TempDirectory)
            If MixerControl.mixerGetNumDevs > 0 Then
                MixerPresent = True
                ' The saved slider values are passed to the mixer unchanged.
                MixerControl.SetOutVolume(MixerNumber, 4, Convert.ToInt32(Linie(0)))
                MixerControl.SetOutVolume(MixerNumber, 4104, Convert.ToInt32(Linie(1)))
                MixerControl.SetOutLineUnMute(MixerNumber, 4)
                MixerPresent = True
                RestoreVolumeSettings = True
            Else
                MsgBox("It seems that there is no sound card in this computer.  " & vbNewLine & "Application will be terminated")
                MixerPresent = False
                RestoreVolumeSettings = False
            End If
        Else
            ' A missing file is reported and returns False. No mixer setting is changed.
            MsgBox("Can't find VOL_SLIDERS file. Run settings  to calibrate your system.", , Msg)
            MixerPresent = False
            RestoreVolumeSettings = False
        End If
    End Function


    Public Function RestoreVolumeSettings_LimitedForWin7() As Boolean

        Dim Linie() As String
        Dim TempDirectory As String = BMLD_1.TempDirectory & "\VOL_SLIDERS.TXT"
        ' This works like RestoreVolumeSettings, except that a missing file returns False without
        ' a message.
        If (File.Exists(TempDirectory)) Then
            Linie = File.ReadAllLines(TempDirectory)
            If MixerControl.mixerGetNumDevs > 0 Then
                MixerPresent = True
                MixerControl.SetOutVolume(MixerNumber, 4, Convert.ToInt32(Linie(0)))
                MixerControl.SetOutVolume(MixerNumber, 4104, Convert.ToInt32(Linie(1)))
                MixerControl.SetOutLineUnMute(MixerNumber, 4)
                MixerPresent = True
                RestoreVolumeSettings_LimitedForWin7 = True
            Else
                MsgBox("It seems that there is no sound card in this computer.  " & vbNewLine & "Application will be terminated")
                MixerPresent = False
                RestoreVolumeSettings_LimitedForWin7 = False
            End If
        Else
            MixerPresent = False
            RestoreVolumeSettings_LimitedForWin7 = False
        End If
    End Function

    Public Sub BMLDMenuItem_Click(sender As Object, e As EventArgs) Handles BMLDMenuItem.Click

    End Sub

    Public Sub BMLDMenuItem1_Click(sender As Object, e As EventArgs) Handles BMLDMenuItem1.Click

        ' The experiment type is set before the trial form opens.
        BMLDExperimentType = 1
        BMLD_Trial.Close()
        ' This uses the default form instance, while the other items create a new instance on each
        ' click, so several trial forms can be open at once.
        BMLD_Trial.Show()
        Me.Refresh()
    End Sub

    Private Sub BMLDMenuItem2_Click(sender As Object, e As EventArgs) Handles BMLDMenuItem2.Click

        BMLDExperimentType = 2
        BMLD_Trial.Close()
        Dim BMLD_ As New BMLD_Trial
        BMLD_.Show()
        Me.Refresh()
    End Sub

    Private Sub BMLDMenuItem3_Click(sender As Object, e As EventArgs) Handles BMLDMenuItem3.Click


        BMLDExperimentType = 3
        BMLD_Trial.Close()
        Dim BMLD_ As New BMLD_Trial
        BMLD_.Show()
        Me.Refresh()
    End Sub

    Private Sub BMLDMenuItem4_Click(sender As Object, e As EventArgs) Handles BMLDMenuItem4.Click

        BMLDExperimentType = 4
        BMLD_Trial.Close()
        Dim BMLD_ As New BMLD_Trial
        BMLD_.Show()
        Me.Refresh()
    End Sub

    Private Sub BMLDMenuItem5_Click(sender As Object, e As EventArgs) Handles BMLDMenuItem5.Click

        BMLDExperimentType = 5
        BMLD_Trial.Close()
        Dim BMLD_ As New BMLD_Trial
        BMLD_.Show()
        Me.Refresh()
    End Sub

    Private Sub BMLDMenuItem6_Click(sender As Object, e As EventArgs) Handles BMLDMenuItem6.Click

        BMLDExperimentType = 6
        BMLD_Trial.Close()
        Dim BMLD_ As New BMLD_Trial
        BMLD_.Show()
        Me.Refresh()
    End Sub

    Public Sub RunBMLD()
        BMLD_Trial.Close()
        ' RunBMLD does not set BMLDExperimentType. It keeps 1 from startup or the last menu
        ' choice.
        Me.Hide()
        BMLD_Trial.Show()
        Me.Refresh()
    End Sub
    Private Sub BMLDPictureBox_Click(sender As Object, e As EventArgs) Handles BMLDPictureBox.Click
        RunBMLD()
    End Sub

    Private Sub BMLDLabel_Click(sender As Object, e As EventArgs) Handles BMLDLabel.Click
        RunBMLD()
    End Sub

    Private Sub BMLDButton_Click(sender As Object, e As EventArgs) Handles BMLDButton.Click
        RunBMLD()
    End Sub

    Public Sub InputFileCreation()

        ' The same name is used for the subfolder, the .in file and entry 7 inside the file.
        Dim InputFileName As String = "BMLDExampleSIM"
        Dim InputFullFileName As String = InputFileName & ".in"
        Dim Linies() As String
        ' Each file starts from the application root. The relative folder names then resolve under
        ' it whatever directory the previous block left current.
        System.IO.Directory.SetCurrentDirectory(ApplicationRootDirectory)
        If (Not System.IO.Directory.Exists("Input_data")) Then
            System.IO.Directory.CreateDirectory("Input_data")
        End If
        System.IO.Directory.SetCurrentDirectory("Input_data")
        If (Not System.IO.Directory.Exists(InputFileName)) Then
            System.IO.Directory.CreateDirectory(InputFileName)
        End If
        System.IO.Directory.SetCurrentDirectory(InputFileName)

        ' ReDim Linies(45) gives 46 entries. Entries left unset are Nothing and are written as
        ' empty lines, so every file has 46 lines.
        ReDim Linies(45)
        Linies(0) = " Input data to BMLD software"
        Linies(1) = "0" 'Method
        Linies(2) = "0" ' 1up/down
        Linies(3) = "95"    '  Initial intensity
        Linies(4) = "1" 'Step
        Linies(5) = "48000"   'Sampling frequency
        Linies(6) = "1" ' BMLD condition type
        Linies(7) = InputFileName 'Name of a masking stimuli waveform
        Linies(8) = "Left Ear"
        Linies(9) = "500" 'Left signal frequency
        Linies(10) = "70" 'Left signal level
        Linies(11) = "0" ' Left noiseband central frequency
        Linies(12) = "1000" 'Left bandwidth
        Linies(13) = "300" 'Left noise level
        Linies(14) = "0" 'Empty 'comment
        Linies(15) = "60" 'Left initial noiseband level
        Linies(16) = "35.2" 'PSD of noise

        Linies(17) = "Right Ear"
        Linies(18) = "500" 'Right signal frequency
        Linies(19) = "70" 'Right signal level
        Linies(20) = "0" ' Right noiseband central frequency
        Linies(21) = "1000" 'RightFRight bandwidth
        Linies(22) = "300" 'Rught noise level
        Linies(23) = "0" 'Empty 'comment
        Linies(24) = "60" 'Right initial noiseband level
        Linies(25) = "35.2" 'PSD of noise
        Linies(26) = "Both ears" 'Empty 'comment

        Linies(27) = "100" 'Masker duration in ms
        Linies(28) = "400" ' Ramp
        Linies(29) = "600" 'Inter-stimulus interval in ms
        Linies(30) = "10" 'Max reversals
        Linies(31) = "25" 'Min reversals
        Linies(32) = "2 AFC"
        Linies(33) = "2d1u"
        Linies(34) = "1" 'Inphase or Reversed  0-inphase 1-inverted 2-Orthophase
        Linies(35) = "0" 'Masking or interference 0-Masking 1 - interference 2-extrapolation of preceding noiseband to the pitch of person I
        Linies(36) = "0" 'Empty 'comment
        Linies(37) = "500"  'Left CF
        Linies(38) = "500"  'Right CF
        Linies(39) = "100" 'Left DelF Double 
        Linies(40) = "100" 'Right DelF Double 
        Linies(41) = "60"   'Notional タ for computing mShift in Double
        Linies(42) = "60"   ' 30 'Notional タ for computing mShift in Double
        Linies(43) = "0"   ' 30 'Notional タ for computing mShift in Double
        Linies(44) = "0"   ' 30 'Notional タ for computing mShift in Double


        ' The file is left read-only after each write, and File.WriteAllLines throws on a
        ' read-only file. The attribute must be cleared before rewriting.
        If (File.Exists(InputFullFileName)) Then
            File.SetAttributes(InputFullFileName, FileAttributes.Normal)
        End If
        File.WriteAllLines(InputFullFileName, Linies)
        ' The examples are rewritten and locked again on every start. Edits to them do not survive
        ' a restart.
        File.SetAttributes(InputFullFileName, FileAttributes.ReadOnly)
        ' The working directory is restored after each file. The startup code that follows relies
        ' on it.
        System.IO.Directory.SetCurrentDirectory(ApplicationRootDirectory)

        InputFileName = "BMLDExampleFOR"
        InputFullFileName = InputFileName & ".in"
        System.IO.Directory.SetCurrentDirectory(ApplicationRootDirectory)
        If (Not System.IO.Directory.Exists("Input_data")) Then
            System.IO.Directory.CreateDirectory("Input_data")
        End If
        System.IO.Directory.SetCurrentDirectory("Input_data")
        If (Not System.IO.Directory.Exists(InputFileName)) Then
            System.IO.Directory.CreateDirectory(InputFileName)
        End If
        System.IO.Directory.SetCurrentDirectory(InputFileName)

        ' ReDim without Preserve clears the previous file's entries. This file does not inherit
        ' indices 36 to 44 from the SIM file; they are written empty.
        ReDim Linies(45)
        Linies(0) = " Input data to BMLD software"
        Linies(1) = "0" 'Method
        Linies(2) = "0" ' 1up/down
        Linies(3) = "95"    '  Initial intensity
        Linies(4) = "1" 'Step
        Linies(5) = "48000"   'Sampling frequency
        Linies(6) = "1" ' BMLD condition type
        Linies(7) = InputFileName 'Name of a masking stimuli waveform
        Linies(8) = "Left Ear"
        Linies(9) = "500" 'Left signal frequency
        Linies(10) = "70" 'Left signal level
        Linies(11) = "0" ' Left noiseband central frequency
        Linies(12) = "1000" 'Left bandwidth
        Linies(13) = "300" 'Left noise level
        Linies(14) = "0" 'Empty 'comment
        Linies(15) = "60" 'Left initial noiseband level
        Linies(16) = "35.2" 'PSD of noise
        Linies(17) = "Right Ear"
        Linies(18) = "500" 'Right signal frequency
        Linies(19) = "70" 'Right signal level
        Linies(20) = "0" ' Right noiseband central frequency
        Linies(21) = "1000" 'RightFRight bandwidth
        Linies(22) = "300" 'Rught noise level
        Linies(23) = "0" 'Empty 'comment
        Linies(24) = "60" 'Right initial noiseband level
        Linies(25) = "35.2" 'PSD of noise
        Linies(26) = "Both ears" 'Empty 'comment
        Linies(27) = "100" 'Masker duration in ms
        Linies(28) = "400" ' Ramp
        Linies(29) = "600" 'Inter-stimulus interval in ms
        Linies(30) = "10" 'Max reversals
        Linies(31) = "20" 'Min reversals
        Linies(32) = "2 AFC"
        Linies(33) = "2d1u"
        Linies(34) = "1" 'Inphase or Reversed  0-inphase 1-inverted 2-Orthophase
        Linies(35) = "1" 'Masking or interference 0-Masking 1 - interference 2-extrapolation of preceding noiseband to the pitch of person I

        If (File.Exists(InputFullFileName)) Then
            File.SetAttributes(InputFullFileName, FileAttributes.Normal)
        End If
        File.WriteAllLines(InputFullFileName, Linies)
        File.SetAttributes(InputFullFileName, FileAttributes.ReadOnly)
        System.IO.Directory.SetCurrentDirectory(ApplicationRootDirectory)
        InputFileName = "BMLDExampleBACK"
        InputFullFileName = InputFileName & ".in"
        System.IO.Directory.SetCurrentDirectory(ApplicationRootDirectory)
        If (Not System.IO.Directory.Exists("Input_data")) Then
            System.IO.Directory.CreateDirectory("Input_data")
        End If
        System.IO.Directory.SetCurrentDirectory("Input_data")
        If (Not System.IO.Directory.Exists(InputFileName)) Then
            System.IO.Directory.CreateDirectory(InputFileName)
        End If
        System.IO.Directory.SetCurrentDirectory(InputFileName)

        ReDim Linies(45)
        Linies(0) = " Input data to BMLD software"
        Linies(1) = "0" 'Method
        Linies(2) = "0" ' 1up/down
        Linies(3) = "95"    '  Initial intensity
        Linies(4) = "1" 'Step
        Linies(5) = "48000"   'Sampling frequency
        Linies(6) = "1" ' BMLD condition type  0 - MLD  1-MLD Reversed 2- MLD Rev. Ortho 3- MLD Rev. CIneX
        Linies(7) = InputFileName 'Name of a masking stimuli waveform
        Linies(8) = "Left Ear"
        Linies(9) = "500" 'Left signal frequency
        Linies(10) = "70" 'Left signal level
        Linies(11) = "0" ' Left noiseband central frequency
        Linies(12) = "1000" 'Left bandwidth
        Linies(13) = "300" 'Left noise level
        Linies(14) = "0" 'Empty 'comment
        Linies(15) = "60" 'Left initial noiseband level
        Linies(16) = "35.2" 'PSD of noise
        Linies(17) = "Right Ear"
        Linies(18) = "500" 'Right signal frequency
        Linies(19) = "70" 'Right signal level
        Linies(20) = "0" ' Right noiseband central frequency
        Linies(21) = "1000" 'RightFRight bandwidth
        Linies(22) = "300" 'Rught noise level
        Linies(23) = "0" 'Empty 'comment
        Linies(24) = "60" 'Right initial noiseband level
        Linies(25) = "35.2" 'PSD of noise
        Linies(26) = "Both ears" 'Empty 'comment
        Linies(27) = "100" 'Masker duration in ms
        Linies(28) = "400" ' Ramp
        Linies(29) = "300" 'Inter-stimulus interval in ms
        Linies(30) = "5" 'Max reversals
        Linies(31) = "15" 'Min reversals
        Linies(32) = "2 AFC"
        Linies(33) = "2d1u"
        Linies(34) = "1" 'Inphase or Reversed  0-inphase 1-inverted 2-Orthophase
        Linies(35) = "2" 'Masking or interference 0-Masking 1 - interference 2-extrapolation of preceding noiseband to the pitch of person I

        If (File.Exists(InputFullFileName)) Then
            File.SetAttributes(InputFullFileName, FileAttributes.Normal)
        End If
        File.WriteAllLines(InputFullFileName, Linies)
        File.SetAttributes(InputFullFileName, FileAttributes.ReadOnly)
        System.IO.Directory.SetCurrentDirectory(ApplicationRootDirectory)
        InputFileName = "BMLDExampleSIMNoise"
        InputFullFileName = InputFileName & ".in"
        System.IO.Directory.SetCurrentDirectory(ApplicationRootDirectory)
        If (Not System.IO.Directory.Exists("Input_data")) Then
            System.IO.Directory.CreateDirectory("Input_data")
        End If
        System.IO.Directory.SetCurrentDirectory("Input_data")
        If (Not System.IO.Directory.Exists(InputFileName)) Then
            System.IO.Directory.CreateDirectory(InputFileName)
        End If
        System.IO.Directory.SetCurrentDirectory(InputFileName)

        ReDim Linies(45)
        Linies(0) = " Input data to BMLD software"
        Linies(1) = "0" 'Method
        Linies(2) = "0" ' 1up/down
        Linies(3) = "95"    '  Initial intensity
        Linies(4) = "1" 'Step
        Linies(5) = "48000"   'Sampling frequency
        Linies(6) = "1" ' BMLD condition type
        Linies(7) = InputFileName 'Name of a masking stimuli waveform
        Linies(8) = "Left Ear"
        Linies(9) = "500" 'Left signal frequency
        Linies(10) = "70" 'Left signal level
        Linies(11) = "0" ' Left noiseband central frequency
        Linies(12) = "1000" 'Left bandwidth
        Linies(13) = "300" 'Left noise level
        Linies(14) = "0" 'Empty 'comment
        Linies(15) = "60" 'Left initial noiseband level
        Linies(16) = "35.2" 'PSD of noise

        Linies(17) = "Right Ear"
        Linies(18) = "500" 'Right signal frequency
        Linies(19) = "70" 'Right signal level
        Linies(20) = "0" ' Right noiseband central frequency
        Linies(21) = "1000" 'RightFRight bandwidth
        Linies(22) = "300" 'Rught noise level
        Linies(23) = "0" 'Empty 'comment
        Linies(24) = "60" 'Right initial noiseband level
        Linies(25) = "35.2" 'PSD of noise
        Linies(26) = "Both ears" 'Empty 'comment

        Linies(27) = "100" 'Masker duration in ms
        Linies(28) = "400" ' Ramp
        Linies(29) = "600" 'Inter-stimulus interval in ms
        Linies(30) = "10" 'Max reversals
        Linies(31) = "25" 'Min reversals
        Linies(32) = "2 AFC"
        Linies(33) = "2d1u"
        Linies(34) = "1" 'Inphase or Reversed  0-inphase 1-inverted 2-Orthophase
        Linies(35) = "0" 'Masking or interference 0-Masking 1 - interference 2-extrapolation of preceding noiseband to the pitch of person I
        ' Index 36 is the noise-only flag. It is 1 in the noise variants and 0 in the plain SIM
        ' file.
        Linies(36) = "1" 'Noise only
        Linies(37) = "500"  'Left CF
        Linies(38) = "500"  'Right CF
        Linies(39) = "100" 'Left DelF Double 
        Linies(40) = "100" 'Right DelF Double 
        Linies(41) = "60"   'Notional タ for computing mShift in Double
        Linies(42) = "60"   ' 30 'Notional タ for computing mShift in Double
        Linies(43) = "0"   ' 30 'Notional タ for computing mShift in Double
        Linies(44) = "0"   ' 30 'Notional タ for computing mShift in Double
        If (File.Exists(InputFullFileName)) Then
            File.SetAttributes(InputFullFileName, FileAttributes.Normal)
        End If
        File.WriteAllLines(InputFullFileName, Linies)
        File.SetAttributes(InputFullFileName, FileAttributes.ReadOnly)
        System.IO.Directory.SetCurrentDirectory(ApplicationRootDirectory)

        InputFileName = "BMLDExampleFORNoise"
        InputFullFileName = InputFileName & ".in"
        System.IO.Directory.SetCurrentDirectory(ApplicationRootDirectory)
        If (Not System.IO.Directory.Exists("Input_data")) Then
            System.IO.Directory.CreateDirectory("Input_data")
        End If
        System.IO.Directory.SetCurrentDirectory("Input_data")
        If (Not System.IO.Directory.Exists(InputFileName)) Then
            System.IO.Directory.CreateDirectory(InputFileName)
        End If
        System.IO.Directory.SetCurrentDirectory(InputFileName)

        ReDim Linies(45)
        Linies(0) = " Input data to BMLD software"
        Linies(1) = "0" 'Method
        Linies(2) = "0" ' 1up/down
        Linies(3) = "95"    '  Initial intensity
        Linies(4) = "1" 'Step
        Linies(5) = "48000"   'Sampling frequency
        Linies(6) = "1" ' BMLD condition type
        Linies(7) = InputFileName 'Name of a masking stimuli waveform
        Linies(8) = "Left Ear"
        Linies(9) = "500" 'Left signal frequency
        Linies(10) = "70" 'Left signal level
        Linies(11) = "0" ' Left noiseband central frequency
        Linies(12) = "1000" 'Left bandwidth
        Linies(13) = "300" 'Left noise level
        Linies(14) = "0" 'Empty 'comment
        Linies(15) = "60" 'Left initial noiseband level
        Linies(16) = "35.2" 'PSD of noise
        Linies(17) = "Right Ear"
        Linies(18) = "500" 'Right signal frequency
        Linies(19) = "70" 'Right signal level
        Linies(20) = "0" ' Right noiseband central frequency
        Linies(21) = "1000" 'RightFRight bandwidth
        Linies(22) = "300" 'Rught noise level
        Linies(23) = "0" 'Empty 'comment
        Linies(24) = "60" 'Right initial noiseband level
        Linies(25) = "35.2" 'PSD of noise
        Linies(26) = "Both ears" 'Empty 'comment
        Linies(27) = "100" 'Masker duration in ms
        Linies(28) = "400" ' Ramp
        Linies(29) = "600" 'Inter-stimulus interval in ms
        Linies(30) = "10" 'Max reversals
        Linies(31) = "22" 'Min reversals
        Linies(32) = "2 AFC"
        Linies(33) = "2d1u"
        Linies(34) = "1" 'Inphase or Reversed  0-inphase 1-inverted 2-Orthophase
        Linies(35) = "1" 'Masking or interference 0-Masking 1 - interference 2-extrapolation of preceding noiseband to the pitch of person I
        Linies(36) = "1" 'Noise only
        Linies(37) = "500"  'Left CF
        Linies(38) = "500"  'Right CF
        Linies(39) = "100" 'Left DelF Double 
        Linies(40) = "100" 'Right DelF Double 
        Linies(41) = "60"   'Notional タ for computing mShift in Double
        Linies(42) = "60"   ' 30 'Notional タ for computing mShift in Double
        Linies(43) = "0"   ' 30 'Notional タ for computing mShift in Double
        Linies(44) = "0"   ' 30 'Notional タ for computing mShift in Double
        If (File.Exists(InputFullFileName)) Then
            File.SetAttributes(InputFullFileName, FileAttributes.Normal)
        End If
        File.WriteAllLines(InputFullFileName, Linies)
        File.SetAttributes(InputFullFileName, FileAttributes.ReadOnly)
        System.IO.Directory.SetCurrentDirectory(ApplicationRootDirectory)
        InputFileName = "BMLDExampleBACKNoise"
        InputFullFileName = InputFileName & ".in"
        System.IO.Directory.SetCurrentDirectory(ApplicationRootDirectory)
        If (Not System.IO.Directory.Exists("Input_data")) Then
            System.IO.Directory.CreateDirectory("Input_data")
        End If
        System.IO.Directory.SetCurrentDirectory("Input_data")
        If (Not System.IO.Directory.Exists(InputFileName)) Then
            System.IO.Directory.CreateDirectory(InputFileName)
        End If
        System.IO.Directory.SetCurrentDirectory(InputFileName)

        ReDim Linies(45)
        Linies(0) = " Input data to BMLD software"
        Linies(1) = "0" 'Method
        Linies(2) = "0" ' 1up/down
        Linies(3) = "95"    '  Initial intensity
        Linies(4) = "1" 'Step
        Linies(5) = "48000"   'Sampling frequency
        Linies(6) = "1" ' BMLD condition type  0 - MLD  1-MLD Reversed 2- MLD Rev. Ortho 3- MLD Rev. CIneX
        Linies(7) = InputFileName 'Name of a masking stimuli waveform
        Linies(8) = "Left Ear"
        Linies(9) = "500" 'Left signal frequency
        Linies(10) = "70" 'Left signal level
        Linies(11) = "0" ' Left noiseband central frequency
        Linies(12) = "1000" 'Left bandwidth
        Linies(13) = "300" 'Left noise level
        Linies(14) = "0" 'Empty 'comment
        Linies(15) = "60" 'Left initial noiseband level
        Linies(16) = "35.2" 'PSD of noise
        Linies(17) = "Right Ear"
        Linies(18) = "500" 'Right signal frequency
        Linies(19) = "70" 'Right signal level
        Linies(20) = "0" ' Right noiseband central frequency
        Linies(21) = "1000" 'RightFRight bandwidth
        Linies(22) = "300" 'Rught noise level
        Linies(23) = "0" 'Empty 'comment
        Linies(24) = "60" 'Right initial noiseband level
        Linies(25) = "35.2" 'PSD of noise
        Linies(26) = "Both ears" 'Empty 'comment
        Linies(27) = "100" 'Masker duration in ms
        Linies(28) = "400" ' Ramp
        Linies(29) = "600" 'Inter-stimulus interval in ms
        Linies(30) = "10" 'Max reversals
        Linies(31) = "22" 'Min reversals
        Linies(32) = "2 AFC"
        Linies(33) = "2d1u"
        Linies(34) = "1" 'Inphase or Reversed  0-inphase 1-inverted 2-Orthophase
        Linies(35) = "2" 'Masking or interference 0-Masking 1 - interference 2-extrapolation of preceding noiseband to the pitch of person I
        Linies(36) = "1" 'Noise only
        Linies(37) = "500"  'Left CF
        Linies(38) = "500"  'Right CF
        Linies(39) = "100" 'Left DelF Double 
        Linies(40) = "100" 'Right DelF Double 
        Linies(41) = "60"   'Notional タ for computing mShift in Double
        Linies(42) = "60"   ' 30 'Notional タ for computing mShift in Double
        Linies(43) = "0"   ' 30 'Notional タ for computing mShift in Double
        Linies(44) = "0"   ' 30 'Notional タ for computing mShift in Double
        If (File.Exists(InputFullFileName)) Then
            File.SetAttributes(InputFullFileName, FileAttributes.Normal)
        End If
        File.WriteAllLines(InputFullFileName, Linies)
        File.SetAttributes(InputFullFileName, FileAttributes.ReadOnly)
        System.IO.Directory.SetCurrentDirectory(ApplicationRootDirectory)
    End Sub

End Class
