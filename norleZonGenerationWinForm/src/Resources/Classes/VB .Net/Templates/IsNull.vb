        Public Function IsNull(ByVal field As Enums.{0}.Fields) As Boolean
            Select Case field
{1}
            End Select
            Return False
        End Function

