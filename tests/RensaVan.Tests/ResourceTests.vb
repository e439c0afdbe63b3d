Imports System.Drawing
Imports System.Windows.Forms

Public Class ResourceTests

    <Fact>
    Public Sub GetValueForTagWalksThePhoneQueuePayload()
        ' Shaped as frmMain.PhoneSend.vb writes it and frmMain.PhoneRetrieve.vb reads it back: SCENECARD must not
        ' match SCENECARDS or SCENECARDID, and a missing tag ends the reader's loop with "".
        Dim sPayload As String = "<TITLE>Heist</TITLE><SCENECARDS><SCENECARD><SCENECARDID>7</SCENECARDID>" &
            "<HEADING>INT. BANK</HEADING></SCENECARD></SCENECARDS><SETUPS></SETUPS>"
        Dim sCards As String = ToolKitNET.GetValueForTag("SCENECARDS", sPayload)
        Dim sCard As String = ToolKitNET.GetValueForTag("SCENECARD", sCards)
        Assert.Equal("7", ToolKitNET.GetValueForTag("SCENECARDID", sCard))
        Assert.Equal("INT. BANK", ToolKitNET.GetValueForTag("HEADING", sCard))
        Assert.Equal("", ToolKitNET.GetValueForTag("SETUP", ToolKitNET.GetValueForTag("SETUPS", sPayload)))
        Assert.Equal("", ToolKitNET.GetValueForTag("TITLE", "<TITLE>no end"))
    End Sub

    <Fact>
    Public Sub DisguiseMACAddressIsStableNumericAndNeverZero()
        ' frmStartup multiplies CType(code, Long) by the serial's ASCII total; a zero code would
        ' make the activation code "0" match any serial.
        Assert.Equal(ToolKitNET.DisguiseMACAddress("HOST-A"), ToolKitNET.DisguiseMACAddress("HOST-A"))
        Assert.NotEqual(ToolKitNET.DisguiseMACAddress("HOST-A"), ToolKitNET.DisguiseMACAddress("HOST-B"))
        Assert.True(CType(ToolKitNET.DisguiseMACAddress(""), Long) > 0)
        Assert.True(CType(ToolKitNET.DisguiseMACAddress(ToolKitNET.GetMacAddress()), Long) > 0)
    End Sub

    <Fact>
    Public Sub SavedWindowPlacementIsRestored()
        Dim sUser As String = "ResourceTests"
        Using frm As New Form With {.Name = "frmPlacementTest"}
            frm.Bounds = New Rectangle(40, 50, 300, 200)
            ToolKitNET.SavePreferences(frm, sUser)
        End Using
        Using frm As New Form With {.Name = "frmPlacementTest"}
            ToolKitNET.LoadPreferences(frm, sUser)
            Assert.Equal(New Rectangle(40, 50, 300, 200), frm.Bounds)
            Assert.Equal(FormWindowState.Normal, frm.WindowState)
        End Using
        DeleteSetting("RensaVan", "frmPlacementTest")
    End Sub

End Class
