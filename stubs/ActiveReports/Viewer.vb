' Stand-in for the ActiveReports viewer (DataDynamics.ActiveReports.Viewer) and its toolbar
' (DataDynamics.ActiveReports.Toolbar): a user control that paints the pages of a document, with a
' tool strip of page and zoom buttons to which the program adds its own.
Imports System.Collections.ObjectModel
Imports System.Drawing
Imports System.Windows.Forms
Imports DocNs = DataDynamics.ActiveReports.Document
Imports ToolNs = DataDynamics.ActiveReports.Toolbar

Namespace DataDynamics.ActiveReports.Viewer

    Public Enum ViewType
        Normal
        Multipage
    End Enum

    ''' <summary>Which page is shown; Multipage shows MultiplePageCols by MultiplePageRows pages from it.</summary>
    Public Class ReportViewer
        Private ReadOnly _Owner As Viewer
        Private _CurrentPage As Integer
        Private _ViewType As ViewType

        Friend Sub New(owner As Viewer)
            _Owner = owner
        End Sub

        Public Property MultiplePageCols As Integer = 1
        Public Property MultiplePageRows As Integer = 1

        Public Property CurrentPage As Integer
            Get
                Return _CurrentPage
            End Get
            Set(value As Integer)
                _CurrentPage = value
                _Owner.ShowPages()
            End Set
        End Property

        Public Property ViewType As ViewType
            Get
                Return _ViewType
            End Get
            Set(value As ViewType)
                _ViewType = value
                _Owner.ShowPages()
            End Set
        End Property
    End Class

    Public Class TableOfContents
        Public Property Text As String
        Public Property Width As Integer
    End Class

    Public Class Viewer
        Inherits UserControl

        Public Event ToolClick(sender As Object, e As ToolNs.ToolClickEventArgs)

        Private Const Gap As Integer = 12
        Private Const PixelsPerInch As Single = 96
        Private _Document As DocNs.Document
        Private _Zoom As Single = 1
        Private ReadOnly _Scroller As New Panel With {.Dock = DockStyle.Fill, .AutoScroll = True, .BackColor = SystemColors.ControlDark}
        Private ReadOnly _Surface As New PageSurface
        Private ReadOnly _Rendered As New Dictionary(Of DocNs.Page, Bitmap)

        Public ReadOnly Property ReportViewer As ReportViewer
        Public ReadOnly Property TableOfContents As New TableOfContents
        ''' <summary>
        ''' TabTitleLength and TableOfContents are only stored and no table of contents pane is ever
        ''' shown, unlike the ActiveReports viewer.
        ''' </summary>
        Public Property TabTitleLength As Integer
        Public ReadOnly Property Toolbar As New ToolNs.Toolbar

        ''' <summary>
        ''' The toolbar starts with only four text buttons, Ids 1 to 4, for previous page, next
        ''' page, zoom out and zoom in, which OnToolClicked handles itself before raising ToolClick.
        ''' The ActiveReports viewer's toolbar has more default tools, such as print and find.
        ''' </summary>
        Public Sub New()
            ReportViewer = New ReportViewer(Me)
            _Scroller.Controls.Add(_Surface)
            Controls.Add(_Scroller)
            Controls.Add(Toolbar.Strip)
            AddHandler _Surface.Paint, AddressOf PaintPages
            AddHandler Toolbar.Clicked, AddressOf OnToolClicked
            Toolbar.Tools.Add(New ToolNs.Button With {.Id = 1, .Caption = "Previous", .ToolTip = "Previous page", .ButtonStyle = ToolNs.ButtonStyle.Text})
            Toolbar.Tools.Add(New ToolNs.Button With {.Id = 2, .Caption = "Next", .ToolTip = "Next page", .ButtonStyle = ToolNs.ButtonStyle.Text})
            Toolbar.Tools.Add(New ToolNs.Button With {.Id = 3, .Caption = "Zoom out", .ToolTip = "Zoom out", .ButtonStyle = ToolNs.ButtonStyle.Text})
            Toolbar.Tools.Add(New ToolNs.Button With {.Id = 4, .Caption = "Zoom in", .ToolTip = "Zoom in", .ButtonStyle = ToolNs.ButtonStyle.Text})
        End Sub

        Public Property Document As DocNs.Document
            Get
                Return _Document
            End Get
            Set(value As DocNs.Document)
                _Document = value
                ReportViewer.CurrentPage = 0
            End Set
        End Property

        Private Sub OnToolClicked(tool As ToolNs.Button)
            Select Case tool.Id
                Case 1
                    If ReportViewer.CurrentPage > 0 Then ReportViewer.CurrentPage -= 1
                Case 2
                    If _Document IsNot Nothing AndAlso ReportViewer.CurrentPage < _Document.Pages.Count - 1 Then ReportViewer.CurrentPage += 1
                Case 3
                    _Zoom /= 1.25!
                    ShowPages()
                Case 4
                    _Zoom *= 1.25!
                    ShowPages()
            End Select
            RaiseEvent ToolClick(Me, New ToolNs.ToolClickEventArgs(tool))
        End Sub

        Private Function ShownPages() As List(Of DocNs.Page)
            If _Document Is Nothing Then Return New List(Of DocNs.Page)
            Dim count = If(ReportViewer.ViewType = ViewType.Multipage, ReportViewer.MultiplePageCols * ReportViewer.MultiplePageRows, 1)
            Return _Document.Pages.Skip(ReportViewer.CurrentPage).Take(count).ToList()
        End Function

        Private Function Columns() As Integer
            Return If(ReportViewer.ViewType = ViewType.Multipage, ReportViewer.MultiplePageCols, 1)
        End Function

        ''' <summary>Sizes the drawing surface to the pages shown and repaints it.</summary>
        Friend Sub ShowPages()
            Dim pages = ShownPages()
            Dim dpi = PixelsPerInch * _Zoom
            Dim cellWidth = If(pages.Count = 0, 0, pages.Max(Function(p) p.Width) * dpi)
            Dim cellHeight = If(pages.Count = 0, 0, pages.Max(Function(p) p.Height) * dpi)
            Dim rows = CInt(Math.Ceiling(pages.Count / Columns()))
            _Surface.Size = New Size(CInt(Columns() * (cellWidth + Gap) + Gap), CInt(rows * (cellHeight + Gap) + Gap))
            For Each picture In _Rendered.Values
                picture.Dispose()
            Next
            _Rendered.Clear()
            _Surface.Invalidate()
        End Sub

        Private Sub PaintPages(sender As Object, e As PaintEventArgs)
            Dim dpi = PixelsPerInch * _Zoom
            Dim pages = ShownPages()
            If pages.Count = 0 Then Return
            Dim cellWidth = pages.Max(Function(p) p.Width) * dpi
            Dim cellHeight = pages.Max(Function(p) p.Height) * dpi
            For i = 0 To pages.Count - 1
                If Not _Rendered.ContainsKey(pages(i)) Then _Rendered(pages(i)) = pages(i).Render(dpi)
                e.Graphics.DrawImageUnscaled(_Rendered(pages(i)), CInt(Gap + (i Mod Columns()) * (cellWidth + Gap)), CInt(Gap + (i \ Columns()) * (cellHeight + Gap)))
            Next
        End Sub

        Private Class PageSurface
            Inherits Control

            Public Sub New()
                DoubleBuffered = True
            End Sub
        End Class
    End Class

End Namespace

Namespace DataDynamics.ActiveReports.Toolbar

    Public Enum ButtonStyle
        Icon
        Text
        TextAndIcon
    End Enum

    Public Class Button
        Public Property Caption As String
        Public Property ToolTip As String
        Public Property ImageIndex As Integer = -1
        Public Property ButtonStyle As ButtonStyle
        Public Property Id As Integer
    End Class

    Public Class ToolClickEventArgs
        Inherits EventArgs

        Public Sub New(tool As Button)
            Me.Tool = tool
        End Sub

        Public ReadOnly Property Tool As Button
    End Class

    Public Class ToolsCollection
        Inherits Collection(Of Button)
        Friend Event Changed()

        Protected Overrides Sub InsertItem(index As Integer, item As Button)
            MyBase.InsertItem(index, item)
            RaiseEvent Changed()
        End Sub
    End Class

    ''' <summary>
    ''' The viewer's tool strip: one button per tool, with the image at its ImageIndex in Images
    ''' (its caption when the style asks for text or the list has no such image).
    ''' </summary>
    Public Class Toolbar
        Friend ReadOnly Strip As New ToolStrip With {.Dock = DockStyle.Top}
        Friend Event Clicked(tool As Button)

        Public ReadOnly Property Images As New ImageList
        Public ReadOnly Property Tools As New ToolsCollection

        Public Sub New()
            AddHandler Tools.Changed, AddressOf Rebuild
        End Sub

        Public Property Font As Font
            Get
                Return Strip.Font
            End Get
            Set(value As Font)
                Strip.Font = value
            End Set
        End Property

        Private Sub Rebuild()
            Strip.Items.Clear()
            For Each tool In Tools
                Dim item As New ToolStripButton(tool.Caption) With {.ToolTipText = tool.ToolTip}
                Dim hasImage = tool.ImageIndex >= 0 AndAlso tool.ImageIndex < Images.Images.Count
                If hasImage Then item.Image = Images.Images(tool.ImageIndex)
                If tool.ButtonStyle = ButtonStyle.TextAndIcon AndAlso hasImage Then
                    item.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
                ElseIf tool.ButtonStyle = ButtonStyle.Icon AndAlso hasImage Then
                    item.DisplayStyle = ToolStripItemDisplayStyle.Image
                Else
                    item.DisplayStyle = ToolStripItemDisplayStyle.Text
                End If
                Dim clickedTool = tool
                AddHandler item.Click, Sub() RaiseEvent Clicked(clickedTool)
                Strip.Items.Add(item)
            Next
        End Sub
    End Class

End Namespace
