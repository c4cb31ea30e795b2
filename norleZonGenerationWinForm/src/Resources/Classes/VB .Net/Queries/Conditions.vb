    Public Class [{0}Conditions]
        Inherits System.Collections.CollectionBase

        Public Function Add(ByVal condition As [{0}Condition]) As Integer
            Return List.Add(condition)
        End Function
    End Class

