Public Class SmallSceneCard
    ''' <summary>
    ''' Backing field for SceneCard; the IsEnabled setter and SetEmotionalChangeTypeColor read it
    ''' directly, so both need a card assigned first.
    ''' </summary>
    Private _SceneCard As ScreenplayClasses.SceneCard
    Private _IsEnabled As Boolean
    ''' <summary>
    ''' Used by the SceneCard setter to look up legend colors and handed on to the hover popup, so
    ''' it must be assigned before SceneCard.
    ''' </summary>
    Public Screenplay As ScreenplayClasses.Screenplay
    Public BoardSections As GeneralClasses.BoardSections

    ''' <summary>
    ''' Gets or sets the Scene Card to display in the control
    ''' </summary>
    Public Property SceneCard() As ScreenplayClasses.SceneCard
        Get
            Return _SceneCard
        End Get
        Set(ByVal Value As ScreenplayClasses.SceneCard)
            ' The value is stored even when it is Nothing, but the labels are only refreshed for a
            ' non-null card, so they keep showing the previous card.
            _SceneCard = Value
            If _SceneCard IsNot Nothing Then
                Try
                    Dim objColorCode As ScreenplayClasses.ColorCode = Nothing

                    lblHeading.Text = _SceneCard.Heading
                    lblDescription.Text = _SceneCard.Description
                    ' A Conflict equal to the literal text "Conflict" is shown as a blank label
                    ' rather than as that text; Emotional Change below follows the same rule.
                    If _SceneCard.Conflict = "Conflict" Then
                        lblConflict.Text = String.Empty
                    Else
                        lblConflict.Text = _SceneCard.Conflict
                    End If
                    If _SceneCard.EmotionalChange = "Emotional Change" Then
                        lblEmotionalChange.Text = String.Empty
                    Else
                        lblEmotionalChange.Text = _SceneCard.EmotionalChange
                    End If
                    lblPageNumber.Text = _SceneCard.PageNumber
                    ' Colors the emotional change strip from the card's EmotionalChangeType, which
                    ' is white for NotSet even when the control is shown as disabled.
                    Call SetEmotionalChangeTypeColor()

                    'Display color codes
                    If _SceneCard.ColorLegend1ID Then
                        ' A legend ID of zero converts to False, so that slot is not looked up and
                        ' keeps its current back color; a nonzero ID with no matching color code
                        ' is also left unchanged.
                        objColorCode = Screenplay.ColorForColorCodeID(_SceneCard.ColorLegend1ID)
                        If objColorCode IsNot Nothing Then lblColor1.BackColor = Color.FromArgb(objColorCode.AlphaValue, objColorCode.RedValue, objColorCode.GreenValue, objColorCode.BlueValue)
                    End If
                    If _SceneCard.ColorLegend2ID Then
                        objColorCode = Screenplay.ColorForColorCodeID(_SceneCard.ColorLegend2ID)
                        If objColorCode IsNot Nothing Then lblColor2.BackColor = Color.FromArgb(objColorCode.AlphaValue, objColorCode.RedValue, objColorCode.GreenValue, objColorCode.BlueValue)
                    End If
                    If _SceneCard.ColorLegend3ID Then
                        objColorCode = Screenplay.ColorForColorCodeID(_SceneCard.ColorLegend3ID)
                        If objColorCode IsNot Nothing Then lblColor3.BackColor = Color.FromArgb(objColorCode.AlphaValue, objColorCode.RedValue, objColorCode.GreenValue, objColorCode.BlueValue)
                    End If
                    If _SceneCard.ColorLegend4ID Then
                        objColorCode = Screenplay.ColorForColorCodeID(_SceneCard.ColorLegend4ID)
                        If objColorCode IsNot Nothing Then lblColor4.BackColor = Color.FromArgb(objColorCode.AlphaValue, objColorCode.RedValue, objColorCode.GreenValue, objColorCode.BlueValue)
                    End If
                    If _SceneCard.ColorLegend5ID Then
                        objColorCode = Screenplay.ColorForColorCodeID(_SceneCard.ColorLegend5ID)
                        If objColorCode IsNot Nothing Then lblColor5.BackColor = Color.FromArgb(objColorCode.AlphaValue, objColorCode.RedValue, objColorCode.GreenValue, objColorCode.BlueValue)
                    End If
                    If _SceneCard.ColorLegend6ID Then
                        objColorCode = Screenplay.ColorForColorCodeID(_SceneCard.ColorLegend6ID)
                        If objColorCode IsNot Nothing Then lblColor6.BackColor = Color.FromArgb(objColorCode.AlphaValue, objColorCode.RedValue, objColorCode.GreenValue, objColorCode.BlueValue)
                    End If
                Catch ex As Exception
                    ' Any failure while filling the labels is reported through the frmError dialog
                    ' instead of being thrown; this assumes the control sits on a frmMain whose
                    ' Screenplay has a Database.
                    frmError.SerialNumber = My.Settings.SerialNumber
                    frmError.FileName = CType(Me.FindForm(), frmMain).Screenplay.Database.ConnectionString
                    frmError.ErrorMessage = "Error setting screenplay in small Scene Card."
                    frmError.ex = ex
                    frmError.ShowDialog()
                End Try
            End If
        End Set
    End Property

    Public Property IsEnabled() As Boolean
        Get
            Return _IsEnabled
        End Get
        Set(ByVal Value As Boolean)
            ' Setting IsEnabled after SceneCard is what turns a NotSet strip gray, because
            ' SetEmotionalChangeTypeColor always paints NotSet white.
            _IsEnabled = Value
            Select Case _IsEnabled
                Case True
                    BackColor = Color.White
                    ' Only a NotSet strip follows the background so it blends in; Positive and
                    ' Negative strips keep their green or red.
                    If _SceneCard.EmotionalChangeType = CommonEnumerations.SceneEmotionalChangeType.NotSet Then lblEmotionalChangeType.BackColor = Color.White
                Case Else
                    BackColor = Color.LightGray
                    If _SceneCard.EmotionalChangeType = CommonEnumerations.SceneEmotionalChangeType.NotSet Then lblEmotionalChangeType.BackColor = Color.LightGray
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Maps the three emotional change types to white, lime green and red; any other value leaves
    ''' the strip's color as it was.
    ''' </summary>
    Private Sub SetEmotionalChangeTypeColor()
        Select Case _SceneCard.EmotionalChangeType
            Case CommonEnumerations.SceneEmotionalChangeType.NotSet
                lblEmotionalChangeType.BackColor = Color.White
            Case CommonEnumerations.SceneEmotionalChangeType.Positive
                lblEmotionalChangeType.BackColor = Color.LimeGreen
            Case CommonEnumerations.SceneEmotionalChangeType.Negative
                lblEmotionalChangeType.BackColor = Color.Red
        End Select
    End Sub

    ''' <summary>
    ''' Clicking the card body, heading or description first validates the big card already open on
    ''' the main form, then opens this card in it.
    ''' </summary>
    Private Sub SmallSceneCard_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click, lblDescription.Click, lblHeading.Click
        CType(Me.FindForm(), frmMain).ValidateBigSceneCard()
        CType(Me.FindForm(), frmMain).OpenBigSceneCard(Me._SceneCard, False, 1)
    End Sub

    Private Sub SmallSceneCard_MouseEnter(sender As Object, e As EventArgs) Handles lblHeading.MouseEnter
        ' Hovering over the heading builds a temporary full scene card as a pop-up preview.
        Dim SceneCardPopup = New SceneCard

        ' MouseLeave finds the popup by this exact name, so the two handlers must agree on it.
        SceneCardPopup.Name = "TempSceneCard"
        SceneCardPopup.Screenplay = Screenplay
        SceneCardPopup.PopUpOnly = True
        SceneCardPopup.Left = 1
        SceneCardPopup.BoardSections = BoardSections
        SceneCardPopup.SceneCard = _SceneCard

        ' X converts the card's position into grandparent coordinates by adding the parent panel's
        ' Left; Y puts the popup's bottom edge at the parent's top. Parent must be a Panel or the
        ' cast throws.
        Dim ptScene As Point = New Point(Me.Left + CType(Me.Parent, Panel).Left, _
                                    Me.Parent.Top - SceneCardPopup.Height)

        'The following lets us check for a card off screen
        Dim cardWidth As Int16 = 500
        ' The popup is treated as 500 wide, or as the grandparent's width if that is smaller; for
        ' a grandparent 800 wide and X of 650, 650 + 500 > 800 so X becomes 300.
        If Me.Parent.Parent.Width < 500 Then cardWidth = CShort(Me.Parent.Parent.Width)
        If ptScene.X + cardWidth > Me.Parent.Parent.Width Then ptScene.X = Me.Parent.Parent.Width - cardWidth

        SceneCardPopup.Left = ptScene.X
        SceneCardPopup.Top = ptScene.Y

        ' Adding the popup to the grandparent rather than the panel lets it sit above the row of
        ' cards.
        Me.Parent.Parent.Controls.Add(SceneCardPopup)
        SceneCardPopup.BringToFront()
    End Sub

    Private Sub SmallSceneCard_MouseLeave(sender As Object, e As EventArgs) Handles lblHeading.MouseLeave
        ' Only the first control named TempSceneCard is removed and disposed; leaving the loop
        ' right after Remove avoids continuing over a collection that has just changed.
        For Each item As Object In Me.Parent.Parent.Controls
            If item.name = "TempSceneCard" Then
                Me.Parent.Parent.Controls.Remove(item)
                CType(item, Control).Dispose()
                Exit For
            End If
        Next
    End Sub
End Class
