''' <summary>
''' Picks one of the ten note and card colours (CardColors). Clicking a swatch sets SelectedColor
''' and closes with OK; closing the window otherwise returns Cancel.
''' </summary>
Public Class frmPickCardColor
    Public Property SelectedColor As Short

    Private Sub frmPickCardColor_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim aColors() As Color = {Color.Khaki, Color.PaleGreen, Color.LightBlue, Color.Pink, Color.Orange,
                                  Color.Yellow, Color.Chartreuse, Color.Cyan, Color.Magenta, Color.DarkOrange}
        For i As Integer = 0 To aColors.Length - 1
            Dim cmd As New Button With {.BackColor = aColors(i), .Size = New Size(28, 28),
                                        .Location = New Point(6 + (i Mod 5) * 32, 6 + (i \ 5) * 32),
                                        .Tag = CShort(i + 1), .FlatStyle = FlatStyle.Flat}
            If i + 1 = SelectedColor Then cmd.FlatAppearance.BorderSize = 3
            AddHandler cmd.Click, AddressOf Swatch_Click
            Controls.Add(cmd)
        Next
    End Sub

    Private Sub Swatch_Click(sender As Object, e As EventArgs)
        SelectedColor = DirectCast(sender, Button).Tag
        DialogResult = DialogResult.OK
    End Sub
End Class
