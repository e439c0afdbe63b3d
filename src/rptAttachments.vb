' Lays out an attachments report for a screenplay, with one detail row per item in Attachments,
' which may be attached objects or sticky notes. The header shows the title and today's date.
' FetchData hands the report one item at a time, advancing _RowCounter and storing the item in
' _CurrentAttachment. Detail1_Format then reads that shared item to pick a picture and a row
' color. Screenplay and Attachments must be set before the report runs.
Imports System.IO

Public Class rptAttachments

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public Screenplay As ScreenplayClasses.Screenplay
    Public Attachments As List(Of Object)
    ''' <summary>
    ''' Index of the next attachment to fetch; it is incremented after each fetch, so during
    ''' Detail1_Format it points one past the current row.
    ''' </summary>
    Dim _RowCounter As Integer = 0
    Dim _CurrentAttachment As Object
    Public HidePageNumbers As Boolean = False

    Private Sub PageHeader1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageHeader1.Format
        Me.lblTitle.Text = Screenplay.ScreenplayTitle
        ' IsDate uses the current culture, and 18 is not a valid month, so this is True only where
        ' dates parse month-first; that choice then sets the display order.
        If IsDate("6/18/2010") Then
            Me.txtReportDate.Text = Format(Today, "MM/dd/yyyy")
        Else
            Me.txtReportDate.Text = Format(Today, "dd/MM/yyyy")
        End If
    End Sub
    Private Sub rptAttachments_DataInitialize(sender As Object, e As EventArgs) Handles Me.DataInitialize
        ' Created here so FetchData can fill it for each row.
        Me.Fields.Add("Description")
    End Sub

    Private Sub rptAttachments_FetchData(ByVal sender As Object, ByVal eArgs As DataDynamics.ActiveReports.ActiveReport.FetchEventArgs) Handles Me.FetchData
        ' Ends the data when the list is empty or every item has been handed out.
        If Me.Attachments.Count = 0 Or _RowCounter >= Me.Attachments.Count Then
            eArgs.EOF = True
        Else
            _CurrentAttachment = Me.Attachments(_RowCounter)
            ' Title is resolved at run time on Object, so every item type must expose a Title
            ' member.
            Me.txtTitle.Text = _CurrentAttachment.Title ' Now we can display the correct value in our fields/

            If TypeOf _CurrentAttachment Is ScreenplayClasses.AttachedObject Then
                Me.Fields("Description").Value = CType(_CurrentAttachment, ScreenplayClasses.AttachedObject).Description
            Else
                ' Any item that is not an AttachedObject is cast to StickyNote.
                Me.Fields("Description").Value = CType(_CurrentAttachment, ScreenplayClasses.StickyNote).Note
            End If

            _RowCounter += 1
            'And this field now gets the correct value from our RTB control
            eArgs.EOF = False 'This tells the report that we got data. if you don't set it to "false" the report never enters the detail band
        End If

    End Sub

    Private Sub Detail1_Format(sender As Object, e As EventArgs) Handles Detail1.Format

        Dim errMessage As String

        ' Uses > rather than >= because the counter is already advanced; with 3 items, the last
        ' row leaves it at 3, and 3 > 3 is False, so that row is still formatted.
        If Not (Me.Attachments.Count = 0 Or _RowCounter > Me.Attachments.Count) Then
            If TypeOf _CurrentAttachment Is ScreenplayClasses.AttachedObject Then

                errMessage = String.Empty

                Select Case CType(_CurrentAttachment, ScreenplayClasses.AttachedObject).ObjectType
                    Case AttachedObjectTypes.Image
                        Me.picPhoto.Image = Image.FromStream(CType(_CurrentAttachment, ScreenplayClasses.AttachedObject).GetThumbnail(errMessage))
                        Me.picPhoto.SizeMode = DataDynamics.ActiveReports.SizeModes.Zoom
                    Case AttachedObjectTypes.File
                        ' An empty temp file with the attachment's extension lets the shell supply
                        ' that type's icon.
                        Dim TempFile As String = My.Computer.FileSystem.SpecialDirectories.Temp & "\Test" & IO.Path.GetExtension(CType(_CurrentAttachment, ScreenplayClasses.AttachedObject).FileName)
                        ' ExtractAssociatedIcon needs an existing file, so some content is
                        ' written.
                        System.IO.File.WriteAllText(TempFile, "Something")
                        Dim fileIcon As Icon = Icon.ExtractAssociatedIcon(TempFile)
                        Me.picPhoto.Image = fileIcon.ToBitmap
                        fileIcon.Dispose()
                        ' Removed only after the icon has been copied to a bitmap.
                        File.Delete(TempFile)
                        Me.picPhoto.SizeMode = DataDynamics.ActiveReports.SizeModes.Clip
                End Select

                Me.picPhoto.Visible = True
                Me.picPhoto.Visible = True
            Else
                Me.picPhoto.Visible = False
            End If

            ' Color is late-bound; a value not listed keeps the back color left by the previous
            ' row.
            Select Case _CurrentAttachment.Color
                Case CardColors.Khaki
                    Me.Detail1.BackColor = Color.Khaki
                Case CardColors.PaleGreen
                    Me.Detail1.BackColor = Color.PaleGreen
                Case CardColors.LightBlue
                    Me.Detail1.BackColor = Color.LightBlue
                Case CardColors.Pink
                    Me.Detail1.BackColor = Color.Pink
                Case CardColors.Orange
                    Me.Detail1.BackColor = Color.Orange
                Case CardColors.BrightYellow
                    Me.Detail1.BackColor = Color.Yellow
                Case CardColors.BrightChartreuse
                    Me.Detail1.BackColor = Color.Chartreuse
                Case CardColors.BrightCyan
                    Me.Detail1.BackColor = Color.Cyan
                Case CardColors.BrightMagenta
                    Me.Detail1.BackColor = Color.Magenta
                Case CardColors.BrightDarkOrange
                    Me.Detail1.BackColor = Color.DarkOrange
            End Select

        End If
    End Sub

    Private Sub PageFooter1_Format(sender As Object, e As EventArgs) Handles PageFooter1.Format
        ' Only hides the numbering; nothing here shows it again.
        If HidePageNumbers Then
            Me.txtPageNumbering.Visible = False
        End If
    End Sub
End Class
