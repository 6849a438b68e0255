Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.FileIO
Imports System.IO

Partial Public Class BIN_MAIN
    ''' <summary>
    ''' GDI device-capability index values, paired with the GetDeviceCaps declaration below.
    ''' </summary>
    Public Const DESKTOPVERTRES = 117
    Public Const DESKTOPHORZRES = 118
    ''' <summary>
    ''' Every trimmed line of the loaded .in file, kept so that StartButton_Click can read the block
    ''' for each later run of a multi-run file.
    ''' </summary>
    Public Shared SSS() As String
    Public Shared RunNumber As Integer
    Public Shared Bin_Threshold As Double
    Public Shared BIN_Threshold_SD As Double
    Public Shared BIN_Nazwa As String
    Public Shared BIN_Nazwa_Type2 As String
    Public Shared ToneFrequency As Double = 500
    ''' <summary>
    ''' Initialized once from ToneFrequency's starting value of 500; after that the two fields
    ''' change independently, and only the FFF command-line handling copies one into the other.
    ''' </summary>
    Public Shared ToneFrequencyChristian As Double = ToneFrequency
    Public Shared SignalLevelInLeftEar As Double = 50
    Public Shared SignalLevelInRightEar As Double = 50
    Public Shared Subject As String = "Example"
    Public Shared isi_MS As Double = 200      'miliseconds
    ''' <summary>
    ''' Derived once at type initialization (200 / 1000 = 0.2 s). Changing isi_MS later does not
    ''' update isi, so every handler that sets one of them recomputes the other.
    ''' </summary>
    Public Shared isi As Double = isi_MS / 1000.0 'seconds
    Public Shared sig_dur_TFS_LF_MS As Double = 400  'miliseconds
    ''' <summary>
    ''' Same pattern as isi: 400 ms gives 0.4 s at start, and every handler that changes the
    ''' millisecond value recomputes this one.
    ''' </summary>
    Public Shared sig_dur_TFS_LF As Double = sig_dur_TFS_LF_MS / 1000.0 'seconds
    Public Shared Inner_isi As Double = 0.1   'seconds
    Public Shared Ramp_bin As Double = 0.02   'seconds
    ''' <summary>
    ''' Both ramps together, 2 × 0.02 = 0.04 s.
    ''' </summary>
    Public Shared Ramps_bin As Double = 2 * Ramp_bin 'seconds
    Public Shared StartingPhaseShift As Double = 180
    Public Shared TotalNumberOfRuns As Integer = 1
    Public Shared RunsToRun As Integer = 1
    Public Shared MultiRunExperiment As Boolean = False
    Public Shared ExperimentType As Integer = 0
    ''' <summary>
    ''' Each array has 101 elements, indices 0 to 100.
    ''' </summary>
    Public Shared DEV(100) As Double, DEV1(100) As Double
    Public Shared TotalNofTurnpoints As Integer = 8
    ''' <summary>
    ''' The size is fixed when the type initializes, using the value 8 at that moment, which gives 9
    ''' elements (0 to 8). Changing TotalNofTurnpoints later does not resize the array.
    ''' </summary>
    Public Shared Turnpoints(TotalNofTurnpoints) As Double
    Public Shared CorrectResponcesType2 As Integer = 0
    Public Shared TotalTrialNumberType2 As Integer = 40
    Public Shared SuccesfulySaved As Boolean = False
    Public Shared TrialNumber As Integer = 0
    ''' <summary>
    ''' When True, the form runs even if no Psychoacoustics_Main process is found.
    ''' </summary>
    Public Shared calrelin As Boolean = False
    <DllImport("gdi32.dll")> _
    Public Shared Function GetDeviceCaps(ByVal hdc As IntPtr, ByVal nIndex As Integer) As Integer
    End Function
    <DllImport("gdi32.dll")> _
    Public Shared Function SetDeviceCaps(ByVal hdc As IntPtr, ByVal nIndex As Integer) As Integer
    End Function

    ''' <summary>
    ''' The help file is expected next to the executable, and the Help menu item opens it.
    ''' </summary>
    Public TFS_BIN_helpfile As String = My.Application.Info.DirectoryPath & "\TFSLF help.chm"

    Public Shared hdc As IntPtr

    Public Shared sclX As Single 'scaleFactor in x direction
    Public Shared sclY As Single 'scaleFactor in y direction
    Public Shared True_ResX As Single
    Public Shared True_ResY As Single
    Public Shared TrueScreenSize As Size = New Size
    ''' <summary>
    ''' Load applies the decimal-point setting, checks for the required host process, and only then
    ''' fills the boxes from the Shared defaults. Otherwise it shows a message and exits.
    ''' </summary>
    Private Sub BIN_MAIN_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ExtraFunctions.DecimalPointShapeChange()
        DBNameLabel.Text = InitialChoice.DataBaseFileName
        ' GetProcessesByName already filters by name, so any element found sets the flag. An empty
        ' array leaves it False.
        Dim Procesy() As System.Diagnostics.Process
        Procesy = System.Diagnostics.Process.GetProcessesByName("Psychoacoustics_Main")
        Dim i As Integer
        Dim Jest_psycho As Boolean = False
        For i = 0 To Procesy.Length - 1
            ' The form works only when a process named Psychoacoustics_Main is running or calrelin
            ' is set. Otherwise the application exits.
            If Procesy(i).ProcessName = "Psychoacoustics_Main" Then Jest_psycho = True
        Next i
        MyResolution()
        If Jest_psycho Or calrelin Then

            ' POCZ may change DataBaseFileName, so the label is set again after the call.
            InitialChoice.POCZ()
            DBNameLabel.Text = InitialChoice.DataBaseFileName

            ' Every later file operation on this form returns to this directory, so it must be
            ' captured before any load or save.
            InitialChoice.ApplicationRootDirectory = System.IO.Directory.GetCurrentDirectory


            SubjectTextBox.Text = Subject
            ToneFrequencyTextBox.Text = Convert.ToString(ToneFrequency)
            SignalLevelInLeftEarTextBox.Text = Convert.ToString(SignalLevelInLeftEar)
            SignalLevelInRightEarTextBox.Text = Convert.ToString(SignalLevelInRightEar)
            StimulusDurationTextBox.Text = Convert.ToString(sig_dur_TFS_LF_MS)
            ISITextBox.Text = Convert.ToString(isi_MS)
            StartingPhaseShiftTextBox.Text = Convert.ToDouble(StartingPhaseShift)
            ' The FFF argument switches the form to adaptive-frequency mode. It disables practice
            ' and copies the frequency box into both frequency fields. CheckInputData repeats the
            ' same step before each run.
            For Each Komenda2 In My.Application.CommandLineArgs
                If Komenda2.ToUpper = "FFF" Then
                    Me.Text = "TFS LF    Tone frequency is an adaptive parameter"
                    BINPracticingButton.Enabled = False
                    ToneFrequencyChristian = Convert.ToDouble(ToneFrequencyTextBox.Text)
                    ToneFrequency = ToneFrequencyChristian
                End If
            Next
        Else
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
        ' Numerator and denominator come from the same bounds, so for example 1920 / 1920 gives a
        ' scale of 1 on each axis.
        sclX = True_ResX / Screen.PrimaryScreen.Bounds.Width
        sclY = True_ResY / Screen.PrimaryScreen.Bounds.Height
    End Sub

    ''' <summary>
    ''' Validation runs only if the text changed since the last leave. Characters are checked one by
    ''' one, and the first one outside the allowed set clears the box and stops the loop.
    ''' </summary>
    Private Sub SubjectTextBox_MouseLeave(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles SubjectTextBox.MouseLeave
        If SubjectTextBoxTextChanged Then
            Dim ppp As Integer
            ppp = 0
            Try                                  'sprawdzenie, czy w imieniu pacj. nie ma znakow specjalnych
                Dim TypedName As String = SubjectTextBox.Text
                For ppp = 0 To TypedName.Length - 1
                    ' Allowed characters are digits 0–9, ASCII letters, space, and the extra code
                    ' points and ranges listed in this condition. Anything else, such as '-' or
                    ' '_', is rejected.
                    If (Convert.ToInt16(TypedName.Chars(ppp)) < 48 Or Convert.ToInt16(TypedName.Chars(ppp)) > 57) And _
                        (Convert.ToInt16(TypedName.Chars(ppp)) < 65 Or Convert.ToInt16(TypedName.Chars(ppp)) > 90) And _
                        (Convert.ToInt16(TypedName.Chars(ppp)) < 97 Or Convert.ToInt16(TypedName.Chars(ppp)) > 122) And _
                        (Convert.ToInt16(TypedName.Chars(ppp)) < 280 Or Convert.ToInt16(TypedName.Chars(ppp)) > 281) And _
                    (Convert.ToInt16(TypedName.Chars(ppp)) < 260 Or Convert.ToInt16(TypedName.Chars(ppp)) > 263) And _
                     (Convert.ToInt16(TypedName.Chars(ppp)) < 321 Or Convert.ToInt16(TypedName.Chars(ppp)) > 324) And _
                       (Convert.ToInt16(TypedName.Chars(ppp)) < 377 Or Convert.ToInt16(TypedName.Chars(ppp)) > 380) And _
                        (Convert.ToInt16(TypedName.Chars(ppp)) < 321 Or Convert.ToInt16(TypedName.Chars(ppp)) > 324) And _
                         (Convert.ToInt16(TypedName.Chars(ppp)) < 346 Or Convert.ToInt16(TypedName.Chars(ppp)) > 347) And _
                          (Convert.ToInt16(TypedName.Chars(ppp)) < 243 Or Convert.ToInt16(TypedName.Chars(ppp)) > 243) And _
                           (Convert.ToInt16(TypedName.Chars(ppp)) < 211 Or Convert.ToInt16(TypedName.Chars(ppp)) > 211) And _
                        (Convert.ToInt16(TypedName.Chars(ppp)) <> 32) Then
                        ' The message names only the first bad character; with "Ann-2", '-' is
                        ' reported and the box is emptied.
                        MsgBox(TypedName.Chars(ppp) & "  -  invalid character in the name", MsgBoxStyle.OkOnly, "TFS TESTS warning message")
                        SubjectTextBox.Text = ""
                        Exit For
                    Else
                        Subject = TypedName
                    End If
                Next
            Catch
                ' A character above 32767 cannot fit in Int16, and the conversion failure lands
                ' here, which also empties the box.
                SubjectTextBox.Text = ""
            End Try
            ' Subject always ends up equal to the box text, so after a rejection it becomes an
            ' empty string, which CheckInputData reports as an invalid Subject.
            Subject = SubjectTextBox.Text
            Console.WriteLine(Subject)
        End If
        ' The flag is cleared and the box locked whether or not validation ran; hovering unlocks
        ' it again.
        SubjectTextBoxTextChanged = False
        SubjectTextBox.ReadOnly = True


    End Sub

    ''' <summary>
    ''' Set by every TextChanged event and cleared on mouse leave, so leaving without editing skips
    ''' validation.
    ''' </summary>
    Public SubjectTextBoxTextChanged As Boolean = False

    Private Sub SubjectTextBox_TextChanged(ByVal sender As System.Object, _
                                           ByVal e As System.EventArgs) Handles SubjectTextBox.TextChanged
        SubjectTextBoxTextChanged = True
    End Sub

    Private Sub SubjectTextBox_MouseHover(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles SubjectTextBox.MouseHover
        SubjectTextBox.ReadOnly = False
    End Sub
    Private Sub ToneFrequencyTextBox_MouseHover(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles ToneFrequencyTextBox.MouseHover
        ToneFrequencyTextBox.ReadOnly = False
    End Sub

    ''' <summary>
    ''' Accepts 0 to 2000. An out-of-range value writes 0 to the box, and text that is not a number
    ''' writes "0". The field is then always re-read from the box, so "2500" and "abc" both give
    ''' ToneFrequency = 0.
    ''' </summary>
    Private Sub ToneFrequencyTextBox_MouseLeave(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles ToneFrequencyTextBox.MouseLeave
        Try
            Dim ACP As String = ToneFrequencyTextBox.Text()
            If CDbl(ACP) < 0 Or CDbl(ACP) > 2000 Then
                ToneFrequency = 0
                MsgBox("Number (>0 and <2000) expected!!", MsgBoxStyle.OkOnly, "TFS TESTS warning message")
                ToneFrequencyTextBox.Text = Convert.ToString(ToneFrequency)
            Else
                ToneFrequency = CDbl(ACP)
            End If
        Catch
            ToneFrequencyTextBox.Text = "0"
        End Try
        ' Re-reading the box keeps the field and the displayed text equal on every path.
        ToneFrequency = Convert.ToDouble(ToneFrequencyTextBox.Text())

        ToneFrequencyTextBox.ReadOnly = True

    End Sub
    Public ToneFrequencyTextBoxTextChanged As Boolean
    Private Sub ToneFrequencyTextBox_TextChanged(ByVal sender As System.Object, _
                                           ByVal e As System.EventArgs) Handles ToneFrequencyTextBox.TextChanged
        ToneFrequencyTextBoxTextChanged = True
    End Sub

    ''' <summary>
    ''' Set True only when CheckInputData passes, and cleared when saving fails. StartButton_Click
    ''' reads it to decide whether to open the response box.
    ''' </summary>
    Public InputDataChecked As Boolean = False

    ''' <summary>
    ''' Closing through this button also ends any multi-run sequence and hides the run counter.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        MultiRunExperiment = False
        RunNumberTextBox.Visible = False
        Me.Close()
    End Sub

    ''' <summary>
    ''' The allowed range comes from InitialChoice.MinLevelForSine and MaxLevelForSine, shown
    ''' rounded to whole numbers in the message. A rejected or non-numeric entry becomes 0, and the
    ''' field is always re-read from the box.
    ''' </summary>
    Private Sub SignalLevelInLeftEarTextBox_MouseLeave(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles SignalLevelInLeftEarTextBox.MouseLeave
        Dim maxlvl As String = Math.Round(InitialChoice.MaxLevelForSine, 0).ToString()
        Dim minlvl As String = Math.Round(InitialChoice.MinLevelForSine, 0).ToString()

        Try
            Dim intValue As Double = Convert.ToDouble(SignalLevelInLeftEarTextBox.Text)
            If intValue < InitialChoice.MinLevelForSine Or intValue > InitialChoice.MaxLevelForSine Then
                ' The string "0" is converted implicitly to the Double 0.
                SignalLevelInLeftEar = "0"
                MsgBox("Number >" & minlvl & " and <" & maxlvl & " expexted!!", MsgBoxStyle.OkOnly, "TFS1 warning message")
                SignalLevelInLeftEarTextBox.Text = Convert.ToString(SignalLevelInLeftEar)
            Else
                SignalLevelInLeftEar = intValue
            End If
        Catch
            SignalLevelInLeftEarTextBox.Text = "0"
        End Try
        SignalLevelInLeftEar = Convert.ToDouble(SignalLevelInLeftEarTextBox.Text)
        SignalLevelInLeftEarTextBox.ReadOnly = True
    End Sub

    Private Sub SignalLevelInLeftEarTextBox_MouseHover(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles SignalLevelInLeftEarTextBox.MouseHover
        SignalLevelInLeftEarTextBox.ReadOnly = False
    End Sub

    ''' <summary>
    ''' Mirrors the left-ear handler, using the same InitialChoice limits.
    ''' </summary>
    Private Sub SignalLevelInRightEarTextBox_MouseLeave(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles SignalLevelInRightEarTextBox.MouseLeave

        Dim maxlvl As String = Math.Round(InitialChoice.MaxLevelForSine, 0).ToString()
        Dim minlvl As String = Math.Round(InitialChoice.MinLevelForSine, 0).ToString()

        Try
            Dim intValue As Double = Convert.ToDouble(SignalLevelInRightEarTextBox.Text)
            If intValue < InitialChoice.MinLevelForSine Or intValue > InitialChoice.MaxLevelForSine Then
                SignalLevelInRightEar = "0"
                MsgBox("Number >" & minlvl & " and <" & maxlvl & " expexted!!", MsgBoxStyle.OkOnly, "TFS1 warning message")
                SignalLevelInRightEarTextBox.Text = Convert.ToString(SignalLevelInRightEar)
            Else
                SignalLevelInRightEar = intValue
            End If
        Catch
            SignalLevelInRightEarTextBox.Text = "0"
        End Try
        SignalLevelInRightEar = Convert.ToDouble(SignalLevelInRightEarTextBox.Text)
        SignalLevelInRightEarTextBox.ReadOnly = True
    End Sub

    Private Sub SignalLevelInRightEarTextBox_MouseHover(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles SignalLevelInRightEarTextBox.MouseHover
        SignalLevelInRightEarTextBox.ReadOnly = False
    End Sub

    ''' <summary>
    ''' Accepts 50 to 800 ms. A rejected entry sets the box to "0" and leaves sig_dur_TFS_LF_MS as
    ''' it was.
    ''' </summary>
    Private Sub StimulusDurationTextBox_MouseLeave(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles StimulusDurationTextBox.MouseLeave

        Try
            Dim intValue As Double = Convert.ToDouble(StimulusDurationTextBox.Text)
            If intValue < 50 Or intValue > 800 Then
                StimulusDurationTextBox.Text = "0"
                MsgBox("Number (>=50 and =<800) expexted!!", MsgBoxStyle.OkOnly, "TFS TESTS warning message")
            Else
                sig_dur_TFS_LF_MS = intValue
                sig_dur_TFS_LF = sig_dur_TFS_LF_MS / 1000.0
            End If
        Catch
            StimulusDurationTextBox.Text = "0"
        End Try
        ' The seconds value always follows the box text: 400 gives 0.4 s, and a rejected entry
        ' gives 0.
        sig_dur_TFS_LF = Convert.ToDouble(StimulusDurationTextBox.Text) / 1000.0
        StimulusDurationTextBox.ReadOnly = True

    End Sub

    Private Sub StimulusDurationTextBox_MouseHover(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles StimulusDurationTextBox.MouseHover
        StimulusDurationTextBox.ReadOnly = False 'sets the textbox active (enabled)
    End Sub

    ''' <summary>
    ''' Accepts 50 to 600 ms, following the same pattern as the duration box.
    ''' </summary>
    Private Sub ISITextBox_MouseLeave(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles ISITextBox.MouseLeave
        Try
            Dim intValue As Double = Convert.ToDouble(ISITextBox.Text)
            If intValue < 50 Or intValue > 600 Then
                ISITextBox.Text = "0"
                MsgBox("Number (>=50 and =<600) expexted!!", MsgBoxStyle.OkOnly, "TFS TESTS warning message")
            Else
                isi_MS = intValue
                isi = isi_MS / 1000.0
            End If
        Catch
            ISITextBox.Text = "0"
        End Try
        ' 200 in the box gives isi = 0.2 s; a rejected entry gives 0.
        isi = Convert.ToDouble(ISITextBox.Text) / 1000.0
        ISITextBox.ReadOnly = True

    End Sub

    Private Sub ISITextBox_MouseHover(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles ISITextBox.MouseHover
        ISITextBox.ReadOnly = False
    End Sub
    ''' <summary>
    ''' In normal mode the value is a phase shift in degrees, limited to 0–180. In practice mode it
    ''' is a level difference in dB, and half of it added to or subtracted from each ear's level
    ''' must stay 2 dB inside the sine level limits.
    ''' </summary>
    Private Sub StartingPhaseShiftTextBox_MouseLeave(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles StartingPhaseShiftTextBox.MouseLeave
        Try
            Dim InputValue As Double = Convert.ToDouble(StartingPhaseShiftTextBox.Text)
            If Not (InitialChoice.BINPracticingButtonPressed) Then
                If InputValue < 0 Or InputValue > 180 Then
                    StartingPhaseShiftTextBox.Text = "0"
                    MsgBox("Number (>0.0 and <180) expexted!!", MsgBoxStyle.OkOnly, "TFS TESTS warning message")
                Else
                    StartingPhaseShift = InputValue
                End If
            Else
                ' Example: both ears at 50 and input 20 give 60 and 40. With MaxLevelForSine 90
                ' and MinLevelForSine 0, both fit within 88 and 2, so the value is accepted.
                If (InputValue / 2 + SignalLevelInRightEar > InitialChoice.MaxLevelForSine - 2) _
                        Or (InputValue / 2 + SignalLevelInLeftEar > InitialChoice.MaxLevelForSine - 2) _
                        Or ((SignalLevelInRightEar - InputValue / 2) < InitialChoice.MinLevelForSine + 2) _
                        Or ((SignalLevelInLeftEar - InputValue / 2) < InitialChoice.MinLevelForSine + 2) _
                Then
                    MsgBox("Requested level is out of avaliable range!", MsgBoxStyle.OkOnly, "TFS TESTS warning message")
                    StartingPhaseShiftTextBox.Text = "0"
                Else
                    StartingPhaseShift = InputValue
                End If
            End If
        Catch
            StartingPhaseShiftTextBox.Text = "0"
        End Try
        ' The box text is converted implicitly to Double, so the field always matches the box,
        ' including the "0" written on rejection.
        StartingPhaseShift = StartingPhaseShiftTextBox.Text()
        StartingPhaseShiftTextBox.ReadOnly = True
    End Sub

    Private Sub StartingPhaseShiftTextBox_MouseHover(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles StartingPhaseShiftTextBox.MouseHover
        StartingPhaseShiftTextBox.ReadOnly = False
    End Sub

    ''' <summary>
    ''' Reads a .in file chosen from &lt;root&gt;\Input_data and strips the comments from each line.
    ''' It checks that the file ends where the run count says it should, then loads the first run's
    ''' block into the fields and boxes.
    ''' </summary>
    Private Sub LoadINputDataButton_Click(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles LoadINputDataButton.Click
        Dim inputFileDialog As New OpenFileDialog()
        Dim TMP As String = ""
        Dim i As Integer
        Dim j As Integer
        Dim KK As Integer
        System.IO.Directory.SetCurrentDirectory(InitialChoice.ApplicationRootDirectory)
        If Not (System.IO.Directory.Exists("Input_data")) Then
            System.IO.Directory.CreateDirectory("Input_data")
        End If
        System.IO.Directory.SetCurrentDirectory("Input_data")
        inputFileDialog.InitialDirectory = System.IO.Directory.GetCurrentDirectory
        inputFileDialog.Filter = "Input Files|*.in"
        inputFileDialog.Title = "Select an Input File to Load"
        ' Start is enabled before the dialog opens, so it stays enabled if the dialog is
        ' cancelled.
        StartButton.Enabled = True
        Try
            If inputFileDialog.ShowDialog() = DialogResult.OK Then
                RunNumberTextBox.Visible = False
                Dim Flines As String() = IO.File.ReadAllLines(inputFileDialog.FileName)
                ' The working directory is restored right after reading, before any parsing can
                ' fail.
                System.IO.Directory.SetCurrentDirectory(InitialChoice.ApplicationRootDirectory)

                For i = 0 To Flines.Length - 1
                    Dim S1 As String = Flines(i)
                    KK = -1
                    For j = 0 To S1.Length - 1
                        ' A '%' or a tab character (code 9) starts a comment. Everything from it
                        ' onward is dropped, and trailing spaces are trimmed. "500 % Hz" becomes
                        ' "500".
                        If S1(j) = "%" Or Convert.ToInt16(S1(j)) = 9 Then
                            KK = j
                            Exit For
                        End If
                    Next
                    If KK = -1 Then
                        TMP = RTrim(S1)
                    Else
                        TMP = ""
                        For j = 0 To KK - 1
                            TMP = TMP & S1(j)
                        Next j
                        TMP = RTrim(TMP)
                    End If

                    Flines(i) = TMP
                Next i
                ' Stops at the first empty line. If there is none, j ends at Flines.Length and
                ' nothing is cut.
                For j = 0 To Flines.Length - 1
                    If Flines(j) = "" Then Exit For
                Next j
                ' If the very first line is empty, this leaves an empty array, and the check below
                ' then fails into the Catch.
                ReDim Preserve Flines(j - 1)  'remove empty last line from file
                SSS = Flines 'we need this way 0f loading for reading in runs when there is more than 1
                ' The last kept line must equal the line at index 8 × run count. For one run that
                ' is index 8, the "End" written by Save; for three runs it is index 24. A mismatch
                ' rejects the file and disables Start.
                If SSS(SSS.Length - 1) <> SSS(8 * Convert.ToInt16(SSS(0))) Then
                    RunNumberTextBox.Visible = False
                    MultiRunExperiment = False
                    MsgBox("Error reading input file", , )
                    StartButton.Enabled = False
                    Exit Try
                End If
                Subject = SSS(1)
                SubjectTextBox.Text = SSS(1)
                ToneFrequency = Convert.ToDouble(SSS(2))
                ToneFrequencyTextBox.Text = SSS(2)
                SignalLevelInLeftEarTextBox.Text = SSS(3)
                SignalLevelInLeftEar = Convert.ToDouble(SSS(3))
                SignalLevelInRightEarTextBox.Text = SSS(4)
                SignalLevelInRightEar = Convert.ToDouble(SSS(4))
                StimulusDurationTextBox.Text = SSS(5)
                sig_dur_TFS_LF_MS = Convert.ToDouble(SSS(5))
                sig_dur_TFS_LF = sig_dur_TFS_LF_MS / 1000.0
                ISITextBox.Text = SSS(6)
                isi_MS = Convert.ToDouble(SSS(6))
                isi = isi_MS / 1000.0
                StartingPhaseShiftTextBox.Text = SSS(7)
                StartingPhaseShift = Convert.ToDouble(SSS(7))
                TotalNumberOfRuns = Convert.ToInt16(SSS(0))
                If TotalNumberOfRuns > 1 Then
                    RunNumberTextBox.Visible = True
                    SuccesfulySaved = True
                    RunNumberTextBox.Text = CStr(TotalNumberOfRuns) & " runs to go"
                    MultiRunExperiment = True
                    SaveInputDataButton.Enabled = False
                    BINPracticingButton.Enabled = False
                Else
                    MultiRunExperiment = False
                    SaveInputDataButton.Enabled = True
                End If
                ' StartButton_Click adds 1 before reading a block, so run 1 reads from offset 0.
                RunNumber = 0

            End If
        Catch
            RunNumberTextBox.Visible = False
            MultiRunExperiment = False
            SaveInputDataButton.Enabled = True
            MsgBox("Error reading input file", , )
            StartButton.Enabled = False
        End Try
        System.IO.Directory.SetCurrentDirectory(InitialChoice.ApplicationRootDirectory)
    End Sub
    ''' <summary>
    ''' Copies the boxes into the fields and writes a 9-line .in file: run count, subject, six
    ''' values, then "End". Any conversion failure, or the protected Example name, jumps to the
    ''' Catch, which decides which warning to show.
    ''' </summary>
    Private Sub SaveInputDataButton_Click(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles SaveInputDataButton.Click
        Dim ToSave() As String
        Dim DataFileName As String
        Try     'to handle the situation when textboxes for (some) inputt data are empty (not filled by the user)
            ToneFrequency = Convert.ToDouble(ToneFrequencyTextBox.Text)
            SignalLevelInLeftEar = Convert.ToDouble(SignalLevelInLeftEarTextBox.Text)
            SignalLevelInRightEar = Convert.ToDouble(SignalLevelInRightEarTextBox.Text)
            sig_dur_TFS_LF_MS = Convert.ToDouble(StimulusDurationTextBox.Text)
            sig_dur_TFS_LF = sig_dur_TFS_LF_MS / 1000.0
            isi_MS = Convert.ToDouble(ISITextBox.Text)
            isi = isi_MS / 1000.0
            StartingPhaseShift = Convert.ToDouble(StartingPhaseShiftTextBox.Text)
            ' Nine slots, indices 0 to 8, match the loader's single-run layout.
            ReDim ToSave(8)
            System.IO.Directory.SetCurrentDirectory(InitialChoice.ApplicationRootDirectory)
            If InitialChoice.LORRATOChristian = "FrequencyIsAnAdaptive" Then
                If Not (System.IO.Directory.Exists("Adaptive_Frequency_INPUT_data")) Then
                    System.IO.Directory.CreateDirectory("Adaptive_Frequency_INPUT_data")
                End If
                System.IO.Directory.SetCurrentDirectory("Adaptive_Frequency_INPUT_data")
            Else
                If Not (System.IO.Directory.Exists("Input_data")) Then
                    System.IO.Directory.CreateDirectory("Input_data")
                End If
                System.IO.Directory.SetCurrentDirectory("Input_data")
            End If
            ' The file path is <root>\Input_data\<Subject>\<Subject>.in. It is under
            ' Adaptive_Frequency_INPUT_data instead when LORRATOChristian is
            ' "FrequencyIsAnAdaptive". The subject name is used directly as a folder name.
            If Not (System.IO.Directory.Exists(Subject)) Then
                System.IO.Directory.CreateDirectory(Subject)
            End If
            System.IO.Directory.SetCurrentDirectory(Subject)
            ToSave(0) = Convert.ToString(TotalNumberOfRuns)
            ToSave(1) = Convert.ToString(Subject)
            ToSave(2) = Convert.ToString(ToneFrequency)
            ToSave(3) = Convert.ToString(SignalLevelInLeftEar)
            ToSave(4) = Convert.ToString(SignalLevelInRightEar)
            ToSave(5) = Convert.ToString(sig_dur_TFS_LF_MS)
            ToSave(6) = Convert.ToString(isi_MS)
            ToSave(7) = Convert.ToString(StartingPhaseShift)
            ToSave(8) = "End"
            DataFileName = Subject & ".in"
            ' The comparison ignores case, so "EXAMPLE" is also refused.
            If String.Equals(DataFileName, "Example.in", StringComparison.OrdinalIgnoreCase) Then
                MsgBox("File " & DataFileName & " is protected, ReadOnly file." & Chr(13) & "Choose any other name for subject to run experiment.", 4096, "On Top")
                InputDataChecked = False
                ' Converting " " always fails, which sends control to the Catch without writing
                ' the file.
                Dim YYYYY As Double = Convert.ToDouble(" ")
            Else
                System.IO.File.WriteAllLines(DataFileName, ToSave)
            End If
            ' Reached only when no exception occurred, so the protected Example name never gets
            ' here.
            System.IO.File.WriteAllLines(DataFileName, ToSave)
        Catch ex As Exception
            ' Empty boxes take priority over the other warnings. Otherwise a frequency below 35 Hz
            ' or a zero phase shift gets its own message, and the generic "not saved" message
            ' appears only when neither applies and the name is not Example.
            If SubjectTextBox.Text = "" Or ToneFrequencyTextBox.Text = "" Or SignalLevelInRightEarTextBox.Text = "" _
            Or SignalLevelInLeftEarTextBox.Text = "" Or StimulusDurationTextBox.Text = "" Or ISITextBox.Text = "" _
            Or StartingPhaseShiftTextBox.Text = "" Then
                System.IO.Directory.SetCurrentDirectory(InitialChoice.ApplicationRootDirectory)
                MsgBox("Update your input data !", MsgBoxStyle.OkOnly, "TFS TESTS warning message")
            Else
                ' Frequencies below 35 Hz clear the frequency box so it must be re-entered.
                If ToneFrequency < 35 Then
                    System.IO.Directory.SetCurrentDirectory(InitialChoice.ApplicationRootDirectory)
                    MsgBox("Tone frequency should not be lower than 35 Hz.", MsgBoxStyle.OkOnly, "TFS TESTS warning message")
                    ToneFrequencyTextBox.Text = ""
                End If
                If StartingPhaseShift = 0 Then
                    System.IO.Directory.SetCurrentDirectory(InitialChoice.ApplicationRootDirectory)
                    MsgBox("Starting phase shift should be higher than zero!", MsgBoxStyle.OkOnly, "TFS TESTS warning message")
                End If
                If ToneFrequency >= 35 And StartingPhaseShift <> 0 And Not String.Equals(DataFileName, "Example.in", StringComparison.OrdinalIgnoreCase) Then
                    MsgBox("Input data has not been saved." & Chr(13) & ex.Message, MsgBoxStyle.OkOnly, "TFS TESTS warning message")
                End If
            End If
            ' After any failure, InputDataChecked is False, so a Start that triggered this save
            ' stays on this form.
            InputDataChecked = False
            LoadINputDataButton.Visible = True
            SaveInputDataButton.Visible = True
            StartButton.Visible = True
            System.IO.Directory.SetCurrentDirectory(InitialChoice.ApplicationRootDirectory)
        End Try
        System.IO.Directory.SetCurrentDirectory(InitialChoice.ApplicationRootDirectory)
    End Sub
    ''' <summary>
    ''' Start applies the optional delay and practice settings, then sets up the mixer. It loads the
    ''' next run's block if one is pending, validates and saves the parameters, and opens the
    ''' response box.
    ''' </summary>
    Private Sub StartButton_Click(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles StartButton.Click
        ' When CF_Factor is set, Start waits an extra AdditionalDelayForNorratia × 1000 via
        ' InitialChoice.Sleep. It then pumps pending messages so the form can repaint.
        If InitialChoice.CF_Factor Then
            InitialChoice.Sleep(InitialChoice.AdditionalDelayForNorratia * 1000)
            Application.DoEvents()
        End If
        ' Reapplying practice mode resets the starting level difference to 20 dB, overriding any
        ' edit to the box.
        If InitialChoice.BINPracticingButtonPressed Then BINPracticeMode()
        Me.Refresh()
        Dim GetReady As New GetMixerReady
        Dim CanStart As Boolean
        ' On XP or 2000 the result comes from GetMixerReady.SetMixerForExperiment.
        If InitialChoice.OSName = "WINXP" Or InitialChoice.OSName = "WIN2000" Then
            If (InitialChoice.OSName = "WINXP" Or InitialChoice.OSName = "WIN2000") And GetReady.SetMixerForExperiment() Then
                CanStart = True
            Else
                CanStart = False
            End If
        End If
        ' For the listed newer OS names, Win7Mixer prepares the mixer, and the limited volume
        ' restore runs whatever the result. Any other OS name leaves CanStart at its default of
        ' False.
        If InitialChoice.OSName = "WIN7" Or InitialChoice.OSName = "WIN-VISTA" Or InitialChoice.OSName = "WIN8.1" Or _
        InitialChoice.OSName = "WINDOWS 8" Or InitialChoice.OSName = "WINDOWS 10" Or InitialChoice.OSName = "WINDOWS 11" Then
            If (InitialChoice.OSName = "WIN7" Or _
                        InitialChoice.OSName = "WIN-VISTA" Or _
                        InitialChoice.OSName = "WIN8.1" Or _
                        InitialChoice.OSName = "WINDOWS 8" Or _
                        InitialChoice.OSName = "WINDOWS 10" Or _
                        InitialChoice.OSName = "WINDOWS 11") _
                        And Win7Mixer.SetWin7MixerForExperiment() Then
                CanStart = True
            Else
                CanStart = False
            End If
            InitialChoice.RestoreVolumeSettings_LimitedForWin7()
        End If
        If CanStart Then
            ' A new block is read only while SuccesfulySaved is True. It is cleared here, so the
            ' same run is not skipped ahead on the next click until the flag is set True again.
            ' Run 2 of a file reads indices 9 to 15.
            If MultiRunExperiment And SuccesfulySaved Then
                RunNumber += 1
                SuccesfulySaved = False
                RunNumberTextBox.Text = Convert.ToString(RunNumber) & " out of " & Convert.ToString(TotalNumberOfRuns)
                RunNumberTextBox.Refresh()
                Dim q As Integer = 8 * (RunNumber - 1)
                Subject = SSS(q + 1)
                SubjectTextBox.Text = SSS(q + 1)
                ToneFrequency = Convert.ToDouble(SSS(q + 2))
                ToneFrequencyTextBox.Text = SSS(q + 2)
                SignalLevelInLeftEarTextBox.Text = SSS(q + 3)
                SignalLevelInLeftEar = Convert.ToDouble(SSS(q + 3))
                SignalLevelInRightEarTextBox.Text = SSS(q + 4)
                SignalLevelInRightEar = Convert.ToDouble(SSS(q + 4))
                StimulusDurationTextBox.Text = SSS(q + 5)
                ' Duration and ISI update only the seconds fields and the boxes here.
                ' CheckInputData then reads the boxes back into the millisecond fields.
                sig_dur_TFS_LF = Convert.ToDouble(SSS(q + 5)) / 1000.0
                ISITextBox.Text = SSS(q + 6)
                isi = Convert.ToDouble(SSS(q + 6)) / 1000.0
                StartingPhaseShiftTextBox.Text = SSS(q + 7)
                StartingPhaseShift = Convert.ToDouble(SSS(q + 7))
                Me.Refresh()
            End If
            If Not (MultiRunExperiment) Then RunNumber = 1

            ' CheckInputData must run before the save. The save re-reads the boxes and can clear
            ' InputDataChecked, which is tested next.
            Call CheckInputData()
            SaveInputDataButton.PerformClick()
            If InputDataChecked Then
                ' Trial counters are reset before each new response box is created.
                TrialNumber = 0
                CorrectResponcesType2 = 0
                Me.Hide()
                Dim BINResponseBox As New BIN_ResponseBox
                ExtraFunctions.pause(10)
                BINResponseBox.Show()


                Me.Refresh()
            Else
                Me.Show()
            End If
        Else
            ' If the mixer cannot be prepared, no run starts and control returns to the
            ' InitialChoice form.
            Me.Hide()
            InitialChoice.Show()
        End If
    End Sub
    ''' <summary>
    ''' Shows OverTextBox briefly, then hides it again.
    ''' </summary>
    Sub OverLight()
        OverTextBox.Visible = True
        ExtraFunctions.pause(100)
        OverTextBox.Visible = False
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Outside a multi-run sequence, clicking the counter re-enables editing and appends "_1" to
    ''' the subject. "Anna" becomes "Anna_1", and a second click gives "Anna_1_1".
    ''' </summary>
    Private Sub RunNumberTextBox_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles RunNumberTextBox.MouseClick
        If MultiRunExperiment = False Then
            RunNumberTextBox.Visible = False
            SaveInputDataButton.Enabled = True
            SaveInputDataButton.Visible = True
            StartButton.Enabled = True
            LoadINputDataButton.Enabled = True
            Subject = Subject & "_1"
            SubjectTextBox.Text = Subject
        End If
    End Sub

    Private Sub HelpToolStripMenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpToolStripMenuItem4.Click
        Help.ShowHelp(Me, TFS_BIN_helpfile)

    End Sub

    Private Sub AboutToolStripMenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem3.Click
        AboutBox2.Show()
    End Sub


    ''' <summary>
    ''' Each check forces a conversion failure on purpose when its value is out of range. The inner
    ''' Catch records the field name in ErrorMatrix, and NumOfIncorrectEntries (-1 meaning none)
    ''' counts the entries. If any were recorded, one more forced failure reaches the outer Catch,
    ''' which shows them all.
    ''' </summary>
    Sub CheckInputData()

        InputDataChecked = False

        Dim NumOfIncorrectEntries As Integer = -1
        ' There are at most seven checks, so the 11 slots (0 to 10) are never exceeded.
        Dim ErrorMatrix(10) As String

        Try
            Try
                ' Tests the Shared Subject field, not the box; the box is copied into it only
                ' after all checks pass.
                If Subject = "" Then Dim YYYYY As Double = Convert.ToDouble("")
            Catch ex As Exception
                NumOfIncorrectEntries += 1
                ErrorMatrix(NumOfIncorrectEntries) = "Subject"
            End Try
            For Each Komenda2 In My.Application.CommandLineArgs
                If Komenda2.ToUpper = "FFF" Then
                    Me.Text = "TFS LF    Tone frequency is an adaptive parameter"
                    BINPracticingButton.Enabled = False
                    ToneFrequencyChristian = Convert.ToDouble(ToneFrequencyTextBox.Text)
                    ToneFrequency = ToneFrequencyChristian
                End If
            Next
            Try
                If Convert.ToDouble(ToneFrequency) > 2000 Or Convert.ToDouble(ToneFrequency) < 0 Then Dim YYYYY As Double = Convert.ToDouble("")
            Catch ex As Exception
                NumOfIncorrectEntries += 1
                ErrorMatrix(NumOfIncorrectEntries) = "Tone Frequency"
            End Try
            Try
                ' The lower limit here is a fixed -20, while the upper limit is MaxLevelForSine.
                If Convert.ToDouble(SignalLevelInLeftEar) < -20 Or _
                    Convert.ToDouble(SignalLevelInLeftEar) > InitialChoice.MaxLevelForSine Then Dim YYYYY As Double = Convert.ToDouble("")
            Catch ex As Exception
                NumOfIncorrectEntries += 1
                ErrorMatrix(NumOfIncorrectEntries) = "Signal Level in Left Ear"
            End Try
            Try
                If Convert.ToDouble(SignalLevelInRightEar) < -20 Or _
                    Convert.ToDouble(SignalLevelInRightEar) > InitialChoice.MaxLevelForSine Then Dim YYYYY As Double = Convert.ToDouble("")
            Catch ex As Exception
                NumOfIncorrectEntries += 1
                ErrorMatrix(NumOfIncorrectEntries) = "Signal Level in Right Ear"
            End Try


            ' Duration and ISI are checked from the box text, so an empty or non-numeric box is
            ' also reported under that field's name.
            Try
                If Convert.ToDouble(StimulusDurationTextBox.Text) < 50 _
                    Or Convert.ToDouble(StimulusDurationTextBox.Text) > 800 Then Dim YYYYY As Double = Convert.ToDouble("")
            Catch ex As Exception
                NumOfIncorrectEntries += 1
                ErrorMatrix(NumOfIncorrectEntries) = "Stimulus Duration"
            End Try
            Try
                If Convert.ToDouble(ISITextBox.Text) < 50 _
                    Or Convert.ToDouble(ISITextBox.Text) > 600 Then Dim YYYYY As Double = Convert.ToDouble("")
            Catch ex As Exception
                NumOfIncorrectEntries += 1
                ErrorMatrix(NumOfIncorrectEntries) = "Inter-Stimulus Interval"
            End Try
            Try
                If Convert.ToDouble(StartingPhaseShift) < 0 Or _
                    Convert.ToDouble(StartingPhaseShift) > 180 Then _
                    Dim YYYYY As Double = Convert.ToDouble("")
            Catch ex As Exception
                NumOfIncorrectEntries += 1
                ' The same value is labelled as a level difference in practice mode and as a phase
                ' shift otherwise.
                If InitialChoice.BINPracticingButtonPressed Then
                    ErrorMatrix(NumOfIncorrectEntries) = "Starting Level Difference"
                Else
                    ErrorMatrix(NumOfIncorrectEntries) = "Starting Phase Shift"
                End If
            End Try

            If NumOfIncorrectEntries > -1 Then
                Dim YYYYY As Double = Convert.ToDouble("")
            End If

            ' Reached only when every check passed. A box that still fails to convert here reaches
            ' the outer Catch with no recorded errors, so InputDataChecked stays False and no
            ' message is shown.
            Subject = SubjectTextBox.Text
            ToneFrequency = Convert.ToDouble(ToneFrequencyTextBox.Text)
            SignalLevelInLeftEar = Convert.ToDouble(SignalLevelInLeftEarTextBox.Text)
            SignalLevelInRightEar = Convert.ToDouble(SignalLevelInRightEarTextBox.Text)
            sig_dur_TFS_LF_MS = Convert.ToDouble(StimulusDurationTextBox.Text)
            sig_dur_TFS_LF = sig_dur_TFS_LF_MS / 1000.0
            isi_MS = Convert.ToDouble(ISITextBox.Text)
            isi = isi_MS / 1000.0
            StartingPhaseShift = Convert.ToDouble(StartingPhaseShift)
            InputDataChecked = True

        Catch ex As Exception

            InputDataChecked = False
            Dim ShowError As String = ""
            ' One error gives a single sentence. Several errors give a header followed by one
            ' field name per line, for example "Tone Frequency" and "Stimulus Duration" on
            ' separate lines.
            If NumOfIncorrectEntries > -1 Then
                If NumOfIncorrectEntries = 0 Then
                    ShowError = "Input data in the  <" & ErrorMatrix(0) & ">  field is incorrect."
                Else
                    Dim i As Integer
                    For i = 0 To NumOfIncorrectEntries
                        ShowError = ShowError & ErrorMatrix(i) & Chr(13) & Chr(10)
                    Next i
                    ShowError = "Input data in the following fields are incorrect:" & Chr(13) & Chr(10) & ShowError
                End If
                MsgBox(ShowError, , "TFS TESTS  warning message")
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Toggles practice mode, and the matching helper swaps the labels, the enabled buttons and the
    ''' default starting value.
    ''' </summary>
    Private Sub BINPracticingButton_Click(sender As Object, e As EventArgs) Handles BINPracticingButton.Click
        InitialChoice.BINPracticingButtonPressed = Not InitialChoice.BINPracticingButtonPressed
        If InitialChoice.BINPracticingButtonPressed Then BINPracticeMode()
        If Not InitialChoice.BINPracticingButtonPressed Then BINNonPracticeMode()
    End Sub
    ''' <summary>
    ''' In practice mode the last parameter becomes a starting level difference of 20 dB. Loading,
    ''' saving and the close button are disabled.
    ''' </summary>
    Sub BINPracticeMode()
        BINPracticingButton.Text = "Stop practicing"
        Button1.Enabled = False
        LoadINputDataButton.Enabled = False
        SaveInputDataButton.Enabled = False
        StartingFrequencyDeviationLabel.Location = New System.Drawing.Point(33, 316)
        StartingFrequencyDeviationLabel.Text = "Starting Level Difference:"
        HzLabel4.Text = "dB"
        StartingPhaseShift = 20
        StartingPhaseShiftTextBox.Text = StartingPhaseShift.ToString
    End Sub
    ''' <summary>
    ''' Restores normal mode with a 180-degree starting phase shift and re-enables the buttons that
    ''' practice mode disabled.
    ''' </summary>
    Sub BINNonPracticeMode()
        BINPracticingButton.Text = "Practice using sinewave"
        Button1.Enabled = True
        LoadINputDataButton.Enabled = True
        SaveInputDataButton.Enabled = True
        StartingFrequencyDeviationLabel.Location = New System.Drawing.Point(75, 316)
        StartingFrequencyDeviationLabel.Text = "Starting Phase Shift:"
        HzLabel4.Text = "Deg"
        StartingPhaseShift = 180
        StartingPhaseShiftTextBox.Text = StartingPhaseShift.ToString
    End Sub
End Class
