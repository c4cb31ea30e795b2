        Public Property {0}() As Object
            Get
                If IsDBNull(DataRow.Item("{1}")) Then Return Nothing
                Return DataRow.Item("{1}")
            End Get
            Set (ByVal Value As Object)
                DataRow.Item("{1}") = Value
                IsDirty = True
            End Set
        End Property
