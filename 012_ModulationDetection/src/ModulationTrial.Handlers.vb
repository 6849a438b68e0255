Imports System.IO.File
Imports System.Math
Imports System.Array
Imports System.Threading.Thread
Imports Microsoft.DirectX.DirectSound
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports CoreAudioApi

Partial Public Class ModulationTrial
  Inherits System.Windows.Forms.Form

  'STARTING the TRIAL _ STARTING the TRIAL _ STARTING the TRIAL _ STARTING the TRIAL _ STARTING the TRIAL _ STARTING the TRIAL _ 
  Private Sub StartButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartButton.Click
    ' Win7XPMixerIsSet starts False and is set only inside the two OS branches, so an OSName that
    ' matches neither group leaves it False and leads to Application.Exit once the data is saved.
    Dim Win7XPMixerIsSet As Boolean
    Dim h As ResponseBox
    Dim h_3AFC As ResponseBox_3AFC


    GreenSliderOff()

    ' This runs before validation, so the correction uses whatever MainStartup.SignalFrequency
    ' holds at the click, which is the last value accepted when the pointer left the frequency
    ' box.
    MainStartup.HeadphonesLevelCorrection = ExtraFunctions.HeadPhoneToneCorrection(MainStartup.SignalFrequency)

    ' If validation fails, nothing below runs and the form stays visible and unchanged.
    If InputDataValidation() = True Then
      MainStartup.TrialNumber = 0
      Me.Visible = False
      'disable menu
      MainStartup.ThresholdToolStripMenuItem.Enabled = False
      MainStartup.SettingsToolStripMenuItem.Enabled = False
      MainStartup.ModulationTrialToolStripMenuItem.Enabled = False

      ' The result of saving is read back through MainStartup.DataHasBeenSaved further down.
      SaveInputData()

      ' VB's And does not short-circuit, but the OS test is already true inside this block, so the
      ' flag just takes the value returned by SetMixerForExperiment.
      If MainStartup.OSName = "WINXP" Or MainStartup.OSName = "WIN2000" Then
        If (MainStartup.OSName = "WINXP" Or MainStartup.OSName = "WIN2000") And GetMixerReady.SetMixerForExperiment() = True Then
          Win7XPMixerIsSet = True
        Else
          Win7XPMixerIsSet = False
        End If
      End If

      ' Vista and all later listed versions use Win7Mixer instead of GetMixerReady; an OSName
      ' spelled any other way skips both blocks.
      If MainStartup.OSName = "WIN7" Or MainStartup.OSName = "WIN-VISTA" Or MainStartup.OSName = "WINDOWS 8" Or MainStartup.OSName = "WIN8.1" Or MainStartup.OSName = "WINDOWS 10" Or MainStartup.OSName = "WINDOWS 11" Then
        If (MainStartup.OSName = "WIN7" Or MainStartup.OSName = "WIN-VISTA" Or MainStartup.OSName = "WINDOWS 8" Or MainStartup.OSName = "WIN8.1" Or MainStartup.OSName = "WINDOWS 10" Or MainStartup.OSName = "WINDOWS 11") And Win7Mixer.SetWin7MixerForExperiment() = True Then
          Win7XPMixerIsSet = True
        Else
          Win7XPMixerIsSet = False
        End If
        ' This call runs whether or not the Win7 mixer setup succeeded.
        MainStartup.RestoreVolumeSettings_LimitedForWin7()
      End If

      ' Saving is checked before the mixer result, so unsaved data always brings the form back,
      ' even when the mixer was set.
      If MainStartup.DataHasBeenSaved = True Then
        If Win7XPMixerIsSet = True Then
          ' The method is matched by combo index: item 0 opens ResponseBox and item 1 opens
          ' ResponseBox_3AFC. If Method equals neither item, no response window opens and this
          ' form stays hidden.
          If MainStartup.Method = MethodComboBox.Items(0) Then
            h = New ResponseBox
            ' This form is disabled before the response window is shown without blocking and kept
            ' on top, so only the response window takes input during the trial.
            Me.Enabled = False
            h.Show()
            h.TopMost = True
          End If
          If MainStartup.Method = MethodComboBox.Items(1) Then
            h_3AFC = New ResponseBox_3AFC
            Me.Enabled = False
            h_3AFC.Show()
            h_3AFC.TopMost = True
          End If
        Else
          ' A failed mixer setup ends the application instead of returning to the form.
          Me.Hide()
          Application.Exit()
        End If
      Else
        ' The form was hidden at the start, so it is shown again here to let the user correct the
        ' input.
        Me.Show()
      End If
    End If
  End Sub

  'INPUTTING PARAMETERS PARAMETERS _ INPUTTING PARAMETERS PARAMETERS _ INPUTTING PARAMETERS PARAMETERS _ INPUTTING PARAMETERS PARAMETERS _ 

  Private Sub SignalFrequencyTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles SignalFrequencyTextBox.MouseHover
    ' Editing is possible only while the pointer is over the box. MouseLeave locks the box again
    ' and validates it, so every change passes through that check.
    SignalFrequencyTextBox.ReadOnly = False
    HelpLabel.Text = "Enter the frequency of the sinusoidal carrier in Hz." + ControlChars.NewLine + _
               "The frequency should be in the range 20 to 20000 Hz."
  End Sub

  Private Sub SignalFrequencyTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SignalFrequencyTextBox.MouseLeave
    Dim s As Double
    SignalFrequencyTextBox.ReadOnly = True
    HelpLabel.Text = ""
    Try
      ' Text that does not parse throws, and Catch empties the box while SignalFrequency keeps its
      ' previous value.
      s = Convert.ToDouble(DalroLix.CheckForComas(SignalFrequencyTextBox.Text))
      ' Accepts 20 to 20000 Hz inclusive. The box is then rewritten with the text returned by
      ' DalroLix.CheckForComas, the same form that was parsed.
      If s < 20 Or s > 20000 Then
        ' For an out-of-range value SignalFrequency is also left as it was; for example, 15 shows
        ' the message and changes nothing stored.
        SignalFrequencyTextBox.Text = "  "
        MsgBox("Number (>=20 and <20000 expected!!", , MainStartup.Msg)
      Else
        MainStartup.SignalFrequency = s
        SignalFrequencyTextBox.Text = DalroLix.CheckForComas(SignalFrequencyTextBox.Text)
      End If
    Catch
      SignalFrequencyTextBox.Text = ""
    End Try
  End Sub

  Private Sub SubjectTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles SubjectTextBox.MouseHover
    SubjectTextBox.ReadOnly = False
    HelpLabel.Text = "Enter subject name or  his/her initials." + Chr(13) + Chr(10) + _
                     "Based on the subject's name/initials, input " + Chr(13) + Chr(10) + _
                     "and output files will be created and updated. " + Chr(13) + Chr(10) + _
                     "Therefore do not use symbols like \? /.,<> etc."
  End Sub

  ''' <summary>
  ''' The subject text is neither checked nor stored here; this handler only restores the lock and
  ''' clears the help text.
  ''' </summary>
  Private Sub SubjectTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SubjectTextBox.MouseLeave
    HelpLabel.Text = ""
    SubjectTextBox.ReadOnly = True
  End Sub

  ''' <summary>
  ''' Hovering over SignalDurationTextBox also raises ISITextBox_MouseHover, which writes different
  ''' help text and sets ISITextBox.ReadOnly to False. The final help text and ISI lock state depend
  ''' on which of the two handlers runs last.
  ''' </summary>
  Private Sub SignalDurationTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles SignalDurationTextBox.MouseHover
    HelpLabel.Text = "Enter the overall duration of the signal" + Chr(13) + Chr(10) + "(including rise/decay ramps) in ms."
    SignalDurationTextBox.ReadOnly = False
    ISITextBox.ReadOnly = True
  End Sub

  Private Sub StimulusDurationTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SignalDurationTextBox.MouseLeave
    Dim s As Double
    Try
      ' The duration is kept in milliseconds and in seconds; for example, 750 gives
      ' SignalDuration_MS 750 and SignalDuration 0.75. Both 100 and 5000 are accepted.
      s = Convert.ToDouble(DalroLix.CheckForComas(SignalDurationTextBox.Text))
      If s < 100 Or s > 5000 Then
        SignalDurationTextBox.Text = ""
        MsgBox("Number (>=100 and <5000) expexted!!", , MainStartup.Msg)
      Else
        MainStartup.SignalDuration_MS = s
        MainStartup.SignalDuration = MainStartup.SignalDuration_MS / 1000
        SignalDurationTextBox.Text = DalroLix.CheckForComas(SignalDurationTextBox.Text)
      End If
    Catch
      SignalDurationTextBox.Text = ""
    End Try
    ' Unlike the other boxes, this box is locked after parsing, and this line also runs when Catch
    ' has emptied it.
    SignalDurationTextBox.ReadOnly = True
  End Sub

  Private Sub ISITextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles ISITextBox.MouseHover, SignalDurationTextBox.MouseHover
    HelpLabel.Text = "Enter the silent interval between successive" + Chr(13) + Chr(10) + "stimuli within a trial, in ms."
    ISITextBox.ReadOnly = False
  End Sub

  Private Sub ISITextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ISITextBox.MouseLeave
    Dim s As Double
    HelpLabel.Text = ""
    ISITextBox.ReadOnly = True
    Try
      s = Convert.ToDouble(DalroLix.CheckForComas(ISITextBox.Text))
      ' The lower bound is exclusive, so exactly 100 is rejected while 2000 is accepted; 500 gives
      ' isi_MS 500 and isi 0.5.
      If s <= 100 Or s > 2000 Then
        ISITextBox.Text = ""
        MsgBox("Number (>=100 and =<2000) expected!!", , MainStartup.Msg)
      Else
        MainStartup.isi_MS = s
        MainStartup.isi = MainStartup.isi_MS / 1000
        ISITextBox.Text = DalroLix.CheckForComas(ISITextBox.Text)
      End If
    Catch
      ISITextBox.Text = ""
    End Try
  End Sub

  Private Sub SignalLevelTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles SignalLevelTextBox.MouseHover
    HelpLabel.Text = "Enter the signal level in dB SPL"
    SignalLevelTextBox.ReadOnly = False
  End Sub

  Private Sub SignalLevelTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SignalLevelTextBox.MouseLeave
    Dim s As Double
    HelpLabel.Text = ""
    SignalLevelTextBox.ReadOnly = True
    Try
      ' The check uses ExperimentType as it stands when the pointer leaves; changing the type
      ' later does not recheck a level already stored.
      s = Convert.ToDouble(DalroLix.CheckForComas(SignalLevelTextBox.Text))
      ' AM and FM are bounded by the sine limits, inclusive at both ends. Every type but BN and NB
      ' is stored here.
      If (MainStartup.ExperimentType.ToUpper = "AM" Or MainStartup.ExperimentType.ToUpper = "FM") And (s > MainStartup.MaxLevelForSine Or s < MainStartup.MinLevelForSine) Then
        MsgBox("Number from a range of (" + MainStartup.MinLevelForSine.ToString + " : " + MainStartup.MaxLevelForSine.ToString + ") expected!!", , MainStartup.Msg)
        SignalLevelTextBox.Text = ""
      ElseIf MainStartup.ExperimentType.ToUpper <> "BN" And MainStartup.ExperimentType.ToUpper <> "NB" Then
        MainStartup.SignalLevel = s
        SignalLevelTextBox.Text = DalroLix.CheckForComas(SignalLevelTextBox.Text)
      End If

      ' Only BN and NB are checked against MaxLevelForNoise, and only their level is stored
      ' here.
      If (MainStartup.ExperimentType.ToUpper = "BN" Or MainStartup.ExperimentType.ToUpper = "NB") And (s > MainStartup.MaxLevelForNoise Or s < MainStartup.MinLevelForSine) Then
        ' For BN and NB the lower bound is still MinLevelForSine; only the upper bound switches to
        ' MaxLevelForNoise.
        MsgBox("Number from a range of (" + MainStartup.MinLevelForSine.ToString + " : " + MainStartup.MaxLevelForNoise.ToString + ") expected!!", , MainStartup.Msg)
        SignalLevelTextBox.Text = ""
      ElseIf MainStartup.ExperimentType.ToUpper = "BN" Or MainStartup.ExperimentType.ToUpper = "NB" Then
        MainStartup.SignalLevel = s
        SignalLevelTextBox.Text = DalroLix.CheckForComas(SignalLevelTextBox.Text)
      End If
    Catch
      SignalLevelTextBox.Text = ""
    End Try
  End Sub

  Private Sub EarTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles EarTextBox.MouseLeave
    EarTextBox.ReadOnly = True
    HelpLabel.Text = ""
  End Sub

  Private Sub EarTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles EarTextBox.MouseHover
    EarTextBox.ReadOnly = False
    HelpLabel.Text = "Enter  R  or  L  for right and left ear respectively"
  End Sub

  Private Sub ModulationRateTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles ModulationRateTextBox.MouseHover
    HelpLabel.Text = "Enter the FM modulation rate."
    ModulationRateTextBox.ReadOnly = False
  End Sub

  Private Sub ModulationRateTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ModulationRateTextBox.MouseLeave
    Dim s As Double
    HelpLabel.Text = ""
    ModulationRateTextBox.ReadOnly = True
    Try
      s = Convert.ToDouble(DalroLix.CheckForComas(ModulationRateTextBox.Text))
      ' Zero and negative rates are rejected and 1000 is accepted. This box is shown only for FM
      ' and FM_DL by the type handler.
      If s <= 0 Or s > 1000 Then
        ModulationRateTextBox.Text = ""
        MsgBox("Number >0 and <1000 expected!", , MainStartup.Msg)
      Else
        MainStartup.FMModulationRate = s
        ModulationRateTextBox.Text = DalroLix.CheckForComas(ModulationRateTextBox.Text)
      End If
    Catch
      ModulationRateTextBox.Text = ""
    End Try
  End Sub

  Private Sub LoadInDataButton_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles LoadInDataButton.MouseHover
    HelpLabel.Text = "Press this button to load one" + ControlChars.NewLine + _
               "of several exemples of input data."
  End Sub

  Private Sub LoadInDataButton_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LoadInDataButton.MouseLeave
    HelpLabel.Text = ""
  End Sub

  Private Sub SaveInDtataButton_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveInDtataButton.MouseHover
    HelpLabel.Text = "Press this button to save input data." + ControlChars.NewLine + _
              "Note that all fields must be correctly filled in." + ControlChars.NewLine + _
              "Name of the file will be automatically composed" + ControlChars.NewLine + _
              "based on the subject name."
  End Sub

  Private Sub SaveInDtataButton_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveInDtataButton.MouseLeave
    HelpLabel.Text = ""
  End Sub

  Private Sub StartButton_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles StartButton.MouseHover
    HelpLabel.Text = "Press this button to start main experiment." + ControlChars.NewLine + _
                     "There will be a brief pause while the stimuli are created."
  End Sub

  Private Sub StartButton_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles StartButton.MouseLeave
    HelpLabel.Text = ""
  End Sub

  Private Sub LFMaskerLabel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LFMaskerLabel.Click

  End Sub

  Private Sub HzLabel3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HzLabel3.Click

  End Sub

  Private Sub RLRTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles SignalLevelRovingextBox.MouseHover
    HelpLabel.Text = "Enter the range of random level change in dB."
    ' The roving range is entered in this box, which the RLR-named handlers serve.
    SignalLevelRovingextBox.ReadOnly = False
  End Sub

  Private Sub RLRTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SignalLevelRovingextBox.MouseLeave
    Dim s As Double
    HelpLabel.Text = ""
    SignalLevelRovingextBox.ReadOnly = True
    Try
      s = Convert.ToDouble(DalroLix.CheckForComas(SignalLevelRovingextBox.Text))
      ' Both ends are inclusive: 0 and 10 are stored as SignalLevelRoving, while 10.5 is rejected.
      If s < 0 Or s > 10 Then
        SignalLevelRovingextBox.Text = ""
        MsgBox("Number >=0 and <10 expected!", , MainStartup.Msg)
      Else
        MainStartup.SignalLevelRoving = s
        SignalLevelRovingextBox.Text = DalroLix.CheckForComas(SignalLevelRovingextBox.Text)
      End If
    Catch
      SignalLevelRovingextBox.Text = ""
    End Try
  End Sub

  Private Sub ExperimentTypeComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExperimentTypeComboBox.SelectedIndexChanged
    ' The comparisons below use ToUpper, so the case of the combo text does not matter. Each If
    ' block handles one type, and a text matching none of them leaves the layout as it was, apart
    ' from the NBGroupBox step at the end.
    MainStartup.ExperimentType = ExperimentTypeComboBox.Text

    ' AM, NB and BN set Deviation to 0, while FM and FM_DL set both AM depth fields to 0, so
    ' switching type clears the value left over from the other kind of modulation.
    If MainStartup.ExperimentType.ToUpper = "AM" Then
      BF_FM_GroupBox.Visible = False
      MainStartup.Deviation = 0
      ExperimentTypeTextBox.Text = "AM & Sinusoidal Carrier"
      SignalFrequencyLabel.Visible = True
      SignalFrequencyTextBox.Visible = True
      HzLabel1.Visible = True

      LFMaskerLabel.Visible = False
      ModulationRateTextBox.Visible = False
      AMmodulationRateLabel.Location = New System.Drawing.Point(166, 77)
      AMmodulationRateLabel.Visible = True
      AMModulationRateTextBox.Visible = True
      AMModulationRateTextBox.Location = New System.Drawing.Point(243, 72)
      HzLabel3.BringToFront()

      Label1.Visible = False

      AMDepthLabel.Visible = True
      AMDepthLabel.Location = New System.Drawing.Point(109, 105)
      AMDepthTextBox.Location = New System.Drawing.Point(243, 100)
      AMDepthTextBox.Visible = True
      Label6.Visible = True
      Label6.Location = New System.Drawing.Point(308, 102)
      Label6.BringToFront()

      Label4.Visible = False
      NBGroupBox.Visible = False


      RLRLabel.Location = New System.Drawing.Point(105, 220)
      SignalLevelRovingextBox.Location = New System.Drawing.Point(243, 215)
      Label3.Location = New System.Drawing.Point(308, 217)
      Label3.BringToFront()
      AMFMPhaseShiftLabel.Visible = False
      AMFMPhaseShiftTextBox.Visible = False
      Label8.Visible = False


      MethodGroupBox.Location = New System.Drawing.Point(430, 140)
      SignalGroupBox.Height = 245
      ControlButtonGroupBox.Location = New System.Drawing.Point(23, 350)
      ' Setting Maximum, Minimum and Size to the same 712 x 465 fixes the window size for this
      ' type.
      Me.MaximumSize = New System.Drawing.Size(712, 465)
      Me.MinimumSize = New System.Drawing.Size(712, 465)
      Me.Size = New System.Drawing.Size(712, 465)
      RiseDecayLabel.Location = New System.Drawing.Point(115, 193)
      RiseDecayTimesTextBox.Location = New System.Drawing.Point(243, 188)
      MSLabel10.Location = New System.Drawing.Point(308, 190)

    End If

    If MainStartup.ExperimentType.ToUpper = "FM" Then
      BF_FM_GroupBox.Visible = False
      ' Both AMDepthCurrent and AMModulationDepth are cleared, so no AM depth goes into an FM run.
      MainStartup.AMDepthCurrent = 0
      MainStartup.AMModulationDepth = 0
      ExperimentTypeTextBox.Text = "FM & Sinusoidal Carrier"
      SignalFrequencyLabel.Visible = True
      SignalFrequencyTextBox.Visible = True
      HzLabel1.Visible = True
      LFMaskerLabel.Visible = True
      ModulationRateTextBox.Visible = True
      Label1.Visible = True
      InitialDeviationTextBox.Visible = True
      AMmodulationRateLabel.Visible = False
      AMModulationRateTextBox.Visible = False
      Label4.Visible = False
      AMDepthLabel.Visible = False
      AMDepthTextBox.Visible = False
      Label6.Visible = False

      RLRLabel.Location = New System.Drawing.Point(105, 220)
      SignalLevelRovingextBox.Location = New System.Drawing.Point(243, 215)
      Label3.Location = New System.Drawing.Point(308, 217)
      Label3.BringToFront()
      AMFMPhaseShiftLabel.Visible = False
      AMFMPhaseShiftTextBox.Visible = False
      Label8.Visible = False

      MethodGroupBox.Location = New System.Drawing.Point(430, 140)
      SignalGroupBox.Height = 245
      ControlButtonGroupBox.Location = New System.Drawing.Point(23, 350)
      Me.MaximumSize = New System.Drawing.Size(712, 465)
      Me.MinimumSize = New System.Drawing.Size(712, 465)
      Me.Size = New System.Drawing.Size(712, 465)
      RiseDecayLabel.Location = New System.Drawing.Point(115, 193)
      RiseDecayTimesTextBox.Location = New System.Drawing.Point(243, 188)
      MSLabel10.Location = New System.Drawing.Point(308, 190)
    End If

    If MainStartup.ExperimentType.ToUpper = "NB" Then
      BF_FM_GroupBox.Visible = False
      MainStartup.Deviation = 0
      ExperimentTypeTextBox.Text = "AM & Noise band carrier"
      SignalFrequencyLabel.Visible = False
      SignalFrequencyTextBox.Visible = False
      HzLabel1.Visible = False
      LFMaskerLabel.Visible = False
      ModulationRateTextBox.Visible = False
      AMmodulationRateLabel.Location = New System.Drawing.Point(166, 77)
      AMmodulationRateLabel.Visible = True
      AMModulationRateTextBox.Visible = True
      AMModulationRateTextBox.Location = New System.Drawing.Point(243, 72)
      HzLabel3.BringToFront()
      Label1.Visible = False
      InitialDeviationTextBox.Visible = False
      AMDepthTextBox.Visible = True
      Label6.Visible = True

      RLRLabel.Location = New System.Drawing.Point(105, 220)
      SignalLevelRovingextBox.Location = New System.Drawing.Point(243, 215)
      Label3.Location = New System.Drawing.Point(308, 217)
      Label3.BringToFront()
      AMDepthLabel.Visible = True
      AMDepthLabel.Location = New System.Drawing.Point(107, 105)
      AMDepthTextBox.Location = New System.Drawing.Point(243, 100)
      AMFMPhaseShiftLabel.Visible = False
      AMFMPhaseShiftTextBox.Visible = False
      Label8.Visible = False

      ' NB is the only type that places MethodGroupBox higher, at y 45, and the only one that
      ' shows NBGroupBox.
      MethodGroupBox.Location = New System.Drawing.Point(430, 45)
      SignalGroupBox.Height = 245
      ControlButtonGroupBox.Location = New System.Drawing.Point(23, 350)
      Me.MaximumSize = New System.Drawing.Size(712, 465)
      Me.MinimumSize = New System.Drawing.Size(712, 465)
      Me.Size = New System.Drawing.Size(712, 465)
      RiseDecayLabel.Location = New System.Drawing.Point(115, 193)
      RiseDecayTimesTextBox.Location = New System.Drawing.Point(243, 188)
      MSLabel10.Location = New System.Drawing.Point(308, 190)
      NBGroupBox.Visible = True
    End If

    ' BN has no rise/decay row moves, so the roving row moves up to y 189 to 193. The signal group
    ' shrinks to 225 and the buttons move to y 320.
    If MainStartup.ExperimentType.ToUpper = "BN" Then
      BF_FM_GroupBox.Visible = False
      MainStartup.Deviation = 0
      ExperimentTypeTextBox.Text = "AM & Broadband Carrier"
      SignalFrequencyLabel.Visible = False
      SignalFrequencyTextBox.Visible = False
      HzLabel1.Visible = False
      LFMaskerLabel.Visible = False
      ModulationRateTextBox.Visible = False
      AMmodulationRateLabel.Location = New System.Drawing.Point(98, 76)
      AMmodulationRateLabel.Visible = True
      AMModulationRateTextBox.Visible = True
      AMModulationRateTextBox.Location = New System.Drawing.Point(243, 72)
      HzLabel3.BringToFront()
      Label1.Visible = False
      InitialDeviationTextBox.Visible = False
      AMDepthTextBox.Visible = True
      Label6.Visible = True
      Label6.Location = New System.Drawing.Point(308, 102)
      Label6.BringToFront()
      RLRLabel.Location = New System.Drawing.Point(105, 193)
      SignalLevelRovingextBox.Location = New System.Drawing.Point(243, 189)
      Label3.Location = New System.Drawing.Point(308, 191)
      Label3.BringToFront()
      AMDepthLabel.Visible = True
      AMDepthLabel.Location = New System.Drawing.Point(155, 105)
      AMDepthTextBox.Location = New System.Drawing.Point(243, 100)
      AMFMPhaseShiftLabel.Visible = False
      AMFMPhaseShiftTextBox.Visible = False
      Label8.Visible = False
      SignalGroupBox.Height = 225
      ControlButtonGroupBox.Location = New System.Drawing.Point(23, 320)
      ' BN sets only MaximumSize, to the shorter 712 x 425, and unlike the other types leaves
      ' MinimumSize, Size and MethodGroupBox unchanged.
      Me.MaximumSize = New System.Drawing.Size(712, 425)
    End If

    If MainStartup.ExperimentType.ToUpper = "FM_DL" Then
      ' FM_DL uses the same layout as FM, apart from BF_FM_GroupBox, which no other type shows.
      BF_FM_GroupBox.Visible = True
      MainStartup.AMDepthCurrent = 0
      MainStartup.AMModulationDepth = 0
      ExperimentTypeTextBox.Text = "FM Difference Limens"
      SignalFrequencyLabel.Visible = True
      SignalFrequencyTextBox.Visible = True
      HzLabel1.Visible = True
      LFMaskerLabel.Visible = True
      ModulationRateTextBox.Visible = True
      Label1.Visible = True
      InitialDeviationTextBox.Visible = True
      AMmodulationRateLabel.Visible = False
      AMModulationRateTextBox.Visible = False
      Label4.Visible = False
      AMDepthLabel.Visible = False
      AMDepthTextBox.Visible = False
      Label6.Visible = False
      RLRLabel.Location = New System.Drawing.Point(105, 220)
      SignalLevelRovingextBox.Location = New System.Drawing.Point(243, 215)
      Label3.Location = New System.Drawing.Point(308, 217)
      Label3.BringToFront()
      AMFMPhaseShiftLabel.Visible = False
      AMFMPhaseShiftTextBox.Visible = False
      Label8.Visible = False
      MethodGroupBox.Location = New System.Drawing.Point(430, 140)
      SignalGroupBox.Height = 245
      ControlButtonGroupBox.Location = New System.Drawing.Point(23, 350)
      Me.MaximumSize = New System.Drawing.Size(712, 465)
      Me.MinimumSize = New System.Drawing.Size(712, 465)
      Me.Size = New System.Drawing.Size(712, 465)
      RiseDecayLabel.Location = New System.Drawing.Point(115, 193)
      RiseDecayTimesTextBox.Location = New System.Drawing.Point(243, 188)
      MSLabel10.Location = New System.Drawing.Point(308, 190)
    End If



    ' NBGroupBox is hidden for every type except NB, including a type text that matched none of
    ' the blocks above.
    If MainStartup.ExperimentType.ToUpper <> "NB" Then
      NBGroupBox.Visible = False
    End If


  End Sub

End Class
