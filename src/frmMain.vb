' Declares the fields of one part of the main window form. They cover an SQLite connection, the
' loaded screenplay, the beat, character, location, setup and payoff being edited, custom cursors
' and layout points. They also hold WithEvents references to the form's grids, panels, scroll
' bars, menu items and timers. The DesignerGenerated attribute marks the class as one the Windows
' Forms designer maintains.
Imports DataTables
Imports System.Data.SQLite
Imports System.Data.SqlClient
Imports RensaVan.GeneralClasses
Imports System.Drawing.Drawing2D
Imports System.Threading
Imports System.Xml.Serialization
Imports System.IO.Compression
Imports RensaVan.ScreenplayClasses
Imports RensaVan.UtilityClasses

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Kept as a form-level field, so one connection object is reachable from every member of
    ''' frmMain; it stays Nothing until assigned.
    ''' </summary>
    Private _database As SQLiteConnection
    Private _Screenplay As ScreenplayClasses.Screenplay
    Private _MouseOverControl As Object

    ''' <summary>
    ''' A Boolean field, so it reads False until some member sets it.
    ''' </summary>
    Private _BigSceneMode As Boolean

    ''' <summary>
    ''' Friend rather than Private, so other code in the same assembly can read or replace the
    ''' active card; it is Nothing until assigned.
    ''' </summary>
    Friend ActiveSceneCard As SceneCard
    Private _WhichSpecialView As Short

    'the variable is used to change the cursor to a special object image
    Public AttachedObjectCursor As Cursor
    ''' <summary>
    ''' Like AttachedObjectCursor, these Public cursor fields start as Nothing and can be set from
    ''' outside the form.
    ''' </summary>
    Public SceneCardCursor As Cursor
    Public CharacterCursor As Cursor
    Public LocationCursor As Cursor
    Public SetupCursor As Cursor
    Public PayoffCursor As Cursor

    ''' <summary>
    ''' Private Const, so the value is fixed at compile time and visible only within frmMain.
    ''' </summary>
    Private Const LISTVIEWBEATLABELHEIGHT As Short = 30

    Private _BeatInEdit As Beat
    Private _LastSelectionLocation As Short

    Private _CharacterInEdit As Character 'reference to the character currently being updated
    ''' <summary>
    ''' Holds a String rather than an object reference, unlike the other fields ending in InEdit.
    ''' </summary>
    Private _SixInEdit As String
    Private _LocationInEdit As SceneLocation

    Private _CharacterObjectInEdit As CharacterObject
    Private _LocationObjectInEdit As SceneLocationObject
    ''' <summary>
    ''' Point and Size are structures, so these fields and the Point fields below default to zero
    ''' values rather than Nothing.
    ''' </summary>
    Private characterLocation As System.Drawing.Point
    Private originalSize As System.Drawing.Size

    Private _SetupInEdit As SceneSetup
    Private _PayoffInEdit As ScenePayoff
    Private setupLocation As Point
    Private payoffLocation As Point
    Private locationLocation As Point

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods attach to these controls' events through Handles clauses; assigning
    ''' a new control to one of these fields moves those handlers to the new instance.
    ''' </summary>
    Friend WithEvents grdBeats As DataGridView
    Friend WithEvents HelpImage As DataGridViewImageColumn
    Friend WithEvents BeatText As DataGridViewTextBoxColumn
    Friend WithEvents mnuVFullBeatsView As ToolStripMenuItem
    Friend WithEvents cmbGenre As ComboBox
    Friend WithEvents lblGenreTip As Label
    Friend WithEvents lblGenre As Label
    Friend WithEvents pnlBoardContainer As Panel
    Friend WithEvents sbrBoardVertical As VScrollBar
    Friend WithEvents sbrBoardHorizontal As HScrollBar
    Friend WithEvents pnlBoard As Panel
    Friend WithEvents lblLitterBox As Label
    Friend WithEvents sbrLitterBoxHorizontal As HScrollBar
    Friend WithEvents sbrLitterBoxVertical As VScrollBar
    Friend WithEvents pnlLitterBox As Panel
    Friend WithEvents grdCharacters As DataGridView
    Friend WithEvents menuScreenplay As ToolStripMenuItem
    Friend WithEvents mnuSCharacterAdd As ToolStripMenuItem
    Friend WithEvents mnuSCharacterDelete As ToolStripMenuItem
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread, so its handlers can update controls
    ''' directly; Timer2 below behaves the same way.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents pnlCharacter As Panel
    Friend WithEvents picCharacter As PictureBox
    Friend WithEvents txtCharacterName As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents optGenderFemale As RadioButton
    Friend WithEvents optGenderMale As RadioButton
    Friend WithEvents txtAge As TextBox
    Friend WithEvents Label9 As Label
    Friend WithEvents txtCharacterDescription As TextBox
    Friend WithEvents Label10 As Label
    Friend WithEvents txtCharacterNotes As TextBox
    Friend WithEvents Label11 As Label
    Friend WithEvents grdSixThings As DataGridView
    Friend WithEvents ItemImage As DataGridViewImageColumn
    Friend WithEvents Info As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewImageColumn2 As DataGridViewImageColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As DataGridViewTextBoxColumn
    Friend WithEvents CharacterImage As DataGridViewImageColumn
    Friend WithEvents CharacterInfo As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewImageColumn1 As DataGridViewImageColumn
    Friend WithEvents DataGridViewTextBoxColumn1 As DataGridViewTextBoxColumn
    Friend WithEvents RensaVanVersio4IsHereToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents mnuV4CheckItOut As ToolStripMenuItem
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents mnuV4QuickTour As ToolStripMenuItem
End Class
