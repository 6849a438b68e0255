' Handles mouse events on the trial form's input boxes. Click and hover put help text in
' HelpLabel. Leaving a box parses its text through DalroLix.CheckForComas, range-checks it, and
' either stores it in a form field or clears the box. The band-level boxes stay read-only until
' NoiseLevelSpecificationComboBox has a selection, and that choice decides whether they hold an
' overall band level or a spectrum level; the other value is derived from the band's stored
' bandwidth, so bandwidths must be entered first. InputDataValidation re-reads the boxes and
' calibration files, checks ranges and selections, and calls CheckFrequenciesOfBands and
' CheckLevelsOfBands. Every failure is raised as an exception and turned into a False result with
' a message box.
Imports System.Math
Imports System.IO.Directory
Imports System.IO
Partial Public Class PattersonMethodTrial
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The box is unlocked only after a noise level specification is chosen, so a level cannot be
    ''' typed before its meaning (level or spectrum level) is fixed. The hover handler below repeats
    ''' the same logic, so either gesture unlocks it.
    ''' </summary>
    Private Sub LowerBandwidthLevelTextBox_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LowerBandwidthLevelTextBox.MouseClick
        If NoiseLevelSpecificationComboBox.SelectedIndex >= 0 Then
            LowerBandwidthLevelTextBox.ReadOnly = False
            If NoiseLevelSpecificationComboBox.SelectedIndex = 0 Then
                ' Index 0 means the box holds the overall band level; any other selected index
                ' means spectrum level.
                HelpLabel.Text = "Enter the level of the lower band." & vbNewLine & "Make sure that its bandwidth is specified."
            Else
                HelpLabel.Text = "Enter the spectrum level of the lower band." & vbNewLine & "Make sure that its bandwidth is specified."

            End If
        Else
            ' With no selection (SelectedIndex -1) the box is locked again, even if it was
            ' unlocked earlier.
            LowerBandwidthLevelTextBox.ReadOnly = True
            HelpLabel.Text = "Choose the way of noise level specification first."
        End If
    End Sub

    Private Sub LowerBandwidthLevelTextBox_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LowerBandwidthLevelTextBox.MouseHover
        If NoiseLevelSpecificationComboBox.SelectedIndex >= 0 Then
            LowerBandwidthLevelTextBox.ReadOnly = False
            If NoiseLevelSpecificationComboBox.SelectedIndex = 0 Then
                HelpLabel.Text = "Enter the level of the lower band." & vbNewLine & "Make sure that its bandwidth is specified."
            Else
                HelpLabel.Text = "Enter the spectrum level of the lower band." & vbNewLine & "Make sure that its bandwidth is specified."

            End If
        Else
            LowerBandwidthLevelTextBox.ReadOnly = True
            HelpLabel.Text = "Choose the way of noise level specification first."
        End If
    End Sub

    Private Sub LowerBandwidthLevelTextBox_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LowerBandwidthLevelTextBox.MouseLeave
        ' The spectrum-level branch needs the bandwidth, because the limit and the derived band
        ' level both depend on it. An empty LowerBandwidthTextBox therefore discards whatever was
        ' typed.
        If NoiseLevelSpecificationComboBox.SelectedIndex = 1 Then 'spectrum level
            If LowerBandwidthTextBox.Text = "" Then
                HelpLabel.Text = "To enter the spectrum level of the lower band, " & vbNewLine & _
                "you have to specify its bandwidth first"
                LowerBandwidthLevelTextBox.Text = ""
            Else
                HelpLabel.Text = ""
                Dim Holder As Double
                Try
                    ' Chars(0) throws on an empty box, so leaving an empty box ends in the Catch
                    ' and simply clears it. Both cases parse the text the same way.
                    Select Case LowerBandwidthLevelTextBox.Text.Chars(0)
                        Case "-" 'check negative number
                            Holder = Convert.ToDouble(DalroLix.CheckForComas(LowerBandwidthLevelTextBox.Text)) 'getting new value from textbox
                        Case Else
                            Holder = Convert.ToDouble(DalroLix.CheckForComas(LowerBandwidthLevelTextBox.Text)) 'getting new value from textbox
                    End Select
                    ' The allowed spectrum level is the noise maximum minus the bandwidth in dB.
                    ' For example, if MaxLevelForNoise were 90 and LowerBandwidth 100 Hz,
                    ' 10*Log10(100) = 20, so spectrum levels up to 70 are accepted.
                    Dim MaxNoisePSD As Double = MaxLevelForNoise - 10 * Log10(LowerBandwidth) 'PSD
                    If Holder > MaxNoisePSD Then
                        LowerBandwidthLevelTextBox.Text = ""
                        MsgBox("Number  <= " & Round(MaxNoisePSD).ToString & " is expected!!", , Msg)
                    Else
                        LowerBandwidthPSD = Holder 'PSD
                        ' Band level = spectrum level + 10*Log10(bandwidth). For example, a
                        ' spectrum level of 40 over 1000 Hz gives 40 + 30 = 70.
                        LowerBandwidthLevel = LowerBandwidthPSD + 10 * Log10(LowerBandwidth) 'just informatively
                        ' The box is rewritten from the stored spectrum level, so it shows exactly
                        ' the value that was kept.
                        LowerBandwidthLevelTextBox.Text = DalroLix.CheckForComas(LowerBandwidthPSD) 'final checking and correcting for format
                        Console.WriteLine(LowerBandwidthPSD & "    " & LowerBandwidthLevel)
                    End If
                Catch
                    LowerBandwidthLevelTextBox.Text = ""
                End Try
            End If
        Else
                ' This branch also runs when no specification is selected (index -1), and then the
                ' entry is treated as an overall level.
                HelpLabel.Text = ""

                Dim Holder As Double
                Try
                Select Case LowerBandwidthLevelTextBox.Text.Chars(0)
                    Case "-" 'check negative number
                        Holder = Convert.ToDouble(DalroLix.CheckForComas(LowerBandwidthLevelTextBox.Text)) 'getting new value from textbox
                    Case Else
                        Holder = Convert.ToDouble(DalroLix.CheckForComas(LowerBandwidthLevelTextBox.Text)) 'getting new value from textbox
                End Select
                ' Only an upper bound is enforced; any lower value, including a negative one, is
                ' accepted.
                If Holder > MaxLevelForNoise Then
                        LowerBandwidthLevelTextBox.Text = ""
                    MsgBox("Number  <=" & Round(MaxLevelForNoise).ToString & " is expected!!", , Msg)
                Else
                    LowerBandwidthLevel = Holder 'just informatively
                    ' The reverse of the spectrum-level case. For example, a level of 70 over 1000
                    ' Hz gives a spectrum level of 70 - 30 = 40. LowerBandwidth comes from the
                    ' field stored when the bandwidth box was last left, not from its current
                    ' text.
                    LowerBandwidthPSD = LowerBandwidthLevel - 10 * Log10(LowerBandwidth) 'PSD
                    LowerBandwidthLevelTextBox.Text = DalroLix.CheckForComas(LowerBandwidthLevelTextBox.Text) 'final checking and correcting for format
                End If
                Catch
                    LowerBandwidthLevelTextBox.Text = ""
                End Try
            End If
    End Sub

    Private Sub UpperGTextBox_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles UpperGTextBox.MouseClick
        HelpLabel.Text = "This is the difference in frequency between the lower" & vbNewLine & _
        "edge of the upper band and the signal frequency divided" & vbNewLine & _
        "by the signal frequency."
    End Sub

    Private Sub UpperGTextBox_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpperGTextBox.MouseHover
        HelpLabel.Text = "This is the difference in frequency between the lower" & vbNewLine & _
        "edge of the upper band and the signal frequency divided" & vbNewLine & _
        "by the signal frequency."
    End Sub

    Private Sub UpperGTextBox_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpperGTextBox.MouseLeave
        HelpLabel.Text = ""

        Try
            Dim Holder As Double = Convert.ToDouble(DalroLix.CheckForComas(UpperGTextBox.Text))
            ' UpperG is accepted from 0 to 0.7 inclusive. In CheckFrequenciesOfBands the upper
            ' band starts at SignalFrequency*(1+UpperG), so with 1000 Hz and 0.7 it starts at 1700
            ' Hz.
            If Holder < 0.0 Or Holder > 0.7 Then
                UpperGTextBox.Text = ""
                MsgBox("Number (>=0 and <=0.7) expected!!", , Msg)
            Else
                UpperG = Holder
                UpperGTextBox.Text = DalroLix.CheckForComas(UpperGTextBox.Text)

            End If
        Catch
            UpperGTextBox.Text = ""
        End Try

    End Sub

    Private Sub UpperBandwidthTextBox_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles UpperBandwidthTextBox.MouseClick
        HelpLabel.Text = "Enter the bandwidth of the upper band"
    End Sub

    Private Sub UpperBandwidthTextBox_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpperBandwidthTextBox.MouseHover
        HelpLabel.Text = "Enter the bandwidth of the upper band"
    End Sub

    Private Sub UpperBandwidthTextBox_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpperBandwidthTextBox.MouseLeave
        HelpLabel.Text = ""
        Try
            Dim Holder As Double = Convert.ToDouble(DalroLix.CheckForComas(UpperBandwidthTextBox.Text))
            ' Zero is rejected, so the later Log10(UpperBandwidth) in the level handlers gets a
            ' positive argument from this box. 22000 matches the ceiling that
            ' CheckFrequenciesOfBands puts on the band edges.
            If Holder <= 0.0 Or Holder > 22000 Then
                UpperBandwidthTextBox.Text = ""
                MsgBox("Number (>0 and <=22000) expected!!", , Msg)
            Else
                UpperBandwidth = Holder
                UpperBandwidthTextBox.Text = DalroLix.CheckForComas(UpperBandwidthTextBox.Text)
            End If
        Catch
            UpperBandwidthTextBox.Text = ""

        End Try
    End Sub

    ''' <summary>
    ''' Same gating as the lower band: the box unlocks only after NoiseLevelSpecificationComboBox
    ''' has a selection, and index 0 means band level.
    ''' </summary>
    Private Sub UpperBandwidthLevelTextBox_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles UpperBandwidthLevelTextBox.MouseClick
        If NoiseLevelSpecificationComboBox.SelectedIndex >= 0 Then
            UpperBandwidthLevelTextBox.ReadOnly = False
            If NoiseLevelSpecificationComboBox.SelectedIndex = 0 Then
                HelpLabel.Text = "Enter the level of the upper band." & vbNewLine & "Make sure that its bandwidth is specified."
            Else
                HelpLabel.Text = "Enter the spectrum level of the upper band." & vbNewLine & "Make sure that its bandwidth is specified."
            End If
        Else
            UpperBandwidthLevelTextBox.ReadOnly = True
            HelpLabel.Text = "Choose the way of noise level specification first."
        End If
    End Sub

    Private Sub UpperBandwidthLevelTextBox_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpperBandwidthLevelTextBox.MouseHover
        If NoiseLevelSpecificationComboBox.SelectedIndex >= 0 Then
            UpperBandwidthLevelTextBox.ReadOnly = False
            If NoiseLevelSpecificationComboBox.SelectedIndex = 0 Then
                HelpLabel.Text = "Enter the level of the upper band." & vbNewLine & "Make sure that its bandwidth is specified."
            Else
                HelpLabel.Text = "Enter the spectrum level of the upper band." & vbNewLine & "Make sure that its bandwidth is specified."
            End If
        Else
            UpperBandwidthLevelTextBox.ReadOnly = True
            HelpLabel.Text = "Choose the way of noise level specification first."
        End If
    End Sub

    Private Sub UpperBandwidthLevelTextBox_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpperBandwidthLevelTextBox.MouseLeave
        ' Mirrors the lower-band handler. In spectrum-level mode an empty UpperBandwidthTextBox
        ' clears the entry, and the limit is MaxLevelForNoise - 10*Log10(UpperBandwidth).
        If NoiseLevelSpecificationComboBox.SelectedIndex = 1 Then
            If UpperBandwidthTextBox.Text = "" Then
                HelpLabel.Text = "To enter the spectrum level of the upper band, " & vbNewLine & _
                "you have to specify its bandwidth first"
                UpperBandwidthLevelTextBox.Text = ""
            Else
                HelpLabel.Text = ""
                Dim Holder As Double
                Try
                    ' An empty box makes Chars(0) throw, and the Catch then just clears the box.
                    Select Case UpperBandwidthLevelTextBox.Text.Chars(0)
                        Case "-" 'check negative number
                            Holder = Convert.ToDouble(DalroLix.CheckForComas(UpperBandwidthLevelTextBox.Text)) 'getting new value from textbox
                        Case Else
                            Holder = Convert.ToDouble(DalroLix.CheckForComas(UpperBandwidthLevelTextBox.Text)) 'getting new value from textbox
                    End Select
                    Dim MaxNoisePSD As Double = MaxLevelForNoise - 10 * Log10(UpperBandwidth) 'PSD
                    If Holder > MaxNoisePSD Then
                        UpperBandwidthLevelTextBox.Text = ""
                        MsgBox("Number  <= " & Round(MaxNoisePSD).ToString & " is expected!!", , Msg)
                    Else
                        UpperBandwidthPSD = Holder 'PSD
                        ' The band level is derived as spectrum level plus 10*Log10 of the stored
                        ' UpperBandwidth.
                        UpperBandwidthLevel = UpperBandwidthPSD + 10 * Log10(UpperBandwidth)  'just informatively
                        UpperBandwidthLevelTextBox.Text = DalroLix.CheckForComas(UpperBandwidthPSD) 'final checking and correcting for format
                        Console.WriteLine(UpperBandwidthPSD & "    " & UpperBandwidthLevel)
                    End If
                Catch
                    UpperBandwidthLevelTextBox.Text = ""
                End Try
            End If
        Else
                ' Runs for index 0 and also when nothing is selected, treating the entry as an
                ' overall band level.
                HelpLabel.Text = ""

                Dim Holder As Double
                Try
                Select Case UpperBandwidthLevelTextBox.Text.Chars(0)
                    Case "-" 'check negative number
                        Holder = Convert.ToDouble(DalroLix.CheckForComas(UpperBandwidthLevelTextBox.Text)) 'getting new value from textbox
                    Case Else
                        Holder = Convert.ToDouble(DalroLix.CheckForComas(UpperBandwidthLevelTextBox.Text)) 'getting new value from textbox
                End Select
                If Holder > MaxLevelForNoise Then
                        UpperBandwidthLevelTextBox.Text = ""
                    MsgBox("Number  <=" & Round(MaxLevelForNoise).ToString & " is expected!!", , Msg)
                Else
                    UpperBandwidthLevel = Holder 'just informatively
                    ' The spectrum level is derived by subtracting 10*Log10(UpperBandwidth) from
                    ' the entered level, using the bandwidth field stored when its box was last
                    ' left.
                    UpperBandwidthPSD = UpperBandwidthLevel - 10 * Log10(UpperBandwidth) 'PSD
                    UpperBandwidthLevelTextBox.Text = DalroLix.CheckForComas(UpperBandwidthLevelTextBox.Text) 'final checking and correcting for format
                End If
                Catch
                    UpperBandwidthLevelTextBox.Text = ""
                End Try
            End If
    End Sub

    Private Sub SignalDurationTextBox_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SignalDurationTextBox.MouseHover
        HelpLabel.Text = "This defines the duration of a single sinvewave" & _
        vbNewLine & "pulse presented to the subject in the trial." & vbNewLine & _
        "The duration should not be shorter than 1 ms" & _
        vbNewLine & "or longer than 5000 ms."
    End Sub

    Private Sub SignalDurationTextBox_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SignalDurationTextBox.MouseClick
        HelpLabel.Text = "This defines the duration of a single sinvewave" & _
            vbNewLine & "pulse presented to the subject in the trial." & vbNewLine & _
            "The duration should not be shorter than 1 ms" & _
            vbNewLine & "or longer than 5000 ms."
    End Sub

    Private Sub SignalDurationTextBox_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SignalDurationTextBox.MouseLeave
        Try
            Dim Holder As Double = Convert.ToDouble(DalroLix.CheckForComas(SignalDurationTextBox.Text))
            ' Accepts durations from 1 to 5000 inclusive. Values outside that range clear the box
            ' and keep the previous SignalDuration.
            If Holder < 1.0 Or Holder > 5000 Then
                SignalDurationTextBox.Text = ""
                MsgBox("Number (>=1 and <5000) expexted!!", , Msg)
            Else
                SignalDuration = Holder
                SignalDurationTextBox.Text = DalroLix.CheckForComas(SignalDurationTextBox.Text)
            End If
        Catch
            SignalDurationTextBox.Text = ""

        End Try
        ' The help text is cleared after validation, so it stays visible while a message box is
        ' shown.
        HelpLabel.Text = ""
    End Sub

    ''' <summary>
    ''' This handler is also wired to SignalDurationTextBox.MouseHover. Hovering that box therefore
    ''' runs both hover handlers, and HelpLabel keeps whichever text is written last.
    ''' </summary>
    Private Sub ISITextBox_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SignalDurationTextBox.MouseHover, ISITextBox.MouseHover
        HelpLabel.Text = "This defines the interval between successive " & vbNewLine & _
            "masker bursts in a trial."
    End Sub

    Private Sub ISITextBox_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ISITextBox.MouseClick
        HelpLabel.Text = "This defines the interval between successive " & vbNewLine & _
            "masker bursts in a trial."
    End Sub

    Private Sub ISITextBox_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ISITextBox.MouseLeave
        HelpLabel.Text = ""
        Try
            Dim Holder As Double = Convert.ToDouble(DalroLix.CheckForComas(ISITextBox.Text))
            ' Zero is rejected; values above 0 up to and including 5000 are stored in isi.
            If Holder <= 0.0 Or Holder > 5000 Then
                ISITextBox.Text = ""
                MsgBox("Number (>=0 and <5000) expected!!", , Msg)
            Else
                isi = Holder
                ISITextBox.Text = DalroLix.CheckForComas(ISITextBox.Text)
            End If
        Catch
            ISITextBox.Text = ""

        End Try
    End Sub

    Public Function InputDataValidation() As Boolean
        Try
            ' The working directory is set first, so any relative path in TempDirectory resolves
            ' against ApplicationRootDirectory.
            SetCurrentDirectory(ApplicationRootDirectory)
            If System.IO.File.Exists(TempDirectory & "\calib.txt") Then
                Dim LineRead As String = System.IO.File.ReadAllText(TempDirectory & "\calib.txt")
                ' The file text is converted to Double on assignment, and non-numeric contents
                ' fail validation there. If the file is absent, the previous value stays and is
                ' checked against zero below.
                MeasuredVoltage = LineRead

            End If
            ' Voltage and HeadphonesEmits are read the same way. A missing file leaves the earlier
            ' value, which the zero check further down still catches.
            If System.IO.File.Exists(TempDirectory & "\voltage.txt") Then
                Dim LineRead As String = System.IO.File.ReadAllText(TempDirectory & "\voltage.txt")
                Voltage = LineRead
            End If
            If System.IO.File.Exists(TempDirectory & "\Headphones.txt") Then
                Dim LineRead As String = System.IO.File.ReadAllText(TempDirectory & "\Headphones.txt")
                HeadphonesEmits = LineRead
            End If


            Subject = SubjectTextBox.Text
            If SubjectTextBox.Text = "" Or Subject = "" Then
                Convert.ToDouble("")
            End If


            ' The ear is upper-cased before the check, so "r" and "l" are accepted and stored as
            ' "R" and "L".
            Ear = EarTextBox.Text.ToUpper
            If Ear <> "R" And Ear <> "L" Then
                Convert.ToDouble("") 'create exception
            End If

            ' Any empty box fails at once. Otherwise every field is re-read from the box text,
            ' which the MouseLeave handlers have already passed through DalroLix.CheckForComas.
            If SignalFrequencyTextBox.Text = "" Or SignalLevelTextBox.Text = "" Or LowerGTextBox.Text = "" Or UpperGTextBox.Text = "" Or LowerBandwidthTextBox.Text = "" Or UpperBandwidthTextBox.Text = "" Or LowerBandwidthLevelTextBox.Text = "" Or UpperBandwidthLevelTextBox.Text = "" Or SignalDurationTextBox.Text = "" Or ISITextBox.Text = "" Then
                Convert.ToDouble("")
            Else
                SignalFrequency = Convert.ToDouble(SignalFrequencyTextBox.Text)
                SignalLevel = Convert.ToDouble(SignalLevelTextBox.Text)
                LowerG = Convert.ToDouble(LowerGTextBox.Text)
                UpperG = Convert.ToDouble(UpperGTextBox.Text)
                LowerBandwidth = Convert.ToDouble(LowerBandwidthTextBox.Text)
                UpperBandwidth = Convert.ToDouble(UpperBandwidthTextBox.Text)
                ' Only the pair that matches the chosen specification is overwritten here. The
                ' derived partner (PSD or level) keeps the value the MouseLeave handlers last
                ' computed from it.
                If NoiseLevelSpecificationComboBox.SelectedIndex = 0 Then 'level
                    LowerBandwidthLevel = Convert.ToDouble(LowerBandwidthLevelTextBox.Text)
                    UpperBandwidthLevel = Convert.ToDouble(UpperBandwidthLevelTextBox.Text)
                Else 'index  = 1 'PSD
                    LowerBandwidthPSD = Convert.ToDouble(LowerBandwidthLevelTextBox.Text)
                    UpperBandwidthPSD = Convert.ToDouble(UpperBandwidthLevelTextBox.Text)
                End If


                SignalDuration = Convert.ToDouble(SignalDurationTextBox.Text)
                isi = Convert.ToDouble(ISITextBox.Text)
                Method = MethodComboBox.Text
                Procedure = DecisionComboBox.Text
            End If

            ' The signal level must lie within MinLevelForSine and MaxLevelForSine inclusive.
            If SignalLevel < MinLevelForSine Or SignalLevel > MaxLevelForSine Then
                Convert.ToDouble("") 'create exception
            End If


            ' The upper frequency limit sits 1000 Hz below the Nyquist frequency. With the
            ' required SamplingRate of 48000 that is 24000 - 1000 = 23000 Hz.
            If SignalFrequency < 1 Or SignalFrequency > SamplingRate / 2 - 1000 Then
                Convert.ToDouble("") 'create exception
            End If


            ' The value checked is the selected list item, not the typed text. With no selection,
            ' Items(-1) throws and validation fails.
            Method = MethodComboBox.Items(MethodComboBox.SelectedIndex)
            If Method <> "2 AFC" And Method <> "3 AFC" Then
                Convert.ToDouble("") 'create exception
            End If


            ' Only the "3d1u" and "2d1u" items are accepted; anything else, or no selection, fails
            ' validation.
            Procedure = DecisionComboBox.Items(DecisionComboBox.SelectedIndex)
            If Procedure <> "3d1u" And Procedure <> "2d1u" Then
                Convert.ToDouble("") 'create exception
            End If

            ' This catches zero or unset values, including calibration values that were never
            ' loaded, and requires SamplingRate to be exactly 48000.
            If HeadphonesEmits = 0 Or Voltage = 0 Or SamplingRate <> 48000 Or MeasuredVoltage = 0 Or _
                ExperimentType = "" Or Subject = "" Or Ear = "" Or SignalFrequency = 0 Or _
                SignalLevel = 0 Or SignalDuration <= 0 Or isi = 0 Then
                Convert.ToDouble("")
            ElseIf Not CheckFrequenciesOfBands() Or Not CheckLevelsOfBands() Then
                Convert.ToDouble("")
            End If
            ' The signal is shortened so that it ends within the masker, counting its Asynchrony
            ' offset. For example, with MaskerDuration 400, Asynchrony 50 and SignalDuration 380,
            ' the sum 430 exceeds 400, so the duration becomes 350 and the box is updated to
            ' match.
            If (Asynchrony + SignalDuration) > MaskerDuration Then
                SignalDuration = MaskerDuration - Asynchrony
                SignalDurationTextBox.Text = SignalDuration.ToString
            End If
            Return True
        Catch exp As Exception
            MsgBox("Some input data are missing, out of range or they are in wrong format !", , Msg)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Computes the four band edges into form fields around a notch centred on SignalFrequency,
    ''' then checks them. It returns False after showing a specific message; the edge fields stay
    ''' set either way.
    ''' </summary>
    Public Function CheckFrequenciesOfBands() As Boolean
        ' The lower band ends LowerG below the signal, and the upper band starts UpperG above it.
        ' For example, with 1000 Hz, LowerG 0.2, LowerBandwidth 400, UpperG 0.3 and UpperBandwidth
        ' 400, the lower band spans 400 to 800 Hz and the upper band 1300 to 1700 Hz.
        LowerBandHighestFrequency = SignalFrequency * (1 - LowerG)
        LowerBandLowestFrequency = LowerBandHighestFrequency - LowerBandwidth
        HigherBandLowestFrequency = SignalFrequency * (1 + UpperG)
        HigherBandHighestFrequency = HigherBandLowestFrequency + UpperBandwidth
        Dim Parameters As String = ""
        Try
            ' A lower band reaching below 0 Hz, or an upper band above 22000 Hz, is rejected, and
            ' the message lists all four edges.
            If LowerBandLowestFrequency < 0 Or HigherBandHighestFrequency > 22000 Then
                Parameters = "Frequencies of noisebands are out of range" & vbNewLine & LowerBandLowestFrequency & "  " & LowerBandHighestFrequency & _
                    "   " & HigherBandLowestFrequency & "   " & HigherBandHighestFrequency
                Convert.ToDouble("") 'create an exception
            End If


            ' The edges must rise in order: lower band low < lower band high <= upper band low <
            ' upper band high. The middle condition allows the two bands to touch when LowerG +
            ' UpperG is 0.
            If Not (LowerBandLowestFrequency < LowerBandHighestFrequency And LowerBandHighestFrequency <= HigherBandLowestFrequency And HigherBandLowestFrequency < HigherBandHighestFrequency) Then
                Parameters = "Frequencies of noisebands are out of range" & vbNewLine & LowerBandLowestFrequency & "  " & LowerBandHighestFrequency & _
                    "   " & HigherBandLowestFrequency & "   " & HigherBandHighestFrequency
                Convert.ToDouble("") 'create an exception
            End If

            ' The signal must sit inside the notch. In the example above, any signal between 800
            ' and 1300 Hz passes.
            If SignalFrequency < LowerBandHighestFrequency Or SignalFrequency > HigherBandLowestFrequency Then
                Parameters = "The signal frequency is out of the notch"
                Convert.ToDouble("") 'create an exception
            End If
            Return True
        Catch exp As Exception
            ' Parameters holds the message set by whichever check failed; a message box with no
            ' title reports it.
            MsgBox(Parameters, , Nothing)
            Return False
        End Try
    End Function
End Class
