' Fills a subreport with one row per attachment of a character, location or scene card. Rows come
' from the report's unbound FetchData event, and each row's picture is drawn in the detail Format
' event. The caller sets Screenplay, AttachmentType and the matching list before the report runs.
' FetchData picks the current attachment, fills the title and description text boxes and advances
' _RowCounter. Detail1_Format then reads the same _CurrentAttachment to load a thumbnail or a
' file-type icon and size it. The attachment flagged primary is placed first, then the non-primary
' ones in list order.
Imports System.ComponentModel
Imports System.Data.SqlTypes
Imports System.Drawing.Printing
Imports DataDynamics.ActiveReports
Imports DataDynamics.ActiveReports.Document
Imports DataDynamics.ActiveReports.Toc
Imports RensaVan.ScreenplayClasses

Public Class srptAttachments

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Set by the caller before rendering. It resolves each attachment's AttachedObjectID to its
    ''' stored object, which supplies both the title and the image.
    ''' </summary>
    Public Screenplay As Screenplay
    Public CharacterAttachments As New List(Of CharacterObject)
    Public LocationAttachments As New List(Of SceneLocationObject)
    Public SceneCardAttachments As New List(Of SceneCardObject)
    ''' <summary>
    ''' Selects which list feeds the rows: 1 reads CharacterAttachments, 2 reads
    ''' LocationAttachments, 3 reads SceneCardAttachments.
    ''' </summary>
    Public AttachmentType As Short

    ''' <summary>
    ''' Counts the rows emitted so far. Row 0 is the primary attachment, and row n (n of 1 or more)
    ''' is the nth non-primary one. It is incremented at the end of FetchData, so Format sees a
    ''' value one higher than the row being drawn.
    ''' </summary>
    Dim _RowCounter As Int16 = 0
    ''' <summary>
    ''' Typed Object because it can hold any of the three attachment kinds, so AttachedObjectID and
    ''' Description are read late-bound. FetchData sets it and Detail1_Format reads it.
    ''' </summary>
    Private _CurrentAttachment As Object

    ''' <summary>
    ''' The report engine calls this for each row until EOF is set true. Each call selects one
    ''' attachment and fills the text boxes.
    ''' </summary>
    Private Sub srptAttachments_FetchData(sender As Object, eArgs As FetchEventArgs) Handles Me.FetchData


        ' Signals end of data once every item in the selected list has been emitted. For example,
        ' with 3 items, calls with _RowCounter 0, 1 and 2 produce rows, and the fourth call ends
        ' the data.
        Select Case AttachmentType
            Case 1
                If (CharacterAttachments.Count = 0) Or (_RowCounter >= CharacterAttachments.Count) Then
                    eArgs.EOF = True
                    Exit Sub
                End If
            Case 2
                If (LocationAttachments.Count = 0) Or (_RowCounter >= LocationAttachments.Count) Then
                    eArgs.EOF = True
                    Exit Sub
                End If
            Case 3
                If (SceneCardAttachments.Count = 0) Or (_RowCounter >= SceneCardAttachments.Count) Then
                    eArgs.EOF = True
                    Exit Sub
                End If
        End Select

        ' The first row takes the first item with PrimaryDisplayFlag = 1, so the primary
        ' attachment heads the list.
        If _RowCounter = 0 Then
            Select Case AttachmentType
                Case 1
                    For Each CharAttachment In CharacterAttachments
                        If CharAttachment.PrimaryDisplayFlag = 1 Then
                            _CurrentAttachment = CharAttachment
                            Exit For
                        End If
                    Next
                Case 2
                    For Each LocationAttachment In LocationAttachments
                        If LocationAttachment.PrimaryDisplayFlag = 1 Then
                            _CurrentAttachment = LocationAttachment
                            Exit For
                        End If
                    Next
                Case 3
                    For Each SceneAttachment In SceneCardAttachments
                        If SceneAttachment.PrimaryDisplayFlag = 1 Then
                            _CurrentAttachment = SceneAttachment
                            Exit For
                        End If
                    Next
            End Select
        Else

            ' Counts non-primary items from 1, so _RowCounter 1 picks the first item with
            ' PrimaryDisplayFlag = 0, 2 picks the second, and so on. Primary items are skipped
            ' here because row 0 already showed one.
            Dim CurrentRowIndex As Short = 1

            Select Case AttachmentType
                Case 1
                    For Each CharAttachment In CharacterAttachments
                        If CharAttachment.PrimaryDisplayFlag = 0 Then

                            If CurrentRowIndex = _RowCounter Then
                                _CurrentAttachment = CharAttachment
                                Exit For
                            Else
                                CurrentRowIndex += 1
                            End If
                        End If
                    Next
                Case 2
                    For Each LocationAttachment In LocationAttachments
                        If LocationAttachment.PrimaryDisplayFlag = 0 Then

                            If CurrentRowIndex = _RowCounter Then
                                _CurrentAttachment = LocationAttachment
                                Exit For
                            Else
                                CurrentRowIndex += 1
                            End If
                        End If
                    Next
                Case 3
                    For Each SceneAttachment In SceneCardAttachments
                        If SceneAttachment.PrimaryDisplayFlag = 0 Then

                            If CurrentRowIndex = _RowCounter Then
                                _CurrentAttachment = SceneAttachment
                                Exit For
                            Else
                                CurrentRowIndex += 1
                            End If
                        End If
                    Next
            End Select
        End If

        ' The title comes from the stored object the attachment points to; the description comes
        ' from the attachment itself.
        txtTitle.Text = Screenplay.GetAttachedObjectForAttachedObjectID(CInt(_CurrentAttachment.AttachedObjectID)).Title
        txtDescription.Text = CStr(_CurrentAttachment.Description)

        ' Advanced only after the row is filled, so the next call moves on to the next item.
        _RowCounter += 1

        eArgs.EOF = False

    End Sub

    ''' <summary>
    ''' Runs for each detail row after FetchData has set _CurrentAttachment, and puts that
    ''' attachment's image or file icon into picPhoto.
    ''' </summary>
    Private Sub Detail1_Format(sender As Object, e As EventArgs) Handles Detail1.Format

        ' Uses > rather than >= because _RowCounter was already advanced for the row being
        ' formatted. For example, the last of 3 items is formatted with _RowCounter = 3.
        Select Case AttachmentType
            Case 1
                If (CharacterAttachments.Count = 0) Or (_RowCounter > CharacterAttachments.Count) Then
                    Exit Sub
                End If
            Case 2
                If (LocationAttachments.Count = 0) Or (_RowCounter > LocationAttachments.Count) Then
                    Exit Sub
                End If
            Case 3
                If (SceneCardAttachments.Count = 0) Or (_RowCounter > SceneCardAttachments.Count) Then
                    Exit Sub
                End If
        End Select

        Dim errMessage As String = String.Empty
        Dim ExtractedImage As System.Drawing.Image
        Dim attachedObject As ScreenplayClasses.AttachedObject

        attachedObject = Screenplay.GetAttachedObjectForAttachedObjectID(CInt(_CurrentAttachment.AttachedObjectID))

        ' Photos show their stored thumbnail stretched to the box. Files show the icon Windows
        ' associates with their extension, clipped rather than scaled.
        Select Case attachedObject.ObjectType
            Case AttachmentTypes.PHOTO
                ExtractedImage = System.Drawing.Image.FromStream(attachedObject.GetThumbnail(errMessage))
                picPhoto.Image = ExtractedImage
                picPhoto.SizeMode = DataDynamics.ActiveReports.SizeModes.Stretch
            Case AttachmentTypes.FILE
                ' A throwaway file with the attachment's extension lets ExtractAssociatedIcon look
                ' up the icon for that file type without the attachment's own content being on
                ' disk. The file is deleted once the icon is read.
                Dim TempPath As String = My.Computer.FileSystem.SpecialDirectories.Temp & "\Test" & IO.Path.GetExtension(attachedObject.FileName)
                IO.File.WriteAllText(TempPath, "Something")

                Dim ExtractedIcon As System.Drawing.Icon = System.Drawing.Icon.ExtractAssociatedIcon(TempPath)
                Dim ExtractedBitmap As System.Drawing.Bitmap = ExtractedIcon.ToBitmap
                ' The bitmap copy is what gets shown, so the icon can be disposed here.
                ExtractedIcon.Dispose()

                IO.File.Delete(TempPath)

                picPhoto.Image = ExtractedBitmap

                picPhoto.SizeMode = DataDynamics.ActiveReports.SizeModes.Clip
        End Select

        picPhoto.Visible = True

        ' Keeps the image's aspect ratio at the box's current height: width = height × imageWidth
        ' / imageHeight. For example, height 0.5 with an image 200 high and 100 wide gives width
        ' 0.25.
        picPhoto.Width = picPhoto.Height / (picPhoto.Image.PhysicalDimension.Height / picPhoto.Image.PhysicalDimension.Width)
        ' Centres the picture in a 0.672-wide band that starts at 0.03. With width 0.25, the left
        ' edge is 0.03 + 0.211 = 0.241.
        picPhoto.Left = 0.03 + (0.672 - picPhoto.Width) / 2

    End Sub

End Class
