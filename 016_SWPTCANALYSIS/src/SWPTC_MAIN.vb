Imports System.IO

''' <summary>
''' The main form of SWPTC_ANALYSIS, written from what Settings, Trial, DataToRead, Calibration and
''' GetMixerReady read and call on it. Its start follows SWPTC_MAIN_Load as it still stands in
''' 013's MainStartup: the folder it is started in is ApplicationRootDirectory, the system checks,
''' the sound card, the calibration files and the mixer, then the level limits; it writes the
''' example result files and opens Settings and Trial. The measurement settings start at the values
''' of the example result files.
''' </summary>
Public Class SWPTC_MAIN

    Public Structure NamesAndGainsInMixer '  in mixer values names and gains of signals going to head phones
        Dim Name As String
        Dim ControlType As Integer
        Dim Value As Integer
        Dim Gain As Integer
        Dim Mute As Boolean
    End Structure
    Public Shared NNGG(25) As NamesAndGainsInMixer

    Public Shared ApplicationRootDirectory As String
    Public Shared TempDirectory As String
    Public Shared SettingsPresent As Boolean
    Public Shared Checking As Boolean
    Public Shared HeadphonesName As String = ""
    Public Shared Voltage, MeasuredVoltage As Double
    Public Shared HeadphonesEmits As Double = 95
    Public Shared SamplingRate As Integer = 22050
    Public Shared SoundCardResolution As Integer = 16
    Public Shared SoundCardName As String = ""
    Public Shared SoundCardSecretCode As String = ""
    Public Shared SystemMixer As String = Environment.GetFolderPath(Environment.SpecialFolder.System) & "\sndvol32.exe"
    Public Shared MixerProcess As New Process
    Public Shared MixerNumber As Integer
    Public Shared MixerPresent As Boolean
    Public Shared OSName As String = ""
    Public Shared OperatingSystemFullName As String = ""
    Public Shared OperatingSystemPlatform As String = ""
    Public Shared OperatingSystemVersion As String = ""
    Public Shared UZero, UZeroDigital As Double
    Public Shared MaxLevelForSine, MinLevelForSine, MinLevelForSine_TRUE, MaxLevelForNoise As Double
    Public Shared OneOverSqrtTwo As Double = 0.707106781186547

    ' The measurement settings, at the values of the example result files.
    Public Shared Subject As String = "Example"
    Public Shared Ear As String = "R"
    Public Shared SignalFrequency As Double = 1000
    Public Shared SignalDuration As Double = 0.2
    Public Shared isi As Double = 0.2
    Public Shared SignalLevel As Double = 22
    Public Shared LFrequency As Double = 500
    Public Shared HFrequency As Double = 1500
    Public Shared NoiseDuration As Double = 180
    Public Shared Bandwidth As Double = 200
    Public Shared CentreFDirection As Boolean = True
    Public Shared NoiseRate As Double = 2
    Public Shared InitialNoiseLevel As Double = 60
    Public Shared LowPassNoisePresent As Boolean
    Public Shared LBNCutOffFrequency, LBNTotalLevel As Double
    Public Shared TENSPLNoisePresent As Boolean
    Public Shared TENSPLLevel As Double
    Public Shared AdditionalSignalsPresent As Boolean
    Public Shared SelectiononOfAdditionalSignals As String = ""

    Private Sub SWPTC_MAIN_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ApplicationRootDirectory = Directory.GetCurrentDirectory()
        TempDirectory = "C:\Users\Public\PSYCHOACOUSTICS"
        If Environment.GetEnvironmentVariable("PSYCHOACOUSTICS") <> "" Then TempDirectory = Environment.GetEnvironmentVariable("PSYCHOACOUSTICS")

        DalroLix.DecimalPointShapeChange()
        DalroLix.OperatingSystemDetection()
        If OSName = "" Then Exit Sub
        DalroLix.TurnOffSystemSounds()

        If SoundCardFinding() = True Then
            Sound_Card_Resolution_Check_Up()
            ' A missing file leaves the value as it is; the launcher's Settings and Calibration
            ' write them in the folder both programs start in.
            If File.Exists(ApplicationRootDirectory & "\calib.txt") Then MeasuredVoltage = CDbl(File.ReadAllText(ApplicationRootDirectory & "\calib.txt"))
            If File.Exists(ApplicationRootDirectory & "\voltage.txt") Then Voltage = CDbl(File.ReadAllText(ApplicationRootDirectory & "\voltage.txt"))
            If File.Exists(ApplicationRootDirectory & "\Headphones.txt") Then HeadphonesEmits = CDbl(File.ReadAllText(ApplicationRootDirectory & "\Headphones.txt"))

            If MixerControl.mixerGetNumDevs() > 0 Then
                MixerNumber = 0
                MixerPresent = True
                Dim CheckGains As New GetMixerReady
                CheckGains.InitializeMixerSection()
                CheckGains.CheckGainsAndSaveThem()
                CheckGains.CheckMutesAndSaveThem()
            Else
                MsgBox("It seems that there is no sound card in this computer.  " & vbCrLf & "Application will be terminated", , "Warning message")
                Application.Exit()
            End If

            Dim DalroLixC As New DalroLix
            DalroLixC.CalcUZero()
            MaxLevelForSine = Math.Floor(DalroLixC.LevelCalc(MeasuredVoltage))
            If SoundCardResolution = 24 Then
                MinLevelForSine = MaxLevelForSine - 100
                MinLevelForSine_TRUE = MaxLevelForSine - 138
            Else
                MinLevelForSine = MaxLevelForSine - 90
                MinLevelForSine_TRUE = MaxLevelForSine - 96
            End If
            MaxLevelForNoise = MaxLevelForSine - 12
            UZeroDigital = OneOverSqrtTwo * 10 ^ (-MaxLevelForSine / 20)
        Else
            Application.Exit()
        End If

        ' The main input files are saved in in_data.
        If Not Directory.Exists(ApplicationRootDirectory & "\in_data") Then Directory.CreateDirectory(ApplicationRootDirectory & "\in_data")
        DataToRead.OutputExampleFilesCreation()
        ' Without a calibration only Settings can be used.
        If Not File.Exists(ApplicationRootDirectory & "\calib.txt") Then
            ExtraLabel.Visible = True
            TrialButton.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Index 0 is the primary sound driver. A count of 2 is one card at index 1; with more than one
    ''' card the program is refused on Vista and later, and on XP and 2000 the card at index 1 is used.
    ''' </summary>
    Private Function SoundCardFinding() As Boolean
        Dim dc As New Microsoft.DirectX.DirectSound.DevicesCollection()
        SoundCardFinding = False
        If dc.Count > 2 Then
            If OSName = "WINXP" Or OSName = "WIN2000" Then
                MsgBox("There are " & (dc.Count - 1).ToString & " sound cards in the system" & vbCrLf & "The " & dc.Item(1).Description & " will be used")
                SoundCardName = dc.Item(1).Description
                SoundCardSecretCode = dc.Item(1).DriverGuid.ToString
                SoundCardFinding = True
            Else
                MsgBox("There is more than one active sound adapter (or output line) in this " & vbCrLf & "system. To use this software, only one sound card output should be" & vbCrLf & "active in your computer. Go to Control panel > Sounds > Playback  " & vbCrLf & "and turn off all unused devices. This application will be closed now.")
            End If
        End If
        If dc.Count = 1 Then
            MsgBox("The mixer of your sound card has not been detected," & vbCrLf & "or, in case of an internal sound card, headphones" & vbCrLf & "are not plugged in. Connect headphones and try again. ")
        End If
        If dc.Count = 2 Then
            SoundCardName = dc.Item(1).Description
            SoundCardSecretCode = dc.Item(1).DriverGuid.ToString
            SoundCardFinding = True
        End If
    End Function

    ''' <summary>
    ''' The resolution is 24 when a buffer can be made from TempDirectory\sound_24bit.wav, else 16;
    ''' it is written to TempDirectory\Resolution.txt.
    ''' </summary>
    Public Sub Sound_Card_Resolution_Check_Up()
        Dim d As New Microsoft.DirectX.DirectSound.Device
        d.SetCooperativeLevel(Me.Handle, Microsoft.DirectX.DirectSound.CooperativeLevel.Priority)
        Dim bufferdesc As New Microsoft.DirectX.DirectSound.BufferDescription
        bufferdesc.ControlPositionNotify = True
        bufferdesc.ControlVolume = True
        bufferdesc.CanGetCurrentPosition = True
        Dim SB As Microsoft.DirectX.DirectSound.SecondaryBuffer = Nothing
        Try
            SB = New Microsoft.DirectX.DirectSound.SecondaryBuffer(TempDirectory & "\sound_24bit.wav", bufferdesc, d)
            SB.Volume = -9999
            SB.Play(0, Microsoft.DirectX.DirectSound.BufferPlayFlags.Default)
            SoundCardResolution = 24
        Catch ex As Exception
            SoundCardResolution = 16
        End Try
        If SB IsNot Nothing Then SB.Dispose()
        d.Dispose()
        File.WriteAllText(TempDirectory & "\Resolution.txt", SoundCardResolution.ToString & vbCrLf)
    End Sub

    ''' <summary>
    ''' Level in dB SPL of the voltage ZZZ, relative to UZero.
    ''' </summary>
    Public Function LevelCalc(ByVal ZZZ As Double) As Double
        Return 20 * Math.Log10(ZZZ / UZero)
    End Function

    ''' <summary>
    ''' Calibration calls this when it is done: the form and all its buttons are available again.
    ''' </summary>
    Sub EnableStartingForm()
        Me.Visible = True
        SettingsButton.Enabled = True
        TrialButton.Enabled = True
    End Sub

    Private Sub SettingsButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SettingsButton.Click
        Settings.Show()
    End Sub

    Private Sub TrialButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrialButton.Click
        Trial.Show()
    End Sub

    Private Sub QuitButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QuitButton.Click
        Application.Exit()
    End Sub
End Class
