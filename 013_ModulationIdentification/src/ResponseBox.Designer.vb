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
        Me.Label1 = New System.Windows.Forms.Label
        Me.ResponseButton1 = New System.Windows.Forms.Button
        Me.ResponseButton2 = New System.Windows.Forms.Button
        Me.PairLabel = New System.Windows.Forms.Label
        Me.StopButton = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label1.Location = New System.Drawing.Point(44, 9)
        Me.Label1.Text = "In which interval was the tone frequency modulated (FM) ?"
        Me.Label1.Name = "Label1"
        '
        'ResponseButton1
        '
        Me.ResponseButton1.Font = New System.Drawing.Font("Microsoft Sans Serif", 27.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ResponseButton1.Location = New System.Drawing.Point(59, 46)
        Me.ResponseButton1.Size = New System.Drawing.Size(215, 105)
        Me.ResponseButton1.Text = "1"
        Me.ResponseButton1.Name = "ResponseButton1"
        '
        'ResponseButton2
        '
        Me.ResponseButton2.Font = New System.Drawing.Font("Microsoft Sans Serif", 27.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ResponseButton2.Location = New System.Drawing.Point(295, 46)
        Me.ResponseButton2.Size = New System.Drawing.Size(215, 105)
        Me.ResponseButton2.Text = "2"
        Me.ResponseButton2.Name = "ResponseButton2"
        '
        'PairLabel
        '
        Me.PairLabel.AutoSize = True
        Me.PairLabel.Location = New System.Drawing.Point(59, 165)
        Me.PairLabel.Text = ""
        Me.PairLabel.Name = "PairLabel"
        '
        'StopButton
        '
        Me.StopButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.StopButton.Location = New System.Drawing.Point(302, 197)
        Me.StopButton.Size = New System.Drawing.Size(208, 49)
        Me.StopButton.Text = "Stop/Break"
        Me.StopButton.Name = "StopButton"
        '
        'ResponseBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(580, 254)
        Me.ControlBox = False
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Response box : 2 AFC"
        Me.TopMost = True
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ResponseButton1)
        Me.Controls.Add(Me.ResponseButton2)
        Me.Controls.Add(Me.PairLabel)
        Me.Controls.Add(Me.StopButton)
        Me.Name = "ResponseBox"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ResponseButton1 As System.Windows.Forms.Button
    Friend WithEvents ResponseButton2 As System.Windows.Forms.Button
    Friend WithEvents PairLabel As System.Windows.Forms.Label
    Friend WithEvents StopButton As System.Windows.Forms.Button
End Class
