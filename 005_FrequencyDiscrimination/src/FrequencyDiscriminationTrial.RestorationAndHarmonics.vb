' Fills the trial form from settings held in MainStartup, checks those settings, and keeps the
' form's layout, help text and turnpoint markers in step with them.
' FrequencyDiscriminationDataRestoration writes each stored value into its control, then validates
' the method, procedure, experiment type and ear, raising an exception on anything unrecognised.
' Setting ExperimentTypeTextBox fires its TextChanged handler, which shows or hides the harmonic
' group box and resizes the form through DisplayHarmonicGroupBox or HideHArmonicGroupBox. Several
' text boxes become editable on mouse hover and are parsed, range-checked and locked again on
' mouse leave, writing accepted values back into MainStartup. GreenSlider and GreenSliderOff draw
' and clear up to twelve markers that track turnpoints.
Imports System.Windows.Forms
Imports System.IO

Partial Public Class FrequencyDiscriminationTrial
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies the stored run settings into the controls first and validates afterwards, so the form
    ''' is already filled when a check fails. None of the checks are caught here; any
    ''' FormatException propagates to the caller.
    ''' </summary>
    Public Sub FrequencyDiscriminationDataRestoration()


        ' Summary of the run is entered
        ExperimentTypeTextBox.Text = MainStartup.ExperimentType
        ExperimentTypeComboBox.Text = MainStartup.ExperimentType
        SubjectTextBox.Text = MainStartup.Subject
        EarTextBox.Text = MainStartup.Ear
        ' A Double is assigned to Text and turned back into a string by implicit conversion, so
        ' the displayed text uses the current culture's number format.
        SignalFrequencyTextBox.Text = Convert.ToDouble(MainStartup.SignalFrequency)
        SignalLevelTextBox.Text = Convert.ToDouble(MainStartup.SignalLevel)
        NumberOfComponentsTextBox.Text = Convert.ToDouble(MainStartup.NumberOFCOmponents)
        FrequencyRovingTextBox.Text = Convert.ToDouble(MainStartup.FrequencyRoving)
        SignalDurationTextBox.Text = Convert.ToDouble(MainStartup.SignalDuration_MS)
        ISITextBox.Text = Convert.ToDouble(MainStartup.isi_MS)
        SignalLevelRovingTextBox.Text = Convert.ToDouble(MainStartup.SignalLevelRoving)
        InitialFrequencyDifferenceTextBox.Text = Convert.ToDouble(MainStartup.InitialFrequencyDifference)

        ' Only the HC type restores the harmonic settings. The comparison uses ToUpper, so "hc"
        ' matches as well.
        If MainStartup.ExperimentType.ToUpper = "HC" Then
            HaronicsPropertiesGroupBox.Visible = True
            Dim ComponentsNumbersStr As String = ""
            ' Joins the component numbers with a trailing space after each one. For {1, 3, 5} this
            ' builds "1 3 5 ", and Trim turns it into "1 3 5".
            For irr As Integer = 0 To MainStartup.CommponentsNumbers.Length - 1
                ComponentsNumbersStr = ComponentsNumbersStr & Convert.ToString(MainStartup.CommponentsNumbers(irr)) & " "
            Next irr
            ComponentsNumbersTextBox.Text = ComponentsNumbersStr.Trim
            ' Re-applies the currently selected item as the combo text. This needs an item to be
            ' selected, because with SelectedIndex -1 the Items indexer throws.
            LevelRandomizationTypeComboBox.Text = LevelRandomizationTypeComboBox.Items(LevelRandomizationTypeComboBox.SelectedIndex)
            ComponentsPhasesComboBox.Text = ComponentsPhasesComboBox.Items(ComponentsPhasesComboBox.SelectedIndex)
            HotComponentNumberTextBox.Text = Convert.ToString(MainStartup.HotComponentNumber)
            FrequencyShiftDirectionComboBox.Text = FrequencyShiftDirectionComboBox.Items(FrequencyShiftDirectionComboBox.SelectedIndex)
            MaskerTypeComboBox.Text = MaskerTypeComboBox.Items(MaskerTypeComboBox.SelectedIndex)
            MaskerLevelTextBox.Text = Convert.ToString(MainStartup.MaskerLevelForHC)
        End If

        ' NB is the only type that shows and enables the narrow-band group. Method and procedure
        ' are restored in both branches, so neither branch skips them.
        If MainStartup.ExperimentType.ToUpper = "NB" Then
            NBCentreFrequencyTextBox.Text = Convert.ToDouble(MainStartup.NBCentreFrequency)
            NBBandwidthTextBox.Text = Convert.ToDouble(MainStartup.NBBandwidth)
            MethodComboBox.Text = MainStartup.Method
            DecisionComboBox.Text = MainStartup.Procedure
            NBGroupBox.Visible = True
            NBGroupBox.Enabled = True
        Else
            MethodComboBox.Text = MainStartup.Method
            DecisionComboBox.Text = MainStartup.Procedure
        End If

        ' Changes the process-wide working directory, so every later relative file path resolves
        ' against the application root.
        Directory.SetCurrentDirectory(MainStartup.ApplicationRootDirectory)

        Select Case MainStartup.Method
            Case "2 AFC", "3 AFC"
            Case Else
                Convert.ToDouble("")
        End Select

        ' Uses the same deliberate exception for any decision rule other than "2d1u" or "3d1u".
        ' This match is also case-sensitive.
        Select Case MainStartup.Procedure
            Case "2d1u", "3d1u"
            Case Else
                Convert.ToDouble("")
        End Select


        ' Only SS, HC and NB pass, in any letter case.
        Select Case MainStartup.ExperimentType.ToUpper
            Case "SS", "HC", "NB"
            Case Else
                Convert.ToDouble("")
        End Select

        ' For the non-NB types, hides the narrow-band group and re-enables the frequency,
        ' component and roving fields.
        If MainStartup.ExperimentType.ToUpper <> "NB" Then
            ' The unsed NB options are disabled
            NBGroupBox.Visible = False
            SignalFrequencyTextBox.Enabled = True
            NumberOfComponentsTextBox.Enabled = True
            FrequencyRovingTextBox.Enabled = True
        End If

        ' The ear must be R or L in either case. This is the last check, so an invalid ear fails
        ' after every control has already been filled.
        Select Case MainStartup.Ear.ToUpper
            Case "R", "L"
            Case Else
                Convert.ToDouble("")
        End Select

    End Sub

    ''' <summary>
    ''' Setting MinimumSize and MaximumSize to 700x740 forces the form to that size, which overrides
    ''' the 712x480 just assigned. The control buttons move down to y=635, below the harmonic group.
    ''' </summary>
    Public Sub DisplayHarmonicGroupBox()
        HaronicsPropertiesGroupBox.Visible = True
        Me.Size = New Size(712, 480)
        Me.MaximumSize = New Size(700, 740)
        Me.MinimumSize = New Size(700, 740)
        ControlButtonGroupBox.Location = New Point(10, 635)
    End Sub

    ''' <summary>
    ''' Fixes the form at 685x485 and moves the control buttons up to y=370, where the hidden
    ''' harmonic group used to be.
    ''' </summary>
    Public Sub HideHArmonicGroupBox()
        HaronicsPropertiesGroupBox.Visible = False
        Me.Size = New Size(685, 485)
        Me.MaximumSize = New Size(685, 485)
        Me.MinimumSize = New Size(685, 485)
        ControlButtonGroupBox.Location = New Point(10, 370)
    End Sub

    ''' <summary>
    ''' Unlocks the box only while the pointer rests on it. The MouseLeave handler locks it again
    ''' and parses the contents.
    ''' </summary>
    Private Sub ComponentsNumbersTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComponentsNumbersTextBox.MouseHover
        ComponentsNumbersTextBox.ReadOnly = False
        HelpLabel.Text = "Give all numbers of components in hahmonic complex." & Chr(13) & Chr(10) & "Separate Successive numbers w space"
    End Sub

    ''' <summary>
    ''' Rebuilds MainStartup.CommponentsNumbers from scratch each time the pointer leaves the box.
    ''' Every failure path ends in the same message box.
    ''' </summary>
    Public Sub ComponentsNumbersTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComponentsNumbersTextBox.MouseLeave
        ' All components numbers are listed and checked for repeatitions or possible errors
        ComponentsNumbersTextBox.ReadOnly = True

        Try
            ' Splits on single spaces. Any doubled, leading or trailing space, and also empty
            ' text, yields an empty item, and Convert.ToInt16 then throws on it.
            Dim ArrayOfItems As String() = Split(ComponentsNumbersTextBox.Text, " ")
            Dim NofIt As Integer = ArrayOfItems.Length
            ' ReDim without Preserve clears the array before parsing. If parsing fails part-way,
            ' the array keeps the values parsed so far and zeros in the rest.
            ReDim MainStartup.CommponentsNumbers(NofIt - 1)
            For w As Integer = 0 To NofIt - 1
                MainStartup.CommponentsNumbers(w) = Convert.ToInt16(ArrayOfItems(w))
            Next w

            ' Compares every pair once. For "2 4 2" the pair at positions 0 and 2 matches, and the
            ' deliberate FormatException jumps to the Catch.
            For z1 As Integer = 0 To NofIt - 1
                For z2 As Integer = z1 + 1 To NofIt - 1
                    If MainStartup.CommponentsNumbers(z1) = MainStartup.CommponentsNumbers(z2) Then
                        Convert.ToDouble("")
                    End If
                Next z2
            Next z1
        Catch
            ' Appears for duplicates and also for non-numeric or out-of-Int16 input, because all
            ' of them raise an exception into this Catch.
            MsgBox("Repeted component numbers!!", MsgBoxStyle.OkOnly, MainStartup.Msg)
        End Try

    End Sub

    Private Sub ComponentsNumbersTextBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComponentsNumbersTextBox.TextChanged
    End Sub

    Public Sub MaskerLevelTextBox_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MaskerLevelTextBox.MouseLeave
        HelpLabel.Text = ""
    End Sub


    ''' <summary>
    ''' Has no Handles clause. Hovering over MaskerLevelTextBox is handled by
    ''' MaskerTypeComboBox_MouseHover instead.
    ''' </summary>
    Public Sub MaskerLevelTextBox_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs)
        HelpLabel.Text = "This option in still uder construction"
    End Sub

    Public Sub HotComponentNumberTextBox_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HotComponentNumberTextBox.MouseLeave
        ' The hot component is check i.e. if it is between zero and the highest component number - 1
        ' minus the hot component number should not be part of the components group
        HelpLabel.Text = ""
        Dim HotCompFr As Integer
        Dim hotfound As Boolean = False
        HotComponentNumberTextBox.ReadOnly = True
        ' The accepted range is 1 to 21 inclusive. An input of 0 or 22 clears the box and shows
        ' the range message, and the deliberate exception then shows the second message as well.
        Try
            ' The text passes through DalroLix.CheckForComas before it is parsed as an Int16.
            ' Non-numeric text goes straight to the Catch.
            HotCompFr = Convert.ToInt16(DalroLix.CheckForComas(HotComponentNumberTextBox.Text))
            If HotCompFr < 1 Or HotCompFr > 21 Then
                HotComponentNumberTextBox.Text = ""
                MsgBox("Number >0 and <20 expected!", MsgBoxStyle.OkOnly, MainStartup.Msg)
                Convert.ToDouble("")
            Else
                For ct As Integer = 0 To MainStartup.CommponentsNumbers.Length - 2
                    If HotCompFr = MainStartup.CommponentsNumbers(ct) Then hotfound = True
                Next ct
                ' Stores the value and rewrites the box with its parsed form, so "07" is shown as
                ' "7".
                MainStartup.HotComponentNumber = Convert.ToInt16(DalroLix.CheckForComas(HotComponentNumberTextBox.Text))
                HotComponentNumberTextBox.Text = Convert.ToString(Convert.ToInt16(DalroLix.CheckForComas(HotComponentNumberTextBox.Text)))
            End If
        Catch
            HotComponentNumberTextBox.Text = ""
            MsgBox("Check hot component number", MsgBoxStyle.OkOnly, MainStartup.Msg)
        End Try
    End Sub

    Public Sub HotComponentNumberTextBox_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HotComponentNumberTextBox.MouseHover
        HotComponentNumberTextBox.ReadOnly = False
    End Sub

    ''' <summary>
    ''' Runs both when the user types and when the restoration sets the text, so the layout always
    ''' follows the experiment type.
    ''' </summary>
    Private Sub ExperimentTypeTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExperimentTypeTextBox.TextChanged
        ' the harmonic complex settings
        If ExperimentTypeTextBox.Text.ToUpper = "HC" Then
            DisplayHarmonicGroupBox()
        Else
            HideHArmonicGroupBox()
        End If

    End Sub

    ''' <summary>
    ''' Shares one handler across the masker label, text box, combo box and unit label, so all of
    ''' them show the same help text.
    ''' </summary>
    Private Sub MaskerTypeComboBox_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dBSPLLabel.MouseHover, MaskerLevelTextBox.MouseHover, MaskerLevelLabel.MouseHover, MaskerTypeComboBox.MouseHover, MaskerTypeLabelLabel.MouseHover
        HelpLabel.Text = "This option in still uder construction"
    End Sub

    Private Sub MaskerTypeComboBox_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MaskerTypeComboBox.MouseLeave
        HelpLabel.Text = ""
    End Sub

    ''' <summary>
    ''' Shows the marker for the current turnpoint only. Markers drawn for earlier turnpoints stay
    ''' visible, so repeated calls build a growing bar.
    ''' </summary>
    Public Sub GreenSlider()
        Dim GreenButtonLocation As Point
        Dim GreenButtonSize As Size
        Dim GreenLoc As Integer
        GreenButtonLocation.Y = 443
        GreenButtonSize.Height = 10
        ' The marker width depends on the total number of turnpoints: 8 gives 77, 10 gives 61 and
        ' 12 gives 51. Any other total leaves the width at 0.
        If MainStartup.TotalNofTurnpoints = 8 Then
            GreenButtonSize.Width = 77
        End If
        If MainStartup.TotalNofTurnpoints = 10 Then
            GreenButtonSize.Width = 61
        End If
        If MainStartup.TotalNofTurnpoints = 12 Then
            GreenButtonSize.Width = 51
        End If
        GreenLoc = 8
        If MainStartup.TurnpointNumber = 1 Then
            ' X is 8 + (width + 5) × (n − 1). With 10 turnpoints, the 4th marker sits at 8 + 66 ×
            ' 3 = 206, and the 10th ends at 602 + 61 = 663.
            GreenButtonLocation.X = GreenLoc + (GreenButtonSize.Width + 5) * (MainStartup.TurnpointNumber - 1)
            MButton1.Size = GreenButtonSize
            MButton1.Location = GreenButtonLocation
            MButton1.Visible = True
            ' Refresh repaints immediately, so the marker appears even if the caller keeps the UI
            ' thread busy afterwards.
            MButton1.Refresh()

        End If
        If MainStartup.TurnpointNumber = 2 Then
            GreenButtonLocation.X = GreenLoc + (GreenButtonSize.Width + 5) * (MainStartup.TurnpointNumber - 1)
            MButton2.Size = GreenButtonSize
            MButton2.Location = GreenButtonLocation
            MButton2.Visible = True
            MButton2.Refresh()
        End If
        If MainStartup.TurnpointNumber = 3 Then
            GreenButtonLocation.X = GreenLoc + (GreenButtonSize.Width + 5) * (MainStartup.TurnpointNumber - 1)
            MButton3.Size = GreenButtonSize
            MButton3.Location = GreenButtonLocation
            MButton3.Visible = True
            MButton3.Refresh()
        End If
        If MainStartup.TurnpointNumber = 4 Then
            GreenButtonLocation.X = GreenLoc + (GreenButtonSize.Width + 5) * (MainStartup.TurnpointNumber - 1)
            MButton4.Size = GreenButtonSize
            MButton4.Location = GreenButtonLocation
            MButton4.Visible = True
            MButton4.Refresh()
        End If
        If MainStartup.TurnpointNumber = 5 Then
            GreenButtonLocation.X = GreenLoc + (GreenButtonSize.Width + 5) * (MainStartup.TurnpointNumber - 1)
            MButton5.Size = GreenButtonSize
            MButton5.Location = GreenButtonLocation
            MButton5.Visible = True
            MButton5.Refresh()
        End If
        If MainStartup.TurnpointNumber = 6 Then
            GreenButtonLocation.X = GreenLoc + (GreenButtonSize.Width + 5) * (MainStartup.TurnpointNumber - 1)
            MButton6.Size = GreenButtonSize
            MButton6.Location = GreenButtonLocation
            MButton6.Visible = True
            MButton6.Refresh()
        End If
        If MainStartup.TurnpointNumber = 7 Then
            GreenButtonLocation.X = GreenLoc + (GreenButtonSize.Width + 5) * (MainStartup.TurnpointNumber - 1)
            MButton7.Size = GreenButtonSize
            MButton7.Location = GreenButtonLocation
            MButton7.Visible = True
            MButton7.Refresh()
        End If
        If MainStartup.TurnpointNumber = 8 Then
            GreenButtonLocation.X = GreenLoc + (GreenButtonSize.Width + 5) * (MainStartup.TurnpointNumber - 1)
            MButton8.Size = GreenButtonSize
            MButton8.Location = GreenButtonLocation
            MButton8.Visible = True
            MButton8.Refresh()
        End If
        If MainStartup.TurnpointNumber = 9 Then
            GreenButtonLocation.X = GreenLoc + (GreenButtonSize.Width + 5) * (MainStartup.TurnpointNumber - 1)
            MButton9.Size = GreenButtonSize
            MButton9.Location = GreenButtonLocation
            MButton9.Visible = True
            MButton9.Refresh()
        End If
        If MainStartup.TurnpointNumber = 10 Then
            GreenButtonLocation.X = GreenLoc + (GreenButtonSize.Width + 5) * (MainStartup.TurnpointNumber - 1)
            MButton10.Size = GreenButtonSize
            MButton10.Location = GreenButtonLocation
            MButton10.Visible = True
            MButton10.Refresh()
        End If
        If MainStartup.TurnpointNumber = 11 Then
            GreenButtonLocation.X = GreenLoc + (GreenButtonSize.Width + 5) * (MainStartup.TurnpointNumber - 1)
            MButton11.Size = GreenButtonSize
            MButton11.Location = GreenButtonLocation
            MButton11.Visible = True
            MButton11.Refresh()
        End If
        If MainStartup.TurnpointNumber = 12 Then
            GreenButtonLocation.X = GreenLoc + (GreenButtonSize.Width + 5) * (MainStartup.TurnpointNumber - 1)
            MButton12.Size = GreenButtonSize
            MButton12.Location = GreenButtonLocation
            MButton12.Visible = True
            MButton12.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Hides all twelve markers so GreenSlider can start a new bar for the next run.
    ''' </summary>
    Public Sub GreenSliderOff()
        MButton1.Visible = False
        MButton2.Visible = False
        MButton3.Visible = False
        MButton4.Visible = False
        MButton5.Visible = False
        MButton6.Visible = False
        MButton7.Visible = False
        MButton8.Visible = False
        MButton9.Visible = False
        MButton10.Visible = False
        MButton11.Visible = False
        MButton12.Visible = False
    End Sub

    ''' <summary>
    ''' Maps combo indices 0, 1 and 2 to totals of 8, 10 and 12. Any other index leaves
    ''' TotalNofTurnpoints unchanged.
    ''' </summary>
    Private Sub NoOfTurnpointsComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NoOfTurnpointsComboBox.SelectedIndexChanged
        If NoOfTurnpointsComboBox.SelectedIndex = 0 Then MainStartup.TotalNofTurnpoints = 8
        If NoOfTurnpointsComboBox.SelectedIndex = 1 Then MainStartup.TotalNofTurnpoints = 10
        If NoOfTurnpointsComboBox.SelectedIndex = 2 Then MainStartup.TotalNofTurnpoints = 12
    End Sub

    Private Sub NoOfTurnpointsComboBox_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NoOfTurnpointsComboBox.MouseHover
        HelpLabel.Text = "Choose the number of turnpoints needed for termination" & Chr(13) & Chr(10) & _
        "of a run. For 8, 10 or 12 turnpoints, the final threshold " & Chr(13) & Chr(10) & _
        "is based on the mean level at the last 4, 8 or 8 turnpoints" & Chr(13) & Chr(10) & "respectively."
    End Sub

    Private Sub NoOfTurnpointsComboBox_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NoOfTurnpointsComboBox.MouseLeave
        HelpLabel.Text = ""
    End Sub

    Private Sub MethodComboBox_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MethodComboBox.MouseHover
        HelpLabel.Text = "Choose the measurement method from:" & Chr(13) & Chr(10) & _
        "(1) Two-alternative forced-choice (2AFC)" & Chr(13) & Chr(10) & _
        "(2) Three-alternative forced-choice (3AFC)"
    End Sub

    Private Sub MethodComboBox_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MethodComboBox.MouseLeave
        HelpLabel.Text = ""
    End Sub

    Private Sub DecisionComboBox_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DecisionComboBox.MouseHover
        HelpLabel.Text = "Choose the decision rule from" & Chr(13) & Chr(10) & _
        "(1) Two-down one-up (2d1u)" & Chr(13) & Chr(10) & _
        "(2) Three-down one-up (3d1u)"
    End Sub

    Private Sub DecisionComboBox_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DecisionComboBox.MouseLeave
        HelpLabel.Text = ""
    End Sub

    ''' <summary>
    ''' Accepts 0 to 50 ms inclusive and stores the value only when it is in range. A parse failure
    ''' clears the box without any message.
    ''' </summary>
    Private Sub RiseDecayTimeTextBox_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RiseDecayTimeTextBox.MouseLeave
        Dim RiseDecayTime As Double
        Try
            RiseDecayTime = Convert.ToDouble(DalroLix.CheckForComas(RiseDecayTimeTextBox.Text))
            If RiseDecayTime < 0 Or RiseDecayTime > 50 Then
                RiseDecayTimeTextBox.Text = ""
                MsgBox("Number (>=0 and <50) expexted!!", MsgBoxStyle.OkOnly, MainStartup.Msg)
            Else
                MainStartup.RiseDecayTime = RiseDecayTime
                RiseDecayTimeTextBox.Text = DalroLix.CheckForComas(RiseDecayTimeTextBox.Text)
            End If
        Catch
            RiseDecayTimeTextBox.Text = ""
        End Try
        ' Locks the box on every exit path, matching the unlock done in
        ' RiseDecayTimeTextBox_MouseHover.
        RiseDecayTimeTextBox.ReadOnly = True
        HelpLabel.Text = ""

    End Sub

    Private Sub RiseDecayTimeTextBox_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RiseDecayTimeTextBox.MouseHover
        HelpLabel.Text = "Enter the signal rise/decay time in milliseconds(!)." & Chr(13) & Chr(10) & _
        "It should not be shorter than 0 and longer than 50 ms."
        RiseDecayTimeTextBox.ReadOnly = False
    End Sub

    Private Sub MethodComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MethodComboBox.SelectedIndexChanged

    End Sub

End Class
