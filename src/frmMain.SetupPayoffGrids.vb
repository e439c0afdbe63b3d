' Drives the main form's set-up and pay-off grids, where each set-up or pay-off fills a block of
' three grid rows: its own scene heading and text, the text of the item it is linked to, and a
' thin coloured separator. The CellValueNeeded handlers supply cell values on demand from
' _Screenplay, CellFormatting styles the cells, and CellClick opens help, jumps to a scene through
' OpenBigSceneCard, or makes or breaks a link through a selector or confirmation dialog. A link is
' held in the set-up's ScenePayoffID, and the pay-off side finds its set-up through
' GetSetupForPayoff. After a link change the screenplay is saved unless it is read-only, grid row
' counts are reset so cells are fetched again, and both scene cards' indicators are refreshed. A
' grid with exactly one row is the placeholder for an empty list, and the _isClosing and _skipit
' flags cut the lookups short.
Imports SaveTheCat.SaveTheCatConstants
Imports SaveTheCat.SaveTheCatSharedFunctions
Imports RensaVan.ScreenplayClasses
Imports RensaVan.GeneralClasses
Imports System.Threading
Imports System.Windows.Forms
Imports System.Drawing

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Member variables and properties"

#End Region

    ''' <summary>
    ''' Handles clicks in the set-ups grid by working out which set-up and which of its three rows
    ''' was hit, then opening help, jumping to a scene, or linking or unlinking a pay-off.
    ''' </summary>
    Private Sub grdSetups_CellClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdSetups.CellClick
        Dim Setup As SceneSetup
        Dim WarningMsg As String = String.Empty

        Try
            ' Check if only 1 blank row
            If grdSetups.RowCount = 1 And e.ColumnIndex = 0 Then
                Dim HelpTopic As String = "SETUPPAYOFF"
                Dim HelpForm As frmHelp = New frmHelp()
                HelpForm.HelpType = HelpTypes.Cards
                HelpForm.Topic = HelpTopic
                HelpForm.Show()
                Exit Sub
            End If
            If grdSetups.RowCount = 1 Then Exit Sub
            ' Integer division maps a grid row to its set-up: rows 0 to 2 give set-up 0, and row 7
            ' gives set-up 2 (7 \ 3). A header click has RowIndex -1, which gives 0 here but -1
            ' for Mod 3, so none of the branches below match it.
            Setup = _Screenplay.SceneSetups(e.RowIndex \ 3)

            ' The cat icon on a set-up's first row opens help non-modally, so the grid stays
            ' usable.
            If e.RowIndex Mod 3 = 0 AndAlso e.ColumnIndex = 0 Then
                Dim HelpTopic As String = "SETUPPAYOFF"
                Dim HelpForm As frmHelp = New frmHelp()
                HelpForm.HelpType = HelpTypes.Cards
                HelpForm.Topic = HelpTopic
                HelpForm.Show()
            ElseIf e.RowIndex Mod 3 = 0 And e.ColumnIndex = 2 Then
                ' Go to the scene
                If (Setup.SceneCardID > 0) Then
                    ' A SceneCardID of 0 means the set-up sits on no scene, so the jump icon does
                    ' nothing. Otherwise the big scene card opens on its Setup tab.
                    OpenBigSceneCard(_Screenplay.GetSceneForSceneCardID(Setup.SceneCardID), False, ScreenplayComponents.Setup)
                End If
            ElseIf e.RowIndex Mod 3 = 1 And e.ColumnIndex = 2 Then
                ' Jump to Pay-off
                If (Setup.ScenePayoffID = 0) OrElse _Screenplay.GetPayoffForPayoffID(Setup.ScenePayoffID).SceneCardID = 0 Then Exit Sub
                ' The guard above uses OrElse, so GetPayoffForPayoffID runs only for a non-zero
                ' ID. The jump opens the linked pay-off's scene on the PayOff tab.
                OpenBigSceneCard(_Screenplay.GetSceneForSceneCardID(_Screenplay.GetPayoffForPayoffID(Setup.ScenePayoffID).SceneCardID), False, ScreenplayComponents.PayOff)
            ElseIf e.RowIndex Mod 3 = 1 And e.ColumnIndex = 0 Then
                ' Maybe Set-up/Pay-off link
                If Setup.ScenePayoffID = 0 Then
                    ' Set-up is unlinked. See if there are any scenes that are not linked (unlinked).
                    If Not _Screenplay.AnyUnlinkedPayoffs Then Exit Sub
                    ' Yes, there are possible links to re-establish
                    Dim frm As frmSetupPayoffSelector = New frmSetupPayoffSelector()
                    ' The set-up has no pay-off, and at least one pay-off is free to link. The
                    ' selector is given the screenplay and board sections and is asked for a
                    ' pay-off.
                    frm.Screenplay = _Screenplay
                    frm.BoardSections = _BoardSections
                    frm.SelectionType = ScreenplayComponents.PayOff
                    ' On OK, the chosen ScenePayoff's ID is written into this set-up. That set-up
                    ' field is the only place a link is recorded here.
                    If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                        ' Link the Set-up and Pay-off
                        Setup.ScenePayoffID = CType(frm.SelectedObject, ScenePayoff).ScenePayoffID
                        ' Save it all
                        Try
                            ' A read-only file is not saved, but the link change stays in memory.
                            ' A False result from Save is reported with the text left in
                            ' WarningMsg.
                            If Not _Screenplay.FileIsReadOnly Then
                                If Not _Screenplay.Save(WarningMsg) Then
                                    ShowMessage("Unable to save screenplay due to: " & WarningMsg, MessageTypes.Info)
                                End If
                            End If
                        Catch ex As Exception
                            ' Save errors are reported with the database connection string as the
                            ' file name. Execution then continues, so the grids are rebuilt even
                            ' after a failed save.
                            With frmError
                                .SerialNumber = My.Settings.SerialNumber
                                .FileName = _Screenplay.Database.ConnectionString
                                .ErrorMessage = "Error saving screenplay."
                                .ex = ex
                                .ShowDialog()
                            End With
                        End Try
                        ' Dropping RowCount to 0 and setting it back discards every row, so each
                        ' cell is requested again through CellValueNeeded. Both grids are rebuilt
                        ' because a link shows in each; for example, 4 set-ups give 12 rows.
                        grdSetups.RowCount = 0
                        grdSetups.RowCount = _Screenplay.SceneSetups.Count * 3
                        grdSetups.Refresh()
                        grdPayoffs.RowCount = 0
                        grdPayoffs.RowCount = _Screenplay.ScenePayoffs.Count * 3
                        grdPayoffs.Refresh()
                        ' Both scene cards touched by the new link get their indicators redrawn.
                        RefreshSceneCardIndicators(_Screenplay.GetSceneForSceneCardID(Setup.SceneCardID))
                        RefreshSceneCardIndicators(_Screenplay.GetSceneForSceneCardID(CType(frm.SelectedObject, ScenePayoff).SceneCardID))
                    End If
                    ' The selector is disposed whether it closed with OK or not.
                    frm.Dispose()
                    frm = Nothing

                Else
                    ' Set-up is already linked, prompt to see if they want to break the link
                    Dim frm As frmMessage = New frmMessage()
                    ' The set-up already has a pay-off, so clicking the break-link icon asks for
                    ' confirmation first.
                    frm.lblMessage.Text = "Are you sure you want to remove the link to the pay-off?"
                    frm.MessageType = MessageTypes.Ask
                    ' Only a No answer cancels. Any other dialog result goes on to remove the
                    ' link.
                    If frm.ShowDialog() = Windows.Forms.DialogResult.No Then
                        frm.Dispose()
                        Exit Sub
                    End If
                    frm.Dispose()
                    ' Remove the link
                    Dim PayOffID As Integer = Setup.ScenePayoffID
                    ' The pay-off ID is kept before it is cleared, so the pay-off's scene card can
                    ' still be found when indicators are refreshed below.
                    Setup.ScenePayoffID = 0
                    ' Save it all
                    Try
                        If Not _Screenplay.FileIsReadOnly Then
                            If Not _Screenplay.Save(WarningMsg) Then
                                ShowMessage("Unable to save screenplay due to: " & WarningMsg, MessageTypes.Info)
                            End If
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
                    ' Both grids are rebuilt so the pay-off no longer shows this set-up and this
                    ' set-up shows "NO PAY-OFF".
                    grdSetups.RowCount = 0
                    grdSetups.RowCount = _Screenplay.SceneSetups.Count * 3
                    grdSetups.Refresh()
                    grdPayoffs.RowCount = 0
                    grdPayoffs.RowCount = _Screenplay.ScenePayoffs.Count * 3
                    grdPayoffs.Refresh()
                    ' Uses the saved PayOffID, because Setup.ScenePayoffID is already 0 at this
                    ' point.
                    RefreshSceneCardIndicators(_Screenplay.GetSceneForSceneCardID(_Screenplay.GetPayoffForPayoffID(PayOffID).SceneCardID))
                    RefreshSceneCardIndicators(_Screenplay.GetSceneForSceneCardID(Setup.SceneCardID))
                End If
            End If
        Catch ex As Exception
            ' Any other failure in the handler is reported with the form's current file name
            ' instead of being thrown.
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _FileName
                .ErrorMessage = "Error clicking in cell in set-ups grid."
                .ex = ex
                .ShowDialog()
            End With
        End Try
    End Sub

    Private Sub grdSetups_CellEnter(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdSetups.CellEnter
        ' When focus enters the text column of a set-up's first row and that set-up already has
        ' text, a Right-arrow keystroke moves focus on to column 2. An empty set-up keeps focus in
        ' the cell.
        If _Screenplay.SceneSetups.Count > 0 AndAlso e.RowIndex Mod 3 = 0 AndAlso e.ColumnIndex = 1 Then
            ' Scene heading--see if there is already text there
            If _Screenplay.SceneSetups(e.RowIndex \ 3).SceneSetup.Length > 0 Then SendKeys.Send("{RIGHT}")    ' Doesnt work to beep, so move to next cell
        End If
    End Sub

    Private Sub grdSetups_CellFormatting(sender As Object, e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles grdSetups.CellFormatting
        Try
            ' No styling is done while the form is closing.
            If _isClosing Then Exit Sub
            ' Rows beyond the set-ups are left unstyled. With 2 set-ups the valid rows are 0 to 5,
            ' so row 6 exits here; with none, only the placeholder row 0 passes.
            If ((_Screenplay.SceneSetups.Count = 0) And (e.RowIndex > 0)) Then Exit Sub
            If ((_Screenplay.SceneSetups.Count > 0) And (e.RowIndex >= _Screenplay.SceneSetups.Count * 3)) Then Exit Sub
            If grdSetups.RowCount = 1 Then
                ' The placeholder row is drawn in white bold on Peru, with a matching selection
                ' colour so selecting it changes nothing.
                e.CellStyle.BackColor = Color.Peru
                e.CellStyle.ForeColor = Color.White
                e.CellStyle.SelectionBackColor = Color.Peru
                e.CellStyle.SelectionForeColor = Color.White
                e.CellStyle.Font = New Font(e.CellStyle.Font.FontFamily, 8.25, FontStyle.Bold)
            ElseIf e.RowIndex Mod 3 = 2 Then
                ' The third row of each block is a separator: Peru background and a 6-point font
                ' keep it thin and plain.
                e.CellStyle.BackColor = Color.Peru
                e.CellStyle.SelectionBackColor = Color.Peru
                e.CellStyle.SelectionForeColor = Color.White
                e.CellStyle.Font = New Font(e.CellStyle.Font.FontFamily, 6, FontStyle.Regular)
            Else
                ' The heading and linked-item rows are white. Their selection colours are also set
                ' to white on black, so clicking an icon or text cell does not show a highlight
                ' band.
                e.CellStyle.BackColor = Color.White
                If e.RowIndex Mod 3 = 0 Then
                    ' scene heading and BB
                    e.CellStyle.Font = New Font(e.CellStyle.Font.FontFamily, 8.25, FontStyle.Bold)
                    If e.ColumnIndex = 0 Then
                        ' On the first row, only the icon column's selection colour is overridden.
                        ' The text column keeps the grid's default selection style, since it can
                        ' be entered for typing.
                        e.CellStyle.SelectionBackColor = Color.White
                        e.CellStyle.SelectionForeColor = Color.Black
                    End If
                Else
                    ' pay-off
                    e.CellStyle.SelectionBackColor = Color.White
                    ' On the linked pay-off row, every column has its selection colours
                    ' overridden.
                    e.CellStyle.SelectionForeColor = Color.Black
                End If
            End If
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _FileName
                .ErrorMessage = "Error formatting cell in set-ups grid."
                .ex = ex
                .ShowDialog()
            End With
        End Try
    End Sub

    ''' <summary>
    ''' Supplies each set-up grid cell's value from the screenplay on demand. This handler and
    ''' CellClick must agree on which icon sits where, since clicks act by row and column alone.
    ''' </summary>
    Private Sub grdSetups_CellValueNeeded(sender As Object, e As System.Windows.Forms.DataGridViewCellValueEventArgs) Handles grdSetups.CellValueNeeded
        ' _skipit is checked before the Try, so this early exit skips all of the handler's work.
        If _skipit Then Exit Sub
        Dim Setup As SceneSetup
        Dim rm As System.Resources.ResourceManager

        Try
            If _isClosing Then Exit Sub
            ' The same row-range guard as CellFormatting: rows past the set-ups' blocks get no
            ' value.
            If ((_Screenplay.SceneSetups.Count = 0) And (e.RowIndex > 0)) Then Exit Sub
            If ((_Screenplay.SceneSetups.Count > 0) And (e.RowIndex >= _Screenplay.SceneSetups.Count * 3)) Then Exit Sub

            ' Images are looked up by name from the SaveTheCat.Images resources in the assembly
            ' that holds My.Resources.Images.
            rm = New System.Resources.ResourceManager("SaveTheCat.Images", GetType(My.Resources.Images).Assembly)
            ' The placeholder row shows "No Set-ups" with the cat icon, which opens help, and a
            ' blank icon.
            If grdSetups.RowCount = 1 Then
                If e.ColumnIndex = 1 Then
                    e.Value = "No Set-ups"
                ElseIf e.ColumnIndex = 0 Then
                    e.Value = rm.GetObject("cat")
                ElseIf e.ColumnIndex = 2 Then
                    e.Value = rm.GetObject("BlankCat")
                End If
                Exit Sub
            End If

            If _Screenplay.SceneSetups.Count = 0 Then Exit Sub
            ' The row-to-set-up mapping is the same as in CellClick.
            Setup = _Screenplay.SceneSetups(e.RowIndex \ 3)

            Select Case e.ColumnIndex
                Case 0                      ' Lock/Unlock cat
                    If e.RowIndex Mod 3 = 0 Then
                        ' The cat icon here is the one that opens help in CellClick.
                        e.Value = rm.GetObject("cat")
                    ElseIf e.RowIndex Mod 3 = 1 Then
                        ' Link/Unlink
                        If Setup.ScenePayoffID = 0 Then
                            ' Also check if there are any possible links
                            If _Screenplay.AnyUnlinkedPayoffs Then
                                ' An unlinked set-up shows the Link icon only when some pay-off is
                                ' free to link. This mirrors the AnyUnlinkedPayoffs check that
                                ' CellClick makes before it opens the selector.
                                e.Value = rm.GetObject("Link")
                            Else
                                e.Value = rm.GetObject("BlankCat")
                            End If
                        Else
                            ' A linked set-up shows BreakTheLink, matching the click branch that
                            ' asks to remove the link.
                            e.Value = rm.GetObject("BreakTheLink")
                        End If
                    Else
                        e.Value = rm.GetObject("BlankCat")
                    End If
                Case 1
                    If e.RowIndex Mod 3 = 0 Then
                        ' scene heading and BB
                        If _Screenplay.GetSceneForSceneCardID(Setup.SceneCardID) Is Nothing Then
                            e.Value = Setup.SceneSetup
                        Else
                            ' A set-up on a scene shows the scene heading, its page number and
                            ' then the set-up text on a second line. For example, a heading on
                            ' page 12 gives "heading (p. 12)", a line break, and the text. A
                            ' set-up on no scene shows just its text.
                            e.Value = _Screenplay.GetSceneForSceneCardID(Setup.SceneCardID).Heading & " (p. " & _Screenplay.GetSceneForSceneCardID(Setup.SceneCardID).PageNumber & ")" & vbCrLf & Setup.SceneSetup
                        End If
                    ElseIf e.RowIndex Mod 3 = 1 Then
                        ' pay-off
                        If Setup.ScenePayoffID = 0 Then
                            ' A set-up with no pay-off shows "NO PAY-OFF" on its second row.
                            e.Value = "NO PAY-OFF"
                        Else
                            Dim PayOff As ScenePayoff = _Screenplay.GetPayoffForPayoffID(Setup.ScenePayoffID)
                            Dim Scene As ScreenplayClasses.SceneCard = _Screenplay.GetSceneForSceneCardID(PayOff.SceneCardID)
                            If Scene Is Nothing Then
                                e.Value = PayOff.ScenePayoff
                            Else
                                ' The linked pay-off is shown like a set-up heading, or as bare
                                ' text when its scene card is not found.
                                e.Value = Scene.Heading & " (p. " & Scene.PageNumber & ")" & vbCrLf & PayOff.ScenePayoff
                            End If
                        End If
                    Else
                        ' The separator row carries no text.
                        e.Value = String.Empty
                    End If
                Case 2
                    ' Go to scene
                    If e.RowIndex Mod 3 = 0 Then
                        If Setup.SceneCardID > 0 Then
                            ' The jump icon appears only where CellClick would jump, which is when
                            ' the set-up has a SceneCardID above 0.
                            e.Value = rm.GetObject("JumpStraightTo")
                        Else
                            e.Value = rm.GetObject("BlankCat")
                        End If
                    ElseIf e.RowIndex Mod 3 = 1 Then
                        ' pay-off
                        If Setup.ScenePayoffID > 0 Then
                            ' On the pay-off row, the jump icon needs both a linked pay-off and a
                            ' scene card for that pay-off, which matches the guard in CellClick.
                            If _Screenplay.GetPayoffForPayoffID(Setup.ScenePayoffID).SceneCardID = 0 Then
                                e.Value = rm.GetObject("BlankCat")
                            Else
                                e.Value = rm.GetObject("JumpStraightTo")
                            End If
                        Else
                            e.Value = rm.GetObject("BlankCat")
                        End If
                    Else
                        e.Value = rm.GetObject("BlankCat")
                    End If
            End Select

        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _FileName
                .ErrorMessage = "Error getting value for cell in set-ups grid."
                .ex = ex
                .ShowDialog()
            End With
        End Try

    End Sub
    Private Sub grdPayoffs_CancelRowEdit(sender As Object, e As QuestionEventArgs) Handles grdPayoffs.CancelRowEdit
        ' Forgets which pay-off and row were being edited. A row of -1 marks that no row is in
        ' edit.
        _PayoffInEdit = Nothing
        _PayoffRowInEdit = -1
    End Sub

    ''' <summary>
    ''' Decides whether a pay-off grid cell may be edited. Edits are cancelled on the placeholder
    ''' row and everywhere except column 1 of a pay-off's first row.
    ''' </summary>
    Private Sub grdPayoffs_CellBeginEdit(sender As Object, e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles grdPayoffs.CellBeginEdit
        Try
            If grdPayoffs.RowCount = 1 Then
                e.Cancel = True
                Exit Sub
            End If
            ' Integer division maps the row to its pay-off, as in the other handlers.
            Dim PayOff As ScenePayoff = _Screenplay.ScenePayoffs(e.RowIndex \ 3)
            If e.RowIndex Mod 3 = 0 AndAlso e.ColumnIndex = 1 Then
                ' The heading text is editable only for a pay-off on no scene card (SceneCardID
                ' 0). A pay-off on a scene shows the scene heading there instead.
                If PayOff.SceneCardID > 0 Then   ' heading and bs only editable if unlinked
                    e.Cancel = True
                    Exit Sub
                End If
            Else
                ' The linked set-up row, the separator row and the icon columns can never be
                ' edited.
                e.Cancel = True
            End If
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _FileName
                .ErrorMessage = "Error beginning editing cell in pay-offs grid."
                .ex = ex
                .ShowDialog()
            End With
        End Try
    End Sub
    ''' <summary>
    ''' Mirrors the set-ups grid click handler for pay-offs. Because a pay-off holds no link of its
    ''' own, its set-up is found with GetSetupForPayoff.
    ''' </summary>
    Private Sub grdPayoffs_CellClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdPayoffs.CellClick
        Dim PayOff As ScenePayoff
        Dim WarningMsg As String = String.Empty
        Try
            ' Check if only 1 blank row
            If grdPayoffs.RowCount = 1 And e.ColumnIndex = 0 Then
                Dim HelpTopic As String = "SETUPPAYOFF"
                Dim HelpForm As frmHelp = New frmHelp()
                HelpForm.HelpType = HelpTypes.Cards
                HelpForm.Topic = HelpTopic
                HelpForm.Show()
                Exit Sub
            End If
            If grdPayoffs.RowCount = 1 Then Exit Sub
            ' Row 7, for example, maps to pay-off 2 (7 \ 3) and to its linked-set-up row (7 Mod 3
            ' = 1).
            PayOff = _Screenplay.ScenePayoffs(e.RowIndex \ 3)
            If e.RowIndex Mod 3 = 0 AndAlso e.ColumnIndex = 0 Then
                Dim HelpTopic As String = "SETUPPAYOFF"
                Dim HelpForm As frmHelp = New frmHelp()
                HelpForm.HelpType = HelpTypes.Cards
                HelpForm.Topic = HelpTopic
                HelpForm.Show()
            ElseIf e.RowIndex Mod 3 = 0 And e.ColumnIndex = 2 Then
                ' Go to the scene
                If (PayOff.SceneCardID > 0) Then
                    ' A pay-off with SceneCardID 0 is on no scene, so nothing opens. Otherwise the
                    ' scene card opens on its PayOff tab.
                    OpenBigSceneCard(_Screenplay.GetSceneForSceneCardID(PayOff.SceneCardID), False, ScreenplayComponents.PayOff)
                End If
            ElseIf e.RowIndex Mod 3 = 1 And e.ColumnIndex = 2 Then
                ' Jump to Set-up
                Dim Setup As SceneSetup = _Screenplay.GetSetupForPayoff(PayOff.ScenePayoffID)
                ' A pay-off that no set-up points to, or whose set-up is on no scene, has nothing to jump to.
                If Setup Is Nothing OrElse Setup.SceneCardID = 0 Then Exit Sub
                ' The set-up's scene opens on the Setup tab of the big scene card.
                Dim Scene As ScreenplayClasses.SceneCard = _Screenplay.GetSceneForSceneCardID(Setup.SceneCardID)
                OpenBigSceneCard(Scene, False, ScreenplayComponents.Setup)
            ElseIf e.RowIndex Mod 3 = 1 And e.ColumnIndex = 0 Then
                ' Maybe Set-up/Pay-off link
                Dim Setup As SceneSetup = _Screenplay.GetSetupForPayoff(PayOff.ScenePayoffID)
                ' Nothing means no set-up points at this pay-off, so the click offers to link one.
                If Setup Is Nothing Then
                    ' Pay-off is unlinked. See if there are any scenes that are not linked (unlinked).
                    If Not _Screenplay.AnyUnlinkedSetups Then Exit Sub
                    ' Yes, there are possible links to re-establish
                    Dim frm As frmSetupPayoffSelector = New frmSetupPayoffSelector()
                    ' The selector is asked for a set-up instead of a pay-off, so the chosen
                    ' object is cast to SceneSetup below.
                    frm.Screenplay = _Screenplay
                    frm.BoardSections = _BoardSections
                    frm.SelectionType = ScreenplayComponents.Setup
                    ' Linking writes this pay-off's ID into the chosen set-up, which keeps the
                    ' link stored on the set-up side as in the set-ups grid.
                    If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                        ' Link the Set-up and Pay-off
                        CType(frm.SelectedObject, SceneSetup).ScenePayoffID = PayOff.ScenePayoffID
                        ' Save it all
                        Try
                            ' As in the set-ups grid, a read-only file is not saved and a failed
                            ' Save reports WarningMsg.
                            If Not _Screenplay.FileIsReadOnly Then
                                If Not _Screenplay.Save(WarningMsg) Then
                                    ShowMessage("Unable to save screenplay due to: " & WarningMsg, MessageTypes.Info)
                                End If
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
                        ' Both grids are rebuilt, because the newly linked set-up also shows the
                        ' pay-off in the set-ups grid.
                        grdPayoffs.RowCount = 0
                        grdPayoffs.RowCount = _Screenplay.ScenePayoffs.Count * 3
                        grdPayoffs.Refresh()
                        grdSetups.RowCount = 0
                        grdSetups.RowCount = _Screenplay.SceneSetups.Count * 3
                        grdSetups.Refresh()
                        RefreshSceneCardIndicators(_Screenplay.GetSceneForSceneCardID(PayOff.SceneCardID))
                        ' Redraws the indicators of the chosen set-up's scene card as well as this
                        ' pay-off's card.
                        RefreshSceneCardIndicators(_Screenplay.GetSceneForSceneCardID(CType(frm.SelectedObject, SceneSetup).SceneCardID))
                    End If
                    frm.Dispose()
                    frm = Nothing
                Else
                    ' Pay-off is already linked, prompt to see if they want to break the link
                    Dim frm As frmMessage = New frmMessage()
                    frm.lblMessage.Text = "Are you sure you want to remove the link to the pay-off?"
                    frm.MessageType = MessageTypes.Ask
                    ' Only a No answer stops here. Any other result goes on to clear the set-up's
                    ' ScenePayoffID.
                    If frm.ShowDialog() = Windows.Forms.DialogResult.No Then
                        Exit Sub
                    End If
                    ' Remove the link
                    Setup.ScenePayoffID = 0
                    ' Save it all
                    Try
                        ' The cleared link is saved unless the file is read-only, with the same
                        ' error handling as the linking branch.
                        If Not _Screenplay.FileIsReadOnly Then
                            If Not _Screenplay.Save(WarningMsg) Then
                                ShowMessage("Unable to save screenplay due to: " & WarningMsg, MessageTypes.Info)
                            End If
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
                    ' The pay-offs grid is rebuilt so this pay-off now shows "NO SET-UP".
                    grdPayoffs.RowCount = 0
                    grdPayoffs.RowCount = _Screenplay.ScenePayoffs.Count * 3
                    grdPayoffs.Refresh()
                    ' Setup still holds its SceneCardID after its ScenePayoffID was cleared, so
                    ' its card can still be refreshed directly.
                    RefreshSceneCardIndicators(_Screenplay.GetSceneForSceneCardID(Setup.SceneCardID))
                    RefreshSceneCardIndicators(_Screenplay.GetSceneForSceneCardID(PayOff.SceneCardID))
                End If
            End If
        Catch ex As Exception
            ' Any other failure in the handler is shown through the error form with the current
            ' file name.
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _FileName
                .ErrorMessage = "Error clicking cell in pay-offs grid."
                .ex = ex
                .ShowDialog()
            End With
        End Try
    End Sub

    Private Sub grdPayoffs_CellEnter(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdPayoffs.CellEnter
        ' When focus enters a pay-off's heading cell that already has text, a Right-arrow
        ' keystroke moves focus on to the next column.
        If _Screenplay.ScenePayoffs.Count > 0 AndAlso e.RowIndex Mod 3 = 0 AndAlso e.ColumnIndex = 1 Then
            ' Scene heading--see if there is already text there
            If _Screenplay.ScenePayoffs(e.RowIndex \ 3).ScenePayoff.Length > 0 Then SendKeys.Send("{RIGHT}")
        End If

    End Sub

    ''' <summary>
    ''' Styles pay-off grid cells with the same scheme as the set-ups grid: a Peru placeholder, thin
    ''' Peru separators, and white heading and link rows.
    ''' </summary>
    Private Sub grdPayoffs_CellFormatting(sender As Object, e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles grdPayoffs.CellFormatting
        Try
            If _isClosing Then Exit Sub
            ' Rows past the pay-offs' blocks are skipped. For 3 pay-offs, rows 0 to 8 are styled.
            If ((_Screenplay.ScenePayoffs.Count = 0) And (e.RowIndex > 0)) Then Exit Sub
            If ((_Screenplay.ScenePayoffs.Count > 0) And (e.RowIndex >= _Screenplay.ScenePayoffs.Count * 3)) Then Exit Sub
            If grdPayoffs.RowCount = 1 Then
                e.CellStyle.BackColor = Color.Peru
                e.CellStyle.ForeColor = Color.White
                e.CellStyle.SelectionBackColor = Color.Peru
                e.CellStyle.SelectionForeColor = Color.White
                e.CellStyle.Font = New Font(e.CellStyle.Font.FontFamily, 8.25, FontStyle.Bold)
            ElseIf e.RowIndex Mod 3 = 2 Then
                ' The separator row is the third row of each pay-off's block.
                e.CellStyle.BackColor = Color.Peru
                e.CellStyle.SelectionBackColor = Color.Peru
                e.CellStyle.SelectionForeColor = Color.White
                e.CellStyle.Font = New Font(e.CellStyle.Font.FontFamily, 6, FontStyle.Regular)
            Else
                e.CellStyle.BackColor = Color.White
                If e.RowIndex Mod 3 = 0 Then
                    ' scene heading and BB
                    e.CellStyle.Font = New Font(e.CellStyle.Font.FontFamily, 8.25, FontStyle.Bold)
                    ' On the heading row, only the icon column's selection colours are
                    ' neutralised, leaving the editable text cell with its default highlight.
                    If e.ColumnIndex = 0 Then
                        e.CellStyle.SelectionBackColor = Color.White
                        e.CellStyle.SelectionForeColor = Color.Black
                    End If
                Else
                    ' pay-off
                    e.CellStyle.SelectionBackColor = Color.White
                    e.CellStyle.SelectionForeColor = Color.Black
                End If
            End If
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _FileName
                .ErrorMessage = "Error formatting cell in pay-offs grid."
                .ex = ex
                .ShowDialog()
            End With
        End Try
    End Sub

    ''' <summary>
    ''' Supplies pay-off grid cell values. Each check of a set-up, as opposed to a pay-off, goes
    ''' through GetSetupForPayoff, so each such cell runs that lookup again.
    ''' </summary>
    Private Sub grdPayoffs_CellValueNeeded(sender As Object, e As System.Windows.Forms.DataGridViewCellValueEventArgs) Handles grdPayoffs.CellValueNeeded
        If _skipit Then Exit Sub
        Dim PayOff As ScenePayoff
        Dim rm As System.Resources.ResourceManager

        Try
            If _isClosing Then Exit Sub
            If ((_Screenplay.ScenePayoffs.Count = 0) And (e.RowIndex > 0)) Then Exit Sub
            If ((_Screenplay.ScenePayoffs.Count > 0) And (e.RowIndex >= _Screenplay.ScenePayoffs.Count * 3)) Then Exit Sub

            ' Images come from the same named resource set as the set-ups grid.
            rm = New System.Resources.ResourceManager("SaveTheCat.Images", GetType(My.Resources.Images).Assembly)
            ' The placeholder row shows "No Pay-offs", the cat icon for help, and a blank icon.
            If grdPayoffs.RowCount = 1 Then
                If e.ColumnIndex = 1 Then
                    e.Value = "No Pay-offs"
                ElseIf e.ColumnIndex = 0 Then
                    e.Value = rm.GetObject("cat")
                ElseIf e.ColumnIndex = 2 Then
                    e.Value = rm.GetObject("BlankCat")
                End If
                Exit Sub
            End If

            If _Screenplay.ScenePayoffs.Count = 0 Then Exit Sub
            PayOff = _Screenplay.ScenePayoffs(e.RowIndex \ 3)

            Select Case e.ColumnIndex
                Case 0                      ' Lock/Unlock cat
                    If e.RowIndex Mod 3 = 0 Then
                        e.Value = rm.GetObject("cat")
                    ElseIf e.RowIndex Mod 3 = 1 Then
                        ' Link/Unlink
                        If _Screenplay.GetSetupForPayoff(PayOff.ScenePayoffID) Is Nothing Then
                            ' Also check if there are any possible links
                            If _Screenplay.AnyUnlinkedSetups Then
                                ' The Link icon appears only when this pay-off has no set-up and
                                ' some set-up is free to link, matching the AnyUnlinkedSetups
                                ' check in CellClick.
                                e.Value = rm.GetObject("Link")
                            Else
                                e.Value = rm.GetObject("BlankCat")
                            End If
                        Else
                            ' A pay-off that some set-up points to shows BreakTheLink.
                            e.Value = rm.GetObject("BreakTheLink")
                        End If
                    Else
                        e.Value = rm.GetObject("BlankCat")
                    End If
                Case 1
                    If e.RowIndex Mod 3 = 0 Then
                        ' scene heading and BC
                        If _Screenplay.GetSceneForSceneCardID(PayOff.SceneCardID) Is Nothing Then
                            e.Value = PayOff.ScenePayoff
                        Else
                            ' A pay-off on a scene shows the heading, the page number in brackets
                            ' and the pay-off text on a second line. Otherwise the pay-off text
                            ' stands alone.
                            e.Value = _Screenplay.GetSceneForSceneCardID(PayOff.SceneCardID).Heading & " (p. " & _Screenplay.GetSceneForSceneCardID(PayOff.SceneCardID).PageNumber & ")" & vbCrLf & PayOff.ScenePayoff
                        End If
                    ElseIf e.RowIndex Mod 3 = 1 Then
                        ' setup
                        Dim Setup As SceneSetup = _Screenplay.GetSetupForPayoff(PayOff.ScenePayoffID)
                        If Setup Is Nothing Then
                            ' With no set-up pointing at this pay-off, the second row shows "NO
                            ' SET-UP".
                            e.Value = "NO SET-UP"
                        Else
                            Dim Scene As ScreenplayClasses.SceneCard = _Screenplay.GetSceneForSceneCardID(Setup.SceneCardID)
                            If Scene Is Nothing Then
                                e.Value = Setup.SceneSetup
                            Else
                                ' The linked set-up is shown with its scene heading and page, or
                                ' as bare text when its scene card is not found.
                                e.Value = Scene.Heading & " (p. " & Scene.PageNumber & ")" & vbCrLf & Setup.SceneSetup
                            End If
                        End If
                    Else
                        e.Value = String.Empty
                    End If
                Case 2
                    ' Go to scene
                    If e.RowIndex Mod 3 = 0 Then
                        If PayOff.SceneCardID > 0 Then
                            ' The jump icon shows only for a pay-off on a scene card, as CellClick
                            ' requires.
                            e.Value = rm.GetObject("JumpStraightTo")
                        Else
                            e.Value = rm.GetObject("BlankCat")
                        End If
                    ElseIf e.RowIndex Mod 3 = 1 Then
                        ' setup
                        Dim Setup As SceneSetup = _Screenplay.GetSetupForPayoff(PayOff.ScenePayoffID)
                        If Not Setup Is Nothing Then
                            If Setup.SceneCardID > 0 Then
                                ' On the set-up row, the jump icon needs a linked set-up that is
                                ' on a scene. This mirrors the guard before the jump in CellClick.
                                e.Value = rm.GetObject("JumpStraightTo")
                            Else
                                e.Value = rm.GetObject("BlankCat")
                            End If
                        Else
                            e.Value = rm.GetObject("BlankCat")
                        End If
                    Else
                        e.Value = rm.GetObject("BlankCat")
                    End If
            End Select

        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _FileName
                .ErrorMessage = "Error getting value for cell in pay-offs grid."
                .ex = ex
                .ShowDialog()
            End With
        End Try
    End Sub

    ''' <summary>
    ''' Orders set-ups or pay-offs by the scene card they sit on; those on no card (ID 0) come first.
    ''' </summary>
    Public Function SortRowsForGrid(ByVal x As Object, ByVal y As Object) As Integer
        ' SceneCardID is resolved by late binding at run time, so x and y may be set-ups or
        ' pay-offs as long as each has that member. For example, x on card 0 and y on card 7 give
        ' 0.CompareTo(7) = -1, which puts x first.
        Return CInt(x.SceneCardID).CompareTo(CInt(y.SceneCardID))
    End Function

End Class

''' <summary>
''' What a link or a jump is about; as a tab of the big scene card, 2 is Set-ups and 3 Pay-offs.
''' </summary>
Public Enum ScreenplayComponents As Short
    ''' <summary>
    ''' This value is passed to OpenBigSceneCard when jumping to a set-up's scene, and as the
    ''' selector's SelectionType when a pay-off needs a set-up.
    ''' </summary>
    Setup = 2
    ''' <summary>
    ''' This value is passed when jumping to a pay-off's scene, and as the selector's SelectionType
    ''' when a set-up needs a pay-off.
    ''' </summary>
    PayOff = 3
End Enum
