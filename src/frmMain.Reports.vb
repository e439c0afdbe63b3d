Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Reports"
    ''' <summary>
    ''' Stamps the trial's watermark on the report, runs it and shows it in a preview window, as
    ''' the other report launchers do. The pages of any further reports follow its own.
    ''' </summary>
    Private Sub PreviewReport(ByVal rpt As DataDynamics.ActiveReports.ActiveReport, ParamArray colMore() As DataDynamics.ActiveReports.ActiveReport)
        ' Any exception while running, merging or opening the preview shows frmError, naming only
        ' the first report even if a later one failed.
        Try
            StampAndRun(rpt)
            ' A single-report call leaves colMore as an empty array, so this loop is skipped and
            ' rpt is previewed alone.
            For Each rptMore As DataDynamics.ActiveReports.ActiveReport In colMore
                StampAndRun(rptMore)
                For Each pg As DataDynamics.ActiveReports.Document.Page In rptMore.Document.Pages
                    ' Pages are added in argument order, so each extra report's pages follow those
                    ' of the reports passed before it.
                    rpt.Document.Pages.Add(pg)
                Next
            Next
            ' The preview gets only rpt, whose document by now holds the merged pages of every
            ' report.
            Dim pre As New frmReportPreview
            pre.Report = rpt
            pre.Show()
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _Screenplay.Database.ConnectionString
                .ErrorMessage = "Error generating report " & rpt.Name & "."
                .ex = ex
                .ShowDialog()
            End With
        End Try
    End Sub

    ''' <summary>
    ''' Each report passed to PreviewReport goes through here, so each one gets the trial watermark
    ''' and has pages in its Document before any merging.
    ''' </summary>
    Private Sub StampAndRun(ByVal rpt As DataDynamics.ActiveReports.ActiveReport)
        If gbDemo Then
            ' The watermark image is read from the Images resource set in the assembly that holds
            ' My.Resources.Images.
            Dim resMgr As New System.Resources.ResourceManager("RensaVan.Images", GetType(My.Resources.Images).Assembly)
            rpt.Watermark = CType(resMgr.GetObject("DemoWatermarkBillboard"), System.Drawing.Image)
        End If
        rpt.Run()
    End Sub

    ''' <summary>
    ''' The scene cards the card reports print, chosen as the business cards choose them: the
    ''' board's cards, or the cards the board list view shows. Each gets its characters' lines.
    ''' </summary>
    Private Function ReportSceneCards() As List(Of ScreenplayClasses.SceneCard)
        Dim colCards As List(Of ScreenplayClasses.SceneCard) = _Screenplay.SceneCards
        ' The list view's cards are used only when the big scene view is off and the board shows
        ' the outline view. In every other case, all scene cards are used.
        If _Screenplay.BigSceneView <> CommonEnumerations.NoYes.Yes AndAlso _Screenplay.BoardView = CommonEnumerations.OutlineView.OutlineView Then colCards = _Screenplay.ListViewCards
        For Each src As ScreenplayClasses.SceneCard In colCards
            ' This writes onto the screenplay's own card objects, so the computed character text
            ' stays on them after the report.
            src.CharactersInSceneDescription = CharactersDescriptionForScene(src)
        Next
        Return colCards
    End Function

    ''' <summary>The board list view's filters for the card reports' header; empty when none applies.</summary>
    Private Function ReportFiltering() As String
        ' This is a reference check, so it holds only when ReportSceneCards handed back the
        ' ListViewCards list itself. That call also recomputes every card's character text.
        If ReportSceneCards() IsNot _Screenplay.ListViewCards Then Return String.Empty
        Dim colFilters As New List(Of String)
        ' An ID of 0 means that filter is unset. With the colour and location filters set, the
        ' result reads "Filtered by color …, location …", always in colour, character, location
        ' order.
        If _Screenplay.BoardListFilterColorID <> 0 Then colFilters.Add("color " & _Screenplay.ColorForColorCodeID(_Screenplay.BoardListFilterColorID).Description)
        If _Screenplay.BoardListFilterCharacterID <> 0 Then colFilters.Add("character " & _Screenplay.GetCharacterForCharacterID(_Screenplay.BoardListFilterCharacterID).CharacterName)
        If _Screenplay.BoardListFilterLocationID <> 0 Then colFilters.Add("location " & _Screenplay.GetLocationForLocationID(_Screenplay.BoardListFilterLocationID).Location)
        If colFilters.Count = 0 Then Return String.Empty
        Return "Filtered by " & String.Join(", ", colFilters)
    End Function

    Private Sub mnuRCSSummary_Click(sender As Object, e As EventArgs) Handles mnuRCSSummary.Click
        ' Scenes is built before Filtering, so ReportSceneCards runs twice for one report.
        PreviewReport(New rptSceneCardSummary With {.Screenplay = _Screenplay, .Scenes = ReportSceneCards(), .Filtering = ReportFiltering()})
    End Sub

    Private Sub mnuRCSDetails_Click(sender As Object, e As EventArgs) Handles mnuRCSDetails.Click
        PreviewReport(New rptSceneCardDetails With {.Screenplay = _Screenplay, .BoardSections = _BoardSections, .Scenes = ReportSceneCards(), .Filtering = ReportFiltering()})
    End Sub

    ''' <summary>
    ''' One 3x5 card per scene, three to a sheet. The cards are copies marked as whole scenes, so
    ''' their headings carry no continuation count.
    ''' </summary>
    Private Sub mnuRCSAvery3x5_Click(sender As Object, e As EventArgs) Handles mnuRCSAvery3x5.Click
        ' A new list of copies lets the footer flag be set without changing the screenplay's
        ' cards.
        Dim colCards As New List(Of ScreenplayClasses.SceneCard)
        For Each srcOrig As ScreenplayClasses.SceneCard In ReportSceneCards()
            Dim src As New ScreenplayClasses.SceneCard
            ' Copy fills src from srcOrig.
            srcOrig.Copy(src)
            src.DrawSceneCardFooter = True
            colCards.Add(src)
        Next
        ' The notes and character options come from this menu's own check items, not from the
        ' individual-card menus.
        PreviewReport(New rptAvery3x5 With {.Screenplay = _Screenplay, .Scenes = colCards, .IncludeNotes = mnuRCSAIncludeNotes.Checked, .IncludeCharacters = mnuRCSAIncludeCharacters.Checked})
    End Sub

    Private Sub mnuRCSIndividual3x5_Click(sender As Object, e As EventArgs) Handles mnuRCSIndividual3x5.Click
        PreviewReport(New rptIndividual3x5 With {.Screenplay = _Screenplay, .Scenes = ReportSceneCards(), .IncludeNotes = mnuRCSI3IncludeNotes.Checked, .IncludeCharacters = mnuRCSI3IncludeCharacters.Checked})
    End Sub

    ''' <summary>The individual card report on 4x6 cards (turned to 6 by 4, inside margins of 0.1).</summary>
    Private Sub mnuRCSIndividual4x6_Click(sender As Object, e As EventArgs) Handles mnuRCSIndividual4x6.Click
        ' The 4x6 output uses the 3x5 report class with its own check items, and only the page
        ' settings below differ.
        Dim rpt As New rptIndividual3x5 With {.Screenplay = _Screenplay, .Scenes = ReportSceneCards(), .IncludeNotes = mnuRCSI4IncludeNotes.Checked, .IncludeCharacters = mnuRCSI4IncludeCharacters.Checked}
        rpt.PageSettings.PaperWidth = 4
        rpt.PageSettings.PaperHeight = 6
        ' The printable width is the 6-inch side minus two 0.1 margins: 6 - 0.2 = 5.8.
        rpt.PrintWidth = 5.8
        PreviewReport(rpt)
    End Sub

    ''' <summary>The litter box's cards, grouped by the beat section they came from.</summary>
    Private Sub mnuRLitterBox_Click(sender As Object, e As EventArgs) Handles mnuRLitterBox.Click
        ' OrderBy is stable, so cards in the same beat section keep their order from
        ' LitterBoxCards.
        PreviewReport(New rptLitterBox With {.Screenplay = _Screenplay, .BoardSections = _BoardSections, .Scenes = _Screenplay.LitterBoxCards.OrderBy(Function(c) c.CurrentBeatSection).ToList()})
    End Sub

    ''' <summary>The attachments and sticky notes of one note colour, picked from the note colours.</summary>
    Private Sub mnuRGForSelectedColor_Click(sender As Object, e As EventArgs) Handles mnuRGForSelectedColor.Click
        Dim frm As New frmPickCardColor
        ' Cancel, or any result other than OK, ends here with no report.
        If frm.ShowDialog() <> DialogResult.OK Then Exit Sub
        Dim attachments As New List(Of Object)
        ' The list is typed as Object because it mixes attachments and sticky notes. The
        ' attachments come first.
        attachments.AddRange(_Screenplay.AttachedObjects.FindAll(Function(a) a.Color = frm.SelectedColor))
        attachments.AddRange(_Screenplay.StickyNotes.FindAll(Function(n) n.Color = frm.SelectedColor))
        ' If nothing matches the picked colour, a message is shown instead of an empty report.
        If attachments.Count = 0 Then
            ShowMessage("There are no attachments of this color to include in this report.", 1)
            Exit Sub
        End If
        PreviewReport(New rptAttachments With {.Screenplay = _Screenplay, .Attachments = attachments})
    End Sub

    ''' <summary>
    ''' Runs the reports ticked in frmTheWholeStory, without their page numbers, and previews them
    ''' as one document: the pages of each follow those of the first.
    ''' </summary>
    Private Sub mnuRWholeStory_Click(sender As Object, e As EventArgs) Handles mnuRWholeStory.Click
        Dim frm As New frmTheWholeStory
        If frm.ShowDialog() <> DialogResult.OK Then Exit Sub

        ' The order in which reports are added below sets their page order in the merged preview.
        Dim colReports As New List(Of DataDynamics.ActiveReports.ActiveReport)
        If frm.chkBeats.Checked Then colReports.Add(New rptBeatSheet With {.Screenplay = _Screenplay, .BoardSections = _BoardSections, .HidePageNumbers = True})
        If frm.chkOtherLoglines.Checked Then colReports.Add(New rptLoglines With {.Screenplay = _Screenplay, .HidePageNumbers = True})
        If frm.chkCharacterList.Checked Then colReports.Add(New rptCharacterList With {.Screenplay = _Screenplay, .HidePageNumbers = True})
        If frm.chkCharacterBiographies.Checked Then colReports.Add(New rptCharacterBiographies With {.Screenplay = _Screenplay, .HidePageNumbers = True})
        If frm.chkLocationList.Checked Then colReports.Add(New rptLocationList With {.Screenplay = _Screenplay, .HidePageNumbers = True})
        If frm.chkLocationsDetails.Checked Then colReports.Add(New rptLocationDetails With {.Screenplay = _Screenplay, .HidePageNumbers = True})
        If frm.chkSetups.Checked Then colReports.Add(New rptSetupList With {.Screenplay = _Screenplay, .HidePageNumbers = True})
        If frm.chkPayoffs.Checked Then colReports.Add(New rptPayoffList With {.Screenplay = _Screenplay, .HidePageNumbers = True})
        ' Each card report gets ReportSceneCards' current selection and filter text, the same as
        ' its menu item.
        If frm.chkSceneCardSummary.Checked Then colReports.Add(New rptSceneCardSummary With {.Screenplay = _Screenplay, .Scenes = ReportSceneCards(), .Filtering = ReportFiltering(), .HidePageNumbers = True})
        If frm.chkSceneCardsDetails.Checked Then colReports.Add(New rptSceneCardDetails With {.Screenplay = _Screenplay, .BoardSections = _BoardSections, .Scenes = ReportSceneCards(), .Filtering = ReportFiltering(), .HidePageNumbers = True})
        If frm.chkLitterBox.Checked Then colReports.Add(New rptLitterBox With {.Screenplay = _Screenplay, .BoardSections = _BoardSections, .Scenes = _Screenplay.LitterBoxCards.OrderBy(Function(c) c.CurrentBeatSection).ToList(), .HidePageNumbers = True})
        If frm.chkAttachments.Checked Then
            ' Unlike the single-colour report, this takes every attachment and sticky note, sorted
            ' by SortGeneralNotesByColor.
            Dim attachments As New List(Of Object)(_Screenplay.AttachedObjects)
            attachments.AddRange(_Screenplay.StickyNotes)
            attachments.Sort(AddressOf SortGeneralNotesByColor)
            colReports.Add(New rptAttachments With {.Screenplay = _Screenplay, .Attachments = attachments, .HidePageNumbers = True})
        End If
        ' With no box ticked, nothing is previewed.
        If colReports.Count = 0 Then Exit Sub
        ' The first ticked report hosts the merged document, and the rest are passed as the
        ' ParamArray.
        PreviewReport(colReports(0), colReports.Skip(1).ToArray())
    End Sub
#End Region

End Class
