' Stand-in for DataDynamics.ActiveReports.Document: the document a report run makes, its pages and
' the page drawing calls the program makes after a run. A page keeps what was drawn on it (in
' inches from its top left) for the viewer and the exports.
Imports System.Collections.ObjectModel
Imports System.Drawing
Imports System.Drawing.Drawing2D

Namespace DataDynamics.ActiveReports.Document

    Public Enum PageOrientation
        [Default]
        Portrait
        Landscape
    End Enum

    Public Class Document
        Implements IDisposable

        Public Sub New(name As String)
            Me.Name = name
        End Sub

        Public Property Name As String
        Public ReadOnly Property Pages As New PagesCollection

        Public Sub Dispose() Implements IDisposable.Dispose
            Pages.Clear()
        End Sub
    End Class

    Public Class PagesCollection
        Inherits Collection(Of Page)
    End Class

    Friend Enum ItemKind
        Text
        Line
        Rect
        Image
    End Enum

    ''' <summary>One thing drawn on a page: a block of text lines, a line, a rectangle or an image.</summary>
    Friend Class PageItem
        Public Kind As ItemKind
        Public Bounds As RectangleF
        Public X2, Y2, Weight As Single
        Public Lines As List(Of String)
        Public Font As Font
        Public Align As TextAlignment
        Public Color As Color
        Public Stroke As Boolean
        Public Picture As Image
        Public Clip As RectangleF
        ''' <summary>Text still holding {PageNumber} / {PageCount}.</summary>
        Public Template As Boolean

        Public Function Moved(dx As Single, dy As Single) As PageItem
            Dim item = DirectCast(MemberwiseClone(), PageItem)
            item.Bounds.Offset(dx, dy)
            item.X2 += dx
            item.Y2 += dy
            If Not Clip.IsEmpty Then item.Clip.Offset(dx, dy)
            Return item
        End Function
    End Class

    Public Class Page
        Friend ReadOnly Width, Height As Single
        Friend ReadOnly Items As New List(Of PageItem)

        ''' <summary>Fill of DrawRect and FillRect.</summary>
        Public Property BackColor As Color = Color.White
        Public Property Font As Font = New Font("Arial", 10)
        Public Property TextAlignment As TextAlignment

        Friend Sub New(width As Single, height As Single)
            Me.Width = width
            Me.Height = height
        End Sub

        ''' <summary>
        ''' This stub always draws the line black and one unit wide, since it has no pen or fore
        ''' colour to set, whereas ActiveReports draws it with the page's ForeColor, PenWidth and
        ''' PenStyle.
        ''' </summary>
        Public Sub DrawLine(x1 As Single, y1 As Single, x2 As Single, y2 As Single)
            AddLine(x1, y1, x2, y2, Color.Black, 1)
        End Sub

        ''' <summary>A rectangle filled with BackColor and outlined.</summary>
        Public Sub DrawRect(x As Single, y As Single, width As Single, height As Single)
            AddRect(New RectangleF(x, y, width, height), BackColor, True)
        End Sub

        Public Sub FillRect(x As Single, y As Single, width As Single, height As Single)
            AddRect(New RectangleF(x, y, width, height), BackColor, False)
        End Sub

        ''' <summary>
        ''' This stub always draws the text in black, whereas ActiveReports uses the page's
        ''' ForeColor.
        ''' </summary>
        Public Sub DrawText(text As String, x As Single, y As Single, width As Single, height As Single)
            AddText(text, Font, Color.Black, TextAlignment, New RectangleF(x, y, width, height), True, False)
        End Sub

        ''' <summary>Wraps the text to the box and keeps the lines that fit in its height (at least one).</summary>
        Friend Sub AddText(text As String, font As Font, color As Color, align As TextAlignment, box As RectangleF, wrap As Boolean, template As Boolean)
            Dim lines = Css.Wrap(text, font, box.Width, wrap)
            If lines.Count = 0 Then Return
            Dim fit = Math.Max(1, CInt(Math.Floor((box.Height + 0.01) / Css.LineHeight(font))))
            If lines.Count > fit Then lines.RemoveRange(fit, lines.Count - fit)
            Items.Add(New PageItem With {.Kind = ItemKind.Text, .Bounds = box, .Lines = lines, .Font = font, .Color = color, .Align = align, .Template = template})
        End Sub

        Friend Sub AddLine(x1 As Single, y1 As Single, x2 As Single, y2 As Single, color As Color, weight As Single)
            Items.Add(New PageItem With {.Kind = ItemKind.Line, .Bounds = New RectangleF(x1, y1, 0, 0), .X2 = x2, .Y2 = y2, .Color = color, .Weight = weight})
        End Sub

        Friend Sub AddRect(box As RectangleF, fill As Color, stroke As Boolean)
            Items.Add(New PageItem With {.Kind = ItemKind.Rect, .Bounds = box, .Color = fill, .Stroke = stroke})
        End Sub

        ''' <summary>Draws the image in box; a non-empty clip cuts off what lies outside it.</summary>
        Friend Sub AddImage(picture As Image, box As RectangleF, clip As RectangleF)
            Items.Add(New PageItem With {.Kind = ItemKind.Image, .Bounds = box, .Picture = picture, .Clip = clip})
        End Sub

        Friend Sub AddItems(source As Page, dx As Single, dy As Single)
            Items.AddRange(source.Items.Select(Function(i) i.Moved(dx, dy)))
        End Sub

        Friend Sub ResolvePageNumbers(number As Integer, count As Integer)
            For Each item In Items.Where(Function(i) i.Template)
                item.Lines = item.Lines.Select(Function(l) l.Replace("{PageNumber}", number.ToString()).Replace("{PageCount}", count.ToString())).ToList()
            Next
        End Sub

        ''' <summary>The x of a text line within its box, by alignment.</summary>
        Friend Shared Function LineLeft(item As PageItem, line As String) As Single
            Select Case item.Align
                Case TextAlignment.Center
                    Return item.Bounds.X + (item.Bounds.Width - Css.TextWidth(line, item.Font)) / 2
                Case TextAlignment.Right
                    Return item.Bounds.Right - Css.TextWidth(line, item.Font)
                Case Else
                    Return item.Bounds.X
            End Select
        End Function

        ''' <summary>The page as a white picture of the given pixels per inch.</summary>
        Friend Function Render(dpi As Single) As Bitmap
            Dim picture As New Bitmap(CInt(Width * dpi), CInt(Height * dpi))
            Using g = Graphics.FromImage(picture)
                g.Clear(Color.White)
                g.SmoothingMode = SmoothingMode.AntiAlias
                For Each item In Items
                    Dim b = New RectangleF(item.Bounds.X * dpi, item.Bounds.Y * dpi, item.Bounds.Width * dpi, item.Bounds.Height * dpi)
                    Select Case item.Kind
                        Case ItemKind.Text
                            Dim lh = Css.LineHeight(item.Font) * dpi
                            Using font As New Font(item.Font.FontFamily, item.Font.SizeInPoints * dpi / 72, item.Font.Style, GraphicsUnit.Pixel), brush As New SolidBrush(item.Color)
                                For i = 0 To item.Lines.Count - 1
                                    g.DrawString(item.Lines(i), font, brush, LineLeft(item, item.Lines(i)) * dpi, b.Y + i * lh, StringFormat.GenericTypographic)
                                Next
                            End Using
                        Case ItemKind.Line
                            Using pen As New Pen(item.Color, item.Weight * dpi / 72)
                                g.DrawLine(pen, b.X, b.Y, item.X2 * dpi, item.Y2 * dpi)
                            End Using
                        Case ItemKind.Rect
                            If item.Color.A > 0 Then
                                Using brush As New SolidBrush(item.Color)
                                    g.FillRectangle(brush, b)
                                End Using
                            End If
                            If item.Stroke Then g.DrawRectangle(Pens.Black, b.X, b.Y, b.Width, b.Height)
                        Case ItemKind.Image
                            If item.Clip.IsEmpty Then
                                g.SetClip(New RectangleF(0, 0, picture.Width, picture.Height))
                            Else
                                g.SetClip(New RectangleF(item.Clip.X * dpi, item.Clip.Y * dpi, item.Clip.Width * dpi, item.Clip.Height * dpi))
                            End If
                            g.DrawImage(item.Picture, b)
                            g.ResetClip()
                    End Select
                Next
            End Using
            Return picture
        End Function
    End Class

End Namespace
