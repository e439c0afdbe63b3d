' Lays out a story board driven by a page count: the PageCount setter splits the pages into four
' sections, and the remaining members read those bounds. Board beat numbers 1-7, 9-12, 14-17 and
' 19-20 fall in sections 1 to 4. The numbers 0, 8, 13 and 18 only appear as act headers in
' BeatLabelForBoardBeat. Each beat maps to a page range, a label and a card position on a panel
' whose size and zoom factor the caller sets. Page ranges come from fixed fractions of each
' section, while card positions use a separate table of fractions of the row width. PageCount must
' be assigned before page or label members are read, and the panel size and zoom before geometry
' is asked for, because unset fields stay 0.
Namespace GeneralClasses
Public Class BoardSections
    ''' <summary>
    ''' Total page count; assigning it through PageCount is the only step that recomputes the eight
    ''' section bounds below.
    ''' </summary>
    Private _PageCount As Int16
    ''' <summary>
    ''' Inclusive first and last page of each of the four board sections, all written by the
    ''' PageCount setter; section 1 is always set to start at page 1.
    ''' </summary>
    Private _Section1From As Int16
    Private _Section1To As Int16
    Private _Section2From As Int16
    Private _Section2To As Int16
    Private _Section3From As Int16
    Private _Section3To As Int16
    Private _Section4From As Int16
    Private _Section4To As Int16
    ''' <summary>
    ''' Panel size read by every geometry method at call time; with a width of 0 at zoom 1,
    ''' BoardWidthForSection gives 0 - 250 - 8 = -258.
    ''' </summary>
    Private _BoardPanelWidth As Integer
    Private _BoardPanelHeight As Integer
    ''' <summary>
    ''' Zoom level 1 to 4 that selects the card size; other values make both card-size properties
    ''' return 0.
    ''' </summary>
    Private _BoardZoomFactor As Int16

    ''' <summary>
    ''' Card width grows with zoom (250, 272, 295 and 340 for factors 1 to 4); any other factor
    ''' leaves the Select without a Return, so the property yields 0.
    ''' </summary>
    ReadOnly Property STANDARDSCENECARDWIDTH As Int16
        Get
            Select Case _BoardZoomFactor
                Case 1
                    Return 250

                Case 2
                    Return 272

                Case 3
                    Return 295

                Case 4
                    Return 340

            End Select
        End Get
    End Property
    ''' <summary>
    ''' Card height for each zoom factor, about 0.59 of the width at every level (148/250 at zoom
    ''' 1); unmatched factors likewise yield 0.
    ''' </summary>
    ReadOnly Property STANDARDSCENECARDHEIGHT As Int16
        Get
            Select Case _BoardZoomFactor
                Case 1
                    Return 148

                Case 2
                    Return 162

                Case 3
                    Return 176

                Case 4
                    Return 202

            End Select
        End Get
    End Property
    ''' <summary>
    ''' Setting the page count rebuilds all section bounds in one pass, and reading it has no side
    ''' effect; the later steps depend on fields assigned earlier in the same pass.
    ''' </summary>
    Property PageCount As Int16
        Get
            Return _PageCount
        End Get
        Set(ByVal value As Int16)
            ' With PageCount 0 the formulas give Section2To 0, Section2From 1, Section3To 0,
            ' Section4From 1 and Section4To 0, so every range ends before it starts.
            _PageCount = value

            _Section1From = 1
            ' Section 2 ends at the rounded halfway page, so sections 1 and 2 together cover the
            ' first half; for example, 110 pages give Int(55.5) = 55.
            _Section2To = Int((_PageCount * 0.5) + 0.5)
            _Section3From = _Section2To + 1

            ' Section 1 takes about 45% of that first half: Int(55*0.45+0.5) = Int(25.25) = 25,
            ' which leaves pages 26-55 for section 2.
            _Section1To = Int((_Section2To * 0.45) + 0.5)
            _Section2From = _Section1To + 1
            ' Section 3 gets exactly the same length as section 2, so with 110 pages it runs from
            ' 56 to 56+(55-26) = 85 and section 4 keeps 86-110.
            _Section3To = _Section3From + (_Section2To - _Section2From)
            _Section4From = _Section3To + 1
            _Section4To = _PageCount
        End Set
    End Property
    ''' <summary>
    ''' Read-only views of the bounds fixed by the PageCount setter; nothing else in the class
    ''' writes them.
    ''' </summary>
    ReadOnly Property Section1From As Int16
        Get
            Return _Section1From
        End Get
    End Property
    ReadOnly Property Section1To As Int16
        Get
            Return _Section1To
        End Get
    End Property
    ReadOnly Property Section2From As Int16
        Get
            Return _Section2From
        End Get
    End Property
    ReadOnly Property Section2To As Int16
        Get
            Return _Section2To
        End Get
    End Property
    ReadOnly Property Section3From As Int16
        Get
            Return _Section3From
        End Get
    End Property
    ReadOnly Property Section3To As Int16
        Get
            Return _Section3To
        End Get
    End Property
    ReadOnly Property Section4From As Int16
        Get
            Return _Section4From
        End Get
    End Property
    ReadOnly Property Section4To As Int16
        Get
            Return _Section4To
        End Get
    End Property
    ''' <summary>
    ''' The label hardcodes page 1 as the start, which equals Section1From because the setter always
    ''' assigns 1.
    ''' </summary>
    ReadOnly Property Section1Label As String
        Get
            Return "Act One (p. 1-" & Section1To.ToString & ")"
        End Get
    End Property
    ReadOnly Property Section2Label As String
        Get
            Return "Act Two (p. " & Section2From.ToString & "-" & Section2To.ToString & ")"
        End Get
    End Property
    ''' <summary>
    ''' Sections 2 and 3 both carry the Act Two title, so the second act spans two board rows and
    ''' only the page ranges tell them apart.
    ''' </summary>
    ReadOnly Property Section3Label As String
        Get
            Return "Act Two (p. " & Section3From.ToString & "-" & Section3To.ToString & ")"
        End Get
    End Property
    ReadOnly Property Section4Label As String
        Get
            Return "Act Three (p. " & Section4From.ToString & "-" & Section4To.ToString & ")"
        End Get
    End Property
    ''' <summary>
    ''' Plain stores: unlike PageCount, changing the panel size or zoom recomputes nothing, because
    ''' each position method reads these fields when it is called.
    ''' </summary>
    Property BoardPanelWidth() As Integer
        Get
            Return _BoardPanelWidth
        End Get
        Set(ByVal value As Integer)
            _BoardPanelWidth = value
        End Set
    End Property
    Property BoardPanelHeight() As Integer
        Get
            Return _BoardPanelHeight
        End Get
        Set(ByVal value As Integer)
            _BoardPanelHeight = value
        End Set
    End Property
    Property BoardZoomFactor As Int16
        Get
            Return _BoardZoomFactor
        End Get
        Set(ByVal value As Int16)
            _BoardZoomFactor = value

        End Set
    End Property
    ''' <summary>
    ''' Row width available for cards: the panel width less one card width less an 8-unit margin,
    ''' the same for all four sections; for example, panel 1000 at zoom 1 gives 1000 - 250 - 8 =
    ''' 742.
    ''' </summary>
    Function BoardWidthForSection(ByVal BoardSection As Int16) As Integer
        Return (_BoardPanelWidth - STANDARDSCENECARDWIDTH) - 8
    End Function
    ''' <summary>
    ''' Maps a board beat to its section's row width; beats 8, 13 and 18 and anything outside 1-20
    ''' fall through with no Return and give 0.
    ''' </summary>
    Function BoardWidthForBoardBeatSection(ByVal BoardBeatSection As Int16) As Integer
        Select Case BoardBeatSection
            Case 1 To 7
                Return BoardWidthForSection(1)
            Case 9 To 12
                Return BoardWidthForSection(2)
            Case 14 To 17
                Return BoardWidthForSection(3)
            Case 19 To 20
                Return BoardWidthForSection(4)
        End Select
    End Function
    ''' <summary>
    ''' Beats share the title of their section; unmatched numbers, including the header beats 8, 13
    ''' and 18, give an empty string.
    ''' </summary>
    Function ActTitleForBoardBeatSection(ByVal BoardBeatSection As Int16) As String
        Select Case BoardBeatSection
            Case 1 To 7
                Return Section1Label
            Case 9 To 12
                Return Section2Label
            Case 14 To 17
                Return Section3Label
            Case 19 To 20
                Return Section4Label
            Case Else
                Return String.Empty

        End Select
    End Function
    ''' <summary>
    ''' The card's X position is a 4-unit left margin plus the beat's starting fraction of the row
    ''' width.
    ''' </summary>
    Function LeftForBoardBeatSection(ByVal BoardBeatSection As Int16) As Integer
        Dim BoardWidth As Integer

        Select Case BoardBeatSection
            Case 1 To 7
                BoardWidth = BoardWidthForSection(1)
            Case 9 To 12
                BoardWidth = BoardWidthForSection(2)
            Case 14 To 17
                BoardWidth = BoardWidthForSection(3)
            Case 19 To 20
                BoardWidth = BoardWidthForSection(4)
        End Select

        ' With row width 742 and Catalyst (beat 5, fraction 0.44): 4 + 326.48 = 330.48, which CInt
        ' rounds to 330; an unmatched beat keeps BoardWidth at 0 and lands at 4.
        Return CInt(4 + (BoardWidth * BeginningPercentageForBoardBeat(BoardBeatSection)))
    End Function
    ''' <summary>
    ''' Y position of a beat's row: the panel height less a 4-unit margin is halved into RowHeight,
    ''' and the four sections sit at about 0, 1/4, 1/2 and 3/4 of the height, each offset by 4.
    ''' </summary>
    Function TopForBoardBeatSection(ByVal BoardBeatSection As Int16) As Integer
        ' CInt rounds halves to even, so adding 0.5 does not always round up; with height 405 the
        ' value is exactly 201.
        Dim RowHeight As Int16 = CInt(((_BoardPanelHeight - 4) / 2) + 0.5)


        ' Beats outside the four ranges leave the Select without a Return and give a top of 0.
        Select Case BoardBeatSection
            Case 1 To 7
                Return 4
            Case 9 To 12
                Return CInt(((RowHeight / 2) + 0.5) + 4)
            Case 14 To 17
                Return RowHeight + 4
            Case 19 To 20
                ' Section 4 sits halfway through the space below section 3: height 405 gives
                ' RowHeight 201, then (405-205)/2+0.5 = 100.5, and 201+100.5+4 = 305.5 rounds to
                ' 306, so the rows sit at 4, 105, 205 and 306.
                Return CInt((RowHeight + (((_BoardPanelHeight - (RowHeight + 4)) / 2) + 0.5)) + 4)
        End Select
    End Function
    ''' <summary>
    ''' Reverses LeftForPageNumber: picks a section from Top, then scales Left across that section's
    ''' page count to get an absolute page.
    ''' </summary>
    Function PageNumberForPosition(ByVal Top As Integer, ByVal Left As Integer) As Int16
        Dim sValue As String = String.Empty
        Dim lValue As Int16 = 0
        ' Row tops as assigned: Line3Top holds the section 2 row, Line2Top the section 3 row and
        ' Line4Top the section 4 row.
        Dim Line2Top As Int32 = TopForBoardBeatSection(14)
        Dim Line3Top As Int32 = TopForBoardBeatSection(9)
        Dim Line4Top As Int32 = TopForBoardBeatSection(19)

        ' Each band starts 12 units above its row's top, so a card placed slightly high still
        ' counts for that row; a negative Top matches no branch, and the method returns 0.
        If Top >= 0 And Top < Line3Top - 12 Then
            'Section 1
            sValue = ((Left - 4) / BoardWidthForSection(1) * (Section1To - Section1From + 1).ToString)

            ' The fraction is cut, not rounded, at the decimal point; for example, width 742 in
            ' section 2 (pages 26-55, 30 pages) with Left 380 gives 376/742*30 = 15.2, cut to 15.
            If sValue.IndexOf(".") > 0 Then
                sValue = sValue.Substring(0, sValue.IndexOf("."))
            End If
            ' Val turns the cut text back into a number, and the section's first page shifts it to
            ' an absolute page; a Left of 4 maps to page 1 here.
            lValue = CInt(Val(sValue) + _Section1From)
        ElseIf Top >= Line3Top - 12 And Top < Line2Top - 12 Then
            'Section 2
            sValue = ((Left - 4) / BoardWidthForSection(2) * (Section2To - Section2From + 1)).ToString

            If sValue.IndexOf(".") > 0 Then
                sValue = sValue.Substring(0, sValue.IndexOf("."))
            End If
            ' Continuing the example, 15 + 26 gives page 41.
            lValue = CInt(Val(sValue) + _Section2From)
        ElseIf Top >= Line2Top - 12 And Top < Line4Top - 12 Then
            'Section 3
            sValue = ((Left - 4) / BoardWidthForSection(3) * (Section3To - Section3From + 1)).ToString

            If sValue.IndexOf(".") > 0 Then
                sValue = sValue.Substring(0, sValue.IndexOf("."))
            End If
            lValue = CInt(Val(sValue) + _Section3From)
        ElseIf Top >= Line4Top - 12 Then
            'Section 4
            sValue = ((Left - 4) / BoardWidthForSection(4) * (Section4To - Section4From + 1)).ToString

            If sValue.IndexOf(".") > 0 Then
                sValue = sValue.Substring(0, sValue.IndexOf("."))
            End If
            lValue = CInt(Val(sValue) + _Section4From)

        End If

        Return lValue
    End Function
    ''' <summary>
    ''' Labels for the 15-beat list, each built from the page ranges of the 20-number board beats
    ''' and sometimes joining several of them; for 110 pages beat 3 gives "Set-up (2-11)" and beat 8
    ''' gives "Fun and Games (26-54)".
    ''' </summary>
    Function BeatLabelForBeat(ByVal Beat As Int16) As String
        Select Case Beat
            Case 1
                BeatLabelForBeat = "1. Opening Image (1)"
            Case 2
                ' Theme Stated uses board beat 3, while beat 3 below spans board beats 2 to 4, so
                ' the Theme Stated page falls inside the Set-up range.
                BeatLabelForBeat = "2. Theme Stated (" & BeginningPageNumberForBoardBeat(3).ToString & ")"
            Case 3
                BeatLabelForBeat = "3. Set-up (" & BeginningPageNumberForBoardBeat(2).ToString & "-" & EndingPageNumberForBoardBeat(4).ToString & ")"
            Case 4
                BeatLabelForBeat = "4. Catalyst (" & BeginningPageNumberForBoardBeat(5).ToString & ")"
            Case 5
                BeatLabelForBeat = "5. Debate (" & BeginningPageNumberForBoardBeat(6).ToString & "-" & EndingPageNumberForBoardBeat(6).ToString & ")"
            Case 6
                ' Single-page beats that mark a section boundary (6, 9, 13 and 15) read the
                ' section fields directly instead of calling the board beat functions.
                BeatLabelForBeat = "6. Break into Two (" & _Section1To.ToString & ")"
            Case 7
                BeatLabelForBeat = "7. B Story (" & BeginningPageNumberForBoardBeat(10).ToString & ")"
            Case 8
                BeatLabelForBeat = "8. Fun and Games (" & BeginningPageNumberForBoardBeat(9).ToString & "-" & EndingPageNumberForBoardBeat(11).ToString & ")"
            Case 9
                BeatLabelForBeat = "9. Midpoint (" & _Section2To.ToString & ")"
            Case 10
                BeatLabelForBeat = "10. Bad Guys Close In (" & _Section3From.ToString & "-" & EndingPageNumberForBoardBeat(14).ToString & ")"
            Case 11
                BeatLabelForBeat = "11. All Is Lost (" & BeginningPageNumberForBoardBeat(15).ToString & ")"
            Case 12
                BeatLabelForBeat = "12. Dark Night of the Soul (" & BeginningPageNumberForBoardBeat(16).ToString & "-" & EndingPageNumberForBoardBeat(16).ToString & ")"
            Case 13
                BeatLabelForBeat = "13. Break into Three (" & _Section3To.ToString & ")"
            Case 14
                BeatLabelForBeat = "14. Finale (" & _Section4From.ToString & "-" & EndingPageNumberForBoardBeat(19).ToString & ")"
            Case 15
                BeatLabelForBeat = "15. Final Image (" & _Section4To.ToString & ")"
            Case Else
                BeatLabelForBeat = String.Empty
        End Select
    End Function
    ''' <summary>
    ''' Labels for the 20-number board layout, with 0, 8, 13 and 18 as act headers and 21 as a
    ''' closing label; no return type is declared, so the String comes back typed as Object.
    ''' </summary>
    Function BeatLabelForBoardBeat(ByVal Beat As Int16)
        Select Case Beat
            Case 0
                BeatLabelForBoardBeat = "Act One (1-" & _Section1To.ToString & ")"

            Case 1
                'Opening Image
                BeatLabelForBoardBeat = "Opening Image (1)"

            Case 2
                'Set-up
                BeatLabelForBoardBeat = "Set-up (" & BeginningPageNumberForBoardBeat(2).ToString & "-" & EndingPageNumberForBoardBeat(2).ToString & ")"

            Case 3
                'Theme Stated
                BeatLabelForBoardBeat = "Theme Stated (" & BeginningPageNumberForBoardBeat(3).ToString & ")"

            Case 4
                'Set-up (cont)
                BeatLabelForBoardBeat = "Set-up (cont) (" & BeginningPageNumberForBoardBeat(4).ToString & "-" & EndingPageNumberForBoardBeat(4).ToString & ")"

            Case 5
                'Catalyst
                BeatLabelForBoardBeat = "Catalyst (" & BeginningPageNumberForBoardBeat(5).ToString & ")"

            Case 6
                'Debate
                BeatLabelForBoardBeat = "Debate (" & BeginningPageNumberForBoardBeat(6).ToString & "-" & EndingPageNumberForBoardBeat(6).ToString & ")"

            Case 7
                'Break into Two
                BeatLabelForBoardBeat = "Break into Two (" & BeginningPageNumberForBoardBeat(7).ToString & ")"

            Case 8
                'Section 2
                BeatLabelForBoardBeat = "Act Two (" & _Section2From.ToString & "-" & _Section2To.ToString & ")"

            Case 9
                'Fun and Games
                BeatLabelForBoardBeat = "Fun and Games (" & BeginningPageNumberForBoardBeat(9).ToString & "-" & EndingPageNumberForBoardBeat(9).ToString & ")"

            Case 10
                'B Story
                BeatLabelForBoardBeat = "B Story (" & BeginningPageNumberForBoardBeat(10).ToString & ")"

            Case 11
                'Fun and Games (cont)
                BeatLabelForBoardBeat = "Fun and Games (cont) (" & BeginningPageNumberForBoardBeat(11).ToString & "-" & EndingPageNumberForBoardBeat(11).ToString & ")"

            Case 12
                'Midpoint
                BeatLabelForBoardBeat = "Midpoint (" & _Section2To.ToString & ")"

            Case 13
                'Section 3 (2nd half of Act 2)
                BeatLabelForBoardBeat = "Act Two (" & _Section3From.ToString & "-" & _Section3To.ToString & ")"

            Case 14
                'Bad Guys Close In
                BeatLabelForBoardBeat = "Bad Guys Close In (" & BeginningPageNumberForBoardBeat(14) & "-" & EndingPageNumberForBoardBeat(14) & ")"

            Case 15
                'All Is Lost
                BeatLabelForBoardBeat = "All Is Lost (" & BeginningPageNumberForBoardBeat(15).ToString & ")"

            Case 16
                'Dark Night of the Soul
                BeatLabelForBoardBeat = "Dark Night of the Soul (" & BeginningPageNumberForBoardBeat(16).ToString & "-" & EndingPageNumberForBoardBeat(16).ToString & ")"

            Case 17
                'Break into Three
                BeatLabelForBoardBeat = "Break into Three (" & _Section3To.ToString & ")"

            Case 18
                'Section 4
                BeatLabelForBoardBeat = "Act Three (" & _Section4From.ToString & "-" & _Section4To.ToString & ")"

            Case 19
                'Finale
                BeatLabelForBoardBeat = "Finale (" & BeginningPageNumberForBoardBeat(19) & "-" & EndingPageNumberForBoardBeat(19) & ")"

            Case 20
                'Final Image
                BeatLabelForBoardBeat = "Final Image (" & _Section4To.ToString & ")"
            Case 21
                'The End
                BeatLabelForBoardBeat = "The End"

            Case Else
                BeatLabelForBoardBeat = String.Empty
        End Select
    End Function
    ''' <summary>
    ''' First page of a board beat, taken from fixed fractions of its section and clamped to stay
    ''' inside it; with 110 pages, beats 1 to 7 start at 1, 2, 5, 6, 12, 13 and 25, and unlisted
    ''' numbers give 0.
    ''' </summary>
    Function BeginningPageNumberForBoardBeat(ByVal Beat As Int16) As Int16
        Dim DesiredPageNumber As Int16 = 0

        Select Case Beat
            Case 1
                'Opening Image
                BeginningPageNumberForBoardBeat = 1

            Case 2
                'Set-up
                DesiredPageNumber = 2

                ' Set-up starts on the last page of section 1 only when section 1 is shorter than
                ' 2 pages.
                If DesiredPageNumber > _Section1To Then
                    DesiredPageNumber = _Section1To

                Else
                    ' Otherwise the start is the Theme Stated page minus one, capped at 2:
                    ' Int(Section1To*0.2+0.5)-1 is 1 for Section1To up to 12 and 2 or more from
                    ' 13, so Set-up starts at 1 for short first sections and at 2 for longer ones.
                    DesiredPageNumber = Int(_Section1To * 0.2 + 0.5)

                    If DesiredPageNumber < _Section1From Then
                        DesiredPageNumber = _Section1From
                    End If
                    DesiredPageNumber -= 1

                    If DesiredPageNumber < _Section1From Then
                        DesiredPageNumber = _Section1From
                    End If

                    If DesiredPageNumber < 2 Then
                        BeginningPageNumberForBoardBeat = DesiredPageNumber

                    Else
                        BeginningPageNumberForBoardBeat = 2

                    End If

                    ' Exit Function returns the value just assigned, skipping the assignment after
                    ' End If that only the short-section branch needs.
                    Exit Function


                End If

                BeginningPageNumberForBoardBeat = DesiredPageNumber

            Case 3
                'Theme Stated
                DesiredPageNumber = Int(_Section1To * 0.2 + 0.5)

                If DesiredPageNumber < _Section1From Then
                    DesiredPageNumber = _Section1From
                End If

                BeginningPageNumberForBoardBeat = DesiredPageNumber

            Case 4
                'Set-up (cont)
                DesiredPageNumber = Int(_Section1To * 0.2 + 0.5) + 1

                If DesiredPageNumber > _Section1To Then
                    DesiredPageNumber = _Section1To
                End If

                If DesiredPageNumber > Me.EndingPageNumberForBoardBeat(4) Then
                    DesiredPageNumber = Me.EndingPageNumberForBoardBeat(4)

                End If

                BeginningPageNumberForBoardBeat = DesiredPageNumber

            Case 5
                'Catalyst
                DesiredPageNumber = Int(_Section1To * 0.48 + 0.5)

                If DesiredPageNumber < _Section1From Then
                    DesiredPageNumber = _Section1From
                End If

                BeginningPageNumberForBoardBeat = DesiredPageNumber

            Case 6
                'Debate
                DesiredPageNumber = Int(_Section1To * 0.48 + 0.5)

                If DesiredPageNumber < _Section1From Then
                    DesiredPageNumber = _Section1From
                End If

                ' Debate begins on the page after Catalyst, but no later than the page before
                ' Break into Two; Section1To 25 gives 13.
                DesiredPageNumber += 1

                If DesiredPageNumber > _Section1To - 1 Then
                    DesiredPageNumber = _Section1To - 1

                End If

                BeginningPageNumberForBoardBeat = DesiredPageNumber

            Case 7
                'Break into Two
                BeginningPageNumberForBoardBeat = _Section1To

            Case 9
                'Fun and Games
                BeginningPageNumberForBoardBeat = _Section2From

            Case 10
                'B Story
                DesiredPageNumber = Int(((_Section2To - _Section2From) + 1) * 0.1667 + 0.5) + (_Section2From - 1)

                If DesiredPageNumber < _Section2From Then
                    DesiredPageNumber = _Section2From
                End If

                BeginningPageNumberForBoardBeat = DesiredPageNumber

            Case 11
                'Fun and Games (cont)
                DesiredPageNumber = Int(((_Section2To - _Section2From) + 1) * 0.1667 + 0.5) + (_Section2From - 1)

                If DesiredPageNumber < _Section2From Then
                    DesiredPageNumber = _Section2From
                End If

                ' Fun and Games (cont) starts after B Story and is capped by its own end at
                ' Section2To - 1; for 26-55 this gives 31.
                DesiredPageNumber += 1

                If DesiredPageNumber > Me.EndingPageNumberForBoardBeat(11) Then
                    DesiredPageNumber = Me.EndingPageNumberForBoardBeat(11)

                End If

                BeginningPageNumberForBoardBeat = DesiredPageNumber

            Case 12
                'Midpoint
                BeginningPageNumberForBoardBeat = _Section2To

            Case 14
                'Bad Guys Close In
                BeginningPageNumberForBoardBeat = _Section3From

            Case 15
                'All Is Lost
                DesiredPageNumber = Int(((_Section3To - _Section3From) + 1) * 0.6667 + 0.5) + (_Section3From - 1)

                If DesiredPageNumber < _Section3From Then
                    DesiredPageNumber = _Section3From
                End If

                BeginningPageNumberForBoardBeat = DesiredPageNumber

            Case 16
                'Dark Night of the Soul
                DesiredPageNumber = Int(((_Section3To - _Section3From) + 1) * 0.6667 + 0.5) + (_Section3From - 1)

                If DesiredPageNumber < _Section3From Then
                    DesiredPageNumber = _Section3From
                End If

                ' Dark Night of the Soul starts after All Is Lost and is capped by its own end at
                ' Section3To - 1; for 56-85 that is 76.
                DesiredPageNumber += 1

                If DesiredPageNumber > Me.EndingPageNumberForBoardBeat(16) Then
                    DesiredPageNumber = Me.EndingPageNumberForBoardBeat(16)

                End If

                BeginningPageNumberForBoardBeat = DesiredPageNumber

            Case 17
                'Break into Three
                BeginningPageNumberForBoardBeat = _Section3To

            Case 19
                'Finale
                BeginningPageNumberForBoardBeat = _Section4From

            Case 20
                'Final Image
                BeginningPageNumberForBoardBeat = _Section4To

            Case Else
                BeginningPageNumberForBoardBeat = 0
        End Select
    End Function
    ''' <summary>
    ''' Last page of a board beat, following the start formulas: a range beat ends one page before
    ''' the next beat begins, and computed values are clamped so they never fall below the section's
    ''' first page; 110 pages give 2-4, 6-11, 13-24, 26-29, 31-54, 56-74, 76-84 and 86-109.
    ''' </summary>
    Function EndingPageNumberForBoardBeat(ByVal Beat As Int16) As Int16
        Dim DesiredPageNumber As Int16 = 0

        Select Case Beat
            Case 1
                'Opening Image
                EndingPageNumberForBoardBeat = 1

            Case 2
                'Set-up
                DesiredPageNumber = Int(_Section1To * 0.2 + 0.5)

                If DesiredPageNumber < _Section1From Then
                    DesiredPageNumber = _Section1From
                End If

                ' Set-up ends one page before Theme Stated, so 5 - 1 = 4 when Section1To is 25;
                ' the clamp keeps it at 1 or more for very short sections.
                DesiredPageNumber -= 1

                If DesiredPageNumber < _Section1From Then
                    DesiredPageNumber = _Section1From
                End If

                EndingPageNumberForBoardBeat = DesiredPageNumber

            Case 3
                'Theme Stated
                DesiredPageNumber = Int(_Section1To * 0.2 + 0.5)

                If DesiredPageNumber < _Section1From Then
                    DesiredPageNumber = _Section1From
                End If

                EndingPageNumberForBoardBeat = DesiredPageNumber

            Case 4
                'Set-up (cont)
                DesiredPageNumber = Int(_Section1To * 0.48 + 0.5)

                If DesiredPageNumber < _Section1From Then
                    DesiredPageNumber = _Section1From
                End If

                DesiredPageNumber -= 1

                If DesiredPageNumber < _Section1From Then
                    DesiredPageNumber = _Section1From
                End If

                EndingPageNumberForBoardBeat = DesiredPageNumber

            Case 5
                'Catalyst
                DesiredPageNumber = Int(_Section1To * 0.48 + 0.5)

                If DesiredPageNumber < _Section1From Then
                    DesiredPageNumber = _Section1From
                End If

                EndingPageNumberForBoardBeat = DesiredPageNumber

            Case 6
                'Debate
                DesiredPageNumber = _Section1To - 1

                If DesiredPageNumber < _Section1From Then
                    DesiredPageNumber = _Section1From
                End If

                EndingPageNumberForBoardBeat = DesiredPageNumber

            Case 7
                'Break into Two
                EndingPageNumberForBoardBeat = _Section1To

            Case 9
                'Fun and Games
                DesiredPageNumber = Int(((_Section2To - _Section2From) + 1) * 0.1667 + 0.5) + (_Section2From - 1)

                If DesiredPageNumber < _Section2From Then
                    DesiredPageNumber = _Section2From
                End If

                ' Fun and Games ends the page before B Story, which is 29 for 26-55.
                DesiredPageNumber -= 1

                If DesiredPageNumber < _Section2From Then
                    DesiredPageNumber = _Section2From
                End If

                EndingPageNumberForBoardBeat = DesiredPageNumber

            Case 10
                'B Story
                DesiredPageNumber = Int(((_Section2To - _Section2From) + 1) * 0.1667 + 0.5) + (_Section2From - 1)

                If DesiredPageNumber < _Section2From Then
                    DesiredPageNumber = _Section2From
                End If

                EndingPageNumberForBoardBeat = DesiredPageNumber

            Case 11
                'Fun and Games (cont)
                DesiredPageNumber = _Section2To - 1

                If DesiredPageNumber < _Section2From Then
                    DesiredPageNumber = _Section2From
                End If

                EndingPageNumberForBoardBeat = DesiredPageNumber

            Case 12
                'Midpoint
                EndingPageNumberForBoardBeat = _Section2To

            Case 14
                'Bad Guys Close In
                DesiredPageNumber = Int(((_Section3To - _Section3From) + 1) * 0.6667 + 0.5) + (_Section3From - 1)

                If DesiredPageNumber < _Section3From Then
                    DesiredPageNumber = _Section3From
                End If

                ' Bad Guys Close In ends the page before All Is Lost, which is 74 for 56-85.
                DesiredPageNumber -= 1

                If DesiredPageNumber < _Section3From Then
                    DesiredPageNumber = _Section3From
                End If

                EndingPageNumberForBoardBeat = DesiredPageNumber

            Case 15
                'All Is Lost
                DesiredPageNumber = Int(((_Section3To - _Section3From) + 1) * 0.6667 + 0.5) + (_Section3From - 1)

                If DesiredPageNumber < _Section3From Then
                    DesiredPageNumber = _Section3From
                End If

                EndingPageNumberForBoardBeat = DesiredPageNumber

            Case 16
                'Dark Night of the Soul
                DesiredPageNumber = _Section3To - 1

                If DesiredPageNumber < _Section3From Then
                    DesiredPageNumber = _Section3From
                End If

                EndingPageNumberForBoardBeat = DesiredPageNumber

            Case 17
                'Break into Three
                EndingPageNumberForBoardBeat = _Section3To

            Case 19
                'Finale
                DesiredPageNumber = _Section4To - 1

                If DesiredPageNumber < _Section4From Then
                    DesiredPageNumber = _Section4From
                End If

                EndingPageNumberForBoardBeat = DesiredPageNumber

            Case 20
                'Final Image
                EndingPageNumberForBoardBeat = _Section4To

            ' Header beats 8, 13 and 18 and out-of-range numbers give 0, which means page 0
            ' matches beat 8 in BoardBeatSectionForPageNumber.
            Case Else
                EndingPageNumberForBoardBeat = 0

        End Select

    End Function
    ''' <summary>
    ''' Returns the first board beat whose start-to-end range contains the page, scanning 1 to 20 in
    ''' order, so the lower beat wins if ranges overlap; a page in no range falls out of the loop,
    ''' and the function returns 0.
    ''' </summary>
    Function BoardBeatSectionForPageNumber(ByVal PageNumber As Int16) As Int16

        For i = 1 To 20
            If PageNumber >= Me.BeginningPageNumberForBoardBeat(i) And _
                PageNumber <= Me.EndingPageNumberForBoardBeat(i) Then
                Return i
            End If
        Next

    End Function
    ''' <summary>
    ''' Horizontal start of each beat as a fraction of its section's row width, read by
    ''' LeftForBoardBeatSection; within each section the fractions rise from 0 in beat order.
    ''' </summary>
    Function BeginningPercentageForBoardBeat(ByVal Beat As Int16) As Single
        Select Case Beat
            Case 1
                'Opening Image
                BeginningPercentageForBoardBeat = 0.0

            Case 2
                'Set-up
                BeginningPercentageForBoardBeat = 0.04

            Case 3
                'Theme Stated
                BeginningPercentageForBoardBeat = 0.16

            Case 4
                'Set-up (cont)
                BeginningPercentageForBoardBeat = 0.2

            Case 5
                'Catalyst
                BeginningPercentageForBoardBeat = 0.44

            Case 6
                'Debate
                BeginningPercentageForBoardBeat = 0.48

            ' Break into Two takes the last 4% of the row (0.96 to 1.0), like Final Image in
            ' section 4.
            Case 7
                'Break into Two
                BeginningPercentageForBoardBeat = 0.96

            Case 9
                'Fun and Games
                BeginningPercentageForBoardBeat = 0.0

            Case 10
                'B Story
                BeginningPercentageForBoardBeat = 0.133

            Case 11
                'Fun and Games (cont)
                BeginningPercentageForBoardBeat = 0.1663

            Case 12
                'Midpoint
                BeginningPercentageForBoardBeat = 0.967

            Case 14
                'Bad Guys Close In
                BeginningPercentageForBoardBeat = 0.0

            Case 15
                'All Is Lost
                BeginningPercentageForBoardBeat = 0.6327

            Case 16
                'Dark Night of the Soul
                BeginningPercentageForBoardBeat = 0.666

            Case 17
                'Break into Three
                BeginningPercentageForBoardBeat = 0.967

            Case 19
                'Finale
                BeginningPercentageForBoardBeat = 0.0

            Case 20
                'Final Image
                BeginningPercentageForBoardBeat = 0.96

            Case Else
                BeginningPercentageForBoardBeat = 0.0
        End Select
    End Function
    ''' <summary>
    ''' Ending fractions pair with the beginning table; a beat's end usually equals the next beat's
    ''' start, so the cards tile the row up to 1.0.
    ''' </summary>
    Function EndingPercentageForBoardBeat(ByVal Beat As Int16) As Single
        Select Case Beat
            Case 1
                'Opening Image
                EndingPercentageForBoardBeat = 0.04

            Case 2
                'Set-up
                EndingPercentageForBoardBeat = 0.16

            Case 3
                'Theme Stated
                EndingPercentageForBoardBeat = 0.2

            Case 4
                'Set-up (cont)
                EndingPercentageForBoardBeat = 0.44

            Case 5
                'Catalyst
                EndingPercentageForBoardBeat = 0.48

            Case 6
                'Debate
                EndingPercentageForBoardBeat = 0.96

            Case 7
                'Break into Two
                EndingPercentageForBoardBeat = 1.0

            Case 9
                'Fun and Games
                EndingPercentageForBoardBeat = 0.133

            Case 10
                'B Story
                EndingPercentageForBoardBeat = 0.1663

            Case 11
                'Fun and Games (cont)
                EndingPercentageForBoardBeat = 0.9657

            Case 12
                'Midpoint
                EndingPercentageForBoardBeat = 1.0

            Case 14
                'Bad Guys Close In
                EndingPercentageForBoardBeat = 0.6327

            Case 15
                'All Is Lost
                EndingPercentageForBoardBeat = 0.666

            Case 16
                'Dark Night of the Soul
                EndingPercentageForBoardBeat = 0.9657

            Case 17
                'Break into Three
                EndingPercentageForBoardBeat = 1.0

            Case 19
                'Finale
                EndingPercentageForBoardBeat = 0.96

            Case 20
                'Final Image
                EndingPercentageForBoardBeat = 1.0

            Case Else
                EndingPercentageForBoardBeat = 0.0
        End Select
    End Function
    ''' <summary>
    ''' First page of the section that holds a board beat; section 1 returns the literal 1, which
    ''' equals Section1From, and unmatched beats fall through to 0.
    ''' </summary>
    Function SectionBeginningPageNumberForBoardBeat(ByVal boardBeatSection As Int32) As Integer
        Select Case boardBeatSection
            Case 1 To 7
                Return 1

            Case 9 To 12
                Return Me.Section2From

            Case 14 To 17
                Return Me.Section3From

            Case 19 To 20
                Return Me.Section4From

        End Select
    End Function
    ''' <summary>
    ''' Last page of the section that holds the beat; unmatched beats fall through to 0.
    ''' </summary>
    Function SectionEndingPageNumberForBoardBeat(ByVal boardBeatSection As Int32) As Integer
        Select Case boardBeatSection
            Case 1 To 7
                Return Me.Section1To

            Case 9 To 12
                Return Me.Section2To

            Case 14 To 17
                Return Me.Section3To

            Case 19 To 20
                Return Me.Section4To

        End Select
    End Function
    ''' <summary>
    ''' Places a page by its offset within the whole section that holds its beat, not by the beat's
    ''' fraction table.
    ''' </summary>
    Function LeftForPageNumber(ByVal pageNumber As Integer) As Integer
        Dim boardBeatSection As Int32 = Me.BoardBeatSectionForPageNumber(CShort(pageNumber))
        Dim boardBeatSectionWidth As Int32 = Me.BoardWidthForBoardBeatSection(boardBeatSection)
        Dim ActBeginningPage As Integer = Me.SectionBeginningPageNumberForBoardBeat(boardBeatSection)
        Dim ActEndingPage As Integer = Me.SectionEndingPageNumberForBoardBeat(boardBeatSection)
        Dim pagePercentage As Single

        ' pageNumber is reused as a zero-based offset: page 41 in section 26-55 becomes 15.
        pageNumber -= ActBeginningPage

        ' The divisor is the section's page count, so the offset becomes a fraction below 1; here
        ' 15/30 = 0.5.
        pagePercentage = pageNumber / (ActEndingPage - ActBeginningPage + 1)

        ' With row width 742 this gives 0.5*742 + 4 = 375, the Left that PageNumberForPosition
        ' turns back into page 41; a page in no beat gets width 0 and lands at 4.
        Return CInt((pagePercentage * boardBeatSectionWidth) + 4)


    End Function
End Class
End Namespace
