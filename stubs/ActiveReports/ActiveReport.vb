' Stand-in for DataDynamics.ActiveReports.ActiveReport (the ActiveReports report base class): the
' report's settings, its unbound data fields and Run, which fetches the rows, formats, lays out and
' places the sections on pages of its Document.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Drawing
Imports DocNs = DataDynamics.ActiveReports.Document

Namespace DataDynamics.ActiveReports

    Public Class ActiveReport
        Inherits Component
        Implements ISupportInitialize

        Public Class FetchEventArgs
            Inherits EventArgs
            ''' <summary>Stays True unless the handler supplies a row.</summary>
            Public Property EOF As Boolean = True
        End Class

        Public Event ReportStart(sender As Object, e As EventArgs)
        Public Event DataInitialize(sender As Object, e As EventArgs)
        Public Event FetchData(sender As Object, eArgs As FetchEventArgs)

        Public Property Name As String
        Public Property MasterReport As Boolean
        Public Property PrintWidth As Single = 6.5!
        Public Property Watermark As Image
        Public ReadOnly Property PageSettings As New ReportPageSettings
        Public ReadOnly Property Sections As New List(Of Section)
        Public ReadOnly Property StyleSheet As New List(Of DDCssLib.StyleSheetRule)
        Public ReadOnly Property Fields As New FieldCollection
        Public ReadOnly Property Document As DocNs.Document

        Private Const Eps As Single = 0.001!
        Private _Page As DocNs.Page
        Private _Embedded As Boolean
        Private _Y, _RowTop, _BodyBottom, _PageWidth, _PageHeight As Single
        Private _Column As Integer
        Private _HasBody As Boolean
        Private _PageHeader As PageHeader
        Private _PageFooter As PageFooter
        Private _Detail As Detail
        Private _Headers As List(Of GroupHeader)
        Private _Footers As List(Of GroupFooter)
        Private _ActiveGroups() As Dictionary(Of String, Object)
        Private _Styles As New Dictionary(Of String, TextStyle)
        Friend ContentHeight As Single
        Friend HasRun As Boolean

        ''' <summary>What an embedded run drew, at the sub-report's top left.</summary>
        Friend ReadOnly Property Canvas As DocNs.Page
            Get
                Return _Page
            End Get
        End Property

        Private Enum Placement
            Flow
            PageTop
            PageBottom
        End Enum

        Public Sub New()
            Name = [GetType]().Name
            Document = New DocNs.Document(Name)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Public Sub Run()
            RunReport(False)
        End Sub

        ''' <summary>
        ''' Runs the report: on pages of Document, or embedded (as a sub-report) on one unbounded
        ''' canvas whose height ends in ContentHeight.
        ''' </summary>
        Friend Sub RunReport(embedded As Boolean)
            _Embedded = embedded
            Document.Pages.Clear()
            RaiseEvent ReportStart(Me, EventArgs.Empty)
            RaiseEvent DataInitialize(Me, EventArgs.Empty)
            ' Only page headers and footers, the detail and group headers and footers are looked
            ' up, so any other section in Sections is never printed in this stub. ActiveReports,
            ' by contrast, also prints a report header before the first row and a report footer
            ' after the last.
            _PageHeader = Sections.OfType(Of PageHeader).FirstOrDefault()
            _PageFooter = Sections.OfType(Of PageFooter).FirstOrDefault()
            _Detail = Sections.OfType(Of Detail).FirstOrDefault()
            _Headers = Sections.OfType(Of GroupHeader).ToList()
            ' Footers are added innermost first, so reversed they pair with the headers by index.
            _Footers = Sections.OfType(Of GroupFooter).Reverse().ToList()
            ReDim _ActiveGroups(_Headers.Count - 1)
            If embedded Then
                _Page = New DocNs.Page(PrintWidth, 0)
                _Y = 0
                _BodyBottom = Single.MaxValue
            Else
                _PageWidth = PageSettings.PaperWidth
                _PageHeight = PageSettings.PaperHeight
                If PageSettings.Orientation = DocNs.PageOrientation.Landscape Then
                    _PageWidth = PageSettings.PaperHeight
                    _PageHeight = PageSettings.PaperWidth
                End If
                _Page = Nothing
                NewPage()
            End If

            Dim last As Dictionary(Of String, Object) = Nothing
            Do
                Dim args As New FetchEventArgs
                RaiseEvent FetchData(Me, args)
                If args.EOF Then Exit Do
                Dim values = Fields.ToDictionary(Function(f) f.Name, Function(f) f.Value, StringComparer.OrdinalIgnoreCase)
                ' A change in a group's field breaks that group and every group inside it.
                Dim level = 0
                If last IsNot Nothing Then
                    level = _Headers.Count
                    For i = 0 To _Headers.Count - 1
                        If Not Object.Equals(GroupKey(i, values), GroupKey(i, last)) Then
                            level = i
                            Exit For
                        End If
                    Next
                    CloseGroups(level, last)
                End If
                For i = level To _Headers.Count - 1
                    PrintSection(_Headers(i), values, Placement.Flow)
                    _ActiveGroups(i) = values
                Next
                PrintSection(_Detail, values, Placement.Flow)
                last = values
            Loop
            If last IsNot Nothing Then CloseGroups(0, last)

            If embedded Then
                ContentHeight = _Y
            Else
                PrintSection(_PageFooter, Nothing, Placement.PageBottom)
                For i = 0 To Document.Pages.Count - 1
                    Document.Pages(i).ResolvePageNumbers(i + 1, Document.Pages.Count)
                Next
            End If
            ' This stub raises no ReportEnd event when the run finishes, unlike ActiveReports,
            ' where Run raises ReportEnd once the report is done.
            HasRun = True
        End Sub

        Private Function GroupKey(level As Integer, values As Dictionary(Of String, Object)) As Object
            Dim field = _Headers(level).DataField
            If String.IsNullOrEmpty(field) OrElse Not values.ContainsKey(field) Then Return Nothing
            Return values(field)
        End Function

        Private Sub CloseGroups(level As Integer, values As Dictionary(Of String, Object))
            For i = _Headers.Count - 1 To level Step -1
                If i < _Footers.Count Then PrintSection(_Footers(i), values, Placement.Flow)
                _ActiveGroups(i) = Nothing
            Next
        End Sub

        ''' <summary>Ends the current page with its footer and starts the next with its header.</summary>
        Private Sub NewPage()
            If _Page IsNot Nothing Then PrintSection(_PageFooter, Nothing, Placement.PageBottom)
            _Page = New DocNs.Page(_PageWidth, _PageHeight)
            Document.Pages.Add(_Page)
            If Watermark IsNot Nothing Then
                ' Here the watermark is always scaled to fit the whole page, keeping its aspect
                ' ratio, and centred. ActiveReports instead lets its watermark size mode and
                ' alignment settings choose how the image is sized and placed.
                Dim size = Css.NaturalSize(Watermark)
                Dim scale = Math.Min(_PageWidth / size.Width, _PageHeight / size.Height)
                Dim w = size.Width * scale, h = size.Height * scale
                _Page.AddImage(Watermark, New RectangleF((_PageWidth - w) / 2, (_PageHeight - h) / 2, w, h), RectangleF.Empty)
            End If
            _Y = PageSettings.Margins.Top
            _Column = 0
            _HasBody = False
            _BodyBottom = _PageHeight - PageSettings.Margins.Bottom
            If _PageFooter IsNot Nothing AndAlso _PageFooter.Visible Then _BodyBottom -= _PageFooter.Height
            PrintSection(_PageHeader, Nothing, Placement.PageTop)
            For i = 0 To _Headers.Count - 1
                If _ActiveGroups(i) IsNot Nothing AndAlso _Headers(i).RepeatStyle = RepeatStyle.OnPage Then
                    PrintSection(_Headers(i), _ActiveGroups(i), Placement.Flow)
                End If
            Next
        End Sub

        ''' <summary>
        ''' Binds, formats, lays out and places one section: the controls below one that grows or
        ''' shrinks move with it, BeforePrint sees the laid-out Top and Height, and afterwards the
        ''' controls get back the sizes they had before layout.
        ''' </summary>
        Private Sub PrintSection(section As Section, values As Dictionary(Of String, Object), placement As Placement)
            If section Is Nothing OrElse Not section.Visible Then Return
            If _Embedded AndAlso placement <> Placement.Flow Then Return
            If values IsNot Nothing Then
                For Each c In section.Controls
                    c.Bind(values)
                Next
            End If
            section.OnFormat()
            If Not section.Visible Then Return

            Dim saved = section.Controls.Select(Function(c) New Single() {c.Top, c.Height}).ToList()
            Dim height = Layout(section)
            Dim left = If(_Embedded, 0, PageSettings.Margins.Left)
            Dim width = PrintWidth
            Dim top As Single
            Dim detail = TryCast(section, Detail)
            Dim footer = TryCast(section, GroupFooter)
            If placement = Placement.PageTop Then
                top = _Y
                _Y += height
            ElseIf placement = Placement.PageBottom Then
                top = _PageHeight - PageSettings.Margins.Bottom - height
            ElseIf detail IsNot Nothing AndAlso detail.ColumnCount > 1 Then
                ' Across then down: a row starts at the left column and is as tall as its tallest.
                width = (PrintWidth - detail.ColumnSpacing * (detail.ColumnCount - 1)) / detail.ColumnCount
                ' This stub always fills the columns across then down. ActiveReports instead takes
                ' that order from the detail section's ColumnDirection setting.
                If _Column = 0 Then
                    If _HasBody AndAlso _Y + height > _BodyBottom + Eps Then NewPage()
                    _RowTop = _Y
                End If
                left += _Column * (width + detail.ColumnSpacing)
                top = _RowTop
                _Y = Math.Max(_Y, _RowTop + height)
                _Column = (_Column + 1) Mod detail.ColumnCount
                _HasBody = True
            Else
                _Column = 0
                If footer IsNot Nothing AndAlso footer.PrintAtBottom AndAlso Not _Embedded Then
                    If _Y + height > _BodyBottom + Eps Then NewPage()
                    _Y = _BodyBottom - height
                ElseIf _HasBody AndAlso _Y + height > _BodyBottom + Eps Then
                    NewPage()
                End If
                top = _Y
                _Y += height
                _HasBody = True
            End If

            section.OnBeforePrint()
            If section.BackColor.A > 0 Then _Page.AddRect(New RectangleF(left, top, width, height), section.BackColor, False)
            For Each c In section.Controls
                If c.Visible Then c.Emit(Me, _Page, left, top, height)
            Next
            For i = 0 To saved.Count - 1
                section.Controls(i).Top = saved(i)(0)
                section.Controls(i).Height = saved(i)(1)
            Next
        End Sub

        ''' <summary>
        ''' Sizes the visible controls to their content and moves each control by the change in
        ''' bottom of the nearest controls above it; returns the section's height.
        ''' </summary>
        Private Function Layout(section As Section) As Single
            Dim controls = section.Controls.Where(Function(c) c.Visible).OrderBy(Function(c) c.Top).ThenBy(Function(c) c.Top + c.Height).ToList()
            Dim n = controls.Count
            Dim origTop(n - 1), origBottom(n - 1), newBottom(n - 1) As Single
            For i = 0 To n - 1
                origTop(i) = controls(i).Top
                origBottom(i) = controls(i).Top + controls(i).Height
            Next
            Dim contentBottom As Single = 0
            For i = 0 To n - 1
                Dim newHeight = controls(i).LaidOutHeight(Me)
                Dim shift As Single = 0
                Dim found = False
                For j = 0 To i - 1
                    If origBottom(j) > origTop(i) + Eps Then Continue For
                    ' A control above is passed over when another above ends lower and starts below it.
                    Dim shadowed = False
                    For k = 0 To i - 1
                        If k <> j AndAlso origBottom(k) <= origTop(i) + Eps AndAlso origTop(k) >= origBottom(j) - Eps AndAlso origBottom(k) > origBottom(j) Then
                            shadowed = True
                            Exit For
                        End If
                    Next
                    If shadowed Then Continue For
                    Dim delta = newBottom(j) - origBottom(j)
                    If Not found OrElse delta > shift Then shift = delta
                    found = True
                Next
                controls(i).Top = origTop(i) + shift
                controls(i).Height = newHeight
                newBottom(i) = controls(i).Top + newHeight
                contentBottom = Math.Max(contentBottom, newBottom(i))
            Next
            Dim height = section.Height
            If section.CanGrow AndAlso contentBottom > height Then height = contentBottom
            If section.CanShrink AndAlso contentBottom < height Then height = contentBottom
            Return height
        End Function

        ''' <summary>The text style of a control: the sheet's Normal rule overlaid with its own.</summary>
        Friend Function StyleOf(style As String) As TextStyle
            Dim key = If(style, String.Empty)
            If Not _Styles.ContainsKey(key) Then
                Dim normal = StyleSheet.FirstOrDefault(Function(r) r.Name = "Normal")
                _Styles(key) = Css.Resolve(If(normal Is Nothing, Nothing, normal.Css), style)
            End If
            Return _Styles(key)
        End Function
    End Class

    Public Class Field
        Public Property Name As String
        Public Property Value As Object
    End Class

    Public Class FieldCollection
        Inherits KeyedCollection(Of String, Field)

        Public Sub New()
            MyBase.New(StringComparer.OrdinalIgnoreCase)
        End Sub

        Public Overloads Sub Add(name As String)
            Add(New Field With {.Name = name})
        End Sub

        Protected Overrides Function GetKeyForItem(item As Field) As String
            Return item.Name
        End Function
    End Class

    ''' <summary>Paper and margins in inches; Landscape turns the paper.</summary>
    Public Class ReportPageSettings
        Public ReadOnly Property Margins As New ReportMargins
        Public Property PaperWidth As Single = 8.5!
        Public Property PaperHeight As Single = 11.0!
        Public Property Orientation As DocNs.PageOrientation
        Public Property DefaultPaperSize As Boolean = True
        Public Property DefaultPaperSource As Boolean = True
        Public Property PaperKind As Printing.PaperKind
        Public Property PaperName As String
        Public Property PaperSource As Printing.PaperSourceKind
    End Class

    Public Class ReportMargins
        Public Property Top As Single = 1.0!
        Public Property Bottom As Single = 1.0!
        Public Property Left As Single = 1.0!
        Public Property Right As Single = 1.0!
    End Class

End Namespace
