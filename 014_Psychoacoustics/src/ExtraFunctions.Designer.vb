<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExtraFunctions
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SineButton = New System.Windows.Forms.Button
        Me.NoiseButton = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'SineButton
        '
        Me.SineButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.SineButton.Location = New System.Drawing.Point(81, 22)
        Me.SineButton.Name = "SineButton"
        Me.SineButton.Size = New System.Drawing.Size(123, 58)
        Me.SineButton.TabIndex = 0
        Me.SineButton.Text = "Sine"
        Me.SineButton.UseVisualStyleBackColor = True
        '
        'NoiseButton
        '
        Me.NoiseButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.NoiseButton.Location = New System.Drawing.Point(81, 102)
        Me.NoiseButton.Name = "NoiseButton"
        Me.NoiseButton.Size = New System.Drawing.Size(123, 58)
        Me.NoiseButton.TabIndex = 1
        Me.NoiseButton.Text = "NoiseBand"
        Me.NoiseButton.UseVisualStyleBackColor = True
        '
        'ExtraFunctions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(282, 194)
        Me.Controls.Add(Me.NoiseButton)
        Me.Controls.Add(Me.SineButton)
        Me.Name = "ExtraFunctions"
        Me.Text = "ExtraFunctions"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SineButton As System.Windows.Forms.Button
    Friend WithEvents NoiseButton As System.Windows.Forms.Button
End Class
