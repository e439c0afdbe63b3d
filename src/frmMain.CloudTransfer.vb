Option Explicit On

Imports System.IO

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Uploads the open screenplay file by FTP. It first asks the web service for connection data
    ''' keyed by the serial number, then works out the FTP user name and password from two numbers
    ''' in the reply. It then asks the service for a target folder and sends the file while the
    ''' screenplay database is closed.
    ''' </summary>
    Private Sub mnuFTransfer_Click(sender As Object, e As EventArgs) Handles mnuFTransfer.Click
        'This entire process now goes through a web service
        If gbDemo Then
            ShowMessage("The demo version does not allow you to upload to the Cloud. Thanks for trying Save the Cat!", 1)
            Return
        End If
        ' Setup credentials, decrypt hash and prep objects
        Dim webService As New com.calvelio.SaveTheCat3WebService.SaveTheCat3WebService
        ' Five slots go to the service: 0 holds the serial number, 1 and 2 the two numbers
        ' returned by MiscInfo, and 3 the screenplay name without its extension; slot 4 is left
        ' unset.
        Dim credentials(4) As String
        Dim uploadParams As String = String.Empty

        credentials(0) = My.Settings.SerialNumber
        Try
            ' The reply is pipe-separated: field 0 is later passed to FTPFile as the server, and
            ' fields 1 and 2 are the numbers the user name and password are derived from.
            uploadParams = webService.MiscInfo(credentials)
        Catch ex As Exception
            'Should NEVER end up here. Meaning the cloud is no longer accessible
        End Try
        Dim params() = uploadParams.Split("|")
        credentials(1) = params(1)
        credentials(2) = params(2)
        Dim uName As String = String.Empty
        Dim pWord As String = String.Empty
        Dim i As Integer = 0
        ' Both numbers are divided by this sum, so the serial number in slot 0 must be the one the
        ' service answered for.
        Dim multiplier As Long = 0

        'Encoded for base 26 counting.
        For i = 0 To credentials(0).Length - 1
            ' Sums the character codes of the upper-cased serial, so "ab1" gives 65 + 66 + 49 =
            ' 180; an empty serial leaves 0 and the division below then fails in CLng with an
            ' overflow.
            multiplier += Asc(credentials(0).Substring(i, 1).ToUpper)
        Next

        ' The division yields a Double that CLng rounds to a whole number; with multiplier 180,
        ' the number 1346760 gives 7482.
        Dim newHash As String = CLng(CType(credentials(1), Long) / multiplier).ToString
        'Convert to Base 26 value. a=23
        For i = 0 To newHash.Length - 1 Step 2
            ' Each two-digit pair plus 23 becomes one character, so "74" gives 97 ("a") and "82"
            ' gives 105 ("i"); an odd digit count makes Substring(i, 2) throw on the last digit.
            uName += Chr(CType(newHash.Substring(i, 2), Short) + 23)
        Next

        credentials(2) = params(2)
        ' Same division and digit pairing as for the user name, applied to the third field to give
        ' the password.
        newHash = CLng(CType(credentials(2), Long) / multiplier).ToString
        'Convert to Base 26 value. a=23
        For i = 0 To newHash.Length - 1 Step 2
            pWord += Chr(CType(newHash.Substring(i, 2), Short) + 23)
        Next

        ' Figure out which directory to FTP
        Dim sourceFile As String = _FileName
        ' Keeps the text after the last directory separator; with no separator LastIndexOf returns
        ' -1 and the +1 keeps the whole string.
        Dim screenplayTitle As String = _FileName.Substring(_FileName.LastIndexOf(Path.DirectorySeparatorChar) + 1)
        ' Cuts at the last dot, so "My.Story.stcsf" sends "My.Story"; a name with no dot makes
        ' Substring throw here.
        credentials(3) = screenplayTitle.Substring(0, screenplayTitle.LastIndexOf("."))

        ' Setup the upload path
        Dim result As String = webService.PrepForUpload(credentials)
        ' Any reply not starting with SUCCESS is shown to the user as the reason; on success the
        ' field after the first pipe names the queue subfolder.
        If Not result.StartsWith("SUCCESS") Then
            MessageBox.Show("Unable to send file due to: " & result, "Upload File",
                MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        Dim uploadLocation() = result.split("|")
        ' A reply of "SUCCESS|abc" gives the remote folder "/SaveTheCat3Queue/abc/".
        Dim ftpPath = "/SaveTheCat3Queue/" & uploadLocation(1) & "/"

        ' The database is closed while its file is read for sending and is reopened below, after
        ' the error dialog or after success.
        _Screenplay.Database.Close()

        ' Upload the screenplay to the cloud
        Dim FileTitle As String = sourceFile.Substring(sourceFile.LastIndexOf(Path.DirectorySeparatorChar) + 1)
        ' Unlike slot 3, this cuts at the first dot, so "My.Story.stcsf" is stored remotely as
        ' "My.txt".
        Dim title As String = FileTitle.Substring(0, FileTitle.IndexOf(".")) & ".txt"
        Try
            ' A False result from FTPFile ends the handler with no message of its own.
            If Not FTPFile(params(0), uName, pWord, ftpPath & title, sourceFile) Then
                Return
            End If
        Catch ex As Exception
            ' frmError is used through its default instance; its properties are filled before
            ' ShowDialog so the dialog can show them.
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _FileName
                .ErrorMessage = "Unable to upload " & sourceFile.Substring(_FileName.LastIndexOf(Path.DirectorySeparatorChar) + 1) & " to your cloud."
                .ex = ex
                .ShowDialog()
            End With
            _Screenplay.Database.Open()
            Return
        End Try
        _Screenplay.Database.Open()
        ShowMessage("The file has been placed into your Save the Cat! Cloud.", 1)

    End Sub

    ''' <summary>
    ''' Lists the files the service reports for this serial and lets the user pick from them in
    ''' frmRetrieveFromCloud. Depending on the DialogResult that form returns, it downloads the
    ''' picked files, downloads and then deletes them, or deletes every file.
    ''' </summary>
    Private Sub mnuFRetrieve_Click(sender As Object, e As EventArgs) Handles mnuFRetrieve.Click
        ' Setup credentials, decrypt hash and prep objects
        If gbDemo Then
            ShowMessage("The demo version does not allow you to retrieve files from the Cloud. Thanks for trying Save the Cat!", 1)
            Return
        End If
        ' The credentials are built exactly as in the upload handler; a change to that derivation
        ' must be made in both.
        Dim webService As New com.calvelio.SaveTheCat3WebService.SaveTheCat3WebService
        Dim credentials(4) As String
        Dim uploadParams As String = String.Empty

        credentials(0) = My.Settings.SerialNumber
        Try
            uploadParams = webService.MiscInfo(credentials)
        Catch ex As Exception
            'Should NEVER end up here. Meaning the cloud is no longer accessible
        End Try
        Dim params() = uploadParams.Split("|")
        credentials(1) = params(1)
        credentials(2) = params(2)
        Dim uName As String = String.Empty
        Dim pWord As String = String.Empty
        Dim i As Integer = 0
        Dim multiplier As Long = 0

        'Encoded for base 26 counting.
        For i = 0 To credentials(0).Length - 1
            multiplier += Asc(credentials(0).Substring(i, 1).ToUpper)
        Next

        Dim newHash As String = CLng(CType(credentials(1), Long) / multiplier).ToString
        'Convert to Base 26 value. a=23
        For i = 0 To newHash.Length - 1 Step 2
            uName += Chr(CType(newHash.Substring(i, 2), Short) + 23)
        Next

        credentials(2) = params(2)
        newHash = CLng(CType(credentials(2), Long) / multiplier).ToString
        'Convert to Base 26 value. a=23
        For i = 0 To newHash.Length - 1 Step 2
            pWord += Chr(CType(newHash.Substring(i, 2), Short) + 23)
        Next

        ' Figure out which directory to FTP
        Dim result As String = webService.PrepForDownload(credentials)
        ' As with upload, only a reply beginning with SUCCESS goes on; other text is shown as the
        ' reason.
        If Not result.StartsWith("SUCCESS") Then
            MessageBox.Show("Unable to retrieve due to: " & result, "Retrieve",
                MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        ' The first field is the status marker, and each later pipe-separated field is taken as
        ' one remote file name without its extension.
        Dim uploadLocation() = result.split("|")
        ' Unlike upload, the remote folder here is the serial number itself rather than a field of
        ' the reply.
        Dim ftpPath = "/SaveTheCat3Queue/" & credentials(0) & "/"

        Dim cloudFiles As New List(Of String)
        Dim ctr As Int16 = 0
        ' ctr skips element 0, the SUCCESS marker, so "SUCCESS|a|b" yields a and b, while
        ' "SUCCESS|" yields one empty name.
        For Each fName As String In uploadLocation
            If ctr > 0 Then
                cloudFiles.Add(fName)
            End If
            ctr += 1
        Next

        ' The list is empty only when the reply is exactly "SUCCESS" with no pipe after it.
        If cloudFiles.Count = 0 Then
            ShowMessage("There are no files in your cloud.", 1)
            Return
        End If

        Dim frmR As New frmRetrieveFromCloud
        frmR.FileList = cloudFiles
        Dim dr As DialogResult = frmR.ShowDialog
        ' OK downloads the checked files, Yes downloads and then deletes each of them, and Ignore
        ' deletes every listed file without downloading; any other result only disposes the form.
        If dr = Windows.Forms.DialogResult.OK Or dr = Windows.Forms.DialogResult.Yes Then
            ' IsChecked is read by the same index as cloudFiles, so position idx in each list must
            ' refer to the same file.
            Dim ChkList As List(Of Boolean) = frmR.IsChecked
            Dim SelectedFile As String = String.Empty

            Dim dialog As New SaveFileDialog
            Dim DefaultFolder As String
            ' The save dialog starts in the folder of the most recently used file, or in Documents
            ' when that setting is empty.
            If My.Settings.MostRecentFile1.Length > 0 Then
                DefaultFolder = My.Settings.MostRecentFile1.Substring(0, My.Settings.MostRecentFile1.LastIndexOf(Path.DirectorySeparatorChar))
            Else
                DefaultFolder = My.Computer.FileSystem.SpecialDirectories.MyDocuments
            End If

            ' One save dialog opens per checked file; pressing Cancel ends the loop, so later
            ' files are neither downloaded nor deleted.
            For idx As Integer = 0 To ChkList.Count - 1
                If ChkList(idx) Then
                    dialog.InitialDirectory = DefaultFolder
                    ' A cloud entry "Draft" is offered as "Draft.stcsf".
                    dialog.FileName = cloudFiles(idx) & ".stcsf"
                    dialog.Filter = "(Save the Cat! 3 File)*.stcsf|*.stcsf"
                    dialog.AddExtension = True
                    dialog.Title = "Select the Location For " & dialog.FileName & ".stcsf"
                    If dialog.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
                        Exit For
                    End If
                    Dim localFile As String = dialog.FileName.Substring(0, dialog.FileName.IndexOf(".")) & ".stcsf"
                    ' The remote name is the list entry plus ".txt", matching how the upload
                    ' stored it; the local target is the path the dialog returned.
                    Try : FTPDownloadFile(params(0), uName, pWord, ftpPath & cloudFiles(idx) & ".txt", dialog.FileName)
                    Catch ex As Exception
                        With frmError
                            .SerialNumber = My.Settings.SerialNumber
                            .FileName = _FileName
                            .ErrorMessage = "Unable to download " & cloudFiles(idx) & " from your cloud."
                            .ex = ex
                            .ShowDialog()
                        End With
                    End Try
                    ' For Yes the delete is attempted after the download, whether or not the
                    ' download raised an error.
                    If dr = Windows.Forms.DialogResult.Yes Then
                        ' FTPDeleteFile takes the folder and the file name as separate arguments,
                        ' while the download takes one joined path.
                        Try : FTPDeleteFile(params(0), uName, pWord, ftpPath, cloudFiles(idx) & ".txt")
                        Catch ex As Exception
                            With frmError
                                .SerialNumber = My.Settings.SerialNumber
                                .FileName = _FileName
                                .ErrorMessage = "Unable to remove " & cloudFiles(idx) & " from your cloud."
                                .ex = ex
                                .ShowDialog()
                            End With
                        End Try
                    End If
                End If
            Next
        ElseIf dr = Windows.Forms.DialogResult.Ignore Then
            'Remove all files
            For Each fName As String In cloudFiles
                ' Each failed delete shows its own error dialog, and the loop goes on with the
                ' next file.
                Try : FTPDeleteFile(params(0), uName, pWord, ftpPath, fName & ".txt")
                Catch ex As Exception
                    With frmError
                        .SerialNumber = My.Settings.SerialNumber
                        .FileName = _FileName
                        .ErrorMessage = "Unable to remove " & cloudFiles(cloudFiles.IndexOf(fName)) & " from your cloud."
                        .ex = ex
                        .ShowDialog()
                    End With
                End Try
            Next
        End If
        ' The user's choice is already held in dr, so the form can be released before the summary
        ' message.
        frmR.Dispose()
        frmR = Nothing
        ' The summary depends only on the button chosen, so it is shown even when a transfer
        ' failed or a save dialog was cancelled.
        If dr = Windows.Forms.DialogResult.OK Then
            ShowMessage("The selected files have been downloaded from your cloud.", 1)
        ElseIf dr = Windows.Forms.DialogResult.Yes Then
            ShowMessage("The selected files have been downloaded and removed from your cloud.", 1)
        ElseIf dr = Windows.Forms.DialogResult.Ignore Then
            ShowMessage("All files have been removed from your cloud.", 1)
        End If


    End Sub

    ''' <summary>
    ''' Writes the user guide PDF from the application's resources to the temp folder and opens it.
    ''' Any failure, such as a missing resource, a write error or a failed start, ends in the single
    ''' catch message.
    ''' </summary>
    Private Sub mnuHUserGuide_Click(sender As Object, e As EventArgs) Handles mnuHUserGuide.Click
        ' The same temp path is used on every click, and WriteAllBytes replaces any file already
        ' there.
        Dim tempname = Path.Combine(My.Computer.FileSystem.SpecialDirectories.Temp, "SaveTheCat3WindowsUserGuide.pdf")
        Try
            ' The resource set "SaveTheCat.Tutorial" is looked up in the assembly that holds the
            ' LicenseAgreement resource.
            Dim UserGuide As Object = (New System.Resources.ResourceManager("SaveTheCat.Tutorial", GetType(My.Resources.LicenseAgreement).Assembly)).GetObject("SaveTheCat3WindowsUserGuide")
            File.WriteAllBytes(tempname, CType(UserGuide, Byte()))
            Process.Start(tempname)
        Catch ex As Exception
            ShowMessage("Unable to open the pdf. You may need to install Adobe Acrobat Reader.", 1)
        End Try

    End Sub

    '=====================================================
    'General Notes Size
    '=====================================================
    Private Sub mnuEPSNIncreaseHeight_Click(sender As Object, e As EventArgs) _
            Handles mnuEPSNIncreaseHeight.Click, mnuEPSNDecreaseHeight.Click
        ' s receives the failure reason from Save.
        Dim s As String = String.Empty
        If sender Is mnuEPSNIncreaseHeight Then
            ' Each click scales the height by 10%, so 3000 grows to 3300, and a later decrease
            ' gives 3300 - 330 = 2970.
            _Screenplay.GeneralNotesHeight = _Screenplay.GeneralNotesHeight * 1.1
        Else
            _Screenplay.GeneralNotesHeight = _Screenplay.GeneralNotesHeight - (_Screenplay.GeneralNotesHeight * 0.1)
            ' Both floors are applied in turn, so the height ends at no less than the larger of
            ' splLogline's height and 2200.
            If _Screenplay.GeneralNotesHeight < splLogline.Height Then _
                _Screenplay.GeneralNotesHeight = splLogline.Height
            If _Screenplay.GeneralNotesHeight < 2200 Then _Screenplay.GeneralNotesHeight = 2200
        End If

        ' Both stored dimensions are applied, so the panel width is also restored from the
        ' screenplay.
        pnlGeneralNotes.Height = _Screenplay.GeneralNotesHeight
        pnlGeneralNotes.Width = _Screenplay.GeneralNotesWidth

        sbrGeneralNotesVertical.Minimum = 0
        sbrGeneralNotesVertical.Maximum = 1000
        ' The steps are a twentieth and a tenth of the visible container; a 400-pixel container
        ' gives 20 and 40.
        sbrGeneralNotesVertical.SmallChange = pnlGeneralNotesContainer.Height / 20
        sbrGeneralNotesVertical.LargeChange = pnlGeneralNotesContainer.Height / 10
        ' When the panel is shorter than the scroll bar there is nothing to scroll, so the range
        ' collapses to 0.
        If (pnlGeneralNotes.Height - sbrGeneralNotesVertical.Height) < 0 Then
            sbrGeneralNotesVertical.Maximum = 0
        Else
            ' A scroll bar's Value can reach only Maximum - LargeChange + 1, so with a panel of
            ' 3000, a bar of 400, LargeChange 40 and a horizontal bar 17 high, Maximum is 2656 and
            ' the reachable value is 2617, the hidden height plus the horizontal bar.
            sbrGeneralNotesVertical.Maximum = pnlGeneralNotes.Height - sbrGeneralNotesVertical.Height +
                sbrGeneralNotesVertical.LargeChange + sbrGeneralNoteHorizontal.Height - 1
        End If

        sbrGeneralNoteHorizontal.Minimum = 0
        sbrGeneralNoteHorizontal.Maximum = 1000
        sbrGeneralNoteHorizontal.SmallChange = pnlGeneralNotesContainer.Width / 20
        sbrGeneralNoteHorizontal.LargeChange = pnlGeneralNotesContainer.Width / 10        'Run out of room so display the horizontal scroll bar
        If (pnlGeneralNotes.Width - sbrGeneralNoteHorizontal.Width) < 0 Then
            sbrGeneralNoteHorizontal.Maximum = 0
        Else        'Extend scroll range to accomodate height of vertical scroll bar and its large change property. Remember the maximum value assigned to the scroll bar will only be accessible when the full large change value is added to maximum.
            ' With a width of 2000, a bar of 600 and LargeChange 60, Maximum is 1460 and the
            ' reachable value is 1401.
            sbrGeneralNoteHorizontal.Maximum = pnlGeneralNotes.Width - sbrGeneralNoteHorizontal.Width +
                sbrGeneralNoteHorizontal.LargeChange
        End If

        ' The children are re-placed so their stored fractions match the new panel size.
        LayoutGeneralNotes()
        'Fire the LastUpdated stuff in the screenplay
        Try
            ' Read-only files are not saved, so the new size then lives only in memory; Save
            ' returns False and fills s when it fails.
            If _Screenplay.FileIsReadOnly = False Then
                If Not _Screenplay.Save(s) Then
                    ShowMessage("Unable to save screenplay due to: " & s, 1)
                End If
            End If
        Catch x As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                ' Here the error form gets the database connection string as its file name.
                .FileName = _Screenplay.Database.ConnectionString
                .ErrorMessage = "Error saving screenplay."
                .ex = x
                .ShowDialog()
            End With
        End Try
    End Sub


    ''' <summary>
    ''' Width counterpart of the height handler; a decrease is floored only at splGeneralNotes'
    ''' width, with no fixed minimum like the 2200 for height.
    ''' </summary>
    Private Sub mnuEPSNIncreaseWidth_Click(sender As Object, e As EventArgs) _
        Handles mnuEPSNIncreaseWidth.Click, mnuEPSNDecreaseWidth.Click
        Dim s As String = String.Empty
        If sender Is mnuEPSNIncreaseWidth Then
            ' 2000 grows to 2200, and a later decrease gives 2200 - 220 = 1980.
            _Screenplay.GeneralNotesWidth = _Screenplay.GeneralNotesWidth * 1.1
        Else
            _Screenplay.GeneralNotesWidth = _Screenplay.GeneralNotesWidth - (_Screenplay.GeneralNotesWidth * 0.1)
            If _Screenplay.GeneralNotesWidth < splGeneralNotes.Width Then _
                _Screenplay.GeneralNotesWidth = splGeneralNotes.Width

        End If
        pnlGeneralNotes.Height = _Screenplay.GeneralNotesHeight
        pnlGeneralNotes.Width = _Screenplay.GeneralNotesWidth

        ' The scroll bar setup repeats the height handler's, so a change to one should be made in
        ' both.
        sbrGeneralNotesVertical.Minimum = 0
        sbrGeneralNotesVertical.Maximum = 1000
        sbrGeneralNotesVertical.SmallChange = pnlGeneralNotesContainer.Height / 20
        sbrGeneralNotesVertical.LargeChange = pnlGeneralNotesContainer.Height / 10
        If (pnlGeneralNotes.Height - sbrGeneralNotesVertical.Height) < 0 Then
            sbrGeneralNotesVertical.Maximum = 0
        Else
            sbrGeneralNotesVertical.Maximum = pnlGeneralNotes.Height - sbrGeneralNotesVertical.Height +
                sbrGeneralNotesVertical.LargeChange + sbrGeneralNoteHorizontal.Height - 1
        End If

        sbrGeneralNoteHorizontal.Minimum = 0
        sbrGeneralNoteHorizontal.Maximum = 1000
        sbrGeneralNoteHorizontal.SmallChange = pnlGeneralNotesContainer.Width / 20
        sbrGeneralNoteHorizontal.LargeChange = pnlGeneralNotesContainer.Width / 10
        'Run out of room so display the horizontal scroll bar
        If (pnlGeneralNotes.Width - sbrGeneralNoteHorizontal.Width) < 0 Then
            sbrGeneralNoteHorizontal.Maximum = 0
        Else        'Extend scroll range to accomodate height of vertical scroll bar and its large change property. Remember the maximum value assigned to the scroll bar will only be accessible when the full large change value is added to maximum.
            sbrGeneralNoteHorizontal.Maximum = pnlGeneralNotes.Width - sbrGeneralNoteHorizontal.Width +
                sbrGeneralNoteHorizontal.LargeChange
        End If

        LayoutGeneralNotes()
        'Fire the LastUpdated stuff in the screenplay
        Try
            If _Screenplay.FileIsReadOnly = False Then
                If Not _Screenplay.Save(s) Then
                    ShowMessage("Unable to save screenplay due to: " & s, 1)
                End If
            End If
        Catch x As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _Screenplay.Database.ConnectionString
                .ErrorMessage = "Error saving screenplay."
                .ex = x
                .ShowDialog()
            End With
        End Try

    End Sub

    ''' <summary>
    ''' Sizes the notes panel as the story stores it (at least as the container's Resize wants it),
    ''' puts on it the controls a story just opened still lacks (its notes, its attachments and the
    ''' greenlight checklist), then places the notes and attachments at their stored fractions of
    ''' its width and height and the checklist at its top right.
    ''' </summary>
    Private Sub LayoutGeneralNotes()
        ' The Resize handlers are called directly so their sizing runs now rather than on a later
        ' layout event.
        pnlGeneralNotesContainer_Resize(pnlGeneralNotesContainer, EventArgs.Empty)
        ' Set after the container's handler so the stored size is the one that stays.
        pnlGeneralNotes.Size = New Size(_Screenplay.GeneralNotesWidth, _Screenplay.GeneralNotesHeight)
        sbrGeneralNotesVertical_Resize(sbrGeneralNotesVertical, EventArgs.Empty)
        sbrGeneralNoteHorizontal_Resize(sbrGeneralNoteHorizontal, EventArgs.Empty)
        For Each Note As ScreenplayClasses.StickyNote In _Screenplay.StickyNotes
            ' Controls are matched to their models by reference, so repeated calls add each note
            ' only once.
            If Not pnlGeneralNotes.Controls.OfType(Of StickyNote).Any(Function(c) c.Note Is Note) Then AddStickyNoteControl(Note)
        Next
        For Each Attachment As ScreenplayClasses.AttachedObject In _Screenplay.AttachedObjects
            If Not pnlGeneralNotes.Controls.OfType(Of AttachedObject).Any(Function(c) c.Attachment Is Attachment) Then AddAttachedObjectControl(Attachment)
        Next
        ' Only one checklist is ever added to the panel.
        If Not pnlGeneralNotes.Controls.OfType(Of ctrGreenlightChecklist).Any() Then
            pnlGeneralNotes.Controls.Add(New ctrGreenlightChecklist With {.Screenplay = _Screenplay})
        End If
        For Each ctl As Control In pnlGeneralNotes.Controls
            ' Recomputed on every call, so the checklist stays 4 pixels from the top and right
            ' edges when the width changes.
            If TypeOf ctl Is ctrGreenlightChecklist Then ctl.Location = New Point(pnlGeneralNotes.Width - ctl.Width - 4, 4)
            If TypeOf ctl Is StickyNote AndAlso CType(ctl, StickyNote).Note IsNot Nothing Then
                With CType(ctl, StickyNote).Note
                    ' A horizontal fraction of 0.25 on a 2000-wide panel puts the note at x 500,
                    ' so notes keep their relative places when the panel is resized.
                    ctl.Location = New Point(CInt(.PercentageHorizontal * pnlGeneralNotes.Width), CInt(.PercentageVertical * pnlGeneralNotes.Height))
                End With
            ElseIf TypeOf ctl Is AttachedObject AndAlso CType(ctl, AttachedObject).Attachment IsNot Nothing Then
                With CType(ctl, AttachedObject).Attachment
                    ctl.Location = New Point(CInt(.PercentageHorizontal * pnlGeneralNotes.Width), CInt(.PercentageVertical * pnlGeneralNotes.Height))
                End With
            End If
        Next
    End Sub

End Class
