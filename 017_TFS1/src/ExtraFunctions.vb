' Helpers for a listening test that build stimuli and move them between memory and disk: they load
' and save raw double arrays, write 16- and 24-bit stereo WAV files, read 16-bit WAV data, convert
' between RMS values and dB levels, and apply ramps, normalization and FIR filtering. Most array
' helpers skip index 0 and work on elements 1..Length-1, so arrays from LoadBinWhole and the
' stimulus builders line up with them. Stimulus code reads shared settings from InitialChoice and
' TFS1, and InitialChoice.UZero must be set, for example by CalcUZero, before the one-argument
' LevelCalc or AMSinglePieceGeneration use it. AMSinglePieceGeneration makes one filtered, ramped
' and RMS-scaled tone, and the Make_ functions place four such intervals one after another, with
' silent gaps, into one trial buffer.
Imports System.IO
Imports System.Globalization
Imports System.Math
Imports System.Threading

Public Class ExtraFunctions
    ''' <summary>
    ''' Carriage return plus line feed, used to break lines inside message box text.
    ''' </summary>
    Public Const CR As String = vbCr & vbLf
    ''' <summary>
    ''' Filled by TurnOffSystemSounds with one registry value per sound event in slots 1..28; slot 0
    ''' stays unused.
    ''' </summary>
    Public REG(28) As String

    ''' <summary>
    ''' Looks up a level correction for FREQ in a table of (frequency, level) pairs read from disk.
    ''' It clamps to the end values outside the table and interpolates linearly inside it. Example:
    ''' with pairs (1000, 2) and (2000, 4), FREQ 1500 gives 2 + 500*2/1000 = 3. The table must be in
    ''' ascending frequency order, or no interval matches and the result stays 0.
    ''' </summary>
    Public Function HeadPhoneToneCorrection(ByVal FREQ As Double) As Double
        Dim Correction As Double
        Dim FileData(), f(), PM() As Double
        FileData = LoadBinWhole(InitialChoice.TempDirectory & "\" & "HeadPhonesFreqChar.bin")
        ' LoadBinWhole returns N stored doubles in slots 1..N, so Length-1 = N. With N = 2P
        ' values, both arrays get upper bound P and pair k lands in slot k.
        ReDim f((FileData.Length - 1) / 2) ' FREQUENCY
        ReDim PM((FileData.Length - 1) / 2)

        Dim i, j As Integer
        j = 0
        ' i walks the odd slots, so pair k is read from FileData(2k-1) and FileData(2k).
        For i = 1 To FileData.Length - 1 Step 2
            j = j + 1
            f(j) = FileData(i)
            PM(j) = FileData(i + 1)
        Next i

        If (FREQ < f(1)) Then
            Correction = PM(1)

            Console.WriteLine("Level Correction = " & Correction)
        Else
            If (FREQ > f(f.Length - 1)) Then
                Correction = PM(PM.Length - 1)
                Console.WriteLine("Level Correction = " & Correction)
            Else
                ' Intervals are half-open (f(i-1), f(i)]. Slot 0 of both arrays is zero, so when
                ' FREQ equals f(1), the i = 1 interval gives 0 + f(1)*PM(1)/f(1) = PM(1).
                For i = 1 To (f.Length - 1)
                    If ((FREQ > f(i - 1)) And (FREQ <= f(i))) Then
                        Correction = PM(i - 1) + (((FREQ - f(i - 1)) * (PM(i) - PM(i - 1))) / (f(i) - f(i - 1)))
                        Console.WriteLine("Level Correction = " & Correction)
                    End If
                Next
            End If

        End If

        Return Correction

    End Function


    ''' <summary>
    ''' Direct-form FIR convolution of a 1-based signal with 1-based taps. Coeffs.Length-1 zeros are
    ''' padded in front, so taps that reach back before sample 1 read zero. The result is signal(i)
    ''' = sum over j of Coeffs(j)*sig(i-j). Example: taps (_, 1, 0.5) give signal(i) = sig(i-1) +
    ''' 0.5*sig(i-2).
    ''' </summary>
    Public Function Filtering(ByVal sig() As Double, ByVal Coeffs() As Double) As Double()

        Dim signal(sig.Length - 1) As Double
        Dim Convolution(sig.Length - 1 + (Coeffs.Length - 1)) As Double
        Dim i, j As Integer

        For i = 1 To sig.Length - 1
            ' sig(i) is stored at Convolution(i + Coeffs.Length - 1), so the padding occupies the
            ' low slots.
            Convolution(i + (Coeffs.Length - 1)) = sig(i)
        Next i

        For i = 1 To sig.Length - 1
            For j = 1 To Coeffs.Length - 1

                signal(i) = signal(i) + Convolution(-j + i + (Coeffs.Length - 1)) * Coeffs(j)
             Next j

        Next i

        Return signal
    End Function


    ''' <summary>
    ''' Forces the en-US culture on the current thread so that number formatting and parsing use a
    ''' period as the decimal separator.
    ''' </summary>
    Public Sub DecimalPointShapeChange()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US")
        Thread.CurrentThread.CurrentUICulture = New CultureInfo("en-US")
        Dim rsn = Application.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
    End Sub

    Public Function CalcUZero() As Double
        ' The RMS voltage that maps to 0 dB is Voltage reduced by HeadphonesEmits dB. It is stored
        ' in the shared InitialChoice.UZero for LevelCalc and the stimulus code. Example: Voltage
        ' 1 and HeadphonesEmits 100 give 1e-5.
        InitialChoice.UZero = InitialChoice.Voltage * (10 ^ (-InitialChoice.HeadphonesEmits / 20))
        Return InitialChoice.UZero ' ground level more or less
    End Function


    ''' <summary>
    ''' Level in dB of an RMS value relative to InitialChoice.UZero, so CalcUZero must run first.
    ''' Example: ZZZ = 10*UZero gives 20; ZZZ = 0 gives negative infinity.
    ''' </summary>
    Public Function LevelCalc(ByVal ZZZ As Double) As Double 'LEVEL without CALIBRATION
        Dim IIIO As Double
        IIIO = (20 * Log10(ZZZ / InitialChoice.UZero)) 'Default soundcard

        Return IIIO

    End Function

    ''' <summary>
    ''' Largest absolute value over slots 1..Length-1. The start value is read from slot 1, so slot
    ''' 0 never counts and the array needs at least two elements.
    ''' </summary>
    Public Function FindMax(ByVal xxx() As Double) As Double
        Dim AMAmax As Double
        Dim i As Long
        AMAmax = Abs(xxx(1))
        For i = 1 To xxx.Length - 1
            If Abs(xxx(i)) > AMAmax Then
                AMAmax = Abs(xxx(i))
            End If
        Next i
        Return AMAmax
    End Function

    ''' <summary>
    ''' Smallest absolute value over slots 1..Length-1, with the same slot-1 start and length need
    ''' as FindMax.
    ''' </summary>
    Public Function FindMin(ByVal xxx() As Double) As Double
        Dim AMAmin As Double
        Dim i As Long
        AMAmin = Abs(xxx(1))
        For i = 1 To xxx.Length - 1
            If Abs(xxx(i)) < AMAmin Then
                AMAmin = Abs(xxx(i))
            End If
        Next i
        Return AMAmin
    End Function

    ''' <summary>
    ''' Applies raised-cosine onset and offset ramps of RAMPS seconds to slots 1..Length-1 in place
    ''' and returns the same array. The array must be longer than the full ramp length.
    ''' </summary>
    Public Function Hanning(ByVal SamplingRate As Double, ByVal xxx() As Double, ByVal RAMPS As Double) As Double() 'Insert decay

        Dim RampLength, i As Integer
        ' Rounded down to an even count so that half of it is a whole number. Example: 44100 Hz
        ' and 0.01 s give 441 samples, then Int(220.5) = 220, so 440 in all: 220 onset samples and
        ' 220 offset samples.
        RampLength = 2 * Int(SamplingRate * RAMPS / 2)

        Dim w(xxx.Length - 1) As Double
        For i = 1 To RampLength / 2
            ' Onset gain rises from near 0 to near 1 over the first RampLength/2 samples.
            w(i) = 0.5 * (1 - Cos(2 * PI * (i) / (RampLength - 1)))
        Next i

        For i = RampLength / 2 + 1 To xxx.Length - 1 - RampLength / 2
            w(i) = 1
        Next i

        For i = xxx.Length - 1 - RampLength / 2 + 1 To xxx.Length - 1
            ' The cosine argument runs from RampLength/2+1 at the first offset sample to
            ' RampLength at the last one. That continues the same window past its peak, so the
            ' gain falls back toward 0.
            w(i) = 0.5 * (1 - Cos(2 * PI * (i - xxx.Length + 1 + RampLength) / (RampLength - 1)))
        Next i

        For i = 1 To xxx.Length - 1
            ' Arrays are reference types, so the caller's array itself is scaled;
            ' AMSinglePieceGeneration relies on this and ignores the return value.
            xxx(i) = xxx(i) * w(i)
        Next i

        Return xxx
    End Function

    ''' <summary>
    ''' Same dB calculation as the other LevelCalc, but with the reference voltage passed in.
    ''' </summary>
    Public Function LevelCalc(ByVal ZZZ As Double, ByVal UZero_o As Double) As Double 'LEVEL without CALIBRATION
        Dim IIIO As Double
        IIIO = (20 * Log10(ZZZ / UZero_o)) 'Default soundcard

        Return IIIO

    End Function

    Public Function LevelToRMS(ByVal BBB As Double, ByVal Uzero_o As Double) As Double
        Dim IIIO As Double

        ' Inverse of LevelCalc: 20 dB gives 10*Uzero and -6 dB gives about 0.5*Uzero.
        IIIO = Uzero_o * 10 ^ (BBB / 20)
        Return IIIO

    End Function

    ''' <summary>
    ''' Reads a file of consecutive 8-byte doubles into slots 1..N, where N is the byte length
    ''' divided by 8, and leaves slot 0 at zero. SaveBin writes slots 1..Length-1 in the same
    ''' layout, so a round trip restores the array shape.
    ''' </summary>
    Public Function LoadBinWhole(ByVal filename As String) As Double()


        Dim fs As FileStream
        fs = New FileStream(filename, FileMode.Open)
        Dim br As BinaryReader = New BinaryReader(fs)

        Dim fffff As FileInfo
        fffff = My.Computer.FileSystem.GetFileInfo(filename)
        Dim LND As Integer = fffff.Length / 8

        Console.WriteLine(LND)

        Dim i As Integer

        Dim wav(LND) As Double

        For i = 1 To LND
            wav(i) = br.ReadDouble
        Next
        br.Close()
        fs.Close()

        Return wav

    End Function

    Public Function Log2(ByVal x As Double) As Double
        ' Base-2 logarithm by change of base; x <= 0 gives NaN or negative infinity from Math.Log.
        Log2 = Math.Log(x) / Math.Log(2)
    End Function

    ''' <summary>
    ''' Scales every slot in place so that RMS() of the result equals N_RMS. Example: RMS 0.5 with
    ''' target 0.1 multiplies by 0.2. An all-zero input divides by zero.
    ''' </summary>
    Public Function Normalize_RMS(ByVal xxx() As Double, ByVal N_RMS As Double) As Double()
        Dim RMSrec As Double
        Dim i As Long
        RMSrec = RMS(xxx)
        For i = 0 To xxx.Length - 1
            xxx(i) = xxx(i) * (N_RMS / RMSrec)
        Next i
        Return xxx
    End Function

    ''' <summary>
    ''' Scales in place so that the largest absolute value in slots 1..Length-1 becomes N_PEAK; slot
    ''' 0 is scaled too but never measured.
    ''' </summary>
    Public Function Normalize_PEAK(ByVal xxx() As Double, ByVal N_PEAK As Double) As Double()
        Dim przeko As Double
        Dim i As Long
        przeko = FindMax(xxx)
        For i = 0 To xxx.Length - 1
            xxx(i) = xxx(i) * (N_PEAK / przeko)
        Next i
        Return xxx
    End Function


    ''' <summary>
    ''' Finds a /input= argument without regard to case, keeps the last one found, and reports it in
    ''' a message box.
    ''' </summary>
    Private Sub ParseCommandLineArgs()
        Dim sPrefix As String = "/input="
        Dim sArg As String = ""

        For Each arg As String In My.Application.CommandLineArgs()
            If arg.ToLower.StartsWith(sPrefix) Then
                ' The prefix is removed from the original argument, so the value keeps its case.
                sArg = arg.Remove(0, sPrefix.Length)
            End If
        Next
        If sArg = "" Then
            MsgBox("No input name")
        Else
            MsgBox("Input name: " & sArg)
        End If
    End Sub

    ''' <summary>
    ''' Busy-waits for duration milliseconds, holding the thread and a CPU core. DateTime ticks are
    ''' 100 ns, so 10000 ticks make 1 ms.
    ''' </summary>
    Public Function pause(ByVal duration As Long) As Boolean
        Dim currentTime As Long
        ' Grab the current time

        Dim oneMilliSecond As Long = 10000
        currentTime = System.DateTime.Now.Ticks

        currentTime = currentTime + (duration * oneMilliSecond)

        While (System.DateTime.Now.Ticks < currentTime)
        End While

        Return True

    End Function

    ''' <summary>
    ''' Waits by watching the wall clock's seconds field (0..59), so its resolution is one second
    ''' and the wait can be up to a second shorter than Delay. When the end second falls past 59, it
    ''' first waits for the field to wrap, then waits for the remainder. Example: starting at second
    ''' 55 with Delay 10, it waits until the field drops below 55, then until it reaches 5.
    ''' </summary>
    Public Function DelayInSeconds(ByVal Delay As Double) As Boolean
        Dim currentTime As Integer
        ' Grab the current time

        currentTime = System.DateTime.Now.Second
        Console.WriteLine("POCZĄTEK" & "    " & System.DateTime.Now.Second)

        If Delay + currentTime <= 59 Then
            While ((System.DateTime.Now.Second < currentTime + Delay))
                ' An empty inner loop only spins between clock reads.
                For t As Integer = 1 To 10000 Step 1
                Next t
            End While
        Else
            While ((System.DateTime.Now.Second >= currentTime))
                For t As Integer = 1 To 10000 Step 1

                Next t
            End While

            While ((System.DateTime.Now.Second < Delay + currentTime - 60))
                For t As Integer = 1 To 10000 Step 1
                Next t
            End While
        End If

        Console.WriteLine("KONIEC" & "    " & System.DateTime.Now.Second)

        Return True

    End Function

    ''' <summary>
    ''' Sums squares over every slot but divides by Length-1, so with an unused zero in slot 0 the
    ''' result is the RMS of slots 1..n. Example: {0, 3, 4} gives sqrt(25/2), about 3.536.
    ''' </summary>
    Public Function RMS(ByVal xxx() As Double) As Double
        Dim RMSrec As Double = 0
        Dim i As Long
        For i = 0 To xxx.Length - 1
            RMSrec = RMSrec + xxx(i) * xxx(i)
        Next i
        RMSrec = Sqrt(RMSrec / (xxx.Length - 1))
        Return RMSrec
    End Function

    Public Function SaveBin(ByVal filename As String, ByVal data As Double()) As Boolean
        Dim fs As FileStream
        ' FileMode.Create overwrites any existing file; slot 0 of data is not written.
        fs = New FileStream(filename, FileMode.Create)
        Dim bw As BinaryWriter = New BinaryWriter(fs)
        Dim i As Integer

        For i = 1 To data.Length - 1
            bw.Write(data(i))
        Next
        bw.Close()
        fs.Close()
        Return True
    End Function

    ''' <summary>
    ''' Reads the current sound file for 28 event types of the default scheme under
    ''' HKEY_CURRENT_USER. If any remains non-empty, it asks the user to pick a silent scheme and
    ''' exits the application.
    ''' </summary>
    Public Sub TurnOffSystemSounds()

        REG(1) = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\AppEvents\Schemes\Apps\.Default\.default\.Current", "", -1)
        REG(2) = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\AppEvents\Schemes\Apps\.Default\AppGPFault\.Current", "", -1)
        REG(3) = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\AppEvents\Schemes\Apps\.Default\CCSelect\.Current", "", -1)
        REG(4) = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\AppEvents\Schemes\Apps\.Default\Close\.Current", "", -1)
        REG(5) = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\AppEvents\Schemes\Apps\.Default\CriticalBatteryAlarm\.Current", "", -1)
        REG(6) = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\AppEvents\Schemes\Apps\.Default\DeviceConnect\.Current", "", -1)
        REG(7) = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\AppEvents\Schemes\Apps\.Default\DeviceDisconnect\.Current", "", -1)
        REG(8) = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\AppEvents\Schemes\Apps\.Default\DeviceFail\.Current", "", -1)
        REG(9) = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\AppEvents\Schemes\Apps\.Default\LowBatteryAlarm\.Current", "", -1)
        REG(10) = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\AppEvents\Schemes\Apps\.Default\MailBeep\.Current", "", -1)
        REG(11) = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\AppEvents\Schemes\Apps\.Default\Maximize\.Current", "", -1)
        REG(12) = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\AppEvents\Schemes\Apps\.Default\MenuCommand\.Current", "", -1)
        REG(13) = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\AppEvents\Schemes\Apps\.Default\MenuPopup\.Current", "", -1)
        REG(14) = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\AppEvents\Schemes\Apps\.Default\Minimize\.Current", "", -1)
        REG(15) = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\AppEvents\Schemes\Apps\.Default\Open\.Current", "", -1)
        REG(16) = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\AppEvents\Schemes\Apps\.Default\PrintComplete\.Current", "", -1)
        REG(17) = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\AppEvents\Schemes\Apps\.Default\RestoreDown\.Current", "", -1)
        REG(18) = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\AppEvents\Schemes\Apps\.Default\RestoreUp\.Current", "", -1)
        REG(19) = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\AppEvents\Schemes\Apps\.Default\ShowBand\.Current", "", -1)
        REG(20) = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\AppEvents\Schemes\Apps\.Default\SystemAsterisk\.Current", "", -1)
        REG(21) = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\AppEvents\Schemes\Apps\.Default\SystemExclamation\.Current", "", -1)
        REG(22) = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\AppEvents\Schemes\Apps\.Default\SystemExit\.Current", "", -1)
        REG(23) = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\AppEvents\Schemes\Apps\.Default\SystemHand\.Current", "", -1)
        REG(24) = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\AppEvents\Schemes\Apps\.Default\SystemNotification\.Current", "", -1)
        REG(25) = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\AppEvents\Schemes\Apps\.Default\SystemQuestion\.Current", "", -1)
        REG(26) = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\AppEvents\Schemes\Apps\.Default\SystemStart\.Current", "", -1)
        REG(27) = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\AppEvents\Schemes\Apps\.Default\WindowsLogoff\.Current", "", -1)
        REG(28) = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\AppEvents\Schemes\Apps\.Default\WindowsLogon\.Current", "", -1)


        Dim b, sum As Integer

        ' For these OS names, the exit, logoff and logon entries (slots 22, 27, 28) are cleared so
        ' they are not counted.
        If (InitialChoice.OSName = "WIN8.1") Or (InitialChoice.OSName = "WINDOWS 8") Or (InitialChoice.OSName = "WINDOWS 10") Or (InitialChoice.OSName = "WINDOWS 11") = True Then
            REG(22) = ""
            REG(27) = ""
            REG(28) = ""
        End If

        For b = 1 To 28
            If Not (REG(b) = "") Then
                sum = sum + 1
            End If
        Next
        If sum > 0 Then
            MsgBox("                      Please turn off system sounds." & CR & "Click on Start > control panel > Sounds and audio > Sounds." _
                 & CR & "               Under 'Sound schemes' select 'No sounds'." & CR & _
                   "                           Then, restart TFS TESTS.")
            ' Application.Exit closes the forms but does not end this method, so control still
            ' returns to the caller.
            Application.Exit()
        End If

    End Sub

    ''' <summary>
    ''' Writes a 44-byte PCM header and then interleaved 16-bit frames: SSSS gives the first sample
    ''' of each frame and TTTT the second. The frame count is SSSS.Length-1, taken from slots
    ''' 0..Length-2; TTTT must be at least that long.
    ''' </summary>
    Public Function SaveSignalToWaveFile(ByVal SSSS() As Double, ByVal TTTT() As Double, ByVal filename As String, ByVal SamplingRate As Integer, ByVal Channel As String) As Boolean

        Dim fs As FileStream
        fs = New FileStream(filename, FileMode.Create)
        Dim bw As BinaryWriter = New BinaryWriter(fs)
        ' BinaryWriter writes each ASCII char as one byte under its default UTF-8 encoding, so
        ' each tag takes exactly four bytes.
        bw.Write("R"c)
        bw.Write("I"c)
        bw.Write("F"c)
        bw.Write("F"c)
        ' RIFF size is the file size less 8, which is 36 plus the data bytes. Example: 44100
        ' frames give 176400 + 36 = 176436.
        bw.Write(CInt((SSSS.Length - 1) * 4 + 44 - 8))
        bw.Write("W"c)
        bw.Write("A"c)
        bw.Write("V"c)
        bw.Write("E"c)
        bw.Write("f"c)
        bw.Write("m"c)
        bw.Write("t"c)
        bw.Write(" "c)
        bw.Write(CInt(16))
        bw.Write(CInt(131073))  ' 65537 in VAC96 ' 131073
        bw.Write(CInt(SamplingRate)) ' Sample rate
        ' Two 2-byte samples per frame give 4 bytes per frame, so the byte rate is 4*rate, the
        ' block align 4 and the sample width 16 bits.
        bw.Write(CInt(4 * SamplingRate)) ' bytes per second 
        bw.Write(CShort(4))
        bw.Write(CShort(16))
        bw.Write("d"c)
        bw.Write("a"c)
        bw.Write("t"c)
        bw.Write("a"c)
        bw.Write(CInt((SSSS.Length - 1) * 4))

        Dim i As Integer


        Try
            For i = 0 To SSSS.Length - 2
                ' CShort rounds 32767*x; magnitudes much above 1 exceed the Short range and throw,
                ' which the Catch turns into a level warning. Example: 1.0001 gives about 32770.3,
                ' which overflows.
                bw.Write(CShort(32767 * SSSS(i))) ' 16bit
                bw.Write(CShort(32767 * TTTT(i))) ' 16bit
            Next

            bw.Close()
            fs.Close()
        Catch
            bw.Close()
            fs.Close()
            MsgBox("Level you requested cannot be acheived without increasing" & CR & _
                   "the maximum output voltage from your system", , "TFS TESTS warning message")
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Sorts in ascending order in place, slot 0 included, by swapping each later smaller element
    ''' forward; it takes O(n^2) comparisons and returns the same array.
    ''' </summary>
    Public Function SortNumbers(ByVal z As Double()) As Double()
        Dim i, j As Integer
        Dim MaxNumber As Integer = z.Length
        Dim Temp As Double

        For i = 0 To z.Length - 1
            For j = i + 1 To z.Length - 1
                If z(i) > z(j) Then Temp = z(i) : z(i) = z(j) : z(j) = Temp
            Next
        Next

        Return z

    End Function

    Public Function U_Zero(ByVal Vol As Double, ByVal Head As Double) As Double
        ' Same formula as CalcUZero but without storing the result. Example: Vol 2 and Head 6 give
        ' 2*10^(-0.3), about 1.0.
        U_Zero = Convert.ToDouble(Vol) * (10 ^ (((-1) * Convert.ToDouble(Head)) / 20))
    End Function


    ''' <summary>
    ''' Reads a WAV file assuming the canonical 44-byte header: a 16-byte fmt chunk followed
    ''' directly by the data chunk. It returns the 16-bit samples in slots 1..n, interleaved as
    ''' stored, with the sampling rate in slot 0.
    ''' </summary>
    Public Function WaveRead(ByVal filename As String) As Integer()

        Dim E As Char
        Dim fs As System.IO.FileStream
        Dim chunksize, data, SamplingRate, i As Integer
        fs = New System.IO.FileStream(filename, IO.FileMode.Open, IO.FileAccess.Read)
        Dim br As System.IO.BinaryReader = New System.IO.BinaryReader(fs)
        For i = 0 To 3
            E = Chr(br.ReadByte())
        Next
        chunksize = br.ReadInt32()
        For i = 0 To 7
            E = Chr(br.ReadByte()) ' WAVEfmt
        Next

        ' The fmt fields are read in order and discarded except the sampling rate; this keeps the
        ' reader positioned at the data tag.
        chunksize = br.ReadInt32()
        chunksize = br.ReadInt32()
        SamplingRate = br.ReadInt32()
        chunksize = br.ReadInt32()
        chunksize = br.ReadInt16()
        chunksize = br.ReadInt16()
        For i = 0 To 3
            E = Chr(br.ReadByte())
        Next
        ' The byte count divided by 2 gives the number of 16-bit samples. Example: 176400 bytes
        ' give 88200 samples.
        data = br.ReadInt32() / 2

        Dim y(data) As Integer
        For i = 1 To data
            y(i) = br.ReadInt16()
        Next
        br.Close()
        fs.Close()
        ' Slot 0 was unused during reading, so it carries the rate back to the caller alongside
        ' the samples.
        y(0) = SamplingRate

        WaveRead = y

    End Function

    Public Sub SaveSouncCardName()
        Dim path As String = InitialChoice.ApplicationRootDirectory & "\SoundCardFilename.txt"

        ' WriteAllText replaces any existing file with just the sound card name.
        System.IO.File.WriteAllText(path, InitialChoice.SoundCardName)
    End Sub

    ''' <summary>
    ''' Writes a 24-bit stereo PCM WAV: 3 little-endian two's-complement bytes per channel and 6
    ''' bytes per frame, using slots 0..Length-2 of SSSS and TTTT. The path decides the channel
    ''' content: for the additional-signal file only the channel chosen by InitialChoice.Ear carries
    ''' signal, while other paths write SSSS then TTTT in every frame.
    ''' </summary>
    Public Function SaveSignalTo24BIT_WaveFile(ByVal SSSS() As Double, ByVal TTTT() As Double, ByVal filename As String, ByVal SamplingRate As Integer) As Boolean

        Dim fs As FileStream
        fs = New FileStream(filename, FileMode.Create)
        Dim bw As BinaryWriter = New BinaryWriter(fs)


        bw.Write("R"c)
        bw.Write("I"c)
        bw.Write("F"c)
        bw.Write("F"c)

        ' RIFF size is 36 plus 6 bytes per frame.
        bw.Write(CInt((SSSS.Length - 1) * 6 + 44 - 8))

        bw.Write("W"c)
        bw.Write("A"c)
        bw.Write("V"c)
        bw.Write("E"c)
        bw.Write("f"c)
        bw.Write("m"c)
        bw.Write("t"c)
        bw.Write(" "c)
        bw.Write(CInt(16))

        bw.Write(CInt(131073))
        bw.Write(CInt(SamplingRate)) ' Sample rate
        ' Three bytes times two channels give 6 bytes per frame, so the byte rate is 6*rate, the
        ' block align 6 and the sample width 24 bits.
        bw.Write(CInt(6 * SamplingRate)) ' bytes per second
        bw.Write(CShort(6))
        bw.Write(CShort(24))

        bw.Write("d"c)
        bw.Write("a"c)
        bw.Write("t"c)
        bw.Write("a"c)

        bw.Write(CInt((SSSS.Length - 1) * 6))

        Dim i, A, B, C, DD, B1, B2, B3, B4 As Integer

        Try
            ' Exact string match against a path built from the current working directory, not from
            ' the application folder.
            If filename = System.IO.Directory.GetCurrentDirectory & "\AdditionalSignals\_AdditionalSignal.wav" Then
                If (InitialChoice.Ear = "r") Or (InitialChoice.Ear = "R") Then

                    For i = 0 To SSSS.Length - 2
                        ' Fix truncates toward zero. Negative values are mapped to 24-bit two's
                        ' complement and split into low, middle and high bytes. Example: -0.5
                        ' gives -4194303, then 16777216 - 4194303 = 12582913, so B2 = 192, B3 = 0,
                        ' B4 = 1, and the bytes written are 1, 0, 192.
                        B1 = Fix(SSSS(i) * 8388606)
                        ' Thrown explicitly so that out-of-range samples reach the same Catch and
                        ' warning as other write failures.
                        If B1 > 8388607 OrElse B1 < -8388608 Then Throw New OverflowException()
                        If B1 < 0 Then
                            B1 = 16777216L - Math.Abs(B1)
                        End If
                        '0<=B2<=FF
                        B2 = Fix(B1 / 65536)
                        '0<=B3<=FF
                        B3 = Fix((B1 - 65536 * B2) / 256)
                        '0<=B4<=FF
                        B4 = B1 - 256 * B3 - 65536 * B2

                        bw.Write(CByte(B4))

                        bw.Write(CByte(B3))
                        bw.Write(CByte(B2))

                        ' The second channel of each frame is silent for the right ear.
                        bw.Write(CByte(0))
                        bw.Write(CByte(0))
                        bw.Write(CByte(0))
                    Next
                End If
                If (InitialChoice.Ear = "l") Or (InitialChoice.Ear = "L") Then
                    For i = 0 To SSSS.Length - 2
                        ' The first channel of each frame is silent for the left ear.
                        bw.Write(CByte(0))
                        bw.Write(CByte(0))
                        bw.Write(CByte(0))

                        A = Fix(TTTT(i) * 8388606)
                        If A > 8388607 OrElse A < -8388608 Then Throw New OverflowException()
                        If A < 0 Then
                            A = 16777216L - Math.Abs(A)
                        End If

                        C = Fix(A / 65536)
                        '0<=B2<=FF
                        B = Fix((A - 65536 * C) / 256)
                        '0<=B3<=FF
                        DD = A - 256 * B - 65536 * C

                        bw.Write(CByte(DD))

                        bw.Write(CByte(B))
                        bw.Write(CByte(C))
                    Next
                End If
            ElseIf filename = System.IO.Directory.GetCurrentDirectory & "\Calibration_Tone_24B.wav" Then
                For i = 0 To SSSS.Length - 2
                    B1 = Fix(SSSS(i) * 8388606)
                    If B1 > 8388607 OrElse B1 < -8388608 Then Throw New OverflowException()
                    If B1 < 0 Then
                        B1 = 16777216L - Math.Abs(B1)
                    End If
                    '0<=B2<=FF
                    B2 = Fix(B1 / 65536)
                    '0<=B3<=FF
                    B3 = Fix((B1 - 65536 * B2) / 256)
                    '0<=B4<=FF
                    B4 = B1 - 256 * B3 - 65536 * B2
                    bw.Write(CByte(B4))
                    bw.Write(CByte(B3))
                    bw.Write(CByte(B2))

                    A = Fix(TTTT(i) * 8388606)
                    If A > 8388607 OrElse A < -8388608 Then Throw New OverflowException()
                    If A < 0 Then
                        A = 16777216L - Math.Abs(A)
                    End If

                    C = Fix(A / 65536)
                    '0<=B2<=FF
                    B = Fix((A - 65536 * C) / 256)
                    '0<=B3<=FF
                    DD = A - 256 * B - 65536 * C

                    bw.Write(CByte(DD))
                    bw.Write(CByte(B))
                    bw.Write(CByte(C))
                Next
            Else
                For i = 0 To SSSS.Length - 2
                    B1 = Fix(SSSS(i) * 8388606)
                    If B1 > 8388607 OrElse B1 < -8388608 Then Throw New OverflowException()
                    If B1 < 0 Then
                        B1 = 16777216L - Math.Abs(B1)
                    End If
                    '0<=B2<=FF
                    B2 = Fix(B1 / 65536)
                    '0<=B3<=FF
                    B3 = Fix((B1 - 65536 * B2) / 256)
                    '0<=B4<=FF
                    B4 = B1 - 256 * B3 - 65536 * B2

                    A = Fix(TTTT(i) * 8388606)
                    If A > 8388607 OrElse A < -8388608 Then Throw New OverflowException()
                    If A < 0 Then
                        A = 16777216L - Math.Abs(A)
                    End If

                    C = Fix(A / 65536)
                    '0<=B2<=FF
                    B = Fix((A - 65536 * C) / 256)
                    '0<=B3<=FF
                    DD = A - 256 * B - 65536 * C

                    bw.Write(CByte(B4))

                    bw.Write(CByte(B3))
                    bw.Write(CByte(B2))

                    bw.Write(CByte(DD))

                    bw.Write(CByte(B))
                    bw.Write(CByte(C))
                Next
            End If
            bw.Close()
            fs.Close()
            Return True
        Catch
            bw.Close()
            fs.Close()
            MsgBox("Level you requested cannot be acheived without increasing" & CR & _
                   "the maximum output voltage from your system", , "TFS TESTS warning message")
            Return False
        End Try


    End Function

    ''' <summary>
    ''' Generates one tone interval at the carrier plus Deviation Hz, with amplitude modulation
    ''' chosen by InitialChoice.ModulationType. It filters the tone with ResponseBox.Coeffs, drops
    ''' the filter start-up samples, ramps the ends and scales the RMS to UZero*10^(SignalLevel/20).
    ''' It writes the carrier frequency into InitialChoice as a side effect, and UZero must already
    ''' be set.
    ''' </summary>
    Public Function AMSinglePieceGeneration(ByVal Deviation)
        Dim p As Integer
        Dim f As Double
        InitialChoice.CarrierFrequencyOfAM = TFS1.LowestComponentInPassband
        Dim FS As Double
        FS = Convert.ToDouble(TFS1.SamplingRate)
        f = Convert.ToDouble(InitialChoice.CarrierFrequencyOfAM)
        Dim Deviationm As Double

        Deviationm = Convert.ToDouble(Deviation)
        Dim h, q, i As Integer


        ' NumberOfCoefficients extra samples are generated so that the part where the filter
        ' history still holds its leading zeros can be discarded.
        i = Int(TFS1.sig_dur_TFS1 * FS) + TFS1.NumberOfCoefficients

        h = Int(TFS1.sig_dur_TFS1 * FS)

        Dim t0 As Double
        Dim z(h) As Double
        Dim ZZa(i) As Double
        Dim OutputSignal(h) As Double
        f = Convert.ToDouble(InitialChoice.CarrierFrequencyOfAM)

        If InitialChoice.ModulationType = "LINmod" Then
            For p = 1 To i
                t0 = p / FS
                ' Linear AM: the envelope swings between 1-AMDepth and 1+AMDepth at AMRate.
                ZZa(p) = ((1 + InitialChoice.AMDepth * Sin(2 * PI * InitialChoice.AMRate * t0)) * Sin(2 * PI * (f + Deviationm) * t0))
            Next
        End If

        If InitialChoice.ModulationType = "dBmod" Then
            Dim Random_Number As Double
            Dim leveladditive As Double
            Random_Number = 2 * PI * Rnd()
            For p = 1 To i
                t0 = p / FS
                ' Envelope in dB: leveladditive runs from -AMDepth/20 to 0, so the level swings
                ' over AMDepth dB below full scale. Example: AMDepth 6 gives an amplitude range of
                ' about 0.5 to 1.
                leveladditive = InitialChoice.AMDepth * ((Sin(2 * PI * InitialChoice.AMRate * t0)) - 1) / 40
                ZZa(p) = 10 ^ (leveladditive) * Sin(2 * PI * (f + Deviationm) * t0)
            Next
        End If

        ZZa = FiltersAndFFT.Filtering(ZZa, ResponseBox.Coeffs)

        For q = 1 To h
            ' Keeps h samples starting after the first NumberOfCoefficients filtered samples.
            OutputSignal(q) = ZZa(TFS1.NumberOfCoefficients + q)
        Next
        ' Both calls work in place on OutputSignal, so their return values are not needed.
        Hanning(TFS1.SamplingRate, OutputSignal, TFS1.TFS1Ramps)
        Normalize_RMS(OutputSignal, (InitialChoice.UZero * (10 ^ (TFS1.SignalLevel / 20))))
        Return (OutputSignal)

    End Function


    ''' <summary>
    ''' Builds one trial of four intervals: the first at Deviation 0 starts at slot 1, then three
    ''' more each follow an InnerISI gap. The second and fourth intervals use Deviation, and the
    ''' third uses 0. Each interval is generated afresh.
    ''' </summary>
    Public Function Make_AM_SIStimulus(ByVal Deviation) As Double()
        Dim j, i As Integer
        Dim k As Integer
        k = Int(TFS1.SamplingRate * TFS1.sig_dur_total)
        ' OS holds a zero gap of jjj samples followed by the tone. Only slots after the gap are
        ' ever written, so the gap stays silent across iterations.
        Dim w(Int(TFS1.sig_dur_TFS1 * TFS1.SamplingRate)), OS(Int((TFS1.sig_dur_TFS1 + TFS1.InnerISI) * TFS1.SamplingRate)) As Double
        Dim jjj As Integer = Int(TFS1.InnerISI * TFS1.SamplingRate)
        Dim OutputSignal(k) As Double

        w = AMSinglePieceGeneration(0)
        For i = 1 To Int(TFS1.sig_dur_TFS1 * TFS1.SamplingRate)

            OutputSignal(i) = w(i)
        Next
        For j = 1 To 3

            If j = 2 Then
                w = AMSinglePieceGeneration(0)
            Else
                w = AMSinglePieceGeneration(Deviation)
            End If

            For i = 1 To Int(TFS1.sig_dur_TFS1 * TFS1.SamplingRate)
                OS(i + jjj) = w(i)
            Next i

            For i = j To Int((TFS1.sig_dur_TFS1 + TFS1.InnerISI) * TFS1.SamplingRate)
                ' OS(i) lands at Int(dur*rate) + (j-1)*Int((dur+ISI)*rate) + i - 1, so each block
                ' is placed one interval-plus-gap further on; sig_dur_total must be long enough to
                ' hold the last block.
                OutputSignal(Int(TFS1.sig_dur_TFS1 * TFS1.SamplingRate) + i + (j - 1) * Int((TFS1.sig_dur_TFS1 + TFS1.InnerISI) * TFS1.SamplingRate) - 1) = OS(i)

            Next i

        Next j

        Return OutputSignal

    End Function

    ''' <summary>
    ''' Same four-interval layout as Make_AM_SIStimulus, but every interval is generated at
    ''' Deviation 0. It is filled only when SignalType is "S" in either case; otherwise an all-zero
    ''' buffer is returned.
    ''' </summary>
    Public Function Make_AM_NoneSIStimulus(ByVal Deviation) As Double()
        Dim j, i As Integer
        Dim k As Integer
        k = Int(TFS1.SamplingRate * TFS1.sig_dur_total)
        Dim w(Int(TFS1.sig_dur_TFS1 * TFS1.SamplingRate)), OS(Int((TFS1.sig_dur_TFS1 + TFS1.InnerISI) * TFS1.SamplingRate)) As Double
        Dim jjj As Integer = Int(TFS1.InnerISI * TFS1.SamplingRate)
        Dim OutputSignal(k) As Double

        If InitialChoice.SignalType.ToUpper = "S" Then
            w = AMSinglePieceGeneration(0)
            For i = 1 To Int(TFS1.sig_dur_TFS1 * TFS1.SamplingRate)
                OutputSignal(i) = w(i)
            Next
            For j = 1 To 3

                w = AMSinglePieceGeneration(0)

                For i = 1 To Int(TFS1.sig_dur_TFS1 * TFS1.SamplingRate)
                    OS(i + jjj) = w(i)
                Next i

                For i = j To Int((TFS1.sig_dur_TFS1 + TFS1.InnerISI) * TFS1.SamplingRate)
                    OutputSignal(Int(TFS1.sig_dur_TFS1 * TFS1.SamplingRate) + i + (j - 1) * Int((TFS1.sig_dur_TFS1 + TFS1.InnerISI) * TFS1.SamplingRate) - 1) = OS(i)

                Next i

            Next j
        End If

        Return OutputSignal

    End Function

End Class
