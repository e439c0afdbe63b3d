''' <summary>
''' A dialog lists a screenplay's loglines in a grid that asks for its cell values on demand, and
''' lets the user choose which logline is current or delete one that is not. Assigning Screenplay
''' sets the grid's row count, and the grid then pulls each cell from the Loglines list through
''' CellValueNeeded, so Screenplay must be set before the grid is shown. Clicking the first column
''' moves the current flag to that row and saves unless the file is read-only. Deleting removes the
''' chosen logline and resets the row count, and the delete button is visible only while the
''' selected row is not the current logline.
''' </summary>
Public Class frmLoglines

#Region "Properties"
    Private _Screenplay As ScreenplayClasses.Screenplay
    Public Property Screenplay() As ScreenplayClasses.Screenplay
        Get
            Screenplay = _Screenplay
        End Get
        Set(value As ScreenplayClasses.Screenplay)
            _Screenplay = value
            If _Screenplay IsNot Nothing Then
                ' Setting RowCount makes the grid request that many rows through CellValueNeeded;
                ' a null screenplay leaves the count unchanged.
                Me.grdLoglines.RowCount = _Screenplay.Loglines.Count
            End If
        End Set
    End Property
#End Region

    Private Sub grdLoglines_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles grdLoglines.CellContentClick
        Try
            ' Skips header clicks, which report row -1, and any row past the end of the list.
            If e.RowIndex >= 0 AndAlso e.RowIndex < _Screenplay.Loglines.Count Then
                If e.ColumnIndex = 0 Then
                    ' The current logline cannot be switched off by clicking it; the refresh
                    ' redraws its cell from the stored flag and selection moves to the Logline
                    ' cell.
                    If _Screenplay.Loglines(e.RowIndex).CurrentLoglineFlag = 1 Then
                        ShowMessage("Please make a different logline current to remove this one as the current logline.", 1)
                        Me.grdLoglines.Refresh()
                        Me.grdLoglines.Rows(e.RowIndex).Cells(1).Selected = True
                        Exit Sub
                    Else
                        ' Clears the flag on CurrentLogline and on every listed logline so that
                        ' only the clicked row ends up flagged.
                        _Screenplay.CurrentLogline.CurrentLoglineFlag = 0
                        For Each L As ScreenplayClasses.Logline In _Screenplay.Loglines
                            L.CurrentLoglineFlag = 0
                        Next
                        _Screenplay.Loglines(e.RowIndex).CurrentLoglineFlag = 1
                        Try
                            Dim Msg As String = String.Empty
                            If Not Screenplay.FileIsReadOnly Then
                                _Screenplay.Save(Msg)
                            End If
                            ' CurrentLogline changes only if Save does not throw; in read-only
                            ' mode nothing is saved but the switch still happens.
                            _Screenplay.CurrentLogline = _Screenplay.Loglines(e.RowIndex)
                        Catch ex As Exception
                            With My.Forms.frmError
                                .SerialNumber = My.Settings.SerialNumber
                                .FileName = _Screenplay.Database.ConnectionString
                                .ErrorMessage = "Error saving screenplay after changing current logline."
                                .ex = ex
                                .ShowDialog()
                            End With
                            ' Rolls back the flags. For example, with row 0 current and row 2
                            ' clicked, a failed save sets row 0 back to 1 and row 2 back to 0.
                            _Screenplay.CurrentLogline.CurrentLoglineFlag = 1
                            _Screenplay.Loglines(e.RowIndex).CurrentLoglineFlag = 0
                        End Try
                        Me.grdLoglines.Refresh()
                        ' The clicked row is now current, so it must not offer deletion.
                        Me.cmdDelete.Visible = False
                    End If
                End If
            End If
        Catch ex As Exception
            With My.Forms.frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _Screenplay.Database.ConnectionString
                .ErrorMessage = "Error clicking cell in loglines grid."
                .ex = ex
                .ShowDialog()
            End With
        End Try
    End Sub

    Private Sub grdLoglines_CellValueNeeded(sender As Object, e As DataGridViewCellValueEventArgs) Handles grdLoglines.CellValueNeeded
        Try
            ' Once closing has begun, value requests are ignored so redraws during teardown do not
            ' read the list.
            If Not _IsClosing Then
                ' A request for the row at index Count, or any request while the list is empty,
                ' gets no value.
                If e.RowIndex = _Screenplay.Loglines.Count OrElse _Screenplay.Loglines.Count = 0 Then
                    Exit Sub
                Else
                    ' Values are matched by column name, so a column named anything else stays
                    ' blank.
                    Select Case Me.grdLoglines.Columns(e.ColumnIndex).Name
                        Case "IsCurrent"
                            e.Value = _Screenplay.Loglines(e.RowIndex).CurrentLoglineFlag
                        Case "Logline"
                            e.Value = _Screenplay.Loglines(e.RowIndex).Logline
                    End Select

                End If
            End If
        Catch ex As Exception
            With My.Forms.frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _Screenplay.Database.ConnectionString
                .ErrorMessage = "Error getting cell value in loglines grid."
                .ex = ex
                .ShowDialog()
            End With
        End Try
    End Sub

#Region "Form"
    Private _IsClosing As Boolean = False

    Private Sub frmLoglines_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        _IsClosing = True
    End Sub

    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub grdLoglines_SelectionChanged(sender As Object, e As EventArgs) Handles grdLoglines.SelectionChanged
        If Me.grdLoglines.SelectedCells.Count = 0 Then
            Me.cmdDelete.Visible = False
        ElseIf _Screenplay.Loglines(Me.grdLoglines.SelectedCells(0).RowIndex).CurrentLoglineFlag = 1 Then
            Me.cmdDelete.Visible = False
        Else
            Me.cmdDelete.Visible = True
        End If
    End Sub

    Private Sub cmdDelete_Click(sender As Object, e As EventArgs) Handles cmdDelete.Click
        If ShowMessage("Are you sure you want to delete the selected logline?", 2) = Windows.Forms.DialogResult.Yes Then
            Dim Msg As String = String.Empty
            Dim L As ScreenplayClasses.Logline = _Screenplay.Loglines(Me.grdLoglines.SelectedCells(0).RowIndex)
            Try
                If Not Screenplay.FileIsReadOnly Then
                    ' In read-only mode the stored delete is skipped but the logline is still
                    ' removed from the list below; a failed delete exits and leaves the list as it
                    ' was.
                    If Not L.Delete(Msg) Then
                        ShowMessage("Unable to delete the logline due to: " & Msg, 1)
                        Exit Sub
                    End If
                End If
                _Screenplay.Loglines.Remove(L)
                If Not Screenplay.FileIsReadOnly Then
                    _Screenplay.Save(Msg)
                End If
            Catch ex As Exception
                With My.Forms.frmError
                    .SerialNumber = My.Settings.SerialNumber
                    .FileName = _Screenplay.Database.ConnectionString
                    .ErrorMessage = "Error deleting logline " & L.LoglineID & "."
                    .ex = ex
                    .ShowDialog()
                End With
            End Try
            ' Also runs after an exception is shown, so the grid's row count follows whatever the
            ' list holds.
            Me.grdLoglines.RowCount = _Screenplay.Loglines.Count
        End If
    End Sub
#End Region


End Class
