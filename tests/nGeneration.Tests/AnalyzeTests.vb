''' <summary>
''' Connecting to the sample database and analyzing it into the tree.
''' </summary>
<Collection("Sample database")> _
Public Class AnalyzeTests

    ''' <summary>
    ''' The SampleDatabase handed in through the constructor, since the class is in the "Sample
    ''' database" collection; the tests that call Analyze on it share it.
    ''' </summary>
    Private Db As SampleDatabase

    Public Sub New(ByVal db As SampleDatabase)
        Me.Db = db
    End Sub

    <Fact()> _
    Public Sub AnalyzeReadsTablesViewsColumnsKeysAndIndexes()
        ' Checks the project model that analysis builds, not the tree: the view flag, key,
        ' identity and row-guid flags, type, size, precision and scale, nullability, and the
        ' foreign-key links from the parent column, child column and table sides.
        Dim main As frmMain = Me.Db.Analyze()
        Dim tables As Tables = main.frmProjectView.CurrentProject.Database.Tables
        Dim customers As Table = tables("Customers")
        Dim products As Table = tables("Products")

        Assert.True(tables("ProductList").IsView)
        Assert.True(customers.Columns("CustomerID").IsPrimaryKey And customers.Columns("CustomerID").IsIdentity)
        Assert.Equal("nvarchar", customers.Columns("Name").DataType)
        Assert.Equal(50, customers.Columns("Name").Size)
        Assert.True(customers.Columns("Email").Nullable)
        Assert.True(products.Columns("RowID").IsRowGuid And Not products.Columns("RowID").IsIdentity)
        Assert.Equal(10, products.Columns("Price").Precision)
        Assert.Equal(2, products.Columns("Price").Scale)
        ' Orders -> Customers from both sides, and the self reference.
        Assert.Same(customers, tables("Orders").Columns("CustomerID").ParentTable)
        Assert.Contains(customers.ForeignKeys.Cast(Of ForeignKey)(), Function(fk) fk.Name = "FK_Orders_Customers")
        Assert.Contains(tables("Orders").Columns("CustomerID"), customers.Columns("CustomerID").ChildColumns.Cast(Of Column)())
        Assert.Contains(tables("Orders"), customers.Columns("CustomerID").ChildTables.Cast(Of Table)())
        ' ReferredBy points back into Customers itself, and Assert.Same requires ParentColumn to
        ' be the very Column object held under CustomerID, not an equal copy.
        Assert.Same(customers.Columns("CustomerID"), customers.Columns("ReferredBy").ParentColumn)
        ' The unique constraint's first column is Email, so Email counts as unique while Notes
        ' does not.
        Assert.Equal("Email", customers.Constraints("UQ_Customers_Email").Columns(0).Name)
        Assert.True(customers.Columns("Email").IsUnique And Not customers.Columns("Notes").IsUnique)
        Assert.True(tables("OrderProducts").IsCollection)
        ' Each test closes its own window without saving, so no window is left open for the next
        ' test.
        SampleDatabase.CloseWithoutSaving(main)
    End Sub

    <Fact()> _
    Public Sub ConnectionDialogListsServerAndCatalogsAndOkBuildsTheTree()
        ' A folder named by a new Guid under the temp path holds Shop.xml, so runs never share a
        ' solution file.
        Dim folder As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Dim servers As New List(Of String)
        Dim catalogs As New List(Of String)
        Dim main As New frmMain
        ' Both handlers are registered before main.Show(), and the frmSource one is registered
        ' only from inside the frmProjectView one, ahead of the chooser's OK click.
        UI.OnShown(Function(f) TypeOf f Is frmProjectView, _
            Sub(f)
                Dim chooser As frmProjectView = CType(f, frmProjectView)
                UI.OnShown(Function(g) TypeOf g Is frmSource, _
                    Sub(g)
                        Dim source As frmSource = CType(g, frmSource)
                        ' The lists are opened and closed before their Items are read, and
                        ' cboCatalogs is dropped down only after SQL authentication, login and
                        ' password are set.
                        source.cboServers.DroppedDown = True
                        source.cboServers.DroppedDown = False
                        servers.AddRange(source.cboServers.Items.Cast(Of String)())
                        source.rdoSQLAuth.Checked = True
                        source.txtLogin.Text = SampleDatabase.Login
                        source.txtPassword.Text = SampleDatabase.Password
                        source.cboCatalogs.DroppedDown = True
                        source.cboCatalogs.DroppedDown = False
                        catalogs.AddRange(source.cboCatalogs.Items.Cast(Of String)())
                        source.cboCatalogs.SelectedItem = SampleDatabase.Catalog
                        source.btnOK.PerformClick()
                    End Sub)
                ' The folder is created before the chooser's OK, because txtSolution points into
                ' it.
                Directory.CreateDirectory(folder)
                chooser.txtName.Text = "Shop"
                chooser.txtSolution.Text = Path.Combine(folder, "Shop.xml")
                chooser.btnOK.PerformClick()
            End Sub)
        main.Show()
        SampleDatabase.Analyzed(main)

        Assert.True(main.Enabled)
        ' Exactly one server is expected in the list, SampleDatabase.Server.
        Assert.Equal(New String() {SampleDatabase.Server}, servers.ToArray())
        Assert.Contains(SampleDatabase.Catalog, catalogs)
        Assert.Equal("Connected to " & SampleDatabase.Server & ".Sample", main.statusMessage.Text)
        Dim root As TreeNode = main.tvwDatabase.Nodes(0)
        Assert.Equal("Sample", root.Text)
        ' The root's first child holds the tables in name order, its second the views;
        ' OrderProducts, flagged IsCollection in the test above, is not among the tables.
        Assert.Equal(New String() {"Customers", "Orders", "Products"}, root.Nodes(0).Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text).ToArray())
        Assert.Equal("ProductList", root.Nodes(1).Nodes(0).Text)
        ' The first table node, Customers, has six child nodes.
        Assert.Equal(6, root.Nodes(0).Nodes(0).Nodes.Count)
        Assert.Equal(main.frmProjectView.CurrentProject.BuildConfiguration, main.cboBuildConfig.ControlText)
        SampleDatabase.CloseWithoutSaving(main)
        ' The chooser drops a listed solution whose file is gone.
        Directory.Delete(folder, True)
    End Sub

    <Fact()> _
    Public Sub RefusedLoginEndsInTheErrorLog()
        ' The error log's messages are reached through shared state, so they are cleared before
        ' and after; index 0 is then this test's login failure and no other test sees it.
        norleZo.Generator.ErrorLog.Messages.Clear()
        ' Analyze gets "wrong", and the expected outcome is SQL Server's login failure for sa.
        Dim main As frmMain = Me.Db.Analyze("wrong")
        Assert.Contains("Login failed for user 'sa'", CStr(norleZo.Generator.ErrorLog.Messages(0)))
        ' The dock caption carries the error count in brackets: "(1)" here, plain "Error Log" when
        ' there are none.
        Assert.Equal("Error Log (1)", main.dockErrors.Text)
        ' After the refused login the tables node is empty.
        Assert.Equal(0, main.tvwDatabase.Nodes(0).Nodes(0).Nodes.Count)
        SampleDatabase.CloseWithoutSaving(main)
        norleZo.Generator.ErrorLog.Messages.Clear()
    End Sub

    <Fact()> _
    Public Sub UncheckingATableUnchecksItsColumnsAndClearsCreate()
        Dim main As frmMain = Me.Db.Analyze()
        ' The first table node, Customers as the connection test shows; its Tag holds the Table.
        Dim node As TreeNode = main.tvwDatabase.Nodes(0).Nodes(0).Nodes(0)
        ' Setting Checked in code raises the TreeView's AfterCheck event just as a click would, so
        ' the propagation to Create and to the column nodes runs without mouse input.
        node.Checked = False
        Assert.False(CType(node.Tag, Table).Create)
        Assert.All(node.Nodes.Cast(Of TreeNode)(), Sub(column) Assert.False(column.Checked))
        SampleDatabase.CloseWithoutSaving(main)
    End Sub

    <Fact()> _
    Public Sub CodeStyleShowsClassAndPropertyNames()
        Dim main As frmMain = Me.Db.Analyze()
        ' Display is found by its text on the ToolStrip that is toolServerExplorer's first
        ' control; First throws if it is missing.
        Dim display As ToolStripDropDownButton = CType(main.toolServerExplorer.Controls(0), ToolStrip).Items.OfType(Of ToolStripDropDownButton)().First(Function(b) b.Text = "Display")
        display.DropDownItems.Cast(Of ToolStripItem)().First(Function(i) i.Text = "Code Style").PerformClick()
        ' Nodes(1) is Orders; in Code Style it shows its class name Order, and its second child
        ' the property name Customer.
        Dim orders As TreeNode = main.tvwDatabase.Nodes(0).Nodes(0).Nodes(1)
        Assert.Equal("Order", orders.Text)
        Assert.Equal("Customer", orders.Nodes(1).Text)
        SampleDatabase.CloseWithoutSaving(main)
    End Sub

    <Fact()> _
    Public Sub RefreshKeepsANameTheUserSet()
        Dim main As frmMain = Me.Db.Analyze()
        Dim customers As Table = main.frmProjectView.CurrentProject.Database.Tables("Customers")
        ' A name set by hand on the Table object before Refresh; afterwards the same object must
        ' still be in the project with that name.
        customers.ClassName = "Client"
        UI.ClickMenu(main, "&Database", "&Refresh")
        ' Right after the menu click the analyze timer is running, before SampleDatabase.Analyzed
        ' is called.
        Assert.True(main.timerAnalyze.Enabled)
        SampleDatabase.Analyzed(main)
        Assert.Same(customers, main.frmProjectView.CurrentProject.Database.Tables("Customers"))
        Assert.Equal("Client", customers.ClassName)
        ' Refresh must not add the Orders foreign key a second time: exactly one
        ' FK_Orders_Customers.
        Assert.Single(customers.ForeignKeys.Cast(Of ForeignKey)(), Function(fk) fk.Name = "FK_Orders_Customers")
        SampleDatabase.CloseWithoutSaving(main)
    End Sub

End Class
