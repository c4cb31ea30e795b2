' Lets the user pick, create, copy or open a solution from the list kept in Solutions.xml, then
' hands the chosen project to the owning main form and either connects or asks for connection
' details. SetupListView fills the list with two fixed entries, New Solution and Existing
' Solution, then one entry per listed solution whose file exists. So list index minus 2 is the
' Projects index that the selection, rename and remove handlers rely on. btnOK_Click branches on
' the selected entry, leaves the result in CurrentProject and copies its database settings into
' the main form's source form. When SaveAsProject is set, only New Solution can be chosen and the
' new solution copies that project's settings.
Imports System.IO
Imports System.Xml

Partial Public Class frmProjectView

    ''' <summary>
    ''' Solutions loaded from Solutions.xml; entry i is shown as list item i + 2.
    ''' </summary>
    Friend Projects As Projects
    Friend XmlProject As XmlDocument
    ''' <summary>
    ''' Set by each successful OK branch to the created, copied or opened solution.
    ''' </summary>
    Friend CurrentProject As Project
    Private frmMain As frmMain
    Friend ProjectFile As String
    ''' <summary>
    ''' When set, the next Create copies this project's settings into a new solution; cleared after
    ''' that copy and on Cancel.
    ''' </summary>
    Friend SaveAsProject As Project
    ''' <summary>
    ''' Folder used to build the new solution's path while the name is typed; replaced by each
    ''' Browse choice.
    ''' </summary>
    Private SelectedFolder As String = "C:"

    Private Sub frmProjectView_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The form must be shown with its frmMain as owner, since later handlers call into it.
        frmMain = CType(Me.Owner, frmMain)
        Projects = New Projects
        SetupListView()
    End Sub

    Private Sub SetupListView()
        Dim lvItem As ListViewItem
        Dim Project As Project

        ' Solutions.xml sits one folder above the per-user application data folder.
        Projects.Open(Application.UserAppDataPath & "\..\Solutions.xml")

        lvwProjects.Items.Clear()
        ' The two fixed entries carry no Tag, which is how the other handlers tell them from
        ' listed solutions.
        lvItem = New ListViewItem("New Solution")
        lvItem.ForeColor = Color.Blue
        lvItem.ImageIndex = 0
        lvItem.Focused = True
        lvItem.Selected = True
        lvwProjects.Items.Add(lvItem)
        lvItem = New ListViewItem("Existing Solution")
        lvItem.ForeColor = Color.Blue
        lvItem.ImageIndex = 5
        lvwProjects.Items.Add(lvItem)
        For i As Integer = 0 To Projects.Count - 1
            ' A failing entry is skipped so the rest are still listed.
            Try
                Project = Projects(i)
                ' Entries whose file no longer exists are dropped from Projects; this removal
                ' reaches Solutions.xml only with a later Projects.Save.
                If (File.Exists(Project.Src)) Then
                    lvItem = New ListViewItem(Project.Name)
                    Select Case Project.ClassLanguage
                        Case Languages.VBNet
                            lvItem.ImageIndex = 1
                        Case Languages.CSharp
                            lvItem.ImageIndex = 2
                    End Select
                    lvItem.Tag = Project
                    lvwProjects.Items.Add(lvItem)
                Else
                    Projects.Remove(Project)
                    ' Stepping back makes the next pass check the entry that moved into the
                    ' removed slot.
                    i -= 1
                End If
            Catch ex As Exception
            End Try
        Next
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim Project As Project
        Dim Failed As Boolean = False

        Try
            ' Create path: a fixed entry with a name typed, which in practice is New Solution,
            ' since choosing Existing Solution clears the name. With no selection Item(0) throws,
            ' and the Catch turns that into Failed.
            If (IsNothing(lvwProjects.SelectedItems.Item(0).Tag) And txtName.Text <> "") Then
                frmMain.CleanUp()
                If (IsNothing(SaveAsProject)) Then
                    ' New solutions always start as VB.NET; saving the parent writes the updated
                    ' list.
                    CurrentProject = Projects.Create(txtName.Text, Languages.VBNet, txtSolution.Text)
                    CurrentProject.Parent.Save()
                    Project = CurrentProject
                Else
                    ' Save-as: a new solution with a fresh ID and current timestamps copies every
                    ' setting of SaveAsProject, is written to its own file, then is added to the
                    ' same list and the list is saved.
                    Project = New Project
                    Project.Name = txtName.Text
                    Project.Src = txtSolution.Text
                    Project.ID = Guid.NewGuid()
                    Project.ClassLanguage = SaveAsProject.ClassLanguage
                    Project.ClassOutput = SaveAsProject.ClassOutput
                    Project.Database = SaveAsProject.Database
                    Project.DataNamespace = SaveAsProject.DataNamespace
                    Project.DataProject = SaveAsProject.DataProject
                    Project.BusinessOutput = SaveAsProject.BusinessOutput
                    Project.BusinessProject = SaveAsProject.BusinessProject
                    Project.BusinessNamespace = SaveAsProject.BusinessNamespace
                    Project.BusinessComponent = SaveAsProject.BusinessComponent
                    Project.RootNamespace = SaveAsProject.RootNamespace
                    Project.BuildConfiguration = SaveAsProject.BuildConfiguration
                    Project.Description = SaveAsProject.Description
                    Project.Parent = SaveAsProject.Parent
                    Project.CreatedOn = Now
                    Project.UpdatedOn = Now
                    Project.Save()
                    Project.Parent.Add(Project)
                    Project.Parent.Save()
                    CurrentProject = Project
                    SaveAsProject = Nothing
                End If
                ' Rebuilds the list so the new solution appears in it.
                SetupListView()
            ElseIf (lvwProjects.SelectedItems.Item(0).Index = 1) Then
                Dim dlgResult As DialogResult

                ' A path in the box, which is read-only and cleared for this item, comes from the
                ' command line and is opened without the file dialog.
                If txtSolution.Text = "" Then
                    dlgResult = fileSolution.ShowDialog(Me)
                Else
                    fileSolution.FileName = txtSolution.Text
                    dlgResult = DialogResult.OK
                End If
                If (dlgResult = DialogResult.OK) Then
                    Project = New Project
                    Project.Src = fileSolution.FileName
                    Project.Parent = Projects
                    Dim doc As New XmlDocument
                    doc.Load(fileSolution.FileName)
                    ' Only a file whose root is a Solution element with a Version of 2 or lower is
                    ' accepted; a non-numeric Version makes CInt throw, ending in Failed.
                    If (Not IsNothing(doc.DocumentElement.Attributes("Version")) AndAlso CInt(doc.DocumentElement.Attributes("Version").Value) <= 2 AndAlso doc.DocumentElement.Name = "Solution") Then
                        Project.Open()
                        Try
                            Projects.Add(Project)
                        Catch ex As Exception
                            ' The solution is listed already: its listed entry is opened.
                            Project = Projects(Project.ID)
                            Project.Open()
                            CurrentProject = Project
                        End Try
                        ' The list is saved in either case, so a newly added solution is kept.
                        Projects.Save()
                        CurrentProject = Project
                    Else
                        MsgBox("This solution does not appear to be valid.", MsgBoxStyle.Exclamation, "Invalid Solution")
                        txtSolution.Text = ""
                        ' The path was cleared first, so the re-entered call shows the file dialog
                        ' instead of retrying the same file; Exit Sub stops this call from going
                        ' on with the rejected project.
                        btnOK_Click(sender, e)
                        Exit Sub
                    End If
                Else
                    ' Cancelling the dialog leaves the form open with nothing changed.
                    Failed = True
                End If
            Else
                ' A listed solution, whose Tag is its Project. With New Solution selected and no
                ' name, Tag is Nothing and Open throws, so the call fails and the form stays open.
                Project = CType(lvwProjects.SelectedItems.Item(0).Tag, Project)
                Project.Open()
                CurrentProject = Project
            End If
        Catch ex As Exception
            Failed = True
        End Try

        If Not Failed Then
            frmMain.Text = ProductName & " 1.1 Professional Edition (" & Project.Name & ")"
            frmMain.frmSource.cboServers.Text = Project.Database.Server
            frmMain.frmSource.cboCatalogs.Text = Project.Database.Catalog

            If (Project.Database.AuthenticationMethod = "SQL Server") Then
                frmMain.frmSource.rdoSQLAuth.Checked = True
                frmMain.frmSource.rdoWindowsAuth.Checked = False
                frmMain.frmSource.txtLogin.Text = Project.Database.Username
                frmMain.frmSource.txtPassword.Text = Project.Database.Password
                ' The save-password box is ticked only when a password is stored.
                If (frmMain.frmSource.txtPassword.Text = "") Then
                    frmMain.frmSource.chkSavePassword.Checked = False
                Else
                    frmMain.frmSource.chkSavePassword.Checked = True
                End If
            Else
                frmMain.frmSource.rdoSQLAuth.Checked = False
                frmMain.frmSource.rdoWindowsAuth.Checked = True
            End If
            ' This form is hidden before the connection form is shown modally or the
            ' connection starts. The OK result re-enables the main window (a dialog only
            ' hidden leaves its owner disabled under Mono).
            Me.DialogResult = DialogResult.OK
            Me.Hide()
            ' Any missing detail sends the user to the connection form; any authentication other
            ' than Windows needs both login and password. For example, server and catalog set with
            ' SQL Server authentication and an empty password show the form.
            If (Project.Database.Server = "" Or Project.Database.Catalog = "" Or (Project.Database.AuthenticationMethod <> "Windows" And (Project.Database.Username = "" Or Project.Database.Password = ""))) Then
                frmMain.frmSource.ShowDialog(frmMain)
            Else
                frmMain.Connect(False)
            End If
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Clearing this ends save-as mode, so the next showing lists normally.
        SaveAsProject = Nothing
    End Sub

    Private Sub lvwProjects_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwProjects.DoubleClick
        ' A double-click acts as OK on the selected entry.
        btnOK_Click(sender, e)
    End Sub

    Private Sub mnuListViewRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuListViewRemove.Click
        Dim result As MsgBoxResult
        Dim lvItem As ListViewItem

        If lvwProjects.SelectedItems.Count > 0 Then
            result = MsgBox("Are you sure you want to remove the selected solution?", MsgBoxStyle.YesNoCancel, "Remove Solution")
            If result = MsgBoxResult.Yes Then
                For Each lvItem In lvwProjects.SelectedItems
                    ' List entries map to Projects at index minus 2; the list is saved after each
                    ' removal and rebuilt once at the end.
                    Projects.Remove(Projects(lvItem.Index - 2))
                    Projects.Save()
                Next
                SetupListView()
            End If
        End If
    End Sub

    Private Sub mnuListView_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuListView.Popup
        ' Remove is hidden when the first selected entry is one of the fixed ones.
        If (lvwProjects.SelectedItems.Count > 0) AndAlso IsNothing(lvwProjects.SelectedItems(0).Tag) Then
            mnuListViewRemove.Visible = False
        Else
            mnuListViewRemove.Visible = True
        End If
    End Sub

    Private Sub mnuListViewNewProject_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuListViewNewProject.Click
        txtName.ReadOnly = False
        ' Selecting New Solution raises SelectedIndexChanged, which clears and unlocks the boxes.
        lvwProjects.Items(0).Selected = True
        btnOK.Text = "Create"
    End Sub

    Private Sub lvwProjects_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwProjects.SelectedIndexChanged
        Dim Project As Project
        ' Fixed entries, or any entry in save-as mode, clear both boxes. The name is cleared
        ' before the path because clearing the name with New Solution selected rebuilds the path,
        ' which the next line then empties.
        If (lvwProjects.SelectedItems.Count > 0 AndAlso (Not IsNothing(SaveAsProject) Or IsNothing(lvwProjects.SelectedItems(0).Tag))) Then
            txtName.Text = ""
            txtSolution.Text = ""
            If (lvwProjects.SelectedItems(0).Index = 0) Then
                txtName.ReadOnly = False
                txtSolution.ReadOnly = False
                btnBrowse.Enabled = True
                btnOK.Text = "Create"
            Else
                txtName.ReadOnly = True
                txtSolution.ReadOnly = True
                btnBrowse.Enabled = False
                btnOK.Text = "Open"
            End If
            ' In save-as mode any other choice is turned back to New Solution, which re-enters
            ' this handler.
            If (lvwProjects.SelectedItems.Count = 1 AndAlso lvwProjects.SelectedItems(0).Index > 0 And Not IsNothing(SaveAsProject)) Then
                lvwProjects.Items(0).Selected = True
                lvwProjects.Items(0).Focused = True
            End If
        ElseIf (lvwProjects.SelectedItems.Count > 0) Then
            ' A listed solution fills the read-only boxes from its Projects entry at index minus
            ' 2.
            Project = Projects(lvwProjects.SelectedItems(0).Index - 2)
            txtName.Text = Project.Name
            txtSolution.Text = Project.Src
            txtName.ReadOnly = True
            txtSolution.ReadOnly = True
            btnBrowse.Enabled = False
            btnOK.Text = "Open"
        End If
    End Sub

    Private Sub lvwProjects_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.LabelEditEventArgs) Handles lvwProjects.AfterLabelEdit
        Dim Project As Project

        ' Escape ends the edit with no label; the fixed items are never renamed. The edited
        ' item is the event's: a click elsewhere that ends the edit may leave no selection.
        If IsNothing(lvwProjects.Items(e.Item).Tag) Or IsNothing(e.Label) Then
            e.CancelEdit = True
            Exit Sub
        End If
        Project = Projects(e.Item - 2)
        ' A listed solution not opened yet holds only what Solutions.xml gives; it is read
        ' first, so Save rewrites its file with its settings and tables.
        If Project.ID.Equals(Guid.Empty) Then Project.Open()
        ' Under Mono the Enter that ends the edit is part of the label.
        Project.Name = e.Label.TrimEnd(vbCrLf.ToCharArray())
        Project.Save()
        ' Solutions.xml keeps the name too; its Solution elements are taken to be in the same
        ' order as Projects.
        Projects.XmlProjects.GetElementsByTagName("Solution").Item(e.Item - 2).Attributes("Name").Value = Project.Name
        Projects.Save()
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnBrowse.Click
        Dim Result As DialogResult

        Result = fldSolution.ShowDialog(Me)
        If Result = DialogResult.OK Then
            SelectedFolder = fldSolution.SelectedPath
            ' The path is folder\name.xml; the folder is kept so later name edits rebuild the path
            ' in it.
            txtSolution.Text = fldSolution.SelectedPath & "\" & txtName.Text & ".xml"
        End If
    End Sub

    Private Sub txtName_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtName.TextChanged
        If lvwProjects.SelectedItems.Count > 0 AndAlso lvwProjects.SelectedItems(0).Index = 0 Then
            ' Only for New Solution does the path follow the name: folder C: and name Sales give
            ' C:\Sales.xml.
            txtSolution.Text = SelectedFolder & "\" & txtName.Text & ".xml"
        End If
    End Sub

    Private Sub txtSolution_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtSolution.TextChanged
        ' Setting Text raises this handler again, so every trailing backslash is removed, one per
        ' call: C:\Data\\ becomes C:\Data.
        If txtSolution.Text.EndsWith("\") Then
            txtSolution.Text = txtSolution.Text.Substring(0, txtSolution.Text.Length - 1)
        End If
    End Sub

    Private Sub lvwProjects_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles lvwProjects.KeyPress
    End Sub
End Class
