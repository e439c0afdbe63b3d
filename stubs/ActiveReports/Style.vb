' Stand-in for DDCssLib (the style sheet rules of an ActiveReports report), with the measuring the
' stand-in renderer does: the style strings read as fonts, text wrapped and measured with
' System.Drawing, and RTF read as plain text.
Imports System.Drawing
Imports System.Globalization
Imports System.Text

Namespace DDCssLib

    ''' <summary>A named style; the rule named Normal is the base of every control's Style.</summary>
    Public Class StyleSheetRule
        Friend ReadOnly Css, Name, BasedOn As String

        Public Sub New(css As String, name As String)
            Me.New(css, name, Nothing)
        End Sub

        Public Sub New(css As String, name As String, basedOn As String)
            Me.Css = css
            Me.Name = name
            Me.BasedOn = basedOn
        End Sub
    End Class

End Namespace

Namespace DataDynamics.ActiveReports

    Friend Class TextStyle
        Public Font As Font
        Public Color As Color = Color.Black
        Public Align As TextAlignment
        Public NoWrap As Boolean
    End Class

    Friend Module Css
        Private ReadOnly _Fonts As New Dictionary(Of String, Font)
        Private ReadOnly _Measure As Graphics = Graphics.FromImage(New Bitmap(1, 1))

        ''' <summary>Reads style strings such as "font-size: 9pt; font-weight: bold; text-align: center", later ones overriding.</summary>
        Friend Function Resolve(ParamArray styles() As String) As TextStyle
            Dim result As New TextStyle
            Dim family = "Arial", size = 10.0!
            Dim flags = FontStyle.Regular
            For Each style In styles.Where(Function(s) s IsNot Nothing)
                For Each declaration In style.Split(";"c)
                    Dim colon = declaration.IndexOf(":"c)
                    If colon < 0 Then Continue For
                    Dim value = declaration.Substring(colon + 1).Trim()
                    Select Case declaration.Substring(0, colon).Trim().ToLowerInvariant()
                        Case "font-family"
                            family = value.Trim("'"c, """"c)
                        Case "font-size"
                            size = Single.Parse(value.Replace("pt", ""), CultureInfo.InvariantCulture)
                        Case "font-weight"
                            flags = If(value = "bold", flags Or FontStyle.Bold, flags And Not FontStyle.Bold)
                        Case "font-style"
                            flags = If(value = "italic", flags Or FontStyle.Italic, flags And Not FontStyle.Italic)
                        Case "color"
                            result.Color = ColorTranslator.FromHtml(value)
                        Case "text-align"
                            result.Align = DirectCast([Enum].Parse(GetType(TextAlignment), value, True), TextAlignment)
                        Case "white-space"
                            result.NoWrap = (value = "nowrap")
                    End Select
                Next
            Next
            Dim key = family & "|" & size.ToString(CultureInfo.InvariantCulture) & "|" & CInt(flags).ToString()
            If Not _Fonts.ContainsKey(key) Then _Fonts(key) = New Font(family, size, flags, GraphicsUnit.Point)
            result.Font = _Fonts(key)
            Return result
        End Function

        ''' <summary>The image's size in inches (at 96 pixels an inch when it carries no resolution).</summary>
        Friend Function NaturalSize(picture As Image) As SizeF
            Dim x = If(picture.HorizontalResolution > 0, picture.HorizontalResolution, 96)
            Dim y = If(picture.VerticalResolution > 0, picture.VerticalResolution, 96)
            Return New SizeF(picture.Width / x, picture.Height / y)
        End Function

        ''' <summary>Line spacing of the font, in inches.</summary>
        Friend Function LineHeight(font As Font) As Single
            Return font.GetHeight(72) / 72
        End Function

        ''' <summary>Width of one line of text, in inches.</summary>
        Friend Function TextWidth(text As String, font As Font) As Single
            Return _Measure.MeasureString(text, font, PointF.Empty, StringFormat.GenericTypographic).Width / _Measure.DpiX
        End Function

        ''' <summary>
        ''' Splits the text at its line breaks and, when wrapping, at the last space that keeps a
        ''' line within the width (a longer word is cut). Empty text gives no lines.
        ''' </summary>
        Friend Function Wrap(text As String, font As Font, width As Single, wrapWords As Boolean) As List(Of String)
            Dim lines As New List(Of String)
            If String.IsNullOrEmpty(text) Then Return lines
            For Each paragraph In text.Replace(vbCrLf, vbLf).Replace(vbCr, vbLf).Split(CChar(vbLf))
                If Not wrapWords Then
                    lines.Add(paragraph)
                    Continue For
                End If
                Dim line = String.Empty
                For Each word In paragraph.Split(" "c)
                    Dim candidate = If(line.Length = 0, word, line & " " & word)
                    If line.Length > 0 AndAlso TextWidth(candidate, font) > width Then
                        lines.Add(line)
                        line = word
                    Else
                        line = candidate
                    End If
                    While line.Length > 1 AndAlso TextWidth(line, font) > width
                        Dim cut = line.Length - 1
                        While cut > 1 AndAlso TextWidth(line.Substring(0, cut), font) > width
                            cut -= 1
                        End While
                        lines.Add(line.Substring(0, cut))
                        line = line.Substring(cut)
                    End While
                Next
                lines.Add(line)
            Next
            Return lines
        End Function

        ''' <summary>The text of an RTF string (paragraphs, tabs, escaped and Unicode characters); other text is returned as it is.</summary>
        Friend Function RtfToText(rtf As String) As String
            ' Only the plain text of the RTF is kept: fonts, colors, sizes and pictures are
            ' dropped, unlike ActiveReports' RichTextBox, which draws the RTF formatting.
            If rtf Is Nothing OrElse Not rtf.StartsWith("{\rtf") Then Return If(rtf, String.Empty)
            Dim text As New StringBuilder
            Dim depth = 0, skipFrom = Integer.MaxValue, i = 0
            Dim ansi = Encoding.GetEncoding(1252)
            While i < rtf.Length
                Dim ch = rtf(i)
                i += 1
                Select Case ch
                    Case "{"c
                        depth += 1
                        If depth < skipFrom AndAlso rtf.Substring(i).StartsWith("\*") Then skipFrom = depth
                    Case "}"c
                        If depth = skipFrom Then skipFrom = Integer.MaxValue
                        depth -= 1
                    Case "\"c
                        If i >= rtf.Length Then Exit While
                        Dim symbol = rtf(i)
                        If Not Char.IsLetter(symbol) Then
                            i += 1
                            If depth >= skipFrom Then Continue While
                            If symbol = "'"c Then
                                text.Append(ansi.GetString(New Byte() {Convert.ToByte(rtf.Substring(i, 2), 16)}))
                                i += 2
                            ElseIf symbol = "\"c OrElse symbol = "{"c OrElse symbol = "}"c Then
                                text.Append(symbol)
                            End If
                            Continue While
                        End If
                        Dim start = i
                        While i < rtf.Length AndAlso Char.IsLetter(rtf(i))
                            i += 1
                        End While
                        Dim word = rtf.Substring(start, i - start)
                        Dim numberStart = i
                        If i < rtf.Length AndAlso rtf(i) = "-"c Then i += 1
                        While i < rtf.Length AndAlso Char.IsDigit(rtf(i))
                            i += 1
                        End While
                        Dim number = rtf.Substring(numberStart, i - numberStart)
                        If i < rtf.Length AndAlso rtf(i) = " "c Then i += 1
                        Select Case word
                            Case "fonttbl", "colortbl", "stylesheet", "info", "pict"
                                If depth < skipFrom Then skipFrom = depth
                        End Select
                        If depth >= skipFrom Then Continue While
                        Select Case word
                            Case "par", "line"
                                text.Append(vbCrLf)
                            Case "tab"
                                text.Append(vbTab)
                            Case "u"
                                text.Append(ChrW(CInt(number) And &HFFFF))
                                ' The next character stands in for readers without Unicode.
                                If i < rtf.Length Then i += If(rtf(i) = "\"c, 4, 1)
                        End Select
                    Case ControlChars.Cr, ControlChars.Lf
                    Case Else
                        If depth < skipFrom Then text.Append(ch)
                End Select
            End While
            Return text.ToString().TrimEnd(CChar(vbCr), CChar(vbLf))
        End Function
    End Module

End Namespace
