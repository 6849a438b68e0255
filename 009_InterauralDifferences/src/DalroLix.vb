''' <summary>
''' Own copy of 015_MELTENOR's DalroLix (common functions), holding only the members this program
''' calls, with MELTENOR pointed at BIN_MAIN. NormalizeLevelToExpectedValue exists in no file of the
''' first commit; it is written from its caller, alike in every part.
''' </summary>
Public Class DalroLix
    Inherits System.Windows.Forms.Form

    Public Function CheckForComas(SS As String) As String
        Dim Ticker As Boolean = False
        Dim tx As String = ""
        ' Any comma empties the result after a single message; otherwise the input is returned
        ' trimmed.
        For Lp As Integer = 0 To SS.Length - 1
            If SS(Lp) = "," Then
                Ticker = True
                MsgBox("Comas are not allowed on numeric fields!", , BIN_MAIN.Msg)
                Exit For
            End If
        Next
        If Ticker = True Then
            tx = ""
        Else
            tx = SS.Trim
        End If
        Return tx
    End Function
    Public Function RMS(xxx() As Double) As Double
        'returns the RMS value of the input array xxx.
        Dim Lp As Long  'Loop counter.
        RMS = 0
        For Lp = 0 To xxx.Length - 1
            RMS += xxx(Lp) * xxx(Lp)
        Next
        ' Element 0 enters the sum but the divisor is Length - 1, so {0, 3, 4} gives sqrt(25 / 2)
        ' ≈ 3.54. A single-element array divides by zero and returns Infinity or NaN.
        RMS = Math.Sqrt(RMS / (xxx.Length - 1))
    End Function   'RMS
    Public Function Normalize_RMS(xxx() As Double, N_RMS As Double) As Double()
        'Purpose:   This code returns the input array normalized to the true RMS value of N_RMS.
        Dim Lp As Long  'Loop counter.

        Dim InRMS As Double 'True RMS value of the input XXX array.
        InRMS = RMS(xxx)
        ' The array is scaled in place and the same array is returned, so the caller's data
        ' changes. A zero RMS gives a factor of Infinity and fills the array with NaN.
        For Lp = 0 To xxx.Length - 1
            'Scale the values so they are normalized to N_RMS:
            xxx(Lp) = xxx(Lp) * (N_RMS / InRMS)
        Next Lp
        Return xxx
    End Function   'Normalize_RMS
    ''' <summary>
    ''' Scales the array in place to the RMS of a signal of Level dB SPL: UZeroDigital is the RMS
    ''' of 0 dB SPL on the digital scale.
    ''' </summary>
    Public Sub NormalizeLevelToExpectedValue(ByVal xxx() As Double, ByVal Level As Double)
        Normalize_RMS(xxx, InitialChoiceIA.UZeroDigital * (10 ^ (Level / 20)))
    End Sub
End Class
