' Stand-in for the ActiveReports report sections (page header and footer, detail, group header and
' footer) and the enumerations the report designers set.
Imports System.Drawing

Namespace DataDynamics.ActiveReports

    Public Enum TextAlignment
        Left
        Center
        Right
    End Enum

    Public Enum SizeModes
        Clip
        Stretch
        Zoom
    End Enum

    Public Enum ColumnDirection
        AcrossDown
    End Enum

    Public Enum GroupKeepTogether
        None
        All
    End Enum

    Public Enum RepeatStyle
        None
        OnPage
    End Enum

    ''' <summary>A band of controls; its Format and BeforePrint are raised each time it prints.</summary>
    Public MustInherit Class Section
        Public Property Name As String
        Public Property Height As Single
        Public Property CanGrow As Boolean = True
        Public Property CanShrink As Boolean
        Public Property KeepTogether As Boolean
        Public Property Visible As Boolean = True
        Public Property BackColor As Color = Color.Transparent
        Public ReadOnly Property Controls As New List(Of ARControl)

        Public Event Format(sender As Object, e As EventArgs)
        Public Event BeforePrint(sender As Object, e As EventArgs)

        Friend Sub OnFormat()
            RaiseEvent Format(Me, EventArgs.Empty)
        End Sub

        Friend Sub OnBeforePrint()
            RaiseEvent BeforePrint(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class PageHeader
        Inherits Section
    End Class

    Public Class PageFooter
        Inherits Section
    End Class

    Public Class Detail
        Inherits Section
        Public Property ColumnCount As Integer = 1
        Public Property ColumnSpacing As Single
        Public Property ColumnDirection As ColumnDirection
    End Class

    ''' <summary>Starts a group each time the value of its DataField changes.</summary>
    Public Class GroupHeader
        Inherits Section
        Public Property DataField As String = String.Empty
        Public Property GroupKeepTogether As GroupKeepTogether
        Public Property RepeatStyle As RepeatStyle
    End Class

    Public Class GroupFooter
        Inherits Section
        Public Property PrintAtBottom As Boolean
    End Class

End Namespace
