' Scales the main form's text and resizes the story board of the open screenplay. The font menu
' handler stores the chosen size level on _Screenplay, saves it unless the file is read-only, and
' then calls one setter per area of the form. Each setter reads that stored level, maps it to a
' point size (8.25, 9, 9.75 or 11.25, or 11 for the bold option buttons) and builds new fonts that
' keep the existing family and style. The board menu handlers change _Screenplay.BoardWidth and
' BoardHeight, holding them above minimums tied to the visible panel and the card height, then
' call RefreshTheBoard. All of them except fit to screen save afterwards.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form


#Region "EPP"
    ''' <summary>
    ''' Shared by the four font size menu items. Each item's Tag holds the FontSetting value it
    ''' stands for, and both the comparison and the assignment go through late binding on sender.
    ''' Clicking the item for the level already in use returns at once, so nothing is saved or
    ''' redrawn.
    ''' </summary>
    Private Sub mnuVFNormal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEPPFNormal.Click, mnuEPPFLarger.Click, mnuEPPFBigger.Click, mnuEPPFAsBig.Click
        If _Screenplay.StandardFontSetting = sender.tag Then Exit Sub

        _Screenplay.StandardFontSetting = sender.tag

        ' The level is saved before any control is restyled. If Save returns False the reason is
        ' shown, but the restyling below still runs. A read-only file is never saved, so the new
        ' level then lasts only for this session.
        Dim strError As String = String.Empty
        If _Screenplay.FileIsReadOnly = False Then
            If _Screenplay.Save(strError) = False Then
                ShowMessage("Unable to save the screenplay due to: " & strError, 1)
            End If
        End If

        ' All four checks are cleared here, and only the one matching the stored level is set
        ' again at the end, so the menu acts as a single-choice group.
        mnuEPPFNormal.Checked = False
        mnuEPPFLarger.Checked = False
        mnuEPPFBigger.Checked = False
        mnuEPPFAsBig.Checked = False

        ' Each setter reads _Screenplay.StandardFontSetting itself, so the level must be stored
        ' before these calls. LayoutLitterBox runs only after the label and text fonts have been
        ' replaced.
        SetBeatOptionsFont()
        SetLabelFont()
        SetTextFont()
        LayoutLitterBox()
        SetBeatsGridFont()
        SetCharactersGridFont()
        SetCharacterNeedsFixingGridFont()
        SetCharacterAttachmentsFont()
        SetLocationsGridFont()
        SetLocationAttachmentsFont()
        SetSetupsGridFont()
        SetPayoffsGridFont()
        ' Big scene cards are only refreshed in big scene mode. Any other control in
        ' pnlBoardContainer fails the type test and is skipped.
        If _BigSceneMode = True Then
            For Each ct In pnlBoardContainer.Controls
                If TypeOf ct Is RensaVan.BigSceneCard Then
                    CType(ct, RensaVan.BigSceneCard).ResetFonts()
                End If
            Next
        End If

        ' A level outside the four cases leaves every menu check cleared.
        Select Case _Screenplay.StandardFontSetting
            Case ScreenplayClasses.Screenplay.FontSetting.Normal : mnuEPPFNormal.Checked = True
            Case ScreenplayClasses.Screenplay.FontSetting.Larger : mnuEPPFLarger.Checked = True
            Case ScreenplayClasses.Screenplay.FontSetting.Bigger : mnuEPPFBigger.Checked = True
            Case ScreenplayClasses.Screenplay.FontSetting.AsBig : mnuEPPFAsBig.Checked = True
        End Select

    End Sub

    ''' <summary>
    ''' Walks the control tree below ObjectWithControls depth first, using late binding, and gives
    ''' font f to each control whose Tag text contains label. The test is a substring match, so a
    ''' tag holding both words would be hit by both the LabelFont and the TextFont passes. A matched
    ''' control gets the font, and its own children are not searched. An untagged or non-matching
    ''' control is descended into instead. One Font instance is shared by every matched control.
    ''' </summary>
    Private Sub SetFontForLabelInControl(ByVal f As Font, ByVal label As String, ByVal ObjectWithControls As Object)
        Dim p As Object

        For Each p In ObjectWithControls.controls
            If p.tag Is Nothing OrElse p.tag.ToString.Contains(label) = False Then
                SetFontForLabelInControl(f, label, p)
                Continue For
            End If

            If p.tag.ToString.Contains(label) Then p.font = f
        Next
    End Sub

    ''' <summary>
    ''' Unlike the other setters, this one uses a fixed bold Tahoma instead of copying a control's
    ''' family. Its largest level gives 11 points where the others give 11.25. A level outside the
    ''' four leaves f as Nothing, and Nothing is what the five option controls then receive.
    ''' </summary>
    Private Sub SetBeatOptionsFont()
        'set the font for the beat options
        Dim l As Font = lblTitle.Font
        Dim f As Font = Nothing

        Select Case _Screenplay.StandardFontSetting
            Case ScreenplayClasses.Screenplay.FontSetting.Normal : f = New Font("Tahoma", 8.25, FontStyle.Bold)
            Case ScreenplayClasses.Screenplay.FontSetting.Larger : f = New Font("Tahoma", 9, FontStyle.Bold)
            Case ScreenplayClasses.Screenplay.FontSetting.Bigger : f = New Font("Tahoma", 9.75, FontStyle.Bold)
            Case ScreenplayClasses.Screenplay.FontSetting.AsBig : f = New Font("Tahoma", 11, FontStyle.Bold)
            Case Else 'Do nothing
        End Select

        optBeats.Font = f
        optCharacters.Font = f
        optLocations.Font = f
        optSetups.Font = f
        optPayoffs.Font = f

    End Sub

    Private Sub SetLabelFont()
        'Sets the font for the labels
        'FontSize 1: 8.25, 2: 9, 3: 9.75, 4: 11.25
        Try
            ' lblTitle's current font is the template: its family and style are kept and only the
            ' size changes. For example, Bigger applied to a bold label gives the same family,
            ' still bold, at 9.75 points.
            With lblTitle.Font
                Dim f As Font = Nothing

                Select Case _Screenplay.StandardFontSetting
                    Case ScreenplayClasses.Screenplay.FontSetting.Normal : f = New Font(.FontFamily, 8.25, .Style)
                    Case ScreenplayClasses.Screenplay.FontSetting.Larger : f = New Font(.FontFamily, 9, .Style)
                    Case ScreenplayClasses.Screenplay.FontSetting.Bigger : f = New Font(.FontFamily, 9.75, .Style)
                    Case ScreenplayClasses.Screenplay.FontSetting.AsBig : f = New Font(.FontFamily, 11.25, .Style)
                    Case Else 'Do nothing
                End Select

                ' Applied from the form down to every control whose tag contains LabelFont,
                ' however deeply it is nested in panels or tabs.
                SetFontForLabelInControl(f, "LabelFont", Me)
            End With
        Catch ex As Exception
            ' Any exception raised while building or applying the font is reported through
            ' frmError together with the open file name. The handler that called this setter then
            ' goes on to the next one.
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _FileName
                .ErrorMessage = "Error setting label font."
                .ex = ex
                .ShowDialog()
            End With
        End Try

    End Sub

    Private Sub SetTextFont()
        'Sets the font for the text on frmMain
        'FontSize 1: 8.25, 2: 9, 3: 9.75, 4: 11.25
        Try
            ' Same scheme as the label setter. txtTitle's family and style are the template, and
            ' the result goes to every control tagged with TextFont; for example, Larger gives 9
            ' points.
            With txtTitle.Font
                Dim f As Font = Nothing

                Select Case _Screenplay.StandardFontSetting
                    Case ScreenplayClasses.Screenplay.FontSetting.Normal : f = New Font(.FontFamily, 8.25, .Style)
                    Case ScreenplayClasses.Screenplay.FontSetting.Larger : f = New Font(.FontFamily, 9, .Style)
                    Case ScreenplayClasses.Screenplay.FontSetting.Bigger : f = New Font(.FontFamily, 9.75, .Style)
                    Case ScreenplayClasses.Screenplay.FontSetting.AsBig : f = New Font(.FontFamily, 11.25, .Style)
                    Case Else 'Do nothing
                End Select

                SetFontForLabelInControl(f, "TextFont", Me)
            End With
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _FileName
                .ErrorMessage = "Error setting text font."
                .ex = ex
                .ShowDialog()
            End With
        End Try

    End Sub

    Private Sub SetBeatsGridFont()
        'Set the font for the beat data grid
        'FontSize 1: 8.25, 2: 9, 3: 9.75, 4: 11.25
        Try
            ' The normal and alternating row styles are rebuilt separately, each from its own
            ' current font, so a bold alternating row stays bold at the new size. If either style
            ' has no Font of its own, reading its family raises an exception, and the Catch below
            ' reports it.
            With grdBeats.DefaultCellStyle.Font
                Dim g As Font = grdBeats.AlternatingRowsDefaultCellStyle.Font
                Select Case _Screenplay.StandardFontSetting
                    Case ScreenplayClasses.Screenplay.FontSetting.Normal
                        grdBeats.DefaultCellStyle.Font = New Font(.FontFamily, 8.25, .Style)
                        grdBeats.AlternatingRowsDefaultCellStyle.Font = New Font(g.FontFamily, 8.25, g.Style)
                    Case ScreenplayClasses.Screenplay.FontSetting.Larger
                        grdBeats.DefaultCellStyle.Font = New Font(.FontFamily, 9, .Style)
                        grdBeats.AlternatingRowsDefaultCellStyle.Font = New Font(g.FontFamily, 9, g.Style)
                    Case ScreenplayClasses.Screenplay.FontSetting.Bigger
                        grdBeats.DefaultCellStyle.Font = New Font(.FontFamily, 9.75, .Style)
                        grdBeats.AlternatingRowsDefaultCellStyle.Font = New Font(g.FontFamily, 9.75, g.Style)
                    Case ScreenplayClasses.Screenplay.FontSetting.AsBig
                        grdBeats.DefaultCellStyle.Font = New Font(.FontFamily, 11.25, .Style)
                        grdBeats.AlternatingRowsDefaultCellStyle.Font = New Font(g.FontFamily, 11.25, g.Style)
                    Case Else 'Do nothing
                End Select

                ' Repaints the grid at once, so rows already drawn pick up the new size.
                grdBeats.Refresh()
            End With
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _FileName
                .ErrorMessage = "Error setting beats grid font."
                .ex = ex
                .ShowDialog()
            End With
        End Try

    End Sub

    Private Sub SetCharactersGridFont()
        'Set the font for the characters data grid
        'FontSize 1: 8.25, 2: 9, 3: 9.75, 4: 11.25
        Try
            ' Same two-style scheme as the beats grid, applied to grdCharacters. Both row styles
            ' receive the mapped size; for example, AsBig gives 11.25 points.
            With grdCharacters.DefaultCellStyle.Font
                Dim g As Font = grdCharacters.AlternatingRowsDefaultCellStyle.Font
                Select Case _Screenplay.StandardFontSetting
                    Case ScreenplayClasses.Screenplay.FontSetting.Normal
                        grdCharacters.DefaultCellStyle.Font = New Font(.FontFamily, 8.25, .Style)
                        grdCharacters.AlternatingRowsDefaultCellStyle.Font = New Font(g.FontFamily, 8.25, g.Style)
                    Case ScreenplayClasses.Screenplay.FontSetting.Larger
                        grdCharacters.DefaultCellStyle.Font = New Font(.FontFamily, 9, .Style)
                        grdCharacters.AlternatingRowsDefaultCellStyle.Font = New Font(g.FontFamily, 9, g.Style)
                    Case ScreenplayClasses.Screenplay.FontSetting.Bigger
                        grdCharacters.DefaultCellStyle.Font = New Font(.FontFamily, 9.75, .Style)
                        grdCharacters.AlternatingRowsDefaultCellStyle.Font = New Font(g.FontFamily, 9.75, g.Style)
                    Case ScreenplayClasses.Screenplay.FontSetting.AsBig
                        grdCharacters.DefaultCellStyle.Font = New Font(.FontFamily, 11.25, .Style)
                        grdCharacters.AlternatingRowsDefaultCellStyle.Font = New Font(g.FontFamily, 11.25, g.Style)
                    Case Else 'Do nothing
                End Select

                grdCharacters.Refresh()
            End With
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _FileName
                .ErrorMessage = "Error setting characters grid font."
                .ex = ex
                .ShowDialog()
            End With
        End Try

    End Sub

    Private Sub SetLocationsGridFont()
        'Set the font for the location data grid
        'FontSize 1: 8.25, 2: 9, 3: 9.75, 4: 11.25
        Try
            ' Same two-style scheme as the beats grid, applied to grdLocations, followed by a
            ' repaint.
            With grdLocations.DefaultCellStyle.Font
                Dim g As Font = grdLocations.AlternatingRowsDefaultCellStyle.Font
                Select Case _Screenplay.StandardFontSetting
                    Case ScreenplayClasses.Screenplay.FontSetting.Normal
                        grdLocations.DefaultCellStyle.Font = New Font(.FontFamily, 8.25, .Style)
                        grdLocations.AlternatingRowsDefaultCellStyle.Font = New Font(g.FontFamily, 8.25, g.Style)
                    Case ScreenplayClasses.Screenplay.FontSetting.Larger
                        grdLocations.DefaultCellStyle.Font = New Font(.FontFamily, 9, .Style)
                        grdLocations.AlternatingRowsDefaultCellStyle.Font = New Font(g.FontFamily, 9, g.Style)
                    Case ScreenplayClasses.Screenplay.FontSetting.Bigger
                        grdLocations.DefaultCellStyle.Font = New Font(.FontFamily, 9.75, .Style)
                        grdLocations.AlternatingRowsDefaultCellStyle.Font = New Font(g.FontFamily, 9.75, g.Style)
                    Case ScreenplayClasses.Screenplay.FontSetting.AsBig
                        grdLocations.DefaultCellStyle.Font = New Font(.FontFamily, 11.25, .Style)
                        grdLocations.AlternatingRowsDefaultCellStyle.Font = New Font(g.FontFamily, 11.25, g.Style)
                    Case Else 'Do nothing
                End Select

                grdLocations.Refresh()
            End With
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _FileName
                .ErrorMessage = "Error setting locations grid font."
                .ex = ex
                .ShowDialog()
            End With
        End Try

    End Sub

    Private Sub SetSetupsGridFont()
        'Set the font for the setup data grid
        'FontSize 1: 8.25, 2: 9, 3: 9.75, 4: 11.25
        Try
            With grdSetups.DefaultCellStyle.Font
                Dim g As Font = grdSetups.AlternatingRowsDefaultCellStyle.Font
                ' The size is chosen once into i and applied to both row styles. i starts at 0, so
                ' a level outside the four would pass 0 to New Font, which rejects sizes of zero
                ' or less. The resulting exception lands in the Catch and is reported. Unlike the
                ' beats, characters and locations grids, no Refresh call follows.
                Dim i As Single
                Select Case _Screenplay.StandardFontSetting
                    Case ScreenplayClasses.Screenplay.FontSetting.Normal : i = 8.25
                    Case ScreenplayClasses.Screenplay.FontSetting.Larger : i = 9
                    Case ScreenplayClasses.Screenplay.FontSetting.Bigger : i = 9.75
                    Case ScreenplayClasses.Screenplay.FontSetting.AsBig : i = 11.25
                    Case Else 'Do nothing
                End Select
                grdSetups.DefaultCellStyle.Font = New Font(.FontFamily, i, .Style)
                grdSetups.AlternatingRowsDefaultCellStyle.Font = New Font(g.FontFamily, i, g.Style)

            End With
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _FileName
                .ErrorMessage = "Error setting set-ups grid font."
                .ex = ex
                .ShowDialog()
            End With
        End Try

    End Sub

    Private Sub SetPayoffsGridFont()
        'Set the font for the pay-off data grid
        'FontSize 1: 8.25, 2: 9, 3: 9.75, 4: 11.25
        Try
            With grdPayoffs.DefaultCellStyle.Font
                Dim g As Font = grdPayoffs.AlternatingRowsDefaultCellStyle.Font
                ' Same single-size scheme as the set-ups grid. The size is chosen once and given
                ' to both the normal and the alternating row styles of grdPayoffs.
                Dim i As Single
                Select Case _Screenplay.StandardFontSetting
                    Case ScreenplayClasses.Screenplay.FontSetting.Normal : i = 8.25
                    Case ScreenplayClasses.Screenplay.FontSetting.Larger : i = 9
                    Case ScreenplayClasses.Screenplay.FontSetting.Bigger : i = 9.75
                    Case ScreenplayClasses.Screenplay.FontSetting.AsBig : i = 11.25
                    Case Else 'Do nothing
                End Select
                grdPayoffs.DefaultCellStyle.Font = New Font(.FontFamily, i, .Style)
                grdPayoffs.AlternatingRowsDefaultCellStyle.Font = New Font(g.FontFamily, i, g.Style)

            End With
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _FileName
                .ErrorMessage = "Error setting pay-offs grid font."
                .ex = ex
                .ShowDialog()
            End With
        End Try

    End Sub

    Private Sub SetCharacterNeedsFixingGridFont()
        'sets the font for the character needs fixing grid
        'FontSize 1: 8.25, 2: 9, 3: 9.75, 4: 11.25
        Try
            ' Only the default cell style of grdSixThings is resized; its alternating row style is
            ' left as it is. As in the set-ups setter, i stays 0 for an unknown level, and the
            ' failure goes to the Catch.
            With grdSixThings.DefaultCellStyle.Font
                Dim i As Single
                Select Case _Screenplay.StandardFontSetting
                    Case ScreenplayClasses.Screenplay.FontSetting.Normal
                        i = 8.25
                    Case ScreenplayClasses.Screenplay.FontSetting.Larger
                        i = 9
                    Case ScreenplayClasses.Screenplay.FontSetting.Bigger
                        i = 9.75
                    Case ScreenplayClasses.Screenplay.FontSetting.AsBig
                        i = 11.25
                    Case Else 'Do nothing
                End Select
                grdSixThings.DefaultCellStyle.Font = New Font(.FontFamily, i, .Style)
            End With
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _FileName
                .ErrorMessage = "Error setting character needs fixing grid font."
                .ex = ex
                .ShowDialog()
            End With
        End Try

    End Sub

    Private Sub SetCharacterAttachmentsFont()
        'sets the font for the character attachments grid
        'FontSize 1: 8.25, 2: 9, 3: 9.75, 4: 11.25
        Try
            ' Resizes only the default cell style of grdCharacterAttachments, keeping its family
            ' and style; for example, Normal gives 8.25 points.
            With grdCharacterAttachments.DefaultCellStyle.Font
                Dim i As Single
                Select Case _Screenplay.StandardFontSetting
                    Case ScreenplayClasses.Screenplay.FontSetting.Normal
                        i = 8.25
                    Case ScreenplayClasses.Screenplay.FontSetting.Larger
                        i = 9
                    Case ScreenplayClasses.Screenplay.FontSetting.Bigger
                        i = 9.75
                    Case ScreenplayClasses.Screenplay.FontSetting.AsBig
                        i = 11.25
                    Case Else 'Do nothing
                End Select
                grdCharacterAttachments.DefaultCellStyle.Font = New Font(.FontFamily, i, .Style)
            End With
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _FileName
                .ErrorMessage = "Error setting character attachments grid font."
                .ex = ex
                .ShowDialog()
            End With
        End Try

    End Sub

    Private Sub SetLocationAttachmentsFont()
        'sets the font for the location attachments grid
        'FontSize 1: 8.25, 2: 9, 3: 9.75, 4: 11.25
        Try
            ' Resizes only the default cell style of grdLocationAttachments, using the same
            ' mapping as the other attachment grid.
            With grdLocationAttachments.DefaultCellStyle.Font
                Dim i As Single
                Select Case _Screenplay.StandardFontSetting
                    Case ScreenplayClasses.Screenplay.FontSetting.Normal
                        i = 8.25
                    Case ScreenplayClasses.Screenplay.FontSetting.Larger
                        i = 9
                    Case ScreenplayClasses.Screenplay.FontSetting.Bigger
                        i = 9.75
                    Case ScreenplayClasses.Screenplay.FontSetting.AsBig
                        i = 11.25
                    Case Else 'Do nothing
                End Select
                grdLocationAttachments.DefaultCellStyle.Font = New Font(.FontFamily, i, .Style)
            End With
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _FileName
                .ErrorMessage = "Error setting location attachments grid font."
                .ex = ex
                .ShowDialog()
            End With
        End Try

    End Sub
#End Region

#Region "EPV - Board Resizing"
    ''' <summary>
    ''' Sizes the board to the visible area of pnlBoardContainer, which is the panel size minus the
    ''' scroll bar that takes space on that axis. Each dimension is only written when it differs.
    ''' RefreshTheBoard runs only if at least one of them changed, and nothing is saved here. The
    ''' width has no lower limit of its own.
    ''' </summary>
    Private Sub mnuVBRFitToScreen_Click(sender As Object, e As EventArgs) Handles mnuEPPSFitToScreen.Click
        Dim blnRefresh As Boolean = False
        Try
            If _Screenplay.BoardWidth <> pnlBoardContainer.Width - sbrBoardVertical.Width Then
                _Screenplay.BoardWidth = pnlBoardContainer.Width - sbrBoardVertical.Width
                blnRefresh = True
            End If

            If _Screenplay.BoardHeight <> pnlBoardContainer.Height - sbrBoardHorizontal.Height Then
                _Screenplay.BoardHeight = pnlBoardContainer.Height - sbrBoardHorizontal.Height
                ' Height floor: four rows of cards, each grown by the zoom percentage, plus 128.
                ' For example, with a card height of 100 and a BoardZoomFactor of 10, the floor is
                ' (100 + 100 * 0.1) * 4 + 128 = 568. A 500 pixel visible height is therefore
                ' raised to 568.
                If _Screenplay.BoardHeight < ((_BoardSections.STANDARDSCENECARDHEIGHT + (_BoardSections.STANDARDSCENECARDHEIGHT * (_Screenplay.BoardZoomFactor / 100))) * 4) + 128 Then
                    _Screenplay.BoardHeight = CInt(((_BoardSections.STANDARDSCENECARDHEIGHT + (_BoardSections.STANDARDSCENECARDHEIGHT * (_Screenplay.BoardZoomFactor / 100))) * 4) + 128)
                End If
                blnRefresh = True
            End If

            If blnRefresh = True Then
                RefreshTheBoard()
            End If
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _FileName
                .ErrorMessage = "Error fitting board to screen."
                .ex = ex
                .ShowDialog()
            End With
        End Try
    End Sub

    ''' <summary>
    ''' Shared by the grow width and shrink width items, and sender tells them apart. Growing
    ''' multiplies the width by 1.1 with no upper limit. Shrinking takes off 10 percent but never
    ''' goes below the visible panel width. CInt rounds to the nearest integer, and the steps are
    ''' not exact inverses: 1000 grows to 1100, and 1100 shrinks to 990.
    ''' </summary>
    Private Sub mnuVBRIncreaseWidth_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEPPSIncreaseWidth.Click, mnuEPPSDecreaseWidth.Click
        If sender Is mnuEPPSIncreaseWidth Then 'increase board width
            With _Screenplay
                .BoardWidth = CInt(.BoardWidth * 1.1)
            End With
        Else 'decrease board width
            With _Screenplay
                .BoardWidth = CInt(.BoardWidth - (.BoardWidth * 0.1))
                If .BoardWidth < pnlBoardContainer.Width - sbrBoardVertical.Width Then .BoardWidth = pnlBoardContainer.Width - sbrBoardVertical.Width
            End With
        End If

        ' The board is redrawn before saving, so a failed save still leaves the new size on screen
        ' for this session.
        RefreshTheBoard()

        Dim strError As String = String.Empty
        ' Unlike the font handler, an exception thrown by Save itself is caught here. The error
        ' report carries the screenplay database's connection string in place of the file name.
        Try
            If _Screenplay.FileIsReadOnly = False Then
                If _Screenplay.Save(strError) = False Then
                    ShowMessage("Unable to save screenplay due to: " & strError, 1)
                End If
            End If
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _Screenplay.Database.ConnectionString
                .ErrorMessage = "Error saving screenplay."
                .ex = ex
                .ShowDialog()
            End With
        End Try

    End Sub

    ''' <summary>
    ''' Shared by the grow height and shrink height items. Growing multiplies the height by 1.1 with
    ''' no limit. Shrinking removes 10 percent but is held at the same four-row floor that fit to
    ''' screen uses; for example, 568 for a card height of 100 at zoom 10.
    ''' </summary>
    Private Sub mnuVBRIncreaseHeight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEPPSIncreaseHeight.Click, mnuEPPSDecreaseHeight.Click
        If sender Is mnuEPPSIncreaseHeight Then 'increase board height
            With _Screenplay
                .BoardHeight = CInt(.BoardHeight * 1.1)
            End With
        Else 'decrease board height
            With _Screenplay
                .BoardHeight = CInt(.BoardHeight - (.BoardHeight * 0.1))
                If .BoardHeight < ((_BoardSections.STANDARDSCENECARDHEIGHT + (_BoardSections.STANDARDSCENECARDHEIGHT * (.BoardZoomFactor / 100))) * 4) + 128 Then
                    .BoardHeight = CInt(((_BoardSections.STANDARDSCENECARDHEIGHT + (_BoardSections.STANDARDSCENECARDHEIGHT * (.BoardZoomFactor / 100))) * 4) + 128)
                End If
            End With
        End If

        RefreshTheBoard()

        Dim strError As String = String.Empty
        Try
            If _Screenplay.FileIsReadOnly = False Then
                If _Screenplay.Save(strError) = False Then
                    ShowMessage("Unable to save screenplay due to: " & strError, 1)
                End If
            End If
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _Screenplay.Database.ConnectionString
                .ErrorMessage = "Error saving screenplay."
                .ex = ex
                .ShowDialog()
            End With
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the default board size from the card dimensions. The extra height per card row
    ''' depends on the zoom level: 25, 27, 30 or 34, and 0 for any other value. With a card height
    ''' of 100 at the Normal level, the height is 100 * 4 + 20 + 25 * 4 = 520.
    ''' </summary>
    Private Sub mnuVBRRestoreDefaults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEPPSRestoreDefaults.Click
        Dim lngAddHeight As Short = 0
        Select Case _Screenplay.BoardZoomFactor
            Case ScreenplayClasses.Screenplay.ZoomLevel.Normal : lngAddHeight = 25
            Case ScreenplayClasses.Screenplay.ZoomLevel.Larger : lngAddHeight = 27
            Case ScreenplayClasses.Screenplay.ZoomLevel.Bigger : lngAddHeight = 30
            Case ScreenplayClasses.Screenplay.ZoomLevel.AsBig : lngAddHeight = 34
            Case Else 'Do nothing
        End Select

        With _Screenplay
            .BoardHeight = (_BoardSections.STANDARDSCENECARDHEIGHT * 4) + 20 + (lngAddHeight * 4)
            If .BoardHeight < ((_BoardSections.STANDARDSCENECARDHEIGHT * 4) + 20 + (lngAddHeight * 4)) Then
                .BoardHeight = (_BoardSections.STANDARDSCENECARDHEIGHT * 4) + 20 + (lngAddHeight * 4)
            End If
            ' Ten cards across plus 8; for example, a card width of 150 gives 1508. If the visible
            ' panel is wider than that, the panel width is used instead, so the default board
            ' never leaves a gap on the right.
            .BoardWidth = (_BoardSections.STANDARDSCENECARDWIDTH * 10) + 8
            If .BoardWidth < pnlBoardContainer.Width - sbrBoardVertical.Width Then .BoardWidth = pnlBoardContainer.Width - sbrBoardVertical.Width
        End With

        ' The board is redrawn, and then the new size is saved under the same read-only and error
        ' rules as the grow and shrink handlers.
        RefreshTheBoard()

        Dim strError As String = String.Empty
        Try
            If _Screenplay.FileIsReadOnly = False Then
                If _Screenplay.Save(strError) = False Then
                    ShowMessage("Unable to save screenplay due to: " & strError, 1)
                End If
            End If
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _Screenplay.Database.ConnectionString
                .ErrorMessage = "Error saving screenplay."
                .ex = ex
                .ShowDialog()
            End With
        End Try
    End Sub
#End Region

End Class
