' Moves trial parameters between the form and line-based .in text files, and supplies hover help
' for the related controls. Loading an additional-signal file splits it into non-empty lines and
' takes the second line as the signal type. It stores that type in the shared
' SWPTC_MAIN.SelectiononOfAdditionalSignals, then copies the numeric lines into AddSigs and the
' visible text boxes. Saving goes the other way: the additional-signal save switches on that same
' shared type and writes a header, the type name and the raw text box contents, while the main
' save writes SWPTC_MAIN fields in fixed slots. Both saves call a validation method before any
' dialog opens, and the additional-signal paths depend on the process current directory, which
' they reset to the application root.
Option Strict Off
Imports Microsoft.DirectX.DirectSound
Imports CoreAudioApi
Partial Public Class Trial
    Inherits System.Windows.Forms.Form

#Region "Aditional signals collecting information from the opposite ear to different sounds from networks of data in suplementary data.in files"
    ''' <summary>
    ''' Loads a file written by AWSaveAsButton_Click. Saved line n lands in H(n+1) because H(1)
    ''' receives the header text. For example, a Tone file written as header, "Tone", "1000", "60"
    ''' and blank lines gives H(2)="Tone", H(3)="1000" and H(4)="60".
    ''' </summary>
    Private Sub AWLoadButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AWLoadButton.Click
        ' Resets the process current directory, which the additional-signal save handler and the
        ' file dialogs can leave elsewhere, so that relative paths used later resolve from the
        ' application root.
        System.IO.Directory.SetCurrentDirectory(SWPTC_MAIN.ApplicationRootDirectory)
        Dim OK As Boolean
        Dim K, I As Integer
        Dim LoadOf As New OpenFileDialog
        ' Slots 1 to 25 receive the file's non-empty lines in order; slot 0 is never filled, and
        ' slots beyond the last line read stay Nothing.
        Dim H(25) As String
        LoadOf.Filter = "Files|*.in"
        LoadOf.InitialDirectory = SWPTC_MAIN.ApplicationRootDirectory & "\AW_in_data"
        LoadOf.Title = "Loading input data form .in file"

        ' OK is True only when the user confirms a file; cancelling leaves the form and the shared
        ' state unchanged.
        OK = LoadOf.ShowDialog() = Windows.Forms.DialogResult.OK
        If OK = True Then
            Dim MYFILE As String = My.Computer.FileSystem.ReadAllText(LoadOf.FileName)
            Dim Tekst As String = ""
            I = 1
            For K = 1 To MYFILE.Length - 1

                ' Characters with codes of 32 or more build the current token, and any control
                ' character such as CR, LF or tab closes it. Consecutive control characters, as in
                ' CRLF pairs or blank lines, add nothing because an empty token is not stored. A
                ' final token is kept only if a control character follows it, which WriteAllLines
                ' supplies by ending every line with a newline.
                If Convert.ToInt16(MYFILE(K)) >= 32 Then
                    Tekst = Tekst & MYFILE(K)
                Else
                    If Tekst <> "" Then
                        H(I) = Tekst
                        I = I + 1
                        Tekst = ""
                    End If
                End If

            Next K
            ' Hides all seven label and text box pairs first, so that fields shown for a
            ' previously loaded signal type do not stay visible when the new type uses fewer of
            ' them.
            AddSigsLabel1.Visible = False
            AddSigsLabel2.Visible = False
            AddSigsLabel3.Visible = False
            AddSigsLabel4.Visible = False
            AddSigsLabel5.Visible = False
            AddSigsLabel6.Visible = False
            AddSigsLabel7.Visible = False
            AddSigSTextBox1.Visible = False
            AddSigsTextBox2.Visible = False
            AddsigsTextBox3.Visible = False
            AddSigsTextBox4.Visible = False
            AddsigsTextBox5.Visible = False
            AddsigsTextBox6.Visible = False
            AddSigsTextBox7.Visible = False
            ' Stored in the shared selection even when it matches no case below. The save handler
            ' switches on this same value, so a load decides which layout a later save writes.
            SWPTC_MAIN.SelectiononOfAdditionalSignals = H(2)
            Select Case (SWPTC_MAIN.SelectiononOfAdditionalSignals)
                Case "Band of Noise"
                    Try
                        WicherComboBox.Text = "Band of Noise"
                        AddSigsLabel1.Visible = True
                        AddSigsLabel2.Visible = True
                        AddSigsLabel3.Visible = True

                        AddSigSTextBox1.Visible = True
                        AddSigsTextBox2.Visible = True
                        AddsigsTextBox3.Visible = True

                        ' The order H(3), H(4), H(5) mirrors the order in which text boxes 1 to 3
                        ' are saved, so the values round-trip position by position.
                        AddSigs.LowCutoffFrequencyOfBandOfNoise = Convert.ToDouble(H(3))
                        AddSigs.HighCutoffFrequencyOfBandOfNoise = Convert.ToDouble(H(4))
                        AddSigs.LevelOfBandOfNoise = Convert.ToDouble(H(5))
                        AddSigSTextBox1.Text = Convert.ToString(AddSigs.LowCutoffFrequencyOfBandOfNoise)
                        AddSigsTextBox2.Text = Convert.ToString(AddSigs.HighCutoffFrequencyOfBandOfNoise)
                        AddsigsTextBox3.Text = Convert.ToString(AddSigs.LevelOfBandOfNoise)
                    Catch Ex As Exception
                        MsgBox("Band of Noise.in file is not correct")
                    End Try
                Case "AM Band of Noise"
                    Try
                        WicherComboBox.Text = "AM Band of Noise"
                        AddSigsLabel1.Visible = True
                        AddSigsLabel2.Visible = True
                        AddSigsLabel3.Visible = True
                        AddSigsLabel4.Visible = True
                        AddSigsLabel5.Visible = True

                        AddSigSTextBox1.Visible = True
                        AddSigsTextBox2.Visible = True
                        AddsigsTextBox3.Visible = True
                        AddSigsTextBox4.Visible = True
                        AddsigsTextBox5.Visible = True

                        ' Five values here: the two cutoffs and the level as in Band of Noise,
                        ' then the AM rate and depth in H(6) and H(7), which match text boxes 4
                        ' and 5.
                        AddSigs.LowCutoffFrequencyOfBandOfNoise = Convert.ToDouble(H(3))
                        AddSigs.HighCutoffFrequencyOfBandOfNoise = Convert.ToDouble(H(4))
                        AddSigs.LevelOfBandOfNoise = Convert.ToDouble(H(5))
                        AddSigs.AMRateOfAddedNoise = Convert.ToDouble(H(6))
                        AddSigs.AMDepthOfAddedNoise = Convert.ToDouble(H(7))
                        AddSigSTextBox1.Text = Convert.ToString(AddSigs.LowCutoffFrequencyOfBandOfNoise)
                        AddSigsTextBox2.Text = Convert.ToString(AddSigs.HighCutoffFrequencyOfBandOfNoise)
                        AddsigsTextBox3.Text = Convert.ToString(AddSigs.LevelOfBandOfNoise)
                        AddSigsTextBox4.Text = Convert.ToString(AddSigs.AMRateOfAddedNoise)
                        AddsigsTextBox5.Text = Convert.ToString(AddSigs.AMDepthOfAddedNoise)
                    Catch Ex As Exception
                        MsgBox("AM Band of Noise.in file is not correct")
                    End Try
                Case "Pink Noise"
                    Try
                        WicherComboBox.Text = "Pink Noise"
                        AddSigsLabel1.Visible = True

                        AddSigSTextBox1.Visible = True

                        ' Pink noise has a single value, its level, in H(3).
                        AddSigs.LevelOfPinkNoise = Convert.ToDouble(H(3))
                        AddSigSTextBox1.Text = Convert.ToString(AddSigs.LevelOfPinkNoise)
                    Catch Ex As Exception
                        MsgBox("Pink Noise.in file is not correct")
                    End Try
                Case "Tone"
                    Try
                        WicherComboBox.Text = "Tone"
                        AddSigsLabel1.Visible = True
                        AddSigsLabel2.Visible = True

                        AddSigSTextBox1.Visible = True
                        AddSigsTextBox2.Visible = True

                        ' Carrier frequency comes first and level second. The AM and FM tone cases
                        ' reuse these two positions and add their own pair in H(5) and H(6).
                        AddSigs.CarrierFrequencyOfAddedTone = Convert.ToDouble(H(3))
                        AddSigs.LevelOfAddedTone = Convert.ToDouble(H(4))
                        AddSigSTextBox1.Text = Convert.ToString(AddSigs.CarrierFrequencyOfAddedTone)
                        AddSigsTextBox2.Text = Convert.ToString(AddSigs.LevelOfAddedTone)
                    Catch Ex As Exception
                        MsgBox("Tone.in  file is not correct")
                    End Try
                Case "AM Tone"
                    Try
                        WicherComboBox.Text = "AM Tone"
                        AddSigsLabel1.Visible = True
                        AddSigsLabel2.Visible = True
                        AddSigsLabel3.Visible = True
                        AddSigsLabel4.Visible = True

                        AddSigSTextBox1.Visible = True
                        AddSigsTextBox2.Visible = True
                        AddsigsTextBox3.Visible = True
                        AddSigsTextBox4.Visible = True

                        AddSigs.CarrierFrequencyOfAddedTone = Convert.ToDouble(H(3))
                        AddSigs.LevelOfAddedTone = Convert.ToDouble(H(4))
                        AddSigs.AMRateOfAddedTone = Convert.ToDouble(H(5))
                        AddSigs.AMDepthOfAddedTone = Convert.ToDouble(H(6))

                        AddSigSTextBox1.Text = Convert.ToString(AddSigs.CarrierFrequencyOfAddedTone)
                        AddSigsTextBox2.Text = Convert.ToString(AddSigs.LevelOfAddedTone)
                        AddsigsTextBox3.Text = Convert.ToString(AddSigs.AMRateOfAddedTone)
                        AddSigsTextBox4.Text = Convert.ToString(AddSigs.AMDepthOfAddedTone)
                    Catch Ex As Exception
                        MsgBox("AM Tone.in file is not correct")
                    End Try
                Case "FM Tone"
                    Try
                        WicherComboBox.Text = "FM Tone"
                        AddSigsLabel1.Visible = True
                        AddSigsLabel2.Visible = True
                        AddSigsLabel3.Visible = True
                        AddSigsLabel4.Visible = True

                        AddSigSTextBox1.Visible = True
                        AddSigsTextBox2.Visible = True
                        AddsigsTextBox3.Visible = True
                        AddSigsTextBox4.Visible = True

                        AddSigs.CarrierFrequencyOfAddedTone = Convert.ToDouble(H(3))
                        AddSigs.LevelOfAddedTone = Convert.ToDouble(H(4))
                        ' Fills the same third and fourth boxes as AM Tone, but with FM rate and
                        ' frequency deviation, so only the type line tells the two layouts apart.
                        AddSigs.FMRateOfAddedTone = Convert.ToDouble(H(5))
                        AddSigs.FrequencyDeviationOfAddedTone = Convert.ToDouble(H(6))

                        AddSigSTextBox1.Text = Convert.ToString(AddSigs.CarrierFrequencyOfAddedTone)
                        AddSigsTextBox2.Text = Convert.ToString(AddSigs.LevelOfAddedTone)
                        AddsigsTextBox3.Text = Convert.ToString(AddSigs.FMRateOfAddedTone)
                        AddSigsTextBox4.Text = Convert.ToString(AddSigs.FrequencyDeviationOfAddedTone)
                    Catch Ex As Exception
                        MsgBox("FM Tone.in file is not correct")
                    End Try
                ' Recognised but loads no values, so every parameter field stays hidden.
                Case "Any other"

            End Select
        End If
    End Sub
    ''' <summary>
    ''' The help text depends on the current check state, so it describes the action that a click
    ''' would take.
    ''' </summary>
    Private Sub WicherCheckBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles WicherCheckBox.MouseHover
        If WicherCheckBox.Checked = False Then
            HelpLabel.Text = "Check the box on the left hand side to apply " & vbCrLf & _
                        "additional signal to the opposite ear."
        Else
            HelpLabel.Text = "Uncheck the box on the left hand side if  you" & vbCrLf & _
                       "do not want to use additional signals." & vbCrLf & _
                       " in the opposite ear"
        End If
    End Sub
    ''' <summary>
    ''' Each MouseLeave handler blanks HelpLabel, so hover text does not outlive the pointer.
    ''' </summary>
    Private Sub WicherCheckBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles WicherCheckBox.MouseLeave
        HelpLabel.Text = ""
    End Sub
    Private Sub AWLoadButton_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles AWLoadButton.MouseHover
        HelpLabel.Text = "Press this button to load parameters of the" & vbCrLf & _
                    "additional signal  stored on a hard drive."
    End Sub
    Private Sub AWLoadButton_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles AWLoadButton.MouseLeave
        HelpLabel.Text = ""
    End Sub
    Private Sub AWSaveButton_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub
    Private Sub AWSaveButton_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        HelpLabel.Text = ""
    End Sub
    Private Sub WicherComboBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles WicherComboBox.MouseHover
        HelpLabel.Text = "This is a selector of an additional signal" & vbCrLf & _
                        "in the opposite ear."
    End Sub
    Private Sub WicherComboBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles WicherComboBox.MouseLeave
        HelpLabel.Text = ""
    End Sub
    ''' <summary>
    ''' Writes the main trial input file as 23 fixed lines, where each value is identified by its
    ''' position and not by any label.
    ''' </summary>
    Private Sub SaveAsButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveAsButton.Click
        Dim SaveOf As New SaveFileDialog
        SaveOf.Filter = "Input Files|*.in"
        SaveOf.InitialDirectory = SWPTC_MAIN.ApplicationRootDirectory & "\in_data"
        SaveOf.Title = "Saving input data in  .in file"
        ' The suggested name is built from the subject; for example, subject S01 gives S01.in, and
        ' the user may change it in the dialog.
        Dim DefaultFileName As String = SWPTC_MAIN.Subject & ".in"
        SaveOf.FileName = DefaultFileName
        Dim OK As Boolean
        ' Validation runs before the dialog, so invalid input never reaches the file prompt.
        If InputDataValidation() = False Then Exit Sub
        OK = SaveOf.ShowDialog() = Windows.Forms.DialogResult.OK
        If OK = True Then
            Dim line(22) As String
            line(0) = "Input data to SWPTC software"

            line(1) = SWPTC_MAIN.HeadphonesEmits : line(2) = SWPTC_MAIN.Voltage : line(3) = SWPTC_MAIN.SamplingRate : _
             line(4) = SWPTC_MAIN.MeasuredVoltage

            line(5) = SWPTC_MAIN.Subject : line(6) = SWPTC_MAIN.Ear : line(7) = SWPTC_MAIN.SignalFrequency : line(8) = SWPTC_MAIN.SignalDuration : _
            line(9) = SWPTC_MAIN.isi : line(10) = SWPTC_MAIN.SignalLevel

            line(11) = SWPTC_MAIN.LFrequency : line(12) = SWPTC_MAIN.HFrequency : line(13) = SWPTC_MAIN.NoiseDuration : _
             line(14) = SWPTC_MAIN.Bandwidth

            ' The direction flag is written as a word: Forward for True and Reversed for False.
            If SWPTC_MAIN.CentreFDirection = True Then line(15) = "Forward"
            If SWPTC_MAIN.CentreFDirection = False Then line(15) = "Reversed"

            line(16) = SWPTC_MAIN.NoiseRate : line(17) = SWPTC_MAIN.InitialNoiseLevel

            ' Slots 18 to 21 describe at most one extra noise as a section title, a presence flag
            ' and two values. If both flags were True, the TEN block, written second, would
            ' overwrite the low-pass one; TENSPLNoiseCheckBox_CheckedChanged clears the low-pass
            ' flag when TEN is turned on.
            If SWPTC_MAIN.LowPassNoisePresent = True Then
                line(18) = "LOW Pass Noise Parameters Section" : line(19) = "True" : line(20) = SWPTC_MAIN.LBNCutOffFrequency : _
                 line(21) = SWPTC_MAIN.LBNTotalLevel

            End If
            If SWPTC_MAIN.TENSPLNoisePresent = True Then
                ' For TEN noise, slot 21 holds the literal marker TEN SPL rather than a number.
                line(18) = "TEN (SPL) Noise Section" : line(19) = "True" : line(20) = SWPTC_MAIN.TENSPLLevel : _
                line(21) = "TEN SPL"
            End If
            If SWPTC_MAIN.LowPassNoisePresent = False And SWPTC_MAIN.TENSPLNoisePresent = False Then
                ' With no extra noise, the flag is False and both values are written as 0, so
                ' slots 18 to 21 are filled in every case.
                line(18) = "Noise Section: No additional noise" : line(19) = "False" : line(20) = "0" : line(21) = "0"
            End If
            line(22) = "End of Input file"
            DefaultFileName = SaveOf.FileName
            SaveOf.FileName = DefaultFileName
            ' WriteAllLines ends each line with a newline and overwrites any existing file at that
            ' path.
            System.IO.File.WriteAllLines(DefaultFileName, line)
        End If
    End Sub
    ''' <summary>
    ''' Saves the additional-signal parameters in the layout AWLoadButton_Click reads: a header, the
    ''' type name, then one text box per line. The layout is chosen by the shared selection, not by
    ''' the combo box text.
    ''' </summary>
    Private Sub AWSaveAsButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AWSaveAsButton.Click
        Dim SaveOf As New SaveFileDialog
        ' Relative to the application root, so that a save left unfinished (refused, cancelled or
        ' "Any other") does not make the next one nest AW_in_data in AW_in_data.
        System.IO.Directory.SetCurrentDirectory(SWPTC_MAIN.ApplicationRootDirectory)
        ' Creates the folder before the dialog, so that the dialog's InitialDirectory names an
        ' existing folder.
        If Not System.IO.Directory.Exists("AW_in_data") Then
            System.IO.Directory.CreateDirectory("AW_in_data")
        End If
        System.IO.Directory.SetCurrentDirectory("AW_in_data")
        SaveOf.Filter = "Additional input files|*.in"
        SaveOf.InitialDirectory = SWPTC_MAIN.ApplicationRootDirectory & "\AW_in_data"
        SaveOf.Title = "Saving additional input data in  .in file"
        Select Case SWPTC_MAIN.SelectiononOfAdditionalSignals
            Case "Band of Noise"
                Dim DefaultFileName As String = "Band of Noise.in"
                SaveOf.FileName = DefaultFileName
                ' When validation fails, no dialog is shown and nothing is written.
                If AWInputDataValidation() = False Then Exit Sub
                If SaveOf.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    ' Six slots for five lines; the unused last slot is written as a blank line,
                    ' which the loader skips.
                    Dim line(5) As String
                    ' The directory is checked again after the dialog, which may have moved the
                    ' current directory. The write itself uses the full path that the dialog
                    ' returns.
                    System.IO.Directory.SetCurrentDirectory(SWPTC_MAIN.ApplicationRootDirectory)
                    If Not System.IO.Directory.Exists("AW_in_data") Then
                        System.IO.Directory.CreateDirectory("AW_in_data")
                    End If
                    System.IO.Directory.SetCurrentDirectory("AW_in_data")
                    line(0) = "Input data to SWPTC software: The Data concerned with EXTRA signal in the opposite ear"
                    line(1) = "Band of Noise"
                    line(2) = AddSigSTextBox1.Text
                    line(3) = AddSigsTextBox2.Text
                    line(4) = AddsigsTextBox3.Text

                    DefaultFileName = SaveOf.FileName
                    System.IO.File.WriteAllLines(DefaultFileName, line)
                    ' Returns to the application root so that the next relative path starts there.
                    System.IO.Directory.SetCurrentDirectory(SWPTC_MAIN.ApplicationRootDirectory)
                End If
            Case "AM Band of Noise"
                Dim DefaultFileName As String = "AM Band of Noise.in"
                SaveOf.FileName = DefaultFileName
                If AWInputDataValidation() = False Then Exit Sub
                If SaveOf.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    ' Seven slots, all filled: the two cutoffs, the level, the AM rate and the AM
                    ' depth.
                    Dim line(6) As String
                    System.IO.Directory.SetCurrentDirectory(SWPTC_MAIN.ApplicationRootDirectory)
                    If Not System.IO.Directory.Exists("AW_in_data") Then
                        System.IO.Directory.CreateDirectory("AW_in_data")
                    End If
                    System.IO.Directory.SetCurrentDirectory("AW_in_data")
                    line(0) = "Input data to SWPTC software: The Data concerned with EXTRA signal in the opposite ear"
                    line(1) = "AM Band of Noise"
                    line(2) = AddSigSTextBox1.Text
                    line(3) = AddSigsTextBox2.Text
                    line(4) = AddsigsTextBox3.Text
                    line(5) = AddSigsTextBox4.Text
                    line(6) = AddsigsTextBox5.Text

                    DefaultFileName = SaveOf.FileName
                    System.IO.File.WriteAllLines(DefaultFileName, line)
                    System.IO.Directory.SetCurrentDirectory(SWPTC_MAIN.ApplicationRootDirectory)
                End If
            Case "Pink Noise"
                Dim DefaultFileName As String = "Pink Noise.in"
                SaveOf.FileName = DefaultFileName
                If AWInputDataValidation() = False Then Exit Sub
                If SaveOf.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    ' Pink noise uses slots 0 to 2; slot 3 becomes a trailing blank line.
                    Dim line(3) As String
                    System.IO.Directory.SetCurrentDirectory(SWPTC_MAIN.ApplicationRootDirectory)
                    If Not System.IO.Directory.Exists("AW_in_data") Then
                        System.IO.Directory.CreateDirectory("AW_in_data")
                    End If
                    System.IO.Directory.SetCurrentDirectory("AW_in_data")
                    line(0) = "Input data to SWPTC software: The Data concerned with EXTRA signal in the opposite ear"
                    line(1) = "Pink Noise"
                    line(2) = AddSigSTextBox1.Text
                    DefaultFileName = SaveOf.FileName
                    System.IO.File.WriteAllLines(DefaultFileName, line)
                    System.IO.Directory.SetCurrentDirectory(SWPTC_MAIN.ApplicationRootDirectory)
                End If
            Case "Tone"
                Dim DefaultFileName As String = "Tone.in"
                SaveOf.FileName = DefaultFileName
                If AWInputDataValidation() = False Then Exit Sub
                If SaveOf.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    ' Only four of the seven slots are filled, which gives three trailing blank
                    ' lines that the loader ignores.
                    Dim line(6) As String
                    System.IO.Directory.SetCurrentDirectory(SWPTC_MAIN.ApplicationRootDirectory)
                    If Not System.IO.Directory.Exists("AW_in_data") Then
                        System.IO.Directory.CreateDirectory("AW_in_data")
                    End If
                    System.IO.Directory.SetCurrentDirectory("AW_in_data")
                    line(0) = "Input data to SWPTC software: The Data concerned with EXTRA signal in the opposite ear"
                    line(1) = "Tone"
                    line(2) = AddSigSTextBox1.Text
                    line(3) = AddSigsTextBox2.Text

                    DefaultFileName = SaveOf.FileName
                    System.IO.File.WriteAllLines(DefaultFileName, line)
                    System.IO.Directory.SetCurrentDirectory(SWPTC_MAIN.ApplicationRootDirectory)

                End If
            Case "AM Tone"
                Dim DefaultFileName As String = "AM Tone.in"
                SaveOf.FileName = DefaultFileName
                If AWInputDataValidation() = False Then Exit Sub
                If SaveOf.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    ' Two slots stay empty after the four AM tone values.
                    Dim line(6) As String
                    System.IO.Directory.SetCurrentDirectory(SWPTC_MAIN.ApplicationRootDirectory)
                    If Not System.IO.Directory.Exists("AW_in_data") Then
                        System.IO.Directory.CreateDirectory("AW_in_data")
                    End If
                    System.IO.Directory.SetCurrentDirectory("AW_in_data")
                    line(0) = "Input data to SWPTC software: The Data concerned with EXTRA signal in the opposite ear"
                    line(1) = "AM Tone"
                    line(2) = AddSigSTextBox1.Text
                    line(3) = AddSigsTextBox2.Text
                    line(4) = AddsigsTextBox3.Text
                    line(5) = AddSigsTextBox4.Text

                    DefaultFileName = SaveOf.FileName
                    System.IO.File.WriteAllLines(DefaultFileName, line)
                    System.IO.Directory.SetCurrentDirectory(SWPTC_MAIN.ApplicationRootDirectory)

                End If
            Case "FM Tone"
                Dim DefaultFileName As String = "FM Tone.in"
                SaveOf.FileName = DefaultFileName
                If AWInputDataValidation() = False Then Exit Sub
                If SaveOf.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    Dim line(6) As String
                    System.IO.Directory.SetCurrentDirectory(SWPTC_MAIN.ApplicationRootDirectory)
                    If Not System.IO.Directory.Exists("AW_in_data") Then
                        System.IO.Directory.CreateDirectory("AW_in_data")
                    End If
                    System.IO.Directory.SetCurrentDirectory("AW_in_data")
                    line(0) = "Input data to SWPTC software: The Data concerned with EXTRA signal in the opposite ear"
                    line(1) = "FM Tone"
                    line(2) = AddSigSTextBox1.Text
                    line(3) = AddSigsTextBox2.Text
                    line(4) = AddsigsTextBox3.Text
                    line(5) = AddSigsTextBox4.Text

                    DefaultFileName = SaveOf.FileName
                    System.IO.File.WriteAllLines(DefaultFileName, line)
                    System.IO.Directory.SetCurrentDirectory(SWPTC_MAIN.ApplicationRootDirectory)

                End If
            ' No file layout exists for this choice, and nothing is written.
            Case "Any other"
        End Select
    End Sub
    Private Sub SaveAsButton_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveAsButton.MouseHover
        HelpLabel.Text = "Press this button to save input data. Note that all" & vbCrLf & _
                         "fields must be correctly filed in. Initial name of the" & vbCrLf & _
                         "file will be  composed automatically based on the" & vbCrLf & _
                         "subject name. However it may be changed."
    End Sub
    Private Sub SaveAsButton_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveAsButton.MouseLeave
        HelpLabel.Text = ""
    End Sub
    Private Sub AWSaveAsButton_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles AWSaveAsButton.MouseHover
        HelpLabel.Text = "Press this button to save parameters of the" & vbCrLf & _
                           "additional signal on a hard drive."
    End Sub
    Private Sub AWSaveAsButton_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles AWSaveAsButton.MouseLeave
        HelpLabel.Text = ""
    End Sub
#End Region
#Region "Tens(SPL)Noise group"
    ''' <summary>
    ''' Turning TEN noise on makes it the only extra noise: it clears the low-pass flag, hides
    ''' GroupBox2 and unchecks the low-pass box. Turning it off only clears TEN and hides its
    ''' parameters; low-pass noise is not restored.
    ''' </summary>
    Private Sub TENSPLNoiseCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TENSPLNoiseCheckBox.CheckedChanged
        If TENSPLNoiseCheckBox.Checked = True Then
            SWPTC_MAIN.TENSPLNoisePresent = True
            TENSPLNoiseParametersGroupBox.Visible = True
            SWPTC_MAIN.LowPassNoisePresent = False
            GroupBox2.Visible = False
            LowPassNoisePresentCheckBox.Checked = False
        Else
            SWPTC_MAIN.TENSPLNoisePresent = False
            TENSPLNoiseParametersGroupBox.Visible = False
        End If
    End Sub
#End Region
End Class
