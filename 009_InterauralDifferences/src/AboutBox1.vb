''' <summary>
''' About window that BIN_MAIN's About item shows. It exists in no file of the first commit; its
''' caller only shows it, so it is a plain window with the program's name.
''' </summary>
Public Class AboutBox1
    Inherits System.Windows.Forms.Form

    Public Sub New()
        Me.Text = "About " & My.Application.Info.Title
        Me.ClientSize = New Size(300, 100)
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Controls.Add(New Label With {.Text = My.Application.Info.Title & " " & My.Application.Info.Version.ToString, .AutoSize = True, .Location = New Point(12, 12)})
    End Sub
End Class
