        Public DataSet As System.Data.DataSet
