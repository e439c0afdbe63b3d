' Stand-in for the ActiveReports exports (DataDynamics.ActiveReports.Export.Pdf / .Xls / .Text):
' each writes the laid-out pages of a document to a file: a PDF with the standard fonts, an Excel
' 2003 XML workbook with the texts placed in rows and columns by their position, and plain text.
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Globalization
Imports System.IO
Imports System.Text
Imports System.Xml
Imports DocNs = DataDynamics.ActiveReports.Document

Namespace DataDynamics.ActiveReports.Export

    ''' <summary>The texts of the pages in reading order: rows of texts that share a top, left to right.</summary>
    Friend Module TextRows
        Friend Function Rows(page As DocNs.Page) As List(Of List(Of DocNs.PageItem))
            Dim result As New List(Of List(Of DocNs.PageItem))
            Dim texts = page.Items.Where(Function(i) i.Kind = DocNs.ItemKind.Text).OrderBy(Function(i) i.Bounds.Y).ThenBy(Function(i) i.Bounds.X)
            For Each item In texts
                If result.Count = 0 OrElse Math.Abs(result.Last()(0).Bounds.Y - item.Bounds.Y) > 0.05 Then result.Add(New List(Of DocNs.PageItem))
                result.Last().Add(item)
            Next
            For Each row In result
                row.Sort(Function(a, b) a.Bounds.X.CompareTo(b.Bounds.X))
            Next
            Return result
        End Function
    End Module

End Namespace

Namespace DataDynamics.ActiveReports.Export.Pdf

    ''' <summary>
    ''' Every text item is drawn in one of the twelve standard Type1 fonts in this list. The font is
    ''' picked by whether its name contains times or courier, and by bold and italic, so any other
    ''' typeface comes out as Helvetica and no font is embedded, unlike ActiveReports' PdfExport,
    ''' which writes the report's own TrueType fonts.
    ''' </summary>
    Public Class PdfExport
        Private Shared ReadOnly FontNames() As String = {"Helvetica", "Helvetica-Bold", "Helvetica-Oblique", "Helvetica-BoldOblique",
            "Times-Roman", "Times-Bold", "Times-Italic", "Times-BoldItalic", "Courier", "Courier-Bold", "Courier-Oblique", "Courier-BoldOblique"}

        Public Sub Export(document As DocNs.Document, filePath As String)
            Dim objects As New List(Of Byte()) From {Nothing, Nothing}
            Dim fontList = String.Join(" ", FontNames.Select(Function(f, i) $"/F{i} {i + 3} 0 R"))
            For Each name In FontNames
                objects.Add(Ascii($"<< /Type /Font /Subtype /Type1 /BaseFont /{name} /Encoding /WinAnsiEncoding >>"))
            Next
            Dim images As New Dictionary(Of Image, Integer)
            Dim kids As New List(Of String)
            For Each page In document.Pages
                Dim ops As New StringBuilder
                For Each item In page.Items
                    Write(ops, item, page.Height, images, objects)
                Next
                Dim content = Ascii(ops.ToString())
                objects.Add(StreamObject($"<< /Length {content.Length} >>", content))
                Dim xobjects = String.Join(" ", images.Values.Select(Function(n) $"/Im{n} {n} 0 R"))
                objects.Add(Ascii($"<< /Type /Page /Parent 2 0 R /MediaBox [0 0 {N(page.Width * 72)} {N(page.Height * 72)}] " &
                    $"/Resources << /Font << {fontList} >> /XObject << {xobjects} >> >> /Contents {objects.Count} 0 R >>"))
                kids.Add($"{objects.Count} 0 R")
            Next
            objects(0) = Ascii("<< /Type /Catalog /Pages 2 0 R >>")
            objects(1) = Ascii($"<< /Type /Pages /Kids [{String.Join(" ", kids)}] /Count {kids.Count} >>")

            Using file As New FileStream(filePath, FileMode.Create)
                Dim offsets As New List(Of Long)
                file.Write(Ascii("%PDF-1.4" & vbLf), 0, 9)
                For i = 0 To objects.Count - 1
                    offsets.Add(file.Position)
                    Dim head = Ascii($"{i + 1} 0 obj" & vbLf)
                    file.Write(head, 0, head.Length)
                    file.Write(objects(i), 0, objects(i).Length)
                    Dim tail = Ascii(vbLf & "endobj" & vbLf)
                    file.Write(tail, 0, tail.Length)
                Next
                Dim xref As New StringBuilder($"xref{vbLf}0 {objects.Count + 1}{vbLf}0000000000 65535 f {vbLf}")
                For Each offset In offsets
                    xref.Append(offset.ToString("0000000000") & " 00000 n " & vbLf)
                Next
                xref.Append($"trailer{vbLf}<< /Size {objects.Count + 1} /Root 1 0 R >>{vbLf}startxref{vbLf}{file.Position}{vbLf}%%EOF{vbLf}")
                Dim bytes = Ascii(xref.ToString())
                file.Write(bytes, 0, bytes.Length)
            End Using
        End Sub

        ''' <summary>The PDF operators for one page item; y turns from down from the top to up from the bottom.</summary>
        Private Shared Sub Write(ops As StringBuilder, item As DocNs.PageItem, pageHeight As Single, images As Dictionary(Of Image, Integer), objects As List(Of Byte()))
            Dim b = item.Bounds
            Select Case item.Kind
                Case DocNs.ItemKind.Text
                    Dim family = item.Font.FontFamily
                    Dim ascent = item.Font.SizeInPoints * family.GetCellAscent(item.Font.Style) / family.GetEmHeight(item.Font.Style) / 72
                    Dim lh = Css.LineHeight(item.Font)
                    Dim name = If(item.Font.OriginalFontName, item.Font.Name).ToLowerInvariant()
                    Dim index = If(name.Contains("times"), 4, If(name.Contains("courier"), 8, 0)) + If(item.Font.Bold, 1, 0) + If(item.Font.Italic, 2, 0)
                    For i = 0 To item.Lines.Count - 1
                        Dim x = DocNs.Page.LineLeft(item, item.Lines(i))
                        Dim y = pageHeight - (b.Y + i * lh + ascent)
                        ops.Append($"BT /F{index} {N(item.Font.SizeInPoints)} Tf {Rgb(item.Color)} rg {N(x * 72)} {N(y * 72)} Td ({Escape(item.Lines(i))}) Tj ET{vbLf}")
                    Next
                Case DocNs.ItemKind.Line
                    ops.Append($"{N(item.Weight)} w {Rgb(item.Color)} RG {N(b.X * 72)} {N((pageHeight - b.Y) * 72)} m {N(item.X2 * 72)} {N((pageHeight - item.Y2) * 72)} l S{vbLf}")
                Case DocNs.ItemKind.Rect
                    Dim rect = $"{N(b.X * 72)} {N((pageHeight - b.Bottom) * 72)} {N(b.Width * 72)} {N(b.Height * 72)} re"
                    If item.Color.A > 0 Then ops.Append($"{Rgb(item.Color)} rg {rect} f{vbLf}")
                    If item.Stroke Then ops.Append($"1 w 0 0 0 RG {rect} S{vbLf}")
                Case DocNs.ItemKind.Image
                    If Not images.ContainsKey(item.Picture) Then
                        objects.Add(Jpeg(item.Picture))
                        images(item.Picture) = objects.Count
                    End If
                    ops.Append("q ")
                    Dim c = item.Clip
                    If Not c.IsEmpty Then ops.Append($"{N(c.X * 72)} {N((pageHeight - c.Bottom) * 72)} {N(c.Width * 72)} {N(c.Height * 72)} re W n ")
                    ops.Append($"{N(b.Width * 72)} 0 0 {N(b.Height * 72)} {N(b.X * 72)} {N((pageHeight - b.Bottom) * 72)} cm /Im{images(item.Picture)} Do Q{vbLf}")
            End Select
        End Sub

        ''' <summary>The image as a JPEG image object, drawn on white.</summary>
        Private Shared Function Jpeg(picture As Image) As Byte()
            Using flat As New Bitmap(picture.Width, picture.Height, PixelFormat.Format24bppRgb), data As New MemoryStream
                Using g = Graphics.FromImage(flat)
                    g.Clear(Color.White)
                    g.DrawImage(picture, 0, 0, picture.Width, picture.Height)
                End Using
                flat.Save(data, ImageFormat.Jpeg)
                Return StreamObject($"<< /Type /XObject /Subtype /Image /Width {picture.Width} /Height {picture.Height} /ColorSpace /DeviceRGB /BitsPerComponent 8 /Filter /DCTDecode /Length {data.Length} >>", data.ToArray())
            End Using
        End Function

        Private Shared Function StreamObject(dictionary As String, data As Byte()) As Byte()
            Return Ascii(dictionary & vbLf & "stream" & vbLf).Concat(data).Concat(Ascii(vbLf & "endstream")).ToArray()
        End Function

        ''' <summary>A PDF string body: Windows-1252 bytes, with brackets, backslashes and other bytes escaped.</summary>
        Private Shared Function Escape(text As String) As String
            Dim result As New StringBuilder
            For Each b In Encoding.GetEncoding(1252).GetBytes(text)
                If b = 40 OrElse b = 41 OrElse b = 92 Then
                    result.Append("\"c).Append(ChrW(b))
                ElseIf b < 32 OrElse b > 126 Then
                    result.Append("\" & Convert.ToString(b, 8).PadLeft(3, "0"c))
                Else
                    result.Append(ChrW(b))
                End If
            Next
            Return result.ToString()
        End Function

        Private Shared Function Rgb(color As Color) As String
            Return $"{N(color.R / 255.0F)} {N(color.G / 255.0F)} {N(color.B / 255.0F)}"
        End Function

        Private Shared Function N(value As Single) As String
            Return value.ToString("0.###", CultureInfo.InvariantCulture)
        End Function

        Private Shared Function Ascii(text As String) As Byte()
            Return Encoding.ASCII.GetBytes(text)
        End Function
    End Class

End Namespace

Namespace DataDynamics.ActiveReports.Export.Xls

    ''' <summary>Writes an Excel 2003 XML workbook: a row per line of texts, a column per distinct left edge.</summary>
    Public Class XlsExport
        ''' <summary>
        ''' Tweak is stored but never read by Export, so it has no effect on where cells land here,
        ''' unlike ActiveReports, where it adjusts how items are placed into rows and columns.
        ''' </summary>
        Public Property Tweak As Integer

        ''' <summary>
        ''' The file written is an Excel 2003 XML spreadsheet whatever the path's extension, whereas
        ''' ActiveReports' XlsExport writes a binary Excel workbook. Only text items become cells;
        ''' images, lines and rectangles are left out.
        ''' </summary>
        Public Sub Export(document As DocNs.Document, filePath As String)
            Dim edges = document.Pages.SelectMany(Function(p) p.Items).Where(Function(i) i.Kind = DocNs.ItemKind.Text).
                Select(Function(i) Math.Round(i.Bounds.X, 1)).Distinct().OrderBy(Function(x) x).ToList()
            Const ss = "urn:schemas-microsoft-com:office:spreadsheet"
            Using xml = XmlWriter.Create(filePath, New XmlWriterSettings With {.Indent = True})
                xml.WriteProcessingInstruction("mso-application", "progid=""Excel.Sheet""")
                xml.WriteStartElement("Workbook", ss)
                xml.WriteAttributeString("xmlns", "ss", Nothing, ss)
                xml.WriteStartElement("", "Worksheet", ss)
                xml.WriteAttributeString("ss", "Name", ss, "Sheet1")
                xml.WriteStartElement("", "Table", ss)
                For Each page In document.Pages
                    For Each row In TextRows.Rows(page)
                        xml.WriteStartElement("", "Row", ss)
                        Dim column = 0
                        For Each item In row
                            Dim index = edges.IndexOf(Math.Round(item.Bounds.X, 1)) + 1
                            If index <= column Then index = column + 1
                            xml.WriteStartElement("", "Cell", ss)
                            xml.WriteAttributeString("ss", "Index", ss, index.ToString())
                            xml.WriteStartElement("", "Data", ss)
                            xml.WriteAttributeString("ss", "Type", ss, "String")
                            xml.WriteString(String.Join(vbLf, item.Lines))
                            xml.WriteEndElement()
                            xml.WriteEndElement()
                            column = index
                        Next
                        xml.WriteEndElement()
                    Next
                Next
                xml.WriteEndDocument()
            End Using
        End Sub
    End Class

End Namespace

Namespace DataDynamics.ActiveReports.Export.Text

    ''' <summary>Writes the pages' texts in reading order, the texts of a row separated by tabs.</summary>
    Public Class TextExport
        Public Property Encoding As Encoding = Encoding.UTF8

        Public Sub Export(document As DocNs.Document, filePath As String)
            Dim text As New StringBuilder
            For Each page In document.Pages
                For Each row In TextRows.Rows(page)
                    text.Append(String.Join(vbTab, row.Select(Function(i) String.Join(vbCrLf, i.Lines)))).Append(vbCrLf)
                Next
            Next
            File.WriteAllText(filePath, text.ToString(), Encoding)
        End Sub
    End Class

End Namespace
