' Pulls screenplays queued on a remote web service down to the desktop and turns each one into a
' new local screenplay database file. The menu handler checks the demo flag, gets a serial number
' from settings or a dialog, and sends it to the service proxy. It then walks the tagged reply one
' SCREENPLAY block at a time: it decodes escape codes, asks the user where to save, copies a
' template database from resources into that file, and fills it through the Screenplay model
' objects over its own SQLite connection. Errors go into one shared strError that is checked only
' after every block is done. If there were none, the user is offered the choice of clearing the
' server queue.
Imports RensaVan.ScreenplayClasses
Imports RensaVan.GeneralClasses
Imports System.Data.SQLite
Imports System.IO
Imports System.ComponentModel
Imports RensaVan.com.calvelio.savethecatactivation
Imports System.Net.Mail
Imports SaveTheCat.LineCoverage

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Private Data Members "
#End Region

    ''' <summary>
    ''' Runs the whole download on the UI thread, so each save dialog blocks until the user answers.
    ''' Exiting early at any point leaves every screenplay saved so far on disk and skips the offer
    ''' to clear the server.
    ''' </summary>
    Private Sub RetrieveFromSaveTheCatIPhoneV1QueueToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles mnuFRetreiveFromiPhone.Click
        ' Every Load, Save and Insert call below writes into this one variable, across all
        ' downloaded screenplays, so it is only checked once, after the outer loop.
        Dim strError As String = String.Empty

        ' Demo builds stop here, before any serial number is read or any service call is made.
        If gbDemo Then
            MessageBox.Show("Tranferring screenplays to and from your iPhone requires the full version of Save the Cat!. You can purchase it at www.screenwriter-tools.example.",
                            "Send to Save the Cat! iPhone V. 1 Queue", MessageBoxButtons.OK)
            Exit Sub
        End If

        Dim strSerialNumber As String

        strSerialNumber = My.Settings.Version2SerialNumber

        ' An empty stored serial means none has been accepted yet, or the server rejected the last
        ' one (see the INVALIDSERIALNUMBER branch), so the user is asked again.
        If strSerialNumber = String.Empty Then
            Dim dlgSN As New frmVersion2SerialNumber

            If dlgSN.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
                dlgSN = Nothing
                Exit Sub
            Else
                ' The dialog splits the serial across five boxes, and they are joined with no
                ' separators, for example "AB12" + "CD34" + ... gives "AB12CD34...".
                strSerialNumber = dlgSN.txtSN1.Text + dlgSN.txtSN2.Text +
                dlgSN.txtSN3.Text + dlgSN.txtSN4.Text +
                dlgSN.txtSN5.Text
            End If
            dlgSN = Nothing
        End If

        Cursor.Current = Cursors.WaitCursor

        Dim objSTCA As New SaveTheCatActivation
        ' Two slots: index 0 carries the serial number for both service calls, and index 1 is set
        ' to an empty string just before the queue is cleared.
        Dim aryParameters(1) As String
        Dim strReply As String

        aryParameters(0) = strSerialNumber
        strReply = objSTCA.DownloadToDesktop(aryParameters)
        ' On rejection the stored serial is blanked and saved, so the next attempt shows the
        ' serial dialog again instead of resending the bad value.
        If strReply.Contains("INVALIDSERIALNUMBER") Then
            MessageBox.Show("Your Version 2 serial number is invalid and is required for downloading screenplays from your iPhone. " &
                            "Please contact customer support at tech@screenwriter-tools.example.", "Upload for iPhone", MessageBoxButtons.OK)
            My.Settings.Version2SerialNumber = String.Empty
            My.Settings.Save()
            Exit Sub
        Else
            ' The serial is kept only once the server has not rejected it.
            My.Settings.Version2SerialNumber = strSerialNumber
            My.Settings.Save()

            Dim items As String = String.Empty
            Dim strScreenplay As String = String.Empty

            ' An empty reply means nothing is queued and jumps to the "no screenplays" message at
            ' the end.
            If strReply.Length > 0 Then
                If strReply.StartsWith("<SCREENPLAY>") = False Then
                    MessageBox.Show("There is a problem with the downloaded data.")
                    Exit Sub
                Else
                    ' Takes the body of the first block; 12 is the length of "<SCREENPLAY>". For
                    ' example, "<SCREENPLAY>abc</SCREENPLAY>" gives "abc".
                    items = strReply.Substring(12, strReply.IndexOf("</SCREENPLAY>") - 12)
                    ' Each pass handles one screenplay, and items is refilled at the bottom of the
                    ' loop from what is left of strReply.
                    Do Until items = String.Empty
                        strScreenplay = String.Empty

                        Dim nPos As Integer = 0
                        Dim nControlCode As Integer

                        ' Decodes escapes: "%" plus five digits is one character code, and any
                        ' other character is copied as is. For example, "%00065" gives
                        ' Val("00065") = 65, which is ChrW(65) = "A", and the position moves on by
                        ' 6.
                        Do While nPos <= items.Length - 1
                            If items.Substring(nPos, 1) = "%" Then
                                nControlCode = CInt(Val(items.Substring(nPos + 1, 5)))
                                ' Code 13 (carriage return) is stored as a bare line feed, so
                                ' later steps only have to split on line feeds.
                                If nControlCode = 13 Then
                                    strScreenplay = strScreenplay & vbLf
                                Else
                                    strScreenplay = strScreenplay & ChrW(nControlCode)
                                End If
                                nPos = nPos + 6
                            Else
                                strScreenplay = strScreenplay & items.Substring(nPos, 1)
                                nPos = nPos + 1
                            End If
                        Loop

                        ' Uses the folder of the most recently opened file as the starting place
                        ' for the save dialog.
                        Dim strMostRecentFolder As String = My.Settings.MostRecentFile1

                        If strMostRecentFolder <> String.Empty Then
                            ' Cuts the path at the last separator, so "C:\Scripts\a.stcsf" becomes
                            ' "C:\Scripts". A folder that no longer exists is dropped, which makes
                            ' the dialog fall back to My Documents.
                            strMostRecentFolder = strMostRecentFolder.Substring(0, strMostRecentFolder.LastIndexOf(Path.DirectorySeparatorChar))
                            If Directory.Exists(strMostRecentFolder) = False Then strMostRecentFolder = String.Empty
                        End If

                        Dim strTitle As String
                        ' Resets the wait cursor so the save dialog shows a normal pointer while
                        ' the user picks a file.
                        Cursor.Current = Cursors.Default
                        strTitle = ToolKitNET.GetValueForTag("TITLE", strScreenplay)

                        Dim saveFileDialog As New SaveFileDialog()
                        Dim strFilePath As String
                        Dim strDefaultFileName As String

                        saveFileDialog.Title = "Enter File Name and Select Location For " & strTitle
                        saveFileDialog.Filter = "(Save the Cat! 3 File)*.stcsf|*.stcsf"
                        saveFileDialog.AddExtension = True
                        strDefaultFileName = strTitle & ".stcsf"
                        saveFileDialog.FileName = strDefaultFileName
                        If strMostRecentFolder <> String.Empty Then
                            saveFileDialog.InitialDirectory = strMostRecentFolder
                        Else
                            saveFileDialog.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
                        End If
                        saveFileDialog.AddExtension = True
                        ' Cancelling abandons this screenplay and all later ones in the reply, and
                        ' the offer to clear the server is skipped.
                        If saveFileDialog.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
                            Cursor.Current = Cursors.Default
                            Exit Sub
                        Else
                            Cursor.Current = Cursors.WaitCursor
                            strFilePath = saveFileDialog.FileName
                        End If
                        '
                        Dim byteDatabase As Object

                        ' Loads the embedded template database as raw bytes. Writing them out with
                        ' FileMode.Create overwrites any existing file at the chosen path, so each
                        ' screenplay starts from the same template.
                        byteDatabase = New System.Resources.ResourceManager("SaveTheCat.Databases", GetType(My.Resources.Databases).Assembly).GetObject("SaveTheCatStory")
                        Try
                            Dim outFile As New FileStream(strFilePath, FileMode.Create)

                            ' byteDatabase is declared As Object, so Write and length are bound
                            ' late, at run time, against the byte array the resource returns.
                            outFile.Write(byteDatabase, 0, byteDatabase.length)
                            outFile.Close()
                            outFile.Dispose()
                        Catch ex As Exception
                            ' Only this import stops; the application and its windows stay.
                            Cursor.Current = Cursors.Default
                            ShowMessage("Unable to create the file due to: " & ex.Message, 1)
                            Exit Sub
                        End Try
                        '
                        PopulateDefaultsInFile(strFilePath)
                        '
                        Dim strLongString As String
                        '
                        ' A new connection and screenplay for each downloaded screenplay, closed
                        ' after its data is saved. These locals hide the window's _database and
                        ' _Screenplay, so the window keeps its own story.
                        Dim _database As New SQLiteConnection("data source=" & strFilePath)
                        _database.Open()
                        Dim _Screenplay As New Screenplay
                        ' A failed load clears the window's own _FileName field, which the local
                        ' declarations do not hide, but the import still continues.
                        If _Screenplay.LoadScreenplay(_database, strError) = False Then _FileName = String.Empty

                        strLongString = String.Empty
                        _Screenplay.ScreenplayTitle = ToolKitNET.GetValueForTag("TITLE", strScreenplay)

                        strLongString = ToolKitNET.GetValueForTag("LOGLINE", strScreenplay)
                        ' Logline text arrives with bare line feeds (see the decoding above), so
                        ' they are widened back to CR LF before storing.
                        strLongString = strLongString.Replace(vbLf, vbCrLf)
                        _Screenplay.CurrentLogline.Logline = strLongString

                        ' The logline is saved straight away, but only when the file is writable.
                        ' Title, genre and beats wait for the final _Screenplay.Save call.
                        If _Screenplay.FileIsReadOnly() = False Then _Screenplay.CurrentLogline.Save(strError)

                        _Screenplay.Genre = ToolKitNET.GetValueForTag("GENRE", strScreenplay)
                        For Each objBeat As Beat In _Screenplay.Beats
                            ' Each beat reads its own numbered tag; for example, BeatNumber 3
                            ' reads "BEAT3". A missing tag gives an empty description.
                            objBeat.Description = ToolKitNET.GetValueForTag("BEAT" & objBeat.BeatNumber.ToString(), strScreenplay)
                        Next
                        strLongString = ToolKitNET.GetValueForTag("GENERALNOTES", strScreenplay)
                        ' A sticky note titled "General Notes" is created only when the tag has
                        ' text, and it is inserted into the database at once.
                        If strLongString <> String.Empty Then
                            Dim objSN As New ScreenplayClasses.StickyNote

                            objSN.ScreenplayID = _Screenplay.ScreenplayID
                            objSN.Title = "General Notes"
                            objSN.Note = strLongString
                            objSN.InsertNewRecord(_database, strError)
                            _Screenplay.StickyNotes.Add(objSN)
                            objSN = Nothing
                        End If

                        ' Val turns a missing or non-numeric tag into 0, and 0 is replaced by a
                        ' default of 110 pages.
                        _Screenplay.PageCount = CShort(Val(ToolKitNET.GetValueForTag("PAGECOUNT", strScreenplay)))
                        If _Screenplay.PageCount = 0 Then
                            _Screenplay.PageCount = 110
                        End If
                        ' _BoardSections is the window's shared layout helper, not a local. It is
                        ' resized to this screenplay here because every position helper below
                        ' depends on the page count and board size.
                        _BoardSections.PageCount = _Screenplay.PageCount
                        _BoardSections.BoardPanelHeight = _Screenplay.BoardHeight
                        _BoardSections.BoardPanelWidth = _Screenplay.BoardWidth
                        '
                        Dim nCurrentPageNumber As Integer = 0
                        Dim nCount As Integer = 0
                        Dim strSceneCards As String
                        Dim strSceneCard As String

                        ' Cards are read one at a time from the front of the SCENECARDS body,
                        ' which is shortened after each card.
                        strSceneCards = ToolKitNET.GetValueForTag("SCENECARDS", strScreenplay)
                        strSceneCard = ToolKitNET.GetValueForTag("SCENECARD", strSceneCards)

                        Do Until strSceneCard = String.Empty
                            Dim objSceneCard As New ScreenplayClasses.SceneCard

                            ' The downloaded card ID is kept and later passed to
                            ' InsertNewRecordWithID, so setups and payoffs that point at card IDs
                            ' still match.
                            objSceneCard.SceneCardID = CInt(ToolKitNET.GetValueForTag("SCENECARDID", strSceneCard))
                            objSceneCard.ScreenplayID = _Screenplay.ScreenplayID
                            objSceneCard.Heading = ToolKitNET.GetValueForTag("HEADING", strSceneCard)
                            objSceneCard.Description = ToolKitNET.GetValueForTag("DESCRIPTION", strSceneCard)
                            objSceneCard.Notes = ToolKitNET.GetValueForTag("NOTES", strSceneCard)
                            objSceneCard.EmotionalChange = ToolKitNET.GetValueForTag("EMOTIONALCHANGE", strSceneCard)
                            objSceneCard.Conflict = ToolKitNET.GetValueForTag("CONFLICT", strSceneCard)
                            ' Rounds the page to a whole number. The next two checks clamp it to
                            ' 1..PageCount; for example, 0 becomes 1, and 130 becomes 110 when
                            ' PageCount is 110.
                            objSceneCard.PageNumber = CStr(CInt(ToolKitNET.GetValueForTag("PAGENUMBER", strSceneCard)))
                            If CDbl(objSceneCard.PageNumber) < 1.0 Then
                                objSceneCard.PageNumber = CStr(1)
                            End If
                            If CDbl(objSceneCard.PageNumber) > _Screenplay.PageCount Then
                                objSceneCard.PageNumber = CStr(CInt(_Screenplay.PageCount))
                            End If
                            ' The beat section depends on the clamped page, so the clamping has to
                            ' come first.
                            objSceneCard.CurrentBeatSection = _BoardSections.BoardBeatSectionForPageNumber(CShort(objSceneCard.PageNumber))
                            objSceneCard.PositionLeft = CInt(ToolKitNET.GetValueForTag("POSITIONLEFT", strSceneCard))
                            ' A left position of 0 counts as unset and is worked out from the page
                            ' number. Anything under 4 is then raised to 4, the left edge of the
                            ' board.
                            If objSceneCard.PositionLeft = 0 Then
                                objSceneCard.PositionLeft = _BoardSections.LeftForPageNumber(CInt(objSceneCard.PageNumber))
                            End If
                            If objSceneCard.PositionLeft < 4 Then objSceneCard.PositionLeft = 4
                            ' The first card never matches, because nCurrentPageNumber starts at 0
                            ' and pages start at 1. For three cards in a row on page 12, the
                            ' offsets are +0, +5 and +10, while a card on a new page resets nCount
                            ' to 0.
                            If nCurrentPageNumber = CDbl(objSceneCard.PageNumber) Then
                                nCount = nCount + 1
                                objSceneCard.PositionLeft = objSceneCard.PositionLeft + (nCount * 5)
                            Else
                                nCount = 0
                            End If
                            nCurrentPageNumber = CInt(objSceneCard.PageNumber)
                            ' Position relative to the section, past the 4-pixel margin. For
                            ' example, PositionLeft 104 with a section width of 400 gives (104 -
                            ' 4) / 400 = 0.25.
                            objSceneCard.PercentageHorizontal = CSng(CDbl(objSceneCard.PositionLeft - 4) / _BoardSections.BoardWidthForBoardBeatSection(objSceneCard.CurrentBeatSection))
                            objSceneCard.PositionTop = _BoardSections.TopForBoardBeatSection(objSceneCard.CurrentBeatSection)
                            ' The vertical fraction is the section top divided by the board
                            ' height, so every card in one section shares the same top.
                            objSceneCard.PercentageVertical = CSng(objSceneCard.PositionTop / _Screenplay.BoardHeight)
                            objSceneCard.ColorLegend1ID = CInt(ToolKitNET.GetValueForTag("COLORKEY", strSceneCard))
                            ' COLORKEY2 to COLORKEY6 go through Val, so an absent tag gives ID 0.
                            objSceneCard.ColorLegend2ID = CInt(Val(ToolKitNET.GetValueForTag("COLORKEY2", strSceneCard)))
                            objSceneCard.ColorLegend3ID = CInt(Val(ToolKitNET.GetValueForTag("COLORKEY3", strSceneCard)))
                            objSceneCard.ColorLegend4ID = CInt(Val(ToolKitNET.GetValueForTag("COLORKEY4", strSceneCard)))
                            objSceneCard.ColorLegend5ID = CInt(Val(ToolKitNET.GetValueForTag("COLORKEY5", strSceneCard)))
                            objSceneCard.ColorLegend6ID = CInt(Val(ToolKitNET.GetValueForTag("COLORKEY6", strSceneCard)))
                            ' A card with no ONBOARD tag gets -1. Only a value of exactly 1 puts
                            ' the card on the board further down; every other value sends it to
                            ' LitterBoxCards.
                            If ToolKitNET.GetValueForTag("ONBOARD", strSceneCard) = "" Then
                                objSceneCard.OnBoard = -1
                            Else
                                objSceneCard.OnBoard = CShort(Val(ToolKitNET.GetValueForTag("ONBOARD", strSceneCard)))
                            End If

                            ' A failed card insert shows the error window and carries on, and the
                            ' card's script parts are still inserted below.
                            Try
                                objSceneCard.InsertNewRecordWithID(objSceneCard.SceneCardID, _database, strError)
                            Catch ex As Exception
                                With My.Forms.frmError
                                    .SerialNumber = My.Settings.SerialNumber
                                    .FileName = _FileName
                                    .ErrorMessage = "Error importing Scene Card. Process will continue"
                                    .ex = ex
                                    .ShowDialog()
                                End With
                            End Try
                            '                   Import Script
                            strLongString = String.Empty
                            ' The sort order restarts for each card, so a card's script parts are
                            ' numbered 1, 2, 3 and so on in reply order.
                            Dim nOrder As Integer = 0
                            Dim scriptLines As String = String.Empty
                            Dim singleLine As String

                            scriptLines = ToolKitNET.GetValueForTag("SCRIPT", strSceneCard)

                            Dim sp As ScreenplayClasses.ScriptPart = Nothing
                            ' Each non-blank line becomes one ScriptPart; the text is split on
                            ' line feeds because the decoding turned code 13 into line feeds.
                            If scriptLines.Trim().Length > 0 Then
                                Dim lines() As String = scriptLines.Split(ChrW(10))

                                For Each singleLine In lines
                                    If (singleLine.Trim.Length > 0) Then
                                        ' Strips stray CR and LF characters at both ends of the
                                        ' line, so a CR left over from CR LF pairs does not end up
                                        ' in the stored text.
                                        Do While singleLine.StartsWith(ChrW(13))
                                            singleLine = singleLine.Remove(0, 1)
                                        Loop

                                        Do While singleLine.StartsWith(ChrW(10))
                                            singleLine = singleLine.Remove(0, 1)
                                        Loop

                                        Do While singleLine.EndsWith(ChrW(13))
                                            singleLine = singleLine.Remove(singleLine.Length - 1, 1)
                                        Loop

                                        Do While singleLine.EndsWith(ChrW(10))
                                            singleLine = singleLine.Remove(singleLine.Length - 1, 1)
                                        Loop

                                        ' A single leading dash marks a character cue. For
                                        ' example, "-JOHN (V.O.)" is stored as a Character element
                                        ' with the dashes removed.
                                        If singleLine.StartsWith("-") AndAlso Not singleLine.StartsWith("--") Then
                                            Do While singleLine.StartsWith("-")
                                                singleLine = singleLine.Remove(0, 1)
                                            Loop
                                            sp = New ScreenplayClasses.ScriptPart()
                                            sp.SceneCardID = objSceneCard.SceneCardID
                                            sp.ElementTypeID = CInt(_Screenplay.ElementForType("Character").ScriptElementID)
                                            nOrder += 1
                                            sp.SortOrder = CShort(nOrder)
                                            sp.ScriptText = singleLine
                                            sp.InsertNewRecord(_database, strError)
                                            objSceneCard.ScriptParts.Add(sp)
                                            '
                                            ' Add character, if necessary
                                            '
                                            Dim boolFound As Boolean = False
                                            Dim strCharacterName As String
                                            Dim objCharacter As Character

                                            strCharacterName = singleLine
                                            ' The name is cut at the first "(", so "JOHN (V.O.)"
                                            ' looks up "JOHN " with its trailing space kept, and
                                            ' cues with and without an extension can map to
                                            ' different names.
                                            If strCharacterName.Contains("(") Then
                                                strCharacterName = strCharacterName.Substring(0, strCharacterName.IndexOf("("))
                                            End If
                                            ' Reuses an existing character with this name. If none
                                            ' exists, a new one is inserted and added to the list,
                                            ' so later cues with the same name find it.
                                            objCharacter = _Screenplay.GetCharacterForCharacterName(strCharacterName)
                                            If objCharacter Is Nothing Then
                                                objCharacter = New Character()
                                                objCharacter.CharacterName = strCharacterName
                                                objCharacter.ScreenplayID = _Screenplay.ScreenplayID
                                                objCharacter.InsertNewRecord(_database, strError)
                                                _Screenplay.Characters.Add(objCharacter)
                                            End If
                                            '
                                            ' Now associate character with card
                                            '
                                            boolFound = False
                                            ' Checks for an existing link so a character who
                                            ' speaks several times in one card is linked to that
                                            ' card only once.
                                            For Each objSCC As SceneCardCharacter In objSceneCard.SceneCardCharacters
                                                If objSCC.CharacterID = objCharacter.CharacterID Then
                                                    boolFound = True
                                                    Exit For
                                                End If
                                            Next
                                            If boolFound = False Then
                                                Dim objSceneCardCharacter As New SceneCardCharacter

                                                objSceneCardCharacter.CharacterID = objCharacter.CharacterID
                                                objSceneCardCharacter.SceneCardID = objSceneCard.SceneCardID
                                                objSceneCardCharacter.InsertNewRecord(_database, strError)
                                                _Screenplay.SceneCardCharacters.Add(objSceneCardCharacter)
                                                objSceneCard.SceneCardCharacters.Add(objSceneCardCharacter)
                                                objSceneCardCharacter = Nothing
                                            End If
                                            objCharacter = Nothing
                                        ElseIf singleLine.StartsWith("--") Then
                                            ' Removes leading dashes two at a time. For example,
                                            ' "---X" goes to this branch because it starts with
                                            ' "--", and becomes the Dialogue text "-X".
                                            Do While singleLine.StartsWith("--")
                                                singleLine = singleLine.Remove(0, 2)
                                            Loop
                                            sp = New ScreenplayClasses.ScriptPart()
                                            sp.SceneCardID = objSceneCard.SceneCardID
                                            ' After the dashes are stripped, a line opening with
                                            ' "(" is a Parenthetical, such as "--(beat)" giving
                                            ' "(beat)"; anything else is Dialogue.
                                            If singleLine.StartsWith("(") Then
                                                sp.ElementTypeID = CInt(_Screenplay.ElementForType("Parenthetical").ScriptElementID)
                                            Else
                                                sp.ElementTypeID = CInt(_Screenplay.ElementForType("Dialogue").ScriptElementID)
                                            End If
                                            nOrder += 1
                                            sp.SortOrder = CShort(nOrder)
                                            sp.ScriptText = singleLine
                                            sp.InsertNewRecord(_database, strError)
                                            objSceneCard.ScriptParts.Add(sp)
                                        Else
                                            ' Any line with no leading dash is stored as Action.
                                            sp = New ScreenplayClasses.ScriptPart()
                                            sp.SceneCardID = objSceneCard.SceneCardID
                                            sp.ElementTypeID = CInt(_Screenplay.ElementForType("Action").ScriptElementID)
                                            nOrder += 1
                                            sp.SortOrder = CShort(nOrder)
                                            sp.ScriptText = singleLine
                                            sp.InsertNewRecord(_database, strError)
                                            objSceneCard.ScriptParts.Add(sp)
                                        End If
                                    End If
                                Next
                            End If
                            '
                            If objSceneCard.OnBoard = 1 Then
                                _Screenplay.SceneCards.Add(objSceneCard)
                            Else
                                _Screenplay.LitterBoxCards.Add(objSceneCard)
                            End If
                            '
                            objSceneCard = Nothing
                            ' Skips past the closing tag, whose 12 characters are the length of
                            ' "</SCENECARD>", so the next lookup finds the following card. The
                            ' loop ends when that lookup gives an empty string.
                            strSceneCards = strSceneCards.Substring(strSceneCards.IndexOf("</SCENECARD>") + 12)
                            strSceneCard = ToolKitNET.GetValueForTag("SCENECARD", strSceneCards)
                        Loop
                        '
                        ' Scene Setups
                        '
                        Dim strSceneSetups As String
                        Dim strSceneSetup As String

                        ' Setups and payoffs are read after all cards, and their SCENECARDID
                        ' values refer to the card IDs kept above.
                        strSceneSetups = ToolKitNET.GetValueForTag("SETUPS", strScreenplay)
                        strSceneSetup = ToolKitNET.GetValueForTag("SETUP", strSceneSetups)

                        Do Until strSceneSetup = String.Empty
                            Dim objSetup As New SceneSetup

                            ' The downloaded IDs are inserted as they are, so the PAYOFFID link
                            ' below still points at the matching payoff row.
                            objSetup.SceneSetupID = CInt(ToolKitNET.GetValueForTag("SCENESETUPID", strSceneSetup))
                            objSetup.SceneCardID = CInt(ToolKitNET.GetValueForTag("SCENECARDID", strSceneSetup))
                            objSetup.SceneSetup = ToolKitNET.GetValueForTag("SCENESETUP", strSceneSetup)
                            objSetup.ScenePayoffID = CInt(ToolKitNET.GetValueForTag("PAYOFFID", strSceneSetup))
                            objSetup.InsertNewRecordWithID(objSetup.SceneSetupID, _database, strError)

                            _Screenplay.SceneSetups.Add(objSetup)
                            objSetup = Nothing

                            ' 8 is the length of "</SETUP>".
                            strSceneSetups = strSceneSetups.Substring(strSceneSetups.IndexOf("</SETUP>") + 8)
                            strSceneSetup = ToolKitNET.GetValueForTag("SETUP", strSceneSetups)
                        Loop
                        '
                        ' Scene payoffs
                        '
                        Dim strScenePayoffs As String
                        Dim strScenePayoff As String

                        strScenePayoffs = ToolKitNET.GetValueForTag("PAYOFFS", strScreenplay)
                        strScenePayoff = ToolKitNET.GetValueForTag("PAYOFF", strScenePayoffs)

                        Do Until strScenePayoff = String.Empty
                            Dim objPayoff As New ScenePayoff

                            ' The payoff keeps its downloaded ID, so setups inserted above that
                            ' reference it through PAYOFFID still match.
                            objPayoff.ScenePayoffID = CInt(ToolKitNET.GetValueForTag("SCENEPAYOFFID", strScenePayoff))
                            objPayoff.SceneCardID = CInt(ToolKitNET.GetValueForTag("SCENECARDID", strScenePayoff))
                            objPayoff.ScenePayoff = ToolKitNET.GetValueForTag("SCENEPAYOFF", strScenePayoff)
                            objPayoff.InsertNewRecordWithID(objPayoff.ScenePayoffID, _database, strError)

                            _Screenplay.ScenePayoffs.Add(objPayoff)
                            objPayoff = Nothing

                            ' 9 is the length of "</PAYOFF>".
                            strScenePayoffs = strScenePayoffs.Substring(strScenePayoffs.IndexOf("</PAYOFF>") + 9)
                            strScenePayoff = ToolKitNET.GetValueForTag("PAYOFF", strScenePayoffs)
                        Loop

                        ' Writes the screenplay-level fields set above, such as title, genre,
                        ' beats and page count, before the connection is closed.
                        _Screenplay.Save(strError)

                        _database.Close()
                        _Screenplay = Nothing

                        ' Drops the block just handled; 13 is the length of "</SCREENPLAY>". The
                        ' outer loop stops once no further SCREENPLAY block yields content.
                        strReply = strReply.Substring(strReply.IndexOf("</SCREENPLAY>") + 13)
                        items = ToolKitNET.GetValueForTag("SCREENPLAY", strReply)

                    Loop

                End If
                Cursor.Current = Cursors.Default
                ' One message reports whatever strError holds after all screenplays, and it also
                ' skips the offer to clear the server.
                If strError <> String.Empty Then
                    ShowMessage("Unable to save the downloaded screenplays due to: " & strError, 1)
                    Exit Sub
                End If
                ' The server queue is cleared only when the user agrees, so answering No leaves
                ' the screenplays there to be downloaded again.
                If MessageBox.Show("Screenplays were downloaded. Would you like to remove them from the server?", "Download from iPhone", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
                    aryParameters(1) = ""

                    ' Only the exact reply "FILESCLEARED" is confirmed to the user; any other
                    ' reply ends silently.
                    If objSTCA.ClearDeskTopFiles(aryParameters) = "FILESCLEARED" Then
                        MessageBox.Show("Files have been deleted from the server.", "Download from iPhone", MessageBoxButtons.OK)
                        Exit Sub
                    End If
                End If
            Else
                ' Reached only when the reply was empty and the serial number was not rejected.
                MessageBox.Show("There are no screenplays to download.", "Download from iPhone", MessageBoxButtons.OK)
            End If
        End If
    End Sub

End Class
