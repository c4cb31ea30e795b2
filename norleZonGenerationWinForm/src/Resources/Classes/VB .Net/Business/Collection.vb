Namespace {0}
    ''' <summary>
    ''' Business collection over {2}. Only the generated region is rewritten when generating again.
    ''' </summary>
    Public Class [{1}]
        Inherits {2}

        Shared Sub New()
            Base.ActivatorTypes.Register()
        End Sub

#Region " nGeneration 1.0 Generated Code "
        Public Shadows Function Search({4}) As [{1}]
            MyBase.Search({5})
            Return Me
        End Function
#End Region

    End Class
End Namespace
