' Handles the editable boxes, help text and turnpoint markers of the modulation-trial form. Most
' boxes follow one pattern: hovering shows a hint in HelpLabel and unlocks the box, and leaving
' locks it, parses the text after passing it through DalroLix.CheckForComas, and checks a range. A
' valid value is stored in a MainStartup field; otherwise the box is emptied and the stored value
' is kept. Several limits depend on values entered earlier, such as signal frequency, sampling
' rate, noise-band centre, signal duration and initial deviation, so those must be entered first.
' ModulationThresholdDataRestoration copies saved MainStartup settings back into the controls and
' throws when a method, procedure, experiment type or ear is not recognised. GreenSlider and
' GreenSliderOff show and hide one marker button per turnpoint, sized from the turnpoint count
' chosen in NoOfTPointsComboBox.
Partial Class ModulationTrial
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Locks the box, then accepts any rate from 0 to 1000 with both ends allowed. A rate outside
    ''' that range empties the box and leaves MainStartup.AMModulationRate at its previous value.
    ''' </summary>
    Private Sub AMModulationRateTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles AMModulationRateTextBox.MouseLeave
        HelpLabel.Text = ""
        AMModulationRateTextBox.ReadOnly = True
        Try
            ' Text that will not parse, including an empty box, throws here and lands in the
            ' Catch. The Catch empties the box without showing a message.
            Dim AMModulationRateHold As Double = Convert.ToDouble(DalroLix.CheckForComas(Me.AMModulationRateTextBox.Text))
            If AMModulationRateHold < 0 Or AMModulationRateHold > 1000 Then
                AMModulationRateTextBox.Text = ""
                MsgBox("Number >0 and <1000 expected!", , MainStartup.Msg)
            Else
                MainStartup.AMModulationRate = AMModulationRateHold
                ' The box is rewritten with the CheckForComas form of its own text, so the
                ' displayed text is the same string that was parsed.
                AMModulationRateTextBox.Text = DalroLix.CheckForComas(AMModulationRateTextBox.Text)
            End If
        Catch ex As Exception
            AMModulationRateTextBox.Text = ""
        End Try
    End Sub

    ''' <summary>
    ''' Hover and leave handlers work as a pair. Editing is possible only between these two events,
    ''' and the value is committed or rejected on leave.
    ''' </summary>
    Private Sub AMModulationRateTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles AMModulationRateTextBox.MouseHover
        HelpLabel.Text = "Enter the AM rate."
        AMModulationRateTextBox.ReadOnly = False
    End Sub

    ''' <summary>
    ''' Depth must lie in the half-open range above 0 up to 1. For example, 0 is rejected, 1 is
    ''' accepted, and 0.5 is stored in MainStartup.AMModulationDepth.
    ''' </summary>
    Private Sub AMDepthTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles AMDepthTextBox.MouseLeave
        HelpLabel.Text = ""
        AMDepthTextBox.ReadOnly = True
        Try
            Dim AMModulationDepthHold As Double = Convert.ToDouble(DalroLix.CheckForComas(Me.AMDepthTextBox.Text))
            ' The left comparison uses <= so that a depth of exactly 0 is refused, while the right
            ' comparison lets exactly 1 through.
            If AMModulationDepthHold <= 0 Or AMModulationDepthHold > 1 Then
                AMDepthTextBox.Text = ""
                MsgBox("Number >0 and =<1 expected!", , MainStartup.Msg)
            Else
                MainStartup.AMModulationDepth = AMModulationDepthHold
                AMDepthTextBox.Text = DalroLix.CheckForComas(AMDepthTextBox.Text)
            End If
        Catch ex As Exception
            AMDepthTextBox.Text = ""
        End Try
    End Sub

    Private Sub AMDepthTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles AMDepthTextBox.MouseHover
        HelpLabel.Text = "Enter the modulation depth (>0 to 1 range)."
        AMDepthTextBox.ReadOnly = False
    End Sub

    ''' <summary>
    ''' Accepts a phase shift from 0 to 360 with both ends allowed. It is stored in
    ''' MainStartup.AMFMPhaseShift, and any other number empties the box.
    ''' </summary>
    Private Sub AMFMPhaseShiftTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles AMFMPhaseShiftTextBox.MouseLeave
        HelpLabel.Text = ""
        AMFMPhaseShiftTextBox.ReadOnly = True
        Try
            Dim AMFMPhaseShiftHold As Double = Convert.ToDouble(DalroLix.CheckForComas(Me.AMFMPhaseShiftTextBox.Text))
            If AMFMPhaseShiftHold < 0 Or AMFMPhaseShiftHold > 360 Then
                AMFMPhaseShiftTextBox.Text = ""
                MsgBox("Number >=0 and =<360 expected!", , MainStartup.Msg)
            Else
                MainStartup.AMFMPhaseShift = AMFMPhaseShiftHold
                AMFMPhaseShiftTextBox.Text = DalroLix.CheckForComas(AMFMPhaseShiftTextBox.Text)
            End If
        Catch ex As Exception
            AMFMPhaseShiftTextBox.Text = ""
        End Try
    End Sub

    Private Sub AMFMPhaseShiftTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles AMFMPhaseShiftTextBox.MouseHover
        HelpLabel.Text = "For  AM_rate=FM_rate  this difference referes to" & vbCrLf & _
                         "the shift between maximum in frequency and" & vbCrLf & _
                         "maximum in amplitude of the mofulated waveform"

        AMFMPhaseShiftTextBox.ReadOnly = False
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

          DalroLix.CheckForComas("999,222")
    End Sub

    Private Sub InitialDeviationTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles InitialDeviationTextBox.MouseHover
        HelpLabel.Text = "Enter initial frequency deviation in Hz. Note, however," & vbCrLf & _
                         "that it shoud not be higher than about 15 % of the " & vbCrLf & _
                         "carrier frequency, which is very clearly audible."
        InitialDeviationTextBox.ReadOnly = False
    End Sub

    ''' <summary>
    ''' Unlike the other handlers, parsing happens only when the signal-frequency box has text. The
    ''' upper limit comes from the stored MainStartup.SignalFrequency, not from that box's text.
    ''' </summary>
    Private Sub InitialDeviationTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles InitialDeviationTextBox.MouseLeave
        HelpLabel.Text = ""
        InitialDeviationTextBox.ReadOnly = True
        Dim InitialDeviationHold As Double
        If SignalFrequencyTextBox.Text <> "" Then
            Try
                InitialDeviationHold = Convert.ToDouble(DalroLix.CheckForComas(Me.InitialDeviationTextBox.Text))
                ' The limit is half the signal frequency. With a stored SignalFrequency of 1000, a
                ' deviation of 500 is accepted, while 500.1 or 0 empties the box and shows the
                ' limit 500.
                If InitialDeviationHold <= 0 Or InitialDeviationHold > (MainStartup.SignalFrequency / 2) Then
                    InitialDeviationTextBox.Text = ""
                    MsgBox("Number >0 and =<" & Convert.ToString(MainStartup.SignalFrequency / 2) & ") expected!", , MainStartup.Msg)
                Else
                    MainStartup.InitialDeviation = InitialDeviationHold
                    InitialDeviationTextBox.Text = DalroLix.CheckForComas(InitialDeviationTextBox.Text)
                End If
            Catch ex As Exception
                InitialDeviationTextBox.Text = ""
            End Try
        End If
        ' This runs after the parse block. If no signal frequency has been typed, any entered
        ' deviation is discarded with a prompt. An empty deviation box stays silent.
        If SignalFrequencyTextBox.Text = "" And InitialDeviationTextBox.Text <> "" Then
            InitialDeviationTextBox.Text = ""
            MsgBox("Specify signal frequency first.", , MainStartup.Msg)
        End If
    End Sub

    ''' <summary>
    ''' Checks the noise-band centre against a range from 0 up to SamplingRate / 2 - 1. With a
    ''' SamplingRate of 44100, the largest accepted centre is 22049.
    ''' </summary>
    Private Sub NBCentreFrequencyTextBox_MouseLeave( _
    ByVal sender As Object, _
    ByVal e As System.EventArgs) _
    Handles NBCentreFrequencyTextBox.MouseLeave
        NBCentreFrequencyTextBox.ReadOnly = True
        HelpLabel.Text = ""
        Try
            Dim NBCentreFrequencyHold As Double = Convert.ToDouble(DalroLix.CheckForComas(Me.NBCentreFrequencyTextBox.Text))
            If NBCentreFrequencyHold < 0 Or NBCentreFrequencyHold > MainStartup.SamplingRate / 2 - 1 Then
                ' Out-of-range input leaves two spaces in the box rather than an empty string.
                ' Only the parse-failure path below empties it completely.
                NBCentreFrequencyTextBox.Text = "  "
                MsgBox("Number (>0 and <" & Convert.ToString(MainStartup.SamplingRate / 2 - 1) & " expected!!", , MainStartup.Msg)
            Else
                MainStartup.NBCentreFrequency = NBCentreFrequencyHold
                NBCentreFrequencyTextBox.Text = DalroLix.CheckForComas(NBCentreFrequencyTextBox.Text)
            End If
        Catch ex As Exception
            NBCentreFrequencyTextBox.Text = ""
        End Try
    End Sub

    Private Sub NBCentreFrequencyTextBox_MouseHover( _
    ByVal sender As Object, _
    ByVal e As System.EventArgs) _
    Handles NBCentreFrequencyTextBox.MouseHover
        HelpLabel.Text = "Enter centre frequency of the noiseband,"
        NBCentreFrequencyTextBox.ReadOnly = False
    End Sub

    ''' <summary>
    ''' The bandwidth is checked against the centre already stored in MainStartup.NBCentreFrequency,
    ''' so the centre must be committed first.
    ''' </summary>
    Private Sub BandwidthTextBox_MouseLeave( _
ByVal sender As Object, _
ByVal e As System.EventArgs) _
Handles NBBandwidthTextBox.MouseLeave
        NBBandwidthTextBox.ReadOnly = True
        HelpLabel.Text = ""
        Try
            Dim NBBandwidthHold As Double = Convert.ToDouble(DalroLix.CheckForComas(Me.NBBandwidthTextBox.Text))
            ' Both band edges must stay inside the allowed range. With a SamplingRate of 44100 and
            ' a centre of 1000, a bandwidth of 2000 gives a lower edge of 0 and is rejected
            ' because of the <= test, while 1999 is accepted.
            If NBBandwidthHold < 0 Or NBBandwidthHold > MainStartup.SamplingRate / 2 - 1 Or _
                (MainStartup.NBCentreFrequency + (0.5 * NBBandwidthHold) > MainStartup.SamplingRate / 2 - 1 Or _
                    MainStartup.NBCentreFrequency - (0.5 * NBBandwidthHold) <= 0) Then
                NBBandwidthTextBox.Text = "  "
                MsgBox("The highest frequency in the band is higher than half of sampling rate," & _
                       vbCrLf & "or the lowest one is less than zero!!!", , MainStartup.Msg)
            Else
                MainStartup.NBBandwidth = NBBandwidthHold
                NBBandwidthTextBox.Text = DalroLix.CheckForComas(NBBandwidthTextBox.Text)
            End If
        Catch ex As Exception
            NBBandwidthTextBox.Text = ""
        End Try
    End Sub

    Private Sub NBBandwidthTextBox_MouseHover( _
ByVal sender As Object, _
ByVal e As System.EventArgs) _
Handles NBBandwidthTextBox.MouseHover
        HelpLabel.Text = "Enter bandwidth of the noiseband in Hertz,"
        NBBandwidthTextBox.ReadOnly = False
    End Sub

    ''' <summary>
    ''' Returns to the starting form. It first sets the MainStartup setup-present flags so that the
    ''' starting form sees the current state.
    ''' </summary>
    Private Sub QuitBackButton_Click( _
ByVal sender As Object, _
ByVal e As System.EventArgs) _
Handles QuitBackButton.Click
        ' Every flag is written here, with FMDepthDiscriminationTrialSetupPresent set True and the
        ' rest set False.
        MainStartup.ModulationTrialSetupPresent = False
        MainStartup.IntensityDiscriminationTrialSetupPresent = False
        MainStartup.AMDepthDiscriminationTrialSetupPresent = False
        MainStartup.FrequencyDiscriminationTrialSetupPresent = False
        MainStartup.FMDepthDiscriminationTrialSetupPresent = True
        MainStartup.ModulationTypeDiscriminationTrialSetupPresent = False
        ' The starting form is shown before this form is hidden and closed. EnableStartingForm is
        ' called last.
        MainStartup.Show()
        Me.Hide()
        Me.Close()
        MainStartup.EnableStartingForm()
    End Sub

    ''' <summary>
    ''' Fills the form from the settings held in MainStartup, then sets the working directory and
    ''' validates the text-valued settings.
    ''' </summary>
    Sub ModulationThresholdDataRestoration()
        ExperimentTypeComboBox.Text = MainStartup.ExperimentType
        SubjectTextBox.Text = MainStartup.Subject
        EarTextBox.Text = MainStartup.Ear
        SignalFrequencyTextBox.Text = Convert.ToDouble(MainStartup.SignalFrequency)
        SignalLevelTextBox.Text = Convert.ToDouble(MainStartup.SignalLevel)
        ModulationRateTextBox.Text = Convert.ToDouble(MainStartup.FMModulationRate)
        InitialDeviationTextBox.Text = Convert.ToDouble(MainStartup.InitialDeviation)
        SignalDurationTextBox.Text = Convert.ToDouble(MainStartup.SignalDuration_MS)
        ISITextBox.Text = Convert.ToDouble(MainStartup.isi_MS)
        AMModulationRateTextBox.Text = Convert.ToDouble(MainStartup.AMModulationRate)
        AMDepthTextBox.Text = Convert.ToDouble(MainStartup.AMModulationDepth)
        AMFMPhaseShiftTextBox.Text = Convert.ToDouble(MainStartup.AMFMPhaseShift)
        SignalLevelRovingextBox.Text = MainStartup.SignalLevelRoving
        ' The NB test upper-cases the type, so any spelling of nb also fills the noise-band centre
        ' and bandwidth boxes. Method and procedure are filled in both branches.
        If MainStartup.ExperimentType.ToUpper() = "NB" Then
            NBCentreFrequencyTextBox.Text = Convert.ToDouble(MainStartup.NBCentreFrequency)
            NBBandwidthTextBox.Text = Convert.ToDouble(MainStartup.NBBandwidth)
            MethodComboBox.Text = MainStartup.Method
            DecisionComboBox.Text = MainStartup.Procedure
        Else
            MethodComboBox.Text = MainStartup.Method
            DecisionComboBox.Text = MainStartup.Procedure
        End If

        ' Relative file paths used after this call resolve against
        ' MainStartup.ApplicationRootDirectory.
        System.IO.Directory.SetCurrentDirectory(MainStartup.ApplicationRootDirectory)

        Select Case MainStartup.Method
            Case "2 AFC", "3 AFC"
            Case Else
                Convert.ToDouble("")
        End Select

        Select Case MainStartup.Procedure
            Case "2d1u", "3d1u"
            Case Else
                Convert.ToDouble("")
        End Select

        Select Case MainStartup.ExperimentType
            ' "nb".ToUpper yields "NB", so upper-case NB is accepted while lower-case nb falls to
            ' Case Else. FM, AM and BN are listed in every mix of letter case, and FM_DL only in
            ' all-upper or all-lower case.
            Case "FM", "fm", "AM", "am", "fM", "Fm", "aM", "Am", "BN", "bn", "Bn", "bN", "nb".ToUpper, "FM_DL", "fm_dl"
            Case Else
                Convert.ToDouble("")
        End Select

        ' This comparison is case-sensitive. Only exactly "NB" keeps the noise-band group visible;
        ' every other accepted type hides it and enables the sinusoidal-carrier boxes.
        If MainStartup.ExperimentType <> "nb".ToUpper Then
            NBGroupBox.Visible = False
            SignalFrequencyTextBox.Enabled = True
            ModulationRateTextBox.Enabled = True
            InitialDeviationTextBox.Enabled = True
            AMFMPhaseShiftTextBox.Enabled = True
        End If

        Select Case MainStartup.Ear
            ' R and L pass this check in either case, as in InputDataValidation.
            Case "r".ToUpper, "l".ToUpper, "r", "l"
            Case Else
                Convert.ToDouble("")
        End Select

    End Sub

    Private Sub ExperimentTypeComboBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExperimentTypeComboBox.MouseHover
        HelpLabel.Text = "There are three options: AM selects AM applied" & vbCrLf & _
                         "to a sinusoidal carrier; FM selects FM applied" & vbCrLf & _
                         "to a sinusoidal carrier; NB selects AM applied" & vbCrLf & _
                         "to a noise-band carrier. "
    End Sub

    Private Sub ExperimentTypeComboBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExperimentTypeComboBox.MouseLeave
        HelpLabel.Text = ""
    End Sub

    ''' <summary>
    ''' Places and shows the marker for the current turnpoint below the trial display. The markers
    ''' for 8, 10 or 12 turnpoints span roughly the same row width.
    ''' </summary>
    Sub GreenSlider()
        Dim P As New Point
        Dim S As New Size
        Dim dx As Integer
        P.Y = 417
        S.Height = 10
        ' The width is chosen so the last marker ends near x = 700: 8 + 86 * 7 + 81 = 691, 8 + 69
        ' * 9 + 64 = 693, and 8 + 58 * 11 + 53 = 699. Any other TotalNofTurnpoints leaves S.Width
        ' at 0.
        If MainStartup.TotalNofTurnpoints = 8 Then S.Width = 81
        If MainStartup.TotalNofTurnpoints = 10 Then S.Width = 64
        If MainStartup.TotalNofTurnpoints = 12 Then S.Width = 53
        ' Marker n sits at x = dx + (width + 5) * (n - 1), which leaves a 5-pixel gap between
        ' markers. For 10 turnpoints, marker 3 starts at 8 + 69 * 2 = 146.
        dx = 8
        ' Only the marker matching TurnpointNumber is moved and shown. Markers shown by earlier
        ' calls stay visible until GreenSliderOff, so the row grows from left to right. Turnpoint
        ' numbers outside 1 to 12 show nothing.
        If MainStartup.TurnpointNumber = 1 Then
            P.X = dx + (S.Width + 5) * (MainStartup.TurnpointNumber - 1)
            MButton1.Size = S
            MButton1.Location = P
            MButton1.Visible = True
            ' Refresh repaints the marker immediately instead of waiting for the next paint
            ' message.
            MButton1.Refresh()
        End If

        If MainStartup.TurnpointNumber = 2 Then
            P.X = dx + (S.Width + 5) * (MainStartup.TurnpointNumber - 1)
            MButton2.Size = S
            MButton2.Location = P
            MButton2.Visible = True
            MButton2.Refresh()
        End If
        If MainStartup.TurnpointNumber = 3 Then
            P.X = dx + (S.Width + 5) * (MainStartup.TurnpointNumber - 1)
            MButton3.Size = S
            MButton3.Location = P
            MButton3.Visible = True
            MButton3.Refresh()
        End If
        If MainStartup.TurnpointNumber = 4 Then
            P.X = dx + (S.Width + 5) * (MainStartup.TurnpointNumber - 1)
            MButton4.Size = S
            MButton4.Location = P
            MButton4.Visible = True
            MButton4.Refresh()
        End If
        If MainStartup.TurnpointNumber = 5 Then
            P.X = dx + (S.Width + 5) * (MainStartup.TurnpointNumber - 1)
            MButton5.Size = S
            MButton5.Location = P
            MButton5.Visible = True
            MButton5.Refresh()
        End If
        If MainStartup.TurnpointNumber = 6 Then
            P.X = dx + (S.Width + 5) * (MainStartup.TurnpointNumber - 1)
            MButton6.Size = S
            MButton6.Location = P
            MButton6.Visible = True
            MButton6.Refresh()
        End If
        If MainStartup.TurnpointNumber = 7 Then
            P.X = dx + (S.Width + 5) * (MainStartup.TurnpointNumber - 1)
            MButton7.Size = S
            MButton7.Location = P
            MButton7.Visible = True
            MButton7.Refresh()
        End If
        If MainStartup.TurnpointNumber = 8 Then
            P.X = dx + (S.Width + 5) * (MainStartup.TurnpointNumber - 1)
            MButton8.Size = S
            MButton8.Location = P
            MButton8.Visible = True
            MButton8.Refresh()
        End If
        If MainStartup.TurnpointNumber = 9 Then
            P.X = dx + (S.Width + 5) * (MainStartup.TurnpointNumber - 1)
            MButton9.Size = S
            MButton9.Location = P
            MButton9.Visible = True
            MButton9.Refresh()
        End If
        If MainStartup.TurnpointNumber = 10 Then
            P.X = dx + (S.Width + 5) * (MainStartup.TurnpointNumber - 1)
            MButton10.Size = S
            MButton10.Location = P
            MButton10.Visible = True
            MButton10.Refresh()
        End If
        If MainStartup.TurnpointNumber = 11 Then
            P.X = dx + (S.Width + 5) * (MainStartup.TurnpointNumber - 1)
            MButton11.Size = S
            MButton11.Location = P
            MButton11.Visible = True
            MButton11.Refresh()
        End If
        If MainStartup.TurnpointNumber = 12 Then
            P.X = dx + (S.Width + 5) * (MainStartup.TurnpointNumber - 1)
            MButton12.Size = S
            MButton12.Location = P
            MButton12.Visible = True
            MButton12.Refresh()
        End If
        
    End Sub

    ''' <summary>
    ''' Hides all twelve markers at once. This clears the row that successive GreenSlider calls
    ''' built up.
    ''' </summary>
    Sub GreenSliderOff()
        MButton1.Visible = False
        MButton2.Visible = False
        MButton3.Visible = False
        MButton4.Visible = False
        MButton5.Visible = False
        MButton6.Visible = False
        MButton7.Visible = False
        MButton8.Visible = False
        MButton9.Visible = False
        MButton10.Visible = False
        MButton11.Visible = False
        MButton12.Visible = False

    End Sub

    ''' <summary>
    ''' Maps list positions 0, 1 and 2 to 8, 10 and 12 turnpoints. GreenSlider uses this count to
    ''' pick the marker width. Any other index leaves the stored count unchanged.
    ''' </summary>
    Private Sub NoOfTPointsComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NoOfTPointsComboBox.SelectedIndexChanged
        If NoOfTPointsComboBox.SelectedIndex = 0 Then MainStartup.TotalNofTurnpoints = 8
        If NoOfTPointsComboBox.SelectedIndex = 1 Then MainStartup.TotalNofTurnpoints = 10
        If NoOfTPointsComboBox.SelectedIndex = 2 Then MainStartup.TotalNofTurnpoints = 12
    End Sub

    Private Sub NoOfTPointsComboBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles NoOfTPointsComboBox.MouseHover
        HelpLabel.Text = "Choose the number of turnpoints needed for termination" & vbCrLf & _
                         "of a run. For 8, 10 or 12 turnpoints, the final threshold " & vbCrLf & _
                         "is based on the mean level at the last 4, 8 or 8 turnpoints" & vbCrLf & _
                         "respectively."
    End Sub

    Private Sub NoOfTPointsComboBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles NoOfTPointsComboBox.MouseLeave
        HelpLabel.Text = ""
    End Sub

    Private Sub MethodComboBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles MethodComboBox.MouseHover
        HelpLabel.Text = "Choose the measurement method from:" & vbCrLf & _
                         "(1) Two-alternative forced-choice (2AFC)" & vbCrLf & _
                         "(2) Three-alternative forced-choice (3AFC)"
    End Sub

    Private Sub MethodComboBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MethodComboBox.MouseLeave
        HelpLabel.Text = ""
    End Sub

    Private Sub DecisionComboBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles DecisionComboBox.MouseHover
        HelpLabel.Text = "Choose the decision rule from" & vbCrLf & _
                         "(1) Two-down one-up (2d1u)" & vbCrLf & _
                         "(2) Three-down one-up (3d1u)"
    End Sub

    Private Sub DecisionComboBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DecisionComboBox.MouseLeave
        HelpLabel.Text = ""
    End Sub

    Private Sub RiseDecayTimesTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles RiseDecayTimesTextBox.MouseHover
        HelpLabel.Text = "Enter the rise/decay time of the signal in milliseconds."
        RiseDecayTimesTextBox.ReadOnly = False
    End Sub

    ''' <summary>
    ''' Needs a parseable signal duration before the rise/decay time can be checked. The outer Try
    ''' guards the duration and the inner Try guards the rise/decay text.
    ''' </summary>
    Private Sub RiseDecayTimesTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles RiseDecayTimesTextBox.MouseLeave
        Dim SignalDurationHold As Double
        Dim RiseDecayTimesHold As Double
        Try
            SignalDurationHold = Convert.ToDouble(DalroLix.CheckForComas(Me.SignalDurationTextBox.Text))
            Try
                RiseDecayTimesHold = Convert.ToDouble(DalroLix.CheckForComas(Me.RiseDecayTimesTextBox.Text))
                ' The rise/decay time must be at least 0, at most 50, and no more than half the
                ' duration. With a duration of 80, the limit is Min(50, 40) = 40, so 41 is
                ' rejected and 40 is stored.
                If RiseDecayTimesHold < 0 Or RiseDecayTimesHold > 50 Or RiseDecayTimesHold * 2 > _
                    SignalDurationHold Then
                    RiseDecayTimesTextBox.Text = "  "
                    MsgBox("Number (>=0 and =<" & System.Math.Min(50, _
                        Int(SignalDurationHold / 2)) & ") ms expected!", , MainStartup.Msg)
                Else
                    MainStartup.RiseDecayTime = RiseDecayTimesHold
                    RiseDecayTimesTextBox.Text = DalroLix.CheckForComas(RiseDecayTimesTextBox.Text)
                End If
            Catch
                RiseDecayTimesTextBox.Text = ""
            End Try
        Catch
            ' This block is reached when the duration text does not parse. Only an empty duration
            ' box with a typed rise/decay time gets a prompt; other unparseable durations leave
            ' the box as typed.
            If SignalDurationTextBox.Text = "" And RiseDecayTimesTextBox.Text <> "" Then
                RiseDecayTimesTextBox.Text = ""
                MsgBox("Enter the signal duration first!")
            End If
        End Try
        ' Help text is cleared and the box is locked last here, so this happens on every path,
        ' after any message box.
        HelpLabel.Text = ""
        RiseDecayTimesTextBox.ReadOnly = True
    End Sub

    ''' <summary>
    ''' Checks the base frequency deviation against the stored MainStartup.InitialDeviation, so the
    ''' initial deviation should be committed first.
    ''' </summary>
    Private Sub BaseFrequencyDeviationTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles BaseFrequencyDeviationTextBox.MouseLeave
        Dim BaseFrequencyDeviationHold As Double
        ' An empty box skips parsing, so the stored value is not changed and no message appears.
        If BaseFrequencyDeviationTextBox.Text <> "" Then
            Try
                BaseFrequencyDeviationHold = Convert.ToDouble(DalroLix.CheckForComas(Me.BaseFrequencyDeviationTextBox.Text))
                ' The range runs from 0 up to, but not including, the initial deviation. With an
                ' InitialDeviation of 50, 49.9 is stored and 50 empties the box.
                If BaseFrequencyDeviationHold < 0 Or BaseFrequencyDeviationHold >= MainStartup.InitialDeviation Then
                    BaseFrequencyDeviationTextBox.Text = ""
                    MsgBox("Number >0 and <" & Convert.ToString(MainStartup.InitialDeviation) & ") expected!", , MainStartup.Msg)
                Else
                    MainStartup.BaseFrequencyDeviation = BaseFrequencyDeviationHold
                    BaseFrequencyDeviationTextBox.Text = DalroLix.CheckForComas(BaseFrequencyDeviationTextBox.Text)
                End If
            Catch
                BaseFrequencyDeviationTextBox.Text = ""
            End Try
        End If
        ' This compares the stored values, so it also catches a base value left from earlier that
        ' now exceeds a lowered initial deviation. Only the box is emptied;
        ' MainStartup.BaseFrequencyDeviation keeps its value.
        If MainStartup.BaseFrequencyDeviation > MainStartup.InitialDeviation Then
            MsgBox("Base Frequency Deviation must be smaller than Dtarting Deviation", , MainStartup.Msg)
            BaseFrequencyDeviationTextBox.Text = ""
        End If
        HelpLabel.Text = ""
    End Sub

    Private Sub BaseFrequencyDeviationTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles BaseFrequencyDeviationTextBox.MouseHover
        HelpLabel.Text = "Enter Base Frequency Deviation in Hz. Note, however," & vbCrLf & _
                         "that it shoud not be higher than about 15 % of the " & vbCrLf & _
                         "carrier frequency, which is very clearly audible. Moreover," & vbCrLf & _
                         "it should be lower than Starting frequency deviation"
        BaseFrequencyDeviationTextBox.ReadOnly = False
    End Sub

End Class
