' Lets the user view and edit a list of colour codes in a virtual-mode grid. The codes come from
' the open screenplay or, when no screenplay is set, from the user's own preferences, and every
' handler checks the screenplay first. Column 0 shows each code's colour, which is changed through
' a colour dialog on click, and column 1 shows its description, which is typed in place. A typed
' description goes into a per-row copy held in the edit fields; row validation saves that copy and
' swaps it into the list, while a cancelled edit discards it. Add, delete and restore buttons
' change the database and the list together, clear removed colours from scene and litter-box
' cards, and redraw those cards in the matching main window; in selection mode the form instead
' returns a chosen code ID through SelectedColorID and the dialog result.
Imports System.Data.SQLite
Imports RensaVan.ScreenplayClasses.Screenplay
Imports RensaVan.ScreenplayClasses

''' <summary>
''' Callers set UserInformation first and, for a screenplay's codes, Screenplay afterwards, because
''' each setter sizes the grid to its own list while the handlers read the screenplay list whenever
''' one is set; the screenplay restore path also reads the user's codes, so UserInformation is
''' needed there too.
''' </summary>
Public Class frmColorCoding
    ''' <summary>
    ''' Set once the form starts closing; the formatting and value handlers then stop reading the
    ''' colour lists.
    ''' </summary>
    Private _isClosing As Boolean = False   ' To indicate application is closing
    Private _UserInformation As UserClasses.UserInformation
    Private _Screenplay As ScreenplayClasses.Screenplay = Nothing

    ''' <summary>
    ''' Handlers only ever test for 2, so any other value behaves as standard mode, and a value
    ''' other than 1 or 2 leaves the buttons as they were.
    ''' </summary>
    Private _UseMode As Short       ' 1=Standard, 2=Selection of Color during Screenplay Development
    ''' <summary>
    ''' Result of selection mode: the chosen ColorCodeID after a pick, or 0 after Cancel or Clear
    ''' Color; the dialog result tells those two apart.
    ''' </summary>
    Public SelectedColorID As Integer
    ''' <summary>
    ''' Built from the list item on the first pushed value for a row and read back by the grid for
    ''' that row until RowValidated writes it into the list or CancelRowEdit drops it.
    ''' </summary>
    Private _UserColorInEdit As UserClasses.ColorCode       ' holds the data we are editing until changes are saved
    ''' <summary>
    ''' Screenplay counterpart of the user copy above; which of the two is used depends only on
    ''' whether Screenplay is set.
    ''' </summary>
    Private _ScreenplayColorInEdit As ScreenplayClasses.ColorCode       ' holds the data we are editing until changes are saved
    ''' <summary>
    ''' Index of the row whose values come from the edit copy instead of the list; -1 when no edit
    ''' is pending.
    ''' </summary>
    Private _RowInEdit As Short = -1
    ''' <summary>
    ''' Governs RowDirtyStateNeeded: while True the grid's own row dirty state stands, and nothing
    ''' in this class sets it False.
    ''' </summary>
    Private _RowScopeCommit As Boolean = True

    ''' <summary>
    ''' Setting a non-null value sizes the grid to the user's code count, which makes the virtual
    ''' grid request each row's cells, and shows the restore button; Nothing changes neither.
    ''' </summary>
    Public Property UserInformation() As UserClasses.UserInformation
        Get
            Return _UserInformation
        End Get
        Set(ByVal value As UserClasses.UserInformation)
            _UserInformation = value
            If Not _UserInformation Is Nothing Then
                grdColors.RowCount = _UserInformation.ColorCodes.Count
                cmdRestoreDefaults.Visible = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Setting a non-null value resizes the grid to the screenplay's code count; from then on every
    ''' handler works on the screenplay's codes rather than the user's.
    ''' </summary>
    Public Property Screenplay() As ScreenplayClasses.Screenplay
        Get
            Return _Screenplay
        End Get
        Set(ByVal value As ScreenplayClasses.Screenplay)
            _Screenplay = value
            If Not _Screenplay Is Nothing Then
                grdColors.RowCount = _Screenplay.ColorCodes.Count
            End If
        End Set
    End Property

    ''' <summary>
    ''' Mode 2 turns the form into a picker: Add is hidden, Restore Defaults becomes Clear Color and
    ''' Delete becomes Cancel, and both of those return SelectedColorID 0 from their click handlers.
    ''' </summary>
    Public Property UseMode() As Short
        Get
            Return _UseMode
        End Get
        Set(value As Short)
            _UseMode = value
            Select Case _UseMode
                Case 1
                    cmdAdd.Visible = True
                    cmdRestoreDefaults.Text = "&Restore Defaults"
                    cmdDelete.Text = "&Delete"
                Case 2
                    cmdAdd.Visible = False
                    cmdRestoreDefaults.Text = "&Clear Color"
                    cmdRestoreDefaults.Visible = True
                    cmdDelete.Text = "&Cancel"
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Dropping the copy means the grid reads the unchanged list item again on its next repaint.
    ''' </summary>
    Private Sub grdColors_CancelRowEdit(sender As Object, e As QuestionEventArgs) Handles grdColors.CancelRowEdit
        _UserColorInEdit = Nothing
        _ScreenplayColorInEdit = Nothing
        _RowInEdit = -1
    End Sub

    Private Sub grdColors_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles grdColors.CellBeginEdit
        ' Row 0 is the Major Turns code; its description stays fixed, while its colour in column 0
        ' can still be changed through CellClick.
        If e.RowIndex = 0 And e.ColumnIndex = 1 Then                        ' Major Turn color
            SaveTheCatMain.ShowMessage("The Major Turns description cannot be changed.", 1)
            e.Cancel = True
            Exit Sub
        End If
        ' Cancelling every edit in picker mode keeps a click from opening an editor, which leaves
        ' CellClick to treat it as a choice.
        If _UseMode = 2 Then            ' Only way to do this is to cancel the event. CellClick used to Make a selection
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' A click either picks a code (picker mode with a screenplay) or opens a colour dialog
    ''' preloaded with the row's ARGB, then writes the chosen colour into the list and into any
    ''' pending edit copy.
    ''' </summary>
    Private Sub grdColors_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles grdColors.CellClick
        Try
            ' In standard mode only the swatch column reacts, while in picker mode any column
            ' does; for example, a click on column 1 exits in mode 1 but carries on in mode 2.
            If e.ColumnIndex <> 0 And Not _UseMode = 2 Then Exit Sub ' only allow a click of the cell representing the color
            Dim oColorDialog As New ColorDialog()
            ' Declared As Object and used through late binding, so the same lines serve both the
            ' screenplay and the user ColorCode classes.
            Dim oColor As Object = Nothing

            If Not _Screenplay Is Nothing Then
                oColor = _Screenplay.ColorCodes(e.RowIndex)
                ' Setting DialogResult closes a modally shown form, so the pick returns to the
                ' caller at once and no colour dialog opens.
                If _UseMode = 2 Then
                    SelectedColorID = CType(oColor, ScreenplayClasses.ColorCode).ColorCodeID
                    Me.DialogResult = DialogResult.OK
                    Exit Sub
                End If
            Else
                ' Without a screenplay the user's list is used; only the screenplay branch above
                ' returns a pick.
                oColor = _UserInformation.ColorCodes(e.RowIndex)
            End If

            oColorDialog.FullOpen = True
            ' The dialog starts at the row's current ARGB and opens with the custom-colour panel
            ' expanded.
            oColorDialog.Color = System.Drawing.Color.FromArgb(oColor.AlphaValue, oColor.RedValue, oColor.GreenValue, oColor.BlueValue)

            If oColorDialog.ShowDialog = DialogResult.OK Then
                ' A chosen colour equal to White or AntiqueWhite is refused and nothing is
                ' changed.
                If (oColorDialog.Color = System.Drawing.Color.White Or oColorDialog.Color = System.Drawing.Color.AntiqueWhite) Then
                    SaveTheCatMain.ShowMessage("Please select something other than white.", 1)
                    Exit Sub
                End If

                ' only save this if there are changes
                If Not _Screenplay Is Nothing Then
                    ' The pending edit copy, when there is one, gets the colour too, since
                    ' RowValidated later replaces its row's list item with that copy and the grid
                    ' paints the edit row from it.
                    If Not _ScreenplayColorInEdit Is Nothing Then
                        _ScreenplayColorInEdit.RedValue = oColorDialog.Color.R
                        _ScreenplayColorInEdit.GreenValue = oColorDialog.Color.G
                        _ScreenplayColorInEdit.BlueValue = oColorDialog.Color.B
                        _ScreenplayColorInEdit.AlphaValue = oColorDialog.Color.A
                    End If

                    ' The list item is changed in place; this handler does not save the screenplay
                    ' code to the database itself.
                    _Screenplay.ColorCodes(e.RowIndex).RedValue = oColorDialog.Color.R
                    _Screenplay.ColorCodes(e.RowIndex).GreenValue = oColorDialog.Color.G
                    _Screenplay.ColorCodes(e.RowIndex).BlueValue = oColorDialog.Color.B
                    _Screenplay.ColorCodes(e.RowIndex).AlphaValue = oColorDialog.Color.A

                    ' Because the screenplay has been changed we must refresh the scene cards. Only
                    ' the main window showing this same Screenplay instance is refreshed; with none
                    ' open, no cards are redrawn.
                    Dim oFrmMain As frmMain = FindMainForm()

                    ' A card is redrawn when any of its six legend slots holds the changed code's
                    ' ID; for example, a card whose ColorLegend3ID equals that ID is refreshed
                    ' even if the other five differ.
                    If Not oFrmMain Is Nothing Then
                        For Each oCard In _Screenplay.SceneCards
                            If oCard.ColorLegend1ID = _Screenplay.ColorCodes(e.RowIndex).ColorCodeID Or
                                    oCard.ColorLegend2ID = _Screenplay.ColorCodes(e.RowIndex).ColorCodeID Or
                                    oCard.ColorLegend3ID = _Screenplay.ColorCodes(e.RowIndex).ColorCodeID Or
                                    oCard.ColorLegend4ID = _Screenplay.ColorCodes(e.RowIndex).ColorCodeID Or
                                    oCard.ColorLegend5ID = _Screenplay.ColorCodes(e.RowIndex).ColorCodeID Or
                                    oCard.ColorLegend6ID = _Screenplay.ColorCodes(e.RowIndex).ColorCodeID Then
                                oFrmMain.RefreshSceneCard(oCard)
                            End If
                        Next

                        ' Litter-box cards get the same six-slot test and are redrawn by the same
                        ' main-window method.
                        For Each oCard In _Screenplay.LitterBoxCards
                            If oCard.ColorLegend1ID = _Screenplay.ColorCodes(e.RowIndex).ColorCodeID Or
                                    oCard.ColorLegend2ID = _Screenplay.ColorCodes(e.RowIndex).ColorCodeID Or
                                    oCard.ColorLegend3ID = _Screenplay.ColorCodes(e.RowIndex).ColorCodeID Or
                                    oCard.ColorLegend4ID = _Screenplay.ColorCodes(e.RowIndex).ColorCodeID Or
                                    oCard.ColorLegend5ID = _Screenplay.ColorCodes(e.RowIndex).ColorCodeID Or
                                    oCard.ColorLegend6ID = _Screenplay.ColorCodes(e.RowIndex).ColorCodeID Then
                                oFrmMain.RefreshSceneCard(oCard)
                            End If
                        Next

                    End If
                Else
                    ' As with screenplay codes, a pending copy takes the colour so the later
                    ' write-back keeps it.
                    If Not _UserColorInEdit Is Nothing Then
                        _UserColorInEdit.RedValue = oColorDialog.Color.R
                        _UserColorInEdit.GreenValue = oColorDialog.Color.G
                        _UserColorInEdit.BlueValue = oColorDialog.Color.B
                        _UserColorInEdit.AlphaValue = oColorDialog.Color.A
                    End If
                    _UserInformation.ColorCodes(e.RowIndex).RedValue = oColorDialog.Color.R
                    _UserInformation.ColorCodes(e.RowIndex).GreenValue = oColorDialog.Color.G
                    _UserInformation.ColorCodes(e.RowIndex).BlueValue = oColorDialog.Color.B
                    _UserInformation.ColorCodes(e.RowIndex).AlphaValue = oColorDialog.Color.A
                    ' The user's codes are saved by nothing else, so the new colour is saved here.
                    Dim sMessage As String = String.Empty
                    ' A failed save shows the returned message, but the list item keeps the new
                    ' colour.
                    If Not _UserInformation.ColorCodes(e.RowIndex).Save(sMessage) Then SaveTheCatMain.ShowMessage(sMessage, 1)
                End If

                ' Repainting raises CellFormatting again, which draws the swatch from the updated
                ' values.
                grdColors.Refresh()
            End If

        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                ' The error form gets the screenplay's connection string when a screenplay is set,
                ' or the word Preferences for the user's codes.
                .FileName = If(_Screenplay Is Nothing, "Preferences", _Screenplay.Database.ConnectionString)
                .ErrorMessage = "Error clicking cell in color grid."
                .ex = ex
                .ShowDialog()
            End With
        End Try
    End Sub

    ''' <summary>
    ''' Paints column 0 of each row with its code's colour, reading the edit copy for the row in
    ''' edit, and gives the selection the same colour so a selected swatch keeps showing it.
    ''' </summary>
    Private Sub grdColors_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles grdColors.CellFormatting
        Try
            ' Only the swatch column is painted; the description column keeps the grid's default
            ' style.
            If e.ColumnIndex > 0 Then Exit Sub

            Dim oColor As Object = Nothing

            If Not _Screenplay Is Nothing Then
                ' Once the form is closing, painting stops rather than reading the lists.
                If _isClosing Then Exit Sub
                ' A row index equal to the count is the grid's new-row placeholder, which has no
                ' code behind it; an empty list is skipped as well.
                If e.RowIndex = _Screenplay.ColorCodes.Count Then Exit Sub
                If _Screenplay.ColorCodes.Count = 0 Then Exit Sub
                ' The row being typed into is drawn from its edit copy, so the swatch matches what
                ' will be written back.
                If e.RowIndex = _RowInEdit Then
                    oColor = _ScreenplayColorInEdit
                Else
                    oColor = _Screenplay.ColorCodes(e.RowIndex)
                End If
            Else
                If _isClosing Then Exit Sub
                If e.RowIndex = _UserInformation.ColorCodes.Count Then Exit Sub
                If _UserInformation.ColorCodes.Count = 0 Then Exit Sub
                If e.RowIndex = _RowInEdit Then
                    oColor = _UserColorInEdit
                Else
                    oColor = _UserInformation.ColorCodes(e.RowIndex)
                End If
            End If

            ' FromArgb takes alpha first; for example, stored values 255, 200, 0, 0 give an opaque
            ' strong red.
            e.CellStyle.BackColor = System.Drawing.Color.FromArgb(oColor.AlphaValue, oColor.RedValue, oColor.GreenValue, oColor.BlueValue)

            e.CellStyle.SelectionBackColor = System.Drawing.Color.FromArgb(oColor.AlphaValue, oColor.RedValue, oColor.GreenValue, oColor.BlueValue)
            ' Transparent selection text keeps the selected swatch showing only its colour.
            e.CellStyle.SelectionForeColor = System.Drawing.Color.Transparent

        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = If(_Screenplay Is Nothing, "Preferences", _Screenplay.Database.ConnectionString)
                .ErrorMessage = "Error formatting cell in color grid."
                .ex = ex
                .ShowDialog()
            End With
        End Try
    End Sub

    ''' <summary>
    ''' Supplies column 1's description text in virtual mode, taking it from the edit copy for the
    ''' row in edit and from the list otherwise; the same guards as CellFormatting skip closing, the
    ''' new-row placeholder and empty lists.
    ''' </summary>
    Private Sub grdColors_CellValueNeeded(sender As Object, e As DataGridViewCellValueEventArgs) Handles grdColors.CellValueNeeded
        Try
            If Not e.ColumnIndex = 1 Then Exit Sub ' we should only have to worry about one column

            Dim oColor As Object = Nothing

            If Not _Screenplay Is Nothing Then
                If _isClosing Then Exit Sub
                If e.RowIndex = _Screenplay.ColorCodes.Count Then Exit Sub
                If _Screenplay.ColorCodes.Count = 0 Then Exit Sub
                If e.RowIndex = _RowInEdit Then
                    oColor = _ScreenplayColorInEdit
                Else
                    oColor = _Screenplay.ColorCodes(e.RowIndex)
                End If
            Else
                If _isClosing Then Exit Sub
                If e.RowIndex = _UserInformation.ColorCodes.Count Then Exit Sub
                If _UserInformation.ColorCodes.Count = 0 Then Exit Sub
                If e.RowIndex = _RowInEdit Then
                    oColor = _UserColorInEdit
                Else
                    oColor = _UserInformation.ColorCodes(e.RowIndex)

                End If
            End If

            ' Late-bound, so either ColorCode class works here through its Description.
            e.Value = oColor.Description

        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = If(_Screenplay Is Nothing, "Preferences", _Screenplay.Database.ConnectionString)
                .ErrorMessage = "Error getting value for cell in color grid."
                .ex = ex
                .ShowDialog()
            End With
        End Try
    End Sub

    ''' <summary>
    ''' Receives a typed description for column 1; the list item itself stays untouched until
    ''' RowValidated.
    ''' </summary>
    Private Sub grdColors_CellValuePushed(sender As Object, e As DataGridViewCellValueEventArgs) Handles grdColors.CellValuePushed
        Try
            If Not e.ColumnIndex = 1 Then Exit Sub ' we should only have to worry about one column


            Dim oColor As Object = Nothing

            If Not _Screenplay Is Nothing Then
                ' Only an existing row can seed a copy; for rows past the end of the list, the
                ' current copy is used as it stands.
                If e.RowIndex < _Screenplay.ColorCodes.Count Then
                    ' This code is needed because VB.NET does allow new rows to be added to DataGridViews
                    If _ScreenplayColorInEdit Is Nothing Then
                        _ScreenplayColorInEdit = New ScreenplayClasses.ColorCode
                        With _Screenplay.ColorCodes(e.RowIndex)
                            _ScreenplayColorInEdit.Database = .Database
                            _ScreenplayColorInEdit.ColorCodeID = .ColorCodeID
                            _ScreenplayColorInEdit.ScreenplayID = .ScreenplayID
                            _ScreenplayColorInEdit.Description = .Description
                            _ScreenplayColorInEdit.AlphaValue = .AlphaValue
                            _ScreenplayColorInEdit.RedValue = .RedValue
                            _ScreenplayColorInEdit.GreenValue = .GreenValue
                            _ScreenplayColorInEdit.BlueValue = .BlueValue
                        End With
                    End If
                    oColor = _ScreenplayColorInEdit
                    ' CShort holds row indexes up to 32767; a larger index overflows into the
                    ' error handler below.
                    _RowInEdit = CShort(e.RowIndex)
                Else
                    oColor = _ScreenplayColorInEdit
                End If

                ' Verify that color names are unique
                For Each oColorCode In _Screenplay.ColorCodes
                    ' Each other row's stored description is compared with the typed text, and the
                    ' edited row is skipped by its index, so retyping its own name passes.
                    If Not _Screenplay.ColorCodes.IndexOf(oColorCode) = e.RowIndex Then
                        If oColorCode.Description = TryCast(e.Value, String) Then
                            SaveTheCatMain.ShowMessage("You already have a color code called " & oColorCode.Description & ".", 1)
                            ' On a clash the pushed value is reset to the copy's current
                            ' description and the copy is left unchanged; for example, typing Red
                            ' while another row is already Red keeps the earlier text.
                            e.Value = _ScreenplayColorInEdit.Description
                            Exit Sub
                        End If
                    End If
                Next
            Else
                If e.RowIndex < _UserInformation.ColorCodes.Count Then
                    ' This code is needed because VB.NET does allow new rows to be added to DataGridViews
                    If _UserColorInEdit Is Nothing Then
                        _UserColorInEdit = New UserClasses.ColorCode
                        With _UserInformation.ColorCodes(e.RowIndex)
                            _UserColorInEdit.Database = .Database
                            _UserColorInEdit.Description = .Description
                            _UserColorInEdit.ColorCodeID = .ColorCodeID
                            _UserColorInEdit.AlphaValue = .AlphaValue
                            _UserColorInEdit.RedValue = .RedValue
                            _UserColorInEdit.GreenValue = .GreenValue
                            _UserColorInEdit.BlueValue = .BlueValue
                        End With

                    End If
                    oColor = _UserColorInEdit
                    _RowInEdit = CShort(e.RowIndex)
                Else
                    oColor = _UserColorInEdit
                End If
            End If

            ' Appending an empty string turns a cleared or non-text value, which TryCast yields as
            ' Nothing, into an empty description.
            oColor.Description = TryCast(e.Value, String) & String.Empty
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = If(_Screenplay Is Nothing, "Preferences", _Screenplay.Database.ConnectionString)
                .ErrorMessage = "Error updating cell in color grid."
                .ex = ex
                .ShowDialog()
            End With
        End Try
    End Sub

    ''' <summary>
    ''' Only when row-scope commit is off does the grid take the current cell's dirty flag as the
    ''' row's.
    ''' </summary>
    Private Sub grdColors_RowDirtyStateNeeded(sender As Object, e As QuestionEventArgs) Handles grdColors.RowDirtyStateNeeded
        If _RowScopeCommit = False Then
            e.Response = grdColors.IsCurrentCellDirty
        End If
    End Sub
    ''' <summary>
    ''' Handles both row validation and the end of a cell edit, so a pending copy is saved and
    ''' written back as soon as typing in the cell finishes.
    ''' </summary>
    Private Sub grdColors_RowValidated(sender As Object, e As DataGridViewCellEventArgs) Handles grdColors.RowValidated, grdColors.CellEndEdit
        Dim sMessage As String = String.Empty
        If Not _Screenplay Is Nothing Then
            If Not _ScreenplayColorInEdit Is Nothing AndAlso e.RowIndex <= _Screenplay.ColorCodes.Count Then   'the record is an existing record
                Try
                    ' For a read-only screenplay file the save is skipped, but the copy still
                    ' replaces the list item, so the change lasts in memory only.
                    If Not Screenplay.FileIsReadOnly AndAlso Not _ScreenplayColorInEdit.Save(sMessage) Then
                        SaveTheCatMain.ShowMessage(sMessage, 1)
                        ' Leaving on a failed save keeps the copy and the row in edit, so the grid
                        ' keeps showing the typed text and the next validation tries again.
                        Exit Sub
                    End If
                    _Screenplay.ColorCodes(e.RowIndex) = _ScreenplayColorInEdit
                Catch ex As Exception
                    With frmError
                        .SerialNumber = My.Settings.SerialNumber
                        .FileName = _Screenplay.Database.ConnectionString
                        .ErrorMessage = "Error saving changes to color code " & _ScreenplayColorInEdit.ColorCodeID & "."
                        .ex = ex
                        .ShowDialog()
                    End With
                End Try

                ' Reached after a save or a reported error alike; clearing the copy makes the grid
                ' read the list item from here on.
                _ScreenplayColorInEdit = Nothing
                _RowInEdit = -1
            Else
                ' With no pending copy, the edit state is reset only while the grid has focus.
                If grdColors.ContainsFocus Then
                    _ScreenplayColorInEdit = Nothing
                    _RowInEdit = -1
                End If
            End If
        Else
            If Not _UserColorInEdit Is Nothing AndAlso e.RowIndex <= _UserInformation.ColorCodes.Count Then   'the record is an existing record
                Try
                    ' User codes have no read-only check, so each pending copy is saved straight
                    ' away.
                    If Not _UserColorInEdit.Save(sMessage) Then
                        SaveTheCatMain.ShowMessage(sMessage, 1)
                        Exit Sub
                    End If
                    _UserInformation.ColorCodes(e.RowIndex) = _UserColorInEdit
                Catch ex As Exception
                    With frmError
                        .SerialNumber = My.Settings.SerialNumber
                        .FileName = "Preferences"
                        .ErrorMessage = "Error saving changes to user color code " & _UserColorInEdit.ColorCodeID & "."
                        .ex = ex
                        .ShowDialog()
                    End With
                End Try

                _UserColorInEdit = Nothing
                _RowInEdit = -1
            Else
                If grdColors.ContainsFocus Then
                    _UserColorInEdit = Nothing
                    _RowInEdit = -1
                End If
            End If
        End If
    End Sub

    Private Sub frmColorCoding_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        _isClosing = True
    End Sub

    ''' <summary>
    ''' Adds a blank code: it goes to the database first and into the list only on success, then the
    ''' grid grows to the new count and the cursor moves to the last row's description so the user
    ''' can name it.
    ''' </summary>
    Private Sub cmdAdd_Click(sender As Object, e As EventArgs) Handles cmdAdd.Click
        Dim sMessage As String = String.Empty
        Dim oColorCode As Object = Nothing

        If Not _Screenplay Is Nothing Then
            oColorCode = New ScreenplayClasses.ColorCode
            ' The new code is tied to this screenplay before it is inserted.
            oColorCode.ScreenplayID = _Screenplay.ScreenplayID
            Try
                ' When the file is read-only the insert is skipped and the code is added to the
                ' list in memory only.
                If Not Screenplay.FileIsReadOnly AndAlso Not CType(oColorCode, ScreenplayClasses.ColorCode).InsertNewRecord(_Screenplay.Database, sMessage) Then
                    SaveTheCatMain.ShowMessage("Unable to add the new color code due to: " & sMessage, 1)
                Else
                    _Screenplay.ColorCodes.Add(CType(oColorCode, ScreenplayClasses.ColorCode))
                End If
            Catch ex As Exception
                With frmError
                    .SerialNumber = My.Settings.SerialNumber
                    .FileName = _Screenplay.Database.ConnectionString
                    .ErrorMessage = "Unable to add new color code."
                    .ex = ex
                    .ShowDialog()
                End With
            End Try

            oColorCode = Nothing
            grdColors.RowCount = _Screenplay.ColorCodes.Count
            ' The cursor move happens even when the insert failed, in which case it lands on the
            ' last existing row.
            grdColors.CurrentCell = grdColors.Rows(grdColors.RowCount - 1).Cells(1)
            grdColors.Focus()
        Else
            oColorCode = New UserClasses.ColorCode
            Try
                ' For user codes, a failed insert leaves the list unchanged and shows the returned
                ' reason.
                If Not CType(oColorCode, UserClasses.ColorCode).InsertNewRecord(_UserInformation.Database, sMessage) Then
                    SaveTheCatMain.ShowMessage("Unable to add the new color code due to: " & sMessage, 1)
                Else
                    _UserInformation.ColorCodes.Add(CType(oColorCode, UserClasses.ColorCode))
                End If
            Catch ex As Exception
                With frmError
                    .SerialNumber = My.Settings.SerialNumber
                    .FileName = "Preferences"
                    .ErrorMessage = "Unable to save new user color code."
                    .ex = ex
                    .ShowDialog()
                End With
            End Try

            oColorCode = Nothing
            grdColors.RowCount = _UserInformation.ColorCodes.Count
            grdColors.CurrentCell = grdColors.Rows(grdColors.RowCount - 1).Cells(1)    ' ensure we are in the desc cell.
            grdColors.Focus()
        End If
    End Sub

    ''' <summary>
    ''' In picker mode this is the Cancel button; otherwise it deletes the code on the first
    ''' selected cell's row after a yes/no prompt.
    ''' </summary>
    Private Sub cmdDelete_Click(sender As Object, e As EventArgs) Handles cmdDelete.Click
        Dim sMessage As String = String.Empty

        If _UseMode = 2 Then ' if used for a Screenplay, then they have to pick a color
            ' Cancel returns 0 with a Cancel result, which the caller can tell apart from Clear
            ' Color's 0 with OK.
            SelectedColorID = 0
            Me.DialogResult = DialogResult.Cancel
            Exit Sub
        End If

        ' Without a selected cell there is no row to delete.
        If Not grdColors.SelectedCells.Count > 0 Then Exit Sub

        If Not _Screenplay Is Nothing Then
            If SaveTheCatMain.ShowMessage("Are you sure you want to delete " & _Screenplay.ColorCodes(grdColors.SelectedCells(0).RowIndex).Description & "?", 2) = DialogResult.Yes Then
                Try
                    ' Read-only files skip the database delete but still go through the card
                    ' clean-up and list removal below.
                    If Not Screenplay.FileIsReadOnly AndAlso Not _Screenplay.ColorCodes(grdColors.SelectedCells(0).RowIndex).Delete(sMessage) Then
                        SaveTheCatMain.ShowMessage("Unable to delete the color code due to: " & sMessage, 1)
                    Else
                        Dim intColorCodeID As Integer
                        ' The ID is read before the item leaves the list, because the card loops
                        ' match on it.
                        intColorCodeID = _Screenplay.ColorCodes(grdColors.SelectedCells(0).RowIndex).ColorCodeID
                        Dim bUpdated As Boolean
                        ' Every legend slot holding the deleted ID is set to 0, and each changed
                        ' card is saved unless the file is read-only and redrawn in the matching
                        ' main window; a card with slots 1 and 4 on that ID has both cleared and
                        ' is saved once.
                        For Each oCard In _Screenplay.SceneCards
                            bUpdated = False
                            If oCard.ColorLegend1ID = intColorCodeID Then
                                oCard.ColorLegend1ID = 0
                                bUpdated = True
                            End If
                            If oCard.ColorLegend2ID = intColorCodeID Then
                                oCard.ColorLegend2ID = 0
                                bUpdated = True
                            End If
                            If oCard.ColorLegend3ID = intColorCodeID Then
                                oCard.ColorLegend3ID = 0
                                bUpdated = True
                            End If
                            If oCard.ColorLegend4ID = intColorCodeID Then
                                oCard.ColorLegend4ID = 0
                                bUpdated = True
                            End If
                            If oCard.ColorLegend5ID = intColorCodeID Then
                                oCard.ColorLegend5ID = 0
                                bUpdated = True
                            End If
                            If oCard.ColorLegend6ID = intColorCodeID Then
                                oCard.ColorLegend6ID = 0
                                bUpdated = True
                            End If
                            If bUpdated Then
                                If Not Screenplay.FileIsReadOnly Then
                                    oCard.Save(sMessage)
                                End If
                                Dim oFrmMain As frmMain = FindMainForm()
                                If Not oFrmMain Is Nothing Then oFrmMain.RefreshSceneCard(oCard)
                            End If
                        Next

                        ' Litter-box cards get the same slot clean-up, save and redraw.
                        For Each oCard In _Screenplay.LitterBoxCards
                            bUpdated = False
                            If oCard.ColorLegend1ID = intColorCodeID Then
                                oCard.ColorLegend1ID = 0
                                bUpdated = True
                            End If
                            If oCard.ColorLegend2ID = intColorCodeID Then
                                oCard.ColorLegend2ID = 0
                                bUpdated = True
                            End If
                            If oCard.ColorLegend3ID = intColorCodeID Then
                                oCard.ColorLegend3ID = 0
                                bUpdated = True
                            End If
                            If oCard.ColorLegend4ID = intColorCodeID Then
                                oCard.ColorLegend4ID = 0
                                bUpdated = True
                            End If
                            If oCard.ColorLegend5ID = intColorCodeID Then
                                oCard.ColorLegend5ID = 0
                                bUpdated = True
                            End If
                            If oCard.ColorLegend6ID = intColorCodeID Then
                                oCard.ColorLegend6ID = 0
                                bUpdated = True
                            End If
                            If bUpdated Then
                                If Not Screenplay.FileIsReadOnly Then
                                    oCard.Save(sMessage)
                                End If
                                Dim oFrmMain As frmMain = FindMainForm()
                                If Not oFrmMain Is Nothing Then oFrmMain.RefreshSceneCard(oCard)
                            End If
                        Next
                        ' The item is removed and the grid shrunk only after the card loops, so
                        ' the selected row index still points at the deleted code during the
                        ' lookups above.
                        _Screenplay.ColorCodes.RemoveAt(grdColors.SelectedCells(0).RowIndex)
                        grdColors.RowCount = _Screenplay.ColorCodes.Count
                    End If
                Catch ex As Exception
                    With frmError
                        .SerialNumber = My.Settings.SerialNumber
                        .FileName = _Screenplay.Database.ConnectionString
                        .ErrorMessage = "Unable to delete color code."
                        .ex = ex
                        .ShowDialog()
                    End With
                End Try
                ' Any pending edit copy is dropped after the delete attempt, since its row index
                ' may no longer match the list.
                _RowInEdit = -1
                _ScreenplayColorInEdit = Nothing
            End If
        Else
            If SaveTheCatMain.ShowMessage("Are you sure you want to delete " & _UserInformation.ColorCodes(grdColors.SelectedCells(0).RowIndex).Description & "?", 2) = DialogResult.Yes Then
                Try
                    If Not _UserInformation.ColorCodes(grdColors.SelectedCells(0).RowIndex).Delete(sMessage) Then
                        SaveTheCatMain.ShowMessage("Unable to delete the color code due to: " & sMessage, 1)
                    Else
                        ' User codes leave the list only once the database delete succeeds, and no
                        ' cards are touched for them.
                        _UserInformation.ColorCodes.RemoveAt(grdColors.SelectedCells(0).RowIndex)
                        grdColors.RowCount = _UserInformation.ColorCodes.Count
                    End If
                Catch ex As Exception
                    With frmError
                        .SerialNumber = My.Settings.SerialNumber
                        .FileName = "Preferences"
                        .ErrorMessage = "Unable to delete user color code."
                        .ex = ex
                        .ShowDialog()
                    End With
                End Try

                _RowInEdit = -1
                _UserColorInEdit = Nothing
            End If
        End If

    End Sub

    ''' <summary>
    ''' Row 0, the Major Turns code, cannot be deleted, so Delete is disabled while it is the
    ''' selected row; with no selected rows the button is left as it was.
    ''' </summary>
    Private Sub grdColors_SelectionChanged(sender As Object, e As EventArgs) Handles grdColors.SelectionChanged
        If grdColors.SelectedRows.Count = 0 Then Exit Sub
        If grdColors.SelectedRows(0).Cells(0).RowIndex = 0 Then
            cmdDelete.Enabled = False
        Else
            cmdDelete.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' In picker mode this is Clear Color. Otherwise, for a screenplay it clears colour slots from
    ''' every card and replaces the screenplay's codes with copies of the user's codes; for the user
    ''' it deletes all user codes and recreates the defaults.
    ''' </summary>
    Private Sub cmdRestoreDefaults_Click(sender As Object, e As EventArgs) Handles cmdRestoreDefaults.Click
        Dim sMessage As String = String.Empty

        ' NOTE: Major Turn color code cannot be removed
        If _UseMode = 2 Then ' if used for a Screenplay, then they have to pick a color
            ' Clear Color returns 0 with an OK result, telling the caller to set no colour.
            SelectedColorID = 0
            Me.DialogResult = DialogResult.OK
            Exit Sub
        End If

        If Not _Screenplay Is Nothing Then
            If SaveTheCatMain.ShowMessage("This will remove all color coding from scene cards except Major Turn color coding. Are you sure you want to proceed?", 2) = DialogResult.Yes Then
                ' remove everything except Major Turns from scene cards
                For Each oCard In _Screenplay.SceneCards
                    ' Slots holding ID 1 are kept and every other slot goes to 0; for example,
                    ' slots holding 1, 5 and 0 end up as 1, 0 and 0.
                    If Not oCard.ColorLegend1ID = 1 Then oCard.ColorLegend1ID = 0
                    If Not oCard.ColorLegend2ID = 1 Then oCard.ColorLegend2ID = 0
                    If Not oCard.ColorLegend3ID = 1 Then oCard.ColorLegend3ID = 0
                    If Not oCard.ColorLegend4ID = 1 Then oCard.ColorLegend4ID = 0
                    If Not oCard.ColorLegend5ID = 1 Then oCard.ColorLegend5ID = 0
                    If Not oCard.ColorLegend6ID = 1 Then oCard.ColorLegend6ID = 0
                    ' Each card is saved and redrawn inside its own Try, so an error on one card
                    ' is reported and the loop moves on to the next.
                    Try
                        If Not Screenplay.FileIsReadOnly Then
                            oCard.Save(sMessage)
                        End If

                        Dim oFrmMain As frmMain = FindMainForm()
                        If Not oFrmMain Is Nothing Then oFrmMain.RefreshSceneCard(oCard)
                    Catch ex As Exception
                        With frmError
                            .SerialNumber = My.Settings.SerialNumber
                            .FileName = _Screenplay.Database.ConnectionString
                            .ErrorMessage = "Error removing color codes."
                            .ex = ex
                            .ShowDialog()
                        End With
                    End Try
                Next
                ' remove everything except Major Turns from litterbox cards
                For Each oCard In _Screenplay.LitterBoxCards
                    If Not oCard.ColorLegend1ID = 1 Then oCard.ColorLegend1ID = 0
                    If Not oCard.ColorLegend2ID = 1 Then oCard.ColorLegend2ID = 0
                    If Not oCard.ColorLegend3ID = 1 Then oCard.ColorLegend3ID = 0
                    If Not oCard.ColorLegend4ID = 1 Then oCard.ColorLegend4ID = 0
                    If Not oCard.ColorLegend5ID = 1 Then oCard.ColorLegend5ID = 0
                    If Not oCard.ColorLegend6ID = 1 Then oCard.ColorLegend6ID = 0
                    Try
                        If Not Screenplay.FileIsReadOnly Then
                            oCard.Save(sMessage)
                        End If
                        Dim oFrmMain As frmMain = FindMainForm()
                        If Not oFrmMain Is Nothing Then oFrmMain.RefreshSceneCard(oCard)
                    Catch ex As Exception
                        With frmError
                            .SerialNumber = My.Settings.SerialNumber
                            .FileName = _Screenplay.Database.ConnectionString
                            .ErrorMessage = "Error removing color codes."
                            .ex = ex
                            .ShowDialog()
                        End With
                    End Try
                Next

                ' Just in case the user has been adding new colors and wants to start over
                If _UserInformation.ColorCodes.Count = 0 Then
                    ' The user's codes are the template for the reset, so an empty list is
                    ' reloaded first.
                    _UserInformation.LoadColorCodes(sMessage)
                End If

                Try
                    For Each oColorCode In _Screenplay.ColorCodes
                        ' The first failed delete stops the reset before the in-memory list is
                        ' cleared, although codes deleted before it are already gone from the
                        ' database.
                        If Not Screenplay.FileIsReadOnly AndAlso Not oColorCode.Delete(sMessage) Then
                            SaveTheCatMain.ShowMessage("Unable to delete current color code due to: " & sMessage, 1)
                            Exit Sub
                        End If
                    Next
                    _Screenplay.ColorCodes.Clear()

                    For Each oUserCode In _UserInformation.ColorCodes ' Get Default list, update database, then add to local collection of Screenplay
                        Dim oColorCode As New ScreenplayClasses.ColorCode
                        ' Each copy keeps the user code's ID as well as its description and ARGB,
                        ' so a slot left on a card still points at a restored code when the user's
                        ' list holds that ID.
                        oColorCode.ColorCodeID = oUserCode.ColorCodeID
                        oColorCode.Description = oUserCode.Description
                        oColorCode.RedValue = oUserCode.RedValue
                        oColorCode.GreenValue = oUserCode.GreenValue
                        oColorCode.BlueValue = oUserCode.BlueValue
                        oColorCode.AlphaValue = oUserCode.AlphaValue
                        oColorCode.ScreenplayID = _Screenplay.ScreenplayID
                        ' A failed insert skips only that code; for read-only files the copies are
                        ' added to memory without an insert.
                        If Not Screenplay.FileIsReadOnly AndAlso Not oColorCode.InsertNewRecord(_Screenplay.Database, sMessage) Then
                            SaveTheCatMain.ShowMessage("Unable to restore the default color due to: " & sMessage, 1)
                        Else
                            _Screenplay.ColorCodes.Add(oColorCode)
                        End If
                        oColorCode = Nothing
                    Next
                Catch ex As Exception
                    With frmError
                        .SerialNumber = My.Settings.SerialNumber
                        .FileName = _Screenplay.Database.ConnectionString
                        .ErrorMessage = "Error deleting color codes for reset."
                        .ex = ex
                        .ShowDialog()
                    End With
                End Try
            End If
        Else
            Try
                ' Every user code is deleted in turn, and the first failure ends the reset before
                ' the list is cleared.
                For Each oColorCode In _UserInformation.ColorCodes ' remove userinstallation, then recreate default values
                    If Not oColorCode.Delete(sMessage) Then
                        SaveTheCatMain.ShowMessage("Unable to delete current color code due to: " & sMessage, 1)
                        Exit Sub
                    End If
                Next
                _UserInformation.ColorCodes.Clear()
                ' The grid is emptied first, so the virtual grid does not ask for rows of the
                ' cleared list while the defaults are recreated.
                grdColors.RowCount = 0

                ' The defaults refill the user's list, and the grid is resized to it below.
                _UserInformation.CreateDefaultColorCodes(sMessage)
            Catch ex As Exception
                With frmError
                    .SerialNumber = My.Settings.SerialNumber
                    .FileName = "Preferences"
                    .ErrorMessage = "Error restoring default color codes."
                    .ex = ex
                    .ShowDialog()
                End With
            End Try

            ' Runs even after an error, so the grid matches whatever the list now holds.
            grdColors.RowCount = _UserInformation.ColorCodes.Count
        End If
    End Sub

    ''' <summary>
    ''' The test uses Is, a reference comparison, and the first matching form in the open-forms
    ''' order is returned.
    ''' </summary>
    Private Function FindMainForm() As frmMain
        ' Returns the open main window showing this same Screenplay instance, or Nothing.
        For Each oForm In My.Application.OpenForms
            If TypeOf oForm Is frmMain AndAlso CType(oForm, frmMain).Screenplay Is _Screenplay Then
                Return CType(oForm, frmMain)
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' The help topic comes from the label's Tag, and the help window opens modeless, so this form
    ''' stays usable.
    ''' </summary>
    Private Sub lblColorCodeTip_Click(sender As Object, e As EventArgs) Handles lblColorCodeTip.Click
        Dim sTopic As String = sender.tag
        Dim oHelp As New frmHelp
        oHelp.HelpType = 1
        oHelp.Topic = sTopic
        oHelp.Show()
    End Sub
End Class
