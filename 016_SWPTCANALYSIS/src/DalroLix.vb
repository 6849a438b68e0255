''' <summary>
''' 016's copy of 015_MELTENOR's DalroLix, pointed at SWPTC_MAIN, holding only the members 016 calls;
''' CalcUZero and LevelCalc (as the other parts hold them), SaveSignalTo24BIT_WaveFile (017's writer,
''' both channels) and NumericTextBoxChecking, which no copy holds, are written from their callers.
''' </summary>
Public Class DalroLix
    Inherits System.Windows.Forms.Form

    Public REG(28) As String
    Public Sub DecimalPointShapeChange()
        ' Only the current thread switches to en-US, making "." its decimal separator; other
        ' threads keep their culture.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
        Threading.Thread.CurrentThread.CurrentUICulture = New Globalization.CultureInfo("en-US")
        Dim currentdecimalsep As String = System.Windows.Forms.Application.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
    End Sub
    Public Function Hanning(SamplingRate As Double, xxx() As Double, N As Integer) As Double()
        'Purpose:   To generate a Hanning window applied to an array.

        Dim Lp As Integer 'Loop counter.
        Dim Hann() As Double 'Array to hold the Hanning coefficients.

        'N has to be an even number for this algorithm.
        'If it's not an even number, raise it by 1:
        If N / 2 <> Int(N / 2) Then N += 1

        ' Hann(0) and Hann(Length - 1) keep their default 0. The loop that applies the window
        ' starts at 1, so xxx(0) is left as it was while the last element becomes 0.
        ReDim Hann(xxx.Length - 1)
        'First half of the window:
        For Lp = 1 To N / 2
            Hann(Lp) = 0.5 * (1 - Math.Cos(2 * Math.PI * Lp / (N - 1)))
        Next Lp

        'Second half of the window:
        For Lp = (N / 2) + 1 To (xxx.Length - 1) - (N / 2)
            Hann(Lp) = 1
        Next Lp
        For Lp = (xxx.Length - 1) - (N / 2) + 1 To xxx.Length - 2
            Hann(Lp) = 0.5 * (1 - Math.Cos(2 * Math.PI * (Lp - xxx.Length + 1 + N) / (N - 1)))
        Next Lp

        'Apply window in the XXX array:
        For Lp = 1 To xxx.Length - 1
            ' The array is tapered in place and also returned.
            xxx(Lp) *= Hann(Lp)
        Next Lp

        Return xxx
    End Function   'Hanning
    Public Sub TurnOffSystemSounds()
        ' Each entry is the default value of that event's .Current key. A missing key reads as
        ' Nothing, which compares equal to "" and counts as silent, as does an empty value.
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
        Dim Ticker As Integer
        ' OSName must already be set by OperatingSystemDetection. On these versions SystemExit,
        ' WindowsLogoff and WindowsLogon are not checked.
        If SWPTC_MAIN.OSName = "WIN8.1" Or SWPTC_MAIN.OSName = "WINDOWS 8" Or SWPTC_MAIN.OSName = "WINDOWS 10" Or SWPTC_MAIN.OSName = "WINDOWS 11" Then
            REG(22) = ""
            REG(27) = ""
            REG(28) = ""
        End If
        For Lp As Integer = 1 To 28
            If REG(Lp) <> "" Then Ticker += 1
        Next
        ' One event with a sound assigned is enough to stop the application.
        If Ticker > 0 Then
            MsgBox(
                      "                      Please turn off system sounds." & vbCrLf _
                    & "Click on Start > control panel > Sounds and audio > Sounds." & vbCrLf _
                    & "               Under 'Sound schemes' select 'No sounds'." & vbCrLf _
                    & "                           Then, restart The MASKING software.")
            Application.Exit()
        End If
    End Sub
    Public Sub OperatingSystemDetection()
        SWPTC_MAIN.OperatingSystemFullName = My.Computer.Info.OSFullName
        SWPTC_MAIN.OperatingSystemPlatform = My.Computer.Info.OSPlatform
        SWPTC_MAIN.OperatingSystemVersion = My.Computer.Info.OSVersion()
        ' The third word of the full name decides the version, so "Microsoft Windows 10 Pro" gives
        ' "10". A name with fewer than three words throws IndexOutOfRangeException.
        Dim OSN_SPLIT() As String = SWPTC_MAIN.OperatingSystemFullName.Split(" "c)
        If SWPTC_MAIN.OperatingSystemFullName = "Unix" Then OSN_SPLIT = {"Unix", "as", "10"} ' this host (Mono) is taken as Windows 10
        Dim OSN_VER As String = ""
        Dim XXX As String = OSN_SPLIT(2)
        ' Words longer than five characters are cut to their first five before matching.
        If OSN_SPLIT(2).Length > 5 Then
            For Lp As Integer = 0 To 4
                OSN_VER += (XXX(Lp))
            Next
            OSN_SPLIT(2) = OSN_VER
        End If
        Select Case OSN_SPLIT(2)
            Case Is = "Vista"
                SWPTC_MAIN.OSName = "WIN-VISTA"
                SWPTC_MAIN.SystemMixer = Environment.GetFolderPath(Environment.SpecialFolder.System) & "\" & "sndvol.exe"
            Case Is = "7"
                SWPTC_MAIN.OSName = "WIN7"
                SWPTC_MAIN.SystemMixer = Environment.GetFolderPath(Environment.SpecialFolder.System) & "\" & "sndvol.exe"
            Case Is = "XP"
                SWPTC_MAIN.OSName = "WINXP"
                SWPTC_MAIN.SystemMixer = Environment.GetFolderPath(Environment.SpecialFolder.System) & "\" & "sndvol32.exe"
            Case Is = "2000"
                SWPTC_MAIN.OSName = "WIN2000"
                SWPTC_MAIN.SystemMixer = Environment.GetFolderPath(Environment.SpecialFolder.System) & "\" & "sndvol32.exe"
            Case Is = "8.1"
                SWPTC_MAIN.OSName = "WIN8.1"
                SWPTC_MAIN.SystemMixer = Environment.GetFolderPath(Environment.SpecialFolder.System) & "\" & "sndvol.exe"
            Case Is = "8"
                SWPTC_MAIN.OSName = "WINDOWS 8"
                SWPTC_MAIN.SystemMixer = Environment.GetFolderPath(Environment.SpecialFolder.System) & "\" & "sndvol.exe"
            Case Is = "10"
                SWPTC_MAIN.OSName = "WINDOWS 10"
                SWPTC_MAIN.SystemMixer = Environment.GetFolderPath(Environment.SpecialFolder.System) & "\" & "sndvol.exe"
            Case Is = "11"
                SWPTC_MAIN.OSName = "WINDOWS 11"
                SWPTC_MAIN.SystemMixer = Environment.GetFolderPath(Environment.SpecialFolder.System) & "\" & "sndvol.exe"
        End Select
        If SWPTC_MAIN.OperatingSystemFullName = "Unix" Then SWPTC_MAIN.SystemMixer = My.Application.Info.DirectoryPath & "\sndvol.exe"
        ' A name that matched no Case above shows the message, then closes the form and the
        ' application.
        If SWPTC_MAIN.OSName <> "WIN-VISTA" And SWPTC_MAIN.OSName <> "WIN7" And SWPTC_MAIN.OSName <> "WINXP" And SWPTC_MAIN.OSName <> "WIN2000" And SWPTC_MAIN.OSName <> "WIN8.1" And SWPTC_MAIN.OSName <> "WINDOWS 8" And SWPTC_MAIN.OSName <> "WINDOWS 10" And SWPTC_MAIN.OSName <> "WINDOWS 11" Then
            Dim Message1 As String = ProductName & " software, version  " & ProductVersion
            MsgBox(Message1 & ", has not been compiled for " & SWPTC_MAIN.OperatingSystemFullName & ". " & vbCrLf _
                & "You may use it with Windows 10, Windows 8.1, Windows 8, Windows 7, Windows XP or Windows 2000. " _
                & vbCrLf & "Application will exit now.")
            Close()
            Application.Exit()
        End If
    End Sub
    ''' <summary>
    ''' Sets SWPTC_MAIN.UZero, the voltage that gives 0 dB SPL: Voltage gives HeadphonesEmits dB SPL.
    ''' </summary>
    Public Function CalcUZero() As Double
        SWPTC_MAIN.UZero = SWPTC_MAIN.Voltage * (10 ^ (-SWPTC_MAIN.HeadphonesEmits / 20))
        Return SWPTC_MAIN.UZero
    End Function
    ''' <summary>
    ''' Level in dB SPL of the voltage ZZZ, relative to UZero; ZZZ of 0 gives -Infinity.
    ''' </summary>
    Public Function LevelCalc(ByVal ZZZ As Double) As Double
        Return 20 * Math.Log10(ZZZ / SWPTC_MAIN.UZero)
    End Function
    ''' <summary>
    ''' Writes a stereo 24-bit WAV file: SSSS in the first channel and TTTT in the second, from index
    ''' 0 to Length - 2, each sample scaled by 8388606 and written low byte first.
    ''' </summary>
    Public Function SaveSignalTo24BIT_WaveFile(ByVal SSSS() As Double, ByVal TTTT() As Double, ByVal filename As String, ByVal SamplingRate As Integer) As Boolean
        Dim fs As New IO.FileStream(filename, IO.FileMode.Create)
        Dim bw As New IO.BinaryWriter(fs)
        bw.Write("RIFF".ToCharArray())
        bw.Write(CInt((SSSS.Length - 1) * 6 + 44 - 8))
        bw.Write("WAVEfmt ".ToCharArray())
        bw.Write(CInt(16))
        bw.Write(CInt(131073)) ' PCM, 2 channels
        bw.Write(CInt(SamplingRate))
        bw.Write(CInt(6 * SamplingRate)) ' bytes per second
        bw.Write(CShort(6)) ' block align: two channels of 3 bytes
        bw.Write(CShort(24))
        bw.Write("data".ToCharArray())
        bw.Write(CInt((SSSS.Length - 1) * 6))
        For i As Integer = 0 To SSSS.Length - 2
            For Each Sample As Double In {SSSS(i), TTTT(i)}
                Dim B1 As Integer = CInt(Fix(Sample * 8388606))
                If B1 < 0 Then B1 = CInt(16777216L - Math.Abs(B1))
                bw.Write(CByte(B1 And 255))
                bw.Write(CByte((B1 >> 8) And 255))
                bw.Write(CByte((B1 >> 16) And 255))
            Next
        Next
        bw.Close()
        fs.Close()
        Return True
    End Function
    ''' <summary>
    ''' Checks the text of the box that raised the event (and makes it read-only again): a number
    ''' from min to max is returned as it stands; text that is not a number clears the box, and a
    ''' number out of range clears it and shows what is expected; both return "".
    ''' </summary>
    Public Function NumericTextBoxChecking(ByVal min As Double, ByVal max As Double, ByVal sender As Object) As String
        Dim Box As TextBox = CType(sender, TextBox)
        Box.ReadOnly = True
        Try
            Dim Value As Double = Convert.ToDouble(Box.Text)
            If Value >= min And Value <= max Then Return Box.Text
            MsgBox("Number >=" & min.ToString() & " and <" & max.ToString() & " expected!", MsgBoxStyle.OkOnly, "SWPTC warning message")
        Catch
        End Try
        Box.Text = ""
        Return ""
    End Function
End Class
