Partial Public Class frmProjectProperties
	Inherits System.Windows.Forms.Form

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

	Friend WithEvents sbmMain As TD.SandBar.SandBarManager
       Friend WithEvents leftSandBarDock As TD.SandBar.ToolBarContainer
       Friend WithEvents rightSandBarDock As TD.SandBar.ToolBarContainer
	Friend WithEvents bottomSandBarDock As TD.SandBar.ToolBarContainer
       Friend WithEvents topSandBarDock As TD.SandBar.ToolBarContainer
	Friend WithEvents btnSave As TD.SandBar.ButtonItem
       Friend WithEvents btnCancel As TD.SandBar.ButtonItem
       Friend WithEvents toolMain As TD.SandBar.ToolBar
       'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
       <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
           Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmProjectProperties))
           Me.sbmMain = New TD.SandBar.SandBarManager
           Me.bottomSandBarDock = New TD.SandBar.ToolBarContainer
           Me.leftSandBarDock = New TD.SandBar.ToolBarContainer
           Me.rightSandBarDock = New TD.SandBar.ToolBarContainer
           Me.topSandBarDock = New TD.SandBar.ToolBarContainer
           Me.toolMain = New TD.SandBar.ToolBar
           Me.btnSave = New TD.SandBar.ButtonItem
           Me.btnCancel = New TD.SandBar.ButtonItem
           Me.topSandBarDock.SuspendLayout()
           Me.SuspendLayout()
           '
           'sbmMain
           '
           Me.sbmMain.BottomContainer = Me.bottomSandBarDock
           Me.sbmMain.LeftContainer = Me.leftSandBarDock
           Me.sbmMain.OwnerForm = Me
           Me.sbmMain.RightContainer = Me.rightSandBarDock
           Me.sbmMain.TopContainer = Me.topSandBarDock
           '
           'bottomSandBarDock
           '
           Me.bottomSandBarDock.Dock = System.Windows.Forms.DockStyle.Bottom
           Me.bottomSandBarDock.Location = New System.Drawing.Point(0, 215)
           Me.bottomSandBarDock.Manager = Me.sbmMain
           Me.bottomSandBarDock.Name = "bottomSandBarDock"
           Me.bottomSandBarDock.Size = New System.Drawing.Size(429, 0)
           Me.bottomSandBarDock.TabIndex = 2
           '
           'leftSandBarDock
           '
           Me.leftSandBarDock.Dock = System.Windows.Forms.DockStyle.Left
           Me.leftSandBarDock.Location = New System.Drawing.Point(0, 26)
           Me.leftSandBarDock.Manager = Me.sbmMain
           Me.leftSandBarDock.Name = "leftSandBarDock"
           Me.leftSandBarDock.Size = New System.Drawing.Size(0, 189)
           Me.leftSandBarDock.TabIndex = 0
           '
           'rightSandBarDock
           '
           Me.rightSandBarDock.Dock = System.Windows.Forms.DockStyle.Right
           Me.rightSandBarDock.Location = New System.Drawing.Point(429, 26)
           Me.rightSandBarDock.Manager = Me.sbmMain
           Me.rightSandBarDock.Name = "rightSandBarDock"
           Me.rightSandBarDock.Size = New System.Drawing.Size(0, 189)
           Me.rightSandBarDock.TabIndex = 1
           '
           'topSandBarDock
           '
           Me.topSandBarDock.Controls.Add(Me.toolMain)
           Me.topSandBarDock.Dock = System.Windows.Forms.DockStyle.Top
           Me.topSandBarDock.Location = New System.Drawing.Point(0, 0)
           Me.topSandBarDock.Manager = Me.sbmMain
           Me.topSandBarDock.Name = "topSandBarDock"
           Me.topSandBarDock.Size = New System.Drawing.Size(429, 26)
           Me.topSandBarDock.TabIndex = 3
           '
           'toolMain
           '
           Me.toolMain.AllowHorizontalDock = False
           Me.toolMain.Buttons.AddRange(New TD.SandBar.ToolbarItemBase() {Me.btnSave, Me.btnCancel})
           Me.toolMain.Closable = False
           Me.toolMain.DockLine = 1
           Me.toolMain.Guid = New System.Guid("7a8124e3-260d-4b4e-b511-6b17f6f76d58")
           Me.toolMain.ImageList = Nothing
           Me.toolMain.Location = New System.Drawing.Point(2, 0)
           Me.toolMain.Movable = False
           Me.toolMain.Name = "toolMain"
           Me.toolMain.Size = New System.Drawing.Size(131, 26)
           Me.toolMain.TabIndex = 0
           Me.toolMain.Tearable = False
           '
           'btnSave
           '
           Me.btnSave.BuddyMenu = Nothing
           Me.btnSave.Icon = CType(resources.GetObject("btnSave.Icon"), System.Drawing.Icon)
           Me.btnSave.Text = "Save"
           Me.btnSave.ToolTipText = "Save & Close"
           '
           'btnCancel
           '
           Me.btnCancel.BuddyMenu = Nothing
           Me.btnCancel.Icon = CType(resources.GetObject("btnCancel.Icon"), System.Drawing.Icon)
           Me.btnCancel.Text = "Close"
           '
           'frmProjectProperties
           '
           Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
           Me.ClientSize = New System.Drawing.Size(429, 215)
           Me.ControlBox = False
           Me.Controls.Add(Me.leftSandBarDock)
           Me.Controls.Add(Me.rightSandBarDock)
           Me.Controls.Add(Me.bottomSandBarDock)
           Me.Controls.Add(Me.topSandBarDock)
           Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
           Me.MaximizeBox = False
           Me.MinimizeBox = False
           Me.Name = "frmProjectProperties"
           Me.ShowInTaskbar = False
           Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
           Me.Text = "Project Properties"
           Me.topSandBarDock.ResumeLayout(False)
           Me.ResumeLayout(False)

       End Sub

End Class
