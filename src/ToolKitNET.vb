Module ToolKitNET

    ''' <summary>
    ''' The hardware address of the first network card that has one, as hex digits, or "" when there
    ''' is none.
    ''' </summary>
    Public Function GetMacAddress() As String
        For Each nic As System.Net.NetworkInformation.NetworkInterface In System.Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces()
            Dim sAddress As String = nic.GetPhysicalAddress().ToString()
            If nic.NetworkInterfaceType <> System.Net.NetworkInformation.NetworkInterfaceType.Loopback And sAddress.Length > 0 Then
                Return sAddress
            End If
        Next
        Return String.Empty
    End Function

    ''' <summary>
    ''' A nine-digit number made from the text, the same for the same text, never zero. Callers read
    ''' it with CType(..., Long) and show it as the machine code.
    ''' </summary>
    Public Function DisguiseMACAddress(ByVal MACAddress As String) As String
        Dim lHash As Long = 17
        For Each c As Char In MACAddress
            lHash = (lHash * 31 + AscW(c)) Mod 900000000
        Next
        Return (lHash + 100000000).ToString
    End Function

    ''' <summary>
    ''' The text between the first &lt;Tag&gt; and the &lt;/Tag&gt; after it, or "" when either is
    ''' missing.
    ''' </summary>
    Public Function GetValueForTag(ByVal Tag As String, ByVal Text As String) As String
        Dim nStart As Integer = Text.IndexOf("<" & Tag & ">", StringComparison.Ordinal)
        If nStart < 0 Then Return String.Empty
        nStart += Tag.Length + 2
        Dim nEnd As Integer = Text.IndexOf("</" & Tag & ">", nStart, StringComparison.Ordinal)
        If nEnd < 0 Then Return String.Empty
        Return Text.Substring(nStart, nEnd - nStart)
    End Function

    ''' <summary>
    ''' The text without any character of the given code.
    ''' </summary>
    Public Function StripChar(ByVal CharCode As Integer, ByVal Text As String) As String
        Return Replace(Text, ChrW(CharCode), String.Empty)
    End Function

    ''' <summary>
    ''' Puts the form where SavePreferences last left it for this user; does nothing the first time.
    ''' </summary>
    Public Sub LoadPreferences(ByVal frm As Form, ByVal UserName As String)
        Dim sPlacement As String = GetSetting("RensaVan", frm.Name, UserName, String.Empty)
        If sPlacement = String.Empty Then Exit Sub
        Dim asPlacement() As String = sPlacement.Split(","c)
        frm.StartPosition = FormStartPosition.Manual
        frm.Bounds = New Rectangle(CInt(asPlacement(0)), CInt(asPlacement(1)), CInt(asPlacement(2)), CInt(asPlacement(3)))
        If CInt(asPlacement(4)) = FormWindowState.Maximized Then frm.WindowState = FormWindowState.Maximized
    End Sub

    ''' <summary>
    ''' Stores the form's normal bounds and whether it is maximized, per form and user.
    ''' </summary>
    Public Sub SavePreferences(ByVal frm As Form, ByVal UserName As String)
        Dim rBounds As Rectangle = If(frm.WindowState = FormWindowState.Normal, frm.Bounds, frm.RestoreBounds)
        SaveSetting("RensaVan", frm.Name, UserName, String.Join(",", rBounds.Left, rBounds.Top, rBounds.Width, rBounds.Height, CInt(frm.WindowState)))
    End Sub

End Module
