' Holds one database's connection settings, output options and table list, loads them from an XML
' node, and generates business-layer class and collection source files from those tables. Fill has
' to run before GenerateBusiness, because Fill sets Project, and the generator reads the class
' language, output paths, namespaces and Visual Studio project from it. GenerateBusiness passes
' straight to GenerateBusinessClasses. That method opens the business project, writes or updates a
' class file and a collection file for each selected table, registers them, rewrites
' ActivatorTypes, closes the project and returns the joined text of the files it wrote. IsChanged
' combines this object's own flag with each table's flag.
Imports System.IO

Public Class Database

#Region " Variables "

    ''' <summary>
    ''' Fill adds to this in the order of the Table child nodes, and GenerateBusinessClasses walks
    ''' it in that order, so the returned text and the ActivatorTypes entries follow the XML order.
    ''' </summary>
    Public Tables As New Tables

    Public OutputPath As String
    Public DatabaseProject As String

    Private _Server As String
    Public Catalog As String
    Private _AuthenticationMethod As String
    Public Username As String
    Public Password As String

    ''' <summary>
    ''' These defaults hold until Fill reads the Language and DatabaseType attributes. DatabaseType
    ''' also decides whether AuthenticationMethod falls back to "Windows".
    ''' </summary>
    Public Language As SPLanguages = SPLanguages.TSQL
    Public DatabaseType As Databases = Databases.SQLServer2000

    Public DataMultipleFiles As Boolean = True
    Public BusinessMultipleFiles As Boolean = False
    Public SingleFile As Boolean = False
    Public Filename As String = ""

    ''' <summary>
    ''' Fill sets "One File" whenever a SingleFile attribute is present, and otherwise reads the
    ''' OutputFormat attribute.
    ''' </summary>
    Public OutputFormat As String = "One File"

    ''' <summary>
    ''' Set only by Fill. GenerateBusinessClasses dereferences it throughout, so calling that method
    ''' before Fill raises a NullReferenceException.
    ''' </summary>
    Public Project As Project

    Private _IsChanged As Boolean = False

#End Region

    ''' <summary>
    ''' Get returns True if this object's flag or any table's flag is set. Set writes the same value
    ''' to this object and to every table now in Tables, so setting False clears the whole tree,
    ''' while tables added later keep their own flags.
    ''' </summary>
    Public Property IsChanged() As Boolean
        Get
            If _IsChanged = True Then Return True
            Dim T As Table
            For Each T In Tables
                If T.IsChanged = True Then Return True
            Next
            Return False
        End Get
        Set(ByVal Value As Boolean)
            Dim T As Table
            _IsChanged = Value
            For Each T In Tables
                T.IsChanged = Value
            Next
        End Set
    End Property

    Public Property AuthenticationMethod() As String
        Get
            ' An unset or empty value reads as "Windows" unless the type is Oracle. The default is
            ' written back into the field, so it sticks even if DatabaseType later becomes Oracle.
            If _AuthenticationMethod = "" AndAlso Not Me.DatabaseType = Databases.Oracle Then _AuthenticationMethod = "Windows"
            Return _AuthenticationMethod
        End Get
        Set(ByVal Value As String)
            _AuthenticationMethod = Value
        End Set
    End Property

    Public Property Server() As String
        Get
            Return _Server
        End Get
        Set(ByVal Value As String)
            _Server = Value
            ' "." is stored as "(local)"; any other value is stored as given.
            If _Server = "." Then _Server = "(local)"
        End Set
    End Property

#Region " Functions "

    ''' <summary>
    ''' Language, DatabaseType, Server, Catalog, AuthenticationMethod and Username are required: a
    ''' missing attribute makes Attributes(...) return Nothing, and .Value then throws. OutputPath,
    ''' Project, OutputFormat and Filename are wrapped in empty catches, so when they are missing
    ''' the earlier values stay.
    ''' </summary>
    Public Function Fill(ByRef xmlNode As Xml.XmlNode, ByRef project As Project)
        Dim pLanguage As String

        Me.Project = project

        ' The comparison ignores case, and any value other than T-SQL selects PLSQL, including an
        ' unknown or misspelled one.
        pLanguage = xmlNode.Attributes("Language").Value.ToUpper
        If pLanguage = "T-SQL" Then
            Me.Language = SPLanguages.TSQL
        Else
            Me.Language = SPLanguages.PLSQL
        End If

        ' Values that match none of the three SQL Server names fall through to Oracle.
        pLanguage = xmlNode.Attributes("DatabaseType").Value.ToUpper
        If pLanguage = "SQL SERVER 2000" Then
            Me.DatabaseType = Databases.SQLServer2000
        ElseIf pLanguage = "SQL SERVER 7.0" Then
            Me.DatabaseType = Databases.SQLServer7
        ElseIf pLanguage = "MSDE" Then
            Me.DatabaseType = Databases.MSDE
        Else
            Me.DatabaseType = Databases.Oracle
        End If

        Me.Server = xmlNode.Attributes("Server").Value
        Me.Catalog = xmlNode.Attributes("Catalog").Value
        ' DatabaseType is already loaded at this point, so if this assigns "" the getter's Windows
        ' default is based on the type just read.
        Me.AuthenticationMethod = xmlNode.Attributes("AuthenticationMethod").Value
        Me.Username = xmlNode.Attributes("Username").Value
        Me.Password = xmlNode.Attributes("Password").Value

        Try
            Me.OutputPath = xmlNode.Attributes("OutputPath").Value
        Catch ex As Exception
        End Try

        Try
            Me.DatabaseProject = xmlNode.Attributes("Project").Value
        Catch ex As Exception

        End Try

        ' If OutputFormat is missing, the inner catch swallows the error and Filename is still
        ' read. If Filename is missing, the outer catch swallows that error.
        Try
            Try

                ' Only the presence of SingleFile counts, not its value. For example,
                ' SingleFile="False" still yields "One File".
                If Not IsNothing(xmlNode.Attributes("SingleFile")) Then
                    OutputFormat = "One File"
                Else
                    Me.OutputFormat = xmlNode.Attributes("OutputFormat").Value
                End If
            Catch ex As Exception

            End Try
            Me.Filename = xmlNode.Attributes("Filename").Value

        Catch ex As Exception
        End Try

        Dim tXMLNode As Xml.XmlNode
        ' Only children named "Table" are loaded; other child nodes are ignored.
        For Each tXMLNode In xmlNode.ChildNodes
            If tXMLNode.Name = "Table" Then
                Dim tTable As New Table
                ' These five attributes are required on every Table node; a missing one throws out
                ' of Fill.
                tTable.Name = tXMLNode.Attributes("Name").Value
                tTable.ClassName = tXMLNode.Attributes("ClassName").Value
                tTable.CollectionName = tXMLNode.Attributes("CollectionName").Value
                tTable.ParentClassName = tXMLNode.Attributes("ParentClassName").Value
                tTable.ParentCollectionName = tXMLNode.Attributes("ParentCollectionName").Value
                ' IsGenerated is optional. If it is present, its text must convert to Boolean (for
                ' example "True"), because a failed conversion here is not caught.
                If Not IsNothing(tXMLNode.Attributes("IsGenerated")) Then
                    tTable.IsGenerated = CType(tXMLNode.Attributes("IsGenerated").Value, Boolean)
                End If

                ' Generate is optional. If it is missing or not convertible, Create keeps the
                ' Table object's own default.
                Try
                    tTable.Create = CType(tXMLNode.Attributes("Generate").Value, Boolean)
                Catch ex As Exception
                End Try

                ' Type is required and compared without case. Views are always read-only and their
                ' ReadOnly attribute is ignored. Any other type must carry a Boolean ReadOnly
                ' attribute.
                If Not tXMLNode.Attributes("Type").Value.ToUpper = "VIEW" Then
                    tTable.IsView = False
                    tTable.IsReadOnly = CType(tXMLNode.Attributes("ReadOnly").Value, Boolean)
                Else
                    tTable.IsView = True
                    tTable.IsReadOnly = True
                End If

                Dim tXMLNodeChild As Xml.XmlNode
                ' Field children become columns in document order, each linked back to its table.
                ' StoredProcedure children do not add procedures; they rename and flag the table's
                ' existing procedure of the matching type.
                For Each tXMLNodeChild In tXMLNode.ChildNodes
                    If tXMLNodeChild.Name = "Field" Then
                        Dim tColumn As New Column
                        tColumn.Name = tXMLNodeChild.Attributes("Name").Value
                        tColumn.IsPrimaryKey = CType(tXMLNodeChild.Attributes("IsPrimaryKey").Value, Boolean)
                        tColumn.PropertyName = tXMLNodeChild.Attributes("PropertyName").Value

                        tColumn.Table = tTable
                        tTable.Columns.Add(tColumn)
                    ElseIf tXMLNodeChild.Name = "StoredProcedure" Then

                        Dim tSPType As String
                        Dim tSP As StoredProcedure = Nothing

                        If tXMLNodeChild.Attributes("Name").Value <> "" Then

                            ' The Type comparison is case-sensitive, so "select" matches no branch
                            ' and leaves tSP as Nothing.
                            tSPType = tXMLNodeChild.Attributes("Type").Value

                            If tSPType = "Select" Then
                                tSP = tTable.StoredProcedures(StoredProcedureTypes.Select)
                            ElseIf tSPType = "Insert" Then
                                tSP = tTable.StoredProcedures(StoredProcedureTypes.Insert)
                            ElseIf tSPType = "Update" Then
                                tSP = tTable.StoredProcedures(StoredProcedureTypes.Update)
                            ElseIf tSPType = "Delete" Then
                                tSP = tTable.StoredProcedures(StoredProcedureTypes.Delete)
                            ElseIf tSPType = "Search" Then
                                tSP = tTable.StoredProcedures(StoredProcedureTypes.Search)
                            End If

                            If Not IsNothing(tSP) Then tSP.Name = tXMLNodeChild.Attributes("Name").Value

                        End If

                        ' Generate is required on every StoredProcedure node. A node with no Name or
                        ' with a Type not listed above names no procedure and is passed over.
                        If Not IsNothing(tSP) AndAlso tXMLNodeChild.Attributes("Generate").Value <> "" Then
                            tSP.Generate = CType(tXMLNodeChild.Attributes("Generate").Value, Boolean)
                        End If
                    End If
                Next

                ' The back-reference is set once the columns and procedures are loaded.
                ' GenerateBusinessClasses later reaches Project through pTable.Database.
                tTable.Database = Me
                Me.Tables.Add(tTable)
            End If
        Next

    End Function

    ''' <summary>
    ''' Returns the text of every generated class and collection file, followed by
    ''' ActivatorTypes, each a .vb or .cs file after the class language.
    ''' </summary>
    Public Function GenerateBusiness(ByRef progress As ProgressBar, ByRef status As StatusBarPanel, Optional ByVal overwrite As Boolean = False) As String

        Return GenerateBusinessClasses(progress, status, overwrite)

    End Function

    ''' <summary>
    ''' For each table not marked as a collection, saves the class interface and collection
    ''' interface text under Interfaces\I&lt;name&gt;, using the class language's extension. A
    ''' language other than VBNet or CSharp writes nothing.
    ''' </summary>
    Private Sub GenerateBusinessInterfaces()

        Dim pTable As Table
        For Each pTable In Tables

            If pTable.IsCollection = False Then
                If Me.Project.ClassLanguage = Languages.VBNet Then
                    CodeManagement.Save(pTable.BusinessClassInterface, Me.Project.BusinessOutput & "\Interfaces\I" & pTable.ClassName & ".vb", True, True)
                    CodeManagement.Save(pTable.BusinessCollectionInterface, Me.Project.BusinessOutput & "\Interfaces\I" & pTable.CollectionName & ".vb", True, True)
                ElseIf Me.Project.ClassLanguage = Languages.CSharp Then
                    CodeManagement.Save(pTable.BusinessClassInterface, Me.Project.BusinessOutput & "\Interfaces\I" & pTable.ClassName & ".cs", True, True)
                    CodeManagement.Save(pTable.BusinessCollectionInterface, Me.Project.BusinessOutput & "\Interfaces\I" & pTable.CollectionName & ".cs", True, True)
                End If

            End If

        Next

    End Sub

    Private Function GenerateBusinessClasses(ByRef progress As ProgressBar, ByRef status As StatusBarPanel, Optional ByVal overwrite As Boolean = False) As String
        Dim pCode As String = ""
        Dim pTemplateActivators As String = ""
        Dim pTemplateClass As String = ""
        Dim pTemplateCollection As String = ""
        Dim pTemplateProperty As String = ""
        Dim pTemplatePropertyNew As String = ""
        Dim pProperties As String = ""
        Dim pExtension As String = ".vb"
        ' Format used for the ActivatorTypes right-hand side. For a class Customer it gives
        ' GetType([Customer]) in VB, and typeof(Customer); in C#, where the semicolon comes from
        ' the format itself.
        Dim pTypeOf As String = "GetType([{0}])"

        ' Any class language other than VBNet gets the C# templates.
        If Me.Project.ClassLanguage = Languages.VBNet Then
            pTemplateCollection = CodeManagement.GetTemplate("Classes\VB .Net\Business\Collection.vb")
            pTemplateClass = CodeManagement.GetTemplate("Classes\VB .Net\Business\Class.vb")
            pTemplatePropertyNew = CodeManagement.GetTemplate("Classes\VB .Net\Business\Properties\New.vb")
            pTemplateProperty = CodeManagement.GetTemplate("Classes\VB .Net\Business\Properties\NewID.vb")
            pTemplateActivators = CodeManagement.GetTemplate("Classes\VB .Net\Business\ActivatorTypes.vb")
        Else
            pTemplateCollection = CodeManagement.GetTemplate("Classes\CSharp\Business\Collection.cs")
            pTemplateClass = CodeManagement.GetTemplate("Classes\CSharp\Business\Class.cs")
            pTemplatePropertyNew = CodeManagement.GetTemplate("Classes\CSharp\Business\Properties\New.cs")
            pTemplateProperty = CodeManagement.GetTemplate("Classes\CSharp\Business\Properties\NewID.cs")
            pTemplateActivators = CodeManagement.GetTemplate("Classes\CSharp\Business\ActivatorTypes.cs")
            pExtension = ".cs"
            pTypeOf = "typeof({0});"
        End If

        ' The project stays open for the whole loop, because Save and AddClass below use it; Close
        ' is called after ActivatorTypes is written.
        Me.Project.VSBusinessLogicProject.Open()

        Dim pTable As Table
        Dim pSearchParameters As String
        Dim pParameterList As String
        Dim pTypeActivators As String = ""
        For Each pTable In Tables

            ' Tables with Create False or marked as collections get no files, but they still
            ' advance the progress step at the bottom of the loop.
            If pTable.Create = True AndAlso pTable.IsCollection = False Then

                Dim pForeignKeys As String = pTable.BusinessForeignKeys
                Dim pObjects As String = pTable.BusinessObjects
                pSearchParameters = ""
                pParameterList = ""

                If pTable.IsCollection = False Then
                    Dim pPrimary As String = ""
                    Dim pPrimarySearchList As String = ""
                    Dim pSearchList As String = ""
                    Dim pPrimaryList As String = ""
                    Dim pIndexed As String = ""
                    Dim pColumn As Column
                    Dim pType As String
                    Dim pName As String

                    ' Each searchable column goes into exactly one of three lists (primary key,
                    ' indexed, or other) and is also added to pParameterList. Columns that are not
                    ' searchable are left out everywhere.
                    For Each pColumn In pTable.Columns
                        If pColumn.IsSearchable = True Then
                            If pColumn.IsPrimaryKey = True Then

                                If Not pPrimary = "" Then
                                    pPrimary = pPrimary & ", "
                                    pPrimaryList = pPrimaryList & ", "
                                    pPrimarySearchList = pPrimarySearchList & ", "
                                End If

                                If pColumn.IsChild = False Then
                                    pType = pColumn.VBType
                                Else
                                    pType = pColumn.ParentTable.ClassName
                                End If


                                pName = pTable.GetParameter(pColumn, True, True, False, True)
                                pPrimarySearchList = "[" & pColumn.PropertyName.Substring(0, 1).ToLower() & pColumn.PropertyName.Substring(1) & "] As [" & pType & "]"
                                ' The first character is lowercased to form the argument name; for
                                ' example "CustomerID" becomes "customerID". Substring(0, 1)
                                ' throws if PropertyName is empty.
                                pPrimaryList = pColumn.PropertyName.Substring(0, 1).ToLower() & pColumn.PropertyName.Substring(1)
                                pPrimary = pPrimary & pName
                            ElseIf pColumn.IsIndexed = True Then
                                If Not pIndexed = "" Then pIndexed = pIndexed & ", "
                                pName = pTable.GetParameter(pColumn, True, True, False, True)
                                pIndexed = pIndexed & pName
                            Else
                                If Not pSearchList = "" Then
                                    pSearchList = pSearchList & ", "
                                End If
                                pName = pTable.GetParameter(pColumn, True, True, False, True)
                                pSearchList = pSearchList & pName
                            End If

                            If Not pParameterList = "" Then pParameterList = pParameterList & ", "
                            pName = pColumn.PropertyName.Substring(0, 1).ToLower() & pColumn.PropertyName.Substring(1)
                            ' Builds VB named-argument syntax; for example the column above adds
                            ' "customerID:=[customerID]".
                            pParameterList = pParameterList & pName & ":=[" & pName & "]"
                        End If
                    Next

                    ' With no arguments, Format still parses the template, so a literal brace in
                    ' it must be written doubled ("{{") or the call throws FormatException.
                    pProperties = String.Format(pTemplatePropertyNew)

                    If Not pPrimarySearchList = "" Then
                        pProperties = pProperties & String.Format(pTemplateProperty, pPrimarySearchList, pPrimaryList)
                    End If

                    ' Joins the lists in the order primary keys, indexed, others, putting ", "
                    ' only between non-empty parts. For example, primary "a", indexed "" and
                    ' others "c" give "a, c".
                    pSearchParameters = pPrimary
                    If Not pSearchParameters = "" And Not pIndexed = "" Then pSearchParameters = pSearchParameters & ", "
                    pSearchParameters = pSearchParameters & pIndexed

                    If Not pSearchParameters = "" And Not pSearchList = "" Then pSearchParameters = pSearchParameters & ", "
                    pSearchParameters = pSearchParameters & pSearchList

                    ' For a collection file that already exists, it is checked out and the new
                    ' text is inserted at its SearchParameters and SearchOverload markers, before
                    ' the Replace further down rewrites its generated region.
                    If File.Exists(Me.Project.BusinessOutput & "\" & pTable.CollectionName & pExtension) Then
                        Me.Project.VSBusinessLogicProject.SourceControl.Checkout(Me.Project.BusinessOutput & "\" & pTable.CollectionName & pExtension, pTable.CollectionName & pExtension)
                        CodeManagement.Insert(pSearchParameters, Me.Project.BusinessOutput & "\" & pTable.CollectionName & pExtension, "", "SearchParameters")
                        CodeManagement.Insert(pParameterList, Me.Project.BusinessOutput & "\" & pTable.CollectionName & pExtension, "", "SearchOverload")
                    End If

                End If

                ' The class file is written only when it is missing or overwrite is True, so a
                ' normal run leaves an existing class file untouched.
                If File.Exists(Me.Project.BusinessOutput & "\" & pTable.ClassName & pExtension) = False Or overwrite = True Then
                    CodeManagement.Save(String.Format(pTemplateClass, Me.Project.BusinessNamespace, pTable.ClassName, Me.Project.DataNamespace & "." & pTable.ClassName, pObjects & vbNewLine & vbNewLine & pProperties), Me.Project.BusinessOutput & "\" & pTable.ClassName & pExtension, Me.Project.VSBusinessLogicProject, Me.Project.VSBusinessLogicProject.SourceControl.Project & "/" & pTable.ClassName & pExtension)
                End If
                ' A new collection file (or overwrite) is written whole. Otherwise only the text
                ' between the "nGeneration 1.0 Generated Code" region line and "#End Region" is
                ' replaced.
                If File.Exists(Me.Project.BusinessOutput & "\" & pTable.CollectionName & pExtension) = False Or overwrite = True Then
                    CodeManagement.Save(String.Format(pTemplateCollection, Me.Project.BusinessNamespace, pTable.CollectionName, Me.Project.DataNamespace & "." & pTable.CollectionName, pTable.ClassName, pSearchParameters, pParameterList, Me.Project.DataNamespace), Me.Project.BusinessOutput & "\" & pTable.CollectionName & pExtension, Me.Project.VSBusinessLogicProject, Me.Project.VSBusinessLogicProject.SourceControl.Project & "/" & pTable.CollectionName & pExtension)
                Else
                    CodeManagement.Replace(String.Format(pTemplateCollection, Me.Project.BusinessNamespace, pTable.CollectionName, Me.Project.DataNamespace & "." & pTable.CollectionName, pTable.ClassName, pSearchParameters, pParameterList, Me.Project.DataNamespace), Me.Project.BusinessOutput & "\" & pTable.CollectionName & pExtension, "#Region "" nGeneration 1.0 Generated Code """, "#End Region", Me.Project.VSBusinessLogicProject, Me.Project.VSBusinessLogicProject.SourceControl.Project & "/" & pTable.CollectionName & pExtension)
                End If

                ' Each generated table adds two assignment lines, indented four tabs, which later
                ' fill the ActivatorTypes template.
                pTypeActivators = pTypeActivators & vbTab & vbTab & vbTab & vbTab & Me.Project.DataNamespace & ".Base.ActivatorTypes." & pTable.ClassName & " = " & String.Format(pTypeOf, pTable.ClassName) & vbNewLine
                pTypeActivators = pTypeActivators & vbTab & vbTab & vbTab & vbTab & Me.Project.DataNamespace & ".Base.ActivatorTypes." & pTable.CollectionName & " = " & String.Format(pTypeOf, pTable.CollectionName) & vbNewLine

                ' Both files are registered as Compile items in the business project.
                Me.Project.VSBusinessLogicProject.AddClass(pTable.ClassName & pExtension, "Code", "Compile", "", False, False, "", "")
                Me.Project.VSBusinessLogicProject.AddClass(pTable.CollectionName & pExtension, "Code", "Compile", "", False, False, "", "")

                ' The files are read back from disk after saving. For a class file that was not
                ' overwritten, the returned text is therefore the existing file.
                Dim pStreamReader As New System.IO.StreamReader(pTable.Database.Project.BusinessOutput & "\" & pTable.ClassName & pExtension)
                pCode &= vbNewLine & vbNewLine & pStreamReader.ReadToEnd
                pStreamReader.Close()

                pStreamReader = New System.IO.StreamReader(pTable.Database.Project.BusinessOutput & "\" & pTable.CollectionName & pExtension)
                pCode &= vbNewLine & vbNewLine & pStreamReader.ReadToEnd
                pStreamReader.Close()

            End If

            ' Called once per table, whether or not the table was generated, so the number of
            ' steps equals Tables.Count.
            Me.Project.Form.ShowStep(Nothing, 1)

        Next

        ' ActivatorTypes is rewritten on every run. It lists only the tables generated in this
        ' run.
        CodeManagement.Save(String.Format(pTemplateActivators, Me.Project.BusinessNamespace & ".Base", pTypeActivators), Me.Project.BusinessOutput & "\Base\ActivatorTypes" & pExtension, Me.Project.VSBusinessLogicProject, Me.Project.VSBusinessLogicProject.SourceControl.Project & "/Base/ActivatorTypes" & pExtension)

        ' The rewritten ActivatorTypes file is read back the same way and appended last.
        Dim pStreamReader2 As New System.IO.StreamReader(Me.Project.BusinessOutput & "\Base\ActivatorTypes" & pExtension)
        pCode &= vbNewLine & vbNewLine & pStreamReader2.ReadToEnd
        pStreamReader2.Close()

        Me.Project.VSBusinessLogicProject.AddClass("Base\ActivatorTypes" & pExtension, "Code", "Compile", "", False, False, "", "")

        Me.Project.VSBusinessLogicProject.Close()

        Return pCode

    End Function

    Public Shared Sub Analyze()

    End Sub

#End Region

End Class
