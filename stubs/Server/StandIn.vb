' Stand-in for the servers RensaVan talks to, which can't be had here: the licence server
' (BeltaRo.asmx, always refuses), the support web service (SaveTheCat3WebService.asmx: error
' reports and the cloud's login and folders), the phone queue service (SaveTheCatActivation.asmx)
' and the update page (CurrentWindowsVersion.htm). They are answered as SOAP 1.1 over HTTP on
' 127.0.0.1 only; the cloud's FTP server is in FtpServer.vb.
' Usage: StandInServer.exe [port, default 8731] [folder, default ServerFiles beside the exe]
Imports RensaVan

Public Class StandIn

    Private Shared ReadOnly SoapNs As XNamespace = "http://schemas.xmlsoap.org/soap/envelope/"
    Private Shared ReadOnly XsiNs As XNamespace = "http://www.w3.org/2001/XMLSchema-instance"

    Private ReadOnly _Port As Integer
    Private ReadOnly _Folder As String
    Private ReadOnly _Http As New HttpListener
    Private ReadOnly _Ftp As FtpServer
    Private ReadOnly _Random As New Random

    Public Shared Sub Main(args() As String)
        Dim iPort As Integer = If(args.Length > 0, CInt(args(0)), 8731)
        Dim sFolder As String = If(args.Length > 1, args(1), Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ServerFiles"))
        Dim objStandIn As New StandIn(iPort, sFolder)
        objStandIn.Start()
        Console.WriteLine("Stand-in server on http://127.0.0.1:{0}/ and ftp://127.0.0.1:{1}/, files in {2}", iPort, objStandIn.FtpPort, Path.GetFullPath(sFolder))
        Thread.Sleep(Timeout.Infinite)
    End Sub

    Public Sub New(port As Integer, folder As String)
        _Port = port
        _Folder = folder
        _Ftp = New FtpServer(Path.Combine(folder, "Cloud"))
    End Sub

    Public ReadOnly Property FtpPort As Integer
        Get
            Return _Ftp.Port
        End Get
    End Property

    ''' <summary>
    ''' Opens the folder, the FTP server and the HTTP listener, and answers requests on a
    ''' background thread until the process ends.
    ''' </summary>
    Public Sub Start()
        Directory.CreateDirectory(Path.Combine(_Folder, "Phones"))
        ' The published version is the program's own unless the file has been edited.
        Dim sVersionFile As String = Path.Combine(_Folder, "CurrentWindowsVersion.htm")
        If Not File.Exists(sVersionFile) Then
            Dim v As Version = GetType(Utilities).Assembly.GetName().Version
            File.WriteAllText(sVersionFile, String.Format("<VERSION>{0}.{1}.{2}</VERSION>", v.Major, v.Minor, v.Revision))
        End If
        _Ftp.Start()
        _Http.Prefixes.Add("http://127.0.0.1:" & _Port & "/")
        _Http.Start()
        Dim t As New Thread(Sub()
                                Do
                                    Dim ctx As HttpListenerContext = _Http.GetContext()
                                    ThreadPool.QueueUserWorkItem(Sub() Answer(ctx))
                                Loop
                            End Sub)
        t.IsBackground = True
        t.Start()
    End Sub

    Private Sub Answer(ctx As HttpListenerContext)
        Dim bytReply() As Byte
        Try
            If ctx.Request.HttpMethod = "GET" Then
                ' Files of the folder, such as CurrentWindowsVersion.htm.
                Dim sFile As String = Path.Combine(_Folder, Path.GetFileName(ctx.Request.Url.AbsolutePath))
                If Not File.Exists(sFile) Then
                    ctx.Response.StatusCode = 404
                    ctx.Response.Close()
                    Return
                End If
                bytReply = File.ReadAllBytes(sFile)
                ctx.Response.ContentType = "text/html"
            Else
                Dim doc As XDocument
                Using reader As New StreamReader(ctx.Request.InputStream)
                    doc = XDocument.Parse(reader.ReadToEnd())
                End Using
                Dim call1 As XElement = doc.Root.Element(SoapNs + "Body").Elements().First()
                Dim ns As XNamespace = call1.Name.Namespace
                Dim sMethod As String = call1.Name.LocalName
                Dim sService As String = Path.GetFileNameWithoutExtension(ctx.Request.Url.AbsolutePath)
                Dim xBody As XElement
                Try
                    xBody = New XElement(ns + (sMethod & "Response"),
                                         New XElement(ns + (sMethod & "Result"), Invoke(sService, sMethod, call1)))
                Catch ex As Exception
                    ctx.Response.StatusCode = 500
                    xBody = New XElement(SoapNs + "Fault", New XElement("faultcode", "soap:Server"), New XElement("faultstring", ex.Message))
                End Try
                Dim envelope As New XDocument(New XElement(SoapNs + "Envelope", New XAttribute(XNamespace.Xmlns + "soap", SoapNs),
                                                           New XElement(SoapNs + "Body", xBody)))
                Using ms As New MemoryStream
                    Using w As Xml.XmlWriter = Xml.XmlWriter.Create(ms, New Xml.XmlWriterSettings With {.Encoding = New Text.UTF8Encoding(False)})
                        envelope.Save(w)
                    End Using
                    bytReply = ms.ToArray()
                End Using
                ctx.Response.ContentType = "text/xml; charset=utf-8"
            End If
            ctx.Response.ContentLength64 = bytReply.Length
            ctx.Response.OutputStream.Write(bytReply, 0, bytReply.Length)
            ctx.Response.Close()
        Catch ex As Exception
            Console.WriteLine("Request failed: " & ex.Message)
            ctx.Response.Abort()
        End Try
    End Sub

    ''' <summary>
    ''' Answers one web method. sInfo is the string array every called method takes; a nil
    ''' element stays Nothing.
    ''' </summary>
    Private Function Invoke(service As String, method As String, call1 As XElement) As String
        Dim ns As XNamespace = call1.Name.Namespace
        Dim sInfo() As String = call1.Element(ns + "sInfo").Elements().
            Select(Function(x) If(x.Attribute(XsiNs + "nil") Is Nothing, x.Value, Nothing)).ToArray()
        Select Case service & "." & method
            Case "BeltaRo.gR7qnPL6", "BeltaRo.EeWK0xc4", "BeltaRo.a5SnxrK5", "BeltaRo.T0D7wJ0n"
                ' The licence server knows no serial number and no machine, so every request is
                ' refused as an unmatched one.
                Return Utilities.EncryptWord("Failure|" & CInt(Utilities.ErrorCodes.NoMatch).ToString)
            Case "SaveTheCat3WebService.SendErrorInformation"
                Dim sReports As String = Path.Combine(_Folder, "ErrorReports")
                Directory.CreateDirectory(sReports)
                File.WriteAllLines(Path.Combine(sReports, DateTime.UtcNow.Ticks.ToString("D20") & ".txt"), sInfo.Select(Function(s) If(s, "")))
                Return "SUCCESS"
            Case "SaveTheCat3WebService.MiscInfo"
                ' "host|n1|n2": the program divides n1 and n2 by the sum of the serial number's
                ' character codes and reads the quotient two digits at a time, so each is a
                ' multiple of that sum by a number of four random two-digit pairs.
                Dim lMultiplier As Long = 0
                For Each c As Char In If(sInfo(0), "").ToUpper
                    lMultiplier += Asc(c)
                Next
                Return "127.0.0.1:" & _Ftp.Port & "|" & (LoginNumber() * lMultiplier).ToString & "|" & (LoginNumber() * lMultiplier).ToString
            Case "SaveTheCat3WebService.PrepForUpload"
                ' The upload goes to /SaveTheCat3Queue/<answer>/ on the FTP server, and downloads
                ' read /SaveTheCat3Queue/<serial number>/, so the folder is the serial number's.
                Directory.CreateDirectory(CloudFolder(sInfo(0)))
                Return "SUCCESS|" & sInfo(0)
            Case "SaveTheCat3WebService.PrepForDownload"
                Dim sList As String = "SUCCESS"
                If Directory.Exists(CloudFolder(sInfo(0))) Then
                    For Each sFile As String In Directory.GetFiles(CloudFolder(sInfo(0)), "*.txt").OrderBy(Function(f) f)
                        sList &= "|" & Path.GetFileNameWithoutExtension(sFile)
                    Next
                End If
                Return sList
            Case "SaveTheCatActivation.UploadFromWindows"
                If Not PhoneIsKnown(sInfo(0)) Then Return "INVALIDSERIALNUMBER"
                File.WriteAllBytes(Path.Combine(PhoneFolder(sInfo(0)), DateTime.UtcNow.Ticks.ToString("D20") & ".txt"),
                                   Convert.FromBase64String(call1.Element(ns + "f").Value))
                Return "SUCCESS"
            Case "SaveTheCatActivation.DownloadToDesktop"
                If Not PhoneIsKnown(sInfo(0)) Then Return "INVALIDSERIALNUMBER"
                Dim sReply As New Text.StringBuilder
                For Each sFile As String In Directory.GetFiles(PhoneFolder(sInfo(0)), "*.txt").OrderBy(Function(f) f)
                    sReply.Append("<SCREENPLAY>")
                    ' "%" and the characters outside printable ASCII travel as "%" and five
                    ' digits of their code, the form the program decodes.
                    For Each c As Char In File.ReadAllText(sFile, Text.Encoding.UTF8)
                        If c = "%"c OrElse AscW(c) < 32 OrElse AscW(c) > 126 Then
                            sReply.Append("%" & AscW(c).ToString("00000"))
                        Else
                            sReply.Append(c)
                        End If
                    Next
                    sReply.Append("</SCREENPLAY>")
                Next
                Return sReply.ToString
            Case "SaveTheCatActivation.ClearDeskTopFiles"
                If Not PhoneIsKnown(sInfo(0)) Then Return "INVALIDSERIALNUMBER"
                For Each sFile As String In Directory.GetFiles(PhoneFolder(sInfo(0)))
                    File.Delete(sFile)
                Next
                Return "FILESCLEARED"
        End Select
        Throw New NotSupportedException("No such method: " & service & "." & method)
    End Function

    Private Function LoginNumber() As Long
        Dim lNumber As Long = 0
        SyncLock _Random
            For i As Integer = 1 To 4
                lNumber = lNumber * 100 + _Random.Next(10, 100)
            Next
        End SyncLock
        Return lNumber
    End Function

    Private Function CloudFolder(serialNumber As String) As String
        Return Path.Combine(_Folder, "Cloud", "SaveTheCat3Queue", serialNumber)
    End Function

    ''' <summary>
    ''' A phone's queue is the folder Phones/[serial number]; a serial number without one is
    ''' unknown.
    ''' </summary>
    Private Function PhoneFolder(serialNumber As String) As String
        Return Path.Combine(_Folder, "Phones", serialNumber)
    End Function

    Private Function PhoneIsKnown(serialNumber As String) As Boolean
        Return Not String.IsNullOrEmpty(serialNumber) AndAlso Directory.Exists(PhoneFolder(serialNumber))
    End Function

End Class
