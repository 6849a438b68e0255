' This program's copy of 012's ResponseBox_3AFC (its MainStartup import pointed at MDI; MDI's MainStartup has no
' menu items to re-enable, as in MDI's ResponseBox).
Imports System
Imports System.IO
Imports System.Diagnostics.Process
Imports System.Runtime.InteropServices

Imports Microsoft.DirectX.DirectSound
Imports System.Drawing
Imports System.Drawing.BufferedGraphics
Imports MDI.MainStartup

''' <summary>
''' Three-interval forced-choice response window. Each trial plays one buffer holding three
''' intervals, lights them in turn, then waits for a click or a NumPad1 to NumPad3 answer. Answers
''' update Deviation for FM, or AMDepthCurrent otherwise, through a one-up, two- or three-down
''' staircase, and store reversal levels in Turnpoints.
''' </summary>
Public Class ResponseBox_3AFC

   ''' <summary>
   ''' Counts correct scored answers over the life of this form.
   ''' </summary>
   Private Counter As Integer = 0
   Public SignalBuffer As SecondaryBuffer
   Public SoundDevice As Object = New Device
   Public StopPressed As Boolean = False
   ''' <summary>
   ''' Keyboard mode chosen by the listener; it is re-armed after every trial.
   ''' </summary>
   Private KeyboardButtonPressed As Boolean = False
   Private KeyboardPressed As Boolean = False
   ''' <summary>
   ''' Set only around the automatic KeyboardButton click, so that click cannot switch keyboard mode
   ''' off.
   ''' </summary>
   Private Flag As Boolean = False

   ''' <summary>
   ''' Resets the staircase state, turns NumLock off, shows the form, and then plays the first trial
   ''' from inside Load.
   ''' </summary>
   Private Sub ResponseBox_3AFC_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

      Me.Text = "Response Box : " & MainStartup.Method & " and " & MainStartup.Procedure & " procedure"

      If ModulationTrial.calrelin = True Then
         Button1.Visible = True
      Else
         Button1.Visible = False
      End If

      OvermodulationButton.Visible = False

      StopButton.Visible = True
      StopButton.Enabled = True

      ' Starting with Direction down and PreviousAnswer Incorrect means neither the first correct
      ' run nor a miss as the first scored answer is stored as a turnpoint.
      MainStartup.Direction = "down"
      MainStartup.PreviousAnswer = "Incorrect"
      MainStartup.NumberOfCOrrectAnswers = 0
      TurnpointNumber = 0
      MainStartup.SmallStep = 1.25

      If MainStartup.ExperimentType.ToUpper = "AM" Then InitialDeviation = 0

      Deviation = InitialDeviation
      AMDepthCurrent = AMModulationDepth

      MainStartup.InitialPairs = 3
      ' The VB bound is inclusive, so this holds TotalNofTurnpoints + 1 values; index 0 stays
      ' unused because TurnpointNumber is incremented before each write.
      Turnpoints = New Double(TotalNofTurnpoints) {}

      ' ModulationTrial stays visible but disabled during the run; the Stop button enables it
      ' again.
      If ModulationTrialSetupPresent = True Then
         'Disable response and ModulationTrial because they got crosslinked
         ModulationTrial.Visible = True
         ModulationTrial.Enabled = False
         Label1.Text = "Which of the three intervals contained a modulated signal ?"
         ModulationTrial.ModulationThresholdDataRestoration()
         System.Windows.Forms.Application.DoEvents()
      End If


      Dim OL As DalroLix
      ' NumLock is turned off at start, so the run begins in mouse mode.
      Dim Appname As String = TempDirectory & "\numlock.exe"
      Using NumLockProcess As Process = Process.Start(Appname, "off")
      End Using
      ' The form must be visible and own a handle before FiveInitials creates the sound device on
      ' it.
      Me.Show()
      OL = New DalroLix : OL.pause(500)
      Me.TopMost = True
      Me.Refresh()

      FiveInitials()


   End Sub


   ''' <summary>
   ''' Close does not end this method. The lines after it still run and restore the main menus and
   ''' ModulationTrial.
   ''' </summary>
   Public Sub StopButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles StopButton.Click
      'This button can be pressed at any time.
      'It closes down the experiment.


      Me.Close()

      If MainStartup.ModulationTrialSetupPresent = True Then
         ModulationTrial.GreenSliderOff()
         ModulationTrial.Visible = True
         ModulationTrial.Enabled = True
         ModulationTrial.TopMost = True
         ModulationTrial.ModulationThresholdDataRestoration()
      End If

      StopPressed = True
      Dim OL As New DalroLix

      MainStartup.SuccesfullyFinished = False

      OL.pause(5)
      Dim Appname As String = TempDirectory & "\numlock.exe"
      Using NumLockProcess As Process = Process.Start(Appname, "off")
      End Using

   End Sub

   Public Sub CanCantHear_Click(ByVal sender As Object, ByVal e As System.EventArgs)

   End Sub

   Public Sub FiveInitials()

      Dim SignalGeneration As New SignalGeneration
      ' Rnd() lies in [0, 1), so this picks interval 1, 2 or 3 with equal chance.
      MainStartup.SignalInterval = Int((3 * Rnd()) + 1)
      ' Multiplier of 4 for 16-bit and 6 for 24-bit. Times SamplingRate and a time in seconds it
      ' gives a byte offset in the buffer, which is what the cursor positions are compared
      ' against.
      Dim InitialPause As Integer = CInt(2 * (SoundCardResolution / 8))

      Dim NewOL As New DalroLix

      MainStartup.Response = 0

      ResponseButton1.Visible = True
      ResponseButton1.BackColor = Color.LightGray
      ResponseButton1.Refresh()
      ResponseButton2.Visible = True
      ResponseButton2.BackColor = Color.LightGray
      ResponseButton2.Refresh()
      ResponseButton1.Enabled = False
      ResponseButton2.Enabled = False


      Me.Refresh()

      If ModulationTrialSetupPresent = True Then
         If MainStartup.ExperimentType.ToUpper = "BN" Then
            SignalGeneration.MakeBroadBandStimuli(MainStartup.SignalInterval)
         ElseIf MainStartup.ExperimentType.ToUpper = "NB" Then
            SignalGeneration.MakeNarrowBandOfNoise(MainStartup.SignalInterval)
         Else
            SignalGeneration.MakeSignal(MainStartup.SignalInterval)
         End If
      End If

      ' The path is relative, so the file is read from the current directory at the moment the
      ' SecondaryBuffer is created.
      ReleaseSound()
      Dim BufferSound As String = "#.wav"
      System.Windows.Forms.Application.DoEvents()

      If SoundCardResolution = 16 Then

         ' The file is read when the SecondaryBuffer is constructed, so device and buffer are
         ' rebuilt for every trial. SetCooperativeLevel needs this form's Handle.
         SoundDevice = New Device
         SoundDevice.SetCooperativeLevel(Handle, CooperativeLevel.Priority)

         Dim bufferDescription16 As BufferDescription = New BufferDescription
         bufferDescription16.Flags = BufferDescriptionFlags.GlobalFocus
         bufferDescription16.GlobalFocus = True
         bufferDescription16.ControlPan = True
         bufferDescription16.ControlPositionNotify = True
         bufferDescription16.ControlVolume = True
         bufferDescription16.CanGetCurrentPosition = True
         bufferDescription16.StaticBuffer = True
         bufferDescription16.LocateInSoftware = True
         bufferDescription16.StickyFocus = True
         bufferDescription16.GlobalFocus = True
         bufferDescription16.ControlPan = True

         SignalBuffer = New SecondaryBuffer(BufferSound, bufferDescription16, SoundDevice)
         Directory.SetCurrentDirectory(ApplicationRootDirectory)
         SignalBuffer.SetCurrentPosition(10)
      End If

      If SoundCardResolution = 24 Then
         Directory.SetCurrentDirectory(ApplicationRootDirectory)
         SoundDevice = New Device
         SoundDevice.SetCooperativeLevel(Handle, CooperativeLevel.Priority)
         Dim bufferDescription1 As BufferDescription = New BufferDescription
         bufferDescription1.Flags = BufferDescriptionFlags.GlobalFocus
         bufferDescription1.GlobalFocus = True
         bufferDescription1.ControlPan = True
         bufferDescription1.ControlPositionNotify = True
         bufferDescription1.ControlVolume = True
         bufferDescription1.CanGetCurrentPosition = True
         bufferDescription1.LocateInSoftware = False
         bufferDescription1.StaticBuffer = True
         SignalBuffer = New SecondaryBuffer(BufferSound, bufferDescription1, SoundDevice)
         SignalBuffer.SetCurrentPosition(10)
         Dim Volume As Integer = 0
         ' DirectSound volume is attenuation in hundredths of a decibel, so 0 plays the file at
         ' its own level.
         SignalBuffer.Volume = Volume
      End If

      MainStartup.Response = 0
      ' During playback the Stop button is disabled and the UI thread is busy polling, so a trial
      ' cannot be stopped mid-stimulus.
      StopButton.Enabled = False
      KeyboardButton.Enabled = True

      System.Windows.Forms.Application.DoEvents()

      If Not SignalBuffer Is Nothing Then SignalBuffer.Play(0, BufferPlayFlags.Default)

      Dim CurrentPlayPosition As Integer
      ' One buffer holds all three intervals separated by isi. This loop polls the cursor on the
      ' UI thread and lights the button of the interval being played. Each band loop runs until
      ' the cursor leaves its range, so the bands must stay in ascending order. Example at 16-bit,
      ' 44100 Hz, SignalDuration 0.5 s, isi 0.5 s: button 1 stays lit until 4 × 44100 × 0.45 =
      ' 79380 bytes (0.45 s), button 2 from 0.95 s to 1.45 s, button 3 from 1.9 s to 2.45 s.
      Do Until SignalBuffer.Status.Playing = False

         Me.SelectNextControl(StopButton, True, True, True, True)

         ' The 16-bit path reads WritePosition and the 24-bit path PlayPosition. Both are byte
         ' offsets, so the same thresholds apply.
         If SoundCardResolution = 16 Then CurrentPlayPosition = SignalBuffer.WritePosition Else CurrentPlayPosition = SignalBuffer.PlayPosition

         ' The test for a position above 0 ends this loop when the cursor reads 0. The final loop
         ' uses the same reading to detect the buffer returning to its start.
         Do While CurrentPlayPosition < InitialPause * SamplingRate * (SignalDuration - 0.05) And CurrentPlayPosition > 0

            If SoundCardResolution = 16 Then CurrentPlayPosition = SignalBuffer.WritePosition Else CurrentPlayPosition = SignalBuffer.PlayPosition
            ResponseButton1.BackColor = Color.Blue
            ResponseButton1.Refresh()
            ResponseButton2.Visible = True
            ResponseButton2.BackColor = Color.LightGray
            ResponseButton2.Refresh()
            ResponseButton3.BackColor = Color.LightGray
            ResponseButton3.Refresh()
         Loop

         Do While CurrentPlayPosition >= InitialPause * SamplingRate * (SignalDuration - 0.05) And _
                  CurrentPlayPosition < InitialPause * SamplingRate * (isi + SignalDuration - 0.05)

            If SoundCardResolution = 16 Then CurrentPlayPosition = SignalBuffer.WritePosition Else CurrentPlayPosition = SignalBuffer.PlayPosition
            ResponseButton1.BackColor = Color.LightGray
            ResponseButton1.Refresh()
            ResponseButton2.Visible = True
            ResponseButton2.BackColor = Color.LightGray
            ResponseButton2.Refresh()
            ResponseButton3.BackColor = Color.LightGray
            ResponseButton3.Refresh()
         Loop

         Do While CurrentPlayPosition >= InitialPause * SamplingRate * (isi + SignalDuration - 0.05) And _
                  CurrentPlayPosition < InitialPause * SamplingRate * (isi + 2 * SignalDuration - 0.05)

            If SoundCardResolution = 16 Then CurrentPlayPosition = SignalBuffer.WritePosition Else CurrentPlayPosition = SignalBuffer.PlayPosition
            ResponseButton1.BackColor = Color.LightGray
            ResponseButton1.Refresh()
            ResponseButton2.Visible = True
            ResponseButton2.BackColor = Color.Blue
            ResponseButton2.Refresh()
            ResponseButton3.BackColor = Color.LightGray
            ResponseButton3.Refresh()
         Loop

         Do While CurrentPlayPosition > InitialPause * SamplingRate * (isi + 2 * SignalDuration - 0.05) And _
                  CurrentPlayPosition < InitialPause * SamplingRate * 2 * (isi + SignalDuration - 0.05)

            If SoundCardResolution = 16 Then CurrentPlayPosition = SignalBuffer.WritePosition Else CurrentPlayPosition = SignalBuffer.PlayPosition
            ResponseButton1.BackColor = Color.LightGray
            ResponseButton1.Refresh()
            ResponseButton2.Visible = True
            ResponseButton2.BackColor = Color.LightGray
            ResponseButton2.Refresh()
            ResponseButton3.BackColor = Color.LightGray
            ResponseButton3.Refresh()
         Loop

         Do While CurrentPlayPosition > InitialPause * SamplingRate * 2 * (isi + SignalDuration - 0.05) And _
                  CurrentPlayPosition < InitialPause * SamplingRate * (2 * isi + 3 * SignalDuration - 0.05)


            If SoundCardResolution = 16 Then CurrentPlayPosition = SignalBuffer.WritePosition Else CurrentPlayPosition = SignalBuffer.PlayPosition
            ResponseButton1.BackColor = Color.LightGray
            ResponseButton1.Refresh()
            ResponseButton2.Visible = True
            ResponseButton2.BackColor = Color.LightGray
            ResponseButton2.Refresh()
            ResponseButton3.BackColor = Color.Blue
            ResponseButton3.Refresh()
         Loop

         ' Waits out the tail until the cursor reaches the end of the buffer or reads 0, then
         ' stops the buffer so the outer loop ends.
         Do While CurrentPlayPosition < SignalBuffer.Caps.BufferBytes And Not (CurrentPlayPosition = 0)

            If SoundCardResolution = 16 Then CurrentPlayPosition = SignalBuffer.WritePosition Else CurrentPlayPosition = SignalBuffer.PlayPosition
         Loop
         SignalBuffer.Stop()
      Loop
      SignalBuffer.Stop()

      System.Windows.Forms.Application.DoEvents()

      StopButton.Enabled = True
      KeyboardButton.Enabled = True

      Me.SelectNextControl(StopButton, True, True, True, True)

      System.Windows.Forms.Application.DoEvents()

      ResponseButton1.BackColor = Color.LightGray
      ResponseButton1.Refresh()
      ResponseButton2.Visible = True
      ResponseButton2.BackColor = Color.LightGray
      ResponseButton2.Refresh()
      ResponseButton3.BackColor = Color.LightGray
      ResponseButton3.Refresh()

      Me.Refresh()
      ResponseButton2.Refresh()
      ResponseButton1.Enabled = False
      ResponseButton2.Enabled = False
      ResponseButton3.Enabled = False

      System.Windows.Forms.Application.DoEvents()

      ' Numpad answers are accepted only from here on. KeyDown clears the flag on the first of
      ' NumPad1 to NumPad3, so a held or repeated key answers once.
      MainStartup.KeyBoardActive = True

      ResponseButton1.Visible = True
      ResponseButton2.Visible = True
      ResponseButton3.Visible = True
      ResponseButton1.Enabled = True
      ResponseButton2.Enabled = True
      ResponseButton3.Enabled = True
      MainStartup.TrialNumber = MainStartup.TrialNumber + 1

      System.Windows.Forms.Application.DoEvents()

      ' In keyboard mode focus goes back to KeyboardButton, whose KeyDown handler takes the numpad
      ' answers. Flag makes this forced click keep NumLock on instead of leaving keyboard mode.
      If KeyboardButtonPressed = True Then
         KeyboardButton.Select()
         KeyboardButton.Focus()
         Flag = True
         KeyboardButton.PerformClick()
         Flag = False
      End If

   End Sub

   Private Sub ResponseButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResponseButton1.Click
      MainStartup.Response = 1
      Dim i As Integer
      Dim NewOL As New DalroLix

      ' All three buttons are disabled first so a second click during the feedback flash cannot
      ' answer the same trial twice.
      ResponseButton1.Enabled = False
      ResponseButton2.Enabled = False
      ResponseButton3.Enabled = False
      ' Load sets InitialPairs to 3. The first two answers only flash feedback and start another
      ' trial through FiveInitials. The third brings it to 0 and is the first answer scored. After
      ' that it keeps falling below zero, so FiveInitials is not re-entered from here.
      MainStartup.InitialPairs = MainStartup.InitialPairs - 1
      Dim Temp As Integer = 50

      ' The chosen button flashes green if it matches SignalInterval and red otherwise: three
      ' cycles of 50 ms on and 50 ms off, then 100 ms, about 400 ms in all.
      If MainStartup.SignalInterval = 1 Then
         For i = 1 To 3
            NewOL.pause(Temp)
            ResponseButton1.BackColor = Color.Lime
            ResponseButton1.Refresh()
            NewOL.pause(Temp)
            ResponseButton1.BackColor = Color.LightGray
            ResponseButton1.Refresh()
         Next i
      Else
         For i = 1 To 3
            NewOL.pause(Temp)
            ResponseButton1.BackColor = Color.Red
            ResponseButton1.Refresh()
            NewOL.pause(Temp)
            ResponseButton1.BackColor = Color.LightGray
            ResponseButton1.Refresh()
         Next i
      End If
      NewOL.pause(100)

      System.Windows.Forms.Application.DoEvents()


      If MainStartup.InitialPairs > 0 Then
         FiveInitials()
         Exit Sub
      End If

      ' Without ModulationTrialSetupPresent the answer is kept in Response but no further trial
      ' follows.
      If MainStartup.ModulationTrialSetupPresent = True Then ModulationMainExperiment3AFC(MainStartup.Response)

   End Sub

   Private Sub ResponseButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResponseButton2.Click
      MainStartup.Response = 2
      Dim i As Integer
      Dim NewOL As New DalroLix

      ResponseButton1.Enabled = False
      ResponseButton2.Enabled = False
      ResponseButton3.Enabled = False
      MainStartup.InitialPairs = MainStartup.InitialPairs - 1
      Dim Temp As Integer = 50

      If MainStartup.SignalInterval = 2 Then
         For i = 1 To 3
            NewOL.pause(Temp)
            ResponseButton2.BackColor = Color.Lime
            ResponseButton2.Refresh()

            NewOL.pause(Temp)
            ResponseButton2.BackColor = Color.LightGray
            ResponseButton2.Refresh()
         Next i
      Else
         For i = 1 To 3
            NewOL.pause(Temp)
            ResponseButton2.BackColor = Color.Red
            ResponseButton2.Refresh()

            NewOL.pause(Temp)
            ResponseButton2.BackColor = Color.LightGray
            ResponseButton2.Refresh()
         Next i
      End If

      ResponseButton2.Refresh()
      NewOL.pause(100)
      System.Windows.Forms.Application.DoEvents()


      If MainStartup.InitialPairs > 0 Then
         FiveInitials()
         Exit Sub
      End If

      If MainStartup.ModulationTrialSetupPresent = True Then ModulationMainExperiment3AFC(MainStartup.Response)

   End Sub

   Private Sub ResponseButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResponseButton3.Click
      MainStartup.Response = 3
      Dim i As Integer
      Dim NewOL As New DalroLix

      ResponseButton1.Enabled = False
      ResponseButton2.Enabled = False
      ResponseButton3.Enabled = False
      MainStartup.InitialPairs = MainStartup.InitialPairs - 1
      Dim Temp As Integer = 50

      If MainStartup.SignalInterval = 3 Then
         For i = 1 To 3
            NewOL.pause(Temp)
            ResponseButton3.BackColor = Color.Lime
            ResponseButton3.Refresh()

            NewOL.pause(Temp)
            ResponseButton3.BackColor = Color.LightGray
            ResponseButton3.Refresh()

         Next i

      Else

         For i = 1 To 3
            NewOL.pause(Temp)
            ResponseButton3.BackColor = Color.Red
            ResponseButton3.Refresh()

            NewOL.pause(Temp)
            ResponseButton3.BackColor = Color.LightGray
            ResponseButton3.Refresh()

         Next i

      End If

      ResponseButton3.Refresh()
      NewOL.pause(100)
      System.Windows.Forms.Application.DoEvents()


      If MainStartup.InitialPairs > 0 Then
         FiveInitials()
         Exit Sub
      End If

      If MainStartup.ModulationTrialSetupPresent = True Then ModulationMainExperiment3AFC(MainStartup.Response)

   End Sub

   Public Sub ModulationMainExperiment3AFC(ByVal Response As Integer)
      Dim InitialPause As Integer = CInt(2 * (SoundCardResolution / 8))
      Dim NumberOfTurnpoints As Integer
      Dim NewOL As New DalroLix
      Dim BufferSound As String

      Dim SignalGeneration As New SignalGeneration


      ' Any other Procedure string leaves MaxNumOfCorrectAnswers at whatever value it already had.
      If MainStartup.Procedure = "2d1u" Then MainStartup.MaxNumOfCorrectAnswers = 2
      If MainStartup.Procedure = "3d1u" Then MainStartup.MaxNumOfCorrectAnswers = 3

      Dim StepSizeFactor As Double

      MainStartup.SmallStep = 1.25
      If MainStartup.TotalNofTurnpoints = 12 Then NumberOfTurnpoints = 1 Else NumberOfTurnpoints = 2
      ' Step factor shrinks as reversals accumulate. With 12 turnpoints, turnpoints 0 to 2 use
      ' 1.25^3 = 1.953125, turnpoints 3 and 4 use 1.25^2 = 1.5625, and from 5 on 1.25. With any
      ' other total the bounds halve: 0 to 1, then 2, then 3 onward. The same factor divides the
      ' level after a correct run and multiplies it after a miss, so one down step followed by one
      ' up step returns exactly to the old level.
      If MainStartup.TurnpointNumber <= (2 / NumberOfTurnpoints) _
        Then StepSizeFactor = MainStartup.SmallStep * MainStartup.SmallStep * MainStartup.SmallStep Else _
        If MainStartup.TurnpointNumber > (2 / NumberOfTurnpoints) And MainStartup.TurnpointNumber <= (4 / NumberOfTurnpoints) _
        Then StepSizeFactor = MainStartup.SmallStep * MainStartup.SmallStep Else StepSizeFactor = MainStartup.SmallStep


      ' Turnpoints are recorded only while TurnpointNumber is below TotalNofTurnpoints, and each
      ' answer adds at most one, so the highest index written is TotalNofTurnpoints, which the
      ' array sized in Load holds.
      If MainStartup.TurnpointNumber < MainStartup.TotalNofTurnpoints Then

         If Response = MainStartup.SignalInterval Then

            Counter = Counter + 1
            ' Counter is not reset anywhere in this class, so Direction is set here only on the
            ' first correct scored answer for this form instance.
            If Counter = 1 Then MainStartup.Direction = "down"
            MainStartup.Answer = "Correct"
            MainStartup.NumberOfCOrrectAnswers = MainStartup.NumberOfCOrrectAnswers + 1

            ' The level falls only after MaxNumOfCorrectAnswers correct answers in a row, 2 for
            ' 2d1u and 3 for 3d1u. Example: AM depth 0.5 at factor 1.953125 drops to 0.5 /
            ' 1.953125 = 0.256 after two correct answers in 2d1u.
            If MainStartup.NumberOfCOrrectAnswers = MainStartup.MaxNumOfCorrectAnswers Then


               ' A down step after the direction was up is a reversal, so the level before the
               ' step is stored as a turnpoint.
               If MainStartup.Direction = "up" Then

                  TurnpointNumber = TurnpointNumber + 1
                  ModulationTrial.GreenSlider()
                  If MainStartup.ExperimentType = "FM" Then
                     Turnpoints(TurnpointNumber) = Deviation
                     Debug.WriteLine("Turnpoint no. " & Convert.ToString(TurnpointNumber) & " = " & Convert.ToString(Math.Round(Turnpoints(TurnpointNumber), 2)) & "  Hz")
                  Else
                     Turnpoints(TurnpointNumber) = AMDepthCurrent
                     ' AM depth is stored as a fraction and logged times 100 as a percent, e.g.
                     ' 0.256 logs as 25.6 %.
                     Debug.WriteLine("Turnpoint no. " & Convert.ToString(TurnpointNumber) & " = " & Convert.ToString(Math.Round(Turnpoints(TurnpointNumber) * 100, 2)) & "  %")
                  End If
                  MainStartup.Direction = "down"
                  MainStartup.NumberOfCOrrectAnswers = 0
                  If MainStartup.ExperimentType = "FM" Then
                     Deviation = Deviation / StepSizeFactor
                  Else
                     AMDepthCurrent = AMDepthCurrent / StepSizeFactor
                     Console.WriteLine("1.MainStartup.AMDepthCurrent = " & MainStartup.AMDepthCurrent)
                  End If

               Else
                  If MainStartup.ExperimentType = "FM" Then
                     Deviation = Deviation / StepSizeFactor
                  Else
                     AMDepthCurrent = AMDepthCurrent / StepSizeFactor
                     Console.WriteLine("1.MainStartup.AMDepthCurrent = " & MainStartup.AMDepthCurrent)
                  End If
                  MainStartup.NumberOfCOrrectAnswers = 0
                  MainStartup.Direction = "down"
               End If


            End If

         End If

         If Response <> MainStartup.SignalInterval Then

            If Counter = 1 Then MainStartup.Direction = "up"
            MainStartup.Answer = "Correct"
            MainStartup.Answer = "Incorrect"

            ' A miss after a correct answer is a reversal when the last step was down: either a
            ' correct run has just completed (count back to 0) or the direction was already down.
            ' Either way the current level is stored before the up step below. A miss after a miss
            ' keeps going up and stores nothing.
            If MainStartup.PreviousAnswer = "Correct" Then

               If MainStartup.NumberOfCOrrectAnswers = 0 Then

                  TurnpointNumber = TurnpointNumber + 1
                  ModulationTrial.GreenSlider()
                  If MainStartup.ExperimentType = "FM" Then
                     Turnpoints(TurnpointNumber) = Deviation
                     Debug.WriteLine("Turnpoint no. " & Convert.ToString(TurnpointNumber) & " = " & Convert.ToString(Math.Round(Turnpoints(TurnpointNumber), 2)) & "  Hz")
                  Else
                     Turnpoints(TurnpointNumber) = AMDepthCurrent
                     Debug.WriteLine("Turnpoint no. " & Convert.ToString(TurnpointNumber) & " = " & Convert.ToString(Math.Round(Turnpoints(TurnpointNumber) * 100, 2)) & "  %")
                  End If

               Else

                  If MainStartup.Direction = "down" Then


                     TurnpointNumber = TurnpointNumber + 1
                     ModulationTrial.GreenSlider()
                     If MainStartup.ExperimentType = "FM" Then
                        Turnpoints(TurnpointNumber) = Deviation
                        Debug.WriteLine("Turnpoint no. " & Convert.ToString(TurnpointNumber) & " = " & Convert.ToString(Math.Round(Turnpoints(TurnpointNumber), 2)) & "  Hz")
                     Else
                        Turnpoints(TurnpointNumber) = AMDepthCurrent
                        Debug.WriteLine("Turnpoint no. " & Convert.ToString(TurnpointNumber) & " = " & Convert.ToString(Math.Round(Turnpoints(TurnpointNumber) * 100, 2)) & "  %")
                     End If
                     MainStartup.NumberOfCOrrectAnswers = 0

                  End If
                  ' The correct count is cleared on every miss that follows a correct answer, so a
                  ' partial run never carries over to the next run.
                  MainStartup.NumberOfCOrrectAnswers = 0

               End If

            End If

            ' Every miss raises the level by the same factor whatever the procedure, which makes
            ' the staircase one-up.
            MainStartup.Direction = "up"

            If MainStartup.ExperimentType = "FM" Then
               Deviation = Deviation * StepSizeFactor
            Else
               Console.WriteLine("2.MainStartup.AMDepthCurrent = " & MainStartup.AMDepthCurrent)
               AMDepthCurrent = AMDepthCurrent * StepSizeFactor
            End If

         End If

         ' PreviousAnswer drives the reversal test on the next miss.
         MainStartup.PreviousAnswer = MainStartup.Answer

         If MainStartup.ExperimentType = "FM" Then

            ' FM deviation is capped at half the signal frequency, e.g. 500 Hz for SignalFrequency
            ' 1000. The red bar flashes for 500 ms to show the cap was hit.
            If Deviation > 0.5 * SignalFrequency Then
               OvermodulationButton.Visible = True
               OvermodulationButton.Show()
               Me.Refresh()
               NewOL.pause(500)
               OvermodulationButton.Visible = False
               Me.Refresh()
               Deviation = 0.5 * SignalFrequency
            End If
         Else
            ' AM depth is a fraction where 1 is full modulation; larger values are clamped to 1
            ' with the same flash.
            If AMDepthCurrent > 1 Then
               OvermodulationButton.Visible = True
               OvermodulationButton.Show()
               Me.Refresh()
               NewOL.pause(500)
               OvermodulationButton.Visible = False
               Me.Refresh()
               AMDepthCurrent = 1
            End If

         End If
      End If

      ' Tested again after the update, so the answer that stores the last turnpoint goes straight
      ' to the results instead of playing another trial.
      If MainStartup.TurnpointNumber < MainStartup.TotalNofTurnpoints Then

         MainStartup.SignalInterval = Int((3 * Rnd()) + 1)

         If MainStartup.ExperimentType.ToUpper = "BN" Then
            SignalGeneration.MakeBroadBandStimuli(MainStartup.SignalInterval)
         ElseIf MainStartup.ExperimentType.ToUpper = "NB" Then
            SignalGeneration.MakeNarrowBandOfNoise(MainStartup.SignalInterval)
         Else
            SignalGeneration.MakeSignal(MainStartup.SignalInterval)
         End If

         ReleaseSound()
         BufferSound = "#.wav"

         System.Windows.Forms.Application.DoEvents()

         If SoundCardResolution = 16 Then

            SoundDevice = New Device
            SoundDevice.SetCooperativeLevel(Handle, CooperativeLevel.Priority)

            Dim bufferDescription16 As BufferDescription = New BufferDescription
            bufferDescription16.Flags = BufferDescriptionFlags.GlobalFocus
            bufferDescription16.GlobalFocus = True
            bufferDescription16.ControlPan = True
            bufferDescription16.ControlPositionNotify = True
            bufferDescription16.ControlVolume = True
            bufferDescription16.CanGetCurrentPosition = True
            bufferDescription16.StaticBuffer = True
            bufferDescription16.LocateInSoftware = True
            bufferDescription16.StickyFocus = True
            bufferDescription16.GlobalFocus = True
            bufferDescription16.ControlPan = True

            SignalBuffer = New SecondaryBuffer(BufferSound, bufferDescription16, SoundDevice)

            Directory.SetCurrentDirectory(ApplicationRootDirectory)

            SignalBuffer.SetCurrentPosition(10)

         End If

         If SoundCardResolution = 24 Then
            Directory.SetCurrentDirectory(ApplicationRootDirectory)
            Me.Refresh()
            SoundDevice = New Device
            SoundDevice.SetCooperativeLevel(Handle, CooperativeLevel.Priority)
            Dim bufferDescription1 As BufferDescription = New BufferDescription
            bufferDescription1.Flags = BufferDescriptionFlags.GlobalFocus
            bufferDescription1.GlobalFocus = True
            bufferDescription1.ControlPan = True
            bufferDescription1.ControlPositionNotify = True
            bufferDescription1.ControlVolume = True
            bufferDescription1.CanGetCurrentPosition = True
            bufferDescription1.LocateInSoftware = False
            bufferDescription1.StaticBuffer = True
            SignalBuffer = New SecondaryBuffer(BufferSound, bufferDescription1, SoundDevice)
            SignalBuffer.SetCurrentPosition(10)
            Dim Volume As Integer = 0
            SignalBuffer.Volume = Volume
         End If

         StopButton.Enabled = False
         KeyboardButton.Enabled = False

         System.Windows.Forms.Application.DoEvents()

         Directory.SetCurrentDirectory(ApplicationRootDirectory)

         MainStartup.Response = 0

         If Not SignalBuffer Is Nothing Then SignalBuffer.Play(0, BufferPlayFlags.Default)

         Dim CurrentPlayPosition As Integer
         Do Until SignalBuffer.Status.Playing = False

            Me.SelectNextControl(StopButton, True, True, True, True)

            If SoundCardResolution = 16 Then CurrentPlayPosition = SignalBuffer.WritePosition Else CurrentPlayPosition = SignalBuffer.PlayPosition
            Do While CurrentPlayPosition < InitialPause * SamplingRate * (SignalDuration - 0.05) And CurrentPlayPosition > 0

               If SoundCardResolution = 16 Then CurrentPlayPosition = SignalBuffer.WritePosition Else CurrentPlayPosition = SignalBuffer.PlayPosition
               ResponseButton1.BackColor = Color.Blue
               ResponseButton1.Refresh()
               ResponseButton2.Visible = True
               ResponseButton2.BackColor = Color.LightGray
               ResponseButton2.Refresh()
               ResponseButton3.BackColor = Color.LightGray
               ResponseButton3.Refresh()
            Loop

            Do While CurrentPlayPosition >= InitialPause * SamplingRate * (SignalDuration - 0.05) And _
                     CurrentPlayPosition < InitialPause * SamplingRate * (isi + SignalDuration - 0.05)

               If SoundCardResolution = 16 Then CurrentPlayPosition = SignalBuffer.WritePosition Else CurrentPlayPosition = SignalBuffer.PlayPosition
               ResponseButton1.BackColor = Color.LightGray
               ResponseButton1.Refresh()
               ResponseButton2.Visible = True
               ResponseButton2.BackColor = Color.LightGray
               ResponseButton2.Refresh()
               ResponseButton3.BackColor = Color.LightGray
               ResponseButton3.Refresh()
            Loop

            Do While CurrentPlayPosition >= InitialPause * SamplingRate * (isi + SignalDuration - 0.05) And _
                     CurrentPlayPosition < InitialPause * SamplingRate * (isi + 2 * SignalDuration - 0.05)

               If SoundCardResolution = 16 Then CurrentPlayPosition = SignalBuffer.WritePosition Else CurrentPlayPosition = SignalBuffer.PlayPosition
               ResponseButton1.BackColor = Color.LightGray
               ResponseButton1.Refresh()
               ResponseButton2.Visible = True
               ResponseButton2.BackColor = Color.Blue
               ResponseButton2.Refresh()
               ResponseButton3.BackColor = Color.LightGray
               ResponseButton3.Refresh()
            Loop

            Do While CurrentPlayPosition > InitialPause * SamplingRate * (isi + 2 * SignalDuration - 0.05) And _
                     CurrentPlayPosition < InitialPause * SamplingRate * 2 * (isi + SignalDuration - 0.05)

               If SoundCardResolution = 16 Then CurrentPlayPosition = SignalBuffer.WritePosition Else CurrentPlayPosition = SignalBuffer.PlayPosition
               ResponseButton1.BackColor = Color.LightGray
               ResponseButton1.Refresh()
               ResponseButton2.Visible = True
               ResponseButton2.BackColor = Color.LightGray
               ResponseButton2.Refresh()
               ResponseButton3.BackColor = Color.LightGray
               ResponseButton3.Refresh()
            Loop

            Do While CurrentPlayPosition > InitialPause * SamplingRate * 2 * (isi + SignalDuration - 0.05) And _
                     CurrentPlayPosition < InitialPause * SamplingRate * (2 * isi + 3 * SignalDuration - 0.05)

               If SoundCardResolution = 16 Then CurrentPlayPosition = SignalBuffer.WritePosition Else CurrentPlayPosition = SignalBuffer.PlayPosition
               ResponseButton1.BackColor = Color.LightGray
               ResponseButton1.Refresh()
               ResponseButton2.Visible = True
               ResponseButton2.BackColor = Color.LightGray
               ResponseButton2.Refresh()
               ResponseButton3.BackColor = Color.Blue
               ResponseButton3.Refresh()
            Loop

            Do While CurrentPlayPosition < SignalBuffer.Caps.BufferBytes And Not (CurrentPlayPosition = 0)

               If SoundCardResolution = 16 Then CurrentPlayPosition = SignalBuffer.WritePosition Else CurrentPlayPosition = SignalBuffer.PlayPosition
            Loop
            SignalBuffer.Stop()
         Loop
         SignalBuffer.Stop()

         Me.SelectNextControl(StopButton, True, True, True, True)
         System.Windows.Forms.Application.DoEvents()

         StopButton.Enabled = True
         KeyboardButton.Enabled = True

         ResponseButton1.BackColor = Color.LightGray
         ResponseButton1.Refresh()
         ResponseButton2.Visible = True
         ResponseButton2.BackColor = Color.LightGray
         ResponseButton2.Refresh()
         ResponseButton3.BackColor = Color.LightGray
         ResponseButton3.Refresh()

         Me.Refresh()
         ResponseButton2.Refresh()
         ResponseButton1.Enabled = False
         ResponseButton2.Enabled = False
         ResponseButton3.Enabled = False

         System.Windows.Forms.Application.DoEvents()
         MainStartup.KeyBoardActive = True

         ResponseButton1.Visible = True
         ResponseButton2.Visible = True
         ResponseButton3.Visible = True
         ResponseButton1.Enabled = True
         ResponseButton2.Enabled = True
         ResponseButton3.Enabled = True
         MainStartup.TrialNumber = MainStartup.TrialNumber + 1
         System.Windows.Forms.Application.DoEvents()

         If KeyboardButtonPressed = True Then
            KeyboardButton.Select()
            KeyboardButton.Focus()
            Flag = True
            KeyboardButton.PerformClick()
            Flag = False
         End If

      Else
         ' Results are handed over in this order: FinalCalculation on the turnpoints, then
         ' SaveResults, then DisplayFinalResult.
         Me.Hide()
         ResponseBox.FinalCalculation(MainStartup.Turnpoints)
         ResponseBox.SaveResults()
         ResponseBox.DisplayFinalResult()
         Exit Sub

      End If

   End Sub

   ''' <summary>
   ''' Keyboard mode follows NumLock. If NumLock is off, it is turned on and keyboard mode starts.
   ''' If it is on, it is turned off and keyboard mode ends, unless Flag is set.
   ''' </summary>
   Private Sub KeyboardButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles KeyboardButton.Click
      Dim Start As String

      If My.Computer.Keyboard.NumLock = False Then
         Start = TempDirectory & "\numlock.exe"
         Using NumLockProcess As Process = Process.Start(Start, "on")
         End Using
         KeyboardButton.ForeColor = Color.Green
         KeyboardButtonPressed = True
         MainStartup.KeyBoardActive = True
      Else
         If Flag = False Then
            Start = TempDirectory & "\numlock.exe"
            Using NumLockProcess As Process = Process.Start(Start, "off")
            End Using
            KeyboardButton.ForeColor = Color.Black
            KeyboardButtonPressed = False
            MainStartup.KeyBoardActive = False
         End If
      End If

   End Sub

   ''' <summary>
   ''' Answers are taken only while KeyBoardActive is set, which happens after playback finishes.
   ''' </summary>
   Private Sub KeyboardButton_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles KeyboardButton.KeyDown

      If MainStartup.KeyBoardActive = True Then

         Dim NewOL As New DalroLix
         ' Windows sends the NumPad1 to NumPad3 key codes only with NumLock on, so NumLock is
         ' switched back on here if it was turned off.
         If My.Computer.Keyboard.NumLock = False Then
            Dim Start As String = TempDirectory & "\numlock.exe"
            Using NumLockProcess As Process = Process.Start(Start, "on")
            End Using
         End If

         If (e.KeyCode = Keys.NumPad1) Then

            ' Cleared first so further numpad keys are ignored until the next trial has played.
            MainStartup.KeyBoardActive = False
            Dim Temp As Integer = 50
            Dim j As Integer
            MainStartup.Response = 1

            ResponseButton1.Enabled = False
            ResponseButton2.Enabled = False
            ResponseButton3.Enabled = False
            ' Uses the same InitialPairs count as the mouse handlers, so mouse and numpad answers
            ' can be mixed within a run.
            MainStartup.InitialPairs = MainStartup.InitialPairs - 1

            If MainStartup.SignalInterval = 1 Then
               For j = 1 To 3
                  NewOL.pause(Temp)
                  ResponseButton1.BackColor = Color.Lime
                  ResponseButton1.Refresh()
                  NewOL.pause(Temp)
                  ResponseButton1.BackColor = Color.LightGray
                  ResponseButton1.Refresh()
               Next j
            Else
               For j = 1 To 3
                  NewOL.pause(Temp)
                  ResponseButton1.BackColor = Color.Red
                  ResponseButton1.Refresh()
                  NewOL.pause(Temp)
                  ResponseButton1.BackColor = Color.LightGray
                  ResponseButton1.Refresh()
               Next j
            End If
            NewOL.pause(100)
            System.Windows.Forms.Application.DoEvents()

            If MainStartup.InitialPairs > 0 Then
               FiveInitials()
               Exit Sub
            End If
            If MainStartup.ModulationTrialSetupPresent = True Then ModulationMainExperiment3AFC(MainStartup.Response)
         End If

         If (e.KeyCode = Keys.NumPad2) Then

            MainStartup.KeyBoardActive = False
            Dim Temp2 As Integer = 50
            MainStartup.InitialPairs = MainStartup.InitialPairs - 1
            Dim j As Integer
            MainStartup.Response = 2

            ResponseButton1.Enabled = False
            ResponseButton2.Enabled = False
            ResponseButton3.Enabled = False

            If MainStartup.SignalInterval = 2 Then
               For j = 1 To 3
                  NewOL.pause(Temp2)
                  ResponseButton2.BackColor = Color.Lime
                  ResponseButton2.Refresh()
                  NewOL.pause(Temp2)
                  ResponseButton2.BackColor = Color.LightGray
                  ResponseButton2.Refresh()
               Next j
            Else
               For j = 1 To 3
                  NewOL.pause(Temp2)
                  ResponseButton2.BackColor = Color.Red
                  ResponseButton2.Refresh()
                  NewOL.pause(Temp2)
                  ResponseButton2.BackColor = Color.LightGray
                  ResponseButton2.Refresh()
               Next j
            End If
            NewOL.pause(100)
            System.Windows.Forms.Application.DoEvents()
            If MainStartup.InitialPairs > 0 Then
               FiveInitials()
               Exit Sub
            End If
            If MainStartup.ModulationTrialSetupPresent = True Then ModulationMainExperiment3AFC(MainStartup.Response)
         End If

         If (e.KeyCode = Keys.NumPad3) Then
            MainStartup.KeyBoardActive = False
            Dim Temp3 As Integer = 50
            MainStartup.InitialPairs = MainStartup.InitialPairs - 1
            Dim j As Integer
            MainStartup.Response = 3

            ResponseButton1.Enabled = False
            ResponseButton2.Enabled = False
            ResponseButton3.Enabled = False

            If MainStartup.SignalInterval = 3 Then
               For j = 1 To 3
                  NewOL.pause(Temp3)
                  ResponseButton3.BackColor = Color.Lime
                  ResponseButton3.Refresh()
                  NewOL.pause(Temp3)
                  ResponseButton3.BackColor = Color.LightGray
                  ResponseButton3.Refresh()
               Next j
            Else
               For j = 1 To 3
                  NewOL.pause(Temp3)
                  ResponseButton3.BackColor = Color.Red
                  ResponseButton3.Refresh()
                  NewOL.pause(Temp3)
                  ResponseButton3.BackColor = Color.LightGray
                  ResponseButton3.Refresh()
               Next j
            End If
            NewOL.pause(100)
            System.Windows.Forms.Application.DoEvents()
            If MainStartup.InitialPairs > 0 Then
               FiveInitials()
               Exit Sub
            End If
            If MainStartup.ModulationTrialSetupPresent = True Then ModulationMainExperiment3AFC(MainStartup.Response)
         End If

      End If

   End Sub

   ''' <summary>
   ''' Shown only when ModulationTrial.calrelin is set. It fills Turnpoints with fixed values and
   ''' runs the results path without a staircase.
   ''' </summary>
   Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
      Dim i As Integer
      'Just for testing
      Me.Close()

      ' New Double(12) holds indices 0 to 12. Values go in 1 to 12, matching how the staircase
      ' fills the array. AM values are fractions; for FM they are replaced with values in Hz.
      Turnpoints = New Double(12) {}
      Turnpoints(1) = 0.2234
      Turnpoints(2) = 0.12234
      Turnpoints(3) = 0.2234
      Turnpoints(4) = 0.12234
      Turnpoints(5) = 0.2234
      Turnpoints(6) = 0.12234
      Turnpoints(7) = 0.2234
      Turnpoints(8) = 0.12234
      Turnpoints(9) = 0.2234
      Turnpoints(10) = 0.12234
      Turnpoints(11) = 0.2234
      Turnpoints(12) = 0.12234
      If MainStartup.ExperimentType = "FM" Then

         Turnpoints(1) = 5
         Turnpoints(2) = 7
         Turnpoints(3) = 4
         Turnpoints(4) = 7
         Turnpoints(5) = 4
         Turnpoints(6) = 8
         Turnpoints(7) = 3
         Turnpoints(8) = 6
         Turnpoints(9) = 4
         Turnpoints(10) = 8
         Turnpoints(9) = 6
         Turnpoints(10) = 8
      End If

      If MainStartup.ModulationTrialSetupPresent = True Then
         ResponseBox.FinalCalculation(Turnpoints)
         ResponseBox.SaveResults()
         ResponseBox.DisplayFinalResult()
      End If

      If MainStartup.AMDepthDiscriminationTrialSetupPresent = True Then
         For i = 1 To 5
            AMDDFinalRes(i, 1) = AMDepthsPsychometric(i)
            AMDDFinalRes(i, 2) = 5
            AMDDFinalRes(i, 3) = 4
            AMDDFinalRes(i, 4) = 0
         Next i

      End If


   End Sub

   Private Sub ReleaseSound()
      If Not SignalBuffer Is Nothing Then SignalBuffer.Dispose()
      SignalBuffer = Nothing
      If Not SoundDevice Is Nothing Then SoundDevice.Dispose()
      SoundDevice = Nothing
   End Sub

End Class
