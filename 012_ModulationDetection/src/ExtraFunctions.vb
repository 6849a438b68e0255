Imports System.IO

''' <summary>
''' Own copy of 014_Psychoacoustics' ExtraFunctions, holding only the members this program calls.
''' The launcher's folder (PSYCHOACOUSTICS_Main.ApplicationRootDirectory, where Settings leaves the
''' headphone files) is this program's MainStartup.TempDirectory.
''' </summary>
Public Class ExtraFunctions
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The file length divided by 8 gives the number of doubles, e.g. 160 bytes gives 20 values in
    ''' result(1..20). Element 0 stays 0, which matches SaveBin skipping element 0.
    ''' </summary>
    Public Function LoadBinWhole(ByVal filename As String) As Double()
        Dim f As New FileStream(filename, FileMode.Open)
        Dim k As Integer
        Dim br As New BinaryReader(f)
        Dim fi As System.IO.FileInfo = My.Computer.FileSystem.GetFileInfo(filename)
        Dim n As Integer
        n = fi.Length / 8
        Dim result(n) As Double
        For k = 1 To n
            result(k) = br.ReadDouble()
        Next
        br.Close()
        f.Close()
        Return result
    End Function

    Public Function HeadPhoneToneCorrection(ByVal FREQ As Double) As Double
        Dim Tab() As Double = LoadBinWhole(MainStartup.TempDirectory & "\HeadPhonesFreqChar.bin")
        Dim i As Integer
        Dim j As Integer
        ' A file of 20 doubles gives Tab length 21 and 10 frequency/level pairs in Fre(1..10) and
        ' Lev(1..10).
        Dim Fre(CInt((Tab.Length - 1) / 2)), Lev(CInt((Tab.Length - 1) / 2)) As Double
        j = 0
        For i = 1 To Tab.Length - 1 Step 2
            j = j + 1
            Fre(j) = Tab(i)
            Lev(j) = Tab(i + 1)
        Next

        ' Outside the table the end levels are held. Inside it, the level is interpolated
        ' linearly, e.g. 1000 Hz at 0 and 2000 Hz at -6 give -3 at 1500 Hz. Frequencies must
        ' ascend for the bracket test to match a single pair.
        If FREQ < Fre(1) Then
            HeadPhoneToneCorrection = Lev(1)
        ElseIf FREQ > Fre(Fre.Length - 1) Then
            HeadPhoneToneCorrection = Lev(Lev.Length - 1)
        Else
            For i = 1 To Fre.Length - 1
                If FREQ > Fre(i - 1) And FREQ <= Fre(i) Then
                    HeadPhoneToneCorrection = Lev(i - 1) + (FREQ - Fre(i - 1)) * (Lev(i) - Lev(i - 1)) / (Fre(i) - Fre(i - 1))
                End If
            Next i
        End If

    End Function

End Class
