Imports RensaVan.ScreenplayClasses

Imports System.Data
Imports System.Data.OleDb
Imports System.Data.SQLite
Module SaveTheCatMain

   'holds application registration status
   Public gbRegistered As Boolean

   'holds whether tip form should be shwn
   Public gbAutoTips As Boolean

   'holds whether application running in DEMO only mode 
   Public gbDemo As Boolean

   'holds application database filename
   Public gsSTCDatabaseFile As String

   'holds app info dataset
   Public dbApplication As New DataSet

   'holds time for auto save of screen play
   Public gsAutoSaveInterval As String

   'multiuser settings
   Public gbMultiUser As Boolean
   Public gbMultiUserRunningServer As Boolean
   Public gsComputerCode As String

   'holds whether ValidateBoxInEdit is ending a grid's edit
   Private gbEndingGridEdit As Boolean

''' <summary>
''' The first row whose Property matches wins. A missing property and an empty value both return "",
''' so callers cannot tell them apart.
''' </summary>
Public Function GetValueForProperty(ByVal Applicationdb As DataSet, ByVal sProperty As String) As String

   'purpose: fetches a value for a property in atblAppInfo based on the property name
   'pass in: Applicationdb - application info database
   '         sProperty - property name
   'returns: value for sProperty if an entry was found for sProperty, else and empty string
   
   Dim dtAppInfo As DataTable = Applicationdb.Tables("atblAppInfo")

   For Each dr As DataRow In dtAppInfo.Rows

      If dr.Item("Property") = sProperty Then

         Return dr.Item("Value")

      End If

   Next

   Return ""

End Function

''' <summary>
''' Only the first matching row changes. An unknown property adds no row and still returns True.
''' This only edits the row held in dbApplication.
''' </summary>
Public Function SetValueForProperty(ByVal sProperty As String, ByVal sValue As String) As Boolean

   'purpose: sets a value for a property in atblAppInfo based on the property name
   'pass in: sProperty - property name
   '         sValue - what new value is
   'returns: True

   Dim dtAppInfo As DataTable = dbApplication.Tables("atblAppInfo")

   For Each dr As DataRow In dtAppInfo.Rows
      If dr.Item("Property") = sProperty Then
         dr.BeginEdit()
         dr.Item("Value") = sValue
         dr.EndEdit()
         Exit For
      End If
   Next

   Return True

End Function



Public Function UpdateActivityForClient() As Boolean

End Function


''' <summary>
''' Builds the schema only: four empty tables with no keys, relations or auto-increment, so ID
''' columns stay empty unless set. Column names and types here must match the names the rest of the
''' code reads.
''' </summary>
Public Function GetEmptyScreenPlay() As DataSet

   Dim dsScreenPlay As New DataSet
   Dim dtScreenPlays As New DataTable("tblScreenPlay")
   Dim dcTemp As DataColumn
   Dim dtSceneCard As DataTable
   Dim dtSceneSetup As DataTable
   Dim dtScenePayoff As DataTable

   dcTemp = New DataColumn("ScreenPlayID")
   dcTemp.DataType = Type.GetType("System.Int32")
   dtScreenPlays.Columns.Add(dcTemp)

   dcTemp = New DataColumn("DBVersion", Type.GetType("System.String"))
   dtScreenPlays.Columns.Add(dcTemp)

   dcTemp = New DataColumn("Title", Type.GetType("System.String"))
   dtScreenPlays.Columns.Add(dcTemp)

   dcTemp = New DataColumn("LogLine", Type.GetType("System.String"))
   dtScreenPlays.Columns.Add(dcTemp)

   dcTemp = New DataColumn("Genre", Type.GetType("System.String"))
   dtScreenPlays.Columns.Add(dcTemp)

   dcTemp = New DataColumn("CreatedDate", Type.GetType("System.DateTime"))
   dtScreenPlays.Columns.Add(dcTemp)

   dcTemp = New DataColumn("FormWidth", Type.GetType("System.Int32"))
   dtScreenPlays.Columns.Add(dcTemp)

   dcTemp = New DataColumn("FormLeft", Type.GetType("System.Int32"))
   dtScreenPlays.Columns.Add(dcTemp)

   dcTemp = New DataColumn("FormTop", Type.GetType("System.Int32"))
   dtScreenPlays.Columns.Add(dcTemp)

   dcTemp = New DataColumn("Beat1", Type.GetType("System.String"))
   dtScreenPlays.Columns.Add(dcTemp)

   dcTemp = New DataColumn("Beat2", Type.GetType("System.String"))
   dtScreenPlays.Columns.Add(dcTemp)

   dcTemp = New DataColumn("Beat3", Type.GetType("System.String"))
   dtScreenPlays.Columns.Add(dcTemp)

   dcTemp = New DataColumn("Beat4", Type.GetType("System.String"))
   dtScreenPlays.Columns.Add(dcTemp)

   dcTemp = New DataColumn("Beat5", Type.GetType("System.String"))
   dtScreenPlays.Columns.Add(dcTemp)

   dcTemp = New DataColumn("Beat6", Type.GetType("System.String"))
   dtScreenPlays.Columns.Add(dcTemp)

   dcTemp = New DataColumn("Beat7", Type.GetType("System.String"))
   dtScreenPlays.Columns.Add(dcTemp)

   dcTemp = New DataColumn("Beat8", Type.GetType("System.String"))
   dtScreenPlays.Columns.Add(dcTemp)

   dcTemp = New DataColumn("Beat9", Type.GetType("System.String"))
   dtScreenPlays.Columns.Add(dcTemp)

   dcTemp = New DataColumn("Beat10", Type.GetType("System.String"))
   dtScreenPlays.Columns.Add(dcTemp)

   dcTemp = New DataColumn("Beat11", Type.GetType("System.String"))
   dtScreenPlays.Columns.Add(dcTemp)

   dcTemp = New DataColumn("Beat12", Type.GetType("System.String"))
   dtScreenPlays.Columns.Add(dcTemp)

   dcTemp = New DataColumn("Beat13", Type.GetType("System.String"))
   dtScreenPlays.Columns.Add(dcTemp)

   dcTemp = New DataColumn("Beat14", Type.GetType("System.String"))
   dtScreenPlays.Columns.Add(dcTemp)

   dcTemp = New DataColumn("Beat15", Type.GetType("System.String"))
   dtScreenPlays.Columns.Add(dcTemp)

   dcTemp = New DataColumn("PageCount", Type.GetType("System.Int32"))
   dtScreenPlays.Columns.Add(dcTemp)

   dcTemp = New DataColumn("GeneralNotes", Type.GetType("System.String"))
   dtScreenPlays.Columns.Add(dcTemp)

   dsScreenPlay.Tables.Add(dtScreenPlays)

   dtSceneCard = New DataTable("tblSceneCard")

   dcTemp = New DataColumn("SceneCardID", Type.GetType("System.Int32"))
   dtSceneCard.Columns.Add(dcTemp)

   dcTemp = New DataColumn("Heading", Type.GetType("System.String"))
   dtSceneCard.Columns.Add(dcTemp)

   dcTemp = New DataColumn("Description", Type.GetType("System.String"))
   dtSceneCard.Columns.Add(dcTemp)

   dcTemp = New DataColumn("Notes", Type.GetType("System.String"))
   dtSceneCard.Columns.Add(dcTemp)

   dcTemp = New DataColumn("EmotionalChange", Type.GetType("System.String"))
   dtSceneCard.Columns.Add(dcTemp)

   dcTemp = New DataColumn("Conflict", Type.GetType("System.String"))
   dtSceneCard.Columns.Add(dcTemp)

   ' Int16 columns hold at most 32767, so a larger page number or card position fails when stored.
   dcTemp = New DataColumn("PageNumber", Type.GetType("System.Int16"))
   dtSceneCard.Columns.Add(dcTemp)

   dcTemp = New DataColumn("PositionLeft", Type.GetType("System.Int16"))
   dtSceneCard.Columns.Add(dcTemp)

   dcTemp = New DataColumn("PositionTop", Type.GetType("System.Int16"))
   dtSceneCard.Columns.Add(dcTemp)

   dcTemp = New DataColumn("PositionWidth", Type.GetType("System.Int16"))
   dtSceneCard.Columns.Add(dcTemp)

   dcTemp = New DataColumn("ColorKey", Type.GetType("System.Int16"))
   dtSceneCard.Columns.Add(dcTemp)

   dcTemp = New DataColumn("PositionPercentage", Type.GetType("System.Double"))
   dtSceneCard.Columns.Add(dcTemp)

   dcTemp = New DataColumn("ColorKey2", Type.GetType("System.Int16"))
   dtSceneCard.Columns.Add(dcTemp)

   dcTemp = New DataColumn("ColorKey3", Type.GetType("System.Int16"))
   dtSceneCard.Columns.Add(dcTemp)

   dcTemp = New DataColumn("ColorKey4", Type.GetType("System.Int16"))
   dtSceneCard.Columns.Add(dcTemp)

   dcTemp = New DataColumn("ColorKey5", Type.GetType("System.Int16"))
   dtSceneCard.Columns.Add(dcTemp)

   dcTemp = New DataColumn("ColorKey6", Type.GetType("System.Int16"))
   dtSceneCard.Columns.Add(dcTemp)

   dcTemp = New DataColumn("OnBoard", Type.GetType("System.Boolean"))
   dtSceneCard.Columns.Add(dcTemp)

   dcTemp = New DataColumn("Script", Type.GetType("System.String"))
   dtSceneCard.Columns.Add(dcTemp)

   dsScreenPlay.Tables.Add(dtSceneCard)

   dtSceneSetup = New DataTable("tblSceneSetup")

   dcTemp = New DataColumn("SceneSetupID", Type.GetType("System.Int32"))
   dtSceneSetup.Columns.Add(dcTemp)

   dcTemp = New DataColumn("SceneCardID", Type.GetType("System.Int32"))
   dtSceneSetup.Columns.Add(dcTemp)

   dcTemp = New DataColumn("Setup", Type.GetType("System.String"))
   dtSceneSetup.Columns.Add(dcTemp)

   ' Links a setup to its row in tblScenePayoff. The setups report treats 0 as no pay-off.
   dcTemp = New DataColumn("ScenePayoffID", Type.GetType("System.Int32"))
   dtSceneSetup.Columns.Add(dcTemp)

   dsScreenPlay.Tables.Add(dtSceneSetup)

   dtScenePayoff = New DataTable("tblScenePayoff")

   dcTemp = New DataColumn("ScenePayoffID", Type.GetType("System.Int32"))
   dtScenePayoff.Columns.Add(dcTemp)

   dcTemp = New DataColumn("SceneCardID", Type.GetType("System.Int32"))
   dtScenePayoff.Columns.Add(dcTemp)

   dcTemp = New DataColumn("PayOff", Type.GetType("System.String"))
   dtScenePayoff.Columns.Add(dcTemp)

   dsScreenPlay.Tables.Add(dtScenePayoff)

   Return dsScreenPlay

End Function

''' <summary>
''' Returns one more than the highest ScreenPlayID in dbApplication, or 1 for an empty table. Gaps
''' are not reused: IDs 2, 5 and 3 give 6.
''' </summary>
Public Function GetNewScreenPlayID() As Int64
   'purpose: get a new id based apon a 64bit integer
   'pass in: nothing
   '
   'returns: a unique id for the database based apon a integer

   Dim dtScreenPlay As DataTable
   Dim nTemp As Int64

   dtScreenPlay = dbApplication.Tables("tblScreenPlay")

   For Each screenPlay As DataRow In dtScreenPlay.Rows

      If nTemp < screenPlay("ScreenPlayID") Then
         nTemp = screenPlay("ScreenPlayID")
      End If

   Next


   Return nTemp + 1

End Function
''' <summary>
''' Same max-plus-one rule over SceneCardID in dt. If the highest card is removed from dt, its ID is
''' handed out again.
''' </summary>
Public Function GetNewSceneCardID(ByVal dt As DataTable) As Int64
   'purpose: retrieve a new ID for a new scene card
   'pass in: dt - table to examine 
   'returns: new SceneCardID
    
   Dim nTemp As Int64 = 0

   ' Reading a row marked Deleted throws, so dt must not hold deleted rows that are not yet
   ' accepted.
   For Each drSceneCard As DataRow In dt.Rows
      If nTemp < drSceneCard("SceneCardID") Then
         nTemp = drSceneCard("SceneCardID")
      End If
   Next

   Return nTemp + 1

End Function


''' <summary>
''' Max plus one over SceneSetupID. nTemp starts at 0, so an empty table gives 1.
''' </summary>
Public Function GetNewSetupID(ByVal dt As DataTable) As Int64

   'purpose: retrieve a new ID for a new scene setup
   'pass in: dt - table to examine 
   'returns: new SceneSetupID

   Dim nTemp As Int64
   For Each dr As DataRow In dt.Rows
      If nTemp < dr("SceneSetupID") Then nTemp = dr("SceneSetupID")
   Next

   Return nTemp + 1

End Function


''' <summary>
''' Max plus one over ScenePayoffID. An empty table gives 1.
''' </summary>
Public Function GetNewPayoffID(ByVal dt As DataTable) As Int64
   'purpose: retrieve a new ID for a new scene pay-off
   'pass in: dt - table to examine 
   'returns: new ScenePayoffID
   Dim dr As DataRow
   Dim nTemp As Int64
   For Each dr In dt.Rows
      If nTemp < dr("ScenePayoffID") Then nTemp = dr("ScenePayoffID")
   Next
   Return nTemp + 1
End Function

Public Function GetDatabasePath() As String

   ' GetSetting reads the per-user Visual Basic program settings in the registry and returns ""
   ' when DataPath was never saved.
   Return GetSetting("SaveTheCat", "Settings", "DataPath", "")

End Function


''' <summary>
''' Maps a card's position within one act to a beat name, with PositionPercentage running from 0 to
''' 1 across that act. Only genre "All" and sections 1 to 4 are handled. Anything else, including
''' positions outside 0 to 1, returns "".
''' </summary>
Public Function GetBeatTitle(ByVal sGenre As String, ByVal nSection As Integer, ByVal PositionPercentage As Single) As String

   Dim sTitle As String = String.Empty

   Select Case sGenre
      Case "All"
         Select Case nSection
            Case 1
               ' Act one is split into 25ths: 0–0.04 Opening Image, 0.04–0.16 Set-up, 0.16–0.20
               ' Theme Stated, 0.20–0.44 Set-up, 0.44–0.48 Catalyst, 0.48–0.96 Debate, and above
               ' that Break into Two. Upper bounds are inclusive, so 0.04 still gives Opening
               ' Image and 0.18 gives Theme Stated.
               If PositionPercentage >= (0 / 25) And _
               PositionPercentage <= (1 / 25) Then
                  sTitle = "Opening Image"
               ElseIf PositionPercentage > (4 / 25) And _
               PositionPercentage <= (5 / 25) Then
                  sTitle = "Theme Stated"
               ElseIf (PositionPercentage > (1 / 25) And _
               PositionPercentage <= (4 / 25)) Or _
               (PositionPercentage > (5 / 25) And _
               PositionPercentage <= (11 / 25)) Then
                  sTitle = "Set-up"
               ElseIf PositionPercentage > (11 / 25) And _
               PositionPercentage <= (12 / 25) Then
                  sTitle = "Catalyst"
               ElseIf PositionPercentage > (12 / 25) And _
               PositionPercentage <= (24 / 25) Then
                  sTitle = "Debate"
               ElseIf PositionPercentage > (24 / 25) And _
               PositionPercentage <= 1 Then
                  sTitle = "Break into Two"
               End If
            Case 2
               ' Fun and Games surrounds the B Story band from 0.133 to 0.1663, and above 0.9657
               ' is Midpoint. For example, 0.15 gives B Story.
               If (PositionPercentage >= 0 And PositionPercentage <= (0.133)) Or _
               (PositionPercentage > (0.1663) And PositionPercentage <= (0.9657)) Then
                  sTitle = "Fun and Games"
               ElseIf PositionPercentage > 0.133 And PositionPercentage <= 0.1663 Then
                  sTitle = "B Story"
               ElseIf PositionPercentage > (0.9657) And PositionPercentage <= 1 Then
                  sTitle = "Midpoint"
               End If
            Case 3
               ' The bounds 0.6327, 0.666 and 0.9657 split this section. For example, 0.65 gives
               ' All Is Lost.
               If PositionPercentage >= 0 And PositionPercentage <= (0.6327) Then
                  sTitle = "Bad Guys Close In"
               ElseIf PositionPercentage > (0.6327) And PositionPercentage <= (0.666) Then
                  sTitle = "All Is Lost"
               ElseIf PositionPercentage > (0.666) And PositionPercentage <= (0.9657) Then
                  sTitle = "Dark Night of the Soul"
               ElseIf PositionPercentage > (0.9657) And PositionPercentage <= 1 Then
                  sTitle = "Break into Three"
               End If
            Case 4
               ' Finale runs to 0.96, and the last 25th is Final Image.
               If PositionPercentage >= (0 / 25) And PositionPercentage <= (24 / 25) Then
                  sTitle = "Finale"
               ElseIf PositionPercentage > (24 / 25) And PositionPercentage <= 1 Then
                  sTitle = "Final Image"
               End If
         End Select
   End Select

   Return sTitle

End Function

''' <summary>
''' Beats are numbered 1 to 15 in order: 1–6 match section 1 of the overload above, 7–9 section 2,
''' 10–13 section 3, and 14–15 section 4. Other numbers give "".
''' </summary>
Public Function GetBeatTitle(ByVal beat As Integer) As String

   'gets the beat title for a particular beat

   Select Case beat

      Case 1 : Return "Opening Image"
      Case 2 : Return "Theme Stated"
      Case 3 : Return "Set-up"
      Case 4 : Return "Catalyst"
      Case 5 : Return "Debate"
      Case 6 : Return "Break into Two"

      Case 7 : Return "B Story"
      Case 8 : Return "Fun and Games"
      Case 9 : Return "Midpoint"

      Case 10 : Return "Bad Guys Close In"
      Case 11 : Return "All Is Lost"
      Case 12 : Return "Dark Night of the Soul"
      Case 13 : Return "Break into Three"

      Case 14 : Return "Finale"
      Case 15 : Return "Final Image"

      Case Else : Return ""

   End Select

End Function


''' <summary>
''' Lines are stored from index 1 upward, so ScriptPageLines needs an upper bound of at least the
''' line count or the store throws. An empty script leaves lineCount at 0 and the array untouched.
''' </summary>
Public Sub ParseScript(ByVal sScript As String, _
                       ByVal ScriptPageLines As Array, _
                       ByRef lineCount As Integer)

   'purpose: splits a scene script into its lines.
   'pass in: sScript - the screen play script for one scene
   '         ScriptPageLines - array that receives the lines, starting at index 1
   '         lineCount - the current line
   'returns: the lines in ScriptPageLines and their number in lineCount


   Dim sLineScript As String = String.Empty ' one line of the script

   ' lineCount is reset here, so the value the caller passes in is ignored.
   lineCount = 0
   'loop while there are characters in the script
   While Strings.Len(sScript) > 0

      ' take the text up to the next line break
      If sScript.IndexOf(vbCrLf) >= 0 Then

         ' CR LF is checked before a lone CR so both characters of the break are removed together.
         ' Otherwise the LF would start the next line.
         sLineScript = sScript.Substring(0, sScript.IndexOf(vbCrLf))

         ' Skips the line plus its two break characters: "INT. HOUSE" & vbCrLf & "JOE" leaves
         ' "JOE".
         sScript = sScript.Substring(Strings.Len(sLineScript) + 2) 'marches on the field - removes these characters from sScript

      ElseIf sScript.IndexOf(vbCr) >= 0 Then

         sLineScript = sScript.Substring(0, sScript.IndexOf(vbCr))

         sScript = sScript.Substring(Strings.Len(sLineScript) + 1) 'marches on the field - removes these characters from sScript

      ElseIf sScript.IndexOf(vbLf) >= 0 Then

         sLineScript = sScript.Substring(0, sScript.IndexOf(vbLf))

         sScript = sScript.Substring(Strings.Len(sLineScript) + 1) 'marches on the field - removes these characters from sScript

      Else ' there are no more hard returns

         ' The loop stops once sScript is empty, so a trailing break adds no blank line: "A" &
         ' vbCrLf & "B" & vbCrLf gives 2 lines.
         sLineScript = sScript
         sScript = String.Empty

      End If

      lineCount += 1
      ScriptPageLines(lineCount) = sLineScript

   End While

End Sub


''' <summary>
''' ButtonType 1 shows OK only and always returns OK. 2 shows Yes and No and returns the form's
''' result. Any other value shows nothing and returns DialogResult.None.
''' </summary>
Public Function ShowMessage(ByVal Message As String, ByVal ButtonType As Short) As DialogResult

Dim frm As frmMessage = New frmMessage

frm.lblMessage.Text = Message

Select Case ButtonType
   Case 1
      frm.cmdOK.Visible = True
      frm.ShowDialog()
      ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here.
      frm.Dispose()
      frm = Nothing
      Return Windows.Forms.DialogResult.OK


   Case 2
      frm.cmdYes.Visible = True
      frm.cmdNo.Visible = True
      Dim returnValue As DialogResult
      returnValue = frm.ShowDialog()
      frm.Dispose()
      frm = Nothing
      Return returnValue


End Select

End Function

''' <summary>
''' ContainerControl.Validate for the container (its own, not a Shadows one), except under Mono, whose
''' Validate does nothing: there the box in edit (the innermost active control) gets Validating and,
''' unless that is cancelled, Validated. Returns False when cancelled. A grid's cell in edit is
''' ended instead, which pushes its value, as validating the grid does on .NET; a grid handler that
''' validates again meanwhile finds gbEndingGridEdit set.
''' </summary>
Public Function ValidateBoxInEdit(ByVal Container As ContainerControl) As Boolean
   If Type.GetType("Mono.Runtime") Is Nothing Then Return Container.Validate()
   Dim Box As Control = Container.ActiveControl
   Do While TypeOf Box Is ContainerControl
      Box = CType(Box, ContainerControl).ActiveControl
   Loop
   If Box Is Nothing OrElse Not Box.CausesValidation Then Return True
   If TypeOf Box Is IDataGridViewEditingControl AndAlso Not gbEndingGridEdit Then
      gbEndingGridEdit = True
      Try
         Return CType(Box, IDataGridViewEditingControl).EditingControlDataGridView.EndEdit()
      Finally
         gbEndingGridEdit = False
      End Try
   End If
   Dim e As New System.ComponentModel.CancelEventArgs
   GetType(Control).GetMethod("OnValidating", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(Box, {e})
   If e.Cancel Then Return False
   GetType(Control).GetMethod("OnValidated", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(Box, {EventArgs.Empty})
   Return True
End Function

' The message kinds the callers name. Each value is the ButtonType ShowMessage acts on (or the
' frmMessage.MessageType): 1 shows OK, 2 asks Yes or No.
Public Enum MessageType As Short
   [Error] = 1
   Confirm = 2
End Enum

Public Enum MessageTypes As Short
   Info = 1
   Ask = 2
End Enum

Public Enum MsgTypes As Short
   Caution = 1
End Enum

Public Enum Images As Short
   Exclamation = 1
End Enum

Public Class SaveTheCatConstants
   Public Enum MessageBoxButtons As Short
      OK = 1
   End Enum
End Class

'' The kinds of attachment, as AttachedObject.ObjectType stores them.
Public Enum AttachedObjectTypes As Short
   Image = 1
   File = 2
End Enum

' The ten card and note colours, numbered as StickyNote.SetCardColor numbers them.
Public Enum CardColors
   Khaki = 1
   PaleGreen
   LightBlue
   Pink
   Orange
   BrightYellow
   BrightChartreuse
   BrightCyan
   BrightMagenta
   BrightDarkOrange
End Enum

Public Sub ShowErrorMessage(ByVal FileName As String, ByVal Message As String, ByVal TheError As System.exception)
   Dim frm As New frmError

   frm.SerialNumber = My.Settings.SerialNumber
   frm.FileName = FileName
   frm.ErrorMessage = Message
   frm.ex = TheError
   frm.ShowDialog()

   ' Modal forms are not disposed on close, so it is disposed once ShowDialog returns.
   frm.Dispose()
End Sub



End Module
