Namespace {1}
    Public Class [{0}]
        Inherits System.Collections.CollectionBase
        Implements Interfaces.ICollection

        Public IsDirty As Boolean
        Public IsChanged As Boolean
        Public DataTable As System.Data.DataTable = Base.DataAccess.NewTable("{2}")
        Public Transaction As System.Data.SqlClient.SqlTransaction

        Public Sub New()
            MyBase.New()
{3}
        End Sub

