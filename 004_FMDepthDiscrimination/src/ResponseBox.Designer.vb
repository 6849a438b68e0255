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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ResponseButton1 = New System.Windows.Forms.Button()
        Me.ResponseButton2 = New System.Windows.Forms.Button()
        Me.StopButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.Label1.Location = New System.Drawing.Point(44, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(488, 24)
        Me.Label1.TabIndex = 0
        '
        'ResponseButton1
        '
        Me.ResponseButton1.BackColor = System.Drawing.Color.LightGray
        Me.ResponseButton1.Font = New System.Drawing.Font("Microsoft Sans Serif", 27.75!, System.Drawing.FontStyle.Bold)
        Me.ResponseButton1.Location = New System.Drawing.Point(59, 46)
        Me.ResponseButton1.Name = "ResponseButton1"
        Me.ResponseButton1.Size = New System.Drawing.Size(215, 105)
        Me.ResponseButton1.TabIndex = 1
        Me.ResponseButton1.Text = "1"
        Me.ResponseButton1.UseVisualStyleBackColor = False
        '
        'ResponseButton2
        '
        Me.ResponseButton2.BackColor = System.Drawing.Color.LightGray
        Me.ResponseButton2.Font = New System.Drawing.Font("Microsoft Sans Serif", 27.75!, System.Drawing.FontStyle.Bold)
        Me.ResponseButton2.Location = New System.Drawing.Point(295, 46)
        Me.ResponseButton2.Name = "ResponseButton2"
        Me.ResponseButton2.Size = New System.Drawing.Size(215, 105)
        Me.ResponseButton2.TabIndex = 2
        Me.ResponseButton2.Text = "2"
        Me.ResponseButton2.UseVisualStyleBackColor = False
        '
        'StopButton
        '
        Me.StopButton.Location = New System.Drawing.Point(302, 170)
        Me.StopButton.Name = "StopButton"
        Me.StopButton.Size = New System.Drawing.Size(208, 40)
        Me.StopButton.TabIndex = 3
        Me.StopButton.Text = "Stop/Break"
        '
        'ResponseBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(564, 222)
        Me.ControlBox = False
        Me.Controls.Add(Me.StopButton)
        Me.Controls.Add(Me.ResponseButton2)
        Me.Controls.Add(Me.ResponseButton1)
        Me.Controls.Add(Me.Label1)
        Me.KeyPreview = True
        Me.Name = "ResponseBox"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Response box"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ResponseButton1 As System.Windows.Forms.Button
    Friend WithEvents ResponseButton2 As System.Windows.Forms.Button
    Friend WithEvents StopButton As System.Windows.Forms.Button
End Class
