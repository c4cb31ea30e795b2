        Public Sub Reset()
            DataTable.RejectChanges()
            IsDirty = False
            IsChanged = False
        End Sub

