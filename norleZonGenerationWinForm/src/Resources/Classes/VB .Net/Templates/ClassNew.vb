
        Public Sub New()
            MyBase.New()
{4}
            DataTable = NewTable("{3}", DataAdapter)
            DataSet = DataTable.DataSet
            _DataRow = DataTable.NewRow()
        End Sub

        ''' <summary>
        ''' Loads the row whose key is the given value.
        ''' </summary>
        Public Sub New(ByVal [{0}] As {1})
            Me.New()
            DataAdapter.SelectCommand.Parameters(DataAdapter.SelectCommand.Parameters.Count - 1).Value = [{0}]
            Refresh()
        End Sub

