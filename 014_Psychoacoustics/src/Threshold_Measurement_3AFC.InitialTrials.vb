' Builds one randomised forced-choice trial, plays it through DirectSound and lights the interval
' buttons in step with playback before handing the answer step back to the user. ThreeInitials
' first calls ThOlek, which writes a stereo wave file with the tone placed in a random interval,
' then loads that file into a fresh secondary buffer and polls its position to colour each
' interval button while it plays. During playback the quit, stop and keyboard controls are
' disabled, and they are enabled again afterwards together with the answer buttons. MAIN passes
' control to ThMainExperiment once the trial counter that ThreeInitials increments equals 3.
#Region "Imports"
Imports Psychoacoustics.PSYCHOACOUSTICS_Main

Imports System
Imports System.Runtime.InteropServices.Marshal
Imports Microsoft.DirectX.DirectSound
Imports System.IO
Imports System.Math
Imports System.Drawing
Imports System.Windows.Forms

#End Region

Partial Public Class Threshold_Measurement_3AFC
    Inherits System.Windows.Forms.Form


#Region "                        Variable Decleration Section"

#Region "                      Public(Global) Variables Decleration"

    ''' <summary>
    ''' Holds the current trial's sound. It is disposed and replaced on each call to ThreeInitials,
    ''' together with the device that owns it.
    ''' </summary>
    Public SignalBuffer As SecondaryBuffer
    ''' <summary>
    ''' Declared as Object, so the calls made on it are late bound. The Device created in
    ''' ThreeInitials is stored here.
    ''' </summary>
    Public SoundDevice As Object

    ''' <summary>
    ''' Starting level, copied into ThSignalLevel at the start of each ThreeInitials call before the
    ''' tone is generated.
    ''' </summary>
    Public InitialLevel As Double
    Public ThSignalLevel As Double
    Public MaxNumberOfCorrectAnswers, ThNumberOfCOrrectAnswers, Discard As Integer
    Public ThDirection, ThAnswer, ThPreviousAnswer As String
    Public StepStep, ABS_Threshold, SD_ABS_Thershold, TH_InitialLevel, TH_ToneFrequency As Double
#End Region


#Region "            Private Variables Decleration"

    ''' <summary>
    ''' Is True only while KBD.PerformClick runs from ThreeInitials, which lets the click code tell
    ''' a programmatic click from a real one.
    ''' </summary>
    Private Flag As Boolean

#End Region
#End Region


#Region "                   OTHER Variables"

#End Region



    ''' <summary>
    ''' Runs one trial: it generates the file, reloads the sound objects, plays the file with a
    ''' visual interval cue and then re-arms the controls for a response. The trial counter goes up
    ''' by one on every call.
    ''' </summary>
    Private Sub ThreeInitials()

        ' Bytes per stereo frame, meaning two channels times the sample size in bytes: 4 for
        ' 16-bit and 6 for 24-bit. Multiplied by samplingRate, it turns seconds into buffer byte
        ' offsets.
        Dim ISIsamples As Integer = Int(2 * SoundCardResolution / 8)
        Dim NoiseFileName As String = "##.wav"

        ThSignalLevel = InitialLevel

        ' The wave file must be written before the buffer below loads it by name.
        ThOlek()

        System.Windows.Forms.Application.DoEvents()

        ' The 16-bit and 24-bit paths differ in buffer flags, in when the working directory is
        ' reset and in setting volume. Any other resolution skips both blocks and reuses whatever
        ' SignalBuffer already holds.
        If (SoundCardResolution = 16) Then

            If SignalBuffer IsNot Nothing Then SignalBuffer.Dispose()
            If SoundDevice IsNot Nothing Then SoundDevice.Dispose()
            ' The previous buffer and device are disposed first, so each trial starts with its own
            ' device bound to this form at priority level.
            SoundDevice = New Device
            SoundDevice.SetCooperativeLevel(Me.Handle, CooperativeLevel.Priority)
            Dim SoundBufferDescription As New BufferDescription
            SoundBufferDescription.ControlPositionNotify = True
            SoundBufferDescription.ControlVolume = True

            SoundBufferDescription.CanGetCurrentPosition = True
            SoundBufferDescription.StaticBuffer = True
            SoundBufferDescription.LocateInSoftware = True
            SoundBufferDescription.StickyFocus = True
            SoundBufferDescription.GlobalFocus = True
            SoundBufferDescription.ControlPan = True

            SignalBuffer = New SecondaryBuffer(NoiseFileName, SoundBufferDescription, SoundDevice)

            Directory.SetCurrentDirectory(PSYCHOACOUSTICS_Main.ApplicationRootDirectory)
            SignalBuffer.SetCurrentPosition(10)
        End If

        If (SoundCardResolution = 24) Then
            Directory.SetCurrentDirectory(PSYCHOACOUSTICS_Main.ApplicationRootDirectory)
            Refresh()

            If SignalBuffer IsNot Nothing Then SignalBuffer.Dispose()
            If SoundDevice IsNot Nothing Then SoundDevice.Dispose()
            SoundDevice = New Device
            SoundDevice.SetCooperativeLevel(Me.Handle, CooperativeLevel.Priority)
            Dim SoundBufferDescription As New BufferDescription
            SoundBufferDescription.ControlPositionNotify = True
            SoundBufferDescription.ControlVolume = True

            SoundBufferDescription.CanGetCurrentPosition = True
            SoundBufferDescription.LocateInSoftware = False
            SoundBufferDescription.StaticBuffer = True
            SignalBuffer = New SecondaryBuffer(NoiseFileName, SoundBufferDescription, SoundDevice)
            SignalBuffer.SetCurrentPosition(10)

            ' A DirectSound volume of 0 means no attenuation, so the 24-bit buffer plays at the
            ' level written into the file.
            Dim Vol As Integer
            Vol = 0
            SignalBuffer.Volume() = Vol

        End If
        ' Keeps the user from quitting, stopping or answering by keyboard while the intervals are
        ' still playing.
        Response = 0
        ThQuit.Enabled = False
        StopButton.Enabled = False
        KBD.Enabled = False

        Application.DoEvents()

        ' Flags 0 plays the buffer once without looping, so the outer loop ends when playback
        ' stops.
        If Not SignalBuffer Is Nothing Then SignalBuffer.Play(0, 0)
        While (SignalBuffer.Status.Playing)
            Me.SelectNextControl(StopButton, True, True, True, True)

            ' The 16-bit path tracks WritePosition and the other path tracks PlayPosition. Each
            ' loop below re-reads m until it leaves its byte range.
            Dim m As Integer
            If SoundCardResolution = 16 Then
                m = SignalBuffer.WritePosition
            Else
                m = SignalBuffer.PlayPosition
            End If
            ' First interval, from the start up to 50 ms before the tone ends. At 44100 Hz, 16-bit
            ' and 0.3 s, the bound is 4*44100*0.25 = 44100 bytes. If m reads 0 at once, this loop
            ' is skipped.
            While (m < (ISIsamples * samplingRate * (AbsThSignalDuration - 0.05)) And (m > 0))

                If SoundCardResolution = 16 Then
                    m = SignalBuffer.WritePosition
                Else
                    m = SignalBuffer.PlayPosition
                End If

                FirstIntervalButton.BackColor = System.Drawing.Color.Blue
                FirstIntervalButton.Refresh()
                SecondIntervalButton.Visible = True
                SecondIntervalButton.BackColor = System.Drawing.Color.LightGray
                SecondIntervalButton.Refresh()
                ThirdIntervalButton.BackColor = System.Drawing.Color.LightGray
                ThirdIntervalButton.Refresh()


            End While
            If SoundCardResolution = 16 Then
                m = SignalBuffer.WritePosition
            Else
                m = SignalBuffer.PlayPosition
            End If
            ' First gap. The boundary moves forward by one ISI, and every boundary here is taken
            ' 50 ms early.
            While ((m >= ISIsamples * samplingRate * (AbsThSignalDuration - 0.05)) And (m < ISIsamples * samplingRate * (AbsThISI + AbsThSignalDuration - 0.05)))

                If SoundCardResolution = 16 Then
                    m = SignalBuffer.WritePosition
                Else
                    m = SignalBuffer.PlayPosition
                End If

                FirstIntervalButton.BackColor = System.Drawing.Color.LightGray
                FirstIntervalButton.Refresh()
                SecondIntervalButton.Visible = True
                SecondIntervalButton.BackColor = System.Drawing.Color.LightGray
                SecondIntervalButton.Refresh()
                ThirdIntervalButton.BackColor = System.Drawing.Color.LightGray
                ThirdIntervalButton.Refresh()

            End While
            If SoundCardResolution = 16 Then
                m = SignalBuffer.WritePosition
            Else
                m = SignalBuffer.PlayPosition
            End If
            ' Second interval, highlighted until 50 ms before the end of the second tone.
            While ((m >= ISIsamples * samplingRate * (AbsThISI + AbsThSignalDuration - 0.05)) And (m < ISIsamples * samplingRate * (2 * AbsThSignalDuration + AbsThISI - 0.05)))

                If SoundCardResolution = 16 Then
                    m = SignalBuffer.WritePosition
                Else
                    m = SignalBuffer.PlayPosition
                End If

                FirstIntervalButton.BackColor = System.Drawing.Color.LightGray
                FirstIntervalButton.Refresh()
                SecondIntervalButton.Visible = True
                SecondIntervalButton.BackColor = System.Drawing.Color.Blue
                SecondIntervalButton.Refresh()
                ThirdIntervalButton.BackColor = System.Drawing.Color.LightGray
                ThirdIntervalButton.Refresh()

            End While
            ' Only the 3AFC method has a second gap and a third interval. In other methods the
            ' time after the second tone leaves every button grey.
            If ThMethod = "3AFC" Then
                If SoundCardResolution = 16 Then
                    m = SignalBuffer.WritePosition
                Else
                    m = SignalBuffer.PlayPosition
                End If
                While ((m >= ISIsamples * samplingRate * (2 * AbsThSignalDuration + AbsThISI - 0.05)) And (m < ISIsamples * samplingRate * (2 * (AbsThISI + AbsThSignalDuration) - 0.05)))

                    If SoundCardResolution = 16 Then
                        m = SignalBuffer.WritePosition
                    Else
                        m = SignalBuffer.PlayPosition
                    End If
                    FirstIntervalButton.BackColor = System.Drawing.Color.LightGray
                    FirstIntervalButton.Refresh()
                    SecondIntervalButton.Visible = True
                    SecondIntervalButton.BackColor = System.Drawing.Color.LightGray
                    SecondIntervalButton.Refresh()
                    ThirdIntervalButton.BackColor = System.Drawing.Color.LightGray
                    ThirdIntervalButton.Refresh()
                End While
                If SoundCardResolution = 16 Then
                    m = SignalBuffer.WritePosition
                Else
                    m = SignalBuffer.PlayPosition
                End If
                ' The third interval runs to the end of the buffer instead of to a computed time.
                While (m >= ISIsamples * samplingRate * (2 * (AbsThISI + AbsThSignalDuration) - 0.05) And m < SignalBuffer.Caps.BufferBytes)

                    If SoundCardResolution = 16 Then
                        m = SignalBuffer.WritePosition
                    Else
                        m = SignalBuffer.PlayPosition
                    End If
                    FirstIntervalButton.BackColor = System.Drawing.Color.LightGray
                    FirstIntervalButton.Refresh()
                    SecondIntervalButton.Visible = True
                    SecondIntervalButton.BackColor = System.Drawing.Color.LightGray
                    SecondIntervalButton.Refresh()
                    ThirdIntervalButton.BackColor = System.Drawing.Color.Blue
                    ThirdIntervalButton.Refresh()
                End While
            End If
            If SoundCardResolution = 16 Then
                m = SignalBuffer.WritePosition
            Else
                m = SignalBuffer.PlayPosition
            End If
            ' Waits out the rest of the buffer, or until the position reports 0.
            While (m < SignalBuffer.Caps.BufferBytes And m <> 0)

                If SoundCardResolution = 16 Then
                    m = SignalBuffer.WritePosition
                Else
                    m = SignalBuffer.PlayPosition
                End If

            End While
            ' Stopping clears Status.Playing, so the outer While runs only once per trial.
            SignalBuffer.Stop()

        End While

        System.Windows.Forms.Application.DoEvents()

        ThQuit.Enabled = True
        StopButton.Enabled = True
        SignalBuffer.Stop()
        KBD.Enabled = True
        Me.SelectNextControl(StopButton, True, True, True, True)

        FirstIntervalButton.BackColor = System.Drawing.Color.LightGray
        FirstIntervalButton.Refresh()
        SecondIntervalButton.Visible = True
        SecondIntervalButton.BackColor = System.Drawing.Color.LightGray
        SecondIntervalButton.Refresh()
        ThirdIntervalButton.BackColor = System.Drawing.Color.LightGray
        ' The third button is refreshed only in 3AFC, and in 3AFC it is also the only one of the
        ' three that gets enabled.
        If ThMethod = "3AFC" Then ThirdIntervalButton.Refresh()
        System.Windows.Forms.Application.DoEvents()

        KeyboardActive = True
        FirstIntervalButton.Enabled = True
        SecondIntervalButton.Enabled = True
        If ThMethod = "3AFC" Then
            ThirdIntervalButton.Enabled = True
        End If
        ' MAIN compares this counter with 3 to decide when the main experiment begins.
        ThTrialNumber = ThTrialNumber + 1


        System.Windows.Forms.Application.DoEvents()

        ' When the previous response came from the keyboard, the keyboard control is clicked again
        ' so that input continues without the mouse.
        If KeyboardButtonPressed Then
            KBD.Select()  ' transfer focus to KBD control
            KBD.Focus()
            Flag = True
            KBD.PerformClick()
            Flag = False
        End If

    End Sub


    ''' <summary>
    ''' Writes the trial's wave file, with the tone from SigGen in one randomly chosen interval and
    ''' silence everywhere else. The other channel is left all zero.
    ''' </summary>
    Private Sub ThOlek()

        Dim HiZero As Integer

        Dim NoiseGen As New NoiseGeneration

        ' Total length in samples is N tone durations plus N-1 gaps. VB sizes the array with this
        ' value as its upper bound, so it holds one more element than that. At 44100 Hz, with a
        ' 0.3 s tone, a 0.5 s ISI and N = 3, the upper bound is 44100*(0.9+1.0) = 83790.
        Dim SignalLeft(CInt(Int(samplingRate * (NumberOfIntervainInTrial * AbsThSignalDuration + (NumberOfIntervainInTrial - 1) * AbsThISI)))) As Double
        Dim SignalRight(CInt(Int(samplingRate * (NumberOfIntervainInTrial * AbsThSignalDuration + (NumberOfIntervainInTrial - 1) * AbsThISI)))) As Double

        For i = 1 To SignalLeft.Length - 1
            SignalLeft(i) = 0
            SignalRight(i) = 0
        Next i

        ' The tone is generated at the current trial level. The copies below assume it fits inside
        ' its interval's slot.
        Signal = SigGen(ThSignalLevel)


        ' Rnd lies in [0,1), so the result is an integer from 1 to N, and each interval has the
        ' same chance. The choice stays in ThSignalInterval after this method returns.
        ThSignalInterval = Int(NumberOfIntervainInTrial * Rnd() + 1)

        If ThSignalInterval = 1 Then

            For i = 1 To Signal.Length - 1
                SignalLeft(i) = Signal(i)
            Next i
        End If

        If ThSignalInterval = 2 Then

            ' Interval 2 starts one tone plus one gap in: 44100*(0.3+0.5) = 35280 in the example.
            ' This copy begins at Signal(0), while the other two intervals begin at index 1.
            HiZero = Int(samplingRate * (AbsThSignalDuration + AbsThISI))

            For i = 0 To Signal.Length - 2
                SignalLeft(HiZero + i) = Signal(i)
            Next i
        End If

        If ThSignalInterval = 3 Then
            ' Interval 3 starts after N-1 tone-plus-gap blocks: 70560 in the example with N = 3.
            HiZero = Int(samplingRate * (AbsThSignalDuration + AbsThISI) * (NumberOfIntervainInTrial - 1))

            For i = 1 To Signal.Length - 1
                SignalLeft(HiZero + i) = Signal(i)
            Next i
        End If

        ' Ear decides which array goes into the first or second argument of the save routine. An
        ' Ear value that is not L or R, in either case, writes no file in this call.
        If SoundCardResolution = 16 Then
            If ((Ear = "L") Or (Ear = "l")) Then
                NoiseGen.SaveSignalToWaveFile(SignalLeft, SignalRight, "##.wav", samplingRate, "B")
            End If
            If ((Ear = "R") Or (Ear = "r")) Then
                NoiseGen.SaveSignalToWaveFile(SignalRight, SignalLeft, "##.wav", samplingRate, "B")
            End If
        End If

        If SoundCardResolution = 24 Then
            If ((Ear = "L") Or (Ear = "l")) Then
                NoiseGen.SaveSignalTo24BIT_WaveFile(SignalLeft, SignalRight, "##.wav", samplingRate)
            End If
            If ((Ear = "R") Or (Ear = "r")) Then
                NoiseGen.SaveSignalTo24BIT_WaveFile(SignalRight, SignalLeft, "##.wav", samplingRate)
            End If
        End If

    End Sub


    ''' <summary>
    ''' Starts the main experiment only when fewer than ThTotalNofTurnpoints turnpoints have been
    ''' reached and ThTrialNumber is exactly 3. It does nothing on any other call.
    ''' </summary>
    Public Sub MAIN()
        If ThTurnpointNumber < ThTotalNofTurnpoints Then
            If ThTrialNumber = 3 Then
                ThMainExperiment()
            End If
        End If

    End Sub


End Class
