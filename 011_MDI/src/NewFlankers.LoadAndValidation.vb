' Loads flanker parameters from a .fla text file into shared per-flanker arrays and the form's
' text boxes, checks those arrays against fixed ranges, and lets each of the four type boxes be
' edited only while the mouse is over it. The file text is split into tokens, the tokens are
' mapped nine per flanker into the Flanker arrays, and the arrays are then copied into the boxes
' for one to four flankers. FlankerDataValidation reads the same arrays, as do the type-box
' handlers, so NumberOfFlankers and the array sizes tie all these methods together. The arrays
' must be sized for NumberOfFlankers before validation runs or before a type box writes into them.
Imports MDI.MainStartup
Partial Public Class NewFlankers
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Lets the user pick a .fla file and tokenizes its text. It then fills the Flanker arrays and
    ''' copies them into the text boxes. On success it sets FlankersHaveBeenLoaded and records the
    ''' file name. Any failure inside the Try shows a message and leaves both of those values
    ''' unchanged, although the arrays may already be resized or partly filled.
    ''' </summary>
    Private Sub LoadFlankersButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoadFlankersButton.Click

        ' The working directory is set to Input_data under the root, which is created if missing,
        ' before the dialog opens. It is reset to the root at the end whether or not a file is
        ' chosen.
        IO.Directory.SetCurrentDirectory(ApplicationRootDirectory)
        If Not System.IO.Directory.Exists("Input_data") Then System.IO.Directory.CreateDirectory("Input_data")
        System.IO.Directory.SetCurrentDirectory("Input_data")

        Dim Loader As New OpenFileDialog
        ' Token slots are used from index 1. The array starts with room for 50 and grows one slot
        ' at a time as more tokens arrive.
        Dim temp(50) As String
        Dim i, j As Integer
        Loader.Filter = "Files|*.fla"
        Loader.Title = "Loading input data form .in file"
        If Loader.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim S As String = My.Computer.FileSystem.ReadAllText(Loader.FileName)
            Dim tempStr As String = ""
            j = 1
            ' Every character with code 32 or above, including space, is appended to the current
            ' token, and any control character such as CR, LF or tab closes it. A run of control
            ' characters yields no empty tokens. The scan begins at index 1. A token is stored
            ' only when a control character follows it, so the last value is kept only if the file
            ' ends with a line break.
            For i = 1 To S.Length - 1
                If AscW(S(i)) >= 32 Then
                    tempStr = tempStr & S(i)
                ElseIf tempStr <> "" Then
                    ' ReDim Preserve keeps the earlier tokens. For example, the 51st token makes j
                    ' = 51, which exceeds the upper bound 50, so the array is grown to 0..51.
                    If j > UBound(temp) Then ReDim Preserve temp(j)
                    temp(j) = tempStr
                    j = j + 1
                    tempStr = ""
                End If
            Next
            FlankersWindow()
            Try
                ' Each array is resized to 0..NumberOfFlankers and its old values are discarded.
                ' Index 0 is unused, so flanker k lives at index k.
                ReDim FlankerType(NumberOfFlankers)
                ReDim FlankerFrequency(NumberOfFlankers)
                ReDim FlankerBandwidth(NumberOfFlankers)
                ReDim FlankerLevel(NumberOfFlankers)
                ReDim FlankerModulationType(NumberOfFlankers)
                ReDim FlankerRate(NumberOfFlankers)
                ReDim FlankerAMDepth(NumberOfFlankers)
                ReDim FlankerFMDeviation(NumberOfFlankers)
                ReDim FlankerAM_FMDeviationShift(NumberOfFlankers)
                FlankersWindow()
                For i = 1 To NumberOfFlankers
                    FlankerType(i) = temp(9 * (i - 1) + 3)
                    FlankerFrequency(i) = Convert.ToDouble(temp(9 * (i - 1) + 4))
                    FlankerBandwidth(i) = Convert.ToDouble(temp(9 * (i - 1) + 5))
                    FlankerLevel(i) = Convert.ToDouble(temp(9 * (i - 1) + 6))
                    FlankerModulationType(i) = temp(9 * (i - 1) + 7)
                    FlankerRate(i) = Convert.ToDouble(temp(9 * (i - 1) + 8))
                    FlankerAMDepth(i) = Convert.ToDouble(temp(9 * (i - 1) + 9))
                    FlankerFMDeviation(i) = Convert.ToDouble(temp(9 * (i - 1) + 10))
                    FlankerAM_FMDeviationShift(i) = Convert.ToDouble(temp(9 * (i - 1) + 11))
                Next
                ' Only counts 1 to 4 have text boxes, and each block fills boxes 1..N. With a
                ' larger count the arrays are loaded but no box is updated. Numbers reach the
                ' boxes through implicit conversion to text.
                If NumberOfFlankers = 1 Then
                    Flanker1TypeTextBox.Text = FlankerType(1)
                    Flanker1FrequencyTextBox.Text = FlankerFrequency(1)
                    Flanker1BandwidthTextBox.Text = FlankerBandwidth(1)
                    Flanker1LevelTextBox.Text = FlankerLevel(1)
                    Flanker1ModulationTypeTextBox.Text = FlankerModulationType(1)
                    Flanker1ModulationRateTextBox.Text = FlankerRate(1)
                    Flanker1AMDepthTextBox.Text = FlankerAMDepth(1)
                    ' This comparison is case-sensitive, so only an upper-case N hides the FM
                    ' deviation box and forces FlankerFMDeviation to 0. A loaded lower-case n
                    ' keeps the box and the deviation read from the file.
                    If Flanker1TypeTextBox.Text = "N" Then
                        Flanker1FMDeviationTextBox.Visible = False
                        FlankerFMDeviation(1) = 0
                    Else
                        Flanker1FMDeviationTextBox.Visible = True
                        Flanker1FMDeviationTextBox.Text = FlankerFMDeviation(1)
                    End If
                    Flanker1AMFMPhaseShiftTextBox.Text = FlankerAM_FMDeviationShift(1)
                End If
                ' Same filling as the single-flanker case, repeated for flankers 1 and 2.
                If NumberOfFlankers = 2 Then
                    Flanker1TypeTextBox.Text = FlankerType(1)
                    Flanker1FrequencyTextBox.Text = FlankerFrequency(1)
                    Flanker1BandwidthTextBox.Text = FlankerBandwidth(1)
                    Flanker1LevelTextBox.Text = FlankerLevel(1)
                    Flanker1ModulationTypeTextBox.Text = FlankerModulationType(1)
                    Flanker1ModulationRateTextBox.Text = FlankerRate(1)
                    Flanker1AMDepthTextBox.Text = FlankerAMDepth(1)
                    If Flanker1TypeTextBox.Text = "N" Then
                        Flanker1FMDeviationTextBox.Visible = False
                        FlankerFMDeviation(1) = 0
                    Else
                        Flanker1FMDeviationTextBox.Visible = True
                        Flanker1FMDeviationTextBox.Text = FlankerFMDeviation(1)
                    End If
                    Flanker1AMFMPhaseShiftTextBox.Text = FlankerAM_FMDeviationShift(1)

                    Flanker2TypeTextBox.Text = FlankerType(2)
                    Flanker2FrequencyTextBox.Text = FlankerFrequency(2)
                    Flanker2BandwidthTextBox.Text = FlankerBandwidth(2)
                    Flanker2LevelTextBox.Text = FlankerLevel(2)
                    Flanker2ModulationTypeTextBox.Text = FlankerModulationType(2)
                    Flanker2ModulationRateTextBox.Text = FlankerRate(2)
                    Flanker2AMDepthTextBox.Text = FlankerAMDepth(2)
                    If Flanker2TypeTextBox.Text = "N" Then
                        Flanker2FMDeviationTextBox.Visible = False
                        FlankerFMDeviation(2) = 0
                    Else
                        Flanker2FMDeviationTextBox.Visible = True
                        Flanker2FMDeviationTextBox.Text = FlankerFMDeviation(2)
                    End If
                    Flanker2AMFMPhaseShiftTextBox.Text = FlankerAM_FMDeviationShift(2)
                End If
                ' Same filling for flankers 1 to 3.
                If NumberOfFlankers = 3 Then
                    Flanker1TypeTextBox.Text = FlankerType(1)
                    Flanker1FrequencyTextBox.Text = FlankerFrequency(1)
                    Flanker1BandwidthTextBox.Text = FlankerBandwidth(1)
                    Flanker1LevelTextBox.Text = FlankerLevel(1)
                    Flanker1ModulationTypeTextBox.Text = FlankerModulationType(1)
                    Flanker1ModulationRateTextBox.Text = FlankerRate(1)
                    Flanker1AMDepthTextBox.Text = FlankerAMDepth(1)
                    If Flanker1TypeTextBox.Text = "N" Then
                        Flanker1FMDeviationTextBox.Visible = False
                        FlankerFMDeviation(1) = 0
                    Else
                        Flanker1FMDeviationTextBox.Visible = True
                        Flanker1FMDeviationTextBox.Text = FlankerFMDeviation(1)
                    End If
                    Flanker1AMFMPhaseShiftTextBox.Text = FlankerAM_FMDeviationShift(1)

                    Flanker2TypeTextBox.Text = FlankerType(2)
                    Flanker2FrequencyTextBox.Text = FlankerFrequency(2)
                    Flanker2BandwidthTextBox.Text = FlankerBandwidth(2)
                    Flanker2LevelTextBox.Text = FlankerLevel(2)
                    Flanker2ModulationTypeTextBox.Text = FlankerModulationType(2)
                    Flanker2ModulationRateTextBox.Text = FlankerRate(2)
                    Flanker2AMDepthTextBox.Text = FlankerAMDepth(2)
                    If Flanker2TypeTextBox.Text = "N" Then
                        Flanker2FMDeviationTextBox.Visible = False
                        FlankerFMDeviation(2) = 0
                    Else
                        Flanker2FMDeviationTextBox.Visible = True
                        Flanker2FMDeviationTextBox.Text = FlankerFMDeviation(2)
                    End If
                    Flanker2AMFMPhaseShiftTextBox.Text = FlankerAM_FMDeviationShift(2)

                    Flanker3TypeTextBox.Text = FlankerType(3)
                    Flanker3FrequencyTextBox.Text = FlankerFrequency(3)
                    Flanker3BandwidthTextBox.Text = FlankerBandwidth(3)
                    Flanker3LevelTextBox.Text = FlankerLevel(3)
                    Flanker3ModulationTypeTextBox.Text = FlankerModulationType(3)
                    Flanker3ModulationRateTextBox.Text = FlankerRate(3)
                    Flanker3AMDepthTextBox.Text = FlankerAMDepth(3)
                    If Flanker3TypeTextBox.Text = "N" Then
                        Flanker3FMDeviationTextBox.Visible = False
                        FlankerFMDeviation(3) = 0
                    Else
                        Flanker3FMDeviationTextBox.Visible = True
                        Flanker3FMDeviationTextBox.Text = FlankerFMDeviation(3)
                    End If
                    Flanker3AMFMPhaseShiftTextBox.Text = FlankerAM_FMDeviationShift(3)
                End If
                ' Same filling for flankers 1 to 4, the largest count with boxes on the form.
                If NumberOfFlankers = 4 Then
                    Flanker1TypeTextBox.Text = FlankerType(1)
                    Flanker1FrequencyTextBox.Text = FlankerFrequency(1)
                    Flanker1BandwidthTextBox.Text = FlankerBandwidth(1)
                    Flanker1LevelTextBox.Text = FlankerLevel(1)
                    Flanker1ModulationTypeTextBox.Text = FlankerModulationType(1)
                    Flanker1ModulationRateTextBox.Text = FlankerRate(1)
                    Flanker1AMDepthTextBox.Text = FlankerAMDepth(1)
                    If Flanker1TypeTextBox.Text = "N" Then
                        Flanker1FMDeviationTextBox.Visible = False
                        FlankerFMDeviation(1) = 0
                    Else
                        Flanker1FMDeviationTextBox.Visible = True
                        Flanker1FMDeviationTextBox.Text = FlankerFMDeviation(1)
                    End If
                    Flanker1AMFMPhaseShiftTextBox.Text = FlankerAM_FMDeviationShift(1)

                    Flanker2TypeTextBox.Text = FlankerType(2)
                    Flanker2FrequencyTextBox.Text = FlankerFrequency(2)
                    Flanker2BandwidthTextBox.Text = FlankerBandwidth(2)
                    Flanker2LevelTextBox.Text = FlankerLevel(2)
                    Flanker2ModulationTypeTextBox.Text = FlankerModulationType(2)
                    Flanker2ModulationRateTextBox.Text = FlankerRate(2)
                    Flanker2AMDepthTextBox.Text = FlankerAMDepth(2)
                    If Flanker2TypeTextBox.Text = "N" Then
                        Flanker2FMDeviationTextBox.Visible = False
                        FlankerFMDeviation(2) = 0
                    Else
                        Flanker2FMDeviationTextBox.Visible = True
                        Flanker2FMDeviationTextBox.Text = FlankerFMDeviation(2)
                    End If
                    Flanker2AMFMPhaseShiftTextBox.Text = FlankerAM_FMDeviationShift(2)

                    Flanker3TypeTextBox.Text = FlankerType(3)
                    Flanker3FrequencyTextBox.Text = FlankerFrequency(3)
                    Flanker3BandwidthTextBox.Text = FlankerBandwidth(3)
                    Flanker3LevelTextBox.Text = FlankerLevel(3)
                    Flanker3ModulationTypeTextBox.Text = FlankerModulationType(3)
                    Flanker3ModulationRateTextBox.Text = FlankerRate(3)
                    Flanker3AMDepthTextBox.Text = FlankerAMDepth(3)
                    If Flanker3TypeTextBox.Text = "N" Then
                        Flanker3FMDeviationTextBox.Visible = False
                        FlankerFMDeviation(3) = 0
                    Else
                        Flanker3FMDeviationTextBox.Visible = True
                        Flanker3FMDeviationTextBox.Text = FlankerFMDeviation(3)
                    End If
                    Flanker3AMFMPhaseShiftTextBox.Text = FlankerAM_FMDeviationShift(3)

                    Flanker4TypeTextBox.Text = FlankerType(4)
                    Flanker4FrequencyTextBox.Text = FlankerFrequency(4)
                    Flanker4BandwidthTextBox.Text = FlankerBandwidth(4)
                    Flanker4LevelTextBox.Text = FlankerLevel(4)
                    Flanker4ModulationTypeTextBox.Text = FlankerModulationType(4)
                    Flanker4ModulationRateTextBox.Text = FlankerRate(4)
                    Flanker4AMDepthTextBox.Text = FlankerAMDepth(4)
                    If Flanker4TypeTextBox.Text = "N" Then
                        Flanker4FMDeviationTextBox.Visible = False
                        FlankerFMDeviation(4) = 0
                    Else
                        Flanker4FMDeviationTextBox.Visible = True
                        Flanker4FMDeviationTextBox.Text = FlankerFMDeviation(4)
                    End If
                    Flanker4AMFMPhaseShiftTextBox.Text = FlankerAM_FMDeviationShift(4)
                End If
                ' These are set even when NumberOfFlankers is 0, in which case the warning below
                ' follows.
                FlankersHaveBeenLoaded = True
                FlankersFileName = Loader.FileName
                If NumberOfFlankers = 0 Then MsgBox("The number of flainkers in chosen file is ZERO.")
            Catch
                MsgBox("Check the Flankers file or fill in the table manually.")
            End Try
        End If
        IO.Directory.SetCurrentDirectory(ApplicationRootDirectory)
    End Sub

    Public Function FlankerDataValidation() As Boolean
        Dim param As String = "Correct flankers' parameters"
        Try

            For i As Integer = 1 To NumberOfFlankers
                ' Type is compared case-insensitively. The empty Then branch lets T and N pass,
                ' and anything else fails.
                If FlankerType(i).ToUpper = "T" Or FlankerType(i).ToUpper = "N" Then
                Else
                    param = "Flanker Type Error" & "   (flanker " & i.ToString & ")" : Convert.ToDouble("")
                End If
                ' The upper limit is one below half the sampling rate. For example, with
                ' SamplingRate 44100 the frequency must lie within 0..22049.
                If (FlankerFrequency(i) < 0) Or (FlankerFrequency(i) > (SamplingRate / 2 - 1)) Then
                    param = "Flanker Frequency Error" & "   (flanker " & i.ToString & ")" : Convert.ToDouble("")
                End If
                ' This check applies to tones as well as noise. Both band edges, frequency ±
                ' bandwidth/2, must be above 0 and at most SamplingRate/2 − 1. Frequency 1000 with
                ' bandwidth 500 gives edges 750 and 1250 and passes. Frequency 200 with bandwidth
                ' 400 gives a lower edge of 0 and fails. With bandwidth 0, a frequency of 0 also
                ' fails here.
                If (FlankerBandwidth(i) < 0) Or (FlankerBandwidth(i) > (SamplingRate / 2 - 1)) Or (FlankerFrequency(i) + 0.5 * FlankerBandwidth(i) > SamplingRate / 2 - 1) Or (FlankerFrequency(i) - 0.5 * FlankerBandwidth(i) <= 0) Then
                    param = "Flanker Bandwidth Error" & "   (flanker " & i.ToString & ")" : Convert.ToDouble("")
                End If
                ' The level limits depend on the type. VB's And evaluates both operands, so
                ' ToUpper runs whatever the type is.
                If FlankerType(i).ToUpper = "T" And ((FlankerLevel(i) > MaxLevelForSine) Or (FlankerLevel(i) < MinLevelForSine)) Then
                    param = "Flanker Level Error" & "   (flanker " & i.ToString & ")" : Convert.ToDouble("")
                End If
                ' Noise is bounded above by MaxLevelForNoise and below by MinLevelForSine.
                If FlankerType(i).ToUpper = "N" And ((FlankerLevel(i) > MaxLevelForNoise) Or (FlankerLevel(i) < MinLevelForSine)) Then
                    param = "Flanker Level Error" & "   (flanker " & i.ToString & ")" : Convert.ToDouble("")
                End If
                ' AM, FM and MM are accepted in any letter case through the empty Then branch.
                If FlankerModulationType(i).ToUpper = "AM" Or FlankerModulationType(i).ToUpper = "FM" Or FlankerModulationType(i).ToUpper = "MM" Then
                Else
                    param = "Flanker Modulation Type Error" & "   (flanker " & i.ToString & ")" : Convert.ToDouble("")
                End If
                ' All remaining bounds are inclusive: rate 0..1000, AM depth 0..1, FM deviation
                ' 0..300 and phase shift 0..360.
                If (FlankerRate(i) < 0) Or (FlankerRate(i) > 1000) Then
                    param = "Flanker Modulation Rate Error" & "   (flanker " & i.ToString & ")" : Convert.ToDouble("")
                End If
                If (FlankerAMDepth(i) < 0) Or (FlankerAMDepth(i) > 1) Then
                    param = "Flanker AM Depth Error" & "   (flanker " & i.ToString & ")" : Convert.ToDouble("")
                End If
                If (FlankerFMDeviation(i) < 0) Or (FlankerFMDeviation(i) > 300) Then
                    param = "Flanker FM Deviation Error" & "   (flanker " & i.ToString & ")" : Convert.ToDouble("")
                End If
                If (FlankerAM_FMDeviationShift(i) < 0) Or (FlankerAM_FMDeviationShift(i) > 360) Then
                    param = "Flanker AM_FM Phase Shift Error" & "   (flanker " & i.ToString & ")" : Convert.ToDouble("")
                End If
            Next
            FlankerDataValidation = True
        Catch
            MsgBox(param)
            FlankerDataValidation = False
        End Try
    End Function

    ''' <summary>
    ''' Hovering unlocks the box for typing and shows the allowed letters in the help label. The
    ''' matching MouseLeave locks it again, so the box can only be edited while the pointer is over
    ''' it.
    ''' </summary>
    Public Sub Flanker1TypeTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Flanker1TypeTextBox.MouseHover
        Flanker1TypeTextBox.ReadOnly = False
        NewFlankerHelpLabel.Text = "Enter T or N  for tone  or noiseband respectively."
    End Sub
    ''' <summary>
    ''' On leaving, t or n is upper-cased into both the box and FlankerType(1). Any other text
    ''' clears the box but leaves FlankerType(1) as it was. If writing FlankerType(1) throws, for
    ''' example before the arrays are sized, the Catch clears the box even though it had just been
    ''' set.
    ''' </summary>
    Private Sub Flanker1TypeTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Flanker1TypeTextBox.MouseLeave
        Flanker1TypeTextBox.ReadOnly = True
        Try
            Dim res As String = Flanker1TypeTextBox.Text
            If res.ToUpper = "T" Or res.ToUpper = "N" Then
                Flanker1TypeTextBox.Text = res.ToUpper : FlankerType(1) = res.ToUpper
            Else
                Flanker1TypeTextBox.Text = ""
            End If
        Catch
            Flanker1TypeTextBox.Text = ""
        End Try
        NewFlankerHelpLabel.Text = ""
        ' A noise flanker has no FM deviation, so its box is hidden and the stored value is
        ' zeroed, which validation then sees as 0. A T or a cleared box shows the deviation box
        ' again without changing the stored value.
        If Flanker1TypeTextBox.Text = "N" Then
            Flanker1FMDeviationTextBox.Visible = False : FlankerFMDeviation(1) = 0
        Else
            Flanker1FMDeviationTextBox.Visible = True
        End If
    End Sub
    ''' <summary>
    ''' Same unlocking and help text as flanker 1, for flanker 2's type box.
    ''' </summary>
    Public Sub Flanker2TypeTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Flanker2TypeTextBox.MouseHover
        Flanker2TypeTextBox.ReadOnly = False
        NewFlankerHelpLabel.Text = "Enter T or N  for tone  or noiseband respectively."
    End Sub
    ''' <summary>
    ''' Same handling as flanker 1, writing FlankerType(2) and zeroing FlankerFMDeviation(2) for
    ''' noise.
    ''' </summary>
    Private Sub Flanker2TypeTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Flanker2TypeTextBox.MouseLeave
        Flanker2TypeTextBox.ReadOnly = True
        Try
            Dim res As String = Flanker2TypeTextBox.Text
            If res.ToUpper = "T" Or res.ToUpper = "N" Then
                Flanker2TypeTextBox.Text = res.ToUpper : FlankerType(2) = res.ToUpper
            Else
                Flanker2TypeTextBox.Text = ""
            End If
        Catch
            Flanker2TypeTextBox.Text = ""
        End Try
        NewFlankerHelpLabel.Text = ""
        If Flanker2TypeTextBox.Text = "N" Then
            Flanker2FMDeviationTextBox.Visible = False : FlankerFMDeviation(2) = 0
        Else
            Flanker2FMDeviationTextBox.Visible = True
        End If
    End Sub
    ''' <summary>
    ''' Same unlocking and help text, for flanker 3's type box.
    ''' </summary>
    Public Sub Flanker3TypeTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Flanker3TypeTextBox.MouseHover
        Flanker3TypeTextBox.ReadOnly = False
        NewFlankerHelpLabel.Text = "Enter T or N  for tone  or noiseband respectively."
    End Sub
    ''' <summary>
    ''' Same handling as flanker 1, writing FlankerType(3) and zeroing FlankerFMDeviation(3) for
    ''' noise.
    ''' </summary>
    Private Sub Flanker3TypeTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Flanker3TypeTextBox.MouseLeave
        Flanker3TypeTextBox.ReadOnly = True
        Try
            Dim res As String = Flanker3TypeTextBox.Text
            If res.ToUpper = "T" Or res.ToUpper = "N" Then
                Flanker3TypeTextBox.Text = res.ToUpper : FlankerType(3) = res.ToUpper
            Else
                Flanker3TypeTextBox.Text = ""
            End If
        Catch
            Flanker3TypeTextBox.Text = ""
        End Try
        NewFlankerHelpLabel.Text = ""
        If Flanker3TypeTextBox.Text = "N" Then
            Flanker3FMDeviationTextBox.Visible = False : FlankerFMDeviation(3) = 0
        Else
            Flanker3FMDeviationTextBox.Visible = True
        End If
    End Sub
    ''' <summary>
    ''' Same unlocking and help text, for flanker 4's type box.
    ''' </summary>
    Public Sub Flanker4TypeTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Flanker4TypeTextBox.MouseHover
        Flanker4TypeTextBox.ReadOnly = False
        NewFlankerHelpLabel.Text = "Enter T or N  for tone  or noiseband respectively."
    End Sub
    ''' <summary>
    ''' Same handling as flanker 1, writing FlankerType(4) and zeroing FlankerFMDeviation(4) for
    ''' noise. The arrays need an upper bound of at least 4 for this to succeed.
    ''' </summary>
    Private Sub Flanker4TypeTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Flanker4TypeTextBox.MouseLeave
        Flanker4TypeTextBox.ReadOnly = True
        Try
            Dim res As String = Flanker4TypeTextBox.Text
            If res.ToUpper = "T" Or res.ToUpper = "N" Then
                Flanker4TypeTextBox.Text = res.ToUpper : FlankerType(4) = res.ToUpper
            Else
                Flanker4TypeTextBox.Text = ""
            End If
        Catch
            Flanker4TypeTextBox.Text = ""
        End Try
        NewFlankerHelpLabel.Text = ""
        If Flanker4TypeTextBox.Text = "N" Then
            Flanker4FMDeviationTextBox.Visible = False : FlankerFMDeviation(4) = 0
        Else
            Flanker4FMDeviationTextBox.Visible = True
        End If
    End Sub

End Class
