''' <summary>
''' Generating the analyzed sample from each place that offers it: scripts in each output format, the data and
''' business layers, their project files, the database project's entries and the compiled DLLs; a single table;
''' a missing path; Pause and Stop; regeneration; a read-only file under SourceSafe.
''' </summary>
<Collection("Sample database")> _
Public Class GenerateTests
    Inherits SolutionFolder

    ''' <summary>
    ''' The SampleDatabase handed in through the constructor; Analyzed calls Analyze on it for each
    ''' test.
    ''' </summary>
    Private Db As SampleDatabase

    Public Sub New(ByVal db As SampleDatabase)
        Me.Db = db
    End Sub

    ''' <summary>
    ''' The analyzed sample with its paths and namespaces set as Project Properties sets them, under the test
    ''' folder, with an empty VS database project whose Create Scripts folder takes the scripts. The paths are in
    ''' the form that the dialogs give here, or in the Windows form without a drive when separator is "\".
    ''' </summary>
    Private Function Analyzed(ByVal format As String, ByVal configuration As String, Optional ByVal separator As String = "/", Optional ByVal catalog As String = SampleDatabase.Catalog) As frmMain
        Dim main As frmMain = Db.Analyze(catalog:=catalog)
        Dim project As Project = main.frmProjectView.CurrentProject
        ' Me.Folder is written with "/", and swapping gives the Windows form, e.g. "/tmp/x"
        ' becomes "\tmp\x\"; every path below is built with that same separator and trailing one.
        Dim folder As String = Me.Folder.Replace("/", separator) & separator
        project.ClassOutput = folder & "Data"
        project.DataProject = folder & "Data" & separator & "Data.vbproj"
        project.BusinessOutput = folder & "Business"
        project.BusinessProject = folder & "Business" & separator & "Business.vbproj"
        project.Database.DatabaseProject = folder & "Sample" & separator & "Sample.dbp"
        project.Database.OutputPath = folder & "Sample" & separator & "Create Scripts"
        project.Database.OutputFormat = format
        project.Database.Filename = "Sample.sql"
        project.RootNamespace = "Shop"
        ' The database project file is written here with empty Change Scripts, Create Scripts and
        ' Queries folders; DatabaseProjectScripts later reads the Script = lines that generating
        ' adds to it.
        Directory.CreateDirectory(Path.Combine(Me.Folder, "Sample"))
        File.WriteAllText(Path.Combine(Me.Folder, "Sample/Sample.dbp"), String.Join(vbCrLf, _
            "# Microsoft Developer Studio Project File - Database Project", "Begin DataProject = ""Sample""", "   MSDTVersion = ""80""", _
            "   Begin Folder = ""Change Scripts""", "   End", "   Begin Folder = ""Create Scripts""", "   End", _
            "   Begin Folder = ""Queries""", "   End", "End", ""))
        ' The build configuration is chosen through the toolbar combo's text, Debug, Release or No
        ' Build in these tests.
        main.cboBuildConfig.ControlText = configuration
        Return main
    End Function

    ''' <summary>
    ''' Waits for the run to end: its timer stops and hides the progress.
    ''' </summary>
    Private Shared Sub Generated(ByVal main As frmMain)
        Assert.True(UI.WaitFor(Function() Not main.timerGenerate.Enabled, 120))
        ' A finished run must also have hidden the progress panel, which the Pause test sees still
        ' visible mid-run.
        Assert.False(main.panelProgress.Visible)
    End Sub

    ''' <summary>
    ''' Closes the window, not saving the solution if it asks.
    ''' </summary>
    Private Shared Sub Close(ByVal main As frmMain)
        If main.frmProjectView.CurrentProject.IsChanged Then UI.Answer("No")
        main.Close()
    End Sub

    Private Function Output(ByVal file As String) As String
        Return Path.Combine(Me.Folder, file)
    End Function

    ''' <summary>
    ''' File names only, sorted, so they compare with SampleScripts, which is listed in the same
    ''' order.
    ''' </summary>
    Private Function Scripts() As String()
        Return Directory.GetFiles(Output("Sample/Create Scripts")).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f).ToArray()
    End Function

    Private Function DatabaseProjectScripts() As String()
        ' "Script = " is nine characters and the opening quote the tenth, so Substring(10) drops
        ' both: Script = "GetCustomer.sql" gives GetCustomer.sql" and TrimEnd removes the closing
        ' quote.
        Return File.ReadAllLines(Output("Sample/Sample.dbp")).Where(Function(l) l.Trim().StartsWith("Script = ")) _
            .Select(Function(l) l.Trim().Substring(10).TrimEnd(""""c)).OrderBy(Function(f) f).ToArray()
    End Function

    Private Shared Function Procedures(ByVal script As String) As Integer
        ' Counts literal, case-sensitive "CREATE PROCEDURE" matches: a script holding Get, New,
        ' Remove, Search and Update gives 5.
        Return Text.RegularExpressions.Regex.Matches(File.ReadAllText(script), "CREATE PROCEDURE").Count
    End Function

    ''' <summary>
    ''' Loads a built DLL from its bytes (the file stays free for the next build); a business DLL finds the data
    ''' DLL it was built against.
    ''' </summary>
    Private Shared Function Load(ByVal dll As String, Optional ByVal data As Reflection.Assembly = Nothing) As Reflection.Assembly
        ' Each call loads a fresh copy, so two loads of the same DLL give distinct assemblies and
        ' types.
        Dim loaded As Reflection.Assembly = Reflection.Assembly.Load(File.ReadAllBytes(dll))
        ' The handler answers only for a full name that begins with the data assembly's simple
        ' name and a comma, such as "Shop.Data,"; for any other name it returns Nothing so the
        ' usual lookup goes on.
        If Not IsNothing(data) Then AddHandler AppDomain.CurrentDomain.AssemblyResolve, Function(s, e) If(e.Name.StartsWith(data.GetName().Name & ","), data, Nothing)
        Return loaded
    End Function

    ''' <summary>
    ''' Twenty files: Get for all five, New and Remove for the four tables, Search for all but
    ''' OrderProducts, Update for Customers, Orders and Products; the view ProductList gets only Get
    ''' and Search.
    ''' </summary>
    Private Shared ReadOnly SampleScripts() As String = { _
        "GetCustomer.sql", "GetOrder.sql", "GetOrderProduct.sql", "GetProduct.sql", "GetProductList.sql", _
        "NewCustomer.sql", "NewOrder.sql", "NewOrderProduct.sql", "NewProduct.sql", _
        "RemoveCustomer.sql", "RemoveOrder.sql", "RemoveOrderProduct.sql", "RemoveProduct.sql", _
        "SearchCustomers.sql", "SearchOrders.sql", "SearchProductLists.sql", "SearchProducts.sql", _
        "UpdateCustomer.sql", "UpdateOrder.sql", "UpdateProduct.sql"}

    ''' <summary>
    ''' The procedures of those scripts: the link table's Get script holds one for each direction.
    ''' </summary>
    Private Const SampleProcedures As Integer = 21

    <Fact()> _
    Public Sub GenerateCodeWritesEveryScriptTheLayersTheirProjectsAndBuildsBothDllsPauseHoldingTheRun()
        ' The run is held with Pause and released with Continue: while held, the generation thread
        ' reports Suspended, nothing counts as generated and the progress panel stays up.
        Dim main As frmMain = Analyzed("One Stored Procedure Per File", "Debug")
        UI.ClickMenu(main, "&Project", "&Generate Code")
        Assert.True(main.panelProgress.Visible)
        UI.ClickMenu(main, "&Project", "Pause")
        ' The condition is never true and the result is not asserted, so this line only lets time
        ' pass before the thread state is read.
        UI.WaitFor(Function() False, 1)
        Assert.True(main.ProjectThread.ThreadState.HasFlag(Threading.ThreadState.Suspended))
        Assert.False(main.IsGenerated)
        Assert.True(main.panelProgress.Visible)
        UI.ClickMenu(main, "&Project", "Continue")
        Generated(main)
        Assert.True(main.IsGenerated)
        Assert.Equal("Error Log", main.dockErrors.Text)
        Assert.Equal("Message Log", main.dockMessages.Text)
        Assert.True(File.Exists(Output("Data/AssemblyInfo.vb")))
        Assert.True(File.Exists(Output("Business/AssemblyInfo.vb")))

        Assert.Equal(SampleScripts, Scripts())
        Assert.Contains("CREATE PROCEDURE [dbo].[GetCustomer]", File.ReadAllText(Output("Sample/Create Scripts/GetCustomer.sql")))
        Assert.Equal(SampleProcedures, SampleScripts.Sum(Function(s) Procedures(Output("Sample/Create Scripts/" & s))))
        ' The three OrderProduct scripts are written to disk but are expected to be missing from
        ' Sample.dbp; the rest are sorted the same way DatabaseProjectScripts sorts.
        Assert.Equal(SampleScripts.Where(Function(s) Not s.Contains("OrderProduct")).OrderBy(Function(s) s), DatabaseProjectScripts())

        ' Paths with "\" as the project file lists them in RelPath; for File.Exists the
        ' backslashes become "/", and the path is the message if it fails.
        Dim files() As String = {"Base\DataAccess.vb", "Base\ActivatorTypes.vb", "Interfaces\IClass.vb", "Customer.vb", "Order.vb", _
                                 "Product.vb", "ProductList.vb", "Base\Sample.xsd", "Base\Sample.vb"}
        Dim listed = Xml(Output("Data/Data.vbproj")).GetElementsByTagName("File").Cast(Of Xml.XmlElement)().Select(Function(f) f.GetAttribute("RelPath"))
        For Each file As String In files
            Assert.True(IO.File.Exists(Output("Data/" & file.Replace("\", "/"))), file)
            Assert.Contains(file, listed)
        Next

        Dim data As Reflection.Assembly = Load(Output("Data/bin/Shop.Data.dll"))
        ' GetType with True throws when the type is missing instead of returning Nothing;
        ' Data.Base.Sample must derive from DataSet.
        Assert.True(GetType(System.Data.DataSet).IsAssignableFrom(data.GetType("Data.Base.Sample", True)))
        Assert.NotNull(Activator.CreateInstance(data.GetType("Data.Customers", True)))
        ' The business DLL is loaded together with the data one, so its base type Data.Customer
        ' resolves through the handler that Load adds.
        Dim business As Reflection.Assembly = Load(Output("Business/bin/Shop.Business.dll"), data)
        Assert.Equal("Data.Customer", business.GetType("Business.Customer", True).BaseType.FullName)
        ' Debug leaves Shop.Data.pdb beside the business DLL; the Release test expects none.
        Assert.True(File.Exists(Output("Business/bin/Shop.Data.pdb")))
        ' Last() takes the final Reference element, which must be the data layer's Shop.Data.
        Dim reference As Xml.XmlElement = Xml(Output("Business/Business.vbproj")).GetElementsByTagName("Reference").Cast(Of Xml.XmlElement)().Last()
        Assert.Equal("Shop.Data", reference.GetAttribute("AssemblyName"))
        Close(main)
    End Sub

    <Fact()> _
    Public Sub GenerateButtonWritesOneScriptFileAndBuildsForReleaseWithWindowsPathsWithoutADrive()
        Dim main As frmMain = Analyzed("One File", "Release", "\")
        UI.ClickButton(main, "Generate")
        Generated(main)
        ' One File puts all 21 procedures into Sample.sql, also the only script that the database
        ' project lists.
        Assert.Equal({"Sample.sql"}, Scripts())
        Assert.Equal(SampleProcedures, Procedures(Output("Sample/Create Scripts/Sample.sql")))
        Assert.Equal({"Sample.sql"}, DatabaseProjectScripts())
        Assert.True(File.Exists(Output("Business/bin/Shop.Business.dll")))
        Assert.False(File.Exists(Output("Business/bin/Shop.Data.pdb")))
        Assert.Equal("Error Log", main.dockErrors.Text)
        Assert.Equal("nGeneration Complete", main.statusMessage.Text)
        Close(main)
    End Sub

    <Fact()> _
    Public Sub BuildProjectWritesOneScriptPerTableAndNoBuildBuildsNothing()
        ' No Build still writes the class files, but Data/bin is never created.
        Dim main As frmMain = Analyzed("One File Per Table/View", "No Build")
        UI.ClickMenu(main, "&Project", "Build Project")
        Generated(main)
        ' One file per table or view, the link table included, and unlike the per-procedure format
        ' all five are listed in Sample.dbp.
        Dim tables() As String = {"Customers.sql", "OrderProducts.sql", "Orders.sql", "ProductList.sql", "Products.sql"}
        Assert.Equal(tables, Scripts())
        Assert.Equal(tables, DatabaseProjectScripts())
        ' Customers.sql holds its five procedures, ProductList.sql the view's two.
        Assert.Equal(5, Procedures(Output("Sample/Create Scripts/Customers.sql")))
        Assert.Equal(2, Procedures(Output("Sample/Create Scripts/ProductList.sql")))
        Assert.True(File.Exists(Output("Data/Customer.vb")))
        Assert.False(Directory.Exists(Output("Data/bin")))
        Close(main)
    End Sub

    ''' <summary>
    ''' The Auction database of sample.sql: a float column is a Double and a real one a Single, and the foreign key
    ''' column BidID gives the property Bid, however often generating reads it.
    ''' </summary>
    <Fact()> _
    Public Sub FloatAndRealColumnsAndAForeignKeyStillEndingInIdWithoutItsIdBuild()
        Dim main As frmMain = Analyzed("One File", "Debug", catalog:="Auction")
        UI.ClickMenu(main, "&Project", "&Generate Code")
        Generated(main)
        Assert.Equal("Error Log", main.dockErrors.Text)
        Dim data As Reflection.Assembly = Load(Output("Data/bin/Shop.Data.dll"))
        Assert.Equal(GetType(Double), data.GetType("Data.Lot", True).GetProperty("Weight").PropertyType)
        Assert.Equal(GetType(Single), data.GetType("Data.Lot", True).GetProperty("Rating").PropertyType)
        Assert.Equal("Data.Bid", data.GetType("Data.Payment", True).GetProperty("Bid").PropertyType.FullName)
        Close(main)
    End Sub

    ''' <summary>
    ''' A solution whose class language is C#, as its file's ClassLanguage sets it, gets its business classes and
    ''' their ActivatorTypes as .cs files (No Build: only Visual Basic is compiled).
    ''' </summary>
    <Fact()> _
    Public Sub ACSharpSolutionWritesItsBusinessClassesAsCSharpFiles()
        Dim main As frmMain = Analyzed("One File", "No Build")
        ' Set on the project after analysis and before Build Project runs.
        main.frmProjectView.CurrentProject.ClassLanguage = Languages.CSharp
        UI.ClickMenu(main, "&Project", "Build Project")
        Generated(main)
        Assert.Contains("public class Customer", File.ReadAllText(Output("Business/Customer.cs")))
        ' No .vb twin is written beside the .cs one.
        Assert.False(File.Exists(Output("Business/Customer.vb")))
        Assert.Contains("Data.Base.ActivatorTypes.Customer = typeof(Customer);", File.ReadAllText(Output("Business/Base/ActivatorTypes.cs")))
        Close(main)
    End Sub

    <Fact()> _
    Public Sub GenerateNowGeneratesThatTableOnceGenerateAllHasGeneratedTheOthers()
        Dim main As frmMain = Analyzed("One Stored Procedure Per File", "Debug")
        main.tvwDatabase.SelectedNode = Node(main, "Orders")
        UI.ClickMenu(main, "(mnuTable)", "Generate Now")
        Generated(main)
        ' On a fresh folder, Orders alone gives exactly one logged error, and its text names
        ' Customer.vb.
        Assert.Contains("Customer.vb", main.lvwErrors.Items(0).Text)
        Assert.Equal("Error Log (1)", main.dockErrors.Text)

        main.tvwDatabase.SelectedNode = main.tvwDatabase.Nodes(0)
        ' Generate All runs from the root node's menu, and its script set must match the full
        ' sample.
        UI.ClickMenu(main, "(conDatabase)", "Generate All")
        Generated(main)
        Assert.Equal(SampleScripts, Scripts())
        ' Deleting the scripts and recording the DLL's write time lets the third run show what it
        ' writes: only the five Orders scripts and a newer DLL.
        Directory.Delete(Output("Sample/Create Scripts"), True)
        Dim built As Date = File.GetLastWriteTime(Output("Data/bin/Shop.Data.dll"))

        main.tvwDatabase.SelectedNode = Node(main, "Orders")
        UI.ClickMenu(main, "(mnuTable)", "Generate Now")
        Generated(main)
        Assert.Equal("Error Log", main.dockErrors.Text)
        Assert.Equal({"GetOrder.sql", "NewOrder.sql", "RemoveOrder.sql", "SearchOrders.sql", "UpdateOrder.sql"}, Scripts())
        Assert.True(File.GetLastWriteTime(Output("Data/bin/Shop.Data.dll")) > built)
        ' The rebuilt DLL still holds Data.Customer, which the Generate All run produced.
        Assert.NotNull(Load(Output("Data/bin/Shop.Data.dll")).GetType("Data.Customer", True))
        Close(main)
    End Sub

    <Fact()> _
    Public Sub AnEmptyBusinessNamespaceBuildsTheDataLayer()
        Dim main As frmMain = Analyzed("One File", "Debug")
        main.frmProjectView.CurrentProject.BusinessNamespace = ""
        UI.ClickMenu(main, "&Project", "&Generate Code")
        Generated(main)
        ' With no business namespace the data layer is still built and holds Data.Base.DataAccess.
        Assert.NotNull(Load(Output("Data/bin/Shop.Data.dll")).GetType("Data.Base.DataAccess", True))
        Close(main)
    End Sub

    <Fact()> _
    Public Sub AMissingOutputPathStopsWithItsMessage()
        Dim main As frmMain = Analyzed("One Stored Procedure Per File", "Debug")
        main.frmProjectView.CurrentProject.ClassOutput = ""
        Dim said As New List(Of String)
        ' said gets the text of the message box that is answered OK; the answer is set up before
        ' the click.
        UI.Answer("OK", said)
        UI.ClickMenu(main, "&Project", "&Generate Code")
        Generated(main)
        Assert.Equal({"Missing either the Data, Business, or Database path."}, said)
        ' The run stops before any layer is written, so no Business folder appears.
        Assert.False(Directory.Exists(Output("Business")))
        Close(main)
    End Sub

    <Fact()> _
    Public Sub StopEndsTheRun()
        Dim main As frmMain = Analyzed("One Stored Procedure Per File", "Debug")
        UI.ClickMenu(main, "&Project", "&Generate Code")
        ' Stop comes straight after Generate Code, before Generated waits, so the run ends without
        ' counting as generated and without a business DLL.
        UI.ClickMenu(main, "&Project", "Stop")
        Generated(main)
        Assert.False(main.IsGenerated)
        Assert.False(File.Exists(Output("Business/bin/Shop.Business.dll")))
        Close(main)
    End Sub

    <Fact()> _
    Public Sub RegeneratingKeepsTheBusinessClassAndWhatIsOutsideTheGeneratedRegion()
        Dim main As frmMain = Analyzed("One Stored Procedure Per File", "Debug")
        UI.ClickMenu(main, "&Project", "&Generate Code")
        Generated(main)
        Dim customers As String = Output("Business/Customers.vb")
        Dim kept As String = File.ReadAllText(customers)
        ' The generated file is edited in two places: Return Me becomes Return Nothing, and a
        ' Newest function goes in before the four-space End Class; regenerating must restore
        ' Return Me yet keep Newest, which then compiles into the business DLL.
        File.WriteAllText(customers, kept.Replace("Return Me", "Return Nothing").Replace("    End Class", _
            "        Public Function Newest() As Integer" & vbCrLf & "            Return 1" & vbCrLf & "        End Function" & vbCrLf & "    End Class"))
        ' Customer.vb gets a trailing comment that must still end the file after regenerating.
        File.AppendAllText(Output("Business/Customer.vb"), "' kept")

        UI.ClickMenu(main, "&Project", "&Generate Code")
        Generated(main)
        Assert.Equal("Error Log", main.dockErrors.Text)
        Assert.Contains("Return Me", File.ReadAllText(customers))
        Assert.DoesNotContain("Return Nothing", File.ReadAllText(customers))
        Assert.EndsWith("' kept", File.ReadAllText(Output("Business/Customer.vb")))
        Dim business As Reflection.Assembly = Load(Output("Business/bin/Shop.Business.dll"), Load(Output("Data/bin/Shop.Data.dll")))
        Assert.NotNull(business.GetType("Business.Customers", True).GetMethod("Newest"))

        ' A file reduced to a single hand-written line must come back from generating exactly as
        ' written.
        File.WriteAllText(customers, "' written by hand")
        UI.ClickMenu(main, "&Project", "&Generate Code")
        Generated(main)
        Assert.Equal("' written by hand", File.ReadAllText(customers))
        Close(main)
    End Sub

    ''' <summary>
    ''' A data namespace that is no identifier: the data layer's compiler errors are in the error log.
    ''' </summary>
    <Fact()> _
    Public Sub ADataLayerThatDoesNotCompileHasItsErrorsLogged()
        Dim main As frmMain = Analyzed("One Stored Procedure Per File", "Debug")
        main.frmProjectView.CurrentProject.DataNamespace = "Data Layer"
        UI.ClickMenu(main, "&Project", "&Generate Code")
        Generated(main)
        Dim errors = main.lvwErrors.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text)
        ' The compiler's message is matched by its exact English text.
        Assert.Contains("End of statement expected.", errors)
        Close(main)
    End Sub

    ''' <summary>
    ''' The data and business project files held open by another program: each failed save is in the error log.
    ''' </summary>
    <Fact()> _
    Public Sub AProjectFileThatCannotBeSavedIsInTheErrorLog()
        Dim main As frmMain = Analyzed("One Stored Procedure Per File", "Debug")
        ' Opened with FileShare.Read, so no writer can open these files until the streams close in
        ' Finally.
        Dim held As New List(Of FileStream)
        For Each layer As String In {"Data", "Business"}
            Directory.CreateDirectory(Output(layer))
            File.WriteAllText(Output(layer & "/" & layer & ".vbproj"), _
                "<VisualStudioProject><VisualBasic><Files><Include><File RelPath=""AssemblyInfo.vb"" /></Include></Files></VisualBasic></VisualStudioProject>")
            held.Add(File.Open(Output(layer & "/" & layer & ".vbproj"), FileMode.Open, FileAccess.Read, FileShare.Read))
        Next
        Try
            UI.ClickMenu(main, "&Project", "&Generate Code")
            Generated(main)
        Finally
            ' Closed in Finally, so a failed wait does not leave the files locked.
            held.ForEach(Sub(s) s.Close())
        End Try
        Dim errors = main.lvwErrors.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text)
        Assert.Contains(errors, Function(e) e.Contains(Output("Data/Data.vbproj")))
        Assert.Contains(errors, Function(e) e.Contains(Output("Business/Business.vbproj")))
        Close(main)
    End Sub

    ''' <summary>
    ''' A data class and a script, each read-only and checked in; the Database Path is in the form that Project
    ''' Properties fills in from the database project, "\Create Scripts" after its folder.
    ''' </summary>
    <Theory()> _
    <InlineData("One File", "Sample.sql", SampleProcedures)> _
    <InlineData("One File Per Table/View", "Customers.sql", 5)> _
    Public Sub AReadOnlyFileUnderSourceSafeIsCheckedOutAndRewritten(ByVal format As String, ByVal script As String, ByVal procedureCount As Integer)
        Dim main As frmMain = Analyzed(format, "Debug")
        main.frmProjectView.CurrentProject.Database.OutputPath = Me.Folder & "/Sample\Create Scripts"
        Dim vss As String = Output("vss")
        ' A SourceSafe database made in the test folder: an empty srcsafe.ini and a users.txt
        ' naming the current user.
        File.WriteAllText(Path.Combine(Directory.CreateDirectory(vss).FullName, "srcsafe.ini"), "")
        File.WriteAllText(Path.Combine(vss, "users.txt"), Environment.UserName & "=" & vbLf)
        For Each item As String() In {New String() {"Data", "Data.vbproj", "Customer.vb"}, New String() {"Sample", "Sample.dbp", "Create Scripts/" & script}}
            Directory.CreateDirectory(Path.Combine(vss, "data", item(0), item(2)))
            File.WriteAllText(Path.Combine(vss, "data", item(0), item(2), "1"), "' checked in")
            Directory.CreateDirectory(Path.GetDirectoryName(Output(item(0) & "/" & item(2))))
            ' mssccprj.scc beside each project ties its project file, Data.vbproj or Sample.dbp,
            ' to the vss folder and the $/Data or $/Sample project.
            File.WriteAllText(Output(item(0) & "/mssccprj.scc"), String.Join(vbCrLf, "SCC = This is a Source Code Control file", "", _
                "[" & item(1) & "]", "SCC_Aux_Path = """ & vss & """", "SCC_Project_Name = ""$/" & item(0) & """, AAAAAAAA", ""))
            File.WriteAllText(Output(item(0) & "/" & item(2)), "' checked in")
            ' The local copy is read-only, so generating can only rewrite it after checking it
            ' out.
            File.SetAttributes(Output(item(0) & "/" & item(2)), FileAttributes.ReadOnly)
        Next
        ' Environment variables are process-wide, so SSDIR points at the test database only while
        ' generating and is restored in Finally.
        Dim ssdir As String = Environment.GetEnvironmentVariable("SSDIR")
        Environment.SetEnvironmentVariable("SSDIR", vss)
        Try
            UI.ClickMenu(main, "&Project", "&Generate Code")
            Generated(main)
        Finally
            Environment.SetEnvironmentVariable("SSDIR", ssdir)
        End Try
        ' checkouts.txt is split on tabs: field 0 must be the current user and field 4 the local
        ' path of the checked-out file.
        Dim checkout() As String = File.ReadAllText(Path.Combine(vss, "data/Data/Customer.vb/checkouts.txt")).Split(vbTab)
        Assert.Equal(Environment.UserName, checkout(0))
        Assert.Equal(Output("Data/Customer.vb"), checkout(4))
        Assert.False(File.GetAttributes(Output("Data/Customer.vb")).HasFlag(FileAttributes.ReadOnly))
        Assert.Contains("Public Class [Customer]", File.ReadAllText(Output("Data/Customer.vb")))
        checkout = File.ReadAllText(Path.Combine(vss, "data/Sample/Create Scripts", script, "checkouts.txt")).Split(vbTab)
        Assert.Equal(Environment.UserName, checkout(0))
        Assert.False(File.GetAttributes(Output("Sample/Create Scripts/" & script)).HasFlag(FileAttributes.ReadOnly))
        ' The rewritten script holds procedureCount procedures: all 21 for One File, or the five
        ' of Customers per table.
        Assert.Equal(procedureCount, Procedures(Output("Sample/Create Scripts/" & script)))
        Close(main)
    End Sub

End Class
