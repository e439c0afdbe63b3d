Imports System.Data.SQLite

Public Class ModelTests

    <Fact>
    Public Sub GetValueForPropertyFindsTheRowOrGivesEmpty()
        Dim ds As New DataSet
        Dim dt As DataTable = ds.Tables.Add("atblAppInfo")
        dt.Columns.Add("Property")
        dt.Columns.Add("Value")
        dt.Rows.Add("Version", "3")
        Assert.Equal("3", GetValueForProperty(ds, "Version"))
        Assert.Equal("", GetValueForProperty(ds, "Missing"))
    End Sub

    <Fact>
    Public Sub BeatInsertsLoadsSavesAndDeletes()
        Dim path As String = IO.Path.GetTempFileName()
        Using db As New SQLiteConnection("Data Source=" & path)
            db.Open()
            Using cmd As New SQLiteCommand("CREATE TABLE Beat (BeatID INTEGER PRIMARY KEY, ScreenplayID INTEGER NOT NULL DEFAULT 0, BeatNumber INTEGER NOT NULL DEFAULT 0, Description TEXT NOT NULL DEFAULT '')", db)
                cmd.ExecuteNonQuery()
            End Using
            Dim err As String = ""
            Dim b As New ScreenplayClasses.Beat With {.ScreenplayID = 1, .BeatNumber = 3, .Description = "Set-up"}
            Assert.True(b.InsertNewRecord(db, err))
            b.Description = "Catalyst"
            Assert.True(b.Save(err))
            Dim again As New ScreenplayClasses.Beat
            Assert.True(again.InitWithID(b.BeatID, db, err))
            Assert.Equal("Catalyst", again.Description)
            Assert.True(again.Delete(err))
            Assert.False(New ScreenplayClasses.Beat().InitWithID(b.BeatID, db, err))
        End Using
    End Sub

End Class
