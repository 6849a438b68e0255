' ModulationTypeDiscriminationTrial: the AM-versus-FM setup that MainStartup's label opens, written from its callers
' (MainStartup.POCZ, the label, FinalRes) and from what ModulationTypeDiscriminationSignalGeneration reads.
Imports System.IO

Public Class ModulationTypeDiscriminationTrial

    Private Sub ModulationTypeDiscriminationTrial_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MainStartup.POCZ()
        MainStartup.Method = "2 AFC"
        EarComboBox.Items.AddRange(New String() {"L", "R"})
        EarComboBox.SelectedIndex = 0
        ModulatorStartingPhasesComboBox.Items.AddRange(New String() {"Zero", "Random, same in both intervals", "Random in each interval"})
        ModulatorStartingPhasesComboBox.SelectedIndex = 0
        NumberofPairsComboBox.Items.AddRange(New String() {"5 for each d'", "10 for each d'"})
        NumberofPairsComboBox.SelectedIndex = 0
        DPrime1Label.Text = MainStartup.PredefinedDPrimes(0)
        DPrime2Label.Text = MainStartup.PredefinedDPrimes(1)
        DPrime3Label.Text = MainStartup.PredefinedDPrimes(2)
        DPrime4Label.Text = MainStartup.PredefinedDPrimes(3)
        DPrime5Label.Text = MainStartup.PredefinedDPrimes(4)
    End Sub

    ''' <summary>
    ''' Reads the boxes into MainStartup. A value that is not a number or lies outside its range
    ''' shows a message and returns False.
    ''' </summary>
    Function InputDataValidation() As Boolean
        Dim AMDepthBoxes() As TextBox = {AMDepth1TextBox, AMDepth2TextBox, AMDepth3TextBox, AMDepth4TextBox, AMDepth5TextBox}
        Dim FMDeviationBoxes() As TextBox = {FMDeviation1TextBox, FMDeviation2TextBox, FMDeviation3TextBox, FMDeviation4TextBox, FMDeviation5TextBox}
        Dim Field As String = ""
        Try
            Field = "Subject"
            MainStartup.Subject = SubjectTextBox.Text.Trim
            If MainStartup.Subject = "" Then Throw New ArgumentException("Enter the subject's name.")
            MainStartup.Ear = EarComboBox.Text
            Field = "Carrier frequency"
            MainStartup.SignalFrequency = Convert.ToDouble(DalroLix.CheckForComas(SignalFrequencyTextBox.Text))
            If MainStartup.SignalFrequency < 20 Or MainStartup.SignalFrequency > 20000 Then Throw New ArgumentException("It should be between 20 and 20000 Hz.")
            Field = "Level roving"
            MainStartup.SignalLevelRoving = Convert.ToDouble(DalroLix.CheckForComas(RLRTextBox.Text))
            If MainStartup.SignalLevelRoving < 0 Or MainStartup.SignalLevelRoving > 10 Then Throw New ArgumentException("It should be between 0 and 10 dB.")
            Field = "Level"
            MainStartup.SignalLevel = Convert.ToDouble(DalroLix.CheckForComas(SignalLevelTextBox.Text))
            If MainStartup.SignalLevel + MainStartup.SignalLevelRoving / 2 > MainStartup.MaxLevelForSine Or MainStartup.SignalLevel - MainStartup.SignalLevelRoving / 2 < MainStartup.MinLevelForSine Then
                Throw New ArgumentException("With the roving it should stay between " & MainStartup.MinLevelForSine & " and " & MainStartup.MaxLevelForSine & " dB.")
            End If
            Field = "Duration"
            MainStartup.SignalDuration_MS = Convert.ToDouble(DalroLix.CheckForComas(SignalDurationTextBox.Text))
            If MainStartup.SignalDuration_MS < 100 Or MainStartup.SignalDuration_MS > 5000 Then Throw New ArgumentException("It should be between 100 and 5000 ms.")
            MainStartup.SignalDuration = MainStartup.SignalDuration_MS / 1000
            Field = "ISI"
            MainStartup.isi_MS = Convert.ToDouble(DalroLix.CheckForComas(ISITextBox.Text))
            If MainStartup.isi_MS < 0 Or MainStartup.isi_MS > 2000 Then Throw New ArgumentException("It should be between 0 and 2000 ms.")
            MainStartup.isi = MainStartup.isi_MS / 1000
            Field = "Rise/fall time"
            MainStartup.RiseFallTime = Convert.ToDouble(DalroLix.CheckForComas(RiseFallTextBox.Text))
            If MainStartup.RiseFallTime <= 0 Or MainStartup.RiseFallTime > MainStartup.SignalDuration_MS / 2 Then Throw New ArgumentException("It should be above 0 and at most half the duration.")
            Field = "Modulation rate"
            MainStartup.ModulationRate = Convert.ToDouble(DalroLix.CheckForComas(ModulationRateTextBox.Text))
            If MainStartup.ModulationRate <= 0 Or MainStartup.ModulationRate > 100 Then Throw New ArgumentException("It should be above 0 and at most 100 Hz.")
            ' One period is two transitions and two steady states: 2 x (T + S) = 1000 / rate ms.
            Field = "Steady state duration"
            MainStartup.ModDisSteadyStateDuration = Convert.ToDouble(DalroLix.CheckForComas(SteadyStateDurationTextBox.Text))
            MainStartup.ModDisTransitionDuration = 500 / MainStartup.ModulationRate - MainStartup.ModDisSteadyStateDuration
            TransitionDurationTextBox.Text = MainStartup.ModDisTransitionDuration.ToString
            If MainStartup.ModDisSteadyStateDuration < 0 Or MainStartup.ModDisTransitionDuration <= 0 Then Throw New ArgumentException("It should be at least 0 and below half the modulation period.")
            MainStartup.ModulatorStartingPhases = ModulatorStartingPhasesComboBox.SelectedIndex
            MainStartup.NumberOfPairs = NumberofPairsComboBox.SelectedIndex
            For i As Integer = 0 To 4
                Field = "AM depth for d' = " & MainStartup.PredefinedDPrimes(i)
                MainStartup.AMDepthsForDprime(i) = Convert.ToDouble(DalroLix.CheckForComas(AMDepthBoxes(i).Text))
                If MainStartup.AMDepthsForDprime(i) > 0 Then Throw New ArgumentException("It should be at most 0 dB.")
                Field = "FM deviation for d' = " & MainStartup.PredefinedDPrimes(i)
                MainStartup.FMDepthsForDprime(i) = Convert.ToDouble(DalroLix.CheckForComas(FMDeviationBoxes(i).Text))
                If MainStartup.FMDepthsForDprime(i) <= 0 Or MainStartup.FMDepthsForDprime(i) >= MainStartup.SignalFrequency Then Throw New ArgumentException("It should be above 0 and below the carrier frequency.")
            Next
            InputDataValidation = True
        Catch ex As Exception
            MsgBox("Wrong value of " & Field & ". " & ex.Message, , MainStartup.Msg)
            InputDataValidation = False
        End Try
    End Function

    ''' <summary>
    ''' Validates the setup, sets the order of the scored pairs and the empty result table, and
    ''' opens the response box: five practice pairs at the largest d', then the scored pairs.
    ''' </summary>
    Private Sub StartButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartButton.Click
        If InputDataValidation() = True Then
            GetSignalsOrder()
            For i As Integer = 1 To 5
                MainStartup.FMDDFinalRes(i, 1) = MainStartup.AMDepthsForDprime(i - 1)
                MainStartup.FMDDFinalRes(i, 2) = MainStartup.FMDepthsForDprime(i - 1)
                MainStartup.FMDDFinalRes(i, 3) = 0
                MainStartup.FMDDFinalRes(i, 4) = 0
            Next
            MainStartup.InitialPairs = 5
            MainStartup.CurrentNumberOfPair = 0
            MainStartup.TrialNumber = 0
            MainStartup.ModulationTypeDiscriminationTrialSetupPresent = True
            ControlButtonGroupBox.Visible = False
            Me.Enabled = False
            Dim ResponseBoxIdentification As New ResponseBox
            ResponseBoxIdentification.Show()
        End If
    End Sub

    ''' <summary>
    ''' SignalsOrder(1..NumberOfPresentations) holds the d' row (1 to 5) of each scored pair, in
    ''' blocks of five that each hold every row once in random order.
    ''' </summary>
    Private Sub GetSignalsOrder()
        If MainStartup.NumberOfPairs = 0 Then
            MainStartup.NumberOfPresentations = 25
        Else
            MainStartup.NumberOfPresentations = 50
        End If
        ReDim MainStartup.SignalsOrder(MainStartup.NumberOfPresentations)
        Randomize()
        For Row As Integer = 0 To MainStartup.NumberOfPresentations / 5 - 1
            For Cols As Integer = 1 To 5
                MainStartup.SignalsOrder(Row * 5 + Cols) = Cols
            Next
            For Cols As Integer = 5 To 2 Step -1
                Dim k As Integer = CInt(Int(Cols * Rnd())) + 1
                Dim Swapped As Integer = MainStartup.SignalsOrder(Row * 5 + Cols)
                MainStartup.SignalsOrder(Row * 5 + Cols) = MainStartup.SignalsOrder(Row * 5 + k)
                MainStartup.SignalsOrder(Row * 5 + k) = Swapped
            Next
        Next
    End Sub

    Private Sub QuitBackButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QuitBackButton.Click
        MainStartup.ModulationTypeDiscriminationTrialSetupPresent = False
        Me.Hide()
        MainStartup.EnableStartingForm()
    End Sub

    ''' <summary>
    ''' Writes the example setup, with the values the boxes start with, to
    ''' Input_data\ModulationTypeDiscriminationExample\ModulationTypeDiscriminationExample.in.
    ''' </summary>
    Public Sub InputFileCreation()
        Dim RootFileName As String = "ModulationTypeDiscriminationExample"
        Dim InputFileName As String = RootFileName & ".in"
        Directory.SetCurrentDirectory(MainStartup.ApplicationRootDirectory)
        If Not Directory.Exists("Input_data") Then
            Directory.CreateDirectory("Input_data")
        End If
        Directory.SetCurrentDirectory("Input_data")
        If Not Directory.Exists(RootFileName) Then
            Directory.CreateDirectory(RootFileName)
        End If
        Directory.SetCurrentDirectory(RootFileName)

        Dim InputFile() As String = {"Input data to AM vs FM discrimination (psychometric function, 2 AFC)", _
            RootFileName, "L", "1000", "70", "1000", "500", "6", "10", "4", "75", "50", "0", "0", _
            "-20", "-16", "-12", "-8", "-4", "4", "8", "12", "16", "20"}

        If File.Exists(InputFileName) Then
            File.SetAttributes(InputFileName, FileAttributes.Normal)
        End If
        File.WriteAllLines(InputFileName, InputFile)
        File.SetAttributes(InputFileName, FileAttributes.ReadOnly)
        Directory.SetCurrentDirectory(MainStartup.ApplicationRootDirectory)
    End Sub

End Class
