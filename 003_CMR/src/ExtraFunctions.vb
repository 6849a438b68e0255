Imports System.IO
Imports System.Math

''' <summary>
''' Headphone correction and filtering of the CMR program: this program's copy of 017's ExtraFunctions
''' (InitialChoice's names pointed at CMR), holding only the members that CMR calls.
''' </summary>
Public Class ExtraFunctions
    Inherits System.Windows.Forms.Form

    Public Function HeadPhoneToneCorrection(ByVal FREQ As Double) As Double
        Dim Correction As Double
        Dim FileData(), f(), PM() As Double
        FileData = LoadBinWhole(CMR.TempDirectory & "\" & "HeadPhonesFreqChar.bin")
        ' The file holds (frequency, level) pairs from FileData(1) on, as LoadBinWhole leaves
        ' index 0 empty; it needs an even count of values and ascending frequencies. f(0) and
        ' PM(0) stay 0.
        ReDim f((FileData.Length - 1) / 2) ' FREQUENCY
        ReDim PM((FileData.Length - 1) / 2)

        Dim i, j As Integer
        j = 0
        For i = 1 To FileData.Length - 1 Step 2
            j = j + 1
            f(j) = FileData(i)
            PM(j) = FileData(i + 1)
        Next i

        ' Frequencies outside the table take the nearest end value, with no extrapolation.
        If (FREQ < f(1)) Then
            Correction = PM(1)

            Console.WriteLine("Level Correction = " & Correction)
        Else
            If (FREQ > f(f.Length - 1)) Then
                Correction = PM(PM.Length - 1)
                Console.WriteLine("Level Correction = " & Correction)
            Else
                For i = 1 To (f.Length - 1)
                    If ((FREQ > f(i - 1)) And (FREQ <= f(i))) Then
                        ' Linear interpolation: points 1000 -> 2 and 2000 -> 4 give 3 at 1500. If
                        ' no interval matches, Correction stays 0.
                        Correction = PM(i - 1) + (((FREQ - f(i - 1)) * (PM(i) - PM(i - 1))) / (f(i) - f(i - 1)))
                        Console.WriteLine("Level Correction = " & Correction)
                    End If
                Next
            End If

        End If

        Return Correction

    End Function

    Public Function Filtering(ByVal sig() As Double, ByVal Coeffs() As Double) As Double()

        Dim signal(sig.Length - 1) As Double
        ' The signal is copied Coeffs.Length - 1 places in, so the zero padding in front stands
        ' for samples before the start.
        Dim Convolution(sig.Length - 1 + (Coeffs.Length - 1)) As Double
        Dim i, j As Integer

        For i = 1 To sig.Length - 1
            Convolution(i + (Coeffs.Length - 1)) = sig(i)
        Next i

        For i = 1 To sig.Length - 1
            For j = 1 To Coeffs.Length - 1

                ' signal(i) = sum over j = 1..Coeffs.Length - 1 of sig(i - j) * Coeffs(j); only
                ' earlier samples are used and Coeffs(0) is never read.
                signal(i) = signal(i) + Convolution(-j + i + (Coeffs.Length - 1)) * Coeffs(j)
             Next j

        Next i

        Return signal
    End Function

    Public Function LoadBinWhole(ByVal filename As String) As Double()


        Dim fs As FileStream
        fs = New FileStream(filename, FileMode.Open)
        Dim br As BinaryReader = New BinaryReader(fs)

        Dim fffff As FileInfo
        fffff = My.Computer.FileSystem.GetFileInfo(filename)
        ' The Double from "/" is rounded, not truncated, so the file length should be a multiple
        ' of 8; for 12 bytes LND becomes 2 and the second ReadDouble hits the end.
        Dim LND As Integer = fffff.Length / 8

        Console.WriteLine(LND)

        Dim i As Integer

        Dim wav(LND) As Double

        ' Values land at indices 1..LND, little-endian as BinaryReader always reads; this matches
        ' SaveBin, which writes from index 1.
        For i = 1 To LND
            wav(i) = br.ReadDouble
        Next
        br.Close()
        fs.Close()

        Return wav

    End Function

    ''' <summary>
    ''' Writes SSSS as a mono 16-bit wave file, in the layout of NoiseGeneration.SaveSignalToWaveFile with
    ''' one channel (indices 0 to Length - 2). Exists in no file of the first commit; written from its
    ''' callers in SignalGeneration, which keep the modulator in LNN.wav.
    ''' </summary>
    Public Sub SaveSingleChannelSignalToWaveFile(ByVal SSSS() As Double, ByVal filename As String, ByVal SamplingRate As Integer)
        Dim fs As New FileStream(filename, FileMode.Create)
        Dim sr As New BinaryWriter(fs)
        With sr
            .Write("RIFF".ToCharArray)
            .Write((((SSSS.Length - 1) * 2) + 44) - 8)
            .Write("WAVEfmt ".ToCharArray)
            .Write(16)
            .Write(CShort(1)) ' PCM
            .Write(CShort(1)) ' mono
            .Write(SamplingRate)
            .Write(2 * SamplingRate)
            .Write(CShort(2))
            .Write(CShort(16))
            .Write("data".ToCharArray)
            .Write((SSSS.Length - 1) * 2)
            For numb As Integer = 0 To SSSS.Length - 2
                .Write(CShort(32767 * SSSS(numb)))
            Next
        End With
        sr.Close()
        fs.Close()
    End Sub

End Class
