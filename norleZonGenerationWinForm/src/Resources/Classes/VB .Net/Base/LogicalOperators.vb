Namespace {0}.Base
    Public Enum LogicalOperators
        [And]
        [Or]
    End Enum
End Namespace
