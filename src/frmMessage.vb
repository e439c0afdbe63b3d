''' <summary>
''' Shows a message dialog whose buttons depend on MessageType: 1 shows OK only, 2 shows Yes and No,
''' and other values hide all three. Each button sets the form's DialogResult to match.
''' </summary>
Public Class frmMessage
    Private _MessageType As Int16

    Property MessageType() As Int16
        Get
            Return _MessageType
        End Get

        Set(value As Int16)
            _MessageType = value

            ' Reset for next iteration
            cmdOK.Visible = False
            cmdYes.Visible = False
            cmdNo.Visible = False

            Select Case _MessageType
                Case 1
                    cmdOK.Visible = True

                Case 2
                    cmdYes.Visible = True
                    cmdNo.Visible = True

            End Select

        End Set
    End Property

    Private Sub cmdYes_Click(sender As Object, e As EventArgs) Handles cmdYes.Click
        ' Setting DialogResult on a form shown with ShowDialog closes it and hands this value back
        ' to the caller.
        DialogResult = DialogResult.Yes
    End Sub

    Private Sub cmdNo_Click(sender As Object, e As EventArgs) Handles cmdNo.Click
        DialogResult = DialogResult.No
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        DialogResult = DialogResult.OK
    End Sub
End Class
