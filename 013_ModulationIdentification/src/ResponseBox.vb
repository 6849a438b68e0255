' ResponseBox: the 2 AFC response box of the AM-versus-FM run that ModulationTypeDiscriminationTrial's Start opens,
' written from that caller, ModulationTypeDiscriminationSignalGeneration (what it reads) and FinalRes (what it shows).
Imports System.IO
Imports Microsoft.DirectX

Public Class ResponseBox
    Public SignalBuffer As DirectSound.SecondaryBuffer
    Public SoundDevice As DirectSound.Device
    ''' <summary>
    ''' Row of FMDDFinalRes (1 to 5, d' index + 1) of the scored pair being played.
    ''' </summary>
    Private CurrentRow As Integer

    Private Sub ResponseBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "Response Box : " & MainStartup.Method
        ' NumLock on, so the keypad's 1 and 2 answer; FinalRes and Stop turn it off again.
        Using NumLockProcess As System.Diagnostics.Process = System.Diagnostics.Process.Start(MainStartup.TempDirectory & "\numlock.exe", "on")
        End Using
    End Sub

    Private Sub ResponseBox_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        PlayPair()
    End Sub

    ''' <summary>
    ''' Plays one pair, FM in interval SignalInterval and AM in the other: while InitialPairs > 0 a
    ''' practice pair at the largest d', then the scored pair SignalsOrder(CurrentNumberOfPair + 1).
    ''' The answer buttons are enabled when the sound has ended.
    ''' </summary>
    Public Sub PlayPair()
        ResponseButton1.Enabled = False
        ResponseButton2.Enabled = False
        StopButton.Enabled = False
        If MainStartup.InitialPairs > 0 Then
            PairLabel.Text = "Practice pair " & (6 - MainStartup.InitialPairs).ToString & " of 5"
        Else
            CurrentRow = MainStartup.SignalsOrder(MainStartup.CurrentNumberOfPair + 1)
            MainStartup.CurrentAMDepth = MainStartup.AMDepthsForDprime(CurrentRow - 1)
            MainStartup.CurrentDeviation = MainStartup.FMDepthsForDprime(CurrentRow - 1)
            PairLabel.Text = "Pair " & (MainStartup.CurrentNumberOfPair + 1).ToString & " of " & MainStartup.NumberOfPresentations.ToString
        End If
        Me.Refresh()

        MainStartup.SignalInterval = CInt(Int(2 * Rnd())) + 1
        Directory.SetCurrentDirectory(MainStartup.ApplicationRootDirectory)
        Dim SignalPreparation As New ModulationTypeDiscriminationSignalGeneration
        SignalPreparation.ModulationTypeDiscriminationSignalPreparation(MainStartup.SignalInterval)

        If SoundDevice IsNot Nothing Then SoundDevice.Dispose()
        SoundDevice = New DirectSound.Device
        SoundDevice.SetCooperativeLevel(Me.Handle, DirectSound.CooperativeLevel.Priority)
        Dim SignalBufferDesc As New DirectSound.BufferDescription
        SignalBufferDesc.GlobalFocus = True
        SignalBufferDesc.ControlVolume = True
        SignalBufferDesc.CanGetCurrentPosition = True
        SignalBuffer = New DirectSound.SecondaryBuffer("#.wav", SignalBufferDesc, SoundDevice)
        SignalBuffer.Play(0, 0)
        Do While SignalBuffer.Status.Playing
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        SignalBuffer.Dispose()

        ResponseButton1.Enabled = True
        ResponseButton2.Enabled = True
        StopButton.Enabled = True
    End Sub

    ''' <summary>
    ''' Counts the answer (practice pairs only count down), then plays the next pair or, after the
    ''' last one, saves the results and shows FinalRes.
    ''' </summary>
    Public Sub PairAnswer(ByVal Response As Integer)
        If ResponseButton1.Enabled = False Then Exit Sub
        MainStartup.Response = Response
        MainStartup.TrialNumber += 1
        If MainStartup.InitialPairs > 0 Then
            MainStartup.InitialPairs -= 1
        Else
            MainStartup.CurrentNumberOfPair += 1
            MainStartup.FMDDFinalRes(CurrentRow, 3) += 1
            If Response = MainStartup.SignalInterval Then MainStartup.FMDDFinalRes(CurrentRow, 4) += 1
        End If

        If MainStartup.CurrentNumberOfPair = MainStartup.NumberOfPresentations Then
            SaveResults()
            Me.Close()
            Dim ResForm As New FinalRes
            ResForm.Show()
        Else
            PlayPair()
        End If
    End Sub

    Private Sub ResponseButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResponseButton1.Click
        PairAnswer(1)
    End Sub

    Private Sub ResponseButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResponseButton2.Click
        PairAnswer(2)
    End Sub

    Private Sub ResponseBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.NumPad1 Or e.KeyCode = Keys.D1 Then PairAnswer(1)
        If e.KeyCode = Keys.NumPad2 Or e.KeyCode = Keys.D2 Then PairAnswer(2)
    End Sub

    ''' <summary>
    ''' Breaks the run: nothing is saved and the setup is enabled again.
    ''' </summary>
    Private Sub StopButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StopButton.Click
        Me.Close()
        ModulationTypeDiscriminationTrial.Enabled = True
        ModulationTypeDiscriminationTrial.ControlButtonGroupBox.Visible = True
        Using NumLockProcess As System.Diagnostics.Process = System.Diagnostics.Process.Start(MainStartup.TempDirectory & "\numlock.exe", "off")
        End Using
    End Sub

    ''' <summary>
    ''' Writes the setup and the table of FMDDFinalRes to Out_Data\Subject\Nazwa, where Nazwa is
    ''' Subject_DDMMYY_n.out with n one above the number of that day's files, raised past any name
    ''' already in use.
    ''' </summary>
    Public Sub SaveResults()
        Dim OutDirectory As String = MainStartup.ApplicationRootDirectory & "\Out_Data\" & MainStartup.Subject
        Directory.CreateDirectory(OutDirectory)
        Dim DateString As String = Format(Now, "ddMMyy")
        Dim n As Integer = Directory.GetFiles(OutDirectory, MainStartup.Subject & "_" & DateString & "_*.out").Length + 1
        While File.Exists(OutDirectory & "\" & MainStartup.Subject & "_" & DateString & "_" & n.ToString & ".out")
            n = n + 1
        End While
        MainStartup.Nazwa = MainStartup.Subject & "_" & DateString & "_" & n.ToString & ".out"

        Dim Results As New List(Of String)
        Results.Add("AM vs. FM discrimination, psychometric function with 2 AFC")
        Results.Add("Subject: " & MainStartup.Subject & "    " & Now.ToString)
        Results.Add("Ear: " & MainStartup.Ear & "    Carrier frequency: " & MainStartup.SignalFrequency & " Hz    Level: " & MainStartup.SignalLevel & " dB    Level roving: " & MainStartup.SignalLevelRoving & " dB")
        Results.Add("Duration: " & MainStartup.SignalDuration_MS & " ms    ISI: " & MainStartup.isi_MS & " ms    Rise/fall time: " & MainStartup.RiseFallTime & " ms")
        Results.Add("Modulation rate: " & MainStartup.ModulationRate & " Hz    Steady state: " & MainStartup.ModDisSteadyStateDuration & " ms    Transition: " & MainStartup.ModDisTransitionDuration & " ms    Starting phases: " & MainStartup.ModulatorStartingPhases)
        Results.Add("")
        Results.Add("d'      AM depth (dB)   FM dev. (Hz)    No.Pres.   No.Correct")
        For i As Integer = 1 To 5
            Results.Add(MainStartup.PredefinedDPrimes(i - 1).PadRight(8) & MainStartup.FMDDFinalRes(i, 1).ToString.PadRight(16) & MainStartup.FMDDFinalRes(i, 2).ToString.PadRight(16) & MainStartup.FMDDFinalRes(i, 3).ToString.PadRight(11) & MainStartup.FMDDFinalRes(i, 4).ToString)
        Next
        File.WriteAllLines(OutDirectory & "\" & MainStartup.Nazwa, Results)
    End Sub

End Class
