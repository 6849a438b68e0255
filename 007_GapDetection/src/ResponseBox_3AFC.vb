''' <summary>
''' The 3AFC response box of a gap-detection run (no file of the first commit holds it): ResponseBox's run with a
''' third interval.
''' </summary>
Public Class ResponseBox_3AFC
    Inherits ResponseBox

    Friend WithEvents ResponseButton3 As New Button

    Public Sub New()
        AddInterval(ResponseButton3)
    End Sub
End Class
