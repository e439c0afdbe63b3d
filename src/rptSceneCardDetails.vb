' Builds an ActiveReports report with one detail row per scene card in Scenes, supplying the rows
' by hand through FetchData rather than from a bound data source. FetchData copies the card at
' _RowCounter into the detail text boxes, keeps it in _CurrentSceneCard and advances the counter.
' Detail1_Format then reads that same card to build the color coding, attachments, characters,
' setups and payoffs subreports for the row. Screenplay, BoardSections and Scenes are
' dereferenced, so they must be set before the report runs. Filtering and HidePageNumbers only
' affect the page header and footer.
Partial Public Class rptSceneCardDetails

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public Screenplay As ScreenplayClasses.Screenplay
    Public BoardSections As GeneralClasses.BoardSections

    ''' <summary>
    ''' Index of the next card to fetch; it starts at zero and grows by one per fetched row.
    ''' </summary>
    Dim _RowCounter As Integer = 0
    Public Scenes As List(Of ScreenplayClasses.SceneCard)
    Private _CurrentSceneCard As ScreenplayClasses.SceneCard
    Public Filtering As String = String.Empty
    Public HidePageNumbers As Boolean = False

    Private Sub PageHeader1_Format(sender As Object, e As EventArgs) Handles PageHeader1.Format
        lblTitle.Text = Screenplay.ScreenplayTitle
        ' Tests whether the current culture reads dates month-first: under a day-first culture,
        ' 6/18/2010 would mean month 18, so IsDate is False and the day-first format is used.
        If Not IsDate("6/18/2010") Then
            txtReportDate.Text = Format(Today(), "dd/MM/yyyy")
        Else
            txtReportDate.Text = Format(Today(), "MM/dd/yyyy")
        End If

        txtFiltering.Text = Filtering
        If Filtering <> String.Empty Then
            txtFiltering.Visible = True
        End If
    End Sub
    Private Sub rptSceneCardDetails_FetchData(ByVal sender As Object, ByVal eArgs As DataDynamics.ActiveReports.ActiveReport.FetchEventArgs) Handles MyBase.FetchData
        ' Setting EOF ends the report; an empty list yields no rows, and once the counter reaches
        ' Count every card has been fetched.
        If (Scenes.Count = 0) Or (_RowCounter >= Scenes.Count) Then
            eArgs.EOF = True
        Else

            _CurrentSceneCard = Scenes.Item(_RowCounter)
            txtHeading.Text = _CurrentSceneCard.Heading
            txtBeat.Text = BoardSections.BeatLabelForBoardBeat(_CurrentSceneCard.CurrentBeatSection)
            txtDescription.Text = _CurrentSceneCard.Description
            txtEmotionalChange.Text = _CurrentSceneCard.EmotionalChange
            txtConflict.Text = _CurrentSceneCard.Conflict
            txtPageNumber.Text = _CurrentSceneCard.PageNumber
            ' A location ID of zero is treated as no location, so the lookup is skipped.
            If _CurrentSceneCard.SceneLocationID = 0 Then
                txtLocation.Text = String.Empty
            Else
                txtLocation.Text = Screenplay.GetLocationForLocationID(_CurrentSceneCard.SceneLocationID).Location
            End If
            ' A time-only CDate gives midnight on the default date, which is what an unset Date
            ' holds, so that value is shown blank; otherwise "g" gives the culture's short date
            ' and time.
            If _CurrentSceneCard.StartDateTime = CDate("12:00:00 am") Then
                txtStartDateTime.Text = String.Empty
            Else
                txtStartDateTime.Text = Format(_CurrentSceneCard.StartDateTime, "g")
            End If
            If _CurrentSceneCard.EndDateTime = CDate("12:00:00 am") Then
                txtEndDateTime.Text = String.Empty
            Else
                txtEndDateTime.Text = Format(_CurrentSceneCard.EndDateTime, "g")
            End If
            txtNotes.Text = _CurrentSceneCard.Notes

            ' Advancing only after the controls are filled keeps _CurrentSceneCard on the row
            ' being formatted.
            _RowCounter += 1
            eArgs.EOF = False
        End If

    End Sub

    Private Sub Detail1_Format(sender As Object, e As EventArgs) Handles Detail1.Format
        If Not (Scenes.Count = 0 Or _RowCounter > Scenes.Count) Then

            'Color Coding subreport
            Dim srptCC As New srptColorCoding
            srptCC.Screenplay = Screenplay
            srptCC.SceneCard = _CurrentSceneCard
            srptColorCoding.Report = srptCC

            'Attachments subreport
            Dim srptAttach As New srptAttachments
            srptAttach.Screenplay = Screenplay
            srptAttach.SceneCardAttachments.AddRange(_CurrentSceneCard.SceneCardObjects)
            srptAttach.AttachmentType = GeneralClasses.ScreenplayItem.Attachment
            srptAttachments.Report = srptAttach

            'Chars in Scene subreport
            Dim srptChars As New srptSceneCharacters
            srptChars.Screenplay = Screenplay
            srptChars.SceneCard = _CurrentSceneCard
            srptCharacters.Report = srptChars

            'Setups subreport
            Dim srptSetups As New srptSetups
            srptSetups.Screenplay = Screenplay
            srptSetups.SceneCard = _CurrentSceneCard
            ' Me is required because the local variable shares its name with the subreport
            ' control.
            Me.srptSetups.Report = srptSetups

            'Payoffs subreport
            Dim srptPayoffs As New srptPayoffs
            srptPayoffs.Screenplay = Screenplay
            srptPayoffs.SceneCard = _CurrentSceneCard
            Me.srptPayoffs.Report = srptPayoffs
        End If
    End Sub

    Private Sub PageFooter1_Format(sender As Object, e As EventArgs) Handles PageFooter1.Format
        If HidePageNumbers = True Then
            txtPageNumbering.Visible = False
        End If
    End Sub
End Class
