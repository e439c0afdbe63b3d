' A user control that shows one sticky-note card bound to a ScreenplayClasses.StickyNote model,
' with a title box, a rich-text body, a thumbtack picture and delete and color labels. Assigning
' Note loads the title and body into the controls and paints the card in the model's color.
' Dragging the thumbtack moves the card inside its parent, clamped to the parent's edges, and
' dragging the lower-right corner resizes it. Mouse-up, a color change and validation copy
' position, size, color, title and text back into the model and save it, unless the screenplay
' file is read-only. Errors are shown through frmError, with the serial number and usually the
' database connection string.
Imports System.ComponentModel
Imports System.Resources

Public Class StickyNote
    ''' <summary>
    ''' Model behind the card. It is Nothing until Note is assigned, and the handlers below write
    ''' their changes into it before saving.
    ''' </summary>
    Private _StickyNote As ScreenplayClasses.StickyNote
    ''' <summary>
    ''' Where the left button went down, in the coordinates of whichever control received the press:
    ''' the thumbtack when moving, this control when resizing. The MouseMove handlers measure the
    ''' drag as the offset from this point.
    ''' </summary>
    Private _MouseDownPoint As Point
    ''' <summary>
    ''' Card size when a resize began. The new size is always computed from this, not from the
    ''' current size, so successive MouseMove events don't accumulate their offsets.
    ''' </summary>
    Private _OriginalSize As Size
    ''' <summary>
    ''' True only between a corner MouseDown and the next MouseUp on the control. It gates the
    ''' resize logic in StickyNote_MouseMove.
    ''' </summary>
    Private _Resizing As Boolean
    ''' <summary>
    ''' True only between a thumbtack MouseDown and the thumbtack MouseUp. It gates the move logic
    ''' in picThumbTack_MouseMove.
    ''' </summary>
    Private _Moving As Boolean

    ''' <summary>
    ''' Getter returns the bound model. The setter fills the controls from the model and normalises
    ''' the stored body so that later loads and saves work with RTF.
    ''' </summary>
    Public Property Note() As ScreenplayClasses.StickyNote
        Get
            Return _StickyNote
        End Get
        Set(ByVal Value As ScreenplayClasses.StickyNote)
            _StickyNote = Value
            If _StickyNote IsNot Nothing Then
                txtTitle.Text = _StickyNote.Title
                ' Note may hold plain text rather than RTF. Assigning non-RTF text to Rtf throws,
                ' so the text is loaded as plain text instead, and the RTF the box produces is
                ' written back to the model.
                Try
                    rtfNotes.Rtf = _StickyNote.Note
                Catch ex As Exception
                    rtfNotes.Text = _StickyNote.Note
                    _StickyNote.Note = rtfNotes.Rtf
                End Try
                ' Fills in a missing plain-text copy from the loaded body. For example, a Note
                ' with content and an empty TextNote gets TextNote set to rtfNotes.Text. VB's And
                ' evaluates both lengths.
                If _StickyNote.Note.Length > 0 And _StickyNote.TextNote.Length = 0 Then
                    _StickyNote.TextNote = rtfNotes.Text
                End If
                ' Applies the model's color only after the controls are loaded. The setter skips
                ' this whole block when the value assigned is Nothing.
                SetCardColor()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Maps the model's CardColors value to a drawing color for the card, both labels, the title
    ''' and the body. It also loads the matching pressed-down thumbtack image from the
    ''' SaveTheCat.Images resources, named "BlueThumbDown" plus the enum name. A value with no Case
    ''' leaves the colors and image unchanged.
    ''' </summary>
    Private Sub SetCardColor()
        Dim rm As ResourceManager
        Try
            ' The resource manager is rebuilt on every call. The thumbtack handlers below build
            ' their own in the same way.
            rm = New ResourceManager("SaveTheCat.Images", GetType(My.Resources.Images).Assembly)
            Select Case _StickyNote.Color
                Case CardColors.Khaki
                    Me.BackColor = Color.Khaki
                    Me.picThumbTack.Image = CType(rm.GetObject("BlueThumbDownKhaki"), Image)
                    Me.lblDeleteNote.BackColor = Color.Khaki
                    Me.lblChangeColor.BackColor = Color.Khaki
                    Me.txtTitle.BackColor = Color.Khaki
                    rtfNotes.BackColor = Color.Khaki
                Case CardColors.PaleGreen
                    Me.BackColor = Color.PaleGreen
                    Me.picThumbTack.Image = CType(rm.GetObject("BlueThumbDownPaleGreen"), Image)
                    Me.lblDeleteNote.BackColor = Color.PaleGreen
                    Me.lblChangeColor.BackColor = Color.PaleGreen
                    Me.txtTitle.BackColor = Color.PaleGreen
                    rtfNotes.BackColor = Color.PaleGreen
                Case CardColors.LightBlue
                    Me.BackColor = Color.LightBlue
                    Me.picThumbTack.Image = CType(rm.GetObject("BlueThumbDownLightBlue"), Image)
                    Me.lblDeleteNote.BackColor = Color.LightBlue
                    Me.lblChangeColor.BackColor = Color.LightBlue
                    Me.txtTitle.BackColor = Color.LightBlue
                    rtfNotes.BackColor = Color.LightBlue
                Case CardColors.Pink
                    Me.BackColor = Color.Pink
                    Me.picThumbTack.Image = CType(rm.GetObject("BlueThumbDownPink"), Image)
                    Me.lblDeleteNote.BackColor = Color.Pink
                    Me.lblChangeColor.BackColor = Color.Pink
                    Me.txtTitle.BackColor = Color.Pink
                    rtfNotes.BackColor = Color.Pink
                Case CardColors.Orange
                    Me.BackColor = Color.Orange
                    Me.picThumbTack.Image = CType(rm.GetObject("BlueThumbDownOrange"), Image)
                    Me.lblDeleteNote.BackColor = Color.Orange
                    Me.lblChangeColor.BackColor = Color.Orange
                    Me.txtTitle.BackColor = Color.Orange
                    rtfNotes.BackColor = Color.Orange
                Case CardColors.BrightYellow
                    ' The Bright values map to the plain named colors: BrightYellow uses
                    ' Color.Yellow, BrightCyan uses Color.Cyan and so on. Only the image name
                    ' keeps the "Bright" prefix.
                    Me.BackColor = Color.Yellow
                    Me.picThumbTack.Image = CType(rm.GetObject("BlueThumbDownBrightYellow"), Image)
                    Me.lblDeleteNote.BackColor = Color.Yellow
                    Me.lblChangeColor.BackColor = Color.Yellow
                    Me.txtTitle.BackColor = Color.Yellow
                    rtfNotes.BackColor = Color.Yellow
                Case CardColors.BrightChartreuse
                    Me.BackColor = Color.Chartreuse
                    Me.picThumbTack.Image = CType(rm.GetObject("BlueThumbDownBrightChartreuse"), Image)
                    Me.lblDeleteNote.BackColor = Color.Chartreuse
                    Me.lblChangeColor.BackColor = Color.Chartreuse
                    Me.txtTitle.BackColor = Color.Chartreuse
                    rtfNotes.BackColor = Color.Chartreuse
                Case CardColors.BrightCyan
                    Me.BackColor = Color.Cyan
                    Me.picThumbTack.Image = CType(rm.GetObject("BlueThumbDownBrightCyan"), Image)
                    Me.lblDeleteNote.BackColor = Color.Cyan
                    Me.lblChangeColor.BackColor = Color.Cyan
                    Me.txtTitle.BackColor = Color.Cyan
                    rtfNotes.BackColor = Color.Cyan
                Case CardColors.BrightMagenta
                    Me.BackColor = Color.Magenta
                    Me.picThumbTack.Image = CType(rm.GetObject("BlueThumbDownBrightMagenta"), Image)
                    Me.lblDeleteNote.BackColor = Color.Magenta
                    Me.lblChangeColor.BackColor = Color.Magenta
                    Me.txtTitle.BackColor = Color.Magenta
                    rtfNotes.BackColor = Color.Magenta
                Case CardColors.BrightDarkOrange
                    Me.BackColor = Color.DarkOrange
                    Me.picThumbTack.Image = CType(rm.GetObject("BlueThumbDownBrightDarkOrange"), Image)
                    Me.lblDeleteNote.BackColor = Color.DarkOrange
                    Me.lblChangeColor.BackColor = Color.DarkOrange
                    Me.txtTitle.BackColor = Color.DarkOrange
                    rtfNotes.BackColor = Color.DarkOrange
            End Select
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                ' The error dialog gets the connection string by casting the hosting form to
                ' frmMain, so the card is expected to sit on that form.
                .FileName = CType(Me.FindForm(), frmMain).Screenplay.Database.ConnectionString
                .ErrorMessage = "Error setting color in Note Card."
                .ex = ex
                .ShowDialog()
            End With
        End Try
    End Sub

    ''' <summary>
    ''' Left press on the thumbtack starts a move. It swaps in the raised "BlueThumbUp" image for
    ''' the card color, records the press point, sets _Moving and raises the card above its
    ''' siblings. Other buttons do nothing.
    ''' </summary>
    Private Sub picThumbTack_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picThumbTack.MouseDown
        Dim rm As ResourceManager
        Try
            If e.Button = Windows.Forms.MouseButtons.Left Then
                rm = New ResourceManager("SaveTheCat.Images", GetType(My.Resources.Images).Assembly)
                Dim oldImage As Image = Me.picThumbTack.Image
                Select Case _StickyNote.Color
                    Case CardColors.Khaki
                        Me.picThumbTack.Image = CType(rm.GetObject("BlueThumbUpKhaki"), Image)
                    Case CardColors.PaleGreen
                        Me.picThumbTack.Image = CType(rm.GetObject("BlueThumbUpPaleGreen"), Image)
                    Case CardColors.LightBlue
                        Me.picThumbTack.Image = CType(rm.GetObject("BlueThumbUpLightBlue"), Image)
                    Case CardColors.Pink
                        Me.picThumbTack.Image = CType(rm.GetObject("BlueThumbUpPink"), Image)
                    Case CardColors.Orange
                        Me.picThumbTack.Image = CType(rm.GetObject("BlueThumbUpOrange"), Image)
                    Case CardColors.BrightYellow
                        Me.picThumbTack.Image = CType(rm.GetObject("BlueThumbUpBrightYellow"), Image)
                    Case CardColors.BrightChartreuse
                        Me.picThumbTack.Image = CType(rm.GetObject("BlueThumbUpBrightChartreuse"), Image)
                    Case CardColors.BrightCyan
                        Me.picThumbTack.Image = CType(rm.GetObject("BlueThumbUpBrightCyan"), Image)
                    Case CardColors.BrightMagenta
                        Me.picThumbTack.Image = CType(rm.GetObject("BlueThumbUpBrightMagenta"), Image)
                    Case CardColors.BrightDarkOrange
                        Me.picThumbTack.Image = CType(rm.GetObject("BlueThumbUpBrightDarkOrange"), Image)
                End Select
                ' The replaced image is disposed to free its resources. The identity check keeps
                ' the image just assigned alive, including the case where no Case matched and the
                ' picture did not change.
                If oldImage IsNot Nothing AndAlso oldImage IsNot Me.picThumbTack.Image Then oldImage.Dispose()
                ' e is relative to the thumbtack. The move handler receives coordinates from the
                ' same control, so the two points can be compared directly.
                _MouseDownPoint = New Point(e.X, e.Y)
                _Moving = True
                Me.BringToFront()
            End If
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = CType(Me.FindForm(), frmMain).Screenplay.Database.ConnectionString
                .ErrorMessage = "Error clicking thumb tack in Note Card."
                .ex = ex
                .ShowDialog()
            End With
        End Try
    End Sub
    ''' <summary>
    ''' Moves the card by the cursor's offset from the press point. With Top 50, press Y 5 and
    ''' current Y 15, the offset is 5 - 15 = -10, so newTop = 50 + 10 = 60. Each axis is clamped to
    ''' the parent: a negative result becomes 0, and a card that would cross the far edge is pinned
    ''' against it.
    ''' </summary>
    Private Sub picThumbTack_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picThumbTack.MouseMove
        Dim newTop As Integer
        Dim newLeft As Integer
        Dim aControl As Control
        Try
            If e.Button = Windows.Forms.MouseButtons.Left AndAlso _Moving Then
                newTop = 0
                newLeft = 0
                If Me.Top - (_MouseDownPoint.Y - e.Y) < 0 Then
                    newTop = 0
                ElseIf (Me.Top + Me.Height - (_MouseDownPoint.Y - e.Y) > Me.Parent.Height - 1) Then
                    ' Pins the bottom edge one pixel inside the parent. With parent height 600 and
                    ' card height 150, newTop becomes 449.
                    newTop = Me.Parent.Height - Me.Height - 1
                Else
                    newTop = Me.Top - (_MouseDownPoint.Y - e.Y)
                End If
                If Me.Left - (_MouseDownPoint.X - e.X) < 0 Then
                    newLeft = 0
                ElseIf (Me.Left + Me.Width - (_MouseDownPoint.X - e.X) >= Me.Parent.Width - 1) Then
                    ' The right edge uses >= and a 3-pixel margin. With parent width 800, card
                    ' width 200, Left 590 and offset -15, 590 + 200 + 15 = 805 is at least 799, so
                    ' newLeft = 597.
                    newLeft = Me.Parent.Width - Me.Width - 3
                Else
                    newLeft = Me.Left - (_MouseDownPoint.X - e.X)
                End If
                ' Only the location changes; the width and height passed in are the current ones.
                Me.SetBounds(newLeft, newTop, Me.Width, Me.Height)
                ' Siblings that the card now overlaps are repainted, checked against the bounds
                ' after SetBounds.
                For Each aControl In Me.Parent.Controls
                    If aControl IsNot Me Then
                        If (Me.Bounds.IntersectsWith(aControl.Bounds)) Then aControl.Refresh()
                    End If
                Next
            End If
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = CType(Me.FindForm(), frmMain).Screenplay.Database.ConnectionString
                .ErrorMessage = "Error moving Note Card."
                .ex = ex
                .ShowDialog()
            End With
        End Try
    End Sub
    ''' <summary>
    ''' Any button release on the thumbtack restores the pressed-down image and saves the card's
    ''' position. It also clears _Moving, even when saving fails.
    ''' </summary>
    Private Sub picThumbTack_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picThumbTack.MouseUp
        Dim rm As ResourceManager
        Dim ErrMsg As String = String.Empty
        Try
            rm = New ResourceManager("SaveTheCat.Images", GetType(My.Resources.Images).Assembly)
            Dim oldImage As Image = Me.picThumbTack.Image

            Select Case _StickyNote.Color
                Case CardColors.Khaki
                    Me.picThumbTack.Image = CType(rm.GetObject("BlueThumbDownKhaki"), Image)
                Case CardColors.PaleGreen
                    Me.picThumbTack.Image = CType(rm.GetObject("BlueThumbDownPaleGreen"), Image)
                Case CardColors.LightBlue
                    Me.picThumbTack.Image = CType(rm.GetObject("BlueThumbDownLightBlue"), Image)
                Case CardColors.Pink
                    Me.picThumbTack.Image = CType(rm.GetObject("BlueThumbDownPink"), Image)
                Case CardColors.Orange
                    Me.picThumbTack.Image = CType(rm.GetObject("BlueThumbDownOrange"), Image)
                Case CardColors.BrightYellow
                    Me.picThumbTack.Image = CType(rm.GetObject("BlueThumbDownBrightYellow"), Image)
                Case CardColors.BrightChartreuse
                    Me.picThumbTack.Image = CType(rm.GetObject("BlueThumbDownBrightChartreuse"), Image)
                Case CardColors.BrightCyan
                    Me.picThumbTack.Image = CType(rm.GetObject("BlueThumbDownBrightCyan"), Image)
                Case CardColors.BrightMagenta
                    Me.picThumbTack.Image = CType(rm.GetObject("BlueThumbDownBrightMagenta"), Image)
                Case CardColors.BrightDarkOrange
                    Me.picThumbTack.Image = CType(rm.GetObject("BlueThumbDownBrightDarkOrange"), Image)
            End Select
            ' Same disposal rule as in MouseDown: the previous image is released unless it is
            ' still the one shown.
            If oldImage IsNot Nothing AndAlso oldImage IsNot Me.picThumbTack.Image Then oldImage.Dispose()
            If _StickyNote IsNot Nothing Then
                _StickyNote.PositionTop = Me.Top
                _StickyNote.PositionLeft = Me.Left
                ' The position is also stored as a fraction of the parent size. Left 200 in a
                ' parent 800 wide gives 0.25. VB's / yields a Double, so a zero-width parent gives
                ' infinity or NaN rather than an exception.
                _StickyNote.PercentageHorizontal = Me.Left / Me.Parent.Width
                _StickyNote.PercentageVertical = Me.Top / Me.Parent.Height
                Try
                    ' A save failure has its own handler, which reports the note ID with an empty
                    ' file name. _Moving is then still cleared on the next line.
                    If Not (CType(Me.FindForm(), frmMain).Screenplay.FileIsReadOnly) Then _StickyNote.Save(ErrMsg)
                Catch ex As Exception
                    With frmError
                        .SerialNumber = My.Settings.SerialNumber
                        .FileName = ""
                        .ErrorMessage = "Error saving note position " & _StickyNote.StickyNoteID & "."
                        .ex = ex
                        .ShowDialog()
                    End With
                End Try
            End If
            _Moving = False
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = CType(Me.FindForm(), frmMain).Screenplay.Database.ConnectionString
                .ErrorMessage = "Error after moving Note Card."
                .ex = ex
                .ShowDialog()
            End With
        End Try
        ' Cleared again after the outer Try, so a failure before the inner block still ends the
        ' drag.
        _Moving = False
    End Sub
    Private Sub StickyNote_Click(sender As Object, e As EventArgs) Handles Me.Click
        Me.BringToFront()
    End Sub

    Private Sub StickyNote_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        ' A resize starts only in the bottom-right 10-by-10 pixel zone. On a 200 by 150 card that
        ' means X of 190 or more and Y of 140 or more. The size and press point are captured for
        ' StickyNote_MouseMove.
        If e.Button = Windows.Forms.MouseButtons.Left And e.X >= Me.Width - 10 And e.Y >= Me.Height - 10 Then
            _MouseDownPoint = New Point(e.X, e.Y)
            _OriginalSize = Me.Size
            _Resizing = True
        End If
    End Sub

    ''' <summary>
    ''' The new size is the original size plus the drag offset. Each axis is applied only if it
    ''' stays at least 120 wide or 126 high. With original width 200, press X 195 and cursor X 100,
    ''' 200 - 95 = 105 is below 120, so the width keeps its last accepted value rather than snapping
    ''' to 120.
    ''' </summary>
    Private Sub StickyNote_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        If e.Button = Windows.Forms.MouseButtons.Left AndAlso _Resizing Then
            If _OriginalSize.Width - (_MouseDownPoint.X - e.X) >= 120 Then
                Me.Width = _OriginalSize.Width - (_MouseDownPoint.X - e.X)
            End If
            If _OriginalSize.Height - (_MouseDownPoint.Y - e.Y) >= 126 Then
                Me.Height = _OriginalSize.Height - (_MouseDownPoint.Y - e.Y)
            End If
            Me.Refresh()
            ' Pending window messages are processed while the drag continues.
            Application.DoEvents()
        End If
    End Sub

    ''' <summary>
    ''' Runs on any mouse-up over the card, not just after a resize, so every release saves the
    ''' current size when the file is writable.
    ''' </summary>
    Private Sub StickyNote_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        Dim ErrMsg As String = String.Empty
        _Resizing = False
        If _StickyNote IsNot Nothing Then
            _StickyNote.SizeWidth = Me.Width
            _StickyNote.SizeHeight = Me.Height
            Try
                If Not (CType(Me.FindForm(), frmMain).Screenplay.FileIsReadOnly) Then _StickyNote.Save(ErrMsg)
            Catch ex As Exception
                With frmError
                    .SerialNumber = My.Settings.SerialNumber
                    .FileName = ""
                    .ErrorMessage = "Error saving note position " & _StickyNote.StickyNoteID & "."
                    .ex = ex
                    .ShowDialog()
                End With
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Draws two short gray diagonals as a resize grip, using a Graphics created from the control
    ''' rather than the one in e. On a 200 by 150 card the first line runs from (192,149) to
    ''' (199,142).
    ''' </summary>
    Private Sub StickyNote_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' draws the "resize" lines in the lower right corner
        Try
            Dim gr As Graphics = Me.CreateGraphics()
            Dim grayPen As Pen = New Pen(Color.Gray)
            ' Set cap styles.
            grayPen.StartCap = Drawing2D.LineCap.Flat
            grayPen.EndCap = Drawing2D.LineCap.Flat
            grayPen.Width = 1

            gr.DrawLine(grayPen, Me.Width - 8, Me.Height - 1, Me.Width - 1, Me.Height - 8)
            gr.DrawLine(grayPen, Me.Width - 12, Me.Height - 1, Me.Width - 1, Me.Height - 12)

            ' The pen and the Graphics were created here, so they are released here.
            grayPen.Dispose()
            gr.Dispose()
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = CType(Me.FindForm(), frmMain).Screenplay.Database.ConnectionString
                .ErrorMessage = "Error drawing lines on Note Card."
                .ex = ex
                .ShowDialog()
            End With
        End Try
    End Sub

    ''' <summary>
    ''' Serves both the label and the context-menu item. Removing the card is left to
    ''' frmMain.DeleteStickyNote, which is passed this control.
    ''' </summary>
    Private Sub lblDeleteNote_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblDeleteNote.Click, mnuDeleteNote.Click
        Me.BringToFront()
        CType(Me.FindForm(), frmMain).DeleteStickyNote(Me)
    End Sub
    Private Sub lblDeleteNote_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblDeleteNote.MouseLeave
    End Sub
    ''' <summary>
    ''' Serves both the label and the menu item. It opens the color picker at the cursor with the
    ''' current color preselected. On OK it updates the model, repaints the card with SetCardColor
    ''' and saves when the file is writable. The dialog is disposed whatever the result.
    ''' </summary>
    Private Sub lblChangeColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblChangeColor.Click, mnuChangeNoteColor.Click
        Dim aForm As frmPickCardColor
        Dim ErrMsg As String = String.Empty
        Me.BringToFront()
        aForm = New frmPickCardColor
        aForm.SelectedColor = _StickyNote.Color
        aForm.Left = Cursor.Position.X
        aForm.Top = Cursor.Position.Y
        If aForm.ShowDialog = Windows.Forms.DialogResult.OK Then
            _StickyNote.Color = aForm.SelectedColor
            SetCardColor()
            Try
                If Not (CType(Me.FindForm(), frmMain).Screenplay.FileIsReadOnly) Then _StickyNote.Save(ErrMsg)
            Catch ex As Exception
                With frmError
                    .SerialNumber = My.Settings.SerialNumber
                    .FileName = ""
                    .ErrorMessage = "Error saving note position " & _StickyNote.StickyNoteID & "."
                    .ex = ex
                    .ShowDialog()
                End With
            End Try
        End If
        aForm.Dispose()
        aForm = Nothing
    End Sub
    Private Sub lblChangeColor_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblChangeColor.MouseLeave
    End Sub
    Private Sub txtTitle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTitle.Click
        Me.BringToFront()
    End Sub
    Private Sub rtfNotes_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rtfNotes.Click
        Me.BringToFront()
    End Sub
    ''' <summary>
    ''' Keyboard shortcuts for the body: Ctrl+F opens the font dialog and Ctrl+L opens the text
    ''' color dialog. The comparisons bind before And, so each test is Control And (KeyCode = key).
    ''' </summary>
    Private Sub rtfNotes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles rtfNotes.KeyDown
        If (e.Control And e.KeyCode = Keys.F) Then
            SetFont()
        ElseIf (e.Control And e.KeyCode = Keys.L) Then
            SetTextColor()
        End If
    End Sub
    ''' <summary>
    ''' Link text that is not an absolute URI is retried with an http scheme prefix. Only http,
    ''' https, ftp and mailto links are opened through the shell. Any other scheme, or text that
    ''' still does not parse, is ignored.
    ''' </summary>
    Private Sub rtfNotes_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkClickedEventArgs) Handles rtfNotes.LinkClicked
        Dim linkUri As Uri = Nothing
        If Not Uri.TryCreate(e.LinkText, UriKind.Absolute, linkUri) Then
            Uri.TryCreate(Uri.UriSchemeHttp & Uri.SchemeDelimiter & e.LinkText, UriKind.Absolute, linkUri)
        End If
        If linkUri IsNot Nothing AndAlso (linkUri.Scheme = Uri.UriSchemeHttp OrElse linkUri.Scheme = Uri.UriSchemeHttps OrElse linkUri.Scheme = Uri.UriSchemeFtp OrElse linkUri.Scheme = Uri.UriSchemeMailto) Then
            System.Diagnostics.Process.Start(linkUri.AbsoluteUri)
        End If
    End Sub
    ''' <summary>
    ''' Shared by the body and the title. Validated follows Validating, so the handlers below have
    ''' already copied the edited values into the model before it is saved.
    ''' </summary>
    Private Sub rtfNotes_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles rtfNotes.Validated, txtTitle.Validated
        Dim ErrMsg As String = String.Empty
        Try
            If Not (CType(Me.FindForm(), frmMain).Screenplay.FileIsReadOnly) Then _StickyNote.Save(ErrMsg)
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = ""
                .ErrorMessage = "Error saving note position " & _StickyNote.StickyNoteID & "."
                .ex = ex
                .ShowDialog()
            End With
        End Try
    End Sub
    ''' <summary>
    ''' Keeps both forms of the body in step: RTF for display, and plain text in TextNote.
    ''' </summary>
    Private Sub rtfNotes_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles rtfNotes.Validating
        _StickyNote.Note = rtfNotes.Rtf
        _StickyNote.TextNote = rtfNotes.Text
    End Sub
    ''' <summary>
    ''' Copies the edited title into the model, ready for the save in rtfNotes_Validated.
    ''' </summary>
    Private Sub txtTitle_Validating(ByVal sender As Object, ByVal e As CancelEventArgs) Handles txtTitle.Validating
        _StickyNote.Title = txtTitle.Text
    End Sub
    Private Sub mnuFont_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFont.Click
        SetFont()
    End Sub

    Private Sub mnuTextColor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTextColor.Click
        SetTextColor()
    End Sub
    ''' <summary>
    ''' Applies the chosen font to the current selection only, with the dialog starting from the
    ''' selection's font. Any result other than Cancel applies the font.
    ''' </summary>
    Private Sub SetFont()
        Dim fd As FontDialog
        fd = New FontDialog
        fd.Font = rtfNotes.SelectionFont
        If fd.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            rtfNotes.SelectionFont = fd.Font
            fd = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as SetFont, but for the selection's text color: the dialog starts from the
    ''' selection's color and any result other than Cancel applies the choice.
    ''' </summary>
    Private Sub SetTextColor()
        Dim cd As ColorDialog
        cd = New ColorDialog
        cd.Color = rtfNotes.SelectionColor
        If cd.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            rtfNotes.SelectionColor = cd.Color
            cd = Nothing
        End If
    End Sub

End Class
