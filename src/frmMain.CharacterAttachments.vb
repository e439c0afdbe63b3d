' Manages the attachment grids for characters and locations and the scrolling of the character and
' location panels. Each attachment takes two virtual grid rows: the even row shows a thumbnail or
' icon and the title, and the odd row shows a primary-display toggle image and the editable
' description. Description edits go into an edit buffer (_CharacterObjectInEdit or
' _LocationObjectInEdit, plus a row index) and are only copied to the real object and saved when
' the row is validated or the cell edit ends. Dropping, deleting or changing the primary
' attachment updates both the in-memory lists and the database, then rebuilds the characters or
' locations grid so its thumbnails redraw. Database writes are skipped when the screenplay file is
' read-only, but the in-memory changes still happen.
Option Explicit On
Option Infer Off

Imports System.Math
Imports System.Data
Imports System.Data.SQLite
Imports System.Diagnostics
Imports System.Drawing.Printing
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports System.Security.Cryptography
Imports ActiveReports
Imports ActiveReports.Export.Pdf
Imports ActiveReports.Export.Pdf.Section
Imports System.Resources
Imports SaveTheCat.Reports
Imports RensaVan.ScreenplayClasses
Imports SaveTheCat.Dialogs


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Characters "

    ''' <summary>
    ''' Double-clicking a thumbnail cell writes that attachment's stored content to the temp folder
    ''' and opens it with the application the shell associates with its extension.
    ''' </summary>
    Private Sub grdCharacterAttachments_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdCharacterAttachments.CellDoubleClick
        Try
            ' Each attachment owns two rows, so with 3 attachments rows 0 to 5 are valid and row 6
            ' or later is ignored.
            If _isClosing OrElse _CharacterInEdit Is Nothing OrElse e.RowIndex >= _CharacterInEdit.CharacterObjects.Count * 2 Then
                Exit Sub
            End If
            ' Only the thumbnail cell (even row, column 0) opens the file. Description rows and
            ' title cells do nothing.
            If e.RowIndex Mod 2 = 1 Or e.ColumnIndex = 1 Then
                Exit Sub
            End If
            Dim msg As String = String.Empty
            ' Attachments are looked up by ID in the screenplay-wide list, because the character
            ' object only holds the AttachedObjectID.
            For Each co As ScreenplayClasses.AttachedObject In _Screenplay.AttachedObjects
                If co.AttachedObjectID = _CharacterInEdit.CharacterObjects(e.RowIndex \ 2).AttachedObjectID Then
                    Dim FileName As String = My.Computer.FileSystem.SpecialDirectories.Temp & IO.Path.DirectorySeparatorChar
                    ' Only the last path segment is kept. For example "C:\docs\photo.jpg" becomes
                    ' Temp\photo.jpg. A forward slash anywhere makes "/" the separator instead.
                    If co.FileName.Contains("/") Then
                        FileName &= co.FileName.Substring(co.FileName.LastIndexOf("/") + 1)
                    Else
                        FileName &= co.FileName.Substring(co.FileName.LastIndexOf("\") + 1)
                    End If
                    ' If the content cannot be written, the handler stops without showing msg to
                    ' the user.
                    If Not co.SaveAttachedObjectToFile(FileName, msg) Then
                        Exit Sub
                    End If
                    Try
                        ' The file is opened through the shell, so a missing file association
                        ' raises here and is reported as a message rather than through the error
                        ' form.
                        Process.Start(FileName)
                    Catch ex As Exception
                        ShowMessage("No application associated for the file type with this name: " & vbCrLf & FileName, 1)
                    End Try
                    Exit For
                End If
            Next
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _FileName
                .ErrorMessage = "Error double-clicking cell in character attachments grid."
                .ex = ex
                .ShowDialog()
            End With
        End Try
    End Sub

    Private Sub grdCharacterAttachments_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdCharacterAttachments.CellEnter
        ' When the caret enters a description cell that already has text, a Right-arrow keystroke
        ' is sent to the focused control.
        If e.RowIndex Mod 2 = 1 AndAlso e.ColumnIndex = 1 AndAlso _CharacterInEdit.CharacterObjects(e.RowIndex \ 2).Description.Length > 0 Then
            SendKeys.Send("{RIGHT}")
        End If
    End Sub

    ''' <summary>
    ''' Supplies cell values in virtual mode. Row r maps to attachment r \ 2, and r Mod 2 chooses
    ''' between the thumbnail/title row and the toggle/description row.
    ''' </summary>
    Private Sub grdCharacterAttachments_CellValueNeeded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValueEventArgs) Handles grdCharacterAttachments.CellValueNeeded
        Try
            ' Rows outside count * 2 get no value. When the list is empty, count * 2 is 0, so this
            ' guard already covers the following check.
            If _isClosing OrElse _CharacterInEdit Is Nothing OrElse e.RowIndex >= _CharacterInEdit.CharacterObjects.Count * 2 Then
                Exit Sub
            End If
            If _CharacterInEdit.CharacterObjects.Count = 0 Then
                Exit Sub
            End If
            Dim msg As String = String.Empty
            Dim co As CharacterObject
            ' The row being edited reads from the edit buffer, so a description typed but not yet
            ' committed keeps showing instead of the stored one.
            If e.RowIndex = _CharacterObjectRowInEdit Then
                co = _CharacterObjectInEdit
            Else
                co = _CharacterInEdit.CharacterObjects(e.RowIndex \ 2)
            End If
            Select Case e.ColumnIndex
                Case 0
                    If e.RowIndex Mod 2 = 0 Then
                        For Each ato As ScreenplayClasses.AttachedObject In _Screenplay.AttachedObjects
                            If ato.AttachedObjectID = co.AttachedObjectID Then
                                Select Case ato.ObjectType
                                    Case 1
                                        ' ObjectType 1 draws a thumbnail from the attachment's
                                        ' stream, and ObjectType 2 gets a shell icon, as handled
                                        ' below. Any other type leaves the cell without a value.
                                        e.Value = Image.FromStream(ato.GetThumbnail(msg))
                                    Case 2
                                        Try
                                            ' The icon comes from a throwaway temp file with the
                                            ' same extension, because ExtractAssociatedIcon needs
                                            ' a file that exists.
                                            Dim tempFileName As String = My.Computer.FileSystem.SpecialDirectories.Temp & IO.Path.DirectorySeparatorChar & "Test" & IO.Path.GetExtension(ato.FileName)
                                            File.WriteAllText(tempFileName, "Something")
                                            Dim ic As Icon = Icon.ExtractAssociatedIcon(tempFileName)
                                            e.Value = ic.ToBitmap
                                            ic.Dispose()
                                            File.Delete(tempFileName)
                                        Catch ex As Exception
                                            With frmError
                                                .SerialNumber = My.Settings.SerialNumber
                                                .FileName = _Screenplay.Database.ConnectionString
                                                .ErrorMessage = "Error displaying image for character object " & co.CharacterObjectID & "."
                                                .ex = ex
                                                .ShowDialog()
                                            End With
                                        End Try
                                End Select
                            End If
                        Next
                    End If
                    ' The odd row's column 0 shows which attachment is primary. Flag 1 shows the
                    ' PrimaryImage resource and any other value shows MakePrimary, which the click
                    ' handler treats as the button for making it primary.
                    If e.RowIndex Mod 2 = 1 Then
                        Dim rm As ResourceManager = New ResourceManager("SaveTheCat.Images", GetType(My.Resources.Images).Assembly)
                        If co.PrimaryDisplayFlag = 1 Then
                            e.Value = rm.GetObject("PrimaryImage")
                        Else
                            e.Value = rm.GetObject("MakePrimary")
                        End If
                    End If
                Case 1
                    ' Column 1 shows the attachment's title on even rows and the character
                    ' object's own description on odd rows.
                    If e.RowIndex Mod 2 = 0 Then
                        For Each ato As ScreenplayClasses.AttachedObject In _Screenplay.AttachedObjects
                            If ato.AttachedObjectID = co.AttachedObjectID Then
                                e.Value = ato.Title
                                Exit For
                            End If
                        Next
                    Else
                        e.Value = co.Description
                    End If
            End Select
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _FileName
                .ErrorMessage = "Error getting cell value for character attachments grid."
                .ex = ex
                .ShowDialog()
            End With
        End Try
    End Sub

    ''' <summary>
    ''' Stores an edited cell value into the edit buffer rather than into the character's list. The
    ''' real object changes only in the RowValidated/CellEndEdit handler.
    ''' </summary>
    Private Sub grdCharacterAttachments_CellValuePushed(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValueEventArgs) Handles grdCharacterAttachments.CellValuePushed
        Try
            Dim co As CharacterObject = Nothing
            ' On the first push for a row, the buffer is created as a field-by-field copy of the
            ' underlying character object. Later pushes reuse that copy until it is cleared.
            If e.RowIndex < _CharacterInEdit.CharacterObjects.Count * 2 Then
                If _CharacterObjectInEdit Is Nothing Then
                    _CharacterObjectInEdit = New CharacterObject
                    With _CharacterInEdit.CharacterObjects(e.RowIndex \ 2)
                        _CharacterObjectInEdit.Database = .Database
                        _CharacterObjectInEdit.PrimaryDisplayFlag = .PrimaryDisplayFlag
                        _CharacterObjectInEdit.AttachedObjectID = .AttachedObjectID
                        _CharacterObjectInEdit.CharacterID = .CharacterID
                        _CharacterObjectInEdit.Description = .Description
                    End With
                End If
                co = _CharacterObjectInEdit
                ' The row that is recorded makes CellValueNeeded serve this row from the buffer.
                _CharacterObjectRowInEdit = CShort(e.RowIndex)
            Else
                ' For a row past the attachment list, the existing buffer is used as it is.
                co = _CharacterObjectInEdit
            End If
            ' Any value that is not a string, such as Nothing after clearing the cell, is stored
            ' as an empty description.
            If TypeOf e.Value Is String Then
                co.Description = TryCast(e.Value, String)
            Else
                co.Description = String.Empty
            End If
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _FileName
                .ErrorMessage = "Error updating cell value for character attachments grid."
                .ex = ex
                .ShowDialog()
            End With
        End Try
    End Sub

    ''' <summary>
    ''' Links a dragged attachment to the character being edited by creating a new CharacterObject
    ''' for it.
    ''' </summary>
    Private Sub grdCharacterAttachments_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles grdCharacterAttachments.DragDrop
        Try
            ' The drag data format is the AttachedObject type's full name, the same format
            ' DragOver checks.
            Dim attachment As ScreenplayClasses.AttachedObject = e.Data.GetData(GetType(ScreenplayClasses.AttachedObject).FullName)
            Dim msg As String = String.Empty
            Dim co As New CharacterObject
            co.AttachedObjectID = attachment.AttachedObjectID
            co.CharacterID = _CharacterInEdit.CharacterID
            ' The first attachment for a character becomes primary straight away and its thumbnail
            ' fills picCharacter.
            If _CharacterInEdit.CharacterObjects.Count = 0 Then
                co.PrimaryDisplayFlag = 1
                picCharacter.Image = GetThumbnailForAttachedObject(attachment.AttachedObjectID)
            End If
            Try
                ' With a read-only file, AndAlso skips the insert, so the link is only kept in
                ' memory.
                If Not _Screenplay.FileIsReadOnly AndAlso Not co.InsertNewRecord(_Screenplay.Database, msg) Then
                    ShowMessage("Unable to add the attachment due to: " & msg, 1)
                    Exit Sub
                End If
                ' The new object goes into both the screenplay-wide list and the character's own
                ' list, which the delete handler later removes it from.
                _Screenplay.CharacterObjects.Add(co)
                _CharacterInEdit.CharacterObjects.Add(co)
            Catch ex As Exception
                With frmError
                    .SerialNumber = My.Settings.SerialNumber
                    .FileName = _Screenplay.Database.ConnectionString
                    .ErrorMessage = "Error saving character attachment for character " & _CharacterInEdit.CharacterID & "."
                    .ex = ex
                    .ShowDialog()
                End With
            End Try
            ' The selected cell is read before RowCount is reset, because the reset drops the
            ' current selection. This line requires at least one selected cell in grdCharacters.
            Dim RowIndex As Integer = grdCharacters.SelectedCells(0).RowIndex
            Dim ColumnIndex As Integer = grdCharacters.SelectedCells(0).ColumnIndex
            ' Dropping RowCount to 0 and back makes the virtual grid ask for every cell again, so
            ' the character's thumbnail is redrawn. Each character takes three rows.
            grdCharacters.RowCount = 0
            grdCharacters.RowCount = _Screenplay.Characters.Count * 3
            grdCharacterAttachments.RowCount = _CharacterInEdit.CharacterObjects.Count * 2
            ' Restores the selection that was read before the grid was rebuilt.
            grdCharacters.CurrentCell = grdCharacters.Rows(RowIndex).Cells(ColumnIndex)
            co = Nothing
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _FileName
                .ErrorMessage = "Error dropping onto character attachments grid."
                .ex = ex
                .ShowDialog()
            End With
        End Try
    End Sub

    Private Sub grdCharacterAttachments_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles grdCharacterAttachments.DragOver
        ' Only attachment drags are accepted, as a link. Any other data leaves the effect
        ' unchanged, so the drop is refused.
        If e.Data.GetDataPresent(GetType(ScreenplayClasses.AttachedObject).FullName) Then
            e.Effect = DragDropEffects.Link
            Cursor.Current = AttachedObjectCursor
        End If
    End Sub

    ''' <summary>
    ''' The Delete key removes the attachment that owns the first selected cell. Either of its two
    ''' rows maps to it through RowIndex \ 2.
    ''' </summary>
    Private Sub grdCharacterAttachments_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdCharacterAttachments.KeyDown
        Dim msg As String = String.Empty
        If e.KeyCode = Keys.Delete AndAlso grdCharacterAttachments.SelectedCells.Count > 0 Then
            Dim co As CharacterObject = _CharacterInEdit.CharacterObjects(grdCharacterAttachments.SelectedCells(0).RowIndex \ 2)
            Try
                ' With a read-only file, the database delete is skipped but the object is still
                ' removed from memory below.
                If Not _Screenplay.FileIsReadOnly AndAlso Not co.Delete(msg) Then
                    ShowMessage("Unable to delete the attachment due to: " & msg, 1)
                    Exit Sub
                End If
                ' The object is removed from both lists, matching how the drop handler adds it.
                _CharacterInEdit.CharacterObjects.Remove(co)
                _Screenplay.CharacterObjects.Remove(co)
                grdCharacterAttachments.RowCount = _CharacterInEdit.CharacterObjects.Count * 2
                ' If exactly one attachment remains, it is made primary, saved and shown. Clearing
                ' co's flag afterwards stops the generic image from replacing that picture in the
                ' next step.
                If _CharacterInEdit.CharacterObjects.Count = 1 Then
                    _CharacterInEdit.CharacterObjects(0).PrimaryDisplayFlag = 1
                    If Not _Screenplay.FileIsReadOnly Then
                        _CharacterInEdit.CharacterObjects(0).Save(msg)
                    End If
                    picCharacter.Image = GetThumbnailForAttachedObject(_CharacterInEdit.CharacterObjects(0).AttachedObjectID)
                    co.PrimaryDisplayFlag = 0
                End If
                ' Reached with flag 1 only when the deleted attachment was primary and zero or two
                ' or more remain. For example, deleting the primary of three leaves two and shows
                ' the GenericCharacter image.
                If co.PrimaryDisplayFlag = 1 Then
                    Dim rm As New ResourceManager("SaveTheCat.Images", GetType(My.Resources.Images).Assembly)
                    picCharacter.Image = rm.GetObject("GenericCharacter")
                End If
                ' Rebuilds the characters grid so its thumbnail reflects the deletion.
                grdCharacters.RowCount = 0
                grdCharacters.RowCount = _Screenplay.Characters.Count * 3
                co = Nothing
                grdCharacterAttachments.Refresh()
            Catch ex As Exception
                With frmError
                    .SerialNumber = My.Settings.SerialNumber
                    .FileName = _Screenplay.Database.ConnectionString
                    .ErrorMessage = "Error deleting attachment " & co.CharacterObjectID & "."
                    .ex = ex
                    .ShowDialog()
                End With
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Dragging with the left button starts a move drag that carries the CharacterObject of the
    ''' selected pair itself, not the attachment.
    ''' </summary>
    Private Sub grdCharacterAttachments_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdCharacterAttachments.MouseMove
        If e.Button = MouseButtons.Left AndAlso grdCharacterAttachments.SelectedCells.Count > 0 Then
            grdCharacterAttachments.DoDragDrop(_CharacterInEdit.CharacterObjects(grdCharacterAttachments.SelectedCells(0).RowIndex \ 2), DragDropEffects.Move)
        End If
    End Sub

    ''' <summary>
    ''' Unless commits are row-scoped, the grid is told whether the current cell holds uncommitted
    ''' changes.
    ''' </summary>
    Private Sub grdCharacterAttachments_RowDirtyStateNeeded(ByVal sender As Object, ByVal e As System.Windows.Forms.QuestionEventArgs) Handles grdCharacterAttachments.RowDirtyStateNeeded
        If Not _RowScopeCommit Then
            e.Response = grdCharacterAttachments.IsCurrentCellDirty
        End If
    End Sub

    ''' <summary>
    ''' Commits the edit buffer to the real object. This runs both when a row is validated and when
    ''' a cell edit ends.
    ''' </summary>
    Private Sub grdCharacterAttachments_RowValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdCharacterAttachments.RowValidated, grdCharacterAttachments.CellEndEdit
        Try
            Dim msg As String = String.Empty
            ' Only the description cell (odd row, column 1) is committed.
            If e.RowIndex Mod 2 = 0 Or e.ColumnIndex = 0 Then
                Exit Sub
            End If
            If _CharacterInEdit Is Nothing Then
                Exit Sub
            End If
            If _CharacterInEdit.CharacterObjects.Count = 0 Then
                Exit Sub
            End If
            ' The buffered description is copied into the object at RowIndex \ 2, and the buffer
            ' is cleared so CellValueNeeded reads stored values again.
            If _CharacterObjectInEdit IsNot Nothing AndAlso e.RowIndex < _CharacterInEdit.CharacterObjects.Count * 2 Then
                _CharacterInEdit.CharacterObjects(e.RowIndex \ 2).Description = _CharacterObjectInEdit.Description
                _CharacterObjectInEdit = Nothing
                _CharacterObjectRowInEdit = -1
                Try
                    ' The whole screenplay is saved, not just the one character object, and the
                    ' save is skipped for a read-only file.
                    If Not _Screenplay.FileIsReadOnly AndAlso Not _Screenplay.Save(msg) Then
                        ShowMessage("Unable to save screenplay due to: " & msg, 1)
                        Exit Sub
                    End If
                Catch ex As Exception
                    With frmError
                        .SerialNumber = My.Settings.SerialNumber
                        .FileName = _Screenplay.Database.ConnectionString
                        .ErrorMessage = "Error saving screenplay."
                        .ex = ex
                        .ShowDialog()
                    End With
                End Try
            ElseIf grdCharacterAttachments.ContainsFocus Then
                _CharacterObjectInEdit = Nothing
                _CharacterObjectRowInEdit = -1
            End If
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _FileName
                .ErrorMessage = "Error after row validated in character attachments grid."
                .ex = ex
                .ShowDialog()
            End With
        End Try
    End Sub

#End Region
#Region " Locations "

    ''' <summary>
    ''' Lays out both the character and the location panels inside splBeats. A panel fills the
    ''' height when the splitter is tall enough. Otherwise it keeps its minimum height and scrolls
    ''' with its own vertical bar.
    ''' </summary>
    Private Sub splBeats_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles splBeats.Resize

        Try
            ' At 730 pixels or more the character panel fits, so the scroll bar is hidden. The
            ' panel starts 23 pixels down and keeps a 5-pixel margin.
            If splBeats.Height >= 730 Then
                sbrCharacterVertical.Visible = False
                pnlCharacter.Top = 23
                pnlCharacter.Width = splBeats.SplitterDistance - 5
                pnlCharacter.Height = splBeats.Height - 5 - pnlCharacter.Top
            Else
                ' The scroll bar is only shown while the panel itself is visible.
                If pnlCharacter.Visible Then
                    sbrCharacterVertical.Visible = True
                End If
                ' The width leaves 20 pixels beside the panel for the vertical scroll bar.
                pnlCharacter.Width = splBeats.SplitterDistance - 20
                pnlCharacter.Height = pnlCharacter.MinimumSize.Height
                ' The scroll steps are taken from the visible height below the 23-pixel header. A
                ' negative height sets them to 0.
                If splBeats.Panel1.Height - 23 < 0 Then
                    sbrCharacterVertical.SmallChange = 0
                    sbrCharacterVertical.LargeChange = 0
                Else
                    ' For example, Panel1.Height 523 gives 500 / 20 = 25 for a small step and 500
                    ' / 10 = 50 for a large step. CInt rounds the quotients.
                    sbrCharacterVertical.SmallChange = CInt((splBeats.Panel1.Height - 23) / 20)
                    sbrCharacterVertical.LargeChange = CInt((splBeats.Panel1.Height - 23) / 10)
                End If
                ' If the panel is shorter than the bar, there is nothing to scroll, so the panel
                ' is pinned to the bar's top.
                If pnlCharacter.Height - sbrCharacterVertical.Height < 0 Then
                    sbrCharacterVertical.Maximum = 0
                    pnlCharacter.Top = sbrCharacterVertical.Top
                Else
                    ' LargeChange is added because a scroll bar's highest reachable value is
                    ' Maximum - LargeChange + 1. For example, panel 800 and bar 500 with
                    ' LargeChange 50 give Maximum 350, so values up to 301 can be reached.
                    sbrCharacterVertical.Maximum = pnlCharacter.Height - sbrCharacterVertical.Height + sbrCharacterVertical.LargeChange
                    If sbrCharacterVertical.Value = 0 Then
                        pnlCharacter.Top = sbrCharacterVertical.Top
                    Else
                        ' After a resize the old value may be past the new reachable range, so it
                        ' is clamped to the highest reachable value.
                        If sbrCharacterVertical.Value > sbrCharacterVertical.Maximum - sbrCharacterVertical.LargeChange Then
                            sbrCharacterVertical.Value = sbrCharacterVertical.Maximum - sbrCharacterVertical.LargeChange + 1
                        End If
                        ' The panel moves up by the scroll value, relative to the bar's top.
                        pnlCharacter.Top = sbrCharacterVertical.Value * -1 + sbrCharacterVertical.Top
                    End If
                End If
            End If
            ' The location panel follows the same layout rules, with a threshold of 580 pixels.
            If splBeats.Height >= 580 Then
                sbrLocationVertical.Visible = False
                pnlLocation.Top = 23
                pnlLocation.Width = splBeats.SplitterDistance - 5
                pnlLocation.Height = splBeats.Height - 5 - pnlLocation.Top
            Else
                If pnlLocation.Visible Then
                    sbrLocationVertical.Visible = True
                End If
                pnlLocation.Width = splBeats.SplitterDistance - 20
                pnlLocation.Height = pnlLocation.MinimumSize.Height
                If splBeats.Panel1.Height - 23 < 0 Then
                    sbrLocationVertical.SmallChange = 0
                    sbrLocationVertical.LargeChange = 0
                Else
                    sbrLocationVertical.SmallChange = CInt((splBeats.Panel1.Height - 23) / 20)
                    sbrLocationVertical.LargeChange = CInt((splBeats.Panel1.Height - 23) / 10)
                End If
                If pnlLocation.Height - sbrLocationVertical.Height < 0 Then
                    sbrLocationVertical.Maximum = 0
                    pnlLocation.Top = sbrLocationVertical.Top
                Else
                    sbrLocationVertical.Maximum = pnlLocation.Height - sbrLocationVertical.Height + sbrLocationVertical.LargeChange
                    If sbrLocationVertical.Value = 0 Then
                        pnlLocation.Top = sbrLocationVertical.Top
                    Else
                        If sbrLocationVertical.Value > sbrLocationVertical.Maximum - sbrLocationVertical.LargeChange Then
                            sbrLocationVertical.Value = sbrLocationVertical.Maximum - sbrLocationVertical.LargeChange + 1
                        End If
                        pnlLocation.Top = sbrLocationVertical.Value * -1 + sbrLocationVertical.Top
                    End If
                End If
            End If
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _FileName
                .ErrorMessage = "Error resizing beats section."
                .ex = ex
                .ShowDialog()
            End With
        End Try

    End Sub

    ''' <summary>
    ''' The panel is moved by the new scroll value, with the same offset rule as the resize handler.
    ''' </summary>
    Private Sub sbrCharacterVertical_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles sbrCharacterVertical.Scroll
        pnlCharacter.Top = e.NewValue * -1 + sbrCharacterVertical.Top
    End Sub

    Private Sub sbrLocationVertical_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles sbrLocationVertical.Scroll
        pnlLocation.Top = e.NewValue * -1 + sbrLocationVertical.Top
    End Sub

    ''' <summary>
    ''' Cancelling a row edit throws away the buffered location object, so the stored values show
    ''' again.
    ''' </summary>
    Private Sub grdLocationAttachments_CancelRowEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.QuestionEventArgs) Handles grdLocationAttachments.CancelRowEdit
        _LocationObjectInEdit = Nothing
        _LocationObjectRowInEdit = -1
    End Sub

    ''' <summary>
    ''' Only description cells (odd row, column 1) can be edited. Thumbnail, title and toggle cells
    ''' cancel the edit.
    ''' </summary>
    Private Sub grdLocationAttachments_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles grdLocationAttachments.CellBeginEdit
        If e.RowIndex Mod 2 = 0 OrElse (e.RowIndex Mod 2 = 1 And e.ColumnIndex = 0) Then
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Clicking the MakePrimary image (odd row, column 0) of a non-primary attachment moves the
    ''' primary flag to that attachment.
    ''' </summary>
    Private Sub grdLocationAttachments_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdLocationAttachments.CellClick
        Try
            If _isClosing OrElse _LocationInEdit Is Nothing OrElse e.RowIndex >= _LocationInEdit.LocationObjects.Count * 2 Then
                Exit Sub
            End If
            Dim msg As String = String.Empty
            If e.ColumnIndex = 0 AndAlso e.RowIndex Mod 2 = 1 AndAlso _LocationInEdit.LocationObjects(e.RowIndex \ 2).PrimaryDisplayFlag = 0 Then
                ' Each location object flagged as primary is cleared and saved first. If that
                ' fails, its flag is set back to 1 and nothing else changes.
                For Each lo As SceneLocationObject In _LocationInEdit.LocationObjects
                    If lo.PrimaryDisplayFlag = 1 Then
                        lo.PrimaryDisplayFlag = 0
                        Try
                            If Not _Screenplay.FileIsReadOnly AndAlso Not lo.Save(msg) Then
                                ShowMessage("Unable to save the attachment due to: " & msg, 1)
                                Exit Sub
                            End If
                        Catch ex As Exception
                            With frmError
                                .SerialNumber = My.Settings.SerialNumber
                                .FileName = _Screenplay.Database.ConnectionString
                                .ErrorMessage = "Error changing primary display for location " & _LocationInEdit.SceneLocationID & "."
                                .ex = ex
                                .ShowDialog()
                            End With
                            lo.PrimaryDisplayFlag = 1
                            Exit Sub
                        End Try
                    End If
                Next
                ' The clicked attachment becomes primary. For a read-only file the save is
                ' skipped, so this branch goes straight on to updating the display.
                _LocationInEdit.LocationObjects(e.RowIndex \ 2).PrimaryDisplayFlag = 1
                Try
                    If Not _Screenplay.FileIsReadOnly AndAlso Not _LocationInEdit.LocationObjects(e.RowIndex \ 2).Save(msg) Then
                        ShowMessage("Unable to save the attachment due to: " & msg, 1)
                    Else
                        ' The picture is taken from the thumbnail cell in the even row just above
                        ' the clicked odd row.
                        picLocation.Image = grdLocationAttachments.Rows(e.RowIndex - 1).Cells(0).Value
                        grdLocationAttachments.Refresh()
                        Dim RowIndex As Integer = grdLocations.SelectedCells(0).RowIndex
                        Dim ColumnIndex As Integer = grdLocations.SelectedCells(0).ColumnIndex
                        ' Rebuilds the locations grid, at three rows per location, so its
                        ' thumbnail redraws, then restores the selection that was read before the
                        ' reset.
                        grdLocations.RowCount = 0
                        grdLocations.Refresh()
                        grdLocations.RowCount = _Screenplay.SceneLocations.Count * 3
                        grdLocations.CurrentCell = grdLocations.Rows(RowIndex).Cells(ColumnIndex)
                    End If
                Catch ex As Exception
                    With frmError
                        .SerialNumber = My.Settings.SerialNumber
                        .FileName = _Screenplay.Database.ConnectionString
                        .ErrorMessage = "Error changing primary display for location " & _LocationInEdit.SceneLocationID & "."
                        .ex = ex
                        .ShowDialog()
                    End With
                    ' If saving throws, only the clicked attachment's flag is set back to 0. The
                    ' previous primary stays cleared.
                    _LocationInEdit.LocationObjects(e.RowIndex \ 2).PrimaryDisplayFlag = 0
                End Try
            End If
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _FileName
                .ErrorMessage = "Error clicking cell in location attachments."
                .ex = ex
                .ShowDialog()
            End With
        End Try
    End Sub

    ''' <summary>
    ''' Works like the character double-click: the thumbnail cell writes the attachment's content to
    ''' the temp folder under its last path segment and opens it through the shell.
    ''' </summary>
    Private Sub grdLocationAttachments_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdLocationAttachments.CellDoubleClick
        Try
            If _isClosing OrElse _LocationInEdit Is Nothing OrElse e.RowIndex >= _LocationInEdit.LocationObjects.Count * 2 Then
                Exit Sub
            End If
            If e.RowIndex Mod 2 = 1 Or e.ColumnIndex = 1 Then
                Exit Sub
            End If
            Dim msg As String = String.Empty
            For Each iob As ScreenplayClasses.AttachedObject In _Screenplay.AttachedObjects
                If iob.AttachedObjectID = _LocationInEdit.LocationObjects(e.RowIndex \ 2).AttachedObjectID Then
                    Dim FileName As String = My.Computer.FileSystem.SpecialDirectories.Temp & IO.Path.DirectorySeparatorChar
                    If iob.FileName.Contains("/") Then
                        FileName &= iob.FileName.Substring(iob.FileName.LastIndexOf("/") + 1)
                    Else
                        FileName &= iob.FileName.Substring(iob.FileName.LastIndexOf("\") + 1)
                    End If
                    If Not iob.SaveAttachedObjectToFile(FileName, msg) Then
                        Exit Sub
                    End If
                    Try
                        Process.Start(FileName)
                    Catch ex As Exception
                        ShowMessage("No application associated for the file type with this name: " & vbCrLf & FileName, 1)
                    End Try
                    Exit For
                End If
            Next
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _FileName
                .ErrorMessage = "Error double-clicking cell in location attachments."
                .ex = ex
                .ShowDialog()
            End With
        End Try
    End Sub

    ''' <summary>
    ''' Works like the character CellEnter handler: entering a location description cell that
    ''' already has text sends a Right-arrow keystroke.
    ''' </summary>
    Private Sub grdLocationAttachments_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdLocationAttachments.CellEnter
        If e.RowIndex Mod 2 = 1 AndAlso e.ColumnIndex = 1 AndAlso _LocationInEdit.LocationObjects(e.RowIndex \ 2).Description.Length > 0 Then
            SendKeys.Send("{RIGHT}")
        End If
    End Sub

#End Region

End Class
