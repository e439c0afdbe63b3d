''' <summary>
''' Asks whether to copy or cut, and returns the choice as DialogResult: Yes means copy, No means
''' cut, Cancel means neither. Ctrl+C, Ctrl+X and Escape call the same click handlers, so keys and
''' buttons give the same results.
''' </summary>
Public Class frmScriptPopUpMenu

    Public Response As Integer

    Private Sub frmScriptPopUpMenu_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.Control AndAlso e.KeyCode = Keys.C Then
            cmdCopy_Click(sender, New EventArgs)
        End If
        If e.Control AndAlso e.KeyCode = Keys.X Then
            cmdCut_Click(sender, New EventArgs)
        End If
        If e.KeyCode = Keys.Escape Then
            cmdCancel_Click(sender, New EventArgs)
        End If
    End Sub
    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click

        ' Setting DialogResult closes a form shown with ShowDialog and returns this value to the
        ' caller.
        Me.DialogResult = DialogResult.Cancel

    End Sub

    Private Sub cmdCopy_Click(sender As Object, e As EventArgs) Handles cmdCopy.Click

        Me.DialogResult = DialogResult.Yes

    End Sub

    Private Sub cmdCut_Click(sender As Object, e As EventArgs) Handles cmdCut.Click

        Me.DialogResult = DialogResult.No

    End Sub

End Class
