''' <summary>
''' Response box of a 3 AFC intensity discrimination run: ResponseBox with a third interval and
''' answer button. It exists in no file of the first commit.
''' </summary>
Public Class ResponseBox_3AFC
    Inherits ResponseBox

    Public Sub New()
        MyBase.New()
        NumberOfIntervals = 3
    End Sub
End Class
