' Copy of 013's GetMixerReady (the winmm mixer set-up of Windows XP/2000) with MainStartup pointed at InitialChoice.
Public Class GetMixerReady

#Region "Restore And Save And Activate Current Mixer Settings"


    ''' <summary>
    ''' Fills the shared table that every other method walks, so it must run first, and NNGG needs
    ''' at least 26 elements. Indices matter: 4 (speakers) and 17 (wave out) are addressed directly
    ''' when levels are set.
    ''' </summary>
    Public Sub InitializeMixerSection()

        InitialChoice.NNGG(0).Name = "MIXERLINE_COMPONENTTYPE_DST_FIRST"
        InitialChoice.NNGG(0).Value = MixerControl.MIXERLINE_COMPONENTTYPE_DST_FIRST

        InitialChoice.NNGG(1).Name = "MIXERLINE_COMPONENTTYPE_DST_DIGITAL"
        InitialChoice.NNGG(1).Value = MixerControl.MIXERLINE_COMPONENTTYPE_DST_DIGITAL

        InitialChoice.NNGG(2).Name = "MIXERLINE_COMPONENTTYPE_DST_LINE"
        InitialChoice.NNGG(2).Value = MixerControl.MIXERLINE_COMPONENTTYPE_DST_LINE

        InitialChoice.NNGG(3).Name = "MIXERLINE_COMPONENTTYPE_DST_MONITOR"
        InitialChoice.NNGG(3).Value = MixerControl.MIXERLINE_COMPONENTTYPE_DST_MONITOR

        InitialChoice.NNGG(4).Name = "MIXERLINE_COMPONENTTYPE_DST_SPEAKERS"
        InitialChoice.NNGG(4).Value = MixerControl.MIXERLINE_COMPONENTTYPE_DST_SPEAKERS

        InitialChoice.NNGG(5).Name = "MIXERLINE_COMPONENTTYPE_DST_HEADPHONES"
        InitialChoice.NNGG(5).Value = MixerControl.MIXERLINE_COMPONENTTYPE_DST_HEADPHONES

        InitialChoice.NNGG(6).Name = "MIXERLINE_COMPONENTTYPE_DST_TELEPHONE"
        InitialChoice.NNGG(6).Value = MixerControl.MIXERLINE_COMPONENTTYPE_DST_TELEPHONE

        InitialChoice.NNGG(7).Name = "MIXERLINE_COMPONENTTYPE_DST_WAVEIN"
        InitialChoice.NNGG(7).Value = MixerControl.MIXERLINE_COMPONENTTYPE_DST_WAVEIN

        InitialChoice.NNGG(8).Name = "MIXERLINE_COMPONENTTYPE_DST_VOICEIN"
        InitialChoice.NNGG(8).Value = MixerControl.MIXERLINE_COMPONENTTYPE_DST_VOICEIN

        InitialChoice.NNGG(9).Name = "MIXERLINE_COMPONENTTYPE_SRC_FIRST"
        InitialChoice.NNGG(9).Value = MixerControl.MIXERLINE_COMPONENTTYPE_SRC_FIRST

        InitialChoice.NNGG(10).Name = "MIXERLINE_COMPONENTTYPE_SRC_DIGITAL"
        InitialChoice.NNGG(10).Value = MixerControl.MIXERLINE_COMPONENTTYPE_SRC_DIGITAL

        InitialChoice.NNGG(11).Name = "MIXERLINE_COMPONENTTYPE_SRC_LINE"
        InitialChoice.NNGG(11).Value = MixerControl.MIXERLINE_COMPONENTTYPE_SRC_LINE

        InitialChoice.NNGG(12).Name = "MIXERLINE_COMPONENTTYPE_SRC_MICROPHONE"
        InitialChoice.NNGG(12).Value = MixerControl.MIXERLINE_COMPONENTTYPE_SRC_MICROPHONE

        InitialChoice.NNGG(13).Name = "MIXERLINE_COMPONNTTYPE_SRC_SYNTHESIZER"
        InitialChoice.NNGG(13).Value = MixerControl.MIXERLINE_COMPONENTTYPE_SRC_SYNTHESIZER

        InitialChoice.NNGG(14).Name = "MIXERLINE_COMPONENTTYPE_SRC_COMPACTDISC"
        InitialChoice.NNGG(14).Value = MixerControl.MIXERLINE_COMPONENTTYPE_SRC_COMPACTDISC

        InitialChoice.NNGG(15).Name = "MIXERLINE_COMPONENTTYPE_SRC_TELEPHONE"
        InitialChoice.NNGG(15).Value = MixerControl.MIXERLINE_COMPONENTTYPE_SRC_TELEPHONE

        InitialChoice.NNGG(16).Name = "MIXERLINE_COMPONENTTYPE_SRC_PCSPEAKER"
        InitialChoice.NNGG(16).Value = MixerControl.MIXERLINE_COMPONENTTYPE_SRC_PCSPEAKER

        InitialChoice.NNGG(17).Name = "MIXERLINE_COMPONENTTYPE_SRC_WAVEOUT"
        InitialChoice.NNGG(17).Value = MixerControl.MIXERLINE_COMPONENTTYPE_SRC_WAVEOUT

        InitialChoice.NNGG(18).Name = "MIXERLINE_COMPONENTTYPE_SRC_AUXILIARY"
        InitialChoice.NNGG(18).Value = MixerControl.MIXERLINE_COMPONENTTYPE_SRC_AUXILIARY

        InitialChoice.NNGG(19).Name = "MIXERLINE_COMPONENTTYPE_SRC_ANALOG"
        InitialChoice.NNGG(19).Value = MixerControl.MIXERLINE_COMPONENTTYPE_SRC_ANALOG
        'Important  note: These controls don't have ControlType

        For i As Integer = 0 To 19
            ' Only entries 0–19 take the volume control type here. Entries 20–25 get their own
            ' control types below and must stay after this loop.
            InitialChoice.NNGG(i).ControlType = MixerControl.MIXERCONTROL_CONTROLTYPE_VOLUME
        Next


        ' Entries 20–25 repeat line types already in the table with different control types, so
        ' neither Value nor Name is unique. Search by index, not by name or line type.
        InitialChoice.NNGG(20).Name = "MIXERLINE_COMPONENTTYPE_DST_SPEAKERS"
        InitialChoice.NNGG(20).Value = MixerControl.MIXERLINE_COMPONENTTYPE_DST_SPEAKERS
        InitialChoice.NNGG(20).ControlType = MixerControl.MIXERCONTROL_CONTROLTYPE_BASS


        InitialChoice.NNGG(21).Name = "MIXERLINE_COMPONENTTYPE_DST_SPEAKERS"
        InitialChoice.NNGG(21).Value = MixerControl.MIXERLINE_COMPONENTTYPE_DST_SPEAKERS
        InitialChoice.NNGG(21).ControlType = MixerControl.MIXERCONTROL_CONTROLTYPE_TREBLE


        InitialChoice.NNGG(22).Name = "MIXERLINE_COMPONENTTYPE_DST_SPEAKERS"
        InitialChoice.NNGG(22).Value = MixerControl.MIXERLINE_COMPONENTTYPE_DST_SPEAKERS
        ' This number is passed to the mixer as a control type exactly as written. Entries 22 and
        ' 25 and the reads that fill them must keep the same value.
        InitialChoice.NNGG(22).ControlType = 1342373892


        InitialChoice.NNGG(23).Name = "MIXERLINE_COMPONENTTYPE_SRC_WAVEOUT"
        InitialChoice.NNGG(23).Value = MixerControl.MIXERLINE_COMPONENTTYPE_SRC_WAVEOUT
        InitialChoice.NNGG(23).ControlType = MixerControl.MIXERCONTROL_CONTROLTYPE_BASS


        InitialChoice.NNGG(24).Name = "MIXERLINE_COMPONENTTYPE_SRC_WAVEOUT"
        InitialChoice.NNGG(24).Value = MixerControl.MIXERLINE_COMPONENTTYPE_SRC_WAVEOUT
        InitialChoice.NNGG(24).ControlType = MixerControl.MIXERCONTROL_CONTROLTYPE_TREBLE

        InitialChoice.NNGG(25).Name = "MIXERLINE_COMPONENTTYPE_SRC_WAVEOUT"
        InitialChoice.NNGG(25).Value = MixerControl.MIXERLINE_COMPONENTTYPE_SRC_WAVEOUT
        InitialChoice.NNGG(25).ControlType = 1342373892

    End Sub

    ''' <summary>
    ''' Run this before SetMixerForCalibration or SetMixerForExperiment. Those zero and mute every
    ''' line, so reading gains afterwards would record the silenced state, and RestorMixerSettings
    ''' would then restore silence.
    ''' </summary>
    Public Sub CheckGainsAndSaveThem()

        Dim mx As New MixerControl ' Need object not variable! For checking purposes

        ' With no mixer device, each method here does nothing and leaves the stored table
        ' unchanged.
        If MixerControl.mixerGetNumDevs() > 0 Then
            'Open Mixer
            MixerControl.mixerOpen(InitialChoice.MixerNumber, 0, 0, 0, 0)


            'information should be updated because it may have been changed by other experiments.
            InitialChoice.NNGG(0).Gain = mx.GetOutAnyVolume(InitialChoice.MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_DST_FIRST, MixerControl.MIXERCONTROL_CONTROLTYPE_VOLUME)
            InitialChoice.NNGG(1).Gain = mx.GetOutAnyVolume(InitialChoice.MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_DST_DIGITAL, MixerControl.MIXERCONTROL_CONTROLTYPE_VOLUME)
            InitialChoice.NNGG(2).Gain = mx.GetOutAnyVolume(InitialChoice.MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_DST_LINE, MixerControl.MIXERCONTROL_CONTROLTYPE_VOLUME)
            InitialChoice.NNGG(3).Gain = mx.GetOutAnyVolume(InitialChoice.MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_DST_MONITOR, MixerControl.MIXERCONTROL_CONTROLTYPE_VOLUME)
            InitialChoice.NNGG(4).Gain = mx.GetOutAnyVolume(InitialChoice.MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_DST_SPEAKERS, MixerControl.MIXERCONTROL_CONTROLTYPE_VOLUME)
            InitialChoice.NNGG(5).Gain = mx.GetOutAnyVolume(InitialChoice.MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_DST_HEADPHONES, MixerControl.MIXERCONTROL_CONTROLTYPE_VOLUME)
            InitialChoice.NNGG(6).Gain = mx.GetOutAnyVolume(InitialChoice.MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_DST_TELEPHONE, MixerControl.MIXERCONTROL_CONTROLTYPE_VOLUME)
            InitialChoice.NNGG(7).Gain = mx.GetOutAnyVolume(InitialChoice.MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_DST_WAVEIN, MixerControl.MIXERCONTROL_CONTROLTYPE_VOLUME)
            InitialChoice.NNGG(8).Gain = mx.GetOutAnyVolume(InitialChoice.MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_DST_VOICEIN, MixerControl.MIXERCONTROL_CONTROLTYPE_VOLUME)
            InitialChoice.NNGG(9).Gain = mx.GetOutAnyVolume(InitialChoice.MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_SRC_FIRST, MixerControl.MIXERCONTROL_CONTROLTYPE_VOLUME)
            InitialChoice.NNGG(10).Gain = mx.GetOutAnyVolume(InitialChoice.MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_SRC_DIGITAL, MixerControl.MIXERCONTROL_CONTROLTYPE_VOLUME)
            InitialChoice.NNGG(11).Gain = mx.GetOutAnyVolume(InitialChoice.MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_SRC_LINE, MixerControl.MIXERCONTROL_CONTROLTYPE_VOLUME)
            InitialChoice.NNGG(12).Gain = mx.GetOutAnyVolume(InitialChoice.MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_SRC_MICROPHONE, MixerControl.MIXERCONTROL_CONTROLTYPE_VOLUME)
            InitialChoice.NNGG(13).Gain = mx.GetOutAnyVolume(InitialChoice.MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_SRC_SYNTHESIZER, MixerControl.MIXERCONTROL_CONTROLTYPE_VOLUME)
            InitialChoice.NNGG(14).Gain = mx.GetOutAnyVolume(InitialChoice.MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_SRC_COMPACTDISC, MixerControl.MIXERCONTROL_CONTROLTYPE_VOLUME)
            InitialChoice.NNGG(15).Gain = mx.GetOutAnyVolume(InitialChoice.MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_SRC_TELEPHONE, MixerControl.MIXERCONTROL_CONTROLTYPE_VOLUME)
            InitialChoice.NNGG(16).Gain = mx.GetOutAnyVolume(InitialChoice.MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_SRC_PCSPEAKER, MixerControl.MIXERCONTROL_CONTROLTYPE_VOLUME)
            InitialChoice.NNGG(17).Gain = mx.GetOutAnyVolume(InitialChoice.MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_SRC_WAVEOUT, MixerControl.MIXERCONTROL_CONTROLTYPE_VOLUME)
            InitialChoice.NNGG(18).Gain = mx.GetOutAnyVolume(InitialChoice.MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_SRC_AUXILIARY, MixerControl.MIXERCONTROL_CONTROLTYPE_VOLUME)
            InitialChoice.NNGG(19).Gain = mx.GetOutAnyVolume(InitialChoice.MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_SRC_ANALOG, MixerControl.MIXERCONTROL_CONTROLTYPE_VOLUME)

            ' The reads for entries 20–25 must use the same line and control type pairs as
            ' InitializeMixerSection so that restoring writes each gain back to the control it
            ' came from.
            InitialChoice.NNGG(20).Gain = mx.GetOutAnyVolume(InitialChoice.MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_DST_SPEAKERS, MixerControl.MIXERCONTROL_CONTROLTYPE_BASS)
            InitialChoice.NNGG(21).Gain = mx.GetOutAnyVolume(InitialChoice.MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_DST_SPEAKERS, MixerControl.MIXERCONTROL_CONTROLTYPE_TREBLE)
            InitialChoice.NNGG(22).Gain = mx.GetOutAnyVolume(InitialChoice.MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_DST_SPEAKERS, 1342373892)
            InitialChoice.NNGG(23).Gain = mx.GetOutAnyVolume(InitialChoice.MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_SRC_WAVEOUT, MixerControl.MIXERCONTROL_CONTROLTYPE_BASS)
            InitialChoice.NNGG(24).Gain = mx.GetOutAnyVolume(InitialChoice.MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_SRC_WAVEOUT, MixerControl.MIXERCONTROL_CONTROLTYPE_TREBLE)
            InitialChoice.NNGG(25).Gain = mx.GetOutAnyVolume(InitialChoice.MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_SRC_WAVEOUT, 1342373892)



            MixerControl.mixerClose(InitialChoice.MixerNumber)
        End If

    End Sub

    Public Sub CheckMutesAndSaveThem()

        'Now Update the mute status and Get Control Data for WAVEOUT and SPEAKERS

        Dim mx As New MixerControl ' Need object not variable! For checking purposes

        If MixerControl.mixerGetNumDevs() > 0 Then
            'Open Mixer
            MixerControl.mixerOpen(InitialChoice.MixerNumber, 0, 0, 0, 0)

            For k As Integer = 0 To InitialChoice.NNGG.Length - 1
                ' A gain of -1 or above 65536 excludes the entry. The same filter guards zeroing,
                ' muting and restoring, so an entry skipped here is never touched by those passes.
                If InitialChoice.NNGG(k).Gain <> -1 And InitialChoice.NNGG(k).Gain <= 65536 Then
                    ' IsMuteFunction takes only the line type. Entries 20–22 therefore record the
                    ' same mute state as entry 4, and entries 23–25 the same as entry 17.
                    InitialChoice.NNGG(k).Mute = MixerControl.IsMuteFunction(InitialChoice.NNGG(k).Value)
                    Debug.WriteLine(InitialChoice.NNGG(k).Name & "      " & InitialChoice.NNGG(k).Gain & "      " & InitialChoice.NNGG(k).Mute)
                End If
            Next

            Debug.WriteLine("--------------------------------------------------------------")
            MixerControl.mixerClose(InitialChoice.MixerNumber)

        End If

    End Sub


    ''' <summary>
    ''' Writes 0 to every line that passed the gain filter, using each entry's own control type.
    ''' </summary>
    Public Sub MakeVolumeZeroInAllChannels()

        Dim mx As New MixerControl ' Need object not variable! For checking purposes

        If MixerControl.mixerGetNumDevs() > 0 Then
            'Open Mixer
            MixerControl.mixerOpen(InitialChoice.MixerNumber, 0, 0, 0, 0)

            For k As Integer = 0 To InitialChoice.NNGG.Length - 1
                If InitialChoice.NNGG(k).Gain <> -1 And InitialChoice.NNGG(k).Gain <= 65536 Then
                    MixerControl.SetOutAnyVolume(InitialChoice.MixerNumber, InitialChoice.NNGG(k).Value, InitialChoice.NNGG(k).ControlType, 0)
                End If
            Next

            MixerControl.mixerClose(InitialChoice.MixerNumber)
        End If
    End Sub

    Public Sub MakeAllChannelsMute()
        'Now Update the mute status and Get Control Data for WAVEOUT and SPEAKERS

        Dim mx As New MixerControl ' Need object not variable! For checking purposes

        Dim Mcontrol As MixerControl.MIXERCONTROL

        If MixerControl.mixerGetNumDevs() > 0 Then
            'Open Mixer
            MixerControl.mixerOpen(InitialChoice.MixerNumber, 0, 0, 0, 0)

            For k As Integer = 0 To InitialChoice.NNGG.Length - 1
                If InitialChoice.NNGG(k).Gain <> -1 And InitialChoice.NNGG(k).Gain <= 65536 Then

                    Dim index As Integer
                    Mcontrol = New MixerControl.MIXERCONTROL
                    ' Fills Mcontrol with the mute control of this line. SetVolumeControl then
                    ' writes to whichever control was found.
                    MixerControl.GetVolumeControl(InitialChoice.MixerNumber, InitialChoice.NNGG(k).Value, MixerControl.MIXERCONTROL_CONTROLTYPE_MUTE, Mcontrol, index)
                    MixerControl.SetVolumeControl(InitialChoice.MixerNumber, Mcontrol, 1)

                End If
            Next

            MixerControl.mixerClose(InitialChoice.MixerNumber)
        End If
    End Sub

    ''' <summary>
    ''' Zeroes and mutes everything first. Only speakers and wave out are then raised, so the other
    ''' lines stay silent during calibration.
    ''' </summary>
    Public Sub SetMixerForCalibration()
        'This subroutine sets the mixer before calibratoion.

        MakeVolumeZeroInAllChannels()

        MakeAllChannelsMute()

        Dim mx As New MixerControl ' Need object not variable! For checking purposes

        If MixerControl.mixerGetNumDevs() > 0 Then
            'Open Mixer
            Dim Mcontrol As MixerControl.MIXERCONTROL
            Mcontrol = New MixerControl.MIXERCONTROL

            MixerControl.mixerOpen(InitialChoice.MixerNumber, 0, 0, 0, 0)
            ' Both raised lines get the same fixed level during calibration. For example, 40000 is
            ' about 61% of 65535.
            Dim Hop As Integer = 40000

            If MixerControl.mixerGetNumDevs() > 0 Then

                Dim index As Integer
                ' The speaker line uses SetOutLineUnMute, while wave out below writes 0 straight
                ' to its mute control. Keep the two paths paired with their lines.
                MixerControl.SetOutAnyVolume(InitialChoice.MixerNumber, InitialChoice.NNGG(4).Value, InitialChoice.NNGG(4).ControlType, Hop)
                MixerControl.GetVolumeControl(InitialChoice.MixerNumber, InitialChoice.NNGG(4).Value, MixerControl.MIXERCONTROL_CONTROLTYPE_MUTE, Mcontrol, index)
                MixerControl.SetOutLineUnMute(InitialChoice.MixerNumber, InitialChoice.NNGG(4).Value)

                MixerControl.SetOutAnyVolume(InitialChoice.MixerNumber, InitialChoice.NNGG(17).Value, InitialChoice.NNGG(17).ControlType, Hop)
                MixerControl.GetVolumeControl(InitialChoice.MixerNumber, InitialChoice.NNGG(17).Value, MixerControl.MIXERCONTROL_CONTROLTYPE_MUTE, Mcontrol, index)
                MixerControl.SetVolumeControl(InitialChoice.MixerNumber, Mcontrol, 0)
                MixerControl.SetVolumeControl(InitialChoice.MixerNumber, Mcontrol, 0)

                ' Lets the form repaint and pending window messages run before the mixer is
                ' closed.
                Me.Refresh()
                Application.DoEvents()

            End If

            MixerControl.mixerClose(InitialChoice.MixerNumber)
        End If

    End Sub
    ''' <summary>
    ''' Returns True only when the saved levels were applied. It returns False when no calibration
    ''' exists or the sound card differs from the one calibrated. With no mixer device, the
    ''' application exits.
    ''' </summary>
    Public Function SetMixerForExperiment() As Boolean
        'This subroutine sets the mixer before experiments. 

        MakeVolumeZeroInAllChannels()
        MakeAllChannelsMute()


        Dim filename As String = InitialChoice.TempDirectory & "\" & "VOL_SLIDERS.TXT"
        Dim SoundCardName As String

        ' Holds the sound card name recorded at calibration. Its whole content is compared to the
        ' current name with no trimming, so any extra text or line break in the file counts as a
        ' different card.
        Dim tempFilename = InitialChoice.TempDirectory & "\" & "SoundCardFilename.txt"

        ' The checks run in order: calibration record present, same card, then level file present.
        ' Each failure shows its own message and leaves the mixer zeroed and muted.
        If IO.File.Exists(tempFilename) Then
            SoundCardName = IO.File.ReadAllText(tempFilename)
            If SoundCardName = InitialChoice.SoundCardName Then
                If IO.File.Exists(filename) Then

                    Dim lines() As String
                    lines = IO.File.ReadAllLines(filename)

                    If MixerControl.mixerGetNumDevs() > 0 Then
                        'Open Mixer

                        Dim Mcontrol As MixerControl.MIXERCONTROL
                        Mcontrol = New MixerControl.MIXERCONTROL
                        Dim index As Integer
                        Dim p As Integer = 0


                        MixerControl.mixerOpen(InitialChoice.MixerNumber, 0, 0, 0, 0)
                        ' Other code reads MixerPresent. It is set True only on this path, and
                        ' False when the level file is missing or no device exists.
                        InitialChoice.MixerPresent = True

                        ' Every table entry is raised to 65000 first, with no gain filter.
                        ' Speakers and wave out are then overwritten with the saved levels, so
                        ' only those two end at calibrated values.
                        For cc As Integer = 0 To InitialChoice.NNGG.Length - 1
                            MixerControl.SetOutAnyVolume(InitialChoice.MixerNumber, InitialChoice.NNGG(cc).Value, InitialChoice.NNGG(4).ControlType, 65000)
                        Next


                        ' Same sequence as in SetMixerForCalibration, but with the stored levels
                        ' in place of the fixed calibration level, so experiments play at the
                        ' calibrated loudness.
                        MixerControl.SetOutAnyVolume(InitialChoice.MixerNumber, InitialChoice.NNGG(4).Value, InitialChoice.NNGG(4).ControlType, CInt(lines(0)))
                        MixerControl.GetVolumeControl(InitialChoice.MixerNumber, InitialChoice.NNGG(4).Value, MixerControl.MIXERCONTROL_CONTROLTYPE_MUTE, Mcontrol, index)
                        MixerControl.SetOutLineUnMute(InitialChoice.MixerNumber, InitialChoice.NNGG(4).Value)

                        MixerControl.SetOutAnyVolume(InitialChoice.MixerNumber, InitialChoice.NNGG(17).Value, InitialChoice.NNGG(17).ControlType, CInt(lines(1)))
                        MixerControl.GetVolumeControl(InitialChoice.MixerNumber, InitialChoice.NNGG(17).Value, MixerControl.MIXERCONTROL_CONTROLTYPE_MUTE, Mcontrol, index)
                        MixerControl.SetVolumeControl(InitialChoice.MixerNumber, Mcontrol, 0)
                        MixerControl.SetVolumeControl(InitialChoice.MixerNumber, Mcontrol, 0)

                        MixerControl.mixerClose(InitialChoice.MixerNumber)

                        Me.Refresh()
                        Application.DoEvents()
                        Return True

                    Else
                        MsgBox("It seems that there is no sound card in this computer.  " + vbNewLine + "Application will be terminated")
                        InitialChoice.MixerPresent = False
                        InitialChoice.Close()
                        Application.Exit()
                        Return Nothing
                    End If
                Else
                    MsgBox("Can't find VOL_SLIDERS file: the system has not been calibrated." & vbNewLine & "Click on Settings to calibrate your system.", , "SWPTC")
                    InitialChoice.MixerPresent = False
                    Return False
                End If
            Else
                MsgBox("The existing settings were based on " & SoundCardName & vbNewLine & _
                       "However, the detected (active) sound card is " & InitialChoice.SoundCardName & vbNewLine & _
                       "You have to run Settings again to be able to continue using the SWPTC software.", , "SWPTC")
                Return False
            End If

        Else
            MsgBox("System must be calibrated first.  Please click on Settings to calibrate", , "SWPTC")
            Return False
        End If


    End Function


    ''' <summary>
    ''' Writes back the gain and mute state captured by CheckGainsAndSaveThem and
    ''' CheckMutesAndSaveThem. Only entries that passed the gain filter at capture time are
    ''' restored.
    ''' </summary>
    Public Sub RestorMixerSettings()
        'This subroutine restores the mixer at the end of program.

        Dim mx As New MixerControl ' Need object not variable! For checking purposes

        If MixerControl.mixerGetNumDevs() > 0 Then
            'Open Mixer
            MixerControl.mixerOpen(InitialChoice.MixerNumber, 0, 0, 0, 0)

            Dim DidUpdate As Integer
            Dim Mcontrol As MixerControl.MIXERCONTROL
            Mcontrol = New MixerControl.MIXERCONTROL

            For k As Integer = 0 To InitialChoice.NNGG.Length - 1
                If InitialChoice.NNGG(k).Gain <> -1 And InitialChoice.NNGG(k).Gain <= 65536 Then
                    ' Gain is restored before mute, so each line ends with its original level and
                    ' mute state together.
                    MixerControl.SetOutAnyVolume(InitialChoice.MixerNumber, InitialChoice.NNGG(k).Value, InitialChoice.NNGG(k).ControlType, InitialChoice.NNGG(k).Gain)
                    ' A recorded mute of True writes 1 to the mute control, and False writes 0.
                    ' Entries sharing a line write that line's mute once for each entry.
                    If InitialChoice.NNGG(k).Mute = True Then
                        DidUpdate = 1
                    End If
                    If InitialChoice.NNGG(k).Mute = False Then
                        DidUpdate = 0
                    End If
                    Dim junk As Integer
                    MixerControl.GetVolumeControl(InitialChoice.MixerNumber, InitialChoice.NNGG(k).Value, MixerControl.MIXERCONTROL_CONTROLTYPE_MUTE, Mcontrol, junk)
                    MixerControl.SetVolumeControl(InitialChoice.MixerNumber, Mcontrol, DidUpdate)
                End If
            Next

            MixerControl.mixerClose(InitialChoice.MixerNumber)
        End If


    End Sub
#End Region
End Class
