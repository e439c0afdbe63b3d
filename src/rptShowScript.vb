' Renders a screenplay as an ActiveReports report, producing one detail row for each entry in
' Paragraphs. FetchData walks the list with a row counter and copies the current paragraph's text
' into the detail text boxes. Detail1_Format then positions, sizes and hides those boxes according
' to the same paragraph's element type. Both handlers share _CurrentParagraph, so formatting
' depends on FetchData having set it for the row. Screenplay and Paragraphs are public fields that
' must be assigned before the report runs, and the page header takes its title from Screenplay.
Imports DataDynamics.ActiveReports

Public Class rptShowScript

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Screenplay supplies both the title and the per-element indents used for layout, while
    ''' Paragraphs is the row source, read in list order.
    ''' </summary>
    Public Screenplay As ScreenplayClasses.Screenplay
    Public Paragraphs As List(Of GeneralClasses.ScriptParagraph)
    ''' <summary>
    ''' Set by FetchData for each row and read by Detail1_Format, which is what links a row's text
    ''' to its layout.
    ''' </summary>
    Private _CurrentParagraph As GeneralClasses.ScriptParagraph
    ''' <summary>
    ''' Index of the next paragraph to emit, starting at zero. Because it is held as a Short, it can
    ''' count only up to 32767.
    ''' </summary>
    Private _RowCounter As Short = 0

    ''' <summary>
    ''' Acts as an unbound data source, supplying one paragraph per call until it reports EOF.
    ''' </summary>
    Private Sub rptShowScript_FetchData(sender As Object, eArgs As FetchEventArgs) Handles Me.FetchData

        ' Ends the data when the list is empty or fully consumed. For example, with 3 paragraphs
        ' the fourth call sees a counter of 3 and sets EOF.
        If Paragraphs.Count = 0 Or _RowCounter >= Paragraphs.Count Then
            eArgs.EOF = True
            Exit Sub
        End If

        _CurrentParagraph = Paragraphs(_RowCounter)
        ' Single-block types go into the first box, with two trailing line breaks that leave a
        ' blank gap after the block.
        Select Case _CurrentParagraph.ElementType
            Case "Scene Heading"
                txtFirstLine.Text = _CurrentParagraph.ParagraphText + vbCrLf + vbCrLf
            Case "Action"
                txtFirstLine.Text = _CurrentParagraph.ParagraphText + vbCrLf + vbCrLf
            ' The character name goes on the first line. A non-empty parenthetical takes the
            ' second line and pushes the speech down to the third.
            Case "Dialogue"
                txtFirstLine.Text = _CurrentParagraph.Character
                If _CurrentParagraph.Parenthetical <> String.Empty Then
                    txtSecondLine.Text = _CurrentParagraph.Parenthetical
                    txtThirdLine.Text = _CurrentParagraph.ParagraphText + vbCrLf + vbCrLf
                Else
                    txtSecondLine.Text = _CurrentParagraph.ParagraphText + vbCrLf + vbCrLf
                End If
            Case "Dual Dialogue"
                txtFirstLine.Text = _CurrentParagraph.Character
                If _CurrentParagraph.Parenthetical <> String.Empty Then
                    txtSecondLine.Text = _CurrentParagraph.Parenthetical
                    txtThirdLine.Text = _CurrentParagraph.ParagraphText + vbCrLf + vbCrLf
                Else
                    txtSecondLine.Text = _CurrentParagraph.ParagraphText + vbCrLf + vbCrLf
                End If

                ' The right-hand speaker is filled from the second set of fields, using the same
                ' parenthetical rule as the left.
                txtFirstLine2.Text = _CurrentParagraph.Character2
                If _CurrentParagraph.Parenthetical2 <> String.Empty Then
                    txtSecondLine2.Text = _CurrentParagraph.Parenthetical2
                    txtThirdLine2.Text = _CurrentParagraph.ParagraphText2 + vbCrLf + vbCrLf
                Else
                    txtSecondLine2.Text = _CurrentParagraph.ParagraphText2 + vbCrLf + vbCrLf
                End If
            Case "Transition"
                txtFirstLine.Text = _CurrentParagraph.ParagraphText + vbCrLf + vbCrLf
        End Select

        ' The counter advances only after a row has been filled, so each paragraph is emitted
        ' exactly once.
        _RowCounter += 1

        eArgs.EOF = False

    End Sub

    Private Sub ReportHeader1_Format(sender As Object, e As EventArgs)

    End Sub

    Private Sub Detail1_Format(sender As Object, e As EventArgs) Handles Detail1.Format
        Dim obj As ScreenplayClasses.ScriptElement = Nothing

        ' The right-hand boxes are hidden on every row and shown again only in the dual dialogue
        ' branch, so they never carry over from an earlier row.
        Me.txtFirstLine2.Visible = False
        Me.txtSecondLine2.Visible = False
        Me.txtThirdLine2.Visible = False

        ' For the indent-driven types, a box's Left is the element's LeftIndent and its Width is
        ' RightIndent minus LeftIndent. For example, indents of 1.5 and 7.5 give a width of 6.0.
        Select Case _CurrentParagraph.ElementType
            Case "Scene Heading"
                obj = Screenplay.ElementForType("Scene Heading")
                Me.txtFirstLine.Left = obj.LeftIndent
                Me.txtFirstLine.Width = obj.RightIndent - obj.LeftIndent
                Me.txtFirstLine.Alignment = TextAlignment.Left

                Me.txtSecondLine.Visible = False
                Me.txtThirdLine.Visible = False

            Case "Action"
                obj = Screenplay.ElementForType("Action")
                Me.txtFirstLine.Left = obj.LeftIndent
                Me.txtFirstLine.Width = obj.RightIndent - obj.LeftIndent
                Me.txtFirstLine.Alignment = TextAlignment.Left

                Me.txtSecondLine.Visible = False
                Me.txtThirdLine.Visible = False

            Case "Dialogue"
                ' The first line uses the Character indents, and the speech uses the Dialogue
                ' indents whether it lands on the second or third line.
                obj = Screenplay.ElementForType("Character")
                Me.txtFirstLine.Left = obj.LeftIndent
                Me.txtFirstLine.Width = obj.RightIndent - obj.LeftIndent
                Me.txtFirstLine.Alignment = TextAlignment.Left

                If _CurrentParagraph.Parenthetical <> String.Empty Then
                    obj = Screenplay.ElementForType("Parenthetical")
                    Me.txtSecondLine.Left = obj.LeftIndent
                    Me.txtSecondLine.Width = obj.RightIndent - obj.LeftIndent
                    Me.txtSecondLine.Visible = True
                    Me.txtSecondLine.Alignment = TextAlignment.Left

                    obj = Screenplay.ElementForType("Dialogue")
                    Me.txtThirdLine.Left = obj.LeftIndent
                    Me.txtThirdLine.Width = obj.RightIndent - obj.LeftIndent
                    Me.txtThirdLine.Alignment = TextAlignment.Left
                    Me.txtThirdLine.Visible = True
                Else
                    obj = Screenplay.ElementForType("Dialogue")
                    Me.txtSecondLine.Left = obj.LeftIndent
                    Me.txtSecondLine.Width = obj.RightIndent - obj.LeftIndent
                    Me.txtSecondLine.Alignment = TextAlignment.Left
                    Me.txtSecondLine.Visible = True
                    Me.txtThirdLine.Visible = False

                End If

            ' Dual dialogue uses fixed positions instead of element indents. Speech runs from 1.5
            ' to 4.5 on the left and from 4.5 to 7.5 on the right, names start at 2.5 and 5.5, and
            ' parentheticals start at 3.0 and 6.0.
            Case "Dual Dialogue"
                Me.txtFirstLine.Left = 2.5
                Me.txtFirstLine.Width = 2.0
                Me.txtFirstLine.Alignment = TextAlignment.Left
                If _CurrentParagraph.Parenthetical <> String.Empty Then
                    Me.txtSecondLine.Left = 3.0
                    Me.txtSecondLine.Width = 2.0
                    Me.txtSecondLine.Alignment = TextAlignment.Left
                    Me.txtSecondLine.Visible = True
                    Me.txtThirdLine.Left = 1.5
                    Me.txtThirdLine.Width = 3.0
                    Me.txtThirdLine.Alignment = TextAlignment.Left
                    Me.txtThirdLine.Visible = True
                Else
                    Me.txtSecondLine.Left = 1.5
                    Me.txtSecondLine.Width = 3.0
                    Me.txtSecondLine.Alignment = TextAlignment.Left
                    Me.txtSecondLine.Visible = True
                    Me.txtThirdLine.Visible = False
                End If

                ' When there is no second character, this block is skipped and the right-hand
                ' boxes stay hidden from the reset above.
                If _CurrentParagraph.Character2 <> String.Empty Then
                    Me.txtFirstLine2.Left = 5.5
                    Me.txtFirstLine2.Width = 2.0
                    Me.txtFirstLine2.Alignment = TextAlignment.Left
                    Me.txtFirstLine2.Visible = True

                    If _CurrentParagraph.Parenthetical2 <> String.Empty Then
                        Me.txtSecondLine2.Left = 6.0
                        Me.txtSecondLine2.Width = 2.0
                        Me.txtSecondLine2.Visible = True
                        Me.txtThirdLine2.Left = 4.5
                        Me.txtThirdLine2.Width = 3.0
                        Me.txtThirdLine2.Alignment = TextAlignment.Left
                        Me.txtThirdLine2.Visible = True
                    Else
                        Me.txtSecondLine2.Left = 4.5
                        Me.txtSecondLine2.Width = 3.0
                        Me.txtSecondLine2.Visible = True
                        Me.txtThirdLine2.Visible = False
                    End If
                End If

            Case "Transition"
                obj = Screenplay.ElementForType("Transition")
                Me.txtFirstLine.Left = obj.LeftIndent
                Me.txtFirstLine.Width = obj.RightIndent - obj.LeftIndent
                Me.txtFirstLine.Alignment = TextAlignment.Left

                Me.txtSecondLine.Visible = False
                Me.txtThirdLine.Visible = False
        End Select

    End Sub

    ''' <summary>
    ''' Runs for each page header, repeating the screenplay title on every page.
    ''' </summary>
    Private Sub PageHeader1_Format(sender As Object, e As EventArgs) Handles PageHeader1.Format
        Me.txtTitle.Text = Screenplay.ScreenplayTitle
    End Sub
End Class
