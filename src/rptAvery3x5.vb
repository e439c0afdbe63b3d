' Prints scene cards from a caller-filled Scenes list, one detail row per card. DataInitialize
' registers three bound fields. FetchData then walks Scenes by a private counter, filling the
' description, notes and characters text boxes and the field values for each card, and signals EOF
' at the end of the list. After each detail is laid out, BeforePrint copies the text boxes' height
' and bottom positions into public fields. Scenes and the Include flags must be set before the
' report runs.
Option Strict On
Option Explicit On
Imports System.Collections.Generic
Partial Public Class rptAvery3x5
    Inherits DataDynamics.ActiveReports.ActiveReport

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public Screenplay As ScreenplayClasses.Screenplay
    Public Scenes As New List(Of ScreenplayClasses.SceneCard)
    ''' <summary>
    ''' Index into Scenes of the next card FetchData returns; being a Short, it can hold at most
    ''' 32767.
    ''' </summary>
    Dim _RowCounter As Short = 0
    Dim _CurrentScene As ScreenplayClasses.SceneCard
    Public IncludeNotes As Boolean
    Public IncludeCharacters As Boolean
    Public DescriptionHeight As Single
    Public NotesLabelBottom As Single
    Public NotesBottom As Single
    Public CharacterLabelBottom As Single
    Public CharactersBottom As Single
    Public CharactersDescription As String

    Private Sub rptAvery3x5_DataInitialize(sender As Object, e As System.EventArgs) Handles Me.DataInitialize
        Me.Fields.Add("SceneCardID")
        Me.Fields.Add("SceneHeading")
        Me.Fields.Add("PageNumber")
    End Sub

    Private Sub rptAvery3x5_FetchData(sender As Object, eArgs As DataDynamics.ActiveReports.ActiveReport.FetchEventArgs) Handles Me.FetchData
        ' Ends the data on an empty list or once every card has been fetched: with 3 cards, calls
        ' at counter 0, 1 and 2 return rows, and the fourth sees 3 >= 3.
        If Me.Scenes.Count = 0 Or _RowCounter >= Me.Scenes.Count Then
            eArgs.EOF = True
            Return
        End If

        Dim card As ScreenplayClasses.SceneCard = Me.Scenes.Item(_RowCounter)
        _CurrentScene = card

        '// Set the card description
        Me.txtDescription.Text = card.Description

        If Me.IncludeNotes Then
            Me.txtNotes.Text = card.Notes
            ' The label appears only when notes exist and begin on this card, so a continuation
            ' card shows its notes without the label.
            If card.Notes.Length > 0 And card.NotesStartedOnPreviousCard = False Then
                Me.txtNotesLabel.Text = "Notes:"
            Else
                Me.txtNotesLabel.Text = String.Empty
            End If
        Else
            Me.txtNotesLabel.Text = String.Empty
            Me.txtNotes.Text = String.Empty
        End If

        If Me.IncludeCharacters Then
            Me.txtCharacters.Text = card.CharactersInSceneDescription
            ' Same rule as notes: continued character lists print without their label.
            If card.CharactersInSceneDescription.Length > 0 And card.CharactersStartedOnPreviousCard = False Then
                Me.txtCharactersLabel.Text = "Characters:"
            Else
                Me.txtCharactersLabel.Text = String.Empty
            End If
        Else
            Me.txtCharactersLabel.Text = String.Empty
            Me.txtCharacters.Text = String.Empty
        End If

        Me.Fields("SceneCardID").Value = card.SceneCardID
        ' With no footer the extended-scene count is appended, so heading "INT. HOUSE" with count
        ' 2 becomes "INT. HOUSE (2)".
        If card.DrawSceneCardFooter = False Then
            Me.Fields("SceneHeading").Value = card.Heading & " (" & card.ExtendedSceneCount.ToString & ")"
        Else
            Me.Fields("SceneHeading").Value = card.Heading
        End If

        Me.Fields("PageNumber").Value = card.PageNumber

        ' Advanced only after the card is loaded, so the next call reads the following card.
        _RowCounter += 1S
        eArgs.EOF = False

    End Sub

    Private Sub rptAvery3x5_ReportStart(sender As Object, e As EventArgs) Handles Me.ReportStart

    End Sub

    Private Sub GroupFooter1_Format(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' Records the current card's measured text box sizes after layout.
    ''' </summary>
    Private Sub Detail1_BeforePrint(sender As Object, e As EventArgs) Handles Detail1.BeforePrint
        DescriptionHeight = txtDescription.Height
        NotesLabelBottom = txtNotesLabel.Top + txtNotesLabel.Height
        NotesBottom = txtNotes.Top + txtNotes.Height
        CharacterLabelBottom = txtCharactersLabel.Top + txtCharactersLabel.Height
        CharactersBottom = txtCharacters.Top + txtCharacters.Height
    End Sub

    Private Sub GroupHeader1_Format(sender As Object, e As EventArgs)

    End Sub

    Private Sub Detail1_Format(sender As Object, e As EventArgs) Handles Detail1.Format
        If Me.Scenes.Count = 0 Or _RowCounter >= Me.Scenes.Count Then
        End If
    End Sub
End Class
