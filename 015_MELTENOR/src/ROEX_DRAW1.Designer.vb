<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ROEX_DRAW1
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
        Me.PlotPictureBox = New System.Windows.Forms.PictureBox()
        Me.SaveJPEGButton = New System.Windows.Forms.Button()
        Me.BackButton = New System.Windows.Forms.Button()
        CType(Me.PlotPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PlotPictureBox
        '
        Me.PlotPictureBox.BackColor = System.Drawing.Color.White
        Me.PlotPictureBox.Location = New System.Drawing.Point(0, 0)
        Me.PlotPictureBox.Name = "PlotPictureBox"
        Me.PlotPictureBox.Size = New System.Drawing.Size(640, 440)
        Me.PlotPictureBox.TabIndex = 0
        Me.PlotPictureBox.TabStop = False
        '
        'SaveJPEGButton
        '
        Me.SaveJPEGButton.Location = New System.Drawing.Point(12, 448)
        Me.SaveJPEGButton.Name = "SaveJPEGButton"
        Me.SaveJPEGButton.Size = New System.Drawing.Size(100, 26)
        Me.SaveJPEGButton.TabIndex = 1
        Me.SaveJPEGButton.Text = "Save JPEG"
        Me.SaveJPEGButton.UseVisualStyleBackColor = True
        '
        'BackButton
        '
        Me.BackButton.Location = New System.Drawing.Point(528, 448)
        Me.BackButton.Name = "BackButton"
        Me.BackButton.Size = New System.Drawing.Size(100, 26)
        Me.BackButton.TabIndex = 2
        Me.BackButton.Text = "Back"
        Me.BackButton.UseVisualStyleBackColor = True
        '
        'ROEX_DRAW1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(640, 482)
        Me.Controls.Add(Me.BackButton)
        Me.Controls.Add(Me.SaveJPEGButton)
        Me.Controls.Add(Me.PlotPictureBox)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "ROEX_DRAW1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ROEX"
        Me.TopMost = True
        CType(Me.PlotPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PlotPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents SaveJPEGButton As System.Windows.Forms.Button
    Friend WithEvents BackButton As System.Windows.Forms.Button
End Class
