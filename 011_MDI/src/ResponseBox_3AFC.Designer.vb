<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ResponseBox_3AFC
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ResponseBox_3AFC))
        Me.StopButton = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ResponseButton1 = New System.Windows.Forms.Button()
        Me.ResponseButton2 = New System.Windows.Forms.Button()
        Me.OvermodulationButton = New System.Windows.Forms.Button()
        Me.KeyboardButton = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.ResponseButton3 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'StopButton
        '
        Me.StopButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.StopButton.Location = New System.Drawing.Point(379, 195)
        Me.StopButton.Name = "StopButton"
        Me.StopButton.Size = New System.Drawing.Size(208, 49)
        Me.StopButton.TabIndex = 4
        Me.StopButton.Text = "Stop/Break"
        Me.StopButton.UseVisualStyleBackColor = True
        Me.StopButton.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label1.Location = New System.Drawing.Point(108, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(502, 24)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Which of the three intervals contained a modulated signal ?"
        '
        'ResponseButton1
        '
        Me.ResponseButton1.Font = New System.Drawing.Font("Microsoft Sans Serif", 27.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ResponseButton1.Location = New System.Drawing.Point(21, 46)
        Me.ResponseButton1.Name = "ResponseButton1"
        Me.ResponseButton1.Size = New System.Drawing.Size(208, 105)
        Me.ResponseButton1.TabIndex = 6
        Me.ResponseButton1.Text = "1"
        Me.ResponseButton1.UseVisualStyleBackColor = True
        '
        'ResponseButton2
        '
        Me.ResponseButton2.Font = New System.Drawing.Font("Microsoft Sans Serif", 27.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ResponseButton2.Location = New System.Drawing.Point(252, 46)
        Me.ResponseButton2.Name = "ResponseButton2"
        Me.ResponseButton2.Size = New System.Drawing.Size(215, 105)
        Me.ResponseButton2.TabIndex = 7
        Me.ResponseButton2.Text = "2"
        Me.ResponseButton2.UseVisualStyleBackColor = True
        '
        'OvermodulationButton
        '
        Me.OvermodulationButton.BackColor = System.Drawing.Color.Red
        Me.OvermodulationButton.FlatAppearance.BorderSize = 0
        Me.OvermodulationButton.Location = New System.Drawing.Point(21, 157)
        Me.OvermodulationButton.Name = "OvermodulationButton"
        Me.OvermodulationButton.Size = New System.Drawing.Size(683, 23)
        Me.OvermodulationButton.TabIndex = 8
        Me.OvermodulationButton.UseVisualStyleBackColor = False
        '
        'KeyboardButton
        '
        Me.KeyboardButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.KeyboardButton.Location = New System.Drawing.Point(136, 195)
        Me.KeyboardButton.Name = "KeyboardButton"
        Me.KeyboardButton.Size = New System.Drawing.Size(208, 49)
        Me.KeyboardButton.TabIndex = 9
        Me.KeyboardButton.Text = "Keyboard"
        Me.KeyboardButton.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(674, 197)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(40, 47)
        Me.Button1.TabIndex = 10
        Me.Button1.Text = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'ResponseButton3
        '
        Me.ResponseButton3.Font = New System.Drawing.Font("Microsoft Sans Serif", 27.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ResponseButton3.Location = New System.Drawing.Point(489, 46)
        Me.ResponseButton3.Name = "ResponseButton3"
        Me.ResponseButton3.Size = New System.Drawing.Size(215, 105)
        Me.ResponseButton3.TabIndex = 11
        Me.ResponseButton3.Text = "3"
        Me.ResponseButton3.UseVisualStyleBackColor = True
        '
        'ResponseBox_3AFC
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(724, 254)
        Me.ControlBox = False
        Me.Controls.Add(Me.ResponseButton3)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.KeyboardButton)
        Me.Controls.Add(Me.OvermodulationButton)
        Me.Controls.Add(Me.ResponseButton2)
        Me.Controls.Add(Me.ResponseButton1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.StopButton)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(520, 270)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(740, 292)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(740, 292)
        Me.Name = "ResponseBox_3AFC"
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
    Friend WithEvents OvermodulationButton As System.Windows.Forms.Button
    Friend WithEvents KeyboardButton As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents ResponseButton3 As System.Windows.Forms.Button
End Class
