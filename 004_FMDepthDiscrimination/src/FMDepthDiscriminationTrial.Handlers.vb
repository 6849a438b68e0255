' Holds the event handlers of the FM depth discrimination setup form, with MainStartup's shared
' fields as the state the rest of the program reads. Each text box becomes editable and shows help
' while hovered; on mouse leave its text is parsed, range-checked and copied into a MainStartup
' field. The start button resets trial counters, runs a helper executable, validates and saves the
' input, prepares the mixer by OS name and opens a ResponseBox for the first method.
' FMDepthDiscriminationDataRestoration works the other way, filling controls from MainStartup and
' throwing FormatException on an unsupported method, procedure, experiment type or ear.
Partial Public Class FMDepthDiscriminationTrial
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Starts a run only in psychometric-function mode, i.e. when MethodProcedureCheckBox is
    ''' unchecked; otherwise it just shows a message. The ordering and result table are prepared and
    ''' the pair counter reset before validation, so they are rebuilt even if the input later turns
    ''' out invalid.
    ''' </summary>
    Sub StartButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartButton.Click


        MainStartup.InitialPairs = 5

        ' Both calls run before CurrentNumberOfPair is reset, and after InitialPairs is set to 5,
        ' in case they read it.
        ExtraFunctions.GetSignalsOrder()
        ExtraFunctions.MakeZerosResultTable()

        MainStartup.CurrentNumberOfPair = 0


        Dim GetMixerReady As New GetMixerReady()

        ' Runs numlock.exe from the temp directory with the argument "off". The Using block only
        ' disposes the Process object; it does not wait for the program to finish.
        Dim mixer As String = MainStartup.TempDirectory & "\numlock.exe"
        Dim numlock As String = "off"
        Using NumLockProcess As Process = Process.Start(mixer, numlock)
        End Using


        ' Left uninitialised, so it stays False unless one of the OS branches below sets it. An
        ' OSName in neither list therefore reaches the Else that hides the form and exits the
        ' application.
        Dim MixerIsReady As Boolean


        Dim ResponseBoxDetection As ResponseBox

        Dim AllDataRead As Boolean
        ' Every later step depends on this result; if validation fails nothing else happens and
        ' the form stays as it is.
        AllDataRead = InputDataValidation()

        If AllDataRead = True Then
            If Me.MethodProcedureCheckBox.CheckState = CheckState.Unchecked Then

                MainStartup.TrialNumber = 0

                ' These menu items are disabled so no other trial setup can be opened while this
                ' experiment runs.
                MainStartup.ThresholdToolStripMenuItem.Enabled = False
                MainStartup.SettingsToolStripMenuItem.Enabled = False
                MainStartup.ModulationTrialToolStripMenuItem.Enabled = False


                ' Must run before the DataHasBeenSaved check below, which decides whether the run
                ' continues.
                SaveInputData()
                If MainStartup.OSName = "WINXP" Or MainStartup.OSName = "WIN2000" Then

                    ' The enclosing If has already matched the OS name, so the value comes down to
                    ' SetMixerForExperiment. With And rather than AndAlso, that call is made in
                    ' every case.
                    AllDataRead = (MainStartup.OSName = "WINXP" Or MainStartup.OSName = "WIN2000") And GetMixerReady.SetMixerForExperiment()

                    If AllDataRead = True Then
                        MixerIsReady = True

                    Else
                        MixerIsReady = False


                    End If
                End If

                If MainStartup.OSName = "WIN7" Or MainStartup.OSName = "WIN-VISTA" Or MainStartup.OSName = "WINDOWS 8" Or MainStartup.OSName = "WIN8.1" Or MainStartup.OSName = "WINDOWS 10" Or MainStartup.OSName = "WINDOWS 11" Then

                    ' Same pattern for the newer OS names: the result is that of
                    ' SetWin7MixerForExperiment, which is always called.
                    AllDataRead = (MainStartup.OSName = "WIN7" Or MainStartup.OSName = "WIN-VISTA" Or MainStartup.OSName = "WINDOWS 8" Or MainStartup.OSName = "WIN8.1" Or MainStartup.OSName = "WINDOWS 10" Or MainStartup.OSName = "WINDOWS 11") And Win7Mixer.SetWin7MixerForExperiment()

                    If AllDataRead = True Then
                        MixerIsReady = True

                    Else
                        MixerIsReady = False


                    End If
                    ' Runs whether or not the mixer setup succeeded.
                    MainStartup.RestoreVolumeSettings_LimitedForWin7()   'Here even in the Demo Version we want to adjust starting position of the mixer knob
                End If


                ' When saving failed the form is just shown again and no run starts, whatever the
                ' mixer state.
                If MainStartup.DataHasBeenSaved = True Then


                    If MixerIsReady = True Then

                        ' Compares the stored method with the first combo item. A match opens the
                        ' response form and disables this one, so the user can only interact with
                        ' the response box until it re-enables this form.
                        If MainStartup.Method = MethodComboBox.Items(0) Then   '"2 AFC" 

                            ResponseBoxDetection = New ResponseBox()    'This form is in the project initially
                            Me.Enabled = False   'Disables the parent form
                            ResponseBoxDetection.Show()
                            ResponseBoxDetection.TopMost = True   'To display this form on top of your form

                        End If

                        ' The second method has an empty branch, so choosing it starts nothing.
                        If MainStartup.Method = MethodComboBox.Items(1) Then   '

                        End If




                    Else


                        ' A mixer that could not be prepared ends the whole application, not just
                        ' this form.
                        Me.Hide()
                        Application.Exit()

                    End If
                Else
                    Me.Show()

                End If
            Else
                MsgBox("This option, i.e. measuring the DLs for FM depth using an adaptive procedure is not yet ready.", , MainStartup.Msg)
 
            End If

        End If
    End Sub


    ''' <summary>
    ''' Unlocks the box while hovered; the paired MouseLeave handler locks it again and validates
    ''' the entry.
    ''' </summary>
    Private Sub SignalFrequencyTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles SignalFrequencyTextBox.MouseHover
        SignalFrequencyTextBox.ReadOnly = False
        HelpLabel.Text = "Enter the carrier frequency in Hz." & vbNewLine & _
                         "The permitted range is from 20 Hz to 20000 Hz. "
    End Sub

    ''' <summary>
    ''' The range check runs only when the mouse leaves the box. A parse failure clears the text. An
    ''' out-of-range value blanks the box and leaves MainStartup.SignalFrequency at its previous
    ''' value. A valid one is stored and the text replaced by the CheckForComas output.
    ''' </summary>
    Private Sub SignalFrequencyTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SignalFrequencyTextBox.MouseLeave
        Dim TempVar As Double
        SignalFrequencyTextBox.ReadOnly = True
        HelpLabel.Text = ""
        Try

            TempVar = Convert.ToDouble(DalroLix.CheckForComas(SignalFrequencyTextBox.Text))

            ' Example: 19.5 is rejected, 1000 is stored, and 20000 is accepted because only values
            ' above 20000 fail.
            If TempVar < 20 Or TempVar > 20000 Then
                SignalFrequencyTextBox.Text = "  "
                MsgBox("Number (>=20 and <20000 expected!!", , MainStartup.Msg)

            Else
                MainStartup.SignalFrequency = TempVar
                SignalFrequencyTextBox.Text = DalroLix.CheckForComas(SignalFrequencyTextBox.Text)
            End If
        Catch
            SignalFrequencyTextBox.Text = ""
        End Try

    End Sub

    Private Sub SubjectTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles SubjectTextBox.MouseHover
        SubjectTextBox.ReadOnly = False
        HelpLabel.Text = "Enter subject name or  his/her initials." & vbNewLine & _
                         "Based on the subject's name/initials, input " & vbNewLine & _
                         "and output files will be created and updated. " & vbNewLine & _
                         "Therefore do not use symbols like \? /.,<> etc."
    End Sub

    ''' <summary>
    ''' Name entry is not checked here; only the read-only state and the help text are reset.
    ''' </summary>
    Private Sub SubjectTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SubjectTextBox.MouseLeave
        HelpLabel.Text = ""
        SubjectTextBox.ReadOnly = True
    End Sub


    ''' <summary>
    ''' Also locks ISITextBox. ISITextBox_MouseHover handles this same event and sets that box
    ''' writable again, so both handlers run on one hover.
    ''' </summary>
    Private Sub SignalDurationTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles SignalDurationTextBox.MouseHover
        HelpLabel.Text = "Enter the duration of each burst of the carrier," & vbNewLine & _
                         "in milliseconds."
        SignalDurationTextBox.ReadOnly = False
        ISITextBox.ReadOnly = True
    End Sub

    Private Sub SignalDurationTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SignalDurationTextBox.MouseLeave
        Dim TempVar As Double
        Try

            ' Accepts 0 to 5000 ms inclusive. Values outside that range, or text that is not a
            ' number, clear the box and leave the stored duration unchanged.
            TempVar = Convert.ToDouble(DalroLix.CheckForComas(SignalDurationTextBox.Text))
            If TempVar < 0 Or TempVar > 5000 Then
                SignalDurationTextBox.Text = ""
                MsgBox("Number (>=0 and =<5000) expexted!!", , MainStartup.Msg)

            Else
                MainStartup.SignalDuration_MS = TempVar

                ' Keeps a millisecond copy for display and a seconds copy for stimulus generation.
                ' For example, 500 ms becomes 0.5 s.
                MainStartup.SignalDuration = MainStartup.SignalDuration_MS / 1000.0
                SignalDurationTextBox.Text = DalroLix.CheckForComas(SignalDurationTextBox.Text)
            End If
        Catch
            SignalDurationTextBox.Text = ""
        End Try
        SignalDurationTextBox.ReadOnly = True
        HelpLabel.Text = ""
    End Sub


    ''' <summary>
    ''' Listens to SignalDurationTextBox.MouseHover as well, so hovering the duration box also
    ''' writes this ISI help text and unlocks the ISI box.
    ''' </summary>
    Private Sub ISITextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles ISITextBox.MouseHover, SignalDurationTextBox.MouseHover
        HelpLabel.Text = "Enter the interval between the two carrier bursts" & vbNewLine & _
                         "on each trial. The interval should be < 2000 ms."
        ISITextBox.ReadOnly = False
    End Sub

    Private Sub ISITextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ISITextBox.MouseLeave
        HelpLabel.Text = ""
        ISITextBox.ReadOnly = True


        Dim TempVar As Double
        Try
            TempVar = Convert.ToDouble(DalroLix.CheckForComas(ISITextBox.Text))

            ' Zero is rejected here, unlike for the signal duration. The accepted range is above 0
            ' and up to 2000 ms.
            If TempVar <= 0 Or TempVar > 2000 Then
                ISITextBox.Text = ""
                MsgBox("Number (>0 and =<2000) expected!!", , MainStartup.Msg)

            Else
                MainStartup.isi_MS = TempVar
                ' Same millisecond-to-second split as for the duration; 250 ms is stored as 0.25.
                MainStartup.isi = MainStartup.isi_MS / 1000.0
                ISITextBox.Text = DalroLix.CheckForComas(ISITextBox.Text)
            End If
        Catch
            ISITextBox.Text = ""
        End Try
    End Sub

    Private Sub SignalLevelTextBox_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SignalLevelTextBox.MouseClick

    End Sub

    Private Sub SignalLevelTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles SignalLevelTextBox.MouseHover
        HelpLabel.Text = "Enter the carrier level in dB SPL."
        SignalLevelTextBox.ReadOnly = False
    End Sub

    ''' <summary>
    ''' The level limits depend on MainStartup.ExperimentType, compared in upper case.
    ''' </summary>
    Private Sub SignalLevelTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SignalLevelTextBox.MouseLeave
        Dim TempVar As Double


        HelpLabel.Text = ""
        SignalLevelTextBox.ReadOnly = True
        Try

            TempVar = Convert.ToDouble(DalroLix.CheckForComas(SignalLevelTextBox.Text))


            ' AM and FM use the sine range MinLevelForSine to MaxLevelForSine. BN and NB keep
            ' MinLevelForSine as the lower bound but use MaxLevelForNoise as the upper one. Any
            ' other experiment type stores the value with no range check.
            If (((MainStartup.ExperimentType.ToUpper = "AM") Or (MainStartup.ExperimentType.ToUpper = "FM"))) And (TempVar > MainStartup.MaxLevelForSine Or TempVar < MainStartup.MinLevelForSine) Then
                MsgBox("Number from a range of (" & MainStartup.MinLevelForSine.ToString & " : " & MainStartup.MaxLevelForSine.ToString & ") expected!!", , MainStartup.Msg)
                SignalLevelTextBox.Text = ""

            ElseIf (((MainStartup.ExperimentType.ToUpper = "BN") Or (MainStartup.ExperimentType.ToUpper = "NB"))) And (TempVar > MainStartup.MaxLevelForNoise Or TempVar < MainStartup.MinLevelForSine) Then
                MsgBox("Number from a range of (" & MainStartup.MinLevelForSine.ToString & " : " & MainStartup.MaxLevelForNoise.ToString & ") expected!!", , MainStartup.Msg)
                SignalLevelTextBox.Text = ""

            Else
                MainStartup.SignalLevel = TempVar
                SignalLevelTextBox.Text = DalroLix.CheckForComas(SignalLevelTextBox.Text)

            End If


        Catch
            SignalLevelTextBox.Text = ""
        End Try


    End Sub
   

    ''' <summary>
    ''' Ear text is not validated on leave. FMDepthDiscriminationDataRestoration and
    ''' InputDataValidation are where R or L is enforced.
    ''' </summary>
    Private Sub EarTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles EarTextBox.MouseLeave
        EarTextBox.ReadOnly = True
        HelpLabel.Text = ""
    End Sub

    Private Sub EarTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles EarTextBox.MouseHover
        EarTextBox.ReadOnly = False
        HelpLabel.Text = "Enter  R  or  L  for right and left ear respectively"
    End Sub

    Private Sub LoadInDataButton_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles LoadInDataButton.MouseHover
        HelpLabel.Text = "Press this button to load previously used" & _
                         vbNewLine & "input data. An example of input data " & _
                         vbNewLine & "can be found in the example file."


    End Sub

    Private Sub LoadInDataButton_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LoadInDataButton.MouseLeave
        HelpLabel.Text = ""
    End Sub

    Private Sub SaveInDtataButton_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveInDtataButton.MouseHover
        HelpLabel.Text = "Press this button to save input data." & _
                         vbNewLine & "Note that all fields must be correctly filled in." & _
                         vbNewLine & "Name of the file will be automatically composed" & _
                         vbNewLine & "based on the subject name."

    End Sub

    Private Sub SaveInDtataButton_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveInDtataButton.MouseLeave
        HelpLabel.Text = ""
    End Sub

    Private Sub StartButton_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles StartButton.MouseHover
        HelpLabel.Text = "Press this button to start main experiment." & _
                         vbNewLine & "There will be a brief pause while the stimuli" & _
                         vbNewLine & "are created."
    End Sub

    Private Sub StartButton_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles StartButton.MouseLeave
        HelpLabel.Text = ""
    End Sub
   
   
    Private Sub RLRTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles RLRTextBox.MouseHover
        HelpLabel.Text = "Enter the range of random level change in dB."
        RLRTextBox.ReadOnly = False
    End Sub

    ''' <summary>
    ''' Accepts a roving range from 0 to 10 dB inclusive. Rejected or unparsable text clears the box
    ''' and leaves MainStartup.SignalLevelRoving unchanged.
    ''' </summary>
    Private Sub RLRTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles RLRTextBox.MouseLeave
        Dim TempVar As Double
        HelpLabel.Text = ""
        RLRTextBox.ReadOnly = True
        Try
            TempVar = Convert.ToDouble(DalroLix.CheckForComas(RLRTextBox.Text))

            If TempVar < 0 Or TempVar > 10 Then
                RLRTextBox.Text = ""
                MsgBox("Number >=0 and <10 expected!", , MainStartup.Msg)
            Else
                MainStartup.SignalLevelRoving = TempVar
                RLRTextBox.Text = DalroLix.CheckForComas(RLRTextBox.Text)
            End If
        Catch
            RLRTextBox.Text = ""
        End Try
    End Sub

    Private Sub ExperimentTypeTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExperimentTypeTextBox.MouseHover
        HelpLabel.Text = "FM is avaliable only. " & vbNewLine & _
                         "Deviation gets constant predefined values."
    End Sub

    ''' <summary>
    ''' The return value of CheckForComas is discarded, so the click changes no form field.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        DalroLix.CheckForComas("999,222")


    End Sub
    
    ''' <summary>
    ''' The upper bound is just under the Nyquist frequency. If SamplingRate were 44100, any centre
    ''' above 22049 Hz would be rejected; negative values are rejected too.
    ''' </summary>
    Private Sub NBCentreFrequencyTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles NBCentreFrequencyTextBox.MouseLeave
        Dim TempVar As Double
        NBCentreFrequencyTextBox.ReadOnly = True

        HelpLabel.Text = ""
        Try

            TempVar = Convert.ToDouble(DalroLix.CheckForComas(NBCentreFrequencyTextBox.Text))

            If TempVar < 0 Or TempVar > MainStartup.SamplingRate / 2 - 1 Then
                NBCentreFrequencyTextBox.Text = "  "
                MsgBox("Number (>0 and <" & Convert.ToString(MainStartup.SamplingRate / 2 - 1) & " expected!!", , MainStartup.Msg)

            Else
                MainStartup.NBCentreFrequency = TempVar
                NBCentreFrequencyTextBox.Text = DalroLix.CheckForComas(NBCentreFrequencyTextBox.Text)
            End If
        Catch
            NBCentreFrequencyTextBox.Text = ""
        End Try
    End Sub

    Private Sub NBCentreFrequencyTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles NBCentreFrequencyTextBox.MouseHover
        HelpLabel.Text = "Enter centre frequency of the noiseband,"
        NBCentreFrequencyTextBox.ReadOnly = False
    End Sub

    ''' <summary>
    ''' Both the width alone and the resulting band edges are checked against the current
    ''' MainStartup.NBCentreFrequency, so the centre should be entered first.
    ''' </summary>
    Private Sub BandwidthTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles NBBandwidthTextBox.MouseLeave
        Dim TempVar As Double
        NBBandwidthTextBox.ReadOnly = True
        HelpLabel.Text = ""
        Try
            TempVar = Convert.ToDouble(DalroLix.CheckForComas(NBBandwidthTextBox.Text))

            ' The band is centre ± half the width. With centre 1000 and width 500 the edges are
            ' 750 and 1250, which is accepted. With width 2000 the low edge is 0, and since the
            ' test is <= 0 it is rejected.
            If ((TempVar < 0 Or TempVar > MainStartup.SamplingRate / 2 - 1) Or ((MainStartup.NBCentreFrequency + 0.5 * TempVar > MainStartup.SamplingRate / 2 - 1) Or (MainStartup.NBCentreFrequency - 0.5 * TempVar <= 0))) Then
                NBBandwidthTextBox.Text = "  "
                MsgBox("The highest frequency in the band is higher than half of sampling rate," & vbNewLine & "or the lowest one is less than zero!!!", , MainStartup.Msg)

            Else
                MainStartup.NBBandwidth = TempVar
                NBBandwidthTextBox.Text = DalroLix.CheckForComas(NBBandwidthTextBox.Text)
            End If
        Catch
            NBBandwidthTextBox.Text = ""
        End Try
    End Sub

    Private Sub NBBandwidthTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles NBBandwidthTextBox.MouseHover
        HelpLabel.Text = "Enter bandwidth of the noiseband in Hertz,"
        NBBandwidthTextBox.ReadOnly = False
    End Sub

    ''' <summary>
    ''' Clears every trial-setup flag, so the starting form sees no trial setup as present after
    ''' this form closes.
    ''' </summary>
    Private Sub QuitBackButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QuitBackButton.Click

        MainStartup.ModulationTrialSetupPresent = False
        MainStartup.IntensityDiscriminationTrialSetupPresent = False
        MainStartup.AMDepthDiscriminationTrialSetupPresent = False
        MainStartup.FrequencyDiscriminationTrialSetupPresent = False
        MainStartup.FMDepthDiscriminationTrialSetupPresent = False
        MainStartup.ModulationTypeDiscriminationTrialSetupPresent = False


        ' The start form is shown before this form closes, so that (with the shutdown style
        ' AfterAllFormsClose) the program goes on with it, and is re-enabled afterwards.
        Me.Hide()
        MainStartup.Show()
        Me.Close()
        MainStartup.EnableStartingForm()

    End Sub

    Sub FMDepthDiscriminationDataRestoration()

        Console.WriteLine(OrderOfPresentationComboBox.SelectedIndex.ToString & "    " & OrderOfPresentationComboBox.SelectedItem)


        ExperimentTypeTextBox.Text = MainStartup.ExperimentType
        SubjectTextBox.Text = MainStartup.Subject
        EarTextBox.Text = MainStartup.Ear
        ' Numeric fields are converted to Double and implicitly turned into text when assigned.
        SignalFrequencyTextBox.Text = Convert.ToDouble(MainStartup.SignalFrequency)
        SignalLevelTextBox.Text = Convert.ToDouble(MainStartup.SignalLevel)
        SignalDurationTextBox.Text = Convert.ToDouble(MainStartup.SignalDuration_MS)
        ISITextBox.Text = Convert.ToDouble(MainStartup.isi_MS)

        FMModulationRateTextBox.Text = Convert.ToDouble(MainStartup.FMModulationRate)


        BaseLineFMDeviationTextBox.Text = Convert.ToDouble(MainStartup.BaseLineFMDeviation)
        MaxFMDeviationTextBox.Text = Convert.ToDouble(MainStartup.MaxLineFMModulationDeviation)

        RLRTextBox.Text = MainStartup.SignalLevelRoving


        ' The index is set first and the item second. Both come from stored values that the caller
        ' must keep consistent with each other.
        FMSpacingTypeComboBox.SelectedIndex = MainStartup.FMSpacingTypeIndex
        FMSpacingTypeComboBox.SelectedItem = MainStartup.FMSpacingType
        FMSteadyStateDurationTextBox.Text = Convert.ToDouble(MainStartup.FMSteadyStateDuration)
        ' The transition time is derived, not loaded: half a modulation period minus the steady
        ' state. For example, a rate of 5 Hz gives 1000/5/2 = 100 ms, and a steady state of 20 ms
        ' leaves 80 ms.
        MainStartup.FMTransitionDuration = 1000.0 / MainStartup.FMModulationRate / 2.0 - MainStartup.FMSteadyStateDuration
        ' The box stays read-only for the user. The displayed value is the same formula rounded to
        ' one decimal place.
        FMTrasitionDurationTextBox.ReadOnly = False
        FMTrasitionDurationTextBox.Text = Convert.ToString(Math.Round(1000.0 / MainStartup.FMModulationRate / 2.0 - MainStartup.FMSteadyStateDuration, 1))
        FMTrasitionDurationTextBox.ReadOnly = True


        ' The stored values are list indices. An index outside a combo's item list throws here,
        ' before any validation below. Setting Text can also fire the SelectedIndexChanged
        ' handlers, which write the index back to MainStartup.
        OrderOfPresentationComboBox.Text = OrderOfPresentationComboBox.Items.Item(MainStartup.OrderOfPresentation)
        NumberofPairsComboBox.Text = NumberofPairsComboBox.Items(MainStartup.NumberOfPairs)
        ModulatorStartingPhasesComboBox.Text = ModulatorStartingPhasesComboBox.Items(MainStartup.ModulatorStartingPhases)

        ' Only the NB type fills the noise-band boxes. Method and procedure are set the same way
        ' in both branches.
        If MainStartup.ExperimentType.ToUpper = "NB" Then
            NBCentreFrequencyTextBox.Text = Convert.ToDouble(MainStartup.NBCentreFrequency)
            NBBandwidthTextBox.Text = Convert.ToDouble(MainStartup.NBBandwidth)

            MethodComboBox.Text = (MainStartup.Method)
            DecisionComboBox.Text = (MainStartup.Procedure)
        Else
            MethodComboBox.Text = MainStartup.Method
            DecisionComboBox.Text = MainStartup.Procedure

        End If
        ' Changes the process-wide working directory, which affects any later relative file path.
        IO.Directory.SetCurrentDirectory(MainStartup.ApplicationRootDirectory)


        ' Only "2 AFC" and "2d1u" pass; any other method or procedure throws.
        Select Case MainStartup.Method
            Case "2 AFC"
            Case Else
                Convert.ToDouble("")
        End Select
        Select Case MainStartup.Procedure
            Case "2d1u"
            Case Else
                Convert.ToDouble("")
        End Select

        ' The experiment type is read back from the text box, then matched exactly, case included,
        ' against "FM".
        MainStartup.ExperimentType = ExperimentTypeTextBox.Text
        Select Case MainStartup.ExperimentType
            Case "FM"
            Case Else
                Convert.ToDouble("")
        End Select

        ' R and L pass in either case, as in InputDataValidation. Any other ear value throws.
        Select Case MainStartup.Ear
                Case "r".ToUpper, "r"
                Case "l".ToUpper, "l"
                Case Else
                    Convert.ToDouble("")
        End Select


        ' Noise experiment types disable the carrier frequency box, and only NB shows the
        ' noise-band group.
        If ExperimentTypeTextBox.Text.ToUpper = "BN" Or ExperimentTypeTextBox.Text.ToUpper = "NB" Then
            SignalFrequencyTextBox.Enabled = (False)
        End If

        If ExperimentTypeTextBox.Text.ToUpper = "NB" Then
            NBGroupBox.Visible = True
        Else
            NBGroupBox.Visible = False
        End If

        Dim TempString As String = ""
        ' Uses entries 1 to 5 of FMDeviationsPsychometric, so the array must reach index 5. Each
        ' entry is rounded to two decimals and followed by ";  ", e.g. 1.234 becomes "1.23;  ".
        For Down = 1 To 5
            TempString = TempString & Convert.ToString((Math.Round(MainStartup.FMDeviationsPsychometric(Down), 2))) & ";  "
        Next Down

        RemainingFMDeviationsTextBox.Text = TempString

    End Sub

    ''' <summary>
    ''' Keeps exactly one of the two modes active. Changing the other box fires its handler, which
    ''' sets this box to the state it already has. That raises no further event, so the exchange
    ''' stops after one round.
    ''' </summary>
    Private Sub PsychometricFunctionCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PsychometricFunctionCheckBox.CheckedChanged
        If PsychometricFunctionCheckBox.CheckState = CheckState.Checked Then

            MethodProcedureCheckBox.CheckState = CheckState.Unchecked
            MethodGroupBox.Enabled = False
            PsychometricFunctionGroupBox.Enabled = True
        End If
        If PsychometricFunctionCheckBox.CheckState = CheckState.Unchecked Then

            MethodProcedureCheckBox.CheckState = CheckState.Checked
            MethodGroupBox.Enabled = True
            PsychometricFunctionGroupBox.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Mirror of PsychometricFunctionCheckBox_CheckedChanged. An unchecked box here is what
    ''' StartButton_Click treats as psychometric-function mode.
    ''' </summary>
    Private Sub MethodProcedureCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MethodProcedureCheckBox.CheckedChanged
        If MethodProcedureCheckBox.CheckState = CheckState.Checked Then

            PsychometricFunctionCheckBox.CheckState = CheckState.Unchecked
            PsychometricFunctionGroupBox.Enabled = False
            MethodGroupBox.Enabled = True
        End If
        If MethodProcedureCheckBox.CheckState = CheckState.Unchecked Then

            PsychometricFunctionCheckBox.CheckState = CheckState.Checked
            PsychometricFunctionGroupBox.Enabled = True
            MethodGroupBox.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Stores the index, not the text. The restoration reads it back as an index into Items, and -1
    ''' is stored when nothing is selected.
    ''' </summary>
    Private Sub OrderOfPresentationComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OrderOfPresentationComboBox.SelectedIndexChanged
        MainStartup.OrderOfPresentation = OrderOfPresentationComboBox.SelectedIndex

    End Sub

    Private Sub ModulatorStartingPhasesComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ModulatorStartingPhasesComboBox.SelectedIndexChanged
        MainStartup.ModulatorStartingPhases = ModulatorStartingPhasesComboBox.SelectedIndex
    End Sub

    ''' <summary>
    ''' The trial count is also kept as an index into the combo items, not as the number of trials
    ''' itself.
    ''' </summary>
    Private Sub NumberofPairsComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumberofPairsComboBox.SelectedIndexChanged
        MainStartup.NumberOfPairs = NumberofPairsComboBox.SelectedIndex
    End Sub

    Private Sub ModulatorStartingPhasesComboBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles ModulatorStartingPhasesComboBox.MouseHover
        HelpLabel.Text = "Select the starting phase of the modulator: ZERO – the" & vbNewLine & _
                         "modulator starts with a value of 0 for all carrier bursts;" & vbNewLine & _
                         "AME – the modulator phase is randomly selected for each" & vbNewLine & _
                         "trial, but is the same for the two carrier bursts within" & vbNewLine & _
                         "each trial; RANDOM – the modulator starting phase is" & vbNewLine & _
                         "random for every stimulus."
    End Sub

    Private Sub OrderOfPresentationComboBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles OrderOfPresentationComboBox.MouseHover
        HelpLabel.Text = "This determines the sequence of the five target FM depths." & vbNewLine & _
                         "Choices are: Random – the order is random, but all five FM" & vbNewLine & _
                         "depths are used before the next five are presented;" & vbNewLine & _
                         "Max2Min – target FM depths cycle from maximum to" & vbNewLine & _
                         "minimum and the sequence repeats every five trials;" & vbNewLine & _
                         "Min2Max - target FM depths cycle from minimum to" & vbNewLine & _
                         "maximum and the sequence repeats every five trials."
    End Sub

    Private Sub NumberofPairsComboBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumberofPairsComboBox.MouseHover
        HelpLabel.Text = "Enter the number of trials. Options are 30 and 55." & vbNewLine & _
                         "The first five trials are considered as practice tials" & vbNewLine & _
                         "('warm up trials'), and results for these are not used in" & vbNewLine & _
                         "calculating the number correct for each target FM depth. "
    End Sub

    ''' <summary>
    ''' Only unlocks the box and shows help; this handler neither validates the rate nor writes it
    ''' to MainStartup.
    ''' </summary>
    Private Sub FMModulationRateTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles FMModulationRateTextBox.MouseHover
        HelpLabel.Text = "Enter the FM rate."
        FMModulationRateTextBox.ReadOnly = False
    End Sub

End Class
