<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ModulationTypeDiscriminationTrial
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
        Me.SignalGroupBox = New System.Windows.Forms.GroupBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.SubjectTextBox = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.EarComboBox = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.SignalFrequencyTextBox = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.SignalLevelTextBox = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.SignalDurationTextBox = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.ISITextBox = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.RLRTextBox = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.RiseFallTextBox = New System.Windows.Forms.TextBox
        Me.ModulationGroupBox = New System.Windows.Forms.GroupBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.ModulationRateTextBox = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.SteadyStateDurationTextBox = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.TransitionDurationTextBox = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.ModulatorStartingPhasesComboBox = New System.Windows.Forms.ComboBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.NumberofPairsComboBox = New System.Windows.Forms.ComboBox
        Me.PsychometricFunctionGroupBox = New System.Windows.Forms.GroupBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.DPrime1Label = New System.Windows.Forms.Label
        Me.AMDepth1TextBox = New System.Windows.Forms.TextBox
        Me.FMDeviation1TextBox = New System.Windows.Forms.TextBox
        Me.DPrime2Label = New System.Windows.Forms.Label
        Me.AMDepth2TextBox = New System.Windows.Forms.TextBox
        Me.FMDeviation2TextBox = New System.Windows.Forms.TextBox
        Me.DPrime3Label = New System.Windows.Forms.Label
        Me.AMDepth3TextBox = New System.Windows.Forms.TextBox
        Me.FMDeviation3TextBox = New System.Windows.Forms.TextBox
        Me.DPrime4Label = New System.Windows.Forms.Label
        Me.AMDepth4TextBox = New System.Windows.Forms.TextBox
        Me.FMDeviation4TextBox = New System.Windows.Forms.TextBox
        Me.DPrime5Label = New System.Windows.Forms.Label
        Me.AMDepth5TextBox = New System.Windows.Forms.TextBox
        Me.FMDeviation5TextBox = New System.Windows.Forms.TextBox
        Me.ControlButtonGroupBox = New System.Windows.Forms.GroupBox
        Me.StartButton = New System.Windows.Forms.Button
        Me.QuitBackButton = New System.Windows.Forms.Button
        Me.SignalGroupBox.SuspendLayout()
        Me.ModulationGroupBox.SuspendLayout()
        Me.PsychometricFunctionGroupBox.SuspendLayout()
        Me.ControlButtonGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'SignalGroupBox
        '
        Me.SignalGroupBox.Controls.Add(Me.Label1)
        Me.SignalGroupBox.Controls.Add(Me.SubjectTextBox)
        Me.SignalGroupBox.Controls.Add(Me.Label2)
        Me.SignalGroupBox.Controls.Add(Me.EarComboBox)
        Me.SignalGroupBox.Controls.Add(Me.Label3)
        Me.SignalGroupBox.Controls.Add(Me.SignalFrequencyTextBox)
        Me.SignalGroupBox.Controls.Add(Me.Label4)
        Me.SignalGroupBox.Controls.Add(Me.SignalLevelTextBox)
        Me.SignalGroupBox.Controls.Add(Me.Label5)
        Me.SignalGroupBox.Controls.Add(Me.SignalDurationTextBox)
        Me.SignalGroupBox.Controls.Add(Me.Label6)
        Me.SignalGroupBox.Controls.Add(Me.ISITextBox)
        Me.SignalGroupBox.Controls.Add(Me.Label7)
        Me.SignalGroupBox.Controls.Add(Me.RLRTextBox)
        Me.SignalGroupBox.Controls.Add(Me.Label8)
        Me.SignalGroupBox.Controls.Add(Me.RiseFallTextBox)
        Me.SignalGroupBox.Location = New System.Drawing.Point(12, 12)
        Me.SignalGroupBox.Size = New System.Drawing.Size(330, 262)
        Me.SignalGroupBox.Text = "Signal"
        Me.SignalGroupBox.TabStop = False
        Me.SignalGroupBox.Name = "SignalGroupBox"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 27)
        Me.Label1.Text = "Subject"
        Me.Label1.Name = "Label1"
        '
        'SubjectTextBox
        '
        Me.SubjectTextBox.Location = New System.Drawing.Point(190, 24)
        Me.SubjectTextBox.Size = New System.Drawing.Size(125, 20)
        Me.SubjectTextBox.Text = ""
        Me.SubjectTextBox.Name = "SubjectTextBox"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(10, 55)
        Me.Label2.Text = "Ear"
        Me.Label2.Name = "Label2"
        '
        'EarComboBox
        '
        Me.EarComboBox.Location = New System.Drawing.Point(190, 52)
        Me.EarComboBox.Size = New System.Drawing.Size(125, 20)
        Me.EarComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.EarComboBox.Name = "EarComboBox"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(10, 83)
        Me.Label3.Text = "Carrier frequency (Hz)"
        Me.Label3.Name = "Label3"
        '
        'SignalFrequencyTextBox
        '
        Me.SignalFrequencyTextBox.Location = New System.Drawing.Point(190, 80)
        Me.SignalFrequencyTextBox.Size = New System.Drawing.Size(125, 20)
        Me.SignalFrequencyTextBox.Text = "1000"
        Me.SignalFrequencyTextBox.Name = "SignalFrequencyTextBox"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(10, 111)
        Me.Label4.Text = "Level (dB SPL)"
        Me.Label4.Name = "Label4"
        '
        'SignalLevelTextBox
        '
        Me.SignalLevelTextBox.Location = New System.Drawing.Point(190, 108)
        Me.SignalLevelTextBox.Size = New System.Drawing.Size(125, 20)
        Me.SignalLevelTextBox.Text = "70"
        Me.SignalLevelTextBox.Name = "SignalLevelTextBox"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(10, 139)
        Me.Label5.Text = "Duration (ms)"
        Me.Label5.Name = "Label5"
        '
        'SignalDurationTextBox
        '
        Me.SignalDurationTextBox.Location = New System.Drawing.Point(190, 136)
        Me.SignalDurationTextBox.Size = New System.Drawing.Size(125, 20)
        Me.SignalDurationTextBox.Text = "1000"
        Me.SignalDurationTextBox.Name = "SignalDurationTextBox"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(10, 167)
        Me.Label6.Text = "ISI (ms)"
        Me.Label6.Name = "Label6"
        '
        'ISITextBox
        '
        Me.ISITextBox.Location = New System.Drawing.Point(190, 164)
        Me.ISITextBox.Size = New System.Drawing.Size(125, 20)
        Me.ISITextBox.Text = "500"
        Me.ISITextBox.Name = "ISITextBox"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(10, 195)
        Me.Label7.Text = "Level roving (dB)"
        Me.Label7.Name = "Label7"
        '
        'RLRTextBox
        '
        Me.RLRTextBox.Location = New System.Drawing.Point(190, 192)
        Me.RLRTextBox.Size = New System.Drawing.Size(125, 20)
        Me.RLRTextBox.Text = "6"
        Me.RLRTextBox.Name = "RLRTextBox"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(10, 223)
        Me.Label8.Text = "Rise/fall time (ms)"
        Me.Label8.Name = "Label8"
        '
        'RiseFallTextBox
        '
        Me.RiseFallTextBox.Location = New System.Drawing.Point(190, 220)
        Me.RiseFallTextBox.Size = New System.Drawing.Size(125, 20)
        Me.RiseFallTextBox.Text = "10"
        Me.RiseFallTextBox.Name = "RiseFallTextBox"
        '
        'ModulationGroupBox
        '
        Me.ModulationGroupBox.Controls.Add(Me.Label9)
        Me.ModulationGroupBox.Controls.Add(Me.ModulationRateTextBox)
        Me.ModulationGroupBox.Controls.Add(Me.Label10)
        Me.ModulationGroupBox.Controls.Add(Me.SteadyStateDurationTextBox)
        Me.ModulationGroupBox.Controls.Add(Me.Label11)
        Me.ModulationGroupBox.Controls.Add(Me.TransitionDurationTextBox)
        Me.ModulationGroupBox.Controls.Add(Me.Label12)
        Me.ModulationGroupBox.Controls.Add(Me.ModulatorStartingPhasesComboBox)
        Me.ModulationGroupBox.Controls.Add(Me.Label13)
        Me.ModulationGroupBox.Controls.Add(Me.NumberofPairsComboBox)
        Me.ModulationGroupBox.Location = New System.Drawing.Point(354, 12)
        Me.ModulationGroupBox.Size = New System.Drawing.Size(330, 262)
        Me.ModulationGroupBox.Text = "Modulation (trapezoidal)"
        Me.ModulationGroupBox.Name = "ModulationGroupBox"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(10, 27)
        Me.Label9.Text = "Modulation rate (Hz)"
        Me.Label9.Name = "Label9"
        '
        'ModulationRateTextBox
        '
        Me.ModulationRateTextBox.Location = New System.Drawing.Point(190, 24)
        Me.ModulationRateTextBox.Size = New System.Drawing.Size(125, 20)
        Me.ModulationRateTextBox.Text = "4"
        Me.ModulationRateTextBox.Name = "ModulationRateTextBox"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(10, 55)
        Me.Label10.Text = "Steady state duration (ms)"
        Me.Label10.Name = "Label10"
        '
        'SteadyStateDurationTextBox
        '
        Me.SteadyStateDurationTextBox.Location = New System.Drawing.Point(190, 52)
        Me.SteadyStateDurationTextBox.Size = New System.Drawing.Size(125, 20)
        Me.SteadyStateDurationTextBox.Text = "75"
        Me.SteadyStateDurationTextBox.Name = "SteadyStateDurationTextBox"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(10, 83)
        Me.Label11.Text = "Transition duration (ms)"
        Me.Label11.Name = "Label11"
        '
        'TransitionDurationTextBox
        '
        Me.TransitionDurationTextBox.Location = New System.Drawing.Point(190, 80)
        Me.TransitionDurationTextBox.Size = New System.Drawing.Size(125, 20)
        Me.TransitionDurationTextBox.Text = "50"
        Me.TransitionDurationTextBox.ReadOnly = True
        Me.TransitionDurationTextBox.Name = "TransitionDurationTextBox"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(10, 111)
        Me.Label12.Text = "Modulator starting phases"
        Me.Label12.Name = "Label12"
        '
        'ModulatorStartingPhasesComboBox
        '
        Me.ModulatorStartingPhasesComboBox.Location = New System.Drawing.Point(190, 108)
        Me.ModulatorStartingPhasesComboBox.Size = New System.Drawing.Size(125, 20)
        Me.ModulatorStartingPhasesComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ModulatorStartingPhasesComboBox.Name = "ModulatorStartingPhasesComboBox"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(10, 139)
        Me.Label13.Text = "Number of pairs"
        Me.Label13.Name = "Label13"
        '
        'NumberofPairsComboBox
        '
        Me.NumberofPairsComboBox.Location = New System.Drawing.Point(190, 136)
        Me.NumberofPairsComboBox.Size = New System.Drawing.Size(125, 20)
        Me.NumberofPairsComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.NumberofPairsComboBox.Name = "NumberofPairsComboBox"
        '
        'PsychometricFunctionGroupBox
        '
        Me.PsychometricFunctionGroupBox.Controls.Add(Me.Label14)
        Me.PsychometricFunctionGroupBox.Controls.Add(Me.Label15)
        Me.PsychometricFunctionGroupBox.Controls.Add(Me.Label16)
        Me.PsychometricFunctionGroupBox.Controls.Add(Me.DPrime1Label)
        Me.PsychometricFunctionGroupBox.Controls.Add(Me.AMDepth1TextBox)
        Me.PsychometricFunctionGroupBox.Controls.Add(Me.FMDeviation1TextBox)
        Me.PsychometricFunctionGroupBox.Controls.Add(Me.DPrime2Label)
        Me.PsychometricFunctionGroupBox.Controls.Add(Me.AMDepth2TextBox)
        Me.PsychometricFunctionGroupBox.Controls.Add(Me.FMDeviation2TextBox)
        Me.PsychometricFunctionGroupBox.Controls.Add(Me.DPrime3Label)
        Me.PsychometricFunctionGroupBox.Controls.Add(Me.AMDepth3TextBox)
        Me.PsychometricFunctionGroupBox.Controls.Add(Me.FMDeviation3TextBox)
        Me.PsychometricFunctionGroupBox.Controls.Add(Me.DPrime4Label)
        Me.PsychometricFunctionGroupBox.Controls.Add(Me.AMDepth4TextBox)
        Me.PsychometricFunctionGroupBox.Controls.Add(Me.FMDeviation4TextBox)
        Me.PsychometricFunctionGroupBox.Controls.Add(Me.DPrime5Label)
        Me.PsychometricFunctionGroupBox.Controls.Add(Me.AMDepth5TextBox)
        Me.PsychometricFunctionGroupBox.Controls.Add(Me.FMDeviation5TextBox)
        Me.PsychometricFunctionGroupBox.Location = New System.Drawing.Point(12, 282)
        Me.PsychometricFunctionGroupBox.Size = New System.Drawing.Size(672, 200)
        Me.PsychometricFunctionGroupBox.Text = "AM depths and FM deviations for the five d' values"
        Me.PsychometricFunctionGroupBox.Name = "PsychometricFunctionGroupBox"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(10, 22)
        Me.Label14.Text = "d'"
        Me.Label14.Name = "Label14"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(190, 22)
        Me.Label15.Text = "AM depth (dB)"
        Me.Label15.Name = "Label15"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(400, 22)
        Me.Label16.Text = "FM deviation (Hz)"
        Me.Label16.Name = "Label16"
        '
        'DPrime1Label
        '
        Me.DPrime1Label.AutoSize = True
        Me.DPrime1Label.Location = New System.Drawing.Point(10, 47)
        Me.DPrime1Label.Text = ""
        Me.DPrime1Label.Name = "DPrime1Label"
        '
        'AMDepth1TextBox
        '
        Me.AMDepth1TextBox.Location = New System.Drawing.Point(190, 44)
        Me.AMDepth1TextBox.Size = New System.Drawing.Size(125, 20)
        Me.AMDepth1TextBox.Text = "-20"
        Me.AMDepth1TextBox.Name = "AMDepth1TextBox"
        '
        'FMDeviation1TextBox
        '
        Me.FMDeviation1TextBox.Location = New System.Drawing.Point(400, 44)
        Me.FMDeviation1TextBox.Size = New System.Drawing.Size(125, 20)
        Me.FMDeviation1TextBox.Text = "4"
        Me.FMDeviation1TextBox.Name = "FMDeviation1TextBox"
        '
        'DPrime2Label
        '
        Me.DPrime2Label.AutoSize = True
        Me.DPrime2Label.Location = New System.Drawing.Point(10, 75)
        Me.DPrime2Label.Text = ""
        Me.DPrime2Label.Name = "DPrime2Label"
        '
        'AMDepth2TextBox
        '
        Me.AMDepth2TextBox.Location = New System.Drawing.Point(190, 72)
        Me.AMDepth2TextBox.Size = New System.Drawing.Size(125, 20)
        Me.AMDepth2TextBox.Text = "-16"
        Me.AMDepth2TextBox.Name = "AMDepth2TextBox"
        '
        'FMDeviation2TextBox
        '
        Me.FMDeviation2TextBox.Location = New System.Drawing.Point(400, 72)
        Me.FMDeviation2TextBox.Size = New System.Drawing.Size(125, 20)
        Me.FMDeviation2TextBox.Text = "8"
        Me.FMDeviation2TextBox.Name = "FMDeviation2TextBox"
        '
        'DPrime3Label
        '
        Me.DPrime3Label.AutoSize = True
        Me.DPrime3Label.Location = New System.Drawing.Point(10, 103)
        Me.DPrime3Label.Text = ""
        Me.DPrime3Label.Name = "DPrime3Label"
        '
        'AMDepth3TextBox
        '
        Me.AMDepth3TextBox.Location = New System.Drawing.Point(190, 100)
        Me.AMDepth3TextBox.Size = New System.Drawing.Size(125, 20)
        Me.AMDepth3TextBox.Text = "-12"
        Me.AMDepth3TextBox.Name = "AMDepth3TextBox"
        '
        'FMDeviation3TextBox
        '
        Me.FMDeviation3TextBox.Location = New System.Drawing.Point(400, 100)
        Me.FMDeviation3TextBox.Size = New System.Drawing.Size(125, 20)
        Me.FMDeviation3TextBox.Text = "12"
        Me.FMDeviation3TextBox.Name = "FMDeviation3TextBox"
        '
        'DPrime4Label
        '
        Me.DPrime4Label.AutoSize = True
        Me.DPrime4Label.Location = New System.Drawing.Point(10, 131)
        Me.DPrime4Label.Text = ""
        Me.DPrime4Label.Name = "DPrime4Label"
        '
        'AMDepth4TextBox
        '
        Me.AMDepth4TextBox.Location = New System.Drawing.Point(190, 128)
        Me.AMDepth4TextBox.Size = New System.Drawing.Size(125, 20)
        Me.AMDepth4TextBox.Text = "-8"
        Me.AMDepth4TextBox.Name = "AMDepth4TextBox"
        '
        'FMDeviation4TextBox
        '
        Me.FMDeviation4TextBox.Location = New System.Drawing.Point(400, 128)
        Me.FMDeviation4TextBox.Size = New System.Drawing.Size(125, 20)
        Me.FMDeviation4TextBox.Text = "16"
        Me.FMDeviation4TextBox.Name = "FMDeviation4TextBox"
        '
        'DPrime5Label
        '
        Me.DPrime5Label.AutoSize = True
        Me.DPrime5Label.Location = New System.Drawing.Point(10, 159)
        Me.DPrime5Label.Text = ""
        Me.DPrime5Label.Name = "DPrime5Label"
        '
        'AMDepth5TextBox
        '
        Me.AMDepth5TextBox.Location = New System.Drawing.Point(190, 156)
        Me.AMDepth5TextBox.Size = New System.Drawing.Size(125, 20)
        Me.AMDepth5TextBox.Text = "-4"
        Me.AMDepth5TextBox.Name = "AMDepth5TextBox"
        '
        'FMDeviation5TextBox
        '
        Me.FMDeviation5TextBox.Location = New System.Drawing.Point(400, 156)
        Me.FMDeviation5TextBox.Size = New System.Drawing.Size(125, 20)
        Me.FMDeviation5TextBox.Text = "20"
        Me.FMDeviation5TextBox.Name = "FMDeviation5TextBox"
        '
        'ControlButtonGroupBox
        '
        Me.ControlButtonGroupBox.Controls.Add(Me.StartButton)
        Me.ControlButtonGroupBox.Controls.Add(Me.QuitBackButton)
        Me.ControlButtonGroupBox.Location = New System.Drawing.Point(12, 490)
        Me.ControlButtonGroupBox.Size = New System.Drawing.Size(672, 70)
        Me.ControlButtonGroupBox.Name = "ControlButtonGroupBox"
        '
        'StartButton
        '
        Me.StartButton.Location = New System.Drawing.Point(10, 18)
        Me.StartButton.Size = New System.Drawing.Size(200, 40)
        Me.StartButton.Text = "Start"
        Me.StartButton.Name = "StartButton"
        '
        'QuitBackButton
        '
        Me.QuitBackButton.Location = New System.Drawing.Point(462, 18)
        Me.QuitBackButton.Size = New System.Drawing.Size(200, 40)
        Me.QuitBackButton.Text = "Quit / Back"
        Me.QuitBackButton.Name = "QuitBackButton"
        '
        'ModulationTypeDiscriminationTrial
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(696, 572)
        Me.ControlBox = False
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Modulation type discrimination (AM vs FM): Psychometric function with 2 AFC"
        Me.Controls.Add(Me.SignalGroupBox)
        Me.Controls.Add(Me.ModulationGroupBox)
        Me.Controls.Add(Me.PsychometricFunctionGroupBox)
        Me.Controls.Add(Me.ControlButtonGroupBox)
        Me.Name = "ModulationTypeDiscriminationTrial"
        Me.SignalGroupBox.ResumeLayout(False)
        Me.SignalGroupBox.PerformLayout()
        Me.ModulationGroupBox.ResumeLayout(False)
        Me.ModulationGroupBox.PerformLayout()
        Me.PsychometricFunctionGroupBox.ResumeLayout(False)
        Me.PsychometricFunctionGroupBox.PerformLayout()
        Me.ControlButtonGroupBox.ResumeLayout(False)
        Me.ControlButtonGroupBox.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SignalGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents SubjectTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents EarComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents SignalFrequencyTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents SignalLevelTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents SignalDurationTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ISITextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents RLRTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents RiseFallTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ModulationGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents ModulationRateTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents SteadyStateDurationTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TransitionDurationTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents ModulatorStartingPhasesComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents NumberofPairsComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents PsychometricFunctionGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents DPrime1Label As System.Windows.Forms.Label
    Friend WithEvents AMDepth1TextBox As System.Windows.Forms.TextBox
    Friend WithEvents FMDeviation1TextBox As System.Windows.Forms.TextBox
    Friend WithEvents DPrime2Label As System.Windows.Forms.Label
    Friend WithEvents AMDepth2TextBox As System.Windows.Forms.TextBox
    Friend WithEvents FMDeviation2TextBox As System.Windows.Forms.TextBox
    Friend WithEvents DPrime3Label As System.Windows.Forms.Label
    Friend WithEvents AMDepth3TextBox As System.Windows.Forms.TextBox
    Friend WithEvents FMDeviation3TextBox As System.Windows.Forms.TextBox
    Friend WithEvents DPrime4Label As System.Windows.Forms.Label
    Friend WithEvents AMDepth4TextBox As System.Windows.Forms.TextBox
    Friend WithEvents FMDeviation4TextBox As System.Windows.Forms.TextBox
    Friend WithEvents DPrime5Label As System.Windows.Forms.Label
    Friend WithEvents AMDepth5TextBox As System.Windows.Forms.TextBox
    Friend WithEvents FMDeviation5TextBox As System.Windows.Forms.TextBox
    Friend WithEvents ControlButtonGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents StartButton As System.Windows.Forms.Button
    Friend WithEvents QuitBackButton As System.Windows.Forms.Button
End Class
