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

    ''' <summary>Runs body on a new STA thread (so that My.Forms gives fresh default instances) and rethrows its
    ''' exception. Message boxes that open meanwhile are closed with the next of Answers and their texts kept in
    ''' Messages.</summary>
    Public Sub Run(body As Action, Optional answers As DialogResult() = Nothing)
        Messages.Clear()
        UI.Answers = New Queue(Of DialogResult)(If(answers, New DialogResult() {}))
        Directory.SetCurrentDirectory(Suite)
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
            End If
        Next
    End Sub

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

    ''' <summary>Writes the calibration files that the launcher's Settings and Calibration leave in a folder.</summary>
    Public Sub WriteCalibration(folder As String, measuredVoltage As Double, voltage As Double, headphonesEmits As Double)
        Directory.CreateDirectory(folder)
        File.WriteAllText(Path.Combine(folder, "calib.txt"), measuredVoltage.ToString(Globalization.CultureInfo.InvariantCulture) & vbCrLf)
        File.WriteAllText(Path.Combine(folder, "voltage.txt"), voltage.ToString(Globalization.CultureInfo.InvariantCulture) & vbCrLf)
        File.WriteAllText(Path.Combine(folder, "Headphones.txt"), headphonesEmits.ToString(Globalization.CultureInfo.InvariantCulture) & vbCrLf)
    End Sub

End Module
