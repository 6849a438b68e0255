Imports System.IO
Imports Microsoft.DirectX

''' <summary>
''' Response box of a frequency discrimination run (2 AFC; ResponseBox_3AFC adds the third
''' interval). It exists in no file of the first commit: written after 012_ModulationDetection's
''' ResponseBox, with the adaptive track on MainStartup.CurrentFrequencyDifference, the stimuli of
''' SignalGenerationFrequencyDiscrimination, the result file in Output_data and FinalRes.
''' </summary>
Public Class ResponseBox
    Public SignalBuffer As DirectSound.SecondaryBuffer
    Public SoundDevice As Object = New DirectSound.Device
    Public StopPressed As Boolean = False
    Protected NumberOfIntervals As Integer = 2
    Dim Counter As Integer = 0
    Private KeyboardButtonPressed As Boolean = False
    Private Flag As Boolean = False

    ''' <summary>
    ''' Resets the adaptive track and plays the first trial from inside Load.
    ''' </summary>
    Sub ResponseBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "Response Box : " & MainStartup.Method & " and " & MainStartup.Procedure & " procedure"
        If NumberOfIntervals = 3 Then
            ResponseButton3.Visible = True
            Me.ClientSize = New Size(800, 254)
        End If
        MainStartup.Direction = "down"
        MainStartup.PreviousAnswer = "Incorrect"
        MainStartup.NumberOfCOrrectAnswers = 0
        MainStartup.TurnpointNumber = 0
        MainStartup.SmallStep = 5 / 4
        MainStartup.CurrentFrequencyDifference = MainStartup.InitialFrequencyDifference
        ' A value of 3 gives two unscored trials before the staircase starts.
        MainStartup.InitialPairs = 3
        ReDim MainStartup.Turnpoints(MainStartup.TotalNofTurnpoints)

        If MainStartup.FrequencyDiscriminationTrialSetupPresent Then
            FrequencyDiscriminationTrial.Visible = True
            FrequencyDiscriminationTrial.Enabled = False
            FrequencyDiscriminationTrial.FrequencyDiscriminationDataRestoration()
            Application.DoEvents()
        End If

        ' NumLock starts off; KeyboardButton_Click turns it on when keyboard mode is chosen.
        Using NumLockProcess As System.Diagnostics.Process = System.Diagnostics.Process.Start(MainStartup.TempDirectory & "\numlock.exe", "off")
        End Using
        Me.Show()
        Dim AlertFun As New DalroLix
        AlertFun.Pause(500)
        Me.TopMost = True
        Me.Refresh()
        FiveInitials()
    End Sub

    ''' <summary>
    ''' Closes the form and hands control back to the setup form and the main menus.
    ''' </summary>
    Public Sub StopButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles StopButton.Click
        Me.Close()
        If MainStartup.FrequencyDiscriminationTrialSetupPresent Then
            FrequencyDiscriminationTrial.GreenSliderOff()
            FrequencyDiscriminationTrial.Visible = True
            FrequencyDiscriminationTrial.Enabled = True
            FrequencyDiscriminationTrial.TopMost = True
            FrequencyDiscriminationTrial.FrequencyDiscriminationDataRestoration()
        End If
        MainStartup.ThresholdToolStripMenuItem.Enabled = True
        MainStartup.SettingsToolStripMenuItem.Enabled = True
        MainStartup.ModulationTrialToolStripMenuItem.Enabled = True
        Me.StopPressed = True
        MainStartup.SuccesfullyFinished = False
        Using NumLockProcess As System.Diagnostics.Process = System.Diagnostics.Process.Start(MainStartup.TempDirectory & "\numlock.exe", "off")
        End Using
    End Sub

    ''' <summary>
    ''' Plays one trial without scoring it; the answers to the first two trials only call it again.
    ''' </summary>
    Public Sub FiveInitials()
        ' Picks the interval, 1 to NumberOfIntervals, that carries the higher tone or band.
        MainStartup.SignalInterval = CInt(Int((NumberOfIntervals * Rnd()) + 1))
        PlayTrial()
    End Sub

    ''' <summary>
    ''' Writes the trial's stimuli to "#.wav", plays them and lights the button of the interval
    ''' being played; the answer buttons are enabled when playback ends.
    ''' </summary>
    Public Sub PlayTrial()
        Dim Stimuli As New SignalGenerationFrequencyDiscrimination
        Dim Buttons() As Button = {ResponseButton1, ResponseButton2, ResponseButton3}
        ' 2 × bytes per sample: 4 for 16-bit, 6 for 24-bit; times SamplingRate and a duration it
        ' gives a byte offset in the buffer.
        Dim PlayPositionatStart As Integer = CInt(2 * (MainStartup.SoundCardResolution / 8))
        Dim PlayPosition As Integer

        MainStartup.Response = 0
        For k As Integer = 0 To NumberOfIntervals - 1
            Buttons(k).BackColor = System.Drawing.Color.LightGray
            Buttons(k).Enabled = False
        Next
        StopButton.Enabled = False
        KeyboardButton.Enabled = False
        Me.Refresh()

        If MainStartup.FrequencyDiscriminationTrialSetupPresent = True Then
            If MainStartup.ExperimentType.ToUpper = "NB" Then
                Stimuli.MakeNoiseBandFrequencyDiscriminationStimuli(MainStartup.SignalInterval)
            Else
                Stimuli.MakeSingleSinusoidalFrequencyDiscriminationStimuli(MainStartup.SignalInterval)
            End If
        End If

        If Not SignalBuffer Is Nothing Then SignalBuffer.Dispose()
        If Not SoundDevice Is Nothing Then CType(SoundDevice, IDisposable).Dispose()
        SoundDevice = New DirectSound.Device
        SoundDevice.SetCooperativeLevel(Me.Handle, DirectSound.CooperativeLevel.Priority)
        Dim SignalBufferDesc As New DirectSound.BufferDescription
        SignalBufferDesc.Flags = DirectSound.BufferDescriptionFlags.GlobalFocus
        SignalBufferDesc.GlobalFocus = True
        SignalBufferDesc.ControlPan = True
        SignalBufferDesc.ControlPositionNotify = True
        SignalBufferDesc.ControlVolume = True
        SignalBufferDesc.CanGetCurrentPosition = True
        SignalBufferDesc.StaticBuffer = True
        ' LocateInSoftware must be False for 24 bit cards.
        SignalBufferDesc.LocateInSoftware = (MainStartup.SoundCardResolution = 16)
        SignalBuffer = New DirectSound.SecondaryBuffer("#.wav", SignalBufferDesc, SoundDevice)
        Directory.SetCurrentDirectory(MainStartup.ApplicationRootDirectory)
        SignalBuffer.SetCurrentPosition(10)
        SignalBuffer.Volume = 0

        Application.DoEvents()
        SignalBuffer.Play(0, 0)
        Do While SignalBuffer.Status.Playing
            ' 16-bit buffers are tracked by WritePosition and 24-bit ones by PlayPosition.
            If MainStartup.SoundCardResolution = 16 Then
                PlayPosition = SignalBuffer.WritePosition
            Else
                PlayPosition = SignalBuffer.PlayPosition
            End If
            ' Button k stays blue from the start of interval k until 50 ms before its end.
            For k As Integer = 1 To NumberOfIntervals
                If PlayPosition >= PlayPositionatStart * MainStartup.SamplingRate * (k - 1) * (MainStartup.SignalDuration + MainStartup.isi) And PlayPosition < PlayPositionatStart * MainStartup.SamplingRate * ((k - 1) * (MainStartup.SignalDuration + MainStartup.isi) + MainStartup.SignalDuration - 0.05) Then
                    Buttons(k - 1).BackColor = System.Drawing.Color.Blue
                Else
                    Buttons(k - 1).BackColor = System.Drawing.Color.LightGray
                End If
                Buttons(k - 1).Refresh()
            Next
            Application.DoEvents()
        Loop
        SignalBuffer.Stop()

        For k As Integer = 0 To NumberOfIntervals - 1
            Buttons(k).BackColor = System.Drawing.Color.LightGray
            Buttons(k).Enabled = True
        Next
        StopButton.Enabled = True
        KeyboardButton.Enabled = True
        ' Re-arms numpad answers once all intervals have played.
        MainStartup.KeyBoardActive = True
        ' TrialNumber counts every presented trial, unscored ones included.
        MainStartup.TrialNumber += 1
        Application.DoEvents()
        ' In keyboard mode, focus returns to KeyboardButton so its KeyDown handler receives the
        ' numpad keys.
        If KeyboardButtonPressed Then
            KeyboardButton.Select()
            KeyboardButton.Focus()
            Flag = True
            KeyboardButton.PerformClick()
            Flag = False
        End If
    End Sub

    Private Sub ResponseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResponseButton1.Click, ResponseButton2.Click, ResponseButton3.Click
        Answer(CInt(CType(sender, Button).Text))
    End Sub

    ''' <summary>
    ''' Three 50 ms blinks of the chosen button: green if its interval held the higher stimulus, red
    ''' otherwise. Then the next unscored trial, or the answer goes to the staircase.
    ''' </summary>
    Public Sub Answer(ByVal Response As Integer)
        Dim Buttons() As Button = {ResponseButton1, ResponseButton2, ResponseButton3}
        Dim CalrelinPause As New DalroLix
        MainStartup.KeyBoardActive = False
        MainStartup.Response = Response
        For k As Integer = 0 To NumberOfIntervals - 1
            Buttons(k).Enabled = False
        Next
        MainStartup.InitialPairs = MainStartup.InitialPairs - 1
        For i As Integer = 1 To 3 '3 blinks
            CalrelinPause.Pause(50)
            If MainStartup.SignalInterval = Response Then
                Buttons(Response - 1).BackColor = System.Drawing.Color.Lime
            Else
                Buttons(Response - 1).BackColor = System.Drawing.Color.Red
            End If
            Buttons(Response - 1).Refresh()
            CalrelinPause.Pause(50)
            Buttons(Response - 1).BackColor = System.Drawing.Color.LightGray
            Buttons(Response - 1).Refresh()
        Next
        CalrelinPause.Pause(100)
        Application.DoEvents()

        If MainStartup.InitialPairs > 0 Then
            FiveInitials()
        Else
            If MainStartup.FrequencyDiscriminationTrialSetupPresent Then
                FrequencyDiscriminationMainExperiment(Response)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Scores one answer on the adaptive track of CurrentFrequencyDifference: MaxNumOfCorrectAnswers
    ''' correct answers in a row divide it by the step, a wrong answer multiplies it. A change of
    ''' direction is a turnpoint. After TotalNofTurnpoints turnpoints the result is computed, saved
    ''' and shown; otherwise the next trial is played.
    ''' </summary>
    Public Sub FrequencyDiscriminationMainExperiment(ByVal Response As Integer)
        Dim lSmallStep As Integer
        Dim SmallStep As Double

        If MainStartup.Procedure = "2d1u" Then MainStartup.MaxNumOfCorrectAnswers = 2
        If MainStartup.Procedure = "3d1u" Then MainStartup.MaxNumOfCorrectAnswers = 3

        MainStartup.SmallStep = 5 / 4
        If MainStartup.TotalNofTurnpoints = 12 Then
            lSmallStep = 1
        Else
            lSmallStep = 2
        End If
        ' The step factor shrinks as the run goes on: 1.25³, then 1.25², then 1.25.
        If MainStartup.TurnpointNumber <= 2 / lSmallStep Then
            SmallStep = MainStartup.SmallStep * MainStartup.SmallStep * MainStartup.SmallStep
        ElseIf MainStartup.TurnpointNumber <= 4 / lSmallStep Then
            SmallStep = MainStartup.SmallStep * MainStartup.SmallStep
        Else
            SmallStep = MainStartup.SmallStep
        End If

        If MainStartup.TurnpointNumber < MainStartup.TotalNofTurnpoints Then
            If Response = MainStartup.SignalInterval Then
                Counter += 1
                If Counter = 1 Then MainStartup.Direction = "down"
                MainStartup.Answer = "Correct"
                MainStartup.NumberOfCOrrectAnswers = MainStartup.NumberOfCOrrectAnswers + 1
                If MainStartup.NumberOfCOrrectAnswers = MainStartup.MaxNumOfCorrectAnswers Then
                    ' The turnpoint is stored at the difference in force before it is lowered.
                    If MainStartup.Direction = "up" Then
                        MainStartup.TurnpointNumber += 1
                        FrequencyDiscriminationTrial.GreenSlider()
                        MainStartup.Turnpoints(MainStartup.TurnpointNumber) = MainStartup.CurrentFrequencyDifference
                    End If
                    MainStartup.Direction = "down"
                    MainStartup.NumberOfCOrrectAnswers = 0
                    MainStartup.CurrentFrequencyDifference = MainStartup.CurrentFrequencyDifference / SmallStep
                End If
            Else
                Counter += 1
                If Counter = 1 Then MainStartup.Direction = "up"
                MainStartup.Answer = "Incorrect"
                ' A wrong answer after a completed correct run, or on the way down, is a turnpoint.
                If MainStartup.PreviousAnswer = "Correct" Then
                    If MainStartup.NumberOfCOrrectAnswers = 0 Or MainStartup.Direction = "down" Then
                        MainStartup.TurnpointNumber += 1
                        FrequencyDiscriminationTrial.GreenSlider()
                        MainStartup.Turnpoints(MainStartup.TurnpointNumber) = MainStartup.CurrentFrequencyDifference
                    End If
                    MainStartup.NumberOfCOrrectAnswers = 0
                End If
                MainStartup.Direction = "up"
                MainStartup.CurrentFrequencyDifference = MainStartup.CurrentFrequencyDifference * SmallStep
            End If
            MainStartup.PreviousAnswer = MainStartup.Answer
        End If

        If MainStartup.TurnpointNumber < MainStartup.TotalNofTurnpoints Then
            MainStartup.SignalInterval = CInt(Int((NumberOfIntervals * Rnd()) + 1))
            PlayTrial()
        Else
            Me.Hide()
            MainStartup.RESP = FinalCalculation(MainStartup.Turnpoints)
            SaveResults()
            DisplayFinalResult()
        End If
    End Sub

    ''' <summary>
    ''' Geometric mean of the later turnpoints, dropping the first 4 of 12 (otherwise 2): Res(1)
    ''' the mean, Res(2) the SD of the log10 values, Res(3) half the width between Res(1)·10^Res(2)
    ''' and Res(1)/10^Res(2).
    ''' </summary>
    Public Function FinalCalculation(ByVal Turnpoints() As Double) As Double()
        Dim i, Geom_Ini_TP As Integer
        If MainStartup.TotalNofTurnpoints = 12 Then
            Geom_Ini_TP = 4
        Else
            Geom_Ini_TP = 2
        End If
        For i = 1 To 6
            MainStartup.Res(i) = 0.0#
        Next i
        For i = Geom_Ini_TP + 1 To MainStartup.TotalNofTurnpoints
            MainStartup.Res(1) = MainStartup.Res(1) + Math.Log10(Turnpoints(i))
        Next i
        MainStartup.Res(1) = 10.0 ^ (MainStartup.Res(1) / (MainStartup.TotalNofTurnpoints - Geom_Ini_TP))
        'standard deviation of log values
        For i = Geom_Ini_TP + 1 To MainStartup.TotalNofTurnpoints
            MainStartup.Res(2) = MainStartup.Res(2) + (Math.Log10(Turnpoints(i)) - Math.Log10(MainStartup.Res(1))) ^ 2
        Next i
        MainStartup.Res(2) = Math.Sqrt(MainStartup.Res(2) / (MainStartup.TotalNofTurnpoints - Geom_Ini_TP))
        'Corresponding interval of SD
        MainStartup.Res(3) = ((MainStartup.Res(1) * (10.0 ^ MainStartup.Res(2))) - (MainStartup.Res(1) / (10.0 ^ MainStartup.Res(2)))) / 2.0
        Return MainStartup.Res
    End Function

    ''' <summary>
    ''' Writes the report as Output_data\&lt;Subject&gt;\&lt;Subject&gt;_DDMMYY_&lt;n&gt;.out under
    ''' ApplicationRootDirectory, n counting the subject's runs of the day; its name is Nazwa.
    ''' </summary>
    Public Sub SaveResults()
        Dim CalrelinPause As New DalroLix
        Dim Wyniki_do_pliku As New List(Of String)
        Dim dzien, miesiac, Rok, s, Row As String
        Directory.SetCurrentDirectory(MainStartup.ApplicationRootDirectory)
        dzien = Date.Now.Day.ToString("00")
        miesiac = Date.Now.Month.ToString("00")
        Rok = (Date.Now.Year Mod 100).ToString("00")
        If Not Directory.Exists("Output_data") Then Directory.CreateDirectory("Output_data")
        Directory.SetCurrentDirectory("Output_data")
        If Not Directory.Exists(MainStartup.Subject) Then Directory.CreateDirectory(MainStartup.Subject)
        Directory.SetCurrentDirectory(MainStartup.Subject)
        Dim Files() As FileInfo = New DirectoryInfo(Directory.GetCurrentDirectory).GetFiles(MainStartup.Subject + "_" + dzien + miesiac + Rok + "_*.out")
        Dim Number As Integer = Files.Length + 1
        While File.Exists(MainStartup.Subject + "_" + dzien + miesiac + Rok + "_" + Convert.ToString(Number) + ".out")
            Number = Number + 1
        End While
        MainStartup.Nazwa = MainStartup.Subject + "_" + dzien + miesiac + Rok + "_" + Convert.ToString(Number) + ".out"

        s = " using " & MainStartup.Method & " and " & MainStartup.Procedure & "  decision rule."
        Wyniki_do_pliku.Add("Frequency discrimination software run at " & Date.Now)
        If MainStartup.ExperimentType.ToUpper = "NB" Then
            Wyniki_do_pliku.Add("Frequency discrimination threshold for a narrow band of noise" & s)
        Else
            Wyniki_do_pliku.Add("Frequency discrimination threshold for a sinusoid" & s)
        End If
        Wyniki_do_pliku.Add("Headphones give ..................... = " & MainStartup.HeadphonesEmits & " dB SPL" & "   for " & MainStartup.Voltage & " V RMS")
        Wyniki_do_pliku.Add("Maximum level for a sinewave ........ = " & Math.Round(CalrelinPause.LevelCalc(MainStartup.MeasuredVoltage), 0) & " dB")
        Wyniki_do_pliku.Add("Subject ............................. = " & MainStartup.Subject)
        Wyniki_do_pliku.Add("Test ear ............................ = " & MainStartup.Ear)
        If MainStartup.ExperimentType.ToUpper = "NB" Then
            Wyniki_do_pliku.Add("Centre Frequency of the band ........ = " & MainStartup.NBCentreFrequency & " Hz")
            Wyniki_do_pliku.Add("Bandwidth  .......................... = " & MainStartup.NBBandwidth & " Hz")
        Else
            Wyniki_do_pliku.Add("Signal frequency .................... = " & MainStartup.SignalFrequency & " Hz")
        End If
        Wyniki_do_pliku.Add("Signal level ........................ = " & MainStartup.SignalLevel & " dB SPL")
        Wyniki_do_pliku.Add("Stimulus duration ................... = " & MainStartup.SignalDuration * 1000 & " ms")
        Wyniki_do_pliku.Add("Inter-stimuli interval .............. = " & MainStartup.isi * 1000 & " ms")
        Wyniki_do_pliku.Add("Initial frequency difference ........ = " & MainStartup.InitialFrequencyDifference & " Hz")
        Wyniki_do_pliku.Add("Frequency roving .................... = " & MainStartup.FrequencyRoving & " %")
        Wyniki_do_pliku.Add("Signal level roving ................. = " & MainStartup.SignalLevelRoving & " dB")
        Wyniki_do_pliku.Add("Signal rise/decay time .............. = " & MainStartup.RiseDecayTime & " ms")
        Wyniki_do_pliku.Add("-------------------------------------------------------")
        Wyniki_do_pliku.Add("The following turnpoints were determined:")
        ' Turnpoints are written four per row.
        Row = ""
        For i As Integer = 1 To MainStartup.TotalNofTurnpoints
            Row = Row & Math.Round(MainStartup.Turnpoints(i), 3) & "          "
            If i Mod 4 = 0 Or i = MainStartup.TotalNofTurnpoints Then
                Wyniki_do_pliku.Add(Row.Trim)
                Row = ""
            End If
        Next
        Dim FinalTPTU As Integer = MainStartup.TotalNofTurnpoints - 2
        If MainStartup.TotalNofTurnpoints = 12 Then FinalTPTU = 8
        Wyniki_do_pliku.Add("-------------------------------------------------------")
        Wyniki_do_pliku.Add("Threshold (geometric mean of last " & FinalTPTU & " turnpoints) =  " & Convert.ToString(Math.Round(MainStartup.Res(1), 2)) & " Hz")
        Wyniki_do_pliku.Add("SD of log values at last " & FinalTPTU & " turnpoints = " & Convert.ToString(Math.Round(MainStartup.Res(2), 2)))
        Wyniki_do_pliku.Add("Equivalent value of SD = " & Convert.ToString(Math.Round(MainStartup.Res(3), 2)) & " Hz")
        Wyniki_do_pliku.Add("################################################################################################")
        File.WriteAllLines(MainStartup.Nazwa, Wyniki_do_pliku)
        Directory.SetCurrentDirectory(MainStartup.ApplicationRootDirectory)
    End Sub

    ''' <summary>
    ''' The results form is shown after this one is closed.
    ''' </summary>
    Public Sub DisplayFinalResult()
        Dim ResForm As New FinalRes
        Me.Close()
        ResForm.Show()
    End Sub

    ''' <summary>
    ''' Toggles keyboard mode through numlock.exe in TempDirectory. With NumLock off, a click turns
    ''' it on. With NumLock on, a real click turns it off, while a PerformClick with Flag set does
    ''' nothing.
    ''' </summary>
    Private Sub KeyboardButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KeyboardButton.Click
        If Not My.Computer.Keyboard.NumLock = True Then
            Using NumLockProcess As System.Diagnostics.Process = System.Diagnostics.Process.Start(MainStartup.TempDirectory & "\numlock.exe", "on")
            End Using
            KeyboardButton.ForeColor = Color.Green
            KeyboardButtonPressed = True
            MainStartup.KeyBoardActive = True
        Else
            If Not Flag Then
                Using NumLockProcess As System.Diagnostics.Process = System.Diagnostics.Process.Start(MainStartup.TempDirectory & "\numlock.exe", "off")
                End Using
                KeyboardButton.ForeColor = Color.Black
                KeyboardButtonPressed = False
                MainStartup.KeyBoardActive = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Numpad 1 to NumberOfIntervals answer, only while KeyBoardActive is set.
    ''' </summary>
    Private Sub KeyboardButton_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles KeyboardButton.KeyDown
        If MainStartup.KeyBoardActive Then
            If Not My.Computer.Keyboard.NumLock = True Then
                Using NumLockProcess As System.Diagnostics.Process = System.Diagnostics.Process.Start(MainStartup.TempDirectory & "\numlock.exe", "on")
                End Using
            End If
            If e.KeyCode = Keys.NumPad1 Then Answer(1)
            If e.KeyCode = Keys.NumPad2 Then Answer(2)
            If e.KeyCode = Keys.NumPad3 And NumberOfIntervals = 3 Then Answer(3)
        End If
    End Sub
End Class
