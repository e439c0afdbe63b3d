''' <summary>
''' Returns the user's choice as the dialog result: accept gives OK and decline gives Cancel, which
''' closes the form when shown modally.
''' </summary>
Public Class frmBrowser
    Private Sub cmdAccept_Click(sender As Object, e As EventArgs) Handles cmdAccept.Click
        DialogResult = DialogResult.OK
    End Sub

    Private Sub cmdDecline_Click(sender As Object, e As EventArgs) Handles cmdDecline.Click
        DialogResult = DialogResult.Cancel
    End Sub
End Class
