' Builds an ActiveReports character list from a Screenplay that must be assigned to the public
' field before the report runs. FetchData walks Characters with a row counter, fills the name and
' description, and keeps the current character for the detail Format handler. That handler then
' picks a photo from the character's primary attached object, or falls back to a generic resource
' image. The header shows the title and today's date, and the footer can hide page numbering.
Imports RensaVan.ScreenplayClasses
Public Class rptCharacterList

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public Screenplay As Screenplay
    ''' <summary>
    ''' Index of the next character to fetch. FetchData advances it once per row.
    ''' </summary>
    Private _RowCounter As Integer = 0
    ''' <summary>
    ''' Set by FetchData so that Detail1_Format can match attachments to the row being printed.
    ''' </summary>
    Private _CurrentCharacter As Character
    Public HidePageNumbers As Boolean = False
    Private Sub PageHeader1_Format(sender As Object, e As EventArgs) Handles PageHeader1.Format
        lblTitle.Text = Screenplay.ScreenplayTitle
        ' IsDate parses using the current culture, so a month-first sample string passes only
        ' where dates are read month-first. The date format follows from that.
        If IsDate("6/18/2010") Then
            txtReportDate.Text = Format(Today, "MM/dd/yyyy")
        Else
            txtReportDate.Text = Format(Today, "dd/MM/yyyy")
        End If
    End Sub
    Private Sub rptCharacterList_FetchData(sender As Object, eArgs As DataDynamics.ActiveReports.ActiveReport.FetchEventArgs) Handles Me.FetchData
        ' Setting EOF ends the report. An empty list gives no detail rows.
        If Screenplay.Characters.Count = 0 Or _RowCounter >= Screenplay.Characters.Count Then
            eArgs.EOF = True
            Exit Sub
        Else
            _CurrentCharacter = Screenplay.Characters(_RowCounter)
            txtCharacterName.Text = Screenplay.Characters(_RowCounter).CharacterName
            txtDescription.Text = Screenplay.Characters(_RowCounter).Description
            _RowCounter += 1
            eArgs.EOF = False
        End If
    End Sub

    Private Sub Detail1_Format(sender As Object, e As EventArgs) Handles Detail1.Format
        Dim found As Boolean
        ' After FetchData, _RowCounter runs from 1 to Count, so this guard mostly covers an empty
        ' list.
        If Screenplay.Characters.Count = 0 Or _RowCounter > Screenplay.Characters.Count Then
            Exit Sub
        End If
        found = False
        Dim errMessage As String = String.Empty
        For Each characterObject In Screenplay.CharacterObjects
            If characterObject.CharacterID = _CurrentCharacter.CharacterID And characterObject.PrimaryDisplayFlag = 1 Then
                For Each attachedObject In Screenplay.AttachedObjects
                    If attachedObject.AttachedObjectID = characterObject.AttachedObjectID Then
                        Select Case attachedObject.ObjectType
                            Case AttachmentType.Image
                                Me.picPhoto.Image = Image.FromStream(attachedObject.GetThumbnail(errMessage))
                            Case AttachmentType.Document
                                ' ExtractAssociatedIcon needs an existing file, so a placeholder
                                ' file with the document's extension is written and then deleted
                                ' after reading its icon.
                                Dim tempFileName As String = My.Computer.FileSystem.SpecialDirectories.Temp & "\" & "Test" & IO.Path.GetExtension(attachedObject.FileName)
                                IO.File.WriteAllText(tempFileName, "Something")
                                Dim iconImage As Icon = Icon.ExtractAssociatedIcon(tempFileName)
                                Me.picPhoto.Image = iconImage.ToBitmap()
                                iconImage.Dispose()
                                IO.File.Delete(tempFileName)
                        End Select

                        found = True
                        ' This leaves only the inner loop. A later primary match in the outer loop
                        ' replaces the image.
                        Exit For
                    End If
                Next

            End If
        Next
        If Not found Then
            Dim rm As New Resources.ResourceManager("RensaVan.Images", GetType(My.Resources.Images).Assembly)
            Me.picPhoto.Image = rm.GetObject("GenericCharacter")
            Me.picPhoto.Visible = True
            ' Keeps the aspect ratio at a fixed height. For example, an image 200 tall and 100
            ' wide at height 2 gives a width of 2/(200/100)=1.
            Me.picPhoto.Width = Me.picPhoto.Height / (Me.picPhoto.Image.PhysicalDimension.Height / Me.picPhoto.Image.PhysicalDimension.Width)
        Else
            Me.picPhoto.Visible = True
            Me.picPhoto.Width = Me.picPhoto.Height / (Me.picPhoto.Image.PhysicalDimension.Height / Me.picPhoto.Image.PhysicalDimension.Width)
        End If

    End Sub

    Private Sub PageFooter1_Format(sender As Object, e As EventArgs) Handles PageFooter1.Format
        If HidePageNumbers Then
            Me.txtPageNumbering.Visible = False
        End If
    End Sub
End Class
