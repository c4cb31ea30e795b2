
        Public Sub New()
            MyBase.New()
{1}
            DataTable = NewTable("{0}", DataAdapter)
            DataSet = DataTable.DataSet
            _DataRow = DataTable.NewRow()
        End Sub

