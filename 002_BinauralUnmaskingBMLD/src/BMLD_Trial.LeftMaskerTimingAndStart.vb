Option Strict Off
Option Explicit On


Imports System 'Needed for Math Functions
Imports System.Math
Imports System.ComponentModel 'Needed for BackgroundWorker

Imports Microsoft
Imports Microsoft.DirectX.DirectSound
Imports Microsoft.DirectX
Imports System.Drawing.Printing
Imports System.Timers
Imports System.Media
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic

Partial Public Class BMLD_Trial
    Inherits System.Windows.Forms.Form

#Region "Object Declarations"

    Public WithEvents MaskerTypeComboBox As System.Windows.Forms.ComboBox
    Public WithEvents MaskingTypeComboBox As System.Windows.Forms.ComboBox
    Public WithEvents ToneOrNoisebandAsSignalComboBox As System.Windows.Forms.ComboBox
    Public WithEvents ProbeTypeComboBox As System.Windows.Forms.ComboBox

    ' Debug flags read by the response boxes (2 AFC: olek, 3 AFC: calrelin): they show the test button.
    Public Shared olek As Boolean = False
    Public Shared calrelin As Boolean = False

#End Region

#Region "BMLD Trial GUI Events"

    ''' <summary>
    ''' Runs BMLD_1's start-up sequence once (a second run would nest the program folder) and sets the
    ''' setup's defaults, as the Trial forms of the MASKING and CMR programs do.
    ''' </summary>
    Private Sub BMLD_Trial_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If BMLD_1.ApplicationRootDirectory = "" Then BMLD_1.POCZ_BMLD()
        BMLD_1.TrialSetupPresent = True
        LeftEarCFTextBox.Text = BMLD_1.LeftEarCF.ToString
        LeftEarSignalBandwidthTextBox.Text = BMLD_1.LeftEarSignalBandwidth.ToString
        StartingNoisebanLevelLETextBox.Text = BMLD_1.StartingNoisebanLevelLE.ToString
        MicroSecondsTextBox.Text = BMLD_1.RightEarSignalNoisebandDelay.ToString
        ToneOrNoisebandAsSignalComboBox.SelectedIndex = BMLD_1.ToneOrNoisebandInitialIndex
        MaskingTypeComboBox.SelectedIndex = 0
        LeftEarNoiseLevelTypeComboBox.SelectedIndex = 0
        MaskerTypeComboBox.SelectedIndex = BMLD_1.MaskerType
        SignalTypeComboBox.SelectedIndex = BMLD_1.SignalType
        ProbeTypeComboBox.SelectedIndex = BMLD_1.ProbeType
        MethodComboBox.SelectedIndex = 0
        DecisionComboBox.SelectedIndex = 0
        NoOfTurnpointsComboBox.SelectedIndex = 2
    End Sub

    ' Hovering opens the left-ear masker boxes for typing, as the right-ear ones open
    ' (RightEarNBCentreFrequencyTextBox_MouseHover); under NmR (index 4) the left masker stays locked.
    Private Sub LeftEarMaskerTextBoxes_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles LeftEarNBCentreFrequencyTextBox.MouseHover, LeftEarNBBandwidthTextBox.MouseHover, LeftEarNoiseLevelTextBox.MouseHover
        If MaskerTypeComboBox.SelectedIndex < 4 Then CType(sender, System.Windows.Forms.TextBox).ReadOnly = False
    End Sub

    ' Under No, Npi and Nu a typed left-ear masker centre frequency or bandwidth is stored, the
    ' spectrum level (or, in spectrum-level mode, the total level) is worked out again from it, and
    ' the masker-type change carries the band and levels to the right ear.
    Private Sub LeftEarMaskerBandTextBoxes_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LeftEarNBCentreFrequencyTextBox.MouseLeave, LeftEarNBBandwidthTextBox.MouseLeave
        If MaskerTypeComboBox.SelectedIndex < 3 Then
            Try
                If sender Is LeftEarNBCentreFrequencyTextBox Then
                    BMLD_1.LeftEarNBCentreFrequency = Convert.ToDouble(DalroLix.CheckForComas(LeftEarNBCentreFrequencyTextBox.Text))
                Else
                    BMLD_1.LeftEarNBBandwidth = Convert.ToDouble(DalroLix.CheckForComas(LeftEarNBBandwidthTextBox.Text))
                End If
            Catch
                CType(sender, System.Windows.Forms.TextBox).Text = ""
            End Try
            LeftEarNoiseLevelTextBox_MouseLeave(sender, e)
            LeftEarPSDTextBox_MouseLeave(sender, e)
            MaskerTypeComboBox_SelectedIndexChanged(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' This handler only acts when the level type is total level (index 0). Masker types 0 to 2
    ''' mirror the entry to both ears, while type 3 treats the ears differently.
    ''' </summary>
    Private Sub LeftEarNoiseLevelTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LeftEarNoiseLevelTextBox.MouseLeave
        Dim TempLE As Double
        Dim TempTL As Double
        Dim TempNoiseLimiterMinForHP As Double       'Used tp enter condition for highpassnoise
        Dim TempNoiseLimiterMaxForHP As Double       'Used to enter condition for highpass noise

        HelpLabel.Text = ""

        If LeftEarNoiseLevelTypeComboBox.SelectedIndex = 0 Then 'If conditions fulfilled then total level box enabled
            If MaskerTypeComboBox.SelectedIndex = 0 Or MaskerTypeComboBox.SelectedIndex = 1 Or MaskerTypeComboBox.SelectedIndex = 2 Then 'Flat total level
                Try
                    TempTL = Convert.ToDouble(DalroLix.CheckForComas(LeftEarNoiseLevelTextBox.Text))
                    ' A value above MaxLevelForNoise clears both boxes and stores nothing, so
                    ' BMLD_1 keeps its previous levels.
                    If TempTL > BMLD_1.MaxLevelForNoise Then   'Uses MaxLevelForNoise
                        LeftEarNoiseLevelTextBox.Text = ""
                        RightEarNoiseLevelTextBox.Text = ""
                        MsgBox("Number less than " & BMLD_1.MaxLevelForNoise.ToString & " expected!!", MsgBoxStyle.OkOnly, BMLD_1.Msg)
                        'Regular masker input levels limit for others

                    Else  'Show total level for entered total level condition
                        BMLD_1.LeftEarNoiseLevel = TempTL
                        BMLD_1.RightEarNoiseLevel = TempTL
                        LeftEarNoiseLevelTextBox.Text = BMLD_1.LeftEarNoiseLevel.ToString
                        RightEarNoiseLevelTextBox.Text = BMLD_1.RightEarNoiseLevel.ToString
                        LeftEarNoiseLevelTextBox.Refresh()
                        RightEarNoiseLevelTextBox.Refresh()

                        LeftEarNoiseLevelTextBox.Text = DalroLix.CheckForComas(LeftEarNoiseLevelTextBox.Text)
                        RightEarNoiseLevelTextBox.Text = DalroLix.CheckForComas(RightEarNoiseLevelTextBox.Text)
                        'If total level exists, then calculate level/spectrum level and print

                        If BMLD_1.LeftEarNBBandwidth <> Nothing Then
                            ' Spectrum level equals total level minus 10*log10(bandwidth). For
                            ' example, 50 dB over 100 Hz gives 50 - 20 = 30.0 dB/Hz. The right ear
                            ' copies the left result, so both ears share one spectrum level.
                            BMLD_1.LeftEarPSDofNoise = Round(BMLD_1.LeftEarNoiseLevel - 10 * Log10(BMLD_1.LeftEarNBBandwidth), 1)
                            BMLD_1.RightEarPSDofNoise = BMLD_1.LeftEarPSDofNoise
                            LeftEarPSDTextBox.Text = Convert.ToString(BMLD_1.LeftEarPSDofNoise)
                            RightEarPSDTextBox.Text = Convert.ToString(BMLD_1.RightEarPSDofNoise)
                            LeftEarPSDTextBox.Refresh()
                            RightEarPSDTextBox.Refresh()
                        End If
                    End If   'End if for greater than max value loop for total level
                Catch   'Executes if value is not type double
                    ' Non-numeric text clears the boxes without a message, and the stored levels
                    ' are left unchanged.
                    LeftEarNoiseLevelTextBox.Text = ""
                    RightEarNoiseLevelTextBox.Text = ""
                End Try
            End If
            LeftEarNoiseLevelTextBox.Refresh()
            RightEarNoiseLevelTextBox.Refresh()
            LeftEarPSDTextBox.Refresh()
            RightEarPSDTextBox.Refresh()


            If MaskerTypeComboBox.SelectedIndex = 3 Then 'If highpass noise, then total level and level masker type enabled

                Try
                    TempTL = Convert.ToDouble(DalroLix.CheckForComas(LeftEarNoiseLevelTextBox.Text))
                    'total level
                    If TempTL > BMLD_1.MaxLevelForNoise Then   'Highpassnoise will be limited by MaxLevelForNoise and MinLevelForNoise
                        LeftEarNoiseLevelTextBox.Text = ""
                        MsgBox("Number less than " & BMLD_1.MaxLevelForNoise.ToString & " expected!!", MsgBoxStyle.OkOnly, BMLD_1.Msg)

                    Else
                        BMLD_1.LeftEarNoiseLevel = TempTL
                        ' For highpass noise only the left ear takes the entered level; the right
                        ' ear is set to MinLevelForNoise.
                        BMLD_1.RightEarNoiseLevel = BMLD_1.MinLevelForNoise

                        LeftEarNoiseLevelTextBox.Text = BMLD_1.LeftEarNoiseLevel.ToString
                        RightEarNoiseLevelTextBox.Text = BMLD_1.RightEarNoiseLevel.ToString
                        LeftEarNoiseLevelTextBox.Text = DalroLix.CheckForComas(LeftEarNoiseLevelTextBox.Text)
                        RightEarNoiseLevelTextBox.Text = DalroLix.CheckForComas(RightEarNoiseLevelTextBox.Text)
                        LeftEarNoiseLevelTextBox.Refresh()
                        RightEarNoiseLevelTextBox.Refresh()
                        If BMLD_1.LeftEarNBBandwidth <> Nothing Then
                            BMLD_1.LeftEarPSDofNoise = Round(BMLD_1.LeftEarNoiseLevel - 10 * Log10(BMLD_1.LeftEarNBBandwidth), 1)
                            BMLD_1.RightEarPSDofNoise = Round(BMLD_1.RightEarNoiseLevel - 10 * Log10(BMLD_1.RightEarNBBandwidth), 1)
                            LeftEarPSDTextBox.Text = Convert.ToString(BMLD_1.LeftEarPSDofNoise)
                            RightEarPSDTextBox.Text = Convert.ToString(BMLD_1.RightEarPSDofNoise)
                            LeftEarPSDTextBox.Refresh()
                            RightEarPSDTextBox.Refresh()
                        End If

                    End If
                Catch
                    LeftEarNoiseLevelTextBox.Text = ""
                End Try
            End If
            LeftEarNoiseLevelTextBox.Refresh()
            RightEarNoiseLevelTextBox.Refresh()
            LeftEarPSDTextBox.Refresh()
            RightEarPSDTextBox.Refresh()
        End If
        ' The background returns to the Control colour whatever path was taken above.
        LeftEarNoiseLevelTextBox.BackColor = System.Drawing.SystemColors.Control
    End Sub

    Private Sub LeftEarPSDTextBox_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LeftEarPSDTextBox.MouseClick

    End Sub
    Private Sub LeftEarPSDTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles LeftEarPSDTextBox.MouseHover

        ' Editability is switched on hover. In spectrum-level mode the spectrum box becomes
        ' editable and the total-level box read-only; otherwise it is the other way round.
        If LeftEarNoiseLevelTypeComboBox.SelectedIndex = 1 Then 'If noise level type is spectrum level. Otherwise, SL    by spectrum level is readonly

            'If the method is spectrum level then the spectrum level should be given by the user
            LeftEarNoiseLevelTextBox.ReadOnly = True
            LeftEarPSDTextBox.ReadOnly = False
            LeftEarPSDTextBox.BackColor = System.Drawing.SystemColors.Window
            HelpLabel.Text = "Enter the spectrum level of the noise band masker for the left" & Chr(13) &
                             "ear, in dB/Hz. You can only enter a number in this box if " & Chr(13) &
                             "'Spectrum  level' has been specified as the method. The " & Chr(13) &
                             "same level will automatically be used for the right ear."
        Else    'If the noise level type is noise level(SL)
            LeftEarPSDTextBox.ReadOnly = True
            LeftEarNoiseLevelTextBox.ReadOnly = False

            'If noise type is NL then spectrum level is not given by the user but SL is given by the user
            'The spectrum level is then calculated from SL and the bandwidth of the low pass noise

            HelpLabel.Text = "This box is Read Only now. The spectrum level is calculated" & Chr(13) &
            "form total level. "
        End If
    End Sub

    ''' <summary>
    ''' This handler only acts in spectrum-level mode. It branches on BMLD_1.MaskerType, not on the
    ''' combo box index, so the two must agree for the right branch to run.
    ''' </summary>
    Private Sub LeftEarPSDTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LeftEarPSDTextBox.MouseLeave

        Dim TempPSD As Double       '  Used to write the given value temporarily for SL table in the function - LeftEarPSDTextBox_MouseLeave ,for PSD
        Dim TempTLNB As Double      '  Used to write the given value for total noise levels from SL issist at a given frequency for noiseband maskers
        Dim TempTLLP As Double      '  Used to write the given value for total noise levels from SL issist at a given frequency for lowpass noise
        Dim TempNoiseLimiterMaxNB As Double          'These variables store limits for noiseband maskers as well as lowpassnoise maskers from max values to min values
        Dim TempNoiseLimiterMinNB As Double         'These variables store limits for noiseband maskers as well as lowpassnoise maskers from max values to min values
        Dim TempNoiseLimiterMaxLP As Double          'These variables store limits for noiseband maskers as well as lowpassnoise maskers from max values to min values
        Dim TempNoiseLimiterMinLP As Double         'These variables store limits for noiseband maskers as well as lowpassnoise maskers from max values to min values

        HelpLabel.Text = ""

        If LeftEarNoiseLevelTypeComboBox.SelectedIndex = 1 Then 'To enter PSD needs noise level type to be spectrum level

            If BMLD_1.MaskerType = 3 Or BMLD_1.MaskerType = 4 Then   'For maskers noiseband centered at 500 Hz and noiseband centered at 2000 Hz
                Try
                    TempPSD = Convert.ToDouble(DalroLix.CheckForComas(LeftEarPSDTextBox.Text))
                    If BMLD_1.LeftEarNBBandwidth > 0 Then

                        TempTLNB = Round(TempPSD + 10 * Log10(BMLD_1.LeftEarNBBandwidth), 1)

                        'Based on max and min value in SL table for the Issist System here we are calculating maxvalue and min // value for spectrum level
                        'MaxLevelForNoise is from spec of 56 dB SL at 1 kHz for headphones

                        TempNoiseLimiterMaxNB = Round(BMLD_1.MaxLevelForNoise - 10 * Log10(BMLD_1.NBBandwidth), 1) 'Condition for NB masker
                        TempNoiseLimiterMinNB = Round(BMLD_1.MinLevelForNoise - 10 * Log10(BMLD_1.NBBandwidth), 1)
                        'Here NBbandwidth is bandwidth of NBmasker at 500 Hz or 2000 Hz center

                        If TempPSD > TempNoiseLimiterMaxNB Or TempPSD < TempNoiseLimiterMinNB Then    'Condition for NB masker
                            LeftEarPSDTextBox.Text = ""
                            MsgBox("Number less than " & TempNoiseLimiterMaxNB.ToString & " expected!!", MsgBoxStyle.OkOnly, BMLD_1.Msg)
                        Else
                            ' In this branch only the left ear is updated. The branch for masker
                            ' types 0 to 2 writes both ears.
                            BMLD_1.LeftEarPSDofNoise = TempPSD
                            BMLD_1.LeftEarNoiseLevel = Round(BMLD_1.LeftEarPSDofNoise + 10 * Log10(BMLD_1.LeftEarNBBandwidth), 1)

                            LeftEarNoiseLevelTextBox.Text = BMLD_1.LeftEarNoiseLevel.ToString
                            LeftEarPSDTextBox.Text = BMLD_1.LeftEarPSDofNoise.ToString

                            LeftEarNoiseLevelTextBox.Refresh()
                            LeftEarPSDTextBox.Refresh()
                        End If
                    Else

                        ' A bandwidth of 0 or below would make Log10 return -Infinity or NaN. In
                        ' that case no level is computed and the user is asked for the bandwidth
                        ' instead.
                        LeftEarNoiseLevelTextBox.Text = ""
                        'Display help info if NBbandwidth = 0 that is bandwidth and it's center frequency hasn't been set
                        HelpLabel.Text = " Specify the bandwidth and its center frequency"

                    End If
                Catch   'Executed if value is not type double in case of totallevel or spectrum level
                    LeftEarNoiseLevelTextBox.Text = ""
                    RightEarNoiseLevelTextBox.Text = ""
                End Try
                LeftEarNoiseLevelTextBox.Refresh()
                LeftEarPSDTextBox.Refresh()

            End If

            If BMLD_1.MaskerType = 0 Or BMLD_1.MaskerType = 1 Or BMLD_1.MaskerType = 2 Then    'Maskers: wideband noise, low-pass noise, or Noiseband centered at 1000 Hz

                Try
                    TempPSD = Convert.ToDouble(DalroLix.CheckForComas(LeftEarPSDTextBox.Text))
                    ' Besides a positive bandwidth, the bandwidth box itself must not be empty
                    ' before any level is derived.
                    If BMLD_1.LeftEarNBBandwidth > 0 And LeftEarNBBandwidthTextBox.Text <> "" Then
                        TempTLLP = Round(TempPSD + 10 * Log10(BMLD_1.LeftEarNBBandwidth), 1)
                        'Based on max and min value in SL table for the Issist System here we are calculating maxvalue and min value for spectrum level
                        'MaxLevelForNoise is from spec of 56 dB SL at 1 kHz for headphones 

                        TempNoiseLimiterMaxLP = Round(BMLD_1.MaxLevelForNoise - 10 * Log10(BMLD_1.LeftEarNBBandwidth), 1)            'Condition for LP noise
                        TempNoiseLimiterMinLP = Round(BMLD_1.MinLevelForNoise - 10 * Log10(BMLD_1.LeftEarNBBandwidth), 1)

                        If TempPSD > TempNoiseLimiterMaxLP Or TempPSD < TempNoiseLimiterMinLP Then   'Condition for NB masker and LP SL noise
                            LeftEarPSDTextBox.Text = ""
                            RightEarPSDTextBox.Text = ""
                            MsgBox("Number less than " & TempNoiseLimiterMaxLP.ToString & " expected!!", MsgBoxStyle.OkOnly, BMLD_1.Msg)
                        Else
                            BMLD_1.LeftEarPSDofNoise = TempPSD
                            BMLD_1.RightEarPSDofNoise = TempPSD    'Same spectrum level for both ears
                            BMLD_1.LeftEarNoiseLevel = Round(BMLD_1.LeftEarPSDofNoise + 10 * Log10(BMLD_1.LeftEarNBBandwidth), 1)
                            ' The right total level uses the right bandwidth. Equal spectrum
                            ' levels can therefore give different total levels when the two
                            ' bandwidths differ.
                            BMLD_1.RightEarNoiseLevel = Round(BMLD_1.RightEarPSDofNoise + 10 * Log10(BMLD_1.RightEarNBBandwidth), 1)

                            LeftEarNoiseLevelTextBox.Text = BMLD_1.LeftEarNoiseLevel.ToString
                            RightEarNoiseLevelTextBox.Text = BMLD_1.RightEarNoiseLevel.ToString
                            LeftEarNoiseLevelTextBox.Refresh()
                            RightEarNoiseLevelTextBox.Refresh()

                            LeftEarPSDTextBox.Text = BMLD_1.LeftEarPSDofNoise.ToString
                            RightEarPSDTextBox.Text = BMLD_1.RightEarPSDofNoise.ToString
                            LeftEarPSDTextBox.Refresh()
                            RightEarPSDTextBox.Refresh()
                        End If
                    Else
                        LeftEarNoiseLevelTextBox.Text = ""
                        RightEarNoiseLevelTextBox.Text = ""
                        'Display help info
                        HelpLabel.Text = " Specify the bandwidth and its center frequency"

                    End If

                Catch   'Executed if value is not type double in case of total level or spectrum level
                    LeftEarNoiseLevelTextBox.Text = ""
                    RightEarNoiseLevelTextBox.Text = ""
                End Try
            End If
            LeftEarNoiseLevelTextBox.Refresh()
            RightEarNoiseLevelTextBox.Refresh()
            LeftEarPSDTextBox.Refresh()
            RightEarPSDTextBox.Refresh()
        End If
        ' The background is reset even when spectrum-level mode is off and nothing was parsed.
        LeftEarPSDTextBox.BackColor = System.Drawing.SystemColors.Control
    End Sub

    Private Sub LeftEarPSDTextBox_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LeftEarPSDTextBox.MouseDoubleClick

    End Sub

    ''' <summary>
    ''' Accepted signal durations run from 1 ms up to the masker duration for simultaneous masking,
    ''' and from 1 ms to 100 ms for forward and backward masking. Both bounds are inclusive.
    ''' </summary>
    Private Sub SignalDurationTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SignalDurationTextBox.MouseLeave
        '---------------
        'This subroutine is the signal duration
        'This takes the user input for signal duration
        'Then pulse duration is calculated to give signal duration
        'BMLD_1.PulseDuration is used to store each rise time,decay time,different masking
        '---------------

        Dim TempBMLDMaskerDuration As Double        'Stores the masker duration for checking condition,this masker duration is set in Masker duration textbox
        Dim TempBMLDSignalDuration As Double        'Stores the signal duration for checking condition,this signal duration is set in Signal duration textbox
        Dim TempMaskerDuration As Double
        Dim TempSignalDuration As Double

        If MaskingTypeComboBox.SelectedIndex = 0 Then
            'simultaneous masking, temporaly
            'If duration of masker and signal are equal
            'Then signal delay ahead of masker is set to zero

            If MaskerDurationTextBox.Text <> "" Then
                '-------------------
                'If the masker duration is typed and entered correctly with a value,Then code is executed ahead as masker duration is calculated
                'Masker duration is given by user,masker duration textbox could be null,so if else is executed
                '------------------

                'Temporally store a variable for masker duration text box that masker duration is checked for input condition
                'Here tempbmlddruation is in ms as mask duration enterted by the user in ms
                If BMLD_1.MaskingType = 0 Then
                    'For no mask
                    Try
                        TempBMLDMaskerDuration = Convert.ToDouble(DalroLix.CheckForComas(MaskerDurationTextBox.Text))
                        'If signal duration text box is typed with a number, Then code is executed ahead
                        TempBMLDSignalDuration = Convert.ToDouble(DalroLix.CheckForComas(SignalDurationTextBox.Text))

                        ' The upper bound is the number in the masker text box. The zero-delay
                        ' test below instead compares with the stored BMLD_1.BMLDMaskerDuration.
                        If TempBMLDSignalDuration < 1 Or TempBMLDSignalDuration > TempBMLDMaskerDuration Then
                            SignalDurationTextBox.Text = "  "


                            MsgBox("Number (>1 and <" & TempBMLDMaskerDuration & " ms is expected!!", MsgBoxStyle.OkOnly, BMLD_1.Msg)
                        Else


                            BMLD_1.BMLDSignalDuration = TempBMLDSignalDuration
                            'Here BMLD_1.BMLDSignalDuration is  in ms
                            SignalDurationTextBox.Text = DalroLix.CheckForComas(SignalDurationTextBox.Text)

                            'If signal duration equal to masker duration set delay to zero ms and store in signal delay ahead masker
                            If BMLD_1.BMLDSignalDuration = BMLD_1.BMLDMaskerDuration Then

                                ' With Option Strict Off, the Integer 0 is converted implicitly to
                                ' the text "0".
                                SignalDelayAheadMaskerTextBox.Text = 0
                                BMLD_1.SignalDelayAheadMasker = 0

                            End If
                        End If
                    Catch    'Signal duration textbox is typed with text instead of number,executes if it is text
                        SignalDurationTextBox.Text = ""

                    End Try
                End If
            Else    'Help for number to be push in masker duration
                SignalDurationTextBox.Text = ""     ' Textbox masking type is set to nothing.
                'Masker duration is an important variable so user should enter
                MsgBox("Specify masker duration first." & Chr(13) & "Signal should not be longer than masker in simultaneous masking.")
            End If
            HelpLabel.Text = ""
            ' This resets the hover highlight that SignalDurationTextBox_MouseHover sets to the
            ' Window colour.
            SignalDurationTextBox.BackColor = System.Drawing.SystemColors.Control
        End If
        'Forwards masking
        If MaskingTypeComboBox.SelectedIndex = 1 Or MaskingTypeComboBox.SelectedIndex = 2 Then
            'Forwards and Backwards Masking
            'The masker duration is 100 ms
            'Masker duration or signal duration should not be greater than 100 ms
            If MaskerDurationTextBox.Text <> "" Then
                '--------------------------------
                'If the masker duration is typed and entered correctly with a value,Then code is executed ahead as masker duration is calculated
                'masker duration is 100 ms compulsary
                'so masker duration is always set to 100
                '-------------------
                TempMaskerDuration = 100 'Value compulsary
                ' The stored BMLD_1.MaskingType must agree with the combo box index, or nothing is
                ' checked or stored here.
                If BMLD_1.MaskingType = 1 Or BMLD_1.MaskingType = 2 Then
                    'Forward and backwards masking
                    Try
                        'If signal duration text box is typed with a number, Then code is executed ahead
                        TempSignalDuration = Convert.ToDouble(DalroLix.CheckForComas(SignalDurationTextBox.Text))
                        ' The limit is a fixed 100 ms. The masker text box only has to be
                        ' non-empty; its value is not used here.
                        If TempSignalDuration < 1 Or TempSignalDuration > TempMaskerDuration Then
                            SignalDurationTextBox.Text = "  "
                            MsgBox("Number (>1 and <" & TempMaskerDuration & " ms is expected!!", MsgBoxStyle.OkOnly, BMLD_1.Msg)
                        Else
                            BMLD_1.BMLDSignalDuration = TempSignalDuration
                            SignalDurationTextBox.Text = DalroLix.CheckForComas(SignalDurationTextBox.Text)
                            'If signal duration equal to masker duration set delay to zero ms and store in signal delay ahead masker
                            If BMLD_1.BMLDSignalDuration = BMLD_1.BMLDMaskerDuration Then
                                SignalDelayAheadMaskerTextBox.Text = 0
                                BMLD_1.SignalDelayAheadMasker = 0
                            End If
                        End If
                    Catch
                        'Signal duration textbox is typed with text instead of number,executes if it is text

                        SignalDurationTextBox.Text = ""
                    End Try
                End If
            Else
                'Help for number to be push in masker duration
                SignalDurationTextBox.Text = ""
                'Masker duration is an important variable so user should enter
                MsgBox("Specify masker duration first." & Chr(13) & "Signal should not be longer than 100 ms.")
            End If
            HelpLabel.Text = ""
            SignalDurationTextBox.BackColor = System.Drawing.SystemColors.Control
        End If

        ' This check runs for every masking type, even after a rejected entry, because it reads
        ' the stored duration. The ramp is applied at both ends, so a 20 ms ramp needs a signal of
        ' at least 40 ms.
        If BMLD_1.BMLDSignalDuration < 2 * BMLD_1.BMLDRamp Then
            'Small signal and ramp duration(oscilloscope checking it is very visible)(similar to using for mismatch problem)
            'this is the value of rampduration
            RampTextBox.Text = ""

            ' Only the ramp text is cleared here; BMLD_1.BMLDRamp keeps its old value until a new
            ' entry is accepted.
            RampTextBox.BackColor = System.Drawing.SystemColors.Window
            HelpLabel.Text = "Set a new value for signal Rise and Fall time!"

        End If
    End Sub

    ''' <summary>
    ''' Accepted masker durations run from 1 ms to 5000 ms, both bounds included. Anything else,
    ''' including non-numeric text, clears the box and leaves BMLD_1.BMLDMaskerDuration unchanged.
    ''' </summary>
    Private Sub MaskerDurationTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaskerDurationTextBox.MouseLeave

        'This procedure allows the user to set the masker duration for the masking types
        'The masker duration should not be shorter than 1 ms and longer than 5000 ms

        Dim TempBMLDMaskerDuration As Double

        Try
            TempBMLDMaskerDuration = Convert.ToDouble(DalroLix.CheckForComas(MaskerDurationTextBox.Text))
            If TempBMLDMaskerDuration < 1 Or TempBMLDMaskerDuration > 5000 Then
                MaskerDurationTextBox.Text = ""
                MsgBox("Number (>1 and < 5000 is expected!!", MsgBoxStyle.OkOnly, BMLD_1.Msg)
            Else
                BMLD_1.BMLDMaskerDuration = TempBMLDMaskerDuration
                MaskerDurationTextBox.Text = DalroLix.CheckForComas(MaskerDurationTextBox.Text)
            End If
        Catch
            MaskerDurationTextBox.Text = ""
        End Try
        HelpLabel.Text = ""
        MaskerDurationTextBox.BackColor = System.Drawing.SystemColors.Control

    End Sub

    ''' <summary>
    ''' Accepted rise/decay times run from 1 ms to 50 ms, both bounds included. A rejected value is
    ''' not stored.
    ''' </summary>
    Private Sub RampTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles RampTextBox.MouseLeave
        Dim temprise As Double
        Try
            temprise = Convert.ToDouble(DalroLix.CheckForComas(RampTextBox.Text))
            If temprise < 1 Or temprise > 50 Then
                RampTextBox.Text = ""
                MsgBox("Number (>1 and < 50 is expected!!", MsgBoxStyle.OkOnly, BMLD_1.Msg)
            Else
                BMLD_1.BMLDRamp = temprise
                RampTextBox.Text = DalroLix.CheckForComas(RampTextBox.Text)
            End If
        Catch
            RampTextBox.Text = ""
        End Try
        HelpLabel.Text = ""
        RampTextBox.BackColor = System.Drawing.SystemColors.Control

    End Sub

    Private Sub RampTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles RampTextBox.MouseHover
        RampTextBox.BackColor = System.Drawing.SystemColors.Window
        HelpLabel.Text = "Enter the rise/decay time of the signal and the masker in ms."
    End Sub

    Private Sub SignalDurationTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles SignalDurationTextBox.MouseHover

        SignalDurationTextBox.BackColor = System.Drawing.SystemColors.Window

        'Condition for simultoneous masking when signal duration is set in masker duration.
        If BMLD_1.MaskingType = 0 Then
            'Simultaneous masking
            HelpLabel.Text = "This defines the duration of a single sinevewave" & _
                             Chr(13) & _
                             "pulse presented to the subject in the trial." & _
                             Chr(13) & _
                             "The duration should not be shorter than 50 ms" & _
                             Chr(13) & _
                             "and longer than a few milliseconds."

        End If
        If BMLD_1.MaskingType = 1 Or BMLD_1.MaskingType = 2 Then
            'Forward and Backwards Masking
            HelpLabel.Text = "Enter the signal duration in ms. If this value exceeds" & _
                             Chr(13) & _
                             "100 ms, it may be difficult to mask the signal."
        End If

    End Sub

    Private Sub MaskerDurationTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaskerDurationTextBox.MouseHover
        MaskerDurationTextBox.BackColor = System.Drawing.SystemColors.Window
        HelpLabel.Text = "This defines the duration of a single masker" & _
                         Chr(13) & _
                         "pulse presented to the subject in the trial." & _
                         Chr(13) & _
                         "The duration should not be shorter than 0.1 s" & _
                         Chr(13) & _
                         "and longer than a few milliseconds."
    End Sub

    Private Sub ISITextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles BMLDisiTextBox.MouseHover
        HelpLabel.Text = "This determines the duration of the interval between" & _
                         Chr(13) & _
                         "the two or three masker bursts presented on each trial."
        BMLDisiTextBox.BackColor = System.Drawing.SystemColors.Window
    End Sub

    ''' <summary>
    ''' Accepted inter-stimulus intervals run from 1 ms to 2000 ms, both bounds included. A rejected
    ''' value is not stored.
    ''' </summary>
    Private Sub ISITextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles BMLDisiTextBox.MouseLeave
        Dim TempISI As Double

        Try
            TempISI = Convert.ToDouble(DalroLix.CheckForComas(BMLDisiTextBox.Text))
            If TempISI < 1 Or TempISI > 2000 Then
                ' The box is set to two spaces rather than emptied. Parsing that text fails, so
                ' the next leave also ends in the Catch.
                BMLDisiTextBox.Text = "  "
                MsgBox("Number (>1 and <= 2000 is expected!!", MsgBoxStyle.OkOnly, BMLD_1.Msg)
            Else
                BMLD_1.BMLDisi = TempISI
                BMLDisiTextBox.Text = DalroLix.CheckForComas(BMLDisiTextBox.Text)
            End If
        Catch
            BMLDisiTextBox.Text = ""
        End Try
        HelpLabel.Text = ""
        BMLDisiTextBox.BackColor = System.Drawing.SystemColors.Control


    End Sub

    ''' <summary>
    ''' The main form is shown again and its BMLD menu re-enabled, so another trial window can be
    ''' opened from it.
    ''' </summary>
    Private Sub BackButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BackButton.Click
        Me.Close()
        BMLD_1.Show()
        BMLD_1.BMLDMenuItem.Enabled = True    'To enable BMLD menu
    End Sub

    ''' <summary>
    ''' Steps run in a fixed order: the correction is looked up, input is validated, data is saved,
    ''' mixers are set, signal levels are seeded, and only then is a response box opened. If
    ''' validation fails, nothing else happens and this form stays as it is.
    ''' </summary>
    Private Sub BMLDStartButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BMLDStartButton.Click

        Dim ConditionMet As Boolean
        Dim BMLDResponseBoxForm As ResponseBox
        Dim BMLD3AFCResponseBoxForm As ResponseBox_3AFC

        BMLD_1.Procedure = Me.DecisionComboBox.Text

        ' The headphone correction comes from the current signal frequency. It is taken before
        ' validation, so it reflects whatever frequency is set at the moment of the click.
        BMLD_1.HeadphonesLevelCorrection = ExtraFunctions.HeadPhoneToneCorrection(BMLD_1.LeftEarSignalFrequency)
        DalroLix.pause(1000)


        If Me.BMLDInputDataValidation() Then
            'Validate input data

            BMLD_1.TrialNumber = 0
            ' Saving runs before the mixer setup. The result is read through
            ' BMLD_1.DataHasBeenSaved further down, and the response box opens only when both the
            ' save and the mixer setup succeeded.
            BMLDSaveInputData()
            'Save data

            If BMLD_1.OSName = "WINXP" Or BMLD_1.OSName = "WIN2000" Then
                'For XP and Windows 2000 only. 

                If (BMLD_1.OSName = "WINXP" Or BMLD_1.OSName = "WIN2000") And BMLD_1.RestoreVolumeSettings() Then
                    'Set the mixers for the experiment
                    ConditionMet = True
                Else
                    ' An OSName that is in neither list leaves ConditionMet at its default False.
                    ' That later sends the code to the branch that exits the application.
                    ConditionMet = False
                End If
            End If

            ' This check and the one above are separate blocks, so at most one of them sets
            ' ConditionMet for a given OSName.
            If BMLD_1.OSName = "WIN7" Or BMLD_1.OSName = "WIN-VISTA" Or BMLD_1.OSName = "WIN8.1" Or BMLD_1.OSName = "WINDOWS 8" Or BMLD_1.OSName = "WINDOWS 10" Or BMLD_1.OSName = "WINDOWS 11" Then
                'For windows 7, vista, 8, 8.1, 10
                If (BMLD_1.OSName = "WIN7" Or BMLD_1.OSName = "WIN-VISTA" Or BMLD_1.OSName = "WIN8.1" Or BMLD_1.OSName = "WINDOWS 8" Or BMLD_1.OSName = "WINDOWS 10" Or BMLD_1.OSName = "WINDOWS 11") And Win7Mixer.SetWin7MixerForExperiment() Then
                    'Set the mixers for the experiment
                    ConditionMet = True
                Else
                    ConditionMet = False
                End If

                'Store mixer levels in Win7 and set to set point levels so that adaptation does not affect measurement
                BMLD_1.RestoreVolumeSettings_LimitedForWin7()

            End If

            ' The starting signal level depends on the signal type: index 0 uses the initial tone
            ' levels and index 1 uses the starting noise-band levels.
            If ToneOrNoisebandAsSignalComboBox.SelectedIndex = 0 Then
                BMLD_1.LeftEarSignalLevel = BMLD_1.LeftEarInitialSignalLevel
                BMLD_1.RightEarSignalLevel = BMLD_1.RightEarInitialSignalLevel

            End If

            If ToneOrNoisebandAsSignalComboBox.SelectedIndex = 1 Then
                BMLD_1.LeftEarSignalLevel = BMLD_1.StartingNoisebanLevelLE
                BMLD_1.RightEarSignalLevel = BMLD_1.StartingNoisebanLevelRE

            End If

            If ToneOrNoisebandAsSignalComboBox.SelectedIndex = 1 Then
                If ProbeTypeComboBox.SelectedIndex = 0 Or ProbeTypeComboBox.SelectedIndex = 2 Or _
                    ProbeTypeComboBox.SelectedIndex = 3 Or ProbeTypeComboBox.SelectedIndex = 4 Or _
                    ProbeTypeComboBox.SelectedIndex = 5 Then

                    ' For probe types 0 and 2 to 5 the right-ear noise-band delay is forced to 0.
                    ' Probe type 1 keeps whatever delay was set.
                    BMLD_1.RightEarSignalNoisebandDelay = 0
                End If
            End If


            If BMLD_1.DataHasBeenSaved Then

                If ConditionMet Then

                    ' The method is matched against the text of the combo items. If BMLD_1.Method
                    ' matches neither item, no response box opens, yet the form stays enabled.
                    If BMLD_1.Method = MethodComboBox.Items(0) Then

                        BMLDResponseBoxForm = New ResponseBox
                        ' This window is disabled while the response box is open, so settings
                        ' cannot change mid-run.
                        Me.Enabled = False
                        BMLDResponseBoxForm.Show()
                        BMLDResponseBoxForm.TopMost = True

                    End If

                    If BMLD_1.Method = MethodComboBox.Items(1) Then

                        BMLD3AFCResponseBoxForm = New ResponseBox_3AFC
                        Me.Enabled = False
                        BMLD3AFCResponseBoxForm.Show()
                        BMLD3AFCResponseBoxForm.TopMost = True

                    End If

                Else
                    ' If the mixers could not be set, the whole application exits rather than
                    ' running a trial at unknown levels.
                    Me.Hide()
                    Application.Exit()

                End If

            Else
                ' When the data was not saved, this form stays shown so the settings can be
                ' corrected.
                Me.Show()
            End If

        End If
    End Sub

#End Region

End Class
