
        Public Sub New(ByVal [{1}] As Object)
            MyBase.New([{1}])
        End Sub
