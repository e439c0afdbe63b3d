Imports System.Drawing
Imports System.Windows.Forms
Imports RensaVan.ScreenplayClasses

' The general notes through frmMain with a story open: sticky notes, attachments dropped as files,
' the notes area size and the greenlight checklist.
<Collection("Windows")>
Public Class GeneralNotesTests
    Inherits WindowTest

    ''' <summary>
    ''' A double-click and then a mouse-up at (300, 200) on the notes panel make exactly one note
    ''' whose top-left corner is that client point, and the count query shows it is already a row in
    ''' the story file before any text is typed.
    ''' </summary>
    <Fact>
    Public Sub DoubleClickMakesANoteKeptWithItsTextColourAndPlace()
        Dim story As String = NewStory()
        Dim frm As frmMain = Open(story)
        Raise(frm.pnlGeneralNotes, "OnDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, 300, 200, 0))
        Raise(frm.pnlGeneralNotes, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 300, 200, 0))
        Dim note As StickyNote = frm.pnlGeneralNotes.Controls.OfType(Of StickyNote)().Single()
        Assert.Equal(New Point(300, 200), note.Location)
        Assert.Equal(1L, Scalar(story, "SELECT COUNT(*) FROM StickyNote"))

        ' Typed in, then a click on the panel takes the focus away; the colour from its picker.
        note.txtTitle.Focus()
        note.txtTitle.Text = "Motive"
        note.rtfNotes.Focus()
        note.rtfNotes.Text = "They need the money."
        ' The database checks come after this click, which moves the focus off the note, so they
        ' cover text that is stored when the focus leaves the note.
        Raise(frm.pnlGeneralNotes, "OnClick", EventArgs.Empty)
        ' InDialog opens the colour picker with the first action and answers it with the second,
        ' which clicks the button whose Tag is 4; the test expects colour number 4 to show as Pink
        ' and to be stored as 4 in the Color column.
        InDialog(Of frmPickCardColor)(Sub() Raise(note.lblChangeColor, "OnClick", EventArgs.Empty),
                                      Sub(picker) picker.Controls.OfType(Of Button)().First(Function(b) CShort(b.Tag) = 4).PerformClick())
        Assert.Equal(Color.Pink, note.BackColor)
        Assert.Equal("Motive", Scalar(story, "SELECT Title FROM StickyNote"))
        Assert.Equal("They need the money.", Scalar(story, "SELECT TextNote FROM StickyNote"))
        Assert.Equal(4L, Scalar(story, "SELECT Color FROM StickyNote"))

        ' Setting FileName after the close reopens the same story in the same window, and the note
        ' is looked up again so the checks below read the control rebuilt from the file.
        frm.mnuFClose.PerformClick()
        frm.FileName = story
        note = frm.pnlGeneralNotes.Controls.OfType(Of StickyNote)().Single()
        Assert.Equal(New Point(300, 200), note.Location)
        Assert.Equal("Motive", note.txtTitle.Text)
        Assert.Equal(Color.Pink, note.BackColor)

        ' A wider notes area keeps the note at its fraction of the width.
        Dim width As Integer = frm.pnlGeneralNotes.Width
        ' The menu item grows the panel by a tenth, rounded by CInt, so a 500-pixel panel becomes
        ' 550; the note's Left is then its stored fraction times the new width (0.6 of 550 gives
        ' 330), and the new width is written to the Screenplay row.
        frm.mnuEPSNIncreaseWidth.PerformClick()
        Assert.Equal(CInt(width * 1.1), frm.pnlGeneralNotes.Width)
        Assert.Equal(CInt(note.Note.PercentageHorizontal * frm.pnlGeneralNotes.Width), note.Left)
        Assert.Equal(CLng(frm.pnlGeneralNotes.Width), Scalar(story, "SELECT GeneralNotesWidth FROM Screenplay"))

        ' Scrolled down, the notes keep their place when their bar is resized.
        frm.sbrGeneralNotesVertical.Value = 30
        ' The value is set and a Scroll event is raised at the same thumb position, which moves
        ' the panel up by that amount, so 30 gives Top -30; the Resize raised afterwards must
        ' leave both the value and the panel offset as they were.
        Raise(frm.sbrGeneralNotesVertical, "OnScroll", New ScrollEventArgs(ScrollEventType.ThumbPosition, 30))
        Raise(frm.sbrGeneralNotesVertical, "OnResize", EventArgs.Empty)
        Assert.Equal(30, frm.sbrGeneralNotesVertical.Value)
        Assert.Equal(-30, frm.pnlGeneralNotes.Top)

        ' Deleting is checked in three places: the panel's controls, the Screenplay's StickyNotes
        ' collection and the StickyNote table.
        Raise(note.lblDeleteNote, "OnClick", EventArgs.Empty)
        Assert.Empty(frm.pnlGeneralNotes.Controls.OfType(Of StickyNote)())
        Assert.Empty(frm.Screenplay.StickyNotes)
        Assert.Equal(0L, Scalar(story, "SELECT COUNT(*) FROM StickyNote"))
    End Sub

    <Fact>
    Public Sub DroppedFilesBecomeAttachmentsThatOpenAndDelete()
        Dim story As String = NewStory()
        Dim picture As String = Path.Combine(_dir, "vault.png")
        Using bmp As New Bitmap(400, 200)
            bmp.Save(picture, Imaging.ImageFormat.Png)
        End Using
        ' The GUID makes the plan's name unique, so the copy later written under the same name in
        ' the shared temporary folder cannot collide with a file from another run.
        Dim plan As String = Path.Combine(_dir, "plan-" & Guid.NewGuid.ToString("N") & ".txt")
        File.WriteAllText(plan, "In through the roof.")
        Dim frm As frmMain = Open(story)

        ' DragEventArgs carries screen coordinates, so the client point (50, 60) is converted with
        ' PointToScreen, and the drop must map it back to the panel.
        Dim at As Point = frm.pnlGeneralNotes.PointToScreen(New Point(50, 60))
        Raise(frm.pnlGeneralNotes, "OnDragDrop", New DragEventArgs(New DataObject(DataFormats.FileDrop, {picture, plan}), 0, at.X, at.Y, DragDropEffects.Copy, DragDropEffects.Copy))
        Dim controls As AttachedObject() = frm.pnlGeneralNotes.Controls.OfType(Of AttachedObject)().OrderBy(Function(c) c.Top).ToArray()
        ' The first file lands at the drop point and the next 20 pixels right and down, at (70,
        ' 80); sorted by Top, the controls are the picture and then the text file.
        Assert.Equal({New Point(50, 60), New Point(70, 80)}, controls.Select(Function(c) c.Location).ToArray())
        Assert.Equal(2L, Scalar(story, "SELECT COUNT(*) FROM AttachedObject"))
        ' The stored titles are the bare file names, and ObjectType is 1 for the picture and 2 for
        ' the other file, in drop order.
        Assert.Equal("vault.png 1," & Path.GetFileName(plan) & " 2", Scalar(story, "SELECT group_concat(Title || ' ' || ObjectType) FROM AttachedObject"))
        Using thumb As Image = Image.FromStream(New MemoryStream(CType(Scalar(story, "SELECT Thumbnail FROM AttachedObject WHERE ObjectType = 1"), Byte())))
            ' The thumbnail keeps the 2:1 shape of the 400x200 picture, scaled by 0.4 to 160x80.
            Assert.Equal(New Size(160, 80), thumb.Size)
        End Using
        Assert.NotEmpty(CType(Scalar(story, "SELECT Thumbnail FROM AttachedObject WHERE ObjectType = 2"), Byte()))
        ' The non-image file also gets a thumbnail, and its bytes are stored unchanged in the
        ' AttachedObject column.
        Assert.Equal(File.ReadAllBytes(plan), CType(Scalar(story, "SELECT AttachedObject FROM AttachedObject WHERE ObjectType = 2"), Byte()))

        ' Opening the file attachment writes it out to the temporary folder.
        Dim written As String = Path.Combine(My.Computer.FileSystem.SpecialDirectories.Temp, Path.GetFileName(plan))
        Raise(controls(1), "OnDoubleClick", EventArgs.Empty)
        Assert.Equal("In through the roof.", File.ReadAllText(written))
        ' The written copy is removed after it is read, so the temporary folder keeps no file from
        ' the run.
        File.Delete(written)

        Raise(controls(1).lblDeleteNote, "OnClick", EventArgs.Empty)
        Assert.Equal(1L, Scalar(story, "SELECT COUNT(*) FROM AttachedObject"))
        ' Deleting the text attachment leaves one row and one control, and the control left is the
        ' same picture instance, not a rebuilt one.
        Assert.Same(controls(0), frm.pnlGeneralNotes.Controls.OfType(Of AttachedObject)().Single())
    End Sub

    <Fact>
    Public Sub GreenlightAnswerIsSavedAndShownAgain()
        Dim story As String = NewStory()
        Dim frm As frmMain = Open(story)
        Dim checklist As ctrGreenlightChecklist = frm.pnlGeneralNotes.Controls.OfType(Of ctrGreenlightChecklist)().Single()
        Assert.Equal(55, checklist.lstQuestions.Items.Count)

        ' Checking list index 4 stores Y for QuestionNumber 5 because indices start at 0 and
        ' question numbers at 1; the other 54 rows hold N, so each of the 55 questions has a row
        ' before any answer is given.
        checklist.lstQuestions.SetItemChecked(4, True)
        Assert.Equal("Y", Scalar(story, "SELECT Answer FROM GreenlightChecklistQuestion WHERE QuestionNumber = 5"))
        Assert.Equal(54L, Scalar(story, "SELECT COUNT(*) FROM GreenlightChecklistQuestion WHERE Answer = 'N'"))

        frm.mnuFClose.PerformClick()
        frm.FileName = story
        checklist = frm.pnlGeneralNotes.Controls.OfType(Of ctrGreenlightChecklist)().Single()
        ' After the reopen, only index 4 is checked, which is read back from the stored answers.
        Assert.Equal({4}, checklist.lstQuestions.CheckedIndices.Cast(Of Integer)().ToArray())
    End Sub

End Class
