Namespace {0}
    Public Interface IClass
    End Interface
End Namespace
