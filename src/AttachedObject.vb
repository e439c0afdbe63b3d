' Shows one screenplay attached object, an image or a file, as a coloured card with a thumbtack
' that sits on a parent board and keeps the object's stored layout in step with what the user
' does. The Attachment setter loads the title, notes and image, lays out the child controls and
' colours the card. The thumbtack's MouseDown, MouseMove and MouseUp handlers move the card or
' start a drag-and-drop. The card's own mouse handlers resize it from its bottom-right corner, and
' a double-click switches an image between thumbnail and full view or opens a file. Position,
' size, colour, view and text edits are written back to the attached object and saved through its
' Save method unless the screenplay on the owning frmMain is read-only; the fields _Moving,
' _Resizing and _ReadyToDrag carry gesture state from MouseDown through MouseMove to MouseUp.
Imports RensaVan.ScreenplayClasses
Imports System.IO

''' <summary>
''' Displays an attached object like a note.
''' </summary>
Public Class AttachedObject


    ''' <summary>
    ''' The domain object this card displays and edits. Most handlers use it without a Nothing
    ''' check, so Attachment must be set before the card is painted, clicked or dragged.
    ''' </summary>
    Dim _AttachedObject As ScreenplayClasses.AttachedObject
    ''' <summary>
    ''' Mouse position when a move or resize began, in the coordinates of the control that got the
    ''' MouseDown: the thumbtack for moves, the card for resizes. MouseMove subtracts the current
    ''' mouse position from it to get the offset.
    ''' </summary>
    Dim _MouseDownPoint As Point
    ''' <summary>
    ''' Card size when a resize began. Each MouseMove computes the new size from this value rather
    ''' than from the current size, so the size follows the total mouse travel since the press.
    ''' </summary>
    Dim _OriginalSize As Size
    ''' <summary>
    ''' Card location when a thumbtack move began. The card snaps back here when a move is turned
    ''' into a drag-and-drop.
    ''' </summary>
    Dim _OriginalLocation As Point
    ''' <summary>
    ''' True from a left press in the resize corner until the next MouseUp on the card. MouseMove
    ''' resizes only while it is set.
    ''' </summary>
    Dim _Resizing As Boolean
    ''' <summary>
    ''' True from a left press on the thumbtack until the left release. MouseMove moves the card
    ''' only while it is set, and MouseUp stores and saves the position only while it is set.
    ''' </summary>
    Dim _Moving As Boolean = False
    ''' <summary>
    ''' Cached thumbnail that Paint draws in thumbnail view. It is loaded at most once by
    ''' Attachment, and it is disposed and reloaded when the double-click handler switches views.
    ''' </summary>
    Dim _Thumbnail As Image = Nothing
    Dim _FullImage As Image = Nothing
    Dim _CurrentImageView As Short = 1
    ''' <summary>
    ''' When True, a right-button drag on the thumbtack starts a drag-and-drop. A right MouseUp, a
    ''' Timer1 tick and a finished drag all clear it and restore the lowered thumbtack image.
    ''' </summary>
    Dim _ReadyToDrag As Boolean = False

    ''' <summary>
    ''' Set the attached object for this control and draw it.
    ''' </summary>
    ''' <value>Attachment to be displayed</value>
    Public Property Attachment() As RensaVan.ScreenplayClasses.AttachedObject
        Get
            Return _AttachedObject
        End Get
        Set(ByVal value As ScreenplayClasses.AttachedObject)
            ' The field is assigned before the Nothing check, so assigning Nothing clears the
            ' reference but leaves the controls showing the previous object.
            _AttachedObject = value

            ' Receives any error text from GetThumbnail or GetFullImage. It is not displayed in
            ' this setter.
            Dim ErrMessage As String = String.Empty

            If _AttachedObject IsNot Nothing Then

                txtTitle.Text = _AttachedObject.Title

                Try
                    ' Description normally holds RTF. Assigning plain text to Rtf throws, so the
                    ' catch loads it as plain text and writes the control's RTF back into
                    ' Description, which lets later loads take the first path.
                    rtfNotes.Rtf = _AttachedObject.Description

                Catch ex As Exception
                    rtfNotes.Text = _AttachedObject.Description
                    _AttachedObject.Description = rtfNotes.Rtf

                End Try

                ' Backfills the plain-text copy when only the RTF is stored. For example, a
                ' non-empty Description with an empty TextDescription gets the RichTextBox's plain
                ' text.
                If _AttachedObject.Description.Length > 0 And _AttachedObject.TextDescription.Length = 0 Then
                    _AttachedObject.TextDescription = rtfNotes.Text
                End If

                'Don't grab thumbnail again.
                If _Thumbnail Is Nothing Then
                    'Load the image into a collection to draw it.
                    Try
                        ' The image source depends on the object type and the saved view. An image
                        ' in thumbnail view and any file load a thumbnail stream into _Thumbnail
                        ' for Paint, while an image in full view goes into picFullImage and the
                        ' notes box is hidden.
                        Select Case _AttachedObject.ObjectType
                            Case AttachedObjectTypes.Image
                                Select Case _AttachedObject.CurrentView
                                    Case ScreenplayClasses.AttachedObject.Views.Thumbnail
                                        _Thumbnail = Image.FromStream(_AttachedObject.GetThumbnail(ErrMessage))
                                    Case ScreenplayClasses.AttachedObject.Views.FullImage
                                        ' Full-view layout: the title starts at x=9 and ends 11
                                        ' pixels before the card's right edge, and the rule starts
                                        ' at x=6 and ends 8 pixels before it. The same numbers are
                                        ' used when a double-click switches to full view.
                                        txtTitle.Left = 9
                                        txtTitle.Width = Me.Width - 20
                                        lblLine.Left = 6
                                        lblLine.Width = Me.Width - 14

                                        picFullImage.Image = Image.FromStream(_AttachedObject.GetFullImage(ErrMessage))
                                        picFullImage.Visible = True
                                        rtfNotes.Visible = False
                                End Select
                            Case AttachedObjectTypes.File
                                _Thumbnail = Image.FromStream(_AttachedObject.GetThumbnail(ErrMessage))
                        End Select
                    Catch ex As Exception
                        ' A failed image load is reported in the error dialog, which is given the
                        ' database connection string as its file name. The card stays up without a
                        ' thumbnail.
                        With frmError
                            .SerialNumber = My.Settings.SerialNumber
                            .FileName = _AttachedObject.Database.ConnectionString
                            .ErrorMessage = "Unable to load image for attached object."
                            .ex = ex
                            .ShowDialog()
                        End With
                    End Try

                End If

                ' The menu wording follows the object type. Any other type keeps the menu text the
                ' items already have.
                Select Case _AttachedObject.ObjectType
                    Case AttachedObjectTypes.Image
                        mnuSaveAttachedFile.Text = "Save Image to File"
                        mnuOpenAttachment.Text = "Open Image"
                        mnuFindOriginalFile.Text = "Find Original Image File"
                    Case AttachedObjectTypes.File
                        mnuSaveAttachedFile.Text = "Save Attached File"
                        mnuOpenAttachment.Text = "Open Attached File"
                        mnuFindOriginalFile.Text = "Find Original File"
                End Select

                ' When the thumbnail is narrower than 80 pixels, the title, rule and notes shift
                ' left by the gap and widen by the same amount, so their right edges stay where
                ' they were.
                If _Thumbnail IsNot Nothing Then
                    If _Thumbnail.PhysicalDimension.Width < 80 Then
                        ' PhysicalDimension.Width is a Single, and assigning it to Int16 rounds
                        ' it. For a 60-pixel-wide thumbnail, MoveNum is 20.
                        Dim MoveNum As Int16 = 80 - _Thumbnail.PhysicalDimension.Width
                        txtTitle.Left -= MoveNum
                        txtTitle.Width += MoveNum
                        lblLine.Left -= MoveNum
                        lblLine.Width += MoveNum
                        rtfNotes.Left -= MoveNum
                        rtfNotes.Width += MoveNum
                    End If
                End If
                ' Colouring runs last so the background and thumbtack image match the object's
                ' stored Color.
                SetCardColor()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Paint reads the image through this property, so an image assigned here is what gets drawn in
    ''' thumbnail view.
    ''' </summary>
    Public Property Thumbnail() As Image
        Get
            Return _Thumbnail
        End Get
        Set(ByVal value As Image)
            _Thumbnail = value
        End Set
    End Property

    ''' <summary>
    ''' Validates the box in edit, under Mono as well; see ValidateBoxInEdit.
    ''' </summary>
    Public Shadows Function Validate() As Boolean
        ' Shadows hides the inherited Validate, so a call made through an AttachedObject reference
        ' runs ValidateBoxInEdit on this control. The thumbtack's MouseDown calls it so that
        ' pending title and notes edits are stored before the card moves.
        Return ValidateBoxInEdit(Me)
    End Function

    Private Sub picThumbTack_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picThumbTack.MouseDown

        Validate() 'Save any changes to the attached object, since we'll be resizing it now.

        ' A move starts only on a left press while no right-button drag is pending.
        If e.Button = Windows.Forms.MouseButtons.Left And _ReadyToDrag = False Then
            Try
                ' Each CardColors member maps to a raised-thumbtack resource in the images
                ' resource set named here. A colour outside the listed cases leaves the current
                ' image, and a resource lookup that returns Nothing leaves the thumbtack with no
                ' image.
                Dim ri As New System.Resources.ResourceManager("SaveTheCat.Images", _
                                GetType(My.Resources.Images).Assembly)
                Select Case _AttachedObject.Color
                    Case CardColors.Khaki
                        picThumbTack.Image = DirectCast(ri.GetObject("BlueThumbUpKhaki"), System.Drawing.Image)
                    Case CardColors.PaleGreen
                        picThumbTack.Image = DirectCast(ri.GetObject("BlueThumbUpPaleGreen"), System.Drawing.Image)
                    Case CardColors.LightBlue
                        picThumbTack.Image = DirectCast(ri.GetObject("BlueThumbUpLightBlue"), System.Drawing.Image)
                    Case CardColors.Pink
                        picThumbTack.Image = DirectCast(ri.GetObject("BlueThumbUpPink"), System.Drawing.Image)
                    Case CardColors.Orange
                        picThumbTack.Image = DirectCast(ri.GetObject("BlueThumbUpOrange"), System.Drawing.Image)
                    Case CardColors.BrightYellow
                        picThumbTack.Image = DirectCast(ri.GetObject("BlueThumbUpBrightYellow"), System.Drawing.Image)
                    Case CardColors.BrightChartreuse
                        picThumbTack.Image = DirectCast(ri.GetObject("BlueThumbUpBrightChartreuse"), System.Drawing.Image)
                    Case CardColors.BrightCyan
                        picThumbTack.Image = DirectCast(ri.GetObject("BlueThumbUpBrightCyan"), System.Drawing.Image)
                    Case CardColors.BrightMagenta
                        picThumbTack.Image = DirectCast(ri.GetObject("BlueThumbUpBrightMagenta"), System.Drawing.Image)
                    Case CardColors.BrightDarkOrange
                        picThumbTack.Image = DirectCast(ri.GetObject("BlueThumbUpBrightDarkOrange"), System.Drawing.Image)
                End Select
            Catch ex As Exception
                With frmError
                    .SerialNumber = My.Settings.SerialNumber
                    .FileName = _AttachedObject.Database.ConnectionString
                    .ErrorMessage = "Unable to load thumbtack image from resources."
                    .ex = ex
                    .ShowDialog()
                End With
            End Try

            ' The point is relative to picThumbTack. Because the thumbtack moves with the card,
            ' each MouseMove shifts the card by how far the mouse has drifted from this point,
            ' which brings the grab point back under the cursor.
            _MouseDownPoint = New Point(e.X, e.Y)
            _OriginalLocation = Me.Location
            _Moving = True
            ' Bringing the card to the front keeps it above sibling cards while it is dragged.
            BringToFront()
        End If

    End Sub

    Private Sub picThumbTack_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picThumbTack.MouseMove

        Dim iTop As Integer = 0
        Dim iLeft As Integer = 0

        Try
            ' A left drag while _Moving is set moves the card. A right drag while _ReadyToDrag is
            ' set starts a drag-and-drop instead.
            If e.Button = MouseButtons.Left AndAlso _Moving Then
                'Calculate the mouse movement and react on it.
                'Check for top boundary.
                If Me.Top - (_MouseDownPoint.Y - e.Y) < 0 Then
                    ' The proposed top is kept even when it is negative. The threshold check
                    ' further down uses a negative or rising top to tell when the card is being
                    ' dragged off the top of the board.
                    iTop = Me.Top - (_MouseDownPoint.Y - e.Y)
                ElseIf Me.Top + Me.Height - (_MouseDownPoint.Y - e.Y) > Me.Parent.Height - 1 Then
                    ' Bottom clamp: the card's bottom edge stays at Parent.Height - 1. For a
                    ' 600-pixel parent and a 150-pixel card, iTop becomes 449.
                    iTop = Me.Parent.Height - Me.Height - 1
                Else
                    iTop = Me.Top - (_MouseDownPoint.Y - e.Y)
                End If

                'Check for left boundary.
                If Me.Left - (_MouseDownPoint.X - e.X) < 0 Then
                    ' The left edge clamps to 0. The right side clamps to Parent.Width - Width -
                    ' 3, so an 800-pixel parent and a 200-pixel card give 597.
                    iLeft = 0
                ElseIf Me.Left + Me.Width - (_MouseDownPoint.X - e.X) >= Me.Parent.Width - 1 Then
                    iLeft = Me.Parent.Width - Me.Width - 3
                Else
                    iLeft = Me.Left - (_MouseDownPoint.X - e.X)
                End If

                ' Moving upward above sbrGeneralNotesVertical.Value - 2 on the main form ends the
                ' move and hands the attached object to drag-and-drop instead. This requires that
                ' the hosting form is a frmMain.
                If iTop < Me.Top AndAlso iTop < DirectCast(Me.FindForm, frmMain).sbrGeneralNotesVertical.Value - 2 Then
                    'Dragging outside parent area.
                    Me.SetBounds(_OriginalLocation.X, _OriginalLocation.Y, Me.Width, Me.Height)
                    Dim NewAO As New AttachedObject
                    NewAO.Attachment = _AttachedObject

                    ' The bitmap is Width + 4 wide and 2 * Height + 2 high, and the card is drawn
                    ' into it starting at row Height - 11. For a 150-pixel-high card the bitmap is
                    ' 302 pixels high and the card image starts at row 139.
                    Dim bmp As New Bitmap(Me.Width + 4, (Me.Height * 2) + 2)
                    Me.DrawToBitmap(bmp, New Rectangle(0, Me.Height - 11, Me.Width, Me.Height))

                    ' The bitmap becomes an icon handle for a Cursor. The cursor is stored on
                    ' frmMain before the bitmap is disposed.
                    Dim handle As IntPtr = bmp.GetHicon()
                    ' GiveFeedback turns off the default cursors for Link drags, leaving the
                    ' choice of cursor during this drag to the application.
                    DirectCast(Me.FindForm, frmMain).AttachedObjectCursor = New Cursor(handle)
                    bmp.Dispose()

                    ' DoDragDrop runs the drag loop and returns once the drag is dropped or
                    ' cancelled. The payload is the attached object itself, and Link is the only
                    ' effect offered.
                    Me.DoDragDrop(_AttachedObject, DragDropEffects.Link)
                    ' After the drag, the pending flag is cleared and the thumbtack is reset to
                    ' its lowered image for the card colour.
                    _ReadyToDrag = False

                    Try
                        Dim ri As New System.Resources.ResourceManager("SaveTheCat.Images", _
                                        GetType(My.Resources.Images).Assembly)
                        Select Case _AttachedObject.Color
                            Case CardColors.Khaki
                                picThumbTack.Image = DirectCast(ri.GetObject("BlueThumbDownKhaki"), System.Drawing.Image)
                            Case CardColors.PaleGreen
                                picThumbTack.Image = DirectCast(ri.GetObject("BlueThumbDownPaleGreen"), System.Drawing.Image)
                            Case CardColors.LightBlue
                                picThumbTack.Image = DirectCast(ri.GetObject("BlueThumbDownLightBlue"), System.Drawing.Image)
                            Case CardColors.Pink
                                picThumbTack.Image = DirectCast(ri.GetObject("BlueThumbDownPink"), System.Drawing.Image)
                            Case CardColors.Orange
                                picThumbTack.Image = DirectCast(ri.GetObject("BlueThumbDownOrange"), System.Drawing.Image)
                            Case CardColors.BrightYellow
                                picThumbTack.Image = DirectCast(ri.GetObject("BlueThumbDownBrightYellow"), System.Drawing.Image)
                            Case CardColors.BrightChartreuse
                                picThumbTack.Image = DirectCast(ri.GetObject("BlueThumbDownBrightChartreuse"), System.Drawing.Image)
                            Case CardColors.BrightCyan
                                picThumbTack.Image = DirectCast(ri.GetObject("BlueThumbDownBrightCyan"), System.Drawing.Image)
                            Case CardColors.BrightMagenta
                                picThumbTack.Image = DirectCast(ri.GetObject("BlueThumbDownBrightMagenta"), System.Drawing.Image)
                            Case CardColors.BrightDarkOrange
                                picThumbTack.Image = DirectCast(ri.GetObject("BlueThumbDownBrightDarkOrange"), System.Drawing.Image)
                        End Select
                    Catch ex As Exception
                        With frmError
                            .SerialNumber = My.Settings.SerialNumber
                            .FileName = _AttachedObject.Database.ConnectionString
                            .ErrorMessage = "Unable to load thumbtack image for attached object."
                            .ex = ex
                            .ShowDialog()
                        End With
                    End Try

                Else
                    ' Ordinary move: the card goes to the clamped position, and any sibling it now
                    ' overlaps is refreshed so it repaints around the card.
                    Me.SetBounds(iLeft, iTop, Me.Width, Me.Height)

                    'refresh any controls in this that any part of this control hovers over.
                    For Each ctl As Control In Me.Parent.Controls
                        If Not ctl Is Me Then
                            If Me.Bounds.IntersectsWith(ctl.Bounds) Then
                                ctl.Refresh()
                            End If
                        End If
                    Next
                End If

            ElseIf e.Button = Windows.Forms.MouseButtons.Right AndAlso _ReadyToDrag = True Then
                ' Right-button drag: same payload and effect as the drag off the top, but without
                ' snapping back or building a cursor image.
                Me.DoDragDrop(_AttachedObject, DragDropEffects.Link)
                _ReadyToDrag = False

                Try
                    Dim ri As New System.Resources.ResourceManager("SaveTheCat.Images", _
                                    GetType(My.Resources.Images).Assembly)
                    Select Case _AttachedObject.Color
                        Case CardColors.Khaki
                            picThumbTack.Image = DirectCast(ri.GetObject("BlueThumbDownKhaki"), System.Drawing.Image)
                        Case CardColors.PaleGreen
                            picThumbTack.Image = DirectCast(ri.GetObject("BlueThumbDownPaleGreen"), System.Drawing.Image)
                        Case CardColors.LightBlue
                            picThumbTack.Image = DirectCast(ri.GetObject("BlueThumbDownLightBlue"), System.Drawing.Image)
                        Case CardColors.Pink
                            picThumbTack.Image = DirectCast(ri.GetObject("BlueThumbDownPink"), System.Drawing.Image)
                        Case CardColors.Orange
                            picThumbTack.Image = DirectCast(ri.GetObject("BlueThumbDownOrange"), System.Drawing.Image)
                        Case CardColors.BrightYellow
                            picThumbTack.Image = DirectCast(ri.GetObject("BlueThumbDownBrightYellow"), System.Drawing.Image)
                        Case CardColors.BrightChartreuse
                            picThumbTack.Image = DirectCast(ri.GetObject("BlueThumbDownBrightChartreuse"), System.Drawing.Image)
                        Case CardColors.BrightCyan
                            picThumbTack.Image = DirectCast(ri.GetObject("BlueThumbDownBrightCyan"), System.Drawing.Image)
                        Case CardColors.BrightMagenta
                            picThumbTack.Image = DirectCast(ri.GetObject("BlueThumbDownBrightMagenta"), System.Drawing.Image)
                        Case CardColors.BrightDarkOrange
                            picThumbTack.Image = DirectCast(ri.GetObject("BlueThumbDownBrightDarkOrange"), System.Drawing.Image)
                    End Select
                Catch ex As Exception
                    With frmError
                        .SerialNumber = My.Settings.SerialNumber
                        .FileName = _AttachedObject.Database.ConnectionString
                        .ErrorMessage = "Unable to load thumbtack image for attached object."
                        .ex = ex
                        .ShowDialog()
                    End With
                End Try
            End If
        Catch ex As Exception
            ' This outer catch takes the connection string from the main form's Screenplay rather
            ' than from _AttachedObject.
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = DirectCast(Me.FindForm, frmMain).Screenplay.Database.ConnectionString
                .ErrorMessage = "Error moving attached object."
                .ex = ex
                .ShowDialog()
            End With
        End Try


    End Sub

    ''' <summary>
    ''' Ending a left move lowers the thumbtack, stores the position as pixels and as fractions of
    ''' the parent, and saves it. A right release only lowers the thumbtack and cancels a pending
    ''' right-button drag.
    ''' </summary>
    Private Sub picThumbTack_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picThumbTack.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Left And _Moving Then

            'Set mouse release state for the thumbtack.
            Try
                Dim ri As New System.Resources.ResourceManager("SaveTheCat.Images", _
                                GetType(My.Resources.Images).Assembly)
                Select Case _AttachedObject.Color
                    Case CardColors.Khaki
                        picThumbTack.Image = DirectCast(ri.GetObject("BlueThumbDownKhaki"), System.Drawing.Image)
                    Case CardColors.PaleGreen
                        picThumbTack.Image = DirectCast(ri.GetObject("BlueThumbDownPaleGreen"), System.Drawing.Image)
                    Case CardColors.LightBlue
                        picThumbTack.Image = DirectCast(ri.GetObject("BlueThumbDownLightBlue"), System.Drawing.Image)
                    Case CardColors.Pink
                        picThumbTack.Image = DirectCast(ri.GetObject("BlueThumbDownPink"), System.Drawing.Image)
                    Case CardColors.Orange
                        picThumbTack.Image = DirectCast(ri.GetObject("BlueThumbDownOrange"), System.Drawing.Image)
                    Case CardColors.BrightYellow
                        picThumbTack.Image = DirectCast(ri.GetObject("BlueThumbDownBrightYellow"), System.Drawing.Image)
                    Case CardColors.BrightChartreuse
                        picThumbTack.Image = DirectCast(ri.GetObject("BlueThumbDownBrightChartreuse"), System.Drawing.Image)
                    Case CardColors.BrightCyan
                        picThumbTack.Image = DirectCast(ri.GetObject("BlueThumbDownBrightCyan"), System.Drawing.Image)
                    Case CardColors.BrightMagenta
                        picThumbTack.Image = DirectCast(ri.GetObject("BlueThumbDownBrightMagenta"), System.Drawing.Image)
                    Case CardColors.BrightDarkOrange
                        picThumbTack.Image = DirectCast(ri.GetObject("BlueThumbDownBrightDarkOrange"), System.Drawing.Image)
                End Select
            Catch ex As Exception
                With frmError
                    .SerialNumber = My.Settings.SerialNumber
                    .FileName = _AttachedObject.Database.ConnectionString
                    .ErrorMessage = "Unable to load thumbtack image for attached object."
                    .ex = ex
                    .ShowDialog()
                End With
            End Try

            Dim ErrMessage As String = String.Empty

            If _AttachedObject IsNot Nothing Then
                ' MouseMove can leave the top negative, so it is clamped to 0 before being stored.
                If Me.Top < 0 Then
                    Me.Top = 0
                End If
                _AttachedObject.PositionTop = Me.Top
                _AttachedObject.PositionLeft = Me.Left
                ' Both fractions use floating-point division. For example, Left 200 on an
                ' 800-pixel parent stores 0.25, and Top 150 on a 600-pixel parent stores 0.25.
                _AttachedObject.PercentageHorizontal = Me.Left / Me.Parent.Width
                _AttachedObject.PercentageVertical = Me.Top / Me.Parent.Height
                Try
                    ' On a read-only screenplay the save is skipped, so the new position exists
                    ' only in memory for this session.
                    If DirectCast(Me.FindForm(), frmMain).Screenplay.FileIsReadOnly = False Then
                        If _AttachedObject.Save(ErrMessage) = False Then
                            ' Save reports failure by returning False. The message shows whatever
                            ' Save leaves in ErrMessage.
                            ShowMessage("Unable to save attachment due to: " & ErrMessage, MessageType.Error)
                        End If
                    End If
                Catch ex As Exception
                    With frmError
                        .SerialNumber = My.Settings.SerialNumber
                        .FileName = _AttachedObject.Database.ConnectionString
                        .ErrorMessage = "Error saving attached object."
                        .ex = ex
                        .ShowDialog()
                    End With
                End Try
            End If
            ' _Moving is cleared even when the save fails or throws, so the next MouseMove will
            ' not move the card.
            _Moving = False
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            Try
                Dim ri As New System.Resources.ResourceManager("SaveTheCat.Images", _
                                GetType(My.Resources.Images).Assembly)
                Select Case _AttachedObject.Color
                    Case CardColors.Khaki
                        picThumbTack.Image = DirectCast(ri.GetObject("BlueThumbDownKhaki"), System.Drawing.Image)
                    Case CardColors.PaleGreen
                        picThumbTack.Image = DirectCast(ri.GetObject("BlueThumbDownPaleGreen"), System.Drawing.Image)
                    Case CardColors.LightBlue
                        picThumbTack.Image = DirectCast(ri.GetObject("BlueThumbDownLightBlue"), System.Drawing.Image)
                    Case CardColors.Pink
                        picThumbTack.Image = DirectCast(ri.GetObject("BlueThumbDownPink"), System.Drawing.Image)
                    Case CardColors.Orange
                        picThumbTack.Image = DirectCast(ri.GetObject("BlueThumbDownOrange"), System.Drawing.Image)
                    Case CardColors.BrightYellow
                        picThumbTack.Image = DirectCast(ri.GetObject("BlueThumbDownBrightYellow"), System.Drawing.Image)
                    Case CardColors.BrightChartreuse
                        picThumbTack.Image = DirectCast(ri.GetObject("BlueThumbDownBrightChartreuse"), System.Drawing.Image)
                    Case CardColors.BrightCyan
                        picThumbTack.Image = DirectCast(ri.GetObject("BlueThumbDownBrightCyan"), System.Drawing.Image)
                    Case CardColors.BrightMagenta
                        picThumbTack.Image = DirectCast(ri.GetObject("BlueThumbDownBrightMagenta"), System.Drawing.Image)
                    Case CardColors.BrightDarkOrange
                        picThumbTack.Image = DirectCast(ri.GetObject("BlueThumbDownBrightDarkOrange"), System.Drawing.Image)
                End Select
            Catch ex As Exception
                With frmError
                    .SerialNumber = My.Settings.SerialNumber
                    .FileName = _AttachedObject.Database.ConnectionString
                    .ErrorMessage = "Unable to load thumbtack image for attached object."
                    .ex = ex
                    .ShowDialog()
                End With
            End Try

            ' Cancels a pending right-button drag started elsewhere, matching what Timer1 does.
            _ReadyToDrag = False

        End If

    End Sub

    ''' <summary>
    ''' Clicking on the card, its title, its notes or its full image brings the card above any
    ''' overlapping siblings.
    ''' </summary>
    Private Sub AttachedObject_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
        Me.BringToFront()
    End Sub

    Private Sub picFullImage_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picFullImage.Click
        Me.BringToFront()
    End Sub

    ''' <summary>
    ''' Handles double-clicks on the card and on the full image. For images it switches between
    ''' thumbnail and full view and saves the new view. For any other type it copies the attached
    ''' file to the temp folder and opens it.
    ''' </summary>
    Private Sub AttachedObject_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DoubleClick, picFullImage.DoubleClick

        Dim ErrMessage As String = String.Empty
        Me.BringToFront()

        If _AttachedObject.ObjectType = AttachedObjectTypes.Image Then
            'Image.
            If _AttachedObject.CurrentView = ScreenplayClasses.AttachedObject.Views.Thumbnail Then
                'Expand to full image.
                Try
                    ' The thumbnail is disposed and released because full view does not draw it;
                    ' switching back reloads it from the attached object.
                    _Thumbnail.Dispose()
                    _Thumbnail = Nothing
                    txtTitle.Left = 9
                    txtTitle.Width = Me.Width - 20
                    lblLine.Left = 6
                    lblLine.Width = Me.Width - 14
                    picFullImage.Image = Image.FromStream(_AttachedObject.GetFullImage(ErrMessage))
                    picFullImage.Visible = True
                    rtfNotes.Visible = False
                    ' The full-view size comes from the last full-view resize. A stored 0 means it
                    ' was never resized, so the current size is kept.
                    If _AttachedObject.LastFullImageHeight <> 0 Then Me.Height = _AttachedObject.LastFullImageHeight
                    If _AttachedObject.LastFullImageWidth <> 0 Then Me.Width = _AttachedObject.LastFullImageWidth
                    ' Saving CurrentView makes the next Attachment load open the card in this same
                    ' view.
                    _AttachedObject.CurrentView = ScreenplayClasses.AttachedObject.Views.FullImage
                    If DirectCast(Me.FindForm(), frmMain).Screenplay.FileIsReadOnly = False Then
                        If _AttachedObject.Save(ErrMessage) = False Then
                            ShowMessage("Unable to save attachment due to: " & ErrMessage, MessageType.Error)
                        End If
                    End If

                Catch ex As Exception
                    With frmError
                        .SerialNumber = My.Settings.SerialNumber
                        .FileName = _AttachedObject.Database.ConnectionString
                        .ErrorMessage = "Error switching to full image from thumbnail for attached object."
                        .ex = ex
                        .ShowDialog()
                    End With
                End Try
            Else
                'Reduce to thumbnail.
                Try
                    ' Thumbnail-view layout: the title starts at x=105 and the rule at x=100, to
                    ' the right of the thumbnail that Paint draws from x=13 up to 80 pixels wide.
                    ' The title keeps a 10-pixel right margin and the rule a 7-pixel one.
                    txtTitle.Left = 105
                    txtTitle.Width = Me.Width - 10 - 105
                    lblLine.Left = 100
                    lblLine.Width = Me.Width - 7 - 100
                    ' The thumbnail-view size comes from SizeWidth and SizeHeight. The card's
                    ' MouseUp writes those only in thumbnail view, so the two views keep separate
                    ' sizes.
                    Me.Width = _AttachedObject.SizeWidth
                    Me.Height = _AttachedObject.SizeHeight
                    picFullImage.Visible = False
                    picFullImage.Image = Nothing
                    ' The thumbnail is loaded again because it was disposed when the card switched
                    ' to full view.
                    _Thumbnail = Image.FromStream(_AttachedObject.GetThumbnail(ErrMessage))
                    _AttachedObject.CurrentView = ScreenplayClasses.AttachedObject.Views.Thumbnail
                    If DirectCast(Me.FindForm(), frmMain).Screenplay.FileIsReadOnly = False Then
                        If _AttachedObject.Save(ErrMessage) = False Then
                            ShowMessage("Unable to save attachment due to: " & ErrMessage, MessageType.Error)
                        End If
                    End If
                Catch ex As Exception
                    With frmError
                        .SerialNumber = My.Settings.SerialNumber
                        .FileName = _AttachedObject.Database.ConnectionString
                        .ErrorMessage = "Error switching to thumbnail view for attached object."
                        .ex = ex
                        .ShowDialog()
                    End With
                End Try
                ' This line is outside the Try, so the notes box reappears even if loading the
                ' thumbnail failed.
                rtfNotes.Visible = True
            End If
            ' Repaints at once so the thumbnail appears, or disappears, without waiting for the
            ' next invalidation.
            Me.Refresh()
        Else
            'File.
            Dim TempFileName As String = My.Computer.FileSystem.SpecialDirectories.Temp & Path.DirectorySeparatorChar
            If _AttachedObject.FileName.Contains("/") Then
                TempFileName &= _AttachedObject.FileName.Substring(_AttachedObject.FileName.LastIndexOf("/") + 1)
            Else
                TempFileName &= _AttachedObject.FileName.Substring(_AttachedObject.FileName.LastIndexOf("\") + 1)
            End If
            'Save the file to the temp folder.
            If _AttachedObject.SaveAttachedObjectToFile(TempFileName, ErrMessage) Then
                Try
                    ' Process.Start opens the file with its shell association, and any failure is
                    ' reported as a missing association for that file name.
                    Process.Start(TempFileName)
                Catch ex As Exception
                    ShowMessage("No application associated for the file type with this name: " & vbCrLf & TempFileName, MessageType.Error)
                End Try
            End If

        End If

    End Sub

    ''' <summary>
    ''' During a Link drag, which is the only effect this control offers, the system cursors are
    ''' turned off so the application's cursor can show. Any other effect uses the default cursors.
    ''' </summary>
    Private Sub AttachedObject_GiveFeedback(ByVal sender As Object, ByVal e As System.Windows.Forms.GiveFeedbackEventArgs) Handles Me.GiveFeedback

        If e.Effect = DragDropEffects.Link Then
            e.UseDefaultCursors = False
        Else
            e.UseDefaultCursors = True
        End If

    End Sub

    Private Sub AttachedObject_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown

        ' The expression "e.X < Me.Width - 10 = False" reads as (e.X < Me.Width - 10) = False,
        ' which is e.X >= Width - 10. With e.Y >= Height - 10, only the bottom-right 10-pixel
        ' corner starts a resize; on a 200x150 card that is x 190 to 199 and y 140 to 149.
        If e.Button = Windows.Forms.MouseButtons.Left AndAlso e.X < Me.Width - 10 = False And e.Y >= Me.Height - 10 Then
            _MouseDownPoint = New Point(e.X, e.Y)
            _OriginalSize = Me.Size
            _Resizing = True
        End If

    End Sub

    Private Sub AttachedObject_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove

        ' Width and height are handled separately. A dimension whose new value would fall below
        ' its minimum keeps its last value, so with an original width of 200 and a 50-pixel drag
        ' left, the computed 150 is under 160 and the width does not change.
        If e.Button = MouseButtons.Left AndAlso _Resizing Then
            'Calculate the mouse movement and react on it.
            'Calculate X size.
            If _OriginalSize.Width - (_MouseDownPoint.X - e.X) < 160 Then
                'Don't let control get smaller than 160. (Matches thumbnail width for attached images)
            Else
                Me.Width = _OriginalSize.Width - (_MouseDownPoint.X - e.X)
            End If

            If _OriginalSize.Height - (_MouseDownPoint.Y - e.Y) < 110 Then
                'Don't let control get smaller than 110. (Matches thumbnail height for attached images)
            Else
                Me.Height = _OriginalSize.Height - (_MouseDownPoint.Y - e.Y)
            End If
            ' Refresh repaints the card and its corner grip at the new size. DoEvents lets pending
            ' paint and input messages run while the resize is still in progress.
            Me.Refresh()
            Application.DoEvents()

        End If

    End Sub

    Private Sub AttachedObject_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp

        ' This handler runs on every MouseUp on the card, not only after a resize. It clears the
        ' resize state and then stores and saves the current size.
        _Resizing = False
        Dim ErrMessage As String = String.Empty

        Try
            If _AttachedObject IsNot Nothing Then
                ' Images store their size separately for each view: thumbnail view writes
                ' SizeWidth and SizeHeight, and full view writes LastFullImageWidth and
                ' LastFullImageHeight. Files always use SizeWidth and SizeHeight.
                If _AttachedObject.ObjectType = AttachedObjectTypes.Image Then
                    If _AttachedObject.CurrentView = ScreenplayClasses.AttachedObject.Views.Thumbnail Then
                        _AttachedObject.SizeWidth = Me.Width
                        _AttachedObject.SizeHeight = Me.Height
                    Else    'View = FullImage
                        _AttachedObject.LastFullImageWidth = Me.Width
                        _AttachedObject.LastFullImageHeight = Me.Height
                    End If
                Else
                    _AttachedObject.SizeWidth = Me.Width
                    _AttachedObject.SizeHeight = Me.Height
                End If
                Try
                    If DirectCast(Me.FindForm(), frmMain).Screenplay.FileIsReadOnly = False Then
                        If _AttachedObject.Save(ErrMessage) = False Then
                            ShowMessage("Unable to save attachment due to: " & ErrMessage, MessageType.Error)
                        End If
                    End If
                Catch ex As Exception
                    With frmError
                        .SerialNumber = My.Settings.SerialNumber
                        .FileName = _AttachedObject.Database.ConnectionString
                        .ErrorMessage = "Error saving attached object."
                        .ex = ex
                        .ShowDialog()
                    End With
                End Try
            End If
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = DirectCast(Me.FindForm, frmMain).Screenplay.Database.ConnectionString
                .ErrorMessage = "Error resizing attached object."
                .ex = ex
                .ShowDialog()
            End With
        End Try

    End Sub

    Private Sub AttachedObject_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

        Try
            ' In thumbnail view the image is scaled so its longer side is at most 80 pixels and
            ' the aspect ratio is kept, then drawn at (13, 27). A 160x120 image has ratio 0.75 and
            ' is drawn at 80x60, a 90x120 image is drawn at 60x80, and a 50x40 image keeps its
            ' size.
            If _AttachedObject.CurrentView = ScreenplayClasses.AttachedObject.Views.Thumbnail Then
                'Draw image. We can resize the card, so draw the thumbnail accordingly.
                Dim Ratio As Single = 0.0
                If Thumbnail.PhysicalDimension.Width >= Thumbnail.PhysicalDimension.Height Then
                    Ratio = Thumbnail.PhysicalDimension.Height / Thumbnail.PhysicalDimension.Width
                    If Thumbnail.PhysicalDimension.Width < 80 Then
                        e.Graphics.DrawImage(Thumbnail, 13, 27, Thumbnail.PhysicalDimension.Width, Thumbnail.PhysicalDimension.Width * Ratio)
                    Else
                        e.Graphics.DrawImage(Thumbnail, 13, 27, 80, 80 * Ratio)
                    End If
                Else
                    Ratio = Thumbnail.PhysicalDimension.Width / Thumbnail.PhysicalDimension.Height
                    If Thumbnail.PhysicalDimension.Height < 80 Then
                        e.Graphics.DrawImage(Thumbnail, 13, 27, Thumbnail.PhysicalDimension.Height * Ratio, Thumbnail.PhysicalDimension.Height)
                    Else
                        e.Graphics.DrawImage(Thumbnail, 13, 27, 80 * Ratio, 80)
                    End If
                End If
            End If

            'Draw range finders on bottom of card.
            Dim RangeFinderPen As New Pen(Color.Gray)
            RangeFinderPen.StartCap = Drawing2D.LineCap.Flat
            RangeFinderPen.EndCap = Drawing2D.LineCap.Flat
            RangeFinderPen.Width = 1
            ' Two gray diagonals mark the resize corner that the card's MouseDown checks. One runs
            ' from (Width-8, Height-1) to (Width-1, Height-8) and the other from (Width-12,
            ' Height-1) to (Width-1, Height-12).
            e.Graphics.DrawLine(RangeFinderPen, Me.Width - 8, Me.Height - 1, Me.Width - 1, Me.Height - 8)
            e.Graphics.DrawLine(RangeFinderPen, Me.Width - 12, Me.Height - 1, Me.Width - 1, Me.Height - 12)
            ' The pen is created and disposed on every paint.
            RangeFinderPen.Dispose()
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = DirectCast(Me.FindForm, frmMain).Screenplay.Database.ConnectionString
                .ErrorMessage = "Error painting thumbnail in attached object."
                .ex = ex
                .ShowDialog()
            End With
        End Try

    End Sub

    Private Sub lblChangeColor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblChangeColor.Click, mnuSelectCardColor.Click
        'Set the form. If we click OK, then return the color and change the form.
        Try
            ' The colour picker opens at the mouse position with the current colour selected. Only
            ' OK recolours the card and saves it; cancelling leaves both unchanged.
            Dim frm As New frmPickCardColor
            frm.SelectedColor = _AttachedObject.Color
            frm.Left = System.Windows.Forms.Cursor.Position.X
            frm.Top = System.Windows.Forms.Cursor.Position.Y
            If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                _AttachedObject.Color = frm.SelectedColor
                SetCardColor()
                Dim ErrMessage As String = String.Empty
                Try
                    If DirectCast(Me.FindForm(), frmMain).Screenplay.FileIsReadOnly = False Then
                        If _AttachedObject.Save(ErrMessage) = False Then
                            ShowMessage("Unable to save attachment due to: " & ErrMessage, MessageType.Error)
                        End If
                    End If
                Catch ex As Exception
                    With frmError
                        .SerialNumber = My.Settings.SerialNumber
                        .FileName = _AttachedObject.Database.ConnectionString
                        .ErrorMessage = "Error saving attached object."
                        .ex = ex
                        .ShowDialog()
                    End With
                End Try

            End If
            ' The picker is disposed after both OK and Cancel.
            frm.Dispose()
            frm = Nothing
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = DirectCast(Me.FindForm, frmMain).Screenplay.Database.ConnectionString
                .ErrorMessage = "Error changing color of attached object."
                .ex = ex
                .ShowDialog()
            End With
        End Try
    End Sub

    Private Sub lblChangeColor_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblChangeColor.MouseLeave

    End Sub

    Private Sub lblDeleteNote_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblDeleteNote.Click, mnuDeleteCard.Click
        ' Deletion is handed to the main form, which receives this control as the argument.
        DirectCast(Me.FindForm, frmMain).DeleteAttachedObject(Me)
    End Sub

    Private Sub lblDeleteNote_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblDeleteNote.MouseLeave
    End Sub

    Private Sub txtTitle_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTitle.Click
        Me.BringToFront()
    End Sub


    Private Sub rtfNotes_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rtfNotes.Click

        Me.BringToFront()
    End Sub

    ''' <summary>
    ''' Maps each CardColors member to a named System.Drawing colour and applies it to the card, the
    ''' delete and colour labels, the title and the notes, and loads the matching lowered thumbtack
    ''' image. The Bright members use the plain named colours, so BrightYellow becomes Yellow and
    ''' BrightDarkOrange becomes DarkOrange. A value outside the listed cases changes nothing, and
    ''' picFullImage is not recoloured.
    ''' </summary>
    Private Sub SetCardColor()

        Try
            Dim ri As New System.Resources.ResourceManager("SaveTheCat.Images", _
                                GetType(My.Resources.Images).Assembly)
            Select Case _AttachedObject.Color
                Case CardColors.Khaki
                    Me.BackColor = Color.Khaki
                    picThumbTack.Image = DirectCast(ri.GetObject("BlueThumbDownKhaki"), System.Drawing.Image)
                    lblDeleteNote.BackColor = Color.Khaki
                    lblChangeColor.BackColor = Color.Khaki
                    txtTitle.BackColor = Color.Khaki
                    rtfNotes.BackColor = Color.Khaki
                Case CardColors.PaleGreen
                    Me.BackColor = Color.PaleGreen
                    picThumbTack.Image = DirectCast(ri.GetObject("BlueThumbDownPaleGreen"), System.Drawing.Image)
                    lblDeleteNote.BackColor = Color.PaleGreen
                    lblChangeColor.BackColor = Color.PaleGreen
                    txtTitle.BackColor = Color.PaleGreen
                    rtfNotes.BackColor = Color.PaleGreen
                Case CardColors.LightBlue
                    Me.BackColor = Color.LightBlue
                    picThumbTack.Image = DirectCast(ri.GetObject("BlueThumbDownLightBlue"), System.Drawing.Image)
                    lblDeleteNote.BackColor = Color.LightBlue
                    lblChangeColor.BackColor = Color.LightBlue
                    txtTitle.BackColor = Color.LightBlue
                    rtfNotes.BackColor = Color.LightBlue
                Case CardColors.Pink
                    Me.BackColor = Color.Pink
                    picThumbTack.Image = DirectCast(ri.GetObject("BlueThumbDownPink"), System.Drawing.Image)
                    lblDeleteNote.BackColor = Color.Pink
                    lblChangeColor.BackColor = Color.Pink
                    txtTitle.BackColor = Color.Pink
                    rtfNotes.BackColor = Color.Pink
                Case CardColors.Orange
                    Me.BackColor = Color.Orange
                    picThumbTack.Image = DirectCast(ri.GetObject("BlueThumbDownOrange"), System.Drawing.Image)
                    lblDeleteNote.BackColor = Color.Orange
                    lblChangeColor.BackColor = Color.Orange
                    txtTitle.BackColor = Color.Orange
                    rtfNotes.BackColor = Color.Orange
                Case CardColors.BrightYellow
                    Me.BackColor = Color.Yellow
                    picThumbTack.Image = DirectCast(ri.GetObject("BlueThumbDownBrightYellow"), System.Drawing.Image)
                    lblDeleteNote.BackColor = Color.Yellow
                    lblChangeColor.BackColor = Color.Yellow
                    txtTitle.BackColor = Color.Yellow
                    rtfNotes.BackColor = Color.Yellow
                Case CardColors.BrightChartreuse
                    Me.BackColor = Color.Chartreuse
                    picThumbTack.Image = DirectCast(ri.GetObject("BlueThumbDownBrightChartreuse"), System.Drawing.Image)
                    lblDeleteNote.BackColor = Color.Chartreuse
                    lblChangeColor.BackColor = Color.Chartreuse
                    txtTitle.BackColor = Color.Chartreuse
                    rtfNotes.BackColor = Color.Chartreuse
                Case CardColors.BrightCyan
                    Me.BackColor = Color.Cyan
                    picThumbTack.Image = DirectCast(ri.GetObject("BlueThumbDownBrightCyan"), System.Drawing.Image)
                    lblDeleteNote.BackColor = Color.Cyan
                    lblChangeColor.BackColor = Color.Cyan
                    txtTitle.BackColor = Color.Cyan
                    rtfNotes.BackColor = Color.Cyan
                Case CardColors.BrightMagenta
                    Me.BackColor = Color.Magenta
                    picThumbTack.Image = DirectCast(ri.GetObject("BlueThumbDownBrightMagenta"), System.Drawing.Image)
                    lblDeleteNote.BackColor = Color.Magenta
                    lblChangeColor.BackColor = Color.Magenta
                    txtTitle.BackColor = Color.Magenta
                    rtfNotes.BackColor = Color.Magenta
                Case CardColors.BrightDarkOrange
                    Me.BackColor = Color.DarkOrange
                    picThumbTack.Image = DirectCast(ri.GetObject("BlueThumbDownBrightDarkOrange"), System.Drawing.Image)
                    lblDeleteNote.BackColor = Color.DarkOrange
                    lblChangeColor.BackColor = Color.DarkOrange
                    txtTitle.BackColor = Color.DarkOrange
                    rtfNotes.BackColor = Color.DarkOrange
            End Select
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _AttachedObject.Database.ConnectionString
                .ErrorMessage = "Error setting color for attached object."
                .ex = ex
                .ShowDialog()
            End With
        End Try

    End Sub

    Private Sub rtfNotes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles rtfNotes.KeyDown

        ' Ctrl+F opens the font dialog and Ctrl+L opens the colour dialog for the selected text.
        ' These are the same helpers the context menu items call.
        If e.Control = True And e.KeyCode = Keys.F Then
            SetFont()
        ElseIf e.Control = True And e.KeyCode = Keys.L Then
            SetTextColor()
        End If

    End Sub

    Private Sub rtfNotes_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles rtfNotes.Validating

        ' Validating copies both the RTF and the plain text into the object. The shared Validated
        ' handler then saves it, since Validated fires only after Validating completes without
        ' being cancelled.
        _AttachedObject.Description = rtfNotes.Rtf
        _AttachedObject.TextDescription = rtfNotes.Text
    End Sub

    Private Sub txtTitle_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTitle.Validated, rtfNotes.Validated

        ' A single Validated handler serves both the title and the notes and saves the whole
        ' attached object, skipping the save on a read-only screenplay.
        Dim ErrMessage As String = String.Empty
        Try
            If DirectCast(Me.FindForm(), frmMain).Screenplay.FileIsReadOnly = False Then
                If _AttachedObject.Save(ErrMessage) = False Then
                    ShowMessage("Unable to save attachment due to: " & ErrMessage, MessageType.Error)
                End If
            End If
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _AttachedObject.Database.ConnectionString
                .ErrorMessage = "Error saving attached object."
                .ex = ex
                .ShowDialog()
            End With
        End Try

    End Sub

    Private Sub txtTitle_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtTitle.Validating
        ' The title is copied into the object here, before the shared Validated handler saves it.
        _AttachedObject.Title = txtTitle.Text
    End Sub

    Private Sub rtfNotes_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkClickedEventArgs) Handles rtfNotes.LinkClicked
        Try
            ' Links detected in the notes are opened through the shell, and any failure is
            ' reported in the error dialog.
            Process.Start(e.LinkText)
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = DirectCast(Me.FindForm, frmMain).Screenplay.Database.ConnectionString
                .ErrorMessage = "Error going to link in attached object."
                .ex = ex
                .ShowDialog()
            End With
        End Try
    End Sub

    ''' <summary>
    ''' Each tick restores the lowered thumbtack image for the card colour and cancels any pending
    ''' right-button drag. This handler does not stop the timer.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick

        Try
            Dim ri As New System.Resources.ResourceManager("SaveTheCat.Images",
                                GetType(My.Resources.Images).Assembly)
            Select Case _AttachedObject.Color
                Case CardColors.Khaki
                    picThumbTack.Image = DirectCast(ri.GetObject("BlueThumbDownKhaki"), System.Drawing.Image)
                Case CardColors.PaleGreen
                    picThumbTack.Image = DirectCast(ri.GetObject("BlueThumbDownPaleGreen"), System.Drawing.Image)
                Case CardColors.LightBlue
                    picThumbTack.Image = DirectCast(ri.GetObject("BlueThumbDownLightBlue"), System.Drawing.Image)
                Case CardColors.Pink
                    picThumbTack.Image = DirectCast(ri.GetObject("BlueThumbDownPink"), System.Drawing.Image)
                Case CardColors.Orange
                    picThumbTack.Image = DirectCast(ri.GetObject("BlueThumbDownOrange"), System.Drawing.Image)
                Case CardColors.BrightYellow
                    picThumbTack.Image = DirectCast(ri.GetObject("BlueThumbDownBrightYellow"), System.Drawing.Image)
                Case CardColors.BrightChartreuse
                    picThumbTack.Image = DirectCast(ri.GetObject("BlueThumbDownBrightChartreuse"), System.Drawing.Image)
                Case CardColors.BrightCyan
                    picThumbTack.Image = DirectCast(ri.GetObject("BlueThumbDownBrightCyan"), System.Drawing.Image)
                Case CardColors.BrightMagenta
                    picThumbTack.Image = DirectCast(ri.GetObject("BlueThumbDownBrightMagenta"), System.Drawing.Image)
                Case CardColors.BrightDarkOrange
                    picThumbTack.Image = DirectCast(ri.GetObject("BlueThumbDownBrightDarkOrange"), System.Drawing.Image)
            End Select
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _AttachedObject.Database.ConnectionString
                .ErrorMessage = "Error resetting thumbtack for attached object."
                .ex = ex
                .ShowDialog()
            End With
        End Try

        _ReadyToDrag = False

    End Sub

    Private Sub mnuSaveAttachedFile_Click(sender As Object, e As EventArgs) Handles mnuSaveAttachedFile.Click

        Dim ErrMessage As String = String.Empty
        ' The suggested name is the part after the last backslash. A name with no backslash gives
        ' -1 + 1 = 0, so the whole stored name is suggested.
        Dim FileName As String = _AttachedObject.FileName.Substring(_AttachedObject.FileName.LastIndexOf("\") + 1)
        Dim Dialog As New SaveFileDialog
        Dialog.Title = "Select the Location"
        Dialog.FileName = FileName
        Dialog.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        Dialog.CheckPathExists = True
        ' Any dialog result other than Cancel counts as a choice of location. The file is written
        ' only when the screenplay is not read-only.
        If Dialog.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            Try
                If DirectCast(Me.FindForm(), frmMain).Screenplay.FileIsReadOnly = False Then
                    _AttachedObject.SaveAttachedObjectToFile(Dialog.FileName, ErrMessage)
                End If
            Catch ex As Exception
                With frmError
                    .SerialNumber = My.Settings.SerialNumber
                    .FileName = _AttachedObject.Database.ConnectionString
                    .ErrorMessage = "Error saving attached file: " & Dialog.FileName
                    .ex = ex
                    .ShowDialog()
                End With
            End Try
            Dialog.Dispose()
            Dialog = Nothing
        End If

    End Sub

    Private Sub mnuOpenAttachment_Click(sender As Object, e As EventArgs) Handles mnuOpenAttachment.Click

        Dim ErrMessage As String = String.Empty
        ' LastIndexOfAny takes the last separator of either kind, so "a/b\c.txt" gives c.txt. A
        ' name with no separator is used whole.
        Dim FileName As String = My.Computer.FileSystem.SpecialDirectories.Temp & Path.DirectorySeparatorChar & _AttachedObject.FileName.Substring(_AttachedObject.FileName.LastIndexOfAny({"\"c, "/"c}) + 1)
        'Save the file to the temp folder.
        If DirectCast(Me.FindForm(), frmMain).Screenplay.FileIsReadOnly = True OrElse _AttachedObject.SaveAttachedObjectToFile(FileName, ErrMessage) = True Then
            Try
                Process.Start(FileName)
            Catch ex As Exception
                ShowMessage("No application associated for the file type with this name: " & vbCrLf & FileName, MessageType.Error)
            End Try

        End If

    End Sub

    Private Sub mnuFindOriginalFile_Click(sender As Object, e As EventArgs) Handles mnuFindOriginalFile.Click

        Try

            ' Looks for the file at the path stored with the attachment. If it is missing, the
            ' user is told and nothing else happens.
            If File.Exists(_AttachedObject.FileName) = False Then
                ShowMessage("The original file " & vbCrLf & _AttachedObject.FileName & vbCrLf & "cannot be found.", MessageType.Error)
                Exit Sub
            End If
            Try
                ' Opening uses the shell association, and a failure gets its own message separate
                ' from the outer error dialog.
                Process.Start(_AttachedObject.FileName)
            Catch ex As Exception
                ShowMessage("Unable to open the original file: " & vbCrLf & _AttachedObject.FileName, MessageType.Error)
            End Try
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = DirectCast(Me.FindForm, frmMain).Screenplay.Database.ConnectionString
                .ErrorMessage = "Error checking for existance of attached file in attached object."
                .ex = ex
                .ShowDialog()
            End With
        End Try
    End Sub

    Private Sub SetFont()

        Try
            ' The font dialog starts with the selection's font. A RichTextBox reports Nothing for
            ' SelectionFont when the selection mixes fonts.
            Dim anOpenDialog As FontDialog

            'Create a new instance of the Font dialog.
            anOpenDialog = New FontDialog

            'Set the dialog's font to that of the contents
            'of the text box.
            anOpenDialog.Font = rtfNotes.SelectionFont

            'Show the dialog.
            If anOpenDialog.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
                ' Cancel leaves the selection unchanged. The RTF reaches the object when the notes
                ' box is next validated.
                Exit Sub
            End If
            rtfNotes.SelectionFont = anOpenDialog.Font
            anOpenDialog = Nothing
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = DirectCast(Me.FindForm, frmMain).Screenplay.Database.ConnectionString
                .ErrorMessage = "Error setting font in text of attached object."
                .ex = ex
                .ShowDialog()
            End With
        End Try

    End Sub

    Private Sub SetTextColor()

        Try
            ' The colour dialog starts with the selection's colour. Cancel leaves it unchanged,
            ' and the new colour is stored in the object when the notes box is next validated.
            Dim anOpenDialog As Windows.Forms.ColorDialog

            'Create a new instance of the Color dialog.
            anOpenDialog = New Windows.Forms.ColorDialog

            'Set the dialog's Color to that of the contents
            'of the text box.
            anOpenDialog.Color = rtfNotes.SelectionColor

            'Show the dialog.
            If anOpenDialog.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
            rtfNotes.SelectionColor = anOpenDialog.Color
            anOpenDialog = Nothing
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = DirectCast(Me.FindForm, frmMain).Screenplay.Database.ConnectionString
                .ErrorMessage = "Error setting text color in text of attached object."
                .ex = ex
                .ShowDialog()
            End With
        End Try

    End Sub

    ''' <summary>
    ''' The Font menu item calls the same helper as Ctrl+F in the notes box.
    ''' </summary>
    Private Sub mnuFont_Click(sender As Object, e As EventArgs) Handles mnuFont.Click

        SetFont()

    End Sub

    ''' <summary>
    ''' The Text Color menu item calls the same helper as Ctrl+L in the notes box.
    ''' </summary>
    Private Sub mnuTextColor_Click(sender As Object, e As EventArgs) Handles mnuTextColor.Click
        SetTextColor()
    End Sub

End Class
