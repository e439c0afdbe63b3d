' Clears the main window back to an empty state, seeds a newly created screenplay database with
' default records, and handles the open and close commands from the menus and toolbar. The close
' handler saves the window state to the current _Screenplay record and then either closes this
' window or leaves it open. SetupWindowForEmpty reads _Screenplay's board and scene view settings
' to pick how the board is torn down, so it must run while _Screenplay is still set; it clears
' _Screenplay itself near the end. PopulateDefaultsInFile opens its own SQLite connection to the
' path it is given rather than using _database. Both open handlers pass a file path to
' OpenScreenplay.
Option Explicit On

Imports ar = ActiveReports
Imports ardp = ActiveReports.Document.Section
Imports ard = ActiveReports.Document
Imports vbRichTextBox
Imports System.ComponentModel

Imports Microsoft.Win32
Imports System.Data.SQLite

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ' Screenplay.BigSceneView: 0 the board, 1 a big scene card open.
    Public Enum SceneViewType As Short
        Normal = 0
        Big = 1
    End Enum

    ' Screenplay.BoardView: 1 the cork board of scene frames, 2 the board list view.
    Public Enum BoardViewType As Short
        SceneFrame = 1
        SceneList = 2
    End Enum

#Region " > SetupWindowForEmpty: This routine resets most of the window controls to a blank state."

    ''' <summary>
    ''' Tears down in a fixed order: grids and edit state, the scene card strip and litter box, the
    ''' board (chosen by the view settings of _Screenplay), the scene card controls, the general
    ''' notes children, then menus and toolbars, and only then _Screenplay and the undo/redo stacks.
    ''' An exception at any step skips every later step and shows the error dialog, leaving those
    ''' later controls as they were.
    ''' </summary>
    Private Sub SetupWindowForEmpty()
        'This routine will be used by either Close All or Close and will reset most
        'of the controls on the window to and empty state.

        Try

            'Set the close screenplay label back to false.
            lblCloseScreenplay.Visible = False
            'Start with a null text.
            Me.Text = "Save the Cat!®"

            'Reset all of the grids to have zero rows.
            grdBeats.RowCount = 0
            grdCharacterAttachments.RowCount = 0
            grdCharacters.RowCount = 0
            grdLocationAttachments.RowCount = 0
            grdLocations.RowCount = 0
            grdPayoffs.RowCount = 0
            grdSetups.RowCount = 0
            grdSixThings.RowCount = 0

            'Set the character in edit to nothing.
            _CharacterInEdit = Nothing
            ' The row index is reset together with the edited object, so no stale row refers to a
            ' grid that now has zero rows.
            _CharacterRowInEdit = 0
            'Set the location in edit to nothing.
            _LocationInEdit = Nothing
            _LocationRowInEdit = 0


            'Clear out the board.
            Dim pnl As Panel
            ' Looking up a control by key returns Nothing when no child has that name, so the
            ' strip is removed only when it exists.
            pnl = pnlBoardContainer.Controls("SceneCardStrip")
            If Not (pnl Is Nothing) Then
                'Remove the control from the container.
                pnlBoardContainer.Controls.Remove(pnl)
                'Clear out the controls.
                pnl.Controls.Clear()
                'Dispose the control.
                pnl.Dispose()
                'Set to nothing.
                pnl = Nothing
            End If
            'Dispose of all the scene cards.
            For Each kvp As KeyValuePair(Of Integer, SceneCard) In _SceneCardControls
                'If on the litter box then remove from litter box.
                If kvp.Value.SceneCard.OnBoard = 2 Then
                    ' Cards whose OnBoard value is 2 are parented on the litter box, so they are
                    ' taken out of that panel here before the scene card controls are disposed
                    ' further down.
                    pnlLitterBox.Controls.Remove(kvp.Value)
                End If
            Next
            'Clear out the litter box as they have been disposed of.
            pnlLitterBox.Controls.Clear()

            'Clear out the cards off the board.
            'Dispose of all the scene cards.
            If Not _Screenplay Is Nothing AndAlso _Screenplay.BigSceneView = SceneViewType.Big Then
                ' Big card view: every BigSceneCard is taken out of pnlBoardContainer while
                ' pnlBoard's layout is held and resumed afterwards. The removed cards are not
                ' disposed here.
                pnlBoard.SuspendLayout()
                Dim RecordRemoved As Boolean
                RecordRemoved = True
                Dim iControl As Object
                ' A For Each over a control collection cannot go on after an item is removed, so
                ' each pass removes one BigSceneCard, exits the For, and the Do loop starts over
                ' until a pass removes nothing.
                Do While RecordRemoved = True
                    RecordRemoved = False
                    For Each iControl In pnlBoardContainer.Controls
                        If TypeOf (iControl) Is BigSceneCard Then
                            pnlBoardContainer.Controls.Remove(iControl)
                            RecordRemoved = True
                            Exit For
                        End If
                    Next
                Loop
                pnlBoard.ResumeLayout()
            ElseIf Not _Screenplay Is Nothing Then
                ' The board view picks the teardown routine; a BoardView value other than 1 or 2
                ' runs neither routine.
                Select Case _Screenplay.BoardView
                    Case BoardViewType.SceneFrame
                        'Do the board shutdown.
                        ShutDownTheBoard()
                    Case BoardViewType.SceneList
                        ShutDownTheBoardListView()
                End Select
            End If

            Dim RecordRemove As Boolean
            RecordRemove = True
            ' A Dictionary cannot be modified while it is enumerated, so each pass removes and
            ' disposes one entry, then exits and restarts. The loop ends on the first pass that
            ' finds the dictionary empty; on an empty dictionary the body never runs.
            Do While RecordRemove = True
                RecordRemove = False
                For Each kvp As KeyValuePair(Of Integer, SceneCard) In _SceneCardControls
                    'Remove the control that contains the scene card from the board.
                    _SceneCardControls.Remove(kvp.Key)
                    kvp.Value.Dispose()
                    ' This only clears the loop variable; the dictionary entry is already gone.
                    kvp = Nothing
                    RecordRemove = True
                    Exit For
                Next
            Loop

            'Clear out the attached objects from the general notes control.
            Dim oControl As Object
            Dim RemoveRecord As Boolean
            RemoveRecord = True
            ' Passes repeat until one finds no AttachedObject. Each match is disposed before it is
            ' taken out of the panel.
            Do While RemoveRecord = True
                RemoveRecord = False
                For Each oControl In pnlGeneralNotes.Controls
                    ' The GetType Is comparison matches the exact type only, so a control derived
                    ' from AttachedObject is not removed here.
                    If oControl.GetType Is GetType(AttachedObject) Then
                        DirectCast(oControl, AttachedObject).Dispose()
                        pnlGeneralNotes.Controls.Remove(oControl)
                        oControl = Nothing
                        RemoveRecord = True
                    End If
                Next
            Loop
            'Clear out the sticky notes from the general notes.
            RemoveRecord = True
            ' Same repeat-until-clean pattern, with the exact-type match, for StickyNote controls.
            Do While RemoveRecord = True
                RemoveRecord = False
                For Each oControl In pnlGeneralNotes.Controls
                    If oControl.GetType Is GetType(StickyNote) Then
                        DirectCast(oControl, StickyNote).Dispose()
                        pnlGeneralNotes.Controls.Remove(oControl)
                        oControl = Nothing
                        RemoveRecord = True
                    End If
                Next
            Loop
            'Clear out the Greenlight controls from the general notes.
            For Each oControl In pnlGeneralNotes.Controls
                If oControl.GetType Is GetType(ctrGreenlightChecklist) Then
                    DirectCast(oControl, ctrGreenlightChecklist).Dispose()
                    pnlGeneralNotes.Controls.Remove(oControl)
                    oControl = Nothing
                    RemoveRecord = True
                End If
            Next

            'Hide the loglineinput splitter.
            splLogline.Visible = False


            'Set the visibility of follow menus to false.
            'View
            menuView.Visible = False
            'Screenplay
            menuScreenplay.Visible = False
            mnuEProjectPreferences.Visible = False
            'File
            mnuFBackup.Visible = False
            mnuFNewVersion.Visible = False
            mnuFExport.Visible = False
            mnuFTransfer.Visible = False
            mnuFSendToiPhone.Visible = False
            tbFileBackup.Visible = False
            'Reports
            menuReports.Visible = False

            'Set the toolbars to invisible - there are too many.
            tbMainDivider.Visible = False
            ' The Close menu item is hidden together with the toolbar items, because its handler
            ' reads _Screenplay.
            mnuFClose.Visible = False
            tbSceneCardAdd.Visible = False
            tbCharacterAdd.Visible = False
            tbCharacterDelete.Visible = False
            tbLocationAdd.Visible = False
            tbLocationDelete.Visible = False
            tbSetupAdd.Visible = False
            tbSetupDelete.Visible = False
            tbPayoffAdd.Visible = False
            tbPayoffDelete.Visible = False
            tbLogline.Visible = False
            tbLoglineDivider.Visible = False

            tbToggleBeats.Visible = False
            tbToggleLitterBox.Visible = False
            tbToggleLogline.Visible = False
            tbToggleNotes.Visible = False
            tbToggleDivider.Visible = False
            tbFullViewBeats.Visible = False
            tbFullViewBoard.Visible = False
            tbFullViewLogline.Visible = False
            tbFullViewNotes.Visible = False
            tbFullViewRestore.Visible = False
            tbFullViewDivider.Visible = False

            'Clear out the screenplay object.
            _Screenplay = Nothing

            'Clear out the undo/redo stacks.
            _UndoRedoObjects.Clear()
            _UndoStack.Clear()
            _RedoStack.Clear()

        Catch ex As Exception
            ' frmError is used through its default form instance, so its fields are set before
            ' ShowDialog shows them.
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _FileName
                .ErrorMessage = "Error clearing window."
                .ex = ex
                .ShowDialog()
            End With
        End Try

    End Sub

#End Region

#Region " > PopulateDefaultsInFile: Puts in some defaults for a new screenplay."

    ''' <summary>
    ''' Writes a screenplay record and its child records into the database file at FileName. It
    ''' returns True on success. It returns False when the screenplay, a beat or a checklist insert
    ''' fails, or when an exception reaches the outer Catch. A failed logline, color code or script
    ''' element insert is only reported, and the work goes on.
    ''' </summary>
    Private Function PopulateDefaultsInFile(FileName As String) As Boolean
        'This routine puts in some defaults for a new screenplay.

        'Initializations
        PopulateDefaultsInFile = Nothing

        Dim ErrMessage As String = String.Empty

        'Get a progress form.
        Dim frm As frmProgress
        frm = New frmProgress
        With frm
            .Text = "Setting Defaults in New Story File"
            .Refresh()

            .lblMessage.Text = "Initial Settings..."
            .lblMessage.Refresh()
            ' PerformStep adds Step to Value and stops at Maximum. With a Step of 2 and the 15
            ' beats below, Value goes 2, 4, … 14 and then is held at 15 from the eighth beat on.
            .pbProgress.Step = 2
            .Show()

            ' All of this work runs on the UI thread, so DoEvents lets the progress form paint
            ' between steps.
            Application.DoEvents()
        End With


        Dim cnn As SQLiteConnection = Nothing
        Try

            ' A connection of its own, opened on the path passed in, independent of the window's
            ' _database.
            cnn = New SQLiteConnection("data source=" & FileName)
            cnn.Open()

            'Create a new screenplay and populate it with the beat details.
            Dim scrn As ScreenplayClasses.Screenplay
            scrn = New ScreenplayClasses.Screenplay()
            scrn.OwnerFirstName = _UserInformation.FirstName
            scrn.OwnerLastName = _UserInformation.LastName
            scrn.OwnerSerialNumber = _UserInformation.SerialNumber
            scrn.PageCount = 110
            scrn.CreateDate = Date.Now
            scrn.ScreenplayGUID = System.Guid.NewGuid.ToString()
            ' Splitter distances are percentages of each splitter's length, as the layout and the
            ' SplitterMoved handlers read and store them.
            scrn.LogLineSplitterDistance = 15
            scrn.GeneralNotesSplitterDistance = 80
            scrn.BeatsSplitterDistance = 40
            scrn.BoardSplitterDistance = 60
            scrn.ParentWindowWidth = 1024
            scrn.ParentWindowHeight = 768
            ' The close handler reads the first digit of WindowState as 2 for maximized and 1
            ' otherwise, so a new file opens maximized.
            scrn.WindowState = 2
            'Save the new screenplay to disk.
            If scrn.InsertNewRecord(cnn, ErrMessage) = False Then
                ShowMessage("Unable to create new screenplay due to: " & ErrMessage, Images.Exclamation)
                Return False
            End If

            'Add an empty logline to the new screenplay file.
            Dim lgl As ScreenplayClasses.Logline
            lgl = New ScreenplayClasses.Logline
            lgl.ScreenplayID = scrn.ScreenplayID
            lgl.Logline = String.Empty
            lgl.CurrentLoglineFlag = 1
            'Save the screenplay logline.
            If lgl.InsertNewRecord(cnn, ErrMessage) = False Then
                ShowMessage("Unable to save new logline due to: " & ErrMessage, Images.Exclamation)
            End If


            'Add the color codes.
            frm.lblMessage.Text = "Adding Color Codes..."
            frm.pbProgress.Minimum = 0
            ' The bar's range is the number of color codes. With the Step of 2, 10 codes fill the
            ' bar after the fifth code.
            frm.pbProgress.Maximum = _UserInformation.ColorCodes.Count
            frm.pbProgress.Value = 0
            frm.Refresh()
            Application.DoEvents()

            Dim myColor As UserClasses.ColorCode
            Dim i As Int16 = 0
            For Each myColor In _UserInformation.ColorCodes
                'Insert this new one.
                Dim clr As ScreenplayClasses.ColorCode
                ' Each code keeps the user's own ColorCodeID, so the screenplay's codes carry the
                ' same IDs as the user's list.
                clr = New ScreenplayClasses.ColorCode With {
                   .ColorCodeID = myColor.ColorCodeID,
                   .Description = myColor.Description,
                   .ScreenplayID = scrn.ScreenplayID,
                   .RedValue = myColor.RedValue,
                   .GreenValue = myColor.GreenValue,
                   .BlueValue = myColor.BlueValue,
                   .AlphaValue = myColor.AlphaValue
                }
                ' A failure names the code's ID and moves on to the next code.
                If clr.InsertNewRecord(cnn, ErrMessage) = False Then
                    ShowMessage("Unable to add color code " & myColor.ColorCodeID & " due to: " & ErrMessage, Images.Exclamation)
                End If
                'Increment i
                i = i + 1
                frm.pbProgress.PerformStep()
                frm.Refresh()
                Application.DoEvents()
            Next


            'Create the beats for the beat sheet.
            frm.lblMessage.Text = "Adding Beat Records..."
            frm.pbProgress.Maximum = 15
            frm.pbProgress.Value = 0
            frm.Refresh()
            Application.DoEvents()

            Dim j As Short

            ' Beat numbers run from 1 to 15. The first failed insert returns False. Beats already
            ' written stay in the file, because no transaction wraps these inserts.
            For j = 1 To 15
                'Create a new beat object.
                Dim bt As ScreenplayClasses.Beat
                bt = New ScreenplayClasses.Beat
                'Set default values for the screenplay.
                bt.ScreenplayID = scrn.ScreenplayID
                bt.BeatNumber = j
                'Save that beat.
                If bt.InsertNewRecord(cnn, ErrMessage) = False Then
                    ShowMessage("Unable to set up the beats due to: " & ErrMessage, Images.Exclamation)
                    Return False
                End If

                frm.pbProgress.PerformStep()
                Application.DoEvents()
            Next


            'Create the questions for the Greenlight Checklist.
            frm.lblMessage.Text = "Adding Greenlight Checklist Records..."
            frm.pbProgress.Maximum = 55
            frm.pbProgress.Value = 0
            frm.Refresh()
            Application.DoEvents()

            Dim k As Short

            ' Question numbers run from 1 to 55, and each answer starts as "N". This loop does not
            ' call DoEvents between steps.
            For k = 1 To 55
                'Create a new checklist question object.
                Dim glc As ScreenplayClasses.GreenlightChecklistQuestion
                glc = New ScreenplayClasses.GreenlightChecklistQuestion
                'Set default values for the screenplay.
                glc.ScreenplayID = scrn.ScreenplayID
                glc.QuestionNumber = k
                glc.Answer = "N"
                'Save that question.
                If glc.InsertNewRecord(cnn, ErrMessage) = False Then
                    ShowMessage("Unable to set up the Greenlight Checklist due to: " & ErrMessage, Images.Exclamation)
                    Return False
                End If

                frm.pbProgress.PerformStep()
            Next

            frm.lblMessage.Text = "Adding Script Element Types..."
            ' The range is 55, but only 14 element types follow. The bar is not stepped per
            ' element; it is set straight to 55 when they are done.
            frm.pbProgress.Maximum = 55
            frm.pbProgress.Value = 0
            frm.Refresh()
            Application.DoEvents()

            'Crate script elements going into the new screenplay database.
            Dim element As ScreenplayClasses.ScriptElement
            ' Each element type is inserted inside a Try of its own, so one failure does not stop
            ' the rest. Only exceptions are reported: the Boolean that InsertNewRecord returns is
            ' not checked. No ScreenplayID is set on these records.
            element = New ScreenplayClasses.ScriptElement
            element.ElementType = "Scene Heading"
            element.LeftIndent = 1.5
            element.RightIndent = 7.5
            element.Alignment = "Left"
            Try
                element.InsertNewRecord(cnn, ErrMessage)
            Catch ex As Exception
                With frmError
                    .SerialNumber = String.Empty
                    ' The error dialog for an element insert gets _database.ConnectionString as
                    ' its file name, not the path this routine opened.
                    .FileName = _database.ConnectionString
                    .ErrorMessage = "Unable to insert script element."
                    .ex = ex
                    .ShowDialog()
                End With
            End Try
            element = Nothing
            element = New ScreenplayClasses.ScriptElement
            element.ElementType = "Action"
            element.LeftIndent = 1.5
            element.RightIndent = 7.5
            element.Alignment = "Left"
            Try
                element.InsertNewRecord(cnn, ErrMessage)
            Catch ex As Exception
                With frmError
                    .SerialNumber = String.Empty
                    .FileName = _database.ConnectionString
                    .ErrorMessage = "Unable to insert script element."
                    .ex = ex
                    .ShowDialog()
                End With
            End Try
            element = Nothing
            element = New ScreenplayClasses.ScriptElement
            element.ElementType = "Character"
            element.LeftIndent = 3.5
            element.RightIndent = 7.25
            element.Alignment = "Left"
            Try
                element.InsertNewRecord(cnn, ErrMessage)
            Catch ex As Exception
                With frmError
                    .SerialNumber = String.Empty
                    .FileName = _database.ConnectionString
                    .ErrorMessage = "Unable to insert script element."
                    .ex = ex
                    .ShowDialog()
                End With
            End Try
            element = Nothing
            element = New RensaVan.ScreenplayClasses.ScriptElement
            element.ElementType = "Dialogue"
            element.LeftIndent = 2.5
            element.RightIndent = 6
            element.Alignment = "Left"
            Try
                element.InsertNewRecord(cnn, ErrMessage)
            Catch ex As Exception
                With frmError
                    .SerialNumber = String.Empty
                    .FileName = _database.ConnectionString
                    .ErrorMessage = "Unable to insert script element."
                    .ex = ex
                    .ShowDialog()
                End With
            End Try
            element = Nothing
            element = New ScreenplayClasses.ScriptElement
            element.ElementType = "Transition"
            element.LeftIndent = 5.5
            element.RightIndent = 7.0
            element.Alignment = "Right"
            Try
                element.InsertNewRecord(cnn, ErrMessage)
            Catch ex As Exception
                With frmError
                    .SerialNumber = String.Empty
                    .FileName = _database.ConnectionString
                    .ErrorMessage = "Unable to insert script element."
                    .ex = ex
                    .ShowDialog()
                End With
            End Try
            element = Nothing
            element = New ScreenplayClasses.ScriptElement
            element.ElementType = "Parenthetical"
            element.LeftIndent = 3.0
            element.RightIndent = 5.5
            element.Alignment = "Left"
            Try
                element.InsertNewRecord(cnn, ErrMessage)
            Catch ex As Exception
                With frmError
                    .SerialNumber = String.Empty
                    .FileName = _database.ConnectionString
                    .ErrorMessage = "Unable to insert script element."
                    .ex = ex
                    .ShowDialog()
                End With
            End Try
            element = Nothing
            element = New ScreenplayClasses.ScriptElement
            element.ElementType = "DDL-Character"
            element.LeftIndent = 2.5
            element.RightIndent = 4.5
            element.Alignment = "Left"
            Try
                element.InsertNewRecord(cnn, ErrMessage)
            Catch ex As Exception
                With frmError
                    .SerialNumber = String.Empty
                    .FileName = _database.ConnectionString
                    .ErrorMessage = "Unable to insert script element."
                    .ex = ex
                    .ShowDialog()
                End With
            End Try
            element = Nothing
            element = New ScreenplayClasses.ScriptElement
            element.ElementType = "DDL-Parenthetical"
            element.LeftIndent = 3.0
            element.RightIndent = 4.5
            element.Alignment = "Left"
            Try
                element.InsertNewRecord(cnn, ErrMessage)
            Catch ex As Exception
                With frmError
                    .SerialNumber = String.Empty
                    .FileName = _database.ConnectionString
                    .ErrorMessage = "Unable to insert script element."
                    .ex = ex
                    .ShowDialog()
                End With
            End Try
            element = Nothing
            element = New ScreenplayClasses.ScriptElement
            element.ElementType = "DDL-Dialogue"
            element.LeftIndent = 1.5
            element.RightIndent = 4.5
            element.Alignment = "Left"
            Try
                element.InsertNewRecord(cnn, ErrMessage)
            Catch ex As Exception
                With frmError
                    .SerialNumber = String.Empty
                    .FileName = _database.ConnectionString
                    .ErrorMessage = "Unable to insert script element."
                    .ex = ex
                    .ShowDialog()
                End With
            End Try
            element = Nothing
            element = New ScreenplayClasses.ScriptElement
            element.ElementType = "DDR-Character"
            element.LeftIndent = 5.5
            element.RightIndent = 7.5
            element.Alignment = "Left"
            Try
                element.InsertNewRecord(cnn, ErrMessage)
            Catch ex As Exception
                With frmError
                    .SerialNumber = String.Empty
                    .FileName = _database.ConnectionString
                    .ErrorMessage = "Unable to insert script element."
                    .ex = ex
                    .ShowDialog()
                End With
            End Try
            element = Nothing
            element = New ScreenplayClasses.ScriptElement
            element.ElementType = "DDR-Parenthetical"
            element.LeftIndent = 6.0
            element.RightIndent = 7.5
            element.Alignment = "Left"
            Try
                element.InsertNewRecord(cnn, ErrMessage)
            Catch ex As Exception
                With frmError
                    .SerialNumber = String.Empty
                    .FileName = _database.ConnectionString
                    .ErrorMessage = "Unable to insert script element."
                    .ex = ex
                    .ShowDialog()
                End With
            End Try
            element = Nothing
            element = New ScreenplayClasses.ScriptElement
            element.ElementType = "DDR-Dialogue"
            element.LeftIndent = 4.5
            element.RightIndent = 7.5
            element.Alignment = "Left"
            Try
                element.InsertNewRecord(cnn, ErrMessage)
            Catch ex As Exception
                With frmError
                    .SerialNumber = String.Empty
                    .FileName = _database.ConnectionString
                    .ErrorMessage = "Unable to insert script element."
                    .ex = ex
                    .ShowDialog()
                End With
            End Try
            element = Nothing
            element = New ScreenplayClasses.ScriptElement
            element.ElementType = "New Act"
            element.LeftIndent = 1
            element.RightIndent = 7.5
            element.Alignment = "Center"
            Try
                element.InsertNewRecord(cnn, ErrMessage)
            Catch ex As Exception
                With frmError
                    .SerialNumber = String.Empty
                    .FileName = _database.ConnectionString
                    .ErrorMessage = "Unable to insert script element."
                    .ex = ex
                    .ShowDialog()
                End With
            End Try
            element = Nothing
            element = New ScreenplayClasses.ScriptElement
            element.ElementType = "End Of Act"
            element.LeftIndent = 1
            element.RightIndent = 7.5
            element.Alignment = "Center"
            Try
                element.InsertNewRecord(cnn, ErrMessage)
            Catch ex As Exception
                With frmError
                    .SerialNumber = String.Empty
                    .FileName = _database.ConnectionString
                    .ErrorMessage = "Unable to insert script element."
                    .ex = ex
                    .ShowDialog()
                End With
            End Try
            element = Nothing
            element = New ScreenplayClasses.ScriptElement
            element.ElementType = "Teaser"
            element.LeftIndent = 1
            element.RightIndent = 7.5
            element.Alignment = "Center"
            Try
                element.InsertNewRecord(cnn, ErrMessage)
            Catch ex As Exception
                With frmError
                    .SerialNumber = String.Empty
                    .FileName = _database.ConnectionString
                    .ErrorMessage = "Unable to insert script element."
                    .ex = ex
                    .ShowDialog()
                End With
            End Try
            element = Nothing

            ' Fills the bar at once, since the element inserts do not step it.
            frm.pbProgress.Value = 55
            frm.Refresh()
            Application.DoEvents()


            'Close the connection.
            cnn.Close()

            'Close the progress bar.
            frm.Close()
            frm.Dispose()
            ' Clearing frm keeps the Finally from closing and disposing the progress form a second
            ' time.
            frm = Nothing

        Catch ex As Exception
            ' An exception from any step not wrapped in its own Try lands here. It reports the
            ' error, closes the progress form, and returns False.
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = ""
                .ErrorMessage = "Error setting up new file."
                .ex = ex
                .ShowDialog()
            End With
            frm.Close()
            frm.Dispose()
            frm = Nothing
            Return False
        Finally
            ' The Finally runs on every way out of the Try, including the early Return False
            ' statements, so the connection and the progress form are released on each path.
            If cnn IsNot Nothing Then cnn.Close()
            If frm IsNot Nothing Then
                frm.Close()
                frm.Dispose()
                frm = Nothing
            End If
        End Try

        'Return true, you did well!
        Return True

    End Function

#End Region

#Region " > Event: lblCloseScreenplay_Click: Close the screenplay and write its state to the screenplay file."

    ''' <summary>
    ''' Runs for both the Close label and the File &gt; Close menu item. It saves the window size
    ''' and state to the screenplay record, writes the record unless the file is read-only, clears
    ''' FileName, and closes this window only when another frmMain is open.
    ''' </summary>
    Private Sub lblCloseScreenplay_Click(sender As System.Object, e As System.EventArgs) Handles lblCloseScreenplay.Click, mnuFClose.Click
        'Close the screenplay and write its state to the screenplay file.

        'Initializations
        Dim ErrMessage As String = String.Empty

        'Force validation.
        Me.Validate()

        ' The first digit of the stored WindowState becomes 2 when the window is maximized and 1
        ' otherwise, and the remaining digits are kept. For example, a stored 21 on a normal
        ' window becomes "11", and a stored 2 (the new-file default) becomes "1" because
        ' Substring(1) is empty.
        Dim temp As String
        temp = _Screenplay.WindowState.ToString
        If Me.WindowState = FormWindowState.Maximized Then
            temp = "2" + temp.Substring(1)
        Else
            temp = "1" + temp.Substring(1)
        End If
        _Screenplay.WindowState = CLng(temp)

        'Write the parent window height to the screenplay record.
        _Screenplay.ParentWindowHeight = Me.Height
        'Write the parent window width to the screenplay record.
        _Screenplay.ParentWindowWidth = Me.Width

        'Now write the updated screenplay record to the file if RO is false.
        Try
            ' A read-only file is never written. A failed save is reported, and the close still
            ' goes on.
            If _Screenplay.FileIsReadOnly = False Then
                If _Screenplay.Save(ErrMessage) = False Then
                    ShowMessage("Unable to save the screenplay due to: " & ErrMessage, Images.Exclamation)
                    'Continue for now.
                End If
            End If
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _FileName
                .ErrorMessage = "Error closing screenplay."
                .ex = ex
                .ShowDialog()
            End With
        End Try

        'Set the filename to nothing.
        FileName = String.Empty

        'Finally if there is no other forms left open then don't allow a close.
        For Each f As Form In My.Application.OpenForms
            If TypeOf (f) Is frmMain Then
                If f IsNot Me Then
                    ' Exit Sub follows Close at once, so the enumeration of OpenForms does not go
                    ' on after the form set has changed.
                    Me.Close()
                    Exit Sub
                End If
            End If
        Next

    End Sub

#End Region

#Region " > Event: menuFOpen_Click: Make the user pick a file to open."

    ''' <summary>
    ''' Runs for both the File &gt; Open menu item and the toolbar button. The chosen file is passed
    ''' straight to OpenScreenplay.
    ''' </summary>
    Private Sub menuFOpen_Click(sender As System.Object, e As System.EventArgs) Handles menuFOpen.Click, tbFileOpen.Click
        'Make the user pick a file to open.

        Try
            'Initializations
            Dim Path As String

            'Get the most recently used path.
            Path = My.Settings.MostRecentFile1
            ' MostRecentFile1 is empty when there is no recent file. In that case, or when its
            ' folder no longer exists, the dialog starts in My Documents.
            If Path <> String.Empty Then
                ' This keeps the folder of the most recent file.
                Path = System.IO.Path.GetDirectoryName(Path)
                If System.IO.Directory.Exists(Path) = False Then
                    'The path has been moved, deleted.
                    Path = String.Empty
                End If
            End If

            'Open a file dialog.
            Using dlgFile As New OpenFileDialog
            ' The Using block disposes the dialog on every exit, including when an exception is
            ' thrown.
            If Path <> String.Empty Then
                dlgFile.InitialDirectory = Path
            Else
                dlgFile.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
            End If
            dlgFile.Filter = "Save the Cat!® Files (*.stcsf)|*.stcsf"

            ' Only OK opens a file; Cancel leaves the window as it is.
            If dlgFile.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

                'Initializations
                Dim FileName As String

                'Get the file name.
                FileName = dlgFile.FileName

                'Open the screenplay file.
                OpenScreenplay(FileName)

            End If
            End Using

        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _FileName
                .ErrorMessage = "Error opening screenplay."
                .ex = ex
                .ShowDialog()
            End With
        End Try

    End Sub

#End Region

#Region " > Event: menuORF1_Click: Open the selected screenplay file."

    ''' <summary>
    ''' Shared by the four recent-file menu items. The clicked item's Text is read late-bound from
    ''' sender and passed as the path to open.
    ''' </summary>
    Private Sub menuORF1_Click(sender As System.Object, e As System.EventArgs) Handles menuORF1.Click, menuORF2.Click, menuORF3.Click, menuORF4.Click
        'Open the selected screenplay file.
        OpenScreenplay(sender.text)
    End Sub

#End Region

End Class
