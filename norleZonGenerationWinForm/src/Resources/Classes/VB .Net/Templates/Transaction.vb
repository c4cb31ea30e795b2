        Public Transaction As System.Data.SqlClient.SqlTransaction
