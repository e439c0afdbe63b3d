' Handles a group of main-form events: uploading the open screenplay to a remote web service,
' copying the current file to a new name, editing loglines, choosing the backup folder, undo and
' redo, and pointing the user to an upgrade page and a tour video. The upload handler reads the
' shared _Screenplay object, builds one tag-markup string from it, writes that string beside the
' master file and sends its UTF-8 bytes with a serial number held in My.Settings. Many handlers
' read or change My.Settings values such as serial numbers, last save and backup folders, and
' shown-once flags, and call Save right after each change so the next run sees it. The grid
' handlers set row heights and cell navigation for the beats, characters and locations grids.
' Timer2 runs once to show the upgrade page and the tour.
Imports RensaVan.ScreenplayClasses
Imports System.IO
Imports System.Data.SQLite

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Global Variables"
#End Region
#Region "Utility Menu Code"
    ''' <summary>
    ''' Builds a text export of the whole screenplay and posts it through the web service proxy; the
    ''' serial number is saved to settings only after a reply that does not report an invalid
    ''' serial.
    ''' </summary>
    Private Sub mnuFSendToiPhone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFSendToiPhone.Click
        ' Demo builds stop here, before any prompt or file is written.
        If SaveTheCatMain.gbDemo = True Then
            MessageBox.Show("Tranferring screenplays to and from your iPhone requires the full version of Save the Cat!. You can purchase it at www.vendor.example.", "Send to Save the Cat! iPhone V. 1 Queue", MessageBoxButtons.OK)
            Exit Sub
        End If

        Dim sVersion2Serial As String = My.Settings.Version2SerialNumber

        ' Prompts only when no serial is stored; a cancelled dialog ends the upload with nothing
        ' written.
        If sVersion2Serial = String.Empty Then
            Dim frmSerial As New frmVersion2SerialNumber
            If frmSerial.ShowDialog = Windows.Forms.DialogResult.Cancel Then
                frmSerial = Nothing
                Exit Sub
            Else
                ' The five serial boxes are joined with no separators, so the stored value is one
                ' unbroken string.
                sVersion2Serial = frmSerial.txtSN1.Text & frmSerial.txtSN2.Text & frmSerial.txtSN3.Text & frmSerial.txtSN4.Text & frmSerial.txtSN5.Text
                frmSerial = Nothing
            End If
        End If
        ' The wait cursor is set back to the default on both the failure exit and the normal exit
        ' further down.
        Cursor.Current = Cursors.WaitCursor
        Dim sXMLerrata As String = String.Empty

        sXMLerrata = ""

        sXMLerrata &= "<PLATFORM>WINDOWS</PLATFORM><VERSION>" & String.Format("Version {0}", My.Application.Info.Version.ToString) & "</VERSION>"

        ' Owner and review tags are always sent empty.
        sXMLerrata &= "<OWNERSERIALNUMBER></OWNERSERIALNUMBER><OWNERFIRSTNAME></OWNERFIRSTNAME><OWNERLASTNAME></OWNERLASTNAME><RETURNDESTINATION></RETURNDESTINATION><REVIEWTYPE></REVIEWTYPE>"

        sXMLerrata &= "<COLORLEGEND>"
        ' At most ten colour codes are exported: with 4 codes the loop runs 1 to 4, and with 12
        ' codes only the first 10 go out.
        Dim iLoopTo As Integer = 10
        If _Screenplay.ColorCodes.Count < 10 Then iLoopTo = _Screenplay.ColorCodes.Count
        For icounter As Integer = 1 To iLoopTo
            sXMLerrata &= "<COLORCODE>"
            ' Each channel is scaled from 0–255 to 0–1 and formatted with the invariant culture,
            ' so the decimal mark is always a point; 51 becomes "0.2" and 255 becomes "1".
            sXMLerrata &= "<RED>" & (_Screenplay.ColorCodes.Item(icounter - 1).RedValue / 255).ToString(Globalization.CultureInfo.InvariantCulture) & "</RED>"
            sXMLerrata &= "<GREEN>" & (_Screenplay.ColorCodes.Item(icounter - 1).GreenValue / 255).ToString(Globalization.CultureInfo.InvariantCulture) & "</GREEN>"
            sXMLerrata &= "<BLUE>" & (_Screenplay.ColorCodes.Item(icounter - 1).BlueValue / 255).ToString(Globalization.CultureInfo.InvariantCulture) & "</BLUE>"
            sXMLerrata &= "<ALPHA>" & (_Screenplay.ColorCodes.Item(icounter - 1).AlphaValue / 255).ToString(Globalization.CultureInfo.InvariantCulture) & "</ALPHA>"
            sXMLerrata &= "</COLORCODE>"
        Next
        sXMLerrata &= "</COLORLEGEND>"
        ' Free-text fields go through ToolKitNET.StripChar with code 13 before being wrapped in
        ' their tags; Genre and the numeric fields are written as they are.
        sXMLerrata &= "<TITLE>" & ToolKitNET.StripChar(13, _Screenplay.ScreenplayTitle) & "</TITLE>"

        sXMLerrata &= "<LOGLINE>" & ToolKitNET.StripChar(13, _Screenplay.CurrentLogline.Logline) & "</LOGLINE>"


        sXMLerrata &= "<GENRE>" & _Screenplay.Genre & "</GENRE>"

        sXMLerrata &= "<FORMWIDTH>" & CStr(_Screenplay.ParentWindowWidth) & "</FORMWIDTH>"

        ' The tag name carries the beat number, so beat 3 becomes <BEAT3>…</BEAT3> and not a
        ' repeated <BEAT> element.
        For Each DeBeat As Beat In _Screenplay.Beats
            sXMLerrata &= "<BEAT" & DeBeat.BeatNumber.ToString & ">" & ToolKitNET.StripChar(13, DeBeat.Description) & "</BEAT" & DeBeat.BeatNumber.ToString & ">"
        Next
        sXMLerrata &= "<PAGECOUNT>" & _Screenplay.PageCount.ToString & "</PAGECOUNT>"

        sXMLerrata &= "<SCENECARDS>"

        ' Board cards are written first and marked ONBOARD 1; litter-box cards follow with ONBOARD
        ' 0.
        For Each Scenecard As ScreenplayClasses.SceneCard In _Screenplay.SceneCards
            sXMLerrata &= "<SCENECARD><SCENECARDID>" & Scenecard.SceneCardID.ToString & "</SCENECARDID>"

            sXMLerrata &= "<HEADING>" & ToolKitNET.StripChar(13, Scenecard.Heading) & "</HEADING>"

            sXMLerrata &= "<DESCRIPTION>" & ToolKitNET.StripChar(13, If(Scenecard.Description, "")) & "</DESCRIPTION>"

            sXMLerrata &= "<NOTES>" & ToolKitNET.StripChar(13, If(Scenecard.Notes, "")) & "</NOTES>"

            sXMLerrata &= "<SCRIPT>"
            For Each DeScriptPart As ScreenplayClasses.ScriptPart In Scenecard.ScriptParts
                ' Script parts are turned into plain lines. A character name gets a "-" prefix and
                ' one vbCr. Parentheticals and dialogue get "--". Dialogue and all other elements
                ' end with two vbCr, which leaves a blank line between blocks. For example, JOE
                ' followed by the dialogue Hi. gives "-JOE" vbCr "--Hi." vbCr vbCr. Each
                ' comparison looks up the element ID by name through ElementForType.
                If DeScriptPart.ElementTypeID = _Screenplay.ElementForType("Character").ScriptElementID _
                    Or DeScriptPart.ElementTypeID = _Screenplay.ElementForType("DDL-Character").ScriptElementID _
                    Or DeScriptPart.ElementTypeID = _Screenplay.ElementForType("DDR-Character").ScriptElementID Then
                    ' Character names are appended without StripChar, unlike the other element
                    ' types.
                    sXMLerrata &= "-" & DeScriptPart.ScriptText & vbCr
                ElseIf DeScriptPart.ElementTypeID = _Screenplay.ElementForType("Parenthetical").ScriptElementID _
                    Or DeScriptPart.ElementTypeID = _Screenplay.ElementForType("DDL-Parenthetical").ScriptElementID _
                    Or DeScriptPart.ElementTypeID = _Screenplay.ElementForType("DDR-Parenthetical").ScriptElementID Then
                    sXMLerrata &= "--" & ToolKitNET.StripChar(13, DeScriptPart.ScriptText) & vbCr
                ElseIf DeScriptPart.ElementTypeID = _Screenplay.ElementForType("Dialogue").ScriptElementID _
                    Or DeScriptPart.ElementTypeID = _Screenplay.ElementForType("DDL-Dialogue").ScriptElementID _
                    Or DeScriptPart.ElementTypeID = _Screenplay.ElementForType("DDR-Dialogue").ScriptElementID Then
                    sXMLerrata &= "--" & ToolKitNET.StripChar(13, DeScriptPart.ScriptText) & vbCr & vbCr
                Else
                    sXMLerrata &= ToolKitNET.StripChar(13, DeScriptPart.ScriptText) & vbCr & vbCr
                End If
            Next

            sXMLerrata &= "</SCRIPT>"

            sXMLerrata &= "<EMOTIONALCHANGE>" & ToolKitNET.StripChar(13, Scenecard.EmotionalChange) & "</EMOTIONALCHANGE>"

            sXMLerrata &= "<CONFLICT>" & ToolKitNET.StripChar(13, Scenecard.Conflict) & "</CONFLICT>"

            sXMLerrata &= "<PAGENUMBER>" & Scenecard.PageNumber.ToString & "</PAGENUMBER>"

            sXMLerrata &= "<POSITIONLEFT>" & Scenecard.PositionLeft.ToString & "</POSITIONLEFT>"

            sXMLerrata &= "<POSITIONTOP>" & Scenecard.PositionTop.ToString & "</POSITIONTOP>"

            ' Every card reports a width of 250, whatever its actual size.
            sXMLerrata &= "<POSITIONWIDTH>" & "250" & "</POSITIONWIDTH>"

            ' Six colour-legend slots are sent per card, one tag each.
            sXMLerrata &= "<COLORKEY>" & Scenecard.ColorLegend1ID.ToString & "</COLORKEY>"
            sXMLerrata &= "<COLORKEY2>" & Scenecard.ColorLegend2ID.ToString & "</COLORKEY2>"
            sXMLerrata &= "<COLORKEY3>" & Scenecard.ColorLegend3ID.ToString & "</COLORKEY3>"
            sXMLerrata &= "<COLORKEY4>" & Scenecard.ColorLegend4ID.ToString & "</COLORKEY4>"
            sXMLerrata &= "<COLORKEY5>" & Scenecard.ColorLegend5ID.ToString & "</COLORKEY5>"
            sXMLerrata &= "<COLORKEY6>" & Scenecard.ColorLegend6ID.ToString & "</COLORKEY6>"

            sXMLerrata &= "<POSITIONPERCENTAGE>" & Scenecard.PercentageHorizontal.ToString & "</POSITIONPERCENTAGE>"

            sXMLerrata &= "<ONBOARD>"
            sXMLerrata &= "1"
            sXMLerrata &= "</ONBOARD>"
            sXMLerrata &= "</SCENECARD>"
        Next
        ' Litter-box cards carry the same fields as board cards, but their script text is split
        ' differently and is not passed through StripChar.
        For Each Scenecard As ScreenplayClasses.SceneCard In _Screenplay.LitterBoxCards
            sXMLerrata &= "<SCENECARD><SCENECARDID>" & Scenecard.SceneCardID.ToString & "</SCENECARDID>"

            sXMLerrata &= "<HEADING>" & ToolKitNET.StripChar(13, Scenecard.Heading) & "</HEADING>"

            sXMLerrata &= "<DESCRIPTION>" & ToolKitNET.StripChar(13, If(Scenecard.Description, "")) & "</DESCRIPTION>"

            sXMLerrata &= "<NOTES>" & ToolKitNET.StripChar(13, If(Scenecard.Notes, "")) & "</NOTES>"

            sXMLerrata &= "<SCRIPT>"
            For Each DeScriptPart As ScreenplayClasses.ScriptPart In Scenecard.ScriptParts
                ' Element types 3 and 5 store the name and the text in one string, split at the
                ' first CRLF. "JOE" CRLF "Hi." gives "-JOE" vbCr "--Hi." vbCr vbCr; the +2 skips
                ' the CR and LF pair.
                If DeScriptPart.ElementTypeID = 3 Or DeScriptPart.ElementTypeID = 5 Then
                    Dim sChNa As String = DeScriptPart.ScriptText.Substring(0, DeScriptPart.ScriptText.IndexOf(vbCrLf))
                    sXMLerrata &= "-" & sChNa & vbCr
                    sXMLerrata &= "--" & DeScriptPart.ScriptText.Substring(DeScriptPart.ScriptText.IndexOf(vbCrLf) + 2) & vbCr & vbCr
                Else
                    sXMLerrata &= DeScriptPart.ScriptText & vbCr & vbCr
                End If
            Next

            sXMLerrata &= "</SCRIPT>"

            sXMLerrata &= "<EMOTIONALCHANGE>" & ToolKitNET.StripChar(13, Scenecard.EmotionalChange) & "</EMOTIONALCHANGE>"

            sXMLerrata &= "<CONFLICT>" & ToolKitNET.StripChar(13, Scenecard.Conflict) & "</CONFLICT>"

            sXMLerrata &= "<PAGENUMBER>" & Scenecard.PageNumber.ToString & "</PAGENUMBER>"

            sXMLerrata &= "<POSITIONLEFT>" & Scenecard.PositionLeft.ToString & "</POSITIONLEFT>"

            sXMLerrata &= "<POSITIONTOP>" & Scenecard.PositionTop.ToString & "</POSITIONTOP>"

            sXMLerrata &= "<POSITIONWIDTH>" & "250" & "</POSITIONWIDTH>"

            sXMLerrata &= "<COLORKEY>" & Scenecard.ColorLegend1ID.ToString & "</COLORKEY>"
            sXMLerrata &= "<COLORKEY2>" & Scenecard.ColorLegend2ID.ToString & "</COLORKEY2>"
            sXMLerrata &= "<COLORKEY3>" & Scenecard.ColorLegend3ID.ToString & "</COLORKEY3>"
            sXMLerrata &= "<COLORKEY4>" & Scenecard.ColorLegend4ID.ToString & "</COLORKEY4>"
            sXMLerrata &= "<COLORKEY5>" & Scenecard.ColorLegend5ID.ToString & "</COLORKEY5>"
            sXMLerrata &= "<COLORKEY6>" & Scenecard.ColorLegend6ID.ToString & "</COLORKEY6>"

            sXMLerrata &= "<POSITIONPERCENTAGE>" & Scenecard.PercentageHorizontal.ToString & "</POSITIONPERCENTAGE>"

            sXMLerrata &= "<ONBOARD>"
            sXMLerrata &= "0"
            sXMLerrata &= "</ONBOARD>"
            sXMLerrata &= "</SCENECARD>"
        Next

        sXMLerrata &= "</SCENECARDS><SETUPS>"

        For Each SceneSetup As ScreenplayClasses.SceneSetup In _Screenplay.SceneSetups
            ' Only setups linked to a card (SceneCardID greater than 0) are exported; payoffs
            ' below are filtered the same way.
            If SceneSetup.SceneCardID > 0 Then
                sXMLerrata &= "<SETUP><SCENESETUPID>" & SceneSetup.SceneSetupID.ToString & "</SCENESETUPID>"
                sXMLerrata &= "<SCENECARDID>" & SceneSetup.SceneCardID.ToString & "</SCENECARDID>"
                sXMLerrata &= "<SCENESETUP>" & ToolKitNET.StripChar(13, SceneSetup.SceneSetup) & "</SCENESETUP>"
                sXMLerrata &= "<PAYOFFID>" & SceneSetup.ScenePayoffID.ToString & "</PAYOFFID>"
                sXMLerrata &= "</SETUP>"
            End If
        Next
        sXMLerrata &= "</SETUPS><PAYOFFS>"


        For Each ScenePayoff As ScreenplayClasses.ScenePayoff In _Screenplay.ScenePayoffs
            If ScenePayoff.SceneCardID > 0 Then
                sXMLerrata &= "<PAYOFF><SCENEPAYOFFID>" & ScenePayoff.ScenePayoffID.ToString & "</SCENEPAYOFFID>"
                sXMLerrata &= "<SCENECARDID>" & ScenePayoff.SceneCardID.ToString & "</SCENECARDID>"
                sXMLerrata &= "<SCENEPAYOFF>" & ToolKitNET.StripChar(13, ScenePayoff.ScenePayoff) & "</SCENEPAYOFF>"
                sXMLerrata &= "</PAYOFF>"
            End If
        Next

        sXMLerrata &= "</PAYOFFS>"

        ' The payload file is written in the folder of MasterFileLocation under a fixed name. For
        ' example, C:\Data\master.db gives C:\Data\test.txt.
        Dim sAttachmentFileName As String = My.Settings.MasterFileLocation
        sAttachmentFileName = sAttachmentFileName.Substring(0, sAttachmentFileName.LastIndexOf(Path.DirectorySeparatorChar))
        If Not sAttachmentFileName.EndsWith(Path.DirectorySeparatorChar) Then sAttachmentFileName &= Path.DirectorySeparatorChar
        sAttachmentFileName &= "test.txt"

        ' Append is False, so each upload overwrites the previous file.
        My.Computer.FileSystem.WriteAllText(sAttachmentFileName, sXMLerrata, False)

        Dim TheService As New com.calvelio.savethecatactivation.SaveTheCatActivation

        ' The array has three slots (indexes 0 to 2); only the serial and the file name are
        ' filled, and the third slot stays Nothing.
        Dim sSaveArray(2) As String

        sSaveArray(0) = sVersion2Serial
        sSaveArray(1) = "test.txt"

        Dim fi As New IO.FileInfo(sAttachmentFileName)

        Dim numBytes As Long = fi.Length
        Dim fStream As IO.FileStream = New System.IO.FileStream(sAttachmentFileName, IO.FileMode.Open, IO.FileAccess.Read)
        Dim br As IO.BinaryReader = New IO.BinaryReader(fStream)
        ' The bytes uploaded are the UTF-8 encoding of the in-memory string, not the contents read
        ' back from the file; the stream opened above is only closed after the call.
        Dim iFileData() As Byte = New System.Text.UTF8Encoding().GetBytes(sXMLerrata)
        br.Close()

        Dim iResult As String
        Try
            ' Any exception from the service call closes the stream, restores the cursor, reports
            ' the message and returns without saving the serial.
            iResult = TheService.UploadFromWindows(iFileData, sSaveArray)
        Catch ex As Exception
            fStream.Close()
            fStream.Dispose()
            Cursor.Current = Cursors.Default
            SaveTheCatMain.ShowMessage("Unable to upload the screenplay due to: " & ex.Message, 1)
            Exit Sub
        End Try

        fStream.Close()
        fStream.Dispose()
        Cursor.Current = Cursors.Default
        ' Only a reply containing INVALIDSERIALNUMBER counts as a rejection; any other reply
        ' string is treated as success.
        If iResult.Contains("INVALIDSERIALNUMBER") Then
            MessageBox.Show("Your Version 2 serial number is invalid and is required for uploading screenplays to your iPhone. Please contact customer support at tech@vendor.example.", "Send to Save the Cat! iPhone V. 1 Queue", MessageBoxButtons.OK)
        Else
            MessageBox.Show("Screenplay Uploaded Successfully!", "Send to Save the Cat! iPhone V. 1 Queue", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' Persisting the serial only on success means a rejected or failed serial is asked for
            ' again on the next attempt.
            My.Settings.Version2SerialNumber = sVersion2Serial

            My.Settings.Save()
        End If
    End Sub
    ''' <summary>
    ''' Copies the open file to a user-chosen path and switches the form to the copy.
    ''' </summary>
    Private Sub mnuFNewVersion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFNewVersion.Click
        ' The dialog starts in the last save folder, falls back to Documents, and drops a trailing
        ' separator; "C:\Scripts\" becomes "C:\Scripts".
        Dim sFull As String = My.Settings.LastSavePath
        If sFull = String.Empty Then sFull = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        If sFull.EndsWith(Path.DirectorySeparatorChar) Then sFull = sFull.Substring(0, sFull.LastIndexOf(Path.DirectorySeparatorChar))
        If Not IO.Directory.Exists(sFull) Then sFull = My.Computer.FileSystem.SpecialDirectories.MyDocuments

        Dim frmSave As New SaveFileDialog
        With frmSave

            .Title = "Enter File Name and Select Location"
            .FileName = _FileName
            .Filter = "(Save the Cat! 3 File)*.stcsf|*.stcsf"
            .AddExtension = True
            .InitialDirectory = sFull
            If .ShowDialog <> Windows.Forms.DialogResult.Cancel Then
                Dim sNewFileName As String = .FileName
                ' The database is closed before copying the file it uses; if the copy fails it is
                ' reopened and the form keeps the old name.
                _database.Close()
                Try
                    ' An existing file at the target path is overwritten.
                    File.Copy(_FileName, sNewFileName, True)
                    Me.FileName = sNewFileName
                Catch ex As Exception
                    SaveTheCatMain.ShowMessage("Unable to copy the file due to: " & ex.Message, 1)
                    _database.Open()
                    Exit Sub
                End Try

                ' Only the folder part of the new path is remembered for the next save dialog.
                My.Settings.LastSavePath = sNewFileName.Substring(0, sNewFileName.LastIndexOf(Path.DirectorySeparatorChar))
                My.Settings.Save()
            End If
        End With
    End Sub
    Private Sub cmdMyLoglines_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMyLoglines.Click
        ' Validate commits any pending edit on the form before the dialog works on the same
        ' _Screenplay object.
        Me.Validate()
        Dim frmLoglines As New frmLoglines
        With frmLoglines
            .Screenplay = _Screenplay
            .ShowDialog()
            ' The current logline is refreshed after the dialog closes, because the dialog may
            ' have changed it.
            FillInCurrentLogline()
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Lets the user choose the backups folder; the setting changes only when the dialog is
    ''' confirmed, and it starts from Documents if no folder is stored.
    ''' </summary>
    Private Sub mnuEMPBackupsLocation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEMPBackupsLocation.Click
        Dim sFull As String = My.Settings.LastBackupPath
        Dim fdBackupLocation As New FolderBrowserDialog
        With fdBackupLocation
            .Description = "Select the Location for Your Backups"
            If sFull = String.Empty Then
                sFull = My.Computer.FileSystem.SpecialDirectories.MyDocuments
            End If
            .SelectedPath = sFull
            If .ShowDialog <> Windows.Forms.DialogResult.Cancel Then
                sFull = .SelectedPath
                My.Settings.LastBackupPath = sFull
                My.Settings.Save()
                SaveTheCatMain.ShowMessage("The backups path has been reset to:" & vbCrLf & sFull, 1)
            End If
        End With
    End Sub
#End Region
#Region "Edit Menu Code"
    ''' <summary>
    ''' Both menu items hand off to the form's Undo and Redo routines.
    ''' </summary>
    Private Sub mnuSUndoSceneCardDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSUndoSceneCardDelete.Click
        Undo()
    End Sub
    Private Sub mnuSRedoSceneCardDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSRedoSceneCardDelete.Click
        Redo()
    End Sub
#End Region
#Region "Documentation Menu Code"
    ''' <summary>
    ''' Clearing the stored serial makes the upload handler prompt for it again, because it checks
    ''' for an empty value.
    ''' </summary>
    Private Sub mnuFResetiPhoneSerialNumber_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFResetiPhoneSerialNumber.Click
        My.Settings.Version2SerialNumber = String.Empty
        My.Settings.Save()
        SaveTheCatMain.ShowMessage("The serial number has been reset. The next time you attempt to retrieve or upload, you will be prompted to enter a serial number.", 1)
    End Sub
#End Region
#Region "Windows Code"
    ''' <summary>
    ''' When the stored notes width falls below the splitter width, or the stored height falls below
    ''' the logline splitter height or 2200, the matching increase handlers are called to grow the
    ''' stored size.
    ''' </summary>
    Private Sub pnlGeneralNotesContainer_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles pnlGeneralNotesContainer.Resize
        If _Screenplay IsNot Nothing Then
            If _Screenplay.GeneralNotesWidth < splGeneralNotes.Width Then mnuEPSNIncreaseWidth_Click(mnuEPSNDecreaseWidth, e)
            If _Screenplay.GeneralNotesHeight < splLogline.Height Or _Screenplay.GeneralNotesHeight < 2200 Then mnuEPSNIncreaseHeight_Click(mnuEPSNDecreaseHeight, e)
        End If

    End Sub
#End Region
#Region "Grid - Beats"
    ''' <summary>
    ''' The beats grid uses two rows per beat; odd rows map to beat index RowIndex \ 2, so row 5 is
    ''' beat 2. Entering column 1 of such a row when the beat already has a description sends a
    ''' Right key to move past it.
    ''' </summary>
    Private Sub grdBeats_CellEnter(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles grdBeats.CellEnter
        If e.RowIndex Mod 2 = 1 Then
            If e.ColumnIndex = 1 Then
                If _Screenplay.Beats.Item(e.RowIndex \ 2).Description.Length > 0 Then
                    SendKeys.Send("{RIGHT}")
                End If
            End If
        End If
    End Sub
#End Region
#Region "Grid - Characters"
    ''' <summary>
    ''' Rows repeat in groups of three with heights 80, 60 and 20; row 4 gives 4 Mod 3 = 1 and a
    ''' height of 60.
    ''' </summary>
    Private Sub grdCharacters_RowHeightInfoNeeded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowHeightInfoNeededEventArgs) Handles grdCharacters.RowHeightInfoNeeded
        If e.RowIndex Mod 3 = 0 Then
            e.Height = 80
        ElseIf e.RowIndex Mod 3 = 1 Then
            e.Height = 60
        Else
            e.Height = 20
        End If
    End Sub
#End Region
#Region "Grid - Locations"
    Private Sub grdLocations_RowHeightInfoNeeded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowHeightInfoNeededEventArgs) Handles grdLocations.RowHeightInfoNeeded
        If e.RowIndex Mod 3 = 0 Then
            e.Height = 80
        ElseIf e.RowIndex Mod 3 = 1 Then
            e.Height = 60
        Else
            e.Height = 20
        End If
    End Sub
    ''' <summary>
    ''' With no stored serial the subscribe page opens first, and the service is still queried with
    ''' an empty value. The reply passes through Utilities.DecryptWord and is split on "|".
    ''' "Failure" opens the subscribe page. "Upgraded" opens the upgrade page with the serial taken
    ''' from field 1. Any other reply opens the subscribe page with the user's own serial.
    ''' </summary>
    Private Sub mnuV4CheckItOut_Click(sender As Object, e As EventArgs) Handles mnuV4CheckItOut.Click
        Dim sStatus As String = My.Settings.SerialNumber
        ' A Nothing setting is turned into an empty string so the Length check below cannot fail.
        If sStatus Is Nothing Then
            sStatus = ""
        End If
        If sStatus.Length = 0 Then
            Try
                System.Diagnostics.Process.Start("https://subscribe.example/STCSubscribe.aspx")
            Catch ex As Exception
            End Try
        End If

        Dim dan As net.azurewebsites.beltaro.BeltaRo = New net.azurewebsites.beltaro.BeltaRo
        Dim danString(1) As String
        danString(0) = Utilities.EncryptWord("YOUR_APP_ID")
        danString(1) = Utilities.EncryptWord(sStatus)
        ' The two request values are passed through Utilities.EncryptWord before the call to
        ' T0D7wJ0n.
        Dim bobString() As String = Split(Utilities.DecryptWord(dan.T0D7wJ0n(danString)), "|")
        If bobString(0) = "Failure" Then
            Try
                System.Diagnostics.Process.Start("https://subscribe.example/STCSubscribe.aspx")
            Catch ex As Exception
            End Try
        ElseIf bobString(0) = "Upgraded" Then
            System.Diagnostics.Process.Start("https://subscribe.example/PreviousUpgrade.aspx?Purpose=1&SerialNumber=" & bobString(1))
        Else
            Try
                System.Diagnostics.Process.Start("https://subscribe.example/STCSubscribe.aspx?Purpose=1&SerialNumber=" & sStatus)
            Catch ex As Exception
            End Try
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Checks for internet connection to facilitate background
    ''' calls to web services
    ''' </summary>
    Public Function CheckForInternetConnection() As Boolean
        Dim Result As Boolean
        Try
            ' Pings the host part of CurrentWindowsVersionUrl; a malformed URL or a network error
            ' falls into the Catch and returns False.
            Result = My.Computer.Network.Ping(New Uri(My.Settings.CurrentWindowsVersionUrl).Host)
        Catch
            Result = False
        End Try
        Return Result
    End Function

    Private Sub Timer2_Tick(sender As Object, e As EventArgs) Handles Timer2.Tick
        ' The timer disables itself first, so this handler runs only once per form lifetime.
        Timer2.Enabled = False
        If My.Settings.Version4UpgradeShown = False Then
            'show the upgrade on the server
            mnuV4CheckItOut_Click(Nothing, Nothing)
            ' The upgrade flag is set after the page has been shown, so the page appears only on
            ' the first run.
            My.Settings.Version4UpgradeShown = True
            My.Settings.Save()
        End If
        ' The tour flag is set only after a connection check and a successful launch; a failed
        ' launch is swallowed and the tour is tried again next time.
        If My.Settings.ShowedHowToVideo = False Then
            Try
                If CheckForInternetConnection() = True Then
                    System.Diagnostics.Process.Start("https://media.example/downloads/SavetheCat!4windowsTour.mp4")
                    My.Settings.ShowedHowToVideo = True
                    My.Settings.Save()
                End If

            Catch ex As Exception

            End Try

        End If

    End Sub

    ''' <summary>
    ''' The tour can also be opened from the menu, which also marks it as shown so the timer will
    ''' not open it again.
    ''' </summary>
    Private Sub mnuV4QuickTour_Click(sender As Object, e As EventArgs) Handles mnuV4QuickTour.Click
        Try
            If CheckForInternetConnection() = True Then
                System.Diagnostics.Process.Start("https://media.example/downloads/SavetheCat!4windowsTour.mp4")
                My.Settings.ShowedHowToVideo = True
                My.Settings.Save()
            End If

        Catch ex As Exception

        End Try

    End Sub

#Region " Windows Form Designer generated code "
    ''' <summary>
    ''' Components are disposed only when disposing is True; the Finally block makes sure the base
    ''' Dispose always runs.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
#End Region
End Class
