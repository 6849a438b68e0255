' Stand-in for Managed DirectX 1.1 Microsoft.DirectX.DirectSound: the sound card as the suite uses it.
' Nothing is heard. A SecondaryBuffer reads the WAV file's header; Play starts a clock that moves the
' play and write cursors at the file's byte rate, times the factor in the environment variable
' DSOUND_SPEED (default 1), until the end of the data, where the buffer stops and its cursors return
' to 0, as a non-looping DirectSound buffer does. Only the members the suite's callers use are here.
Imports System.Diagnostics
Imports System.Globalization
Imports System.IO

Namespace Microsoft.DirectX.DirectSound

    Public Enum CooperativeLevel
        Normal = 1
        Priority = 2
        WritePrimary = 4
    End Enum

    Public Enum BufferPlayFlags
        [Default] = 0
    End Enum

    <Flags()> Public Enum BufferDescriptionFlags
        StaticBuffer = &H2
        LocateInSoftware = &H8
        ControlPan = &H40
        ControlVolume = &H80
        ControlPositionNotify = &H100
        StickyFocus = &H4000
        GlobalFocus = &H8000
        CanGetCurrentPosition = &H10000
    End Enum

    ' One sound card: DirectSound lists the primary sound driver first, then the device.
    Public Class DeviceInformation
        Public Description As String
        Public DriverGuid As Guid
        Public ModuleName As String
    End Class

    Public Class DevicesCollection
        Public Const DeviceDescription As String = "Speakers (High Definition Audio Device)"
        Public Shared ReadOnly DeviceGuid As New Guid("bd6dd71b-3deb-4c6d-9b6f-6b5d8c3b5a01")
        Private ReadOnly List As New List(Of DeviceInformation)

        Public Sub New()
            List.Add(New DeviceInformation With {.Description = "Primary Sound Driver", .DriverGuid = Guid.Empty, .ModuleName = ""})
            List.Add(New DeviceInformation With {.Description = DeviceDescription, .DriverGuid = DeviceGuid, .ModuleName = "{0.0.0.00000000}.{" & DeviceGuid.ToString() & "}"})
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As DeviceInformation
            Get
                Return List(index)
            End Get
        End Property
    End Class

    Public Class Device
        Implements IDisposable
        Private Level As CooperativeLevel = 0

        Public Sub New()
        End Sub

        Public Sub New(driverGuid As Guid)
            If driverGuid <> Guid.Empty AndAlso driverGuid <> DevicesCollection.DeviceGuid Then Throw New ArgumentException("No sound device with this GUID.")
        End Sub

        Public Sub SetCooperativeLevel(owner As IntPtr, level As CooperativeLevel)
            Me.Level = level
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class BufferDescription
        Public Flags As BufferDescriptionFlags

        Private Property Flag(f As BufferDescriptionFlags) As Boolean
            Get
                Return (Flags And f) <> 0
            End Get
            Set(value As Boolean)
                If value Then Flags = Flags Or f Else Flags = Flags And Not f
            End Set
        End Property

        Public Property StaticBuffer As Boolean
            Get
                Return Flag(BufferDescriptionFlags.StaticBuffer)
            End Get
            Set(value As Boolean)
                Flag(BufferDescriptionFlags.StaticBuffer) = value
            End Set
        End Property
        Public Property LocateInSoftware As Boolean
            Get
                Return Flag(BufferDescriptionFlags.LocateInSoftware)
            End Get
            Set(value As Boolean)
                Flag(BufferDescriptionFlags.LocateInSoftware) = value
            End Set
        End Property
        Public Property ControlPan As Boolean
            Get
                Return Flag(BufferDescriptionFlags.ControlPan)
            End Get
            Set(value As Boolean)
                Flag(BufferDescriptionFlags.ControlPan) = value
            End Set
        End Property
        Public Property ControlVolume As Boolean
            Get
                Return Flag(BufferDescriptionFlags.ControlVolume)
            End Get
            Set(value As Boolean)
                Flag(BufferDescriptionFlags.ControlVolume) = value
            End Set
        End Property
        Public Property ControlPositionNotify As Boolean
            Get
                Return Flag(BufferDescriptionFlags.ControlPositionNotify)
            End Get
            Set(value As Boolean)
                Flag(BufferDescriptionFlags.ControlPositionNotify) = value
            End Set
        End Property
        Public Property StickyFocus As Boolean
            Get
                Return Flag(BufferDescriptionFlags.StickyFocus)
            End Get
            Set(value As Boolean)
                Flag(BufferDescriptionFlags.StickyFocus) = value
            End Set
        End Property
        Public Property GlobalFocus As Boolean
            Get
                Return Flag(BufferDescriptionFlags.GlobalFocus)
            End Get
            Set(value As Boolean)
                Flag(BufferDescriptionFlags.GlobalFocus) = value
            End Set
        End Property
        Public Property CanGetCurrentPosition As Boolean
            Get
                Return Flag(BufferDescriptionFlags.CanGetCurrentPosition)
            End Get
            Set(value As Boolean)
                Flag(BufferDescriptionFlags.CanGetCurrentPosition) = value
            End Set
        End Property
    End Class

    Public Class BufferCaps
        Public BufferBytes As Integer
    End Class

    Public Class BufferStatus
        Public Playing As Boolean
    End Class

    Public Class SecondaryBuffer
        Implements IDisposable

        Private ReadOnly DataBytes As Integer
        Private ReadOnly BytesPerSecond As Double
        Private ReadOnly BlockAlign As Integer
        Private ReadOnly Clock As New Stopwatch
        Private StartPosition As Integer
        Private VolumeValue As Integer

        ' Reads the WAV file's RIFF header: the "fmt " chunk gives the byte rate and block size, the
        ' "data" chunk the buffer size. A missing file throws, as DirectSound does.
        Public Sub New(fileName As String, description As BufferDescription, parent As Device)
            If parent Is Nothing Then Throw New ArgumentNullException("parent")
            Using Reader As New BinaryReader(File.OpenRead(fileName))
                If New String(Reader.ReadChars(4)) <> "RIFF" Then Throw New InvalidDataException("Not a WAV file: " & fileName)
                Reader.ReadInt32()
                If New String(Reader.ReadChars(4)) <> "WAVE" Then Throw New InvalidDataException("Not a WAV file: " & fileName)
                Dim Channels As Integer = 0, Bits As Integer = 0
                Do While Reader.BaseStream.Position + 8 <= Reader.BaseStream.Length
                    Dim ChunkId As New String(Reader.ReadChars(4))
                    Dim ChunkSize As Integer = Reader.ReadInt32()
                    Dim ChunkStart As Long = Reader.BaseStream.Position
                    If ChunkId = "fmt " Then
                        Reader.ReadInt16()
                        Channels = Reader.ReadInt16()
                        Reader.ReadInt32()
                        BytesPerSecond = Reader.ReadInt32()
                        BlockAlign = Reader.ReadInt16()
                        Bits = Reader.ReadInt16()
                    ElseIf ChunkId = "data" Then
                        DataBytes = CInt(Math.Min(ChunkSize, Reader.BaseStream.Length - ChunkStart))
                        Exit Do
                    End If
                    Reader.BaseStream.Position = ChunkStart + ChunkSize + (ChunkSize And 1)
                Loop
                If BytesPerSecond <= 0 OrElse BlockAlign <= 0 Then Throw New InvalidDataException("No wave format in " & fileName)
                If Channels < 1 OrElse Channels > 2 OrElse (Bits <> 16 AndAlso Bits <> 24) Then Throw New InvalidDataException("Unsupported wave format in " & fileName)
                If DataBytes <= 0 Then Throw New InvalidDataException("No sound data in " & fileName)
            End Using
        End Sub

        Private ReadOnly Property Speed As Double
            Get
                Dim Factor As Double
                If Double.TryParse(Environment.GetEnvironmentVariable("DSOUND_SPEED"), NumberStyles.Float, CultureInfo.InvariantCulture, Factor) AndAlso Factor > 0 Then Return Factor
                Return 1
            End Get
        End Property

        ' Moves the clock on; at the end of the data the buffer stops and the cursor returns to 0.
        Private Function CurrentPosition() As Integer
            If Not Clock.IsRunning Then Return StartPosition
            Dim Bytes As Double = StartPosition + Clock.Elapsed.TotalSeconds * BytesPerSecond * Speed
            If Bytes >= DataBytes Then
                Clock.Reset()
                StartPosition = 0
                Return 0
            End If
            Return CInt(Math.Floor(Bytes / BlockAlign)) * BlockAlign
        End Function

        Public ReadOnly Property Caps As BufferCaps
            Get
                Return New BufferCaps With {.BufferBytes = DataBytes}
            End Get
        End Property

        Public ReadOnly Property Status As BufferStatus
            Get
                CurrentPosition()
                Return New BufferStatus With {.Playing = Clock.IsRunning}
            End Get
        End Property

        Public ReadOnly Property PlayPosition As Integer
            Get
                Return CurrentPosition()
            End Get
        End Property

        ' While playing, the write cursor runs about 10 ms of sound ahead of the play cursor,
        ' wrapping round the buffer; when stopped it stands on the play cursor.
        Public ReadOnly Property WritePosition As Integer
            Get
                Dim Position As Integer = CurrentPosition()
                If Not Clock.IsRunning Then Return Position
                Return (Position + CInt(Math.Ceiling(BytesPerSecond / 100 / BlockAlign)) * BlockAlign) Mod DataBytes
            End Get
        End Property

        ' Attenuation in hundredths of a decibel, from -10000 (silence) to 0 (the file's level).
        Public Property Volume As Integer
            Get
                Return VolumeValue
            End Get
            Set(value As Integer)
                If value < -10000 OrElse value > 0 Then Throw New ArgumentOutOfRangeException("Volume", value, "DirectSound volume runs from -10000 to 0.")
                VolumeValue = value
            End Set
        End Property

        Public Sub Play(priority As Integer, flags As BufferPlayFlags)
            If Clock.IsRunning Then Return
            Clock.Restart()
        End Sub

        Public Sub [Stop]()
            StartPosition = CurrentPosition()
            Clock.Reset()
        End Sub

        Public Sub SetCurrentPosition(newPosition As Integer)
            If newPosition < 0 OrElse newPosition >= DataBytes Then Throw New ArgumentOutOfRangeException("newPosition")
            Dim Running As Boolean = Clock.IsRunning
            StartPosition = newPosition - newPosition Mod BlockAlign
            If Running Then Clock.Restart() Else Clock.Reset()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Clock.Reset()
        End Sub
    End Class

End Namespace
