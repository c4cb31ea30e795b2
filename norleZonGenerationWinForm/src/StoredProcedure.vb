''' <summary>
''' Models a table's generated stored procedures: one per operation type, each with a default name
''' built from the table's names. StoredProcedures creates the five entries in a fixed order and
''' sets their type and name. Name fills itself on first read if still empty, and the list's Item
''' rebuilds the Search name on each read.
''' </summary>
Public Class StoredProcedure
    Public Generate As Boolean = True
    Public Table As Table
    Public Type As StoredProcedureTypes
    Private _IsChanged As Boolean = False

    Public Property IsChanged() As Boolean
        Get
            Return _IsChanged
        End Get

        Set(ByVal Value As Boolean)
            _IsChanged = Value
        End Set
    End Property

    ''' <summary>
    ''' Takes Object and assigns it to the Table field by implicit conversion, so an argument that
    ''' is not a Table fails here at run time.
    ''' </summary>
    Public Sub New(ByVal table As Object)
        Me.Table = table
    End Sub


    Public Property Name() As String
        Get
            ' VB treats Nothing as equal to "", so an unset name is built from Type; for example,
            ' Update on class Order gives "UpdateOrder". Once stored, the name stays even if the
            ' table's names change later.
            If _Name = "" Then
                Select Case Type
                    Case StoredProcedureTypes.Select
                        _Name = "Get" & Table.ClassName
                    Case StoredProcedureTypes.Insert
                        _Name = "New" & Table.ClassName
                    Case StoredProcedureTypes.Update
                        _Name = "Update" & Table.ClassName
                    Case StoredProcedureTypes.Delete
                        _Name = "Remove" & Table.ClassName
                    Case StoredProcedureTypes.Search
                        _Name = "Search" & Table.CollectionName
                End Select
            End If
            Return _Name
        End Get
        Set(ByVal Value As String)
            _Name = Value
        End Set
    End Property
    Private _Name As String

End Class

Public Class StoredProcedures
    Inherits ArrayList

    Public Overloads Function Add(ByRef item As StoredProcedure) As Integer

    End Function

    Private Overloads Function Add(ByRef item As StoredProcedure, ByVal type As StoredProcedureTypes) As Integer

        item.Type = type
        ' With an empty ClassName the name is left unset, so Name builds it on first read instead.
        If item.Table.ClassName <> "" Then
            Select Case type
                Case StoredProcedureTypes.Select
                    item.Name = "Get" & item.Table.ClassName
                Case StoredProcedureTypes.Insert
                    item.Name = "New" & item.Table.ClassName
                Case StoredProcedureTypes.Update
                    item.Name = "Update" & item.Table.ClassName
                Case StoredProcedureTypes.Delete
                    item.Name = "Remove" & item.Table.ClassName
                Case StoredProcedureTypes.Search
                    item.Name = "Search" & item.Table.CollectionName
            End Select
        End If
        MyBase.Add(item)
    End Function


    ''' <summary>
    ''' Uses the enum value as the ArrayList index, which matches the constructor's add order only
    ''' if Select through Search are valued 0 to 4. The Search name is rebuilt on every read so it
    ''' follows the current collection name. Any error there is swallowed, and the stored entry is
    ''' returned as is.
    ''' </summary>
    Public Shadows ReadOnly Property Item(ByVal type As StoredProcedureTypes) As StoredProcedure
        Get
            If type = StoredProcedureTypes.Search Then
                Try
                    MyBase.Item(type).Name = "Search" & CType(MyBase.Item(type), StoredProcedure).Table.CollectionName
                Catch ex As Exception

                End Try
            End If
            Return (MyBase.Item(type))
        End Get

    End Property

    Public Sub New(ByVal table As Table)
        Me.Add(New StoredProcedure(table), StoredProcedureTypes.Select)
        Me.Add(New StoredProcedure(table), StoredProcedureTypes.Insert)
        Me.Add(New StoredProcedure(table), StoredProcedureTypes.Update)
        Me.Add(New StoredProcedure(table), StoredProcedureTypes.Delete)
        Me.Add(New StoredProcedure(table), StoredProcedureTypes.Search)
    End Sub

End Class
