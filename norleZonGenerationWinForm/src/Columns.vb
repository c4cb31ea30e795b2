''' <summary>
''' ArrayList of Column objects with a typed Add and a default indexer that returns the first column
''' whose Name matches ignoring case, or Nothing when none does.
''' </summary>
Public Class Columns
    Inherits ArrayList

    Public Overloads Function Add(ByRef item As Column) As Integer

        Return MyBase.Add(item)

    End Function

    Default Public Overloads ReadOnly Property Item(ByVal name As String) As Column
        Get
            Dim I As Column
            For Each I In Me
                If I.Name.ToUpper = name.ToUpper Then
                    Return I
                End If
            Next
        End Get
    End Property

End Class
