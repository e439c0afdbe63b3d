' Fills a subreport with one row per character in a scene card, using the unbound FetchData event
' for rows and the detail Format event for pictures. The caller sets Screenplay and SceneCard
' before the report runs. FetchData takes characters in list order, shows the character's name
' from the screenplay and the scene-specific description, and leaves the row's character in
' _CurrentCharacter for Detail1_Format. Format shows the character's primary attached photo
' thumbnail or file-type icon, or a generic image when none matches, at a fixed height.
Imports System.ComponentModel
Imports System.Data.SqlTypes
Imports System.Drawing.Printing
Imports DataDynamics.ActiveReports
Imports DataDynamics.ActiveReports.Document
Imports DataDynamics.ActiveReports.Toc
Imports RensaVan.ScreenplayClasses

Public Class srptSceneCharacters

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public Screenplay As Screenplay
    Public SceneCard As ScreenplayClasses.SceneCard

    ''' <summary>
    ''' Index of the next character to emit. It is incremented after each row, so Format sees one
    ''' more than the index of the row being drawn.
    ''' </summary>
    Dim _RowCounter As Int16 = 0

    Private _CurrentCharacter As SceneCardCharacter


    Private Sub srptSceneCharacters_FetchData(sender As Object, eArgs As FetchEventArgs) Handles Me.FetchData


        ' Ends the data once every scene card character has been emitted. For example, 2
        ' characters give rows for indexes 0 and 1.
        If (SceneCard.SceneCardCharacters.Count = 0) Or (_RowCounter >= SceneCard.SceneCardCharacters.Count) Then
            eArgs.EOF = True
            Exit Sub
        End If

        _CurrentCharacter = SceneCard.SceneCardCharacters(_RowCounter)

        txtName.Text = Screenplay.GetCharacterForCharacterID(_CurrentCharacter.CharacterID).CharacterName
        txtDescription.Text = _CurrentCharacter.Description
        _RowCounter += 1

        eArgs.EOF = False

    End Sub

    Private Sub Detail1_Format(sender As Object, e As EventArgs) Handles Detail1.Format

        ' Uses > because _RowCounter has already moved past the current row. For example, the last
        ' of 2 characters is formatted with _RowCounter = 2.
        If (SceneCard.SceneCardCharacters.Count = 0) Or (_RowCounter > SceneCard.SceneCardCharacters.Count) Then
            Exit Sub
        End If

        Dim FoundPrimary As Boolean = False
        Dim errMessage As String = String.Empty
        Dim ExtractedImage As System.Drawing.Image

        ' Finds the character's objects flagged primary and matches each to the screenplay's
        ' attached objects by ID. The inner Exit For stops only the ID search, so if several
        ' primary objects match, the last one decides the picture.
        For Each CharObject In Screenplay.GetCharacterForCharacterID(_CurrentCharacter.CharacterID).CharacterObjects
            If CharObject.PrimaryDisplayFlag = 1 Then
                For Each AttachedObject In Screenplay.AttachedObjects
                    If AttachedObject.AttachedObjectID = CharObject.AttachedObjectID Then
                        Select Case AttachedObject.ObjectType
                            Case AttachmentTypes.PHOTO
                                ExtractedImage = System.Drawing.Image.FromStream(AttachedObject.GetThumbnail(errMessage))
                                picPhoto.Image = ExtractedImage
                                picPhoto.SizeMode = DataDynamics.ActiveReports.SizeModes.Stretch
                            Case AttachmentTypes.FILE
                                ' A temporary file with the same extension lets the shell supply
                                ' that file type's icon. It is removed right after the icon is
                                ' copied to a bitmap.
                                Dim TempPath As String = My.Computer.FileSystem.SpecialDirectories.Temp & "\Test" & IO.Path.GetExtension(AttachedObject.FileName)
                                IO.File.WriteAllText(TempPath, "Something")

                                Dim ExtractedIcon As System.Drawing.Icon = System.Drawing.Icon.ExtractAssociatedIcon(TempPath)
                                Dim ExtractedBitmap As System.Drawing.Bitmap = ExtractedIcon.ToBitmap
                                ExtractedIcon.Dispose()

                                IO.File.Delete(TempPath)

                                picPhoto.Image = ExtractedBitmap

                                picPhoto.SizeMode = DataDynamics.ActiveReports.SizeModes.Clip

                        End Select
                        FoundPrimary = True
                        Exit For
                    End If
                Next
            End If
        Next


        ' When no primary object is found, the GenericCharacter image from the RensaVan.Images
        ' resources is shown instead.
        If FoundPrimary = False Then
            Dim resourcelist As Resources.ResourceManager

            ' The resource set is looked up in the assembly that holds My.Resources.Images.
            resourcelist = New Resources.ResourceManager("RensaVan.Images", GetType(My.Resources.Images).Assembly)
            picPhoto.SizeMode = SizeModes.Stretch
            picPhoto.Image = resourcelist.GetObject("GenericCharacter")

            picPhoto.Visible = True

            ' Both branches use a fixed height of 0.51 and derive the width to keep the aspect
            ' ratio. For example, an image 100 high and 50 wide gives width 0.255.
            picPhoto.Height = 0.51
            picPhoto.Width = picPhoto.Height / (picPhoto.Image.PhysicalDimension.Height / picPhoto.Image.PhysicalDimension.Width)

        Else
            picPhoto.Visible = True

            picPhoto.Height = 0.51
            picPhoto.Width = picPhoto.Height / (picPhoto.Image.PhysicalDimension.Height / picPhoto.Image.PhysicalDimension.Width)
        End If


    End Sub

End Class
