' Rebuilds the litter box as one column, 278 pixels wide, holding the litter-box scene cards under
' five white headings and the beat labels between them. LayoutLitterBox releases the earlier
' layout's labels, sorts _Screenplay.LitterBoxCards in place, and then stacks spacers, headings,
' beat labels and card controls by moving a running top down the panel. Card controls come from
' _SceneCardControls and are reused across layouts, and headings and beat labels take their text
' from _BoardSections. The column's final height sets the litter-box scroll bar ranges. Every
' label is hooked to grdBeats_MouseEnter, which records the control under the pointer in
' _MouseOverControl and focuses a grid or scroll bar so the mouse wheel acts on it.
Imports RensaVan.GeneralClasses
Imports RensaVan.ScreenplayClasses

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Shared Members"

#End Region

#Region "Controls"

#End Region

#Region "Public Methods"

    Public Sub LayoutLitterBox()

        Try
            ' Scene card controls are only detached from the panel, not disposed, because they
            ' stay in _SceneCardControls and are placed again further down.
            For Each sceneCardPair In _SceneCardControls
                If sceneCardPair.Value.SceneCard.OnBoard = 2 Then
                    pnlLitterBox.Controls.Remove(sceneCardPair.Value)
                End If
            Next

            ' Labels from an earlier layout are released here, and the fonts made for the white
            ' section headings with them. Beat labels share the title label's font and spacers use
            ' the panel's.
            Dim oldLabels As New List(Of Label)
            ' The labels are copied to a separate list first: disposing a control also takes it
            ' out of its parent's Controls, and doing that while this loop walks the collection
            ' would change the collection under it.
            For Each ctl As Control In pnlLitterBox.Controls
                If TypeOf ctl Is Label Then oldLabels.Add(DirectCast(ctl, Label))
            Next
            For Each oldLabel As Label In oldLabels
                ' The font and the background colour are both read before Dispose, so the decision
                ' to free the font does not depend on a control that has already been torn down.
                Dim oldFont As Font = oldLabel.Font
                Dim ownsFont As Boolean = oldLabel.BackColor = Color.White
                oldLabel.Dispose()
                If ownsFont Then oldFont.Dispose()
            Next

            ' Clear removes the remaining children, scene cards included, without disposing them,
            ' so the panel starts empty for the rebuild.
            pnlLitterBox.Controls.Clear()

            ' Every row uses this width and Left 0, so the litter box is a single column.
            Dim intWidth As Integer = 278
            ' The running top is a Short, so the whole column has to fit within 32767 pixels. With
            ' no cards, the five heading blocks (spacer 8 + heading 35 + spacer 8 = 51 each) and
            ' seventeen 20-pixel beat labels give 255 + 340 = 595.
            Dim shtCurrentTop As Short = 0

            ' The sort is done in place on the screenplay's own list. Within each beat, cards are
            ' stacked in the order this comparison leaves them.
            _Screenplay.LitterBoxCards.Sort(AddressOf SortSceneCardsByLocation)

            Dim lblSpacer As New Label
            lblSpacer.Top = shtCurrentTop
            lblSpacer.Left = 0
            lblSpacer.Width = intWidth
            lblSpacer.Height = 8
            lblSpacer.BackColor = STCBACKGROUNDCOLOR
            lblSpacer.BorderStyle = BorderStyle.FixedSingle
            lblSpacer.Text = String.Empty
            shtCurrentTop += 8

            ' Every generated label is joined to the same MouseEnter handler. Since a label is
            ' neither a grid nor a scroll bar, the handler only records it as the control under
            ' the pointer.
            AddHandler lblSpacer.MouseEnter, AddressOf grdBeats_MouseEnter

            pnlLitterBox.Controls.Add(lblSpacer)

            ' Clearing the local reference leaves the label alive, because the panel now holds it.
            ' The variable is then reused for the next spacer.
            lblSpacer = Nothing

            Dim lblTitle As New Label
            lblTitle.Top = shtCurrentTop
            lblTitle.Left = 0
            lblTitle.Width = intWidth
            lblTitle.Height = 35
            ' Each heading gets a new Regular font copied from the form's own title label, not
            ' from this local one. That font belongs to the heading and is freed on the next
            ' layout, because headings are the only labels given a white background.
            lblTitle.Font = New Font(Me.lblTitle.Font, FontStyle.Regular)
            lblTitle.BackColor = System.Drawing.Color.White
            lblTitle.ForeColor = Color.Black
            lblTitle.Text = _BoardSections.Section1Label
            lblTitle.TextAlign = ContentAlignment.MiddleCenter
            lblTitle.BorderStyle = BorderStyle.FixedSingle
            shtCurrentTop += 35

            AddHandler lblTitle.MouseEnter, AddressOf grdBeats_MouseEnter

            pnlLitterBox.Controls.Add(lblTitle)

            lblTitle = Nothing

            lblSpacer = New Label
            lblSpacer.Top = shtCurrentTop
            lblSpacer.Left = 0
            lblSpacer.Width = intWidth
            lblSpacer.Height = 8
            lblSpacer.BackColor = STCBACKGROUNDCOLOR
            lblSpacer.BorderStyle = BorderStyle.FixedSingle
            lblSpacer.Text = String.Empty
            shtCurrentTop += 8

            AddHandler lblSpacer.MouseEnter, AddressOf grdBeats_MouseEnter

            pnlLitterBox.Controls.Add(lblSpacer)

            lblSpacer = Nothing

            ' These two variables are reused by every beat loop below. Each is set to Nothing once
            ' its control has been added.
            Dim lblBeat As Label = Nothing
            Dim sceneCardControl As SceneCard = Nothing

            ' Beats 1 to 7 sit under the first heading. Each beat gets a label, followed by the
            ' cards whose CurrentBeatSection equals that beat number.
            For counter As Short = 1 To 7
                lblBeat = New Label
                lblBeat.Top = shtCurrentTop
                lblBeat.Left = 0
                lblBeat.Width = intWidth
                lblBeat.Height = 20
                lblBeat.BorderStyle = BorderStyle.FixedSingle
                lblBeat.BackColor = STCBACKGROUNDCOLOR
                lblBeat.ForeColor = Color.White
                ' Beat labels share the form title's font object instead of owning a copy, so the
                ' cleanup above leaves that font alone.
                lblBeat.Font = Me.lblTitle.Font
                lblBeat.Text = _BoardSections.BeatLabelForBoardBeat(counter)
                lblBeat.TextAlign = ContentAlignment.MiddleCenter
                shtCurrentTop += 20

                AddHandler lblBeat.MouseEnter, AddressOf grdBeats_MouseEnter

                pnlLitterBox.Controls.Add(lblBeat)

                lblBeat = Nothing

                ' Every beat makes one pass over the whole sorted list. A card is placed only if
                ' its CurrentBeatSection is one of the beat numbers these four loops visit (1–7,
                ' 9–12, 14–17, 19–20). A card with any other value gets no place in the column.
                For Each lbCard As ScreenplayClasses.SceneCard In _Screenplay.LitterBoxCards
                    If lbCard.CurrentBeatSection = counter Then
                        ' Each litter-box card must already have a control in _SceneCardControls
                        ' under its SceneCardID. The same control object is moved here on every
                        ' layout.
                        sceneCardControl = _SceneCardControls(lbCard.SceneCardID)
                        ' The card data and board sections are assigned before
                        ' ConfigureIndicators, which runs after them.
                        sceneCardControl.SceneCard = lbCard
                        sceneCardControl.BoardSections = _BoardSections
                        sceneCardControl.Left = 0
                        sceneCardControl.Top = shtCurrentTop
                        sceneCardControl.Width = intWidth
                        ' ResumeLayout(True) runs the control's layout at the width just set,
                        ' before its indicators are configured and it joins the panel.
                        sceneCardControl.ResumeLayout(True)
                        sceneCardControl.ConfigureIndicators()
                        pnlLitterBox.Controls.Add(sceneCardControl)
                        sceneCardControl.picThumbTack.Refresh()
                        ' Height is read after the card has been configured and added, so the next
                        ' row starts just below the card, whatever its height.
                        shtCurrentTop += sceneCardControl.Height
                        sceneCardControl = Nothing
                    End If
                Next
            Next

            ' A spacer, a white heading and another spacer make a 51-pixel block that opens each
            ' later section, the same as at the top.
            lblSpacer = New Label
            lblSpacer.Top = shtCurrentTop
            lblSpacer.Left = 0
            lblSpacer.Width = intWidth
            lblSpacer.Height = 8
            lblSpacer.BackColor = STCBACKGROUNDCOLOR
            lblSpacer.BorderStyle = BorderStyle.FixedSingle
            lblSpacer.Text = String.Empty
            shtCurrentTop += 8
            AddHandler lblSpacer.MouseEnter, AddressOf grdBeats_MouseEnter
            pnlLitterBox.Controls.Add(lblSpacer)
            lblSpacer = Nothing

            lblTitle = New Label
            lblTitle.Top = shtCurrentTop
            lblTitle.Left = 0
            lblTitle.Width = intWidth
            lblTitle.Height = 35
            lblTitle.Font = New Font(Me.lblTitle.Font, FontStyle.Regular)
            lblTitle.BackColor = System.Drawing.Color.White
            lblTitle.ForeColor = Color.Black
            ' The second heading comes from Section2Label and is followed by beats 9 to 12.
            lblTitle.Text = _BoardSections.Section2Label
            lblTitle.TextAlign = ContentAlignment.MiddleCenter
            lblTitle.BorderStyle = BorderStyle.FixedSingle
            shtCurrentTop += 35

            AddHandler lblTitle.MouseEnter, AddressOf grdBeats_MouseEnter
            pnlLitterBox.Controls.Add(lblTitle)
            lblTitle = Nothing

            '' seperator
            lblSpacer = New Label
            lblSpacer.Top = shtCurrentTop
            lblSpacer.Left = 0
            lblSpacer.Width = intWidth
            lblSpacer.Height = 8
            lblSpacer.BackColor = STCBACKGROUNDCOLOR
            lblSpacer.BorderStyle = BorderStyle.FixedSingle
            lblSpacer.Text = String.Empty
            shtCurrentTop += 8
            AddHandler lblSpacer.MouseEnter, AddressOf grdBeats_MouseEnter
            pnlLitterBox.Controls.Add(lblSpacer)
            lblSpacer = Nothing

            ' This loop repeats the beat-and-cards pattern of the first section for beats 9 to 12.
            For counter As Short = 9 To 12
                lblBeat = New Label
                lblBeat.Top = shtCurrentTop
                lblBeat.Left = 0
                lblBeat.Width = intWidth
                lblBeat.Height = 20
                lblBeat.BorderStyle = BorderStyle.FixedSingle
                lblBeat.BackColor = STCBACKGROUNDCOLOR
                lblBeat.ForeColor = Color.White
                lblBeat.Font = Me.lblTitle.Font
                lblBeat.Text = _BoardSections.BeatLabelForBoardBeat(counter)
                lblBeat.TextAlign = ContentAlignment.MiddleCenter
                shtCurrentTop += 20

                AddHandler lblBeat.MouseEnter, AddressOf grdBeats_MouseEnter

                pnlLitterBox.Controls.Add(lblBeat)

                lblBeat = Nothing

                For Each lbCard As ScreenplayClasses.SceneCard In _Screenplay.LitterBoxCards
                    If lbCard.CurrentBeatSection = counter Then
                        sceneCardControl = _SceneCardControls(lbCard.SceneCardID)
                        sceneCardControl.SceneCard = lbCard
                        sceneCardControl.BoardSections = _BoardSections
                        sceneCardControl.Left = 0
                        sceneCardControl.Top = shtCurrentTop
                        sceneCardControl.Width = intWidth
                        sceneCardControl.ResumeLayout(True)
                        sceneCardControl.ConfigureIndicators()
                        pnlLitterBox.Controls.Add(sceneCardControl)
                        sceneCardControl.picThumbTack.Refresh()
                        shtCurrentTop += sceneCardControl.Height
                        sceneCardControl = Nothing
                    End If
                Next
            Next

            '' seperator
            lblSpacer = New Label
            lblSpacer.Top = shtCurrentTop
            lblSpacer.Left = 0
            lblSpacer.Width = intWidth
            lblSpacer.Height = 8
            lblSpacer.BackColor = STCBACKGROUNDCOLOR
            lblSpacer.BorderStyle = BorderStyle.FixedSingle
            lblSpacer.Text = String.Empty
            shtCurrentTop += 8
            AddHandler lblSpacer.MouseEnter, AddressOf grdBeats_MouseEnter
            pnlLitterBox.Controls.Add(lblSpacer)
            lblSpacer = Nothing

            ' The third heading comes from Section3Label and leads beats 14 to 17.
            lblTitle = New Label
            lblTitle.Top = shtCurrentTop
            lblTitle.Left = 0
            lblTitle.Width = intWidth
            lblTitle.Height = 35
            lblTitle.Font = New Font(Me.lblTitle.Font, FontStyle.Regular)
            lblTitle.BackColor = System.Drawing.Color.White
            lblTitle.ForeColor = Color.Black
            lblTitle.Text = _BoardSections.Section3Label
            lblTitle.TextAlign = ContentAlignment.MiddleCenter
            lblTitle.BorderStyle = BorderStyle.FixedSingle
            shtCurrentTop += 35
            AddHandler lblTitle.MouseEnter, AddressOf grdBeats_MouseEnter
            pnlLitterBox.Controls.Add(lblTitle)
            lblTitle = Nothing

            '' seperator
            lblSpacer = New Label
            lblSpacer.Top = shtCurrentTop
            lblSpacer.Left = 0
            lblSpacer.Width = intWidth
            lblSpacer.Height = 8
            lblSpacer.BackColor = STCBACKGROUNDCOLOR
            lblSpacer.BorderStyle = BorderStyle.FixedSingle
            lblSpacer.Text = String.Empty
            shtCurrentTop += 8
            AddHandler lblSpacer.MouseEnter, AddressOf grdBeats_MouseEnter
            pnlLitterBox.Controls.Add(lblSpacer)
            lblSpacer = Nothing

            ' Beats 14 to 17 follow the same pattern. This loop does not refresh the thumb tack
            ' after adding a card.
            For counter As Short = 14 To 17
                lblBeat = New Label
                lblBeat.Top = shtCurrentTop
                lblBeat.Left = 0
                lblBeat.Width = intWidth
                lblBeat.Height = 20
                lblBeat.BorderStyle = BorderStyle.FixedSingle
                lblBeat.BackColor = STCBACKGROUNDCOLOR
                lblBeat.ForeColor = Color.White
                lblBeat.Font = Me.lblTitle.Font
                lblBeat.Text = _BoardSections.BeatLabelForBoardBeat(counter)
                lblBeat.TextAlign = ContentAlignment.MiddleCenter
                shtCurrentTop += 20
                AddHandler lblBeat.MouseEnter, AddressOf grdBeats_MouseEnter
                pnlLitterBox.Controls.Add(lblBeat)
                lblBeat = Nothing

                For Each lbCard As ScreenplayClasses.SceneCard In _Screenplay.LitterBoxCards
                    If lbCard.CurrentBeatSection = counter Then
                        sceneCardControl = _SceneCardControls(lbCard.SceneCardID)
                        sceneCardControl.SceneCard = lbCard
                        sceneCardControl.BoardSections = _BoardSections
                        sceneCardControl.Left = 0
                        sceneCardControl.Top = shtCurrentTop
                        sceneCardControl.Width = intWidth
                        sceneCardControl.ResumeLayout(True)
                        sceneCardControl.ConfigureIndicators()
                        pnlLitterBox.Controls.Add(sceneCardControl)
                        shtCurrentTop += sceneCardControl.Height
                        sceneCardControl = Nothing
                    End If
                Next
            Next

            '' seperator
            lblSpacer = New Label
            lblSpacer.Top = shtCurrentTop
            lblSpacer.Left = 0
            lblSpacer.Width = intWidth
            lblSpacer.Height = 8
            lblSpacer.BackColor = STCBACKGROUNDCOLOR
            lblSpacer.BorderStyle = BorderStyle.FixedSingle
            lblSpacer.Text = String.Empty
            shtCurrentTop += 8
            AddHandler lblSpacer.MouseEnter, AddressOf grdBeats_MouseEnter
            pnlLitterBox.Controls.Add(lblSpacer)
            lblSpacer = Nothing

            ' The fourth heading comes from Section4Label and leads beats 19 and 20.
            lblTitle = New Label
            lblTitle.Top = shtCurrentTop
            lblTitle.Left = 0
            lblTitle.Width = intWidth
            lblTitle.Height = 35
            lblTitle.Font = New Font(Me.lblTitle.Font, FontStyle.Regular)
            lblTitle.BackColor = System.Drawing.Color.White
            lblTitle.ForeColor = Color.Black
            lblTitle.Text = _BoardSections.Section4Label
            lblTitle.TextAlign = ContentAlignment.MiddleCenter
            lblTitle.BorderStyle = BorderStyle.FixedSingle
            shtCurrentTop += 35
            AddHandler lblTitle.MouseEnter, AddressOf grdBeats_MouseEnter
            pnlLitterBox.Controls.Add(lblTitle)
            lblTitle = Nothing

            '' seperator
            lblSpacer = New Label
            lblSpacer.Top = shtCurrentTop
            lblSpacer.Left = 0
            lblSpacer.Width = intWidth
            lblSpacer.Height = 8
            lblSpacer.BackColor = STCBACKGROUNDCOLOR
            lblSpacer.BorderStyle = BorderStyle.FixedSingle
            lblSpacer.Text = String.Empty
            shtCurrentTop += 8
            AddHandler lblSpacer.MouseEnter, AddressOf grdBeats_MouseEnter
            pnlLitterBox.Controls.Add(lblSpacer)
            lblSpacer = Nothing

            ' Only two beats, 19 and 20, are laid out under the fourth heading.
            For counter As Short = 19 To 20
                lblBeat = New Label
                lblBeat.Top = shtCurrentTop
                lblBeat.Left = 0
                lblBeat.Width = intWidth
                lblBeat.Height = 20
                lblBeat.BorderStyle = BorderStyle.FixedSingle
                lblBeat.BackColor = STCBACKGROUNDCOLOR
                lblBeat.ForeColor = Color.White
                lblBeat.Font = Me.lblTitle.Font
                lblBeat.Text = _BoardSections.BeatLabelForBoardBeat(counter)
                lblBeat.TextAlign = ContentAlignment.MiddleCenter
                shtCurrentTop += 20
                AddHandler lblBeat.MouseEnter, AddressOf grdBeats_MouseEnter
                pnlLitterBox.Controls.Add(lblBeat)
                lblBeat = Nothing

                For Each lbCard As ScreenplayClasses.SceneCard In _Screenplay.LitterBoxCards
                    If lbCard.CurrentBeatSection = counter Then
                        sceneCardControl = _SceneCardControls(lbCard.SceneCardID)
                        sceneCardControl.SceneCard = lbCard
                        sceneCardControl.BoardSections = _BoardSections
                        sceneCardControl.Left = 0
                        sceneCardControl.Top = shtCurrentTop
                        sceneCardControl.Width = intWidth
                        sceneCardControl.ResumeLayout(True)
                        sceneCardControl.ConfigureIndicators()
                        pnlLitterBox.Controls.Add(sceneCardControl)
                        shtCurrentTop += sceneCardControl.Height
                        sceneCardControl = Nothing
                    End If
                Next
            Next

            '' seperator
            lblSpacer = New Label
            lblSpacer.Top = shtCurrentTop
            lblSpacer.Left = 0
            lblSpacer.Width = intWidth
            lblSpacer.Height = 8
            lblSpacer.BackColor = STCBACKGROUNDCOLOR
            lblSpacer.BorderStyle = BorderStyle.FixedSingle
            lblSpacer.Text = String.Empty
            shtCurrentTop += 8
            AddHandler lblSpacer.MouseEnter, AddressOf grdBeats_MouseEnter
            pnlLitterBox.Controls.Add(lblSpacer)
            lblSpacer = Nothing

            lblTitle = New Label
            lblTitle.Top = shtCurrentTop
            lblTitle.Left = 0
            lblTitle.Width = intWidth
            lblTitle.Height = 35
            lblTitle.Font = New Font(Me.lblTitle.Font, FontStyle.Regular)
            lblTitle.BackColor = System.Drawing.Color.White
            lblTitle.ForeColor = Color.Black
            ' The last heading takes its text from beat label 21, not from a section label. No
            ' beat labels or cards are placed under it.
            lblTitle.Text = _BoardSections.BeatLabelForBoardBeat(21)
            lblTitle.TextAlign = ContentAlignment.MiddleCenter
            lblTitle.BorderStyle = BorderStyle.FixedSingle
            shtCurrentTop += 35
            AddHandler lblTitle.MouseEnter, AddressOf grdBeats_MouseEnter
            pnlLitterBox.Controls.Add(lblTitle)
            lblTitle = Nothing

            '' end the board
            lblSpacer = New Label
            ' A final 8-pixel spacer closes the column. Its bottom edge is the total height used
            ' just below.
            lblSpacer.Top = shtCurrentTop
            lblSpacer.Left = 0
            lblSpacer.Width = intWidth
            lblSpacer.Height = 8
            lblSpacer.BackColor = STCBACKGROUNDCOLOR
            lblSpacer.BorderStyle = BorderStyle.FixedSingle
            lblSpacer.Text = String.Empty
            shtCurrentTop += 8
            AddHandler lblSpacer.MouseEnter, AddressOf grdBeats_MouseEnter
            pnlLitterBox.Controls.Add(lblSpacer)
            lblSpacer = Nothing

            ' The panel is made exactly as tall as the column, so it can be taller than the
            ' visible area. The scroll bar values set below describe how far it can move.
            pnlLitterBox.Height = shtCurrentTop

            ' The range is first set to 0–1000. Its real Maximum is set only after SmallChange and
            ' LargeChange have been worked out.
            sbrLitterBoxVertical.Minimum = 0
            sbrLitterBoxVertical.Maximum = 1000

            ' The step sizes come from the split container's lower pane less 25 pixels. A pane
            ' under 25 pixels tall gets steps of 0.
            If splBoard.Panel2.Height < 25 Then
                sbrLitterBoxVertical.SmallChange = 0
                sbrLitterBoxVertical.LargeChange = 0
            Else
                ' CInt rounds halves to the even number. A 430-pixel pane gives SmallChange 405 /
                ' 20 = 20.25, which becomes 20, and LargeChange 405 / 10 = 40.5, which becomes 40.
                sbrLitterBoxVertical.SmallChange = CInt((splBoard.Panel2.Height - 25) / 20)
                sbrLitterBoxVertical.LargeChange = CInt((splBoard.Panel2.Height - 25) / 10)
            End If

            ' A column shorter than the scroll bar gets a Maximum of 0, leaving nothing to scroll.
            If pnlLitterBox.Height - sbrLitterBoxVertical.Height < 0 Then
                sbrLitterBoxVertical.Maximum = 0
            Else
                ' A WinForms scroll bar can only reach Maximum − LargeChange + 1, so LargeChange −
                ' 1 is added back. Example: a 595-pixel panel, 400-pixel bar, LargeChange 40 and
                ' 17-pixel horizontal bar give 251, so Value reaches 212, which is the 195-pixel
                ' overflow plus the horizontal bar's height.
                sbrLitterBoxVertical.Maximum = pnlLitterBox.Height - sbrLitterBoxVertical.Height + sbrLitterBoxVertical.LargeChange + sbrLitterBoxHorizontal.Height - 1
            End If

            If pnlLitterBox.Width - sbrLitterBoxHorizontal.Width < 0 Then
                sbrLitterBoxHorizontal.Maximum = 0
            Else
                ' The horizontal range is the amount by which the panel is wider than the
                ' horizontal scroll bar, or 0 if it is not wider.
                sbrLitterBoxHorizontal.Maximum = pnlLitterBox.Width - sbrLitterBoxHorizontal.Width
            End If

            ' Each rebuild returns the view to the top of the column.
            sbrLitterBoxVertical.Value = 0
            ' The panel's Top is the scroll bar's Top minus Value. With Value 0, the column starts
            ' level with the top of the vertical bar.
            pnlLitterBox.Top = (sbrLitterBoxVertical.Value * -1) + sbrLitterBoxVertical.Top

        Catch ex As Exception
            ' Any failure during the rebuild goes to the error dialog. The layout stops at that
            ' point and keeps whatever rows were added before the failure.
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _FileName
                .ErrorMessage = "Error configuring the litter box."
                .ex = ex
                .ShowDialog()
            End With
        End Try

    End Sub

    ''' <summary>
    ''' Joined to the MouseEnter of the grids, the board, the litter box and its rows, the general
    ''' notes and their scroll bars. The part under the pointer is remembered, and a grid or scroll
    ''' bar there takes the focus unless it holds it already, so the mouse wheel scrolls what the
    ''' pointer is over.
    ''' </summary>
    Private Sub grdBeats_MouseEnter(sender As Object, e As EventArgs) Handles grdBeats.MouseEnter, grdCharacters.MouseEnter, pnlBoard.MouseEnter, pnlBoardContainer.MouseEnter, pnlGeneralNotes.MouseEnter, pnlLitterBox.MouseEnter, splBoard.MouseEnter, sbrBoardHorizontal.MouseEnter, sbrBoardVertical.MouseEnter, sbrGeneralNotesVertical.MouseEnter, sbrListViewVertical.MouseEnter, sbrLitterBoxHorizontal.MouseEnter, sbrLitterBoxVertical.MouseEnter
        ' The sender is stored as a plain Object, so any hooked control can be recorded, including
        ' the generated litter-box labels.
        _MouseOverControl = sender
        If (TypeOf sender Is DataGridView OrElse TypeOf sender Is ScrollBar) AndAlso Not CType(sender, Control).ContainsFocus Then CType(sender, Control).Focus()
    End Sub

#End Region

End Class
