''' <summary>
''' Holds a table's named constraint, whether it is unique, and the Columns it covers; that list
''' starts empty and is exposed read-only, so callers fill it in place.
''' </summary>
Public Class Constraint

#Region "    Member Variables    "

    Private _Name As String
    Private _Columns As New Columns
    Public Table As Table
    Public IsUnique As Boolean

#End Region

#Region "    Public Properties    "

    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal Value As String)
            _Name = Value
        End Set
    End Property

    Public ReadOnly Property Columns() As Columns
        Get
            Return _Columns
        End Get
    End Property

#End Region

End Class
