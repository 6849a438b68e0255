' Handles the events of the frequency-discrimination settings form. Each input box becomes
' editable while the pointer hovers over it and shows a hint in HelpLabel. On mouse leave the box
' is made read-only again, and its text is parsed, range-checked and, if accepted, copied into the
' matching MainStartup field. Rejected entries blank the box, often with a message box, and leave
' the MainStartup field unchanged. The experiment-type controls enable, hide and overwrite several
' other inputs, so values typed before choosing a type can be replaced. StartButton_Click then
' validates and saves everything, prepares the mixer for the detected Windows version and opens
' the response window for the chosen method.
Partial Public Class FrequencyDiscriminationTrial
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Private Sub StartButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartButton.Click
        ' Stays at its default False unless one of the two OS branches below assigns it, so an OS
        ' name that matches neither list leads to the Application.Exit path once data has been
        ' saved.
        Dim ErrorInMixerCreation As Boolean
        ' Nothing happens unless the whole form passes FreqencyDisciminationInputDataValidation;
        ' on failure the form stays visible and unchanged.
        Dim CheckDataValidy As Boolean = FreqencyDisciminationInputDataValidation()
        If CheckDataValidy = True Then
            ' The form is hidden while settings are saved and the mixer is prepared, and is shown
            ' again only if DataHasBeenSaved is False afterwards.
            Me.Visible = False
            ' Each start counts trials from zero, and the three menu items are disabled so those
            ' windows can't be opened during the run.
            MainStartup.TrialNumber = 0
            MainStartup.ThresholdToolStripMenuItem.Enabled = False
            MainStartup.SettingsToolStripMenuItem.Enabled = False
            MainStartup.ModulationTrialToolStripMenuItem.Enabled = False
            ' Saving comes before any mixer work and before DataHasBeenSaved is tested further
            ' down.
            SaveInputData()
            ' WINXP and WIN2000 use GetMixerReady; a True return from SetMixerForExperiment sets
            ' the flag True, and True is the value that later lets the run proceed.
            If (MainStartup.OSName = "WINXP" Or MainStartup.OSName = "WIN2000") Then
                If (MainStartup.OSName = "WINXP" Or MainStartup.OSName = "WIN2000") And GetMixerReady.SetMixerForExperiment = True Then
                    ErrorInMixerCreation = True
                Else
                    ErrorInMixerCreation = False
                End If
            End If
            ' The newer OS names use Win7Mixer with the same True-means-proceed convention.
            ' RestoreVolumeSettings_LimitedForWin7 is then called for these systems only, whatever
            ' the setup returned.
            If (MainStartup.OSName = "WIN7" Or MainStartup.OSName = "WIN-VISTA" Or MainStartup.OSName = "WINDOWS 8" Or MainStartup.OSName = "WIN8.1" Or MainStartup.OSName = "WINDOWS 10" Or MainStartup.OSName = "WINDOWS 11") Then
                If (MainStartup.OSName = "WIN7" Or MainStartup.OSName = "WIN-VISTA" Or MainStartup.OSName = "WINDOWS 8" Or MainStartup.OSName = "WIN8.1" Or MainStartup.OSName = "WINDOWS 10" Or MainStartup.OSName = "WINDOWS 11") And Win7Mixer.SetWin7MixerForExperiment = True Then
                    ErrorInMixerCreation = True
                Else
                    ErrorInMixerCreation = False
                End If
                MainStartup.RestoreVolumeSettings_LimitedForWin7()
            End If
            ' If saving did not go through, the hidden form is shown again so the input can be
            ' corrected.
            If (MainStartup.DataHasBeenSaved = True) Then
                ' A False flag hides the form and exits the whole application. This happens when
                ' the mixer setup returned False or the OS name matched neither list.
                If ErrorInMixerCreation = True Then
                    ' Method is compared with the combo box entries by position. Entry 0 opens
                    ' ResponseBox and entry 1 opens ResponseBox_3AFC. With any other value no
                    ' response window opens, and this form stays hidden.
                    If MainStartup.Method = MethodComboBox.Items.Item(0) Then
                        Dim RES As New ResponseBox
                        ' This form is disabled while the response window runs; TopMost keeps that
                        ' window above the others.
                        Me.Enabled = False
                        RES.Show()
                        RES.TopMost = True
                    End If
                    If MainStartup.Method = MethodComboBox.Items.Item(1) Then
                        Dim RES3AFC As New ResponseBox_3AFC
                        Me.Enabled = False
                        RES3AFC.Show()
                        RES3AFC.TopMost = True
                    End If
                Else
                    Me.Hide()
                    Application.[Exit]()
                End If
            Else
                Me.Show()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Hover unlocks the box and the matching MouseLeave locks it again and validates, so text can
    ''' only be typed while the pointer is over it.
    ''' </summary>
    Public Sub SignalFrequencyTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles SignalFrequencyTextBox.MouseHover
        SignalFrequencyTextBox.ReadOnly = False
        HelpLabel.Text = "Enter the nominal signal frequency in Hz."
    End Sub
    Private Sub SignalFrequencyTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SignalFrequencyTextBox.MouseLeave
        ' The box is locked before parsing, so it is read-only again whether or not the value is
        ' accepted.
        SignalFrequencyTextBox.ReadOnly = True
        HelpLabel.Text = ""
        Dim TempxposE As Double
        Try
            ' The text passes through DalroLix.CheckForComas before conversion, and the accepted text
            ' is written back in the same form.
            TempxposE = Convert.ToDouble(DalroLix.CheckForComas(SignalFrequencyTextBox.Text))
            ' Accepted range is 50 Hz up to half the sampling rate minus 1. With SamplingRate
            ' 44100 the limit is 22050 - 1 = 22049 Hz, so 22049 passes and 22050 is rejected.
            If TempxposE < 50 Or TempxposE > MainStartup.SamplingRate / 2 - 1 Then
                ' Out-of-range input leaves MainStartup.SignalFrequency unchanged and fills the
                ' box with two spaces. Unparsable text is caught below and set to an empty string
                ' instead.
                SignalFrequencyTextBox.Text = "  "
                MsgBox("Number (>=50 and <" & Convert.ToString(MainStartup.SamplingRate / 2 - 1) & " expected!!", , MainStartup.Msg)
            Else
                ' Only a value inside the range reaches MainStartup.
                MainStartup.SignalFrequency = TempxposE
                SignalFrequencyTextBox.Text = DalroLix.CheckForComas(SignalFrequencyTextBox.Text)
            End If
        Catch
            SignalFrequencyTextBox.Text = ""
        End Try
    End Sub
    Private Sub SubjectTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles SubjectTextBox.MouseHover
        SubjectTextBox.ReadOnly = False
        HelpLabel.Text = "Enter subject name or  his/her initials." & vbCrLf & "Based on the subject's name/initials, input " & vbCrLf & "and output files will be created and updated. " & vbCrLf & "Therefore do not use symbols like \? /.,<> etc."
    End Sub
    Private Sub SubjectTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SubjectTextBox.MouseLeave
        ' The subject text is neither checked nor copied anywhere here; leaving only locks the
        ' box.
        HelpLabel.Text = ""
        SubjectTextBox.ReadOnly = True

    End Sub
    Private Sub SignalDurationTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles SignalDurationTextBox.MouseHover
        ' Besides unlocking the duration box, this locks ISITextBox.
        HelpLabel.Text = "Enter the signal duration in milliseconds. The duration " & vbCrLf & "should not be shorter than 10 ms and longer than " & vbCrLf & "5000 ms."
        SignalDurationTextBox.ReadOnly = False
        ISITextBox.ReadOnly = True
    End Sub
    ''' <summary>
    ''' The handler name differs from its control, but it is wired to
    ''' SignalDurationTextBox.MouseLeave.
    ''' </summary>
    Private Sub StimulusDurationTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SignalDurationTextBox.MouseLeave
        Dim TempxposE As Double
        Try
            TempxposE = Convert.ToDouble(DalroLix.CheckForComas(SignalDurationTextBox.Text))
            ' Accepted range is 10 to 5000 ms inclusive.
            If TempxposE < 10 Or TempxposE > 5000 Then
                SignalDurationTextBox.Text = ""
                MsgBox("Number (>=10 and =<5000) expexted!!", , MainStartup.Msg)
            Else
                ' The value is stored in milliseconds and in seconds; for example, 250 ms gives
                ' SignalDuration 0.25.
                MainStartup.SignalDuration_MS = TempxposE
                MainStartup.SignalDuration = MainStartup.SignalDuration_MS / 1000
                SignalDurationTextBox.Text = DalroLix.CheckForComas(SignalDurationTextBox.Text)
            End If
        Catch
            SignalDurationTextBox.Text = ""
        End Try
        ' Locking happens after parsing here, for accepted and rejected input alike.
        SignalDurationTextBox.ReadOnly = True
    End Sub
    ''' <summary>
    ''' This handler is wired to both ISITextBox and SignalDurationTextBox hover events, so hovering
    ''' the duration box also runs it, unlocking ISITextBox and setting the ISI hint.
    ''' </summary>
    Private Sub ISITextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles ISITextBox.MouseHover, SignalDurationTextBox.MouseHover
        HelpLabel.Text = "Enter the interval between signal pulses in milliseconds." & vbCrLf & "The interval should not be less than 10 ms or greater" & vbCrLf & "than 5000 ms."
        ISITextBox.ReadOnly = False
    End Sub
    Private Sub ISITextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ISITextBox.MouseLeave
        HelpLabel.Text = ""
        ISITextBox.ReadOnly = True
        Dim TempxposE As Double
        Try
            TempxposE = Convert.ToDouble(DalroLix.CheckForComas(ISITextBox.Text))
            ' Accepted range is 10 to 2000 ms inclusive.
            If TempxposE < 10 Or TempxposE > 2000 Then
                ISITextBox.Text = ""
                MsgBox("Number (>=10 and =<2000) expected!!", , MainStartup.Msg)
            Else
                ' The value is kept in ms and in seconds; 500 ms gives isi 0.5.
                MainStartup.isi_MS = TempxposE
                MainStartup.isi = MainStartup.isi_MS / 1000
                ISITextBox.Text = DalroLix.CheckForComas(ISITextBox.Text)
            End If
        Catch
            ISITextBox.Text = ""
        End Try
    End Sub
    Private Sub SignalLevelTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles SignalLevelTextBox.MouseHover
        HelpLabel.Text = "Enter the nominal signal level in dB SPL." & vbCrLf & "The levels of the pulses will be randomly chosen" & vbCrLf & "from the range +/-0.5*(Signal level roving)"
        SignalLevelTextBox.ReadOnly = False
    End Sub
    Private Sub SignalLevelTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SignalLevelTextBox.MouseLeave
        HelpLabel.Text = ""
        SignalLevelTextBox.ReadOnly = True
        Dim TempxposE As Double
        Try
            TempxposE = Convert.ToDouble(DalroLix.CheckForComas(SignalLevelTextBox.Text))
            ' SS and HC are limited to MinLevelForSine..MaxLevelForSine. Out-of-range input blanks
            ' the box, and in-range input is stored and rewritten.
            If (MainStartup.ExperimentType.ToUpper = "SS" Or MainStartup.ExperimentType.ToUpper = "HC") And (TempxposE > MainStartup.MaxLevelForSine Or TempxposE < MainStartup.MinLevelForSine) Then
                MsgBox("Number from a range of (" & MainStartup.MinLevelForSine.ToString & " : " & MainStartup.MaxLevelForSine.ToString & ") expected!!", , MainStartup.Msg)
                SignalLevelTextBox.Text = ""
            ElseIf MainStartup.ExperimentType.ToUpper = "SS" Or MainStartup.ExperimentType.ToUpper = "HC" Then
                MainStartup.SignalLevel = TempxposE

                SignalLevelTextBox.Text = DalroLix.CheckForComas(SignalLevelTextBox.Text)
            End If
            ' BN and NB are checked against MinLevelForSine as the lower bound and
            ' MaxLevelForNoise as the upper bound.
            If (MainStartup.ExperimentType.ToUpper = "BN" Or MainStartup.ExperimentType.ToUpper = "NB") And (TempxposE > MainStartup.MaxLevelForNoise Or TempxposE < MainStartup.MinLevelForSine) Then
                MsgBox("Number from a range of (" & MainStartup.MinLevelForSine.ToString & " : " & MainStartup.MaxLevelForNoise.ToString & ") expected!!", , MainStartup.Msg)
                SignalLevelTextBox.Text = ""
            ElseIf MainStartup.ExperimentType.ToUpper <> "SS" And MainStartup.ExperimentType.ToUpper <> "HC" Then
                MainStartup.SignalLevel = TempxposE
                SignalLevelTextBox.Text = DalroLix.CheckForComas(SignalLevelTextBox.Text)
            End If
        Catch
            SignalLevelTextBox.Text = ""
        End Try
    End Sub

    Private Sub EarTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles EarTextBox.MouseLeave
        ' The ear entry is not checked or copied to MainStartup here; leaving only locks the box.
        EarTextBox.ReadOnly = True
        HelpLabel.Text = ""
    End Sub
    Private Sub EarTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles EarTextBox.MouseHover
        EarTextBox.ReadOnly = False
        HelpLabel.Text = "Enter  R  or  L  for right and left ear respectively"
    End Sub
    Private Sub NumberOfCOmponentsTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumberOfComponentsTextBox.MouseHover
        HelpLabel.Text = "Enter the number of components."
        NumberOfComponentsTextBox.ReadOnly = False
    End Sub
    Private Sub NumberOfCOmponentsTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumberOfComponentsTextBox.MouseLeave
        HelpLabel.Text = ""
        NumberOfComponentsTextBox.ReadOnly = True

        Dim TempxposE As Double
        Try
            TempxposE = Convert.ToDouble(DalroLix.CheckForComas(NumberOfComponentsTextBox.Text))
            ' Accepted range is 1 to 21. Convert.ToInt16 rounds to the nearest integer with ties
            ' to even, so 2.5 is stored as 2 and 3.5 as 4.
            If TempxposE < 1 Or TempxposE > 21 Then
                NumberOfComponentsTextBox.Text = ""
                MsgBox("Number >0 and <20 expected!", , MainStartup.Msg)
            Else
                MainStartup.NumberOFCOmponents = Convert.ToInt16(TempxposE)
                NumberOfComponentsTextBox.Text = Convert.ToString(TempxposE)
                NumberOfComponentsTextBox.Text = DalroLix.CheckForComas(NumberOfComponentsTextBox.Text)
            End If
        Catch
            NumberOfComponentsTextBox.Text = ""
        End Try

    End Sub
    Private Sub LoadInDataButton_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles LoadInDataButton.MouseHover
        HelpLabel.Text = "Press this button to load previously used" & vbCrLf & "input data. An example of the input data " & vbCrLf & "can be found in the Example.in file."
    End Sub
    Private Sub LoadInDataButton_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LoadInDataButton.MouseLeave
        HelpLabel.Text = ""
    End Sub
    Private Sub SaveInDtataButton_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveInDtataButton.MouseHover
        HelpLabel.Text = "Press this button to save input data." & vbCrLf & "Note that all fields must be correctly filled in." & vbCrLf & "Name of the file will be automatically composed" & vbCrLf & "based on the subject name."
    End Sub
    Private Sub SaveInDtataButton_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveInDtataButton.MouseLeave
        HelpLabel.Text = ""
    End Sub
    Private Sub StartButton_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles StartButton.MouseHover
        HelpLabel.Text = "Press this button to start main experiment." & vbCrLf & "There will be a brief pause while the stimuli are created."
    End Sub
    Private Sub StartButton_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles StartButton.MouseLeave
        HelpLabel.Text = ""
    End Sub
    Private Sub LFMaskerLabel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumberOfComponents.Click

    End Sub
    Private Sub HzLabel3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub
    ''' <summary>
    ''' Only SS or NB, in any case, is kept; anything else blanks the box.
    ''' </summary>
    Private Sub ExperimentTypeTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExperimentTypeTextBox.MouseLeave
        Dim Temp As String
        Try
            Temp = ExperimentTypeTextBox.Text
            If Temp.ToUpper <> "SS" And Temp.ToUpper <> "NB" Then
                ExperimentTypeTextBox.Text = ""
            Else
                MainStartup.ExperimentType = Temp.ToUpper
            End If

        Catch
            ExperimentTypeTextBox.Text = ""
        End Try
        ' Whatever survived the check, including an empty string, becomes
        ' MainStartup.ExperimentType, and the box is rewritten in upper case.
        MainStartup.ExperimentType = ExperimentTypeTextBox.Text.ToUpper
        ExperimentTypeTextBox.Text = MainStartup.ExperimentType
        ' For NB: forces a single component and a fixed SignalFrequency and disables both boxes.
        ' It keeps frequency roving enabled, shows the noise-band group and hides the harmonic
        ' group.
        If MainStartup.ExperimentType.ToUpper = "NB" Then
            FrequencyRovingTextBox.Enabled = True
            MainStartup.NumberOFCOmponents = 1
            NumberOfComponentsTextBox.Text = Convert.ToString(MainStartup.NumberOFCOmponents)
            NumberOfComponentsTextBox.Enabled = False
            MainStartup.SignalFrequency = 1.0
            SignalFrequencyTextBox.Text = Convert.ToString(MainStartup.SignalFrequency)
            SignalFrequencyTextBox.Enabled = False
            NBGroupBox.Visible = True
            HideHArmonicGroupBox()
        End If
        ' For SS: re-enables the signal frequency box, forces one component, keeps roving enabled
        ' and hides both the noise-band and harmonic groups.
        If MainStartup.ExperimentType.ToUpper = "SS" Then
            SignalFrequencyTextBox.Enabled = True
            MainStartup.NumberOFCOmponents = 1
            NumberOfComponentsTextBox.Text = Convert.ToString(MainStartup.NumberOFCOmponents)
            NumberOfComponentsTextBox.Enabled = False
            FrequencyRovingTextBox.Enabled = True
            NBGroupBox.Visible = False
            HideHArmonicGroupBox()
        End If
        ' The box is locked after every exit, even when the text was rejected.
        ExperimentTypeTextBox.ReadOnly = True
    End Sub
    ''' <summary>
    ''' Mirrors the combo selection into the text box and MainStartup. Unlike the text-box path, it
    ''' also changes Label1's text and position and the visibility of the signal-frequency controls.
    ''' It also writes a different fixed SignalFrequency for NB.
    ''' </summary>
    Private Sub ExperimentTypeComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExperimentTypeComboBox.SelectedIndexChanged
        MainStartup.ExperimentType = ExperimentTypeComboBox.Text.ToUpper
        ExperimentTypeTextBox.Text = MainStartup.ExperimentType
        ' For NB the signal-frequency box, its label and HzLabel1 are hidden, as well as disabled,
        ' and the noise-band group is shown.
        If MainStartup.ExperimentType.ToUpper = "NB" Then
            Label1.Text = "Centre frequency roving:"
            Label1.Location = New Point(73, 88)
            MainStartup.SignalFrequency = 111.11
            FrequencyRovingTextBox.Enabled = True
            MainStartup.NumberOFCOmponents = 1
            NumberOfComponentsTextBox.Text = Convert.ToString(MainStartup.NumberOFCOmponents)
            NumberOfComponentsTextBox.Enabled = False
            SignalFrequencyTextBox.Text = Convert.ToString(MainStartup.SignalFrequency)
            SignalFrequencyTextBox.Enabled = False
            NBGroupBox.Visible = True
            HideHArmonicGroupBox()
            SignalFrequencyTextBox.Visible = False
            SignalFrequencyLabel.Visible = False
            HzLabel1.Visible = False
        End If
        ' For SS the controls hidden by the NB branch are made visible and enabled again.
        If MainStartup.ExperimentType.ToUpper = "SS" Then
            Label1.Text = "Frequency roving:"
            Label1.Location = New Point(109, 88)
            SignalFrequencyTextBox.Visible = True
            SignalFrequencyLabel.Visible = True
            HzLabel1.Visible = True
            SignalFrequencyTextBox.Enabled = True
            MainStartup.NumberOFCOmponents = 1
            NumberOfComponentsTextBox.Text = Convert.ToString(MainStartup.NumberOFCOmponents)
            NumberOfComponentsTextBox.Enabled = False
            FrequencyRovingTextBox.Enabled = True
            NBGroupBox.Visible = False
            HideHArmonicGroupBox()
        End If

    End Sub
    Private Sub ExperimentTypeComboBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExperimentTypeComboBox.MouseHover
        HelpLabel.Text = "SS and NB options are available. SS stands for a Single" & vbCrLf & "Sinusoid while NB for Narrow Band of noise."
    End Sub
    Private Sub ExperimentTypeComboBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExperimentTypeComboBox.MouseLeave
        HelpLabel.Text = ""
    End Sub
    Private Sub ExperimentTypeTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExperimentTypeTextBox.MouseHover
        HelpLabel.Text = "SS, HC,  NB are available. SS stands for" & vbCrLf & "a Single Sinusoid HC for Harmonic Complex." & vbCrLf & "while NB for Narrow Band of noise."
        ExperimentTypeTextBox.ReadOnly = False
    End Sub


    Private Sub SignalLevelRovingTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SignalLevelRovingTextBox.MouseLeave
        HelpLabel.Text = ""
        SignalLevelRovingTextBox.ReadOnly = True

        Dim TempxposE As Double
        Try
            TempxposE = Convert.ToDouble(DalroLix.CheckForComas(SignalLevelRovingTextBox.Text))
            ' Accepted range is 0 to 20 inclusive; zero means no level roving is entered.
            If TempxposE < 0 Or TempxposE > 20 Then
                SignalLevelRovingTextBox.Text = ""
                MsgBox("Number >0 and <20 expected!", , MainStartup.Msg)
            Else
                MainStartup.SignalLevelRoving = TempxposE
                SignalLevelRovingTextBox.Text = DalroLix.CheckForComas(SignalLevelRovingTextBox.Text)
            End If
        Catch
            SignalLevelRovingTextBox.Text = ""
        End Try

    End Sub

    Private Sub SignalLevelRovingTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles SignalLevelRovingTextBox.MouseHover
        HelpLabel.Text = "Enter the range over which the signal level" & vbCrLf & "is to be randomly varied (roved) from one stimulus" & vbCrLf & "to the next."
        SignalLevelRovingTextBox.ReadOnly = False
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim ccc As String = DalroLix.CheckForComas("999,222")
    End Sub

    Private Sub FrequencyRovingTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles FrequencyRovingTextBox.MouseHover
        HelpLabel.Text = "Enter the amount (in percent) by which the centre" & vbCrLf & "frequency should be roved from one trial to the next"
        FrequencyRovingTextBox.ReadOnly = False
    End Sub

    Private Sub FrequencyRovingTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles FrequencyRovingTextBox.MouseLeave
        HelpLabel.Text = ""
        FrequencyRovingTextBox.ReadOnly = True

        Dim TempxposE As Double
        Try
            TempxposE = Convert.ToDouble(DalroLix.CheckForComas(FrequencyRovingTextBox.Text))
            ' The value is a percentage of the centre frequency, accepted from 0 to 100 inclusive.
            If TempxposE < 0 Or TempxposE > 100 Then
                FrequencyRovingTextBox.Text = ""
                MsgBox("Number >=0 and =<100 expected!", , MainStartup.Msg)
            Else
                MainStartup.FrequencyRoving = TempxposE
                FrequencyRovingTextBox.Text = DalroLix.CheckForComas(FrequencyRovingTextBox.Text)
            End If
        Catch
            FrequencyRovingTextBox.Text = ""
        End Try
    End Sub

    Private Sub NBCentreFrequencyTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles NBCentreFrequencyTextBox.MouseLeave
        NBCentreFrequencyTextBox.ReadOnly = True
        HelpLabel.Text = ""
        Dim TempxposE As Double
        Try
            TempxposE = Convert.ToDouble(DalroLix.CheckForComas(NBCentreFrequencyTextBox.Text))
            ' The centre frequency may range from 0 up to half the sampling rate minus 1.
            If TempxposE < 0 Or TempxposE > MainStartup.SamplingRate / 2 - 1 Then
                NBCentreFrequencyTextBox.Text = "  "
                MsgBox("Number (>0 and <" & Convert.ToString(MainStartup.SamplingRate / 2 - 1) & " expected!!", , MainStartup.Msg)
            Else
                ' The bandwidth check reads this value. Changing the centre after a bandwidth was
                ' accepted does not recheck that bandwidth.
                MainStartup.NBCentreFrequency = TempxposE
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

    Private Sub BandwidthTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles NBBandwidthTextBox.MouseLeave
        NBBandwidthTextBox.ReadOnly = True
        HelpLabel.Text = ""
        Dim TempxposE As Double
        Try
            TempxposE = Convert.ToDouble(DalroLix.CheckForComas(NBBandwidthTextBox.Text))
            ' Rejects a bandwidth whose band would cross either edge. Centre 1000 Hz and bandwidth
            ' 400 give 800..1200 and pass. Centre 100 Hz and bandwidth 200 give a lower edge of 0,
            ' which the <= 0 test rejects.
            If TempxposE < 0 Or TempxposE > MainStartup.SamplingRate / 2 - 1 Or (MainStartup.NBCentreFrequency + 0.5 * TempxposE > MainStartup.SamplingRate / 2 - 1 Or MainStartup.NBCentreFrequency - 0.5 * TempxposE <= 0) Then
                NBBandwidthTextBox.Text = "  "
                MsgBox("The highest frequency in the band is higher than half of sampling rate," & vbCrLf & "or the lowest one is less than zero!!!", , MainStartup.Msg)
            Else
                MainStartup.NBBandwidth = TempxposE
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
    Private Sub InitialFrequencyDifferenceTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles InitialFrequencyDifferenceTextBox.MouseHover
        HelpLabel.Text = "Enter the starting frequency difference in Hz," & vbCrLf & "(a positive number)."
        InitialFrequencyDifferenceTextBox.ReadOnly = False
    End Sub
    Private Sub InitialFrequencyDifferenceTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles InitialFrequencyDifferenceTextBox.MouseLeave
        InitialFrequencyDifferenceTextBox.ReadOnly = True
        HelpLabel.Text = ""
        Dim TempxposE As Double
        Try
            TempxposE = Convert.ToDouble(DalroLix.CheckForComas(InitialFrequencyDifferenceTextBox.Text))
            ' Only SS is validated and stored; for other types the value is neither checked nor
            ' written to MainStartup.
            If MainStartup.ExperimentType.ToUpper = "SS" Then
                ' The higher tone must stay 10 Hz below half the sampling rate. With SamplingRate
                ' 44100 and SignalFrequency 1000, differences up to 21040 Hz pass.
                If TempxposE + MainStartup.SignalFrequency > 0.5 * MainStartup.SamplingRate - 10 Or TempxposE <= 0 Then
                    InitialFrequencyDifferenceTextBox.Text = "  "
                    ' Both conditions are tested separately, so one entry can trigger both
                    ' messages.
                    If TempxposE + MainStartup.SignalFrequency > 0.5 * MainStartup.SamplingRate - 10 Then
                        MsgBox("The initial frequency difference is too high", , MainStartup.Msg)
                    End If
                    If TempxposE <= 0 Then
                        MsgBox("The initial frequency difference must be a positive number (>0).", , MainStartup.Msg)
                    End If
                Else
                    MainStartup.InitialFrequencyDifference = TempxposE
                    InitialFrequencyDifferenceTextBox.Text = DalroLix.CheckForComas(InitialFrequencyDifferenceTextBox.Text)
                End If
            End If
        Catch
            InitialFrequencyDifferenceTextBox.Text = ""
        End Try
    End Sub

End Class
