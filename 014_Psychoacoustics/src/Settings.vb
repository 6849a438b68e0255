Imports System.IO
Imports System.Runtime.InteropServices
Imports Psychoacoustics.PSYCHOACOUSTICS_Main
Public Class Settings

    ''' <summary>
    ''' Restores the saved voltage and dB SPL from the application folder and makes sure a headphone
    ''' response has been chosen.
    ''' </summary>
    Private Sub Settings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'it is a must in order the STOP button not to run 
        SettingsPresent = True
        Directory.SetCurrentDirectory(ApplicationRootDirectory)
        If File.Exists(Directory.GetCurrentDirectory + "\voltage.txt") Then
            Dim JustReadVoltage As String = File.ReadAllText(Directory.GetCurrentDirectory + "\voltage.txt")
            Voltage = CDbl(JustReadVoltage)
            Me.VoltageTextBox.Text = Convert.ToString(Voltage)
        End If

        If File.Exists(Directory.GetCurrentDirectory + "\Headphones.txt") Then
            Dim JustReadHeadphonesEmits As String = File.ReadAllText(Directory.GetCurrentDirectory + "\Headphones.txt")
            HeadphonesEmits = CDbl(JustReadHeadphonesEmits)
            Me.HeadphonesEmitsTextBox.Text = Convert.ToString(HeadphonesEmits)
        End If

        Me.HeadphonesEmitsTextBox.ReadOnly = True
        Me.VoltageTextBox.ReadOnly = True
        SettingsPresent = True
        ' The window is drawn before the prompt below can block.
        Me.Show()
        Me.Refresh()

        Dim HeadPhonesFileName As String
        Dim TempIndex As Integer = 1
        Dim TempArray(35) As String
        '1.  headphones name
        HeadPhonesFileName = ApplicationRootDirectory + "\HeadphonesNameFile.txt"

        If File.Exists(HeadPhonesFileName) Then

            HeadphonesName = File.ReadAllText(HeadPhonesFileName)
            File.ReadAllText(ApplicationRootDirectory + "\HeadphonesNameFile.txt")
        Else
            Dim temp As Object
            CalibrateTexbox.Enabled = False
            ' MsgBoxResult.Ok is 1. Any other result opens the file picker; OK loads Flat.txt.
            temp = MsgBox("Choose the headphones you will be using." + vbNewLine + "FLAT frequency response will be chosen as default.")
            ' if clicked button was not OK
            If temp <> "1" Then
                HeadphonesButton.PerformClick()
            Else
                Dim HeadphonesFilePath As Object
                HeadphonesFilePath = PSYCHOACOUSTICS_Main.ApplicationRootDirectory & "\Headphones\Flat.txt"
                ReadHeadpronesCharacteristicFile(HeadphonesFilePath)
                CalibrateTexbox.Enabled = True
            End If


        End If
    End Sub

    ''' <summary>
    ''' Opens the Calibration window, starts the system mixer, and saves the current voltage and
    ''' level for the next Load.
    ''' </summary>
    Public Sub CalibrateTexbox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CalibrateTexbox.Click
        Dim NewCalibrationWindow As New Calibration

        NewCalibrationWindow.Show()
        Hide()
        Dim ExtraFunctions As New DalroLix
        Dim Noise As New NoiseGeneration
        Dim PI As Double = 2 * Math.PI


        Dim mixerProcessInfo As System.Diagnostics.ProcessStartInfo = New System.Diagnostics.ProcessStartInfo(SystemMixer)
        mixerProcessInfo.FileName = SystemMixer
        PSYCHOACOUSTICS_Main.MixerProcess = System.Diagnostics.Process.Start(mixerProcessInfo)
        ' checking if any device is present
        If MixerControl.mixerGetNumDevs() > 0 Then
            MixerNumber = 0
            PSYCHOACOUSTICS_Main.MixerPresent = True
        Else 'if none
            MsgBox("It seems that there is no sound card in this computer.  " + vbNewLine + "Application will be terminated")
            ' Application.Exit returns here, so the lines below still run; only MixerPresent
            ' guards the mixer setup.
            Application.Exit()
        End If
        If PSYCHOACOUSTICS_Main.MixerPresent = True Then
            Dim CalibrationHelp As New GetMixerReady
            CalibrationHelp.SetMixerForCalibration()
        End If

        ' The array has two elements, so an empty second line is written after the value.
        Dim test(1) As String
        test(0) = Voltage
        File.WriteAllLines(Psychoacoustics.PSYCHOACOUSTICS_Main.ApplicationRootDirectory + "\voltage.txt", test)
        Me.VoltageTextBox.Text = Convert.ToString(Voltage)
        test(0) = HeadphonesEmits
        File.WriteAllLines(Psychoacoustics.PSYCHOACOUSTICS_Main.ApplicationRootDirectory + "\Headphones.txt", test)
        Me.HeadphonesEmitsTextBox.Text = Convert.ToString(HeadphonesEmits)


    End Sub

    ''' <summary>
    ''' The box is editable only while the pointer is over it.
    ''' </summary>
    Private Sub HeadphonesEmitsTextBox_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HeadphonesEmitsTextBox.MouseHover
        Me.HeadphonesEmitsTextBox.ReadOnly = False
    End Sub

    Private Sub HeadphonesEmitsTextBox_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HeadphonesEmitsTextBox.MouseLeave
        Me.HeadphonesEmitsTextBox.ReadOnly = True
        Try
            ' The value is stored only after the sign check; a negative number is refused and the
            ' box cleared. Text that does not parse leaves the previous value.
            If System.Convert.ToDouble(Me.HeadphonesEmitsTextBox.Text) < 0 Then
                Me.HeadphonesEmitsTextBox.Text = ""
                MsgBox("Number >0 expected!", MsgBoxStyle.OkOnly, "FreqSel warning message")
            Else
                HeadphonesEmits = System.Convert.ToDouble(Me.HeadphonesEmitsTextBox.Text)
            End If
        Catch
            Me.HeadphonesEmitsTextBox.Text = ""
        End Try
    End Sub

    Private Sub VoltageTextBox_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VoltageTextBox.MouseHover
        Me.VoltageTextBox.ReadOnly = False
    End Sub

    Private Sub VoltageTextBox_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VoltageTextBox.MouseLeave
        Me.VoltageTextBox.ReadOnly = True
        Try
            ' The value is stored only after the sign check; a negative number is refused and the
            ' box cleared. Text that does not parse leaves the previous value.
            If System.Convert.ToDouble(Me.VoltageTextBox.Text) < 0 Then
                Me.VoltageTextBox.Text = ""
                MsgBox("Number >0 expected!", MsgBoxStyle.OkOnly, "FreqSel warning message")
            Else
                Voltage = System.Convert.ToDouble(Me.VoltageTextBox.Text)
            End If
        Catch
            Me.VoltageTextBox.Text = ""
        End Try
    End Sub

    Private Sub HeadphonesButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HeadphonesButton.Click
        Directory.SetCurrentDirectory(ApplicationRootDirectory)
        If Not Directory.Exists("Headphones") Then
            Directory.CreateDirectory("Headphones")
        End If
        Directory.SetCurrentDirectory("Headphones")
        Dim MyOpenFileDialog As New OpenFileDialog
        Dim MyStartDir As String
        MyStartDir = System.IO.Directory.GetCurrentDirectory()
        MyOpenFileDialog.Filter = "Filter Files|*.txt"
        MyOpenFileDialog.Title = "Select an Input File to Load"
        MyOpenFileDialog.InitialDirectory = MyStartDir
        If MyOpenFileDialog.ShowDialog() = DialogResult.OK Then
            ReadHeadpronesCharacteristicFile(MyOpenFileDialog.FileName)
            PSYCHOACOUSTICS_Main.Text = "PSYCHOACOUSTICS (" + HeadphonesName + ")"
        End If
    End Sub
    ''' <summary>
    ''' Reads a headphone response file with a frequency and a dB level per line. Turns the levels
    ''' into corrections, saves the points, interpolates them onto N bins, and saves the FIR
    ''' coefficients and the headphone name.
    ''' </summary>
    Public Sub ReadHeadpronesCharacteristicFile(ByVal Filename As Object)
        Dim TextFromFile(200) As String
        Dim TextLine As String
        Dim TokensList10(100) As Double
        Dim AmpLevels10(100) As Double
        Dim frdResponseData() As Double
        Dim hz(200) As Double
        Dim TempResponse(200) As Double
        Dim i As Integer
        Dim j As Integer
        Dim SecondOccurence As Integer = 0
        Dim FileText As String
        Dim CurrentLine As Object
        Dim LineIndex As Integer
        Dim hzRect() As Double
        Dim tsRectSpacing() As Double
        Dim HEADPHONESbinFILE As String
        Try ' that for protecting from incorrect textfile format


            TextLine = ""
            j = 1
            FileText = My.Computer.FileSystem.ReadAllText(Filename)
            j = 1
            ' Every character below code 32 ends a line, so tabs split lines too and runs of
            ' breaks give no empty lines. Text after the last control character is stored after
            ' the loop, so the last line needs no line break.
            For i = 0 To FileText.Length - 1
                If AscW(FileText.Chars(i)) >= 32 Then
                    TextLine = TextLine & FileText.Chars(i)
                ElseIf TextLine <> "" Then
                    ' TextFromFile is 1-based and holds at most 200 lines; a longer file throws
                    ' and ends in the format message.
                    TextFromFile(j) = TextLine
                    j = j + 1
                    TextLine = ""
                End If
            Next
            If TextLine <> "" Then TextFromFile(j) = TextLine : j = j + 1

            ' Trim so that Length - 1 equals the number of stored lines.
            ReDim Preserve TextFromFile(0 To j - 1)

            ' Lines starting with % are a header; i stops at the first data line.
            For i = 1 To TextFromFile.Length() - 1
                CurrentLine = TextFromFile(i)
                If CurrentLine(0) = "%" Then
                Else
                    Exit For
                End If
            Next


            ' Data lines run from i to j-1, so j-i slots hold them and index 0 is left unused.
            ReDim TokensList10(0 To j - i)
            ReDim AmpLevels10(0 To j - i)

            ' for each line taken from file
            Dim K As Integer = 1

            For LineIndex = i To TextFromFile.Length() - 1

                ' Repeated spaces give empty tokens, which are skipped. The first value is the
                ' frequency, the next is the level in dB, and any further tokens are ignored.
                Dim TokensArray() As Object = Split(TextFromFile(LineIndex), " ")
                j = 0
                For i = 0 To TokensArray.Length() - 1

                    If TokensArray(i) <> "" Then
                        j = j + 1
                        TokensList10(K) = Convert.ToDouble(TokensArray(i))
                        SecondOccurence = i
                        Exit For

                    End If
                Next
                For i = SecondOccurence + 1 To TokensArray.Length() - 1
                    If TokensArray(i) <> "" Then
                        j = j + 1
                        AmpLevels10(K) = Convert.ToDouble(TokensArray(i))
                        SecondOccurence = i
                        Exit For

                    End If
                Next
                K = K + 1
            Next

            ReDim frdResponseData(0 To AmpLevels10.Length() - 1)
            ReDim hz(0 To AmpLevels10.Length() - 1)
            ReDim TempResponse(0 To AmpLevels10.Length() - 1)

            ' find the starting point in output data
            For i = 1 To TokensList10.Length() - 1
                ' The file must list exactly 1000 Hz; otherwise i runs past the end,
                ' AmpLevels10(i) throws, and the format message is shown.
                If TokensList10(i) = 1000 Then
                    Exit For
                End If
            Next
            Dim amplTemp As Double = AmpLevels10(i)
            Dim TempValuesToPutIntoTextBox(0 To AmpLevels10.Length()) As Double
            'invert response towards  0, 1000Hz amplitude will be the most important
            For i = 1 To AmpLevels10.Length() - 1
                ' Levels become corrections relative to 1000 Hz: with 100 dB there and 103 dB at
                ' 4000 Hz, 4000 Hz gets -3 and 1000 Hz gets 0.
                TempValuesToPutIntoTextBox(i) = (AmpLevels10(i) - amplTemp) * (-1)
                frdResponseData(i) = TempValuesToPutIntoTextBox(i)
                hz(i) = TokensList10(i)
                TempResponse(i) = TempValuesToPutIntoTextBox(i)
            Next

            ' If the first frequency is above 90 Hz, two points 40 Hz and 20 Hz below it get its
            ' correction. For example, 125 Hz adds 85 and 105 Hz, and every later entry shifts up
            ' by two.
            If TokensList10(1) > 90 Then
                'The first step is adding 2 elements to the arrays
                ReDim Preserve hz(0 To AmpLevels10.Length() + 1)
                ReDim Preserve TempResponse(0 To AmpLevels10.Length() + 1)
                hz(1) = TokensList10(1) - 40
                TempResponse(1) = frdResponseData(1)
                hz(2) = TokensList10(1) - 20
                TempResponse(2) = frdResponseData(1)
                For K = 1 To AmpLevels10.Length() - 1
                    hz(2 + K) = TokensList10(K)
                    TempResponse(2 + K) = frdResponseData(K)
                Next

            End If
            ' If the last frequency is under 12000 Hz, points 1000 and 2000 Hz above it get the
            ' last correction. For example, 8000 Hz adds 9000 and 10000 Hz.
            If TokensList10(TokensList10.Length - 1) < 12000 Then
                'The first step is adding 2 elements to the arrays
                ReDim Preserve hz(0 To hz.Length() + 1)
                ReDim Preserve TempResponse(0 To TempResponse.Length() + 1)
                hz(hz.Length() - 2) = TokensList10(AmpLevels10.Length - 1) + 1000
                TempResponse(TempResponse.Length() - 2) = frdResponseData(AmpLevels10.Length() - 1)
                hz(hz.Length() - 1) = TokensList10(AmpLevels10.Length() - 1) + 2000
                TempResponse(TempResponse.Length() - 1) = frdResponseData(AmpLevels10.Length() - 1)
            End If

            ' Saved before TempResponse(0) is filled in below.
            HEADPHONESbinFILE = ApplicationRootDirectory + "\HeadPhonesFreqChar.bin"
            ExtraFunctions.SaveBin2D(HEADPHONESbinFILE, hz, TempResponse)

            ' interpolation

            Dim N As Object = 2048

            ReDim hzRect(0 To N)
            ReDim tsRectSpacing(0 To N)
            ' Bins are spaced at half the sampling rate divided by N. At 48000 Hz that is
            ' 24000/2048, about 11.72 Hz.
            Dim spacing As Double = (SamplingRate / 2) / N

            ' hz(0) is 0 Hz, so this keeps the curve flat from 0 Hz up to the first point.
            TempResponse(0) = TempResponse(1)

            For K = 1 To N
                Dim freq As Double = K * spacing
                For i = 0 To hz.Length - 2
                    If freq >= hz(i) And freq < hz(i + 1) Then

                        Dim slope As Double = (TempResponse(i + 1) - TempResponse(i)) / (hz(i + 1) - hz(i))
                        hzRect(K) = TempResponse(i) + slope * (freq - hz(i))

                    End If
                Next
                ' After the inner loop i is the last index, so frequencies above the last point
                ' keep its correction.
                If freq > hz(i) Then
                    hzRect(K) = TempResponse(i)
                End If
                tsRectSpacing(K) = freq
            Next

            ' Relative path, so the file lands in the current directory at this point.
            ExtraFunctions.SaveBin2D("zzzz.bin", tsRectSpacing, hzRect)

            Dim FIRcoef As Double() = FilterCoefficientCalculations(N, hzRect, SamplingRate) ' Call FIR Filter Coefficients Calculation Function
            i = 0
            ' i ends at the last backslash (or this host's folder separator). The Substring drops the
            ' last four characters, so "HDA200.txt" gives "HDA200".
            For K = 0 To Filename.Length() - 1
                If Filename(K) = "\" Or Filename(K) = Path.DirectorySeparatorChar Then
                    i = K
                End If
            Next
            HeadphonesName = Filename.Substring(i + 1, (Filename.ToLower.Length() - i - 5))
            Dim HeadPhonesFileName1 As String = ApplicationRootDirectory + "\HeadphonesNameFile.txt"
            ' With this file present, the next Load skips the headphone prompt.
            File.WriteAllText(HeadPhonesFileName1, HeadphonesName)
            ExtraFunctions.SaveBin(ApplicationRootDirectory + "\HeadphonesCoefficients.bin", FIRcoef)
        Catch ex As Exception
            MsgBox("Headphones frequency characteristic file you have chosen" + vbNewLine + _
                   "is in an incorrect format." + vbNewLine + "Have a look on Sennheiser HDA200.txt file as an example.")
        End Try
        ' Runs after failures too, since the Catch does not rethrow.
        Directory.SetCurrentDirectory(ApplicationRootDirectory)
    End Sub

    ''' <summary>
    ''' Turns N dB amplitudes (indexes 1..N; index 0 is ignored) into N windowed FIR coefficients
    ''' returned at indexes 1..N.
    ''' </summary>
    Public Function FilterCoefficientCalculations(ByVal NumberOfCoefficients As Integer, ByVal LogAmplitudes1() As Double, ByVal SamplingRate As Double) As Double()
        Dim CurrentAmplitudes(NumberOfCoefficients) As Double    'in what follows, the array is filled with linear amplitudes
        Dim DoubleSidedRealPart(2 * NumberOfCoefficients - 1) As Double
        Dim DoubleSidedImagPart(2 * NumberOfCoefficients - 1) As Double
        Dim DoubleSidedComplexSpectrum(4 * NumberOfCoefficients - 2) As Double
        Dim doubleSidedSig(2 * NumberOfCoefficients) As Double
        Dim RealArgument(NumberOfCoefficients) As Double
        Dim RealPartOf(NumberOfCoefficients) As Double
        Dim ImaginaryPartOf(NumberOfCoefficients) As Double
        Dim RealPartPF(NumberOfCoefficients - 1) As Double
        Dim ImaginaryPartPF(NumberOfCoefficients - 1) As Double
        Dim FinalCoefficients(NumberOfCoefficients) As Double


        Dim i As Integer

        '  This procedure converts logAMPLITUDES arguments into linear ones filling the array with them
        '  after this file dealign with amplitudes, the array is filled with linear amplitudes

        For i = 1 To NumberOfCoefficients
            ' dB to linear, e.g. +6 dB gives about 2.0.
            CurrentAmplitudes(i) = 10 ^ (LogAmplitudes1(i) / 20)
        Next

        ' greated array: DFT of first N/2 taken values and the same from zero padded lower part of LP filter
        Dim Delay As Double
        ' the common part of all the angle arguments in the formula.
        ' Calculating Cos and Sin value of the same angle argument at 
        '           the beginning in a FFT spectra = 1
        ' according to what I have learnt from Bag Of Tricks:   
        Delay = 0.5 * NumberOfCoefficients
        For i = 0 To NumberOfCoefficients
            ' This angle reduces to pi*i/2 for any N, e.g. pi/2 at bin 1.
            RealArgument(i) = Delay * Math.PI * i / NumberOfCoefficients
        Next i

        For i = 1 To NumberOfCoefficients
            RealPartOf(i) = CurrentAmplitudes(i) * Math.Cos(RealArgument(i))
            ImaginaryPartOf(i) = CurrentAmplitudes(i) * Math.Sin(RealArgument(i)) * (-1)

        Next
        ' Bins N+1 to 2N-1 take the conjugates of bins N down to 2, so the full spectrum is
        ' conjugate-symmetric.
        For i = 1 To NumberOfCoefficients - 1
            RealPartPF(i) = RealPartOf(NumberOfCoefficients - i + 1)
            ImaginaryPartPF(i) = ImaginaryPartOf(NumberOfCoefficients - i + 1) * (-1)
        Next

        For i = 1 To NumberOfCoefficients
            DoubleSidedRealPart(i) = RealPartOf(i)
            DoubleSidedImagPart(i) = ImaginaryPartOf(i)
        Next
        'the second half of the result of DFT of the shapening filter IS NOW CONJUGATE COMPLEX ONE
        For i = 1 + NumberOfCoefficients To 2 * NumberOfCoefficients - 1
            DoubleSidedRealPart(i) = RealPartPF(i - NumberOfCoefficients)
            DoubleSidedImagPart(i) = ImaginaryPartPF(i - NumberOfCoefficients)
        Next
        ' Real parts go to indexes 1..2N-1 and imaginary parts to 2N..4N-2 of one array; index 0
        ' stays 0.
        For i = 1 To 2 * NumberOfCoefficients - 1
            DoubleSidedComplexSpectrum(i) = DoubleSidedRealPart(i)
        Next
        For i = 2 * NumberOfCoefficients To 4 * NumberOfCoefficients - 2
            DoubleSidedComplexSpectrum(i) = DoubleSidedImagPart(i - 2 * (NumberOfCoefficients) + 1)
        Next

        doubleSidedSig = ExtraFunctions.iDFT(DoubleSidedComplexSpectrum)
        'Now the time is to window the filter
        For i = 1 To NumberOfCoefficients
            ' Only the first N iDFT outputs are kept, weighted by 0.5*(1-cos(2*pi*(i-1)/(N-1))). With
            ' N = 2048 the weight peaks near i = 1024.5 and is 0 at i = 1 and i = 2048. Element 0 of the
            ' result stays 0.
            FinalCoefficients(i) = doubleSidedSig(i) * 0.5 * (1 - Math.Cos(2 * Math.PI * (i - 1) / (NumberOfCoefficients - 1)))
        Next
        Return FinalCoefficients
    End Function

End Class
