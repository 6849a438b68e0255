' BIN_TFSPlot: the track plot of a TFS_LF run (phase per trial, log axis) with its JPEG copy;
' ported from 017's TFS1Plot with TFS1 -> BIN_MAIN, TFS1FinalRes -> BIN_TFSFinalRes, ResponseBox's initial pairs -> the 2 warm-up trials.
Public Class BIN_TFSPlot

    Public TimeOfFigureCreation As String
    Const WarmUpTrials As Integer = 2 ' BIN_ResponseBox's two warm-up trials are not plotted

    Private Sub BIN_TFSPlot_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Console.WriteLine("BIN_MAIN.TrialNumber = " & BIN_MAIN.TrialNumber)

        ' The time is taken once at load, so repaints keep showing it. Its parts are not zero
        ' padded, giving for example 9:5:3.
        TimeOfFigureCreation = (Date.Now.Date & "  " & Date.Now.Hour & ":" & Date.Now.Minute & ":" & Date.Now.Second).ToString
    End Sub

    ''' <summary>
    ''' Returns to BIN_MAIN. It refills its boxes from the stored settings, re-enables its controls and
    ''' updates the run count, as the results window's "Back to TFSLF" does.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BackToTFS1Button.Click
        BIN_MAIN.Show()
        BIN_MAIN.SubjectTextBox.Text = Convert.ToString(BIN_MAIN.Subject)
        BIN_MAIN.ToneFrequencyTextBox.Text = Convert.ToString(BIN_MAIN.ToneFrequency)
        BIN_MAIN.SignalLevelInLeftEarTextBox.Text = Convert.ToString(BIN_MAIN.SignalLevelInLeftEar)
        BIN_MAIN.SignalLevelInRightEarTextBox.Text = Convert.ToString(BIN_MAIN.SignalLevelInRightEar)
        BIN_MAIN.StimulusDurationTextBox.Text = Convert.ToString(BIN_MAIN.sig_dur_TFS_LF_MS)
        BIN_MAIN.ISITextBox.Text = Convert.ToString(BIN_MAIN.isi_MS)

        BIN_MAIN.LoadINputDataButton.Visible = True
        BIN_MAIN.LoadINputDataButton.Enabled = True

        BIN_MAIN.SaveInputDataButton.Visible = True
        ' During a multi-run experiment the input data cannot be saved.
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
        BIN_MAIN.Enabled = True

        Dim runs_to_go As Integer = BIN_MAIN.TotalNumberOfRuns - BIN_MAIN.RunNumber ' for controlling multirun experiments

        If BIN_MAIN.MultiRunExperiment = True Then
            If runs_to_go > 1 Then
                BIN_MAIN.RunNumberTextBox.Text = runs_to_go & " runs to go"
            End If

            If runs_to_go = 1 Then
                BIN_MAIN.RunNumberTextBox.Text = runs_to_go & " run to go"
            End If

            If runs_to_go = 0 Then
                BIN_MAIN.RunNumberTextBox.Text = "All done"
                BIN_MAIN.StartButton.Enabled = False
                BIN_MAIN.LoadINputDataButton.Enabled = False

                BIN_MAIN.MultiRunExperiment = False
            End If

        End If

        Dim numlockstring As String = InitialChoice.TempDirectory + "\" + "numlock.exe"
        Using Numlock As Process = Process.Start(numlockstring, "off")
        End Using

        BIN_MAIN.Refresh()
        ' The form is hidden, not closed, so this instance stays in existence.
        Me.Hide()

    End Sub

    ''' <summary>
    ''' Moving the window wipes the unretained drawing, so the plot is drawn again.
    ''' </summary>
    Private Sub BIN_TFSPlot_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LocationChanged
        Me.Refresh()
        Call plot()
    End Sub

    ''' <summary>
    ''' Everything is drawn through CreateGraphics, which keeps nothing, so the whole plot is
    ''' redrawn on each Paint.
    ''' </summary>
    Private Sub BIN_TFSPlot_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Call plot()
    End Sub
    
    

    Sub plot()
        Dim COUNT As Integer
        Dim DEV_Range As Double

        Dim Recorded_count As Integer
        Recorded_count = BIN_MAIN.TrialNumber - WarmUpTrials

        Dim Font8 As New Font("Arial", 8)
        Dim Font12 As New Font("Arial", 12)
        Dim Font11 As New Font("Arial", 11)
        Dim Font14 As New Font("Arial", 14)
        Dim br As New SolidBrush(Color.Black)
        Dim brRed As New SolidBrush(Color.Red)

        Dim Y(0 To Recorded_count) As Double

            Dim i, COUNT_Y_LABEL As Integer
            Dim F_LOG_min, F_LOG_PER_PIXEL, F_LOG As Double
            Dim y_axis_pixel_length As Integer = 300 'fixed
            Dim x_axis_start_pixel As Integer = 100 'fixed
            Dim x_axis_end_pixel As Integer = 750 'fixed
            Dim x_axis_pixel_length As Integer = x_axis_end_pixel - x_axis_start_pixel

            ' Horizontal spacing between trials. For example, 14 recorded trials over 650 px gives
            ' 650 / 13 = 50 px.
            Dim No_of_pixels_between_ticks As Integer = CInt(x_axis_pixel_length / (Recorded_count - 1))

            For i = 1 To Recorded_count
                ' Y(1) is the first trial after the initial pairs, so those pairs are left off the
                ' plot.
                Y(i) = BIN_MAIN.DEV(i + WarmUpTrials)
            Next

            Dim Y_MIN As Double = ExtraFunctions.FindMin(Y)
            Dim Y_MAX As Double = ExtraFunctions.FindMax(Y)
            F_LOG_min = Y_MIN
            COUNT_Y_LABEL = CInt(400 / (COUNT + 1))
            'x-axis
            Call MyLine(x_axis_start_pixel, 200, x_axis_start_pixel, 500, Color.Blue)

            ' Beyond 30 trials only every second trial is labelled so the numbers do not run
            ' together. For example, 40 trials puts ticks about 17 px apart.
            If Recorded_count > 30 Then
                For i = 0 To Recorded_count Step 2
                    Call MyLine(x_axis_start_pixel + (i - 1) * No_of_pixels_between_ticks, 500 - 3, x_axis_start_pixel + (i - 1) * No_of_pixels_between_ticks, 500 + 3, Color.Blue)
                    Call DrawString(Convert.ToString(i), Font8, br, x_axis_start_pixel - 5 + ((i - 1) * No_of_pixels_between_ticks), 510)
                Next
            Else

                For i = 1 To Recorded_count
                    Call MyLine(x_axis_start_pixel + (i - 1) * No_of_pixels_between_ticks, 500 - 3, x_axis_start_pixel + (i - 1) * No_of_pixels_between_ticks, 500 + 3, Color.Blue)
                    Call DrawString(Convert.ToString(i), Font8, br, x_axis_start_pixel - 5 + ((i - 1) * No_of_pixels_between_ticks), 510)
                Next

            End If
            
            Call DrawString("Trial number", Font12, br, 400, 525)

            Call MyLine(x_axis_start_pixel, 500, x_axis_end_pixel, 500, Color.Blue)

            'y-axis
            F_LOG_PER_PIXEL = y_axis_pixel_length / (Math.Log(Y_MAX) - Math.Log(Y_MIN))

            F_LOG = Math.Log(Y_MIN)
            ' The log range is cut into 7 steps, giving about eight ticks. For shifts from 2 to
            ' 256 Hz the span is ln 128 ≈ 4.85, so 300 px gives about 61.8 px per log unit, each
            ' step is ln 2, and the labels read 2, 4, 8 ... 256.
            Dim DeltaLogDevInSemitonesPerPixel As Double = (Math.Log(Y_MAX) - Math.Log(Y_MIN)) / 7

            For Logdev = Math.Log(Y_MIN) To Math.Log(Y_MAX) Step DeltaLogDevInSemitonesPerPixel
                Dim F_LOG_LABEL As Double = F_LOG_PER_PIXEL * (Logdev - Math.Log(Y_MIN))
                Call MyLine(x_axis_start_pixel - 3, CInt(500 - F_LOG_LABEL), x_axis_start_pixel + 2, CInt(500 - F_LOG_LABEL) _
                                                                         , Color.Blue)
                Call DrawString(Convert.ToString(Math.Round(Math.Exp(Logdev), 1)), Font8, br, 60, CInt(500 - F_LOG_LABEL - 5))

            Next

            ' Text is drawn after a -90 degree rotation, so (x, y) are in rotated space: (-430,
            ' 35) lands at screen point (35, 430) and the label reads bottom to top.
            If InitialChoice.BINPracticingButtonPressed Then
            Call DrawString90("ILD, dB", Font12, br, -430, 35)
        Else
            Call DrawString90("IPD, degrees", Font12, br, -430, 35)
        End If
            'y-axis end

            ' plot begin
            Dim Y_MIN_PLOT As Double = ExtraFunctions.FindMin(Y)

            ' Half length of a marker stroke, so each mark is 8 px across.
            Dim Delta As Integer = 4
            
            For i = 1 To Recorded_count
                ' Height above the axis at y = 500 grows with the log of the shift, so the
                ' smallest shift sits on the axis and the largest 300 px above it.
                F_LOG = F_LOG_PER_PIXEL * (Math.Log(Y(i)) - Math.Log(Y_MIN))

                ' A DEV1 value of 1 marks a correct answer and is drawn as a lime plus. Any other
                ' value is drawn as a red dash.
                If BIN_MAIN.DEV1(i + WarmUpTrials) = 1 Then
                    ' correct is lime, wrong is red
                    Call MyLine_Thick(x_axis_start_pixel + (i - 1) * No_of_pixels_between_ticks - Delta, CInt(500 - F_LOG), _
                                      x_axis_start_pixel + (i - 1) * No_of_pixels_between_ticks + Delta, CInt(500 - F_LOG), Color.Lime)
                    Call MyLine_Thick(x_axis_start_pixel + (i - 1) * No_of_pixels_between_ticks, CInt(500 - F_LOG - Delta), _
                    x_axis_start_pixel + (i - 1) * No_of_pixels_between_ticks, CInt(500 - F_LOG + Delta), Color.Lime)

                Else
                    Call MyLine_Thick(x_axis_start_pixel + (i - 1) * No_of_pixels_between_ticks - Delta, CInt(500 - F_LOG), _
                                      x_axis_start_pixel + (i - 1) * No_of_pixels_between_ticks + Delta, CInt(500 - F_LOG), Color.Red)

                End If
 
            Next

        Call DrawString("TFS LF result at :   " & TimeOfFigureCreation, Font11, br, 20, 10)
        Call DrawString("Subject name :", Font11, br, 20, 35)
        Call DrawString(BIN_MAIN.Subject, Font11, br, 250, 35)
        Call DrawString("Tone frequency :", Font11, br, 20, 60)
        Call DrawString(Convert.ToString(BIN_MAIN.ToneFrequency) + " Hz", Font11, br, 250, 60)
        Call DrawString("Level in left ear : ", Font11, br, 20, 85)
        Call DrawString(Convert.ToString(BIN_MAIN.SignalLevelInLeftEar) + " dB SPL", Font11, br, 250, 85)
        Call DrawString("Level in right ear :", Font11, br, 20, 110)
        Call DrawString(Convert.ToString(BIN_MAIN.SignalLevelInRightEar) + " dB SPL", Font11, br, 250, 110)
        Call DrawString("Starting phase shift :", Font11, br, 20, 135)
        Call DrawString(Convert.ToString(BIN_MAIN.StartingPhaseShift) + " degrees", Font11, br, 250, 135)

        If InitialChoice.BINPracticingButtonPressed = True Then Call DrawString("Practicing session", Font14, brRed, 500, 130)
        Call DrawString("Threshold :", Font14, brRed, 400, 40)
        ' RES(1) to RES(3) are shown as threshold, SD of logs and equivalent SD.
        Call DrawString(Convert.ToString(Math.Round(BIN_TFSFinalRes.RES(1), 1)) + " degrees", Font14, brRed, 510, 40)
        Call DrawString("SD of Logs:", Font14, brRed, 400, 70)
        Call DrawString(Convert.ToString(Math.Round(BIN_TFSFinalRes.RES(2), 2)), Font14, brRed, 510, 70)

        Call DrawString("Equivalent SD:", Font14, brRed, 400, 100)
        Call DrawString(Convert.ToString(Math.Round(BIN_TFSFinalRes.RES(3), 1)) + " degrees", Font14, brRed, 530, 100)
        System.IO.Directory.SetCurrentDirectory(InitialChoice.ApplicationRootDirectory)
        Application.DoEvents()

    End Sub

    Const CR As String = vbCrLf

    Private Sub SaveJPEGButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveJPEGButton.Click
        ' The button is hidden and the file info label shown so the saved image carries the label
        ' instead of the button.
        SaveJPEGButton.Visible = False
        Label1.Text = Convert.ToString(BIN_TFSFinalRes.JPEG_Name_INFO)
        Label1.Visible = True
        Dim g1 As Graphics = Me.CreateGraphics()
        ' Form size and place are scaled by sclX and sclY to screen pixels. For example, an 800 x
        ' 600 form at 1.25 gives a 1000 x 750 bitmap.
        Dim bmp As New Bitmap(CInt(Me.Size.Width * BIN_MAIN.sclX), CInt(Me.Size.Height * BIN_MAIN.sclY), System.Drawing.Imaging.PixelFormat.Format32bppPArgb)
        Dim g2 As Graphics = Graphics.FromImage(bmp)

        Dim screenWidth As Integer = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width
        Dim screenHeight As Integer = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height

        ' CopyFromScreen takes whatever pixels are on screen at the form's place, so the form must
        ' be showing and not covered. TopMost on the form keeps it in front.
        g2.CopyFromScreen(CInt(Me.Location.X * BIN_MAIN.sclX), CInt(Me.Location.Y * BIN_MAIN.sclY), 0, 0, bmp.Size, CopyPixelOperation.SourceCopy)
        bmp.Save(BIN_TFSFinalRes.JPEG_Name.Replace("\", IO.Path.DirectorySeparatorChar), System.Drawing.Imaging.ImageFormat.Jpeg) ' GDI+ under Mono takes no "\" in a path
        g2.Dispose()
        bmp.Dispose()
        g1.Dispose()

    End Sub
    ''' <summary>
    ''' Draws a one-pixel line. Each call makes and disposes its own Graphics and pen.
    ''' </summary>
    Private Sub MyLine(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer _
                       , ByVal COLOR As System.Drawing.Color)
        Dim MyPen As New Pen(COLOR, 1)
        Dim graphics As Graphics = Me.CreateGraphics()
        graphics.DrawLine(MyPen, x1, y1, x2, y2)

        MyPen.Dispose()
        graphics.Dispose()

    End Sub


    ''' <summary>
    ''' Same as MyLine but with a two-pixel pen.
    ''' </summary>
    Private Sub MyLine_Thick(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer _
                       , ByVal COLOR As System.Drawing.Color)
        Dim MyPen As New Pen(COLOR, 2)
        Dim graphics As Graphics = Me.CreateGraphics()
        graphics.DrawLine(MyPen, x1, y1, x2, y2)

        MyPen.Dispose()
        graphics.Dispose()

    End Sub
    Public Sub DrawString(ByVal xxx As String, ByVal Font As System.Drawing.Font, ByVal Br As System.Drawing.Brush, ByVal x As Integer, ByVal y As Integer)

        Dim graphics As Graphics = Me.CreateGraphics()
        Dim blackBrush As New SolidBrush(Color.Black)
        Dim sf As New StringFormat()

        graphics.DrawString(xxx, Font, Br, x, y, sf)
        graphics.Dispose()

    End Sub

    Public Sub DrawString90(ByVal xxx As String, ByVal Font As System.Drawing.Font, _
                            ByVal Br As System.Drawing.Brush, ByVal x As Integer, ByVal y As Integer)

        Dim graphics As Graphics = Me.CreateGraphics()
        Dim blackBrush As New SolidBrush(Color.Black)
        Dim sf As New StringFormat()
        graphics.RotateTransform(-90)

        graphics.DrawString(xxx, Font, Br, x, y, sf)
        graphics.Dispose()

    End Sub

End Class
