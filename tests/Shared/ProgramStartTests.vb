Imports System.IO
Imports System.Reflection

''' <summary>Every program of the suite as the VB application framework starts it: its Main sets the framework's text
''' rendering default, then makes My.Application, then the first form.</summary>
Public Class ProgramStartTests

    ''' <summary>A unit label as the forms hold them (AutoSize with a FixedSingle border) draws its text in every
    ''' program: under the framework's default Mono sizes such a label too small and draws no text in it.</summary>
    <Fact>
    Public Sub EveryProgramStartsWithTheTextRenderingThatDrawsItsUnitLabels()
        Dim starts = Directory.GetFiles(UI.Suite, "*.exe").Select(Function(exe) Assembly.LoadFrom(exe).GetTypes().
            FirstOrDefault(Function(t) t.FullName.EndsWith(".My.MyApplication"))).Where(Function(t) t IsNot Nothing).ToList()
        Assert.Equal(18, starts.Count)
        Try
            For Each start In starts
                UI.Run(Sub()
                           Application.SetCompatibleTextRenderingDefault(False)
                           Activator.CreateInstance(start)
                           Dim unit As New Label With {.AutoSize = True, .BorderStyle = BorderStyle.FixedSingle, .Text = "dB SPL"}
                           Dim host As New Form
                           host.Controls.Add(unit)
                           host.Show()
                           Dim drawn As New Drawing.Bitmap(unit.Width, unit.Height)
                           unit.DrawToBitmap(drawn, New Drawing.Rectangle(Drawing.Point.Empty, unit.Size))
                           Dim ink = Enumerable.Range(2, unit.Width - 4).Count(
                               Function(x) Enumerable.Range(2, unit.Height - 4).Any(Function(y) drawn.GetPixel(x, y).GetBrightness() < 0.5))
                           Assert.True(ink > 0, start.FullName & " draws no text in its unit labels")
                       End Sub)
            Next
        Finally
            Application.SetCompatibleTextRenderingDefault(True)
        End Try
    End Sub

    ''' <summary>Labels that size themselves keep their text on one line: Mono lays out such a label within the width
    ''' of its MinimumSize, so a text wider than that wrapped into a column (20Log10(m) in 011's and 012's results).</summary>
    <Fact>
    Public Sub SelfSizingLabelsKeepTheirTextOnOneLine()
        UI.Run(Sub()
                   Dim bmld As New Global.Binaural_Unmasking_BMLD.BMLD_Trial, gap As New Global.Gap_Detection.Trial
                   Dim interaural As New Global.Interaural_Differences.BIN_MAIN, results As New Global.Modulation_Detection.FinalRes
                   For Each label In {bmld.LeftEarPSDLabel, bmld.RightEarPSDLabel, gap.PSDAddNoiseLabel5,
                                      interaural.FundamentalFrequencyLabel, results.Label8, results.Label9}
                       Assert.True(label.Height < 1.5 * label.Font.Height, label.Text & " wraps")
                   Next
               End Sub)
    End Sub

End Class
