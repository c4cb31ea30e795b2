        Public Shadows ReadOnly Property {0}() As [{1}]
            Get
                Return MyBase.{0}
            End Get
        End Property
