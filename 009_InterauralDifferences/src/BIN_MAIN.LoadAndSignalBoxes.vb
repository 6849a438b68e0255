' Holds the shared measurement settings of the interaural-difference form and handles its load
' step and the edit boxes that change those settings. On load the form checks that a
' Psychoacoustics_Main process is running, or that calrelin is set. It then initialises
' InitialChoiceIA, copies the shared defaults into the text boxes and sets the labels to English
' or Polish. Each edit box follows the same cycle: hovering makes it writable and shows help, and
' leaving parses and range-checks the text, writes the shared field and locks the box again. The
' handlers that edit a duration keep its seconds and millisecond copies in step.
Partial Public Class BIN_MAIN
    Inherits System.Windows.Forms.Form

    'general measurement setting for beep
    Public Shared SmallStep As Double = 1.25 'dB 
    Public Shared RiseDecayTime As Double = 20.0 'msec

    Public Shared ToneFrequency As Double = 500
    Public Shared SignalLevelInLeftEar As Double = 50
    Public Shared SignalLevelInRightEar As Double = 50

    Public Shared Subject As String = ""
    Public Shared isi As Double = 0.2
    ''' <summary>
    ''' Shared initialisers run in declaration order, so this reads isi as 0.2 and starts at 200 ms;
    ''' moving it above isi would leave it 0. The ISI handler below rewrites both fields together.
    ''' </summary>
    Public Shared isi_MS As Double = 1000.0 * isi

    Public Shared sig_dur_TFS_LF As Double = 0.4         'duration of the stimulus
    ''' <summary>
    ''' Starts at 0.4 s × 1000 = 400 ms; the duration handler writes this field and sig_dur_TFS_LF
    ''' together on each change.
    ''' </summary>
    Public Shared sig_dur_TFS_LF_MS As Double = sig_dur_TFS_LF * 1000.0   'duration of the stimulus

    Public Shared Inner_isi As Double = 0.1
    ''' <summary>
    ''' Derived once at startup as 0.1 × 1000 = 100 ms; nothing in this file recomputes it if
    ''' Inner_isi changes.
    ''' </summary>
    Public Shared Inner_isi_MS As Double = Inner_isi * 1000.0  'msec

    Public Shared Ramp_bin As Double = 0.05
    ''' <summary>
    ''' Twice the single ramp, 2 × 0.05 = 0.1, computed once at startup from Ramp_bin.
    ''' </summary>
    Public Shared Ramps_bin As Double = 2 * Ramp_bin

    Public Shared StartingPhaseShift As Double = 3.0 'degree starting phase angle for IPD experimental rutine


    Public Shared TotalNumberOfRuns As Integer = 1
    Public Shared RunsToRun As Integer = 1
    Public Shared MultiRunExperiment As Boolean = False

    Public Shared ExperimentType As Integer = 0

    ''' <summary>
    ''' Upper bound 100, so each of these arrays holds 101 values, indices 0 to 100.
    ''' </summary>
    Public Shared DEV(100) As Double
    Public Shared DEV1(100) As Double
    ''' <summary>
    ''' Sized with the shared constant TotalNumberOfTurnpoints as its upper bound, so it has one
    ''' more element than that count.
    ''' </summary>
    Public Shared Turnpoints(TotalNumberOfTurnpoints) As Double

    Public Shared CorrectResponcesType2 As Integer = 0
    Public Shared TotalTrialNumberType2 As Integer = 40


    Public Shared SuccesfulySaved As Boolean = False
    Public Shared TrialNumber As Integer = 0

    ''' <summary>
    ''' Upper bound 6, so seven elements.
    ''' </summary>
    Public Shared RES(6) As Double
    Public Shared Msg As String = "ILD&ITD: warning message"
    ''' <summary>
    ''' Set by every TextChanged of the subject box, including the assignment made in the load
    ''' handler, and cleared when the pointer leaves the box; it decides whether the name is
    ''' validated.
    ''' </summary>
    Public Shared SubjectTextBoxTextChanged As Boolean = False
    Public Shared InputDataChecked As Boolean = False

    Public Shared BandwidthIA As Double = 100.0
    ''' <summary>
    ''' When true, the load handler fills the form even without a Psychoacoustics_Main process
    ''' running.
    ''' </summary>
    Public Shared calrelin As Boolean = False
    Public Shared TrueScreenSize As New Size

    ''' <summary>
    ''' The form is filled only when the parent suite process is running or calrelin is set.
    ''' Otherwise the program exits.
    ''' </summary>
    Private Sub BIN_MAIN_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim liczba As Integer
        ' Returns every running process with that name; an empty array leaves psycho False.
        Dim process_array As Process() = System.Diagnostics.Process.GetProcessesByName("Psychoacoustics_Main")
        Dim psycho As Boolean = False

        ' ProcessName carries no ".exe" extension, so the bare process name is compared. The loop
        ' checks every such process and does not stop at the first match.
        For liczba = 0 To process_array.Length - 1 'test if Psychoacoustics_Main is running
            If process_array(liczba).ProcessName = "Psychoacoustics_Main" Then psycho = True
        Next

        If (psycho = True) Or (calrelin = True) Then ' only when psychoacoustics was executed

            ' Called before any InitialChoiceIA setting below is read, such as language, and
            ' before the edit handlers use SamplingRate and the level limits.
            InitialChoiceIA.POCZ()

            MainChoiceComboBox.SelectedIndex = 0
            SignalTypeIAComboBox.SelectedIndex = 0

            ' This is the working directory of the process, which need not be the folder of the
            ' executable.
            InitialChoiceIA.ApplicationRootDirectory = System.IO.Directory.GetCurrentDirectory()  'define the current directory

            ' Setting Text raises TextChanged, so SubjectTextBoxTextChanged becomes True and the
            ' first MouseLeave validates the default name even if nothing was typed.
            SubjectTextBox.Text = Subject

            ToneFrequencyTextBox.Text = Convert.ToString(ToneFrequency)
            BandwidthIATextBox.Text = Convert.ToString(BandwidthIA)

            SignalLevelInLeftEarTextBox.Text = Convert.ToString(SignalLevelInLeftEar)
            SignalLevelInRightEarTextBox.Text = Convert.ToString(SignalLevelInRightEar)

            StimulusDurationTextBox.Text = Convert.ToString(sig_dur_TFS_LF_MS)
            ISITextBox.Text = Convert.ToString(isi_MS)

            StartingTimeShiftTextBox.Text = Convert.ToDouble(StartingPhaseShift)

            ' Any language code other than "PLK" falls back to English; each label below is set
            ' the same way.
            If InitialChoiceIA.language <> "PLK" Then
                SubjectLabel.Text = "Subject:"
            Else
                SubjectLabel.Text = "Słuchacz:"
            End If

            If InitialChoiceIA.language <> "PLK" Then
                SignalTypeIALabel.Text = "Signal type:"
            Else
                SignalTypeIALabel.Text = "Rodzaj sygnału:"
            End If

            If InitialChoiceIA.language <> "PLK" Then
                FundamentalFrequencyLabel.Text = "Frequency:"
            Else
                FundamentalFrequencyLabel.Text = "Częstotliwość:"
            End If

            If InitialChoiceIA.language <> "PLK" Then
                SignalLevelLabel.Text = "Mean signal level:"
            Else
                SignalLevelLabel.Text = "Średni poziom sygnału:"
            End If

            If InitialChoiceIA.language <> "PLK" Then
                Label1.Text = "Signal level in right ear:"
            Else
                Label1.Text = "Poziom sygnału w prawym uchu:"
            End If

            If InitialChoiceIA.language <> "PLK" Then
                StimulusDurationLabel.Text = "Stimulus duration:"
            Else
                StimulusDurationLabel.Text = "Czas trwania sygnału:"
            End If

            If InitialChoiceIA.language <> "PLK" Then
                ISILabel.Text = "Inter-stimulus interval:"
            Else
                ISILabel.Text = "Czas trwania przerwy:"
            End If

            If InitialChoiceIA.language <> "PLK" Then
                StartingDifferenceLabel.Text = "Starting ILD:"
            Else
                StartingDifferenceLabel.Text = "Poczatkowa różnica poziomów:"
            End If

            ' Runs last, and only on the path where the form stays open.
            MyResolution()

        Else
            ' The message box blocks until dismissed; Application.Exit then closes the form
            ' without filling it.
            MsgBox("Run PSYCHOACOUSTICS first")
            Application.Exit()
        End If
    End Sub
    ''' <summary>
    ''' Screen scale factors for the plot's JPEG copy: the true resolution is the primary screen's
    ''' bounds (no gdi32 GetDeviceCaps), as seen by the program.
    ''' </summary>
    Sub MyResolution()
        TrueScreenSize = Screen.PrimaryScreen.Bounds.Size
        True_ResX = TrueScreenSize.Width
        True_ResY = TrueScreenSize.Height
        ' Both numerator and denominator come from the primary screen's bounds, so on a 1920 ×
        ' 1080 screen sclX and sclY each come out as 1.
        sclX = True_ResX / Screen.PrimaryScreen.Bounds.Width
        sclY = True_ResY / Screen.PrimaryScreen.Bounds.Height
    End Sub

    Private Sub SubjectTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SubjectTextBox.MouseLeave

        ' Only a name edited since the last leave is checked; otherwise the box is just locked
        ' again.
        If SubjectTextBoxTextChanged = True Then

            Dim icount As Integer = 0
            Dim JJ As Integer
            Dim testTextTrans As String
            Try
                testTextTrans = SubjectTextBox.Text

                ' Each character is tested by its UTF-16 code. Digits 48–57, ASCII letters 65–90
                ' and 97–122, and space 32 are accepted. So are the Polish letters in 260–263,
                ' 280–281, 321–324, 346–347 and 377–380, plus 211 and 243.
                For JJ = 0 To testTextTrans.Length - 1
                    If (Convert.ToInt16(testTextTrans.Chars(JJ)) < 48 Or Convert.ToInt16(testTextTrans.Chars(JJ)) > 57) And
                    (Convert.ToInt16(testTextTrans.Chars(JJ)) < 65 Or Convert.ToInt16(testTextTrans.Chars(JJ)) > 90) And
                    (Convert.ToInt16(testTextTrans.Chars(JJ)) < 97 Or Convert.ToInt16(testTextTrans.Chars(JJ)) > 122) And
                    (Convert.ToInt16(testTextTrans.Chars(JJ)) < 280 Or Convert.ToInt16(testTextTrans.Chars(JJ)) > 281) And
                    (Convert.ToInt16(testTextTrans.Chars(JJ)) < 260 Or Convert.ToInt16(testTextTrans.Chars(JJ)) > 263) And
                    (Convert.ToInt16(testTextTrans.Chars(JJ)) < 321 Or Convert.ToInt16(testTextTrans.Chars(JJ)) > 324) And
                    (Convert.ToInt16(testTextTrans.Chars(JJ)) < 377 Or Convert.ToInt16(testTextTrans.Chars(JJ)) > 380) And
                    (Convert.ToInt16(testTextTrans.Chars(JJ)) < 321 Or Convert.ToInt16(testTextTrans.Chars(JJ)) > 324) And
                    (Convert.ToInt16(testTextTrans.Chars(JJ)) < 346 Or Convert.ToInt16(testTextTrans.Chars(JJ)) > 347) And
                    (Convert.ToInt16(testTextTrans.Chars(JJ)) < 243 Or Convert.ToInt16(testTextTrans.Chars(JJ)) > 243) And
                    (Convert.ToInt16(testTextTrans.Chars(JJ)) < 211 Or Convert.ToInt16(testTextTrans.Chars(JJ)) > 211) And
                    (Convert.ToInt16(testTextTrans.Chars(JJ)) <> 32) Then
                        ' The loop keeps scanning the copy in testTextTrans, so a name with three
                        ' bad characters raises three message boxes, and the cleared box leaves
                        ' Subject empty at the assignment below.
                        MsgBox(testTextTrans.Chars(JJ) & "  -  invalid character in the name", MsgBoxStyle.OkOnly, Msg)
                        SubjectTextBox.Text = ""
                    Else
                        Subject = testTextTrans
                    End If
                Next JJ

            Catch
                ' Convert.ToInt16 throws OverflowException for a character code above 32767; the
                ' name is then discarded.
                SubjectTextBox.Text = ""
            End Try

            ' Whatever the loop assigned, Subject ends as the box text: the typed name when every
            ' character passed, an empty string otherwise.
            Subject = SubjectTextBox.Text

            Console.WriteLine(Subject)

        End If
        ' Reset after validation, because clearing the box above raised TextChanged and set the
        ' flag again.
        SubjectTextBoxTextChanged = False
        SubjectTextBox.ReadOnly = True
        HelpLabel.Text = ""
    End Sub

    Private Sub SubjectTextBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SubjectTextBox.TextChanged
        SubjectTextBoxTextChanged = True
    End Sub

    Private Sub SubjectTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles SubjectTextBox.MouseHover

        ' Each box is writable only between hover and leave; the matching leave handler sets
        ' ReadOnly back.
        SubjectTextBox.ReadOnly = False
        HelpLabel.Text = "Enter subject name or  his/her initials." & vbNewLine & "Based on the subject's name/initials, input " & vbNewLine & "and output files will be created and updated. " & vbNewLine & "Therefore do not use symbols like \? /.,<> etc."

    End Sub

    Private Sub ToneFrequencyTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToneFrequencyTextBox.MouseHover
        ToneFrequencyTextBox.ReadOnly = False
        ' Index 0 shows tone help, index 1 noise-band help, and index 2 an empty help line.
        If SignalTypeIAComboBox.SelectedIndex = 0 Then HelpLabel.Text = "Enter the signal frequency in Hz " & vbNewLine & "(between 20 and 20000 Hz)"
        If SignalTypeIAComboBox.SelectedIndex = 2 Then HelpLabel.Text = ""
        If SignalTypeIAComboBox.SelectedIndex = 1 Then HelpLabel.Text = "Enter the centre frequency of the noise band " & vbNewLine & "in Hz (between 20 and 20000 Hz)."
    End Sub

    Private Sub ToneFrequencyTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToneFrequencyTextBox.MouseLeave
        Try
            Dim testText As String = ToneFrequencyTextBox.Text
            ' The upper limit stays 20 Hz below half the sampling rate; with a SamplingRate of
            ' 44100 it is 22030 Hz. Text that is not a number throws here and lands in the Catch.
            If CDbl(testText) < 20.0 Or CDbl(testText) > (InitialChoiceIA.SamplingRate / 2 - 20.0) Then
                ToneFrequency = 0.0
                MsgBox("Number (>20 and <" & Convert.ToString(InitialChoiceIA.SamplingRate / 2 - 20.0) & "( expected!!", MsgBoxStyle.OkOnly, Msg)
                ToneFrequencyTextBox.Text = Convert.ToString(ToneFrequency)
            Else
                ToneFrequency = CDbl(testText)
            End If

        Catch
            ToneFrequencyTextBox.Text = "0"
        End Try
        ' Re-read from the box so every path agrees: a valid entry gives the typed value, an
        ' out-of-range or unparsable one gives 0.
        ToneFrequency = Convert.ToDouble(ToneFrequencyTextBox.Text)

        ToneFrequencyTextBox.ReadOnly = True
        HelpLabel.Text = ""
    End Sub

    Private Sub ToneFrequencyTextBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToneFrequencyTextBox.TextChanged
        ' The MouseLeave handler above validates on every leave without checking this flag.
        ToneFrequencyTextBoxTextChanged = True
        If SignalTypeIAComboBox.SelectedIndex = 0 Then HelpLabel.Text = "A number higher than 20 and lees than " & Convert.ToString(InitialChoiceIA.SamplingRate / 2 - 200.0) & vbNewLine & "should be chosen. "
        If SignalTypeIAComboBox.SelectedIndex = 1 Then HelpLabel.Text = "Remember about bandwidth you have chosen or you will choose"
        HelpLabel.Text = ""
    End Sub

    Private Sub SignalLevelInLeftEarTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SignalLevelInLeftEarTextBox.MouseLeave

        ' Limits are rounded to whole dB only for the message. The comparison below uses the
        ' unrounded values, so with a MaxLevelForSine of 100.4 the check allows up to 90.4 while
        ' the text says 90.
        Dim MaxSigLevel As String = Math.Round(InitialChoiceIA.MaxLevelForSine - 10.0, 0).ToString
        Dim MinSigLevel As String = Math.Round(InitialChoiceIA.MinLevelForSine, 0).ToString

        Dim testNumb As Double
        Try
            testNumb = Convert.ToDouble(SignalLevelInLeftEarTextBox.Text)
            If testNumb < InitialChoiceIA.MinLevelForSine Or testNumb > InitialChoiceIA.MaxLevelForSine - 10.0 Then
                ' The string "0" is converted to the Double 0 on assignment, so a rejected level
                ' becomes 0.
                SignalLevelInLeftEar = "0"
                MsgBox("Number >" & MinSigLevel & " and <" & MaxSigLevel & " expexted!!", MsgBoxStyle.OkOnly, Msg)
                SignalLevelInLeftEarTextBox.Text = Convert.ToString(SignalLevelInLeftEar)
            Else
                SignalLevelInLeftEar = testNumb
            End If
        Catch
            SignalLevelInLeftEarTextBox.Text = "0"
        End Try
        ' Sits outside the Try because the box now holds either an already parsed number or "0",
        ' so this parse cannot fail on those paths.
        SignalLevelInLeftEar = Convert.ToDouble(SignalLevelInLeftEarTextBox.Text)
        SignalLevelInLeftEarTextBox.ReadOnly = True
        HelpLabel.Text = ""
    End Sub

    Private Sub SignalLevelInLeftEarTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles SignalLevelInLeftEarTextBox.MouseHover
        SignalLevelInLeftEarTextBox.ReadOnly = False
        HelpLabel.Text = "Enter the mean level of the signal."
    End Sub
    Private Sub SignalLevelInRightEarTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SignalLevelInRightEarTextBox.MouseLeave

        Dim MaxSigLevel As String = Math.Round(InitialChoiceIA.MaxLevelForSine - 10.0, 0).ToString
        Dim MinSigLevel As String = Math.Round(InitialChoiceIA.MinLevelForSine, 0).ToString

        Dim testNumb As Double
        Try
            testNumb = Convert.ToDouble(SignalLevelInRightEarTextBox.Text)
            ' Uses the same limits as the left ear, checked independently, so the two levels may
            ' differ by any amount within the range.
            If testNumb < InitialChoiceIA.MinLevelForSine Or testNumb > InitialChoiceIA.MaxLevelForSine - 10.0 Then
                SignalLevelInRightEar = "0"
                MsgBox("Number >" & MinSigLevel & " and <" & MaxSigLevel & " expexted!!", MsgBoxStyle.OkOnly, Msg)
                SignalLevelInRightEarTextBox.Text = Convert.ToString(SignalLevelInRightEar)
            Else
                SignalLevelInRightEar = testNumb
            End If
        Catch
            SignalLevelInRightEarTextBox.Text = "0"
        End Try
        SignalLevelInRightEar = Convert.ToDouble(SignalLevelInRightEarTextBox.Text)
        SignalLevelInRightEarTextBox.ReadOnly = True
        HelpLabel.Text = ""
    End Sub

    Private Sub SignalLevelInRightEarTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles SignalLevelInRightEarTextBox.MouseHover
        SignalLevelInRightEarTextBox.ReadOnly = False
        HelpLabel.Text = "Enter the level of the right ear signal."
    End Sub
    Private Sub StimulusDurationTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles StimulusDurationTextBox.MouseLeave
        Dim testNumb As Double
        Try
            testNumb = Convert.ToDouble(StimulusDurationTextBox.Text)
            ' The range is in milliseconds and inclusive at both ends: 10 and 5000 pass, 9.9 gives
            ' 0.
            If testNumb < 10.0 Or testNumb > 5000.0 Then
                StimulusDurationTextBox.Text = "0"
                MsgBox("Number (>=10 and =<5000) expexted!!", MsgBoxStyle.OkOnly, Msg)
            Else
                sig_dur_TFS_LF_MS = testNumb
                sig_dur_TFS_LF = sig_dur_TFS_LF_MS / 1000.0
            End If
        Catch
            StimulusDurationTextBox.Text = "0"

        End Try
        ' Runs on every path: an accepted 400 gives 400 ms and 0.4 s, while a rejected entry
        ' leaves both fields at 0 rather than the earlier value.
        sig_dur_TFS_LF_MS = Convert.ToDouble(StimulusDurationTextBox.Text)
        sig_dur_TFS_LF = sig_dur_TFS_LF_MS / 1000.0
        StimulusDurationTextBox.ReadOnly = True
        HelpLabel.Text = ""
    End Sub
    Private Sub StimulusDurationTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles StimulusDurationTextBox.MouseHover
        StimulusDurationTextBox.ReadOnly = False
        HelpLabel.Text = "Enter the duration of each stimulus in ms." & vbNewLine & "This duration includes the Rise/decay time"
    End Sub

    Private Sub ISITextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ISITextBox.MouseLeave
        Dim testNumb As Double
        Try
            testNumb = Convert.ToDouble(ISITextBox.Text)
            ' Accepts 100 to 2000 ms inclusive, matching the bounds in the message text.
            If testNumb < 100.0 Or testNumb > 2000.0 Then
                ISITextBox.Text = "0"
                MsgBox("Number (>=100 and =<2000) expexted!!", MsgBoxStyle.OkOnly, Msg)
            Else
                isi_MS = testNumb
                isi = isi_MS / 1000.0
            End If
        Catch
            ISITextBox.Text = "0"
        End Try
        ' As with the duration, a rejected ISI sets isi_MS and isi to 0; an accepted 250 gives 250
        ' ms and 0.25 s.
        isi_MS = Convert.ToDouble(ISITextBox.Text)
        isi = isi_MS / 1000.0
        ISITextBox.ReadOnly = True
        HelpLabel.Text = ""
    End Sub

End Class
