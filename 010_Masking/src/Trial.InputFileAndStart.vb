' Reads the experiment parameters typed into the Trial form, checks each one against fixed ranges,
' and stores them in shared MASK fields. It can also save them to, or load them from, a
' one-value-per-line .in file under Input_data\<subject>. InputDataValidation is the single gate:
' SaveInputData calls it before writing, and StartButton_Click calls it before starting, after
' which SaveInputData runs it once more. The loader reads the saved file back with indexes one
' higher than the writer's, because its parser stores the first line at slot 1. The methods move
' the process current directory and reset it to MASK.ApplicationRootDirectory before using
' relative file names, so that call order matters.
Imports System.Runtime
Imports System.Runtime.InteropServices
Imports CoreAudioApi
Imports Microsoft.DirectX
Imports Microsoft.DirectX.DirectSound
Imports Microsoft.Win32
Imports System.IO
Imports System.IO.Ports


Partial Public Class Trial
    Inherits Form


    Function InputDataValidation() As Boolean

        ' Message for the Catch to show. It stays empty for a missing field, a bad number, or a
        ' check that sets no text, such as the ear test and the zero-value test.
        Dim str1 As String = ""
        ' Set just before each deliberate throw for an empty box, so the Catch adds the "Fill in
        ' empty field(s)!" box.
        Dim MissingData As Boolean = False

        ' Data validation

        Try

            'Read in the data from file
            Directory.SetCurrentDirectory(MASK.ApplicationRootDirectory)
            'Reading and globalising custom added variables
            Dim ReadData As String

            ' Each calibration file is optional; when one is absent, the MASK value already held
            ' stays. CDbl follows the current culture, and content that is not a number throws
            ' into the Catch with no message.
            If File.Exists("calib.txt") Then
                ReadData = File.ReadAllText("calib.txt")
                MASK.MeasuredVoltage = CDbl(ReadData)
            End If

            If File.Exists("voltage.txt") Then
                ReadData = File.ReadAllText("voltage.txt")
                MASK.Voltage = CDbl(ReadData)
            End If

            If File.Exists("Headphones.txt") Then
                ReadData = File.ReadAllText("Headphones.txt")

                MASK.HeadphonesEmits = CDbl(ReadData)

            End If


            'Calculation of level correction
            Dim Fun As New DalroLix
            ' Runs after the file values are stored in MASK and before any form field is parsed.
            Call Fun.CalcUZero()
            MASK.HeadphonesEmits = Convert.ToDouble(MASK.HeadphonesEmits)
            MASK.Voltage = Convert.ToDouble(MASK.Voltage)
            MASK.MeasuredVoltage = Convert.ToDouble(MASK.MeasuredVoltage)
            ' Converting to Double again leaves the values as they were. SamplingRate is held as
            ' an Integer, which the check near the end requires to be exactly 48000.
            MASK.SamplingRate = CInt(Convert.ToDouble(MASK.SamplingRate))

            ' Every form field follows the same pattern. An empty box sets MissingData and throws;
            ' a value outside its range sets str1, clears the box and throws. Here 20 to 20000 Hz
            ' inclusive passes, while 19.9 or 20000.5 fails.
            If SignalFrequencyTextBox.Text = "" Then
                MissingData = True
                Convert.ToDouble("")
            Else
                MASK.SignalFrequency = Convert.ToDouble(SignalFrequencyTextBox.Text)
                If MASK.SignalFrequency < 20 _
                Or MASK.SignalFrequency > 20000 Then

                    str1 = "Correct signal frequency!"
                    SignalFrequencyTextBox.Text = "" ' Clear erroneous data
                    Convert.ToDouble("")

                End If
            End If


            If SignalLevelTextBox.Text = "" Then
                MissingData = True
                Convert.ToDouble("")
            Else
                MASK.SignalLevel = Convert.ToDouble(SignalLevelTextBox.Text)
                ' The bounds are read from MASK at run time rather than fixed here, and the
                ' message quotes their current values.
                If MASK.SignalLevel < MASK.MinLevelForSine _
                Or MASK.SignalLevel > MASK.MaxLevelForSine Then

                    str1 = "For signal level a number from " & MASK.MinLevelForSine.ToString & " to " & MASK.MaxLevelForSine.ToString & " is expected!"
                    SignalLevelTextBox.Text = "" ' Clear erroneous data
                    Convert.ToDouble("")

                End If
            End If


            ' Fill in signal duration
            If SIMSignalDurationTextBox.Text = "" Then
                MissingData = True
                Convert.ToDouble("")
            Else
                MASK.SIMSignalDuration = Convert.ToDouble(SIMSignalDurationTextBox.Text)
                ' Signal duration must lie from 1 to 5000 ms inclusive; the rise/decay time below
                ' may be 0 to 50 ms.
                If MASK.SIMSignalDuration < 1 _
                Or MASK.SIMSignalDuration > 5000 Then

                    str1 = "Signal duration less than 5000 ms is expected."
                    SIMSignalDurationTextBox.Text = "" ' Clear erroneous data
                    Convert.ToDouble("")

                End If
            End If


            ' Fill in signal rise/decay time
            If SIMSignalRiseDecayTimeTextBox.Text = "" Then
                MissingData = True
                Convert.ToDouble("")
            Else
                MASK.SIMSignalRiseDecayTime = Convert.ToDouble(SIMSignalRiseDecayTimeTextBox.Text)
                If MASK.SIMSignalRiseDecayTime < 0 _
                Or MASK.SIMSignalRiseDecayTime > 50 Then

                    str1 = "Rise/decay time of the signal should be less than 50 ms."
                    SIMSignalRiseDecayTimeTextBox.Text = "" ' Clear erroneous data
                    Convert.ToDouble("")

                End If
            End If

            ' Checking that SIMsignal duration is less than rise+decay time
            ' Data were read in, need to verify that they are correct
            ' Signal
            If MASK.SIMSignalDuration < (MASK.SIMSignalRiseDecayTime * 2) Then

                str1 = "Rise + Fall of the signal should not be longer than its duration!"
                SIMSignalRiseDecayTimeTextBox.Text = "" ' Clear erroneous data
                SIMSignalDurationTextBox.Text = ""
                Convert.ToDouble("")

            End If


            ' Filling in the centre frequency of noise
            If NBCentreFrequencyTextBox.Text = "" Then
                MissingData = True
                Convert.ToDouble("")
            Else
                MASK.NBCentreFrequency = Convert.ToDouble(NBCentreFrequencyTextBox.Text)
                ' The upper limit follows the sampling rate: at 48000 Hz it is 48000 / 2 - 1 =
                ' 23999 Hz.
                If MASK.NBCentreFrequency < 20 _
                Or MASK.NBCentreFrequency > (MASK.SamplingRate / 2) - 1 Then

                    str1 = "Centre frequency should be higher than 20 and less than " & Convert.ToString(MASK.SamplingRate / 2 - 1) & " Hz."
                    NBCentreFrequencyTextBox.Text = "" ' Clear erroneous data
                    Convert.ToDouble("")

                End If
            End If


            ' Filling in bandwidth
            If NBBandwidthTextBox.Text = "" Then
                MissingData = True
                Convert.ToDouble("")
            Else
                MASK.NBBandwidth = Convert.ToDouble(NBBandwidthTextBox.Text)
                ' The band must be positive, no wider than the same limit, and both edges must
                ' fit. Centre 1000 with bandwidth 200 gives edges 900 and 1100 and passes. Centre
                ' 100 with bandwidth 250 puts the lower edge at -25, below 1, and fails. This uses
                ' the centre frequency parsed just above, so the two checks must stay in this
                ' order.
                If MASK.NBBandwidth <= 0 _
                Or MASK.NBBandwidth > (MASK.SamplingRate / 2) - 1 _
                Or (MASK.NBCentreFrequency + 0.5 * MASK.NBBandwidth) > (MASK.SamplingRate / 2) - 1 _
                Or (MASK.NBCentreFrequency - 0.5 * MASK.NBBandwidth) < 1 Then

                    str1 = "The bandwidth is incorrect."
                    NBBandwidthTextBox.Text = "" ' Clear erroneous data
                    Convert.ToDouble("")

                End If
            End If

            ' Check that noise level is not too high
            If NoiseLevelTextBox.Text = "" Then
                MissingData = True
                Convert.ToDouble("")
            Else
                MASK.NoiseLevel = Convert.ToDouble(NoiseLevelTextBox.Text)
                ' Only an upper limit is checked for the noise level.
                If MASK.NoiseLevel > MASK.MaxLevelForNoise Then

                    str1 = "Noise level is too high."
                    NoiseLevelTextBox.Text = "" ' Clear erroneous data
                    PSDTextBox.Text = ""
                    Convert.ToDouble("")

                Else
                    ' If all is OK, read in or calculate Spectra Density Level
                    MASK.PSDofNoise = Math.Round(MASK.NoiseLevel - 10.0 * Math.Log10(MASK.NBBandwidth), 1)
                    ' The value just computed is the overall level minus 10·log10 of the
                    ' bandwidth, rounded to 0.1 dB. For example, 70 dB over 200 Hz gives 70 -
                    ' 23.01 = 46.99, shown as 47. Writing it back keeps the PSD box filled for the
                    ' noiseband check near the end.
                    PSDTextBox.Text = Convert.ToString(MASK.PSDofNoise)
                End If
            End If

            ' Filling in masker parameters

            ' Filling in masker duration

            If MaskerDurationTextBox.Text = "" Then
                MissingData = True
                Convert.ToDouble("")
            Else
                MASK.MaskerDuration = Convert.ToDouble(MaskerDurationTextBox.Text)
                ' Zero passes here, but the zero-value test near the end rejects a masker duration
                ' of 0 or less.
                If MASK.MaskerDuration < 0 _
                Or MASK.MaskerDuration > 5000 Then

                    str1 = "Correct masker duration."
                    MaskerDurationTextBox.Text = "" ' Clear erroneous data
                    Convert.ToDouble("")

                End If
            End If

            ' Fill in rise/decay time
            If RiseDecayTimesTextBox.Text = "" Then
                MissingData = True
                Convert.ToDouble("")
            Else
                MASK.RiseDecayTime = Convert.ToDouble(RiseDecayTimesTextBox.Text)
                ' Needs MaskerDuration parsed first. Example: a masker of 300 ms with a rise/decay
                ' of 160 ms gives 320 > 300, so both the rise/decay and masker boxes are cleared.
                ' A rise/decay of 150 ms gives exactly 300 and passes.
                If MASK.RiseDecayTime < 0 _
                Or (2.0 * MASK.RiseDecayTime) > MASK.MaskerDuration Then

                    str1 = "Rise + Fall of the masker should not be longer than its duration!"
                    RiseDecayTimesTextBox.Text = "" ' Clear erroneous data
                    MaskerDurationTextBox.Text = "" ' Clear erroneous data
                    Convert.ToDouble("")

                End If
            End If


            ' Asynchrony

            If AsynchronyTextBox.Text = "" Then
                MissingData = True
                Convert.ToDouble("")
            Else
                MASK.Asynchrony = Convert.ToDouble(AsynchronyTextBox.Text)
                ' Asynchrony may be negative; the range is -5000 to 5000 ms inclusive.
                If MASK.Asynchrony < -5000 Or MASK.Asynchrony > 5000 Then

                    str1 = "Asynchrony is out of available range."
                    AsynchronyTextBox.Text = "" ' Clear erroneous data
                    Convert.ToDouble("")

                End If
            End If

            ' ISI

            If ISITextBox.Text = "" Then
                MissingData = True
                Convert.ToDouble("")
            Else
                MASK.isi = Convert.ToDouble(ISITextBox.Text)
                ' The inter-stimulus interval must be 1 to 5000 inclusive.
                If MASK.isi < 1 Or MASK.isi > 5000 Then

                    str1 = "Inter-stimuli interval less than 5000 ms is expected."
                    ISITextBox.Text = "" ' Clear erroneous data
                    Convert.ToDouble("")

                End If
            End If

            ' Random Level Range
            If RLRTextBox.Text = "" Then
                MissingData = True
                Convert.ToDouble("")
            Else
                MASK.RandomLevelRange = Convert.ToDouble(RLRTextBox.Text)
                ' Range 0 to 10 inclusive.
                If MASK.RandomLevelRange < 0 _
                Or MASK.RandomLevelRange > 10 Then

                    str1 = "Random level range is out of available  range."
                    RLRTextBox.Text = "" ' Clear erroneous data
                    Convert.ToDouble("")

                End If
            End If

            ' Checking that masker is of sufficient duration
            ' Data were read in, need to verify that they are correct
            If AsynchronyTextBox.Text <> "" And
           SIMSignalDurationTextBox.Text <> "" And
           MaskerDurationTextBox.Text <> "" Then
                ' Finally, read in signal or silence duration
                MASK.SIMSignalDuration = Convert.ToDouble(SIMSignalDurationTextBox.Text)
                ' By this point any empty box has already thrown, so these re-parses read the same
                ' text the range checks accepted and store the same values.
                MASK.MaskerDuration = Convert.ToDouble(MaskerDurationTextBox.Text)
                If AsynchronyTextBox.Text <> "" Then
                    MASK.Asynchrony = Convert.ToDouble(AsynchronyTextBox.Text)
                Else
                    MissingData = True
                End If
            Else
                MissingData = True
                Convert.ToDouble("")
            End If

            MASK.RiseDecayTime = Convert.ToDouble(RiseDecayTimesTextBox.Text)
            ' Combo box text is copied as it stands. Method and Procedure are then matched against
            ' exact strings, so any other spelling or spacing fails.
            MASK.MaskingType = MaskingTypeComboBox.Text
            MASK.Method = MethodComboBox.Text
            MASK.Procedure = DecisionComboBox.Text

            Dim str4 As String = MASK.Ear
            ' Ear comes from MASK, not from a text box here, and must be a single R or L in either
            ' case. A failure throws with no str1, so no specific message is shown.
            If Not str4 = "R" And Not str4 = "r" And Not str4 = "L" And Not str4 = "l" Then

                Convert.ToDouble("")
            End If

            ' Any of these conditions rejects the input without a message: a zero in any listed
            ' number, a sampling rate other than 48000, or an empty subject or ear. Because
            ' SignalLevel = 0 is listed, a signal level of exactly 0 fails even when 0 lies inside
            ' the sine level range.
            If MASK.HeadphonesEmits = 0 Or MASK.Voltage = 0 Or MASK.SamplingRate <> 48000 Or MASK.MeasuredVoltage = 0 Or
           MASK.Subject = "" Or MASK.Ear = "" Or MASK.SignalFrequency = 0 Or
           MASK.SignalLevel = 0 Or MASK.MaskerDuration <= 0 Or MASK.isi = 0 Then

                Convert.ToDouble("")
            End If

            ' Only the exact strings "2 AFC" and "3 AFC" are accepted; the same strings are
            ' checked when a file is loaded.
            If MASK.Method <> "2 AFC" And MASK.Method <> "3 AFC" Then
                str1 = "The only options are: 2 AFC or 3 AFC."
                Convert.ToDouble("")
            End If

            If MASK.Procedure <> "3d1u" And MASK.Procedure <> "2d1u" Then
                str1 = "The only options are:   2d1u or 3d1u."
                Convert.ToDouble("")
            End If

            'Validation of number of turnpoints
            If MASK.TotalNofTurnpoints <> 8 And MASK.TotalNofTurnpoints <> 10 And MASK.TotalNofTurnpoints <> 12 Then

                str1 = "Number of turpoints may be 8, 10 or 12  only."
                Convert.ToDouble("")
            End If

            If NBCentreFrequencyTextBox.Text = "" Or NBBandwidthTextBox.Text = "" Or PSDTextBox.Text = "" Or NoiseLevelTextBox.Text = "" Then

                str1 = "Check the noiseband and its parameters."
                Convert.ToDouble("")
            End If

            InputDataValidation = True

        Catch ex As Exception
            ' Both messages depend on flags set before a throw; a throw from a bad number leaves
            ' both unset and shows nothing.
            If str1 <> "" Then MsgBox(str1, , MASK.Msg)
            If MissingData Then MsgBox("Fill in empty field(s)!")
            InputDataValidation = False
        End Try

    End Function


    Private Sub SaveInDtataButton_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles SaveInDtataButton.Click

        'Save input data
        Call SaveInputData()

    End Sub


    ''' <summary>
    ''' Validates the form, then writes Input_data\&lt;Subject&gt;\&lt;Subject&gt;.in under the
    ''' application root. DataHasBeenSaved becomes True after a write and False for the reserved
    ''' example name. When validation fails it keeps its previous value.
    ''' </summary>
    Private Sub SaveInputData()

        Dim InputDataIsValid As Boolean

        'Load input data if all data intered OK
        InputDataIsValid = InputDataValidation()

        Dim InputDataFileName As String
        Dim DataDirectory As String

        If InputDataIsValid Then


            Dim ModDuration As Double = MASK.SignalIntervalDuration
            ' Holds 36 slots, but only 0 to 20 are filled. WriteAllLines writes the unset ones as
            ' empty lines, which the loader's parser skips. The slot order is the file format the
            ' loader reads back, shifted by one index.
            Dim FileContent(35) As String

            Directory.SetCurrentDirectory(MASK.ApplicationRootDirectory)
            DataDirectory = Directory.GetCurrentDirectory ' subject dir

            ' Input_data and the subject folder are created on first use. The current directory is
            ' moved into them so the file name below is relative to the subject folder.
            If Directory.Exists("Input_data") = False Then
                Directory.CreateDirectory("Input_data")
            End If

            Directory.SetCurrentDirectory("Input_data")

            If Directory.Exists(MASK.Subject) = False Then
                Directory.CreateDirectory(MASK.Subject)
            End If

            Directory.SetCurrentDirectory(MASK.Subject)

            FileContent(0) = "Input data to MASKING software"
            FileContent(1) = (Convert.ToString(MASK.SamplingRate))
            FileContent(2) = (Convert.ToString(MASK.Subject))
            FileContent(3) = Convert.ToString(MASK.Ear)
            FileContent(4) = Convert.ToString(MASK.SignalFrequency)
            FileContent(5) = Convert.ToString(MASK.SignalLevel)
            FileContent(6) = Convert.ToString(MASK.MaskerDuration)
            FileContent(7) = Convert.ToString(MASK.isi)
            FileContent(8) = Convert.ToString(MASK.RandomLevelRange)
            FileContent(9) = Convert.ToString(MASK.RiseDecayTime)
            FileContent(10) = Convert.ToString(MASK.NBCentreFrequency)
            FileContent(11) = Convert.ToString(MASK.NBBandwidth)
            FileContent(12) = Convert.ToString(MASK.NoiseLevel)
            ' Combo boxes are saved as their selected index, not their text, so the loader can
            ' restore the selection. An index of -1 is saved when nothing is selected.
            FileContent(13) = Convert.ToString(NoiseLevelTypeComboBox.SelectedIndex.ToString)
            FileContent(14) = Convert.ToString(MASK.PSDofNoise)
            FileContent(15) = MASK.Method
            FileContent(16) = MASK.Procedure
            FileContent(17) = NoOfTurnpointsComboBox.SelectedIndex.ToString

            FileContent(18) = MASK.SIMSignalDuration.ToString
            FileContent(19) = MASK.SIMSignalRiseDecayTime.ToString
            FileContent(20) = MASK.Asynchrony.ToString

            'Writing data in file
            InputDataFileName = MASK.Subject & ".in"

            ' The comparison ignores letter case, so "MASKExample.in" in any casing is refused.
            If String.Equals(InputDataFileName, "MASKExample.in", StringComparison.OrdinalIgnoreCase) Then
                MsgBox("File " & InputDataFileName & " is protected, ReadOnly file." & vbCrLf &
                   "Choose any other name for subject to run experiment.")
                MASK.DataHasBeenSaved = False 'If wrong name was chosen earlier, this vakue should be reset to avoid running experiment
            Else

                ' Replaces any earlier file for the same subject.
                File.WriteAllLines(InputDataFileName, FileContent)
                MASK.DataHasBeenSaved = True
            End If


            ' The directory is reset only on the valid path; the invalid path never left the root.
            Directory.SetCurrentDirectory(MASK.ApplicationRootDirectory)

        Else
            MsgBox("You have not read carefully in Pocket help!!" & vbCrLf & "Fill in all fields in the form.", , MASK.Msg)

        End If

    End Sub


    ''' <summary>
    ''' Loads a saved .in file into MASK and the form, then checks Method, Procedure and Ear. A
    ''' cancelled dialog returns without changing any field, with the current directory left at
    ''' Input_data.
    ''' </summary>
    Private Sub LoadInDataButton_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles LoadInDataButton.Click

        Directory.SetCurrentDirectory(MASK.ApplicationRootDirectory)
        Dim i As Integer
        If Directory.Exists("Input_data") = False Then
            Directory.CreateDirectory("Input_data")
        End If
        Directory.SetCurrentDirectory("Input_data")
        Dim openFD As New OpenFileDialog()
        ' StringArray(0) is never filled; slot n holds line n-1 of the saved file.
        Dim StringArray(35) As String
        openFD.Filter = "Files|*.in"
        openFD.InitialDirectory = Directory.GetCurrentDirectory
        openFD.Title = "Loading input data form .in file"


        If openFD.ShowDialog() = DialogResult.OK Then
            Dim Stringread As String
            Stringread = My.Computer.FileSystem.ReadAllText(openFD.FileName)
            'Stringread is a string read from a file
            Dim ModString As String = ""
            Dim cnt = 1
            ' Splits on control characters: each run of characters with code 32 or above becomes
            ' one entry. A CR LF pair yields one split, because the second character finds
            ' ModString already empty, and empty lines add no entry. Example: the header goes to
            ' slot 1, the sampling rate to 2 and the subject to 3, so each field's index is the
            ' writer's index plus one. The loop starts at index 1, dropping the header's first
            ' character, and the header is not read. A last line with no trailing line break is
            ' not stored.
            For i = 1 To Stringread.Length - 1
                If AscW(Stringread(i)) >= 32 Then
                    ModString &= Stringread(i)
                ElseIf ModString <> "" Then
                    StringArray(cnt) = ModString
                    cnt += 1
                    ModString = ""
                End If
            Next
        Else
            Exit Sub
        End If



        ' A failed conversion or a selection index out of range throws into the Catch below. MASK
        ' fields assigned before the failure keep their new values.
        Try
            ' Reading in data from file
            MASK.Subject = StringArray(3)
            MASK.Ear = StringArray(4)
            MASK.SignalFrequency = CDbl(StringArray(5))
            MASK.SignalLevel = CDbl(StringArray(6))
            MASK.MaskerDuration = CDbl(StringArray(7))
            MASK.isi = CDbl(StringArray(8))
            MASK.RandomLevelRange = CDbl(StringArray(9))
            MASK.RiseDecayTime = CDbl(StringArray(10))
            MASK.NBCentreFrequency = CDbl(StringArray(11))
            MASK.NBBandwidth = CDbl(StringArray(12))
            MASK.NoiseLevel = CDbl(StringArray(13))
            ' Restores the index saved from FileContent(13); an index outside the combo box's
            ' items throws.
            NoiseLevelTypeComboBox.SelectedIndex = CInt(StringArray(14))
            MASK.PSDofNoise = CDbl(StringArray(15))

            MASK.Method = StringArray(16)
            MASK.Procedure = StringArray(17)
            ' Slot 18 holds the turnpoint combo index that the writer stored in FileContent(17).
            NoOfTurnpointsComboBox.SelectedIndex = CInt(StringArray(18))

            MASK.SIMSignalDuration = CDbl(StringArray(19))
            MASK.SIMSignalRiseDecayTime = CDbl(StringArray(20))

            MASK.Asynchrony = Convert.ToDouble(StringArray(21))

            ' Writing data from files into fields
            AsynchronyTextBox.Text = MASK.Asynchrony
            ' Double values reach Text through VB's implicit conversion, so they are shown in the
            ' current culture's number format.
            SubjectTextBox.Text = MASK.Subject
            EarTextBox.Text = MASK.Ear
            SignalFrequencyTextBox.Text = Convert.ToDouble(MASK.SignalFrequency)
            SignalLevelTextBox.Text = Convert.ToDouble(MASK.SignalLevel)
            MaskerDurationTextBox.Text = Convert.ToDouble(MASK.MaskerDuration)
            ISITextBox.Text = Convert.ToDouble(MASK.isi)
            RLRTextBox.Text = MASK.RandomLevelRange
            RiseDecayTimesTextBox.Text = Convert.ToString(MASK.RiseDecayTime)
            ' MaskingType is taken from the combo box's current item, not from the file, which
            ' does not store it.
            MASK.MaskingType = MaskingTypeComboBox.SelectedItem
            SIMSignalDurationTextBox.Text = MASK.SIMSignalDuration
            SIMSignalRiseDecayTimeTextBox.Text = MASK.SIMSignalRiseDecayTime
            NBCentreFrequencyTextBox.Text = Convert.ToDouble(MASK.NBCentreFrequency)
            NBBandwidthTextBox.Text = Convert.ToDouble(MASK.NBBandwidth)
            NoiseLevelTextBox.Text = Convert.ToDouble(MASK.NoiseLevel)
            PSDTextBox.Text = Convert.ToDouble(MASK.PSDofNoise)

            MethodComboBox.Text = MASK.Method
            DecisionComboBox.Text = MASK.Procedure

            ' Checking that data may be read by program
            Directory.SetCurrentDirectory(MASK.ApplicationRootDirectory)

            Dim Str4 As String


            ' Method and Procedure must match the same exact strings InputDataValidation accepts.
            ' A mismatch throws, so the file is reported as wrong.
            Select Case MASK.Method
                Case "2 AFC", "3 AFC"
                Case Else
                    Convert.ToDouble("")

            End Select
            Select Case MASK.Procedure
                Case "2d1u", "3d1u"
                Case Else
                    Convert.ToDouble("")
            End Select

            Str4 = MASK.Ear
            Select Case Str4
                ' R and L pass here in either case, as in InputDataValidation.
                Case "r".ToUpper, "l".ToUpper, "r", "l"
                Case Else
                    Convert.ToDouble("")
            End Select

            Me.Refresh()

        Catch
            MsgBox("Your input file is wrong.", , MASK.Msg)
            ' Clear erroneous data
            SubjectTextBox.Text = ""
            EarTextBox.Text = ""
            SignalFrequencyTextBox.Text = ""
            SignalLevelTextBox.Text = ""
            MaskerDurationTextBox.Text = ""
            ISITextBox.Text = ""
            RLRTextBox.Text = ""
            NBCentreFrequencyTextBox.Text = ""
            NBBandwidthTextBox.Text = ""
            MethodComboBox.Text = ""
            DecisionComboBox.Text = ""
            RiseDecayTimesTextBox.Text = ""
        End Try

        ' The noiseband group is shown whether or not the load succeeded.
        NBGroupBox.Visible = True
        Me.Refresh()

    End Sub


    ''' <summary>
    ''' Starts a run. It copies the durations, validates and saves, then prepares the audio mixer
    ''' for the detected Windows version. Finally it opens the response window that matches the
    ''' chosen method. When validation fails, only the work done before it has taken effect.
    ''' </summary>
    Private Sub StartButton_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles StartButton.Click

        ' Uses MASK.SignalFrequency as it stands before this click's validation, so it reflects
        ' the last validated or loaded value, not any unvalidated edit in the frequency box.
        MASK.HeadphonesLevelCorrection = ExtraFunctions.HeadPhoneToneCorrection(MASK.SignalFrequency)


        MASK.Procedure = DecisionComboBox.Text

        DalroLix.pause(1000) ' Waiting for 1000 ms

        Dim InputDataIsValid As Boolean
        If AsynchronyTextBox.Text <> "" And
           SIMSignalDurationTextBox.Text <> "" And
           MaskerDurationTextBox.Text <> "" Then
            MASK.SIMSignalDuration = Convert.ToDouble(SIMSignalDurationTextBox.Text)
            MASK.MaskerDuration = Convert.ToDouble(MaskerDurationTextBox.Text)
            MASK.Asynchrony = Convert.ToDouble(AsynchronyTextBox.Text)
            MASK.NonSignalIntervalDuration = MASK.MaskerDuration
            ' Both interval durations are set to the masker duration, so signal and non-signal
            ' intervals last the same time.
            MASK.SignalIntervalDuration = MASK.MaskerDuration
        End If

        InputDataIsValid = InputDataValidation()

        If InputDataIsValid Then

            'New instance of Trials- reset to zero
            MASK.TrialNumber = 0 ' Starting warm-up


            ' Saving input data
            Call SaveInputData()

            ' Preparing for experiment
            MASK.InitialSignalLevel = MASK.SignalLevel
            MASK.InitialNoiseLevel = MASK.NoiseLevel

            'For Win XP, win 2000,
            ' - reset volume setting to 100 %
            Dim RestoreStatus As Boolean
            ' Stays False unless one of the mixer branches below succeeds. An OSName outside both
            ' lists leaves it False, which hides the form and exits the application.
            Dim Win7Experiment As Boolean
            If MASK.OSName = "WINXP" Or MASK.OSName = "WIN2000" Then
                ' VB's And evaluates both sides, so RestoreVolumeSettings runs here; the repeated
                ' OS test is always True inside this If.
                RestoreStatus = (MASK.OSName = "WINXP" Or MASK.OSName = "WIN2000") And
                                 MASK.RestoreVolumeSettings()
                If RestoreStatus Then
                    Win7Experiment = True
                Else
                    Win7Experiment = False
                End If
            End If

            'For Win 7,
            ' - reset volume setting ro 100 %
            If MASK.OSName = "WIN7" Or MASK.OSName = "WIN-VISTA" Or MASK.OSName = "WIN8.1" Or MASK.OSName = "WINDOWS 8" Or MASK.OSName = "WINDOWS 10" Or MASK.OSName = "WINDOWS 11" Then
                ' Set Win7 mixer to default

                RestoreStatus = (MASK.OSName = "WIN7" Or MASK.OSName = "WIN-VISTA" Or MASK.OSName = "WIN8.1" Or MASK.OSName = "WINDOWS 8" Or MASK.OSName = "WINDOWS 10" Or MASK.OSName = "WINDOWS 11") And
                        Win7Mixer.SetWin7MixerForExperiment()

                If RestoreStatus Then
                    Win7Experiment = True
                Else
                    Win7Experiment = False
                End If
                ' Runs whether or not SetWin7MixerForExperiment succeeded.
                MASK.RestoreVolumeSettings_LimitedForWin7()
            End If

            ' False after SaveInputData refused the reserved example name; in that case the form
            ' is shown again and no run starts.
            If MASK.DataHasBeenSaved Then

                If Win7Experiment Then

                    ' Start warm-up
                    If MASK.Method = Me.MethodComboBox.Items(0) Then

                        ' The method string is compared with the combo box's item list: Items(0)
                        ' opens the two-alternative box and Items(1) the three-alternative one.
                        ' Reordering the combo items changes which box opens.
                        Dim ReapBox As New ResponseBox

                        Me.Enabled = False ' Disabling Parent form Trial GUI

                        ReapBox.Show() ' Presenting ResponseBox form
                        ReapBox.TopMost = True ' Activating ResponseBox form

                    End If

                    If MASK.Method = Me.MethodComboBox.Items(1) Then

                        Dim ReapBox As New ResponseBox_3AFC

                        Me.Enabled = False ' Disabling Parent form Trial GUI

                        ReapBox.Show() ' Presenting ResponseBox form
                        ReapBox.TopMost = True ' Activating ResponseBox form

                    End If


                Else
                    ' When the mixer could not be set, the form is hidden and the whole
                    ' application exits.
                    Me.Hide()
                    Application.Exit()
                End If

            Else
                Me.Show()
            End If

        End If

    End Sub

End Class
