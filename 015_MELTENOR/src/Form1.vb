''' <summary>
''' Declares an empty form class that holds no code of its own.
''' </summary>
Public Class Form1

End Class
