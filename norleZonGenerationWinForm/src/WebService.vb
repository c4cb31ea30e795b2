' Sorts a table's columns into two comma-separated lists of "name As type" entries, one for
' primary-key columns and one for all others.
Option Strict On
Option Explicit On 
Public Class WebService

    Friend Shared Function Generate(ByVal table As Table) As String

        Dim column As Column, primaryKeys As String = "", members As String = ""
        For Each column In table.Columns
            If column.IsPrimaryKey Then
                ' A comma goes in only after an entry exists, so key columns Id and Code give "Id
                ' As Integer, Code As String".
                If primaryKeys.Length > 0 Then primaryKeys &= ", "
                primaryKeys &= column.PropertyName & " As " & column.DataType
            Else
                If members.Length > 0 Then members &= ", "
                members &= column.PropertyName & " As " & column.DataType
            End If
        Next

    End Function

    Private Function GenerateGenerate(ByVal table As Object) As String

    End Function

End Class
