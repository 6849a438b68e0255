' Handles the input boxes and the spacing selector on the FM depth discrimination trial form.
' Hovering over a box shows help text and usually unlocks it for typing, and leaving the box
' checks the number, stores it in the shared MainStartup fields and locks the box again. The
' baseline and maximum FM deviations produce five target deviations, and three handlers recompute
' them: the two deviation boxes and the spacing selector. The modulation rate and the steady-state
' time together give the transition time shown in a read-only box. InputFileCreation writes a
' fixed example input file into an Input_data subfolder and marks it read-only.
Imports System
Imports System.ComponentModel
Imports System.IO
Partial Public Class FMDepthDiscriminationTrial
    Inherits System.Windows.Forms.Form

    Private Sub FMModulationRateTextBox_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FMModulationRateTextBox.MouseLeave

        HelpLabel.Text = ""
        ' The box is locked before parsing, so a rejected or unreadable entry also leaves it
        ' locked until the next hover.
        FMModulationRateTextBox.ReadOnly = True
        Try
            Dim ModFreq As Double

            ModFreq = Convert.ToDouble(DalroLix.CheckForComas(FMModulationRateTextBox.Text))
            ' Zero is accepted. A rate above 1000 only shows the message: the typed text stays in
            ' the box and MainStartup.FMModulationRate keeps its earlier value.
            If ModFreq < 0 Or ModFreq > 1000 Then
                MsgBox("Number >0 and <1000 expected!", , MainStartup.Msg)
            Else
                MainStartup.FMModulationRate = ModFreq
                ' The text is written back in the form given by DalroLix.CheckForComas, so the box
                ' shows what was parsed.
                FMModulationRateTextBox.Text = DalroLix.CheckForComas(FMModulationRateTextBox.Text)
                ' 1000 * (0.5 / rate) is half a modulation period in ms. For example, at 4 Hz it
                ' is 125 ms, so a stored steady-state time of 150 ms no longer fits and both
                ' duration boxes are emptied.
                If FMSteadyStateDurationTextBox.Text <> "" And MainStartup.FMSteadyStateDuration > 1000 * (0.5 / MainStartup.FMModulationRate) Then
                    FMSteadyStateDurationTextBox.Text = ""
                    FMTrasitionDurationTextBox.Text = ""
                    MsgBox("You have to specify steady state time", , MainStartup.Msg)
                ElseIf FMSteadyStateDurationTextBox.Text <> "" Then
                    ' A steady-state time that still fits gives a new transition time, as its own box does.
                    MainStartup.FMTransitionDuration = 1000 / MainStartup.FMModulationRate / 2 - MainStartup.FMSteadyStateDuration
                    ' For example, at 4 Hz with a 25 ms steady state this shows 100, rounded to
                    ' 0.1 ms.
                    FMTrasitionDurationTextBox.Text = Convert.ToString(Math.Round(MainStartup.FMTransitionDuration, 1))
                End If
            End If
        Catch
            ' Any conversion failure empties the box and leaves the stored rate unchanged.
            FMModulationRateTextBox.Text = ""
        End Try

    End Sub
    Private Sub BaseLineFMDeviationTextBox_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BaseLineFMDeviationTextBox.MouseLeave

        HelpLabel.Text = ""
        ' Locking happens even when the box is empty, unlike the maximum-deviation handler, which
        ' locks only when there is text.
        BaseLineFMDeviationTextBox.ReadOnly = True
        If BaseLineFMDeviationTextBox.Text <> "" Then

            Try
                Dim DevtmpBaseLine As Double
                DevtmpBaseLine = Convert.ToDouble(DalroLix.CheckForComas(BaseLineFMDeviationTextBox.Text))
                ' For example, with a 1000 Hz signal frequency the accepted baseline range is 0 to
                ' 250 Hz.
                If DevtmpBaseLine < 0 Or DevtmpBaseLine > 0.25 * MainStartup.SignalFrequency Then
                    ' An out-of-range entry empties the box, and MainStartup.BaseLineFMDeviation
                    ' keeps its earlier value.
                    BaseLineFMDeviationTextBox.Text = ""
                    MsgBox("Number >=0 and <" + Convert.ToString(Int(0.1 * MainStartup.SignalFrequency)) + _
                           "  expected!", , MainStartup.Msg)
                Else
                    MainStartup.BaseLineFMDeviation = DevtmpBaseLine
                    BaseLineFMDeviationTextBox.Text = DalroLix.CheckForComas(BaseLineFMDeviationTextBox.Text)
                End If
            Catch
                BaseLineFMDeviationTextBox.Text = ""
            End Try
            ' This recomputation uses whatever baseline is stored, which is the previous value if
            ' this entry was just rejected or unreadable.
            If MaxFMDeviationTextBox.Text <> "" Then
                ' The recomputation runs only when the maximum is above the baseline. Otherwise
                ' the five targets and their display keep their last values.
                If (MainStartup.MaxLineFMModulationDeviation - MainStartup.BaseLineFMDeviation) > 0 Then
                    Dim DevDelta As Double
                    Dim tmpString As String, i As Integer
                    ' Index 0 gives equal steps in Hz. Any other index, including -1 when nothing
                    ' is selected, takes the squared-deviation branch.
                    If FMSpacingTypeComboBox.SelectedIndex = 0 Then
                        'Deviations are linearly spaced
                        DevDelta = (MainStartup.MaxLineFMModulationDeviation - MainStartup.BaseLineFMDeviation) / 5
                        ' The baseline itself is not among the five targets. For example, a
                        ' baseline of 10 and a maximum of 20 give a step of 2 and targets of 12,
                        ' 14, 16, 18 and 20.
                        MainStartup.FMDeviationsPsychometric(1) = MainStartup.BaseLineFMDeviation + DevDelta
                        MainStartup.FMDeviationsPsychometric(2) = MainStartup.BaseLineFMDeviation + 2 * DevDelta
                        MainStartup.FMDeviationsPsychometric(3) = MainStartup.BaseLineFMDeviation + 3 * DevDelta
                        MainStartup.FMDeviationsPsychometric(4) = MainStartup.BaseLineFMDeviation + 4 * DevDelta
                        MainStartup.FMDeviationsPsychometric(5) = MainStartup.MaxLineFMModulationDeviation
                    Else
                        'Deviations are logaritmically spaced
                        DevDelta = (MainStartup.MaxLineFMModulationDeviation ^ 2 - MainStartup.BaseLineFMDeviation ^ 2) / 5
                        ' The steps are equal in squared deviation. For example, a baseline of 10
                        ' and a maximum of 20 give squares of 100 and 400 and a step of 60, so the
                        ' targets are about 12.65, 14.83, 16.73, 18.44 and 20.
                        MainStartup.FMDeviationsPsychometric(1) = Math.Sqrt(MainStartup.BaseLineFMDeviation ^ 2 + DevDelta)
                        MainStartup.FMDeviationsPsychometric(2) = Math.Sqrt(MainStartup.BaseLineFMDeviation ^ 2 + 2 * DevDelta)
                        MainStartup.FMDeviationsPsychometric(3) = Math.Sqrt(MainStartup.BaseLineFMDeviation ^ 2 + 3 * DevDelta)
                        MainStartup.FMDeviationsPsychometric(4) = Math.Sqrt(MainStartup.BaseLineFMDeviation ^ 2 + 4 * DevDelta)
                        ' The maximum is validated as non-negative, so the square root of its
                        ' square returns the maximum itself.
                        MainStartup.FMDeviationsPsychometric(5) = Math.Sqrt(MainStartup.MaxLineFMModulationDeviation ^ 2)
                    End If
                    tmpString = ""
                    For i = 1 To 5
                        ' The display shows two decimals with ";  " after each value, while
                        ' FMDDFinalRes column 1 keeps four decimals for rows 1 to 5.
                        tmpString = tmpString + Convert.ToString(Math.Round(MainStartup.FMDeviationsPsychometric(i), 2)) + ";  "
                        MainStartup.FMDDFinalRes(i, 1) = Math.Round(MainStartup.FMDeviationsPsychometric(i), 4)
                    Next i
                    RemainingFMDeviationsTextBox.Text = tmpString
                End If
            End If
        End If


    End Sub
    Private Sub BaseLineFMDeviationTextBox_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BaseLineFMDeviationTextBox.MouseHover

        HelpLabel.Text = "Enter the baseline (reference) FM depth" & vbCrLf & "(frequency deviation) in Hz. "
        ' Hovering unlocks the box, and the matching MouseLeave handler locks it again, so typing
        ' works only while the pointer is over the box.
        BaseLineFMDeviationTextBox.ReadOnly = False

    End Sub
    Private Sub MaxFMDeviationTextBox_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MaxFMDeviationTextBox.MouseHover

        MaxFMDeviationTextBox.ReadOnly = False
        HelpLabel.Text = "Enter the maximum FM depth of the target." & vbCrLf & "The value should greater than the baseline FM depth. "

    End Sub
    Private Sub MaxFMDeviationTextBox_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MaxFMDeviationTextBox.MouseLeave

        HelpLabel.Text = ""
        ' An empty box skips everything, including the lock at the next step, so the box stays
        ' editable.
        If MaxFMDeviationTextBox.Text <> "" Then
            Dim ModDepth As Double
            Dim DevDelta As Double
            Dim tmpString As String, i As Integer
            MaxFMDeviationTextBox.ReadOnly = True
            Try
                ModDepth = Convert.ToDouble(DalroLix.CheckForComas(MaxFMDeviationTextBox.Text))
                ' The upper limit here is half the signal frequency, twice the limit used for the
                ' baseline box.
                If ModDepth < 0 Or ModDepth > 0.5 * MainStartup.SignalFrequency Then
                    MaxFMDeviationTextBox.Text = ""
                    MsgBox("Number >=0 and <" + Convert.ToString(Int(0.5 * MainStartup.SignalFrequency)), , MainStartup.Msg)
                Else
                    MainStartup.MaxLineFMModulationDeviation = ModDepth
                    MaxFMDeviationTextBox.Text = DalroLix.CheckForComas(MaxFMDeviationTextBox.Text)
                End If
            Catch
                MaxFMDeviationTextBox.Text = ""
            End Try

            If BaseLineFMDeviationTextBox.Text <> "" Then
                ' A maximum that is not above the baseline empties all three deviation boxes after
                ' the message. The MainStartup values are not reset here.
                If MainStartup.MaxLineFMModulationDeviation <= MainStartup.BaseLineFMDeviation Then
                    MsgBox("Baseline FM deviation must be smaller than the highest FM deviation", MsgBoxStyle.OkCancel, MainStartup.Msg)
                    RemainingFMDeviationsTextBox.Text = ""
                    MaxFMDeviationTextBox.Text = ""
                    BaseLineFMDeviationTextBox.Text = ""
                Else

                    'Calculate AM depth deltas
                    DevDelta = (MainStartup.MaxLineAMModulationDepth - MainStartup.BaseLineAMModulationDepth) / 4
                    ' Unlike the FM targets, the AM depths divide the range by 4 and include the
                    ' baseline as the first value. For example, a range of 0 to 1 gives 0, 0.25,
                    ' 0.5, 0.75 and 1.
                    MainStartup.AMDepthsPsychometric(1) = MainStartup.BaseLineAMModulationDepth
                    MainStartup.AMDepthsPsychometric(2) = MainStartup.BaseLineAMModulationDepth + DevDelta
                    MainStartup.AMDepthsPsychometric(3) = MainStartup.BaseLineAMModulationDepth + 2 * DevDelta
                    MainStartup.AMDepthsPsychometric(4) = MainStartup.BaseLineAMModulationDepth + 3 * DevDelta
                    MainStartup.AMDepthsPsychometric(5) = MainStartup.MaxLineAMModulationDepth

                    'Calculate FM deviation deltas
                    If (MainStartup.MaxLineFMModulationDeviation - MainStartup.BaseLineFMDeviation) > 0 Then
                        ' This is the same spacing rule as in the baseline handler, so either box
                        ' can be filled last and produce the same five targets.
                        If FMSpacingTypeComboBox.SelectedIndex = 0 Then
                            'Deviations are linearly spaced
                            DevDelta = (MainStartup.MaxLineFMModulationDeviation - MainStartup.BaseLineFMDeviation) / 5
                            MainStartup.FMDeviationsPsychometric(1) = MainStartup.BaseLineFMDeviation + DevDelta
                            MainStartup.FMDeviationsPsychometric(2) = MainStartup.BaseLineFMDeviation + 2 * DevDelta
                            MainStartup.FMDeviationsPsychometric(3) = MainStartup.BaseLineFMDeviation + 3 * DevDelta
                            MainStartup.FMDeviationsPsychometric(4) = MainStartup.BaseLineFMDeviation + 4 * DevDelta
                            MainStartup.FMDeviationsPsychometric(5) = MainStartup.MaxLineFMModulationDeviation
                        Else
                            'Deviations are logaritmically spaced
                            DevDelta = (MainStartup.MaxLineFMModulationDeviation ^ 2 - MainStartup.BaseLineFMDeviation ^ 2) / 5
                            MainStartup.FMDeviationsPsychometric(1) = Math.Sqrt(MainStartup.BaseLineFMDeviation ^ 2 + DevDelta)
                            MainStartup.FMDeviationsPsychometric(2) = Math.Sqrt(MainStartup.BaseLineFMDeviation ^ 2 + 2 * DevDelta)
                            MainStartup.FMDeviationsPsychometric(3) = Math.Sqrt(MainStartup.BaseLineFMDeviation ^ 2 + 3 * DevDelta)
                            MainStartup.FMDeviationsPsychometric(4) = Math.Sqrt(MainStartup.BaseLineFMDeviation ^ 2 + 4 * DevDelta)
                            MainStartup.FMDeviationsPsychometric(5) = Math.Sqrt(MainStartup.MaxLineFMModulationDeviation ^ 2)
                        End If
                        tmpString = ""
                        For i = 1 To 5
                            tmpString = tmpString + Convert.ToString(Math.Round(MainStartup.FMDeviationsPsychometric(i), 2)) + ";  "
                            MainStartup.FMDDFinalRes(i, 1) = Math.Round(MainStartup.FMDeviationsPsychometric(i), 4)
                        Next i
                        RemainingFMDeviationsTextBox.Text = tmpString
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' This box is never unlocked on hover, because its contents come only from the deviation
    ''' calculations.
    ''' </summary>
    Private Sub RemainingFMDeviationsTextBox_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemainingFMDeviationsTextBox.MouseHover
        HelpLabel.Text = "The five values for the target FM depth are calculated" & vbCrLf & _
            "automatically from the baseline FM depth" & vbCrLf & _
            "and the maximum target FM depth."
    End Sub

    Private Sub FMSpacingTypeComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FMSpacingTypeComboBox.SelectedIndexChanged
        ' Changing the spacing works only on the stored baseline and maximum, so nothing is
        ' recomputed until a maximum above the baseline has been accepted.
        If (MainStartup.MaxLineFMModulationDeviation - MainStartup.BaseLineFMDeviation) > 0 Then
            Dim DevDelta As Double
            Dim tmpString As String, i As Integer
            ' The two branches and the display loop match the other two recomputations, so all
            ' three places must be changed together to keep the targets consistent.
            If FMSpacingTypeComboBox.SelectedIndex = 0 Then
                'Deviations are linearly spaced
                DevDelta = (MainStartup.MaxLineFMModulationDeviation - MainStartup.BaseLineFMDeviation) / 5
                MainStartup.FMDeviationsPsychometric(1) = MainStartup.BaseLineFMDeviation + DevDelta
                MainStartup.FMDeviationsPsychometric(2) = MainStartup.BaseLineFMDeviation + 2 * DevDelta
                MainStartup.FMDeviationsPsychometric(3) = MainStartup.BaseLineFMDeviation + 3 * DevDelta
                MainStartup.FMDeviationsPsychometric(4) = MainStartup.BaseLineFMDeviation + 4 * DevDelta
                MainStartup.FMDeviationsPsychometric(5) = MainStartup.MaxLineFMModulationDeviation
            Else
                'Deviations are logaritmically spaced
                DevDelta = (MainStartup.MaxLineFMModulationDeviation ^ 2 - MainStartup.BaseLineFMDeviation ^ 2) / 5
                MainStartup.FMDeviationsPsychometric(1) = Math.Sqrt(MainStartup.BaseLineFMDeviation ^ 2 + DevDelta)
                MainStartup.FMDeviationsPsychometric(2) = Math.Sqrt(MainStartup.BaseLineFMDeviation ^ 2 + 2 * DevDelta)
                MainStartup.FMDeviationsPsychometric(3) = Math.Sqrt(MainStartup.BaseLineFMDeviation ^ 2 + 3 * DevDelta)
                MainStartup.FMDeviationsPsychometric(4) = Math.Sqrt(MainStartup.BaseLineFMDeviation ^ 2 + 4 * DevDelta)
                MainStartup.FMDeviationsPsychometric(5) = Math.Sqrt(MainStartup.MaxLineFMModulationDeviation ^ 2)
            End If
            tmpString = ""
            For i = 1 To 5
                tmpString = tmpString + Convert.ToString(Math.Round(MainStartup.FMDeviationsPsychometric(i), 2)) + ";  "
                MainStartup.FMDDFinalRes(i, 1) = Math.Round(MainStartup.FMDeviationsPsychometric(i), 4)
            Next i
            RemainingFMDeviationsTextBox.Text = tmpString
        End If

    End Sub
    Private Sub FMSpacingTypeComboBox_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FMSpacingTypeComboBox.MouseHover

        ' The help text describes the choice in the combo box. The handlers read it through
        ' SelectedIndex.
        HelpLabel.Text = "Spacing between successive deviations"

    End Sub

    Private Sub FMSpacingTypeComboBox_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FMSpacingTypeComboBox.MouseLeave

        ' Clearing the help text here matches the other MouseLeave handlers, so help for one
        ' control never stays on screen after the pointer moves on.
        HelpLabel.Text = ""

    End Sub

    Private Sub FMSteadyStateDurationTextBox_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FMSteadyStateDurationTextBox.MouseLeave
        ' A steady-state time needs a rate to compare against, so it is refused while the rate box
        ' is empty.
        If FMSteadyStateDurationTextBox.Text <> "" And FMModulationRateTextBox.Text = "" Then
            HelpLabel.Text = ""
            MsgBox("Specify the FM rate first", , MainStartup.Msg)
            FMSteadyStateDurationTextBox.Text = ""
        Else
            ' An empty or non-numeric entry ends in the Catch, which leaves the box empty.
            FMSteadyStateDurationTextBox.ReadOnly = True
            Try
                Dim ssDuration As Double
                ssDuration = Convert.ToDouble(DalroLix.CheckForComas(FMSteadyStateDurationTextBox.Text))
                ' 500 / rate is the same half period in ms used by the rate handler. For example,
                ' at 4 Hz the steady-state time must be 0 to 125 ms.
                If ssDuration < 0 Or ssDuration > 500 / MainStartup.FMModulationRate Then
                    MsgBox("Number >0 and <" + Convert.ToString(500 / MainStartup.FMModulationRate) + " expected!", , MainStartup.Msg)
                    FMSteadyStateDurationTextBox.Text = ""
                Else
                    MainStartup.FMSteadyStateDuration = ssDuration
                    FMSteadyStateDurationTextBox.Text = DalroLix.CheckForComas(FMSteadyStateDurationTextBox.Text)
                    ' The transition time fills the rest of the half period, so steady state plus
                    ' transition always adds up to 500 / rate.
                    MainStartup.FMTransitionDuration = 1000 / MainStartup.FMModulationRate / 2 - MainStartup.FMSteadyStateDuration
                    ' The transition box is unlocked only for this write and locked again right
                    ' after, so it only shows the derived value.
                    FMTrasitionDurationTextBox.ReadOnly = False
                    ' The value is computed again from the same expression rather than read from
                    ' FMTransitionDuration, and it is rounded to 0.1 ms.
                    FMTrasitionDurationTextBox.Text = Convert.ToString(Math.Round(1000 / MainStartup.FMModulationRate / 2 - MainStartup.FMSteadyStateDuration, 1))
                    FMTrasitionDurationTextBox.ReadOnly = True
                End If
            Catch
                FMSteadyStateDurationTextBox.Text = ""
            End Try
        End If
        ' The help text is cleared on both paths, including after the warning path cleared it
        ' earlier.
        HelpLabel.Text = ""
    End Sub

    Private Sub FMSteadyStateDurationTextBox_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FMSteadyStateDurationTextBox.MouseHover
        ' Per this help text, a steady-state time of 0 ms makes the whole half period a
        ' transition.
        HelpLabel.Text = "The modulator can be sinusoidal or quasi-trapezoidal." & vbCrLf & "For sinusoidal modulation set the Steady state " & vbCrLf & "duration to 0. For quasi-trapezoidal modualtion, " & vbCrLf & "specify the time spent at each amplitude extreme"
        FMSteadyStateDurationTextBox.ReadOnly = False
    End Sub
    Private Sub FMTrasitionDurationTextBox_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FMTrasitionDurationTextBox.MouseHover
        ' This box is never unlocked on hover. Its value is written only by the rate and
        ' steady-state handlers.
        HelpLabel.Text = "Transition duration is calculated based on FM rate" & vbCrLf & "and steady state duration. This field is Read Only."
    End Sub

    Public Sub InputFileCreation()


        'Set the root of the application and create the Input_data directory if does not 
        'exist. The input and the output files are in the Input_data directory
        Dim RootFileName As String, InputFileName As String
        RootFileName = "FMDepthDiscriminationExample"
        InputFileName = RootFileName & ".in"
        ' SetCurrentDirectory changes the working directory of the whole process. The method moves
        ' into Input_data and then into the example folder, creating each one when it is missing.
        Directory.SetCurrentDirectory(MainStartup.ApplicationRootDirectory)
        If Not Directory.Exists("Input_data") Then
            Directory.CreateDirectory("Input_data")
        End If
        Directory.SetCurrentDirectory("Input_data")
        If Not Directory.Exists("FMDepthDiscriminationExample") Then
            Directory.CreateDirectory("FMDepthDiscriminationExample")
        End If
        Directory.SetCurrentDirectory("FMDepthDiscriminationExample")

        ' The array holds 41 entries, but only indices 0 to 27 are filled. The rest stay Nothing
        ' and are written as empty lines.
        Dim InputFile(40) As String

        ' The entries are fixed example values. None of them come from the form's boxes or from
        ' MainStartup.
        InputFile(0) = "Input data to FM psychometric function determination"
        InputFile(1) = "FM"
        InputFile(2) = "95"
        InputFile(3) = "1"
        InputFile(4) = "48000"
        InputFile(5) = "1"
        InputFile(6) = "FMDepthDiscriminationExample"
        InputFile(7) = "L"
        InputFile(8) = "1000"
        InputFile(9) = "70"
        InputFile(10) = "10"
        InputFile(11) = "0"
        InputFile(12) = "7"
        InputFile(13) = "1000"
        InputFile(14) = "300"
        InputFile(15) = "0"
        InputFile(16) = "0"
        InputFile(17) = "0"
        InputFile(18) = "-------"
        InputFile(19) = "-------"
        InputFile(20) = "2 AFC"
        InputFile(21) = "2d1u"
        InputFile(22) = "20"
        InputFile(23) = "0"
        InputFile(24) = "1"
        InputFile(25) = "1"
        InputFile(26) = "40"
        InputFile(27) = "1"


        ' File.WriteAllLines fails on a file with the read-only attribute, so an earlier copy must
        ' be made writable before it is overwritten.
        If File.Exists(InputFileName) Then
            File.SetAttributes(InputFileName, FileAttributes.Normal)
        End If
        File.WriteAllLines(InputFileName, InputFile)
        ' The new file is marked read-only again, so each call must clear that attribute before
        ' writing.
        File.SetAttributes(InputFileName, FileAttributes.ReadOnly)
        ' The working directory goes back to the application root, which the other directory steps
        ' here start from.
        Directory.SetCurrentDirectory(MainStartup.ApplicationRootDirectory)

    End Sub


    Private Sub RiseFallTextBox_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RiseFallTextBox.MouseHover

        HelpLabel.Text = "Enter the rise/decay time of the signal, in milliseconds."
        ' As with the other entry boxes, hovering unlocks this box. Its MouseLeave handler never
        ' locks it again.
        RiseFallTextBox.ReadOnly = False

    End Sub

    Private Sub RiseFallTextBox_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RiseFallTextBox.MouseLeave

        HelpLabel.Text = ""
        Try
            Dim RisefallTime As Double
            RisefallTime = Convert.ToDouble(DalroLix.CheckForComas(RiseFallTextBox.Text))
            ' The accepted range is 1 to 50 ms inclusive, checked after conversion, so text that
            ' is not a number goes to the Catch instead.
            If RisefallTime < 1 Or RisefallTime > 50 Then
                ' An out-of-range value leaves two spaces in the box rather than an empty string,
                ' and the stored rise/fall time keeps its earlier value.
                RiseFallTextBox.Text = "  "
                MsgBox("Number (>=1 and =< 50 ms expected!!", , MainStartup.Msg)
            Else
                MainStartup.RiseFallTime = RisefallTime
                RiseFallTextBox.Text = DalroLix.CheckForComas(RiseFallTextBox.Text)
            End If
        Catch
            ' Unreadable text empties the box, and MainStartup.RiseFallTime is left unchanged.
            RiseFallTextBox.Text = ""
        End Try


    End Sub
    Private Sub RemainingFMDeviationsTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles RemainingFMDeviationsTextBox.MouseLeave
        ' This box shows help on hover, so it clears the help text on leave like the editable
        ' boxes.
        HelpLabel.Text = ""
    End Sub

    Private Sub ModulatorStartingPhasesComboBox_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ModulatorStartingPhasesComboBox.MouseLeave

        ' The combo boxes below only clear the help text on leave. Their selections are not
        ' checked or stored in this part of the class.
        HelpLabel.Text = ""

    End Sub

    Private Sub OrderOfPresentationComboBox_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OrderOfPresentationComboBox.MouseLeave

        HelpLabel.Text = ""

    End Sub

    Private Sub NumberofPairsComboBox_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumberofPairsComboBox.MouseLeave

        HelpLabel.Text = ""

    End Sub

End Class
