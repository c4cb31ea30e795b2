''' <summary>
''' Builds a VB region holding one table's field enumeration. It fills the Fields template with the
''' data namespace, the class name, and one bracketed, cleaned property name per column in column
''' order, then wraps the result in a region named after the class. Table must be set before
''' calling.
''' </summary>
Public Class Enumerators
    Public Table As Table

    Sub New()
    End Sub

#Region " Public Functions "

    Public Function GenerateFields() As String
        Dim pResult As String
        Dim pTemplate As String = CodeManagement.GetTemplate("Classes\VB .Net\Enums\Fields.vb")
        Dim pColumn As Column
        Dim pFields As String
        For Each pColumn In Me.Table.Columns
            pFields = pFields & vbTab & vbTab & "[" & CodeManagement.CleanName(pColumn.PropertyName, Languages.VBNet) & "]" & vbNewLine
        Next
        pTemplate = String.Format(pTemplate, Me.Table.Database.Project.DataNamespace, Me.Table.ClassName, pFields)

        pResult = "#Region """ & Me.Table.ClassName & " Enumerators """ & vbNewLine
        pResult = pResult & pTemplate
        pResult = pResult & vbNewLine & "#End Region"

        Return pResult
    End Function

#End Region
End Class
