        Public DataAdapter As New System.Data.SqlClient.SqlDataAdapter
