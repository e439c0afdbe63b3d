' Prints one card per scene in Scenes through an unbound ActiveReports data source. DataInitialize
' declares the field names, FetchData supplies one scene per call and moves the shared _RowCounter
' cursor forward, and the format and print handlers then color the emotional-change label and six
' legend swatches and hide optional sections. Scenes, IncludeNotes and IncludeCharacters must be
' set before the report runs. Screenplay is also needed before then, because any color ID above
' zero is looked up through it.
Imports DataDynamics.ActiveReports
Imports DataDynamics.ActiveReports.Document
Imports RensaVan.ScreenplayClasses

Partial Public Class rptIndividual3x5
    Public Screenplay As Screenplay
    Public Scenes As New List(Of ScreenplayClasses.SceneCard)
    ''' <summary>
    ''' Index of the next scene FetchData will hand out; it goes up by one for each row delivered.
    ''' </summary>
    Private _RowCounter As Int16 = 0
    Private _CurrentScene As ScreenplayClasses.SceneCard
    ''' <summary>
    ''' Read both in FetchData, which fills the text box, and in Detail1_BeforePrint, which hides
    ''' the section.
    ''' </summary>
    Public IncludeNotes As Boolean
    Public IncludeCharacters As Boolean

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' These names must match the keys FetchData writes through Fields.Item, or those lookups will
    ''' not find a field.
    ''' </summary>
    Private Sub rptIndividual3x5_DataInitialize(ByVal sender As Object, ByVal e As EventArgs) _
                                               Handles Me.DataInitialize
        Me.Fields.Add("SceneCardID")
        Me.Fields.Add("SceneHeading")
        Me.Fields.Add("PageNumber")

        Me.Fields.Add("EmotionalChange")
        Me.Fields.Add("Conflict")
        Me.Fields.Add("EmotionalChangeType")
        Me.Fields.Add("Color1")
        Me.Fields.Add("Color2")
        Me.Fields.Add("Color3")
        Me.Fields.Add("Color4")
        Me.Fields.Add("Color5")
        Me.Fields.Add("Color6")
    End Sub

    ''' <summary>
    ''' The engine calls this once per row until EOF is True. With three scenes, calls with the
    ''' counter at 0, 1 and 2 each return a row, and the fourth call ends the data.
    ''' </summary>
    Private Sub rptIndividual3x5_FetchData(ByVal sender As Object, ByVal eArgs As FetchEventArgs) _
        Handles Me.FetchData

        Dim scene As ScreenplayClasses.SceneCard
        ' An empty list ends the report on the first call, before any scene is read.
        If (Scenes.Count = 0) Or (_RowCounter >= Scenes.Count) Then
            eArgs.EOF = True
            Exit Sub
        End If

        scene = Scenes.Item(_RowCounter)
        _CurrentScene = scene

        ' These text boxes are set directly rather than through Fields. Notes and characters are
        ' only filled when their flag is on.
        txtDescription.Text = scene.Description
        If IncludeNotes = True Then
            txtNotes.Text = scene.Notes
        End If
        If IncludeCharacters Then
            txtCharacters.Text = scene.CharactersInSceneDescription
        End If

        Me.Fields.Item("SceneCardID").Value = scene.SceneCardID
        Me.Fields.Item("SceneHeading").Value = scene.Heading
        Me.Fields.Item("PageNumber").Value = scene.PageNumber

        Me.Fields.Item("EmotionalChange").Value = scene.EmotionalChange
        Me.Fields.Item("Conflict").Value = scene.Conflict
        Me.Fields.Item("EmotionalChangeType").Value = scene.EmotionalChangeType
        Me.Fields.Item("Color1").Value = scene.ColorLegend1ID
        Me.Fields.Item("Color2").Value = scene.ColorLegend2ID
        Me.Fields.Item("Color3").Value = scene.ColorLegend3ID
        Me.Fields.Item("Color4").Value = scene.ColorLegend4ID
        Me.Fields.Item("Color5").Value = scene.ColorLegend5ID
        Me.Fields.Item("Color6").Value = scene.ColorLegend6ID

        ' Advancing before returning makes the next call fetch the following scene.
        _RowCounter += 1
        eArgs.EOF = False
    End Sub

    Private Sub rptIndividual3x5_ReportStart(ByVal sender As Object, ByVal e As EventArgs) Handles Me.ReportStart

    End Sub

    Private Sub GroupFooter1_Format(ByVal sender As Object, ByVal e As EventArgs) Handles GroupFooter1.Format
        ' The type's text is read as an integer. A value outside the three listed cases leaves the
        ' label's previous BackColor as it is.
        Select Case CInt(txtEmotionalChangeType.Text)
            Case CommonEnumerations.SceneEmotionalChangeType.NotSet
                lblEmotionalChange.BackColor = Color.White
            Case CommonEnumerations.SceneEmotionalChangeType.Positive
                lblEmotionalChange.BackColor = Color.LimeGreen
            Case CommonEnumerations.SceneEmotionalChangeType.Negative
                lblEmotionalChange.BackColor = Color.Red
        End Select

        ' For each of the six slots, an ID above zero is looked up in Screenplay and its alpha,
        ' red, green and blue values build the swatch color. For example, txtColor3 holding "0"
        ' makes shp3 white.
        Dim legendColor As ColorCode = Nothing

        If CInt(txtColor1.Text) > 0 Then
            legendColor = Screenplay.ColorForColorCodeID(CInt(txtColor1.Text))
            shp1.BackColor = Color.FromArgb(legendColor.AlphaValue, legendColor.RedValue, legendColor.GreenValue, legendColor.BlueValue)
        Else
            shp1.BackColor = Color.White
        End If

        If CInt(txtColor2.Text) > 0 Then
            legendColor = Screenplay.ColorForColorCodeID(CInt(txtColor2.Text))
            shp2.BackColor = Color.FromArgb(legendColor.AlphaValue, legendColor.RedValue, legendColor.GreenValue, legendColor.BlueValue)
        Else
            shp2.BackColor = Color.White
        End If

        If CInt(txtColor3.Text) > 0 Then
            legendColor = Screenplay.ColorForColorCodeID(CInt(txtColor3.Text))
            shp3.BackColor = Color.FromArgb(legendColor.AlphaValue, legendColor.RedValue, legendColor.GreenValue, legendColor.BlueValue)
        Else
            shp3.BackColor = Color.White
        End If

        If CInt(txtColor4.Text) > 0 Then
            legendColor = Screenplay.ColorForColorCodeID(CInt(txtColor4.Text))
            shp4.BackColor = Color.FromArgb(legendColor.AlphaValue, legendColor.RedValue, legendColor.GreenValue, legendColor.BlueValue)
        Else
            shp4.BackColor = Color.White
        End If

        If CInt(txtColor5.Text) > 0 Then
            legendColor = Screenplay.ColorForColorCodeID(CInt(txtColor5.Text))
            shp5.BackColor = Color.FromArgb(legendColor.AlphaValue, legendColor.RedValue, legendColor.GreenValue, legendColor.BlueValue)
        Else
            shp5.BackColor = Color.White
        End If

        If CInt(txtColor6.Text) > 0 Then
            legendColor = Screenplay.ColorForColorCodeID(CInt(txtColor6.Text))
            shp6.BackColor = Color.FromArgb(legendColor.AlphaValue, legendColor.RedValue, legendColor.GreenValue, legendColor.BlueValue)
        Else
            shp6.BackColor = Color.White
        End If

    End Sub


    ''' <summary>
    ''' Only hides the label, text and line of a disabled section. Nothing here sets Visible back to
    ''' True.
    ''' </summary>
    Private Sub Detail1_BeforePrint(ByVal sender As Object, ByVal e As EventArgs) Handles Detail1.BeforePrint

        If Not IncludeNotes Then
            lblNotes.Visible = False
            txtNotes.Visible = False
            lneNotes.Visible = False
        End If
        If Not IncludeCharacters Then
            lblCharacters.Visible = False
            txtCharacters.Visible = False
            lneCharacters.Visible = False
        End If
    End Sub
End Class
