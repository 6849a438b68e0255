' Shows the final threshold of an interaural level (dB) or time (ms) difference run, saves a text
' report of the run, and then leads either to a plot form or back to BIN_MAIN for another run.
' Loading the form fills read-only boxes from BIN_MAIN.RES and then calls BIN_SaveResults, so each
' new instance writes one report. BIN_SaveResults moves the process current directory down a
' folder tree, picks a free numbered file name, records the matching JPEG path in shared fields,
' and writes the report. The InitialChoiceIA.PomiarILD and PomiarITD flags pick the branch
' throughout, and every measured value is read from shared members of BIN_MAIN.
Imports System.IO

Imports System.Media


Public Class BIN_FinalRes

    Const CR As String = Chr(13) + Chr(10)
    Public TwoPi As Double = 2 * Math.PI
    ''' <summary>
    ''' Full path of the image that goes with the report, built from the same date stamp and index
    ''' as the .out file. It is shared so other code can read it without an instance of this form;
    ''' JPEG_Name_INFO holds a shorter display form of the same name.
    ''' </summary>
    Public Shared JPEG_Name As String
    Public Shared JPEG_Name_INFO As String


    ''' <summary>
    ''' Fills the result boxes from BIN_MAIN.RES, where index 1 is the threshold, 2 is the SD of the
    ''' log values and 3 is the equivalent SD in the measured unit; index 0 is not read. The ILD
    ''' block labels values in dB and the ITD block labels them in ms, each rounded to 2 places, so
    ''' 3.14159 shows as 3.14.
    ''' </summary>
    Private Sub FinalRes_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        BIN_MAIN.Visible = True

        If InitialChoiceIA.PomiarILD = True Then
            FinalResultTextBox.Text = "ILD Final result"
            FinalResultTextBox.ReadOnly = True
            FinalResultGroupBox.Select()
            ThresholdTextBox.Text = "Threshold (geo. mean) = " + Convert.ToString(System.Math.Round(BIN_MAIN.RES(1), 2)) + " dB"
            ThresholdTextBox.ReadOnly = True
            SDTextBox.Text = "Equivalent value of SD = " + Convert.ToString(System.Math.Round(BIN_MAIN.RES(3), 2)) + " dB"
            SDTextBox.ReadOnly = True
            SDLogsTextBox.Text = "SD of log values = " + Convert.ToString(System.Math.Round(BIN_MAIN.RES(2), 2))
        End If

        If InitialChoiceIA.PomiarITD = True Then
            FinalResultTextBox.Text = "ITD Final result"
            FinalResultTextBox.ReadOnly = True
            FinalResultGroupBox.Select()
            ThresholdTextBox.Text = "Threshold (geo. mean) = " + Convert.ToString(System.Math.Round(BIN_MAIN.RES(1), 2)) + " ms"
            ThresholdTextBox.ReadOnly = True
            SDTextBox.Text = "Equivalent value of SD = " + Convert.ToString(System.Math.Round(BIN_MAIN.RES(3), 2)) + " ms"
            SDTextBox.ReadOnly = True
            SDLogsTextBox.Text = "SD of log values = " + Convert.ToString(System.Math.Round(BIN_MAIN.RES(2), 2))
        End If

        If InitialChoiceIA.PomiarILD = True Then BackButton.Text = "Back to ILD"
        If InitialChoiceIA.PomiarITD = True Then BackButton.Text = "Back to ITD"

        ThresholdTextBox.Visible = True
        FinalResultGroupBox.Visible = True
        FinalResultGroupBox.Refresh()

        ' Keeps this form above BIN_MAIN, which was made visible at the start of this handler.
        TopMost = True

        ' The report is written as part of loading, so it is saved with no user action once the
        ' results are on screen.
        BIN_SaveResults()

    End Sub
    ''' <summary>
    ''' Builds a 25-entry report and writes it as Subject_DDMMYY_N.out into Output_data, then
    ''' ITD_data or ILD_data, then a folder named after the subject, creating any folder that is
    ''' missing. The current directory is changed for the whole process on the way down, so the
    ''' relative names below depend on this order. It is set back to the application root only after
    ''' the write.
    ''' </summary>
    Sub BIN_SaveResults()

        Dim m As Integer
        Dim r As Integer

        Dim DT As String
        Dim result(24) As String

        Dim month As String
        Dim year As String

        Dim DecimalPlaces As Integer

        Dim di As DirectoryInfo
        Dim fia() As FileInfo

        Directory.SetCurrentDirectory(InitialChoiceIA.ApplicationRootDirectory)
        ' Day and month are padded to two digits, so day 7 becomes "07". The year keeps only its
        ' third and fourth characters, which gives a six-character date stamp.
        DT = Convert.ToString(DateTime.Now.Day)
        If DT.Length = 1 Then DT = "0" + DT
        month = Convert.ToString(DateTime.Now.Month)
        If month.Length = 1 Then month = "0" + month
        year = Convert.ToString(DateTime.Now.Year)
        year = year(2) + year(3)
        If Directory.Exists("Output_data") = False Then Directory.CreateDirectory("Output_data")
        Directory.SetCurrentDirectory("Output_data")
        If InitialChoiceIA.PomiarITD = True Then
            If Directory.Exists("ITD_data") = False Then Directory.CreateDirectory("ITD_data")
            Directory.SetCurrentDirectory("ITD_data")
        End If
        If InitialChoiceIA.PomiarILD = True Then
            If Directory.Exists("ILD_data") = False Then Directory.CreateDirectory("ILD_data")
            Directory.SetCurrentDirectory("ILD_data")
        End If
        If Directory.Exists(Convert.ToString(BIN_MAIN.Subject)) = False Then Directory.CreateDirectory(Convert.ToString(BIN_MAIN.Subject))
        Directory.SetCurrentDirectory(Convert.ToString(BIN_MAIN.Subject))

        Dim NUM_OF_RESULT_FILES As Integer
        di = New DirectoryInfo(Directory.GetCurrentDirectory)
        ' Counts today's reports for this subject in this folder; the new report takes the next
        ' index, so with _1.out and _2.out present the new file is _3.out; an index already in use
        ' is passed over, so no earlier report is replaced.
        fia = di.GetFiles(Convert.ToString(BIN_MAIN.Subject + "_" + DT + month + year + "_*.out"))
        NUM_OF_RESULT_FILES = fia.Length
        While File.Exists(BIN_MAIN.Subject + "_" + DT + month + year + "_" + Convert.ToString(NUM_OF_RESULT_FILES + 1) + ".out")
            NUM_OF_RESULT_FILES = NUM_OF_RESULT_FILES + 1
        End While
        ' The image name reuses the index chosen for the report, so the .jpg and .out of one run
        ' share a stem.
        JPEG_Name = Convert.ToString(Directory.GetCurrentDirectory) + "\" + Convert.ToString(BIN_MAIN.Subject) + "_" + DT + month + year + "_" + Convert.ToString(NUM_OF_RESULT_FILES + 1) + ".jpg"
        JPEG_Name_INFO = "...\BIN_MAIN\output_data\" + Convert.ToString(BIN_MAIN.Subject) + "_" + DT + month + year + "_" + Convert.ToString(NUM_OF_RESULT_FILES + 1) + ".jpg"

        Dim OUTPUT_FILENAME As String = BIN_MAIN.Subject + "_" + DT + month + year + "_" + Convert.ToString(NUM_OF_RESULT_FILES + 1) + ".out"
        TextBox1.Text = OUTPUT_FILENAME
        TextBox1.ReadOnly = True

        Dim nom As String
        Dim name As String
        If InitialChoiceIA.PomiarITD = True Then
            nom = "ITD threshold"
        Else
            nom = "ILD threshold"
        End If
        If InitialChoiceIA.PomiarITD = True Then
            name = "ITD"
        Else
            name = "ILD"
        End If


        ' Entries 0 to 13 describe the setup. Entry 5 stays unset when SignalTypeIA is not SINE,
        ' BN or NB, and entry 11 is set only for the flag that is on.
        result(0) = name & " software run at " & CStr(DateTime.Now) & ":" & CStr(DateTime.Now.Millisecond) & " to measure " & nom & ","
        result(1) = "using " & BIN_MAIN.Method & " procedure and " & BIN_MAIN.Procedure & " decision rule."
        result(2) = "Headphones give ..................... = " & InitialChoiceIA.HeadphonesEmits & " dB SPL for " & InitialChoiceIA.Voltage & " V RMS"
        result(3) = "Maximum level for a sinewave ........ = " & CStr(System.Math.Round(InitialChoiceIA.MaxLevelForSine)) & " dB SPL"
        result(4) = "Subject ............................. = " & BIN_MAIN.Subject
        If InitialChoiceIA.SignalTypeIA = "SINE" Then result(5) = "Signal type: SINUSOID ............... = " & BIN_MAIN.ToneFrequency & " Hz"
        If InitialChoiceIA.SignalTypeIA = "BN" Then result(5) = "Signal type: BROADBAND NOISE ........ "
        If InitialChoiceIA.SignalTypeIA = "NB" Then result(5) = "Signal type: BAND OF NOISE ....CF/BW..  " & BIN_MAIN.ToneFrequency & " / " & BIN_MAIN.BandwidthIA & " Hz"
        result(6) = "Mean level across ears .............. = " & BIN_MAIN.SignalLevelInLeftEar & " dB SPL"
        result(7) = "Stimulus duration ................... = " & BIN_MAIN.sig_dur_TFS_LF_MS & " ms"
        result(8) = "Inter-stimulus interval ............. = " & BIN_MAIN.isi_MS & " ms"
        result(9) = "Inter-tone interval = ............... = " & BIN_MAIN.Inner_isi_MS & " ms"

        result(10) = "Rise/decay ramps .................... = " & BIN_MAIN.RiseDecayTime & " ms"
        If InitialChoiceIA.PomiarILD = True Then result(11) = "Starting ILD ........................ = " & BIN_MAIN.StartingPhaseShift & " dB"
        If InitialChoiceIA.PomiarITD = True Then result(11) = "Starting ITD ........................ = " & BIN_MAIN.StartingPhaseShift & " ms"
        result(12) = "-------------------------------------------------------"
        result(13) = "The following turnpoints were determined:    "

        ' Turnpoints are rounded to 4 places for ITD and 2 for ILD. They are read from Turnpoints
        ' starting at index 1, four per row.
        If InitialChoiceIA.PomiarITD = True Then DecimalPlaces = 4
        If InitialChoiceIA.PomiarILD = True Then DecimalPlaces = 2
        ' Only runs of 8, 10 or 12 turnpoints are laid out. m is the number of last turnpoints
        ' named in the summary, and r moves the summary down one entry when there is a third
        ' turnpoint row. With 8, there are two rows, m = 6 and the summary is at entries 16 to 19.
        ' With 10 or 12, there are three rows, m = 8 and the summary is at entries 17 to 20. Any
        ' other count leaves m and r at 0 and adds no turnpoint rows.
        If BIN_MAIN.TotalNumberOfTurnpoints = 8 Then
            result(14) = CStr(System.Math.Round(BIN_MAIN.Turnpoints(1), DecimalPlaces)) & "          " & CStr(System.Math.Round(BIN_MAIN.Turnpoints(2), DecimalPlaces)) & "          " & CStr(System.Math.Round(BIN_MAIN.Turnpoints(3), DecimalPlaces)) & "          " & CStr(System.Math.Round(BIN_MAIN.Turnpoints(4), DecimalPlaces))
            result(15) = CStr(System.Math.Round(BIN_MAIN.Turnpoints(5), DecimalPlaces)) & "          " & CStr(System.Math.Round(BIN_MAIN.Turnpoints(6), DecimalPlaces)) & "          " & CStr(System.Math.Round(BIN_MAIN.Turnpoints(7), DecimalPlaces)) & "          " & CStr(System.Math.Round(BIN_MAIN.Turnpoints(8), DecimalPlaces))
            m = 6
            r = 0
        End If
        If BIN_MAIN.TotalNumberOfTurnpoints = 10 Then
            result(14) = CStr(System.Math.Round(BIN_MAIN.Turnpoints(1), DecimalPlaces)) & "          " & CStr(System.Math.Round(BIN_MAIN.Turnpoints(2), DecimalPlaces)) & "          " & CStr(System.Math.Round(BIN_MAIN.Turnpoints(3), DecimalPlaces)) & "          " & CStr(System.Math.Round(BIN_MAIN.Turnpoints(4), DecimalPlaces))
            result(15) = CStr(System.Math.Round(BIN_MAIN.Turnpoints(5), DecimalPlaces)) & "          " & CStr(System.Math.Round(BIN_MAIN.Turnpoints(6), DecimalPlaces)) & "          " & CStr(System.Math.Round(BIN_MAIN.Turnpoints(7), DecimalPlaces)) & "          " & CStr(System.Math.Round(BIN_MAIN.Turnpoints(8), DecimalPlaces))
            result(16) = CStr(System.Math.Round(BIN_MAIN.Turnpoints(9), DecimalPlaces)) & "          " & CStr(System.Math.Round(BIN_MAIN.Turnpoints(10), DecimalPlaces))
            m = 8
            r = 1
        End If
        If BIN_MAIN.TotalNumberOfTurnpoints = 12 Then
            result(14) = CStr(System.Math.Round(BIN_MAIN.Turnpoints(1), DecimalPlaces)) & "          " & CStr(System.Math.Round(BIN_MAIN.Turnpoints(2), DecimalPlaces)) & "          " & CStr(System.Math.Round(BIN_MAIN.Turnpoints(3), DecimalPlaces)) & "          " & CStr(System.Math.Round(BIN_MAIN.Turnpoints(4), DecimalPlaces))
            result(15) = CStr(System.Math.Round(BIN_MAIN.Turnpoints(5), DecimalPlaces)) & "          " & CStr(System.Math.Round(BIN_MAIN.Turnpoints(6), DecimalPlaces)) & "          " & CStr(System.Math.Round(BIN_MAIN.Turnpoints(7), DecimalPlaces)) & "          " & CStr(System.Math.Round(BIN_MAIN.Turnpoints(8), DecimalPlaces))
            result(16) = CStr(System.Math.Round(BIN_MAIN.Turnpoints(9), DecimalPlaces)) & "          " & CStr(System.Math.Round(BIN_MAIN.Turnpoints(10), DecimalPlaces)) & "          " & CStr(System.Math.Round(BIN_MAIN.Turnpoints(11), DecimalPlaces)) & "          " & CStr(System.Math.Round(BIN_MAIN.Turnpoints(12), DecimalPlaces))
            m = 8
            r = 1
        End If
        ' Summary values are rounded to 2 places whatever precision was used for the turnpoints.
        DecimalPlaces = 2
        If InitialChoiceIA.PomiarILD = True Then

            result(16 + r) = "Threshold (geometric mean of ILD at last " & Convert.ToString(m.ToString & " turnpoints) = ") & Convert.ToString(System.Math.Round(BIN_MAIN.RES(1), DecimalPlaces)) & " dB"
            result(17 + r) = "SD of log values (at last " & Convert.ToString((m.ToString & " turnpoints) = ") & Convert.ToString(System.Math.Round(BIN_MAIN.RES(2), DecimalPlaces)))
            result(18 + r) = "Equivalent value of SD = " & Convert.ToString(System.Math.Round(BIN_MAIN.RES(3), DecimalPlaces)) & " dB."
            result(19 + r) = "#######################################################"
        End If
        If InitialChoiceIA.PomiarITD = True Then
            result(16 + r) = "Threshold (geometric mean of ITD at last " & Convert.ToString(m.ToString & " turnpoints) =  ") & Convert.ToString(System.Math.Round(BIN_MAIN.RES(1), DecimalPlaces)) & " ms."
            result(17 + r) = "SD of log values (at last " & Convert.ToString((m.ToString & " turnpoints) = ") & Convert.ToString(System.Math.Round(BIN_MAIN.RES(2), DecimalPlaces)))
            result(18 + r) = "Equivalent value of SD = " & Convert.ToString(System.Math.Round(BIN_MAIN.RES(3), DecimalPlaces)) & " ms."
            result(19 + r) = "#######################################################"
        End If


        ' The whole 25-entry array is passed, and entries never assigned are written as empty
        ' lines, so every report has the same number of lines.
        File.WriteAllLines(OUTPUT_FILENAME, result)
        Directory.SetCurrentDirectory(InitialChoiceIA.ApplicationRootDirectory)


    End Sub
    Private Sub QUITButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Application.Exit()

    End Sub

    ''' <summary>
    ''' Hands over to a new BIN_TFSPlot form. BIN_MAIN is enabled but hidden, and this form is
    ''' hidden rather than closed, so both stay in memory.
    ''' </summary>
    Private Sub PLOTButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PLOTButton.Click

        BIN_MAIN.Enabled = True
        BIN_MAIN.Hide()

        Dim FrmPlot As New BIN_TFSPlot
        Hide()
        FrmPlot.Show()

    End Sub


    Private Sub BackButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BackButton.Click

        'switching numlock off
        Dim prog As String = InitialChoiceIA.TempDirectory + "\numlock.exe"
        ' Starts the numlock helper from the temporary directory with the argument "off". The
        ' Using block only disposes the Process object and does not wait for the helper to finish.
        Using Numlock As Process = Process.Start(prog, "off")
        End Using

        ' Copies the values from the finished run back into BIN_MAIN's input boxes, so the next
        ' run starts from the same settings.
        BIN_MAIN.ToneFrequencyTextBox.Text = Convert.ToString(BIN_MAIN.ToneFrequency)
        BIN_MAIN.SubjectTextBox.Text = Convert.ToString(BIN_MAIN.Subject)
        BIN_MAIN.SignalLevelInLeftEarTextBox.Text = Convert.ToString(BIN_MAIN.SignalLevelInLeftEar)
        BIN_MAIN.SignalLevelInRightEarTextBox.Text = Convert.ToString(BIN_MAIN.SignalLevelInRightEar)
        BIN_MAIN.StimulusDurationTextBox.Text = Convert.ToString(BIN_MAIN.sig_dur_TFS_LF_MS)
        BIN_MAIN.ISITextBox.Text = Convert.ToString(BIN_MAIN.isi_MS)
        BIN_MAIN.LoadINputDataButton.Visible = True
        BIN_MAIN.LoadINputDataButton.Enabled = True

        BIN_MAIN.SaveInputDataButton.Visible = True
        ' Saving input data stays disabled whenever MultiRunExperiment is set.
        If BIN_MAIN.MultiRunExperiment = True Then
            BIN_MAIN.SaveInputDataButton.Enabled = False
        Else
            BIN_MAIN.SaveInputDataButton.Enabled = True
        End If
        BIN_MAIN.StartButton.Visible = True
        BIN_MAIN.StartButton.Enabled = True
        BIN_MAIN.Button1.Visible = True
        BIN_MAIN.Button1.Enabled = True
        ' Turns off the green slider on the response box before BIN_MAIN is brought back to the
        ' front.
        BIN_ResponseBox.IADiffGreenSliderOff()
        BIN_MAIN.OverTextBox.Visible = False
        BIN_MAIN.Visible = True
        BIN_MAIN.Enabled = True
        BIN_MAIN.TopMost = True
        BIN_MAIN.Refresh()
        BIN_MAIN.Refresh()

        ' This form is hidden rather than closed, so BIN_MAIN is the one left showing.
        Hide()
    End Sub

End Class
