Imports System.IO

Namespace MELTENORTests

    ''' <summary>The roex program as 014 starts it: the MELTENOR form, its data table, the fitting program and the plot.</summary>
    Public Class MELTENORTests

        Private Shared ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "MELTENORTests")
        Private Shared ReadOnly Root As String = Path.Combine(Folder, "MELTENOR")
        Private Shared ReadOnly Example As String = Path.Combine(Root, "Input_Data", "AFExample", "AFExample.in")

        Private Shared ReadOnly Property Main As Global.MELTENOR.MELTENOR
            Get
                Return Global.MELTENOR.My.MyProject.Forms.MELTENOR
            End Get
        End Property

        ''' <summary>Shows MELTENOR in an empty folder; calrelin is the code's own flag for running without the launcher.</summary>
        Private Shared Sub Start()
            If Directory.Exists(Folder) Then Directory.Delete(Folder, True)
            Directory.CreateDirectory(Folder)
            Environment.SetEnvironmentVariable("PSYCHOACOUSTICS", Folder)
            Directory.SetCurrentDirectory(Folder)
            Global.MELTENOR.MELTENOR.calrelin = True
            Main.Show()
        End Sub

        ''' <summary>Loads the example the start writes, through the Load button's file dialog.</summary>
        Private Shared Sub LoadExample()
            UI.Files.Enqueue(Example)
            Main.LoadButton.PerformClick()
        End Sub

        <Fact>
        Public Sub ParametersFillTheFormAndTooManyMeasurementsAreRefused()
            UI.Run(Sub()
                       Start()
                       Assert.Empty(UI.Messages)
                       UI.Enter(Main.NumberOfMeasurementsTextBox, "3")
                       UI.Enter(Main.NumberOfMeasurementsTextBox, "60")
                       Assert.Equal("Number (>0 and <50 expected!!", UI.Messages.Single())
                       Assert.Equal(3, Global.MELTENOR.MELTENOR.NumberOfMeasurements)
                       UI.Enter(Main.CentreFrequencyTextBox, "1000")
                       UI.Enter(Main.RelativeBandwidthTextBox, "0,4")
                       Assert.Equal("Comas are not allowed on numeric fields!", UI.Messages.Last())
                       UI.Enter(Main.RelativeBandwidthTextBox, "0.3")
                       Assert.Equal(1000, Global.MELTENOR.MELTENOR.CentreFrequency)
                       Assert.Equal(0.3, Global.MELTENOR.MELTENOR.RelativeBandwidth)
                   End Sub)
        End Sub

        <Fact>
        Public Sub DataTableStoresRowsAndARejectedEntryZeroesOnlyItsOwnRow()
            UI.Run(Sub()
                       Start()
                       UI.Enter(Main.NumberOfMeasurementsTextBox, "3")
                       Main.Button1.PerformClick()
                       Dim data = Global.MELTENOR.My.MyProject.Forms.DATA_Form
                       Assert.True(data.Visible)
                       Assert.False(Main.Visible)
                       Dim grid = data.MyDataDataGridView
                       For Each edit In {Tuple.Create(0, 70.0), Tuple.Create(2, 200.0)}
                           grid.CurrentCell = grid.Rows(edit.Item1).Cells(2)
                           grid.CurrentCell.Value = edit.Item2
                           UI.Raise(grid, "CellEndEdit", New DataGridViewCellEventArgs(2, edit.Item1))
                       Next
                       Assert.Equal("Number from the range of 0 to 110", UI.Messages.Single())
                       Assert.Equal(70, Global.MELTENOR.MELTENOR.Threshold(1))
                       Assert.Equal(0, Global.MELTENOR.MELTENOR.Threshold(3))
                       Assert.Equal(0.1, Global.MELTENOR.MELTENOR.Pu(2), 6)
                       data.DoneButton.PerformClick()
                       Assert.True(Main.Visible)
                   End Sub)
        End Sub

        <Fact>
        Public Sub LoadFillsBoxesArraysAndGrid()
            UI.Run(Sub()
                       Start()
                       LoadExample()
                       Assert.Equal("AFExample", Main.SubjectTextBox.Text)
                       Assert.Equal(15, Global.MELTENOR.MELTENOR.NumberOfMeasurements)
                       Assert.Equal(800, Global.MELTENOR.MELTENOR.CentreFrequency)
                       Assert.Equal("elc", CType(Main.Controls("CorrectionTypeComboBox"), ComboBox).SelectedItem)
                       Assert.Equal(0.3, Global.MELTENOR.MELTENOR.Pl(4))
                       Assert.Equal(25.2, Global.MELTENOR.MELTENOR.Threshold(15))
                       Assert.Equal(15, Global.MELTENOR.My.MyProject.Forms.DATA_Form.MyDataDataGridView.Rows.Cast(Of DataGridViewRow)().Count(Function(r) Not r.IsNewRow))
                       Assert.True(Main.PlotDataGroupBox.Enabled)
                   End Sub)
        End Sub

        ''' <summary>A file of the user's own whose title has an accented letter loads like the example.</summary>
        <Fact>
        Public Sub LoadTakesAFileWithAnAccentedTitle()
            UI.Run(Sub()
                       Start()
                       Dim own = Path.Combine(Root, "Input_Data", "Zoe", "Zoe.in")
                       Directory.CreateDirectory(Path.GetDirectoryName(own))
                       File.WriteAllText(own, File.ReadAllText(Example).Replace("Input data to", "Données de").Replace("AFExample", "Zoe"))
                       UI.Files.Enqueue(own)
                       Main.LoadButton.PerformClick()
                       Assert.Equal("Zoe", Main.SubjectTextBox.Text)
                       Assert.Equal(25.2, Global.MELTENOR.MELTENOR.Threshold(15))
                   End Sub)
        End Sub

        <Fact>
        Public Sub SaveWritesSubjectFileAndItsCopyButRefusesTheExampleName()
            UI.Run(Sub()
                       Start()
                       LoadExample()
                       Main.SaveInDataButton.PerformClick()
                       Assert.StartsWith("File AFExample.in is protected", UI.Messages.Single())
                       Assert.False(File.Exists(Path.Combine(Root, "##.in")))
                       Main.SubjectTextBox.Text = "AB"
                       Main.SaveInDataButton.PerformClick()
                       Dim saved = Path.Combine(Root, "Input_Data", "AB", "AB.in")
                       Assert.Contains("For subject AB", File.ReadAllLines(saved))
                       Assert.Equal(File.ReadAllText(saved), File.ReadAllText(Path.Combine(Root, "##.in")))
                   End Sub)
        End Sub

        ''' <summary>A left ear written in lower case, as the ear box takes it, is saved as the left ear.</summary>
        <Fact>
        Public Sub SaveKeepsALowerCaseLeftEar()
            UI.Run(Sub()
                       Start()
                       Dim own = Path.Combine(Root, "Input_Data", "AB", "AB.in")
                       Directory.CreateDirectory(Path.GetDirectoryName(own))
                       File.WriteAllText(own, File.ReadAllText(Example).Replace("AFExample", "AB").Replace("LEFT", "left"))
                       UI.Files.Enqueue(own)
                       Main.LoadButton.PerformClick()
                       Main.SaveInDataButton.PerformClick()
                       Assert.Contains("Tested ear: LEFT", File.ReadAllLines(own))
                   End Sub)
        End Sub

        <Fact>
        Public Sub PlotFilterFitsTheDataWithTheFittingProgramAndDrawsTheFilter()
            UI.Run(Sub()
                       Start()
                       LoadExample()
                       Main.SubjectTextBox.Text = "AB"
                       Main.PlotFilterButton.PerformClick()
                       Assert.StartsWith("Fitted: pl=", File.ReadAllLines(Path.Combine(Root, "##.out"))(3))
                       Assert.InRange(Main.PlAsNumber, 10, 40)
                       Assert.InRange(Main.ERBAsNumber, 80, 200)
                       Assert.Equal(1, Global.MELTENOR.MELTENOR.AuditoryFilter.Max(), 6)
                       Assert.Equal(3200, Global.MELTENOR.MELTENOR.FrequencyHertzScale.Max(), 6)
                       Assert.True(Global.MELTENOR.My.MyProject.Forms.ROEX_DRAW1.Visible)
                   End Sub)
        End Sub

        <Fact>
        Public Sub SaveJpegWritesThePlotIntoOutputData()
            UI.Run(Sub()
                       Start()
                       LoadExample()
                       Dim draw = Global.MELTENOR.My.MyProject.Forms.ROEX_DRAW1
                       draw.plot()
                       draw.SaveJPEGButton.PerformClick()
                       Dim jpg = Path.Combine(Root, "OutputData", "AFExample", draw.JpegFileName)
                       Assert.Matches("^AFExample_\d{6}_1\.jpg$", draw.JpegFileName)
                       Assert.True(New FileInfo(jpg).Length > 0)
                   End Sub)
        End Sub

        ''' <summary>A number left free by a deleted picture of the day is not taken again: the new picture follows the
        ''' highest and the later one is kept.</summary>
        <Fact>
        Public Sub SaveJpegAfterAGapKeepsTheLaterPicture()
            UI.Run(Sub()
                       Start()
                       LoadExample()
                       Dim draw = Global.MELTENOR.My.MyProject.Forms.ROEX_DRAW1
                       Dim dayName = "AFExample_" & Now.ToString("ddMMyy") & "_"
                       Dim kept = Path.Combine(Root, "OutputData", "AFExample", dayName & "2.jpg")
                       Directory.CreateDirectory(Path.GetDirectoryName(kept))
                       File.WriteAllText(kept, "kept")
                       draw.plot()
                       draw.SaveJPEGButton.PerformClick()
                       Assert.Equal(dayName & "3.jpg", draw.JpegFileName)
                       Assert.Equal("kept", File.ReadAllText(kept))
                   End Sub)
        End Sub

    End Class

End Namespace
