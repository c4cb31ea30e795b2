Namespace {0}
    ''' <summary>
    ''' Makes the data layer create the business classes. The business classes call Register first.
    ''' </summary>
    Public Class ActivatorTypes
        Public Shared Sub Register()
{1}        End Sub
    End Class
End Namespace
