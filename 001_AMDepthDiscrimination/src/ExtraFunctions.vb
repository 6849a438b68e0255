Imports System.IO

''' <summary>
''' Own copy of 014_Psychoacoustics' ExtraFunctions, holding only the members this program calls,
''' with PSYCHOACOUSTICS_Main pointed at MainStartup (the launcher's folder is TempDirectory).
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

    Public Sub MakeZerosResultTable()
        Dim i, j As Integer
        For i = 1 To 5
            For j = 1 To 4
                ' Clears the 5x4 table from index 1. Column 1 then gets depths rounded to 4
                ' places, e.g. 0.123456 becomes 0.1235.
                MainStartup.AMDDFinalRes(i, j) = 0.0
            Next
        Next
        For i = 1 To 5
            MainStartup.AMDDFinalRes(i, 1) = Math.Round(MainStartup.AMDepthsPsychometric(i), 4)
        Next

    End Sub

    ''' <summary>
    ''' Fills SignalsOrder(1..25), or (1..50) when NumberOfPairs is not 0, in blocks of 5. Each
    ''' block is a permutation of 1 to 5. Other OrderOfPresentation values leave the entries 0.
    ''' </summary>
    Public Sub GetSignalsOrder()
        Dim Row As Integer
        Dim Cols As Integer
        Dim SignTable() As Integer
        Dim SignInTable As Integer

        If MainStartup.NumberOfPairs = 0 Then
            MainStartup.NumberOfPresentations = 25
        Else
            MainStartup.NumberOfPresentations = 50
        End If
        ReDim MainStartup.SignalsOrder(MainStartup.NumberOfPresentations)



        ' // Increasing sequence
        If MainStartup.OrderOfPresentation = 1 Then
            For Row = 1 To MainStartup.NumberOfPresentations / 5
                For Cols = 1 To 5
                    ' Each block runs 5,4,3,2,1.
                    MainStartup.SignalsOrder((Row - 1) * 5 + Cols) = 6 - Cols
                Next Cols
            Next Row
        End If
        ' // Decreasing sequence
        If MainStartup.OrderOfPresentation = 2 Then
            For Row = 1 To MainStartup.NumberOfPresentations / 5
                For Cols = 1 To 5
                    MainStartup.SignalsOrder((Row - 1) * 5 + Cols) = Cols
                Next Cols
            Next Row
        End If
        ' // Random sequence
        If MainStartup.OrderOfPresentation = 0 Then
            For Row = 1 To MainStartup.NumberOfPresentations / 5
                ReDim SignTable(5)
                ' Redraws until the value is unused in this block. Rnd repeats the same sequence
                ' each run unless Randomize has been called.
                SignInTable = CInt(1 + Int(5 * Rnd()))
                SignTable(1) = SignInTable
                SignInTable = CInt(1 + Int(5 * Rnd()))
                Do While SignInTable = SignTable(1)
                    SignInTable = CInt(1 + Int(5 * Rnd()))
                Loop
                SignTable(2) = SignInTable
                SignInTable = CInt(1 + Int(5 * Rnd()))
                Do While SignInTable = SignTable(1) Or SignInTable = SignTable(2)
                    SignInTable = CInt(1 + Int(5 * Rnd()))
                Loop
                SignTable(3) = SignInTable
                SignInTable = CInt(1 + Int(5 * Rnd()))
                Do While SignInTable = SignTable(1) Or SignInTable = SignTable(2) Or SignInTable = SignTable(3)
                    SignInTable = CInt(1 + Int(5 * Rnd()))
                Loop
                SignTable(4) = SignInTable
                SignInTable = CInt(1 + Int(5 * Rnd()))
                Do While SignInTable = SignTable(1) Or SignInTable = SignTable(2) Or SignInTable = SignTable(3) Or SignInTable = SignTable(4)
                    SignInTable = CInt(1 + Int(5 * Rnd()))
                Loop
                SignTable(5) = SignInTable

                For Cols = 1 To 5
                    MainStartup.SignalsOrder((Row - 1) * 5 + Cols) = SignTable(Cols)
                Next Cols
            Next Row
        End If

    End Sub

End Class
