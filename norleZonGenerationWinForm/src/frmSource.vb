''' <summary>
''' A dialog for editing the SQL Server connection settings of the main form's current project. The
''' server and catalog lists are filled by SQLDMO when their drop-downs open. Each edit to server,
''' catalog, login, password or authentication choice is written straight into the project's
''' Database object. OK, or Enter in the password box, calls the main form's Connect and hides the
''' dialog, and Cancel closes it. Every handler reaches the project through the frmMain field, which
''' the second constructor sets and Load resets from Owner.
''' </summary>
Public Class frmSource

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Holds the owning main form, which gives access to the current project and to the shared
    ''' SQLServers list.
    ''' </summary>
    Private frmMain As frmMain
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Runs while the dialog is still shown, after the change handlers have already stored the
        ' typed settings on the project.
        frmMain.Connect(True)
        ' Hide keeps the instance and its loaded lists for the next showing, whereas Cancel
        ' closes the dialog. The OK result re-enables the main window under Mono.
        Me.DialogResult = DialogResult.OK
        Me.Hide()
    End Sub

    Private IsLoading As Boolean = True
    Private Sub frmSource_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Replaces any reference passed to the constructor with the form the dialog was shown by.
        ' A project named Sales gives the title "Sales Source".
        frmMain = CType(Me.Owner, frmMain)
        If Not IsNothing(frmMain.frmProjectView.CurrentProject) Then
            Me.Text = frmMain.frmProjectView.CurrentProject.Name & " Source"

            IsLoading = False
        End If
    End Sub

    Private Sub cboServers_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboServers.DropDown
        ' Servers are listed only once, and the list stays in the combo for later openings.
        If cboServers.Items.Count <> 0 Then Exit Sub

        Dim objSQLServersList As SQLDMO.NameList
        Dim sqlApp As SQLDMO.Application
        Dim intCounter As Integer

        Try
            sqlApp = New SQLDMO.Application
            objSQLServersList = sqlApp.ListAvailableSQLServers()

            cboServers.Items.Clear()

            ' SQLDMO name lists are 1-based. Each name also goes into the main form's SQLServers
            ' list.
            For intCounter = 1 To objSQLServersList.Count
                frmMain.SQLServers.Add(objSQLServersList.Item(intCounter))
                cboServers.Items.Add(objSQLServersList.Item(intCounter))
            Next

            ' If no server was found, Items(0) throws and the empty Catch swallows it. The combo
            ' stays empty, so the next drop-down searches again.
            cboServers.Text = CStr(cboServers.Items(0))

        Catch exp As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Unlike the server list, this list is rebuilt on every opening by connecting to the server
    ''' named in cboServers.
    ''' </summary>
    Private Sub cboCatalogs_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCatalogs.DropDown

        Dim strServerName As String
        Dim i As Integer

        strServerName = cboServers.Text

        cboCatalogs.Items.Clear()

        If IsNothing(strServerName) Then Exit Sub

        Dim objDMOApp As SQLDMO.Application
        Dim objDMOServer As SQLDMO.SQLServer2

        Try
            objDMOApp = New SQLDMO.Application()
            objDMOServer = New SQLDMO.SQLServer2

            ' LoginSecure True uses the Windows account, so the login and password passed to
            ' Connect are not used for authentication.
            If rdoWindowsAuth.Checked = True Then
                objDMOServer.LoginSecure = True
            Else
                objDMOServer.LoginSecure = False
            End If

            Try
                objDMOServer.LoginTimeout = 30
                objDMOServer.Connect(strServerName, txtLogin.Text, txtPassword.Text)
                objDMOServer.Application.GroupRegistrationServer = ""

                ' The Databases collection is also 1-based. The connection is dropped once the
                ' names are copied.
                For i = 1 To objDMOServer.Databases.Count
                    cboCatalogs.Items.Add(objDMOServer.Databases.Item(i).Name)
                Next
                objDMOServer.DisConnect()

                If cboCatalogs.Items.Count > 0 Then
                    cboCatalogs.Text = CStr(cboCatalogs.Items(0))
                End If

            Catch exp As Exception
                ' Reports a failed connection or listing. The outer Catch covers failures in
                ' creating the SQLDMO objects.
                MsgBox(exp.Message, MsgBoxStyle.Critical, "Connection Error")
            End Try
        Catch exp As Exception
            MsgBox(exp.Message, MsgBoxStyle.Critical, "Connection Error")
        End Try


    End Sub

    Private Sub txtPassword_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPassword.KeyPress
        ' Enter in the password box acts like OK.
        If CStr(e.KeyChar) = vbCr Then
            btnOK_Click(sender, e)
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        Me.Close()

    End Sub

    Private Sub cboCatalogs_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCatalogs.TextChanged

        ' Changes are written through at once, so Cancel does not undo edits made before it.
        If Not IsNothing(frmMain.frmProjectView.CurrentProject) Then
            frmMain.frmProjectView.CurrentProject.Database.Catalog = cboCatalogs.Text
        End If

    End Sub

    Private Sub cboServers_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboServers.TextChanged

        If Not IsNothing(frmMain.frmProjectView.CurrentProject) Then
            frmMain.frmProjectView.CurrentProject.Database.Server = cboServers.Text
        End If

    End Sub

    Private Sub txtLogin_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLogin.TextChanged

        If Not IsNothing(frmMain.frmProjectView.CurrentProject) Then
            frmMain.frmProjectView.CurrentProject.Database.Username = txtLogin.Text
        End If

    End Sub

    Private Sub txtPassword_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPassword.TextChanged

        If Not IsNothing(frmMain.frmProjectView.CurrentProject) Then
            frmMain.frmProjectView.CurrentProject.Database.Password = txtPassword.Text
        End If

    End Sub

    Private Sub rdoWindowsAuth_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoWindowsAuth.CheckedChanged

        ' CheckedChanged also fires when this button is unchecked. Only the checked case acts, and
        ' rdoSQLAuth handles the opposite case.
        If rdoWindowsAuth.Checked Then
            groupSQLAuth.Enabled = False

            If Not IsNothing(frmMain.frmProjectView.CurrentProject) Then
                frmMain.frmProjectView.CurrentProject.Database.AuthenticationMethod = "Windows"
            End If

        End If

    End Sub

    Private Sub rdoSQLAuth_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoSQLAuth.CheckedChanged

        If rdoSQLAuth.Checked Then
            groupSQLAuth.Enabled = True

            If Not IsNothing(frmMain.frmProjectView.CurrentProject) Then
                frmMain.frmProjectView.CurrentProject.Database.AuthenticationMethod = "SQL Server"
            End If

        End If

    End Sub

    ''' <summary>
    ''' The form set here is used until Load, which takes frmMain from Owner instead.
    ''' </summary>
    Public Sub New(ByVal form As frmMain)
        'form is passed from frmMain
        'since all the variables in frmMain are public
        'frmdialog can access all of its variables
        'without having any problem

        frmMain = form
        InitializeComponent()

    End Sub
End Class
