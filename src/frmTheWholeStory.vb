''' <summary>
''' Confirmation dialog: when shown modally, setting DialogResult closes it, returning Cancel from
''' cmdCancel or OK from cmdProceed.
''' </summary>
Public Class frmTheWholeStory


    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        DialogResult = DialogResult.Cancel

    End Sub

    ''' <summary>
    ''' The caller can check for OK to decide whether to continue.
    ''' </summary>
    Private Sub cmdProceed_Click(sender As Object, e As EventArgs) Handles cmdProceed.Click
        DialogResult = DialogResult.OK
    End Sub
End Class
