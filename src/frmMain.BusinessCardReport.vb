' Lays out a screenplay's scene cards as printed business cards and opens the result in a preview
' window. For each scene card, a one-card report is run again and again to measure how far the
' description, notes and character list reach. Text is cut at sentence ends (periods) or at line
' ends (vbLf), and the rest spills onto continuation cards collected in colNewCards. That list is
' then run as one report, and footer marks (color-code boxes, emotional change, conflict) are
' drawn onto flagged cards at positions worked out from each card's place in the list.
' CharactersDescriptionForScene builds the newline-separated character text that the splitting
' cuts on.
Imports System.IO
Imports DataDynamics.ActiveReports
Imports DataDynamics.ActiveReports.Document
Imports SaveTheCat.Common
Imports RensaVan.ScreenplayClasses
Imports SaveTheCat.Export
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Methods"
    ''' <summary>
    ''' Works in two passes, each with its own error handler: first it splits and measures to build
    ''' colNewCards, then it runs the full report and draws the footers.
    ''' </summary>
    Private Sub mnuRCSAveryBusinessCards_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuRCSAveryBusinessCards.Click
        Dim srcNew As ScreenplayClasses.SceneCard 'Holds an intermediate scene card 
        Dim strNotesLeft As String 'Holds text not yet printed
        Dim rptR As rptAveryBusinessCards 'Runs on a single card to determine how much text it will take
        ' Holds the cut point in the text being fitted. Because it is an Int16, a text longer than
        ' 32,767 characters makes the CType conversion raise an overflow, which lands in the first
        ' Catch.
        Dim shtLastIndex As Int16 = 0 'Last character index in the string above

        ' Set to 1 when a scene's first card is finished, then increased and stored in
        ' ExtendedSceneCount on each later card of the same scene.
        Dim shtExtendedSceneCount As Int16 'Counts the parts of this scene obtained by splitting the description

        ' Checks SceneCards even when the outline view later prints from ListViewCards.
        If _Screenplay.SceneCards.Count = 0 Then
            ShowMessage("There are no scene cards to include in this report.", 1)
            Exit Sub
        End If

        ' The finished cards in print order; the second pass reads them by index to place their
        ' footers.
        Dim colNewCards As New List(Of ScreenplayClasses.SceneCard) 'A collection to hold the new cards to print
        ' A one-item list reused for every trial run, so each measurement sees only the card being
        ' fitted.
        Dim colSRCs As New List(Of ScreenplayClasses.SceneCard) 'A collection used to create a set of report pages

        Try
            'Get all the scene cards, reformatted to fit on pages:
            Dim src As ScreenplayClasses.SceneCard
            Dim strDescriptionLength As String = String.Empty
            Dim strDescriptionLeft As String 'Holds the description until we know how much space it is going to take
            Dim strCharacterLeft As String
            Dim fDescriptionFits As Boolean
            Dim blnEnough As Boolean = False

            ' Big scene view and the story development view print SceneCards; the outline view
            ' prints ListViewCards. Any other BoardView leaves src2Use as Nothing, and the For
            ' Each below then fails into the Catch.
            Dim src2Use As List(Of ScreenplayClasses.SceneCard) = Nothing
            If _Screenplay.BigSceneView = CommonEnumerations.NoYes.Yes Then
                src2Use = _Screenplay.SceneCards
            Else
                Select Case _Screenplay.BoardView
                    Case CommonEnumerations.OutlineView.StoryDevelopmentView
                        src2Use = _Screenplay.SceneCards
                    Case CommonEnumerations.OutlineView.OutlineView
                        src2Use = _Screenplay.ListViewCards
                End Select
            End If

            ' fDescriptionFits starts each scene as True and goes False once a card of the scene
            ' has been spilled. While it is True, the smaller first-card height limits apply
            ' below.
            For Each srcOrig As ScreenplayClasses.SceneCard In src2Use
                fDescriptionFits = True
                src = New ScreenplayClasses.SceneCard
                ' Stored on the original before copying, so the working copy has it and later
                ' cards can restore it from srcOrig.
                srcOrig.CharactersInSceneDescription = CharactersDescriptionForScene(srcOrig)

                srcOrig.Copy(src) 'Copy the original to the working copy

                ' The part of the description not yet placed; each pass of the loop below fills
                ' one card from its start.
                strDescriptionLeft = srcOrig.Description
                ' Each pass ends with either a card whose description was not cut (exit) or one
                ' full card added and a new card holding the rest.
                Do 'Until we have emptied the description...
                    ' Starting at the full length tells the first overflow below that nothing has
                    ' been cut yet.
                    shtLastIndex = CType(strDescriptionLeft.Length, Int16)
                    Do 'Iterate until the description fits
                        ' A fresh report is built for each trial so that DescriptionHeight and the
                        ' other measurements reflect only the current text of src.
                        rptR = New rptAveryBusinessCards
                        colSRCs.Clear()
                        colSRCs.Add(src)
                        rptR.Screenplay = _Screenplay
                        rptR.Scenes = colSRCs
                        rptR.IncludeNotes = mnuRCSBIncludeNotes.Checked
                        rptR.IncludeCharacters = mnuRCSBIncludeCharacters.Checked
                        rptR.Run()

                        ' The description may reach 1.1 on the scene's first card and 1.85 on
                        ' continuation cards.
                        If (fDescriptionFits And rptR.DescriptionHeight > 1.1) Or (fDescriptionFits = False And rptR.DescriptionHeight > 1.85) Then '.75 + .1212 * Linecount  
                            If shtLastIndex = strDescriptionLeft.Length Then 'If we're at the end of the full description already
                                shtLastIndex = CType(src.Description.Substring(0, shtLastIndex).LastIndexOf("."), Int16)
                                src.Description = strDescriptionLeft.Substring(0, shtLastIndex + 1)
                                shtLastIndex = CType(src.Description.Substring(0, shtLastIndex).LastIndexOf("."), Int16)
                            Else 'We've already whittled down the original description once already      
                                ' Each later overflow moves back to the period before the previous
                                ' cut, dropping one more sentence.
                                shtLastIndex = CType(src.Description.Substring(0, shtLastIndex).LastIndexOf("."), Int16)
                            End If
                            ' Keeps the text up to and including that period.
                            src.Description = strDescriptionLeft.Substring(0, shtLastIndex + 1)
                            ' A cut card holds only description; the notes and characters come
                            ' back from srcOrig on the next card.
                            src.Notes = String.Empty 'We did not make it through the full description, so leave the notes out
                            src.CharactersInSceneDescription = String.Empty
                            ' Disposed before the next trial. The last report that fits is left
                            ' alive, and the notes and character checks after this loop read its
                            ' measurements.
                            rptR.Dispose()
                            rptR = Nothing
                        Else 'Caught up within one full description
                            Exit Do
                        End If

                    Loop

                    ' An uncut description means the rest of the scene starts from this card's
                    ' measurements.
                    If src.Description.Length = strDescriptionLeft.Length Then 'No truncation for description
                        Exit Do
                    Else 'Spill over to a subsequent card
                        ' The full card goes into the list, and a copy becomes the next card.
                        fDescriptionFits = False
                        src.DrawSceneCardFooter = True
                        shtExtendedSceneCount = CType(1, Int16)

                        colNewCards.Add(src)
                        srcNew = New ScreenplayClasses.SceneCard
                        src.Copy(srcNew)
                        src = srcNew
                        ' Everything after the cut period, so it usually begins with the space
                        ' that followed it. For "A. B. C." cut after "A. B." the next card starts
                        ' with " C.".
                        src.Description = strDescriptionLeft.Substring(shtLastIndex + 1)
                        src.Notes = srcOrig.Notes
                        src.CharactersInSceneDescription = srcOrig.CharactersInSceneDescription
                        strDescriptionLeft = src.Description
                    End If

                Loop

                ' NotesLabelBottom and NotesBottom come from the last fitting run. The first card
                ' allows 0.85 for the label and 1.28 for the body; continuation cards allow 1.2
                ' and 1.85.
                If mnuRCSBIncludeNotes.Checked AndAlso ((fDescriptionFits And (rptR.NotesLabelBottom > 0.85 Or rptR.NotesBottom > 1.28)) _
                                              Or (fDescriptionFits = False And (rptR.NotesLabelBottom > 1.2 Or rptR.NotesBottom > 1.85))) Then
                    ' If even the notes label is too low, the notes start on a fresh card.
                    ' Otherwise they begin on this card and are trimmed there.
                    If (fDescriptionFits And rptR.NotesLabelBottom > 0.85) Or (fDescriptionFits = False And rptR.NotesLabelBottom > 1.85) Then 'no room for notes, make a new card
                        colNewCards.Add(src)
                        If fDescriptionFits Then 'We made it through the description
                            src.DrawSceneCardFooter = True 'Flag the card for printing end-of-scene-card marks
                            shtExtendedSceneCount = CType(1, Int16)
                        Else
                            shtExtendedSceneCount += CType(1, Int16)
                            src.ExtendedSceneCount = shtExtendedSceneCount
                        End If
                        fDescriptionFits = False

                        srcNew = New ScreenplayClasses.SceneCard
                        src.Copy(srcNew)
                        src.Notes = String.Empty
                        src.CharactersInSceneDescription = String.Empty
                        src = srcNew
                        ' The new card carries the notes and characters but no description.
                        src.Description = String.Empty
                    Else 'Could still fit the notes on this card
                        ' The current card is not added here; its copy, still holding the
                        ' description, is fitted with notes and added later.
                        srcNew = New ScreenplayClasses.SceneCard
                        src.Copy(srcNew)
                        src = srcNew
                    End If

                    ' The measurement report is released before the notes loop builds its own.
                    rptR.Dispose()
                    rptR = Nothing

                    strNotesLeft = src.Notes
                    blnEnough = False

                    Do
                        ' This branch is reached only when the notes overflow the card that
                        ' holds the description. There the notes still equal srcOrig.Notes, so a
                        ' sentence is cut before any trial run. As with the description, notes
                        ' that end in a period lose exactly their last sentence. A card with no
                        ' description tries the notes whole, so a note of one sentence is not
                        ' cut to nothing and spilled again on every new card.
                        shtLastIndex = CType(strNotesLeft.Trim.Length, Int16)
                        If src.Notes = srcOrig.Notes AndAlso src.Description <> String.Empty Then
                            ' Runs only when the notes share a card with the description, as the
                            ' comment above explains. The index is measured on the trimmed notes,
                            ' but the cut is taken from strNotesLeft.
                            shtLastIndex = CType(src.Notes.Substring(0, shtLastIndex).Trim.LastIndexOf("."), Int16)
                            src.Notes = strNotesLeft.Substring(0, shtLastIndex + 1)
                            If src.Notes.Length = strNotesLeft.Length Then
                                shtLastIndex = CType(src.Notes.Substring(0, shtLastIndex).Trim.LastIndexOf("."), Int16)
                                src.Notes = strNotesLeft.Substring(0, shtLastIndex + 1)
                            End If
                        End If

                        ' The same trial-and-cut cycle as for the description, here on the notes.
                        Do
                            rptR = New rptAveryBusinessCards
                            colSRCs.Clear()
                            colSRCs.Add(src)
                            rptR.Screenplay = _Screenplay
                            rptR.Scenes = colSRCs
                            rptR.IncludeNotes = mnuRCSBIncludeNotes.Checked
                            rptR.IncludeCharacters = mnuRCSBIncludeCharacters.Checked
                            rptR.Run()

                            ' On this card the notes body may reach 1.28 on a first card or 1.85
                            ' on a continuation card.
                            If (fDescriptionFits And rptR.NotesBottom > 1.28) Or (fDescriptionFits = False And rptR.NotesBottom > 1.85) Then
                                shtLastIndex = CType(src.Notes.Substring(0, shtLastIndex).LastIndexOf("."), Int16) 'Find the next period
                                src.Notes = strNotesLeft.Substring(0, shtLastIndex + 1)
                                rptR.Dispose()
                                rptR = Nothing
                            Else 'Caught up within one full description
                                Exit Do
                            End If
                        Loop

                        ' Uncut notes end the notes work for the scene; the remaining step checks
                        ' whether the characters still fit under them.
                        If src.Notes.Length = strNotesLeft.Length Then 'No truncation for notes
                            'Check for characters:
                            If mnuRCSBIncludeCharacters.Checked AndAlso (fDescriptionFits And (rptR.CharacterLabelBottom > 0.85 Or rptR.CharactersBottom > 1.28) Or (fDescriptionFits = False And (rptR.CharacterLabelBottom > 1.2 Or rptR.CharactersBottom > 1.85))) Then
                                ' A character label below the limit moves the whole list to a new
                                ' card that carries no description or notes.
                                If (fDescriptionFits And rptR.CharacterLabelBottom > 0.85) Or (fDescriptionFits = False And rptR.CharacterLabelBottom > 1.85) Then 'no room for characters, make a new card

                                    ' The card holding the finished notes is numbered and added.
                                    shtExtendedSceneCount += CType(1, Int16)
                                    src.ExtendedSceneCount = shtExtendedSceneCount
                                    colNewCards.Add(src)
                                    srcNew = New ScreenplayClasses.SceneCard
                                    src.Copy(srcNew)
                                    ' Clears the characters from the card just added (the same
                                    ' object), so they print only on the new card.
                                    src.CharactersInSceneDescription = String.Empty
                                    src = srcNew
                                    src.Description = String.Empty
                                    src.Notes = String.Empty

                                Else 'Could still fit the characters on this card
                                    ' Otherwise the characters start under the notes on a copy of
                                    ' this card.
                                    srcNew = New ScreenplayClasses.SceneCard
                                    src.Copy(srcNew)
                                    src = srcNew
                                End If
                                ' The character text not yet placed. Each pass of the loop below
                                ' fills one card with whole lines from its start.
                                strCharacterLeft = src.CharactersInSceneDescription
                                rptR.Dispose()
                                rptR = Nothing
                                ' Cards are filled with whole lines until the remainder fits
                                ' without a cut.
                                Do
                                    shtLastIndex = CType(strCharacterLeft.Length, Int16)
                                    Do
                                        rptR = New rptAveryBusinessCards
                                        colSRCs.Clear()
                                        colSRCs.Add(src)
                                        rptR.Screenplay = _Screenplay
                                        rptR.Scenes = colSRCs
                                        rptR.IncludeNotes = mnuRCSBIncludeNotes.Checked
                                        rptR.IncludeCharacters = mnuRCSBIncludeCharacters.Checked
                                        rptR.Run()

                                        If (fDescriptionFits And rptR.CharactersBottom > 1.28) Or (fDescriptionFits = False And rptR.CharactersBottom > 1.85) Then '1 + .1212 * linecount
                                            ' Cuts back to the last newline before the previous
                                            ' cut. For "Ann\nBob\nCy" the first overflow keeps
                                            ' "Ann\nBob\n" and the next keeps "Ann\n".
                                            shtLastIndex = CType(src.CharactersInSceneDescription.Substring(0, shtLastIndex).LastIndexOf(vbLf), Int16) 'Find the next line
                                            ' With no newline left, not even one line fits, so
                                            ' this card gets no characters. The spill step then
                                            ' carries the whole remainder to the next card,
                                            ' because shtLastIndex + 1 is 0.
                                            If shtLastIndex = -1 Then
                                                src.CharactersInSceneDescription = String.Empty
                                                'Caught this down to one line
                                                Exit Do
                                            End If
                                            src.CharactersInSceneDescription = strCharacterLeft.Substring(0, shtLastIndex + 1)
                                            rptR.Dispose()
                                            rptR = Nothing
                                        Else 'Caught up within one line of the description

                                            Exit Do
                                        End If
                                    Loop

                                    ' An uncut list means the current card is the scene's last and
                                    ' is added after this loop.
                                    If src.CharactersInSceneDescription.Length = strCharacterLeft.Length Then 'No truncation for Characters
                                        Exit Do
                                    Else 'Spill over to a subsequent card
                                        ' The card is full of characters; it is added, and a copy
                                        ' takes the remaining lines.
                                        colNewCards.Add(src)
                                        If fDescriptionFits Then 'We made it through the description
                                            src.DrawSceneCardFooter = True 'Flag the card for printing end-of-scene-card marks

                                            shtExtendedSceneCount = CType(1, Int16)
                                        Else

                                            shtExtendedSceneCount += CType(1, Int16)
                                            src.ExtendedSceneCount = shtExtendedSceneCount
                                        End If
                                        fDescriptionFits = False
                                        srcNew = New ScreenplayClasses.SceneCard
                                        src.Copy(srcNew)
                                        src = srcNew
                                        src.Notes = String.Empty
                                        ' The continuation flag is set only when this card
                                        ' actually printed some of the lines.
                                        If src.CharactersInSceneDescription <> String.Empty Then src.CharactersStartedOnPreviousCard = True
                                        ' Begins just after the newline where the last cut was
                                        ' made.
                                        src.CharactersInSceneDescription = strCharacterLeft.Substring(shtLastIndex + 1) 'Begin with the next line

                                        strCharacterLeft = src.CharactersInSceneDescription
                                    End If
                                Loop
                                ' The card holding the final characters is numbered and added.
                                shtExtendedSceneCount += CType(1, Int16)
                                src.ExtendedSceneCount = shtExtendedSceneCount
                                colNewCards.Add(src)
                                blnEnough = True
                                ' blnEnough is always True here, so this exits the notes loop and
                                ' the scene is finished.
                                If blnEnough Then Exit Do
                            Else
                                ' Notes and characters both fit on this card, which closes the
                                ' scene.
                                shtExtendedSceneCount += CType(1, Int16)
                                src.ExtendedSceneCount = shtExtendedSceneCount
                                colNewCards.Add(src)
                                Exit Do
                            End If
                        Else 'Spill over to a subsequent card
                            ' The notes were cut. This card is added with the sentences that fit,
                            ' and the rest go onto a new card that has no description.
                            colNewCards.Add(src)
                            If fDescriptionFits Then 'We made it through the description
                                src.DrawSceneCardFooter = True 'Flag the card for printing end-of-scene-card marks
                                shtExtendedSceneCount = CType(1, Int16)
                            Else
                                shtExtendedSceneCount += CType(1, Int16)
                                src.ExtendedSceneCount = shtExtendedSceneCount
                            End If
                            fDescriptionFits = False
                            srcNew = New ScreenplayClasses.SceneCard
                            src.Copy(srcNew)
                            ' Clears the characters from the card already in the list, so they
                            ' follow the last part of the notes.
                            src.CharactersInSceneDescription = String.Empty
                            src = srcNew
                            src.Description = String.Empty
                            ' Set only when the new card follows a card that already showed part
                            ' of the notes.
                            If src.Notes <> String.Empty Then src.NotesStartedOnPreviousCard = True
                            ' The text after the cut period. Because the new card has no
                            ' description, the next pass tries it whole before cutting.
                            src.Notes = strNotesLeft.Substring(shtLastIndex + 1) 'Begin with the next sentence
                            strNotesLeft = src.Notes
                        End If

                    Loop

                ElseIf mnuRCSBIncludeCharacters.Checked AndAlso ((fDescriptionFits And (rptR.CharacterLabelBottom > 0.85 Or rptR.CharactersBottom > 1.28)) _
                                              Or (fDescriptionFits = False And (rptR.CharacterLabelBottom > 1.2 Or rptR.CharactersBottom > 1.85))) Then
                    If (fDescriptionFits And rptR.CharacterLabelBottom > 0.85) Or (fDescriptionFits = False And rptR.CharacterLabelBottom > 1.85) Then 'no room for characters, make a new card
                        colNewCards.Add(src)
                        If fDescriptionFits Then 'We made it through the description
                            src.DrawSceneCardFooter = True 'Flag the card for printing end-of-scene-card marks
                            shtExtendedSceneCount = CType(1, Int16)
                        Else
                            shtExtendedSceneCount += CType(1, Int16)
                            src.ExtendedSceneCount = shtExtendedSceneCount
                        End If
                        fDescriptionFits = False

                        srcNew = New ScreenplayClasses.SceneCard
                        src.Copy(srcNew)
                        src.CharactersInSceneDescription = String.Empty
                        src = srcNew
                        src.Description = String.Empty
                        src.Notes = String.Empty
                    Else 'Could still fit the characters on this card

                        srcNew = New ScreenplayClasses.SceneCard
                        src.Copy(srcNew)
                        src = srcNew
                    End If
                    ' Same line-by-line fitting as above, without notes on the later cards.
                    strCharacterLeft = src.CharactersInSceneDescription
                    rptR.Dispose()
                    rptR = Nothing
                    Do
                        shtLastIndex = CType(strCharacterLeft.Length, Int16)
                        Do
                            rptR = New rptAveryBusinessCards
                            colSRCs.Clear()
                            colSRCs.Add(src)
                            rptR.Screenplay = _Screenplay
                            rptR.Scenes = colSRCs
                            rptR.IncludeNotes = mnuRCSBIncludeNotes.Checked
                            rptR.IncludeCharacters = mnuRCSBIncludeCharacters.Checked
                            rptR.Run()

                            If (fDescriptionFits And rptR.CharactersBottom > 1.28) Or (fDescriptionFits = False And rptR.CharactersBottom > 1.85) Then '1 + .1212 * linecount
                                ' Finds the previous newline. When none is left, the card gets no
                                ' characters and the whole remainder moves on.
                                shtLastIndex = CType(src.CharactersInSceneDescription.Substring(0, shtLastIndex).LastIndexOf(vbLf), Int16) 'Find the next line
                                If shtLastIndex = -1 Then
                                    src.CharactersInSceneDescription = String.Empty
                                    Exit Do 'Caught us down to one line
                                End If

                                ' Here the trailing newline is trimmed from the text kept on the
                                ' card. Because shtLastIndex still marks that newline, the next
                                ' search on this shorter text works the same way.
                                src.CharactersInSceneDescription = strCharacterLeft.Substring(0, shtLastIndex + 1).Trim(vbLf)
                                rptR.Dispose()
                                rptR = Nothing
                            Else 'Caught up within one line of the description
                                Exit Do
                            End If
                        Loop
                        ' An uncut list ends the loop, and the final card is added below.
                        If src.CharactersInSceneDescription.Length = strCharacterLeft.Length Then 'No truncation for Characters
                            Exit Do
                        Else 'Spill over to a subsequent card
                            ' A full card is added, and a copy without description or notes takes
                            ' the remaining lines.
                            colNewCards.Add(src)
                            If fDescriptionFits Then 'We made it through the description
                                src.DrawSceneCardFooter = True 'Flag the card for printing end-of-scene-card marks
                                shtExtendedSceneCount = CType(1, Int16)
                            Else
                                shtExtendedSceneCount += CType(1, Int16)
                                src.ExtendedSceneCount = shtExtendedSceneCount
                            End If
                            fDescriptionFits = False
                            srcNew = New ScreenplayClasses.SceneCard
                            src.Copy(srcNew)
                            src = srcNew
                            src.Description = String.Empty
                            src.Notes = String.Empty
                            ' Set only when the new card follows a card that already showed some
                            ' of the character lines.
                            If src.CharactersInSceneDescription <> String.Empty Then src.CharactersStartedOnPreviousCard = True
                            src.CharactersInSceneDescription = strCharacterLeft.Substring(shtLastIndex + 1) 'Begin with the next line
                            strCharacterLeft = src.CharactersInSceneDescription
                        End If
                    Loop
                    ' The last card of the character overflow is numbered and added.
                    shtExtendedSceneCount += CType(1, Int16)
                    src.ExtendedSceneCount = shtExtendedSceneCount
                    colNewCards.Add(src)
                Else
                    ' Everything that was measured fits on the current card, so it gets the footer
                    ' and closes the scene.
                    src.DrawSceneCardFooter = True 'Flag the card for printing end-of-scene-card marks
                    shtExtendedSceneCount = CType(1, Int16)
                    colNewCards.Add(src)
                End If

            Next
        Catch ex As Exception
            ' A failure while splitting shows the error dialog and stops without building a
            ' report.
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _FileName
                .ErrorMessage = "Error creating cards."
                .ex = ex
                .ShowDialog()
            End With
            Exit Sub
        End Try 'scene-card reformatting

        ' One report over all the cards. Its pages are then drawn on directly, using the same
        ' index order as colNewCards.
        Dim rpt As New rptAveryBusinessCards 'Holds the report instance
        Try
            With rpt
                .Screenplay = _Screenplay
                .Scenes = colNewCards
                .IncludeNotes = mnuRCSBIncludeNotes.Checked
                .IncludeCharacters = mnuRCSBIncludeCharacters.Checked
                .Run()
            End With

            ' The layout math below places cards two across and five down per page. Cards are 3.5
            ' inches wide and 2 inches tall, with a 0.75-inch left margin and a 0.5-inch top
            ' margin.
            Dim intCardCounter As Integer = 0 'Keeps track of the card to be added (0-based counter)
            Dim intVerticalCardCounter As Integer = 0 'Keeps track of which card in the vertical half of a sheet we are working on
            Dim intPageCounter As Integer = 0 'Keeps track of the page in progress (0-based counter)
            Dim intHorizontalCardCounter As Integer = 0 'Keeps track of which card in the horizontal row of 2 cards we are working on
            Dim sngBusinessCardRight As Single = CType(0.75, Single) 'Right-side placement of business cards
            Dim sngVerticalPlacement As Single = 0
            Dim cc As ColorCode

            For Each src As ScreenplayClasses.SceneCard In colNewCards
                'If we have completed a scene card, draw the lines over it:
                If src.DrawSceneCardFooter Then
                    ' For example, card index 13 is on page 1, row 1 and column 1. That gives a
                    ' footer top of 0.5 + 2 + 1.5 = 4.0 inches and a left edge of 0.75 + 3.5 =
                    ' 4.25 inches.
                    intPageCounter = CType(intCardCounter \ 10, Integer)
                    intVerticalCardCounter = CType((intCardCounter - intPageCounter * 10) \ 2, Integer)
                    intHorizontalCardCounter = CType(intCardCounter Mod 2, Integer)
                    ' The footer starts 1.5 inches below the card's top edge.
                    sngVerticalPlacement = CType(0.5 + (intVerticalCardCounter * 2) + 1.5, Single) 'inches
                    ' Draws straight onto the rendered page, so the full report must already have
                    ' produced that many pages.
                    With rpt.Document.Pages.Item(intPageCounter)

                        'Draw bordering rectangles around the color codes
                        .DrawLine(sngBusinessCardRight + 0.01 + intHorizontalCardCounter * 3.5, sngVerticalPlacement, sngBusinessCardRight + 3.415 + intHorizontalCardCounter * 3.5, sngVerticalPlacement)
                        .DrawLine(sngBusinessCardRight + 0.01 + intHorizontalCardCounter * 3.5, sngVerticalPlacement + 0.19, sngBusinessCardRight + 3.415 + intHorizontalCardCounter * 3.5, sngVerticalPlacement + 0.19)
                        .DrawLine(sngBusinessCardRight + 0.01 + intHorizontalCardCounter * 3.5, sngVerticalPlacement, sngBusinessCardRight + 0.01 + intHorizontalCardCounter * 3.5, sngVerticalPlacement + 0.38)
                        .DrawLine(sngBusinessCardRight + 0.3 + intHorizontalCardCounter * 3.5, sngVerticalPlacement, sngBusinessCardRight + 0.3 + intHorizontalCardCounter * 3.5, sngVerticalPlacement + 0.38)
                        .DrawLine(sngBusinessCardRight + 3.415 + intHorizontalCardCounter * 3.5, sngVerticalPlacement, sngBusinessCardRight + 3.415 + intHorizontalCardCounter * 3.5, sngVerticalPlacement + 0.38)

                        .BackColor = Color.White
                        ' Six color-code boxes sit side by side below the grid. Each is outlined,
                        ' and it is filled slightly inset only when the card has a nonzero legend
                        ' ID that maps to a known color code.
                        .DrawRect(sngBusinessCardRight + 0.01 + intHorizontalCardCounter * 3.5, sngVerticalPlacement + 0.38, 0.567, 0.125)
                        ' A zero ID, or an ID with no matching color code, leaves the box empty.
                        If src.ColorLegend1ID <> 0 Then
                            cc = Screenplay.ColorForColorCodeID(src.ColorLegend1ID)
                            If cc IsNot Nothing Then
                                .BackColor = Color.FromArgb(cc.AlphaValue, cc.RedValue, cc.GreenValue, cc.BlueValue)
                                .FillRect(sngBusinessCardRight + 0.015 + intHorizontalCardCounter * 3.5, sngVerticalPlacement + 0.3925, 0.557, 0.1025)
                            End If
                        End If

                        ' BackColor is reset to white before each outline, so the fill color just
                        ' used is not left in effect.
                        .BackColor = Color.White
                        .DrawRect(sngBusinessCardRight + 0.568 + intHorizontalCardCounter * 3.5, sngVerticalPlacement + 0.38, 0.567, 0.125)
                        If src.ColorLegend2ID <> 0 Then
                            cc = Screenplay.ColorForColorCodeID(src.ColorLegend2ID)
                            If cc IsNot Nothing Then
                                .BackColor = Color.FromArgb(cc.AlphaValue, cc.RedValue, cc.GreenValue, cc.BlueValue)
                                .FillRect(sngBusinessCardRight + 0.573 + intHorizontalCardCounter * 3.5, sngVerticalPlacement + 0.3925, 0.557, 0.1025)
                            End If
                        End If

                        .BackColor = Color.White
                        .DrawRect(sngBusinessCardRight + 1.135 + intHorizontalCardCounter * 3.5, sngVerticalPlacement + 0.38, 0.567, 0.125)
                        If src.ColorLegend3ID <> 0 Then
                            cc = Screenplay.ColorForColorCodeID(src.ColorLegend3ID)
                            If cc IsNot Nothing Then
                                .BackColor = Color.FromArgb(cc.AlphaValue, cc.RedValue, cc.GreenValue, cc.BlueValue)
                                .FillRect(sngBusinessCardRight + 1.14 + intHorizontalCardCounter * 3.5, sngVerticalPlacement + 0.3925, 0.557, 0.1025)
                            End If
                        End If

                        .BackColor = Color.White
                        .DrawRect(sngBusinessCardRight + 1.702 + intHorizontalCardCounter * 3.5, sngVerticalPlacement + 0.38, 0.567, 0.125)
                        If src.ColorLegend4ID <> 0 Then
                            cc = Screenplay.ColorForColorCodeID(src.ColorLegend4ID)
                            If cc IsNot Nothing Then
                                .BackColor = Color.FromArgb(cc.AlphaValue, cc.RedValue, cc.GreenValue, cc.BlueValue)
                                .FillRect(sngBusinessCardRight + 1.707 + intHorizontalCardCounter * 3.5, sngVerticalPlacement + 0.3925, 0.557, 0.1025)
                            End If
                        End If

                        .BackColor = Color.White
                        .DrawRect(sngBusinessCardRight + 2.269 + intHorizontalCardCounter * 3.5, sngVerticalPlacement + 0.38, 0.567, 0.125)
                        If src.ColorLegend5ID <> 0 Then
                            cc = Screenplay.ColorForColorCodeID(src.ColorLegend5ID)
                            If cc IsNot Nothing Then
                                .BackColor = Color.FromArgb(cc.AlphaValue, cc.RedValue, cc.GreenValue, cc.BlueValue)
                                .FillRect(sngBusinessCardRight + 2.274 + intHorizontalCardCounter * 3.5, sngVerticalPlacement + 0.3925, 0.557, 0.1025)
                            End If
                        End If

                        .BackColor = Color.White
                        .DrawRect(sngBusinessCardRight + 2.836 + intHorizontalCardCounter * 3.5, sngVerticalPlacement + 0.38, 0.579, 0.125)
                        If src.ColorLegend6ID <> 0 Then
                            cc = Screenplay.ColorForColorCodeID(src.ColorLegend6ID)
                            If cc IsNot Nothing Then
                                .BackColor = Color.FromArgb(cc.AlphaValue, cc.RedValue, cc.GreenValue, cc.BlueValue)
                                .FillRect(sngBusinessCardRight + 2.841 + intHorizontalCardCounter * 3.5, sngVerticalPlacement + 0.3925, 0.569, 0.1025)
                            End If
                        End If

                        ' Colors the "+/-" label cell: NotSet is white, Positive is green and
                        ' Negative is red.
                        Select Case src.EmotionalChangeType
                            Case CommonEnumerations.SceneEmotionalChangeType.NotSet
                                .BackColor = Color.White
                            Case CommonEnumerations.SceneEmotionalChangeType.Positive
                                .BackColor = Color.LimeGreen
                            Case CommonEnumerations.SceneEmotionalChangeType.Negative
                                .BackColor = Color.Red
                        End Select
                        .FillRect(sngBusinessCardRight + 0.015 + intHorizontalCardCounter * 3.5, sngVerticalPlacement + 0.01, 0.2775, 0.175)
                        ' The labels are centered in their 0.29-inch cells. The card's
                        ' EmotionalChange and Conflict text follow, left-aligned, in the wide
                        ' column to the right.
                        .Font = New Drawing.Font("Arial", 8)
                        .TextAlignment = TextAlignment.Center
                        .DrawText("+/-", sngBusinessCardRight + 0.01 + intHorizontalCardCounter * 3.5, sngVerticalPlacement + 0.042, 0.289, 0.17)
                        .DrawText("><", sngBusinessCardRight + 0.01 + intHorizontalCardCounter * 3.5, sngVerticalPlacement + 0.21, 0.29, 0.17)
                        .TextAlignment = TextAlignment.Left
                        .DrawText(src.EmotionalChange, sngBusinessCardRight + 0.4 + intHorizontalCardCounter * 3.5, sngVerticalPlacement + 0.042, 4.4, 0.17)
                        .DrawText(src.Conflict, sngBusinessCardRight + 0.4 + intHorizontalCardCounter * 3.5, sngVerticalPlacement + 0.21, 4.4, 0.17)
                    End With
                End If

                ' Incremented for every card, flagged or not, so positions follow the cards' order
                ' in colNewCards.
                intCardCounter += 1
            Next

            ' The preview form is shown without blocking and holds the finished report.
            With New frmReportPreview
                .Report = rpt
                .Show()
            End With

        Catch ex As Exception
            ' Covers failures in the report run or in the footer drawing; the preview is not
            ' shown.
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _Screenplay.Database.ConnectionString
                .ErrorMessage = "Error generating report " & rpt.Name & "."
                .ex = ex
                .ShowDialog()
            End With
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' The characters of a scene for the card reports, one line each (lines end in vbLf, where
    ''' the business cards cut them): the name, then the character's part in this scene if any.
    ''' </summary>
    Private Function CharactersDescriptionForScene(ByVal Scene As ScreenplayClasses.SceneCard) As String
        ' Builds one line per character linked to the scene.
        Dim strLines As New List(Of String)
        For Each objCharacter As ScreenplayClasses.SceneCardCharacter In Scene.SceneCardCharacters
            ' The character's name is looked up by CharacterID from the screenplay.
            Dim strLine As String = _Screenplay.GetCharacterForCharacterID(objCharacter.CharacterID).CharacterName
            ' For example, this gives "Ann: leaves the house", or just "Ann" when the character
            ' has no description for the scene.
            If Not String.IsNullOrEmpty(objCharacter.Description) Then strLine &= ": " & objCharacter.Description
            strLines.Add(strLine)
        Next
        ' Joining puts vbLf between lines but not after the last one, so the line cutting above
        ' finds one newline fewer than lines. A scene with no characters gives an empty string.
        Return String.Join(vbLf, strLines)
    End Function

#End Region 'Methods

End Class 'frmMain
