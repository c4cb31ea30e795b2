''' <summary>
''' Edits one Table object's code-generation settings. Load copies the table's class and collection
''' names, flags and stored procedure settings into the controls, and each control's event handler
''' writes its new value back to the table. IsLoading stays True until Load finishes, so handlers
''' fired by Load's own assignments copy values back without marking the table changed, while later
''' user edits set IsChanged. The caller assigns Table before the control loads. frmMain is taken
''' from the parent form and gives access to the database tree, whose selected node's Tag supplies
''' the table for the name boxes and the objects check box.
''' </summary>
Public Class TableProperties
    Inherits System.Windows.Forms.UserControl
    ''' <summary>
    ''' Nothing until Load assigns it from ParentForm, so handlers that can run earlier must check
    ''' it.
    ''' </summary>
    Public frmMain As frmMain
    Public Table As Table

    ''' <summary>
    ''' True from construction until the last step of Load.
    ''' </summary>
    Private IsLoading As Boolean = True

    Private Sub txtClassName_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtClassName.Leave
        ' Reads the table from the tree's selected node, not from the Table field, so the selected
        ' node must still hold the table this control shows.
        Dim selectedTable As Table = CType(frmMain.tvwDatabase.SelectedNode.Tag, Table)

        ' Comparing first means that tabbing out without an edit leaves IsChanged untouched.
        If selectedTable.ClassName <> txtClassName.Text Then

            selectedTable.ClassName = txtClassName.Text
            If Not IsLoading Then
                selectedTable.IsChanged = True

                If frmMain.mnuServerDisplayCode.Checked Then
                    ' A view gives 1, so the loop scans Nodes(0).Nodes(1). A table gives 0 and
                    ' scans Nodes(0).Nodes(0).
                    Dim tableType As Integer = CInt(IIf(selectedTable.IsView, 1, 0))

                    ' The tree shows class names only in display-code mode, so only then does the
                    ' node whose Tag is this table get the new text. Exit For stops at the first
                    ' match.
                    For Each nodTable As TreeNode In frmMain.tvwDatabase.Nodes(0).Nodes(tableType).Nodes
                        If nodTable.Tag.Equals(selectedTable) Then
                            nodTable.Text = selectedTable.ClassName
                            Exit For
                        End If
                    Next
                End If
            End If
        End If


    End Sub

    Private Sub txtCollectionName_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCollectionName.Leave
        Dim selectedTable As Table = CType(frmMain.tvwDatabase.SelectedNode.Tag, Table)

        If selectedTable.CollectionName <> txtCollectionName.Text Then
            selectedTable.CollectionName = txtCollectionName.Text
            If Not IsLoading Then selectedTable.IsChanged = True
        End If
    End Sub

    Private Sub chkGenerateObjects_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkGenerateObjects.CheckedChanged

        ' The event can fire before Load sets frmMain, or while no node is selected. In both cases
        ' the handler returns without touching the table.
        If IsNothing(frmMain) OrElse IsNothing(frmMain.tvwDatabase.SelectedNode) Then
            Exit Sub
        End If

        ' Needs an exact type match, so a selected node of any other kind returns early.
        If frmMain.tvwDatabase.SelectedNode.Tag.GetType() IsNot GetType(Table) Then Exit Sub

        CType(chkGenerateObjects.Tag, Table).Create = chkGenerateObjects.Checked

        ' The class, collection and read-only controls and all five stored procedure boxes are
        ' enabled or disabled together with this flag.
        txtClassName.Enabled = chkGenerateObjects.Checked
        txtCollectionName.Enabled = chkGenerateObjects.Checked

        chkReadOnly.Enabled = chkGenerateObjects.Checked

        txtSelectName.Enabled = chkGenerateObjects.Checked
        chkGenerateSelect.Enabled = chkGenerateObjects.Checked

        txtUpdateName.Enabled = chkGenerateObjects.Checked
        chkGenerateUpdate.Enabled = chkGenerateObjects.Checked

        txtDeleteName.Enabled = chkGenerateObjects.Checked
        chkGenerateDelete.Enabled = chkGenerateObjects.Checked

        txtInsertName.Enabled = chkGenerateObjects.Checked
        chkGenerateInsert.Enabled = chkGenerateObjects.Checked

        txtSearchName.Enabled = chkGenerateObjects.Checked
        chkGenerateSearch.Enabled = chkGenerateObjects.Checked

        If Not IsLoading Then Table.IsChanged = True
    End Sub

    Private Sub chkReadOnly_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkReadOnly.CheckedChanged
        ' When Load sets Checked to a different value, this runs while IsLoading is still True.
        ' The same value is written back and the table is not marked changed.
        Table.IsReadOnly = chkReadOnly.Checked
        If Not IsLoading Then Table.IsChanged = True
    End Sub

    Private Sub TableProperties_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' CType throws unless the control sits on a frmMain.
        frmMain = CType(ParentForm, frmMain)
        ' Table is read with no null check, so it must be assigned before the control loads.
        lblTableName.Text = Table.Name

        txtClassName.Text = Table.ClassName
        txtClassName.Tag = Table

        txtCollectionName.Text = Table.CollectionName
        txtCollectionName.Tag = Table
        ' The Tag is set first, as the Checked change reads it.
        chkGenerateObjects.Tag = Table
        ' If this changes the box's state, chkGenerateObjects_CheckedChanged runs now and sets the
        ' enabled state of every control. The blocks below then override that state.
        chkGenerateObjects.Checked = Table.Create

        ' Insert, update and delete are offered only for tables. Setting each Checked can fire its
        ' handler, which writes the same Generate value back and sets the name box's Enabled.
        If Not Table.IsView Then
            txtInsertName.Text = Table.StoredProcedures.Item(StoredProcedureTypes.Insert).Name
            chkGenerateInsert.Checked = Table.StoredProcedures.Item(StoredProcedureTypes.Insert).Generate
            txtInsertName.Enabled = Table.StoredProcedures.Item(StoredProcedureTypes.Insert).Generate
            chkGenerateInsert.Enabled = True

            txtUpdateName.Text = Table.StoredProcedures.Item(StoredProcedureTypes.Update).Name
            chkGenerateUpdate.Checked = Table.StoredProcedures.Item(StoredProcedureTypes.Update).Generate
            txtUpdateName.Enabled = Table.StoredProcedures.Item(StoredProcedureTypes.Update).Generate
            chkGenerateUpdate.Enabled = True

            txtDeleteName.Text = Table.StoredProcedures.Item(StoredProcedureTypes.Delete).Name
            chkGenerateDelete.Checked = Table.StoredProcedures.Item(StoredProcedureTypes.Delete).Generate
            txtDeleteName.Enabled = Table.StoredProcedures.Item(StoredProcedureTypes.Delete).Generate
            chkGenerateDelete.Enabled = True

            txtSelectName.Text = Table.StoredProcedures.Item(StoredProcedureTypes.Select).Name
            chkGenerateSelect.Checked = Table.StoredProcedures.Item(StoredProcedureTypes.Select).Generate
            txtSelectName.Enabled = Table.StoredProcedures.Item(StoredProcedureTypes.Select).Generate
            chkGenerateSelect.Enabled = True

            txtSearchName.Text = Table.StoredProcedures.Item(StoredProcedureTypes.Search).Name
            chkGenerateSearch.Checked = Table.StoredProcedures.Item(StoredProcedureTypes.Search).Generate
            txtSearchName.Enabled = Table.StoredProcedures.Item(StoredProcedureTypes.Search).Generate
            chkGenerateSearch.Enabled = True
        Else
            ' For a view these are disabled and their name boxes keep whatever text they had.
            txtInsertName.Enabled = False
            chkGenerateInsert.Enabled = False

            txtUpdateName.Enabled = False
            chkGenerateUpdate.Enabled = False

            txtDeleteName.Enabled = False
            chkGenerateDelete.Enabled = False
        End If

        ' Comes after the procedure blocks, so an unchecked Create disables everything those
        ' blocks enabled.
        If chkGenerateObjects.Checked Then
            txtClassName.Enabled = True
            txtCollectionName.Enabled = True
            chkReadOnly.Enabled = True
        Else
            txtClassName.Enabled = False
            txtCollectionName.Enabled = False
            chkReadOnly.Enabled = False

            txtSelectName.Enabled = False
            chkGenerateSelect.Enabled = False

            txtInsertName.Enabled = False
            chkGenerateInsert.Enabled = False

            txtUpdateName.Enabled = False
            chkGenerateUpdate.Enabled = False

            txtDeleteName.Enabled = False
            chkGenerateDelete.Enabled = False

            txtSearchName.Enabled = False
            chkGenerateSearch.Enabled = False
        End If

        ' Can fire chkReadOnly_CheckedChanged, which copies the value back while IsLoading is
        ' still True.
        chkReadOnly.Checked = Table.IsReadOnly
        ' For a table the box follows chkGenerateObjects, as in the Create block above.
        If Table.IsView Then
            chkReadOnly.Enabled = False
        Else
            chkReadOnly.Enabled = chkGenerateObjects.Checked
        End If

        ' Select and Search are loaded again outside the view test, so views also get their names
        ' and flags. For a table this repeats the values already set.
        txtSelectName.Text = Table.StoredProcedures.Item(StoredProcedureTypes.Select).Name
        chkGenerateSelect.Checked = Table.StoredProcedures.Item(StoredProcedureTypes.Select).Generate

        txtSearchName.Text = Table.StoredProcedures.Item(StoredProcedureTypes.Search).Name
        chkGenerateSearch.Checked = Table.StoredProcedures.Item(StoredProcedureTypes.Search).Generate

        If Table.ParentClassName <> "" Then
            ' IndexOf returns -1 when the name is not among the items, which leaves nothing
            ' selected.
            lstParentClasses.SelectedIndex = lstParentClasses.Items.IndexOf(Table.ParentClassName)
        Else
            ' An empty parent class name shows this placeholder text instead of a selection.
            lstParentClasses.Text = "[New or Existing]"
        End If

        If Table.ParentCollectionName <> "" Then
            ' Same lookup as for the parent class: a name missing from the items gives -1 and no
            ' selection.
            lstParentCollections.SelectedIndex = lstParentCollections.Items.IndexOf(Table.ParentCollectionName)
        Else
            lstParentCollections.Text = "[New or Existing]"
        End If

        ' From here on, every handler edit marks the table changed.
        IsLoading = False
    End Sub

    Private Sub chkGenerateSelect_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkGenerateSelect.CheckedChanged
        ' Returns while Table is still unassigned, since the handler writes into its stored
        ' procedures.
        If IsNothing(Table) Then Exit Sub

        ' sender is Object, so Checked is read through late binding. This works because the sender
        ' is the handled check box.
        txtSelectName.Enabled = sender.Checked
        Table.StoredProcedures.Item(StoredProcedureTypes.Select).Generate = sender.Checked

        If Not IsLoading Then Table.IsChanged = True
    End Sub

    ''' <summary>
    ''' Same pattern as the Select handler: toggles the name box and the Insert procedure's Generate
    ''' flag.
    ''' </summary>
    Private Sub chkGenerateInsert_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkGenerateInsert.CheckedChanged
        If IsNothing(Table) Then Exit Sub

        txtInsertName.Enabled = sender.Checked
        Table.StoredProcedures.Item(StoredProcedureTypes.Insert).Generate = sender.Checked

        If Not IsLoading Then Table.IsChanged = True
    End Sub

    ''' <summary>
    ''' Same pattern for the Update procedure.
    ''' </summary>
    Private Sub chkGenerateUpdate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkGenerateUpdate.CheckedChanged
        If IsNothing(Table) Then Exit Sub

        txtUpdateName.Enabled = sender.Checked
        Table.StoredProcedures.Item(StoredProcedureTypes.Update).Generate = sender.Checked

        If Not IsLoading Then Table.IsChanged = True
    End Sub

    ''' <summary>
    ''' Same pattern for the Delete procedure.
    ''' </summary>
    Private Sub chkGenerateDelete_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkGenerateDelete.CheckedChanged
        If IsNothing(Table) Then Exit Sub

        txtDeleteName.Enabled = sender.Checked
        Table.StoredProcedures.Item(StoredProcedureTypes.Delete).Generate = sender.Checked

        If Not IsLoading Then Table.IsChanged = True
    End Sub

    ''' <summary>
    ''' Same pattern for the Search procedure. Like Select, it is also set for views when Load runs.
    ''' </summary>
    Private Sub chkGenerateSearch_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkGenerateSearch.CheckedChanged
        If IsNothing(Table) Then Exit Sub

        txtSearchName.Enabled = sender.Checked
        Table.StoredProcedures.Item(StoredProcedureTypes.Search).Generate = sender.Checked

        If Not IsLoading Then Table.IsChanged = True
    End Sub

End Class
