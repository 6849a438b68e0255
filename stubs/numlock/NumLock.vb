' Stand-in for numlock.exe, the small Windows program the tests start with "on" or "off" to switch
' the keyboard's Num Lock. This host has no keyboard light to switch: it takes the argument and ends
' with exit code 0 (1 for an argument other than "on" or "off").
Module NumLock
    Function Main(ByVal args() As String) As Integer
        If args.Length = 1 AndAlso (args(0).ToLowerInvariant() = "on" OrElse args(0).ToLowerInvariant() = "off") Then Return 0
        Return 1
    End Function
End Module
