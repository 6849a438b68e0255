' Shows the outcome of a finished run and writes it to disk. On load the form branches on
' BIN_MAIN.ExperimentType: type 1 turns the stored reversal points into a geometric-mean threshold
' and spreads held in the shared RES array, saves a text report and shows the values; any other
' type saves and shows counts of correct and incorrect trials. Both save routines move the process
' current directory into a per-subject folder, pick an unused dated and numbered .out name, write
' the report, record its full path in BIN_MAIN and restore the directory to the application root.
' The plot button opens the plot form, and the back button prepares BIN_MAIN for the next run or
' practice session and hides this form.
Imports System.Windows.Forms
Imports System.IO
Public Class BIN_TFSFinalRes

    'This form displays main parameters of threshold detemination and save results
    'I think all parameters were described and commented in BIN_MAIN. 
    '
    'Values of final calculations
    '
    Public Shared RES(3) As Double
    Public TwoPi As Double = 2 * Math.PI
    ''' <summary>
    ''' Absolute path of the plot image, built in BIN_SaveResults from the subject folder and the
    ''' same base name as the .out report. It is Shared so it can be read without this form's
    ''' instance.
    ''' </summary>
    Public Shared JPEG_Name As String
    ''' <summary>
    ''' Shorter display form of the image path, starting with "...\" instead of the application
    ''' root.
    ''' </summary>
    Public Shared JPEG_Name_INFO As String
    Private Const CR = vbCrLf

    ''' <summary>
    ''' Fills the result box when the form loads. Each branch saves before it appends text, and the
    ''' saved report does not depend on what the text boxes show.
    ''' </summary>
    Private Sub TFS1FinalRes_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Keeps BIN_MAIN visible behind this form while the results are shown.
        BIN_MAIN.Visible = True

        'Taking into account types of tasks we will calculate ....... 
        If BIN_MAIN.ExperimentType = 1 Then

            ' Plotting is offered only for type 1, which is the branch that has reversal points.
            PLOTButton.Enabled = True

            ' This must run before BIN_SaveResults, because the report reads RES. The returned
            ' array is ignored, since the same values stay in the shared RES.
            FinalCalculation(BIN_MAIN.Turnpoints)

            'SAVING 
            BIN_SaveResults()

            ' ReadOnly is lifted while text is appended and set again further down, so the user
            ' never gets an editable result.
            ThresholdTextBox.ReadOnly = False
            SDEquivalentTextBox.ReadOnly = False

            'Calculating final result depending on type of task
            If InitialChoice.BINPracticingButtonPressed = True Then
                'do nothing
            ElseIf InitialChoice.LORRATOChristian = "FrequencyIsAnAdaptive" Then
                'do nothing
            Else

                ' Values are appended to the designer text. For example, RES(1) = 14.142 gives
                ' "14.1 deg.", and RES(2) keeps two decimals because it is a spread of log values.
                ThresholdTextBox.Text = ThresholdTextBox.Text + Convert.ToString(Math.Round(RES(1), 1)) + " deg."
                SDLogTextBox.Text = SDLogTextBox.Text + Convert.ToString(Math.Round(RES(2), 2))
                SDEquivalentTextBox.Text = SDEquivalentTextBox.Text + Convert.ToString(Math.Round(RES(3), 1)) + " deg."

            End If

            SDEquivalentTextBox.Visible = True
            ThresholdTextBox.Visible = True

            ThresholdTextBox.ReadOnly = True
            SDEquivalentTextBox.ReadOnly = True

            ' Refresh repaints the group box at once instead of waiting for the message loop.
            FinalResultGroupBox.Visible = True
            FinalResultGroupBox.Refresh()


        Else
            '
            'Calculations of percent of correct responses 
            '
            PLOTButton.Enabled = False

            ' These prefixes replace the designer text, so the counts appended below follow a
            ' fixed label.
            ThresholdTextBox.Text = "Correct answers = "
            SDEquivalentTextBox.Text = "Incorrect answers = "

            BIN_SaveResultsType2()

            ' With 17 correct out of 20 trials this shows "Correct answers = 17 out of  20", and
            ' the next box shows "Incorrect answers = 3 out of  20".
            ThresholdTextBox.Text = ThresholdTextBox.Text + Convert.ToString(BIN_MAIN.CorrectResponcesType2) + " out of  " + _
                                    Convert.ToString(BIN_MAIN.TotalTrialNumberType2)
            SDEquivalentTextBox.Text = SDEquivalentTextBox.Text + Convert.ToString(BIN_MAIN.TotalTrialNumberType2 - BIN_MAIN.CorrectResponcesType2) + " out of  " + _
                                    Convert.ToString(BIN_MAIN.TotalTrialNumberType2)
            SDEquivalentTextBox.Visible = True
            ThresholdTextBox.Visible = True

            FinalResultGroupBox.Visible = True
            FinalResultGroupBox.Refresh()

        End If

    End Sub

    ''' <summary>
    ''' Fills RES(1) with the geometric-mean threshold, RES(2) with the spread of the log values and
    ''' RES(3) with that spread turned back into stimulus units. The values come from
    ''' BIN_MAIN.Turnpoints at indices 3 to 8, so that array needs at least nine slots, and each
    ''' value must be positive, because Log10 of zero gives -Infinity and of a negative number gives
    ''' NaN.
    ''' </summary>
    Public Function FinalCalculation(ByVal Turnpoints() As Double) As Double()
        '
        '
        'Calculation of final result based on last six reversal points
        '
        '
        'Determining of the averaged threshold by means of the geometric mean from last six reversal points.
        'If you consider IPD as a stimulus parameter then you compute geometric mean of IPD 
        'If you consider ITD as stimulus parameter then yoy compute geometric mean of ITD 
        'And finally, if you consider frequency then you should determine the geometric mean of frequency

        RES(1) = 0
        ' The reset is required because RES is Shared and the sums below add onto whatever it
        ' already holds.
        RES(2) = 0
        RES(3) = 0

        'Avereging of turnpoints - we have 8 reversal points as assumed
        For I = 3 To 8
            ' Sums the base-10 logs of reversals 3 to 8, so the later ones count and the first two
            ' are left out.
            RES(1) = RES(1) + Math.Log10(BIN_MAIN.Turnpoints(I))
        Next I

        ' Dividing by 6 gives the mean log, and 10 raised to it is the geometric mean. For
        ' reversals 10, 20, 10, 20, 10, 20 the mean log is about 1.1505, so RES(1) is about 14.14.
        RES(1) = RES(1) / 6
        RES(1) = 10 ^ RES(1)                        'Geometric mean of the last six turnpoints

        'Standard deviation
        If InitialChoice.LORRATOChristian = "FrequencyIsAnAdaptive" Then
        Else

            ' In frequency mode this loop is skipped, so RES(2) stays 0 and the square root below
            ' yields 0.
            For I = 3 To 8

                ' Squares each log value's distance from Log10(RES(1)), which equals the mean log.
                ' In the example above each distance is about ±0.1505, giving a sum of about
                ' 0.136.
                RES(2) = RES(2) + (Math.Log10(BIN_MAIN.Turnpoints(I)) - Math.Log10(RES(1))) * _
                                  (Math.Log10(BIN_MAIN.Turnpoints(I)) - Math.Log10(RES(1)))
            Next

        End If

        'Equivalent standard deviation
        RES(2) = Math.Sqrt(RES(2) / 6)
        ' Publishes the threshold to BIN_MAIN so other forms can read it.
        BIN_MAIN.Bin_Threshold = RES(1)
        ' Half the distance between the threshold multiplied by 10^SD and divided by it. For the
        ' example, 10^0.1505 ≈ 1.414, so (20 − 10) / 2 = 5.
        RES(3) = (RES(1) * (10 ^ RES(2)) - (RES(1) / (10 ^ RES(2)))) / 2

        ' Returns the shared array itself, so the caller and RES refer to the same storage.
        Return RES

    End Function

    ''' <summary>
    ''' Writes the adaptive-run report. The folder is Adaptive_Frequency_OUT_data in frequency mode
    ''' and Output_data otherwise, with one subfolder per subject. The file name is
    ''' Subject_ddmmyy_N.out, where N is the first free number.
    ''' </summary>
    Public Sub BIN_SaveResults()
        'THE PRIMARY GOAL of THIS PROCEDURE IS WRITE ON DISK SOME INFORMATION 
        'CONCERNIG EXPERIMENT 
        'SOME OF THE INFORMATION IS THE NAME OF FILE 
        ' ( AS071101_O.OUT  ) for instance 
        'THE MAIN SUBTASK IS CHECK IF ANY OF SUCH FILE EXISTS ON 
        'DIRECTORY (FOR GIVEN DATE) : 
        '.....TFS1\OUT_DATA\AS\
        '                      is so THEN WE WRITE 
        '                      to file : AS071101_o.OUT
        '         THE NEXT FILE WILL BE AS071101_1.out
        ' ETC 
        ' LATER 
        ' WE HAVE TO WRITE SOMETHING LIKE THIS AS071101_O.JPG

        '
        'This region concerns LF data
        '
        Dim DayString As String
        Dim DiskInfo As System.IO.DirectoryInfo
        Dim ListOfFiles() As System.IO.FileInfo
        Dim TFS_FILE As System.IO.FileInfo
        Dim MonthString As String
        Dim FileName As String
        Dim TurnpointString As String
        Dim YearString As String
        ' Twenty-five report lines. Slots that are never assigned are written by WriteAllLines as
        ' blank lines.
        Dim Data(24) As String

        ' The folder names below are relative, so they are resolved against the application root
        ' set here.
        Directory.SetCurrentDirectory(InitialChoice.ApplicationRootDirectory)

        'Another object are created for collecting and saving of LF data

        DayString = Convert.ToString(Date.Now.Day)

        ' Pads to two digits, so day 5 becomes "05". The month is handled the same way below.
        If Len(DayString) = 1 Then
            DayString = "0" + DayString
        End If

        '
        'From netframework2.0/FrameworkStandardLibraryAnnotated/Libraries/System/Configuration/ConfigurationElement.Inserted 
        'CultureInfo.currentUICulture Doesn't work on sombody's computer
        '
        MonthString = Convert.ToString(Date.Now.Month)

        If Len(MonthString) = 1 Then
            MonthString = "0" + MonthString
        End If

        YearString = Convert.ToString(Date.Now.Year)
        ' Keeps the third and fourth characters of the four-digit year, so the name carries a
        ' two-digit year.
        YearString = YearString(2) + YearString(3)

        'Saving of the frequency as an adaptive parameter
        If InitialChoice.LORRATOChristian = "FrequencyIsAnAdaptive" Then

            ' The existence check uses the absolute path and the creation uses a relative one.
            ' They name the same folder only because the current directory is the root at this
            ' point.
            If Not (System.IO.Directory.Exists(InitialChoice.ApplicationRootDirectory + "\Adaptive_Frequency_OUT_data")) Then
                System.IO.Directory.CreateDirectory("Adaptive_Frequency_OUT_data")
            End If

            System.IO.Directory.SetCurrentDirectory("Adaptive_Frequency_OUT_data")
        Else

            If Not (System.IO.Directory.Exists(InitialChoice.ApplicationRootDirectory + "\Output_data")) Then
                System.IO.Directory.CreateDirectory("Output_data")
            End If

            System.IO.Directory.SetCurrentDirectory("Output_data")

        End If
        'I tell you in FiniteStateEngine
        If Not (System.IO.Directory.Exists(BIN_MAIN.Subject)) Then
            ' A missing subject folder is created, so the first run for a new subject also saves.
            System.IO.Directory.CreateDirectory(BIN_MAIN.Subject)
        End If

        ' From here on, relative file names land in the subject folder. This directory change
        ' affects the whole process until it is reset at the end.
        System.IO.Directory.SetCurrentDirectory(BIN_MAIN.Subject)

        DiskInfo = New System.IO.DirectoryInfo(System.IO.Directory.GetCurrentDirectory())
        ' The new file number is one more than the count of files already saved for this subject
        ' on this date. If subject_ddmmyy_1.out and subject_ddmmyy_2.out exist, the new file is
        ' subject_ddmmyy_3.out, or the next number whose file does not exist.
        ListOfFiles = DiskInfo.GetFiles(BIN_MAIN.Subject + "_" + DayString + MonthString + YearString + "_*.out")

        For Each TFS_FILE In ListOfFiles

        Next TFS_FILE

        '
        ' The number of files with the same date
        ' gives the number of the new file, raised past any name already in use
        '

        Dim number As Integer = ListOfFiles.Length + 1
        ' The check is relative and therefore looks inside the subject folder. It skips numbers
        ' that are already taken when the count of matching files is lower than the highest number
        ' used.
        While System.IO.File.Exists(BIN_MAIN.Subject + "_" + DayString + MonthString + YearString + "_" + Convert.ToString(number) + Convert.ToString(".out"))
            number = number + 1
        End While
        FileName = BIN_MAIN.Subject + "_" + DayString + MonthString + YearString + "_" + Convert.ToString(number) + Convert.ToString(".out")

        ' Built from the current directory, which is the subject folder, so the image sits beside
        ' the report.
        JPEG_Name = Convert.ToString(System.IO.Directory.GetCurrentDirectory()) + "\" + BIN_MAIN.Subject + "_" + DayString + MonthString + YearString + "_" + Convert.ToString(number) + Convert.ToString(".jpg")

        ' The display path and BIN_Nazwa are built as strings rather than read back from the
        ' current directory.
        If InitialChoice.LORRATOChristian = "FrequencyAsAnAdaptive" Then

            JPEG_Name_INFO = "...\Adaptive_Frequency_OUT_data\" + BIN_MAIN.Subject + "_" + DayString + MonthString + YearString + "_" + Convert.ToString(number) + Convert.ToString(".jpg")
            ' ReadOnly is lifted only while the path is written into the box.
            TextBox1.ReadOnly = False
            TextBox1.Text = "...\Adaptive_Frequency_OUT_data\" + BIN_MAIN.Subject + "\" + BIN_MAIN.Subject + "_" + DayString + MonthString + YearString + "_" + Convert.ToString(number) + Convert.ToString(".out")
            BIN_MAIN.BIN_Nazwa = InitialChoice.ApplicationRootDirectory + "\TFS1\Adaptive_Frequency_OUT_data\" + BIN_MAIN.Subject + "\" + BIN_MAIN.Subject + "_" + DayString + MonthString + YearString + "_" + Convert.ToString(number) + Convert.ToString(".out")
            TextBox1.ReadOnly = True
        Else
            JPEG_Name_INFO = "...\Output_data\" + BIN_MAIN.Subject + "_" + DayString + MonthString + YearString + "_" + Convert.ToString(number) + Convert.ToString(".jpg")
            TextBox1.ReadOnly = False
            TextBox1.Text = "...\Output_data\" + BIN_MAIN.Subject + "\" + BIN_MAIN.Subject + "_" + DayString + MonthString + YearString + "_" + Convert.ToString(number) + Convert.ToString(".out")
            ' BIN_Nazwa receives the absolute path of the report being written, for use by other
            ' forms.
            BIN_MAIN.BIN_Nazwa = InitialChoice.ApplicationRootDirectory + "\Output_data\" + BIN_MAIN.Subject + "\" + BIN_MAIN.Subject + "_" + DayString + MonthString + YearString + "_" + Convert.ToString(number) + Convert.ToString(".out")
            TextBox1.ReadOnly = True
        End If

        If InitialChoice.LORRATOChristian = "FrequencyIsAnAdaptive" Then
            ' The header adds the millisecond after the normal date-time text, so reports saved
            ' within the same second can be told apart.
            Data(0) = "TFSLF (Frequency as an ADPTIVE parameter!!!!) run at " + CStr(Date.Now) + ":" + Convert.ToString(Date.Now.Millisecond)
        Else
            Data(0) = "TFSLF software by J. Doe and R. Roe run at " + CStr(Date.Now) + ":" + Convert.ToString(Date.Now.Millisecond)
        End If

        ' My.Forms.InitialChoice is the project's default instance of that form, the same object
        ' the other InitialChoice references here reach.
        Data(1) = "Headphones give ..................... = " + CStr(My.Forms.InitialChoice.HeadphonesEmits) + " dB SPL for " + CStr(My.Forms.InitialChoice.Voltage) + " V RMS"
        Data(2) = "Maximum level for a sinewave ........ = " + CStr(Math.Round(InitialChoice.MaxLevelForSine)) + " dB SPL"
        Data(3) = "Subject ............................. = " + BIN_MAIN.Subject

        If InitialChoice.LORRATOChristian = "FrequencyIsAnAdaptive" Then
            Data(4) = "Initial tone frequency .............. = " + CStr(BIN_MAIN.ToneFrequency) + " Hz"
        Else
            Data(4) = "Tone frequency ...................... = " + CStr(BIN_MAIN.ToneFrequency) + " Hz"
        End If

        Data(5) = "Signal level in left ear ............ = " + CStr(BIN_MAIN.SignalLevelInLeftEar) + " dB SPL"
        Data(6) = "Signal level in right ear ........... = " + CStr(BIN_MAIN.SignalLevelInRightEar) + " dB SPL"
        Data(7) = "Stimulus duration ................... = " + CStr(BIN_MAIN.sig_dur_TFS_LF_MS) + " ms"
        Data(8) = "Inter-stimulus interval ............. = " + CStr(BIN_MAIN.isi_MS) + " ms"

        ' Practice sessions report the starting value as a level difference in dB, and real runs
        ' report it as a phase shift in degrees.
        If InitialChoice.BINPracticingButtonPressed = True Then
            Data(9) = "Starting level difference ........... = " + CStr(BIN_MAIN.StartingPhaseShift) + " dB"
        Else
            Data(9) = "Starting phase shift ................ = " + CStr(BIN_MAIN.StartingPhaseShift) + " deg"
        End If

        Data(10) = "-------------------------------------------------------"
        Data(11) = "Eight reversals were determined:"

        For I = 1 To 2
            For J = 1 To 4

                ' The index J + 4(I − 1) walks reversals 1 to 4 into Data(12) and 5 to 8 into
                ' Data(13); for example, I = 2 and J = 3 gives reversal 7.
                TurnpointString = Convert.ToString(Math.Round(BIN_MAIN.Turnpoints((J + (4 * (I - 1)))), 1))

                ' The line starts as Nothing, which VB concatenation treats as empty. Each value
                ' is right-aligned in 16 characters and followed by five spaces.
                Data(11 + I) = Data(11 + I) + String.Format("{0,16}", TurnpointString) + "     "
            Next J
        Next I

        Data(14) = "-------------------------------------------------------"

        If InitialChoice.BINPracticingButtonPressed = True Then
            Data(15) = "Threshold (geometric mean of shift at last six reversals) =  " + Convert.ToString(Math.Round(RES(1), 1)) + " dB"
        Else
            Data(15) = "Threshold (geometric mean of IPD at last six reversals) = " + Convert.ToString(Math.Round(RES(1), 1)) + " degrees"
        End If

        ' Frequency mode overwrites the Data(15) line set just above and leaves Data(17) empty.
        If InitialChoice.LORRATOChristian = "FrequencyIsAnAdaptive" Then

            Data(15) = "Threshold (geometric mean of shift at last six reversals) = " + Convert.ToString(Math.Round(RES(1), 1)) + " Hz"
            Data(16) = "Standard deviation = " + Convert.ToString(Math.Round(RES(2), 1)) + " Hz"       'standard deviation of log values
        Else

            Data(16) = "Standard deviation of log values at last six reversals = " + Convert.ToString(Math.Round(RES(2), 2))
            Data(17) = "Equivalent standard deviation in degrees  = " + CStr(Math.Round(RES(3), 1)) + " degrees"
        End If

        Data(18) = "#######################################################"

        If InitialChoice.BINPracticingButtonPressed = True Then
            Data(19) = "This result was gathered from TFS_LF PRACTICING SESSION using interaural level discrimination task"
        End If

        ' The relative name writes into the subject folder. The name was chosen so that no such
        ' file exists yet.
        System.IO.File.WriteAllLines(FileName, Data)

        ' Puts the process back at the application root so the directory changes above do not
        ' persist after the save.
        Directory.SetCurrentDirectory(InitialChoice.ApplicationRootDirectory)

        ' SuccesfulySaved takes the value of MultiRunExperiment rather than the outcome of the
        ' write.
        If BIN_MAIN.MultiRunExperiment = True Then
            BIN_MAIN.SuccesfulySaved = True
        Else
            BIN_MAIN.SuccesfulySaved = False

        End If

        'End of REGION concerning LF data
        If InitialChoice.Cheet Then
            ' When Cheet is set, the back button is clicked in code, so the form returns to
            ' BIN_MAIN and hides itself even during its own Load.
            BackToTFS1Button.PerformClick()
        End If

        'EndOfRegion_SaveFiles
    End Sub

    ''' <summary>
    ''' Writes the percent-correct report. It uses the same date and numbering rules as
    ''' BIN_SaveResults, but always under OUT_LF_data and the subject's folder.
    ''' </summary>
    Public Sub BIN_SaveResultsType2()
        '
        'This region concerns percent of correct responses 
        '
        Dim DayString As String
        Dim DiskInfo As System.IO.DirectoryInfo
        '
        ' file list 
        '
        Dim ListOfFiles() As System.IO.FileInfo
        Dim TFS_FILE As System.IO.FileInfo
        Dim MonthString As String
        Dim FileName As String
        Dim YearString As String
        ' Thirty-one slots, of which at most fifteen are filled; the rest are written as blank
        ' lines.
        Dim Data(30) As String

        Directory.SetCurrentDirectory(InitialChoice.ApplicationRootDirectory)

        DayString = Convert.ToString(Date.Now.Day)

        If Len(DayString) = 1 Then
            DayString = "0" + DayString
        End If

        MonthString = Convert.ToString(Date.Now.Month)

        If Len(MonthString) = 1 Then
            MonthString = "0" + MonthString
        End If

        YearString = Convert.ToString(Date.Now.Year)
        YearString = YearString(2) + YearString(3)

        ' As in BIN_SaveResults, the check is absolute and the creation relative, both depending
        ' on the current directory being the root.
        If Not (System.IO.Directory.Exists(InitialChoice.ApplicationRootDirectory + "\OUT_LF_data")) Then
            System.IO.Directory.CreateDirectory("OUT_LF_data")
        End If


        System.IO.Directory.SetCurrentDirectory("OUT_LF_data")

        'I tell you in FiniteStateEngine_Type2
        If Not (System.IO.Directory.Exists(BIN_MAIN.Subject)) Then
            System.IO.Directory.CreateDirectory(BIN_MAIN.Subject)
        End If

        System.IO.Directory.SetCurrentDirectory(BIN_MAIN.Subject)

        DiskInfo = New System.IO.DirectoryInfo(System.IO.Directory.GetCurrentDirectory())
        ListOfFiles = DiskInfo.GetFiles(BIN_MAIN.Subject + "_" + DayString + MonthString + YearString + "_*.out")

        For Each TFS_FILE In ListOfFiles

        Next TFS_FILE

        '
        ' The number of files with the same date
        ' gives the number of the new file, raised past any name already in use
        '

        Dim number As Integer = ListOfFiles.Length + 1
        ' Searches for the first unused number, starting one past the count of reports from the
        ' same day.
        While System.IO.File.Exists(BIN_MAIN.Subject + "_" + DayString + MonthString + YearString + "_" + Convert.ToString(number) + Convert.ToString(".out"))
            number = number + 1
        End While
        FileName = BIN_MAIN.Subject + "_" + DayString + MonthString + YearString + "_" + Convert.ToString(number) + Convert.ToString(".out")

        ' Setting Text in code works even though the box is read-only, so no toggle is needed
        ' here.
        TextBox1.Text = "...\OUT_LF_data\" + BIN_MAIN.Subject + "\" + BIN_MAIN.Subject + "_" + DayString + MonthString + YearString + "_" + Convert.ToString(number) + Convert.ToString(".out")
        ' BIN_Nazwa_Type2 receives the absolute report path for other forms.
        BIN_MAIN.BIN_Nazwa_Type2 = InitialChoice.ApplicationRootDirectory + "\OUT_LF_data\" + BIN_MAIN.Subject + "\" + BIN_MAIN.Subject + "_" + DayString + MonthString + YearString + "_" + Convert.ToString(number) + Convert.ToString(".out")

        Data(0) = "TFSLF software J. Doe and R. Roe run at " + CStr(Date.Now) + ":" + Convert.ToString(Date.Now.Millisecond)
        Data(1) = "Headphones give ..................... = " + CStr(My.Forms.InitialChoice.HeadphonesEmits) + " dB SPL" + "   for " + CStr(My.Forms.InitialChoice.Voltage) + " V RMS"
        Data(2) = "Maximum level for a sinewave ........ = " + CStr(Math.Round(InitialChoice.MaxLevelForSine)) + " dB SPL"
        Data(3) = "Subject ............................. = " + BIN_MAIN.Subject
        Data(4) = "Tone frequency ...................... = " + CStr(BIN_MAIN.ToneFrequency) + " Hz"
        Data(5) = "Signal level in left ear ............ = " + CStr(BIN_MAIN.SignalLevelInLeftEar) + " dB SPL"
        Data(6) = "Signal level in right ear ........... = " + CStr(BIN_MAIN.SignalLevelInRightEar) + " dB SPL"
        Data(7) = "Stimulus duration ................... = " + CStr(BIN_MAIN.sig_dur_TFS_LF_MS) + " ms"
        Data(8) = "Inter-stimulus interval ............. = " + CStr(BIN_MAIN.isi_MS) + " ms"

        If InitialChoice.BINPracticingButtonPressed = True Then
            Data(9) = "Starting level difference ........... = " + CStr(BIN_MAIN.StartingPhaseShift) + " dB"
        Else
            Data(9) = "Starting phase shift ................ = " + CStr(BIN_MAIN.StartingPhaseShift) + " deg"
        End If

        Data(10) = "-------------------------------------------------------"
        Data(11) = "Precent of correct responses was determined based on " + Convert.ToString(BIN_MAIN.TotalTrialNumberType2) + " trials."
        ' VB's "/" yields a Double, so 17 of 20 gives 85 while 2 of 3 gives 66.666… without
        ' rounding.
        Data(12) = "Percent of correct responses =  " + Convert.ToString(((BIN_MAIN.CorrectResponcesType2 * 100) / BIN_MAIN.TotalTrialNumberType2)) + " %"
        Data(13) = "#####################################################################"

        If InitialChoice.BINPracticingButtonPressed = True Then
            Data(14) = "This result was gathered from TFS_LF PRACTICING SESSION using interaural level discrimination task"
        End If

        ' Written into the subject folder, which is the current directory at this point.
        System.IO.File.WriteAllLines(FileName, Data)

        Directory.SetCurrentDirectory(InitialChoice.ApplicationRootDirectory)

        ' The flag mirrors MultiRunExperiment, the same rule as in BIN_SaveResults.
        If BIN_MAIN.MultiRunExperiment = True Then
            BIN_MAIN.SuccesfulySaved = True
        Else
            BIN_MAIN.SuccesfulySaved = False

        End If

        'End of REGION concernig percent of correct responses  
        If InitialChoice.Cheet = True Then
            ' Same automatic return to BIN_MAIN as in BIN_SaveResults.
            BackToTFS1Button.PerformClick()
        End If

    End Sub

    Private Sub QUITButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QUITButton.Click

        ' Closes every open form and ends the application's message loop.
        Application.Exit()

    End Sub

    Private Sub PLOTButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PLOTButton.Click

        ' BIN_MAIN is re-enabled before it is hidden, so it responds when it is shown again later.
        BIN_MAIN.Enabled = True

        BIN_MAIN.Hide()

        ' A new plot form is made on each click, so it reads the current results each time it
        ' opens.
        Dim plot As New BIN_TFSPlot

        ' This form is hidden rather than closed, so its instance and the shared values stay
        ' available.
        Me.Hide()
        plot.Show()

    End Sub

    Private Sub BackToTFS1Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BackToTFS1Button.Click

        ' Runs numlock.exe from the temporary directory with the argument "off". The Using block
        ' disposes only the Process handle and does not wait for the program to exit.
        Dim miFun As String = InitialChoice.TempDirectory + "\numlock.exe"
        Using numlock_proc As System.Diagnostics.Process = System.Diagnostics.Process.Start(miFun, "off")
        End Using

        ' Practice mode sends the user back to BIN_MAIN's practice setup instead of the normal
        ' start screen.
        If InitialChoice.BINPracticingButtonPressed = True Then

            BIN_ResponseBox.GreenSliderOff()

            BIN_MAIN.Show()
            BIN_MAIN.Visible = True
            BIN_MAIN.Enabled = True
            BIN_MAIN.TopMost = True

            BIN_MAIN.BINPracticeMode()

            BIN_MAIN.Refresh()

        Else

            ' Refills BIN_MAIN's input boxes from the stored run values, so they show the settings
            ' of the run just finished.
            BIN_MAIN.ToneFrequencyTextBox.Text = Convert.ToString(BIN_MAIN.ToneFrequency)
            BIN_MAIN.SubjectTextBox.Text = Convert.ToString(BIN_MAIN.Subject)
            BIN_MAIN.SignalLevelInLeftEarTextBox.Text = Convert.ToString(BIN_MAIN.SignalLevelInLeftEar)
            BIN_MAIN.SignalLevelInRightEarTextBox.Text = Convert.ToString(BIN_MAIN.SignalLevelInRightEar)
            BIN_MAIN.StimulusDurationTextBox.Text = Convert.ToString(BIN_MAIN.sig_dur_TFS_LF_MS)
            BIN_MAIN.ISITextBox.Text = Convert.ToString(BIN_MAIN.isi_MS)

            BIN_MAIN.LoadINputDataButton.Visible = True
            BIN_MAIN.LoadINputDataButton.Enabled = True
            BIN_MAIN.SaveInputDataButton.Visible = True

            ' During a multi-run series the input settings cannot be saved from BIN_MAIN.
            If BIN_MAIN.MultiRunExperiment = True Then
                BIN_MAIN.SaveInputDataButton.Enabled = False
            Else
                BIN_MAIN.SaveInputDataButton.Enabled = True
            End If

            BIN_MAIN.StartButton.Visible = True
            BIN_MAIN.StartButton.Enabled = True
            BIN_MAIN.Button1.Visible = True
            BIN_MAIN.Button1.Enabled = True

            BIN_ResponseBox.GreenSliderOff()

            BIN_MAIN.OverTextBox.Visible = False

            BIN_MAIN.Visible = True
            BIN_MAIN.Enabled = True
            BIN_MAIN.TopMost = True

            BIN_MAIN.Refresh()

            Dim Pozostalo As Integer
            ' Runs still to do in the series. For example, 5 runs in total with run number 3 gives
            ' 2, shown as "2 runs to go".
            Pozostalo = BIN_MAIN.TotalNumberOfRuns - BIN_MAIN.RunNumber

            If BIN_MAIN.MultiRunExperiment = True Then

                If Pozostalo > 1 Then
                    BIN_MAIN.RunNumberTextBox.Text = CStr(Pozostalo) + " runs to go"
                End If

                If Pozostalo = 1 Then
                    BIN_MAIN.RunNumberTextBox.Text = CStr(Pozostalo) + " run to go"
                End If

                ' Zero ends the series: starting and loading are blocked and MultiRunExperiment is
                ' cleared. A negative count leaves the text unchanged.
                If Pozostalo = 0 Then
                    BIN_MAIN.RunNumberTextBox.Text = "All done"
                    BIN_MAIN.StartButton.Enabled = False
                    BIN_MAIN.LoadINputDataButton.Enabled = False
                    BIN_MAIN.MultiRunExperiment = False
                End If

            End If

            BIN_MAIN.Refresh()

        End If

        ' Hidden rather than closed, so the form can be shown again without being rebuilt.
        Me.Hide()

    End Sub

End Class
