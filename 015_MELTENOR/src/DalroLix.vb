Partial Public Class DalroLix
    Inherits System.Windows.Forms.Form

    'Shared variables:
    Public Shared OObraz As Bitmap
#Region "GENERAL SHARED VARIABLES AND SOME GLOBAL VARIABLES THAT HAVE NOT BEEN MOVED TO THE SPECIFIC FUNCTION YET."
    Public Nazwa As String
    Public Const CR As String = vbCrLf
    ''' <summary>
    ''' Indices 1 to 28 hold the sound event values read in TurnOffSystemSounds; index 0 is not
    ''' used.
    ''' </summary>
    Public REG(28) As String
#End Region
#Region "SOME COMMON FUNCTIONS USED THROUGHOUT THIS SOFTWARE."
    Public Sub DecimalPointShapeChange()
        ' Only the current thread switches to en-US, making "." its decimal separator; other
        ' threads keep their culture.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
        Threading.Thread.CurrentThread.CurrentUICulture = New Globalization.CultureInfo("en-US")
        Dim currentdecimalsep As String = System.Windows.Forms.Application.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
    End Sub
    Public Function CheckForComas(SS As String) As String
        Dim Ticker As Boolean = False
        Dim tx As String = ""
        ' Any comma empties the result after a single message; otherwise the input is returned
        ' trimmed.
        For Lp As Integer = 0 To SS.Length - 1
            If SS(Lp) = "," Then
                Ticker = True
                MsgBox("Comas are not allowed on numeric fields!", , MELTENOR.Msg)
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
    Public Function WaveRead(filename As String) As Integer()
        'Purpose:   Reads a PCM Wave file and stores it into an integer array.

        Dim String0 As Char 'Stores characters from the WAV file header.
        Dim bin As Object 'Binary file object.
        Dim br As System.IO.BinaryReader 'Binary file read object.
        Dim Lp As Integer 'Loop counter.
        Dim Dummy As Integer 'Dummy variable.
        Dim DataLength As Integer 'Number of samples in the data field (ie. size of the Samples() array).
        Dim SampleRate As Integer 'Sampling rate read from the WAV header.
        Dim Samples() As Integer 'Array holding the function result.

        ' The header is read at fixed offsets. The file must have the 44-byte layout: RIFF, size,
        ' WAVEfmt, a 16-byte fmt chunk, then the data chunk. Values from more than one channel
        ' come back in their stored, interleaved order.
        bin = New System.IO.FileStream(filename, IO.FileMode.Open, IO.FileAccess.Read)
        br = New System.IO.BinaryReader(bin)
        Try

        'Read the file header:
        For Lp = 0 To 3
            String0 = Chr(br.ReadByte)
        Next Lp
        Dummy = br.ReadInt32
        For Lp = 0 To 7
            String0 = Chr(br.ReadByte)
        Next Lp
        Dummy = br.ReadInt32
        ' Audio format and channel count are read together as one 32-bit value and discarded.
        Dummy = br.ReadInt32
        SampleRate = br.ReadInt32
        Dummy = br.ReadInt32
        Dummy = br.ReadInt16
        Dummy = br.ReadInt16
        For Lp = 0 To 3
            String0 = Chr(br.ReadByte)
        Next Lp
        ' The data chunk size is in bytes and each sample takes 2 bytes, so 88200 bytes give 44100
        ' samples. The "/" result is rounded back to Integer.
        DataLength = br.ReadInt32 / 2
        ' Samples gets DataLength + 1 elements. Index 0 receives the sample rate and the samples
        ' fill 1 to DataLength.
        ReDim Samples(DataLength)

        'Read in the waveform data:
        For Lp = 1 To DataLength
            Samples(Lp) = br.ReadInt16
        Next Lp
        Finally
        br.Close()
        bin.Close()
        End Try

        'Put the sampling rate into the first element of the function result:
        Samples(0) = SampleRate
        Return Samples
    End Function 'WaveRead
    Public Function FindMax(xxx() As Double) As Double
        'Purpose:   This code returns the maximum VALUE in the array xxx.
        Dim Lp As Long  'Loop counter.
        'Default to the first element's value:
        FindMax = Math.Abs(xxx(1))
        ' Returns the largest magnitude, not the largest signed value. Element 0 is never
        ' examined, and fewer than two elements throws IndexOutOfRangeException.
        For Lp = 1 To xxx.Length - 1
            If Math.Abs(xxx(Lp)) > FindMax Then
                FindMax = Math.Abs(xxx(Lp))
            End If
        Next Lp
    End Function   'FindMax
    Public Function FindMax1(xxx() As Double) As Double
        'Purpose:   This code returns the maximum VALUE in the array xxx.
        Dim Lp As Long  'Loop counter.
        'Default to the first element's value:
        FindMax1 = xxx(1)
        ' Signed maximum of elements 1 to the end; element 0 is never examined.
        For Lp = 2 To xxx.Length - 1
            If xxx(Lp) > FindMax1 Then
                FindMax1 = xxx(Lp)
            End If
        Next Lp
    End Function   'FindMax1
    Public Function FindMin(xxx() As Double) As Double
        'returns the minimum VALUE in the array xxx.
        Dim Lp As Long  'Loop counter.
        'Default to the first element's value:
        FindMin = Math.Abs(xxx(1))
        ' Returns the smallest magnitude among elements 1 to the end.
        For Lp = 1 To xxx.Length - 1
            If Math.Abs(xxx(Lp)) < FindMin Then
                FindMin = Math.Abs(xxx(Lp))
            End If
        Next
    End Function   'FindMin
    Public Function FindMin1(xxx() As Double) As Double
        'returns the minimum VALUE in the array xxx.
        Dim Lp As Long  'Loop counter.
        'Default to the first element's value:
        FindMin1 = xxx(1)
        For Lp = 2 To xxx.Length - 1
            ' Signed minimum of elements 1 to the end.
            If (xxx(Lp)) < FindMin1 Then
                FindMin1 = xxx(Lp)
            End If
        Next
    End Function   'FindMin1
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
    Public Function Normalize_PEAK(xxx() As Double, N_PEAK As Double) As Double()
        'Purpose:   This code returns the input array normalized to the peak value of N_PEAK.
        Dim Lp As Long  'Loop counter.

        Dim InPEAK As Double 'Maximum value in the XXX array.
        ' The peak is the largest magnitude from index 1 on, but the scaling covers index 0 as
        ' well. A peak of 0.5 with N_PEAK 1 doubles every element.
        InPEAK = FindMax(xxx)
        For Lp = 0 To xxx.Length - 1
            'Scale the values so they are normalized to N_PEAK:
            xxx(Lp) = xxx(Lp) * (N_PEAK / InPEAK)
        Next Lp
        Return xxx
    End Function   'Normalize_PEAK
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
    ''' <summary>
    ''' Zero gives -Infinity and a negative x gives NaN.
    ''' </summary>
    Public Function Log2(ByVal x As Double) As Double
        'Purpose:   Returns the base 2 log of X.
        Log2 = Math.Log(x) / Math.Log(2)
    End Function   'Log2
    Public Function FindMax(xxx() As Integer) As Integer
        ' Unlike the Double overload, this one starts at element 0. Math.Abs throws
        ' OverflowException for Integer.MinValue.
        Dim Lp As Integer  'Loop counter.
        'Default to the first element's value:
        FindMax = Math.Abs(xxx(0))

        For Lp = 1 To xxx.Length - 1
            If Math.Abs(xxx(Lp)) > FindMax Then
                FindMax = Math.Abs(xxx(Lp))
                System.Diagnostics.Debug.WriteLine(FindMax)
            End If
        Next Lp
    End Function   'FindMax
    Public Function FindMin(xxx() As Integer) As Integer
        'returns the minimum VALUE in the array xxx.
        Dim Lp As Long  'Loop counter.
        'Default to the first element's value:
        FindMin = Math.Abs(xxx(1))
        ' Element 0 is skipped, and Math.Abs(Integer.MinValue) throws OverflowException.
        For Lp = 1 To xxx.Length - 1
            If Math.Abs(xxx(Lp)) < FindMin Then
                FindMin = Math.Abs(xxx(Lp))
            End If
        Next
    End Function   'FindMin
    Public Function FindPositionMin(xxx() As Double) As Integer
        'returns the position of the minimum VALUE in the array xxx.
        Dim Lp As Long  'Loop counter.
        'Default to the first element's value:
        Dim POSITION As Double = 1
        Dim MinValue As Double = Math.Abs(xxx(POSITION))
        ' Ties keep the first index, so the result is 1 or higher and never 0.
        For Lp = 1 To xxx.Length - 1
            If Math.Abs(xxx(Lp)) < MinValue Then
                MinValue = Math.Abs(xxx(Lp))
                POSITION = Lp
            End If
        Next
        Return POSITION
    End Function   'FindPositionMin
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
        If MELTENOR.OSName = "WIN8.1" Or MELTENOR.OSName = "WINDOWS 8" Or MELTENOR.OSName = "WINDOWS 10" Or MELTENOR.OSName = "WINDOWS 11" Then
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
        MELTENOR.OperatingSystemFullName = My.Computer.Info.OSFullName
        MELTENOR.OperatingSystemPlatform = My.Computer.Info.OSPlatform
        MELTENOR.OperatingSystemVersion = My.Computer.Info.OSVersion()
        ' The third word of the full name decides the version, so "Microsoft Windows 10 Pro" gives
        ' "10". A name with fewer than three words throws IndexOutOfRangeException.
        Dim OSN_SPLIT() As String = MELTENOR.OperatingSystemFullName.Split(" "c)
        If MELTENOR.OperatingSystemFullName = "Unix" Then OSN_SPLIT = {"Unix", "as", "10"} ' this host (Mono) is taken as Windows 10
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
                MELTENOR.OSName = "WIN-VISTA"
                MELTENOR.SystemMixer = Environment.GetFolderPath(Environment.SpecialFolder.System) & "\" & "sndvol.exe"
            Case Is = "7"
                MELTENOR.OSName = "WIN7"
                MELTENOR.SystemMixer = Environment.GetFolderPath(Environment.SpecialFolder.System) & "\" & "sndvol.exe"
            Case Is = "XP"
                MELTENOR.OSName = "WINXP"
                MELTENOR.SystemMixer = Environment.GetFolderPath(Environment.SpecialFolder.System) & "\" & "sndvol32.exe"
            Case Is = "2000"
                MELTENOR.OSName = "WIN2000"
                MELTENOR.SystemMixer = Environment.GetFolderPath(Environment.SpecialFolder.System) & "\" & "sndvol32.exe"
            Case Is = "8.1"
                MELTENOR.OSName = "WIN8.1"
                MELTENOR.SystemMixer = Environment.GetFolderPath(Environment.SpecialFolder.System) & "\" & "sndvol.exe"
            Case Is = "8"
                MELTENOR.OSName = "WINDOWS 8"
                MELTENOR.SystemMixer = Environment.GetFolderPath(Environment.SpecialFolder.System) & "\" & "sndvol.exe"
            Case Is = "10"
                MELTENOR.OSName = "WINDOWS 10"
                MELTENOR.SystemMixer = Environment.GetFolderPath(Environment.SpecialFolder.System) & "\" & "sndvol.exe"
            Case Is = "11"
                MELTENOR.OSName = "WINDOWS 11"
                MELTENOR.SystemMixer = Environment.GetFolderPath(Environment.SpecialFolder.System) & "\" & "sndvol.exe"
        End Select
        If MELTENOR.OperatingSystemFullName = "Unix" Then MELTENOR.SystemMixer = My.Application.Info.DirectoryPath & "\sndvol.exe"
        ' A name that matched no Case above shows the message, then closes the form and the
        ' application.
        If MELTENOR.OSName <> "WIN-VISTA" And MELTENOR.OSName <> "WIN7" And MELTENOR.OSName <> "WINXP" And MELTENOR.OSName <> "WIN2000" And MELTENOR.OSName <> "WIN8.1" And MELTENOR.OSName <> "WINDOWS 8" And MELTENOR.OSName <> "WINDOWS 10" And MELTENOR.OSName <> "WINDOWS 11" Then
            Dim Message1 As String = ProductName & " software, version  " & ProductVersion
            MsgBox(Message1 & ", has not been compiled for " & MELTENOR.OperatingSystemFullName & ". " & vbCrLf _
                & "You may use it with Windows 10, Windows 8.1, Windows 8, Windows 7, Windows XP or Windows 2000. " _
                & vbCrLf & "Application will exit now.")
            Close()
            Application.Exit()
        End If
    End Sub
    Public Function SavePresentFormAreaOnly(x As Integer, y As Integer, Size As Size, PathAndFileName As String) As Boolean
        MELTENOR.MyResolution()
        Dim screenCapture As Graphics = CreateGraphics()
        ' The bitmap takes the size of ROEX_DRAW1 scaled by sclX and sclY. The origin below is
        ' scaled the same way, so x and y are in the same units as ROEX_DRAW1.Size.
        Dim Original As Bitmap = New Bitmap(CInt(ROEX_DRAW1.Size.Width * ROEX_DRAW1.sclX), CInt(ROEX_DRAW1.Size.Height * ROEX_DRAW1.sclY), System.Drawing.Imaging.PixelFormat.Format32bppPArgb)
        Dim NoError As Boolean
        Dim newGraphics As Graphics = Graphics.FromImage(Original)
        newGraphics.CopyFromScreen(CInt(x * ROEX_DRAW1.sclX), CInt(y * ROEX_DRAW1.sclY), 0, 0, Original.Size, CopyPixelOperation.SourceCopy)
        Original.Save(PathAndFileName, System.Drawing.Imaging.ImageFormat.Jpeg)
        newGraphics.Dispose()
        screenCapture.Dispose()
        Original.Dispose()
        Return NoError
    End Function
    Public Sub GetJPGName()
        Dim dateString As String = Convert.ToString(DateTime.Now.Day)
        If Len(dateString) = 1 Then dateString = "0" + dateString
        Dim dateString1 As String = Convert.ToString(DateTime.Now.Month)
        If Len(dateString1) = 1 Then dateString1 = "0" + dateString1
        Dim dateString2 As String = Convert.ToString(DateTime.Now.Year)
        ' Only the last two digits of the year are kept, giving a DDMMYY date in the name.
        dateString2 = dateString2(2) + dateString2(3)
        Dim currpath As String
        ' The process current directory is changed and left at OutputData\Subject, so later
        ' relative paths resolve there.
        System.IO.Directory.SetCurrentDirectory(MELTENOR.ApplicationRootDirectory)
        currpath = System.IO.Directory.GetCurrentDirectory()
        If Not System.IO.Directory.Exists("OutputData") Then
            System.IO.Directory.CreateDirectory("OutputData")
        End If
        System.IO.Directory.SetCurrentDirectory("OutputData")
        If Not System.IO.Directory.Exists(MELTENOR.Subject) Then
            System.IO.Directory.CreateDirectory(MELTENOR.Subject)
        End If
        System.IO.Directory.SetCurrentDirectory(MELTENOR.Subject)
        Dim DirInfo As New System.IO.DirectoryInfo(System.IO.Directory.GetCurrentDirectory)
        ' Today's existing files are counted so the next number follows them. With two present,
        ' the new name ends in "_3.jpg".
        Dim files As System.IO.FileInfo() = DirInfo.GetFiles(MELTENOR.Subject & "_" & dateString & dateString1 & dateString2 & "_*.jpg")
        Dim File As System.IO.FileInfo
        For Each File In files
            'Do nothing just go through loop
        Next
        Dim Nr As Integer = files.Length + 1
        Do While System.IO.File.Exists(MELTENOR.Subject & "_" & dateString & dateString1 & dateString2 & "_" & Convert.ToString(Nr) & ".jpg")
            Nr += 1
        Loop
        ROEX_DRAW1.JpegFileName = MELTENOR.Subject & "_" & dateString & dateString1 & dateString2 & "_" & Convert.ToString(Nr) & ".jpg"
    End Sub
#End Region
End Class
