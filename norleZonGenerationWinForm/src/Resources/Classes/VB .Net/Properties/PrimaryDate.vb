        Public Property {0}() As Object
            Get
                If IsDBNull(DataRow.Item("{2}")) Then Return Nothing
                Return DataRow.Item("{2}")
            End Get
            Set (ByVal Value As Object)
                DataRow.Item("{2}") = Value
                IsDirty = True
            End Set
        End Property
