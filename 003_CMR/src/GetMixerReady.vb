''' <summary>
''' This program's copy of 013_ModulationIdentification's GetMixerReady (the winmm mixer before and
''' after a run; MainStartup's names pointed at CMR), holding only the members this program calls.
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

        CMR.NNGG(0).Name = "MIXERLINE_COMPONENTTYPE_DST_FIRST"
        CMR.NNGG(0).Value = MixerControl.MIXERLINE_COMPONENTTYPE_DST_FIRST

        CMR.NNGG(1).Name = "MIXERLINE_COMPONENTTYPE_DST_DIGITAL"
        CMR.NNGG(1).Value = MixerControl.MIXERLINE_COMPONENTTYPE_DST_DIGITAL

        CMR.NNGG(2).Name = "MIXERLINE_COMPONENTTYPE_DST_LINE"
        CMR.NNGG(2).Value = MixerControl.MIXERLINE_COMPONENTTYPE_DST_LINE

        CMR.NNGG(3).Name = "MIXERLINE_COMPONENTTYPE_DST_MONITOR"
        CMR.NNGG(3).Value = MixerControl.MIXERLINE_COMPONENTTYPE_DST_MONITOR

        CMR.NNGG(4).Name = "MIXERLINE_COMPONENTTYPE_DST_SPEAKERS"
        CMR.NNGG(4).Value = MixerControl.MIXERLINE_COMPONENTTYPE_DST_SPEAKERS

        CMR.NNGG(5).Name = "MIXERLINE_COMPONENTTYPE_DST_HEADPHONES"
        CMR.NNGG(5).Value = MixerControl.MIXERLINE_COMPONENTTYPE_DST_HEADPHONES

        CMR.NNGG(6).Name = "MIXERLINE_COMPONENTTYPE_DST_TELEPHONE"
        CMR.NNGG(6).Value = MixerControl.MIXERLINE_COMPONENTTYPE_DST_TELEPHONE

        CMR.NNGG(7).Name = "MIXERLINE_COMPONENTTYPE_DST_WAVEIN"
        CMR.NNGG(7).Value = MixerControl.MIXERLINE_COMPONENTTYPE_DST_WAVEIN

        CMR.NNGG(8).Name = "MIXERLINE_COMPONENTTYPE_DST_VOICEIN"
        CMR.NNGG(8).Value = MixerControl.MIXERLINE_COMPONENTTYPE_DST_VOICEIN

        CMR.NNGG(9).Name = "MIXERLINE_COMPONENTTYPE_SRC_FIRST"
        CMR.NNGG(9).Value = MixerControl.MIXERLINE_COMPONENTTYPE_SRC_FIRST

        CMR.NNGG(10).Name = "MIXERLINE_COMPONENTTYPE_SRC_DIGITAL"
        CMR.NNGG(10).Value = MixerControl.MIXERLINE_COMPONENTTYPE_SRC_DIGITAL

        CMR.NNGG(11).Name = "MIXERLINE_COMPONENTTYPE_SRC_LINE"
        CMR.NNGG(11).Value = MixerControl.MIXERLINE_COMPONENTTYPE_SRC_LINE

        CMR.NNGG(12).Name = "MIXERLINE_COMPONENTTYPE_SRC_MICROPHONE"
        CMR.NNGG(12).Value = MixerControl.MIXERLINE_COMPONENTTYPE_SRC_MICROPHONE

        CMR.NNGG(13).Name = "MIXERLINE_COMPONNTTYPE_SRC_SYNTHESIZER"
        CMR.NNGG(13).Value = MixerControl.MIXERLINE_COMPONENTTYPE_SRC_SYNTHESIZER

        CMR.NNGG(14).Name = "MIXERLINE_COMPONENTTYPE_SRC_COMPACTDISC"
        CMR.NNGG(14).Value = MixerControl.MIXERLINE_COMPONENTTYPE_SRC_COMPACTDISC

        CMR.NNGG(15).Name = "MIXERLINE_COMPONENTTYPE_SRC_TELEPHONE"
        CMR.NNGG(15).Value = MixerControl.MIXERLINE_COMPONENTTYPE_SRC_TELEPHONE

        CMR.NNGG(16).Name = "MIXERLINE_COMPONENTTYPE_SRC_PCSPEAKER"
        CMR.NNGG(16).Value = MixerControl.MIXERLINE_COMPONENTTYPE_SRC_PCSPEAKER

        CMR.NNGG(17).Name = "MIXERLINE_COMPONENTTYPE_SRC_WAVEOUT"
        CMR.NNGG(17).Value = MixerControl.MIXERLINE_COMPONENTTYPE_SRC_WAVEOUT

        CMR.NNGG(18).Name = "MIXERLINE_COMPONENTTYPE_SRC_AUXILIARY"
        CMR.NNGG(18).Value = MixerControl.MIXERLINE_COMPONENTTYPE_SRC_AUXILIARY

        CMR.NNGG(19).Name = "MIXERLINE_COMPONENTTYPE_SRC_ANALOG"
        CMR.NNGG(19).Value = MixerControl.MIXERLINE_COMPONENTTYPE_SRC_ANALOG
        'Important  note: These controls don't have ControlType

        For i As Integer = 0 To 19
            ' Only entries 0–19 take the volume control type here. Entries 20–25 get their own
            ' control types below and must stay after this loop.
            CMR.NNGG(i).ControlType = MixerControl.MIXERCONTROL_CONTROLTYPE_VOLUME
        Next


        ' Entries 20–25 repeat line types already in the table with different control types, so
        ' neither Value nor Name is unique. Search by index, not by name or line type.
        CMR.NNGG(20).Name = "MIXERLINE_COMPONENTTYPE_DST_SPEAKERS"
        CMR.NNGG(20).Value = MixerControl.MIXERLINE_COMPONENTTYPE_DST_SPEAKERS
        CMR.NNGG(20).ControlType = MixerControl.MIXERCONTROL_CONTROLTYPE_BASS


        CMR.NNGG(21).Name = "MIXERLINE_COMPONENTTYPE_DST_SPEAKERS"
        CMR.NNGG(21).Value = MixerControl.MIXERLINE_COMPONENTTYPE_DST_SPEAKERS
        CMR.NNGG(21).ControlType = MixerControl.MIXERCONTROL_CONTROLTYPE_TREBLE


        CMR.NNGG(22).Name = "MIXERLINE_COMPONENTTYPE_DST_SPEAKERS"
        CMR.NNGG(22).Value = MixerControl.MIXERLINE_COMPONENTTYPE_DST_SPEAKERS
        ' This number is passed to the mixer as a control type exactly as written. Entries 22 and
        ' 25 and the reads that fill them must keep the same value.
        CMR.NNGG(22).ControlType = 1342373892


        CMR.NNGG(23).Name = "MIXERLINE_COMPONENTTYPE_SRC_WAVEOUT"
        CMR.NNGG(23).Value = MixerControl.MIXERLINE_COMPONENTTYPE_SRC_WAVEOUT
        CMR.NNGG(23).ControlType = MixerControl.MIXERCONTROL_CONTROLTYPE_BASS


        CMR.NNGG(24).Name = "MIXERLINE_COMPONENTTYPE_SRC_WAVEOUT"
        CMR.NNGG(24).Value = MixerControl.MIXERLINE_COMPONENTTYPE_SRC_WAVEOUT
        CMR.NNGG(24).ControlType = MixerControl.MIXERCONTROL_CONTROLTYPE_TREBLE

        CMR.NNGG(25).Name = "MIXERLINE_COMPONENTTYPE_SRC_WAVEOUT"
        CMR.NNGG(25).Value = MixerControl.MIXERLINE_COMPONENTTYPE_SRC_WAVEOUT
        CMR.NNGG(25).ControlType = 1342373892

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
            MixerControl.mixerOpen(CMR.MixerNumber, 0, 0, 0, 0)


            'information should be updated because it may have been changed by other experiments.
            CMR.NNGG(0).Gain = mx.GetOutAnyVolume(CMR.MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_DST_FIRST, MixerControl.MIXERCONTROL_CONTROLTYPE_VOLUME)
            CMR.NNGG(1).Gain = mx.GetOutAnyVolume(CMR.MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_DST_DIGITAL, MixerControl.MIXERCONTROL_CONTROLTYPE_VOLUME)
            CMR.NNGG(2).Gain = mx.GetOutAnyVolume(CMR.MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_DST_LINE, MixerControl.MIXERCONTROL_CONTROLTYPE_VOLUME)
            CMR.NNGG(3).Gain = mx.GetOutAnyVolume(CMR.MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_DST_MONITOR, MixerControl.MIXERCONTROL_CONTROLTYPE_VOLUME)
            CMR.NNGG(4).Gain = mx.GetOutAnyVolume(CMR.MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_DST_SPEAKERS, MixerControl.MIXERCONTROL_CONTROLTYPE_VOLUME)
            CMR.NNGG(5).Gain = mx.GetOutAnyVolume(CMR.MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_DST_HEADPHONES, MixerControl.MIXERCONTROL_CONTROLTYPE_VOLUME)
            CMR.NNGG(6).Gain = mx.GetOutAnyVolume(CMR.MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_DST_TELEPHONE, MixerControl.MIXERCONTROL_CONTROLTYPE_VOLUME)
            CMR.NNGG(7).Gain = mx.GetOutAnyVolume(CMR.MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_DST_WAVEIN, MixerControl.MIXERCONTROL_CONTROLTYPE_VOLUME)
            CMR.NNGG(8).Gain = mx.GetOutAnyVolume(CMR.MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_DST_VOICEIN, MixerControl.MIXERCONTROL_CONTROLTYPE_VOLUME)
            CMR.NNGG(9).Gain = mx.GetOutAnyVolume(CMR.MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_SRC_FIRST, MixerControl.MIXERCONTROL_CONTROLTYPE_VOLUME)
            CMR.NNGG(10).Gain = mx.GetOutAnyVolume(CMR.MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_SRC_DIGITAL, MixerControl.MIXERCONTROL_CONTROLTYPE_VOLUME)
            CMR.NNGG(11).Gain = mx.GetOutAnyVolume(CMR.MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_SRC_LINE, MixerControl.MIXERCONTROL_CONTROLTYPE_VOLUME)
            CMR.NNGG(12).Gain = mx.GetOutAnyVolume(CMR.MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_SRC_MICROPHONE, MixerControl.MIXERCONTROL_CONTROLTYPE_VOLUME)
            CMR.NNGG(13).Gain = mx.GetOutAnyVolume(CMR.MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_SRC_SYNTHESIZER, MixerControl.MIXERCONTROL_CONTROLTYPE_VOLUME)
            CMR.NNGG(14).Gain = mx.GetOutAnyVolume(CMR.MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_SRC_COMPACTDISC, MixerControl.MIXERCONTROL_CONTROLTYPE_VOLUME)
            CMR.NNGG(15).Gain = mx.GetOutAnyVolume(CMR.MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_SRC_TELEPHONE, MixerControl.MIXERCONTROL_CONTROLTYPE_VOLUME)
            CMR.NNGG(16).Gain = mx.GetOutAnyVolume(CMR.MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_SRC_PCSPEAKER, MixerControl.MIXERCONTROL_CONTROLTYPE_VOLUME)
            CMR.NNGG(17).Gain = mx.GetOutAnyVolume(CMR.MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_SRC_WAVEOUT, MixerControl.MIXERCONTROL_CONTROLTYPE_VOLUME)
            CMR.NNGG(18).Gain = mx.GetOutAnyVolume(CMR.MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_SRC_AUXILIARY, MixerControl.MIXERCONTROL_CONTROLTYPE_VOLUME)
            CMR.NNGG(19).Gain = mx.GetOutAnyVolume(CMR.MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_SRC_ANALOG, MixerControl.MIXERCONTROL_CONTROLTYPE_VOLUME)

            ' The reads for entries 20–25 must use the same line and control type pairs as
            ' InitializeMixerSection so that restoring writes each gain back to the control it
            ' came from.
            CMR.NNGG(20).Gain = mx.GetOutAnyVolume(CMR.MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_DST_SPEAKERS, MixerControl.MIXERCONTROL_CONTROLTYPE_BASS)
            CMR.NNGG(21).Gain = mx.GetOutAnyVolume(CMR.MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_DST_SPEAKERS, MixerControl.MIXERCONTROL_CONTROLTYPE_TREBLE)
            CMR.NNGG(22).Gain = mx.GetOutAnyVolume(CMR.MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_DST_SPEAKERS, 1342373892)
            CMR.NNGG(23).Gain = mx.GetOutAnyVolume(CMR.MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_SRC_WAVEOUT, MixerControl.MIXERCONTROL_CONTROLTYPE_BASS)
            CMR.NNGG(24).Gain = mx.GetOutAnyVolume(CMR.MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_SRC_WAVEOUT, MixerControl.MIXERCONTROL_CONTROLTYPE_TREBLE)
            CMR.NNGG(25).Gain = mx.GetOutAnyVolume(CMR.MixerNumber, MixerControl.MIXERLINE_COMPONENTTYPE_SRC_WAVEOUT, 1342373892)



            MixerControl.mixerClose(CMR.MixerNumber)
        End If

    End Sub

    Public Sub CheckMutesAndSaveThem()

        'Now Update the mute status and Get Control Data for WAVEOUT and SPEAKERS

        Dim mx As New MixerControl ' Need object not variable! For checking purposes

        If MixerControl.mixerGetNumDevs() > 0 Then
            'Open Mixer
            MixerControl.mixerOpen(CMR.MixerNumber, 0, 0, 0, 0)

            For k As Integer = 0 To CMR.NNGG.Length - 1
                ' A gain of -1 or above 65536 excludes the entry. The same filter guards zeroing,
                ' muting and restoring, so an entry skipped here is never touched by those passes.
                If CMR.NNGG(k).Gain <> -1 And CMR.NNGG(k).Gain <= 65536 Then
                    ' IsMuteFunction takes only the line type. Entries 20–22 therefore record the
                    ' same mute state as entry 4, and entries 23–25 the same as entry 17.
                    CMR.NNGG(k).Mute = MixerControl.IsMuteFunction(CMR.NNGG(k).Value)
                    Debug.WriteLine(CMR.NNGG(k).Name & "      " & CMR.NNGG(k).Gain & "      " & CMR.NNGG(k).Mute)
                End If
            Next

            Debug.WriteLine("--------------------------------------------------------------")
            MixerControl.mixerClose(CMR.MixerNumber)

        End If

    End Sub


#End Region
End Class
