' Shows one scene as a large editable card. Assigning SceneCard copies the card's text and times
' into the boxes, colours the six legend stripes and the beat label, then rebuilds the location,
' set-up, pay-off, character and attachment lists, the indicators and the script page. Each grid's
' rows come from a private list that the Fill methods replace whole before resizing the grid to
' its Count. Screenplay and BoardSections must be set before SceneCard, because the setter reads
' both. The row-in-edit fields pair an item with its grid row and hold -1 when no edit is open.
Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class BigSceneCard
    Inherits System.Windows.Forms.UserControl

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Grid columns and labels declared with WithEvents so Handles clauses can attach to them.
    ''' </summary>
    Friend WithEvents PayoffPayoff As DataGridViewTextBoxColumn
    Friend WithEvents PayoffSetup As DataGridViewTextBoxColumn
    Friend WithEvents PayoffUnlink As DataGridViewImageColumn
    Friend WithEvents PayoffJumpTo As DataGridViewImageColumn
    Friend WithEvents SetupIncludedInScene As DataGridViewCheckBoxColumn
    Friend WithEvents SetupSetup As DataGridViewTextBoxColumn
    Friend WithEvents SetupPayoff As DataGridViewTextBoxColumn
    Friend WithEvents Unlink As DataGridViewImageColumn
    Friend WithEvents GotoPayoffScene As DataGridViewImageColumn
    Friend WithEvents lblScriptTip As Label
    Friend WithEvents lblHasLocation As Label

    Private _Screenplay As ScreenplayClasses.Screenplay
    Private _SceneCard As ScreenplayClasses.SceneCard
    ''' <summary>
    ''' Backing lists for the four grids, rebuilt by FillCharactersList, FillAttachmentList,
    ''' FillSetupsList and FillPayoffsList; each then sets the matching grid's RowCount to the
    ''' list's Count.
    ''' </summary>
    Private _Characters As New List(Of ScreenplayClasses.SceneCardCharacter)
    Private _Attachments As New List(Of ScreenplayClasses.SceneCardObject)
    Private _Setups As New List(Of ScreenplayClasses.SceneSetup)
    Private _Payoffs As New List(Of ScreenplayClasses.ScenePayoff)
    ''' <summary>
    ''' Raised only around the text-box writes in the SceneCard setter, and lowered before
    ''' SetEmotionalChangeTypeColor and the list rebuilds run.
    ''' </summary>
    Private _Skipit As Boolean = False
    Private _MouseDownPoint As Point
    Private _OriginalSize As Size
    Private _Resizing As Boolean
    Private _UnlinkedSetups As Boolean
    Private _UnlinkedPayoffs As Boolean
    Private _SelectedTab As RadioButton
    Private _BoardSections As GeneralClasses.BoardSections
    Private _ReadyToDrag As Boolean = False
    Private _PageNumberChanged As Boolean = False
    Private _BoardWidth As Integer
    Private _SelectedTabID As Int16

    Private _CharacterInEdit As ScreenplayClasses.SceneCardCharacter
    ''' <summary>
    ''' -1 means no character row is in edit; the attachment, set-up and pay-off row fields start at
    ''' -1 in the same way.
    ''' </summary>
    Private _CharacterRowInEdit As Int16 = -1
    Private _RowScopeCommit As Boolean = True
    Private _AttachmentInEdit As ScreenplayClasses.SceneCardObject
    Private _AttachmentRowInEdit As Int16 = -1
    Private _SetupInEdit As ScreenplayClasses.SceneSetup = Nothing
    Private _SetupRowInEdit As Int16 = -1
    Private _PayoffInEdit As ScreenplayClasses.ScenePayoff = Nothing
    Private _PayoffRowInEdit As Int16 = -1

    Private _ScriptElement As Int16 = 1
    Private _TextBoxes As New List(Of TextBox)
    Private _SelectedScriptParts As New List(Of ScreenplayClasses.ScriptPart)
    Private _SelectedTextBoxes As New List(Of TextBox)
    Private lastMouseLocation As Point
    Private insertingScriptParts As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' What frmSetupPayoffSelector lists: the set-ups or the pay-offs of the story.
    ''' </summary>
    Private Const ltSetup As Short = ScreenplayComponents.Setup
    Private Const ltPayoff As Short = ScreenplayComponents.PayOff

    Public Property Screenplay() As ScreenplayClasses.Screenplay
        Get
            Return _Screenplay
        End Get
        Set(value As ScreenplayClasses.Screenplay)
            _Screenplay = value
        End Set
    End Property

    Public Property BoardSections() As GeneralClasses.BoardSections
        Get
            Return _BoardSections
        End Get
        Set(value As GeneralClasses.BoardSections)
            _BoardSections = value
        End Set
    End Property

    ''' <summary>
    ''' The tab the next SceneCard assignment opens: 1 Notes, 2 Set-ups, 3 Pay-offs, 4 Characters,
    ''' 5 Attachments, 6 Script; 0 keeps the tab shown (Notes on a new card).
    ''' </summary>
    Public Property SelectedTabID() As Int16
        Get
            Return _SelectedTabID
        End Get
        Set(value As Int16)
            _SelectedTabID = value
        End Set
    End Property

    ''' <summary>
    ''' Shows the scene in every field, list and the script page. Screenplay and BoardSections must
    ''' be set first; setting the same card again refreshes what is shown.
    ''' </summary>
    Public Property SceneCard() As ScreenplayClasses.SceneCard
        Get
            Return _SceneCard
        End Get
        Set(value As ScreenplayClasses.SceneCard)
            ' The card is stored before the Nothing check, so assigning Nothing clears the
            ' property but leaves every field showing the previous scene.
            _SceneCard = value
            If _SceneCard Is Nothing Then Exit Property
            Try
                _Skipit = True
                txtSceneHeading.Text = _SceneCard.Heading
                txtSceneDescription.Text = _SceneCard.Description
                txtNotes.Text = _SceneCard.Notes
                txtPageNumber.Text = _SceneCard.PageNumber
                ' An empty conflict or emotional change shows the placeholder word instead, e.g.
                ' an empty Conflict puts "Conflict" in the box.
                txtConflict.Text = If(_SceneCard.Conflict = String.Empty, "Conflict", _SceneCard.Conflict)
                txtEmotionalChange.Text = If(_SceneCard.EmotionalChange = String.Empty, "Emotional Change", _SceneCard.EmotionalChange)
                ' A start or end never set holds the DateTime default and shows empty.
                txtSceneStart.Text = If(_SceneCard.StartDateTime = CDate("12:00:00 am"), String.Empty, Format(_SceneCard.StartDateTime, "g"))
                txtSceneEnd.Text = If(_SceneCard.EndDateTime = CDate("12:00:00 am"), String.Empty, Format(_SceneCard.EndDateTime, "g"))
                _Skipit = False
                SetEmotionalChangeTypeColor()

                ' Stripe i takes legend ID i; when ColorForColorCodeID returns Nothing for that
                ' ID, the stripe is white.
                Dim Stripes() As Label = {lblColor1, lblColor2, lblColor3, lblColor4, lblColor5, lblColor6}
                Dim ColorIDs() As Integer = {_SceneCard.ColorLegend1ID, _SceneCard.ColorLegend2ID, _SceneCard.ColorLegend3ID, _SceneCard.ColorLegend4ID, _SceneCard.ColorLegend5ID, _SceneCard.ColorLegend6ID}
                For i As Integer = 0 To 5
                    Dim cc As ScreenplayClasses.ColorCode = _Screenplay.ColorForColorCodeID(ColorIDs(i))
                    If cc Is Nothing Then
                        Stripes(i).BackColor = Color.White
                    Else
                        Stripes(i).BackColor = Color.FromArgb(cc.AlphaValue, cc.RedValue, cc.GreenValue, cc.BlueValue)
                    End If
                Next

                ' The foreground is always white; beat text that contains a hyphen gets the grey
                ' background, any other text the blue one.
                lblBeat.Text = _BoardSections.BeatLabelForBoardBeat(_SceneCard.CurrentBeatSection)
                lblBeat.ForeColor = Color.White
                If lblBeat.Text.Contains("-") Then
                    lblBeat.BackColor = Color.FromArgb(69, 69, 69)
                Else
                    lblBeat.BackColor = Color.FromArgb(65, 117, 139)
                End If

                ' Each list is rebuilt from the current Show All tick boxes, so refreshing the
                ' same card keeps the user's choices.
                RefillLocations()
                FillSetupsList()
                FillPayoffsList()
                FillCharactersList()
                FillAttachmentList()
                ConfigureIndicators()
                SetupScript()

                ' The array order maps tab ID to index ID - 1, e.g. SelectedTabID 3 checks
                ' optPayoffs. Notes is forced only when no tab has been chosen yet and none was
                ' requested. The ID is reset to 0 after use, so a later refresh keeps whatever tab
                ' is open. An ID above 6 throws and ends in the Catch.
                Dim Tabs() As RadioButton = {optNotes, optSetups, optPayoffs, optCharacters, optAttachments, optScript}
                If _SelectedTab Is Nothing AndAlso _SelectedTabID = 0 Then _SelectedTabID = 1
                If _SelectedTabID > 0 Then
                    Tabs(_SelectedTabID - 1).Checked = True
                    _SelectedTabID = 0
                End If
            Catch ex As Exception
                ' Any failure opens the error dialog modally with the database connection string
                ' as the file name; the setter then returns, leaving whatever had been filled
                ' before the failure.
                With frmError
                    .SerialNumber = My.Settings.SerialNumber
                    .FileName = _Screenplay.Database.ConnectionString
                    .ErrorMessage = "Error setting SceneCard in big scene card."
                    .ex = ex
                    .ShowDialog()
                End With
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Shows only the indicators that apply, packed from the left into the designer's places.
    ''' </summary>
    Public Sub ConfigureIndicators()
        Try
            Dim RM As New Resources.ResourceManager("RensaVan.Images", GetType(My.Resources.Images).Assembly)
            Dim Indicators() As Label = {lblCharacters, lblHasLocation, lblSetups, lblPayoffs}
            ' Shown(i) decides Indicators(i). Visible ones take the next free place in order, e.g.
            ' with no characters, a location, no set-ups and some pay-offs, lblHasLocation moves
            ' to 47 and lblPayoffs to 72; hidden ones keep their old Left.
            Dim Shown() As Boolean = {_SceneCard.SceneCardCharacters.Count > 0, _SceneCard.SceneLocationID > 0, _SceneCard.Setups.Count > 0, _SceneCard.Payoffs.Count > 0}
            Dim Places() As Integer = {47, 72, 94, 120}
            Dim Used As Integer = 0

            ' The set-up image is the "without" one if any set-up has ScenePayoffID 0, and the
            ' pay-off image is the "without" one if GetSetupForPayoff finds no set-up for any
            ' pay-off. Both images are set even when their labels end up hidden.
            lblSetups.Image = RM.GetObject(If(_SceneCard.Setups.Exists(Function(s) s.ScenePayoffID = 0), "SetupsWithOutPayoffs", "SetupsWithPayoffs"))
            lblPayoffs.Image = RM.GetObject(If(_SceneCard.Payoffs.Exists(Function(p) _Screenplay.GetSetupForPayoff(p.ScenePayoffID) Is Nothing), "PayoffsWithoutSetups", "PayoffsWithSetups"))
            For i As Integer = 0 To 3
                Indicators(i).Visible = Shown(i)
                If Shown(i) Then
                    Indicators(i).Left = Places(Used)
                    Used += 1
                End If
            Next
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _Screenplay.Database.ConnectionString
                .ErrorMessage = "Error configuring indicators in big scene card."
                .ex = ex
                .ShowDialog()
            End With
        End Try
    End Sub

    ''' <summary>
    ''' Reapplies fonts to the labels, the text boxes, then the set-up and pay-off grids.
    ''' </summary>
    Public Sub ResetFonts()
        SetLabelFont()
        SetTextFont()
        SetSetupsGridFont()
        SetPayoffsGridFont()
    End Sub

    ''' <summary>
    ''' The scene's characters; with Show All, every other character follows as an unsaved row
    ''' (ID 0) that a tick adds to the scene.
    ''' </summary>
    Private Sub FillCharactersList()
        ' A new list is built from the card's, so appending Show All rows leaves
        ' SceneCardCharacters itself unchanged; the character items are still shared with the
        ' card.
        _Characters = New List(Of ScreenplayClasses.SceneCardCharacter)(_SceneCard.SceneCardCharacters)
        If chkShowAllCharacters.Checked Then
            For Each Character As ScreenplayClasses.Character In _Screenplay.Characters
                If Not _SceneCard.SceneCardCharacters.Exists(Function(c) c.CharacterID = Character.CharacterID) Then
                    _Characters.Add(New ScreenplayClasses.SceneCardCharacter With {.CharacterID = Character.CharacterID, .Description = Character.Description})
                End If
            Next
        End If
        ' Dropping to 0 first makes the grid recreate every row, even when the new count equals
        ' the old one.
        grdCharacters.RowCount = 0
        grdCharacters.RowCount = _Characters.Count
    End Sub

    ''' <summary>
    ''' The scene's attachments; with Show All, every other attachment of the story as an unsaved
    ''' row (ID 0).
    ''' </summary>
    Private Sub FillAttachmentList()
        ' Copied like the character list, so the Show All rows never enter SceneCardObjects.
        _Attachments = New List(Of ScreenplayClasses.SceneCardObject)(_SceneCard.SceneCardObjects)
        If chkShowAllAttachments.Checked Then
            For Each Attached As ScreenplayClasses.AttachedObject In _Screenplay.AttachedObjects
                If Not _SceneCard.SceneCardObjects.Exists(Function(o) o.AttachedObjectID = Attached.AttachedObjectID) Then
                    _Attachments.Add(New ScreenplayClasses.SceneCardObject With {.AttachedObjectID = Attached.AttachedObjectID})
                End If
            Next
        End If
        ' Same reset to 0 as the character grid, so rows are rebuilt even at an unchanged count.
        grdAttachments.RowCount = 0
        grdAttachments.RowCount = _Attachments.Count
    End Sub

    ''' <summary>
    ''' The scene's set-ups; with Show All, also those on no scene yet, which a tick brings in.
    ''' </summary>
    Private Sub FillSetupsList()
        ' Filters the story's SceneSetups, not the card's Setups. For scene 12 with Show All off,
        ' only set-ups with SceneCardID 12 are listed; with it on, those with SceneCardID 0 follow
        ' as well. FindAll returns a new list, so row order follows the story's list.
        _Setups = _Screenplay.SceneSetups.FindAll(Function(s) s.SceneCardID = _SceneCard.SceneCardID OrElse (chkSetupsShowAll.Checked AndAlso s.SceneCardID = 0))
        grdSetups.RowCount = 0
        grdSetups.RowCount = _Setups.Count
    End Sub

    Private Sub FillPayoffsList()
        ' The same rule for pay-offs: this scene's pay-offs, plus those with SceneCardID 0 when
        ' Show All is ticked.
        _Payoffs = _Screenplay.ScenePayoffs.FindAll(Function(p) p.SceneCardID = _SceneCard.SceneCardID OrElse (chkPayoffsShowAll.Checked AndAlso p.SceneCardID = 0))
        grdPayoffs.RowCount = 0
        grdPayoffs.RowCount = _Payoffs.Count
    End Sub

    ''' <summary>
    ''' 0 is white, 1 lime green and 2 red, as on the board's cards.
    ''' </summary>
    Private Sub SetEmotionalChangeTypeColor()
        ' A value outside the three listed cases leaves the label's colour as it was.
        Select Case _SceneCard.EmotionalChangeType
            Case CommonEnumerations.SceneEmotionalChangeType.NotSet
                lblEmotionalChangeType.BackColor = Color.White
            Case CommonEnumerations.SceneEmotionalChangeType.Positive
                lblEmotionalChangeType.BackColor = Color.LimeGreen
            Case CommonEnumerations.SceneEmotionalChangeType.Negative
                lblEmotionalChangeType.BackColor = Color.Red
        End Select
    End Sub

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' The designer's component container is disposed only on an explicit Dispose and when
            ' it was created; the base class is disposed in every case through Finally.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
