Namespace {0}
    ''' <summary>
    ''' The types the generated code creates. The business layer replaces them with its own classes.
    ''' </summary>
    Public Class ActivatorTypes
{1}    End Class
End Namespace
