        Public DataTable As System.Data.DataTable
