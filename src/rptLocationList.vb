' Lists a screenplay's scene locations as an unbound ActiveReports report, one detail row per
' location. FetchData advances _RowCounter and stores _CurrentLocation, which the detail Format
' handler then reads to choose the row's picture. Screenplay must be assigned before the report
' runs, since every handler reads it.
Imports DataDynamics.ActiveReports
Imports DataDynamics.ActiveReports.Document
Imports RensaVan.ScreenplayClasses
Public Class rptLocationList

  ''' <summary>
  ''' Shadows hides any inherited member of the same name.
  ''' </summary>
  Public Shadows Screenplay As RensaVan.ScreenplayClasses.Screenplay
  Private _RowCounter As Integer = 0
  Private _CurrentLocation As SceneLocation

  Public Sub New()
    MyBase.New()
    InitializeComponent()
  End Sub

#Region " Page Header "

  Private Sub PageHeader1_Format(sender As Object, e As EventArgs) Handles PageHeader1.Format
    Me.lblTitle.Text = Me.Screenplay.ScreenplayTitle

    ' A month-first culture parses this string because 18 cannot be a month, so the date is
    ' formatted to match the user's ordering.
    If IsDate("6/18/2010") Then
      Me.txtReportDate.Text = Format(Today, "MM/dd/yyyy")
    Else
      Me.txtReportDate.Text = Format(Today, "dd/MM/yyyy")
    End If
  End Sub

#End Region

#Region " Fetch Data "

  Private Sub rptLocationList_FetchData(sender As Object, eArgs As ActiveReport.FetchEventArgs) Handles MyBase.FetchData
    ' With 3 locations, calls one to three fill rows 0 to 2, and the fourth call sets EOF.
    If Me.Screenplay.SceneLocations.Count = 0 Or Me._RowCounter >= Me.Screenplay.SceneLocations.Count Then
      eArgs.EOF = True
      Return
    End If

    Me._CurrentLocation = Me.Screenplay.SceneLocations(Me._RowCounter)

    Me.txtCharacterName.Text = Me._CurrentLocation.Location
    Me.txtDescription.Text = Me._CurrentLocation.Description

    Me._RowCounter += 1
    eArgs.EOF = False

  End Sub

#End Region

#Region " Detail Format "

  Private Sub Detail1_Format(sender As Object, e As EventArgs) Handles Detail1.Format
    If Me.Screenplay.SceneLocations.Count = 0 Or Me._RowCounter > Me.Screenplay.SceneLocations.Count Then Return

    Dim ImageFound As Boolean = False
    Dim errMessage As String = String.Empty

    ' Exit For below leaves only the inner loop, so a later primary match for this location
    ' replaces the picture.
    For Each sceneLocationObject As SceneLocationObject In Me.Screenplay.SceneLocationObjects
      ' Only the object flagged as primary for the current location is shown.
      If sceneLocationObject.SceneLocationID = Me._CurrentLocation.SceneLocationID And sceneLocationObject.PrimaryDisplayFlag = 1 Then
        For Each attachedObject As ScreenplayClasses.AttachedObject In Me.Screenplay.AttachedObjects
          If attachedObject.AttachedObjectID = sceneLocationObject.AttachedObjectID Then
            Select Case attachedObject.ObjectType
              Case AttachedObjectTypes.Image
                Me.picPhoto.Image = Image.FromStream(attachedObject.GetThumbnail(errMessage))
              Case AttachedObjectTypes.File
                ' A throwaway file with the attachment's extension lets the shell's associated
                ' icon for that file type be extracted; it is deleted afterwards.
                Dim TempFile As String = My.Computer.FileSystem.SpecialDirectories.Temp & "\Test" & IO.Path.GetExtension(attachedObject.FileName)
                IO.File.WriteAllText(TempFile, "Something")

                Dim TempIcon As Icon = Icon.ExtractAssociatedIcon(TempFile)
                Me.picPhoto.Image = TempIcon.ToBitmap
                TempIcon.Dispose()

                IO.File.Delete(TempFile)
            End Select

            'If we are here, then show the image
            ImageFound = True

            Exit For
          End If
        Next
      End If
    Next

    ' Without a primary attachment, the generic location image from the resources is shown.
    If Not ImageFound Then
      'Load the generic location picture
      Dim rm As New Resources.ResourceManager("SaveTheCat.Images", GetType(My.Resources.Images).Assembly)

      Me.picPhoto.Image = rm.GetObject("GenericLocation")
      Me.picPhoto.Visible = True
      ' Keeps the aspect ratio at a fixed height: height 1 with a 200-tall, 300-wide image gives
      ' width 1/(200/300) = 1.5.
      Me.picPhoto.Width = Me.picPhoto.Height / (Me.picPhoto.Image.PhysicalDimension.Height / Me.picPhoto.Image.PhysicalDimension.Width)
    Else
      Me.picPhoto.Visible = True
      Me.picPhoto.Width = Me.picPhoto.Height / (Me.picPhoto.Image.PhysicalDimension.Height / Me.picPhoto.Image.PhysicalDimension.Width)
    End If
  End Sub

#End Region

#Region " Page Footer Format "

  ''' <summary>
  ''' Set before the report runs to suppress page numbering.
  ''' </summary>
  Public HidePageNumbers As Boolean = False

  Private Sub PageFooter1_Format(sender As Object, e As EventArgs) Handles PageFooter1.Format

    If Me.HidePageNumbers = True Then
      Me.txtPageNumbering.Visible = False
    End If

  End Sub

#End Region

End Class
