''' <summary>
''' Lets the user tick files from a list of cloud file names and reports the chosen action through
''' DialogResult. OK means download, Yes means download and remove, Ignore means clear the whole
''' cloud, and Cancel means quit. The grid has no bound data: FileList sets its row count, and
''' CellValueNeeded reads each row from FileList and a parallel list of check flags. Clicks on the
''' first column toggle those flags. Afterwards, each flag in IsChecked belongs to the name at the
''' same index in FileList.
''' </summary>
Public Class frmRetrieveFromCloud

    Private _isClosing As Boolean
    Public Property FileList() As List(Of String)
        Get
            Return _FileList
        End Get
        Set(ByVal value As List(Of String))
            ' Adds one False per name so the flags line up index for index with FileList. An empty
            ' list gives zero rows.
            _FileList = value

            For Each s As String In _FileList
                _isChecked.Add(False)
            Next

            ' Setting RowCount makes the grid request each cell's value through CellValueNeeded.
            grdFiles.RowCount = _FileList.Count

        End Set
    End Property
    Private _FileList As List(Of String)
    Public ReadOnly Property IsChecked() As List(Of Boolean)
        Get
            Return _isChecked
        End Get
    End Property
    Private _isChecked As New List(Of Boolean)

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub grdFiles_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdFiles.CellContentClick
        ' Only the checkbox column toggles, and a header click arrives with RowIndex -1, so it is
        ' skipped.
        If e.ColumnIndex = 0 AndAlso e.RowIndex >= 0 Then
            If _isChecked(e.RowIndex) = True Then
                _isChecked(e.RowIndex) = False
            Else
                _isChecked(e.RowIndex) = True
            End If
            ' Refresh redraws the grid, which pulls the changed flag back through CellValueNeeded.
            grdFiles.Refresh()
        End If
    End Sub

    Private Sub grdFiles_CellValueNeeded(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellValueEventArgs) Handles grdFiles.CellValueNeeded
        Try
            ' Skips reading while the form closes, when the list is empty, or for a row one past
            ' the last name, so no index beyond the lists is read.
            If _isClosing OrElse e.RowIndex = _FileList.Count OrElse _FileList.Count = 0 Then
                Exit Sub
            End If

            Select Case e.ColumnIndex
                Case 0
                    e.Value = _isChecked(e.RowIndex)
                Case 1
                    e.Value = _FileList(e.RowIndex)
            End Select

        Catch ex As Exception
            ' Just need to kill the exception
        End Try
    End Sub

    Private Sub frmRetrieveFromCloud_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Set so that CellValueNeeded stops reading the lists while the form is closing.
        _isClosing = True
    End Sub

    Private Sub cmdDownload_Click(sender As Object, e As EventArgs) Handles cmdDownload.Click
        Dim fileToDownload As Boolean = False

        ' A download needs at least one ticked file; otherwise the user is told so and the form
        ' stays open.
        For Each b As Boolean In _isChecked
            If b = True Then
                fileToDownload = True
                Exit For
            End If
        Next

        If fileToDownload = False Then
            SaveTheCatMain.ShowMessage("Please select one or more files to download.", 1)
            Exit Sub
        End If

        DialogResult = DialogResult.OK
    End Sub

    Private Sub cmdDownloadAndRemove_Click(sender As Object, e As EventArgs) Handles cmdDownloadAndRemove.Click
        Dim fileToDownload As Boolean = False

        For Each b As Boolean In _isChecked
            If b = True Then
                fileToDownload = True
                Exit For
            End If
        Next

        If fileToDownload = False Then
            SaveTheCatMain.ShowMessage("Please select one or more files to download and remove from your cloud.", 1)
            Exit Sub
        End If

        ' Yes tells the caller to download the ticked files and then remove them.
        DialogResult = DialogResult.Yes
    End Sub

    Private Sub cmdClearTheCloud_Click(sender As Object, e As EventArgs) Handles cmdClearTheCloud.Click
        ' Clearing needs no ticked files, only confirmation, and answering No keeps the form open.
        If SaveTheCatMain.ShowMessage("Are you sure you want to remove all of your files from the STC Cloud?", 2) = DialogResult.No Then
            Exit Sub
        End If
        ' Ignore signals removal of every file in the cloud.
        DialogResult = DialogResult.Ignore
    End Sub

End Class
