' Runs the setup form for a modulation-threshold trial with an AM or FM target and optional
' flankers. Most hover handlers show help in HelpLabel and unlock a text box, and the matching
' leave handlers lock it again, parse and range-check the entry, and copy valid values into shared
' settings on MainStartup. ModulationThresholdDataRestoration reads those settings back into the
' controls and throws on values it does not accept. The Flankers button checks and saves the
' input, sizes the NewFlankers arrays to the flanker count, and then hides this form behind the
' flankers window. GreenSlider and GreenSliderOff build and clear a row of up to twelve bars, one
' per turnpoint, and QuitBackButton clears every trial-setup flag and returns to MainStartup.
Imports System
Imports System.IO
Imports System.Threading.Thread
Imports System.Runtime.InteropServices
Imports System.Math

#Region " ModulationTrial"

'=========================================================================================================================
'
'Purpose:   This module is designed to measure a threshold of various types of the target signals
'           modulations (AM,FM) in the presence of various flankers.
'           The durations and inter-stimulus intervals of the target and of the flankers are the same and can be adjusted
'           for flankers and for the target simultaneously within a range from 5 to 1000 msec. 
'Ver1:      Creation date: 7/09/2004
'Ver1.1:    Creation date: 9/12/2004
'Ver2:      Creation date: 10/22/2004
'Ver2.1:    Creation date: 10/27/2004
'Ver2.2:    Creation date: 10/28/2004
'Ver2.3:    Creation date: 11/9/2004
'Ver2.4:    Creation date: 11/10/2004
'Ver2.5:    Creation date: 11/16/2004
'Ver3:      Creation date: 12/16/2004
'Ver4:      Creation date: 08/30/2005
'Ver5:      Creation date: 09/24/2005
'Ver6:      Creation date: 10/07/2005
'Ver6.1:    Creation date: 02/03/2006
'Ver6.2:    Creation date: 02/08/2006 adding of the third slider
'Ver7:      Creation date: 05/26/2006 many buttons were removed as a part of the main program reformatting
'MDI:       Creation date: 03/29/2007 The MultiDocument interface is introduced;
'                                      the _default.vb onject is incorporated into the MainStartup.vb object
'V1.0.1     Creation date: 09/23/2008 All RadioButton objects were removed as a part of the main program reformatting.
'                                     ComboBox objects were added instead.
'V1.0.2     Creation date: 06/26/2010 Additional information is included for playing of test audio signals.
'V1.0.3     Creation date: 09/14/2019 A bug related to the excessive number of reports in AFC procedure is removed.
'V1.0.4     Creation date: 12/17/2019 Some remarks and explanations are addded to the code.
'V1.0.5     Creation date: 12/31/2019 The code is arranged according to the AFC methods: "2afc" and "3afc"
'V1.0.5     Creation date: 12/31/2019 Started implementation of "3afc" method 

'=========================================================================================================================

Partial Public Class ModulationTrial
    Inherits System.Windows.Forms.Form


#Region " Modulation_Rate_Textbox"
    'SUBROUTINE FOR TEXTBOX = *** MODULATION RATE *** 

    Private Sub ModulationRateTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles ModulationRateTextBox.MouseHover
        ' ReadOnly is lifted only for FM experiments, so in AM mode hovering shows no help and the
        ' FM rate cannot be edited.
        If MainStartup.ExperimentType = "FM" Then
            HelpLabel.Text = "Enter the FM rate."
            ModulationRateTextBox.ReadOnly = False
        End If
    End Sub

    ''' <summary>
    ''' Runs when the pointer leaves the box. A value in (0, 1000] is stored in
    ''' MainStartup.FMModulationRate; for example "40" stores 40. Zero, negatives and values above
    ''' 1000 clear the box and warn. Text that does not convert raises an exception, and the catch
    ''' only empties the box without a message, so MainStartup keeps its earlier rate in both
    ''' failure cases.
    ''' </summary>
    Private Sub ModulationRateTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles ModulationRateTextBox.MouseLeave

        HelpLabel.Text = ""

        ' The box is locked before parsing so that it is read-only on every exit path, including
        ' the early Exit Sub branches.
        ModulationRateTextBox.ReadOnly = True

        Try
            Dim ModuleRateDouble As Double = Convert.ToDouble(DalroLix.CheckForComas(ModulationRateTextBox.Text))

            ' 0 is rejected but 1000 itself passes; for example 1000 is stored and 1000.5 is
            ' refused.
            If ModuleRateDouble <= 0 Or ModuleRateDouble > 1000 Then
                ModulationRateTextBox.Text = ""
                MsgBox("Number >0 and <1000 expected!", MsgBoxStyle.OkOnly, "MDI warning message")
                Exit Sub
            Else
                MainStartup.FMModulationRate = ModuleRateDouble
                ' The processed text is written back so that the box shows the same form of the
                ' number that was converted.
                ModulationRateTextBox.Text = DalroLix.CheckForComas(ModulationRateTextBox.Text)
            End If
        Catch
            ModulationRateTextBox.Text = ""
            Exit Sub
        End Try

    End Sub

#End Region

#Region "LoadInDataButton"
    'SUBROUTINES FOR THE BUTTON "Load in data".  This buttons provides a possibility to load 
    'all necessary information from the input file

    Private Sub LoadInDataButton_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles LoadInDataButton.MouseHover
        HelpLabel.Text = "Press this button to load an example of input data."
    End Sub

    Private Sub LoadInDataButton_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LoadInDataButton.MouseLeave
        HelpLabel.Text = ""
    End Sub

#End Region

#Region "SaveInDataButton"
    'SUBROUTINES FOR THE BUTTON "Save in data".  This buttons provides a possibility to save 
    'all necessary information in the input file

    Private Sub SaveInDtataButton_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveInDtataButton.MouseHover
        HelpLabel.Text = _
        "Press this button to save input data." & vbCrLf & _
        "Note that all fields must be correctly filled in." & vbCrLf & _
        "Name of the file will be automatically composed" & vbCrLf & _
        "based on the subject name."
    End Sub

    Private Sub SaveInDtataButton_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveInDtataButton.MouseLeave
        HelpLabel.Text = ""
    End Sub

#End Region

#Region "Start"
    'SUBROUTINES FOR THE BUTTON - "START"

    Private Sub StartButton_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles StartButton.MouseHover

        HelpLabel.Text = "Click on this button to start the main experiment." & vbCrLf & _
                         "Once the files containing the signals have been" & vbCrLf & _
                         "created, press the Start button on the new screen" & vbCrLf & _
                         "that appears."


    End Sub

    Private Sub StartButton_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles StartButton.MouseLeave
        HelpLabel.Text = ""

    End Sub

#End Region

#Region " L&F Masker Label"

    Private Sub LFMaskerLabel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LFMaskerLabel.Click

    End Sub

#End Region

#Region " Hz Label 3"
    Private Sub HzLabel3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles HzLabel3.Click

    End Sub

#End Region

#Region " Level Roving Range of Level Change"
    'SUBROUTINES FOR TEXTBOX - RANGE OF LEVEL CHANGE

    Private Sub RLRTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles SignalLevelRovingextBox.MouseHover
        HelpLabel.Text = "Enter the range of random level change in dB."

        SignalLevelRovingextBox.ReadOnly = False
    End Sub

    ''' <summary>
    ''' Same pattern as the rate boxes: the level roving range in dB is accepted from 0 to 10
    ''' inclusive and stored in MainStartup.SignalLevelRoving. For example, 10 is accepted, while
    ''' 10.1 and -0.5 clear the box.
    ''' </summary>
    Private Sub RLRTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SignalLevelRovingextBox.MouseLeave

        HelpLabel.Text = ""

        SignalLevelRovingextBox.ReadOnly = True

        Dim nSignalLevelRoving As Double

        Try
            nSignalLevelRoving = Convert.ToDouble(DalroLix.CheckForComas(SignalLevelRovingextBox.Text))

            If (nSignalLevelRoving < 0 Or nSignalLevelRoving > 10) Then
                SignalLevelRovingextBox.Text = ""
                MsgBox("Number >=0 and <10 expected!", _
                    MsgBoxStyle.OkOnly, "MDI warning message")
                Exit Sub
            Else
                MainStartup.SignalLevelRoving = nSignalLevelRoving
                SignalLevelRovingextBox.Text = DalroLix.CheckForComas(SignalLevelRovingextBox.Text)
            End If
        Catch
            SignalLevelRovingextBox.Text = ""
            Exit Sub
        End Try

    End Sub

#End Region

#Region " Select AM or FM target modulation and type of signal carrier"
    'SUBROUTINES FOR COMBOBOX = Type of Experiment
    Private Sub ExperimentTypeComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExperimentTypeComboBox.SelectedIndexChanged

        ' Index 0 selects AM and index 1 selects FM. Any other index leaves
        ' MainStartup.ExperimentType as it was, and the blocks below then act on that earlier
        ' value.
        If ExperimentTypeComboBox.SelectedIndex = 0 Then
            MainStartup.ExperimentType = "AM"
        End If

        ' This tests the stored type rather than the index. When AM is in effect, the FM settings
        ' are reset to a deviation of 0 and a rate of 1.0, so FM values entered earlier do not
        ' stay in MainStartup.
        If MainStartup.ExperimentType = "AM" Then
            AMGroupBox.Visible = True
            AMGroupBox.BringToFront()
            AMGroupBox.Show()
            FMGroupBox.Visible = False
            Me.Refresh()

            MainStartup.InitialDeviation = 0.0
            MainStartup.FMModulationRate = 1.0
        End If

        If ExperimentTypeComboBox.SelectedIndex = 1 Then
            MainStartup.ExperimentType = "FM"
        End If

        ' FM forces the carrier to a tone: "T" is written to the box, copied to
        ' MainStartup.SignalType, and the box is locked. The AM rate and depth are set to 0.
        If MainStartup.ExperimentType = "FM" Then
            AMGroupBox.Visible = False
            FMGroupBox.Visible = True

            SignalTypeTextBox.Text = "T"
            MainStartup.SignalType = SignalTypeTextBox.Text
            SignalTypeTextBox.ReadOnly = True

            MainStartup.AMModulationRate = 0.0
            MainStartup.AMModulationDepth = 0.0
        End If
        Me.Refresh()
    End Sub
#End Region

#Region "TestButtons"

    'SUBROUTINES FOR TEXTBOX = "AMModulationRateTextBox"
    Private Sub AMModulationRateTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles AMModulationRateTextBox.MouseLeave

        ' Unlike the FM rate, the AM rate accepts 0 as well as values up to 1000 inclusive; for
        ' example 0 is stored in MainStartup.AMModulationRate, while -1 and 1001 clear the box.
        ' Text that does not convert is handled by the catch, which only empties the box.
        HelpLabel.Text = ""

        AMModulationRateTextBox.ReadOnly = True

        Try
            Dim AMModuleRateDouble As Double = Convert.ToDouble(DalroLix.CheckForComas(AMModulationRateTextBox.Text))

            If AMModuleRateDouble < 0 Or AMModuleRateDouble > 1000 Then
                AMModulationRateTextBox.Text = ""
                MsgBox("Number >0 and <1000 expected!", MsgBoxStyle.OkOnly, "MDI warning message")
                Exit Sub
            Else
                MainStartup.AMModulationRate = AMModuleRateDouble
                AMModulationRateTextBox.Text = DalroLix.CheckForComas(AMModulationRateTextBox.Text)
            End If
        Catch
            AMModulationRateTextBox.Text = ""
            Exit Sub
        End Try

    End Sub

    Private Sub AMModulationRateTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles AMModulationRateTextBox.MouseHover
        HelpLabel.Text = "Enter the AM rate."

        AMModulationRateTextBox.ReadOnly = False
    End Sub

    'SUBROUTINES FOR TEXTBOX = "AMDepthTextBox"
    Private Sub AMDepthTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles AMDepthTextBox.MouseLeave

        HelpLabel.Text = ""

        AMDepthTextBox.ReadOnly = True

        Try
            ' The AM depth is treated as a fraction from 0 to 1 inclusive; for example 0.5 is
            ' stored, while 50 (a percentage) is refused and the box is cleared.
            Dim MAddouble As Double = Convert.ToDouble(DalroLix.CheckForComas(AMDepthTextBox.Text))

            If MAddouble < 0 Or MAddouble > 1 Then
                AMDepthTextBox.Text = ""
                MsgBox("Number >=0 and <1 expected!", MsgBoxStyle.OkOnly, "MDI warning message")
                Exit Sub
            Else
                MainStartup.AMModulationDepth = MAddouble
                AMDepthTextBox.Text = DalroLix.CheckForComas(AMDepthTextBox.Text)
            End If
        Catch
            AMDepthTextBox.Text = ""
            Exit Sub
        End Try

    End Sub

    Private Sub AMDepthTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles AMDepthTextBox.MouseHover
        HelpLabel.Text = "Enter the initial AM depth of the target."

        AMDepthTextBox.ReadOnly = False
    End Sub

    'SUBROUTINES FOR TEXTBOX = "AMFMPhaseShiftTextBox"
    Private Sub AMFMPhaseShiftTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles AMFMPhaseShiftTextBox.MouseLeave

        HelpLabel.Text = ""

        AMFMPhaseShiftTextBox.ReadOnly = True

        Try
            ' The phase shift is in degrees and is accepted from 0 to 360 inclusive, so both 0 and
            ' 360 are stored in MainStartup.AMFMPhaseShift.
            Dim PhaseShiftDouble As Double = Convert.ToDouble(DalroLix.CheckForComas(AMFMPhaseShiftTextBox.Text))

            If PhaseShiftDouble < 0 Or PhaseShiftDouble > 360 Then
                AMFMPhaseShiftTextBox.Text = ""
                MsgBox("Number >=0 and =<360 expected!", MsgBoxStyle.OkOnly, "MDI warning message")
                Exit Sub
            Else
                MainStartup.AMFMPhaseShift = PhaseShiftDouble
                AMFMPhaseShiftTextBox.Text = DalroLix.CheckForComas(AMFMPhaseShiftTextBox.Text)
            End If
        Catch
            AMFMPhaseShiftTextBox.Text = ""
            Exit Sub
        End Try

    End Sub

    Private Sub AMFMPhaseShiftTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles AMFMPhaseShiftTextBox.MouseHover
        HelpLabel.Text = _
       "For  AM_rate=FM_rate  this difference referes to" & vbCrLf & _
       "the shift between maximum in frequency and" & vbCrLf & _
       "maximum in amplitude of the mofulated waveform"

        AMFMPhaseShiftTextBox.ReadOnly = False
    End Sub

    'SUBROUTINES FOR INITIAL DEVIATION OF FM

    'SUBROUTINES FOR TEXTBOX = INITIAL DEVIATION
    Private Sub InitialDeviationTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles InitialDeviationTextBox.MouseHover

        ' As with the FM rate, the box is unlocked only in FM mode; in AM mode it stays read-only.
        If MainStartup.ExperimentType = "FM" Then
            HelpLabel.Text = "Enter the starting frequency deviation of the target" & vbCrLf & _
                             "(amount of FM) in Hz."
            InitialDeviationTextBox.ReadOnly = False
        End If
    End Sub

    Private Sub InitialDeviationTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles InitialDeviationTextBox.MouseLeave

        HelpLabel.Text = ""

        InitialDeviationTextBox.ReadOnly = True

        Try
            Dim InitDevDouble As Double = Convert.ToDouble(DalroLix.CheckForComas(InitialDeviationTextBox.Text))

            If InitDevDouble < 0 Or InitDevDouble > 300 Then
                InitialDeviationTextBox.Text = ""
                MsgBox("Number >=0 and =<300 expected!", MsgBoxStyle.OkOnly, "MDI warning message")
                Exit Sub
            Else
                ' The 0 to 300 Hz range is checked in any mode, but the value is stored only for
                ' FM. In AM mode a valid entry is shown in the box while
                ' MainStartup.InitialDeviation keeps the 0 set when AM was selected.
                If MainStartup.ExperimentType = "FM" Then MainStartup.InitialDeviation = InitDevDouble
                InitialDeviationTextBox.Text = DalroLix.CheckForComas(InitialDeviationTextBox.Text)
            End If
        Catch
            InitialDeviationTextBox.Text = ""
            Exit Sub
        End Try

    End Sub

    'SUBROUTINES FOR TEXTBOX = BANDWIDTH

    Private Sub BandwidthTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles NBBandwidthTextBox.MouseLeave

        NBBandwidthTextBox.ReadOnly = True

        HelpLabel.Text = ""

        Try

            ' The band centred on MainStartup.SignalFrequency must lie above 0 and no higher than
            ' SamplingRate/2 - 1, so SignalFrequency must already be set. For example, with a
            ' sampling rate of 44100 the limit is 22049 Hz. At 1000 Hz a bandwidth of 500 gives a
            ' band from 750 to 1250 Hz and is accepted, while a bandwidth of 2000 puts the lower
            ' edge at 0, which fails the "<= 0" test.
            Dim NBBandwidthDouble As Double = Convert.ToDouble(DalroLix.CheckForComas(NBBandwidthTextBox.Text))

            If NBBandwidthDouble < 0 Or NBBandwidthDouble > MainStartup.SamplingRate / 2 - 1 Or _
               (MainStartup.SignalFrequency + 0.5 * NBBandwidthDouble > MainStartup.SamplingRate / 2 - 1) Or _
                MainStartup.SignalFrequency - 0.5 * NBBandwidthDouble <= 0 Then

                ' A rejected bandwidth leaves two spaces in the box, whereas the catch path
                ' empties it; either way MainStartup.NBBandwidth keeps its earlier value.
                NBBandwidthTextBox.Text = "  "
                MsgBox("The highest frequency in the band is higher than half of sampling rate," & vbCrLf & _
                       "or the lowest one is less than zero!!!", _
                       MsgBoxStyle.OkOnly, "MDI warning message")

                Exit Sub
            Else
                MainStartup.NBBandwidth = NBBandwidthDouble
                NBBandwidthTextBox.Text = DalroLix.CheckForComas(NBBandwidthTextBox.Text)

            End If
        Catch
            NBBandwidthTextBox.Text = ""
            Exit Sub
        End Try
    End Sub

    Private Sub NBBandwidthTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles NBBandwidthTextBox.MouseHover
        HelpLabel.Text = _
        "Enter bandwidth of the noiseband in Hertz,"

        NBBandwidthTextBox.ReadOnly = False
    End Sub

#End Region

#Region "QuitBackButton"
    'SUBROUTINES FOR THE BUTTON "Quit Back". This button returns to the main screen (MainStartupForm)

    Private Sub QuitBackButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles QuitBackButton.Click

        'Turning off the trial creation flag
        MainStartup.ModulationTrialSetupPresent = False
        ' Every setup flag is cleared, not only the one for this trial, so MainStartup treats no
        ' trial form as set up when it is shown again.
        MainStartup.IntensityDiscriminationTrialSetupPresent = False
        MainStartup.AMDepthDiscriminationTrialSetupPresent = False
        MainStartup.FrequencyDiscriminationTrialSetupPresent = False
        MainStartup.FMDepthDiscriminationTrialSetupPresent = False
        MainStartup.ModulationTypeDiscriminationTrialSetupPresent = False

        ' This form is hidden before the main form is shown and re-enabled, so the two are never
        ' active together; the main form is open before this one closes, so the program goes on.
        Me.Hide()
        MainStartup.Show()
        Me.Close()

        MainStartup.EnableStartingForm()
    End Sub

#End Region


#Region "ModulationThresholdDataRestoration()"
    'Subroutine that is used to restore data if a similar trial has been run before
    Public Sub ModulationThresholdDataRestoration()
        '____________________________________________________________________________________________

        ExperimentTypeComboBox.Text = MainStartup.ExperimentType
        SubjectTextBox.Text = MainStartup.Subject
        EarTextBox.Text = MainStartup.Ear

        SignalFrequencyTextBox.Text = System.Convert.ToDouble(MainStartup.SignalFrequency)
        SignalLevelTextBox.Text = System.Convert.ToDouble(MainStartup.SignalLevel)
        ModulationRateTextBox.Text = System.Convert.ToDouble(MainStartup.FMModulationRate)
        InitialDeviationTextBox.Text = System.Convert.ToDouble(MainStartup.InitialDeviation)
        SignalDurationTextBox.Text = System.Convert.ToDouble(MainStartup.SignalDuration_MS)
        ISITextBox.Text = System.Convert.ToDouble(MainStartup.isi_MS)
        AMModulationRateTextBox.Text = System.Convert.ToDouble(MainStartup.AMModulationRate)
        AMDepthTextBox.Text = System.Convert.ToDouble(MainStartup.AMModulationDepth)
        AMFMPhaseShiftTextBox.Text = System.Convert.ToDouble(MainStartup.AMFMPhaseShift)
        SignalLevelRovingextBox.Text = MainStartup.SignalLevelRoving
        NumberOfFlankersTextBox.Text = MainStartup.NumberOfFlankers
        SignalTypeTextBox.Text = MainStartup.SignalType
        NoOfTurnpointsComboBox.Text = MainStartup.TotalNofTurnpoints

        ' The bandwidth is restored only for a noise carrier, tested case-insensitively. Method
        ' and Procedure are restored in both branches.
        If MainStartup.SignalType.ToUpper = "N" Then
            NBBandwidthTextBox.Text = System.Convert.ToDouble(MainStartup.NBBandwidth)

            MethodComboBox.Text = MainStartup.Method
            DecisionComboBox.Text = MainStartup.Procedure
        Else : MethodComboBox.Text = MainStartup.Method
            DecisionComboBox.Text = MainStartup.Procedure
        End If

        ' Any later relative file path now resolves against the application root directory.
        Directory.SetCurrentDirectory(MainStartup.ApplicationRootDirectory)

        ' The empty Case branches accept only "2 AFC" and "3 AFC", written exactly so, including
        ' case and the space; any other method throws.
        Select Case MainStartup.Method
            Case "2 AFC"
            Case "3 AFC"
            Case Else : Dim Err As Double
                Err = Convert.ToDouble("")
        End Select

        ' Only the procedures "2d1u" and "3d1u" pass; anything else throws.
        Select Case MainStartup.Procedure
            Case "2d1u"
            Case "3d1u"
            Case Else
                Dim Err As Double
                Err = Convert.ToDouble("")
        End Select


        Select Case MainStartup.ExperimentType
            ' AM, FM and BN pass in any letter case. "nb".ToUpper evaluates to "NB", so NB passes
            ' only in capitals.
            Case "FM", "fm", "AM", "am", "fM", "Fm", "aM", "Am", "BN", "bn", "Bn", "bN", "nb".ToUpper
            Case Else
                Dim Err As Double
                Err = Convert.ToDouble("")
        End Select

        ' The comparison with "NB" is exact, so only uppercase NB disables SignalFrequencyTextBox.
        ' The NBGroupBox visibility set in this block is replaced by the SignalType test at the
        ' end of the method.
        If MainStartup.ExperimentType <> "NB" Then
            NBGroupBox.Visible = False

            SignalFrequencyTextBox.Enabled = True
            ModulationRateTextBox.Enabled = True
            InitialDeviationTextBox.Enabled = True
            AMFMPhaseShiftTextBox.Enabled = True
        Else
            NBGroupBox.Visible = True

            SignalFrequencyTextBox.Enabled = False
            ModulationRateTextBox.Enabled = True
            InitialDeviationTextBox.Enabled = True
            AMFMPhaseShiftTextBox.Enabled = True
        End If

        Select Case MainStartup.Ear
            ' L and R pass in either case, as in InputDataValidation.
            Case "l".ToUpper, "r".ToUpper, "l", "r"
            Case Else
                Dim Err As Double
                Err = Convert.ToDouble("")
        End Select

        ' Only uppercase T and N pass this check, so a lowercase carrier throws here even though
        ' the earlier bandwidth test used ToUpper.
        Select Case MainStartup.SignalType
            Case "t".ToUpper, "n".ToUpper
            Case Else
                Dim Err As Double
                Err = Convert.ToDouble("")
        End Select

        ' This sets the final visibility of the noise-band group from the carrier type, replacing
        ' the setting made from ExperimentType above.
        If MainStartup.SignalType = "N" Then
            NBGroupBox.Visible = True
        Else : NBGroupBox.Visible = False
        End If

    End Sub

#End Region


    'SUBROUTINE FOR TOOL TIPS: Nothing Specific
    Private Sub ExperimentTypeComboBox_MouseHover(ByVal sender As Object, ByVal e As EventArgs) Handles ExperimentTypeComboBox.MouseHover

        HelpLabel.Text = _
        "Select the type of modulation of the target (FM or AM)." & vbCrLf & _
        "The selected type of modulation is varied adaptively" & vbCrLf & _
        "in magnitude during a run."

    End Sub


#Region "Green Slider"

    ''' <summary>
    ''' Shows the bar for the current MainStartup.TurnpointNumber. Only that bar changes on each
    ''' call, so bars shown by earlier calls stay visible and the row grows as turnpoints are
    ''' reached. Each bar is 10 pixels high at Y = 443, with a 5-pixel gap, starting at X = 8. For
    ''' example, with 10 turnpoints, turnpoint 3 is placed at X = 8 + (59 + 5) * 2 = 136. A
    ''' TurnpointNumber outside 1 to 12 changes nothing.
    ''' </summary>
    Public Sub GreenSlider()

        Dim Left As Integer = 8
        Dim GreenButtonPosition As Point

        GreenButtonPosition.Y = 443

        Dim GreenButtonSize As Size
        GreenButtonSize.Height = 10
        ' The widths keep the full row at nearly the same length: 8 bars end at X 691, 10 at 643
        ' and 12 at 687. For any other total, Width keeps the structure's default of 0, so the bar
        ' has no width.
        If MainStartup.TotalNofTurnpoints = 8 Then GreenButtonSize.Width = 81
        If MainStartup.TotalNofTurnpoints = 10 Then GreenButtonSize.Width = 59
        If MainStartup.TotalNofTurnpoints = 12 Then GreenButtonSize.Width = 52

        If MainStartup.TurnpointNumber = 1 Then
            GreenButtonPosition.X = Left + (GreenButtonSize.Width + 5) * (MainStartup.TurnpointNumber - 1)
            MButton1.Size = GreenButtonSize
            MButton1.Location = GreenButtonPosition
            MButton1.Visible = True
            MButton1.Refresh()
        End If

        If MainStartup.TurnpointNumber = 2 Then
            GreenButtonPosition.X = Left + (GreenButtonSize.Width + 5) * (MainStartup.TurnpointNumber - 1)
            MButton2.Size = GreenButtonSize
            MButton2.Location = GreenButtonPosition
            MButton2.Visible = True
            MButton2.Refresh()
        End If

        If MainStartup.TurnpointNumber = 3 Then
            GreenButtonPosition.X = Left + (GreenButtonSize.Width + 5) * (MainStartup.TurnpointNumber - 1)
            MButton3.Size = GreenButtonSize
            MButton3.Location = GreenButtonPosition
            MButton3.Visible = True
            MButton3.Refresh()
        End If

        If MainStartup.TurnpointNumber = 4 Then
            GreenButtonPosition.X = Left + (GreenButtonSize.Width + 5) * (MainStartup.TurnpointNumber - 1)
            MButton4.Size = GreenButtonSize
            MButton4.Location = GreenButtonPosition
            MButton4.Visible = True
            MButton4.Refresh()
        End If

        If MainStartup.TurnpointNumber = 5 Then
            GreenButtonPosition.X = Left + (GreenButtonSize.Width + 5) * (MainStartup.TurnpointNumber - 1)
            MButton5.Size = GreenButtonSize
            MButton5.Location = GreenButtonPosition
            MButton5.Visible = True
            MButton5.Refresh()
        End If

        If MainStartup.TurnpointNumber = 6 Then
            GreenButtonPosition.X = Left + (GreenButtonSize.Width + 5) * (MainStartup.TurnpointNumber - 1)
            MButton6.Size = GreenButtonSize
            MButton6.Location = GreenButtonPosition
            MButton6.Visible = True
            MButton6.Refresh()
        End If

        If MainStartup.TurnpointNumber = 7 Then
            GreenButtonPosition.X = Left + (GreenButtonSize.Width + 5) * (MainStartup.TurnpointNumber - 1)
            MButton7.Size = GreenButtonSize
            MButton7.Location = GreenButtonPosition
            MButton7.Visible = True
            MButton7.Refresh()
        End If

        If MainStartup.TurnpointNumber = 8 Then
            GreenButtonPosition.X = Left + (GreenButtonSize.Width + 5) * (MainStartup.TurnpointNumber - 1)
            MButton8.Size = GreenButtonSize
            MButton8.Location = GreenButtonPosition
            MButton8.Visible = True
            MButton8.Refresh()
        End If

        If MainStartup.TurnpointNumber = 9 Then
            GreenButtonPosition.X = Left + (GreenButtonSize.Width + 5) * (MainStartup.TurnpointNumber - 1)
            MButton9.Size = GreenButtonSize
            MButton9.Location = GreenButtonPosition
            MButton9.Visible = True
            MButton9.Refresh()
        End If

        If MainStartup.TurnpointNumber = 10 Then
            GreenButtonPosition.X = Left + (GreenButtonSize.Width + 5) * (MainStartup.TurnpointNumber - 1)
            MButton10.Size = GreenButtonSize
            MButton10.Location = GreenButtonPosition
            MButton10.Visible = True
            MButton10.Refresh()
        End If

        If MainStartup.TurnpointNumber = 11 Then
            GreenButtonPosition.X = Left + (GreenButtonSize.Width + 5) * (MainStartup.TurnpointNumber - 1)
            MButton11.Size = GreenButtonSize
            MButton11.Location = GreenButtonPosition
            MButton11.Visible = True
            MButton11.Refresh()
        End If

        If MainStartup.TurnpointNumber = 12 Then
            GreenButtonPosition.X = Left + (GreenButtonSize.Width + 5) * (MainStartup.TurnpointNumber - 1)
            MButton12.Size = GreenButtonSize
            MButton12.Location = GreenButtonPosition
            MButton12.Visible = True
            MButton12.Refresh()
        End If

    End Sub
    ''' <summary>
    ''' Hides all twelve bars, so that later GreenSlider calls start again from an empty row.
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

#End Region

#Region "Flankers"



    'SUBROUTINES FOR THE BUTTON - "FLANKERS"  

    Public Sub FlankersButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FlankersButton.Click


        ' The input is saved only when it passes InputDataValidation, and the flankers window
        ' opens only if the save set DataHasBeenSaved and at least one flanker is requested. With
        ' zero flankers nothing opens and this form stays visible.
        If InputDataValidation() = True Then 'First, data need to be checked for validity

            SaveInputData()     'Saving the data that have just been entered by the user


            If MainStartup.DataHasBeenSaved Then
                If MainStartup.NumberOfFlankers > 0 Then


                    'Extending the arrays holding the data:
                    ReDim Preserve NewFlankers.FlankerType(MainStartup.NumberOfFlankers)
                    ' ReDim uses NumberOfFlankers as the upper bound, so each array holds indexes
                    ' 0 to N. Preserve keeps the existing entries; for example, going from 2 to 4
                    ' flankers keeps entries 0 to 2, and going down drops the entries above the
                    ' new bound.
                    ReDim Preserve NewFlankers.FlankerFrequency(MainStartup.NumberOfFlankers)
                    ReDim Preserve NewFlankers.FlankerBandwidth(MainStartup.NumberOfFlankers)
                    ReDim Preserve NewFlankers.FlankerLevel(MainStartup.NumberOfFlankers)
                    ReDim Preserve NewFlankers.FlankerModulationType(MainStartup.NumberOfFlankers)
                    ReDim Preserve NewFlankers.FlankerRate(MainStartup.NumberOfFlankers)
                    ReDim Preserve NewFlankers.FlankerAMDepth(MainStartup.NumberOfFlankers)
                    ReDim Preserve NewFlankers.FlankerFMDeviation(MainStartup.NumberOfFlankers)
                    ReDim Preserve NewFlankers.FlankerAM_FMDeviationShift(MainStartup.NumberOfFlankers)


                    ' FlankersWindow is called before CreateControl, again once the form's handle
                    ' exists, and a last time after Show, when the form is visible.
                    MainStartup.CurrentFlankerWindow.Refresh()
                    NewFlankers.FlankersWindow()
                    NewFlankers.CreateControl()
                    NewFlankers.FlankersWindow()
                    NewFlankers.Show()
                    NewFlankers.FlankersWindow()

                    ' This form is hidden rather than closed, so its controls keep their entries
                    ' while the flankers window is in use.
                    Me.Visible = False
                End If
            End If
        End If

        ' Enabled is set back to True on every path, including when validation or saving fails.
        Me.Enabled = True
    End Sub

#End Region

    Public Sub NumberOfFlankersTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumberOfFlankersTextBox.MouseLeave

        ' Runs on leaving the box. The text is converted to Integer implicitly rather than through
        ' DalroLix.CheckForComas; for example "3" becomes 3. Values from 0 to 4 inclusive are
        ' stored in MainStartup.NumberOfFlankers. Values outside that range warn and clear the
        ' box, and text that does not convert is caught and cleared without a message.
        HelpLabel.Text = ""

        NumberOfFlankersTextBox.ReadOnly = True

        Dim nNumberOfFlankers As Integer

        Try

            nNumberOfFlankers = NumberOfFlankersTextBox.Text


            If (nNumberOfFlankers < 0 Or nNumberOfFlankers > 4) Then
                NumberOfFlankersTextBox.Text = ""
                MsgBox("Number >=0 and <=4 expected!", _
                    MsgBoxStyle.OkOnly, "MDI warning message")
            Else : MainStartup.NumberOfFlankers = nNumberOfFlankers
            End If
        Catch
            NumberOfFlankersTextBox.Text = ""
        End Try
        ' CurrentFlankerWindow is closed on every leave, whether or not the entry was valid.
        ' DoEvents then lets pending window messages, including those from the close, be handled
        ' before the handler returns.
        MainStartup.CurrentFlankerWindow.Close()
        System.Windows.Forms.Application.DoEvents()
    End Sub
    Public Sub NumberOfFlankersTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumberOfFlankersTextBox.MouseHover
        HelpLabel.Text = _
        "Enter the number of flanking tones or bands." & vbCrLf & _
        "Values from 0 to 4 are allowed."

        NumberOfFlankersTextBox.ReadOnly = False
    End Sub

    Private Sub SignalTypeTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles SignalTypeTextBox.MouseHover
        HelpLabel.Text = "Select the signal carrier (T for sinusoidal tone," & vbCrLf & _
                         "N for band of noise). If the Target modulation" & vbCrLf & _
                         "type is FM, then T is the only option."

        ' The carrier box is unlocked on hover in both AM and FM modes.
        SignalTypeTextBox.ReadOnly = False
    End Sub

    Private Sub SignalTypeTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles SignalTypeTextBox.MouseLeave
        ' Leaving only locks the box again and clears the help text; nothing here copies the typed
        ' carrier into MainStartup.SignalType.
        SignalTypeTextBox.ReadOnly = True
        HelpLabel.Text = ""
    End Sub


End Class

#End Region
