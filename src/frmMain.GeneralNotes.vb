Partial Public Class frmMain

    Private Sub pnlGeneralNotes_Click(sender As Object, e As EventArgs) Handles pnlGeneralNotes.Click
        ' Focus leaves a note being edited, which saves it.
        _MouseOverControl = pnlGeneralNotes
        lblTitle.Focus()
    End Sub

    ''' <summary>
    ''' A double-click makes a new note where the button comes up, since MouseUp tells the place.
    ''' </summary>
    Private Sub pnlGeneralNotes_DoubleClick(sender As Object, e As EventArgs) Handles pnlGeneralNotes.DoubleClick
        GeneralNotesDoubleClicked = True
    End Sub

    Private Sub pnlGeneralNotes_MouseUp(sender As Object, e As MouseEventArgs) Handles pnlGeneralNotes.MouseUp
        Dim ErrMessage As String = String.Empty
        If Not GeneralNotesDoubleClicked Then Exit Sub
        GeneralNotesDoubleClicked = False
        Try
            Dim Note As New ScreenplayClasses.StickyNote With {.ScreenplayID = _Screenplay.ScreenplayID, .PositionLeft = e.X, .PositionTop = e.Y,
                .PercentageHorizontal = e.X / pnlGeneralNotes.Width, .PercentageVertical = e.Y / pnlGeneralNotes.Height}
            If Not _Screenplay.FileIsReadOnly AndAlso Not Note.InsertNewRecord(_Screenplay.Database, ErrMessage) Then
                ShowMessage("Unable to add the note due to: " & ErrMessage, 1)
                Exit Sub
            End If
            _Screenplay.StickyNotes.Add(Note)
            Dim NoteControl As StickyNote = AddStickyNoteControl(Note)
            NoteControl.BringToFront()
            NoteControl.txtTitle.Focus()
        Catch ex As Exception
            ShowErrorMessage(_Screenplay.Database.ConnectionString, "Error adding a note.", ex)
        End Try
    End Sub

    Private Sub pnlGeneralNotes_DragOver(sender As Object, e As DragEventArgs) Handles pnlGeneralNotes.DragOver
        ' Files from outside the program are taken as attachments.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then e.Effect = DragDropEffects.Copy
    End Sub

    ''' <summary>
    ''' Each dropped file becomes an attachment: the first at the drop point, each next one 20 pixels
    ''' lower and further right. A file that reads as a picture is an image, shown by a copy at most
    ''' 160 pixels on its longer side; any other file is shown by the icon of its type.
    ''' </summary>
    Private Sub pnlGeneralNotes_DragDrop(sender As Object, e As DragEventArgs) Handles pnlGeneralNotes.DragDrop
        Dim ErrMessage As String = String.Empty
        Try
            Dim Where As Point = pnlGeneralNotes.PointToClient(New Point(e.X, e.Y))
            For Each DroppedFile As String In CType(e.Data.GetData(DataFormats.FileDrop), String())
                Dim Data As Byte() = IO.File.ReadAllBytes(DroppedFile)
                Dim Thumbnail As Image
                Dim NewObject As New ScreenplayClasses.AttachedObject With {.ScreenplayID = _Screenplay.ScreenplayID, .Title = IO.Path.GetFileName(DroppedFile),
                    .FileName = DroppedFile, .PositionLeft = Where.X, .PositionTop = Where.Y,
                    .PercentageHorizontal = Where.X / pnlGeneralNotes.Width, .PercentageVertical = Where.Y / pnlGeneralNotes.Height}
                Try
                    Using Picture As Image = Image.FromStream(New IO.MemoryStream(Data))
                        Dim Scale As Double = Math.Min(1, 160 / Math.Max(Picture.Width, Picture.Height))
                        Thumbnail = New Bitmap(Picture, Math.Max(1, CInt(Picture.Width * Scale)), Math.Max(1, CInt(Picture.Height * Scale)))
                    End Using
                    NewObject.ObjectType = AttachedObjectTypes.Image
                Catch ex As ArgumentException
                    Thumbnail = Icon.ExtractAssociatedIcon(DroppedFile).ToBitmap
                    NewObject.ObjectType = AttachedObjectTypes.File
                End Try
                Dim ThumbnailData As New IO.MemoryStream
                Thumbnail.Save(ThumbnailData, Imaging.ImageFormat.Png)
                If Not _Screenplay.FileIsReadOnly Then
                    If Not (NewObject.InsertNewRecord(_Screenplay.Database, ErrMessage) AndAlso NewObject.SaveObject(New IO.MemoryStream(Data), ErrMessage) _
                            AndAlso NewObject.SaveThumbnail(ThumbnailData, ErrMessage)) Then
                        ShowMessage("Unable to add the attachment due to: " & ErrMessage, 1)
                        Exit Sub
                    End If
                End If
                _Screenplay.AttachedObjects.Add(NewObject)
                AddAttachedObjectControl(NewObject, Thumbnail).BringToFront()
                Where.Offset(20, 20)
            Next
        Catch ex As Exception
            ShowErrorMessage(_Screenplay.Database.ConnectionString, "Error attaching a dropped file.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Puts a note's control on the notes panel at its stored place and size.
    ''' </summary>
    Private Function AddStickyNoteControl(ByVal Note As ScreenplayClasses.StickyNote) As StickyNote
        Dim NoteControl As New StickyNote With {.Location = New Point(Note.PositionLeft, Note.PositionTop), .Size = New Size(Note.SizeWidth, Note.SizeHeight)}
        pnlGeneralNotes.Controls.Add(NoteControl)
        NoteControl.Note = Note
        Return NoteControl
    End Function

    ''' <summary>
    ''' Puts an attachment's control on the notes panel at its stored place, at the size of the view
    ''' it is in. A thumbnail already at hand is given to it so it is not read back from the file.
    ''' </summary>
    Private Function AddAttachedObjectControl(ByVal Attachment As ScreenplayClasses.AttachedObject, Optional ByVal Thumbnail As Image = Nothing) As AttachedObject
        Dim ObjectControl As New AttachedObject With {.Location = New Point(Attachment.PositionLeft, Attachment.PositionTop), .Thumbnail = Thumbnail,
            .Size = If(Attachment.CurrentView = ScreenplayClasses.AttachedObject.Views.FullImage AndAlso Attachment.LastFullImageWidth <> 0,
                       New Size(Attachment.LastFullImageWidth, Attachment.LastFullImageHeight), New Size(Attachment.SizeWidth, Attachment.SizeHeight))}
        pnlGeneralNotes.Controls.Add(ObjectControl)
        ObjectControl.Attachment = Attachment
        Return ObjectControl
    End Function
End Class
