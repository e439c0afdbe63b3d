''' <summary>
''' Dialog that collects a serial number typed as five blocks: each block is kept in upper case and
''' focus moves on to the next block, then to Proceed, once the block holds five characters. Proceed
''' returns OK to the caller only when every block is exactly five characters long.
''' </summary>
Public Class frmVersion2SerialNumber

  Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
    ' Setting DialogResult closes the form when it is shown modally and hands Cancel back to the
    ' caller.
    Me.DialogResult = DialogResult.Cancel
  End Sub

  Private Sub cmdProceed_Click(sender As Object, e As EventArgs) Handles cmdProceed.Click
    ' A block of "AB12" (4 characters) or "AB1234" (6) fails this check, so DialogResult stays
    ' unset and the form remains open for correction.
    If txtSN1.Text.Length <> 5 Or txtSN2.Text.Length <> 5 Or txtSN3.Text.Length <> 5 Or txtSN4.Text.Length <> 5 Or txtSN5.Text.Length <> 5 Then
      ShowMessage("Each block must contain 5 characters.", MsgBoxStyle.OkCancel)
    Else
      Me.DialogResult = DialogResult.OK
    End If
  End Sub

  Private Sub txtSN1_TextChanged(sender As Object, e As EventArgs) Handles txtSN1.TextChanged
    ' Reassigning Text moves the caret to the start, so the next line puts it back at the end and
    ' typing continues in order.
    txtSN1.Text = txtSN1.Text.ToUpper
    txtSN1.SelectionStart = txtSN1.Text.Length
    ' Only an exact length of five advances focus, so a pasted longer block stays here.
    If txtSN1.Text.Length = 5 Then
      txtSN2.Focus()
    End If
  End Sub

  Private Sub txtSN2_TextChanged(sender As Object, e As EventArgs) Handles txtSN2.TextChanged
    txtSN2.Text = txtSN2.Text.ToUpper
    txtSN2.SelectionStart = txtSN2.Text.Length
    If txtSN2.Text.Length = 5 Then
      txtSN3.Focus()
    End If
  End Sub

  Private Sub txtSN3_TextChanged(sender As Object, e As EventArgs) Handles txtSN3.TextChanged
    txtSN3.Text = txtSN3.Text.ToUpper
    txtSN3.SelectionStart = txtSN3.Text.Length
    If txtSN3.Text.Length = 5 Then
      txtSN4.Focus()
    End If
  End Sub

  Private Sub txtSN4_TextChanged(sender As Object, e As EventArgs) Handles txtSN4.TextChanged
    txtSN4.Text = txtSN4.Text.ToUpper
    txtSN4.SelectionStart = txtSN4.Text.Length
    If txtSN4.Text.Length = 5 Then
      txtSN5.Focus()
    End If
  End Sub

  Private Sub txtSN5_TextChanged(sender As Object, e As EventArgs) Handles txtSN5.TextChanged
    txtSN5.Text = txtSN5.Text.ToUpper
    txtSN5.SelectionStart = txtSN5.Text.Length
    If txtSN5.Text.Length = 5 Then
      ' The last block moves focus to Proceed rather than to another block.
      cmdProceed.Focus()
    End If
  End Sub

End Class
