''' <summary>
''' Proceed sets an OK dialog result; each of five labels opens a help window on the topic held in
''' its Tag.
''' </summary>
Public Class frmInitialBeatCards
    Private Sub cmdProceed_Click(sender As Object, e As EventArgs) Handles cmdProceed.Click
        DialogResult = DialogResult.OK
    End Sub

    Private Sub Label3_Click(sender As Object, e As EventArgs) Handles Label3.Click, Label5.Click, Label6.Click, Label7.Click, Label4.Click
        Dim myTag As String = sender.tag
        Dim myHelp As New frmHelp

        myHelp.HelpType = 1 ' Topic
        myHelp.Topic = myTag

        ' Show, not ShowDialog, so help opens without blocking this form.
        myHelp.Show()
    End Sub
End Class
