' Handles the parameter boxes of the TFS1 form, along with helpers for step size, noise samples
' and display. Each box is edited in the same cycle: hovering clears ReadOnly, TextChanged sets
' that box's changed flag, and MouseLeave checks the text against a range, copies the accepted
' value into shared fields, derives dependent values, then clears the flag and sets ReadOnly
' again. Several leave handlers act only when their flag is set, while the duration, ISI,
' deviation and component-count handlers run on every leave. Fundamental frequency, component
' count and centre frequency are linked: leaving the fundamental or count box recomputes the
' centre frequency, and leaving the centre box decides which warning labels show. ReadNoiseFile
' decodes a 16-bit resource into samples, and GetPlayedNoise cuts a random stretch from the shared
' Noise array, sized from the ISI and duration fields.
Partial Public Class TFS1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Picks StepStep from TurnpointNumber. Below 1 it is SmallStep cubed, from 1 up to but not
    ''' including 2 it is BigStep, and from 2 on it is SmallStep. For example, SmallStep 2 gives 8
    ''' before the first turnpoint.
    ''' </summary>
    Public Sub TurnpointSetting()

        If TurnpointNumber < 1 Then
            StepStep = SmallStep * SmallStep * SmallStep
        ElseIf TurnpointNumber >= 1 And TurnpointNumber < 2 Then
            StepStep = BigStep
        Else
            StepStep = SmallStep
        End If
    End Sub

    Public Sub makeGraph(ByVal Turnpoints() As Double, ByVal DEV() As Double, ByVal DEV1() As Double)

    End Sub


    ''' <summary>
    ''' Only shows the warning text. It checks no value itself.
    ''' </summary>
    Sub calrelin_mess2()
        MsgBox("Integer number (>0) expexted!!", 0, "TFS1 warning message")
    End Sub

    ''' <summary>
    ''' The segment length is SamplingRate times (2 * sig_dur_total + isi + 0.6), truncated by Int.
    ''' For example, 44100 * (0.8 + 0.5 + 0.6) gives 83790 samples.
    ''' </summary>
    Private Function GetPlayedNoise() As Double()

        Dim GetPlayedNoiseLength As Integer = Int(SamplingRate * (2 * Convert.ToDouble(sig_dur_total) + isi + 0.6))
        Dim NoisePlayed(GetPlayedNoiseLength) As Double
        Dim GetPlayedNoiseStart As Integer
        ' Rnd is in [0, 1), so the start falls between 0 and NumberOfNoiseSamples - length - 100.
        ' The highest index read, start + length, therefore stays below NumberOfNoiseSamples -
        ' 100. Noise must hold at least length + 100 samples, or the start goes negative.
        GetPlayedNoiseStart = Int(Rnd() * (NumberOfNoiseSamples - GetPlayedNoiseLength - 100))
        For i = 1 To GetPlayedNoiseLength
            NoisePlayed(i) = Noise(GetPlayedNoiseStart + i)
        Next i
        Return NoisePlayed
    End Function

    ''' <summary>
    ''' Each character goes through two Convert.ToByte calls. The first throws for codes above 255,
    ''' and the second throws when code - 65 is negative. So a digit, a space or any code below 65
    ''' stops the loop with the message: for "Ann1", the '1' (49) gives -16. The string is returned
    ''' unchanged either way.
    ''' </summary>
    Function SubChk(ByVal XXX As String) As String

        Dim i As Integer
        Dim Y As Byte
        Dim ex As Exception
        For i = 1 To Len(XXX)
            Try
                Y = Convert.ToByte(Convert.ToByte(XXX.Chars(i - 1)) - 65)
            Catch ex
                MsgBox("Update Subject", 0, "TFS1 warning message")
                Exit For
            End Try
        Next i
        Return XXX
    End Function
    ''' <summary>
    ''' NoiseSample has indices 0 to NumberOfNoiseSamples. The resource must therefore hold no more
    ''' than 2 * (NumberOfNoiseSamples + 1) bytes after the 44-byte header, or the decode loop
    ''' writes past the array.
    ''' </summary>
    Public Function ReadNoiseFile(ByVal NoiseType As String) As Double()
        Dim MinimDoubled, amplitudeOdd As Double
        Dim NoiseSampleOrdinal, i As Integer
        Dim NoiseFile(2 * NumberOfNoiseSamples + 44) As Byte
        Dim NoiseSample(NumberOfNoiseSamples) As Double
        If NoiseType <> "NONE" Then
            If (NoiseType = "TEN_SPL") Then
                ' Assigning the resource replaces the preallocated buffer, so the loop below runs
                ' over the resource's own length. A NoiseType other than "NONE" or "TEN_SPL"
                ' decodes the zero-filled buffer and leaves NoiseConstant as it was.
                NoiseFile = My.Resources.Resource1.TEN_SPL
                NoiseConstant = -15.9
            End If
            ' The first 44 bytes are skipped as a header. Each sample is two bytes, low byte
            ' first. A high byte of 128 or above counts as negative: bytes 16 and 255 give -1*256+16 =
            ' -240.
            For i = 44 To NoiseFile.Length - 1 Step 2
                ' The byte offset maps to a sample index: offset 44 gives sample 0 and offset 46
                ' gives sample 1. The difference is always even, so the division is exact.
                NoiseSampleOrdinal = ((i - 44) / 2)
                If (NoiseFile(i + 1) >= 128) Then amplitudeOdd = (256 - NoiseFile(i + 1)) * -1 Else amplitudeOdd = NoiseFile(i + 1)
                NoiseSample(NoiseSampleOrdinal) = (256 * amplitudeOdd) + NoiseFile(i)
            Next i
        Else
            For i = 44 To (NoiseFile.Length - 1) Step 2
                NoiseSample(NoiseSampleOrdinal) = 0
            Next i
            ' For "NONE", the returned array keeps the zeros of a newly created Double array, and
            ' NoiseConstant is set to 0.
            NoiseConstant = 0
        End If
        Return NoiseSample
    End Function
    ''' <summary>
    ''' The flag is read and cleared by EarTextBox_MouseLeave.
    ''' </summary>
    Private Sub EarTextBoxChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles EarTextBox.TextChanged
        EarTextBoxTextChanged = True
    End Sub
    ''' <summary>
    ''' Clicks on both Label5 and Label2 come here, and either click hides Label5.
    ''' </summary>
    Private Sub Label5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label5.Click, Label2.Click
        Label5.Visible = False
    End Sub
    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Label2.Visible = False
    End Sub
    Private Sub Label2_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Label2.Visible = False
    End Sub
    ''' <summary>
    ''' CentreFrequencyTextBox_MouseLeave does not show Label3. NoiseLevelTextBox_MouseLeave shows
    ''' it again when noise exceeds signal.
    ''' </summary>
    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click
        Label3.Visible = False
    End Sub
    Private Sub SignalLevelTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SignalLevelTextBox.TextChanged
        SignalLevelTextBoxTextChanged = True
    End Sub

    ''' <summary>
    ''' While both ThButton and NoButton are visible, the listed parameter boxes are disabled.
    ''' Otherwise all of them are enabled. SubjectTextBox is not among them.
    ''' </summary>
    Private Sub LockSettingsWhileAnswering()
        If ThButton.Visible = True And NoButton.Visible = True Then
            FundamentalFrequencyTextBox.Enabled = False
            StartingFrequencyDeviationTextBox.Enabled = False
            CentreFrequencyTextBox.Enabled = False
            SignalLevelTextBox.Enabled = False
            StimulusDurationTextBox.Enabled = False
            ISITextBox.Enabled = False
            NoiseLevelTextBox.Enabled = False
            EarTextBox.Enabled = False
            NoCompsWithinPassbandTextBox.Enabled = False

        Else
            FundamentalFrequencyTextBox.Enabled = True
            StartingFrequencyDeviationTextBox.Enabled = True
            CentreFrequencyTextBox.Enabled = True
            SignalLevelTextBox.Enabled = True
            StimulusDurationTextBox.Enabled = True
            ISITextBox.Enabled = True
            NoiseLevelTextBox.Enabled = True
            EarTextBox.Enabled = True
            NoCompsWithinPassbandTextBox.Enabled = True
        End If
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Only when NumLock is off, numlock.exe is started from InitialChoice.TempDirectory with
        ' the argument "on", and both keyboard flags are set. Process.Start returns without
        ' waiting for the program. If NumLock is already on, nothing changes, flags included.
        If My.Computer.Keyboard.NumLock = False Then
            Dim numlock As String = InitialChoice.TempDirectory + "\numlock.exe"
            Dim myprocess As Process = Process.Start(numlock, "on")
            KeyboardActive = True
            KeyboardButtonPressed = True
        End If

    End Sub

    Private Sub NoCompsWithinPassbandTextBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NoCompsWithinPassbandTextBox.TextChanged
        NoCompsWithinPassbandTextBoxTextChanged = True
    End Sub

    Private Sub NoiseLevelTexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NoiseLevelTextBox.TextChanged
        NoiseLevelTextBoxTextChanged = True
    End Sub

    ''' <summary>
    ''' Validates the subject name once the pointer leaves the box. For example, "Jan-1" is rejected
    ''' at '-' (45). A code such as 322 falls in the 321 to 324 range and is accepted.
    ''' </summary>
    Private Sub SubjectTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SubjectTextBox.MouseLeave
        Dim StringLength As Integer
        Dim NameCharacter As String
        Dim NameOrdinal As Integer
        If SubjectTextBoxTextChanged = True Then
            StringLength = 0
            ' While BreakButton is visible, the name is neither checked nor copied into Subject.
            ' The flag is still cleared and the box locked below.
            If BreakButton.Visible = True Then
            Else
                Try
                    NameCharacter = SubjectTextBox.Text
                    For NameOrdinal = 0 To NameCharacter.Length - 1
                        ' A character is accepted if it is a digit, an ASCII letter, a space, or a
                        ' code in one of the listed ranges. The first rejected character raises a
                        ' message and empties the box. Convert.ToInt16 throws for codes above
                        ' 32767, and the Catch then empties the box.
                        If (Convert.ToInt16(NameCharacter(NameOrdinal)) < 48 Or Convert.ToInt16(NameCharacter(NameOrdinal)) > 57) And _
                         (Convert.ToInt16(NameCharacter(NameOrdinal)) < 65 Or Convert.ToInt16(NameCharacter(NameOrdinal)) > 90) And _
                         (Convert.ToInt16(NameCharacter(NameOrdinal)) < 97 Or Convert.ToInt16(NameCharacter(NameOrdinal)) > 122) And _
                         (Convert.ToInt16(NameCharacter(NameOrdinal)) < 280 Or Convert.ToInt16(NameCharacter(NameOrdinal)) > 281) And _
                         (Convert.ToInt16(NameCharacter(NameOrdinal)) < 260 Or Convert.ToInt16(NameCharacter(NameOrdinal)) > 263) And _
                         (Convert.ToInt16(NameCharacter(NameOrdinal)) < 321 Or Convert.ToInt16(NameCharacter(NameOrdinal)) > 324) And _
                         (Convert.ToInt16(NameCharacter(NameOrdinal)) < 377 Or Convert.ToInt16(NameCharacter(NameOrdinal)) > 380) And _
                         (Convert.ToInt16(NameCharacter(NameOrdinal)) < 321 Or Convert.ToInt16(NameCharacter(NameOrdinal)) > 324) And _
                         (Convert.ToInt16(NameCharacter(NameOrdinal)) < 346 Or Convert.ToInt16(NameCharacter(NameOrdinal)) > 347) And _
                         (Convert.ToInt16(NameCharacter(NameOrdinal)) < 243 Or Convert.ToInt16(NameCharacter(NameOrdinal)) > 243) And _
                         (Convert.ToInt16(NameCharacter(NameOrdinal)) < 211 Or Convert.ToInt16(NameCharacter(NameOrdinal)) > 211) And _
                         Not (Convert.ToInt16(NameCharacter(NameOrdinal)) = 32) Then
                            MsgBox(NameCharacter(NameOrdinal) & "  -  invalid character in the name", 0, "TFS warning message")
                            SubjectTextBox.Text = ""
                            Exit For
                        Else
                            ' This interim value is overwritten after the loop.
                            Subject = NameCharacter
                        End If
                    Next
                Catch
                    SubjectTextBox.Text = ""
                End Try
                ' Subject is taken from the box after the check, so a rejected name leaves it
                ' empty.
                Subject = SubjectTextBox.Text
            End If
            ' Writes the current Subject to the console, even when it is unchanged.
            Console.WriteLine(Subject)
        End If
        SubjectTextBoxTextChanged = False
        SubjectTextBox.ReadOnly = True
    End Sub
    Private Sub FundamentalFrequencyTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles FundamentalFrequencyTextBox.MouseLeave
        If FundamentalFrequencyTextBoxTextChanged = True Then
            Dim ff As String
            Dim fff As Integer
            Try
                ff = FundamentalFrequencyTextBox.Text & "  "
                ' fff is an Integer, so the parsed Double is rounded before the range test. For
                ' example, "1250.4" becomes 1250 and is accepted.
                fff = Convert.ToDouble(ff)
                If fff < 0 Or fff > 1250 Then
                    ' A value outside 0 to 1250 leaves the box as two spaces. IsNumeric rejects
                    ' that below, so no derived value changes.
                    FundamentalFrequencyTextBox.Text = "  "
                    MsgBox("Number (>25 and <1250) expected!!", 0, "TFS1 warning message")
                Else
                    ' This empty value is only temporary. FundamentalFrequency is reloaded from
                    ' the box right after the Try.
                    FundamentalFrequency = ""
                End If
            Catch
                FundamentalFrequencyTextBox.Text = ""
            End Try
            FundamentalFrequency = FundamentalFrequencyTextBox.Text
            ' Derived values update only when the box holds a number. A rejected or unparsable
            ' entry leaves LowestComponentInPassband, CentreFrequency and StartingDeviation at
            ' their earlier values.
            If IsNumeric(FundamentalFrequency) Then
                If FundamentalFrequency <> "" Then
                    LowestComponentInPassband = CDbl(FundamentalFrequency) * InitialChoice.FACTOR
                    LowestComponentTextBox.Text = LowestComponentInPassband.ToString
                    ' The centre is the midpoint of NoOfComponentsWithinPassband components spaced
                    ' by the fundamental, starting at the lowest. For example, F 200 with FACTOR 5
                    ' and 3 components gives lowest 1000 and centre Int(1000 + 1 * 200) = 1200.
                    CentreFrequency = Int(LowestComponentInPassband + (NoOfComponentsWithinPassband - 1) / 2 * CDbl(FundamentalFrequency))
                    CentreFrequencyTextBox.Text = CentreFrequency.ToString
                    ' The starting deviation always follows the fundamental as half of it: F 200
                    ' gives 100. The box is rewritten on the next line whether or not the value
                    ' changed.
                    If StartingDeviation <> 0.5 * CDbl(FundamentalFrequency) Then
                        StartingDeviation = 0.5 * CDbl(FundamentalFrequency)
                        StartingFrequencyDeviationTextBox.Text = StartingDeviation.ToString
                    End If
                    StartingFrequencyDeviationTextBox.Text = Convert.ToString(StartingDeviation)
                    Label4.Visible = True
                End If
            End If
        End If
        FundamentalFrequencyTextBoxTextChanged = False
        FundamentalFrequencyTextBox.ReadOnly = True
    End Sub
    Private Sub CentreFrequencyTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CentreFrequencyTextBox.MouseLeave
        If CentreFrequencyTextBoxTextChanged = True Then
            Dim fff As String
            Dim ff As Integer
            Try
                fff = CentreFrequencyTextBox.Text & "  "
                ' ff is an Integer, so the parsed number is rounded before the 0 to 17500 test. A
                ' parse failure empties the box through the Catch.
                ff = Convert.ToDouble(fff)
                If ff < 0 Or ff > 17500 Then
                    CentreFrequencyTextBox.Text = "  "
                    MsgBox("Number (>25 and <17500) expected!!", 0, "TFS1 warning message")
                Else
                    CentreFrequency = ""
                End If
            Catch
                CentreFrequencyTextBox.Text = ""
            End Try
            CentreFrequency = CentreFrequencyTextBox.Text
            ' Both label tests need a centre value and a numeric fundamental, and they compare the
            ' centre with 11 times the fundamental. For example, with F 200 the limit is 2200: a
            ' centre of 2400 hides Label4 and Label5, and a centre of 2000 shows Label5 at (453,
            ' 240).
            If CentreFrequency <> "" And IsNumeric(FundamentalFrequency) Then
                If CentreFrequency >= 11 * CDbl(FundamentalFrequency) Then
                    Label4.Visible = False
                    Label5.Visible = False
                End If
            End If
            If CentreFrequency <> "" And IsNumeric(FundamentalFrequency) Then
                If CentreFrequency < 11 * CDbl(FundamentalFrequency) Then
                    Dim LabelCoordinates As Point
                    LabelCoordinates.X = 453
                    LabelCoordinates.Y = 240
                    Label5.Location = LabelCoordinates
                    Label5.Visible = True
                End If
            End If
            ' Writes the accepted centre back in its converted form. An empty value leaves the box
            ' empty.
            If CentreFrequency <> "" Then CentreFrequencyTextBox.Text = Convert.ToString(CentreFrequency)
        End If
        CentreFrequencyTextBoxTextChanged = False
        CentreFrequencyTextBox.ReadOnly = True
    End Sub
    Private Sub SignalLevelTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SignalLevelTextBox.MouseLeave
        ' The limits from InitialChoice are rounded to whole numbers only for the message text.
        ' The range test itself uses the unrounded values.
        Dim MaxSignalLevel As String = Math.Round(InitialChoice.MaxLevelForSine, 0).ToString
        Dim MinSignalLevel As String = Math.Round(InitialChoice.MinLevelForSine, 0).ToString
        Dim TryAgainMessage As String
        Dim YesNo As MsgBoxResult
        If SignalLevelTextBoxTextChanged = True Then
            Dim SLL As Integer
            ' While an answer is pending (both answer buttons visible), the edit is undone by
            ' restoring SignalLevel, and a message is shown.
            If ThButton.Visible = True And NoButton.Visible = True Then
                SignalLevelTextBox.Text = Convert.ToString(SignalLevel)
                TryAgainMessage = CInt(MsgBox("Press Y or N  button first", 0, "TFS1 warning massage"))
            Else
                ' Otherwise both answer buttons are hidden before the new level is taken.
                ThButton.Visible = False
                NoButton.Visible = False
                YesNo = Nothing
                ' While BreakButton is visible the text is not range-checked, but it is still
                ' copied into SignalLevel below.
                If BreakButton.Visible = True Then
                Else
                    Try
                        ' SLL is an Integer, so the parsed value is rounded: "60.4" is tested as
                        ' 60.
                        SLL = Convert.ToDouble(SignalLevelTextBox.Text)
                        If SLL < InitialChoice.MinLevelForSine Or SLL > InitialChoice.MaxLevelForSine Then
                            SignalLevelTextBox.Text = ""
                            MsgBox("Number >" & MinSignalLevel & " and <" & MaxSignalLevel & " expexted!!", 0, "TFS1 warning message")
                        Else
                            SignalLevel = Convert.ToString(SLL)
                        End If
                    Catch
                        SignalLevelTextBox.Text = ""
                    End Try
                End If
                SignalLevel = SignalLevelTextBox.Text
                If SignalLevel <> "" Then
                    ' The noise level box is filled 15 below the signal: a signal of 65 gives 50.
                    ' NoiseLevelTextBox_MouseLeave later checks for this same 15 difference.
                    NoiseLevelPer1kERB = Convert.ToString(Convert.ToDouble(SignalLevel) - 15)
                    NoiseLevelTextBox.Text = NoiseLevelPer1kERB
                    MainGroupBox.Width = 780
                    Label2.Visible = True
                End If
            End If
        End If
        SignalLevelTextBoxTextChanged = False
        SignalLevelTextBox.ReadOnly = True
    End Sub

    ''' <summary>
    ''' Runs on every leave, not only after an edit. Accepted values run from 50 to 650 inclusive.
    ''' </summary>
    Private Sub StimulusDurationTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles StimulusDurationTextBox.MouseLeave

        Dim sigDurMS As Double
        Try
            sigDurMS = Convert.ToDouble(StimulusDurationTextBox.Text)
            If sigDurMS < 50 Or sigDurMS > 650 Then
                StimulusDurationTextBox.Text = ""
                MsgBox("Number (>=50 and =<650) expexted!!", 0, "TFS1 warning message")
            Else
                sig_dur_TFS1_MS = sigDurMS
                ' Stores the duration in both units: 400 ms becomes 0.4.
                sig_dur_TFS1 = sig_dur_TFS1_MS / 1000
            End If
        Catch
            StimulusDurationTextBox.Text = ""
        End Try
        ' The millisecond field is reloaded from any numeric text. The seconds field changes only
        ' on the accepted branch above.
        If IsNumeric(StimulusDurationTextBox.Text) Then
            sig_dur_TFS1_MS = CDbl(StimulusDurationTextBox.Text)
        End If
        ' The box is locked again on every leave.
        StimulusDurationTextBox.ReadOnly = True
        StimulusDurationTextBoxTextChanged = False
    End Sub

    ''' <summary>
    ''' Runs on every leave. Accepted values run from 50 to 1000 ms inclusive, and isi is set in
    ''' seconds: 500 becomes 0.5. GetPlayedNoise adds this to its segment length.
    ''' </summary>
    Private Sub ISITextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ISITextBox.MouseLeave
        Dim isiMS As Double

        Try
            isiMS = Convert.ToDouble(ISITextBox.Text)
            If isiMS < 50 Or isiMS > 1000 Then
                ISITextBox.Text = ""
                MsgBox("Number (>=50 and =<1000) expexted!!", 0, "TFS1 warning message")
            Else
                isi_MS = isiMS
                isi = isi_MS / 1000
            End If
        Catch
            ISITextBox.Text = ""
        End Try
        If IsNumeric(ISITextBox.Text) Then
            isi_MS = CDbl(ISITextBox.Text)
        End If
        ISITextBox.ReadOnly = True
        ISITextBoxTextChanged = False

    End Sub

    Private Sub NoiseLevelTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles NoiseLevelTextBox.MouseLeave

        If NoiseLevelTextBoxTextChanged = True Then
            Dim nl As Integer
            Try
                NoiseLevel = Convert.ToDouble(NoiseLevelTextBox.Text)
                ' An empty signal box makes this conversion throw, and the Catch then empties the
                ' noise box, before the "Enter signal level first" check below.
                SignalLevel = Convert.ToDouble(SignalLevelTextBox.Text)
                ' Values from -15 to 100 are accepted. A value outside that range empties the box,
                ' and the labels below are then skipped.
                If NoiseLevel < -15 Or NoiseLevel > 100 Then
                    NoiseLevelTextBox.Text = ""
                    MsgBox("Number (>-15 and <100) expexted!!", 0, "TFS1 warning message")
                End If
            Catch
                NoiseLevelTextBox.Text = ""
            End Try
            NoiseLevelPer1kERB = NoiseLevelTextBox.Text
            If SignalLevelTextBox.Text = "" Then
                MsgBox("Enter signal level first!", 0, "TFS1 warning message")
                NoiseLevelTextBox.Text = ""
            Else
                If NoiseLevelPer1kERB <> "" Then
                    ' Label6 shows whenever the gap between signal and noise is not exactly 15,
                    ' and Label3 then shows only if the noise exceeds the signal. For example,
                    ' signal 65 with noise 55 shows Label6 alone, while noise 70 shows Label6 and
                    ' Label3.
                    If (Convert.ToDouble(SignalLevel) - Convert.ToDouble(NoiseLevelPer1kERB)) <> 15 Then
                        Label6.Visible = True
                        Label3.Visible = False 'Noise level is higher than signal level
                        Label2.Visible = False
                    End If
                    If Convert.ToDouble(NoiseLevelPer1kERB) > Convert.ToDouble(SignalLevel) Then Label3.Visible = True 'Noise level is higher than signal level
                End If
            End If
        End If
        NoiseLevelTextBoxTextChanged = False
        NoiseLevelTextBox.ReadOnly = True
    End Sub

    Private Sub ComponentStartingPhasesTextBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ComponentStartingPhasesTextBoxTextChanged = True
    End Sub

    ''' <summary>
    ''' Hovering unlocks a box, and its MouseLeave handler locks it again. Typing is therefore
    ''' possible only after the pointer has rested on the box.
    ''' </summary>
    Private Sub SubjectTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles SubjectTextBox.MouseHover
        SubjectTextBox.ReadOnly = False
    End Sub

    Private Sub FundamentalFrequencyTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles FundamentalFrequencyTextBox.MouseHover
        FundamentalFrequencyTextBox.ReadOnly = False
    End Sub

    Private Sub CentreFrequencyTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles CentreFrequencyTextBox.MouseHover
        CentreFrequencyTextBox.ReadOnly = False
    End Sub

    Private Sub SignalLevelTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles SignalLevelTextBox.MouseHover
        SignalLevelTextBox.ReadOnly = False
    End Sub

    Private Sub StimulusDurationTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles StimulusDurationTextBox.MouseHover
        StimulusDurationTextBox.ReadOnly = False
    End Sub

    Private Sub ISITextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles ISITextBox.MouseHover
        ISITextBox.ReadOnly = False
    End Sub

    Public Sub StartingFrequencyDeviationTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles StartingFrequencyDeviationTextBox.MouseHover
        StartingFrequencyDeviationTextBox.ReadOnly = False
    End Sub

    Private Sub NoiseLevelTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles NoiseLevelTextBox.MouseHover
        NoiseLevelTextBox.ReadOnly = False
    End Sub

    Private Sub EarTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles EarTextBox.MouseHover
        EarTextBox.ReadOnly = False
    End Sub

    Private Sub NoCompsWithinPassbandTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles NoCompsWithinPassbandTextBox.MouseHover
        NoCompsWithinPassbandTextBox.ReadOnly = False
    End Sub

    Public Sub StartingFrequencyDeviationTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles StartingFrequencyDeviationTextBox.MouseLeave
        Dim snd, snd1 As Double
        Dim SND2 As String
        ' An empty fundamental is replaced by 200 before any of the caps below use it.
        If Trim(FundamentalFrequency) = "" Then FundamentalFrequency = 200
        ' The limit quoted in the practice message is 0.8 times the centre, rounded: a centre of
        ' 1200 gives "960".
        If IsNumeric(CentreFrequency) Then SND2 = Math.Round(0.8 * CentreFrequency, 0).ToString

        Try
            snd1 = Convert.ToDouble(StartingFrequencyDeviationTextBox.Text)
            ' The accepted range is above 0 and at most half of LowestComponentInPassband. For
            ' example, with a lowest component of 1000, anything up to 500 is kept.
            If snd1 <= 0 Or snd1 > 0.5 * LowestComponentInPassband Then
                StartingFrequencyDeviationTextBox.Text = ""
            Else
                StartingDeviation = snd1
            End If
        Catch
            StartingFrequencyDeviationTextBox.Text = ""
        End Try
        If IsNumeric(StartingFrequencyDeviationTextBox.Text) Then
            StartingDeviation = Convert.ToDouble(StartingFrequencyDeviationTextBox.Text)

            ' In practice mode, a deviation above 0.9 times the centre (1080 for a centre of 1200)
            ' is reset to half the centre (600). Otherwise the deviation is capped at half the
            ' fundamental, 100 for F 200.
            If InitialChoice.TFS1PracticeButtonPressed = True Then
                If StartingDeviation > (0.9 * CentreFrequency) Then
                    MsgBox("Number less than " & SND2 & " expected", 0, "TFS1 warning message")
                    StartingDeviation = 0.5 * CentreFrequency
                    StartingFrequencyDeviationTextBox.Text = Convert.ToString(StartingDeviation)
                End If
            Else
                If StartingDeviation > (0.5 * FundamentalFrequency) Then
                    StartingDeviation = 0.5 * FundamentalFrequency
                    MsgBox("Starting frequency shift will be set to 0.5*Fundamental Frequency", 0, "TFS1 warning message")
                    StartingFrequencyDeviationTextBox.Text = Convert.ToString(StartingDeviation)
                End If
            End If
        Else
            ' When the box ends up non-numeric, it is the fundamental-frequency box whose flag is
            ' cleared and which is locked. The deviation box itself is locked below in every case.
            FundamentalFrequencyTextBoxTextChanged = False
            FundamentalFrequencyTextBox.ReadOnly = True
        End If
        StartingFrequencyDeviationTextBoxTextChanged = False
        StartingFrequencyDeviationTextBox.ReadOnly = True
    End Sub

    Private Sub EarTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles EarTextBox.MouseLeave
        Dim Ear1 As String
        If EarTextBoxTextChanged = True Then
            Try
                Ear1 = EarTextBox.Text
                ' Only R, r, L or l is kept, in the case typed. Anything else empties the box, so
                ' InitialChoice.Ear becomes empty.
                If Ear1 <> "R" And Ear1 <> "r" And Ear1 <> "L" And Ear1 <> "l" Then
                    EarTextBox.Text = ""
                Else
                    InitialChoice.Ear = Ear1
                End If
            Catch
                EarTextBox.Text = ""
            End Try
            InitialChoice.Ear = EarTextBox.Text
        End If
        EarTextBoxTextChanged = False
        EarTextBox.ReadOnly = True
    End Sub

    Private Sub NoCompsWithinPassbandTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles NoCompsWithinPassbandTextBox.MouseLeave
        Dim PreviousCount As Integer = NoOfComponentsWithinPassband
        Dim NoOfComponentsWithinPassbandA As Integer
        Try
            ' Convert.ToInt16 accepts only whole-number text: "3.5" throws and the box is emptied.
            ' Accepted counts run from 1 to 7.
            NoOfComponentsWithinPassbandA = Convert.ToInt16(NoCompsWithinPassbandTextBox.Text)
            If NoOfComponentsWithinPassbandA <= 0 Or NoOfComponentsWithinPassbandA > 7 Then
                NoCompsWithinPassbandTextBox.Text = ""
                MsgBox("Up to 7 components only", 0, "TFS1 warning message")
            Else
                NoOfComponentsWithinPassband = NoOfComponentsWithinPassbandA
            End If
        Catch
            NoCompsWithinPassbandTextBox.Text = ""
        End Try
        ' The centre is recomputed only when the count actually changed. For example, with a
        ' lowest component of 1000 and F 200, changing the count from 3 to 5 gives Int(1000 + 2 *
        ' 200) = 1400. FundamentalFrequency must hold a number here, since CDbl sits outside the
        ' Try.
        If NoOfComponentsWithinPassband <> PreviousCount And NoOfComponentsWithinPassband <= 7 Then
            CentreFrequency = Int(LowestComponentInPassband + (NoOfComponentsWithinPassband - 1) / 2 * CDbl(FundamentalFrequency))
            CentreFrequencyTextBox.Text = CentreFrequency.ToString
        Else
        End If
        NoCompsWithinPassbandTextBox.ReadOnly = True
    End Sub

    Public Sub TFS1Restore()
        Me.Enabled = True
    End Sub

    ''' <summary>
    ''' Shows OverTextBox for the span of ExtraFunctions.pause(100), then hides it. Refresh redraws
    ''' the form afterwards.
    ''' </summary>
    Public Sub OverloadLight()
        OverTextBox.Visible = True
        ExtraFunctions.pause(100)
        OverTextBox.Visible = False
        Me.Refresh()
    End Sub

    Private Sub RunNumberTextBox_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles RunNumberTextBox.MouseClick
        ' Only in single-run mode, the run-number box is hidden, the save, start and load buttons
        ' are enabled, and "_1" is appended to the subject. For example, "Ann" becomes "Ann_1".
        ' The box is hidden after the first click, so the suffix is added once.
        If MultiRunExperiment = False Then
            RunNumberTextBox.Visible = False
            SaveInputDataButton.Enabled = True
            SaveInputDataButton.Visible = True
            StartMeasurementButton.Enabled = True
            LoadInputDataButton.Enabled = True
            Subject = Subject & "_1"
            SubjectTextBox.Text = Subject
        End If
    End Sub

    ''' <summary>
    ''' Disables the three menu items and hides this form before showing Masking. The Masking check
    ''' box is then set to match MaskingInOtherEar.
    ''' </summary>
    Private Sub MaskingToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MaskingToolStripMenuItem2.Click
        ABSTHToolStripMenuItem2.Enabled = False
        HelpToolStripMenuItem4.Enabled = False
        MaskingToolStripMenuItem2.Enabled = False
        Me.Visible = False
        Masking.Show()
        If MaskingInOtherEar = True Then Masking.CheckBox1.CheckState = CheckState.Checked
        If MaskingInOtherEar = False Then Masking.CheckBox1.CheckState = CheckState.Unchecked
    End Sub

    Private Sub HelpToolStripMenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpToolStripMenuItem4.Click
        ' Opens helpfile with this form as the parent window.
        Help.ShowHelp(Me, helpfile)
    End Sub

    Private Sub AboutToolStripMenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem4.Click
    End Sub
End Class
