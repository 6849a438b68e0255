''' <summary>
''' This program's copy of 013_ModulationIdentification's Win7Mixer (the Vista and later mixer over Core Audio,
''' MainStartup's names pointed at CMR), holding only the members this program calls.
''' </summary>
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
    Public SoundCardFileName As String = CMR.ApplicationRootDirectory & "\SoundCardFilename.txt"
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
    Public Function SetWin7MixerForExperiment() As Boolean
        ' Overwrites the field, so later uses of SoundCardFileName point to TempDirectory.
        SoundCardFileName = CMR.TempDirectory & "\SoundCardFilename.txt"
        If File.Exists(SoundCardFileName) And File.Exists(CMR.TempDirectory & "\Win7MixerVolume.txt") Then
            Dim FoundSoundCardFile As String = File.ReadAllText(SoundCardFileName)
            ' Exact, case-sensitive match of the whole file text (Option Compare Binary), so any
            ' trailing newline in the file makes it differ.
            If FoundSoundCardFile = CMR.SoundCardName Then
                Dim MixerVolumeData(50) As String
                If File.Exists(CMR.TempDirectory & "\Win7MixerVolume.txt") Then
                    MixerVolumeData = File.ReadAllLines(CMR.TempDirectory & "\Win7MixerVolume.txt")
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
                       "the detected (active) sound card is " & CMR.SoundCardName & vbCrLf & _
                       "You have to run Settings again to be able to continue using the CMR software.")
                SetWin7MixerForExperiment = False
            End If
        Else
            MsgBox("System must be calibrated first.  Please click on Settings to calibrate")
            SetWin7MixerForExperiment = False
        End If
    End Function
End Class
