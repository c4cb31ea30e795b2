    Public Class [{0}Orders]
        Inherits System.Collections.CollectionBase

        Public Function Add(ByVal order As [{0}Order]) As Integer
            Return List.Add(order)
        End Function
    End Class

