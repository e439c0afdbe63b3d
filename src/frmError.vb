''' <summary>
''' Shows an error report and can send it to a support web service. Callers set ErrorMessage,
''' FileName and SerialNumber first and assign ex last, because the ex setter builds the text in
''' rtfError from those fields as they are at that moment. cmdSend packs the same fields and the
''' exception into a ten-string array and posts it. cmdOK closes the modal dialog with Cancel.
''' </summary>
Public Class frmError
    Private _ex As Exception
    Public ErrorMessage As String = String.Empty
    Public FileName As String = String.Empty
    Public SerialNumber As String = String.Empty

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) _
        Handles cmdOK.Click

        ' Setting DialogResult on a form shown with ShowDialog closes it and returns Cancel to the
        ' caller.
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub cmdSend_Click(sender As Object, e As EventArgs) _
        Handles cmdSend.Click

        Dim SupportService As New com.calvelio.savethecat3webservice.SaveTheCat3WebService

        ' Info(9) gives ten slots, indices 0 to 9, and the service reads them by position, so the
        ' order must not change.
        Dim Info(9) As String
        Info(0) = SerialNumber
        ' TargetSite is Nothing when no throwing method is known, such as for an exception that
        ' was never thrown, so slots 1 to 3 fall back to empty strings.
        Dim site As System.Reflection.MethodBase = If(_ex Is Nothing, Nothing, _ex.TargetSite)
        Info(1) = If(site Is Nothing, String.Empty, site.Module.Name)              'Module or class within module
        Info(2) = If(site Is Nothing, String.Empty, site.ReflectedType.Name)       'Class name within module
        Info(3) = If(site Is Nothing, String.Empty, site.Name)                     'Name of function
        Info(4) = If(_ex Is Nothing, String.Empty, _ex.StackTrace)                 'StackTrace
        Info(5) = If(_ex Is Nothing, String.Empty, _ex.Message)                    'Error message
        Info(6) = FileName
        Info(7) = String.Format("Version {0}.{1}.{2}", My.Application.Info.Version.Major, My.Application.Info.Version.Minor, My.Application.Info.Version.Revision) 'Version
        Info(8) = ErrorMessage
        Info(9) = My.Computer.Info.OSFullName & " - " & My.Computer.Info.OSPlatform & " - " & My.Computer.Info.OSVersion

        Try
            ' Only the exact reply "SUCCESS" counts as sent, and any other reply shows the failure
            ' message.
            Dim RespMsg As String = SupportService.SendErrorInformation(Info)
            If RespMsg = "SUCCESS" Then
                MessageBox.Show("The error has been sent. Thank you.", "Send Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                MessageBox.Show("The error was not sent successfully. Please make a note of the information and email it to techsupport@dorrazo.com.", "Send Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Catch ex As Exception
            MessageBox.Show("The error was not sent successfully. Please make a note of the information and email it to techsupport@dorrazo.com.", "Send Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Property ex() As Exception
        Get
            Return _ex
        End Get
        Set(ByVal value As Exception)
            _ex = value
            Dim sErrorText As String = String.Empty
            ' With ErrorMessage "Error loading advice topic." and exception message "X", the text
            ' begins with that message, a blank line, then "Due to: X". With no ErrorMessage it
            ' begins "Error: X".
            If ErrorMessage.Length > 0 Then
                sErrorText = ErrorMessage & vbCrLf & vbCrLf
            End If
            If _ex IsNot Nothing Then
                If ErrorMessage.Length > 0 Then
                    sErrorText &= "Due to: "
                Else
                    sErrorText &= "Error: "
                End If
                sErrorText &= ex.Message & vbCrLf
            End If
            sErrorText &= String.Format("Version: {0}.{1}.{2}", My.Application.Info.Version.Major, My.Application.Info.Version.Minor, My.Application.Info.Version.Revision) & vbCrLf
            sErrorText &= "File: " & FileName
            If _ex IsNot Nothing Then
                ' The Module/Class and Function lines appear only when TargetSite exists, but the
                ' stack trace line appears for every non-Nothing exception.
                If _ex.TargetSite IsNot Nothing Then
                    sErrorText &= vbCrLf &
                           "Module/Class: " & ex.TargetSite.ReflectedType.Name & vbCrLf &
                           "Function: " & ex.TargetSite.Name
                End If
                sErrorText &= vbCrLf & "Stack Trace: " & ex.StackTrace
            End If
            ' Each assignment to ex replaces the whole text.
            rtfError.Text = sErrorText
        End Set
    End Property

End Class
