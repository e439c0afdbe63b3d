' Prints one detail row per scene location of the assigned Screenplay, which must be set before
' the report runs. FetchData steps through SceneLocations with _RowCounter and fills the text
' boxes. Detail1_Format then uses _CurrentLocation to choose a picture and to build an attachments
' subreport for the same location. The page header shows the title and today's date, and the
' footer can hide page numbers.
Imports RensaVan.ScreenplayClasses
Imports System.ComponentModel
Imports DataDynamics.ActiveReports
Imports DataDynamics.ActiveReports.Document
Imports DataDynamics.ActiveReports.Export
Imports DataDynamics.ActiveReports.Toc
Imports System.IO


''' <summary>
''' Summary description for rptLocationDetails.
''' </summary>
Partial Public Class rptLocationDetails
    Inherits DataDynamics.ActiveReports.ActiveReport

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public Screenplay As Screenplay

    Private _RowCounter As Integer = 0
    Dim _CurrentLocation As SceneLocation

    Private Sub PageHeader1_Format(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PageHeader1.Format
        lblTitle.Text = Screenplay.ScreenplayTitle
        ' If this string does not parse as a date under the current culture, that culture reads
        ' day before month, so the report date is written day-first.
        If Not IsDate("6/18/2010") Then
            txtReportDate.Text = Format(Today, "dd/MM/yyyy")
        Else
            txtReportDate.Text = Format(Today, "MM/dd/yyyy")
        End If
    End Sub

    Private Sub rptLocationDetails_FetchData(ByVal sender As Object, ByVal eArgs As DataDynamics.ActiveReports.ActiveReport.FetchEventArgs) Handles Me.FetchData
        ' With 3 locations, calls with the counter at 0, 1 and 2 return rows, and the call at 3
        ' ends the report.
        If Screenplay.SceneLocations.Count = 0 Or (_RowCounter >= Screenplay.SceneLocations.Count) Then
            eArgs.EOF = True
        Else
            _CurrentLocation = Screenplay.SceneLocations.Item(_RowCounter)

            ' set fields used by the report
            txtLocation.Text = _CurrentLocation.Location
            txtDescription.Text = _CurrentLocation.Description
            txtNotes.Text = _CurrentLocation.Notes

            ' now prepare next record
            _RowCounter += 1
            ' Returning EOF = False tells the engine a record is ready, so Detail1 is formatted
            ' with the fields set above.
            eArgs.EOF = False
        End If

    End Sub

    Private Sub Detail1_Format(sender As Object, e As EventArgs) Handles Detail1.Format
        ' FetchData has already moved the counter one past the current row's index, so this test
        ' uses > and still lets the last row through.
        If Screenplay.SceneLocations.Count = 0 Or (_RowCounter > Screenplay.SceneLocations.Count) Then Return

        Dim bFoundAttachments As Boolean = False
        Dim errMessage As String = String.Empty


        ' A matching primary-display object sets picPhoto. Exit For leaves only the inner loop, so
        ' a later matching primary object replaces the earlier picture.
        For Each slo As SceneLocationObject In Screenplay.SceneLocationObjects
            If slo.SceneLocationID = _CurrentLocation.SceneLocationID And slo.PrimaryDisplayFlag = 1 Then
                For Each co As ScreenplayClasses.AttachedObject In Screenplay.AttachedObjects
                    If co.AttachedObjectID = slo.AttachedObjectID Then
                        Select Case co.ObjectType
                            Case AttachedObjectTypes.Image
                                picPhoto.Image = System.Drawing.Image.FromStream(co.GetThumbnail(errMessage))

                            Case AttachedObjectTypes.File
                                ' convert icon to image before making it visible
                                Dim TempPath As String = My.Computer.FileSystem.SpecialDirectories.Temp & "\Test" & Path.GetExtension(co.FileName)     'full path to file in temp directory
                                ' The placeholder file only needs the attachment's extension, so
                                ' ExtractAssociatedIcon returns the icon for that file type. The
                                ' file is deleted afterwards.
                                File.WriteAllText(TempPath, "Something")
                                Dim myIcon As System.Drawing.Icon = System.Drawing.Icon.ExtractAssociatedIcon(TempPath)
                                picPhoto.Image = myIcon.ToBitmap
                                myIcon.Dispose()
                                File.Delete(TempPath)
                        End Select
                        bFoundAttachments = True
                        Exit For
                    End If
                Next
            End If
        Next

        If bFoundAttachments = False Then
            Dim rm As Resources.ResourceManager
            ' With no primary attachment, the GenericLocation picture from the embedded Images
            ' resources is shown.
            rm = New Resources.ResourceManager("RensaVan.Images", GetType(My.Resources.Images).Assembly)

            picPhoto.Image = rm.GetObject("GenericLocation")
            picPhoto.Visible = True
            ' Width follows the image's aspect ratio. A 200 wide by 100 high image gives a ratio
            ' of 0.5, so a height of 1 yields a width of 2.
            picPhoto.Width = picPhoto.Height / (picPhoto.Image.PhysicalDimension.Height / picPhoto.Image.PhysicalDimension.Width)
        Else
            picPhoto.Visible = True
            picPhoto.Width = picPhoto.Height / (picPhoto.Image.PhysicalDimension.Height / picPhoto.Image.PhysicalDimension.Width)
        End If

        ' build collection of attachments for subreport
        _CurrentLocation.LocationObjects.Clear()
        ' The list is cleared first so a re-formatted row does not collect duplicates. All of the
        ' location's objects are added here, not only the primary one.
        For Each slo As SceneLocationObject In Screenplay.SceneLocationObjects
            If slo.SceneLocationID = _CurrentLocation.SceneLocationID Then
                _CurrentLocation.LocationObjects.Add(slo)
            End If
        Next

        ' build subreport of attachments
        Dim AttachmentsReport As New srptAttachments
        ' A new subreport instance is built for each detail row, so rows do not share attachment
        ' lists.
        AttachmentsReport.Screenplay = Screenplay
        AttachmentsReport.LocationAttachments.AddRange(_CurrentLocation.LocationObjects)
        AttachmentsReport.AttachmentType = 2        ' Locations
        Me.subAttachments.Report = AttachmentsReport
        Me.subAttachments.Visible = True

    End Sub

    ''' <summary>
    ''' Set before running the report. The footer reads it on every page.
    ''' </summary>
    Public HidePageNumbers As Boolean = False
    Private Sub PageFooter1_Format(sender As Object, e As EventArgs) Handles PageFooter1.Format
        If HidePageNumbers Then txtPageNumbering.Visible = False
    End Sub
End Class
