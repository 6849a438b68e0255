''' <summary>
''' Common helper functions of the MASKING program: this program's copy of 015's DalroLix (MELTENOR's
''' names pointed at MASK), holding only the members that MASKING calls, with pause, LevelCalc and
''' CalcUZero as the other programs of the suite have them.
''' </summary>
Public Class DalroLix
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Indices 1 to 28 hold the sound event values read in TurnOffSystemSounds; index 0 is not
    ''' used.
    ''' </summary>
    Public REG(28) As String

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
                MsgBox("Comas are not allowed on numeric fields!", , MASK.Msg)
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
    Public Function FindMax(xxx() As Double) As Double
        'Purpose:   This code returns the maximum VALUE in the array xxx.
        Dim Lp As Long  'Loop counter.
        'Default to the first element's value:
        FindMax = Math.Abs(xxx(1))
        For Lp = 1 To xxx.Length - 1
            If Math.Abs(xxx(Lp)) > FindMax Then
                FindMax = Math.Abs(xxx(Lp))
            End If
        Next Lp
    End Function   'FindMax
    Public Function pause(ByVal duration As Long) As Boolean
        Dim sleep As Long = 10000
        Dim current_time As Long
        ' DateTime ticks are 100 ns, so 10000 ticks make 1 ms; the loop holds the calling thread.
        current_time = DateTime.Now.Ticks
        current_time += duration * sleep
        While (DateTime.Now.Ticks < current_time)
        End While
    End Function
    Public Function CalcUZero() As Double
        ' The voltage that gives 0 dB SPL in the headphones.
        MASK.UZero = MASK.Voltage * (10 ^ (-MASK.HeadphonesEmits / 20))
        Return MASK.UZero
    End Function
    Public Function LevelCalc(ByVal ZZZ As Double) As Double 'LEVEL without CALIBRATION
        Return 20 * Math.Log10(ZZZ / MASK.UZero)
    End Function
    Public Sub TurnOffSystemSounds()
        ' Each entry is the default value of that event's .Current key.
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
        If MASK.OSName = "WIN8.1" Or MASK.OSName = "WINDOWS 8" Or MASK.OSName = "WINDOWS 10" Or MASK.OSName = "WINDOWS 11" Then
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
End Class
