Namespace {0}
    Public Interface {1}
{2}
    End Interface
End Namespace
