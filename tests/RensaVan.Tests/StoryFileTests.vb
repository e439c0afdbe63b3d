Imports System.Data.SQLite
Imports RensaVan.ScreenplayClasses

''' <summary>
''' Tests of story and master files, each run against a fresh SQLite file copied from a template
''' resource, so no test sees another's records.
''' </summary>
Public Class StoryFileTests

    ' A new file made from a template resource's bytes, as the program makes story and master files.
    Private Shared Function OpenFromTemplate(ByVal template As Byte()) As SQLiteConnection
        ' GetTempFileName makes an empty file, which the template's bytes then overwrite; the
        ' template resource itself is never written to.
        Dim path As String = IO.Path.GetTempFileName()
        File.WriteAllBytes(path, template)
        Dim db As New SQLiteConnection("data source=" & path)
        db.Open()
        Return db
    End Function

    <Fact>
    Public Sub StoryFileRoundTripsThroughLoadAndSave()
        Using db As SQLiteConnection = OpenFromTemplate(RensaVan.My.Resources.Databases.SaveTheCatStory)
            Dim err As String = ""
            Dim scrn As New Screenplay With {.ScreenplayTitle = "Heist", .PageCount = 110, .WindowState = 2}
            ' The insert gives the screenplay the ID that the loglines, beats, cards and setups
            ' below point to.
            Assert.True(scrn.InsertNewRecord(db, err))
            Dim id As Integer = scrn.ScreenplayID
            Assert.True(New Logline With {.ScreenplayID = id, .Logline = "old"}.InsertNewRecord(db, err))
            Dim current As New Logline With {.ScreenplayID = id, .Logline = "new", .CurrentLoglineFlag = 1}
            Assert.True(current.InsertNewRecord(db, err))
            ' Beats are inserted 2 then 1; the load is expected to return them as {1, 2}, sorted
            ' by number rather than in insert order.
            Assert.True(New Beat With {.ScreenplayID = id, .BeatNumber = 2}.InsertNewRecord(db, err))
            Assert.True(New Beat With {.ScreenplayID = id, .BeatNumber = 1}.InsertNewRecord(db, err))
            Dim board As New ScreenplayClasses.SceneCard With {.ScreenplayID = id, .Heading = "Vault", .OnBoard = 1}
            Assert.True(board.InsertNewRecord(db, err))
            Assert.True(New ScreenplayClasses.SceneCard With {.ScreenplayID = id, .Heading = "Spare", .OnBoard = 2}.InsertNewRecord(db, err))
            ' The setup hangs off the card through the SceneCardID that the card's insert just
            ' set.
            Assert.True(New SceneSetup With {.SceneCardID = board.SceneCardID, .SceneSetup = "gun"}.InsertNewRecord(db, err))

            Dim loaded As New Screenplay
            Assert.True(loaded.LoadScreenplay(db, err), err)
            Assert.Equal("Heist", loaded.ScreenplayTitle)
            Assert.Equal("Vault", Assert.Single(loaded.SceneCards).Heading)
            Assert.Equal("Spare", Assert.Single(loaded.LitterBoxCards).Heading)
            ' Same, not Equal: the card's Setups holds the very object in SceneSetups, so a change
            ' made through either list shows in both.
            Assert.Same(loaded.SceneSetups(0), Assert.Single(loaded.SceneCards(0).Setups))
            Assert.Equal(current.LoglineID, loaded.CurrentLogline.LoglineID)
            Assert.Equal(New Short() {1, 2}, loaded.Beats.Select(Function(b) b.BeatNumber).ToArray())

            loaded.Beats(0).Description = "Opening Image"
            ' Save takes no connection; it writes through the one the screenplay was loaded with,
            ' and InitWithID then reads the beat back from the file.
            Assert.True(loaded.Save(err), err)
            Dim beat As New Beat
            Assert.True(beat.InitWithID(loaded.Beats(0).BeatID, db, err))
            Assert.Equal("Opening Image", beat.Description)
        End Using
    End Sub

    <Fact>
    Public Sub MasterFileKeepsUserAndDefaultColours()
        Using db As SQLiteConnection = OpenFromTemplate(RensaVan.My.Resources.Databases.SaveTheCatUserData)
            Dim err As String = ""
            Dim user As New UserClasses.UserInformation With {.FirstName = "Ann", .LastName = "Lee", .SerialNumber = "S1"}
            Assert.True(user.InsertNewRecord(db, err))
            ' CreateDefaultColorCodes and LoadColorCodes take no connection, so each needs
            ' InsertNewRecord or Init to have run on the user first.
            Assert.True(user.CreateDefaultColorCodes(err))

            Dim again As New UserClasses.UserInformation
            Assert.True(again.Init(db, err), err)
            Assert.True(again.LoadColorCodes(err))
            Assert.Equal("Ann", again.FirstName)
            Assert.Equal(user.ColorCodes.Count, again.ColorCodes.Count)
            ' The first default colour is expected to have ID 1 and the description "Major Turns".
            Assert.Equal(1, again.ColorCodes(0).ColorCodeID)
            Assert.Equal("Major Turns", again.ColorCodes(0).Description)
        End Using
    End Sub

    <Fact>
    Public Sub LoadScriptElementsAddsTheDefaultTypesOnlyToAFileWithout()
        Using db As SQLiteConnection = OpenFromTemplate(RensaVan.My.Resources.Databases.SaveTheCatStory)
            Dim err As String = ""
            Dim scrn As New Screenplay
            Assert.True(scrn.InsertNewRecord(db, err))
            Assert.True(scrn.LoadScriptElements(err))
            Dim count As Integer = scrn.ScriptElements.Count
            ' A second call must not add the defaults again, so the count stays the same.
            Assert.True(scrn.LoadScriptElements(err))
            Assert.Equal(count, scrn.ScriptElements.Count)
            Assert.Equal("Right", scrn.ElementForType("Transition").Alignment)
        End Using
    End Sub

    <Fact>
    Public Sub LoadScreenplayFailsOnAFileWithoutAScreenplay()
        Using db As SQLiteConnection = OpenFromTemplate(RensaVan.My.Resources.Databases.SaveTheCatStory)
            Dim err As String = ""
            ' A fresh story template holds no screenplay record, so the load fails and must leave
            ' a message in err.
            Assert.False(New Screenplay().LoadScreenplay(db, err))
            Assert.NotEqual("", err)
        End Using
    End Sub

End Class
