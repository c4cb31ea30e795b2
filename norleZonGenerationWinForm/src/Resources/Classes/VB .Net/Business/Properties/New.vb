        Shared Sub New()
            Base.ActivatorTypes.Register()
        End Sub

        Public Sub New()
            MyBase.New()
        End Sub
