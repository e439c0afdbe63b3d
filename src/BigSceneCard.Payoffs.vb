' Runs the pay-offs grid, the six color-legend labels, the thumbtack drag, the delete button, the
' emotional-change toggle and the font sizing on a large scene card. The pay-offs grid works in
' virtual mode: CellValueNeeded reads from _Payoffs, or from the working copy _PayoffInEdit for
' the row in _PayoffRowInEdit. CellValuePushed writes typed text into that copy, and RowValidated
' or CellEndEdit copies the text back to the list entry and saves. Most changes save the whole
' screenplay unless the file is read-only, then refresh this card, the small scene card and the
' main form's set-ups and pay-offs grids. Those grids are rebuilt by setting RowCount to zero and
' then to three rows per item, or one row when the list is empty.
Partial Public Class BigSceneCard
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' The tick column is handled here rather than in CellValuePushed. A SceneCardID of 0 means the
    ''' pay-off is on no card. A tick sets it to this card's id and an un-tick sets it back to 0.
    ''' The card's own Payoffs list is changed only when the save succeeds or is skipped because the
    ''' file is read-only.
    ''' </summary>
    Private Sub grdPayoffs_CellContentClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdPayoffs.CellContentClick
        Dim Failure As String = String.Empty
        ' RowIndex is -1 for a header click, so header clicks never toggle anything.
        If e.ColumnIndex = 0 AndAlso e.RowIndex >= 0 Then
            'The user checked or un-checked the Pay-off.
            Dim scp As ScreenplayClasses.ScenePayoff = Me._Payoffs(e.RowIndex)
            Try
                ' Example: a pay-off with SceneCardID 0 on card 42 becomes 42 and is added to the
                ' card's Payoffs; ticking it again sets 0 and removes it.
                If scp.SceneCardID = 0 Then
                    scp.SceneCardID = Me._SceneCard.SceneCardID
                    If Not Screenplay.FileIsReadOnly AndAlso Not Me._Screenplay.Save(Failure) Then
                        ShowMessage("Unable to save the screenplay due to: " & Failure, 1)
                    Else
                        Me._SceneCard.Payoffs.Add(scp)
                    End If
                Else
                    scp.SceneCardID = 0
                    If Not Screenplay.FileIsReadOnly AndAlso Not Me._Screenplay.Save(Failure) Then
                        ShowMessage("Unable to save the screenplay due to: " & Failure, 1)
                    Else
                        Me._SceneCard.Payoffs.Remove(scp)
                    End If
                End If
                ' Copies the new SceneCardID to the entry with the same ScenePayoffID in the
                ' screenplay-wide list, so that list agrees even when it holds a different object
                ' for the pay-off. The loop stops at the first match.
                For Each SCP2 As ScreenplayClasses.ScenePayoff In Me._Screenplay.ScenePayoffs
                    If SCP2.ScenePayoffID = scp.ScenePayoffID Then
                        SCP2.SceneCardID = scp.SceneCardID
                        Exit For
                    End If
                Next
            Catch ex As Exception
                With frmError
                    .SerialNumber = My.Settings.SerialNumber
                    .FileName = Me._Screenplay.Database.ConnectionString
                    .ErrorMessage = "Error saving screenplay after adding/removing pay-off from scene card with id = " & Me._SceneCard.SceneCardID & "."
                    .ex = ex
                    .ShowDialog()
                End With
            End Try

            ' Update the big scene card.
            Me.ConfigureIndicators()
            ' Update the small scene card.
            Me.UpdateSmallSceneCard(False)
            ' Resetting RowCount to zero before setting it again makes the main form's virtual
            ' grid ask again for every cell. The list is sorted first with the main form's
            ' SortRowsForGrid, so the rows come back in that order. Example: 4 pay-offs give 12
            ' rows, and none gives 1 row.
            CType(Me.FindForm, RensaVan.frmMain).grdPayoffs.RowCount = 0
            Me._Screenplay.ScenePayoffs.Sort(Function(x, y) CType(Me.FindForm, RensaVan.frmMain).SortRowsForGrid(x, y))
            If _Screenplay.ScenePayoffs.Count = 0 Then
                CType(Me.FindForm, RensaVan.frmMain).grdPayoffs.RowCount = 1
            Else
                CType(Me.FindForm, RensaVan.frmMain).grdPayoffs.RowCount = _Screenplay.ScenePayoffs.Count * 3
            End If
            ' The main form's set-ups grid is sorted and rebuilt the same way, three rows per
            ' set-up or one row when there are none.
            CType(Me.FindForm, RensaVan.frmMain).grdSetups.RowCount = 0
            Me._Screenplay.SceneSetups.Sort(Function(x, y) CType(Me.FindForm, RensaVan.frmMain).SortRowsForGrid(x, y))
            If _Screenplay.SceneSetups.Count = 0 Then
                CType(Me.FindForm, RensaVan.frmMain).grdSetups.RowCount = 1
            Else
                CType(Me.FindForm, RensaVan.frmMain).grdSetups.RowCount = _Screenplay.SceneSetups.Count * 3
            End If
        End If
    End Sub

    ''' <summary>
    ''' Entering column 1 on a row that already has pay-off text sends a Right arrow key, so the
    ''' current cell moves on. Only an empty text cell keeps the focus for typing.
    ''' </summary>
    Private Sub grdPayoffs_CellEnter(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdPayoffs.CellEnter
        If e.ColumnIndex = 1 Then
            If Me._Payoffs.Item(e.RowIndex).ScenePayoff.Length > 0 Then
                SendKeys.Send("{RIGHT}")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Supplies each cell's value on demand, because the grid holds no data of its own. Any
    ''' exception is shown in the error form instead of being passed back to the grid.
    ''' </summary>
    Private Sub grdPayoffs_CellValueNeeded(sender As Object, e As System.Windows.Forms.DataGridViewCellValueEventArgs) Handles grdPayoffs.CellValueNeeded
        Try
            ' An empty list, or the row just past the last pay-off, gets no value, so that row
            ' stays blank.
            If Me._Payoffs.Count = 0 Or e.RowIndex = Me._Payoffs.Count Then Exit Sub
            Dim scp As ScreenplayClasses.ScenePayoff = Nothing
            ' The row being edited shows the working copy, so typed text that is not yet committed
            ' stays visible when the row repaints.
            If e.RowIndex = _PayoffRowInEdit Then
                scp = _PayoffInEdit
            Else
                scp = Me._Payoffs.Item(e.RowIndex)
            End If
            Select Case Me.grdPayoffs.Columns.Item(e.ColumnIndex).Name
                Case "PayoffIncludedInScene"
                    ' Any positive SceneCardID shows as ticked, not only this card's id.
                    If scp.SceneCardID > 0 Then
                        e.Value = True
                    Else
                        e.Value = False
                    End If
                Case "PayoffPayoff"
                    e.Value = scp.ScenePayoff
                Case "PayoffSetup"
                    ' Cell text is empty when no set-up links to this pay-off. It is the set-up
                    ' text alone when that set-up is on no card. Otherwise it is the heading of
                    ' the set-up's scene, a line break, then the set-up text.
                    Dim sp As ScreenplayClasses.SceneSetup = Me._Screenplay.GetSetupForPayoff(scp.ScenePayoffID)
                    If sp Is Nothing Then
                        e.Value = String.Empty
                    ElseIf sp.SceneCardID = 0 Then
                        e.Value = sp.SceneSetup
                    Else
                        e.Value = Me._Screenplay.GetSceneForSceneCardID(sp.SceneCardID).Heading & vbCrLf & sp.SceneSetup
                    End If
                Case "PayoffUnlink"
                    ' The icon is picked from two facts, whether a set-up is linked and whether
                    ' the pay-off is on a card. Linked and on a card gives BreakTheLink. Unlinked,
                    ' on a card, and with at least one unlinked set-up in the screenplay gives
                    ' Link. Every other case gives BlankCat.
                    Dim R As New Resources.ResourceManager("RensaVan.Images", GetType(My.Resources.Images).Assembly)
                    If Me._Screenplay.GetSetupForPayoff(scp.ScenePayoffID) Is Nothing = False Then
                        If scp.SceneCardID > 0 Then
                            e.Value = R.GetObject("BreakTheLink")
                        Else
                            e.Value = R.GetObject("BlankCat")
                        End If
                    Else
                        If scp.SceneCardID > 0 Then
                            If Screenplay.AnyUnlinkedSetups() Then
                                e.Value = R.GetObject("Link")
                            Else
                                e.Value = R.GetObject("BlankCat")
                            End If
                        Else
                            e.Value = R.GetObject("BlankCat")
                        End If
                    End If
                ' The jump icon shows only when the linked set-up sits on a card (SceneCardID >
                ' 0). Otherwise the cell shows BlankCat.
                Case "PayoffJumpTo"
                    Dim R As New Resources.ResourceManager("RensaVan.Images", GetType(My.Resources.Images).Assembly)
                    Dim sp As ScreenplayClasses.SceneSetup = Me._Screenplay.GetSetupForPayoff(scp.ScenePayoffID)
                    If sp Is Nothing Then
                        e.Value = R.GetObject("BlankCat")
                    Else
                        If sp.SceneCardID > 0 Then
                            e.Value = R.GetObject("JumpStraightTo")
                        Else
                            e.Value = R.GetObject("BlankCat")
                        End If
                    End If
            End Select
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = CType(Me.FindForm(), frmMain).Screenplay.Database.ConnectionString
                .ErrorMessage = "Error getting value for pay-offs grid in big scene card."
                .ex = ex
                .ShowDialog()
            End With
        End Try
    End Sub

    ''' <summary>
    ''' Receives text typed into the grid. The text goes into the working copy only; the pay-off in
    ''' _Payoffs changes later, in grdPayoffs_RowValidated.
    ''' </summary>
    Private Sub grdPayoffs_CellValuePushed(sender As Object, e As System.Windows.Forms.DataGridViewCellValueEventArgs) Handles grdPayoffs.CellValuePushed

        Dim scp As ScreenplayClasses.ScenePayoff = Nothing
        Try
            ' Column 0 is the tick column, which grdPayoffs_CellContentClick handles.
            If e.ColumnIndex = 0 Then Exit Sub

            ' On the first pushed value of an edit, this builds the working copy field by field
            ' from the row's pay-off. Later pushes in the same edit reuse it, and the row number
            ' is recorded so CellValueNeeded shows the copy.
            If e.RowIndex < Me._Payoffs.Count Then
                If Me._PayoffInEdit Is Nothing Then
                    Me._PayoffInEdit = New ScreenplayClasses.ScenePayoff
                    Dim OriginalPayoff As ScreenplayClasses.ScenePayoff = Me._Payoffs.Item(e.RowIndex)
                    Me._PayoffInEdit.Database = OriginalPayoff.Database
                    Me._PayoffInEdit.SceneCardID = OriginalPayoff.SceneCardID
                    Me._PayoffInEdit.ScenePayoff = OriginalPayoff.ScenePayoff
                    Me._PayoffInEdit.ScenePayoffID = OriginalPayoff.ScenePayoffID
                End If
                scp = Me._PayoffInEdit
                Me._PayoffRowInEdit = e.RowIndex
            Else
                ' A row at or past the end of the list uses whatever working copy already exists
                ' and does not create one.
                scp = Me._PayoffInEdit
            End If

            Select Case Me.grdPayoffs.Columns.Item(e.ColumnIndex).Name
                Case "PayoffPayoff"
                    ' A value that is not a String, such as Nothing from a cleared cell, is stored
                    ' as an empty string.
                    If TypeOf e.Value Is String Then
                        scp.ScenePayoff = CType(e.Value, String)
                    Else
                        scp.ScenePayoff = String.Empty
                    End If
                    Me.Validate()
            End Select
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = CType(Me.FindForm(), frmMain).Screenplay.Database.ConnectionString
                .ErrorMessage = "Error updating value for pay-offs grid in big scene card."
                .ex = ex
                .ShowDialog()
            End With
        End Try
    End Sub

    Private Sub grdPayoffs_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles grdPayoffs.DragDrop
    End Sub

    Private Sub grdPayoffs_DragOver(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles grdPayoffs.DragOver
    End Sub

    ''' <summary>
    ''' When _RowScopeCommit is False, the row counts as dirty only while the current cell is dirty.
    ''' When it is True, Response keeps the value the grid passed in.
    ''' </summary>
    Private Sub grdPayoffs_RowDirtyStateNeeded(sender As Object, e As System.Windows.Forms.QuestionEventArgs) Handles grdPayoffs.RowDirtyStateNeeded
        If Not Me._RowScopeCommit Then
            e.Response = Me.grdPayoffs.IsCurrentCellDirty
        End If
    End Sub

    ''' <summary>
    ''' This handler serves both RowValidated and CellEndEdit, so it can run twice for one edit. The
    ''' second run finds _PayoffInEdit already Nothing and only clears the edit state.
    ''' </summary>
    Private Sub grdPayoffs_RowValidated(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdPayoffs.RowValidated, grdPayoffs.CellEndEdit
        Dim Failure As String = String.Empty
        ' The text is written back only when a working copy exists and the row maps to a pay-off
        ' in the list.
        If Not Me._PayoffInEdit Is Nothing AndAlso e.RowIndex < Me._Payoffs.Count Then
            ' Only the text goes back, the one value the grid edits; a tick made since stays.
            Me._Payoffs.Item(e.RowIndex).ScenePayoff = Me._PayoffInEdit.ScenePayoff
            Try
                ' Column 1 is the text column, the same one CellEnter checks, and it is repainted
                ' from the list entry after the save.
                If Not Screenplay.FileIsReadOnly Then If Me._Screenplay.Save(Failure) = False Then ShowMessage("Unable to save the screenplay due to: " & Failure, 1)
                Me.grdPayoffs.UpdateCellValue(1, e.RowIndex)
                ' A card being closed is off its form when its grid ends the edit.
                If Me.FindForm Is Nothing Then Exit Try
                Me.UpdateSmallSceneCard(False)
                ' Unlike the tick handler, this refresh does not re-sort the screenplay lists
                ' before rebuilding the main form's grids.
                CType(Me.FindForm, RensaVan.frmMain).grdSetups.RowCount = 0
                If _Screenplay.SceneSetups.Count = 0 Then
                    CType(Me.FindForm, RensaVan.frmMain).grdSetups.RowCount = 1
                Else
                    CType(Me.FindForm, RensaVan.frmMain).grdSetups.RowCount = _Screenplay.SceneSetups.Count * 3
                End If
                CType(Me.FindForm, RensaVan.frmMain).grdPayoffs.RowCount = 0
                If _Screenplay.ScenePayoffs.Count = 0 Then
                    CType(Me.FindForm, RensaVan.frmMain).grdPayoffs.RowCount = 1
                Else
                    CType(Me.FindForm, RensaVan.frmMain).grdPayoffs.RowCount = _Screenplay.ScenePayoffs.Count * 3
                End If
            Catch ex As Exception
                With frmError
                    .SerialNumber = My.Settings.SerialNumber
                    .FileName = Me._Screenplay.Database.ConnectionString
                    .ErrorMessage = "Error saving pay-off " & _PayoffInEdit.ScenePayoffID & " in scene card " & Me._SceneCard.SceneCardID & "."
                    .ex = ex
                    .ShowDialog()
                End With
            End Try
            ' The working copy is dropped after the Try whether or not the save worked, so the
            ' next edit starts a fresh copy from the list entry.
            Me._PayoffInEdit = Nothing
            Me._PayoffRowInEdit = -1
        ElseIf Me.grdPayoffs.ContainsFocus Then
            Me._PayoffInEdit = Nothing
            Me._PayoffRowInEdit = -1
        End If
    End Sub

    ''' <summary>
    ''' One handler serves all six color labels, and sender decides which ColorLegend id and label
    ''' change. The dialog runs with UseMode 2. Cancel disposes it and leaves the card and the
    ''' labels unchanged.
    ''' </summary>
    Private Sub lblColor1_Click(sender As Object, e As System.EventArgs) Handles lblColor1.Click, lblColor2.Click, lblColor3.Click, lblColor4.Click, lblColor5.Click, lblColor6.Click
        Dim frmColorCoding As frmColorCoding = New frmColorCoding
        frmColorCoding.Screenplay = Me._Screenplay
        frmColorCoding.UseMode = 2
        If frmColorCoding.ShowDialog = Windows.Forms.DialogResult.Cancel Then
            frmColorCoding.Dispose()
            frmColorCoding = Nothing
            Exit Sub
        End If
        ' The color is looked up before branching. A selected id of 0 paints the label white and
        ' does not use cc.
        Dim cc As ScreenplayClasses.ColorCode = Me._Screenplay.ColorForColorCodeID(frmColorCoding.SelectedColorID)
        If sender Is lblColor1 Then
            Me._SceneCard.ColorLegend1ID = frmColorCoding.SelectedColorID
            If frmColorCoding.SelectedColorID = 0 Then
                Me.lblColor1.BackColor = Color.White
            Else
                Me.lblColor1.BackColor = Color.FromArgb(cc.AlphaValue, cc.RedValue, cc.GreenValue, cc.BlueValue)
            End If
        ElseIf sender Is lblColor2 Then
            Me._SceneCard.ColorLegend2ID = frmColorCoding.SelectedColorID
            If frmColorCoding.SelectedColorID = 0 Then
                Me.lblColor2.BackColor = Color.White
            Else
                Me.lblColor2.BackColor = Color.FromArgb(cc.AlphaValue, cc.RedValue, cc.GreenValue, cc.BlueValue)
            End If
        ElseIf sender Is lblColor3 Then
            Me._SceneCard.ColorLegend3ID = frmColorCoding.SelectedColorID
            If frmColorCoding.SelectedColorID = 0 Then
                Me.lblColor3.BackColor = Color.White
            Else
                Me.lblColor3.BackColor = Color.FromArgb(cc.AlphaValue, cc.RedValue, cc.GreenValue, cc.BlueValue)
            End If
        ElseIf sender Is lblColor4 Then
            Me._SceneCard.ColorLegend4ID = frmColorCoding.SelectedColorID
            If frmColorCoding.SelectedColorID = 0 Then
                Me.lblColor4.BackColor = Color.White
            Else
                Me.lblColor4.BackColor = Color.FromArgb(cc.AlphaValue, cc.RedValue, cc.GreenValue, cc.BlueValue)
            End If
        ElseIf sender Is lblColor5 Then
            Me._SceneCard.ColorLegend5ID = frmColorCoding.SelectedColorID
            If frmColorCoding.SelectedColorID = 0 Then
                Me.lblColor5.BackColor = Color.White
            Else
                Me.lblColor5.BackColor = Color.FromArgb(cc.AlphaValue, cc.RedValue, cc.GreenValue, cc.BlueValue)
            End If
        ElseIf sender Is lblColor6 Then
            Me._SceneCard.ColorLegend6ID = frmColorCoding.SelectedColorID
            If frmColorCoding.SelectedColorID = 0 Then
                Me.lblColor6.BackColor = Color.White
            Else
                Me.lblColor6.BackColor = Color.FromArgb(cc.AlphaValue, cc.RedValue, cc.GreenValue, cc.BlueValue)
            End If
        End If
        ' The dialog is disposed only after its SelectedColorID has been read in every branch.
        frmColorCoding.Dispose()
        frmColorCoding = Nothing

        Dim Failure As String = String.Empty
        Try
            ' The new legend id is already set on the card in memory, so when the file is
            ' read-only it stays unsaved but still shows.
            If Screenplay.FileIsReadOnly = False Then
                If Me._Screenplay.Save(Failure) = False Then ShowMessage("Unable to save the screenplay due to: " & Failure, 1)
            End If
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = Me._Screenplay.Database.ConnectionString
                .ErrorMessage = "Error saving screenplay after changing color coding in scene card " & Me._SceneCard.SceneCardID & "."
                .ex = ex
                .ShowDialog()
            End With
        End Try

        ' Update the small scene card.
        Me.UpdateSmallSceneCard(False)

    End Sub

    Private Sub picThumbTack_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles picThumbTack.MouseDown
    End Sub

    ''' <summary>
    ''' Dragging with the left button builds a temporary small SceneCard for the same scene. It is
    ''' placed off-screen at -500,-500 and added to Controls so it can draw itself. It is rendered
    ''' into a bitmap that becomes the drag cursor, and then removed and disposed.
    ''' </summary>
    Private Sub picThumbTack_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles picThumbTack.MouseMove
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' Allow the user to drag this scene card.
            Dim SC As SceneCard = New SceneCard
            SC.Left = 1
            SC.BoardSections = Me._BoardSections
            SC.Screenplay = Me._Screenplay
            SC.SceneCard = Me.SceneCard
            SC.Visible = True
            SC.Left = -500
            SC.Top = -500
            Me.Controls.Add(SC)

            ' The bitmap is twice the card height plus 2 and 4 pixels wider than the card. The
            ' card is drawn into the lower part, leaving the upper part blank. Example: for a card
            ' 100 high, the bitmap is 202 high, the card is drawn from y 89, and the thumbtack and
            ' delete label are drawn 90 pixels below their own tops.
            Dim BM As Bitmap = New Bitmap(SC.Width + 4, (SC.Height * 2) + 2)
            SC.DrawToBitmap(BM, New Rectangle(0, SC.Height - 11, SC.Width, SC.Height))
            SC.picThumbTack.DrawToBitmap(BM, New Rectangle(SC.picThumbTack.Left, SC.picThumbTack.Top + SC.Height - 10, SC.picThumbTack.Width, SC.picThumbTack.Height))
            SC.lblDeleteCard.DrawToBitmap(BM, New Rectangle(SC.lblDeleteCard.Left, SC.lblDeleteCard.Top + SC.Height - 10, SC.lblDeleteCard.Width, SC.lblDeleteCard.Height))

            Me.Controls.Remove(SC)
            SC.Dispose()
            ' The cursor is handed to the main form through SceneCardCursor. The bitmap can be
            ' disposed once the icon handle exists.
            Dim IconHandle As IntPtr = BM.GetHicon
            CType(Me.FindForm, RensaVan.frmMain).SceneCardCursor = New Cursor(IconHandle)

            BM.Dispose()
            ' Starts the drag with the card's SceneCard object as the data and Move as the only
            ' allowed effect.
            Me.DoDragDrop(Me._SceneCard, DragDropEffects.Move)
        End If
    End Sub

    ''' <summary>
    ''' On a tick while _ReadyToDrag is set, the thumbtack switches to the pressed-down image and
    ''' the flag clears, so the swap happens once. Every tick hides the delete label.
    ''' </summary>
    Private Sub Timer1_Tick(sender As System.Object, e As System.EventArgs) Handles Timer1.Tick
        If Me._ReadyToDrag Then
            Dim R As New Resources.ResourceManager("RensaVan.Images", GetType(My.Resources.Images).Assembly)
            Me.picThumbTack.BackgroundImage = R.GetObject("SceneCardThumbDownPeru")
            Me._ReadyToDrag = False
        End If
        Me.lblDeleteCard.Visible = False
    End Sub

    Private Sub lblTitleBar_MouseMove(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles lblTitleBar.MouseMove
    End Sub

    ''' <summary>
    ''' Exactly one confirmation is shown. A card linked to a beat (BeatCardNumber &gt; 0) gets the
    ''' beat warning, and any other answer than No there skips the general prompt. Other cards get
    ''' the general prompt. Deletion itself is left to the main form.
    ''' </summary>
    Private Sub lblDeleteCard_Click(sender As System.Object, e As System.EventArgs) Handles lblDeleteCard.Click
        Dim PermitDelete As Boolean = False
        If Me._SceneCard.BeatCardNumber > 0 Then
            Dim Result As Windows.Forms.DialogResult = ShowMessage("This scene card is linked to a beat. If you delete this card, you will no longer have a card linked to the beat. Are you sure you want to delete it?", 2)
            If Result = Windows.Forms.DialogResult.No Then
                Exit Sub
            Else
                PermitDelete = True
            End If
        End If
        If PermitDelete = False Then
            Dim Result As Windows.Forms.DialogResult = ShowMessage("Are you sure you want to delete this scene card? If you might need it again, you can drag it to the Litter Box instead.", 2)
            If Result = Windows.Forms.DialogResult.No Then
                Exit Sub
            End If
        End If
        CType(Me.FindForm, RensaVan.frmMain).DeleteSceneCard(Me._SceneCard)
    End Sub

    ''' <summary>
    ''' Double-click cycles NotSet, Positive, Negative and back to NotSet. Any other value is left
    ''' as it is.
    ''' </summary>
    Private Sub lblEmotionalChangeType_DoubleClick(sender As System.Object, e As System.EventArgs) Handles lblEmotionalChangeType.DoubleClick
        Dim OrigType As Int16 = Me._SceneCard.EmotionalChangeType
        Select Case Me._SceneCard.EmotionalChangeType
            Case CommonEnumerations.SceneEmotionalChangeType.NotSet
                Me._SceneCard.EmotionalChangeType = CommonEnumerations.SceneEmotionalChangeType.Positive
            Case CommonEnumerations.SceneEmotionalChangeType.Positive
                Me._SceneCard.EmotionalChangeType = CommonEnumerations.SceneEmotionalChangeType.Negative
            Case CommonEnumerations.SceneEmotionalChangeType.Negative
                Me._SceneCard.EmotionalChangeType = CommonEnumerations.SceneEmotionalChangeType.NotSet
        End Select
        Dim Failure As String = String.Empty
        Try
            If Screenplay.FileIsReadOnly = False Then
                If Me._Screenplay.Save(Failure) = False Then ShowMessage("Unable to save the screenplay due to: " & Failure, 1)
            End If

            SetEmotionalChangeTypeColor()

            ' Update the small scene card.
            Me.UpdateSmallSceneCard(False)
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = Me._Screenplay.Database.ConnectionString
                .ErrorMessage = "Error saving screenplay after changing emotional change type in scene card " & Me._SceneCard.SceneCardID & "."
                .ex = ex
                .ShowDialog()
            End With
            ' The old type is restored only when an exception is thrown. A Save that returns False
            ' keeps the new value.
            Me._SceneCard.EmotionalChangeType = OrigType ' reset the value in case the save didn't happen.
        End Try
    End Sub

    ''' <summary>
    ''' Walks the control tree through late binding on Object. A control whose Tag text contains
    ''' label gets the font and is not searched further. Any other control, including one with no
    ''' Tag, is searched recursively. Example: a Tag of "LabelFont TextFont" matches both the label
    ''' pass and the text pass.
    ''' </summary>
    Private Sub SetFontForLabelInControl(f As Font, label As String, ObjectWithControls As Object)
        Try
            For Each control In ObjectWithControls.controls
                If control.tag Is Nothing OrElse control.tag.ToString.Contains(label) = False Then
                    SetFontForLabelInControl(f, label, control)
                Else
                    If control.tag.ToString.Contains(label) Then
                        control.font = f
                    End If
                End If
            Next
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = CType(Me.FindForm(), frmMain).Screenplay.Database.ConnectionString
                .ErrorMessage = "Error setting font in big scene card."
                .ex = ex
                .ShowDialog()
            End With
        End Try
    End Sub

    ''' <summary>
    ''' StandardFontSetting 1 to 4 maps to 8.25, 9, 9.75 and 11.25 points, keeping lblLocation's
    ''' family and style. Any other setting leaves NewFont as Nothing before the walk over controls
    ''' tagged "LabelFont".
    ''' </summary>
    Private Sub SetLabelFont()
        Try
            Dim labelFont As Font = Me.lblLocation.Font
            Dim NewFont As Font = Nothing
            Select Case Me._Screenplay.StandardFontSetting
                Case 1
                    NewFont = New Font(labelFont.FontFamily, 8.25, labelFont.Style)
                Case 2
                    NewFont = New Font(labelFont.FontFamily, 9.0, labelFont.Style)
                Case 3
                    NewFont = New Font(labelFont.FontFamily, 9.75, labelFont.Style)
                Case 4
                    NewFont = New Font(labelFont.FontFamily, 11.25, labelFont.Style)
            End Select
            SetFontForLabelInControl(NewFont, "LabelFont", Me)
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = CType(Me.FindForm(), frmMain).Screenplay.Database.ConnectionString
                .ErrorMessage = "Error setting label font in big scene card."
                .ex = ex
                .ShowDialog()
            End With
        End Try
    End Sub

    ''' <summary>
    ''' Same size table as SetLabelFont, but the family and style come from txtSceneStart and it
    ''' applies to controls tagged "TextFont".
    ''' </summary>
    Private Sub SetTextFont()
        Try
            Dim textFont As Font = txtSceneStart.Font
            Dim NewFont As Font = Nothing
            Select Case Me._Screenplay.StandardFontSetting
                Case 1
                    NewFont = New Font(textFont.FontFamily, 8.25, textFont.Style)
                Case 2
                    NewFont = New Font(textFont.FontFamily, 9.0, textFont.Style)
                Case 3
                    NewFont = New Font(textFont.FontFamily, 9.75, textFont.Style)
                Case 4
                    NewFont = New Font(textFont.FontFamily, 11.25, textFont.Style)
            End Select
            SetFontForLabelInControl(NewFont, "TextFont", Me)
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = CType(Me.FindForm(), frmMain).Screenplay.Database.ConnectionString
                .ErrorMessage = "Error setting text font in big scene card."
                .ex = ex
                .ShowDialog()
            End With
        End Try
    End Sub

    ''' <summary>
    ''' The set-ups grid's default cell font is replaced for settings 1 to 4 only. Any other setting
    ''' leaves the current font, and Refresh repaints with whichever font is set.
    ''' </summary>
    Private Sub SetSetupsGridFont()
        Try
            Dim textFont As Font = Me.grdSetups.DefaultCellStyle.Font
            Select Case Me._Screenplay.StandardFontSetting
                Case 1
                    Me.grdSetups.DefaultCellStyle.Font = New Font(textFont.FontFamily, 8.25, textFont.Style)
                Case 2
                    Me.grdSetups.DefaultCellStyle.Font = New Font(textFont.FontFamily, 9.0, textFont.Style)
                Case 3
                    Me.grdSetups.DefaultCellStyle.Font = New Font(textFont.FontFamily, 9.75, textFont.Style)
                Case 4
                    Me.grdSetups.DefaultCellStyle.Font = New Font(textFont.FontFamily, 11.25, textFont.Style)
            End Select
            Me.grdSetups.Refresh()
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = CType(Me.FindForm(), frmMain).Screenplay.Database.ConnectionString
                .ErrorMessage = "Error setting set-ups grid font in big scene card."
                .ex = ex
                .ShowDialog()
            End With
        End Try
    End Sub

    ''' <summary>
    ''' Same as SetSetupsGridFont, applied to the pay-offs grid.
    ''' </summary>
    Private Sub SetPayoffsGridFont()
        Try
            Dim textFont As Font = Me.grdPayoffs.DefaultCellStyle.Font
            Select Case Me._Screenplay.StandardFontSetting
                Case 1
                    Me.grdPayoffs.DefaultCellStyle.Font = New Font(textFont.FontFamily, 8.25, textFont.Style)
                Case 2
                    Me.grdPayoffs.DefaultCellStyle.Font = New Font(textFont.FontFamily, 9.0, textFont.Style)
                Case 3
                    Me.grdPayoffs.DefaultCellStyle.Font = New Font(textFont.FontFamily, 9.75, textFont.Style)
                Case 4
                    Me.grdPayoffs.DefaultCellStyle.Font = New Font(textFont.FontFamily, 11.25, textFont.Style)
            End Select
            Me.grdPayoffs.Refresh()
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = CType(Me.FindForm(), frmMain).Screenplay.Database.ConnectionString
                .ErrorMessage = "Error setting pay-offs grid font in big scene card."
                .ex = ex
                .ShowDialog()
            End With
        End Try
    End Sub

    ''' <summary>
    ''' Each click rebuilds _Payoffs through FillPayoffsList, which decides which pay-offs the grid
    ''' lists.
    ''' </summary>
    Private Sub chkPayoffsShowAll_Click(sender As Object, e As EventArgs) Handles chkPayoffsShowAll.Click
        Me.FillPayoffsList()
    End Sub

    ''' <summary>
    ''' A new, empty pay-off on this scene; its text cell opens for typing.
    ''' </summary>
    Private Sub cmdPayoffAdd_Click(sender As Object, e As EventArgs) Handles cmdPayoffAdd.Click
        ' Validate runs first so any pending grid edit is committed before the list changes. The
        ' pay-off is inserted into the database unless the file is read-only, and then added to
        ' both the screenplay's list and the card's list. After the grid is refilled, its text
        ' cell becomes current and BeginEdit(True) opens it with the contents selected.
        Dim Failure As String = String.Empty
        Dim NewPayoff As New ScreenplayClasses.ScenePayoff With {.SceneCardID = Me._SceneCard.SceneCardID}
        Try
            Me.Validate()
            If Not Screenplay.FileIsReadOnly AndAlso Not NewPayoff.InsertNewRecord(Me._Screenplay.Database, Failure) Then
                ShowMessage("Unable to add the pay-off due to: " & Failure, 1)
                Exit Sub
            End If
            Me._Screenplay.ScenePayoffs.Add(NewPayoff)
            Me._SceneCard.Payoffs.Add(NewPayoff)
            Me.FillPayoffsList()
            Me.SetupsChanged()
            Me.grdPayoffs.CurrentCell = Me.grdPayoffs.Rows(Me._Payoffs.IndexOf(NewPayoff)).Cells("PayoffPayoff")
            Me.grdPayoffs.BeginEdit(True)
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = Me._Screenplay.Database.ConnectionString
                .ErrorMessage = "Error adding pay-off in big scene card " & Me._SceneCard.SceneCardID & "."
                .ex = ex
                .ShowDialog()
            End With
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the pay-off in the current row after a Yes; the set-up linked to it loses the link.
    ''' </summary>
    Private Sub cmdPayoffDelete_Click(sender As Object, e As EventArgs) Handles cmdPayoffDelete.Click
        ' Nothing happens when the grid has no current row, and any answer other than Yes cancels.
        ' The database delete is skipped for a read-only file, but the pay-off is still removed
        ' from both lists.
        Dim Failure As String = String.Empty
        If Me.grdPayoffs.CurrentRow Is Nothing Then Exit Sub
        Dim scp As ScreenplayClasses.ScenePayoff = Me._Payoffs(Me.grdPayoffs.CurrentRow.Index)
        If ShowMessage("Are you sure you want to delete the pay-off: " & scp.ScenePayoff & "?", 2) <> DialogResult.Yes Then Exit Sub
        Try
            If Not Screenplay.FileIsReadOnly AndAlso Not scp.Delete(Failure) Then
                ShowMessage("Unable to delete the pay-off due to: " & Failure, 1)
                Exit Sub
            End If
            Me._Screenplay.ScenePayoffs.Remove(scp)
            Me._SceneCard.Payoffs.Remove(scp)
            ' A set-up linked to this pay-off gets ScenePayoffID 0 and is saved. The main form
            ' then refreshes the indicators of the scene card that holds that set-up.
            Dim sp As ScreenplayClasses.SceneSetup = Me._Screenplay.GetSetupForPayoff(scp.ScenePayoffID)
            If sp IsNot Nothing Then
                sp.ScenePayoffID = 0
                If Not Screenplay.FileIsReadOnly AndAlso Not sp.Save(Failure) Then ShowMessage("Unable to save the set-up due to: " & Failure, 1)
                CType(Me.FindForm, RensaVan.frmMain).RefreshSceneCardIndicators(Me._Screenplay.GetSceneForSceneCardID(sp.SceneCardID))
            End If
            ' The edit state is cleared because the grid is refilled and rows shift, so the row
            ' number in _PayoffRowInEdit would point at a different pay-off.
            Me._PayoffInEdit = Nothing
            Me._PayoffRowInEdit = -1
            Me.FillPayoffsList()
            Me.SetupsChanged()
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = Me._Screenplay.Database.ConnectionString
                .ErrorMessage = "Error deleting pay-off " & scp.ScenePayoffID & " in big scene card."
                .ex = ex
                .ShowDialog()
            End With
        End Try
    End Sub

End Class
