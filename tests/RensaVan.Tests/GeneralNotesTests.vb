Imports System.Reflection
Imports System.Data.SQLite
Imports System.Drawing
Imports System.Windows.Forms
Imports RensaVan.ScreenplayClasses

' The general notes through frmMain with a story open: sticky notes, attachments dropped as files,
' the notes area size and the greenlight checklist.
<Collection("Windows")>
Public Class GeneralNotesTests
    Implements IDisposable

    Private ReadOnly _dir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "rv-notes-" & Guid.NewGuid.ToString("N"))).FullName
    Private ReadOnly _errors As New List(Of String)
    Private _pickColor As Short = 4
    Private WithEvents _timer As New Timer With {.Interval = 100}
    Private ReadOnly _formsBefore As List(Of Form) = Application.OpenForms.Cast(Of Form)().ToList()

    Public Sub New()
        RensaVan.SaveTheCatMain.gbDemo = False
        UseNewMasterFile()
        _timer.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _timer.Stop()
        For Each f As Form In Application.OpenForms.Cast(Of Form)().Except(_formsBefore).ToList()
            f.Dispose()
        Next
    End Sub

    ' Yes to a question, OK to a message, the chosen colour in the colour picker, a tip closed; an
    ' error window is noted and closed.
    Private Sub AnswerDialogs(sender As Object, e As EventArgs) Handles _timer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If TypeOf f Is frmMessage Then
                f.DialogResult = If(CType(f, frmMessage).cmdYes.Visible, DialogResult.Yes, DialogResult.OK)
            ElseIf TypeOf f Is frmError Then
                _errors.Add(CType(f, frmError).ErrorMessage & " " & CType(f, frmError).rtfError.Text)
                f.DialogResult = DialogResult.Cancel
            ElseIf TypeOf f Is frmHelp AndAlso f.Visible Then
                f.Close()
            ElseIf TypeOf f Is frmPickCardColor AndAlso f.Visible Then
                f.Controls.OfType(Of Button)().First(Function(b) CShort(b.Tag) = _pickColor).PerformClick()
            End If
        Next
    End Sub

    ' A story as File > New makes it, with its 15 beats and 55 greenlight questions.
    Private Function NewStory() As String
        Dim story As String = Path.Combine(_dir, Guid.NewGuid.ToString("N") & ".stcsf")
        File.WriteAllBytes(story, RensaVan.My.Resources.Databases.SaveTheCatStory)
        Using db As New SQLiteConnection("data source=" & story)
            db.Open()
            Dim err As String = ""
            Dim scrn As New Screenplay With {.ScreenplayTitle = "Heist", .PageCount = 110, .WindowState = 2}
            Assert.True(scrn.InsertNewRecord(db, err), err)
            Assert.True(scrn.LoadScriptElements(err), err)
            For n As Short = 1 To 15
                Assert.True(New Beat With {.ScreenplayID = scrn.ScreenplayID, .BeatNumber = n}.InsertNewRecord(db, err), err)
            Next
            For n As Short = 1 To 55
                Assert.True(New GreenlightChecklistQuestion With {.ScreenplayID = scrn.ScreenplayID, .QuestionNumber = n, .Answer = "N"}.InsertNewRecord(db, err), err)
            Next
        End Using
        Return story
    End Function

    Private Function Open(story As String) As frmMain
        Dim frm As New frmMain With {.UserInformation = New UserClasses.UserInformation}
        frm.Show()
        frm.FileName = story
        Return frm
    End Function

    Private Shared Function Scalar(story As String, sql As String) As Object
        Using db As New SQLiteConnection("data source=" & story)
            db.Open()
            Return New SQLiteCommand(sql, db).ExecuteScalar()
        End Using
    End Function

    ' Raises a control's event as the window system would, through its protected On<Event>.
    Private Shared Sub Raise(target As Control, name As String, e As EventArgs)
        GetType(Control).GetMethod("On" & name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {e})
    End Sub

    <Fact>
    Public Sub DoubleClickMakesANoteKeptWithItsTextColourAndPlace()
        Dim story As String = NewStory()
        Dim frm As frmMain = Open(story)
        Raise(frm.pnlGeneralNotes, "DoubleClick", New MouseEventArgs(MouseButtons.Left, 2, 300, 200, 0))
        Raise(frm.pnlGeneralNotes, "MouseUp", New MouseEventArgs(MouseButtons.Left, 1, 300, 200, 0))
        Dim note As StickyNote = frm.pnlGeneralNotes.Controls.OfType(Of StickyNote)().Single()
        Assert.Equal(New Point(300, 200), note.Location)
        Assert.Equal(1L, Scalar(story, "SELECT COUNT(*) FROM StickyNote"))

        ' Typed in, then a click on the panel takes the focus away; the colour from its picker.
        note.txtTitle.Focus()
        note.txtTitle.Text = "Motive"
        note.rtfNotes.Focus()
        note.rtfNotes.Text = "They need the money."
        Raise(frm.pnlGeneralNotes, "Click", EventArgs.Empty)
        Raise(note.lblChangeColor, "Click", EventArgs.Empty)
        Assert.Equal(Color.Pink, note.BackColor)
        Assert.Equal("Motive", Scalar(story, "SELECT Title FROM StickyNote"))
        Assert.Equal("They need the money.", Scalar(story, "SELECT TextNote FROM StickyNote"))
        Assert.Equal(4L, Scalar(story, "SELECT Color FROM StickyNote"))

        frm.mnuFClose.PerformClick()
        frm.FileName = story
        note = frm.pnlGeneralNotes.Controls.OfType(Of StickyNote)().Single()
        Assert.Equal(New Point(300, 200), note.Location)
        Assert.Equal("Motive", note.txtTitle.Text)
        Assert.Equal(Color.Pink, note.BackColor)

        ' A wider notes area keeps the note at its fraction of the width.
        Dim width As Integer = frm.pnlGeneralNotes.Width
        frm.mnuEPSNIncreaseWidth.PerformClick()
        Assert.Equal(CInt(width * 1.1), frm.pnlGeneralNotes.Width)
        Assert.Equal(CInt(note.bd.PercentageHorizontal * frm.pnlGeneralNotes.Width), note.Left)
        Assert.Equal(CLng(frm.pnlGeneralNotes.Width), Scalar(story, "SELECT GeneralNotesWidth FROM Screenplay"))

        Raise(note.lblDeleteNote, "Click", EventArgs.Empty)
        Assert.Empty(frm.pnlGeneralNotes.Controls.OfType(Of StickyNote)())
        Assert.Empty(frm.Screenplay.StickyNotes)
        Assert.Equal(0L, Scalar(story, "SELECT COUNT(*) FROM StickyNote"))
        Assert.Empty(_errors)
    End Sub

    <Fact>
    Public Sub DroppedFilesBecomeAttachmentsThatOpenAndDelete()
        Dim story As String = NewStory()
        Dim picture As String = Path.Combine(_dir, "vault.png")
        Using bmp As New Bitmap(400, 200)
            bmp.Save(picture, Imaging.ImageFormat.Png)
        End Using
        Dim plan As String = Path.Combine(_dir, "plan-" & Guid.NewGuid.ToString("N") & ".txt")
        File.WriteAllText(plan, "In through the roof.")
        Dim frm As frmMain = Open(story)

        Dim at As Point = frm.pnlGeneralNotes.PointToScreen(New Point(50, 60))
        Raise(frm.pnlGeneralNotes, "DragDrop", New DragEventArgs(New DataObject(DataFormats.FileDrop, {picture, plan}), 0, at.X, at.Y, DragDropEffects.Copy, DragDropEffects.Copy))
        Dim controls As AttachedObject() = frm.pnlGeneralNotes.Controls.OfType(Of AttachedObject)().OrderBy(Function(c) c.Top).ToArray()
        Assert.Equal({New Point(50, 60), New Point(70, 80)}, controls.Select(Function(c) c.Location).ToArray())
        Assert.Equal(2L, Scalar(story, "SELECT COUNT(*) FROM AttachedObject"))
        Assert.Equal("vault.png 1," & Path.GetFileName(plan) & " 2", Scalar(story, "SELECT group_concat(Title || ' ' || ObjectType) FROM AttachedObject"))
        Using thumb As Image = Image.FromStream(New MemoryStream(CType(Scalar(story, "SELECT Thumbnail FROM AttachedObject WHERE ObjectType = 1"), Byte())))
            Assert.Equal(New Size(160, 80), thumb.Size)
        End Using
        Assert.NotEmpty(CType(Scalar(story, "SELECT Thumbnail FROM AttachedObject WHERE ObjectType = 2"), Byte()))
        Assert.Equal(File.ReadAllBytes(plan), CType(Scalar(story, "SELECT AttachedObject FROM AttachedObject WHERE ObjectType = 2"), Byte()))

        ' Opening the file attachment writes it out to the temporary folder.
        Dim written As String = Path.Combine(My.Computer.FileSystem.SpecialDirectories.Temp, Path.GetFileName(plan))
        Raise(controls(1), "DoubleClick", EventArgs.Empty)
        Assert.Equal("In through the roof.", File.ReadAllText(written))
        File.Delete(written)

        Raise(controls(1).lblDeleteNote, "Click", EventArgs.Empty)
        Assert.Equal(1L, Scalar(story, "SELECT COUNT(*) FROM AttachedObject"))
        Assert.Same(controls(0), frm.pnlGeneralNotes.Controls.OfType(Of AttachedObject)().Single())
        Assert.Empty(_errors)
    End Sub

    <Fact>
    Public Sub GreenlightAnswerIsSavedAndShownAgain()
        Dim story As String = NewStory()
        Dim frm As frmMain = Open(story)
        Dim checklist As ctrGreenlightChecklist = frm.pnlGeneralNotes.Controls.OfType(Of ctrGreenlightChecklist)().Single()
        Assert.Equal(55, checklist.lstQuestions.Items.Count)

        checklist.lstQuestions.SetItemChecked(4, True)
        Assert.Equal("Y", Scalar(story, "SELECT Answer FROM GreenlightChecklistQuestion WHERE QuestionNumber = 5"))
        Assert.Equal(54L, Scalar(story, "SELECT COUNT(*) FROM GreenlightChecklistQuestion WHERE Answer = 'N'"))

        frm.mnuFClose.PerformClick()
        frm.FileName = story
        checklist = frm.pnlGeneralNotes.Controls.OfType(Of ctrGreenlightChecklist)().Single()
        Assert.Equal({4}, checklist.lstQuestions.CheckedIndices.Cast(Of Integer)().ToArray())
        Assert.Empty(_errors)
    End Sub

End Class
