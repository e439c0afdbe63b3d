' Lists the color legend entries set on a scene card as the rows of an unbound ActiveReports
' subreport. DataInitialize counts the nonzero ColorLegend IDs once. Each FetchData call then
' walks slots 1 to 6 to find the next used one, looks up its ColorCode through Screenplay and
' fills the description. Detail1_Format paints the swatch from the same _CurrentColor field.
' Screenplay and SceneCard must be set before the report runs.
Option Explicit On

Imports DataDynamics.ActiveReports
Imports DataDynamics.ActiveReports.Document
Imports RensaVan.ScreenplayClasses

Public Class srptColorCoding

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public Screenplay As Screenplay
    Public SceneCard As ScreenplayClasses.SceneCard

    ''' <summary>
    ''' Rows already fetched, which is also the zero-based index, among used slots, of the slot the
    ''' next fetch returns.
    ''' </summary>
    Private _RowCounter As Integer = 0
    ''' <summary>
    ''' Number of legend slots whose ID is above zero, which fixes how many rows the report gets.
    ''' </summary>
    Private _ColorsUsed As Int16 = 0
    Private _CurrentColor As ColorCode

    Private Sub srptColorCoding_DataInitialize(sender As Object, e As EventArgs) Handles Me.DataInitialize
        'Figure out how many rows we are going to have.
        If Me.SceneCard.ColorLegend1ID > 0 Then _ColorsUsed += 1
        If Me.SceneCard.ColorLegend2ID > 0 Then _ColorsUsed += 1
        If Me.SceneCard.ColorLegend3ID > 0 Then _ColorsUsed += 1
        If Me.SceneCard.ColorLegend4ID > 0 Then _ColorsUsed += 1
        If Me.SceneCard.ColorLegend5ID > 0 Then _ColorsUsed += 1
        If Me.SceneCard.ColorLegend6ID > 0 Then _ColorsUsed += 1
    End Sub

    Private Sub srptColorCoding_FetchData(ByVal sender As Object, ByVal eArgs As DataDynamics.ActiveReports.ActiveReport.FetchEventArgs) Handles Me.FetchData
        ' Setting EOF ends the detail rows, so with no colors the subreport prints none.
        If _ColorsUsed = 0 Or _RowCounter >= _ColorsUsed Then
            eArgs.EOF = True
            Exit Sub
        End If

        ' Counts the used slots passed so far; the slot where it equals _RowCounter is kept. With
        ' slots 2 and 5 set, the second call passes slot 2 (CurrentRow goes from 0 to 1) and stops
        ' on slot 5.
        Dim CurrentRow As Integer = 0
        For i As Integer = 0 To _RowCounter
            If Me.SceneCard.ColorLegend1ID > 0 Then
                _CurrentColor = Me.Screenplay.ColorForColorCodeID(Me.SceneCard.ColorLegend1ID)
                If CurrentRow = _RowCounter Then Exit For
                CurrentRow += 1
            End If

            If Me.SceneCard.ColorLegend2ID > 0 Then
                _CurrentColor = Me.Screenplay.ColorForColorCodeID(Me.SceneCard.ColorLegend2ID)
                If CurrentRow = _RowCounter Then Exit For
                CurrentRow += 1
            End If

            If Me.SceneCard.ColorLegend3ID > 0 Then
                _CurrentColor = Me.Screenplay.ColorForColorCodeID(Me.SceneCard.ColorLegend3ID)
                If CurrentRow = _RowCounter Then Exit For
                CurrentRow += 1
            End If

            If Me.SceneCard.ColorLegend4ID > 0 Then
                _CurrentColor = Me.Screenplay.ColorForColorCodeID(Me.SceneCard.ColorLegend4ID)
                If CurrentRow = _RowCounter Then Exit For
                CurrentRow += 1
            End If

            If Me.SceneCard.ColorLegend5ID > 0 Then
                _CurrentColor = Me.Screenplay.ColorForColorCodeID(Me.SceneCard.ColorLegend5ID)
                If CurrentRow = _RowCounter Then Exit For
                CurrentRow += 1
            End If

            If Me.SceneCard.ColorLegend6ID > 0 Then
                _CurrentColor = Me.Screenplay.ColorForColorCodeID(Me.SceneCard.ColorLegend6ID)
                If CurrentRow = _RowCounter Then Exit For
                CurrentRow += 1
            End If
        Next i

        ' When the lookup gives Nothing, the text box keeps its previous value.
        If _CurrentColor IsNot Nothing Then
            txtDescription.Text = _CurrentColor.Description
        End If

        _RowCounter += 1

        eArgs.EOF = False
    End Sub

    Private Sub Detail1_Format(sender As Object, e As EventArgs) Handles Detail1.Format
        If _CurrentColor IsNot Nothing Then
            ' Builds the swatch color from the ARGB parts of the ColorCode fetched for this row.
            Me.shpColor.BackColor = Color.FromArgb(_CurrentColor.AlphaValue, _CurrentColor.RedValue, _CurrentColor.GreenValue, _CurrentColor.BlueValue)
        End If
    End Sub
End Class
