<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InitialChoice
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(InitialChoice))
        Me.InitialChoiceLabel = New System.Windows.Forms.Label()
        Me.TFS1Button = New System.Windows.Forms.Button()
        Me.SettingsButton = New System.Windows.Forms.Button()
        Me.AbsThButton = New System.Windows.Forms.Button()
        Me.QuitButton = New System.Windows.Forms.Button()
        Me.TFS_LFButton = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.SettingsTextBox1 = New System.Windows.Forms.TextBox()
        Me.SettingsTextBox2 = New System.Windows.Forms.TextBox()
        Me.RunTFS1TextBox1 = New System.Windows.Forms.TextBox()
        Me.TFS_BINTextBox1 = New System.Windows.Forms.TextBox()
        Me.RunTFS1TextBox2 = New System.Windows.Forms.TextBox()
        Me.RunTFS_BINTextBox2 = New System.Windows.Forms.TextBox()
        Me.ABSTHTextBox = New System.Windows.Forms.TextBox()
        Me.ABSTHTextBox2 = New System.Windows.Forms.TextBox()
        Me.InitialChoiceLabel2 = New System.Windows.Forms.Label()
        Me.GoToDataBaseButton = New System.Windows.Forms.Button()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'InitialChoiceLabel
        '
        Me.InitialChoiceLabel.AutoSize = True
        Me.InitialChoiceLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.InitialChoiceLabel.Location = New System.Drawing.Point(33, 126)
        Me.InitialChoiceLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.InitialChoiceLabel.Name = "InitialChoiceLabel"
        Me.InitialChoiceLabel.Size = New System.Drawing.Size(66, 24)
        Me.InitialChoiceLabel.TabIndex = 0
        Me.InitialChoiceLabel.Text = "Label1"
        '
        'TFS1Button
        '
        Me.TFS1Button.BackColor = System.Drawing.Color.WhiteSmoke
        Me.TFS1Button.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TFS1Button.Location = New System.Drawing.Point(21, 269)
        Me.TFS1Button.Margin = New System.Windows.Forms.Padding(4)
        Me.TFS1Button.Name = "TFS1Button"
        Me.TFS1Button.Size = New System.Drawing.Size(505, 83)
        Me.TFS1Button.TabIndex = 2
        Me.TFS1Button.UseVisualStyleBackColor = False
        '
        'SettingsButton
        '
        Me.SettingsButton.BackColor = System.Drawing.Color.WhiteSmoke
        Me.SettingsButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.SettingsButton.Location = New System.Drawing.Point(21, 163)
        Me.SettingsButton.Margin = New System.Windows.Forms.Padding(4)
        Me.SettingsButton.Name = "SettingsButton"
        Me.SettingsButton.Size = New System.Drawing.Size(505, 99)
        Me.SettingsButton.TabIndex = 2
        Me.SettingsButton.UseVisualStyleBackColor = False
        '
        'AbsThButton
        '
        Me.AbsThButton.BackColor = System.Drawing.Color.WhiteSmoke
        Me.AbsThButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.AbsThButton.Location = New System.Drawing.Point(21, 443)
        Me.AbsThButton.Margin = New System.Windows.Forms.Padding(4)
        Me.AbsThButton.Name = "AbsThButton"
        Me.AbsThButton.Size = New System.Drawing.Size(505, 59)
        Me.AbsThButton.TabIndex = 2
        Me.AbsThButton.UseVisualStyleBackColor = False
        '
        'QuitButton
        '
        Me.QuitButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.QuitButton.Location = New System.Drawing.Point(366, 510)
        Me.QuitButton.Margin = New System.Windows.Forms.Padding(4)
        Me.QuitButton.Name = "QuitButton"
        Me.QuitButton.Size = New System.Drawing.Size(160, 60)
        Me.QuitButton.TabIndex = 2
        Me.QuitButton.Text = "QUIT"
        Me.QuitButton.UseVisualStyleBackColor = True
        '
        'TFS_LFButton
        '
        Me.TFS_LFButton.BackColor = System.Drawing.Color.WhiteSmoke
        Me.TFS_LFButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.TFS_LFButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TFS_LFButton.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.TFS_LFButton.Location = New System.Drawing.Point(21, 360)
        Me.TFS_LFButton.Margin = New System.Windows.Forms.Padding(4)
        Me.TFS_LFButton.Name = "TFS_LFButton"
        Me.TFS_LFButton.Size = New System.Drawing.Size(505, 75)
        Me.TFS_LFButton.TabIndex = 2
        Me.TFS_LFButton.UseVisualStyleBackColor = False
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Button1.Location = New System.Drawing.Point(21, 510)
        Me.Button1.Margin = New System.Windows.Forms.Padding(4)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(160, 60)
        Me.Button1.TabIndex = 3
        Me.Button1.Text = "HELP"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'SettingsTextBox1
        '
        Me.SettingsTextBox1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.SettingsTextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.SettingsTextBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.SettingsTextBox1.Location = New System.Drawing.Point(31, 174)
        Me.SettingsTextBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.SettingsTextBox1.Multiline = True
        Me.SettingsTextBox1.Name = "SettingsTextBox1"
        Me.SettingsTextBox1.Size = New System.Drawing.Size(95, 30)
        Me.SettingsTextBox1.TabIndex = 5
        Me.SettingsTextBox1.Text = "SETTINGS"
        '
        'SettingsTextBox2
        '
        Me.SettingsTextBox2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.SettingsTextBox2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.SettingsTextBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.SettingsTextBox2.Location = New System.Drawing.Point(163, 172)
        Me.SettingsTextBox2.Margin = New System.Windows.Forms.Padding(4)
        Me.SettingsTextBox2.Multiline = True
        Me.SettingsTextBox2.Name = "SettingsTextBox2"
        Me.SettingsTextBox2.ReadOnly = True
        Me.SettingsTextBox2.Size = New System.Drawing.Size(346, 83)
        Me.SettingsTextBox2.TabIndex = 6
        Me.SettingsTextBox2.Text = "Press this button to run basic setup." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "This is important to obtain " & _
            "correct signal " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "levels  and  should be done before any " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "test is run."
        '
        'RunTFS1TextBox1
        '
        Me.RunTFS1TextBox1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.RunTFS1TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RunTFS1TextBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.RunTFS1TextBox1.Location = New System.Drawing.Point(31, 279)
        Me.RunTFS1TextBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.RunTFS1TextBox1.Name = "RunTFS1TextBox1"
        Me.RunTFS1TextBox1.Size = New System.Drawing.Size(95, 19)
        Me.RunTFS1TextBox1.TabIndex = 7
        Me.RunTFS1TextBox1.Text = "TFS1 test"
        '
        'TFS_BINTextBox1
        '
        Me.TFS_BINTextBox1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.TFS_BINTextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TFS_BINTextBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TFS_BINTextBox1.Location = New System.Drawing.Point(31, 368)
        Me.TFS_BINTextBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.TFS_BINTextBox1.Name = "TFS_BINTextBox1"
        Me.TFS_BINTextBox1.Size = New System.Drawing.Size(118, 19)
        Me.TFS_BINTextBox1.TabIndex = 8
        Me.TFS_BINTextBox1.Text = "TFSLF test"
        '
        'RunTFS1TextBox2
        '
        Me.RunTFS1TextBox2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.RunTFS1TextBox2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RunTFS1TextBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.RunTFS1TextBox2.Location = New System.Drawing.Point(158, 279)
        Me.RunTFS1TextBox2.Margin = New System.Windows.Forms.Padding(4)
        Me.RunTFS1TextBox2.Multiline = True
        Me.RunTFS1TextBox2.Name = "RunTFS1TextBox2"
        Me.RunTFS1TextBox2.ReadOnly = True
        Me.RunTFS1TextBox2.Size = New System.Drawing.Size(346, 64)
        Me.RunTFS1TextBox2.TabIndex = 9
        Me.RunTFS1TextBox2.Text = "Press this button to run the TFS1 test." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "This is a monaural test for deter" & _
            "mining" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "sensitivity to temporal fine structure." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'RunTFS_BINTextBox2
        '
        Me.RunTFS_BINTextBox2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.RunTFS_BINTextBox2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RunTFS_BINTextBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.RunTFS_BINTextBox2.Location = New System.Drawing.Point(163, 366)
        Me.RunTFS_BINTextBox2.Margin = New System.Windows.Forms.Padding(4)
        Me.RunTFS_BINTextBox2.Multiline = True
        Me.RunTFS_BINTextBox2.Name = "RunTFS_BINTextBox2"
        Me.RunTFS_BINTextBox2.ReadOnly = True
        Me.RunTFS_BINTextBox2.Size = New System.Drawing.Size(346, 64)
        Me.RunTFS_BINTextBox2.TabIndex = 10
        Me.RunTFS_BINTextBox2.Text = "Press this button to run the TFSLF test." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "This is a binaural test for de" & _
            "termining" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "sensitivity to temporal fine structure." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'ABSTHTextBox
        '
        Me.ABSTHTextBox.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ABSTHTextBox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ABSTHTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ABSTHTextBox.Location = New System.Drawing.Point(31, 450)
        Me.ABSTHTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.ABSTHTextBox.Name = "ABSTHTextBox"
        Me.ABSTHTextBox.Size = New System.Drawing.Size(95, 19)
        Me.ABSTHTextBox.TabIndex = 11
        Me.ABSTHTextBox.Text = "AbsTh"
        '
        'InitialChoiceLabel2
        '
        Me.InitialChoiceLabel2.AutoSize = True
        Me.InitialChoiceLabel2.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.InitialChoiceLabel2.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.InitialChoiceLabel2.Location = New System.Drawing.Point(39, 42)
        Me.InitialChoiceLabel2.Name = "InitialChoiceLabel2"
        Me.InitialChoiceLabel2.Size = New System.Drawing.Size(86, 29)
        Me.InitialChoiceLabel2.TabIndex = 13
        Me.InitialChoiceLabel2.Text = "Label2"
        '
        'GoToDataBaseButton
        '
        Me.GoToDataBaseButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.GoToDataBaseButton.Location = New System.Drawing.Point(195, 510)
        Me.GoToDataBaseButton.Name = "GoToDataBaseButton"
        Me.GoToDataBaseButton.Size = New System.Drawing.Size(160, 60)
        Me.GoToDataBaseButton.TabIndex = 15
        Me.GoToDataBaseButton.Text = "  Go to " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "collected data"
        Me.GoToDataBaseButton.UseVisualStyleBackColor = True
        '
        'PictureBox5
        '
        Me.PictureBox5.BackColor = System.Drawing.Color.WhiteSmoke
        Me.PictureBox5.Image = My.Resources.Resource1.Obraz11
        Me.PictureBox5.Location = New System.Drawing.Point(31, 470)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(118, 26)
        Me.PictureBox5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox5.TabIndex = 19
        Me.PictureBox5.TabStop = False
        '
        'PictureBox4
        '
        Me.PictureBox4.BackColor = System.Drawing.Color.WhiteSmoke
        Me.PictureBox4.Image = My.Resources.Resource1.Obraz10
        Me.PictureBox4.Location = New System.Drawing.Point(31, 389)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(118, 41)
        Me.PictureBox4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox4.TabIndex = 18
        Me.PictureBox4.TabStop = False
        '
        'PictureBox3
        '
        Me.PictureBox3.BackColor = System.Drawing.Color.WhiteSmoke
        Me.PictureBox3.Image = My.Resources.Resource1.Obraz3
        Me.PictureBox3.Location = New System.Drawing.Point(31, 302)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(118, 41)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox3.TabIndex = 17
        Me.PictureBox3.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.PictureBox2.Image = My.Resources.Resource1.Obraz4
        Me.PictureBox2.Location = New System.Drawing.Point(31, 194)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(118, 61)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox2.TabIndex = 16
        Me.PictureBox2.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resource1.Linia_1
        Me.PictureBox1.Location = New System.Drawing.Point(37, 9)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(480, 140)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 14
        Me.PictureBox1.TabStop = False
        '
        'InitialChoice
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(542, 575)
        Me.ControlBox = False
        Me.Controls.Add(Me.PictureBox5)
        Me.Controls.Add(Me.PictureBox4)
        Me.Controls.Add(Me.PictureBox3)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.GoToDataBaseButton)
        Me.Controls.Add(Me.InitialChoiceLabel2)
        Me.Controls.Add(Me.ABSTHTextBox2)
        Me.Controls.Add(Me.ABSTHTextBox)
        Me.Controls.Add(Me.RunTFS_BINTextBox2)
        Me.Controls.Add(Me.RunTFS1TextBox2)
        Me.Controls.Add(Me.TFS_BINTextBox1)
        Me.Controls.Add(Me.RunTFS1TextBox1)
        Me.Controls.Add(Me.SettingsTextBox2)
        Me.Controls.Add(Me.SettingsTextBox1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.QuitButton)
        Me.Controls.Add(Me.AbsThButton)
        Me.Controls.Add(Me.SettingsButton)
        Me.Controls.Add(Me.TFS1Button)
        Me.Controls.Add(Me.TFS_LFButton)
        Me.Controls.Add(Me.InitialChoiceLabel)
        Me.Controls.Add(Me.PictureBox1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.Name = "InitialChoice"
        Me.Text = "TFS tests"
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents InitialChoiceLabel As System.Windows.Forms.Label
    Friend WithEvents TFS_LFButton As System.Windows.Forms.Button
    Friend WithEvents TFS1Button As System.Windows.Forms.Button
    Friend WithEvents SettingsButton As System.Windows.Forms.Button
    Friend WithEvents AbsThButton As System.Windows.Forms.Button
    Friend WithEvents QuitButton As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents SettingsTextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents SettingsTextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents RunTFS1TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TFS_BINTextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents RunTFS1TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents RunTFS_BINTextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents ABSTHTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ABSTHTextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents InitialChoiceLabel2 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents GoToDataBaseButton As System.Windows.Forms.Button
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
End Class
