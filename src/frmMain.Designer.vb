Partial Class frmMain
  Inherits System.Windows.Forms.Form

  Friend WithEvents pnlGeneralNotes As System.Windows.Forms.Panel
  Friend WithEvents grdLocations As DataGridView
  Friend WithEvents picLocation As PictureBox
  Friend WithEvents grdLocationAttachments As DataGridView
  Friend WithEvents txtLogline As RichTextBox
  Friend WithEvents cmdMyLoglines As Button
  Friend WithEvents mnuFESTCWindows As System.Windows.Forms.ToolStripMenuItem

  'NOTE: The following procedure is required by the Windows Form Designer
  <System.Diagnostics.DebuggerStepThrough()>
  Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
    Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.menuFNew = New System.Windows.Forms.ToolStripMenuItem()
    Me.menuFOpen = New System.Windows.Forms.ToolStripMenuItem()
    Me.OpenRecentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.menuORF1 = New System.Windows.Forms.ToolStripMenuItem()
    Me.menuORF2 = New System.Windows.Forms.ToolStripMenuItem()
    Me.menuORF3 = New System.Windows.Forms.ToolStripMenuItem()
    Me.menuORF4 = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
    Me.menuORClearList = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuFClose = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
    Me.mnuFNewVersion = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuFBackup = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
    Me.ImportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuFIFinalDraft = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuFISTCWindows = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuFISTCMac = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuFExport = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuFEFinalDraft = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuFESTCWindows = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
    Me.mnuFTransfer = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuFRetrieve = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
    Me.mnuFSendToiPhone = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuFRetreiveFromiPhone = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuFResetiPhoneSerialNumber = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
    Me.mnuFExit = New System.Windows.Forms.ToolStripMenuItem()
    Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.MasterPreferencesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuEMPColorCoding = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuEMPShowAutoTips = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuEMPBackupsLocation = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuEProjectPreferences = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuEPPColorCoding = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuEPBoardSize = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuEPPSFitToScreen = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
    Me.mnuEPPSIncreaseWidth = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuEPPSDecreaseWidth = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
    Me.mnuEPPSIncreaseHeight = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuEPPSDecreaseHeight = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
    Me.mnuEPPSRestoreDefaults = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuEPGeneralNotesSize = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuEPSNIncreaseWidth = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuEPSNDecreaseWidth = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
    Me.mnuEPSNIncreaseHeight = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuEPSNDecreaseHeight = New System.Windows.Forms.ToolStripMenuItem()
    Me.MainFontSizeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuEPPFNormal = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuEPPFLarger = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuEPPFBigger = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuEPPFAsBig = New System.Windows.Forms.ToolStripMenuItem()
    Me.menuView = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuVHideTitleLogline = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuVHideBeats = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuVHideLitterBox = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuVHideGeneralNotes = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
    Me.mnuVFullTitleView = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuVFullBeatsView = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuVFullBoardView = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuVFullNotesView = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuVRestoreView = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
    Me.mnuVBoard = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuVBCorkboardView = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuVBListView = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuVBZoom = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuVBZNormal = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuVBZLarger = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuVBZBigger = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuVBZAsBig = New System.Windows.Forms.ToolStripMenuItem()
    Me.menuScreenplay = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuSLoglineNew = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuSLoglineFromTemplate = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuSLTShortForm = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuSLTLongForm = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuSCharacterAdd = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuSCharacterDelete = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuSLocationAdd = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuSLocationDelete = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuSSetupAdd = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuSSetupDelete = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuSPayoffAdd = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuSPayoffDelete = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuSSceneCardSeparator = New System.Windows.Forms.ToolStripSeparator()
    Me.mnuSSceneCardAdd = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuSUndoSceneCardDelete = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuSRedoSceneCardDelete = New System.Windows.Forms.ToolStripMenuItem()
    Me.menuReports = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuRWholeStory = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuRLoglines = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuRBeatSheet = New System.Windows.Forms.ToolStripMenuItem()
    Me.CharactersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuRCList = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuRCBiography = New System.Windows.Forms.ToolStripMenuItem()
    Me.LocationsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuRLList = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuRLDetails = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuRSetups = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuRPayoffs = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuRCorkBoardSceneCards = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuRCSSummary = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuRCSDetails = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuRCSAvery3x5 = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuRCSAIncludeNotes = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuRCSAIncludeCharacters = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuRCSAveryBusinessCards = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuRCSBIncludeNotes = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuRCSBIncludeCharacters = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuRCSIndividual3x5 = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuRCSI3IncludeNotes = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuRCSI3IncludeCharacters = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuRCSIndividual4x6 = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuRCSI4IncludeNotes = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuRCSI4IncludeCharacters = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuRLitterBox = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuRScript = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuRGeneralNotes = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuRGSortedByColor = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuRGForSelectedColor = New System.Windows.Forms.ToolStripMenuItem()
    Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuHTutorial = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuHUserGuide = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuHChapter3 = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuHRensaVanWebsite = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
    Me.mnuHTechSupport = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuHCheckForUpdates = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuHDeactivate = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuHAbout = New System.Windows.Forms.ToolStripMenuItem()
    Me.RensaVanVersio4IsHereToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuV4CheckItOut = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuV4QuickTour = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
    Me.tbFileNew = New System.Windows.Forms.ToolStripButton()
    Me.tbFileOpen = New System.Windows.Forms.ToolStripButton()
    Me.tbFileBackup = New System.Windows.Forms.ToolStripButton()
    Me.tbMainDivider = New System.Windows.Forms.ToolStripSeparator()
    Me.tbLogline = New System.Windows.Forms.ToolStripDropDownButton()
    Me.mnuLBlankLogline = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuLShortForm = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuLLongForm = New System.Windows.Forms.ToolStripMenuItem()
    Me.tbLoglineDivider = New System.Windows.Forms.ToolStripSeparator()
    Me.tbCharacterAdd = New System.Windows.Forms.ToolStripButton()
    Me.tbCharacterDelete = New System.Windows.Forms.ToolStripButton()
    Me.tbLocationAdd = New System.Windows.Forms.ToolStripButton()
    Me.tbLocationDelete = New System.Windows.Forms.ToolStripButton()
    Me.tbSetupAdd = New System.Windows.Forms.ToolStripButton()
    Me.tbSetupDelete = New System.Windows.Forms.ToolStripButton()
    Me.tbPayoffAdd = New System.Windows.Forms.ToolStripButton()
    Me.tbPayoffDelete = New System.Windows.Forms.ToolStripButton()
    Me.tbBeatDivider = New System.Windows.Forms.ToolStripSeparator()
    Me.tbSceneCardAdd = New System.Windows.Forms.ToolStripButton()
    Me.tbScreenplayDivider = New System.Windows.Forms.ToolStripSeparator()
    Me.tbToggleLogline = New System.Windows.Forms.ToolStripButton()
    Me.tbToggleBeats = New System.Windows.Forms.ToolStripButton()
    Me.tbToggleLitterBox = New System.Windows.Forms.ToolStripButton()
    Me.tbToggleNotes = New System.Windows.Forms.ToolStripButton()
    Me.tbToggleDivider = New System.Windows.Forms.ToolStripSeparator()
    Me.tbFullViewLogline = New System.Windows.Forms.ToolStripButton()
    Me.tbFullViewBeats = New System.Windows.Forms.ToolStripButton()
    Me.tbFullViewBoard = New System.Windows.Forms.ToolStripButton()
    Me.tbFullViewNotes = New System.Windows.Forms.ToolStripButton()
    Me.tbFullViewRestore = New System.Windows.Forms.ToolStripButton()
    Me.tbFullViewDivider = New System.Windows.Forms.ToolStripSeparator()
    Me.tbBoardCorkBoardView = New System.Windows.Forms.ToolStripButton()
    Me.tbBoardListView = New System.Windows.Forms.ToolStripButton()
    Me.lblCloseScreenplay = New System.Windows.Forms.Label()
    Me.splLogline = New System.Windows.Forms.SplitContainer()
    Me.lblTitle = New System.Windows.Forms.Label()
    Me.txtTitle = New System.Windows.Forms.TextBox()
    Me.lblTitleTip = New System.Windows.Forms.Label()
    Me.lblPages = New System.Windows.Forms.Label()
    Me.txtPageCount = New System.Windows.Forms.TextBox()
    Me.lblGenre = New System.Windows.Forms.Label()
    Me.cmbGenre = New System.Windows.Forms.ComboBox()
    Me.lblGenreTip = New System.Windows.Forms.Label()
    Me.lblLogline = New System.Windows.Forms.Label()
    Me.txtLogline = New System.Windows.Forms.RichTextBox()
    Me.cmdMyLoglines = New System.Windows.Forms.Button()
    Me.lblLoglineTip = New System.Windows.Forms.Label()
    Me.splGeneralNotes = New System.Windows.Forms.SplitContainer()
    Me.splBeats = New System.Windows.Forms.SplitContainer()
    Me.optBeats = New System.Windows.Forms.RadioButton()
    Me.optCharacters = New System.Windows.Forms.RadioButton()
    Me.optLocations = New System.Windows.Forms.RadioButton()
    Me.optSetups = New System.Windows.Forms.RadioButton()
    Me.optPayoffs = New System.Windows.Forms.RadioButton()
    Me.sbrCharacterVertical = New System.Windows.Forms.VScrollBar()
    Me.sbrLocationVertical = New System.Windows.Forms.VScrollBar()
    Me.grdBeats = New System.Windows.Forms.DataGridView()
    Me.HelpImage = New System.Windows.Forms.DataGridViewImageColumn()
    Me.BeatText = New System.Windows.Forms.DataGridViewTextBoxColumn()
    Me.grdCharacters = New System.Windows.Forms.DataGridView()
    Me.CharacterImage = New System.Windows.Forms.DataGridViewImageColumn()
    Me.CharacterInfo = New System.Windows.Forms.DataGridViewTextBoxColumn()
    Me.grdLocations = New System.Windows.Forms.DataGridView()
    Me.DataGridViewImageColumn1 = New System.Windows.Forms.DataGridViewImageColumn()
    Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
    Me.grdSetups = New System.Windows.Forms.DataGridView()
    Me.SetupLink = New System.Windows.Forms.DataGridViewImageColumn()
    Me.SetupDescription = New System.Windows.Forms.DataGridViewTextBoxColumn()
    Me.SetupJumpTo = New System.Windows.Forms.DataGridViewImageColumn()
    Me.grdPayoffs = New System.Windows.Forms.DataGridView()
    Me.PayoffLink = New System.Windows.Forms.DataGridViewImageColumn()
    Me.PayoffDescription = New System.Windows.Forms.DataGridViewTextBoxColumn()
    Me.PayoffJumpTo = New System.Windows.Forms.DataGridViewImageColumn()
    Me.pnlCharacter = New System.Windows.Forms.Panel()
    Me.cmdPreviousCharacter = New System.Windows.Forms.Label()
    Me.cmdNextCharacter = New System.Windows.Forms.Label()
    Me.cmdCloseCharacterDetail = New System.Windows.Forms.Label()
    Me.picCharacter = New System.Windows.Forms.PictureBox()
    Me.Label1 = New System.Windows.Forms.Label()
    Me.txtCharacterName = New System.Windows.Forms.TextBox()
    Me.Label9 = New System.Windows.Forms.Label()
    Me.txtAge = New System.Windows.Forms.TextBox()
    Me.Label14 = New System.Windows.Forms.Label()
    Me.GroupBox1 = New System.Windows.Forms.GroupBox()
    Me.optGenderMale = New System.Windows.Forms.RadioButton()
    Me.optGenderFemale = New System.Windows.Forms.RadioButton()
    Me.Label10 = New System.Windows.Forms.Label()
    Me.txtCharacterDescription = New System.Windows.Forms.TextBox()
    Me.Label15 = New System.Windows.Forms.Label()
    Me.txtCharacterWants = New System.Windows.Forms.TextBox()
    Me.Label16 = New System.Windows.Forms.Label()
    Me.txtCharacterNeeds = New System.Windows.Forms.TextBox()
    Me.Label12 = New System.Windows.Forms.Label()
    Me.grdSixThings = New System.Windows.Forms.DataGridView()
    Me.CharacterColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
    Me.Label11 = New System.Windows.Forms.Label()
    Me.txtCharacterNotes = New System.Windows.Forms.TextBox()
    Me.Label13 = New System.Windows.Forms.Label()
    Me.grdCharacterAttachments = New System.Windows.Forms.DataGridView()
    Me.ItemImage = New System.Windows.Forms.DataGridViewImageColumn()
    Me.Info = New System.Windows.Forms.DataGridViewTextBoxColumn()
    Me.splCharacter = New System.Windows.Forms.SplitContainer()
    Me.pnlLocation = New System.Windows.Forms.Panel()
    Me.cmdPreviousLocation = New System.Windows.Forms.Label()
    Me.cmdNextLocation = New System.Windows.Forms.Label()
    Me.cmdCloseLocationDetail = New System.Windows.Forms.Label()
    Me.picLocation = New System.Windows.Forms.PictureBox()
    Me.Label20 = New System.Windows.Forms.Label()
    Me.txtLocation = New System.Windows.Forms.TextBox()
    Me.Label17 = New System.Windows.Forms.Label()
    Me.txtLocationDescription = New System.Windows.Forms.TextBox()
    Me.Label22 = New System.Windows.Forms.Label()
    Me.txtLocationNotes = New System.Windows.Forms.TextBox()
    Me.Label19 = New System.Windows.Forms.Label()
    Me.grdLocationAttachments = New System.Windows.Forms.DataGridView()
    Me.DataGridViewImageColumn2 = New System.Windows.Forms.DataGridViewImageColumn()
    Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
    Me.splBoard = New System.Windows.Forms.SplitContainer()
    Me.pnlBoardContainer = New System.Windows.Forms.Panel()
    Me.lblBoardTip = New System.Windows.Forms.Label()
    Me.sbrBigSceneHorizontal = New System.Windows.Forms.HScrollBar()
    Me.sbrBoardHorizontal = New System.Windows.Forms.HScrollBar()
    Me.sbrBoardVertical = New System.Windows.Forms.VScrollBar()
    Me.lblBoardListView = New System.Windows.Forms.Label()
    Me.pnlListViewOptions = New System.Windows.Forms.Panel()
    Me.lblSort = New System.Windows.Forms.Label()
    Me.optBoardSortSceneOrder = New System.Windows.Forms.RadioButton()
    Me.optBoardSortChronological = New System.Windows.Forms.RadioButton()
    Me.lblBoardListViewTip = New System.Windows.Forms.Label()
    Me.Label21 = New System.Windows.Forms.Label()
    Me.Label23 = New System.Windows.Forms.Label()
    Me.lblFilterSelectedColor = New System.Windows.Forms.Label()
    Me.lblFilterColorDescription = New System.Windows.Forms.Label()
    Me.Label24 = New System.Windows.Forms.Label()
    Me.cmbBoardFilterCharacter = New System.Windows.Forms.ComboBox()
    Me.CharactersBindingSource = New System.Windows.Forms.BindingSource(Me.components)
    Me.Label25 = New System.Windows.Forms.Label()
    Me.cmbBoardFilterLocation = New System.Windows.Forms.ComboBox()
    Me.LocationBindingSource = New System.Windows.Forms.BindingSource(Me.components)
    Me.sbrListViewVertical = New System.Windows.Forms.VScrollBar()
    Me.pnlBoardListView = New System.Windows.Forms.Panel()
    Me.pnlBoard = New System.Windows.Forms.Panel()
    Me.lblLitterBox = New System.Windows.Forms.Label()
    Me.sbrLitterBoxVertical = New System.Windows.Forms.VScrollBar()
    Me.sbrLitterBoxHorizontal = New System.Windows.Forms.HScrollBar()
    Me.pnlLitterBox = New System.Windows.Forms.Panel()
    Me.pnlGeneralNotesContainer = New System.Windows.Forms.Panel()
    Me.sbrGeneralNoteHorizontal = New System.Windows.Forms.HScrollBar()
    Me.sbrGeneralNotesVertical = New System.Windows.Forms.VScrollBar()
    Me.pnlGeneralNotes = New System.Windows.Forms.Panel()
    Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
    Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
    Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
    Me.MenuStrip1.SuspendLayout()
    Me.ToolStrip1.SuspendLayout()
    Me.splLogline.Panel1.SuspendLayout()
    Me.splLogline.Panel2.SuspendLayout()
    Me.splLogline.SuspendLayout()
    Me.splGeneralNotes.Panel1.SuspendLayout()
    Me.splGeneralNotes.Panel2.SuspendLayout()
    Me.splGeneralNotes.SuspendLayout()
    Me.splBeats.Panel1.SuspendLayout()
    Me.splBeats.Panel2.SuspendLayout()
    Me.splBeats.SuspendLayout()
    Me.pnlCharacter.SuspendLayout()
    Me.GroupBox1.SuspendLayout()
    Me.pnlLocation.SuspendLayout()
    Me.splBoard.Panel1.SuspendLayout()
    Me.splBoard.Panel2.SuspendLayout()
    Me.splBoard.SuspendLayout()
    Me.pnlBoardContainer.SuspendLayout()
    Me.pnlListViewOptions.SuspendLayout()
    Me.pnlGeneralNotesContainer.SuspendLayout()
    Me.SuspendLayout()
    '
    'MenuStrip1
    '
    Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.EditToolStripMenuItem, Me.menuView, Me.menuScreenplay, Me.menuReports, Me.HelpToolStripMenuItem, Me.RensaVanVersio4IsHereToolStripMenuItem})
    Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
    Me.MenuStrip1.Name = "MenuStrip1"
    Me.MenuStrip1.Size = New System.Drawing.Size(1000, 24)
    '
    'FileToolStripMenuItem
    '
    Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuFNew, Me.menuFOpen, Me.OpenRecentToolStripMenuItem, Me.mnuFClose, Me.ToolStripSeparator7, Me.mnuFNewVersion, Me.mnuFBackup, Me.ToolStripSeparator8, Me.ImportToolStripMenuItem, Me.mnuFExport, Me.ToolStripSeparator10, Me.mnuFTransfer, Me.mnuFRetrieve, Me.ToolStripSeparator11, Me.mnuFSendToiPhone, Me.mnuFRetreiveFromiPhone, Me.mnuFResetiPhoneSerialNumber, Me.ToolStripSeparator13, Me.mnuFExit})
    Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
    Me.FileToolStripMenuItem.Text = "&File"
    Me.menuFNew.Name = "menuFNew"
    Me.menuFNew.Text = "&New..."
    Me.menuFOpen.Name = "menuFOpen"
    Me.menuFOpen.Text = "&Open..."
    Me.OpenRecentToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuORF1, Me.menuORF2, Me.menuORF3, Me.menuORF4, Me.ToolStripSeparator6, Me.menuORClearList})
    Me.OpenRecentToolStripMenuItem.Name = "OpenRecentToolStripMenuItem"
    Me.OpenRecentToolStripMenuItem.Text = "Open &Recent"
    Me.menuORF1.Name = "menuORF1"
    Me.menuORF1.Visible = False
    Me.menuORF2.Name = "menuORF2"
    Me.menuORF2.Visible = False
    Me.menuORF3.Name = "menuORF3"
    Me.menuORF3.Visible = False
    Me.menuORF4.Name = "menuORF4"
    Me.menuORF4.Visible = False
    Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
    Me.menuORClearList.Name = "menuORClearList"
    Me.menuORClearList.Text = "Clear List"
    Me.mnuFClose.Name = "mnuFClose"
    Me.mnuFClose.Text = "&Close"
    Me.mnuFClose.Visible = False
    Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
    Me.mnuFNewVersion.Name = "mnuFNewVersion"
    Me.mnuFNewVersion.Text = "Save As New &Version..."
    Me.mnuFNewVersion.Visible = False
    Me.mnuFBackup.Name = "mnuFBackup"
    Me.mnuFBackup.Text = "&Backup"
    Me.mnuFBackup.Visible = False
    Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
    Me.ImportToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFIFinalDraft, Me.mnuFISTCWindows, Me.mnuFISTCMac})
    Me.ImportToolStripMenuItem.Name = "ImportToolStripMenuItem"
    Me.ImportToolStripMenuItem.Text = "&Import"
    Me.mnuFIFinalDraft.Name = "mnuFIFinalDraft"
    Me.mnuFIFinalDraft.Text = "Final Draft Script..."
    Me.mnuFISTCWindows.Name = "mnuFISTCWindows"
    Me.mnuFISTCWindows.Text = "Earlier Windows Edition File..."
    Me.mnuFISTCMac.Name = "mnuFISTCMac"
    Me.mnuFISTCMac.Text = "Mac Edition File..."
    Me.mnuFExport.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFEFinalDraft, Me.mnuFESTCWindows})
    Me.mnuFExport.Name = "mnuFExport"
    Me.mnuFExport.Text = "&Export"
    Me.mnuFExport.Visible = False
    Me.mnuFEFinalDraft.Name = "mnuFEFinalDraft"
    Me.mnuFEFinalDraft.Text = "Final Draft Script..."
    Me.mnuFESTCWindows.Name = "mnuFESTCWindows"
    Me.mnuFESTCWindows.Text = "Export for the Mac..."
    Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
    Me.mnuFTransfer.Name = "mnuFTransfer"
    Me.mnuFTransfer.Text = "Upload to the Cloud..."
    Me.mnuFTransfer.Visible = False
    Me.mnuFRetrieve.Name = "mnuFRetrieve"
    Me.mnuFRetrieve.Text = "Retrieve from the Cloud..."
    Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
    Me.mnuFSendToiPhone.Name = "mnuFSendToiPhone"
    Me.mnuFSendToiPhone.Text = "Send to iPhone..."
    Me.mnuFSendToiPhone.Visible = False
    Me.mnuFRetreiveFromiPhone.Name = "mnuFRetreiveFromiPhone"
    Me.mnuFRetreiveFromiPhone.Text = "Retrieve from iPhone..."
    Me.mnuFResetiPhoneSerialNumber.Name = "mnuFResetiPhoneSerialNumber"
    Me.mnuFResetiPhoneSerialNumber.Text = "Reset iPhone Serial Number"
    Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
    Me.mnuFExit.Name = "mnuFExit"
    Me.mnuFExit.Text = "E&xit"
    '
    'EditToolStripMenuItem
    '
    Me.EditToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MasterPreferencesToolStripMenuItem, Me.mnuEProjectPreferences})
    Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
    Me.EditToolStripMenuItem.Text = "&Edit"
    Me.MasterPreferencesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEMPColorCoding, Me.mnuEMPShowAutoTips, Me.mnuEMPBackupsLocation})
    Me.MasterPreferencesToolStripMenuItem.Name = "MasterPreferencesToolStripMenuItem"
    Me.MasterPreferencesToolStripMenuItem.Text = "&My Preferences"
    Me.mnuEMPColorCoding.Name = "mnuEMPColorCoding"
    Me.mnuEMPColorCoding.Text = "Color Coding..."
    Me.mnuEMPShowAutoTips.CheckOnClick = True
    Me.mnuEMPShowAutoTips.Name = "mnuEMPShowAutoTips"
    Me.mnuEMPShowAutoTips.Text = "Show Auto Tips"
    Me.mnuEMPBackupsLocation.Name = "mnuEMPBackupsLocation"
    Me.mnuEMPBackupsLocation.Text = "Reset Backups Location"
    Me.mnuEProjectPreferences.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEPPColorCoding, Me.mnuEPBoardSize, Me.mnuEPGeneralNotesSize, Me.MainFontSizeToolStripMenuItem})
    Me.mnuEProjectPreferences.Name = "mnuEProjectPreferences"
    Me.mnuEProjectPreferences.Text = "&Story Preferences"
    Me.mnuEProjectPreferences.Visible = False
    Me.mnuEPPColorCoding.Name = "mnuEPPColorCoding"
    Me.mnuEPPColorCoding.Text = "Color Coding..."
    Me.mnuEPBoardSize.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEPPSFitToScreen, Me.ToolStripSeparator1, Me.mnuEPPSIncreaseWidth, Me.mnuEPPSDecreaseWidth, Me.ToolStripSeparator2, Me.mnuEPPSIncreaseHeight, Me.mnuEPPSDecreaseHeight, Me.ToolStripSeparator3, Me.mnuEPPSRestoreDefaults})
    Me.mnuEPBoardSize.Name = "mnuEPBoardSize"
    Me.mnuEPBoardSize.Text = "Board Size"
    Me.mnuEPPSFitToScreen.Name = "mnuEPPSFitToScreen"
    Me.mnuEPPSFitToScreen.Text = "Fit to Screen"
    Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
    Me.mnuEPPSIncreaseWidth.Name = "mnuEPPSIncreaseWidth"
    Me.mnuEPPSIncreaseWidth.Text = "Increase Width"
    Me.mnuEPPSDecreaseWidth.Name = "mnuEPPSDecreaseWidth"
    Me.mnuEPPSDecreaseWidth.Text = "Decrease Width"
    Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
    Me.mnuEPPSIncreaseHeight.Name = "mnuEPPSIncreaseHeight"
    Me.mnuEPPSIncreaseHeight.Text = "Increase Height"
    Me.mnuEPPSDecreaseHeight.Name = "mnuEPPSDecreaseHeight"
    Me.mnuEPPSDecreaseHeight.Text = "Decrease Height"
    Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
    Me.mnuEPPSRestoreDefaults.Name = "mnuEPPSRestoreDefaults"
    Me.mnuEPPSRestoreDefaults.Text = "Restore Defaults"
    Me.mnuEPGeneralNotesSize.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEPSNIncreaseWidth, Me.mnuEPSNDecreaseWidth, Me.ToolStripSeparator9, Me.mnuEPSNIncreaseHeight, Me.mnuEPSNDecreaseHeight})
    Me.mnuEPGeneralNotesSize.Name = "mnuEPGeneralNotesSize"
    Me.mnuEPGeneralNotesSize.Text = "General Notes Size"
    Me.mnuEPSNIncreaseWidth.Name = "mnuEPSNIncreaseWidth"
    Me.mnuEPSNIncreaseWidth.Text = "Increase Width"
    Me.mnuEPSNDecreaseWidth.Name = "mnuEPSNDecreaseWidth"
    Me.mnuEPSNDecreaseWidth.Text = "Decrease Width"
    Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
    Me.mnuEPSNIncreaseHeight.Name = "mnuEPSNIncreaseHeight"
    Me.mnuEPSNIncreaseHeight.Text = "Increase Height"
    Me.mnuEPSNDecreaseHeight.Name = "mnuEPSNDecreaseHeight"
    Me.mnuEPSNDecreaseHeight.Text = "Decrease Height"
    Me.MainFontSizeToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEPPFNormal, Me.mnuEPPFLarger, Me.mnuEPPFBigger, Me.mnuEPPFAsBig})
    Me.MainFontSizeToolStripMenuItem.Name = "MainFontSizeToolStripMenuItem"
    Me.MainFontSizeToolStripMenuItem.Text = "Main Font Size"
    'Tag: the Screenplay.FontSetting value of each size
    Me.mnuEPPFNormal.Name = "mnuEPPFNormal"
    Me.mnuEPPFNormal.Tag = "1"
    Me.mnuEPPFNormal.Text = "Normal"
    Me.mnuEPPFLarger.Name = "mnuEPPFLarger"
    Me.mnuEPPFLarger.Tag = "2"
    Me.mnuEPPFLarger.Text = "Larger"
    Me.mnuEPPFBigger.Name = "mnuEPPFBigger"
    Me.mnuEPPFBigger.Tag = "3"
    Me.mnuEPPFBigger.Text = "Bigger"
    Me.mnuEPPFAsBig.Name = "mnuEPPFAsBig"
    Me.mnuEPPFAsBig.Tag = "4"
    Me.mnuEPPFAsBig.Text = "As Big As It Gets"
    '
    'menuView
    '
    Me.menuView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuVHideTitleLogline, Me.mnuVHideBeats, Me.mnuVHideLitterBox, Me.mnuVHideGeneralNotes, Me.ToolStripSeparator4, Me.mnuVFullTitleView, Me.mnuVFullBeatsView, Me.mnuVFullBoardView, Me.mnuVFullNotesView, Me.mnuVRestoreView, Me.ToolStripSeparator5, Me.mnuVBoard})
    Me.menuView.Name = "menuView"
    Me.menuView.Text = "&View"
    Me.menuView.Visible = False
    Me.mnuVHideTitleLogline.Name = "mnuVHideTitleLogline"
    Me.mnuVHideTitleLogline.Text = "Hide Title/Logline"
    Me.mnuVHideBeats.Name = "mnuVHideBeats"
    Me.mnuVHideBeats.Text = "Hide Beats"
    Me.mnuVHideLitterBox.Name = "mnuVHideLitterBox"
    Me.mnuVHideLitterBox.Text = "Hide Litter Box"
    Me.mnuVHideGeneralNotes.Name = "mnuVHideGeneralNotes"
    Me.mnuVHideGeneralNotes.Text = "Hide General Notes"
    Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
    Me.mnuVFullTitleView.Name = "mnuVFullTitleView"
    Me.mnuVFullTitleView.Text = "Full Title/Logline View"
    Me.mnuVFullBeatsView.Name = "mnuVFullBeatsView"
    Me.mnuVFullBeatsView.Text = "Full Beats View"
    Me.mnuVFullBoardView.Name = "mnuVFullBoardView"
    Me.mnuVFullBoardView.Text = "Full Board View"
    Me.mnuVFullNotesView.Name = "mnuVFullNotesView"
    Me.mnuVFullNotesView.Text = "Full General Notes View"
    Me.mnuVRestoreView.Name = "mnuVRestoreView"
    Me.mnuVRestoreView.Text = "Restore View"
    Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
    Me.mnuVBoard.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuVBCorkboardView, Me.mnuVBListView, Me.mnuVBZoom})
    Me.mnuVBoard.Name = "mnuVBoard"
    Me.mnuVBoard.Text = "Board"
    Me.mnuVBCorkboardView.Name = "mnuVBCorkboardView"
    Me.mnuVBCorkboardView.Text = "Corkboard View"
    Me.mnuVBCorkboardView.Visible = False
    Me.mnuVBListView.Name = "mnuVBListView"
    Me.mnuVBListView.Text = "List View"
    Me.mnuVBZoom.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuVBZNormal, Me.mnuVBZLarger, Me.mnuVBZBigger, Me.mnuVBZAsBig})
    Me.mnuVBZoom.Name = "mnuVBZoom"
    Me.mnuVBZoom.Text = "Zoom"
    'Tag: the Screenplay.BoardZoomFactor of each level
    Me.mnuVBZNormal.Name = "mnuVBZNormal"
    Me.mnuVBZNormal.Tag = "1"
    Me.mnuVBZNormal.Text = "Normal"
    Me.mnuVBZLarger.Name = "mnuVBZLarger"
    Me.mnuVBZLarger.Tag = "2"
    Me.mnuVBZLarger.Text = "Larger"
    Me.mnuVBZBigger.Name = "mnuVBZBigger"
    Me.mnuVBZBigger.Tag = "3"
    Me.mnuVBZBigger.Text = "Bigger"
    Me.mnuVBZAsBig.Name = "mnuVBZAsBig"
    Me.mnuVBZAsBig.Tag = "4"
    Me.mnuVBZAsBig.Text = "As Big As It Gets"
    '
    'menuScreenplay
    '
    Me.menuScreenplay.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSLoglineNew, Me.mnuSLoglineFromTemplate, Me.mnuSCharacterAdd, Me.mnuSCharacterDelete, Me.mnuSLocationAdd, Me.mnuSLocationDelete, Me.mnuSSetupAdd, Me.mnuSSetupDelete, Me.mnuSPayoffAdd, Me.mnuSPayoffDelete, Me.mnuSSceneCardSeparator, Me.mnuSSceneCardAdd, Me.mnuSUndoSceneCardDelete, Me.mnuSRedoSceneCardDelete})
    Me.menuScreenplay.Name = "menuScreenplay"
    Me.menuScreenplay.Text = "&Screenplay"
    Me.menuScreenplay.Visible = False
    Me.mnuSLoglineNew.Name = "mnuSLoglineNew"
    Me.mnuSLoglineNew.Text = "New Logline"
    Me.mnuSLoglineFromTemplate.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSLTShortForm, Me.mnuSLTLongForm})
    Me.mnuSLoglineFromTemplate.Name = "mnuSLoglineFromTemplate"
    Me.mnuSLoglineFromTemplate.Text = "New Logline from Template"
    Me.mnuSLTShortForm.Name = "mnuSLTShortForm"
    Me.mnuSLTShortForm.Text = "Short Form"
    Me.mnuSLTLongForm.Name = "mnuSLTLongForm"
    Me.mnuSLTLongForm.Text = "Long Form"
    Me.mnuSCharacterAdd.Name = "mnuSCharacterAdd"
    Me.mnuSCharacterAdd.Text = "Add Character"
    Me.mnuSCharacterAdd.Visible = False
    Me.mnuSCharacterDelete.Name = "mnuSCharacterDelete"
    Me.mnuSCharacterDelete.Text = "Delete Character"
    Me.mnuSCharacterDelete.Visible = False
    Me.mnuSLocationAdd.Name = "mnuSLocationAdd"
    Me.mnuSLocationAdd.Text = "Add Location"
    Me.mnuSLocationAdd.Visible = False
    Me.mnuSLocationDelete.Name = "mnuSLocationDelete"
    Me.mnuSLocationDelete.Text = "Delete Location"
    Me.mnuSLocationDelete.Visible = False
    Me.mnuSSetupAdd.Name = "mnuSSetupAdd"
    Me.mnuSSetupAdd.Text = "Add Set-up"
    Me.mnuSSetupAdd.Visible = False
    Me.mnuSSetupDelete.Name = "mnuSSetupDelete"
    Me.mnuSSetupDelete.Text = "Delete Set-up"
    Me.mnuSSetupDelete.Visible = False
    Me.mnuSPayoffAdd.Name = "mnuSPayoffAdd"
    Me.mnuSPayoffAdd.Text = "Add Pay-off"
    Me.mnuSPayoffAdd.Visible = False
    Me.mnuSPayoffDelete.Name = "mnuSPayoffDelete"
    Me.mnuSPayoffDelete.Text = "Delete Pay-off"
    Me.mnuSPayoffDelete.Visible = False
    Me.mnuSSceneCardSeparator.Name = "mnuSSceneCardSeparator"
    Me.mnuSSceneCardSeparator.Visible = False
    Me.mnuSSceneCardAdd.Name = "mnuSSceneCardAdd"
    Me.mnuSSceneCardAdd.Text = "Add Scene Card"
    Me.mnuSUndoSceneCardDelete.Name = "mnuSUndoSceneCardDelete"
    Me.mnuSUndoSceneCardDelete.Text = "Undo Scene Card Change"
    Me.mnuSUndoSceneCardDelete.Visible = False
    Me.mnuSRedoSceneCardDelete.Name = "mnuSRedoSceneCardDelete"
    Me.mnuSRedoSceneCardDelete.Text = "Redo Scene Card Change"
    Me.mnuSRedoSceneCardDelete.Visible = False
    '
    'menuReports
    '
    Me.menuReports.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRWholeStory, Me.mnuRLoglines, Me.mnuRBeatSheet, Me.CharactersToolStripMenuItem, Me.LocationsToolStripMenuItem, Me.mnuRSetups, Me.mnuRPayoffs, Me.mnuRCorkBoardSceneCards, Me.mnuRLitterBox, Me.mnuRScript, Me.mnuRGeneralNotes})
    Me.menuReports.Name = "menuReports"
    Me.menuReports.Text = "&Reports"
    Me.menuReports.Visible = False
    Me.mnuRWholeStory.Name = "mnuRWholeStory"
    Me.mnuRWholeStory.Text = "The Whole Story"
    Me.mnuRLoglines.Name = "mnuRLoglines"
    Me.mnuRLoglines.Text = "Loglines"
    Me.mnuRBeatSheet.Name = "mnuRBeatSheet"
    Me.mnuRBeatSheet.Text = "Beat Sheet"
    Me.CharactersToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRCList, Me.mnuRCBiography})
    Me.CharactersToolStripMenuItem.Name = "CharactersToolStripMenuItem"
    Me.CharactersToolStripMenuItem.Text = "Characters"
    Me.mnuRCList.Name = "mnuRCList"
    Me.mnuRCList.Text = "List"
    Me.mnuRCBiography.Name = "mnuRCBiography"
    Me.mnuRCBiography.Text = "Biographies"
    Me.LocationsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRLList, Me.mnuRLDetails})
    Me.LocationsToolStripMenuItem.Name = "LocationsToolStripMenuItem"
    Me.LocationsToolStripMenuItem.Text = "Locations"
    Me.mnuRLList.Name = "mnuRLList"
    Me.mnuRLList.Text = "List"
    Me.mnuRLDetails.Name = "mnuRLDetails"
    Me.mnuRLDetails.Text = "Details"
    Me.mnuRSetups.Name = "mnuRSetups"
    Me.mnuRSetups.Text = "Set-ups"
    Me.mnuRPayoffs.Name = "mnuRPayoffs"
    Me.mnuRPayoffs.Text = "Pay-offs"
    Me.mnuRCorkBoardSceneCards.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRCSSummary, Me.mnuRCSDetails, Me.mnuRCSAvery3x5, Me.mnuRCSAveryBusinessCards, Me.mnuRCSIndividual3x5, Me.mnuRCSIndividual4x6})
    Me.mnuRCorkBoardSceneCards.Name = "mnuRCorkBoardSceneCards"
    Me.mnuRCorkBoardSceneCards.Text = "Scene Cards"
    Me.mnuRCSSummary.Name = "mnuRCSSummary"
    Me.mnuRCSSummary.Text = "Summary"
    Me.mnuRCSDetails.Name = "mnuRCSDetails"
    Me.mnuRCSDetails.Text = "Details"
    Me.mnuRCSAvery3x5.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRCSAIncludeNotes, Me.mnuRCSAIncludeCharacters})
    Me.mnuRCSAvery3x5.Name = "mnuRCSAvery3x5"
    Me.mnuRCSAvery3x5.Text = "Avery 3x5 Cards"
    Me.mnuRCSAIncludeNotes.Checked = True
    Me.mnuRCSAIncludeNotes.CheckOnClick = True
    Me.mnuRCSAIncludeNotes.CheckState = System.Windows.Forms.CheckState.Checked
    Me.mnuRCSAIncludeNotes.Name = "mnuRCSAIncludeNotes"
    Me.mnuRCSAIncludeNotes.Text = "Include Notes"
    Me.mnuRCSAIncludeCharacters.Checked = True
    Me.mnuRCSAIncludeCharacters.CheckOnClick = True
    Me.mnuRCSAIncludeCharacters.CheckState = System.Windows.Forms.CheckState.Checked
    Me.mnuRCSAIncludeCharacters.Name = "mnuRCSAIncludeCharacters"
    Me.mnuRCSAIncludeCharacters.Text = "Include Characters"
    Me.mnuRCSAveryBusinessCards.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRCSBIncludeNotes, Me.mnuRCSBIncludeCharacters})
    Me.mnuRCSAveryBusinessCards.Name = "mnuRCSAveryBusinessCards"
    Me.mnuRCSAveryBusinessCards.Text = "Avery Business Cards"
    Me.mnuRCSBIncludeNotes.Checked = True
    Me.mnuRCSBIncludeNotes.CheckOnClick = True
    Me.mnuRCSBIncludeNotes.CheckState = System.Windows.Forms.CheckState.Checked
    Me.mnuRCSBIncludeNotes.Name = "mnuRCSBIncludeNotes"
    Me.mnuRCSBIncludeNotes.Text = "Include Notes"
    Me.mnuRCSBIncludeCharacters.Checked = True
    Me.mnuRCSBIncludeCharacters.CheckOnClick = True
    Me.mnuRCSBIncludeCharacters.CheckState = System.Windows.Forms.CheckState.Checked
    Me.mnuRCSBIncludeCharacters.Name = "mnuRCSBIncludeCharacters"
    Me.mnuRCSBIncludeCharacters.Text = "Include Characters"
    Me.mnuRCSIndividual3x5.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRCSI3IncludeNotes, Me.mnuRCSI3IncludeCharacters})
    Me.mnuRCSIndividual3x5.Name = "mnuRCSIndividual3x5"
    Me.mnuRCSIndividual3x5.Text = "Individual 3x5 Cards"
    Me.mnuRCSI3IncludeNotes.Checked = True
    Me.mnuRCSI3IncludeNotes.CheckOnClick = True
    Me.mnuRCSI3IncludeNotes.CheckState = System.Windows.Forms.CheckState.Checked
    Me.mnuRCSI3IncludeNotes.Name = "mnuRCSI3IncludeNotes"
    Me.mnuRCSI3IncludeNotes.Text = "Include Notes"
    Me.mnuRCSI3IncludeCharacters.Checked = True
    Me.mnuRCSI3IncludeCharacters.CheckOnClick = True
    Me.mnuRCSI3IncludeCharacters.CheckState = System.Windows.Forms.CheckState.Checked
    Me.mnuRCSI3IncludeCharacters.Name = "mnuRCSI3IncludeCharacters"
    Me.mnuRCSI3IncludeCharacters.Text = "Include Characters"
    Me.mnuRCSIndividual4x6.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRCSI4IncludeNotes, Me.mnuRCSI4IncludeCharacters})
    Me.mnuRCSIndividual4x6.Name = "mnuRCSIndividual4x6"
    Me.mnuRCSIndividual4x6.Text = "Individual 4x6 Cards"
    Me.mnuRCSI4IncludeNotes.Checked = True
    Me.mnuRCSI4IncludeNotes.CheckOnClick = True
    Me.mnuRCSI4IncludeNotes.CheckState = System.Windows.Forms.CheckState.Checked
    Me.mnuRCSI4IncludeNotes.Name = "mnuRCSI4IncludeNotes"
    Me.mnuRCSI4IncludeNotes.Text = "Include Notes"
    Me.mnuRCSI4IncludeCharacters.Checked = True
    Me.mnuRCSI4IncludeCharacters.CheckOnClick = True
    Me.mnuRCSI4IncludeCharacters.CheckState = System.Windows.Forms.CheckState.Checked
    Me.mnuRCSI4IncludeCharacters.Name = "mnuRCSI4IncludeCharacters"
    Me.mnuRCSI4IncludeCharacters.Text = "Include Characters"
    Me.mnuRLitterBox.Name = "mnuRLitterBox"
    Me.mnuRLitterBox.Text = "Litter Box"
    Me.mnuRScript.Name = "mnuRScript"
    Me.mnuRScript.Text = "Script"
    Me.mnuRGeneralNotes.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRGSortedByColor, Me.mnuRGForSelectedColor})
    Me.mnuRGeneralNotes.Name = "mnuRGeneralNotes"
    Me.mnuRGeneralNotes.Text = "General Notes"
    Me.mnuRGSortedByColor.Name = "mnuRGSortedByColor"
    Me.mnuRGSortedByColor.Text = "Sorted by Color"
    Me.mnuRGForSelectedColor.Name = "mnuRGForSelectedColor"
    Me.mnuRGForSelectedColor.Text = "For Selected Color"
    '
    'HelpToolStripMenuItem
    '
    Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHTutorial, Me.mnuHUserGuide, Me.mnuHChapter3, Me.mnuHRensaVanWebsite, Me.ToolStripSeparator12, Me.mnuHTechSupport, Me.mnuHCheckForUpdates, Me.mnuHDeactivate, Me.mnuHAbout})
    Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
    Me.HelpToolStripMenuItem.Text = "&Help"
    Me.mnuHTutorial.Name = "mnuHTutorial"
    Me.mnuHTutorial.Text = "Tutorial"
    Me.mnuHUserGuide.Name = "mnuHUserGuide"
    Me.mnuHUserGuide.Text = "User Guide"
    Me.mnuHChapter3.Name = "mnuHChapter3"
    Me.mnuHChapter3.Text = "Chapter 3"
    Me.mnuHRensaVanWebsite.Name = "mnuHRensaVanWebsite"
    Me.mnuHRensaVanWebsite.Text = "RensaVan Website"
    Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
    Me.mnuHTechSupport.Name = "mnuHTechSupport"
    Me.mnuHTechSupport.Text = "Technical Support..."
    Me.mnuHCheckForUpdates.Name = "mnuHCheckForUpdates"
    Me.mnuHCheckForUpdates.Text = "Check for Updates"
    Me.mnuHDeactivate.Name = "mnuHDeactivate"
    Me.mnuHDeactivate.Text = "Deactivate This Computer"
    Me.mnuHAbout.Name = "mnuHAbout"
    Me.mnuHAbout.Text = "About RensaVan"
    '
    'RensaVanVersio4IsHereToolStripMenuItem
    '
    Me.RensaVanVersio4IsHereToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuV4CheckItOut, Me.mnuV4QuickTour})
    Me.RensaVanVersio4IsHereToolStripMenuItem.Name = "RensaVanVersio4IsHereToolStripMenuItem"
    Me.RensaVanVersio4IsHereToolStripMenuItem.Text = "RensaVan 4 Is Here!"
    Me.mnuV4CheckItOut.Name = "mnuV4CheckItOut"
    Me.mnuV4CheckItOut.Text = "Check It Out"
    Me.mnuV4QuickTour.Name = "mnuV4QuickTour"
    Me.mnuV4QuickTour.Text = "Quick Tour"
    '
    'ToolStrip1
    '
    Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tbFileNew, Me.tbFileOpen, Me.tbFileBackup, Me.tbMainDivider, Me.tbLogline, Me.tbLoglineDivider, Me.tbCharacterAdd, Me.tbCharacterDelete, Me.tbLocationAdd, Me.tbLocationDelete, Me.tbSetupAdd, Me.tbSetupDelete, Me.tbPayoffAdd, Me.tbPayoffDelete, Me.tbBeatDivider, Me.tbSceneCardAdd, Me.tbScreenplayDivider, Me.tbToggleLogline, Me.tbToggleBeats, Me.tbToggleLitterBox, Me.tbToggleNotes, Me.tbToggleDivider, Me.tbFullViewLogline, Me.tbFullViewBeats, Me.tbFullViewBoard, Me.tbFullViewNotes, Me.tbFullViewRestore, Me.tbFullViewDivider, Me.tbBoardCorkBoardView, Me.tbBoardListView})
    Me.ToolStrip1.Location = New System.Drawing.Point(0, 24)
    Me.ToolStrip1.Name = "ToolStrip1"
    Me.ToolStrip1.Size = New System.Drawing.Size(1000, 25)
    Me.tbFileNew.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
    Me.tbFileNew.Name = "tbFileNew"
    Me.tbFileNew.Text = "New"
    Me.tbFileOpen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
    Me.tbFileOpen.Name = "tbFileOpen"
    Me.tbFileOpen.Text = "Open"
    Me.tbFileBackup.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
    Me.tbFileBackup.Name = "tbFileBackup"
    Me.tbFileBackup.Text = "Backup"
    Me.tbFileBackup.Visible = False
    Me.tbMainDivider.Name = "tbMainDivider"
    Me.tbMainDivider.Visible = False
    Me.tbLogline.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.tbLogline.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuLBlankLogline, Me.mnuLShortForm, Me.mnuLLongForm})
    Me.tbLogline.Image = Global.RensaVan.My.Resources.Images.Log
    Me.tbLogline.Name = "tbLogline"
    Me.tbLogline.Text = "New Logline"
    Me.tbLogline.Visible = False
    Me.mnuLBlankLogline.Name = "mnuLBlankLogline"
    Me.mnuLBlankLogline.Text = "Blank Logline"
    Me.mnuLShortForm.Name = "mnuLShortForm"
    Me.mnuLShortForm.Text = "Short Form Template"
    Me.mnuLLongForm.Name = "mnuLLongForm"
    Me.mnuLLongForm.Text = "Long Form Template"
    Me.tbLoglineDivider.Name = "tbLoglineDivider"
    Me.tbLoglineDivider.Visible = False
    Me.tbCharacterAdd.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.tbCharacterAdd.Image = Global.RensaVan.My.Resources.Images.AddACharacter
    Me.tbCharacterAdd.Name = "tbCharacterAdd"
    Me.tbCharacterAdd.Text = "Add Character"
    Me.tbCharacterAdd.Visible = False
    Me.tbCharacterDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.tbCharacterDelete.Image = Global.RensaVan.My.Resources.Images.DeleteACharacter
    Me.tbCharacterDelete.Name = "tbCharacterDelete"
    Me.tbCharacterDelete.Text = "Delete Character"
    Me.tbCharacterDelete.Visible = False
    Me.tbLocationAdd.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.tbLocationAdd.Image = Global.RensaVan.My.Resources.Images.AddALocation
    Me.tbLocationAdd.Name = "tbLocationAdd"
    Me.tbLocationAdd.Text = "Add Location"
    Me.tbLocationAdd.Visible = False
    Me.tbLocationDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.tbLocationDelete.Image = Global.RensaVan.My.Resources.Images.DeleteALocation
    Me.tbLocationDelete.Name = "tbLocationDelete"
    Me.tbLocationDelete.Text = "Delete Location"
    Me.tbLocationDelete.Visible = False
    Me.tbSetupAdd.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.tbSetupAdd.Image = Global.RensaVan.My.Resources.Images.AddASetup
    Me.tbSetupAdd.Name = "tbSetupAdd"
    Me.tbSetupAdd.Text = "Add Set-up"
    Me.tbSetupAdd.Visible = False
    Me.tbSetupDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.tbSetupDelete.Image = Global.RensaVan.My.Resources.Images.DeleteASetup
    Me.tbSetupDelete.Name = "tbSetupDelete"
    Me.tbSetupDelete.Text = "Delete Set-up"
    Me.tbSetupDelete.Visible = False
    Me.tbPayoffAdd.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.tbPayoffAdd.Image = Global.RensaVan.My.Resources.Images.AddAPayoff
    Me.tbPayoffAdd.Name = "tbPayoffAdd"
    Me.tbPayoffAdd.Text = "Add Pay-off"
    Me.tbPayoffAdd.Visible = False
    Me.tbPayoffDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.tbPayoffDelete.Image = Global.RensaVan.My.Resources.Images.DeleteAPayoff
    Me.tbPayoffDelete.Name = "tbPayoffDelete"
    Me.tbPayoffDelete.Text = "Delete Pay-off"
    Me.tbPayoffDelete.Visible = False
    Me.tbBeatDivider.Name = "tbBeatDivider"
    Me.tbBeatDivider.Visible = False
    Me.tbSceneCardAdd.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.tbSceneCardAdd.Image = Global.RensaVan.My.Resources.Images.AddASceneCard
    Me.tbSceneCardAdd.Name = "tbSceneCardAdd"
    Me.tbSceneCardAdd.Text = "Add Scene Card"
    Me.tbSceneCardAdd.Visible = False
    Me.tbScreenplayDivider.Name = "tbScreenplayDivider"
    Me.tbScreenplayDivider.Visible = False
    Me.tbToggleLogline.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.tbToggleLogline.Image = Global.RensaVan.My.Resources.Images.ToggleTitleLogline
    Me.tbToggleLogline.Name = "tbToggleLogline"
    Me.tbToggleLogline.Text = "Show/Hide Title and Logline"
    Me.tbToggleLogline.Visible = False
    Me.tbToggleBeats.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.tbToggleBeats.Image = Global.RensaVan.My.Resources.Images.ToggleBeats
    Me.tbToggleBeats.Name = "tbToggleBeats"
    Me.tbToggleBeats.Text = "Show/Hide Beats"
    Me.tbToggleBeats.Visible = False
    Me.tbToggleLitterBox.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.tbToggleLitterBox.Image = Global.RensaVan.My.Resources.Images.ToggleLitterbox
    Me.tbToggleLitterBox.Name = "tbToggleLitterBox"
    Me.tbToggleLitterBox.Text = "Show/Hide Litter Box"
    Me.tbToggleLitterBox.Visible = False
    Me.tbToggleNotes.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.tbToggleNotes.Image = Global.RensaVan.My.Resources.Images.ToggleNotes
    Me.tbToggleNotes.Name = "tbToggleNotes"
    Me.tbToggleNotes.Text = "Show/Hide General Notes"
    Me.tbToggleNotes.Visible = False
    Me.tbToggleDivider.Name = "tbToggleDivider"
    Me.tbToggleDivider.Visible = False
    Me.tbFullViewLogline.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.tbFullViewLogline.Image = Global.RensaVan.My.Resources.Images.FulTitleLoglineView
    Me.tbFullViewLogline.Name = "tbFullViewLogline"
    Me.tbFullViewLogline.Text = "Full Title/Logline View"
    Me.tbFullViewLogline.Visible = False
    Me.tbFullViewBeats.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.tbFullViewBeats.Image = Global.RensaVan.My.Resources.Images.FullBeatsView
    Me.tbFullViewBeats.Name = "tbFullViewBeats"
    Me.tbFullViewBeats.Text = "Full Beats View"
    Me.tbFullViewBeats.Visible = False
    Me.tbFullViewBoard.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.tbFullViewBoard.Image = Global.RensaVan.My.Resources.Images.FullBoardView
    Me.tbFullViewBoard.Name = "tbFullViewBoard"
    Me.tbFullViewBoard.Text = "Full Board View"
    Me.tbFullViewBoard.Visible = False
    Me.tbFullViewNotes.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.tbFullViewNotes.Image = Global.RensaVan.My.Resources.Images.FulNotesView
    Me.tbFullViewNotes.Name = "tbFullViewNotes"
    Me.tbFullViewNotes.Text = "Full General Notes View"
    Me.tbFullViewNotes.Visible = False
    Me.tbFullViewRestore.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.tbFullViewRestore.Image = Global.RensaVan.My.Resources.Images.RestoreView
    Me.tbFullViewRestore.Name = "tbFullViewRestore"
    Me.tbFullViewRestore.Text = "Restore View"
    Me.tbFullViewRestore.Visible = False
    Me.tbFullViewDivider.Name = "tbFullViewDivider"
    Me.tbFullViewDivider.Visible = False
    Me.tbBoardCorkBoardView.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.tbBoardCorkBoardView.Image = Global.RensaVan.My.Resources.Images.Cork
    Me.tbBoardCorkBoardView.Name = "tbBoardCorkBoardView"
    Me.tbBoardCorkBoardView.Text = "Corkboard View"
    Me.tbBoardCorkBoardView.Visible = False
    Me.tbBoardListView.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.tbBoardListView.Image = Global.RensaVan.My.Resources.Images.ListView
    Me.tbBoardListView.Name = "tbBoardListView"
    Me.tbBoardListView.Text = "List View"
    Me.tbBoardListView.Visible = False
    '
    'lblCloseScreenplay
    '
    Me.lblCloseScreenplay.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.lblCloseScreenplay.Cursor = System.Windows.Forms.Cursors.Hand
    Me.lblCloseScreenplay.Location = New System.Drawing.Point(970, 3)
    Me.lblCloseScreenplay.Name = "lblCloseScreenplay"
    Me.lblCloseScreenplay.Size = New System.Drawing.Size(24, 18)
    Me.lblCloseScreenplay.Text = "X"
    Me.lblCloseScreenplay.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    Me.ToolTip1.SetToolTip(Me.lblCloseScreenplay, "Close the screenplay")
    Me.lblCloseScreenplay.Visible = False
    '
    'splLogline: Panel1 holds the title, logline, page count and genre; Panel2 the rest
    '
    Me.splLogline.Dock = System.Windows.Forms.DockStyle.Fill
    Me.splLogline.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
    Me.splLogline.Location = New System.Drawing.Point(0, 49)
    Me.splLogline.Name = "splLogline"
    Me.splLogline.Orientation = System.Windows.Forms.Orientation.Horizontal
    Me.splLogline.Panel1.Controls.Add(Me.lblTitle)
    Me.splLogline.Panel1.Controls.Add(Me.txtTitle)
    Me.splLogline.Panel1.Controls.Add(Me.lblTitleTip)
    Me.splLogline.Panel1.Controls.Add(Me.lblPages)
    Me.splLogline.Panel1.Controls.Add(Me.txtPageCount)
    Me.splLogline.Panel1.Controls.Add(Me.lblGenre)
    Me.splLogline.Panel1.Controls.Add(Me.cmbGenre)
    Me.splLogline.Panel1.Controls.Add(Me.lblGenreTip)
    Me.splLogline.Panel1.Controls.Add(Me.lblLogline)
    Me.splLogline.Panel1.Controls.Add(Me.txtLogline)
    Me.splLogline.Panel1.Controls.Add(Me.cmdMyLoglines)
    Me.splLogline.Panel1.Controls.Add(Me.lblLoglineTip)
    Me.splLogline.Panel2.Controls.Add(Me.splGeneralNotes)
    Me.splLogline.Size = New System.Drawing.Size(1000, 651)
    Me.splLogline.SplitterDistance = 90
    Me.splLogline.Visible = False
    '
    'lblTitle
    '
    Me.lblTitle.AutoSize = True
    Me.lblTitle.Location = New System.Drawing.Point(6, 9)
    Me.lblTitle.Name = "lblTitle"
    Me.lblTitle.Tag = "LabelFont"
    Me.lblTitle.Text = "Title:"
    '
    'txtTitle
    '
    Me.txtTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.txtTitle.Location = New System.Drawing.Point(64, 6)
    Me.txtTitle.Name = "txtTitle"
    Me.txtTitle.Size = New System.Drawing.Size(560, 20)
    Me.txtTitle.Tag = "TextFont"
    '
    'lblTitleTip: Tag is the help topic shown on click
    '
    Me.lblTitleTip.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.lblTitleTip.Cursor = System.Windows.Forms.Cursors.Hand
    Me.lblTitleTip.Image = Global.RensaVan.My.Resources.Images.cat
    Me.lblTitleTip.Location = New System.Drawing.Point(628, 7)
    Me.lblTitleTip.Name = "lblTitleTip"
    Me.lblTitleTip.Size = New System.Drawing.Size(21, 18)
    Me.lblTitleTip.Tag = "TITLE"
    '
    'lblPages
    '
    Me.lblPages.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.lblPages.AutoSize = True
    Me.lblPages.Location = New System.Drawing.Point(658, 9)
    Me.lblPages.Name = "lblPages"
    Me.lblPages.Tag = "LabelFont"
    Me.lblPages.Text = "Pages:"
    '
    'txtPageCount
    '
    Me.txtPageCount.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.txtPageCount.Location = New System.Drawing.Point(704, 6)
    Me.txtPageCount.Name = "txtPageCount"
    Me.txtPageCount.Size = New System.Drawing.Size(40, 20)
    Me.txtPageCount.Tag = "TextFont"
    '
    'lblGenre
    '
    Me.lblGenre.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.lblGenre.AutoSize = True
    Me.lblGenre.Location = New System.Drawing.Point(754, 9)
    Me.lblGenre.Name = "lblGenre"
    Me.lblGenre.Tag = "LabelFont"
    Me.lblGenre.Text = "Genre:"
    '
    'cmbGenre: the item text, without spaces and in capitals, names its help topic
    '
    Me.cmbGenre.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cmbGenre.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cmbGenre.Items.AddRange(New Object() {"Monster in the House", "Golden Fleece", "Out of the Bottle", "Dude with a Problem", "Rites of Passage", "Buddy Love", "Whydunit", "The Fool Triumphant", "Institutionalized", "Superhero"})
    Me.cmbGenre.Location = New System.Drawing.Point(800, 6)
    Me.cmbGenre.Name = "cmbGenre"
    Me.cmbGenre.Size = New System.Drawing.Size(165, 21)
    Me.cmbGenre.Tag = "TextFont"
    '
    'lblGenreTip
    '
    Me.lblGenreTip.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.lblGenreTip.Cursor = System.Windows.Forms.Cursors.Hand
    Me.lblGenreTip.Image = Global.RensaVan.My.Resources.Images.cat
    Me.lblGenreTip.Location = New System.Drawing.Point(970, 7)
    Me.lblGenreTip.Name = "lblGenreTip"
    Me.lblGenreTip.Size = New System.Drawing.Size(21, 18)
    '
    'lblLogline
    '
    Me.lblLogline.AutoSize = True
    Me.lblLogline.Location = New System.Drawing.Point(6, 37)
    Me.lblLogline.Name = "lblLogline"
    Me.lblLogline.Tag = "LabelFont"
    Me.lblLogline.Text = "Logline:"
    '
    'txtLogline
    '
    Me.txtLogline.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.txtLogline.Location = New System.Drawing.Point(64, 34)
    Me.txtLogline.Name = "txtLogline"
    Me.txtLogline.Size = New System.Drawing.Size(800, 50)
    Me.txtLogline.Tag = "TextFont"
    '
    'cmdMyLoglines
    '
    Me.cmdMyLoglines.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cmdMyLoglines.Location = New System.Drawing.Point(870, 34)
    Me.cmdMyLoglines.Name = "cmdMyLoglines"
    Me.cmdMyLoglines.Size = New System.Drawing.Size(95, 23)
    Me.cmdMyLoglines.Text = "My Loglines..."
    Me.cmdMyLoglines.Visible = False
    '
    'lblLoglineTip: Tag is the help topic shown on click
    '
    Me.lblLoglineTip.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.lblLoglineTip.Cursor = System.Windows.Forms.Cursors.Hand
    Me.lblLoglineTip.Image = Global.RensaVan.My.Resources.Images.cat
    Me.lblLoglineTip.Location = New System.Drawing.Point(970, 35)
    Me.lblLoglineTip.Name = "lblLoglineTip"
    Me.lblLoglineTip.Size = New System.Drawing.Size(21, 18)
    Me.lblLoglineTip.Tag = "LOGLINE"
    '
    'splGeneralNotes: Panel1 holds the beats and the board; Panel2 the general notes
    '
    Me.splGeneralNotes.Dock = System.Windows.Forms.DockStyle.Fill
    Me.splGeneralNotes.Location = New System.Drawing.Point(0, 0)
    Me.splGeneralNotes.Name = "splGeneralNotes"
    Me.splGeneralNotes.Orientation = System.Windows.Forms.Orientation.Horizontal
    Me.splGeneralNotes.Panel1.Controls.Add(Me.splBeats)
    Me.splGeneralNotes.Panel2.Controls.Add(Me.pnlGeneralNotesContainer)
    Me.splGeneralNotes.Panel2MinSize = 0
    Me.splGeneralNotes.Size = New System.Drawing.Size(1000, 557)
    Me.splGeneralNotes.SplitterDistance = 400
    '
    'splBeats: Panel1 holds the beat options header (23 high, kept clear by the padding) and below it
    'the grids and detail panels; Panel2 the board
    '
    Me.splBeats.Dock = System.Windows.Forms.DockStyle.Fill
    Me.splBeats.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
    Me.splBeats.Location = New System.Drawing.Point(0, 0)
    Me.splBeats.Name = "splBeats"
    Me.splBeats.Panel1.Controls.Add(Me.optBeats)
    Me.splBeats.Panel1.Controls.Add(Me.optCharacters)
    Me.splBeats.Panel1.Controls.Add(Me.optLocations)
    Me.splBeats.Panel1.Controls.Add(Me.optSetups)
    Me.splBeats.Panel1.Controls.Add(Me.optPayoffs)
    Me.splBeats.Panel1.Controls.Add(Me.grdBeats)
    Me.splBeats.Panel1.Controls.Add(Me.grdCharacters)
    Me.splBeats.Panel1.Controls.Add(Me.grdLocations)
    Me.splBeats.Panel1.Controls.Add(Me.grdSetups)
    Me.splBeats.Panel1.Controls.Add(Me.grdPayoffs)
    Me.splBeats.Panel1.Controls.Add(Me.sbrCharacterVertical)
    Me.splBeats.Panel1.Controls.Add(Me.sbrLocationVertical)
    Me.splBeats.Panel1.Controls.Add(Me.pnlCharacter)
    Me.splBeats.Panel1.Controls.Add(Me.pnlLocation)
    Me.splBeats.Panel1.Padding = New System.Windows.Forms.Padding(0, 23, 0, 0)
    Me.splBeats.Panel2.Controls.Add(Me.splBoard)
    Me.splBeats.Size = New System.Drawing.Size(1000, 400)
    Me.splBeats.SplitterDistance = 340
    '
    'optBeats, optCharacters, optLocations, optSetups, optPayoffs: the beat options header
    '
    Me.optBeats.Appearance = System.Windows.Forms.Appearance.Button
    Me.optBeats.BackColor = System.Drawing.Color.White
    Me.optBeats.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.optBeats.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
    Me.optBeats.ForeColor = System.Drawing.Color.Peru
    Me.optBeats.Location = New System.Drawing.Point(0, 0)
    Me.optBeats.Name = "optBeats"
    Me.optBeats.Size = New System.Drawing.Size(50, 23)
    Me.optBeats.Text = "Beats"
    Me.optBeats.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    Me.optCharacters.Appearance = System.Windows.Forms.Appearance.Button
    Me.optCharacters.BackColor = System.Drawing.Color.Peru
    Me.optCharacters.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.optCharacters.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
    Me.optCharacters.ForeColor = System.Drawing.Color.White
    Me.optCharacters.Location = New System.Drawing.Point(50, 0)
    Me.optCharacters.Name = "optCharacters"
    Me.optCharacters.Size = New System.Drawing.Size(76, 23)
    Me.optCharacters.Text = "Characters"
    Me.optCharacters.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    Me.optLocations.Appearance = System.Windows.Forms.Appearance.Button
    Me.optLocations.BackColor = System.Drawing.Color.Peru
    Me.optLocations.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.optLocations.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
    Me.optLocations.ForeColor = System.Drawing.Color.White
    Me.optLocations.Location = New System.Drawing.Point(126, 0)
    Me.optLocations.Name = "optLocations"
    Me.optLocations.Size = New System.Drawing.Size(70, 23)
    Me.optLocations.Text = "Locations"
    Me.optLocations.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    Me.optSetups.Appearance = System.Windows.Forms.Appearance.Button
    Me.optSetups.BackColor = System.Drawing.Color.Peru
    Me.optSetups.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.optSetups.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
    Me.optSetups.ForeColor = System.Drawing.Color.White
    Me.optSetups.Location = New System.Drawing.Point(196, 0)
    Me.optSetups.Name = "optSetups"
    Me.optSetups.Size = New System.Drawing.Size(64, 23)
    Me.optSetups.Text = "Set-ups"
    Me.optSetups.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    Me.optPayoffs.Appearance = System.Windows.Forms.Appearance.Button
    Me.optPayoffs.BackColor = System.Drawing.Color.Peru
    Me.optPayoffs.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.optPayoffs.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
    Me.optPayoffs.ForeColor = System.Drawing.Color.White
    Me.optPayoffs.Location = New System.Drawing.Point(260, 0)
    Me.optPayoffs.Name = "optPayoffs"
    Me.optPayoffs.Size = New System.Drawing.Size(66, 23)
    Me.optPayoffs.Text = "Pay-offs"
    Me.optPayoffs.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'sbrCharacterVertical, sbrLocationVertical: scroll the detail panels below the header
    '
    Me.sbrCharacterVertical.Dock = System.Windows.Forms.DockStyle.Right
    Me.sbrCharacterVertical.Location = New System.Drawing.Point(323, 23)
    Me.sbrCharacterVertical.Name = "sbrCharacterVertical"
    Me.sbrCharacterVertical.Size = New System.Drawing.Size(17, 377)
    Me.sbrCharacterVertical.Visible = False
    Me.sbrLocationVertical.Dock = System.Windows.Forms.DockStyle.Right
    Me.sbrLocationVertical.Location = New System.Drawing.Point(323, 23)
    Me.sbrLocationVertical.Name = "sbrLocationVertical"
    Me.sbrLocationVertical.Size = New System.Drawing.Size(17, 377)
    Me.sbrLocationVertical.Visible = False
    '
    'grdBeats: two rows a beat, the heading (DefaultCellStyle) and the description (AlternatingRowsDefaultCellStyle)
    '
    Me.grdBeats.AllowUserToAddRows = False
    Me.grdBeats.AllowUserToDeleteRows = False
    Me.grdBeats.AllowUserToResizeRows = False
    Me.grdBeats.AlternatingRowsDefaultCellStyle.BackColor = System.Drawing.Color.White
    Me.grdBeats.AlternatingRowsDefaultCellStyle.Font = New System.Drawing.Font("Tahoma", 8.25!)
    Me.grdBeats.AlternatingRowsDefaultCellStyle.ForeColor = System.Drawing.Color.Black
    Me.grdBeats.AlternatingRowsDefaultCellStyle.SelectionBackColor = System.Drawing.Color.White
    Me.grdBeats.AlternatingRowsDefaultCellStyle.SelectionForeColor = System.Drawing.Color.Black
    Me.grdBeats.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
    Me.grdBeats.ColumnHeadersVisible = False
    Me.grdBeats.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.HelpImage, Me.BeatText})
    Me.grdBeats.DefaultCellStyle.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
    Me.grdBeats.DefaultCellStyle.ForeColor = System.Drawing.Color.White
    Me.grdBeats.DefaultCellStyle.SelectionForeColor = System.Drawing.Color.White
    Me.grdBeats.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
    Me.grdBeats.Dock = System.Windows.Forms.DockStyle.Fill
    Me.grdBeats.Location = New System.Drawing.Point(0, 23)
    Me.grdBeats.MultiSelect = False
    Me.grdBeats.Name = "grdBeats"
    Me.grdBeats.ReadOnly = True
    Me.grdBeats.RowHeadersVisible = False
    Me.grdBeats.Size = New System.Drawing.Size(340, 377)
    Me.grdBeats.VirtualMode = True
    Me.HelpImage.DefaultCellStyle.NullValue = Nothing
    Me.HelpImage.Name = "HelpImage"
    Me.HelpImage.Width = 30
    Me.BeatText.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
    Me.BeatText.Name = "BeatText"
    '
    'grdCharacters: three rows a character (name, description, spacer)
    '
    Me.grdCharacters.AllowUserToAddRows = False
    Me.grdCharacters.AllowUserToDeleteRows = False
    Me.grdCharacters.AllowUserToResizeRows = False
    Me.grdCharacters.AlternatingRowsDefaultCellStyle.Font = New System.Drawing.Font("Tahoma", 8.25!)
    Me.grdCharacters.ColumnHeadersVisible = False
    Me.grdCharacters.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.CharacterImage, Me.CharacterInfo})
    Me.grdCharacters.DefaultCellStyle.Font = New System.Drawing.Font("Tahoma", 8.25!)
    Me.grdCharacters.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
    Me.grdCharacters.Dock = System.Windows.Forms.DockStyle.Fill
    Me.grdCharacters.Location = New System.Drawing.Point(0, 23)
    Me.grdCharacters.MultiSelect = False
    Me.grdCharacters.AllowDrop = True
    Me.grdCharacters.Name = "grdCharacters"
    Me.grdCharacters.ReadOnly = True
    Me.grdCharacters.RowHeadersVisible = False
    Me.grdCharacters.Size = New System.Drawing.Size(340, 377)
    Me.grdCharacters.Visible = False
    Me.grdCharacters.VirtualMode = True
    Me.CharacterImage.DefaultCellStyle.NullValue = Nothing
    Me.CharacterImage.ImageLayout = System.Windows.Forms.DataGridViewImageCellLayout.Zoom
    Me.CharacterImage.Name = "CharacterImage"
    Me.CharacterImage.Width = 80
    Me.CharacterInfo.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
    Me.CharacterInfo.Name = "CharacterInfo"
    '
    'grdLocations: three rows a location, as grdCharacters
    '
    Me.grdLocations.AllowDrop = True
    Me.grdLocations.AllowUserToAddRows = False
    Me.grdLocations.AllowUserToDeleteRows = False
    Me.grdLocations.AllowUserToResizeRows = False
    Me.grdLocations.AlternatingRowsDefaultCellStyle.Font = New System.Drawing.Font("Tahoma", 8.25!)
    Me.grdLocations.ColumnHeadersVisible = False
    Me.grdLocations.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewImageColumn1, Me.DataGridViewTextBoxColumn1})
    Me.grdLocations.DefaultCellStyle.Font = New System.Drawing.Font("Tahoma", 8.25!)
    Me.grdLocations.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
    Me.grdLocations.Dock = System.Windows.Forms.DockStyle.Fill
    Me.grdLocations.Location = New System.Drawing.Point(0, 23)
    Me.grdLocations.MultiSelect = False
    Me.grdLocations.Name = "grdLocations"
    Me.grdLocations.ReadOnly = True
    Me.grdLocations.RowHeadersVisible = False
    Me.grdLocations.Size = New System.Drawing.Size(340, 377)
    Me.grdLocations.Visible = False
    Me.grdLocations.VirtualMode = True
    Me.DataGridViewImageColumn1.DefaultCellStyle.NullValue = Nothing
    Me.DataGridViewImageColumn1.ImageLayout = System.Windows.Forms.DataGridViewImageCellLayout.Zoom
    Me.DataGridViewImageColumn1.Name = "DataGridViewImageColumn1"
    Me.DataGridViewImageColumn1.Width = 80
    Me.DataGridViewTextBoxColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
    Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
    '
    'grdSetups: three rows a set-up (scene and text, pay-off link, spacer); columns link, text, jump to
    '
    Me.grdSetups.AllowUserToAddRows = False
    Me.grdSetups.AllowUserToDeleteRows = False
    Me.grdSetups.AllowUserToResizeRows = False
    Me.grdSetups.AlternatingRowsDefaultCellStyle.Font = New System.Drawing.Font("Tahoma", 8.25!)
    Me.grdSetups.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
    Me.grdSetups.ColumnHeadersVisible = False
    Me.grdSetups.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.SetupLink, Me.SetupDescription, Me.SetupJumpTo})
    Me.grdSetups.DefaultCellStyle.Font = New System.Drawing.Font("Tahoma", 8.25!)
    Me.grdSetups.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
    Me.grdSetups.Dock = System.Windows.Forms.DockStyle.Fill
    Me.grdSetups.Location = New System.Drawing.Point(0, 23)
    Me.grdSetups.MultiSelect = False
    Me.grdSetups.Name = "grdSetups"
    Me.grdSetups.RowHeadersVisible = False
    Me.grdSetups.Size = New System.Drawing.Size(340, 377)
    Me.grdSetups.Visible = False
    Me.grdSetups.VirtualMode = True
    Me.SetupLink.DefaultCellStyle.NullValue = Nothing
    Me.SetupLink.Name = "SetupLink"
    Me.SetupLink.Width = 30
    Me.SetupDescription.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
    Me.SetupDescription.Name = "SetupDescription"
    Me.SetupJumpTo.DefaultCellStyle.NullValue = Nothing
    Me.SetupJumpTo.Name = "SetupJumpTo"
    Me.SetupJumpTo.Width = 30
    '
    'grdPayoffs: as grdSetups
    '
    Me.grdPayoffs.AllowUserToAddRows = False
    Me.grdPayoffs.AllowUserToDeleteRows = False
    Me.grdPayoffs.AllowUserToResizeRows = False
    Me.grdPayoffs.AlternatingRowsDefaultCellStyle.Font = New System.Drawing.Font("Tahoma", 8.25!)
    Me.grdPayoffs.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
    Me.grdPayoffs.ColumnHeadersVisible = False
    Me.grdPayoffs.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.PayoffLink, Me.PayoffDescription, Me.PayoffJumpTo})
    Me.grdPayoffs.DefaultCellStyle.Font = New System.Drawing.Font("Tahoma", 8.25!)
    Me.grdPayoffs.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
    Me.grdPayoffs.Dock = System.Windows.Forms.DockStyle.Fill
    Me.grdPayoffs.Location = New System.Drawing.Point(0, 23)
    Me.grdPayoffs.MultiSelect = False
    Me.grdPayoffs.Name = "grdPayoffs"
    Me.grdPayoffs.RowHeadersVisible = False
    Me.grdPayoffs.Size = New System.Drawing.Size(340, 377)
    Me.grdPayoffs.Visible = False
    Me.grdPayoffs.VirtualMode = True
    Me.PayoffLink.DefaultCellStyle.NullValue = Nothing
    Me.PayoffLink.Name = "PayoffLink"
    Me.PayoffLink.Width = 30
    Me.PayoffDescription.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
    Me.PayoffDescription.Name = "PayoffDescription"
    Me.PayoffJumpTo.DefaultCellStyle.NullValue = Nothing
    Me.PayoffJumpTo.Name = "PayoffJumpTo"
    Me.PayoffJumpTo.Width = 30
    '
    'pnlCharacter: the character detail; below 730 pixels of splBeats it keeps its minimum height and scrolls
    '
    Me.pnlCharacter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.pnlCharacter.Controls.Add(Me.cmdPreviousCharacter)
    Me.pnlCharacter.Controls.Add(Me.cmdNextCharacter)
    Me.pnlCharacter.Controls.Add(Me.cmdCloseCharacterDetail)
    Me.pnlCharacter.Controls.Add(Me.picCharacter)
    Me.pnlCharacter.Controls.Add(Me.Label1)
    Me.pnlCharacter.Controls.Add(Me.txtCharacterName)
    Me.pnlCharacter.Controls.Add(Me.Label9)
    Me.pnlCharacter.Controls.Add(Me.txtAge)
    Me.pnlCharacter.Controls.Add(Me.Label14)
    Me.pnlCharacter.Controls.Add(Me.GroupBox1)
    Me.pnlCharacter.Controls.Add(Me.Label10)
    Me.pnlCharacter.Controls.Add(Me.txtCharacterDescription)
    Me.pnlCharacter.Controls.Add(Me.Label15)
    Me.pnlCharacter.Controls.Add(Me.txtCharacterWants)
    Me.pnlCharacter.Controls.Add(Me.Label16)
    Me.pnlCharacter.Controls.Add(Me.txtCharacterNeeds)
    Me.pnlCharacter.Controls.Add(Me.Label12)
    Me.pnlCharacter.Controls.Add(Me.grdSixThings)
    Me.pnlCharacter.Controls.Add(Me.Label11)
    Me.pnlCharacter.Controls.Add(Me.txtCharacterNotes)
    Me.pnlCharacter.Controls.Add(Me.Label13)
    Me.pnlCharacter.Controls.Add(Me.grdCharacterAttachments)
    Me.pnlCharacter.Controls.Add(Me.splCharacter)
    Me.pnlCharacter.Location = New System.Drawing.Point(0, 23)
    Me.pnlCharacter.MinimumSize = New System.Drawing.Size(0, 702)
    Me.pnlCharacter.Name = "pnlCharacter"
    Me.pnlCharacter.Size = New System.Drawing.Size(335, 702)
    Me.pnlCharacter.Visible = False
    Me.cmdPreviousCharacter.Cursor = System.Windows.Forms.Cursors.Hand
    Me.cmdPreviousCharacter.Location = New System.Drawing.Point(5, 3)
    Me.cmdPreviousCharacter.Name = "cmdPreviousCharacter"
    Me.cmdPreviousCharacter.Size = New System.Drawing.Size(70, 16)
    Me.cmdPreviousCharacter.Text = "< Previous"
    Me.cmdPreviousCharacter.Visible = False
    Me.cmdNextCharacter.Cursor = System.Windows.Forms.Cursors.Hand
    Me.cmdNextCharacter.Location = New System.Drawing.Point(80, 3)
    Me.cmdNextCharacter.Name = "cmdNextCharacter"
    Me.cmdNextCharacter.Size = New System.Drawing.Size(60, 16)
    Me.cmdNextCharacter.Text = "Next >"
    Me.cmdNextCharacter.Visible = False
    Me.cmdCloseCharacterDetail.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cmdCloseCharacterDetail.Cursor = System.Windows.Forms.Cursors.Hand
    Me.cmdCloseCharacterDetail.Location = New System.Drawing.Point(270, 3)
    Me.cmdCloseCharacterDetail.Name = "cmdCloseCharacterDetail"
    Me.cmdCloseCharacterDetail.Size = New System.Drawing.Size(60, 16)
    Me.cmdCloseCharacterDetail.Text = "Close"
    Me.cmdCloseCharacterDetail.TextAlign = System.Drawing.ContentAlignment.TopRight
    Me.picCharacter.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.picCharacter.Location = New System.Drawing.Point(5, 24)
    Me.picCharacter.Name = "picCharacter"
    Me.picCharacter.Size = New System.Drawing.Size(80, 80)
    Me.picCharacter.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
    Me.Label1.AutoSize = True
    Me.Label1.Location = New System.Drawing.Point(92, 24)
    Me.Label1.Name = "Label1"
    Me.Label1.Tag = "LabelFont"
    Me.Label1.Text = "Name:"
    Me.txtCharacterName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.txtCharacterName.Location = New System.Drawing.Point(92, 40)
    Me.txtCharacterName.Name = "txtCharacterName"
    Me.txtCharacterName.Size = New System.Drawing.Size(238, 20)
    Me.txtCharacterName.Tag = "TextFont"
    Me.Label9.AutoSize = True
    Me.Label9.Location = New System.Drawing.Point(92, 66)
    Me.Label9.Name = "Label9"
    Me.Label9.Tag = "LabelFont"
    Me.Label9.Text = "Age:"
    Me.txtAge.Location = New System.Drawing.Point(92, 82)
    Me.txtAge.Name = "txtAge"
    Me.txtAge.Size = New System.Drawing.Size(50, 20)
    Me.txtAge.Tag = "TextFont"
    Me.Label14.AutoSize = True
    Me.Label14.Location = New System.Drawing.Point(150, 66)
    Me.Label14.Name = "Label14"
    Me.Label14.Tag = "LabelFont"
    Me.Label14.Text = "Gender:"
    Me.GroupBox1.Controls.Add(Me.optGenderMale)
    Me.GroupBox1.Controls.Add(Me.optGenderFemale)
    Me.GroupBox1.Location = New System.Drawing.Point(150, 74)
    Me.GroupBox1.Name = "GroupBox1"
    Me.GroupBox1.Size = New System.Drawing.Size(140, 32)
    Me.optGenderMale.Location = New System.Drawing.Point(6, 10)
    Me.optGenderMale.Name = "optGenderMale"
    Me.optGenderMale.Size = New System.Drawing.Size(55, 18)
    Me.optGenderMale.Text = "Male"
    Me.optGenderFemale.Location = New System.Drawing.Point(66, 10)
    Me.optGenderFemale.Name = "optGenderFemale"
    Me.optGenderFemale.Size = New System.Drawing.Size(68, 18)
    Me.optGenderFemale.Text = "Female"
    Me.Label10.AutoSize = True
    Me.Label10.Location = New System.Drawing.Point(5, 110)
    Me.Label10.Name = "Label10"
    Me.Label10.Tag = "LabelFont"
    Me.Label10.Text = "Description:"
    Me.txtCharacterDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.txtCharacterDescription.Location = New System.Drawing.Point(5, 126)
    Me.txtCharacterDescription.Multiline = True
    Me.txtCharacterDescription.Name = "txtCharacterDescription"
    Me.txtCharacterDescription.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
    Me.txtCharacterDescription.Size = New System.Drawing.Size(325, 60)
    Me.txtCharacterDescription.Tag = "TextFont"
    Me.Label15.AutoSize = True
    Me.Label15.Location = New System.Drawing.Point(5, 190)
    Me.Label15.Name = "Label15"
    Me.Label15.Tag = "LabelFont"
    Me.Label15.Text = "Wants:"
    Me.txtCharacterWants.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.txtCharacterWants.Location = New System.Drawing.Point(5, 206)
    Me.txtCharacterWants.Multiline = True
    Me.txtCharacterWants.Name = "txtCharacterWants"
    Me.txtCharacterWants.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
    Me.txtCharacterWants.Size = New System.Drawing.Size(325, 45)
    Me.txtCharacterWants.Tag = "TextFont"
    Me.Label16.AutoSize = True
    Me.Label16.Location = New System.Drawing.Point(5, 255)
    Me.Label16.Name = "Label16"
    Me.Label16.Tag = "LabelFont"
    Me.Label16.Text = "Needs:"
    Me.txtCharacterNeeds.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.txtCharacterNeeds.Location = New System.Drawing.Point(5, 271)
    Me.txtCharacterNeeds.Multiline = True
    Me.txtCharacterNeeds.Name = "txtCharacterNeeds"
    Me.txtCharacterNeeds.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
    Me.txtCharacterNeeds.Size = New System.Drawing.Size(325, 45)
    Me.txtCharacterNeeds.Tag = "TextFont"
    Me.Label12.AutoSize = True
    Me.Label12.Location = New System.Drawing.Point(5, 320)
    Me.Label12.Name = "Label12"
    Me.Label12.Tag = "LabelFont"
    Me.Label12.Text = "Six Things That Need Fixing:"
    '
    'grdSixThings: three rows a thing (number, description, notes), one column
    '
    Me.grdSixThings.AllowUserToAddRows = False
    Me.grdSixThings.AllowUserToDeleteRows = False
    Me.grdSixThings.AllowUserToResizeRows = False
    Me.grdSixThings.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.grdSixThings.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
    Me.grdSixThings.ColumnHeadersVisible = False
    Me.grdSixThings.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.CharacterColumn})
    Me.grdSixThings.DefaultCellStyle.Font = New System.Drawing.Font("Tahoma", 8.25!)
    Me.grdSixThings.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
    Me.grdSixThings.Location = New System.Drawing.Point(5, 336)
    Me.grdSixThings.MultiSelect = False
    Me.grdSixThings.Name = "grdSixThings"
    Me.grdSixThings.RowHeadersVisible = False
    Me.grdSixThings.Size = New System.Drawing.Size(325, 130)
    Me.grdSixThings.VirtualMode = True
    Me.CharacterColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
    Me.CharacterColumn.Name = "CharacterColumn"
    Me.Label11.AutoSize = True
    Me.Label11.Location = New System.Drawing.Point(5, 470)
    Me.Label11.Name = "Label11"
    Me.Label11.Tag = "LabelFont"
    Me.Label11.Text = "Notes:"
    Me.txtCharacterNotes.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.txtCharacterNotes.Location = New System.Drawing.Point(5, 486)
    Me.txtCharacterNotes.Multiline = True
    Me.txtCharacterNotes.Name = "txtCharacterNotes"
    Me.txtCharacterNotes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
    Me.txtCharacterNotes.Size = New System.Drawing.Size(325, 60)
    Me.txtCharacterNotes.Tag = "TextFont"
    Me.Label13.AutoSize = True
    Me.Label13.Location = New System.Drawing.Point(5, 550)
    Me.Label13.Name = "Label13"
    Me.Label13.Tag = "LabelFont"
    Me.Label13.Text = "Attachments:"
    '
    'grdCharacterAttachments: two rows an attachment (picture and title, primary marker and description)
    '
    Me.grdCharacterAttachments.AllowDrop = True
    Me.grdCharacterAttachments.AllowUserToAddRows = False
    Me.grdCharacterAttachments.AllowUserToDeleteRows = False
    Me.grdCharacterAttachments.AllowUserToResizeRows = False
    Me.grdCharacterAttachments.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.grdCharacterAttachments.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
    Me.grdCharacterAttachments.ColumnHeadersVisible = False
    Me.grdCharacterAttachments.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ItemImage, Me.Info})
    Me.grdCharacterAttachments.DefaultCellStyle.Font = New System.Drawing.Font("Tahoma", 8.25!)
    Me.grdCharacterAttachments.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
    Me.grdCharacterAttachments.Location = New System.Drawing.Point(5, 566)
    Me.grdCharacterAttachments.MultiSelect = False
    Me.grdCharacterAttachments.Name = "grdCharacterAttachments"
    Me.grdCharacterAttachments.RowHeadersVisible = False
    Me.grdCharacterAttachments.Size = New System.Drawing.Size(325, 130)
    Me.grdCharacterAttachments.VirtualMode = True
    Me.ItemImage.DefaultCellStyle.NullValue = Nothing
    Me.ItemImage.ImageLayout = System.Windows.Forms.DataGridViewImageCellLayout.Zoom
    Me.ItemImage.Name = "ItemImage"
    Me.ItemImage.Width = 60
    Me.Info.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
    Me.Info.Name = "Info"
    Me.splCharacter.Location = New System.Drawing.Point(5, 560)
    Me.splCharacter.Name = "splCharacter"
    Me.splCharacter.Visible = False
    '
    'pnlLocation: the location detail; below 580 pixels of splBeats it keeps its minimum height and scrolls
    '
    Me.pnlLocation.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.pnlLocation.Controls.Add(Me.cmdPreviousLocation)
    Me.pnlLocation.Controls.Add(Me.cmdNextLocation)
    Me.pnlLocation.Controls.Add(Me.cmdCloseLocationDetail)
    Me.pnlLocation.Controls.Add(Me.picLocation)
    Me.pnlLocation.Controls.Add(Me.Label20)
    Me.pnlLocation.Controls.Add(Me.txtLocation)
    Me.pnlLocation.Controls.Add(Me.Label17)
    Me.pnlLocation.Controls.Add(Me.txtLocationDescription)
    Me.pnlLocation.Controls.Add(Me.Label22)
    Me.pnlLocation.Controls.Add(Me.txtLocationNotes)
    Me.pnlLocation.Controls.Add(Me.Label19)
    Me.pnlLocation.Controls.Add(Me.grdLocationAttachments)
    Me.pnlLocation.Location = New System.Drawing.Point(0, 23)
    Me.pnlLocation.MinimumSize = New System.Drawing.Size(0, 552)
    Me.pnlLocation.Name = "pnlLocation"
    Me.pnlLocation.Size = New System.Drawing.Size(335, 552)
    Me.pnlLocation.Visible = False
    Me.cmdPreviousLocation.Cursor = System.Windows.Forms.Cursors.Hand
    Me.cmdPreviousLocation.Location = New System.Drawing.Point(5, 3)
    Me.cmdPreviousLocation.Name = "cmdPreviousLocation"
    Me.cmdPreviousLocation.Size = New System.Drawing.Size(70, 16)
    Me.cmdPreviousLocation.Text = "< Previous"
    Me.cmdPreviousLocation.Visible = False
    Me.cmdNextLocation.Cursor = System.Windows.Forms.Cursors.Hand
    Me.cmdNextLocation.Location = New System.Drawing.Point(80, 3)
    Me.cmdNextLocation.Name = "cmdNextLocation"
    Me.cmdNextLocation.Size = New System.Drawing.Size(60, 16)
    Me.cmdNextLocation.Text = "Next >"
    Me.cmdNextLocation.Visible = False
    Me.cmdCloseLocationDetail.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cmdCloseLocationDetail.Cursor = System.Windows.Forms.Cursors.Hand
    Me.cmdCloseLocationDetail.Location = New System.Drawing.Point(270, 3)
    Me.cmdCloseLocationDetail.Name = "cmdCloseLocationDetail"
    Me.cmdCloseLocationDetail.Size = New System.Drawing.Size(60, 16)
    Me.cmdCloseLocationDetail.Text = "Close"
    Me.cmdCloseLocationDetail.TextAlign = System.Drawing.ContentAlignment.TopRight
    Me.picLocation.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.picLocation.Location = New System.Drawing.Point(5, 24)
    Me.picLocation.Name = "picLocation"
    Me.picLocation.Size = New System.Drawing.Size(80, 80)
    Me.picLocation.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
    Me.Label20.AutoSize = True
    Me.Label20.Location = New System.Drawing.Point(92, 24)
    Me.Label20.Name = "Label20"
    Me.Label20.Tag = "LabelFont"
    Me.Label20.Text = "Location:"
    Me.txtLocation.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.txtLocation.Location = New System.Drawing.Point(92, 40)
    Me.txtLocation.Name = "txtLocation"
    Me.txtLocation.Size = New System.Drawing.Size(238, 20)
    Me.txtLocation.Tag = "TextFont"
    Me.Label17.AutoSize = True
    Me.Label17.Location = New System.Drawing.Point(5, 110)
    Me.Label17.Name = "Label17"
    Me.Label17.Tag = "LabelFont"
    Me.Label17.Text = "Description:"
    Me.txtLocationDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.txtLocationDescription.Location = New System.Drawing.Point(5, 126)
    Me.txtLocationDescription.Multiline = True
    Me.txtLocationDescription.Name = "txtLocationDescription"
    Me.txtLocationDescription.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
    Me.txtLocationDescription.Size = New System.Drawing.Size(325, 100)
    Me.txtLocationDescription.Tag = "TextFont"
    Me.Label22.AutoSize = True
    Me.Label22.Location = New System.Drawing.Point(5, 230)
    Me.Label22.Name = "Label22"
    Me.Label22.Tag = "LabelFont"
    Me.Label22.Text = "Notes:"
    Me.txtLocationNotes.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.txtLocationNotes.Location = New System.Drawing.Point(5, 246)
    Me.txtLocationNotes.Multiline = True
    Me.txtLocationNotes.Name = "txtLocationNotes"
    Me.txtLocationNotes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
    Me.txtLocationNotes.Size = New System.Drawing.Size(325, 100)
    Me.txtLocationNotes.Tag = "TextFont"
    Me.Label19.AutoSize = True
    Me.Label19.Location = New System.Drawing.Point(5, 350)
    Me.Label19.Name = "Label19"
    Me.Label19.Tag = "LabelFont"
    Me.Label19.Text = "Attachments:"
    '
    'grdLocationAttachments: two rows an attachment, as grdCharacterAttachments
    '
    Me.grdLocationAttachments.AllowDrop = True
    Me.grdLocationAttachments.AllowUserToAddRows = False
    Me.grdLocationAttachments.AllowUserToDeleteRows = False
    Me.grdLocationAttachments.AllowUserToResizeRows = False
    Me.grdLocationAttachments.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.grdLocationAttachments.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
    Me.grdLocationAttachments.ColumnHeadersVisible = False
    Me.grdLocationAttachments.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewImageColumn2, Me.DataGridViewTextBoxColumn2})
    Me.grdLocationAttachments.DefaultCellStyle.Font = New System.Drawing.Font("Tahoma", 8.25!)
    Me.grdLocationAttachments.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
    Me.grdLocationAttachments.Location = New System.Drawing.Point(5, 366)
    Me.grdLocationAttachments.MultiSelect = False
    Me.grdLocationAttachments.Name = "grdLocationAttachments"
    Me.grdLocationAttachments.RowHeadersVisible = False
    Me.grdLocationAttachments.Size = New System.Drawing.Size(325, 180)
    Me.grdLocationAttachments.VirtualMode = True
    Me.DataGridViewImageColumn2.DefaultCellStyle.NullValue = Nothing
    Me.DataGridViewImageColumn2.ImageLayout = System.Windows.Forms.DataGridViewImageCellLayout.Zoom
    Me.DataGridViewImageColumn2.Name = "DataGridViewImageColumn2"
    Me.DataGridViewImageColumn2.Width = 60
    Me.DataGridViewTextBoxColumn2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
    Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
    '
    'splBoard: Panel1 holds the board and its list view; Panel2 the litter box (at most 300 wide)
    '
    Me.splBoard.AllowDrop = True
    Me.splBoard.Dock = System.Windows.Forms.DockStyle.Fill
    Me.splBoard.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
    Me.splBoard.Location = New System.Drawing.Point(0, 0)
    Me.splBoard.Name = "splBoard"
    Me.splBoard.Panel1.Controls.Add(Me.pnlBoardContainer)
    Me.splBoard.Panel2.Controls.Add(Me.sbrLitterBoxHorizontal)
    Me.splBoard.Panel2.Controls.Add(Me.sbrLitterBoxVertical)
    Me.splBoard.Panel2.Controls.Add(Me.lblLitterBox)
    Me.splBoard.Panel2.Controls.Add(Me.pnlLitterBox)
    Me.splBoard.Panel2MinSize = 0
    Me.splBoard.Size = New System.Drawing.Size(656, 400)
    Me.splBoard.SplitterDistance = 352
    '
    'pnlBoardContainer: pnlBoard scrolls under its bars; the list view parts and the big scene card share it
    '
    Me.pnlBoardContainer.AllowDrop = True
    Me.pnlBoardContainer.Controls.Add(Me.lblBoardTip)
    Me.pnlBoardContainer.Controls.Add(Me.sbrBigSceneHorizontal)
    Me.pnlBoardContainer.Controls.Add(Me.sbrBoardHorizontal)
    Me.pnlBoardContainer.Controls.Add(Me.sbrBoardVertical)
    Me.pnlBoardContainer.Controls.Add(Me.sbrListViewVertical)
    Me.pnlBoardContainer.Controls.Add(Me.pnlListViewOptions)
    Me.pnlBoardContainer.Controls.Add(Me.lblBoardListView)
    Me.pnlBoardContainer.Controls.Add(Me.pnlBoard)
    Me.pnlBoardContainer.Controls.Add(Me.pnlBoardListView)
    Me.pnlBoardContainer.Dock = System.Windows.Forms.DockStyle.Fill
    Me.pnlBoardContainer.Location = New System.Drawing.Point(0, 0)
    Me.pnlBoardContainer.Name = "pnlBoardContainer"
    Me.pnlBoardContainer.Size = New System.Drawing.Size(352, 400)
    Me.lblBoardTip.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.lblBoardTip.Cursor = System.Windows.Forms.Cursors.Hand
    Me.lblBoardTip.Image = Global.RensaVan.My.Resources.Images.cat
    Me.lblBoardTip.Location = New System.Drawing.Point(312, 2)
    Me.lblBoardTip.Name = "lblBoardTip"
    Me.lblBoardTip.Size = New System.Drawing.Size(21, 18)
    Me.sbrBigSceneHorizontal.Dock = System.Windows.Forms.DockStyle.Bottom
    Me.sbrBigSceneHorizontal.Location = New System.Drawing.Point(0, 383)
    Me.sbrBigSceneHorizontal.Name = "sbrBigSceneHorizontal"
    Me.sbrBigSceneHorizontal.Size = New System.Drawing.Size(352, 17)
    Me.sbrBigSceneHorizontal.Visible = False
    Me.sbrBoardHorizontal.Dock = System.Windows.Forms.DockStyle.Bottom
    Me.sbrBoardHorizontal.Location = New System.Drawing.Point(0, 383)
    Me.sbrBoardHorizontal.Name = "sbrBoardHorizontal"
    Me.sbrBoardHorizontal.Size = New System.Drawing.Size(335, 17)
    Me.sbrBoardVertical.Dock = System.Windows.Forms.DockStyle.Right
    Me.sbrBoardVertical.Location = New System.Drawing.Point(335, 0)
    Me.sbrBoardVertical.Name = "sbrBoardVertical"
    Me.sbrBoardVertical.Size = New System.Drawing.Size(17, 400)
    Me.lblBoardListView.BackColor = System.Drawing.Color.White
    Me.lblBoardListView.Dock = System.Windows.Forms.DockStyle.Top
    Me.lblBoardListView.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
    Me.lblBoardListView.Location = New System.Drawing.Point(0, 0)
    Me.lblBoardListView.Name = "lblBoardListView"
    Me.lblBoardListView.Size = New System.Drawing.Size(352, 20)
    Me.lblBoardListView.Text = "Board List View"
    Me.lblBoardListView.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    Me.lblBoardListView.Visible = False
    '
    'pnlListViewOptions: sort and filters of the list view
    '
    Me.pnlListViewOptions.BackColor = System.Drawing.Color.White
    Me.pnlListViewOptions.Controls.Add(Me.lblSort)
    Me.pnlListViewOptions.Controls.Add(Me.optBoardSortSceneOrder)
    Me.pnlListViewOptions.Controls.Add(Me.optBoardSortChronological)
    Me.pnlListViewOptions.Controls.Add(Me.lblBoardListViewTip)
    Me.pnlListViewOptions.Controls.Add(Me.Label21)
    Me.pnlListViewOptions.Controls.Add(Me.Label23)
    Me.pnlListViewOptions.Controls.Add(Me.lblFilterSelectedColor)
    Me.pnlListViewOptions.Controls.Add(Me.lblFilterColorDescription)
    Me.pnlListViewOptions.Controls.Add(Me.Label24)
    Me.pnlListViewOptions.Controls.Add(Me.cmbBoardFilterCharacter)
    Me.pnlListViewOptions.Controls.Add(Me.Label25)
    Me.pnlListViewOptions.Controls.Add(Me.cmbBoardFilterLocation)
    Me.pnlListViewOptions.Dock = System.Windows.Forms.DockStyle.Top
    Me.pnlListViewOptions.Location = New System.Drawing.Point(0, 20)
    Me.pnlListViewOptions.Name = "pnlListViewOptions"
    Me.pnlListViewOptions.Size = New System.Drawing.Size(352, 80)
    Me.pnlListViewOptions.Visible = False
    Me.lblSort.AutoSize = True
    Me.lblSort.Location = New System.Drawing.Point(3, 7)
    Me.lblSort.Name = "lblSort"
    Me.lblSort.Text = "Sort:"
    Me.optBoardSortSceneOrder.AutoSize = True
    Me.optBoardSortSceneOrder.Location = New System.Drawing.Point(40, 4)
    Me.optBoardSortSceneOrder.Name = "optBoardSortSceneOrder"
    Me.optBoardSortSceneOrder.Size = New System.Drawing.Size(100, 20)
    Me.optBoardSortSceneOrder.Text = "Scene Order"
    Me.optBoardSortChronological.AutoSize = True
    Me.optBoardSortChronological.Location = New System.Drawing.Point(150, 4)
    Me.optBoardSortChronological.Name = "optBoardSortChronological"
    Me.optBoardSortChronological.Size = New System.Drawing.Size(105, 20)
    Me.optBoardSortChronological.Text = "Chronological"
    Me.lblBoardListViewTip.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.lblBoardListViewTip.Cursor = System.Windows.Forms.Cursors.Hand
    Me.lblBoardListViewTip.Image = Global.RensaVan.My.Resources.Images.cat
    Me.lblBoardListViewTip.Location = New System.Drawing.Point(310, 4)
    Me.lblBoardListViewTip.Name = "lblBoardListViewTip"
    Me.lblBoardListViewTip.Size = New System.Drawing.Size(21, 18)
    Me.Label21.AutoSize = True
    Me.Label21.Location = New System.Drawing.Point(3, 31)
    Me.Label21.Name = "Label21"
    Me.Label21.Text = "Filter:"
    Me.Label23.AutoSize = True
    Me.Label23.Location = New System.Drawing.Point(45, 31)
    Me.Label23.Name = "Label23"
    Me.Label23.Text = "Color:"
    Me.lblFilterSelectedColor.BackColor = System.Drawing.Color.White
    Me.lblFilterSelectedColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.lblFilterSelectedColor.Cursor = System.Windows.Forms.Cursors.Hand
    Me.lblFilterSelectedColor.Location = New System.Drawing.Point(85, 29)
    Me.lblFilterSelectedColor.Name = "lblFilterSelectedColor"
    Me.lblFilterSelectedColor.Size = New System.Drawing.Size(20, 18)
    Me.lblFilterColorDescription.AutoSize = True
    Me.lblFilterColorDescription.Location = New System.Drawing.Point(110, 31)
    Me.lblFilterColorDescription.Name = "lblFilterColorDescription"
    Me.lblFilterColorDescription.Text = "No color selected."
    Me.Label24.AutoSize = True
    Me.Label24.Location = New System.Drawing.Point(3, 57)
    Me.Label24.Name = "Label24"
    Me.Label24.Text = "Character:"
    Me.CharactersBindingSource.DataSource = GetType(RensaVan.ScreenplayClasses.Character)
    Me.cmbBoardFilterCharacter.DataSource = Me.CharactersBindingSource
    Me.cmbBoardFilterCharacter.DisplayMember = "CharacterName"
    Me.cmbBoardFilterCharacter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cmbBoardFilterCharacter.Location = New System.Drawing.Point(65, 54)
    Me.cmbBoardFilterCharacter.Name = "cmbBoardFilterCharacter"
    Me.cmbBoardFilterCharacter.Size = New System.Drawing.Size(100, 21)
    Me.cmbBoardFilterCharacter.ValueMember = "CharacterID"
    Me.Label25.AutoSize = True
    Me.Label25.Location = New System.Drawing.Point(170, 57)
    Me.Label25.Name = "Label25"
    Me.Label25.Text = "Location:"
    Me.LocationBindingSource.DataSource = GetType(RensaVan.ScreenplayClasses.SceneLocation)
    Me.cmbBoardFilterLocation.DataSource = Me.LocationBindingSource
    Me.cmbBoardFilterLocation.DisplayMember = "Location"
    Me.cmbBoardFilterLocation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cmbBoardFilterLocation.Location = New System.Drawing.Point(225, 54)
    Me.cmbBoardFilterLocation.Name = "cmbBoardFilterLocation"
    Me.cmbBoardFilterLocation.Size = New System.Drawing.Size(105, 21)
    Me.cmbBoardFilterLocation.ValueMember = "SceneLocationID"
    '
    'sbrListViewVertical, pnlBoardListView: the list view scrolls from just below the options, behind them
    '
    Me.sbrListViewVertical.Dock = System.Windows.Forms.DockStyle.Right
    Me.sbrListViewVertical.Location = New System.Drawing.Point(335, 100)
    Me.sbrListViewVertical.Name = "sbrListViewVertical"
    Me.sbrListViewVertical.Size = New System.Drawing.Size(17, 300)
    Me.sbrListViewVertical.Visible = False
    Me.pnlBoardListView.AllowDrop = True
    Me.pnlBoardListView.Location = New System.Drawing.Point(0, 100)
    Me.pnlBoardListView.Name = "pnlBoardListView"
    Me.pnlBoardListView.Size = New System.Drawing.Size(335, 300)
    Me.pnlBoardListView.Visible = False
    Me.pnlBoard.AllowDrop = True
    Me.pnlBoard.Location = New System.Drawing.Point(0, 0)
    Me.pnlBoard.Name = "pnlBoard"
    Me.pnlBoard.Size = New System.Drawing.Size(335, 383)
    '
    'lblLitterBox, pnlLitterBox: the litter box scrolls under the label and its bars
    '
    Me.lblLitterBox.Dock = System.Windows.Forms.DockStyle.Top
    Me.lblLitterBox.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
    Me.lblLitterBox.Location = New System.Drawing.Point(0, 0)
    Me.lblLitterBox.Name = "lblLitterBox"
    Me.lblLitterBox.Size = New System.Drawing.Size(300, 25)
    Me.lblLitterBox.Text = "Litter Box"
    Me.lblLitterBox.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    Me.sbrLitterBoxVertical.Dock = System.Windows.Forms.DockStyle.Right
    Me.sbrLitterBoxVertical.Location = New System.Drawing.Point(283, 25)
    Me.sbrLitterBoxVertical.Name = "sbrLitterBoxVertical"
    Me.sbrLitterBoxVertical.Size = New System.Drawing.Size(17, 375)
    Me.sbrLitterBoxHorizontal.Dock = System.Windows.Forms.DockStyle.Bottom
    Me.sbrLitterBoxHorizontal.Location = New System.Drawing.Point(0, 383)
    Me.sbrLitterBoxHorizontal.Name = "sbrLitterBoxHorizontal"
    Me.sbrLitterBoxHorizontal.Size = New System.Drawing.Size(283, 17)
    Me.pnlLitterBox.AllowDrop = True
    Me.pnlLitterBox.Location = New System.Drawing.Point(0, 25)
    Me.pnlLitterBox.Name = "pnlLitterBox"
    Me.pnlLitterBox.Size = New System.Drawing.Size(279, 358)
    '
    'pnlGeneralNotesContainer: pnlGeneralNotes scrolls under its bars
    '
    Me.pnlGeneralNotesContainer.Controls.Add(Me.sbrGeneralNoteHorizontal)
    Me.pnlGeneralNotesContainer.Controls.Add(Me.sbrGeneralNotesVertical)
    Me.pnlGeneralNotesContainer.Controls.Add(Me.pnlGeneralNotes)
    Me.pnlGeneralNotesContainer.Dock = System.Windows.Forms.DockStyle.Fill
    Me.pnlGeneralNotesContainer.Location = New System.Drawing.Point(0, 0)
    Me.pnlGeneralNotesContainer.Name = "pnlGeneralNotesContainer"
    Me.pnlGeneralNotesContainer.Size = New System.Drawing.Size(1000, 153)
    Me.sbrGeneralNoteHorizontal.Dock = System.Windows.Forms.DockStyle.Bottom
    Me.sbrGeneralNoteHorizontal.Location = New System.Drawing.Point(0, 136)
    Me.sbrGeneralNoteHorizontal.Name = "sbrGeneralNoteHorizontal"
    Me.sbrGeneralNoteHorizontal.Size = New System.Drawing.Size(983, 17)
    Me.sbrGeneralNotesVertical.Dock = System.Windows.Forms.DockStyle.Right
    Me.sbrGeneralNotesVertical.Location = New System.Drawing.Point(983, 0)
    Me.sbrGeneralNotesVertical.Name = "sbrGeneralNotesVertical"
    Me.sbrGeneralNotesVertical.Size = New System.Drawing.Size(17, 153)
    Me.pnlGeneralNotes.Location = New System.Drawing.Point(0, 0)
    Me.pnlGeneralNotes.AllowDrop = True
    Me.pnlGeneralNotes.Name = "pnlGeneralNotes"
    Me.pnlGeneralNotes.Size = New System.Drawing.Size(983, 136)
    '
    'Timer1: the auto tip while the logline, the beats or a scene card is active
    '
    Me.Timer1.Interval = 600000
    '
    'Timer2: the one-time upgrade notice and tour, started by frmMain_Load once the window is up
    '
    Me.Timer2.Interval = 2000
    '
    'frmMain
    '
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
    Me.BackColor = System.Drawing.Color.DimGray
    Me.ClientSize = New System.Drawing.Size(1000, 700)
    Me.Controls.Add(Me.lblCloseScreenplay)
    Me.Controls.Add(Me.splLogline)
    Me.Controls.Add(Me.ToolStrip1)
    Me.Controls.Add(Me.MenuStrip1)
    Me.MainMenuStrip = Me.MenuStrip1
    Me.Name = "frmMain"
    Me.Text = "RensaVan"
    Me.optBeats.Checked = True
    Me.MenuStrip1.ResumeLayout(False)
    Me.MenuStrip1.PerformLayout()
    Me.ToolStrip1.ResumeLayout(False)
    Me.ToolStrip1.PerformLayout()
    Me.splLogline.Panel1.ResumeLayout(False)
    Me.splLogline.Panel1.PerformLayout()
    Me.splLogline.Panel2.ResumeLayout(False)
    Me.splLogline.ResumeLayout(False)
    Me.splGeneralNotes.Panel1.ResumeLayout(False)
    Me.splGeneralNotes.Panel2.ResumeLayout(False)
    Me.splGeneralNotes.ResumeLayout(False)
    Me.splBeats.Panel1.ResumeLayout(False)
    Me.splBeats.Panel2.ResumeLayout(False)
    Me.splBeats.ResumeLayout(False)
    Me.pnlCharacter.ResumeLayout(False)
    Me.pnlCharacter.PerformLayout()
    Me.GroupBox1.ResumeLayout(False)
    Me.pnlLocation.ResumeLayout(False)
    Me.pnlLocation.PerformLayout()
    Me.splBoard.Panel1.ResumeLayout(False)
    Me.splBoard.Panel2.ResumeLayout(False)
    Me.splBoard.ResumeLayout(False)
    Me.pnlBoardContainer.ResumeLayout(False)
    Me.pnlListViewOptions.ResumeLayout(False)
    Me.pnlListViewOptions.PerformLayout()
    Me.pnlGeneralNotesContainer.ResumeLayout(False)
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub

End Class
