''' <summary>
''' 016's copy of 013_ModulationIdentification's GetMixerReady (as 014 holds it), pointed at SWPTC_MAIN (its files
''' stand in ApplicationRootDirectory), holding only the members 016 calls.
''' </summary>
Public Class GetMixerReady
    Inherits System.Windows.Forms.Form

#Region "Restore And Save And Activate Current Mixer Settings"


    ''' <summary>
    ''' Fills the shared table that every other method walks, so it must run first, and NNGG needs
    ''' at least 26 elements. Indices matter: 4 (speakers) and 17 (wave out) are addressed directly
    ''' when levels are set.
    ''' </summary>
    Public Sub InitializeMixerSection()

        SWPTC_MAIN.NNGG(0).Name = "MIXERLINE_COMPONENTTYPE_DST_FIRST"
        SWPTC_MAIN.NNGG(0).Value = MixerControl.MIXERLINE_COMPONENTTYPE_DST_FIRST

        SWPTC_MAIN.NNGG(1).Name = "MIXERLINE_COMPONENTTYPE_DST_DIGITAL"
        SWPTC_MAIN.NNGG(1).Value = MixerControl.MIXERLINE_COMPONENTTYPE_DST_DIGITAL

        SWPTC_MAIN.NNGG(2).Name = "MIXERLINE_COMPONENTTYPE_DST_LINE"
        SWPTC_MAIN.NNGG(2).Value = MixerControl.MIXERLINE_COMPONENTTYPE_DST_LINE

        SWPTC_MAIN.NNGG(3).Name = "MIXERLINE_COMPONENTTYPE_DST_MONITOR"
        SWPTC_MAIN.NNGG(3).Value = MixerControl.MIXERLINE_COMPONENTTYPE_DST_MONITOR

        SWPTC_MAIN.NNGG(4).Name = "MIXERLINE_COMPONENTTYPE_DST_SPEAKERS"
        SWPTC_MAIN.NNGG(4).Value = MixerControl.MIXERLINE_COMPONENTTYPE_DST_SPEAKERS

        SWPTC_MAIN.NNGG(5).Name = "MIXERLINE_COMPONENTTYPE_DST_HEADPHONES"
        SWPTC_MAIN.NNGG(5).Value = MixerControl.MIXERLINE_COMPONENTTYPE_DST_HEADPHONES

        SWPTC_MAIN.NNGG(6).Name = "MIXERLINE_COMPONENTTYPE_DST_TELEPHONE"
        SWPTC_MAIN.NNGG(6).Value = MixerControl.MIXERLINE_COMPONENTTYPE_DST_TELEPHONE

        SWPTC_MAIN.NNGG(7).Name = "MIXERLINE_COMPONENTTYPE_DST_WAVEIN"
        SWPTC_MAIN.NNGG(7).Value = MixerControl.MIXERLINE_COMPONENTTYPE_DST_WAVEIN

        SWPTC_MAIN.NNGG(8).Name = "MIXERLINE_COMPONENTTYPE_DST_VOICEIN"
        SWPTC_MAIN.NNGG(8).Value = MixerControl.MIXERLINE_COMPONENTTYPE_DST_VOICEIN

        SWPTC_MAIN.NNGG(9).Name = "MIXERLINE_COMPONENTTYPE_SRC_FIRST"
        SWPTC_MAIN.NNGG(9).Value = MixerControl.MIXERLINE_COMPONENTTYPE_SRC_FIRST

        SWPTC_MAIN.NNGG(10).Name = "MIXERLINE_COMPONENTTYPE_SRC_DIGITAL"
        SWPTC_MAIN.NNGG(10).Value = MixerControl.MIXERLINE_COMPONENTTYPE_SRC_DIGITAL

        SWPTC_MAIN.NNGG(11).Name = "MIXERLINE_COMPONENTTYPE_SRC_LINE"
        SWPTC_MAIN.NNGG(11).Value = MixerControl.MIXERLINE_COMPONENTTYPE_SRC_LINE

        SWPTC_MAIN.NNGG(12).Name = "MIXERLINE_COMPONENTTYPE_SRC_MICROPHONE"
        SWPTC_MAIN.NNGG(12).Value = MixerControl.MIXERLINE_COMPONENTTYPE_SRC_MICROPHONE

        SWPTC_MAIN.NNGG(13).Name = "MIXERLINE_COMPONNTTYPE_SRC_SYNTHESIZER"
        SWPTC_MAIN.NNGG(13).Value = MixerControl.MIXERLINE_COMPONENTTYPE_SRC_SYNTHESIZER

        SWPTC_MAIN.NNGG(14).Name = "MIXERLINE_COMPONENTTYPE_SRC_COMPACTDISC"
        SWPTC_MAIN.NNGG(14).Value = MixerControl.MIXERLINE_COMPONENTTYPE_SRC_COMPACTDISC

        SWPTC_MAIN.NNGG(15).Name = "MIXERLINE_COMPONENTTYPE_SRC_TELEPHONE"
        SWPTC_MAIN.NNGG(15).Value = MixerControl.MIXERLINE_COMPONENTTYPE_SRC_TELEPHONE

        SWPTC_MAIN.NNGG(16).Name = "MIXERLINE_COMPONENTTYPE_SRC_PCSPEAKER"
        SWPTC_MAIN.NNGG(16).Value = MixerControl.MIXERLINE_COMPONENTTYPE_SRC_PCSPEAKER

        SWPTC_MAIN.NNGG(17).Name = "MIXERLINE_COMPONENTTYPE_SRC_WAVEOUT"
        SWPTC_MAIN.NNGG(17).Value = MixerControl.MIXERLINE_COMPONENTTYPE_SRC_WAVEOUT

        SWPTC_MAIN.NNGG(18).Name = "MIXERLINE_COMPONENTTYPE_SRC_AUXILIARY"
        SWPTC_MAIN.NNGG(18).Value = MixerControl.MIXERLINE_COMPONENTTYPE_SRC_AUXILIARY

        SWPTC_MAIN.NNGG(19).Name = "MIXERLINE_COMPONENTTYPE_SRC_ANALOG"
        SWPTC_MAIN.NNGG(19).Value = MixerControl.MIXERLINE_COMPONENTTYPE_SRC_ANALOG
        'Important  note: These controls don't have ControlType

        For i As Integer = 0 To 19
            ' Only entries 0–19 take the volume control type here. Entries 20–25 get their own
            ' control types below and must stay after this loop.
            SWPTC_MAIN.NNGG(i).ControlType = MixerControl.MIXERCONTROL_CONTROLTYPE_VOLUME
        Next


        ' Entries 20–25 repeat line types already in the table with different control types, so
        ' neither Value nor Name is unique. Search by index, not by name or line type.
        SWPTC_MAIN.NNGG(20).Name = "MIXERLINE_COMPONENTTYPE_DST_SPEAKERS"
        SWPTC_MAIN.NNGG(20).Value = MixerControl.MIXERLINE_COMPONENTTYPE_DST_SPEAKERS
        SWPTC_MAIN.NNGG(20).ControlType = MixerControl.MIXERCONTROL_CONTROLTYPE_BASS


        SWPTC_MAIN.NNGG(21).Name = "MIXERLINE_COMPONENTTYPE_DST_SPEAKERS"
        SWPTC_MAIN.NNGG(21).Value = MixerControl.MIXERLINE_COMPONENTTYPE_DST_SPEAKERS
        SWPTC_MAIN.NNGG(21).ControlType = MixerControl.MIXERCONTROL_CONTROLTYPE_TREBLE


        SWPTC_MAIN.NNGG(22).Name = "MIXERLINE_COMPONENTTYPE_DST_SPEAKERS"
        SWPTC_MAIN.NNGG(22).Value = MixerControl.MIXERLINE_COMPONENTTYPE_DST_SPEAKERS
        ' This number is passed to the mixer as a control type exactly as written. Entries 22 and
        ' 25 and the reads that fill them must keep the same value.
        SWPTC_MAIN.NNGG(22).ControlType = 1342373892


        SWPTC_MAIN.NNGG(23).Name = "MIXERLINE_COMPONENTTYPE_SRC_WAVEOUT"
        SWPTC_MAIN.NNGG(23).Value = MixerControl.MIXERLINE_COMPONENTTYPE_SRC_WAVEOUT
        SWPTC_MAIN.NNGG(23).ControlType = MixerControl.MIXERCONTROL_CONTROLTYPE_BASS


        SWPTC_MAIN.NNGG(24).Name = "MIXERLINE_COMPONENTTYPE_SRC_WAVEOUT"
        SWPTC_MAIN.NNGG(24).Value = MixerControl.MIXERLINE_COMPONENTTYPE_SRC_WAVEOUT
        SWPTC_MAIN.NNGG(24).ControlType = MixerControl.MIXERCONTROL_CONTROLTYPE_TREBLE

        SWPTC_MAIN.NNGG(25).Name = "MIXERLINE_COMPONENTTYPE_SRC_WAVEOUT"
        SWPTC_MAIN.NNGG(25).Value = MixerControl.MIXERLINE_COMPONENTTYPE_SRC_WAVEOUT
        SWPTC_MAIN.NNGG(25).ControlType = 1342373892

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
            MixerControl.mixerOpen(SWPTC_MAIN.MixerNumber, 0, 0, 0, 0)


            'information should be updated because it may have been changed by other experiments.
            SWPTC_MAIN.NNGG(0).Gain = mx.GetOutAnyVolume(SWPTC_MAIN.MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_DST_FIRST, MixerControl.MIXERCONTROL_CONTROLTYPE_VOLUME)
            SWPTC_MAIN.NNGG(1).Gain = mx.GetOutAnyVolume(SWPTC_MAIN.MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_DST_DIGITAL, MixerControl.MIXERCONTROL_CONTROLTYPE_VOLUME)
            SWPTC_MAIN.NNGG(2).Gain = mx.GetOutAnyVolume(SWPTC_MAIN.MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_DST_LINE, MixerControl.MIXERCONTROL_CONTROLTYPE_VOLUME)
            SWPTC_MAIN.NNGG(3).Gain = mx.GetOutAnyVolume(SWPTC_MAIN.MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_DST_MONITOR, MixerControl.MIXERCONTROL_CONTROLTYPE_VOLUME)
            SWPTC_MAIN.NNGG(4).Gain = mx.GetOutAnyVolume(SWPTC_MAIN.MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_DST_SPEAKERS, MixerControl.MIXERCONTROL_CONTROLTYPE_VOLUME)
            SWPTC_MAIN.NNGG(5).Gain = mx.GetOutAnyVolume(SWPTC_MAIN.MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_DST_HEADPHONES, MixerControl.MIXERCONTROL_CONTROLTYPE_VOLUME)
            SWPTC_MAIN.NNGG(6).Gain = mx.GetOutAnyVolume(SWPTC_MAIN.MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_DST_TELEPHONE, MixerControl.MIXERCONTROL_CONTROLTYPE_VOLUME)
            SWPTC_MAIN.NNGG(7).Gain = mx.GetOutAnyVolume(SWPTC_MAIN.MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_DST_WAVEIN, MixerControl.MIXERCONTROL_CONTROLTYPE_VOLUME)
            SWPTC_MAIN.NNGG(8).Gain = mx.GetOutAnyVolume(SWPTC_MAIN.MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_DST_VOICEIN, MixerControl.MIXERCONTROL_CONTROLTYPE_VOLUME)
            SWPTC_MAIN.NNGG(9).Gain = mx.GetOutAnyVolume(SWPTC_MAIN.MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_SRC_FIRST, MixerControl.MIXERCONTROL_CONTROLTYPE_VOLUME)
            SWPTC_MAIN.NNGG(10).Gain = mx.GetOutAnyVolume(SWPTC_MAIN.MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_SRC_DIGITAL, MixerControl.MIXERCONTROL_CONTROLTYPE_VOLUME)
            SWPTC_MAIN.NNGG(11).Gain = mx.GetOutAnyVolume(SWPTC_MAIN.MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_SRC_LINE, MixerControl.MIXERCONTROL_CONTROLTYPE_VOLUME)
            SWPTC_MAIN.NNGG(12).Gain = mx.GetOutAnyVolume(SWPTC_MAIN.MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_SRC_MICROPHONE, MixerControl.MIXERCONTROL_CONTROLTYPE_VOLUME)
            SWPTC_MAIN.NNGG(13).Gain = mx.GetOutAnyVolume(SWPTC_MAIN.MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_SRC_SYNTHESIZER, MixerControl.MIXERCONTROL_CONTROLTYPE_VOLUME)
            SWPTC_MAIN.NNGG(14).Gain = mx.GetOutAnyVolume(SWPTC_MAIN.MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_SRC_COMPACTDISC, MixerControl.MIXERCONTROL_CONTROLTYPE_VOLUME)
            SWPTC_MAIN.NNGG(15).Gain = mx.GetOutAnyVolume(SWPTC_MAIN.MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_SRC_TELEPHONE, MixerControl.MIXERCONTROL_CONTROLTYPE_VOLUME)
            SWPTC_MAIN.NNGG(16).Gain = mx.GetOutAnyVolume(SWPTC_MAIN.MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_SRC_PCSPEAKER, MixerControl.MIXERCONTROL_CONTROLTYPE_VOLUME)
            SWPTC_MAIN.NNGG(17).Gain = mx.GetOutAnyVolume(SWPTC_MAIN.MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_SRC_WAVEOUT, MixerControl.MIXERCONTROL_CONTROLTYPE_VOLUME)
            SWPTC_MAIN.NNGG(18).Gain = mx.GetOutAnyVolume(SWPTC_MAIN.MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_SRC_AUXILIARY, MixerControl.MIXERCONTROL_CONTROLTYPE_VOLUME)
            SWPTC_MAIN.NNGG(19).Gain = mx.GetOutAnyVolume(SWPTC_MAIN.MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_SRC_ANALOG, MixerControl.MIXERCONTROL_CONTROLTYPE_VOLUME)

            ' The reads for entries 20–25 must use the same line and control type pairs as
            ' InitializeMixerSection so that restoring writes each gain back to the control it
            ' came from.
            SWPTC_MAIN.NNGG(20).Gain = mx.GetOutAnyVolume(SWPTC_MAIN.MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_DST_SPEAKERS, MixerControl.MIXERCONTROL_CONTROLTYPE_BASS)
            SWPTC_MAIN.NNGG(21).Gain = mx.GetOutAnyVolume(SWPTC_MAIN.MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_DST_SPEAKERS, MixerControl.MIXERCONTROL_CONTROLTYPE_TREBLE)
            SWPTC_MAIN.NNGG(22).Gain = mx.GetOutAnyVolume(SWPTC_MAIN.MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_DST_SPEAKERS, 1342373892)
            SWPTC_MAIN.NNGG(23).Gain = mx.GetOutAnyVolume(SWPTC_MAIN.MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_SRC_WAVEOUT, MixerControl.MIXERCONTROL_CONTROLTYPE_BASS)
            SWPTC_MAIN.NNGG(24).Gain = mx.GetOutAnyVolume(SWPTC_MAIN.MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_SRC_WAVEOUT, MixerControl.MIXERCONTROL_CONTROLTYPE_TREBLE)
            SWPTC_MAIN.NNGG(25).Gain = mx.GetOutAnyVolume(SWPTC_MAIN.MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_SRC_WAVEOUT, 1342373892)



            MixerControl.mixerClose(SWPTC_MAIN.MixerNumber)
        End If

    End Sub

    Public Sub CheckMutesAndSaveThem()

        'Now Update the mute status and Get Control Data for WAVEOUT and SPEAKERS

        Dim mx As New MixerControl ' Need object not variable! For checking purposes

        If MixerControl.mixerGetNumDevs() > 0 Then
            'Open Mixer
            MixerControl.mixerOpen(SWPTC_MAIN.MixerNumber, 0, 0, 0, 0)

            For k As Integer = 0 To SWPTC_MAIN.NNGG.Length - 1
                ' A gain of -1 or above 65536 excludes the entry. The same filter guards zeroing,
                ' muting and restoring, so an entry skipped here is never touched by those passes.
                If SWPTC_MAIN.NNGG(k).Gain <> -1 And SWPTC_MAIN.NNGG(k).Gain <= 65536 Then
                    ' IsMuteFunction takes only the line type. Entries 20–22 therefore record the
                    ' same mute state as entry 4, and entries 23–25 the same as entry 17.
                    SWPTC_MAIN.NNGG(k).Mute = MixerControl.IsMuteFunction(SWPTC_MAIN.NNGG(k).Value)
                    Debug.WriteLine(SWPTC_MAIN.NNGG(k).Name & "      " & SWPTC_MAIN.NNGG(k).Gain & "      " & SWPTC_MAIN.NNGG(k).Mute)
                End If
            Next

            Debug.WriteLine("--------------------------------------------------------------")
            MixerControl.mixerClose(SWPTC_MAIN.MixerNumber)

        End If

    End Sub


    ''' <summary>
    ''' Writes 0 to every line that passed the gain filter, using each entry's own control type.
    ''' </summary>
    Public Sub MakeVolumeZeroInAllChannels()

        Dim mx As New MixerControl ' Need object not variable! For checking purposes

        If MixerControl.mixerGetNumDevs() > 0 Then
            'Open Mixer
            MixerControl.mixerOpen(SWPTC_MAIN.MixerNumber, 0, 0, 0, 0)

            For k As Integer = 0 To SWPTC_MAIN.NNGG.Length - 1
                If SWPTC_MAIN.NNGG(k).Gain <> -1 And SWPTC_MAIN.NNGG(k).Gain <= 65536 Then
                    MixerControl.SetOutAnyVolume(SWPTC_MAIN.MixerNumber, SWPTC_MAIN.NNGG(k).Value, SWPTC_MAIN.NNGG(k).ControlType, 0)
                End If
            Next

            MixerControl.mixerClose(SWPTC_MAIN.MixerNumber)
        End If
    End Sub

    Public Sub MakeAllChannelsMute()
        'Now Update the mute status and Get Control Data for WAVEOUT and SPEAKERS

        Dim mx As New MixerControl ' Need object not variable! For checking purposes

        Dim Mcontrol As MixerControl.MIXERCONTROL

        If MixerControl.mixerGetNumDevs() > 0 Then
            'Open Mixer
            MixerControl.mixerOpen(SWPTC_MAIN.MixerNumber, 0, 0, 0, 0)

            For k As Integer = 0 To SWPTC_MAIN.NNGG.Length - 1
                If SWPTC_MAIN.NNGG(k).Gain <> -1 And SWPTC_MAIN.NNGG(k).Gain <= 65536 Then

                    Dim index As Integer
                    Mcontrol = New MixerControl.MIXERCONTROL
                    ' Fills Mcontrol with the mute control of this line. SetVolumeControl then
                    ' writes to whichever control was found.
                    MixerControl.GetVolumeControl(SWPTC_MAIN.MixerNumber, SWPTC_MAIN.NNGG(k).Value, MixerControl.MIXERCONTROL_CONTROLTYPE_MUTE, Mcontrol, index)
                    MixerControl.SetVolumeControl(SWPTC_MAIN.MixerNumber, Mcontrol, 1)

                End If
            Next

            MixerControl.mixerClose(SWPTC_MAIN.MixerNumber)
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

            MixerControl.mixerOpen(SWPTC_MAIN.MixerNumber, 0, 0, 0, 0)
            ' Both raised lines get the same fixed level during calibration. For example, 40000 is
            ' about 61% of 65535.
            Dim Hop As Integer = 40000

            If MixerControl.mixerGetNumDevs() > 0 Then

                Dim index As Integer
                ' The speaker line uses SetOutLineUnMute, while wave out below writes 0 straight
                ' to its mute control. Keep the two paths paired with their lines.
                MixerControl.SetOutAnyVolume(SWPTC_MAIN.MixerNumber, SWPTC_MAIN.NNGG(4).Value, SWPTC_MAIN.NNGG(4).ControlType, Hop)
                MixerControl.GetVolumeControl(SWPTC_MAIN.MixerNumber, SWPTC_MAIN.NNGG(4).Value, MixerControl.MIXERCONTROL_CONTROLTYPE_MUTE, Mcontrol, index)
                MixerControl.SetOutLineUnMute(SWPTC_MAIN.MixerNumber, SWPTC_MAIN.NNGG(4).Value)

                MixerControl.SetOutAnyVolume(SWPTC_MAIN.MixerNumber, SWPTC_MAIN.NNGG(17).Value, SWPTC_MAIN.NNGG(17).ControlType, Hop)
                MixerControl.GetVolumeControl(SWPTC_MAIN.MixerNumber, SWPTC_MAIN.NNGG(17).Value, MixerControl.MIXERCONTROL_CONTROLTYPE_MUTE, Mcontrol, index)
                MixerControl.SetVolumeControl(SWPTC_MAIN.MixerNumber, Mcontrol, 0)
                MixerControl.SetVolumeControl(SWPTC_MAIN.MixerNumber, Mcontrol, 0)

                ' Lets the form repaint and pending window messages run before the mixer is
                ' closed.
                Me.Refresh()
                Application.DoEvents()

            End If

            MixerControl.mixerClose(SWPTC_MAIN.MixerNumber)
        End If

    End Sub

#End Region
End Class
