Partial Class frmProjectView
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code"

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents lvwProjects As System.Windows.Forms.ListView
    Friend WithEvents imgProjects As System.Windows.Forms.ImageList
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents mnuListView As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuListViewRemove As System.Windows.Forms.MenuItem
    Friend WithEvents mnuListViewNewProject As System.Windows.Forms.MenuItem
    Friend WithEvents txtName As XPTextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents fldSolution As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents fileSolution As System.Windows.Forms.OpenFileDialog
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents txtSolution As XPTextBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmProjectView))
        Me.lvwProjects = New System.Windows.Forms.ListView()
        Me.mnuListView = New System.Windows.Forms.ContextMenu()
        Me.mnuListViewNewProject = New System.Windows.Forms.MenuItem()
        Me.mnuListViewRemove = New System.Windows.Forms.MenuItem()
        Me.imgProjects = New System.Windows.Forms.ImageList(Me.components)
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtName = New XPTextBox()
        Me.txtSolution = New XPTextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.fldSolution = New System.Windows.Forms.FolderBrowserDialog()
        Me.fileSolution = New System.Windows.Forms.OpenFileDialog()
        Me.SuspendLayout()
        '
        'lvwProjects
        '
        Me.lvwProjects.Anchor = (CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles))
        Me.lvwProjects.ContextMenu = Me.mnuListView
        Me.lvwProjects.LabelEdit = True
        Me.lvwProjects.LargeImageList = Me.imgProjects
        Me.lvwProjects.Location = New System.Drawing.Point(0, 0)
        Me.lvwProjects.MultiSelect = False
        Me.lvwProjects.Name = "lvwProjects"
        Me.lvwProjects.Size = New System.Drawing.Size(480, 310)
        Me.lvwProjects.TabIndex = 0
        '
        'mnuListView
        '
        Me.mnuListView.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuListViewNewProject, Me.mnuListViewRemove})
        '
        'mnuListViewNewProject
        '
        Me.mnuListViewNewProject.Index = 0
        Me.mnuListViewNewProject.Text = "New Project"
        '
        'mnuListViewRemove
        '
        Me.mnuListViewRemove.Index = 1
        Me.mnuListViewRemove.Shortcut = System.Windows.Forms.Shortcut.Del
        Me.mnuListViewRemove.Text = "Remove"
        '
        'imgProjects
        '
        Me.imgProjects.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.imgProjects.ImageSize = New System.Drawing.Size(64, 64)
        Me.imgProjects.ImageStream = CType(resources.GetObject("imgProjects.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgProjects.TransparentColor = System.Drawing.Color.Transparent
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(398, 346)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(398, 319)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "Open"
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(5, 323)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(34, 16)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Name"
        '
        'txtName
        '
        Me.txtName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtName.Location = New System.Drawing.Point(58, 320)
        Me.txtName.Name = "txtName"
        Me.txtName.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtName.ReadOnly = True
        Me.txtName.Size = New System.Drawing.Size(335, 23)
        Me.txtName.TabIndex = 5
        '
        'txtSolution
        '
        Me.txtSolution.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSolution.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSolution.Location = New System.Drawing.Point(58, 348)
        Me.txtSolution.Name = "txtSolution"
        Me.txtSolution.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtSolution.ReadOnly = True
        Me.txtSolution.Size = New System.Drawing.Size(255, 23)
        Me.txtSolution.TabIndex = 7
        '
        'Label2
        '
        Me.Label2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(5, 351)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(47, 16)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Location"
        '
        'btnBrowse
        '
        Me.btnBrowse.Enabled = False
        Me.btnBrowse.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnBrowse.Location = New System.Drawing.Point(318, 346)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.TabIndex = 8
        Me.btnBrowse.Text = "Browse..."
        '
        'fileSolution
        '
        Me.fileSolution.AddExtension = False
        Me.fileSolution.Filter = "nGeneration Solutions|*.ngen|XML Solution|*.xml"
        Me.fileSolution.ShowReadOnly = True
        '
        'frmProjectView
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(480, 376)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnBrowse)
        Me.Controls.Add(Me.txtSolution)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.lvwProjects)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(488, 380)
        Me.Name = "frmProjectView"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Open Solution"
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
