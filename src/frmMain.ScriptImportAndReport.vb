' Handles three jobs for the main window: importing an .fdx script into a new story database,
' scrolling the scene-card strip on the big-scene board, and printing the scene cards' script
' parts as a report. The import copies an embedded template database to a path the user picks,
' fills in defaults, and loads the file into a local connection and screenplay. It then runs the
' importer and opens the result in this window or in a new one. Both scroll-bar handlers find the
' strip by its tag and set its Left to the negative of the bar's value. The report first turns
' each card's sorted parts into paragraphs and then hands them to the report object.
Imports System.IO
Imports RensaVan.GeneralClasses
Imports RensaVan.ScreenplayClasses
Imports RensaVan.UserClasses

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Class variables"
#End Region

#Region "Controls"
#End Region

#Region "Main Menu"
    Private Sub mnuFIFinalDraft_Click(sender As Object, e As EventArgs) Handles mnuFIFinalDraft.Click
        Dim sFDText As String = String.Empty
        Dim oDialog As OpenFileDialog
        Dim sFileName As String
        Dim sText As String
        Dim sDirectory As String
        Dim oSaveAs As SaveFileDialog
        Dim sSaveFileName As String
        Dim oResources As Object
        Dim fs As FileStream
        Dim oEx As Exception

        ' The demo build stops here, before any dialog is shown or any file is written.
        If gbDemo Then
            Call ShowMessage("The demo version doesn't allow you to import a Final Draft script. Thanks for trying RensaVan!", 1)
            Exit Sub
        End If

        'first, find the Final Draft script file to open
        oDialog = New OpenFileDialog()
        With oDialog
            .Title = "Select the Script File"
            .Filter = "(Final Draft 8/9 XML)*.fdx|*.fdx"
            .CheckFileExists = True
            .InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
            .Multiselect = False
            ' Cancelling either dialog ends the import with nothing created on disk.
            If .ShowDialog = System.Windows.Forms.DialogResult.Cancel Then Exit Sub
            sFDText = .FileName
        End With

        'we have FD text - create a database to transfer it to
        sFileName = sFDText.Substring(sFDText.LastIndexOf(Path.DirectorySeparatorChar) + 1)
        sFileName = sFileName.Substring(0, sFileName.LastIndexOf("."))
        sText = String.Empty
        ' The folder of the most recently used file is offered as the starting folder. If that
        ' folder no longer exists, the dialog falls back to My Documents.
        sDirectory = My.Settings.MostRecentFile1
        If Not sDirectory = String.Empty Then
            sDirectory = sDirectory.Substring(0, sDirectory.LastIndexOf(Path.DirectorySeparatorChar))
            If Not Directory.Exists(sDirectory) Then
                sDirectory = String.Empty
            End If
        End If
        oSaveAs = New SaveFileDialog
        With oSaveAs
            .Title = "Enter File Name and Select Location"
            .FileName = sFileName & ".stcsf"
            .Filter = "(RensaVan! 3 File)*.stcsf|*.stcsf"
            .AddExtension = True
            If Not sDirectory = String.Empty Then
                .InitialDirectory = sDirectory
            Else
                .InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
            End If
            If .ShowDialog = System.Windows.Forms.DialogResult.Cancel Then Exit Sub

            sSaveFileName = .FileName
            ' The new story file begins as a byte-for-byte copy of a template database stored in
            ' the assembly's resources.
            oResources = New Resources.ResourceManager("SaveTheCat.Databases", GetType(My.Resources.Databases).Assembly).GetObject("SaveTheCatStory")

            Try
                ' FileMode.Create overwrites a file that already exists under the chosen name. The
                ' save dialog is the only step that guards against that.
                fs = New FileStream(sSaveFileName, FileMode.Create)
                fs.Write(DirectCast(oResources, Byte()), 0, oResources.length)
                fs.Close()
                fs.Dispose()
            Catch ex As Exception
                oEx = ex
                ' A failed copy ends the import before defaults are filled in or any connection is
                ' opened.
                Call ShowMessage("Unable to create the file due to: " & oEx.Message, 1)
                Exit Sub
            End Try

            'now, populate the defaults in the file
            Call PopulateDefaultsInFile(sSaveFileName)

            'open the file
            ' The import works on its own connection and screenplay. These locals hide the
            ' window's _database and _Screenplay, so a window holding a story keeps it.
            Dim _database As New SQLite.SQLiteConnection("data source=" & sSaveFileName)
            _database.Open()

            Dim _Screenplay As New Screenplay
            ' If loading fails, _FileName is cleared. The step at the end of this method then
            ' opens the new file in this window rather than in a new one.
            If Not _Screenplay.LoadScreenplay(_database, sText) Then
                _FileName = String.Empty
            End If

            'set synchronous to Off while we change things
            Call _Screenplay.SetDatabaseSynchronous(0)

            'set the title to our current file name, and force all scene descriptions to "Unknown"
            _Screenplay.ScreenplayTitle = sFileName

            For Each oBeat As Beat In _Screenplay.Beats
                oBeat.Description = "Unknown"
            Next

            ' The import runs only when the chosen name ends in "fdx", in any letter case.
            If sFDText.EndsWith("fdx", StringComparison.OrdinalIgnoreCase) Then
                ' On failure the importer's message is read from sText. The synchronous setting is
                ' restored and the connection closed before the half-built file is deleted, so the
                ' delete is not blocked by an open connection.
                If Not ImportFromFinalDraftXMLFile(sFDText, sText, _database, _Screenplay) Then
                    'clean up and get out
                    Call ShowMessage(sText, 1)
                    Call _Screenplay.SetDatabaseSynchronous(2)
                    _database.Close()
                    Call File.Delete(sSaveFileName)
                    Exit Sub
                End If
            End If
            'success!
            'set synchronous back to Normal again (2)
            Call _Screenplay.SetDatabaseSynchronous(2)
            _database.Close()
        End With

        'now just need to open the new file
        If _FileName = String.Empty Then
            'we're using this window - open the file here
            Me.FileName = sSaveFileName

        Else
            Dim oFrmMain As frmMain = New frmMain

            oFrmMain.UserInformation = _UserInformation
            oFrmMain.Show()
            oFrmMain.FileName = sSaveFileName
        End If

    End Sub

#End Region

#Region "BigScene Tab"

    Private Sub sbrBigSceneHorizontal_Resize(sender As Object, e As EventArgs) Handles sbrBigSceneHorizontal.Resize
        Dim strip As Panel = Nothing
        Dim sbr As HScrollBar
        For Each oCtrl In pnlBoardContainer.Controls
            ' The strip is the first child of the board container whose tag is "SceneCardStrip".
            ' If there is no such child, both handlers do nothing.
            If oCtrl.tag = "SceneCardStrip" Then
                strip = oCtrl
                Exit For
            End If
        Next

        If strip Is Nothing Then Exit Sub

        sbr = sbrBigSceneHorizontal
        ' With Option Strict off, the Double quotients round to whole steps. For example, a
        ' container width of 800 gives SmallChange 40 and LargeChange 80.
        sbr.SmallChange = (pnlBoardContainer.Width / 20)
        sbr.LargeChange = (pnlBoardContainer.Width / 10)
        ' The strip fits inside the bar, so there is nothing to scroll. Maximum is zeroed and the
        ' strip is moved back to the left edge.
        If (strip.Width - sbr.Width) < 0 Then
            sbr.Maximum = 0
            strip.Left = 0
            Exit Sub
        Else
            ' LargeChange is added because the bar cannot be dragged all the way to Maximum. For
            ' example, a strip 2000 wide in a bar 780 wide gives Maximum 1220 + 80 = 1300. The
            ' value clamp below then holds the value at 1220, so the strip's right edge stops at
            ' the bar's right edge.
            sbr.Maximum = (strip.Width - sbr.Width) + sbr.LargeChange
        End If

        If sbr.Value = 0 Then
            strip.Left = 0
        Else
            ' A resize can leave the old value past the new range. Clamping keeps the strip from
            ' sliding further left than its own overflow.
            If sbr.Value > (sbr.Maximum - sbr.LargeChange) Then sbr.Value = (sbr.Maximum - sbr.LargeChange)
            strip.Left = sbr.Value * -1
        End If
    End Sub

    Private Sub sbrBigSceneHorizontal_Scroll(sender As Object, e As ScrollEventArgs) Handles sbrBigSceneHorizontal.Scroll
        Dim strip As Panel = Nothing
        For Each oCtrl In pnlBoardContainer.Controls
            If oCtrl.tag = "SceneCardStrip" Then
                strip = oCtrl
                Exit For
            End If
        Next

        If strip Is Nothing Then Exit Sub

        ' The strip moves left by exactly the bar's new value. DoEvents lets the board repaint
        ' while the thumb is still being dragged.
        strip.Left = e.NewValue * -1
        My.Application.DoEvents()
    End Sub

#End Region

#Region "SceneCard Tab"
    ''' <summary>
    ''' Orders a scene's script parts as they are typed: by SortOrder, then by ScriptPartID.
    ''' </summary>
    Public Shared Function SortScriptPartsBySortOrder(ByVal x As ScriptPart, ByVal y As ScriptPart) As Integer
        ' Returns a negative, zero or positive result as the Comparison delegate requires. Two
        ' parts with equal SortOrder and equal ScriptPartID compare as equal.
        If x.SortOrder <> y.SortOrder Then Return x.SortOrder.CompareTo(y.SortOrder)
        Return x.ScriptPartID.CompareTo(y.ScriptPartID)
    End Function

    Private Sub mnuRScript_Click(sender As Object, e As EventArgs) Handles mnuRScript.Click
        Dim oParagraphs As New List(Of ScriptParagraph)
        Dim oParagraph As ScriptParagraph = Nothing
        Dim oElement As ScriptElement = Nothing
        Dim oPart As ScriptPart = Nothing
        Dim oReport As rptShowScript
        Dim oPreview As frmReportPreview
        Dim oWatermark As Resources.ResourceManager

        ' need to unpack the scene cards' script parts, sort and convert them into ScriptParagraphs before the report can print them
        If _Screenplay.SceneCards.Count = 0 Then
            Call ShowMessage("There are no scene cards to include in this report.", 1)
            Exit Sub
        End If

        For Each oSceneCard As ScreenplayClasses.SceneCard In _Screenplay.SceneCards
            'set the scene header
            oParagraph = New ScriptParagraph
            oParagraph.ElementType = "Scene Heading"
            oParagraph.ParagraphText = oSceneCard.Heading
            oParagraphs.Add(oParagraph)

            'put the parts into their proper order for printing
            oSceneCard.ScriptParts.Sort(AddressOf SortScriptPartsBySortOrder)
            For Each oCardPart As ScriptPart In oSceneCard.ScriptParts
                oElement = _Screenplay.ElementForElementID(oCardPart.ElementTypeID)
                ' Parenthetical, Dialogue and all DDR and DDL parts other than DDL-Character have
                ' no Case of their own. They are reached only by the look-ahead below, so the
                ' outer loop passes over them without adding a second paragraph.
                Select Case oElement.ElementType
                    Case "Action", "Transition"
                        oParagraph = New ScriptParagraph
                        oParagraph.ElementType = oElement.ElementType
                        oParagraph.ParagraphText = oCardPart.ScriptText
                        oParagraphs.Add(oParagraph)
                    Case "Character"
                        oParagraph = New ScriptParagraph
                        oParagraph.ElementType = "Dialogue"
                        oParagraph.Character = oCardPart.ScriptText
                        ' The Last check keeps the look-ahead index inside the list. For example,
                        ' Character "BOB", Parenthetical "(quietly)", Dialogue "Hi" become one
                        ' Dialogue paragraph. A Character followed by an Action gets a paragraph
                        ' with only the character name, and the Action is handled on the next
                        ' pass.
                        If Not oCardPart Is oSceneCard.ScriptParts.Last Then
                            'check for a parenthetical and use it if there is one
                            oPart = oSceneCard.ScriptParts(oSceneCard.ScriptParts.IndexOf(oCardPart) + 1)
                            oElement = _Screenplay.ElementForElementID(oPart.ElementTypeID)
                            If oElement.ElementType = "Parenthetical" Then
                                oParagraph.Parenthetical = oPart.ScriptText
                                If Not oPart Is oSceneCard.ScriptParts.Last Then
                                    oPart = oSceneCard.ScriptParts(oSceneCard.ScriptParts.IndexOf(oPart) + 1)
                                    oElement = _Screenplay.ElementForElementID(oPart.ElementTypeID)
                                    If oElement.ElementType = "Dialogue" Then
                                        oParagraph.ParagraphText = oPart.ScriptText
                                    End If
                                End If
                            ElseIf oElement.ElementType = "Dialogue" Then
                                'no parenthetical - use this element
                                oParagraph.ParagraphText = oPart.ScriptText
                            End If
                        End If
                        oParagraphs.Add(oParagraph)
                    Case "DDL-Character"
                        oParagraph = New ScriptParagraph
                        oParagraph.ElementType = "Dual Dialogue"
                        oParagraph.Character = oCardPart.ScriptText
                        ' A dual-dialogue paragraph collects the left speaker's character,
                        ' parenthetical and dialogue, and then the right speaker's through the DDR
                        ' chain. Every step is optional and stops at the end of the list.
                        If Not oCardPart Is oSceneCard.ScriptParts.Last Then
                            'check for a parenthetical and use it if there is one
                            oPart = oSceneCard.ScriptParts(oSceneCard.ScriptParts.IndexOf(oCardPart) + 1)
                            oElement = _Screenplay.ElementForElementID(oPart.ElementTypeID)
                            If oElement.ElementType = "DDL-Parenthetical" Then
                                oParagraph.Parenthetical = oPart.ScriptText
                                If Not oPart Is oSceneCard.ScriptParts.Last Then
                                    oPart = oSceneCard.ScriptParts(oSceneCard.ScriptParts.IndexOf(oPart) + 1)
                                    oElement = _Screenplay.ElementForElementID(oPart.ElementTypeID)
                                    If oElement.ElementType = "DDL-Dialogue" Then
                                        oParagraph.ParagraphText = oPart.ScriptText
                                    End If
                                End If
                            ElseIf oElement.ElementType = "DDL-Dialogue" Then
                                'no parenthetical - use this element
                                oParagraph.ParagraphText = oPart.ScriptText
                            End If
                            ' This checks the part after whichever left-side part was examined
                            ' last. That is the dialogue, the parenthetical, or the first part
                            ' after the DDL character.
                            If Not oPart Is oSceneCard.ScriptParts.Last Then
                                oPart = oSceneCard.ScriptParts(oSceneCard.ScriptParts.IndexOf(oPart) + 1)
                                oElement = _Screenplay.ElementForElementID(oPart.ElementTypeID)
                                If oElement.ElementType = "DDR-Character" Then
                                    oParagraph.Character2 = oPart.ScriptText
                                    'check for a parenthetical and use it if there is one
                                    If Not oPart Is oSceneCard.ScriptParts.Last Then
                                        oPart = oSceneCard.ScriptParts(oSceneCard.ScriptParts.IndexOf(oPart) + 1)
                                        oElement = _Screenplay.ElementForElementID(oPart.ElementTypeID)
                                        If oElement.ElementType = "DDR-Parenthetical" Then
                                            oParagraph.Parenthetical2 = oPart.ScriptText
                                            If Not oPart Is oSceneCard.ScriptParts.Last Then
                                                oPart = oSceneCard.ScriptParts(oSceneCard.ScriptParts.IndexOf(oPart) + 1)
                                                oElement = _Screenplay.ElementForElementID(oPart.ElementTypeID)
                                                If oElement.ElementType = "DDR-Dialogue" Then
                                                    oParagraph.ParagraphText2 = oPart.ScriptText
                                                End If
                                            End If
                                        ElseIf oElement.ElementType = "DDR-Dialogue" Then
                                            'no parenthetical - use this element
                                            oParagraph.ParagraphText2 = oPart.ScriptText
                                        End If
                                    End If
                                End If
                            End If
                        End If
                        oParagraphs.Add(oParagraph)
                End Select
            Next
        Next

        'now that the paragraphs are prepared, run the report
        oReport = New rptShowScript
        Try
            oReport.Screenplay = _Screenplay
            oReport.Paragraphs = oParagraphs
            If gbDemo Then
                ' Only the demo build adds a watermark image to the report.
                oWatermark = New Resources.ResourceManager("RensaVan.Images", GetType(My.Resources.Images).Assembly)
                oReport.Watermark = CType(oWatermark.GetObject("DemoWatermarkBillboard"), Image)
            End If
            ' The report runs fully before the preview window is shown. Any error, including one
            ' in the preview, goes to the error dialog together with the database connection
            ' string.
            Call oReport.Run()
            oPreview = New frmReportPreview With {.Report = oReport}
            oPreview.Show()
        Catch ex As Exception
            With My.Forms.frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _Screenplay.Database.ConnectionString
                .ErrorMessage = "Error generating report " & oReport.Name & "."
                .ex = ex
                Call .ShowDialog()
            End With
        End Try

    End Sub

#End Region

End Class
