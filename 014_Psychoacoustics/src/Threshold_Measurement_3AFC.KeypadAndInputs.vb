' Handles the subject's keypad answers during the 2AFC/3AFC threshold test, validates the setup
' fields that the operator edits, and draws the turnpoint markers. Each text box is editable only
' while the mouse hovers over it. When the mouse leaves, the box returns to read-only and its text
' is checked and copied into form-level or PSYCHOACOUSTICS_Main fields. AbsThInputDataValidation
' re-checks every field at once before a run and sets ThMethod, ThDecisionRole and
' ThTotalNofTurnpoints. KBD_KeyDown then reads those values together with ThSignalInterval and
' ThInitialTrialsLeft. It gives colour feedback and passes control to ThreeInitials or MAIN.
Imports System.Media
Imports System.Threading
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Console
Imports System.Math


Imports System.IO.Ports

Partial Public Class Threshold_Measurement_3AFC
    Inherits System.Windows.Forms.Form


#Region "Threshold measurement"
    ''' <summary>
    ''' Keypad answer for one trial. Keys.NumPad1..3 only arrive while NumLock is on, so NumLock is
    ''' forced on first. KeyboardActive is cleared as soon as an answer key is accepted, so further
    ''' key presses are ignored until something sets it True again. Keys other than NumPad1..3
    ''' change nothing.
    ''' </summary>
    Private Sub KBD_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles KBD.KeyDown

        If KeyboardActive = True Then
            Dim strNumLockPath As String


            ' numlock.exe is started from the application root with the argument "on", and its
            ' Process object is disposed straight away; the code does not wait for the process to
            ' finish.
            If My.Computer.Keyboard.NumLock = False Then '--  If num Lock is off

                strNumLockPath = PSYCHOACOUSTICS_Main.ApplicationRootDirectory & "\" & "numlock.exe"
                Process.Start(strNumLockPath, "on").Dispose() 'program that adjusts numlock to "on"
            End If


            Dim p, q, i, w, c As Integer
            Dim tcolor As Color

            ' All three answer branches follow the same order: disable input, count the trial,
            ' store Response, give optional feedback, wait, then move on.
            If e.KeyCode = Keys.NumPad1 Then '-- key 1 (Value 1 of Lock modifier key)

                'Response 1
                KeyboardActive = False
                ' Each feedback flash is on for p and off for p, three times, so the feedback adds
                ' six pauses of 50 before the 1500 pause.
                p = 50
                ' ThInitialTrialsLeft is decremented before the branch below tests it, so when it
                ' reaches 0 this trial hands over to MAIN instead of ThreeInitials.
                ThInitialTrialsLeft = ThInitialTrialsLeft - 1
                ' Response records which interval the subject chose (1, 2 or 3) for use by the
                ' code that runs next.
                Response = 1

                ' Feedback is shown only when the combo text is exactly "Yes", the same value
                ' AbsThInputDataValidation accepts and copies into ThFeedback.
                If FeedbackComboBox.Text = "Yes" Then

                    ' Lime means the chosen interval matches ThSignalInterval, the interval that
                    ' held the signal. Red means it did not. Only the pressed interval's button
                    ' flashes.
                    If ThSignalInterval = 1 Then

                        For q = 1 To 3 Step 1
                            DalroLix.pause(p)
                            ' Refresh repaints the button at once so that each colour change is
                            ' visible between the pauses.
                            FirstIntervalButton.BackColor = Color.Lime
                            FirstIntervalButton.Refresh()
                            DalroLix.pause(p)
                            FirstIntervalButton.BackColor = Color.LightGray
                            FirstIntervalButton.Refresh()
                        Next

                    Else
                        For i = 1 To 3 Step 1
                            DalroLix.pause(p)
                            FirstIntervalButton.BackColor = Color.Red
                            FirstIntervalButton.Refresh()
                            DalroLix.pause(p)
                            FirstIntervalButton.BackColor = Color.LightGray
                            FirstIntervalButton.Refresh()

                        Next
                    End If
                End If
                ' The 1500 pause separates trials. DoEvents then lets pending form messages run
                ' before the next trial starts.
                DalroLix.pause(1500)
                Application.DoEvents()
                ' While initial trials remain, ThreeInitials is called again; after the last one,
                ' MAIN takes over.
                If ThInitialTrialsLeft > 0 Then
                    ThreeInitials()
                Else
                    Me.MAIN()
                End If

            End If

            If e.KeyCode = Keys.NumPad2 Then '-- key 2

                'Response 2
                KeyboardActive = False
                w = 50
                ThInitialTrialsLeft = ThInitialTrialsLeft - 1
                Response = 2

                If FeedbackComboBox.Text = "Yes" Then

                    If ThSignalInterval = 2 Then

                        For q = 1 To 3 Step 1
                            DalroLix.pause(w)
                            SecondIntervalButton.BackColor = Color.Lime
                            SecondIntervalButton.Refresh()
                            DalroLix.pause(w)
                            SecondIntervalButton.BackColor = Color.LightGray
                            SecondIntervalButton.Refresh()
                        Next

                    Else
                        For i = 1 To 3 Step 1
                            DalroLix.pause(w)
                            SecondIntervalButton.BackColor = Color.Red
                            SecondIntervalButton.Refresh()
                            DalroLix.pause(w)
                            SecondIntervalButton.BackColor = Color.LightGray
                            SecondIntervalButton.Refresh()

                        Next
                    End If
                End If
                DalroLix.pause(1500)
                Application.DoEvents()
                If ThInitialTrialsLeft > 0 Then
                    ThreeInitials()
                Else
                    Me.MAIN()
                End If
            End If

            ' Key 3 is accepted only when the method is "3AFC". In 2AFC a NumPad3 press is ignored
            ' and KeyboardActive stays True.
            If ThMethod = "3AFC" Then

                ' Same sequence as keys 1 and 2, with the third interval button and Response = 3.
                If e.KeyCode = Keys.NumPad3 Then '-- key 3

                    'Response 3
                    KeyboardActive = False
                    c = 50
                    ThInitialTrialsLeft = ThInitialTrialsLeft - 1

                    Response = 3

                    If FeedbackComboBox.Text = "Yes" Then

                        If ThSignalInterval = 3 Then

                            For q = 1 To 3 Step 1
                                DalroLix.pause(c)
                                ThirdIntervalButton.BackColor = Color.Lime
                                ThirdIntervalButton.Refresh()
                                DalroLix.pause(c)
                                ThirdIntervalButton.BackColor = Color.LightGray
                                ThirdIntervalButton.Refresh()
                            Next

                        Else
                            For i = 1 To 3 Step 1
                                DalroLix.pause(c)
                                ThirdIntervalButton.BackColor = Color.Red
                                ThirdIntervalButton.Refresh()
                                DalroLix.pause(c)
                                ThirdIntervalButton.BackColor = Color.LightGray
                                ThirdIntervalButton.Refresh()

                            Next
                        End If
                    End If
                    DalroLix.pause(1500)
                    Application.DoEvents()
                    If ThInitialTrialsLeft > 0 Then
                        ThreeInitials()
                    Else
                        Me.MAIN()
                    End If
                End If


            End If

        End If

    End Sub

    ''' <summary>
    ''' Toggles keypad mode. If NumLock is off, it turns NumLock on and enables the keypad (green
    ''' label). Otherwise, if Flag is False, it turns NumLock off and disables the keypad (black
    ''' label). If NumLock is on and Flag is True, nothing changes.
    ''' </summary>
    Private Sub KBD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KBD.Click


        Dim strNumLockPath As String
        Dim strNumLockPath1 As String

        ' The first branch returns early, so the "off" branch below is reached only when NumLock
        ' is already on.
        If My.Computer.Keyboard.NumLock = False Then '--  If num Lock is off

            strNumLockPath = PSYCHOACOUSTICS_Main.ApplicationRootDirectory & "\" & "numlock.exe"
            Process.Start(strNumLockPath, "on").Dispose() 'program that adjusts numlock to "on"
            KBD.ForeColor = Color.Green
            ' KeyboardButtonPressed and KeyboardActive are set together here and cleared together
            ' in the other branch.
            KeyboardButtonPressed = True
            KeyboardActive = True
            Exit Sub
        End If
        If Flag = False Then

            strNumLockPath1 = PSYCHOACOUSTICS_Main.ApplicationRootDirectory & "\" & "numlock.exe"
            Process.Start(strNumLockPath1, "off").Dispose() 'program that adjusts numlock to "off"
            KBD.ForeColor = Color.Black
            KeyboardButtonPressed = False
            KeyboardActive = False
            Exit Sub
        End If


    End Sub

    ''' <summary>
    ''' Shows the marker for the current turnpoint. Markers are stacked upward from y = 535, each 7
    ''' px wide, and their height depends on the total number of turnpoints. Only the marker whose
    ''' index equals ThTurnpointNumber is changed; earlier markers stay where they were drawn.
    ''' </summary>
    Sub THGreenSlider()

        Dim ButtonLocation As Point
        ButtonLocation.X = 5
        Dim y_pixscreen As Integer = 535
        Dim ButtonSize As Size
        ButtonSize.Width = 7
        ' The heights make the whole stack fill roughly the same column: 6×87 = 522, 8×65 = 520,
        ' 10×53 = 530 and 12×44 = 528 px, counting the 1 px gap under each marker.
        If ThTotalNofTurnpoints = 6 Then ButtonSize.Height = 86
        If ThTotalNofTurnpoints = 8 Then ButtonSize.Height = 64
        If ThTotalNofTurnpoints = 10 Then ButtonSize.Height = 52
        If ThTotalNofTurnpoints = 12 Then ButtonSize.Height = 43

        If ThTurnpointNumber = 1 Then
            ' Top edge = 535 − (height + 1) × index. For example, with 8 turnpoints (height 64)
            ' and turnpoint 3, Y = 535 − 65×3 = 340, so marker 3 sits directly above marker 2 at Y
            ' = 405.
            ButtonLocation.Y = (y_pixscreen - (ButtonSize.Height + 1) * ThTurnpointNumber)
            TPTHButton1.Size = ButtonSize
            TPTHButton1.Location = ButtonLocation
            TPTHButton1.Visible = True
            TPTHButton1.Refresh()
        End If
        If ThTurnpointNumber = 2 Then
            ButtonLocation.Y = (y_pixscreen - (ButtonSize.Height + 1) * ThTurnpointNumber)
            TPTHButton2.Size = ButtonSize
            TPTHButton2.Location = ButtonLocation
            TPTHButton2.Visible = True
            TPTHButton2.Refresh()
        End If
        If ThTurnpointNumber = 3 Then
            ButtonLocation.Y = (y_pixscreen - (ButtonSize.Height + 1) * ThTurnpointNumber)
            TPTHButton3.Size = ButtonSize
            TPTHButton3.Location = ButtonLocation
            TPTHButton3.Visible = True
            TPTHButton3.Refresh()
        End If
        If ThTurnpointNumber = 4 Then
            ButtonLocation.Y = (y_pixscreen - (ButtonSize.Height + 1) * ThTurnpointNumber)
            TPTHButton4.Size = ButtonSize
            TPTHButton4.Location = ButtonLocation
            TPTHButton4.Visible = True
            TPTHButton4.Refresh()
        End If
        If ThTurnpointNumber = 5 Then
            ButtonLocation.Y = (y_pixscreen - (ButtonSize.Height + 1) * ThTurnpointNumber)
            TPTHButton5.Size = ButtonSize
            TPTHButton5.Location = ButtonLocation
            TPTHButton5.Visible = True
            TPTHButton5.Refresh()
        End If
        If ThTurnpointNumber = 6 Then
            ButtonLocation.Y = (y_pixscreen - (ButtonSize.Height + 1) * ThTurnpointNumber)
            TPTHButton6.Size = ButtonSize
            TPTHButton6.Location = ButtonLocation
            TPTHButton6.Visible = True
            TPTHButton6.Refresh()
        End If
        If ThTurnpointNumber = 7 Then
            ButtonLocation.Y = (y_pixscreen - (ButtonSize.Height + 1) * ThTurnpointNumber)
            TPTHButton7.Size = ButtonSize
            TPTHButton7.Location = ButtonLocation
            TPTHButton7.Visible = True
            TPTHButton7.Refresh()
        End If
        If ThTurnpointNumber = 8 Then
            ButtonLocation.Y = (y_pixscreen - (ButtonSize.Height + 1) * ThTurnpointNumber)
            TPTHButton8.Size = ButtonSize
            TPTHButton8.Location = ButtonLocation
            TPTHButton8.Visible = True
            TPTHButton8.Refresh()
        End If
        If ThTurnpointNumber = 9 Then
            ButtonLocation.Y = (y_pixscreen - (ButtonSize.Height + 1) * ThTurnpointNumber)
            TPTHButton9.Size = ButtonSize
            TPTHButton9.Location = ButtonLocation
            TPTHButton9.Visible = True
            TPTHButton9.Refresh()
        End If
        If ThTurnpointNumber = 10 Then
            ButtonLocation.Y = (y_pixscreen - (ButtonSize.Height + 1) * ThTurnpointNumber)
            TPTHButton10.Size = ButtonSize
            TPTHButton10.Location = ButtonLocation
            TPTHButton10.Visible = True
            TPTHButton10.Refresh()
        End If
        If ThTurnpointNumber = 11 Then
            ButtonLocation.Y = (y_pixscreen - (ButtonSize.Height + 1) * ThTurnpointNumber)
            TPTHButton11.Size = ButtonSize
            TPTHButton11.Location = ButtonLocation
            TPTHButton11.Visible = True
            TPTHButton11.Refresh()
        End If
        If ThTurnpointNumber = 12 Then
            ButtonLocation.Y = (y_pixscreen - (ButtonSize.Height + 1) * ThTurnpointNumber)
            TPTHButton12.Size = ButtonSize
            TPTHButton12.Location = ButtonLocation
            TPTHButton12.Visible = True
            TPTHButton12.Refresh()
        End If
        ' After the short pause, the whole form is repainted so the new marker appears together
        ' with the rest of the display.
        DalroLix.pause(100)
        Refresh()

    End Sub
    ''' <summary>
    ''' Hides all twelve turnpoint markers. Their size and location are left unchanged, because
    ''' THGreenSlider sets both again each time it shows a marker.
    ''' </summary>
    Private Sub ThGreenSliderOff()

        TPTHButton1.Visible = False
        TPTHButton2.Visible = False
        TPTHButton3.Visible = False
        TPTHButton4.Visible = False
        TPTHButton5.Visible = False
        TPTHButton6.Visible = False
        TPTHButton7.Visible = False
        TPTHButton8.Visible = False
        TPTHButton9.Visible = False
        TPTHButton10.Visible = False
        TPTHButton11.Visible = False
        TPTHButton12.Visible = False

    End Sub
    ''' <summary>
    ''' Hovering unlocks the box for typing; the matching MouseLeave handler locks it again and
    ''' validates the text.
    ''' </summary>
    Private Sub FrequencyTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles FrequencyTextBox.MouseHover
        FrequencyTextBox.ReadOnly = False
    End Sub
    ''' <summary>
    ''' Accepts only R or L as the ear. The text is upper-cased before the Select, so lower-case
    ''' input matches too. Any other text is cleared, and PSYCHOACOUSTICS_Main.Ear is then set from
    ''' the box in every case, so Ear ends up as "R", "L" or the cleared text.
    ''' </summary>
    Private Sub ThEarTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ThEarTextBox.MouseLeave
        ThEarTextBox.ReadOnly = True

        Try
            Select Case ThEarTextBox.Text.ToUpper
                Case "R", "r", "L", "l"
                    PSYCHOACOUSTICS_Main.Ear = ThEarTextBox.Text.ToUpper
                Case Else
                    ThEarTextBox.Text = ""
            End Select

        Catch
            ThEarTextBox.Text = ""
        End Try
        PSYCHOACOUSTICS_Main.Ear = ThEarTextBox.Text.ToUpper
        ThEarTextBox.Text = PSYCHOACOUSTICS_Main.Ear.ToUpper
    End Sub
    Private Sub ThEarTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles ThEarTextBox.MouseHover
        ThEarTextBox.ReadOnly = False
    End Sub
    ''' <summary>
    ''' Parses the frequency and accepts it only from 20 Hz up to half of
    ''' PSYCHOACOUSTICS_Main.SamplingRate. For example, with a rate of 44100 the upper limit is
    ''' 22050 Hz. Text that does not parse is cleared silently; out-of-range values are reported and
    ''' cleared.
    ''' </summary>
    Private Sub FrequencyTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles FrequencyTextBox.MouseLeave
        FrequencyTextBox.ReadOnly = True
        Try
            Dim FrequencyValue As Double = Convert.ToDouble(FrequencyTextBox.Text)
            ' ToneFrequency is set before the range check. The assignment below then overwrites it
            ' with the box text, so the stored value matches whatever the box holds after
            ' validation.
            ToneFrequency = FrequencyValue
        Catch
            FrequencyTextBox.Text = ""  '21/09/2012: clears the invalid input file
        End Try

        If FrequencyTextBox.Text <> "" Then
            If ToneFrequency < 20 Or ToneFrequency > 0.5 * PSYCHOACOUSTICS_Main.SamplingRate Then
                MsgBox("Value from the range of (20;20000) Hz is expected.", , "Hearing test")
                FrequencyTextBox.Text = ""
            End If
        End If
        ToneFrequency = FrequencyTextBox.Text
    End Sub
    Private Sub InitialLevelTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles InitialLevelTextBox.MouseHover
        InitialLevelTextBox.ReadOnly = False
    End Sub
    ''' <summary>
    ''' Validates the initial level only when InitialLevelTextBoxTextChanged is True, so moving the
    ''' mouse across the box without editing it does not re-check the value.
    ''' </summary>
    Private Sub InitialLevelTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles InitialLevelTextBox.MouseLeave
        InitialLevelTextBox.ReadOnly = True
        Dim InitialLevelValue As Double
        Dim MaxLevelString As String

        If InitialLevelTextBoxTextChanged = True Then 'to distinguish between double click and text change
            Try
                InitialLevelValue = Convert.ToDouble(InitialLevelTextBox.Text)
                ' The accepted range is from MinLevelForSine to MaxLevelForSine inclusive. Only a
                ' value inside it is copied to InitialLevel; otherwise InitialLevel keeps its
                ' previous value.
                If InitialLevelValue > PSYCHOACOUSTICS_Main.MaxLevelForSine Or InitialLevelValue < PSYCHOACOUSTICS_Main.MinLevelForSine Then
                    MaxLevelString = Convert.ToString(PSYCHOACOUSTICS_Main.MaxLevelForSine)
                    InitialLevelTextBox.Text = ""
                    MsgBox("Number (> " & PSYCHOACOUSTICS_Main.MinLevelForSine.ToString & " and <" & MaxLevelString & ") expexted!!", , "Hearing test")
                Else
                    InitialLevel = InitialLevelValue
                End If

            Catch
                InitialLevelTextBox.Text = ""  '21/09/2012: clears the invalid input file
            End Try
        End If
        ' The flag is reset on every leave, so the next leave skips validation unless the flag is
        ' set to True again.
        InitialLevelTextBoxTextChanged = False 'Set back after validation
    End Sub
    Function AbsThInputDataValidation() As Boolean

        Dim strErrorMessage As String
        strErrorMessage = ""
        Try


            'test if input data are valid
            Dim n As Double
            'validate EAR
            If ThEarTextBox.Text <> "L" And ThEarTextBox.Text <> "l" And ThEarTextBox.Text <> "R" And ThEarTextBox.Text <> "r" Then
                ' The ear check accepts upper or lower case here, even though the MouseLeave
                ' handler stores the upper-case form.
                n = Convert.ToDouble("")
            End If
            'validate AbsThSubject
            If PSYCHOACOUSTICS_Main.Subject = "" Then
                n = Convert.ToDouble("")
            End If
            If AbsThSignalDurationTextBox.Text = "" Or AbsThISITextBox.Text = "" Then
                n = Convert.ToDouble("")
            End If
            ' A frequency that cannot be parsed also throws here and ends in the Catch. The range
            ' required here, 30 to 16000 Hz, is narrower than the one the MouseLeave handler
            ' enforces.
            ToneFrequency = Convert.ToDouble(FrequencyTextBox.Text)
            If ToneFrequency < 30 Or ToneFrequency > 16000 Then
                strErrorMessage = "Tone frequency should be from the range of 30 to 16000 Hz"
                FrequencyTextBox.Text = ""
                n = Convert.ToDouble("")
            End If

            InitialLevel = Convert.ToDouble(InitialLevelTextBox.Text)
            ' The highest accepted start level is 10 dB below MaxLevelForSine. For example, with a
            ' maximum of 100 the start level must be at most 90. The bounds in the message are
            ' rounded by Convert.ToInt16.
            If InitialLevel < PSYCHOACOUSTICS_Main.MinLevelForSine Or InitialLevel > (PSYCHOACOUSTICS_Main.MaxLevelForSine - 10) Then
                strErrorMessage = "The initial level should be from the range (" & Convert.ToInt16(PSYCHOACOUSTICS_Main.MinLevelForSine) & ":" & Convert.ToInt16((PSYCHOACOUSTICS_Main.MaxLevelForSine - 10)) & ") dB"
                InitialLevelTextBox.Text = ""
                n = Convert.ToDouble("")
            End If

            AbsThSignalDuration_MS = Convert.ToDouble(AbsThSignalDurationTextBox.Text)
            If AbsThSignalDuration_MS < 1 Or AbsThSignalDuration_MS > 3000 Then
                strErrorMessage = "For signal duration a number >=1 and <=3000 is expexted!!"
                AbsThSignalDurationTextBox.Text = ""
                n = Convert.ToDouble("")
            Else
                ' Milliseconds are stored alongside seconds. For example, 250 ms becomes 0.25 s.
                AbsThSignalDuration = AbsThSignalDuration_MS / 1000 'convert to s
            End If
            AbsThISI_MS = Convert.ToDouble(AbsThISITextBox.Text)
            If AbsThISI_MS < 1 Or AbsThISI_MS > 2000 Then
                strErrorMessage = "For gap duration between signals, a number >=1 and <2000 is expexted!!"
                AbsThISITextBox.Text = ""
                n = Convert.ToDouble("")
            Else
                AbsThISI = AbsThISI_MS / 1000 'convert to s
            End If
            If MethodDecisonRoleComboBox.Text <> "2AFC/2d1u" And MethodDecisonRoleComboBox.Text <> "2AFC/3d1u" And MethodDecisonRoleComboBox.Text <> "3AFC/2d1u" And MethodDecisonRoleComboBox.Text <> "3AFC/3d1u" Then
                strErrorMessage = "Choose one of the suggested methods/procedures"
                MethodDecisonRoleComboBox.Text = ""
                n = Convert.ToDouble("")
            Else
                ' The combo text has the form "method/rule". For "3AFC/2d1u", Substring(0, 4)
                ' gives "3AFC" (tested by KBD_KeyDown) and Substring(5, 4) gives "2d1u".
                ThMethod = MethodDecisonRoleComboBox.Text.Substring(0, 4)
                ThDecisionRole = MethodDecisonRoleComboBox.Text.Substring(5, 4)
            End If
            If FeedbackComboBox.Text <> "Yes" And FeedbackComboBox.Text <> "No" Then
                strErrorMessage = "Choose one of the suggested options for feedback"
                FeedbackComboBox.Text = ""
                n = Convert.ToDouble("")
            End If
            ' The ramp is limited to 1–50 ms and stored in seconds; for example, 10 ms becomes
            ' 0.01.
            THRamp_MS = Convert.ToDouble(ThRampTextBox.Text)
            If THRamp_MS < 1 Or THRamp_MS > 50 Then
                ThRampTextBox.Text = ""
                strErrorMessage = "Number >=1 and =< 50 ms expected!!"
                n = Convert.ToDouble("")
            Else
                THRamp = THRamp_MS / 1000
            End If
            ThFeedback = FeedbackComboBox.Text
            ' The combo text is compared with the numbers 8, 10 and 12 by implicit conversion.
            ' Text that is not a number throws and ends in the Catch like the other failures. Only
            ' 8, 10 and 12 are accepted, and these correspond to marker heights in THGreenSlider.
            If ThTotalNumberOfTurnpointsComboBox.Text <> 8 And ThTotalNumberOfTurnpointsComboBox.Text <> 10 And ThTotalNumberOfTurnpointsComboBox.Text <> 12 Then
                strErrorMessage = "Number of turnpoints to be determined should be 8, 10 or 12"
                ThTotalNumberOfTurnpointsComboBox.Text = ""
                n = Convert.ToDouble("")
            Else
                ThTotalNofTurnpoints = Convert.ToInt16(ThTotalNumberOfTurnpointsComboBox.Text)
            End If

            ' These copies are made only when every check has passed.
            TH_InitialLevel = InitialLevel
            TH_ToneFrequency = ToneFrequency

        Catch
            ' On failure, the Start button is shown again and Stop is hidden, so the operator can
            ' correct the field and retry.
            MsgBox(strErrorMessage, , "Hearing test")
            StartButton.Visible = True
            StopButton.Visible = False
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Checks the subject name one character at a time. Each character that is not allowed is
    ''' reported in its own message box, but the text is not removed. The last line copies the box
    ''' text into PSYCHOACOUSTICS_Main.Subject in every case.
    ''' </summary>
    Private Sub ThSubjectTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ThSubjectTextBox.MouseLeave
        ThSubjectTextBox.ReadOnly = True


        Dim i As Integer
        Dim n As Integer = 0
        Try

            With ThSubjectTextBox.Text
                For i = 0 To .Length - 1
                    ' Convert.ToInt16 on a Char gives its UTF-16 code. Accepted codes are digits
                    ' 48-57, 65-90, 97-122, space 32 and the listed ranges above 200. A code above
                    ' 32767 overflows Int16 and ends in the Catch, which clears the box.
                    Dim Asciinumber As Int16 = Convert.ToInt16(.Chars(i)) 'validate if subject`s certificates have numbers 0..9, letters A..Z and regional letters
                    ' Allowed codes are 48–57, 65–90, 97–122 and space 32, plus 211, 243, 260–263,
                    ' 280–281, 321–324, 346–347 and 377–380.
                    If (Asciinumber < 48 Or Asciinumber > 57) And (Asciinumber < 65 Or Asciinumber > 90) And (Asciinumber < 97 Or Asciinumber > 122) And (Asciinumber < 280 Or Asciinumber > 281) And (Asciinumber < 260 Or Asciinumber > 263) And (Asciinumber < 321 Or Asciinumber > 324) And (Asciinumber < 377 Or Asciinumber > 380) And (Asciinumber < 321 Or Asciinumber > 324) And (Asciinumber < 346 Or Asciinumber > 347) And (Asciinumber < 243 Or Asciinumber > 243) And (Asciinumber < 211 Or Asciinumber > 211) And Asciinumber <> 32 Then
                        MsgBox(Convert.ToString(.Chars(i)) & "  -  invalid character in the name", , "Hearing test")
                    Else
                        PSYCHOACOUSTICS_Main.Subject = .ToString
                    End If
                Next
            End With
        Catch
            ThSubjectTextBox.Text = ""
        End Try
        PSYCHOACOUSTICS_Main.Subject = ThSubjectTextBox.Text
    End Sub

    Private Sub ThSubjectTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles ThSubjectTextBox.MouseHover
        ThSubjectTextBox.ReadOnly = False
    End Sub
    ''' <summary>
    ''' Goes back to the main window by showing PSYCHOACOUSTICS_Main and hiding this form; the form
    ''' is hidden rather than closed.
    ''' </summary>
    Private Sub MainMenuButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Psychoacoustics.PSYCHOACOUSTICS_Main.Show()
        Me.Hide()
    End Sub


    ''' <summary>
    ''' Fills turnpoints 1..12 with random values and runs the final calculation on them. Rnd()
    ''' returns values in [0, 1), so each entry lies in a 10-wide band above its base; for example,
    ''' entry 6 falls in [40, 50). Index 0 is not written.
    ''' </summary>
    Private Sub GOToTFS1testButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GOToTFS1testButton.Click
        ThTurnpoints(1) = (15 + 10 * Rnd())
        ThTurnpoints(2) = (25 + 10 * Rnd())
        ThTurnpoints(3) = (15 + 10 * Rnd())
        ThTurnpoints(4) = (30 + 10 * Rnd())
        ThTurnpoints(5) = (20 + 10 * Rnd())
        ThTurnpoints(6) = (40 + 10 * Rnd())
        ThTurnpoints(7) = (15 + 10 * Rnd())
        ThTurnpoints(8) = (25 + 10 * Rnd())
        ThTurnpoints(9) = (15 + 10 * Rnd())
        ThTurnpoints(10) = (30 + 10 * Rnd())
        ThTurnpoints(11) = (20 + 10 * Rnd())
        ThTurnpoints(12) = (40 + 10 * Rnd())
        ' ThTurnpointNumber is set to 12 before ThFinalCalculation runs, so the calculation sees
        ' all twelve entries as filled.
        ThTurnpointNumber = 12
        ThFinalCalculation(ThTurnpoints)
    End Sub

#Region "Preparation of the absolute threshold data"
    Private Sub AbsThSignalDurationTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles AbsThSignalDurationTextBox.MouseHover
        AbsThSignalDurationTextBox.ReadOnly = False
    End Sub
    Private Sub AbsThISITextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles AbsThISITextBox.MouseHover
        AbsThISITextBox.ReadOnly = False
    End Sub
    ''' <summary>
    ''' The parsed Double is stored in an Integer, so a fractional entry is rounded before the
    ''' 1–3000 check. Text that does not parse is cleared without a message.
    ''' </summary>
    Private Sub AbsThSignalDurationTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles AbsThSignalDurationTextBox.MouseLeave
        AbsThSignalDurationTextBox.ReadOnly = True
        Dim DurationInt As Integer

        Try
            DurationInt = Convert.ToDouble(AbsThSignalDurationTextBox.Text)
            If DurationInt < 1 Or DurationInt > 3000 Then
                AbsThSignalDurationTextBox.Text = ""
                MsgBox("Number (>=1 and <=3000) expexted!!", , "Hearing test")
            Else
                AbsThSignalDuration_MS = DurationInt
                AbsThSignalDuration = AbsThSignalDuration_MS / 1000
            End If

        Catch
            AbsThSignalDurationTextBox.Text = ""  '21/09/2012: clears the invalid input file
        End Try
    End Sub
    ''' <summary>
    ''' Same pattern as the duration box, with a range of 1–2000 ms. The value is stored in ms and
    ''' in seconds; for example, 500 becomes 0.5.
    ''' </summary>
    Private Sub AbsThISITextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles AbsThISITextBox.MouseLeave
        AbsThISITextBox.ReadOnly = True
        Dim ISIInt As Integer
        Try
            ISIInt = Convert.ToDouble(AbsThISITextBox.Text)
            If ISIInt < 1 Or ISIInt > 2000 Then
                AbsThISITextBox.Text = ""
                MsgBox("Number (>=1 and <=2000) expexted!!", , "Hearing test")
            Else
                AbsThISI_MS = ISIInt
                AbsThISI = AbsThISI_MS / 1000
            End If
        Catch
            AbsThISITextBox.Text = ""  '21/09/2012: clears the invalid input file
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Shows the subject's instructions for the selected method. Indices 0 and 1 get the
    ''' two-interval text, and indices 2 and 3 get the three-interval text. Any other index leaves
    ''' RichTextBox1 unchanged.
    ''' </summary>
    Private Sub MethodDecisonRoleComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MethodDecisonRoleComboBox.SelectedIndexChanged


        If MethodDecisonRoleComboBox.SelectedIndex = 0 Or MethodDecisonRoleComboBox.SelectedIndex = 1 Then

            RichTextBox1.Text = "On each trial, there will be two possible time intervals in which a sound may occur.  The" & vbCrLf & _
            "two intervals will be indicated by lighting up, in succession, the two boxes marked '1' and" & vbCrLf & _
            "'2'. Your task is to decide whether the sound occurred in interval 1 or interval 2, by using" & vbCrLf & _
            "the mouse to 'click' on the corresponding box.  If your response is correct, the box will" & vbCrLf & _
            "flash green briefly.  If your response is wrong, the box will flash red briefly.  After a short" & vbCrLf & _
            "delay, the next trial will start.  The sound will become very hard to hear after a while." & vbCrLf & _
            "Please always make a response, even if you think that you are guessing."
        End If

        If MethodDecisonRoleComboBox.SelectedIndex = 2 Or MethodDecisonRoleComboBox.SelectedIndex = 3 Then

            RichTextBox1.Text = "On each trial, there will be three possible time intervals in which a sound may occur. The" & vbCrLf & _
            "three intervals will be indicated by lighting up, in succession, the three boxes marked '1'," & vbCrLf & _
            "'2' and '3'. Your task is to decide whether the sound occurred in interval 1, interval 2 or " & vbCrLf & _
            "interval 3 using the mouse to 'click' on the corresponding box. If your response is correct," & vbCrLf & _
            "the box will flash green. If your response is wrong, the box will flash red. After a short" & vbCrLf & _
            "delay, the next trial will start.  The sound will become very hard to hear after a while." & vbCrLf & _
            "Please always make a response, even if you think that you are guessing."
        End If


    End Sub

#End Region

End Class
