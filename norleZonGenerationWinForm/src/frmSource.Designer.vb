Partial Class frmSource
    Inherits System.Windows.Forms.Form

    Friend WithEvents imgWizard As System.Windows.Forms.ImageList
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents tabMain As System.Windows.Forms.TabControl
    Friend WithEvents tabConnection As System.Windows.Forms.TabPage
    Friend WithEvents groupSQLAuth As System.Windows.Forms.Panel
    Friend WithEvents chkSavePassword As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtLogin As norleZo.nGeneration.WinForm.XPTextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtPassword As norleZo.nGeneration.WinForm.XPTextBox
    Friend WithEvents cboCatalogs As System.Windows.Forms.ComboBox
    Friend WithEvents cboServers As System.Windows.Forms.ComboBox
    Friend WithEvents rdoSQLAuth As System.Windows.Forms.RadioButton
    Friend WithEvents rdoWindowsAuth As System.Windows.Forms.RadioButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblServer As System.Windows.Forms.Label

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmSource))
        Me.imgWizard = New System.Windows.Forms.ImageList(Me.components)
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.tabMain = New System.Windows.Forms.TabControl
        Me.tabConnection = New System.Windows.Forms.TabPage
        Me.groupSQLAuth = New System.Windows.Forms.Panel
        Me.chkSavePassword = New System.Windows.Forms.CheckBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtLogin = New norleZo.nGeneration.WinForm.XPTextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtPassword = New norleZo.nGeneration.WinForm.XPTextBox
        Me.cboCatalogs = New System.Windows.Forms.ComboBox
        Me.cboServers = New System.Windows.Forms.ComboBox
        Me.rdoSQLAuth = New System.Windows.Forms.RadioButton
        Me.rdoWindowsAuth = New System.Windows.Forms.RadioButton
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblServer = New System.Windows.Forms.Label
        Me.tabMain.SuspendLayout()
        Me.tabConnection.SuspendLayout()
        Me.groupSQLAuth.SuspendLayout()
        Me.SuspendLayout()
        '
        'imgWizard
        '
        Me.imgWizard.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgWizard.ImageStream = CType(resources.GetObject("imgWizard.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgWizard.TransparentColor = System.Drawing.Color.Transparent
        '
        'btnCancel
        '
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(301, 249)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabIndex = 20
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(219, 249)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.TabIndex = 19
        Me.btnOK.Text = "OK"
        '
        'tabMain
        '
        Me.tabMain.Controls.Add(Me.tabConnection)
        Me.tabMain.Location = New System.Drawing.Point(4, 5)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SelectedIndex = 0
        Me.tabMain.Size = New System.Drawing.Size(373, 237)
        Me.tabMain.TabIndex = 21
        '
        'tabConnection
        '
        Me.tabConnection.Controls.Add(Me.groupSQLAuth)
        Me.tabConnection.Controls.Add(Me.cboCatalogs)
        Me.tabConnection.Controls.Add(Me.cboServers)
        Me.tabConnection.Controls.Add(Me.rdoSQLAuth)
        Me.tabConnection.Controls.Add(Me.rdoWindowsAuth)
        Me.tabConnection.Controls.Add(Me.Label2)
        Me.tabConnection.Controls.Add(Me.lblServer)
        Me.tabConnection.Location = New System.Drawing.Point(4, 22)
        Me.tabConnection.Name = "tabConnection"
        Me.tabConnection.Size = New System.Drawing.Size(365, 211)
        Me.tabConnection.TabIndex = 0
        Me.tabConnection.Text = "Source"
        '
        'groupSQLAuth
        '
        Me.groupSQLAuth.Controls.Add(Me.chkSavePassword)
        Me.groupSQLAuth.Controls.Add(Me.Label3)
        Me.groupSQLAuth.Controls.Add(Me.txtLogin)
        Me.groupSQLAuth.Controls.Add(Me.Label4)
        Me.groupSQLAuth.Controls.Add(Me.txtPassword)
        Me.groupSQLAuth.Location = New System.Drawing.Point(38, 88)
        Me.groupSQLAuth.Name = "groupSQLAuth"
        Me.groupSQLAuth.Size = New System.Drawing.Size(304, 84)
        Me.groupSQLAuth.TabIndex = 21
        '
        'chkSavePassword
        '
        Me.chkSavePassword.Location = New System.Drawing.Point(8, 62)
        Me.chkSavePassword.Name = "chkSavePassword"
        Me.chkSavePassword.Size = New System.Drawing.Size(271, 20)
        Me.chkSavePassword.TabIndex = 8
        Me.chkSavePassword.Text = "Always prompt for password"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 36)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(54, 16)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Password"
        '
        'txtLogin
        '
        Me.txtLogin.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLogin.Location = New System.Drawing.Point(77, 8)
        Me.txtLogin.Name = "txtLogin"
        Me.txtLogin.Size = New System.Drawing.Size(213, 20)
        Me.txtLogin.TabIndex = 5
        Me.txtLogin.Text = ""
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 10)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(65, 16)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Login Name"
        '
        'txtPassword
        '
        Me.txtPassword.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPassword.Location = New System.Drawing.Point(77, 36)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(213, 20)
        Me.txtPassword.TabIndex = 7
        Me.txtPassword.Text = ""
        '
        'cboCatalogs
        '
        Me.cboCatalogs.Location = New System.Drawing.Point(71, 184)
        Me.cboCatalogs.Name = "cboCatalogs"
        Me.cboCatalogs.Size = New System.Drawing.Size(288, 21)
        Me.cboCatalogs.TabIndex = 20
        '
        'cboServers
        '
        Me.cboServers.Location = New System.Drawing.Point(73, 6)
        Me.cboServers.Name = "cboServers"
        Me.cboServers.Size = New System.Drawing.Size(288, 21)
        Me.cboServers.TabIndex = 19
        '
        'rdoSQLAuth
        '
        Me.rdoSQLAuth.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.rdoSQLAuth.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rdoSQLAuth.Location = New System.Drawing.Point(15, 62)
        Me.rdoSQLAuth.Name = "rdoSQLAuth"
        Me.rdoSQLAuth.Size = New System.Drawing.Size(169, 24)
        Me.rdoSQLAuth.TabIndex = 18
        Me.rdoSQLAuth.Text = "Use SQL Server Authentication"
        '
        'rdoWindowsAuth
        '
        Me.rdoWindowsAuth.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.rdoWindowsAuth.Checked = True
        Me.rdoWindowsAuth.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rdoWindowsAuth.Location = New System.Drawing.Point(15, 37)
        Me.rdoWindowsAuth.Name = "rdoWindowsAuth"
        Me.rdoWindowsAuth.Size = New System.Drawing.Size(169, 24)
        Me.rdoWindowsAuth.TabIndex = 17
        Me.rdoWindowsAuth.TabStop = True
        Me.rdoWindowsAuth.Text = "Use Windows Authentication   "
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(4, 186)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(43, 16)
        Me.Label2.TabIndex = 16
        Me.Label2.Text = "Catalog"
        '
        'lblServer
        '
        Me.lblServer.AutoSize = True
        Me.lblServer.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblServer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblServer.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblServer.Location = New System.Drawing.Point(6, 9)
        Me.lblServer.Name = "lblServer"
        Me.lblServer.Size = New System.Drawing.Size(38, 16)
        Me.lblServer.TabIndex = 15
        Me.lblServer.Text = "Server"
        '
        'frmSource
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(381, 276)
        Me.ControlBox = False
        Me.Controls.Add(Me.tabMain)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "frmSource"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "nGeneration Source"
        Me.tabMain.ResumeLayout(False)
        Me.tabConnection.ResumeLayout(False)
        Me.groupSQLAuth.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
