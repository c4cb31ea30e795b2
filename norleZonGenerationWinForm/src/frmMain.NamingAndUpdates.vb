' Checks for updates, applies naming styles and controls how the database tree is checked and
' labelled on the main form. The update path calls CheckVersion against the version service, asks
' the user, then passes the service's download location to OpenDownloadLocation, which opens only
' http or https addresses. The naming menus rewrite the class and collection names of every table
' in the current project and the property names of every column, then mark the database changed.
' The tree check handler reads the SettingUpTree and CheckingColumns flags to decide which check
' changes go through, and FormatTree relabels table and column nodes from the objects in their
' tags.
Option Explicit On 

Imports System.IO
Imports System.Data.SqlClient
Imports System.Net
Imports System.Data.SqlTypes
Imports System.runtime.serialization.formatters.soap
Imports System.runtime.serialization.formatters.binary
Imports norleZo.nSafe
Imports TD.SandDock

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The user asked for this check, so it reports both outcomes. Any failure, including a
    ''' rejected download address, ends in the exclamation message.
    ''' </summary>
    Private Sub mnuHelpCheckForUpdate_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuHelpCheckForUpdate.Activate
        Try
            If Not CheckVersion() Then
                Dim Ret As MsgBoxResult = MsgBox("A new version of " & ProductName & " is available. Do you want to download it now?", MsgBoxStyle.YesNo, ProductName & " Update")
                If Ret = MsgBoxResult.Yes Then
                    ' A second service object is made here just to read the download location,
                    ' after the user has agreed.
                    Dim Version As New norleZo.nGeneration.WinForm.VersionService.Version
                    Version.Proxy = WebProxy.GetDefaultProxy
                    OpenDownloadLocation(Version.Location)
                    Version = Nothing
                End If
            Else
                MsgBox("You already have the newest version available.", MsgBoxStyle.Information, ProductName & " Update")
            End If
        Catch ex As Exception
            MsgBox("An error occured while attempting to download information, probably caused by a firewall." & vbCrLf & _
                "Please go directly to http://www.vendor.example with your browser.", MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' This is the quiet form of the menu check. It speaks only when a newer version exists, and it
    ''' swallows every error so a failed lookup never interrupts the user.
    ''' </summary>
    Private Sub LoadVersion()
        Try
            If Not CheckVersion() Then
                Dim Ret As MsgBoxResult = MsgBox("A new version of " & ProductName & " is available. Do you want to download it now?", MsgBoxStyle.YesNo, ProductName & " Update")
                If Ret = MsgBoxResult.Yes Then
                    Dim Version As New norleZo.nGeneration.WinForm.VersionService.Version
                    Version.Proxy = WebProxy.GetDefaultProxy
                    OpenDownloadLocation(Version.Location)
                    Version = Nothing
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Accepts only an absolute http or https URI. Anything else, such as a relative path, a file
    ''' URI or a malformed string, throws InvalidOperationException before any process starts.
    ''' </summary>
    Friend Sub OpenDownloadLocation(ByVal location As String)
        Dim target As Uri = Nothing
        If Not Uri.TryCreate(location, UriKind.Absolute, target) OrElse _
            (target.Scheme <> Uri.UriSchemeHttp AndAlso target.Scheme <> Uri.UriSchemeHttps) Then
            Throw New InvalidOperationException("The download location is not a web address.")
        End If
        Try
            Process.Start(target.AbsoluteUri)
        Catch ex As System.ComponentModel.Win32Exception
            ' Mono on Linux starts no web address by itself; the desktop's opener does.
            Process.Start("xdg-open", target.AbsoluteUri)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the service's Compare result for the running product version. The callers treat
    ''' False as meaning a newer version exists. Exceptions are rethrown, so each caller decides
    ''' whether to show them.
    ''' </summary>
    Private Function CheckVersion() As Boolean
        Try
            Dim Version As New norleZo.nGeneration.WinForm.VersionService.Version
            Version.Proxy = WebProxy.GetDefaultProxy
            Dim Result As Boolean = Version.Compare(Application.ProductVersion)
            Version = Nothing
            Return Result
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function

    Private Sub mnuTableProperties_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTableProperties.Activate
        OpenProperties(Me.tvwDatabase.SelectedNode)
    End Sub

    Private Sub mnuMain_ButtonClick(ByVal sender As Object, ByVal e As TD.SandBar.ToolBarItemEventArgs) Handles mnuMain.ButtonClick

    End Sub

    Private Sub cboHelp_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboHelp.Enter
    End Sub

    ''' <summary>
    ''' Enter arrives as a carriage-return character, and the help box then shows its current text.
    ''' </summary>
    Private Sub cboHelp_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If e.KeyChar = vbCr Then
            MsgBox(cboHelp.ControlText)
        End If
    End Sub

    Private Sub mnuProject_BeforePopup(ByVal sender As Object, ByVal e As TD.SandBar.MenuPopupEventArgs) Handles mnuProject.BeforePopup
    End Sub


    ''' <summary>
    ''' Expands the messages dock if it was collapsed, so the warnings come into view.
    ''' </summary>
    Private Sub mnuViewWarnings_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuViewWarnings.Activate
        dockMessages.LayoutSystem.Collapsed = False
        dockMessages.Focus()
    End Sub

    ''' <summary>
    ''' One handler serves all three naming menu items and tells them apart only by the item's
    ''' caption. Renaming a menu item would send it to the Else branch.
    ''' </summary>
    Private Sub mnuFormatNamingMicrosoftFormat_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFormatNamingMicrosoftFormat.Activate, mnuFormatNamingCPlusPlusFormat.Activate, mnuFormatNamingOriginalFormat.Activate
        Dim item As TD.SandBar.MenuButtonItem = CType(sender, TD.SandBar.MenuButtonItem)

        For Each t As Table In Me.frmProjectView.CurrentProject.Database.Tables
            If item.Text = "Microsoft Format" Then
                t.ClassName = MicrosoftName(t.ClassName)
                t.CollectionName = MicrosoftName(t.CollectionName)
            ElseIf item.Text = "C++ Format" Then
                t.ClassName = CamelName(t.ClassName)
                t.CollectionName = CamelName(t.CollectionName)
            Else
                ' This style ignores the current class name and rebuilds it from the database
                ' table name. It gives the singular form for the class and the plural form for the
                ' collection, so earlier styling is undone.
                t.ClassName = OriginalName(t.Name, False)
                t.CollectionName = OriginalName(t.Name, True)
            End If
            For Each c As Column In t.Columns
                If item.Text = "Microsoft Format" Then
                    c.PropertyName = MicrosoftName(c.PropertyName)
                ElseIf item.Text = "C++ Format" Then
                    c.PropertyName = CamelName(c.PropertyName)
                Else
                    c.PropertyName = OriginalName(c.Name, False)
                End If
            Next
        Next
        ' The new names count as a change, and the tree shows them in Code Style.
        Me.frmProjectView.CurrentProject.Database.IsChanged = True
        If mnuServerDisplayCode.Checked Then FormatTree("Code Style")

    End Sub

    ''' <summary>
    ''' Drops every underscore and upper-cases only the first letter, so "order_id" becomes
    ''' "orderid" and then "Orderid". Letters after a removed underscore keep their case.
    ''' </summary>
    Private Function MicrosoftName(ByVal name As String) As String
        If name = "" Then Return name
        name = name.Replace("_", "")
        name = name.ToUpper.Substring(0, 1) & name.Substring(1)
        Return name
    End Function

    Private Sub mnuFormatNamingCPlusPlusFormat_Activate(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Works like MicrosoftName but lower-cases the first letter, so "Order_Id" becomes "OrderId"
    ''' and then "orderId".
    ''' </summary>
    Private Function CamelName(ByVal name As String) As String
        If name = "" Then Return name
        name = name.Replace("_", "")
        name = name.ToLower.Substring(0, 1) & name.Substring(1)
        Return name
    End Function

    ''' <summary>
    ''' Derives a singular form (nameO) and a plural form (nameS) from an English-like name. Both
    ''' start as the input. Suffix tests are case-sensitive, except the "status" test. A name ending
    ''' in a plain "s" is taken as already plural, so nameS stays the input. For example, "Orders"
    ''' gives "Order" and "Orders", and "Category" gives "Category" and "Categories". An empty name
    ''' gives "" and "s".
    ''' </summary>
    Private Function OriginalName(ByVal name As String, Optional ByVal isPlural As Boolean = False) As String
        Dim nameS As String = name
        Dim nameO As String = name
        If name.EndsWith("s") Then
            ' The order of tests matters: "ies" and "ss" are tested before "ses". So "Addresses"
            ' reaches the "ses" branch and gives "Address", while "Cases" ends in "ases" and gives
            ' "Case".
            If name.EndsWith("ies") Then
                nameO = name.Substring(0, name.Length - 3) & "y"
            ElseIf name.EndsWith("ss") Then
                nameO = name
                nameS = name & "es"
            ElseIf name.EndsWith("ses") Then
                If Not name.EndsWith("ases") Then
                    nameO = name.Substring(0, name.Length - 3) & "s"
                Else
                    nameO = name.Substring(0, name.Length - 1)
                End If
            ElseIf name.EndsWith("xes") Then
                nameO = name.Substring(0, name.Length - 3) & "x"
            ElseIf name.ToLower.EndsWith("status") Then
                nameO = name
                nameS = name & "es"
            Else
                nameO = name.Substring(0, name.Length - 1)
            End If
        ElseIf name.EndsWith("y") Then
            ' A vowel before the "y" takes a plain "s", so "Day" gives "Days". Other endings swap
            ' the "y" for "ies".
            If name.EndsWith("ay") Or name.EndsWith("ey") Or name.EndsWith("oy") Then
                nameO = name
                nameS = name & "s"
            Else
                nameO = name
                nameS = name.Substring(0, name.Length - 1) & "ies"
            End If
        ElseIf name.EndsWith("x") Then
            nameO = name
            nameS = name & "es"
        Else
            nameO = name
            nameS = name & "s"
        End If
        If isPlural Then Return nameS
        Return nameO
    End Function

    Private Sub tvwClasses_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs)

    End Sub

    Private Sub dockClassView_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
    End Sub

    Private Sub dockClassView_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' BeforeCheck runs before Checked changes, so e.Node.Checked is still the old state.
    ''' SettingUpTree skips all handling while the tree is being filled. Nodes tagged neither Table
    ''' nor String (the column nodes) can be toggled only while CheckingColumns is set, that is,
    ''' only as a side effect of their table being toggled.
    ''' </summary>
    Private Sub tvwDatabase_BeforeCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles tvwDatabase.BeforeCheck
        If Not SettingUpTree Then
            If Not CheckingColumns And Not e.Node.Tag.GetType Is GetType(Table) And Not e.Node.Tag.GetType Is GetType(String) Then
                e.Cancel = True
            ElseIf Not e.Node.Tag.GetType Is GetType(Table) And Not e.Node.Tag.GetType Is GetType(String) Then
                e.Cancel = False
            ElseIf e.Node.Tag.GetType Is GetType(String) Then
                ' A String-tagged group node passes its new state to its children; each child
                ' check raises BeforeCheck again and takes the Table branch. A child already in
                ' the new state is left alone, as setting it again would still raise BeforeCheck.
                For Each T As TreeNode In e.Node.Nodes
                    If T.Checked = e.Node.Checked Then T.Checked = Not e.Node.Checked
                Next
            Else
                ' The table's new Create value is the inverse of the old check state. Marking the
                ' table changed records the edit.
                CType(e.Node.Tag, Table).Create = Not e.Node.Checked
                CType(e.Node.Tag, Table).IsChanged = True
                ' This flag lets the child column checks below pass the first branch when they
                ' re-enter this handler.
                CheckingColumns = True
                For Each T As TreeNode In e.Node.Nodes
                    T.Checked = CType(e.Node.Tag, Table).Create
                Next
                Dim page As TD.SandDock.DockControl
                ' Any open properties page whose caption equals the table name gets its generate
                ' checkbox synced to the new Create value.
                For Each page In Me.tabPages.Documents
                    If page.Text = e.Node.Tag.Name Then
                        CType(page.Controls(0), TableProperties).chkGenerateObjects.Checked = CType(e.Node.Tag, Table).Create
                    End If
                Next
                CheckingColumns = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' The two display items act as a radio pair. The clicked item is checked, the other is
    ''' cleared, and the tree is relabelled to match.
    ''' </summary>
    Private Sub mnuServerDisplayDatabaseAndCode_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuServerDisplayDatabase.Activate, mnuServerDisplayCode.Activate
        CType(sender, TD.SandBar.MenuButtonItem).Checked = True
        If CType(sender, TD.SandBar.MenuButtonItem).Text = "Database Style" Then
            mnuServerDisplayCode.Checked = False
            FormatTree("Database Style")
        Else
            mnuServerDisplayDatabase.Checked = False
            FormatTree("Code Style")
        End If
    End Sub

    ''' <summary>
    ''' Expects the layout root, then group nodes, then table nodes tagged with a Table, then column
    ''' nodes tagged with a Column. "Code Style" shows class and property names, and any other
    ''' string shows database names. Only Text changes and the tags are kept, so switching back
    ''' restores the labels. An empty tree is left as it is.
    ''' </summary>
    Private Sub FormatTree(ByVal style As String)
        If Me.tvwDatabase.Nodes.Count > 0 Then
            For Each tableRoot As TreeNode In Me.tvwDatabase.Nodes(0).Nodes
                For Each tableNode As TreeNode In tableRoot.Nodes
                    Dim tableText As String = CType(tableNode.Tag, Table).Name
                    If style = "Code Style" Then
                        tableText = CType(tableNode.Tag, Table).ClassName
                    End If
                    tableNode.Text = tableText
                    For Each columnNode As TreeNode In tableNode.Nodes
                        Dim columnText As String = CType(columnNode.Tag, Column).Name
                        If style = "Code Style" Then
                            columnText = CType(columnNode.Tag, Column).PropertyName
                        End If
                        columnNode.Text = columnText
                    Next
                Next
            Next
        End If
    End Sub

End Class
