        Public Property {0}() As [{1}]
            Get
                Return _{0}
            End Get
            Set (ByVal Value As [{1}])
                _{0} = Value
                IsDirty = True
            End Set
        End Property
