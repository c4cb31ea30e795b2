#Region " Imports "


Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Threading

#End Region

#Region " norleZo.nGeneration.WinForm.frmMain "

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMain))
        Me.imgTree = New System.Windows.Forms.ImageList(Me.components)
        Me.progressGenerate = New System.Windows.Forms.ProgressBar
        Me.TableNameAdapter = New System.Data.SqlClient.SqlDataAdapter
        Me.SqlSelectCommand1 = New System.Data.SqlClient.SqlCommand
        Me.Connection = New System.Data.SqlClient.SqlConnection
        Me.TableDetailsAdapter = New System.Data.SqlClient.SqlDataAdapter
        Me.SqlSelectCommand2 = New System.Data.SqlClient.SqlCommand
        Me.TableForeignKeysAdapter = New System.Data.SqlClient.SqlDataAdapter
        Me.SqlSelectCommand3 = New System.Data.SqlClient.SqlCommand
        Me.TableIndexesAdapter = New System.Data.SqlClient.SqlDataAdapter
        Me.SqlSelectCommand4 = New System.Data.SqlClient.SqlCommand
        Me.StatusBar1 = New System.Windows.Forms.StatusBar
        Me.statusMessage = New System.Windows.Forms.StatusBarPanel
        Me.timerLoad = New System.Windows.Forms.Timer(Me.components)
        Me.DatabaseAdapter = New System.Data.SqlClient.SqlDataAdapter
        Me.DatabaseSelect = New System.Data.SqlClient.SqlCommand
        Me.SqlConnection1 = New System.Data.SqlClient.SqlConnection
        Me.toolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.timerClose = New System.Windows.Forms.Timer(Me.components)
        Me.old_mnuTree = New System.Windows.Forms.ContextMenu
        Me.old_mnuTreeGenerate = New System.Windows.Forms.MenuItem
        Me.SandBarManager1 = New TD.SandBar.SandBarManager
        Me.bottomSandBarDock = New TD.SandBar.ToolBarContainer
        Me.leftSandBarDock = New TD.SandBar.ToolBarContainer
        Me.rightSandBarDock = New TD.SandBar.ToolBarContainer
        Me.topSandBarDock = New TD.SandBar.ToolBarContainer
        Me.mnuMain = New TD.SandBar.MenuBar
        Me.mnuFile = New TD.SandBar.MenuBarItem
        Me.mnuFileNew = New TD.SandBar.MenuButtonItem
        Me.mnuFileOpen = New TD.SandBar.MenuButtonItem
        Me.mnuFileClose = New TD.SandBar.MenuButtonItem
        Me.mnuFileSave = New TD.SandBar.MenuButtonItem
        Me.mnuFileSaveAs = New TD.SandBar.MenuButtonItem
        Me.mnuFileExit = New TD.SandBar.MenuButtonItem
        Me.mnuView = New TD.SandBar.MenuBarItem
        Me.mnuViewServerExplorer = New TD.SandBar.MenuButtonItem
        Me.mnuViewErrors = New TD.SandBar.MenuButtonItem
        Me.mnuViewWarnings = New TD.SandBar.MenuButtonItem
        Me.mnuFormat = New TD.SandBar.MenuBarItem
        Me.mnuFormatProperNaming = New TD.SandBar.MenuButtonItem
        Me.mnuFormatNamingMicrosoftFormat = New TD.SandBar.MenuButtonItem
        Me.mnuFormatNamingCPlusPlusFormat = New TD.SandBar.MenuButtonItem
        Me.mnuFormatNamingOriginalFormat = New TD.SandBar.MenuButtonItem
        Me.mnuFormatNamingStoredProcedure = New TD.SandBar.MenuButtonItem
        Me.mnuProject = New TD.SandBar.MenuBarItem
        Me.mnuProjectGenerate = New TD.SandBar.MenuButtonItem
        Me.mnuProjectStop = New TD.SandBar.MenuButtonItem
        Me.mnuProjectPause = New TD.SandBar.MenuButtonItem
        Me.mnuProjectBuild = New TD.SandBar.MenuButtonItem
        Me.mnuProjectBuildSolution = New TD.SandBar.MenuButtonItem
        Me.mnuProjectProperties = New TD.SandBar.MenuButtonItem
        Me.mnuDatabase = New TD.SandBar.MenuBarItem
        Me.mnuDatabaseRefresh = New TD.SandBar.MenuButtonItem
        Me.mnuDatabaseChangeConnection = New TD.SandBar.MenuButtonItem
        Me.mnuDatabaseStop = New TD.SandBar.MenuButtonItem
        Me.mnuDatabasePause = New TD.SandBar.MenuButtonItem
        Me.mnuHelp = New TD.SandBar.MenuBarItem
        Me.mnuHelpHelp = New TD.SandBar.MenuButtonItem
        Me.mnuHelpProblem = New TD.SandBar.MenuButtonItem
        Me.mnuHelpFeature = New TD.SandBar.MenuButtonItem
        Me.mnuHelpRegister = New TD.SandBar.MenuButtonItem
        Me.mnuHelpCheckForUpdate = New TD.SandBar.MenuButtonItem
        Me.mnuHelpAbout = New TD.SandBar.MenuButtonItem
        Me.mnuTable = New TD.SandBar.MenuBarItem
        Me.mnuTableGenerate = New TD.SandBar.MenuButtonItem
        Me.mnuTableProperties = New TD.SandBar.MenuButtonItem
        Me.mnuColumn = New TD.SandBar.ContextMenuBarItem
        Me.mnuColumnProperties = New TD.SandBar.MenuButtonItem
        Me.conDatabase = New TD.SandBar.ContextMenuBarItem
        Me.conDatabaseRefresh = New TD.SandBar.MenuButtonItem
        Me.conDatabaseChangeConnection = New TD.SandBar.MenuButtonItem
        Me.conDatabaseGenerate = New TD.SandBar.MenuButtonItem
        Me.conDatabaseProperties = New TD.SandBar.MenuButtonItem
        Me.cboHelp = New TD.SandBar.ComboBoxItem
        Me.imgMenu256 = New System.Windows.Forms.ImageList(Me.components)
        Me.toolMain = New TD.SandBar.ToolBar
        Me.btnSave = New TD.SandBar.ButtonItem
        Me.btnUpdate = New TD.SandBar.ButtonItem
        Me.btnConnection = New TD.SandBar.ButtonItem
        Me.btnStop = New TD.SandBar.ButtonItem
        Me.btnPause = New TD.SandBar.ButtonItem
        Me.imgToolbar256 = New System.Windows.Forms.ImageList(Me.components)
        Me.toolGenerate = New TD.SandBar.ToolBar
        Me.btnBuild = New TD.SandBar.ButtonItem
        Me.cboBuildConfig = New TD.SandBar.ComboBoxItem
        Me.tvwDatabase = New System.Windows.Forms.TreeView
        Me.imgToolbarXP = New System.Windows.Forms.ImageList(Me.components)
        Me.timerAnalyze = New System.Windows.Forms.Timer(Me.components)
        Me.timerGenerate = New System.Windows.Forms.Timer(Me.components)
        Me.panelProgress = New System.Windows.Forms.Panel
        Me.tabPages = New TD.SandDock.DocumentContainer
        Me.SandDockManager1 = New TD.SandDock.SandDockManager
        Me.leftSandDock = New TD.SandDock.DockContainer
        Me.dockTree = New TD.SandDock.DockControl
        Me.toolServerExplorer = New TD.SandBar.ToolBar
        Me.btnServerExplorerConnection = New TD.SandBar.ButtonItem
        Me.btnExplorerRefresh = New TD.SandBar.ButtonItem
        Me.mnuServerDisplay = New TD.SandBar.DropDownMenuItem
        Me.mnuServerDisplayDatabase = New TD.SandBar.MenuButtonItem
        Me.mnuServerDisplayCode = New TD.SandBar.MenuButtonItem
        Me.rightSandDock = New TD.SandDock.DockContainer
        Me.bottomSandDock = New TD.SandDock.DockContainer
        Me.dockErrors = New TD.SandDock.DockControl
        Me.lvwErrors = New System.Windows.Forms.ListView
        Me.Message = New System.Windows.Forms.ColumnHeader
        Me.dockMessages = New TD.SandDock.DockControl
        Me.lvwMessages = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.topSandDock = New TD.SandDock.DockContainer
        Me.imgPause = New System.Windows.Forms.ImageList(Me.components)
        CType(Me.statusMessage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.topSandBarDock.SuspendLayout()
        Me.panelProgress.SuspendLayout()
        Me.leftSandDock.SuspendLayout()
        Me.dockTree.SuspendLayout()
        Me.bottomSandDock.SuspendLayout()
        Me.dockErrors.SuspendLayout()
        Me.dockMessages.SuspendLayout()
        Me.SuspendLayout()
        '
        'imgTree
        '
        Me.imgTree.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.imgTree.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgTree.ImageStream = CType(resources.GetObject("imgTree.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgTree.TransparentColor = System.Drawing.Color.Transparent
        '
        'progressGenerate
        '
        Me.progressGenerate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.progressGenerate.Location = New System.Drawing.Point(1, 5)
        Me.progressGenerate.Name = "progressGenerate"
        Me.progressGenerate.Size = New System.Drawing.Size(753, 21)
        Me.progressGenerate.Step = 1
        Me.progressGenerate.TabIndex = 13
        Me.toolTip.SetToolTip(Me.progressGenerate, "Current Development Progress")
        '
        'TableNameAdapter
        '
        Me.TableNameAdapter.SelectCommand = Me.SqlSelectCommand1
        Me.TableNameAdapter.TableMappings.AddRange(New System.Data.Common.DataTableMapping() {New System.Data.Common.DataTableMapping("Table", "Table", New System.Data.Common.DataColumnMapping() {New System.Data.Common.DataColumnMapping("Table_Schema", "Table_Schema"), New System.Data.Common.DataColumnMapping("Table_Name", "Table_Name")})})
        '
        'SqlSelectCommand1
        '
        Me.SqlSelectCommand1.CommandText = "SELECT Table_Schema, Table_Name, Table_Type FROM Information_Schema.Tables WHERE" & _
        " (Table_Type = 'Base Table' OR Table_Type = 'View') AND (Table_Name <> 'dtprope" & _
        "rties') AND (TABLE_NAME <> 'sysconstraints') AND (TABLE_NAME <> 'syssegments') A" & _
        "ND (Table_Schema <> 'INFORMATION_SCHEMA') ORDER BY TABLE_TYPE, TABLE_NAME"
        Me.SqlSelectCommand1.Connection = Me.Connection
        '
        'Connection
        '
        Me.Connection.ConnectionString = "workstation id=DEVSTATION01;packet size=4096;integrated security=SSPI;data source" & _
        "=""10.0.0.6"";persist security info=False;initial catalog=norleZo"
        '
        'TableDetailsAdapter
        '
        Me.TableDetailsAdapter.SelectCommand = Me.SqlSelectCommand2
        '
        'SqlSelectCommand2
        '
        Me.SqlSelectCommand2.CommandText = "EXEC sp_executesql N'sp_MShelpcolumns ''dbo.Users''  ,  null  ,  ''id''  ,  1' "
        Me.SqlSelectCommand2.Connection = Me.Connection
        '
        'TableForeignKeysAdapter
        '
        Me.TableForeignKeysAdapter.SelectCommand = Me.SqlSelectCommand3
        '
        'SqlSelectCommand3
        '
        Me.SqlSelectCommand3.CommandText = "sp_MStablerefs 'Users' ,  N'actualtables' ,  N'both' ,  NULL "
        Me.SqlSelectCommand3.Connection = Me.Connection
        '
        'TableIndexesAdapter
        '
        Me.TableIndexesAdapter.SelectCommand = Me.SqlSelectCommand4
        '
        'SqlSelectCommand4
        '
        Me.SqlSelectCommand4.CommandText = "sp_MShelpindex Users ,  NULL ,  1 "
        Me.SqlSelectCommand4.Connection = Me.Connection
        '
        'StatusBar1
        '
        Me.StatusBar1.Location = New System.Drawing.Point(0, 454)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.statusMessage})
        Me.StatusBar1.ShowPanels = True
        Me.StatusBar1.Size = New System.Drawing.Size(757, 22)
        Me.StatusBar1.TabIndex = 1
        Me.StatusBar1.Text = "StatusBar1"
        '
        'statusMessage
        '
        Me.statusMessage.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.statusMessage.MinWidth = 50
        Me.statusMessage.Text = "Disconnected"
        Me.statusMessage.Width = 741
        '
        'timerLoad
        '
        Me.timerLoad.Interval = 1
        '
        'DatabaseAdapter
        '
        Me.DatabaseAdapter.SelectCommand = Me.DatabaseSelect
        Me.DatabaseAdapter.TableMappings.AddRange(New System.Data.Common.DataTableMapping() {New System.Data.Common.DataTableMapping("Table", "Table", New System.Data.Common.DataColumnMapping() {New System.Data.Common.DataColumnMapping("Expr1", "Expr1")})})
        '
        'DatabaseSelect
        '
        Me.DatabaseSelect.CommandText = "SELECT @@VERSION AS Expr1"
        Me.DatabaseSelect.Connection = Me.Connection
        '
        'SqlConnection1
        '
        Me.SqlConnection1.ConnectionString = "workstation id=DEVSTATION01;packet size=4096;integrated security=SSPI;data source" & _
        "=domain1;persist security info=False;initial catalog=Northwind"
        '
        'timerClose
        '
        Me.timerClose.Interval = 1
        '
        'old_mnuTree
        '
        Me.old_mnuTree.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.old_mnuTreeGenerate})
        '
        'old_mnuTreeGenerate
        '
        Me.old_mnuTreeGenerate.Index = 0
        Me.old_mnuTreeGenerate.Text = "Generate"
        '
        'SandBarManager1
        '
        Me.SandBarManager1.BottomContainer = Me.bottomSandBarDock
        Me.SandBarManager1.LeftContainer = Me.leftSandBarDock
        Me.SandBarManager1.OwnerForm = Me
        Me.SandBarManager1.RightContainer = Me.rightSandBarDock
        Me.SandBarManager1.TopContainer = Me.topSandBarDock
        '
        'bottomSandBarDock
        '
        Me.bottomSandBarDock.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.bottomSandBarDock.Location = New System.Drawing.Point(0, 423)
        Me.bottomSandBarDock.Manager = Me.SandBarManager1
        Me.bottomSandBarDock.Name = "bottomSandBarDock"
        Me.bottomSandBarDock.Size = New System.Drawing.Size(757, 0)
        Me.bottomSandBarDock.TabIndex = 17
        '
        'leftSandBarDock
        '
        Me.leftSandBarDock.Dock = System.Windows.Forms.DockStyle.Left
        Me.leftSandBarDock.Location = New System.Drawing.Point(0, 69)
        Me.leftSandBarDock.Manager = Me.SandBarManager1
        Me.leftSandBarDock.Name = "leftSandBarDock"
        Me.leftSandBarDock.Size = New System.Drawing.Size(0, 354)
        Me.leftSandBarDock.TabIndex = 15
        '
        'rightSandBarDock
        '
        Me.rightSandBarDock.Dock = System.Windows.Forms.DockStyle.Right
        Me.rightSandBarDock.Location = New System.Drawing.Point(757, 69)
        Me.rightSandBarDock.Manager = Me.SandBarManager1
        Me.rightSandBarDock.Name = "rightSandBarDock"
        Me.rightSandBarDock.Size = New System.Drawing.Size(0, 354)
        Me.rightSandBarDock.TabIndex = 16
        '
        'topSandBarDock
        '
        Me.topSandBarDock.Controls.Add(Me.mnuMain)
        Me.topSandBarDock.Controls.Add(Me.toolMain)
        Me.topSandBarDock.Controls.Add(Me.toolGenerate)
        Me.topSandBarDock.Dock = System.Windows.Forms.DockStyle.Top
        Me.topSandBarDock.Location = New System.Drawing.Point(0, 0)
        Me.topSandBarDock.Manager = Me.SandBarManager1
        Me.topSandBarDock.Name = "topSandBarDock"
        Me.topSandBarDock.Size = New System.Drawing.Size(757, 69)
        Me.topSandBarDock.TabIndex = 18
        '
        'mnuMain
        '
        Me.mnuMain.Buttons.AddRange(New TD.SandBar.ToolbarItemBase() {Me.mnuFile, Me.mnuView, Me.mnuFormat, Me.mnuProject, Me.mnuDatabase, Me.mnuHelp, Me.mnuTable, Me.mnuColumn, Me.conDatabase, Me.cboHelp})
        Me.mnuMain.FlipLastItem = True
        Me.mnuMain.Guid = New System.Guid("ab2d5d53-e229-457b-876e-7984ea648b35")
        Me.mnuMain.ImageList = Me.imgMenu256
        Me.mnuMain.Location = New System.Drawing.Point(2, 0)
        Me.mnuMain.Name = "mnuMain"
        Me.mnuMain.Size = New System.Drawing.Size(757, 27)
        Me.mnuMain.TabIndex = 1
        Me.mnuMain.Text = "Main Menu"
        '
        'mnuFile
        '
        Me.mnuFile.Icon = Nothing
        Me.mnuFile.MenuItems.AddRange(New TD.SandBar.MenuButtonItem() {Me.mnuFileNew, Me.mnuFileOpen, Me.mnuFileClose, Me.mnuFileSave, Me.mnuFileSaveAs, Me.mnuFileExit})
        Me.mnuFile.Text = "&File"
        '
        'mnuFileNew
        '
        Me.mnuFileNew.Icon = Nothing
        Me.mnuFileNew.Shortcut = System.Windows.Forms.Shortcut.CtrlN
        Me.mnuFileNew.Text = "&New"
        '
        'mnuFileOpen
        '
        Me.mnuFileOpen.Icon = Nothing
        Me.mnuFileOpen.Shortcut = System.Windows.Forms.Shortcut.CtrlO
        Me.mnuFileOpen.Text = "&Open"
        '
        'mnuFileClose
        '
        Me.mnuFileClose.Icon = Nothing
        Me.mnuFileClose.Shortcut = System.Windows.Forms.Shortcut.None
        Me.mnuFileClose.Text = "&Close"
        '
        'mnuFileSave
        '
        Me.mnuFileSave.BeginGroup = True
        Me.mnuFileSave.Icon = Nothing
        Me.mnuFileSave.Shortcut = System.Windows.Forms.Shortcut.CtrlS
        Me.mnuFileSave.Text = "&Save"
        '
        'mnuFileSaveAs
        '
        Me.mnuFileSaveAs.Icon = Nothing
        Me.mnuFileSaveAs.Shortcut = System.Windows.Forms.Shortcut.CtrlF12
        Me.mnuFileSaveAs.Text = "Save &As..."
        '
        'mnuFileExit
        '
        Me.mnuFileExit.BeginGroup = True
        Me.mnuFileExit.Icon = Nothing
        Me.mnuFileExit.Shortcut = System.Windows.Forms.Shortcut.None
        Me.mnuFileExit.Text = "E&xit"
        '
        'mnuView
        '
        Me.mnuView.Icon = Nothing
        Me.mnuView.MenuItems.AddRange(New TD.SandBar.MenuButtonItem() {Me.mnuViewServerExplorer, Me.mnuViewErrors, Me.mnuViewWarnings})
        Me.mnuView.Text = "View"
        '
        'mnuViewServerExplorer
        '
        Me.mnuViewServerExplorer.Icon = CType(resources.GetObject("mnuViewServerExplorer.Icon"), System.Drawing.Icon)
        Me.mnuViewServerExplorer.Shortcut = System.Windows.Forms.Shortcut.None
        Me.mnuViewServerExplorer.Text = "Server Explorer"
        '
        'mnuViewErrors
        '
        Me.mnuViewErrors.Icon = CType(resources.GetObject("mnuViewErrors.Icon"), System.Drawing.Icon)
        Me.mnuViewErrors.Shortcut = System.Windows.Forms.Shortcut.None
        Me.mnuViewErrors.Text = "Errors"
        '
        'mnuViewWarnings
        '
        Me.mnuViewWarnings.Icon = CType(resources.GetObject("mnuViewWarnings.Icon"), System.Drawing.Icon)
        Me.mnuViewWarnings.Shortcut = System.Windows.Forms.Shortcut.None
        Me.mnuViewWarnings.Text = "Warnings"
        Me.mnuViewWarnings.Visible = False
        '
        'mnuFormat
        '
        Me.mnuFormat.Icon = Nothing
        Me.mnuFormat.MenuItems.AddRange(New TD.SandBar.MenuButtonItem() {Me.mnuFormatProperNaming})
        Me.mnuFormat.Text = "Format"
        '
        'mnuFormatProperNaming
        '
        Me.mnuFormatProperNaming.Icon = Nothing
        Me.mnuFormatProperNaming.MenuItems.AddRange(New TD.SandBar.MenuButtonItem() {Me.mnuFormatNamingMicrosoftFormat, Me.mnuFormatNamingCPlusPlusFormat, Me.mnuFormatNamingOriginalFormat, Me.mnuFormatNamingStoredProcedure})
        Me.mnuFormatProperNaming.Shortcut = System.Windows.Forms.Shortcut.None
        Me.mnuFormatProperNaming.Text = "Namin&g"
        '
        'mnuFormatNamingMicrosoftFormat
        '
        Me.mnuFormatNamingMicrosoftFormat.Icon = Nothing
        Me.mnuFormatNamingMicrosoftFormat.Shortcut = System.Windows.Forms.Shortcut.None
        Me.mnuFormatNamingMicrosoftFormat.Text = "Microsoft Format"
        '
        'mnuFormatNamingCPlusPlusFormat
        '
        Me.mnuFormatNamingCPlusPlusFormat.Icon = Nothing
        Me.mnuFormatNamingCPlusPlusFormat.Shortcut = System.Windows.Forms.Shortcut.None
        Me.mnuFormatNamingCPlusPlusFormat.Text = "C++ Format"
        '
        'mnuFormatNamingOriginalFormat
        '
        Me.mnuFormatNamingOriginalFormat.Icon = Nothing
        Me.mnuFormatNamingOriginalFormat.Shortcut = System.Windows.Forms.Shortcut.None
        Me.mnuFormatNamingOriginalFormat.Text = "Original Format"
        '
        'mnuFormatNamingStoredProcedure
        '
        Me.mnuFormatNamingStoredProcedure.BeginGroup = True
        Me.mnuFormatNamingStoredProcedure.Icon = Nothing
        Me.mnuFormatNamingStoredProcedure.Shortcut = System.Windows.Forms.Shortcut.None
        Me.mnuFormatNamingStoredProcedure.Text = "Stored Procedures"
        '
        'mnuProject
        '
        Me.mnuProject.Icon = Nothing
        Me.mnuProject.MenuItems.AddRange(New TD.SandBar.MenuButtonItem() {Me.mnuProjectGenerate, Me.mnuProjectStop, Me.mnuProjectPause, Me.mnuProjectBuild, Me.mnuProjectBuildSolution, Me.mnuProjectProperties})
        Me.mnuProject.Text = "&Project"
        '
        'mnuProjectGenerate
        '
        Me.mnuProjectGenerate.Icon = CType(resources.GetObject("mnuProjectGenerate.Icon"), System.Drawing.Icon)
        Me.mnuProjectGenerate.ImageIndex = 3
        Me.mnuProjectGenerate.Shortcut = System.Windows.Forms.Shortcut.CtrlG
        Me.mnuProjectGenerate.Text = "&Generate Code"
        '
        'mnuProjectStop
        '
        Me.mnuProjectStop.Icon = CType(resources.GetObject("mnuProjectStop.Icon"), System.Drawing.Icon)
        Me.mnuProjectStop.ImageIndex = 2
        Me.mnuProjectStop.Shortcut = System.Windows.Forms.Shortcut.None
        Me.mnuProjectStop.Text = "Stop"
        '
        'mnuProjectPause
        '
        Me.mnuProjectPause.Icon = CType(resources.GetObject("mnuProjectPause.Icon"), System.Drawing.Icon)
        Me.mnuProjectPause.Shortcut = System.Windows.Forms.Shortcut.None
        Me.mnuProjectPause.Text = "Pause"
        '
        'mnuProjectBuild
        '
        Me.mnuProjectBuild.Icon = Nothing
        Me.mnuProjectBuild.Shortcut = System.Windows.Forms.Shortcut.F5
        Me.mnuProjectBuild.Text = "Build Project"
        '
        'mnuProjectBuildSolution
        '
        Me.mnuProjectBuildSolution.Enabled = False
        Me.mnuProjectBuildSolution.Icon = Nothing
        Me.mnuProjectBuildSolution.Shortcut = System.Windows.Forms.Shortcut.None
        Me.mnuProjectBuildSolution.Text = "Build Solution"
        Me.mnuProjectBuildSolution.Visible = False
        '
        'mnuProjectProperties
        '
        Me.mnuProjectProperties.BeginGroup = True
        Me.mnuProjectProperties.Icon = Nothing
        Me.mnuProjectProperties.Shortcut = System.Windows.Forms.Shortcut.None
        Me.mnuProjectProperties.Text = "Properties"
        '
        'mnuDatabase
        '
        Me.mnuDatabase.Icon = Nothing
        Me.mnuDatabase.MenuItems.AddRange(New TD.SandBar.MenuButtonItem() {Me.mnuDatabaseRefresh, Me.mnuDatabaseChangeConnection, Me.mnuDatabaseStop, Me.mnuDatabasePause})
        Me.mnuDatabase.Text = "&Database"
        '
        'mnuDatabaseRefresh
        '
        Me.mnuDatabaseRefresh.Icon = CType(resources.GetObject("mnuDatabaseRefresh.Icon"), System.Drawing.Icon)
        Me.mnuDatabaseRefresh.ImageIndex = 1
        Me.mnuDatabaseRefresh.Shortcut = System.Windows.Forms.Shortcut.None
        Me.mnuDatabaseRefresh.Text = "&Refresh"
        '
        'mnuDatabaseChangeConnection
        '
        Me.mnuDatabaseChangeConnection.Icon = CType(resources.GetObject("mnuDatabaseChangeConnection.Icon"), System.Drawing.Icon)
        Me.mnuDatabaseChangeConnection.ImageIndex = 4
        Me.mnuDatabaseChangeConnection.Shortcut = System.Windows.Forms.Shortcut.None
        Me.mnuDatabaseChangeConnection.Text = "C&hange Connection"
        '
        'mnuDatabaseStop
        '
        Me.mnuDatabaseStop.BeginGroup = True
        Me.mnuDatabaseStop.Icon = CType(resources.GetObject("mnuDatabaseStop.Icon"), System.Drawing.Icon)
        Me.mnuDatabaseStop.ImageIndex = 2
        Me.mnuDatabaseStop.Shortcut = System.Windows.Forms.Shortcut.None
        Me.mnuDatabaseStop.Text = "Stop"
        '
        'mnuDatabasePause
        '
        Me.mnuDatabasePause.Icon = CType(resources.GetObject("mnuDatabasePause.Icon"), System.Drawing.Icon)
        Me.mnuDatabasePause.Shortcut = System.Windows.Forms.Shortcut.None
        Me.mnuDatabasePause.Text = "Pause"
        '
        'mnuHelp
        '
        Me.mnuHelp.Icon = Nothing
        Me.mnuHelp.MenuItems.AddRange(New TD.SandBar.MenuButtonItem() {Me.mnuHelpHelp, Me.mnuHelpProblem, Me.mnuHelpFeature, Me.mnuHelpRegister, Me.mnuHelpCheckForUpdate, Me.mnuHelpAbout})
        Me.mnuHelp.Text = "&Help"
        '
        'mnuHelpHelp
        '
        Me.mnuHelpHelp.Icon = Nothing
        Me.mnuHelpHelp.Shortcut = System.Windows.Forms.Shortcut.F1
        Me.mnuHelpHelp.Text = "Web Help"
        '
        'mnuHelpProblem
        '
        Me.mnuHelpProblem.BeginGroup = True
        Me.mnuHelpProblem.Icon = Nothing
        Me.mnuHelpProblem.Shortcut = System.Windows.Forms.Shortcut.None
        Me.mnuHelpProblem.Text = "Report Problem"
        '
        'mnuHelpFeature
        '
        Me.mnuHelpFeature.Icon = Nothing
        Me.mnuHelpFeature.Shortcut = System.Windows.Forms.Shortcut.None
        Me.mnuHelpFeature.Text = "Request Feature"
        '
        'mnuHelpRegister
        '
        Me.mnuHelpRegister.Icon = Nothing
        Me.mnuHelpRegister.Shortcut = System.Windows.Forms.Shortcut.None
        Me.mnuHelpRegister.Text = "Register"
        Me.mnuHelpRegister.Visible = False
        '
        'mnuHelpCheckForUpdate
        '
        Me.mnuHelpCheckForUpdate.BeginGroup = True
        Me.mnuHelpCheckForUpdate.Icon = Nothing
        Me.mnuHelpCheckForUpdate.Shortcut = System.Windows.Forms.Shortcut.None
        Me.mnuHelpCheckForUpdate.Text = "Check For Update"
        '
        'mnuHelpAbout
        '
        Me.mnuHelpAbout.Icon = Nothing
        Me.mnuHelpAbout.Shortcut = System.Windows.Forms.Shortcut.None
        Me.mnuHelpAbout.Text = "&About"
        '
        'mnuTable
        '
        Me.mnuTable.Icon = Nothing
        Me.mnuTable.MenuItems.AddRange(New TD.SandBar.MenuButtonItem() {Me.mnuTableGenerate, Me.mnuTableProperties})
        Me.mnuTable.Text = "(mnuTable)"
        Me.mnuTable.Visible = False
        '
        'mnuTableGenerate
        '
        Me.mnuTableGenerate.Icon = CType(resources.GetObject("mnuTableGenerate.Icon"), System.Drawing.Icon)
        Me.mnuTableGenerate.ImageIndex = 3
        Me.mnuTableGenerate.Shortcut = System.Windows.Forms.Shortcut.None
        Me.mnuTableGenerate.Text = "Generate Now"
        '
        'mnuTableProperties
        '
        Me.mnuTableProperties.Icon = Nothing
        Me.mnuTableProperties.Shortcut = System.Windows.Forms.Shortcut.None
        Me.mnuTableProperties.Text = "Properties"
        '
        'mnuColumn
        '
        Me.mnuColumn.Icon = Nothing
        Me.mnuColumn.MenuItems.AddRange(New TD.SandBar.MenuButtonItem() {Me.mnuColumnProperties})
        Me.mnuColumn.Text = "(mnuColumn)"
        '
        'mnuColumnProperties
        '
        Me.mnuColumnProperties.Icon = Nothing
        Me.mnuColumnProperties.Shortcut = System.Windows.Forms.Shortcut.None
        Me.mnuColumnProperties.Text = "Properties"
        '
        'conDatabase
        '
        Me.conDatabase.Icon = Nothing
        Me.conDatabase.MenuItems.AddRange(New TD.SandBar.MenuButtonItem() {Me.conDatabaseRefresh, Me.conDatabaseChangeConnection, Me.conDatabaseGenerate, Me.conDatabaseProperties})
        Me.conDatabase.Text = "(conDatabase)"
        '
        'conDatabaseRefresh
        '
        Me.conDatabaseRefresh.Icon = CType(resources.GetObject("conDatabaseRefresh.Icon"), System.Drawing.Icon)
        Me.conDatabaseRefresh.Shortcut = System.Windows.Forms.Shortcut.None
        Me.conDatabaseRefresh.Text = "Refresh"
        '
        'conDatabaseChangeConnection
        '
        Me.conDatabaseChangeConnection.Icon = CType(resources.GetObject("conDatabaseChangeConnection.Icon"), System.Drawing.Icon)
        Me.conDatabaseChangeConnection.Shortcut = System.Windows.Forms.Shortcut.None
        Me.conDatabaseChangeConnection.Text = "Change Connection"
        '
        'conDatabaseGenerate
        '
        Me.conDatabaseGenerate.Icon = CType(resources.GetObject("conDatabaseGenerate.Icon"), System.Drawing.Icon)
        Me.conDatabaseGenerate.Shortcut = System.Windows.Forms.Shortcut.None
        Me.conDatabaseGenerate.Text = "Generate All"
        '
        'conDatabaseProperties
        '
        Me.conDatabaseProperties.BeginGroup = True
        Me.conDatabaseProperties.Icon = Nothing
        Me.conDatabaseProperties.Shortcut = System.Windows.Forms.Shortcut.None
        Me.conDatabaseProperties.Text = "Properties"
        '
        'cboHelp
        '
        Me.cboHelp.ControlWidth = 150
        Me.cboHelp.DefaultText = "Type a question for help"
        Me.cboHelp.Padding.Left = 1
        Me.cboHelp.Padding.Right = 1
        Me.cboHelp.Visible = False
        '
        'imgMenu256
        '
        Me.imgMenu256.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgMenu256.ImageStream = CType(resources.GetObject("imgMenu256.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgMenu256.TransparentColor = System.Drawing.Color.Transparent
        '
        'toolMain
        '
        Me.toolMain.Buttons.AddRange(New TD.SandBar.ToolbarItemBase() {Me.btnSave, Me.btnUpdate, Me.btnConnection, Me.btnStop, Me.btnPause})
        Me.toolMain.Closable = False
        Me.toolMain.DockLine = 1
        Me.toolMain.Guid = New System.Guid("d215d9f0-1652-4578-823c-f7624dbd118e")
        Me.toolMain.ImageList = Me.imgToolbar256
        Me.toolMain.Location = New System.Drawing.Point(2, 27)
        Me.toolMain.Name = "toolMain"
        Me.toolMain.Size = New System.Drawing.Size(310, 42)
        Me.toolMain.TabIndex = 2
        Me.toolMain.Text = "Main Toolbar"
        '
        'btnSave
        '
        Me.btnSave.BuddyMenu = Me.mnuFileSave
        Me.btnSave.Icon = CType(resources.GetObject("btnSave.Icon"), System.Drawing.Icon)
        Me.btnSave.IconSize = New System.Drawing.Size(32, 32)
        Me.btnSave.ImageIndex = 0
        Me.btnSave.Text = "Save"
        Me.btnSave.ToolTipText = "Save"
        '
        'btnUpdate
        '
        Me.btnUpdate.BeginGroup = True
        Me.btnUpdate.BuddyMenu = Me.mnuDatabaseRefresh
        Me.btnUpdate.Icon = CType(resources.GetObject("btnUpdate.Icon"), System.Drawing.Icon)
        Me.btnUpdate.IconSize = New System.Drawing.Size(32, 32)
        Me.btnUpdate.ImageIndex = 1
        Me.btnUpdate.Text = "Refresh"
        Me.btnUpdate.ToolTipText = "Refresh the database view"
        '
        'btnConnection
        '
        Me.btnConnection.BuddyMenu = Me.mnuDatabaseChangeConnection
        Me.btnConnection.Icon = CType(resources.GetObject("btnConnection.Icon"), System.Drawing.Icon)
        Me.btnConnection.IconSize = New System.Drawing.Size(32, 32)
        Me.btnConnection.ImageIndex = 4
        Me.btnConnection.ToolTipText = "Change the database connection"
        '
        'btnStop
        '
        Me.btnStop.BeginGroup = True
        Me.btnStop.BuddyMenu = Me.mnuDatabaseStop
        Me.btnStop.Icon = CType(resources.GetObject("btnStop.Icon"), System.Drawing.Icon)
        Me.btnStop.IconSize = New System.Drawing.Size(32, 32)
        Me.btnStop.ImageIndex = 2
        Me.btnStop.ToolTipText = "Stop the current process"
        '
        'btnPause
        '
        Me.btnPause.BuddyMenu = Me.mnuProjectPause
        Me.btnPause.Icon = CType(resources.GetObject("btnPause.Icon"), System.Drawing.Icon)
        Me.btnPause.IconSize = New System.Drawing.Size(32, 32)
        Me.btnPause.ToolTipText = "Pause the current process"
        '
        'imgToolbar256
        '
        Me.imgToolbar256.ImageSize = New System.Drawing.Size(32, 32)
        Me.imgToolbar256.ImageStream = CType(resources.GetObject("imgToolbar256.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgToolbar256.TransparentColor = System.Drawing.Color.Transparent
        '
        'toolGenerate
        '
        Me.toolGenerate.Buttons.AddRange(New TD.SandBar.ToolbarItemBase() {Me.btnBuild, Me.cboBuildConfig})
        Me.toolGenerate.Closable = False
        Me.toolGenerate.DockLine = 1
        Me.toolGenerate.DockOffset = 1
        Me.toolGenerate.Guid = New System.Guid("8c993cbf-bbf3-4040-a298-3b51baa82431")
        Me.toolGenerate.ImageList = Me.imgToolbar256
        Me.toolGenerate.Location = New System.Drawing.Point(314, 27)
        Me.toolGenerate.Name = "toolGenerate"
        Me.toolGenerate.Size = New System.Drawing.Size(218, 42)
        Me.toolGenerate.TabIndex = 3
        Me.toolGenerate.Text = "Generate Toolbar"
        '
        'btnBuild
        '
        Me.btnBuild.BuddyMenu = Me.mnuProjectGenerate
        Me.btnBuild.Icon = CType(resources.GetObject("btnBuild.Icon"), System.Drawing.Icon)
        Me.btnBuild.IconSize = New System.Drawing.Size(32, 32)
        Me.btnBuild.ImageIndex = 3
        Me.btnBuild.Text = "Generate"
        Me.btnBuild.ToolTipText = "Generate Code"
        '
        'cboBuildConfig
        '
        Me.cboBuildConfig.ControlText = "Debug"
        Me.cboBuildConfig.ControlWidth = 100
        Me.cboBuildConfig.DefaultText = "Debug"
        Me.cboBuildConfig.Items.AddRange(New Object() {"Debug", "Release", "No Build"})
        Me.cboBuildConfig.Padding.Bottom = 0
        Me.cboBuildConfig.Padding.Left = 1
        Me.cboBuildConfig.Padding.Right = 1
        Me.cboBuildConfig.Padding.Top = 0
        Me.cboBuildConfig.ToolTipText = "Build Configuration"
        '
        'tvwDatabase
        '
        Me.tvwDatabase.CheckBoxes = True
        Me.tvwDatabase.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvwDatabase.HideSelection = False
        Me.tvwDatabase.ImageList = Me.imgTree
        Me.tvwDatabase.Indent = 19
        Me.tvwDatabase.Location = New System.Drawing.Point(0, 26)
        Me.tvwDatabase.Name = "tvwDatabase"
        Me.tvwDatabase.SelectedImageIndex = 1
        Me.tvwDatabase.Size = New System.Drawing.Size(250, 280)
        Me.tvwDatabase.TabIndex = 5
        '
        'imgToolbarXP
        '
        Me.imgToolbarXP.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.imgToolbarXP.ImageSize = New System.Drawing.Size(32, 32)
        Me.imgToolbarXP.ImageStream = CType(resources.GetObject("imgToolbarXP.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgToolbarXP.TransparentColor = System.Drawing.Color.Transparent
        '
        'panelProgress
        '
        Me.panelProgress.BackColor = System.Drawing.Color.Transparent
        Me.panelProgress.Controls.Add(Me.progressGenerate)
        Me.panelProgress.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panelProgress.DockPadding.Bottom = 5
        Me.panelProgress.DockPadding.Left = 1
        Me.panelProgress.DockPadding.Right = 3
        Me.panelProgress.DockPadding.Top = 5
        Me.panelProgress.Location = New System.Drawing.Point(0, 423)
        Me.panelProgress.Name = "panelProgress"
        Me.panelProgress.Size = New System.Drawing.Size(757, 31)
        Me.panelProgress.TabIndex = 23
        Me.panelProgress.Visible = False
        '
        'tabPages
        '
        Me.tabPages.Cursor = System.Windows.Forms.Cursors.Default
        Me.tabPages.Guid = New System.Guid("4f5f501e-a10f-4817-a600-4fb58ff689f0")
        Me.tabPages.LayoutSystem = New TD.SandDock.SplitLayoutSystem(250, 400)
        Me.tabPages.Location = New System.Drawing.Point(254, 69)
        Me.tabPages.Manager = Nothing
        Me.tabPages.Name = "tabPages"
        Me.tabPages.Renderer = New TD.SandDock.Rendering.WhidbeyRenderer
        Me.tabPages.Size = New System.Drawing.Size(503, 216)
        Me.tabPages.TabIndex = 24
        '
        'SandDockManager1
        '
        Me.SandDockManager1.OwnerForm = Me
        Me.SandDockManager1.Renderer = New TD.SandDock.Rendering.Office2003Renderer
        '
        'leftSandDock
        '
        Me.leftSandDock.Controls.Add(Me.dockTree)
        Me.leftSandDock.Dock = System.Windows.Forms.DockStyle.Left
        Me.leftSandDock.Guid = New System.Guid("9bcd46a6-5a80-4c26-9de4-e101786b054a")
        Me.leftSandDock.LayoutSystem = New TD.SandDock.SplitLayoutSystem(250, 400, System.Windows.Forms.Orientation.Horizontal, New TD.SandDock.LayoutSystemBase() {New TD.SandDock.ControlLayoutSystem(250, 354, New TD.SandDock.DockControl() {Me.dockTree}, Me.dockTree)})
        Me.leftSandDock.Location = New System.Drawing.Point(0, 69)
        Me.leftSandDock.Manager = Me.SandDockManager1
        Me.leftSandDock.Name = "leftSandDock"
        Me.leftSandDock.Size = New System.Drawing.Size(254, 354)
        Me.leftSandDock.TabIndex = 25
        '
        'dockTree
        '
        Me.dockTree.Closable = False
        Me.dockTree.Controls.Add(Me.tvwDatabase)
        Me.dockTree.Controls.Add(Me.toolServerExplorer)
        Me.dockTree.Guid = New System.Guid("64be4830-b6c2-48e9-b66d-f581dafcc1d4")
        Me.dockTree.Location = New System.Drawing.Point(0, 25)
        Me.dockTree.Name = "dockTree"
        Me.dockTree.Size = New System.Drawing.Size(250, 306)
        Me.dockTree.TabIndex = 0
        Me.dockTree.Text = "Server Explorer"
        '
        'toolServerExplorer
        '
        Me.toolServerExplorer.Buttons.AddRange(New TD.SandBar.ToolbarItemBase() {Me.btnServerExplorerConnection, Me.btnExplorerRefresh, Me.mnuServerDisplay})
        Me.toolServerExplorer.Closable = False
        Me.toolServerExplorer.Guid = New System.Guid("84390eff-3fd9-40f2-a207-05573ead13ec")
        Me.toolServerExplorer.ImageList = Me.imgMenu256
        Me.toolServerExplorer.Location = New System.Drawing.Point(0, 0)
        Me.toolServerExplorer.Movable = False
        Me.toolServerExplorer.Name = "toolServerExplorer"
        Me.toolServerExplorer.Size = New System.Drawing.Size(250, 26)
        Me.toolServerExplorer.TabIndex = 6
        Me.toolServerExplorer.Tearable = False
        Me.toolServerExplorer.Text = "Server Explorer Toolbar"
        '
        'btnServerExplorerConnection
        '
        Me.btnServerExplorerConnection.BuddyMenu = Me.conDatabaseChangeConnection
        Me.btnServerExplorerConnection.Icon = CType(resources.GetObject("btnServerExplorerConnection.Icon"), System.Drawing.Icon)
        Me.btnServerExplorerConnection.ToolTipText = "Change the connection properties"
        '
        'btnExplorerRefresh
        '
        Me.btnExplorerRefresh.BuddyMenu = Me.mnuDatabaseRefresh
        Me.btnExplorerRefresh.Icon = CType(resources.GetObject("btnExplorerRefresh.Icon"), System.Drawing.Icon)
        Me.btnExplorerRefresh.ImageIndex = 1
        Me.btnExplorerRefresh.ToolTipText = "Refresh the explorer window"
        '
        'mnuServerDisplay
        '
        Me.mnuServerDisplay.Icon = Nothing
        Me.mnuServerDisplay.MenuImageList = Nothing
        Me.mnuServerDisplay.MenuItems.AddRange(New TD.SandBar.MenuButtonItem() {Me.mnuServerDisplayDatabase, Me.mnuServerDisplayCode})
        Me.mnuServerDisplay.Text = "Display"
        '
        'mnuServerDisplayDatabase
        '
        Me.mnuServerDisplayDatabase.Checked = True
        Me.mnuServerDisplayDatabase.Icon = Nothing
        Me.mnuServerDisplayDatabase.Shortcut = System.Windows.Forms.Shortcut.None
        Me.mnuServerDisplayDatabase.Text = "Database Style"
        '
        'mnuServerDisplayCode
        '
        Me.mnuServerDisplayCode.Icon = Nothing
        Me.mnuServerDisplayCode.Shortcut = System.Windows.Forms.Shortcut.None
        Me.mnuServerDisplayCode.Text = "Code Style"
        '
        'rightSandDock
        '
        Me.rightSandDock.Dock = System.Windows.Forms.DockStyle.Right
        Me.rightSandDock.Guid = New System.Guid("3634a7ab-bff5-4aa3-8e17-e6b087b87229")
        Me.rightSandDock.LayoutSystem = New TD.SandDock.SplitLayoutSystem(250, 400)
        Me.rightSandDock.Location = New System.Drawing.Point(757, 69)
        Me.rightSandDock.Manager = Me.SandDockManager1
        Me.rightSandDock.Name = "rightSandDock"
        Me.rightSandDock.Size = New System.Drawing.Size(0, 354)
        Me.rightSandDock.TabIndex = 26
        '
        'bottomSandDock
        '
        Me.bottomSandDock.Controls.Add(Me.dockErrors)
        Me.bottomSandDock.Controls.Add(Me.dockMessages)
        Me.bottomSandDock.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.bottomSandDock.Guid = New System.Guid("15778552-de9b-4e5b-b3a6-aa0f4c499368")
        Me.bottomSandDock.LayoutSystem = New TD.SandDock.SplitLayoutSystem(250, 400, System.Windows.Forms.Orientation.Vertical, New TD.SandDock.LayoutSystemBase() {New TD.SandDock.ControlLayoutSystem(503, 134, New TD.SandDock.DockControl() {Me.dockErrors, Me.dockMessages}, Me.dockErrors)})
        Me.bottomSandDock.Location = New System.Drawing.Point(254, 285)
        Me.bottomSandDock.Manager = Me.SandDockManager1
        Me.bottomSandDock.Name = "bottomSandDock"
        Me.bottomSandDock.Size = New System.Drawing.Size(503, 138)
        Me.bottomSandDock.TabIndex = 27
        '
        'dockErrors
        '
        Me.dockErrors.Closable = False
        Me.dockErrors.Controls.Add(Me.lvwErrors)
        Me.dockErrors.Guid = New System.Guid("37fcd84e-502d-4356-aeae-55d5d4e4e139")
        Me.dockErrors.Location = New System.Drawing.Point(0, 29)
        Me.dockErrors.Name = "dockErrors"
        Me.dockErrors.Size = New System.Drawing.Size(503, 86)
        Me.dockErrors.TabIndex = 0
        Me.dockErrors.Text = ERRORTITLE
        '
        'lvwErrors
        '
        Me.lvwErrors.AutoArrange = False
        Me.lvwErrors.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Message})
        Me.lvwErrors.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwErrors.GridLines = True
        Me.lvwErrors.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvwErrors.Location = New System.Drawing.Point(0, 0)
        Me.lvwErrors.Name = "lvwErrors"
        Me.lvwErrors.Size = New System.Drawing.Size(503, 86)
        Me.lvwErrors.TabIndex = 0
        Me.lvwErrors.View = System.Windows.Forms.View.Details
        '
        'Message
        '
        Me.Message.Text = "Message"
        Me.Message.Width = 554
        '
        'dockMessages
        '
        Me.dockMessages.Closable = False
        Me.dockMessages.Controls.Add(Me.lvwMessages)
        Me.dockMessages.Guid = New System.Guid("5fc166ec-e28a-4719-9644-50ae9704cea2")
        Me.dockMessages.Location = New System.Drawing.Point(0, 29)
        Me.dockMessages.Name = "dockMessages"
        Me.dockMessages.Size = New System.Drawing.Size(503, 86)
        Me.dockMessages.TabIndex = 1
        Me.dockMessages.Text = WARNINGTITLE
        '
        'lvwMessages
        '
        Me.lvwMessages.AutoArrange = False
        Me.lvwMessages.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.lvwMessages.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwMessages.GridLines = True
        Me.lvwMessages.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvwMessages.LabelWrap = False
        Me.lvwMessages.Location = New System.Drawing.Point(0, 0)
        Me.lvwMessages.MultiSelect = False
        Me.lvwMessages.Name = "lvwMessages"
        Me.lvwMessages.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.lvwMessages.Size = New System.Drawing.Size(503, 86)
        Me.lvwMessages.TabIndex = 1
        Me.lvwMessages.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Message"
        Me.ColumnHeader1.Width = 550
        '
        'topSandDock
        '
        Me.topSandDock.Dock = System.Windows.Forms.DockStyle.Top
        Me.topSandDock.Guid = New System.Guid("76c39d71-0152-46c4-a885-4811e26bac0c")
        Me.topSandDock.LayoutSystem = New TD.SandDock.SplitLayoutSystem(250, 400)
        Me.topSandDock.Location = New System.Drawing.Point(0, 69)
        Me.topSandDock.Manager = Me.SandDockManager1
        Me.topSandDock.Name = "topSandDock"
        Me.topSandDock.Size = New System.Drawing.Size(757, 0)
        Me.topSandDock.TabIndex = 28
        '
        'imgPause
        '
        Me.imgPause.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.imgPause.ImageSize = New System.Drawing.Size(32, 32)
        Me.imgPause.ImageStream = CType(resources.GetObject("imgPause.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgPause.TransparentColor = System.Drawing.Color.Transparent
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(757, 476)
        Me.Controls.Add(Me.tabPages)
        Me.Controls.Add(Me.bottomSandDock)
        Me.Controls.Add(Me.leftSandDock)
        Me.Controls.Add(Me.rightSandDock)
        Me.Controls.Add(Me.topSandDock)
        Me.Controls.Add(Me.leftSandBarDock)
        Me.Controls.Add(Me.rightSandBarDock)
        Me.Controls.Add(Me.bottomSandBarDock)
        Me.Controls.Add(Me.topSandBarDock)
        Me.Controls.Add(Me.panelProgress)
        Me.Controls.Add(Me.StatusBar1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(644, 510)
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "nGeneration Professional Edition (Untitled)"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.statusMessage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.topSandBarDock.ResumeLayout(False)
        Me.panelProgress.ResumeLayout(False)
        Me.leftSandDock.ResumeLayout(False)
        Me.dockTree.ResumeLayout(False)
        Me.bottomSandDock.ResumeLayout(False)
        Me.dockErrors.ResumeLayout(False)
        Me.dockMessages.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

#End Region
