''' <summary>
''' A popup whose buttons each close it by setting DialogResult; when shown with ShowDialog, the
''' caller gets Yes for insert-before, No for insert-after, Abort for clear, or Cancel.
''' </summary>
Public Class frmScriptPopUpInsertMenu
    Public Response As Integer

    Private Sub frmScriptPopUpInsertMenu_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        DialogResult = vbCancel
    End Sub

    Private Sub cmdInsertBefore_Click(sender As Object, e As EventArgs) Handles cmdInsertBefore.Click
        DialogResult = vbYes
    End Sub

    Private Sub cmdInsertAfter_Click(sender As Object, e As EventArgs) Handles cmdInsertAfter.Click
        ' "No" is reused to mean insert-after, so callers must not read it as refusal.
        DialogResult = vbNo
    End Sub

    Private Sub cmdClear_Click(sender As Object, e As EventArgs) Handles cmdClear.Click
        DialogResult = vbAbort
    End Sub
End Class
