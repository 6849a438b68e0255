Imports System.IO
Imports Microsoft.DirectX

''' <summary>
''' The 2AFC response box of a gap-detection run. No file of the first commit holds it: it is written from its callers
''' (Trial's Start, SignalGeneration's MakeNarrowBandOfNoise, MakeSignal and AddNoiseForGapDetection, Trial's
''' GapGreenSlider, FinalRes) after 012's response boxes. Each trial puts the gap in a random interval, lights each
''' interval's button while it plays, and takes the answer by button or, in keyboard mode, by the keypad. The first two
''' answers are practice; then GAP_MAIN.GapDuration is tracked 2d1u or 3d1u, divided or multiplied by BigStep up to the
''' 2nd turnpoint (4th of 12) and by SmallStep after it, to the last turnpoint.
''' </summary>
Public Class ResponseBox
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label1 As New Label
    Friend WithEvents ResponseButton1 As New Button
    Friend WithEvents ResponseButton2 As New Button
    Friend WithEvents StopButton As New Button
    Friend WithEvents KeyboardButton As New Button
    Protected Buttons As New List(Of Button)
    Private SoundDevice As DirectSound.Device
    Private SignalBuffer As DirectSound.SecondaryBuffer
    Private KeyboardActive As Boolean
    Private PresentationNumber As Integer

    Public Sub New()
        Me.Text = "Response box"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.KeyPreview = True
        Label1.Text = "Which interval contained the gap ?"
        Label1.SetBounds(20, 9, 480, 24)
        StopButton.Text = "Stop/Break"
        KeyboardButton.Text = "Keyboard"
        Me.Controls.AddRange(New Control() {Label1, StopButton, KeyboardButton})
        AddInterval(ResponseButton1)
        AddInterval(ResponseButton2)
    End Sub

    Protected Sub AddInterval(ByVal Interval As Button)
        Buttons.Add(Interval)
        Interval.Text = Convert.ToString(Buttons.Count)
        Interval.SetBounds(20 + 235 * (Buttons.Count - 1), 40, 215, 105)
        Interval.BackColor = Color.LightGray
        AddHandler Interval.Click, AddressOf ResponseButton_Click
        Me.Controls.Add(Interval)
        Me.ClientSize = New Size(20 + 235 * Buttons.Count, 220)
        KeyboardButton.SetBounds(20, 160, 208, 49)
        StopButton.SetBounds(Me.ClientSize.Width - 228, 160, 208, 49)
    End Sub

    Private Sub ResponseBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "Response Box : " & GAP_MAIN.Method & " and " & GAP_MAIN.Procedure & " procedure"
        ReDim GAP_MAIN.Turnpoints(GAP_MAIN.TotalNofTurnpoints)
        GAP_MAIN.Direction = "down"
        GAP_MAIN.NumberOfCOrrectAnswers = 0
        GAP_MAIN.TurnpointNumber = 0
        GAP_MAIN.InitialPairs = 3
        GAP_MAIN.GapDuration = Math.Min(GAP_MAIN.GapDuration, MaxGap())
        Using Numlock As Process = System.Diagnostics.Process.Start(GAP_MAIN.TempDirectory & "\numlock.exe", "off")
        End Using
        Me.Show()
        NextTrial()
    End Sub

    ''' <summary>
    ''' The longest gap that CreateGap can centre, with its two ramps, inside one interval (1 ms to spare).
    ''' </summary>
    Private Function MaxGap() As Double
        Return GAP_MAIN.SignalDuration * 1000 - 2 * GAP_MAIN.RiseDecayGAPTime - 1
    End Function

    ''' <summary>
    ''' Makes the trial's stimulus file (N#.wav with the additional band mixed in, or S#.wav), plays it and then lets
    ''' the intervals be answered.
    ''' </summary>
    Private Sub NextTrial()
        Dim Generator As New SignalGeneration
        Dim FileName As String = "S#.wav"
        GAP_MAIN.SignalInterval = CInt(Int(Buttons.Count * Rnd() + 1))
        For Each Interval In Buttons
            Interval.Enabled = False
            Interval.BackColor = Color.LightGray
        Next
        StopButton.Enabled = False
        KeyboardButton.Enabled = False
        Me.Refresh()
        Directory.SetCurrentDirectory(GAP_MAIN.ApplicationRootDirectory)
        If Trial.SignalTypeComboBox.SelectedIndex = 0 Then
            FileName = "N#.wav"
            Dim Stimulus As Double() = Generator.MakeNarrowBandOfNoise(GAP_MAIN.SignalInterval)
            Dim Added As Double() = Generator.AddNoiseForGapDetection()
            Dim Silence(Stimulus.Length - 1) As Double
            For i = 1 To Math.Min(Stimulus.Length, Added.Length) - 1
                Stimulus(i) += Added(i)
            Next
            Dim Writer As New NoiseGeneration
            Dim Left As Double() = If(GAP_MAIN.Ear.ToUpper = "L", Stimulus, Silence)
            Dim Right As Double() = If(GAP_MAIN.Ear.ToUpper = "L", Silence, Stimulus)
            If GAP_MAIN.SoundCardResolution = 24 Then
                Writer.SaveSignalTo24BIT_WaveFile(Left, Right, FileName, GAP_MAIN.SamplingRate)
            Else
                Writer.SaveSignalToWaveFile(Left, Right, FileName, GAP_MAIN.SamplingRate, "B")
            End If
        Else
            Generator.MakeSignal(GAP_MAIN.SignalInterval)
        End If
        If Not File.Exists(FileName) Then ' not written: the writer has said that the level cannot be achieved
            BeginInvoke(New EventHandler(AddressOf StopButton_Click), Me, EventArgs.Empty)
            Return
        End If
        Play(FileName)
        StopButton.Enabled = True
        KeyboardButton.Enabled = True
        For Each Interval In Buttons
            Interval.Enabled = True
        Next
        If KeyboardActive Then KeyboardButton.Focus()
    End Sub

    ''' <summary>
    ''' Plays the file once; the button of the interval under the play cursor is blue.
    ''' </summary>
    Private Sub Play(ByVal FileName As String)
        SoundDevice = New DirectSound.Device
        SoundDevice.SetCooperativeLevel(Me.Handle, DirectSound.CooperativeLevel.Priority)
        Dim Description As New DirectSound.BufferDescription
        Description.GlobalFocus = True
        Description.ControlVolume = True
        Description.CanGetCurrentPosition = True
        Description.StaticBuffer = True
        Description.LocateInSoftware = GAP_MAIN.SoundCardResolution = 16
        SignalBuffer = New DirectSound.SecondaryBuffer(FileName, Description, SoundDevice)
        Dim BytesPerSecond As Double = 2 * GAP_MAIN.SoundCardResolution / 8 * GAP_MAIN.SamplingRate
        SignalBuffer.Play(0, DirectSound.BufferPlayFlags.Default)
        Do While SignalBuffer.Status.Playing
            Dim Time As Double = SignalBuffer.PlayPosition / BytesPerSecond
            For i = 0 To Buttons.Count - 1
                Dim Start As Double = i * (GAP_MAIN.SignalDuration + GAP_MAIN.isi)
                Buttons(i).BackColor = If(Time >= Start And Time < Start + GAP_MAIN.SignalDuration, Color.Blue, Color.LightGray)
            Next
            Application.DoEvents()
        Loop
        SignalBuffer.Stop()
        SignalBuffer.Dispose()
        SoundDevice.Dispose()
        For Each Interval In Buttons
            Interval.BackColor = Color.LightGray
        Next
    End Sub

    Private Sub ResponseButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Answer(Buttons.IndexOf(CType(sender, Button)) + 1)
    End Sub

    Private Sub ResponseBox_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        Dim Key As Integer = e.KeyCode - Keys.NumPad0
        If KeyboardActive And Key >= 1 And Key <= Buttons.Count AndAlso Buttons(0).Enabled Then Answer(Key)
    End Sub

    ''' <summary>
    ''' Three flashes of the chosen button, lime if it held the gap and red if not; then the next trial, unless the
    ''' answer ended the run.
    ''' </summary>
    Private Sub Answer(ByVal Response As Integer)
        Dim Pause As New DalroLix
        Dim Chosen As Button = Buttons(Response - 1)
        For Each Interval In Buttons
            Interval.Enabled = False
        Next
        GAP_MAIN.Response = Response
        For a = 1 To 3
            Pause.Pause(50)
            Chosen.BackColor = If(Response = GAP_MAIN.SignalInterval, Color.Lime, Color.Red)
            Chosen.Refresh()
            Pause.Pause(50)
            Chosen.BackColor = Color.LightGray
            Chosen.Refresh()
        Next
        GAP_MAIN.InitialPairs -= 1
        If GAP_MAIN.InitialPairs > 0 OrElse GapMainExperiment(Response) Then NextTrial()
    End Sub

    ''' <summary>
    ''' One scored answer of the staircase. The first sets the direction; MaxNumOfCorrectAnswers right answers in a row
    ''' shorten the gap, one wrong answer lengthens it, and each change of direction is a turnpoint. Returns False once
    ''' the last turnpoint ended the run.
    ''' </summary>
    Private Function GapMainExperiment(ByVal Response As Integer) As Boolean
        Dim Correct As Boolean = Response = GAP_MAIN.SignalInterval
        Dim BigTurnpoints As Integer = If(GAP_MAIN.TotalNofTurnpoints = 12, 4, 2)
        Dim StepSize As Double = If(GAP_MAIN.TurnpointNumber < BigTurnpoints, GAP_MAIN.BigStep, GAP_MAIN.SmallStep)
        GAP_MAIN.MaxNumOfCorrectAnswers = If(GAP_MAIN.Procedure = "3d1u", 3, 2)
        PresentationNumber += 1
        If PresentationNumber = 1 Then GAP_MAIN.Direction = If(Correct, "down", "up")
        If Correct Then
            GAP_MAIN.NumberOfCOrrectAnswers += 1
            If GAP_MAIN.NumberOfCOrrectAnswers = GAP_MAIN.MaxNumOfCorrectAnswers Then
                GAP_MAIN.NumberOfCOrrectAnswers = 0
                If GAP_MAIN.Direction = "up" Then Turnpoint()
                GAP_MAIN.Direction = "down"
                GAP_MAIN.GapDuration = GAP_MAIN.GapDuration / StepSize
            End If
        Else
            GAP_MAIN.NumberOfCOrrectAnswers = 0
            If GAP_MAIN.Direction = "down" Then Turnpoint()
            GAP_MAIN.Direction = "up"
            GAP_MAIN.GapDuration = Math.Min(GAP_MAIN.GapDuration * StepSize, MaxGap())
        End If
        If GAP_MAIN.TurnpointNumber < GAP_MAIN.TotalNofTurnpoints Then Return True
        FinalCalculation()
        SaveResults()
        Me.Close()
        Dim Result As New FinalRes
        Result.Show()
        Return False
    End Function

    Private Sub Turnpoint()
        GAP_MAIN.TurnpointNumber += 1
        GAP_MAIN.Turnpoints(GAP_MAIN.TurnpointNumber) = GAP_MAIN.GapDuration
        Trial.GapGreenSlider()
    End Sub

    ''' <summary>
    ''' Mean (Res(1)) and standard deviation (Res(2)) of the gap at the last 4, 8 or 8 of 8, 10 or 12 turnpoints, as
    ''' the set-up's help text says.
    ''' </summary>
    Public Sub FinalCalculation()
        Dim Used As Integer = If(GAP_MAIN.TotalNofTurnpoints = 8, 4, 8)
        Dim Last As IEnumerable(Of Double) = GAP_MAIN.Turnpoints.Skip(GAP_MAIN.TotalNofTurnpoints - Used + 1).Take(Used)
        GAP_MAIN.Res(1) = Last.Average()
        GAP_MAIN.Res(2) = Math.Sqrt(Last.Sum(Function(x) (x - GAP_MAIN.Res(1)) ^ 2) / Used)
    End Sub

    ''' <summary>
    ''' Writes Out_Data\Subject\Subject_DDMMYY_n.out under the program folder: the run's settings, its turnpoints,
    ''' the threshold and its SD. Nazwa is the file's name.
    ''' </summary>
    Private Sub SaveResults()
        Dim Folder As String = GAP_MAIN.ApplicationRootDirectory & "\Out_Data\" & GAP_MAIN.Subject
        Dim Day As String = Now.ToString("ddMMyy")
        Directory.CreateDirectory(Folder)
        Dim Number As Integer = Directory.GetFiles(Folder, GAP_MAIN.Subject & "_" & Day & "_*.out").Length + 1
        Do While File.Exists(Folder & "\" & GAP_MAIN.Subject & "_" & Day & "_" & Convert.ToString(Number) & ".out")
            Number += 1
        Loop
        GAP_MAIN.Nazwa = GAP_MAIN.Subject & "_" & Day & "_" & Convert.ToString(Number) & ".out"
        Dim Used As Integer = If(GAP_MAIN.TotalNofTurnpoints = 8, 4, 8)
        Dim Lines As String() = {
            "Gap detection software run at " & Convert.ToString(Now),
            "Method: " & GAP_MAIN.Method & ", " & GAP_MAIN.Procedure & ", " & Convert.ToString(GAP_MAIN.TotalNofTurnpoints) & " turnpoints",
            "Subject: " & GAP_MAIN.Subject & "   Ear: " & GAP_MAIN.Ear,
            "Signal: " & Trial.SignalTypeComboBox.Text,
            "Signal duration = " & Convert.ToString(GAP_MAIN.SignalDuration * 1000) & " ms, ISI = " & Convert.ToString(GAP_MAIN.isi * 1000) & " ms",
            "Gap rise/fall time = " & Convert.ToString(GAP_MAIN.RiseDecayGAPTime) & " ms, initial gap = " & Convert.ToString(GAP_MAIN.InitialGapDuration) & " ms",
            "------------------------------------------------------------",
            "Turnpoints [ms]: " & String.Join("   ", GAP_MAIN.Turnpoints.Skip(1).Select(Function(x) Convert.ToString(Math.Round(x, 2)))),
            "------------------------------------------------------------",
            "Threshold  (ARITHMETIC mean of last " & Convert.ToString(Used) & " turnpoints) =  " & Convert.ToString(Math.Round(GAP_MAIN.Res(1), 2)) & " ms",
            "and its standard deviation = " & Convert.ToString(Math.Round(GAP_MAIN.Res(2), 2)) & " ms"}
        File.WriteAllLines(Folder & "\" & GAP_MAIN.Nazwa, Lines)
    End Sub

    Private Sub StopButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles StopButton.Click
        Me.Close()
        Trial.GapGreenSliderOff()
        Using Numlock As Process = System.Diagnostics.Process.Start(GAP_MAIN.TempDirectory & "\numlock.exe", "off")
        End Using
        Trial.Show()
        Trial.Enabled = True
    End Sub

    ''' <summary>
    ''' NumLock off: numlock.exe turns it on and the keypad answers; otherwise it is turned off again.
    ''' </summary>
    Private Sub KeyboardButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KeyboardButton.Click
        KeyboardActive = Not My.Computer.Keyboard.NumLock
        Using Numlock As Process = System.Diagnostics.Process.Start(GAP_MAIN.TempDirectory & "\numlock.exe", If(KeyboardActive, "on", "off"))
        End Using
        KeyboardButton.ForeColor = If(KeyboardActive, Color.Green, Color.Black)
    End Sub
End Class
