Namespace {0}
    ''' <summary>
    ''' Business class over the data class {2}. This file is generated once; add business rules here.
    ''' </summary>
    Public Class [{1}]
        Inherits {2}

        ''' <summary>
        ''' The business rules of a {1}: return False when it must not be saved.
        ''' </summary>
        Public ReadOnly Property IsValid() As Boolean
            Get
                Return True
            End Get
        End Property

{3}
    End Class
End Namespace
