' Holds the event handlers of the enlarged scene card: keeping its splitter in line with the
' neighbouring cards, keyboard navigation and closing, drag-and-drop onto the scene, and the
' virtual-mode grids for characters and attachments. Grid edits go through a pending copy.
' CellValuePushed clones the row's object into _CharacterInEdit or _AttachmentInEdit and records
' the row index. For attachments, CellValueNeeded shows that copy for that row. RowValidated and
' CellEndEdit then save it, copy it back into the listed object and clear it. Read-only files skip
' every database write, but the in-memory lists are still updated. Changes the board must show are
' passed on by assigning the matching board SceneCard its own SceneCard object again.
Imports Microsoft.VisualBasic.PowerPacks
Imports System.IO
Imports System.Windows.Forms
Imports System.Drawing
Imports RensaVan.ScreenplayClasses

Partial Public Class BigSceneCard
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' A moved splitter pushes the same distance to sibling BigSceneCards tagged "PreviousCard" or
    ''' "NextCard", so the neighbouring cards line up with this one. While _Resizing is set, nothing
    ''' is pushed.
    ''' </summary>
    Private Sub splBigSceneCard_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles splBigSceneCard.SplitterMoved
        If Not Me.Parent Is Nothing AndAlso Not _Resizing Then
            For Each ctl As Object In Me.Parent.Controls
                If TypeOf ctl Is BigSceneCard Then
                    If (CType(ctl, BigSceneCard).Tag = "PreviousCard") Then
                        CType(ctl, BigSceneCard).splBigSceneCard.SplitterDistance = splBigSceneCard.SplitterDistance
                    End If
                    If (CType(ctl, BigSceneCard).Tag = "NextCard") Then
                        CType(ctl, BigSceneCard).splBigSceneCard.SplitterDistance = splBigSceneCard.SplitterDistance
                    End If
                End If
            Next ctl
        End If
    End Sub

    ''' <summary>
    ''' Validates the box in edit, under Mono as well; see ValidateBoxInEdit.
    ''' </summary>
    Public Shadows Function Validate() As Boolean
        ' Shadows hides UserControl.Validate only for calls made through a BigSceneCard reference;
        ' a call through a UserControl or Control reference still reaches the base method.
        Return ValidateBoxInEdit(Me)
    End Function

#Region "Close Button Handling"
    Private Sub lblCloseBigSceneCard_Click(sender As Object, e As EventArgs) Handles lblCloseBigSceneCard.Click
        ' Validate runs first so that a box still in edit is committed before the form closes the
        ' card. Its result is not checked, so the card closes whatever it returns.
        Me.Validate()
        ' FindForm is cast straight to frmMain, so the card must be hosted on that form; on any
        ' other form the cast throws.
        CType(Me.FindForm(), frmMain).CloseBigSceneCard()
    End Sub
#End Region

    Private Sub BigSceneCard_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' If no screenplay has been assigned by the time the control loads, ResetFonts is skipped.
        If _Screenplay IsNot Nothing Then ResetFonts()
    End Sub

    ''' <summary>
    ''' The line down the right side follows the card's edge as the card is sized.
    ''' </summary>
    Private Sub BigSceneCard_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' The shape container fills the background panel. The line is kept 14 pixels in from the
        ' panel's right edge and runs down to the top of lblBeat. For example, a panel 400 wide
        ' puts the line at X1 = X2 = 386.
        ShapeContainer1.Size = pnlBackground.ClientSize
        LineShape1.X1 = pnlBackground.Width - 14
        LineShape1.X2 = LineShape1.X1
        LineShape1.Y2 = lblBeat.Top
        ShapeContainer1.Invalidate()
    End Sub

    ''' <summary>
    ''' Page Down and Page Up go to the next and previous card, as on the board's cards.
    ''' </summary>
    Private Sub BigSceneCard_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        ' A key only acts when the matching navigation label is visible, so at the first or last
        ' card it does nothing. The click handler is reused, with the key arguments passed as its
        ' EventArgs.
        If e.KeyCode = Keys.PageDown AndAlso lblCardNext.Visible Then lblCardNext_Click(lblCardNext, e)
        If e.KeyCode = Keys.PageUp AndAlso lblCardPrevious.Visible Then lblCardPrevious_Click(lblCardPrevious, e)
    End Sub

    Private Sub BigSceneCard_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Escape goes through the close label's handler, so it validates the box in edit before
        ' closing, just as a click does.
        If e.KeyCode = Keys.Escape Then lblCloseBigSceneCard_Click(lblCloseBigSceneCard, e)
    End Sub

    Private Sub lblCharacters_Click(sender As Object, e As EventArgs) Handles lblCharacters.Click, lblSetups.Click, lblPayoffs.Click
        ' One handler serves three labels; sender is compared by reference to tick the option
        ' button that belongs to the clicked label.
        If sender Is lblCharacters Then optCharacters.Checked = True
        If sender Is lblSetups Then optSetups.Checked = True
        If sender Is lblPayoffs Then optPayoffs.Checked = True
    End Sub

    ''' <summary>
    ''' Attachments, characters, set-ups, pay-offs and locations dragged from the main window join
    ''' this scene, as they do on the board's cards.
    ''' </summary>
    Private Sub BigSceneCard_DragDrop(sender As Object, e As DragEventArgs) Handles Me.DragDrop
        ' Failure receives the error text from InsertNewRecord or Save, for the messages below.
        Dim Failure As String = String.Empty
        Try
            ' The formats are tested in order and only the first one present is handled. Data in
            ' any other format reaches the final Exit Sub, with no save and no refresh.
            If e.Data.GetDataPresent("RensaVan.ScreenplayClasses.AttachedObject") Then
                Dim Attached As ScreenplayClasses.AttachedObject = e.Data.GetData("RensaVan.ScreenplayClasses.AttachedObject")
                ' An object counts as a duplicate when its AttachedObjectID is already in this
                ' card's objects; the drop then ends with a message.
                If _SceneCard.SceneCardObjects.Exists(Function(o) o.AttachedObjectID = Attached.AttachedObjectID) Then
                    SaveTheCatMain.ShowMessage(Attached.Title & " is already attached to this scene card.", 1)
                    Exit Sub
                End If
                Dim NewObject As New SceneCardObject With {.AttachedObjectID = Attached.AttachedObjectID, .SceneCardID = _SceneCard.SceneCardID, .Description = String.Empty}
                ' The first object attached to a card becomes its primary display; later objects
                ' keep the flag's default.
                If _SceneCard.SceneCardObjects.Count = 0 Then NewObject.PrimaryDisplayFlag = 1
                ' When the file is read-only, no record is inserted, but the object is still added
                ' to both lists, so it shows for the session.
                If Not Screenplay.FileIsReadOnly AndAlso Not NewObject.InsertNewRecord(_Screenplay.Database, Failure) Then
                    SaveTheCatMain.ShowMessage("Unable to add the attachment due to: " & Failure, 1)
                    Exit Sub
                End If
                ' The screenplay-wide list and the card's own list are kept in step; de-attaching
                ' in the grid removes the object from both.
                _Screenplay.SceneCardObjects.Add(NewObject)
                _SceneCard.SceneCardObjects.Add(NewObject)
            ElseIf e.Data.GetDataPresent("RensaVan.ScreenplayClasses.Character") Then
                Dim Character As ScreenplayClasses.Character = e.Data.GetData("RensaVan.ScreenplayClasses.Character")
                ' A character already on the scene is ignored without a message, unlike a
                ' duplicate attachment. A new one starts with the character's own description.
                If _SceneCard.SceneCardCharacters.Exists(Function(c) c.CharacterID = Character.CharacterID) Then Exit Sub
                Dim NewCharacter As New SceneCardCharacter With {.CharacterID = Character.CharacterID, .SceneCardID = _SceneCard.SceneCardID, .Description = Character.Description}
                If Not Screenplay.FileIsReadOnly AndAlso Not NewCharacter.InsertNewRecord(_Screenplay.Database, Failure) Then
                    SaveTheCatMain.ShowMessage("Unable to add the character due to: " & Failure, 1)
                    Exit Sub
                End If
                _Screenplay.SceneCardCharacters.Add(NewCharacter)
                _SceneCard.SceneCardCharacters.Add(NewCharacter)
            ElseIf e.Data.GetDataPresent("RensaVan.ScreenplayClasses.SceneSetup") Then
                Dim Setup As SceneSetup = e.Data.GetData("RensaVan.ScreenplayClasses.SceneSetup")
                ' A SceneCardID above 0 means the set-up already belongs to a scene, so a set-up
                ' is linked to at most one scene. Nothing is inserted here; the new link is left
                ' to the screenplay save after the branches.
                If Setup.SceneCardID > 0 Then
                    SaveTheCatMain.ShowMessage("This set-up is already linked to a scene.", 1)
                    Exit Sub
                End If
                Setup.SceneCardID = _SceneCard.SceneCardID
                _SceneCard.Setups.Add(Setup)
            ElseIf e.Data.GetDataPresent("RensaVan.ScreenplayClasses.ScenePayoff") Then
                Dim Payoff As ScenePayoff = e.Data.GetData("RensaVan.ScreenplayClasses.ScenePayoff")
                If Payoff.SceneCardID > 0 Then
                    SaveTheCatMain.ShowMessage("This pay-off is already linked to a scene.", 1)
                    Exit Sub
                End If
                Payoff.SceneCardID = _SceneCard.SceneCardID
                _SceneCard.Payoffs.Add(Payoff)
            ElseIf e.Data.GetDataPresent("RensaVan.ScreenplayClasses.SceneLocation") Then
                Dim Location As SceneLocation = e.Data.GetData("RensaVan.ScreenplayClasses.SceneLocation")
                ' Confirmation is asked only when the card already has a different location.
                ' Dropping the same location, or dropping onto a card whose SceneLocationID is 0,
                ' assigns it directly.
                If _SceneCard.SceneLocationID > 0 AndAlso _SceneCard.SceneLocationID <> Location.SceneLocationID Then
                    If SaveTheCatMain.ShowMessage(_Screenplay.GetLocationForLocationID(_SceneCard.SceneLocationID).Location & " is already assigned to this scene. Did you want to change it?", 2) <> DialogResult.Yes Then Exit Sub
                End If
                _SceneCard.SceneLocationID = Location.SceneLocationID
            Else
                Exit Sub
            End If

            ' Each accepted drop ends with one screenplay save, skipped for read-only files. A
            ' failed save is reported, but the display refresh below still runs.
            If Not Screenplay.FileIsReadOnly AndAlso Not _Screenplay.Save(Failure) Then
                SaveTheCatMain.ShowMessage("Unable to save the screenplay due to: " & Failure, 1)
            End If
            ' Showing the card again refills its lists and indicators; the main window's grids
            ' show which scene each set-up and pay-off is on.
            Me.SceneCard = _SceneCard
            UpdateSmallSceneCard(False)
            With CType(Me.FindForm(), frmMain)
                ' Setting RowCount to 0 first makes the virtual grids drop their rows and request
                ' every value again. Each set-up or pay-off takes three rows, with at least one
                ' row kept: 4 set-ups give 12 rows, and none gives 1.
                .grdSetups.RowCount = 0
                .grdSetups.RowCount = Math.Max(_Screenplay.SceneSetups.Count * 3, 1)
                .grdPayoffs.RowCount = 0
                .grdPayoffs.RowCount = Math.Max(_Screenplay.ScenePayoffs.Count * 3, 1)
            End With
        Catch ex As Exception
            ' Any exception opens the error form modally, with the serial number from settings and
            ' the database connection string as the file name.
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _Screenplay.Database.ConnectionString
                .ErrorMessage = "Error dropping object onto big scene card."
                .ex = ex
                .ShowDialog()
            End With
        End Try
    End Sub

    Private Sub BigSceneCard_DragOver(sender As Object, e As DragEventArgs) Handles Me.DragOver
        ' A drag carrying one of the five formats is offered as a Link, with the main form's
        ' cursor for that kind of object. Other data leaves Effect untouched. The loop does not
        ' stop at a match, so when several formats are present the last one sets the cursor.
        Dim Main As frmMain = CType(Me.FindForm(), frmMain)
        Dim Formats() As String = {"AttachedObject", "Character", "SceneSetup", "ScenePayoff", "SceneLocation"}
        Dim Cursors() As Cursor = {Main.AttachedObjectCursor, Main.CharacterCursor, Main.SetupCursor, Main.PayoffCursor, Main.LocationCursor}
        For i As Integer = 0 To 4
            If e.Data.GetDataPresent("RensaVan.ScreenplayClasses." & Formats(i)) Then
                e.Effect = DragDropEffects.Link
                System.Windows.Forms.Cursor.Current = Cursors(i)
            End If
        Next
    End Sub

    ''' <summary>
    ''' While this card is dragged to the litter box, the cursor set by the drop target stays.
    ''' </summary>
    Private Sub BigSceneCard_GiveFeedback(sender As Object, e As GiveFeedbackEventArgs) Handles Me.GiveFeedback
        ' The system cursors are switched off only for Link and Move effects, so the cursor set by
        ' the drop target stays; every other effect shows the default cursors.
        e.UseDefaultCursors = e.Effect <> DragDropEffects.Link And e.Effect <> DragDropEffects.Move
    End Sub

#Region "Characters Grid Handling"
    Private Sub chkShowAllCharacters_Click(sender As Object, e As EventArgs) Handles chkShowAllCharacters.Click
        ' The character list is rebuilt from scratch on every click of the checkbox.
        Call FillCharactersList()
    End Sub

    Private Sub grdCharacters_CellValuePushed(sender As Object, e As DataGridViewCellValueEventArgs) Handles grdCharacters.CellValuePushed
        ' Pushes from column 0 are ignored. The first push for a row clones that row's
        ' SceneCardCharacter into _CharacterInEdit, so the listed object stays unchanged until
        ' RowValidated saves the copy. A row at or beyond _Characters.Count (the new row) writes
        ' into whatever copy already exists.
        If e.ColumnIndex = 0 Then Exit Sub
        Try
            Dim ctToChange As SceneCardCharacter = Nothing
            If e.RowIndex < _Characters.Count Then
                If _CharacterInEdit Is Nothing Then
                    _CharacterInEdit = New SceneCardCharacter
                    Dim ctOriginal As SceneCardCharacter = _Characters(e.RowIndex)
                    _CharacterInEdit.Database = ctOriginal.Database
                    _CharacterInEdit.SceneCardCharacterID = ctOriginal.SceneCardCharacterID
                    _CharacterInEdit.CharacterID = ctOriginal.CharacterID
                    _CharacterInEdit.Description = ctOriginal.Description
                    _CharacterInEdit.SceneCardID = ctOriginal.SceneCardID
                End If
                ctToChange = _CharacterInEdit
                _CharacterRowInEdit = e.RowIndex
            Else
                ctToChange = _CharacterInEdit
            End If
            ' Only the Description column is applied; values pushed from other columns are
            ' dropped. Any value that is not a string, including Nothing, becomes an empty
            ' description.
            Select Case grdCharacters.Columns(e.ColumnIndex).Name
                Case "Description"
                    If Not (TypeOf e.Value Is String) Then
                        ctToChange.Description = String.Empty
                    Else
                        ctToChange.Description = TryCast(e.Value, String)
                    End If
            End Select
        Catch ex As Exception
            Dim frmE = frmError
            frmE.SerialNumber = My.Settings.SerialNumber
            frmE.FileName = CType(Me.FindForm(), frmMain).Screenplay.Database.ConnectionString
            frmE.ErrorMessage = "Error changing value in characters grid in big scene card."
            frmE.ex = ex
            frmE.ShowDialog()
        End Try
    End Sub
    Private Sub grdCharacters_DragDrop(sender As Object, e As DragEventArgs) Handles grdCharacters.DragDrop

    End Sub
    Private Sub grdCharacters_DragOver(sender As Object, e As DragEventArgs) Handles grdCharacters.DragOver

    End Sub
    Private Sub grdCharacters_RowDirtyStateNeeded(sender As Object, e As QuestionEventArgs) Handles grdCharacters.RowDirtyStateNeeded
        ' With _RowScopeCommit off, a row counts as dirty exactly when its current cell is dirty,
        ' so values are committed cell by cell. With it on, Response keeps its default.
        If Not _RowScopeCommit Then
            e.Response = grdCharacters.IsCurrentCellDirty
        End If
    End Sub
    ''' <summary>
    ''' This handles both CellEndEdit and RowValidated, so the first of the two saves the copy and
    ''' the second finds _CharacterInEdit cleared and takes the Else branch. The copy reaches the
    ''' listed object only if Save succeeds or the file is read-only; after a failed save the copy
    ''' is still discarded.
    ''' </summary>
    Private Sub grdCharacters_RowValidated(sender As Object, e As DataGridViewCellEventArgs) Handles grdCharacters.RowValidated, grdCharacters.CellEndEdit
        Dim msg As String = String.Empty
        If _CharacterInEdit IsNot Nothing _
            AndAlso e.RowIndex < _Characters.Count Then
            ' Change would only be for Description
            Try
                If Screenplay.FileIsReadOnly OrElse _CharacterInEdit.Save(msg) Then
                    _CharacterInEdit.Copy(_Characters(e.RowIndex))
                End If
            Catch ex As Exception
                Dim frmE = frmError
                frmE.SerialNumber = My.Settings.SerialNumber
                frmE.FileName = _Screenplay.Database.ConnectionString
                frmE.ErrorMessage = "Error saving character in big scene card."
                frmE.ex = ex
                frmE.ShowDialog()
            End Try
            ' Update the row for the fact that the row has been saved
            grdCharacters.UpdateCellValue(2, e.RowIndex)
            _CharacterInEdit = Nothing
            _CharacterRowInEdit = -1
        Else
            ' With no pending edit for a listed row, the copy is dropped only while the grid holds
            ' focus; otherwise it is kept.
            If grdCharacters.ContainsFocus Then
                _CharacterInEdit = Nothing
                _CharacterRowInEdit = -1
            End If
        End If
    End Sub

#End Region

#Region "Attachments Grid Handling"

    Private Sub grdAttachments_CancelRowEdit(sender As Object, e As QuestionEventArgs) Handles grdAttachments.CancelRowEdit
        ' Cancelling a row edit throws away the pending copy; the listed object was never changed.
        _AttachmentInEdit = Nothing
        _AttachmentRowInEdit = -1
    End Sub
    ''' <summary>
    ''' On an empty list or the new row, nothing is blocked. On a listed row, the image, primary
    ''' display and title columns are always blocked. A row with SceneCardObjectID 0 (not attached)
    ''' also blocks the description, leaving only the tick column editable.
    ''' </summary>
    Private Sub grdAttachments_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles grdAttachments.CellBeginEdit
        ' (0) Attached, (1) Image, (2) Primary Display, (3) Title, (4) Description
        If Not (_Attachments.Count = 0 Or e.RowIndex = _Attachments.Count) Then
            ' Don't permit editing of image, primary display, or title
            If e.ColumnIndex = 1 Or e.ColumnIndex = 2 Or e.ColumnIndex = 3 Then
                e.Cancel = True
            End If
            ' Don't permit editing outside of the attached checkbox if nothing is attached.
            If _Attachments(e.RowIndex).SceneCardObjectID = 0 And e.ColumnIndex <> 0 Then
                e.Cancel = True
            End If
        End If
    End Sub
    Private Sub grdAttachments_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles grdAttachments.CellClick
        Dim msg As String = String.Empty

        ' (0) Attached, (1) Image, (2) Primary Display, (3) Title, (4) Description
        If (e.ColumnIndex = 2 AndAlso e.RowIndex >= 0 AndAlso Not (e.ColumnIndex = 2 And _Attachments(e.RowIndex).SceneCardObjectID = 0)) Then
            If _Attachments(e.RowIndex).PrimaryDisplayFlag = 0 Then
                ' Turn off all other attachments that are the PrimaryDisplay image (if any).
                For Each oSceneCardObj In _Attachments
                    If oSceneCardObj.SceneCardObjectID > 0 AndAlso oSceneCardObj.PrimaryDisplayFlag = 1 Then
                        ' Unselect this card
                        oSceneCardObj.PrimaryDisplayFlag = 0
                        Try
                            If Not Screenplay.FileIsReadOnly AndAlso Not oSceneCardObj.Save(msg) Then Exit Sub
                        Catch ex As Exception
                            Dim frmE = frmError
                            frmE.SerialNumber = My.Settings.SerialNumber
                            frmE.FileName = _Screenplay.Database.ConnectionString
                            frmE.ErrorMessage = "Error changing primary display image for attachments in big scene card for object with id = " & oSceneCardObj.AttachedObjectID & "."
                            frmE.ex = ex
                            frmE.ShowDialog()
                        End Try
                    End If
                Next
                _Attachments(e.RowIndex).PrimaryDisplayFlag = 1
                Try
                    ' After the save, or at once for a read-only file, the grid is repainted. The
                    ' board card holding this same SceneCard object (matched with Is) is then
                    ' given its own object again, so it redraws with the new primary image.
                    If Screenplay.FileIsReadOnly OrElse _Attachments(e.RowIndex).Save(msg) Then
                        grdAttachments.Refresh()
                        ' Update the board scene card
                        For Each ctl As Object In Me.Parent.Controls
                            If ctl.name = "pnlBoard" Then
                                For Each boardcard In ctl.controls
                                    If (TypeOf boardcard Is SceneCard) AndAlso (CType(boardcard, SceneCard).SceneCard Is _SceneCard) Then
                                        CType(boardcard, SceneCard).SceneCard = _SceneCard
                                        Exit For
                                    End If
                                Next
                            End If
                        Next
                    End If
                Catch ex As Exception
                    Dim frmE = frmError
                    frmE.SerialNumber = My.Settings.SerialNumber
                    frmE.FileName = _Screenplay.Database.ConnectionString
                    frmE.ErrorMessage = "Error saving primary display image for big scene card for object with id = " & _Attachments(e.RowIndex).AttachedObjectID & "."
                    frmE.ex = ex
                    frmE.ShowDialog()
                End Try
            End If
        End If
    End Sub
    Private Sub grdAttachments_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles grdAttachments.CellContentClick
        Dim msg As String = String.Empty
        ' Ticking column 0 on a row with SceneCardObjectID 0 attaches that row's candidate object
        ' to the scene. Ticking an attached row removes it.
        If e.ColumnIndex = 0 AndAlso e.RowIndex >= 0 Then
            ' Attach/De-Attach
            If _Attachments(e.RowIndex).SceneCardObjectID = 0 Then
                ' Attach
                Dim oSceneCardObj As SceneCardObject = _Attachments(e.RowIndex)
                oSceneCardObj.Description = String.Empty
                oSceneCardObj.SceneCardID = _SceneCard.SceneCardID
                ' As with a drop, the first attachment on a card becomes its primary display.
                If _SceneCard.SceneCardObjects.Count = 0 Then
                    oSceneCardObj.PrimaryDisplayFlag = 1
                End If
                Try
                    If Not Screenplay.FileIsReadOnly Then
                        ' The record is inserted through the scene card's Database, not the
                        ' screenplay's. When the file is read-only, the object is still added to
                        ' both lists.
                        If Not oSceneCardObj.InsertNewRecord(_SceneCard.Database, msg) Then
                            SaveTheCatMain.ShowMessage("Unable to add the attachment to the scene due to: " & msg, 1)
                            Exit Sub
                        End If
                    End If
                    _Screenplay.SceneCardObjects.Add(oSceneCardObj)
                    _SceneCard.SceneCardObjects.Add(oSceneCardObj)
                    ' The list is refilled so the grid's rows match the changed attachments.
                    Call FillAttachmentList()
                    ' The board card is refreshed only when the new object is primary, that is,
                    ' when it was the card's first attachment.
                    If oSceneCardObj.PrimaryDisplayFlag = 1 Then
                        For Each ctl As Object In Me.Parent.Controls
                            If ctl.name = "pnlBoard" Then
                                For Each boardcard In ctl.controls
                                    If (TypeOf boardcard Is SceneCard) AndAlso (CType(boardcard, SceneCard).SceneCard Is _SceneCard) Then
                                        CType(boardcard, SceneCard).SceneCard = _SceneCard
                                        Exit For
                                    End If
                                Next
                            End If
                        Next
                    End If
                Catch ex As Exception
                    Dim frmE = frmError
                    frmE.SerialNumber = My.Settings.SerialNumber
                    frmE.FileName = _Screenplay.Database.ConnectionString
                    frmE.ErrorMessage = "Error attaching object " & oSceneCardObj.AttachedObjectID & " to scene card with id = " & _SceneCard.SceneCardID & "."
                    frmE.ex = ex
                    frmE.ShowDialog()
                    frmE = Nothing
                End Try
            Else
                ' De-Attach
                Dim oSceneCardObj As SceneCardObject = _Attachments(e.RowIndex)
                Try
                    If Not Screenplay.FileIsReadOnly Then
                        ' The record is deleted unless the file is read-only; a failed delete
                        ' stops the handler before either list changes.
                        If Not oSceneCardObj.Delete(msg) Then
                            SaveTheCatMain.ShowMessage("Unable to remove the attachment due to: " & msg, 1)
                            Exit Sub
                        End If
                    End If
                    _Screenplay.SceneCardObjects.Remove(oSceneCardObj)
                    _SceneCard.SceneCardObjects.Remove(oSceneCardObj)
                    'adjust primary display flag
                    If oSceneCardObj.PrimaryDisplayFlag = 1 AndAlso _SceneCard.SceneCardObjects.Count = 1 Then
                        _SceneCard.SceneCardObjects.Item(0).PrimaryDisplayFlag = 1
                        If Not Screenplay.FileIsReadOnly Then
                            _SceneCard.SceneCardObjects.Item(0).Save(msg)
                        End If
                    End If

                    ' The pending copy is cleared before the list is refilled, so a stale copy
                    ' cannot be saved against a refilled row.
                    _AttachmentInEdit = Nothing
                    _AttachmentRowInEdit = -1
                    Call FillAttachmentList()
                    ' The board card is refreshed only when no attachments are left on the card.
                    If _SceneCard.SceneCardObjects.Count = 0 Then
                        ' Update the board scene card
                        For Each ctl As Object In Me.Parent.Controls
                            If ctl.name = "pnlBoard" Then
                                For Each boardcard In ctl.controls
                                    If (TypeOf boardcard Is SceneCard) AndAlso (CType(boardcard, SceneCard).SceneCard Is _SceneCard) Then
                                        CType(boardcard, SceneCard).SceneCard = _SceneCard
                                        Exit For
                                    End If
                                Next
                            End If
                        Next
                    End If
                Catch ex As Exception
                    Dim frmE = frmError
                    frmE.SerialNumber = My.Settings.SerialNumber
                    frmE.FileName = _Screenplay.Database.ConnectionString
                    frmE.ErrorMessage = "Error removing attachement " & oSceneCardObj.AttachedObjectID & " from scene card with id = " & _SceneCard.SceneCardID & "."
                    frmE.ex = ex
                    frmE.ShowDialog()
                    frmE = Nothing
                End Try
            End If

        End If
    End Sub
    Private Sub grdAttachments_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles grdAttachments.CellDoubleClick
        ' Double-clicking the image column writes the attachment to the temp folder under its file
        ' name (the part after the last backslash) and opens it with the shell's associated
        ' program. If SaveAttachedObjectToFile returns False, nothing happens. If Process.Start
        ' throws, a message names the file.
        If e.ColumnIndex = 1 AndAlso e.RowIndex >= 0 Then
            Dim msg As String = String.Empty
            Dim oSceneCardObj As SceneCardObject = _Attachments(e.RowIndex)
            Dim oAttachedObj As ScreenplayClasses.AttachedObject = _Screenplay.GetAttachedObjectForAttachedObjectID(oSceneCardObj.AttachedObjectID)
            Dim filePath As String = My.Computer.FileSystem.SpecialDirectories.Temp + "\" + oAttachedObj.FileName.Substring(oAttachedObj.FileName.LastIndexOf("\") + 1)
            If oAttachedObj.SaveAttachedObjectToFile(filePath, msg) Then
                Try
                    System.Diagnostics.Process.Start(filePath)
                Catch ex As Exception
                    SaveTheCatMain.ShowMessage("No application associated for the file type with this name: " & vbCrLf & filePath, 1)
                End Try
            End If
        End If

    End Sub

    Private Sub grdAttachments_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles grdAttachments.CellEnter
        'Move the edit mode over in the text box for the description column.
        If e.ColumnIndex = 4 AndAlso _Attachments(e.RowIndex).Description.Length > 0 Then
            SendKeys.Send("{RIGHT}")
        End If
    End Sub
    Private Sub grdAttachments_CellValueNeeded(sender As Object, e As DataGridViewCellValueEventArgs) Handles grdAttachments.CellValueNeeded
        Dim msg As String = String.Empty
        Try
            ' Get the data for the cell specified by the EventArgs
            ' (0) Attached, (1) Image, (2) Primary Display, (3) Title, (4) Description

            If (_Attachments.Count = 0 Or e.RowIndex = _Attachments.Count) Then Exit Sub

            Dim currentCardObject As SceneCardObject = Nothing
            ' The row being edited shows the pending copy, so unsaved description text stays
            ' visible.
            If e.RowIndex = _AttachmentRowInEdit Then
                currentCardObject = _AttachmentInEdit
            Else
                currentCardObject = _Attachments(e.RowIndex)
            End If

            Select Case grdAttachments.Columns(e.ColumnIndex).Name
                Case "AttachmentAttached"
                    ' Retrieve the option for whether or not to display
                    If currentCardObject.SceneCardObjectID > 0 Then
                        e.Value = True
                    Else
                        e.Value = False
                    End If

                Case "AttachmentImage"
                    Dim oAttachedObj As ScreenplayClasses.AttachedObject = _Screenplay.GetAttachedObjectForAttachedObjectID(currentCardObject.AttachedObjectID)
                    Try
                        ' Object types other than Image and File leave the cell value unset.
                        Select Case oAttachedObj.ObjectType
                            Case AttachedObjectTypes.Image
                                ' Retrieve the thumbnail
                                e.Value = Drawing.Image.FromStream(oAttachedObj.GetThumbnail(msg))
                            Case AttachedObjectTypes.File
                                ' A throwaway file with the attachment's extension is written so
                                ' the shell can report the icon associated with that type. It is
                                ' deleted once the icon is read.
                                Dim sThumbFilePath = My.Computer.FileSystem.SpecialDirectories.Temp + "\Test" + IO.Path.GetExtension(oAttachedObj.FileName)
                                System.IO.File.WriteAllText(sThumbFilePath, "Something")

                                Dim oIcon As Icon
                                oIcon = Icon.ExtractAssociatedIcon(sThumbFilePath)
                                e.Value = oIcon.ToBitmap()
                                oIcon.Dispose()

                                System.IO.File.Delete(sThumbFilePath)
                        End Select
                    Catch ex As Exception
                        Dim frmE = frmError
                        frmE.SerialNumber = My.Settings.SerialNumber
                        frmE.FileName = _Screenplay.Database.ConnectionString
                        frmE.ErrorMessage = "Error loading attached image " & oAttachedObj.AttachedObjectID & " in scene card with id = " & _SceneCard.SceneCardID & "."
                        frmE.ex = ex
                        frmE.ShowDialog()
                        frmE = Nothing
                    End Try
                Case "AttachmentPrimaryDisplay"
                    ' A ResourceManager is created on each value request. Unattached rows show a
                    ' blank image; attached rows show either the primary image or the make-primary
                    ' image, depending on the flag.
                    Dim rmMgr = New System.Resources.ResourceManager("SaveTheCat.Images", GetType(My.Resources.Images).Assembly)
                    If currentCardObject.SceneCardObjectID = 0 Then
                        e.Value = rmMgr.GetObject("BlankCat")
                    ElseIf currentCardObject.PrimaryDisplayFlag = 1 Then
                        e.Value = rmMgr.GetObject("PrimaryImage")
                    Else
                        e.Value = rmMgr.GetObject("MakePrimary")
                    End If

                Case "AttachmentTitle"
                    Dim oAttachedObj As ScreenplayClasses.AttachedObject = _Screenplay.GetAttachedObjectForAttachedObjectID(currentCardObject.AttachedObjectID)
                    e.Value = oAttachedObj.Title

                Case "AttachmentDescription"
                    ' An unattached row shows the attached object's own description, turned from
                    ' RTF into plain text by loading it into rtfText. An attached row shows the
                    ' scene-specific description.
                    If currentCardObject.SceneCardObjectID = 0 Then
                        rtfText.Rtf = _Screenplay.GetAttachedObjectForAttachedObjectID(currentCardObject.AttachedObjectID).Description
                        e.Value = rtfText.Text
                    Else
                        e.Value = currentCardObject.Description
                    End If

            End Select
        Catch ex As Exception
            Dim frmE = frmError
            frmE.SerialNumber = My.Settings.SerialNumber
            frmE.FileName = CType(Me.FindForm(), frmMain).Screenplay.Database.ConnectionString
            frmE.ErrorMessage = "Error getting value in attachments grid in big scene card."
            frmE.ex = ex
            frmE.ShowDialog()
            ' After an error the cell gets an empty string, so the grid still has a value to
            ' paint.
            e.Value = String.Empty
        End Try
    End Sub
    Private Sub grdAttachments_CellValuePushed(sender As Object, e As DataGridViewCellValueEventArgs) Handles grdAttachments.CellValuePushed
        ' Pushed on losing focus for the cell data entry for every cell in the data grid. The tick
        ' column is handled in CellContentClick, so pushed values for it are ignored.
        If e.ColumnIndex = 0 Then Exit Sub

        Try
            Dim attachmentToChange As SceneCardObject = Nothing
            ' Same pending-copy pattern as the characters grid. Every identifying field, including
            ' SceneCardObjectID, is copied, so the saved copy refers to the same record as the
            ' listed object.
            If e.RowIndex < _Attachments.Count Then
                If _AttachmentInEdit Is Nothing Then
                    _AttachmentInEdit = New SceneCardObject
                    Dim originalAttachment As SceneCardObject = _Attachments(e.RowIndex)
                    _AttachmentInEdit.Database = originalAttachment.Database
                    _AttachmentInEdit.AttachedObjectID = originalAttachment.AttachedObjectID
                    _AttachmentInEdit.Description = originalAttachment.Description
                    _AttachmentInEdit.PrimaryDisplayFlag = originalAttachment.PrimaryDisplayFlag
                    _AttachmentInEdit.SceneCardID = originalAttachment.SceneCardID
                    _AttachmentInEdit.SceneCardObjectID = originalAttachment.SceneCardObjectID
                End If
                attachmentToChange = _AttachmentInEdit
                _AttachmentRowInEdit = e.RowIndex
            Else
                attachmentToChange = _AttachmentInEdit
            End If
            Select Case grdAttachments.Columns(e.ColumnIndex).Name
                ' Only the description is applied; a value that is not a string becomes empty.
                Case "AttachmentDescription"
                    If Not (TypeOf e.Value Is String) Then
                        attachmentToChange.Description = String.Empty
                    Else
                        attachmentToChange.Description = TryCast(e.Value, String)
                    End If
            End Select
        Catch ex As Exception
            Dim frmE = frmError
            frmE.SerialNumber = My.Settings.SerialNumber
            frmE.FileName = CType(Me.FindForm(), frmMain).Screenplay.Database.ConnectionString
            frmE.ErrorMessage = "Error setting value in attachments grid in big scene card."
            frmE.ex = ex
            frmE.ShowDialog()
        End Try
    End Sub
    Private Sub grdAttachments_DragDrop(sender As Object, e As DragEventArgs) Handles grdAttachments.DragDrop

    End Sub
    Private Sub grdAttachments_DragOver(sender As Object, e As DragEventArgs) Handles grdAttachments.DragOver

    End Sub
    Private Sub grdAttachments_RowDirtyStateNeeded(sender As Object, e As QuestionEventArgs) Handles grdAttachments.RowDirtyStateNeeded
        If Not _RowScopeCommit Then
            e.Response = grdAttachments.IsCurrentCellDirty
        End If
    End Sub
    ''' <summary>
    ''' Works like the characters handler, but a failed save is also reported with a message. Column
    ''' 4, the description, is read again afterwards.
    ''' </summary>
    Private Sub grdAttachments_RowValidated(sender As Object, e As DataGridViewCellEventArgs) Handles grdAttachments.RowValidated, grdAttachments.CellEndEdit
        Dim msg As String = String.Empty
        If _AttachmentInEdit IsNot Nothing _
            AndAlso e.RowIndex < _Attachments.Count Then
            ' Change would only be for the description
            Try
                If Screenplay.FileIsReadOnly OrElse _AttachmentInEdit.Save(msg) Then
                    _AttachmentInEdit.Copy(_Attachments(e.RowIndex))
                Else
                    SaveTheCatMain.ShowMessage("Unable to save the attachment due to: " & msg, 1)
                End If
            Catch ex As Exception
                Dim frmE = frmError
                frmE.SerialNumber = My.Settings.SerialNumber
                frmE.FileName = _Screenplay.Database.ConnectionString
                frmE.ErrorMessage = "Error saving attachment " & _AttachmentInEdit.AttachedObjectID & " in scene card with id = " & _SceneCard.SceneCardID & "."
                frmE.ex = ex
                frmE.ShowDialog()
                frmE = Nothing
            End Try
            ' Update the row for the fact that the row has been saved
            grdAttachments.UpdateCellValue(4, e.RowIndex)
            _AttachmentInEdit = Nothing
            _AttachmentRowInEdit = -1
        Else
            If grdAttachments.ContainsFocus Then
                _AttachmentInEdit = Nothing
                _AttachmentRowInEdit = -1
            End If
        End If
    End Sub

    Private Sub chkShowAllAttachments_Click(sender As Object, e As EventArgs) Handles chkShowAllAttachments.Click
        Call FillAttachmentList()
    End Sub

#End Region

    Private Sub cmbLocation_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbLocation.SelectedIndexChanged
        ' Index 0 means no location (ID 0). Any other index maps to SceneLocations at index minus
        ' one, so index 3 picks ElementAt(2). This holds only if the combo lists one blank entry
        ' followed by the locations in the same order.
        If cmbLocation.SelectedIndex = 0 Then
            _SceneCard.SceneLocationID = 0
        Else
            _SceneCard.SceneLocationID = _Screenplay.SceneLocations.ElementAt(cmbLocation.SelectedIndex - 1).SceneLocationID
        End If
        Dim msg As String = String.Empty
        Try
            ' The location change is saved through the whole screenplay, skipped for read-only
            ' files.
            If Not Screenplay.FileIsReadOnly Then
                If Not _Screenplay.Save(msg) Then
                    SaveTheCatMain.ShowMessage("Unable to save the screenplay due to: " & msg, 1)
                End If
            End If
        Catch ex As Exception
            Dim frmE = frmError
            frmE.SerialNumber = My.Settings.SerialNumber
            frmE.FileName = _Screenplay.Database.ConnectionString
            frmE.ErrorMessage = "Error saving screenplay after changing location in scene card with id = " & _SceneCard.SceneCardID & "."
            frmE.ex = ex
            frmE.ShowDialog()
        End Try
        ' The indicators are reconfigured even when the save failed or threw, so the card always
        ' shows the new location.
        Me.ConfigureIndicators()

    End Sub

End Class
