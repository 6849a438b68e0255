' Keeps four flanker rows on the form in step with shared per-flanker arrays indexed 1 to 4:
' FlankerFrequency, FlankerBandwidth, FlankerLevel and FlankerModulationType, with FlankerType
' read during level checks. Each editable box follows one cycle. MouseHover makes it writable and
' puts a hint in NewFlankerHelpLabel, and MouseLeave makes it read-only again, clears the hint and
' parses the text. A good value goes into the row's array slot; otherwise the box is blanked and
' the stored value is kept. Frequency and bandwidth limits come from SamplingRate, and bandwidth
' checks use the row's already stored FlankerFrequency, so frequency has to be committed before
' bandwidth. Typing T into a type box disables that row's bandwidth box and zeroes its bandwidth.
Option Strict Off
Option Explicit On
Imports MDI.MainStartup
Partial Public Class NewFlankers
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Switches flanker 1's bandwidth box on the carrier type. "T" disables the box and zeroes
    ''' FlankerBandwidth(1). Any other text, including "N", an empty box or a half-typed entry,
    ''' enables it and shows the stored bandwidth again. FlankerType(1) is not written here.
    ''' </summary>
    Private Sub Flanker1TypeTextBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Flanker1TypeTextBox.TextChanged
        Flanker1TypeTextBox.Text = Flanker1TypeTextBox.Text.ToUpper
        ' The text was upper-cased just above, so a typed "t" also matches here.
        If Flanker1TypeTextBox.Text = "T" Then
            Flanker1BandwidthTextBox.Text = ""
            Flanker1BandwidthTextBox.Enabled = False
            ' The array slot is zeroed as well as the box, so a tone row keeps no old bandwidth.
            ' For example, with 500 stored, switching to T and back to N makes the box show "0".
            FlankerBandwidth(1) = 0
        Else
            ' The bandwidth box is refilled from the array rather than keeping what was typed, so
            ' it always shows the last committed value.
            Flanker1BandwidthTextBox.Enabled = True
            Flanker1BandwidthTextBox.Text = FlankerBandwidth(1).ToString
        End If
    End Sub

    ''' <summary>
    ''' Same carrier-type switching as flanker 1, applied to slot 2 and flanker 2's bandwidth box.
    ''' </summary>
    Private Sub Flanker2TypeTextBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Flanker2TypeTextBox.TextChanged
        Flanker2TypeTextBox.Text = Flanker2TypeTextBox.Text.ToUpper
        If Flanker2TypeTextBox.Text = "T" Then
            Flanker2BandwidthTextBox.Text = ""
            Flanker2BandwidthTextBox.Enabled = False
            FlankerBandwidth(2) = 0
        Else
            Flanker2BandwidthTextBox.Enabled = True
            Flanker2BandwidthTextBox.Text = FlankerBandwidth(2).ToString
        End If
    End Sub

    ''' <summary>
    ''' Same carrier-type switching, applied to slot 3.
    ''' </summary>
    Private Sub Flanker3TypeTextBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Flanker3TypeTextBox.TextChanged
        Flanker3TypeTextBox.Text = Flanker3TypeTextBox.Text.ToUpper
        If Flanker3TypeTextBox.Text = "T" Then
            Flanker3BandwidthTextBox.Text = ""
            Flanker3BandwidthTextBox.Enabled = False
            FlankerBandwidth(3) = 0
        Else
            Flanker3BandwidthTextBox.Enabled = True
            Flanker3BandwidthTextBox.Text = FlankerBandwidth(3).ToString
        End If
    End Sub

    ''' <summary>
    ''' Same carrier-type switching, applied to slot 4.
    ''' </summary>
    Private Sub Flanker4TypeTextBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Flanker4TypeTextBox.TextChanged
        Flanker4TypeTextBox.Text = Flanker4TypeTextBox.Text.ToUpper
        If Flanker4TypeTextBox.Text = "T" Then
            Flanker4BandwidthTextBox.Text = ""
            Flanker4BandwidthTextBox.Enabled = False
            FlankerBandwidth(4) = 0
        Else
            Flanker4BandwidthTextBox.Enabled = True
            Flanker4BandwidthTextBox.Text = FlankerBandwidth(4).ToString
        End If
    End Sub

    ''' <summary>
    ''' The box can only be edited while the pointer rests on it. Hover clears ReadOnly, and the
    ''' matching MouseLeave sets it again and commits the value.
    ''' </summary>
    Private Sub Flanker1FrequencyTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Flanker1FrequencyTextBox.MouseHover
        Flanker1FrequencyTextBox.ReadOnly = False
        NewFlankerHelpLabel.text = "Enter a number from the range of 20 to 20000 Hz."
    End Sub

    Private Sub Flanker1FrequencyTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Flanker1FrequencyTextBox.MouseLeave
        Flanker1FrequencyTextBox.ReadOnly = True
        NewFlankerHelpLabel.Text = ""
        Dim lValue As Double
        Try
            lValue = Convert.ToDouble(dalrolix.CheckForComas(Flanker1FrequencyTextBox.Text))
            ' The upper bound is one below half the sampling rate. With SamplingRate = 44100 the
            ' limit is 22050 - 1 = 22049, so 22049 is accepted and 22049.5 is rejected. A value of
            ' exactly 0 passes the lower test.
            If lValue < 0 Or lValue > SamplingRate / 2 - 1 Then
                ' Two spaces are written, not an empty string. Both fail to parse, so leaving the
                ' box again without typing ends in the Catch.
                Flanker1FrequencyTextBox.Text = "  "
                ' The limit shown is built from the same expression as the test, so the message
                ' follows SamplingRate.
                MsgBox("Number (>0 and <" & Convert.ToString(SamplingRate / 2 - 1) & " expected!!")
            Else
                ' Only this branch updates the shared frequency. Bandwidth checks for row 1 read
                ' this value on their next commit.
                FlankerFrequency(1) = lValue
                ' The box is rewritten with the text as passed through dalrolix.CheckForComas, which
                ' is the text that was parsed.
                Flanker1FrequencyTextBox.Text = dalrolix.CheckForComas(Flanker1FrequencyTextBox.Text)
            End If
        Catch
            ' A parse failure empties the box and leaves FlankerFrequency(1) untouched.
            Flanker1FrequencyTextBox.Text = ""
        End Try
    End Sub

    ''' <summary>
    ''' Hover for flanker 2's frequency box, the same as flanker 1.
    ''' </summary>
    Private Sub Flanker2FrequencyTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Flanker2FrequencyTextBox.MouseHover
        Flanker2FrequencyTextBox.ReadOnly = False
        NewFlankerHelpLabel.text = "Enter a number from the range of 20 to 20000 Hz."
    End Sub

    ''' <summary>
    ''' Commits flanker 2's frequency with the same range, message and failure handling as flanker
    ''' 1, writing FlankerFrequency(2).
    ''' </summary>
    Private Sub Flanker2FrequencyTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Flanker2FrequencyTextBox.MouseLeave
        Flanker2FrequencyTextBox.ReadOnly = True
        NewFlankerHelpLabel.Text = ""
        Dim lValue As Double
        Try
            lValue = Convert.ToDouble(dalrolix.CheckForComas(Flanker2FrequencyTextBox.Text))
            ' Same bound. With SamplingRate = 48000 the limit is 23999, so 24000 lands in the
            ' message branch.
            If lValue < 0 Or lValue > SamplingRate / 2 - 1 Then
                Flanker2FrequencyTextBox.Text = "  "
                MsgBox("Number (>0 and <" & Convert.ToString(SamplingRate / 2 - 1) & " expected!!")
            Else
                FlankerFrequency(2) = lValue
                Flanker2FrequencyTextBox.Text = dalrolix.CheckForComas(Flanker2FrequencyTextBox.Text)
            End If
        Catch
            Flanker2FrequencyTextBox.Text = ""
        End Try
    End Sub

    ''' <summary>
    ''' Hover for flanker 3's frequency box.
    ''' </summary>
    Private Sub Flanker3FrequencyTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Flanker3FrequencyTextBox.MouseHover
        Flanker3FrequencyTextBox.ReadOnly = False
        NewFlankerHelpLabel.text = "Enter a number from the range of 20 to 20000 Hz."
    End Sub

    ''' <summary>
    ''' Commits flanker 3's frequency into FlankerFrequency(3). Out-of-range and unparsable text are
    ''' handled as for flanker 1.
    ''' </summary>
    Private Sub Flanker3FrequencyTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Flanker3FrequencyTextBox.MouseLeave
        Flanker3FrequencyTextBox.ReadOnly = True
        NewFlankerHelpLabel.Text = ""
        Dim lValue As Double
        Try
            lValue = Convert.ToDouble(dalrolix.CheckForComas(Flanker3FrequencyTextBox.Text))
            If lValue < 0 Or lValue > SamplingRate / 2 - 1 Then
                Flanker3FrequencyTextBox.Text = "  "
                MsgBox("Number (>0 and <" & Convert.ToString(SamplingRate / 2 - 1) & " expected!!")
            Else
                FlankerFrequency(3) = lValue
                Flanker3FrequencyTextBox.Text = dalrolix.CheckForComas(Flanker3FrequencyTextBox.Text)
            End If
        Catch
            Flanker3FrequencyTextBox.Text = ""
        End Try
    End Sub

    ''' <summary>
    ''' Hover for flanker 4's frequency box.
    ''' </summary>
    Private Sub Flanker4FrequencyTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Flanker4FrequencyTextBox.MouseHover
        Flanker4FrequencyTextBox.ReadOnly = False
        NewFlankerHelpLabel.text = "Enter a number from the range of 20 to 20000 Hz."
    End Sub

    ''' <summary>
    ''' Commits flanker 4's frequency into FlankerFrequency(4) with the same checks.
    ''' </summary>
    Private Sub Flanker4FrequencyTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Flanker4FrequencyTextBox.MouseLeave
        Flanker4FrequencyTextBox.ReadOnly = True
        NewFlankerHelpLabel.Text = ""
        Dim lValue As Double
        Try
            lValue = Convert.ToDouble(dalrolix.CheckForComas(Flanker4FrequencyTextBox.Text))
            If lValue < 0 Or lValue > SamplingRate / 2 - 1 Then
                Flanker4FrequencyTextBox.Text = "  "
                MsgBox("Number (>0 and <" & Convert.ToString(SamplingRate / 2 - 1) & " expected!!")
            Else
                FlankerFrequency(4) = lValue
                Flanker4FrequencyTextBox.Text = dalrolix.CheckForComas(Flanker4FrequencyTextBox.Text)
            End If
        Catch
            Flanker4FrequencyTextBox.Text = ""
        End Try
    End Sub

    ''' <summary>
    ''' Hover for flanker 1's bandwidth box shows the bandwidth hint and makes it writable, the same
    ''' pattern as the frequency boxes.
    ''' </summary>
    Private Sub Flanker1BandwidthTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Flanker1BandwidthTextBox.MouseHover
        Flanker1BandwidthTextBox.Enabled = True
        newflankerhelpLabeL.Text = "Enter bandwidth of the noiseband in Hertz,"
        Flanker1BandwidthTextBox.ReadOnly = False
    End Sub

    ''' <summary>
    ''' Commits flanker 1's bandwidth. The band is taken as centred on FlankerFrequency(1), so the
    ''' check uses the frequency already stored, not the frequency box's current text.
    ''' </summary>
    Private Sub Flanker1BandwidthTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Flanker1BandwidthTextBox.MouseLeave
        Flanker1BandwidthTextBox.ReadOnly = True
        NewFlankerHelpLabel.Text = ""
        Dim lValue As Double
        Try
            lValue = Convert.ToDouble(dalrolix.CheckForComas(Flanker1BandwidthTextBox.Text))
            ' The band must fit: the lower edge, frequency minus half the bandwidth, must stay
            ' above 0, and the upper edge must not exceed SamplingRate/2 - 1. With SamplingRate
            ' 44100 and frequency 1000, bandwidth 500 gives edges 750 and 1250 and is accepted.
            ' Bandwidth 2000 puts the lower edge at exactly 0 and is rejected. While the frequency
            ' is still 0, every bandwidth fails.
            If lValue < 0 Or lValue > SamplingRate / 2 - 1 Or (FlankerFrequency(1) + 0.5 * lValue > SamplingRate / 2 - 1 Or FlankerFrequency(1) - 0.5 * lValue <= 0) Then
                ' On rejection the box gets two spaces and FlankerBandwidth(1) keeps its previous
                ' value.
                Flanker1BandwidthTextBox.Text = "  "
                MsgBox("The highest frequency in fianker 1 is higher than half of sampling rate," & vbCrLf & "or the lowest one is less than zero")
            Else
                ' Stored only after the band fits. A later frequency commit does not recheck the
                ' stored bandwidth.
                FlankerBandwidth(1) = lValue
                Flanker1BandwidthTextBox.Text = dalrolix.CheckForComas(Flanker1BandwidthTextBox.Text)
            End If
        Catch
            ' Unparsable text, such as the two spaces left by a rejection, empties the box here.
            Flanker1BandwidthTextBox.Text = ""
        End Try
    End Sub

    ''' <summary>
    ''' Hover for flanker 2's bandwidth box.
    ''' </summary>
    Private Sub Flanker2BandwidthTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Flanker2BandwidthTextBox.MouseHover
        NewFlankerhelpLabeL.Text = "Enter bandwidth of the noiseband in Hertz,"
        Flanker2BandwidthTextBox.ReadOnly = False
    End Sub

    ''' <summary>
    ''' Commits flanker 2's bandwidth against FlankerFrequency(2).
    ''' </summary>
    Private Sub Flanker2BandwidthTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Flanker2BandwidthTextBox.MouseLeave
        Flanker2BandwidthTextBox.ReadOnly = True
        NewFlankerHelpLabel.Text = ""
        Dim lValue As Double
        Try
            lValue = Convert.ToDouble(dalrolix.CheckForComas(Flanker2BandwidthTextBox.Text))
            ' Same band test as flanker 1. For example, frequency 300 with bandwidth 600 gives a
            ' lower edge of 300 - 300 = 0, which is rejected.
            If lValue < 0 Or lValue > SamplingRate / 2 - 1 Or (FlankerFrequency(2) + 0.5 * lValue > SamplingRate / 2 - 1 Or FlankerFrequency(2) - 0.5 * lValue <= 0) Then
                Flanker2BandwidthTextBox.Text = "  "
                MsgBox("The highest frequency in flanker 2 is higher than half of sampling rate," & vbCrLf & "or the lowest one is less than zero")
            Else
                ' Only here does FlankerBandwidth(2) change. The TextChanged handler for flanker
                ' 2's type box also writes this slot, setting it to 0 for "T".
                FlankerBandwidth(2) = lValue
                Flanker2BandwidthTextBox.Text = dalrolix.CheckForComas(Flanker2BandwidthTextBox.Text)
            End If
        Catch
            Flanker2BandwidthTextBox.Text = ""
        End Try
    End Sub

    ''' <summary>
    ''' Hover for flanker 3's bandwidth box.
    ''' </summary>
    Private Sub Flanker3BandwidthTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Flanker3BandwidthTextBox.MouseHover
        NewFlankerhelpLabeL.Text = "Enter bandwidth of the noiseband in Hertz,"
        Flanker3BandwidthTextBox.ReadOnly = False
    End Sub

    ''' <summary>
    ''' Commits flanker 3's bandwidth, checking that the band centred on FlankerFrequency(3) fits
    ''' between 0 and SamplingRate/2 - 1.
    ''' </summary>
    Private Sub Flanker3BandwidthTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Flanker3BandwidthTextBox.MouseLeave
        Flanker3BandwidthTextBox.ReadOnly = True
        NewFlankerHelpLabel.Text = ""
        Dim lValue As Double
        Try
            lValue = Convert.ToDouble(dalrolix.CheckForComas(Flanker3BandwidthTextBox.Text))
            If lValue < 0 Or lValue > SamplingRate / 2 - 1 Or (FlankerFrequency(3) + 0.5 * lValue > SamplingRate / 2 - 1 Or FlankerFrequency(3) - 0.5 * lValue <= 0) Then
                Flanker3BandwidthTextBox.Text = "  "
                MsgBox("The highest frequency in flanker 3 is higher than half of sampling rate," & vbCrLf & "or the lowest one is less than zero")
            Else
                FlankerBandwidth(3) = lValue
                Flanker3BandwidthTextBox.Text = dalrolix.CheckForComas(Flanker3BandwidthTextBox.Text)
            End If
        Catch
            Flanker3BandwidthTextBox.Text = ""
        End Try
    End Sub

    ''' <summary>
    ''' Hover for flanker 4's bandwidth box.
    ''' </summary>
    Private Sub Flanker4BandwidthTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Flanker4BandwidthTextBox.MouseHover
        NewFlankerHelpLabeL.Text = "Enter bandwidth of the noiseband in Hertz,"
        Flanker4BandwidthTextBox.ReadOnly = False
    End Sub

    ''' <summary>
    ''' Commits flanker 4's bandwidth against FlankerFrequency(4) with the same band test and
    ''' failure handling.
    ''' </summary>
    Private Sub Flanker4BandwidthTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Flanker4BandwidthTextBox.MouseLeave
        Flanker4BandwidthTextBox.ReadOnly = True
        NewFlankerHelpLabel.Text = ""
        Dim lValue As Double
        Try
            lValue = Convert.ToDouble(dalrolix.CheckForComas(Flanker4BandwidthTextBox.Text))
            If lValue < 0 Or lValue > SamplingRate / 2 - 1 Or (FlankerFrequency(4) + 0.5 * lValue > SamplingRate / 2 - 1 Or FlankerFrequency(4) - 0.5 * lValue <= 0) Then
                Flanker4BandwidthTextBox.Text = "  "
                MsgBox("The highest frequency in flanker 4 is higher than half of sampling rate," & vbCrLf & "or the lowest one is less than zero")
            Else
                FlankerBandwidth(4) = lValue
                Flanker4BandwidthTextBox.Text = dalrolix.CheckForComas(Flanker4BandwidthTextBox.Text)
            End If
        Catch
            Flanker4BandwidthTextBox.Text = ""
        End Try
    End Sub

    ''' <summary>
    ''' Hover for flanker 1's level box shows the dB SPL hint and makes it writable.
    ''' </summary>
    Private Sub Flanker1LevelTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Flanker1LevelTextBox.MouseHover
        NewFlankerHelpLabeL.Text = "Enter the flanker level in dB SPL"
        Flanker1LevelTextBox.ReadOnly = False
    End Sub

    ''' <summary>
    ''' Commits flanker 1's level. The allowed range depends on FlankerType(1): "T" uses
    ''' MinLevelForSine to MaxLevelForSine, and "N" uses MinLevelForSine to MaxLevelForNoise. Any
    ''' other type accepts any number that parses.
    ''' </summary>
    Private Sub Flanker1LevelTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Flanker1LevelTextBox.MouseLeave
        NewFlankerHelpLabel.Text = ""
        Flanker1LevelTextBox.ReadOnly = True
        Dim lValue As Double
        Try
            lValue = Convert.ToDouble(dalrolix.CheckForComas(Flanker1LevelTextBox.Text))
            ' ToUpper makes the type comparison case-insensitive. If FlankerType(1) is Nothing,
            ' ToUpper throws NullReferenceException, and the Catch turns that into an empty box.
            If FlankerType(1).ToUpper = "T" And (lValue > MaxLevelForSine Or lValue < MinLevelForSine) Then
                MsgBox("Number from a range of (" & MinLevelForSine.ToString & " : " & MaxLevelForSine.ToString & ") expected.")
                ' A rejected level empties the box after the message, and FlankerLevel(1) keeps
                ' its previous value.
                Flanker1LevelTextBox.Text = ""
            ElseIf FlankerType(1).ToUpper = "N" And (lValue > MaxLevelForNoise Or lValue < MinLevelForSine) Then
                MsgBox("Number from a range of (" & MinLevelForSine.ToString & " : " & MaxLevelForNoise.ToString & ") expected.")
                Flanker1LevelTextBox.Text = ""
            Else
                ' Reached for an in-range tone or noise level, or for any parsed number when the
                ' type is neither T nor N.
                FlankerLevel(1) = lValue
                Flanker1LevelTextBox.Text = dalrolix.CheckForComas(Flanker1LevelTextBox.Text)
            End If
        Catch
            ' Parse failures, including an empty box, clear the text and leave FlankerLevel(1) as
            ' it was.
            Flanker1LevelTextBox.Text = ""
        End Try
    End Sub

    ''' <summary>
    ''' Hover for flanker 2's level box.
    ''' </summary>
    Private Sub Flanker2LevelTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Flanker2LevelTextBox.MouseHover
        NewFlankerHelpLabeL.Text = "Enter the flanker level in dB SPL"
        Flanker2LevelTextBox.ReadOnly = False
    End Sub

    ''' <summary>
    ''' Commits flanker 2's level using FlankerType(2) to choose the range. For example, a tone
    ''' level above MaxLevelForSine is rejected even if it is within MaxLevelForNoise.
    ''' </summary>
    Private Sub Flanker2LevelTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Flanker2LevelTextBox.MouseLeave
        NewFlankerHelpLabel.Text = ""
        Flanker2LevelTextBox.ReadOnly = True
        Dim lValue As Double
        Try
            lValue = Convert.ToDouble(dalrolix.CheckForComas(Flanker2LevelTextBox.Text))
            If FlankerType(2).ToUpper = "T" And (lValue > MaxLevelForSine Or lValue < MinLevelForSine) Then
                MsgBox("Number from a range of (" & MinLevelForSine.ToString & " : " & MaxLevelForSine.ToString & ") expected.")
                Flanker2LevelTextBox.Text = ""
            ElseIf FlankerType(2).ToUpper = "N" And (lValue > MaxLevelForNoise Or lValue < MinLevelForSine) Then
                MsgBox("Number from a range of (" & MinLevelForSine.ToString & " : " & MaxLevelForNoise.ToString & ") expected.")
                Flanker2LevelTextBox.Text = ""
            Else
                FlankerLevel(2) = lValue
                Flanker2LevelTextBox.Text = dalrolix.CheckForComas(Flanker2LevelTextBox.Text)
            End If
        Catch
            Flanker2LevelTextBox.Text = ""
        End Try
    End Sub

    ''' <summary>
    ''' Hover for flanker 3's level box.
    ''' </summary>
    Private Sub Flanker3LevelTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Flanker3LevelTextBox.MouseHover
        NewFlankerHelpLabeL.Text = "Enter the flanker level in dB SPL"
        Flanker3LevelTextBox.ReadOnly = False
    End Sub

    ''' <summary>
    ''' Commits flanker 3's level into FlankerLevel(3), with the range chosen by FlankerType(3) as
    ''' for flanker 1.
    ''' </summary>
    Private Sub Flanker3LevelTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Flanker3LevelTextBox.MouseLeave
        NewFlankerHelpLabel.Text = ""
        Flanker3LevelTextBox.ReadOnly = True
        Dim lValue As Double
        Try
            lValue = Convert.ToDouble(dalrolix.CheckForComas(Flanker3LevelTextBox.Text))
            If FlankerType(3).ToUpper = "T" And (lValue > MaxLevelForSine Or lValue < MinLevelForSine) Then
                MsgBox("Number from a range of (" & MinLevelForSine.ToString & " : " & MaxLevelForSine.ToString & ") expected.")
                Flanker3LevelTextBox.Text = ""
            ElseIf FlankerType(3).ToUpper = "N" And (lValue > MaxLevelForNoise Or lValue < MinLevelForSine) Then
                MsgBox("Number from a range of (" & MinLevelForSine.ToString & " : " & MaxLevelForNoise.ToString & ") expected.")
                Flanker3LevelTextBox.Text = ""
            Else
                FlankerLevel(3) = lValue
                Flanker3LevelTextBox.Text = dalrolix.CheckForComas(Flanker3LevelTextBox.Text)
            End If
        Catch
            Flanker3LevelTextBox.Text = ""
        End Try
    End Sub

    ''' <summary>
    ''' Hover for flanker 4's level box.
    ''' </summary>
    Private Sub Flanker4LevelTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Flanker4LevelTextBox.MouseHover
        NewFlankerHelpLabeL.Text = "Enter the flanker level in dB SPL"
        Flanker4LevelTextBox.ReadOnly = False
    End Sub

    ''' <summary>
    ''' Commits flanker 4's level into FlankerLevel(4), with the range chosen by FlankerType(4).
    ''' </summary>
    Private Sub Flanker4LevelTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Flanker4LevelTextBox.MouseLeave
        NewFlankerHelpLabel.Text = ""
        Flanker4LevelTextBox.ReadOnly = True
        Dim lValue As Double
        Try
            lValue = Convert.ToDouble(dalrolix.CheckForComas(Flanker4LevelTextBox.Text))
            If FlankerType(4).ToUpper = "T" And (lValue > MaxLevelForSine Or lValue < MinLevelForSine) Then
                MsgBox("Number from a range of (" & MinLevelForSine.ToString & " : " & MaxLevelForSine.ToString & ") expected.")
                Flanker4LevelTextBox.Text = ""
            ElseIf FlankerType(4).ToUpper = "N" And (lValue > MaxLevelForNoise Or lValue < MinLevelForSine) Then
                MsgBox("Number from a range of (" & MinLevelForSine.ToString & " : " & MaxLevelForNoise.ToString & ") expected.")
                Flanker4LevelTextBox.Text = ""
            Else
                FlankerLevel(4) = lValue
                Flanker4LevelTextBox.Text = dalrolix.CheckForComas(Flanker4LevelTextBox.Text)
            End If
        Catch
            Flanker4LevelTextBox.Text = ""
        End Try
    End Sub

    ''' <summary>
    ''' Hover for flanker 1's modulation box shows the modulation hint and makes the box writable.
    ''' </summary>
    Private Sub Flanker1ModulationTypeTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Flanker1ModulationTypeTextBox.MouseHover
        NewFlankerHelpLabeL.Text = "Enter the type of modulation applied to the flanker. " &
                        "For a tone carrier (T) AM or FM or mixed modulation (MM, both AM and FM) are allowed. " &
                        "For a noise carrier (N) only AM is allowed."
        Flanker1ModulationTypeTextBox.ReadOnly = False
    End Sub

    ''' <summary>
    ''' Commits flanker 1's modulation type. AM, FM or MM in any case is stored upper-cased in both
    ''' the box and FlankerModulationType(1). Anything else empties the box and keeps the stored
    ''' type. This handler does not read FlankerType(1), so all three codes are accepted for either
    ''' carrier.
    ''' </summary>
    Private Sub Flanker1ModulationTypeTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Flanker1ModulationTypeTextBox.MouseLeave
        Flanker1ModulationTypeTextBox.ReadOnly = True
        Dim ModTmp As String
        Try
            ModTmp = Flanker1ModulationTypeTextBox.Text
            ' Comparing the upper-cased text means "am", "Am" and "AM" are all accepted.
            ' Surrounding spaces are not trimmed, so " AM" is rejected.
            If ModTmp.ToUpper = "AM" Or ModTmp.ToUpper = "FM" Or ModTmp.ToUpper = "MM" Then
                Flanker1ModulationTypeTextBox.Text = ModTmp.ToUpper
                FlankerModulationType(1) = ModTmp.ToUpper
            Else
                ' Rejected text only clears the box. FlankerModulationType(1) still holds the last
                ' accepted code.
                Flanker1ModulationTypeTextBox.Text = ""
            End If
        Catch
            Flanker1ModulationTypeTextBox.Text = ""
        End Try
        ' The help label is cleared after the Try, so it runs on every path, including the Catch.
        NewFlankerHelpLabel.Text = ""
    End Sub

    ''' <summary>
    ''' Hover for flanker 2's modulation box.
    ''' </summary>
    Private Sub Flanker2ModulationTypeTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Flanker2ModulationTypeTextBox.MouseHover
        NewFlankerHelpLabeL.Text = "Enter the type of modulation applied to the flanker. " &
                        "For a tone carrier (T) AM or FM or mixed modulation (MM, both AM and FM) are allowed. " &
                        "For a noise carrier (N) only AM is allowed."
        Flanker2ModulationTypeTextBox.ReadOnly = False
    End Sub

    ''' <summary>
    ''' Commits flanker 2's modulation type into FlankerModulationType(2), accepting AM, FM or MM in
    ''' any case as for flanker 1.
    ''' </summary>
    Private Sub Flanker2ModulationTypeTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Flanker2ModulationTypeTextBox.MouseLeave
        Flanker2ModulationTypeTextBox.ReadOnly = True
        Dim ModTmp As String
        Try
            ModTmp = Flanker2ModulationTypeTextBox.Text
            If ModTmp.ToUpper = "AM" Or ModTmp.ToUpper = "FM" Or ModTmp.ToUpper = "MM" Then
                Flanker2ModulationTypeTextBox.Text = ModTmp.ToUpper
                FlankerModulationType(2) = ModTmp.ToUpper
            Else
                Flanker2ModulationTypeTextBox.Text = ""
            End If
        Catch
            Flanker2ModulationTypeTextBox.Text = ""
        End Try
        NewFlankerHelpLabel.Text = ""
    End Sub

    ''' <summary>
    ''' Hover for flanker 3's modulation box.
    ''' </summary>
    Private Sub Flanker3ModulationTypeTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Flanker3ModulationTypeTextBox.MouseHover
        NewFlankerHelpLabeL.Text = "Enter the type of modulation applied to the flanker. " &
                        "For a tone carrier (T) AM or FM or mixed modulation (MM, both AM and FM) are allowed. " &
                        "For a noise carrier (N) only AM is allowed."
        Flanker3ModulationTypeTextBox.ReadOnly = False
    End Sub

    ''' <summary>
    ''' Commits flanker 3's modulation type into FlankerModulationType(3). Unknown text empties the
    ''' box and keeps the stored code.
    ''' </summary>
    Private Sub Flanker3ModulationTypeTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Flanker3ModulationTypeTextBox.MouseLeave
        Flanker3ModulationTypeTextBox.ReadOnly = True
        Dim ModTmp As String
        Try
            ModTmp = Flanker3ModulationTypeTextBox.Text
            If ModTmp.ToUpper = "AM" Or ModTmp.ToUpper = "FM" Or ModTmp.ToUpper = "MM" Then
                Flanker3ModulationTypeTextBox.Text = ModTmp.ToUpper
                FlankerModulationType(3) = ModTmp.ToUpper
            Else
                Flanker3ModulationTypeTextBox.Text = ""
            End If
        Catch
            Flanker3ModulationTypeTextBox.Text = ""
        End Try
        NewFlankerHelpLabel.Text = ""
    End Sub

    ''' <summary>
    ''' Hover for flanker 4's modulation box shows the same modulation hint and makes the box
    ''' writable.
    ''' </summary>
    Private Sub Flanker4ModulationTypeTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Flanker4ModulationTypeTextBox.MouseHover
        NewFlankerHelpLabeL.Text = "Enter the type of modulation applied to the flanker. " &
                        "For a tone carrier (T) AM or FM or mixed modulation (MM, both AM and FM) are allowed. " &
                        "For a noise carrier (N) only AM is allowed."
        Flanker4ModulationTypeTextBox.ReadOnly = False
    End Sub

End Class
