        ''' <summary>
        ''' Deletes the row from the database; a row never saved is just dropped.
        ''' </summary>
        Public Sub Remove()
            If IsNothing(DataRow) Then Exit Sub
            If DataRow.RowState <> System.Data.DataRowState.Detached And DataRow.RowState <> System.Data.DataRowState.Added Then
                DataRow.Delete()
                Save()
            End If
            _DataRow = Nothing
        End Sub

