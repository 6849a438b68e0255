Imports Masking.MASK

''' <summary>
''' Every routine here works on the shared NNGG table and MixerNumber. InitializeMixerSection must
''' fill the table before any other routine runs, and CheckGainsAndSaveThem must run before the
''' mute, zero and set routines that filter on Gain.
''' </summary>
Public Class GetMixerReady
    Public Sub InitializeMixerSection()
        ' declare the Control Names with Components
        '      Destination Only
        '    MIXERLINE_COMPONENTTYPE_DST_FIRST
        NNGG(0).Name = "MIXERLINE_COMPONENTTYPE_DST_FIRST"
        NNGG(0).Value = &H0
        '    MIXERLINE_COMPONENTTYPE_DST_DIGITAL
        NNGG(1).Name = "MIXERLINE_COMPONENTTYPE_DST_DIGITAL"
        NNGG(1).Value = &H1
        '    MIXERLINE_COMPONENTTYPE_DST_LINE
        NNGG(2).Name = "MIXERLINE_COMPONENTTYPE_DST_LINE"
        NNGG(2).Value = &H2
        '    MIXERLINE_COMPONENTTYPE_DST_MONITOR
        NNGG(3).Name = "MIXERLINE_COMPONENTTYPE_DST_MONITOR"
        NNGG(3).Value = &H3
        '    MIXERLINE_COMPONENTTYPE_DST_SPEAKERS
        NNGG(4).Name = "MIXERLINE_COMPONENTTYPE_DST_SPEAKERS"
        NNGG(4).Value = &H4
        '    MIXERLINE_COMPONENTTYPE_DST_HEADPHONES
        NNGG(5).Name = "MIXERLINE_COMPONENTTYPE_DST_HEADPHONES"
        NNGG(5).Value = &H5
        '    MIXERLINE_COMPONENTTYPE_DST_TELEPHONE
        NNGG(6).Name = "MIXERLINE_COMPONENTTYPE_DST_TELEPHONE"
        NNGG(6).Value = &H6
        '    MIXERLINE_COMPONENTTYPE_DST_WAVEIN
        NNGG(7).Name = "MIXERLINE_COMPONENTTYPE_DST_WAVEIN"
        NNGG(7).Value = &H7
        '    MIXERLINE_COMPONENTTYPE_DST_VOICEIN
        NNGG(8).Name = "MIXERLINE_COMPONENTTYPE_DST_VOICEIN"
        NNGG(8).Value = &H8
        '      Sources Only
        '    MIXERLINE_COMPONENTTYPE_SRC_FIRST
        NNGG(9).Name = "MIXERLINE_COMPONENTTYPE_SRC_FIRST"
        NNGG(9).Value = &H1000
        '    MIXERLINE_COMPONENTTYPE_SRC_DIGITAL
        NNGG(10).Name = "MIXERLINE_COMPONENTTYPE_SRC_DIGITAL"
        NNGG(10).Value = &H1001
        '    MIXERLINE_COMPONENTTYPE_SRC_LINE
        NNGG(11).Name = "MIXERLINE_COMPONENTTYPE_SRC_LINE"
        NNGG(11).Value = &H1002
        '    MIXERLINE_COMPONENTTYPE_SRC_MICROPHONE
        NNGG(12).Name = "MIXERLINE_COMPONENTTYPE_SRC_MICROPHONE"
        NNGG(12).Value = &H1003
        '    MIXERLINE_COMPONNTTYPE_SRC_SYNTHESIZER
        NNGG(13).Name = "MIXERLINE_COMPONNTTYPE_SRC_SYNTHESIZER"
        NNGG(13).Value = &H1004
        '    MIXERLINE_COMPONENTTYPE_SRC_COMPACTDISC
        NNGG(14).Name = "MIXERLINE_COMPONENTTYPE_SRC_COMPACTDISC"
        NNGG(14).Value = &H1005
        '    MIXERLINE_COMPONENTTYPE_SRC_TELEPHONE
        NNGG(15).Name = "MIXERLINE_COMPONENTTYPE_SRC_TELEPHONE"
        NNGG(15).Value = &H1006
        '    MIXERLINE_COMPONENTTYPE_SRC_PCSPEAKER
        NNGG(16).Name = "MIXERLINE_COMPONENTTYPE_SRC_PCSPEAKER"
        NNGG(16).Value = &H1007
        '    MIXERLINE_COMPONENTTYPE_SRC_WAVEOUT
        NNGG(17).Name = "MIXERLINE_COMPONENTTYPE_SRC_WAVEOUT"
        NNGG(17).Value = &H1008
        '    MIXERLINE_COMPONENTTYPE_SRC_AUXILIARY
        NNGG(18).Name = "MIXERLINE_COMPONENTTYPE_SRC_AUXILIARY"
        NNGG(18).Value = &H1009
        '    MIXERLINE_COMPONENTTYPE_SRC_ANALOG
        NNGG(19).Name = "MIXERLINE_COMPONENTTYPE_SRC_ANALOG"
        NNGG(19).Value = &H100A

        ' Entries 20 to 25 get their own control types below, so this loop stops at 19.
        For I = 0 To 19
            NNGG(I).ControlType = MIXERCONTROL_CONTROLTYPE_VOLUME
        Next

        ' Entries 20 to 25 repeat the speaker and wave-out lines with other control types. Later
        ' routines reach the speaker line as NNGG(4) and wave-out as NNGG(17), so those two slots
        ' must keep these component types.
        NNGG(20).Name = "MIXERLINE_COMPONENTTYPE_DST_SPEAKERS"
        NNGG(20).Value = &H4
        NNGG(20).ControlType = &H50030002
        NNGG(21).Name = "MIXERLINE_COMPONENTTYPE_DST_SPEAKERS"
        NNGG(21).Value = &H4
        NNGG(21).ControlType = &H50030003
        NNGG(22).Name = "MIXERLINE_COMPONENTTYPE_DST_SPEAKERS"
        NNGG(22).Value = &H4
        NNGG(22).ControlType = &H50030004
        NNGG(23).Name = "MIXERLINE_COMPONENTTYPE_SRC_WAVEOUT"
        NNGG(23).Value = &H1008
        NNGG(23).ControlType = &H50030002
        NNGG(24).Name = "MIXERLINE_COMPONENTTYPE_SRC_WAVEOUT"
        NNGG(24).Value = &H1008
        NNGG(24).ControlType = &H50030003
        NNGG(25).Name = "MIXERLINE_COMPONENTTYPE_SRC_WAVEOUT"
        NNGG(25).Value = &H1008
        NNGG(25).ControlType = &H50030004

    End Sub


    Public Sub CheckGainsAndSaveThem()
        ' E(EXCELLANT) 0dB
        ' G(GOOD) -20dB
        ' A(AVREGE) -40dB
        ' F(FAIR) -60dB
        ' P(POOR) -100dB
        '        You may want to change following gains:
        '        Line: 40 -> -20dB
        '        WAVE: 40 -> -20dB
        Dim MyMixerObject As New MixerControl
        ' When no mixer device exists, nothing is read and every Gain keeps its previous value.
        If MixerControl.mixerGetNumDevs() > 0 Then
            MixerControl.mixerOpen(MixerNumber, 0, 0, 0, MIXER_OBJECTF_MIXER)
            NNGG(0).Gain = MyMixerObject.GetOutAnyVolume(MixerNumber, MIXERLINE_COMPONENTTYPE_DST_FIRST, MIXERCONTROL_CONTROLTYPE_VOLUME)
            NNGG(1).Gain = MyMixerObject.GetOutAnyVolume(MixerNumber, MIXERLINE_COMPONENTTYPE_DST_DIGITAL, MIXERCONTROL_CONTROLTYPE_VOLUME)
            NNGG(2).Gain = MyMixerObject.GetOutAnyVolume(MixerNumber, MIXERLINE_COMPONENTTYPE_DST_LINE, MIXERCONTROL_CONTROLTYPE_VOLUME)
            NNGG(3).Gain = MyMixerObject.GetOutAnyVolume(MixerNumber, MIXERLINE_COMPONENTTYPE_DST_MONITOR, MIXERCONTROL_CONTROLTYPE_VOLUME)
            NNGG(4).Gain = MyMixerObject.GetOutAnyVolume(MixerNumber, MIXERLINE_COMPONENTTYPE_DST_SPEAKERS, MIXERCONTROL_CONTROLTYPE_VOLUME)
            NNGG(5).Gain = MyMixerObject.GetOutAnyVolume(MixerNumber, MIXERLINE_COMPONENTTYPE_DST_HEADPHONES, MIXERCONTROL_CONTROLTYPE_VOLUME)
            NNGG(6).Gain = MyMixerObject.GetOutAnyVolume(MixerNumber, MIXERLINE_COMPONENTTYPE_DST_TELEPHONE, MIXERCONTROL_CONTROLTYPE_VOLUME)
            NNGG(7).Gain = MyMixerObject.GetOutAnyVolume(MixerNumber, MIXERLINE_COMPONENTTYPE_DST_WAVEIN, MIXERCONTROL_CONTROLTYPE_VOLUME)
            NNGG(8).Gain = MyMixerObject.GetOutAnyVolume(MixerNumber, MIXERLINE_COMPONENTTYPE_DST_VOICEIN, MIXERCONTROL_CONTROLTYPE_VOLUME)

            NNGG(9).Gain = MyMixerObject.GetOutAnyVolume(MixerNumber, MIXERLINE_COMPONENTTYPE_SRC_FIRST, MIXERCONTROL_CONTROLTYPE_VOLUME)
            NNGG(10).Gain = MyMixerObject.GetOutAnyVolume(MixerNumber, MIXERLINE_COMPONENTTYPE_SRC_DIGITAL, MIXERCONTROL_CONTROLTYPE_VOLUME)
            NNGG(11).Gain = MyMixerObject.GetOutAnyVolume(MixerNumber, MIXERLINE_COMPONENTTYPE_SRC_LINE, MIXERCONTROL_CONTROLTYPE_VOLUME)
            NNGG(12).Gain = MyMixerObject.GetOutAnyVolume(MixerNumber, MIXERLINE_COMPONENTTYPE_SRC_MICROPHONE, MIXERCONTROL_CONTROLTYPE_VOLUME)
            NNGG(13).Gain = MyMixerObject.GetOutAnyVolume(MixerNumber, MIXERLINE_COMPONENTTYPE_SRC_SYNTHESIZER, MIXERCONTROL_CONTROLTYPE_VOLUME)
            NNGG(14).Gain = MyMixerObject.GetOutAnyVolume(MixerNumber, MIXERLINE_COMPONENTTYPE_SRC_COMPACTDISC, MIXERCONTROL_CONTROLTYPE_VOLUME)
            NNGG(15).Gain = MyMixerObject.GetOutAnyVolume(MixerNumber, MIXERLINE_COMPONENTTYPE_SRC_TELEPHONE, MIXERCONTROL_CONTROLTYPE_VOLUME)
            NNGG(16).Gain = MyMixerObject.GetOutAnyVolume(MixerNumber, MIXERLINE_COMPONENTTYPE_SRC_PCSPEAKER, MIXERCONTROL_CONTROLTYPE_VOLUME)
            NNGG(17).Gain = MyMixerObject.GetOutAnyVolume(MixerNumber, MIXERLINE_COMPONENTTYPE_SRC_WAVEOUT, MIXERCONTROL_CONTROLTYPE_VOLUME)
            NNGG(18).Gain = MyMixerObject.GetOutAnyVolume(MixerNumber, MIXERLINE_COMPONENTTYPE_SRC_AUXILIARY, MIXERCONTROL_CONTROLTYPE_VOLUME)
            NNGG(19).Gain = MyMixerObject.GetOutAnyVolume(MixerNumber, MIXERLINE_COMPONENTTYPE_SRC_ANALOG, MIXERCONTROL_CONTROLTYPE_VOLUME)

            ' SPEAKER
            NNGG(20).Gain = MyMixerObject.GetOutAnyVolume(MixerNumber, MIXERLINE_COMPONENTTYPE_DST_SPEAKERS, &H50030002)
            NNGG(21).Gain = MyMixerObject.GetOutAnyVolume(MixerNumber, MIXERLINE_COMPONENTTYPE_DST_SPEAKERS, &H50030003)
            NNGG(22).Gain = MyMixerObject.GetOutAnyVolume(MixerNumber, MIXERLINE_COMPONENTTYPE_DST_SPEAKERS, &H50030004)
            ' WAV
            NNGG(23).Gain = MyMixerObject.GetOutAnyVolume(MixerNumber, MIXERLINE_COMPONENTTYPE_SRC_WAVEOUT, &H50030002)
            NNGG(24).Gain = MyMixerObject.GetOutAnyVolume(MixerNumber, MIXERLINE_COMPONENTTYPE_SRC_WAVEOUT, &H50030003)
            NNGG(25).Gain = MyMixerObject.GetOutAnyVolume(MixerNumber, MIXERLINE_COMPONENTTYPE_SRC_WAVEOUT, &H50030004)

            MixerControl.mixerClose(MixerNumber)

        End If

    End Sub
    Public Sub CheckMutesAndSaveThem()
        ' E(EXCELLANT) 0dB
        ' G(GOOD) -20dB
        ' A(AVREGE) -40dB
        ' F(FAIR) -60dB
        ' P(POOR) -100dB
        '        You may want to change following gains:
        '        Line: 40 -> -20dB
        '        WAVE: 40 -> -20dB
        Dim MyMixerObject As New MixerControl
        If MixerControl.mixerGetNumDevs() > 0 Then
            MixerControl.mixerOpen(MixerNumber, 0, 0, 0, MIXER_OBJECTF_MIXER)
            For I = 0 To NNGG.Length - 1
                ' A Gain of -1 or above 65536 marks a channel to skip. This only means something
                ' after CheckGainsAndSaveThem has filled in the gains, so that routine must run
                ' first.
                If NNGG(I).Gain <> -1 And NNGG(I).Gain <= 65536 Then
                    ' IsMuteFunction receives only the component type. Entries 20 to 22 share
                    ' value &H4 with entry 4, and 23 to 25 share &H1008 with entry 17, so their
                    ' mute results come from the same lines.
                    NNGG(I).Mute = MixerControl.IsMuteFunction(NNGG(I).Value)
                    Debug.WriteLine(NNGG(I).Name & "      " & NNGG(I).Gain & "      " & NNGG(I).Mute)
                End If
            Next
            Debug.WriteLine("--------------------------------------------------------------")
            MixerControl.mixerClose(MixerNumber)
        End If
    End Sub

    Public Sub MakeVolumeZeroInAllChannels()
        Dim MyMixerObject As New MixerControl
        If MixerControl.mixerGetNumDevs() > 0 Then
            MixerControl.mixerOpen(MixerNumber, 0, 0, 0, MIXER_OBJECTF_MIXER)
            For I = 0 To NNGG.Length - 1

                ' check first if we have such gain during the Init sub
                If NNGG(I).Gain <> -1 And NNGG(I).Gain <= 65536 Then
                    ' Each entry is zeroed through its own control type, so entries 20 to 25 zero
                    ' their alternate controls on the speaker and wave-out lines.
                    MixerControl.SetOutAnyVolume(MixerNumber, NNGG(I).Value, NNGG(I).ControlType, 0)
                End If

            Next
            MixerControl.mixerClose(MixerNumber)

        End If

    End Sub

    Public Sub MakeAllChannelsMute()
        Dim MyMixerObject As New MixerControl
        If MixerControl.mixerGetNumDevs() > 0 Then
            MixerControl.mixerOpen(MixerNumber, 0, 0, 0, MIXER_OBJECTF_MIXER)
            For I = 0 To NNGG.Length - 1
                ' check first if we have such gain during the Init sub
                If NNGG(I).Gain <> -1 And NNGG(I).Gain <= 65536 Then
                    ' This is declared with New inside the loop, so each entry starts from a fresh
                    ' MIXERCONTROL instead of the previous entry's.
                    Dim MyMixControl34 As New MixerControl.MIXERCONTROL, ControlValue As Integer
                    MixerControl.GetVolumeControl(MixerNumber, NNGG(I).Value, &H20010002, MyMixControl34, ControlValue)
                    MixerControl.SetVolumeControl(MixerNumber, MyMixControl34, 1)

                End If
            Next
            MixerControl.mixerClose(MixerNumber)

        End If

    End Sub

    Public Sub SetMixerForCalibration()
        ' It is better to clean up everything, here.  First drop all gains to zero and make 
        ' all mutes effective.  
        MakeVolumeZeroInAllChannels()
        MakeAllChannelsMute()

        Dim MyMixerObject As New MixerControl
        If MixerControl.mixerGetNumDevs() > 0 Then
            Dim MyMixControl As New MixerControl.MIXERCONTROL, ControlValue As Integer, Temp As Integer
            MixerControl.mixerOpen(MixerNumber, 0, 0, 0, MIXER_OBJECTF_MIXER)
            ' This is a fixed level for both the speaker and wave-out lines during calibration.
            ' SetMixerForExperiment uses the values saved in VOL_SLIDERS.TXT instead.
            Temp = 40000
            If MixerControl.mixerGetNumDevs() > 0 Then
                MixerControl.SetOutAnyVolume(MixerNumber, NNGG(4).Value, NNGG(4).ControlType, Temp)
                MixerControl.GetVolumeControl(MixerNumber, NNGG(4).Value, &H20010002, MyMixControl, ControlValue)
                MixerControl.SetOutLineUnMute(MixerNumber, NNGG(4).Value)
                MixerControl.SetOutAnyVolume(MixerNumber, NNGG(17).Value, NNGG(17).ControlType, Temp)
                MixerControl.GetVolumeControl(MixerNumber, NNGG(17).Value, &H20010002, MyMixControl, ControlValue)
                MixerControl.SetVolumeControl(MixerNumber, MyMixControl, 0)
                MixerControl.SetVolumeControl(MixerNumber, MyMixControl, 0)
                ' Lets the form repaint and handle pending messages before the mixer is closed.
                Me.Refresh() : Application.DoEvents()
            End If
            MixerControl.mixerClose(MixerNumber)

        End If

    End Sub


    ''' <summary>
    ''' Returns True only when the stored sound card name matches, the slider file exists and a
    ''' mixer device is found. Every other path returns False.
    ''' </summary>
    Public Function SetMixerForExperiment() As Boolean
        Dim MixerSettingsData() As String
        ' It is better to clean up everything, here.  First drop all gains to zero and make 
        ' all mutes effective.  
        MakeVolumeZeroInAllChannels()
        MakeAllChannelsMute()

        ' Going by the paths, TempFileName holds the saved slider levels and FileNameVolSliders
        ' holds the calibrated sound card name.
        Dim TempFileName As String = TempDirectory & "\VOL_SLIDERS.TXT", DCName As String
        Dim FileNameVolSliders As String = TempDirectory & "\SoundCardFilename.txt"

        If IO.File.Exists(FileNameVolSliders) Then
            DCName = IO.File.ReadAllText(FileNameVolSliders)
            ' ReadAllText returns the whole file, including any trailing line break, so the stored
            ' name has to match SoundCardName exactly. A name saved with a newline after it counts
            ' as a different sound card.
            If DCName = SoundCardName Then
                If IO.File.Exists(TempFileName) Then
                    MixerSettingsData = IO.File.ReadAllLines(TempFileName)
                    ' check if you can find mixer
                    If MixerControl.mixerGetNumDevs() > 0 Then
                        Dim MyMixControl As New MixerControl.MIXERCONTROL, ControlValue As Integer
                        MixerControl.mixerOpen(MixerNumber, 0, 0, 0, MIXER_OBJECTF_MIXER)
                        MASK.MixerPresent = True
                        For I = 0 To NNGG.Length - 1

                            ' Every entry is set to 65000 using entry 4's control type. The
                            ' speaker and wave-out writes below then overwrite those two lines
                            ' with the saved levels, so this loop must stay before them.
                            MixerControl.SetOutAnyVolume(MixerNumber, NNGG(I).Value, NNGG(4).ControlType, 65000)

                        Next
                        MixerControl.SetOutAnyVolume(MixerNumber, NNGG(4).Value, NNGG(4).ControlType, MixerSettingsData(0))
                        MixerControl.GetVolumeControl(MixerNumber, NNGG(4).Value, &H20010002, MyMixControl, ControlValue)
                        MixerControl.SetOutLineUnMute(MixerNumber, NNGG(4).Value)
                        MixerControl.SetOutAnyVolume(MixerNumber, NNGG(17).Value, NNGG(17).ControlType, MixerSettingsData(1))
                        MixerControl.GetVolumeControl(MixerNumber, NNGG(17).Value, &H20010002, MyMixControl, ControlValue)
                        MixerControl.SetVolumeControl(MixerNumber, MyMixControl, 0)
                        MixerControl.SetVolumeControl(MixerNumber, MyMixControl, 0)

                        MixerControl.mixerClose(MixerNumber)
                        Me.Refresh() : Application.DoEvents()
                        Return True
                    Else
                        ' After Application.Exit the function reaches End Function without a
                        ' Return, so the caller gets False.
                        MsgBox("It seems that there is no sound card in this computer.  " & vbCrLf & _
                       "Application will be terminated")
                        MASK.MixerPresent = False
                        MASK.Close()
                        Application.Exit()
                    End If
                Else
                    ' Checking only suppresses the message. The result is still False and
                    ' MixerPresent is still cleared.
                    If Not Checking Then MsgBox("Can't find VOL_SLIDERS file: the system has not been calibrated." & vbCrLf & _
                   "Click on Settings to calibrate your system.", , "FreqSel")
                    MASK.MixerPresent = False
                    Return False
                End If
            Else
                ' This message is shown even when Checking is set, and MixerPresent is left
                ' unchanged here, unlike the missing-file branch.
                MsgBox("The existing settings were based on " & DCName & vbCrLf & _
                       "However, the detected (active) sound card is " & SoundCardName & vbCrLf & _
                       "You have to run Settings again to be able to continue using this software.", , "FreqSel")
                Return False
            End If
        Else
            If Not Checking Then MsgBox("System must be calibrated first.  Please click on Settings to calibrate", , "FreqSel")
            Return False
        End If
    End Function
End Class
