Imports RensaVan.ScreenplayClasses

Partial Public Class frmMain
    Inherits Form


    ''' <summary>
    ''' Imports a Final Draft 8/9 XML script into the given screenplay through its connection; the
    ''' two parameters hide the window's fields of the same names. It returns True on success.
    ''' On failure it sets ErrorMessage and returns False, and every exit closes the progress form.
    ''' </summary>
    Private Function ImportFromFinalDraftXMLFile(ScriptFileName As String, ByRef ErrorMessage As String, _database As SQLite.SQLiteConnection, _Screenplay As Screenplay) As Boolean

        ' Created up front so every early exit, including the validation failures below that occur
        ' before it is shown, can dispose it.
        Dim progress As New frmProgress

        Try
            ' Any load failure, such as a missing file or malformed XML, throws and is handled by
            ' the outer Catch, which reports it and returns False.
            Dim xmlDoc As New Xml.XmlDataDocument
            ' Keeps whitespace-only text nodes, so paragraph text, and the lengths later summed
            ' into lineLength, include spaces exactly as stored in the file.
            xmlDoc.PreserveWhitespace = True
            ' With no resolver, external DTDs and entities referenced by the file are not fetched
            ' while loading.
            xmlDoc.XmlResolver = Nothing
            xmlDoc.Load(ScriptFileName)
            Dim docNode As Xml.XmlElement
            Dim lockedPagesNode As Xml.XmlElement
            docNode = xmlDoc.SelectSingleNode("FinalDraft")
            If docNode Is Nothing Then
                ErrorMessage = ScriptFileName & " is not a Final Draft Version 8/9 file."
                progress.Dispose()
                Return False
            End If
            ' GetAttribute returns an empty string for a missing attribute, so a root without
            ' DocumentType fails the comparison with "Script" and is rejected here.
            If docNode.GetAttribute("DocumentType") Is Nothing OrElse docNode.GetAttribute("DocumentType") <> "Script" Then
                ErrorMessage = "The DocumentType must be identified as a Script."
                progress.Dispose()
                Return False
            End If
            Dim scriptNode As Xml.XmlElement
            scriptNode = xmlDoc.SelectSingleNode("/FinalDraft/Content")
            If scriptNode Is Nothing Then
                ErrorMessage = ScriptFileName & " is not a Final Draft Version 8/9 file."
                progress.Dispose()
                Return False
            End If
            ' Page numbers are taken only from the LockedPages section, so a file without it
            ' cannot be mapped to pages and is rejected before any data is written.
            lockedPagesNode = xmlDoc.SelectSingleNode("/FinalDraft/LockedPages")
            If lockedPagesNode Is Nothing Then
                ErrorMessage = "The pages must be locked in Final Draft so ScriptE can identify the page numbers." & vbCrLf _
                    & "Open the script in Final Draft 8/9 and Lock the Pages then Lock the A Pages under the Production menu."
                xmlDoc = Nothing
                progress.Dispose()
                Return False
            End If
            ' A LockedPages element with no children is treated the same as a missing one, since
            ' the offset list built below would be empty.
            If lockedPagesNode.ChildNodes.Count = 0 Then
                ErrorMessage = "The pages must be locked in Final Draft so ScriptE can identify the page numbers." & vbCrLf _
                    & "Open the script in Final Draft 8/9 and Lock the Pages then Lock the A Pages under the Production menu."
                xmlDoc = Nothing
                progress.Dispose()
                Return False
            End If

            progress.Text = "Import Script"
            progress.Refresh()
            progress.lblMessage.Text = "Reading file..."
            progress.lblMessage.Refresh()
            progress.Show()
            Application.DoEvents()

            ' PageOffsets keeps the locked pages in file order; each entry pairs a page label with
            ' the character position where that page starts, and the list index plus one later
            ' becomes a scene card's page number.
            Dim PageOffsets As New List(Of ScriptPageOffset)
            ' Holds the page label of the paragraph being read; the offset loop and each scene
            ' heading's Page attribute overwrite it as the import moves through the script.
            Dim PageNumber As String = "1"
            Dim LastPageNumber As Short = 0
            Dim newPageOffset As ScriptPageOffset
            ' Only children named LockedPage are used; any other child node, such as whitespace
            ' preserved above, is skipped.
            For Each pageNode As Xml.XmlNode In lockedPagesNode.ChildNodes
                If pageNode.Name = "LockedPage" Then
                    newPageOffset = New ScriptPageOffset
                    newPageOffset.PageNumber = CType(pageNode, Xml.XmlElement).GetAttribute("PageNumber")
                    ' Position must parse as a Long; a non-numeric value throws and ends the
                    ' import through the outer Catch.
                    newPageOffset.Offset = CType(CType(pageNode, Xml.XmlElement).GetAttribute("Position"), Long)
                    If PageNumber = "" Then
                        PageNumber = newPageOffset.PageNumber
                    End If
                    PageOffsets.Add(newPageOffset)
                    newPageOffset = Nothing
                End If
            Next
            ' The page count is the number of locked-page entries, not the highest page label, so
            ' a file with pages "1", "2", "2A" and "3" gives a count of 4.
            LastPageNumber = CType(PageOffsets.Count, Short)
            _Screenplay.PageCount = LastPageNumber
            ' The board geometry is set here, ahead of the scene loop that asks _BoardSections for
            ' beat sections, left and top positions and starting percentages.
            _BoardSections.PageCount = LastPageNumber
            _BoardSections.BoardPanelWidth = _Screenplay.BoardWidth
            _BoardSections.BoardPanelHeight = _Screenplay.BoardHeight
            _BoardSections.BoardZoomFactor = 1

            'Import the Paragraph specs
            'Set the paragraph properties for the script-element types
            Dim elementSettings As Xml.XmlNodeList = docNode.GetElementsByTagName("ElementSettings")
            Dim sElementType As String = String.Empty
            ' Each ElementSettings entry is matched by its Type attribute against ElementType of
            ' the screenplay's script elements, an exact string comparison, and its ParagraphSpec
            ' indents and alignment are copied over.
            For Each setting As Xml.XmlElement In elementSettings
                sElementType = setting.GetAttribute("Type")
                Dim spec As Xml.XmlElement = CType(setting.SelectSingleNode("ParagraphSpec"), Xml.XmlElement)
                For Each element In _Screenplay.ScriptElements
                    If element.ElementType = sElementType Then
                        ' Indents must convert to Single; this conversion sits outside the inner
                        ' Try, so a bad value ends the whole import through the outer Catch.
                        element.LeftIndent = CType(spec.GetAttribute("LeftIndent"), Single)
                        element.RightIndent = CType(spec.GetAttribute("RightIndent"), Single)
                        element.Alignment = spec.GetAttribute("Alignment")
                        ' Only the save is guarded here: any exception from element.Save is caught
                        ' and dropped, so the import goes on with the remaining element types.
                        Try
                            element.Save(ErrorMessage)
                        Catch ex As Exception

                        End Try
                    End If
                Next
            Next

            ' Running character offset through the script text, compared against each locked
            ' page's Position to tell when a new page starts; it grows by each paragraph's text
            ' length plus separators, as counted further down.
            Dim lineLength As Long = 0
            Dim CharacterName As String = String.Empty
            Dim SceneCount As Integer = 0
            ' Pending-text state for flushing buffered text as a script part; 5 means
            ' dual-dialogue text is waiting in Dialogue, and 0 means nothing is pending.
            Dim RelevantText As Integer
            Dim ScriptName As String = String.Empty
            Dim Dialogue As String = String.Empty
            Dim leftIndent As Single = 0
            Dim rightIndent As Single = 0
            Dim CurrentElementType As String = String.Empty
            Dim CurrentText As String = String.Empty
            ' True only until the first scene heading is handled; after that each new heading
            ' first stores the card that the previous heading began.
            Dim InsertNewSceneCard As Boolean = True
            ' Scene order, incremented once per stored card and saved as the card's 1-based
            ' SortOrder.
            Dim sortOrder As Integer = 0
            Dim sceneCard As New ScreenplayClasses.SceneCard
            Dim SceneHeading As String = String.Empty
            Dim SceneIntro As String = String.Empty
            Dim SceneIntroEndChar As String = String.Empty
            Dim LastSceneIntro As String = String.Empty
            Dim LastLocation As String = String.Empty
            Dim SceneIntroLine As String = String.Empty
            Dim ScriptTimeOfDay As String = String.Empty
            Dim LastTimeOfDay As String = String.Empty
            Dim TimeOfDay As String = String.Empty
            Dim locationID As Long
            Dim LastLocationID As Long = 0
            Dim RecreateSceneElement As Boolean
            Dim SceneElementText As String = String.Empty
            ' Part order counter shared by every card in the import and never reset between cards,
            ' so script parts carry one increasing sequence across the whole script.
            Dim LastSortOrder As Short = 0
            Dim NewScriptPart As ScriptPart = Nothing

            'find the time of day 'separator' element text
            Dim TimesOfDay As Xml.XmlNodeList = xmlDoc.SelectNodes("/FinalDraft/SmartType/TimesOfDay/TimeOfDay")
            ' Separator placed between the location and the time of day in a heading, read from
            ' the TimesOfDay element; if that element is missing the cast yields Nothing and the
            ' call throws into the outer Catch.
            Dim idByTimeOfDay As String = CType(xmlDoc.SelectSingleNode("/FinalDraft/SmartType/TimesOfDay"), Xml.XmlElement).GetAttribute("Separator")
            'Get the SceneIntro Collection
            Dim SceneIntros As Xml.XmlNodeList = xmlDoc.SelectNodes("/FinalDraft/SmartType/SceneIntros/SceneIntro")
            ' Separator placed after a scene intro such as an interior or exterior prefix, read
            ' from the SceneIntros element in the same way.
            Dim SceneIntroSeparator As String = CType(xmlDoc.SelectSingleNode("/FinalDraft/SmartType/SceneIntros"), Xml.XmlElement).GetAttribute("Separator")

            ' Only direct Paragraph children of Content are walked; paragraphs nested inside
            ' DualDialogue elements are reached separately when their General parent is handled.
            Dim textNodes As Xml.XmlNodeList = scriptNode.SelectNodes("Paragraph")

            'Import all Characters into the Character Table
            Dim characternodes As Xml.XmlNodeList = xmlDoc.SelectNodes("/FinalDraft/SmartType/Characters/Character")
            Dim characterFound As Boolean = False
            ' Names are compared case-insensitively with characters already in the screenplay, and
            ' new ones are stored upper-cased, so "John" and "JOHN" give one record.
            For Each characterNode As Xml.XmlElement In characternodes
                characterFound = False
                For Each existingCharacter As Character In _Screenplay.Characters
                    If existingCharacter.CharacterName.ToUpper() = characterNode.InnerText.ToUpper() Then
                        characterFound = True
                    End If
                Next
                If characterFound = False Then
                    Dim ch As New Character
                    ch.CharacterName = characterNode.InnerText.ToUpper()
                    ch.ScreenplayID = _Screenplay.ScreenplayID
                    Try
                        ' A False result keeps the message from InsertNewRecord and prefixes it;
                        ' the progress window is closed before returning.
                        If ch.InsertNewRecord(_database, ErrorMessage) = False Then
                            progress.Close()
                            progress.Dispose()
                            progress = Nothing
                            ErrorMessage = "Unable to add character to the file due to: " & vbCrLf & ErrorMessage
                            Return False
                        End If
                        _Screenplay.Characters.Add(ch)
                        ch = Nothing
                    Catch ex As Exception
                        frmError.FileName = _Screenplay.Database.ConnectionString
                        frmError.ErrorMessage = "Unable to insert new character."
                        frmError.ex = ex
                        frmError.ShowDialog()
                        progress.Close()
                        progress.Dispose()
                        progress = Nothing
                        ErrorMessage = "Unable to complete the import."
                        Return False
                    End Try
                End If
            Next
            'Import all Locations into the Locations Table
            Dim locationnodes As Xml.XmlNodeList = xmlDoc.SelectNodes("/FinalDraft/SmartType/Locations/Location")
            Dim locationFound As Boolean = False
            ' Same rule as for characters: case-insensitive match against existing locations,
            ' stored upper-cased; the inner loop stops at the first match.
            For Each locationNode As Xml.XmlElement In locationnodes
                locationFound = False
                For Each loc As SceneLocation In _Screenplay.SceneLocations
                    If loc.Location.ToUpper() = locationNode.InnerText.ToUpper() Then
                        locationFound = True
                        Exit For
                    End If
                Next
                If locationFound = False Then
                    Dim sl As New SceneLocation
                    sl.Location = locationNode.InnerText.ToUpper()
                    sl.ScreenplayID = _Screenplay.ScreenplayID
                    Try
                        If sl.InsertNewRecord(_database, ErrorMessage) = False Then
                            progress.Close()
                            progress.Dispose()
                            progress = Nothing
                            ErrorMessage = "Unable to add location to file due to: " & ErrorMessage
                            Return False
                        End If
                        _Screenplay.SceneLocations.Add(sl)
                        sl = Nothing
                    Catch ex As Exception
                        frmError.FileName = _Screenplay.Database.ConnectionString
                        frmError.ErrorMessage = "Unable to insert new location."
                        frmError.ex = ex
                        frmError.ShowDialog()
                        sl = Nothing
                        progress.Close()
                        progress.Dispose()
                        progress = Nothing
                        ErrorMessage = "Unable to complete the import."
                        Return False
                    End Try
                End If
            Next

            'Count the number of Scene Headings in the file in order to 
            'calculate how to increment the progress bar
            Dim sceneHeadingCharCount As Short = 0
            ' The number of scene headings sets the progress bar's maximum and, in demo mode, the
            ' import limit.
            For Each textNode As Xml.XmlElement In textNodes
                If textNode.GetAttribute("Type").ToString = "Scene Heading" Then
                    sceneHeadingCharCount += 1
                End If
            Next
            'add a ShowMessage to warn users about Demo limits here
            If gbDemo = True Then
                ' Integer division rounds down, so a script with 11 headings reports and imports
                ' 5.
                ShowMessage("Demo mode allows a limited number of scenes to be imported. " _
                            & sceneHeadingCharCount \ 2 & " of " & CInt(sceneHeadingCharCount) _
                            & " will be imported.", 1)
                ' The halved count becomes the cap checked against ElementCount at each heading in
                ' the main loop.
                sceneHeadingCharCount = sceneHeadingCharCount \ 2
            End If

            'import script text here
            progress.pbProgress.Maximum = sceneHeadingCharCount
            progress.pbProgress.Value = 0
            progress.lblMessage.Text = "Importing scenes..."
            progress.lblMessage.Refresh()
            progress.pbProgress.Refresh()
            Application.DoEvents()

            ' Counts scene headings processed; once it exceeds sceneHeadingCharCount the main loop
            ' stops and the card just begun is not stored.
            Dim ElementCount As Short = 0
            Dim ImportLimitReached As Boolean = False

            ' Main pass: for each paragraph, update the current page, gather its text, store the
            ' previous card when a heading arrives and start a new one, advance lineLength, then
            ' turn the paragraph into script parts on the current card.
            For Each textNode As Xml.XmlElement In textNodes

                ' A page starts when lineLength equals a locked page's Position exactly; for
                ' example, paragraphs of 20 and 35 characters bring lineLength to 21 and then 57,
                ' so a locked page at Position 57 becomes the page of the third paragraph.
                For Each offsetPosition In PageOffsets
                    If lineLength = offsetPosition.Offset Then
                        ' When RelevantText is 2 or 3, the buffered action or dialogue text is
                        ' added as a part before the page label changes.
                        If RelevantText = 2 Then
                            LastSortOrder += 1
                            NewScriptPart = New ScriptPart
                            NewScriptPart.SortOrder = LastSortOrder
                            NewScriptPart.ElementTypeID = _Screenplay.ElementForType("Action").ScriptElementID
                            NewScriptPart.ScriptText = SceneElementText
                            sceneCard.ScriptParts.Add(NewScriptPart)
                            NewScriptPart = Nothing
                            RelevantText = 0
                        End If
                        If RelevantText = 3 Then
                            LastSortOrder += 1
                            NewScriptPart = New ScriptPart
                            NewScriptPart.SortOrder = LastSortOrder
                            NewScriptPart.ElementTypeID = _Screenplay.ElementForType("Dialogue").ScriptElementID
                            NewScriptPart.ScriptText = Dialogue
                            sceneCard.ScriptParts.Add(NewScriptPart)
                            NewScriptPart = Nothing
                            Dialogue = String.Empty
                            RelevantText = 0
                        End If
                        PageNumber = offsetPosition.PageNumber
                    End If
                Next
                ' The paragraph's Type attribute decides all branching below; a missing attribute
                ' gives an empty string, which matches none of the recognised types.
                CurrentElementType = textNode.GetAttribute("Type").ToString()
                Dim lineNodes As Xml.XmlNodeList = textNode.SelectNodes("Text")

                ' Cleared per paragraph, so text never carries over from the previous paragraph.
                SceneElementText = String.Empty
                'handle paragraph nodes vs. Dual Dialogue paragraphs
                If CurrentElementType = "General" And textNode.GetElementsByTagName("DualDialogue").Count > 0 Then
                    'ignore this node
                    'this is the DualDialogue node for the parent:
                    '  Characters, Parentheticals, and Dialogue
                    'will be handled below
                ElseIf lineNodes.Count = 0 Then
                    ' Without Text runs, the whole inner text of the paragraph is used as is.
                    SceneElementText = SceneElementText & textNode.InnerText
                Else
                    ' Text runs are joined without separators, and runs styled AllCaps are
                    ' upper-cased, so runs "Hello " and "world" with the second AllCaps give
                    ' "Hello WORLD".
                    For Each lineNode As Xml.XmlElement In lineNodes
                        If lineNode.GetAttribute("Style") = "AllCaps" Then
                            SceneElementText = SceneElementText & lineNode.InnerText.ToUpper()
                        Else
                            SceneElementText = SceneElementText & lineNode.InnerText
                        End If
                    Next
                End If

                ' CurrentText keeps the raw paragraph text for the lineLength count below, because
                ' SceneElementText can be cleared or upper-cased before then.
                CurrentText = SceneElementText
                ' The paragraph's Number attribute becomes the scene number of a card created from
                ' this paragraph.
                SceneHeading = textNode.GetAttribute("Number")

                'do not create a new scene record until the next scene heading 
                'OR the end of the file
                If CurrentElementType = "Scene Heading" Then
                    ' At this point sceneCard is still the card being closed, so the label shows
                    ' that scene's number, not the one just reached.
                    progress.lblMessage.Text = "Importing scene " & sceneCard.SceneNumber & "..."
                    progress.lblMessage.Refresh()
                    progress.pbProgress.Value = SceneCount
                    progress.pbProgress.Refresh()
                    progress.lblSecondaryMessage.Text = ""
                    progress.lblSecondaryMessage.Refresh()
                    Application.DoEvents()

                    ' From the second heading on, the card begun by the previous heading is
                    ' complete and is stored before a new one replaces it.
                    If InsertNewSceneCard = False Then
                        'save the current scene card record
                        'Create Scene Part for Last Action
                        If RelevantText = 2 Then
                            LastSortOrder += 1
                            NewScriptPart = New ScriptPart
                            NewScriptPart.SortOrder = LastSortOrder
                            NewScriptPart.ElementTypeID = _Screenplay.ElementForType("Action").ScriptElementID
                            NewScriptPart.ScriptText = SceneElementText
                            sceneCard.ScriptParts.Add(NewScriptPart)
                            NewScriptPart = Nothing
                            RelevantText = 0
                        End If
                        'Create Scene Part-type of Dialogue
                        If RelevantText = 3 Then
                            LastSortOrder += 1
                            NewScriptPart = New ScriptPart
                            NewScriptPart.SortOrder = LastSortOrder
                            NewScriptPart.ElementTypeID = _Screenplay.ElementForType("Dialogue").ScriptElementID
                            NewScriptPart.ScriptText = Dialogue
                            sceneCard.ScriptParts.Add(NewScriptPart)
                            NewScriptPart = Nothing
                            Dialogue = String.Empty
                            RelevantText = 0
                        End If
                        ' The card is numbered and added to the screenplay's list before its
                        ' database insert; the position pass near the end walks that list.
                        sortOrder += 1
                        sceneCard.ScreenplayID = _Screenplay.ScreenplayID
                        sceneCard.SortOrder = CShort(sortOrder)
                        _Screenplay.SceneCards.Add(sceneCard)
                        progress.lblSecondaryMessage.Text = "Adding new scene record..."
                        progress.lblSecondaryMessage.Refresh()
                        Application.DoEvents()
                        Try
                            ' The card is inserted before its children, whose SceneCardID is
                            ' copied from sceneCard.SceneCardID in the two loops that follow.
                            If sceneCard.InsertNewRecord(_database, ErrorMessage) = False Then
                                progress.Close()
                                progress.Dispose()
                                progress = Nothing
                                ErrorMessage = "Unable to add new scene due to: " & vbCrLf & ErrorMessage
                                Return False
                            End If
                        Catch ex As Exception
                            frmError.SerialNumber = String.Empty
                            frmError.FileName = _Screenplay.Database.ConnectionString
                            frmError.ErrorMessage = "Unable to insert new scene."
                            frmError.ex = ex
                            frmError.ShowDialog()
                            progress.Close()
                            progress.Dispose()
                            progress = Nothing
                            ErrorMessage = "Unable to complete the import."
                            Return False
                        End Try
                        progress.lblSecondaryMessage.Text = "Adding character records..."
                        progress.lblSecondaryMessage.Refresh()
                        Application.DoEvents()
                        'First: add characters for current scene card
                        For Each sceneCardCharacter In sceneCard.SceneCardCharacters
                            sceneCardCharacter.SceneCardID = sceneCard.SceneCardID
                            Try
                                If sceneCardCharacter.InsertNewRecord(_database, ErrorMessage) = False Then
                                    progress.Close()
                                    progress.Dispose()
                                    progress = Nothing
                                    ErrorMessage = "Unable to add new character due to: " & ErrorMessage
                                    Return False
                                End If
                            Catch ex As Exception
                                frmError.SerialNumber = String.Empty
                                frmError.FileName = _Screenplay.Database.ConnectionString
                                frmError.ErrorMessage = "Unable to insert new character in scene."
                                frmError.ex = ex
                                frmError.ShowDialog()
                                progress.Close()
                                progress.Dispose()
                                progress = Nothing
                                ErrorMessage = "Unable to complete the import."
                                Return False
                            End Try
                        Next
                        progress.lblSecondaryMessage.Text = "Adding script paragraphs..."
                        progress.lblSecondaryMessage.Refresh()
                        Application.DoEvents()
                        'Second: save/add the scene parts for this scene
                        For Each scenePart In sceneCard.ScriptParts
                            scenePart.SceneCardID = sceneCard.SceneCardID
                            Try
                                If scenePart.InsertNewRecord(_database, ErrorMessage) = False Then
                                    progress.Close()
                                    progress.Dispose()
                                    progress = Nothing
                                    ErrorMessage = "Unable to add script paragraph due to: " & vbCrLf & ErrorMessage
                                    Return False
                                End If
                            Catch ex As Exception
                                frmError.SerialNumber = String.Empty
                                frmError.FileName = _Screenplay.Database.ConnectionString
                                frmError.ErrorMessage = "Unable to insert new script part in scene."
                                frmError.ex = ex
                                frmError.ShowDialog()
                                progress.Close()
                                progress.Dispose()
                                progress = Nothing
                                ErrorMessage = "Unable to complete the import."
                                Return False
                            End Try
                        Next
                    End If

                    'No matter if save happened or not, the sceneCard is new
                    If CurrentElementType = "Scene Heading" Then
                        'find the SceneProperties node to extract the script-note
                        Dim sceneProperties As Xml.XmlElement = CType(textNode.SelectSingleNode("SceneProperties"), Xml.XmlElement)
                        ' The card description starts with the scene's Title attribute; a heading
                        ' without SceneProperties makes the next access throw, which is caught by
                        ' the outer Catch.
                        ScriptName = sceneProperties.GetAttribute("Title")
                        Dim SceneSummary As Xml.XmlElement = CType(sceneProperties.SelectSingleNode("Summary"), Xml.XmlElement)
                        If SceneSummary IsNot Nothing Then
                            ' Each summary paragraph is appended on its own line, with Text runs
                            ' joined and AllCaps runs upper-cased, as for body paragraphs; for
                            ' example, Title "Chase" and one summary paragraph "They run." give
                            ' "Chase" and "They run." on two lines.
                            Dim summaryParagraphNodes As Xml.XmlNodeList = SceneSummary.SelectNodes("Paragraph")
                            For Each paraNode As Xml.XmlElement In summaryParagraphNodes
                                Dim summaryLineNodes As Xml.XmlNodeList = paraNode.SelectNodes("Text")
                                If summaryLineNodes.Count = 0 Then
                                    ScriptName &= vbCrLf & paraNode.InnerText
                                Else
                                    If summaryLineNodes.Count > 0 Then
                                        ScriptName &= vbCrLf
                                    End If
                                    For Each lineNode As Xml.XmlElement In summaryLineNodes
                                        If lineNode.GetAttribute("Style") = "AllCaps" Then
                                            ScriptName &= lineNode.InnerText.ToUpper()
                                        Else
                                            ScriptName &= lineNode.InnerText
                                        End If
                                    Next
                                End If
                            Next
                        End If

                        ' The heading's own Page attribute replaces the page found through
                        ' offsets, so the card is placed by the page the file reports for this
                        ' scene.
                        PageNumber = sceneProperties.GetAttribute("Page")

                        ' For an omitted scene the upper-cased heading is used whole as the
                        ' location line, and the OMIT prefix check below then gives it location 0.
                        If textNode.SelectSingleNode("OmittedScene") IsNot Nothing Then
                            'Create the location for OMITTED SCENE
                            SceneElementText = SceneElementText.ToUpper()
                            SceneIntroLine = SceneElementText
                        Else
                            'check to see if there is a RUT to parse
                            Dim RUTFound As Boolean = False
                            SceneIntro = String.Empty
                            'Loop through each SceneIntro node to find a predefined RUT
                            For Each sceneIntroNode As Xml.XmlElement In SceneIntros
                                SceneIntroEndChar = CType(sceneIntroNode, Xml.XmlElement).InnerText.ToUpper() & SceneIntroSeparator
                                If SceneElementText.ToUpper().IndexOf(SceneIntroEndChar) = 0 Then
                                    ' Trimming spaces and then dots turns "INT. " into "INT".
                                    SceneIntro = SceneIntroEndChar.Trim().Trim("."c)
                                    SceneIntroLine = SceneElementText.Substring(SceneIntroEndChar.Length).ToUpper().Trim()
                                    RUTFound = True
                                    SceneElementText = SceneElementText.ToUpper()
                                    Exit For
                                End If
                            Next

                            ' With no matching intro, the whole heading text becomes the location
                            ' line.
                            If RUTFound = False Then
                                SceneIntroLine = SceneElementText
                            End If

                            'Now find the Location and TimeOfDay separated by the separator
                            TimeOfDay = String.Empty
                            ' Without the time-of-day separator, the fallback splits on the last
                            ' dot after removing trailing dots; for example, "KITCHEN.NIGHT."
                            ' becomes location "KITCHEN" and time of day "NIGHT". A line with no
                            ' dot past the first character keeps TimeOfDay empty.
                            If SceneIntroLine.IndexOf(idByTimeOfDay) = -1 Then
                                SceneIntroLine = SceneIntroLine.Trim().TrimEnd("."c)
                                If SceneIntroLine.LastIndexOf(".") > 0 Then
                                    TimeOfDay = SceneIntroLine.Substring(SceneIntroLine.LastIndexOf(".") + 1).Trim()
                                    SceneIntroLine = SceneIntroLine.Substring(0, SceneIntroLine.LastIndexOf(".")).Trim().Trim("."c).Trim()
                                End If
                            Else
                                ' Each listed time of day is searched as separator plus the
                                ' upper-cased name; with separator " - ", "KITCHEN - NIGHT" gives
                                ' time of day "NIGHT" and location "KITCHEN". LastIndexOf must be
                                ' greater than 0, so a match at the very start is ignored, and the
                                ' first listed time that matches wins.
                                For Each TimeOfDayNode As Xml.XmlNode In TimesOfDay
                                    ScriptTimeOfDay = idByTimeOfDay & CType(TimeOfDayNode, Xml.XmlElement).InnerText.ToUpper()
                                    If SceneIntroLine.LastIndexOf(ScriptTimeOfDay) > 0 Then
                                        TimeOfDay = CType(TimeOfDayNode, Xml.XmlElement).InnerText.ToUpper().Trim()
                                        SceneIntroLine = SceneIntroLine.Substring(0, SceneIntroLine.LastIndexOf(ScriptTimeOfDay)).Trim().ToUpper()
                                        Exit For
                                    End If
                                Next
                            End If
                        End If
                        '----- At this point: we have SceneIntroLine, SceneIntro and TimeOfDay

                        'now handle locationID
                        If SceneIntroLine.Length = 0 Then
                            locationID = 0
                        Else
                            If SceneIntroLine.Length > 0 Then
                                ' The length guard keeps Substring from throwing on lines shorter
                                ' than four characters.
                                If SceneIntroLine.Length >= 4 AndAlso SceneIntroLine.Substring(0, 4).ToUpper() = "OMIT" Then
                                    'SAVE as zero
                                    locationID = 0
                                Else
                                    'now handle location parsing
                                    If _Screenplay.GetLocationForLocationName(SceneIntroLine) Is Nothing Then
                                        locationID = 0
                                    Else
                                        ' The stored location's ID is used; locations were
                                        ' inserted upper-cased above, and the line here is
                                        ' upper-cased when an intro or time of day was found.
                                        locationID = _Screenplay.GetLocationForLocationName(SceneIntroLine).SceneLocationID
                                    End If
                                End If
                            Else
                                'SAVE as zero
                                locationID = 0
                            End If
                        End If

                        'keep track of the last values
                        LastSceneIntro = SceneIntro
                        ' The parsed heading values are kept in the Last variables for paragraphs
                        ' that are not headings.
                        LastLocation = SceneIntroLine
                        LastTimeOfDay = TimeOfDay
                        LastLocationID = locationID
                    Else
                        'default these values if this is not a new Scene Heading
                        SceneIntro = LastSceneIntro
                        SceneIntroLine = LastLocation
                        TimeOfDay = LastTimeOfDay
                        locationID = LastLocationID
                        ScriptName = String.Empty
                    End If

                    'Assign data to the current sceneCard
                    'create a new scene card only on a new Scene Heading
                    sceneCard = New ScreenplayClasses.SceneCard
                    'populate sceneCard values
                    sceneCard.SceneNumber = SceneHeading
                    sceneCard.SceneLocationID = locationID
                    ' The card's page number is the 1-based position, in PageOffsets, of the first
                    ' locked page whose label equals PageNumber; with labels "1", "2", "2A", "3",
                    ' a scene on page "3" gets page number 4. If no label matches, this loop
                    ' leaves PageNumber unassigned.
                    For Each onePageOffset In PageOffsets
                        If onePageOffset.PageNumber = PageNumber Then
                            sceneCard.PageNumber = CType(PageOffsets.IndexOf(onePageOffset) + 1, String)
                            Exit For
                        End If
                    Next
                    ' The beat section is chosen by page number, and the card's left, top and
                    ' starting horizontal percentage come from that section; the top is placed 2
                    ' units below the section's top.
                    sceneCard.CurrentBeatSection = _BoardSections.BoardBeatSectionForPageNumber(sceneCard.PageNumber)
                    sceneCard.PositionLeft = _BoardSections.LeftForBoardBeatSection(sceneCard.CurrentBeatSection)
                    sceneCard.PositionTop = _BoardSections.TopForBoardBeatSection(sceneCard.CurrentBeatSection) + 2
                    sceneCard.PercentageHorizontal = _BoardSections.BeginningPercentageForBoardBeat(sceneCard.CurrentBeatSection)
                    ' The vertical percentage is the card's top as a fraction of the board height,
                    ' so a top of 52 on a board 520 high gives 0.1.
                    sceneCard.PercentageVertical = sceneCard.PositionTop / _Screenplay.BoardHeight
                    sceneCard.OnBoard = 1
                    sceneCard.Description = ScriptName
                    SceneCount += 1
                    RecreateSceneElement = False
                    If CurrentElementType = "Scene Heading" Then
                        ' An empty indent attribute falls back to the screenplay's Scene Heading
                        ' element settings, which were updated from ElementSettings above.
                        If textNode.GetAttribute("LeftIndent") = String.Empty Then
                            leftIndent = _Screenplay.ElementForType("Scene Heading").LeftIndent
                        Else
                            leftIndent = CSng(textNode.GetAttribute("LeftIndent"))
                        End If
                        If textNode.GetAttribute("RightIndent") = String.Empty Then
                            rightIndent = _Screenplay.ElementForType("Scene Heading").RightIndent
                        Else
                            rightIndent = CSng(textNode.GetAttribute("RightIndent"))
                        End If
                        ' The heading text is stored only on the card, and SceneElementText is
                        ' cleared so the heading produces no script part below.
                        sceneCard.Heading = SceneElementText.ToUpper()
                        SceneElementText = String.Empty
                    End If
                    InsertNewSceneCard = False
                    ElementCount += 1
                    ' In normal mode this never fires, because ElementCount reaches at most the
                    ' full heading count; in demo mode, with a cap of 5, the sixth heading stores
                    ' card five and then stops the loop before card six is stored.
                    If ElementCount > sceneHeadingCharCount Then
                        ImportLimitReached = True
                        Exit For
                    End If
                Else
                    RecreateSceneElement = False
                End If

                ' Every paragraph except a General paragraph holding dual dialogue adds its text
                ' length plus one separator character to the offset; a dual-dialogue General
                ' paragraph adds a fixed 3 instead of its text.
                If CurrentElementType <> "General" Or (CurrentElementType = "General" _
                    And textNode.SelectNodes("DualDialogue").Count = 0) Then
                    'extend the current section... 
                    'this is a continuation of the previous section
                    lineLength += CurrentText.Length + 1
                ElseIf CurrentElementType = "General" And textNode.SelectNodes("DualDialogue").Count > 0 Then
                    'Beginning of a DualDialogue section
                    'add empty strings for the Columns section and for the Text for each column
                    lineLength += 3
                End If

                If RecreateSceneElement = True Then
                    lineLength += 2
                End If
                ' Each ScriptNote child adds 2 more characters to the offset, so pages still line
                ' up with the file's positions when notes are present.
                If textNode.SelectNodes("ScriptNote").Count > 0 Then
                    'increment extra character count for each ScriptNote
                    lineLength += (textNode.SelectNodes("ScriptNote").Count * 2)
                End If

                'handle the previous non-action script part
                If CurrentElementType <> "Parenthetical" And CurrentElementType <> "Dialogue" _
                    AndAlso RelevantText = 3 Then
                    LastSortOrder += 1
                    NewScriptPart = New ScriptPart
                    NewScriptPart.ElementTypeID = _Screenplay.ElementForType("Dialogue").ScriptElementID
                    NewScriptPart.SortOrder = LastSortOrder
                    NewScriptPart.ScriptText = Dialogue
                    sceneCard.ScriptParts.Add(NewScriptPart)
                    NewScriptPart = Nothing
                    Dialogue = String.Empty
                    RelevantText = 0
                End If
                ' Action, Transition, Character, Parenthetical, Dialogue, and General or Shot
                ' paragraphs each add one part with the matching element type; General and Shot
                ' are stored as Action, and any other type adds no part.
                If CurrentElementType = "Action" Then
                    LastSortOrder += 1
                    NewScriptPart = New ScriptPart
                    NewScriptPart.SortOrder = LastSortOrder
                    NewScriptPart.ElementTypeID = _Screenplay.ElementForType("Action").ScriptElementID
                    NewScriptPart.ScriptText = SceneElementText
                    sceneCard.ScriptParts.Add(NewScriptPart)
                    NewScriptPart = Nothing
                    RelevantText = 0
                ElseIf CurrentElementType = "Transition" Then
                    LastSortOrder += 1
                    NewScriptPart = New ScriptPart
                    NewScriptPart.ElementTypeID = _Screenplay.ElementForType("Transition").ScriptElementID
                    NewScriptPart.SortOrder = LastSortOrder
                    ' Transition text is always stored upper-cased.
                    NewScriptPart.ScriptText = SceneElementText.ToUpper()
                    sceneCard.ScriptParts.Add(NewScriptPart)
                    NewScriptPart = Nothing
                    RelevantText = 0
                ElseIf CurrentElementType = "Character" Then
                    SceneElementText = SceneElementText.ToUpper()
                    Dialogue = String.Empty
                    ' The character name is the text before any parenthesis, so "JOHN (V.O.)"
                    ' becomes "JOHN"; a name that starts with "(" is kept whole, because only an
                    ' index above 0 is cut.
                    CharacterName = SceneElementText.Trim()
                    If CharacterName.IndexOf("(") > 0 Then
                        CharacterName = CharacterName.Substring(0, CharacterName.IndexOf("(")).Trim()
                    End If
                    CharacterName = CharacterName.ToUpper()
                    Dim sceneCharacterFound As Boolean = False
                    Dim CharObj As Character = _Screenplay.GetCharacterForCharacterName(CharacterName)
                    ' A speaker missing from the SmartType character list is inserted here, so
                    ' every Character paragraph has a record to link to.
                    If CharObj Is Nothing Then
                        'Create the character record even though the Character Table was built above
                        Dim ch As New Character
                        ch.CharacterName = CharacterName
                        ch.ScreenplayID = _Screenplay.ScreenplayID
                        Try
                            If ch.InsertNewRecord(_database, ErrorMessage) = False Then
                                progress.Close()
                                progress.Dispose()
                                progress = Nothing
                                ErrorMessage = "Unable to add new character due to: " & ErrorMessage
                                Return False
                            End If
                            _Screenplay.Characters.Add(ch)
                            CharObj = ch
                            ch = Nothing
                        Catch ex As Exception
                            frmError.SerialNumber = String.Empty
                            frmError.FileName = _Screenplay.Database.ConnectionString
                            frmError.ErrorMessage = "Unable to insert new character."
                            frmError.ex = ex
                            frmError.ShowDialog()
                            ch = Nothing
                            progress.Close()
                            progress.Dispose()
                            progress = Nothing
                            ErrorMessage = "Unable to complete the import."
                            Return False
                        End Try
                    End If

                    'Check to see if this character is assigned to the SceneCard
                    sceneCharacterFound = False
                    ' A character is linked to a scene only once, however many times they speak in
                    ' it.
                    For Each sceneCharacter As SceneCardCharacter In sceneCard.SceneCardCharacters
                        If sceneCharacter.CharacterID = CharObj.CharacterID Then
                            sceneCharacterFound = True
                            Exit For
                        End If
                    Next
                    If sceneCharacterFound = False Then
                        Dim sch As New SceneCardCharacter
                        sch.CharacterID = CharObj.CharacterID
                        sceneCard.SceneCardCharacters.Add(sch)
                        sch = Nothing
                    End If
                    CharObj = Nothing

                    LastSortOrder += 1
                    NewScriptPart = New ScriptPart
                    NewScriptPart.SortOrder = LastSortOrder
                    NewScriptPart.ElementTypeID = _Screenplay.ElementForType("Character").ScriptElementID
                    NewScriptPart.ScriptText = SceneElementText
                    sceneCard.ScriptParts.Add(NewScriptPart)
                    NewScriptPart = Nothing
                    SceneElementText = String.Empty
                    RelevantText = 0
                ElseIf CurrentElementType = "Parenthetical" Then
                    LastSortOrder += 1
                    NewScriptPart = New ScriptPart
                    NewScriptPart.SortOrder = LastSortOrder
                    NewScriptPart.ElementTypeID = _Screenplay.ElementForType("Parenthetical").ScriptElementID
                    NewScriptPart.ScriptText = SceneElementText
                    sceneCard.ScriptParts.Add(NewScriptPart)
                    NewScriptPart = Nothing
                    RelevantText = 0
                ElseIf CurrentElementType = "Dialogue" Then
                    LastSortOrder += 1
                    NewScriptPart = New ScriptPart
                    NewScriptPart.SortOrder = LastSortOrder
                    NewScriptPart.ElementTypeID = _Screenplay.ElementForType("Dialogue").ScriptElementID
                    NewScriptPart.ScriptText = SceneElementText
                    sceneCard.ScriptParts.Add(NewScriptPart)
                    NewScriptPart = Nothing
                    RelevantText = 0
                ElseIf (CurrentElementType = "General" Or CurrentElementType = "Shot") _
                    AndAlso textNode.SelectNodes("DualDialogue").Count = 0 Then
                    LastSortOrder += 1
                    NewScriptPart = New ScriptPart
                    NewScriptPart.SortOrder = LastSortOrder
                    NewScriptPart.ElementTypeID = _Screenplay.ElementForType("Action").ScriptElementID
                    NewScriptPart.ScriptText = SceneElementText
                    sceneCard.ScriptParts.Add(NewScriptPart)
                    NewScriptPart = Nothing
                    RelevantText = 0
                ElseIf CurrentElementType = "General" And textNode.SelectNodes("DualDialogue").Count > 0 _
                    Then
                    'Nodes found below: Columns, Paragraph Type=Dialogue and Text
                    Dim columnCount As Short = 0
                    Dim dualDialogueNodes As Xml.XmlNodeList = textNode.SelectNodes("DualDialogue")
                    For Each DualDialogueNode As Xml.XmlElement In dualDialogueNodes
                        Dim dualDialogueParagraphNodes As Xml.XmlNodeList = DualDialogueNode.SelectNodes("Paragraph")
                        For Each dualDialogueLineNode As Xml.XmlElement In dualDialogueParagraphNodes

                            Dim ddType As String = dualDialogueLineNode.GetAttribute("Type")
                            ' Before each nested paragraph, dialogue text still held from the
                            ' previous speaker is stored; the type is chosen before columnCount
                            ' increments, so the first speaker's lines are stored as DDL-Dialogue
                            ' when the second speaker's Character paragraph arrives.
                            If CurrentElementType <> "Parenthetical" And CurrentElementType <> "Dialogue" And Dialogue.Length > 0 Then
                                If RelevantText = 5 Then
                                    LastSortOrder += 1
                                    NewScriptPart = New ScriptPart
                                    NewScriptPart.ElementTypeID = _Screenplay.ElementForType(If(columnCount = 2, "DDR-Dialogue", "DDL-Dialogue")).ScriptElementID
                                    NewScriptPart.SortOrder = LastSortOrder
                                    NewScriptPart.ScriptText = Dialogue
                                    sceneCard.ScriptParts.Add(NewScriptPart)
                                    NewScriptPart = Nothing
                                    Dialogue = String.Empty
                                End If
                            End If

                            'get the text value
                            Dim ddLineNodes As Xml.XmlNodeList = dualDialogueLineNode.SelectNodes("Text")
                            SceneElementText = String.Empty
                            ' Nested paragraph text follows the same rules as body paragraphs:
                            ' Text runs joined, AllCaps runs upper-cased, or inner text when there
                            ' are no runs.
                            If ddLineNodes.Count = 0 Then
                                SceneElementText = SceneElementText & dualDialogueLineNode.InnerText
                            Else
                                For Each ddLineNode As Xml.XmlElement In ddLineNodes
                                    If ddLineNode.GetAttribute("Style") = "AllCaps" Then
                                        SceneElementText = SceneElementText & ddLineNode.InnerText.ToUpper()
                                    Else
                                        SceneElementText = SceneElementText & ddLineNode.InnerText
                                    End If
                                Next
                            End If

                            ' Trace for Character A, Dialogue "Hi", Character B, Dialogue "Yo": A
                            ' gives a DDL-Character part; "Hi" is buffered; B flushes "Hi" as
                            ' DDL-Dialogue and adds a DDR-Character part; "Yo" is buffered and
                            ' flushed after the loop as DDR-Dialogue.
                            If ddType = "Character" Then
                                'Handle characters here
                                columnCount += 1
                                SceneElementText = SceneElementText.ToUpper()
                                Dialogue = String.Empty
                                CharacterName = SceneElementText.Trim()
                                If CharacterName.IndexOf("(") > 0 Then
                                    CharacterName = CharacterName.Substring(0, CharacterName.IndexOf("(")).Trim()
                                End If
                                CharacterName = CharacterName.ToUpper()
                                Dim ddCharacterFound As Boolean = False
                                Dim CharObj As Character = _Screenplay.GetCharacterForCharacterName(CharacterName)
                                If CharObj Is Nothing Then
                                    'Create the character record even though the Character Table was built above
                                    Dim ch As New Character
                                    ch.CharacterName = CharacterName
                                    ch.ScreenplayID = _Screenplay.ScreenplayID
                                    Try
                                        If ch.InsertNewRecord(_database, ErrorMessage) = False Then
                                            progress.Close()
                                            progress.Dispose()
                                            progress = Nothing
                                            ErrorMessage = "Unable to add new character due to: " & ErrorMessage
                                            Return False
                                        End If
                                        _Screenplay.Characters.Add(ch)
                                        CharObj = ch
                                        ch = Nothing
                                    Catch ex As Exception
                                        frmError.SerialNumber = String.Empty
                                        frmError.FileName = _Screenplay.Database.ConnectionString
                                        frmError.ErrorMessage = "Unable to insert new character."
                                        frmError.ex = ex
                                        frmError.ShowDialog()
                                        progress.Close()
                                        progress.Dispose()
                                        progress = Nothing
                                        ErrorMessage = "Unable to complete the import."
                                        Return False
                                    End Try
                                End If

                                'Check to see if this character is assigned to the SceneCard
                                ddCharacterFound = False
                                For Each sceneCharacter As SceneCardCharacter In sceneCard.SceneCardCharacters
                                    If sceneCharacter.CharacterID = CharObj.CharacterID Then
                                        ddCharacterFound = True
                                        Exit For
                                    End If
                                Next
                                If ddCharacterFound = False Then
                                    Dim sch As New SceneCardCharacter
                                    sch.CharacterID = CharObj.CharacterID
                                    sceneCard.SceneCardCharacters.Add(sch)
                                    sch = Nothing
                                End If
                                CharObj = Nothing
                                LastSortOrder += 1
                                NewScriptPart = New ScriptPart
                                NewScriptPart.SortOrder = LastSortOrder
                                Select Case columnCount
                                    Case 1
                                        NewScriptPart.ElementTypeID = _Screenplay.ElementForType("DDL-Character").ScriptElementID
                                    Case 2
                                        NewScriptPart.ElementTypeID = _Screenplay.ElementForType("DDR-Character").ScriptElementID
                                End Select
                                NewScriptPart.ScriptText = SceneElementText
                                sceneCard.ScriptParts.Add(NewScriptPart)
                                NewScriptPart = Nothing
                                SceneElementText = String.Empty
                                ' State 5 marks that the following Dialogue paragraphs belong to
                                ' this speaker and are buffered rather than stored at once.
                                RelevantText = 5
                            ElseIf ddType = "Parenthetical" Then
                                LastSortOrder += 1
                                NewScriptPart = New ScriptPart
                                NewScriptPart.SortOrder = LastSortOrder
                                Select Case columnCount
                                    Case 1
                                        NewScriptPart.ElementTypeID = _Screenplay.ElementForType("DDL-Parenthetical").ScriptElementID
                                    Case 2
                                        NewScriptPart.ElementTypeID = _Screenplay.ElementForType("DDR-Parenthetical").ScriptElementID
                                End Select
                                NewScriptPart.ScriptText = SceneElementText
                                sceneCard.ScriptParts.Add(NewScriptPart)
                                NewScriptPart = Nothing
                                RelevantText = 0
                            ElseIf ddType = "Dialogue" Then
                                ' Consecutive dialogue paragraphs for one speaker are joined with
                                ' no separator into a single part.
                                Dialogue &= SceneElementText
                                RelevantText = 5
                            End If
                        Next
                    Next
                    ' Whatever dialogue remains after the block belongs to its last speaker and is
                    ' stored as DDR-Dialogue.
                    If Dialogue.Length > 0 Then
                        LastSortOrder += 1
                        NewScriptPart = New ScriptPart
                        NewScriptPart.ElementTypeID = _Screenplay.ElementForType("DDR-Dialogue").ScriptElementID
                        NewScriptPart.SortOrder = LastSortOrder
                        NewScriptPart.ScriptText = Dialogue
                        sceneCard.ScriptParts.Add(NewScriptPart)
                        NewScriptPart = Nothing
                        Dialogue = String.Empty
                        RelevantText = 0
                    End If
                End If

            Next

            ' The card still open after the last paragraph is stored the same way as in the loop;
            ' when the demo limit stopped the loop, that open card is left out.
            If ImportLimitReached = False Then
                'Save the last record here
                sortOrder += 1
                sceneCard.ScreenplayID = _Screenplay.ScreenplayID
                sceneCard.SortOrder = CShort(sortOrder)
                progress.lblMessage.Text = "Importing scene " & sceneCard.SceneNumber & "..."
                progress.lblMessage.Refresh()
                progress.pbProgress.Value = SceneCount
                progress.pbProgress.Refresh()
                progress.lblSecondaryMessage.Text = ""
                progress.lblSecondaryMessage.Refresh()
                Application.DoEvents()
                _Screenplay.SceneCards.Add(sceneCard)
                progress.lblSecondaryMessage.Text = "Adding new scene record..."
                progress.lblSecondaryMessage.Refresh()
                Application.DoEvents()
                Try
                    ' As in the loop, the card goes in first so its characters and parts can take
                    ' its SceneCardID.
                    If sceneCard.InsertNewRecord(_database, ErrorMessage) = False Then
                        progress.Close()
                        progress.Dispose()
                        progress = Nothing
                        ErrorMessage = "Unable to add new scene due to: " & ErrorMessage
                        Return False
                    End If
                Catch ex As Exception
                    frmError.SerialNumber = String.Empty
                    frmError.FileName = _Screenplay.Database.ConnectionString
                    frmError.ErrorMessage = "Unable to insert new scene."
                    frmError.ex = ex
                    frmError.ShowDialog()
                    progress.Close()
                    progress.Dispose()
                    progress = Nothing
                    ErrorMessage = "Unable to complete the import."
                    Return False
                End Try
                progress.lblSecondaryMessage.Text = "Adding character records..."
                progress.lblSecondaryMessage.Refresh()
                Application.DoEvents()
                'First: add characters for current scene card
                For Each sceneCardCharacter In sceneCard.SceneCardCharacters
                    Try
                        sceneCardCharacter.SceneCardID = sceneCard.SceneCardID
                        If sceneCardCharacter.InsertNewRecord(_database, ErrorMessage) = False Then
                            progress.Close()
                            progress.Dispose()
                            progress = Nothing
                            ErrorMessage = "Unable to add new character due to: " & ErrorMessage
                            Return False
                        End If
                    Catch ex As Exception
                        frmError.SerialNumber = String.Empty
                        frmError.FileName = _Screenplay.Database.ConnectionString
                        frmError.ErrorMessage = "Unable to insert new character in scene."
                        frmError.ex = ex
                        frmError.ShowDialog()
                        progress.Close()
                        progress.Dispose()
                        progress = Nothing
                        ErrorMessage = "Unable to complete the import."
                        Return False
                    End Try
                Next
                progress.lblSecondaryMessage.Text = "Adding script paragraphs..."
                progress.lblSecondaryMessage.Refresh()
                Application.DoEvents()
                'Second: save/add the scene parts for this scene
                For Each scenePart In sceneCard.ScriptParts
                    Try
                        scenePart.SceneCardID = sceneCard.SceneCardID
                        If scenePart.InsertNewRecord(_database, ErrorMessage) = False Then
                            progress.Close()
                            progress.Dispose()
                            progress = Nothing
                            ErrorMessage = "Unable to add new script paragraph due to: " & ErrorMessage
                            Return False
                        End If
                    Catch ex As Exception
                        frmError.SerialNumber = String.Empty
                        frmError.FileName = _Screenplay.Database.ConnectionString
                        frmError.ErrorMessage = "Unable to insert new script part in scene."
                        frmError.ex = ex
                        frmError.ShowDialog()
                        progress.Close()
                        progress.Dispose()
                        progress = Nothing
                        ErrorMessage = "Unable to complete the import."
                        Return False
                    End Try
                Next
            End If
            ' Every card now exists, so horizontal board positions can be recomputed from page
            ' spacing within each beat section.
            progress.lblMessage.Text = "Saving scenes..."
            progress.lblSecondaryMessage.Text = String.Empty
            progress.Refresh()
            Application.DoEvents()

            Dim samePageCount As Integer
            Dim PositionUp As Integer, BoardSectionPageCount As Integer
            Dim percentageTotal As Single
            For Each sc As ScreenplayClasses.SceneCard In _Screenplay.SceneCards
                'sort out the percentageHorizontal if the page numbers are identical
                If sc.PageNumber = _BoardSections.Section1To Or sc.PageNumber = _BoardSections.Section2To Or sc.PageNumber = _BoardSections.Section3To Or sc.PageNumber = _BoardSections.Section4To Then
                    sc.PercentageHorizontal = _BoardSections.BeginningPercentageForBoardBeat(sc.CurrentBeatSection)
                    Continue For
                ElseIf sc.PageNumber >= 1 And sc.PageNumber <= _BoardSections.Section1To Then
                    PositionUp = sc.PageNumber - 1
                    BoardSectionPageCount = _BoardSections.Section1To
                ElseIf sc.PageNumber >= _BoardSections.Section2From And sc.PageNumber <= _BoardSections.Section2To Then
                    PositionUp = sc.PageNumber - _BoardSections.Section2From
                    BoardSectionPageCount = (_BoardSections.Section2To - _BoardSections.Section2From) + 1
                ElseIf sc.PageNumber >= _BoardSections.Section3From And sc.PageNumber <= _BoardSections.Section3To Then
                    PositionUp = sc.PageNumber - _BoardSections.Section3From
                    BoardSectionPageCount = (_BoardSections.Section3To - _BoardSections.Section3From) + 1
                ElseIf sc.PageNumber >= _BoardSections.Section4From And sc.PageNumber <= _BoardSections.Section4To Then
                    PositionUp = sc.PageNumber - _BoardSections.Section4From
                    BoardSectionPageCount = (_BoardSections.Section4To - _BoardSections.Section4From) + 1
                End If
                ' A section with no pages gives 0 rather than dividing by zero.
                If BoardSectionPageCount = 0 Then
                    percentageTotal = 0
                Else
                    percentageTotal = (PositionUp / BoardSectionPageCount)
                End If
                'check if this card is the first and if another card is sharing the same pagenumber
                If sc Is _Screenplay.SceneCards(0) Then
                    'do nothing...                
                ElseIf sc.PageNumber = _Screenplay.SceneCards(_Screenplay.SceneCards.IndexOf(sc) - 1).PageNumber Then
                    samePageCount = 0
                    'count the scene cards sharing this scene card's pagenumber
                    For Each sc2 In _Screenplay.SceneCards
                        If sc2.PageNumber = sc.PageNumber Then
                            samePageCount = samePageCount + 1
                        End If
                    Next
                    ' The shift is one page's share of the section split evenly among the cards on
                    ' that page; with 2 cards on page 40 of a 30-page section, the second card
                    ' gets 0.5 × 1/30 ≈ 0.0167 added to the previous card's 0.3.
                    percentageTotal = ((100 / samePageCount) * 0.01 * (1 / BoardSectionPageCount)) + _Screenplay.SceneCards(_Screenplay.SceneCards.IndexOf(sc) - 1).PercentageHorizontal
                End If
                sc.PercentageHorizontal = percentageTotal
                ' Left position is 4 units plus the section's width scaled by the percentage, so
                ' 0.3 of a 600-wide section gives 184.
                sc.PositionLeft = 4 + (_BoardSections.BoardWidthForBoardBeatSection(sc.CurrentBeatSection) * sc.PercentageHorizontal)
            Next

            For Each sc As ScreenplayClasses.SceneCard In _Screenplay.SceneCards
                ' The cards were already inserted, so this Save writes the recomputed positions;
                ' the first failure stops the import and returns False.
                If sc.Save(ErrorMessage) = False Then
                    progress.Close()
                    progress.Dispose()
                    progress = Nothing
                    ErrorMessage = "Unable to save scene card due to: " & ErrorMessage
                    Return False
                End If
            Next

            ' Both lists are sorted after the import so locations read by name and scene cards by
            ' scene order.
            _Screenplay.SceneLocations.Sort(AddressOf SortLocationsByLocation)
            _Screenplay.SceneCards.Sort(AddressOf SortSceneCardsBySortOrder)

            'save the screenplay
            Try
                ' The screenplay is saved last, after its page count, cards and lists are final.
                If _Screenplay.Save(ErrorMessage) = False Then
                    progress.Close()
                    progress.Dispose()
                    progress = Nothing
                    ErrorMessage = "Unable to save screenplay due to: " & ErrorMessage
                    Return False
                End If
            Catch ex As Exception
                frmError.SerialNumber = String.Empty
                frmError.FileName = _database.ConnectionString
                frmError.ErrorMessage = "Unable to save after importing script."
                frmError.ex = ex
                frmError.ShowDialog()
                progress.Close()
                progress.Dispose()
                progress = Nothing
                ErrorMessage = "Unable to complete the import."
                Return False
            End Try
            ' Success path: the progress window is closed here and the function falls through to
            ' return True.
            progress.Close()
            progress.Dispose()
            progress = Nothing
        Catch ex As Exception
            ' Anything not handled above, such as an unreadable file, a missing SmartType section
            ' or a non-numeric page position, ends up here; the progress window is closed before
            ' the error dialog opens.
            progress.Close()
            progress.Dispose()
            progress = Nothing
            frmError.SerialNumber = String.Empty
            frmError.FileName = _database.ConnectionString
            frmError.ErrorMessage = "Unable to import the selected script."
            frmError.ex = ex
            frmError.ShowDialog()
            ErrorMessage = "Unable to complete the import."
            Return False
        End Try

        ' Reached only when the Try block finishes without returning, meaning every insert and
        ' save succeeded.
        Return True

    End Function

End Class
