' Shows a scene card's script as a page of borderless text boxes, one per script part, and lets
' the user edit, restructure and rearrange it. SetupScript rebuilds the page from
' _SceneCard.ScriptParts, sorted by SortOrder, and adds the boxes in that same order, so each
' handler finds a box's part at the box's index in _TextBoxes. Typing resizes boxes in place and
' leaving a box saves its text. Enter, Tab, Backspace, cut and insert change the part lists and
' then go through SaveScript, which renumbers the parts, saves the screenplay and calls
' SetupScript to redraw everything. The dual-dialogue button retypes a character's block into left
' and right columns, or back again, and moves the boxes to match. _Skipit is set while the page is
' being drawn so that the TextChanged and scroll-bar resize handlers do nothing during that time.
Imports System.Data.SQLite

Partial Public Class BigSceneCard
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' The button's Text is the mode. "DD" turns the character box level with the button, and the
    ''' block that follows it, into two columns; "SD" puts such a pair back into one column.
    ''' ScriptBox_GotFocus sets the button's Top to the focused box's Top, so the box is found by
    ''' comparing Tops. Each box that changes gets a new element type on its part, which is saved
    ''' unless the file is read-only. A save error is reported for that box and the loop goes on
    ''' with the next box. Afterwards, the boxes below the last right-column box are moved.
    ''' </summary>
    Private Sub cmdDualDialog_Click(sender As Object, e As EventArgs) Handles cmdDualDialog.Click

        Dim ErrorString As String = String.Empty
        Dim Found As Boolean = False
        Dim DialogueDone As Boolean = False
        ' Running heights of the left and right columns, in pixels. The shift applied after the
        ' loop is worked out from these.
        Dim LeftHeight As Short = 0
        Dim RightHeight As Short = 0
        Dim Shift As Short = 0
        ' The most recent box placed in the right column. The next right box is stacked under it,
        ' and every box after it in the list is moved by the shift at the end.
        Dim LastRightBox As TextBox = Nothing
        Dim RightCharacterDone As Boolean = False
        ' Each retyped box's part is found at the same index in _SceneCard.ScriptParts, because
        ' SetupScript adds the boxes in part order.
        Dim ScrPrt As ScreenplayClasses.ScriptPart = Nothing

        Try
            Select Case cmdDualDialog.Text
                Case "DD"
                    '*************************************************************
                    ' Convert the dialogue at the button into dual dialogue
                    '*************************************************************
                    For Each TxtBox As TextBox In _TextBoxes
                        ' The character being converted is the box whose Top equals the button's
                        ' Top.
                        If TxtBox.Top = cmdDualDialog.Top Then
                            Found = True
                            ' Fixed pixel position and width for the left-column character. The SD
                            ' branch moves it back to 322 and 345.
                            TxtBox.Left = 230
                            TxtBox.Width = 184
                            LeftHeight = TxtBox.Height
                            ' The Tag is set to the new element type name. Later clicks and key
                            ' handling look at this Tag, not at the part.
                            TxtBox.Tag = "DDL-Character"
                            ScrPrt = _SceneCard.ScriptParts(_TextBoxes.IndexOf(TxtBox))
                            ' The part's ElementTypeID is changed to the ID of the named element.
                            ' On the next redraw, SetupScript reads the element back through
                            ' ElementForElementID and lays the box out as a left-column character.
                            ScrPrt.ElementTypeID = _Screenplay.ElementForType("DDL-Character").ScriptElementID
                            Try
                                ' On a read-only file only the screen changes. The part still has
                                ' its new type in memory.
                                If Not Screenplay.FileIsReadOnly Then ScrPrt.Save(ErrorString)
                            Catch ex As Exception
                                With frmError
                                    .SerialNumber = My.Settings.SerialNumber
                                    .FileName = _Screenplay.Database.ConnectionString
                                    .ErrorMessage = "Error saving script part after converting to dual dialogue in scene card " & _SceneCard.SceneCardID & "."
                                    .ex = ex
                                    .ShowDialog()
                                End With
                            End Try
                            ' The character itself skips the column checks below.
                            Continue For
                        End If

                        ' Boxes before the character have Found still False and are left as they
                        ' are.
                        If Found Then
                            ' Only a parenthetical that comes before the first dialogue goes to
                            ' the left column. Once the right character is done, the same tag goes
                            ' to the right column.
                            If Not DialogueDone And TxtBox.Tag = "Parenthetical" Then
                                ' The left parenthetical is indented and keeps its width. Its
                                ' height is added to the left column's total.
                                TxtBox.Left = 276
                                LeftHeight = LeftHeight + TxtBox.Height
                                TxtBox.Tag = "DDL-Parenthetical"
                                ScrPrt = _SceneCard.ScriptParts(_TextBoxes.IndexOf(TxtBox))
                                ScrPrt.ElementTypeID = _Screenplay.ElementForType("DDL-Parenthetical").ScriptElementID
                                Try
                                    If Not Screenplay.FileIsReadOnly Then ScrPrt.Save(ErrorString)
                                Catch ex As Exception
                                    With frmError
                                        .SerialNumber = My.Settings.SerialNumber
                                        .FileName = _Screenplay.Database.ConnectionString
                                        .ErrorMessage = "Error saving script part after converting to dual dialogue parenthetical in scene card " & _SceneCard.SceneCardID & "."
                                        .ex = ex
                                        .ShowDialog()
                                    End With
                                End Try
                                Continue For
                            End If

                            ' The first Dialogue after the character closes the left column.
                            ' DialogueDone switches the checks below to the right column. For
                            ' example, Character, Parenthetical, Dialogue, Character, Dialogue,
                            ' Action becomes DDL-Character, DDL-Parenthetical, DDL-Dialogue,
                            ' DDR-Character, DDR-Dialogue, and the Action ends the loop.
                            If Not DialogueDone And TxtBox.Tag = "Dialogue" Then
                                TxtBox.Left = 138
                                TxtBox.Width = 276
                                LeftHeight = LeftHeight + TxtBox.Height
                                DialogueDone = True
                                TxtBox.Tag = "DDL-Dialogue"
                                ScrPrt = _SceneCard.ScriptParts(_TextBoxes.IndexOf(TxtBox))
                                ScrPrt.ElementTypeID = _Screenplay.ElementForType("DDL-Dialogue").ScriptElementID
                                Try
                                    If Not Screenplay.FileIsReadOnly Then ScrPrt.Save(ErrorString)
                                Catch ex As Exception
                                    With frmError
                                        .SerialNumber = My.Settings.SerialNumber
                                        .FileName = _Screenplay.Database.ConnectionString
                                        .ErrorMessage = "Error saving script part after converting to dual dialogue dialogue in scene card " & _SceneCard.SceneCardID & "."
                                        .ex = ex
                                        .ShowDialog()
                                    End With
                                End Try
                                Continue For
                            End If

                            ' The next Character after the left dialogue starts the right column.
                            ' Its Top is set to the button's Top, so the two characters sit side
                            ' by side on one row. A Parenthetical or Dialogue that comes between
                            ' the left dialogue and this Character matches none of the branches
                            ' and so ends the loop.
                            If DialogueDone And Not RightCharacterDone And TxtBox.Tag = "Character" Then
                                TxtBox.Left = 506
                                TxtBox.Top = cmdDualDialog.Top
                                TxtBox.Width = 184
                                RightHeight = TxtBox.Height
                                ' Right-column boxes are placed one under another starting from
                                ' this box, not at their old positions further down.
                                LastRightBox = TxtBox
                                TxtBox.Tag = "DDR-Character"
                                RightCharacterDone = True
                                ScrPrt = _SceneCard.ScriptParts(_TextBoxes.IndexOf(TxtBox))
                                ScrPrt.ElementTypeID = _Screenplay.ElementForType("DDR-Character").ScriptElementID
                                Try
                                    If Not Screenplay.FileIsReadOnly Then ScrPrt.Save(ErrorString)
                                Catch ex As Exception
                                    With frmError
                                        .SerialNumber = My.Settings.SerialNumber
                                        .FileName = _Screenplay.Database.ConnectionString
                                        .ErrorMessage = "Error saving script part after converting to dual dialogue character in scene card " & _SceneCard.SceneCardID & "."
                                        .ex = ex
                                        .ShowDialog()
                                    End With
                                End Try
                                Continue For
                            End If

                            ' Only a second Character, or any other tag, ends the right column
                            ' once it has started. A Character at this point matches no branch,
                            ' because RightCharacterDone is already True.
                            If DialogueDone And RightCharacterDone And TxtBox.Tag = "Parenthetical" Then
                                TxtBox.Left = 552
                                ' The box is stacked directly under the previous right-column box.
                                ' For example, a right character at Top 100 with Height 22 puts
                                ' this box at 122.
                                TxtBox.Top = LastRightBox.Top + LastRightBox.Height
                                RightHeight = RightHeight + TxtBox.Height
                                LastRightBox = TxtBox
                                TxtBox.Tag = "DDR-Parenthetical"
                                ScrPrt = _SceneCard.ScriptParts(_TextBoxes.IndexOf(TxtBox))
                                ScrPrt.ElementTypeID = _Screenplay.ElementForType("DDR-Parenthetical").ScriptElementID
                                Try
                                    If Not Screenplay.FileIsReadOnly Then ScrPrt.Save(ErrorString)
                                Catch ex As Exception
                                    With frmError
                                        .SerialNumber = My.Settings.SerialNumber
                                        .FileName = _Screenplay.Database.ConnectionString
                                        .ErrorMessage = "Error saving script part after converting to dual dialogue parenthetical in scene card " & _SceneCard.SceneCardID & "."
                                        .ex = ex
                                        .ShowDialog()
                                    End With
                                End Try
                                Continue For
                            End If

                            If DialogueDone And RightCharacterDone And TxtBox.Tag = "Dialogue" Then
                                ' The right dialogue starts 414 pixels in and is 276 wide, so it
                                ' sits next to the left dialogue, which starts at 138 with the
                                ' same width.
                                TxtBox.Left = 414
                                TxtBox.Width = 276
                                TxtBox.Top = LastRightBox.Top + LastRightBox.Height
                                RightHeight = RightHeight + TxtBox.Height
                                LastRightBox = TxtBox
                                TxtBox.Tag = "DDR-Dialogue"
                                ScrPrt = _SceneCard.ScriptParts(_TextBoxes.IndexOf(TxtBox))
                                ScrPrt.ElementTypeID = _Screenplay.ElementForType("DDR-Dialogue").ScriptElementID
                                Try
                                    If Not Screenplay.FileIsReadOnly Then ScrPrt.Save(ErrorString)
                                Catch ex As Exception
                                    With frmError
                                        .SerialNumber = My.Settings.SerialNumber
                                        .FileName = _Screenplay.Database.ConnectionString
                                        .ErrorMessage = "Error saving script part after converting to dual dialogue dialogue in scene card " & _SceneCard.SceneCardID & "."
                                        .ex = ex
                                        .ShowDialog()
                                    End With
                                End Try
                                Continue For
                            End If

                            ' Reached only by a box that none of the branches above took. After
                            ' the left dialogue, the first such box ends the exchange.
                            If DialogueDone Then Exit For
                        End If
                    Next

                    '******************************
                    ' Move the rest of the script up
                    '******************************
                    If LeftHeight >= RightHeight Then
                        ' The shift is the smaller of the two column heights plus 22. For example,
                        ' LeftHeight 66 and RightHeight 44 give 44 + 22 = 66.
                        Shift = RightHeight + 22
                    Else
                        ' The formula reduces to LeftHeight + 22. For example, LeftHeight 44 and
                        ' RightHeight 66 give 66 - 22 + 22 = 66.
                        Shift = RightHeight - (RightHeight - LeftHeight) + 22
                    End If

                    ' With no right character found, LastRightBox stays Nothing and no box is
                    ' moved. The left-column boxes have still been retyped, and the button still
                    ' changes to SD.
                    If LastRightBox IsNot Nothing Then
                        For Each TxtBox As TextBox In _TextBoxes
                            ' Boxes are moved by their position in the list, which is script
                            ' order, not by their Top.
                            If _TextBoxes.IndexOf(TxtBox) > _TextBoxes.IndexOf(LastRightBox) Then
                                TxtBox.Top = TxtBox.Top - Shift
                            End If
                        Next
                    End If

                    ' The next click reverses the conversion. ScriptBox_GotFocus also resets the
                    ' button's text from the Tag of whichever box gets focus.
                    cmdDualDialog.Text = "SD"

                Case "SD"
                    '*************************************************************
                    ' Convert the dual dialogue at the button back into single dialogue
                    '*************************************************************
                    For Each TxtBox As TextBox In _TextBoxes
                        ' The Found guard makes only the first box at the button's Top the left
                        ' character. The DDR-Character was given the same Top during conversion,
                        ' and it is handled later by its Tag.
                        If Not Found And TxtBox.Top = cmdDualDialog.Top Then
                            ' These are the single-column character position and width, the same
                            ' ones the DD branch moved the box away from.
                            TxtBox.Left = 322
                            TxtBox.Width = 345
                            TxtBox.Tag = "Character"
                            LeftHeight = TxtBox.Height
                            Found = True
                            ScrPrt = _SceneCard.ScriptParts(_TextBoxes.IndexOf(TxtBox))
                            ScrPrt.ElementTypeID = _Screenplay.ElementForType("Character").ScriptElementID
                            Try
                                If Not Screenplay.FileIsReadOnly Then ScrPrt.Save(ErrorString)
                            Catch ex As Exception
                                With frmError
                                    .SerialNumber = My.Settings.SerialNumber
                                    .FileName = _Screenplay.Database.ConnectionString
                                    .ErrorMessage = "Error saving script part after converting from dual dialogue character in scene card " & _SceneCard.SceneCardID & "."
                                    .ex = ex
                                    .ShowDialog()
                                End With
                            End Try
                            Continue For
                        End If

                        If Found Then
                            ' From here on, boxes are matched by Tag only. The loop ends at the
                            ' first box after the character that has no DDL or DDR tag.
                            If TxtBox.Tag = "DDL-Parenthetical" Then
                                TxtBox.Left = 276
                                TxtBox.Width = 230
                                TxtBox.Tag = "Parenthetical"
                                ' LeftHeight only grows while left-column tags are seen.
                                ' Left-column boxes come before right-column boxes in the list, so
                                ' LeftHeight is complete by the time the right character is
                                ' reached.
                                LeftHeight = LeftHeight + TxtBox.Height
                                ScrPrt = _SceneCard.ScriptParts(_TextBoxes.IndexOf(TxtBox))
                                ScrPrt.ElementTypeID = _Screenplay.ElementForType("Parenthetical").ScriptElementID
                                Try
                                    If Not Screenplay.FileIsReadOnly Then ScrPrt.Save(ErrorString)
                                Catch ex As Exception
                                    With frmError
                                        .SerialNumber = My.Settings.SerialNumber
                                        .FileName = _Screenplay.Database.ConnectionString
                                        .ErrorMessage = "Error saving script part after converting from dual dialogue parenthetical in scene card " & _SceneCard.SceneCardID & "."
                                        .ex = ex
                                        .ShowDialog()
                                    End With
                                End Try
                                Continue For
                            End If

                            If TxtBox.Tag = "DDL-Dialogue" Then
                                TxtBox.Left = 230
                                TxtBox.Width = 322
                                TxtBox.Tag = "Dialogue"
                                LeftHeight = LeftHeight + TxtBox.Height
                                ScrPrt = _SceneCard.ScriptParts(_TextBoxes.IndexOf(TxtBox))
                                ScrPrt.ElementTypeID = _Screenplay.ElementForType("Dialogue").ScriptElementID
                                Try
                                    If Not Screenplay.FileIsReadOnly Then ScrPrt.Save(ErrorString)
                                Catch ex As Exception
                                    With frmError
                                        .SerialNumber = My.Settings.SerialNumber
                                        .FileName = _Screenplay.Database.ConnectionString
                                        .ErrorMessage = "Error saving script part after converting from dual dialogue dialogue in scene card " & _SceneCard.SceneCardID & "."
                                        .ex = ex
                                        .ShowDialog()
                                    End With
                                End Try
                                Continue For
                            End If

                            If TxtBox.Tag = "DDR-Character" Then
                                ' The right character moves down below the left column, with a
                                ' 22-pixel blank line between. For example, a button Top of 100
                                ' and LeftHeight 62 give 184.
                                TxtBox.Top = cmdDualDialog.Top + LeftHeight + 22
                                TxtBox.Left = 322
                                TxtBox.Width = 345
                                TxtBox.Tag = "Character"
                                LastRightBox = TxtBox
                                ' RightHeight starts again from this box, so the right-column
                                ' boxes that follow are stacked under it.
                                RightHeight = TxtBox.Height
                                ScrPrt = _SceneCard.ScriptParts(_TextBoxes.IndexOf(TxtBox))
                                ScrPrt.ElementTypeID = _Screenplay.ElementForType("Character").ScriptElementID
                                Try
                                    If Not Screenplay.FileIsReadOnly Then ScrPrt.Save(ErrorString)
                                Catch ex As Exception
                                    With frmError
                                        .SerialNumber = My.Settings.SerialNumber
                                        .FileName = _Screenplay.Database.ConnectionString
                                        .ErrorMessage = "Error saving script part after converting from dual dialogue character in scene card " & _SceneCard.SceneCardID & "."
                                        .ex = ex
                                        .ShowDialog()
                                    End With
                                End Try
                                Continue For
                            End If

                            If TxtBox.Tag = "DDR-Parenthetical" Then
                                ' The box goes below the right character and any earlier
                                ' right-column boxes. Continuing the example, a right character of
                                ' height 22 puts this box at 100 + 62 + 22 + 22 = 206.
                                TxtBox.Top = cmdDualDialog.Top + LeftHeight + 22 + RightHeight
                                TxtBox.Left = 276
                                TxtBox.Width = 230
                                TxtBox.Tag = "Parenthetical"
                                LastRightBox = TxtBox
                                RightHeight = RightHeight + TxtBox.Height
                                ScrPrt = _SceneCard.ScriptParts(_TextBoxes.IndexOf(TxtBox))
                                ScrPrt.ElementTypeID = _Screenplay.ElementForType("Parenthetical").ScriptElementID
                                Try
                                    If Not Screenplay.FileIsReadOnly Then ScrPrt.Save(ErrorString)
                                Catch ex As Exception
                                    With frmError
                                        .SerialNumber = My.Settings.SerialNumber
                                        .FileName = _Screenplay.Database.ConnectionString
                                        .ErrorMessage = "Error saving script part after converting from dual dialogue parenthetical in scene card " & _SceneCard.SceneCardID & "."
                                        .ex = ex
                                        .ShowDialog()
                                    End With
                                End Try
                                Continue For
                            End If

                            If TxtBox.Tag = "DDR-Dialogue" Then
                                ' Same stacking as for the parenthetical. This box becomes
                                ' LastRightBox, so the boxes after it are pushed down from its
                                ' bottom edge.
                                TxtBox.Top = cmdDualDialog.Top + LeftHeight + 22 + RightHeight
                                TxtBox.Left = 230
                                TxtBox.Width = 322
                                TxtBox.Tag = "Dialogue"
                                LastRightBox = TxtBox
                                RightHeight = RightHeight + TxtBox.Height
                                ScrPrt = _SceneCard.ScriptParts(_TextBoxes.IndexOf(TxtBox))
                                ScrPrt.ElementTypeID = _Screenplay.ElementForType("Dialogue").ScriptElementID
                                Try
                                    If Not Screenplay.FileIsReadOnly Then ScrPrt.Save(ErrorString)
                                Catch ex As Exception
                                    With frmError
                                        .SerialNumber = My.Settings.SerialNumber
                                        .FileName = _Screenplay.Database.ConnectionString
                                        .ErrorMessage = "Error saving script part after converting from dual dialogue dialogue in scene card " & _SceneCard.SceneCardID & "."
                                        .ex = ex
                                        .ShowDialog()
                                    End With
                                End Try
                                Continue For
                            End If

                            ' Any other element ends the exchange. Boxes after it keep their
                            ' place until the shift below.
                            Exit For
                        End If
                    Next

                    '******************************
                    ' Move the rest of the script down
                    '******************************
                    If LastRightBox IsNot _TextBoxes.Last Then
                        ' The shift puts the first box after LastRightBox 22 pixels below
                        ' LastRightBox's bottom. For example, Top 206, Height 40 and a next Top of
                        ' 150 give 206 + 40 + 22 - 150 = 118, and every later box moves down by
                        ' 118.
                        Shift = LastRightBox.Top + LastRightBox.Height + 22 - _TextBoxes(_TextBoxes.IndexOf(LastRightBox) + 1).Top
                        For Each TxtBox As TextBox In _TextBoxes
                            If _TextBoxes.IndexOf(TxtBox) > _TextBoxes.IndexOf(LastRightBox) Then
                                TxtBox.Top = TxtBox.Top + Shift
                            End If
                        Next
                    End If

                    ' Switches the button back, so the next click converts to dual dialogue again.
                    cmdDualDialog.Text = "DD"
            End Select

        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                ' The file name for the error report is taken from the Screenplay of the frmMain
                ' that holds this control.
                .FileName = CType(Me.FindForm, frmMain).Screenplay.Database.ConnectionString
                .ErrorMessage = "Error in dual dialog for script in big scene card."
                .ex = ex
                .ShowDialog()
            End With
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the whole page from the scene's parts. Old boxes are removed and disposed, the
    ''' parts are sorted, an empty scene gets one new part, and then one box is made per part. Each
    ''' box is placed using a running Top, given a height that grows with its line count, and kept
    ''' apart from the dual-dialogue columns. Finally the panel size and the scroll-bar ranges are
    ''' reset. SaveScript calls this method after each structural change.
    ''' </summary>
    Private Sub SetupScript()

        ' The y position for the next box, advanced by each box's height and by the 22-pixel blank
        ' lines.
        Dim Top As Short = 0
        Dim FirstRow As Boolean = True
        Dim NewTextBox As TextBox = Nothing
        Dim NewElement As ScreenplayClasses.ScriptElement = Nothing

        Dim LineHeight As Short = 0
        Dim TextBoxHeight As Short = 0
        Dim RemovedOne As Boolean

        ' DDLTop is the Top of the dual-dialogue row. DDLHeight and DDRHeight add up the heights
        ' of the two columns. HoldDDTop stays True until the first box after the block has been
        ' placed below the taller column.
        Dim DDLTop As Short = 0
        Dim DDLHeight As Short = 0
        Dim DDRHeight As Short = 0
        Dim HoldDDTop As Boolean = False

        Try
            'Suspend layout of panel until completely set up.
            pnlScriptPage.SuspendLayout()

            'Skip re-set of Scroll bars when resized while still drawing script
            _Skipit = True

            '*************************************************************
            ' Clear out any existing script parts and script items from form
            '*************************************************************
            _TextBoxes.Clear()

            ' Removing a control while looping over the Controls collection would break the
            ' enumeration. So each pass removes one control and starts again, until a pass finds
            ' nothing left to remove. The dual-dialogue button and the tip label are kept.
            RemovedOne = True
            Do While RemovedOne = True
                RemovedOne = False
                For Each Ctrl In pnlScriptPage.Controls
                    If Ctrl.name <> "cmdDualDialog" And Ctrl.name <> "lblScriptTip" Then
                        pnlScriptPage.Controls.Remove(Ctrl)
                        ' Disposing the old boxes releases them. Events can still reach a removed
                        ' box, which is why the handlers check that the box is in _TextBoxes.
                        Ctrl.Dispose()
                        RemovedOne = True
                        Exit For
                    End If
                Next
            Loop

            ' The panel starts at the container's height and grows below as boxes need more space.
            pnlScriptPage.Height = pnlScriptPageContainer.Height

            '*************************************************************
            ' Add controls for each script part
            '*************************************************************

            '******************************
            'Create a new script part if none exist
            '******************************
            Call _SceneCard.ScriptParts.Sort(AddressOf frmMain.SortScriptPartsBySortOrder)

            ' A scene with no parts gets one, so the page always has at least one box. The cursor
            ' placement at the end relies on _TextBoxes(0) existing.
            If _SceneCard.ScriptParts.Count = 0 Then
                Dim NewScriptPart As New ScreenplayClasses.ScriptPart

                NewScriptPart.SceneCardID = _SceneCard.SceneCardID
                NewScriptPart.SortOrder = 1
                '****** PLACEHOLDER *************************
                NewScriptPart.ElementTypeID = 2  'Character element type ID
                '********************************************
                Dim ErrorString As String = String.Empty
                With _SceneCard
                    Call NewScriptPart.InsertNewRecord(.Database, ErrorString)
                End With

                _SceneCard.ScriptParts.Add(NewScriptPart)
                ' The same part object goes into both the scene's list and the screenplay's list.
                _Screenplay.ScriptParts.Add(NewScriptPart)
            End If

            '******************************
            ' For each part, add element controls for it
            '******************************
            For Each ScrPrt In _SceneCard.ScriptParts


                '*************************************************************
                ' Add new text box for the element
                '*************************************************************
                NewTextBox = New System.Windows.Forms.TextBox

                'Make border transparent (i.e. look like an ordinary label)
                NewTextBox.BorderStyle = BorderStyle.None
                NewTextBox.Height = 22 'One line default
                NewTextBox.AcceptsReturn = False
                ' Enter and Tab are given meaning in ScriptBox_KeyDown, which suppresses the
                ' keypress for both.
                NewTextBox.AcceptsTab = True

                'Set up appropriate events
                AddHandler NewTextBox.TextChanged, AddressOf ScriptBox_TextChanged
                ' KeyDown changes the structure, Validated saves the text, GotFocus moves the
                ' dual-dialogue button, and TextChanged resizes the box.
                AddHandler NewTextBox.KeyDown, AddressOf ScriptBox_KeyDown
                AddHandler NewTextBox.GotFocus, AddressOf ScriptBox_GotFocus
                AddHandler NewTextBox.Validated, AddressOf ScriptBox_Validated

                ' Every box uses the tip label's font.
                NewTextBox.Font = lblScriptTip.Font

                'Set up word wrap and multiple lines
                NewTextBox.Multiline = True
                NewTextBox.WordWrap = True

                'Determine the element and indents of the new text box
                NewElement = _Screenplay.ElementForElementID(ScrPrt.ElementTypeID)

                ' These element types get a 22-pixel blank line above them. So the first box
                ' starts at 22 if it is one of these types, and at 0 otherwise.
                Select Case NewElement.ElementType
                    Case "Action", "Character", "Transition", "DDL-Character"
                        'Need a blank line in front of these elements
                        Top = Top + 22
                End Select

                ' A left character opens a dual-dialogue block. The row's Top is recorded and both
                ' column heights start again from zero.
                If NewElement.ElementType = "DDL-Character" Then
                    DDLTop = Top
                    DDLHeight = 0
                    DDRHeight = 0
                    HoldDDTop = True
                ElseIf NewElement.ElementType = "DDR-Character" Then
                    ' The right character goes back up to the row's Top, so the right column
                    ' starts beside the left character and not below the left column.
                    Top = DDLTop
                Else
                    'Don't start assigning top to non dual dialogue until the dual dialogue parts are done
                    If Not NewElement.ElementType.StartsWith("DDL") And Not NewElement.ElementType.StartsWith("DDR") And HoldDDTop Then
                        'Assign top to the correct pane
                        If DDLHeight >= DDRHeight Then
                            ' For example, DDLTop 44, DDLHeight 62 and DDRHeight 80 give 44 + 80 +
                            ' 22 = 146.
                            Top = DDLTop + DDLHeight + 22
                        Else
                            Top = DDLTop + DDRHeight + 22
                        End If
                        HoldDDTop = False
                    End If
                End If
                NewTextBox.Top = Top
                ' The element's indents are in units of 92 pixels. Left comes from LeftIndent, and
                ' width from the difference between the right and left indents.
                NewTextBox.Left = NewElement.LeftIndent * 92
                NewTextBox.Width = (NewElement.RightIndent - NewElement.LeftIndent) * 92
                ' Every handler, and the dual-dialogue code, works out a box's element type from
                ' this Tag.
                NewTextBox.Tag = NewElement.ElementType

                '*************************************************************
                ' Populate text box with script part
                '*************************************************************
                NewTextBox.Text = ScrPrt.ScriptText
                ' The hint appears only in the first box, and only when that box is empty.
                ' ScriptBox_GotFocus clears it when the box is entered.
                If FirstRow And NewTextBox.Text.Length = 0 Then NewTextBox.Text = ScriptHint

                '*************************************************************
                ' Compute height of text box
                '*************************************************************
                LineHeight = NewTextBox.GetLineFromCharIndex(NewTextBox.Text.Length)

                ' GetLineFromCharIndex on the last character gives a line index starting from
                ' zero. Each line after the first adds 18 pixels to the 22-pixel base. For
                ' example, text that wraps onto three lines gives index 2 and a height of 22 + 36
                ' = 58.
                TextBoxHeight = 22 + (LineHeight * 18)
                NewTextBox.Height = TextBoxHeight

                ' Column heights are only added up for dual-dialogue boxes. They decide where the
                ' first box after the block goes.
                If NewElement.ElementType.StartsWith("DDL") Then
                    DDLHeight = DDLHeight + TextBoxHeight
                ElseIf NewElement.ElementType.StartsWith("DDR") Then
                    DDRHeight = DDRHeight + TextBoxHeight
                End If

                ' The running Top moves on after every box, including left-column boxes. The right
                ' column starts again from DDLTop.
                Top = Top + TextBoxHeight

                '*************************************************************
                ' Rub panel taller if extra script is needed
                '*************************************************************
                If pnlScriptPage.Height < (NewTextBox.Top + NewTextBox.Height + 92) Then
                    ' The panel is kept 92 pixels taller than the bottom of the lowest box seen so
                    ' far.
                    pnlScriptPage.Height = NewTextBox.Top + NewTextBox.Height + 92
                End If

                '*************************************************************
                ' Add the control to the form and list
                '*************************************************************
                pnlScriptPage.Controls.Add(NewTextBox)
                ' _TextBoxes grows in part order, which keeps box index and part index the same.
                _TextBoxes.Add(NewTextBox)
                FirstRow = False
            Next

            '******************************
            ' Reset the scrolling bars
            '******************************
            sbrScriptPageV.Minimum = 0
            ' Maximum is given a working value first and replaced below once LargeChange is known.
            sbrScriptPageV.Maximum = 1000
            ' Dividing by 20 and 10 gives Double values that are rounded when assigned. For
            ' example, a container height of 400 gives SmallChange 20 and LargeChange 40.
            sbrScriptPageV.SmallChange = pnlScriptPageContainer.Height / 20
            sbrScriptPageV.LargeChange = pnlScriptPageContainer.Height / 10

            If pnlScriptPage.Height - sbrScriptPageV.Height < 0 Then
                sbrScriptPageV.Maximum = 0
            Else
                ' A scroll bar can only be set as high as Maximum - LargeChange + 1, so
                ' LargeChange - 1 is added on. That lets the panel scroll up by its overflow plus
                ' the height of the horizontal bar. For example, a page of 1000, a bar of 400,
                ' LargeChange 40 and a horizontal bar of 17 give 656, which lets the value reach
                ' 617.
                sbrScriptPageV.Maximum = pnlScriptPage.Height - sbrScriptPageV.Height + sbrScriptPageV.LargeChange + sbrScriptPageH.Height - 1
            End If

            ' The horizontal bar follows the same rule, without the -1 and without allowing for
            ' the other bar.
            sbrScriptPageH.Minimum = 0
            sbrScriptPageH.Maximum = 1000
            sbrScriptPageH.SmallChange = pnlScriptPageContainer.Width / 20
            sbrScriptPageH.LargeChange = pnlScriptPageContainer.Width / 10
            If pnlScriptPage.Width - sbrScriptPageH.Width < 0 Then
                'Don't allow scroll bar
                sbrScriptPageH.Maximum = 0
            Else
                sbrScriptPageH.Maximum = pnlScriptPage.Width - sbrScriptPageH.Width + sbrScriptPageH.LargeChange
            End If
            ' Both bars go back to zero, and the panel is moved back to the container's origin to
            ' match.
            sbrScriptPageH.Value = 0
            pnlScriptPage.Left = 0
            sbrScriptPageV.Value = 0
            pnlScriptPage.Top = 0

            '*************************************************************
            ' Put cursor at start of first text box and make sure user can't select something in another control
            '*************************************************************

            If pnlScriptPage.Visible = True Then
                ' The caret goes to the start of the first box. There is always a first box,
                ' because an empty scene was given a part above.
                _TextBoxes(0).SelectionStart = 0
                _TextBoxes(0).SelectionLength = 0
            End If

            pnlScriptPage.ResumeLayout()

            ' Only from here on do TextChanged and the scroll-bar resize handlers act again.
            _Skipit = False

        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = CType(Me.FindForm, frmMain).Screenplay.Database.ConnectionString
                .ErrorMessage = "Error in setting up script in big scene card."
                .ex = ex
                .ShowDialog()
            End With
        End Try
    End Sub

    ''' <summary>
    ''' Text equal to this hint counts as empty. ScriptBox_GotFocus removes it, and SetupScript only
    ''' shows it in an empty first box.
    ''' </summary>
    Private Const ScriptHint As String = "Start typing the script for this scene here. Click the Advice Cat for more information on how to properly format your script."

    ''' <summary>
    ''' A box grows or shrinks with its lines (22 pixels for the first, 18 for each more), and the
    ''' boxes below it move by the same amount.
    ''' </summary>
    Private Sub ScriptBox_TextChanged(sender As Object, e As EventArgs)
        ' _Skipit is set while SetupScript draws and while GotFocus clears the hint, so neither of
        ' those text changes moves any box.
        If _Skipit Then Exit Sub
        Dim Box As TextBox = CType(sender, TextBox)
        ' The shift is the height the box should have minus its current height. For example, a
        ' 22-pixel box whose text wraps onto a second line gives line index 1 and 40 - 22 = 18, so
        ' the box grows 18 and every later box moves down 18.
        Dim Shift As Integer = 22 + (Box.GetLineFromCharIndex(Box.TextLength) * 18) - Box.Height
        If Shift = 0 Then Exit Sub
        Box.Height += Shift
        ' Later boxes move by their list position. In a dual-dialogue block, a left-column box
        ' also moves the right-column boxes that follow it in the list.
        For i As Integer = _TextBoxes.IndexOf(Box) + 1 To _TextBoxes.Count - 1
            _TextBoxes(i).Top += Shift
        Next
        ' The panel only grows here. The vertical resize handler is called directly to update the
        ' bar's range.
        If pnlScriptPage.Height < _TextBoxes.Last.Bottom + 92 Then
            pnlScriptPage.Height = _TextBoxes.Last.Bottom + 92
            sbrScriptPageV_Resize(sbrScriptPageV, EventArgs.Empty)
        End If
    End Sub

    ''' <summary>
    ''' Entering a box clears the hint, puts the dual-dialogue button beside a character and
    ''' scrolls the page so the box is in view.
    ''' </summary>
    Private Sub ScriptBox_GotFocus(sender As Object, e As EventArgs)
        Dim Box As TextBox = CType(sender, TextBox)
        ' Clearing the hint with _Skipit set keeps TextChanged from resizing the box at the same
        ' moment.
        If Box.Text = ScriptHint Then
            _Skipit = True
            Box.Text = String.Empty
            _Skipit = False
        End If
        ' The button appears only next to a plain or left-column character. Its text is chosen
        ' from the Tag, so a click converts in the right direction.
        cmdDualDialog.Visible = (Box.Tag = "Character" OrElse Box.Tag = "DDL-Character")
        cmdDualDialog.Text = If(Box.Tag = "DDL-Character", "SD", "DD")
        ' Putting the button at the box's Top is what lets cmdDualDialog_Click find this box by
        ' comparing Tops.
        cmdDualDialog.Top = Box.Top
        ' A box's position in the container is its Top plus the panel's Top, which is negative
        ' once the page has scrolled. The box counts as out of view if it is above the top or its
        ' bottom is below the top of the horizontal bar.
        If Box.Top + pnlScriptPage.Top < 0 OrElse Box.Bottom + pnlScriptPage.Top > sbrScriptPageH.Top Then
            ' The new value is the box's Top, capped at the highest value the bar can reach,
            ' Maximum - LargeChange + 1, and never below 0. The panel is then moved by the same
            ' amount.
            sbrScriptPageV.Value = Math.Min(Box.Top, Math.Max(sbrScriptPageV.Maximum - sbrScriptPageV.LargeChange + 1, 0))
            pnlScriptPage.Top = sbrScriptPageV.Value * -1
        End If
    End Sub

    ''' <summary>
    ''' Leaving a box stores its text in its script part. A box of an earlier layout has no part.
    ''' </summary>
    Private Sub ScriptBox_Validated(sender As Object, e As EventArgs)
        Dim ErrorString As String = String.Empty
        Dim Index As Integer = _TextBoxes.IndexOf(CType(sender, TextBox))
        If Index < 0 Then Exit Sub
        Try
            ' The text is copied into the part at the same index, so the in-memory part is up to
            ' date even when the file is read-only.
            _SceneCard.ScriptParts(Index).ScriptText = _TextBoxes(Index).Text
            ' AndAlso means a read-only file is neither saved nor reported. A failed save shows
            ' ErrorString.
            If Not Screenplay.FileIsReadOnly AndAlso Not _SceneCard.ScriptParts(Index).Save(ErrorString) Then
                SaveTheCatMain.ShowMessage("Unable to save the script due to: " & ErrorString, 1)
            End If
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _Screenplay.Database.ConnectionString
                .ErrorMessage = "Error saving script part in big scene card " & _SceneCard.SceneCardID & "."
                .ex = ex
                .ShowDialog()
            End With
        End Try
    End Sub

    ''' <summary>
    ''' Enter starts the element that usually follows (dialogue after a character or parenthetical,
    ''' a character after dialogue, action otherwise); Tab steps the element through the types;
    ''' Backspace in an empty element removes it; Up and Down at the first or last line move to the
    ''' element before or after.
    ''' </summary>
    Private Sub ScriptBox_KeyDown(sender As Object, e As KeyEventArgs)
        Dim Box As TextBox = CType(sender, TextBox)
        Dim Index As Integer = _TextBoxes.IndexOf(Box)
        ' The order in which Tab steps through element types. Dialogue at index 3 goes to
        ' Transition. Transition at index 4 goes to (4 + 1) Mod 5 = 0, Action. A Tag not in the
        ' list, such as a dual-dialogue tag, gives -1 + 1 = 0, also Action.
        Dim Types() As String = {"Action", "Character", "Parenthetical", "Dialogue", "Transition"}
        If Index < 0 Then Exit Sub
        Try
            ' The part at the box's index.
            Dim Part As ScreenplayClasses.ScriptPart = _SceneCard.ScriptParts(Index)
            Select Case e.KeyCode
                Case Keys.Enter
                    ' Suppressing the keypress keeps Enter from adding a line break to the box.
                    e.SuppressKeyPress = True
                    ' The box's text is copied into its part before any insert. InsertScriptParts
                    ' ends by redrawing the page from the parts, and the old boxes, with any text
                    ' not yet stored, are thrown away.
                    Part.ScriptText = Box.Text
                    Dim NextType As String = "Action"
                    If Box.Tag = "Character" OrElse Box.Tag = "Parenthetical" Then NextType = "Dialogue"
                    If Box.Tag = "Dialogue" Then NextType = "Character"
                    ' The new part only has an element type. InsertScriptParts gives it the
                    ' scene's ID, adds its record, renumbers the parts and redraws the page.
                    InsertScriptParts(Index + 1, {New ScreenplayClasses.ScriptPart With {.ElementTypeID = _Screenplay.ElementForType(NextType).ScriptElementID}})
                    ' After the redraw, _TextBoxes holds new boxes, and the new part's box is at
                    ' Index + 1.
                    _TextBoxes(Index + 1).Focus()
                Case Keys.Tab
                    e.SuppressKeyPress = True
                    Part.ScriptText = Box.Text
                    ' The new type is written to the part. SaveScript then redraws, so the box
                    ' takes the new type's indents and spacing.
                    Part.ElementTypeID = _Screenplay.ElementForType(Types((Array.IndexOf(Types, CStr(Box.Tag)) + 1) Mod Types.Length)).ScriptElementID
                    SaveScript()
                    ' The redraw replaced the box, so focus and the caret go to the new box at the
                    ' same index, with the caret at the end of its text.
                    _TextBoxes(Index).Focus()
                    _TextBoxes(Index).SelectionStart = _TextBoxes(Index).TextLength
                Case Keys.Back
                    ' Only an empty box is removed, and never the first one. Backspace in a box
                    ' with text, or in the first box, works as normal.
                    If Box.TextLength = 0 AndAlso Index > 0 Then
                        e.SuppressKeyPress = True
                        ' The part is deleted and the page redrawn. Focus then goes to the end of
                        ' the box before it.
                        DeleteScriptParts(New List(Of ScreenplayClasses.ScriptPart) From {Part})
                        _TextBoxes(Index - 1).Focus()
                        _TextBoxes(Index - 1).SelectionStart = _TextBoxes(Index - 1).TextLength
                    End If
                Case Keys.Up
                    ' The first line is the line of character 0: Mono counts lines from 1.
                    If Index > 0 AndAlso Box.GetLineFromCharIndex(Box.SelectionStart) = Box.GetLineFromCharIndex(0) Then _TextBoxes(Index - 1).Focus()
                Case Keys.Down
                    ' Down moves to the next box only when the caret is on the same line as the
                    ' last character.
                    If Index < _TextBoxes.Count - 1 AndAlso Box.GetLineFromCharIndex(Box.SelectionStart) = Box.GetLineFromCharIndex(Box.TextLength) Then _TextBoxes(Index + 1).Focus()
            End Select
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _Screenplay.Database.ConnectionString
                .ErrorMessage = "Error typing the script in big scene card " & _SceneCard.SceneCardID & "."
                .ex = ex
                .ShowDialog()
            End With
        End Try
    End Sub

    ''' <summary>
    ''' Puts new parts into the scene's script at Index, then numbers, saves and redraws it.
    ''' </summary>
    Private Sub InsertScriptParts(ByVal Index As Integer, ByVal Parts As IEnumerable(Of ScreenplayClasses.ScriptPart))
        Dim ErrorString As String = String.Empty
        For Each Part As ScreenplayClasses.ScriptPart In Parts
            Part.SceneCardID = _SceneCard.SceneCardID
            If Not Screenplay.FileIsReadOnly AndAlso Not Part.InsertNewRecord(_Screenplay.Database, ErrorString) Then
                SaveTheCatMain.ShowMessage("Unable to add to the script due to: " & ErrorString, 1)
                Exit For
            End If
            _SceneCard.ScriptParts.Insert(Index, Part)
            ' In the screenplay's list the part is added at the end. Only the scene's list follows
            ' script order.
            _Screenplay.ScriptParts.Add(Part)
            Index += 1
        Next
        ' SaveScript gives the inserted parts their SortOrder from their position and redraws the
        ' page.
        SaveScript()
    End Sub

    ''' <summary>
    ''' Each part's record is deleted and the part is then taken out of both lists. Processing stops
    ''' at the first failed delete, and the parts before it stay removed. On a read-only file, parts
    ''' are only removed from memory. The page is redrawn in every case.
    ''' </summary>
    Private Sub DeleteScriptParts(ByVal Parts As List(Of ScreenplayClasses.ScriptPart))
        Dim ErrorString As String = String.Empty
        For Each Part As ScreenplayClasses.ScriptPart In Parts
            If Not Screenplay.FileIsReadOnly AndAlso Not Part.Delete(ErrorString) Then
                SaveTheCatMain.ShowMessage("Unable to remove from the script due to: " & ErrorString, 1)
                Exit For
            End If
            _SceneCard.ScriptParts.Remove(Part)
            _Screenplay.ScriptParts.Remove(Part)
        Next
        SaveScript()
    End Sub

    ''' <summary>
    ''' Numbers the scene's parts 1, 2, ... in their order, saves the story and redraws the page.
    ''' </summary>
    Private Sub SaveScript()
        Dim ErrorString As String = String.Empty
        ' SortOrder becomes the part's position plus 1. SetupScript sorts by SortOrder, so the new
        ' order holds when the page is redrawn.
        For i As Integer = 0 To _SceneCard.ScriptParts.Count - 1
            _SceneCard.ScriptParts(i).SortOrder = i + 1
        Next
        If Not Screenplay.FileIsReadOnly AndAlso Not _Screenplay.Save(ErrorString) Then
            SaveTheCatMain.ShowMessage("Unable to save the screenplay due to: " & ErrorString, 1)
        End If
        ' The page is redrawn even when the file is read-only or the save failed.
        SetupScript()
    End Sub

    ''' <summary>
    ''' Dragging over the empty page selects the elements the rectangle touches.
    ''' </summary>
    Private Sub pnlScriptPage_MouseDown(sender As Object, e As MouseEventArgs) Handles pnlScriptPage.MouseDown
        ' The mouse-down point is the anchor for the drag rectangle. Passing Rectangle.Empty
        ' clears any earlier selection.
        lastMouseLocation = e.Location
        SelectScriptParts(Rectangle.Empty)
    End Sub

    Private Sub pnlScriptPage_MouseMove(sender As Object, e As MouseEventArgs) Handles pnlScriptPage.MouseMove
        If e.Button <> MouseButtons.Left Then Exit Sub
        ' The rectangle is normalised from the anchor and the current point, so a drag works in
        ' any direction. For example, an anchor at (200, 50) and the mouse at (120, 90) give left
        ' 120, top 50, right 200, bottom 90.
        SelectScriptParts(Rectangle.FromLTRB(Math.Min(lastMouseLocation.X, e.X), Math.Min(lastMouseLocation.Y, e.Y), Math.Max(lastMouseLocation.X, e.X), Math.Max(lastMouseLocation.Y, e.Y)))
    End Sub

    Private Sub SelectScriptParts(ByVal Area As Rectangle)
        ' A box is selected if its bounds touch the rectangle. Rectangle.Empty touches no box that
        ' starts at Left 0 or more.
        _SelectedTextBoxes = _TextBoxes.FindAll(Function(b) b.Bounds.IntersectsWith(Area))
        For Each Box As TextBox In _TextBoxes
            ' Selected boxes are shown by their background colour. All other boxes are set to
            ' white.
            Box.BackColor = If(_SelectedTextBoxes.Contains(Box), Color.LightSteelBlue, Color.White)
        Next
    End Sub

    ''' <summary>
    ''' With elements selected, the pop-up offers Copy and Cut; what is copied or cut is held. A
    ''' later click on the page beside an element offers to insert what is held before or after it,
    ''' or to clear it.
    ''' </summary>
    Private Sub pnlScriptPage_MouseUp(sender As Object, e As MouseEventArgs) Handles pnlScriptPage.MouseUp
        Try
            ' A selection means a drag has just ended. Without one, a click only matters while
            ' parts are being held for insertion.
            If _SelectedTextBoxes.Count > 0 Then
                Dim PopUp As New frmScriptPopUpMenu With {.StartPosition = FormStartPosition.Manual, .Location = System.Windows.Forms.Cursor.Position}
                Dim Answer As DialogResult = PopUp.ShowDialog()
                PopUp.Dispose()
                ' Yes holds the parts (copy). No holds them and also deletes them (cut). Any other
                ' answer just clears the selection.
                If Answer = DialogResult.Yes OrElse Answer = DialogResult.No Then
                    ' What is held are the part objects themselves, found by each selected box's
                    ' index.
                    _SelectedScriptParts = _SelectedTextBoxes.ConvertAll(Function(b) _SceneCard.ScriptParts(_TextBoxes.IndexOf(b)))
                    For Each Box As TextBox In _SelectedTextBoxes
                        ' Each selected box's text is copied into its part first, because edits in
                        ' a box only reach its part when the box is validated.
                        _SceneCard.ScriptParts(_TextBoxes.IndexOf(Box)).ScriptText = Box.Text
                    Next
                    ' From now on, a click on the page with nothing selected opens the insert
                    ' menu.
                    insertingScriptParts = True
                    ' A cut deletes the parts from the database and both lists. The held objects
                    ' still carry their type and text for inserting later.
                    If Answer = DialogResult.No Then DeleteScriptParts(_SelectedScriptParts)
                End If
                SelectScriptParts(Rectangle.Empty)
            ElseIf insertingScriptParts Then
                ' The target is the last box whose Top is at or above the click. The click and the
                ' box Tops are both in panel coordinates. A click above the first box uses the
                ' first box.
                Dim Target As TextBox = _TextBoxes.FindLast(Function(b) b.Top <= e.Y)
                If Target Is Nothing Then Target = _TextBoxes(0)
                Dim PopUp As New frmScriptPopUpInsertMenu With {.StartPosition = FormStartPosition.Manual, .Location = System.Windows.Forms.Cursor.Position}
                Dim Answer As DialogResult = PopUp.ShowDialog()
                PopUp.Dispose()
                If Answer = DialogResult.Yes OrElse Answer = DialogResult.No Then
                    ' Yes inserts before the target and No inserts after it. Each insert makes new
                    ' parts with only the type and text copied, so each gets its own record, and
                    ' the same held parts can be inserted again.
                    InsertScriptParts(_TextBoxes.IndexOf(Target) + If(Answer = DialogResult.No, 1, 0),
                                      _SelectedScriptParts.ConvertAll(Function(p) New ScreenplayClasses.ScriptPart With {.ElementTypeID = p.ElementTypeID, .ScriptText = p.ScriptText}))
                ElseIf Answer = DialogResult.Abort Then
                    ' Abort empties the held list and ends insert mode. Any other answer leaves
                    ' both as they are.
                    _SelectedScriptParts.Clear()
                    insertingScriptParts = False
                End If
            End If
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _Screenplay.Database.ConnectionString
                .ErrorMessage = "Error copying or inserting script in big scene card " & _SceneCard.SceneCardID & "."
                .ex = ex
                .ShowDialog()
            End With
        End Try
    End Sub

    ''' <summary>
    ''' The page scrolls by moving it against the container by the bar's value.
    ''' </summary>
    Private Sub sbrScriptPageV_Scroll(sender As Object, e As ScrollEventArgs) Handles sbrScriptPageV.Scroll
        ' The panel moves opposite to the bar. A value of 120 puts the panel's Top at -120.
        pnlScriptPage.Top = e.NewValue * -1
    End Sub

    Private Sub sbrScriptPageH_Scroll(sender As Object, e As ScrollEventArgs) Handles sbrScriptPageH.Scroll
        pnlScriptPage.Left = e.NewValue * -1
    End Sub

    ''' <summary>
    ''' The ranges follow the sizes as in SetupScript, which sets them itself while it draws.
    ''' </summary>
    Private Sub sbrScriptPageV_Resize(sender As Object, e As EventArgs) Handles sbrScriptPageV.Resize
        ' The bar's range is worked out again from the current sizes. This is skipped while
        ' SetupScript is drawing.
        If _Skipit Then Exit Sub
        sbrScriptPageV.SmallChange = pnlScriptPageContainer.Height / 20
        sbrScriptPageV.LargeChange = pnlScriptPageContainer.Height / 10
        If pnlScriptPage.Height - sbrScriptPageV.Height < 0 Then
            sbrScriptPageV.Maximum = 0
        Else
            sbrScriptPageV.Maximum = pnlScriptPage.Height - sbrScriptPageV.Height + sbrScriptPageV.LargeChange + sbrScriptPageH.Height - 1
        End If
        ' The current value is applied again, so the panel stays in line with the bar after the
        ' range changes.
        pnlScriptPage.Top = sbrScriptPageV.Value * -1
    End Sub

    Private Sub sbrScriptPageH_Resize(sender As Object, e As EventArgs) Handles sbrScriptPageH.Resize
        ' Same recalculation for the horizontal bar, with the panel's Left following the bar's
        ' value.
        If _Skipit Then Exit Sub
        sbrScriptPageH.SmallChange = pnlScriptPageContainer.Width / 20
        sbrScriptPageH.LargeChange = pnlScriptPageContainer.Width / 10
        If pnlScriptPage.Width - sbrScriptPageH.Width < 0 Then
            sbrScriptPageH.Maximum = 0
        Else
            sbrScriptPageH.Maximum = pnlScriptPage.Width - sbrScriptPageH.Width + sbrScriptPageH.LargeChange
        End If
        pnlScriptPage.Left = sbrScriptPageH.Value * -1
    End Sub

End Class
