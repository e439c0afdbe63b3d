''' <summary>
''' Help window that loads advice text as HTML into a browser control. Setting Topic looks up the
''' string of that name in the Tips resource when HelpType is 1. On failure it opens frmError. Set
''' HelpType before Topic, because the setter reads it. Window preferences are loaded per user on
''' open and saved on close.
''' </summary>
Public Class frmHelp
    ''' <summary>
    ''' Only 1 is handled in the Topic setter, so any other value leaves the browser unchanged.
    ''' </summary>
    Public HelpType As Short = 1
    Dim _Topic As String

    ''' <summary>
    ''' Callers name the kind of help they open; each kind is a topic of the Tips resource.
    ''' </summary>
    Public Enum HelpTypeEnum As Short
        PDF = 1
    End Enum

    Property Topic() As String
        Get
            Return _Topic
        End Get

        Set(ByVal value As String)
            _Topic = value
            ' In VB string comparison Nothing equals String.Empty, so a Nothing topic is stored
            ' but nothing is loaded.
            If _Topic = String.Empty Then Exit Property
            Try
                Select Case HelpType
                    Case 1
                        Text = "Advice From The Cat"
                        Dim StringManager As New System.Resources.ResourceManager("SaveTheCat.Tips", GetType(My.Resources.LicenseAgreement).Assembly)
                        WebBrowser1.DocumentText = StringManager.GetString(_Topic)
                End Select
            Catch ex As Exception
                With frmError
                    .SerialNumber = My.Settings.SerialNumber
                    Dim OpenMain As frmMain = Application.OpenForms.OfType(Of frmMain)().FirstOrDefault()
                    ' The database connection string of the first open main form's screenplay, or
                    ' empty when there is none.
                    .FileName = If(OpenMain Is Nothing OrElse OpenMain.Screenplay Is Nothing, String.Empty, OpenMain.Screenplay.Database.ConnectionString)
                    .ErrorMessage = "Error loading advice topic."
                    ' Assigned after the other fields because the ex setter builds the displayed
                    ' text from them.
                    .ex = ex
                    .ShowDialog()
                End With
            End Try
        End Set
    End Property

    Private Sub frmHelp_FormClosing(ByVal sender As Object, _
                                    ByVal e As FormClosingEventArgs) _
            Handles Me.FormClosing
        SavePreferences(Me, My.User.Name)
    End Sub

    Private Sub frmHelp_Load(ByVal sender As Object, _
                             ByVal e As System.EventArgs) _
            Handles MyBase.Load
        LoadPreferences(Me, My.User.Name)
        BackColor = Color.FromArgb(246, 140, 38)
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub
End Class

''' <summary>
''' The kinds of help the grids open; frmHelp shows each as a topic of the Tips resource.
''' </summary>
Public Enum HelpTypes As Short
    ''' <summary>
    ''' Cards has the same value as HelpTypeEnum.PDF, so it also selects Case 1 in frmHelp.
    ''' </summary>
    Cards = 1
End Enum
