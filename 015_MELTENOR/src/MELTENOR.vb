Imports System.Console
Imports System.IO
Imports System.Threading
Imports System.Runtime.InteropServices

Imports Microsoft.Win32

Imports System.Environment

Public Class MELTENOR
    ''' <summary>
    ''' These are the GetDeviceCaps indices for the desktop's vertical and horizontal resolution in
    ''' pixels.
    ''' </summary>
    Public Const DESKTOPVERTRES As Int32 = 117
    Public Const DESKTOPHORZRES As Int32 = 118
#Region "Variables declaration"

    Public Shared Subject As String
    Public Shared NumberOfMeasurements As Integer
    Public Shared MeasuredVoltage As Double
    Public Shared CalibrationToneRMS As Double
    Public Shared HeadphonesEmits As Double
    Public Shared SoundCardResolution As Int32

    ''' <summary>
    ''' FilterCalculation sets these from the fitting output. RRAsNumber holds r in dB, and
    ''' RRRAsNumber holds its linear value.
    ''' </summary>
    Public PlAsNumber, PuAsNumber, RRAsNumber, KAsNumber, ERBAsNumber, RRRAsNumber As Double


    ''' I input data
    Public Shared PowerSpectrumLevel As Double
    Public Shared CentreFrequency As Double
    Public Shared RelativeBandwidth As Double
    Public Shared CorrectionTypeIndex As Integer

    ''' <summary>
    ''' One start value serves both Pl and Pu.
    ''' </summary>
    Public Shared InitialPValues As Double
    Public Shared DynamicRange As Double

    Public Shared ApplicationRootDirectory As String
    Public Shared TempDirectory As String

    ' In fact 'PL', 'Pu' and 'Threshold' are two dimensional arrays, because they could have 2 index, 
    ' the first pointed out different measurement and second pointed out measurement iteration
    ' next element for each iteration, for the moment for simplicity it is not a case

    Public Shared Pl(), Pll(), Pu(), Puu(), Threshold(), T_Threshold() As Double
    ''' <summary>
    ''' This becomes True only after a save has written both the subject file and ##.in. A save
    ''' refused for the protected name sets it False.
    ''' </summary>
    Public DataHasBeenSaved As Boolean = False
    ''' <summary>
    ''' FilterCalculation fills these arrays. Index 0 is unused.
    ''' </summary>
    Public Shared AuditoryFilter(), AuditoryFilterLOG(), FrequencyG_Scale(), FrequencyHertzScale() As Double
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    '''''''''''' Screen resolution

    Public Declare Function GetDeviceCaps Lib "gdi32.dll" (ByVal hdc As IntPtr, ByVal nIndex As Integer) As Integer
    Public Declare Function SetDeviceCaps Lib "gdi32.dll" (ByVal hdc As IntPtr, ByVal nIndex As Integer) As Integer

    Public Shared hdc As IntPtr
    Public Shared sclX, sclY As Single
    Public Shared True_ResX, True_ResY As Single

    ''' <summary>
    ''' Sets sclX and sclY, the ratio of the desktop's true resolution to the screen bounds that
    ''' Windows reports when it scales the display.
    ''' </summary>
    Public Shared Sub MyResolution()
        Dim screenGraphics As Graphics = Graphics.FromHwnd(IntPtr.Zero)
        hdc = screenGraphics.GetHdc()
        Try
            True_ResX = GetDeviceCaps(hdc, DESKTOPHORZRES)
            True_ResY = GetDeviceCaps(hdc, DESKTOPVERTRES)
            sclX = Math.Round(True_ResX / Screen.PrimaryScreen.Bounds.Width, 2)
            sclY = Math.Round(True_ResY / Screen.PrimaryScreen.Bounds.Height, 2)
        Catch ex As Exception ' gdi32 is not there under Mono: the screen is taken as unscaled
            sclX = 1
            sclY = 1
        Finally
            screenGraphics.ReleaseHdc(hdc)
            screenGraphics.Dispose()
        End Try
    End Sub


    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''''''''''''''''''''''''''''''''''''''''''

    Public Shared Msg As String = "ROEX: warning message"
    Public Shared Ear As String = "L"
    Public Shared OSName As String = ""
    Public Shared OperatingSystemFullName As String = ""
    Public Shared OperatingSystemPlatform As String = ""
    Public Shared OperatingSystemVersion As String = ""
    Public Shared SoundCardName As String = ""
    Public Shared SoundCardSecretCode As String = ""
    Public Shared SystemMixer As String = Environment.GetFolderPath(Environment.SpecialFolder.System) & "\sndvol32.exe"
    Public Shared MaximumForSlopes As Double = 50
    Public Shared LowerIntegralLimit As Double = 1
    Public Shared UpperIntegralLimit As Double = 1
    Public Shared FilterCFAllowedChange As Double = 0.15
    Public Shared IterationStep As Integer = 1
    ''' <summary>
    ''' These are fixed names for the fitting program's input and output in
    ''' ApplicationRootDirectory. Each successful save overwrites ##.in.
    ''' </summary>
    Public Shared InTextFile As String = "##.in"
    Public Shared OutTextFile As String = "##.out"
#End Region


    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''' Testing for calrelin if true then compliled program will run with one or
    ''' two additional forms
    Public Shared calrelin As Boolean = False
    Public Shared TrueScreenSize As New Size
    ''' Testing

    Private Sub MELTENOR_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Run only if the main program "Psychoacoustics" is already running

        Dim AllProcesses As Process() = Process.GetProcessesByName("Psychoacoustics_Main")
        Dim Process_Flag As Boolean = False
        For i = 0 To AllProcesses.Length - 1
            If AllProcesses(i).ProcessName = "Psychoacoustics_Main" Then Process_Flag = True
        Next
        ' The companion program is found by its process name. Without it, the form closes unless
        ' calrelin is True.
        If Process_Flag Or calrelin Then
            POCZ()

        Else
            MsgBox("Run PSYCHOACOUSTICS first")
            ' Application.Exit returns normally, so the rest of this handler still runs before the
            ' form closes.
            Application.Exit()

        End If
        '''' Testing
        DalroLix.DecimalPointShapeChange()
        DalroLix.OperatingSystemDetection()
        CorrectionTypeComboBox.SelectedIndex = 0
        ''''''''''''''''''''''''''
        Dim TrueScreenSize As New Size
        '''''''''''''''''''''''''''''''''''''''''''
        ' used only to change form's size based on monitor's resolution
        TrueScreenSize.Width = 750
        ' The designer sets MaximumSize to 750 by 350, so the 400 height asked for here is held to
        ' 350.
        TrueScreenSize.Height = 400
        Me.Size = TrueScreenSize
    End Sub
    Public Sub POCZ()
        ' Later relative paths resolve from the MELTENOR folder made here under the starting
        ' directory. ApplicationRootDirectory is re-read after the move so that it names that
        ' folder.
        ApplicationRootDirectory = Directory.GetCurrentDirectory()
        If Not Directory.Exists("MELTENOR") Then Directory.CreateDirectory("MELTENOR")
        Directory.SetCurrentDirectory("MELTENOR")
        ApplicationRootDirectory = Directory.GetCurrentDirectory()

        If My.Computer.Name.ToUpper = "LAPTOP64" Then
            If Strings.Left(Directory.GetCurrentDirectory.ToUpper, 17) = "C:\USERS\CALRELIN" Then
                TempDirectory = "C:\Users\Zenlenix\Documents\Visual Studio 2010\Projects\Psychoacoustics\PSYCHO\Psycho\bin\Debug"
            Else
                ' define directory for Laptop64
                TempDirectory = "C:\Users\Public\PSYCHOACOUSTICS"

            End If
        Else
            If Strings.Left(Directory.GetCurrentDirectory.ToUpper, 17) = "C:\USERS\CALRELIN" Then
                TempDirectory = "C:\Users\Calrelin\Documents\Visual Studio 2010\Projects\Psychoacoustics\PSYCHO\Psycho\bin\Debug"
            Else
                TempDirectory = "C:\Users\Public\PSYCHOACOUSTICS"

            End If

        End If
        If Environment.GetEnvironmentVariable("PSYCHOACOUSTICS") <> "" Then TempDirectory = Environment.GetEnvironmentVariable("PSYCHOACOUSTICS")

        DalroLix.DecimalPointShapeChange()
        DalroLix.OperatingSystemDetection()
        If OSName = "" Then Exit Sub
        DalroLix.TurnOffSystemSounds()

        ''''''''''''''''''''''''''''''
        Dim rect As Rectangle = Screen.PrimaryScreen.WorkingArea
        Dim A1 As Integer = rect.Size.Width
        Dim A2 As Integer = rect.Size.Height

        ' The example input file is rewritten at every start.
        InputFileCreation()

    End Sub



#Region "Subject"

    Private Sub SubjectTextBox_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SubjectTextBox.MouseClick
    End Sub

    ''' <summary>
    ''' The boxes are editable only while the pointer is over them. MouseLeave makes them read-only
    ''' again and re-runs validation.
    ''' </summary>
    Private Sub SubjectTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles SubjectTextBox.MouseHover
        SubjectTextBox.ReadOnly = False
        HelpLabel.Text = "Enter subject name or  his/her initials." & Chr(13) & "Based on the subject's name/initials, input " & Chr(13) & "and output files will be created and updated. " & Chr(13) & "Therefore do not use symbols like \? /.,<> etc."
    End Sub

    Private Sub SubjectTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SubjectTextBox.MouseLeave
        HelpLabel.Text = ""
        SubjectTextBox.ReadOnly = True
        ' This file only ever enables PlotDataGroupBox and never disables it. Once all checks
        ' pass, it stays enabled.
        If MELTENORInputDataValidation() = True Then PlotDataGroupBox.Enabled = True

    End Sub
    Private Sub SubjectTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SubjectTextBox.TextChanged
        Dim text As String
        Try

            text = SubjectTextBox.Text
            ' The accepted character codes are 48 to 57, 65 to 90, 97 to 122 and space. A rejected
            ' character is reported and dropped.
            For i = 0 To text.Length - 1

                ''' Wrong letters for filename regarding 

                If (Convert.ToInt16(text.Chars(i)) < 48 Or Convert.ToInt16(text.Chars(i)) > 57) And _
                (Convert.ToInt16(text.Chars(i)) < 65 Or Convert.ToInt16(text.Chars(i)) > 90) And _
                (Convert.ToInt16(text.Chars(i)) < 97 Or Convert.ToInt16(text.Chars(i)) > 122) And _
                Convert.ToInt16(text.Chars(i)) <> 32 Then

                    MsgBox(text.Chars(i) & "  -  invalid character in the name", , Msg)
                    ' Setting Text raises TextChanged again, so the shortened text is checked once
                    ' more.
                    SubjectTextBox.Text = text.Remove(i, 1)
                    Exit For
                Else
                    Subject = text
                End If
            Next

        Catch
            SubjectTextBox.Text = ""
        End Try

        ' Subject ends up as the box text after filtering. An empty box leaves the previous
        ' Subject.
        If SubjectTextBox.Text <> "" Then Subject = SubjectTextBox.Text
    End Sub
#End Region

#Region "Ear"
    Private Sub EarTextBox_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles EarTextBox.MouseClick
    End Sub
    Private Sub EarTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles EarTextBox.MouseHover
        EarTextBox.ReadOnly = False
        HelpLabel.Text = "Enter  R  or  L  for right and left ear respectively."
    End Sub

    Private Sub EarTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles EarTextBox.MouseLeave
        HelpLabel.Text = ""
        If MELTENORInputDataValidation() = True Then PlotDataGroupBox.Enabled = True
    End Sub

    Private Sub EarTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EarTextBox.TextChanged
        Try
            Dim Ear_LR As String = EarTextBox.Text
            ' Any text other than a single R or L clears the box.
            If Ear_LR <> "R" And Ear_LR <> "r" And Ear_LR <> "L" And Ear_LR <> "l" Then
                EarTextBox.Text = ""
            Else
                Ear = Ear_LR
            End If

        Catch

            EarTextBox.Text = ""
        End Try

        ' Ear always takes the final box text, so a cleared box leaves Ear empty.
        Ear = EarTextBox.Text
    End Sub
#End Region

#Region "Number Of measurements"
    Private Sub NumberOfMeasurementsTextBox_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NumberOfMeasurementsTextBox.MouseClick
    End Sub
    Private Sub NumberOfMeasurementsTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumberOfMeasurementsTextBox.MouseHover
        NumberOfMeasurementsTextBox.ReadOnly = False
        HelpLabel.Text = "Enter the total number of notch conditions"
    End Sub

    Private Sub NumberOfMeasurementsTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumberOfMeasurementsTextBox.MouseLeave
        HelpLabel.Text = ""
        Dim BufferNumber As Integer
        Try

            BufferNumber = Convert.ToInt32(DalroLix.CheckForComas(NumberOfMeasurementsTextBox.Text))
            ' The accepted range is 0 to 50 inclusive. Out of range, the box is blanked and
            ' NumberOfMeasurements keeps its previous value.
            If BufferNumber < 0 Or BufferNumber > 50 Then

                NumberOfMeasurementsTextBox.Text = "  "
                MsgBox("Number (>0 and <50 expected!!", , Msg)
            Else
                NumberOfMeasurements = BufferNumber
                NumberOfMeasurementsTextBox.Text = DalroLix.CheckForComas(NumberOfMeasurementsTextBox.Text)
            End If
        Catch
            NumberOfMeasurementsTextBox.Text = ""
        End Try
        NumberOfMeasurementsTextBox.ReadOnly = True
        HelpLabel.Text = "Number of carried out measurements"


        '''''''' Changing of the size of the arrays Pl, Pu and Threshold according to the value of NumberOfMeasurements input
        ReDim Preserve Pl(NumberOfMeasurements)
        ReDim Preserve Pu(NumberOfMeasurements)
        ReDim Preserve Threshold(NumberOfMeasurements)
        ReDim Preserve Pll(NumberOfMeasurements)
        ReDim Preserve Puu(NumberOfMeasurements)
        ReDim Preserve T_Threshold(NumberOfMeasurements)
        ''''''''''''''''
        If MELTENORInputDataValidation() = True Then PlotDataGroupBox.Enabled = True

    End Sub
    Private Sub NumberOfMeasurementsTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumberOfMeasurementsTextBox.TextChanged
    End Sub
#End Region
#Region "Power spectrum level"
    Private Sub PowerSpectrumLevelTextBox_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PowerSpectrumLevelTextBox.MouseClick
    End Sub
    Private Sub PowerSpectrumLevelTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles PowerSpectrumLevelTextBox.MouseHover
        PowerSpectrumLevelTextBox.ReadOnly = False
        HelpLabel.Text = "Enter the spectrum level of each masker band " & Chr(13) & "(not the total level)."
    End Sub

    Private Sub PowerSpectrumLevelTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PowerSpectrumLevelTextBox.MouseLeave
        HelpLabel.Text = ""
        Dim BufferNumber As Double
        Try

            BufferNumber = Convert.ToDouble(DalroLix.CheckForComas(PowerSpectrumLevelTextBox.Text))
            ' The accepted range is 0 to 100 inclusive.
            If BufferNumber < 0 Or BufferNumber > 100 Then

                PowerSpectrumLevelTextBox.Text = "  "
                MsgBox("Number (>0 and <100 expected!!", , Msg)
            Else
                PowerSpectrumLevel = BufferNumber
                PowerSpectrumLevelTextBox.Text = DalroLix.CheckForComas(PowerSpectrumLevelTextBox.Text)
            End If
        Catch
            PowerSpectrumLevelTextBox.Text = ""
        End Try
        PowerSpectrumLevelTextBox.ReadOnly = True
        If MELTENORInputDataValidation() = True Then PlotDataGroupBox.Enabled = True


    End Sub
#End Region

#Region "Button1 for Entering Data"
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

#End Region
#Region "Centre freq"
    Private Sub CentreFrequencyTextBox_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CentreFrequencyTextBox.MouseClick
    End Sub
    Private Sub CentreFrequencyTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles CentreFrequencyTextBox.MouseHover
        CentreFrequencyTextBox.ReadOnly = False
        HelpLabel.Text = "Enter the signal frequency in Hz."

    End Sub

    Private Sub CentreFrequencyTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CentreFrequencyTextBox.MouseLeave
        HelpLabel.Text = ""
        Dim BufferNumber As Double
        Try

            BufferNumber = Convert.ToDouble(DalroLix.CheckForComas(CentreFrequencyTextBox.Text))
            ' The accepted range is 50 to 15000 Hz inclusive. At 15000 Hz, FilterCalculation
            ' builds over 56000 points with its 1 Hz step.
            If BufferNumber < 50 Or BufferNumber > 15000 Then

                CentreFrequencyTextBox.Text = "  "
                MsgBox("Number (>50 and <15000 expected!!", , Msg)
            Else
                CentreFrequency = BufferNumber
                CentreFrequencyTextBox.Text = DalroLix.CheckForComas(CentreFrequencyTextBox.Text)
            End If

        Catch
            CentreFrequencyTextBox.Text = ""
        End Try

        CentreFrequencyTextBox.ReadOnly = True

        If MELTENORInputDataValidation() = True Then PlotDataGroupBox.Enabled = True
    End Sub
#End Region
#Region "Relative Bandwidth"
    Private Sub RelativeBandwidthTextBox_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles RelativeBandwidthTextBox.MouseClick
    End Sub
    Private Sub RelativeBandwidthTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles RelativeBandwidthTextBox.MouseHover
        RelativeBandwidthTextBox.ReadOnly = False
        HelpLabel.Text = "Enter the relative width of each band" & Chr(13) & "(bandwidth divided by signal frequency)."
    End Sub

    Private Sub RelativeBandwidthTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles RelativeBandwidthTextBox.MouseLeave
        HelpLabel.Text = ""
        Dim BufferNumber As Double
        Try

            BufferNumber = Convert.ToDouble(DalroLix.CheckForComas(RelativeBandwidthTextBox.Text))
            ' The accepted range is 0 to 0.6 inclusive.
            If BufferNumber < 0 Or BufferNumber > 0.6 Then

                RelativeBandwidthTextBox.Text = "  "
                MsgBox("Number (>0 and <0.66 expected!!", , Msg)
            Else
                RelativeBandwidth = BufferNumber
                RelativeBandwidthTextBox.Text = DalroLix.CheckForComas(RelativeBandwidthTextBox.Text)
            End If

        Catch
            RelativeBandwidthTextBox.Text = ""
        End Try
        RelativeBandwidthTextBox.ReadOnly = True
        If MELTENORInputDataValidation() = True Then PlotDataGroupBox.Enabled = True


    End Sub
#End Region
#Region "Correction Type"
    Private Sub CorrectionTypeComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CorrectionTypeComboBox.SelectedIndexChanged
        CorrectionTypeIndex = CorrectionTypeComboBox.SelectedIndex ''(0:=none and 1:=elc)
    End Sub

#Region "Initial value of P"
    Private Sub InitialPValuesTextBox_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles InitialPValuesTextBox.MouseClick
    End Sub
    Private Sub InitialPValuesTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles InitialPValuesTextBox.MouseHover
        InitialPValuesTextBox.ReadOnly = False
        HelpLabel.Text = "Enter starting values for the parameters defining the lower" & Chr(13) & _
                         "and upper sides of the passband of the filter, Pl and Pu." & Chr(13) & _
                         "30 is a reasonable value."
    End Sub

    Private Sub InitialPValuesTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles InitialPValuesTextBox.MouseLeave
        HelpLabel.Text = ""
        Dim BufferNumber As Double
        Try

            BufferNumber = Convert.ToDouble(DalroLix.CheckForComas(InitialPValuesTextBox.Text))
            ' The accepted range is above 5, up to 100 inclusive.
            If BufferNumber <= 5 Or BufferNumber > 100 Then

                InitialPValuesTextBox.Text = "  "
                MsgBox("Number (>5 and <100 expected!!", , Msg)
            Else
                InitialPValues = BufferNumber
                InitialPValuesTextBox.Text = DalroLix.CheckForComas(InitialPValuesTextBox.Text)
            End If
        Catch

            InitialPValuesTextBox.Text = ""
        End Try
        InitialPValuesTextBox.ReadOnly = True
        If MELTENORInputDataValidation() = True Then PlotDataGroupBox.Enabled = True


    End Sub
#End Region
#Region "Dynamic range"
    Private Sub DynamicRangeTextBox_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DynamicRangeTextBox.MouseClick
    End Sub
    Private Sub DynamicRangeTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles DynamicRangeTextBox.MouseHover
        DynamicRangeTextBox.ReadOnly = False
        HelpLabel.Text = "Specify the starting value for parameter r, which defines" & Chr(13) & "the dynamic range of the filter in dB." & Chr(13) & "This should be a negative number, e.g. -40."
    End Sub

    Private Sub DynamicRangeTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DynamicRangeTextBox.MouseLeave
        HelpLabel.Text = ""
        Dim BufferNumber As Double
        Try

            BufferNumber = Convert.ToDouble(DalroLix.CheckForComas(DynamicRangeTextBox.Text))
            ' The value must lie strictly between -120 and 0, so r is always negative.
            If BufferNumber <= -120 Or BufferNumber >= 0 Then

                DynamicRangeTextBox.Text = "  "
                MsgBox("Number (> -120 and  <0 expected!!", , Msg)
            Else
                DynamicRange = BufferNumber
                DynamicRangeTextBox.Text = DalroLix.CheckForComas(DynamicRangeTextBox.Text)
            End If
        Catch

            DynamicRangeTextBox.Text = ""
        End Try
        DynamicRangeTextBox.ReadOnly = True
        If MELTENORInputDataValidation() = True Then PlotDataGroupBox.Enabled = True
    End Sub

#End Region
#End Region
#Region "Comments"
    Private Sub CommentTextBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles CommentTextBox.MouseHover
        CommentTextBox.ReadOnly = False
    End Sub

    Private Sub CommentTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CommentTextBox.MouseLeave
        CommentTextBox.ReadOnly = True
    End Sub
#End Region
#Region "SaveINDataButton"
    Private Sub SaveInDataButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveInDataButton.Click

        SaveInputData()
        PlotDataGroupBox.Enabled = True

    End Sub
    Public Sub SaveInputData()
        If MELTENORInputDataValidation() Then
            Dim I As Integer
            Dim InputFile(), InputfileCopy, Laterality, ProceedFileString As String
            ' 21 lines are written. Entries 10 to 20 are Nothing and come out as empty lines,
            ' which the loader drops.
            ReDim InputFile(20)

            ''''''''''''''''''''''''''''''''''''''''''''' creating *.in file

            Directory.SetCurrentDirectory(ApplicationRootDirectory)
            Dim ProceedDirectoryString As String = Directory.GetCurrentDirectory
            If Not Directory.Exists("Input_Data") Then Directory.CreateDirectory("Input_Data")
            Directory.SetCurrentDirectory("Input_Data")

            ' Subject becomes both a folder name and a file name, which is why
            ' SubjectTextBox_TextChanged limits its characters.
            If Not Directory.Exists(Subject) Then Directory.CreateDirectory(Subject)
            Directory.SetCurrentDirectory(Subject)

            ''''''''''''''''''''''''''''''''''''''''''
            InputFile(0) = "'Input data to MELTENOR software'"
            ' line 1: number of carried out measurements, step, maximal number of iterations (type integer) 
            ' line 2: power sepctrum level (double), CF (integer), relative bandwidth
            ' line 3: initial value of r (dynamic range), initial value of Pl, initial value of Pu
            ' line 4: RMS threshold for paraemter estimate, plus, allowed change in cf, plus upper limit of integration, plus lower limit of integration

            InputFile(1) = Convert.ToString(NumberOfMeasurements) & " " & _
                            Convert.ToString(IterationStep) & " " & _
                            Convert.ToString(MaximumForSlopes)
            InputFile(2) = Convert.ToString(PowerSpectrumLevel) & " " & _
                            Convert.ToString(CentreFrequency) & " " & _
                            Convert.ToString(RelativeBandwidth) & " " & _
                            CorrectionTypeComboBox.SelectedItem.ToString
            ' The one start value is written twice, for Pl and then Pu. It is followed by r, the
            ' allowed change in cf, and the lower and upper integration limits. LoadButton_Click
            ' reads the fields in this order.
            InputFile(3) = Convert.ToString(InitialPValues) & " " & _
                            Convert.ToString(InitialPValues) & " " & _
                            Convert.ToString(DynamicRange) & " " & _
                            Convert.ToString(FilterCFAllowedChange) & " " & _
                            Convert.ToString(LowerIntegralLimit) & " " & _
                            Convert.ToString(UpperIntegralLimit)
            InputFile(4) = ""

            ' Thresholds and Pl/Pu pairs are written from index 1, matching arrays with index 0
            ' unused. Each value is followed by a space, so the line ends in one.
            For i = 1 To NumberOfMeasurements

                InputFile(4) = InputFile(4) & Convert.ToString(Threshold(i)) & " "

            Next i
            InputFile(5) = ""

            For i = 1 To NumberOfMeasurements


                InputFile(5) = InputFile(5) & _
                                         Convert.ToString(Pl(i)) & " " & _
                                         Convert.ToString(Pu(i)) & " "

            Next i
            ''''''''''''''''''''

            ''' Finishing lines in the file

            InputFile(7) = "999"
            InputFile(6) = "finish"
            InputFile(8) = "For subject " & Subject & ""

            ''''''''''''''''''''''
            If UCase(Ear) = "L" Then
                Laterality = "LEFT"
            Else
                Laterality = "RIGHT"
            End If
            InputFile(9) = "Tested ear: " & Laterality & ""

            InputfileCopy = Subject & ".in"
            ''''''' Do not save to the file in Visual Studio folder as it serve as original copy 
            ''' Any changes made in this file will persist in future sessions. to avoid mistakelly input procedure the user input file
            ''' is protected and each attempt to save data under existing name is possible to avoid it if the Visualstudio
            ''' handle file is accidentally selected.
            If String.Equals(InputfileCopy, "AFExample.in", StringComparison.OrdinalIgnoreCase) Then
                MsgBox("File " & InputfileCopy & " is protected, ReadOnly file." & Chr(13) & Chr(10) & "Choose any other name for subject to proceed.")
                DataHasBeenSaved = False
            Else
                ' The subject file is written first and then copied over ##.in in the root, which
                ' is the file the fitting program reads. DataHasBeenSaved turns True only after
                ' both steps.
                File.WriteAllLines(InputfileCopy, InputFile)
                ProceedFileString = ApplicationRootDirectory & "\" & InTextFile
                File.Copy(InputfileCopy, ProceedFileString, True)
                DataHasBeenSaved = True
            End If
            Directory.SetCurrentDirectory(ApplicationRootDirectory)
            Return
        End If
    End Sub
#End Region
#Region "Load"
    Private Sub LoadButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoadButton.Click
        Directory.SetCurrentDirectory(ApplicationRootDirectory)
        Dim InputFile, I As Integer
        Dim LoadFileDialog As New OpenFileDialog()
        ' LoadedFile has slots 1 to 20 for non-empty lines. Slot 0 is never used.
        Dim LoadedFile(20), CopyOfLoadedFile, FileLine() As String
        CopyOfLoadedFile = ""
        LoadFileDialog.Filter = "Files|*.in"
        LoadFileDialog.InitialDirectory = ApplicationRootDirectory & "\Input_Data"
        LoadFileDialog.Title = "Loading input data form .in file"

        If LoadFileDialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Dim mystring As String = My.Computer.FileSystem.ReadAllText(LoadFileDialog.FileName)

            CopyOfLoadedFile = ""
            InputFile = 1
            ' This splits the file into lines. The first character is always skipped, any
            ' character below code 32 ends a line, and empty runs are dropped, so CR LF gives a
            ' single break and blank lines vanish. A line is stored only when a control character
            ' follows it. File.WriteAllLines ends every line with one, so the last line is kept.
            For i = 1 To mystring.Length - 1

                If AscW(mystring(i)) >= 32 Then

                    CopyOfLoadedFile = CopyOfLoadedFile & mystring(i)
                Else

                    If CopyOfLoadedFile <> "" Then
                        LoadedFile(InputFile) = CopyOfLoadedFile
                        InputFile = InputFile + 1
                        CopyOfLoadedFile = ""
                    End If
                End If


            Next

        End If

        ' When the dialog is cancelled, LoadedFile stays empty. Split then returns one empty
        ' field, and the first conversion throws, so the Catch leaves every field unchanged. A
        ' failure part-way through keeps the values already set.
        Try
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            Dim RREAD As String
            Dim LL As Integer
            For i = 1 To LoadedFile.Length - 1
                If LoadedFile(i) = "finish" Then LL = i
            Next
            ''''''''''''''''''''''''
            '' line 3: Number of measurements, step, maximal number of iterations (type integer) 

            RREAD = LoadedFile(2)
            FileLine = Split(RREAD)

            NumberOfMeasurements = Convert.ToInt32(FileLine(0))
            NumberOfMeasurementsTextBox.Text = NumberOfMeasurements.ToString
            ' ReDim without Preserve resets the arrays to zeros. Index 0 stays unused.
            ReDim Pl(NumberOfMeasurements), Pu(NumberOfMeasurements), Threshold(NumberOfMeasurements)
            IterationStep = Convert.ToInt32(FileLine(1))
            MaximumForSlopes = Convert.ToDouble(FileLine(2))
            MaximumForSlopesTextBox.Text = MaximumForSlopes.ToString
            '' line 4: power sepctrum level (double), CF (integer), relative bandwidth
            ' line 5: initial value of r (dynamic range), initial value of Pl, initial value of Pu
            ' line 6: RMS threshold for paraemter estimate
            ' line 7: filter form RMS and lower and upper integration values
            ' line 8: Pl and Pu values for consecutive measurements

            RREAD = LoadedFile(3)
            FileLine = Split(RREAD)
            PowerSpectrumLevel = Convert.ToDouble(FileLine(0))
            PowerSpectrumLevelTextBox.Text = PowerSpectrumLevel.ToString
            CentreFrequency = Convert.ToDouble(FileLine(1))
            CentreFrequencyTextBox.Text = CentreFrequency.ToString
            RelativeBandwidth = Convert.ToDouble(FileLine(2))
            RelativeBandwidthTextBox.Text = RelativeBandwidth.ToString
            Dim sss As String = FileLine(3)
            If sss = "none" Then CorrectionTypeComboBox.SelectedIndex = 0
            If sss = "elc" Then CorrectionTypeComboBox.SelectedIndex = 1

            RREAD = LoadedFile(4)
            FileLine = Split(RREAD)

            ' Fields 0 and 1 are both written from the one shared Pl and Pu start value. Field 2
            ' is r.
            InitialPValues = Convert.ToDouble(FileLine(1))
            InitialPValuesTextBox.Text = InitialPValues.ToString
            DynamicRange = Convert.ToDouble(FileLine(2))
            DynamicRangeTextBox.Text = DynamicRange.ToString

            FilterCFAllowedChange = Convert.ToDouble(FileLine(3))
            LowerIntegralLimit = Convert.ToDouble(FileLine(4))
            UpperIntegralLimit = Convert.ToDouble(FileLine(5))

            ' There is one grid row per measurement. Columns 0, 1 and 2 hold Pl, Pu and the
            ' threshold.
            DATA_Form.MyDataDataGridView.Rows.Clear()
            For i = 1 To NumberOfMeasurements

                DATA_Form.MyDataDataGridView.Rows.Add()
            Next

            RREAD = LoadedFile(5)
            FileLine = Split(RREAD)

            For i = 0 To NumberOfMeasurements - 1
                Threshold(i + 1) = CDbl(FileLine(i))
                DATA_Form.MyDataDataGridView.Rows(i).Cells(2).Value = Threshold(i + 1)
            Next

            RREAD = LoadedFile(6)
            FileLine = Split(RREAD)

            For i = 0 To NumberOfMeasurements - 1
                ' Pl and Pu are interleaved per measurement: field 2i is Pl and field 2i + 1 is
                ' Pu. In the example file, the fourth measurement reads "0.3 0.3".
                Pl(i + 1) = Convert.ToDouble(FileLine(2 * i))
                Pu(i + 1) = Convert.ToDouble(FileLine(2 * i + 1))

                DATA_Form.MyDataDataGridView.Rows(i).Cells(0).Value = Pl(i + 1)
                DATA_Form.MyDataDataGridView.Rows(i).Cells(1).Value = Pu(i + 1)
            Next

            RREAD = LoadedFile(9)
            FileLine = Split(RREAD)
            ' The subject is the last word of "For subject ...". A name containing spaces
            ' therefore loads back as its last word only.
            Subject = FileLine(FileLine.Length - 1)
            Subject = Strings.Left(Subject, Subject.Length)
            SubjectTextBox.Text = Subject

            RREAD = LoadedFile(10)
            FileLine = Split(RREAD)
            ' The ear is the first letter of LEFT or RIGHT, which gives L or R.
            Ear = Strings.Left(FileLine(2), 1)
            EarTextBox.Text = Ear

            If MELTENORInputDataValidation() = True Then PlotDataGroupBox.Enabled = True


        Catch
        End Try

    End Sub
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function MELTENORInputDataValidation()
        Dim i As Integer
        Try
            If SubjectTextBox.Text = "" Then Convert.ToDouble("")
            If EarTextBox.Text = "" Then Convert.ToDouble("")
            If NumberOfMeasurements < 2 Then Convert.ToDouble("") ' we require at least 2 measurements
            '''
            CentreFrequency = Convert.ToDouble(CentreFrequencyTextBox.Text)
            RelativeBandwidth = Convert.ToDouble(RelativeBandwidthTextBox.Text)
            If CorrectionTypeComboBox.SelectedItem <> "elc" And CorrectionTypeComboBox.SelectedItem <> "none" Then Convert.ToDouble("")
            InitialPValues = Convert.ToDouble(InitialPValuesTextBox.Text)
            DynamicRange = Convert.ToDouble(DynamicRangeTextBox.Text)

            ' Here we check if there is any zero values in the threshold array, in 
            ' case of real measurments there zvalues could be equal at most in one place
            ' witch could be only the result of uninitiate array (due to cancelation or just 
            ' program does not perform any input to it)

            For i = 0 To NumberOfMeasurements - 1
                ' A measurement counts as not entered only when Pl, Pu and the threshold are all
                ' 0. The example file's first measurement has Pl = Pu = 0 with a threshold of
                ' 76.2, so it passes.
                If Pl(i + 1) = 0 And Pu(i + 1) = 0 And Threshold(i + 1) = 0 Then Convert.ToDouble("")
            Next

            For i = 0 To NumberOfMeasurements - 1
            Next
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
#End Region

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

#Region "Filter calculation"
    Public Sub FilterCalculation()

        Dim ProcessID As Integer
        Dim CommandLine, OutPut, RRRSTRING, KSTRING, ERBSTRING As String
        Dim PrOpl, PrOpu As Double
        Dim cf_u, cf_d, RRR As Double
        Dim i, loc As Integer
        Dim CMD As Boolean
        CMD = False
        ''''''' Including ROEX3_CALRELIN.exe
        ''''''' if not exixting create it and load file from resources
        Directory.SetCurrentDirectory(ApplicationRootDirectory)

        ' The executable and the ELC file are taken from resources only when missing. Files
        ' already in the folder are used as they are.
        If File.Exists("ROEX3_CALRELIN.exe") Then

        Else

            Call ExtraFunctionsROEX.GetExeFileFromResources("ROEX3_CALRELIN", Directory.GetCurrentDirectory())
        End If
        ''''''''''''''''''''''''''''''''''''''''
        If File.Exists("ELC") Then

        Else

            Call ExtraFunctionsROEX.GetFileFromResources("ELC", Directory.GetCurrentDirectory())
        End If

        ProcessID = 0
        Dim lty As Integer
        Dim line(200) As String
        ' ##.in and ##.out are relative names in ApplicationRootDirectory; the executable there is
        ' named by its full path. ##.in is the copy that SaveInputData last wrote, so running this
        ' without a fresh save fits the previous data.
        CommandLine = Chr(34) & ApplicationRootDirectory & "\ROEX3_CALRELIN.exe" & Chr(34) & " -i " & InTextFile & " -o " & OutTextFile

        '''''' Creating of  .bat  file for manual testing of .exe program

        File.WriteAllText("##.bat", CommandLine) 'bat file containing direct commend to run .exe file
        ''''''''''''''''''''''

        ProcessID = Shell(CommandLine, AppWinStyle.MinimizedFocus, False) '' The program is started directly (by its full path), without cmd; WaitForProcessEnd waits for it.

        ExtraFunctionsROEX.WaitForProcessEnd(ProcessID)
        '''''''''''''''''''''''''''''''' Reading of output file
        '''''' Processing

        Dim mystring As String = My.Computer.FileSystem.ReadAllText(OutTextFile)
        OutPut = ""
        lty = 1

        ''''''' Splitting the output file into lines
        For i = 1 To mystring.Length - 1
            If (Convert.ToSByte(mystring(i))) >= 32 Then
                OutPut = OutPut & mystring(i)
            Else
                If OutPut <> "" Then
                    line(lty) = OutPut
                    lty = lty + 1
                    OutPut = ""
                End If
            End If

        Next
        '''''' Locating the separator line
        For i = 1 To line.Length - 1
            If line(i) = "-------------------------" Then loc = i
        Next
        '''
        Dim FileLine() As String
        ''''''''''''
        FileLine = Split(line(1))

        FileLine = Split(line(3))

        FileLine = Split(line(4)) ''''''''This contains data of three iterated parameters

        ''''
        lty = 0

        'line =pl, pu, rrr, k, erb, cf_d, check
        Dim linia(20) As String
        ' Field 0 of this line is skipped, and empty fields from repeated spaces are not counted,
        ' so linia is numbered from 1 over the non-empty fields.
        For i = 1 To FileLine.Length - 1
            If FileLine(i) <> "" Then
                lty = lty + 1
                linia(lty) = FileLine(i)
            End If
        Next

        ''''''''''''''''''''''' Parameter for analytic filter appropriate for regults derived with different feeding rydmical values
        PrOpl = linia(2)
        PlAsNumber = PrOpl
        PrOpu = linia(4)
        PuAsNumber = PrOpu

        RRRSTRING = linia(6)
        RRAsNumber = linia(6)

        KSTRING = linia(8)
        KAsNumber = linia(8)

        ERBSTRING = linia(10)
        ERBAsNumber = Convert.ToDouble(linia(10))


        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''' Dynamic Range
        ''''''''' Determination of power ratio - RRR value is based on relative amplitude ratio  
        RRR = Math.Pow(10, Convert.ToDouble(RRRSTRING) / 20)
        RRRAsNumber = RRR

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''' frequency parameters
        Dim CF_Half As Double
        ' The filter is computed from a quarter of the signal frequency up to four times it. With
        ' 800 Hz that is 200 Hz to 3200 Hz.
        cf_d = (CentreFrequency * 1.0) / 4.0  ' lower end of the lower side of the filter
        cf_u = CentreFrequency * 4 'upper end of upperside band
        ' This is the frequency step in Hz. A 1 Hz step makes the point count grow with the signal
        ' frequency. 800 Hz gives 601 lower and 2401 upper points, and 15000 Hz gives 11251 and
        ' 45001.
        CF_Half = 1.0

        Dim Freq As Double
        Dim UpperFreqG_Scale(), UpperAudFilter() As Double
        ' The upper bound equals the point count, 2401 for 800 Hz, because points are stored from
        ' index 1. Index 0 stays unused.
        ReDim UpperFreqG_Scale((((cf_u - CentreFrequency) / CF_Half) + 1))
        ReDim UpperAudFilter(UpperFreqG_Scale.Length)

        i = 1
        For Freq = CentreFrequency To cf_u Step CF_Half

            ' g is the distance from the signal frequency as a fraction of it. It is 0 at the
            ' centre and 3 at four times the centre.
            UpperFreqG_Scale(i) = (Freq - CentreFrequency) / CentreFrequency
            ' This is a rounded exponential with a floor: W(g) = (1 - r)(1 + p g) exp(-p g) + r. W
            ' is 1 at g = 0 and falls towards r far from the centre. The upper side uses Pu.
            UpperAudFilter(i) = (((1 - RRR)) * (1 + PrOpu * UpperFreqG_Scale(i))) * Math.Exp(-1 * PrOpu * UpperFreqG_Scale(i)) + RRR
            i = i + 1
        Next
        Dim NewFreqG_Scale(), NewAudFilter() As Double
        ReDim NewFreqG_Scale(((CentreFrequency - cf_d) / CF_Half) + 1)
        ReDim NewAudFilter(NewFreqG_Scale.Length)

        i = 1
        For Freq = cf_d To CentreFrequency Step CF_Half

            ' This is the same g on the lower side, measured downwards: 0.75 at a quarter of the
            ' centre frequency and 0 at the centre. This side uses Pl.
            NewFreqG_Scale(i) = (CentreFrequency - Freq) / CentreFrequency
            NewAudFilter(i) = (((1 - RRR)) * (1 + PrOpl * NewFreqG_Scale(i))) * Math.Exp(-1 * PrOpl * NewFreqG_Scale(i)) + RRR
            i = i + 1
        Next

        ''''''''''''''''''''''''''''''''''''''''''''''' Connecting two components of filter curve in one line 
        ''''''''''''
        '''''''' This section is very inportant to have correct computation 'of ERB' therefore full range of frequencies from 0 to inf relative to CentreFrequency
        ReDim AuditoryFilter(NewAudFilter.Length + UpperAudFilter.Length)

        ReDim AuditoryFilterLOG(NewAudFilter.Length + UpperAudFilter.Length)
        ReDim FrequencyG_Scale(NewAudFilter.Length + UpperAudFilter.Length)
        ReDim FrequencyHertzScale(NewAudFilter.Length + UpperAudFilter.Length)
        ' The lower branch fills indices 1 to NewAudFilter.Length - 2, with g negated so the
        ' lowest frequency comes first. With CentreFrequency 800 the lower arrays hold 602 and 603
        ' elements, so indices 1 to 601 hold 200 Hz up to 800 Hz, with g from -0.75 to 0.
        For i = 1 To NewAudFilter.Length - 2
            AuditoryFilter(i) = NewAudFilter(i)
            FrequencyG_Scale(i) = -1 * NewFreqG_Scale(i)
        Next
        ' The upper branch follows from index NewAudFilter.Length - 1, reading source indices from
        ' 1. For 800 Hz the target runs from 602 to 3002 and the source from 1 to 2401, which is
        ' 800 Hz to 3200 Hz. The centre frequency therefore appears at both 601 and 602.
        For i = NewAudFilter.Length - 1 To AuditoryFilter.Length - 5
            AuditoryFilter(i) = UpperAudFilter((i - (NewAudFilter.Length - 1)) + 1)
            FrequencyG_Scale(i) = UpperFreqG_Scale((i - (NewAudFilter.Length - 1)) + 1)
        Next
        '''''''''''''''''''''''''''''''''''''''''''''''''''' Hertz
        For i = 1 To FrequencyHertzScale.Length - 5
            FrequencyHertzScale(i) = (FrequencyG_Scale(i) + 1) * CentreFrequency
        Next


        ' The slots past the upper branch still hold 0 here, and Math.Log10(0) gives negative
        ' infinity rather than an error. The ReDim below cuts those slots. Index 0 is never
        ' written in any of the four arrays.
        For i = 1 To AuditoryFilter.Length - 1
            AuditoryFilterLOG(i) = 20 * Math.Log10(AuditoryFilter(i))
        Next

        ' Each array keeps indices 0 to Length - 5. For 800 Hz that is 0 to 3002, which is exactly
        ' the last filled point. Index 0 stays 0 and is not a filter point.
        ReDim Preserve AuditoryFilter(AuditoryFilter.Length - 5), AuditoryFilterLOG(AuditoryFilterLOG.Length - 5) _
        , FrequencyG_Scale(FrequencyG_Scale.Length - 5), FrequencyHertzScale(FrequencyHertzScale.Length - 5)

    End Sub
#End Region

#Region "Grafical implemetation"

    ''''''''''''''''''''''''''''''' wait for process termination before program ends
    Public Function WaitForProcessEnd(ByVal ID As Integer) As Boolean

        Dim GetProcesses() As Process
        GetProcesses = Process.GetProcesses()

        For i = 0 To GetProcesses.Length - 1

            If GetProcesses(i).Id = ID Then

                Do
                    If GetProcesses(i).HasExited = True Then
                        Exit Do
                    End If

                Loop
            End If

        Next
        pause(100)
        Debug.WriteLine("CMD  with IP = " & ID & " has stoped")

        ' This returns True whether or not a process with this ID was found, after a fixed 100 ms
        ' pause.
        Return True 'isFinished
    End Function
    ''''''' Pause for 
    Public Function pause(ByVal duration As Long) As Boolean
        ' 100 Milliseconds converts to 1 Million Ticks. The Tick is the measurement
        ' of time used in programming. .Net uses Ticks as the measurement of the
        ' system clock for items like timeouts.
        Dim tickLength As Long = 10000
        Dim finishTicks As Long
        finishTicks = DateTime.Now.Ticks + duration * tickLength

        ' The loop keeps the calling thread busy, and no window messages are handled until it
        ' ends.
        Do Until DateTime.Now.Ticks >= finishTicks
            ' Nothing happens here. Just wait.

        Loop
        Return True
    End Function

#End Region

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        FilterCalculation()
    End Sub

    Private Sub QuitButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QuitButton.Click
        Application.Exit()
    End Sub

    Private Sub PLotDataButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PLotDataButton.Click

        SaveInputData()
        If DataHasBeenSaved Then
            ROEX_DRAW1.plot()

        Else
            Me.Show()
        End If

    End Sub

    ''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub PlotFilterButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PlotFilterButton.Click

        SaveInputData()
        If DataHasBeenSaved Then
            ' SaveInputData runs first so that ##.in holds the current entries when the fitting
            ' program starts. When DataHasBeenSaved is False, nothing is fitted.
            FilterCalculation()
            ROEX_DRAW1.Plot_Filter()

        Else
            Me.Show()
        End If

    End Sub
    '''''''''''''''''''''''''''' Relevant HELP LABEL - text is showd procedure will notice
    Private Sub Plot_filter_LOG_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Plot_filter_LOG_Button.Click
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        SaveInputData()

        If DataHasBeenSaved Then

            FilterCalculation()
            ROEX_DRAW1.plot_Filter_LOG()

        Else
            Me.Show()
        End If
    End Sub

#Region "HelpHovering"

    Private Sub Button1_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.MouseHover

        HelpLabel.Text = "Enter the number of measurements first." & Chr(Keys.Enter) & "Note that there must be at least 3 measurements"

    End Sub
    Private Sub EnterDataButton(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' At least 3 measurements are needed here. This form is disabled and hidden while
        ' DATA_Form is shown.
        If NumberOfMeasurements > 2 Then

            Me.Enabled = False
            Me.Visible = False
            DATA_Form.Show()
        Else

            HelpLabel.Text = "Enter the 'Number of measurements first." & Chr(Keys.Enter) & "Note that there must be at least 3 measurements"

        End If
    End Sub
    Private Sub Button1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.MouseLeave
        HelpLabel.Text = ""
    End Sub
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    Private Sub PLotDataButton_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles PLotDataButton.MouseHover
        HelpLabel.Text = "The plot is limited to threshold vlues gathered " & Chr(13) & "for the same values Pl and Pu."
    End Sub
    Private Sub PLotDataButton_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PLotDataButton.MouseLeave
        HelpLabel.Text = ""
    End Sub
#End Region

#Region "ElaborationInput file creation "
    Public Sub InputFileCreation()


        ' It is important!!! to give user posiibility to base elaboration on manual input or on integrated analysis, Visual studio 
        ' after input file produces output file as text window with pressenting of it data in comprehensible form, this data will be processed
        ' for plot purpouses in main program MELTENOR in order to give user posibility to operate on external program file
        ' Therefore program should contain least one example file ready for working under given Name, another important feature is 
        ' to protect the elaboration file from being deleted or overwriten if the Project sheet has to be activated and the file opened for insipection
        ' it should be namewise present in data record of main program, procedure designed to protect "Visual studio" input file will check if the name
        ' of input file under wich input data are saved and processed are not the same as protected file, else the user is warned about wrong choice, and 
        ' no file is deleted or destroyed (removed) its content will be safe

        Directory.SetCurrentDirectory(ApplicationRootDirectory)
        If Not Directory.Exists("Input_Data") Then Directory.CreateDirectory("Input_Data")
        Directory.SetCurrentDirectory("Input_Data")

        If Not Directory.Exists("AFExample") Then Directory.CreateDirectory("AFExample")
        Directory.SetCurrentDirectory("AFExample")
        ''''''''''''''''''''
        Dim InputFile(31) As String
        InputFile(1) = "Input data to MELTENOR software"

        ' line 1: number of carried out measurements, step, maximal number of iterations (type integer) 
        '  2: power sepctrum level (double), CF (integer), relative bandwidth (integer)
        '  3: initial value of r (dynamic range), initial value of Pl, initial value of Pu
        '  4: RMS threshold for paraemter estimate, plus, allowed change in cf, plus upper limit of integration, plus lower limit of integration

        InputFile(2) = "15 1 50"
        InputFile(3) = "49 800 0.4 elc"
        InputFile(4) = "50 50 -99 0.15 1 1"
        InputFile(5) = "76.2 73.3 66.3 56.5 49.5 41 34.8 54.5 47.3 39.5 32.8 42 34.2 31.8 25.2"
        InputFile(6) = "0 0 0.1 0.1 0.2 0.2 0.3 0.3 0.4 0.4 0.5 0.5 0.6 0.6 0.3 0.5 0.4 0.6 0.5 0.7 0.6 0.8 0.5 0.3 0.6 0.4 0.7 0.5 0.8 0.6 "
        InputFile(7) = "finish"
        InputFile(8) = "999"
        InputFile(9) = "For subject AFExample"
        InputFile(10) = "Tested ear: LEFT"

        ' File.WriteAllLines fails on a read-only file, so the attribute is cleared first and set
        ' back after writing.
        If File.Exists("AFExample.in") Then File.SetAttributes("AFExample.in", FileAttributes.Normal)
        File.WriteAllLines("AFExample.in", InputFile)
        'Change file attributes
        File.SetAttributes("AFExample.in", FileAttributes.ReadOnly) ''''' This will protect user example input file and praog program withm Vstudio hndle
        ' member params here... do not change any of parameter values in AFExample.in otherwise operation will be permited but file will be with different name
        ''' change of AFExample.in with saving will produse new file with user given name for Subject not "AFExample.in"
        Directory.SetCurrentDirectory(ApplicationRootDirectory)

    End Sub
#End Region

    Private Sub CorrectionTypeComboBox_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles CorrectionTypeComboBox.MouseHover
        HelpLabel.Text = "Correction to allow for the response of the outer" & Chr(13) _
                         & "and middle ear. The elc correction is based on" & Chr(13) _
                         & "the shape of an equal-loudness contour"
    End Sub


    Private Sub CorrectionTypeComboBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CorrectionTypeComboBox.MouseLeave
        HelpLabel.Text = ""

    End Sub
End Class
