Imports System.Windows.Forms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Calibration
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Calibration))
        Me.VASTOPButton = New System.Windows.Forms.Button()
        Me.VRMSLabel1 = New System.Windows.Forms.Label()
        Me.MeasuredVoltageTextBox = New System.Windows.Forms.TextBox()
        Me.ContinueButton = New System.Windows.Forms.Button()
        Me.VASTARTButton = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'VASTOPButton
        '
        Me.VASTOPButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.VASTOPButton.Location = New System.Drawing.Point(198, 70)
        Me.VASTOPButton.Name = "VASTOPButton"
        Me.VASTOPButton.Size = New System.Drawing.Size(82, 30)
        Me.VASTOPButton.TabIndex = 40
        Me.VASTOPButton.Text = "STOP"
        Me.VASTOPButton.UseVisualStyleBackColor = True
        '
        'VRMSLabel1
        '
        Me.VRMSLabel1.AutoSize = True
        Me.VRMSLabel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.VRMSLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.VRMSLabel1.Location = New System.Drawing.Point(274, 44)
        Me.VRMSLabel1.Name = "VRMSLabel1"
        Me.VRMSLabel1.Size = New System.Drawing.Size(52, 18)
        Me.VRMSLabel1.TabIndex = 37
        Me.VRMSLabel1.Text = "V RMS"
        Me.VRMSLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'MeasuredVoltageTextBox
        '
        Me.MeasuredVoltageTextBox.AcceptsTab = True
        Me.MeasuredVoltageTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.MeasuredVoltageTextBox.ForeColor = System.Drawing.Color.Red
        Me.MeasuredVoltageTextBox.Location = New System.Drawing.Point(198, 41)
        Me.MeasuredVoltageTextBox.Name = "MeasuredVoltageTextBox"
        Me.MeasuredVoltageTextBox.Size = New System.Drawing.Size(92, 24)
        Me.MeasuredVoltageTextBox.TabIndex = 38
        Me.MeasuredVoltageTextBox.Text = "1.0"
        Me.MeasuredVoltageTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ContinueButton
        '
        Me.ContinueButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ContinueButton.Location = New System.Drawing.Point(298, 70)
        Me.ContinueButton.Name = "ContinueButton"
        Me.ContinueButton.Size = New System.Drawing.Size(82, 30)
        Me.ContinueButton.TabIndex = 42
        Me.ContinueButton.Text = "Continue"
        Me.ContinueButton.UseVisualStyleBackColor = True
        '
        'VASTARTButton
        '
        Me.VASTARTButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.VASTARTButton.Location = New System.Drawing.Point(98, 70)
        Me.VASTARTButton.Name = "VASTARTButton"
        Me.VASTARTButton.Size = New System.Drawing.Size(82, 30)
        Me.VASTARTButton.TabIndex = 41
        Me.VASTARTButton.Text = "START"
        Me.VASTARTButton.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label1.Location = New System.Drawing.Point(6, 2)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(438, 18)
        Me.Label1.TabIndex = 43
        Me.Label1.Text = "Press START button to present 10 seconds of a 1-kHz pure tone."
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label2.Location = New System.Drawing.Point(5, 20)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(523, 18)
        Me.Label2.TabIndex = 44
        Me.Label2.Text = "During playback, measure the RMS voltage being delivered to the headphones."
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label3.Location = New System.Drawing.Point(6, 43)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(192, 18)
        Me.Label3.TabIndex = 45
        Me.Label3.Text = "Enter the voltage in this box."
        '
        'Calibration
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ClientSize = New System.Drawing.Size(534, 106)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.VASTARTButton)
        Me.Controls.Add(Me.ContinueButton)
        Me.Controls.Add(Me.VASTOPButton)
        Me.Controls.Add(Me.VRMSLabel1)
        Me.Controls.Add(Me.MeasuredVoltageTextBox)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(95, 140)
        Me.Name = "Calibration"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Psychoacoustics: Settings"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents VASTOPButton As System.Windows.Forms.Button
    Friend WithEvents VRMSLabel1 As System.Windows.Forms.Label
    Friend WithEvents MeasuredVoltageTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ContinueButton As System.Windows.Forms.Button
    Friend WithEvents VASTARTButton As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
End Class
