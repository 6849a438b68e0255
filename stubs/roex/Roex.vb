' Stand-in for ROEX3_CALRELIN.exe, the outside program that MELTENOR (015) runs as
' "ROEX3_CALRELIN.exe -i ##.in -o ##.out" to fit a roex(p,r) auditory filter to notched-noise
' thresholds. It reads the MELTENOR input file, fits by least squares
'   threshold = K + 10 log10( N0 fc [ integral of Wl over the lower noise band
'                                     + integral of Wu over the upper noise band ] / W(signal) )
' with W(g) = (1 - r)(1 + p g) exp(-p g) + r on each side (pl below, pu above the centre), the
' filter centre free to move by up to the allowed change in cf for each notch (off-frequency
' listening), the noise weighted by the ELC table (outer and middle ear, dB re 1 kHz) when the
' correction is "elc", and writes ##.out: line 4 holds "pl= .. pu= .. r(dB)= .. K(dB)= .. ERB(Hz)= ..".
' r is reported as 20 log10(r), the amplitude convention MELTENOR reads it back with.
Imports System.Globalization
Imports System.IO

Module Roex
    Private ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture
    Private N0, Fc, Bw, CfChange, LowLimit, HighLimit As Double
    Private Dfl(), Dfu(), Thr() As Double
    Private ElcF(), ElcDb() As Double
    Private UseElc As Boolean

    Function Main(ByVal args() As String) As Integer
        Dim InFile As String = "", OutFile As String = ""
        For i As Integer = 0 To args.Length - 2
            If args(i) = "-i" Then InFile = args(i + 1)
            If args(i) = "-o" Then OutFile = args(i + 1)
        Next
        If InFile = "" OrElse OutFile = "" Then
            Console.Error.WriteLine("usage: ROEX3_CALRELIN -i input.in -o output.out")
            Return 2
        End If
        Try
            Dim Lines As New List(Of String)
            For Each L As String In File.ReadAllLines(InFile)
                If L.Trim() <> "" Then Lines.Add(L.Trim())
            Next
            Dim Head() As String = Fields(Lines(1)), Levels() As String = Fields(Lines(2)), Starts() As String = Fields(Lines(3))
            Dim N As Integer = CInt(Head(0)), MaxIterations As Integer = CInt(Num(Head(2)))
            N0 = Num(Levels(0)) : Fc = Num(Levels(1)) : Bw = Num(Levels(2)) : UseElc = Levels(3) = "elc"
            CfChange = Num(Starts(3)) : LowLimit = Num(Starts(4)) : HighLimit = Num(Starts(5))
            Dim T() As String = Fields(Lines(4)), P() As String = Fields(Lines(5))
            ReDim Dfl(N - 1), Dfu(N - 1), Thr(N - 1)
            For i As Integer = 0 To N - 1
                Thr(i) = Num(T(i)) : Dfl(i) = Num(P(2 * i)) : Dfu(i) = Num(P(2 * i + 1))
            Next
            If UseElc Then ReadElc(Path.Combine(Path.GetDirectoryName(Path.GetFullPath(InFile)), "ELC"))

            ' Coordinate descent with a golden-section search on each parameter in turn.
            Dim X() As Double = {Num(Starts(0)), Num(Starts(1)), Num(Starts(2))}
            Dim Lo() As Double = {1, 1, -120}, Hi() As Double = {200, 200, -0.1}
            For k As Integer = 0 To 2
                X(k) = Math.Max(Lo(k), Math.Min(Hi(k), X(k)))
            Next
            Dim Err As Double = Rms(X), Iterations As Integer = 0
            Do While Iterations < Math.Max(1, MaxIterations)
                Iterations += 1
                Dim Before As Double = Err
                For k As Integer = 0 To 2
                    X(k) = Golden(X, k, Lo(k), Hi(k))
                Next
                Err = Rms(X)
                If Before - Err < 0.00001 Then Exit Do
            Loop
            Dim KdB As Double = Offset(X)
            Dim R As Double = Math.Pow(10, X(2) / 20)
            Dim Erb As Double = Fc * (Area(X(0), R, LowLimit) + Area(X(1), R, HighLimit))

            Dim Out As New List(Of String)
            Out.Add("ROEX(p,r) fit of " & Path.GetFileName(InFile) & " (ROEX3_CALRELIN stand-in)")
            Out.Add(Lines(Lines.Count - 2) & ", " & Lines(Lines.Count - 1) & ", CF " & F(Fc) & " Hz, N0 " & F(N0) & " dB, bandwidth " & F(Bw) & ", correction " & Levels(3))
            Out.Add("-------------------------")
            Out.Add("Fitted: pl= " & F(X(0)) & " pu= " & F(X(1)) & " r(dB)= " & F(X(2)) & " K(dB)= " & F(KdB) & " ERB(Hz)= " & F(Erb))
            Out.Add("RMS error (dB)= " & F(Err) & " iterations= " & Iterations)
            Out.Add("dfl dfu threshold fitted")
            For i As Integer = 0 To N - 1
                Out.Add(F(Dfl(i)) & " " & F(Dfu(i)) & " " & F(Thr(i)) & " " & F(KdB + Predict(X, i)))
            Next
            File.WriteAllLines(OutFile, Out)
            Return 0
        Catch ex As Exception
            Console.Error.WriteLine("ROEX3_CALRELIN: " & ex.Message)
            Return 1
        End Try
    End Function

    Private Function Fields(ByVal Line As String) As String()
        Return Line.Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    Private Function Num(ByVal S As String) As Double
        Return Double.Parse(S, NumberStyles.Float, Inv)
    End Function

    Private Function F(ByVal V As Double) As String
        Return V.ToString("0.####", Inv)
    End Function

    ' ELC file: one "frequency dB" pair per line, ascending frequency.
    Private Sub ReadElc(ByVal FileName As String)
        Dim Fs As New List(Of Double), Ds As New List(Of Double)
        For Each L As String In File.ReadAllLines(FileName)
            Dim P() As String = Fields(L)
            If P.Length >= 2 Then Fs.Add(Num(P(0))) : Ds.Add(Num(P(1)))
        Next
        ElcF = Fs.ToArray() : ElcDb = Ds.ToArray()
    End Sub

    ' Outer and middle ear correction in dB at frequency Hz, linear in log frequency.
    Private Function Elc(ByVal Hz As Double) As Double
        If Hz <= ElcF(0) Then Return ElcDb(0)
        For i As Integer = 1 To ElcF.Length - 1
            If Hz <= ElcF(i) Then
                Dim A As Double = Math.Log(Hz / ElcF(i - 1)) / Math.Log(ElcF(i) / ElcF(i - 1))
                Return ElcDb(i - 1) + A * (ElcDb(i) - ElcDb(i - 1))
            End If
        Next
        Return ElcDb(ElcDb.Length - 1)
    End Function

    Private Function W(ByVal P As Double, ByVal R As Double, ByVal G As Double) As Double
        Return (1 - R) * (1 + P * G) * Math.Exp(-P * G) + R
    End Function

    ' Integral of W from g = 0 to Limit.
    Private Function Area(ByVal P As Double, ByVal R As Double, ByVal Limit As Double) As Double
        Return (1 - R) * (2 / P - (2 + P * Limit) / P * Math.Exp(-P * Limit)) + R * Limit
    End Function

    ' Noise power passed by a filter centred at Centre from the band Hz1..Hz2 (Simpson's rule),
    ' relative to N0, with the ELC weighting re the signal frequency.
    Private Function Band(ByVal X() As Double, ByVal R As Double, ByVal Centre As Double, ByVal Hz1 As Double, ByVal Hz2 As Double) As Double
        Hz1 = Math.Max(Hz1, Centre * (1 - LowLimit)) : Hz2 = Math.Min(Hz2, Centre * (1 + HighLimit))
        If Hz2 <= Hz1 Then Return 0
        Const Steps As Integer = 64
        Dim H As Double = (Hz2 - Hz1) / Steps, Sum As Double = 0
        For j As Integer = 0 To Steps
            Dim Hz As Double = Hz1 + j * H
            Dim G As Double = Math.Abs(Hz - Centre) / Centre
            Dim V As Double = W(If(Hz < Centre, X(0), X(1)), R, G)
            If UseElc Then V *= Math.Pow(10, -(Elc(Hz) - Elc(Fc)) / 10)
            Sum += V * If(j = 0 OrElse j = Steps, 1, If(j Mod 2 = 1, 4, 2))
        Next
        Return Sum * H / 3
    End Function

    ' Threshold less K for notch i: the best filter centre within the allowed change in cf.
    Private Function Predict(ByVal X() As Double, ByVal i As Integer) As Double
        Dim R As Double = Math.Pow(10, X(2) / 20), Best As Double = Double.MaxValue
        For s As Integer = -5 To 5
            Dim Centre As Double = Fc * (1 + CfChange * s / 5)
            Dim Noise As Double = Band(X, R, Centre, Fc * (1 - Dfl(i) - Bw), Fc * (1 - Dfl(i))) + Band(X, R, Centre, Fc * (1 + Dfu(i)), Fc * (1 + Dfu(i) + Bw))
            Dim Signal As Double = W(If(Fc < Centre, X(0), X(1)), R, Math.Abs(Fc - Centre) / Centre)
            If Noise > 0 Then Best = Math.Min(Best, N0 + 10 * Math.Log10(Noise / Signal))
        Next
        Return Best
    End Function

    ' K that fits best for given pl, pu, r: the mean difference.
    Private Function Offset(ByVal X() As Double) As Double
        Dim Sum As Double = 0
        For i As Integer = 0 To Thr.Length - 1
            Sum += Thr(i) - Predict(X, i)
        Next
        Return Sum / Thr.Length
    End Function

    Private Function Rms(ByVal X() As Double) As Double
        Dim K As Double = Offset(X), Sum As Double = 0
        For i As Integer = 0 To Thr.Length - 1
            Sum += (Thr(i) - K - Predict(X, i)) ^ 2
        Next
        Return Math.Sqrt(Sum / Thr.Length)
    End Function

    Private Function Golden(ByVal X() As Double, ByVal k As Integer, ByVal A As Double, ByVal B As Double) As Double
        Dim Ratio As Double = (Math.Sqrt(5) - 1) / 2, Y() As Double = CType(X.Clone(), Double())
        Dim C As Double = B - Ratio * (B - A), D As Double = A + Ratio * (B - A)
        Y(k) = C : Dim F1 As Double = Rms(Y)
        Y(k) = D : Dim F2 As Double = Rms(Y)
        For n As Integer = 1 To 30
            If F1 < F2 Then
                B = D : D = C : F2 = F1 : C = B - Ratio * (B - A) : Y(k) = C : F1 = Rms(Y)
            Else
                A = C : C = D : F1 = F2 : D = A + Ratio * (B - A) : Y(k) = D : F2 = Rms(Y)
            End If
        Next
        Y(k) = X(k)
        If Rms(Y) <= Math.Min(F1, F2) Then Return X(k)
        Return (A + B) / 2
    End Function
End Module
