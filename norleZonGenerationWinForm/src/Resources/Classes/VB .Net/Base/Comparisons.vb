Namespace {0}.Base
    Public Enum Comparisons
        EqualTo
        NotEqualTo
        LessThan
        LessThanOrEqualTo
        GreaterThan
        GreaterThanOrEqualTo
        [Like]
        IsNull
        IsNotNull
    End Enum
End Namespace
