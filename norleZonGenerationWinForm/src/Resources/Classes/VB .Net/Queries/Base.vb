Namespace {0}.Base
    ''' <summary>
    ''' Base of the generated query classes.
    ''' </summary>
    Public Class Query
    End Class
End Namespace
