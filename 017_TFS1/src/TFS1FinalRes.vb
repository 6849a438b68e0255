''' <summary>
''' Shows and saves the outcome of a finished run. On load it checks ResponseBox.ExperimentType:
''' type 1 turns the reversals in TFS1.Turnpoints into a geometric-mean threshold and a log-scale
''' spread, writes a results file and shows the three numbers; any other type writes a
''' percent-correct file and shows correct and incorrect counts. Both savers build a dated, serially
''' numbered .out file in a per-subject folder under the application root, moving the process's
''' current directory there and back to the root afterwards. Results live in the shared RES array,
''' so FinalCalculation must run before SaveResults formats them. The buttons return to the TFS1
''' form with its inputs and run counter refreshed, open the plot window, or quit the application.
''' </summary>
Public Class TFS1FinalRes
    ''' <summary>
    ''' Shared result slots filled by FinalCalculation: index 1 is the threshold in Hz, 2 the SD of
    ''' the log10 shifts, 3 the equivalent SD in Hz. Being Shared, every instance and caller reads
    ''' the same array.
    ''' </summary>
    Public Shared RES(3) As Double
    Const CR As String = vbCrLf
    Public TwoPi As Double = 2.0 * Math.PI
    ''' <summary>
    ''' Full path of the plot image, built by SaveResults from the current subject folder with the
    ''' same base name and serial number as the .out file but a .jpg extension; only the type 1 path
    ''' sets it.
    ''' </summary>
    Public Shared JPEG_Name As String
    ''' <summary>
    ''' Shortened display form of the image path, always written under output_data with a leading
    ''' "...\TFS1".
    ''' </summary>
    Public Shared JPEG_Name_INFO As String

    Private Sub TFS1FinalRes_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TFS1.Visible = True
        TopMost = True ' this keeps the result window on top
        ' Type 1 is an adaptive track whose reversals give a threshold; any other value is scored
        ' by counting correct responses, and plotting is disabled for it.
        If ResponseBox.ExperimentType = 1 Then
            TFS1.Visible = True
            PLOTButton.Enabled = True
            ' Must come before SaveResults and the text-box updates below, since both read RES;
            ' the returned array is ignored because RES is shared.
            FinalCalculation(TFS1.Turnpoints)
            SaveResults()
            ThresholdTextBox.ReadOnly = False
            SDEquivalentTextBox.ReadOnly = False
            ' Values are appended to whatever label text the box already holds, rounded to 1
            ' decimal place for Hz values and 2 for the log SD, matching what SaveResults writes
            ' to the file.
            ThresholdTextBox.Text = ThresholdTextBox.Text + Convert.ToString(Math.Round(RES(1), 1)) + " Hz"
            SDLogTextBox.Text = SDLogTextBox.Text + Convert.ToString(Math.Round(RES(2), 2))
            SDEquivalentTextBox.Text = SDEquivalentTextBox.Text + Convert.ToString(Math.Round(RES(3), 1)) + " Hz"
            SDEquivalentTextBox.Visible = True
            ThresholdTextBox.Visible = True
            ThresholdTextBox.ReadOnly = True
            SDEquivalentTextBox.ReadOnly = True
            FinalResultGroupBox.Visible = True
            FinalResultGroupBox.Refresh()
        Else
            TFS1.Visible = True
            PLOTButton.Enabled = False
            ' Labels are set first so the counts can be appended after the file is saved.
            ThresholdTextBox.Text = "Correct answers = "
            SDEquivalentTextBox.Text = "Incorrect answers = "
            SaveResultsType2()
            ThresholdTextBox.Text = ThresholdTextBox.Text + Convert.ToString(TFS1.CorrectResponcesType2) + " out of  " + Convert.ToString(TFS1.TotalTrialNumberType2)
            ' Incorrect count is derived as total minus correct, e.g. 40 trials with 30 correct
            ' shows "10 out of  40".
            SDEquivalentTextBox.Text = SDEquivalentTextBox.Text + Convert.ToString(TFS1.TotalTrialNumberType2 - TFS1.CorrectResponcesType2) + " out of  " + Convert.ToString(TFS1.TotalTrialNumberType2)
            SDEquivalentTextBox.Visible = True
            ThresholdTextBox.Visible = True
            FinalResultGroupBox.Visible = True
            FinalResultGroupBox.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Reads Turnpoints indices 3 through 8, the last six of eight reversals that SaveResults
    ''' prints from indices 1 to 8, so the array must reach index 8 and each of those values must be
    ''' positive: Log10 of zero gives -Infinity and of a negative gives NaN, which then flows into
    ''' all three results. Example: shifts 10,10,10,100,100,100 give mean log 1.5, threshold 10^1.5
    ''' ≈ 31.6 Hz, log SD 0.5 and equivalent SD (31.6·3.16 − 31.6/3.16)/2 = (100 − 10)/2 = 45 Hz.
    ''' </summary>
    Public Function FinalCalculation(ByVal Turnpoints() As Double) As Double()
        ' Reset on every call because the loops below accumulate into the shared slots; without it
        ' a second call would add onto the previous run's sums.
        RES(1) = 0.0 'threshold
        RES(2) = 0.0 ' standard deviation of log shift values at last six reversals (reversals 3 to 8)
        RES(3) = 0.0 ' equivaletn SD in original units
        'geometric mean of shift at last six reversals   
        For n = 3 To 8
            RES(1) = RES(1) + Math.Log10(Turnpoints(n))
        Next
        ' Averaging the logs and then taking the antilog yields the geometric mean, so large
        ' shifts early in the track weigh no more than small ones.
        RES(1) = RES(1) / 6.0
        RES(1) = 10 ^ (RES(1))

        ' standard deviation of log shift values at last six reversals
        TFS1.TFS1_Type1_Threshold = RES(1)
        For n = 3 To 8
            ' Log10(RES(1)) equals the mean log from the first loop, so each term is the squared
            ' deviation of one log shift from that mean.
            RES(2) = RES(2) + (Math.Log10(Turnpoints(n)) - Math.Log10(RES(1))) * (Math.Log10(Turnpoints(n)) - Math.Log10(RES(1)))
        Next
        ' Dividing by 6 rather than 5 gives the population form of the SD over the six reversals.
        RES(2) = Math.Sqrt((RES(2)) / 6.0)

        ' empirically measured equivalent SD in original units..define it on the scale
        '  of frequencies. From Levitt: D = (SDt + SDb)/2 where SDt is 
        '  antilog of (SDl + the log mean) and SDb is the log mean minus SDl)
        RES(3) = (RES(1) * (10 ^ RES(2)) - RES(1) / (10 ^ RES(2))) / 2.0

        ' Returns the shared array itself, so a caller that changes the returned values changes
        ' RES.
        Return RES
    End Function

    ''' <summary>
    ''' Writes the type 1 result file. Needs FinalCalculation already done and TFS1.Subject set; AM
    ''' runs go under AM_OUT_data and others under output_data, each with a subject subfolder
    ''' created when missing. Besides the file it sets JPEG_Name, JPEG_Name_INFO, TextBox1,
    ''' TFS1.TFS1_Type1_nazwa and TFS1.SuccesfulySaved.
    ''' </summary>
    Public Sub SaveResults()
        Dim FILE_NAME, dt As String                             ' full path to the output file to store results
        Dim ResultFolder As System.IO.DirectoryInfo
        Dim FilesInFolder() As System.IO.FileInfo
        Dim SingleFile As System.IO.FileInfo
        Dim i, n As Integer
        Dim datestring, Month_String, Year_String As String
        ' Each index is a fixed row of the file. Slots never assigned stay Nothing and
        ' WriteAllLines writes them as empty lines, so the file always has 34 lines; a later
        ' assignment to a slot replaces the earlier text.
        Dim Line(33) As String                                 '34 lines are enough to write down the most important experimental details

        ' Starting from the root makes the relative CreateDirectory and SetCurrentDirectory calls
        ' below resolve under it; the current directory is process-wide, so other forms see the
        ' change until it is restored.
        System.IO.Directory.SetCurrentDirectory(InitialChoice.ApplicationRootDirectory)
        dt = System.Convert.ToString(Date.Now.Day) ' this will generate string of 1 or 2 characters
        ' Zero-pads the day, e.g. 7 becomes "07", so the stamp built from day, month and year is
        ' always six characters in DDMMYY order.
        If Len(dt) = 1 Then dt = "0" + dt
        Month_String = Convert.ToString(Date.Now.Month)
        If Len(Month_String) = 1 Then
            Month_String = "0" + Month_String
        End If
        Year_String = Convert.ToString(Date.Now.Year) 'gives e.g. 2010
        ' Chars(2) and Chars(3) are the last two digits of the four-digit year.
        Year_String = Year_String.Chars(2) + Year_String.Chars(3) 'makes 10 from 2010 to store results on two-digit year
        ' basis in order to avoid too long directory names when storing data
        If InitialChoice.AMexperiment Then
            ' The existence test uses the full path while creation uses a relative name; both
            ' point to the same folder because the current directory was just set to the root.
            If Not (System.IO.Directory.Exists(InitialChoice.ApplicationRootDirectory + "\" + "AM_OUT_data")) Then
                System.IO.Directory.CreateDirectory("AM_OUT_data")
            End If
            System.IO.Directory.SetCurrentDirectory("AM_OUT_data")
        Else
            If Not (System.IO.Directory.Exists(InitialChoice.ApplicationRootDirectory + "\" + "output_data")) Then
                System.IO.Directory.CreateDirectory("output_data")
            End If
            System.IO.Directory.SetCurrentDirectory("output_data")
        End If

        ' The subject text is used unchanged both as the folder name and as the file-name prefix.
        If Not (System.IO.Directory.Exists(TFS1.Subject)) Then
            System.IO.Directory.CreateDirectory(TFS1.Subject)
        End If
        System.IO.Directory.SetCurrentDirectory(TFS1.Subject)
        ResultFolder = New System.IO.DirectoryInfo(System.IO.Directory.GetCurrentDirectory)
        ' Matches every .out file for this subject carrying today's stamp, whatever its serial
        ' number.
        FilesInFolder = ResultFolder.GetFiles(TFS1.Subject + "_" + dt + Month_String + Year_String + "_" + "*.out")
        For Each SingleFile In FilesInFolder
        Next
        'each time when results are saved in the same folder the serial number for a given date is one unit greater than
        'the number of all files with the same date that are in the folder, raised past any name already in use.
        Dim number As Integer = FilesInFolder.Length + 1
        ' Starts at the file count plus one and steps past names already taken, e.g. files _1, _2
        ' and _4 give a count of 3, so 4 is tried, found, and 5 is used. The relative name
        ' resolves in the subject folder.
        While System.IO.File.Exists(TFS1.Subject + "_" + dt + Month_String + Year_String + "_" + Convert.ToString(number) + ".out")
            number = number + 1
        End While
        FILE_NAME = TFS1.Subject + "_" + dt + Month_String + Year_String + "_" + Convert.ToString(number) + ".out"
        ' GetCurrentDirectory is the subject folder at this point, so the image path sits beside
        ' the .out file with the same serial number.
        JPEG_Name = Convert.ToString(System.IO.Directory.GetCurrentDirectory) + "\" + TFS1.Subject + "_" + dt + Month_String + Year_String + "_" + Convert.ToString(number) + ".jpg"
        JPEG_Name_INFO = "...\TFS1\output_data\" + TFS1.Subject + "\" + TFS1.Subject + "_" + dt + Month_String + Year_String + "_" + Convert.ToString(number) + ".jpg"
        TextBox1.ReadOnly = False
        TextBox1.Text = "...\TFS1\output_data\" + TFS1.Subject + "\" + TFS1.Subject + "_" + dt + Month_String + Year_String + "_" + Convert.ToString(number) + ".out"
        ' Absolute path built from the root and output_data, stored on TFS1 for use elsewhere.
        TFS1.TFS1_Type1_nazwa = InitialChoice.ApplicationRootDirectory + "\output_data\" + TFS1.Subject + "\" + TFS1.Subject + "_" + dt + Month_String + Year_String + "_" + Convert.ToString(number) + ".out"
        TextBox1.ReadOnly = True

        ' making the contents of output data file
        If InitialChoice.AMexperiment Then
            ' The header differs for AM runs; both stamp the run with the current time.
            Line(0) = "TFS1 software for AM tones by KLW and RTN run at " & Date.Now & ":" & Date.Now.Second
        Else
            Line(0) = "TFS software by KLW and RTN run at " & Date.Now & ":" & Date.Now.Millisecond
        End If
        Line(1) = "Headphones give ..................... = " & InitialChoice.HeadphonesEmits & " dB SPL   for " & InitialChoice.Voltage & " V RMS"
        Line(2) = "Maximum level for a sinewave ........ = " & Math.Round(InitialChoice.MaxLevelForSine) & " dB"
        Line(3) = "Subject ............................. = " + TFS1.Subject
        ' Practice runs use a single tone, so the fundamental and the component count are marked
        ' as not used.
        If InitialChoice.TFS1PracticeButtonPressed Then
            Line(4) = "Fundamental frequency ............... = not used"
            Line(5) = "Tone frequency ...................... = " + TFS1.CentreFrequency + " Hz"
            Line(6) = "Number of components within passband  = not used"
        Else
            Line(4) = "Fundamental frequency ............... = " + TFS1.FundamentalFrequency + " Hz"
            Line(5) = "Freq. of lowest component in passband = " & TFS1.LowestComponentInPassband & " Hz"
            Line(6) = "Number of components within passband  = " + Convert.ToString(TFS1.NoOfComponentsWithinPassband)
        End If
        ' Runs after the practice branch, so for AM experiments rows 4 to 6 are overwritten
        ' whatever the practice flag.
        If InitialChoice.AMexperiment Then
            Line(4) = "Fundamental frequency ............... = not used"
            Line(5) = "Carrier frequency ................... = " & InitialChoice.CarrierFrequencyOfAM & " Hz"
            Line(6) = "Number of components within passband  = not used"
        End If
        Line(7) = "Signal level ........................ = " + TFS1.SignalLevel + " dB SPL"
        Line(8) = "Stimulus duration ................... = " & TFS1.sig_dur_TFS1_MS & " ms"
        Line(9) = "Inter-stimulus interval ............. = " & TFS1.isi_MS & " ms"
        Line(10) = "Starting frequency shift ............ = " + TFS1.StartingDeviation + " Hz"
        Line(11) = "Noise level/ERBn .................... = " + TFS1.NoiseLevelPer1kERB + " dB SPL"
        Line(12) = "Test Ear ............................ = " + InitialChoice.Ear
        ' Otherwise the phase setting is matched case-insensitively against three spellings; any
        ' other value leaves row 13 blank.
        If InitialChoice.TFS1PracticeButtonPressed Or InitialChoice.AMexperiment Then
            Line(13) = "Components' starting phases ......... = not used"
        Else
            If TFS1.ComponentPhases.ToUpper() = "RANDOM" Then
                Line(13) = "Components' starting phases ......... = RANDOM"
            End If
            If TFS1.ComponentPhases.ToUpper = "COSINE" Then
                Line(13) = "Components' starting phases ......... = COSINE"
            End If
            If TFS1.ComponentPhases.ToUpper = "'1,3'" Then
                Line(13) = "Components' starting phases ......... = '1,3' special case"
            End If
        End If

        Line(14) = "-------------------------------------------------------"
        Line(15) = "Eight reversals were determined:"
        ' Two rows of four: row 16 gets reversals 1 to 4 and row 17 gets 5 to 8, using index n +
        ' (i − 1)·4, e.g. i = 2, n = 3 gives 7. Line(15 + i) starts as Nothing, which VB string
        ' concatenation treats as empty.
        For i = 1 To 2
            For n = 1 To 4
                datestring = System.Convert.ToString(Math.Round(TFS1.Turnpoints(n + (i - 1) * 4), 1))
                'if the reversals are given as e.g. 87.79999999 we round up to 1 decimal place
                'see the lines below
                Line(15 + i) = Line(15 + i) + String.Format("{0:16}", datestring) + "     "
            Next
        Next
        Line(18) = "-------------------------------------------------------"
        ' Rows 19 to 21 repeat RES with the same rounding as the on-screen text boxes.
        Line(19) = "Threshold (geometric mean of shift at last six reversals) =  " + Convert.ToString(Math.Round(RES(1), 1)) + " Hz"
        Line(20) = "SD of log values = " + Convert.ToString(Math.Round(RES(2), 2))
        Line(21) = "Equivalent standard deviation in Hz = " + Convert.ToString(Math.Round(RES(3), 1)) + " Hz"
        Line(22) = "#######################################################"
        ' Masking and practice together fill rows 23 to 26; in the Else branch at most one of the
        ' two flags is set, so only rows 23 and 24 are written there.
        If TFS1.MaskingInOtherEar And InitialChoice.TFS1PracticeButtonPressed Then
            Line(23) = "Opposite ear was stimulated by a pink noise."
            Line(24) = "The level of the noise in ERB  centred at " + Convert.ToString(TFS1.CentreFrequency) + " Hz was " + Convert.ToString(TFS1.PinkNoiseLevelBellow) + " dB below that of the signal."
            Line(25) = "This result was gathered from TFS1 PRACTICING SESSION using single sinusoid"
            Line(26) = "Level Roving ........................ = " + InitialChoice.LevelRoving.ToString + " dB"
        Else
            If TFS1.MaskingInOtherEar Then
                Line(23) = "Opposite ear was stimulated by a pink noise."
                Line(24) = "The level of the noise in ERB  centred at " + Convert.ToString(TFS1.CentreFrequency) + " Hz was " + Convert.ToString(TFS1.PinkNoiseLevelBellow) + " dB below that of the signal."
            End If
            If InitialChoice.TFS1PracticeButtonPressed Then
                Line(23) = "This result was gathered from TFS1 PRACTICING SESSION using single sinusoid"
                Line(24) = "Level Roving ........................ = " + InitialChoice.LevelRoving.ToString + " dB"
            End If
        End If
        ' Student settings use rows 25 to 30, the same slots the masking-with-practice case and
        ' the AM block below also write, so whichever assignment comes last is what the file
        ' holds.
        If InitialChoice.Student Then
            If InitialChoice.SignalType.ToUpper = "S" Then
                Line(25) = "Signal type used .................... = Sinusoids"
            End If
            If InitialChoice.SignalType.ToUpper = "N" Then
                Line(25) = "Signal type used .................... = Bands of noise"
            End If
            If InitialChoice.SignalType.ToUpper = "F" Then
                Line(25) = "Signal type used .................... = Frequency modulated sinusoids"
            End If
            If InitialChoice.BandwidthType.ToUpper = "CON" Then
                Line(25) = "Bandwidth type ...................... = Constant"
            End If
            If InitialChoice.BandwidthType.ToUpper = "REL" Then
                Line(25) = "Bandwidth type ...................... = Relative"
            End If
            If InitialChoice.BandwidthType.ToUpper = "ERB" Then
                Line(25) = "Bandwidth type ...................... = ERB fraction"
            End If
            If InitialChoice.BandwidthType.ToUpper = "FRO" Then
                Line(25) = "Bandwidth type ...................... = Fozen noise"
            End If
            Line(26) = "Bandwidth ........................... = " + (InitialChoice.Bandwidth).ToString
            Line(27) = "Random level range .................. = " + (InitialChoice.RandomLevelRangeForNoiseBands).ToString + " dB    this applies exclusively for NOISE BANDS"
            If InitialChoice.DeviationType.ToUpper = "CON" Then
                Line(28) = "FM deviation type ................... = Constant"
            End If
            If InitialChoice.DeviationType.ToUpper = "REL" Then
                Line(28) = "FM deviation type ................... = Relative"
            End If
            Line(29) = "Frequency modulation rate ........... = " + InitialChoice.FMRate.ToString + " Hz"
            Line(30) = "Initial deviation ................... = " + InitialChoice.FMStartingDeviation.ToString + " Hz"
        End If
        ' Placed last, so for AM runs rows 25 to 28 always hold the modulation settings.
        If InitialChoice.AMexperiment Then
            Line(25) = "Amplitude modulation rate ........... = " & InitialChoice.AMRate & " Hz"
            If InitialChoice.ModulationType = "LINmod" Then
                ' Linear depth is shown as a percentage, as the fraction, and in dB as 20·log10 of
                ' the fraction, e.g. a fraction of 0.5 gives −6.02 dB.
                Line(26) = "Amplitude modulation Depth .......... = " & InitialChoice.AMDepthPercent & " %     (" & Convert.ToDouble(InitialChoice.AMDepth) & ")  or " & Math.Round(20 * Math.Log10(Convert.ToDouble(InitialChoice.AMDepth)), 2) & " dB  in log units"
            End If
            If InitialChoice.ModulationType = "dBmod" Then
                Line(26) = "Amplitude modulation Depth .......... = " & Convert.ToDouble(InitialChoice.AMDepth) & " dB"
            End If
            Line(27) = "Amplitude modulation Level Roving ... = " + InitialChoice.LevelRoving.ToString + " dB"
            Line(28) = "Amplitude modulation type ........... = " + InitialChoice.ModulationType
        End If
        ' FILE_NAME is relative, so the file lands in the subject folder; the serial-number loop
        ' above makes the name one not yet in use.
        System.IO.File.WriteAllLines((FILE_NAME), Line)

        ' Restores the root so later relative paths and the next save start from the same place.
        System.IO.Directory.SetCurrentDirectory(InitialChoice.ApplicationRootDirectory) ' back to the main directory
        ' Saving is marked successful only in multi-run mode; a single run always leaves the flag
        ' False.
        If TFS1.MultiRunExperiment = True Then
            TFS1.SuccesfulySaved = True
        Else
            TFS1.SuccesfulySaved = False
        End If
    End Sub

    ''' <summary>
    ''' Writes the percent-correct result file for non-adaptive runs, using the same date stamp and
    ''' serial-number scheme as SaveResults but always under output_data and without image names.
    ''' Sets TFS1.TFS1_Type2_nazwa, TextBox1 and TFS1.SuccesfulySaved.
    ''' </summary>
    Public Sub SaveResultsType2()
        Dim FILE_NAME As String                             ' full path to the output file to store results
        Dim dt As String
        Dim ResultFolder As System.IO.DirectoryInfo
        Dim FilesInFolder() As System.IO.FileInfo
        Dim SingleFile As System.IO.FileInfo
        Dim Month_String, Year_String As String
        ' Same fixed-row layout as in SaveResults: unassigned slots become empty lines and the
        ' file always has 34 lines.
        Dim Line(33) As String                                 '34 lines are enough to write down the most important experimental details

        System.IO.Directory.SetCurrentDirectory(InitialChoice.ApplicationRootDirectory)
        dt = System.Convert.ToString(Date.Now.Day) ' this will generate string of 1 or 2 characters
        If Len(dt) = 1 Then dt = "0" + dt
        Month_String = Convert.ToString(Date.Now.Month)
        If Len(Month_String) = 1 Then
            Month_String = "0" + Month_String
        End If
        Year_String = Convert.ToString(Date.Now.Year) 'gives e.g. 2010
        Year_String = Year_String.Chars(2) + Year_String.Chars(3) 'makes 10 from 2010 to store results on two-digit year
        ' basis in order to avoid too long directory names when storing data

        If Not (System.IO.Directory.Exists(InitialChoice.ApplicationRootDirectory + "\" + "output_data")) Then
            System.IO.Directory.CreateDirectory("output_data")
        End If
        System.IO.Directory.SetCurrentDirectory("output_data")

        If Not (System.IO.Directory.Exists(TFS1.Subject)) Then
            System.IO.Directory.CreateDirectory(TFS1.Subject)
        End If
        System.IO.Directory.SetCurrentDirectory(TFS1.Subject)
        ResultFolder = New System.IO.DirectoryInfo(System.IO.Directory.GetCurrentDirectory)
        FilesInFolder = ResultFolder.GetFiles(TFS1.Subject + "_" + dt + Month_String + Year_String + "_" + "*.out")
        For Each SingleFile In FilesInFolder
        Next
        'each time when results are saved in the same folder the serial number for a given date is one unit greater than
        'the number of all files with the same date that are in the folder, raised past any name already in use.
        Dim number As Integer = FilesInFolder.Length + 1
        ' Same numbering rule as SaveResults: count of today's files plus one, stepped past any
        ' name already present.
        While System.IO.File.Exists(TFS1.Subject + "_" + dt + Month_String + Year_String + "_" + Convert.ToString(number) + ".out")
            number = number + 1
        End While
        FILE_NAME = TFS1.Subject + "_" + dt + Month_String + Year_String + "_" + Convert.ToString(number) + ".out"
        TFS1.TFS1_Type2_nazwa = InitialChoice.ApplicationRootDirectory + "\output_data\" + TFS1.Subject + "\" + TFS1.Subject + "_" + dt + Month_String + Year_String + "_" + Convert.ToString(number) + ".out"
        TextBox1.Text = "...\TFS1\output_data\" + TFS1.Subject + "\" + TFS1.Subject + "_" + dt + Month_String + Year_String + "_" + Convert.ToString(number) + ".out"
        ' making the contents of output data file

        Line(0) = "TFS software by KLW and RTN run at " & Date.Now & ":" & Date.Now.Millisecond
        Line(1) = "Headphones give  .................... = " & InitialChoice.HeadphonesEmits & " dB SPL   for " & InitialChoice.Voltage & " V RMS"
        Line(2) = "Maximum level for a sinewave ........ = " & Math.Round(InitialChoice.MaxLevelForSine, 0) & " dB SPL"
        Line(3) = "Subject ............................. = " + TFS1.Subject
        If InitialChoice.TFS1PracticeButtonPressed Then
            Line(4) = "Fundamental frequency ............... = not used"
            ' In practice runs the tone frequency shown here is taken from the lowest-component
            ' value.
            Line(5) = "Tone frequency ...................... = " & TFS1.LowestComponentInPassband & " Hz"
            Line(6) = "Number of components within passband  = not used"
        Else
            Line(4) = "Fundamental frequency ............... = " + TFS1.FundamentalFrequency + " Hz"
            Line(5) = "Freq. of lowest component in passband = " & TFS1.LowestComponentInPassband & " Hz"
            Line(6) = "Number of components within passband  = " + Convert.ToString(TFS1.NoOfComponentsWithinPassband)
        End If
        Line(7) = "Signal level ........................ = " + TFS1.SignalLevel + " dB SPL"
        ' Duration and interval are written in seconds here, while SaveResults writes the
        ' millisecond fields.
        Line(8) = "Stimulus duration ................... = " & TFS1.sig_dur_TFS1 & " s"
        Line(9) = "Inter-stimulus interval ............. = " & TFS1.isi & " s"
        Line(10) = "Starting frequency difference.........= " + TFS1.StartingDeviation + " Hz"
        Line(11) = "Noise level/ERBn  ................... = " + TFS1.NoiseLevelPer1kERB + " dB SPL"
        Line(12) = "Test Ear ............................ = " + InitialChoice.Ear
        ' Matching here is case-sensitive and also accepts the one-letter forms "r" and "c"; an
        ' unmatched value leaves row 13 blank.
        If TFS1.ComponentPhases = "RANDOM" Or TFS1.ComponentPhases = "r" Then
            Line(13) = "Components' starting phases ......... = RANDOM"
        End If
        If TFS1.ComponentPhases = "COSINE" Or TFS1.ComponentPhases = "c" Then
            Line(13) = "Components' starting phases ......... = COSINE"
        End If
        If TFS1.ComponentPhases = "'1,3'" Then
            Line(13) = "Components' starting phases ......... = '1,3' special case"
        End If
        Line(14) = "-------------------------------------------------------"
        Line(15) = "Precent of correct responses was determined based on " + Convert.ToString(TFS1.TotalTrialNumberType2) + " trials."
        ' Percentage of correct trials, e.g. 30 correct out of 40 gives 75.
        Line(16) = "Percent of correct responses =  " + Convert.ToString(TFS1.CorrectResponcesType2 * 100 / TFS1.TotalTrialNumberType2) + " %"
        Line(17) = "#####################################################################"
        ' Rows 18 to 21 hold masking and practice notes; in the Else branch at most one flag is
        ' set, so only rows 18 and 19 are written.
        If TFS1.MaskingInOtherEar And InitialChoice.TFS1PracticeButtonPressed Then
            Line(18) = "Opposite ear was stimulated by a pink noise."
            Line(19) = "The level of the noise in ERB  centred at " + Convert.ToString(TFS1.CentreFrequency) + " Hz was " + Convert.ToString(TFS1.PinkNoiseLevelBellow) + " dB below that of the signal."
            Line(20) = "This result was gathered from TFS1 PRACTICING SESSION using single sinusoid"
            Line(21) = "Level Roving ........................ = " + InitialChoice.LevelRoving.ToString + " dB"
        Else
            If TFS1.MaskingInOtherEar Then
                Line(18) = "Opposite ear was stimulated by a pink noise."
                Line(19) = "The level of the noise in ERB  centred at " + Convert.ToString(TFS1.CentreFrequency) + " Hz was " + Convert.ToString(TFS1.PinkNoiseLevelBellow) + " dB below that of the signal."
            End If
            If InitialChoice.TFS1PracticeButtonPressed Then
                Line(18) = "This result was gathered from TFS1 PRACTICING SESSION using single sinusoid"
                Line(19) = "Level Roving ........................ = " + InitialChoice.LevelRoving.ToString + " dB"
            End If
        End If
        ' Student settings fill rows 24 to 30; rows 22 and 23 stay blank.
        If InitialChoice.Student Then
            If InitialChoice.SignalType.ToUpper = "S" Then
                Line(24) = "Signal type used .................... = Sinusoids"
            End If
            If InitialChoice.SignalType.ToUpper = "N" Then
                Line(24) = "Signal type used .................... = Bands of noise"
            End If
            If InitialChoice.SignalType.ToUpper = "F" Then
                Line(24) = "Signal type used .................... = Frequency modulated sinusoids"
            End If
            If InitialChoice.BandwidthType.ToUpper = "CON" Then
                Line(25) = "Bandwidth type ...................... = Constant"
            End If
            If InitialChoice.BandwidthType.ToUpper = "REL" Then
                Line(25) = "Bandwidth type ...................... = Relative"
            End If
            If InitialChoice.BandwidthType.ToUpper = "ERB" Then
                Line(25) = "Bandwidth type ...................... = ERB fraction"
            End If
            If InitialChoice.BandwidthType.ToUpper = "FRO" Then
                Line(25) = "Bandwidth type ...................... = Fozen noise"
            End If
            Line(26) = "Bandwidth ........................... = " + (InitialChoice.Bandwidth).ToString
            Line(27) = "Random level range .................. = " + (InitialChoice.RandomLevelRangeForNoiseBands).ToString + " dB    this applies exclusively for NOISE BANDS"
            If InitialChoice.DeviationType.ToUpper = "CON" Then
                Line(28) = "FM deviation type ................... = Constant"
            End If
            If InitialChoice.DeviationType.ToUpper = "REL" Then
                Line(28) = "FM deviation type ................... = Relative"
            End If
            Line(29) = "Frequency modulation rate ........... = " + InitialChoice.FMRate.ToString + " Hz"
            Line(30) = "Initial deviation ................... = " + InitialChoice.FMStartingDeviation.ToString + " Hz"
        End If
        ' Relative name, so the file is written in the subject folder before the directory is
        ' restored below.
        System.IO.File.WriteAllLines((FILE_NAME), Line)

        System.IO.Directory.SetCurrentDirectory(InitialChoice.ApplicationRootDirectory) ' back to the main directory
        ' As in SaveResults, the flag is True only while a multi-run series is active.
        If TFS1.MultiRunExperiment = True Then
            TFS1.SuccesfulySaved = True
        Else
            TFS1.SuccesfulySaved = False
        End If
    End Sub

    ''' <summary>
    ''' Copies TFS1's stored settings back into its input boxes, re-enables its buttons and menus
    ''' for another run, updates the runs-to-go text, then hides this form rather than closing it.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BackToTFS1Button.Click
        TFS1.FundamentalFrequencyTextBox.Text = Convert.ToString(TFS1.FundamentalFrequency)
        TFS1.SubjectTextBox.Text = Convert.ToString(TFS1.Subject)
        TFS1.FundamentalFrequencyTextBox.Text = Convert.ToString(TFS1.FundamentalFrequency)
        TFS1.CentreFrequencyTextBox.Text = Convert.ToString(TFS1.CentreFrequency)
        TFS1.SignalLevelTextBox.Text = Convert.ToString(TFS1.SignalLevel)
        TFS1.StimulusDurationTextBox.Text = Convert.ToString(TFS1.sig_dur_TFS1_MS)
        TFS1.ISITextBox.Text = Convert.ToString(TFS1.isi_MS)
        TFS1.NoiseLevelTextBox.Text = Convert.ToString(TFS1.NoiseLevelPer1kERB)
        TFS1.EarTextBox.Text = Convert.ToString(InitialChoice.Ear)
        TFS1.NoCompsWithinPassbandTextBox.Text = Convert.ToString(TFS1.NoOfComponentsWithinPassband)
        TFS1.LoadInputDataButton.Visible = True ' the Load button should be seen to allow loading data from the list of previously saved data files
        TFS1.LoadInputDataButton.Enabled = True ' and be enabled
        TFS1.SaveInputDataButton.Visible = True
        ' During a multi-run series the input settings stay locked, so saving them is disabled.
        If TFS1.MultiRunExperiment = True Then
            TFS1.SaveInputDataButton.Enabled = False
        Else
            TFS1.SaveInputDataButton.Enabled = True
        End If
        TFS1.StartMeasurementButton.Visible = True
        TFS1.StartMeasurementButton.Enabled = True
        TFS1.BreakButton.Visible = False
        TFS1.QuitButton.Visible = True
        TFS1.QuitButton.Enabled = True
        TFS1.BreakButton.Visible = True
        TFS1.BreakButton.Enabled = True
        TFS1.ABSTHToolStripMenuItem2.Enabled = True
        TFS1.MaskingToolStripMenuItem2.Enabled = True
        TFS1.SettingsToolStripMenuItem3.Enabled = True
        ResponseBox.GreenSliderOff()
        TFS1.OverTextBox.Visible = False
        TFS1.Visible = True
        TFS1.Enabled = True
        Dim RunsLeft As Integer                            ' number of measurement trials to go
        Dim LogFileName As String
        ' Runs still to go, e.g. 5 total with run number 3 gives "2 runs to go"; 0 shows "All
        ' done", disables start and load, and ends multi-run mode so later saves set
        ' SuccesfulySaved to False.
        RunsLeft = TFS1.TotalNumberOfRuns - TFS1.RunNumber
        If TFS1.MultiRunExperiment = True Then
            If RunsLeft > 1 Then
                TFS1.RunNumberTextBox.Text = RunsLeft & " runs to go" ' displaying number of runs to go
            End If
            If RunsLeft = 1 Then
                TFS1.RunNumberTextBox.Text = RunsLeft & " run to go" ' displaying number of runs to go
            End If
            If RunsLeft = 0 Then
                TFS1.RunNumberTextBox.Text = "All done"
                TFS1.StartMeasurementButton.Enabled = False
                TFS1.LoadInputDataButton.Enabled = False
                TFS1.MultiRunExperiment = False
            End If
        End If
        LogFileName = InitialChoice.TempDirectory + "\" + "numlock.exe"
        ' Hands topmost status back to the main form before this one is hidden.
        TFS1.TopMost = True ' this makes TFS1 to be always on top
        TFS1.Refresh()      ' TFS1 is refreshed
        ' Hiding keeps this instance and its text alive.
        Me.Hide()
    End Sub

    Private Sub QUITButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QUITButton.Click
        ' Ends the application's message loops, closing every open form.
        Application.Exit() 'close the application
    End Sub

    ''' <summary>
    ''' Replaces both the main form and this one with a new plot window; the main form is re-enabled
    ''' before it is hidden.
    ''' </summary>
    Private Sub PLOTButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PLOTButton.Click
        TFS1.Enabled = True
        TFS1.Hide()
        Dim NewGameForm = New TFS1Plot()
        Me.Hide()
        NewGameForm.Show()
    End Sub
End Class
