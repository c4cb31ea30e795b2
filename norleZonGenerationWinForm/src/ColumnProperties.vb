' Shows one column's read-only details and lets its property name be edited. Load fills the
' controls from Column and then clears Loading. Leave writes the edited name back and, after
' loading and while the main form's code display is checked, renames the column's node in the main
' form's tree. Column and frmMain must be set before the form loads.
Partial Public Class ColumnProperties

    Public Column As Column
    ''' <summary>
    ''' While True, a new name is stored but not flagged as changed or shown in the tree.
    ''' </summary>
    Private Loading As Boolean = True 'Check for event handlers

    Public frmMain As frmMain

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    Private Sub txtPropertyName_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPropertyName.Leave
        Try
            If Column.PropertyName <> Me.txtPropertyName.Text Then
                Column.IsNew = False
                Column.PropertyName = Me.txtPropertyName.Text
                If Not Loading Then
                    Column.IsChanged = True
                    If Me.frmMain.mnuServerDisplayCode.Checked = True Then
                        ' Under the root, child 0 holds tables and child 1 views; nodes carry
                        ' their Table or Column in Tag.
                        Dim intIndex As Integer = IIf(Column.Table.IsView, 1, 0)
                        For Each node As TreeNode In Me.frmMain.tvwDatabase.Nodes(0).Nodes(intIndex).Nodes
                            If node.Tag.Equals(Column.Table) Then
                                For Each nodeColumn As TreeNode In node.Nodes
                                    If nodeColumn.Tag.Equals(Column) Then
                                        nodeColumn.Text = Column.PropertyName
                                        Exit For
                                    End If
                                Next
                                Exit For
                            End If
                        Next
                    End If
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ColumnProperties_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.txtPropertyName.Text = Column.PropertyName
            txtPropertyName.Tag = Column
            ' The name is editable only for tables marked Create.
            If Column.Table.Create Then
                txtPropertyName.Enabled = True
            Else
                txtPropertyName.Enabled = False
            End If

            lblColumnName.Text = Column.Name
            lblDefaultValue.Text = Column.DefaultValue
            lblDataType.Text = Column.DataType
            ' Precision takes priority over Size; precision 10 with scale 2 gives "type (10, 2)",
            ' and a scale of 0 is left out.
            If Column.Precision > 0 Then
                lblDataType.Text &= " (" & Column.Precision
                If Column.Scale > 0 Then lblDataType.Text &= ", " & Column.Scale
                lblDataType.Text &= ")"
            ElseIf Column.Size > 0 Then
                lblDataType.Text &= " (" & Column.Size & ")"
            End If
            lblIsIdentity.Text = Column.IsIdentity
            lblIsRowGuid.Text = Column.IsRowGuid
        Catch ex As Exception

        End Try
        ' Cleared even if filling the controls throws, so later edits are still tracked.
        Loading = False

    End Sub
End Class
