Imports System.Xml.Serialization
Imports System.Resources
Imports System.IO
Imports System.Data.SQLite

Imports RensaVan.ScreenplayClasses
Imports RensaVan.GeneralClasses
Imports RensaVan.UserClasses
Imports RensaVan.net.azurewebsites.beltaro

''' <summary>
''' Runs the program's whole start-up: it restores saved settings, checks the stored serial number
''' and activation code against a code derived from this machine, and repeats the licence and
''' activation dialogs until the user activates or picks trial. It then opens the SQLite master
''' file, or creates one from an embedded template and converts any earlier-format XML data files
''' into new screenplay databases. Control moves through the Load handler by GoTo labels, and pauses
''' are made by spinning on DoEvents until Timer1_Tick sets _TimerFired. A last timer tick, allowed
''' through by _StartedFirstTime, checks for updates and opens the main windows, which all share
''' _UserInformation.
''' </summary>
Public Class frmStartup
    ''' <summary>
    ''' Cleared before each wait and set by Timer1_Tick; the wait loops in the Load handler and
    ''' ShowSplash spin on it, so they pause without freezing message processing.
    ''' </summary>
    Private _TimerFired As Boolean
    Private _MasterFileName As String = String.Empty
    ''' <summary>
    ''' Opened in the Load handler and handed to _UserInformation.Database, which is the reference
    ''' the FormClosing handler checks and closes.
    ''' </summary>
    Private _MasterDatabase As SQLiteConnection
    Private _UserInformation As New UserInformation
    ''' <summary>
    ''' While False, a timer tick only ends a wait; once True, the next tick runs the post-startup
    ''' work: the update check, the first-run samples, or opening the main window.
    ''' </summary>
    Private _StartedFirstTime As Boolean = False
    ''' <summary>
    ''' Set when a file named on the command line has already been opened in a main window, so the
    ''' final tick does not open a second, empty one.
    ''' </summary>
    Private _FileOpenedFromCommandLine As Boolean = False

    ''' <summary>
    ''' Exposes the same user record that is passed to every main window this form opens, so a
    ''' replacement set here is not seen by windows that were already opened.
    ''' </summary>
    Public Property UserInformation As UserInformation
        Get
            Return _UserInformation
        End Get
        Set(value As UserInformation)
            _UserInformation = value
        End Set
    End Property


    ''' <summary>
    ''' Close is called only when the connection is open; Database is assigned in both the new-file
    ''' path and the existing-file path before any main window can appear.
    ''' </summary>
    Private Sub frmStartup_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If _UserInformation.Database.State = ConnectionState.Open Then
            _UserInformation.Database.Close()
        End If
    End Sub

    Private Sub frmStartup_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim sSerialNumber As String
        Dim sActivationCode As String
        Dim sMasterFileLocation As String
        Dim sLicenseAgreement As String
        Dim sMACAddress As String

        Dim sNotes As String = String.Empty

        ' Binds My.User to the signed-in Windows account before any user-scoped settings are read.
        My.User.InitializeWithWindowsUser()

        'If this is the first time this version has been run, it will be necessary 
        'to load the previous user settings
        If My.Settings.CallUpgrade Then
            ' Upgrade copies the user settings saved by the prior build into this one; clearing
            ' CallUpgrade and saving makes this happen once per new build and not on every start.
            My.Settings.Upgrade()
            My.Settings.CallUpgrade = False
            My.Settings.Save()
        End If

        ' Rereads the persisted settings so the values read just below reflect whatever Upgrade
        ' wrote.
        My.Settings.Reload()

        sSerialNumber = My.Settings.SerialNumber
        sActivationCode = My.Settings.ActivationCode
        sMasterFileLocation = My.Settings.MasterFileLocation
        sLicenseAgreement = My.Settings.AgreedToLicense

        Dim bFirstTimeRun As Boolean = False
        Dim bCreateNewMasterFile As Boolean = False

        ' This machine code comes from the MAC address and is used only by the carry-over check
        ' that follows; from there on the code is based on the computer name.
        sMACAddress = ToolKitNET.DisguiseMACAddress(ToolKitNET.GetMacAddress())
        ' Carry-over step: an activation code that matches the MAC-based machine code is
        ' recomputed against the computer-name-based code and saved, so a valid earlier activation
        ' keeps working without a new dialog. And evaluates both sides, but both are plain
        ' comparisons.
        If sActivationCode <> String.Empty And sSerialNumber <> String.Empty Then
            Dim lAsciTotal As Integer = 0
            'Check to see if the activation code is valid. First, get the ascii total

            For intchar As Integer = 0 To sSerialNumber.Length - 1
                ' The check value is the sum of the upper-cased character codes of the serial. For
                ' serial "AB1" the sum is 65+66+49 = 180, and if the machine code parsed to 1000
                ' the expected activation code would be the text "180000".
                lAsciTotal += Asc(sSerialNumber.Substring(intchar, 1).ToUpper())
            Next
            'Now see if the activation code works
            If sActivationCode = (CType(sMACAddress, Long) * lAsciTotal).ToString Then
                sMACAddress = ToolKitNET.DisguiseMACAddress(My.Computer.Name)
                sActivationCode = (CType(sMACAddress, Long) * lAsciTotal).ToString

                My.Settings.ActivationCode = sActivationCode
                My.Settings.Save()
            End If
        End If

        ' From this point the machine code is derived from the computer name; it is what the
        ' activation dialog shows and what the web request and the email check use.
        sMACAddress = ToolKitNET.DisguiseMACAddress(My.Computer.Name)
        Dim sPreviousActivationCode As String = String.Empty
        ' Holds the five serial-number segments between retries, so each rebuilt activation dialog
        ' shows what the user typed last time.
        Dim asActivations(4) As String
        ' Slots: 0 the dialog's Tag (activation mode), 1 the joined serial, 2 the machine code, 3
        ' first name, 4 last name, 5 city, 6 state, 7 blank, 8 email, 9 the serial read from an
        ' earlier data file, 10 a computer name from that file.
        Dim asUserInfo(10) As String

        'set the form to maximum width and height
        Dim rectWorkingArea As System.Drawing.Rectangle = My.Computer.Screen.WorkingArea
        ' Sizes the form to the screen's working area and pins it to the top-left corner so the
        ' fade-in covers the usable screen.
        Me.Width = rectWorkingArea.Size.Width
        Me.Height = rectWorkingArea.Size.Height
        Me.Top = 0
        Me.Left = 0

        Dim me3dot6 As Boolean = False

        If Not me3dot6 Then
            'If there is no serial number (Trial), or there is a serial number (not Trial) but no command line arguments (not opening with a file)
            If (sSerialNumber = String.Empty Or sSerialNumber = "DEMO") OrElse (sSerialNumber <> String.Empty And sSerialNumber <> "DEMO" And My.Application.CommandLineArgs.Count = 0) Then
                ' Fades the form in from 0 to 0.5 opacity in 0.05 steps, about ten steps of
                ' roughly 25 ms each, so this lasts around a quarter of a second.
                Me.Opacity = 0
                Me.Show()
                Dim sngOpacity As Single = 0
                Do Until sngOpacity >= 0.5
                    sngOpacity += 0.05
                    Me.Opacity = sngOpacity

                    ' Each step arms Timer1 and spins DoEvents until the tick sets _TimerFired;
                    ' the tick also disables the timer, so every wait fires once.
                    ' _StartedFirstTime is still False here, so the tick does nothing else.
                    Timer1.Interval = 25
                    _TimerFired = False
                    Timer1.Enabled = True
                    Do Until _TimerFired = True
                        Application.DoEvents()
                    Loop

                Loop
            End If
        End If

        'See if the application is Trial
        If sSerialNumber = String.Empty Or sSerialNumber = "DEMO" Or sActivationCode = String.Empty Then
            bFirstTimeRun = True
        Else
            ' Serials with this prefix keep their stored activation with no check here; they also
            ' skip both activation routes further down.
            If sSerialNumber.StartsWith("STCMU") Then

            ElseIf sSerialNumber.StartsWith("STC30") Then
                ' For this prefix the stored activation code is checked again against the
                ' computer-name machine code, using the same serial-sum rule as above.
                Dim bIsValid As Boolean = False
                Dim lAsciTotal As Integer = 0

                'First, get the ascii total
                For intchar As Integer = 0 To sSerialNumber.Length - 1
                    lAsciTotal += Asc(sSerialNumber.Substring(intchar, 1).ToUpper())

                Next
                'Now see if the activation code works
                If sActivationCode = (CType(sMACAddress, Long) * lAsciTotal).ToString Then
                    bIsValid = True
                End If

                ' SerialNumberType holds encrypted "count|date" text written after a web
                ' activation; the first field is "1" for a single activation, and otherwise it is
                ' the type number returned by the server followed by an end date.
                If My.Settings.SerialNumberType.Length > 0 Then
                    Dim as3x() As String = Utilities.DecryptWord(My.Settings.SerialNumberType).Split("|")
                    'It is possible that the app may revert to Trial if the number of users available has dropped back to 1. 
                    'If so, then the app should continue. The user will be shown a message in frmMain
                    If CType(as3x(0), Integer) > 1 Then
                        Dim bCheckAgain As Boolean = False
                        ' Recheck once the stored date has passed; that date is the server's term
                        ' end plus ten days of grace.
                        If CType(as3x(1), Date).CompareTo(Date.Today) < 0 Then
                            bCheckAgain = True
                        End If
                        'Only check with the web server once a month
                        If Not bCheckAgain Then
                            ' Otherwise recheck when more than 30 days have passed since the last
                            ' check: with a last check on day 1, day 31 is not yet later than day
                            ' 1 + 30, and day 32 triggers the call.
                            Dim dLastCheck As Date = CType(Utilities.DecryptWord(My.Settings.LastDoubleCheck), Date)
                            If DateAdd(DateInterval.Day, 30, dLastCheck).CompareTo(Date.Today) < 0 Then
                                bCheckAgain = True
                            End If
                        End If

                        If bCheckAgain Then
                            ' The request is two encrypted fields, a mode string and the serial,
                            ' sent to gR7qnPL6; the reply is decrypted and split on "|".
                            Dim asRequest(1) As String
                            asRequest(0) = Utilities.EncryptWord("ZP4U")
                            asRequest(1) = Utilities.EncryptWord(sSerialNumber)

                            Dim stcWS As New BeltaRo

                            Dim as3xResponse() As String = Utilities.DecryptWord(stcWS.gR7qnPL6(asRequest)).Split("|")
                            'No failure test. If wrong serial number is entered, force the user to use Trial.
                            If as3xResponse(0) <> "Failure" Then
                                'Has the user's subscription expired?
                                Dim dTest As Date
                                dTest = CType(as3xResponse(1), Date)
                                ' A returned end date before today ends the process with End right
                                ' after the message; End stops at once, so the FormClosing handler
                                ' does not run.
                                If dTest.CompareTo(Date.Today) < 0 Then
                                    Call ShowMessage("Your subscription has expired.", 1)
                                    End
                                Else
                                    ' On success the stored date becomes the new end date plus ten
                                    ' days, and the last-check stamp becomes today, which restarts
                                    ' the 30-day interval.
                                    My.Settings.SerialNumberType = Utilities.EncryptWord(as3x(0) & "|" & DateAdd(DateInterval.Day, 10, dTest).ToString)
                                    My.Settings.LastDoubleCheck = Utilities.EncryptWord(Date.Today.ToString)
                                End If

                            End If
                        End If
                    End If

                End If

                ' An activation code that no longer matches clears the serial, the activation and
                ' the licence flag, so the user goes through the licence and activation dialogs
                ' again.
                If Not bIsValid Then
                    sSerialNumber = String.Empty
                    ResetActivationSettings()
                    sLicenseAgreement = String.Empty
                    bFirstTimeRun = True
                End If
            Else
                ' Any serial without a recognised prefix is handled the same way as an invalid
                ' activation.
                sSerialNumber = String.Empty
                ResetActivationSettings()
                sLicenseAgreement = String.Empty
                bFirstTimeRun = True
            End If
        End If

        'If it is the first time run or the user has clicked the Activate STC menu item, show the Activation Form
        If bFirstTimeRun Then
            ' The licence is shown only when it has not been accepted, or when it was cleared
            ' above; declining ends the program.
            If sLicenseAgreement = String.Empty Then
                If Not AgreesToLicenseAgreement() Then
                    End
                Else
                    My.Settings.AgreedToLicense = "YES"
                    My.Settings.Save()
                End If
            End If
' Every failed activation comes back here; the dialog is rebuilt each time from asActivations and
' asUserInfo, so the earlier input reappears.
LabelActivationCode:
            Dim frm As New frmActivation
            frm.txtSerialNumber.Text = asActivations(0)
            frm.txtSN2.Text = asActivations(1)
            frm.txtSN3.Text = asActivations(2)
            frm.txtSN4.Text = asActivations(3)
            frm.txtSN5.Text = asActivations(4)
            frm.txtEmailSerialNumber.Text = asActivations(0)
            frm.txtEmailSerial2.Text = asActivations(1)
            frm.txtEmailSerial3.Text = asActivations(2)
            frm.txtEmailSerial4.Text = asActivations(3)
            frm.txtEmailSerial5.Text = asActivations(4)

            frm.txtFirstName.Text = asUserInfo(3)
            frm.txtLastName.Text = asUserInfo(4)
            frm.txtCity.Text = asUserInfo(5)
            frm.txtState.Text = asUserInfo(6)
            frm.txtEmail.Text = asUserInfo(8)

            ' A code kept from the previous attempt means the user was activating by email, so
            ' that option is preselected and the code is refilled.
            If sPreviousActivationCode.Length > 0 Then
                frm.txtActivationCode.Text = sPreviousActivationCode
                frm.optEmail.Checked = True
            Else
                frm.optInternet.Checked = True
            End If
            frm.lblMachineCode.Text = sMACAddress

            ' NextCheckForUpdates works as the trial's end date here: it is stamped 30 days ahead
            ' the first time trial is chosen, and once that date passes the trial button is
            ' disabled and shows "Expired".
            If My.Settings.NextCheckForUpdates <> Nothing Then
                If Date.Compare(My.Settings.NextCheckForUpdates, Date.Now) < 0 Then
                    frm.cmdDemo.Enabled = False
                    frm.cmdDemo.Text = "Expired"
                End If
            End If

            Dim dlgActivation As DialogResult
            'Don't allow click of the cancel button...make them use Trial
            dlgActivation = frm.ShowDialog

            ' Cancel ends the program, so the user must either activate or continue as trial.
            If dlgActivation = DialogResult.Cancel Then
                End
            End If

            'See if any of the dialog buttons were clicked
            If gbDemo Then
                ' Comparing to Nothing detects the default, never-set date, so only the first
                ' trial choice stamps the 30-day end date; later trial choices keep the original
                ' deadline.
                If Date.Compare(My.Settings.NextCheckForUpdates, Nothing) = 0 Then
                    My.Settings.NextCheckForUpdates = DateAdd(DateInterval.Day, 30, Date.Today)
                    My.Settings.Save()
                End If
                GoTo ShowSplash
            End If


            ' The dialog's Tag carries the chosen mode; "6" selects the email route below and any
            ' other value uses the web service.
            asUserInfo(0) = frm.Tag

            'If we need to activate by email, the Serial Number in the app is different from what we store in the registry.
            If asUserInfo(0) = "6" Then
                asUserInfo(1) = frm.txtEmailSerialNumber.Text & frm.txtEmailSerial2.Text & frm.txtEmailSerial3.Text & frm.txtEmailSerial4.Text & frm.txtEmailSerial5.Text
                asActivations(0) = frm.txtEmailSerialNumber.Text
                asActivations(1) = frm.txtEmailSerial2.Text
                asActivations(2) = frm.txtEmailSerial3.Text
                asActivations(3) = frm.txtEmailSerial4.Text
                asActivations(4) = frm.txtEmailSerial5.Text
            Else
                asUserInfo(1) = frm.txtSerialNumber.Text & frm.txtSN2.Text & frm.txtSN3.Text & frm.txtSN4.Text & frm.txtSN5.Text
                asActivations(0) = frm.txtSerialNumber.Text
                asActivations(1) = frm.txtSN2.Text
                asActivations(2) = frm.txtSN3.Text
                asActivations(3) = frm.txtSN4.Text
                asActivations(4) = frm.txtSN5.Text
            End If

            ' The serial is upper-cased once here, so the email-route sum below matches the
            ' upper-cased sum used when the stored code is checked at start-up.
            asUserInfo(1) = asUserInfo(1).ToUpper
            asUserInfo(2) = sMACAddress
            asUserInfo(3) = frm.txtFirstName.Text
            asUserInfo(4) = frm.txtLastName.Text
            asUserInfo(5) = frm.txtCity.Text
            asUserInfo(6) = frm.txtState.Text
            asUserInfo(7) = String.Empty
            asUserInfo(8) = frm.txtEmail.Text
            asUserInfo(9) = String.Empty

            ' Kept so a retry can refill the code field and so the email route can compare it with
            ' the expected value.
            sPreviousActivationCode = frm.txtActivationCode.Text

            'Get path for writing Data Files
            Dim sDataFilesPath As String
            ' Reads the data path of an earlier installation from the registry store used by
            ' GetSetting; the empty default means no earlier data, and the whole block is skipped.
            sDataFilesPath = GetSetting("SaveTheCat", "Settings", "DataPath", "")

            'Does the user have a previous copy of Save the Cat 2.0 On? If so, check to see if there is application data to 
            'convert and get the serial number from the application data file
            If sDataFilesPath <> String.Empty Then

                'Add an ending backslash if needed
                If Not sDataFilesPath.EndsWith(Path.DirectorySeparatorChar) Then
                    sDataFilesPath &= Path.DirectorySeparatorChar
                End If

                'Is there a Save the Cat 2.0 application data file?
                Dim sAppDataFileName As String = sDataFilesPath & "SaveTheCatApplicationData.stc"

                ' The earlier data file is an XML-serialized DataSet; here it only supplies the
                ' existing serial and a computer name for the activation request.
                If File.Exists(sAppDataFileName) Then
                    Dim dsAppData As New DataSet
                    Dim xmlAppData As New XmlSerializer(GetType(DataSet))
                    Dim xmlAppDataReader As StreamReader

                    xmlAppDataReader = New StreamReader(sAppDataFileName)
                    dsAppData = CType(xmlAppData.Deserialize(xmlAppDataReader), DataSet)
                    xmlAppDataReader.Close()

                    'Get the Activation Version and Serial Number from the app data file
                    Dim lActivationVersion As Int16 = 1
                    Dim dtAppInfo As DataTable = dsAppData.Tables("atblAppInfo")
                    ' Activation version 1 is assumed unless an "ActivationVersion" row is found
                    ' in atblAppInfo.
                    For Each row As Object In dtAppInfo.Rows
                        If row("Property") = "ActivationVersion" Then
                            lActivationVersion = row("Value")
                            Exit For
                        End If
                    Next
                    Dim sExistingSerialNumber As String
                    sExistingSerialNumber = GetValueForProperty(dsAppData, "SerialNumber")

                    asUserInfo(9) = sExistingSerialNumber

                    ' Version 1 data records the current computer name, version 2 reads the stored
                    ' one, and any other value leaves slot 10 unset.
                    Select Case lActivationVersion
                        Case 1
                            asUserInfo(10) = My.Computer.Name
                        Case 2
                            asUserInfo(10) = GetValueForProperty(dsAppData, "ComputerNameVersion2")
                    End Select

                    dsAppData = Nothing
                End If
            End If


            ' All dialog values have been copied out, so the form is disposed; a retry builds a
            ' new one.
            frm.Dispose()
            frm = Nothing

            ' Serials with this prefix skip both activation routes and fall through to the jump
            ' back to the activation dialog.
            If Not asUserInfo(1).StartsWith("STCMU") Then
                Dim sResponse As String

                Select Case asUserInfo(0)

                    Case "6" 'Email Activation
                        ' An email code may end in "-R"; the trailing R and the hyphen are trimmed
                        ' before the comparison, so "123-R" becomes "123-" and then "123".
                        If sPreviousActivationCode.ToUpper.EndsWith("-R") Then
                            sPreviousActivationCode = sPreviousActivationCode.TrimEnd("R")
                            sPreviousActivationCode = sPreviousActivationCode.TrimEnd("-")
                        End If
                        Dim lNumber As Long
                        Dim lAsciTotal As Integer = 0

                        'First, get the ascii total
                        For intchar As Integer = 0 To asUserInfo(1).Length - 1
                            ' Expected code = machine code × the sum of the serial's character
                            ' codes, the same formula used at start-up, so a code accepted here
                            ' also passes that check on later runs.
                            lAsciTotal += Asc(asUserInfo(1).Substring(intchar, 1))
                        Next

                        ' Like the start-up check, this requires the machine code to be numeric
                        ' text for the Long conversion.
                        lNumber = CType(sMACAddress, Long) * lAsciTotal

                        'Does the activation code work?
                        If sPreviousActivationCode <> lNumber.ToString Then
                            ShowMessage("The Activation Code you entered is incorrect.", 1)
                            sResponse = "ERROR"
                        Else
                            sResponse = sPreviousActivationCode
                        End If
                    Case Else
                        Try 'to activate more than the default of 1

                            Dim stcWS As New BeltaRo

                            ' Twelve request fields: fields 8 and 11 go empty and all the others
                            ' are encrypted; slot 10 of asUserInfo is not part of the request.
                            Dim asRequest(11) As String
                            asRequest(0) = Utilities.EncryptWord("BLN9")     'Mode
                            asRequest(1) = Utilities.EncryptWord("3")
                            asRequest(2) = Utilities.EncryptWord(asUserInfo(1))  'Serial Number
                            asRequest(3) = Utilities.EncryptWord(asUserInfo(2))  'MAC Address
                            asRequest(4) = Utilities.EncryptWord(asUserInfo(3))  'First Name
                            asRequest(5) = Utilities.EncryptWord(asUserInfo(4))  'Last Name
                            asRequest(6) = Utilities.EncryptWord(asUserInfo(5))  'City
                            asRequest(7) = Utilities.EncryptWord(asUserInfo(6))  'State
                            asRequest(8) = String.Empty 'Middle Name
                            asRequest(9) = Utilities.EncryptWord(asUserInfo(8))  'Email
                            asRequest(10) = Utilities.EncryptWord(asUserInfo(9))  'Existing Serial Number
                            asRequest(11) = String.Empty    'new

                            'WS returns an array of asUserInfo(10)
                            'This will be [1] if the Success failed. In that case, an [2] will explain the reason
                            'If it is failed, it may be that the user has reached its maximum allowable activations for this month. 
                            'In this case, a 3rd parameter will be returned, [3], that gives the date of the next successful activation
                            'This parameter will exist as long as the user was successful with the last activation
                            System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12

                            ' The decrypted reply is "|"-separated: field 0 is "Failure" or a
                            ' success marker, field 1 is an error code or the activation code,
                            ' field 2 is the activation type, and field 3 holds a date for
                            ' multi-count types.
                            sResponse = Utilities.DecryptWord(stcWS.EeWK0xc4(asRequest))

                            Dim as3x() As String = sResponse.Split("|")

                            If as3x(0) = "Failure" Then
                                ' Code -60026 maps to the invalid-serial response and -60002 to
                                ' the used-up-activations message; every other failure code gets a
                                ' generic message, and all of them lead back to the dialog.
                                If CType(as3x(1), Double) = -60026 Then
                                    sResponse = "INVALIDSERIALNUMBER"
                                ElseIf CType(as3x(1), Double) = -60002 Then
                                    Call ShowMessage("You have used all of your available activations. Please contact support@vendor.example for assistance.", 1)
                                    sResponse = "ERROR"
                                Else
                                    Call ShowMessage("An error occurred attempting to activate. Please contact support@vendor.example for assistance.", 1)
                                    sResponse = "ERROR"
                                End If
                            Else
                                ' Web success saves the serial and code and jumps straight to the
                                ' master-file step, so the save and message after the Select run
                                ' only for the email route.
                                My.Settings.SerialNumber = asUserInfo(1)
                                My.Settings.ActivationCode = as3x(1)

                                'Save the activation version. V1, monthly activations. 1 means that it is a V1 activation so you can ignore it. V2, yearly subscriptions, means the user has activated for a quantity of computers,
                                'and this call returns the users full subscription term, i.e. 12/19/2018 instead of MaxActivations, the default value which is 1 for V1 Trials. In this case, Trial is no longer valid.
                                If as3x(2) = "1" Then
                                    My.Settings.SerialNumberType = Utilities.EncryptWord("1|NothingMattersHere")
                                Else
                                    Dim dtDate As Date = Nothing

                                    ' Tests whether the current culture parses a fixed month-first
                                    ' sample date; if it cannot, the first two "/" parts of the
                                    ' server's date are swapped before conversion, otherwise only
                                    ' the text before the first space, the date part, is used.
                                    If Not IsDate("12/19/2018") Then
                                        Dim asDateFromDatabase() As String = as3x(3).Split("/")
                                        dtDate = CType(asDateFromDatabase(1) & "/" & asDateFromDatabase(0) & "/" & asDateFromDatabase(2), Date)
                                    Else
                                        dtDate = CType(as3x(3).Substring(0, as3x(3).IndexOf(" ")), Date)
                                    End If
                                    ' Written with ToShortDateString under the current culture, so
                                    ' the start-up recheck can convert it back with CType to Date.
                                    My.Settings.SerialNumberType = Utilities.EncryptWord(as3x(2) & "|" & DateAdd(DateInterval.Day, 10, dtDate).ToShortDateString) 'In this case, MaxActivations will be the CustomerSerialNumberTypeID
                                    My.Settings.LastDoubleCheck = Utilities.EncryptWord(Date.Today.ToString)
                                End If
                                My.Settings.Save()

                                frmMessage.lblMessage.Text = "Save the Cat!" & ChrW(174) & " has been successfully activated!"
                                frmMessage.cmdOK.Text = "Meow!"
                                frmMessage.cmdOK.Visible = True
                                frmMessage.ShowDialog()
                                GoTo ShowSplash

                            End If

                        Catch ex As Exception
                            Call ShowMessage("Unable to activate due to: " & ex.Message, 1)
                            sResponse = "ERROR"
                        End Try
                End Select
                'Response could come back in these ways:
                'No error or warning: goes to splash screen, return Activation Code
                'Error for wrong serial number: show message, return INVALIDSERIALNUMBER and go back to Activation
                'Error for unauthorized serial number: show message, return "ERROR" and go back to Activation
                If sResponse = "INVALIDSERIALNUMBER" Then
                    Call ShowMessage("You have entered an invalid Serial Number.", 1)
                    GoTo LabelActivationCode
                ElseIf sResponse = "ERROR" Then
                    GoTo LabelActivationCode
                End If

                ' Reached only by the email route after the code matched.
                My.Settings.SerialNumber = asUserInfo(1)
                My.Settings.ActivationCode = sResponse
                My.Settings.Save()

                frmMessage.lblMessage.Text = "Save the Cat!" & ChrW(174) & " has been successfully activated!"
                frmMessage.cmdOK.Text = "Meow!"
                frmMessage.cmdOK.Visible = True
                frmMessage.ShowDialog()
                GoTo ShowSplash
            End If
            ' Falls back to the dialog; this happens only for serials that skipped both activation
            ' routes.
            GoTo LabelActivationCode
        End If

' Master-file step: a stored location goes to the existence check, and no stored location goes to
' creating a new file.
ShowSplash:

        'Is there a master file? It should be in My Documents
        If sMasterFileLocation <> String.Empty Then
            GoTo labelOpenMasterFile
        End If
        bCreateNewMasterFile = True
        GoTo labelNewMasterFile

' Yes waits for the user to restore the file and then checks again, No lets them pick the file,
' and Cancel creates a new master file.
labelMasterFileNotFound:
        Dim iAnswer As Int16 = MessageBox.Show("Unable to find your Save the Cat master file which should be located at " & sMasterFileLocation & vbCrLf & vbCrLf & "Do you want to locate the file or plug in your flash drive where it may be located so Save the Cat can use the file?" & vbCrLf & vbCrLf & "Click No if you have moved the file to a new location and would like to select it." & vbCrLf & vbCrLf & "Click Cancel to have Save the Cat create a new master file for you.", "Save the Cat Master File", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
        If iAnswer = DialogResult.Cancel Then
            bCreateNewMasterFile = True
            sMasterFileLocation = String.Empty
            GoTo labelNewMasterFile
        End If
        If iAnswer = DialogResult.No Then
            Dim odlgMasterFile As New OpenFileDialog
            odlgMasterFile.Title = "Select Your Save the Cat Master File"
            odlgMasterFile.FileName = Path.GetFileName(sMasterFileLocation)
            odlgMasterFile.CheckFileExists = True
            odlgMasterFile.Multiselect = False
            odlgMasterFile.Filter = "STC Master Files (*.stcmf)|*.stcmf"
            ' Cancelling the picker goes back to the existence check; with the location unchanged,
            ' that leads straight back to this prompt.
            If odlgMasterFile.ShowDialog = DialogResult.Cancel Then
                GoTo labelOpenMasterFile
            End If
            If Not odlgMasterFile.FileName.ToLower.EndsWith("stcmf") Then
                ShowMessage("The select file must be of the type, 'stcmf' and have that as the extension. Please select the correct file.", 1)
                GoTo labelOpenMasterFile
            End If
            ' The chosen file is saved as the location; with bCreateNewMasterFile False, the
            ' new-file block is skipped and the file is opened as an existing one.
            sMasterFileLocation = odlgMasterFile.FileName
            bCreateNewMasterFile = False
            My.Settings.MasterFileLocation = sMasterFileLocation
            My.Settings.Save()
            GoTo labelNewMasterFile
        End If
        ' OK falls through to the existence check below, so the prompt repeats until the file
        ' appears or the user cancels and the program ends.
        If MessageBox.Show("Please locate the file and copy it to " & sMasterFileLocation & " or plug in the flash drive and click OK when ready." & vbCrLf & "Click Cancel to exit Save the Cat until you can locate the file.", "Save the Cat Master File", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = DialogResult.Cancel Then
            End
        End If

labelOpenMasterFile:
        If Not File.Exists(sMasterFileLocation) Then
            GoTo labelMasterFileNotFound
        End If

labelNewMasterFile:
        If bCreateNewMasterFile Then
            Try
                ' The default name embeds the serial: serial "ABC" gives "STCMasterFileABC.stcmf";
                ' a trial user with no serial gets the name without one.
                sMasterFileLocation = "STCMasterFile" & My.Settings.SerialNumber & ".stcmf"
                Dim sdlgFolder As New SaveFileDialog
                Dim bAllowRetry As Boolean = True
                Dim sDefaultPath As String
                ' The loop repeats only when writing the template fails, after the user has been
                ' told to choose another location.
                Do While bAllowRetry
                    bAllowRetry = False
                    sdlgFolder.Title = "Select Location for Save the Cat Master File"
                    sdlgFolder.FileName = sMasterFileLocation
                    sdlgFolder.DefaultExt = "stcmf"
                    sdlgFolder.AddExtension = True

                    sDefaultPath = My.Computer.FileSystem.SpecialDirectories.MyDocuments
                    If Not sDefaultPath.EndsWith(Path.DirectorySeparatorChar) Then
                        sDefaultPath &= Path.DirectorySeparatorChar
                    End If

                    sDefaultPath &= "Save The Cat"
                    If Directory.Exists(sDefaultPath) Then
                        ' An existing master file in the default folder can be kept; choosing to
                        ' keep it jumps past creation and conversion and opens it as an existing
                        ' file.
                        If File.Exists(sDefaultPath & Path.DirectorySeparatorChar & sMasterFileLocation) Then
                            If ShowMessage("It appears that a Save the Cat! master file already exists at " & vbCrLf & sDefaultPath & Path.DirectorySeparatorChar & sMasterFileLocation & vbCrLf & vbCrLf & "Would you like to keep the existing file?", 2) = DialogResult.Yes Then
                                sMasterFileLocation = sDefaultPath & Path.DirectorySeparatorChar & sMasterFileLocation
                                My.Settings.MasterFileLocation = sMasterFileLocation

                                My.Settings.Save()
                                GoTo LabelOpenExistingMasterFile

                            End If
                        End If
                    End If

                    ' CreateDirectory does nothing when the folder exists; if it throws, the user
                    ' picks a location in a save dialog, and cancelling that ends the program.
                    Try

                        Directory.CreateDirectory(sDefaultPath)
                        sMasterFileLocation = sDefaultPath & Path.DirectorySeparatorChar & sMasterFileLocation
                    Catch ex As Exception
                        sDefaultPath = My.Computer.FileSystem.SpecialDirectories.MyDocuments
                        sdlgFolder.InitialDirectory = sDefaultPath

                        If sdlgFolder.ShowDialog = DialogResult.Cancel Then
                            End
                        End If
                        sMasterFileLocation = sdlgFolder.FileName
                    End Try

                    ' The master file starts as a copy of an embedded template database;
                    ' FileMode.Create overwrites any file already at the path.
                    Dim objData As New ResourceManager("SaveTheCat.Databases", GetType(My.Resources.Databases).Assembly)
                    Dim b As Object = objData.GetObject("SaveTheCatUserData")

                    Try
                        Dim fs As New FileStream(sMasterFileLocation, FileMode.Create)
                        ' b is late-bound and must be a byte array for Write and length to work.
                        fs.Write(b, 0, b.length)
                        fs.Close()
                        fs.Dispose()
                    Catch exW As Exception
                        ShowMessage("Unable to create the file due to: " & exW.Message & vbCrLf & "Please select a different location.", 1)
                        bAllowRetry = True
                    End Try
                Loop

                'Save this in settings for next time
                My.Settings.MasterFileLocation = sMasterFileLocation
                My.Settings.Save()

                'Now open the database
                _MasterDatabase = New SQLiteConnection("data source=" & sMasterFileLocation)
                _MasterDatabase.Open()
                _UserInformation.Database = _MasterDatabase
                _UserInformation.SerialNumber = sSerialNumber
                _UserInformation.FirstName = asUserInfo(3)
                _UserInformation.LastName = asUserInfo(4)
                _UserInformation.EmailAddress = asUserInfo(8)
                _UserInformation.InsertNewRecord(_MasterDatabase, sNotes)
                _UserInformation.CreateDefaultColorCodes(sNotes)

                Dim sDataFilesPath As String
                ' Same registry lookup as during activation; an earlier data file found here is
                ' converted into new screenplay files.
                sDataFilesPath = GetSetting("SaveTheCat", "Settings", "DataPath", "")

                'Does the user have a previous copy of Save the Cat 2.0 On? If so, check to see if there is application data to 
                'convert and get the serial number from the application data file
                If sDataFilesPath <> String.Empty Then

                    'Add an ending backslash if needed
                    If Not sDataFilesPath.EndsWith(Path.DirectorySeparatorChar) Then
                        sDataFilesPath &= Path.DirectorySeparatorChar
                    End If

                    'Is there a Save the Cat 2.0 application data file?
                    Dim sAppDataFileName As String = sDataFilesPath & "SaveTheCatApplicationData.stc"

                    If File.Exists(sAppDataFileName) Then
                        Dim dsAppData As New DataSet
                        Dim xmlAppData As New XmlSerializer(GetType(DataSet))
                        Dim xmlAppDataReader As StreamReader

                        xmlAppDataReader = New StreamReader(sAppDataFileName)
                        dsAppData = CType(xmlAppData.Deserialize(xmlAppDataReader), DataSet)
                        xmlAppDataReader.Close()

                        'Get the Activation Version and Serial Number from the app data file
                        Dim lActivationVersion As Int16 = 1
                        Dim dtAppInfo As DataTable = dsAppData.Tables("atblAppInfo")
                        For Each row As Object In dtAppInfo.Rows
                            If row("Property") = "ActivationVersion" Then
                                lActivationVersion = row("Value")
                                Exit For
                            End If
                        Next

                        ' Legend rows are matched to the default codes by ID; Color holds a packed
                        ' ARGB integer, so -65536 (0xFFFF0000) splits into A 255, R 255, G 0, B 0.
                        Dim dtLegend As DataTable = dsAppData.Tables("tblLegend")

                        For Each rowLegend As DataRow In dtLegend.Rows
                            For Each clColors As UserClasses.ColorCode In _UserInformation.ColorCodes
                                If rowLegend("LegendID") = clColors.ColorCodeID Then
                                    clColors.Description = rowLegend("Description")
                                    clColors.RedValue = System.Drawing.Color.FromArgb(rowLegend("Color")).R
                                    clColors.GreenValue = System.Drawing.Color.FromArgb(rowLegend("Color")).G
                                    clColors.BlueValue = System.Drawing.Color.FromArgb(rowLegend("Color")).B
                                    clColors.AlphaValue = System.Drawing.Color.FromArgb(rowLegend("Color")).A
                                    ' The result of Save is not checked; a failed save leaves that
                                    ' code with its default values.
                                    If clColors.Save(sNotes) Then
                                    End If
                                    Exit For
                                End If
                            Next


                        Next
                        ' Converted screenplays are written to My Documents, as the final message
                        ' tells the user.
                        Dim sUserScreenplayPath As String = My.Computer.FileSystem.SpecialDirectories.MyDocuments & Path.DirectorySeparatorChar
                        Dim sScreenplayFileName As String = String.Empty

                        Dim dtScreenplays As DataTable = dsAppData.Tables("tblScreenplay")

                        Dim iCount As Int16 = 0
                        Dim dsScreenplay As DataSet = Nothing
                        Dim rowScreenplay As DataRow = Nothing
                        Dim sectBoard As BoardSections = Nothing

                        Dim frmProg As New frmProgress
                        frmProg.Text = "Converting Previous Version Screenplays"
                        frmProg.lblMessage.Text = String.Empty
                        ' The bar's maximum is the number of screenplay rows, but it moves only
                        ' when a conversion succeeds, so failures leave it short of full.
                        frmProg.pbProgress.Maximum = dtScreenplays.Rows.Count
                        frmProg.pbProgress.Value = 0
                        frmProg.Show()

                        Dim iProgress As Integer = 0

                        For Each oScreenplay As Object In dtScreenplays.Rows
                            sectBoard = New BoardSections
                            sScreenplayFileName = sUserScreenplayPath & oScreenplay("Title") & ".stcsf"
                            frmProg.lblMessage.Text = "Converting " & oScreenplay("Title") & "..."
                            frmProg.Refresh()

                            ' Picks an unused name: "Title.stcsf" first, then "Title2.stcsf",
                            ' "Title3.stcsf" and so on; if the first two exist, the file becomes
                            ' "Title3.stcsf".
                            iCount = 1

                            Do Until Not File.Exists(sScreenplayFileName)
                                iCount += 1
                                sScreenplayFileName = sUserScreenplayPath & oScreenplay("Title") & iCount.ToString & ".stcsf"

                            Loop

                            'Create the database file
                            Dim objData As New ResourceManager("SaveTheCat.Databases", GetType(My.Resources.Databases).Assembly)
                            ' Each screenplay starts from its own embedded template; if it cannot
                            ' be written, the program ends.
                            Dim b As Object = objData.GetObject("SaveTheCatStory")

                            Try
                                Dim fs As New FileStream(sScreenplayFileName, FileMode.Create)
                                fs.Write(b, 0, b.length)
                                fs.Close()
                                fs.Dispose()
                            Catch exW As Exception
                                ShowMessage("Unable to create the file due to: " & exW.Message, 1)
                                End
                            End Try
                            Dim scrDatabase As New SQLiteConnection("data source=" & sScreenplayFileName)
                            Dim scrPlay As New Screenplay
                            Try
                                scrDatabase.Open()

                                'Load up Screenplay information
                                xmlAppData = New XmlSerializer(GetType(DataSet))

                                ' Each screenplay's data is in a separate XML file named after its
                                ' ScreenplayID; only the first row of tblScreenPlay is used.
                                xmlAppDataReader = New StreamReader(sDataFilesPath & "SaveTheCatScreenPlay" & oScreenplay("ScreenplayID").ToString & ".stc")
                                dsScreenplay = CType(xmlAppData.Deserialize(xmlAppDataReader), DataSet)
                                xmlAppDataReader.Close()
                                Dim dtScreenplay As DataTable = dsScreenplay.Tables("tblScreenPlay")
                                rowScreenplay = dtScreenplay.Rows(0)

                                'Hook up to the user information
                                scrPlay.OwnerFirstName = _UserInformation.FirstName
                                scrPlay.OwnerLastName = _UserInformation.LastName
                                scrPlay.OwnerSerialNumber = _UserInformation.SerialNumber

                                ' Version 1 data gets a fixed 110 pages, and version 2 reads its
                                ' stored count; sectBoard gets the same count and uses it to place
                                ' cards in beat sections.
                                Select Case lActivationVersion
                                    Case 1
                                        scrPlay.PageCount = 110
                                    Case 2
                                        scrPlay.PageCount = CType(rowScreenplay("PageCount"), Int16)
                                End Select
                                sectBoard.PageCount = scrPlay.PageCount
                                scrPlay.ScreenplayTitle = rowScreenplay("Title") & String.Empty
                                scrPlay.CreateDate = rowScreenplay("CreatedDate")
                                scrPlay.Genre = rowScreenplay("Genre") & String.Empty
                                scrPlay.ScreenplayGUID = Guid.NewGuid.ToString

                                ' Fixed layout defaults for the new record; only the window width
                                ' comes from the earlier data, and the height is fixed at 720.
                                scrPlay.LogLineSplitterDistance = 60
                                scrPlay.GeneralNotesSplitterDistance = 580
                                scrPlay.BeatsSplitterDistance = 440
                                scrPlay.BoardSplitterDistance = 486

                                scrPlay.ParentWindowWidth = rowScreenplay("FormWidth")
                                scrPlay.ParentWindowHeight = 720

                                sectBoard.BoardPanelWidth = rowScreenplay("FormWidth")
                                sectBoard.BoardPanelHeight = 720

                                scrPlay.WindowState = FormWindowState.Maximized

                                scrPlay.InsertNewRecord(scrDatabase, sNotes)

                                ' Called with 0 before the bulk inserts and with 2 once they are
                                ' done; the error path below also sets 2 before closing.
                                scrPlay.SetDatabaseSynchronous(0)

                                'Create the Greenlight Checklist Questions
                                Dim slQuestionNumber As Int16 = 1
                                ' Inserts checklist questions 1 to 55, each answered "N"; the test
                                ' after the increment stops once the number passes 55.
                                Do
                                    Dim glCheckListQuestion As New GreenlightChecklistQuestion
                                    glCheckListQuestion.ScreenplayID = scrPlay.ScreenplayID
                                    glCheckListQuestion.QuestionNumber = slQuestionNumber
                                    glCheckListQuestion.Answer = "N"

                                    glCheckListQuestion.InsertNewRecord(scrDatabase, sNotes)

                                    slQuestionNumber += 1
                                Loop Until slQuestionNumber > 55

                                'Now we can insert the general notes from the tblScreenPlay table
                                scrPlay.LoadScriptElements(sNotes)

                                'Now convert Sticky Notes to Scratch Pad Elements
                                Dim sStickys As String = rowScreenplay("GeneralNotes") & String.Empty
                                ' Split narrows the vbCrLf string to its first character, so lines
                                ' are split on the carriage return only and the line feed stays at
                                ' the start of each later piece; the Trim calls below remove it.
                                Dim asStickys() As String = sStickys.Split(vbCrLf)

                                Dim ssNote As ScreenplayClasses.StickyNote = Nothing
                                ' Notes are laid out left to right 268 px apart from x = 20: 20,
                                ' 288, 556, 824, 1092, 1360; the seventh would land at 1628, which
                                ' is over 1600, so it goes back to x = 20 and the row moves down
                                ' 160.
                                Dim lStickyColumn As Int16 = -1
                                Dim lStickyTop As Int16 = 20
                                For lCounter As Integer = 0 To asStickys.Count - 1
                                    If asStickys(lCounter).Trim <> String.Empty Then
                                        ssNote = New ScreenplayClasses.StickyNote
                                        ssNote.Title = "Scratch Pad"
                                        ssNote.Note = asStickys(lCounter).Trim(vbLf).Trim(vbCr)
                                        lStickyColumn += 1
                                        ssNote.PositionLeft = (lStickyColumn * 268) + 20
                                        If ssNote.PositionLeft > 1600 Then
                                            ssNote.PositionLeft = 20
                                            lStickyTop += 160
                                            lStickyColumn = -1
                                        End If
                                        ssNote.PositionTop = lStickyTop
                                        ' Positions are stored as fractions of a 1900 × 1600 area;
                                        ' a note at x = 288 gets 288 / 1900 ≈ 0.152.
                                        ssNote.PercentageHorizontal = ssNote.PositionLeft / 1900
                                        ssNote.PercentageVertical = ssNote.PositionTop / 1600
                                        ssNote.ScreenplayID = scrPlay.ScreenplayID
                                        ssNote.SizeHeight = 148
                                        ssNote.SizeWidth = 218

                                        ssNote.InsertNewRecord(scrDatabase, sNotes)
                                        scrPlay.StickyNotes.Add(ssNote)

                                        ssNote = Nothing
                                    End If
                                Next

                                'Logline
                                Dim llLogline As New Logline
                                llLogline.ScreenplayID = scrPlay.ScreenplayID
                                llLogline.Logline = rowScreenplay("Logline")
                                llLogline.CurrentLoglineFlag = 1
                                ' The logline is added to the screenplay and made current only if
                                ' the insert succeeds.
                                If llLogline.InsertNewRecord(scrDatabase, sNotes) Then
                                    scrPlay.Loglines.Add(llLogline)
                                    scrPlay.CurrentLogline = llLogline
                                End If

                                'Now go insert the Color Codes
                                Dim codeColors As ScreenplayClasses.ColorCode = Nothing

                                ' Each screenplay gets its own copies of the user's color codes,
                                ' already updated from the earlier legend above.
                                For Each clColor As UserClasses.ColorCode In _UserInformation.ColorCodes
                                    codeColors = New ScreenplayClasses.ColorCode
                                    codeColors.ColorCodeID = clColor.ColorCodeID
                                    codeColors.Description = clColor.Description
                                    codeColors.ScreenplayID = scrPlay.ScreenplayID
                                    codeColors.RedValue = clColor.RedValue
                                    codeColors.GreenValue = clColor.GreenValue
                                    codeColors.BlueValue = clColor.BlueValue
                                    codeColors.AlphaValue = clColor.AlphaValue
                                    codeColors.InsertNewRecord(scrDatabase, sNotes)

                                    scrPlay.ColorCodes.Add(codeColors)

                                    codeColors = Nothing
                                Next

                                'Now build the tblBeat data
                                Dim beatBeat As Beat
                                ' Beats 1 to 15 come from the Beat1 to Beat15 columns; appending
                                ' String.Empty turns a DBNull value into an empty description.
                                For lCounter As Int16 = 1 To 15
                                    beatBeat = New Beat
                                    beatBeat.ScreenplayID = scrPlay.ScreenplayID
                                    beatBeat.BeatNumber = lCounter.ToString
                                    beatBeat.Description = rowScreenplay("Beat" & lCounter.ToString) & String.Empty
                                    beatBeat.InsertNewRecord(scrDatabase, sNotes)

                                    scrPlay.Beats.Add(beatBeat)

                                    beatBeat = Nothing
                                Next

                                'Now spin through the SceneCards
                                'Get the SceneCard data in the dsScreenplay data set
                                Dim dtSceneCard As DataTable = dsScreenplay.Tables("tblSceneCard")
                                Dim sceneCard As ScreenplayClasses.SceneCard = Nothing
                                For Each scene As Object In dtSceneCard.Rows
                                    sceneCard = New ScreenplayClasses.SceneCard
                                    ' The earlier SceneCardID is kept and inserted with
                                    ' InsertNewRecordWithID, so the setup and payoff rows that
                                    ' refer to it stay linked.
                                    sceneCard.SceneCardID = scene("SceneCardID")
                                    sceneCard.ScreenplayID = scrPlay.ScreenplayID
                                    sceneCard.Heading = scene("Heading") & String.Empty
                                    frmProg.lblSecondaryMessage.Text = "Converting Scene: " & sceneCard.Heading & "..."
                                    frmProg.Refresh()
                                    Application.DoEvents()

                                    sceneCard.Description = scene("Description") & String.Empty
                                    sceneCard.Notes = scene("Notes") & String.Empty
                                    sceneCard.EmotionalChange = scene("EmotionalChange") & String.Empty
                                    sceneCard.Conflict = scene("Conflict") & String.Empty
                                    sceneCard.PageNumber = scene("PageNumber")
                                    ' The beat section comes from the page number and sets the
                                    ' card's top; the left edge is kept at 4 or more, and the
                                    ' horizontal fraction is scaled by 0.96, so 0.5 becomes 0.48.
                                    sceneCard.CurrentBeatSection = sectBoard.BoardBeatSectionForPageNumber(sceneCard.PageNumber)
                                    sceneCard.PositionLeft = scene("PositionLeft")
                                    If sceneCard.PositionLeft < 4 Then
                                        sceneCard.PositionLeft = 4
                                    End If

                                    sceneCard.PositionTop = sectBoard.TopForBoardBeatSection(sceneCard.CurrentBeatSection)
                                    sceneCard.PercentageHorizontal = scene("PositionPercentage") * 0.96

                                    ' The vertical fraction is relative to the screenplay's
                                    ' BoardHeight.
                                    sceneCard.PercentageVertical = sceneCard.PositionTop / scrPlay.BoardHeight

                                    sceneCard.ColorLegend1ID = scene("ColorKey")

                                    ' Only version 2 data has the extra color keys and an OnBoard
                                    ' flag: 0 becomes 2 (library) and True becomes 1 (board);
                                    ' version 1 cards always go on the board.
                                    If lActivationVersion = 2 Then
                                        sceneCard.ColorLegend2ID = scene("ColorKey2")
                                        sceneCard.ColorLegend3ID = scene("ColorKey3")
                                        sceneCard.ColorLegend4ID = scene("ColorKey4")
                                        sceneCard.ColorLegend5ID = scene("ColorKey5")
                                        sceneCard.ColorLegend6ID = scene("ColorKey6")

                                        If scene("OnBoard") = 0 Then
                                            sceneCard.OnBoard = 2
                                        ElseIf scene("OnBoard") = True Then
                                            sceneCard.OnBoard = 1
                                        End If
                                    Else
                                        sceneCard.OnBoard = 1
                                    End If

                                    sceneCard.InsertNewRecordWithID(sceneCard.SceneCardID, scrDatabase, sNotes)

                                    ' Script text is converted only for version 2 rows whose
                                    ' Script column is not empty.
                                    If lActivationVersion = 2 Then
                                        If scene("Script") & String.Empty <> String.Empty Then
                                            Dim scpDirection As ScriptPart = Nothing

                                            Dim sScript As String = scene("Script")
                                            Dim lSortOrder As Int16 = 0
                                            If sScript.Trim.Length > 0 Then
                                                ' The same one-character split as the sticky notes,
                                                ' so the loops below strip any carriage returns and
                                                ' line feeds left at either end of each line.
                                                Dim asScript() As String = sScript.Split(vbCrLf)
                                                For Each scriptline As String In asScript
                                                    If scriptline.Trim.Length > 0 Then
                                                        Do Until Not scriptline.StartsWith(vbCr)
                                                            scriptline = scriptline.Remove(0, 1)
                                                        Loop
                                                        Do Until Not scriptline.StartsWith(vbLf)
                                                            scriptline = scriptline.Remove(0, 1)
                                                        Loop
                                                        Do Until Not scriptline.EndsWith(vbCr)
                                                            scriptline = scriptline.Remove(scriptline.Length - 1, 1)
                                                        Loop
                                                        Do Until Not scriptline.EndsWith(vbLf)
                                                            scriptline = scriptline.Remove(scriptline.Length - 1, 1)
                                                        Loop

                                                        ' Lines are classified by leading tabs: two or more
                                                        ' mean Character, one means Parenthetical when the
                                                        ' text starts with "(" and Dialogue otherwise, and
                                                        ' none means Action. AndAlso keeps the second
                                                        ' Substring from running on one-character lines, and
                                                        ' whitespace-only lines never get this far.
                                                        If scriptline.Substring(0, 1) = vbTab AndAlso scriptline.Substring(1, 1) = vbTab Then
                                                            Do Until Not scriptline.StartsWith(vbTab)
                                                                scriptline = scriptline.Remove(0, 1)
                                                            Loop

                                                            scpDirection = New ScriptPart
                                                            scpDirection.SceneCardID = sceneCard.SceneCardID
                                                            scpDirection.ElementTypeID = scrPlay.ElementForType("Character").ScriptElementID
                                                            ' SortOrder counts up across all the script parts of
                                                            ' one scene card, in the order their lines appear in
                                                            ' the text.
                                                            lSortOrder += 1
                                                            scpDirection.SortOrder = lSortOrder

                                                            scpDirection.ScriptText = scriptline
                                                            scpDirection.InsertNewRecord(scrDatabase, sNotes)

                                                            scrPlay.ScriptParts.Add(scpDirection)

                                                            'Make sure the character is added to the main ScriptPart list
                                                            '1. See if this character has already been added
                                                            Dim bHasBeenAdded As Boolean = False
                                                            Dim bHasBeenAssigned As Boolean = False
                                                            Dim sCharacter As String = scriptline
                                                            Dim sParenthetical As String = String.Empty
                                                            ' Any parenthetical is cut off before matching, so
                                                            ' "JOHN (V.O.)" matches the character "JOHN"; the
                                                            ' full line is still stored as the script text.
                                                            If sCharacter.Contains("(") Then
                                                                sParenthetical = sCharacter.Substring(sCharacter.IndexOf("(")).Trim
                                                                sCharacter = sCharacter.Substring(0, sCharacter.IndexOf("(")).Trim
                                                            End If

                                                            ' Names are matched without regard to case; a known
                                                            ' character is linked to this scene only once, and
                                                            ' an unknown one is created and then linked.
                                                            For Each clAdded As Character In scrPlay.Characters
                                                                If clAdded.CharacterName.ToUpper = sCharacter.ToUpper Then

                                                                    bHasBeenAdded = True
                                                                    'Now see if it has been assigned to the scenecard
                                                                    Dim scAssigned As SceneCardCharacter

                                                                    For Each scAssigned In sceneCard.SceneCardCharacters
                                                                        If scAssigned.CharacterID = clAdded.CharacterID Then
                                                                            bHasBeenAssigned = True
                                                                            Exit For
                                                                        End If
                                                                    Next
                                                                    If bHasBeenAssigned Then
                                                                        Exit For
                                                                    End If

                                                                    scAssigned = New SceneCardCharacter
                                                                    scAssigned.SceneCardID = sceneCard.SceneCardID
                                                                    scAssigned.CharacterID = clAdded.CharacterID
                                                                    scAssigned.InsertNewRecord(scrDatabase, sNotes)

                                                                    sceneCard.SceneCardCharacters.Add(scAssigned)
                                                                    scrPlay.SceneCardCharacters.Add(scAssigned)
                                                                    scAssigned = Nothing

                                                                    Exit For
                                                                End If
                                                            Next
                                                            ' New characters are added to scrPlay.Characters at
                                                            ' once, so a later line with the same name in this
                                                            ' or a later scene finds them.
                                                            If Not bHasBeenAdded Then
                                                                Dim chAddedCharacter As Character = New Character
                                                                chAddedCharacter.CharacterName = sCharacter
                                                                chAddedCharacter.ScreenplayID = sceneCard.ScreenplayID
                                                                chAddedCharacter.InsertNewRecord(scrDatabase, sNotes)

                                                                scrPlay.Characters.Add(chAddedCharacter)

                                                                Dim scAssigned As SceneCardCharacter = New SceneCardCharacter
                                                                scAssigned.SceneCardID = sceneCard.SceneCardID
                                                                scAssigned.CharacterID = chAddedCharacter.CharacterID
                                                                scAssigned.InsertNewRecord(scrDatabase, sNotes)

                                                                scrPlay.SceneCardCharacters.Add(scAssigned)

                                                                sceneCard.SceneCardCharacters.Add(scAssigned)

                                                                scAssigned = Nothing
                                                            End If
                                                            scpDirection = Nothing

                                                        ElseIf scriptline.Substring(0, 1) = vbTab Then
                                                            Do Until Not scriptline.StartsWith(vbTab)
                                                                scriptline = scriptline.Remove(0, 1)
                                                            Loop
                                                            scriptline = scriptline.Trim
                                                            scpDirection = New ScriptPart
                                                            scpDirection.SceneCardID = sceneCard.SceneCardID
                                                            If scriptline.StartsWith("(") Then
                                                                scpDirection.ElementTypeID = scrPlay.ElementForType("Parenthetical").ScriptElementID
                                                            Else
                                                                scpDirection.ElementTypeID = scrPlay.ElementForType("Dialogue").ScriptElementID
                                                            End If

                                                            lSortOrder += 1
                                                            scpDirection.SortOrder = lSortOrder

                                                            scpDirection.ScriptText = scriptline
                                                            scpDirection.InsertNewRecord(scrDatabase, sNotes)

                                                            scrPlay.ScriptParts.Add(scpDirection)

                                                            scpDirection = Nothing
                                                        Else
                                                            scpDirection = New ScriptPart
                                                            scpDirection.SceneCardID = sceneCard.SceneCardID
                                                            scpDirection.ElementTypeID = scrPlay.ElementForType("Action").ScriptElementID

                                                            lSortOrder += 1
                                                            scpDirection.SortOrder = lSortOrder

                                                            scpDirection.ScriptText = scriptline
                                                            scpDirection.InsertNewRecord(scrDatabase, sNotes)

                                                            scrPlay.ScriptParts.Add(scpDirection)

                                                            scpDirection = Nothing

                                                        End If
                                                    End If
                                                Next
                                            End If

                                        End If
                                    End If

                                    'Add this scenecard to the screenplay object or Litter Box
                                    Select Case sceneCard.OnBoard
                                        Case 1  'on the board
                                            scrPlay.SceneCards.Add(sceneCard)
                                        Case 2  'In library
                                            scrPlay.LitterBoxCards.Add(sceneCard)
                                    End Select

                                    sceneCard = Nothing

                                Next
                                'Create the Scene Setup objects
                                Dim dtSceneSetup As DataTable = dsScreenplay.Tables("tblSceneSetup")
                                Dim sceneSetup As SceneSetup = Nothing
                                For Each scene As Object In dtSceneSetup.Rows
                                    sceneSetup = New SceneSetup
                                    sceneSetup.SceneSetupID = scene("SceneSetupID")
                                    ' Setups and payoffs keep their earlier IDs so the links
                                    ' between them survive; a DBNull scene or payoff link is
                                    ' stored as 0.
                                    If IsDBNull(scene("SceneCardID")) Then
                                        sceneSetup.SceneCardID = 0
                                    Else
                                        sceneSetup.SceneCardID = scene("SceneCardID")
                                    End If
                                    sceneSetup.SceneSetup = scene("Setup")
                                    If IsDBNull(scene("ScenePayoffID")) Then
                                        sceneSetup.ScenePayoffID = 0
                                    Else
                                        sceneSetup.ScenePayoffID = scene("ScenePayoffID")
                                    End If

                                    sceneSetup.InsertNewRecordWithID(sceneSetup.SceneSetupID, scrDatabase, sNotes)

                                    scrPlay.SceneSetups.Add(sceneSetup)

                                    sceneSetup = Nothing
                                Next

                                'Create the Scene Payoff objects
                                Dim dtScenePayoff As DataTable = dsScreenplay.Tables("tblScenePayoff")
                                Dim scenePayoff As ScenePayoff = Nothing
                                For Each scene As Object In dtScenePayoff.Rows
                                    scenePayoff = New ScenePayoff
                                    scenePayoff.ScenePayoffID = scene("ScenePayoffID")
                                    If IsDBNull(scene("SceneCardID")) Then
                                        scenePayoff.SceneCardID = 0
                                    Else
                                        scenePayoff.SceneCardID = scene("SceneCardID")
                                    End If
                                    scenePayoff.ScenePayoff = scene("Payoff")
                                    scenePayoff.InsertNewRecordWithID(scenePayoff.ScenePayoffID, scrDatabase, sNotes)

                                    scrPlay.ScenePayoffs.Add(scenePayoff)

                                    scenePayoff = Nothing
                                Next

                                'Lastly, turn on the synchronous database option
                                scrPlay.SetDatabaseSynchronous(2)
                                scrDatabase.Close()

                                ' Progress moves only after a screenplay converts fully, and
                                ' DoEvents keeps the progress form painting during the loop.
                                iProgress += 1
                                frmProg.pbProgress.Value = iProgress
                                frmProg.Refresh()
                                Application.DoEvents()

                            Catch ex As Exception
                                ' The error is shown and conversion goes on with the next
                                ' screenplay; its partly written file stays on disk.
                                ShowMessage(ex.Message, 1)
                                If scrDatabase.State = ConnectionState.Open Then
                                    scrPlay.SetDatabaseSynchronous(2)
                                    scrDatabase.Close()
                                End If
                                scrDatabase.Close()

                            End Try

                        Next
                        frmProg.Close()
                        frmProg.Dispose()
                        frmProg = Nothing

                        ShowMessage("Your converted files can be found in " & vbCrLf & My.Computer.FileSystem.SpecialDirectories.MyDocuments, 1)


                    End If

                End If

            Catch ex As Exception
                ' Any failure while creating the file or converting data is shown, and start-up
                ' goes on to the command-line step.
                ShowMessage(ex.Message, 1)
            End Try
            ' Skips the existing-file block, since the new branch has already opened and seeded
            ' the database.
            GoTo labelOpendMasterFile
        End If

LabelOpenExistingMasterFile:
        ' An existing master file is opened, and the user record and color codes are loaded from
        ' it rather than created.
        _MasterDatabase = New SQLiteConnection("data source=" & sMasterFileLocation)
        _MasterDatabase.Open()
        _UserInformation.Init(_MasterDatabase, sNotes)
        _UserInformation.LoadColorCodes(sNotes)

labelOpendMasterFile:
        ' The first command-line argument, when it names an existing file, is opened in a main
        ' window; if an open main window already shows that file, it is only focused and start-up
        ' stops.
        If My.Application.CommandLineArgs.Count > 0 Then
            If My.Application.CommandLineArgs.Item(0).Length > 0 Then
                Dim sFileNameFromCommandLine As String = My.Application.CommandLineArgs.Item(0)
                If File.Exists(sFileNameFromCommandLine) Then

                    For Each f As Object In My.Application.OpenForms
                        If TypeOf f Is frmMain Then
                            If CType(f, frmMain).FileName = sFileNameFromCommandLine Then
                                f.focus()

                                Exit Sub
                            End If
                        End If
                    Next

                    ' Both flags are set and the timer is armed, so the next tick runs the update
                    ' check and first-run samples but does not open an extra empty main window.
                    _StartedFirstTime = True
                    _FileOpenedFromCommandLine = True
                    Timer1.Interval = 50
                    Timer1.Enabled = True

                    Dim frmM3 As New frmMain
                    frmM3.Show()
                    frmM3.UserInformation = _UserInformation
                    frmM3.FileName = sFileNameFromCommandLine
                    frmM3.lblCloseScreenplay.Visible = True
                    frmM3.Show()

                    ' This form is shrunk rather than closed, since it owns the timer whose tick
                    ' does the remaining start-up work.
                    Me.Width = 0
                    Me.Height = 0

                    Exit Sub
                End If
            End If
        End If

        If Not me3dot6 Then
            ' After the splash the form fades from 0.5 to 0 in 0.05 steps with no waits between
            ' them, so it vanishes almost at once.
            ShowSplash()
            Dim sngOpacity As Single = 0.5
            Do Until sngOpacity <= 0

                sngOpacity -= 0.05
                Me.Opacity = sngOpacity
            Loop
        End If


        Me.Width = 0
        Me.Height = 0
        ' Arms the final tick; with _StartedFirstTime set, the tick does the update check and
        ' opens the main window or the first-run samples.
        _StartedFirstTime = True
        Timer1.Interval = 50
        Timer1.Enabled = True

    End Sub


    ''' <summary>
    ''' Centers the splash on this form: a 1920-wide form and a 600-wide splash give a left edge of
    ''' 660. It fades in over about twenty 100 ms steps, holds for one second, then closes.
    ''' </summary>
    Private Sub ShowSplash()
        Dim sngOpacity As Single
        Dim frmSplashScreen As New frmSplash
        frmSplashScreen.Left = (Me.Width / 2) - (frmSplashScreen.Width / 2)
        frmSplashScreen.Top = (Me.Height / 2) - (frmSplashScreen.Height / 2)
        frmSplashScreen.Show()


        Do Until sngOpacity >= 1
            sngOpacity += 0.05
            frmSplashScreen.Opacity = sngOpacity
            Timer1.Interval = 100
            _TimerFired = False
            Timer1.Enabled = True

            Do Until _TimerFired
                Application.DoEvents()

            Loop
        Loop

        Timer1.Interval = 1000
        _TimerFired = False
        Timer1.Enabled = True

        Do Until _TimerFired
            Application.DoEvents()
        Loop

        frmSplashScreen.Close()
        frmSplashScreen.Dispose()
        frmSplashScreen = Nothing

    End Sub

    ''' <summary>
    ''' Shows the licence HTML resource in a browser form; only Cancel, which the Decline button
    ''' gives, counts as refusal, and any other result counts as acceptance.
    ''' </summary>
    Private Function AgreesToLicenseAgreement() As Boolean
        Dim dlgAgreement As DialogResult
        Dim frmScrAgreement As New frmBrowser

        Dim sHTML As String

        Dim objData As New ResourceManager("SaveTheCat.LicenseAgreement", GetType(My.Resources.LicenseAgreement).Assembly)

        sHTML = objData.GetString("LicensingAgreement")

        'Put it on the browser control
        frmScrAgreement.cmdAccept.Visible = True
        frmScrAgreement.cmdDecline.Visible = True
        frmScrAgreement.Text = "Licensing Agreement"
        frmScrAgreement.wb.DocumentText = sHTML
        dlgAgreement = frmScrAgreement.ShowDialog

        If dlgAgreement = DialogResult.Cancel Then
            'user clicked Decline button
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Clears the three settings without saving; they are stored only when a later My.Settings.Save
    ''' runs.
    ''' </summary>
    Private Sub ResetActivationSettings()
        My.Settings.SerialNumber = String.Empty
        My.Settings.ActivationCode = String.Empty
        My.Settings.AgreedToLicense = String.Empty
    End Sub


    ''' <summary>
    ''' One-shot handler: it always ends the current wait and stops the timer, and it does the
    ''' post-startup work only once _StartedFirstTime is set.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        _TimerFired = True
        Timer1.Enabled = False

        If _StartedFirstTime Then
            'Check for a newer version on the website
            'Only check for the version that starts with this current version
            Try
                Dim stream As Stream

                Dim wcTest As New System.Net.WebClient

                stream = wcTest.OpenRead(My.Settings.CurrentWindowsVersionUrl)

                Dim reader As New StreamReader(stream)

                ' Builds major.minor.revision, leaving out the build number, and compares it part
                ' by part with Val; this 3.2.5 against a web 3.3.0 has a newer minor part, so an
                ' update is offered.
                Dim sTest As String = String.Format("{0}.{1}.{2}", My.Application.Info.Version.Major, My.Application.Info.Version.Minor, My.Application.Info.Version.Revision)
                Dim sWebPage As String = reader.ReadToEnd
                Dim sWebVersion As String = ToolKitNET.GetValueForTag("VERSION", sWebPage)
                Dim asWeb() As String = sWebVersion.Split(".")
                Dim asThis() As String = sTest.Split(".")

                stream.Close()

                ' A newer major part opens the store page; a newer minor or revision part with the
                ' higher parts equal opens the update page instead.
                If Val(asThis(0)) < Val(asWeb(0)) Then
                    'Major version newer
                    ShowMessage("A new version is available. You should check it out.", 1)
                    System.Diagnostics.Process.Start("http://www.vendor.example/zencart")
                Else
                    Dim bUpdateNeeded As Boolean = False
                    If Val(asThis(0)) = Val(asWeb(0)) And Val(asThis(1)) < Val(asWeb(1)) Then
                        'Minor version newer
                        bUpdateNeeded = True
                    ElseIf Val(asThis(0)) = Val(asWeb(0)) And Val(asThis(1)) = Val(asWeb(1)) And Val(asThis(2)) < Val(asWeb(2)) Then
                        'Revision newer
                        bUpdateNeeded = True
                    End If
                    If bUpdateNeeded Then
                        ShowMessage("An update is available.", 1)
                        System.Diagnostics.Process.Start("http://updates.vendor.example/SaveTheCatWindowsUpdate.aspx")
                    End If
                End If

            Catch ex As Exception
            End Try

            ' First run only: two embedded sample screenplays are written next to the master file
            ' and each opened in a main window; then the user guide and the tutorial are shown and
            ' the flag is saved.
            If Not My.Settings.SampleFilesShown Then
                'Load up some sample files
                Dim rmSampleFiles As New ResourceManager("SaveTheCat.SampleFiles", GetType(My.Resources.SampleFiles).Assembly)
                Dim bytFiles As Object
                Dim fsSTCF As FileStream

                bytFiles = rmSampleFiles.GetObject("Spider_Man_2")
                ' Samples go into the folder of the saved master-file location, and
                ' FileMode.Create overwrites files left from an earlier run.
                Dim sSampleFilePath As String = Path.Combine(Path.GetDirectoryName(My.Settings.MasterFileLocation), "Spider-Man 2.stcsf")
                fsSTCF = New FileStream(sSampleFilePath, FileMode.Create)
                fsSTCF.Write(bytFiles, 0, bytFiles.length)
                fsSTCF.Close()
                fsSTCF.Dispose()

                Dim frmMN As New frmMain
                frmMN.UserInformation = _UserInformation
                frmMN.FileName = sSampleFilePath
                frmMN.lblCloseScreenplay.Visible = True
                frmMN.Show()

                bytFiles = rmSampleFiles.GetObject("How_to_Train_Your_Dragon")
                sSampleFilePath = Path.Combine(Path.GetDirectoryName(My.Settings.MasterFileLocation), "How to Train Your Dragon.stcsf")
                fsSTCF = New FileStream(sSampleFilePath, FileMode.Create)
                fsSTCF.Write(bytFiles, 0, bytFiles.length)
                fsSTCF.Close()
                fsSTCF.Dispose()

                frmMN = New frmMain
                frmMN.UserInformation = _UserInformation
                frmMN.FileName = sSampleFilePath
                frmMN.lblCloseScreenplay.Visible = True
                frmMN.Show()
                'Set the Sample Files Shown flag to true
                My.Settings.SampleFilesShown = True
                My.Settings.Save()

                Dim oPath As String = Path.Combine(My.Computer.FileSystem.SpecialDirectories.Temp, "SaveTheCat3WindowsUserGuide.pdf")

                'Load the user guide
                Dim objData As New ResourceManager("SaveTheCat.Tutorial", GetType(My.Resources.LicenseAgreement).Assembly)

                Try
                    'write the file to the temp folder
                    Dim Bytes = objData.GetObject("SaveTheCat3WindowsUserGuide")
                    ' The guide is written to the temp folder and opened with the system's default
                    ' handler; any failure in either step is ignored.
                    File.WriteAllBytes(oPath, Bytes)
                    Process.Start(oPath)
                Catch ex As Exception

                End Try


                'Finally load the tutorial
                Dim sHTML As String

                sHTML = objData.GetString("tutorial3")

                Dim frmSCTutorial As New frmBrowser

                'Resize the control such that the Close and OK buttons are on the screen
                frmSCTutorial.Panel1.Height = frmSCTutorial.Panel1.Height + 29

                frmSCTutorial.cmdAccept.Visible = False
                frmSCTutorial.cmdDecline.Visible = False
                frmSCTutorial.Text = "Save the Cat! Tutorial"
                frmSCTutorial.wb.DocumentText = sHTML
                frmSCTutorial.Show()

            Else
                'The tutorial and samples must have been shown already
                If Not _FileOpenedFromCommandLine Then
                    Dim frmM2 As New frmMain
                    frmM2.UserInformation = _UserInformation
                    frmM2.Show()
                    frmM2.WindowState = FormWindowState.Maximized
                    frmM2.Activate()
                    frmM2.Focus()
                End If


            End If
        End If
    End Sub
End Class
