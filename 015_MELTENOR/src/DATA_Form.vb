''' <summary>
''' Shows and edits the per-measurement Pl, Pu and Threshold values kept in arrays on MELTENOR,
''' indexed from 1 to NumberOfMeasurements. On load, if every stored value is zero, the grid is
''' seeded with defaults; otherwise it mirrors the stored arrays. Each finished cell edit is
''' range-checked and written back to the matching array entry, and rejected or unparsable input
''' resets both cell and entry to zero. The grid, the form and its two buttons are sized and placed
''' from the row count, and the Done button hands control back to MELTENOR.
''' </summary>
Public Class DATA_Form
    Private Sub DATA_Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' test becomes True as soon as any Pl, Pu or Threshold entry is nonzero, choosing between
        ' seeding defaults and showing stored values.
        Dim test As Boolean = False
        For n As Short = 1 To MELTENOR.NumberOfMeasurements
            If (MELTENOR.Pl(n) <> 0 Or MELTENOR.Pu(n) <> 0 Or MELTENOR.Threshold(n) <> 0) Then test = True
        Next

        'MyDataDataGridView Setup
        With MyDataDataGridView
            If test = False Then

                .Rows.Clear()

                ' Adds the rows and the values
                For n As Short = 1 To MELTENOR.NumberOfMeasurements
                    .Rows.Add()
                    ' Only the first seven rows get defaults, 0.1 * (n - 1) in both Pl and Pu; for
                    ' example n = 3 gives 0.2, so the values run from 0 to 0.6. Later rows and the
                    ' Threshold column stay blank while their array entries stay zero.
                    If n <= 7 Then
                        .Rows.Item(n - 1).Cells(0).Value = 0.1 * (n - 1)
                        ' Reading the array back from the cell keeps grid and array holding the
                        ' same value.
                        MELTENOR.Pl(n) = .Rows(n - 1).Cells(0).Value
                        .Rows.Item(n - 1).Cells(1).Value = 0.1 * (n - 1)
                        MELTENOR.Pu(n) = .Rows(n - 1).Cells(1).Value
                    End If
                Next
            End If
            If test = True Then
                .Rows.Clear()
                For n As Short = 1 To MELTENOR.NumberOfMeasurements
                    .Rows.Add()
                    .Rows.Item(n - 1).Cells(0).Value = MELTENOR.Pl(n)
                    .Rows.Item(n - 1).Cells(1).Value = MELTENOR.Pu(n)
                    .Rows.Item(n - 1).Cells(2).Value = MELTENOR.Threshold(n)
                Next
            End If

            Dim DTsize As New Size

            DTsize.Width = .Size.Width
            ' The grid height fits the header, every row and 2 extra pixels; with a 23-pixel
            ' header, 22-pixel rows and 5 measurements that is 23 + 110 + 2 = 135.
            DTsize.Height = .ColumnHeadersHeight + (.RowTemplate.Height * MELTENOR.NumberOfMeasurements) + 2

            .Size = DTsize

            'Resize the form
            Dim formSize As New Size

            formSize.Width = 215
            ' The form height counts one row fewer than the grid and adds 120 pixels, leaving room
            ' below the grid for the buttons.
            formSize.Height = 120 + .ColumnHeadersHeight + (.RowTemplate.Height * (MELTENOR.NumberOfMeasurements - 1)) + 2
            Me.Size = formSize

            'Button locations
            Dim x As Integer = 10
            Dim y As Integer = formSize.Height
            Console.WriteLine(y)

            ' Both buttons sit 75 pixels above the form's bottom edge, at x = 10 and x = 117.
            Dim btnLoc As New Point(x, y - 75)
            DoneButton.Location = btnLoc
            x = 117
            Dim btn2Loc As New Point(x, y - 75)
            AsymetricDataButton.Location = btn2Loc
        End With
    End Sub

    ''' <summary>
    ''' With no control box, this button is the normal way back to MELTENOR.
    ''' </summary>
    Private Sub DoneButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DoneButton.Click
        ' The form is closed before MELTENOR is made visible, topmost and enabled again.
        Me.Close()
        MELTENOR.Visible = True
        MELTENOR.TopMost = True
        MELTENOR.Enabled = True
    End Sub
    Private Sub MyDataDataGridView_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles MyDataDataGridView.CellEndEdit
        With MyDataDataGridView
            ' Every pass checks the edited cell, but the array is written only when n equals the
            ' edited row, so only that row's entry changes.
            For n As Integer = 0 To MELTENOR.NumberOfMeasurements - 1
                If .CurrentCell.ColumnIndex = 0 Then
                    Try
                        ' Pl is accepted from 0 to 0.8 inclusive; Pu uses the same range, and
                        ' Threshold must be at least 0 and below 110.
                        If Convert.ToDouble(.CurrentCell.Value) >= 0 And Convert.ToDouble(.CurrentCell.Value) <= 0.8 Then
                            If .CurrentCell.RowIndex = n Then MELTENOR.Pl(n + 1) = Convert.ToDouble(.Rows(n).Cells(0).Value)
                        Else
                            MsgBox("Pl must be from the range of 0  to 0.8", , MELTENOR.Msg)
                            ' Converting an empty string throws, which jumps to the Catch below
                            ' instead of reaching Exit Sub; non-numeric input takes the same path.
                            Convert.ToDouble("")
                            Exit Sub
                        End If

                    Catch
                        ' The rejected cell is set to 0 and the array entry at row index + 1
                        ' copies it; for example a bad value in row index 2 sets Pl(3) to 0. Later
                        ' passes of the loop then see a valid 0, so the message appears once.
                        .CurrentCell.Value = 0
                        MELTENOR.Pl(.CurrentCell.RowIndex + 1) = .CurrentCell.Value
                    End Try
                End If
                If .CurrentCell.ColumnIndex = 1 Then
                    Try
                        If Convert.ToDouble(.CurrentCell.Value) >= 0 And Convert.ToDouble(.CurrentCell.Value) <= 0.8 Then
                            If .CurrentCell.RowIndex = n Then MELTENOR.Pu(n + 1) = Convert.ToDouble(.Rows(n).Cells(1).Value)
                        Else
                            MsgBox("Pu must be from the range of 0  to 0.8", , MELTENOR.Msg)
                            Convert.ToDouble("")
                            Exit Sub
                        End If

                    Catch
                        .CurrentCell.Value = 0
                        MELTENOR.Pu(.CurrentCell.RowIndex + 1) = .CurrentCell.Value
                    End Try
                End If
                If .CurrentCell.ColumnIndex = 2 Then
                    Try
                        If Convert.ToDouble(.CurrentCell.Value) >= 0 And Convert.ToDouble(.CurrentCell.Value) < 110 Then
                            If .CurrentCell.RowIndex = n Then MELTENOR.Threshold(n + 1) = Convert.ToDouble(.Rows(n).Cells(2).Value)
                        Else
                            MsgBox("Number from the range of 0 to 110", , MELTENOR.Msg)
                            Convert.ToDouble("")
                            Exit Sub
                        End If

                    Catch
                        .CurrentCell.Value = 0
                        MELTENOR.Threshold(.CurrentCell.RowIndex + 1) = .CurrentCell.Value
                    End Try
                End If

            Next

        End With
    End Sub
End Class
