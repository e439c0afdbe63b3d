' Stand-in for the cloud's FTP server (frmMain.LegacyExport.vb GetFTPFileList, FTPFile, FTPDownloadFile,
' FTPDeleteFile through FtpWebRequest): passive mode on 127.0.0.1, any user name and password,
' one folder as its root. The port is chosen by the system; MiscInfo tells it to the program.

Public Class FtpServer

    Private ReadOnly _Root As String
    Private ReadOnly _Listener As New TcpListener(IPAddress.Loopback, 0)

    Public Sub New(root As String)
        _Root = root
    End Sub

    Public ReadOnly Property Port As Integer
        Get
            Return CType(_Listener.LocalEndpoint, IPEndPoint).Port
        End Get
    End Property

    Public Sub Start()
        Directory.CreateDirectory(_Root)
        _Listener.Start()
        Dim t As New Thread(Sub()
                                Do
                                    Dim client As TcpClient = _Listener.AcceptTcpClient()
                                    Dim session As New Thread(Sub() Serve(client))
                                    session.IsBackground = True
                                    session.Start()
                                Loop
                            End Sub)
        t.IsBackground = True
        t.Start()
    End Sub

    ''' <summary>
    ''' One control connection: reads commands until QUIT or the client closes it.
    ''' </summary>
    Private Sub Serve(client As TcpClient)
        Dim sCwd As String = "/"
        Dim pasv As TcpListener = Nothing
        Try
            Using client
                Dim stream As NetworkStream = client.GetStream()
                Dim reader As New StreamReader(stream, New Text.UTF8Encoding(False))
                Dim writer As New StreamWriter(stream, New Text.UTF8Encoding(False)) With {.NewLine = vbCrLf, .AutoFlush = True}
                writer.WriteLine("220 Stand-in FTP server ready")
                Do
                    Dim sLine As String = reader.ReadLine()
                    If sLine Is Nothing Then Exit Do
                    Dim iSpace As Integer = sLine.IndexOf(" "c)
                    Dim sCommand As String = If(iSpace < 0, sLine, sLine.Substring(0, iSpace)).ToUpper
                    Dim sArg As String = If(iSpace < 0, "", sLine.Substring(iSpace + 1))
                    Dim sPath As String = FullPath(sCwd, sArg)
                    Dim sLocal As String = LocalPath(sPath)
                    Select Case sCommand
                        Case "USER"
                            writer.WriteLine("331 Password required")
                        Case "PASS"
                            writer.WriteLine("230 Logged in")
                        Case "SYST"
                            writer.WriteLine("215 UNIX Type: L8")
                        ' TYPE, MODE and STRU are acknowledged and ignored: RETR and STOR copy the
                        ' bytes unchanged, so an ASCII-type transfer gets none of the line-ending
                        ' conversion that a standard FTP server applies.
                        Case "OPTS", "TYPE", "NOOP", "MODE", "STRU"
                            writer.WriteLine("200 OK")
                        Case "PWD", "XPWD"
                            writer.WriteLine("257 """ & sCwd & """ is the current directory")
                        Case "CWD", "CDUP"
                            If sCommand = "CDUP" Then sPath = FullPath(sCwd, "..")
                            If Directory.Exists(LocalPath(sPath)) Then
                                sCwd = sPath
                                writer.WriteLine("250 Directory changed")
                            Else
                                writer.WriteLine("550 No such directory")
                            End If
                        Case "MKD"
                            Directory.CreateDirectory(sLocal)
                            writer.WriteLine("257 """ & sPath & """ created")
                        Case "PASV"
                            If pasv IsNot Nothing Then pasv.Stop()
                            pasv = New TcpListener(IPAddress.Loopback, 0)
                            pasv.Start()
                            Dim iPort As Integer = CType(pasv.LocalEndpoint, IPEndPoint).Port
                            writer.WriteLine("227 Entering Passive Mode (127,0,0,1," & (iPort \ 256) & "," & (iPort Mod 256) & ")")
                        Case "EPSV"
                            If pasv IsNot Nothing Then pasv.Stop()
                            pasv = New TcpListener(IPAddress.Loopback, 0)
                            pasv.Start()
                            writer.WriteLine("229 Entering Extended Passive Mode (|||" & CType(pasv.LocalEndpoint, IPEndPoint).Port & "|)")
                        Case "SIZE"
                            If File.Exists(sLocal) Then
                                writer.WriteLine("213 " & New FileInfo(sLocal).Length)
                            Else
                                writer.WriteLine("550 No such file")
                            End If
                        Case "DELE"
                            If File.Exists(sLocal) Then
                                File.Delete(sLocal)
                                writer.WriteLine("250 Deleted")
                            Else
                                writer.WriteLine("550 No such file")
                            End If
                        Case "NLST", "LIST"
                            ' A listing names the files of a folder; a path with options or none
                            ' lists the current one.
                            If sArg = "" OrElse sArg.StartsWith("-") Then sLocal = LocalPath(sCwd)
                            Dim sNames As New Text.StringBuilder
                            If Directory.Exists(sLocal) Then
                                For Each sEntry As String In Directory.GetFileSystemEntries(sLocal).OrderBy(Function(f) f)
                                    If sCommand = "LIST" Then
                                        Dim bDir As Boolean = Directory.Exists(sEntry)
                                        sNames.Append(If(bDir, "drwxr-xr-x", "-rw-r--r--") & " 1 owner group " &
                                                      If(bDir, 0, New FileInfo(sEntry).Length).ToString.PadLeft(12) & " " &
                                                      File.GetLastWriteTime(sEntry).ToString("MMM dd HH:mm", Globalization.CultureInfo.InvariantCulture) & " ")
                                    End If
                                    sNames.Append(Path.GetFileName(sEntry) & vbCrLf)
                                Next
                            End If
                            Transfer(writer, pasv, Sub(data) data.Write(Text.Encoding.UTF8.GetBytes(sNames.ToString), 0, Text.Encoding.UTF8.GetByteCount(sNames.ToString)))
                        Case "RETR"
                            If File.Exists(sLocal) Then
                                Transfer(writer, pasv, Sub(data)
                                                           Using fs As FileStream = File.OpenRead(sLocal)
                                                               fs.CopyTo(data)
                                                           End Using
                                                       End Sub)
                            Else
                                writer.WriteLine("550 No such file")
                            End If
                        Case "STOR"
                            Directory.CreateDirectory(Path.GetDirectoryName(sLocal))
                            Transfer(writer, pasv, Sub(data)
                                                       Using fs As FileStream = File.Create(sLocal)
                                                           data.CopyTo(fs)
                                                       End Using
                                                   End Sub)
                        Case "QUIT"
                            writer.WriteLine("221 Goodbye")
                            Exit Do
                        Case Else
                            ' PORT also lands here, so active mode, which a standard FTP server
                            ' offers, gets 502, and every transfer needs PASV or EPSV first.
                            writer.WriteLine("502 Command not implemented")
                    End Select
                Loop
            End Using
        Catch ex As Exception
            Console.WriteLine("FTP session ended: " & ex.Message)
        Finally
            If pasv IsNot Nothing Then pasv.Stop()
        End Try
    End Sub

    ''' <summary>
    ''' Takes the data connection the client opened after PASV, runs the transfer over it and
    ''' closes it.
    ''' </summary>
    Private Sub Transfer(writer As StreamWriter, pasv As TcpListener, work As Action(Of NetworkStream))
        If pasv Is Nothing Then
            writer.WriteLine("425 Use PASV first")
            Return
        End If
        writer.WriteLine("150 Opening data connection")
        Using data As TcpClient = pasv.AcceptTcpClient()
            work(data.GetStream())
        End Using
        writer.WriteLine("226 Transfer complete")
    End Sub

    ''' <summary>
    ''' The absolute FTP path of an argument taken relative to the current directory.
    ''' </summary>
    Private Function FullPath(cwd As String, arg As String) As String
        Dim parts As New List(Of String)
        For Each sPart As String In (If(arg.StartsWith("/"), "", cwd) & "/" & arg).Split("/"c)
            If sPart = ".." Then
                If parts.Count > 0 Then parts.RemoveAt(parts.Count - 1)
            ElseIf sPart <> "" AndAlso sPart <> "." Then
                parts.Add(sPart)
            End If
        Next
        Return "/" & String.Join("/", parts)
    End Function

    Private Function LocalPath(ftpPath As String) As String
        Return Path.Combine({_Root}.Concat(ftpPath.Split({"/"c}, StringSplitOptions.RemoveEmptyEntries)).ToArray())
    End Function

End Class
