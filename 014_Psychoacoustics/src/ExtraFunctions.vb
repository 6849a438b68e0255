' Shared helpers for a listening-test program. They read a two-column frequency/level text file
' picked in a file dialog, save and load raw binary arrays of doubles, interpolate a level
' correction at a given frequency, design FIR coefficients from a dB magnitude response through an
' inverse DFT and a raised-cosine window, apply such coefficients by direct convolution, and order
' the five stimuli of a run. Arrays are mostly used from index 1: element 0 stays unused, so an
' array declared with upper bound n carries n values. The test-order and result helpers fill
' shared arrays held on PSYCHOACOUSTICS_Main.
Imports System.IO

Public Class ExtraFunctions


    ''' <summary>
    ''' Set once, when the class is first used, so later changes of the process working directory
    ''' (ReadHeadphonesFrequencyCharacteristic makes them) do not alter this value.
    ''' </summary>
    Public Shared ApplicationRootDirectory As String = Directory.GetCurrentDirectory

    Public Shared CurrentDirectory As String = ApplicationRootDirectory
    ''' <summary>
    ''' ReadHeadphonesFrequencyCharacteristic redimensions Frequency and Level to the number of data
    ''' lines it reads, filling them from index 1.
    ''' </summary>
    Public Shared Frequency(100) As Double
    Public Shared Level(100) As Double
    Public Shared SamplingRate As Integer = 48000
    Public Shared NewFrequencyTable(200) As Double
    Public Shared NewLevelTable(200) As Double

    ''' <summary>
    ''' Indices 1 to 48000 hold one second of samples at the default SamplingRate.
    ''' </summary>
    Public Shared MyNoise(48000) As Double


    Public Sub SaveSoundCardName()
        ' //////// Save file function
        Dim FileName As String = PSYCHOACOUSTICS_Main.ApplicationRootDirectory & "\SoundCardFilename.txt"
        ' WriteAllText replaces any earlier file of that name, so only the latest sound card name
        ' is kept.
        File.WriteAllText(FileName, PSYCHOACOUSTICS_Main.SoundCardName)
        ' //////// Save file function
    End Sub

    ''' <summary>
    ''' Lines of the chosen file are collected, leading lines that start with "%" are skipped, and
    ''' each remaining line gives one Frequency/Level pair: its first non-blank space-separated
    ''' token, then the next one.
    ''' </summary>
    Public Function ReadHeadphonesFrequencyCharacteristic() As Double()
        Dim openFileDialog1 As New OpenFileDialog()
        Dim Filters(20) As String
        Dim ReadFrequencies(200) As String
        Dim currentCharacter As String
        Dim FileContents As String = ""
        Dim N As Integer
        Dim pp As Integer
        Dim j As Integer
        Dim counter As Integer
        Dim CurrentLine As Object

        ' Changes the process-wide working directory, and the relative names below resolve against
        ' it; the dialog opens in whichever folder is current afterwards.
        Directory.SetCurrentDirectory(ApplicationRootDirectory)
        If Not Directory.Exists("Headphones") Then
            Directory.SetCurrentDirectory("Avaliable_Filters")
        Else
            Directory.CreateDirectory("Headphones")
            Directory.SetCurrentDirectory("Headphones")
        End If
        Dim FilterDirectory As Object = Directory.GetCurrentDirectory

        openFileDialog1.Filter = "Filter Files|*.txt"
        openFileDialog1.Title = "Select an Input File to Load"
        openFileDialog1.InitialDirectory = FilterDirectory
        If (openFileDialog1.ShowDialog() = DialogResult.OK) Then
            currentCharacter = ""
            N = 1
            FileContents = My.Computer.FileSystem.ReadAllText( _
                openFileDialog1.FileName)
            N = 1
            ' Any character below code 32 ends a line and empty lines are skipped. A line is
            ' stored when a control character follows it, and the last line after the loop, so
            ' the file need not end with a line break.
            For j = 0 To FileContents.Length - 1
                If AscW(FileContents.Chars(j)) >= 32 Then
                    currentCharacter = currentCharacter & FileContents.Chars(j)
                Else
                    If currentCharacter <> "" Then
                        ReadFrequencies(N) = currentCharacter
                        N = N + 1
                        currentCharacter = ""
                    End If
                End If
            Next
            If currentCharacter <> "" Then ReadFrequencies(N) = currentCharacter : N = N + 1
        End If

        ' N is the next free slot, so k stored lines give N = k + 1 and this keeps indices 1..k.
        ' When the dialog is cancelled N is still 0, the array becomes empty, and Frequency and
        ' Level end up empty as well.
        ReDim Preserve ReadFrequencies(N - 1)

        ' pp stops at the first line not starting with "%"; if every line is a comment the loop
        ' runs out and pp ends past the last index.
        For pp = 1 To ReadFrequencies.Length - 1
            CurrentLine = ReadFrequencies(pp)
            Select Case CurrentLine(0)
                Case "%"

                Case Else
                    Exit For
            End Select
        Next
        ' Example: 12 stored lines give N = 13, and with 2 comment lines pp = 3, so the bound is
        ' 10, one slot for each data line at 1..10. ReDim without Preserve clears the earlier
        ' contents.
        ReDim Frequency(N - pp)
        ReDim Level(N - pp)

        counter = 1
        For pp = pp To ReadFrequencies.Length - 1
            Dim Sections() As Object
            Dim FreqCounter As Integer
            ' The split uses single spaces, so runs of spaces leave empty tokens, which are
            ' skipped. A tab is below code 32 and was already taken as a line end, so columns must
            ' be separated by spaces. Example: "  100   -3.5" gives Frequency 100 and Level -3.5.
            Sections = Split(ReadFrequencies(pp), " ")
            FreqCounter = 0
            ' j is left at the frequency token so the level search starts just after it; a line
            ' with no tokens leaves both values at 0.
            For j = 0 To Sections.Length - 1
                If Sections(j) <> "" Then
                    FreqCounter = FreqCounter + 1
                    Frequency(counter) = Convert.ToDouble(Sections(j))
                    Exit For
                End If
            Next j
            For k = j + 1 To Sections.Length - 1
                If Sections(k) <> "" Then
                    FreqCounter = FreqCounter + 1
                    Level(counter) = Convert.ToDouble(Sections(k))
                    Exit For
                End If
            Next
            counter = counter + 1
        Next pp

        For j = 0 To Frequency.Length - 1
        Next j

    End Function


    ''' <summary>
    ''' Writes data(1) onward as 8-byte doubles and skips element 0. LoadBinWhole reads them back
    ''' from index 1, so a round trip keeps the same indices.
    ''' </summary>
    Public Function SaveBin(ByVal filename As String, ByVal data() As Double) As Boolean
        Dim f As New FileStream(filename, FileMode.Create)
        Dim bw As New BinaryWriter(f)
        Dim J As Integer
        For J = 1 To data.Length - 1
            bw.Write(CDbl(data(J)))
        Next
        bw.Close()
        f.Close()
        Return True
    End Function
    ''' <summary>
    ''' Interleaves data1(J), data2(J) pairs into 2 * (data1.Length - 1) doubles; data2 needs at
    ''' least as many elements as data1.
    ''' </summary>
    Public Function SaveBin2D(ByVal filename As String, ByVal data1() As Double, ByVal data2() As Double) As Boolean
        Dim f As New FileStream(filename, FileMode.Create)
        Dim bw As New BinaryWriter(f)
        Dim J As Integer
        For J = 1 To data1.Length - 1
            bw.Write(CDbl(data1(J)))
            bw.Write(CDbl(data2(J)))
        Next
        bw.Close()
        f.Close()
        Return True
    End Function

    ''' <summary>
    ''' Reads the first npts doubles into result(1..npts); a file holding fewer doubles makes
    ''' ReadDouble throw an end-of-stream exception.
    ''' </summary>
    Public Function LoadBin2D(ByVal filename As String, ByVal npts As Integer) As Double()
        Dim f As New FileStream(filename, FileMode.Open)
        Dim k As Integer
        Dim br As New BinaryReader(f)
        Dim fi As System.IO.FileInfo = My.Computer.FileSystem.GetFileInfo(filename)
        Dim n As Integer
        n = CInt(fi.Length / 8)

        Dim result(npts) As Double
        For k = 1 To npts
            result(k) = br.ReadDouble()
        Next
        br.Close()
        f.Close()
        Return result
    End Function
    Public Function LoadBinWhole(ByVal filename As String) As Double()
        Dim f As New FileStream(filename, FileMode.Open)
        Dim k As Integer
        Dim br As New BinaryReader(f)
        Dim fi As System.IO.FileInfo = My.Computer.FileSystem.GetFileInfo(filename)
        Dim n As Integer
        ' One slot per 8-byte double: a 160-byte file gives n = 20 and values at 1..20.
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
    ''' Reloads the binary file on every call, splits its interleaved doubles into a frequency table
    ''' and a level table, clamps below the first or above the last frequency, and otherwise
    ''' interpolates linearly. The frequencies must ascend. Example: pairs (1000, -2) and (2000, 4)
    ''' give -2 + 500 * 6 / 1000 = 1 at 1500.
    ''' </summary>
    Public Function HeadPhoneToneCorrection(ByVal FREQ As Double) As Double
        Dim Tab() As Double = LoadBinWhole(PSYCHOACOUSTICS_Main.ApplicationRootDirectory & "\HeadPhonesFreqChar.bin")
        Dim i As Integer
        Dim j As Integer
        ' Tab holds 2m values at 1..2m, so Tab.Length - 1 = 2m and both tables get upper bound m.
        Dim Fre(CInt((Tab.Length - 1) / 2)), Lev(CInt((Tab.Length - 1) / 2)) As Double
        j = 0
        For i = 1 To Tab.Length - 1 Step 2
            j = j + 1
            Fre(j) = Tab(i)
            Lev(j) = Tab(i + 1)
        Next

        If FREQ < Fre(1) Then
            HeadPhoneToneCorrection = Lev(1)
        ElseIf FREQ > Fre(Fre.Length - 1) Then
            HeadPhoneToneCorrection = Lev(Lev.Length - 1)
        Else
            For i = 1 To Fre.Length - 1
                ' Each interval is (Fre(i-1), Fre(i)]. For i = 1 the lower edge is the unused
                ' Fre(0) = 0, which can only match FREQ = Fre(1), and the formula then reduces to
                ' Lev(1).
                If FREQ > Fre(i - 1) And FREQ <= Fre(i) Then
                    HeadPhoneToneCorrection = Lev(i - 1) + (FREQ - Fre(i - 1)) * (Lev(i) - Lev(i - 1)) / (Fre(i) - Fre(i - 1))
                End If
            Next i
        End If

    End Function

    ''' <summary>
    ''' Input is a magnitude response in dB at indices 1..N. Each value becomes linear and gets
    ''' phase -pi*i/2, since Delay = N/2 makes the argument (N/2)*pi*i/N. The bins are mirrored into
    ''' a conjugate double-sided spectrum of 2N-1 bins, inverted, and the first N time samples are
    ''' Hann-windowed. N must be at least 2, because the window divides by N - 1.
    ''' </summary>
    Public Function FilterCoefficientCalculations(ByVal NumberOfCoefficients As Integer, ByVal LogAmplitudes1() As Double, ByVal SamplingRate As Double) As Double()
        Dim CurrentAmplitudes(NumberOfCoefficients) As Double
        Dim K As Integer = 2 * NumberOfCoefficients + 1
        Dim i As Integer

        Dim MidValueOfAmplitudes(NumberOfCoefficients) As Double
        Dim SumRealArgument As Double

        Dim RealArgument(NumberOfCoefficients) As Double
        Dim DoubleSidedRealPart(2 * NumberOfCoefficients - 1), DoubleSidedImagPart(2 * NumberOfCoefficients - 1) As Double
        Dim DoubleSidedComplexSpectrumReal(4 * NumberOfCoefficients - 2) As Double

        Dim doubleSidedSig(2 * NumberOfCoefficients) As Double
        Dim ReCoeff1(NumberOfCoefficients), ImCoeff1(NumberOfCoefficients) As Double
        Dim FinalCoefficients(NumberOfCoefficients) As Double
        Dim ReCoeff3(NumberOfCoefficients - 1), ImCoeff3(NumberOfCoefficients - 1) As Double


        Dim Delay As Double
        For i = 1 To NumberOfCoefficients
            ' Example: -6 dB gives 10^(-0.3), about 0.501.
            CurrentAmplitudes(i) = 10 ^ (LogAmplitudes1(i) / 20.0#)
        Next i
        Delay = 0.5 * CSng(NumberOfCoefficients)
        For i = 0 To NumberOfCoefficients
            RealArgument(i) = Delay * Math.PI * i / CSng(NumberOfCoefficients)
        Next i

        For i = 1 To NumberOfCoefficients
            ReCoeff1(i) = CurrentAmplitudes(i) * Math.Cos(RealArgument(i))
            ImCoeff1(i) = CurrentAmplitudes(i) * Math.Sin(RealArgument(i)) * -1
        Next i

        ' For N = 4 this takes bins 4, 3, 2, so the double-sided spectrum reads bins 1,2,3,4,4,3,2
        ' with the imaginary sign flipped on the mirrored half.
        For i = 1 To NumberOfCoefficients - 1
            ReCoeff3(i) = ReCoeff1(NumberOfCoefficients - i + 1)
            ImCoeff3(i) = ImCoeff1(NumberOfCoefficients - i + 1) * -1.0
        Next i

        For i = 1 To NumberOfCoefficients
            DoubleSidedRealPart(i) = ReCoeff1(i)
            DoubleSidedImagPart(i) = ImCoeff1(i)
        Next i

        For i = 1 + NumberOfCoefficients To 2 * NumberOfCoefficients - 1
            DoubleSidedRealPart(i) = ReCoeff3(i - NumberOfCoefficients)
            DoubleSidedImagPart(i) = ImCoeff3(i - NumberOfCoefficients)
        Next i

        For i = 1 To 2 * NumberOfCoefficients - 1
            DoubleSidedComplexSpectrumReal(i) = DoubleSidedRealPart(i)
        Next i

        ' Packs the imaginary parts after the real ones at 2N..4N-2, the layout iDFT expects: its
        ' length 4N-1 gives iDFT a size of 2N-1.
        For i = 2 * NumberOfCoefficients To 4 * NumberOfCoefficients - 2
            DoubleSidedComplexSpectrumReal(i) = DoubleSidedImagPart(i - 2 * NumberOfCoefficients + 1)
        Next i

        '  I assume that this is real signal with the symmetric complex spectrum
        doubleSidedSig = iDFT(DoubleSidedComplexSpectrumReal)

        For i = 1 To NumberOfCoefficients
            ' Raised-cosine (Hann) taper over the N samples, zero at i = 1 and i = N and largest
            ' midway.
            FinalCoefficients(i) = doubleSidedSig(i) * 0.5 * (1.0# - Math.Cos(2 * Math.PI * (i - 1) / (NumberOfCoefficients - 1)))
        Next
        Return FinalCoefficients
    End Function

    ''' <summary>
    ''' Direct FIR convolution with output the same length as sig: outs(i) is the sum over k =
    ''' 1..Coeffs.Length-1 of Coeffs(k)*sig(i-k). Samples before sig(1) count as zero through the
    ''' leading zeros of longsig. Example: Coeffs(1) = 1 and the rest 0 give outs(i) = sig(i-1) and
    ''' outs(1) = 0.
    ''' </summary>
    Public Function Filtering(ByVal sig() As Double, ByVal Coeffs() As Double) As Double()
        Dim NumberOfSamples As Integer
        Dim Delay As Integer
        Dim outs(sig.Length - 1) As Double
        Dim longsig(sig.Length - 1 + Coeffs.Length - 1) As Double
        Dim i As Integer
        Dim k As Integer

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
    ''' <summary>
    ''' x holds real parts at 1..N and imaginary parts at N+1..2N, where N = (x.Length - 1) / 2, and
    ''' the result uses the same layout. Index 1 stands for bin or time 0 (hence i-1 and k-1). The
    ''' direct double loop costs N^2 sine/cosine pairs.
    ''' </summary>
    Public Function iDFT(ByVal x() As Double) As Double()
        Dim freq As Double
        Dim M As Integer
        Dim i As Integer
        Dim k As Integer
        Dim N As Integer
        N = ((x.Length - 1) / 2)
        Dim illRe(N), xReal(N), xImag(N), illIm(N) As Double
        Dim prefact As Double
        Dim ReExp As Double
        Dim ImExp As Double
        Dim XXX(2 * N) As Double
        For M = 1 To (N)
            xReal(M) = x(M)
            xImag(M) = x(N + M)
        Next
        ' The 1/N factor normalizes the inverse transform, so a forward DFT without scaling
        ' followed by this one returns the input.
        prefact = 1.0# / CSng(N)
        For i = 1 To N
            For k = 1 To N
                freq = (2 * Math.PI * (i - 1) * (k - 1)) / CSng(N)
                ReExp = Math.Cos(freq)
                ImExp = Math.Sin(freq)
                illRe(i) = illRe(i) + (prefact) * ((xReal(k) * ReExp) - (xImag(k) * ImExp))
                illIm(i) = illIm(i) + (prefact) * ((xReal(k) * ImExp) + (xImag(k) * ReExp))
            Next k
        Next i
        For M = 1 To (N)
            XXX(M) = illRe(M)
            XXX(N + M) = illIm(M)
        Next

        Return XXX
    End Function

    Private Sub SineButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SineButton.Click

    End Sub

    Private Sub NoiseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NoiseButton.Click

    End Sub

    ''' <summary>
    ''' Calls ReadHeadphonesFrequencyCharacteristic first, which opens the file dialog on every
    ''' call. It then clamps and interpolates over NewFrequencyTable/NewLevelTable in the same way
    ''' HeadPhoneToneCorrection does over its binary table.
    ''' </summary>
    Function SINE_HeadPhonesCorrection(ByVal Frequency As Double) As Double
        Dim i As Integer
        ReadHeadphonesFrequencyCharacteristic()
        If Frequency < NewFrequencyTable(1) Then
            SINE_HeadPhonesCorrection = NewLevelTable(1)
        ElseIf Frequency > NewFrequencyTable(NewFrequencyTable.Length - 1) Then
            SINE_HeadPhonesCorrection = NewLevelTable(NewLevelTable.Length - 1)
        Else
            For i = 1 To NewFrequencyTable.Length - 1
                If Frequency > NewFrequencyTable(i - 1) And Frequency <= NewFrequencyTable(i) Then
                    SINE_HeadPhonesCorrection = NewLevelTable(i - 1) + (Frequency - NewFrequencyTable(i - 1)) * (NewLevelTable(i) - NewLevelTable(i - 1)) / (NewFrequencyTable(i) - NewFrequencyTable(i - 1))
                End If
            Next i
        End If

    End Function

    ''' <summary>
    ''' Clears rows 1..5, columns 1..4 of AMDDFinalRes, then puts each AMDepthsPsychometric value in
    ''' column 1, rounded to 4 decimals (0.123456 becomes 0.1235).
    ''' </summary>
    Public Sub MakeZerosResultTable()
        Dim i, j As Integer
        For i = 1 To 5
            For j = 1 To 4
                PSYCHOACOUSTICS_Main.AMDDFinalRes(i, j) = 0.0
            Next
        Next
        For i = 1 To 5
            PSYCHOACOUSTICS_Main.AMDDFinalRes(i, 1) = Math.Round(PSYCHOACOUSTICS_Main.AMDepthsPsychometric(i), 4)
        Next

    End Sub
    ''' <summary>
    ''' Fills SignalsOrder(1..NumberOfPresentations) in blocks of five holding stimuli 1..5.
    ''' OrderOfPresentation 1 writes 5,4,3,2,1 in each block, 2 writes 1,2,3,4,5, and 0 writes a
    ''' fresh random permutation per block. Any other value leaves the newly dimensioned array at
    ''' zeros.
    ''' </summary>
    Public Sub GetSignalsOrder()
        Dim Row As Integer
        Dim Cols As Integer
        Dim SignTable() As Integer
        Dim SignInTable As Integer

        If PSYCHOACOUSTICS_Main.NumberOfPairs = 0 Then
            PSYCHOACOUSTICS_Main.NumberOfPresentations = 25
        Else
            PSYCHOACOUSTICS_Main.NumberOfPresentations = 50
        End If
        ReDim PSYCHOACOUSTICS_Main.SignalsOrder(PSYCHOACOUSTICS_Main.NumberOfPresentations)



        ' // Increasing sequence
        If PSYCHOACOUSTICS_Main.OrderOfPresentation = 1 Then
            ' 25 or 50 presentations give 5 or 10 blocks, and (Row - 1) * 5 + Cols covers every
            ' index from 1 to the end.
            For Row = 1 To PSYCHOACOUSTICS_Main.NumberOfPresentations / 5
                For Cols = 1 To 5
                    PSYCHOACOUSTICS_Main.SignalsOrder((Row - 1) * 5 + Cols) = 6 - Cols
                Next Cols
            Next Row
        End If
        ' // Decreasing sequence
        If PSYCHOACOUSTICS_Main.OrderOfPresentation = 2 Then
            For Row = 1 To PSYCHOACOUSTICS_Main.NumberOfPresentations / 5
                For Cols = 1 To 5
                    PSYCHOACOUSTICS_Main.SignalsOrder((Row - 1) * 5 + Cols) = Cols
                Next Cols
            Next Row
        End If
        ' // Random sequence
        If PSYCHOACOUSTICS_Main.OrderOfPresentation = 0 Then
            For Row = 1 To PSYCHOACOUSTICS_Main.NumberOfPresentations / 5
                ReDim SignTable(5)
                ' 1 + Int(5 * Rnd()) is uniform over 1..5. Each later slot redraws until it
                ' differs from all earlier ones, so the five slots form a permutation; the last
                ' slot needs five draws on average.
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
                    PSYCHOACOUSTICS_Main.SignalsOrder((Row - 1) * 5 + Cols) = SignTable(Cols)
                Next Cols
            Next Row
        End If

    End Sub

    Public Function SavePresentFormAreaOnly(ByVal x As Integer, ByVal y As Integer, ByVal Size As Size, ByVal PathAndFileName As String) As Boolean
        '==================================================================================================================
        ' It saves currently presented form as picture in jpg format, whose left upper corner is at position (x,y) and dimensions are defined by Size
        '==================================================================================================================

        Dim myGraphics As Graphics = Me.CreateGraphics()
        Dim captureBitmap As New Bitmap(Size.Width, Size.Height, Imaging.PixelFormat.Format32bppPArgb)
        Dim captureGraphics As System.Drawing.Graphics = Graphics.FromImage(captureBitmap)
        ' CopyFromScreen copies whatever the screen shows in that rectangle, overlapping windows
        ' included, so x and y are screen coordinates rather than form coordinates.
        captureGraphics.CopyFromScreen(x, y, 0, 0, Size, CopyPixelOperation.SourceCopy)
        captureBitmap.Save(PathAndFileName, System.Drawing.Imaging.ImageFormat.Jpeg)
        captureGraphics.Dispose()
        captureBitmap.Dispose()
        myGraphics.Dispose()
        Return True

    End Function


End Class
