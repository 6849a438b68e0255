' Copy of 013's Win7Mixer (the Vista-and-later mixer over CoreAudioApi) with MainStartup pointed at InitialChoice.
Option Strict On
Option Explicit On
Option Compare Binary

Imports System.Text
Imports System.IO
Imports System.Runtime.InteropServices
Imports Microsoft.DirectX
Imports Microsoft.DirectX.DirectSound
Public Class Win7Mixer
    Inherits System.Windows.Forms.Form

    Public Structure MixerStructure
        Dim index As Integer
        Dim Name As String
        Dim ID As String
        Dim MasterVolume As Single
        Dim MasterVolumeScalar As Double
        Dim MaxVolumeInMixer As Single
        Dim MinVolumeInMixer As Single
        Dim NumberOfChannels As Single
        Dim Mute As Boolean
        Dim MixerState As Byte
    End Structure
    Structure ActiveMixeLineStructuteWin7
        Dim LineIndex As Integer
        Dim LineName As String
        Dim LineMasterVolume As Double
    End Structure

    Public MyMixer(100) As MixerStructure
    Public MixerLines(100) As ActiveMixeLineStructuteWin7
    Public ApplicationRootDir As String = Directory.GetCurrentDirectory()
    Public ShowMessages As Boolean = True
    Public SoundCardFileName As String = InitialChoice.ApplicationRootDirectory & "\SoundCardFilename.txt"
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
    Public Function GetActiveCurrentMixerLinesWin7() As Object
        Dim deviceEnumerator = New CoreAudioApi.MMDeviceEnumerator()
        Dim endPoints = deviceEnumerator.EnumerateAudioEndPoints(CoreAudioApi.EDataFlow.eAll, CoreAudioApi.EDeviceState.All)
        ReDim MixerLines(endPoints.Count - 1)
        Dim MixerNames As String = ""
        Dim MixeLine As Integer = 0
        For i = 0 To endPoints.Count - 1
            ' CoreAudio state 1 is DEVICE_STATE_ACTIVE, so only active endpoints are recorded,
            ' though all states were enumerated.
            If CInt(endPoints.Item(i).State) = 1 Then
                ' LineIndex is the position in the full all-states list, so it only works as an
                ' index into an enumeration with the same flow and state filter.
                MixerLines(MixeLine).LineIndex = i
                MixerLines(MixeLine).LineName = Convert.ToString(endPoints.Item(i).FriendlyName)
                MixerNames = MixerNames & MixerLines(MixeLine).LineName & "    " & MixerLines(MixeLine).LineIndex & vbCrLf
                MixeLine += 1
            End If

        Next
        ' Trims the array to the lines found; with no active endpoint the upper bound becomes -1,
        ' giving an empty array.
        ReDim Preserve MixerLines(mixeline - 1)
        Return MixerLines
    End Function
    ''' <summary>
    ''' Reads the master volume of each active line into MixerLines and, when ShowMessages is set,
    ''' shows them. Written from its callers (SavePresentMixerVolume, Button3).
    ''' </summary>
    Public Sub GetPresentMixerStatus()
        GetActiveCurrentMixerLinesWin7()
        Dim deviceEnumerator = New CoreAudioApi.MMDeviceEnumerator()
        Dim endPoints = deviceEnumerator.EnumerateAudioEndPoints(CoreAudioApi.EDataFlow.eAll, CoreAudioApi.EDeviceState.All)
        Dim MixerStatus As String = ""
        For k = 0 To MixerLines.Length - 1
            MixerLines(k).LineMasterVolume = endPoints.Item(MixerLines(k).LineIndex).AudioEndpointVolume.MasterVolumeLevel
            MixerStatus = MixerStatus & MixerLines(k).LineName & "    " & MixerLines(k).LineMasterVolume & vbCrLf
        Next
        If ShowMessages Then MsgBox(MixerStatus)
    End Sub
    Public Sub SavePresentMixerVolume()
        ShowMessages = False
        GetPresentMixerStatus()
        ShowMessages = True
        ' One line per entry, in MixerLines order; the restore pairs saved line k with the k-th
        ' active endpoint.
        Dim MixerVolumeData(MixerLines.Length - 1) As String
        For i = 0 To MixerLines.Length - 1
            MixerVolumeData(i) = MixerLines(i).LineMasterVolume.ToString
        Next
        Dim fileName As String = InitialChoice.ApplicationRootDirectory & "\Win7MixerVolume.txt"
        File.WriteAllLines(FileName, MixerVolumeData)
    End Sub
    Public Function SetWin7MixerForExperiment() As Boolean
        ' Overwrites the field, so later uses of SoundCardFileName point to TempDirectory.
        SoundCardFileName = InitialChoice.TempDirectory & "\SoundCardFilename.txt"
        If File.Exists(SoundCardFileName) And File.Exists(InitialChoice.TempDirectory & "\Win7MixerVolume.txt") Then
            Dim FoundSoundCardFile As String = File.ReadAllText(SoundCardFileName)
            ' Exact, case-sensitive match of the whole file text (Option Compare Binary), so any
            ' trailing newline in the file makes it differ.
            If FoundSoundCardFile = InitialChoice.SoundCardName Then
                Dim MixerVolumeData(50) As String
                If File.Exists(InitialChoice.TempDirectory & "\Win7MixerVolume.txt") Then
                    MixerVolumeData = File.ReadAllLines(InitialChoice.TempDirectory & "\Win7MixerVolume.txt")
                End If
                Dim k As Integer = 0, h As Integer = 0
                For k = 0 To MixerVolumeData.Length - 1
                    ' ReadAllLines yields no Nothing entries, so this count only shrinks the
                    ' 51-slot placeholder, which stays all Nothing if the file is absent.
                    If MixerVolumeData(k) IsNot Nothing Then
                        h += 1
                    End If
                Next
                ReDim Preserve MixerVolumeData(h - 1)
                GetActiveCurrentMixerLinesWin7()
                Dim deviceEnumerator = New CoreAudioApi.MMDeviceEnumerator
                Dim endPoints = deviceEnumerator.EnumerateAudioEndPoints(CoreAudioApi.EDataFlow.eAll, CoreAudioApi.EDeviceState.All)
                For k = 0 To Math.Min(MixerVolumeData.Length, MixerLines.Length) - 1
                    ' Assumes the active endpoints and their order are the same as when the file
                    ' was saved.
                    Dim device = endPoints.Item(MixerLines(k).LineIndex)
                    ' Parsed with the current culture, matching the culture-dependent ToString
                    ' used when saving.
                    device.AudioEndpointVolume.MasterVolumeLevel = CSng(Convert.ToDouble(MixerVolumeData(k)))
                    device.AudioEndpointVolume.Mute = False
                Next
                SetWin7MixerForExperiment = True
            Else
                MsgBox("The existing settings were based on " & FoundSoundCardFile & vbCrLf & "However, " & _
                       "the detected (active) sound card is " & InitialChoice.SoundCardName & vbCrLf & _
                       "You have to run Settings again to be able to continue using the MODIDFD software.")
                SetWin7MixerForExperiment = False
            End If
        Else
            MsgBox("System must be calibrated first.  Please click on Settings to calibrate")
            SetWin7MixerForExperiment = False
        End If
    End Function

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        GetPresentMixerStatus()
    End Sub
    Public Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        SavePresentMixerVolume()
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        SetWin7MixerForExperiment()
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim deviceEnumerator = New CoreAudioApi.MMDeviceEnumerator
        Dim endPoints = deviceEnumerator.EnumerateAudioEndPoints(CoreAudioApi.EDataFlow.eAll, CoreAudioApi.EDeviceState.All)
        Dim MixerStatus As String = ""
        For i = 0 To endPoints.Count - 1
            MixerStatus = MixerStatus & CUInt(endPoints.Item(i).State) & "   " & System.Convert.ToString(endPoints.Item(i).FriendlyName) & _
                           "    " & i & vbCrLf
        Next
        MsgBox(MixerStatus)
    End Sub
End Class
