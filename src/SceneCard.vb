' Displays and edits one screenplay scene card as a WinForms user control, used on the board, on
' the list-view board and in the litter box list. Callers set BoardSections, Screenplay and
' SceneCard in that order, as the drag-cursor code does. BoardSections sizes and lays out the
' controls for the zoom level, and SceneCard fills them, looking up color codes and attached
' objects through the Screenplay. Edits go back through the Validating handlers, which copy text
' into the wrapped scene card, and the Validated handler, which saves the whole screenplay unless
' the file is read-only. Dropped attachments, characters, set-ups, pay-offs, locations and cards
' are linked or moved in DragDrop, while the thumb tack handlers move the card or start a drag,
' calling back into the hosting main form throughout.
Imports System.Resources

Public Class SceneCard

    ''' <summary>
    ''' Mouse position inside the thumb tack at MouseDown; MouseMove shifts the card by the
    ''' difference between this point and the current mouse point.
    ''' </summary>
    Dim _MouseDownPoint As Point
    ''' <summary>
    ''' Set by the thumb tack MouseDown when a board move starts; the move branch of MouseMove and
    ''' all of MouseUp act only while it is True, and MouseUp clears it.
    ''' </summary>
    Dim _Moving As Boolean
    Dim _BoardSections As New GeneralClasses.BoardSections
    ''' <summary>
    ''' Thumb tack MouseDown starts a move only while this is False; when Timer1 finds it True it
    ''' restores the thumb-down image and clears it.
    ''' </summary>
    Dim _ReadyToDrag As Boolean = False
    ''' <summary>
    ''' Picture of the card's primary attachment, or Nothing; when set, RedrawWithThumbnail narrows
    ''' the description and notes boxes and Paint draws the picture in the freed strip at the left.
    ''' </summary>
    Dim _Thumbnail As Image = Nothing
    Dim _PageNumberChanged As Boolean = False
    ''' <summary>
    ''' When False, the thumb tack MouseDown does not start a board move.
    ''' </summary>
    Public CanMove As Boolean = True
    ''' <summary>
    ''' In the list-view board, the last control shifted aside to make room for the dragged card;
    ''' MouseUp snaps the card against it.
    ''' </summary>
    Dim _LastObjectMoved As Object
    ''' <summary>
    ''' 1 when the card moved up past an object that was pushed down, 2 when it moved down past one
    ''' that was pulled up; any other value makes MouseUp return the card to its starting top.
    ''' </summary>
    Dim _BeforeOrAfterMovedObject As Int16
    ''' <summary>
    ''' Card location at MouseDown; used to put the card back before a board card is handed over to
    ''' drag-and-drop, and as the fallback top in the list-view board.
    ''' </summary>
    Dim _OriginalLocation As Point
    Dim _PopUpOnly As Boolean = False

    Dim _Screenplay As ScreenplayClasses.Screenplay
    Dim _SceneCard As ScreenplayClasses.SceneCard
    Dim mbMoving As Boolean
    ''' <summary>
    ''' Raised around each programmatic swap of placeholder text in the text boxes.
    ''' </summary>
    Dim _Skipit As Boolean


    ''' <summary>
    ''' When True the card is only a pop-up: the thumb tack is hidden, BoardSections forces the zoom
    ''' 4 layout at 500 pixels wide, and ParentChanged narrows the card to its parent. Setting it
    ''' back to False leaves the thumb tack's visibility as it is.
    ''' </summary>
    Public Property PopUpOnly() As Boolean

        Get

            PopUpOnly = _PopUpOnly

        End Get

        Set(value As Boolean)

            _PopUpOnly = value

            ' Only hides; nothing here shows the thumb tack again.
            If _PopUpOnly = True Then picThumbTack.Visible = False

        End Set

    End Property

    ''' <summary>
    ''' The setter stores the board geometry and lays out every child control for the board's zoom
    ''' factor; zoom values outside 1 to 4 leave the current layout untouched.
    ''' </summary>
    Public Property BoardSections() As GeneralClasses.BoardSections

        Get

            BoardSections = _BoardSections

        End Get

        Set(value As GeneralClasses.BoardSections)

            Dim intFontSize As Short = 8
            Dim fntDescriptionFont As Font = Nothing

            _BoardSections = value

            ' Pop-ups always take the largest layout, whatever the board's zoom.
            Dim intZoomFactor As Short = _BoardSections.BoardZoomFactor

            If _PopUpOnly Then intZoomFactor = 4

            ' Each case sets the card size, a font size (8, 9, 10 or 11 points) and fixed tops and
            ' heights; for example zoom 1 gives a 248 x 148 card with 8-point text and zoom 3
            ' gives 293 x 176 with 10-point text.
            Select Case intZoomFactor

                Case = 1

                    intFontSize = 8
                    ' Width changes only when Left is nonzero, so a card sitting at Left 0 keeps
                    ' its current width; the drag-cursor code sets Left to 1 before assigning
                    ' BoardSections so its off-screen copy gets the zoom width.
                    If Me.Left <> 0 Then Me.Width = 248
                    Me.Height = 148

                    ' A new Font keeps the family and style and changes only the size.
                    txtSceneHeading.Font = New Font(txtSceneHeading.Font.FontFamily, intFontSize, txtSceneHeading.Font.Style)

                    fntDescriptionFont = New Font(txtSceneDescription.Font.FontFamily, intFontSize, txtSceneDescription.Font.Style)

                    txtSceneDescription.Top = 38
                    txtSceneDescription.Height = 71
                    txtSceneDescription.Font = fntDescriptionFont

                    tbDescription.Top = 38
                    tbDescription.Height = 39 + 1

                    ' The notes tab sits directly under the description tab with one pixel of
                    ' overlap: at zoom 1 that is 38 + 40 - 1 = 77.
                    tbNotes.Top = tbDescription.Top + tbDescription.Height - 1
                    tbNotes.Height = 31 + 1

                    txtNotes.Top = 38
                    txtNotes.Height = 71
                    txtNotes.Font = fntDescriptionFont

                    ' The emotional-change and conflict rows sit below the description area, 19
                    ' pixels apart at zoom 1 (108 and 127).
                    txtEmotionalChange.Top = 108
                    txtEmotionalChange.Font = fntDescriptionFont

                    txtConflict.Top = 127
                    txtConflict.Font = fntDescriptionFont

                    lblEmotionalChangeType.Top = 108
                    lblEmotionalChangeType.Height = 19 + 1

                    lblConflictType.Top = 127
                    lblConflictType.Height = 19 + 1

                    txtPage.Font = fntDescriptionFont

                    ' The six color strips are stacked down the card; at zoom 1 they start at 41,
                    ' 63, 85, 107 and 128, each 23 pixels tall except the last at 21. The first
                    ' strip's top is never moved.
                    lblColor1.Height = 22 + 1
                    lblColor2.Top = 40 + 1
                    lblColor2.Height = 22 + 1
                    lblColor3.Top = 62 + 1
                    lblColor3.Height = 22 + 1
                    lblColor4.Top = 84 + 1
                    lblColor4.Height = 22 + 1
                    lblColor5.Top = 106 + 1
                    lblColor5.Height = 22 + 1
                    lblColor6.Top = 127 + 1
                    lblColor6.Height = 20 + 1

                Case = 2

                    intFontSize = 9
                    If Me.Left <> 0 Then Me.Width = 270
                    Me.Height = 162

                    txtSceneHeading.Font = New Font(txtSceneHeading.Font.FontFamily, intFontSize, txtSceneHeading.Font.Style)

                    fntDescriptionFont = New Font(txtSceneDescription.Font.FontFamily, intFontSize, txtSceneDescription.Font.Style)

                    txtSceneDescription.Top = 40
                    txtSceneDescription.Height = 79
                    txtSceneDescription.Font = fntDescriptionFont

                    tbDescription.Top = 40
                    tbDescription.Height = 44 + 1

                    tbNotes.Top = tbDescription.Top + tbDescription.Height - 1
                    tbNotes.Height = 39 + 1

                    txtNotes.Top = 40
                    txtNotes.Height = 79
                    txtNotes.Font = fntDescriptionFont

                    txtEmotionalChange.Top = 118
                    txtEmotionalChange.Font = fntDescriptionFont

                    txtConflict.Top = 139
                    txtConflict.Font = fntDescriptionFont

                    lblEmotionalChangeType.Top = 118
                    lblEmotionalChangeType.Height = 21 + 1

                    lblConflictType.Top = 139
                    lblConflictType.Height = 21 + 1

                    txtPage.Font = fntDescriptionFont

                    lblColor1.Height = 24 + 1
                    lblColor2.Top = 42 + 1
                    lblColor2.Height = 24 + 1
                    lblColor3.Top = 66 + 1
                    lblColor3.Height = 24 + 1
                    lblColor4.Top = 90 + 1
                    lblColor4.Height = 24 + 1
                    lblColor5.Top = 114 + 1
                    lblColor5.Height = 23 + 1
                    lblColor6.Top = 137 + 1
                    lblColor6.Height = 23 + 1

                Case = 3

                    intFontSize = 10
                    If Me.Left <> 0 Then Me.Width = 293
                    Me.Height = 176

                    txtSceneHeading.Font = New Font(txtSceneHeading.Font.FontFamily, intFontSize, txtSceneHeading.Font.Style)

                    fntDescriptionFont = New Font(txtSceneDescription.Font.FontFamily, intFontSize, txtSceneDescription.Font.Style)

                    txtSceneDescription.Top = 42
                    txtSceneDescription.Height = 90
                    txtSceneDescription.Font = fntDescriptionFont

                    tbDescription.Top = 42
                    tbDescription.Height = 50 + 1

                    tbNotes.Top = tbDescription.Top + tbDescription.Height - 1
                    tbNotes.Height = 41 + 1

                    txtNotes.Top = 41
                    txtNotes.Height = 90
                    txtNotes.Font = fntDescriptionFont

                    txtEmotionalChange.Top = 131
                    txtEmotionalChange.Font = fntDescriptionFont

                    txtConflict.Top = 153
                    txtConflict.Font = fntDescriptionFont

                    lblEmotionalChangeType.Top = 131
                    lblEmotionalChangeType.Height = 22 + 1

                    lblConflictType.Top = 153
                    lblConflictType.Height = 22 + 1

                    txtPage.Font = fntDescriptionFont

                    lblColor1.Height = 26 + 1
                    lblColor2.Top = 44 + 1
                    lblColor2.Height = 26 + 1
                    lblColor3.Top = 70 + 1
                    lblColor3.Height = 26 + 1
                    lblColor4.Top = 96 + 1
                    lblColor4.Height = 26 + 1
                    lblColor5.Top = 122 + 1
                    lblColor5.Height = 26 + 1
                    lblColor6.Top = 148 + 1
                    lblColor6.Height = 26 + 1

                Case = 4

                    intFontSize = 11
                    ' Only pop-ups get the wide 500-pixel layout; board cards at zoom 4 are 338
                    ' wide.
                    If Me.Left <> 0 Then
                        If _PopUpOnly Then
                            Me.Width = 500
                        Else
                            Me.Width = 338
                        End If
                    End If
                    Me.Height = 202

                    txtSceneHeading.Font = New Font(txtSceneHeading.Font.FontFamily, intFontSize, txtSceneHeading.Font.Style)

                    fntDescriptionFont = New Font(txtSceneDescription.Font.FontFamily, intFontSize, txtSceneDescription.Font.Style)

                    txtSceneDescription.Top = 43
                    txtSceneDescription.Height = 110
                    txtSceneDescription.Font = fntDescriptionFont

                    tbDescription.Top = 43
                    tbDescription.Height = 61 + 1

                    tbNotes.Top = tbDescription.Top + tbDescription.Height - 1
                    tbNotes.Height = 48 + 1

                    txtNotes.Top = 43
                    txtNotes.Height = 110
                    txtNotes.Font = fntDescriptionFont

                    txtEmotionalChange.Top = 152
                    txtEmotionalChange.Font = fntDescriptionFont

                    txtConflict.Top = 176
                    txtConflict.Font = fntDescriptionFont

                    lblEmotionalChangeType.Top = 152
                    lblEmotionalChangeType.Height = 24 + 1

                    lblConflictType.Top = 176
                    lblConflictType.Height = 24 + 1

                    txtPage.Font = fntDescriptionFont

                    lblColor1.Height = 31 + 1
                    lblColor2.Top = 49 + 1
                    lblColor2.Height = 31 + 1
                    lblColor3.Top = 80 + 1
                    lblColor3.Height = 31 + 1
                    lblColor4.Top = 111 + 1
                    lblColor4.Height = 30 + 1
                    lblColor5.Top = 141 + 1
                    lblColor5.Height = 30 + 1
                    lblColor6.Top = 171 + 1
                    lblColor6.Height = 30 + 1

            End Select

        End Set

    End Property

    ''' <summary>
    ''' Must be assigned before SceneCard, because the SceneCard setter resolves color codes and
    ''' attached objects through it.
    ''' </summary>
    Public Property Screenplay() As ScreenplayClasses.Screenplay

        Get

            Screenplay = _Screenplay

        End Get

        Set(value As ScreenplayClasses.Screenplay)

            _Screenplay = value

        End Set

    End Property

    ''' <summary>
    ''' The setter copies the model into every field, color strip, thumbnail and indicator icon;
    ''' assigning Nothing stores it and changes nothing on screen.
    ''' </summary>
    Public Property SceneCard() As ScreenplayClasses.SceneCard

        Get

            SceneCard = _SceneCard

        End Get

        Set(value As ScreenplayClasses.SceneCard)

            _SceneCard = value

            If Not _SceneCard Is Nothing Then

                Try

                    Dim clrCurrentColor As ScreenplayClasses.ColorCode = Nothing

                    txtSceneHeading.Text = _SceneCard.Heading

                    txtSceneDescription.Text = _SceneCard.Description

                    txtNotes.Text = _SceneCard.Notes

                    ' An empty conflict shows the placeholder "Conflict"; txtConflict_Validating
                    ' turns that placeholder back into an empty string, so it is never saved as
                    ' text.
                    If _SceneCard.Conflict = String.Empty Then

                        txtConflict.Text = "Conflict"

                    Else

                        txtConflict.Text = _SceneCard.Conflict

                    End If

                    ' Same placeholder round trip as for the conflict, handled by
                    ' txtEmotionalChange_Validating.
                    If _SceneCard.EmotionalChange = String.Empty Then

                        txtEmotionalChange.Text = "Emotional Change"

                    Else

                        txtEmotionalChange.Text = _SceneCard.EmotionalChange

                    End If

                    ' Colors the emotional-change label from the stored type before the rest of
                    ' the card is filled.
                    SetEmotionalChangeTypeColor()

                    txtPage.Text = _SceneCard.PageNumber

                    ' A legend ID of 0 means no color. For 0, or for an ID with no matching color
                    ' code, the strip keeps whatever back color it already had.
                    If _SceneCard.ColorLegend1ID <> 0 Then

                        clrCurrentColor = _Screenplay.ColorForColorCodeID(_SceneCard.ColorLegend1ID)

                        If Not clrCurrentColor Is Nothing Then

                            ' The stored alpha, red, green and blue parts are combined into the
                            ' strip color.
                            lblColor1.BackColor = Color.FromArgb(clrCurrentColor.AlphaValue, clrCurrentColor.RedValue, clrCurrentColor.GreenValue, clrCurrentColor.BlueValue)

                        End If

                    End If

                    If _SceneCard.ColorLegend2ID <> 0 Then

                        clrCurrentColor = _Screenplay.ColorForColorCodeID(_SceneCard.ColorLegend2ID)

                        If Not clrCurrentColor Is Nothing Then

                            lblColor2.BackColor = Color.FromArgb(clrCurrentColor.AlphaValue, clrCurrentColor.RedValue, clrCurrentColor.GreenValue, clrCurrentColor.BlueValue)

                        End If

                    End If

                    If _SceneCard.ColorLegend3ID <> 0 Then

                        clrCurrentColor = _Screenplay.ColorForColorCodeID(_SceneCard.ColorLegend3ID)

                        If Not clrCurrentColor Is Nothing Then

                            lblColor3.BackColor = Color.FromArgb(clrCurrentColor.AlphaValue, clrCurrentColor.RedValue, clrCurrentColor.GreenValue, clrCurrentColor.BlueValue)

                        End If

                    End If

                    If _SceneCard.ColorLegend4ID <> 0 Then

                        clrCurrentColor = _Screenplay.ColorForColorCodeID(_SceneCard.ColorLegend4ID)

                        If Not clrCurrentColor Is Nothing Then

                            lblColor4.BackColor = Color.FromArgb(clrCurrentColor.AlphaValue, clrCurrentColor.RedValue, clrCurrentColor.GreenValue, clrCurrentColor.BlueValue)

                        End If

                    End If

                    If _SceneCard.ColorLegend5ID <> 0 Then

                        clrCurrentColor = _Screenplay.ColorForColorCodeID(_SceneCard.ColorLegend5ID)

                        If Not clrCurrentColor Is Nothing Then

                            lblColor5.BackColor = Color.FromArgb(clrCurrentColor.AlphaValue, clrCurrentColor.RedValue, clrCurrentColor.GreenValue, clrCurrentColor.BlueValue)

                        End If

                    End If

                    If _SceneCard.ColorLegend6ID <> 0 Then

                        clrCurrentColor = _Screenplay.ColorForColorCodeID(_SceneCard.ColorLegend6ID)

                        If Not clrCurrentColor Is Nothing Then

                            lblColor6.BackColor = Color.FromArgb(clrCurrentColor.AlphaValue, clrCurrentColor.RedValue, clrCurrentColor.GreenValue, clrCurrentColor.BlueValue)

                        End If

                    End If

                    ' Rebuilt from the card's attachments flagged as primary (PrimaryDisplayFlag =
                    ' 1). Exit For leaves only the inner loop, so if several objects are flagged,
                    ' the last one matched wins.
                    _Thumbnail = Nothing

                    For Each objCard As ScreenplayClasses.SceneCardObject In _SceneCard.SceneCardObjects

                        If objCard.PrimaryDisplayFlag = 1 Then

                            For Each objAttached As ScreenplayClasses.AttachedObject In _Screenplay.AttachedObjects

                                If objAttached.AttachedObjectID = objCard.AttachedObjectID Then

                                    Dim strError As String = String.Empty

                                    Select Case objAttached.ObjectType

                                        Case Is = AttachedObjectTypes.Image

                                            ' The error text filled in by GetThumbnail is not
                                            ' checked here.
                                            _Thumbnail = Image.FromStream(objAttached.GetThumbnail(strError))

                                        Case Is = AttachedObjectTypes.File

                                            ' A non-image file has no picture of its own. A dummy
                                            ' file with the same extension is written to the temp
                                            ' folder so the icon registered for that extension can
                                            ' be read, then deleted.
                                            Dim strTempFileLocation As String = My.Computer.FileSystem.SpecialDirectories.Temp & "\" & "Test" & IO.Path.GetExtension(objAttached.FileName)

                                            System.IO.File.WriteAllText(strTempFileLocation, "Something")

                                            Dim fileIcon As System.Drawing.Icon = System.Drawing.Icon.ExtractAssociatedIcon(strTempFileLocation)

                                            _Thumbnail = fileIcon.ToBitmap
                                            fileIcon.Dispose()

                                            System.IO.File.Delete(strTempFileLocation)

                                    End Select

                                    Exit For

                                End If

                            Next


                        End If

                    Next

                    ' Layout is adjusted for the thumbnail before the indicators are set, and both
                    ' follow the field updates.
                    RedrawWithThumbnail()

                    ConfigureIndicators()

                Catch ex As Exception

                    ' Any exception while loading is shown in the shared error form, with the
                    ' connection string read from the hosting main form's screenplay.
                    With frmError

                        .SerialNumber = My.Settings.SerialNumber
                        .FileName = CType(Me.FindForm(), frmMain).Screenplay.Database.ConnectionString
                        .ErrorMessage = "Error setting SceneCard in Scene Card."
                        .ex = ex
                        .ShowDialog()

                    End With

                End Try

            End If

        End Set

    End Property

    ''' <summary>
    ''' Shows up to four indicator icons (characters, location, set-ups, pay-offs) packed left to
    ''' right from x = 5 in 26-pixel steps, skipping the hidden ones. For example a card with a
    ''' location and pay-offs but no characters or set-ups shows the location at 5 and pay-offs at
    ''' 31.
    ''' </summary>
    Public Sub ConfigureIndicators()

        Dim blnHasCharacters As Boolean = False
        Dim blnHasLocation As Boolean = False
        Dim blnHasSetups As Boolean = False
        Dim blnHasPayoffs As Boolean = False

        Try

            ' Every icon is hidden first, so a card that lost its links loses its icons too.
            lblCharacters.Visible = False
            lblLocation.Visible = False
            lblSetups.Visible = False
            lblPayoffs.Visible = False

            ' The characters icon keeps its designer position, because it is always first in the
            ' row.
            If _SceneCard.SceneCardCharacters.Count > 0 Then

                lblCharacters.Visible = True
                blnHasCharacters = True

            End If

            If _SceneCard.SceneLocationID > 0 Then

                lblLocation.Visible = True
                blnHasLocation = True

            End If

            ' One flag serves both checks below: whether every set-up has a pay-off, then whether
            ' every pay-off has a set-up. It is reset to True before the second check.
            Dim blnSetupsHaveStPayoffs As Boolean = True
            Dim objResourceManager As New ResourceManager("RensaVan.Images", GetType(My.Resources.Images).Assembly)

            ' The set-ups icon uses the with-payoffs image only when every set-up on the card has
            ' a nonzero ScenePayoffID; three set-ups with one at 0 give the without-payoffs image.
            If _SceneCard.Setups.Count > 0 Then

                For Each objSetup As ScreenplayClasses.SceneSetup In _SceneCard.Setups

                    If objSetup.ScenePayoffID = 0 Then

                        blnSetupsHaveStPayoffs = False
                        Exit For

                    End If

                Next

                If blnSetupsHaveStPayoffs Then

                    lblSetups.Image = objResourceManager.GetObject("SetupsWithPayoffs")

                Else

                    lblSetups.Image = objResourceManager.GetObject("SetupsWithOutPayoffs")

                End If

                blnHasSetups = True

            End If

            ' A pay-off counts as linked when any set-up in the whole screenplay carries its
            ' ScenePayoffID; the first pay-off with no such set-up switches the icon to the
            ' without-setups image.
            If _SceneCard.Payoffs.Count > 0 Then

                blnSetupsHaveStPayoffs = True

                For Each objPayoff As ScreenplayClasses.ScenePayoff In _SceneCard.Payoffs

                    Dim blnFound As Boolean = False

                    For Each objSetup As ScreenplayClasses.SceneSetup In _Screenplay.SceneSetups

                        If objSetup.ScenePayoffID = objPayoff.ScenePayoffID Then

                            blnFound = True
                            Exit For

                        End If

                    Next

                    If Not blnFound Then

                        blnSetupsHaveStPayoffs = False
                        Exit For

                    End If

                Next

                If blnSetupsHaveStPayoffs Then

                    lblPayoffs.Image = objResourceManager.GetObject("PayoffsWithSetups")

                Else

                    lblPayoffs.Image = objResourceManager.GetObject("PayoffsWithoutSetups")

                End If

                blnHasPayoffs = True

            End If

            ' Location is second in the row: at 31 after the characters icon, otherwise at 5.
            If blnHasLocation Then

                If blnHasCharacters Then

                    lblLocation.Left = 31

                Else 'doesn't have any characters

                    lblLocation.Left = 5

                End If

            End If

            ' Set-ups go at 5 plus 26 for each earlier icon shown: both earlier icons give 57, one
            ' gives 31, none gives 5.
            If blnHasSetups Then

                If blnHasCharacters And blnHasLocation Then

                    lblSetups.Left = 57

                ElseIf blnHasCharacters Or blnHasLocation Then

                    lblSetups.Left = 31

                Else

                    lblSetups.Left = 5

                End If

                lblSetups.Visible = True

            End If

            ' Same rule with three possible earlier icons: all three give 83, any two give 57, any
            ' one gives 31. Characters with set-ups but no location lands at 57.
            If blnHasPayoffs Then

                If blnHasCharacters And blnHasLocation And blnHasSetups Then

                    lblPayoffs.Left = 83

                ElseIf (blnHasCharacters And blnHasLocation) Or (blnHasCharacters And blnHasSetups) Or (blnHasLocation And blnHasSetups) Then

                    lblPayoffs.Left = 57

                ElseIf blnHasCharacters Or blnHasLocation Or blnHasSetups Then

                    lblPayoffs.Left = 31

                Else

                    lblPayoffs.Left = 5

                End If

                lblPayoffs.Visible = True

            End If

        Catch ex As Exception

            With frmError

                .SerialNumber = My.Settings.SerialNumber
                .FileName = CType(Me.FindForm(), frmMain).Screenplay.Database.ConnectionString
                .ErrorMessage = "Error configuring indicators in Scene Card."
                .ex = ex
                .ShowDialog()

            End With

        End Try

    End Sub

    ''' <summary>
    ''' Handles items dropped on the card, chosen by data format name: attachments, characters,
    ''' set-ups, pay-offs and locations are linked to this scene and saved, and a dropped scene card
    ''' may be moved between the board and the litter box list.
    ''' </summary>
    Private Sub SceneCard_DragDrop(sender As System.Object, e As System.Windows.Forms.DragEventArgs) Handles Me.DragDrop

        Dim strError As String = String.Empty

        Try
            If e.Data.GetDataPresent("RensaVan.ScreenplayClasses.AttachedObject") Then

                Dim objAttachedObject As ScreenplayClasses.AttachedObject = CType(e.Data.GetData("RensaVan.ScreenplayClasses.AttachedObject"), ScreenplayClasses.AttachedObject)

                ' An attachment already on this card is refused with a message and nothing is
                ' added.
                For Each objCardObject As ScreenplayClasses.SceneCardObject In _SceneCard.SceneCardObjects

                    If objCardObject.AttachedObjectID = objAttachedObject.AttachedObjectID Then

                        With New frmMessage

                            .lblMessage.Text = objAttachedObject.Title & " is already attached to this scene card."
                            .cmdOK.Visible = True
                            .ShowDialog()
                            .Dispose()

                        End With

                        Exit Sub

                    End If

                Next

                Dim objNewSceneCardObject As New ScreenplayClasses.SceneCardObject

                objNewSceneCardObject.AttachedObjectID = objAttachedObject.AttachedObjectID
                objNewSceneCardObject.SceneCardID = _SceneCard.SceneCardID

                ' The first attachment on a card becomes its primary object, the one shown as the
                ' thumbnail.
                If _SceneCard.SceneCardObjects.Count = 0 Then

                    objNewSceneCardObject.PrimaryDisplayFlag = 1 ' Primary object

                End If


                Try

                    ' In a read-only file the database insert is skipped but the object is still
                    ' added in memory; a failed insert returns before anything is added.
                    If Not Screenplay.FileIsReadOnly Then

                        If objNewSceneCardObject.InsertNewRecord(_Screenplay.Database, strError) = False Then

                            SaveTheCatMain.ShowMessage("Unable to add the attachment due to: " & strError, 1)
                            Exit Sub

                        End If

                    End If

                    ' The link goes into both the screenplay-wide list and the card's own list.
                    _Screenplay.SceneCardObjects.Add(objNewSceneCardObject)
                    _SceneCard.SceneCardObjects.Add(objNewSceneCardObject)

                    ' A count of 1 means the object just added is the primary one, so the
                    ' thumbnail is built now; later attachments leave the thumbnail as it is.
                    If _SceneCard.SceneCardObjects.Count = 1 Then

                        For Each objAttached As ScreenplayClasses.AttachedObject In _Screenplay.AttachedObjects

                            If objAttached.AttachedObjectID = objNewSceneCardObject.AttachedObjectID Then

                                Select Case objAttached.ObjectType

                                    Case Is = AttachedObjectTypes.Image

                                        _Thumbnail = Image.FromStream(objAttached.GetThumbnail(strError))

                                    Case Is = AttachedObjectTypes.File

                                        ' As in the SceneCard setter, a dummy file with the
                                        ' attachment's extension is written to the temp folder to
                                        ' read the icon registered for that type, then deleted.
                                        Dim strTempFileLocation As String = My.Computer.FileSystem.SpecialDirectories.Temp & "\" & "Test" & IO.Path.GetExtension(objAttached.FileName)

                                        System.IO.File.WriteAllText(strTempFileLocation, "Something")

                                        Dim fileIcon As System.Drawing.Icon = System.Drawing.Icon.ExtractAssociatedIcon(strTempFileLocation)

                                        _Thumbnail = fileIcon.ToBitmap
                                        fileIcon.Dispose()

                                        System.IO.File.Delete(strTempFileLocation)

                                End Select

                                RedrawWithThumbnail()

                                Exit For

                            End If

                        Next

                    End If

                Catch ex As Exception

                    With frmError

                        .SerialNumber = My.Settings.SerialNumber
                        .FileName = _Screenplay.Database.ConnectionString
                        .ErrorMessage = "Unable to add the attachment."
                        .ex = ex
                        .ShowDialog()


                    End With

                End Try

                objNewSceneCardObject = Nothing

            ElseIf e.Data.GetDataPresent("RensaVan.ScreenplayClasses.Character") Then

                Dim objCharacter As ScreenplayClasses.Character
                objCharacter = CType(e.Data.GetData("RensaVan.ScreenplayClasses.Character"), ScreenplayClasses.Character)

                ' A character already on the card is ignored without a message.
                For Each objSceneCardChar As ScreenplayClasses.SceneCardCharacter In _SceneCard.SceneCardCharacters

                    If objSceneCardChar.CharacterID = objCharacter.CharacterID Then

                        Exit Sub

                    End If

                Next

                Dim objNewSceneCardChar As New ScreenplayClasses.SceneCardCharacter

                objNewSceneCardChar.CharacterID = objCharacter.CharacterID
                objNewSceneCardChar.SceneCardID = _SceneCard.SceneCardID
                objNewSceneCardChar.Description = objCharacter.Description

                Try

                    If Not Screenplay.FileIsReadOnly Then

                        If objNewSceneCardChar.InsertNewRecord(_Screenplay.Database, strError) = False Then

                            SaveTheCatMain.ShowMessage("Unable to add the character due to: " & strError, 1)
                            ' A failed insert leaves the Try without the in-memory add or the icon
                            ' change, but ConfigureIndicators below still runs.
                            Exit Try

                        End If

                    End If

                    _Screenplay.SceneCardCharacters.Add(objNewSceneCardChar)
                    _SceneCard.SceneCardCharacters.Add(objNewSceneCardChar)

                    lblCharacters.Visible = True

                Catch ex As Exception

                    With frmError

                        .SerialNumber = My.Settings.SerialNumber
                        .FileName = _Screenplay.Database.ConnectionString
                        .ErrorMessage = "Unable to add the character."
                        .ex = ex
                        .ShowDialog()


                    End With

                End Try

                objNewSceneCardChar = Nothing

                ' Recomputes every icon position, since the characters icon can push the others
                ' right.
                ConfigureIndicators()

            ElseIf e.Data.GetDataPresent("RensaVan.ScreenplayClasses.SceneCard") Then

                Dim objDroppedSceneCard As ScreenplayClasses.SceneCard = CType(e.Data.GetData("RensaVan.ScreenplayClasses.SceneCard"), ScreenplayClasses.SceneCard)

                ' OnBoard 1 means the card is on the board and 2 means it is in the litter box
                ' list; BoardView 1 is the board panel and 2 the list-view board. Only the three
                ' combinations tested here do anything; a board card dropped on another board card
                ' is ignored.
                If objDroppedSceneCard.OnBoard = 2 And _Screenplay.BoardView = 1 Then ' list of scene cards, drop on board

                    CType(Me.FindForm(), frmMain).DropLitterBoxCardToBoard(e, Me)

                ElseIf objDroppedSceneCard.OnBoard = 2 And _Screenplay.BoardView = 2 And Me.SceneCard.OnBoard = 1 Then ' list of scene cards, drop on listview board

                    CType(Me.FindForm(), frmMain).DropLitterBoxCardToListView(e, Me)

                ElseIf objDroppedSceneCard.OnBoard = 1 And Me.SceneCard.OnBoard = 2 Then ' board, drop on list of scene cards

                    ' The flag is changed and the screenplay saved before the card is moved
                    ' between the lists.
                    objDroppedSceneCard.OnBoard = 2

                    If Not Screenplay.FileIsReadOnly Then

                        Screenplay.Save(strError)

                    End If

                    Dim objNextSceneCard As ScreenplayClasses.SceneCard = Nothing

                    ' While the big scene view is open, the card to show next is the one after the
                    ' dropped card, or the one before it when it was last. For cards A, B and C,
                    ' dropping C shows B and dropping A shows B. A lone card leaves Nothing, which
                    ' closes the big view.
                    If _Screenplay.BigSceneView = 1 Then

                        If objDroppedSceneCard Is _Screenplay.SceneCards.Last Then

                            If _Screenplay.SceneCards.Count > 1 Then

                                objNextSceneCard = _Screenplay.SceneCards(_Screenplay.SceneCards.IndexOf(objDroppedSceneCard) - 1)

                            End If

                        Else

                            If _Screenplay.SceneCards.Count > 1 Then

                                objNextSceneCard = _Screenplay.SceneCards(_Screenplay.SceneCards.IndexOf(objDroppedSceneCard) + 1)

                            End If

                        End If

                    End If

                    ' The card leaves the board list and joins the litter box list.
                    _Screenplay.SceneCards.Remove(objDroppedSceneCard)
                    _Screenplay.LitterBoxCards.Add(objDroppedSceneCard)

                    If Screenplay.BigSceneView = 1 Then

                        If Not objNextSceneCard Is Nothing Then

                            CType(Me.FindForm(), frmMain).OpenBigSceneCard(objNextSceneCard, False, 1)

                        Else

                            Call CType(Me.FindForm(), frmMain).CloseBigSceneCard()

                        End If

                    Else

                        Select Case _Screenplay.BoardView

                            Case 1

                                ' On the board panel, the control for the card is removed, looked
                                ' up in the main form's collection by SceneCardID; the list-view
                                ' board is rebuilt instead.
                                CType(Me.FindForm(), frmMain).pnlBoard.Controls.Remove(CType(Me.FindForm(), frmMain)._SceneCardControls(objDroppedSceneCard.SceneCardID))

                            Case 2

                                CType(Me.FindForm(), frmMain).RefreshBoardListView()

                        End Select

                    End If

                    ' The litter box is laid out again in every case, so the moved card appears
                    ' there.
                    CType(Me.FindForm(), frmMain).LayoutLitterBox()

                End If

            ElseIf e.Data.GetDataPresent("RensaVan.ScreenplayClasses.SceneSetup") Then

                Dim objSceneSetup As ScreenplayClasses.SceneSetup = CType(e.Data.GetData("RensaVan.ScreenplayClasses.SceneSetup"), ScreenplayClasses.SceneSetup)

                ' A set-up with a SceneCardID above 0 already belongs to a scene and is refused.
                If objSceneSetup.SceneCardID > 0 Then

                    With New frmMessage

                        .lblMessage.Text = "This set-up is already linked to a scene."
                        .cmdOK.Visible = True
                        .ShowDialog()
                        .Dispose()

                    End With

                    Exit Sub

                End If

                objSceneSetup.SceneCardID = _SceneCard.SceneCardID

                Try

                    ' Read-only files take the same in-memory steps without saving; in a writable
                    ' file a failed save shows the error and adds nothing.
                    If Not Screenplay.FileIsReadOnly Then

                        If Not objSceneSetup.Save(strError) Then

                            SaveTheCatMain.ShowMessage("Unable to add the set-up due to: " & strError, 1)

                        Else

                            _SceneCard.Setups.Add(objSceneSetup)

                            ConfigureIndicators()

                            ' The set-ups grid is emptied and then sized to three rows per set-up,
                            ' so 4 set-ups give 12 rows.
                            CType(Me.FindForm(), frmMain).grdSetups.RowCount = 0
                            CType(Me.FindForm(), frmMain).grdSetups.RowCount = _Screenplay.SceneSetups.Count * 3

                        End If

                    Else

                        _SceneCard.Setups.Add(objSceneSetup)

                        ConfigureIndicators()

                        CType(Me.FindForm(), frmMain).grdSetups.RowCount = 0
                        CType(Me.FindForm(), frmMain).grdSetups.RowCount = _Screenplay.SceneSetups.Count * 3

                    End If

                Catch ex As Exception

                    With frmError

                        .SerialNumber = My.Settings.SerialNumber
                        .FileName = _Screenplay.Database.ConnectionString
                        .ErrorMessage = "Unable to add the set-up."
                        .ex = ex
                        .ShowDialog()


                    End With

                End Try

                ' Runs again whatever the outcome above, so the icons always match the card's
                ' lists.
                ConfigureIndicators()

            ElseIf e.Data.GetDataPresent("RensaVan.ScreenplayClasses.ScenePayoff") Then

                Dim objScenePayoff As ScreenplayClasses.ScenePayoff = CType(e.Data.GetData("RensaVan.ScreenplayClasses.ScenePayoff"), ScreenplayClasses.ScenePayoff)

                ' Same rule as for set-ups: a pay-off already tied to a scene is refused.
                If objScenePayoff.SceneCardID > 0 Then

                    With New frmMessage

                        .lblMessage.Text = "This pay-off is already linked to a scene."
                        .cmdOK.Visible = True
                        .ShowDialog()
                        .Dispose()

                    End With

                    Exit Sub

                End If

                objScenePayoff.SceneCardID = _SceneCard.SceneCardID

                Try

                    If Not Screenplay.FileIsReadOnly Then

                        If Not objScenePayoff.Save(strError) Then

                            SaveTheCatMain.ShowMessage("Unable to add the pay-off due to: " & strError, 1)

                        Else

                            _SceneCard.Payoffs.Add(objScenePayoff)

                            ConfigureIndicators()

                            CType(Me.FindForm(), frmMain).grdPayoffs.RowCount = 0
                            ' The pay-offs grid also uses three rows per pay-off.
                            CType(Me.FindForm(), frmMain).grdPayoffs.RowCount = _Screenplay.ScenePayoffs.Count * 3

                        End If

                    Else

                        _SceneCard.Payoffs.Add(objScenePayoff)

                        ConfigureIndicators()

                        CType(Me.FindForm(), frmMain).grdPayoffs.RowCount = 0
                        CType(Me.FindForm(), frmMain).grdPayoffs.RowCount = _Screenplay.ScenePayoffs.Count * 3

                    End If

                Catch ex As Exception

                    With frmError

                        .SerialNumber = My.Settings.SerialNumber
                        .FileName = _Screenplay.Database.ConnectionString
                        .ErrorMessage = "Unable to add the pay-off."
                        .ex = ex
                        .ShowDialog()


                    End With

                End Try

                ConfigureIndicators()

            ElseIf e.Data.GetDataPresent("RensaVan.ScreenplayClasses.SceneLocation") Then

                Dim objSceneLocation As ScreenplayClasses.SceneLocation = CType(e.Data.GetData("RensaVan.ScreenplayClasses.SceneLocation"), ScreenplayClasses.SceneLocation)

                ' When the card already has a location, dropping the same one only shows a
                ' message, and a different one asks before replacing it.
                If _SceneCard.SceneLocationID > 0 Then

                    Dim objfrmMessage As New frmMessage

                    ' We're assuming here that we're want to change the location

                    If objSceneLocation.SceneLocationID = _SceneCard.SceneLocationID Then

                        objfrmMessage.lblMessage.Text = objSceneLocation.Location & " is already assigned to this scene card."
                        objfrmMessage.cmdOK.Visible = True
                        objfrmMessage.ShowDialog()
                        objfrmMessage.Dispose()
                        objfrmMessage = Nothing
                        Exit Sub

                    Else

                        ' The message names the location currently assigned, looked up by its ID.
                        objfrmMessage.lblMessage.Text = _Screenplay.GetLocationForLocationID(_SceneCard.SceneLocationID).Location & " is already assigned to this scene. Did you want to change it?"
                        objfrmMessage.cmdYes.Visible = True
                        objfrmMessage.cmdNo.Visible = True

                        If objfrmMessage.ShowDialog = Windows.Forms.DialogResult.Yes Then

                            ' The location changes only when the user answers Yes; any other
                            ' answer leaves it.
                            _SceneCard.SceneLocationID = objSceneLocation.SceneLocationID

                            Try

                                If Not Screenplay.FileIsReadOnly Then

                                    If _SceneCard.Save(strError) = False Then

                                        SaveTheCatMain.ShowMessage("Unable to add the location due to: " & strError, 1)

                                    End If

                                End If

                            Catch ex As Exception

                                With frmError

                                    .SerialNumber = My.Settings.SerialNumber
                                    .FileName = _Screenplay.Database.ConnectionString
                                    .ErrorMessage = "Unable to add the location."
                                    .ex = ex
                                    .ShowDialog()

                                End With

                            End Try

                        End If

                        objfrmMessage.Dispose()
                        objfrmMessage = Nothing

                    End If

                    ConfigureIndicators()

                Else

                    ' A card with no location takes the dropped one without asking.
                    _SceneCard.SceneLocationID = objSceneLocation.SceneLocationID

                    Try

                        If Not Screenplay.FileIsReadOnly Then

                            If _SceneCard.Save(strError) = False Then

                                SaveTheCatMain.ShowMessage("Unable to change the location due to: " & strError, 1)

                            End If

                        End If

                    Catch ex As Exception

                        With frmError

                            .SerialNumber = My.Settings.SerialNumber
                            .FileName = _Screenplay.Database.ConnectionString
                            .ErrorMessage = "Unable to change the location."
                            .ex = ex
                            .ShowDialog()

                        End With


                    End Try

                    ConfigureIndicators()

                End If

            End If

        Catch ex As Exception

            ' Any other exception while dropping is shown in the shared error form.
            With frmError

                .SerialNumber = My.Settings.SerialNumber
                .FileName = CType(Me.FindForm(), frmMain).Screenplay.Database.ConnectionString
                .ErrorMessage = "Error dropping object onto Scene Card."
                .ex = ex
                .ShowDialog()

            End With

        End Try
    End Sub

    ''' <summary>
    ''' Sets the drop effect and the custom cursor while something is dragged over the card: Link
    ''' for attachments, characters, set-ups, pay-offs and locations, each with its own cursor from
    ''' the main form. Other data leaves the effect as it is.
    ''' </summary>
    Private Sub SceneCard_DragOver(sender As System.Object, e As System.Windows.Forms.DragEventArgs) Handles Me.DragOver

        Try
            If e.Data.GetDataPresent("RensaVan.ScreenplayClasses.AttachedObject") Then

                e.Effect = DragDropEffects.Link
                ' This cursor stays visible because GiveFeedback turns off the default cursors for
                ' Link and Move.
                System.Windows.Forms.Cursor.Current = CType(Me.FindForm(), frmMain).AttachedObjectCursor

            ElseIf e.Data.GetDataPresent("RensaVan.ScreenplayClasses.Character") Then

                e.Effect = DragDropEffects.Link
                System.Windows.Forms.Cursor.Current = CType(Me.FindForm(), frmMain).CharacterCursor

            ElseIf e.Data.GetDataPresent("RensaVan.ScreenplayClasses.SceneSetup") Then

                e.Effect = DragDropEffects.Link
                System.Windows.Forms.Cursor.Current = CType(Me.FindForm(), frmMain).SetupCursor

            ElseIf e.Data.GetDataPresent("RensaVan.ScreenplayClasses.ScenePayoff") Then

                e.Effect = DragDropEffects.Link
                System.Windows.Forms.Cursor.Current = CType(Me.FindForm(), frmMain).PayoffCursor

            ElseIf e.Data.GetDataPresent("RensaVan.ScreenplayClasses.SceneLocation") Then

                e.Effect = DragDropEffects.Link
                System.Windows.Forms.Cursor.Current = CType(Me.FindForm(), frmMain).LocationCursor

            ElseIf e.Data.GetDataPresent("RensaVan.ScreenplayClasses.SceneCard") Then


                ' Every combination of OnBoard values 1 and 2 ends in Move with the scene-card
                ' cursor; DragDrop decides what, if anything, actually happens.
                Dim objDraggedSceneCard As ScreenplayClasses.SceneCard = CType(e.Data.GetData("RensaVan.ScreenplayClasses.SceneCard"), ScreenplayClasses.SceneCard)

                If objDraggedSceneCard.OnBoard = 1 Then

                    If _SceneCard.OnBoard = 1 Then

                        e.Effect = DragDropEffects.Move
                        System.Windows.Forms.Cursor.Current = CType(Me.FindForm(), frmMain).SceneCardCursor

                    ElseIf _SceneCard.OnBoard = 2 Then

                        e.Effect = DragDropEffects.Move
                        System.Windows.Forms.Cursor.Current = CType(Me.FindForm(), frmMain).SceneCardCursor

                    End If

                ElseIf objDraggedSceneCard.OnBoard = 2 Then

                    If _SceneCard.OnBoard = 1 Then

                        e.Effect = DragDropEffects.Move
                        System.Windows.Forms.Cursor.Current = CType(Me.FindForm(), frmMain).SceneCardCursor

                    Else ' list of scene cards

                        e.Effect = DragDropEffects.Move
                        System.Windows.Forms.Cursor.Current = CType(Me.FindForm(), frmMain).SceneCardCursor

                    End If

                End If

            End If

        Catch ex As Exception

            With frmError

                .SerialNumber = My.Settings.SerialNumber
                .FileName = CType(Me.FindForm(), frmMain).Screenplay.Database.ConnectionString
                .ErrorMessage = "Error dragging object over Scene Card."
                .ex = ex
                .ShowDialog()

            End With

        End Try

    End Sub

    Private Sub SceneCard_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown

    End Sub

    Private Sub SceneCard_MouseMove(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove


    End Sub


    Private Sub SceneCard_MouseUp(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp


    End Sub


    ''' <summary>
    ''' On click or entry the card comes to the front and becomes the main form's active card, and
    ''' the heading placeholder is cleared so the user can type.
    ''' </summary>
    Private Sub txtSceneHeading_GotFocus(sender As System.Object, e As System.EventArgs) Handles txtSceneHeading.Click, txtSceneHeading.Enter

        Me.BringToFront()

        CType(Me.FindForm(), frmMain).ActiveSceneCard = Me

        ' The comparison ignores case, matching the upper-cased headings that
        ' txtSceneHeading_Validating stores.
        If UCase(txtSceneHeading.Text) = "SCENE HEADING" Then

            _Skipit = True
            txtSceneHeading.Text = String.Empty
            _Skipit = False

        End If

    End Sub

    ''' <summary>
    ''' An empty heading gets its placeholder back, and the caret moves to the start so the
    ''' beginning of long text stays in view.
    ''' </summary>
    Private Sub txtSceneHeading_Leave(sender As System.Object, e As System.EventArgs) Handles txtSceneHeading.Leave

        If txtSceneHeading.Text = String.Empty Then

            _Skipit = True
            txtSceneHeading.Text = "SCENE HEADING"
            _Skipit = False

        End If

        With txtSceneHeading

            .SelectionStart = 0
            .ScrollToCaret()

        End With

    End Sub

    Private Sub txtSceneDescription_Click(sender As Object, e As System.EventArgs) Handles txtSceneDescription.Click, txtSceneDescription.Enter

        Me.BringToFront()

        CType(Me.FindForm(), frmMain).ActiveSceneCard = Me

        ' Case-insensitive like the heading check, while Leave puts back the mixed-case
        ' placeholder.
        If UCase(txtSceneDescription.Text) = "SCENE DESCRIPTION" Then

            _Skipit = True
            txtSceneDescription.Text = String.Empty
            _Skipit = False

        End If

    End Sub

    Private Sub txtSceneDescription_Leave(sender As Object, e As System.EventArgs) Handles txtSceneDescription.Leave

        If txtSceneDescription.Text = String.Empty Then

            _Skipit = True
            txtSceneDescription.Text = "Scene Description"
            _Skipit = False

        End If

        With txtSceneDescription

            .SelectionStart = 0
            .ScrollToCaret()

        End With

    End Sub

    Private Sub txtNotes_Click(sender As Object, e As System.EventArgs) Handles txtNotes.Click, txtNotes.Enter

        Me.BringToFront()

        CType(Me.FindForm(), frmMain).ActiveSceneCard = Me

        ' The notes placeholder is matched exactly, case included.
        If txtNotes.Text = "Notes" Then

            _Skipit = True
            txtNotes.Text = String.Empty
            _Skipit = False

        End If

    End Sub

    Private Sub FieldKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtEmotionalChange.KeyPress, txtNotes.KeyPress, txtConflict.KeyPress, txtSceneDescription.KeyPress, txtSceneHeading.KeyPress

        Dim key As Char

        key = e.KeyChar

    End Sub

    ''' <summary>
    ''' Restores the notes placeholder when the box is left empty, then scrolls back to the start.
    ''' </summary>
    Private Sub txtNotes_Leave(sender As Object, e As System.EventArgs) Handles txtNotes.Leave

        If txtNotes.Text = String.Empty Then

            _Skipit = True
            txtNotes.Text = "Notes"
            _Skipit = False

        End If

        With txtNotes

            .SelectionStart = 0
            .ScrollToCaret()

        End With

    End Sub

    Private Sub txtEmotionalChange_Click(sender As Object, e As System.EventArgs) Handles txtEmotionalChange.Click, txtEmotionalChange.Enter

        Me.BringToFront()

        CType(Me.FindForm(), frmMain).ActiveSceneCard = Me

        ' Exact match on the placeholder that the SceneCard setter and Leave put in.
        If txtEmotionalChange.Text = "Emotional Change" Then

            _Skipit = True
            txtEmotionalChange.Text = String.Empty
            _Skipit = False

        End If

    End Sub

    ''' <summary>
    ''' Restores the placeholder that txtEmotionalChange_Validating treats as empty.
    ''' </summary>
    Private Sub txtEmotionalChange_Leave(sender As Object, e As System.EventArgs) Handles txtEmotionalChange.Leave

        If txtEmotionalChange.Text = String.Empty Then

            _Skipit = True
            txtEmotionalChange.Text = "Emotional Change"
            _Skipit = False

        End If

        With txtEmotionalChange

            .SelectionStart = 0
            .ScrollToCaret()

        End With

    End Sub

    Private Sub txtConflict_Click(sender As Object, e As System.EventArgs) Handles txtConflict.Click, txtConflict.Enter

        Me.BringToFront()

        CType(Me.FindForm(), frmMain).ActiveSceneCard = Me

        If txtConflict.Text = "Conflict" Then

            _Skipit = True
            txtConflict.Text = String.Empty
            _Skipit = False

        End If

    End Sub

    ''' <summary>
    ''' Restores the placeholder that txtConflict_Validating treats as empty.
    ''' </summary>
    Private Sub txtConflict_Leave(sender As Object, e As System.EventArgs) Handles txtConflict.Leave

        If txtConflict.Text = String.Empty Then

            _Skipit = True
            txtConflict.Text = "Conflict"
            _Skipit = False

        End If

        With txtConflict

            .SelectionStart = 0
            .ScrollToCaret()

        End With


    End Sub

    Private Sub lblTitleBar_Click(sender As Object, e As System.EventArgs) Handles lblTitleBar.Click

        Me.BringToFront()

        CType(Me.FindForm(), frmMain).ActiveSceneCard = Me

    End Sub

    ''' <summary>
    ''' Double-clicking the title bar opens the card in the big scene view.
    ''' </summary>
    Private Sub lblTitleBar_DoubleClick(sender As Object, e As System.EventArgs) Handles lblTitleBar.DoubleClick

        CType(Me.FindForm(), frmMain).OpenBigSceneCard(_SceneCard, False, 1)

    End Sub

    ''' <summary>
    ''' Clicking either type label activates the card and moves focus to the heading box.
    ''' </summary>
    Private Sub TypeLabel_Click(sender As System.Object, e As System.EventArgs) Handles lblConflictType.Click, lblEmotionalChangeType.Click

        Me.BringToFront()

        Me.Select()

        CType(Me.FindForm(), frmMain).ActiveSceneCard = Me

        Me.txtSceneHeading.Focus()

    End Sub

    Private Sub txtPage_Click(sender As Object, e As System.EventArgs) Handles txtPage.Click

        Me.BringToFront()

        CType(Me.FindForm(), frmMain).ActiveSceneCard = Me

    End Sub

    ''' <summary>
    ''' Double-click position in card coordinates picks the action: the area x 7 to 70, y 39 to 109
    ''' holds the thumbnail, and the top 20 pixels are the title strip. A click at (30, 50) opens
    ''' the attachment; one at (100, 10) opens the big scene view.
    ''' </summary>
    Private Sub SceneCard_DoubleClick(sender As System.Object, e As System.EventArgs) Handles Me.DoubleClick

        Dim strError As String = String.Empty

        Dim pntClick As Point = Me.PointToClient(System.Windows.Forms.Cursor.Position)

        If pntClick.X >= 7 And pntClick.X <= 70 And pntClick.Y >= 39 And pntClick.Y <= 109 Then

            If Not _Thumbnail Is Nothing Then

                ' Only the primary attachment is opened; Exit For leaves only the inner loop.
                For Each objCardObject As ScreenplayClasses.SceneCardObject In _SceneCard.SceneCardObjects

                    If objCardObject.PrimaryDisplayFlag = 1 Then

                        For Each objAttached As ScreenplayClasses.AttachedObject In _Screenplay.AttachedObjects

                            If objAttached.AttachedObjectID = objCardObject.AttachedObjectID Then

                                ' The attachment is written to the temp folder under its bare file
                                ' name: a FileName of C:\docs\a.pdf becomes a.pdf in the temp
                                ' folder.
                                Dim strTempFile As String = My.Computer.FileSystem.SpecialDirectories.Temp & "\" & objAttached.FileName.Substring(objAttached.FileName.LastIndexOf("\") + 1)

                                ' A failed save ends the search without a message.
                                If objAttached.SaveAttachedObjectToFile(strTempFile, strError) = False Then

                                    Exit For

                                End If

                                Try

                                    ' Opens the temp file with whatever program the system has
                                    ' registered for its type.
                                    Process.Start(strTempFile)

                                    Exit For

                                Catch

                                    SaveTheCatMain.ShowMessage("No application associated for the file type with this name: " & vbCrLf & strTempFile, 1)

                                    Exit For

                                End Try

                            End If

                        Next


                    End If

                Next

            End If

        ElseIf pntClick.Y <= 19 Then

            CType(Me.FindForm(), frmMain).OpenBigSceneCard(_SceneCard, False, 1)

        End If

    End Sub

    ''' <summary>
    ''' 1 while the description tab is shown, 2 while the notes tab is shown.
    ''' </summary>
    Public SelectedTab As Integer

    ''' <summary>
    ''' Hides both text areas and resets both tabs to black on white, then shows and highlights the
    ''' chosen one. Values other than 1 and 2 leave both hidden and SelectedTab unchanged.
    ''' </summary>
    Sub SetSelectedTab(ByVal NewTab As Integer)

        txtSceneDescription.Visible = False
        txtNotes.Visible = False

        tbDescription.BackColor = Color.White
        tbNotes.BackColor = Color.White

        tbDescription.ForeColor = Color.Black
        tbNotes.ForeColor = Color.Black

        Select Case NewTab

            Case 1

                txtSceneDescription.Visible = True
                tbDescription.BackColor = Color.Peru
                tbDescription.ForeColor = Color.White
                SelectedTab = 1

            Case 2

                txtNotes.Visible = True
                tbNotes.BackColor = Color.Peru
                tbNotes.ForeColor = Color.White
                SelectedTab = 2

        End Select

    End Sub

    Function OpenBigSceneCard(ByVal bVerification As Boolean) As Boolean

        Return True

    End Function

    ''' <summary>
    ''' Page Down and Page Up in any text box jump to the next or previous scene in screenplay
    ''' order. The list is walked until this card's model is found, then each following model is
    ''' searched for among the sibling controls, and the first one that has a control gets the
    ''' focus. For A, B and C, Page Down on A focuses B, and on C does nothing.
    ''' </summary>
    Private Sub txtSceneHeading_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtSceneHeading.KeyUp, txtSceneDescription.KeyUp, txtNotes.KeyUp, txtEmotionalChange.KeyUp, txtConflict.KeyUp

        Dim blnFound As Boolean = False

        Try

            If e.KeyCode = Keys.PageDown Then

                For Each objCard As ScreenplayClasses.SceneCard In _Screenplay.SceneCards

                    If blnFound Then

                        ' A model with no control on the same parent is skipped, and the search
                        ' carries on to the one after it.
                        For Each objControl As Object In Me.Parent.Controls

                            If TypeOf (objControl) Is SceneCard Then

                                If CType(objControl, SceneCard).SceneCard Is objCard Then

                                    CType(objControl, SceneCard).BringToFront()

                                    CType(Me.FindForm(), frmMain).ActiveSceneCard = CType(objControl, SceneCard)

                                    CType(objControl, SceneCard).txtSceneHeading.Focus()

                                    Me.Parent.Refresh()

                                    Exit Sub

                                End If

                            End If

                        Next

                    End If

                    If objCard Is _SceneCard Then

                        blnFound = True

                    End If

                Next

            ElseIf e.KeyCode = Keys.PageUp Then

                ' Page Up walks the list by index from the end, so the first match after this card
                ' is the previous scene.
                For intCard As Integer = _Screenplay.SceneCards.Count - 1 To 0 Step -1

                    If blnFound Then

                        For Each objControl As Object In Me.Parent.Controls

                            If TypeOf (objControl) Is SceneCard Then

                                If CType(objControl, SceneCard).SceneCard Is _Screenplay.SceneCards(intCard) Then

                                    CType(objControl, SceneCard).BringToFront()

                                    CType(Me.FindForm(), frmMain).ActiveSceneCard = CType(objControl, SceneCard)

                                    CType(objControl, SceneCard).txtSceneHeading.Focus()

                                    Me.Parent.Refresh()

                                    Exit Sub

                                End If

                            End If

                        Next

                    End If

                    If _Screenplay.SceneCards(intCard) Is _SceneCard Then

                        blnFound = True

                    End If

                Next

            End If
        Catch ex As Exception

            With frmError

                .SerialNumber = My.Settings.SerialNumber
                .FileName = CType(Me.FindForm(), frmMain).Screenplay.Database.ConnectionString
                .ErrorMessage = "Error using Page Up/Page Down in Scene Card."
                .ex = ex
                .ShowDialog()

            End With

        End Try

    End Sub

    ''' <summary>
    ''' Each double-click advances the type NotSet, Positive, Negative and back to NotSet, saves the
    ''' screenplay unless read-only, and recolors the label.
    ''' </summary>
    Private Sub lblEmotionalChangeType_DoubleClick(sender As System.Object, e As System.EventArgs) Handles lblEmotionalChangeType.DoubleClick

        Select Case _SceneCard.EmotionalChangeType

            Case Is = CommonEnumerations.SceneEmotionalChangeType.NotSet

                _SceneCard.EmotionalChangeType = CommonEnumerations.SceneEmotionalChangeType.Positive

            Case Is = CommonEnumerations.SceneEmotionalChangeType.Positive

                _SceneCard.EmotionalChangeType = CommonEnumerations.SceneEmotionalChangeType.Negative

            Case Is = CommonEnumerations.SceneEmotionalChangeType.Negative

                _SceneCard.EmotionalChangeType = CommonEnumerations.SceneEmotionalChangeType.NotSet

        End Select

        Dim strError As String = String.Empty

        If Not Screenplay.FileIsReadOnly Then

            If _Screenplay.Save(strError) = False Then

                SaveTheCatMain.ShowMessage("Unable to save the screenplay due to: " & strError, 1)

            End If

        End If

        SetEmotionalChangeTypeColor()

    End Sub

    ''' <summary>
    ''' NotSet shows white, Positive lime green and Negative red.
    ''' </summary>
    Private Sub SetEmotionalChangeTypeColor()

        Select Case _SceneCard.EmotionalChangeType

            Case Is = CommonEnumerations.SceneEmotionalChangeType.NotSet

                lblEmotionalChangeType.BackColor = Color.White

            Case Is = CommonEnumerations.SceneEmotionalChangeType.Positive

                lblEmotionalChangeType.BackColor = Color.LimeGreen

            Case Is = CommonEnumerations.SceneEmotionalChangeType.Negative

                lblEmotionalChangeType.BackColor = Color.Red

        End Select

    End Sub

    ''' <summary>
    ''' Opens the card in the big scene view, passing True where the title bar passes False.
    ''' </summary>
    Private Sub lblSetupPayOff_Click(sender As System.Object, e As System.EventArgs) Handles lblSetupPayOff.Click

        Me.BringToFront()

        CType(Me.FindForm(), frmMain).ActiveSceneCard = Me

        CType(Me.FindForm(), frmMain).OpenBigSceneCard(_SceneCard, True, 1)

    End Sub

    Private Sub lblSetupPayOff_MouseHover(sender As System.Object, e As System.EventArgs) Handles lblSetupPayOff.MouseHover


    End Sub

    ''' <summary>
    ''' Any color strip opens the color chooser; the strip that raised the event decides which of
    ''' the six legend IDs changes. Cancel changes nothing, and a chosen ID of 0 clears the strip to
    ''' white.
    ''' </summary>
    Private Sub ColorLabel_Click(sender As System.Object, e As System.EventArgs) Handles lblColor1.Click, lblColor2.Click, lblColor3.Click, lblColor4.Click, lblColor5.Click, lblColor6.Click

        Try

            Me.BringToFront()

            CType(Me.FindForm(), frmMain).ActiveSceneCard = Me

            Dim objColorChooser As New frmColorCoding

            objColorChooser.Screenplay = _Screenplay
            objColorChooser.UseMode = 2

            If objColorChooser.ShowDialog() = Windows.Forms.DialogResult.Cancel Then

                objColorChooser.Dispose()
                objColorChooser = Nothing
                Exit Sub

            End If

            ' Looked up before the branch; for ID 0 the lookup result is not used.
            Dim clrCode As ScreenplayClasses.ColorCode = _Screenplay.ColorForColorCodeID(objColorChooser.SelectedColorID)

            If sender Is lblColor1 Then

                _SceneCard.ColorLegend1ID = objColorChooser.SelectedColorID

                If objColorChooser.SelectedColorID = 0 Then

                    lblColor1.BackColor = Color.White

                Else

                    lblColor1.BackColor = Color.FromArgb(clrCode.AlphaValue, clrCode.RedValue, clrCode.GreenValue, clrCode.BlueValue)

                End If

            ElseIf sender Is lblColor2 Then

                _SceneCard.ColorLegend2ID = objColorChooser.SelectedColorID

                If objColorChooser.SelectedColorID = 0 Then

                    lblColor2.BackColor = Color.White

                Else

                    lblColor2.BackColor = Color.FromArgb(clrCode.AlphaValue, clrCode.RedValue, clrCode.GreenValue, clrCode.BlueValue)

                End If

            ElseIf sender Is lblColor3 Then

                _SceneCard.ColorLegend3ID = objColorChooser.SelectedColorID

                If objColorChooser.SelectedColorID = 0 Then

                    lblColor3.BackColor = Color.White

                Else

                    lblColor3.BackColor = Color.FromArgb(clrCode.AlphaValue, clrCode.RedValue, clrCode.GreenValue, clrCode.BlueValue)

                End If

            ElseIf sender Is lblColor4 Then

                _SceneCard.ColorLegend4ID = objColorChooser.SelectedColorID

                If objColorChooser.SelectedColorID = 0 Then

                    lblColor4.BackColor = Color.White

                Else

                    lblColor4.BackColor = Color.FromArgb(clrCode.AlphaValue, clrCode.RedValue, clrCode.GreenValue, clrCode.BlueValue)

                End If

            ElseIf sender Is lblColor5 Then

                _SceneCard.ColorLegend5ID = objColorChooser.SelectedColorID

                If objColorChooser.SelectedColorID = 0 Then

                    lblColor5.BackColor = Color.White

                Else

                    lblColor5.BackColor = Color.FromArgb(clrCode.AlphaValue, clrCode.RedValue, clrCode.GreenValue, clrCode.BlueValue)

                End If

            ElseIf sender Is lblColor6 Then

                _SceneCard.ColorLegend6ID = objColorChooser.SelectedColorID

                If objColorChooser.SelectedColorID = 0 Then

                    lblColor6.BackColor = Color.White

                Else

                    lblColor6.BackColor = Color.FromArgb(clrCode.AlphaValue, clrCode.RedValue, clrCode.GreenValue, clrCode.BlueValue)

                End If

            End If

            objColorChooser.Dispose()
            objColorChooser = Nothing

            Dim strError As String = String.Empty

            ' The new legend ID is kept in memory even when the file is read-only; only the save
            ' is skipped.
            If Not Screenplay.FileIsReadOnly Then

                If _Screenplay.Save(strError) = False Then

                    SaveTheCatMain.ShowMessage("Unable to save the screenplay due to: " & strError, 1)

                End If

            End If

        Catch ex As Exception

            With frmError

                .SerialNumber = My.Settings.SerialNumber
                .FileName = CType(Me.FindForm(), frmMain).Screenplay.Database.ConnectionString
                .ErrorMessage = "Error changing color code in Scene Card."
                .ex = ex
                .ShowDialog()

            End With

        End Try

    End Sub

    ''' <summary>
    ''' Both tab labels share this handler, and the clicked tab is shown; any other sender passes 3,
    ''' which hides both text areas.
    ''' </summary>
    Private Sub tbDescription_Click(sender As System.Object, e As System.EventArgs) Handles tbDescription.Click, tbNotes.Click

        Me.BringToFront()

        CType(Me.FindForm(), frmMain).ActiveSceneCard = Me

        If sender Is tbDescription Then

            SetSelectedTab(1)

        ElseIf sender Is tbNotes Then

            SetSelectedTab(2)

        Else

            SetSelectedTab(3)

        End If

    End Sub

    ''' <summary>
    ''' Starts a board move only for a card on the board, with the left button and CanMove set. It
    ''' swaps in the thumb-up image, records the grab point and the starting location, and suspends
    ''' layout until the move ends.
    ''' </summary>
    Private Sub picThumbTack_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles picThumbTack.MouseDown

        Try

            If CanMove = True AndAlso _SceneCard.OnBoard = 1 AndAlso e.Button = Windows.Forms.MouseButtons.Left And Not _ReadyToDrag Then

                Dim objResourceManager As New ResourceManager("RensaVan.Images", GetType(My.Resources.Images).Assembly)

                picThumbTack.Image = objResourceManager.GetObject("SceneCardThumbUpPeru")

                _MouseDownPoint = New Point(e.X, e.Y)
                _OriginalLocation = Me.Location
                _Moving = True

                Me.BringToFront()

                CType(Me.FindForm(), frmMain).ActiveSceneCard = Me

                Me.SuspendLayout()

            End If
        Catch ex As Exception

            With frmError

                .SerialNumber = My.Settings.SerialNumber
                .FileName = CType(Me.FindForm(), frmMain).Screenplay.Database.ConnectionString
                .ErrorMessage = "Error clicking thumb tack in Scene Card."
                .ex = ex
                .ShowDialog()

            End With

        End Try

    End Sub


    ''' <summary>
    ''' Three cases. A board card being moved follows the mouse, on the board or up and down the
    ''' list-view board. A litter box card starts a drag at once. A board card in the list-view
    ''' board with no move in progress also starts a drag.
    ''' </summary>
    Private Sub picThumbTack_MouseMove(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles picThumbTack.MouseMove

        Try

            If _SceneCard.OnBoard = 1 AndAlso e.Button = Windows.Forms.MouseButtons.Left AndAlso _Moving = True Then

                Dim strActNumber As String = String.Empty

                ' On the board panel the card moves in both directions, clamped to the panel with
                ' a 4-pixel margin at the top, left and bottom and 7 pixels at the right.
                If Me.Parent Is CType(Me.FindForm(), frmMain).pnlBoard Then

                    Dim intTop As Integer = 0
                    Dim intLeft As Integer = 0

                    ' Proposed top is the current top plus the mouse travel: top 100, grabbed at y
                    ' 5, mouse now at y 15, gives 110; a result of 2 is raised to 4.
                    If Me.Top - (_MouseDownPoint.Y - e.Y) < 4 Then

                        intTop = 4

                    ElseIf Me.Top - (_MouseDownPoint.Y - e.Y) > Me.Parent.Height - Me.Height - 4 Then

                        intTop = Me.Parent.Height - Me.Height - 4

                    Else

                        intTop = Me.Top - (_MouseDownPoint.Y - e.Y)

                    End If

                    If Me.Left - (_MouseDownPoint.X - e.X) < 4 Then

                        intLeft = 4

                    ElseIf Me.Left - (_MouseDownPoint.X - e.X) > Me.Parent.Width - 7 - Me.Width Then

                        intLeft = Me.Parent.Width - 7 - Me.Width

                    Else

                        intLeft = Me.Left - (_MouseDownPoint.X - e.X)

                    End If

                    ' Moving right far enough that the card's right edge passes the horizontal
                    ' scroll bar's width, less the panel's left, plus 5, ends the move. The card
                    ' goes back to where it started and a drag-and-drop begins, so it can be
                    ' dropped on a card in the litter box list.
                    If intLeft > Me.Left AndAlso intLeft + Me.Width > CType(Me.FindForm(), frmMain).sbrBoardHorizontal.Width - CType(Me.FindForm(), frmMain).pnlBoard.Left + 5 Then

                        Me.SetBounds(_OriginalLocation.X, _OriginalLocation.Y, Me.Width, Me.Height)

                        Me.SceneCard.PositionLeft = _OriginalLocation.X
                        Me.SceneCard.PositionTop = _OriginalLocation.Y

                        ' The card is back at its old position, so its page number and beat
                        ' section are recomputed from that position.
                        SetPageNumber()

                        ' An off-screen copy of the card is built only to draw the drag cursor.
                        ' Left is set to 1 before BoardSections so the copy gets the zoom width,
                        ' and then it is moved to -500, -500.
                        Dim objNewSceneCard As New SceneCard

                        objNewSceneCard.Left = 1
                        objNewSceneCard.BoardSections = _BoardSections
                        objNewSceneCard.Screenplay = _Screenplay
                        objNewSceneCard.SceneCard = Me.SceneCard
                        objNewSceneCard.Visible = True
                        objNewSceneCard.Left = -500
                        objNewSceneCard.Top = -500

                        ' The bitmap is twice the card height plus 2, and the card is drawn
                        ' starting at Height - 11, just above the middle. The thumb tack, advice
                        ' and delete labels are then drawn again at matching offsets.
                        Dim objBitMap As Bitmap = New Bitmap(Me.Width + 4, (Me.Height * 2) + 2)

                        objNewSceneCard.DrawToBitmap(objBitMap, New Rectangle(0, Me.Height - 11, Me.Width, Me.Height))
                        objNewSceneCard.picThumbTack.DrawToBitmap(objBitMap, New Rectangle(objNewSceneCard.picThumbTack.Left, objNewSceneCard.picThumbTack.Top + Me.Height - 10, objNewSceneCard.picThumbTack.Width, objNewSceneCard.picThumbTack.Height))
                        objNewSceneCard.lblAdviceCat.DrawToBitmap(objBitMap, New Rectangle(objNewSceneCard.lblAdviceCat.Left, objNewSceneCard.lblAdviceCat.Top + Me.Height - 8, objNewSceneCard.lblAdviceCat.Width - 4, objNewSceneCard.lblAdviceCat.Height - 4))
                        objNewSceneCard.lblDeleteCard.DrawToBitmap(objBitMap, New Rectangle(objNewSceneCard.lblDeleteCard.Left, objNewSceneCard.lblDeleteCard.Top + Me.Height - 10, objNewSceneCard.lblDeleteCard.Width, objNewSceneCard.lblDeleteCard.Height))

                        ' The bitmap becomes an icon handle wrapped in a Cursor, stored on the
                        ' main form where DragOver reads it as the scene-card cursor.
                        Dim handle As IntPtr = objBitMap.GetHicon

                        CType(Me.FindForm(), frmMain).SceneCardCursor = New Cursor(handle)

                        objBitMap.Dispose()
                        objNewSceneCard.Dispose()

                        ' DoDragDrop returns only after the drop ends; the thumb-down image and
                        ' ResumeLayout then close the move started in MouseDown.
                        Me.DoDragDrop(_SceneCard, DragDropEffects.Move)

                        Dim objResourceManager As New ResourceManager("RensaVan.Images", GetType(My.Resources.Images).Assembly)

                        picThumbTack.Image = objResourceManager.GetObject("SceneCardThumbDownPeru")

                        Me.ResumeLayout(True)

                    Else

                        ' In a normal move the control and the model get the same clamped
                        ' position, and the page number follows the new position.
                        Me.SetBounds(intLeft, intTop, Me.Width, Me.Height)

                        Me.SceneCard.PositionLeft = intLeft
                        Me.SceneCard.PositionTop = intTop

                        SetPageNumber()

                        ' Following code refreshes any other Scene Cards under this one to remove
                        ' a possible ghosted image
                        For Each objToRefresh As Object In Me.Parent.Controls

                            If Not objToRefresh Is Me Then

                                ' The double negative is true when the two bounds intersect, so
                                ' only cards overlapping this one are repainted.
                                If Not Me.Bounds.IntersectsWith(objToRefresh.Bounds) = False Then

                                    objToRefresh.Refresh()

                                End If

                            End If

                        Next

                    End If

                ElseIf Me.Parent Is CType(Me.FindForm(), frmMain).pnlBoardListView Then

                    ' True when the mouse moved up (current y above the grab y): grabbed at y 10
                    ' and now at 4, the card rises 6 pixels.
                    If Me.Top > Me.Top - (_MouseDownPoint.Y - e.Y) Then

                        Me.Top = Me.Top - (_MouseDownPoint.Y - e.Y)

                        'find card it should be after, and move that card

                        Dim intAfterTop As Short = 16000

                        ' The row whose vertical span holds the card's new top is the one passed.
                        ' Tags mark each row: "SceneCard", act labels starting with "Act", beat
                        ' labels "BoardBeatSection:n", and "End".
                        For Each objCard As Object In Me.Parent.Controls

                            If objCard IsNot Me AndAlso Me.Top >= objCard.top And Me.Top < objCard.top + objCard.height Then

                                ' Passing a card pushes it down one card height and swaps the two
                                ' sort orders by one step each.
                                If objCard.tag = "SceneCard" Then

                                    _BeforeOrAfterMovedObject = 1

                                    objCard.top += Me.Height

                                    CType(objCard, SceneCard).SceneCard.SortOrder = CType(objCard, SceneCard).SceneCard.SortOrder + 1

                                    Me.SceneCard.SortOrder = Me.SceneCard.SortOrder - 1

                                    _LastObjectMoved = objCard

                                    Exit For

                                ElseIf objCard.tag.ToString.StartsWith("Act") Then

                                    ' Passing an act label moves every control tagged with that
                                    ' act down one card height, and remembers the first one found.
                                    strActNumber = objCard.tag.ToString

                                    _LastObjectMoved = Nothing

                                    For Each objActLabel As Object In Me.Parent.Controls

                                        If Not objActLabel.tag = "SceneCard" Then

                                            If CStr(objActLabel.tag.ToString) = strActNumber Then

                                                objActLabel.top += Me.Height

                                                If _LastObjectMoved Is Nothing Then

                                                    _LastObjectMoved = objActLabel

                                                End If

                                            End If

                                            ' And binds tighter than Or, so this tests three
                                            ' pairs: act 2a with beat section 9, act 2b with 14,
                                            ' and act 3 with 19. The matching beat label moves
                                            ' down along with its act.
                                            If strActNumber = "Act:2a" And objActLabel.tag = "BoardBeatSection:9" Or strActNumber = "Act:2b" And objActLabel.tag = "BoardBeatSection:14" Or strActNumber = "Act:3" And objActLabel.tag = "BoardBeatSection:19" Then

                                                objActLabel.top += Me.Height

                                            End If

                                        End If


                                    Next

                                    _BeforeOrAfterMovedObject = 1


                                ElseIf objCard.tag.ToString = "BoardBeatSection:1" OrElse objCard.tag.ToString.StartsWith("Act") Then

                                    Exit For

                                Else

                                    _BeforeOrAfterMovedObject = 1

                                    ' Beat sections 9, 14 and 19 carry their act labels with them:
                                    ' the label moves down, and every control tagged with its act
                                    ' moves down too.
                                    If objCard.tag.ToString = "BoardBeatSection:9" Then

                                        strActNumber = "Act:2a"

                                        objCard.top += Me.Height

                                    ElseIf objCard.tag.ToString = "BoardBeatSection:14" Then

                                        strActNumber = "Act:2b"

                                        objCard.top += Me.Height

                                    ElseIf objCard.tag.ToString = "BoardBeatSection:19" Then

                                        strActNumber = "Act:3"

                                        objCard.top += Me.Height

                                    Else

                                        ' Any other beat label simply moves down and becomes the
                                        ' anchor.
                                        strActNumber = String.Empty

                                        _BeforeOrAfterMovedObject = 1
                                        objCard.top += Me.Height

                                        _LastObjectMoved = objCard

                                    End If

                                    If strActNumber = String.Empty Then

                                        Exit For

                                    Else

                                        For Each objActLabel As Object In Me.Parent.Controls

                                            If objActLabel.tag <> "SceneCard" Then

                                                If CStr(objActLabel.tag.ToString) = strActNumber Then

                                                    ' The topmost of the act's controls becomes the
                                                    ' anchor that MouseUp snaps under.
                                                    If objActLabel.top < intAfterTop Then

                                                        intAfterTop = objActLabel.top

                                                        _LastObjectMoved = objActLabel

                                                    End If

                                                    objActLabel.top += Me.Height

                                                End If

                                            End If

                                        Next

                                        Exit For

                                    End If

                                End If

                            End If

                        Next

                    ElseIf Me.Top < Me.Top - (_MouseDownPoint.Y - e.Y) Then

                        Me.Top = Me.Top - (_MouseDownPoint.Y - e.Y)

                        For Each objCard As Object In Me.Parent.Controls

                            If objCard IsNot Me AndAlso Me.Top + Me.Height > objCard.top And Me.Top + Me.Height - 2 < objCard.top + objCard.height Then

                                ' Passing a card pulls it up one card height and swaps the sort
                                ' orders the other way.
                                If objCard.tag = "SceneCard" Then

                                    objCard.top -= Me.Height
                                    _BeforeOrAfterMovedObject = 2
                                    CType(objCard, SceneCard).SceneCard.SortOrder = CType(objCard, SceneCard).SceneCard.SortOrder - 1
                                    Me.SceneCard.SortOrder = Me.SceneCard.SortOrder + 1
                                    _LastObjectMoved = objCard

                                    Exit For

                                ElseIf objCard.tag.ToString = "End" Then

                                    Exit For

                                Else

                                    _BeforeOrAfterMovedObject = 2

                                    ' Passing an act label pulls up its act controls together with
                                    ' the beat label paired with that act (9, 14 or 19), which
                                    ' becomes the anchor.
                                    If objCard.tag.ToString.StartsWith("Act") Then

                                        'It is the act number

                                        strActNumber = objCard.tag.ToString

                                        For Each objActLabel As Object In Me.Parent.Controls

                                            If objActLabel.tag <> "SceneCard" Then

                                                If CStr(objActLabel.tag.ToString) = strActNumber Then

                                                    objActLabel.top -= Me.Height

                                                End If

                                                If strActNumber = "Act:2a" And objActLabel.tag = "BoardBeatSection:9" Or strActNumber = "Act:2b" And objActLabel.tag = "BoardBeatSection:14" Or strActNumber = "Act:3" And objActLabel.tag = "BoardBeatSection:19" Then

                                                    objActLabel.top -= Me.Height
                                                    _LastObjectMoved = objActLabel

                                                End If

                                            End If

                                        Next

                                        Exit For

                                    Else

                                        ' Passing beat label 9, 14 or 19 also pulls up its act
                                        ' controls; any other beat label moves alone.
                                        If objCard.tag.ToString = "BoardBeatSection:9" Then

                                            strActNumber = "Act:2a"

                                        ElseIf objCard.tag.ToString = "BoardBeatSection:14" Then

                                            strActNumber = "Act:2b"

                                        ElseIf objCard.tag.ToString = "BoardBeatSection:19" Then

                                            strActNumber = "Act:3"

                                        Else

                                            strActNumber = String.Empty

                                        End If

                                        If strActNumber <> String.Empty Then

                                            For Each objActLabel As Object In Me.Parent.Controls

                                                If objActLabel.tag <> "SceneCard" Then

                                                    If CStr(objActLabel.tag.ToString) = strActNumber Then

                                                        objActLabel.top -= Me.Height

                                                    End If

                                                End If

                                            Next

                                        End If

                                        objCard.top -= Me.Height
                                        _BeforeOrAfterMovedObject = 2
                                        _LastObjectMoved = objCard

                                        Exit For

                                    End If

                                End If

                            End If

                        Next

                    End If

                End If

                Me.Refresh()

            ElseIf _SceneCard.OnBoard = 2 AndAlso e.Button = Windows.Forms.MouseButtons.Left Then

                Dim objNewSceneCard As New SceneCard

                objNewSceneCard.Left = 1
                objNewSceneCard.BoardSections = _BoardSections
                objNewSceneCard.Screenplay = _Screenplay
                objNewSceneCard.SceneCard = Me.SceneCard
                objNewSceneCard.Visible = True
                objNewSceneCard.Left = -500
                objNewSceneCard.Top = -500

                Dim objBitMap As Bitmap = New Bitmap(Me.Width + 4, (Me.Height * 2) + 2)

                objNewSceneCard.DrawToBitmap(objBitMap, New Rectangle(0, Me.Height - 11, Me.Width, Me.Height))
                objNewSceneCard.picThumbTack.DrawToBitmap(objBitMap, New Rectangle(objNewSceneCard.picThumbTack.Left, objNewSceneCard.picThumbTack.Top + Me.Height - 10, objNewSceneCard.picThumbTack.Width, objNewSceneCard.picThumbTack.Height))
                objNewSceneCard.lblAdviceCat.DrawToBitmap(objBitMap, New Rectangle(objNewSceneCard.lblAdviceCat.Left, objNewSceneCard.lblAdviceCat.Top + Me.Height - 8, objNewSceneCard.lblAdviceCat.Width - 4, objNewSceneCard.lblAdviceCat.Height - 4))
                objNewSceneCard.lblDeleteCard.DrawToBitmap(objBitMap, New Rectangle(objNewSceneCard.lblDeleteCard.Left, objNewSceneCard.lblDeleteCard.Top + Me.Height - 10, objNewSceneCard.lblDeleteCard.Width, objNewSceneCard.lblDeleteCard.Height))

                Dim handle As IntPtr = objBitMap.GetHicon

                CType(Me.FindForm(), frmMain).SceneCardCursor = New Cursor(handle)

                objBitMap.Dispose()
                objNewSceneCard.Dispose()

                Dim objResourceManager As New ResourceManager("RensaVan.Images", GetType(My.Resources.Images).Assembly)

                picThumbTack.Image = objResourceManager.GetObject("SceneCardThumbDownPeru")

                Me.BringToFront()
                CType(Me.FindForm(), frmMain).ActiveSceneCard = Me

                _ReadyToDrag = False

                Me.DoDragDrop(_SceneCard, DragDropEffects.Move)

            ElseIf _SceneCard.OnBoard = 1 AndAlso Screenplay.BoardView = 2 AndAlso e.Button = Windows.Forms.MouseButtons.Left Then

                Dim objNewSceneCard As New SceneCard

                objNewSceneCard.Left = 1
                objNewSceneCard.BoardSections = _BoardSections
                objNewSceneCard.Screenplay = _Screenplay
                objNewSceneCard.SceneCard = Me.SceneCard
                objNewSceneCard.Visible = True
                objNewSceneCard.Left = -500
                objNewSceneCard.Top = -500

                ' The bitmap is sized from the copy, which has the zoom width from BoardSections,
                ' not from this card.
                Dim objBitMap As Bitmap = New Bitmap(objNewSceneCard.Width + 4, (objNewSceneCard.Height * 2) + 2)

                objNewSceneCard.DrawToBitmap(objBitMap, New Rectangle(0, objNewSceneCard.Height - 11, objNewSceneCard.Width, objNewSceneCard.Height))
                objNewSceneCard.picThumbTack.DrawToBitmap(objBitMap, New Rectangle(objNewSceneCard.picThumbTack.Left, objNewSceneCard.picThumbTack.Top + Me.Height - 10, objNewSceneCard.picThumbTack.Width, objNewSceneCard.picThumbTack.Height))
                objNewSceneCard.lblAdviceCat.DrawToBitmap(objBitMap, New Rectangle(objNewSceneCard.lblAdviceCat.Left, objNewSceneCard.lblAdviceCat.Top + Me.Height - 8, objNewSceneCard.lblAdviceCat.Width - 4, objNewSceneCard.lblAdviceCat.Height - 4))
                objNewSceneCard.lblDeleteCard.DrawToBitmap(objBitMap, New Rectangle(objNewSceneCard.lblDeleteCard.Left, objNewSceneCard.lblDeleteCard.Top + Me.Height - 10, objNewSceneCard.lblDeleteCard.Width, objNewSceneCard.lblDeleteCard.Height))

                Dim handle As IntPtr = objBitMap.GetHicon

                CType(Me.FindForm(), frmMain).SceneCardCursor = New Cursor(handle)

                objBitMap.Dispose()
                objNewSceneCard.Dispose()

                Me.DoDragDrop(_SceneCard, DragDropEffects.Move)

                Dim objResourceManager As New ResourceManager("RensaVan.Images", GetType(My.Resources.Images).Assembly)

                picThumbTack.Image = objResourceManager.GetObject("SceneCardThumbDownPeru")

                Me.BringToFront()

                CType(Me.FindForm(), frmMain).ActiveSceneCard = Me
                _ReadyToDrag = False

            End If

        Catch ex As Exception

            With frmError

                .SerialNumber = My.Settings.SerialNumber
                .FileName = ""
                .ErrorMessage = "Error moving Scene Card."
                .ex = ex
                .ShowDialog()

            End With

        End Try

    End Sub

    ''' <summary>
    ''' Ends a board move. On the board panel the new position is stored, saved and re-sorted. In
    ''' the list-view board the card snaps beside the row it passed and takes on that row's beat
    ''' section, page and position.
    ''' </summary>
    Private Sub picThumbTack_MouseUp(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles picThumbTack.MouseUp

        Try


            If _SceneCard.OnBoard = 1 AndAlso e.Button = Windows.Forms.MouseButtons.Left And _Moving Then

                Dim strError As String = String.Empty

                Dim objResourceManager As New ResourceManager("RensaVan.Images", GetType(My.Resources.Images).Assembly)

                picThumbTack.Image = objResourceManager.GetObject("SceneCardThumbDownPeru")

                If Not _SceneCard Is Nothing And Me.Parent Is CType(Me.FindForm(), frmMain).pnlBoard Then

                    _SceneCard.PositionLeft = Me.Left
                    _SceneCard.PositionTop = Me.Top

                    ' Horizontal position is a fraction of the beat section's width after the
                    ' 4-pixel margin, and vertical is a fraction of the panel height: left 104 in
                    ' a 400-wide section gives (104 - 4) / 400 = 0.25.
                    _SceneCard.PercentageHorizontal = ((Me.Left - 4) / _BoardSections.BoardWidthForBoardBeatSection(_SceneCard.CurrentBeatSection))
                    _SceneCard.PercentageVertical = (Me.Top / Me.Parent.Height)

                    _SceneCard.PageNumber = txtPage.Text

                    If Not Screenplay.FileIsReadOnly Then

                        If _SceneCard.Save(strError) = False Then

                            SaveTheCatMain.ShowMessage("Unable to save the scene card due to: " & strError, 1)

                        End If

                    End If

                    ' The board list is re-sorted by position, and sort orders are renumbered to
                    ' match.
                    _Screenplay.SceneCards.Sort(AddressOf CType(Me.FindForm(), frmMain).SortSceneCardsByLocation)

                    _Screenplay.ResetOnBoardSceneCardSortOrder()

                    Me.ResumeLayout()

                ElseIf Not _SceneCard Is Nothing And Me.Parent Is CType(Me.FindForm(), frmMain).pnlBoardListView Then

                    ' Case 1 places the card just above the anchor and case 2 just below it; any
                    ' other value puts it back at its starting top.
                    Select Case _BeforeOrAfterMovedObject

                        Case Is = 1 ' After

                            Me.Top = _LastObjectMoved.top - Me.Height

                        Case Is = 2 ' Before

                            Me.Top = _LastObjectMoved.top + _LastObjectMoved.height

                        Case Else

                            Me.Top = _OriginalLocation.Y

                    End Select

                    If _BeforeOrAfterMovedObject = 1 Or _BeforeOrAfterMovedObject = 2 Then

                        For Each objDroppedBeside As Object In Me.Parent.Controls

                            ' The row covering the card's top minus 3 pixels decides what the card
                            ' takes on.
                            If ((Me.Top - 3) >= objDroppedBeside.top And (Me.Top - 3) <= objDroppedBeside.top + objDroppedBeside.height) Then

                                If objDroppedBeside.tag = "SceneCard" Then

                                    ' Beside another card, it copies that card's beat section,
                                    ' page and vertical position and sits 20 pixels to its right.
                                    _SceneCard.PositionLeft = CType(objDroppedBeside, SceneCard).SceneCard.PositionLeft + 20
                                    _SceneCard.CurrentBeatSection = CType(objDroppedBeside, SceneCard).SceneCard.CurrentBeatSection

                                    _SceneCard.PercentageHorizontal = ((_SceneCard.PositionLeft - 4) / _BoardSections.BoardWidthForBoardBeatSection(_SceneCard.CurrentBeatSection))

                                    _SceneCard.PageNumber = CType(objDroppedBeside, SceneCard).SceneCard.PageNumber
                                    txtPage.Text = _SceneCard.PageNumber

                                    _SceneCard.PositionTop = CType(objDroppedBeside, SceneCard).SceneCard.PositionTop
                                    _SceneCard.PercentageVertical = CType(objDroppedBeside, SceneCard).SceneCard.PercentageVertical

                                Else

                                    ' Beside a label, the beat section number is read from the
                                    ' text after the colon: "BoardBeatSection:9" gives 9. The card
                                    ' then takes that section's starting left, percentage, page
                                    ' and top.
                                    Dim intBeatSection As Short = Val(objDroppedBeside.tag.ToString.Substring(objDroppedBeside.tag.ToString.IndexOf(":") + 1))

                                    _SceneCard.PositionLeft = _BoardSections.LeftForBoardBeatSection(intBeatSection)
                                    _SceneCard.CurrentBeatSection = intBeatSection
                                    _SceneCard.PercentageHorizontal = _BoardSections.BeginningPercentageForBoardBeat(intBeatSection)

                                    _SceneCard.PageNumber = _BoardSections.BeginningPageNumberForBoardBeat(intBeatSection)
                                    txtPage.Text = _SceneCard.PageNumber

                                    _SceneCard.PositionTop = _BoardSections.TopForBoardBeatSection(intBeatSection)
                                    _SceneCard.PercentageVertical = (_SceneCard.PositionTop / CType(Me.FindForm(), frmMain).pnlBoard.Height)

                                End If

                                Exit For

                            End If

                        Next

                        If Not Screenplay.FileIsReadOnly Then

                            If _Screenplay.Save(strError) = False Then

                                SaveTheCatMain.ShowMessage("Unable to save the screenplay due to: " & strError, 1)

                            End If

                        End If

                    End If

                End If

                ' Runs for both panels: the move ends, pending window messages are processed, and
                ' the board list is sorted through the default main-form instance.
                _Moving = False

                Application.DoEvents()

                _Screenplay.SceneCards.Sort(AddressOf My.Forms.frmMain.SortSceneCardsByLocation)

                _Screenplay.ResetOnBoardSceneCardSortOrder()

            End If

        Catch ex As Exception

            With frmError

                .SerialNumber = My.Settings.SerialNumber
                .FileName = CType(Me.FindForm(), frmMain).Screenplay.Database.ConnectionString
                .ErrorMessage = "Error ending move of Scene Card."
                .ex = ex
                .ShowDialog()

            End With

        End Try

    End Sub

    ''' <summary>
    ''' Page number comes from the card's board position through BoardSections, and the beat section
    ''' from that page, so both track the last position stored.
    ''' </summary>
    Public Sub SetPageNumber()

        Dim intTopPosition As Integer = Me.SceneCard.PositionTop

        txtPage.Text = _BoardSections.PageNumberForPosition(Me.SceneCard.PositionTop, Me.SceneCard.PositionLeft)
        _SceneCard.PageNumber = txtPage.Text
        _SceneCard.CurrentBeatSection = _BoardSections.BoardBeatSectionForPageNumber(_SceneCard.PageNumber)

    End Sub

    ''' <summary>
    ''' Runs after any edit field validates, when the Validating handlers have already copied the
    ''' text into the model. A description on a card linked to a beat (BeatCardNumber above 0) is
    ''' copied to that beat and the beats grid is resized to two rows per beat. The whole screenplay
    ''' is then saved unless read-only.
    ''' </summary>
    Private Sub txtConflict_Validated(sender As Object, e As System.EventArgs) Handles txtConflict.Validated, txtEmotionalChange.Validated, txtNotes.Validated, txtPage.Validated, txtSceneDescription.Validated, txtSceneHeading.Validated

        Dim strError As String = String.Empty

        Try


            If sender Is txtSceneDescription Then

                If _SceneCard.BeatCardNumber > 0 Then

                    For Each objBeat As ScreenplayClasses.Beat In _Screenplay.Beats

                        If objBeat.BeatNumber = _SceneCard.BeatCardNumber Then

                            objBeat.Description = txtSceneDescription.Text

                            CType(Me.FindForm(), frmMain).grdBeats.RowCount = 0
                            CType(Me.FindForm(), frmMain).grdBeats.RowCount = _Screenplay.Beats.Count * 2

                            Exit For

                        End If

                    Next

                End If

            End If

            If Not Screenplay.FileIsReadOnly Then

                If _Screenplay.Save(strError) = False Then

                    SaveTheCatMain.ShowMessage("Unable to save the screenplay due to: " & strError, 1)

                End If

            End If

        Catch ex As Exception

            With frmError

                .SerialNumber = My.Settings.SerialNumber
                .FileName = CType(Me.FindForm(), frmMain).Screenplay.Database.ConnectionString
                .ErrorMessage = "Error after field validated in Scene Card."
                .ex = ex
                .ShowDialog()

            End With

        End Try



    End Sub

    Private Sub txtConflict_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtConflict.Validating

        ' An empty box or the placeholder, in any case, is stored as an empty string.
        If txtConflict.Text = String.Empty Or txtConflict.Text.ToUpper = "CONFLICT" Then

            _SceneCard.Conflict = String.Empty

        Else

            _SceneCard.Conflict = txtConflict.Text

        End If

    End Sub

    Private Sub txtEmotionalChange_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtEmotionalChange.Validating

        If txtEmotionalChange.Text = String.Empty Or txtEmotionalChange.Text.ToUpper = "EMOTIONAL CHANGE" Then

            _SceneCard.EmotionalChange = String.Empty

        Else

            _SceneCard.EmotionalChange = txtEmotionalChange.Text

        End If


    End Sub

    ''' <summary>
    ''' Notes and description are stored exactly as typed.
    ''' </summary>
    Private Sub txtNotes_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtNotes.Validating

        _SceneCard.Notes = txtNotes.Text

    End Sub

    Private Sub txtSceneDescription_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtSceneDescription.Validating

        _SceneCard.Description = txtSceneDescription.Text

    End Sub

    Private Sub txtSceneHeading_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtSceneHeading.Validating

        ' Headings are always stored in capitals, and the box shows the upper-cased text.
        txtSceneHeading.Text = txtSceneHeading.Text.ToUpper
        _SceneCard.Heading = txtSceneHeading.Text

    End Sub

    ''' <summary>
    ''' Each tick restores the thumb-down image if _ReadyToDrag is set, and hides the delete and
    ''' advice labels.
    ''' </summary>
    Private Sub Timer1_Tick(sender As System.Object, e As System.EventArgs) Handles Timer1.Tick

        If _ReadyToDrag Then

            Dim objResourceManager As New ResourceManager("RensaVan.Images", GetType(My.Resources.Images).Assembly)

            picThumbTack.Image = objResourceManager.GetObject("SceneCardThumbDownPeru")
            _ReadyToDrag = False

        End If

        lblDeleteCard.Visible = False
        lblAdviceCat.Visible = False

    End Sub

    ''' <summary>
    ''' Reserves a thumbnail strip of 70 pixels, or the thumbnail's width plus 10 when it is
    ''' narrower than 60. A 40-pixel thumbnail gives 50, so on a 248-wide card the text areas start
    ''' at 57 and are 248 - 22 - 50 = 176 wide. Without a thumbnail they start at 7 and are 226
    ''' wide.
    ''' </summary>
    Private Sub RedrawWithThumbnail()

        If _Thumbnail IsNot Nothing Then

            Dim intWidth As Short = 70

            If _Thumbnail.Width < intWidth - 10 Then

                intWidth = _Thumbnail.Width + 10

            End If

            Dim fltWidth As Single = _Thumbnail.PhysicalDimension.Width
            Dim fltHeight As Single = _Thumbnail.PhysicalDimension.Height

            txtSceneDescription.Width = Me.Width - 22 - intWidth
            txtSceneDescription.Left = 7 + intWidth

            txtNotes.Width = Me.Width - 22 - intWidth
            txtNotes.Left = 7 + intWidth

        Else

            txtSceneDescription.Width = Me.Width - 22
            txtSceneDescription.Left = 7

            txtNotes.Width = Me.Width - 22
            txtNotes.Left = 7

        End If

    End Sub

    ''' <summary>
    ''' Draws the thumbnail centred in the strip that RedrawWithThumbnail reserves and centred on
    ''' the description box. For a 40 x 40 bitmap at zoom 1: strip 50, left 7 + 25 - 20 = 12, top 38
    ''' + 35.5 - 20 = 53.5, which rounds to 54 in the Short.
    ''' </summary>
    Private Sub SceneCard_Paint(sender As System.Object, e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

        If _Thumbnail IsNot Nothing Then

            Dim intWidth As Short = 0
            Dim intLeft As Short = 0
            Dim intTop As Short = 0

            Try

                intWidth = _Thumbnail.Width

                ' Same rule as RedrawWithThumbnail: thumbnails narrower than 60 get 10 pixels of
                ' padding, and wider ones use their own width.
                If intWidth < 60 Then

                    intWidth = _Thumbnail.Width + 10

                End If

                intLeft = 7 + (intWidth / 2) - (_Thumbnail.PhysicalDimension.Width / 2)

                intTop = (txtSceneDescription.Top + (txtSceneDescription.Height / 2)) - (_Thumbnail.PhysicalDimension.Height / 2)

                e.Graphics.DrawImage(_Thumbnail, intLeft, intTop, _Thumbnail.PhysicalDimension.Width, _Thumbnail.PhysicalDimension.Height)

            Catch ex As Exception

                With frmError

                    .SerialNumber = My.Settings.SerialNumber
                    .FileName = CType(Me.FindForm(), frmMain).Screenplay.Database.ConnectionString
                    .ErrorMessage = "Error painting Scene Card."
                    .ex = ex
                    .ShowDialog()

                End With

            End Try

        End If

    End Sub


    ''' <summary>
    ''' A card linked to a beat gets one warning about losing that link, and confirming it skips the
    ''' general question. Otherwise the general confirmation is shown, and any answer but No deletes
    ''' the card through the main form.
    ''' </summary>
    Private Sub lblDeleteCard_Click(sender As System.Object, e As System.EventArgs) Handles lblDeleteCard.Click

        Dim blnIndependent As Boolean = False

        If _SceneCard.BeatCardNumber > 0 Then

            If SaveTheCatMain.ShowMessage("This scene card is linked to a beat. If you delete this card, you will no longer have a card linked to the beat. Are you sure you want to delete it?", 2) = Windows.Forms.DialogResult.No Then

                Exit Sub

            Else

                blnIndependent = True

            End If

        End If

        If blnIndependent = True OrElse SaveTheCatMain.ShowMessage("Are you sure you want to delete this scene card? If you might need it again, you can drag it to the Litter Box instead.", 2) <> Windows.Forms.DialogResult.No Then

            CType(Me.FindForm(), frmMain).DeleteSceneCard(_SceneCard)

        End If

    End Sub

    Private Sub lblTitleBar_MouseMove(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles lblTitleBar.MouseMove

    End Sub

    Private Sub SceneCard_GotFocus(sender As System.Object, e As System.EventArgs) Handles Me.GotFocus

        CType(Me.FindForm(), frmMain).ActiveSceneCard = Me

    End Sub

    Private Sub lblCharacters_DoubleClick(sender As System.Object, e As System.EventArgs) Handles lblCharacters.DoubleClick


        CType(Me.FindForm(), frmMain).OpenBigSceneCard(_SceneCard, True, 1)

    End Sub

    ''' <summary>
    ''' Tooltip lists the names of the scene's characters one per line, or NONE when there are none.
    ''' </summary>
    Private Sub lblCharacters_MouseHover(sender As System.Object, e As System.EventArgs) Handles lblCharacters.MouseHover

        Dim strToolTipText As String = String.Empty

        For Each objCharacter As ScreenplayClasses.SceneCardCharacter In _SceneCard.SceneCardCharacters

            strToolTipText += _Screenplay.GetCharacterForCharacterID(objCharacter.CharacterID).CharacterName & vbCrLf

        Next

        ToolTip1.ToolTipTitle = "Characters in Scene"

        If strToolTipText.Length = 0 Then

            strToolTipText = "NONE"

        End If

        ToolTip1.SetToolTip(sender, strToolTipText)

    End Sub

    Private Sub lblSetups_DoubleClick(sender As System.Object, e As System.EventArgs) Handles lblSetups.DoubleClick

        CType(Me.FindForm(), frmMain).OpenBigSceneCard(_SceneCard, True, 1)

    End Sub

    ''' <summary>
    ''' Tooltip lists each set-up followed by its pay-off, adding the pay-off's scene heading and
    ''' page when that scene is found, with a blank line between entries.
    ''' </summary>
    Private Sub lblSetups_MouseHover(sender As System.Object, e As System.EventArgs) Handles lblSetups.MouseHover

        Dim strToolTipText As String = String.Empty

        For Each objSetup As ScreenplayClasses.SceneSetup In _SceneCard.Setups

            strToolTipText += "SET-UP: " & objSetup.SceneSetup & vbCrLf

            If objSetup.ScenePayoffID > 0 Then

                For Each objPayoff As ScreenplayClasses.ScenePayoff In _Screenplay.ScenePayoffs

                    If objPayoff.ScenePayoffID = objSetup.ScenePayoffID Then

                        Dim objCard As ScreenplayClasses.SceneCard = _Screenplay.GetSceneForSceneCardID(objPayoff.SceneCardID)

                        If objCard Is Nothing Then

                            strToolTipText += "PAY-OFF: " & objPayoff.ScenePayoff

                        Else

                            strToolTipText += "PAY-OFF: " & objPayoff.ScenePayoff & " IN: " & objCard.Heading & " (p. " & objCard.PageNumber & ")"

                        End If

                        Exit For

                    End If

                Next

            End If

            strToolTipText += vbCrLf

        Next

        ToolTip1.ToolTipTitle = "Set-ups"
        ToolTip1.SetToolTip(sender, strToolTipText)

    End Sub

    Private Sub lblPayoffs_DoubleClick(sender As System.Object, e As System.EventArgs) Handles lblPayoffs.DoubleClick

        CType(Me.FindForm(), frmMain).OpenBigSceneCard(_SceneCard, True, 1)

    End Sub

    ''' <summary>
    ''' Tooltip lists each pay-off with the first set-up that points at it, including that set-up's
    ''' scene and page when found.
    ''' </summary>
    Private Sub lblPayoffs_MouseHover(sender As System.Object, e As System.EventArgs) Handles lblPayoffs.MouseHover

        Dim strToolTipText As String = String.Empty

        For Each objPayoff As ScreenplayClasses.ScenePayoff In _SceneCard.Payoffs

            strToolTipText += "PAY-OFF: " & objPayoff.ScenePayoff & vbCrLf

            For Each objSetup As ScreenplayClasses.SceneSetup In _Screenplay.SceneSetups

                If objSetup.ScenePayoffID = objPayoff.ScenePayoffID Then

                    Dim objCard As ScreenplayClasses.SceneCard = _Screenplay.GetSceneForSceneCardID(objSetup.SceneCardID)

                    If objCard Is Nothing Then

                        strToolTipText += "SET-UP: " & objSetup.SceneSetup


                    Else

                        strToolTipText += "SET-UP: " & objSetup.SceneSetup & " IN: " & objCard.Heading & " (p. " & objCard.PageNumber & ")" & vbCrLf

                    End If

                    Exit For

                End If

            Next

            strToolTipText += vbCrLf

        Next

        ToolTip1.ToolTipTitle = "Pay-offs"
        ToolTip1.SetToolTip(sender, strToolTipText)

    End Sub

    ''' <summary>
    ''' A pop-up card wider than its new parent is narrowed to fit; board cards are left as they
    ''' are.
    ''' </summary>
    Private Sub SceneCard_ParentChanged(sender As Object, e As System.EventArgs) Handles Me.ParentChanged

        If _PopUpOnly Then

            If Not Me.Parent Is Nothing Then

                If Me.Width > Me.Parent.Width Then

                    Me.Width = Me.Parent.Width

                End If

            End If

        End If

    End Sub

    Private Sub SceneCard_GiveFeedback(sender As Object, e As System.Windows.Forms.GiveFeedbackEventArgs) Handles Me.GiveFeedback

        ' Default drag cursors are used only for effects other than Link and Move, so the custom
        ' cursors set in DragOver and built in MouseMove stay on screen.
        e.UseDefaultCursors = e.Effect <> DragDropEffects.Link And e.Effect <> DragDropEffects.Move

    End Sub

    ''' <summary>
    ''' The advice label's Tag names the help topic, which opens in a non-modal help window.
    ''' </summary>
    Private Sub lblAdviceCat_Click(sender As System.Object, e As System.EventArgs) Handles lblAdviceCat.Click

        Dim strTag As String = sender.tag

        Dim objHelp As New frmHelp

        objHelp.HelpType = 1 ' Topic
        objHelp.Topic = strTag
        objHelp.Show()

    End Sub


End Class
