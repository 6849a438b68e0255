Imports System.IO

''' <summary>
''' The helpers of 014's ExtraFunctions that this program calls.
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

    ''' <summary>
    ''' Output sample i is the sum of Coeffs(k)*sig(i-k) for k from 1. The output has the input's
    ''' length, so the filter tail past the last sample is dropped.
    ''' </summary>
    Public Function Filtering(ByVal sig() As Double, ByVal Coeffs() As Double) As Double()
        Dim NumberOfSamples As Integer
        Dim Delay As Integer
        Dim outs(sig.Length - 1) As Double
        Dim longsig(sig.Length - 1 + Coeffs.Length - 1) As Double
        Dim i As Integer
        Dim k As Integer

        ' The input is shifted right by Coeffs.Length-1 so terms with i-k below 1 read zero
        ' padding instead of a negative index.
        For i = 1 To sig.Length - 1
            longsig(i + Coeffs.Length - 1) = sig(i)
        Next i

        For i = 1 To sig.Length - 1
            For k = 1 To Coeffs.Length - 1
                outs(i) = outs(i) + longsig(0 - k + i + Coeffs.Length - 1) * Coeffs(k)
            Next k
        Next i
        Return outs
    End Function
End Class
