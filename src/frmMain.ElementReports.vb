' Handles several main-window tasks: deleting a pay-off, linking dropped attachments to locations
' and characters, starting drags of locations and characters, backing up the screenplay file,
' keeping splitter positions, and opening reports. The character, location and pay-off grids give
' each item three rows, so a grid row index divided by 3 with integer division gives the item's
' position in its screenplay list. Changes made here update both the database records and the
' in-memory lists. When FileIsReadOnly is set, the database writes are skipped but the in-memory
' lists are still changed. _skipit is raised while grid rows are rebuilt so that handlers which
' test it, such as the splitter handlers here, return early.
Imports System.ComponentModel
Imports System.Data.SQLite
Imports System.IO
Imports ActiveReports.Drawing
Imports RensaVan.Collaboration
Imports RensaVan.Enumerations
Imports RensaVan.GeneralClasses
Imports RensaVan.Geometry
Imports RensaVan.ScreenplayClasses

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ' Private variables for properties

    Private Sub mnuSPayoffDelete_Click(sender As Object, e As EventArgs) Handles mnuSPayoffDelete.Click, tbPayoffDelete.Click

        ' strMessage is passed to Delete and Save, and its text is shown when either of them
        ' returns False.
        Dim strMessage As String = String.Empty
        Dim PayoffToDelete As ScenePayoff

        ' The menu item and the toolbar button share this handler, and it only acts while the
        ' pay-off grid is showing.
        If grdPayoffs.Visible Then

            ' With no selected cell there is no pay-off to pick, so nothing happens.
            If grdPayoffs.SelectedCells.Count = 0 Then

                Exit Sub

            End If

            ' Each pay-off fills three rows, so integer division maps any of its rows to its list
            ' index: rows 6, 7 and 8 all give 2, the third pay-off.
            PayoffToDelete = _Screenplay.ScenePayoffs(grdPayoffs.SelectedCells(0).RowIndex \ 3)

            ' The pay-off is only deleted after the user confirms in a Yes/No dialog.
            Dim frm As New frmMessage

            With frm

                .lblMessage.Text = "Are you sure you want to delete the pay-off: " & PayoffToDelete.ScenePayoff & "?"
                .cmdYes.Visible = True
                .cmdNo.Visible = True

            End With

            ' The result is read before the dialog is disposed, so closing the form does not lose
            ' the answer.
            Dim dlgResult As DialogResult = frm.ShowDialog()
            frm.Dispose()

            ' Only a No result cancels; any other result from the dialog goes on with the delete.
            If dlgResult = DialogResult.No Then

                Exit Sub

            End If

            ' Focus goes back to the main form after the modal dialog closes.
            Me.Focus()

            Try

                ' On a read-only file the database row is left alone, but the steps below still
                ' remove the pay-off from memory and from the grid for this session.
                If Not _Screenplay.FileIsReadOnly Then

                    ' If the database delete fails, the method exits before any in-memory list is
                    ' touched, so memory and file still agree.
                    If Not PayoffToDelete.Delete(strMessage) Then

                        ShowMessage("Unable to delete the pay-off due to: " & strMessage, 1)

                        Exit Sub

                    End If

                End If

                ' GetSetupForPayoff looks the setup up by pay-off ID, so removing the pay-off from
                ' the list first does not stop the setup being found.
                _Screenplay.ScenePayoffs.Remove(PayoffToDelete)
                Dim Setup As SceneSetup = _Screenplay.GetSetupForPayoff(PayoffToDelete.ScenePayoffID)

                ' A setup linked to this pay-off is unlinked by setting its ScenePayoffID to 0,
                ' the same empty value that the SceneCardID > 0 tests rely on.
                If Setup IsNot Nothing Then

                    Setup.ScenePayoffID = 0

                    ' If the setup sits on a scene card, that card's indicators are redrawn to
                    ' show it has lost its pay-off.
                    If Setup.SceneCardID > 0 Then

                        RefreshSceneCardIndicators(_Screenplay.GetSceneForSceneCardID(Setup.SceneCardID))

                    End If

                End If

                If PayoffToDelete.SceneCardID > 0 Then

                    'Remove the pay-off from the Scene.Payoffs property if the
                    'pay-off has an associated scene.

                    _Screenplay.GetSceneForSceneCardID(PayoffToDelete.SceneCardID).Payoffs.Remove(PayoffToDelete)
                    ' The scene's indicators are redrawn after the pay-off leaves its Payoffs
                    ' list, so the card shows the change straight away.
                    RefreshSceneCardIndicators(_Screenplay.GetSceneForSceneCardID(PayoffToDelete.SceneCardID))

                End If

                ' Setting RowCount to 0 raises grid events, so _skipit is held True only during
                ' that reset.
                _skipit = True
                grdPayoffs.RowCount = 0
                _skipit = False

                ' An empty list still shows one placeholder row, and the delete commands are
                ' hidden because nothing is left to delete. The drag handlers below also treat a
                ' one-row grid as empty.
                If _Screenplay.ScenePayoffs.Count = 0 Then

                    grdPayoffs.RowCount = 1
                    mnuSPayoffDelete.Visible = False
                    tbPayoffDelete.Visible = False

                Else

                    ' The grid needs three rows per remaining pay-off; for example, 4 pay-offs
                    ' give 12 rows.
                    grdPayoffs.RowCount = _Screenplay.ScenePayoffs.Count * 3
                    mnuSPayoffDelete.Visible = True
                    tbPayoffDelete.Visible = True

                End If

                ' grdSetups is repainted because a setup may have just lost its pay-off link.
                grdSetups.Refresh()

                ' The save has its own Try, so a save failure is reported as a save error and does
                ' not undo the delete that already happened in memory.
                Try

                    If Not _Screenplay.FileIsReadOnly Then

                        If Not _Screenplay.Save(strMessage) Then

                            ShowMessage("Unable to save screenplay due to: " & strMessage, 1)

                        End If

                    End If

                Catch ex As Exception

                    ' The error form gets the connection string as its file name, so the report
                    ' shows which database failed.
                    With frmError

                        .SerialNumber = My.Settings.SerialNumber
                        .FileName = _Screenplay.Database.ConnectionString
                        .ErrorMessage = "Error saving screenplay."
                        .ex = ex
                        .ShowDialog()

                    End With

                End Try

            Catch ex As Exception

                With frmError

                    .SerialNumber = My.Settings.SerialNumber
                    .FileName = _Screenplay.Database.ConnectionString
                    .ErrorMessage = "Error deleting pay-off."
                    .ex = ex
                    .ShowDialog()

                End With

            End Try

        End If

    End Sub

    Private Sub grdCharacters_VisibleChanged(sender As Object, e As EventArgs) Handles grdCharacters.VisibleChanged
    End Sub

    Private Sub grdLocations_DragDrop(sender As Object, e As DragEventArgs) Handles grdLocations.DragDrop

        Dim strValue As String = String.Empty
        Dim intX As Integer
        Dim intY As Integer

        Try

            ' Only attachment data is accepted; any other drag payload is ignored without effect.
            If e.Data.GetDataPresent("RensaVan.ScreenplayClasses.AttachedObject") Then

                Dim AttachedObject As ScreenplayClasses.AttachedObject = CType(e.Data.GetData("RensaVan.ScreenplayClasses.AttachedObject"), ScreenplayClasses.AttachedObject)
                ' e.X and e.Y are screen coordinates, so they are converted to grid client
                ' coordinates before the hit test.
                Dim pt As Point = grdLocations.PointToClient(New Point(e.X, e.Y))
                Dim h As DataGridView.HitTestInfo = grdLocations.HitTest(pt.X, pt.Y)
                ' A drop on the header or on blank space gives a negative row index, and nothing
                ' is linked.
                If h.RowIndex < 0 Then Exit Sub
                ' The drop row divided by 3 selects the location; for example, row 5 gives index
                ' 1.
                Dim Location As SceneLocation = _Screenplay.SceneLocations(h.RowIndex \ 3)
                Dim LocationObject As New SceneLocationObject

                LocationObject.AttachedObjectID = AttachedObject.AttachedObjectID
                LocationObject.SceneLocationID = Location.SceneLocationID

                ' The first object attached to a location becomes its primary display object,
                ' which the drag handlers use to build the cursor.
                If Location.LocationObjects.Count = 0 Then

                    LocationObject.PrimaryDisplayFlag = 1

                End If

                Try

                    ' On a read-only file no record is inserted, but the link is still added to
                    ' the in-memory lists below.
                    If Not _Screenplay.FileIsReadOnly Then

                        If Not LocationObject.InsertNewRecord(_Screenplay.Database, strValue) Then

                            ShowMessage("Unable to add the attachment to the location due to: " & strValue, 1)

                            Exit Sub

                        End If

                    End If

                    ' The link is added both to the screenplay-wide list and to the location's own
                    ' list. The drag handlers read the location's list to find the primary
                    ' attachment.
                    _Screenplay.SceneLocationObjects.Add(LocationObject)
                    Location.LocationObjects.Add(LocationObject)

                Catch ex As Exception

                    With frmError

                        .SerialNumber = My.Settings.SerialNumber
                        .FileName = _Screenplay.Database.ConnectionString
                        .ErrorMessage = "Error adding object " & AttachedObject.AttachedObjectID & " to location " & Location.SceneLocationID & "."
                        .ex = ex
                        .ShowDialog()

                    End With

                End Try

                ' The current cell is saved from the selection, not from the drop row, so the
                ' user's position is restored after the rows are rebuilt.
                intX = grdLocations.SelectedCells(0).RowIndex
                intY = grdLocations.SelectedCells(0).ColumnIndex
                ' Setting RowCount to zero and then back to three rows per location makes the grid
                ' build its rows again, so the new attachment appears.
                grdLocations.RowCount = 0
                grdLocations.RowCount = _Screenplay.SceneLocations.Count * 3
                grdLocations.Refresh()
                ' The current cell is restored at the same row and column it had before the
                ' rebuild.
                grdLocations.CurrentCell = grdLocations.Rows(intX).Cells(intY)
                LocationObject = Nothing

            End If

        Catch ex As Exception

            With frmError

                .SerialNumber = My.Settings.SerialNumber
                .FileName = _FileName
                .ErrorMessage = "Error dropping onto locations grid."
                .ex = ex
                .ShowDialog()

            End With

        End Try

    End Sub

    Private Sub grdLocations_DragOver(sender As Object, e As DragEventArgs) Handles grdLocations.DragOver

        ' Only attachment payloads get the Link effect and the attachment cursor; for any other
        ' data the effect is left unchanged.
        If e.Data.GetDataPresent("RensaVan.ScreenplayClasses.AttachedObject") Then

            e.Effect = DragDropEffects.Link
            Cursor.Current = Me.AttachedObjectCursor

        End If

    End Sub

    Private Sub grdLocations_GiveFeedback(sender As Object, e As GiveFeedbackEventArgs) Handles grdLocations.GiveFeedback

        ' GiveFeedback is raised on the control that started the drag, here grdLocations through
        ' DoDragDrop in the location MouseMove handlers. With a Link effect the default cursors
        ' are turned off so a custom cursor can show instead.
        e.UseDefaultCursors = Not (e.Effect = DragDropEffects.Link)

    End Sub

    Private Sub grdLocations_MouseDown(sender As Object, e As MouseEventArgs) Handles grdLocations.MouseDown

        ' The mouse-down point is the origin for the 10-pixel drag threshold. Both
        ' grdLocations_MouseMove and pnlLocation_MouseMove read it.
        locationLocation = e.Location

    End Sub

    Private Sub grdLocations_MouseMove(sender As Object, e As MouseEventArgs) Handles grdLocations.MouseMove

        Try

            ' A button value of 0 means no button is held, so plain mouse movement never starts a
            ' drag.
            If e.Button = 0 Then Return
            ' A single row is the empty-list placeholder, so there is no location to drag.
            If grdLocations.RowCount = 1 Then Return

            ' A drag starts only when the left button has moved more than 10 pixels on either axis
            ' from the mouse-down point. For example, from (100, 50), moving to (111, 50) starts a
            ' drag, but moving to (110, 60) does not.
            If (e.Button = MouseButtons.Left) And ((e.X - locationLocation.X > 10) Or (e.X - locationLocation.X < -10) Or
               (e.Y - locationLocation.Y > 10) Or (e.Y - locationLocation.Y < -10)) Then

                Dim resMgr As System.Resources.ResourceManager = New System.Resources.ResourceManager("RensaVan.Images", GetType(My.Resources.Images).Assembly)
                Dim img As System.Drawing.Image
                Dim bm As System.Drawing.Bitmap
                Dim iconHandle As IntPtr
                Dim cur As Cursor
                Dim strFileName As String = String.Empty
                Dim blnHasPrimaryDisplayObject As Boolean = False

                ' The dragged location comes from the selected cell's row divided by 3, not from
                ' the mouse-down point.
                For Each LocationObject As SceneLocationObject In _Screenplay.SceneLocations(grdLocations.SelectedCells(0).RowIndex \ 3).LocationObjects

                    ' Exit For leaves only the inner loop, so the outer loop keeps going, and if
                    ' more than one object is flagged primary, the last match sets the cursor.
                    If LocationObject.PrimaryDisplayFlag = 1 Then

                        For Each AttachedObject As ScreenplayClasses.AttachedObject In _Screenplay.AttachedObjects

                            If AttachedObject.AttachedObjectID = LocationObject.AttachedObjectID Then

                                img = GetThumbnailForAttachedObject(AttachedObject.AttachedObjectID)
                                bm = New Bitmap(img)
                                ' GetHicon creates an icon handle from the copied bitmap, and the
                                ' bitmap is disposed once the cursor has been built from that
                                ' handle.
                                iconHandle = bm.GetHicon()
                                LocationCursor = New Cursor(iconHandle)
                                bm.Dispose()
                                blnHasPrimaryDisplayObject = True
                                Exit For

                            End If

                        Next

                    End If

                Next

                ' A location with no primary attachment uses the generic location image from the
                ' embedded image resources.
                If Not blnHasPrimaryDisplayObject Then

                    img = CType(resMgr.GetObject("GenericLocation"), System.Drawing.Image)
                    bm = New Bitmap(img)
                    iconHandle = bm.GetHicon()
                    LocationCursor = New Cursor(iconHandle)
                    bm.Dispose()

                End If

                ' The SceneLocation object itself is the drag payload, offered only as a Link.
                grdLocations.DoDragDrop(_Screenplay.SceneLocations(grdLocations.SelectedCells(0).RowIndex \ 3),
                                        DragDropEffects.Link)

            End If

        Catch ex As Exception

            With frmError

                .SerialNumber = My.Settings.SerialNumber
                .FileName = _FileName
                .ErrorMessage = "Error dragging in locations grid."
                .ex = ex
                .ShowDialog()

            End With

        End Try

    End Sub

    Private Sub grdLocations_VisibleChanged(sender As Object, e As EventArgs) Handles grdLocations.VisibleChanged
    End Sub

    ''' <summary>
    ''' An attachment dropped on a character's rows is linked to that character, as
    ''' grdLocations_DragDrop does for locations.
    ''' </summary>
    Private Sub grdCharacters_DragDrop(sender As Object, e As DragEventArgs) Handles grdCharacters.DragDrop

        Dim strValue As String = String.Empty

        Try

            If e.Data.GetDataPresent("RensaVan.ScreenplayClasses.AttachedObject") Then

                Dim AttachedObject As ScreenplayClasses.AttachedObject = CType(e.Data.GetData("RensaVan.ScreenplayClasses.AttachedObject"), ScreenplayClasses.AttachedObject)
                Dim pt As Point = grdCharacters.PointToClient(New Point(e.X, e.Y))
                Dim h As DataGridView.HitTestInfo = grdCharacters.HitTest(pt.X, pt.Y)
                ' A drop outside any row is ignored, in the same way as on the locations grid.
                If h.RowIndex < 0 Then Exit Sub
                ' The drop row divided by 3 selects the character.
                Dim Character As Character = _Screenplay.Characters(h.RowIndex \ 3)
                Dim CharacterObject As New CharacterObject

                CharacterObject.AttachedObjectID = AttachedObject.AttachedObjectID
                CharacterObject.CharacterID = Character.CharacterID

                ' The first object attached to a character becomes its primary display object.
                If Character.CharacterObjects.Count = 0 Then CharacterObject.PrimaryDisplayFlag = 1

                Try

                    ' On a read-only file the record is not inserted, but the link is still added
                    ' in memory.
                    If Not _Screenplay.FileIsReadOnly Then

                        If Not CharacterObject.InsertNewRecord(_Screenplay.Database, strValue) Then

                            ShowMessage("Unable to add the attachment to the character due to: " & strValue, 1)

                            Exit Sub

                        End If

                    End If

                    ' Both the screenplay's CharacterObjects list and the character's own list
                    ' receive the link.
                    _Screenplay.CharacterObjects.Add(CharacterObject)
                    Character.CharacterObjects.Add(CharacterObject)

                Catch ex As Exception

                    ' Insert errors are reported through ShowErrorMessage, with the database
                    ' connection string as the file name. The grid is still rebuilt afterwards.
                    ShowErrorMessage(_Screenplay.Database.ConnectionString, "Error adding object " & AttachedObject.AttachedObjectID & " to character " & Character.CharacterID & ".", ex)

                End Try

                ' The rows are rebuilt so the new picture shows; the selected cell is kept.
                Dim intX As Integer = grdCharacters.SelectedCells(0).RowIndex
                Dim intY As Integer = grdCharacters.SelectedCells(0).ColumnIndex
                grdCharacters.RowCount = 0
                grdCharacters.RowCount = _Screenplay.Characters.Count * 3
                grdCharacters.Refresh()
                grdCharacters.CurrentCell = grdCharacters.Rows(intX).Cells(intY)

            End If

        Catch ex As Exception

            ShowErrorMessage(_FileName, "Error dropping onto characters grid.", ex)

        End Try

    End Sub

    Private Sub grdCharacters_DragOver(sender As Object, e As DragEventArgs) Handles grdCharacters.DragOver

        If e.Data.GetDataPresent("RensaVan.ScreenplayClasses.AttachedObject") Then

            e.Effect = DragDropEffects.Link
            Cursor.Current = Me.AttachedObjectCursor

        End If

    End Sub

    Private Sub grdCharacters_GiveFeedback(sender As Object, e As GiveFeedbackEventArgs) Handles grdCharacters.GiveFeedback

        e.UseDefaultCursors = Not (e.Effect = DragDropEffects.Link)

    End Sub

    Private Sub mnuFBackup_Click(sender As Object, e As EventArgs) Handles mnuFBackup.Click, tbFileBackup.Click

        Try

            ' Once a backup folder has been chosen, it is remembered in the settings, and later
            ' backups go there without asking.
            Dim strPath As String = My.Settings.LastBackupPath

            If strPath = String.Empty Then

                Dim dlgFolder As FolderBrowserDialog = New FolderBrowserDialog

                dlgFolder.Description = "Select the Location for Your Backups"
                dlgFolder.SelectedPath = My.Computer.FileSystem.SpecialDirectories.MyDocuments

                ' Cancelling the folder picker ends the method, with no backup made and no folder
                ' stored.
                If dlgFolder.ShowDialog() = DialogResult.Cancel Then

                    Exit Sub

                End If

                strPath = dlgFolder.SelectedPath
                My.Settings.LastBackupPath = strPath
                My.Settings.Save()

            End If

            ' A trailing separator is added so the folder and file name join into a valid path.
            If Not strPath.EndsWith(IO.Path.DirectorySeparatorChar) Then strPath = strPath & IO.Path.DirectorySeparatorChar

            ' Only the file-name part after the last directory separator is kept.
            Dim strBackupFileName As String = _FileName.Substring(_FileName.LastIndexOf(IO.Path.DirectorySeparatorChar) + 1)

            ' The name is the original base name, then "Backup", then a 14-digit year-to-second
            ' stamp, then ".stcsf". For example, MyFilm.stcsf becomes MyFilmBackup followed by the
            ' stamp and .stcsf. A name with no dot makes Substring throw, which is caught by the
            ' outer handler.
            strBackupFileName = strPath & strBackupFileName.Substring(0, strBackupFileName.LastIndexOf(".")) & "Backup" & Format(Now(), "yyyyMMddHHmmss") & ".stcsf"

            ' The connection is closed so that the copy is taken while the program is not holding
            ' the database file open.
            _database.Close()

            Try

                ' File.Copy is called without overwrite, so it throws if the target already
                ' exists; the seconds in the stamp keep repeated backups apart.
                File.Copy(_FileName, strBackupFileName)

            Catch ex As Exception

                Dim frm As New frmMessage

                With frm

                    .lblMessage.Text = "Unable to save backup due to: " & ex.Message
                    .cmdOK.Visible = True
                    .ShowDialog()
                    .Dispose()

                End With

                ' The connection is reopened on the failure path too, so the form keeps a working
                ' database after a failed copy.
                _database.Open()

                Exit Sub

            End Try

            _database.Open()

            Dim frm2 As New frmMessage

            With frm2

                .lblMessage.Text = "Backup saved successfully."
                .cmdOK.Visible = True
                .ShowDialog()
                .Dispose()

            End With

        Catch ex As Exception

            With frmError

                .SerialNumber = My.Settings.SerialNumber
                .FileName = _FileName
                .ErrorMessage = "Error making backup."
                .ex = ex
                .ShowDialog()

            End With

        End Try

    End Sub

    Private Sub splBeats_SplitterMoving(sender As Object, e As SplitterCancelEventArgs) Handles splBeats.SplitterMoving

        If _Screenplay Is Nothing Then Exit Sub
        If _skipit Then Exit Sub
        If _SpecialViewConfigured Then Exit Sub

        Dim intSplitX As Integer = e.SplitX

    End Sub

    Private Sub splBeats_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles splBeats.SplitterMoved

        If _Screenplay Is Nothing Then Exit Sub
        If _skipit Then Exit Sub
        If _SpecialViewConfigured Then Exit Sub
        ' The menu text is the signal that beats are showing; while beats are hidden, splitter
        ' moves are not stored.
        If mnuVHideBeats.Text = "Hide Beats" Then

            ' Dragging the splitter below 204 pixels hides the beat section through the same path
            ' as the menu command.
            If splBeats.SplitterDistance < 204 Then

                mnuVHideBeats_Click(vbNull, New EventArgs)

            Else

                ' The position is stored as a percentage of the width, so it scales when the
                ' window is resized. For example, 300 of 1200 pixels is stored as 25.
                _Screenplay.BeatsSplitterDistance = (splBeats.SplitterDistance / splBeats.Width) * 100
                BeatSectionIsVisible(True)

            End If

        End If

    End Sub

    Private Sub splGeneralNotes_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles splGeneralNotes.SplitterMoved

        If _Screenplay Is Nothing Then Exit Sub
        If _skipit Then Exit Sub
        If _SpecialViewConfigured Then Exit Sub
        If mnuVHideGeneralNotes.Text = "Hide General Notes" Then

            ' Dragging to within 20 pixels of the bottom hides the general notes through the menu
            ' command.
            If splGeneralNotes.SplitterDistance > (splGeneralNotes.Height - 20) Then

                mnuVHideGeneralNotes_Click(vbNull, New EventArgs)

            Else

                ' The position is stored as a percentage of the height; for example, 450 of 600
                ' pixels is stored as 75.
                _Screenplay.GeneralNotesSplitterDistance = (splGeneralNotes.SplitterDistance / splGeneralNotes.Height) * 100

            End If

        End If

    End Sub

    Private Sub splLogline_SplitterMoving(sender As Object, e As SplitterCancelEventArgs) Handles splLogline.SplitterMoving

        If _Screenplay Is Nothing Then Exit Sub
        If _skipit Then Exit Sub
        If _SpecialViewConfigured Then Exit Sub

        ' Unfixing both panels lets splGeneralNotes share out the size change while the logline
        ' splitter moves.
        splGeneralNotes.FixedPanel = FixedPanel.None

    End Sub

    Private Sub tbSend_Click(sender As Object, e As EventArgs)

    End Sub

#Region "Reports"
    ''' <summary>
    ''' Each report handler builds its report, binds the screenplay, adds the demo watermark in demo
    ''' mode, runs it, and opens it in a non-modal preview.
    ''' </summary>
    Private Sub mnuRBeatSheet_Click(sender As Object, e As EventArgs) Handles mnuRBeatSheet.Click

        ' The report is created outside the Try so that its Name can be used in the error message.
        Dim rpt As New rptBeatSheet

        Try

            rpt.Screenplay = _Screenplay
            ' The beat sheet report is the only one here that also receives the board sections.
            rpt.BoardSections = _BoardSections

            ' In demo mode every report here gets the watermark image from the embedded resources.
            If gbDemo Then

                Dim resMgr As System.Resources.ResourceManager =
                    New System.Resources.ResourceManager("RensaVan.Images", GetType(My.Resources.Images).Assembly)

                rpt.Watermark = CType(resMgr.GetObject("DemoWatermarkBillboard"), System.Drawing.Image)

            End If

            ' Run generates the pages before the report is handed to the preview form.
            rpt.Run()

            Dim pre As New frmReportPreview

            pre.Report = rpt
            ' Show is used instead of ShowDialog, so the preview stays open while the main form is
            ' still usable.
            pre.Show()

        Catch ex As Exception

            With frmError

                .SerialNumber = My.Settings.SerialNumber
                .FileName = _Screenplay.Database.ConnectionString
                .ErrorMessage = "Error generating report " & rpt.Name & "."
                .ex = ex
                .ShowDialog()

            End With

        End Try

    End Sub

    Private Sub mnuRLoglines_Click(sender As Object, e As EventArgs) Handles mnuRLoglines.Click

        ' The loglines report follows the same steps as the beat sheet report, without board
        ' sections.
        Dim rpt As New rptLoglines

        Try

            rpt.Screenplay = _Screenplay

            If gbDemo Then

                Dim resMgr As System.Resources.ResourceManager =
                    New System.Resources.ResourceManager("RensaVan.Images", GetType(My.Resources.Images).Assembly)

                rpt.Watermark = CType(resMgr.GetObject("DemoWatermarkBillboard"), System.Drawing.Image)

            End If

            rpt.Run()

            Dim pre As New frmReportPreview

            pre.Report = rpt
            pre.Show()

        Catch ex As Exception

            With frmError

                .SerialNumber = My.Settings.SerialNumber
                .FileName = _Screenplay.Database.ConnectionString
                .ErrorMessage = "Error generating report " & rpt.Name & "."
                .ex = ex
                .ShowDialog()

            End With

        End Try

    End Sub

    Private Sub mnuRCList_Click(sender As Object, e As EventArgs) Handles mnuRCList.Click

        ' The character list report is built and previewed with the same steps.
        Dim rpt As New rptCharacterList

        Try

            rpt.Screenplay = _Screenplay

            If gbDemo Then

                Dim resMgr As System.Resources.ResourceManager =
                    New System.Resources.ResourceManager("RensaVan.Images", GetType(My.Resources.Images).Assembly)

                rpt.Watermark = CType(resMgr.GetObject("DemoWatermarkBillboard"), System.Drawing.Image)

            End If

            rpt.Run()

            Dim pre As New frmReportPreview

            pre.Report = rpt
            pre.Show()

        Catch ex As Exception

            With frmError

                .SerialNumber = My.Settings.SerialNumber
                .FileName = _Screenplay.Database.ConnectionString
                .ErrorMessage = "Error generating report " & rpt.Name & "."
                .ex = ex
                .ShowDialog()

            End With

        End Try

    End Sub

    Private Sub mnuRCBiography_Click(sender As Object, e As EventArgs) Handles mnuRCBiography.Click

        ' The character biography report is built and previewed with the same steps.
        Dim rpt As New rptCharacterBiographies

        Try

            rpt.Screenplay = _Screenplay

            If gbDemo Then

                Dim resMgr As System.Resources.ResourceManager =
                    New System.Resources.ResourceManager("RensaVan.Images", GetType(My.Resources.Images).Assembly)

                rpt.Watermark = CType(resMgr.GetObject("DemoWatermarkBillboard"), System.Drawing.Image)

            End If

            rpt.Run()

            Dim pre As New frmReportPreview

            pre.Report = rpt
            pre.Show()

        Catch ex As Exception

            With frmError

                .SerialNumber = My.Settings.SerialNumber
                .FileName = _Screenplay.Database.ConnectionString
                .ErrorMessage = "Error generating report " & rpt.Name & "."
                .ex = ex
                .ShowDialog()

            End With

        End Try

    End Sub

    Private Sub mnuRLList_Click(sender As Object, e As EventArgs) Handles mnuRLList.Click

        ' The location list report is built and previewed with the same steps.
        Dim rpt As New rptLocationList

        Try

            rpt.Screenplay = _Screenplay

            If gbDemo Then

                Dim resMgr As System.Resources.ResourceManager =
                    New System.Resources.ResourceManager("RensaVan.Images", GetType(My.Resources.Images).Assembly)

                rpt.Watermark = CType(resMgr.GetObject("DemoWatermarkBillboard"), System.Drawing.Image)

            End If

            rpt.Run()

            Dim pre As New frmReportPreview

            pre.Report = rpt
            pre.Show()

        Catch ex As Exception

            With frmError

                .SerialNumber = My.Settings.SerialNumber
                .FileName = _Screenplay.Database.ConnectionString
                .ErrorMessage = "Error generating report " & rpt.Name & "."
                .ex = ex
                .ShowDialog()

            End With

        End Try

    End Sub

    Private Sub mnuRLDetails_Click(sender As Object, e As EventArgs) Handles mnuRLDetails.Click

        ' The location details report is built and previewed with the same steps.
        Dim rpt As New rptLocationDetails

        Try

            rpt.Screenplay = _Screenplay

            If gbDemo Then

                Dim resMgr As System.Resources.ResourceManager =
                    New System.Resources.ResourceManager("RensaVan.Images", GetType(My.Resources.Images).Assembly)

                rpt.Watermark = CType(resMgr.GetObject("DemoWatermarkBillboard"), System.Drawing.Image)

            End If

            rpt.Run()

            Dim pre As New frmReportPreview

            pre.Report = rpt
            pre.Show()

        Catch ex As Exception

            With frmError

                .SerialNumber = My.Settings.SerialNumber
                .FileName = _Screenplay.Database.ConnectionString
                .ErrorMessage = "Error generating report " & rpt.Name & "."
                .ex = ex
                .ShowDialog()

            End With

        End Try

    End Sub

    Private Sub mnuRSetups_Click(sender As Object, e As EventArgs) Handles mnuRSetups.Click

        ' The setup list report is built and previewed with the same steps.
        Dim rpt As New rptSetupList

        Try

            rpt.Screenplay = _Screenplay

            If gbDemo Then

                Dim resMgr As System.Resources.ResourceManager =
                    New System.Resources.ResourceManager("RensaVan.Images", GetType(My.Resources.Images).Assembly)

                rpt.Watermark = CType(resMgr.GetObject("DemoWatermarkBillboard"), System.Drawing.Image)

            End If

            rpt.Run()

            Dim pre As New frmReportPreview

            pre.Report = rpt
            pre.Show()

        Catch ex As Exception

            With frmError

                .SerialNumber = My.Settings.SerialNumber
                .FileName = _Screenplay.Database.ConnectionString
                .ErrorMessage = "Error generating report " & rpt.Name & "."
                .ex = ex
                .ShowDialog()

            End With

        End Try

    End Sub

    Private Sub mnuRPayoffs_Click(sender As Object, e As EventArgs) Handles mnuRPayoffs.Click

        ' The pay-off list report is built and previewed with the same steps.
        Dim rpt As New rptPayoffList

        Try

            rpt.Screenplay = _Screenplay

            If gbDemo Then

                Dim resMgr As System.Resources.ResourceManager =
                    New System.Resources.ResourceManager("RensaVan.Images", GetType(My.Resources.Images).Assembly)

                rpt.Watermark = CType(resMgr.GetObject("DemoWatermarkBillboard"), System.Drawing.Image)

            End If

            rpt.Run()

            Dim pre As New frmReportPreview

            pre.Report = rpt
            pre.Show()

        Catch ex As Exception

            With frmError

                .SerialNumber = My.Settings.SerialNumber
                .FileName = _Screenplay.Database.ConnectionString
                .ErrorMessage = "Error generating report " & rpt.Name & "."
                .ex = ex
                .ShowDialog()

            End With

        End Try

    End Sub

    Private Sub mnuRGSortedByColor_Click(sender As Object, e As EventArgs) Handles mnuRGSortedByColor.Click

        ' The report is skipped only when both lists are empty; either attachments or sticky notes
        ' alone are enough to build it.
        If (_Screenplay.AttachedObjects.Count = 0) And (_Screenplay.StickyNotes.Count = 0) Then

            ShowMessage("There are no attachments to include in this report.", 1)

            Exit Sub

        End If

        ' A list of Object is used because attachments and sticky notes are different types, so
        ' SortGeneralNotesByColor must accept both.
        Dim attachments As New List(Of Object)

        For Each AttachedObject As ScreenplayClasses.AttachedObject In _Screenplay.AttachedObjects

            attachments.Add(AttachedObject)

        Next

        For Each StickyNote As ScreenplayClasses.StickyNote In _Screenplay.StickyNotes

            attachments.Add(StickyNote)

        Next

        ' The combined list is sorted before it is given to the report, which receives it through
        ' its Attachments property.
        attachments.Sort(AddressOf SortGeneralNotesByColor)

        Dim rpt As New rptAttachments

        Try

            rpt.Screenplay = _Screenplay
            rpt.Attachments = attachments

            If gbDemo Then

                Dim resMgr As System.Resources.ResourceManager =
                    New System.Resources.ResourceManager("RensaVan.Images", GetType(My.Resources.Images).Assembly)

                rpt.Watermark = CType(resMgr.GetObject("DemoWatermarkBillboard"), System.Drawing.Image)

            End If

            rpt.Run()

            Dim pre As New frmReportPreview

            pre.Report = rpt
            pre.Show()

        Catch ex As Exception

            With frmError

                .SerialNumber = My.Settings.SerialNumber
                .FileName = _Screenplay.Database.ConnectionString
                .ErrorMessage = "Error generating report " & rpt.Name & "."
                .ex = ex
                .ShowDialog()

            End With

        End Try

    End Sub
#End Region

    Private Sub pnlCharacter_MouseMove(sender As Object, e As MouseEventArgs) Handles pnlCharacter.MouseMove

        Try

            If e.Button = 0 Then Return
            ' A single row is the empty placeholder, so no character drag starts.
            If grdCharacters.RowCount = 1 Then Return

            ' The threshold is the same 10 pixels as for locations, measured from
            ' characterLocation.
            If (e.Button = MouseButtons.Left) And ((e.X - characterLocation.X > 10) Or (e.X - characterLocation.X < -10) Or
                (e.Y - characterLocation.Y > 10) Or (e.Y - characterLocation.Y < -10)) Then

                Dim resMgr As System.Resources.ResourceManager = New System.Resources.ResourceManager("RensaVan.Images", GetType(My.Resources.Images).Assembly)
                Dim img As System.Drawing.Image
                Dim bm As System.Drawing.Bitmap
                Dim iconHandle As IntPtr
                Dim strFileName As String = String.Empty
                Dim blnHasPrimaryDisplayObject As Boolean = False

                ' The cursor and the payload come from _CharacterInEdit, not from the grid's
                ' selected row.
                For Each CharacterObject As CharacterObject In _CharacterInEdit.CharacterObjects

                    If CharacterObject.PrimaryDisplayFlag = 1 Then

                        For Each AttachedObject As ScreenplayClasses.AttachedObject In _Screenplay.AttachedObjects

                            If AttachedObject.AttachedObjectID = CharacterObject.AttachedObjectID Then

                                img = GetThumbnailForAttachedObject(AttachedObject.AttachedObjectID)
                                bm = New Bitmap(img)
                                iconHandle = bm.GetHicon()
                                CharacterCursor = New Cursor(iconHandle)
                                bm.Dispose()
                                blnHasPrimaryDisplayObject = True
                                Exit For

                            End If

                        Next

                    End If

                Next

                ' A character with no primary attachment uses the generic character image.
                If Not blnHasPrimaryDisplayObject Then

                    img = CType(resMgr.GetObject("GenericCharacter"), System.Drawing.Image)
                    bm = New Bitmap(img)
                    iconHandle = bm.GetHicon()
                    CharacterCursor = New Cursor(iconHandle)
                    bm.Dispose()

                End If

                ' DoDragDrop is called on grdCharacters even though the mouse is over
                ' pnlCharacter, so grdCharacters_GiveFeedback handles the cursor feedback.
                grdCharacters.DoDragDrop(_CharacterInEdit, DragDropEffects.Link)

            End If

        Catch ex As Exception

            With frmError

                .SerialNumber = My.Settings.SerialNumber
                .FileName = _FileName
                .ErrorMessage = "Error dragging in characters grid."
                .ex = ex
                .ShowDialog()

            End With

        End Try

    End Sub

    Private Sub pnlCharacter_VisibleChanged(sender As Object, e As EventArgs) Handles pnlCharacter.VisibleChanged

    End Sub

    ''' <summary>
    ''' Drags the location in edit (onto a scene card), as pnlCharacter_MouseMove drags the character.
    ''' </summary>
    Private Sub pnlLocation_MouseMove(sender As Object, e As MouseEventArgs) Handles pnlLocation.MouseMove

        Try

            If e.Button = 0 Then Return
            ' The check on grdLocations keeps a drag from starting while the locations list is
            ' empty.
            If grdLocations.RowCount = 1 Then Return

            ' locationLocation is shared with grdLocations_MouseDown and used as the drag origin
            ' here too.
            If e.Button = MouseButtons.Left And ((e.X - locationLocation.X > 10) Or (e.X - locationLocation.X < -10) Or
                (e.Y - locationLocation.Y > 10) Or (e.Y - locationLocation.Y < -10)) Then

                Dim img As System.Drawing.Image = Nothing

                ' The cursor is the thumbnail of the location's primary attachment, or else the
                ' generic location image.
                For Each LocationObject As SceneLocationObject In _LocationInEdit.LocationObjects
                    ' The attachment must still exist before its thumbnail is fetched, and each
                    ' primary match replaces img, so the last one wins.
                    If LocationObject.PrimaryDisplayFlag = 1 AndAlso _Screenplay.GetAttachedObjectForAttachedObjectID(LocationObject.AttachedObjectID) IsNot Nothing Then
                        img = GetThumbnailForAttachedObject(LocationObject.AttachedObjectID)
                    End If
                Next

                ' With no usable primary attachment, the generic location image from the resources
                ' is used.
                If img Is Nothing Then
                    Dim resMgr As New System.Resources.ResourceManager("RensaVan.Images", GetType(My.Resources.Images).Assembly)
                    img = CType(resMgr.GetObject("GenericLocation"), System.Drawing.Image)
                End If

                Dim bm As New Bitmap(img)
                ' The cursor is built from an icon handle made from a bitmap copy, and the copy is
                ' disposed afterwards.
                LocationCursor = New Cursor(bm.GetHicon())
                bm.Dispose()

                ' The drag is started from grdLocations, so grdLocations_GiveFeedback handles the
                ' feedback and _LocationInEdit is offered as a Link.
                grdLocations.DoDragDrop(_LocationInEdit, DragDropEffects.Link)

            End If

        Catch ex As Exception

            ShowErrorMessage(_FileName, "Error dragging in locations grid.", ex)

        End Try

    End Sub

    Private Sub pnlLocation_VisibleChanged(sender As Object, e As EventArgs) Handles pnlLocation.VisibleChanged

    End Sub

End Class
