' Handles the notched-noise setup form's input data. It checks noise-band levels against a
' maximum, writes the settings to a per-subject .in file, reads such a file back into FreqSelMain
' and the form controls, and starts the run. The settings live in shared fields on FreqSelMain,
' and the text boxes mirror them. StartButton_Click validates, saves and prepares the system
' mixer, and it opens a response box only when both the save and the mixer step succeeded.
' Switching the noise specification combo converts each band between total level and spectrum
' level using the band's width, so stored band values mean whichever unit the combo currently
' holds.
Imports Microsoft.DirectX.DirectSound
Imports System.Runtime.InteropServices
Imports mmdeviceapi
Imports mmdeviceapi.Constants
Imports mmdeviceapi.DEVICE_STATE
Imports audioclient


Partial Public Class PattersonMethodTrial
    Inherits System.Windows.Forms.Form

#Region " Input data validation "

    ''' <summary>
    ''' Returns True when both band levels are at or below FreqSelMain.MaxLevelForNoise; otherwise
    ''' it shows a message and returns False. In spectrum-level mode (any index other than 0) it
    ''' first recomputes both total levels from the spectrum levels and widths, which overwrites
    ''' LowerBandwidthLevel and UpperBandwidthLevel as a side effect.
    ''' </summary>
    Function CheckLevelsOfBands() As Boolean

        Dim DataNotOK As Boolean
        Dim ErrorMessage As String = ""

        Try

            If NoiseLevelSpecificationComboBox.SelectedIndex = 0 Then ' if total level specification has been chosen...

                ' Or evaluates both comparisons, and either band above MaxLevelForNoise fails the
                ' check.
                DataNotOK = FreqSelMain.LowerBandwidthLevel > FreqSelMain.MaxLevelForNoise Or FreqSelMain.UpperBandwidthLevel > FreqSelMain.MaxLevelForNoise
                If DataNotOK = True Then
                    ErrorMessage = "Recquired level of band(s) is to high"
                    ' Converting an empty string throws a FormatException, which sends control to
                    ' the Catch below; there ErrorMessage, already set, is shown and False is
                    ' returned.
                    Dim dmy1 As Double = Convert.ToDouble("")
                End If
            Else

                ' Total level is spectrum level plus 10·log10 of the bandwidth, rounded to one
                ' decimal: 40 dB/Hz over 100 Hz gives 40 + 20 = 60 dB SPL. A bandwidth of 0 makes
                ' Log10 return negative infinity, so that band's level compares below any maximum.
                FreqSelMain.LowerBandwidthLevel = Math.Round(FreqSelMain.LowerBandwidthPSD + 10 * Math.Log10(FreqSelMain.LowerBandwidth), 1)
                FreqSelMain.UpperBandwidthLevel = Math.Round(FreqSelMain.UpperBandwidthPSD + 10 * Math.Log10(FreqSelMain.UpperBandwidth), 1)


                DataNotOK = FreqSelMain.LowerBandwidthLevel > FreqSelMain.MaxLevelForNoise Or FreqSelMain.UpperBandwidthLevel > FreqSelMain.MaxLevelForNoise
                If DataNotOK = True Then
                    ErrorMessage = "Recquired spectrum level of band(s) is to high"
                    Dim dmy1 As Double = Convert.ToDouble("")
                End If

            End If

            ' Reached only when neither check threw.
            Return True

        Catch ex As Exception
            MsgBox(ErrorMessage)
            Return False
        End Try

    End Function

#End Region

#Region " Saving, restoring and creating input data files "
    Private Sub SaveInDtataButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveInDtataButton.Click

        SaveInputData()

    End Sub
    ''' <summary>
    ''' Runs only when InputDataValidation passes. It writes the settings one value per line to
    ''' Input_data\&lt;Subject&gt;\&lt;Subject&gt;.in under the application root, creating both
    ''' folders when absent, and records the outcome in FreqSelMain.DataHasBeenSaved, which
    ''' StartButton_Click reads. The working directory is changed along the way and set back to the
    ''' application root after the write or refusal. If validation fails, DataHasBeenSaved keeps its
    ''' previous value.
    ''' </summary>
    Private Sub SaveInputData()

        If InputDataValidation() = True Then


            ' Indices 0 to 23 exist but only 0 to 21 are filled; the unset entries are written as
            ' empty lines, which the loader skips.
            Dim FileData(23) As String
            'save
            System.IO.Directory.SetCurrentDirectory(FreqSelMain.ApplicationRootDirectory)
            If System.IO.Directory.Exists("Input_data") = False Then
                System.IO.Directory.CreateDirectory("Input_data")
            End If
            System.IO.Directory.SetCurrentDirectory("Input_data")

            If System.IO.Directory.Exists(FreqSelMain.Subject) = False Then
                System.IO.Directory.CreateDirectory(FreqSelMain.Subject)
            End If
            ' From here relative paths resolve inside the subject's folder, which is where
            ' WriteAllLines puts the file.
            System.IO.Directory.SetCurrentDirectory(FreqSelMain.Subject)

            FileData(0) = " Input data to nothed-noise software"
            FileData(1) = Convert.ToString(FreqSelMain.SamplingRate)
            FileData(2) = Convert.ToString(FreqSelMain.Subject)
            FileData(3) = Convert.ToString(FreqSelMain.Ear)
            FileData(4) = Convert.ToString(FreqSelMain.SignalFrequency)
            FileData(5) = Convert.ToString(FreqSelMain.SignalLevel)
            FileData(6) = Convert.ToString(FreqSelMain.LowerG)
            FileData(7) = Convert.ToString(FreqSelMain.UpperG)
            FileData(8) = Convert.ToString(FreqSelMain.LowerBandwidth)
            FileData(9) = Convert.ToString(FreqSelMain.UpperBandwidth)
            ' Positions 10 and 11 hold total levels or spectrum levels depending on the combo;
            ' position 17 records which, so the loader can interpret them.
            If NoiseLevelSpecificationComboBox.SelectedIndex = 0 Then
                FileData(10) = Convert.ToString(FreqSelMain.LowerBandwidthLevel)
                FileData(11) = Convert.ToString(FreqSelMain.UpperBandwidthLevel)
            Else
                FileData(10) = Convert.ToString(FreqSelMain.LowerBandwidthPSD)
                FileData(11) = Convert.ToString(FreqSelMain.UpperBandwidthPSD)

            End If

            FileData(12) = Convert.ToString(FreqSelMain.SignalDuration)
            FileData(13) = Convert.ToString(FreqSelMain.isi)
            FileData(14) = Convert.ToString(FreqSelMain.Method)
            FileData(15) = Convert.ToString(FreqSelMain.Procedure)
            ' For the turnpoint count and the noise specification, combo indices are stored rather
            ' than the values themselves.
            FileData(16) = Convert.ToString(NoOfTurnpointsComboBox.SelectedIndex)
            FileData(17) = Convert.ToString(NoiseLevelSpecificationComboBox.SelectedIndex)
            FileData(18) = Convert.ToString(FreqSelMain.SignalRiseDecayTime)
            FileData(19) = Convert.ToString(FreqSelMain.MaskerDuration)
            FileData(20) = Convert.ToString(FreqSelMain.MaskerRiseDecayTime)
            FileData(21) = Convert.ToString(FreqSelMain.Asynchrony)


            ' The name depends only on the subject, so saving again for the same subject replaces
            ' the earlier file.
            Dim filename As String = FreqSelMain.Subject & ".in"
            ' The comparison ignores letter case, so "Example.in" in any casing is refused. A
            ' refusal leaves DataHasBeenSaved False, which keeps StartButton_Click from opening a
            ' response box.
            If String.Equals(filename, "Example.in", StringComparison.OrdinalIgnoreCase) Then
                MsgBox("File " & filename & " is protected, ReadOnly file." & vbCrLf & "Choose any other name for subject to run experiment.")
                FreqSelMain.DataHasBeenSaved = False
            Else
                System.IO.File.WriteAllLines(filename, FileData)
                FreqSelMain.DataHasBeenSaved = True
            End If
            System.IO.Directory.SetCurrentDirectory(FreqSelMain.ApplicationRootDirectory)

        End If
    End Sub
    ''' <summary>
    ''' Opens a .in file chosen by the user, splits it into fields and copies them into FreqSelMain
    ''' and the form controls. Any conversion failure, or method or procedure text outside the
    ''' accepted values, lands in the Catch, which warns and clears several boxes. Fields assigned
    ''' before the failure keep their new values.
    ''' </summary>
    Private Sub LoadInDataButton_Click(sender As Object, e As EventArgs) Handles LoadInDataButton.Click

        'restore
        System.IO.Directory.SetCurrentDirectory(FreqSelMain.ApplicationRootDirectory)
        If System.IO.Directory.Exists("Input_data") = False Then
            System.IO.Directory.CreateDirectory("Input_data")
        End If
        System.IO.Directory.SetCurrentDirectory("Input_data")

        Dim x As Integer
        Dim OpenFileDialog1 = New OpenFileDialog

        ' Fields are placed from slot 1 onward in file order, and slot 0 stays unused.
        Dim FileInputData(35) As String


        OpenFileDialog1.Filter = "Files|*.in"
        OpenFileDialog1.InitialDirectory = System.IO.Directory.GetCurrentDirectory
        OpenFileDialog1.Title = "Loading input data form .in file"
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then

            Dim FileText As String = My.Computer.FileSystem.ReadAllText(OpenFileDialog1.FileName)
            Dim FileParcializedString = ""
            Dim k = 1
            ' Every character below code 32, such as CR or LF, ends the current field. A field is
            ' stored only when nonempty, so a CR LF pair yields one field and an empty line in the
            ' file is dropped, which moves all later values up one slot. The scan starts at
            ' character index 1, and text after the last control character is not stored.
            For x = 1 To FileText.Length() - 1
                If (AscW(FileText(x)) >= 32) Then
                    FileParcializedString = FileParcializedString & FileText(x)

                Else
                    If FileParcializedString <> "" Then
                        FileInputData(k) = FileParcializedString
                        k += 1
                        FileParcializedString = ""
                    End If
                End If
            Next
            System.IO.Directory.SetCurrentDirectory(FreqSelMain.ApplicationRootDirectory)

            Try
                ' Setting SelectedIndex raises
                ' NoiseLevelSpecificationComboBox_SelectedIndexChanged, which may convert the band
                ' values already present. The assignments below then overwrite those fields with
                ' the file's values, and the branch at the level fields reads this new index.
                NoiseLevelSpecificationComboBox.SelectedIndex = CInt(FileInputData(18))
                FreqSelMain.SamplingRate = Convert.ToDouble(FileInputData(2))
                FreqSelMain.Subject = FileInputData(3)
                SubjectTextBox.Text = FreqSelMain.Subject
                FreqSelMain.Ear = FileInputData(4)
                EarTextBox.Text = FreqSelMain.Ear.ToString
                FreqSelMain.SignalFrequency = Convert.ToDouble(FileInputData(5))
                SignalFrequencyTextBox.Text = FreqSelMain.SignalFrequency.ToString
                FreqSelMain.SignalLevel = Convert.ToDouble(FileInputData(6))
                SignalLevelTextBox.Text = FreqSelMain.SignalLevel.ToString

                FreqSelMain.LowerG = Convert.ToDouble(FileInputData(7))
                LowerGTextBox.Text = FreqSelMain.LowerG.ToString
                FreqSelMain.UpperG = Convert.ToDouble(FileInputData(8))
                UpperGTextBox.Text = FreqSelMain.UpperG.ToString
                FreqSelMain.LowerBandwidth = Convert.ToDouble(FileInputData(9))
                LowerBandwidthTextBox.Text = FreqSelMain.LowerBandwidth.ToString
                FreqSelMain.UpperBandwidth = Convert.ToDouble(FileInputData(10))
                UpperBandwidthTextBox.Text = FreqSelMain.UpperBandwidth.ToString
                ' Copied so that code elsewhere sees the mode taken from the file.
                FreqSelMain.NoiseLevelSpecificationIndex = NoiseLevelSpecificationComboBox.SelectedIndex
                If NoiseLevelSpecificationComboBox.SelectedIndex = 0 Then
                    FreqSelMain.LowerBandwidthLevel = Convert.ToDouble(FileInputData(11))
                    LowerBandwidthLevelTextBox.Text = FreqSelMain.LowerBandwidthLevel.ToString
                    FreqSelMain.UpperBandwidthLevel = Convert.ToDouble(FileInputData(12))
                    UpperBandwidthLevelTextBox.Text = FreqSelMain.UpperBandwidthLevel.ToString
                Else
                    FreqSelMain.LowerBandwidthPSD = Convert.ToDouble(FileInputData(11))
                    LowerBandwidthLevelTextBox.Text = FreqSelMain.LowerBandwidthPSD.ToString
                    FreqSelMain.UpperBandwidthPSD = Convert.ToDouble(FileInputData(12))
                    UpperBandwidthLevelTextBox.Text = FreqSelMain.UpperBandwidthPSD.ToString
                End If

                FreqSelMain.SignalDuration = Convert.ToDouble(FileInputData(13))
                SignalDurationTextBox.Text = FreqSelMain.SignalDuration.ToString
                FreqSelMain.isi = Convert.ToDouble(FileInputData(14))
                ISITextBox.Text = FreqSelMain.isi.ToString
                FreqSelMain.Method = FileInputData(15).ToString
                FreqSelMain.Procedure = FileInputData(16).ToString
                ' Index 0 maps to 8 turnpoints, 1 to 10, and anything else to 12. The string is
                ' converted implicitly for the comparisons, so non-numeric text throws into the
                ' Catch.
                FreqSelMain.TotalNofTurnpointsIndex = FileInputData(17)
                If (FileInputData(17) = 0) Then
                    FreqSelMain.TotalNofTurnpoints = 8
                ElseIf (FileInputData(17) = 1) Then
                    FreqSelMain.TotalNofTurnpoints = 10
                Else
                    FreqSelMain.TotalNofTurnpoints = 12
                End If
                NoOfTurnpointsComboBox.SelectedIndex = CInt(FileInputData(17))

                ' A method other than "2 AFC" or "3 AFC", or a procedure other than "2d1u" or
                ' "3d1u", throws through the empty-string conversion and is reported as a wrong
                ' input file.
                If (FreqSelMain.Method <> "2 AFC") And (FreqSelMain.Method <> "3 AFC") Then
                    Dim dmy1 As Double = Convert.ToDouble("")
                End If

                If (FreqSelMain.Procedure <> "2d1u") And (FreqSelMain.Procedure <> "3d1u") Then
                    Dim dmy1 As Double = Convert.ToDouble("")
                End If

                ' Once past the checks, "2 AFC" selects item 0 and "3 AFC" selects item 1; the
                ' procedure combo is set the same way.
                If (FreqSelMain.Method = "2 AFC") Then
                    MethodComboBox.SelectedIndex = 0
                Else
                    MethodComboBox.SelectedIndex = 1
                End If

                If (FreqSelMain.Procedure = "2d1u") Then
                    DecisionComboBox.SelectedIndex = 0
                Else
                    DecisionComboBox.SelectedIndex = 1
                End If

                FreqSelMain.SignalRiseDecayTime = Convert.ToDouble(FileInputData(19))
                SignalRiseDecayTimeTextBox.Text = FreqSelMain.SignalRiseDecayTime.ToString
                FreqSelMain.MaskerDuration = Convert.ToDouble(FileInputData(20))
                MaskerDurationTextBox.Text = FreqSelMain.MaskerDuration.ToString
                FreqSelMain.MaskerRiseDecayTime = Convert.ToDouble(FileInputData(21))
                MaskerRiseDecayTimeTextBox.Text = FreqSelMain.MaskerRiseDecayTime.ToString
                FreqSelMain.Asynchrony = Convert.ToDouble(FileInputData(22))
                AsynchronyTextBox.Text = FreqSelMain.Asynchrony.ToString

            Catch
                MsgBox("Your input file is wrong", , FreqSelMain.Msg)
                SubjectTextBox.Text = ""
                EarTextBox.Text = ""
                SignalFrequencyTextBox.Text = ""
                SignalLevelTextBox.Text = ""
                SignalDurationTextBox.Text = ""
                ISITextBox.Text = ""
                MethodComboBox.Text = ""
                DecisionComboBox.Text = ""
            End Try

        End If

    End Sub
#End Region

    ''' <summary>
    ''' The order matters. The headphone correction for the signal frequency is set first, then the
    ''' data is validated, TrialNumber is reset and a save sets DataHasBeenSaved. RegistryRestored
    ''' starts False and becomes True only for a recognised OS name whose mixer step succeeded. Any
    ''' other OS name leaves it False, which hides the form and exits the application.
    ''' </summary>
    Private Sub StartButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartButton.Click

        FreqSelMain.HeadphonesLevelCorrection = ExtraFunctions.HeadPhoneToneCorrection(FreqSelMain.SignalFrequency)
        Dim RegistryRestored As Boolean

        If (InputDataValidation() = True) Then
            FreqSelMain.TrialNumber = 0

            SaveInputData()

            ' On these systems the outcome comes from FreqSelMain.RestoreVolumeSettings.
            If ((FreqSelMain.OSName = "WINXP" Or FreqSelMain.OSName = "WIN2000")) Then
                If (FreqSelMain.OSName = "WINXP" Or FreqSelMain.OSName = "WIN2000") And FreqSelMain.RestoreVolumeSettings = True Then
                    RegistryRestored = True
                Else
                    RegistryRestored = False
                End If
            End If

            ' On these systems the outcome comes from Win7Mixer.SetWin7MixerForExperiment, and
            ' RestoreVolumeSettings_LimitedForWin7 is called whether or not that succeeded.
            If (FreqSelMain.OSName = "WIN7" Or FreqSelMain.OSName = "WIN-VISTA" Or FreqSelMain.OSName = "WIN8.1" Or FreqSelMain.OSName = "WINDOWS 8" Or FreqSelMain.OSName = "WINDOWS 10" Or FreqSelMain.OSName = "WINDOWS 11") Then
                If (FreqSelMain.OSName = "WIN7" Or FreqSelMain.OSName = "WIN-VISTA" Or FreqSelMain.OSName = "WIN8.1" Or FreqSelMain.OSName = "WINDOWS 8" Or FreqSelMain.OSName = "WINDOWS 10" Or FreqSelMain.OSName = "WINDOWS 11") And Win7Mixer.SetWin7MixerForExperiment = True Then
                    RegistryRestored = True
                Else
                    RegistryRestored = False
                End If
                FreqSelMain.RestoreVolumeSettings_LimitedForWin7()


            End If

            ' A refused save keeps this form shown so the user can change the subject name.
            If FreqSelMain.DataHasBeenSaved = True Then

                If RegistryRestored = True Then

                    FreqSelMain.MyScreen = System.Windows.Forms.Screen.AllScreens
                    ' The run starts at the signal level the user entered.
                    FreqSelMain.CurrentSignalLevel = FreqSelMain.SignalLevel

                    ' The Method text is matched against combo items 0 and 1 to choose ResponseBox
                    ' or ResponseBox_3AFC. Both screen-count branches disable this form and show
                    ' the box with Show, so this handler returns while the box stays open.
                    If FreqSelMain.Method = MethodComboBox.Items(0) Then
                        If FreqSelMain.MyScreen.Length > 1 Then
                            Me.Enabled = False
                            Dim resp = New ResponseBox
                            resp.Show()

                        Else
                            Me.Enabled = False
                            Dim resp = New ResponseBox
                            resp.Show()
                        End If

                    End If
                    If FreqSelMain.Method = MethodComboBox.Items(1) Then
                        If FreqSelMain.MyScreen.Length > 1 Then
                            Dim resp As ResponseBox_3AFC = New ResponseBox_3AFC

                            Me.Enabled = False
                            resp.Show()
                        Else
                            Dim responseBox = New ResponseBox_3AFC
                            Me.Enabled = False

                            responseBox.Show()

                        End If
                    End If
                Else
                    ' Reached when the mixer step did not succeed or the OS name was not
                    ' recognised.
                    Me.Hide()
                    Application.Exit()
                End If
            Else
                Me.Show()
            End If
        End If


    End Sub


    ''' <summary>
    ''' Each hover handler puts a hint in HelpLabel, and the matching MouseLeave handler clears it.
    ''' </summary>
    Private Sub LoadInDataButton_MouseHover(sender As Object, e As EventArgs) Handles LoadInDataButton.MouseHover
        HelpLabel.Text = "Press this button to load previously used" & vbNewLine &
        "input data. An example of the input data " & vbNewLine &
        "can be found in the Example.in file."

    End Sub

    Private Sub LoadInDataButton_MouseLeave(sender As Object, e As EventArgs) Handles LoadInDataButton.MouseLeave
        HelpLabel.Text = ""
    End Sub

    Private Sub SaveInDtataButton_MouseHover(sender As Object, e As EventArgs) Handles SaveInDtataButton.MouseHover
        HelpLabel.Text = "Press this button to save input data." & vbNewLine &
        "Note that all fields must be correctly filed in." & vbNewLine &
        "Name of the file will be automatically " & vbNewLine &
        "created based on the subject name."

    End Sub

    Private Sub SaveInDtataButton_MouseLeave(sender As Object, e As EventArgs) Handles SaveInDtataButton.MouseLeave
        HelpLabel.Text = ""
    End Sub

    Private Sub StartButton_MouseHover(sender As Object, e As EventArgs) Handles StartButton.MouseHover
        HelpLabel.Text = "Press this button to start main experiment." & vbNewLine &
        "There will be a brief pause while the stimuli are created."

    End Sub

    Private Sub StartButton_MouseLeave(sender As Object, e As EventArgs) Handles StartButton.MouseLeave
        HelpLabel.Text = ""
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click


        ' Passes a fixed sample string to DalroLix.CheckForComas, and the result is not used.
        DalroLix.CheckForComas("999,222")
    End Sub

    ''' <summary>
    ''' Runs on every close, including the one from QuitBackButton_Click. It clears the
    ''' setup-present flag and re-enables the starting form.
    ''' </summary>
    Private Sub PattersonMethodTrialFormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed

        FreqSelMain.IntensityDiscriminationTrialSetupPresent = False
        FreqSelMain.EnableStartingForm()

    End Sub

    ''' <summary>
    ''' The form is hidden first and GapGreenSliderOff is called before Close, which raises the
    ''' FormClosed handler above.
    ''' </summary>
    Private Sub QuitBackButton_Click(sender As Object, e As EventArgs) Handles QuitBackButton.Click
        Me.Hide()
        GapGreenSliderOff()
        Me.Close()

    End Sub

    ''' <summary>
    ''' Copies the current FreqSelMain settings into the controls, after a message box that shows
    ''' the current noise specification index. The band level boxes always receive total levels,
    ''' whatever the combo mode. A Method or Procedure outside the accepted values throws from the
    ''' empty-string conversion, and because there is no Catch here the exception goes to the caller
    ''' after the controls have been filled.
    ''' </summary>
    Public Sub PattersonMethodDataRestoration()
        MsgBox("PattersonMethodDataRestoration    " & NoiseLevelSpecificationComboBox.SelectedIndex)
        SubjectTextBox.Text = FreqSelMain.Subject
        EarTextBox.Text = FreqSelMain.Ear
        SignalFrequencyTextBox.Text = CStr(Convert.ToDouble(FreqSelMain.SignalFrequency))
        SignalLevelTextBox.Text = CStr(Convert.ToDouble(FreqSelMain.SignalLevel))
        SignalDurationTextBox.Text = CStr(Convert.ToDouble(FreqSelMain.SignalDuration))
        ISITextBox.Text = CStr(Convert.ToDouble(FreqSelMain.isi))
        LowerGTextBox.Text = FreqSelMain.LowerG.ToString
        UpperGTextBox.Text = FreqSelMain.UpperG.ToString
        LowerBandwidthTextBox.Text = FreqSelMain.LowerBandwidth.ToString
        UpperBandwidthTextBox.Text = FreqSelMain.UpperBandwidth.ToString
        LowerBandwidthLevelTextBox.Text = FreqSelMain.LowerBandwidthLevel.ToString
        UpperBandwidthLevelTextBox.Text = FreqSelMain.UpperBandwidthLevel.ToString
        SignalDurationTextBox.Text = FreqSelMain.SignalDuration.ToString
        ISITextBox.Text = FreqSelMain.isi.ToString
        If FreqSelMain.ExperimentType.ToUpper = "NB" Then
            MethodComboBox.Text = FreqSelMain.Method
            DecisionComboBox.Text = FreqSelMain.Procedure
        Else
            MethodComboBox.Text = FreqSelMain.Method
            DecisionComboBox.Text = FreqSelMain.Procedure
        End If

        ' The working directory goes back to the application root so later relative paths start
        ' there.
        System.IO.Directory.SetCurrentDirectory(FreqSelMain.ApplicationRootDirectory)



        Select Case FreqSelMain.Method
            Case "2 AFC"

            Case "3 AFC"
            Case Else

                Dim dmy = Convert.ToDouble("")
        End Select

        Select Case FreqSelMain.Procedure
            Case "2d1u"


            Case "3d1u"
            Case Else
                Dim dmy = Convert.ToDouble("")
        End Select

        Me.Refresh()

    End Sub

    ''' <summary>
    ''' Keeps FreqSelMain.NoiseLevelSpecificationIndex in step with the combo, swaps the unit labels
    ''' and label layout, and converts each displayed band value into the chosen unit. A conversion
    ''' runs only when both that band's width box and its level box are nonempty, and it uses the
    ''' stored FreqSelMain fields rather than the box text.
    ''' </summary>
    Sub NoiseLevelSpecificationComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles NoiseLevelSpecificationComboBox.SelectedIndexChanged
        FreqSelMain.NoiseLevelSpecificationIndex = NoiseLevelSpecificationComboBox.SelectedIndex

        ' In spectrum mode a level with no bandwidth cannot be converted, so its box is cleared.
        If NoiseLevelSpecificationComboBox.SelectedIndex = 1 And LowerBandwidthTextBox.Text = "" Then
            LowerBandwidthLevelTextBox.Text = ""
        End If
        If NoiseLevelSpecificationComboBox.SelectedIndex = 1 And UpperBandwidthTextBox.Text = "" Then
            UpperBandwidthLevelTextBox.Text = ""
        End If

        If NoiseLevelSpecificationComboBox.SelectedIndex = 0 Then
            LowerBandwidthLevelLabel.Text = "Level of lower band:"
            UpperBandwidthLevelLabel.Text = "Level of upper band:"
            Label6.Text = "dB SPL"
            Label8.Text = "dB SPL"
            UpperBandwidthLevelLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
            UpperBandwidthLevelLabel.Location = New System.Drawing.Point(77, 73)
            UpperBandwidthLevelLabel.Size = New System.Drawing.Size(150, 16)
            LowerBandwidthLevelLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
            LowerBandwidthLevelLabel.Location = New System.Drawing.Point(81, 73)
            LowerBandwidthLevelLabel.Size = New System.Drawing.Size(150, 16)
            If LowerBandwidthTextBox.Text <> "" Then
                If LowerBandwidthLevelTextBox.Text <> "" Then
                    ' Spectrum level back to total level: 35 dB/Hz over 50 Hz gives 35 + 16.99 =
                    ' 52.0 dB SPL.
                    FreqSelMain.LowerBandwidthLevel = Math.Round(FreqSelMain.LowerBandwidthPSD + 10 * Math.Log10(FreqSelMain.LowerBandwidth), 1)
                    LowerBandwidthLevelTextBox.Text = FreqSelMain.LowerBandwidthLevel.ToString
                    Console.WriteLine("*   " & FreqSelMain.LowerBandwidthPSD & "     " & FreqSelMain.LowerBandwidthLevel)
                End If

            End If
            If UpperBandwidthTextBox.Text <> "" Then
                If UpperBandwidthLevelTextBox.Text <> "" Then
                    FreqSelMain.UpperBandwidthLevel = Math.Round(FreqSelMain.UpperBandwidthPSD + 10 * Math.Log10(FreqSelMain.UpperBandwidth), 1)
                    UpperBandwidthLevelTextBox.Text = FreqSelMain.UpperBandwidthLevel.ToString
                End If
            End If

        End If

        If NoiseLevelSpecificationComboBox.SelectedIndex = 1 Then
            LowerBandwidthLevelLabel.Text = "Lower  bandwidth  spectrum level:"
            UpperBandwidthLevelLabel.Text = "Upper  bandwidth  spectrum level:"
            Label6.Text = "dB/Hz"
            Label8.Text = "dB/Hz"
            UpperBandwidthLevelLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
            UpperBandwidthLevelLabel.Location = New System.Drawing.Point(3, 73)
            UpperBandwidthLevelLabel.Size = New System.Drawing.Size(209, 16)
            LowerBandwidthLevelLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
            LowerBandwidthLevelLabel.Location = New System.Drawing.Point(3, 73)
            LowerBandwidthLevelLabel.Size = New System.Drawing.Size(209, 16)
            If LowerBandwidthTextBox.Text <> "" Then
                If LowerBandwidthLevelTextBox.Text <> "" Then
                    ' This inverts the total-level formula: 60 dB SPL over 200 Hz gives 60 − 23.01
                    ' = 37.0 dB/Hz.
                    FreqSelMain.LowerBandwidthPSD = Math.Round(FreqSelMain.LowerBandwidthLevel - 10 * Math.Log10(FreqSelMain.LowerBandwidth), 1)
                    LowerBandwidthLevelTextBox.Text = FreqSelMain.LowerBandwidthPSD.ToString
                    Console.WriteLine("*   " & FreqSelMain.LowerBandwidthPSD & "     " & FreqSelMain.LowerBandwidthLevel)
                End If
            End If
            If UpperBandwidthTextBox.Text <> "" Then
                If UpperBandwidthLevelTextBox.Text <> "" Then
                    FreqSelMain.UpperBandwidthPSD = Math.Round(FreqSelMain.UpperBandwidthLevel - 10 * Math.Log10(FreqSelMain.UpperBandwidth), 1)
                    UpperBandwidthLevelTextBox.Text = FreqSelMain.UpperBandwidthPSD.ToString
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Disables FreqSelMain.NotchedNoiseMethod; MakeMainWindowAccessible reverses this.
    ''' </summary>
    Sub MakeMainWindowReadOnly()
        FreqSelMain.NotchedNoiseMethod.Enabled = False



    End Sub

    ''' <summary>
    ''' Re-enables that form and sets TopMost so it stays in front of other windows.
    ''' </summary>
    Sub MakeMainWindowAccessible()

        FreqSelMain.NotchedNoiseMethod.Enabled = True
        FreqSelMain.NotchedNoiseMethod.TopMost = True
    End Sub

    ''' <summary>
    ''' The hint explains that both bands must use the same specification, because a single combo
    ''' sets the mode for both.
    ''' </summary>
    Private Sub NoiseLevelSpecificationComboBox_MouseHover(sender As Object, e As EventArgs) Handles NoiseLevelSpecificationComboBox.MouseHover
        HelpLabel.Text = "The level of each noise band can be specified" & vbNewLine &
             "as the overall (total) level or the spectrum level." & vbNewLine &
             "The method of specification must be the same " & vbNewLine &
             "for the upper and lower band."
    End Sub

    Private Sub NoiseLevelSpecificationComboBox_MouseLeave(sender As Object, e As EventArgs) Handles NoiseLevelSpecificationComboBox.MouseLeave
        HelpLabel.Text = ""
    End Sub
End Class
