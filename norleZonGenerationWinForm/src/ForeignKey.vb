''' <summary>
''' Describes a relationship between a primary and a foreign table and emits business-layer source
''' text from it. Each property takes the table currently being generated and first works out which
''' name the relationship shows from that side. From the primary side, that is the foreign table's
''' collection name, or for a collection foreign table, the table named by its first key column that
''' points elsewhere. From the foreign side, it is the primary table's collection or class name.
''' That name then fills an interface line, a hand-built property, a private field or a file
''' template, and BusinessObject also edits generated files on disk.
''' </summary>
Public Class ForeignKey
    Public PrimaryTable As Table
    Public ForeignTable As Table
    Public KeyColumn As Column
    Public ReferenceColumn As Column
    Public Name As String
    Public IsParentChildRelationship As Boolean = False

    ''' <summary>
    ''' Default property, so fk(tbl) returns this: one interface member line, two tabs then
    ''' "ReadOnly Property X As X", where X is the resolved name used as both the property name and
    ''' the type. Example: with PrimaryTable Customer, a non-collection ForeignTable Order, and tbl
    ''' = Customer, X is Order's CollectionName.
    ''' </summary>
    Default Public ReadOnly Property BusinessClassInterface(ByVal table As Table) As Object
        Get

            Dim Text As String
            Dim Name As String
            Dim Variable As String
            Dim NewReadOnly As String = "ReadOnly "

            ' Compared by Name, not by reference, so any Table object carrying the primary table's
            ' name takes this branch.
            If table.Name = PrimaryTable.Name Then

                If Not ForeignTable.IsCollection Then
                    Name = ForeignTable.CollectionName
                Else
                    ' A collection foreign table is treated as a link table: take the first
                    ' primary-key column whose ParentTable is set and is not the table being
                    ' generated. If none matches, Name stays Nothing and the emitted names come
                    ' out blank.
                    For Each col As Column In ForeignTable.Columns
                        If col.IsPrimaryKey AndAlso Not IsNothing(col.ParentTable) AndAlso col.ParentTable.Name <> table.Name Then
                            Name = col.ParentTable.Name
                            Exit For
                        End If
                    Next
                End If
                Variable = Name

            Else
                If PrimaryTable.IsCollection Then
                    Name = PrimaryTable.CollectionName
                Else
                    Name = PrimaryTable.ClassName
                End If
                Variable = Name
            End If

            Text = Text & _
                    vbTab & vbTab & NewReadOnly & "Property " & Variable & " As " & Name & vbCrLf

            Return (Text)

        End Get
    End Property


    ''' <summary>
    ''' Builds the class property that implements the member from BusinessClassInterface. The name
    ''' resolves the same way, the Implements clause targets
    ''' &lt;BusinessNamespace&gt;.Interfaces.I&lt;ClassName&gt;.&lt;name&gt;, and the getter returns
    ''' the field _&lt;name&gt; declared by BusinessPrivateProperty.
    ''' </summary>
    Public ReadOnly Property BusinessPublicProperty(ByVal table As Table) As String
        Get

            Dim Text As String
            Dim Name As String
            Dim Variable As String
            Dim NewReadOnly As String = "ReadOnly "

            If table.Name = PrimaryTable.Name Then

                If Not ForeignTable.IsCollection Then
                    Name = ForeignTable.CollectionName
                Else
                    For Each col As Column In ForeignTable.Columns
                        If col.IsPrimaryKey AndAlso Not IsNothing(col.ParentTable) AndAlso col.ParentTable.Name <> table.Name Then
                            Name = col.ParentTable.Name
                            Exit For
                        End If
                    Next
                    NewReadOnly = "ReadOnly "
                End If
                Variable = Name

            Else

                If PrimaryTable.IsCollection Then
                    Name = PrimaryTable.CollectionName
                Else
                    Name = PrimaryTable.ClassName
                End If
                Variable = Name
            End If


            Text = Text & _
                    vbTab & vbTab & "Public " & NewReadOnly & "Shadows Property " & Variable & "() As " & Name & " Implements " & table.Database.Project.BusinessNamespace & ".Interfaces.I" & table.ClassName & "." & Variable & vbCrLf

            Text = Text & _
                    vbTab & vbTab & vbTab & "Get" & vbCrLf
            Text = Text & _
                    vbTab & vbTab & vbTab & vbTab & "Return(_" & Variable & ")" & vbCrLf
            Text = Text & _
                    vbTab & vbTab & vbTab & "End Get" & vbCrLf

            ' The Set block is written only when NewReadOnly holds something other than "ReadOnly
            ' "; both assignments above store exactly that value.
            If NewReadOnly <> "ReadOnly " Then

                Text = Text & _
                        vbTab & vbTab & vbTab & "Set(ByVal Value As " & Name & ")" & vbCrLf
                Text = Text & _
                        vbTab & vbTab & vbTab & vbTab & "_" & Variable & " = Value" & vbCrLf
                Text = Text & _
                        vbTab & vbTab & vbTab & "End Set" & vbCrLf
            End If

            Text = Text & _
                    vbTab & vbTab & "End Property"

            Return (Text)

        End Get
    End Property


    ''' <summary>
    ''' Declares the backing field as "Private _X As New X" with no trailing line break, so the
    ''' caller joins the lines. The branch test is inverted compared with the other properties but
    ''' picks the same name.
    ''' </summary>
    Public ReadOnly Property BusinessPrivateProperty(ByVal table As Table) As String
        Get

            Dim Text As String
            Dim Name As String
            Dim Variable As String

            If table.Name = PrimaryTable.Name Then

                If ForeignTable.IsCollection Then

                    For Each col As Column In ForeignTable.Columns
                        If col.IsPrimaryKey AndAlso Not IsNothing(col.ParentTable) AndAlso col.ParentTable.Name <> table.Name Then
                            Name = col.ParentTable.Name
                            Exit For
                        End If
                    Next
                Else
                    Name = ForeignTable.CollectionName
                End If
                Variable = Name
            Else
                If PrimaryTable.IsCollection Then
                    Name = PrimaryTable.CollectionName
                Else
                    Name = PrimaryTable.ClassName
                End If
                Variable = Name
            End If

            Text = Text & _
                    vbTab & vbTab & "Private _" & Variable & " As New "
            Text = Text & Name

            Return (Text)
        End Get
    End Property

    ''' <summary>
    ''' Fills the NewCollection template for the project's language, with {0} as the variable name
    ''' and {1} as the type name. When PrimaryTable is a collection the block is skipped and the
    ''' getter returns Nothing.
    ''' </summary>
    Public ReadOnly Property BusinessProperty(ByVal table As Table) As String
        Get

            If Not PrimaryTable.IsCollection Then

                Dim IsExtended As Boolean
                Dim Name As String
                Dim VariableName As String
                Dim Template As String

                If PrimaryTable.Database.Project.ClassLanguage = Languages.VBNet Then
                    Template = CodeManagement.GetTemplate("Classes\VB .Net\Business\Properties\NewCollection.vb")
                Else
                    Template = CodeManagement.GetTemplate("Classes\CSharp\Business\Properties\NewCollection.cs")

                End If

                If table.Name = PrimaryTable.Name Then

                    If ForeignTable.IsCollection Then
                        IsExtended = True
                        For Each col As Column In ForeignTable.Columns
                            If col.IsPrimaryKey AndAlso Not IsNothing(col.ParentTable) AndAlso col.ParentTable.Name <> table.Name Then
                                Name = col.ParentTable.Name
                                Exit For
                            End If
                        Next
                    Else
                        Name = ForeignTable.CollectionName
                    End If
                    VariableName = Name
                Else
                    ' The outer check already excludes a collection PrimaryTable, so here Name
                    ' resolves to PrimaryTable.ClassName.
                    If PrimaryTable.IsCollection Then
                        Name = PrimaryTable.CollectionName
                    Else
                        Name = PrimaryTable.ClassName

                    End If
                    VariableName = Name
                End If

                Return (String.Format(Template, VariableName, Name))
            End If

        End Get
    End Property

    ''' <summary>
    ''' Fills the Collection template with the table's class name, or with its collection name when
    ''' isCollection is True. In the collection case with a foreignTable given, each read also edits
    ''' that table's business file in BusinessOutput if the file exists, so reading this property
    ''' writes to disk.
    ''' </summary>
    Public ReadOnly Property BusinessObject(ByVal table As Table, Optional ByVal foreignTable As Table = Nothing, Optional ByVal isCollection As Boolean = False) As String
        Get

            Dim Template As String
            If PrimaryTable.Database.Project.ClassLanguage = Languages.VBNet Then
                Template = CodeManagement.GetTemplate("Classes\VB .Net\Business\Properties\Collection.vb")

            ElseIf PrimaryTable.Database.Project.ClassLanguage = Languages.CSharp Then
                Template = CodeManagement.GetTemplate("Classes\CSharp\Business\Properties\Collection.cs")
            End If

            If Not isCollection Then
                Return (String.Format(Template, table.ClassName, table.ClassName))
            Else
                Dim Code As String = String.Format(Template, table.CollectionName, table.CollectionName)
                If Not IsNothing(foreignTable) Then
                    If PrimaryTable.Database.Project.ClassLanguage = Languages.VBNet Then

                        ' For VB, the file's exact type check on the inherited collection is first
                        ' loosened to a namespace comparison. The code is then passed to
                        ' CodeManagement.Insert with the collection name and the marker
                        ' "Property".
                        If IO.File.Exists(PrimaryTable.Database.Project.BusinessOutput & "\" & foreignTable.ClassName & ".vb") Then

                            Dim FindValue As String = String.Format("OrElse Not MyBase.{0}.GetType() Is Me.GetType()", table.CollectionName)
                            Dim ReplaceValue As String = String.Format("OrElse MyBase.{0}.GetType().Namespace <> Me.GetType().Namespace", table.CollectionName)

                            CodeManagement.Replace(PrimaryTable.Database.Project.BusinessOutput & "\" & foreignTable.ClassName & ".vb", FindValue, ReplaceValue)
                            CodeManagement.Insert(Code, PrimaryTable.Database.Project.BusinessOutput & "\" & foreignTable.ClassName & ".vb", table.CollectionName, "Property")
                        End If
                    Else
                        ' C# files get no text replacement; Insert receives the marker "public
                        ' new" instead.
                        If IO.File.Exists(PrimaryTable.Database.Project.BusinessOutput & "\" & foreignTable.ClassName & ".cs") Then
                            CodeManagement.Insert(Code, PrimaryTable.Database.Project.BusinessOutput & "\" & foreignTable.ClassName & ".cs", table.CollectionName, "public new")
                        End If
                    End If
                End If
                Return Code
            End If

        End Get
    End Property


End Class

''' <summary>
''' ArrayList of ForeignKey; this Add overload only narrows the parameter type and returns the index
''' from ArrayList.Add.
''' </summary>
Public Class ForeignKeys
    Inherits ArrayList

    Public Overloads Function Add(ByRef item As ForeignKey) As Integer
        Return (MyBase.Add(item))
    End Function

End Class
