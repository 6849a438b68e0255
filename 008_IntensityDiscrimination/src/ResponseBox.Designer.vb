<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ResponseBox
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.StopButton = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.ResponseButton1 = New System.Windows.Forms.Button
        Me.ResponseButton2 = New System.Windows.Forms.Button
        Me.ResponseButton3 = New System.Windows.Forms.Button
        Me.KeyboardButton = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'StopButton
        '
        Me.StopButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 24.0!)
        Me.StopButton.Location = New System.Drawing.Point(302, 197)
        Me.StopButton.Name = "StopButton"
        Me.StopButton.Size = New System.Drawing.Size(208, 49)
        Me.StopButton.TabIndex = 4
        Me.StopButton.Text = "Stop/Break"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!)
        Me.Label1.Location = New System.Drawing.Point(44, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "In which interval was the sound louder ?"
        '
        'ResponseButton1
        '
        Me.ResponseButton1.Font = New System.Drawing.Font("Microsoft Sans Serif", 27.75!)
        Me.ResponseButton1.Location = New System.Drawing.Point(59, 46)
        Me.ResponseButton1.Name = "ResponseButton1"
        Me.ResponseButton1.Size = New System.Drawing.Size(215, 105)
        Me.ResponseButton1.TabIndex = 6
        Me.ResponseButton1.Text = "1"
        '
        'ResponseButton2
        '
        Me.ResponseButton2.Font = New System.Drawing.Font("Microsoft Sans Serif", 27.75!)
        Me.ResponseButton2.Location = New System.Drawing.Point(295, 46)
        Me.ResponseButton2.Name = "ResponseButton2"
        Me.ResponseButton2.Size = New System.Drawing.Size(215, 105)
        Me.ResponseButton2.TabIndex = 7
        Me.ResponseButton2.Text = "2"
        '
        'ResponseButton3
        '
        Me.ResponseButton3.Font = New System.Drawing.Font("Microsoft Sans Serif", 27.75!)
        Me.ResponseButton3.Location = New System.Drawing.Point(531, 46)
        Me.ResponseButton3.Name = "ResponseButton3"
        Me.ResponseButton3.Size = New System.Drawing.Size(215, 105)
        Me.ResponseButton3.TabIndex = 8
        Me.ResponseButton3.Text = "3"
        Me.ResponseButton3.Visible = False
        '
        'KeyboardButton
        '
        Me.KeyboardButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 24.0!)
        Me.KeyboardButton.Location = New System.Drawing.Point(59, 197)
        Me.KeyboardButton.Name = "KeyboardButton"
        Me.KeyboardButton.Size = New System.Drawing.Size(208, 49)
        Me.KeyboardButton.TabIndex = 9
        Me.KeyboardButton.Text = "Keyboard"
        '
        'ResponseBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(564, 254)
        Me.ControlBox = False
        Me.Controls.Add(Me.KeyboardButton)
        Me.Controls.Add(Me.ResponseButton3)
        Me.Controls.Add(Me.ResponseButton2)
        Me.Controls.Add(Me.ResponseButton1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.StopButton)
        Me.Location = New System.Drawing.Point(520, 270)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ResponseBox"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Response box"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents StopButton As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ResponseButton1 As System.Windows.Forms.Button
    Friend WithEvents ResponseButton2 As System.Windows.Forms.Button
    Friend WithEvents ResponseButton3 As System.Windows.Forms.Button
    Friend WithEvents KeyboardButton As System.Windows.Forms.Button
End Class
