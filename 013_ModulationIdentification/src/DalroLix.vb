' DalroLix: copy of 015_MELTENOR's DalroLix holding only the members this program calls, with MELTENOR pointed at
' MainStartup; CalcUZero and LevelCalc are written from their callers (MainStartup.POCZ and Load).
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
                MsgBox("Comas are not allowed on numeric fields!", , MainStartup.Msg)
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
        If MainStartup.OSName = "WIN8.1" Or MainStartup.OSName = "WINDOWS 8" Or MainStartup.OSName = "WINDOWS 10" Or MainStartup.OSName = "WINDOWS 11" Then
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
    ''' <summary>
    ''' Reference voltage of 0 dB: the voltage that gives HeadphonesEmits dB, lowered to 0 dB.
    ''' </summary>
    Public Sub CalcUZero()
        MainStartup.UZero = MainStartup.Voltage * 10 ^ (-MainStartup.HeadphonesEmits / 20)
    End Sub
    Public Function LevelCalc(ByVal Amplitude As Double) As Double
        LevelCalc = 20 * Math.Log10(Amplitude / MainStartup.UZero)
    End Function
#End Region
End Class
