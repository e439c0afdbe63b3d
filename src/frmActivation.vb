''' <summary>
''' Collects a five-part serial number and either registration details or an emailed activation
''' code, checks them, and closes the form with an OK result. Two option buttons swap between an
''' internet panel and an email panel. Each segment box moves focus to the next once it holds five
''' characters. Typing the first segment also turns the registration fields on or off. The button
''' that passed validation copies its Tag into the form's Tag. The demo button instead sets the
''' gbDemo flag.
''' </summary>
Public Class frmActivation

    ''' <summary>
    ''' This handler and optEmail_Click show one panel and hide the other, so only one entry path is
    ''' visible at a time.
    ''' </summary>
    Private Sub optInternet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optInternet.Click
        pnlEmail.Visible = False
        pnlInternet.Visible = True
    End Sub

    Private Sub optEmail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optEmail.Click
        pnlInternet.Visible = False
        pnlEmail.Visible = True
    End Sub

    ''' <summary>
    ''' Shared by cmdActivate and cmdRegister. The checks run in order and stop at the first
    ''' failure, which shows a caution message and focuses the box at fault.
    ''' </summary>
    Private Sub cmdActivate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdActivate.Click, cmdRegister.Click

        ' Any empty segment fails. For example, "STC30" with a blank fourth box still focuses the
        ' first box, not the blank one.
        If txtSerialNumber.Text.Length = 0 Or txtSN2.Text.Length = 0 _
          Or txtSN3.Text.Length = 0 _
          Or txtSN4.Text.Length = 0 _
          Or txtSN5.Text.Length = 0 Then

            ShowMessage("Please enter the complete Serial Number.", MsgTypes.Caution)
            txtSerialNumber.Focus()
            Exit Sub
        End If

        ' Only the first segment's content is checked, and the check ignores case: "stcmu" passes
        ' because ToUpper gives "STCMU". The other four segments only need to be non-empty.
        If Not txtSerialNumber.Text.ToUpper = "STC30" And Not txtSerialNumber.Text.ToUpper = "STCMU" Then
            ShowMessage("Please enter a valid serial number.", MsgTypes.Caution)
            txtSerialNumber.Focus()
            Exit Sub
        End If

        ' A button whose Tag is "4" must also supply first name, last name, city, state and email.
        ' Any other Tag skips these checks.
        If CType(sender, Button).Tag = "4" Then
            If txtFirstName.Text.Length = 0 Then
                ShowMessage("Please enter your First Name.", MsgTypes.Caution)
                txtFirstName.Focus()
                Exit Sub
            End If

            If txtLastName.Text.Length = 0 Then
                ShowMessage("Please enter your Last Name.", MsgTypes.Caution)
                txtLastName.Focus()
                Exit Sub
            End If

            If txtCity.Text.Length = 0 Then
                ShowMessage("Please enter the City where you live.", MsgTypes.Caution)
                txtCity.Focus()
                Exit Sub
            End If

            If txtState.Text.Length = 0 Then
                ShowMessage("Please enter the State where you live.", MsgTypes.Caution)
                txtState.Focus()
                Exit Sub
            End If

            If txtEmail.Text.Length = 0 Then
                ShowMessage("Please enter your Email Address.", MsgTypes.Caution)
                txtEmail.Focus()
                Exit Sub
            End If
        End If

        ' Records which button finished the dialog. Setting DialogResult closes a form shown
        ' modally.
        Me.Tag = CType(sender, Button).Tag
        Me.DialogResult = Windows.Forms.DialogResult.OK 'Closes this page

    End Sub

    ''' <summary>
    ''' The email path needs all five email segments and a non-empty activation code.
    ''' </summary>
    Private Sub cmdActivateEmail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdActivateEmail.Click 'Code for Activating from the email page

        If txtEmailSerialNumber.Text.Length = 0 _
            Or txtEmailSerial2.Text.Length = 0 _
            Or txtEmailSerial3.Text.Length = 0 _
            Or txtEmailSerial4.Text.Length = 0 _
            Or txtEmailSerial5.Text.Length = 0 Then

            ShowMessage("Please enter your complete Serial Number.", MsgTypes.Caution)
            txtEmailSerialNumber.Focus()
            Exit Sub

        End If

        If txtActivationCode.Text.Length = 0 Then
            ShowMessage("Please enter your Activation Code.", MsgTypes.Caution)
            txtActivationCode.Focus()
            Exit Sub
        End If

        ' Only a first segment of "STCMU" (any case) needs a "|" in the code. For example,
        ' "ABC|DEF" passes and "ABCDEF" is rejected. Other prefixes accept any non-empty code.
        If txtEmailSerialNumber.Text.ToUpper = "STCMU" AndAlso txtActivationCode.Text.IndexOf("|") < 0 Then
            ShowMessage("You have entered an incorrectly formatted Activation Code.", MsgTypes.Caution)
            txtActivationCode.Focus()
            Exit Sub
        End If

        Me.Tag = CType(sender, Button).Tag
        Me.DialogResult = Windows.Forms.DialogResult.OK 'Closes this page

    End Sub

    ''' <summary>
    ''' Closes with OK without setting Me.Tag. The caller can tell this path apart only through
    ''' gbDemo.
    ''' </summary>
    Private Sub cmdDemo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDemo.Click
        gbDemo = True
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    ''' <summary>
    ''' Acts only when the length is exactly 5, so deleting a character after "STCMU" leaves the
    ''' fields disabled. Typing "STCMU" disables the name, city, state and email fields, their
    ''' labels and cmdRegister. Any other five characters, such as "STC30", enables them.
    ''' </summary>
    Private Sub txtSerialNumber_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSerialNumber.TextChanged
        If txtSerialNumber.Text.Length = 5 Then
            txtSN2.Focus()
            If txtSerialNumber.Text.ToUpper = "STCMU" Then

                Label4.Enabled = False
                Label5.Enabled = False
                Label6.Enabled = False
                Label7.Enabled = False
                Label8.Enabled = False
                Label9.Enabled = False
                txtFirstName.Enabled = False
                txtLastName.Enabled = False
                txtCity.Enabled = False
                txtState.Enabled = False
                txtEmail.Enabled = False
                cmdRegister.Enabled = False

            Else

                Label4.Enabled = True
                Label5.Enabled = True
                Label6.Enabled = True
                Label7.Enabled = True
                Label8.Enabled = True
                Label9.Enabled = True
                txtFirstName.Enabled = True
                txtLastName.Enabled = True
                txtCity.Enabled = True
                txtState.Enabled = True
                txtEmail.Enabled = True
                cmdRegister.Enabled = True

            End If
        End If
    End Sub

    ''' <summary>
    ''' Moves focus on only at exactly five characters, so pasting six does not advance.
    ''' </summary>
    Private Sub txtSN2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSN2.TextChanged

        If txtSN2.Text.Length = 5 Then
            txtSN3.Focus()
        End If

    End Sub

    Private Sub txtSN3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSN3.TextChanged
        If txtSN3.Text.Length = 5 Then
            txtSN4.Focus()
        End If

    End Sub

    Private Sub txtSN4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSN4.TextChanged
        If txtSN4.Text.Length = 5 Then
            txtSN5.Focus()
        End If
    End Sub


    ''' <summary>
    ''' The email segments chain focus the same way as the internet segments.
    ''' </summary>
    Private Sub txtEmailSerialNumber_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtEmailSerialNumber.TextChanged
        If txtEmailSerialNumber.Text.Length = 5 Then
            txtEmailSerial2.Focus()
        End If
    End Sub
    Private Sub txtEmailSerial2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtEmailSerial2.TextChanged
        If txtEmailSerial2.Text.Length = 5 Then
            txtEmailSerial3.Focus()
        End If

    End Sub

    Private Sub txtEmailSerial3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtEmailSerial3.TextChanged
        If txtEmailSerial3.Text.Length = 5 Then
            txtEmailSerial4.Focus()
        End If
    End Sub

    Private Sub txtEmailSerial4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtEmailSerial4.TextChanged
        If txtEmailSerial4.Text.Length = 5 Then
            txtEmailSerial5.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Passes the store address to Process.Start to open it outside the application.
    ''' </summary>
    Private Sub cmdPurchase_Click(sender As Object, e As EventArgs) Handles cmdPurchase.Click
        Process.Start("https://store.vendor.example/collections/software/products/story-structure-software")
    End Sub
End Class
