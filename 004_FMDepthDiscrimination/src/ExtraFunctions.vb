Imports System.IO

''' <summary>
''' Own copy of 014_Psychoacoustics' ExtraFunctions, holding only the members this program calls,
''' with PSYCHOACOUSTICS_Main pointed at MainStartup and MakeZerosResultTable at this program's FM table.
''' </summary>
Public Class ExtraFunctions
    Inherits System.Windows.Forms.Form

    Public Sub MakeZerosResultTable()
        Dim i, j As Integer
        For i = 1 To 5
            For j = 1 To 4
                ' Clears the 5x4 table from index 1. Column 1 then gets deviations rounded to 4
                ' places, e.g. 0.123456 becomes 0.1235.
                MainStartup.FMDDFinalRes(i, j) = 0.0
            Next
        Next
        For i = 1 To 5
            MainStartup.FMDDFinalRes(i, 1) = Math.Round(MainStartup.FMDeviationsPsychometric(i), 4)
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
