Public Class ExtraFunctionsROEX
#Region "ROEX3_CALRELIN support functions"
    ''' <summary>
    ''' Writes the embedded tool as ROEX3_CALRELIN.exe in DestinationPath, overwriting any existing
    ''' file; other names do nothing. Also changes the process's current directory.
    ''' </summary>
    Public Sub GetExeFileFromResources(ByVal filename As String, ByVal DestinationPath As String)
        If filename = "ROEX3_CALRELIN" Then
            Dim MyByteArray() As Byte = My.Resources.Resource1.ROEX3_CALRELIN
            IO.Directory.SetCurrentDirectory(DestinationPath)
            Dim FS As New IO.FileStream(filename & ".exe", IO.FileMode.Create)
            FS.Write(MyByteArray, 0, MyByteArray.Length)
            FS.Close()
        End If
    End Sub

#End Region
    ''' <summary>
    ''' Like GetExeFileFromResources, but for ELC and with no extension added.
    ''' </summary>
    Public Sub GetFileFromResources(ByVal filename As String, ByVal DestinationPath As String)
        If filename = "ELC" Then
            Dim MyByteArray() As Byte = My.Resources.Resource1.ELC
            IO.Directory.SetCurrentDirectory(DestinationPath)
            Dim FS As New IO.FileStream(filename, IO.FileMode.Create)
            FS.Write(MyByteArray, 0, MyByteArray.Length)
            FS.Close()
        End If
    End Sub
#Region "Supporting functions from: Suspending Parent Pogram Until Child Process is Completed"

    ''' <summary>
    ''' Blocks the calling thread until the process exits; returns True even when no process has
    ''' that ID.
    ''' </summary>
    Public Function WaitForProcessEnd(ByVal ID As Integer) As Boolean
        Dim Processes() As Process = Process.GetProcesses
        For i As Integer = 0 To Processes.Length - 1 ' note i am explicitly setting i to 0 you may want to set it to another value
            If Processes(i).Id = ID Then
                Do Until Processes(i).HasExited = True ' until it ends
                    Debug.WriteLine("CMD  with IP = " & ID & " is still active")
                Loop
            End If
        Next
        Call pause(100)
        Debug.WriteLine("CMD  with IP = " & ID & " has stoped")
        Return True
    End Function
    Public Function pause(ByVal duration As Long) As Boolean
        ' A tick is 100 ns, so pause(100) spins for 1,000,000 ticks.
        Dim ONE_MILLISECOND As Long = 10000
        Dim end_time As Long = DateTime.Now.Ticks()
        end_time += duration * ONE_MILLISECOND
        While DateTime.Now.Ticks() < end_time
            ' do nothing
        End While
        Return True
    End Function

    'data save as binary file
    Public Function SaveBin(ByVal filename As String, ByVal data() As Double) As Boolean
        Dim fstream As New System.IO.FileStream(filename, System.IO.FileMode.Create)

        Dim bw As New System.IO.BinaryWriter(fstream)

        ' data(0) is skipped: an 8-element array writes 7 doubles, 56 bytes.
        For I As Integer = 1 To data.Length - 1
            bw.Write(data(I))
        Next
        bw.Close()
        fstream.Close()
        Return True
    End Function

#End Region
End Class
