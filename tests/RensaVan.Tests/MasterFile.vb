Imports System.Data.SQLite

''' <summary>
''' A master file with its user and default colour codes, as frmStartup makes it after Demo, named
''' in the settings: the main window reads its settings from it when it loads.
''' </summary>
Friend Module MasterFile
    Friend Sub UseNewMasterFile()
        Dim master As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N") & ".stcmf")
        File.WriteAllBytes(master, RensaVan.My.Resources.Databases.SaveTheCatUserData)
        Using db As New SQLiteConnection("data source=" & master)
            db.Open()
            Dim err As String = ""
            Dim user As New RensaVan.UserClasses.UserInformation With {.FirstName = "Ann"}
            Assert.True(user.InsertNewRecord(db, err), err)
            Assert.True(user.CreateDefaultColorCodes(err), err)
        End Using
        RensaVan.My.MySettings.Default.MasterFileLocation = master
    End Sub
End Module
