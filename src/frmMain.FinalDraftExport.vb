' Exports the open screenplay to an .fdx XML file at a path the user picks. It also handles a
' click on the beat grid. The export builds one XmlDocument in memory: a root element holding a
' Content element with one Paragraph per scene heading and per script part. Beside it is a
' SmartType element whose lists (characters, extensions, transitions, scene intros, locations,
' times of day) are filled while the scene cards are walked. Dual dialogue is gathered by reading
' ahead through a card's script parts from a DDL-Character part. The finished document is written
' to disk, a success message is shown, and the file is handed to the shell to open.
Imports RensaVan.ScreenplayClasses
Imports System.Xml
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form
#Region " Private Variables "
#End Region
#Region " Form Events "
    '-------------------------------------------------------------
    Private Sub mnuFEFinalDraft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFEFinalDraft.Click
        '-------------------------------------------------------------

        Try

            ' The check runs before the save dialog, so with gbDemo set no dialog opens and no
            ' file is written.
            If gbDemo Then
                ShowMessage("The demo version does not allow you to export to Final Draft. Thanks for trying Save the Cat!", 1)
                Exit Sub
            End If

            ' Cancelling the dialog returns before any XML is built, so nothing is written;
            ' otherwise exportFileName holds the chosen path for both the writer and the shell
            ' open at the end.
            Dim dlgSave As New SaveFileDialog
            Dim exportFileName As String = String.Empty

            With dlgSave
                ' The suggested name is the screenplay title with an .fdx extension, so a title of
                ' Heist suggests Heist.fdx.
                .FileName = _Screenplay.ScreenplayTitle & ".fdx"
                .CheckPathExists = True
                .Title = "Export to Final Draft Version 8/9"
                If .ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub
                exportFileName = .FileName
            End With

            ' The root, Content and SmartType list elements live for the whole export; the
            ' per-paragraph variables declared below are reused for each paragraph and set to
            ' Nothing after each use.
            Dim doc As XmlDocument = New XmlDocument
            Dim root As XmlElement = doc.CreateElement("FinalDraft")
            Dim content As XmlElement = doc.CreateElement("Content")
            Dim smarttype As XmlElement = doc.CreateElement("SmartType")
            Dim characters As XmlElement = doc.CreateElement("Characters")
            Dim extensions As XmlElement = doc.CreateElement("Extensions")
            Dim transitions As XmlElement = doc.CreateElement("Transitions")
            Dim sceneintros As XmlElement
            Dim intro As XmlElement
            Dim locations As XmlElement
            Dim timesofday As XmlElement
            Dim attribute As XmlAttribute
            Dim para As XmlElement
            Dim text As XmlElement
            Dim sp As ScriptPart
            Dim sp2 As ScriptPart
            Dim se As ScriptElement
            Dim [char] As XmlElement
            Dim extension As XmlElement
            Dim transition As XmlElement
            Dim socharacter As String  'Stores just the character name for DDLM process
            Dim extstring As String    'Stores the extension from a DDLM character if it has one
            Dim timeOfDay As String
            Dim sceneproperties As XmlElement
            Dim summary As XmlElement
            Dim heading As String

            transition = Nothing

            ' Only Content is attached to the root here; SmartType is attached after the scene
            ' loop, so in the saved file Content comes first.
            doc.AppendChild(root)
            root.AppendChild(content)

            smarttype.AppendChild(characters)
            smarttype.AppendChild(extensions)
            smarttype.AppendChild(transitions)
            ' The INT, EXT and I/E intros with a "." separator match the three four-character
            ' prefixes stripped from headings further down, just as the "-" separator on
            ' TimesOfDay matches the dash used to split off each heading's time of day.
            sceneintros = doc.CreateElement("SceneIntros")

            smarttype.AppendChild(sceneintros)
            attribute = doc.CreateAttribute("Separator")
            attribute.Value = "."
            sceneintros.Attributes.Append(attribute)
            attribute = Nothing

            intro = doc.CreateElement("SceneIntro")
            intro.InnerText = "INT"
            sceneintros.AppendChild(intro)
            intro = Nothing
            intro = doc.CreateElement("SceneIntro")
            intro.InnerText = "EXT"
            sceneintros.AppendChild(intro)
            intro = Nothing
            intro = doc.CreateElement("SceneIntro")
            intro.InnerText = "I/E"
            sceneintros.AppendChild(intro)
            intro = Nothing

            locations = doc.CreateElement("Locations")
            smarttype.AppendChild(locations)

            timesofday = doc.CreateElement("TimesOfDay")
            smarttype.AppendChild(timesofday)
            attribute = doc.CreateAttribute("Separator")
            attribute.Value = "-"
            timesofday.Attributes.Append(attribute)
            attribute = Nothing

            ' The DocumentType and Version attributes go on the root element, so they appear on
            ' the outermost tag of the saved file.
            attribute = doc.CreateAttribute("DocumentType")
            attribute.Value = "Script"
            root.Attributes.Append(attribute)
            attribute = Nothing
            attribute = doc.CreateAttribute("Version")
            attribute.Value = "1"
            root.Attributes.Append(attribute)
            attribute = Nothing

            ' Characters and locations are copied straight from the screenplay's own lists in
            ' their stored order with no duplicate check, unlike extensions, transitions and times
            ' of day, which are parsed from script text and searched for before being added.
            For Each ch As Character In _Screenplay.Characters
                [char] = doc.CreateElement("Character")
                [char].InnerText = ch.CharacterName
                characters.AppendChild([char])
                [char] = Nothing
            Next

            For Each lo As SceneLocation In _Screenplay.SceneLocations
                Dim loc As XmlElement = doc.CreateElement("Location")
                loc.InnerText = lo.Location
                locations.AppendChild(loc)
                loc = Nothing
            Next

            ' Each card yields one Scene Heading paragraph followed by one paragraph per handled
            ' script part, in card order, so the order of Content follows the order of the
            ' screenplay.
            For Each card As ScreenplayClasses.SceneCard In _Screenplay.SceneCards

                ' Process scene heading
                para = doc.CreateElement("Paragraph")
                attribute = doc.CreateAttribute("Type")
                attribute.Value = "Scene Heading"
                para.Attributes.Append(attribute)
                attribute = Nothing
                text = doc.CreateElement("Text")
                ' The paragraph text keeps the heading as typed; only the working copy made
                ' further down is uppercased for parsing.
                text.InnerText = card.Heading
                sceneproperties = doc.CreateElement("SceneProperties")
                ' The card's page number is stored as an attribute of SceneProperties, which every
                ' heading paragraph gets even when it has no Title or Summary.
                attribute = doc.CreateAttribute("Page")
                attribute.Value = card.PageNumber
                sceneproperties.Attributes.Append(attribute)
                attribute = Nothing
                ' An empty description, or one equal to the literal "Scene Description", adds no
                ' Title and no Summary. With a line break, the first line becomes the Title and
                ' the rest a Summary paragraph. For example, "Chase" & vbCrLf & "Hero runs" gives
                ' Title "Chase" and Summary "Hero runs", the +2 skipping both characters of
                ' vbCrLf.
                If card.Description <> String.Empty And card.Description <> "Scene Description" Then
                    attribute = doc.CreateAttribute("Title")
                    If card.Description.Contains(vbCrLf) = True Then
                        attribute.Value = card.Description.Substring(0, card.Description.IndexOf(vbCrLf))
                        summary = doc.CreateElement("Summary")
                        Dim sumpara As XmlElement = doc.CreateElement("Paragraph")
                        Dim sumtext As XmlElement = doc.CreateElement("Text")
                        sumtext.InnerText = card.Description.Substring(card.Description.IndexOf(vbCrLf) + 2)
                        sumpara.AppendChild(sumtext)
                        summary.AppendChild(sumpara)
                        sceneproperties.AppendChild(summary)
                    Else
                        attribute.Value = card.Description
                    End If
                    sceneproperties.Attributes.Append(attribute)
                    attribute = Nothing
                End If

                ' SceneProperties is appended before the Text element, so it comes first inside
                ' the heading paragraph.
                para.AppendChild(sceneproperties)
                heading = card.Heading.ToString.ToUpper
                ' Each of these prefixes is four characters long, so Substring(4) drops it: "INT.
                ' KITCHEN - NIGHT" becomes "KITCHEN - NIGHT". A heading without one of these
                ' prefixes is parsed whole.
                If heading.StartsWith("INT.") Or heading.StartsWith("EXT.") Or heading.StartsWith("I/E.") Then
                    heading = heading.Substring(4).Trim
                Else

                End If

                ' The text after the last dash is taken as the time of day: "KITCHEN - NIGHT"
                ' gives "NIGHT" and leaves "KITCHEN". No dash, or a dash only at index 0, gives an
                ' empty time of day, and nothing is added to the list.
                If heading.LastIndexOf("-") > 0 Then
                    timeOfDay = heading.Substring(heading.LastIndexOf("-") + 1).Trim
                    heading = heading.Substring(0, heading.LastIndexOf("-")).Trim
                Else
                    timeOfDay = String.Empty
                End If

                ' Process Time Of Day
                If timeOfDay <> String.Empty Then
                    Dim found As Boolean = False
                    ' A linear search over the entries already added keeps each time of day once;
                    ' the match is exact, but because the heading was uppercased, "Night" and
                    ' "NIGHT" end up as one entry.
                    For Each todel As XmlElement In timesofday
                        If todel.InnerText = timeOfDay Then
                            found = True
                            Exit For
                        End If
                    Next
                    If Not found Then
                        Dim timeOfDayElement As XmlElement = doc.CreateElement("TimeOfDay")
                        timeOfDayElement.InnerText = timeOfDay
                        timesofday.AppendChild(timeOfDayElement)
                        timeOfDayElement = Nothing
                    End If
                End If


                para.AppendChild(text)
                text = Nothing
                content.AppendChild(para)
                para = Nothing

                ' sp2 is the read-ahead cursor used only by the dual dialogue case, cleared at the
                ' start of every card.
                sp2 = Nothing

                For Each sp In card.ScriptParts
                    ' The part's ElementTypeID is mapped to its element definition, and that
                    ' definition's ElementType string picks the case. There is no Case Else, so
                    ' any type not listed writes nothing from this loop. That includes every DDL-
                    ' and DDR- type other than DDL-Character; those parts are written only when
                    ' the read-ahead below reaches them.
                    se = _Screenplay.ElementForElementID(sp.ElementTypeID)
                    Select Case se.ElementType
                        Case "Action"
                            para = doc.CreateElement("Paragraph")
                            attribute = doc.CreateAttribute("Type")
                            attribute.Value = "Action"
                            para.Attributes.Append(attribute)
                            attribute = Nothing
                            text = doc.CreateElement("Text")
                            text.InnerText = sp.ScriptText
                            para.AppendChild(text)
                            text = Nothing
                            content.AppendChild(para)
                            para = Nothing
                        ' The paragraph keeps the full text with any extension still attached; the
                        ' extension is only recorded in the SmartType list.
                        Case "Character"
                            para = doc.CreateElement("Paragraph")
                            attribute = doc.CreateAttribute("Type")
                            attribute.Value = "Character"
                            para.Attributes.Append(attribute)
                            attribute = Nothing
                            text = doc.CreateElement("Text")
                            text.InnerText = sp.ScriptText
                            para.AppendChild(text)
                            text = Nothing

                            ' Process Extension
                            Dim found As Boolean = False
                            ' Everything from the first "(" onward is taken as the extension: "BOB
                            ' (V.O.)" gives extension "(V.O.)" and name "BOB". Text without "("
                            ' leaves the extension empty and adds nothing to the list.
                            socharacter = sp.ScriptText
                            extstring = String.Empty
                            If socharacter.Contains("(") Then
                                extstring = socharacter.Substring(socharacter.IndexOf("(")).Trim
                                socharacter = socharacter.Substring(0, socharacter.IndexOf("(")).Trim
                            Else
                            End If
                            If extstring.Length > 0 Then
                                ' This is the same exact-match search used for times of day, so
                                ' each extension is listed once across the whole script, not once
                                ' per scene.
                                For Each ext As XmlElement In extensions
                                    If ext.InnerText = extstring Then
                                        found = True
                                        Exit For
                                    End If
                                Next
                                If Not found Then
                                    extension = doc.CreateElement("Extension")
                                    extension.InnerText = extstring
                                    extensions.AppendChild(extension)
                                    extension = Nothing
                                End If
                            End If

                            content.AppendChild(para)
                            para = Nothing
                        Case "Parenthetical"
                            para = doc.CreateElement("Paragraph")
                            attribute = doc.CreateAttribute("Type")
                            attribute.Value = "Parenthetical"
                            para.Attributes.Append(attribute)
                            attribute = Nothing
                            text = doc.CreateElement("Text")
                            text.InnerText = sp.ScriptText
                            para.AppendChild(text)
                            text = Nothing
                            content.AppendChild(para)
                            para = Nothing
                        Case "Dialogue"
                            para = doc.CreateElement("Paragraph")
                            attribute = doc.CreateAttribute("Type")
                            attribute.Value = "Dialogue"
                            para.Attributes.Append(attribute)
                            attribute = Nothing
                            text = doc.CreateElement("Text")
                            text.InnerText = sp.ScriptText
                            para.AppendChild(text)
                            text = Nothing
                            content.AppendChild(para)
                            para = Nothing
                        Case "Transition"
                            ' Check if transition is in Final Draft's transition list
                            Dim found As Boolean = False
                            ' Transition text is collected exactly as written, so each distinct
                            ' text is listed once; the paragraph itself is written whether or not
                            ' the text was new.
                            For Each transitcheck As XmlElement In transitions
                                If transitcheck.InnerText = sp.ScriptText Then
                                    found = True
                                    Exit For
                                End If
                            Next
                            If Not found Then
                                transition = doc.CreateElement("Transition")
                                transition.InnerText = sp.ScriptText
                                transitions.AppendChild(transition)
                                transition = Nothing
                            End If
                            para = doc.CreateElement("Paragraph")
                            attribute = doc.CreateAttribute("Type")
                            attribute.Value = "Transition"
                            para.Attributes.Append(attribute)
                            attribute = Nothing
                            text = doc.CreateElement("Text")
                            text.InnerText = sp.ScriptText
                            para.AppendChild(text)
                            text = Nothing
                            content.AppendChild(para)
                            para = Nothing
                        ' A DDL-Character part becomes one General paragraph wrapping a
                        ' DualDialogue element. The left character is taken from this part. The
                        ' following parts are then read ahead in a fixed order: an optional
                        ' DDL-Parenthetical, an optional DDL-Dialogue, then an optional
                        ' DDR-Character with its own optional parenthetical and dialogue. Each one
                        ' found is appended to DualDialogue in that order.
                        Case "DDL-Character"

                            para = doc.CreateElement("Paragraph")
                            attribute = doc.CreateAttribute("Type")
                            attribute.Value = "General"
                            para.Attributes.Append(attribute)
                            attribute = Nothing
                            Dim dualdialogue As XmlElement = doc.CreateElement("DualDialogue")

                            Dim pararight As XmlElement = doc.CreateElement("Paragraph")
                            attribute = doc.CreateAttribute("Type")
                            attribute.Value = "Character"
                            pararight.Attributes.Append(attribute)
                            attribute = Nothing
                            Dim textright As XmlElement = doc.CreateElement("Text")
                            textright.InnerText = sp.ScriptText
                            pararight.AppendChild(textright)
                            dualdialogue.AppendChild(pararight)
                            pararight = Nothing
                            textright = Nothing

                            '' Process Extension
                            Dim found As Boolean = False
                            ' The extension is parsed and recorded the same way as for a plain
                            ' Character part.
                            socharacter = sp.ScriptText
                            extstring = String.Empty
                            If socharacter.Contains("(") Then
                                extstring = socharacter.Substring(socharacter.IndexOf("(")).Trim
                                socharacter = socharacter.Substring(0, socharacter.IndexOf("(")).Trim
                            Else
                            End If
                            If extstring.Length > 0 Then

                                For Each ext As XmlElement In extensions
                                    If ext.InnerText = extstring Then
                                        found = True
                                        Exit For
                                    End If
                                Next
                                If Not found Then
                                    extension = doc.CreateElement("Extension")
                                    extension.InnerText = extstring
                                    extensions.AppendChild(extension)
                                    extension = Nothing
                                End If
                            End If

                            ' Every read-ahead step first checks whether the current part is the
                            ' card's last, so the cursor never indexes past the end of
                            ' ScriptParts.
                            If sp Is card.ScriptParts.Last Then
                            Else
                                ' Look for dual dialogue left hand types
                                sp2 = card.ScriptParts.Item(card.ScriptParts.IndexOf(sp) + 1)
                                se = _Screenplay.ElementForElementID(sp2.ElementTypeID)

                                ' For example, take parts DDL-Character A, DDL-Dialogue,
                                ' DDR-Character B, DDR-Dialogue. This test fails, the ElseIf
                                ' writes the left dialogue and advances to B, B is written as the
                                ' right character, and the DDR-Dialogue branch then writes its
                                ' line.
                                If se.ElementType = "DDL-Parenthetical" Then
                                    pararight = doc.CreateElement("Paragraph")
                                    attribute = doc.CreateAttribute("Type")
                                    attribute.Value = "Parenthetical"
                                    pararight.Attributes.Append(attribute)
                                    attribute = Nothing
                                    textright = doc.CreateElement("Text")
                                    textright.InnerText = sp2.ScriptText
                                    pararight.AppendChild(textright)
                                    dualdialogue.AppendChild(pararight)
                                    pararight = Nothing
                                    textright = Nothing
                                    ' After a left parenthetical, only a DDL-Dialogue is consumed
                                    ' next; any other type leaves sp2 and se on that part, so the
                                    ' right-hand check below can still match it.
                                    If sp2 Is card.ScriptParts.Last Then
                                    Else
                                        sp2 = card.ScriptParts.Item(card.ScriptParts.IndexOf(sp2) + 1)
                                        se = _Screenplay.ElementForElementID(sp2.ElementTypeID)
                                        If se.ElementType = "DDL-Dialogue" Then
                                            pararight = doc.CreateElement("Paragraph")
                                            attribute = doc.CreateAttribute("Type")
                                            attribute.Value = "Dialogue"
                                            pararight.Attributes.Append(attribute)
                                            attribute = Nothing
                                            textright = doc.CreateElement("Text")
                                            textright.InnerText = sp2.ScriptText
                                            pararight.AppendChild(textright)
                                            dualdialogue.AppendChild(pararight)
                                            pararight = Nothing
                                            textright = Nothing
                                            ' After the left dialogue, the cursor moves one more
                                            ' part so the right-hand check sees whatever follows
                                            ' it.
                                            If sp2 Is card.ScriptParts.Last Then
                                            Else
                                                sp2 = card.ScriptParts.Item(card.ScriptParts.IndexOf(sp2) + 1)
                                                se = _Screenplay.ElementForElementID(sp2.ElementTypeID)
                                            End If
                                        End If
                                    End If
                                ElseIf se.ElementType = "DDL-Dialogue" Then
                                    pararight = doc.CreateElement("Paragraph")
                                    attribute = doc.CreateAttribute("Type")
                                    attribute.Value = "Dialogue"
                                    pararight.Attributes.Append(attribute)
                                    attribute = Nothing
                                    textright = doc.CreateElement("Text")
                                    textright.InnerText = sp2.ScriptText
                                    pararight.AppendChild(textright)
                                    dualdialogue.AppendChild(pararight)
                                    pararight = Nothing
                                    textright = Nothing
                                    If sp2 Is card.ScriptParts.Last Then
                                    Else
                                        sp2 = card.ScriptParts.Item(card.ScriptParts.IndexOf(sp2) + 1)
                                        se = _Screenplay.ElementForElementID(sp2.ElementTypeID)
                                    End If
                                End If


                                ' Check for right hand dual dialogue
                                If se.ElementType = "DDR-Character" Then
                                    pararight = doc.CreateElement("Paragraph")
                                    attribute = doc.CreateAttribute("Type")
                                    attribute.Value = "Character"
                                    pararight.Attributes.Append(attribute)
                                    attribute = Nothing
                                    textright = doc.CreateElement("Text")
                                    textright.InnerText = sp2.ScriptText
                                    pararight.AppendChild(textright)
                                    dualdialogue.AppendChild(pararight)
                                    pararight = Nothing
                                    textright = Nothing


                                    '' Process Extension
                                    Dim found2 As Boolean = False
                                    socharacter = sp2.ScriptText
                                    extstring = String.Empty
                                    If socharacter.Contains("(") Then
                                        extstring = socharacter.Substring(socharacter.IndexOf("(")).Trim
                                        socharacter = socharacter.Substring(0, socharacter.IndexOf("(")).Trim
                                    Else
                                    End If
                                    If extstring.Length > 0 Then
                                        For Each ext As XmlElement In extensions
                                            If ext.InnerText = extstring Then
                                                found2 = True
                                                Exit For
                                            End If
                                        Next
                                        If Not found2 Then
                                            extension = doc.CreateElement("Extension")
                                            extension.InnerText = extstring
                                            extensions.AppendChild(extension)
                                            extension = Nothing
                                        End If
                                    End If
                                    '' End of process extension

                                    If sp2 Is card.ScriptParts.Last Then
                                    Else
                                        sp2 = card.ScriptParts.Item(card.ScriptParts.IndexOf(sp2) + 1)
                                        se = _Screenplay.ElementForElementID(sp2.ElementTypeID)

                                        ' The right side mirrors the left: a parenthetical
                                        ' optionally followed by dialogue, or dialogue alone, each
                                        ' advancing the cursor only when not at the card's last
                                        ' part.
                                        If se.ElementType = "DDR-Parenthetical" Then
                                            pararight = doc.CreateElement("Paragraph")
                                            attribute = doc.CreateAttribute("Type")
                                            attribute.Value = "Parenthetical"
                                            pararight.Attributes.Append(attribute)
                                            attribute = Nothing
                                            textright = doc.CreateElement("Text")
                                            textright.InnerText = sp2.ScriptText
                                            pararight.AppendChild(textright)
                                            dualdialogue.AppendChild(pararight)
                                            pararight = Nothing
                                            textright = Nothing
                                            If sp2 Is card.ScriptParts.Last Then
                                            Else
                                                sp2 = card.ScriptParts.Item(card.ScriptParts.IndexOf(sp2) + 1)
                                                se = _Screenplay.ElementForElementID(sp2.ElementTypeID)
                                                If se.ElementType = "DDR-Dialogue" Then
                                                    pararight = doc.CreateElement("Paragraph")
                                                    attribute = doc.CreateAttribute("Type")
                                                    attribute.Value = "Dialogue"
                                                    pararight.Attributes.Append(attribute)
                                                    attribute = Nothing
                                                    textright = doc.CreateElement("Text")
                                                    textright.InnerText = sp2.ScriptText
                                                    pararight.AppendChild(textright)
                                                    dualdialogue.AppendChild(pararight)
                                                    pararight = Nothing
                                                    textright = Nothing
                                                    If sp2 Is card.ScriptParts.Last Then
                                                    Else
                                                        sp2 = card.ScriptParts.Item(card.ScriptParts.IndexOf(sp2) + 1)
                                                        se = _Screenplay.ElementForElementID(sp2.ElementTypeID)
                                                    End If
                                                End If
                                            End If
                                        ElseIf se.ElementType = "DDR-Dialogue" Then
                                            pararight = doc.CreateElement("Paragraph")
                                            attribute = doc.CreateAttribute("Type")
                                            attribute.Value = "Dialogue"
                                            pararight.Attributes.Append(attribute)
                                            attribute = Nothing
                                            textright = doc.CreateElement("Text")
                                            textright.InnerText = sp2.ScriptText
                                            pararight.AppendChild(textright)
                                            dualdialogue.AppendChild(pararight)
                                            pararight = Nothing
                                            textright = Nothing
                                            If sp2 Is card.ScriptParts.Last Then
                                            Else
                                                sp2 = card.ScriptParts.Item(card.ScriptParts.IndexOf(sp2) + 1)
                                                se = _Screenplay.ElementForElementID(sp2.ElementTypeID)
                                            End If
                                        End If

                                    End If

                                End If
                            End If
                            ' DualDialogue is nested in the General paragraph, which goes into
                            ' Content as a single paragraph standing for the whole left and right
                            ' exchange.
                            para.AppendChild(dualdialogue)

                            content.AppendChild(para)
                            para = Nothing
                    End Select

                Next
            Next

            ' SmartType is attached after the loop, so it already holds every entry collected from
            ' all cards and follows Content in the output.
            root.AppendChild(smarttype)

            ' Passing Nothing as the encoding makes XmlTextWriter write UTF-8, and Indented puts
            ' each element on its own line. The Finally closes the file even if Save throws; the
            ' exception then reaches the outer handler.
            Dim writer As XmlTextWriter = New XmlTextWriter(exportFileName, Nothing)
            Try
                writer.Formatting = Xml.Formatting.Indented
                doc.Save(writer)
            Finally
                writer.Close()
            End Try
            doc = Nothing

            ' The success message appears only after the writer has closed the file, and the
            ' message form is disposed once its modal display ends.
            Dim msg As New frmMessage
            msg.lblMessage.Text = exportFileName & " has been exported successfully!"
            msg.cmdOK.Visible = True
            msg.ShowDialog()
            msg.Dispose()

            ' Open the exported screenplay in the default application
            Try
                ' The shell opens the file with whatever application the system associates with
                ' .fdx. Any failure here is ignored because the file was already written and
                ' reported.
                System.Diagnostics.Process.Start(exportFileName)
            Catch ex As Exception
            End Try

        Catch ex As Exception
            ' Any exception raised while building or writing the export lands here. frmError is
            ' filled with the serial number, the current file name, a message and the exception,
            ' then shown modally; nothing is retried.
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _FileName
                .ErrorMessage = "Error exporting for Final Draft."
                .ex = ex
                .ShowDialog()
            End With
        End Try

    End Sub
#End Region
#Region " Grid Events "
    '-------------------------------------------------------------
    Private Sub grdBeats_CellClick(ByVal sender As Object, _
            ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) _
            Handles grdBeats.CellClick
        '-------------------------------------------------------------
        ' If the user clicks on the beat description column (column 0)
        ' then automatically display the Help screen for that beat.
        If e.RowIndex Mod 2 = 0 AndAlso e.ColumnIndex = 0 Then
            ' Only even rows in column 0 open help, and the beat number is half the row index plus
            ' one: row 0 gives BEAT1 and row 4 gives BEAT3. Clicks on odd rows do nothing.
            Dim sBeat As String = "BEAT" & ((e.RowIndex \ 2) + 1).ToString
            ' A new help form is created for each click and disposed when its modal display
            ' closes, so no help form is kept between clicks.
            With New frmHelp
                .HelpType = 1
                .Topic = sBeat
                .ShowDialog()
                .Dispose()
            End With
        End If
    End Sub
#End Region
#Region " Menu Events "
    '---------------------------------------------------------------------------
    Private Sub mnuHRensaVanWebsite_Click _
        (ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles mnuHRensaVanWebsite.Click, mnuHTechSupport.Click
        '---------------------------------------------------------------------------
        Try
            ' Open the website in the user's default web browser
            System.Diagnostics.Process.Start("http://www.screenwriting-author.example")
        Catch ex As Exception
            ' Do not display a message, because the user's system may
            ' have security settings that throw errors for Shell
            ' functions.
        End Try
    End Sub
#End Region
End Class
