Imports System.IO
Imports Microsoft.DirectX

''' <summary>
''' ResponseBox: the 2 AFC response box of the AM depth psychometric function, written from its
''' callers (AMDepthDiscriminationTrial.StartButton_Click, FinalRes, AMDepthDiscriminationDataRestoration)
''' on the model of 012_ModulationDetection's ResponseBox. InitialPairs practice pairs at the maximum
''' depth, then NumberOfPresentations scored pairs at AMDepthsPsychometric(SignalsOrder(n)), each made
''' by AM_DD_SignalGeneration into "#.wav" and played; the answer comes from the two buttons or the
''' keypad (1/2). AMDDFinalRes(i, 2) counts the pairs presented at depth i and (i, 3) the correct ones;
''' at the end the table goes to Out_Data\Subject\Nazwa and FinalRes shows it.
''' </summary>
Public Class ResponseBox
    Public SignalBuffer As DirectSound.SecondaryBuffer
    Public SoundDevice As Object = New DirectSound.Device
    Private AnswerExpected As Boolean = False

    Private Sub ResponseBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "Response Box : " & MainStartup.Method & ",  psychometric function"
        Label1.Text = "In which interval was the amplitude modulation deeper ?"
        Randomize()
    End Sub

    Private Sub ResponseBox_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        PlayNextPair()
    End Sub

    ''' <summary>
    ''' After the practice pairs the next scored depth is taken from SignalsOrder; the interval
    ''' with the deeper modulation is drawn at random (1 or 2).
    ''' </summary>
    Public Sub PlayNextPair()
        If MainStartup.InitialPairs <= 0 Then
            MainStartup.CurrentNumberOfPair += 1
            MainStartup.TestowaModulacja = MainStartup.AMDepthsPsychometric(MainStartup.SignalsOrder(MainStartup.CurrentNumberOfPair))
        End If
        MainStartup.SignalInterval = CInt(Int((2 * Rnd()) + 1))

        ResponseButton1.Enabled = False
        ResponseButton2.Enabled = False
        StopButton.Enabled = False
        Me.Refresh()

        Directory.SetCurrentDirectory(MainStartup.ApplicationRootDirectory)
        If MainStartup.ExperimentType.ToUpper = "NB" Then
            AM_DD_SignalGeneration.AM_DD_MakeNarrowBandOfNoise(MainStartup.SignalInterval)
        Else
            AM_DD_SignalGeneration.AM_DD_MakeSignal(MainStartup.SignalInterval)
        End If

        If Not SoundDevice Is Nothing Then SoundDevice.Dispose()
        SoundDevice = New DirectSound.Device
        SoundDevice.SetCooperativeLevel(Me.Handle, DirectSound.CooperativeLevel.Priority)
        Dim SignalBufferDesc As New DirectSound.BufferDescription
        SignalBufferDesc.Flags = DirectSound.BufferDescriptionFlags.GlobalFocus
        SignalBufferDesc.ControlVolume = True
        SignalBufferDesc.CanGetCurrentPosition = True
        SignalBufferDesc.StaticBuffer = True
        SignalBufferDesc.LocateInSoftware = (MainStartup.SoundCardResolution = 16)
        SignalBuffer = New DirectSound.SecondaryBuffer("#.wav", SignalBufferDesc, SoundDevice)
        SignalBuffer.Volume = 0

        ' The button of the interval being played turns blue; the second interval starts after
        ' SignalDuration + isi.
        Dim BytesPerSecond As Double = 2 * (MainStartup.SoundCardResolution / 8) * MainStartup.SamplingRate
        SignalBuffer.Play(0, DirectSound.BufferPlayFlags.Default)
        Do While SignalBuffer.Status.Playing
            Dim t As Double = SignalBuffer.PlayPosition / BytesPerSecond
            ResponseButton1.BackColor = If(t < MainStartup.SignalDuration, Color.Blue, Color.LightGray)
            ResponseButton2.BackColor = If(t >= MainStartup.SignalDuration + MainStartup.isi, Color.Blue, Color.LightGray)
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Loop
        SignalBuffer.Stop()
        SignalBuffer.Dispose()

        ResponseButton1.BackColor = Color.LightGray
        ResponseButton2.BackColor = Color.LightGray
        ResponseButton1.Enabled = True
        ResponseButton2.Enabled = True
        StopButton.Enabled = True
        MainStartup.TrialNumber += 1
        AnswerExpected = True
        Me.Focus()
    End Sub

    Private Sub ResponseButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResponseButton1.Click
        Answer(1, ResponseButton1)
    End Sub

    Private Sub ResponseButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResponseButton2.Click
        Answer(2, ResponseButton2)
    End Sub

    ''' <summary>
    ''' Keypad answers: 1 and 2, with Num Lock on or off (End and Down).
    ''' </summary>
    Private Sub ResponseBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.NumPad1, Keys.D1, Keys.End
                Answer(1, ResponseButton1)
            Case Keys.NumPad2, Keys.D2, Keys.Down
                Answer(2, ResponseButton2)
        End Select
    End Sub

    ''' <summary>
    ''' Scores one answer (green blink when right, red when wrong), then plays the next pair or
    ''' ends the run.
    ''' </summary>
    Public Sub Answer(ByVal Response As Integer, ByVal Button As Button)
        If Not AnswerExpected Then Exit Sub
        AnswerExpected = False
        ResponseButton1.Enabled = False
        ResponseButton2.Enabled = False
        MainStartup.Response = Response

        Dim Correct As Boolean = (Response = MainStartup.SignalInterval)
        If MainStartup.InitialPairs > 0 Then
            MainStartup.InitialPairs -= 1
        Else
            Dim j As Integer = MainStartup.SignalsOrder(MainStartup.CurrentNumberOfPair)
            MainStartup.AMDDFinalRes(j, 2) += 1
            If Correct Then MainStartup.AMDDFinalRes(j, 3) += 1
        End If

        Dim CalrelinPause As New DalroLix
        For i As Integer = 1 To 3
            Button.BackColor = If(Correct, Color.Lime, Color.Red)
            Button.Refresh()
            CalrelinPause.Pause(50)
            Button.BackColor = Color.LightGray
            Button.Refresh()
            CalrelinPause.Pause(50)
        Next

        If MainStartup.InitialPairs <= 0 And MainStartup.CurrentNumberOfPair >= MainStartup.NumberOfPresentations Then
            SaveResults()
            Me.Close()
            Dim ResForm As New FinalRes
            ResForm.Show()
            AMDepthDiscriminationTrial.AMDepthDiscriminationDataRestoration()
            MainStartup.ThresholdToolStripMenuItem.Enabled = True
            MainStartup.SettingsToolStripMenuItem.Enabled = True
            MainStartup.ModulationTrialToolStripMenuItem.Enabled = True
        Else
            PlayNextPair()
        End If
    End Sub

    ''' <summary>
    ''' Writes the settings and the AMDDFinalRes table to
    ''' ApplicationRootDirectory\Out_Data\Subject\Subject_ddmmyy_N.out (N counts the day's runs).
    ''' </summary>
    Public Sub SaveResults()
        Directory.SetCurrentDirectory(MainStartup.ApplicationRootDirectory)
        If Not Directory.Exists("Out_Data") Then Directory.CreateDirectory("Out_Data")
        Directory.SetCurrentDirectory("Out_Data")
        If Not Directory.Exists(MainStartup.Subject) Then Directory.CreateDirectory(MainStartup.Subject)
        Directory.SetCurrentDirectory(MainStartup.Subject)

        Dim Dzien As String = Date.Now.ToString("ddMMyy")
        Dim Files() As FileInfo = New DirectoryInfo(Directory.GetCurrentDirectory).GetFiles(MainStartup.Subject & "_" & Dzien & "_*.out")
        ' N starts at the count of the day's files plus one and is raised past any name already in
        ' use, so no earlier file is replaced.
        Dim Number As Integer = Files.Length + 1
        While File.Exists(MainStartup.Subject & "_" & Dzien & "_" & Convert.ToString(Number) & ".out")
            Number = Number + 1
        End While
        MainStartup.Nazwa = MainStartup.Subject & "_" & Dzien & "_" & Convert.ToString(Number) & ".out"

        Dim Wyniki As New List(Of String)
        Wyniki.Add("AM depth discrimination (psychometric function, " & MainStartup.Method & ") run at " & Date.Now)
        Wyniki.Add("Carrier ............................. = " & MainStartup.ExperimentType)
        Wyniki.Add("Headphones give ..................... = " & MainStartup.HeadphonesEmits & " dB SPL" & "   for " & MainStartup.Voltage & " V RMS")
        Wyniki.Add("Subject ............................. = " & MainStartup.Subject)
        Wyniki.Add("Test ear ............................ = " & MainStartup.Ear)
        If MainStartup.ExperimentType.ToUpper = "NB" Then
            Wyniki.Add("Noise band centre / bandwidth ....... = " & MainStartup.NBCentreFrequency & " / " & MainStartup.NBBandwidth & " Hz")
        Else
            Wyniki.Add("Signal frequency .................... = " & MainStartup.SignalFrequency & " Hz")
        End If
        Wyniki.Add("Signal level ........................ = " & MainStartup.SignalLevel & " dB SPL")
        Wyniki.Add("Stimulus duration ................... = " & MainStartup.SignalDuration_MS & " ms")
        Wyniki.Add("Inter-stimuli interval .............. = " & MainStartup.isi_MS & " ms")
        Wyniki.Add("Amplitude modulation rate ........... = " & MainStartup.AMModulationRate & " Hz")
        Wyniki.Add("Base-line AM depth .................. = " & MainStartup.BaseLineAMModulationDepth)
        Wyniki.Add("Signal rise/decay time .............. = " & MainStartup.RiseFallTime & " ms")
        Wyniki.Add("Signal level roving ................. = " & MainStartup.SignalLevelRoving & " dB")
        Wyniki.Add("-------------------------------------------------------")
        Wyniki.Add("AM depth      No. presented      No. correct")
        For i As Integer = 1 To 5
            Wyniki.Add(MainStartup.AMDDFinalRes(i, 1) & "      " & MainStartup.AMDDFinalRes(i, 2) & "      " & MainStartup.AMDDFinalRes(i, 3))
        Next
        File.WriteAllLines(MainStartup.Nazwa, Wyniki.ToArray())
        Directory.SetCurrentDirectory(MainStartup.ApplicationRootDirectory)
    End Sub

    ''' <summary>
    ''' Breaks the run off: the setup and the menu come back, nothing is saved.
    ''' </summary>
    Private Sub StopButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StopButton.Click
        AnswerExpected = False
        Me.Close()
        AMDepthDiscriminationTrial.Enabled = True
        MainStartup.ThresholdToolStripMenuItem.Enabled = True
        MainStartup.SettingsToolStripMenuItem.Enabled = True
        MainStartup.ModulationTrialToolStripMenuItem.Enabled = True
    End Sub
End Class
