' Stand-in for the MixerControl class, the Windows audio mixer reached through winmm.dll (mixerOpen,
' mixerGetLineInfo, mixerGetLineControls, mixerGetControlDetails). This host has one mixer device
' (device 0; its handle is its device number) with a speakers line and a wave-out line, each with a
' volume control (0 to 65535) and a mute control; their values are kept in memory for the running
' process. Lines or controls the device lacks give -1 or False, as the winmm calls fail. Nothing is heard.
Public Class MixerControl

    Public Const MMSYSERR_NOERROR As Integer = 0
    Public Const MMSYSERR_BADDEVICEID As Integer = 2
    Public Const MMSYSERR_INVALHANDLE As Integer = 5
    Public Const MIXER_OBJECTF_MIXER As Integer = 0

    Public Const MIXERLINE_COMPONENTTYPE_DST_FIRST As Integer = &H0
    Public Const MIXERLINE_COMPONENTTYPE_DST_DIGITAL As Integer = &H1
    Public Const MIXERLINE_COMPONENTTYPE_DST_LINE As Integer = &H2
    Public Const MIXERLINE_COMPONENTTYPE_DST_MONITOR As Integer = &H3
    Public Const MIXERLINE_COMPONENTTYPE_DST_SPEAKERS As Integer = &H4
    Public Const MIXERLINE_COMPONENTTYPE_DST_HEADPHONES As Integer = &H5
    Public Const MIXERLINE_COMPONENTTYPE_DST_TELEPHONE As Integer = &H6
    Public Const MIXERLINE_COMPONENTTYPE_DST_WAVEIN As Integer = &H7
    Public Const MIXERLINE_COMPONENTTYPE_DST_VOICEIN As Integer = &H8
    Public Const MIXERLINE_COMPONENTTYPE_SRC_FIRST As Integer = &H1000
    Public Const MIXERLINE_COMPONENTTYPE_SRC_DIGITAL As Integer = &H1001
    Public Const MIXERLINE_COMPONENTTYPE_SRC_LINE As Integer = &H1002
    Public Const MIXERLINE_COMPONENTTYPE_SRC_MICROPHONE As Integer = &H1003
    Public Const MIXERLINE_COMPONENTTYPE_SRC_SYNTHESIZER As Integer = &H1004
    Public Const MIXERLINE_COMPONENTTYPE_SRC_COMPACTDISC As Integer = &H1005
    Public Const MIXERLINE_COMPONENTTYPE_SRC_TELEPHONE As Integer = &H1006
    Public Const MIXERLINE_COMPONENTTYPE_SRC_PCSPEAKER As Integer = &H1007
    Public Const MIXERLINE_COMPONENTTYPE_SRC_WAVEOUT As Integer = &H1008
    Public Const MIXERLINE_COMPONENTTYPE_SRC_AUXILIARY As Integer = &H1009
    Public Const MIXERLINE_COMPONENTTYPE_SRC_ANALOG As Integer = &H100A

    Public Const MIXERCONTROL_CONTROLTYPE_VOLUME As Integer = &H50030001
    Public Const MIXERCONTROL_CONTROLTYPE_BASS As Integer = &H50030002
    Public Const MIXERCONTROL_CONTROLTYPE_TREBLE As Integer = &H50030003
    Public Const MIXERCONTROL_CONTROLTYPE_MUTE As Integer = &H20010002

    Public Structure MIXERCONTROL
        Public dwControlID As Integer
        Public dwControlType As Integer
        Public lMinimum As Integer
        Public lMaximum As Integer
    End Structure

    ' The controls of the one mixer device: ID -> (line component type, control type, value).
    Private Class Control
        Public Line As Integer
        Public Data As MIXERCONTROL
        Public Value As Integer
    End Class
    Private Shared ReadOnly Controls As New List(Of Control)
    Private Shared IsOpen As Boolean

    Shared Sub New()
        For Each Line As Integer In {MIXERLINE_COMPONENTTYPE_DST_SPEAKERS, MIXERLINE_COMPONENTTYPE_SRC_WAVEOUT}
            Controls.Add(New Control With {.Line = Line, .Value = 65535, .Data = New MIXERCONTROL With {
                .dwControlID = Controls.Count + 1, .dwControlType = MIXERCONTROL_CONTROLTYPE_VOLUME, .lMinimum = 0, .lMaximum = 65535}})
            Controls.Add(New Control With {.Line = Line, .Value = 0, .Data = New MIXERCONTROL With {
                .dwControlID = Controls.Count + 1, .dwControlType = MIXERCONTROL_CONTROLTYPE_MUTE, .lMinimum = 0, .lMaximum = 1}})
        Next
    End Sub

    Private Shared Function Find(ByVal hmixer As Integer, ByVal componentType As Integer, ByVal ctrlType As Integer) As Control
        If hmixer <> 0 Then Return Nothing
        Return Controls.Find(Function(c) c.Line = componentType AndAlso c.Data.dwControlType = ctrlType)
    End Function

    Public Shared Function mixerGetNumDevs() As Integer
        Return 1
    End Function

    Public Shared Function mixerOpen(ByRef phmx As Integer, ByVal uMxId As Integer, ByVal dwCallback As Integer, ByVal dwInstance As Integer, ByVal fdwOpen As Integer) As Integer
        If uMxId <> 0 Then Return MMSYSERR_BADDEVICEID
        phmx = uMxId
        IsOpen = True
        Return MMSYSERR_NOERROR
    End Function

    Public Shared Function mixerClose(ByVal hmx As Integer) As Integer
        If hmx <> 0 OrElse Not IsOpen Then Return MMSYSERR_INVALHANDLE
        IsOpen = False
        Return MMSYSERR_NOERROR
    End Function

    ' Finds the control of the given type on the line, returns it in mxc and its value in vCurrentVol.
    Public Shared Function GetVolumeControl(ByVal hmixer As Integer, ByVal componentType As Integer, ByVal ctrlType As Integer, ByRef mxc As MIXERCONTROL, ByRef vCurrentVol As Integer) As Boolean
        Dim Found As Control = Find(hmixer, componentType, ctrlType)
        If Found Is Nothing Then Return False
        mxc = Found.Data
        vCurrentVol = Found.Value
        Return True
    End Function

    ' Writes a value to the control found by GetVolumeControl, limited to the control's range.
    Public Shared Function SetVolumeControl(ByVal hmixer As Integer, ByVal mxc As MIXERCONTROL, ByVal volume As Integer) As Boolean
        If hmixer <> 0 Then Return False
        Dim Found As Control = Controls.Find(Function(c) c.Data.dwControlID = mxc.dwControlID)
        If Found Is Nothing Then Return False
        Found.Value = Math.Max(Found.Data.lMinimum, Math.Min(Found.Data.lMaximum, volume))
        Return True
    End Function

    Public Shared Function SetOutAnyVolume(ByVal hmixer As Integer, ByVal componentType As Integer, ByVal ctrlType As Integer, ByVal volume As Integer) As Boolean
        Dim mxc As New MIXERCONTROL, Current As Integer
        Return GetVolumeControl(hmixer, componentType, ctrlType, mxc, Current) AndAlso SetVolumeControl(hmixer, mxc, volume)
    End Function

    Public Function GetOutAnyVolume(ByVal hmixer As Integer, ByVal componentType As Integer, ByVal ctrlType As Integer) As Integer
        Dim mxc As New MIXERCONTROL, Current As Integer
        If GetVolumeControl(hmixer, componentType, ctrlType, mxc, Current) Then Return Current
        Return -1
    End Function

    Public Shared Function SetOutVolume(ByVal hmixer As Integer, ByVal componentType As Integer, ByVal volume As Integer) As Boolean
        Return SetOutAnyVolume(hmixer, componentType, MIXERCONTROL_CONTROLTYPE_VOLUME, volume)
    End Function

    Public Shared Function GetOutVolume(ByVal hmixer As Integer, ByVal componentType As Integer) As Integer
        Dim mxc As New MIXERCONTROL, Current As Integer
        If GetVolumeControl(hmixer, componentType, MIXERCONTROL_CONTROLTYPE_VOLUME, mxc, Current) Then Return Current
        Return -1
    End Function

    Public Shared Function SetOutLineUnMute(ByVal hmixer As Integer, ByVal componentType As Integer) As Boolean
        Return SetOutAnyVolume(hmixer, componentType, MIXERCONTROL_CONTROLTYPE_MUTE, 0)
    End Function

    ' True when the line of mixer 0 has a mute control that is on.
    Public Shared Function IsMuteFunction(ByVal componentType As Integer) As Boolean
        Dim mxc As New MIXERCONTROL, Current As Integer
        Return GetVolumeControl(0, componentType, MIXERCONTROL_CONTROLTYPE_MUTE, mxc, Current) AndAlso Current <> 0
    End Function

End Class
