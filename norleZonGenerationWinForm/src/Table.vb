' Holds the schema of one table or view (columns, foreign keys, procedure names and output
' settings) and renders it as source text from templates. GenerateClasses fills CodeManagement
' templates with String.Format to build a data class and its collection, then saves them under
' ClassName. GenerateSPs writes the insert, update, get, remove and search procedures, routes them
' by Database.OutputFormat into one file, one file per table or one file per procedure, and runs
' each one when ConnectionString is set. The Business* properties build interface and member text
' for a business layer. IsCollection is true when two or more key columns point at parent tables,
' and it decides between object and collection forms throughout.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

#Region "Table Class "
Public Class Table

#Region "Private Variables"
    Private Application As System.Windows.Forms.Application
    Private _Constraints As New Constraints
    ''' <summary>
    ''' The table's own change flag. IsChanged combines it with the flags of the columns.
    ''' </summary>
    Private _IsChanged As Boolean = False
#End Region

#Region "Properties"

    Public ReadOnly Property Constraints() As Constraints
        Get
            Return Me._Constraints
        End Get
    End Property

    ''' <summary>
    ''' Reads true when the table's own flag or any column's flag is set, so editing a single column
    ''' marks the whole table as changed. Setting the property writes the value to the table and to
    ''' every column. Setting False therefore clears every flag at once, and setting True marks
    ''' every column.
    ''' </summary>
    Public Property IsChanged() As Boolean
        Get

            If (_IsChanged) Then
                Return True
            Else
                For Each Column As Column In Me.Columns
                    If (Column.IsChanged) Then
                        Return True
                    End If
                Next
                Return False
            End If

        End Get
        Set(ByVal Value As Boolean)
            Me._IsChanged = Value
            For Each column As Column In Me.Columns
                column.IsChanged = Value
            Next
        End Set
    End Property

    ''' <summary>
    ''' The column order here sets the order of every generated list. Adapter mappings, procedure
    ''' parameters, Case blocks, search signatures and selected columns all follow it, so reordering
    ''' columns reorders the emitted code and the procedure parameter lists.
    ''' </summary>
    Public Columns As New Columns
    Public ForeignKeys As New ForeignKeys
    Public Indexes As New Columns

    Private _Name As String

    Private _ClassName As String = ""
    ''' <summary>
    ''' When no class name has been set, the getter falls back to Name and stores it. After that
    ''' first read, later changes to Name no longer reach ClassName. Only the setter normalizes the
    ''' value: spaces become underscores, a leading digit gets an underscore prefix, and then
    ''' CleanName is applied. For example, "2 Orders" becomes "2_Orders" and then "_2_Orders" before
    ''' CleanName runs.
    ''' </summary>
    Public Property ClassName() As String
        Get
            If _ClassName = "" Then
                _ClassName = Name
            End If
            Return _ClassName
        End Get
        Set(ByVal Value As String)
            _ClassName = Value
            _ClassName = _ClassName.Replace(" ", "_")
            ' Substring(0, 1) throws on an empty string. The empty Catch lets an empty name pass
            ' through to CleanName without the digit check.
            Try
                If (Regex.IsMatch(_ClassName.Substring(0, 1), "[0-9]")) Then _ClassName = "_" & _ClassName
            Catch ex As Exception

            End Try

            _ClassName = CleanName(_ClassName, Languages.VBNet)

        End Set
    End Property

    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal Value As String)
            _Name = Value
        End Set
    End Property

    Private _CollectionName As String = ""
    ''' <summary>
    ''' For a link table (IsCollection true), the assigned value is dropped and the name stays as it
    ''' was. Otherwise the value is normalized the same way as ClassName. In both cases the Search
    ''' procedure is renamed to "Search" plus the current collection name if its name is empty or
    ''' still equals the old default. Example: with old name Orders and search name SearchOrders,
    ''' setting OrderList gives SearchOrderList, while a custom name such as FindOrders is kept.
    ''' </summary>
    Public Property CollectionName() As String
        Get
            Return _CollectionName
        End Get
        Set(ByVal Value As String)
            ' Captured before the assignment, so the default-name test below compares against the
            ' name being replaced rather than the new one.
            Dim OldValue As Object = _CollectionName

            If (Me.IsCollection = False) Then
                _CollectionName = Value
                _CollectionName = _CollectionName.Replace(" ", "_")
                Try
                    If (Regex.IsMatch(_CollectionName.Substring(0, 1), "[0-9]")) Then _CollectionName = "_" & _CollectionName
                Catch ex As Exception

                End Try
                _CollectionName = CleanName(_CollectionName, Languages.VBNet)
            End If

            If Me.StoredProcedures(StoredProcedureTypes.Search).Name = "" Or Me.StoredProcedures(StoredProcedureTypes.Search).Name = "Search" & OldValue Then
                Me.StoredProcedures(StoredProcedureTypes.Search).Name = "Search" & _CollectionName
            End If

        End Set
    End Property

    ''' <summary>
    ''' GenerateNewSP and GenerateRemoveSP overwrite InsertName and DeleteName with ClassName. The
    ''' procedure names actually emitted always come from StoredProcedures.
    ''' </summary>
    Public InsertName As String
    Public DeleteName As String
    Public UpdateName As String
    Public SelectName As String
    Public DeactivateName As String
    Public ActivateName As String
    ''' <summary>
    ''' GenerateClasses emits and saves nothing while this is False.
    ''' </summary>
    Public Create As Boolean = True
    ''' <summary>
    ''' IsView selects "View" or "Class" in the Generate template and IView or IClass in the
    ''' Transaction template.
    ''' </summary>
    Public IsView As Boolean = False
    ''' <summary>
    ''' IsReadOnly selects IView for the class header and the view event template. It also drops the
    ''' Remove, Reset and Save sections, cuts the Set blocks out of generated properties, and stops
    ''' GenerateSPs from producing the insert, update and remove procedures.
    ''' </summary>
    Public IsReadOnly As Boolean = False
    Public Query As New Query
    Public ClassPath As String
    Public SQLPath As String
    Public Enumerators As New Enumerators
    ''' <summary>
    ''' Supplies output paths, catalog, output format, database type and the project objects used
    ''' for saving and source control. Every generator reads it, so it has to be assigned before any
    ''' Generate call.
    ''' </summary>
    Public Database As WinForm.Database


    ''' <summary>
    ''' Counts the columns that are both primary key and child. Reaching two marks the table as a
    ''' link table. The result is cached only when true, so once set it never reverts, while a false
    ''' result is recounted on every read. Example: OrderProduct, with OrderId and ProductId both
    ''' keyed and both pointing at parents, counts 2 and is true. A table with one such column next
    ''' to its own identity key counts 1 and stays false.
    ''' </summary>
    Public ReadOnly Property IsCollection() As Boolean
        Get

            If (Me._IsCollection = False) Then
                Dim SameColumns As Integer = 0
                For Each Column As Column In Me.Columns
                    If (Column.IsPrimaryKey = True And Column.IsChild = True) Then
                        SameColumns += 1
                        If (SameColumns = 2) Then
                            Me._IsCollection = True
                        End If
                    End If
                Next
            End If
            Return Me._IsCollection
        End Get
    End Property

    Public ParentClass As System.Type
    Public ParentClassName As String
    Public ParentCollection As System.Type
    Public ParentCollectionName As String

    Public IsNew As Boolean = False
    Public IsGenerated As Boolean = False

    'Holds the data for the table
    Public DataTable As System.Data.DataTable
    ''' <summary>
    ''' Used for the USE line in ProcedureHeader and as the database placeholder of the Search
    ''' template. The other procedure templates take Database.Catalog instead.
    ''' </summary>
    Public DatabaseName As String
    Private _IsCollection As Boolean = False
    ''' <summary>
    ''' Indexed by StoredProcedureTypes. These names feed both the generated adapters and the script
    ''' file names, and each entry's Generate flag switches its procedure on or off.
    ''' </summary>
    Public StoredProcedures As New StoredProcedures(Me)
    ''' <summary>
    ''' When not empty, every procedure generator also executes its finished script against this
    ''' connection, right after saving or appending it.
    ''' </summary>
    Public ConnectionString As String = ""
    Public IsClassNameModified As Boolean = False
#End Region

    ''' <summary>
    ''' Gives Query and Enumerators a reference to this table. GenerateClasses later appends their
    ''' generated text to the class file.
    ''' </summary>
    Public Sub New()
        Me.Query.Table = Me
        Me.Enumerators.Table = Me
    End Sub

#Region "Generation Functions"

    ''' <summary>
    ''' Does nothing unless Create is set and the table is not a link table, and in that case
    ''' returns Nothing. Otherwise it joins the class section, the collection section, the
    ''' enumerator fields and the query text in that order. It saves the result to
    ''' Path\ClassName.vb, with the matching path under the data access project's source control,
    ''' and returns the same text. ClassText starts as Nothing, which the &amp; operator treats as
    ''' an empty string.
    ''' </summary>
    Public Function GenerateClasses(ByVal Path As String, ByRef Tables As Tables, Optional ByVal StubPath As String = "", Optional ByVal classNamespace As String = "", Optional ByVal RecreateDataAccess As Boolean = False) As String
        If Me.Create = True And Me.IsCollection = False Then
            Dim ClassText As String

            ClassText &= GenerateClass(Path, Tables, StubPath, classNamespace, RecreateDataAccess)
            ClassText &= GenerateCollection(Path, StubPath, classNamespace, RecreateDataAccess)

            ClassText = ClassText & vbCrLf & vbCrLf & Me.Enumerators.GenerateFields
            ClassText = ClassText & vbCrLf & vbCrLf & Me.Query.Generate

            Save(ClassText, Path & "\" & ClassName & ".vb", Me.Database.Project.VSDataAccessProject, Me.Database.Project.VSDataAccessProject.SourceControl.Project & "/" & ClassName & ".vb")

            Return ClassText
        End If

    End Function

    ''' <summary>
    ''' Builds the data class text for a non-link table that has a class name, and returns Nothing
    ''' otherwise. Each section comes from its own template filled by String.Format, so a literal
    ''' brace inside any template must be doubled or Format throws. The sections are joined at the
    ''' end in a fixed order. Sections skipped for read-only tables stay Nothing and add no text.
    ''' </summary>
    Private Function GenerateClass(ByVal Path As String, ByRef Tables As Tables, Optional ByVal StubPath As String = "", Optional ByVal classNamespace As String = "", Optional ByVal Recreate As Boolean = False) As String

        Dim IsNullText As String
        Dim RemoveText As String
        Dim ResetText As String
        Dim GenerateText As String
        Dim SaveText As String
        Dim ClassNewText As String
        Dim PropertiesText As String

        If ClassName <> "" And IsCollection = False Then
            Dim PrimaryKey, tempColumn As Column
            Dim templateClassBegin As String

            templateClassBegin = CodeManagement.GetTemplate("Classes\VB .Net\Templates\BeginClass.vb")
            Dim InterfaceName As String = "IClass"
            ' The header interface follows IsReadOnly, while the Transaction section below follows
            ' IsView. A read-only table that is not a view therefore gets IView here and IClass
            ' there.
            If IsReadOnly Then InterfaceName = "IView"
            ' BeginClass placeholders: {0} class name, {1} empty, {2} namespace, {3} interface
            ' name.
            templateClassBegin = String.Format(templateClassBegin, ClassName, "", classNamespace, InterfaceName)

            ''Adapter Text

            Dim PropertyText As String

            Dim ClassConstructorText As String

            Dim AdapterText As String = CodeManagement.GetTemplate("Classes\VB .Net\Templates\Adapters.vb")
            Dim AdapterSettingsText As String = CodeManagement.GetTemplate("Classes\VB .Net\Templates\AdapterSettings.vb")

            Dim DataColumnMappings As String = ""
            Dim ColumnSearches As String = ""
            Dim InsertParameters As String = ""
            Dim UpdateParameters As String = ""
            Dim DeleteParameters As String = ""

            'text For ParentClasses belonging to this table
            For Each Column As Column In Me.Columns
                ' Declares one private field per child column. The field holds the parent object
                ' or, when the parent is a link table, an instance of that table's collection
                ' built through Base.ActivatorTypes. A column whose parent is its own table also
                ' gets a field of this table's collection type. Example: in Employee, a child
                ' column with PropertyName Manager pointing at Employee yields "Private _Manager
                ' As [Employee] = Nothing" plus a field of the Employee collection type.
                If (Column.IsChild = True) Then
                    If (Column.ParentTable.IsCollection = False) Then
                        PropertyText = PropertyText & vbCrLf & vbTab & vbTab & "Private _" & Column.PropertyName & " As [" & Column.ParentTable.ClassName & "] = Nothing"

                        If (Column.Table.Name = Column.ParentTable.Name) Then
                            PropertyText &= vbCrLf & vbTab & vbTab & "Private _" & Column.ParentTable.CollectionName & " As " & Column.ParentTable.CollectionName & " = Activator.CreateInstance(Base.ActivatorTypes." & Column.ParentTable.CollectionName & ")" & vbCrLf
                        End If
                    Else
                        PropertyText = PropertyText & vbCrLf & vbTab & vbTab & "Private _" & Column.PropertyName & " As [" & Column.ParentTable.CollectionName & "] = Activator.CreateInstance(Base.ActivatorTypes." & Column.ParentTable.CollectionName & ")" & vbCrLf
                    End If
                End If
            Next
            ' Adds a blank separator line only when at least one field was declared.
            If (PropertyText <> "") Then PropertyText &= vbCrLf

            For Each column As Column In Me.Columns
                If DataColumnMappings <> "" Then DataColumnMappings = DataColumnMappings & ", "
                DataColumnMappings = DataColumnMappings & "New System.Data.Common.DataColumnMapping(""" & column.Name & """, """ & column.Name & """)"

                ' This test is false only for an identity key column. Such a column goes to the
                ' Else branch and gets select and delete parameters, plus an update parameter
                ' unless it is computed, but never an insert parameter. Every other column gets
                ' insert and update parameters unless it is computed. Key columns among them also
                ' get select and delete parameters.
                If (column.IsPrimaryKey = False Or column.IsIdentity = False) Then
                    If (Not column.IsRowGuid AndAlso Not column.IsComputed) Then
                        ' The size argument becomes the literal Nothing for Text, NText, Image,
                        ' VarBinary and Binary, and the column size otherwise. Nullable is written
                        ' as True or False. Precision and scale are wrapped in CType to Byte to
                        ' fit the SqlParameter constructor overload that takes them.
                        InsertParameters = InsertParameters & vbCrLf & vbTab & vbTab & vbTab & vbTab & "DataAdapter.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter(""@" & column.Name & """, System.Data.SqlDbType." & column.SQLDataType & ", " & IIf(column.SQLDataType <> "Text" And column.SQLDataType <> "NText" And column.SQLDataType <> "Image" And column.SQLDataType <> "VarBinary" And column.SQLDataType <> "Binary", column.Size, "Nothing") & ", System.Data.ParameterDirection.Input, " & column.Nullable & ", CType(" & column.Precision & ", Byte), CType(" & column.Scale & ", Byte), """ & column.Name & """, System.Data.DataRowVersion.Default, Nothing))"
                    ElseIf (column.IsRowGuid AndAlso Not column.IsComputed) Then
                        ' A row-guid column is InputOutput so the value produced by the insert
                        ' procedure can flow back into the row. That procedure declares the guid
                        ' parameter Output and fills it with NewID() when it arrives null. The
                        ' size is passed through unchanged here.
                        InsertParameters = InsertParameters & vbCrLf & vbTab & vbTab & vbTab & vbTab & "DataAdapter.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter(""@" & column.Name & """, System.Data.SqlDbType." & column.SQLDataType & ", " & column.Size & ", System.Data.ParameterDirection.InputOutput, " & column.Nullable & ", CType(" & column.Precision & ", Byte), CType(" & column.Scale & ", Byte), """ & column.Name & """, System.Data.DataRowVersion.Default, Nothing))"
                    End If
                    If (Not column.IsComputed) Then
                        UpdateParameters = UpdateParameters & vbCrLf & vbTab & vbTab & vbTab & vbTab & "DataAdapter.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter(""@" & column.Name & """, System.Data.SqlDbType." & column.SQLDataType & ", " & IIf(column.SQLDataType <> "Text" And column.SQLDataType <> "NText" And column.SQLDataType <> "Image" And column.SQLDataType <> "VarBinary" And column.SQLDataType <> "Binary", column.Size, "Nothing") & ", System.Data.ParameterDirection.Input, " & column.Nullable & ", CType(" & column.Precision & ", Byte), CType(" & column.Scale & ", Byte), """ & column.Name & """, System.Data.DataRowVersion.Default, Nothing))"
                    End If
                    ' Non-identity key columns also become the select and delete keys, with the
                    ' same settings as the insert parameter.
                    If (column.IsPrimaryKey = True) Then
                        ColumnSearches &= vbCrLf & vbTab & vbTab & vbTab & vbTab & "DataAdapter.SelectCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter(""@" & column.Name & """, System.Data.SqlDbType." & column.SQLDataType & ", " & column.Size & ", System.Data.ParameterDirection.Input, " & column.Nullable & ", CType(" & column.Precision & ", Byte), CType(" & column.Scale & ", Byte), """ & column.Name & """, System.Data.DataRowVersion.Default, Nothing))"

                        DeleteParameters &= vbCrLf & vbTab & vbTab & vbTab & vbTab & "DataAdapter.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter(""@" & column.Name & """, System.Data.SqlDbType." & column.SQLDataType & ", " & column.Size & ", System.Data.ParameterDirection.Input, " & column.Nullable & ", CType(" & column.Precision & ", Byte), CType(" & column.Scale & ", Byte), """ & column.Name & """, System.Data.DataRowVersion.Default, Nothing))"
                    End If
                Else
                    ColumnSearches = ColumnSearches & vbCrLf & vbTab & vbTab & vbTab & vbTab & "DataAdapter.SelectCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter(""@" & column.Name & """, System.Data.SqlDbType." & column.SQLDataType & ", " & IIf(column.SQLDataType <> "Text" And column.SQLDataType <> "NText" And column.SQLDataType <> "Image" And column.SQLDataType <> "VarBinary" And column.SQLDataType <> "Binary", column.Size, "Nothing") & ", System.Data.ParameterDirection.Input, " & column.Nullable & ", CType(" & column.Precision & ", Byte), CType(" & column.Scale & ", Byte), """ & column.Name & """, System.Data.DataRowVersion.Default, Nothing))"
                    If (column.IsComputed = False) Then
                        DeleteParameters = DeleteParameters & vbCrLf & vbTab & vbTab & vbTab & vbTab & "DataAdapter.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter(""@" & column.Name & """, System.Data.SqlDbType." & column.SQLDataType & ", " & IIf(column.SQLDataType <> "Text" And column.SQLDataType <> "NText" And column.SQLDataType <> "Image" And column.SQLDataType <> "VarBinary" And column.SQLDataType <> "Binary", column.Size, "Nothing") & ", System.Data.ParameterDirection.Input, " & column.Nullable & ", CType(" & column.Precision & ", Byte), CType(" & column.Scale & ", Byte), """ & column.Name & """, System.Data.DataRowVersion.Default, Nothing))"
                        UpdateParameters = UpdateParameters & vbCrLf & vbTab & vbTab & vbTab & vbTab & "DataAdapter.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter(""@" & column.Name & """, System.Data.SqlDbType." & column.SQLDataType & ", " & IIf(column.SQLDataType <> "Text" And column.SQLDataType <> "NText" And column.SQLDataType <> "Image" And column.SQLDataType <> "VarBinary" And column.SQLDataType <> "Binary", column.Size, "Nothing") & ", System.Data.ParameterDirection.Input, " & column.Nullable & ", CType(" & column.Precision & ", Byte), CType(" & column.Scale & ", Byte), """ & column.Name & """, System.Data.DataRowVersion.Default, Nothing))"
                    End If
                End If
            Next

            ' AdapterSettings placeholders: {0} table name, {1} mappings, {2} and {3} the select
            ' procedure and its parameters, {4}/{5} insert, {6}/{7} update, {8}/{9} delete.
            AdapterSettingsText = String.Format(AdapterSettingsText, Me.Name, DataColumnMappings, Me.StoredProcedures(StoredProcedureTypes.Select).Name, ColumnSearches, Me.StoredProcedures(StoredProcedureTypes.Insert).Name, InsertParameters, Me.StoredProcedures(StoredProcedureTypes.Update).Name, UpdateParameters, Me.StoredProcedures(StoredProcedureTypes.Delete).Name, DeleteParameters)

            Dim AdapterForeignKeys As New ForeignKeys
            ' Foreign keys are reduced to one member per related table. A key is skipped when
            ' this table is its foreign table, or when a key with the same name or the same
            ' foreign table was already taken. The property loop below and BusinessObjects apply the
            ' same rule, so the fields declared here and the properties generated later stay
            ' paired.
            For Each ForeignKey As ForeignKey In Me.ForeignKeys
                ' The test ignores the loop column. Found is therefore set for any table with at
                ' least one column that is the key's own foreign table, and a table with no
                ' columns never sets it here.
                Dim Found As Boolean = False
                For Each column As Column In Me.Columns
                    If (Me.Name = ForeignKey.ForeignTable.Name) Then
                        Found = True
                        Exit For
                    End If
                Next
                ' Example: two keys from Orders into Customers, one on BillToId and one on
                ' ShipToId, share the foreign table Orders. On Customers only the first key
                ' produces an Orders collection field.
                For Each existingForeignKey As ForeignKey In AdapterForeignKeys
                    If (existingForeignKey.Name = ForeignKey.Name Or existingForeignKey.ForeignTable.Name = ForeignKey.ForeignTable.Name) Then
                        Found = True
                    End If
                Next
                If Found = False Then
                    If (ForeignKey.ForeignTable.IsCollection = False) Then
                        If (Found = False) Then
                            ' When this table is the referenced one, it holds the foreign table's
                            ' rows as a collection. Otherwise it holds one parent object, named
                            ' after the reference column and typed as the primary table's class.
                            If (ForeignKey.PrimaryTable.Name = Me.Name) Then
                                PropertyText &= vbTab & vbTab & "Private _" & ForeignKey.ForeignTable.CollectionName & " As " & ForeignKey.ForeignTable.CollectionName & " = Activator.CreateInstance(Base.ActivatorTypes." & ForeignKey.ForeignTable.CollectionName & ")" & vbCrLf
                            Else
                                PropertyText &= vbTab & vbTab & "Private _" & ForeignKey.ReferenceColumn.PropertyName & " As [" & ForeignKey.PrimaryTable.ClassName & "] = Nothing" & vbCrLf
                            End If
                        End If
                    Else
                        ' For a link table, the field is the collection of the table on its far
                        ' side, found as the first key column whose parent is not this table. If
                        ' every key points back here, no field is declared.
                        Dim primaryTable As Table = Nothing
                        For Each column As Column In ForeignKey.ForeignTable.Columns
                            If (column.IsPrimaryKey = True And IsNothing(column.ParentTable) = False) Then
                                If (column.ParentTable.Name <> Me.Name) Then
                                    primaryTable = column.ParentTable
                                    Exit For
                                End If
                            End If
                        Next
                        If (Found = False) Then
                            If (IsNothing(primaryTable) = False) Then
                                PropertyText &= vbTab & vbTab
                                PropertyText &= "Private _" & primaryTable.CollectionName & " As " & primaryTable.CollectionName & " = Activator.CreateInstance(Base.ActivatorTypes." & primaryTable.CollectionName & ")" & vbCrLf
                            End If
                        End If
                    End If
                    ' Recorded even when no field was declared, so later keys toward the same
                    ' foreign table are still skipped.
                    AdapterForeignKeys.Add(ForeignKey)
                End If
            Next
            PropertyText = PropertyText & vbCrLf & AdapterText & vbCrLf

            Dim NewText As String = ""
            ' DataRow placeholders: {0} project data name, {1} table name, {2} the loading code
            ' built below. For each child column, the generated code creates the parent object
            ' through Base.ActivatorTypes when the row value is not null. It then copies that
            ' value into the parent's key property, for example _Customer.CustomerId =
            ' NewRow.CustomerId.
            Dim DataRowText As String = CodeManagement.GetTemplate("Classes\VB .Net\Templates\DataRow.vb")

            For Each column As Column In Me.Columns

                If (column.IsChild = True) Then
                    NewText = NewText & vbTab & vbTab & vbTab & vbTab & vbTab & "If NewRow.Is" & column.Name & "Null = False Then" & vbCrLf
                    NewText = NewText & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "_" & column.PropertyName & " = Activator.CreateInstance(Base.ActivatorTypes." & column.ParentTable.ClassName & ")" & vbCrLf
                    NewText = NewText & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "_" & column.PropertyName & "." & column.ParentColumn.PropertyName & " = NewRow." & column.Name & vbCrLf
                    NewText = NewText & vbTab & vbTab & vbTab & vbTab & vbTab & "End If" & vbCrLf
                End If
            Next

            DataRowText = String.Format(DataRowText, Me.Database.Project.DataName, Me.Name, NewText)

            Dim DataSetText As String = CodeManagement.GetTemplate("Classes\VB .Net\Templates\DataSet.vb")
            ' The DataSet and DataTable templates take only the project data name and the table
            ' name.
            DataSetText = String.Format(DataSetText, Me.Database.Project.DataName, Me.Name)

            Dim DataTableText As String = CodeManagement.GetTemplate("Classes\VB .Net\Templates\DataTable.vb")
            DataTableText = String.Format(DataTableText, Me.Database.Project.DataName, Me.Name)

            ''Create the object
            For Each column As Column In Me.Columns
                ' PrimaryKey ends as the last key column in column order, so with a composite key
                ' the constructor below is keyed on that one column only.
                If (column.IsPrimaryKey = True) Then PrimaryKey = column

                ClassNewText = ClassNewText & vbTab & vbTab & vbTab & "Me.TableDetail.Columns.Add(New Base.TableColumn(System.Data.SQLDbType." & column.SQLDataType & ", """ & column.Name & """, " & column.Size & ", " & column.Nullable & ", " & column.Precision & ", " & column.Scale & "))" & vbCrLf

            Next

            ' With a key column the class gets the ClassNew constructor, and without one the
            ' ViewNew constructor. The parameter name lowers the key property's first letter, so
            ' OrderId becomes orderId. Its type is the parent class for a child key and the key's
            ' VB type otherwise. TableParamText is generated code that is true for every column
            ' except the key column.
            If (Not IsNothing(PrimaryKey)) Then
                ClassConstructorText = CodeManagement.GetTemplate("Classes\VB .Net\Templates\ClassNew.vb")
                Dim TableParamText As String
                ' clean the property name for passing
                Dim tempParam As String = PrimaryKey.PropertyName.Substring(0, 1).ToLower & PrimaryKey.PropertyName.Substring(1)

                Dim classOrPrimitive As String
                If (Not PrimaryKey.IsChild) Then
                    classOrPrimitive = PrimaryKey.VBType
                Else
                    classOrPrimitive = PrimaryKey.ParentTable.ClassName
                End If
                TableParamText = "Column.ColumnName <> """ & PrimaryKey.Name & """"
                ' ClassNew placeholders: {0} parameter name, {1} its type, {2} key property, {3}
                ' table name, {4} adapter settings, {5} class name, {6} catalog, {7} the column
                ' test.
                ClassConstructorText = String.Format(ClassConstructorText, tempParam, classOrPrimitive, PrimaryKey.PropertyName, Me.Name, AdapterSettingsText, ClassName, Me.Database.Catalog, TableParamText)

            Else
                ClassConstructorText = CodeManagement.GetTemplate("Classes\VB .Net\Templates\ViewNew.vb")
                ClassConstructorText = String.Format(ClassConstructorText, Me.Name, AdapterSettingsText)
            End If

            ''Generate section
            Dim PrimaryKeysText As String
            ' Every key column adds a line copying its DataRow value into the select parameter of
            ' the same name, so the select procedure is called with the full key.
            For Each column As Column In Me.Columns
                If (column.IsPrimaryKey = True) Then
                    PrimaryKeysText = PrimaryKeysText & vbTab & vbTab & vbTab & vbTab & vbTab
                    PrimaryKeysText = PrimaryKeysText & "DataAdapter.SelectCommand.Parameters(""@" & column.Name & """).Value = DataRow." & column.Name & vbCrLf
                End If
            Next

            GenerateText = CodeManagement.GetTemplate("Classes\VB .Net\Templates\Generate.vb")
            ' Generate placeholders: {0} "View" or "Class" by IsView, {1} the key lines, {2}
            ' catalog, {3} table name.
            GenerateText = String.Format(GenerateText, IIf(IsView, "View", "Class"), PrimaryKeysText, Me.Database.Catalog, Me.Name)

            ''Next is the IsNull Text
            IsNullText = CodeManagement.GetTemplate("Classes\VB .Net\Templates\IsNull.vb")
            Dim IsNullProperty As String = ""
            ' Emits one Case per column, keyed by the cleaned property name in
            ' Enums.ClassName.Fields. A plain column tests DataRow.IsNull by column name. A child
            ' column is reported not null only when its related object, or the related collection
            ' for a link-table parent, is dirty or changed. Any exception thrown while reading it
            ' counts as null.
            For Each column As Column In Me.Columns
                If (IsNullProperty <> "") Then IsNullProperty = IsNullProperty & vbCrLf
                IsNullProperty = IsNullProperty & "                 Case Enums." & ClassName & ".Fields.[" & CleanName(column.PropertyName, Languages.VBNet) & "]" & vbCrLf
                If (column.IsChild = False) Then
                    IsNullProperty = IsNullProperty & "                     Return (DataRow.IsNull(""" & column.Name & """))"
                ElseIf (column.IsChild = True And column.ParentTable.IsCollection = False) Then
                    IsNullProperty = IsNullProperty & "                     Try" & vbCrLf
                    IsNullProperty = IsNullProperty & "                         If [" & column.PropertyName & "].IsDirty = True Or [" & column.PropertyName & "].IsChanged = True Then" & vbCrLf
                    IsNullProperty = IsNullProperty & "                             Return(False)" & vbCrLf
                    IsNullProperty = IsNullProperty & "                         Else" & vbCrLf
                    IsNullProperty = IsNullProperty & "                             Return(True)" & vbCrLf
                    IsNullProperty = IsNullProperty & "                         End If" & vbCrLf
                    IsNullProperty = IsNullProperty & "                     Catch ex As Exception" & vbCrLf
                    IsNullProperty = IsNullProperty & "                         Return(True)" & vbCrLf
                    IsNullProperty = IsNullProperty & "                     End Try" & vbCrLf
                Else
                    IsNullProperty = IsNullProperty & "                     Try" & vbCrLf
                    IsNullProperty = IsNullProperty & "                         If [" & column.ParentTable.CollectionName & "].IsDirty = True Or [" & column.ParentTable.CollectionName & "].IsChanged = True Then" & vbCrLf
                    IsNullProperty = IsNullProperty & "                             Return(False)" & vbCrLf
                    IsNullProperty = IsNullProperty & "                         Else" & vbCrLf
                    IsNullProperty = IsNullProperty & "                             Return(True)" & vbCrLf
                    IsNullProperty = IsNullProperty & "                         End If" & vbCrLf
                    IsNullProperty = IsNullProperty & "                     Catch ex As Exception" & vbCrLf
                    IsNullProperty = IsNullProperty & "                         Return(True)" & vbCrLf
                    IsNullProperty = IsNullProperty & "                     End Try" & vbCrLf
                End If
            Next
            ' {0} is the class name used in the Enums qualifier, {1} the Case blocks joined by
            ' line breaks.
            IsNullText = String.Format(IsNullText, ClassName, IsNullProperty)

            ''Next the remove Text on the Class.vb file
            If IsReadOnly = False Then RemoveText = CodeManagement.GetTemplate("Classes\VB .Net\Templates\Remove.vb")

            ''Next the Reset Text
            If IsReadOnly = False Then
                ' Reset, Remove and Save are built only for writable tables. For read-only tables
                ' these strings stay Nothing and drop out of the final concatenation.
                ResetText = CodeManagement.GetTemplate("Classes\VB .Net\Templates\Reset.vb")
                ResetText = String.Format(ResetText, Me.Database.Catalog)
            End If

            If (IsReadOnly = False) Then
                Dim [Set] As String

                [Set] = ""

                ' For each child column, finds the parent table's first key column and emits code
                ' that copies the parent object's key into DataTable.Rows(0). The copy happens
                ' only when the row is not deleted, the object is set and its key is not null.
                ' Example: a child column CustomerId with PropertyName Customer produces
                ' DataTable.Rows(0)("CustomerId") = Me._Customer.CustomerId.
                For Each column As Column In Columns
                    If (column.IsChild = True) Then
                        If ([Set].Length > 0) Then [Set] = [Set] & vbCrLf
                        For Each tempColumn In column.ParentTable.Columns
                            If (tempColumn.IsPrimaryKey = True) Then Exit For
                        Next

                        [Set] = [Set] & vbTab & vbTab & vbTab & vbTab & vbTab & "If RowState <> System.Data.DataRowState.Deleted AndAlso IsNothing(Me._" & column.PropertyName & ") = False AndAlso Me._" & column.PropertyName & ".DataRow.Is" & tempColumn.PropertyName & "Null() = False Then" & vbCrLf
                        [Set] = [Set] & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DataTable.Rows(0)(""" & column.Name & """) = Me._" & column.PropertyName & "." & tempColumn.PropertyName & vbCrLf
                        [Set] = [Set] & vbTab & vbTab & vbTab & vbTab & vbTab & "End If"
                    End If
                    If (column.IsPrimaryKey) Then
                        ' PrimaryKey ends as the last key column in column order. Its
                        ' PropertyName, or "" without a key, goes to the Save template below.
                        PrimaryKey = column
                    End If
                Next

                Dim TableCreateString As String
                ' Each foreign key whose foreign table is a link table adds a
                ' CollectionTableCreate block. The block is built from the link table's two key
                ' columns: the left one points at this table and the right one at the far table.
                For Each ForeignKey As ForeignKey In ForeignKeys
                    If ForeignKey.ForeignTable.IsCollection = True Then
                        Dim TableCreateText As String = CodeManagement.GetTemplate("Classes\VB .Net\Templates\CollectionTableCreate.vb")
                        Dim LeftKey, RightKey As Column

                        ''Find the left and right keys
                        For Each column As Column In ForeignKey.ForeignTable.Columns
                            If (column.IsPrimaryKey = True AndAlso column.ParentTable.Name = Me.Name) Then
                                ' The first key pointing here becomes LeftKey. A second key
                                ' pointing here, or any key pointing elsewhere, becomes RightKey,
                                ' and the scan stops once both are set. Example: for Order,
                                ' OrderProduct(OrderId to Order, ProductId to Product) gives
                                ' LeftKey OrderId and RightKey ProductId. A link between two
                                ' Person columns sets both keys from Person, so the self-join test
                                ' below skips it.
                                If (IsNothing(LeftKey)) Then LeftKey = column Else RightKey = column
                            ElseIf (column.IsPrimaryKey = True AndAlso column.ParentTable.Name <> Me.Name) Then
                                RightKey = column
                            End If
                            If (IsNothing(LeftKey) = False And IsNothing(RightKey) = False) Then Exit For
                        Next

                        ' Self-joining link tables get no table-create text.
                        If (RightKey.ParentTable.Name <> Me.Name) Then
                            Dim LeftKeyType, RightKeyType As String

                            LeftKeyType = LeftKey.SQLDataType
                            RightKeyType = RightKey.SQLDataType

                            ' The type text is the SQL type, followed by ", size" when the size is
                            ' positive. For example, an Int key stays "Int" and a VarChar(50) key
                            ' becomes "VarChar, 50".
                            If (LeftKey.Size > 0) Then LeftKeyType = LeftKeyType & ", " & LeftKey.Size
                            If (RightKey.Size > 0) Then RightKeyType = RightKeyType & ", " & RightKey.Size

                            ' Placeholders: {0} far collection, {1} link table insert procedure,
                            ' {2} left parent property, {3} left type, {4} far class, {5} far
                            ' parent property, {6} right type, {7} link table delete procedure.
                            ' RightKey.Table is the link table itself.
                            TableCreateText = String.Format(TableCreateText, RightKey.ParentTable.CollectionName, RightKey.Table.StoredProcedures(StoredProcedureTypes.Insert).Name, LeftKey.ParentColumn.PropertyName, LeftKeyType, RightKey.ParentTable.ClassName, RightKey.ParentColumn.PropertyName, RightKeyType, RightKey.Table.StoredProcedures(StoredProcedureTypes.Delete).Name)
                            TableCreateString = TableCreateString & TableCreateText
                            TableCreateText = ""
                        End If
                        ' Locals declared inside a VB loop body without an initializer
                        ' keep their value from the previous pass. Both keys are cleared
                        ' here for that reason, self-joins included. Without it, the next link
                        ' table's column scan would start with both keys already set, and the
                        ' Exit For above would fire on its first column.
                        LeftKey = Nothing
                        RightKey = Nothing
                    End If
                Next


                Dim PrimaryKeyName As String = ""
                If (Not IsNothing(PrimaryKey)) Then PrimaryKeyName = PrimaryKey.PropertyName
                SaveText = CodeManagement.GetTemplate("Classes\VB .Net\Templates\Save.vb")
                ' Save placeholders: {0} the parent-key copy block, {1} the key property name, {2}
                ' all link-table create blocks.
                SaveText = String.Format(SaveText, [Set], PrimaryKeyName, TableCreateString)

            End If

            ''Next the setNullText
            Dim SetNullText As String

            ' Emits one Case per column. A nullable non-key column is cleared through
            ' DataRow.Set...Null for plain columns, or by setting its object or collection
            ' property to Nothing for child columns. A key column clears DataSet. A non-nullable
            ' non-key column emits code that throws. For a plain column named Text, DataSetName
            ' turns the call into DataRow.Set_TextNull().
            SetNullText = CodeManagement.GetTemplate("Classes\VB .Net\Templates\SetNull.vb")
            Dim SetNullProperty As String = ""
            For Each column As Column In Me.Columns
                If (SetNullProperty <> "") Then SetNullProperty = SetNullProperty & vbCrLf
                SetNullProperty = SetNullProperty & "                Case Enums." & ClassName & ".Fields.[" & CleanName(column.PropertyName, Languages.VBNet) & "]" & vbCrLf
                If (column.IsPrimaryKey = False And column.Nullable = True) Then
                    If (column.IsChild = False) Then
                        SetNullProperty = SetNullProperty & "                    DataRow.Set" & DataSetName(column.Name) & "Null()"
                    ElseIf (column.ParentTable.IsCollection = False) Then
                        SetNullProperty = SetNullProperty & "                    " & column.PropertyName & " = Nothing"
                    Else
                        SetNullProperty = SetNullProperty & "                    " & column.ParentTable.CollectionName & " = Nothing"
                    End If
                ElseIf (column.IsPrimaryKey) Then
                    SetNullProperty = SetNullProperty & "                    DataSet = Nothing"
                Else
                    SetNullProperty = SetNullProperty & "                    Throw New Exception(""Cannot set " & column.Name & " to Null"")"
                End If
            Next

            SetNullText = String.Format(SetNullText, ClassName, SetNullProperty)

            Dim TransactionText As String
            TransactionText = CodeManagement.GetTemplate("Classes\VB .Net\Templates\Transaction.vb")

            If IsView = False Then
                TransactionText = String.Format(TransactionText, "IClass")
            Else
                TransactionText = String.Format(TransactionText, "IView")
            End If

            Dim TableDetailText As String

            TableDetailText = CodeManagement.GetTemplate("Classes\VB .Net\Templates\TableDetail.vb")

            ' Any exception while building properties is logged to ErrorLog.Messages and
            ' generation goes on. The class is then emitted with whatever PropertiesText holds at
            ' that point.
            Try
                'Next the properties
                Dim PropertyMapping As String
                Dim DataAdapterConstructor As String

                ' Picks one template per column, and the first match wins. The order is: child
                ' non-key, Guid, numeric key, Date key, child key, other key, then non-key by
                ' uniqueness. Because the Guid and numeric tests come first, PrimaryObject is
                ' reached only by a child key that is neither Guid nor Date nor numeric, for
                ' example a String key. An Integer child key takes Identity.
                For Each Column As Column In Columns
                    If Column.IsChild = True And Column.IsPrimaryKey = False Then

                        PropertyMapping = String.Format(CodeManagement.GetTemplate("Classes\VB .Net\Properties\Object.vb"), Column.PropertyName, Column.ParentTable.ClassName, Column.ParentColumn.PropertyName, Column.Name)

                    ElseIf Column.VBType = "Guid" Then
                        If Column.IsRowGuid Then
                            PropertyMapping = String.Format(CodeManagement.GetTemplate("Classes\VB .Net\Properties\RowGuid.vb"), Column.PropertyName, Column.Name) & vbCrLf
                        Else
                            PropertyMapping = String.Format(CodeManagement.GetTemplate("Classes\VB .Net\Properties\Guid.vb"), Column.PropertyName, Column.Name) & vbCrLf
                        End If
                    ElseIf Column.IsPrimaryKey And (Column.VBType <> "String" And Column.VBType <> "Date") Then
                        PropertyMapping = String.Format(CodeManagement.GetTemplate("Classes\VB .Net\Properties\Identity.vb"), Column.PropertyName, Column.Name) & vbCrLf
                    ElseIf Column.IsPrimaryKey And (Column.VBType = "Date") Then
                        PropertyMapping = String.Format(CodeManagement.GetTemplate("Classes\VB .Net\Properties\PrimaryDate.vb"), Column.PropertyName, Column.VBType, Column.Name)
                    ElseIf Column.IsPrimaryKey And Column.IsChild Then
                        PropertyMapping = String.Format(CodeManagement.GetTemplate("Classes\VB .Net\Properties\PrimaryObject.vb"), Column.PropertyName, Column.ParentTable.ClassName, Column.ParentColumn.PropertyName)
                    ElseIf Column.IsPrimaryKey Then
                        PropertyMapping = String.Format(CodeManagement.GetTemplate("Classes\VB .Net\Properties\PrimaryPrimitive.vb"), Column.PropertyName, Column.VBType, DataSetName(Column.Name))
                    Else
                        ' A non-unique column uses Blob for Object types and Primitive otherwise.
                        ' A unique column uses UniqueDate, UniqueInteger or UniquePrimitive. Only
                        ' UniquePrimitive gets a generated test that every key column is set.
                        Dim INullString As String = ""
                        If Column.IsUnique = False Then
                            If (Column.VBType = "Object") Then
                                PropertyMapping = CodeManagement.GetTemplate("Classes\VB .Net\Properties\Blob.vb")
                            Else
                                PropertyMapping = CodeManagement.GetTemplate("Classes\VB .Net\Properties\Primitive.vb")
                            End If
                        Else
                            If Column.VBType = "Integer" Or Column.VBType = "Date" Then
                                If Column.VBType = "Date" Then
                                    PropertyMapping = CodeManagement.GetTemplate("Classes\VB .Net\Properties\UniqueDate.vb")
                                Else
                                    PropertyMapping = CodeManagement.GetTemplate("Classes\VB .Net\Properties\UniqueInteger.vb")
                                End If
                            Else
                                PropertyMapping = CodeManagement.GetTemplate("Classes\VB .Net\Properties\UniquePrimitive.vb")
                                ' Joins one test per key column with " And ". A Guid key must
                                ' differ from New Guid(), a String key from "", a Date key must
                                ' have Year() > 1, and any other key must differ from 0. Example:
                                ' keys OrderId (Integer) and Code (String) give OrderId <> 0 And
                                ' Code <> "".
                                For Each tempColumn In Columns
                                    If (tempColumn.IsPrimaryKey = True) Then
                                        If (INullString <> "") Then INullString = INullString & " And "
                                        If (tempColumn.VBType = "Guid") Then
                                            INullString = INullString & tempColumn.PropertyName & ".Equals(New Guid()) = False"
                                        ElseIf (tempColumn.VBType = "String") Then
                                            INullString = INullString & tempColumn.PropertyName & " <> """""
                                        ElseIf (tempColumn.VBType = "Date") Then
                                            INullString = INullString & tempColumn.PropertyName & ".Year() > 1"
                                        Else
                                            INullString = INullString & tempColumn.PropertyName & " <> 0"
                                        End If
                                    End If
                                Next
                            End If
                        End If
                        ' {5} is replaced by plain text because String.Format below receives only
                        ' five arguments, {0} to {4}. A {5} left in place would make Format throw.
                        ' DataSetName turns a column named Text into _Text.
                        PropertyMapping = PropertyMapping.Replace("{5}", DataSetName(Column.Name))

                        PropertyMapping = String.Format(PropertyMapping, Column.PropertyName, Column.VBType, INullString, Column.PropertyName, ClassName) & vbCrLf
                    End If
                    'If the property is ReadOnly, remove the Set block and set the property as ReadOnly
                    If (IsReadOnly = True And PropertyMapping <> "") Then
                        ' Removes the text from "Set(" to one character past "End Set" (seven
                        ' characters plus one). If the template has no "Set(", IndexOf returns -1,
                        ' Substring throws, and the Catch keeps the property writable.
                        Try
                            PropertyMapping = PropertyMapping.Substring(0, PropertyMapping.IndexOf("Set(")) & PropertyMapping.Substring(PropertyMapping.IndexOf("End Set") + 8)
                            PropertyMapping = PropertyMapping.Replace("Public Property", "Public ReadOnly Property")
                        Catch ex As Exception
                            'Do Nothing
                        End Try
                    End If
                    'If there was a property created, then add it to the property group
                    If PropertyMapping <> "" Then PropertiesText = PropertiesText & vbCrLf & PropertyMapping & vbCrLf
                Next

                Dim AllForeignKeys As New ForeignKeys
                For Each foreignKey As ForeignKey In Me.ForeignKeys
                    Dim Found As Boolean = False

                    ' Cleared for each key so that the mapping text of the previous column or key
                    ' is not appended again.
                    PropertyMapping = ""
                    For Each Column As Column In Me.Columns
                        ' Unlike the adapter-field loop above, a key is skipped here as a self-reference
                        ' only when this table has at least one column whose parent is another
                        ' table.
                        If Me.Name = foreignKey.ForeignTable.Name AndAlso Not IsNothing(Column.ParentTable) AndAlso Me.Name <> Column.ParentTable.Name Then
                            Found = True
                            Exit For
                        End If
                    Next

                    For Each existingForeignKey As ForeignKey In AllForeignKeys
                        If (existingForeignKey.Name = foreignKey.Name Or existingForeignKey.ForeignTable.Name = foreignKey.ForeignTable.Name) Then
                            Found = True
                        End If
                    Next

                    If Found = False Then
                        If (foreignKey.ForeignTable.IsCollection = False) Then
                            ' The tab is added for every non-link foreign table, even when neither
                            ' branch below produces a mapping.
                            PropertiesText &= vbTab
                            ' The case where this table is referenced by a key column in another
                            ' table. The property loads the child table's rows through its Select
                            ' procedure. The guard has the same form for every type, for example
                            ' _CustomerIdIsNull = False for a reference property CustomerId.
                            If (foreignKey.PrimaryTable.Name = Me.Name And foreignKey.PrimaryTable.Name <> foreignKey.KeyColumn.Table.Name) Then
                                'The following code secion governs how data is 
                                'brought back when a collection is not a collection(IE one to one relation)
                                PropertyMapping &= CodeManagement.GetTemplate("Classes\VB .Net\Properties\Collection.vb")
                                If (foreignKey.PrimaryTable.Name = Me.Name) Then
                                    Dim checkAgainst As String = "_" & foreignKey.ReferenceColumn.PropertyName
                                    If (foreignKey.ReferenceColumn.VBType = "Guid") Then
                                        checkAgainst &= "IsNull = False"
                                    ElseIf (foreignKey.ReferenceColumn.VBType = "String") Then
                                        checkAgainst &= "IsNull = False"
                                    Else
                                        checkAgainst &= "IsNull = False"
                                    End If
                                    ' The parameter is named after the reference column when that
                                    ' column belongs to another table object, and after the key
                                    ' column otherwise. Both forms pass this object's reference
                                    ' property as the value.
                                    If foreignKey.ReferenceColumn.Table IsNot Me Then
                                        DataAdapterConstructor = "                    _" & foreignKey.KeyColumn.Table.CollectionName & ".DataAdapter.SelectCommand.Parameters.Add(""@" & CleanName(foreignKey.ReferenceColumn.Name, Languages.VBNet) & """, Me." & foreignKey.ReferenceColumn.PropertyName & ")"
                                    Else
                                        DataAdapterConstructor = "                    _" & foreignKey.KeyColumn.Table.CollectionName & ".DataAdapter.SelectCommand.Parameters.Add(""@" & CleanName(foreignKey.KeyColumn.Name, Languages.VBNet) & """, Me." & foreignKey.ReferenceColumn.PropertyName & ")"
                                    End If
                                    ' Collection placeholders: {0} and {1} the collection name,
                                    ' {2} the select procedure, {3} the guard, {4} the parameter
                                    ' line, {5} catalog, {6} table name.
                                    PropertyMapping = String.Format(PropertyMapping, foreignKey.KeyColumn.Table.CollectionName, foreignKey.KeyColumn.Table.CollectionName, foreignKey.KeyColumn.Table.StoredProcedures(StoredProcedureTypes.Select).Name, checkAgainst, DataAdapterConstructor, Me.Database.Catalog, foreignKey.KeyColumn.Table.Name) & vbCrLf
                                End If
                            ElseIf (foreignKey.KeyColumn.Table.Name = foreignKey.PrimaryTable.Name) Then
                                PropertyMapping &= CodeManagement.GetTemplate("Classes\VB .Net\Properties\Collection.vb")
                                Dim checkAgainst As String = "_" & foreignKey.ReferenceColumn.PropertyName
                                If (foreignKey.ReferenceColumn.VBType = "Guid") Then
                                    checkAgainst = checkAgainst & "IsNull = False"
                                ElseIf (foreignKey.ReferenceColumn.VBType = "String") Then
                                    checkAgainst &= "IsNull = False"
                                Else
                                    checkAgainst &= "IsNull = False"
                                End If
                                DataAdapterConstructor = "                    _" & foreignKey.KeyColumn.Table.CollectionName & ".DataAdapter.SelectCommand.Parameters.Add(""@" & CleanName(foreignKey.KeyColumn.Name, Languages.VBNet) & """, " & foreignKey.ReferenceColumn.PropertyName & ")"
                                PropertyMapping = String.Format(PropertyMapping, foreignKey.KeyColumn.Table.CollectionName, foreignKey.KeyColumn.Table.CollectionName, foreignKey.KeyColumn.Table.StoredProcedures(StoredProcedureTypes.Select).Name, checkAgainst, DataAdapterConstructor, Me.Database.Catalog, foreignKey.KeyColumn.Table.Name) & vbCrLf
                            End If
                            If (IsReadOnly = True And PropertyMapping <> "") Then
                                Try
                                    ' Collection properties carry "Overridable", so read-only
                                    ' tables insert ReadOnly after that word instead of after
                                    ' Public.
                                    PropertyMapping = PropertyMapping.Substring(0, PropertyMapping.IndexOf("Set(")) & PropertyMapping.Substring(PropertyMapping.IndexOf("End Set") + 8)
                                    PropertyMapping = PropertyMapping.Replace("Overridable", "Overridable ReadOnly")
                                Catch ex As Exception
                                    'Do Nothing
                                End Try
                            End If
                            If PropertyMapping <> "" Then PropertiesText = PropertiesText & vbCrLf & PropertyMapping
                        ElseIf (foreignKey.PrimaryTable.Name = Me.Name) Then
                            PropertyMapping &= CodeManagement.GetTemplate("Classes\VB .Net\Properties\Collection.vb")
                            ' The link table's key column belongs to this table. The property
                            ' calls "Get" plus the reference table's class name plus this
                            ' collection name, which matches one of the two procedures
                            ' GenerateGetSP writes for a link table. The guard is IsDBNull on the
                            ' key column's Fields entry.
                            If (foreignKey.KeyColumn.Table.Name = Me.Name) Then
                                Dim checkAgainst As String = "IsDBNull(Enums." & Me.ClassName & ".Fields.[" & foreignKey.KeyColumn.PropertyName & "]) = False"
                                Dim loadParamText As String = "                    _" & foreignKey.ReferenceColumn.Table.CollectionName & ".DataAdapter.SelectCommand.Parameters.Add(""@" & CleanName(foreignKey.KeyColumn.Name, Languages.VBNet) & """, Me." & foreignKey.KeyColumn.PropertyName & ")"
                                PropertyMapping = String.Format(PropertyMapping, foreignKey.ReferenceColumn.Table.CollectionName, foreignKey.ReferenceColumn.Table.CollectionName, "Get" & foreignKey.ReferenceColumn.Table.ClassName & Me.CollectionName, checkAgainst, loadParamText, Me.Database.Catalog, foreignKey.ReferenceColumn.Table.Name) & vbCrLf
                            Else
                                ' Otherwise the property reaches the far side of the link.
                                ' primaryTable is the table behind the first key that points
                                ' elsewhere, and keyColumn is the link column that points here.
                                ' The latter supplies both the parameter name and, through its
                                ' parent column, the value.
                                Dim primaryTable As Table = Nothing
                                Dim primaryKeyColumn As Column = Nothing
                                Dim ownTable As Table
                                Dim keyColumn As Column

                                For Each primaryKeyColumn In foreignKey.ForeignTable.Columns
                                    If primaryKeyColumn.IsPrimaryKey And Not IsNothing(primaryKeyColumn.ParentTable) AndAlso primaryKeyColumn.ParentTable.Name <> Me.Name Then
                                        primaryTable = primaryKeyColumn.ParentTable
                                        Exit For
                                    End If
                                Next

                                For Each keyColumn In foreignKey.ForeignTable.Columns
                                    If keyColumn.IsPrimaryKey And Not IsNothing(keyColumn.ParentTable) AndAlso keyColumn.ParentTable.Name = Me.Name Then
                                        ownTable = keyColumn.ParentTable
                                        Exit For
                                    End If
                                Next

                                If IsNothing(primaryTable) = False Then
                                    For Each column As Column In Me.Columns
                                        If (Me.Name = primaryTable.Name) Then
                                            Found = True
                                        End If
                                    Next
                                End If

                                If (Found = False) Then
                                    If (IsNothing(primaryTable) = False) Then

                                        Dim checkAgainst As String = "IsDBNull(Enums." & Me.ClassName & ".Fields.[" & foreignKey.ReferenceColumn.PropertyName & "]) = False"
                                        Dim loadParamText As String = "                    _" & primaryTable.CollectionName & ".DataAdapter.SelectCommand.Parameters.Add(""@" & CleanName(keyColumn.Name, Languages.VBNet) & """, Me." & keyColumn.ParentColumn.PropertyName & ")"

                                        ' Example: on Order, with Product's collection named
                                        ' Products, the procedure is GetOrderProducts, called with
                                        ' the link column's @OrderId set to Me.OrderId. This is
                                        ' the second procedure GenerateGetSP writes for
                                        ' OrderProduct.
                                        PropertyMapping = String.Format(PropertyMapping, primaryTable.CollectionName, primaryTable.CollectionName, "Get" & Me.ClassName & primaryTable.CollectionName, checkAgainst, loadParamText, Me.Database.Catalog, primaryTable.Name) & vbCrLf

                                    End If
                                End If

                                If (IsReadOnly = True And PropertyMapping <> "") Then
                                    Try
                                        PropertyMapping = PropertyMapping.Substring(0, PropertyMapping.IndexOf("Set(")) & PropertyMapping.Substring(PropertyMapping.IndexOf("End Set") + 8)
                                        PropertyMapping = PropertyMapping.Replace("Overridable", "Overridable ReadOnly")
                                    Catch ex As Exception
                                    End Try
                                End If
                                If PropertyMapping <> "" Then PropertiesText = PropertiesText & vbCrLf & PropertyMapping
                            End If
                        End If
                        ' Recorded whether or not a property was produced, so later keys to the
                        ' same foreign table are skipped.
                        AllForeignKeys.Add(foreignKey)
                    End If
                Next
            Catch ex As Exception
                ErrorLog.Messages.Add(ex.Message)
            End Try

            Dim EndClassText As String
            EndClassText = CodeManagement.GetTemplate("Classes\VB .Net\Templates\EndClass.vb")

            Dim BeginRegionText As String = CodeManagement.GetTemplate("Classes\VB .Net\Templates\BeginRegion.vb")
            ' BeginRegion takes the same interface name as the class header, plus the table name.
            BeginRegionText = String.Format(BeginRegionText, InterfaceName, Me.Name)

            Dim templateClassEnd As String = CodeManagement.GetTemplate("Classes\VB .Net\Templates\EndRegion.vb")

            Dim templateEvents As String
            ' Read-only tables take the view event template. All others take the full event
            ' template.
            If Not IsReadOnly Then
                templateEvents = CodeManagement.GetTemplate("Classes\VB .Net\Templates\Events.vb")
            Else
                templateEvents = CodeManagement.GetTemplate("Classes\VB .Net\Templates\ViewEvents.vb")
            End If

            ' The final assembly order is: region start, header, region, events, fields and
            ' adapters, data row, data set, data table, Generate, IsNull, Remove, Reset, Save,
            ' SetNull, Transaction, properties, constructor, region end, class end.
            Return "#Region """ & ClassName & " Class """ & vbCrLf & templateClassBegin & BeginRegionText & templateEvents & PropertyText & DataRowText & DataSetText & DataTableText & GenerateText & IsNullText & RemoveText & ResetText & SaveText & SetNullText & TransactionText & PropertiesText & ClassConstructorText & templateClassEnd & vbCrLf & vbCrLf & EndClassText & vbCrLf & "#End Region"

        End If
    End Function

    ''' <summary>
    ''' Builds the collection class for non-link tables, and returns Nothing for link tables. Its
    ''' adapter differs from the class adapter in four ways. Select runs the Search procedure with
    ''' one parameter per searchable column. Every parameter uses DataRowVersion.Original. Delete
    ''' takes only key columns. Insert and update take only non-key, non-computed columns, so key
    ''' columns get no insert parameter here.
    ''' </summary>
    Private Function GenerateCollection(ByVal Path As String, Optional ByVal StubPath As String = "", Optional ByVal classNamespace As String = "", Optional ByVal Recreate As Boolean = False) As String
        If Me.IsCollection = False Then
            ' This value is replaced by the search parameter list below. That block always runs,
            ' since this body is only reached for non-link tables.
            Dim SearchParametersText As String = CodeManagement.GetTemplate("Classes\VB .Net\Templates\Adapters.vb")
            Dim SettingsTemplate As String = CodeManagement.GetTemplate("Classes\VB .Net\Templates\AdapterSettings.vb")
            Dim AdapterText As String = CodeManagement.GetTemplate("Classes\VB .Net\Templates\Adapters.vb")
            Dim AdapterSettingsText As String = CodeManagement.GetTemplate("Classes\VB .Net\Templates\AdapterSettings.vb")

            Dim DataColumnMappings As String = ""
            Dim ColumnSearches As String = ""
            Dim InsertParameters As String = ""
            Dim UpdateParameters As String = ""
            Dim DeleteParameters As String = ""
            Dim DataAdapterParameters As String = ""

            ' Select and delete sizes are passed as the column size even for blob types. Only
            ' insert and update parameters swap in the literal Nothing for Text, NText, Image,
            ' VarBinary and Binary.
            For Each column As Column In Me.Columns
                If DataColumnMappings <> "" Then DataColumnMappings = DataColumnMappings & ", "
                DataColumnMappings = DataColumnMappings & "New System.Data.Common.DataColumnMapping(""" & column.Name & """, """ & column.Name & """)"
                If (column.IsSearchable = True) Then
                    ColumnSearches = ColumnSearches & vbCrLf & vbTab & vbTab & vbTab & vbTab & "DataAdapter.SelectCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter(""@" & column.Name & """, System.Data.SqlDbType." & column.SQLDataType & ", " & column.Size & ", System.Data.ParameterDirection.Input, " & column.Nullable & ", CType(" & column.Precision & ", Byte), CType(" & column.Scale & ", Byte), """ & column.Name & """, System.Data.DataRowVersion.Original, Nothing))"
                End If


                If (column.IsPrimaryKey = True) Then
                    DeleteParameters = DeleteParameters & vbCrLf & vbTab & vbTab & vbTab & vbTab & "DataAdapter.DeleteCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter(""@" & column.Name & """, System.Data.SqlDbType." & column.SQLDataType & ", " & column.Size & ", System.Data.ParameterDirection.Input, " & column.Nullable & ", CType(" & column.Precision & ", Byte), CType(" & column.Scale & ", Byte), """ & column.Name & """, System.Data.DataRowVersion.Original, Nothing))"
                ElseIf (column.IsComputed = False) Then
                    InsertParameters = InsertParameters & vbCrLf & vbTab & vbTab & vbTab & vbTab & "DataAdapter.InsertCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter(""@" & column.Name & """, System.Data.SqlDbType." & column.SQLDataType & ", " & IIf(column.SQLDataType <> "Text" And column.SQLDataType <> "NText" And column.SQLDataType <> "Image" And column.SQLDataType <> "VarBinary" And column.SQLDataType <> "Binary", column.Size, "Nothing") & ", System.Data.ParameterDirection.Input, " & column.Nullable & ", CType(" & column.Precision & ", Byte), CType(" & column.Scale & ", Byte), """ & column.Name & """, System.Data.DataRowVersion.Original, Nothing))"
                    UpdateParameters = UpdateParameters & vbCrLf & vbTab & vbTab & vbTab & vbTab & "DataAdapter.UpdateCommand.Parameters.Add(New System.Data.SqlClient.SqlParameter(""@" & column.Name & """, System.Data.SqlDbType." & column.SQLDataType & ", " & IIf(column.SQLDataType <> "Text" And column.SQLDataType <> "NText" And column.SQLDataType <> "Image" And column.SQLDataType <> "VarBinary" And column.SQLDataType <> "Binary", column.Size, "Nothing") & ", System.Data.ParameterDirection.Input, " & column.Nullable & ", CType(" & column.Precision & ", Byte), CType(" & column.Scale & ", Byte), """ & column.Name & """, System.Data.DataRowVersion.Original, Nothing))"
                End If
            Next
            AdapterSettingsText = String.Format(AdapterSettingsText, Me.Name, DataColumnMappings, Me.StoredProcedures(StoredProcedureTypes.Search).Name, ColumnSearches, Me.StoredProcedures(StoredProcedureTypes.Insert).Name, InsertParameters, Me.StoredProcedures(StoredProcedureTypes.Update).Name, UpdateParameters, Me.StoredProcedures(StoredProcedureTypes.Delete).Name, DeleteParameters)

            Dim SearchCriteria As String = ""
            Dim DeleteParameterCriteria As String = ""

            If Me.IsCollection = False Then
                Dim primarySearchKeyText As String = ""
                Dim regularSearchKeyText As String = ""
                Dim indexedSearchKeyText As String = ""

                ' Each searchable column becomes an optional parameter with a default, through
                ' GetParameter. The parameters are grouped as keys first, then indexed columns,
                ' then the rest. Each column also adds a named argument of the form name:=name to
                ' SearchCriteria and a block to DataAdapterParameters that sets the select
                ' parameter only when the argument is not its default.
                For Each Column As Column In Me.Columns
                    If (Column.IsSearchable = True) Then

                        If (Column.IsPrimaryKey) Then
                            If primarySearchKeyText <> "" Then primarySearchKeyText = primarySearchKeyText & ", "
                            primarySearchKeyText = primarySearchKeyText & GetParameter(Column, True, True, False, True)
                        ElseIf (Column.IsIndexed) Then
                            If indexedSearchKeyText <> "" Then indexedSearchKeyText = indexedSearchKeyText & ", "
                            indexedSearchKeyText = indexedSearchKeyText & GetParameter(Column, True, True, False, True)
                        Else
                            If regularSearchKeyText <> "" Then regularSearchKeyText = regularSearchKeyText & ", "
                            regularSearchKeyText = regularSearchKeyText & GetParameter(Column, True, True, False, True)
                        End If

                        If (SearchCriteria <> "") Then SearchCriteria = SearchCriteria & ", "
                        If (DeleteParameterCriteria <> "") Then DeleteParameterCriteria = DeleteParameterCriteria & ", "

                        SearchCriteria = SearchCriteria & Column.ParameterName & ":=" & Column.ParameterName
                        DeleteParameterCriteria = DeleteParameterCriteria & "Nothing"

                        If (DataAdapterParameters <> "") Then DataAdapterParameters = DataAdapterParameters & vbCrLf & vbCrLf

                        DataAdapterParameters = DataAdapterParameters & GenerateDataAdapterParameter(Column, "SelectCommand", Column.ParameterName, 2, "", False, "", True)
                    End If
                Next
                ' Groups are joined with ", " only between non-empty groups. Example: a key group
                ' "a", an empty indexed group and a regular group "c" give "a, c".
                SearchParametersText = primarySearchKeyText
                If SearchParametersText <> "" And indexedSearchKeyText <> "" Then SearchParametersText = SearchParametersText & ", "
                SearchParametersText = SearchParametersText & indexedSearchKeyText
                If SearchParametersText <> "" And regularSearchKeyText <> "" Then SearchParametersText = SearchParametersText & ", "
                SearchParametersText = SearchParametersText & regularSearchKeyText
            End If

            Dim UpdateCollectionsText As String
            Dim BeginRegionText As String
            Dim EndRegionText As String
            Dim templateCollectionBegin As String
            Dim templateCollectionEnd As String

            templateCollectionBegin = CodeManagement.GetTemplate("Classes\VB .Net\Templates\BeginCollection.vb")
            templateCollectionEnd = CodeManagement.GetTemplate("Classes\VB .Net\Templates\EndCollection.vb")
            BeginRegionText = CodeManagement.GetTemplate("Classes\VB .Net\Templates\BeginRegion.vb")
            BeginRegionText = String.Format(BeginRegionText, "ICollection", Me.Name)
            EndRegionText = CodeManagement.GetTemplate("Classes\VB .Net\Templates\EndRegion.vb")

            UpdateCollectionsText = CodeManagement.GetTemplate("Classes\VB .Net\Templates\Collection.vb")

            ' Clean up the Collection Begin template with collection name and class name
            templateCollectionBegin = String.Format(templateCollectionBegin, Me.CollectionName, classNamespace, Me.Name, AdapterSettingsText)

            ' Collection placeholders: {0} collection, {1} class, {2} parameter list, {3} named
            ' arguments, {4} and {7} table name, {5} search procedure, {6} "Base." plus catalog,
            ' {8} the parameter-setting blocks.
            UpdateCollectionsText = String.Format(UpdateCollectionsText, Me.CollectionName, Me.ClassName, SearchParametersText, SearchCriteria, Me.Name, Me.StoredProcedures(StoredProcedureTypes.Search).Name, "Base." & Me.Database.Catalog, Me.Name, DataAdapterParameters)

            Return vbCrLf & vbCrLf & "#Region """ & CollectionName & " Collection """ & vbCrLf & templateCollectionBegin & BeginRegionText & vbCrLf & AdapterText & vbCrLf & UpdateCollectionsText & EndRegionText & templateCollectionEnd & vbCrLf & "#End Region"
        End If
    End Function

    ''' <summary>
    ''' Builds one VB parameter declaration for a column, starting with "Optional " when bOptional
    ''' is set. Defaults are added only when both bDefaultValue and bOptional are set. A child
    ''' column is declared as its parent class when bUseObjects is set or the column points at its
    ''' own table. Guid and Boolean columns are declared As String. Any other column uses its VB
    ''' type.
    ''' </summary>
    Public Function GetParameter(ByVal Column As Column, Optional ByVal bDefaultValue As Boolean = False, Optional ByVal bOptional As Boolean = False, Optional ByVal bUseObjects As Boolean = False, Optional ByVal bGuidEqualsNothing As Boolean = False) As String
        Dim ParameterText As String
        If bOptional = True Then ParameterText = "Optional "

        If Column.IsChild = True And (bUseObjects = True Or (Not IsNothing(Column.ParentTable) AndAlso Column.Table.Name = Column.ParentTable.Name)) Then
            If (Column.Table.Name <> Column.ParentTable.Name) Then
                ' The parent class name becomes the parameter name. Its first letter is lowered
                ' when the name is shorter than two characters, or when the second letter is not
                ' upper case. Examples: Customer gives [customer] As [Customer], and A gives [a]
                ' As [A], while ID and xRef keep their spelling. OrElse stops before Chars(1) is
                ' read on a one-letter name.
                If Column.ParentTable.ClassName.Length < 2 OrElse (Char.IsUpper(Column.ParentTable.ClassName.Chars(0)) = False And Char.IsUpper(Column.ParentTable.ClassName.Chars(1)) = False) OrElse (Char.IsUpper(Column.ParentTable.ClassName.Chars(0)) = True And Char.IsUpper(Column.ParentTable.ClassName.Chars(1)) = False) Then
                    ParameterText = ParameterText & "[" & Column.ParentTable.ClassName.Substring(0, 1).ToLower & Column.ParentTable.ClassName.Substring(1) & "] As [" & Column.ParentTable.ClassName & "]"
                Else
                    ParameterText = ParameterText & "[" & Column.ParentTable.ClassName & "] As [" & Column.ParentTable.ClassName & "]"
                End If
            Else
                ParameterText = ParameterText & Column.ParameterName & " As [" & Column.ParentTable.ClassName & "]"
            End If

            ' Child parameters take Nothing or New Guid() as default, chosen only by
            ' bGuidEqualsNothing.
            If bDefaultValue And bOptional Then
                If bGuidEqualsNothing Then
                    ParameterText = ParameterText & " = Nothing"
                Else
                    ParameterText = ParameterText & " = New Guid()"
                End If
            End If
        ElseIf Column.VBType = "Guid" Then
            ' A Guid travels as a String. GenerateDataAdapterParameter converts it back with New
            ' Guid(value) before setting the adapter parameter.
            ParameterText = ParameterText & "[" & Column.PropertyName.Substring(0, 1).ToLower & Column.PropertyName.Substring(1) & "] As String"
            If bDefaultValue And bOptional Then
                If bGuidEqualsNothing Then
                    ParameterText = ParameterText & " = Nothing"
                Else
                    ParameterText = ParameterText & " = New Guid()"
                End If
            End If
        ElseIf Column.VBType = "String" Then
            ParameterText = ParameterText & "[" & Column.PropertyName.Substring(0, 1).ToLower & Column.PropertyName.Substring(1) & "] As " & Column.VBType
            If bDefaultValue And bOptional Then
                ParameterText = ParameterText & " = """""
            End If
        ElseIf Column.VBType = "Date" Then
            ParameterText = ParameterText & "[" & Column.PropertyName.Substring(0, 1).ToLower & Column.PropertyName.Substring(1) & "] As " & Column.VBType
            If bDefaultValue And bOptional Then
                ParameterText = ParameterText & " = #12:00:00 AM#"
            End If
        ElseIf Column.VBType = "Boolean" Then
            ' For names of two or more characters this test keeps the property name's spelling
            ' unchanged: a lower first letter stays lower, and an upper first letter takes the
            ' Else branch. Example: IsActive gives [IsActive] As String. Only one-letter names are
            ' lowered.
            If Column.PropertyName.Length < 2 OrElse (Char.IsUpper(Column.PropertyName.Chars(0)) = False And Char.IsUpper(Column.PropertyName.Chars(1)) = False) OrElse (Char.IsUpper(Column.PropertyName.Chars(0)) = False And Char.IsUpper(Column.PropertyName.Chars(1)) = True) Then
                ParameterText = ParameterText & "[" & Column.PropertyName.Substring(0, 1).ToLower & Column.PropertyName.Substring(1) & "] As String"
            Else
                ParameterText = ParameterText & "[" & Column.PropertyName & "] As String"
            End If
            If bDefaultValue And bOptional Then
                ParameterText = ParameterText & " = """""
            End If
        Else
            ' Numbers default to their type's MinValue, for example Integer.MinValue.
            ' GenerateDataAdapterParameter treats that value as "argument omitted".
            ParameterText = ParameterText & "[" & Column.PropertyName.Substring(0, 1).ToLower & Column.PropertyName.Substring(1) & "] As " & Column.VBType
            If bDefaultValue And bOptional Then
                ParameterText = ParameterText & " = " & Column.VBType & ".MinValue"
            End If
        End If
        Return ParameterText
    End Function

    ''' <summary>
    ''' Emits a block that sets a select parameter only when the argument differs from its omitted
    ''' default. Key columns, columns without a parent and columns whose parent is another table
    ''' compare against a value. A child column of its own table is tested with IsNothing and passes
    ''' the value of the table's first key property.
    ''' </summary>
    Public Function GenerateDataAdapterParameter(ByVal Column As Column, ByVal AdapterName As String, ByVal sValue As String, Optional ByVal iTabCount As Integer = 0, Optional ByVal sDirection As String = "", Optional ByVal bRequired As Boolean = False, Optional ByVal sPrefix As String = "", Optional ByVal bConvertGuidToString As Boolean = False) As String
        Dim tempCode As String
        If Column.IsPrimaryKey = True OrElse IsNothing(Column.ParentTable) OrElse Column.Table.Name <> Column.ParentTable.Name Then
            tempCode = vbTab & vbTab & vbTab & vbTab

            ' Numbers and Dates compare against their type's MinValue, and everything else
            ' compares against "". These match the defaults from GetParameter: #12:00:00 AM# is
            ' the same value as Date.MinValue, and a Nothing Guid string compares equal to "" in
            ' VB. Example: Quantity as Integer gives "If quantity <> Integer.MinValue", then
            ' @Quantity is set to quantity.
            If Not Column.IsNumber Then
                If Column.VBType <> "Date" Then
                    tempCode &= "If " & sValue & " <> """"" & vbCrLf
                Else
                    tempCode &= "If " & sValue & " <> " & Column.VBType & ".MinValue" & vbCrLf
                End If
            Else
                tempCode &= "If " & sValue & " <> " & Column.VBType & ".MinValue" & vbCrLf
            End If
            If (Column.VBType <> "Guid") Then
                tempCode &= vbTab & vbTab & vbTab & vbTab & vbTab & "DataAdapter.SelectCommand.Parameters(""@" & Column.Name & """).Value = " & sValue & vbCrLf
            Else
                tempCode &= vbTab & vbTab & vbTab & vbTab & vbTab & "DataAdapter.SelectCommand.Parameters(""@" & Column.Name & """).Value = New Guid(" & sValue & ")" & vbCrLf
            End If
            tempCode &= vbTab & vbTab & vbTab & vbTab & "End If" & vbCrLf
        Else
            ' The self-referencing case: the argument is an object of this class, so the parameter
            ' takes its key property rather than the object itself.
            tempCode = vbTab & vbTab & vbTab & vbTab & "If IsNothing(" & sValue & ") = False" & vbCrLf

            Dim primaryKey As Column
            For Each tableColumn As Column In Column.Table.Columns
                If (tableColumn.IsPrimaryKey = True) Then
                    primaryKey = tableColumn
                    Exit For
                End If
            Next
            tempCode = tempCode & vbTab & vbTab & vbTab & vbTab & vbTab & "DataAdapter.SelectCommand.Parameters(""@" & Column.Name & """).Value = " & sValue & "." & primaryKey.PropertyName & vbCrLf
            tempCode = tempCode & vbTab & vbTab & vbTab & vbTab & "End If" & vbCrLf
        End If
        Return tempCode
    End Function

    'Return whether a property and can be visited for insert or update.  To be used within business object generate Save or Stored Procedure generate Update
    Public Function GeneratePropertyIfNotBad(ByVal Column As Column, Optional ByVal bUseObjects As Boolean = False, Optional ByVal bGuidEqualsNothing As Boolean = False, Optional ByVal sPrefix As String = "") As String
        Dim code As String
        If Column.IsChild = True And bUseObjects = True Then
            If Column.DataType = "uniqueidentifier" And bGuidEqualsNothing = True Then
                code = code & "IsNothing("
            End If
            code = code & sPrefix & Column.ParentTable.ClassName & "." & Column.ParentColumn.PropertyName
            If Column.DataType = "uniqueidentifier" Then
                If bGuidEqualsNothing Then
                    code = code & ") = False"
                Else
                    code = code & ".Equals(New Guid()) = False"
                End If
            ElseIf Column.VBType = "String" Then
                code = code & "[" & sPrefix & Column.PropertyName & "] <> """""
            ElseIf Column.VBType = "Date" Then
                code = code & "[" & sPrefix & Column.PropertyName & "].Year() > 1"
            ElseIf Column.VBType = "Boolean" Then
                code = code & "[" & sPrefix & Column.PropertyName & "] = ""True"" Or [" & sPrefix & Column.PropertyName & "] = ""False"""
            Else
                code = code & "[" & sPrefix & Column.PropertyName & "] > 0"
            End If
        Else
            ' Plain tests: String <> "", Date Year() > 1, Boolean equal to "True" or "False", and
            ' anything else > 0. Example: an Integer column Quantity with no prefix gives
            ' [Quantity] > 0.
            If Column.DataType = "uniqueidentifier" Then
                If Column.DataType = "uniqueidentifier" And bGuidEqualsNothing = True Then
                    code = code & "IsNothing("
                End If

                If bGuidEqualsNothing = True Then
                    code = code & "[" & sPrefix & Column.PropertyName & "]) = False"
                Else
                    code = code & "[" & sPrefix & Column.PropertyName & "].Equals(New Guid()) = False"
                End If
            ElseIf Column.VBType = "String" Then
                code = code & "[" & sPrefix & Column.PropertyName & "] <> """""
            ElseIf Column.VBType = "Date" Then
                code = code & "[" & sPrefix & Column.PropertyName & "].Year() > 1"
            ElseIf Column.VBType = "Boolean" Then
                code = code & "[" & sPrefix & Column.PropertyName & "] = ""True"" Or [" & sPrefix & Column.PropertyName & "] = ""False"""
            Else
                code = code & "[" & sPrefix & Column.PropertyName & "] > 0"
            End If
        End If
        Return code
    End Function

#End Region

#Region "SP Generation functions"

    ''' <summary>
    ''' Chooses where scripts go from Database.OutputFormat, then calls the procedure generators.
    ''' "One File" appends to OutputPath\Filename. "One File Per Table/View" first saves an empty
    ''' OutputPath\Name.sql so this table's scripts start from empty text. Any other value except
    ''' "One Stored Procedure Per File" leaves ScriptPath as the output folder plus a backslash. The
    ''' function sets no return value.
    ''' </summary>
    Public Function GenerateSPs(ByRef Path As String, Optional ByVal RecreateDatabase As Boolean = False) As String
        Dim ScriptPath As String = Me.Database.OutputPath & "\"
        If (Me.Database.OutputFormat = "One File") Then
            ScriptPath = ScriptPath & Me.Database.Filename
        ElseIf Me.Database.OutputFormat = "One File Per Table/View" Then
            ScriptPath = ScriptPath & Me.Name & ".sql"
            ' The source-control path is ScriptPath with backslashes turned to slashes and the
            ' project folder (its backslashes turned too) removed. For example, with ProjectSrc "...\Db\Db.dbp", the
            ' script "...\Db\Out\Orders.sql" becomes "Out/Orders.sql".
            Save("", ScriptPath, Me.Database.Project.VSDatabaseProject, Me.Database.Project.VSDatabaseProject.SourceControl.Project & "/" & ScriptPath.Replace("\", "/").Replace(Me.Database.Project.VSDatabaseProject.ProjectSrc.Substring(0, Me.Database.Project.VSDatabaseProject.ProjectSrc.LastIndexOfAny("\/".ToCharArray()) + 1).Replace("\", "/"), ""))
        ElseIf Me.Database.OutputFormat = "One Stored Procedure Per File" Then
            ' An empty path tells each generator to Save its own file named after its procedure
            ' instead of appending.
            ScriptPath = ""
        End If

        ' This call order is the order of the scripts in a shared file. Read-only tables skip the
        ' insert and remove procedures, and read-only or link tables skip update. Get and Search
        ' always run and check their own conditions.
        If Me.IsReadOnly = False Then GenerateNewSP(RecreateDatabase, ScriptPath)
        If Me.IsReadOnly = False And Me.IsCollection = False Then GenerateUpdateSP(RecreateDatabase, ScriptPath)
        GenerateGetSP(RecreateDatabase, ScriptPath)
        If Me.IsReadOnly = False Then GenerateRemoveSP(RecreateDatabase, ScriptPath)
        GenerateSearchSP(RecreateDatabase, ScriptPath)

    End Function

    'Insert function
    Public Sub GenerateNewSP(Optional ByVal RecreateDatabase As Boolean = False, Optional ByVal SingleFileName As String = "")
        If Me.StoredProcedures(StoredProcedureTypes.Insert).Generate = False Then Exit Sub

        Dim template As String = CodeManagement.GetTemplate("Database\SQL Server 2000\Stored Procedures\New.sql")
        Dim InsertColumns, ExtendedProperties, GuidResetText, ExtendedPropertySearches, IdentityText, ColumnValues, AllColumnValues, ColumnSearches As String
        Dim ShouldWriteHasGuidText As Boolean
        Me.InsertName = Me.ClassName

        'initilize the has guid variable to false until it is proven not to be
        ShouldWriteHasGuidText = False

        For Each column As Column In Me.Columns
            If column.IsComputed = False Then
                If AllColumnValues <> "" Then AllColumnValues = AllColumnValues & "," & vbCrLf
                AllColumnValues = AllColumnValues & vbTab & vbTab & "@" & CleanName(column.Name, Languages.VBNet) & " " & column.DataType
                ' Character types add (size), and decimal types add (precision, scale). Example: a
                ' decimal column with precision 10 and scale 2 is declared decimal(10, 2). Other
                ' types are declared by name only.
                If column.DataType.ToLower = "varchar" Or column.DataType.ToLower = "nvarchar" Or column.DataType.ToLower = "char" Or column.DataType.ToLower = "nchar" Then
                    AllColumnValues = AllColumnValues & "(" & column.Size & ")"
                ElseIf column.DataType.ToLower = "decimal" Or column.DataType.ToLower = "dec" Or column.DataType.ToLower = "numeric" Then
                    AllColumnValues = AllColumnValues & "(" & column.Precision & ", " & column.Scale & ")"
                End If
                ' A parameter defaults to Null when the column is nullable, has a default, is an
                ' identity or is a row guid. Such callers can then omit it.
                If column.Nullable = True Or column.DefaultValue <> "" Then
                    AllColumnValues = AllColumnValues & " = Null"
                ElseIf column.IsIdentity = True Or column.IsRowGuid = True Then
                    AllColumnValues = AllColumnValues & " = Null"
                End If

                If (column.IsRowGuid = True Or column.IsIdentity = True) Then AllColumnValues = AllColumnValues & " Output"

                ' Identity columns are left out of the column and value lists, since the server
                ' assigns them. A column with a default is inserted as IsNull(@param, default), so
                ' a null argument takes the column default. For example, a default of (0) gives
                ' IsNull(@Status, (0)).
                If column.IsIdentity = False Then
                    ''Make sure to skip the identity column
                    If InsertColumns <> "" Then InsertColumns = InsertColumns & ", "
                    InsertColumns = InsertColumns & "[" & column.Name & "]"
                    If ColumnValues <> "" Then ColumnValues = ColumnValues & ", "
                    If column.DefaultValue = "" Then
                        ColumnValues = ColumnValues & "@" & CleanName(column.Name, Languages.VBNet)
                    Else
                        ColumnValues = ColumnValues & "IsNull(@" & CleanName(column.Name, Languages.VBNet) & ", " & column.DefaultValue & ")"
                    End If
                End If

                ' Only the first row-guid column gets this block. If its parameter arrives null,
                ' it is filled with NewID() and @IsGuidPredefined is set to 0. GuidResetText sets
                ' the parameter back to Null when the guid was generated here.
                If (column.IsRowGuid = True And ShouldWriteHasGuidText = False) Then
                    ExtendedProperties &= vbCrLf & vbTab & "Declare @IsGuidPredefined bit" & vbCrLf
                    ExtendedProperties &= vbTab & "Set @IsGuidPredefined = 1" & vbCrLf
                    ExtendedProperties = ExtendedProperties & vbTab & "If @" & CleanName(column.Name, Languages.VBNet) & " Is Null Begin" & vbCrLf
                    ExtendedProperties = ExtendedProperties & vbTab & vbTab & "Set @" & CleanName(column.Name, Languages.VBNet) & " = NewID()" & vbCrLf
                    ExtendedProperties = ExtendedProperties & vbTab & vbTab & "Set @IsGuidPredefined = 0" & vbCrLf
                    ExtendedProperties = ExtendedProperties & vbTab & "End" & vbCrLf
                    GuidResetText = GuidResetText & vbCrLf & vbTab & vbTab & "If @IsGuidPredefined = 0 Begin" & vbCrLf
                    GuidResetText = GuidResetText & vbTab & vbTab & vbTab & "Set @" & CleanName(column.Name, Languages.VBNet) & " = Null" & vbCrLf
                    GuidResetText = GuidResetText & vbTab & vbTab & "End" & vbCrLf
                    ShouldWriteHasGuidText = True
                End If
                ' The identity output uses Scope_Identity() when the database type is
                ' SQLServer2000, and @@Identity for any other type.
                If (column.IsIdentity = True) Then
                    If (Me.Database.DatabaseType = Databases.SQLServer2000) Then
                        IdentityText = IdentityText & vbCrLf & vbTab & vbTab & "Set @" & CleanName(column.Name, Languages.VBNet) & " = Scope_Identity()" & vbCrLf
                    Else
                        IdentityText = IdentityText & vbCrLf & vbTab & vbTab & "Set @" & CleanName(column.Name, Languages.VBNet) & " = @@Identity" & vbCrLf
                    End If
                End If
                ' Builds assignments such as @Name = [Name] that read every non-computed column
                ' back into its parameter. The key columns form the row filter for that read.
                If (ExtendedPropertySearches <> "") Then ExtendedPropertySearches = ExtendedPropertySearches & ", "
                ExtendedPropertySearches = ExtendedPropertySearches & "@" & CleanName(column.Name, Languages.VBNet) & " = [" & column.Name & "]"
                If column.IsPrimaryKey Then
                    If (ColumnSearches <> "") Then ColumnSearches = ColumnSearches & " And "
                    ColumnSearches = ColumnSearches & "[" & column.Name & "] = @" & CleanName(column.Name, Languages.VBNet)
                End If
            End If
        Next
        ' New placeholders: {0} table, {1} procedure name, {2} parameters, {3} guid prelude, {4}
        ' insert columns, {5} values, {6} guid reset, {7} identity capture, {8} key filter, {9}
        ' catalog.
        template = String.Format(template, Me.Name, Me.StoredProcedures(StoredProcedureTypes.Insert).Name, AllColumnValues, ExtendedProperties, InsertColumns, ColumnValues, GuidResetText, IdentityText, ColumnSearches, Me.Database.Catalog)

        ' Without a shared file, each procedure is saved under OutputPath with its own name and
        ' under "Create Scripts" in the database project's source control. With a shared file, it
        ' is appended to it with two line breaks after it.
        If SingleFileName = "" Then
            Save(template, Me.Database.OutputPath & "\" & Me.StoredProcedures(StoredProcedureTypes.Insert).Name & ".sql", Me.Database.Project.VSDatabaseProject, Me.Database.Project.VSDatabaseProject.SourceControl.Project & "/Create Scripts/" & Me.StoredProcedures(StoredProcedureTypes.Insert).Name & ".sql")
        Else
            Append(template & vbCrLf & vbCrLf, SingleFileName, Me.Database.Project.VSDatabaseProject, Me.Database.Project.VSDatabaseProject.SourceControl.Project & "/" & SingleFileName)
        End If

        ' The same text that went to disk is executed.
        If Me.ConnectionString <> "" Then ExecuteSql(template, Me.ConnectionString)
    End Sub

    'Update function
    Public Sub GenerateUpdateSP(Optional ByVal RecreateDatabase As Boolean = False, Optional ByVal SingleFileName As String = "")
        If Me.IsCollection Or Me.StoredProcedures(StoredProcedureTypes.Update).Generate = False Then Exit Sub

        Dim template As String = CodeManagement.GetTemplate("Database\SQL Server 2000\Stored Procedures\Update.sql")
        Dim AllColumnValues, AllPrimaryKeys, UpdateColumnValues, UpdateColumns, UpdatePrimaryKeys As String
        'AllColumnValues holds the full column list with variable types sizes etc for the SP definition
        'UpdateColumns holds the columns in the SP definition (i.e. [ID] = @ID...)
        'The UpdatePrimaryKeys and AllPrimaryKeys hold the primary key conditions
        'The UpdateColumnValues holds the non-blob columns read back from the table

        For Each column As Column In Me.Columns
            If column.IsComputed = False Then
                If AllColumnValues <> "" Then AllColumnValues = AllColumnValues & "," & vbCrLf
                AllColumnValues = AllColumnValues & vbTab & vbTab & "@" & CleanName(column.Name, Languages.VBNet) & " " & column.DataType
                If column.DataType.ToLower = "varchar" Or column.DataType.ToLower = "nvarchar" Or column.DataType.ToLower = "char" Or column.DataType.ToLower = "nchar" Then
                    AllColumnValues = AllColumnValues & "(" & column.Size & ")"
                ElseIf column.DataType.ToLower = "decimal" Or column.DataType.ToLower = "dec" Or column.DataType.ToLower = "numeric" Then
                    AllColumnValues = AllColumnValues & "(" & column.Precision & ", " & column.Scale & ")"
                End If
                ' Non-key nullable parameters default to Null. Every parameter is declared Output
                ' so the read-back values return to the caller.
                If column.IsPrimaryKey = False And column.Nullable = True Then AllColumnValues = AllColumnValues & " = Null"

                AllColumnValues = AllColumnValues & " Output"
                ' Identity and row-guid columns are never assigned, though they still appear as
                ' parameters.
                If (column.IsIdentity = False And column.IsRowGuid = False) Then
                    ''Make sure to skip the identity column
                    If UpdateColumns <> "" Then UpdateColumns = UpdateColumns & ", "
                    UpdateColumns = UpdateColumns & "[" & column.Name & "] = @" & CleanName(column.Name, Languages.VBNet)
                End If

                If column.IsPrimaryKey = True Then
                    If UpdatePrimaryKeys <> "" Then UpdatePrimaryKeys = UpdatePrimaryKeys & " AND "
                    UpdatePrimaryKeys = UpdatePrimaryKeys & "[" & column.Name & "] = @" & CleanName(column.Name, Languages.VBNet)
                End If

                ' NText, Image, Binary and VarBinary columns are not read back. Text columns are
                ' read back.
                If column.SQLDataType <> "NText" And column.SQLDataType <> "Image" And column.SQLDataType <> "Binary" And column.SQLDataType <> "VarBinary" Then
                    ''If it's not a blob include it in the update and insert SPs
                    If UpdateColumnValues <> "" Then UpdateColumnValues = UpdateColumnValues & ", "
                    UpdateColumnValues = UpdateColumnValues & "@" & CleanName(column.Name, Languages.VBNet) & " = [" & column.Name & "]"
                End If

                If column.IsPrimaryKey Then
                    If (AllPrimaryKeys <> "") Then AllPrimaryKeys = AllPrimaryKeys & " AND "
                    AllPrimaryKeys = AllPrimaryKeys & "[" & column.Name & "] = @" & CleanName(column.Name, Languages.VBNet)
                End If
            End If
        Next

        'save int eh inheriting template elements
        template = String.Format(template, Me.Name, Me.StoredProcedures(StoredProcedureTypes.Update).Name, AllColumnValues, UpdateColumns, UpdatePrimaryKeys, UpdateColumnValues, AllPrimaryKeys, Me.Database.Catalog)

        If SingleFileName = "" Then
            Save(template, Me.Database.OutputPath & "\" & Me.StoredProcedures(StoredProcedureTypes.Update).Name & ".sql", Me.Database.Project.VSDatabaseProject, Me.Database.Project.VSDatabaseProject.SourceControl.Project & "/Create Scripts/" & Me.StoredProcedures(StoredProcedureTypes.Update).Name & ".sql")
        Else
            Append(template & vbCrLf & vbCrLf, SingleFileName, Me.Database.Project.VSDatabaseProject, Me.Database.Project.VSDatabaseProject.SourceControl.Project & "\" & SingleFileName)
        End If

        If Me.ConnectionString <> "" Then ExecuteSql(template, Me.ConnectionString)
    End Sub

    ''' <summary>
    ''' For ordinary tables, writes one filtered Get procedure. For a link table, it writes two
    ''' procedures, one per direction, into the Select procedure's file. The Generate flag of the
    ''' Select entry can switch both off.
    ''' </summary>
    Private Sub GenerateGetSP(Optional ByVal RecreateDatabase As Boolean = False, Optional ByVal SingleFileName As String = "")
        If Me.StoredProcedures(StoredProcedureTypes.Select).Generate = False Then Exit Sub
        Dim ExtendedProperties As String = ""

        If Me.IsCollection = False Then

            Dim template As String = CodeManagement.GetTemplate("Database\SQL Server 2000\Stored Procedures\Get.sql")
            Dim PrimaryKey, ExtendedPropertySearch, ExtendedProperty As String

            For Each column As Column In Me.Columns
                If ExtendedProperties.Length > 0 Then ExtendedProperties = ExtendedProperties & ", "
                ExtendedProperties = ExtendedProperties & "[" & column.Name & "]"

                ' A column becomes an optional filter when it is a key, identity, row guid, child
                ' or unique column, or when the table is a view, in which case every column is a
                ' filter.
                If column.IsPrimaryKey Or column.Table.IsView Or column.IsIdentity Or column.IsRowGuid Or column.IsChild Or column.IsUnique Then
                    If PrimaryKey <> "" Then PrimaryKey = PrimaryKey & "," & vbCrLf
                    Try
                        PrimaryKey = PrimaryKey & vbTab & vbTab & "@" & CleanName(column.Name, Languages.VBNet) & " " & column.DataType

                        If column.DataType.ToLower = "varchar" Or column.DataType.ToLower = "nvarchar" Or column.DataType.ToLower = "char" Or column.DataType.ToLower = "nchar" Then
                            PrimaryKey = PrimaryKey & "(" & column.Size & ")"
                        ElseIf column.DataType.ToLower = "decimal" Or column.DataType.ToLower = "dec" Or column.DataType.ToLower = "numeric" Then
                            PrimaryKey = PrimaryKey & "(" & column.Precision & ", " & column.Scale & ")"
                        End If
                    Catch ex As Exception
                        ' A failure while reading the column type stops generation with a message
                        ' about a broken view and rethrows.
                        MsgBox("The view: " & Me.Name & " appears to be broken. Verify that the view's columns still exist in the parent table(s), or is using a linked server, that the linked server is reachable.")
                        Throw ex
                    End Try
                    PrimaryKey = PrimaryKey & " = Null"
                    If (ExtendedPropertySearch <> "") Then ExtendedPropertySearch = ExtendedPropertySearch & vbCrLf & vbTab & vbTab & "And" & vbTab
                    ' Each filter takes the form ([c] = @c Or @c Is Null), joined by And, so a
                    ' null parameter disables its filter. Example: @OrderId Null and @CustomerId 5
                    ' returns every row of customer 5.
                    ExtendedPropertySearch = ExtendedPropertySearch & "([" & column.Name & "] = @" & CleanName(column.Name, Languages.VBNet) & " Or @" & CleanName(column.Name, Languages.VBNet) & " Is Null)"
                End If
            Next

            ' Get placeholders: {0} table, {1} procedure name, {2} parameters, {3} filters, {4}
            ' empty, {5} catalog, {6} full column list.
            template = String.Format(template, Me.Name, Me.StoredProcedures(StoredProcedureTypes.Select).Name, PrimaryKey, ExtendedPropertySearch, ExtendedProperty, Me.Database.Catalog, ExtendedProperties)

            If SingleFileName = "" Then
                Save(template, Me.Database.OutputPath & "\" & Me.StoredProcedures(StoredProcedureTypes.Select).Name & ".sql", Me.Database.Project.VSDatabaseProject, Me.Database.Project.VSDatabaseProject.SourceControl.Project & "/Create Scripts/" & Me.StoredProcedures(StoredProcedureTypes.Select).Name & ".sql")
            Else
                Append(template & vbCrLf & vbCrLf, SingleFileName, Me.Database.Project.VSDatabaseProject, Me.Database.Project.VSDatabaseProject.SourceControl.Project & "\" & SingleFileName)
            End If

            If Me.ConnectionString <> "" Then ExecuteSql(template, Me.ConnectionString)
        Else
            'Get ForeignKey
            Dim template As String = CodeManagement.GetTemplate("Database\SQL Server 2000\Stored Procedures\GetCollection.sql")

            Dim Parameters, AllPrimaryKeys As String
            Dim SelectColumns As String = ""
            Dim PrimarySelectColumns As String = ""
            Dim ChildTable, PrimaryTable As Table
            Dim ChildColumn, PrimaryColumn As Column

            ' The first key column with a parent names ChildTable. Its declaration serves the
            ' second procedure.
            For Each column As Column In Me.Columns
                If column.IsPrimaryKey And Not IsNothing(column.ParentTable) Then
                    If (AllPrimaryKeys <> "") Then AllPrimaryKeys = AllPrimaryKeys & "," & vbCrLf
                    AllPrimaryKeys = AllPrimaryKeys & vbTab & vbTab & "@" & CleanName(column.Name, Languages.VBNet) & " " & column.DataType
                    If column.DataType.ToLower = "varchar" Or column.DataType.ToLower = "nvarchar" Or column.DataType.ToLower = "char" Or column.DataType.ToLower = "nchar" Then
                        AllPrimaryKeys = AllPrimaryKeys & "(" & column.Size & ")"
                    ElseIf column.DataType.ToLower = "decimal" Or column.DataType.ToLower = "dec" Or column.DataType.ToLower = "numeric" Then
                        AllPrimaryKeys = AllPrimaryKeys & "(" & column.Precision & ", " & column.Scale & ")"
                    End If

                    ChildTable = column.ParentTable
                    ChildColumn = column
                    Exit For
                End If
            Next
            ' The next key column with a parent, under another name, names PrimaryTable. Its
            ' declaration serves the first procedure.
            For Each column As Column In Me.Columns
                If (column.IsPrimaryKey And column.Name <> ChildColumn.Name And IsNothing(column.ParentTable) = False) Then
                    If Parameters <> "" Then Parameters = Parameters & "," & vbCrLf
                    Parameters = Parameters & vbTab & vbTab & "@" & CleanName(column.Name, Languages.VBNet) & " " & column.DataType
                    If column.DataType.ToLower = "varchar" Or column.DataType.ToLower = "nvarchar" Or column.DataType.ToLower = "char" Or column.DataType.ToLower = "nchar" Then
                        Parameters = Parameters & "(" & column.Size & ")"
                    ElseIf column.DataType.ToLower = "decimal" Or column.DataType.ToLower = "dec" Or column.DataType.ToLower = "numeric" Then
                        Parameters = Parameters & "(" & column.Precision & ", " & column.Scale & ")"
                    End If

                    PrimaryTable = column.ParentTable
                    PrimaryColumn = column
                    Exit For
                End If
            Next

            For Each column As Column In ChildTable.Columns
                If (SelectColumns.Length > 0) Then SelectColumns = SelectColumns & ", "
                SelectColumns = SelectColumns & "[" & ChildTable.Name & "].[" & column.Name & "]"
            Next

            ' Example with OrderProduct(OrderId to Order, ProductId to Product): this writes
            ' GetProductOrders, which takes @ProductId and returns the Order columns joined
            ' through the link table. The second procedure below mirrors it as GetOrderProducts,
            ' which takes @OrderId and returns Product columns. Placeholder {8} is empty in this
            ' branch.
            template = String.Format(template & vbCrLf & vbCrLf, "Get" & PrimaryTable.ClassName & ChildTable.CollectionName, Parameters, ChildTable.Name, Me.Name, ChildTable.Name & "." & ChildColumn.ParentColumn.Name, Me.Name & "." & ChildColumn.Name, Me.Name & "." & PrimaryColumn.Name, "@" & CleanName(PrimaryColumn.Name, Languages.VBNet), ExtendedProperties, Me.Database.Catalog, SelectColumns)
            If SingleFileName = "" Then
                Save(template, Me.Database.OutputPath & "\" & Me.StoredProcedures(StoredProcedureTypes.Select).Name & ".sql", Me.Database.Project.VSDatabaseProject, Me.Database.Project.VSDatabaseProject.SourceControl.Project & "/Create Scripts/" & Me.StoredProcedures(StoredProcedureTypes.Select).Name & ".sql")
            Else
                Append(template & vbCrLf & vbCrLf, SingleFileName, Me.Database.Project.VSDatabaseProject, Me.Database.Project.VSDatabaseProject.SourceControl.Project & "\" & SingleFileName)
            End If

            If Me.ConnectionString <> "" Then ExecuteSql(template, Me.ConnectionString)

            For Each column As Column In PrimaryTable.Columns
                If (PrimarySelectColumns.Length > 0) Then PrimarySelectColumns = PrimarySelectColumns & ", "
                PrimarySelectColumns = PrimarySelectColumns & "[" & PrimaryTable.Name & "].[" & column.Name & "]"
            Next

            template = CodeManagement.GetTemplate("Database\SQL Server 2000\Stored Procedures\GetCollection.sql")
            ' GetCollection placeholders: {0} name, {1} parameters, {2} selected table, {3} link
            ' table, {4} join column of the selected table, {5} link column joined to it, {6} link
            ' column filtered, {7} filter parameter, {8} empty, {9} catalog, {10} selected
            ' columns.
            template = String.Format(template, "Get" & ChildTable.ClassName & PrimaryTable.CollectionName, AllPrimaryKeys, PrimaryTable.Name, Me.Name, PrimaryTable.Name & "." & PrimaryColumn.ParentColumn.Name, Me.Name & "." & PrimaryColumn.Name, Me.Name & "." & ChildColumn.Name, "@" & CleanName(ChildColumn.Name, Languages.VBNet), ExtendedProperties, Me.Database.Catalog, PrimarySelectColumns)
            If SingleFileName = "" Then
                ' Appended to the first direction's file, which the Save above began.
                Append(template, Me.Database.OutputPath & "\" & Me.StoredProcedures(StoredProcedureTypes.Select).Name & ".sql", Me.Database.Project.VSDatabaseProject, Me.Database.Project.VSDatabaseProject.SourceControl.Project & "\" & Me.StoredProcedures(StoredProcedureTypes.Select).Name & ".sql")
            Else
                Append(template & vbCrLf & vbCrLf, SingleFileName, Me.Database.Project.VSDatabaseProject, Me.Database.Project.VSDatabaseProject.SourceControl.Project & "\" & SingleFileName)
            End If

            If Me.ConnectionString <> "" Then ExecuteSql(template, Me.ConnectionString)
        End If
    End Sub

    ''' <summary>
    ''' Builds the delete procedure from the key columns only. For an ordinary table every key is
    ''' required and must match. For a link table each key is optional, and a guard refuses the call
    ''' when all of them are null.
    ''' </summary>
    Private Sub GenerateRemoveSP(Optional ByVal RecreateDatabase As Boolean = False, Optional ByVal SingleFileName As String = "")
        If Me.StoredProcedures(StoredProcedureTypes.Delete).Generate = False Then Exit Sub

        'Load the template for the remove sp, intialize the 'name' for the SP
        Dim template As String = CodeManagement.GetTemplate("Database\SQL Server 2000\Stored Procedures\Remove.sql")
        Me.DeleteName = Me.ClassName

        Dim AllPrimaryKeys, ColumnSearches, PKRemoveCheckText As String
        ' AllPrimaryKeys holds the primary key variables with sizes
        ' ColumSearches holds [ColumnName] = @ColumnName
        ' PKRemoveCheckText holds @ColumnA Is Null... And

        For Each column As Column In Me.Columns
            If column.IsPrimaryKey Then
                If AllPrimaryKeys <> "" Then AllPrimaryKeys = AllPrimaryKeys & "," & vbCrLf
                AllPrimaryKeys = AllPrimaryKeys & vbTab & vbTab & "@" & CleanName(column.Name, Languages.VBNet) & " " & column.DataType
                If column.DataType.ToLower = "varchar" Or column.DataType.ToLower = "nvarchar" Or column.DataType.ToLower = "char" Or column.DataType.ToLower = "nchar" Then
                    AllPrimaryKeys = AllPrimaryKeys & "(" & column.Size & ")"
                ElseIf column.DataType.ToLower = "decimal" Or column.DataType.ToLower = "dec" Or column.DataType.ToLower = "numeric" Then
                    AllPrimaryKeys = AllPrimaryKeys & "(" & column.Precision & ", " & column.Scale & ")"
                End If
                ' For a link table each key defaults to Null and matches with ([k] = @k Or @k Is
                ' Null). Passing one key therefore deletes every link on that side. Example:
                ' @OrderId 7 with @ProductId Null removes all products linked to order 7.
                If (IsCollection = True) Then AllPrimaryKeys = AllPrimaryKeys & " = Null"
                If (ColumnSearches <> "") Then ColumnSearches = ColumnSearches & " And "
                If (IsCollection = True) Then
                    ColumnSearches = ColumnSearches & "("
                End If
                ColumnSearches = ColumnSearches & "[" & column.Name & "] = @" & CleanName(column.Name, Languages.VBNet)
                If (IsCollection = True) Then
                    ColumnSearches = ColumnSearches & " Or @" & CleanName(column.Name, Languages.VBNet) & " Is Null)"
                    If column.IsPrimaryKey Then
                        If (PKRemoveCheckText <> "") Then PKRemoveCheckText = PKRemoveCheckText & " And "
                        PKRemoveCheckText = PKRemoveCheckText & "@" & CleanName(column.Name, Languages.VBNet) & " Is Null"
                    End If
                End If
            End If
        Next

        ' When every key is null, the guard raises 'Missing information' at severity 16 and
        ' returns 2, so an empty call cannot delete every link. For ordinary tables {4} stays
        ' empty.
        If Me.IsCollection = True Then
            PKRemoveCheckText = "If " & PKRemoveCheckText & " Begin" & vbCrLf
            PKRemoveCheckText = PKRemoveCheckText & vbTab & vbTab & "RaisError('Missing information', 16, 1)" & vbCrLf
            PKRemoveCheckText = PKRemoveCheckText & vbTab & vbTab & "Return(2)" & vbCrLf
            PKRemoveCheckText = PKRemoveCheckText & vbTab & "End" & vbCrLf
        End If

        'save int eh inheriting template elements
        template = String.Format(template, Me.Name, Me.StoredProcedures(StoredProcedureTypes.Delete).Name, AllPrimaryKeys, ColumnSearches, PKRemoveCheckText, Me.Database.Catalog)

        If SingleFileName = "" Then
            Save(template, Me.Database.OutputPath & "\" & Me.StoredProcedures(StoredProcedureTypes.Delete).Name & ".sql", Me.Database.Project.VSDatabaseProject, Me.Database.Project.VSDatabaseProject.SourceControl.Project & "/Create Scripts/" & Me.StoredProcedures(StoredProcedureTypes.Delete).Name & ".sql")
        Else
            Append(template & vbCrLf & vbCrLf, SingleFileName, Me.Database.Project.VSDatabaseProject, Me.Database.Project.VSDatabaseProject.SourceControl.Project & "\" & SingleFileName)
        End If

        If Me.ConnectionString <> "" Then ExecuteSql(template, Me.ConnectionString)
    End Sub

    ''' <summary>
    ''' Builds the search procedure for non-link tables. It selects every column, qualified with the
    ''' table name, filtered by each searchable column through an optional parameter. String columns
    ''' match with LIKE and the others with equality.
    ''' </summary>
    Public Sub GenerateSearchSP(Optional ByVal RecreateDatabase As Boolean = False, Optional ByVal SingleFileName As String = "")
        If Me.IsCollection Or Me.StoredProcedures(StoredProcedureTypes.Search).Generate = False Then Exit Sub
        Dim Template As String
        Dim ExtendedProperty As String
        Dim SelectColumns As String = ""
        Dim ExtendedPropertySearch As String

        For Each column As Column In Me.Columns
            If (SelectColumns.Length > 0) Then SelectColumns = SelectColumns & ", "
            SelectColumns = SelectColumns & "[" & Name & "].[" & column.Name & "]"
            If column.IsSearchable = True Then
                ' The parameter list and the filter grow together, so testing one of them decides
                ' the separator for both.
                If ExtendedProperty <> "" Then
                    ExtendedProperty = ExtendedProperty & "," & vbCrLf
                    ExtendedPropertySearch = ExtendedPropertySearch & " And "
                End If
                ExtendedProperty = ExtendedProperty & GetSPParameter(column, True)
                ' Example: searchable Name (String) and CustomerId give (@Name Is Null Or [Name]
                ' LIKE @Name) And (@CustomerId Is Null Or [CustomerId] = @CustomerId), assuming
                ' both names are unchanged by CleanName.
                ExtendedPropertySearch = ExtendedPropertySearch & GetSPWhereUnit(column, True, True)

            End If
        Next

        Template = CodeManagement.GetTemplate("Database\SQL Server 2000\Stored Procedures\Search.sql")

        ' Search placeholders: {0} procedure name, {1} parameters, {2} filters, {3} DatabaseName,
        ' {4} empty, {5} table, {6} selected columns. With no searchable columns, {1} and {2} are
        ' empty.
        Template = String.Format(Template, Me.StoredProcedures(StoredProcedureTypes.Search).Name, ExtendedProperty, ExtendedPropertySearch, DatabaseName, "", Me.Name, SelectColumns)

        If SingleFileName = "" Then
            Save(Template, Me.Database.OutputPath & "\" & Me.StoredProcedures(StoredProcedureTypes.Search).Name & ".sql", Me.Database.Project.VSDatabaseProject, Me.Database.Project.VSDatabaseProject.SourceControl.Project & "/Create Scripts/" & Me.StoredProcedures(StoredProcedureTypes.Search).Name & ".sql")
        Else
            Append(Template & vbCrLf & vbCrLf, SingleFileName, Me.Database.Project.VSDatabaseProject, Me.Database.Project.VSDatabaseProject.SourceControl.Project & "/" & SingleFileName)
        End If

        If Me.ConnectionString <> "" Then ExecuteSql(Template, Me.ConnectionString)
    End Sub

    Public Function GetSPParameter(ByVal Column As Column, Optional ByVal bNullable As Boolean = False, Optional ByVal bOutput As Boolean = False) As String
        Dim ParameterText As String
        ParameterText = ParameterText & vbTab & vbTab & "@" & CleanName(Column.Name, Languages.VBNet) & " " & Column.DataType
        If Column.DataType.ToLower = "varchar" Or Column.DataType.ToLower = "nvarchar" Or Column.DataType.ToLower = "char" Or Column.DataType.ToLower = "nchar" Then
            ParameterText = ParameterText & "(" & Column.Size & ")"
        ElseIf Column.DataType.ToLower = "decimal" Or Column.DataType.ToLower = "dec" Or Column.DataType.ToLower = "numeric" Then
            ParameterText = ParameterText & "(" & Column.Precision & ", " & Column.Scale & ")"
        End If
        If bNullable = True Then ParameterText = ParameterText & " = Null"
        If bOutput = True Then ParameterText = ParameterText & " Output"

        Return ParameterText
    End Function

    Public Function GetSPWhereUnit(ByVal Column As Column, Optional ByVal bNullable As Boolean = False, Optional ByVal bLike As Boolean = False) As String
        Dim WhereClause As String
        If bNullable = True Then WhereClause = WhereClause & "(@" & CleanName(Column.Name, Languages.VBNet) & " Is Null Or "
        WhereClause = WhereClause & "[" & Column.Name & "]"
        If bLike = True And Column.VBType = "String" Then
            WhereClause = WhereClause & " LIKE @" & CleanName(Column.Name, Languages.VBNet)
        Else
            WhereClause = WhereClause & " = @" & CleanName(Column.Name, Languages.VBNet)
        End If
        WhereClause = WhereClause & ")"

        Return WhereClause
    End Function

    ''' <summary>
    ''' Builds a script header that selects DatabaseName and drops the named procedure from the
    ''' given owner, dbo by default, if it exists. The header puts the description inside a block
    ''' comment.
    ''' </summary>
    Private Function ProcedureHeader(ByVal ProcedureName As String, Optional ByVal ProcedureOwner As String = "dbo", Optional ByVal Description As String = "") As String
        Dim Header As String
        Header = "SET NOCOUNT ON" & vbCrLf
        Header = Header & "GO" & vbCrLf
        Header = Header & "USE [" & DatabaseName & "]" & vbCrLf
        Header = Header & "GO" & vbCrLf & vbCrLf
        Header = Header & "-- ========================================================================================================" & vbCrLf
        Header = Header & "-- Stored Procedures Generated For Table:  " & Me.Name & vbCrLf
        Header = Header & "   GO" & vbCrLf
        Header = Header & "/*" & vbCrLf
        Header = Header & Description & vbCrLf
        Header = Header & "*/" & vbCrLf
        Header = Header & "if exists (select * from dbo.sysobjects where id = object_id(N'[" & ProcedureOwner & "].[" & ProcedureName & "]') and OBJECTPROPERTY(id, N'IsProcedure') = 1) drop procedure [" & ProcedureOwner & "].[" & ProcedureName & "]" & vbCrLf
        Header = Header & "GO" & vbCrLf & vbCrLf
        Return Header
    End Function

    ''' <summary>
    ''' Builds an empty DataTable that has this table's column names, .NET types and primary key, by
    ''' reading schema only from the server. The connection must arrive closed, because it is opened
    ''' here, and it is closed again on every path. Any failure is logged to MessageLog and the
    ''' method returns Nothing.
    ''' </summary>
    Public Function GetDataSet(ByVal connection As SqlClient.SqlConnection, ByVal storedProcedure As StoredProcedure) As System.Data.DataTable
        Dim reader As SqlClient.SqlDataReader
        Dim returnDataTable As System.Data.DataTable

        Try
            ' Doubling "]" keeps a name with a closing bracket as one identifier. For example, a]b
            ' is written as [a]]b].
            Dim command As New SqlClient.SqlCommand("SELECT TOP 1 * FROM [" & Strings.Replace(Me.Name, "]", "]]") & "]", connection)
            Dim Counter As Int32
            Dim pkCounter As Integer
            Dim columnName As String
            Dim fieldType As Type
            Dim myPK() As DataColumn

            command.CommandType = CommandType.Text
            connection.Open()
            ' SchemaOnly returns column metadata without reading rows, so TOP 1 only limits the
            ' query text.
            reader = command.ExecuteReader(CommandBehavior.SchemaOnly)
            returnDataTable = New DataTable(storedProcedure.Table.Name)
            pkCounter = 0
            For Counter = 0 To reader.FieldCount - 1
                fieldType = reader.GetFieldType(Counter)
                columnName = reader.GetName(Counter)
                Try
                    returnDataTable.Columns.Add(columnName, fieldType)
                    ' Key columns are chosen by this table's Columns metadata, not by the server,
                    ' and are collected in column order for the PrimaryKey array.
                    If Columns.Item(columnName).IsPrimaryKey = True Then
                        ReDim Preserve myPK(pkCounter)
                        myPK(pkCounter) = returnDataTable.Columns.Item(columnName)
                        pkCounter = pkCounter + 1
                    End If
                Catch ex As Exception
                    ' When a column cannot be added, the result is discarded. Assigning PrimaryKey
                    ' below then fails on Nothing, the outer Catch logs the message, and the
                    ' method returns Nothing.
                    returnDataTable = Nothing
                    Exit For
                End Try
            Next
            returnDataTable.PrimaryKey = myPK
        Catch e As Exception
            MessageLog.Messages.Add("There was an error while attempting to generate the DataTable for table " & Me.Name)
        Finally
            If Not IsNothing(reader) Then reader.Close()
            connection.Close()
        End Try

        Return returnDataTable

    End Function

#End Region

#Region "Business Properties"

    ''' <summary>
    ''' Builds the business interface named "I" plus the class name in the Interfaces namespace. The
    ''' body holds the Properties template, each column's interface text, the interface text of
    ''' foreign keys that do not point back at this table, and the Methods template.
    ''' </summary>
    Public ReadOnly Property BusinessClassInterface() As String
        Get
            Dim InterfaceText, MethodsText As String
            Dim GenericText As String = CodeManagement.GetTemplate("Classes\VB .Net\Interfaces\IGeneric.vb")
            Dim PropertiesText As String = CodeManagement.GetTemplate("Classes\VB .Net\Interfaces\Properties.vb")
            MethodsText = CodeManagement.GetTemplate("Classes\VB .Net\Interfaces\Methods.vb")

            For Each column As Column In Me.Columns
                PropertiesText &= column.BusinessClassInterface
            Next

            For Each foreignKey As ForeignKey In Me.ForeignKeys
                If foreignKey.ForeignTable.Name <> Me.Name Then
                    PropertiesText = PropertiesText & foreignKey.BusinessClassInterface(Me)
                End If
            Next

            InterfaceText = PropertiesText & vbCrLf & vbCrLf & MethodsText
            GenericText = String.Format(GenericText, Me.Database.Project.BusinessNamespace & ".Interfaces", "I" & ClassName, InterfaceText)
            Return GenericText
        End Get
    End Property

    ''' <summary>
    ''' Builds the collection interface with two Search signatures. One takes a parameter per
    ''' column, except children of link tables. The other takes a query object.
    ''' </summary>
    Public ReadOnly Property BusinessCollectionInterface() As String
        Get
            Dim GenericText As String = CodeManagement.GetTemplate("Classes\VB .Net\Interfaces\IGeneric.vb")
            Dim Parameters, MethodsText As String

            For Each column As Column In Me.Columns
                If Not column.IsChild Or (column.IsChild AndAlso column.ParentTable.IsCollection = False) Then
                    If Parameters <> "" Then Parameters &= ", "
                    Parameters = Parameters & "Optional [" & column.PropertyName.Substring(0, 1).ToLower & column.PropertyName.Substring(1) & "] As "
                    ' String, Guid and Boolean parameters are Strings defaulting to "". A Date
                    ' defaults to #12:00:00 AM#, and every other type defaults to Nothing. The
                    ' list matches BusinessSimpleSearch, so the interface and its implementation
                    ' stay in step.
                    If column.VBType = "String" Or column.VBType = "Guid" Or column.VBType = "Boolean" Then
                        Parameters &= "String = """""
                    Else
                        Parameters &= column.VBType
                        If column.VBType = "Date" Then
                            Parameters &= " = #12:00:00 AM#"
                        Else
                            Parameters &= " = Nothing"
                        End If
                    End If
                End If
            Next

            MethodsText = vbTab & vbTab & "Function Search(" & Parameters & ") As " & CollectionName & vbCrLf & vbCrLf
            MethodsText = MethodsText & vbTab & vbTab & "Function Search(query As Object) As " & CollectionName & vbCrLf
            GenericText = String.Format(GenericText, Me.Database.Project.BusinessNamespace & ".Interfaces", "I" & CollectionName, MethodsText)
            Return GenericText
        End Get
    End Property

    ''' <summary>
    ''' One public member per column, then one per foreign key that does not point back at this
    ''' table. Each member is followed by a blank line.
    ''' </summary>
    Public ReadOnly Property BusinessPublicProperties() As String
        Get
            Dim PropertiesText As String

            For Each column As Column In Me.Columns
                PropertiesText = PropertiesText & column.BusinessPublicProperty & vbCrLf & vbCrLf
            Next

            For Each foreignKey As ForeignKey In Me.ForeignKeys
                If foreignKey.ForeignTable.Name <> Me.Name Then
                    PropertiesText = PropertiesText & foreignKey.BusinessPublicProperty(Me) & vbCrLf & vbCrLf
                End If
            Next

            Return PropertiesText
        End Get
    End Property

    ''' <summary>
    ''' Same selection as the public members, with a single line break after each.
    ''' </summary>
    Public ReadOnly Property BusinessPrivateProperties() As String
        Get
            Dim PropertiesText As String

            For Each column As Column In Me.Columns
                PropertiesText = PropertiesText & column.BusinessPrivateProperty & vbCrLf
            Next

            For Each foreignKey As ForeignKey In Me.ForeignKeys
                If foreignKey.ForeignTable.Name <> Me.Name Then
                    PropertiesText = PropertiesText & foreignKey.BusinessPrivateProperty(Me) & vbCrLf
                End If
            Next

            Return PropertiesText
        End Get
    End Property

    ''' <summary>
    ''' Builds the simple Search method with the same parameter list as the collection interface.
    ''' When reading the property, it also writes that list into an existing business collection
    ''' file at its "SearchParameters" marker, so each read can change a file on disk.
    ''' </summary>
    Public ReadOnly Property BusinessSimpleSearch() As String
        Get
            Dim Parameters, SearchText As String

            For Each column As Column In Me.Columns
                If Not column.IsChild Or (column.IsChild AndAlso column.ParentTable.IsCollection = False) Then
                    If Parameters <> "" Then Parameters &= ", "
                    Parameters = Parameters & "Optional [" & column.PropertyName.Substring(0, 1).ToLower & column.PropertyName.Substring(1) & "] As "
                    If column.VBType = "String" Or column.VBType = "Guid" Or column.VBType = "Boolean" Then
                        Parameters &= "String = """""
                    Else
                        Parameters &= column.VBType
                        If column.VBType = "Date" Then
                            Parameters &= " = #12:00:00 AM#"
                        Else
                            Parameters &= " = Nothing"
                        End If
                    End If
                End If
            Next

            If System.IO.File.Exists(Me.Database.Project.BusinessOutput & "\" & CollectionName & ".vb") Then
                CodeManagement.Insert(Parameters, Me.Database.Project.BusinessOutput & "\" & CollectionName & ".vb", "", "SearchParameters")
            End If

            SearchText = vbTab & vbTab & "Public Overridable Function Search(" & Parameters & ") As " & CollectionName & " Implements " & Me.Database.Project.BusinessNamespace & ".Interfaces.I" & CollectionName & ".Search" & vbCrLf
            SearchText &= vbTab & vbTab & "End Function"
            Return SearchText
        End Get
    End Property

    ''' <summary>
    ''' The query-object overload that implements the second Search of the collection interface.
    ''' </summary>
    Public ReadOnly Property BusinessAdvancedSearch() As String
        Get
            Dim SearchText As String
            SearchText = SearchText & vbTab & vbTab & "Public Overridable Function Search(query As Object) As " & CollectionName & " Implements " & Me.Database.Project.BusinessNamespace & ".Interfaces.I" & CollectionName & ".Search" & vbCrLf
            SearchText &= vbTab & vbTab & "End Function" & vbCrLf & vbCrLf
            Return SearchText
        End Get
    End Property

    ''' <summary>
    ''' Joins the business property text of each foreign key, except keys whose foreign table is
    ''' this table.
    ''' </summary>
    Public ReadOnly Property BusinessForeignKeys() As String
        Get
            Dim ForeignKeysText As String

            For Each foreignKey As ForeignKey In Me.ForeignKeys
                If foreignKey.ForeignTable.Name <> Me.Name Then
                    ForeignKeysText = ForeignKeysText & foreignKey.BusinessProperty(Me) & vbCrLf
                End If
            Next

            Return ForeignKeysText
        End Get
    End Property

    ''' <summary>
    ''' For each column with a parent table, collects its business object text. If the business
    ''' class file already exists for the project language, it also inserts the text there: into
    ''' ClassName.vb at the "Property" marker, or into ClassName.cs at "public new". The foreign-key
    ''' part then applies the same skipping rule as the adapter fields in GenerateClass.
    ''' </summary>
    Public ReadOnly Property BusinessObjects() As String
        Get
            Dim ObjectsText As String
            Dim existingKeys As ForeignKeys

            For Each column As Column In Me.Columns
                If Not IsNothing(column.ParentTable) Then
                    ObjectsText = ObjectsText & column.BusinessObject & vbCrLf & vbCrLf
                    If Me.Database.Project.ClassLanguage = Languages.VBNet Then
                        If System.IO.File.Exists(Me.Database.Project.BusinessOutput & "\" & ClassName & ".vb") Then
                            CodeManagement.Insert(column.BusinessObject, Me.Database.Project.BusinessOutput & "\" & ClassName & ".vb", column.PropertyName, "Property")
                        End If
                    ElseIf System.IO.File.Exists(Me.Database.Project.BusinessOutput & "\" & ClassName & ".cs") Then
                        CodeManagement.Insert(column.BusinessObject, Me.Database.Project.BusinessOutput & "\" & ClassName & ".cs", column.PropertyName, "public new")
                    End If
                End If
            Next

            existingKeys = New ForeignKeys
            For Each foreignKey As ForeignKey In Me.ForeignKeys
                Dim Found As Boolean = False
                For Each column As Column In Me.Columns
                    If Me.Name = foreignKey.ForeignTable.Name Then
                        Found = True
                        Exit For
                    End If
                Next
                For Each existingForeignKey As ForeignKey In existingKeys
                    If existingForeignKey.Name = foreignKey.Name Or existingForeignKey.ForeignTable.Name = foreignKey.ForeignTable.Name Then
                        Found = True
                    End If
                Next
                If Found = False Then
                    If foreignKey.ForeignTable.IsCollection = False Then
                        If Found = False Then
                            ' For a non-link foreign table, only keys where this table is the
                            ' referenced one produce an object text. That text is built from the
                            ' foreign table toward this one.
                            If foreignKey.PrimaryTable.Name = Me.Name Then
                                ObjectsText = ObjectsText & foreignKey.BusinessObject(foreignKey.ForeignTable, foreignKey.PrimaryTable, True) & vbCrLf & vbCrLf
                            End If
                        End If
                    Else
                        ' For a link table, the object is built toward the far table, found as the
                        ' first key column whose parent is not this table. Nothing is produced
                        ' when no such column exists.
                        Dim primaryKeyColumn As Column
                        Dim primaryTable As Table = Nothing
                        primaryKeyColumn = Nothing
                        For Each primaryKeyColumn In foreignKey.ForeignTable.Columns
                            If primaryKeyColumn.IsPrimaryKey And Not IsNothing(primaryKeyColumn.ParentTable) AndAlso primaryKeyColumn.ParentTable.Name <> Me.Name Then
                                primaryTable = primaryKeyColumn.ParentTable
                                Exit For
                            End If
                        Next
                        If Not IsNothing(primaryTable) Then
                            For Each column As Column In Me.Columns
                                If Me.Name = primaryTable.Name Then
                                    Found = True
                                End If
                            Next
                        End If
                        If Not Found AndAlso Not IsNothing(primaryTable) Then
                            ObjectsText &= vbTab
                            ObjectsText = ObjectsText & foreignKey.BusinessObject(primaryTable, Me, True) & vbCrLf & vbCrLf
                        End If
                    End If
                    existingKeys.Add(foreignKey)
                End If
            Next

            Return ObjectsText
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Maps exactly the column name "Text" to "_Text" and returns every other name unchanged. The
    ''' comparison is case-sensitive, so "text" passes through as is.
    ''' </summary>
    Private Function DataSetName(ByVal name As String) As String
        If name = "Text" Then
            Return "_Text"
        Else
            Return name
        End If
    End Function

End Class
#End Region
