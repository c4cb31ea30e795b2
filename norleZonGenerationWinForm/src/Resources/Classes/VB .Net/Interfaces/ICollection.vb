Namespace {0}
    Public Interface ICollection
    End Interface
End Namespace
