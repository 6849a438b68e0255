Option Strict On
Option Explicit On
Option Compare Binary

Imports System.Text
Imports System.IO
Imports System.Runtime.InteropServices
Imports Microsoft.DirectX
Imports Microsoft.DirectX.DirectSound
''' <summary>
''' 016's copy of 013_ModulationIdentification's Win7Mixer (as 014 holds it), pointed at SWPTC_MAIN (its files
''' stand in ApplicationRootDirectory), holding only the members 016 calls, with GetPresentMixerStatus,
''' which no file holds, written from its callers.
''' </summary>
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
    Public SoundCardFileName As String = SWPTC_MAIN.ApplicationRootDirectory & "\SoundCardFilename.txt"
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
        Dim fileName As String = SWPTC_MAIN.ApplicationRootDirectory & "\Win7MixerVolume.txt"
        File.WriteAllLines(FileName, MixerVolumeData)
    End Sub

    ''' <summary>
    ''' Reads the master volume of each active line into MixerLines, in the order of
    ''' GetActiveCurrentMixerLinesWin7, and lists them unless ShowMessages is False.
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
        If ShowMessages = True Then MsgBox(MixerStatus)
    End Sub
End Class
