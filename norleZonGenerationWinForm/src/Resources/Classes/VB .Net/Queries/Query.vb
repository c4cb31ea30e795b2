    Public Class [{0}]
        Inherits Base.Query

        ''' <summary>
        ''' The column of a field.
        ''' </summary>
        Public Shared Function ColumnName(ByVal field As Enums.{0}.Fields) As String
            Select Case field
{2}
            End Select
            Return ""
        End Function

        ''' <summary>
        ''' Whether the named column holds Unicode text.
        ''' </summary>
        Public Shared Function IsUnicode(ByVal name As String) As Boolean
            Return False{3}
        End Function
    End Class

