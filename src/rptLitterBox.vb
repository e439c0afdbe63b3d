''' <summary>
''' Feeds a list of scene cards into the report one row at a time: DataInitialize declares three
''' unbound fields, and each FetchData call fills those fields and the detail text boxes from the
''' next scene. The header shows the screenplay title and today's date, and the footer can hide page
''' numbering. Screenplay, Scenes and BoardSections must be set before the report runs.
''' </summary>
Public Class rptLitterBox

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public Screenplay As ScreenplayClasses.Screenplay
    Private _RowCounter As Integer = 0
    Public Scenes As List(Of ScreenplayClasses.SceneCard)
    Public BoardSections As GeneralClasses.BoardSections
    Public HidePageNumbers As Boolean = False

    Private Sub PageHeader1_Format(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PageHeader1.Format

        lblTitle.Text = Screenplay.ScreenplayTitle
        ' The date string parses only when the current culture reads month first, since 18 cannot
        ' be a month, so the date format follows that order.
        If IsDate("6/18/2010") Then
            txtReportDate.Text = Format(Today, "MM/dd/yyyy")
        Else
            txtReportDate.Text = Format(Today, "dd/MM/yyyy")
        End If

    End Sub

    Private Sub rptLitterBox_DataInitialize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.DataInitialize
        Fields.Add("CurrentBeatSection")
        Fields.Add("BeatDescription")
        Fields.Add("Act")
    End Sub

    Private Sub rptLitterBox_FetchData(ByVal sender As Object, ByVal eArgs As DataDynamics.ActiveReports.ActiveReport.FetchEventArgs) Handles Me.FetchData

        ' With three scenes, calls at counter 0, 1 and 2 each yield a row, and the fourth call
        ' ends the data.
        If Scenes.Count = 0 Or _RowCounter >= Scenes.Count Then
            eArgs.EOF = True
            Exit Sub
        End If

        Dim scene = Scenes(_RowCounter)

        ' Act title and beat label are both looked up from the scene's beat section.
        Fields.Item("Act").Value = BoardSections.ActTitleForBoardBeatSection(scene.CurrentBeatSection)
        Fields.Item("CurrentBeatSection").Value = scene.CurrentBeatSection
        Fields.Item("BeatDescription").Value = BoardSections.BeatLabelForBoardBeat(scene.CurrentBeatSection)
        txtHeading.Text = scene.Heading
        txtDescription.Text = scene.Description
        txtEmotionalChange.Text = scene.EmotionalChange
        txtConflict.Text = scene.Conflict
        txtPageNumber.Text = scene.PageNumber

        ' Advancing the counter makes the next FetchData call return the following scene.
        _RowCounter += 1
        eArgs.EOF = False

    End Sub

    Private Sub PageFooter1_Format(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PageFooter1.Format

        If HidePageNumbers Then txtPageNumbering.Visible = False

    End Sub

End Class
