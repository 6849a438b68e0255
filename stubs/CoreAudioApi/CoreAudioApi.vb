' Stand-in for the CoreAudioApi wrapper of Windows Vista-and-later Core Audio (mmdeviceapi.h,
' endpointvolume.h, audioclient.h): the system's audio endpoints and their master volume. This host
' has one active render endpoint, the sound card the DirectSound stand-in lists (same description);
' its volume and mute are kept in memory for the running process. Nothing is heard.
Namespace mmdeviceapi

    Public Enum DEVICE_STATE
        DEVICE_STATE_ACTIVE = &H1
        DEVICE_STATE_DISABLED = &H2
        DEVICE_STATE_NOTPRESENT = &H4
        DEVICE_STATE_UNPLUGGED = &H8
        DEVICE_STATEMASK_ALL = &HF
    End Enum

    Public NotInheritable Class Constants
        Public Const DEVICE_STATE_ACTIVE As Integer = DEVICE_STATE.DEVICE_STATE_ACTIVE
        Public Const DEVICE_STATEMASK_ALL As Integer = DEVICE_STATE.DEVICE_STATEMASK_ALL
    End Class

End Namespace

Namespace audioclient

    Public Enum AUDCLNT_SHAREMODE
        AUDCLNT_SHAREMODE_SHARED = 0
        AUDCLNT_SHAREMODE_EXCLUSIVE = 1
    End Enum

End Namespace

Namespace CoreAudioApi.Interfaces

    Public Interface IAudioEndpointVolume
        Property MasterVolumeLevel As Single
        Property MasterVolumeLevelScalar As Single
        Property Mute As Boolean
    End Interface

End Namespace

Namespace CoreAudioApi

    Public Enum EDataFlow
        eRender = 0
        eCapture = 1
        eAll = 2
    End Enum

    Public Enum ERole
        eConsole = 0
        eMultimedia = 1
        eCommunications = 2
    End Enum

    <Flags()> Public Enum EDeviceState
        Active = mmdeviceapi.DEVICE_STATE.DEVICE_STATE_ACTIVE
        Disabled = mmdeviceapi.DEVICE_STATE.DEVICE_STATE_DISABLED
        NotPresent = mmdeviceapi.DEVICE_STATE.DEVICE_STATE_NOTPRESENT
        Unplugged = mmdeviceapi.DEVICE_STATE.DEVICE_STATE_UNPLUGGED
        All = mmdeviceapi.DEVICE_STATE.DEVICE_STATEMASK_ALL
    End Enum

    ' Master volume of an endpoint: level in dB from MinDb to MaxDb, scalar 0..1 on the same
    ' (audio-tapered, here linear in dB) scale, and mute.
    Public Class AudioEndpointVolume
        Implements Interfaces.IAudioEndpointVolume
        Public Const MinDb As Single = -65.25F
        Public Const MaxDb As Single = 0.0F
        Private Level As Single = MaxDb
        Private Muted As Boolean

        Public Property MasterVolumeLevel As Single Implements Interfaces.IAudioEndpointVolume.MasterVolumeLevel
            Get
                Return Level
            End Get
            Set(value As Single)
                If value < MinDb OrElse value > MaxDb Then Throw New ArgumentOutOfRangeException("MasterVolumeLevel", value, "The level must lie between " & MinDb & " and " & MaxDb & " dB.")
                Level = value
            End Set
        End Property

        Public Property MasterVolumeLevelScalar As Single Implements Interfaces.IAudioEndpointVolume.MasterVolumeLevelScalar
            Get
                Return (Level - MinDb) / (MaxDb - MinDb)
            End Get
            Set(value As Single)
                If value < 0 OrElse value > 1 Then Throw New ArgumentOutOfRangeException("MasterVolumeLevelScalar", value, "The scalar must lie between 0 and 1.")
                Level = MinDb + value * (MaxDb - MinDb)
            End Set
        End Property

        Public Property Mute As Boolean Implements Interfaces.IAudioEndpointVolume.Mute
            Get
                Return Muted
            End Get
            Set(value As Boolean)
                Muted = value
            End Set
        End Property
    End Class

    Public Class MMDevice
        Public ReadOnly Property ID As String
        Public ReadOnly Property FriendlyName As String
        Public ReadOnly Property State As EDeviceState
        Public ReadOnly Property DataFlow As EDataFlow
        Public ReadOnly Property AudioEndpointVolume As AudioEndpointVolume

        Friend Sub New(id As String, friendlyName As String, state As EDeviceState, dataFlow As EDataFlow)
            Me.ID = id
            Me.FriendlyName = friendlyName
            Me.State = state
            Me.DataFlow = dataFlow
            AudioEndpointVolume = New AudioEndpointVolume
        End Sub
    End Class

    Public Class MMDeviceCollection
        Private ReadOnly Devices As List(Of MMDevice)

        Friend Sub New(devices As List(Of MMDevice))
            Me.Devices = devices
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return Devices.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As MMDevice
            Get
                Return Devices(index)
            End Get
        End Property
    End Class

    Public Class MMDeviceEnumerator
        ' The endpoints of this host, shared by every enumerator of the process: one active render
        ' endpoint, named as the DirectSound stand-in names its device.
        Private Shared ReadOnly Endpoints As New List(Of MMDevice) From {
            New MMDevice("{0.0.0.00000000}.{bd6dd71b-3deb-4c6d-9b6f-6b5d8c3b5a01}", "Speakers (High Definition Audio Device)", EDeviceState.Active, EDataFlow.eRender)}

        Public Function EnumerateAudioEndPoints(dataFlow As EDataFlow, dwStateMask As EDeviceState) As MMDeviceCollection
            Return New MMDeviceCollection(Endpoints.FindAll(Function(d) (dataFlow = EDataFlow.eAll OrElse d.DataFlow = dataFlow) AndAlso (d.State And dwStateMask) <> 0))
        End Function

        Public Function GetDefaultAudioEndpoint(dataFlow As EDataFlow, role As ERole) As MMDevice
            Dim Found As MMDevice = Endpoints.Find(Function(d) d.DataFlow = dataFlow AndAlso d.State = EDeviceState.Active)
            If Found Is Nothing Then Throw New System.Runtime.InteropServices.COMException("Element not found.", &H80070490)
            Return Found
        End Function
    End Class

End Namespace
