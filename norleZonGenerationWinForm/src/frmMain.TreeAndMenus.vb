' Drives the main window's database tree, document tabs and menu commands around the current
' project held by frmProjectView. When timerAnalyze sees analysis finish, AnalyzeComplete rebuilds
' the tree from the project's tables and columns and closes stale tabs. Selecting or
' double-clicking a node opens a docked properties page linked to that node through its Tag.
' Generation runs on ProjectThread, which the pause and stop commands suspend, resume or abort,
' while timerGenerate polls for the end and then refills the error and message lists from the
' generator's logs. The toolbar layout is read from an XML file beside the user data folder on
' load and written back on close.
Imports norleZo.Generator
Imports System.IO
Imports System.Xml
Imports System.Threading
Imports TD.SandDock
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Project Methods "

#End Region

#Region " Controls "

#End Region

#Region " Analyze Methods "

    ''' <summary>
    ''' Runs on the UI thread from timerAnalyze_Tick once IsAnalyzed is set. It rebuilds the tree
    ''' and opens project properties for a fresh or unconfigured project. It then closes every
    ''' document tab except a first tab tagged "Start Page", and finally reports the connection.
    ''' </summary>
    Friend Sub AnalyzeComplete()
        cboBuildConfig.ControlText = frmProjectView.CurrentProject.BuildConfiguration

        BuildTreeView()
        ' Or evaluates both sides, so the dialog opens when UpdatedOn is not later than CreatedOn
        ' even if IsSetup is True, and also when IsSetup is False for an older project.
        If frmProjectView.CurrentProject.UpdatedOn <= frmProjectView.CurrentProject.CreatedOn Or Not frmProjectView.CurrentProject.IsSetup Then
            Dim frmProperties As New frmProjectProperties(Me)
            frmProperties.ShowDialog(Me)
        End If
        Try
            ' Removing from the last index down to 1 keeps the indexes still to be visited valid,
            ' because each removal shifts only later documents; index 0 is judged separately below
            ' so the start page can stay.
            For int As Integer = tabPages.Documents.Length - 1 To 1 Step -1
                If int > 0 Then
                    tabPages.RemoveDocument(tabPages.Documents(int))
                End If
            Next
            ' With no documents open, Documents(0) throws and the Catch swallows it, as it does
            ' any failed removal, so analysis completion continues either way.
            If Not IsNothing(tabPages.Documents(0)) Then
                If Not "Start Page".Equals(tabPages.Documents(0).Tag) Then
                    tabPages.RemoveDocument(tabPages.Documents(0))
                End If
            End If
        Catch ex As Exception
            'We'll ignore this error
        End Try
        ' Node 0 of the root is the Tables folder, and GetNodeCount(True) counts all its
        ' descendants, columns included; an empty Tables folder leaves the status text and
        ' ProjectThread untouched.
        If tvwDatabase.Nodes.Item(0).Nodes(0).GetNodeCount(True) > 0 Then
            statusMessage.Text = "Connected to " & _
                frmProjectView.CurrentProject.Database.Server & "." & _
                frmProjectView.CurrentProject.Database.Catalog
            ' Shrinking the width and restoring it makes the tree go through a resize while ending
            ' at the same size.
            Dim width As Integer = tvwDatabase.Width
            tvwDatabase.Width = 1
            tvwDatabase.Width = width
            Me.ProjectThread = Nothing

        End If
    End Sub

    'Load Treeview with database tables
    Private Sub BuildTreeView()

        ' Node image indexes encode the node kind and are relied on by tvwDatabase_AfterSelect and
        ' OpenProperties: 0 root, 4 Tables folder, 5 Views folder, 1 table, 3 view, 2 column.
        ' Table and column nodes carry their Table or Column object in Tag, while the root and
        ' folders carry strings.
        Dim rootNodes As TreeNode
        Dim tableNodes As TreeNode
        Dim columnNodes As TreeNode
        Dim viewNodes As TreeNode
        Dim tableTreeNode As TreeNode
        Dim bFoundSelectedView As Boolean
        Dim bFoundSelectedTable As Boolean
        Dim table As Table
        Dim column As Column

        Me.tvwDatabase.Nodes.Clear()

        'Root Node = Databases
        rootNodes = New TreeNode(frmSource.cboCatalogs.Text, 0, 0)
        ' The root's Tag is the "server.catalog" text taken from the source form's combo boxes,
        ' not from the project.
        rootNodes.Tag = frmSource.cboServers.Text & "." & frmSource.cboCatalogs.Text
        rootNodes.Checked = True

        'Create Database sub folders
        tableNodes = New TreeNode("Tables", 4, 4)
        tableNodes.Tag = "Tables"
        tableNodes.Checked = True
        rootNodes.Nodes.Add(tableNodes)

        viewNodes = New TreeNode("Views", 5, 5)
        viewNodes.Tag = "Views"
        viewNodes.Checked = True
        rootNodes.Nodes.Add(viewNodes)

        'Add tables as nodes under database
        Me.tvwDatabase.Nodes.Add(rootNodes)
        tvwDatabase.SelectedNode = rootNodes
        bFoundSelectedView = False
        bFoundSelectedTable = False

        For Each table In frmProjectView.CurrentProject.Database.Tables
            tableTreeNode = New TreeNode(table.Name, 1, 1)
            tableTreeNode.Tag = table
            ' The table node's check mirrors table.Create; only the node is changed below, never
            ' table.Create itself.
            tableTreeNode.Checked = table.Create

            'New Tables
            If table.Database.Project.CreatedOn < "1/1/2000" Or table.Database.Project.CreatedOn = Now Then
                ' For a project whose CreatedOn is earlier than 1/1/2000 or equal to the current
                ' time, every table node starts checked regardless of Create.
                tableTreeNode.Checked = True
            End If
            If table.IsNew Then
                tableTreeNode.ForeColor = Color.Blue
            End If
            ' Collection tables still get a node and have their names filled in below, but the
            ' node is attached to no folder and gets no column children, so they never appear in
            ' the tree.
            If Not table.IsCollection Then
                If Not table.IsView Then
                    tableNodes.Nodes.Add(tableTreeNode)
                Else
                    viewNodes.Nodes.Add(tableTreeNode)
                End If
            End If

            'Reformat if it was not populated
            If frmProjectView.CurrentProject.UpdatedOn = frmProjectView.CurrentProject.CreatedOn Or _
                frmProjectView.CurrentProject.UpdatedOn < #1/1/1900# Or _
                table.CollectionName = "" Or _
                table.ClassName = "" Then
                ' Class and collection names are regenerated from the table name for a project
                ' never updated since creation, one with UpdatedOn before 1900, or when either
                ' name is blank; otherwise user-edited names are kept.
                table.ClassName = Me.OriginalName(table.Name, False)
                table.CollectionName = Me.OriginalName(table.Name, True)
            End If

            ' Views were created with image 1 and are switched to 3 here. The two flags record
            ' whether any view or any table is marked Create, so the folder checks can be set
            ' after the loop.
            If table.IsView Then
                tableTreeNode.ImageIndex = 3
                tableTreeNode.SelectedImageIndex = 3
                If table.Create Then
                    bFoundSelectedView = True
                End If
            Else
                If table.Create Then
                    bFoundSelectedTable = True
                End If
            End If
            If Not table.IsCollection Then
                For Each column In table.Columns

                    ' Each column node's check follows its table's Create flag, not any setting of
                    ' the column.
                    columnNodes = New TreeNode(column.Name, 2, 2)
                    columnNodes.Tag = column
                    columnNodes.Checked = table.Create
                    tableTreeNode.Nodes.Add(columnNodes)

                Next
            End If
        Next

        ' The root was created above and is still collapsed, so this block runs on each rebuild.
        ' It sets each folder's check from the flags; the root was already checked, so it stays
        ' checked either way.
        If Not rootNodes.IsExpanded Then
            rootNodes.Expand()
            tableNodes.Expand()
            tableNodes.Checked = bFoundSelectedTable
            viewNodes.Expand()
            viewNodes.Checked = bFoundSelectedView
            If bFoundSelectedView Or bFoundSelectedTable Then
                rootNodes.Checked = True
            End If

        End If
        ' When the code display option is on, node texts are reformatted through FormatTree after
        ' the tree is built.
        If mnuServerDisplayCode.Checked Then
            Me.FormatTree("Code Style")
        End If
        ' The flag is cleared only after every node and check state is in place.
        SettingUpTree = False
    End Sub

    ''' <summary>
    ''' The "Start Page" tag is what AnalyzeComplete tests to keep this page when it clears the
    ''' other tabs.
    ''' </summary>
    Public Sub StartHome()
        Dim page As New DockControl
        page.Text = "Start Page"
        page.Tag = "Start Page"
        Me.tabPages.AddDocument(page)
    End Sub
#End Region

#Region " Form Methods "
    ''' <summary>
    ''' Sets owners and dock titles, picks the icon folder and restores the toolbar layout. It then
    ''' starts LoadVersion on a new thread that runs alongside the UI and is never joined.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.frmProjectView.Owner = Me
        Me.frmSource.Owner = Me

        Me.dockErrors.LayoutSystem.SelectedControl = Me.dockErrors
        Me.dockErrors.Text = Me.ERRORTITLE
        Me.dockMessages.Text = WARNINGTITLE

        AddHandler Me.cboHelp.ComboBox.KeyPress, AddressOf Me.cboHelp_KeyPress

        ' When the startup path contains "\bin" past its first character, icons come from Images
        ' beside the folder that holds bin; for example, C:\App\bin\Debug gives C:\App\Images\.
        ' The trailing separator is needed because callers append names such as "Table.ico".
        If Application.StartupPath.IndexOf("\bin") > 0 Then
            IconSrc = Application.StartupPath.Substring(0, Application.StartupPath.IndexOf("\bin")) & "\Images\"
        Else
            IconSrc = Path.Combine(Application.StartupPath, "Images") & Path.DirectorySeparatorChar
        End If

        Dim t As Thread
        ' The layout file lives in the parent of UserAppDataPath. With XmlResolver set to Nothing,
        ' no external resources are resolved while it loads; a malformed file makes Load throw.
        If File.Exists(Application.UserAppDataPath & "\..\ToolbarLayout.xml") Then
            Dim xml As New XmlDocument
            xml.XmlResolver = Nothing
            xml.Load(Application.UserAppDataPath & "\..\ToolbarLayout.xml")
            SandBarManager1.SetLayout(xml.OuterXml)
        End If

        t = New Thread(AddressOf LoadVersion)
        t.Start()
    End Sub
    Private Sub mnuHelpAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpAbout.Activate
        Dim frmAbout As New frmAbout

        frmAbout.ShowDialog(Me)
    End Sub
    ''' <summary>
    ''' Generate runs only with a current project loaded.
    ''' </summary>
    Private Sub mnuProjectGenerate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuProjectGenerate.Activate
        If Not IsNothing(Me.frmProjectView.CurrentProject) Then
            Me.Generate()
        End If
    End Sub
    Private Sub mnuHelpReportProblem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim frmProblem As New frmProblem

        frmProblem.Show()
    End Sub
    Private Sub mnuFileExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileExit.Activate
        ' The form is disposed only when SaveProject(False) returns True, meaning the user did not
        ' choose Cancel.
        If Me.SaveProject(False) = True Then
            Me.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' Passing True limits the save prompt to Yes and No, so closing always goes on, and the
    ''' toolbar layout is written afterwards even when no project is open.
    ''' </summary>
    Private Sub frmMain_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        If Not IsNothing(Me.frmProjectView.CurrentProject) Then
            Me.SaveProject(True)
        End If
        Dim sLayout As String = SandBarManager1.GetLayout
        Dim xmlLayout As New XmlDocument
        ' The layout string is passed through an XmlDocument before saving, so it must be
        ' well-formed XML or LoadXml throws.
        xmlLayout.LoadXml(sLayout)
        xmlLayout.Save(Application.UserAppDataPath & "\..\ToolbarLayout.xml")
    End Sub

    Private Sub btnDisconnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        statusMessage.Text = "Disconnected"

        ' Unlike CleanUp, the loop below stops at index 1, so the first document stays open.
        progressGenerate.Value = 0
        tvwDatabase.Nodes.Clear()
        For int As Integer = tabPages.Documents.Length - 1 To 1 Step -1
            If int > 0 Then
                tabPages.RemoveDocument(tabPages.Documents(int))
            End If
        Next

    End Sub
    Private Sub mnuHelpTopics_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The address is handed to the shell, which opens it with the system's default handler.
        System.Diagnostics.Process.Start("http://www.vendor.example")

    End Sub
    Public Sub mnuFileNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileNew.Activate

        Dim iAnswer As MsgBoxResult

        ' Only an OK answer clears the tree and tabs and reopens the project dialog; Cancel leaves
        ' everything as it is.
        iAnswer = MsgBox("Are you sure you want to create a new project?" & _
            vbNewLine & "All unsaved work will be lost", MsgBoxStyle.OKCancel, "New Project")
        If iAnswer = MsgBoxResult.Ok Then
            'Remove all items from the tree
            Me.CleanUp()
            Me.frmProjectView.ShowDialog(Me)
        End If

    End Sub
    ''' <summary>
    ''' Removes every document, including index 0 that the disconnect path keeps, counting down so
    ''' each index stays valid.
    ''' </summary>
    Public Sub CleanUp()
        tvwDatabase.Nodes.Clear()
        For int As Integer = tabPages.Documents.Length - 1 To 0 Step -1
            tabPages.RemoveDocument(tabPages.Documents(int))
        Next
    End Sub
    Private Sub mnuDatabaseDisconnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.btnDisconnect_Click(sender, e)
    End Sub
    Private Sub mnuFileOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileOpen.Activate

        ' The project list is saved before the dialog opens, so its on-disk state is current while
        ' the user picks a project.
        Me.frmProjectView.Projects.Save()
        Me.frmProjectView.ShowDialog()
    End Sub

    Private Sub timerLoad_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timerLoad.Tick
        ' Stopping first keeps the timer from firing again while the modal dialog below is open,
        ' so the start page and dialog appear once.
        Me.timerLoad.Stop()
        Me.StartHome()
        Me.frmProjectView.ShowDialog()
    End Sub
    Private Sub mnuFileSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileSave.Activate
        ' Saves both the current project and the project list, and updates the status text around
        ' the save.
        If Not IsNothing(Me.frmProjectView.CurrentProject) Then
            Me.statusMessage.Text = "Saving..."
            Me.frmProjectView.CurrentProject.Save()
            Me.frmProjectView.Projects.Save()
            Me.statusMessage.Text = "Saved"
        End If
    End Sub
    Private Sub tvwDatabase_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvwDatabase.AfterSelect

        ' An existing tab is matched by reference to the very node object in its Tag, so
        ' reselecting a node activates its page instead of adding a second one.
        Dim page As DockControl
        For Each page In tabPages.Documents
            If page.Tag Is e.Node Then
                Try
                    tabPages.ActiveDocument = page
                Catch
                End Try
                Exit Sub
            End If
        Next
        page = New DockControl
        ' The root (0) and the folders (4, 5) fall through every branch, so the DockControl
        ' created above is simply dropped for them.
        If e.Node.ImageIndex <> 0 Then
            If e.Node.ImageIndex = 1 Or e.Node.ImageIndex = 3 Then
                Dim table As Table
                Dim frmProperties As TableProperties

                table = CType(e.Node.Tag, Table)
                frmProperties = New TableProperties
                frmProperties.Table = table
                page.Controls.Add(frmProperties)
                If Not table.IsView Then
                    ' Image.FromFile throws when the icon file is missing under IconSrc, so
                    ' Table.ico, View.ico and Column.ico must exist there.
                    page.TabImage = Image.FromFile(IconSrc & "Table.ico")
                Else
                    page.TabImage = Image.FromFile(IconSrc & "View.ico")
                End If
                page.Text = table.Name
                page.Tag = e.Node
                ' Controls(0) is the properties control added just above; it is docked to fill the
                ' page.
                page.Controls(0).Dock = DockStyle.Fill
                Me.tabPages.AddDocument(page)
                Me.tabPages.ActiveDocument = page
            ElseIf e.Node.ImageIndex = 2 Then
                Dim column As Column
                Dim frmProperties As ColumnProperties

                column = CType(e.Node.Tag, Column)
                frmProperties = New ColumnProperties
                ' The column properties control receives a reference to this form as well as the
                ' column.
                frmProperties.frmMain = Me
                frmProperties.Column = column
                page.Controls.Add(frmProperties)
                page.Text = column.Name
                page.Tag = e.Node
                page.Controls(0).Dock = DockStyle.Fill
                page.TabImage = Image.FromFile(IconSrc & "Column.ico")
                Me.tabPages.AddDocument(page)
                Me.tabPages.ActiveDocument = page
            End If
        End If
    End Sub
    Private Sub mnuFileSaveAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileSaveAs.Activate
        If Not IsNothing(Me.frmProjectView.CurrentProject) Then
            ' Items(0) must exist, so the project list needs at least one entry; the name box is
            ' cleared once the dialog closes.
            Me.frmProjectView.lvwProjects.Items(0).Selected = True
            Me.frmProjectView.SaveAsProject = Me.frmProjectView.CurrentProject
            Me.frmProjectView.ShowDialog(Me)
            Me.frmProjectView.txtName.Text = ""
        End If

    End Sub
    Private Sub mnuHelpRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim frmRegister As New frmRegister

        frmRegister.ShowDialog(Me)

    End Sub
    Private Sub mnuFileClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileClose.Activate

    End Sub
    ''' <summary>
    ''' Returns False only when the user picks Cancel, which is offered only when force is False. No
    ''' project or no changes returns True with no prompt, and No returns True without saving.
    ''' </summary>
    Private Function SaveProject(Optional ByVal force As Boolean = False) As Boolean
        Dim iAnswer As MsgBoxResult
        Dim sMessage As String

        If Not IsNothing(Me.frmProjectView.CurrentProject) Then
            If Me.frmProjectView.CurrentProject.IsChanged Then
                'Ask To Save
                sMessage = "Do you want to save changes to " & Me.frmProjectView.CurrentProject.Name & "?"
                If Not force Then
                    iAnswer = MsgBox(sMessage, MsgBoxStyle.YesNoCancel, "Save Solution")
                Else
                    iAnswer = MsgBox(sMessage, MsgBoxStyle.YesNo, "Save Solution")
                End If
                If iAnswer = MsgBoxResult.Yes Then
                    Me.frmProjectView.CurrentProject.Save()
                    Me.frmProjectView.Projects.Save()
                    Return True
                ElseIf iAnswer = MsgBoxResult.Cancel Then
                    Return False
                Else
                    Return True
                End If
            End If
        End If
        Return True
    End Function

    Private Sub mnuHelpProblem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuHelpProblem.Activate
        ' The problem and feature commands both pass the same location to OpenDownloadLocation.
        Me.OpenDownloadLocation("http://groups.vendor.example")

    End Sub

    Private Sub mnuHelpFeature_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuHelpFeature.Activate
        Me.OpenDownloadLocation("http://groups.vendor.example")
    End Sub
    Private Sub mnuHelpHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuHelpHelp.Activate

    End Sub
    Private Sub timerClose_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timerClose.Tick
        ' Closing through this timer raises frmMain_Closing, so the save prompt and layout save
        ' still run.
        Me.Close()
    End Sub
    Private Sub tabTables_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub
    ''' <summary>
    ''' Capitalizes the first letter of each class, collection and column property name and strips
    ''' underscores from the rest, except in collection names, which keep theirs. Names of one
    ''' character or fewer are left alone.
    ''' </summary>
    Private Sub mnuFormatProperNaming_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFormatProperNaming.Activate

        Dim table As Table
        Dim column As Column
        If IsNothing(Me.frmProjectView.CurrentProject) Then Exit Sub
        For Each table In Me.frmProjectView.CurrentProject.Database.Tables
            Try
                If table.ClassName.Length > 1 Then
                    ' For example, a ClassName of "order_item" becomes "Orderitem".
                    table.ClassName = table.ClassName.Substring(0, 1).ToUpper & table.ClassName.Substring(1).Replace("_", "")
                End If
                If table.CollectionName.Length > 1 Then
                    table.CollectionName = table.CollectionName.Substring(0, 1).ToUpper & table.CollectionName.Substring(1)
                End If
            Catch ex As Exception
            End Try
            ' Column names sit in their own Try, so a table whose names fail to format still has
            ' its columns processed, and any failure skips only the rest of that one block.
            Try

                For Each column In table.Columns
                    If column.PropertyName.Length > 1 Then
                        column.PropertyName = column.PropertyName.Substring(0, 1).ToUpper & column.PropertyName.Substring(1).Replace("_", "")
                    End If
                Next
            Catch ex As Exception
                'Format Error
            End Try
        Next
    End Sub

    Private Sub mnuDatabaseChangeConnection_Activate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDatabaseChangeConnection.Activate
        If Not IsNothing(Me.frmProjectView.CurrentProject) Then
            Me.frmSource.ShowDialog(Me)
        End If
    End Sub
    Private Sub timerAnalyze_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timerAnalyze.Tick
        'Wait till analyze is complete and then update the tree
        If Me.IsAnalyzed Then
            ' Stopping the timer before AnalyzeComplete keeps the tree from being rebuilt on later
            ' ticks.
            Me.timerAnalyze.Stop()
            Me.AnalyzeComplete()
        End If
    End Sub

    Private Sub timerGenerate_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timerGenerate.Tick
        'Stop if it is complete
        If Me.IsGenerated Or IsNothing(Me.ProjectThread) Then
            Me.timerGenerate.Stop()
            Me.panelProgress.Visible = False
            Me.ProjectThread = Nothing
            ' A run that ended early (stopped, failed, path missing) leaves the chosen table too.
            Me.TableToGenerate = Nothing
            ' The error and message panels are refreshed on every ending, whether generation
            ' finished or was stopped.
            ShowErrors()
        End If

    End Sub
    Private Sub mnuViewServerExplorer_Activate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewServerExplorer.Activate

    End Sub

    Private Sub dcExplorer_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs)
        ' Cancelling here keeps this window from ever being closed by the user.
        e.Cancel = True
    End Sub

    Private Sub mnuViewErrors_Activate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewErrors.Activate
        Me.dockErrors.LayoutSystem.Collapsed = False
        Me.dockErrors.Focus()
    End Sub

    ''' <summary>
    ''' Connect(True) runs only with a current project loaded; the context-menu refresh below calls
    ''' it without that check.
    ''' </summary>
    Private Sub mnuDatabaseRefresh_Activate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDatabaseRefresh.Activate
        If Not IsNothing(Me.frmProjectView.CurrentProject) Then
            Me.Connect(True)
        End If
    End Sub

    ''' <summary>
    ''' Both lists are cleared and refilled from the generator's shared logs on each call, so
    ''' repeated calls do not duplicate entries. Titles carry the count, for example three errors
    ''' give "Error Log (3)", and the errors panel is expanded in every case.
    ''' </summary>
    Friend Sub ShowErrors()
        Dim item As String
        If Me.lvwErrors.Items.Count > 0 Then Me.lvwErrors.Items.Clear()

        Me.dockErrors.LayoutSystem.Collapsed = False
        If norleZo.Generator.ErrorLog.Messages.Count > 0 Then

            For Each item In norleZo.Generator.ErrorLog.Messages
                Me.lvwErrors.Items.Add(item)
            Next

            Me.dockErrors.Text = "Error Log (" & norleZo.Generator.ErrorLog.Messages.Count & ")"
            Me.dockErrors.LayoutSystem.Collapsed = False

        Else
            Me.dockErrors.Text = Me.ERRORTITLE
        End If
        If Me.lvwMessages.Items.Count > 0 Then Me.lvwMessages.Items.Clear()

        If norleZo.Generator.MessageLog.Messages.Count > 0 Then
            For Each item In norleZo.Generator.MessageLog.Messages
                Me.lvwMessages.Items.Add(item)
            Next
            Me.dockMessages.Text = "Message Log (" & norleZo.Generator.MessageLog.Messages.Count & ")"
            Me.dockErrors.LayoutSystem.Collapsed = False
        Else
            Me.dockMessages.Text = WARNINGTITLE
        End If
    End Sub

    ''' <summary>
    ''' Shared by the database and project stop commands. The pause labels are reset only when Abort
    ''' does not throw, so the next pause starts again from "Pause".
    ''' </summary>
    Private Sub mnuDatabaseStop_Activate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDatabaseStop.Activate, mnuProjectStop.Activate
        If Not IsNothing(Me.ProjectThread) Then
            Try
                ' A paused thread is resumed first, as Abort throws on a suspended thread.
                If Me.mnuProjectPause.Text = "Continue" Then Me.ProjectThread.Resume()
                Me.ProjectThread.Abort()
                ' Clearing the thread lets timerGenerate's next tick stop itself and hide the
                ' progress panel.
                Me.ProjectThread = Nothing
                Me.mnuProjectPause.Text = "Pause"
                Me.mnuDatabasePause.Text = "Pause"
                Me.btnPause.Text = "Pause"
            Catch ex As Exception
                'Thread was already Aborted/Not initialized.  Nothing to Abort
            End Try
        End If
    End Sub

    Private Sub mnuTableGenerate_Activate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTableGenerate.Activate
        ' Assumes the selected node carries a Table in Tag; the table menu is shown from
        ' tvwDatabase_MouseDown only for such nodes. timerGenerate clears TableToGenerate once a
        ' run ends.
        TableToGenerate = CType(tvwDatabase.SelectedNode.Tag, Table)
        mnuProjectGenerate_Click(sender, e)
    End Sub

    Private Sub tvwDatabase_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles tvwDatabase.BeforeExpand

    End Sub

    ''' <summary>
    ''' The text of mnuProjectPause holds the paused state, and the other two labels are kept in
    ''' step with it. The labels flip even if Suspend or Resume throws.
    ''' </summary>
    Private Sub mnuProjectPause_Activate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDatabasePause.Activate, mnuProjectPause.Activate
        If Not IsNothing(Me.ProjectThread) Then
            If Me.mnuProjectPause.Text = "Pause" Then
                Me.mnuProjectPause.Text = "Continue"
                Me.mnuDatabasePause.Text = "Continue"
                Me.btnPause.Text = "Continue"
                Try
                    Me.ProjectThread.Suspend()
                Catch ex As Exception
                    'Thread was already Aborted/Not initialized.  Nothing to Suspend
                End Try
            Else
                Me.mnuProjectPause.Text = "Pause"
                Me.mnuDatabasePause.Text = "Pause"
                Me.btnPause.Text = "Pause"
                Try
                    Me.ProjectThread.Resume()
                Catch ex As Exception
                    'Thread was already Aborted/Not initialized.  Nothing to Resume
                End Try
            End If
        End If
    End Sub

    Private Sub mnuProjectProperties_Activate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuProjectProperties.Activate
        Dim frm As New frmProjectProperties(Me)

        frm.ShowDialog(Me)
    End Sub

    Private Sub tvwDatabase_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tvwDatabase.MouseDown
        Dim node As TreeNode
        node = tvwDatabase.GetNodeAt(New Point(e.X, e.Y))

        Select Case e.Button
            Case Windows.Forms.MouseButtons.Right
                ' Right-clicking first selects the node under the pointer, which raises
                ' AfterSelect and may open its page, before the context menu appears.
                tvwDatabase.SelectedNode = tvwDatabase.GetNodeAt(New Point(e.X, e.Y))
                If Not IsNothing(node) Then
                    ' A node with no parent is the database root; folder nodes hold string Tags,
                    ' so they match neither type name and show no menu.
                    If IsNothing(node.Parent) Then
                        Me.conDatabase.Show(tvwDatabase, New Point(e.X, e.Y))
                    ElseIf Not IsNothing(node.Tag) Then
                        ' The runtime type name is compared as text, so only objects whose class
                        ' name is exactly Table or Column match.
                        If node.Tag.GetType().Name = "Table" Then
                            Me.mnuTable.Show(Me.tvwDatabase, New Point(e.X, e.Y))
                        ElseIf node.Tag.GetType().Name = "Column" Then
                            Me.mnuColumn.Show(Me.tvwDatabase, New Point(e.X, e.Y))
                        End If
                    End If
                End If

            Case Else
                If e.Clicks > 1 Then
                    ' Any other button with more than one click opens the properties page for the
                    ' node under the pointer, if there is one.
                    OpenProperties(node)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Works like tvwDatabase_AfterSelect: it reuses a tab already linked to the node or builds a
    ''' page from the node's image index. Here a failure while adding a table page is swallowed, and
    ''' a Nothing node returns at once.
    ''' </summary>
    Private Sub OpenProperties(ByVal node As TreeNode)

        If IsNothing(node) Then Exit Sub

        Dim page As DockControl
        For Each page In Me.tabPages.Documents
            If page.Tag Is node Then
                Me.tabPages.ActiveDocument = page
                Exit Sub
            End If
        Next

        page = New DockControl
        If node.ImageIndex <> 0 Then
            If node.ImageIndex = 1 Or node.ImageIndex = 3 Then
                Dim table As Table
                Dim frmProperties As TableProperties

                table = CType(node.Tag, Table)
                frmProperties = New TableProperties
                frmProperties.Table = table
                page.Controls.Add(frmProperties)
                If Not table.IsView Then
                    page.TabImage = Image.FromFile(IconSrc & "Table.ico")
                Else
                    page.TabImage = Image.FromFile(IconSrc & "View.ico")
                End If
                page.Text = table.Name
                page.Tag = node
                page.Controls(0).Dock = DockStyle.Fill
                Try
                    Me.tabPages.AddDocument(page)
                    Me.tabPages.ActiveDocument = page
                Catch
                End Try
            ElseIf node.ImageIndex = 2 Then
                Dim column As Column
                Dim frmProperties As ColumnProperties

                column = CType(node.Tag, Column)
                frmProperties = New ColumnProperties
                frmProperties.frmMain = Me
                frmProperties.Column = column
                page.Controls.Add(frmProperties)
                page.Text = column.Name
                page.Tag = node
                page.Controls(0).Dock = DockStyle.Fill
                page.TabImage = Image.FromFile(IconSrc & "Column.ico")
                Me.tabPages.AddDocument(page)
                Me.tabPages.ActiveDocument = page
            End If
        End If

    End Sub

    Private Sub mnuColumnProperties_Activate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuColumnProperties.Activate
        ' Opens the page for whatever node is currently selected, which the right-click has just
        ' set.
        OpenProperties(Me.tvwDatabase.SelectedNode)
    End Sub

    Private Sub conDatabaseRefresh_Activate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles conDatabaseRefresh.Activate
        Me.Connect(True)
    End Sub

    Private Sub conDatabaseChangeConnection_Activate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles conDatabaseChangeConnection.Activate
        If Not IsNothing(Me.frmProjectView.CurrentProject) Then
            Me.frmSource.ShowDialog(Me)
        End If
    End Sub

    Private Sub conDatabaseGenerate_Activate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles conDatabaseGenerate.Activate
        ' Unlike the menu and build commands, this calls Generate without first checking for a
        ' current project.
        Me.Generate()
    End Sub

    Private Sub conDatabaseProperties_Activate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles conDatabaseProperties.Activate

        Dim frm As New frmProjectProperties(Me)

        frm.ShowDialog(Me)

    End Sub

    Private Sub mnuProjectBuild_Activate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuProjectBuild.Activate
        ' Build follows the same path as the generate command.
        If Not IsNothing(Me.frmProjectView.CurrentProject) Then
            Me.Generate()
        End If

    End Sub

    Private Sub mnuHelpRegister_Activate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpRegister.Activate

    End Sub

#End Region

End Class
