''' <summary>
''' ArrayList of Constraint objects with a typed Add and a default indexer returning the first
''' constraint whose Name matches ignoring case, or Nothing if none.
''' </summary>
Public Class Constraints
    Inherits ArrayList

    Public Overloads Function Add(ByRef item As Constraint) As Integer

        Return MyBase.Add(item)

    End Function

    Public Default ReadOnly Property Item(ByVal name As String) As Constraint
        Get
            Dim I As Constraint
            For Each I In Me
                If I.Name.ToUpper = name.ToUpper Then
                    Return I
                End If
            Next
        End Get
    End Property

End Class
