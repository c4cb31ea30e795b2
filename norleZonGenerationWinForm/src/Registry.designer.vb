Partial Class Registry
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents cboCountries As System.Windows.Forms.ComboBox
    Friend WithEvents cboStates As System.Windows.Forms.ComboBox
    Friend WithEvents lblCountry As System.Windows.Forms.Label
    Friend WithEvents lblState As System.Windows.Forms.Label
    Friend WithEvents tabAccount As System.Windows.Forms.TabControl
    Friend WithEvents tabExisting As System.Windows.Forms.TabPage
    Friend WithEvents tabNewUser As System.Windows.Forms.TabPage
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents lblEmail As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtNewPassword1 As System.Windows.Forms.TextBox
    Friend WithEvents txtNewEmail As System.Windows.Forms.TextBox
    Friend WithEvents txtExistingPassword As System.Windows.Forms.TextBox
    Friend WithEvents txtExistingEmail As System.Windows.Forms.TextBox
    Friend WithEvents txtNewPassword2 As System.Windows.Forms.TextBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cboCountries = New System.Windows.Forms.ComboBox
        Me.cboStates = New System.Windows.Forms.ComboBox
        Me.lblCountry = New System.Windows.Forms.Label
        Me.lblState = New System.Windows.Forms.Label
        Me.tabAccount = New System.Windows.Forms.TabControl
        Me.tabNewUser = New System.Windows.Forms.TabPage
        Me.txtNewPassword2 = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtNewPassword1 = New System.Windows.Forms.TextBox
        Me.txtNewEmail = New System.Windows.Forms.TextBox
        Me.lblPassword = New System.Windows.Forms.Label
        Me.lblEmail = New System.Windows.Forms.Label
        Me.tabExisting = New System.Windows.Forms.TabPage
        Me.txtExistingPassword = New System.Windows.Forms.TextBox
        Me.txtExistingEmail = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.tabAccount.SuspendLayout()
        Me.tabNewUser.SuspendLayout()
        Me.tabExisting.SuspendLayout()
        Me.SuspendLayout()
        '
        'cboCountries
        '
        Me.cboCountries.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboCountries.DisplayMember = "Name"
        Me.cboCountries.Location = New System.Drawing.Point(75, 111)
        Me.cboCountries.Name = "cboCountries"
        Me.cboCountries.Size = New System.Drawing.Size(260, 21)
        Me.cboCountries.TabIndex = 6
        Me.cboCountries.ValueMember = "CountryID"
        '
        'cboStates
        '
        Me.cboStates.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboStates.DisplayMember = "Name"
        Me.cboStates.Location = New System.Drawing.Point(75, 137)
        Me.cboStates.Name = "cboStates"
        Me.cboStates.Size = New System.Drawing.Size(260, 21)
        Me.cboStates.TabIndex = 7
        '
        'lblCountry
        '
        Me.lblCountry.AutoSize = True
        Me.lblCountry.Location = New System.Drawing.Point(11, 114)
        Me.lblCountry.Name = "lblCountry"
        Me.lblCountry.Size = New System.Drawing.Size(44, 16)
        Me.lblCountry.TabIndex = 3
        Me.lblCountry.Text = "Country"
        '
        'lblState
        '
        Me.lblState.AutoSize = True
        Me.lblState.Location = New System.Drawing.Point(11, 139)
        Me.lblState.Name = "lblState"
        Me.lblState.Size = New System.Drawing.Size(31, 16)
        Me.lblState.TabIndex = 4
        Me.lblState.Text = "State"
        '
        'tabAccount
        '
        Me.tabAccount.Controls.Add(Me.tabNewUser)
        Me.tabAccount.Controls.Add(Me.tabExisting)
        Me.tabAccount.Dock = System.Windows.Forms.DockStyle.Top
        Me.tabAccount.Location = New System.Drawing.Point(0, 0)
        Me.tabAccount.Name = "tabAccount"
        Me.tabAccount.SelectedIndex = 0
        Me.tabAccount.Size = New System.Drawing.Size(481, 109)
        Me.tabAccount.TabIndex = 0
        Me.tabAccount.TabStop = False
        '
        'tabNewUser
        '
        Me.tabNewUser.Controls.Add(Me.txtNewPassword2)
        Me.tabNewUser.Controls.Add(Me.Label3)
        Me.tabNewUser.Controls.Add(Me.txtNewPassword1)
        Me.tabNewUser.Controls.Add(Me.txtNewEmail)
        Me.tabNewUser.Controls.Add(Me.lblPassword)
        Me.tabNewUser.Controls.Add(Me.lblEmail)
        Me.tabNewUser.Location = New System.Drawing.Point(4, 22)
        Me.tabNewUser.Name = "tabNewUser"
        Me.tabNewUser.Size = New System.Drawing.Size(473, 83)
        Me.tabNewUser.TabIndex = 1
        Me.tabNewUser.Text = "New User"
        Me.tabNewUser.ToolTipText = "If you have never used an norleZo product, create your account here. This info" & _
            "rmation will give you access to specials, and to track purchases."
        '
        'txtNewPassword2
        '
        Me.txtNewPassword2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtNewPassword2.Location = New System.Drawing.Point(71, 57)
        Me.txtNewPassword2.Name = "txtNewPassword2"
        Me.txtNewPassword2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtNewPassword2.Size = New System.Drawing.Size(393, 20)
        Me.txtNewPassword2.TabIndex = 3
        Me.txtNewPassword2.Text = ""
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(8, 59)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(54, 16)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Password"
        '
        'txtNewPassword1
        '
        Me.txtNewPassword1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtNewPassword1.Location = New System.Drawing.Point(71, 32)
        Me.txtNewPassword1.Name = "txtNewPassword1"
        Me.txtNewPassword1.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtNewPassword1.Size = New System.Drawing.Size(393, 20)
        Me.txtNewPassword1.TabIndex = 2
        Me.txtNewPassword1.Text = ""
        '
        'txtNewEmail
        '
        Me.txtNewEmail.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtNewEmail.Location = New System.Drawing.Point(71, 7)
        Me.txtNewEmail.Name = "txtNewEmail"
        Me.txtNewEmail.Size = New System.Drawing.Size(393, 20)
        Me.txtNewEmail.TabIndex = 1
        Me.txtNewEmail.Text = ""
        '
        'lblPassword
        '
        Me.lblPassword.AutoSize = True
        Me.lblPassword.Location = New System.Drawing.Point(8, 34)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Size = New System.Drawing.Size(54, 16)
        Me.lblPassword.TabIndex = 5
        Me.lblPassword.Text = "Password"
        '
        'lblEmail
        '
        Me.lblEmail.AutoSize = True
        Me.lblEmail.Location = New System.Drawing.Point(8, 11)
        Me.lblEmail.Name = "lblEmail"
        Me.lblEmail.Size = New System.Drawing.Size(33, 16)
        Me.lblEmail.TabIndex = 4
        Me.lblEmail.Text = "Email"
        '
        'tabExisting
        '
        Me.tabExisting.Controls.Add(Me.txtExistingPassword)
        Me.tabExisting.Controls.Add(Me.txtExistingEmail)
        Me.tabExisting.Controls.Add(Me.Label1)
        Me.tabExisting.Controls.Add(Me.Label2)
        Me.tabExisting.Location = New System.Drawing.Point(4, 22)
        Me.tabExisting.Name = "tabExisting"
        Me.tabExisting.Size = New System.Drawing.Size(473, 83)
        Me.tabExisting.TabIndex = 0
        Me.tabExisting.Text = "Existing User"
        Me.tabExisting.ToolTipText = "If you have already signed up, use the account information you chose previously"
        '
        'txtExistingPassword
        '
        Me.txtExistingPassword.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtExistingPassword.Location = New System.Drawing.Point(71, 32)
        Me.txtExistingPassword.Name = "txtExistingPassword"
        Me.txtExistingPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtExistingPassword.Size = New System.Drawing.Size(393, 20)
        Me.txtExistingPassword.TabIndex = 5
        Me.txtExistingPassword.Text = ""
        '
        'txtExistingEmail
        '
        Me.txtExistingEmail.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtExistingEmail.Location = New System.Drawing.Point(71, 7)
        Me.txtExistingEmail.Name = "txtExistingEmail"
        Me.txtExistingEmail.Size = New System.Drawing.Size(393, 20)
        Me.txtExistingEmail.TabIndex = 4
        Me.txtExistingEmail.Text = ""
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 34)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(54, 16)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "Password"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 11)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(33, 16)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Email"
        '
        'Registry
        '
        Me.Controls.Add(Me.tabAccount)
        Me.Controls.Add(Me.lblState)
        Me.Controls.Add(Me.lblCountry)
        Me.Controls.Add(Me.cboStates)
        Me.Controls.Add(Me.cboCountries)
        Me.Name = "Registry"
        Me.Size = New System.Drawing.Size(481, 159)
        Me.tabAccount.ResumeLayout(False)
        Me.tabNewUser.ResumeLayout(False)
        Me.tabExisting.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
