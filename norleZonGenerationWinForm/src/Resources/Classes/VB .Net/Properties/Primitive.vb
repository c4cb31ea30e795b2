        Public Property {0}() As {1}
            Get
                If IsDBNull(DataRow.Item("{5}")) Then Return Nothing
                Return DataRow.Item("{5}")
            End Get
            Set(ByVal Value As {1})
                DataRow.Item("{5}") = Value
                IsDirty = True
            End Set
        End Property
