''' <summary>
''' The table and column pages, the project properties and the naming formats of an analyzed solution.
''' </summary>
<Collection("Sample database")> _
Public Class PropertiesTests
    Inherits SolutionFolder

    ''' <summary>
    ''' This is the sample database fixture that the collection shares. Each test calls its Analyze
    ''' to get a new main window holding a new, analyzed solution.
    ''' </summary>
    Private Db As SampleDatabase

    ''' <summary>
    ''' xUnit passes the collection fixture in. SolutionFolder's constructor has already pointed
    ''' XDG_CONFIG_HOME at this test's folder, so the window that Analyze starts keeps its per-user
    ''' files there.
    ''' </summary>
    Public Sub New(ByVal db As SampleDatabase)
        Me.Db = db
    End Sub

    <Fact()> _
    Public Sub TablePageRenamesTheClassInTheTreeAndSetsItsFlagsAndAViewHasNoInsertUpdateOrDelete()
        Dim main As frmMain = Db.Analyze()
        ' In Code Style the tree shows class and property names. That is why renaming the class
        ' later changes the node's text.
        CodeStyle(main)
        Dim customers As TreeNode = Node(main, "Customers")
        ' The node's Tag holds the model object, so the asserts can check the Table directly as
        ' well as the page.
        Dim table As Table = CType(customers.Tag, Table)
        ' Selecting a table's node opens its properties page as the active document. The
        ' TableProperties control is that page's first control.
        main.tvwDatabase.SelectedNode = customers
        Dim page As TD.SandDock.DockControl = main.tabPages.ActiveDocument
        Dim properties As TableProperties = CType(page.Controls(0), TableProperties)
        Assert.Equal("Customers", page.Text)
        Assert.NotNull(page.TabImage)
        ' The class name defaults to the singular of the table name ("Customers" gives
        ' "Customer"), and the collection name keeps the table name.
        Assert.Equal("Customer", properties.txtClassName.Text)
        Assert.Equal("Customers", properties.txtCollectionName.Text)

        ' Each text edit is committed only when focus moves on to the tree. Without that move,
        ' table.ClassName would still read "Customer".
        Enter(properties.txtClassName, "Client", main.tvwDatabase)
        Enter(properties.txtCollectionName, "Clients", main.tvwDatabase)
        ' Checkbox changes need no focus move; the asserts below read them straight from the
        ' table.
        properties.chkGenerateDelete.Checked = False
        properties.chkReadOnly.Checked = True
        Assert.Equal("Client", customers.Text)
        Assert.Equal("Client", table.ClassName)
        Assert.Equal("Clients", table.CollectionName)
        Assert.False(table.StoredProcedures(StoredProcedureTypes.Delete).Generate)
        Assert.True(table.IsReadOnly)
        ' These edits mark the solution changed, which is why the test ends by answering No to the
        ' save prompt.
        Assert.True(main.frmProjectView.CurrentProject.IsChanged)

        ' The page count is taken before Orders is selected, so opening the Orders page should
        ' raise it by exactly one.
        Dim pages As Integer = main.tabPages.Documents.Length
        main.tvwDatabase.SelectedNode = Node(main, "Orders")
        ' Selecting Customers again brings back its existing page (the same object) rather than
        ' opening a second one.
        main.tvwDatabase.SelectedNode = customers
        Assert.Same(page, main.tabPages.ActiveDocument)
        Assert.Equal(pages + 1, main.tabPages.Documents.Length)

        ' ProductList is a view. Its page is closed and then reopened through Properties in the
        ' table context menu, to test that route.
        main.tvwDatabase.SelectedNode = Node(main, "ProductList")
        main.tabPages.RemoveDocument(main.tabPages.ActiveDocument)
        UI.ClickMenu(main, "(mnuTable)", "Properties")
        properties = CType(main.tabPages.ActiveDocument.Controls(0), TableProperties)
        Assert.Equal("ProductList", main.tabPages.ActiveDocument.Text)
        Assert.True(properties.chkGenerateSelect.Enabled)
        ' Or combines the three flags, so the assert fails if any one of Insert, Update or Delete
        ' is enabled for the view.
        Assert.False(properties.chkGenerateInsert.Enabled Or properties.chkGenerateUpdate.Enabled Or properties.chkGenerateDelete.Enabled)
        ' Closing a changed solution asks to save. No is given as the reply, so the temporary
        ' solution file is not rewritten.
        UI.Answer("No")
        CloseMain(main)
    End Sub

    <Fact()> _
    Public Sub TablePageOfAnUncheckedTableShowsItUnchecked()
        Dim main As frmMain = Db.Analyze()
        Dim orders As TreeNode = Node(main, "Orders")
        ' Unchecking the node clears Table.Create. The page opened next must show the table as not
        ' generated, with its class name box disabled.
        orders.Checked = False
        main.tvwDatabase.SelectedNode = orders
        Dim properties As TableProperties = CType(main.tabPages.ActiveDocument.Controls(0), TableProperties)
        Assert.False(properties.chkGenerateObjects.Checked)
        Assert.False(properties.txtClassName.Enabled)
        Assert.False(CType(orders.Tag, Table).Create)
        ' Unchecking is itself a change, so this close also asks to save.
        UI.Answer("No")
        CloseMain(main)
    End Sub

    <Fact()> _
    Public Sub ColumnPageShowsTheTypeDefaultIdentityAndRowGuidAndRenamesThePropertyInTheTree()
        Dim main As frmMain = Db.Analyze()
        CodeStyle(main)
        Dim products As TreeNode = Node(main, "Products")
        ' In the sample Products table the first column is the identity, the second is the row
        ' GUID and the fourth is Price.
        Dim page As ColumnProperties = ColumnPage(main, products.Nodes(0))
        Assert.Equal("True", page.lblIsIdentity.Text)
        page = ColumnPage(main, products.Nodes(1))
        ' Only the first word of the type label is compared, so any size text after a space does
        ' not matter.
        Assert.Equal("uniqueidentifier", page.lblDataType.Text.Split(" "c)(0))
        Assert.Equal("True", page.lblIsRowGuid.Text)
        Dim price As TreeNode = products.Nodes(3)
        page = ColumnPage(main, price)
        Assert.Equal("Price", main.tabPages.ActiveDocument.Text)
        Assert.NotNull(main.tabPages.ActiveDocument.TabImage)
        ' The label gives precision and scale in parentheses; the default value is shown as the
        ' database stores it, "(0)".
        Assert.Equal("decimal (10, 2)", page.lblDataType.Text)
        Assert.Equal("(0)", page.lblDefaultValue.Text)
        Assert.Equal("False", page.lblIsIdentity.Text)

        ' Renaming the property updates the Column object, and in Code Style it also updates the
        ' node's text.
        Enter(page.txtPropertyName, "Cost", main.tvwDatabase)
        Assert.Equal("Cost", CType(price.Tag, Column).PropertyName)
        Assert.Equal("Cost", price.Text)
        Assert.True(main.frmProjectView.CurrentProject.IsChanged)

        ' Closed, the page opens again on a double click.
        main.tabPages.RemoveDocument(main.tabPages.ActiveDocument)
        ' Control.OnMouseDown is protected, so it is invoked through reflection. The event has a
        ' click count of 2 and a point 5 pixels inside the node's top-left corner, which makes it
        ' a double click on that node.
        GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) _
            .Invoke(main.tvwDatabase, New Object() {New MouseEventArgs(MouseButtons.Left, 2, price.Bounds.X + 5, price.Bounds.Y + 5, 0)})
        Assert.Equal("Price", main.tabPages.ActiveDocument.Text)
        UI.Answer("No")
        CloseMain(main)
    End Sub

    <Fact()> _
    Public Sub ProjectPropertiesBrowseForPathsAndProjectFilesAndSaveThemInTheSolutionFile()
        Dim main As frmMain = Db.Analyze()
        ' Src is the solution file's path. It is read back after Save to check what the dialog
        ' wrote.
        Dim solution As String = main.frmProjectView.CurrentProject.Src
        ' A minimal project file in the test folder gives the file dialog something to pick.
        Dim data As String = Path.Combine(Me.Folder, "Data.vbproj")
        File.WriteAllText(data, "<Project />")
        UI.OnShown(Function(f) TypeOf f Is frmProjectProperties, _
            Sub(f)
                Dim page As ProjectProperties = f.Controls.OfType(Of ProjectProperties)().First()
                ' Each group of boxes sits on its own tab, so its tab is made active before its
                ' buttons are used.
                page.docProperties.ActiveDocument = page.dcDataAccess
                ' The project file picked fills the empty Path box with its folder.
                AnswerFile(data)
                ' The data project button opens the Open file dialog that AnswerFile set up just
                ' above.
                page.btnDataProject.PerformClick()
                Enter(page.txtDataNamespace, "Shop.Data", page.txtClassPath)
                page.docProperties.ActiveDocument = page.dcBusinessLogic
                ' The folder answer is registered before the browse button is clicked, so it is
                ' ready when the folder dialog shows.
                AnswerFolder(page.fldBusinessPath, Me.Folder)
                page.btnBusinessPath.PerformClick()
                Enter(page.txtBusinessNamespace, "Shop.Business", page.txtBusinessPath)
                page.docProperties.ActiveDocument = page.dcDatabase
                AnswerFolder(page.fldSQLPath, Me.Folder)
                page.btnFindSQLPath.PerformClick()
                ' Another format is chosen first, so that "One File" is then reached by a change
                ' of selection.
                page.cboOutputFormat.SelectedItem = "One File Per Table/View"
                page.cboOutputFormat.SelectedItem = "One File"
                ' The single file name is entered after "One File" is chosen, and it is checked
                ' below as Database/@Filename.
                Enter(page.txtSingleStoredProcedureName, "Sample.sql", page.txtSQLPath)
                page.docProperties.ActiveDocument = page.dcProject
                Enter(page.txtRootNamespace, "Shop", page.txtDataName)
                ' Save writes the dialog's values into the solution file, and the file is read
                ' from disk right after the menu click.
                UI.ClickButton(f, "Save")
            End Sub)
        UI.ClickMenu(main, "&Project", "Properties")

        ' The data access settings land on Classes, the business layer on Business, SQL output on
        ' Database and the root namespace on Project.
        Dim saved As Xml.XmlDocument = Xml(solution)
        Assert.Equal(Me.Folder, saved.SelectSingleNode("//Classes/@OutputPath").Value)
        Assert.Equal(data, saved.SelectSingleNode("//Classes/@Project").Value)
        Assert.Equal("Shop.Data", saved.SelectSingleNode("//Classes/@Namespace").Value)
        Assert.Equal(Me.Folder, saved.SelectSingleNode("//Business/@OutputPath").Value)
        Assert.Equal("Shop.Business", saved.SelectSingleNode("//Business/@Namespace").Value)
        Assert.Equal(Me.Folder, saved.SelectSingleNode("//Database/@OutputPath").Value)
        Assert.Equal("One File", saved.SelectSingleNode("//Database/@OutputFormat").Value)
        Assert.Equal("Sample.sql", saved.SelectSingleNode("//Database/@Filename").Value)
        Assert.Equal("Shop", saved.SelectSingleNode("//Project/@RootNamespace").Value)

        ' shown captures what the reopened dialog displays before Close dismisses it.
        Dim shown As String = Nothing
        UI.OnShown(Function(f) TypeOf f Is frmProjectProperties, _
            Sub(f)
                shown = f.Controls.OfType(Of ProjectProperties)().First().txtRootNamespace.Text
                UI.ClickButton(f, "Close")
            End Sub)
        ' The same dialog also opens from the database node's context menu.
        UI.ClickMenu(main, "(conDatabase)", "Properties")
        Assert.Equal("Shop", shown)
        CloseMain(main)
    End Sub

    <Fact()> _
    Public Sub NamingFormatsRenameEveryClassCollectionAndProperty()
        Dim main As frmMain = Db.Analyze()
        CodeStyle(main)
        Dim tables As Tables = main.frmProjectView.CurrentProject.Database.Tables
        ' A hand-set class name tests whether the formats keep it. The C++ and Microsoft formats
        ' recase "Client", while Original goes back to "Customer".
        tables("Customers").ClassName = "Client"

        UI.ClickMenu(main, "Format", "Namin&g", "C++ Format")
        ' The tables come in collection order: Customers, the order–product link table, Orders,
        ' ProductList, Products. Each class name is recased from the current name.
        Assert.Equal("client orderProduct order productList product", Names(tables, Function(t) t.ClassName))
        ' The double space comes from the link table, whose collection name is empty: joining five
        ' names, one of them "", leaves two spaces together.
        Assert.Equal("customers  orders productLists products", Names(tables, Function(t) t.CollectionName))
        ' The selector returns column names only for Orders and "" for the other four tables. The
        ' join leaves two spaces on each side of Orders' names, and Trim removes them.
        Assert.Equal("orderID customer orderDate shipped", Names(tables, Function(t) If(t.Name = "Orders", Names(t.Columns), "")).Trim())
        Assert.Equal("client", Node(main, "Customers").Text)
        Assert.True(main.frmProjectView.CurrentProject.IsChanged)

        ' Microsoft Format capitalizes the first letter, so "client" becomes "Client" rather than
        ' reverting to "Customer".
        UI.ClickMenu(main, "Format", "Namin&g", "Microsoft Format")
        Assert.Equal("Client OrderProduct Order ProductList Product", Names(tables, Function(t) t.ClassName))
        Assert.Equal("OrderID Customer OrderDate Shipped", Names(tables("Orders").Columns))

        ' Original Format derives names from the table names again, dropping the hand-set "Client"
        ' and restoring each collection name.
        UI.ClickMenu(main, "Format", "Namin&g", "Original Format")
        Assert.Equal("Customer OrderProduct Order ProductList Product", Names(tables, Function(t) t.ClassName))
        Assert.Equal("Customers  Orders ProductLists Products", Names(tables, Function(t) t.CollectionName))
        Assert.Equal("OrderID Customer OrderDate Shipped", Names(tables("Orders").Columns))
        Assert.Equal("Customer", Node(main, "Customers").Text)
        UI.Answer("No")
        CloseMain(main)
    End Sub

    ''' <summary>
    ''' Applies the selector to each table in collection order and joins the results with single
    ''' spaces. An empty result leaves two adjacent spaces.
    ''' </summary>
    Private Shared Function Names(ByVal tables As Tables, ByVal name As Func(Of Table, String)) As String
        Return String.Join(" ", tables.Cast(Of Table)().Select(name))
    End Function

    ''' <summary>
    ''' Joins the columns' property names with single spaces, in collection order.
    ''' </summary>
    Private Shared Function Names(ByVal columns As Columns) As String
        Return String.Join(" ", columns.Cast(Of Column)().Select(Function(c) c.PropertyName))
    End Function

    ''' <summary>
    ''' Selects a column's node and hands back the page that opens for it.
    ''' </summary>
    Private Shared Function ColumnPage(ByVal main As frmMain, ByVal node As TreeNode) As ColumnProperties
        main.tvwDatabase.SelectedNode = node
        ' The cast throws if the active document is not a column page, for example when selecting
        ' the node opened no page.
        Return CType(main.tabPages.ActiveDocument.Controls(0), ColumnProperties)
    End Function

End Class
