Namespace {0}
    Public Interface IView
    End Interface
End Namespace
