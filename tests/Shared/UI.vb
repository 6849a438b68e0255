Imports System.IO
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Runs a test's steps as the program would: on a UI thread of its own, with modal message boxes answered
''' from a timer, in the suite folder where the exes and the stand-ins are.</summary>
Public Module UI

    ''' <summary>The suite folder: the exes, the stand-ins and the tests' assembly are built into it.</summary>
    Public ReadOnly Property Suite As String
        Get
            Return AppDomain.CurrentDomain.BaseDirectory.TrimEnd(Path.DirectorySeparatorChar)
        End Get
    End Property

    ''' <summary>Texts of the message boxes closed by the last Run, in order.</summary>
    Public Messages As New List(Of String)

    ''' <summary>Answers given to the message boxes in turn (DialogResult.OK where the list runs out).</summary>
    Public Answers As New Queue(Of DialogResult)

    ''' <summary>Paths given in turn to the file dialogs (Open or Save) that open during the next Run.</summary>
    Public Files As New Queue(Of String)

    ''' <summary>Runs body on a new STA thread (so that My.Forms gives fresh default instances) and rethrows its
    ''' exception. Message boxes that open meanwhile are closed with the next of answers and their texts kept in
    ''' Messages; file dialogs get the next of files.</summary>
    Public Sub Run(body As Action, Optional answers As DialogResult() = Nothing, Optional files As String() = Nothing)
        Messages.Clear()
        UI.Files = New Queue(Of String)(If(files, New String() {}))
        UI.Answers = New Queue(Of DialogResult)(If(answers, New DialogResult() {}))
        Directory.SetCurrentDirectory(Suite)
        For Each p In Process.GetProcessesByName("numlock")
            p.WaitForExit(10000)
        Next
        Dim failure As Exception = Nothing
        Dim t As New Thread(Sub()
                                Dim closer As New System.Windows.Forms.Timer With {.Interval = 100}
                                AddHandler closer.Tick, AddressOf CloseDialogs
                                closer.Start()
                                Try
                                    body()
                                Catch ex As Exception
                                    failure = ex
                                Finally
                                    closer.Stop()
                                    For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                        f.Dispose()
                                    Next
                                End Try
                            End Sub)
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        If Not t.Join(TimeSpan.FromMinutes(5)) Then
            t.Abort()
            Throw New TimeoutException("the test's UI thread did not finish in 5 minutes")
        End If
        If failure IsNot Nothing Then Throw New Exception("UI thread: " & failure.ToString(), failure)
    End Sub

    Private Sub CloseDialogs(sender As Object, e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If f.Modal AndAlso f.GetType().Name = "MessageBoxForm" Then
                Dim text = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                Messages.Add(If(text Is Nothing, f.Text, CStr(text.GetValue(f))))
                f.DialogResult = If(Answers.Count > 0, Answers.Dequeue(), DialogResult.OK)
            ElseIf f.Modal AndAlso Files.Count > 0 Then
                Dim all = Descendants(f)
                Dim name = all.OfType(Of ComboBox)().FirstOrDefault(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
                Dim ok = all.OfType(Of Button)().FirstOrDefault(Function(b) {"Open", "Save"}.Contains(b.Text.Replace("&", "")))
                If name IsNot Nothing AndAlso ok IsNot Nothing Then
                    name.Text = Files.Dequeue()
                    ok.PerformClick()
                End If
            End If
        Next
    End Sub

    Private Function Descendants(c As Control) As List(Of Control)
        Dim all As New List(Of Control)
        For Each child As Control In c.Controls
            all.Add(child)
            all.AddRange(Descendants(child))
        Next
        Return all
    End Function

    ''' <summary>Processes the UI thread's messages until done() holds or the time runs out.</summary>
    Public Function WaitFor(done As Func(Of Boolean), Optional seconds As Integer = 60) As Boolean
        Dim until = Now.AddSeconds(seconds)
        Do Until done()
            If Now > until Then Return False
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
        Return True
    End Function

    ''' <summary>Raises a control's event as a user's action would (e.g. "MouseLeave" after typing into a box), through
    ''' its protected On... method.</summary>
    Public Sub Raise(target As Control, eventName As String, Optional args As EventArgs = Nothing)
        Dim m = GetType(Control).GetMethod("On" & eventName, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        If m Is Nothing Then m = target.GetType().GetMethod("On" & eventName, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        m.Invoke(target, {If(args, EventArgs.Empty)})
    End Sub

    ''' <summary>Clicks a menu item where the user sees it: laid out on its strip, inside it, and the strip not covered
    ''' there by another control of its form.</summary>
    Public Sub ClickMenuItem(item As ToolStripItem)
        Dim strip = item.Owner
        Dim centre As New Drawing.Point(strip.Left + item.Bounds.X + item.Width \ 2, strip.Top + item.Bounds.Y + item.Height \ 2)
        Assert.Equal(ToolStripItemPlacement.Main, item.Placement)
        Assert.True(strip.ClientRectangle.Contains(item.Bounds), item.Text & " lies outside its strip")
        Assert.Same(strip, strip.Parent.GetChildAtPoint(centre))
        item.PerformClick()
    End Sub

    ''' <summary>Types text into a box and leaves it, as the forms take their values on MouseLeave.</summary>
    Public Sub Enter(box As Control, text As String)
        Raise(box, "MouseHover")
        box.Text = text
        Raise(box, "MouseLeave")
    End Sub

    ''' <summary>Writes the files that the launcher's Settings and Calibration leave in a folder: calib.txt, voltage.txt,
    ''' Headphones.txt, HeadphonesNameFile.txt, a flat HeadPhonesFreqChar.bin, a short pass-through
    ''' HeadphonesCoefficients.bin, SoundCardFilename.txt (the stand-in sound card), Win7MixerVolume.txt and
    ''' VOL_SLIDERS.TXT.</summary>
    Public Sub WriteCalibration(folder As String, measuredVoltage As Double, voltage As Double, headphonesEmits As Double)
        Dim inv = Globalization.CultureInfo.InvariantCulture
        Directory.CreateDirectory(folder)
        File.WriteAllText(Path.Combine(folder, "calib.txt"), measuredVoltage.ToString(inv) & vbCrLf)
        File.WriteAllText(Path.Combine(folder, "voltage.txt"), voltage.ToString(inv) & vbCrLf)
        File.WriteAllText(Path.Combine(folder, "Headphones.txt"), headphonesEmits.ToString(inv) & vbCrLf)
        File.WriteAllText(Path.Combine(folder, "HeadphonesNameFile.txt"), "Flat")
        WriteDoubles(Path.Combine(folder, "HeadPhonesFreqChar.bin"), {20, 0, 1000, 0, 20000, 0})
        WriteDoubles(Path.Combine(folder, "HeadphonesCoefficients.bin"), {0, 0, 1, 0})
        File.WriteAllText(Path.Combine(folder, "SoundCardFilename.txt"), Microsoft.DirectX.DirectSound.DevicesCollection.DeviceDescription)
        File.WriteAllText(Path.Combine(folder, "Win7MixerVolume.txt"), "0" & vbCrLf)
        File.WriteAllText(Path.Combine(folder, "VOL_SLIDERS.TXT"), "65535" & vbCrLf & "65535" & vbCrLf)
    End Sub

    Private Sub WriteDoubles(file As String, values As Double())
        Using w As New BinaryWriter(IO.File.Create(file))
            For Each v In values
                w.Write(v)
            Next
        End Using
    End Sub

End Module
