        Private _DataRow As Object

        ''' <summary>
        ''' The row behind this object; assigning it also sets the parent objects.
        ''' </summary>
        Public Property DataRow() As Object
            Get
                Return _DataRow
            End Get
            Set(ByVal NewRow As Object)
                _DataRow = NewRow
                If IsNothing(NewRow) Then Exit Property
{2}            End Set
        End Property

