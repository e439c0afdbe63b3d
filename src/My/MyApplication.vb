Imports System.IO


Namespace My

Partial Class MyApplication

  Inherits Microsoft.VisualBasic.ApplicationServices.WindowsFormsApplicationBase

  Public JustStarting As Boolean = True

  Private Sub MyApplication_StartupNextInstance(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupNextInstanceEventArgs) Handles Me.StartupNextInstance

    Dim sFileName As String

    If e.CommandLine.Count > 0 Then
      'ignore command if it is empty
      If e.CommandLine(0).Length > 0 Then
        sFileName = e.CommandLine(0)

        If File.Exists(sFileName) Then
          For Each fr As Form In My.Application.OpenForms
            If TypeOf fr Is frmMain Then
              ' A window already showing this file is reused; only when none shows it does the
              ' first empty window take the file.
              If DirectCast(fr, frmMain).FileName = sFileName _
               Or (DirectCast(fr, frmMain).FileName = String.Empty _
               AndAlso Not My.Application.OpenForms.OfType(Of frmMain)().Any(Function(m) m.FileName = sFileName)) Then

                If DirectCast(fr, frmMain).FileName = String.Empty Then
                  DirectCast(fr, frmMain).FileName = sFileName

                  'label may not be visible if script is not open when a document is launched
                  DirectCast(fr, frmMain).lblCloseScreenplay.Visible = True
                End If

                DirectCast(fr, frmMain).Activate()

                ' A minimized window is restored as maximized, while normal and maximized windows
                ' keep their size.
                If DirectCast(fr, frmMain).WindowState <> FormWindowState.Normal _
                 And DirectCast(fr, frmMain).WindowState <> FormWindowState.Maximized Then
                  DirectCast(fr, frmMain).WindowState = FormWindowState.Maximized
                End If

                DirectCast(fr, frmMain).Focus()

                ' This window was already brought forward here, so the framework must not also
                ' bring the startup main form to the front over it.
                e.BringToForeground = False

                Exit Sub
              End If
            End If
          Next

          'If findings makes it here, no matching form was found.
          'so we must create it, assign the file, and show it.
          Dim f As New frmMain
          f.UserInformation = My.Forms.frmStartup.UserInformation
          f.Show()
          f.FileName = sFileName
          e.BringToForeground = False
        End If
      End If
    End If
  End Sub

End Class

End Namespace
