' Settings form that holds the calibration voltage and headphone level shared through SWPTC_MAIN.
' On load it reads both values from text files in the application root and shows them with the
' sampling rate; the two boxes stay read-only until hovered and commit on mouse leave. The
' calibrate button starts the system mixer, checks for a sound device, builds a calibration tone
' file, writes both values back to their files, then opens the Calibration form and hides this
' one. The files read on load are the ones the calibrate button writes.
Imports System.Math
Imports System.IO 'to read and write to files

Public Class Settings

    Private Sub Settings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Flags to SWPTC_MAIN that this form has been opened.
        SWPTC_MAIN.SettingsPresent = True

        ' Both files are found through the current directory, so it is pinned to the application
        ' root first.
        System.IO.Directory.SetCurrentDirectory(SWPTC_MAIN.ApplicationRootDirectory)
        Dim VoltageInFile, LoudnessOfListenersInfile As String

        If System.IO.File.Exists(System.IO.Directory.GetCurrentDirectory() + "\voltage.txt") Then

            VoltageInFile = System.IO.File.ReadAllText(System.IO.Directory.GetCurrentDirectory() + "\voltage.txt")


            ' Whole file text, including any line break left by WriteAllLines, goes straight into
            ' the shared value.
            SWPTC_MAIN.Voltage = VoltageInFile
            VoltageTextBox.Text = Convert.ToString(SWPTC_MAIN.Voltage)
        End If


        If System.IO.File.Exists(System.IO.Directory.GetCurrentDirectory() + "\Headphones.txt") Then

            LoudnessOfListenersInfile = System.IO.File.ReadAllText(System.IO.Directory.GetCurrentDirectory() + "\Headphones.txt")

            SWPTC_MAIN.HeadphonesEmits = LoudnessOfListenersInfile
            HeadphonesEmitsTextBox.Text = Convert.ToString(SWPTC_MAIN.HeadphonesEmits)
        End If
        ' Boxes start locked; only hovering unlocks them, so typed text reaches SWPTC_MAIN solely
        ' through the mouse-leave handlers.
        HeadphonesEmitsTextBox.ReadOnly = True
        VoltageTextBox.ReadOnly = True

        SamplingRateTextBox.Text = SWPTC_MAIN.SamplingRate.ToString
    End Sub


    Private Sub HeadphonesEmitsTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HeadphonesEmitsTextBox.TextChanged

    End Sub

    Private Sub VoltageTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VoltageTextBox.TextChanged

    End Sub

    Public Sub CalibrateTexbox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CalibrateTexbox.Click

        Dim i As Integer

        Dim startinfo As New ProcessStartInfo(SWPTC_MAIN.SystemMixer)

        startinfo.FileName = SWPTC_MAIN.SystemMixer

        SWPTC_MAIN.MixerProcess = Process.Start(startinfo)

        ' MixerNumber 0 picks the first device reported by mixerGetNumDevs.
        If MixerControl.mixerGetNumDevs > 0 Then
            SWPTC_ANALYSIS.SWPTC_MAIN.MixerNumber = 0
            SWPTC_ANALYSIS.SWPTC_MAIN.MixerPresent = True
        Else
            MsgBox("It seems that there is no sound card in this computer.  " & vbCrLf & _
                    "Application will be terminated")
            Application.Exit()
        End If

        Dim GetReadyMixer As New GetMixerReady

        GetReadyMixer.SetMixerForCalibration()
        Dim DalroLixC As New DalroLix
        Dim NoiseGen As New NoiseGeneration
        Dim tpi As Double = 2 * PI
        ' Bound of 10 × rate gives ten seconds of samples, e.g. 441000 at 44100 Hz; the array runs
        ' 0 to 441000 and the loop fills 1 upward, leaving index 0 at zero.
        Dim WAVE(Int(10 * SWPTC_MAIN.SamplingRate)) As Double
        Dim SamplingRateDouble = Convert.ToDouble(SWPTC_MAIN.SamplingRate)
        For i = 1 To Int(10 * SWPTC_MAIN.SamplingRate)

            ' 1000 Hz sine: at 44100 Hz one cycle spans 44.1 samples.
            WAVE(i) = Sin(tpi * 1000 * i / SamplingRateDouble)
        Next
        ' Third argument is 0.04 × rate samples, 1764 at 44100 Hz.
        DalroLixC.Hanning(SWPTC_MAIN.SamplingRate, WAVE, Int(0.04 * SWPTC_MAIN.SamplingRate))
        ' Reset again because the mixer call may have left another current directory; the tone and
        ' value files go to the root.
        System.IO.Directory.SetCurrentDirectory(SWPTC_MAIN.ApplicationRootDirectory)
        ' Only resolutions 16 and 24 produce a tone file, and both calls pass WAVE for the two
        ' channels; any other value writes none.
        If SWPTC_MAIN.SoundCardResolution = 16 Then
            NoiseGen.SaveSignalToWaveFile(WAVE, WAVE, System.IO.Directory.GetCurrentDirectory() + "\Calibration_Tone_16B.wav", SWPTC_MAIN.SamplingRate)
        End If
        If SWPTC_MAIN.SoundCardResolution = 24 Then

            DalroLixC.SaveSignalTo24BIT_WaveFile(WAVE, WAVE, System.IO.Directory.GetCurrentDirectory() + "\Calibration_Tone_24B.wav", SWPTC_MAIN.SamplingRate)
        End If

        ' One array is reused for both files; element 0 carries the value being saved.
        Dim VoltageInFile(1) As String
        VoltageInFile(0) = SWPTC_MAIN.Voltage
        System.IO.File.WriteAllLines(System.IO.Directory.GetCurrentDirectory() + "\voltage.txt", VoltageInFile)
        VoltageTextBox.Text = Convert.ToString(SWPTC_MAIN.Voltage)

        VoltageInFile(0) = SWPTC_MAIN.HeadphonesEmits
        System.IO.File.WriteAllLines(System.IO.Directory.GetCurrentDirectory() + "\Headphones.txt", VoltageInFile)
        HeadphonesEmitsTextBox.Text = Convert.ToString(SWPTC_MAIN.HeadphonesEmits)

        ' Control moves on to Calibration; this form is hidden rather than closed, so its state is
        ' kept.
        Dim SelectSpeakersDialog As New Calibration
        SelectSpeakersDialog.Show()
        Me.Hide()

    End Sub

    Private Sub HeadphonesEmitsTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles HeadphonesEmitsTextBox.MouseHover

        ' Unlocks the box for typing; it relocks on mouse leave.
        HeadphonesEmitsTextBox.ReadOnly = False
    End Sub

    ''' <summary>
    ''' The value reaches SWPTC_MAIN only here, on mouse leave. Text that does not parse throws
    ''' before the assignment, so the old value stays. A negative value is not stored and the box is
    ''' cleared. Zero passes the check.
    ''' </summary>
    Private Sub HeadphonesEmitsTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles HeadphonesEmitsTextBox.MouseLeave
        ' Relocked before parsing, so the box ends read-only whatever the outcome.
        HeadphonesEmitsTextBox.ReadOnly = True
        Try
            If (Convert.ToDouble(HeadphonesEmitsTextBox.Text) < 0) Then
                HeadphonesEmitsTextBox.Text = ""
                MsgBox("Number >0 expected!", , "SWPTC warning message")
            Else
                SWPTC_MAIN.HeadphonesEmits = Convert.ToDouble(HeadphonesEmitsTextBox.Text)
            End If
        Catch ex As Exception
            HeadphonesEmitsTextBox.Text = ""
        End Try
    End Sub

    Private Sub VoltageTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles VoltageTextBox.MouseHover
        ' Same unlock step as the headphone box.
        VoltageTextBox.ReadOnly = False
    End Sub

    ''' <summary>
    ''' Same rules as the headphone box: stored on leave, old value kept on parse failure, negatives
    ''' not stored and cleared.
    ''' </summary>
    Private Sub VoltageTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles VoltageTextBox.MouseLeave
        VoltageTextBox.ReadOnly = True
        Try
            If (Convert.ToDouble(VoltageTextBox.Text) < 0) Then
                VoltageTextBox.Text = ""
                MsgBox("Number >0 expected!", , "SWPTC warning message")
            Else
                SWPTC_MAIN.Voltage = Convert.ToDouble(VoltageTextBox.Text)
            End If
        Catch ex As Exception
            VoltageTextBox.Text = ""
        End Try
    End Sub

End Class
