Imports System.IO
Imports System.Globalization
Imports System.Math
Imports System.Threading

''' <summary>
''' The helpers of 017's ExtraFunctions that this program calls, with InitialChoice pointed at InitialChoiceIA.
''' Most signal routines here treat arrays as 1-based: sample n lives at index n and index 0 is zero
''' or skipped. The WAV writers instead write indices 0 to Length - 2.
''' </summary>
Public Class ExtraFunctions
    Inherits System.Windows.Forms.Form

    Public Const CR As String = vbCr & vbLf
    Public REG(28) As String

    Public Function HeadPhoneToneCorrection(ByVal FREQ As Double) As Double
        Dim Correction As Double
        Dim FileData(), f(), PM() As Double
        FileData = LoadBinWhole(InitialChoiceIA.TempDirectory & "\" & "HeadPhonesFreqChar.bin")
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

    Public Sub DecimalPointShapeChange()
        ' Forces "." as the decimal separator for parsing and formatting on this thread.
        Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US")
        Thread.CurrentThread.CurrentUICulture = New CultureInfo("en-US")
        Dim rsn = Application.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
    End Sub

    Public Function CalcUZero() As Double
        ' Voltage 1 and HeadphonesEmits 100 give 1e-5; the result is also stored for
        ' LevelCalc(ZZZ).
        InitialChoiceIA.UZero = InitialChoiceIA.Voltage * (10 ^ (-InitialChoiceIA.HeadphonesEmits / 20))
        Return InitialChoiceIA.UZero ' ground level more or less
    End Function

    Public Function FindMax(ByVal xxx() As Double) As Double
        Dim AMAmax As Double
        Dim i As Long
        ' Largest absolute value over indices 1..end; the array needs at least two elements.
        AMAmax = Abs(xxx(1))
        For i = 1 To xxx.Length - 1
            If Abs(xxx(i)) > AMAmax Then
                AMAmax = Abs(xxx(i))
            End If
        Next i
        Return AMAmax
    End Function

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

    Public Function Hanning(ByVal SamplingRate As Double, ByVal xxx() As Double, ByVal RAMPS As Double) As Double() 'Insert decay

        Dim RampLength, i As Integer
        ' Ramp length is forced even: 44100 Hz and RAMPS 0.01 give 441, cut to 440, i.e. 220
        ' samples rising and 220 falling. RAMPS 0 leaves the signal unchanged. The signal must be
        ' longer than RampLength.
        RampLength = 2 * Int(SamplingRate * RAMPS / 2)

        Dim w(xxx.Length - 1) As Double
        For i = 1 To RampLength / 2
            w(i) = 0.5 * (1 - Cos(2 * PI * (i) / (RampLength - 1)))
        Next i

        For i = RampLength / 2 + 1 To xxx.Length - 1 - RampLength / 2
            w(i) = 1
        Next i

        For i = xxx.Length - 1 - RampLength / 2 + 1 To xxx.Length - 1
            w(i) = 0.5 * (1 - Cos(2 * PI * (i - xxx.Length + 1 + RampLength) / (RampLength - 1)))
        Next i

        For i = 1 To xxx.Length - 1
            xxx(i) = xxx(i) * w(i)
        Next i

        Return xxx
    End Function

    Public Function LevelCalc(ByVal ZZZ As Double, ByVal UZero_o As Double) As Double 'LEVEL without CALIBRATION
        Dim IIIO As Double
        IIIO = (20 * Log10(ZZZ / UZero_o)) 'Default soundcard

        Return IIIO

    End Function

    Public Function LoadBinWhole(ByVal filename As String) As Double()


        Dim fs As FileStream
        fs = New FileStream(filename, FileMode.Open)
        Dim br As BinaryReader = New BinaryReader(fs)

        Dim BinFileInfo As FileInfo
        BinFileInfo = My.Computer.FileSystem.GetFileInfo(filename)
        ' The Double from "/" is rounded, not truncated, so the file length should be a multiple
        ' of 8; for 12 bytes LND becomes 2 and the second ReadDouble hits the end.
        Dim LND As Integer = BinFileInfo.Length / 8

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

    Public Function pause(ByVal duration As Long) As Boolean
        Dim currentTime As Long
        ' Grab the current time

        Dim oneMilliSecond As Long = 10000
        currentTime = System.DateTime.Now.Ticks

        ' DateTime ticks are 100 ns, so 10000 ticks make 1 ms. The loop spins, holding the calling
        ' thread and a CPU core.
        currentTime = currentTime + (duration * oneMilliSecond)

        While (System.DateTime.Now.Ticks < currentTime)
        End While

        Return True

    End Function

    Public Function RMS(ByVal xxx() As Double) As Double
        Dim RMSrec As Double = 0
        Dim i As Long
        For i = 0 To xxx.Length - 1
            RMSrec = RMSrec + xxx(i) * xxx(i)
        Next i
        ' Divides by Length - 1, the count of samples 1..end, yet index 0 is also summed, so it
        ' must be 0; {0, 3, 4} gives Sqrt(25 / 2), about 3.54.
        RMSrec = Sqrt(RMSrec / (xxx.Length - 1))
        Return RMSrec
    End Function

    Public Sub TurnOffSystemSounds()

        ' GetValue gives Nothing for a missing key, which equals "" and counts as silent; a key
        ' without a default value gives -1, stored as "-1", which counts as a sound.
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

        ' On these systems entries 22, 27 and 28 are not counted.
        If (InitialChoiceIA.OSName = "WIN8.1") Or (InitialChoiceIA.OSName = "WINDOWS 8") Or (InitialChoiceIA.OSName = "WINDOWS 10") Or (InitialChoiceIA.OSName = "WINDOWS 11") = True Then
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
            ' Application.Exit does not stop the caller; code after the call to this method still
            ' runs until the forms close.
            Application.Exit()
        End If

    End Sub

    Public Function SaveSignalToWaveFile(ByVal SSSS() As Double, ByVal TTTT() As Double, ByVal filename As String, ByVal SamplingRate As Integer, ByVal Channel As String) As Boolean

        Dim fs As FileStream
        fs = New FileStream(filename, FileMode.Create)
        Dim bw As BinaryWriter = New BinaryWriter(fs)
        ' Char writes one byte per ASCII letter; Write(String) would add a length prefix inside
        ' the header.
        bw.Write("R"c)
        bw.Write("I"c)
        bw.Write("F"c)
        bw.Write("F"c)
        ' RIFF size is the data bytes plus the 36 header bytes after this field: 44100 frames give
        ' 176400 + 36 = 176436.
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
        ' This Int32 fills the format-tag and channel-count fields at once: 131073 = 2 * 65536 +
        ' 1, so little-endian it reads as tag 1 and 2 channels.
        bw.Write(CInt(131073))  ' 65537 in VAC96 ' 131073
        bw.Write(CInt(SamplingRate)) ' Sample rate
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
                ' SSSS feeds the first channel, TTTT the second, so TTTT needs at least
                ' SSSS.Length - 1 elements. CShort throws OverflowException for a sample beyond
                ' about ±1, which lands in the catch.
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

    Public Function SaveSignalTo24BIT_WaveFile(ByVal SSSS() As Double, ByVal TTTT() As Double, ByVal filename As String, ByVal SamplingRate As Integer) As Boolean

        Dim fs As FileStream
        fs = New FileStream(filename, FileMode.Create)
        Dim bw As BinaryWriter = New BinaryWriter(fs)


        bw.Write("R"c)
        bw.Write("I"c)
        bw.Write("F"c)
        bw.Write("F"c)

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
        bw.Write(CInt(6 * SamplingRate)) ' bytes per second
        ' Block align 6 is two channels of 3 bytes.
        bw.Write(CShort(6))
        bw.Write(CShort(24))

        bw.Write("d"c)
        bw.Write("a"c)
        bw.Write("t"c)
        bw.Write("a"c)

        bw.Write(CInt((SSSS.Length - 1) * 6))

        Dim i, A, B, C, DD, B1, B2, B3, B4 As Integer

        Try
            ' Exact string comparison: the same file named by a differently written path takes the
            ' general stereo branch.
            If filename = System.IO.Directory.GetCurrentDirectory & "\AdditionalSignals\_AdditionalSignal.wav" Then
                ' Only the channel chosen by Ear carries signal; the other gets three zero bytes
                ' per frame.
                If (InitialChoiceIA.Ear = "r") Or (InitialChoiceIA.Ear = "R") Then

                    For i = 0 To SSSS.Length - 2
                        ' Scaling by 8388606 keeps a sample of ±1 inside the 24-bit range; Fix
                        ' truncates toward zero.
                        B1 = Fix(SSSS(i) * 8388606)
                        If B1 > 8388607 OrElse B1 < -8388608 Then Throw New OverflowException()
                        If B1 < 0 Then
                            ' Converts to 24-bit two's complement, e.g. -1 becomes 16777215, bytes
                            ' FF FF FF.
                            B1 = 16777216L - Math.Abs(B1)
                        End If
                        '0<=B2<=FF
                        B2 = Fix(B1 / 65536)
                        '0<=B3<=FF
                        B3 = Fix((B1 - 65536 * B2) / 256)
                        '0<=B4<=FF
                        B4 = B1 - 256 * B3 - 65536 * B2

                        ' Bytes go out low first: for 0.5, B1 = 4194303 gives B4 = 255, B3 = 255,
                        ' B2 = 63.
                        bw.Write(CByte(B4))

                        bw.Write(CByte(B3))
                        bw.Write(CByte(B2))

                        bw.Write(CByte(0))
                        bw.Write(CByte(0))
                        bw.Write(CByte(0))
                    Next
                End If
                If (InitialChoiceIA.Ear = "l") Or (InitialChoiceIA.Ear = "L") Then
                    For i = 0 To SSSS.Length - 2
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
End Class
