Imports Microsoft.VisualBasic
Imports System
Imports System.Collections
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Text
Imports System.Threading

Imports TD.SandBar

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "


#End Region

    ' holds a list of SQL Servers and their respective databases
    Public SQLServers As New ArrayList
    Public CurrentProject As Project
    Public sConn As StringBuilder
    Public frmSource As frmSource
    Public frmProjectView As New frmProjectView
    ''' <summary>
    ''' Both flags start False, so nothing counts as analysed or generated until set.
    ''' </summary>
    Public IsAnalyzed As Boolean = False
    Public IsGenerated As Boolean = False
    Public ProjectThread As System.Threading.Thread
    Private IconSrc As String
    Public TableToGenerate As Table
    ''' <summary>
    ''' Titles for the error and message logs, kept as constants so every use shows the same text.
    ''' </summary>
    Private Const ERRORTITLE As String = "Error Log"
    Private Const WARNINGTITLE As String = "Message Log"
    ''' <summary>
    ''' Starts as True, so the tree is treated as being set up from the moment the form is built.
    ''' </summary>
    Private SettingUpTree As Boolean = True
    Private components As System.ComponentModel.IContainer
    Private CheckingColumns As Boolean = False

    ''' <summary>
    ''' Windows Forms needs a single-threaded apartment for COM-based features such as common
    ''' dialogs, clipboard and drag-and-drop.
    ''' </summary>
    <STAThread()> _
    Public Shared Sub Main()
        ' Main uses the parameterless constructor, so a run started here never takes the
        ' command-line path in the other constructor.
        System.Windows.Forms.Application.Run(New frmMain)
    End Sub

    ''' <summary>
    ''' Opens a project from the command line, treating args(0) as the solution path. With a path
    ''' this overload enables timerLoad too, and the chooser it shows opens that solution.
    ''' </summary>
    Public Sub New(ByVal args() As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' frmSource is created after InitializeComponent, when this form's controls already exist.
        ' Each constructor gives this form its own frmSource.
        frmSource = New frmSource(Me)

        ' With no arguments nothing is opened and the form starts with no project.
        If args.Length > 0 Then
            ' Replaces the instance created by the field initializer, so the dialog starts fresh.
            frmProjectView = New frmProjectView
            frmProjectView.Visible = False
            ' A modal chooser here would block before this form shows, so timerLoad shows it and
            ' the solution is picked once it shows, when its Load has filled the list: the second
            ' entry, Existing Solution, opens the path in txtSolution.
            AddHandler frmProjectView.Shown, Sub()
                                                frmProjectView.lvwProjects.Items(1).Selected = True
                                                frmProjectView.txtSolution.Text = args(0)
                                                frmProjectView.btnOK.PerformClick()
                                            End Sub
            timerLoad.Enabled = True
        End If
    End Sub

    ' Default constructor
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        frmSource = New frmSource(Me)

        ' This timer ticks through the message loop, so its work runs only after Application.Run
        ' has started and the form can be shown.
        timerLoad.Enabled = True
    End Sub

    ''' <summary>
    ''' Analyzes the current project's database on its own thread, so Stop and Pause can act on
    ''' it; timerAnalyze rebuilds the tree once the project sets IsAnalyzed. The tree is being set
    ''' up until then, so its check events change nothing. Refresh or not, the names already set
    ''' are kept, because Analyze reuses the project's tables.
    ''' </summary>
    Public Sub Connect(ByVal refresh As Boolean)
        Me.frmProjectView.CurrentProject.Form = Me
        Me.IsAnalyzed = False
        Me.SettingUpTree = True
        Me.ProjectThread = New Thread(AddressOf Me.frmProjectView.CurrentProject.Analyze)
        Me.ProjectThread.Start()
        Me.timerAnalyze.Start()
    End Sub

    ''' <summary>
    ''' Generates the current project on its own thread with the build configuration chosen in
    ''' the toolbar; timerGenerate hides the progress and shows the logs when it ends.
    ''' </summary>
    Public Sub Generate()
        Me.frmProjectView.CurrentProject.Form = Me
        Me.frmProjectView.CurrentProject.BuildConfiguration = Me.cboBuildConfig.ControlText
        Me.IsGenerated = False
        Me.panelProgress.Visible = True
        Me.ProjectThread = New Thread(AddressOf Me.GenerateProject)
        Me.ProjectThread.Start()
        Me.timerGenerate.Start()
    End Sub

    ''' <summary>
    ''' The generating thread. An error that Generate lets through (e.g. Generate Now before the
    ''' other tables were generated) ends the run in the Error Log instead of ending the program.
    ''' </summary>
    Private Sub GenerateProject()
        Try
            Me.frmProjectView.CurrentProject.Generate()
        Catch ex As Exception When Not TypeOf ex Is ThreadAbortException
            ErrorLog.Messages.Add(ex.Message)
            Me.ProjectThread = Nothing
        End Try
    End Sub

    Private Delegate Sub StepHandler(ByVal message As String, ByVal advance As Integer, ByVal steps As Integer)

    ''' <summary>
    ''' Shows a step of the analysing or generating thread on the window's own thread, as Mono cannot paint
    ''' the status bar and the progress bar while another thread changes them: the message (Nothing keeps
    ''' the text), the bar moved on by advance, and with steps above 0 the bar started again at 0 of steps.
    ''' </summary>
    Friend Sub ShowStep(ByVal message As String, Optional ByVal advance As Integer = 0, Optional ByVal steps As Integer = 0)
        If Me.InvokeRequired Then
            Me.Invoke(New StepHandler(AddressOf ShowStep), New Object() {message, advance, steps})
            Exit Sub
        End If
        If steps > 0 Then
            Me.progressGenerate.Maximum = steps
            Me.progressGenerate.Value = 0
        End If
        Me.progressGenerate.Increment(advance)
        If Not IsNothing(message) Then Me.statusMessage.Text = message
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only on an explicit Dispose, not from the finalizer,
        ' where they may already have been collected.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base form must still be disposed on both paths to free its window handle.
        MyBase.Dispose(disposing)
    End Sub


    ''' <summary>
    ''' WithEvents lets Handles clauses on this form attach to these objects. The designer code in
    ''' InitializeComponent assigns them, and until then they are Nothing.
    ''' </summary>
    Friend WithEvents TableNameAdapter As System.Data.SqlClient.SqlDataAdapter
    Friend WithEvents SqlSelectCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents Connection As System.Data.SqlClient.SqlConnection
    Friend WithEvents TableDetailsAdapter As System.Data.SqlClient.SqlDataAdapter
    Friend WithEvents SqlSelectCommand2 As System.Data.SqlClient.SqlCommand
    Friend WithEvents TableForeignKeysAdapter As System.Data.SqlClient.SqlDataAdapter
    Friend WithEvents SqlSelectCommand3 As System.Data.SqlClient.SqlCommand
    Friend WithEvents TableIndexesAdapter As System.Data.SqlClient.SqlDataAdapter
    Friend WithEvents SqlSelectCommand4 As System.Data.SqlClient.SqlCommand
    Friend WithEvents progressGenerate As System.Windows.Forms.ProgressBar
    Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar
    Friend WithEvents statusMessage As System.Windows.Forms.StatusBarPanel
    Friend WithEvents timerLoad As System.Windows.Forms.Timer
    Friend WithEvents imgTree As System.Windows.Forms.ImageList
    Friend WithEvents DatabaseAdapter As System.Data.SqlClient.SqlDataAdapter
    Friend WithEvents DatabaseSelect As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlConnection1 As System.Data.SqlClient.SqlConnection
    Friend WithEvents toolTip As System.Windows.Forms.ToolTip
    Friend WithEvents timerClose As System.Windows.Forms.Timer
    Friend WithEvents old_mnuTree As System.Windows.Forms.ContextMenu
    Friend WithEvents old_mnuTreeGenerate As System.Windows.Forms.MenuItem
    Friend WithEvents SandBarManager1 As TD.SandBar.SandBarManager
    Friend WithEvents leftSandBarDock As TD.SandBar.ToolBarContainer
    Friend WithEvents rightSandBarDock As TD.SandBar.ToolBarContainer
    Friend WithEvents conDatabaseGenerate As TD.SandBar.MenuButtonItem
    Friend WithEvents conDatabaseProperties As TD.SandBar.MenuButtonItem
    Friend WithEvents cboBuildConfig As TD.SandBar.ComboBoxItem
    Friend WithEvents mnuProjectBuild As TD.SandBar.MenuButtonItem
    Friend WithEvents mnuHelpRegister As TD.SandBar.MenuButtonItem
    Friend WithEvents mnuHelpCheckForUpdate As TD.SandBar.MenuButtonItem
    Friend WithEvents tabPages As TD.SandDock.DocumentContainer
    Friend WithEvents SandDockManager1 As TD.SandDock.SandDockManager
    Friend WithEvents leftSandDock As TD.SandDock.DockContainer
    Friend WithEvents rightSandDock As TD.SandDock.DockContainer
    Friend WithEvents bottomSandDock As TD.SandDock.DockContainer
    Friend WithEvents topSandDock As TD.SandDock.DockContainer
    Friend WithEvents dockTree As TD.SandDock.DockControl
    Friend WithEvents dockErrors As TD.SandDock.DockControl
    Friend WithEvents dockMessages As TD.SandDock.DockControl
    Friend WithEvents lvwMessages As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvwErrors As System.Windows.Forms.ListView
    Friend WithEvents Message As System.Windows.Forms.ColumnHeader
    Friend WithEvents cboHelp As TD.SandBar.ComboBoxItem
    Friend WithEvents btnConnection As TD.SandBar.ButtonItem
    Friend WithEvents mnuFormatNamingMicrosoftFormat As TD.SandBar.MenuButtonItem
    Friend WithEvents mnuFormatNamingCPlusPlusFormat As TD.SandBar.MenuButtonItem
    Friend WithEvents mnuFormatNamingOriginalFormat As TD.SandBar.MenuButtonItem
    Friend WithEvents toolServerExplorer As TD.SandBar.ToolBar
    Friend WithEvents btnServerExplorerConnection As TD.SandBar.ButtonItem
    Friend WithEvents btnExplorerRefresh As TD.SandBar.ButtonItem
    Friend WithEvents imgPause As System.Windows.Forms.ImageList
    Friend WithEvents toolGenerate As TD.SandBar.ToolBar
    Friend WithEvents mnuServerDisplay As TD.SandBar.DropDownMenuItem
    Friend WithEvents toolMain As TD.SandBar.ToolBar
    Friend WithEvents mnuServerDisplayDatabase As TD.SandBar.MenuButtonItem
    Friend WithEvents mnuServerDisplayCode As TD.SandBar.MenuButtonItem
    Friend WithEvents mnuFormatNamingStoredProcedure As TD.SandBar.MenuButtonItem
End Class
