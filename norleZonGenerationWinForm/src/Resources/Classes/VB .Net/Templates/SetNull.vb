        Public Sub SetNull(ByVal field As Enums.{0}.Fields)
            Select Case field
{1}
            End Select
        End Sub

