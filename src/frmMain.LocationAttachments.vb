Partial Public Class frmMain

  ''' <summary>
  ''' Virtual-mode grid with two rows per attachment. The even row holds the thumbnail and title,
  ''' the odd row the primary marker and description. Row \ 2 gives the attachment index, so row 5
  ''' is the description row of attachment 2.
  ''' </summary>
  Private Sub grdLocationAttachments_CellValueNeeded(sender As Object, e As DataGridViewCellValueEventArgs) Handles grdLocationAttachments.CellValueNeeded

    Try
      If _isClosing Then Exit Sub
      If _LocationInEdit Is Nothing Then Exit Sub
      ' Rows past the last attachment pair, such as the new-row line, have no object behind them.
      If e.RowIndex >= _LocationInEdit.LocationObjects.Count * 2 Then Exit Sub
      Dim msg As String = String.Empty
      Dim LocationObject As ScreenplayClasses.SceneLocationObject
      ' The row being edited reads from the scratch copy, so uncommitted text is shown instead of
      ' the stored description.
      If e.RowIndex = _LocationObjectRowInEdit Then
        LocationObject = _LocationObjectInEdit
      Else
        LocationObject = _LocationInEdit.LocationObjects.Item(e.RowIndex \ 2)
      End If
      Select Case e.ColumnIndex
        Case 0
          If e.RowIndex Mod 2 = 0 Then
            For Each OneObject As ScreenplayClasses.AttachedObject In _Screenplay.AttachedObjects
              If OneObject.AttachedObjectID = LocationObject.AttachedObjectID Then
                Select Case OneObject.ObjectType
                  Case 1
                    e.Value = Image.FromStream(OneObject.GetThumbnail(msg))
                  Case 2
                    'Use an icon for the file type
                    'https://stackoverflow.com/questions/2163436/how-to-get-the-icon-associated-with-a-given-file-in-c
                    Try
                      ' A throwaway temp file with the attachment's extension lets the shell
                      ' report the icon registered for that file type.
                      Dim TestFileName As String = My.Computer.FileSystem.SpecialDirectories.Temp & IO.Path.DirectorySeparatorChar & "Test" & IO.Path.GetExtension(OneObject.FileName)
                      'See if there is a file for this extension
                      System.IO.File.WriteAllText(TestFileName, "Something")
                      Dim ic As Icon = Icon.ExtractAssociatedIcon(TestFileName)
                      e.Value = ic.ToBitmap
                      ic.Dispose()
                      System.IO.File.Delete(TestFileName)
                    Catch ex As Exception
                      With frmError
                        .SerialNumber = My.Settings.SerialNumber
                        .FileName = _Screenplay.Database.ConnectionString
                        .ErrorMessage = "Error loading image for location attachment " & LocationObject.SceneLocationObjectID & "."
                        .ex = ex
                        .ShowDialog()
                      End With
                    End Try
                End Select
              End If
            Next
          End If
          If e.RowIndex Mod 2 = 1 Then
            'Primary display indicator
            Dim ImageManager As Resources.ResourceManager = New Resources.ResourceManager("SaveTheCat.Images", GetType(My.Resources.Images).Assembly)
            ' A flag of 1 marks the primary image. Every other value shows the MakePrimary
            ' picture.
            If LocationObject.PrimaryDisplayFlag = 1 Then
              e.Value = ImageManager.GetObject("PrimaryImage")
            Else
              e.Value = ImageManager.GetObject("MakePrimary")
            End If
          End If
      Case 1
        If e.RowIndex Mod 2 = 0 Then
          For Each OneObject As ScreenplayClasses.AttachedObject In _Screenplay.AttachedObjects
            If OneObject.AttachedObjectID = LocationObject.AttachedObjectID Then
              e.Value = OneObject.Title
              Exit For
            End If
          Next
        End If
        If e.RowIndex Mod 2 = 1 Then
          e.Value = LocationObject.Description
        End If
      End Select
    Catch ex As Exception
      With frmError
        .SerialNumber = My.Settings.SerialNumber
        .FileName = _FileName
        .ErrorMessage = "Error getting value for cell in location attachments."
        .ex = ex
        .ShowDialog()
      End With
    End Try

  End Sub

  Private Sub grdLocationAttachments_CellValuePushed(sender As Object, e As DataGridViewCellValueEventArgs) Handles grdLocationAttachments.CellValuePushed

    Try
      Dim LocationObject As ScreenplayClasses.SceneLocationObject = Nothing
      ' Edits on existing rows go to the scratch copy, which is built from the list item on the
      ' first push for that row.
      If e.RowIndex < _LocationInEdit.LocationObjects.Count * 2 Then
        'Editing an existing link
        If _LocationObjectInEdit Is Nothing Then
          _LocationObjectInEdit = New ScreenplayClasses.SceneLocationObject
          With _LocationInEdit.LocationObjects.Item(e.RowIndex \ 2)
            _LocationObjectInEdit.Database = .Database
            _LocationObjectInEdit.PrimaryDisplayFlag = .PrimaryDisplayFlag
            _LocationObjectInEdit.AttachedObjectID = .AttachedObjectID
            _LocationObjectInEdit.SceneLocationID = .SceneLocationID
            _LocationObjectInEdit.Description = .Description
          End With
        End If
        LocationObject = _LocationObjectInEdit
        ' Recorded so CellValueNeeded shows this row from the scratch copy.
        _LocationObjectRowInEdit = e.RowIndex
      Else
        'Editing a brand new link
        LocationObject = _LocationObjectInEdit
      End If
      'Type text?
      If Not TypeOf e.Value Is String Then
        LocationObject.Description = String.Empty
      Else
        LocationObject.Description = TryCast(e.Value, String)
      End If
    Catch ex As Exception
      With frmError
        .SerialNumber = My.Settings.SerialNumber
        .FileName = _FileName
        .ErrorMessage = "Error updating value for cell in location attachments."
        .ex = ex
        .ShowDialog()
      End With
    End Try


  End Sub
  Private Sub grdLocationAttachments_DragDrop(sender As Object, e As DragEventArgs) Handles grdLocationAttachments.DragDrop

    Try
      'Are we dragging an attachment object?
      Dim AttachedObject As ScreenplayClasses.AttachedObject = CType(e.Data.GetData("RensaVan.ScreenplayClasses.AttachedObject"), ScreenplayClasses.AttachedObject)
      Dim Errmsg As String = String.Empty

      'Get the link in the current location object?
      Dim LocationObject As New ScreenplayClasses.SceneLocationObject
      LocationObject.AttachedObjectID = AttachedObject.AttachedObjectID
      LocationObject.SceneLocationID = _LocationInEdit.SceneLocationID

      'Update the background image
      picLocation.Image = GetThumbnailForAttachedObject(AttachedObject.AttachedObjectID)

      'Is this the first?
      If _LocationInEdit.LocationObjects.Count = 0 Then LocationObject.PrimaryDisplayFlag = 1

      'Save it as a new record
      Try
        ' A read-only file still gets the attachment in memory, but nothing is written to the
        ' database.
        If Not _Screenplay.FileIsReadOnly Then
          If Not LocationObject.InsertNewRecord(_Screenplay.Database, Errmsg) Then
            ShowMessage("Unable to add the attachment due to: " & Errmsg, 1)
            Exit Sub
          End If
        End If
        'Now add it and refresh
        _Screenplay.SceneLocationObjects.Add(LocationObject)
        _LocationInEdit.LocationObjects.Add(LocationObject)
      Catch ex As Exception
        With frmError
          .SerialNumber = My.Settings.SerialNumber
          .FileName = _Screenplay.Database.ConnectionString
          .ErrorMessage = "Error attaching object to location " & _LocationInEdit.SceneLocationID & "."
          .ex = ex
          .ShowDialog()
        End With
      End Try
      ' Resetting RowCount drops the selection, so it is captured here and restored afterwards.
      Dim SelectedRow As Integer = grdLocations.SelectedCells(0).RowIndex
      Dim SelectedColumn As Integer = grdLocations.SelectedCells(0).ColumnIndex
      'Refresh the lower grid on the left
      grdLocations.RowCount = 0
      grdLocations.RowCount = _Screenplay.SceneLocations.Count * 3
      grdLocationAttachments.RowCount = _LocationInEdit.LocationObjects.Count * 2
      grdLocations.CurrentCell = grdLocations.Rows(SelectedRow).Cells(SelectedColumn)
      LocationObject = Nothing
    Catch ex As Exception
      With frmError
        .SerialNumber = My.Settings.SerialNumber
        .FileName = _FileName
        .ErrorMessage = "Error dropping in location attachments."
        .ex = ex
        .ShowDialog()
      End With
    End Try

  End Sub
  Private Sub grdLocationAttachments_DragOver(sender As Object, e As DragEventArgs) Handles grdLocationAttachments.DragOver
    'This is called repeatedly as we drag over the grid

    'Is this possibly an attached object?
    If e.Data.GetDataPresent("RensaVan.ScreenplayClasses.AttachedObject") Then
      ' Without the Link effect the drop is refused and DragDrop is never raised.
      e.Effect = DragDropEffects.Link
      Cursor.Current = AttachedObjectCursor
    End If

  End Sub
  Private Sub grdLocationAttachments_KeyDown(sender As Object, e As KeyEventArgs) Handles grdLocationAttachments.KeyDown
    Dim Errmsg As String = String.Empty

    '############## DELETE ATTACHMENT ##############

    If e.KeyCode = Keys.Delete Then
      If grdLocationAttachments.SelectedCells.Count > 0 Then
        Dim LocationObject As ScreenplayClasses.SceneLocationObject = _LocationInEdit.LocationObjects.Item(grdLocationAttachments.SelectedCells(0).RowIndex \ 2)
        'Delete the record in the SLOL file
        If _Screenplay.FileIsReadOnly OrElse LocationObject.Delete(Errmsg) Then
          'Now remove it from the lists in the screenplay
          _LocationInEdit.LocationObjects.Remove(LocationObject)
          _Screenplay.SceneLocationObjects.Remove(LocationObject)
          'Now refresh the attachments grid
          grdLocationAttachments.RowCount = _LocationInEdit.LocationObjects.Count * 2
          'Refresh the background image
          If LocationObject.PrimaryDisplayFlag = 1 Then
            Dim ImageManager As Resources.ResourceManager = New Resources.ResourceManager("SaveTheCat.Images", GetType(My.Resources.Images).Assembly)
            picLocation.Image = CType(ImageManager.GetObject("GenericLocation"), Image)
            'Added v2.2.2
            grdLocations.RowCount = 0
            grdLocations.RowCount = _Screenplay.SceneLocations.Count * 3
          End If
          LocationObject = Nothing
          grdLocationAttachments.Refresh()
        Else
          ShowMessage("Unable to delete the attachment due to: " & Errmsg, 1)
        End If
        ShowExplosionAt(Cursor.Position)
      End If
    End If

  End Sub
  Private Sub grdLocationAttachments_MouseMove(sender As Object, e As MouseEventArgs) Handles grdLocationAttachments.MouseMove

    'Are we dragging a row?  Start the drag/drop process for that piece of sample text
    If e.Button = MouseButtons.Left Then
      If Me.grdLocationAttachments.SelectedCells.Count > 0 Then
        'This will act like a beam me up when it 
        'detects it is over the embedded image area
        grdLocationAttachments.DoDragDrop(_LocationInEdit.LocationObjects.Item(grdLocationAttachments.SelectedCells(0).RowIndex \ 2), DragDropEffects.Move)
      End If
    End If

  End Sub
  Private Sub grdLocationAttachments_RowDirtyStateNeeded(sender As Object, e As QuestionEventArgs) Handles grdLocationAttachments.RowDirtyStateNeeded

    If _RowScopeCommit Then Exit Sub
    ' Reports whether the current cell holds an uncommitted edit; IsCurrentRowDirty would raise
    ' this event again in virtual mode. When _RowScopeCommit is True, e.Response is left untouched.
    e.Response = grdLocationAttachments.IsCurrentCellDirty

  End Sub
  Private Sub grdLocationAttachments_RowValidated(sender As Object, e As DataGridViewCellEventArgs) Handles grdLocationAttachments.RowValidated, grdLocationAttachments.CellEndEdit
    'Save the record in the SLOL file
    Dim Errmsg As String = String.Empty

    Try
      'Don't do anything if this is the initial load of the attachments
      If e.RowIndex Mod 2 = 0 Or e.ColumnIndex = 0 Then Exit Sub
      If _LocationInEdit Is Nothing Then Exit Sub
      If _LocationInEdit.LocationObjects.Count = 0 Then Exit Sub


      '########### DESCRIPTION ##########
      'Update the caption line
      If _LocationObjectInEdit IsNot Nothing AndAlso e.RowIndex < _LocationInEdit.LocationObjects.Count * 2 Then
        ' Commit the scratch description, then clear the scratch copy and row so CellValueNeeded
        ' reads from the list again.
        _LocationInEdit.LocationObjects.Item(e.RowIndex \ 2).Description = _LocationObjectInEdit.Description
        _LocationObjectInEdit = Nothing
        _LocationObjectRowInEdit = -1
        Try
          ' The whole screenplay is saved, not just this attachment.
          If Not _Screenplay.FileIsReadOnly Then
            If Not _Screenplay.Save(Errmsg) Then
              ShowMessage("Unable to save screenplay due to: " & Errmsg, 1)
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
      ElseIf grdLocationAttachments.ContainsFocus Then
        _LocationObjectInEdit = Nothing
        _LocationObjectRowInEdit = -1
      End If

    Catch ex As Exception
      With frmError
        .SerialNumber = My.Settings.SerialNumber
        .FileName = _FileName
        .ErrorMessage = "Error after row validated in location attachments."
        .ex = ex
        .ShowDialog()
      End With
    End Try

  End Sub
  ''' <summary>
  ''' Grows the delete image from 0 to 40 by 40 pixels in eight 5-pixel steps, keeping it centred on
  ''' the given screen point.
  ''' </summary>
  Private Sub ShowExplosionAt(AtLocation As Point)

    'There has to be a more MS Word way to do this?

    'Create a picture out of the delete image from the resource manager
    Dim Explosion As New PictureBox With {.SizeMode = PictureBoxSizeMode.StretchImage, .BackColor = Color.Transparent, .Visible = True}
    Dim ImageManager As Resources.ResourceManager = New Resources.ResourceManager("SaveTheCat.Images", GetType(My.Resources.Images).Assembly)
    With Explosion
      .Image = CType(ImageManager.GetObject("DeleteAttachment"), Image)
      .Width = 0
      .Height = 0
    End With
    ' Cursor.Position is in screen coordinates, while the picture box is placed in the window's
    ' coordinates, above every other control, so it shows wherever the delete happened.
    Dim BeamLocation As Point = Me.PointToClient(AtLocation)

    Dim SizeFactor As Int16 = 40
    Dim VerticalFactor As Int16 = 40
    Me.Controls.Add(Explosion)
    Explosion.BringToFront()
    For Sequence As Int16 = 1 To 8
      Explosion.Width += SizeFactor / 8
      Explosion.Height += VerticalFactor / 8
      ' Width / 2 is a Double, and assigning it to Left rounds to even. For example, 100 - 2.5 =
      ' 97.5 becomes 98.
      Explosion.Left = BeamLocation.X - Explosion.Width / 2
      Explosion.Top = BeamLocation.Y - Explosion.Height / 2
      Explosion.Refresh()
      ' The loop runs on the UI thread, so DoEvents lets each frame paint. It also lets other
      ' queued input run mid-animation.
      Application.DoEvents()
    Next

    Me.Controls.Remove(Explosion)
    Explosion = Nothing

  End Sub

End Class
