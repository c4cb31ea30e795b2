Namespace {0}.Enums
    Public Class [{1}]
        Public Enum Fields
{2}        End Enum
    End Class
End Namespace
