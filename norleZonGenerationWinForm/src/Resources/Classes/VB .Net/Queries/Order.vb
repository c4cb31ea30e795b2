    Public Class [{0}Order]
        Public Field As Enums.{0}.Fields
        Public Direction As Base.Directions
    End Class

