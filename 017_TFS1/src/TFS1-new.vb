Imports System
Imports System.IO
Imports System.IO.Ports
Imports System.Diagnostics
Imports System.Media
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports Microsoft.DirectX.DirectSound
Imports CoreAudioApi

Partial Public Class TFS1
   
    Inherits System.Windows.Forms.Form

    Protected WithEvents TFSMmainWindow As System.Windows.Forms.Panel

    Public Shared olek As Boolean = True
    ''' <summary>
    ''' Both values are copied once, when the class is first used. Later changes to
    ''' InitialChoice.sig_dur or sig_dur_MS do not reach them, which is why the Load handler
    ''' recomputes sig_dur_TFS1 from the text box.
    ''' </summary>
    Public Shared sig_dur_TFS1 As Double = InitialChoice.sig_dur
    Public Shared sig_dur_TFS1_MS As Double = InitialChoice.sig_dur_MS
    Public Shared isi_MS As Double = 300 'extra gap between stimulus in ms when the stimulus duration is below 700 ms
    ''' <summary>
    ''' Evaluated once at class initialization, giving 300 / 1000 = 0.3 s. Changing isi_MS later
    ''' does not update isi, so both must be set together.
    ''' </summary>
    Public Shared isi As Double = isi_MS / 1000 'extra gap between stimulus in s when the stimulus duration is below 700 ms
    Public Shared TFS1PracticeModeSession As Boolean = False
    Public Shared SoundDevice As Object = New Microsoft.DirectX.DirectSound.Device()
    Public Shared SuccesfulySaved As Boolean = False
    Public Shared SSS(200) As String
    Public Shared MultiRunExperiment As Object = False
    Public Shared TotalNumberOfRuns As Integer = 1
    Public Shared Subject As String = "Example"
    Public Shared FundamentalFrequency As String = "200"
    Public Shared CentreFrequency As String = 2200
    Public Shared SignalLevel As String = "60"
    Public Shared TFS1Ramp As Double = 0.02 '20 ms entry and exit ramps respectively
    ''' <summary>
    ''' Total ramp time is 2 * 0.02 = 0.04 s.
    ''' </summary>
    Public Shared TFS1Ramps As Double = 2 * TFS1Ramp 'adds these extra 20 ms, to eliminate onsets/offsets
    Public Shared StartingDeviation As String = "100"   'for a pilot study with octave spectrum components
    Public Shared ComponentPhases As String = "R" 'component phase otherwise Sine for sine phase and R for Random phase
    Public Shared StimulusType As String = "Shaped"   'shaped or filtered stimulus
    Public Shared NumberOfNoiseSamples As Integer = 873000
    Public Shared NumberOfCoefficients As Integer = 512
    Public Shared NoiseLevelPer1kERB As String = "45"
    Public Shared InnerISI As Double = 0.1  'interstimulus interval 100 ms
    Public Shared NoOfComponentsWithinPassband As Integer = 3 'one comp above the centre and two bellow
   
    'make the sufficient level of pink noise bellow the lower passband
    Public Shared SharedPinkNoiseLevelBellow As Double = 40
    'everything bellow that is inaudible
    Public Shared TotalTrialNumberType2 As Integer = 40
    Public Shared CorrectResponcesType2 As Integer = 0
    Public Shared TotalNofTurnpoints As Integer = 8
    ''' <summary>
    ''' The array bound is fixed at class initialization; changing TotalNofTurnpoints afterwards
    ''' does not resize it.
    ''' </summary>
    Public Shared Turnpoints(TotalNofTurnpoints) As Double '9 Shared Elements: the minimum and the maximum frequency deviation & 7 Turnpoints, total of 4 maxima and 3 minima
    Public Shared DEV(100) As Double
    Public Shared DEV1(100) As Double
    Public Shared MaskingInOtherEar As Boolean = False


    Public Shared TrueScreenSize As Size
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Change decimal symbol to Windows default when in the US
        '--------  Temporary  -----------
        ExtraFunctions.DecimalPointShapeChange()
        '--------  Temporary  -----------

        Dim runningprocesses() As Process = Process.GetProcessesByName("Psychoacoustics_Main")
        Dim i As Integer
        Dim TFSProcessFinder As Boolean = False
        Dim screenGraphics As Graphics

        For i = 0 To runningprocesses.Length - 1
            ' ProcessName carries no ".exe" and this comparison is case-sensitive, so the
            ' launcher's process name must match exactly.
            If runningprocesses(i).ProcessName = "Psychoacoustics_Main" Then
                TFSProcessFinder = True
            End If
        Next
        ' While olek keeps its initial True, the form opens even when no Psychoacoustics_Main
        ' process is found. The process scan only decides anything once olek is False.
        If TFSProcessFinder = True Or olek = True Then
            'Read ERBN formula from the file
            RichTextBox1.LoadFile(My.Application.Info.DirectoryPath & "\ERBN.RTF")
            ' Must run before InitialChoice.Subject and the other InitialChoice values below are
            ' read.
            InitialChoice.POCZ()  'it must be first
            If InitialChoice.Subject <> "" Then
                SubjectTextBox.Text = Convert.ToString(InitialChoice.Subject)
            Else
                SubjectTextBox.Text = Convert.ToString(Subject)
            End If

            'Load ERB formula for the current version of TFS1 program
            RichTextBox1.LoadFile(My.Application.Info.DirectoryPath & "\ERBN.RTF")

            If InitialChoice.CF_Factor = True Then isi = 0.5


            FundamentalFrequencyTextBox.Text = Convert.ToString(FundamentalFrequency)
            CentreFrequencyTextBox.Text = Convert.ToString(CentreFrequency)
            SignalLevelTextBox.Text = Convert.ToString(SignalLevel)
            StimulusDurationTextBox.Text = Convert.ToString(sig_dur_TFS1_MS)
            ISITextBox.Text = Convert.ToString(isi_MS)
            StartingFrequencyDeviationTextBox.Text = Convert.ToString(StartingDeviation)
            NoiseLevelTextBox.Text = Convert.ToString(NoiseLevelPer1kERB)
            EarTextBox.Text = Convert.ToString(InitialChoice.Ear)
            NoCompsWithinPassbandTextBox.Text = Convert.ToString(NoOfComponentsWithinPassband)

            ' Fixed at 1800 here rather than derived from the fundamental or centre frequency, so
            ' it does not follow changes to those fields.
            LowestComponentInPassband = 1800
            LowestComponentTextBox.Text = LowestComponentInPassband.ToString
            LowestComponentTextBox.Text = Convert.ToString(LowestComponentInPassband)
            LowestComponentTextBox.Refresh()

            ComponentsPhaseComboBox.SelectedIndex = 0

            'Find the application root directory 
            InitialChoice.ApplicationRootDirectory = Directory.GetCurrentDirectory

            'Write it out in the console
            Console.WriteLine(InitialChoice.ApplicationRootDirectory)

            'Change decimal symbol to Windows default
            ExtraFunctions.DecimalPointShapeChange()

            'Turn off all system sounds, in case of the system message notification
            ExtraFunctions.TurnOffSystemSounds()


            'Make sure TFS1 experiment runs properly if ran initially as a masking noise
            If InitialChoice.AMexperiment Then
                Me.Text = "TFS1 and Amplitude Modulated tone only"
            Else
                Me.Text = "TFS1"
            End If

            Label2.Visible = False ' Visible for threshold measurement mode
            Label3.Visible = False ' Visible for threshold measurement mode
            Label4.Visible = False
            Label7.Visible = True ' Visible for threshold measurement mode
            ThButton.Visible = False
            NoButton.Visible = False


            MainGroupBox.Width = 780

            'Open the richtextbox file to provide the formula
            '------------------------------------------------
            RichTextBox1.LoadFile(My.Application.Info.DirectoryPath & "\ERBN.RTF")

            'Change the font
            '-----------------------------
            RichTextBox1.Font = New Font("Microsoft Sans Serif", 14)


            'Make sure that textbox is ReadOnly
            '--------------------------------------
            SubjectTextBox.ReadOnly = True
            FundamentalFrequencyTextBox.ReadOnly = True
            CentreFrequencyTextBox.ReadOnly = True
            LowestComponentTextBox.ReadOnly = True
            SignalLevelTextBox.ReadOnly = True
            StimulusDurationTextBox.ReadOnly = True
            ISITextBox.ReadOnly = True
            StartingFrequencyDeviationTextBox.ReadOnly = True
            NoiseLevelTextBox.ReadOnly = True
            EarTextBox.ReadOnly = True
            NoCompsWithinPassbandTextBox.ReadOnly = True

            ' Math.Round with 0 digits rounds halves to even, so 94.5 dB shows as 94.
            MainGroupBox.Text = "Input data -------------- Maximum level for a sinewave = " & Convert.ToString(Math.Round(InitialChoice.MaxLevelForSine, 0)) & " dB SPL"

            Subject = SubjectTextBox.Text
            FundamentalFrequency = FundamentalFrequencyTextBox.Text
            CentreFrequency = CentreFrequencyTextBox.Text
            LowestComponentInPassband = CType(LowestComponentTextBox.Text, Double)
            InitialChoice.Ear = EarTextBox.Text
            Label7.Visible = True ' Visible only for threshold level
            ThButton.Visible = False  ' Visible only for threshold level
            NoButton.Visible = False  ' Visible only for threshold level
            ' SignalLevel is a String, so a threshold of 35 is stored as "55".
            If ThresholdWasRun = True Then SignalLevel = Threshold + 20
            StartingDeviation = StartingFrequencyDeviationTextBox.Text
            NoiseLevelPer1kERB = NoiseLevelTextBox.Text
            ' CType parses with the current culture, so a fractional duration in the text box must
            ' use the decimal symbol in force at this point.
            sig_dur_TFS1_MS = CType(StimulusDurationTextBox.Text, Double)
            sig_dur_TFS1 = sig_dur_TFS1_MS / 1000
            isi_MS = CType(ISITextBox.Text, Double)
            isi = isi_MS / 1000
            If InitialChoice.CF_Factor = True Then isi = 0.5

            If MaskingInOtherEar = True Then MaskingTextBox.Visible = True


            'Initialize Process
            '----------------------------------------------------
            SS30 = 1 ' Resets the step for the main part of the code for presenting and taking responses

            'Define certain booleans used when switching between different experimental modes
            '--------------------------------------------------------------------------------
            FundamentalFrequencyTextBoxTextChanged = False
            ' These flags are cleared after the text boxes were filled above, because setting Text
            ' there raises the TextChanged handlers that set them True. Moving this reset earlier
            ' would leave them True.
            CentreFrequencyTextBoxTextChanged = False
            SignalLevelTextBoxTextChanged = False
            NoiseLevelTextBoxTextChanged = False

            'Open the input file to save all the input data
            InitialChoice.InputFileCreation()

            'Make sure that the 'Start measurement' Button is selected first
            '--------------------------------------------------------------
            Me.SelectNextControl(Me.StartMeasurementButton, True, True, True, True)
            'obtaining true screen size:
            '--------------------------

            screenGraphics = Graphics.FromHwnd(IntPtr.Zero)
            Try
                ' Use a hack to determine the real screen resolution 
                ' because the system will lie or attempt to correct
                ' it any other way.   
                hdc = screenGraphics.GetHdc()
                TrueScreenSize.Width = GetDeviceCaps(hdc, DESKTOPHORZRES)
                TrueScreenSize.Height = GetDeviceCaps(hdc, DESKTOPVERTRES)
                ' DESKTOPHORZRES gives physical pixels while Screen bounds are scaled by DPI
                ' virtualization, so the ratio is the scaling factor. For example, 2560 / 1600
                ' gives 1.6, kept to two decimals.
                sclX = Math.Round(TrueScreenSize.Width / Screen.PrimaryScreen.Bounds.Width, 2)
                sclY = Math.Round(TrueScreenSize.Height / Screen.PrimaryScreen.Bounds.Height, 2)
                ' The HDC has to be released before the Graphics object is disposed in the Finally
                ' block.
                screenGraphics.ReleaseHdc(hdc)
            Catch ex As Exception ' gdi32 is not there under Mono: the screen is taken as unscaled
                screenGraphics.ReleaseHdc(hdc)
                sclX = 1
                sclY = 1
            Finally
                If Not screenGraphics Is Nothing Then screenGraphics.Dispose()
            End Try
            ' Depends on sclX and sclY being set just above.
            MyResolution()

            'Change decimal symbol to Windows default
            '--------  Temporary  -----------
            ExtraFunctions.DecimalPointShapeChange()
            '--------  Temporary  -----------

            Application.DoEvents()
        Else

            MsgBox("Run PSYCHOACOUSTICS first")
            Application.Exit()
        End If

    End Sub
    ''' <summary>
    ''' The true screen resolution, from the scale factors Form1_Load found.
    ''' </summary>
    Sub MyResolution()
        True_ResX = sclX * Screen.PrimaryScreen.Bounds.Width
        True_ResY = sclY * Screen.PrimaryScreen.Bounds.Height
    End Sub
    Private Sub QuitButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QuitButton.Click
        'End of the program, go back to main menu
        Me.Hide()
        Close()
        MultiRunExperiment = False
        InitialChoice.Show()
        RunNumberTextBox.Visible = False
        MaskingInOtherEar = False
        ' 40 matches the initial value of SharedPinkNoiseLevelBellow.
        PinkNoiseLevelBellow = 40
        Masking.TextBox1.Text = ""
        MultiRunExperiment = False

    End Sub
    Private Sub VASTARTButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The path is resolved against the working directory. Play returns at once and the tone
        ' keeps playing until My.Computer.Audio.Stop is called.
        My.Computer.Audio.Play(Directory.GetCurrentDirectory & "\Calibration_Tone" & ".wav")

    End Sub
    Private Sub VASTOPButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        My.Computer.Audio.Stop()
    End Sub
    Private Sub FundamentalFrequencyTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FundamentalFrequencyTextBox.TextChanged

        FundamentalFrequencyTextBoxTextChanged = True
    End Sub
    Private Sub Button1_Click_2(ByVal sender As System.Object, ByVal e As System.EventArgs)
        My.Computer.Audio.Stop()

        'Activate the main group box
        MainGroupBox.Visible = True

        'Optimize for the threshold measurement - 10/2009
        ThButton.Visible = False  ' Visible for threshold measurement mode
        NoButton.Visible = False  ' Visible for threshold measurement mode
        Label7.Visible = True ' Visible for threshold measurement mode

        'Activate all of the buttons and check boxes on the form
        LoadInputDataButton.Visible = True
        SaveInputDataButton.Visible = True
        StartMeasurementButton.Visible = True
        BreakButton.Visible = False
        ABSTHToolStripMenuItem2.Enabled = True
        MaskingToolStripMenuItem2.Enabled = True
        SettingsToolStripMenuItem3.Enabled = True

        'Save calibration information into a file in the current directory
        '----------------------------------------------------------------
        Dim CalibrationData(1) As String
        CalibrationData(0) = CurrentVoltage
        ' Overwrites any earlier calib.txt in the working directory, which can differ from the
        ' application directory used for ERBN.RTF.
        File.WriteAllLines(Directory.GetCurrentDirectory & "\calib.txt", CalibrationData)

        'Calculate Maximum possible level for a single sinewave based on calibration
        MainGroupBox.Text = "Input data -------------- Maximum level for a sinewave = " & CType(Math.Round(ExtraFunctions.LevelCalc(InitialChoice.MeasuredVoltage, InitialChoice.UZero), 0), String) & " dB SPL"

        If MaskingInOtherEar = True Then MaskingTextBox.Visible = True Else MaskingTextBox.Visible = False

    End Sub

End Class
