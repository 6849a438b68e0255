' Lets the user set up an intensity-discrimination run, check each value as the pointer leaves its
' box, and store it in shared fields on MainStartup, which later steps of the program read. Each
' input box is editable only while the pointer hovers over it: the hover handler shows help text
' and makes the box writable, and the leave handler locks it, validates the value and either
' stores it or clears the box. The experiment type decides which other boxes are enabled and which
' defaults are forced. IntensityDiscriminationDataRestoration fills the boxes back from
' MainStartup and throws on unknown settings. GreenSlider and GreenSliderOff show and clear a row
' of turnpoint markers.
Partial Public Class IntensityDiscriminationTrial
    Inherits System.Windows.Forms.Form

    Private Sub ExperimentTypeTextBox_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExperimentTypeTextBox.MouseLeave
        Try
            Dim ExType As String = ExperimentTypeTextBox.Text
            ' Wrong is True unless the text is SS, HC, BN or NB in any mix of upper and lower
            ' case, so an entry such as "sb" or "S S" blanks the box.
            Dim Wrong As Boolean = (ExType <> "SS") And (ExType <> "ss") And (ExType <> "HC") And (ExType <> "hc") And (ExType <> "hC") And (ExType <> "Hc") And (ExType <> "sS") And (ExType <> "Ss") And (ExType <> "BN") And (ExType <> "bn") And (ExType <> "bN") And (ExType <> "Bn") And (ExType <> "nB") And (ExType <> "Nb") And (ExType <> "NB") And (ExType <> "nb")
            If Wrong = True Then ExperimentTypeTextBox.Text = "" Else MainStartup.ExperimentType = ExType.ToUpper
        Catch ex As Exception
            ExperimentTypeTextBox.Text = ""
        End Try

        ' This runs even after a rejected entry, so a blank box leaves ExperimentType blank, and
        ' none of the type branches below then change the other boxes.
        MainStartup.ExperimentType = ExperimentTypeTextBox.Text.ToUpper
        ExperimentTypeTextBox.Text = MainStartup.ExperimentType
        If MainStartup.ExperimentType.ToUpper = "BN" Then
            MainStartup.SignalFrequency = 1 : SignalFrequencyTextBox.Text = Convert.ToString(MainStartup.SignalFrequency) : SignalFrequencyTextBox.Enabled = False
            MainStartup.NumberOFCOmponents = 1 : NumberOfComponentsTextBox.Text = Convert.ToString(MainStartup.NumberOFCOmponents) : NumberOfComponentsTextBox.Enabled = False
            MainStartup.FrequencyRoving = 0 : FrequencyRovingTextBox.Text = Convert.ToString(MainStartup.FrequencyRoving) : FrequencyRovingTextBox.Enabled = False
            NBGroupBox.Visible = False
            ' Broadband noise is a band centred on a quarter of the sampling rate with a bandwidth
            ' of half the rate minus 100. For example, at 44100 Hz the centre is 11025 and the
            ' bandwidth 21950, so the band runs from 50 to 22000 Hz.
            MainStartup.NBCentreFrequency = 0.25 * MainStartup.SamplingRate : MainStartup.NBBandwidth = 0.5 * MainStartup.SamplingRate - 100
        End If
        ' Narrow-band noise forces one component and a signal frequency of 1, and shows the group
        ' where its centre and bandwidth are entered.
        If MainStartup.ExperimentType.ToUpper = "NB" Then
            FrequencyRovingTextBox.Enabled = True
            MainStartup.NumberOFCOmponents = 1 : NumberOfComponentsTextBox.Text = Convert.ToString(MainStartup.NumberOFCOmponents) : NumberOfComponentsTextBox.Enabled = False
            MainStartup.SignalFrequency = 1 : SignalFrequencyTextBox.Text = Convert.ToString(MainStartup.SignalFrequency) : SignalFrequencyTextBox.Enabled = False
            NBGroupBox.Visible = True
        End If
        ' A harmonic complex leaves frequency, component count and roving open for editing.
        If MainStartup.ExperimentType.ToUpper = "HC" Then
            SignalFrequencyTextBox.Enabled = True : NumberOfComponentsTextBox.Enabled = True : FrequencyRovingTextBox.Enabled = True : NBGroupBox.Visible = False
        End If
        If MainStartup.ExperimentType.ToUpper = "SS" Then
            SignalFrequencyTextBox.Enabled = True
            MainStartup.NumberOFCOmponents = 1 : NumberOfComponentsTextBox.Text = Convert.ToString(MainStartup.NumberOFCOmponents) : NumberOfComponentsTextBox.Enabled = False
            FrequencyRovingTextBox.Enabled = True : NBGroupBox.Visible = False
        End If
        ' The box is locked again until the next hover, so the value can only be typed while the
        ' pointer is over it.
        ExperimentTypeTextBox.ReadOnly = True
    End Sub

    Private Sub ExperimentTypeTextBox_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExperimentTypeTextBox.MouseHover
        HelpLabel.Text = "SS, HC, BN and NB are available. SS stands for" & Chr(13) & Chr(10) & "a Single Sinusoid while HC for Harmonic Complex." & Chr(13) & Chr(10) & "BN stands for Broadband Noise while NB for" & Chr(13) & Chr(10) & " a Narrow Band of noise."
        ' Unlocking on hover is the counterpart of the lock in the leave handler.
        ExperimentTypeTextBox.ReadOnly = False
    End Sub

    Private Sub SignalLevelRovingTextBox_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SignalLevelRovingTextBox.MouseLeave
        HelpLabel.Text = "" : SignalLevelRovingTextBox.ReadOnly = True
        Try
            ' The text goes through DalroLix.CheckForComas before conversion. Text that cannot be
            ' converted lands in the Catch, which clears the box and leaves the stored value
            ' unchanged.
            Dim SignardToRove As Double = Convert.ToDouble(DalroLix.CheckForComas(SignalLevelRovingTextBox.Text))
            ' Values from 0 to 20 inclusive are accepted. Anything outside that range clears the
            ' box and keeps the old SignalLevelRoving.
            If SignardToRove < 0 Or SignardToRove > 20 Then
                SignalLevelRovingTextBox.Text = ""
                MsgBox("Number >0 and <20 expected!", MsgBoxStyle.OkOnly, MainStartup.Msg)
                Exit Sub
            End If
            MainStartup.SignalLevelRoving = SignardToRove
            ' The box is rewritten with the result of CheckForComas, so what it shows matches the
            ' text that was converted.
            SignalLevelRovingTextBox.Text = DalroLix.CheckForComas(SignalLevelRovingTextBox.Text)
        Catch ex As Exception
            SignalLevelRovingTextBox.Text = ""
        End Try
    End Sub

    Private Sub SignalLevelRovingTextBox_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SignalLevelRovingTextBox.MouseHover
        HelpLabel.Text = "Enter the range over which the overall level" & Chr(13) & Chr(10) & "is to be varied from one trial to the next." : SignalLevelRovingTextBox.ReadOnly = False
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        DalroLix.CheckForComas("999,222")
    End Sub

    Private Sub FrequencyRovingTextBox_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FrequencyRovingTextBox.MouseHover
        HelpLabel.Text = "Enter the range over which the frequency is to be" & Chr(13) & Chr(10) & "randomly varied (roved) from one stimulus to the next." : FrequencyRovingTextBox.ReadOnly = False
    End Sub

    Private Sub FrequencyRovingTextBox_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FrequencyRovingTextBox.MouseLeave
        HelpLabel.Text = "" : FrequencyRovingTextBox.ReadOnly = True
        Try
            Dim FreqToRove As Double = Convert.ToDouble(DalroLix.CheckForComas(FrequencyRovingTextBox.Text))
            ' Roving is entered as a percentage from 0 to 10 inclusive.
            If FreqToRove < 0 Or FreqToRove > 10 Then
                FrequencyRovingTextBox.Text = ""
                MsgBox("Number >=0 and =<10 expected!", MsgBoxStyle.OkOnly, MainStartup.Msg)
                Exit Sub
            End If
            MainStartup.FrequencyRoving_PERCENT = FreqToRove
            ' The stored roving is a fraction of the percentage. For example, 5 gives
            ' FrequencyRoving = 0.05, and FrequencyRoving_PERCENT keeps 5 so the box can be
            ' refilled later.
            MainStartup.FrequencyRoving = MainStartup.FrequencyRoving_PERCENT / 100 : FrequencyRovingTextBox.Text = DalroLix.CheckForComas(FrequencyRovingTextBox.Text)
        Catch ex As Exception
            FrequencyRovingTextBox.Text = ""
        End Try
    End Sub

    Private Sub NBCentreFrequencyTextBox_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NBCentreFrequencyTextBox.MouseLeave
        NBCentreFrequencyTextBox.ReadOnly = True : HelpLabel.Text = ""
        Try
            Dim NBCentreFreq As Double = Convert.ToDouble(DalroLix.CheckForComas(NBCentreFrequencyTextBox.Text))
            ' The upper limit is half the sampling rate minus 1. For example, 44100 Hz allows up
            ' to 22049.
            If NBCentreFreq < 0 Or NBCentreFreq > MainStartup.SamplingRate / 2 - 1 Then
                NBCentreFrequencyTextBox.Text = "  "
                MsgBox("Number (>0 and <" & Convert.ToString(MainStartup.SamplingRate / 2 - 1) & " expected!!", MsgBoxStyle.OkOnly, MainStartup.Msg)
                Exit Sub
            End If
            MainStartup.NBCentreFrequency = NBCentreFreq
            NBCentreFrequencyTextBox.Text = DalroLix.CheckForComas(NBCentreFrequencyTextBox.Text)
        Catch ex As Exception
            ' After a failed conversion the message appears only when the box is non-blank and has
            ' no comma, so a blank entry, or one containing a comma, is cleared silently.
            If NBCentreFrequencyTextBox.Text.Trim <> "" And InStr(NBCentreFrequencyTextBox.Text, ",") = 0 Then MsgBox("Number (>0 and <" & Convert.ToString(MainStartup.SamplingRate / 2 - 1) & " expected!!", MsgBoxStyle.OkOnly, MainStartup.Msg)
            NBCentreFrequencyTextBox.Text = ""
        End Try
    End Sub

    Private Sub NBCentreFrequencyTextBox_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NBCentreFrequencyTextBox.MouseHover
        HelpLabel.Text = "Enter centre frequency of the noiseband," : NBCentreFrequencyTextBox.ReadOnly = False
    End Sub
    Private Sub BandwidthTextBox_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NBBandwidthTextBox.MouseLeave
        NBBandwidthTextBox.ReadOnly = True : HelpLabel.Text = ""
        Try
            Dim NBBW As Double = Convert.ToDouble(DalroLix.CheckForComas(NBBandwidthTextBox.Text))
            ' The band is rejected if either edge falls outside the allowed range: centre + BW/2
            ' must not exceed half the rate minus 1, and centre − BW/2 must be above 0. For
            ' example, a centre of 1000 with a bandwidth of 2000 gives a low edge of 0 and is
            ' refused. The stored NBCentreFrequency is used, so the centre should be entered
            ' before the bandwidth.
            If NBBW < 0 Or NBBW > MainStartup.SamplingRate / 2 - 1 Or MainStartup.NBCentreFrequency + 0.5 * NBBW > MainStartup.SamplingRate / 2 - 1 Or MainStartup.NBCentreFrequency - 0.5 * NBBW <= 0 Then
                NBBandwidthTextBox.Text = "  " : MsgBox("The highest frequency in the band is higher than half of sampling rate," & Chr(13) & Chr(10) & "or the lowest one is less than zero!!!", MsgBoxStyle.OkOnly, MainStartup.Msg)
                Exit Sub
            End If
            MainStartup.NBBandwidth = NBBW : NBBandwidthTextBox.Text = DalroLix.CheckForComas(NBBandwidthTextBox.Text)
        Catch ex As Exception
            ' This works like the centre-frequency Catch: the message appears only for non-blank
            ' text without a comma.
            If NBBandwidthTextBox.Text.Trim <> "" And InStr(NBBandwidthTextBox.Text, ",") = 0 Then MsgBox("Number (>0 and <" & Convert.ToString(MainStartup.SamplingRate / 2 - 1) & " expected!!", MsgBoxStyle.OkOnly, MainStartup.Msg)
            NBBandwidthTextBox.Text = ""
        End Try
    End Sub
    Private Sub NBBandwidthTextBox_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NBBandwidthTextBox.MouseHover
        HelpLabel.Text = "Enter bandwidth of the noiseband in Hertz," : NBBandwidthTextBox.ReadOnly = False
    End Sub
    Private Sub InitialLevelDifferenceTextBox_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InitialLevelDifferenceTextBox.MouseHover
        HelpLabel.Text = "Enter the starting level difference in dB," & Chr(13) & Chr(10) & "(a positive number < 20)." : InitialLevelDifferenceTextBox.ReadOnly = False
    End Sub

    Private Sub InitialLevelDifferenceTextBox_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InitialLevelDifferenceTextBox.MouseLeave
        InitialLevelDifferenceTextBox.ReadOnly = True : HelpLabel.Text = ""
        ' Without an experiment type the entry is ignored and the box is not locked to any value,
        ' since the level limit depends on the type.
        If MainStartup.ExperimentType <> "" Then
            Try
                Dim InitialLevel_Difference As Double = Convert.ToDouble(DalroLix.CheckForComas(InitialLevelDifferenceTextBox.Text))
                If InitialLevel_Difference < 0 Then
                    InitialLevelDifferenceTextBox.Text = "  " : MsgBox("A positive number expected!", MsgBoxStyle.OkOnly, MainStartup.Msg)
                    Exit Sub
                End If
                If MainStartup.ExperimentType.ToUpper = "SS" Then
                    ' The louder sound is taken to be SignalLevel plus half the difference. For
                    ' example, a level of 70 with a difference of 10 gives 75, which must not
                    ' exceed MaxLevelForSine.
                    If 0.5 * InitialLevel_Difference + MainStartup.SignalLevel > MainStartup.MaxLevelForSine Then
                        InitialLevelDifferenceTextBox.Text = "  " : MsgBox("The level of a louder soud is to high", MsgBoxStyle.OkOnly, MainStartup.Msg)
                        Exit Sub
                    Else
                        MainStartup.InitialLevelDifference = InitialLevel_Difference : InitialLevelDifferenceTextBox.Text = DalroLix.CheckForComas(InitialLevelDifferenceTextBox.Text)
                    End If
                Else
                    If 0.5 * InitialLevel_Difference + MainStartup.SignalLevel > MainStartup.MaxLevelForNoise Then
                        InitialLevelDifferenceTextBox.Text = "  " : MsgBox("The level of a louder soud is to high", MsgBoxStyle.OkOnly, MainStartup.Msg)
                        Exit Sub
                    Else
                        MainStartup.InitialLevelDifference = InitialLevel_Difference : InitialLevelDifferenceTextBox.Text = DalroLix.CheckForComas(InitialLevelDifferenceTextBox.Text)
                    End If
                End If
            Catch ex As Exception
                InitialLevelDifferenceTextBox.Text = ""
            End Try
        End If
    End Sub
    Private Sub IntDisTrialFormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Clearing this flag marks the setup form as gone before the starting form is enabled
        ' again.
        MainStartup.IntensityDiscriminationTrialSetupPresent = False
        MainStartup.EnableStartingForm()
    End Sub

    Private Sub QuitBackButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QuitBackButton.Click
        ' All six setup flags are cleared, not only this form's flag, so no setup form is still
        ' counted as present after returning.
        MainStartup.ModulationTrialSetupPresent = False
        MainStartup.IntensityDiscriminationTrialSetupPresent = False
        MainStartup.AMDepthDiscriminationTrialSetupPresent = False
        MainStartup.FrequencyDiscriminationTrialSetupPresent = False
        MainStartup.FMDepthDiscriminationTrialSetupPresent = False
        MainStartup.ModulationTypeDiscriminationTrialSetupPresent = False
        Me.Hide()
        ' Shown before this form closes, so it stays open and the program goes on with it.
        MainStartup.Show()
        Me.Close()
        ' This runs after Close, and the FormClosed handler has already called it once.
        MainStartup.EnableStartingForm()
    End Sub

    Public Sub IntensityDiscriminationDataRestoration()
        ExperimentTypeTextBox.Text = MainStartup.ExperimentType
        SubjectTextBox.Text = MainStartup.Subject
        EarTextBox.Text = MainStartup.Ear
        SignalFrequencyTextBox.Text = Convert.ToDouble(MainStartup.SignalFrequency)
        SignalLevelTextBox.Text = Convert.ToDouble(MainStartup.SignalLevel)
        NumberOfComponentsTextBox.Text = Convert.ToDouble(MainStartup.NumberOFCOmponents)
        FrequencyRovingTextBox.Text = Convert.ToDouble(MainStartup.FrequencyRoving_PERCENT)
        SignalDurationTextBox.Text = Convert.ToDouble(MainStartup.SignalDuration_MS)
        ISITextBox.Text = Convert.ToDouble(MainStartup.isi_MS)
        SignalLevelRovingTextBox.Text = Convert.ToDouble(MainStartup.SignalLevelRoving)
        InitialLevelDifferenceTextBox.Text = Convert.ToDouble(MainStartup.InitialLevelDifference)
        ' For NB the frequency and component boxes are blanked, and the noise-band group is shown
        ' and enabled with its stored centre and bandwidth.
        If MainStartup.ExperimentType.ToUpper = "NB" Then
            SignalFrequencyTextBox.Text = ""
            NumberOfComponentsTextBox.Text = ""
            FrequencyRovingTextBox.Text = MainStartup.FrequencyRoving_PERCENT
            NBCentreFrequencyTextBox.Text = Convert.ToDouble(MainStartup.NBCentreFrequency)
            NBBandwidthTextBox.Text = Convert.ToDouble(MainStartup.NBBandwidth)
            MethodComboBox.Text = MainStartup.Method
            DecisionComboBox.Text = MainStartup.Procedure
            NBGroupBox.Visible = True : NBGroupBox.Enabled = True
        Else
            MethodComboBox.Text = MainStartup.Method
            DecisionComboBox.Text = MainStartup.Procedure
        End If
        ' For BN all three tone-related boxes are blanked, because their values were forced when
        ' the type was chosen.
        If MainStartup.ExperimentType.ToUpper = "BN" Then
            SignalFrequencyTextBox.Text = ""
            NumberOfComponentsTextBox.Text = ""
            FrequencyRovingTextBox.Text = ""
        End If
        If MainStartup.ExperimentType.ToUpper = "SS" Then
            NumberOfComponentsTextBox.Text = ""
        End If
        ' This resets the process-wide current directory to the application root, which affects
        ' any later relative file path.
        IO.Directory.SetCurrentDirectory(MainStartup.ApplicationRootDirectory)
        Select Case MainStartup.Method
            ' Only these two method strings are accepted. The empty Case passes them through, and
            ' any other string throws.
            Case "2 AFC", "3 AFC"
            Case Else : Convert.ToDouble("")
        End Select
        Select Case MainStartup.Procedure
            Case "2d1u", "3d1u"
            Case Else : Convert.ToDouble("")
        End Select
        Dim ExType As String = MainStartup.ExperimentType
        ' SS is accepted in any case, but NB, BN and HC must already be upper case, or the method
        ' throws.
        If ExType.ToUpper <> "SS" And ExType <> "NB" And ExType <> "BN" And ExType <> "HC" Then Convert.ToDouble("")
        ' The right side evaluates to "NB", so every type except exactly "NB" hides the noise-band
        ' group and re-enables the three tone boxes. This includes BN, whose boxes were disabled
        ' in the type handler.
        If ExType <> "nb".ToUpper Then
            NBGroupBox.Visible = False : SignalFrequencyTextBox.Enabled = True : NumberOfComponentsTextBox.Enabled = True : FrequencyRovingTextBox.Enabled = True
        End If
        Select Case MainStartup.Ear
            ' R and L pass in either case, as the ear box and validation take them; anything
            ' else throws.
            Case "r".ToUpper, "l".ToUpper, "r", "l"
            Case Else : Convert.ToDouble("")
        End Select
    End Sub

    ''' <summary>
    ''' Shows the marker button for the current turnpoint, sized so that the full set fits in one
    ''' row at a fixed height of 415. Buttons already shown stay visible, so markers build up until
    ''' GreenSliderOff hides them.
    ''' </summary>
    Public Sub GreenSlider()
        Dim TurnpointDistance As Integer
        Dim PB As New Point : PB.Y = 415
        Dim SIZ As New System.Drawing.Size : SIZ.Height = 10
        ' Width depends on the total number of turnpoints. Any total other than 8, 10 or 12 leaves
        ' the width at 0, so the marker is placed but not seen.
        If MainStartup.TotalNofTurnpoints = 8 Then SIZ.Width = 77
        If MainStartup.TotalNofTurnpoints = 10 Then SIZ.Width = 61
        If MainStartup.TotalNofTurnpoints = 12 Then SIZ.Width = 51
        TurnpointDistance = 8
        If MainStartup.TurnpointNumber = 1 Then
            ' X = 8 + (width + 5) × (n − 1), a 5-pixel gap between markers. For example, with 12
            ' turnpoints the 12th sits at 8 + 56 × 11 = 624 and ends at 675; with 8 turnpoints the
            ' 8th sits at 582 and ends at 659.
            PB.X = TurnpointDistance + (SIZ.Width + 5) * (MainStartup.TurnpointNumber - 1)
            ' Refresh repaints the button at once, so the marker appears even while the run keeps
            ' the UI thread busy.
            MButton1.Size = SIZ : MButton1.Location = PB : MButton1.Visible = True : MButton1.Refresh()
        End If
        If MainStartup.TurnpointNumber = 2 Then
            PB.X = TurnpointDistance + (SIZ.Width + 5) * (MainStartup.TurnpointNumber - 1)
            MButton2.Size = SIZ : MButton2.Location = PB : MButton2.Visible = True : MButton2.Refresh()
        End If
        If MainStartup.TurnpointNumber = 3 Then
            PB.X = TurnpointDistance + (SIZ.Width + 5) * (MainStartup.TurnpointNumber - 1)
            MButton3.Size = SIZ : MButton3.Location = PB : MButton3.Visible = True : MButton3.Refresh()
        End If
        If MainStartup.TurnpointNumber = 4 Then
            PB.X = TurnpointDistance + (SIZ.Width + 5) * (MainStartup.TurnpointNumber - 1)
            MButton4.Size = SIZ : MButton4.Location = PB : MButton4.Visible = True : MButton4.Refresh()
        End If
        If MainStartup.TurnpointNumber = 5 Then
            PB.X = TurnpointDistance + (SIZ.Width + 5) * (MainStartup.TurnpointNumber - 1)
            MButton5.Size = SIZ : MButton5.Location = PB : MButton5.Visible = True : MButton5.Refresh()
        End If
        If MainStartup.TurnpointNumber = 6 Then
            PB.X = TurnpointDistance + (SIZ.Width + 5) * (MainStartup.TurnpointNumber - 1)
            MButton6.Size = SIZ : MButton6.Location = PB : MButton6.Visible = True : MButton6.Refresh()
        End If
        If MainStartup.TurnpointNumber = 7 Then
            PB.X = TurnpointDistance + (SIZ.Width + 5) * (MainStartup.TurnpointNumber - 1)
            MButton7.Size = SIZ : MButton7.Location = PB : MButton7.Visible = True : MButton7.Refresh()
        End If
        If MainStartup.TurnpointNumber = 8 Then
            PB.X = TurnpointDistance + (SIZ.Width + 5) * (MainStartup.TurnpointNumber - 1)
            MButton8.Size = SIZ : MButton8.Location = PB : MButton8.Visible = True : MButton8.Refresh()
        End If
        If MainStartup.TurnpointNumber = 9 Then
            PB.X = TurnpointDistance + (SIZ.Width + 5) * (MainStartup.TurnpointNumber - 1)
            MButton9.Size = SIZ : MButton9.Location = PB : MButton9.Visible = True : MButton9.Refresh()
        End If
        If MainStartup.TurnpointNumber = 10 Then
            PB.X = TurnpointDistance + (SIZ.Width + 5) * (MainStartup.TurnpointNumber - 1)
            MButton10.Size = SIZ : MButton10.Location = PB : MButton10.Visible = True : MButton10.Refresh()
        End If
        If MainStartup.TurnpointNumber = 11 Then
            PB.X = TurnpointDistance + (SIZ.Width + 5) * (MainStartup.TurnpointNumber - 1)
            MButton11.Size = SIZ : MButton11.Location = PB : MButton11.Visible = True : MButton11.Refresh()
        End If
        ' Turnpoint numbers above 12, or below 1, match no branch, and no marker is shown.
        If MainStartup.TurnpointNumber = 12 Then
            PB.X = TurnpointDistance + (SIZ.Width + 5) * (MainStartup.TurnpointNumber - 1)
            MButton12.Size = SIZ : MButton12.Location = PB : MButton12.Visible = True : MButton12.Refresh()
        End If
    End Sub

    Public Sub GreenSliderOff()
        ' Hides all twelve markers together, for example before a new run starts drawing from
        ' turnpoint 1 again.
        MButton1.Visible = False : MButton2.Visible = False : MButton3.Visible = False : MButton4.Visible = False : MButton5.Visible = False : MButton6.Visible = False : MButton7.Visible = False : MButton8.Visible = False : MButton9.Visible = False : MButton10.Visible = False : MButton11.Visible = False : MButton12.Visible = False
    End Sub
End Class
