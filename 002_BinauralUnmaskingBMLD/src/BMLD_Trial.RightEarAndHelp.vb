Option Strict Off
Option Explicit On
Imports System.Math

Partial Public Class BMLD_Trial
	Inherits System.Windows.Forms.Form

#Region " Setting Green Slider- approximation of the initial level "

    ''' <summary>
    ''' Shows the marker for the current turnpoint, BMLD_1.TurnpointNumber, and leaves earlier
    ''' markers visible, so the row grows by one marker per call until BMLDGreenSliderOff hides it.
    ''' The position is X = 8 + (width + 5) * (n - 1), with a border of 8 pixels and a gap of 5
    ''' pixels. With 8 turnpoints the third marker starts at 8 + 88 * 2 = 184, and the eighth starts
    ''' at 624 and ends at 707.
    ''' </summary>
    Sub BMLDGreenSlider()
        Dim BMLDButtonBorder As Integer
        ' Point and Size are value types, so these locals start at zero and each assignment to a
        ' button's Size or Location copies them.
        Dim BMLDButtonLocation As Point
        Dim BMLDButtonSize As Size

        With BMLDButtonLocation
            ' Y is fixed, so all markers sit in one horizontal row and only X changes with the
            ' turnpoint.
            .Y = 613 + 0
        End With
        With BMLDButtonSize
            .Height = 10
        End With

        ' The width is chosen so that a full row fits: 83, 65 or 53 pixels for 8, 10 or 12 total
        ' turnpoints. Any other total leaves the width at 0, and the marker is then placed with no
        ' width.
        If BMLD_1.TotalNofTurnpoints = 8 Then
            BMLDButtonSize.Width = 83
        End If
        If BMLD_1.TotalNofTurnpoints = 10 Then
            BMLDButtonSize.Width = 65
        End If
        If BMLD_1.TotalNofTurnpoints = 12 Then
            BMLDButtonSize.Width = 53
        End If
        BMLDButtonBorder = 8

        ' Only the branch that matches TurnpointNumber runs, and a number outside 1 to 12 changes
        ' no marker. Each branch repeats the same position formula for its own button, so a layout
        ' change has to be made in all twelve branches.
        If BMLD_1.TurnpointNumber = 1 Then
            BMLDButtonLocation.X = BMLDButtonBorder + (BMLDButtonSize.Width + 5) * (BMLD_1.TurnpointNumber - 1)
            MButton1.Size = BMLDButtonSize
            MButton1.Location = BMLDButtonLocation
            MButton1.Visible = True
            ' Refresh repaints the button at once instead of waiting for the next pass of the
            ' message loop.
            MButton1.Refresh()
        End If
        If BMLD_1.TurnpointNumber = 2 Then
            BMLDButtonLocation.X = BMLDButtonBorder + (BMLDButtonSize.Width + 5) * (BMLD_1.TurnpointNumber - 1)
            MButton2.Size = BMLDButtonSize
            MButton2.Location = BMLDButtonLocation
            MButton2.Visible = True
            MButton2.Refresh()
        End If
        If BMLD_1.TurnpointNumber = 3 Then
            BMLDButtonLocation.X = BMLDButtonBorder + (BMLDButtonSize.Width + 5) * (BMLD_1.TurnpointNumber - 1)
            MButton3.Size = BMLDButtonSize
            MButton3.Location = BMLDButtonLocation
            MButton3.Visible = True
            MButton3.Refresh()
        End If
        If BMLD_1.TurnpointNumber = 4 Then
            BMLDButtonLocation.X = BMLDButtonBorder + (BMLDButtonSize.Width + 5) * (BMLD_1.TurnpointNumber - 1)
            MButton4.Size = BMLDButtonSize
            MButton4.Location = BMLDButtonLocation
            MButton4.Visible = True
            MButton4.Refresh()
        End If
        If BMLD_1.TurnpointNumber = 5 Then
            BMLDButtonLocation.X = BMLDButtonBorder + (BMLDButtonSize.Width + 5) * (BMLD_1.TurnpointNumber - 1)
            MButton5.Size = BMLDButtonSize
            MButton5.Location = BMLDButtonLocation
            MButton5.Visible = True
            MButton5.Refresh()
        End If
        If BMLD_1.TurnpointNumber = 6 Then
            BMLDButtonLocation.X = BMLDButtonBorder + (BMLDButtonSize.Width + 5) * (BMLD_1.TurnpointNumber - 1)
            MButton6.Size = BMLDButtonSize
            MButton6.Location = BMLDButtonLocation
            MButton6.Visible = True
            MButton6.Refresh()
        End If
        If BMLD_1.TurnpointNumber = 7 Then
            BMLDButtonLocation.X = BMLDButtonBorder + (BMLDButtonSize.Width + 5) * (BMLD_1.TurnpointNumber - 1)
            MButton7.Size = BMLDButtonSize
            MButton7.Location = BMLDButtonLocation
            MButton7.Visible = True
            MButton7.Refresh()
        End If
        If BMLD_1.TurnpointNumber = 8 Then
            BMLDButtonLocation.X = BMLDButtonBorder + (BMLDButtonSize.Width + 5) * (BMLD_1.TurnpointNumber - 1)
            MButton8.Size = BMLDButtonSize
            MButton8.Location = BMLDButtonLocation
            MButton8.Visible = True
            MButton8.Refresh()
        End If
        If BMLD_1.TurnpointNumber = 9 Then
            BMLDButtonLocation.X = BMLDButtonBorder + (BMLDButtonSize.Width + 5) * (BMLD_1.TurnpointNumber - 1)
            MButton9.Size = BMLDButtonSize
            MButton9.Location = BMLDButtonLocation
            MButton9.Visible = True
            MButton9.Refresh()
        End If
        If BMLD_1.TurnpointNumber = 10 Then
            BMLDButtonLocation.X = BMLDButtonBorder + (BMLDButtonSize.Width + 5) * (BMLD_1.TurnpointNumber - 1)
            MButton10.Size = BMLDButtonSize
            MButton10.Location = BMLDButtonLocation
            MButton10.Visible = True
            MButton10.Refresh()
        End If
        If BMLD_1.TurnpointNumber = 11 Then
            BMLDButtonLocation.X = BMLDButtonBorder + (BMLDButtonSize.Width + 5) * (BMLD_1.TurnpointNumber - 1)
            MButton11.Size = BMLDButtonSize
            MButton11.Location = BMLDButtonLocation
            MButton11.Visible = True
            MButton11.Refresh()
        End If
        If BMLD_1.TurnpointNumber = 12 Then
            BMLDButtonLocation.X = BMLDButtonBorder + (BMLDButtonSize.Width + 5) * (BMLD_1.TurnpointNumber - 1)
            MButton12.Size = BMLDButtonSize
            MButton12.Location = BMLDButtonLocation
            MButton12.Visible = True
            MButton12.Refresh()
        End If
    End Sub
    ''' <summary>
    ''' Hides all twelve markers to clear the row that BMLDGreenSlider builds. Their size and
    ''' position stay as they were, and the next BMLDGreenSlider call sets them again.
    ''' </summary>
    Sub BMLDGreenSliderOff()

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
#End Region

#Region "RightEarSignalFrequencyTextBox "
    ''' <summary>
    ''' For signal type indices 0 to 3 the help text says the right frequency follows the left ear.
    ''' Any other index asks for a value from 20 to 20000 Hz. Both branches leave the box editable,
    ''' because ReadOnly = not True is False.
    ''' </summary>
    Private Sub RightEarSignalFrequencyTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles RightEarSignalFrequencyTextBox.MouseHover
        If SignalTypeComboBox.SelectedIndex = 0 Or SignalTypeComboBox.SelectedIndex = 1 Or SignalTypeComboBox.SelectedIndex = 2 Or SignalTypeComboBox.SelectedIndex = 3 Then
            RightEarSignalFrequencyTextBox.BackColor = System.Drawing.SystemColors.Window
            HelpLabel.Text = "The signal frequency in Hz for the right ear is" & vbNewLine & _
            "automatically set to the same value as for the left ear."
            RightEarSignalFrequencyTextBox.ReadOnly = not True
        Else
            RightEarSignalFrequencyTextBox.ReadOnly = not True
            RightEarSignalFrequencyTextBox.BackColor = System.Drawing.SystemColors.Window
            HelpLabel.Text = "Enter the signal frequency in Hz for the right ear," & vbCr & _
            "from the range 20 to 20000 Hz. "
        End If
    End Sub
    Private Sub RightEarSignalFrequencyTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles RightEarSignalFrequencyTextBox.MouseLeave
        Dim RightEarSignalFrequency As Double
        HelpLabel.Text = ""
        Try
            RightEarSignalFrequency = Convert.ToDouble(DalroLix.CheckForComas(RightEarSignalFrequencyTextBox.Text))
            If RightEarSignalFrequency < 20 Or RightEarSignalFrequency > 20000 Then
                ' A rejected value is blanked with spaces, and nothing is stored in BMLD_1.
                RightEarSignalFrequencyTextBox.Text = "  "
                MsgBox("Number (>=20 and <20000) expected!!", , BMLD_1.Msg)
            Else
                ' Under signal type 4 the left ear is reset to fixed values (500 Hz,
                ' BMLD_1.MinLevelForSine and phase 0), and both left-ear boxes are rewritten to
                ' match. The right-ear entry itself is not stored on this path.
                If BMLD_1.SignalType = 4 Then 'conditioning
                    BMLD_1.LeftEarSignalFrequency = 500
                    LeftEarSignalFrequencyTextBox.Text = BMLD_1.LeftEarSignalFrequency.ToString
                    BMLD_1.LeftEarInitialSignalLevel = BMLD_1.MinLevelForSine
                    LeftEarSignalLevelTextBox.Text = BMLD_1.LeftEarInitialSignalLevel.ToString
                    BMLD_1.LeftEarSignalPhase = 0
                    LeftEarSignalPhaseTextBox.Text = BMLD_1.LeftEarSignalPhase.ToString
                End If
                ' Only signal type 3 copies the entry into BMLD_1.RightEarSignalFrequency. For
                ' other types the value is range-checked but kept out of BMLD_1. The box is
                ' rewritten from the stored Double, so an entry such as 1000.0 is shown as 1000.
                If BMLD_1.SignalType = 3 Then 'NoSin(f)Npi
                    BMLD_1.RightEarSignalFrequency = RightEarSignalFrequency
                    RightEarSignalFrequencyTextBox.Text = BMLD_1.RightEarSignalFrequency.ToString
                End If
            End If
        Catch
            RightEarSignalFrequencyTextBox.Text = ""
        End Try
        ' The colour is restored on every path, including a rejected or unparsable entry.
        RightEarSignalFrequencyTextBox.BackColor = System.Drawing.SystemColors.Control
    End Sub
#End Region

#Region "RightEarSignalLevelTextBox "
    ''' <summary>
    ''' Uses the same split as the frequency box: indices 0 to 3 get the follows-the-left-ear text
    ''' and the other indices get the entry prompt. The box is editable either way.
    ''' </summary>
    Private Sub RightEarSignalLevelTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles RightEarSignalLevelTextBox.MouseHover
        RightEarSignalLevelTextBox.BackColor = System.Drawing.SystemColors.Window
        If SignalTypeComboBox.SelectedIndex = 0 Or SignalTypeComboBox.SelectedIndex = 1 Or SignalTypeComboBox.SelectedIndex = 2 Or SignalTypeComboBox.SelectedIndex = 3 Then
            RightEarSignalLevelTextBox.BackColor = System.Drawing.SystemColors.Window
            RightEarSignalLevelTextBox.ReadOnly = not True
            HelpLabel.Text = "The starting signal level in dB SPL for the right ear " & vbNewLine & _
                             "is automatically set to the same value as for the left ear."
        Else
            RightEarSignalLevelTextBox.ReadOnly = not True
            HelpLabel.Text = "Enter the starting signal level in dB SPL for the right ear."

            RightEarSignalLevelTextBox.BackColor = System.Drawing.SystemColors.Window
        End If
    End Sub
    ''' <summary>
    ''' Checks the starting level against BMLD_1.MinLevelForSine and BMLD_1.MaxLevelForSine, both
    ''' inclusive, before storing it as BMLD_1.RightEarInitialSignalLevel.
    ''' </summary>
    Private Sub RightEarSignalLevelTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles RightEarSignalLevelTextBox.MouseLeave
        Dim RightEarSignalLevel As Double
        HelpLabel.Text = ""
        Try
            RightEarSignalLevel = Convert.ToDouble(DalroLix.CheckForComas(RightEarSignalLevelTextBox.Text))
            If RightEarSignalLevel > BMLD_1.MaxLevelForSine Or RightEarSignalLevel < BMLD_1.MinLevelForSine Then
                RightEarSignalLevelTextBox.Text = ""
                MsgBox("Number from a range of (" + BMLD_1.MinLevelForSine.ToString + " : " + BMLD_1.MaxLevelForSine.ToString + ") expected!!", , BMLD_1.Msg)
            Else
                ' The entry becomes the initial right-ear level; under signal type 4 the left ear
                ' is also set to its conditioning values.
                If BMLD_1.SignalType = 4 Then 'conditioning
                    BMLD_1.LeftEarSignalFrequency = 500
                    LeftEarSignalFrequencyTextBox.Text = BMLD_1.LeftEarSignalFrequency.ToString
                    BMLD_1.LeftEarInitialSignalLevel = BMLD_1.MinLevelForSine
                    LeftEarSignalLevelTextBox.Text = BMLD_1.LeftEarInitialSignalLevel.ToString
                    BMLD_1.LeftEarSignalPhase = 0
                    LeftEarSignalPhaseTextBox.Text = BMLD_1.LeftEarSignalPhase.ToString
                    ' Unlike the frequency handler, signal type 4 still stores the right-ear level
                    ' here after the left ear is reset.
                    BMLD_1.RightEarInitialSignalLevel = RightEarSignalLevel
                    RightEarSignalLevelTextBox.Text = BMLD_1.RightEarInitialSignalLevel.ToString
                Else
                    BMLD_1.RightEarInitialSignalLevel = RightEarSignalLevel
                    RightEarSignalLevelTextBox.Text = BMLD_1.RightEarInitialSignalLevel.ToString
                End If
            End If
        Catch
            ' A parse failure blanks both the left-ear and right-ear level boxes, not just this
            ' one, and leaves the stored levels unchanged.
            LeftEarSignalLevelTextBox.Text = " "
            RightEarSignalLevelTextBox.Text = " "
        End Try
        RightEarSignalLevelTextBox.BackColor = System.Drawing.SystemColors.Control
    End Sub
#End Region

#Region "RightEarSignalPhaseTextBox "
    ''' <summary>
    ''' Here only indices 0, 1 and 3 get the automatic-phase text, and index 2 falls through to the
    ''' entry prompt. The frequency and level boxes instead group indices 0 to 3 together.
    ''' </summary>
    Private Sub RightEarSignalPhaseTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles RightEarSignalPhaseTextBox.MouseHover
        RightEarSignalPhaseTextBox.BackColor = System.Drawing.SystemColors.Window
        If SignalTypeComboBox.SelectedIndex = 0 Or SignalTypeComboBox.SelectedIndex = 1 Or SignalTypeComboBox.SelectedIndex = 3 Then
            RightEarSignalPhaseTextBox.ReadOnly = not True
            HelpLabel.Text = "The signal phase for the right ear is automatically" & vbCr & _
            "set to differ by 180 degrees from the phase" & vbCr & _
             "for the left ear"
        Else
            RightEarSignalPhaseTextBox.ReadOnly = not True
            HelpLabel.Text = "Enter the phase of the signal at its onset for the right ear," & vbCr & _
            "in degrees."
        End If
    End Sub
#End Region

#Region "LeftEarNoiseLevelTypeComboBox"
    ''' <summary>
    ''' The handlers below treat index 0 of the right-ear level selector as total level and index 1
    ''' as spectrum level, which is the choice this text describes.
    ''' </summary>
    Private Sub LeftEarNoiseLevelTypeComboBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles LeftEarNoiseLevelTypeComboBox.MouseHover
        LeftEarNoiseLevelTypeComboBox.BackColor = System.Drawing.SystemColors.Window
        HelpLabel.Text = "The noise level can be specified in two ways: as the Total" & vbNewLine & _
        "level in dB SPL or as the spectrum level (level in a 1-Hz-wide" & vbNewLine & _
        "band). Select which method you want to use. You can then" & vbNewLine & _
        "enter the appropriate value in one of the boxes below," & vbNewLine & _
        "according to the selected method. The corresponding value" & vbNewLine & _
        "for the alternative method will automatically be displayed." & vbNewLine & _
        "The same method will automatically be used for the right ear."
    End Sub
    Private Sub LeftEarNoiseLevelTypeComboBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LeftEarNoiseLevelTypeComboBox.MouseLeave
        LeftEarNoiseLevelTypeComboBox.BackColor = System.Drawing.SystemColors.Control
    End Sub
#End Region

#Region "RightEarNBCentreFrequencyTextBox"
    ''' <summary>
    ''' Masker indices below 4 only highlight the box, with no help text. Index 4 and above also
    ''' show the prompt. The box is editable in both cases, but the leave handler acts only on index
    ''' 4.
    ''' </summary>
    Private Sub RightEarNBCentreFrequencyTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles RightEarNBCentreFrequencyTextBox.MouseHover
        If MaskerTypeComboBox.SelectedIndex < 4 Then
            RightEarNBCentreFrequencyTextBox.BackColor = System.Drawing.SystemColors.Window
            RightEarNBCentreFrequencyTextBox.ReadOnly = not True
        Else
            RightEarNBCentreFrequencyTextBox.BackColor = System.Drawing.SystemColors.Window
            RightEarNBCentreFrequencyTextBox.ReadOnly = not True
            HelpLabel.Text = "Enter the centre frequency of the noise band masker for" & vbCr & _
            "the right ear, in Hz."
        End If
    End Sub
    ''' <summary>
    ''' Accepts a centre frequency from 0 to SamplingRate / 2 - 1 inclusive; with a sampling rate of
    ''' 44100 that is up to 22049 Hz. The value is not checked against the current bandwidth, so a
    ''' later bandwidth entry is what confirms that the band fits.
    ''' </summary>
    Private Sub RightEarNBCentreFrequencyTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles RightEarNBCentreFrequencyTextBox.MouseLeave
        Dim RightEarNBCentreFrequency As Double
        HelpLabel.Text = ""
        If MaskerTypeComboBox.SelectedIndex = 4 Then
            Try
                RightEarNBCentreFrequency = Convert.ToDouble(DalroLix.CheckForComas(RightEarNBCentreFrequencyTextBox.Text))
                If RightEarNBCentreFrequency < 0 Or RightEarNBCentreFrequency > BMLD_1.SamplingRate / 2 - 1 Then
                    ' A rejection blanks the left-ear centre box as well as this one, and leaves
                    ' BMLD_1.RightEarNBCentreFrequency unchanged.
                    LeftEarNBCentreFrequencyTextBox.Text = "  "
                    RightEarNBCentreFrequencyTextBox.Text = "  "
                    MsgBox("Number >0 and <" & Convert.ToString(BMLD_1.SamplingRate / 2 - 1) & " expected!!", , BMLD_1.Msg)
                Else
                    ' The stored value is written back through DalroLix.CheckForComas, so the box
                    ' shows the same form as the other fields.
                    BMLD_1.RightEarNBCentreFrequency = RightEarNBCentreFrequency
                    RightEarNBCentreFrequencyTextBox.Text = DalroLix.CheckForComas(BMLD_1.RightEarNBCentreFrequency.ToString)
                End If
            Catch
                RightEarNBCentreFrequencyTextBox.Text = ""
            End Try
            RightEarNBCentreFrequencyTextBox.Refresh()
        End If
        RightEarNBCentreFrequencyTextBox.BackColor = System.Drawing.SystemColors.Control
    End Sub
#End Region

#Region "RightEarNBBandwidthTextBox"
    ''' <summary>
    ''' Every masker index gets the highlight, but only index 4 gets the bandwidth prompt.
    ''' </summary>
    Private Sub RightEarNBBandwidthTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles RightEarNBBandwidthTextBox.MouseHover
        If MaskerTypeComboBox.SelectedIndex = 4 Then
            RightEarNBBandwidthTextBox.BackColor = System.Drawing.SystemColors.Window
            HelpLabel.Text = "Enter the bandwidth of the noise band masker for the" & vbCr & _
            "right ear, in Hz."
        Else
            RightEarNBBandwidthTextBox.BackColor = System.Drawing.SystemColors.Window
        End If
    End Sub

    ''' <summary>
    ''' Checks the bandwidth against the stored centre frequency, so the centre has to be entered
    ''' first. While BMLD_1.RightEarNBCentreFrequency is 0, the lower edge is below 0 for any
    ''' positive width, so every bandwidth is rejected. When a width is accepted, the handler keeps
    ''' the spectrum level consistent with it.
    ''' </summary>
    Private Sub RightEarNBBandwidthTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles RightEarNBBandwidthTextBox.MouseLeave
        Dim RightEarNBBandwidth As Double
        HelpLabel.Text = ""
        If MaskerTypeComboBox.SelectedIndex = 4 Then
            Try
                RightEarNBBandwidth = Convert.ToDouble(DalroLix.CheckForComas(RightEarNBBandwidthTextBox.Text))
                ' The band edges are taken around BMLD_1.RightEarNBCentreFrequency. A centre of
                ' 1000 Hz with a width of 400 Hz gives edges of 800 and 1200 Hz. The lower edge
                ' must be above 0 and the upper edge at most SamplingRate / 2 - 1. The width
                ' itself must be above 0.
                If RightEarNBBandwidth <= 0 Or RightEarNBBandwidth > BMLD_1.SamplingRate / 2 - 1 Or _
                            BMLD_1.RightEarNBCentreFrequency + 0.5 * RightEarNBBandwidth > BMLD_1.SamplingRate / 2 - 1 Or _
                            BMLD_1.RightEarNBCentreFrequency - 0.5 * RightEarNBBandwidth <= 0 Then
                    RightEarNBBandwidthTextBox.Text = "  "
                    MsgBox("The highest frequency in the band is higher than half of sampling rate," + vbCr + _
                    "or the lowest one is less than zero!!!", , BMLD_1.Msg)
                Else
                    BMLD_1.RightEarNBBandwidth = RightEarNBBandwidth
                    ' Unlike the other boxes, this text is rewritten from the box's own text
                    ' passed through DalroLix.CheckForComas, not from the stored Double.
                    RightEarNBBandwidthTextBox.Text = DalroLix.CheckForComas(RightEarNBBandwidthTextBox.Text)
                    If RightEarNoiseLevelTypeComboBox.SelectedIndex = 0 Or RightEarNoiseLevelTypeComboBox.SelectedIndex = 1 Then
                        ' A stored level of exactly 0 counts as not yet entered, so no spectrum
                        ' level is derived from it. Otherwise the spectrum level is the total
                        ' level minus 10 log10 of the bandwidth, rounded to 0.1 dB. For example,
                        ' 70 dB over 400 Hz gives 70 - 26.02 = 43.98, which is shown as 44.
                        If BMLD_1.RightEarNoiseLevel <> 0 And BMLD_1.RightEarNBBandwidth <> 0 Then
                            BMLD_1.RightEarPSDofNoise = Round(BMLD_1.RightEarNoiseLevel - 10 * Log10(BMLD_1.RightEarNBBandwidth), 1)
                            RightEarPSDTextBox.Text = Convert.ToString(BMLD_1.RightEarPSDofNoise)
                        End If
                    End If
                End If
            Catch
                RightEarNBBandwidthTextBox.Text = ""
            End Try
        End If
        ' The refresh and the colour restore run for every masker type, but parsing happens only
        ' for index 4.
        RightEarNBBandwidthTextBox.Refresh()
        HelpLabel.Text = ""
        RightEarNBBandwidthTextBox.BackColor = System.Drawing.SystemColors.Control
    End Sub

#End Region

#Region "RightEarNoiseTypeComboBox "
    ''' <summary>
    ''' Unlike the handlers around them, these two carry no Handles clause, so they run only once
    ''' they are attached with AddHandler.
    ''' </summary>
    Private Sub RightEarNoiseTypeComboBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs)
        HelpLabel.Text = "The type of noise in the right ear is set automatically based" & vbNewLine & _
        "on the 'Measurement type' and 'Measured threshold' choice." & vbNewLine & _
        "This field is Read Only now."
    End Sub
    Private Sub RightEarNoiseTypeComboBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        HelpLabel.Text = ""
    End Sub
#End Region

#Region "RightEarNoiseLevelTypeComboBox"
    ''' <summary>
    ''' Only help text is set here; no value is read or changed.
    ''' </summary>
    Private Sub RightEarNoiseLevelTypeComboBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles RightEarNoiseLevelTypeComboBox.MouseHover
        HelpLabel.Text = "The way of 'Noise level specification' in the right ear is set " & vbNewLine & _
        "automatically based on this parameter chosen" & vbNewLine & _
        "in the left ear. This field is Read Only." & vbNewLine & _
        "in No, Npi, Nu and NmL cases."
    End Sub
    Private Sub RightEarNoiseLevelTypeComboBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles RightEarNoiseLevelTypeComboBox.MouseLeave
        HelpLabel.Text = ""
    End Sub
#End Region

#Region "RightEarNoiseLevelTextBox"
    ''' <summary>
    ''' Help text appears only when total level is selected and the masker index is 4. In every
    ''' other case the box is only highlighted.
    ''' </summary>
    Private Sub RightEarNoiseLevelTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles RightEarNoiseLevelTextBox.MouseHover
        RightEarNoiseLevelTextBox.BackColor = System.Drawing.SystemColors.Window
        If RightEarNoiseLevelTypeComboBox.SelectedIndex = 0 Then
            If MaskerTypeComboBox.SelectedIndex = 4 Then
                RightEarNoiseLevelTextBox.BackColor = System.Drawing.SystemColors.Window
                HelpLabel.Text = "Enter the total level of the noise band masker for the right ear, " & vbCr & _
                "in dB SPL. You can only enter a number in this box if 'Total " & vbCr & _
                "level' has been specified as the method."
            End If
        End If
    End Sub
    ''' <summary>
    ''' Reads a total level only when the right-ear selector is at index 0. The value is capped at
    ''' BMLD_1.MaxLevelForNoise inclusive, but there is no lower bound here, so negative levels are
    ''' accepted.
    ''' </summary>
    Private Sub RightEarNoiseLevelTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles RightEarNoiseLevelTextBox.MouseLeave
        Dim RightEarNoiseLevel As Double
        HelpLabel.Text = ""
        If RightEarNoiseLevelTypeComboBox.SelectedIndex = 0 Then
            Try
                RightEarNoiseLevel = Convert.ToDouble(DalroLix.CheckForComas(RightEarNoiseLevelTextBox.Text))

                If RightEarNoiseLevel > BMLD_1.MaxLevelForNoise Then
                    RightEarNoiseLevelTextBox.Text = ""
                    MsgBox("Number less than " & BMLD_1.MaxLevelForNoise.ToString + ") expected!!", , BMLD_1.Msg)
                Else
                    BMLD_1.RightEarNoiseLevel = RightEarNoiseLevel
                    RightEarNoiseLevelTextBox.Text = BMLD_1.RightEarNoiseLevel.ToString
                    RightEarNoiseLevelTextBox.Refresh()
                    ' The stored value is written back and then passed through DalroLix.CheckForComas
                    ' again, so the box shows the same form as the other fields.
                    RightEarNoiseLevelTextBox.Text = DalroLix.CheckForComas(RightEarNoiseLevelTextBox.Text)
                    ' The spectrum level follows from the total level: 60 dB over a 100 Hz band
                    ' gives 60 - 10 log10(100) = 40. The guard keeps Log10 away from a zero
                    ' bandwidth, which would give negative infinity, and skips a level of exactly
                    ' 0.
                    If BMLD_1.RightEarNoiseLevel <> 0 And BMLD_1.RightEarNBBandwidth <> 0 Then
                        BMLD_1.RightEarPSDofNoise = Round(BMLD_1.RightEarNoiseLevel - 10 * Log10(BMLD_1.RightEarNBBandwidth), 1)
                        RightEarPSDTextBox.Text = Convert.ToString(BMLD_1.RightEarPSDofNoise)
                        RightEarPSDTextBox.Refresh()
                    End If
                End If
            Catch
                RightEarNoiseLevelTextBox.Text = ""
            End Try
        End If
        ' Both boxes are repainted even when the selector is not at index 0 and nothing was
        ' parsed.
        RightEarNoiseLevelTextBox.Refresh()
        RightEarPSDTextBox.Refresh()
        RightEarNoiseLevelTextBox.BackColor = System.Drawing.SystemColors.Control
    End Sub
#End Region

#Region "RightEarPSDTextBox"
    ''' <summary>
    ''' With masker index 4, the box is editable only under spectrum level (index 1). Otherwise it
    ''' becomes read-only, because not False is True, and the total-level box is made editable
    ''' instead. Other masker indices only show the follows-the-left-ear text and leave ReadOnly as
    ''' it was.
    ''' </summary>
    Private Sub RightEarPSDTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles RightEarPSDTextBox.MouseHover

        If MaskerTypeComboBox.SelectedIndex = 4 Then
            If RightEarNoiseLevelTypeComboBox.SelectedIndex = 1 Then
                RightEarPSDTextBox.ReadOnly = not True
                RightEarPSDTextBox.BackColor = System.Drawing.SystemColors.Window
                HelpLabel.Text = "Enter the spectrum level of the noise band masker for the right" & vbCr & _
                "ear, in dB/Hz. You can only enter a number in this box if " & vbCr & _
                "'Spectrum level' has been specified as the method. "
            Else
                RightEarPSDTextBox.ReadOnly = not False
                RightEarNoiseLevelTextBox.ReadOnly = not True
                HelpLabel.Text = "The spectrum level of Noiseband (RE) box is Read Only now."
            End If
        Else
            HelpLabel.Text = "The spectrum level of the noise band masker for the right" & vbNewLine & _
            "ear is automatically set to the same value as for the left ear."
        End If
    End Sub
    ''' <summary>
    ''' Converts a spectrum level into a total level, the reverse of what the bandwidth and
    ''' total-level handlers do. Nothing is read when BMLD_1.MaskerType is 3, and the box is parsed
    ''' only in spectrum-level mode (selector index 1).
    ''' </summary>
    Private Sub RightEarPSDTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles RightEarPSDTextBox.MouseLeave
        Dim RightEarNoiseLevelInNBForRightEar, PSDofNoise, MaxLevelPSD, MinLevelPSD As Double
        HelpLabel.Text = ""
        If BMLD_1.MaskerType = 3 Then 'NoSin(f)Npi 
        Else
            If RightEarNoiseLevelTypeComboBox.SelectedIndex = 1 Then
                Try
                    PSDofNoise = Convert.ToDouble(DalroLix.CheckForComas(RightEarPSDTextBox.Text))
                    ' The total level needs a positive right-ear bandwidth. Without one, both
                    ' noise level boxes are blanked, and HelpLabel, which was cleared at the top,
                    ' is left holding a prompt to set the band first.
                    If BMLD_1.RightEarNBBandwidth > 0 Then
                        RightEarNoiseLevelInNBForRightEar = Round(PSDofNoise + 10 * Log10(BMLD_1.RightEarNBBandwidth), 1)
                        ' The upper limit is MaxLevelForNoise spread over BMLD_1.NBBandwidth. A
                        ' maximum of 90 dB over 1000 Hz allows at most 60 dB/Hz. The lower limit is
                        ' MinLevelForNoise spread the same way.
                        MaxLevelPSD = Round((BMLD_1.MaxLevelForNoise - 10 * Log10(BMLD_1.NBBandwidth)), 1)
                        MinLevelPSD = Round((BMLD_1.MinLevelForNoise - 10 * Log10(BMLD_1.NBBandwidth)), 1)
                        ' Both limits are inclusive. A rejected value clears the box and stores
                        ' nothing.
                        If PSDofNoise > MaxLevelPSD Or PSDofNoise < MinLevelPSD Then
                            RightEarPSDTextBox.Text = ""
                            MsgBox("Number less than " & MaxLevelPSD.ToString + " expected!!", , BMLD_1.Msg)
                        Else
                            BMLD_1.RightEarPSDofNoise = PSDofNoise
                            ' The total level is the spectrum level plus 10 log10 of the
                            ' bandwidth, rounded to 0.1 dB, so 40 dB/Hz over 1000 Hz gives 70.
                            ' Both boxes are rewritten from BMLD_1 so that they show the stored,
                            ' rounded figures.
                            BMLD_1.RightEarNoiseLevel = Round((BMLD_1.RightEarPSDofNoise + 10 * Log10(BMLD_1.RightEarNBBandwidth)), 1)
                            RightEarNoiseLevelTextBox.Text = BMLD_1.RightEarNoiseLevel.ToString
                            RightEarPSDTextBox.Text = BMLD_1.RightEarPSDofNoise.ToString
                        End If
                    Else
                        LeftEarNoiseLevelTextBox.Text = ""
                        RightEarNoiseLevelTextBox.Text = ""
                        HelpLabel.Text = " Specify the bandwidth and its center frequency"
                    End If
                Catch
                    RightEarPSDTextBox.Text = ""
                End Try
            End If
        End If
        RightEarPSDTextBox.BackColor = System.Drawing.SystemColors.Control
    End Sub
#End Region

#Region "Setting of experimental parameters "
    ''' <summary>
    ''' The method, decision-rule and turnpoint combo boxes only set and clear help text here; their
    ''' selections are not read in these handlers.
    ''' </summary>
    Private Sub MethodComboBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles MethodComboBox.MouseHover
        HelpLabel.Text = "Choose the measurement method from:" & vbNewLine & _
        "(1) Two-alternative forced-choice (2AFC)" & vbNewLine & _
        "(2) Three-alternative forced-choice (3AFC)"
    End Sub
    Private Sub MethodComboBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MethodComboBox.MouseLeave
        HelpLabel.Text = ""
    End Sub

    Private Sub DecisionComboBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles DecisionComboBox.MouseHover
        HelpLabel.Text = "Choose the decision rule from" & vbNewLine & _
        "(1) Two-down one-up (2d1u)" & vbNewLine & _
        "(2) Three-down one-up (3d1u)"
    End Sub
    Private Sub DecisionComboBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DecisionComboBox.MouseLeave
        HelpLabel.Text = ""
    End Sub

    ''' <summary>
    ''' The help text links 8, 10 or 12 turnpoints to averaging over the last 6, 8 or 8. The same
    ''' three totals set the marker width in BMLDGreenSlider.
    ''' </summary>
    Private Sub NoOfTurnpointsComboBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles NoOfTurnpointsComboBox.MouseHover
        HelpLabel.Text = "Choose the number of turnpoints needed for termination" & vbNewLine & _
        "of a run. For 8, 10 or 12 turnpoints, the final threshold " & vbNewLine & _
        "is based on the mean level at the last 6, 8 or 8 turnpoints" & vbNewLine & _
        "respectively."
    End Sub
    Private Sub NoOfTurnpointsComboBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles NoOfTurnpointsComboBox.MouseLeave
        HelpLabel.Text = ""
    End Sub
#End Region

#Region "Buttons "
    ''' <summary>
    ''' Each button's hover text describes what the button does, but these handlers do nothing
    ''' beyond swapping HelpLabel text; the clicks are not handled here.
    ''' </summary>
    Private Sub BackButton_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles BackButton.MouseHover
        HelpLabel.Text = "The end of current experimental session."
    End Sub
    Private Sub BackButton_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles BackButton.MouseLeave
        HelpLabel.Text = ""
    End Sub

    Private Sub LoadInDataButton_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles LoadInDataButton.MouseHover
        HelpLabel.Text = "Press this button to load previously used" & vbNewLine & _
        "input data. An example of the input data " & vbNewLine & _
        "can be found in the BMLDExample.in file."
    End Sub
    Private Sub LoadInDataButton_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LoadInDataButton.MouseLeave
        HelpLabel.Text = ""
    End Sub

    Private Sub SaveInDtataButton_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveInDtataButton.MouseHover
        HelpLabel.Text = "Press this button to save input data." & vbNewLine & _
        "Note that all fields must be correctly filled in." & vbNewLine & _
        "Name of the file will automatically be composed" & vbNewLine & _
        "based on the subject name."
    End Sub
    Private Sub SaveInDtataButton_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveInDtataButton.MouseLeave
        HelpLabel.Text = ""
    End Sub

    Private Sub BMLDStartButton_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles BMLDStartButton.MouseHover
        HelpLabel.Text = "Press this button to start main experiment." & vbNewLine & _
        "There will be a brief pause while the stimuli are created."
    End Sub


#End Region

End Class
