''' <summary>
''' Lets the user switch masking in the other ear and set its level, writing both directly into
''' TFS1's state; Load mirrors TFS1.MaskingInOtherEar into the checkbox, which also raises its
''' change handler, and Button1 returns control by re-enabling TFS1's menus and swapping visibility.
''' </summary>
Public Class Masking

    Private Sub Masking_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        If TFS1.MaskingInOtherEar = True Then
            CheckBox1.CheckState = CheckState.Checked
        End If
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        TFS1.SettingsToolStripMenuItem1.Enabled = True
        TFS1.ABSTHToolStripMenuItem2.Enabled = True
        TFS1.HelpToolStripMenuItem4.Enabled = True
        TFS1.MaskingToolStripMenuItem2.Enabled = True
        TFS1.Visible = True
        Me.Visible = False
    End Sub
    Private Sub CheckBox1_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox1.CheckedChanged
        TFS1.MaskingInOtherEar = CheckBox1.Checked


        If TFS1.MaskingInOtherEar = True Then
            TFS1.MaskingTextBox.Visible = True
        End If

        If TFS1.MaskingInOtherEar = False Then
            TFS1.MaskingTextBox.Visible = False
        End If

    End Sub

    Private Sub TextBox1_TextChanged(sender As System.Object, e As System.EventArgs) Handles TextBox1.TextChanged
        Dim Level As Integer

        Try
            ' Text is parsed as a double, then rounded, so "40.6" becomes 41; non-numeric or empty
            ' text throws and the Catch clears the box.
            Level = Math.Round(Convert.ToDouble(TextBox1.Text))

            ' Values 0 to 120 inclusive are accepted; anything else clears the box and warns.
            If ((Level < 0) Or (Level > 120)) Then
                TextBox1.Text = ""
                MsgBox("Number (>0 and <120) expexted!!", , "TFS1 warning message")
            Else
                TFS1.PinkNoiseLevelBellow = Convert.ToString(Level)
            End If

        Catch
            TextBox1.Text = ""
        End Try

        ' Any cleared or empty box, including the re-entrant call caused by clearing it, falls
        ' back to level 40.
        If TextBox1.Text = "" Then TFS1.PinkNoiseLevelBellow = 40
        Console.WriteLine(TFS1.PinkNoiseLevelBellow)

    End Sub
End Class
