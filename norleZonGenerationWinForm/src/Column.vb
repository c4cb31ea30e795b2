' Describes one database column read from a schema and turns it into the names, types and code
' text used for a generated VB.NET business class. The raw SQL Server type in DataType drives
' VBType, SQLDataType, IsNumber and IsSearchable, while Name feeds the lazily built PropertyName,
' from which ParameterName and every generated code snippet are derived. Foreign-key links are
' kept in IsChild, ParentTable and ParentColumn. When IsChild is set, the property name and the
' snippets use the parent table's ClassName or CollectionName, so ParentTable must be assigned
' first. Table, and through it the database's Project, must be set before PropertyName is read for
' a child column or BusinessPublicProperty is called.
Option Strict Off
Imports System.Text.RegularExpressions
Imports System.Data.SqlClient
Imports System.Data.SqlDbType

Public Class Column
    Public ID As Integer

#Region "    Member Variables    "

    Private _Name As String
    Public IsPrimaryKey As Boolean = False
    Public DataType As String
    Public Size As Integer
    Public Precision As Integer
    Public Scale As Integer
    Public Nullable As Boolean = False
    Public IsIdentity As Boolean = False
    Public IsRowGuid As Boolean = False
    Public DefaultValue As Object
    Public IsIndexed As Boolean = False
    Private _IsUnique As Boolean = False
    ''' <summary>
    ''' When IsChild is True, PropertyName and the Business properties dereference ParentTable, so
    ''' it must be set along with the flag.
    ''' </summary>
    Public IsChild As Boolean = False
    Public IsParent As Boolean = False
    Public ParentTable As Table
    Public ParentColumn As Column
    ''' <summary>
    ''' Each instance starts with its own empty ChildTables, ChildColumns and SiblingUniqueIndex
    ''' lists.
    ''' </summary>
    Public ChildTables As New Tables
    Public ChildColumns As New Columns
    Public Table As Table
    Public SiblingUniqueIndex As New Columns
    ''' <summary>
    ''' An empty value means the property name has not been derived yet, and PropertyName rebuilds
    ''' it from Name while it stays empty.
    ''' </summary>
    Private _PropertyName As String = ""
    Public IsFKChild As Boolean = False
    Public IsNew As Boolean = False
    Public IsComputed As Boolean = False
    Private _IsChanged As Boolean = False
#End Region

#Region "    Public Properties    "

    Public Property IsChanged() As Boolean
        Get
            Return _IsChanged
        End Get
        Set(ByVal Value As Boolean)
            _IsChanged = Value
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

    Public ReadOnly Property ParameterName() As String
        Get
            ' The bracketed camel-cased property name, e.g. OrderDate gives [orderDate].
            Return "[" & PropertyName.Substring(0, 1).ToLower & PropertyName.Substring(1) & "]"
        End Get
    End Property

    ''' <summary>
    ''' Strips a trailing id or ID, in exactly those cases (Id is kept), and lowercases the first
    ''' letter, so CustomerID gives customer; at least one character must remain, or Substring(0, 1)
    ''' throws.
    ''' </summary>
    Public Function CleanCamelName(ByVal name As String) As String
        If name.EndsWith("id") Or name.EndsWith("ID") Then
            name = name.Substring(0, name.Length - 2)
        End If
        name = name.Substring(0, 1).ToLower & name.Substring(1)
        Return name
    End Function

    Public Property PropertyName() As String
        Get
            ' The cleaned Name is cached on first read, so a later change to Name shows only after
            ' the property is set to an empty string again.
            If _PropertyName = "" Then
                _PropertyName = CodeManagement.CleanName(Name, Languages.VBNet)
            End If
            ' A foreign-key column drops its ID suffix so the property can hold the parent object,
            ' e.g. Customer_ID gives Customer. This happens only when neither table is a
            ' collection and either the project is unchanged since creation or the column is new.
            ' Only the name made from the column's Name is stripped, so BidID gives Bid once.
            If IsChild AndAlso _PropertyName = CodeManagement.CleanName(Name, Languages.VBNet) AndAlso Not ParentTable.IsCollection AndAlso Not Table.IsCollection AndAlso (Table.Database.Project.CreatedOn = Table.Database.Project.UpdatedOn Or IsNew) Then
                ' _ID is tested before ID, so Customer_ID becomes Customer rather than Customer_,
                ' and the ToUpper comparison also catches endings like Id or _id.
                If _PropertyName.ToUpper.EndsWith("_ID") Then
                    _PropertyName = _PropertyName.Substring(0, _PropertyName.Length - 3)
                ElseIf _PropertyName.ToUpper.EndsWith("ID") Then
                    _PropertyName = _PropertyName.Substring(0, _PropertyName.Length - 2)
                End If
            End If
            Return _PropertyName
        End Get
        Set(ByVal Value As String)
            'we have to clean up the property name and strip out any
            'illegal VB.NET name chars (dashes, slashes, start numeric, etc)
            Try
                _PropertyName = Value
                ' Listed symbols such as !, @, #, $, %, &, *, parentheses and hyphens become
                ' underscores, e.g. Unit-Price gives Unit_Price.
                _PropertyName = Regex.Replace(_PropertyName, "\!|\@|\#|\$|\%|\^|\&|\*|\(|\)|\-|\+\.|:Zs", "_")
                ' A leading digit gets an underscore, so 2ndAddress gives _2ndAddress; an empty
                ' value makes Substring throw, the Catch swallows it, and the field stays empty so
                ' the getter rebuilds it from Name.
                If Regex.IsMatch(_PropertyName.Substring(0, 1), "[0-9]") Then
                    _PropertyName = "_" & _PropertyName
                End If
                _PropertyName = CodeManagement.CleanName(_PropertyName, Languages.VBNet)
            Catch ex As Exception

            End Try
        End Set
    End Property

    ''' <summary>
    ''' True only for Decimal, Integer or Long, covering bigint, int, smallint, tinyint, decimal,
    ''' numeric, money and smallmoney; float, real and every other type fall through to the Boolean
    ''' default False.
    ''' </summary>
    Public Function IsNumber() As Boolean

        If VBType = "Decimal" Or VBType = "Integer" Or VBType = "Long" Then
            Return True
        End If

    End Function

    Public Property IsUnique() As Boolean
        Get
            Return _IsUnique
        End Get
        Set(ByVal Value As Boolean)
            _IsUnique = Value
        End Set
    End Property

    Public ReadOnly Property VBType() As String
        Get
            ' Matching is case-insensitive on the SQL Server type name, and DataType must not be
            ' Nothing; unlisted types such as image, varbinary or timestamp give Object.
            Select Case DataType.ToLower
                Case "bigint"
                    Return "Long"
                Case "int"
                    Return "Integer"
                Case "smallint"
                    Return "Integer"
                Case "tinyint"
                    Return "Integer"
                Case "bit"
                    Return "Boolean"
                Case "decimal"
                    Return "Decimal"
                Case "numeric"
                    Return "Decimal"
                Case "money"
                    Return "Decimal"
                Case "smallmoney"
                    Return "Decimal"
                Case "float"
                    Return "Double"
                Case "real"
                    Return "Single"
                Case "datetime"
                    Return "Date"
                Case "smalldatetime"
                    Return "Date"
                Case "char"
                    Return "String"
                Case "varchar"
                    Return "String"
                Case "text"
                    Return "String"
                Case "nchar"
                    Return "String"
                Case "nvarchar"
                    Return "String"
                Case "ntext"
                    Return "String"
                Case "uniqueidentifier"
                    Return "Guid"
                Case Else
                    Return "Object"
            End Select
        End Get
    End Property

    Public ReadOnly Property SQLDataType() As String
        Get
            ' Gives the SqlDbType member name for the SQL Server type, e.g. nvarchar gives
            ' NVarChar and numeric gives Decimal; any unlisted type falls through to Variant.
            Select Case DataType.ToLower
                Case "bigint"
                    Return "BigInt"
                Case "int"
                    Return "Int"
                Case "smallint"
                    Return "SmallInt"
                Case "tinyint"
                    Return "TinyInt"
                Case "bit"
                    Return "Bit"
                Case "decimal"
                    Return "Decimal"
                Case "money"
                    Return "Money"
                Case "numeric"
                    Return "Decimal"
                Case "smallmoney"
                    Return "SmallMoney"
                Case "float"
                    Return "Float"
                Case "real"
                    Return "Real"
                Case "datetime"
                    Return "DateTime"
                Case "smalldatetime"
                    Return "SmallDateTime"
                Case "char"
                    Return "Char"
                Case "varchar"
                    Return "VarChar"
                Case "text"
                    Return "Text"
                Case "nchar"
                    Return "NChar"
                Case "nvarchar"
                    Return "NVarChar"
                Case "ntext"
                    Return "NText"
                Case "uniqueidentifier"
                    Return "UniqueIdentifier"
                Case "image"
                    Return "Image"
                Case "binary"
                    Return "Binary"
                Case "varbinary"
                    Return "VarBinary"
                Case "timestamp"
                    Return "TimeStamp"
            End Select
            Return "Variant"
        End Get
    End Property

    ''' <summary>
    ''' Always computed from DataType, and assigning a value has no effect because the setter is
    ''' empty.
    ''' </summary>
    Public Property IsSearchable() As Boolean
        Get
            ' Every type that VBType maps to Object fails here; text and ntext map to String but
            ' are still excluded by their SQLDataType, so an ntext column gives False.
            If VBType = "Object" Or SQLDataType = "Image" Or SQLDataType = "Binary" Or SQLDataType = "VarBinary" Or SQLDataType = "TimeStamp" Or SQLDataType = "Variant" Or SQLDataType = "Text" Or SQLDataType = "NText" Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal Value As Boolean)

        End Set
    End Property

    ''' <summary>
    ''' Emits one interface member line, e.g. two tabs then Property Customer As Customer for a
    ''' child column whose non-collection parent has ClassName Customer; a collection parent makes
    ''' it ReadOnly and typed by CollectionName, and an unset ROWO is written by Concat as nothing.
    ''' </summary>
    Public ReadOnly Property BusinessClassInterface() As String
        Get
            Dim ROWO As String
            If IsChild AndAlso ParentTable.IsCollection Then
                ROWO = "ReadOnly "
            End If
            Dim propertyType As String
            If IsChild Then
                If ParentTable.IsCollection Then
                    propertyType = ParentTable.CollectionName
                Else
                    propertyType = ParentTable.ClassName
                End If
            Else
                propertyType = VBType
            End If
            Return String.Concat(vbTab, vbTab, ROWO, "Property ", PropertyName, " As ", propertyType, vbCrLf)
        End Get
    End Property

    ''' <summary>
    ''' Builds the class property that implements the member from BusinessClassInterface on
    ''' BusinessNamespace.Interfaces.I plus the table's ClassName, backed by the field from
    ''' BusinessPrivateProperty, so all three must see the same PropertyName.
    ''' </summary>
    Public ReadOnly Property BusinessPublicProperty() As String
        Get
            Dim code As String
            Dim ROWO As String
            If IsChild AndAlso ParentTable.IsCollection Then
                ROWO = "ReadOnly"
            End If
            Dim propertyType As String
            If IsChild Then
                If ParentTable.IsCollection Then
                    propertyType = ParentTable.CollectionName
                Else
                    propertyType = ParentTable.ClassName
                End If
            Else
                propertyType = VBType
            End If
            code = vbTab & vbTab & "Public "
            ' ROWO is Nothing unless the parent is a collection, and VB compares Nothing equal to
            ' an empty string, so then no keyword or extra space is added.
            If ROWO <> "" Then code = code & ROWO & " "
            code = code & "Overridable Property " & PropertyName & "() As " & propertyType & " Implements " & Table.Database.Project.BusinessNamespace & ".Interfaces." & "I" & Table.ClassName & "." & PropertyName & vbCrLf
            code = code & vbTab & vbTab & vbTab & "Get" & vbCrLf
            code = code & vbTab & vbTab & vbTab & vbTab & "Return(_" & PropertyName & ")" & vbCrLf
            code = code & vbTab & vbTab & vbTab & "End Get" & vbCrLf
            ' A read-only property gets no Set block, matching the ReadOnly interface member.
            If ROWO <> "ReadOnly" Then
                code = code & vbTab & vbTab & vbTab & "Set(ByVal Value As " & propertyType & ")" & vbCrLf
                code = code & vbTab & vbTab & vbTab & vbTab & "_" & PropertyName & " = Value" & vbCrLf
                code = code & vbTab & vbTab & vbTab & "End Set" & vbCrLf
            End If
            code = code & vbTab & vbTab & "End Property"
            Return code
        End Get
    End Property

    Public ReadOnly Property BusinessPrivateProperty() As String
        Get
            Dim code As String
            Dim NEW_KEYWORD As Boolean
            If IsChild AndAlso ParentTable.IsCollection Then
                NEW_KEYWORD = True
            End If
            Dim propertyType As String
            If IsChild Then
                If ParentTable.IsCollection Then
                    propertyType = ParentTable.CollectionName
                Else
                    propertyType = ParentTable.ClassName
                End If
            Else
                propertyType = VBType
            End If
            code = vbTab & vbTab & "Private _" & PropertyName & " As "
            ' The field for a collection parent is created with New; its generated property is
            ' ReadOnly, so no Set block can assign it.
            If NEW_KEYWORD Then code = code & "New "
            code = code & propertyType
            Return code
        End Get
    End Property

    Public ReadOnly Property BusinessObject() As String
        Get
            Dim code, t As String
            ' Fills the Object.vb property template with {0} as PropertyName and {1} as the parent
            ' table's ClassName, so ParentTable must be set.
            t = CodeManagement.GetTemplate("Classes\VB .Net\Business\Properties\Object.vb")
            code = String.Format(t, PropertyName, ParentTable.ClassName)
            Return code
        End Get
    End Property

#End Region

End Class
