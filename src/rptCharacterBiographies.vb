' Builds a printed report of character biographies from a Screenplay, with one detail section per
' character and the screenplay title and today's date in the page header. The report runs unbound.
' The FetchData handler walks Screenplay.Characters with a counter, fills the detail text boxes
' and stores the character it has just supplied. The Detail1 Format handler then reads that stored
' character to choose a picture and attach a subreport of its attachments. Screenplay must be
' assigned before the report runs, because every handler reads it, and HidePageNumbers lets the
' caller suppress the footer's page numbering.
Imports DataDynamics.ActiveReports
Imports System.IO
Public Class rptCharacterBiographies

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public Screenplay As ScreenplayClasses.Screenplay

    ''' <summary>
    ''' Index of the next character FetchData will supply; it starts at 0, rises by one per row, and
    ''' equals Characters.Count once the last character has been handed out.
    ''' </summary>
    Private _RowCounter As Integer = 0
    ''' <summary>
    ''' Written by FetchData and read by Detail1_Format, so the detail formatting relies on
    ''' FetchData having run first for the same row.
    ''' </summary>
    Private _CurrentCharacter As ScreenplayClasses.Character
    Public HidePageNumbers As Boolean = False

    Private Sub PageHeader1_Format(sender As Object, e As EventArgs) Handles PageHeader1.Format
        lblTitle.Text = Screenplay.ScreenplayTitle

        ' Tests whether the current culture parses a month-first date string; if it cannot, the
        ' date is printed day-first, otherwise month-first.
        If Not IsDate("6/18/2010") Then
            txtReportDate.Text = Format(Today, "dd/MM/yyyy")
        Else
            txtReportDate.Text = Format(Today, "MM/dd/yyyy")
        End If
    End Sub

    Private Sub rptCharacterBiographies_FetchData(ByVal sender As Object, ByVal eArgs As DataDynamics.ActiveReports.ActiveReport.FetchEventArgs) Handles Me.FetchData
        ' With three characters, calls with the counter at 0, 1 and 2 each yield a row, and the
        ' fourth call, at 3, sets EOF and ends the report data.
        If Screenplay.Characters.Count = 0 Or _RowCounter >= Screenplay.Characters.Count Then
            eArgs.EOF = True
        Else
            _CurrentCharacter = Screenplay.Characters(_RowCounter)
            txtCharacterName.Text = _CurrentCharacter.CharacterName
            txtDescription.Text = _CurrentCharacter.Description
            txtGender.Text = _CurrentCharacter.Gender
            txtAge.Text = _CurrentCharacter.Age
            txtWants.Text = _CurrentCharacter.Wants
            txtNeeds.Text = _CurrentCharacter.Needs
            txtFix1.Text = _CurrentCharacter.NeedsFixing1
            txtFix1Notes.Text = _CurrentCharacter.NeedsFixing1Notes
            txtFix2.Text = _CurrentCharacter.NeedsFixing2
            txtFix2Notes.Text = _CurrentCharacter.NeedsFixing2Notes
            txtFix3.Text = _CurrentCharacter.NeedsFixing3
            txtFix3Notes.Text = _CurrentCharacter.NeedsFixing3Notes
            txtFix4.Text = _CurrentCharacter.NeedsFixing4
            txtFix4Notes.Text = _CurrentCharacter.NeedsFixing4Notes
            txtFix5.Text = _CurrentCharacter.NeedsFixing5
            txtFix5Notes.Text = _CurrentCharacter.NeedsFixing5Notes
            txtFix6.Text = _CurrentCharacter.NeedsFixing6
            txtFix6Notes.Text = _CurrentCharacter.NeedsFixing6Notes
            txtNotes.Text = _CurrentCharacter.Notes
            _RowCounter += 1
            eArgs.EOF = False
        End If
    End Sub

    Private Sub Detail1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail1.Format
        ' After the last row the counter equals Count, so that row still formats; the empty-list
        ' test skips all picture and subreport work.
        If Screenplay.Characters.Count = 0 Or _RowCounter > Screenplay.Characters.Count Then
            Exit Sub
        End If

        Dim ImageSet As Boolean = False
        Dim errMessage As String = String.Empty

        ' Only objects flagged 1 are considered, and Exit For leaves just the inner search, so
        ' when several flagged objects match attachments the last one decides the picture.
        For Each CharObj As ScreenplayClasses.CharacterObject In _CurrentCharacter.CharacterObjects
            If CharObj.PrimaryDisplayFlag = 1 Then
                For Each objAttach As ScreenplayClasses.AttachedObject In Screenplay.AttachedObjects
                    If objAttach.AttachedObjectID = CharObj.AttachedObjectID Then
                        Select Case objAttach.ObjectType
                            Case AttachedObjectTypes.Image
                                Me.picPhoto.Image = Image.FromStream(objAttach.GetThumbnail(errMessage))
                                Me.picPhoto.SizeMode = SizeModes.Stretch
                            Case AttachedObjectTypes.File
                                ' The temporary file only needs the attachment's extension so
                                ' Windows returns its associated icon. A FileName without an
                                ' extension gives the default icon.
                                Dim path As String = My.Computer.FileSystem.SpecialDirectories.Temp & "\" & "Test" & System.IO.Path.GetExtension(objAttach.FileName)
                                System.IO.File.WriteAllText(path, "Something")

                                ' The icon is copied to a bitmap before it is disposed and the
                                ' temporary file is deleted, so the picture keeps its own image.
                                Dim fileIcon As Icon = Icon.ExtractAssociatedIcon(path)
                                Me.picPhoto.Image = fileIcon.ToBitmap
                                fileIcon.Dispose()
                                System.IO.File.Delete(path)

                                Me.picPhoto.SizeMode = SizeModes.Clip
                        End Select

                        ImageSet = True
                        Exit For
                    End If
                Next
            End If
        Next

        ' When no flagged object matched an attachment, a generic character picture from the
        ' resources is shown instead.
        If Not ImageSet Then
            Dim rm As New Resources.ResourceManager("SaveTheCat.Images", GetType(My.Resources.Images).Assembly)
            Me.picPhoto.Image = CType(rm.GetObject("GenericCharacter"), Image)
            Me.picPhoto.Visible = True
            ' Width becomes Height times the image's width-to-height ratio, which keeps its
            ' aspect: an image 200 high and 100 wide in a box 1 unit high gets width 0.5.
            Me.picPhoto.Width = Me.picPhoto.Height / (Me.picPhoto.Image.PhysicalDimension.Height / Me.picPhoto.Image.PhysicalDimension.Width)
        Else
            Me.picPhoto.Visible = True
            Me.picPhoto.Width = Me.picPhoto.Height / (Me.picPhoto.Image.PhysicalDimension.Height / Me.picPhoto.Image.PhysicalDimension.Width)
        End If

        ' A new attachments subreport is built for every detail row and lists only the current
        ' character's objects.
        Dim rptSubAttach As New srptAttachments
        rptSubAttach.Screenplay = Screenplay
        rptSubAttach.CharacterAttachments.AddRange(_CurrentCharacter.CharacterObjects)
        rptSubAttach.AttachmentType = ScreenplayClasses.AttachedObject.AttachmentCategory.CharacterCategory
        subAttachments.Report = rptSubAttach
        subAttachments.Visible = True
    End Sub

    Private Sub PageFooter1_Format(sender As Object, e As EventArgs) Handles PageFooter1.Format
        ' This only ever hides the page numbering; nothing here makes it visible again.
        If HidePageNumbers Then
            Me.txtPageNumbering.Visible = False
        End If
    End Sub
End Class
