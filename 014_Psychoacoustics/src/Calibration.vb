' Calibration window that plays a 10-second 1 kHz reference tone through DirectSound and then, on
' Continue, turns the entered measured voltage into the program's level limits. The measured
' voltage travels between calib.txt, the text box and PSYCHOACOUSTICS_Main.MeasuredVoltage, which
' the main form owns and the level calculations read. VASTARTButton_Click writes the tone to a
' wave file and plays it, and VASTOPButton_Click or ContinueButton_Click can stop that playback.
' ContinueButton_Click also stores mixer volume positions and the voltage, sets the sine and noise
' level limits on the main form, and hands control back to it.
Imports Microsoft.DirectX.DirectSound
Imports System.Runtime.InteropServices
Imports System.Runtime
Imports System.IO
Public Class Calibration
    '----------------------------------------------------
    Const TwoPi As Double = 3.14159265358979 * 2
    ''' <summary>
    ''' Kept as fields so the stop and continue handlers can reach the buffer that the start handler
    ''' is playing.
    ''' </summary>
    Public SoundDevice As Device
    Public SignalBuffer As SecondaryBuffer
    Public MixerProcess As New Process
    ''' <summary>
    ''' Baseline wave volume that ContinueButton_Click compares with the mixer's current wave
    ''' volume.
    ''' </summary>
    Public InitiaLWaveVolume As Integer
    Public InitiaLWaveVolumeHasChanged As Boolean = False

    Public Sub Calibration_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' A voltage stored by an earlier Continue is reloaded here, so the user sees the last
        ' calibration value.
        If System.IO.File.Exists(System.IO.Directory.GetCurrentDirectory() + "\calib.txt") = True Then
            Dim VOLStr As String
            VOLStr = System.IO.File.ReadAllText(System.IO.Directory.GetCurrentDirectory() + "\calib.txt")
            PSYCHOACOUSTICS_Main.MeasuredVoltage = CDbl(VOLStr)
            MeasuredVoltageTextBox.Text = System.Convert.ToString(PSYCHOACOUSTICS_Main.MeasuredVoltage)
        End If
        ' The box stays read-only until the mouse hovers over it.
        MeasuredVoltageTextBox.ReadOnly = True
    End Sub
    Private Sub VASTARTButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VASTARTButton.Click
        '-------------------------------------------------------

        System.IO.Directory.SetCurrentDirectory(PSYCHOACOUSTICS_Main.ApplicationRootDirectory)
        ' One slot per sample for 10 seconds plus index 0; the loop starts at 1, so element 0
        ' stays 0 (at 44100 Hz the array holds 441001 values).
        Dim VAOutputSignal(Int(10 * PSYCHOACOUSTICS_Main.SamplingRate)) As Double
        Const Fc As Double = 1000
        ' Integer copy of the sampling rate; the implicit conversion would round a fractional
        ' rate.
        Dim RespSampl As Integer = System.Convert.ToDouble(PSYCHOACOUSTICS_Main.SamplingRate)
        For j As Integer = 1 To Int(10 * PSYCHOACOUSTICS_Main.SamplingRate)
            ' Sample j is sin(2π·1000·j/fs), so at 44100 Hz one cycle spans 44.1 samples.
            VAOutputSignal(j) = Math.Sin(TwoPi * Fc * j / RespSampl)
        Next j
        ' The Hanning routine is given 40 ms worth of samples, e.g. 1764 at 44100 Hz.
        DalroLix.Hanning(PSYCHOACOUSTICS_Main.SamplingRate, VAOutputSignal, Int(0.04 * PSYCHOACOUSTICS_Main.SamplingRate))
        System.IO.Directory.SetCurrentDirectory(PSYCHOACOUSTICS_Main.ApplicationRootDirectory)
        If PSYCHOACOUSTICS_Main.SoundCardResolution = 16 Then
            ' The same array is passed for both signal arguments, and the file name matches the
            ' one opened below for 16-bit cards.
            NoiseGeneration.SaveSignalToWaveFile(VAOutputSignal, VAOutputSignal, PSYCHOACOUSTICS_Main.ApplicationRootDirectory & _
                                                        "\Calibration_Tone_16B.wav", PSYCHOACOUSTICS_Main.SamplingRate, "B")
        End If
        If PSYCHOACOUSTICS_Main.SoundCardResolution = 24 Then
            NoiseGeneration.SaveSignalTo24BIT_WaveFile(VAOutputSignal, VAOutputSignal, System.IO.Directory.GetCurrentDirectory + "\Calibration_Tone_24B.wav", PSYCHOACOUSTICS_Main.SamplingRate)
        End If
        ' The secondary buffer opens the tone through GetCurrentDirectory, so the current
        ' directory must be the root where the file was written.
        System.IO.Directory.SetCurrentDirectory(PSYCHOACOUSTICS_Main.ApplicationRootDirectory)
        SoundDevice = New Device
        ' Priority cooperative level needs this form's window handle.
        SoundDevice.SetCooperativeLevel(Handle, CooperativeLevel.Priority)
        Dim TheBufferDescription As BufferDescription
        TheBufferDescription = New BufferDescription
        TheBufferDescription.ControlVolume = True
        TheBufferDescription.ControlPositionNotify = True
        TheBufferDescription.CanGetCurrentPosition = True
        TheBufferDescription.StickyFocus = True
        ' Disabled so a second tone cannot be started while one plays; re-enabled when playback
        ' ends or is stopped.
        VASTARTButton.Enabled = False
        If PSYCHOACOUSTICS_Main.SoundCardResolution = 16 Then
            SignalBuffer = New SecondaryBuffer(System.IO.Directory.GetCurrentDirectory() + "\Calibration_Tone_16B.wav", TheBufferDescription, SoundDevice)
            If Not (SignalBuffer Is Nothing) Then SignalBuffer.Play(0, BufferPlayFlags.Default)
        Else
            SignalBuffer = New SecondaryBuffer(System.IO.Directory.GetCurrentDirectory() + "\Calibration_Tone_24B.wav", TheBufferDescription, SoundDevice)
            If Not (SignalBuffer Is Nothing) Then SignalBuffer.Play(0, BufferPlayFlags.Default)
        End If
        ' Busy-wait with DoEvents keeps the form responsive, so the Stop and Continue buttons can
        ' end playback and exit this loop.
        While SignalBuffer.Status.Playing = True
            Application.DoEvents()
        End While
        VASTARTButton.Enabled = True
    End Sub
    Private Sub VASTOPButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VASTOPButton.Click
        'Stops signal playback for VA session.
        '----------------------------------------------------------------------------------------
        If Not (SignalBuffer Is Nothing) Then
            If SignalBuffer.Status.Playing = True Then
                SignalBuffer.Stop()
                VASTARTButton.Enabled = True
            End If
        End If
    End Sub
    Public Sub ContinueButton_Click(sender As System.Object, e As System.EventArgs) Handles ContinueButton.Click
        Dim MsgStr As String = ""
        Dim VolumeOfMaster As Integer
        Dim VolumeONWave As Integer
        If Not (SignalBuffer Is Nothing) Then
            If SignalBuffer.Status.Playing = True Then
                SignalBuffer.Stop()
                VASTARTButton.Enabled = True
            End If
        End If

        ' The mixer process belongs to the main form and is ended before its volume controls are
        ' read.
        If PSYCHOACOUSTICS_Main.MixerProcess.HasExited = False Then PSYCHOACOUSTICS_Main.MixerProcess.Kill()
        ' Without a mixer both volumes stay 0, so 0 and 0 are what gets written to
        ' VOL_SLIDERS.TXT.
        If PSYCHOACOUSTICS_Main.MixerPresent = True Then
            'IS MIXER PRESENT: 
            VolumeOfMaster = MixerControl.GetOutVolume(PSYCHOACOUSTICS_Main.MixerNumber, &H4)   'IF MIXER PRESENT
            VolumeONWave = MixerControl.GetOutVolume(PSYCHOACOUSTICS_Main.MixerNumber, &H1008)
            ' The comparison is done on the string forms of both integers; any difference sets the
            ' flag.
            If System.Convert.ToString(VolumeONWave) <> System.Convert.ToString(InitiaLWaveVolume) Then
                InitiaLWaveVolumeHasChanged = True
            Else
                InitiaLWaveVolumeHasChanged = False
            End If
        End If
        'Save sound card name
        ExtraFunctions.SaveSoundCardName()

        ' Index 0 holds the master volume and index 1 the wave volume when written line by line.
        Dim Vol_Slider_Values(2) As String 'contains values to be saved in file
        Vol_Slider_Values(0) = CStr(VolumeOfMaster)  'MASTER VOLUME
        Vol_Slider_Values(1) = CStr(VolumeONWave)    'WAVE VOLUME

        Dim CalibFilePath As String = PSYCHOACOUSTICS_Main.ApplicationRootDirectory & "\VOL_SLIDERS.TXT"
        ' An existing settings file is only overwritten after a Yes; a No leaves it as it is and
        ' only changes the message.
        If System.IO.File.Exists(CalibFilePath) = True Then
            'ANSWER YES / NO
            Dim AnswYsNo As MsgBoxResult = MsgBox("You are about to change previously stored settings." + vbCrLf + _
                                                  "Do you really want to overwrite your settings?", MsgBoxStyle.YesNo, "Psychoacoustics")

            If AnswYsNo = MsgBoxResult.Yes Then
                ' For these OS names the present mixer volume is also saved through Win7Mixer
                ' before the slider file is written.
                If (PSYCHOACOUSTICS_Main.OSName = "WIN7") Or (PSYCHOACOUSTICS_Main.OSName = "WIN8.1") _
                    Or (PSYCHOACOUSTICS_Main.OSName = "WINDOWS 8") Or (PSYCHOACOUSTICS_Main.OSName = "WINDOWS 10") _
                    Or (PSYCHOACOUSTICS_Main.OSName = "WINDOWS 11") Then
                    CalibFilePath = PSYCHOACOUSTICS_Main.ApplicationRootDirectory & "\Win7MixerVolume.txt"
                    Win7Mixer.SavePresentMixerVolume()
                    CalibFilePath = PSYCHOACOUSTICS_Main.ApplicationRootDirectory & "\VOL_SLIDERS.TXT"
                    System.IO.File.WriteAllLines(CalibFilePath, Vol_Slider_Values)
                Else
                    CalibFilePath = PSYCHOACOUSTICS_Main.ApplicationRootDirectory & "\VOL_SLIDERS.TXT"
                    System.IO.File.WriteAllLines(CalibFilePath, Vol_Slider_Values)
                End If
                MsgStr = "New positions of Master Volume control" + vbCr + _
                       "and Wave Volume control have been saved." + vbCr + _
                       "These will be used for signal generation."
            Else
                MsgStr = "Positions of Master Volume control and " + vbCr + _
                         "Wave Volume control were previously saved." + vbCr + _
                         "These will be used for signal generation."
            End If
        Else
            MsgStr = "Current positions of Master Volume control" + vbCrLf + _
                     "and Wave Volume control will be saved." + vbCrLf + _
                     "They will be used for signal generation."
            If (PSYCHOACOUSTICS_Main.OSName = "WIN7") Or (PSYCHOACOUSTICS_Main.OSName = "WIN8.1") _
                    Or (PSYCHOACOUSTICS_Main.OSName = "WINDOWS 8") Or (PSYCHOACOUSTICS_Main.OSName = "WINDOWS 10") _
                    Or (PSYCHOACOUSTICS_Main.OSName = "WINDOWS 11") Then
                CalibFilePath = PSYCHOACOUSTICS_Main.ApplicationRootDirectory & "\Win7MixerVolume.txt"
                Win7Mixer.SavePresentMixerVolume()
                CalibFilePath = PSYCHOACOUSTICS_Main.ApplicationRootDirectory & "\VOL_SLIDERS.TXT"
                System.IO.File.WriteAllLines(CalibFilePath, Vol_Slider_Values)
            Else
                CalibFilePath = PSYCHOACOUSTICS_Main.ApplicationRootDirectory & "\VOL_SLIDERS.TXT"
                System.IO.File.WriteAllLines(CalibFilePath, Vol_Slider_Values)
            End If
        End If
        My.Computer.Audio.Stop()
        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        'In calib.txt saving the input from calibration for future checking of entered numbers 
        'against voltage printed on calibration card.
        Dim TDString(1) As String
        'CALSULATIONS OF FULE SCALE SINEWAVE:
        Dim DalroLixC As New DalroLix
        ' CalcUZero runs on this instance before its LevelCalc is used below.
        DalroLixC.CalcUZero()
        TDString(0) = PSYCHOACOUSTICS_Main.MeasuredVoltage
        ' The voltage is stored for the next Load of this form.
        System.IO.File.WriteAllLines(PSYCHOACOUSTICS_Main.ApplicationRootDirectory & "\calib.txt", TDString)

        PSYCHOACOUSTICS_Main.MaxLevelForSine = Math.Round(PSYCHOACOUSTICS_Main.LevelCalc(PSYCHOACOUSTICS_Main.MeasuredVoltage), 0)
        ' This assignment replaces the previous one, so the kept maximum comes from the DalroLix
        ' instance prepared above.
        PSYCHOACOUSTICS_Main.MaxLevelForSine = Math.Round(DalroLixC.LevelCalc(PSYCHOACOUSTICS_Main.MeasuredVoltage), 0)
        If PSYCHOACOUSTICS_Main.SoundCardResolution = 24 Then
            ' The range below the maximum depends on resolution: with a maximum of 110 dB, 24-bit
            ' gives a minimum of 10 and a true minimum of -28, while 16-bit gives 20 and 14.
            PSYCHOACOUSTICS_Main.MinLevelForSine = PSYCHOACOUSTICS_Main.MaxLevelForSine - 100.0R
            PSYCHOACOUSTICS_Main.MinLevelForSine_TRUE = PSYCHOACOUSTICS_Main.MaxLevelForSine - 138.0R
        Else
            PSYCHOACOUSTICS_Main.MinLevelForSine = PSYCHOACOUSTICS_Main.MaxLevelForSine - 90.0R
            PSYCHOACOUSTICS_Main.MinLevelForSine_TRUE = PSYCHOACOUSTICS_Main.MaxLevelForSine - 96.0R
        End If
        ' A maximum of 100 dB gives 10^(-5) scaled by OneOverSqrtTwo.
        PSYCHOACOUSTICS_Main.UZeroDigital = PSYCHOACOUSTICS_Main.OneOverSqrtTwo * (10 ^ (-PSYCHOACOUSTICS_Main.MaxLevelForSine / 20))
        '----------------------------------------------------
        PSYCHOACOUSTICS_Main.MaxLevelForNoise = Math.Floor(DalroLixC.LevelCalc(PSYCHOACOUSTICS_Main.MeasuredVoltage) - 12.0)
        ' The rounded maximum is compared as text against "Infinity"; only when it differs are the
        ' limits shown and the main form re-enabled.
        If System.Convert.ToString(Math.Round(PSYCHOACOUSTICS_Main.MaxLevelForSine, 0)) <> "Infinity" Then
            MsgBox("Maximum level for a sinewave = " + System.Convert.ToString(Math.Round(PSYCHOACOUSTICS_Main.MaxLevelForSine, 0)) + " dB SPL" + _
                   vbCr + "Maximum level for noiseband  = " + System.Convert.ToString(Math.Round(PSYCHOACOUSTICS_Main.MaxLevelForNoise, 0)) + " dB SPL" + _
                   vbCr + vbCr + "Minimum level for a sinewave  = " + System.Convert.ToString(Math.Round(PSYCHOACOUSTICS_Main.MinLevelForSine, 0)) + " dB SPL" + vbCr + vbCr + vbCr + vbLf + MsgStr, MsgBoxStyle.OkOnly, "Psychoacoustics")
            ' The main form takes over again with Checking set and its title carrying the
            ' headphones name.
            PSYCHOACOUSTICS_Main.SettingsPresent = False
            Me.Hide()
            PSYCHOACOUSTICS_Main.ExtraLabel.Visible = False
            PSYCHOACOUSTICS_Main.EnableStartingForm()
            PSYCHOACOUSTICS_Main.BringToFront()
            PSYCHOACOUSTICS_Main.Checking = True
            PSYCHOACOUSTICS_Main.Text = "PSYCHOACOUSTICS (" + PSYCHOACOUSTICS_Main.HeadphonesName + ")"
        Else
            MsgBox("Your calibration ended with INFINITE levels. Check the numbers you" + vbCr + _
                   "have entered in Calibration and Settings windows and then try again." + vbCr + vbCr + _
                   "Application will be closed now.")
            ' An infinite maximum ends the whole application rather than returning to the main
            ' form.
            Application.Exit()
        End If
    End Sub
    Private Sub MeasuredVoltageTextBox_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MeasuredVoltageTextBox.MouseHover
        ' Editing is allowed only while the mouse is over the box; leaving it commits the value.
        MeasuredVoltageTextBox.ReadOnly = False
    End Sub
    Private Sub MeasuredVoltageTextBox_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MeasuredVoltageTextBox.MouseLeave
        MeasuredVoltageTextBox.ReadOnly = True
        Try
            ' Only negatives are rejected, so zero is stored; a cleared box leaves the previous
            ' MeasuredVoltage unchanged.
            If System.Convert.ToDouble(MeasuredVoltageTextBox.Text) < 0.0 Then
                MeasuredVoltageTextBox.Text = ""
                MsgBox("Number >0 expected!", MsgBoxStyle.OkOnly, "Psychoacoustics warning message")
            Else
                PSYCHOACOUSTICS_Main.MeasuredVoltage = System.Convert.ToDouble(MeasuredVoltageTextBox.Text)
            End If
        Catch ex As Exception
            ' Text that cannot be converted to a number is cleared without a message.
            MeasuredVoltageTextBox.Text = ""
        End Try
    End Sub
End Class
