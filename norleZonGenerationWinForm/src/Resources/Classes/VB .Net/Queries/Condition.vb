    Public Class [{0}Condition]
        Public Field As Enums.{0}.Fields
        Public Comparison As Base.Comparisons
        Public Value As Object
        Public LogicalOperator As Base.LogicalOperators
    End Class

