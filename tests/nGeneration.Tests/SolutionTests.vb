''' <summary>
''' Solutions as a user keeps them: new, open (file or list), rename and remove in the list, save, save as, exit,
''' and a save-and-reopen round trip.
''' </summary>
<Collection("Sample database")> _
Public Class SolutionTests
    Inherits SolutionFolder

    ''' <summary>
    ''' This is the shared sample database fixture. The ListFile that these tests read is per test,
    ''' because SolutionFolder has already redirected XDG_CONFIG_HOME.
    ''' </summary>
    Private Db As SampleDatabase

    Public Sub New(ByVal db As SampleDatabase)
        Me.Db = db
    End Sub

    <Fact()> _
    Public Sub NewSolutionIsWrittenListedNamedInTheTitleAndConnectedThenSetUp()
        Dim main As frmMain = UI.StartMain()
        ' Each flag is set by the handler for its dialog, proving that the dialog appeared during
        ' the New flow.
        Dim connection, properties As Boolean
        ' OK is set up as the reply to a message box raised along the way; the test does not check
        ' its text.
        UI.Answer("OK")
        UI.OnShown(Function(f) TypeOf f Is frmProjectView, _
            Sub(f)
                Dim chooser As frmProjectView = CType(f, frmProjectView)
                ' A click on the list's empty space leaves nothing selected; typing then only sets the name.
                chooser.lvwProjects.SelectedItems.Clear()
                chooser.txtName.Text = "Sh"
                ' The final name "Shop" is typed after New is chosen from the list's menu, and the
                ' later asserts expect "Shop", not "Sh".
                chooser.mnuListViewNewProject.PerformClick()
                chooser.txtName.Text = "Shop"
                AnswerFolder(chooser.fldSolution, Me.Folder)
                chooser.btnBrowse.PerformClick()
                ' The connection dialog's handler is registered inside the chooser's handler,
                ' before OK, because that OK leads on to frmSource. It fills the same fields that
                ' SampleDatabase.Analyze sets.
                UI.OnShown(Function(g) TypeOf g Is frmSource, _
                    Sub(g)
                        connection = True
                        Dim source As frmSource = CType(g, frmSource)
                        source.cboServers.Text = SampleDatabase.Server
                        source.rdoSQLAuth.Checked = True
                        source.txtLogin.Text = SampleDatabase.Login
                        source.txtPassword.Text = SampleDatabase.Password
                        source.cboCatalogs.Text = SampleDatabase.Catalog
                        source.btnOK.PerformClick()
                    End Sub)
                chooser.btnOK.PerformClick()
            End Sub)
        ' Closing the Project Properties dialog lets the New flow go on to analysis. The flag
        ' shows that the dialog opened for the new solution.
        UI.OnShown(Function(f) TypeOf f Is frmProjectProperties, Sub(f)
                                                                   properties = True
                                                                   f.Close()
                                                               End Sub)
        UI.ClickMenu(main, "&File", "&New")

        ' Analysis is taken as finished once the properties dialog has been seen and timerAnalyze
        ' has stopped.
        Assert.True(UI.WaitFor(Function() properties AndAlso Not main.timerAnalyze.Enabled))
        Assert.True(connection)
        Assert.EndsWith("(Shop)", main.Text)
        Assert.Equal("Sample", main.tvwDatabase.Nodes(0).Text)
        ' The solution file is named after the solution and sits in the folder picked. The list
        ' entry's Src is that folder joined to the file name with a backslash.
        Assert.Equal("Shop", Xml(Path.Combine(Me.Folder, "Shop.xml")).SelectSingleNode("/Solution/Project/@Name").Value)
        Assert.Equal(Me.Folder & "\Shop.xml", Xml(ListFile).SelectSingleNode("//Solution[@Name='Shop']/@Src").Value)
        CloseMain(main)
    End Sub

    <Fact()> _
    Public Sub ExistingSolutionOpensFromTheFileDialogAnInvalidFileAsksAgainAndSaveAsListsItsCopy()
        Dim valid As String = Path.Combine(Me.Folder, "Valid.xml")
        Dim invalid As String = Path.Combine(Me.Folder, "Invalid.xml")
        Dim creator As New Projects
        creator.Create("Valid", Languages.VBNet, valid)
        ' The invalid file is well-formed XML, and the program rejects it with the message checked
        ' below.
        File.WriteAllText(invalid, "<?xml version=""1.0""?><Solution Version=""3""><Project /></Solution>")
        Dim main As frmMain = UI.StartMain()
        Dim said As New List(Of String)
        UI.OnShown(Function(f) TypeOf f Is frmProjectView, _
            Sub(f)
                Dim chooser As frmProjectView = CType(f, frmProjectView)
                ' In the chooser list, item 0 is New Solution and item 1 is Existing Solution;
                ' listed solutions start at item 2.
                chooser.lvwProjects.Items(1).Selected = True
                ' The first file dialog is answered with the invalid file. Its follow-up registers
                ' the valid file for a second dialog, which opens after the error message.
                AnswerFile(invalid, Sub() AnswerFile(valid))
                ' said records each message box text, so the assert can check that exactly one
                ' error was shown.
                UI.Answer("OK", said)
                ' The connection dialog is closed without filling it in, so no analysis is needed
                ' to finish the open.
                UI.OnShown(Function(g) TypeOf g Is frmSource, Sub(g) g.Close())
                chooser.btnOK.PerformClick()
            End Sub)
        UI.ClickMenu(main, "&File", "&Open")

        Assert.True(UI.WaitFor(Function() main.Text.EndsWith("(Valid)") AndAlso Not main.frmSource.Visible))
        Assert.Equal(New String() {"This solution does not appear to be valid."}, said.ToArray())
        ' A solution opened from a file that was not listed is added to the list under its name.
        Assert.Equal(valid, Xml(ListFile).SelectSingleNode("//Solution[@Name='Valid']/@Src").Value)

        UI.OnShown(Function(f) TypeOf f Is frmProjectView, _
            Sub(f)
                Dim chooser As frmProjectView = CType(f, frmProjectView)
                ' Save As takes the new name and folder from the chooser, and the copy is written
                ' as Copy.xml there.
                chooser.txtName.Text = "Copy"
                AnswerFolder(chooser.fldSolution, Me.Folder)
                chooser.btnBrowse.PerformClick()
                UI.OnShown(Function(g) TypeOf g Is frmSource, Sub(g) g.Close())
                chooser.btnOK.PerformClick()
                ' A failed Save As keeps the chooser open.
                If chooser.Visible Then chooser.Close()
            End Sub)
        UI.ClickMenu(main, "&File", "Save &As...")
        Assert.True(UI.WaitFor(Function() main.Text.EndsWith("(Copy)") AndAlso Not main.frmSource.Visible))
        Assert.Equal("Copy", main.frmProjectView.CurrentProject.Name)
        ' The list gains an entry for the copy, pointing at its file.
        Assert.Equal(Me.Folder & "\Copy.xml", Xml(ListFile).SelectSingleNode("//Solution[@Name='Copy']/@Src").Value)
        CloseMain(main)
    End Sub

    <Fact()> _
    Public Sub SolutionGivenOnTheCommandLineOpens()
        Dim valid As String = Path.Combine(Me.Folder, "Valid.xml")
        Dim creator As New Projects
        creator.Create("Valid", Languages.VBNet, valid)
        ' The constructor's argument is the command line, naming the solution file to open at
        ' start.
        Dim main As New frmMain(New String() {valid})
        UI.OnShown(Function(f) TypeOf f Is frmSource, Sub(f) f.Close())
        main.Show()

        Assert.True(UI.WaitFor(Function() main.Text.EndsWith("(Valid)") AndAlso Not main.frmSource.Visible, 10))
        ' A solution opened from the command line is added to the list as well.
        Assert.Equal(valid, Xml(ListFile).SelectSingleNode("//Solution[@Name='Valid']/@Src").Value)
        CloseMain(main)
    End Sub

    <Fact()> _
    Public Sub ListedSolutionIsRenamedByEnterOrWithNoSelectionRemovedAndOpened()
        Dim list As New Projects
        list.Open(ListFile)
        ' The list is opened from the per-test ListFile, so One and Two are its only entries.
        ' One's DataNamespace is saved to show that a rename keeps the other settings.
        Dim one As Project = list.Create("One", Languages.VBNet, Path.Combine(Me.Folder, "One.xml"))
        one.DataNamespace = "Kept"
        one.Save()
        list.Create("Two", Languages.VBNet, Path.Combine(Me.Folder, "Two.xml"))
        ' The list file has to be written before the window starts, because the chooser reads it
        ' to fill its list (One is item 2, Two is item 3).
        list.Save()
        Dim items As New List(Of String)
        Dim escaped As String = Nothing
        Dim renamed As New List(Of String)
        Dim main As New frmMain
        UI.OnShown(Function(f) TypeOf f Is frmProjectView, _
            Sub(f)
                Dim chooser As frmProjectView = CType(f, frmProjectView)
                chooser.lvwProjects.Items(2).Selected = True
                ' A Nothing label is how an Escape ends the edit. escaped is read straight after,
                ' showing that the file still holds "One".
                LabelEdited(chooser.lvwProjects, 2, Nothing)
                escaped = Xml(ListFile).SelectSingleNode("//Solution/@Name").Value
                ' Mono's edit box passes the Enter that ends the edit; a click elsewhere may leave no selection.
                LabelEdited(chooser.lvwProjects, 2, "Uno" & vbLf)
                ' The next rename runs with nothing selected. It names item 3 by the event's index
                ' alone.
                chooser.lvwProjects.SelectedItems.Clear()
                LabelEdited(chooser.lvwProjects, 3, "Dos")
                ' Both names are read from the list file here, before the removal changes it.
                For Each name As Xml.XmlNode In Xml(ListFile).SelectNodes("//Solution/@Name")
                    renamed.Add(name.Value)
                Next
                chooser.lvwProjects.Items(3).Selected = True
                ' Yes confirms removing Two, which is selected as item 3.
                UI.Answer("Yes")
                chooser.mnuListViewRemove.PerformClick()
                For Each item As ListViewItem In chooser.lvwProjects.Items
                    items.Add(item.Text)
                Next
                ' After the removal, item 2 is still Uno, and it is opened.
                chooser.lvwProjects.Items(2).Selected = True
                UI.OnShown(Function(g) TypeOf g Is frmSource, Sub(g) g.Close())
                chooser.btnOK.PerformClick()
            End Sub)
        main.Show()

        Assert.True(UI.WaitFor(Function() main.Text.EndsWith("(Uno)") AndAlso Not main.frmSource.Visible))
        Assert.Equal("One", escaped)
        Assert.Equal(New String() {"Uno", "Dos"}, renamed.ToArray())
        Assert.Equal(New String() {"New Solution", "Existing Solution", "Uno"}, items.ToArray())
        Assert.Equal(1, Xml(ListFile).SelectNodes("//Solution[@Name='Uno']").Count)
        ' Only Uno remains listed. Two.xml is still on disk and holds the name "Dos", so removing
        ' an entry from the list does not delete its file.
        Assert.Equal(1, Xml(ListFile).SelectNodes("//Solution").Count)
        Dim uno As Xml.XmlDocument = Xml(Path.Combine(Me.Folder, "One.xml"))
        Assert.Equal("Uno", uno.SelectSingleNode("/Solution/Project/@Name").Value)
        Assert.Equal("Kept", uno.SelectSingleNode("//Classes/@Namespace").Value)
        Assert.Equal("Dos", Xml(Path.Combine(Me.Folder, "Two.xml")).SelectSingleNode("/Solution/Project/@Name").Value)
        CloseMain(main)
    End Sub

    <Fact()> _
    Public Sub RenamedSolutionPickedInTheFileDialogOpensAsItsListedEntry()
        Dim list As New Projects
        list.Open(ListFile)
        Dim one As String = Path.Combine(Me.Folder, "One.xml")
        list.Create("One", Languages.VBNet, one)
        list.Save()
        Dim main As New frmMain
        UI.OnShown(Function(f) TypeOf f Is frmProjectView, _
            Sub(f)
                Dim chooser As frmProjectView = CType(f, frmProjectView)
                ' The rename also rewrites One.xml's project name to Uno, which is why the file
                ' picked below opens under that name.
                LabelEdited(chooser.lvwProjects, 2, "Uno")
                ' Existing Solution is chosen, so the listed entry is reached through the file
                ' dialog rather than by selecting it in the list.
                chooser.lvwProjects.Items(1).Selected = True
                AnswerFile(one)
                UI.OnShown(Function(g) TypeOf g Is frmSource, Sub(g) g.Close())
                chooser.btnOK.PerformClick()
                If chooser.Visible Then chooser.Close()
            End Sub)
        main.Show()

        Assert.True(UI.WaitFor(Function() main.Text.EndsWith("(Uno)") AndAlso Not main.frmSource.Visible, 10))
        ' Picking the listed file finds its existing entry instead of adding a second one.
        Assert.Equal(1, Xml(ListFile).SelectNodes("//Solution").Count)
        CloseMain(main)
    End Sub

    ''' <summary>
    ''' A check in the tree is a change; Exit offers Cancel, closing the window only Yes and No.
    ''' </summary>
    <Fact()> _
    Public Sub SaveAndExitAskToSaveAChangeAndCancelKeepsTheWindow()
        Dim main As frmMain = Db.Analyze()
        Dim project As Project = main.frmProjectView.CurrentProject
        Dim orders As TreeNode = Node(main, "Orders")
        ' A freshly analyzed solution starts unchanged; unchecking a table is the first change.
        Assert.False(project.IsChanged)
        orders.Checked = False
        Assert.True(project.IsChanged)

        Dim said As New List(Of String)
        ' Cancel is the reply to the prompt that Exit raises, and said collects the prompt's text.
        UI.Answer("Cancel", said)
        UI.ClickMenu(main, "&File", "E&xit")
        Assert.False(main.IsDisposed)
        ' The Save button on the main window writes the solution without a prompt and clears
        ' IsChanged.
        UI.ClickButton(main, "Save")
        Assert.False(project.IsChanged)
        ' The unchecked table is written with Generate="False".
        Assert.Equal("False", Generate(project.Src, "Orders"))

        orders.Checked = True
        ' Yes at the close saves first, so the file then holds Generate="True" for Orders.
        UI.Answer("Yes", said)
        CloseMain(main)
        Assert.True(main.IsDisposed)
        Assert.Equal("True", Generate(project.Src, "Orders"))
        ' Both prompts name the solution, which Analyze created as "Sample".
        Assert.Equal(New String() {"Do you want to save changes to Sample?", "Do you want to save changes to Sample?"}, said.ToArray())
    End Sub

    <Fact()> _
    Public Sub SaveAsWritesANewSolutionWithANewIDAndTheSameSettings()
        Dim main As frmMain = Db.Analyze()
        Dim project As Project = main.frmProjectView.CurrentProject
        project.RootNamespace = "Shop"
        project.BusinessNamespace = "Shop.Business"
        project.ClassOutput = Path.Combine(Me.Folder, "Data")
        project.BusinessOutput = Path.Combine(Me.Folder, "Business")
        CType(Node(main, "Customers").Tag, Table).ClassName = "Client"
        ' No handler is set for frmSource here. The test waits below for analysis to end, which
        ' completes the Save As.
        UI.OnShown(Function(f) TypeOf f Is frmProjectView, _
            Sub(f)
                Dim chooser As frmProjectView = CType(f, frmProjectView)
                chooser.txtName.Text = "Copy"
                AnswerFolder(chooser.fldSolution, Me.Folder)
                chooser.btnBrowse.PerformClick()
                chooser.btnOK.PerformClick()
            End Sub)
        UI.ClickMenu(main, "&File", "Save &As...")
        Assert.True(UI.WaitFor(Function() main.IsAnalyzed AndAlso Not main.timerAnalyze.Enabled))

        Dim copy As Project = main.frmProjectView.CurrentProject
        Dim saved As Xml.XmlDocument = Xml(Path.Combine(Me.Folder, "Copy.xml"))
        Assert.EndsWith("(Copy)", main.Text)
        ' The copy is a new Project with its own ID, and that ID is the one written to the file.
        Assert.NotEqual(project.ID, copy.ID)
        Assert.Equal(copy.ID.ToString(), saved.SelectSingleNode("//Project/@ID").Value)
        Assert.Equal("Shop", saved.SelectSingleNode("//Project/@RootNamespace").Value)
        Assert.Equal("Shop.Business", saved.SelectSingleNode("//Business/@Namespace").Value)
        Assert.Equal(project.BusinessOutput, saved.SelectSingleNode("//Business/@OutputPath").Value)
        Assert.Equal(SampleDatabase.Server, saved.SelectSingleNode("//Database/@Server").Value)
        ' Per-table edits such as the class name are copied along with the project settings.
        Assert.Equal("Client", saved.SelectSingleNode("//Table[@Name='Customers']/@ClassName").Value)
        Assert.Equal(1, Xml(ListFile).SelectNodes("//Solution[@Name='Copy']").Count)
        ' Right after Save As the copy has no unsaved changes.
        Assert.False(copy.IsChanged)
        CloseMain(main)
    End Sub

    <Fact()> _
    Public Sub SavedSolutionReopensFromTheListWithItsNamesFlagsPathsAndNamespaces()
        Dim main As frmMain = Db.Analyze()
        Dim project As Project = main.frmProjectView.CurrentProject
        Dim customers As Table = CType(Node(main, "Customers").Tag, Table)
        customers.ClassName = "Client"
        customers.Columns("Notes").PropertyName = "Remarks"
        customers.StoredProcedures(StoredProcedureTypes.Delete).Generate = False
        customers.IsReadOnly = True
        Node(main, "Orders").Checked = False
        project.ClassOutput = Path.Combine(Me.Folder, "Data")
        project.BusinessOutput = Path.Combine(Me.Folder, "Business")
        project.Database.OutputPath = Path.Combine(Me.Folder, "Sql")
        project.DataNamespace = "Shop.Data"
        project.BusinessNamespace = "Shop.Business"
        project.RootNamespace = "Shop"
        ' The file keeps times to the second, and a solution not saved since it was created gets its names anew.
        UI.WaitFor(Function() Now.ToString() <> project.CreatedOn.ToString())
        UI.ClickMenu(main, "&File", "&Save")
        Assert.False(project.IsChanged)
        ' No reply is queued, because Save has just cleared IsChanged.
        CloseMain(main)
        ' A procedure of a type that this version does not know is passed over.
        Dim saved As Xml.XmlDocument = Xml(project.Src)
        Dim procedure As Xml.XmlElement = saved.SelectSingleNode("//Table[@Name='Customers']/StoredProcedure")
        ' CloneNode(False) copies the element with its attributes but without children. The copy
        ' goes in before the first procedure with an unknown Type, so it is read first on
        ' reopening.
        procedure.ParentNode.InsertBefore(procedure.CloneNode(False), procedure).Attributes("Type").Value = "Deactivate"
        saved.Save(project.Src)

        main = New frmMain
        UI.OnShown(Function(f) TypeOf f Is frmProjectView, _
            Sub(f)
                Dim chooser As frmProjectView = CType(f, frmProjectView)
                ' Item 2 is the only listed solution, the one saved above.
                chooser.lvwProjects.Items(2).Selected = True
                chooser.btnOK.PerformClick()
            End Sub)
        main.Show()
        Assert.True(UI.WaitFor(Function() main.Text.EndsWith("(Sample)") AndAlso main.IsAnalyzed AndAlso Not main.timerAnalyze.Enabled))

        Dim reopened As Project = main.frmProjectView.CurrentProject
        ' The node is looked up again, because the reopened tree holds the Table objects built
        ' from the file.
        customers = CType(Node(main, "Customers").Tag, Table)
        Assert.Equal("Client", customers.ClassName)
        Assert.Equal("Remarks", customers.Columns("Notes").PropertyName)
        Assert.False(customers.StoredProcedures(StoredProcedureTypes.Delete).Generate)
        Assert.True(customers.IsReadOnly)
        Assert.False(Node(main, "Orders").Checked)
        Assert.Equal(project.ClassOutput, reopened.ClassOutput)
        Assert.Equal(project.BusinessOutput, reopened.BusinessOutput)
        Assert.Equal(project.Database.OutputPath, reopened.Database.OutputPath)
        Assert.Equal("Shop.Data", reopened.DataNamespace)
        Assert.Equal("Shop.Business", reopened.BusinessNamespace)
        Assert.Equal("Shop", reopened.RootNamespace)
        CloseMain(main)
    End Sub

    ''' <summary>
    ''' The Generate flag of a table in the solution file.
    ''' </summary>
    Private Shared Function Generate(ByVal solution As String, ByVal table As String) As String
        ' Reads the attribute fresh from disk. The table is named in the XPath, and .Value throws
        ' if the table or its Generate attribute is missing.
        Return Xml(solution).SelectSingleNode("//Table[@Name='" & table & "']/@Generate").Value
    End Function

    ''' <summary>
    ''' Ends a label edit of the solution at that index in the list as the ListView does (Nothing is Escape).
    ''' </summary>
    Private Shared Sub LabelEdited(ByVal list As ListView, ByVal index As Integer, ByVal label As String)
        ' OnAfterLabelEdit is protected, so it is invoked through reflection. This runs the
        ' chooser's AfterLabelEdit handling as when an edit ends, with index as the item's
        ' position in the list.
        GetType(ListView).GetMethod("OnAfterLabelEdit", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) _
            .Invoke(list, New Object() {New LabelEditEventArgs(index, label)})
    End Sub

End Class

''' <summary>
''' Gives each test a folder of its own for solutions and for the program's per-user files: Solutions.xml lives
''' above Application.UserAppDataPath, which Mono puts under XDG_CONFIG_HOME.
''' </summary>
Public MustInherit Class SolutionFolder
    Implements IDisposable

    ''' <summary>
    ''' A GUID in "N" format gives each test instance its own folder name, 32 hex digits with no
    ''' hyphens.
    ''' </summary>
    Protected ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "nGeneration-" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' The original value is captured by this field initializer before the constructor replaces it,
    ''' so Dispose can put it back.
    ''' </summary>
    Private ReadOnly ConfigHome As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")

    Protected Sub New()
        Directory.CreateDirectory(Me.Folder)
        ' This is set before any window starts, so that UserAppDataPath, and the list file above
        ' it, fall inside this test's folder.
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Me.Folder)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Restoring the captured value, even when it was unset, keeps later tests from inheriting
        ' this test's folder.
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Me.ConfigHome)
        ' The recursive delete removes the solutions and the per-user files together.
        Directory.Delete(Me.Folder, True)
    End Sub

    Protected Shared ReadOnly Property ListFile() As String
        Get
            ' The list file is in the parent of UserAppDataPath, not in UserAppDataPath itself.
            Return Path.Combine(Path.GetDirectoryName(Application.UserAppDataPath), "Solutions.xml")
        End Get
    End Property

    ''' <summary>
    ''' A new document is loaded on each call, so the asserts see what is on disk at that moment.
    ''' </summary>
    Protected Shared Function Xml(ByVal file As String) As Xml.XmlDocument
        Dim document As New Xml.XmlDocument
        document.Load(file)
        Return document
    End Function

    ''' <summary>
    ''' Closes the main window and the dialogs it keeps, which Mono could not finalize after the test.
    ''' </summary>
    Protected Shared Sub CloseMain(ByVal main As frmMain)
        main.Close()
        main.frmProjectView.Dispose()
        main.frmSource.Dispose()
    End Sub

    ''' <summary>
    ''' The tree node of a table or view.
    ''' </summary>
    Protected Shared Function Node(ByVal main As frmMain, ByVal table As String) As TreeNode
        ' The first root node is the database. Its children are folders, and their children are
        ' tables or views whose Tag is the Table. A match is made on Table.Name, not on node text,
        ' so it still works after a rename or in Code Style. Nothing is returned when there is no
        ' match.
        For Each folder As TreeNode In main.tvwDatabase.Nodes(0).Nodes
            For Each n As TreeNode In folder.Nodes
                If CType(n.Tag, Table).Name = table Then Return n
            Next
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Types text into box and moves on to next, as a user does (Leave stores it).
    ''' </summary>
    Protected Shared Sub Enter(ByVal box As Control, ByVal text As String, ByVal [next] As Control)
        ' Focusing the box first means that moving focus to next raises its Leave, which stores
        ' the text.
        box.Focus()
        box.Text = text
        [next].Focus()
    End Sub

    ''' <summary>
    ''' Server Explorer's Display > Code Style: the tree shows class and property names.
    ''' </summary>
    Protected Shared Sub CodeStyle(ByVal main As frmMain)
        ' The Server Explorer pane's first control is its ToolStrip, and its first drop-down
        ' button holds the display styles.
        Dim display As ToolStripDropDownButton = CType(main.toolServerExplorer.Controls(0), ToolStrip).Items.OfType(Of ToolStripDropDownButton)().First()
        display.DropDownItems.OfType(Of ToolStripMenuItem)().First(Function(i) i.Text = "Code Style").PerformClick()
    End Sub

    ''' <summary>
    ''' Answers the next folder dialog (Mono shows it as a form) with that folder and OK.
    ''' </summary>
    Protected Shared Sub AnswerFolder(ByVal dialog As FolderBrowserDialog, ByVal folder As String)
        ' The dialog is matched by its title. SelectedPath is set on the dialog object the program
        ' holds, and then OK is clicked on the shown form.
        UI.OnShown(Function(f) f.Text = "Browse For Folder", Sub(f)
                                                                 dialog.SelectedPath = folder
                                                                 Click(f, "OK")
                                                             End Sub)
    End Sub

    ''' <summary>
    ''' Answers the next Open file dialog with that file (going to its folder first, as Mono's dialog wants its
    ''' folder to exist), then does what follows.
    ''' </summary>
    Protected Shared Sub AnswerFile(ByVal file As String, Optional ByVal following As Action = Nothing)
        ' Mono's file dialog form has the type name DialogForm. Matching on both the title and the
        ' type name avoids catching other forms titled "Open".
        UI.OnShown(Function(f) f.Text = "Open" AndAlso f.GetType().Name = "DialogForm", _
            Sub(f)
                ' The editable combo box is the file name box. Entering the folder and clicking
                ' Open moves the dialog there first, and then the file itself is opened.
                Dim name As ComboBox = f.Controls.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
                name.Text = Path.GetDirectoryName(file)
                Click(f, "Open")
                name.Text = file
                Click(f, "Open")
                ' The follow-up runs after the file has been picked, so a second dialog answer can
                ' be registered for a retry.
                If Not IsNothing(following) Then following()
            End Sub)
    End Sub

    Private Shared Sub Click(ByVal form As Form, ByVal button As String)
        ' First throws if the form has no button with that text.
        form.Controls.OfType(Of Button)().First(Function(b) b.Text = button).PerformClick()
    End Sub

End Class
