' Stand-in for the ActiveReports report controls (text box, label, line, picture, report info, rich
' text box, shape, sub-report): their designer properties, their size after layout and what each
' draws on a page. Positions and sizes are in inches.
Imports System.ComponentModel
Imports System.Drawing
Imports System.IO
Imports DocNs = DataDynamics.ActiveReports.Document

Namespace DataDynamics.ActiveReports

    Public MustInherit Class ARControl
        Implements ISupportInitialize

        Public Property Name As String
        Public Property Left As Single
        Public Property Top As Single
        Public Property Width As Single
        Public Property Height As Single
        Public Property Visible As Boolean = True

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        ''' <summary>Takes this row's value of the control's DataField, if it has one.</summary>
        Friend Overridable Sub Bind(values As Dictionary(Of String, Object))
        End Sub

        ''' <summary>The height the control takes once its content is known.</summary>
        Friend Overridable Function LaidOutHeight(report As ActiveReport) As Single
            Return Height
        End Function

        ''' <summary>Draws the control on the page; (x, y) is the section's top left.</summary>
        Friend MustOverride Sub Emit(report As ActiveReport, page As DocNs.Page, x As Single, y As Single, sectionHeight As Single)

        Friend Function Bounds(x As Single, y As Single) As RectangleF
            Return New RectangleF(x + Left, y + Top, Width, Height)
        End Function
    End Class

    Public Class TextBox
        Inherits ARControl
        Private _Alignment As TextAlignment?

        Public Property Text As String
        Public Property Style As String
        Public Property CanGrow As Boolean = True
        Public Property CanShrink As Boolean
        Public Property MultiLine As Boolean = True
        Public Property DataField As String = String.Empty

        ''' <summary>The text-align of the Style until set.</summary>
        Public Property Alignment As TextAlignment
            Get
                Return If(_Alignment, Css.Resolve(Style).Align)
            End Get
            Set(value As TextAlignment)
                _Alignment = value
            End Set
        End Property

        Private Function Content() As String
            If MultiLine OrElse Text Is Nothing Then Return Text
            Return Text.Replace(vbCrLf, " ").Replace(vbLf, " ").Replace(vbCr, " ")
        End Function

        Friend Overrides Sub Bind(values As Dictionary(Of String, Object))
            If DataField <> String.Empty AndAlso values.ContainsKey(DataField) Then Text = Convert.ToString(values(DataField))
        End Sub

        Friend Overrides Function LaidOutHeight(report As ActiveReport) As Single
            Dim st = report.StyleOf(Style)
            Dim need = Css.Wrap(Content(), st.Font, Width, Not st.NoWrap).Count * Css.LineHeight(st.Font)
            If (need > Height AndAlso CanGrow) OrElse (need < Height AndAlso CanShrink) Then Return need
            Return Height
        End Function

        Friend Overrides Sub Emit(report As ActiveReport, page As DocNs.Page, x As Single, y As Single, sectionHeight As Single)
            Dim st = report.StyleOf(Style)
            page.AddText(Content(), st.Font, st.Color, If(_Alignment, st.Align), Bounds(x, y), Not st.NoWrap, False)
        End Sub
    End Class

    Public Class Label
        Inherits ARControl
        Public Property Text As String
        Public Property Style As String
        Public Property HyperLink As String
        Public Property BackColor As Color = Color.Transparent

        ''' <summary>
        ''' HyperLink is never read when drawing, so the label's text carries no link on the page,
        ''' unlike ActiveReports, where a label's hyperlink stays clickable in the viewer and in
        ''' exports.
        ''' </summary>
        Friend Overrides Sub Emit(report As ActiveReport, page As DocNs.Page, x As Single, y As Single, sectionHeight As Single)
            Dim st = report.StyleOf(Style)
            If BackColor.A > 0 Then page.AddRect(Bounds(x, y), BackColor, False)
            page.AddText(Text, st.Font, st.Color, st.Align, Bounds(x, y), Not st.NoWrap, False)
        End Sub
    End Class

    ''' <summary>Runs from (X1, Y1) to (X2, Y2), moved with the control's laid-out Top.</summary>
    Public Class Line
        Inherits ARControl
        Public Property X1 As Single
        Public Property X2 As Single
        Public Property Y1 As Single
        Public Property Y2 As Single
        Public Property LineWeight As Single = 1
        ''' <summary>Keeps the lower end on the bottom of a section that grows.</summary>
        Public Property AnchorBottom As Boolean

        Private _DesignTop As Single

        Friend Overrides Function LaidOutHeight(report As ActiveReport) As Single
            _DesignTop = Top
            Return Height
        End Function

        Friend Overrides Sub Emit(report As ActiveReport, page As DocNs.Page, x As Single, y As Single, sectionHeight As Single)
            Dim dy = Top - _DesignTop
            Dim ya = Y1 + dy, yb = Y2 + dy
            If AnchorBottom Then
                If ya > yb Then ya = sectionHeight Else yb = sectionHeight
            End If
            page.AddLine(x + X1, y + ya, x + X2, y + yb, Color.Black, LineWeight)
        End Sub
    End Class

    Public Class Picture
        Inherits ARControl
        Private _ImageData As Stream

        Public Property Image As Image
        Public Property SizeMode As SizeModes
        Public Property LineColor As Color
        Public Property LineWeight As Single
        Public Property HyperLink As String

        ''' <summary>The image file's bytes; setting it loads Image.</summary>
        Public Property ImageData As Stream
            Get
                Return _ImageData
            End Get
            Set(value As Stream)
                _ImageData = value
                Image = If(value Is Nothing, Nothing, System.Drawing.Image.FromStream(value))
            End Set
        End Property

        Friend Overrides Sub Emit(report As ActiveReport, page As DocNs.Page, x As Single, y As Single, sectionHeight As Single)
            If Image Is Nothing Then Return
            Dim box = Bounds(x, y)
            Dim w = Css.NaturalSize(Image).Width, h = Css.NaturalSize(Image).Height
            Select Case SizeMode
                Case SizeModes.Stretch
                    page.AddImage(Image, box, RectangleF.Empty)
                Case SizeModes.Zoom
                    Dim scale = Math.Min(box.Width / w, box.Height / h)
                    page.AddImage(Image, New RectangleF(box.X + (box.Width - w * scale) / 2, box.Y + (box.Height - h * scale) / 2, w * scale, h * scale), RectangleF.Empty)
                Case Else
                    page.AddImage(Image, New RectangleF(box.X, box.Y, w, h), box)
            End Select
        End Sub
    End Class

    ''' <summary>Prints FormatString with {PageNumber} and {PageCount} filled in once the report has run.</summary>
    Public Class ReportInfo
        Inherits ARControl
        Public Property FormatString As String
        Public Property Style As String
        Public Property CanShrink As Boolean

        Friend Overrides Sub Emit(report As ActiveReport, page As DocNs.Page, x As Single, y As Single, sectionHeight As Single)
            Dim st = report.StyleOf(Style)
            page.AddText(FormatString, st.Font, st.Color, st.Align, Bounds(x, y), False, True)
        End Sub
    End Class

    ''' <summary>Shows RTF (or plain text) as plain text in Font, growing to fit it.</summary>
    Public Class RichTextBox
        Inherits ARControl
        Public Property DataField As String = String.Empty
        Public Property Font As Font = New Font("Arial", 10)
        Public Property RTF As String
        ''' <summary>Replaces [!FieldName] in the text with that field's value.</summary>
        Public Property AutoReplaceFields As Boolean

        Private Function Content(report As ActiveReport) As String
            Dim text = Css.RtfToText(RTF)
            If AutoReplaceFields Then
                For Each f In report.Fields
                    text = text.Replace("[!" & f.Name & "]", Convert.ToString(f.Value))
                Next
            End If
            Return text
        End Function

        Friend Overrides Sub Bind(values As Dictionary(Of String, Object))
            If DataField <> String.Empty AndAlso values.ContainsKey(DataField) Then RTF = Convert.ToString(values(DataField))
        End Sub

        Friend Overrides Function LaidOutHeight(report As ActiveReport) As Single
            Return Math.Max(Height, Css.Wrap(Content(report), Font, Width, True).Count * Css.LineHeight(Font))
        End Function

        ''' <summary>
        ''' Only the plain text is drawn, always in black and left-aligned in Font. The RTF's own
        ''' fonts, colours and paragraph alignment are dropped, unlike ActiveReports, which renders
        ''' the formatted rich text.
        ''' </summary>
        Friend Overrides Sub Emit(report As ActiveReport, page As DocNs.Page, x As Single, y As Single, sectionHeight As Single)
            page.AddText(Content(report), Font, Color.Black, TextAlignment.Left, Bounds(x, y), True, False)
        End Sub
    End Class

    Public Class Shape
        Inherits ARControl
        Public Property RoundingRadius As Single
        Public Property BackColor As Color = Color.Transparent

        ''' <summary>
        ''' Every shape is drawn as a plain outlined rectangle, and RoundingRadius is never read, so
        ''' rounded corners come out square. ActiveReports, by contrast, draws a rounded-rectangle
        ''' shape with that radius.
        ''' </summary>
        Friend Overrides Sub Emit(report As ActiveReport, page As DocNs.Page, x As Single, y As Single, sectionHeight As Single)
            page.AddRect(Bounds(x, y), BackColor, True)
        End Sub
    End Class

    ''' <summary>Runs the report set in Report inside its bounds and grows to hold what it printed.</summary>
    Public Class SubReport
        Inherits ARControl
        Public Property Report As ActiveReport
        Public Property ReportName As String
        Public Property CloseBorder As Boolean

        Friend Overrides Function LaidOutHeight(report As ActiveReport) As Single
            If Me.Report Is Nothing Then Return Height
            If Not Me.Report.HasRun Then Me.Report.RunReport(True)
            Return Math.Max(Height, Me.Report.ContentHeight)
        End Function

        Friend Overrides Sub Emit(report As ActiveReport, page As DocNs.Page, x As Single, y As Single, sectionHeight As Single)
            If Me.Report IsNot Nothing Then page.AddItems(Me.Report.Canvas, x + Left, y + Top)
        End Sub
    End Class

End Namespace
