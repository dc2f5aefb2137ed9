<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents mnuNewFile As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuOpenFile As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents pbarsave As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuSaveFile As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSaveFileAs As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuCloseFile As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents pbarFile2 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuImportSonar2 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents pbarFile As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuQuit As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuAddWork As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuEditWork As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuDeleteWork As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents pbarMid As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuFindWork As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFindNextWork As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuWorks As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuAddMarket As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuViewMarket As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuDeleteMarket As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuMarkets As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuAddSub As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuListAllSubs As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuViewSub As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuViewSubByMarket As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuDeleteSub As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSubs As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents cmdAbout As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuHelpHelp As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSonarPage As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSpacejock As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuWritingArticles As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuHelp As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MainMenu1 As System.Windows.Forms.MenuStrip
    Public WithEvents TimerUpdate As System.Windows.Forms.Timer
    Public WithEvents _ListView1_ColumnHeader_1 As System.Windows.Forms.ColumnHeader
    Public WithEvents _ListView1_ColumnHeader_2 As System.Windows.Forms.ColumnHeader
    Public WithEvents _ListView1_ColumnHeader_3 As System.Windows.Forms.ColumnHeader
    Public WithEvents _ListView1_ColumnHeader_4 As System.Windows.Forms.ColumnHeader
    Public WithEvents _ListView1_ColumnHeader_5 As System.Windows.Forms.ColumnHeader
    Public WithEvents _ListView1_ColumnHeader_6 As System.Windows.Forms.ColumnHeader
    Public WithEvents _ListView1_ColumnHeader_7 As System.Windows.Forms.ColumnHeader
    Public WithEvents _ListView1_ColumnHeader_8 As System.Windows.Forms.ColumnHeader
    Public WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Friend WithEvents PrintListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuUtil As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents pbarx As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuImport As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuAboutImport As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuBackupData As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewLogFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmbFilter As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents tsbStatus As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents CheckForUpdateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BetaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CheckForBetaUpdateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewLogFileToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RegisterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenSettingsFolderToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.MainMenu1 = New System.Windows.Forms.MenuStrip
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuNewFile = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuOpenFile = New System.Windows.Forms.ToolStripMenuItem
        Me.pbarsave = New System.Windows.Forms.ToolStripSeparator
        Me.mnuSaveFile = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSaveFileAs = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCloseFile = New System.Windows.Forms.ToolStripMenuItem
        Me.pbarFile2 = New System.Windows.Forms.ToolStripSeparator
        Me.PrintListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExportListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuImportSonar2 = New System.Windows.Forms.ToolStripMenuItem
        Me.pbarFile = New System.Windows.Forms.ToolStripSeparator
        Me.mnuQuit = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuWorks = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAddWork = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEditWork = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDeleteWork = New System.Windows.Forms.ToolStripMenuItem
        Me.pbarMid = New System.Windows.Forms.ToolStripSeparator
        Me.mnuFindWork = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFindNextWork = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMarkets = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAddMarket = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuViewMarket = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDeleteMarket = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSubs = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAddSub = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuListAllSubs = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuViewSub = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuViewSubByMarket = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDeleteSub = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuUtil = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuImport = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAboutImport = New System.Windows.Forms.ToolStripMenuItem
        Me.pbarx = New System.Windows.Forms.ToolStripSeparator
        Me.mnuBackupData = New System.Windows.Forms.ToolStripMenuItem
        Me.ViewLogFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OpenSettingsFolderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.CheckForUpdateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.BetaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ViewLogFileToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.CheckForBetaUpdateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem
        Me.cmdAbout = New System.Windows.Forms.ToolStripMenuItem
        Me.RegisterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelpHelp = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuSonarPage = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSpacejock = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuWritingArticles = New System.Windows.Forms.ToolStripMenuItem
        Me.cmbFilter = New System.Windows.Forms.ToolStripComboBox
        Me.TimerUpdate = New System.Windows.Forms.Timer(Me.components)
        Me.ListView1 = New System.Windows.Forms.ListView
        Me._ListView1_ColumnHeader_1 = New System.Windows.Forms.ColumnHeader
        Me._ListView1_ColumnHeader_2 = New System.Windows.Forms.ColumnHeader
        Me._ListView1_ColumnHeader_3 = New System.Windows.Forms.ColumnHeader
        Me._ListView1_ColumnHeader_4 = New System.Windows.Forms.ColumnHeader
        Me._ListView1_ColumnHeader_5 = New System.Windows.Forms.ColumnHeader
        Me._ListView1_ColumnHeader_6 = New System.Windows.Forms.ColumnHeader
        Me._ListView1_ColumnHeader_7 = New System.Windows.Forms.ColumnHeader
        Me._ListView1_ColumnHeader_8 = New System.Windows.Forms.ColumnHeader
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.tsbStatus = New System.Windows.Forms.ToolStripStatusLabel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.MainMenu1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuWorks, Me.mnuMarkets, Me.mnuSubs, Me.mnuUtil, Me.mnuHelp, Me.cmbFilter})
        Me.MainMenu1.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.MainMenu1.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu1.Name = "MainMenu1"
        Me.MainMenu1.Size = New System.Drawing.Size(668, 30)
        Me.MainMenu1.TabIndex = 2
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNewFile, Me.mnuOpenFile, Me.pbarsave, Me.mnuSaveFile, Me.mnuSaveFileAs, Me.mnuCloseFile, Me.pbarFile2, Me.PrintListToolStripMenuItem, Me.ExportListToolStripMenuItem, Me.ToolStripSeparator1, Me.mnuImportSonar2, Me.pbarFile, Me.mnuQuit})
        Me.mnuFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(43, 26)
        Me.mnuFile.Text = "File"
        '
        'mnuNewFile
        '
        Me.mnuNewFile.Name = "mnuNewFile"
        Me.mnuNewFile.Size = New System.Drawing.Size(247, 22)
        Me.mnuNewFile.Text = "New"
        '
        'mnuOpenFile
        '
        Me.mnuOpenFile.Name = "mnuOpenFile"
        Me.mnuOpenFile.Size = New System.Drawing.Size(247, 22)
        Me.mnuOpenFile.Text = "Open"
        '
        'pbarsave
        '
        Me.pbarsave.Name = "pbarsave"
        Me.pbarsave.Size = New System.Drawing.Size(244, 6)
        '
        'mnuSaveFile
        '
        Me.mnuSaveFile.Name = "mnuSaveFile"
        Me.mnuSaveFile.Size = New System.Drawing.Size(247, 22)
        Me.mnuSaveFile.Text = "Save"
        '
        'mnuSaveFileAs
        '
        Me.mnuSaveFileAs.Name = "mnuSaveFileAs"
        Me.mnuSaveFileAs.Size = New System.Drawing.Size(247, 22)
        Me.mnuSaveFileAs.Text = "Save As ..."
        '
        'mnuCloseFile
        '
        Me.mnuCloseFile.Name = "mnuCloseFile"
        Me.mnuCloseFile.Size = New System.Drawing.Size(247, 22)
        Me.mnuCloseFile.Text = "Close"
        '
        'pbarFile2
        '
        Me.pbarFile2.Name = "pbarFile2"
        Me.pbarFile2.Size = New System.Drawing.Size(244, 6)
        '
        'PrintListToolStripMenuItem
        '
        Me.PrintListToolStripMenuItem.Name = "PrintListToolStripMenuItem"
        Me.PrintListToolStripMenuItem.Size = New System.Drawing.Size(247, 22)
        Me.PrintListToolStripMenuItem.Text = "Print List"
        '
        'ExportListToolStripMenuItem
        '
        Me.ExportListToolStripMenuItem.Name = "ExportListToolStripMenuItem"
        Me.ExportListToolStripMenuItem.Size = New System.Drawing.Size(247, 22)
        Me.ExportListToolStripMenuItem.Text = "Export List"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(244, 6)
        '
        'mnuImportSonar2
        '
        Me.mnuImportSonar2.Name = "mnuImportSonar2"
        Me.mnuImportSonar2.Size = New System.Drawing.Size(247, 22)
        Me.mnuImportSonar2.Text = "Convert Sonar2 Database"
        '
        'pbarFile
        '
        Me.pbarFile.Name = "pbarFile"
        Me.pbarFile.Size = New System.Drawing.Size(244, 6)
        '
        'mnuQuit
        '
        Me.mnuQuit.Name = "mnuQuit"
        Me.mnuQuit.Size = New System.Drawing.Size(247, 22)
        Me.mnuQuit.Text = "Exit"
        '
        'mnuWorks
        '
        Me.mnuWorks.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAddWork, Me.mnuEditWork, Me.mnuDeleteWork, Me.pbarMid, Me.mnuFindWork, Me.mnuFindNextWork})
        Me.mnuWorks.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuWorks.Name = "mnuWorks"
        Me.mnuWorks.Size = New System.Drawing.Size(65, 26)
        Me.mnuWorks.Text = "Works"
        '
        'mnuAddWork
        '
        Me.mnuAddWork.Name = "mnuAddWork"
        Me.mnuAddWork.Size = New System.Drawing.Size(207, 22)
        Me.mnuAddWork.Text = "Add"
        '
        'mnuEditWork
        '
        Me.mnuEditWork.Name = "mnuEditWork"
        Me.mnuEditWork.Size = New System.Drawing.Size(207, 22)
        Me.mnuEditWork.Text = "List"
        '
        'mnuDeleteWork
        '
        Me.mnuDeleteWork.Name = "mnuDeleteWork"
        Me.mnuDeleteWork.Size = New System.Drawing.Size(207, 22)
        Me.mnuDeleteWork.Text = "Delete a work"
        '
        'pbarMid
        '
        Me.pbarMid.Name = "pbarMid"
        Me.pbarMid.Size = New System.Drawing.Size(204, 6)
        '
        'mnuFindWork
        '
        Me.mnuFindWork.Name = "mnuFindWork"
        Me.mnuFindWork.Size = New System.Drawing.Size(207, 22)
        Me.mnuFindWork.Text = "Find (F3)"
        '
        'mnuFindNextWork
        '
        Me.mnuFindNextWork.Name = "mnuFindNextWork"
        Me.mnuFindNextWork.Size = New System.Drawing.Size(207, 22)
        Me.mnuFindNextWork.Text = "Find Next (Shift+F3)"
        '
        'mnuMarkets
        '
        Me.mnuMarkets.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAddMarket, Me.mnuViewMarket, Me.mnuDeleteMarket})
        Me.mnuMarkets.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuMarkets.Name = "mnuMarkets"
        Me.mnuMarkets.Size = New System.Drawing.Size(74, 26)
        Me.mnuMarkets.Text = "Markets"
        '
        'mnuAddMarket
        '
        Me.mnuAddMarket.Name = "mnuAddMarket"
        Me.mnuAddMarket.Size = New System.Drawing.Size(180, 22)
        Me.mnuAddMarket.Text = "Add"
        '
        'mnuViewMarket
        '
        Me.mnuViewMarket.Name = "mnuViewMarket"
        Me.mnuViewMarket.Size = New System.Drawing.Size(180, 22)
        Me.mnuViewMarket.Text = "List"
        '
        'mnuDeleteMarket
        '
        Me.mnuDeleteMarket.Name = "mnuDeleteMarket"
        Me.mnuDeleteMarket.Size = New System.Drawing.Size(180, 22)
        Me.mnuDeleteMarket.Text = "Delete a market"
        '
        'mnuSubs
        '
        Me.mnuSubs.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAddSub, Me.mnuListAllSubs, Me.mnuViewSub, Me.mnuViewSubByMarket, Me.mnuDeleteSub})
        Me.mnuSubs.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuSubs.Name = "mnuSubs"
        Me.mnuSubs.Size = New System.Drawing.Size(106, 26)
        Me.mnuSubs.Text = "Submissions"
        '
        'mnuAddSub
        '
        Me.mnuAddSub.Name = "mnuAddSub"
        Me.mnuAddSub.Size = New System.Drawing.Size(210, 22)
        Me.mnuAddSub.Text = "Add"
        '
        'mnuListAllSubs
        '
        Me.mnuListAllSubs.Name = "mnuListAllSubs"
        Me.mnuListAllSubs.Size = New System.Drawing.Size(210, 22)
        Me.mnuListAllSubs.Text = "List All"
        '
        'mnuViewSub
        '
        Me.mnuViewSub.Name = "mnuViewSub"
        Me.mnuViewSub.Size = New System.Drawing.Size(210, 22)
        Me.mnuViewSub.Text = "List by work"
        '
        'mnuViewSubByMarket
        '
        Me.mnuViewSubByMarket.Name = "mnuViewSubByMarket"
        Me.mnuViewSubByMarket.Size = New System.Drawing.Size(210, 22)
        Me.mnuViewSubByMarket.Text = "List by market"
        '
        'mnuDeleteSub
        '
        Me.mnuDeleteSub.Name = "mnuDeleteSub"
        Me.mnuDeleteSub.Size = New System.Drawing.Size(210, 22)
        Me.mnuDeleteSub.Text = "Delete a submission"
        '
        'mnuUtil
        '
        Me.mnuUtil.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuImport, Me.mnuAboutImport, Me.pbarx, Me.mnuBackupData, Me.ViewLogFileToolStripMenuItem, Me.OpenSettingsFolderToolStripMenuItem, Me.ToolStripSeparator3, Me.CheckForUpdateToolStripMenuItem, Me.BetaToolStripMenuItem})
        Me.mnuUtil.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuUtil.Name = "mnuUtil"
        Me.mnuUtil.Size = New System.Drawing.Size(58, 26)
        Me.mnuUtil.Text = "Tools"
        '
        'mnuImport
        '
        Me.mnuImport.Name = "mnuImport"
        Me.mnuImport.Size = New System.Drawing.Size(235, 22)
        Me.mnuImport.Text = "Import Submission Data"
        Me.mnuImport.ToolTipText = "Imports a CSV or TXT file with one submission per line. See the manual for precise" & _
            " details."
        '
        'mnuAboutImport
        '
        Me.mnuAboutImport.Name = "mnuAboutImport"
        Me.mnuAboutImport.Size = New System.Drawing.Size(235, 22)
        Me.mnuAboutImport.Text = "About importing"
        '
        'pbarx
        '
        Me.pbarx.Name = "pbarx"
        Me.pbarx.Size = New System.Drawing.Size(232, 6)
        '
        'mnuBackupData
        '
        Me.mnuBackupData.Name = "mnuBackupData"
        Me.mnuBackupData.Size = New System.Drawing.Size(235, 22)
        Me.mnuBackupData.Text = "Backup Data"
        '
        'ViewLogFileToolStripMenuItem
        '
        Me.ViewLogFileToolStripMenuItem.Name = "ViewLogFileToolStripMenuItem"
        Me.ViewLogFileToolStripMenuItem.Size = New System.Drawing.Size(235, 22)
        Me.ViewLogFileToolStripMenuItem.Text = "View Log File"
        '
        'OpenSettingsFolderToolStripMenuItem
        '
        Me.OpenSettingsFolderToolStripMenuItem.Name = "OpenSettingsFolderToolStripMenuItem"
        Me.OpenSettingsFolderToolStripMenuItem.Size = New System.Drawing.Size(235, 22)
        Me.OpenSettingsFolderToolStripMenuItem.Text = "Open Settings Folder"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(232, 6)
        '
        'CheckForUpdateToolStripMenuItem
        '
        Me.CheckForUpdateToolStripMenuItem.Name = "CheckForUpdateToolStripMenuItem"
        Me.CheckForUpdateToolStripMenuItem.Size = New System.Drawing.Size(235, 22)
        Me.CheckForUpdateToolStripMenuItem.Text = "Check for Update"
        '
        'BetaToolStripMenuItem
        '
        Me.BetaToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ViewLogFileToolStripMenuItem1, Me.CheckForBetaUpdateToolStripMenuItem})
        Me.BetaToolStripMenuItem.Name = "BetaToolStripMenuItem"
        Me.BetaToolStripMenuItem.Size = New System.Drawing.Size(235, 22)
        Me.BetaToolStripMenuItem.Text = "Debug"
        '
        'ViewLogFileToolStripMenuItem1
        '
        Me.ViewLogFileToolStripMenuItem1.Name = "ViewLogFileToolStripMenuItem1"
        Me.ViewLogFileToolStripMenuItem1.Size = New System.Drawing.Size(226, 22)
        Me.ViewLogFileToolStripMenuItem1.Text = "View Log File"
        '
        'CheckForBetaUpdateToolStripMenuItem
        '
        Me.CheckForBetaUpdateToolStripMenuItem.Name = "CheckForBetaUpdateToolStripMenuItem"
        Me.CheckForBetaUpdateToolStripMenuItem.Size = New System.Drawing.Size(226, 22)
        Me.CheckForBetaUpdateToolStripMenuItem.Text = "Check for Beta Update"
        '
        'mnuHelp
        '
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdAbout, Me.RegisterToolStripMenuItem, Me.mnuHelpHelp, Me.ToolStripSeparator2, Me.mnuSonarPage, Me.mnuSpacejock, Me.mnuWritingArticles})
        Me.mnuHelp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Size = New System.Drawing.Size(50, 26)
        Me.mnuHelp.Text = "Help"
        '
        'cmdAbout
        '
        Me.cmdAbout.Name = "cmdAbout"
        Me.cmdAbout.Size = New System.Drawing.Size(316, 22)
        Me.cmdAbout.Text = "About"
        '
        'RegisterToolStripMenuItem
        '
        Me.RegisterToolStripMenuItem.Name = "RegisterToolStripMenuItem"
        Me.RegisterToolStripMenuItem.Size = New System.Drawing.Size(316, 22)
        Me.RegisterToolStripMenuItem.Text = "Register Sonar"
        '
        'mnuHelpHelp
        '
        Me.mnuHelpHelp.Name = "mnuHelpHelp"
        Me.mnuHelpHelp.Size = New System.Drawing.Size(316, 22)
        Me.mnuHelpHelp.Text = "Manual"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(313, 6)
        '
        'mnuSonarPage
        '
        Me.mnuSonarPage.Name = "mnuSonarPage"
        Me.mnuSonarPage.Size = New System.Drawing.Size(316, 22)
        Me.mnuSonarPage.Text = "Sonar Home Page"
        '
        'mnuSpacejock
        '
        Me.mnuSpacejock.Name = "mnuSpacejock"
        Me.mnuSpacejock.Size = New System.Drawing.Size(316, 22)
        Me.mnuSpacejock.Text = "Bluefin Apps website"
        '
        'mnuWritingArticles
        '
        Me.mnuWritingArticles.Name = "mnuWritingArticles"
        Me.mnuWritingArticles.Size = New System.Drawing.Size(316, 22)
        Me.mnuWritingArticles.Text = "Articles on writing, editing, submitting"
        '
        'cmbFilter
        '
        Me.cmbFilter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFilter.FlatStyle = System.Windows.Forms.FlatStyle.Standard
        Me.cmbFilter.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbFilter.Name = "cmbFilter"
        Me.cmbFilter.Size = New System.Drawing.Size(141, 26)
        '
        'TimerUpdate
        '
        Me.TimerUpdate.Interval = 5000
        '
        'ListView1
        '
        Me.ListView1.BackColor = System.Drawing.SystemColors.Window
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me._ListView1_ColumnHeader_1, Me._ListView1_ColumnHeader_2, Me._ListView1_ColumnHeader_3, Me._ListView1_ColumnHeader_4, Me._ListView1_ColumnHeader_5, Me._ListView1_ColumnHeader_6, Me._ListView1_ColumnHeader_7, Me._ListView1_ColumnHeader_8})
        Me.ListView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListView1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ListView1.FullRowSelect = True
        Me.ListView1.GridLines = True
        Me.ListView1.HideSelection = False
        Me.ListView1.Location = New System.Drawing.Point(4, 4)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(660, 403)
        Me.ListView1.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.ListView1.TabIndex = 0
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        '_ListView1_ColumnHeader_1
        '
        Me._ListView1_ColumnHeader_1.Text = "Title"
        Me._ListView1_ColumnHeader_1.Width = 198
        '
        '_ListView1_ColumnHeader_2
        '
        Me._ListView1_ColumnHeader_2.Text = "Date"
        Me._ListView1_ColumnHeader_2.Width = 93
        '
        '_ListView1_ColumnHeader_3
        '
        Me._ListView1_ColumnHeader_3.Text = "Details"
        Me._ListView1_ColumnHeader_3.Width = 170
        '
        '_ListView1_ColumnHeader_4
        '
        Me._ListView1_ColumnHeader_4.Text = "Sold"
        Me._ListView1_ColumnHeader_4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me._ListView1_ColumnHeader_4.Width = 170
        '
        '_ListView1_ColumnHeader_5
        '
        Me._ListView1_ColumnHeader_5.Text = "Published"
        Me._ListView1_ColumnHeader_5.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me._ListView1_ColumnHeader_5.Width = 170
        '
        '_ListView1_ColumnHeader_6
        '
        Me._ListView1_ColumnHeader_6.Text = "Income"
        Me._ListView1_ColumnHeader_6.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me._ListView1_ColumnHeader_6.Width = 170
        '
        '_ListView1_ColumnHeader_7
        '
        Me._ListView1_ColumnHeader_7.Text = "Words"
        Me._ListView1_ColumnHeader_7.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me._ListView1_ColumnHeader_7.Width = 106
        '
        '_ListView1_ColumnHeader_8
        '
        Me._ListView1_ColumnHeader_8.Text = "Genre/Category"
        Me._ListView1_ColumnHeader_8.Width = 170
        '
        'PrintDialog1
        '
        Me.PrintDialog1.UseEXDialog = True
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbStatus})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 441)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(668, 23)
        Me.StatusStrip1.TabIndex = 3
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'tsbStatus
        '
        Me.tsbStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsbStatus.Name = "tsbStatus"
        Me.tsbStatus.Size = New System.Drawing.Size(653, 18)
        Me.tsbStatus.Spring = True
        Me.tsbStatus.Text = "Sonar 3"
        Me.tsbStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.ListView1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 30)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(4)
        Me.Panel1.Size = New System.Drawing.Size(668, 411)
        Me.Panel1.TabIndex = 4
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(668, 464)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.MainMenu1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(11, 30)
        Me.MinimumSize = New System.Drawing.Size(676, 494)
        Me.Name = "frmMain"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Sonar3 - The Submission Tracker"
        Me.MainMenu1.ResumeLayout(False)
        Me.MainMenu1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
