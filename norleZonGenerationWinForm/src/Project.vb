' Holds one code-generation project's settings and drives three phases: reading a SQL Server
' catalog's schema into the Database model, keeping those settings as a Project element of an XML
' solution file, and generating data-access, business and stored-procedure output. Analyze opens
' the form's connection, detects the server version and calls BuildTreeView, which fills and
' prunes Database.Tables and reads foreign keys and indexes only once every table is present. Open
' and Save share XmlSolution, so saving rewrites only the element whose ID matches and leaves
' other projects in the file alone. Generate needs an analyzed or loaded model and set output
' paths. It writes templates and per-table files, gathers the data source into DataProjectSource,
' builds a typed dataset with xsd.exe when it is found, and compiles both layers.
Imports System.IO
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Diagnostics
Imports System.Xml
Imports System.Text

Imports System
Imports System.Collections
Imports System.Resources

Imports System.Reflection

Imports System.Data.SqlClient

Imports System.Runtime.Serialization.Formatters
Imports System.Runtime.Remoting

Imports System.Threading

Imports Microsoft.Win32
Imports System.Web.Services.Protocols
''' <summary>
''' The form, the Database model and the three project wrappers all hold back references to one
''' instance of this class; the constructor sets the ones this class owns.
''' </summary>
Public Class Project
    Public ClassLanguage As Languages
    Public Name As String
    Public CreatedOn As Date
    Public UpdatedOn As Date
    Public ID As Guid
    Public Description As String
    Public ClassOutput As String
    Public DataProject As String
    Public BusinessOutput As String
    Public BusinessProject As String
    Public ControlsOutput As String
    ''' <summary>
    ''' Default namespace of the generated data layer. Open restores "Data" when a never-saved file
    ''' has it empty, and Generate derives the Base and Interfaces namespaces from it.
    ''' </summary>
    Public DataNamespace As String = "Data"
    Public Src As String
    Public BusinessClasses As New ArrayList
    Public BusinessCollections As New ArrayList

    Public BusinessComponent As String
    Public BusinessNamespace As String = "Business"

    Public SavePassword As Boolean = False

    ''' <summary>
    ''' Each wrapper receives this project in the constructor. Generate opens the data access and
    ''' database wrappers before it adds files to them and closes them afterwards.
    ''' </summary>
    Public VSDataAccessProject As New DataAccessProject
    Public VSBusinessLogicProject As New BusinesLogicProject
    Public VSDatabaseProject As New DatabaseProject


    ''' <summary>
    ''' Open sets this to True every time. In a single-table generation it decides whether the
    ''' collection, enum and query files of the other tables are read back.
    ''' </summary>
    Public DataMultipleFiles As Boolean = True

    ''' <summary>
    ''' Accumulates the full data-layer source that CodeManagement.Compile builds. Generate replaces
    ''' both builders at its start, so a run never carries text from an earlier one.
    ''' </summary>
    Public DataProjectSource As New StringBuilder
    Public BusinessProjectSource As New StringBuilder

    Private _RootNamespace As String
    ''' <summary>
    ''' Saved and loaded as the Configuration attribute of the Project element.
    ''' </summary>
    Public BuildConfiguration As String = "Debug"

    ''' <summary>
    ''' Reports unsaved changes when either the project's own flag or the database model's flag is
    ''' set. The setter writes both flags, so clearing it after Open or Save also clears the
    ''' database's flag.
    ''' </summary>
    Public Property IsChanged() As Boolean
        Get
            If _IsChanged Then
                Return True
            End If

            If Database.IsChanged Then
                Return True
            End If

            Return False
        End Get
        Set(ByVal Value As Boolean)
            _IsChanged = Value
            Database.IsChanged = Value
        End Set
    End Property

    Public Property RootNamespace() As String
        Get
            ' A Nothing field compares equal to "" in Visual Basic, so an unset namespace also
            ' takes this branch. The value is the cleaned server name and the cleaned catalog name
            ' joined by a dot, and it is cached. While either name is empty the result stays empty
            ' and is rebuilt on every read.
            If _RootNamespace = "" Then
                If Not IsNothing(Database) AndAlso Database.Server <> "" AndAlso Database.Catalog <> "" Then
                    _RootNamespace = CodeManagement.CleanName(Database.Server, Languages.VBNet) & "." & CodeManagement.CleanName(Database.Catalog, Languages.VBNet)
                Else
                    _RootNamespace = ""
                End If
            End If
            Return _RootNamespace
        End Get
        Set(ByVal Value As String)
            _RootNamespace = Value
        End Set
    End Property

    Private _DataName As String = ""
    Public Property DataName() As String
        Get
            Return Database.Catalog
        End Get
        Set(ByVal Value As String)
            _DataName = Value
        End Set
    End Property

    Public ReadOnly Property IsSetup() As Boolean
        Get
            ' And does not short-circuit, so all three operands are evaluated; reading IsSetup may
            ' therefore also cache a derived RootNamespace.
            If ClassOutput <> "" And BusinessOutput <> "" And RootNamespace <> "" Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Public Sub New()
        ' Field initializers, such as the one for Database, run right after MyBase.New. Database
        ' therefore already exists here even though it is declared further down.
        MyBase.New()
        Database.Project = Me
        CreatedOn = Now
        UpdatedOn = CreatedOn

        VSDataAccessProject.Project = Me
        VSBusinessLogicProject.Project = Me
        VSDatabaseProject.Project = Me
        Dim s As String = VSDatabaseProject.ProjectSrc
    End Sub

    ''' <summary>
    ''' The analysis and generation code uses this form's connection, data adapters, progress
    ''' display and error display, so it must be set before Analyze or Generate.
    ''' </summary>
    Public Form As frmMain
    Public MainThread As Thread
    ''' <summary>
    ''' The project's own table choice. Only the class-generation test in Generate reads it; the
    ''' other checks there read the form's TableToGenerate instead.
    ''' </summary>
    Public TableToGenerate As Table
    Public Database As New Database
    Public Parent As Projects
    ''' <summary>
    ''' Holds the loaded solution between Open and Save. Save can then replace its own Project
    ''' element by ID while the other Project elements stay in place.
    ''' </summary>
    Public XmlSolution As New XmlDocument

    ''' <summary>
    ''' Builds the connection string from the project's server, catalog and credentials, then reads
    ''' the server version and the schema. Nothing is read when the server or catalog is empty.
    ''' IsAnalyzed is set in every case, so it signals that the run ended rather than that it
    ''' succeeded.
    ''' </summary>
    Public Sub Analyze()
        If Database.Server <> "" And Database.Catalog <> "" Then
            Form.ShowStep("Connecting to " & Database.Server & "." & Database.Catalog)
            ' The connection timeout is given in seconds: a server that does not answer is retried
            ' for a minute, then reported in the error log.
            Form.sConn = New System.Text.StringBuilder("connection timeout=60;data source=" & Database.Server & _
                ";initial catalog=" & Database.Catalog)

            ' Only the exact value "Windows" selects integrated security. Any other value,
            ' including an empty one, puts the username and password into the string.
            If Database.AuthenticationMethod = "Windows" Then
                Form.sConn.Append(";integrated security=SSPI;persist security info=False;packet size=4096")
                Form.Connection.ConnectionString = Form.sConn.ToString
            Else
                Form.sConn.Append(";UID=" & Database.Username & ";PWD=" & Database.Password)
                Form.Connection.ConnectionString = Form.sConn.ToString
            End If

            Try
                Form.Connection.Open()
                Form.ShowStep("Analyzing " & Database.Catalog)

                Dim VersionTable As New DataTable
                ' The adapter's query is set elsewhere; the first cell of its result must hold the
                ' server's version text.
                Form.DatabaseAdapter.Fill(VersionTable)

                ' The inner block has no Catch. An empty result, where Rows(0) throws, or a cell
                ' that is not text therefore ends in the outer Catch, and the tree is not built.
                Try
                    Dim sqlversion As String = VersionTable.Rows(0).Item(0)

                    If sqlversion.ToUpper.StartsWith("MICROSOFT SQL SERVER") Then
                        ' A version text that contains neither number only shows a warning;
                        ' DatabaseType keeps its earlier value and the analysis continues.
                        If sqlversion.IndexOf("7.00") > 0 Then
                            Database.DatabaseType = Databases.SQLServer7
                        ElseIf sqlversion.IndexOf("8.00") > 0 Then
                            Database.DatabaseType = Databases.SQLServer2000
                        Else
                            MsgBox("Unknown database. Please advise norleZo of this database at support@vendor.example. Proceed at your own risk.", _
                                MsgBoxStyle.OKOnly, "Unknown Database")
                        End If

                    End If
                Finally

                End Try

                ' Runs inside the Try, before the Finally closes the connection.
                Me.BuildTreeView()

            Catch Ex As Exception
                ' An aborted thread reports this fixed message, and it is logged as a manual stop
                ' instead.
                If Ex.Message <> "Thread was being aborted." Then
                    ErrorLog.Messages.Add(Ex.Message)
                Else
                    ErrorLog.Messages.Add("Process manually stopped")
                End If

                ' BeginInvoke queues ShowErrors to run on the thread that owns the form and
                ' returns without waiting.
                Form.BeginInvoke(New MethodInvoker(AddressOf Form.ShowErrors))
            Finally
                ' The connection is closed on success and on failure alike, so a later Analyze can
                ' open it again.
                Form.Connection.Close()
            End Try
        End If

        Form.IsAnalyzed = True
    End Sub

#Region " Database Analyzing "
    ''' <summary>
    ''' Fills the table list from the form's table-name adapter, merges it into Database.Tables and
    ''' sorts the result.
    ''' </summary>
    Private Sub BuildTreeView()
        Dim TableNames As New DataSet
        Form.TableNameAdapter.Fill(TableNames)
        Me.GetTableCollection(TableNames)

        Database.Tables.Sort()
    End Sub

    ''' <summary>
    ''' Reconciles Database.Tables with the catalog. Existing Table objects are reused by name, so
    ''' the settings they carry survive a re-analysis. New tables are flagged IsNew, and tables that
    ''' are no longer listed or do not qualify are removed. Foreign keys and indexes are read only
    ''' afterwards, because looking up a key needs both tables of the relation present. Always
    ''' returns Nothing.
    ''' </summary>
    Private Function GetTableCollection(ByRef tablesset As DataSet)
        Dim tables As New Tables
        For Each row As DataRow In tablesset.Tables(0).Rows
            ' The lookup by name gives Nothing for a table that is not known yet.
            Dim table As Table = Database.Tables(row("Table_Name"))
            If IsNothing(table) Then
                table = New Table
            End If
            table.DatabaseName = Database.Catalog
            Dim PrimaryKeys As Integer = 0

            table.Name = row("Table_Name")
            If UCase(row("Table_Type")) = "VIEW" Then
                table.IsView = True
                table.IsReadOnly = True
            End If

            ' Refreshes the columns before the primary-key count below reads them.
            table = GetTableDetails(table)

            table.Database = Database

            If IsNothing(Database.Tables(table.Name)) Then
                table.IsNew = True
                Database.Tables.Add(table)
            End If

            For Each column As Column In table.Columns
                If column.IsPrimaryKey Then
                    PrimaryKeys += 1
                End If
            Next

            ' And binds tighter than Or. A row qualifies if it is a view, a two-column table whose
            ' two columns are both keys, or a table with exactly one key column. Example: a
            ' three-column table with a two-column key has 2 keys and 3 columns, so it is dropped;
            ' a table with no key is dropped too.
            If table.IsView Or PrimaryKeys = 2 And table.Columns.Count = 2 Or PrimaryKeys = 1 Then
                tables.Add(table)
            End If

        Next

        ' The upper bound is fixed when the loop starts. After a removal, the i < Count guard
        ' stops reads past the shortened list, and decrementing i makes the next pass recheck the
        ' index the removed item vacated. Example: with A, B and C, removing B at i = 1 brings i
        ' back to 1, where C is then tested.
        For i As Integer = 0 To Database.Tables.Count - 1
            If i < Database.Tables.Count Then
                If IsNothing(tables(Database.Tables(i).Name)) Then
                    Database.Tables.Remove(Database.Tables(i))
                    i = i - 1
                End If
            End If
        Next

        ' Views get no foreign keys or indexes. A failure on one table goes to the message log,
        ' and the loop moves on to the next table.
        For Each Table As Table In Database.Tables
            Try
                If Not Table.IsView Then

                    GetTableForeignKeys(Table)
                    GetTableIndexes(Table)

                End If
            Catch Ex As Exception
                MessageLog.Messages.Add(Ex.Message)
            End Try
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Reads the column list through sp_MShelpcolumns, plus a one-row SELECT whose DataTable later
    ''' supplies the dataset schema in Generate. Existing Column objects are updated in place, so
    ''' fields not set here, such as PropertyName, keep their values. Columns missing from the
    ''' result are removed.
    ''' </summary>
    Private Function GetTableDetails(ByRef table As Table) As Table
        Dim TableColumns As New DataSet
        Dim dr As DataRow

        ' Single quotes in the name are doubled so the name stays one string literal; the
        ' bracketed name in the next query doubles ] for the same reason.
        Form.TableDetailsAdapter.SelectCommand.CommandText = "sp_MShelpcolumns '" & Strings.Replace(table.Name, "'", "''") & "', null, 'id', 1"
        Dim tableadapter As New SqlDataAdapter(New SqlCommand("SELECT TOP 1 * FROM [" & Strings.Replace(table.Name, "]", "]]") & "]"))
        ' The SELECT runs on the same connection as the column query.
        tableadapter.SelectCommand.Connection = Form.TableDetailsAdapter.SelectCommand.Connection

        Try
            Form.TableDetailsAdapter.Fill(TableColumns, "TableColumns")
            table.DataTable = New DataTable(table.Name)
            tableadapter.Fill(table.DataTable)
        Catch Ex As Exception
            ' If either query fails, the column list stays as it was and the error goes to the
            ' message log.
            MessageLog.Messages.Add(Ex.Message)
            Return table
        End Try

        Dim networkcolumns As New Columns
        For Each dr In TableColumns.Tables("TableColumns").Rows
            With dr
                ' Nothing for a column the table does not have yet.
                Dim column As Column = table.Columns(.Item("col_name"))

                If IsNothing(column) Then
                    column = New Column
                End If

                column.Table = table
                column.ID = .Item("col_id")
                column.Name = .Item("col_name")
                ' The name, id, type, nullability, identity, computed and flags values are read
                ' without a DBNull check, so they must be present. Length, precision, scale and
                ' default keep their earlier values when they are null.
                If .Item("col_iscomputed") = 1 Then
                    column.IsComputed = True
                End If
                column.DataType = .Item("col_basetypename")
                If Not IsDBNull(.Item("col_len")) Then column.Size = .Item("col_len")
                If Not IsDBNull(.Item("col_prec")) Then column.Precision = .Item("col_prec")
                If Not IsDBNull(.Item("col_scale")) Then column.Scale = .Item("col_scale")
                column.Nullable = .Item("col_null")
                If Not IsDBNull(.Item("text")) Then column.DefaultValue = .Item("text")
                column.IsIdentity = .Item("col_identity")

                ' A uniqueidentifier column whose default contains NEWID(), in any letter case, is
                ' marked as a row guid and loses any identity flag read just above. Example: a
                ' default of "(newid())" upper-cases to text that contains NEWID().
                If column.DataType = "uniqueidentifier" And Not IsNothing(column.DefaultValue) Then
                    If column.DefaultValue.ToString.ToUpper.IndexOf("NEWID()") > -1 Then
                        column.IsRowGuid = True
                        column.IsIdentity = False
                    End If
                End If

                ' Bit 4 of col_flags sets IsPrimaryKey. The flag is only ever set here, never
                ' reset.
                If (CInt(.Item("col_flags")) And 4) > 0 Then
                    column.IsPrimaryKey = True
                End If

                ' Only columns not yet on the table are added and marked IsNew; reused columns are
                ' already there.
                If IsNothing(table.Columns(column.Name)) Then
                    column.IsNew = True
                    table.Columns.Add(column)
                End If

                ' Records every column the catalog reported, for the pruning below.
                networkcolumns.Add(column)
            End With
        Next

        ' Same fixed-bound removal as for tables: the guard and the decrement make the vacated
        ' index be checked again.
        For i As Integer = 0 To table.Columns.Count - 1
            If i < table.Columns.Count Then
                If IsNothing(networkcolumns(table.Columns(i).Name)) Then
                    table.Columns.Remove(table.Columns(i))
                    i = i - 1
                End If
            End If
        Next

        Return table
    End Function

    ''' <summary>
    ''' Rebuilds the table's ForeignKeys from sp_MStablerefs rows and links the Column objects on
    ''' both sides. Only single-column keys are taken. Each row falls into one of three cases: this
    ''' table is referenced by a different table; two different tables are involved and this table
    ''' is not the referenced one; or the key refers to its own table.
    ''' </summary>
    Private Function GetTableForeignKeys(ByRef table As Table) As Table
        Dim dr As DataRow
        Dim dsTableFKs As New DataSet

        ' Quotes are doubled as in GetTableDetails.
        Form.TableForeignKeysAdapter.SelectCommand.CommandText = "sp_MStablerefs '" & Strings.Replace(table.Name, "'", "''") & "', N'actualtables', N'both', NULL"
        Form.TableForeignKeysAdapter.Fill(dsTableFKs, "TableFKs")

        Form.ShowStep("Analyzing " & Database.Catalog & "." & table.Name & " Foreign Keys")
        ' Cleared first so a re-analysis does not add the keys again.
        table.ForeignKeys.Clear()
        For Each dr In dsTableFKs.Tables("TableFKs").Rows
            ' A row that throws is skipped with no log entry, for instance when a table or column
            ' it names is not in Database.Tables. The loop then continues with the next row.
            Try
                With dr
                    Dim fk As New ForeignKey

                    ' cRefCol1 must be non-empty and cRefCol2 to cRefCol5 null, so a key on two or
                    ' more columns is ignored.
                    If .Item("cRefCol1") <> "" AndAlso IsDBNull(.Item("cRefCol2")) AndAlso _
                        IsDBNull(.Item("cRefCol3")) AndAlso IsDBNull(.Item("cRefCol4")) AndAlso _
                        IsDBNull(.Item("cRefCol5")) Then

                        Dim PrimaryTable As Table = Database.Tables(.Item("PK_TABLE"))
                        Dim ForeignTable As Table = Database.Tables(.Item("FK_TABLE"))
                        fk.PrimaryTable = PrimaryTable
                        fk.ForeignTable = ForeignTable

                        ' Parent side: the referenced column in this table records the child
                        ' column and the child table. ReferenceColumn is this table's column and
                        ' KeyColumn is the foreign table's column.
                        If PrimaryTable.Name = table.Name And PrimaryTable.Name <> ForeignTable.Name Then
                            fk.IsParentChildRelationship = True

                            Dim PrimaryColumn As Column = table.Columns(.Item("cRefCol1"))

                            PrimaryColumn.IsParent = True
                            PrimaryColumn.ChildColumns.Add(fk.ForeignTable.Columns(.Item("cKeyCol1")))
                            PrimaryColumn.ChildTables.Add(fk.ForeignTable)

                            fk.ReferenceColumn = PrimaryColumn

                            Dim ForeignColumn As Column = fk.ForeignTable.Columns(.Item("cKeyCol1"))
                            fk.KeyColumn = ForeignColumn
                        ElseIf PrimaryTable.Name <> ForeignTable.Name Then
                            fk.IsParentChildRelationship = False

                            Dim ForeignColumn As Column = ForeignTable.Columns(.Item("cKeyCol1"))
                            fk.ReferenceColumn = ForeignColumn

                            Dim PrimaryColumn As Column = PrimaryTable.Columns(.Item("cRefCol1"))

                            ForeignColumn.IsChild = True
                            ForeignColumn.ParentTable = PrimaryColumn.Table
                            If ForeignColumn.PropertyName = "" AndAlso (ForeignColumn.PropertyName.ToUpper.EndsWith("ID") And Not ForeignColumn.IsPrimaryKey) Then
                                ForeignColumn.PropertyName = ForeignColumn.PropertyName.Substring(0, ForeignColumn.PropertyName.Length - 2)
                            End If

                            ForeignColumn.ParentColumn = PrimaryColumn
                            fk.KeyColumn = PrimaryColumn
                        Else
                            fk.IsParentChildRelationship = True

                            Dim PrimaryColumn As Column = table.Columns(.Item("cRefCol1"))

                            PrimaryColumn.IsParent = True
                            PrimaryColumn.ChildColumns.Add(table.Columns(.Item("cKeyCol1")))
                            PrimaryColumn.ChildTables.Add(fk.PrimaryTable)

                            fk.ReferenceColumn = PrimaryColumn

                            Dim ForeignColumn As Column = table.Columns(.Item("cKeyCol1"))
                            ForeignColumn.IsChild = True

                            ForeignColumn.ParentColumn = fk.ReferenceColumn
                            ForeignColumn.ParentTable = fk.PrimaryTable
                            fk.KeyColumn = ForeignColumn
                        End If

                        ' Generate matches keys by these constraint names when it removes the keys
                        ' of excluded tables.
                        fk.Name = .Item("Constraint")

                        If Not IsNothing(fk) Then
                            table.ForeignKeys.Add(fk)
                        End If
                    End If
                End With
            Catch Ex As Exception
            End Try
        Next

        Return table
    End Function

    ''' <summary>
    ''' For each index row from sp_MShelpindex, marks the table's columns named in slots IndCol1 to
    ''' IndCol16, matching names without regard to case. A row with status 4098 makes its columns
    ''' unique, links them as siblings and collects them into a Constraint. Status 18450 only marks
    ''' the columns unique. Always returns Nothing.
    ''' </summary>
    Private Function GetTableIndexes(ByRef Table As Table)
        Dim dr As DataRow

        Dim dsTableIXs As New DataSet
        Form.TableIndexesAdapter.SelectCommand.CommandText = "sp_MShelpindex '" & Strings.Replace(Table.Name, "'", "''") & "', Null, 1"
        Form.TableIndexesAdapter.Fill(dsTableIXs, "TableIXs")

        Form.ShowStep("Analyzing " & Database.Catalog & "." & Table.Name & " Indexes")
        For Each dr In dsTableIXs.Tables("TableIXs").Rows
            ' A new Constraint is created per index row. It collects columns only for status 4098,
            ' so no other index ever reaches Table.Constraints.
            Dim ix As New Constraint

            ix.Table = Table
            ix.Name = dr.Item("name")


            For Each column As Column In Table.Columns
                Dim i As Integer = 0
                Dim inIndex As Boolean = False

                ' All sixteen slots are read, so the result must have columns IndCol1 through
                ' IndCol16. An unused slot is DBNull; its ToString gives "", which matches no
                ' column name.
                For i = 1 To 16
                    If dr.Item("IndCol" & i).ToString.ToUpper = column.Name.ToUpper Then
                        column.IsIndexed = True
                        inIndex = True

                        If CInt(dr.Item("status")) = 4098 Then
                            column.IsUnique = True

                            ' Each other column named in the same index is added to this column's
                            ' SiblingUniqueIndex.
                            For Each IndexColumn As Column In Table.Columns
                                Dim j As Integer = 1

                                For j = 1 To 16
                                    If dr.Item("IndCol" & j).ToString.ToUpper = IndexColumn.Name.ToUpper And IndexColumn.Name <> column.Name Then
                                        column.SiblingUniqueIndex.Add(IndexColumn)
                                    End If
                                Next
                            Next
                        ElseIf CInt(dr.Item("status")) = 18450 Then
                            column.IsUnique = True
                        End If

                    End If
                Next

                ' inIndex limits this to columns that appear in the index. Every named slot that
                ' resolves to a table column is added as a sibling, and added once to the
                ' constraint.
                If CInt(dr.Item("status")) = 4098 And inIndex Then
                    column.IsUnique = True
                    ix.IsUnique = True

                    For i = 1 To 16
                        If Not IsDBNull(dr.Item("IndCol" & i)) Then
                            Dim searchcolumn As Column = Table.Columns(dr.Item("IndCol" & i))
                            If Not IsNothing(searchcolumn) Then
                                column.SiblingUniqueIndex.Add(searchcolumn)

                                If IsNothing(ix.Columns(searchcolumn.Name)) Then
                                    ix.Columns.Add(searchcolumn)
                                End If
                            End If
                        End If
                    Next
                End If

                If Not IsNothing(ix) Then
                    ' Only an index with at least one collected column becomes a Constraint, added
                    ' once. Generate turns these into named UniqueConstraints on the dataset.
                    If ix.Columns.Count > 0 And Not Table.Constraints.Contains(ix) Then
                        Table.Constraints.Add(ix)
                    End If
                End If
            Next

        Next
    End Function

#End Region

#Region " Projects "
    ''' <summary>
    ''' Loads project settings from the solution file at Src. Every Project element is read into
    ''' this one object, so with several, the last one's values remain. Any error, such as a missing
    ''' required attribute or a malformed ID, is shown in a message box and leaves only the fields
    ''' read so far.
    ''' </summary>
    Public Sub Open()
        ' Without a Src nothing is read, and IsChanged is left as it was.
        If Src <> "" Then
            Try
                XmlSolution.Load(Src)
                XmlSolution.Normalize()

                For Each xmlproject As XmlNode In XmlSolution.GetElementsByTagName("Project")
                    ' Any value other than "Visual Basic .NET", in any letter case, selects C#. A
                    ' missing attribute throws and ends the whole load.
                    Dim languagestring As String = xmlproject.Attributes("ClassLanguage").Value.ToUpper

                    If languagestring = "VISUAL BASIC .NET" Then
                        Me.ClassLanguage = Languages.VBNet
                    Else
                        Me.ClassLanguage = Languages.CSharp
                    End If

                    If Not IsNothing(xmlproject.Attributes("DataName")) Then
                        If xmlproject.Attributes("DataName").Value <> "" Then
                            DataName = xmlproject.Attributes("DataName").Value
                        Else
                            DataName = xmlproject("Database").Attributes("Catalog").Value
                        End If
                    Else
                        DataName = xmlproject("Database").Attributes("Catalog").Value
                    End If
                    ' An output path already set on the object is kept instead of the file's
                    ' value.
                    If ClassOutput = "" Then
                        Try
                            Me.ClassOutput = xmlproject("Classes").Attributes("OutputPath").Value
                        Catch Ex As Exception

                        End Try
                    End If

                    ' Indexing a missing child element yields Nothing. The first absent Classes or
                    ' Business element therefore throws here, and the remaining assignments of
                    ' this block are skipped and keep their earlier values.
                    Try
                        Me.DataNamespace = xmlproject("Classes").Attributes("Namespace").Value

                        If BusinessOutput = "" Then
                            Me.BusinessOutput = xmlproject("Business").Attributes("OutputPath").Value
                        End If
                        Me.BusinessNamespace = xmlproject("Business").Attributes("Namespace").Value
                        Me.BusinessComponent = xmlproject("Business").Attributes("Assembly").Value


                    Catch Ex As Exception

                    End Try

                    Try
                        Me.DataProject = xmlproject("Classes").Attributes("Project").Value
                        Me.BusinessProject = xmlproject("Business").Attributes("Project").Value

                        Me.ClassOutput = xmlproject("Classes").Attributes("OutputPath").Value
                    Catch Ex As Exception

                    End Try

                    Try
                        Me.DataMultipleFiles = True
                    Catch Ex As Exception

                    End Try

                    ' Both dates come from their text through the implicit string-to-Date
                    ' conversion; a missing or unparsable value ends the load.
                    Me.CreatedOn = xmlproject.Attributes("CreatedOn").Value
                    Me.UpdatedOn = xmlproject.Attributes("UpdatedOn").Value

                    Try
                        Me.RootNamespace = xmlproject.Attributes("RootNamespace").Value
                        Me.BuildConfiguration = xmlproject.Attributes("Configuration").Value
                    Catch Ex As Exception

                    End Try

                    ' Only a file whose two dates are equal gets empty namespaces reset to the
                    ' defaults.
                    If Me.DataNamespace = "" And CreatedOn = UpdatedOn Then Me.DataNamespace = "Data"
                    If Me.BusinessNamespace = "" And CreatedOn = UpdatedOn Then Me.BusinessNamespace = "Business"

                    Me.Description = xmlproject("Description").InnerText
                    ' New Guid throws on text that is not in a GUID format, and a missing
                    ' Description element also throws. Either ends the load with only the fields
                    ' set so far.
                    Me.ID = New Guid(xmlproject.Attributes("ID").Value)
                    Me.Name = xmlproject.Attributes("Name").Value

                    ' Cleared so that Fill starts from this element's tables rather than adding to
                    ' those of an earlier Project element.
                    Database.Tables.Clear()

                    Database.Fill(xmlproject("Database"), Me)

                Next

            Catch Ex As Exception
                MsgBox(Ex.Message, MsgBoxStyle.Exclamation, "Invalid Solution")
            Finally
                ' Runs after errors too, so a failed load still reports no unsaved changes.
                Me.IsChanged = False
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Builds a new Project element from the current settings, the database connection, the output
    ''' paths and every table with its fields and stored procedures. It then replaces the element
    ''' with the same ID in XmlSolution, or appends it, and writes the file to Src. Returns nothing.
    ''' </summary>
    Public Function Save()
        Dim xmlprojectlanguage As XmlAttribute = XmlSolution.CreateAttribute("ClassLanguage")

        Dim xmlprojectname As XmlAttribute = XmlSolution.CreateAttribute("Name")
        Dim xmldescription As XmlElement = XmlSolution.CreateElement("Description")

        Dim xmlCreatedOn As XmlAttribute = XmlSolution.CreateAttribute("CreatedOn")
        Dim xmlUpdatedOn As XmlAttribute = XmlSolution.CreateAttribute("UpdatedOn")
        Dim xmlID As XmlAttribute = XmlSolution.CreateAttribute("ID")
        Dim XMLRootNamespace As XmlAttribute = XmlSolution.CreateAttribute("RootNamespace")
        Dim xmlBuildConfiguration As XmlAttribute = XmlSolution.CreateAttribute("Configuration")
        Dim xmlDataName As XmlAttribute = XmlSolution.CreateAttribute("DataName")

        Select Case Me.ClassLanguage
            ' These spellings round-trip through Open, which upper-cases the value before
            ' comparing.
            Case Languages.VBNet : xmlprojectlanguage.Value = "Visual Basic .Net"
            Case Languages.CSharp : xmlprojectlanguage.Value = "C#"
        End Select

        xmlprojectname.Value = Name
        xmldescription.InnerText = Description
        xmlDataName.Value = DataName
        ' Dates and Boolean values below become text by implicit conversion, the form Open
        ' converts back.
        xmlCreatedOn.Value = Me.CreatedOn
        ' Kept on the project too, so a saved solution no longer counts as never saved.
        Me.UpdatedOn = Now
        xmlUpdatedOn.Value = Me.UpdatedOn
        xmlID.Value = ID.ToString
        XMLRootNamespace.Value = RootNamespace
        xmlBuildConfiguration.Value = Me.BuildConfiguration

        Dim xmlproject As XmlNode = XmlSolution.CreateElement("Project")


        xmlproject.Attributes.Append(xmlprojectlanguage)
        xmlproject.Attributes.Append(xmlprojectname)
        xmlproject.Attributes.Append(XMLRootNamespace)
        xmlproject.Attributes.Append(xmlBuildConfiguration)
        xmlproject.Attributes.Append(xmlDataName)
        xmlproject.AppendChild(xmldescription)
        xmlproject.Attributes.Append(xmlCreatedOn)
        xmlproject.Attributes.Append(xmlUpdatedOn)
        xmlproject.Attributes.Append(xmlID)

        Dim xmldatabase As XmlElement = XmlSolution.CreateElement("Database")
        Dim xmlserver As XmlAttribute = XmlSolution.CreateAttribute("Server")
        Dim xmlcatalog As XmlAttribute = XmlSolution.CreateAttribute("Catalog")
        Dim xmlAuthenticationMethod As XmlAttribute = XmlSolution.CreateAttribute("AuthenticationMethod")
        Dim xmlusername As XmlAttribute = XmlSolution.CreateAttribute("Username")
        Dim xmlpassword As XmlAttribute = XmlSolution.CreateAttribute("Password")
        Dim xmlOutputFormat As XmlAttribute = XmlSolution.CreateAttribute("OutputFormat")
        Dim xmlfilename As XmlAttribute = XmlSolution.CreateAttribute("Filename")
        Dim xmlDatabaseProject As XmlAttribute = XmlSolution.CreateAttribute("Project")

        If Not SavePassword Then xmlpassword.Value = ""

        Dim xmloutput As XmlAttribute = XmlSolution.CreateAttribute("OutputPath")
        Dim xmlLanguage As XmlAttribute = XmlSolution.CreateAttribute("Language")
        Dim xmlDatabaseType As XmlAttribute = XmlSolution.CreateAttribute("DatabaseType")

        xmlserver.Value = Database.Server
        xmlcatalog.Value = Database.Catalog

        xmloutput.Value = Me.Database.OutputPath

        xmlDatabaseType.Value = "SQL Server 2000"

        xmlDatabaseProject.Value = Me.Database.DatabaseProject

        ' An empty authentication method is stored as Windows with blank credentials. Any other
        ' value is stored as SQL Server, with the project's username and password in the file.
        If Me.Database.AuthenticationMethod = "Windows" Or Me.Database.AuthenticationMethod = "" Then
            xmlAuthenticationMethod.Value = "Windows"
            xmlusername.Value = ""
            xmlpassword.Value = ""
        Else
            xmlAuthenticationMethod.Value = "SQL Server"
            xmlusername.Value = Me.Database.Username
            xmlpassword.Value = Me.Database.Password
        End If


        xmlOutputFormat.Value = Database.OutputFormat

        ' The filename is kept only for the single-file output format.
        If Me.Database.OutputFormat = "One File" Then
            xmlfilename.Value = Database.Filename
        Else
            xmlfilename.Value = ""
        End If

        ' Any language other than PL/SQL is written as T-SQL.
        Select Case Me.Database.Language
            Case SPLanguages.PLSQL : xmlLanguage.Value = "PL/SQL"
            Case SPLanguages.TSQL : xmlLanguage.Value = "T-SQL"
            Case Else : xmlLanguage.Value = "T-SQL"
        End Select

        xmldatabase.Attributes.Append(xmlserver)
        xmldatabase.Attributes.Append(xmlcatalog)
        xmldatabase.Attributes.Append(xmlAuthenticationMethod)
        xmldatabase.Attributes.Append(xmlusername)
        xmldatabase.Attributes.Append(xmlpassword)
        xmldatabase.Attributes.Append(xmlLanguage)
        xmldatabase.Attributes.Append(xmloutput)
        xmldatabase.Attributes.Append(xmlDatabaseProject)
        xmldatabase.Attributes.Append(xmlDatabaseType)
        xmldatabase.Attributes.Append(xmlOutputFormat)
        xmldatabase.Attributes.Append(xmlfilename)

        xmlproject.AppendChild(xmldatabase)

        Dim xmldata As XmlElement = XmlSolution.CreateElement("Classes")
        Dim xmlControls As XmlElement = XmlSolution.CreateElement("Controls")
        Dim xmlBusinessLayer As XmlElement = XmlSolution.CreateElement("Business")
        Dim xmlDataOutput As XmlAttribute = XmlSolution.CreateAttribute("OutputPath")
        Dim xmlDataProject As XmlAttribute = XmlSolution.CreateAttribute("Project")
        Dim xmlDataNamespace As XmlAttribute = XmlSolution.CreateAttribute("Namespace")
        Dim xmlDataMultipleFiles As XmlAttribute = XmlSolution.CreateAttribute("MultipleFiles")

        Dim xmlBusinessOutput As XmlAttribute = XmlSolution.CreateAttribute("OutputPath")
        Dim xmlBusinessProject As XmlAttribute = XmlSolution.CreateAttribute("Project")
        Dim xmlBusinessNamespace As XmlAttribute = XmlSolution.CreateAttribute("Namespace")
        Dim xmlBusinessAssembly As XmlAttribute = XmlSolution.CreateAttribute("Assembly")

        xmlDataOutput.Value = ClassOutput
        xmlDataProject.Value = DataProject
        xmlBusinessOutput.Value = BusinessOutput
        xmlBusinessNamespace.Value = BusinessNamespace
        xmlBusinessAssembly.Value = BusinessComponent
        xmlBusinessProject.Value = BusinessProject
        xmlDataNamespace.Value = DataNamespace
        xmlDataMultipleFiles.Value = DataMultipleFiles

        xmldata.Attributes.Append(xmlDataOutput)
        xmldata.Attributes.Append(xmlDataNamespace)
        xmldata.Attributes.Append(xmlDataMultipleFiles)
        xmldata.Attributes.Append(xmlDataProject)

        xmlBusinessLayer.Attributes.Append(xmlBusinessOutput)
        xmlBusinessLayer.Attributes.Append(xmlBusinessNamespace)
        xmlBusinessLayer.Attributes.Append(xmlBusinessProject)
        xmlBusinessLayer.Attributes.Append(xmlBusinessAssembly)
        xmlproject.AppendChild(xmldata)
        xmlproject.AppendChild(xmlBusinessLayer)

        ' Each Table element is nested inside the Database element, with its fields and stored
        ' procedures as children.
        For Each Table As Table In Me.Database.Tables
            Dim xmlclass As XmlNode = XmlSolution.CreateElement("Table")
            Dim xmlname As XmlAttribute = XmlSolution.CreateAttribute("Name")
            Dim xmlclassname As XmlAttribute = XmlSolution.CreateAttribute("ClassName")
            Dim xmlCollection As XmlAttribute = XmlSolution.CreateAttribute("CollectionName")
            Dim xmlType As XmlAttribute = XmlSolution.CreateAttribute("Type")
            Dim xmlreadonly As XmlAttribute = XmlSolution.CreateAttribute("ReadOnly")
            Dim xmlparentClassName As XmlAttribute = XmlSolution.CreateAttribute("ParentClassName")
            Dim xmlparentCollection As XmlAttribute = XmlSolution.CreateAttribute("ParentCollectionName")
            Dim xmlgenerate As XmlAttribute = XmlSolution.CreateAttribute("Generate")
            Dim xmlIsGenerated As XmlAttribute = XmlSolution.CreateAttribute("IsGenerated")
            xmlname.Value = Table.Name
            xmlclassname.Value = Table.ClassName
            xmlCollection.Value = Table.CollectionName
            xmlparentClassName.Value = Table.ParentClassName
            xmlparentCollection.Value = Table.ParentCollectionName
            xmlgenerate.Value = Table.Create
            xmlIsGenerated.Value = Table.IsGenerated
            If Table.IsView Then
                xmlType.Value = "View"
            Else
                xmlType.Value = "Table"
            End If

            xmlreadonly.Value = Table.IsReadOnly

            xmlclass.Attributes.Append(xmlname)
            xmlclass.Attributes.Append(xmlclassname)
            xmlclass.Attributes.Append(xmlCollection)
            xmlclass.Attributes.Append(xmlType)
            xmlclass.Attributes.Append(xmlreadonly)
            xmlclass.Attributes.Append(xmlparentClassName)
            xmlclass.Attributes.Append(xmlparentCollection)
            xmlclass.Attributes.Append(xmlgenerate)
            xmlclass.Attributes.Append(xmlIsGenerated)

            For Each column As Column In Table.Columns
                Dim xmlcolumn As XmlElement = XmlSolution.CreateElement("Field")
                Dim xmlPropertyName As XmlAttribute = XmlSolution.CreateAttribute("PropertyName")
                Dim xmlcolumnname As XmlAttribute = XmlSolution.CreateAttribute("Name")
                Dim xmlcolumnDataType As XmlAttribute = XmlSolution.CreateAttribute("DataType")
                Dim xmlPrimaryKey As XmlAttribute = XmlSolution.CreateAttribute("IsPrimaryKey")

                xmlPropertyName.Value = column.PropertyName
                xmlcolumnname.Value = column.Name
                xmlcolumnDataType.Value = column.DataType
                xmlPrimaryKey.Value = column.IsPrimaryKey

                xmlcolumn.Attributes.Append(xmlcolumnname)
                xmlcolumn.Attributes.Append(xmlPropertyName)
                xmlcolumn.Attributes.Append(xmlcolumnDataType)
                xmlcolumn.Attributes.Append(xmlPrimaryKey)

                xmlclass.AppendChild(xmlcolumn)
            Next

            For Each storedprocedure As StoredProcedure In Table.StoredProcedures
                ' For views only Select procedures are written; for tables all procedures are.
                If Not Table.IsView Or (Table.IsView And storedprocedure.Type = StoredProcedureTypes.Select) Then
                    Dim xmlstoredProcedure As XmlElement = XmlSolution.CreateElement("StoredProcedure")
                    Dim xmlStoredProcedureName As XmlAttribute = XmlSolution.CreateAttribute("Name")
                    Dim xmlGenerateSP As XmlAttribute = XmlSolution.CreateAttribute("Generate")
                    Dim xmlStoredProcedureType As XmlAttribute = XmlSolution.CreateAttribute("Type")

                    xmlStoredProcedureName.Value = storedprocedure.Name
                    xmlGenerateSP.Value = storedprocedure.Generate
                    xmlStoredProcedureType.Value = storedprocedure.Type.ToString

                    xmlstoredProcedure.Attributes.Append(xmlStoredProcedureName)
                    xmlstoredProcedure.Attributes.Append(xmlGenerateSP)
                    xmlstoredProcedure.Attributes.Append(xmlStoredProcedureType)

                    xmlclass.AppendChild(xmlstoredProcedure)
                End If

            Next

            xmldatabase.AppendChild(xmlclass)
        Next

        Dim found As Boolean = False
        ' Matching on the ID attribute lets a second save, or a retry, replace the element instead
        ' of appending another copy.
        For Each node As XmlNode In XmlSolution.GetElementsByTagName("Project")
            If Not IsNothing(node.Attributes("ID")) Then
                If node.Attributes("ID").Value = ID.ToString Then
                    XmlSolution.DocumentElement.ReplaceChild(xmlproject, node)
                    found = True
                    Exit For
                End If
            End If
        Next

        If Not found Then
            ' A solution that was never loaded has no root, so a minimal Solution root is created
            ' for the first project.
            If IsNothing(XmlSolution.DocumentElement) Then
                XmlSolution.LoadXml("<?xml version=""1.0"" encoding=""utf-8"" ?><Solution Version=""1.0""></Solution>")
                XmlSolution.Normalize()
            End If
            XmlSolution.DocumentElement.AppendChild(xmlproject)
        End If

        Try
            XmlSolution.Save(Src)
        Catch Ex As Exception
            ' Retry re-runs the whole method and rebuilds the element. The element appended by the
            ' failed attempt is then found by ID and replaced.
            Dim ErrorMessageResult As MsgBoxResult = MsgBox(Ex.Message, MsgBoxStyle.RetryCancel)
            If ErrorMessageResult = MsgBoxResult.Retry Then
                Save()
            End If
        End Try

        Me.IsChanged = False
    End Function

    ''' <summary>
    ''' The project's own half of the change flag; IsChanged also consults the database model.
    ''' </summary>
    Private _IsChanged As Boolean = False

#End Region

    ''' <summary>
    ''' Produces all output for the tables marked for generation, or for Form.TableToGenerate alone,
    ''' then compiles. The steps run in this order: base templates and interfaces; per-table stored
    ''' procedures and classes, with their DataTables merged into one dataset; ActivatorTypes from
    ''' the collected type lines; the business layer; the schema and typed dataset; then compilation
    ''' of the data and business layers. Every data file written is also appended to
    ''' DataProjectSource, which is what gets compiled.
    ''' </summary>
    Public Sub Generate()
        DataProjectSource = New System.Text.StringBuilder
        BusinessProjectSource = New System.Text.StringBuilder

        ' Both sources start with the shared imports template, before any generated file is
        ' appended.
        DataProjectSource.Append(vbCrLf & vbCrLf & CodeManagement.GetTemplate("Classes\VB .Net\Compiler\Imports.vb"))
        BusinessProjectSource.Append(vbCrLf & vbCrLf & CodeManagement.GetTemplate("Classes\VB .Net\Compiler\Imports.vb"))


        ' When a path is missing, the run stops before anything is written and the form's
        ' ProjectThread is cleared.
        If ClassOutput = "" Or Me.Database.OutputPath = "" Or BusinessOutput = "" Then
            MsgBox("Missing either the Data, Business, or Database path.", MsgBoxStyle.Exclamation, "Missing Information")
            Form.ProjectThread = Nothing
            Exit Sub
        End If

        ErrorLog.Messages.Clear()

        Dim [shared], ActivatorTypesTemplate As String

        ' In single-file mode the old script is deleted so this run rewrites it from an empty
        ' file; a failed delete is only logged.
        If Me.Database.Filename <> "" And Me.Database.SingleFile Then
            Try
                System.IO.File.Delete(Me.Database.OutputPath & "\" & Me.Database.Filename)
            Catch Ex As Exception
                ErrorLog.Messages.Add(Ex.Message)
            End Try
        End If

        Dim tList As New Tables
        ' In a full run only tables with Create set are generated.
        If IsNothing(Form.TableToGenerate) Then
            For Each table As Table In Me.Database.Tables
                If Not table.Create Then
                    ' For an excluded table, each key that points at another table is removed from
                    ' that table's ForeignKeys by constraint name, so included tables no longer
                    ' carry it. The loop walks backward so RemoveAt does not shift entries not yet
                    ' visited, and it stops at the first match.
                    For Each fk As ForeignKey In table.ForeignKeys
                        If fk.PrimaryTable.Name <> table.Name Then
                            For i As Integer = fk.PrimaryTable.ForeignKeys.Count - 1 To 0 Step -1
                                Dim ForeignKey As ForeignKey = fk.PrimaryTable.ForeignKeys(i)
                                If fk.Name = ForeignKey.Name Then
                                    fk.PrimaryTable.ForeignKeys.RemoveAt(i)
                                    Exit For
                                End If
                            Next
                        End If
                    Next
                    Continue For
                End If

                tList.Add(table)
            Next
        Else
            ' In a single-table run the chosen table is generated. The previously generated files
            ' of every other created, non-collection table are read back so the compiled source
            ' stays complete. The class file must exist, or opening it throws out of Generate. The
            ' collection, enum and query files are optional, and the first one missing skips the
            ' rest for that table.
            tList.Add(Form.TableToGenerate)


            For Each table As Table In Me.Database.Tables
                If table.Name <> Form.TableToGenerate.Name And table.Create And Not table.IsCollection Then
                    Dim sr As New StreamReader(System.IO.File.OpenRead(ClassOutput & "\" & table.ClassName & ".vb"))
                    DataProjectSource.Append(vbCrLf & vbCrLf & sr.ReadToEnd)
                    sr.Close()


                    If DataMultipleFiles Then

                        Try
                            sr = New StreamReader(System.IO.File.OpenRead(ClassOutput & "\" & table.CollectionName & ".vb"))
                            DataProjectSource.Append(vbCrLf & vbCrLf & sr.ReadToEnd)
                            sr.Close()

                            sr = New StreamReader(System.IO.File.OpenRead(ClassOutput & "\Enums\" & table.ClassName & ".vb"))
                            DataProjectSource.Append(vbCrLf & vbCrLf & sr.ReadToEnd)
                            sr.Close()

                            sr = New StreamReader(System.IO.File.OpenRead(ClassOutput & "\Queries\" & table.ClassName & ".vb"))
                            DataProjectSource.Append(vbCrLf & vbCrLf & sr.ReadToEnd)
                            sr.Close()

                        Catch Ex As Exception

                        End Try
                    End If
                End If
            Next

        End If
        Dim currentTable As Table = Nothing

        ' Output folders are created when they do not exist.
        If Not System.IO.Directory.Exists(ClassOutput) Then System.IO.Directory.CreateDirectory(ClassOutput)
        If Not System.IO.Directory.Exists(Me.Database.OutputPath) Then System.IO.Directory.CreateDirectory(Me.Database.OutputPath)
        If Not System.IO.Directory.Exists(BusinessOutput) Then System.IO.Directory.CreateDirectory(BusinessOutput)


        Dim AppPath As String
        If Application.StartupPath.EndsWith("bin") Then
            AppPath = Application.StartupPath & "\..\"
        Else
            AppPath = Application.StartupPath & "\"
        End If
        If ClassOutput = "" Or Me.Database.OutputPath = "" Then
            MsgBox("Missing Class Path or T-SQL Path", MsgBoxStyle.Exclamation, "Missing Information")
            Exit Sub
        End If

        ' Both projects are opened before any file is added to them. The database project is
        ' closed after the table loop, and the data access project after the typed dataset.
        VSDataAccessProject.Open()
        VSDatabaseProject.Open()

        'Write out the base classes
        Dim DataAccessSource As String = String.Format(CodeManagement.GetTemplate("Classes\VB .Net\Base\DataAccess.vb"), DataNamespace & ".Base", DataName)
        ' With the default namespaces, the namespace formatted in is Data.Base, the one that
        ' ActivatorTypes and the typed dataset use too.
        CodeManagement.Save(DataAccessSource, ClassOutput & "\Base\DataAccess.vb", Database.Project.VSDataAccessProject, _
            Database.Project.VSDataAccessProject.SourceControl.Project & "\Base\DataAccess.vb")
        DataProjectSource.Append(vbCrLf & vbCrLf & DataAccessSource)
        VSDataAccessProject.AddClass("Base\DataAccess.vb", "Code", "Compile", "", False, False, "", "")

        ' Each base file goes through the same four steps: format the template, save it to disk
        ' and its source control path, append it to the compiled source, and register it in the
        ' data access project.
        Dim ComparisonsSource As String = String.Format(CodeManagement.GetTemplate("Classes\VB .Net\Base\Comparisons.vb"), DataNamespace)
        CodeManagement.Save(ComparisonsSource, ClassOutput & "\Base\Comparisons.vb", Database.Project.VSDataAccessProject, _
            Database.Project.VSDataAccessProject.SourceControl.Project & "\Base\Comparisons.vb")
        DataProjectSource.Append(vbCrLf & vbCrLf & ComparisonsSource)
        VSDataAccessProject.AddClass("Base\Comparisons.vb", "Code", "Compile", "", False, False, "", "")

        Dim DirectionsSource As String = String.Format(CodeManagement.GetTemplate("Classes\VB .Net\Base\Directions.vb"), DataNamespace)
        CodeManagement.Save(DirectionsSource, ClassOutput & "\Base\Directions.vb", Database.Project.VSDataAccessProject, _
            Database.Project.VSDataAccessProject.SourceControl.Project & "\Base\Directions.vb")
        DataProjectSource.Append(vbCrLf & vbCrLf & DirectionsSource)
        VSDataAccessProject.AddClass("Base\Directions.vb", "Code", "Compile", "", False, False, "", "")

        ' The template comes from Queries\Base.vb, but the file is written as Base\Query.vb.
        Dim BaseQuerySource As String = String.Format(CodeManagement.GetTemplate("Classes\VB .Net\Queries\Base.vb"), DataNamespace)
        CodeManagement.Save(BaseQuerySource, ClassOutput & "\Base\Query.vb", Database.Project.VSDataAccessProject, _
            Database.Project.VSDataAccessProject.SourceControl.Project & "\Base\Query.vb")
        DataProjectSource.Append(vbCrLf & vbCrLf & BaseQuerySource)
        VSDataAccessProject.AddClass("Base\Query.vb", "Code", "Compile", "", False, False, "", "")

        Dim LogicalOperatorsSource As String = String.Format(CodeManagement.GetTemplate("Classes\VB .Net\Base\LogicalOperators.vb"), DataNamespace)
        CodeManagement.Save(LogicalOperatorsSource, ClassOutput & "\Base\LogicalOperators.vb", Database.Project.VSDataAccessProject, _
            Database.Project.VSDataAccessProject.SourceControl.Project & "\Base\LogicalOperators.vb")
        DataProjectSource.Append(vbCrLf & vbCrLf & LogicalOperatorsSource)
        VSDataAccessProject.AddClass("Base\LogicalOperators.vb", "Code", "Compile", "", False, False, "", "")


        ' Example: DataNamespace "Data" gives "Data.Interfaces". An empty one leaves the variable
        ' Nothing, and Nothing & "Interfaces" gives "Interfaces".
        Dim DataProjectInterfaceNamespace As String
        If Me.DataNamespace <> "" Then
            DataProjectInterfaceNamespace = Me.DataNamespace & "."
        End If
        DataProjectInterfaceNamespace = DataProjectInterfaceNamespace & "Interfaces"


        Dim DataProjectInterfaceSource As String = String.Format(CodeManagement.GetTemplate("Classes\VB .Net\Interfaces\IClass.vb"), DataProjectInterfaceNamespace)
        CodeManagement.Save(DataProjectInterfaceSource, ClassOutput & "\Interfaces\IClass.vb", Database.Project.VSDataAccessProject, _
            Database.Project.VSDataAccessProject.SourceControl.Project & "\Interfaces\IClass.vb")
        DataProjectSource.Append(vbCrLf & vbCrLf & DataProjectInterfaceSource)
        VSDataAccessProject.AddClass("Interfaces\IClass.vb", "Code", "Compile", "", False, False, "", "")

        Dim CollectionInterfaceSource As String = String.Format(CodeManagement.GetTemplate("Classes\VB .Net\Interfaces\ICollection.vb"), DataProjectInterfaceNamespace)
        CodeManagement.Save(CollectionInterfaceSource, ClassOutput & "\Interfaces\ICollection.vb", Database.Project.VSDataAccessProject, _
            Database.Project.VSDataAccessProject.SourceControl.Project & "\Interfaces\ICollection.vb")
        DataProjectSource.Append(vbCrLf & vbCrLf & CollectionInterfaceSource)
        VSDataAccessProject.AddClass("Interfaces\ICollection.vb", "Code", "Compile", "", False, False, "", "")

        Dim ViewInterfaceSource As String = String.Format(CodeManagement.GetTemplate("Classes\VB .Net\Interfaces\IView.vb"), DataProjectInterfaceNamespace)
        CodeManagement.Save(ViewInterfaceSource, ClassOutput & "\Interfaces\IView.vb", Database.Project.VSDataAccessProject, _
            Database.Project.VSDataAccessProject.SourceControl.Project & "\Interfaces\IView.vb")
        DataProjectSource.Append(vbCrLf & vbCrLf & ViewInterfaceSource)
        VSDataAccessProject.AddClass("Interfaces\IView.vb", "Code", "Compile", "", False, False, "", "")

        Form.ShowStep(Nothing, 0, Form.progressGenerate.Maximum)

        Dim ClassPath As String = ClassOutput
        Dim SqlPath As String = Me.Database.OutputPath

        ' Example: five tables give a maximum of 14. This method advances the bar once per table
        ' and four more times after the loop.
        Form.ShowStep("Starting nGeneration...", 0, (tList.Count * 2) + 4)

        Dim GridData As New DataSet
        [shared] = ""
        If Me.Database.OutputFormat = "One File" Then
            Dim FilePath As String = Me.Database.OutputPath & "\" & Me.Database.Filename
            ' Creates the empty script that the table loop fills. The source control path is made
            ' relative to the database project folder, both with "/" for "\": ProjectSrc C:\Db\Db.dbp and FilePath
            ' C:\Db\out\All.sql give out/All.sql after the project path.
            CodeManagement.Save("", FilePath, VSDatabaseProject, VSDatabaseProject.SourceControl.Project & "/" & FilePath.Replace("\", "/").Replace(VSDatabaseProject.ProjectSrc.Substring(0, VSDatabaseProject.ProjectSrc.LastIndexOfAny("\/".ToCharArray()) + 1).Replace("\", "/"), ""))
            VSDatabaseProject.AddFile(Me.Database.Filename)
        End If


        ' Each table gets the output paths before its generators run.
        For Each currentTable In tList
            currentTable.ClassPath = ClassPath
            currentTable.SQLPath = SqlPath

            If currentTable.Create Then
                If SqlPath <> "" Then
                    ' Stored procedures are generated for every created table, collection or not.
                    currentTable.GenerateSPs(SqlPath, True)
                End If

                ' Classes are skipped for collection tables. The test reads the project's own
                ' TableToGenerate field, so while that field is unset every remaining table
                ' passes.
                If Not currentTable.IsCollection And ClassPath <> "" And (IsNothing(TableToGenerate) Or (Not IsNothing(TableToGenerate) AndAlso TableToGenerate.Name = currentTable.Name)) Then
                    Try
                        currentTable.IsGenerated = True
                        DataProjectSource.Append(vbCrLf & vbCrLf & currentTable.GenerateClasses(ClassPath, Me.Database.Tables, "", DataNamespace, True))
                        VSDataAccessProject.AddClass(currentTable.ClassName & ".vb", "Code", "Compile", "", False, False, "", "")

                    Catch Ex As Exception
                        ErrorLog.Messages.Add(Ex.Message)
                    End Try
                End If

                ' The database project lists the scripts the output format writes.
                If Not currentTable.IsCollection And Me.Database.OutputFormat = "One Stored Procedure Per File" Then
                    For Each sp As StoredProcedure In currentTable.StoredProcedures
                        If sp.Generate Then
                            ' For views only Search and Select procedures are listed.
                            If Not currentTable.IsView Or (currentTable.IsView And (sp.Type = StoredProcedureTypes.Search Or sp.Type = StoredProcedureTypes.Select)) Then
                                VSDatabaseProject.AddFile(sp.Name & ".sql")
                            End If
                        End If
                    Next
                ElseIf Me.Database.OutputFormat = "One File Per Table/View" Then
                    ' This format lists one file per created table, collection tables included.
                    VSDatabaseProject.AddFile(currentTable.Name & ".sql")
                End If

                Try
                    ' The steps below turn the table's one-row DataTable into its definition in
                    ' the dataset. Any failure is logged, and that table is left out of the
                    ' dataset.
                    Dim dt As DataTable = currentTable.DataTable

                    For Each column As Column In currentTable.Columns
                        ' Identity columns count down from 0, so rows added in the dataset get 0,
                        ' -1, -2 and so on.
                        If column.IsIdentity Then
                            dt.Columns.Item(column.Name).AutoIncrement = True
                            dt.Columns(column.Name).AutoIncrementStep = -1
                            dt.Columns(column.Name).AutoIncrementSeed = 0
                        ElseIf column.DefaultValue <> "" Then
                        End If

                        dt.Columns.Item(column.Name).Unique = column.IsUnique
                    Next


                    For Each column As Column In currentTable.Columns
                        If column.IsUnique Then
                            dt.Columns(column.Name).Unique = False
                        End If
                    Next

                    For Each KeyConstraint As Constraint In currentTable.Constraints
                        If KeyConstraint.IsUnique Then

                            ' The array is sized to the constraint's column count. A column
                            ' missing from the DataTable leaves Nothing in its slot; the
                            ' UniqueConstraint constructor then throws, and only that constraint
                            ' is skipped.
                            Dim dcColumn(KeyConstraint.Columns.Count - 1) As DataColumn
                            Dim i As Integer = 0

                            For Each column As Column In KeyConstraint.Columns
                                dcColumn(i) = dt.Columns(column.Name)
                                i += 1
                            Next

                            Try
                                Dim Unique As New UniqueConstraint(KeyConstraint.Name, dcColumn)

                                ' A new name is added. If the name already exists, a constraint
                                ' over several columns replaces the old one, for example one on
                                ' OrderID and LineNo; a single-column duplicate is dropped. A
                                ' constraint with an empty name is never added.
                                If Unique.ConstraintName.Length > 0 AndAlso IsNothing(dt.Constraints(Unique.ConstraintName)) Then
                                    dt.Constraints.Add(Unique)
                                ElseIf Unique.ConstraintName.Length > 0 AndAlso Unique.Columns.Length > 1 Then
                                    dt.Constraints.Remove(Unique.ConstraintName)
                                    dt.Constraints.Add(Unique)
                                End If
                            Catch Ex As Exception
                            End Try

                        End If
                    Next

                    ' Merge copies the table's schema and its one sample row into GridData.
                    If Not IsNothing(dt) Then GridData.Merge(dt)
                Catch Ex As Exception
                    ErrorLog.Messages.Add(Ex.Message)
                End Try

                ' In a full run each generated class and its collection each get a line such as
                ' Public Shared [Customer] As System.Type = GetType([Customer]).
                If Not currentTable.IsCollection And IsNothing(Form.TableToGenerate) Then
                    [shared] += "" & vbTab & vbTab & "Public Shared [" & currentTable.ClassName & "] As System.Type = GetType([" & currentTable.ClassName & "])" & vbCrLf
                    [shared] += "" & vbTab & vbTab & "Public Shared [" & currentTable.CollectionName & "] As System.Type = GetType([" & currentTable.CollectionName & "])" & vbCrLf
                End If
            End If
            Form.ShowStep(Nothing, 1)
        Next

        ' In a single-table run the lines are built afterwards from every table already generated
        ' plus the target, so ActivatorTypes still lists all compiled classes.
        If Not IsNothing(Form.TableToGenerate) Then
            For Each table As Table In Me.Database.Tables
                If Not table.IsCollection And (table.IsGenerated Or table.Name = Form.TableToGenerate.Name) Then
                    [shared] += "" & vbTab & vbTab & "Public Shared [" & table.ClassName & "] As System.Type = GetType([" & table.ClassName & "])" & vbCrLf
                    [shared] += "" & vbTab & vbTab & "Public Shared [" & table.CollectionName & "] As System.Type = GetType([" & table.CollectionName & "])" & vbCrLf
                End If
            Next
        End If

        VSDatabaseProject.Close()

        ActivatorTypesTemplate = CodeManagement.GetTemplate("Classes\VB .Net\Base\ActivatorTypes.vb")
        ' The template receives the Base namespace and the collected lines as its two format
        ' arguments.
        Dim ActivatorTypesSource As String = String.Format(ActivatorTypesTemplate, DataNamespace & ".Base", [shared])
        CodeManagement.Save(ActivatorTypesSource, ClassOutput & "\Base\ActivatorTypes.vb", Database.Project.VSDataAccessProject, _
            Database.Project.VSDataAccessProject.SourceControl.Project & "\Base\ActivatorTypes.vb")
        DataProjectSource.Append(vbCrLf & vbCrLf & ActivatorTypesSource)
        VSDataAccessProject.AddClass("Base\ActivatorTypes.vb", "Code", "Compile", "", False, False, "", "")

        ' The business source is generated from the whole database model and appended for the
        ' business compile.
        BusinessProjectSource.Append(Database.GenerateBusiness(Form.progressGenerate, Form.statusMessage, False))

        ' DataName returns the catalog, so the schema, its generated class and the .xsx layout
        ' file below all carry the catalog name. Example: catalog Sales gives Base\Sales.xsd.
        GridData.DataSetName = Database.Project.DataName
        GridData.Namespace = RootNamespace

        Try
            Form.ShowStep("Generating Dataset")
            ' An empty file is appended first under its source control path, and WriteXmlSchema
            ' then writes the schema over it.
            CodeManagement.Append("", ClassOutput & "\Base\" & GridData.DataSetName & ".xsd", Database.Project.VSDataAccessProject, _
                Database.Project.VSDataAccessProject.SourceControl.Project & "\Base\" & GridData.DataSetName & ".xsd")
            GridData.WriteXmlSchema(ClassOutput & "\Base\" & GridData.DataSetName & ".xsd")
            VSDataAccessProject.AddClass("Base\" & GridData.DataSetName & ".xsd", "", "Content", "", False, False, "", _
                GridData.DataSetName & ".vb")

        Catch Ex As Exception
            ErrorLog.Messages.Add(Ex.Message)
        End Try

        Form.ShowStep(Nothing, 1)

        Try
            Form.ShowStep("Generating Typed Dataset")

            Dim xsdPath As String = ""
            Dim regKey As Microsoft.Win32.RegistryKey
            ' The SDK folder comes from the registry: a 1.1 runtime reads sdkInstallRootv1.1, any
            ' other runtime reads sdkInstallRoot. A missing key throws, and this step ends in the
            ' error log. A missing xsd.exe skips the typed dataset with no message.
            regKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\.NETFrameWork")
            Dim runtimeVersion As Version
            runtimeVersion = Environment.Version
            Dim keyValue As String
            keyValue = "sdkInstallRoot"
            If (runtimeVersion.Major = 1 And runtimeVersion.Minor = 1) Then
                keyValue = "sdkInstallRootv1.1"
            End If

            xsdPath = CType(regKey.GetValue(keyValue), String)
            Dim xsdExePath As String = xsdPath & "bin\xsd.exe"

            If System.IO.File.Exists(xsdExePath) Then
                Dim schemaFile As String = ClassOutput & "\Base\" & GridData.DataSetName & ".xsd"
                Dim outputPath As String = ClassOutput & "\Base"
                Dim info As New ProcessStartInfo
                Dim p As Process
                Dim dataSetSource As String

                info.FileName = xsdExePath
                ' Example: "C:\Out\Base\Sales.xsd" /d /l:VB /n:"Data.Base" /o:"C:\Out\Base" (Mono's
                ' xsd.exe knows the language only in capitals).
                ' Quotes are stripped from the namespace so they cannot end the quoted argument
                ' early.
                info.Arguments = """" & schemaFile & """ /d /l:VB /n:""" & Strings.Replace(DataNamespace, """", "") & ".Base""" & " /o:""" & outputPath & """"
                info.CreateNoWindow = True
                info.RedirectStandardError = True
                info.RedirectStandardInput = True
                info.RedirectStandardOutput = True
                ' Redirected streams require UseShellExecute to be False. WaitForExit blocks
                ' generation until xsd.exe ends.
                info.UseShellExecute = False

                p = Process.Start(info)
                p.WaitForExit()

                Try
                    ' xsd.exe is expected to name its output after the schema, here Sales.vb
                    ' beside Sales.xsd.
                    Dim VBDataSetFilePath As String = System.IO.Path.ChangeExtension(schemaFile, "vb")
                    VSDataAccessProject.AddClass("Base\" & GridData.DataSetName & ".vb", "code", "Compile", GridData.DataSetName & ".xsd", True, True, "", "")

                    Dim sr As New StreamReader(VBDataSetFilePath)

                    dataSetSource = sr.ReadToEnd
                    ' Drops everything before the "Namespace" line: the Option and Imports lines
                    ' (Mono's xsd.exe writes no Imports). The combined source already opens
                    ' with the shared imports template, and Options and Imports may not follow
                    ' declarations, so the file's own header has to go.
                    dataSetSource = dataSetSource.Substring(dataSetSource.IndexOf("Namespace "))

                    DataProjectSource.Append(vbCrLf & vbCrLf & dataSetSource)
                    sr.Close()
                    sr = Nothing

                    'Make the default designer layout file.
                    CodeManagement.Save("<?xml version=""1.0"" encoding=""utf-8""?>" & vbCrLf & "<!--This file is auto-generated by the XML Schema Designer. It holds layout information for components on the designer surface.-->" & vbCrLf & "<XSDDesignerLayout />", ClassOutput & "\Base\" & Me.Database.Catalog & ".xsx", Database.Project.VSDataAccessProject, _
                        Database.Project.VSDataAccessProject.SourceControl.Project & "\Base\" & Me.Database.Catalog & ".xsx")
                    VSDataAccessProject.AddClass("Base\" & GridData.DataSetName & ".xsx", "", "None", GridData.DataSetName & ".xsd", False, False, "", "")

                Catch Ex As Exception
                    ' Any failure after xsd.exe ran, such as a missing generated file, is recorded
                    ' in the message log rather than the error log.
                    MessageLog.Messages.Add("Unable to generate a typed dataset")

                End Try
            End If

        Catch ExceptionError As Exception
            ErrorLog.Messages.Add(ExceptionError.Message)
        Finally
        End Try

        ' Closed only here, because the typed dataset files were the last files added.
        VSDataAccessProject.Close()
        Form.ShowStep("Building Data Access Layer", 1)
        ' Both layers are compiled as Visual Basic whatever ClassLanguage says, the data layer
        ' first.
        CodeManagement.Compile(Me, Languages.VBNet, norleZo.nGeneration.WinForm.Enums.ProjectTypes.Data)
        Form.ShowStep("Building Business Logic Layer", 1)
        CodeManagement.Compile(Me, Languages.VBNet, norleZo.nGeneration.WinForm.Enums.ProjectTypes.Business)

        Form.ShowStep("nGeneration Complete", 1)

        Me.Form.IsGenerated = True
        ' Cleared so the next Generate is a full run.
        Form.TableToGenerate = Nothing

    End Sub

End Class
