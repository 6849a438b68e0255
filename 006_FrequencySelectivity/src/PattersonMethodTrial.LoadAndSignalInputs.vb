Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Public Class PattersonMethodTrial
    Inherits System.Windows.Forms.Form

    Public WithEvents InitialDataGroupBox As System.Windows.Forms.GroupBox

    ''' <summary>
    ''' Shared by all instances of the form and False at start, so by default loading needs the
    ''' parent process to be running.
    ''' </summary>
    Public Shared calrelin As Boolean = False

    Public Sub PattersonMethodTrial_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim myProcesses As Process()
        Dim i As Integer
        Dim IsExists As Boolean = False
        ' GetProcessesByName returns an empty array when nothing matches, so the loop body never
        ' runs and IsExists stays False.
        myProcesses = Process.GetProcessesByName("Psychoacoustics_Main")
        For i = 0 To myProcesses.Length - 1
            ' The name must match exactly, with no extension. Setting calrelin to True skips this
            ' check, so the form can open without the parent suite running.
            If myProcesses(i).ProcessName = "Psychoacoustics_Main" Then
                IsExists = True
            End If
        Next

        ' Or evaluates both sides. The whole process scan above always runs, even when calrelin is
        ' already True.
        If IsExists Or calrelin Then
            ' Runs before the form is shown and before either combo box gets its first selection.
            FreqSelMain.POCZ()
            Me.Show()
            Me.Refresh()
            ' Index 0 picks the first item of each list, so each combo box must already hold at
            ' least one item when the form loads.
            NoiseLevelSpecificationComboBox.SelectedIndex = 0
            NoOfTurnpointsComboBox.SelectedIndex = 0
        Else
            MsgBox("Run PSYCHOACOUSTICS first")
            ' MsgBox blocks until the user dismisses it, so the exit comes only after the message
            ' has been read.
            Application.Exit()
        End If
    End Sub


    Public Sub SubjectTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SubjectTextBox.TextChanged
        Try
            Dim name As String = SubjectTextBox.Text
            Dim i As Integer
            ' Only character codes 48–57, 65–90, 97–122 and 32 (space) pass. The help text
            ' explains why: the subject name is used to create the input and output files.
            For i = 0 To name.Length - 1
                ' Each character is converted to its code and tested against the allowed ranges.
                ' For "Jo.e", the "." is code 46: it lies in none of the three ranges and is not
                ' 32, so it is rejected, and the text becomes "Joe".
                If (Convert.ToInt16(name(i)) < 48 Or Convert.ToInt16(name(i)) > 57) _
                  And (Convert.ToInt16(name(i)) < 65 Or Convert.ToInt16(name(i)) > 90) _
                  And (Convert.ToInt16(name(i)) < 97 Or Convert.ToInt16(name(i)) > 122) _
                  And Not (Convert.ToInt16(name(i)) = 32) Then
                    MsgBox(name(i) & "  -  invalid character in the name", , FreqSelMain.Msg)
                    ' A rejected character is removed from the text where it was found.
                    ' Assigning Text raises TextChanged again, so the shorter text is
                    ' checked again and this loop stops.
                    SubjectTextBox.Text = name.Remove(i, 1)
                    Exit For
                Else
                    ' Subject gets the whole text, not one character, and is overwritten once for
                    ' each valid character before the loop ends.
                    FreqSelMain.Subject = name
                End If
            Next

        Catch
            ' A character whose code exceeds Int16's range makes Convert.ToInt16 throw an overflow
            ' exception, and this clears the whole box rather than only that character.
            SubjectTextBox.Text = ""
        End Try
        ' Empty text leaves FreqSelMain.Subject at its previous value.
        If Not SubjectTextBox.Text = "" Then FreqSelMain.Subject = SubjectTextBox.Text
    End Sub

    Private Sub SubjectTextBox_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SubjectTextBox.MouseClick
        HelpLabel.Text = "Enter subject name or  his/her initials." & vbCrLf & _
        "Based on the subject's name/initials, input " & vbCrLf & _
        "and output files will be created and updated. " & vbCrLf & _
        "Therefore do not use symbols like \? /.,<> etc."
        SubjectTextBox.Enabled = True
    End Sub

    Private Sub SubjectTextBox_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SubjectTextBox.MouseHover
        HelpLabel.Text = "Enter subject name or  his/her initials." & vbCrLf & _
     "Based on the subject's name/initials, input " & vbCrLf & _
     "and output files will be created and updated. " & vbCrLf & _
     "Therefore do not use symbols like \? /.,<> etc."
    End Sub

    Private Sub SubjectTextBox_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SubjectTextBox.MouseLeave
        HelpLabel.Text = ""
    End Sub

    Private Sub EarTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EarTextBox.TextChanged
        Try
            Dim earText As String = EarTextBox.Text.ToUpper
            ' Because of ToUpper, "r" and "l" are accepted. Anything else, including "RL" or a
            ' space, is cleared.
            If Not (earText = "R") And Not (earText = "L") Then
                EarTextBox.Text = ""
            Else
                FreqSelMain.Ear = earText
            End If
        Catch
            EarTextBox.Text = ""
        End Try
        ' This runs on every path, so a rejected entry leaves FreqSelMain.Ear as an empty string
        ' instead of its old value. An accepted "l" is stored as "L", while the box still shows
        ' "l".
        FreqSelMain.Ear = EarTextBox.Text.ToUpper
    End Sub

    Private Sub EarTextBox_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles EarTextBox.MouseClick
        HelpLabel.Text = "Enter  R  or  L  for right and left ear respectively"
    End Sub

    Private Sub EarTextBox_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EarTextBox.MouseHover
        HelpLabel.Text = "Enter  R  or  L  for right and left ear respectively"
    End Sub

    Private Sub EarTextBox_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EarTextBox.MouseLeave
        HelpLabel.Text = ""
    End Sub

    ''' <summary>
    ''' The click text is longer than the hover text for this box. Both are replaced when the mouse
    ''' leaves.
    ''' </summary>
    Private Sub SignalFrequencyTextBox_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SignalFrequencyTextBox.MouseClick
        HelpLabel.Text = "Signal frequency refers to the frequency" & vbCrLf & _
        "of sinusoidal signal pules  to be detected." & vbCrLf & _
        "Enter the number from the range" & vbCrLf & _
        "of 20 Hz to 20 kHz."
    End Sub
    Private Sub SignalFrequencyTextBox_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SignalFrequencyTextBox.MouseHover
        HelpLabel.Text = "Enter the frequency of the sinusoidal signal." & vbCrLf & _
        "Any value between  20 Hz to 20 kHz is allowed."

    End Sub

    Private Sub SignalFrequencyTextBox_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SignalFrequencyTextBox.MouseLeave
        HelpLabel.Text = ""
        Try
            ' The upper limit follows the sampling rate. With a SamplingRate of 44100 the limit is
            ' 44100 / 2 - 1 = 22049, so 25000 is rejected and 1000 is stored.
            Dim f As Double = Convert.ToDouble(DalroLix.CheckForComas(SignalFrequencyTextBox.Text))
            If f < 20 Or f > FreqSelMain.SamplingRate / 2 - 1 Then
                ' The rejected text is replaced with two spaces rather than emptied, and
                ' SignalFrequency keeps its old value.
                SignalFrequencyTextBox.Text = "  "
                MsgBox("Number (>=20 and <" & Convert.ToString(FreqSelMain.SamplingRate / 2 - 1) & _
                       " expected!!", , FreqSelMain.Msg)
            Else
                FreqSelMain.SignalFrequency = f
                ' The box is rewritten with the CheckForComas result, so it shows the same text
                ' that was parsed.
                SignalFrequencyTextBox.Text = DalroLix.CheckForComas(SignalFrequencyTextBox.Text)
            End If
        Catch
            ' Any exception from CheckForComas or from parsing, such as non-numeric text, blanks
            ' the box and leaves SignalFrequency unchanged.
            SignalFrequencyTextBox.Text = ""
        End Try
    End Sub

    Private Sub SignalLevelTextBox_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SignalLevelTextBox.MouseClick
        HelpLabel.Text = "Enter the initial signal level in dB SPL"
    End Sub

    Private Sub SignalLevelTextBox_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SignalLevelTextBox.MouseHover
        HelpLabel.Text = "Enter the signal level in dB SPL"
    End Sub

    Private Sub SignalLevelTextBox_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SignalLevelTextBox.MouseLeave
        HelpLabel.Text = ""
        Try
            Dim d As Double = Convert.ToDouble(DalroLix.CheckForComas(SignalLevelTextBox.Text))
            ' Both bounds are inclusive: a value equal to MinLevelForSine or MaxLevelForSine is
            ' stored.
            If d > FreqSelMain.MaxLevelForSine Or d < FreqSelMain.MinLevelForSine Then
                MsgBox("Number from a range of (" & FreqSelMain.MinLevelForSine.ToString & " : " & _
                    FreqSelMain.MaxLevelForSine.ToString & ") expected!!", , FreqSelMain.Msg)
                SignalLevelTextBox.Text = ""
            Else
                FreqSelMain.SignalLevel = d
                ' As with the frequency box, the shown text is made to match the form that was
                ' parsed.
                SignalLevelTextBox.Text = DalroLix.CheckForComas(SignalLevelTextBox.Text)
            End If
        Catch
            SignalLevelTextBox.Text = ""
        End Try
    End Sub

    Private Sub LowerGTextBox_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LowerGTextBox.MouseClick
        HelpLabel.Text = "This is the difference in frequency between the signal " & vbCrLf & _
           "frequency and the upper edge of the lower band divided" & vbCrLf & _
           "by the signal frequency."
    End Sub

    Private Sub LowerGTextBox_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LowerGTextBox.MouseHover
        HelpLabel.Text = "This is the difference in frequency between the signal " & vbCrLf & _
           "frequency and the upper edge of the lower band divided" & vbCrLf & _
           "by the signal frequency."
    End Sub

    Private Sub LowerGTextBox_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LowerGTextBox.MouseLeave
        HelpLabel.Text = ""
        Try
            Dim g As Double = Convert.ToDouble(DalroLix.CheckForComas(LowerGTextBox.Text))
            ' Both ends are inclusive. Going by the help text, a g of 0.2 with a 1000 Hz signal
            ' puts the lower band's upper edge 200 Hz below the signal, at 800 Hz.
            If g < 0 Or g > 0.7 Then
                LowerGTextBox.Text = ""
                MsgBox("Number (>=0 and <=0.7) expected!!", , FreqSelMain.Msg)
            Else
                FreqSelMain.LowerG = g
                LowerGTextBox.Text = DalroLix.CheckForComas(LowerGTextBox.Text)
            End If
        Catch
            ' Parse failures clear the box and leave FreqSelMain.LowerG unchanged.
            LowerGTextBox.Text = ""
        End Try
    End Sub

    Private Sub LowerBandwidthTextBox_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LowerBandwidthTextBox.MouseClick
        HelpLabel.Text = "Enter the bandwidth of the lower band"
    End Sub

    Private Sub LowerBandwidthTextBox_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LowerBandwidthTextBox.MouseHover
        HelpLabel.Text = "Enter the bandwidth of the lower band"
    End Sub

    Private Sub LowerBandwidthTextBox_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LowerBandwidthTextBox.MouseLeave
        HelpLabel.Text = ""
        Try
            Dim b As Double = Convert.ToDouble(DalroLix.CheckForComas(LowerBandwidthTextBox.Text))
            ' Zero is excluded and 22000 is allowed. Unlike the signal frequency, this limit is
            ' fixed and does not depend on SamplingRate.
            If b <= 0 Or b > 22000 Then
                LowerBandwidthTextBox.Text = ""
                MsgBox("Number (>0 and <=22000) expected!!", , FreqSelMain.Msg)
            Else
                FreqSelMain.LowerBandwidth = b
                LowerBandwidthTextBox.Text = DalroLix.CheckForComas(LowerBandwidthTextBox.Text)
            End If
        Catch
            ' As with the other numeric boxes, a failed parse blanks the text and keeps the
            ' earlier LowerBandwidth.
            LowerBandwidthTextBox.Text = ""
        End Try
    End Sub

End Class
