''' <summary>
''' Generates the VB source for a table's query classes as one #Region block, always from the VB
''' .Net templates whatever the project language. Generate formats the namespace, query, conditions,
''' condition, order and orders templates with the table's names and joins them in that order inside
''' the data namespace. The Table field must be set before Generate runs.
''' </summary>
Public Class Query


    Friend Table As Table


    Public Function Generate() As String

        Dim Text As String
        Dim BeginNamespaceCode As String = CodeManagement.GetTemplate("Classes\VB .Net\Queries\BeginNamespace.vb")
        Dim Code As String = CodeManagement.GetTemplate("Classes\VB .Net\Queries\Query.vb")
        Dim ConditionCode As String
        Dim OrderCode As String
        Dim ConditionsCode As String
        Dim OrdersCode As String
        Dim EndNamespaceCode As String
        Dim DefinitionText As String
        Dim stringComparison As String

        BeginNamespaceCode = String.Format(BeginNamespaceCode, Table.Database.Project.DataNamespace)

        ' Each column adds one Case arm mapping Enums.<ClassName>.Fields.[<cleaned property name>]
        ' to Return("<column name>"). A line break goes between arms but not before the first.
        For Each column As Column In Table.Columns
            If DefinitionText <> "" Then
                DefinitionText = DefinitionText & vbCrLf
            End If

            ' Upper-casing makes the type test case-insensitive. Each Unicode text column appends
            ' ' Or name = "<column>"', so columns A and B give ' Or name = "A" Or name = "B"'.
            If column.DataType.ToUpper() = "NVARCHAR" Or column.DataType.ToUpper() = "NCHAR" Or column.DataType.ToUpper() = "NTEXT" Then
                stringComparison = stringComparison & " Or name = " & """" & column.Name & """"
            End If
            DefinitionText = DefinitionText & _
                            vbTab & vbTab & vbTab & vbTab & "Case Enums." & Table.ClassName & ".Fields.[" & _
                             CodeManagement.CleanName(column.PropertyName, Languages.VBNet) & "]" & vbCrLf

            DefinitionText = DefinitionText & _
                        vbTab & vbTab & vbTab & vbTab & vbTab & "Return(" & """" & column.Name & """)"

        Next

        EndNamespaceCode = CodeManagement.GetTemplate("Classes\VB .Net\Queries\EndNamespace.vb")
        ' Query template slots are {0} class name, {1} table name, {2} the Case arms, and {3} the
        ' Unicode comparison text, which is empty when there are no such columns.
        Code = String.Format(Code, Table.ClassName, Table.Name, DefinitionText, stringComparison)

        Text = "#Region " & """" & Table.ClassName & " Query " & """" & vbCrLf
        Text = Text & BeginNamespaceCode
        Text = Text & Code

        ConditionCode = CodeManagement.GetTemplate("Classes\VB .Net\Queries\Condition.vb")
        ConditionsCode = CodeManagement.GetTemplate("Classes\VB .Net\Queries\Conditions.vb")
        OrderCode = CodeManagement.GetTemplate("Classes\VB .Net\Queries\Order.vb")
        OrdersCode = CodeManagement.GetTemplate("Classes\VB .Net\Queries\Orders.vb")

        ConditionCode = String.Format(ConditionCode, Table.ClassName)
        ConditionsCode = String.Format(ConditionsCode, Table.ClassName)
        OrderCode = String.Format(OrderCode, Table.ClassName)
        OrdersCode = String.Format(OrdersCode, Table.ClassName)

        Text = Text & _
                        ConditionsCode & _
                        ConditionCode & _
                        OrderCode & _
                        OrdersCode

        Text = Text & EndNamespaceCode
        Text = Text & "#End Region"
        Return (Text)

    End Function

End Class
