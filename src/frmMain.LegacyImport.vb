' Converts a project file from the earlier edition of Save the Cat! into a new SQLite project
' file, then opens the new file. The source file is an XML-serialized DataSet. It is checked for
' .NET type attributes and deserialized. A bundled template database is then written to the
' destination the user picks, and all rows are inserted through one open SQLiteConnection. The
' screenplay row is inserted first, because every later record copies scrLegacy.ScreenplayID.
' After it come sticky notes, the logline, color codes, beats, scene cards with their script parts
' and characters, set-ups and pay-offs. The form fields _UserInformation and _BoardSections are
' read and updated along the way.
Imports System.ComponentModel
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports System.Xml.Serialization
Imports ActiveReports
Imports ActiveReports.Design
Imports SaveTheCat.SaveTheCatConstants
Imports RensaVan.UserClasses
Imports RensaVan.ScreenplayClasses
Imports RensaVan.GeneralClasses
Imports SaveTheCat.DatabaseUtilities
Imports SaveTheCat.Book_Classes
Imports Microsoft.VisualBasic.PowerPacks
Imports System.Reflection
Imports System.Data.SQLite

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Menu Events"

#Region "File Menu"

    ''' <summary>
    ''' Both the Windows and the Mac import menu items run this handler; the only difference is how
    ''' lines end in the file's script text, which the line splitting below handles.
    ''' </summary>
    Private Sub mnuFISTCWindows_Click(sender As System.Object, e As System.EventArgs) Handles mnuFISTCWindows.Click, mnuFISTCMac.Click

        Dim strMessage As String = String.Empty

        ' In demo mode nothing is read or written; the user only sees the message.
        If SaveTheCatMain.gbDemo Then

            SaveTheCatMain.ShowMessage("The demo version doesn't allow you to import from previous versions of Save the Cat! Thanks for trying Save the Cat!", SaveTheCatConstants.MessageBoxButtons.OK)

            Exit Sub

        End If

        Dim strFile As String = String.Empty
        Dim dsDataset As DataSet
        Dim serializer As XmlSerializer
        Dim reader As StreamReader
        ' Used as a format flag rather than a count: it stays 1 for older files that have no
        ' usable PageCount, and becomes 2 when PageCount reads as a Short. Later code uses it to
        ' decide whether newer columns such as ColorKey2 or Script are read.
        Dim intPageCount As Short = 1
        Dim strScriptVersion As String
        Dim strTemp As String
        Dim dlgSaveFile As SaveFileDialog
        Dim strFileFullName As String
        Dim rm As System.Resources.ResourceManager
        Dim byteStory As Object
        Dim myFileStream As FileStream
        Dim myConnection As SQLiteConnection

        Dim fdrlOpenFilePicker As New OpenFileDialog

        ' Single-file picker limited to .tmg files; Cancel ends the import before anything is
        ' read.
        fdrlOpenFilePicker.FileName = "*.tmg"
        fdrlOpenFilePicker.Filter = "(Windows to Windows Import)*.tmg|*.tmg"
        fdrlOpenFilePicker.CheckFileExists = True
        fdrlOpenFilePicker.Title = "Select Save the Cat! Software Project File to Import"
        fdrlOpenFilePicker.Multiselect = False

        If fdrlOpenFilePicker.ShowDialog = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If

        strFile = fdrlOpenFilePicker.FileName

        fdrlOpenFilePicker = Nothing

        ' Legacy files type their columns with XML Schema types alone. A file that names a .NET type
        ' for a column or a value is refused, because reading it would create an object of that type.
        If XDocument.Load(strFile).Descendants.Attributes.Any(Function(a) a.Name.NamespaceName = "urn:schemas-microsoft-com:xml-msdata" AndAlso (a.Name.LocalName = "DataType" OrElse a.Name.LocalName = "InstanceType")) Then
            SaveTheCatMain.ShowMessage("Unable to import the file, because it is not a project file of the earlier edition.", SaveTheCatConstants.MessageBoxButtons.OK)
            Exit Sub
        End If

        ' Deserialization only runs after the schema check above has passed.
        serializer = New XmlSerializer(GetType(DataSet))
        reader = New StreamReader(strFile)

        dsDataset = CType(serializer.Deserialize(reader), DataSet)
        reader.Close()

        ' Builds the default output name from the source file name without its extension; for
        ' example, "C:\Scripts\My Movie.v2.tmg" gives "My Movie.v2" and a suggested "My
        ' Movie.v2.stcsf".
        strScriptVersion = strFile.Substring(strFile.LastIndexOf(Path.DirectorySeparatorChar) + 1)

        strScriptVersion = strScriptVersion.Substring(0, strScriptVersion.LastIndexOf("."))

        ' Starts the save dialog in the folder of the most recently used file, for example
        ' "D:\Work" for "D:\Work\Draft.stcsf". If that folder no longer exists, the dialog falls
        ' back to My Documents.
        strTemp = My.Settings.MostRecentFile1

        If strTemp <> String.Empty Then
            strTemp = strTemp.Substring(0, strTemp.LastIndexOf(Path.DirectorySeparatorChar))
            If Not Directory.Exists(strTemp) Then
                strTemp = String.Empty
            End If
        End If

        dlgSaveFile = New SaveFileDialog
        dlgSaveFile.Title = "Enter File Name and Select Location"
        dlgSaveFile.FileName = strScriptVersion & ".stcsf"
        dlgSaveFile.Filter = "(Save the Cat! 3 File)*.stcsf|*.stcsf"
        dlgSaveFile.AddExtension = True

        If strTemp <> String.Empty Then
            dlgSaveFile.InitialDirectory = strTemp
        Else
            dlgSaveFile.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        End If

        If dlgSaveFile.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            strFileFullName = dlgSaveFile.FileName

            ' The new project starts as a copy of the empty database embedded as the resource
            ' "SaveTheCatStory". byteStory is typed Object, so Write and .length bind at run time
            ' to whatever the resource returns.
            rm = New System.Resources.ResourceManager("SaveTheCat.Databases", GetType(My.Resources.Databases).Assembly)
            byteStory = rm.GetObject("SaveTheCatStory")

            Try
                ' FileMode.Create replaces any existing file at the chosen path. If writing fails,
                ' the user gets a message and no connection is opened.
                myFileStream = New FileStream(strFileFullName, FileMode.Create)
                myFileStream.Write(byteStory, 0, byteStory.length)
                myFileStream.Close()
                myFileStream.Dispose()
            Catch ex As Exception

                SaveTheCatMain.ShowMessage("Unable to create the file due to: " & ex.Message, SaveTheCatConstants.MessageBoxButtons.OK)

                Exit Sub

            End Try

            ' The connection stays open for every insert below. It is closed on each early exit
            ' and once more after the Try block.
            myConnection = New SQLiteConnection("data source=" & strFileFullName)
            myConnection.Open()

            Try

                Dim rowParent As DataRow
                Dim scrLegacy As Screenplay

                rowParent = Nothing
                ' Only the first row of tblScreenPlay is used; each legacy file holds one
                ' screenplay.
                rowParent = CType(dsDataset.Tables("tblScreenPlay").Rows(0), DataRow)

                scrLegacy = New Screenplay
                ' Ownership comes from the current user's registration, not from the legacy file.
                scrLegacy.OwnerFirstName = _UserInformation.FirstName
                scrLegacy.OwnerLastName = _UserInformation.LastName
                scrLegacy.OwnerSerialNumber = _UserInformation.SerialNumber

                Try
                    ' Probes the PageCount column. A missing column, a null, or a value that won't
                    ' convert to Short throws, and the empty Catch leaves intPageCount at 1.
                    Dim intPageCountCheck As Short = CType(rowParent.Item("PageCount"), Short)
                    intPageCount = 2

                Catch ex As Exception

                End Try

                ' Older files get a fixed 110 pages; newer files keep their stored count.
                Select Case intPageCount
                    Case 1
                        scrLegacy.PageCount = CType(110, Short)
                    Case 2
                        scrLegacy.PageCount = CType(rowParent.Item("PageCount"), Short)
                End Select

                ' The board takes the imported page count before any scene card is placed through
                ' _BoardSections below.
                _BoardSections.PageCount = scrLegacy.PageCount

                scrLegacy.ScreenplayTitle = CType(rowParent.Item("Title"), String)
                scrLegacy.CreateDate = CType(rowParent.Item("CreatedDate"), Date)
                scrLegacy.Genre = rowParent.Item("Genre") & String.Empty
                ' A fresh GUID is generated, so the imported project never shares an identifier
                ' with the legacy one.
                scrLegacy.ScreenplayGUID = Guid.NewGuid.ToString

                ' The layout values are fixed defaults, not taken from the file. Only the width
                ' comes from the legacy FormWidth; the height is always 720.
                scrLegacy.LogLineSplitterDistance = 60
                scrLegacy.GeneralNotesSplitterDistance = 580
                scrLegacy.BeatsSplitterDistance = 440
                scrLegacy.BoardSplitterDistance = 486

                scrLegacy.ParentWindowWidth = CType(rowParent.Item("FormWidth"), Integer)
                scrLegacy.ParentWindowHeight = 720

                _BoardSections.BoardPanelWidth = CType(rowParent.Item("FormWidth"), Integer)
                _BoardSections.BoardPanelHeight = 720

                scrLegacy.WindowState = FormWindowState.Maximized

                ' This insert must succeed first, since every child record copies
                ' scrLegacy.ScreenplayID. On failure the connection closes, but the template file
                ' already written stays on disk.
                If Not scrLegacy.InsertNewRecord(myConnection, strMessage) Then
                    SaveTheCatMain.ShowMessage("Unable to save the new screenplay due to: " & strMessage, SaveTheCatConstants.MessageBoxButtons.OK)
                    myConnection.Close()
                    Exit Sub
                End If

                ' Loads the element types that ElementForType looks up later for script parts; the
                ' message it returns is not checked.
                scrLegacy.LoadScriptElements(strMessage)

                Dim txtGeneralNotes As String
                Dim arrayGeneralNotes As String()
                Dim stickBoxNote As ScreenplayClasses.StickyNote
                Dim intLeft As Short
                Dim intTop As Short
                Dim i As Integer

                txtGeneralNotes = CType(rowParent.Item("GeneralNotes") & String.Empty, String)

                ' Each non-blank line of the legacy general notes becomes its own "Scratch Pad"
                ' sticky note.
                arrayGeneralNotes = txtGeneralNotes.Split(vbCr)
                stickBoxNote = Nothing

                ' Notes are laid out in a grid with columns 268 apart starting at left 20. intLeft
                ' starts at -1, so the first note gets column 0. Six notes fit on a row (lefts 20,
                ' 288, 556, 824, 1092, 1360). The seventh would sit at 1628, which is over 1600,
                ' so it goes to left 20 and the row top moves down 160, from 20 to 180.
                intLeft = -1
                intTop = 20

                For i = 0 To arrayGeneralNotes.Count - 1
                    If arrayGeneralNotes(i).Trim <> String.Empty Then
                        stickBoxNote = New ScreenplayClasses.StickyNote
                        stickBoxNote.Title = "Scratch Pad"
                        stickBoxNote.Note = arrayGeneralNotes(i).Trim(vbLf).Trim(vbCr)

                        intLeft += 1
                        stickBoxNote.PositionLeft = (intLeft * 268) + 20

                        If stickBoxNote.PositionLeft > 1600 Then
                            stickBoxNote.PositionLeft = 20
                            intTop += 160
                            intLeft = -1
                        End If

                        stickBoxNote.PositionTop = intTop

                        ' Positions are also stored as fractions of a 1900 by 1600 area; for
                        ' example, left 288 gives about 0.152 and top 20 gives 0.0125.
                        stickBoxNote.PercentageHorizontal = stickBoxNote.PositionLeft / 1900
                        stickBoxNote.PercentageVertical = stickBoxNote.PositionTop / 1600
                        stickBoxNote.ScreenplayID = scrLegacy.ScreenplayID
                        stickBoxNote.SizeHeight = 148
                        stickBoxNote.SizeWidth = 218

                        ' The insert result is not checked; the note is added to the screenplay's
                        ' list either way.
                        stickBoxNote.InsertNewRecord(myConnection, strMessage)

                        scrLegacy.StickyNotes.Add(stickBoxNote)

                        stickBoxNote = Nothing
                    End If
                Next

                ' The legacy file has one logline, so it is inserted with the current flag set to
                ' 1.
                Dim legacyLogLine As Logline

                legacyLogLine = New Logline
                legacyLogLine.ScreenplayID = scrLegacy.ScreenplayID
                legacyLogLine.Logline = rowParent.Item("Logline") & String.Empty
                legacyLogLine.CurrentLoglineFlag = 1

                ' A failed logline insert stops the import with the connection closed.
                If Not legacyLogLine.InsertNewRecord(myConnection, strMessage) Then
                    SaveTheCatMain.ShowMessage("Unable to import logline due to: " & strMessage, SaveTheCatConstants.MessageBoxButtons.OK)
                    myConnection.Close()
                    Exit Sub
                End If

                scrLegacy.Loglines.Add(legacyLogLine)
                scrLegacy.CurrentLogline = legacyLogLine

                Dim legacyColorCode As ScreenplayClasses.ColorCode
                legacyColorCode = Nothing

                ' Color codes are copied from the current user's settings, not from the legacy
                ' file. Each one keeps the user's ColorCodeID rather than getting a new one.
                For Each userColorCode As UserClasses.ColorCode In _UserInformation.ColorCodes
                    legacyColorCode = New ScreenplayClasses.ColorCode

                    legacyColorCode.ColorCodeID = userColorCode.ColorCodeID
                    legacyColorCode.Description = userColorCode.Description
                    legacyColorCode.ScreenplayID = scrLegacy.ScreenplayID
                    legacyColorCode.RedValue = userColorCode.RedValue
                    legacyColorCode.GreenValue = userColorCode.GreenValue
                    legacyColorCode.BlueValue = userColorCode.BlueValue
                    legacyColorCode.AlphaValue = userColorCode.AlphaValue

                    legacyColorCode.InsertNewRecord(myConnection, strMessage)

                    scrLegacy.ColorCodes.Add(legacyColorCode)

                    legacyColorCode = Nothing
                Next

                Dim legacyBeat As Beat
                Dim intBeatNumber As Short

                intBeatNumber = 1

                ' Reads the fixed columns Beat1 through Beat15. A missing column throws into the
                ' outer Catch; a failed insert stops the import.
                Do While intBeatNumber <= 15
                    legacyBeat = New Beat
                    legacyBeat.ScreenplayID = scrLegacy.ScreenplayID
                    legacyBeat.BeatNumber = intBeatNumber
                    legacyBeat.Description = CType(rowParent.Item("Beat" & intBeatNumber.ToString) & String.Empty, String)

                    If Not legacyBeat.InsertNewRecord(myConnection, strMessage) Then
                        SaveTheCatMain.ShowMessage("Unable to save the beats due to: " & strMessage, SaveTheCatConstants.MessageBoxButtons.OK)
                        myConnection.Close()
                        Exit Sub
                    End If

                    scrLegacy.Beats.Add(legacyBeat)
                    legacyBeat = Nothing

                    intBeatNumber += 1
                Loop

                Dim tblParent As DataTable
                Dim datRow As Object
                Dim legacySceneCard As ScreenplayClasses.SceneCard

                tblParent = dsDataset.Tables("tblSceneCard")
                legacySceneCard = Nothing

                ' Each legacy scene card row becomes a SceneCard. It keeps its legacy SceneCardID,
                ' so the set-up and pay-off rows below, which copy SceneCardID unchanged, still
                ' refer to it.
                For Each datRow In tblParent.Rows
                    legacySceneCard = New ScreenplayClasses.SceneCard
                    legacySceneCard.SceneCardID = datRow.Item("SceneCardID")
                    legacySceneCard.ScreenplayID = scrLegacy.ScreenplayID
                    legacySceneCard.Heading = datRow.Item("Heading") & String.Empty
                    legacySceneCard.Description = datRow.Item("Description") & String.Empty
                    legacySceneCard.Notes = datRow.Item("Notes") & String.Empty
                    legacySceneCard.EmotionalChange = datRow.Item("EmotionalChange") & String.Empty
                    legacySceneCard.Conflict = datRow.Item("Conflict") & String.Empty
                    legacySceneCard.PageNumber = CType(datRow.Item("PageNumber"), String)
                    ' The page number is stored as a string, then converted back to Short to
                    ' choose the board beat section the card belongs to.
                    legacySceneCard.CurrentBeatSection = _BoardSections.BoardBeatSectionForPageNumber(CType(legacySceneCard.PageNumber, Short))
                    legacySceneCard.PositionLeft = datRow.Item("PositionLeft")

                    ' Legacy left positions below 4 are raised to 4.
                    If legacySceneCard.PositionLeft < 4 Then
                        legacySceneCard.PositionLeft = 4
                    End If

                    ' The vertical position is not taken from the file. It is the top of the
                    ' card's beat section, and the vertical fraction is that top divided by the
                    ' screenplay's board height.
                    legacySceneCard.PositionTop = _BoardSections.TopForBoardBeatSection(legacySceneCard.CurrentBeatSection)

                    ' The legacy horizontal fraction is scaled by 0.96, so a card at 0.5 is stored
                    ' at 0.48.
                    legacySceneCard.PercentageHorizontal = datRow.Item("PositionPercentage") * 0.96
                    legacySceneCard.PercentageVertical = legacySceneCard.PositionTop / scrLegacy.BoardHeight

                    legacySceneCard.ColorLegend1ID = datRow.Item("ColorKey")

                    ' Only newer files have the extra color keys and the OnBoard column.
                    If intPageCount = 2 Then
                        legacySceneCard.ColorLegend2ID = datRow.Item("ColorKey2")
                        legacySceneCard.ColorLegend3ID = datRow.Item("ColorKey3")
                        legacySceneCard.ColorLegend4ID = datRow.Item("ColorKey4")
                        legacySceneCard.ColorLegend5ID = datRow.Item("ColorKey5")
                        legacySceneCard.ColorLegend6ID = datRow.Item("ColorKey6")

                        ' OnBoard equal to 0 sends the card to the litter box (2), and True puts
                        ' it on the board (1). Any other value leaves OnBoard unassigned here.
                        ' Older files always place the card on the board.
                        If datRow.Item("OnBoard") = 0 Then
                            legacySceneCard.OnBoard = CType(2, Short)
                        ElseIf datRow.Item("OnBoard") = True Then
                            legacySceneCard.OnBoard = CType(1, Short)
                        End If
                    Else
                        legacySceneCard.OnBoard = CType(1, Short)
                    End If

                    ' The card is inserted with its legacy ID; a failure closes the connection and
                    ' stops the import.
                    If Not legacySceneCard.InsertNewRecordWithID(legacySceneCard.SceneCardID, myConnection, strMessage) Then
                        SaveTheCatMain.ShowMessage("Unable to save scene cards due to: " & strMessage, SaveTheCatConstants.MessageBoxButtons.OK)
                        myConnection.Close()
                        Exit Sub
                    End If

                    ' Script text is imported only from newer files and only when the Script
                    ' column is non-empty.
                    If intPageCount = 2 Then
                        If datRow.Item("Script") & String.Empty <> String.Empty Then
                            Dim scrLegacyPart As ScriptPart
                            Dim strScript As String
                            Dim intSortOrder As Short
                            Dim arrayScript As String()

                            scrLegacyPart = Nothing
                            strScript = CType(datRow.Item("Script"), String)
                            ' Sort order restarts for each scene card, so the first part of every
                            ' card gets 1.
                            intSortOrder = 0

                            If strScript.Trim.Length > 0 Then
                                ' Lines end in CR LF, or in LF alone in files exported for the Mac;
                                ' each piece has any CR or LF stripped from both ends before it is
                                ' classified.
                                arrayScript = strScript.Split(New Char() {vbCr, vbLf})

                                For Each scriptLine As String In arrayScript
                                    ' Whitespace-only pieces, including the empty strings produced
                                    ' between CR and LF, are skipped.
                                    If scriptLine.Trim.Length > 0 Then
                                        Do While scriptLine.StartsWith(vbCr)
                                            scriptLine = scriptLine.Remove(0, 1)
                                        Loop

                                        Do While scriptLine.StartsWith(vbLf)
                                            scriptLine = scriptLine.Remove(0, 1)
                                        Loop

                                        Do While scriptLine.EndsWith(vbCr)
                                            scriptLine = scriptLine.Remove(scriptLine.Length - 1, 1)
                                        Loop

                                        Do While scriptLine.EndsWith(vbLf)
                                            scriptLine = scriptLine.Remove(scriptLine.Length - 1, 1)
                                        Loop

                                        ' Leading tabs decide the element type: two or more tabs
                                        ' mean a character cue, exactly one means dialogue or a
                                        ' parenthetical, none means action. The Length check
                                        ' earlier ensures a line here has a non-blank character,
                                        ' and AndAlso only reads the second character after the
                                        ' first has matched a tab.
                                        If scriptLine.Substring(0, 1) = vbTab AndAlso scriptLine.Substring(1, 1) = vbTab Then
                                            Do While scriptLine.StartsWith(vbTab)
                                                scriptLine = scriptLine.Remove(0, 1)
                                            Loop
                                            'character name
                                            scrLegacyPart = New ScriptPart

                                            scrLegacyPart.SceneCardID = legacySceneCard.SceneCardID
                                            scrLegacyPart.ElementTypeID = scrLegacy.ElementForType("Character").ScriptElementID

                                            intSortOrder += 1

                                            scrLegacyPart.SortOrder = intSortOrder
                                            scrLegacyPart.ScriptText = scriptLine

                                            scrLegacyPart.InsertNewRecord(myConnection, strMessage)

                                            scrLegacy.ScriptParts.Add(scrLegacyPart)

                                            Dim foundCharacter As Boolean
                                            Dim foundSceneCardCharacter As Boolean
                                            Dim strTempCharacterName As String
                                            Dim strTempExtension As String

                                            foundCharacter = False
                                            foundSceneCardCharacter = False

                                            ' The cue is split at its first "(" into a name and an
                                            ' extension; for example, "JOHN (V.O.)" gives the name
                                            ' "JOHN" and the extension "(V.O.)". A cue with no "("
                                            ' keeps its full text as the name.
                                            strTempCharacterName = scriptLine
                                            strTempExtension = String.Empty

                                            If strTempCharacterName.Contains("(") Then
                                                strTempExtension = strTempCharacterName.Substring(strTempCharacterName.IndexOf("(")).Trim
                                                strTempCharacterName = strTempCharacterName.Substring(0, strTempCharacterName.IndexOf("(")).Trim
                                            End If

                                            ' Names are matched case-insensitively against
                                            ' characters already in scrLegacy.Characters, which
                                            ' this loop fills, so "John" and "JOHN" map to one
                                            ' character. A matched character is linked to the
                                            ' current scene card at most once, and the search
                                            ' stops at the first match.
                                            For Each scrChar As Character In scrLegacy.Characters
                                                If scrChar.CharacterName.ToUpper = strTempCharacterName.ToUpper Then
                                                    foundCharacter = True

                                                    For Each scsCharacter As SceneCardCharacter In legacySceneCard.SceneCardCharacters
                                                        If scsCharacter.CharacterID = scrChar.CharacterID Then
                                                            foundSceneCardCharacter = True
                                                            Exit For
                                                        End If
                                                    Next

                                                    If foundSceneCardCharacter Then
                                                        Exit For
                                                    Else
                                                        Dim scsLegacy As SceneCardCharacter

                                                        scsLegacy = New SceneCardCharacter
                                                        scsLegacy.SceneCardID = legacySceneCard.SceneCardID
                                                        scsLegacy.CharacterID = scrChar.CharacterID
                                                        scsLegacy.InsertNewRecord(myConnection, strMessage)

                                                        legacySceneCard.SceneCardCharacters.Add(scsLegacy)
                                                        scrLegacy.SceneCardCharacters.Add(scsLegacy)

                                                        scsLegacy = Nothing

                                                    End If

                                                    Exit For
                                                End If
                                            Next

                                            ' The first time a name is seen, a Character is
                                            ' inserted and linked to the scene card. The link uses
                                            ' the CharacterID the new character holds after its
                                            ' insert.
                                            If Not foundCharacter Then
                                                Dim scrLegacyChar As Character

                                                scrLegacyChar = New Character
                                                scrLegacyChar.CharacterName = strTempCharacterName
                                                scrLegacyChar.ScreenplayID = legacySceneCard.ScreenplayID
                                                scrLegacyChar.InsertNewRecord(myConnection, strMessage)

                                                scrLegacy.Characters.Add(scrLegacyChar)

                                                Dim scsLegacy As SceneCardCharacter

                                                scsLegacy = New SceneCardCharacter
                                                scsLegacy.SceneCardID = legacySceneCard.SceneCardID
                                                scsLegacy.CharacterID = scrLegacyChar.CharacterID
                                                scsLegacy.InsertNewRecord(myConnection, strMessage)

                                                scrLegacy.SceneCardCharacters.Add(scsLegacy)
                                                legacySceneCard.SceneCardCharacters.Add(scsLegacy)

                                                scsLegacy = Nothing

                                            End If

                                            scrLegacyPart = Nothing

                                        ElseIf scriptLine.Substring(0, 1) = vbTab Then
                                            'dialogue or parenthetical
                                            Do While scriptLine.StartsWith(vbTab)
                                                scriptLine = scriptLine.Remove(0, 1)
                                            Loop

                                            ' Dialogue text is trimmed after the tabs are removed.
                                            ' A line that then starts with "(" is stored as a
                                            ' parenthetical.
                                            scriptLine = scriptLine.Trim

                                            scrLegacyPart = New ScriptPart

                                            scrLegacyPart.SceneCardID = legacySceneCard.SceneCardID

                                            If scriptLine.StartsWith("(") Then
                                                scrLegacyPart.ElementTypeID = scrLegacy.ElementForType("Parenthetical").ScriptElementID
                                            Else
                                                scrLegacyPart.ElementTypeID = scrLegacy.ElementForType("Dialogue").ScriptElementID
                                            End If

                                            intSortOrder += 1

                                            scrLegacyPart.SortOrder = intSortOrder
                                            scrLegacyPart.ScriptText = scriptLine

                                            scrLegacyPart.InsertNewRecord(myConnection, strMessage)

                                            scrLegacy.ScriptParts.Add(scrLegacyPart)

                                            scrLegacyPart = Nothing
                                        Else
                                            'action
                                            scrLegacyPart = New ScriptPart

                                            scrLegacyPart.SceneCardID = legacySceneCard.SceneCardID
                                            ' Action text is stored as it stands, without the Trim
                                            ' applied to dialogue, after its line-end characters
                                            ' were stripped above.
                                            scrLegacyPart.ElementTypeID = scrLegacy.ElementForType("Action").ScriptElementID

                                            intSortOrder += 1

                                            scrLegacyPart.SortOrder = intSortOrder
                                            scrLegacyPart.ScriptText = scriptLine

                                            scrLegacyPart.InsertNewRecord(myConnection, strMessage)

                                            scrLegacy.ScriptParts.Add(scrLegacyPart)

                                            scrLegacyPart = Nothing

                                        End If
                                    End If
                                Next
                            End If
                        End If
                    End If

                    ' Cards with OnBoard 1 go to the board list and 2 to the litter box list; any
                    ' other value puts the card in neither list, though its row is already saved.
                    Select Case legacySceneCard.OnBoard
                        Case 1
                            scrLegacy.SceneCards.Add(legacySceneCard)
                        Case 2
                            scrLegacy.LitterBoxCards.Add(legacySceneCard)
                    End Select

                    legacySceneCard = Nothing
                Next

                ' Set-ups keep their legacy IDs and scene card references. A null ScenePayoffID is
                ' stored as 0.
                tblParent = dsDataset.Tables("tblSceneSetup")
                Dim legacySceneSetup As SceneSetup

                legacySceneSetup = Nothing

                For Each datRow In tblParent.Rows
                    legacySceneSetup = New SceneSetup

                    legacySceneSetup.SceneSetupID = datRow.Item("SceneSetupID")
                    legacySceneSetup.SceneCardID = datRow.Item("SceneCardID")
                    legacySceneSetup.SceneSetup = datRow.Item("Setup")

                    If IsDBNull(datRow.Item("ScenePayoffID")) Then
                        legacySceneSetup.ScenePayoffID = 0
                    Else
                        legacySceneSetup.ScenePayoffID = datRow.Item("ScenePayoffID")
                    End If

                    ' A failed set-up insert only shows a message; the import continues and the
                    ' set-up is still added to the list.
                    If Not legacySceneSetup.InsertNewRecordWithID(legacySceneSetup.SceneSetupID, myConnection, strMessage) Then
                        SaveTheCatMain.ShowMessage("Unable to import set-up due to: " & strMessage, SaveTheCatConstants.MessageBoxButtons.OK)
                    End If

                    scrLegacy.SceneSetups.Add(legacySceneSetup)

                    legacySceneSetup = Nothing

                Next

                ' Pay-offs follow the same pattern as set-ups: legacy IDs are kept, and a failed
                ' insert shows a message without stopping the loop.
                tblParent = dsDataset.Tables("tblScenePayoff")
                Dim legacyScenePayoff As ScenePayoff

                legacyScenePayoff = Nothing

                For Each datRow In tblParent.Rows
                    legacyScenePayoff = New ScenePayoff

                    legacyScenePayoff.ScenePayoffID = datRow.Item("ScenePayoffID")
                    legacyScenePayoff.SceneCardID = datRow.Item("SceneCardID")
                    legacyScenePayoff.ScenePayoff = datRow.Item("Payoff")

                    If Not legacyScenePayoff.InsertNewRecordWithID(legacyScenePayoff.ScenePayoffID, myConnection, strMessage) Then
                        SaveTheCatMain.ShowMessage("Unable to import pay-off due to: " & strMessage, SaveTheCatConstants.MessageBoxButtons.OK)
                    End If

                    scrLegacy.ScenePayoffs.Add(legacyScenePayoff)

                    legacyScenePayoff = Nothing

                Next

            Catch ex As Exception

                ' Any exception in the record-building block, such as a missing legacy column,
                ' shows the shared error form with the source file name. Execution then continues
                ' below, so the partly filled file is still closed and opened.
                Dim frmTemp As frmError

                frmTemp = My.Forms.frmError

                frmTemp.SerialNumber = My.Settings.SerialNumber
                frmTemp.FileName = ""
                frmTemp.ErrorMessage = "Error importing " & strFile & "."
                frmTemp.ex = ex

                frmTemp.ShowDialog()

            End Try

            ' Reached after success or after the error form; the connection must be closed before
            ' OpenScreenplay loads the same file.
            myConnection.Close()

            OpenScreenplay(strFileFullName)

        Else
            ' Cancelling the save dialog ends the import with nothing written.
            Exit Sub
        End If

    End Sub

#End Region

#End Region

End Class
