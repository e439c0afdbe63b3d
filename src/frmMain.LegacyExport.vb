Option Explicit On
Imports ActiveReports.Serialization
Imports ActiveReports.Interop
Imports ActiveReports.Design
Imports System.Xml.Serialization
Imports System.IO
Imports System.Data
Imports System.Data.Linq
Imports System.Text
Imports System.Reflection
Imports SaveTheCat.BusinessFacadeLayer.Utilities
Imports RensaVan.ScreenplayClasses
Imports System.Data.SQLite
Imports System.Drawing.Printing
Imports System.Drawing
Imports System.Drawing.Text
Imports System.ComponentModel
Imports SaveTheCat.DataAccessLayer
Imports System.Net
Imports Microsoft.VisualBasic.PowerPacks
Imports System.Net.FtpWebRequest
Imports System.Configuration
Imports SaveTheCat.BusinessFacadeLayer
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Menu Events"
#Region "File"

    Private Sub mnuFESTCWindows_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFESTCWindows.Click
        Dim DirectoryName As String = String.Empty
        ' Takes the base name of the current file for the suggested export name. For example
        ' "C:\Scripts\MyFilm.stc" becomes "MyFilm.stc" after the last backslash, then "MyFilm"
        ' before the last dot. The name must contain a dot, because LastIndexOf returns -1
        ' otherwise and Substring(0, -1) throws.
        Dim FN As String = _FileName.Substring(_FileName.LastIndexOf("\") + 1)
        FN = FN.Substring(0, FN.LastIndexOf("."))
        Dim SD As New SaveFileDialog()
        SD.FileName = FN + ".tmg"
        SD.Filter = "(Windows to Windows Export)*.tmg|*.tmg"
        SD.CheckPathExists = True
        SD.Title = "Export for the Mac"
        If SD.ShowDialog = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If
        FN = SD.FileName
        SD = Nothing
        ' Makes sure the chosen path carries the extension, so a typed "Draft" is saved as
        ' "Draft.tmg".
        If FN.EndsWith(".tmg") = False Then
            FN = FN + ".tmg"
        End If
        ' This is only a warning: the export goes on whatever the page count is.
        If _Screenplay.PageCount <> 110 Then
            ShowMessage("This screenplay has " & _Screenplay.PageCount & " pages and is only compatible with Save the Cat Version 2.0 or higher.", 1)
        End If
        ' GetEmptyScreenPlay supplies the schema, so every column name assigned below must exist
        ' in its tables or the assignment throws.
        Dim ds As DataSet = GetEmptyScreenPlay()
        Dim dt As DataTable = ds.Tables("tblScreenPlay")
        Dim dr As DataRow = dt.NewRow
        dr("ScreenplayID") = _Screenplay.ScreenplayID
        dr("Title") = _Screenplay.ScreenplayTitle
        dr("Logline") = _Screenplay.CurrentLogline.Logline
        dr("Genre") = _Screenplay.Genre
        dr("CreatedDate") = _Screenplay.CreateDate
        dr("FormWidth") = _Screenplay.BoardWidth
        dr("FormLeft") = 0
        dr("FormTop") = 0

        ' Fills columns Beat1 to Beat15 from Beats(0) to Beats(14), so the screenplay must hold at
        ' least 15 beats.
        For bdx As Integer = 1 To 15
            dr("Beat" & bdx.ToString) = _Screenplay.Beats(bdx - 1).Description
        Next
        dr("PageCount") = _Screenplay.PageCount
        Dim GeneralNotes As String = String.Empty
        ' Joins every sticky note as its title line, then its text after StripChar(13, ...), then
        ' a blank line. Notes "A"/"x" and "B"/"y" give "A\nx\n\nB\ny\n\n". With no notes the
        ' column gets an empty string.
        For snx As Integer = 0 To _Screenplay.StickyNotes.Count - 1
            GeneralNotes &= _Screenplay.StickyNotes(snx).Title & vbLf
            GeneralNotes &= StripChar(13, _Screenplay.StickyNotes(snx).Note) & vbLf & vbLf
        Next
        dr("GeneralNotes") = GeneralNotes
        dt.Rows.Add(dr)

        Dim TScript As String = String.Empty
        Dim dtSceneCard As DataTable = ds.Tables("tblSceneCard")
        For Each scx As RensaVan.ScreenplayClasses.SceneCard In _Screenplay.SceneCards
            dr = dtSceneCard.NewRow()
            dr("SceneCardID") = scx.SceneCardID
            dr("Heading") = scx.Heading
            dr("Description") = scx.Description
            dr("Notes") = scx.Notes
            dr("EmotionalChange") = scx.EmotionalChange
            dr("Conflict") = scx.Conflict
            dr("PageNumber") = scx.PageNumber
            dr("PositionLeft") = scx.PositionLeft
            dr("PositionTop") = scx.PositionTop
            ' Every card gets the same fixed width of 184, whatever its size on the board.
            dr("PositionWidth") = 184 '*** new
            ' Use the entire horizontal space in SB
            dr("PositionPercentage") = scx.PercentageHorizontal / 0.96
            dr("ColorKey") = scx.ColorLegend1ID
            dr("ColorKey2") = scx.ColorLegend2ID
            dr("ColorKey3") = scx.ColorLegend3ID
            dr("ColorKey4") = scx.ColorLegend4ID
            dr("ColorKey5") = scx.ColorLegend5ID
            dr("ColorKey6") = scx.ColorLegend6ID
            dr("OnBoard") = True
            Dim spText As String = String.Empty
            For Each spx As RensaVan.ScreenplayClasses.ScriptPart In scx.ScriptParts

                ' Flattens the card's script parts into tab-indented plain text by element type. A
                ' Character part "BOB" adds "\t\tBOB\n", and a Dialogue part "Hi." adds
                ' "\tHi.\n\n". Element types not listed here add nothing.
                Select Case _Screenplay.ElementForElementID(spx.ElementTypeID).ElementType
                    Case "Action"
                        spText &= spx.ScriptText & vbLf
                    Case "Character", "DDL-Character", "DDR-Character"
                        spText &= vbTab & vbTab & spx.ScriptText & vbLf
                    Case "Parenthetical", "DDL-Parenthetical", "DDR-Parenthetical"
                        spText &= vbTab & spx.ScriptText & vbLf
                    Case "Dialogue", "DDL-Dialogue", "DDR-Dialogue"
                        spText &= vbTab & spx.ScriptText & vbLf & vbLf
                    Case "Transition"
                        spText &= vbTab & vbTab & vbTab & spx.ScriptText & vbLf & vbLf
                End Select
            Next
            dr("Script") = spText

            dtSceneCard.Rows.Add(dr)

        Next

        ' Litter box cards are written to the same table as board cards, marked OnBoard = False.
        For Each scx As RensaVan.ScreenplayClasses.SceneCard In _Screenplay.LitterBoxCards
            ' Builds each row exactly as in the board loop above, so a change to the column
            ' mapping or script formatting must be made in both loops.
            dr = dtSceneCard.NewRow()
            dr("SceneCardID") = scx.SceneCardID
            dr("Heading") = scx.Heading
            dr("Description") = scx.Description
            dr("Notes") = scx.Notes
            dr("EmotionalChange") = scx.EmotionalChange
            dr("Conflict") = scx.Conflict
            dr("PageNumber") = scx.PageNumber
            dr("PositionLeft") = scx.PositionLeft
            dr("PositionTop") = scx.PositionTop
            dr("PositionPercentage") = scx.PercentageHorizontal / 0.96
            dr("PositionWidth") = 184 '*** new
            dr("ColorKey") = scx.ColorLegend1ID
            dr("ColorKey2") = scx.ColorLegend2ID
            dr("ColorKey3") = scx.ColorLegend3ID
            dr("ColorKey4") = scx.ColorLegend4ID
            dr("ColorKey5") = scx.ColorLegend5ID
            dr("ColorKey6") = scx.ColorLegend6ID
            dr("OnBoard") = False
            Dim spText As String = String.Empty
            For Each spx As RensaVan.ScreenplayClasses.ScriptPart In scx.ScriptParts
                Select Case _Screenplay.ElementForElementID(spx.ElementTypeID).ElementType
                    Case "Action"
                        spText &= spx.ScriptText & vbLf
                    Case "Character", "DDL-Character", "DDR-Character"
                        spText &= vbTab & vbTab & spx.ScriptText & vbLf
                    Case "Parenthetical", "DDL-Parenthetical", "DDR-Parenthetical"
                        spText &= vbTab & spx.ScriptText & vbLf
                    Case "Dialogue", "DDL-Dialogue", "DDR-Dialogue"
                        spText &= vbTab & spx.ScriptText & vbLf & vbLf
                    Case "Transition"
                        spText &= vbTab & vbTab & vbTab & spx.ScriptText & vbLf & vbLf
                End Select
            Next
            dr("Script") = spText

            dtSceneCard.Rows.Add(dr)

        Next
        Dim dtSceneSetup As DataTable = ds.Tables("tblSceneSetup")
        For Each ssx As RensaVan.ScreenplayClasses.SceneSetup In _Screenplay.SceneSetups
            '*** For now, skip the orphaned setups
            If ssx.SceneCardID > 0 Then
                ' Only setups attached to a card are written. ScenePayoffID is carried over so the
                ' importer can link each setup to a payoff row written below.
                dr = dtSceneSetup.NewRow()
                dr("SceneSetupID") = ssx.SceneSetupID
                dr("SceneCardID") = ssx.SceneCardID
                dr("Setup") = ssx.SceneSetup
                dr("ScenePayoffID") = ssx.ScenePayoffID
                dtSceneSetup.Rows.Add(dr)
            End If
        Next
        Dim dtScenePayoff As DataTable = ds.Tables("tblScenePayoff")
        For Each spx As RensaVan.ScreenplayClasses.ScenePayoff In _Screenplay.ScenePayoffs
            '*** For now, skip the orphaned payoffs
            If spx.SceneCardID > 0 Then
                ' Mirrors the setup filter: payoffs with SceneCardID of 0 or less are left out.
                dr = dtScenePayoff.NewRow()
                dr("ScenePayoffID") = spx.ScenePayoffID
                dr("SceneCardID") = spx.SceneCardID
                dr("PayOff") = spx.ScenePayoff
                dtScenePayoff.Rows.Add(dr)
            End If
        Next
        Try
            ' XmlSerializer writes the DataSet with its schema and rows. The StreamWriter replaces
            ' any existing file at the chosen path.
            Dim serialise As New System.Xml.Serialization.XmlSerializer(GetType(DataSet))
            Dim tw As New StreamWriter(FN)
            serialise.Serialize(tw, ds)
            tw.Close()
            ShowMessage("Screenplay Exported Successfully!", 1)
        Catch ex As Exception
            ' Any failure in serialising or writing is shown through frmError, with the serial
            ' number and the database connection string for diagnosis.
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _Screenplay.Database.ConnectionString
                .ErrorMessage = "Error exporting " & _FileName & "."
                .ex = ex
                .ShowDialog()
            End With
        End Try
    End Sub

#End Region

#Region "Tips"
    Private Sub lblGenreTip_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblGenreTip.Click
        Dim topic As String
        ' Builds the help topic key from the selected genre by dropping spaces and upper-casing.
        ' "Some Genre" gives "GENRESOMEGENRE", and no selection gives the plain "GENRE" topic.
        If cmbGenre.SelectedIndex = -1 Then
            topic = "GENRE"
        Else
            topic = "GENRE" & cmbGenre.Text.Replace(" ", "").ToUpper
        End If
        Dim myHelp As New frmHelp
        myHelp.HelpType = 1
        myHelp.Topic = topic
        myHelp.Show()
    End Sub
    Private Sub lblBoardTip_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblBoardListViewTip.Click, lblBoardTip.Click
        Dim topic As String = "THEBOARD"
        Dim myHelp As New frmHelp
        myHelp.HelpType = 1
        myHelp.Topic = topic
        myHelp.Show()
    End Sub
    Private Sub lblTitleTip_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblTitleTip.Click, lblLoglineTip.Click
        ' The topic comes from the clicked label's Tag through a late-bound call on Object. Each
        ' label wired to this handler must therefore hold its help topic key in Tag.
        Dim topic As String = sender.tag
        Dim myHelp As New frmHelp
        myHelp.HelpType = 1
        myHelp.Topic = topic
        myHelp.Show()
    End Sub
#End Region
#End Region

#Region "Mouse Events"
    Private Sub grdBeats_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdBeats.GotFocus, txtLogline.GotFocus
        ' Records the name of the focused grid or logline box so other code can tell which one is
        ' active. The LostFocus handler below clears it.
        _ActiveControlName = sender.name
    End Sub
    Private Sub grdBeats_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdBeats.LostFocus, txtLogline.LostFocus
        _ActiveControlName = String.Empty
    End Sub
#End Region

    Private Sub mnuEMPShowAutoTips_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEMPShowAutoTips.Click
        ' Stores the menu item's Checked state, as it stands when the handler runs, as 'Y' or 'N'
        ' in the AUTOTIPS row of the master SQLite file. Errors are swallowed, and the connection
        ' is closed and disposed after the Try in either case.
        Dim _Connect As New SQLiteConnection("data source=" & My.Settings.MasterFileLocation)
        Try
            _Connect.Open()

            Dim _CommandString As String
            If mnuEMPShowAutoTips.Checked Then
                _CommandString = "UPDATE DefaultSetting SET Value = 'Y' WHERE Setting = 'AUTOTIPS'"
            Else
                _CommandString = "UPDATE DefaultSetting SET Value = 'N' WHERE Setting = 'AUTOTIPS'"
            End If
            Dim _Command As New SQLiteCommand(_CommandString, _Connect)
            _Command.ExecuteNonQuery()
            _Command.Dispose()


        Catch ex As Exception

        End Try
        _Connect.Close()
        _Connect.Dispose()
    End Sub

#Region "Help Menu"
    Private Sub mnuHAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHAbout.Click
        Dim myAbout As New frmAbout
        myAbout.ShowDialog()
    End Sub
    Private Sub mnuHCheckForUpdates_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHCheckForUpdates.Click
        Try

            Dim client As New System.Net.WebClient()
            Dim stream As Stream = client.OpenRead(My.Settings.CurrentWindowsVersionUrl)
            Dim reader As StreamReader = New StreamReader(stream)
            Dim CurrentVersion As String
            ' The local version is built from Major, Minor and Revision; the Build number is not
            ' used.
            Dim MyVersionText As String = String.Format("{0}.{1}.{2}", My.Application.Info.Version.Major, My.Application.Info.Version.Minor, My.Application.Info.Version.Revision)
            CurrentVersion = reader.ReadToEnd
            ' Reads the VERSION value from the downloaded text and splits it on dots. Both arrays
            ' need at least three parts, or the index below throws and the catch reports it. Val
            ' turns a non-numeric part into 0.
            Dim WebVersion() As String = GetValueForTag("VERSION", CurrentVersion).Split(".")
            Dim MyVersion() As String = MyVersionText.Split(".")
            ' A newer major version sends the user to the store page and leaves at once, skipping
            ' the finer checks below.
            If Val(MyVersion(0)) < Val(WebVersion(0)) Then
                ShowMessage("A new version is available. You should check it out.", 1)
                System.Diagnostics.Process.Start("http://www.store.example/zencart")
                Exit Sub
            End If
            Dim UpdateAvailable As Boolean = False
            ' Compares major, then minor, then the third part. For example local 2.1.3 against web
            ' 2.2.0 gives equal majors, and 1 < 2 on the minor marks an update. Local 2.2.0
            ' against web 2.2.0 reports up to date.
            If Val(MyVersion(0)) < Val(WebVersion(0)) Then
                UpdateAvailable = True
            ElseIf Val(MyVersion(0)) = Val(WebVersion(0)) And Val(MyVersion(1)) < Val(WebVersion(1)) Then
                UpdateAvailable = True
            ElseIf Val(MyVersion(0)) = Val(WebVersion(0)) And Val(MyVersion(1)) = Val(WebVersion(1)) And Val(MyVersion(2)) < Val(WebVersion(2)) Then
                UpdateAvailable = True
            End If
            If UpdateAvailable = True Then
                ShowMessage("An update is available.", 1)
                System.Diagnostics.Process.Start("http://updates.example/SaveTheCatWindowsUpdate.aspx")
            Else
                ShowMessage("You are up to date!", 1)
            End If
            stream.Close()
        Catch ex As Exception
            ShowMessage("Unable to check for updates at this time due to: " & ex.Message, 1)
        End Try

    End Sub
    Private Sub mnuHDeactivate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHDeactivate.Click
        If ShowMessage("Are you sure you want to deactivate this computer?", 2) = Windows.Forms.DialogResult.No Then Exit Sub
        Dim TransactionID As String = String.Empty
        Dim PurchaseID As String = String.Empty

        Dim FullMACAddress As String = ToolKitNET.DisguiseMACAddress(My.Computer.Name)

        Dim SerialNumber As String = My.Settings.SerialNumber
        ' Sends three encrypted values to the web service: a product id, the serial with dashes
        ' removed, and a machine identifier from DisguiseMACAddress(My.Computer.Name).
        Dim values(2) As String
        values(0) = Utilities.EncryptWord("PRODUCT_ID_PLACEHOLDER")
        values(1) = Utilities.EncryptWord(SerialNumber.Replace("-", ""))
        Dim MACAddress As String = GetMacAddress()
        Dim MACAddress1 As String = ToolKitNET.DisguiseMACAddress(My.Computer.Name)
        values(2) = Utilities.EncryptWord(MACAddress1)
        Dim asmx As New net.azurewebsites.beltaro.BeltaRo
        ' The decrypted reply is stored in Result, but the code never reads it; the settings below
        ' are cleared whatever the service answers.
        Dim Result As String = Utilities.DecryptWord(asmx.a5SnxrK5(values))
        ' Blanking these settings and saving them makes the next start behave as an unactivated
        ' copy.
        My.Settings.SerialNumber = ""
        My.Settings.ActivationCode = ""
        My.Settings.SerialNumberType = ""
        My.Settings.LastDoubleCheck = ""
        My.Settings.Save()
        ' After the message, End stops the whole process at once, without the normal form-closing
        ' events.
        ShowMessage("This computer has been deactivated.", 1)
        End
    End Sub

    Private Sub mnuHTutorial_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHTutorial.Click
        ' Loads the tutorial HTML from the "tutorial3" string in the SaveTheCat.Tutorial resources
        ' of the assembly that defines LicenseAgreement.
        Dim resouceManager As New System.Resources.ResourceManager("SaveTheCat.Tutorial", GetType(My.Resources.LicenseAgreement).Assembly)
        Dim TutorialText As String = resouceManager.GetString("tutorial3")


        Dim myBrowser As New frmBrowser()
        ' The panel is made 29 pixels taller, and the Accept and Decline buttons are hidden,
        ' because the browser form is reused here only for viewing.
        myBrowser.Panel1.Height = myBrowser.Panel1.Height + 29
        myBrowser.cmdAccept.Visible = False
        myBrowser.cmdDecline.Visible = False
        myBrowser.Text = "Save the Cat! Tutorial"
        myBrowser.wb.DocumentText = TutorialText
        myBrowser.Show()

    End Sub

    Private Sub mnuHChapter3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHChapter3.Click
        ' Writes the PDF bytes from the embedded resource to a fixed name in the temp folder,
        ' replacing any earlier copy, then opens the file with the shell's associated program. Any
        ' failure, including the cast or the launch, shows the reader hint.
        Dim FileName As String = Path.Combine(My.Computer.FileSystem.SpecialDirectories.Temp, "Save the Cat! Strikes Back - Chapter 3.pdf")
        Try

            Dim rm As New System.Resources.ResourceManager("SaveTheCat.Tutorial", GetType(My.Resources.LicenseAgreement).Assembly)
            Dim obj As Object
            obj = rm.GetObject("STCSBChpt3")
            System.IO.File.WriteAllBytes(FileName, DirectCast(obj, Byte()))
            System.Diagnostics.Process.Start(FileName)
        Catch ex As Exception
            ShowMessage("Unable to open the pdf. You may need to install Adobe Acrobat Reader.", 1)
        End Try


    End Sub
#End Region

#Region "FTP"

    Private Sub mnuFTLocal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Public Function GetFTPFileList( _
   ByVal ServerIP As String, _
   ByVal UserName As String, _
   ByVal Password As String, _
   ByVal RemoteFilePath As String) As List(Of String)
        Dim yLog As List(Of String)

        Dim reqFTP As System.Net.FtpWebRequest = System.Net.FtpWebRequest.Create("ftp://" & ServerIP & RemoteFilePath)

        reqFTP.Credentials = New System.Net.NetworkCredential(UserName, Password)

        reqFTP.KeepAlive = False
        reqFTP.EnableSsl = False
        reqFTP.Method = System.Net.WebRequestMethods.Ftp.ListDirectory
        ' ListDirectory returns bare names one per line. Exceptions from the request or the
        ' response are not caught here and reach the caller.
        Dim response As System.Net.FtpWebResponse = reqFTP.GetResponse()

        ' Get the FTP Server's Response Stream  
        Dim ftpStream As IO.StreamReader = New IO.StreamReader(response.GetResponseStream())

        Dim sName As String

        sName = ftpStream.ReadLine()
        yLog = New List(Of String)
        ' Collects each line until ReadLine returns Nothing at the end of the stream. An empty
        ' directory yields an empty list.
        Do Until (sName Is Nothing)
            yLog.Add(sName)
            sName = ftpStream.ReadLine()
            ' REPEAT until no more lines are left in the FTP stream.   
        Loop

        ' Close both file handles.  
        ftpStream.Close()
        response.Close()
        Return yLog
    End Function

    Private Function FTPFile( _
                  ByVal ServerIP As String, _
                  ByVal UserName As String, _
                  ByVal Password As String, _
                  ByVal RemoteFilePath As String, _
                  ByVal LocalFilePath As String) As Boolean
        Try
            Dim oFTPRequest As System.Net.FtpWebRequest = System.Net.FtpWebRequest.Create("ftp://" & ServerIP & RemoteFilePath)

            'FTP Server Credentials
            oFTPRequest.Credentials = New System.Net.NetworkCredential(UserName, Password)

            'Proxy must be null for local FTP
            oFTPRequest.KeepAlive = True
            ' Binary mode sends the bytes unchanged. KeepAlive True leaves the control connection
            ' open after the upload.
            oFTPRequest.UseBinary = True
            oFTPRequest.Method = System.Net.WebRequestMethods.Ftp.UploadFile
            oFTPRequest.Proxy = Nothing

            'Stream the file to upload
            Dim LocalFileStream As IO.FileStream = IO.File.OpenRead(LocalFilePath)

            'Create a byte array of the same size
            Dim FileContents(CInt(LocalFileStream.Length) - 1) As Byte

            'Read the file stream into the byte array
            LocalFileStream.Read(FileContents, 0, FileContents.Length)
            LocalFileStream.Close()

            ' Opening the request stream starts the upload, and closing it completes the transfer.
            Dim FTPStream As IO.Stream = oFTPRequest.GetRequestStream()
            FTPStream.Write(FileContents, 0, FileContents.Length)
            FTPStream.Close()

            Return True

        Catch ex As Exception
            ' Any error is reported in a message box and turned into a False result instead of an
            ' exception.
            MessageBox.Show("Error uploading " & LocalFilePath & ": " & vbNewLine & ex.Message, "Upload Report", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    Private Function FTPDownloadFile( _
                  ByVal ServerIP As String, _
                  ByVal UserName As String, _
                  ByVal Password As String, _
                  ByVal RemoteFilePath As String, _
                  ByVal LocalFilePath As String) As Boolean


        Dim oFTPRequest As System.Net.FtpWebRequest = System.Net.FtpWebRequest.Create("ftp://" & ServerIP & RemoteFilePath)

        'FTP Server Credentials
        oFTPRequest.Credentials = New System.Net.NetworkCredential(UserName, Password)

        oFTPRequest.KeepAlive = True
        oFTPRequest.UseBinary = True
        oFTPRequest.Method = System.Net.WebRequestMethods.Ftp.DownloadFile

        Dim Response As System.Net.FtpWebResponse = oFTPRequest.GetResponse()

        Dim ftpStream As Stream = Response.GetResponseStream

        ' FileMode.Create replaces an existing local file of the same name.
        Dim localFileStream As FileStream = New FileStream(LocalFilePath, FileMode.Create)

        Dim byteBuffer(2047) As Byte

        Dim bytesRead As Integer = 1
        ' Copies the download in chunks of up to 2048 bytes until Read returns 0 at the end of the
        ' stream. Each Write uses bytesRead so a short final chunk is not padded.
        Do While Not (bytesRead = 0)
            bytesRead = ftpStream.Read(byteBuffer, 0, byteBuffer.Length)
            localFileStream.Write(byteBuffer, 0, bytesRead)
        Loop

        ftpStream.Close()
        localFileStream.Flush()
        localFileStream.Close()
        ftpStream.Close()
        Response.Close()
        ' Returns True whenever it gets this far; errors are thrown to the caller instead of
        ' reported as False.
        Return True

    End Function

#End Region

    Public Function ValidateServerCertificate(ByVal sender As Object, _
                                   ByVal certificate As System.Security.Cryptography.X509Certificates.X509Certificate, _
                                   ByVal chain As System.Security.Cryptography.X509Certificates.X509Chain, _
                                   ByVal sslPolicyErrors As System.Net.Security.SslPolicyErrors) As Boolean
        ' Rejects any certificate whose chain fails to validate.
        If sslPolicyErrors = System.Net.Security.SslPolicyErrors.RemoteCertificateChainErrors Then
            Return False
        ElseIf sslPolicyErrors = System.Net.Security.SslPolicyErrors.RemoteCertificateNameMismatch Then
            ' On a name mismatch, the certificate is accepted only when the request address falls
            ' in the Intranet or MyComputer zone. Sender is cast to FtpWebRequest, so this path is
            ' only valid for FTP requests.
            Dim zone = System.Security.Policy.Zone.CreateFromUrl(CType(sender, FtpWebRequest).RequestUri.ToString)
            If zone.SecurityZone = System.Security.SecurityZone.Intranet Or zone.SecurityZone = System.Security.SecurityZone.MyComputer Then
                Return True
            Else
                Return False
            End If
        End If
        ' Flags are compared by exact equality. A combined value such as NameMismatch plus
        ' ChainErrors matches neither branch above and is rejected here because it is not None.
        Return sslPolicyErrors = System.Net.Security.SslPolicyErrors.None
    End Function

    Public Function FTPDeleteFile( _
                   ByVal ServerIP As String, _
                   ByVal UserName As String, _
                   ByVal Password As String, _
                   ByVal RemoteFilePath As String, _
                   ByVal FileName As String) As Boolean
        Dim oFTPRequest As System.Net.FtpWebRequest = System.Net.FtpWebRequest.Create("ftp://" & ServerIP & RemoteFilePath & FileName)

        'FTP Server Credentials
        oFTPRequest.Credentials = New System.Net.NetworkCredential(UserName, Password)
        oFTPRequest.Method = WebRequestMethods.Ftp.DeleteFile
        oFTPRequest.KeepAlive = False
        oFTPRequest.UseBinary = True
        ' A failed delete throws from GetResponse. The status code is read but not checked, so any
        ' completed response returns True.
        Dim ftpResponse As System.Net.FtpWebResponse = DirectCast(oFTPRequest.GetResponse(), System.Net.FtpWebResponse)
        Dim ResponseStatus = ftpResponse.StatusCode

        ftpResponse.Close()
        Return True
    End Function

End Class
