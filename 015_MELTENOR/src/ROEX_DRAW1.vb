''' <summary>
''' Plots for MELTENOR: the raw thresholds against the notch width (plot), and the fitted roex
''' filter on a linear (Plot_Filter) or dB (plot_Filter_LOG) scale, from MELTENOR's Shared arrays
''' (index 0 unused). Save JPEG writes the form's screen area to OutputData\Subject.
''' </summary>
Public Class ROEX_DRAW1
    Public JpegFileName As String

    ''' <summary>
    ''' The screen scale factors MELTENOR.MyResolution finds.
    ''' </summary>
    Public ReadOnly Property sclX As Single
        Get
            Return MELTENOR.sclX
        End Get
    End Property
    Public ReadOnly Property sclY As Single
        Get
            Return MELTENOR.sclY
        End Get
    End Property

    ''' <summary>
    ''' Thresholds of the symmetric notches (Pl = Pu) against the notch width.
    ''' </summary>
    Public Sub plot()
        Dim X As New List(Of Double), Y As New List(Of Double)
        For i As Integer = 1 To MELTENOR.NumberOfMeasurements
            If MELTENOR.Pl(i) = MELTENOR.Pu(i) Then
                X.Add(MELTENOR.Pl(i))
                Y.Add(MELTENOR.Threshold(i))
            End If
        Next
        Draw("Thresholds for " & MELTENOR.Subject, "Relative notch width (Pl = Pu)", "Threshold (dB SPL)", X.ToArray(), Y.ToArray(), True)
    End Sub

    Public Sub Plot_Filter()
        Draw("Auditory filter at " & MELTENOR.CentreFrequency & " Hz, " & MELTENOR.Subject, "Frequency (Hz)", "Relative weight", Points(MELTENOR.FrequencyHertzScale), Points(MELTENOR.AuditoryFilter), False)
    End Sub

    Public Sub plot_Filter_LOG()
        Draw("Auditory filter at " & MELTENOR.CentreFrequency & " Hz, " & MELTENOR.Subject, "Frequency (Hz)", "Relative weight (dB)", Points(MELTENOR.FrequencyHertzScale), Points(MELTENOR.AuditoryFilterLOG), False)
    End Sub

    Private Function Points(ByVal Values() As Double) As Double()
        Dim Result(Values.Length - 2) As Double
        Array.Copy(Values, 1, Result, 0, Values.Length - 1)
        Return Result
    End Function

    ' Draws the curve (or points) with its axes into the picture box and shows the form.
    Private Sub Draw(ByVal Title As String, ByVal XLabel As String, ByVal YLabel As String, ByVal X() As Double, ByVal Y() As Double, ByVal AsPoints As Boolean)
        Dim Bmp As New Bitmap(PlotPictureBox.Width, PlotPictureBox.Height)
        Dim G As Graphics = Graphics.FromImage(Bmp)
        Dim F As New Font("Microsoft Sans Serif", 9)
        G.Clear(Color.White)
        Dim Left As Integer = 70, Top As Integer = 40, W As Integer = Bmp.Width - 100, H As Integer = Bmp.Height - 100
        G.DrawString(Title, F, Brushes.Black, Left, 10)
        G.DrawRectangle(Pens.Black, Left, Top, W, H)
        G.DrawString(XLabel, F, Brushes.Black, Left + W \ 2 - 60, Top + H + 25)
        G.DrawString(YLabel, F, Brushes.Black, 5, Top - 20)
        If X.Length > 0 Then
            Dim X0 As Double = X.Min, X1 As Double = X.Max, Y0 As Double = Y.Min, Y1 As Double = Y.Max
            If AsPoints Then X0 = 0
            If Y1 = Y0 Then Y1 = Y0 + 1
            If X1 = X0 Then X1 = X0 + 1
            G.DrawString(X0.ToString("0.##"), F, Brushes.Black, Left - 10, Top + H + 5)
            G.DrawString(X1.ToString("0.##"), F, Brushes.Black, Left + W - 30, Top + H + 5)
            G.DrawString(Y1.ToString("0.##"), F, Brushes.Black, 5, Top)
            G.DrawString(Y0.ToString("0.##"), F, Brushes.Black, 5, Top + H - 15)
            Dim Px(X.Length - 1), Py(X.Length - 1) As Single
            For i As Integer = 0 To X.Length - 1
                Px(i) = CSng(Left + (X(i) - X0) / (X1 - X0) * W)
                Py(i) = CSng(Top + H - (Y(i) - Y0) / (Y1 - Y0) * H)
                If AsPoints Then G.FillEllipse(Brushes.Blue, Px(i) - 4, Py(i) - 4, 8, 8)
                If Not AsPoints And i > 0 Then G.DrawLine(Pens.Blue, Px(i - 1), Py(i - 1), Px(i), Py(i))
            Next
        End If
        If Not AsPoints Then
            G.DrawString("pl = " & MELTENOR.PlAsNumber & "   pu = " & MELTENOR.PuAsNumber & "   r = " & MELTENOR.RRAsNumber & " dB   K = " & MELTENOR.KAsNumber & " dB   ERB = " & MELTENOR.ERBAsNumber.ToString("0.#") & " Hz", F, Brushes.Black, Left, Top + H + 45)
        End If
        G.Dispose()
        PlotPictureBox.Image = Bmp
        Show()
        BringToFront()
    End Sub

    Private Sub SaveJPEGButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveJPEGButton.Click
        DalroLix.GetJPGName()
        Refresh()
        DalroLix.SavePresentFormAreaOnly(Location.X, Location.Y, Size, JpegFileName)
    End Sub

    Private Sub BackButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BackButton.Click
        Hide()
    End Sub
End Class
