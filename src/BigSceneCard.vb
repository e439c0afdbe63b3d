Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class BigSceneCard
    Inherits System.Windows.Forms.UserControl

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents PayoffPayoff As DataGridViewTextBoxColumn
    Friend WithEvents PayoffSetup As DataGridViewTextBoxColumn
    Friend WithEvents PayoffUnlink As DataGridViewImageColumn
    Friend WithEvents PayoffJumpTo As DataGridViewImageColumn
    Friend WithEvents SetupIncludedInScene As DataGridViewCheckBoxColumn
    Friend WithEvents SetupSetup As DataGridViewTextBoxColumn
    Friend WithEvents SetupPayoff As DataGridViewTextBoxColumn
    Friend WithEvents Unlink As DataGridViewImageColumn
    Friend WithEvents GotoPayoffScene As DataGridViewImageColumn
    Friend WithEvents lblScriptTip As Label
    Friend WithEvents lblHasLocation As Label

    ''' <summary>
    ''' Nothing until assigned, like _SceneCard; both must be set before members that read them run.
    ''' </summary>
    Private _Screenplay As ScreenplayClasses.Screenplay
    Private _SceneCard As ScreenplayClasses.SceneCard
    ''' <summary>
    ''' These lists are created with the instance, so they are never Nothing before first use and
    ''' start empty.
    ''' </summary>
    Private _Characters As New List(Of ScreenplayClasses.SceneCardCharacter)
    Private _Attachments As New List(Of ScreenplayClasses.SceneCardObject)
    Private _Setups As New List(Of ScreenplayClasses.SceneSetup)
    Private _Payoffs As New List(Of ScreenplayClasses.ScenePayoff)
    Private _Skipit As Boolean = False
    Private _MouseDownPoint As Point
    Private _OriginalSize As Size
    Private _Resizing As Boolean
    Private _UnlinkedSetups As Boolean
    Private _UnlinkedPayoffs As Boolean
    Private _SelectedTab As RadioButton
    Private _BoardSections As GeneralClasses.BoardSections
    Private _ReadyToDrag As Boolean = False
    Private _PageNumberChanged As Boolean = False
    Private _BoardWidth As Integer
    Private _SelectedTabID As Int16

    Private _CharacterInEdit As ScreenplayClasses.SceneCardCharacter
    ''' <summary>
    ''' Starts at -1, which is never a valid DataGridView row index, so no character row counts as
    ''' in edit until one is set. Int16 caps the index at 32767, and VB's overflow check throws on a
    ''' larger row index.
    ''' </summary>
    Private _CharacterRowInEdit As Int16 = -1
    Private _RowScopeCommit As Boolean = True
    Private _AttachmentInEdit As ScreenplayClasses.SceneCardObject
    ''' <summary>
    ''' Same -1 start as the character row; the same Int16 limit applies.
    ''' </summary>
    Private _AttachmentRowInEdit As Int16 = -1
    Private _SetupInEdit As ScreenplayClasses.SceneSetup = Nothing
    ''' <summary>
    ''' Same -1 start and Int16 limit as the other row-in-edit fields.
    ''' </summary>
    Private _SetupRowInEdit As Int16 = -1
    Private _PayoffInEdit As ScreenplayClasses.ScenePayoff = Nothing
    ''' <summary>
    ''' Same -1 start and Int16 limit as the other row-in-edit fields.
    ''' </summary>
    Private _PayoffRowInEdit As Int16 = -1

    Private _ScriptElement As Int16 = 1
    ''' <summary>
    ''' Created with the instance, like the lists above.
    ''' </summary>
    Private _TextBoxes As New List(Of TextBox)
    Private _SelectedScriptParts As New List(Of ScreenplayClasses.ScriptPart)
    Private _SelectedTextBoxes As New List(Of TextBox)
    Private lastMouseLocation As Point
    Private insertingScriptParts As Boolean = False

    ''' <summary>
    ''' InitializeComponent creates every control declared above, so any setup touching them must
    ''' come after this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are only disposed on an explicit Dispose call; on the finalizer path
            ' (disposing False) other managed objects must not be touched. The container is
            ' Nothing when no component was added to it.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Runs in Finally so the base control is still released if disposing the component
            ' container throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
