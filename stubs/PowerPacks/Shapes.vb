' Stand-in for Microsoft.VisualBasic.PowerPacks (the Visual Basic line and shape controls): a
' transparent container filling its parent that draws its shapes, and the line shape, which keeps
' its anchored ends at the same distance from the container's edges when it is resized.
Imports System.Drawing
Imports System.Windows.Forms

Namespace Microsoft.VisualBasic.PowerPacks

    Public MustInherit Class Shape
        Public Property Name As String
        Public Property Anchor As AnchorStyles = AnchorStyles.Top Or AnchorStyles.Left

        Friend MustOverride Sub Draw(g As Graphics)
        Friend MustOverride Sub Resized(dx As Integer, dy As Integer)
    End Class

    ''' <summary>A one-pixel black line from (X1, Y1) to (X2, Y2), in the container's pixels.</summary>
    Public Class LineShape
        Inherits Shape
        Public Property X1 As Integer
        Public Property X2 As Integer
        Public Property Y1 As Integer
        Public Property Y2 As Integer

        Friend Overrides Sub Draw(g As Graphics)
            g.DrawLine(Pens.Black, X1, Y1, X2, Y2)
        End Sub

        ''' <summary>
        ''' Anchored to the far edge alone, the line moves with it; anchored to both edges, its
        ''' farther end stretches.
        ''' </summary>
        Friend Overrides Sub Resized(dx As Integer, dy As Integer)
            If (Anchor And AnchorStyles.Right) <> 0 Then
                If (Anchor And AnchorStyles.Left) = 0 Then
                    X1 += dx
                    X2 += dx
                ElseIf X2 >= X1 Then
                    X2 += dx
                Else
                    X1 += dx
                End If
            End If
            If (Anchor And AnchorStyles.Bottom) <> 0 Then
                If (Anchor And AnchorStyles.Top) = 0 Then
                    Y1 += dy
                    Y2 += dy
                ElseIf Y2 >= Y1 Then
                    Y2 += dy
                Else
                    Y1 += dy
                End If
            End If
        End Sub
    End Class

    Public Class ShapeCollection
        Inherits List(Of Shape)
    End Class

    Public Class ShapeContainer
        Inherits UserControl
        Private _LastSize As Size

        Public ReadOnly Property Shapes As New ShapeCollection

        Public Sub New()
            SetStyle(ControlStyles.SupportsTransparentBackColor, True)
            BackColor = Color.Transparent
            Dock = DockStyle.Fill
        End Sub

        Protected Overrides Sub OnSizeChanged(e As EventArgs)
            MyBase.OnSizeChanged(e)
            If Not _LastSize.IsEmpty Then
                For Each s In Shapes
                    s.Resized(Width - _LastSize.Width, Height - _LastSize.Height)
                Next
            End If
            _LastSize = Size
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            For Each s In Shapes
                s.Draw(e.Graphics)
            Next
        End Sub
    End Class

End Namespace
