' Supplies and styles the characters and locations grids cell by cell on request, laying out each
' character or location as three rows: name, description and a spacer. A lone row is a placeholder
' shown when the list is empty. The handlers also run the character and location detail views: the
' "six things" grid, the text fields and the gender buttons all write straight into the character
' held in _CharacterInEdit, and the screenplay is saved after each change unless the file is
' read-only. The six things grid holds typed text in _SixInEdit and _SixRowInEdit when a value is
' pushed, and copies it into the character when the cell edit ends or the row is validated. Random
' help tips are picked by ShowAutoTip and by the timer tick from the active control or beat
' section, and shown in a modal frmHelp.
Imports RensaVan.ScreenplayClasses
Partial Public Class frmMain
    Inherits Form


    ''' <summary>
    ''' Row r belongs to character r \ 3, and r Mod 3 picks its role: 0 is the bold name row, 1 the
    ''' description, 2 a small Peru spacer. For example, two characters fill rows 0 to 5.
    ''' </summary>
    Private Sub grdCharacters_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles grdCharacters.CellFormatting
        Try
            ' Rows outside the data keep their default style. With no characters only row 0, the
            ' placeholder, is formatted. With two characters, row 6 or later exits here.
            If _isClosing OrElse
                (_Screenplay.Characters.Count = 0 And e.RowIndex > 0) OrElse
                (_Screenplay.Characters.Count > 0 And e.RowIndex >= _Screenplay.Characters.Count * 3) Then Exit Sub

            ' A single row occurs only as the placeholder: one character already gives three rows.
            If grdCharacters.RowCount = 1 Then
                e.CellStyle.BackColor = Color.Peru
                e.CellStyle.ForeColor = Color.White
                e.CellStyle.SelectionBackColor = Color.Peru
                e.CellStyle.SelectionForeColor = Color.White
                e.CellStyle.Font = New Font(e.CellStyle.Font, FontStyle.Bold)
            ElseIf (e.RowIndex Mod 3) = 2 Then
                e.CellStyle.BackColor = Color.Peru
                e.CellStyle.SelectionBackColor = Color.Peru
                e.CellStyle.SelectionForeColor = Color.White
                ' The spacer text is drawn in 6-point regular type, which keeps the separator band
                ' thin.
                e.CellStyle.Font = New Font(e.CellStyle.Font.FontFamily, 6, FontStyle.Regular)
            Else
                e.CellStyle.BackColor = Color.White

                ' On the name row only the image cell (column 0) gets white selection colours. The
                ' name cell keeps the grid's own selection highlight, so a selected character
                ' shows only on its name.
                If (e.RowIndex Mod 3) = 0 Then
                    e.CellStyle.Font = New Font(e.CellStyle.Font, FontStyle.Bold)
                    If e.ColumnIndex = 0 Then
                        e.CellStyle.SelectionBackColor = Color.White
                        e.CellStyle.SelectionForeColor = Color.Black
                    End If
                Else
                    ' Description rows never show a selection highlight in either column.
                    e.CellStyle.SelectionBackColor = Color.White
                    e.CellStyle.SelectionForeColor = Color.Black
                End If
            End If
        Catch ex As Exception
            ' Errors open the shared frmError dialog, with the serial number and file name passed
            ' in as properties before ShowDialog.
            frmError.SerialNumber = My.Settings.SerialNumber
            frmError.FileName = _FileName
            frmError.ErrorMessage = "Error formatting a cell in the charactes grid."
            frmError.ex = ex
            frmError.ShowDialog()
        End Try
    End Sub

    ''' <summary>
    ''' Column 1 gets text and column 0 an image. The same row mapping as
    ''' grdCharacters_CellFormatting is used: row \ 3 is the character index and row Mod 3 the role.
    ''' </summary>
    Private Sub grdCharacters_CellValueNeeded(sender As Object, e As DataGridViewCellValueEventArgs) Handles grdCharacters.CellValueNeeded
        Try
            ' Unlike the formatting handler, this guard also exits when the grid has no rows at
            ' all.
            If _isClosing OrElse
                grdCharacters.RowCount = 0 OrElse
                (_Screenplay.Characters.Count = 0 And e.RowIndex > 0) OrElse
                (_Screenplay.Characters.Count > 0 And e.RowIndex >= _Screenplay.Characters.Count * 3) Then Exit Sub

            ' This is the placeholder row for an empty list: a label in the name column and a
            ' stock picture in the image column.
            If grdCharacters.RowCount = 1 Then
                If e.ColumnIndex = 1 Then
                    e.Value = "No Characters"
                Else
                    ' Images are looked up by resource name in the RensaVan.Images resources of
                    ' the assembly that holds My.Resources.Images.
                    Dim rm As New Resources.ResourceManager("RensaVan.Images", GetType(My.Resources.Images).Assembly)
                    e.Value = rm.GetObject("cat60x60")
                End If
            Else
                If e.ColumnIndex = 1 Then   ' Name column
                    If (e.RowIndex Mod 3) = 0 Then
                        ' Example: row 7 gives 7 \ 3 = 2 and 7 Mod 3 = 1, so it shows the third
                        ' character's description.
                        e.Value = _Screenplay.Characters.Item(e.RowIndex \ 3).CharacterName
                    ElseIf (e.RowIndex Mod 3) = 1 Then
                        e.Value = _Screenplay.Characters.Item(e.RowIndex \ 3).Description
                    Else
                        e.Value = String.Empty
                    End If
                Else    ' Image column
                    Dim rm As New Resources.ResourceManager("RensaVan.Images", GetType(My.Resources.Images).Assembly)
                    If (e.RowIndex Mod 3) = 0 Then
                        Dim FoundImage As Boolean = False

                        ' Each character object flagged with PrimaryDisplayFlag = 1 is matched by
                        ' ID against the screenplay's attachments. Exit For ends only the inner
                        ' search, so when several objects are flagged, the last one with a
                        ' matching attachment supplies the thumbnail.
                        For Each co As CharacterObject In _Screenplay.Characters.Item(e.RowIndex \ 3).CharacterObjects
                            If co.PrimaryDisplayFlag = 1 Then
                                For Each ao As ScreenplayClasses.AttachedObject In _Screenplay.AttachedObjects
                                    If ao.AttachedObjectID = co.AttachedObjectID Then
                                        e.Value = GetThumbnailForAttachedObject(ao.AttachedObjectID)
                                        FoundImage = True
                                        Exit For
                                    End If
                                Next
                            End If
                        Next

                        ' A character with no flagged, matching attachment gets the generic
                        ' character picture.
                        If Not FoundImage Then e.Value = rm.GetObject("GenericCharacter")
                    ElseIf (e.RowIndex Mod 3) = 1 Then
                        ' Description rows show the cat60x60 picture and spacer rows show
                        ' BlankCat, so the image column never stays empty inside a character's
                        ' block.
                        e.Value = rm.GetObject("cat60x60")
                    Else
                        e.Value = rm.GetObject("BlankCat")
                    End If
                End If
            End If
        Catch ex As Exception
            frmError.SerialNumber = My.Settings.SerialNumber
            frmError.FileName = _FileName
            frmError.ErrorMessage = "Error getting a cell value in the charactes grid."
            frmError.ex = ex
            frmError.ShowDialog()
        End Try
    End Sub

    ''' <summary>
    ''' Styles the locations grid the way grdCharacters_CellFormatting styles the characters grid.
    ''' </summary>
    Private Sub grdLocations_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles grdLocations.CellFormatting
        Try
            ' The guard is the same as for characters, keyed on SceneLocations: with three
            ' locations, rows 0 to 8 are styled.
            If _isClosing OrElse
                (_Screenplay.SceneLocations.Count = 0 And e.RowIndex > 0) OrElse
                (_Screenplay.SceneLocations.Count > 0 And e.RowIndex >= _Screenplay.SceneLocations.Count * 3) Then Exit Sub

            If grdLocations.RowCount = 1 Then
                e.CellStyle.BackColor = Color.Peru
                e.CellStyle.ForeColor = Color.White
                e.CellStyle.SelectionBackColor = Color.Peru
                e.CellStyle.SelectionForeColor = Color.White
                e.CellStyle.Font = New Font(e.CellStyle.Font, FontStyle.Bold)
            ElseIf (e.RowIndex Mod 3) = 2 Then
                e.CellStyle.BackColor = Color.Peru
                e.CellStyle.SelectionBackColor = Color.Peru
                e.CellStyle.SelectionForeColor = Color.White
                e.CellStyle.Font = New Font(e.CellStyle.Font.FontFamily, 6, FontStyle.Regular)
            Else
                e.CellStyle.BackColor = Color.White

                If (e.RowIndex Mod 3) = 0 Then
                    e.CellStyle.Font = New Font(e.CellStyle.Font, FontStyle.Bold)
                    If e.ColumnIndex = 0 Then
                        e.CellStyle.SelectionBackColor = Color.White
                        e.CellStyle.SelectionForeColor = Color.Black
                    End If
                Else
                    e.CellStyle.SelectionBackColor = Color.White
                    e.CellStyle.SelectionForeColor = Color.Black
                End If
            End If
        Catch ex As Exception
            ' Unlike the character handlers, errors here go through
            ' SaveTheCatMain.ShowErrorMessage rather than filling frmError by hand.
            SaveTheCatMain.ShowErrorMessage(_FileName, "Error formatting a cell in the locations grid.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Three rows per location (name, description, spacer), as in grdCharacters_CellValueNeeded.
    ''' </summary>
    Private Sub grdLocations_CellValueNeeded(sender As Object, e As DataGridViewCellValueEventArgs) Handles grdLocations.CellValueNeeded
        Try
            If _isClosing OrElse
                grdLocations.RowCount = 0 OrElse
                (_Screenplay.SceneLocations.Count = 0 And e.RowIndex > 0) OrElse
                (_Screenplay.SceneLocations.Count > 0 And e.RowIndex >= _Screenplay.SceneLocations.Count * 3) Then Exit Sub

            ' The resource manager is created once, before any branch, because every image branch
            ' below needs it.
            Dim rm As New Resources.ResourceManager("RensaVan.Images", GetType(My.Resources.Images).Assembly)
            If grdLocations.RowCount = 1 Then
                If e.ColumnIndex = 1 Then
                    e.Value = "No Locations"
                Else
                    e.Value = rm.GetObject("cat60x60")
                End If
            ElseIf e.ColumnIndex = 1 Then
                Select Case e.RowIndex Mod 3
                    Case 0
                        ' Example: row 4 gives 4 \ 3 = 1 and 4 Mod 3 = 1, so it shows the second
                        ' location's Description, and row 3 shows its Location.
                        e.Value = _Screenplay.SceneLocations.Item(e.RowIndex \ 3).Location
                    Case 1
                        e.Value = _Screenplay.SceneLocations.Item(e.RowIndex \ 3).Description
                    Case Else
                        e.Value = String.Empty
                End Select
            ElseIf (e.RowIndex Mod 3) = 0 Then
                ' The generic picture is set first and replaced for each primary-flagged object,
                ' so the last qualifying object wins.
                e.Value = rm.GetObject("GenericLocation")
                For Each lo As ScreenplayClasses.SceneLocationObject In _Screenplay.SceneLocations.Item(e.RowIndex \ 3).LocationObjects
                    ' The attachment must exist before its thumbnail replaces the generic picture.
                    ' GetThumbnailForAttachedObject would otherwise return Nothing and leave an
                    ' empty image cell.
                    If lo.PrimaryDisplayFlag = 1 AndAlso _Screenplay.GetAttachedObjectForAttachedObjectID(lo.AttachedObjectID) IsNot Nothing Then
                        e.Value = GetThumbnailForAttachedObject(lo.AttachedObjectID)
                    End If
                Next
            ElseIf (e.RowIndex Mod 3) = 1 Then
                e.Value = rm.GetObject("cat60x60")
            Else
                e.Value = rm.GetObject("BlankCat")
            End If
        Catch ex As Exception
            SaveTheCatMain.ShowErrorMessage(_FileName, "Error getting a cell value in the locations grid.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' PopupTypes counts the tip categories to draw from. The logline tips (1) are always counted.
    ''' One more is added when OKToAddSceneCards is true, and one for each of four beat-section
    ''' ranges that holds at least one scene card. The random draw then selects a category by
    ''' position in that count.
    ''' </summary>
    Private Sub ShowAutoTip()
        Dim PopupTypes As Integer = 1
        Dim PopupNumber As Integer = 0


        ' Each of the four loops below adds at most one, thanks to Exit For. Sections 8 and 13
        ' fall in no range and add nothing, so PopupTypes ranges from 1 to 6.
        If OKToAddSceneCards() Then PopupTypes += 1

        ' Cards in sections 1 to 7 count toward the first board-section range.
        For Each sc As ScreenplayClasses.SceneCard In Screenplay.SceneCards
            If (sc.CurrentBeatSection >= 1 And sc.CurrentBeatSection <= 7) Then
                PopupTypes += 1
                Exit For
            End If
        Next

        ' The second range covers sections 9 to 12.
        For Each sc As ScreenplayClasses.SceneCard In Screenplay.SceneCards
            If (sc.CurrentBeatSection >= 9 And sc.CurrentBeatSection <= 12) Then
                PopupTypes += 1
                Exit For
            End If
        Next

        ' The third range covers sections 14 to 18.
        For Each sc As ScreenplayClasses.SceneCard In Screenplay.SceneCards
            If (sc.CurrentBeatSection >= 14 And sc.CurrentBeatSection <= 18) Then
                PopupTypes += 1
                Exit For
            End If
        Next

        ' The fourth range covers sections 19 and 20.
        For Each sc As ScreenplayClasses.SceneCard In Screenplay.SceneCards
            If (sc.CurrentBeatSection >= 19 And sc.CurrentBeatSection <= 20) Then
                PopupTypes += 1
                Exit For
            End If
        Next

        Dim Count As Integer = 0
        Dim TipType As String = String.Empty
        ' Random.Next excludes its upper bound, so Popup runs from 1 to PopupTypes. With
        ' PopupTypes at 1, Next(1, 2) returns 1 and a logline tip is used.
        Dim Popup As Integer = _Random.Next(1, PopupTypes + 1)

        ' Cases follow the count alone. With PopupTypes at 3, case 3 can be drawn whichever range
        ' supplied the third point. The case is not tied to which range was found.
        Select Case Popup
            Case 1
                ' Next(1, 8) gives 1 to 7, so the topic is LOGLINEPOPUP1 through LOGLINEPOPUP7.
                Count = _Random.Next(1, 8)
                TipType = "LOGLINEPOPUP" & Count.ToString
            Case 2
                ' Next(1, 6) gives 1 to 5, so the topic is BEATSPOPUP1 through BEATSPOPUP5.
                Count = _Random.Next(1, 6)
                TipType = "BEATSPOPUP" & Count.ToString
            Case 3
                Dim Genre As String = Screenplay.Genre
                Count = 0
                ' The draw from 1 to 10 is repeated only while it lands on 8, the genre tip, and
                ' the screenplay has no genre text.
                Do While Count = 0
                    Count = _Random.Next(1, 11)
                    ' And binds tighter than Or, so this reads (Genre.Length > 0 And Count = 8) Or
                    ' Count <> 8. Any draw other than 8 is kept, and 8 is kept only when a genre
                    ' is set.
                    If Genre.Length > 0 And Count = 8 Or Count <> 8 Then Exit Do
                    Count = 0
                Loop

                ' A genre of "Ab Cd" becomes the topic GENREABCDPOPUP: spaces are removed and the
                ' text is upper-cased.
                If Count = 8 Then
                    Genre = Genre.Replace(" ", "").ToUpper
                    TipType = "GENRE" & Genre & "POPUP"
                Else
                    If Count < 8 Then
                        ' Counts 1 to 7 give BOARDSECTION1POPUP1 to BOARDSECTION1POPUP7.
                        TipType = "BOARDSECTION1POPUP" & Count.ToString
                    Else
                        ' Counts 9 and 10 give ATTABOYSTUCK1 and ATTABOYSTUCK2.
                        TipType = "ATTABOYSTUCK" & (Count - 8).ToString
                    End If
                End If
            ' This case is the same as case 3, with the section tips taken from
            ' BOARDSECTION2POPUP.
            Case 4
                Dim Genre As String = Screenplay.Genre
                Count = 0
                Do While Count = 0
                    Count = _Random.Next(1, 11)
                    If Genre.Length > 0 And Count = 8 Or Count <> 8 Then Exit Do
                    Count = 0
                Loop

                If Count = 8 Then
                    Genre = Genre.Replace(" ", "").ToUpper
                    TipType = "GENRE" & Genre & "POPUP"
                Else
                    If Count < 8 Then
                        TipType = "BOARDSECTION2POPUP" & Count.ToString
                    Else
                        TipType = "ATTABOYSTUCK" & (Count - 8).ToString
                    End If
                End If
            Case 5
                Dim Genre As String = Screenplay.Genre
                Count = 0
                Do While Count = 0
                    ' For the last two sections the draw is 1 to 8. The value 6 stands for the
                    ' genre tip, 1 to 5 for section tips, and 7 and 8 for ATTABOYSTUCK1 and
                    ' ATTABOYSTUCK2.
                    Count = _Random.Next(1, 9)
                    If Genre.Length > 0 And Count = 6 Or Count <> 6 Then Exit Do
                    Count = 0
                Loop

                If Count = 6 Then
                    Genre = Genre.Replace(" ", "").ToUpper
                    TipType = "GENRE" & Genre & "POPUP"
                Else
                    If Count < 6 Then
                        TipType = "BOARDSECTION3POPUP" & Count.ToString
                    Else
                        TipType = "ATTABOYSTUCK" & (Count - 6).ToString
                    End If
                End If
            ' This case is the same as case 5, with the section tips taken from
            ' BOARDSECTION4POPUP.
            Case 6
                Dim Genre As String = Screenplay.Genre
                Count = 0
                Do While Count = 0
                    Count = _Random.Next(1, 9)
                    If Genre.Length > 0 And Count = 6 Or Count <> 6 Then Exit Do
                    Count = 0
                Loop

                If Count = 6 Then
                    Genre = Genre.Replace(" ", "").ToUpper
                    TipType = "GENRE" & Genre & "POPUP"
                Else
                    If Count < 6 Then
                        TipType = "BOARDSECTION4POPUP" & Count.ToString
                    Else
                        TipType = "ATTABOYSTUCK" & (Count - 6).ToString
                    End If
                End If
        End Select

        If TipType <> String.Empty Then
            ' HelpType 1 with Topic set to the key built above opens the help form on that tip.
            Dim AutoTip As frmHelp = New frmHelp With {
                .HelpType = 1,
                .Topic = TipType
            }

            ' The tip is modal, and the form is disposed once the user closes it.
            AutoTip.ShowDialog()
            AutoTip.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' The timer is off while a tip is open, so no second tip can queue behind the modal dialog. It
    ''' is switched on again afterwards, which restarts the interval. _timerFired records that a
    ''' tick has happened.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        _timerFired = True

        Timer1.Enabled = False

        Dim Count As Int16 = 0
        Dim TipType As String = String.Empty

        ' The tip follows the control recorded in _ActiveControlName. It is a logline tip for the
        ' logline box and a beats tip for the beats grid. Otherwise it depends on the active scene
        ' card's beat section.
        If _ActiveControlName = "txtLogline" Then
            Count = _Random.Next(1, 8)
            TipType = "LOGLINEPOPUP" & Count.ToString
        ElseIf _ActiveControlName = "grdBeats" Then
            Count = _Random.Next(1, 6)
            TipType = "BEATSPOPUP" & Count.ToString
        Else
            If ActiveSceneCard IsNot Nothing Then
                ' Sections 1 to 7 and 9 to 12 draw from 1 to 7. Sections 14 to 17, 19 and 20 draw
                ' from 1 to 5. Any other section, or no active card, leaves TipType empty.
                Select Case ActiveSceneCard.SceneCard.CurrentBeatSection
                    Case 1 To 7
                        Count = _Random.Next(1, 8)
                        If Count = 8 Then
                            ' A genre topic built here has no GENRE prefix and is taken from the
                            ' genre combo box text, unlike the keys built in ShowAutoTip.
                            TipType = Me.cmbGenre.Text.Replace(" ", "").ToUpper & "POPUP"
                        Else
                            TipType = "BOARDSECTION1POPUP" & Count.ToString
                        End If
                    Case 9 To 12
                        Count = _Random.Next(1, 8)
                        If Count = 8 Then
                            TipType = Me.cmbGenre.Text.Replace(" ", "").ToUpper & "POPUP"
                        Else
                            TipType = "BOARDSECTION2POPUP" & Count.ToString
                        End If
                    Case 14 To 17
                        Count = _Random.Next(1, 6)
                        If Count = 6 Then
                            TipType = Me.cmbGenre.Text.Replace(" ", "").ToUpper & "POPUP"
                        Else
                            TipType = "BOARDSECTION3POPUP" & Count.ToString
                        End If
                    Case 19, 20
                        Count = _Random.Next(1, 6)
                        If Count = 6 Then
                            TipType = Me.cmbGenre.Text.Replace(" ", "").ToUpper & "POPUP"
                        Else
                            TipType = "BOARDSECTION4POPUP" & Count.ToString
                        End If
                End Select
            End If
        End If

        ' An empty TipType, from an unmatched section, skips the dialog, but the timer is still
        ' re-enabled below.
        If TipType <> String.Empty Then
            Dim AutoTip As frmHelp = New frmHelp With {
                .HelpType = 1,
                .Topic = TipType
            }

            AutoTip.ShowDialog()
            AutoTip.Dispose()
        End If

        Timer1.Enabled = True
    End Sub

    ''' <summary>
    ''' Validate runs first so pending edits in the detail text boxes reach
    ''' txtCharacterName_Validated while _CharacterInEdit is still set. Those handlers exit once it
    ''' is Nothing, so clearing it earlier would drop the last edit.
    ''' </summary>
    Private Sub cmdCloseCharacterDetail_Click(sender As Object, e As EventArgs) Handles cmdCloseCharacterDetail.Click
        Dim Msg As String = String.Empty

        Validate()

        _CharacterInEdit = Nothing
        _CharacterRowInEdit = -1
        ' The beat-section character link is cleared together with the character in edit.
        _Screenplay.BeatSectionCharacterID = Nothing

        Try
            If Not _Screenplay.FileIsReadOnly Then
                If Not _Screenplay.Save(Msg) Then
                    ' The OkCancel style is passed, but the button the user picks is not read.
                    SaveTheCatMain.ShowMessage("Unable to save screenplay due to: " & Msg, MsgBoxStyle.OkCancel)
                End If
            End If
        Catch ex As Exception
            frmError.SerialNumber = My.Settings.SerialNumber
            ' For save errors the database connection string is reported in place of the file
            ' name.
            frmError.FileName = _Screenplay.Database.ConnectionString
            frmError.ErrorMessage = "Error saving screenplay."
            frmError.ex = ex
            frmError.ShowDialog()
        End Try

        ' Setting the six things grid and the attachment grid to zero rows stops them asking for
        ' values of a character that is no longer in edit.
        Me.grdSixThings.RowCount = 0
        Me.grdCharacterAttachments.RowCount = 0
        ' The detail panel is hidden and the list grid shown again, together with hiding the
        ' scroll bar and both delete commands.
        Me.pnlCharacter.Visible = False
        Me.grdCharacters.Visible = True
        Me.sbrCharacterVertical.Visible = False
        Me.mnuSCharacterDelete.Visible = False
        Me.tbCharacterDelete.Visible = False
    End Sub

    Private Sub cmdCloseLocationDetail_Click(sender As Object, e As EventArgs) Handles cmdCloseLocationDetail.Click
        Dim Msg As String = String.Empty

        ' As for characters, a pending field edit is committed before _LocationInEdit is cleared.
        Validate()

        _LocationInEdit = Nothing
        _LocationRowInEdit = -1

        Try
            If Not _Screenplay.FileIsReadOnly Then
                If Not _Screenplay.Save(Msg) Then
                    ' 1 is the numeric value of MsgBoxStyle.OkCancel, the style the character
                    ' version passes by name.
                    SaveTheCatMain.ShowMessage("Unable to save screenplay due to: " & Msg, 1)
                End If
            End If
        Catch ex As Exception
            SaveTheCatMain.ShowErrorMessage(_Screenplay.Database.ConnectionString, "Error saving screenplay.", ex)
        End Try

        ' Only the attachment grid is emptied here, since locations have no six things grid.
        Me.grdLocationAttachments.RowCount = 0
        Me.pnlLocation.Visible = False
        Me.grdLocations.Visible = True
        Me.sbrLocationVertical.Visible = False
        Me.mnuSLocationDelete.Visible = False
        Me.tbLocationDelete.Visible = False
    End Sub

    ''' <summary>
    ''' The six things grid has six three-row groups: a numbered header row, then a description row
    ''' and a notes row. Header rows (row Mod 3 = 0) cannot be edited.
    ''' </summary>
    Private Sub grdSixThings_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles grdSixThings.CellBeginEdit
        If e.RowIndex Mod 3 = 0 Then e.Cancel = True
    End Sub

    Private Sub grdSixThings_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles grdSixThings.CellFormatting
        ' Row 18, just past the six groups, keeps the default style.
        If _isClosing OrElse e.RowIndex = 18 Then Exit Sub

        ' Header rows are Peru with bold, centred white text. The other rows are white with black
        ' text in both normal and selected states, so selection never shows.
        If e.RowIndex Mod 3 = 0 Then
            e.CellStyle.BackColor = Color.Peru
            e.CellStyle.ForeColor = Color.White
            e.CellStyle.SelectionBackColor = Color.Peru
            e.CellStyle.SelectionForeColor = Color.White
            e.CellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            e.CellStyle.Font = New Font(e.CellStyle.Font, FontStyle.Bold)
        Else
            e.CellStyle.BackColor = Color.White
            e.CellStyle.ForeColor = Color.Black
            e.CellStyle.SelectionBackColor = Color.White
            e.CellStyle.SelectionForeColor = Color.Black
        End If
    End Sub

    ''' <summary>
    ''' Values come from _CharacterInEdit. With no character in edit, cells are left empty.
    ''' </summary>
    Private Sub grdSixThings_CellValueNeeded(sender As Object, e As DataGridViewCellValueEventArgs) Handles grdSixThings.CellValueNeeded
        Try
            If _isClosing OrElse e.RowIndex = 18 OrElse _CharacterInEdit Is Nothing Then Exit Sub

            If e.RowIndex Mod 3 = 0 Then
                ' Header rows show the group number: row 9 gives 9 \ 3 + 1 = 4.
                e.Value = e.RowIndex \ 3 + 1
            Else
                Dim s As String = String.Empty
                ' The row being edited shows the cached text, so a redraw before the value is
                ' committed does not bring back the stored value.
                If e.RowIndex = _SixRowInEdit Then
                    s = _SixInEdit
                Else
                    Select Case e.RowIndex Mod 3
                        Case 1
                            ' Example: row 10 has 10 Mod 3 = 1 and 10 \ 3 + 1 = 4, so it shows
                            ' NeedsFixing4.
                            Select Case e.RowIndex \ 3 + 1
                                Case 1
                                    s = _CharacterInEdit.NeedsFixing1
                                Case 2
                                    s = _CharacterInEdit.NeedsFixing2
                                Case 3
                                    s = _CharacterInEdit.NeedsFixing3
                                Case 4
                                    s = _CharacterInEdit.NeedsFixing4
                                Case 5
                                    s = _CharacterInEdit.NeedsFixing5
                                Case 6
                                    s = _CharacterInEdit.NeedsFixing6
                            End Select

                            ' An empty stored value shows the word "Description" as a prompt. The
                            ' same is done with "Notes" below.
                            If s = String.Empty Then s = "Description"
                        Case 2
                            Select Case e.RowIndex \ 3 + 1
                                Case 1
                                    s = _CharacterInEdit.NeedsFixing1Notes
                                Case 2
                                    s = _CharacterInEdit.NeedsFixing2Notes
                                Case 3
                                    s = _CharacterInEdit.NeedsFixing3Notes
                                Case 4
                                    s = _CharacterInEdit.NeedsFixing4Notes
                                Case 5
                                    s = _CharacterInEdit.NeedsFixing5Notes
                                Case 6
                                    s = _CharacterInEdit.NeedsFixing6Notes
                            End Select

                            If s = String.Empty Then s = "Notes"
                    End Select
                End If

                e.Value = s
            End If
        Catch ex As Exception
            frmError.SerialNumber = My.Settings.SerialNumber
            frmError.FileName = _FileName
            frmError.ErrorMessage = "Error getting a cell value in the six things grid."
            frmError.ex = ex
            frmError.ShowDialog()
        End Try
    End Sub

    ''' <summary>
    ''' A pushed value is cached in _SixInEdit, and for rows 0 to 17 the row is recorded in
    ''' _SixRowInEdit. It reaches the character only in grdSixThings_RowValidated.
    ''' </summary>
    Private Sub grdSixThings_CellValuePushed(sender As Object, e As DataGridViewCellValueEventArgs) Handles grdSixThings.CellValuePushed
        Try
            If e.RowIndex < 18 Then
                ' When no row is in edit yet, the cache is first filled from the character's
                ' stored field, with a prompt word turned back into empty text.
                If _SixRowInEdit = -1 Then
                    Select Case e.RowIndex Mod 3
                        Case 1
                            Select Case e.RowIndex \ 3 + 1
                                Case 1
                                    _SixInEdit = _CharacterInEdit.NeedsFixing1
                                Case 2
                                    _SixInEdit = _CharacterInEdit.NeedsFixing2
                                Case 3
                                    _SixInEdit = _CharacterInEdit.NeedsFixing3
                                Case 4
                                    _SixInEdit = _CharacterInEdit.NeedsFixing4
                                Case 5
                                    _SixInEdit = _CharacterInEdit.NeedsFixing5
                                Case 6
                                    _SixInEdit = _CharacterInEdit.NeedsFixing6
                            End Select

                            If _SixInEdit = "Description" Then _SixInEdit = String.Empty
                        Case 2
                            Select Case e.RowIndex \ 3 + 1
                                Case 1
                                    _SixInEdit = _CharacterInEdit.NeedsFixing1Notes
                                Case 2
                                    _SixInEdit = _CharacterInEdit.NeedsFixing2Notes
                                Case 3
                                    _SixInEdit = _CharacterInEdit.NeedsFixing3Notes
                                Case 4
                                    _SixInEdit = _CharacterInEdit.NeedsFixing4Notes
                                Case 5
                                    _SixInEdit = _CharacterInEdit.NeedsFixing5Notes
                                Case 6
                                    _SixInEdit = _CharacterInEdit.NeedsFixing6Notes
                            End Select

                            If _SixInEdit = "Notes" Then _SixInEdit = String.Empty
                    End Select
                End If

                ' The pushed value then replaces the cache. Anything that is not a String, such as
                ' Nothing from a cleared cell, becomes empty text.
                If TypeOf e.Value Is String Then
                    _SixInEdit = TryCast(e.Value, String)
                Else
                    _SixInEdit = String.Empty
                End If

                _SixRowInEdit = e.RowIndex
            Else
                ' Past row 17 the value is cached but _SixRowInEdit stays unchanged, so it is not
                ' stored for that row.
                If TypeOf e.Value Is String Then
                    _SixInEdit = TryCast(e.Value, String)
                Else
                    _SixInEdit = String.Empty
                End If
            End If

        Catch ex As Exception
            frmError.SerialNumber = My.Settings.SerialNumber
            frmError.FileName = _FileName
            frmError.ErrorMessage = "Error updating a cell value in the six things grid."
            frmError.ex = ex
            frmError.ShowDialog()
        End Try
    End Sub

    Private Sub grdSixThings_RowDirtyStateNeeded(sender As Object, e As QuestionEventArgs) Handles grdSixThings.RowDirtyStateNeeded
        ' With _RowScopeCommit False, the grid is told whether the current cell has uncommitted
        ' edits. When it is True, the response is left as the grid raised it.
        If Not _RowScopeCommit Then
            e.Response = grdSixThings.IsCurrentCellDirty
        End If
    End Sub

    ''' <summary>
    ''' This runs on both CellEndEdit and RowValidated. After the first run clears _SixRowInEdit,
    ''' the second finds nothing pending, so the text is stored and saved once.
    ''' </summary>
    Private Sub grdSixThings_RowValidated(sender As Object, e As DataGridViewCellEventArgs) Handles grdSixThings.RowValidated, grdSixThings.CellEndEdit
        Dim msg As String = String.Empty

        Try
            ' Header rows hold no data, so nothing is ever committed from them.
            If e.RowIndex Mod 3 = 0 Then Exit Sub

            If _SixRowInEdit <> -1 AndAlso e.RowIndex < 18 Then
                ' The target field is chosen from this event's row index: row Mod 3 picks
                ' description or notes, and row \ 3 + 1 picks the item number.
                Select Case e.RowIndex Mod 3
                    Case 1
                        Select Case e.RowIndex \ 3 + 1
                            Case 1
                                _CharacterInEdit.NeedsFixing1 = _SixInEdit
                            Case 2
                                _CharacterInEdit.NeedsFixing2 = _SixInEdit
                            Case 3
                                _CharacterInEdit.NeedsFixing3 = _SixInEdit
                            Case 4
                                _CharacterInEdit.NeedsFixing4 = _SixInEdit
                            Case 5
                                _CharacterInEdit.NeedsFixing5 = _SixInEdit
                            Case 6
                                _CharacterInEdit.NeedsFixing6 = _SixInEdit
                        End Select
                    Case 2
                        Select Case e.RowIndex \ 3 + 1
                            Case 1
                                _CharacterInEdit.NeedsFixing1Notes = _SixInEdit
                            Case 2
                                _CharacterInEdit.NeedsFixing2Notes = _SixInEdit
                            Case 3
                                _CharacterInEdit.NeedsFixing3Notes = _SixInEdit
                            Case 4
                                _CharacterInEdit.NeedsFixing4Notes = _SixInEdit
                            Case 5
                                _CharacterInEdit.NeedsFixing5Notes = _SixInEdit
                            Case 6
                                _CharacterInEdit.NeedsFixing6Notes = _SixInEdit
                        End Select
                End Select

                ' The cache is cleared before saving, so a failed save still leaves the grid
                ' showing the character's values.
                _SixInEdit = String.Empty
                _SixRowInEdit = -1

                Try
                    If Not _Screenplay.FileIsReadOnly Then
                        If Not _Screenplay.Save(msg) Then
                            SaveTheCatMain.ShowMessage("Unable to save screenplay due to: " & msg, MsgBoxStyle.OkCancel)
                        End If
                    End If
                Catch ex As Exception
                    frmError.SerialNumber = My.Settings.SerialNumber
                    frmError.FileName = _Screenplay.Database.ConnectionString
                    frmError.ErrorMessage = "Error saving screenplay."
                    frmError.ex = ex
                    frmError.ShowDialog()
                End Try
            ElseIf Me.grdSixThings.ContainsFocus Then
                _SixInEdit = String.Empty
                _SixRowInEdit = -1
            End If
        Catch ex As Exception
            frmError.SerialNumber = My.Settings.SerialNumber
            frmError.FileName = _FileName
            frmError.ErrorMessage = "Error after validating the six things grid."
            frmError.ex = ex
            frmError.ShowDialog()
        End Try
    End Sub

    ''' <summary>
    ''' Each detail text box writes its text to the matching property of _CharacterInEdit, then the
    ''' screenplay is saved. Nothing is stored while splLogline is hidden or no character is in
    ''' edit.
    ''' </summary>
    Private Sub txtCharacterName_Validated(sender As Object, e As EventArgs) Handles txtCharacterName.Validated, txtAge.Validated, txtCharacterDescription.Validated, txtCharacterNotes.Validated, txtCharacterNeeds.Validated, txtCharacterWants.Validated
        Dim msg As String = String.Empty

        Try
            If Not Me.splLogline.Visible OrElse _CharacterInEdit Is Nothing Then Exit Sub

            If sender Is Me.txtCharacterName Then
                ' Names are stored upper-cased, and the list is re-sorted by name because a rename
                ' can change the character's position.
                Me.txtCharacterName.Text = Me.txtCharacterName.Text.ToUpper
                _CharacterInEdit.CharacterName = Me.txtCharacterName.Text
                _Screenplay.Characters.Sort(AddressOf SortCharactersByName)
                For Each c As Character In _Screenplay.Characters
                    If c Is _CharacterInEdit Then
                        ' The new list index gives the grid row of the name: index 2 is row 6.
                        _CharacterRowInEdit = _Screenplay.Characters.IndexOf(c)
                        Me.grdCharacters.CurrentCell = Me.grdCharacters.Rows.Item(_CharacterRowInEdit * 3).Cells(1)
                        Me.cmdNextCharacter.Visible = False
                        Me.cmdPreviousCharacter.Visible = False
                        ' With four characters (12 rows), index 2 at row 6 shows both buttons,
                        ' because 6 > 0 and 6 < 9. Index 3 at row 9 hides Next.
                        If _CharacterRowInEdit * 3 > 0 Then Me.cmdPreviousCharacter.Visible = True
                        If _CharacterRowInEdit * 3 < Me.grdCharacters.RowCount - 3 Then Me.cmdNextCharacter.Visible = True
                        Exit For
                    End If
                Next
                ' In board view 2 the character filter list is rebuilt so that it shows the new
                ' name.
                If _Screenplay.BoardView = 2 Then Me.RefreshCharacterFilterList()
                Me.grdCharacters.Refresh()
            ElseIf sender Is Me.txtCharacterDescription Then
                _CharacterInEdit.Description = Me.txtCharacterDescription.Text
            ElseIf sender Is Me.txtCharacterNotes Then
                _CharacterInEdit.Notes = Me.txtCharacterNotes.Text
            ElseIf sender Is Me.txtAge Then
                _CharacterInEdit.Age = Me.txtAge.Text
            ElseIf sender Is Me.txtCharacterWants Then
                _CharacterInEdit.Wants = Me.txtCharacterWants.Text
            ElseIf sender Is Me.txtCharacterNeeds Then
                _CharacterInEdit.Needs = Me.txtCharacterNeeds.Text
            End If

            Try
                If Not _Screenplay.FileIsReadOnly Then
                    If Not _Screenplay.Save(msg) Then
                        SaveTheCatMain.ShowMessage("Unable to save screenplay due to: " & msg, MsgBoxStyle.OkCancel)
                    End If
                End If
            Catch ex As Exception
                SaveTheCatMain.ShowErrorMessage(_FileName, "Error saving screenplay.", ex)
            End Try

            ' The grid is redrawn after any field changes, because the list shows name and
            ' description.
            Me.grdCharacters.Refresh()
        Catch ex As Exception
            SaveTheCatMain.ShowErrorMessage(_FileName, "Error after validating a character field.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Validate commits the current character's pending edits before the edit state is cleared. The
    ''' move then depends on the first selected cell being the current character's name row: it goes
    ''' three rows down and opens that character through grdCharacters_CellClick.
    ''' </summary>
    Private Sub cmdNextCharacter_Click(sender As Object, e As EventArgs) Handles cmdNextCharacter.Click
        Try
            Validate()

            _CharacterInEdit = Nothing
            _CharacterRowInEdit = -1

            ' The button is only visible when a next character exists, so the +3 row is in range.
            If Me.cmdNextCharacter.Visible Then
                Me.grdCharacters.CurrentCell = Me.grdCharacters.Rows.Item(Me.grdCharacters.SelectedCells.Item(0).RowIndex + 3).Cells(1)
                ' SelectedCells is read again after CurrentCell has moved, so the click handler
                ' gets the new row.
                grdCharacters_CellClick(sender, New DataGridViewCellEventArgs(1, Me.grdCharacters.SelectedCells.Item(0).RowIndex))
            End If
        Catch ex As Exception
            frmError.SerialNumber = My.Settings.SerialNumber
            frmError.FileName = _FileName
            frmError.ErrorMessage = "Error moving to the next character."
            frmError.ex = ex
            frmError.ShowDialog()
        End Try
    End Sub

    Private Sub cmdPreviousCharacter_Click(sender As Object, e As EventArgs) Handles cmdPreviousCharacter.Click
        Try
            Validate()

            _CharacterInEdit = Nothing
            _CharacterRowInEdit = -1

            If Me.cmdPreviousCharacter.Visible Then
                ' -3 moves to the previous character's name row.
                Me.grdCharacters.CurrentCell = Me.grdCharacters.Rows.Item(Me.grdCharacters.SelectedCells.Item(0).RowIndex - 3).Cells(1)
                ' As for Next, the row passed is the one just selected.
                grdCharacters_CellClick(sender, New DataGridViewCellEventArgs(1, Me.grdCharacters.SelectedCells.Item(0).RowIndex))
            End If
        Catch ex As Exception
            SaveTheCatMain.ShowErrorMessage(_FileName, "Error moving to the previous character.", ex)
        End Try
    End Sub

    Private Sub cmdNextLocation_Click(sender As Object, e As EventArgs) Handles cmdNextLocation.Click, cmdPreviousLocation.Click
        Try
            Validate()

            _LocationInEdit = Nothing
            _LocationRowInEdit = -1

            ' Each location takes three rows: +3 is the next location's name row, -3 the previous.
            Dim RowStep As Integer = If(sender Is Me.cmdPreviousLocation, -3, 3)
            ' The button that was clicked must be visible, which shows that a location exists in
            ' that direction.
            If CType(sender, Control).Visible Then
                Me.grdLocations.CurrentCell = Me.grdLocations.Rows.Item(Me.grdLocations.SelectedCells.Item(0).RowIndex + RowStep).Cells(1)
                ' Opening the newly selected location goes through the same handler as a click on
                ' its name cell.
                grdLocations_CellClick(sender, New DataGridViewCellEventArgs(1, Me.grdLocations.SelectedCells.Item(0).RowIndex))
            End If
        Catch ex As Exception
            SaveTheCatMain.ShowErrorMessage(_FileName, "Error moving to another location.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the gender picked for the character in edit, as the other detail fields are stored.
    ''' </summary>
    Private Sub optGenderMale_CheckedChanged(sender As Object, e As EventArgs) Handles optGenderMale.CheckedChanged, optGenderFemale.CheckedChanged
        Dim msg As String = String.Empty

        ' Unchecking the other button also raises CheckedChanged. Only the newly checked button is
        ' handled, so the gender is stored and saved once per change. While _skipit is set, for
        ' example when the buttons are being set from code, no changes are stored.
        If _skipit OrElse _CharacterInEdit Is Nothing OrElse Not CType(sender, RadioButton).Checked Then Exit Sub
        _CharacterInEdit.Gender = If(sender Is Me.optGenderMale, "M", "F")

        Try
            If Not _Screenplay.FileIsReadOnly Then
                If Not _Screenplay.Save(msg) Then
                    SaveTheCatMain.ShowMessage("Unable to save screenplay due to: " & msg, 1)
                End If
            End If
        Catch ex As Exception
            SaveTheCatMain.ShowErrorMessage(_FileName, "Error saving screenplay.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Orders characters by name, for the characters grid.
    ''' </summary>
    Private Function SortCharactersByName(ByVal x As Character, ByVal y As Character) As Integer
        ' String.Compare is case-sensitive and uses the current culture, with Nothing ordered
        ' before any name. Names are upper-cased on entry.
        Return String.Compare(x.CharacterName, y.CharacterName)
    End Function

    ''' <summary>
    ''' The stored thumbnail of the attachment with this ID, or Nothing when there is none.
    ''' </summary>
    Private Function GetThumbnailForAttachedObject(ByVal AttachedObjectID As Integer) As Image
        Dim msg As String = String.Empty
        For Each ao As ScreenplayClasses.AttachedObject In _Screenplay.AttachedObjects
            ' The first attachment with a matching ID supplies the thumbnail, which is built from
            ' the stream returned by GetThumbnail.
            If ao.AttachedObjectID = AttachedObjectID Then Return Image.FromStream(ao.GetThumbnail(msg))
        Next
        Return Nothing
    End Function
End Class
