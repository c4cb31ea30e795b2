Namespace {0}.Base
    Public Enum Directions
        Ascending
        Descending
    End Enum
End Namespace
