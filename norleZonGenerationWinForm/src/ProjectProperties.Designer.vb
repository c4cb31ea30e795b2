Partial Class ProjectProperties
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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

    Friend WithEvents chkDataMultipleFiles As System.Windows.Forms.CheckBox
    Friend WithEvents chkRecreateDataAccess As System.Windows.Forms.CheckBox
    Friend WithEvents txtDataProject As norleZo.nGeneration.WinForm.XPTextBox
    Friend WithEvents btnFindClassPath As System.Windows.Forms.Button
    Friend WithEvents lblDataPath As System.Windows.Forms.Label
    Friend WithEvents lblDataProject As System.Windows.Forms.Label
    Friend WithEvents txtClassPath As norleZo.nGeneration.WinForm.XPTextBox
    Friend WithEvents btnDataProject As System.Windows.Forms.Button
    Friend WithEvents txtDataNamespace As norleZo.nGeneration.WinForm.XPTextBox
    Friend WithEvents lblDataNamespace As System.Windows.Forms.Label
    Friend WithEvents chkRecreateBusiness As System.Windows.Forms.CheckBox
    Friend WithEvents btnBusinessProject As System.Windows.Forms.Button
    Friend WithEvents txtBusinessProject As norleZo.nGeneration.WinForm.XPTextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents txtBusinessPath As norleZo.nGeneration.WinForm.XPTextBox
    Friend WithEvents btnBusinessPath As System.Windows.Forms.Button
    Friend WithEvents lblBusinessPath As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents txtBusinessNamespace As norleZo.nGeneration.WinForm.XPTextBox
    Friend WithEvents chkBusinessMultipleFiles As System.Windows.Forms.CheckBox
    Friend WithEvents txtSingleStoredProcedureName As norleZo.nGeneration.WinForm.XPTextBox
    Friend WithEvents chkSaveToDatabase As System.Windows.Forms.CheckBox
    Friend WithEvents chkDatabaseSingleFile As System.Windows.Forms.CheckBox
    Friend WithEvents txtSQLProject As norleZo.nGeneration.WinForm.XPTextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents btnSQLProject As System.Windows.Forms.Button
    Friend WithEvents lblDatabasePath As System.Windows.Forms.Label
    Friend WithEvents txtSQLPath As norleZo.nGeneration.WinForm.XPTextBox
    Friend WithEvents btnFindSQLPath As System.Windows.Forms.Button
    Friend WithEvents fileDataProject As System.Windows.Forms.OpenFileDialog
    Friend WithEvents fldBusinessPath As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents fileBusinessProject As System.Windows.Forms.OpenFileDialog
    Friend WithEvents fldSQLPath As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents fileSQLProject As System.Windows.Forms.OpenFileDialog
    Friend WithEvents fldControlsPath As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents fileBusiness As System.Windows.Forms.OpenFileDialog
    Friend WithEvents fldClassPath As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents toolTip As System.Windows.Forms.ToolTip
    Friend WithEvents lblOutputFormat As System.Windows.Forms.Label
    Friend WithEvents cboOutputFormat As System.Windows.Forms.ComboBox
    Friend WithEvents lblFilename As System.Windows.Forms.Label
    Friend WithEvents dcProject As TD.SandDock.DockControl
    Friend WithEvents dcDataAccess As TD.SandDock.DockControl
    Friend WithEvents dcBusinessLogic As TD.SandDock.DockControl
    Friend WithEvents dcDatabase As TD.SandDock.DockControl
    Friend WithEvents txtSolution As norleZo.nGeneration.WinForm.XPTextBox
    Friend WithEvents txtDataName As norleZo.nGeneration.WinForm.XPTextBox
    Friend WithEvents lblSolution As System.Windows.Forms.Label
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents cboLanguage As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents txtRootNamespace As norleZo.nGeneration.WinForm.XPTextBox
    Friend WithEvents lblRootNamespace As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents lblSolutionPath As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As norleZo.nGeneration.WinForm.XPTextBox
    Friend WithEvents docProperties As TD.SandDock.DocumentContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.lblFilename = New System.Windows.Forms.Label
        Me.cboOutputFormat = New System.Windows.Forms.ComboBox
        Me.lblOutputFormat = New System.Windows.Forms.Label
        Me.txtSingleStoredProcedureName = New norleZo.nGeneration.WinForm.XPTextBox
        Me.chkSaveToDatabase = New System.Windows.Forms.CheckBox
        Me.chkDatabaseSingleFile = New System.Windows.Forms.CheckBox
        Me.txtSQLProject = New norleZo.nGeneration.WinForm.XPTextBox
        Me.Label24 = New System.Windows.Forms.Label
        Me.btnSQLProject = New System.Windows.Forms.Button
        Me.lblDatabasePath = New System.Windows.Forms.Label
        Me.txtSQLPath = New norleZo.nGeneration.WinForm.XPTextBox
        Me.btnFindSQLPath = New System.Windows.Forms.Button
        Me.chkDataMultipleFiles = New System.Windows.Forms.CheckBox
        Me.chkRecreateDataAccess = New System.Windows.Forms.CheckBox
        Me.txtDataProject = New norleZo.nGeneration.WinForm.XPTextBox
        Me.btnFindClassPath = New System.Windows.Forms.Button
        Me.lblDataPath = New System.Windows.Forms.Label
        Me.lblDataProject = New System.Windows.Forms.Label
        Me.txtClassPath = New norleZo.nGeneration.WinForm.XPTextBox
        Me.btnDataProject = New System.Windows.Forms.Button
        Me.txtDataNamespace = New norleZo.nGeneration.WinForm.XPTextBox
        Me.lblDataNamespace = New System.Windows.Forms.Label
        Me.chkRecreateBusiness = New System.Windows.Forms.CheckBox
        Me.btnBusinessProject = New System.Windows.Forms.Button
        Me.txtBusinessProject = New norleZo.nGeneration.WinForm.XPTextBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.txtBusinessPath = New norleZo.nGeneration.WinForm.XPTextBox
        Me.btnBusinessPath = New System.Windows.Forms.Button
        Me.lblBusinessPath = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.txtBusinessNamespace = New norleZo.nGeneration.WinForm.XPTextBox
        Me.chkBusinessMultipleFiles = New System.Windows.Forms.CheckBox
        Me.fileDataProject = New System.Windows.Forms.OpenFileDialog
        Me.fldBusinessPath = New System.Windows.Forms.FolderBrowserDialog
        Me.fileBusinessProject = New System.Windows.Forms.OpenFileDialog
        Me.fldSQLPath = New System.Windows.Forms.FolderBrowserDialog
        Me.fileSQLProject = New System.Windows.Forms.OpenFileDialog
        Me.fldControlsPath = New System.Windows.Forms.FolderBrowserDialog
        Me.fileBusiness = New System.Windows.Forms.OpenFileDialog
        Me.fldClassPath = New System.Windows.Forms.FolderBrowserDialog
        Me.toolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtSolution = New norleZo.nGeneration.WinForm.XPTextBox
        Me.txtDataName = New norleZo.nGeneration.WinForm.XPTextBox
        Me.lblSolution = New System.Windows.Forms.Label
        Me.lblName = New System.Windows.Forms.Label
        Me.cboLanguage = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtRootNamespace = New norleZo.nGeneration.WinForm.XPTextBox
        Me.lblRootNamespace = New System.Windows.Forms.Label
        Me.Button2 = New System.Windows.Forms.Button
        Me.lblSolutionPath = New System.Windows.Forms.Label
        Me.TextBox1 = New norleZo.nGeneration.WinForm.XPTextBox
        Me.docProperties = New TD.SandDock.DocumentContainer
        Me.dcProject = New TD.SandDock.DockControl
        Me.dcDataAccess = New TD.SandDock.DockControl
        Me.dcBusinessLogic = New TD.SandDock.DockControl
        Me.dcDatabase = New TD.SandDock.DockControl
        Me.Button1 = New System.Windows.Forms.Button
        Me.docProperties.SuspendLayout()
        Me.dcProject.SuspendLayout()
        Me.dcDataAccess.SuspendLayout()
        Me.dcBusinessLogic.SuspendLayout()
        Me.dcDatabase.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblFilename
        '
        Me.lblFilename.AutoSize = True
        Me.lblFilename.Location = New System.Drawing.Point(11, 87)
        Me.lblFilename.Name = "lblFilename"
        Me.lblFilename.Size = New System.Drawing.Size(51, 16)
        Me.lblFilename.TabIndex = 63
        Me.lblFilename.Text = "Filename"
        Me.toolTip.SetToolTip(Me.lblFilename, "The filename to save all stored procedures to. Do not include any path informatio" & _
                "n here.")
        Me.lblFilename.Visible = False
        '
        'cboOutputFormat
        '
        Me.cboOutputFormat.Items.AddRange(New Object() {"One File", "One Stored Procedure Per File", "One File Per Table/View"})
        Me.cboOutputFormat.Location = New System.Drawing.Point(128, 60)
        Me.cboOutputFormat.Name = "cboOutputFormat"
        Me.cboOutputFormat.Size = New System.Drawing.Size(287, 21)
        Me.cboOutputFormat.TabIndex = 61
        Me.cboOutputFormat.Text = "One Stored Procedure Per File"
        Me.toolTip.SetToolTip(Me.cboOutputFormat, "The type of output for all stored procedures")
        '
        'lblOutputFormat
        '
        Me.lblOutputFormat.AutoSize = True
        Me.lblOutputFormat.Location = New System.Drawing.Point(11, 61)
        Me.lblOutputFormat.Name = "lblOutputFormat"
        Me.lblOutputFormat.Size = New System.Drawing.Size(80, 16)
        Me.lblOutputFormat.TabIndex = 60
        Me.lblOutputFormat.Text = "Output Format:"
        Me.toolTip.SetToolTip(Me.lblOutputFormat, "The type of output for all stored procedures")
        '
        'txtSingleStoredProcedureName
        '
        Me.txtSingleStoredProcedureName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Top) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSingleStoredProcedureName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSingleStoredProcedureName.Location = New System.Drawing.Point(127, 85)
        Me.txtSingleStoredProcedureName.Name = "txtSingleStoredProcedureName"
        Me.txtSingleStoredProcedureName.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtSingleStoredProcedureName.ReadOnly = False
        Me.txtSingleStoredProcedureName.Size = New System.Drawing.Size(358, 23)
        Me.txtSingleStoredProcedureName.TabIndex = 58
        Me.toolTip.SetToolTip(Me.txtSingleStoredProcedureName, "The filename to save all stored procedures to. Do not include any path informatio" & _
                "n here.")
        Me.txtSingleStoredProcedureName.Visible = False
        '
        'chkSaveToDatabase
        '
        Me.chkSaveToDatabase.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkSaveToDatabase.Location = New System.Drawing.Point(13, 149)
        Me.chkSaveToDatabase.Name = "chkSaveToDatabase"
        Me.chkSaveToDatabase.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.chkSaveToDatabase.Size = New System.Drawing.Size(172, 24)
        Me.chkSaveToDatabase.TabIndex = 59
        Me.chkSaveToDatabase.Text = "Save To Database"
        Me.chkSaveToDatabase.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkSaveToDatabase.Visible = False
        '
        'chkDatabaseSingleFile
        '
        Me.chkDatabaseSingleFile.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkDatabaseSingleFile.Location = New System.Drawing.Point(13, 126)
        Me.chkDatabaseSingleFile.Name = "chkDatabaseSingleFile"
        Me.chkDatabaseSingleFile.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.chkDatabaseSingleFile.Size = New System.Drawing.Size(172, 24)
        Me.chkDatabaseSingleFile.TabIndex = 57
        Me.chkDatabaseSingleFile.Text = "Output To A Single File"
        Me.chkDatabaseSingleFile.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkDatabaseSingleFile.Visible = False
        '
        'txtSQLProject
        '
        Me.txtSQLProject.Anchor = CType(((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Top) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSQLProject.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSQLProject.Location = New System.Drawing.Point(128, 10)
        Me.txtSQLProject.Name = "txtSQLProject"
        Me.txtSQLProject.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtSQLProject.ReadOnly = False
        Me.txtSQLProject.Size = New System.Drawing.Size(332, 23)
        Me.txtSQLProject.TabIndex = 52
        Me.toolTip.SetToolTip(Me.txtSQLProject, "Visual Studio .Net Project File")
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(11, 12)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(39, 16)
        Me.Label24.TabIndex = 51
        Me.Label24.Text = "Project"
        Me.toolTip.SetToolTip(Me.Label24, "Visual Studio .Net Project File")
        '
        'btnSQLProject
        '
        Me.btnSQLProject.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSQLProject.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnSQLProject.Location = New System.Drawing.Point(464, 11)
        Me.btnSQLProject.Name = "btnSQLProject"
        Me.btnSQLProject.Size = New System.Drawing.Size(22, 21)
        Me.btnSQLProject.TabIndex = 53
        Me.btnSQLProject.Text = "..."
        '
        'lblDatabasePath
        '
        Me.lblDatabasePath.AutoSize = True
        Me.lblDatabasePath.Location = New System.Drawing.Point(11, 37)
        Me.lblDatabasePath.Name = "lblDatabasePath"
        Me.lblDatabasePath.Size = New System.Drawing.Size(27, 16)
        Me.lblDatabasePath.TabIndex = 48
        Me.lblDatabasePath.Text = "Path"
        Me.toolTip.SetToolTip(Me.lblDatabasePath, "Output Path")
        '
        'txtSQLPath
        '
        Me.txtSQLPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Top) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSQLPath.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSQLPath.Location = New System.Drawing.Point(128, 35)
        Me.txtSQLPath.Name = "txtSQLPath"
        Me.txtSQLPath.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtSQLPath.ReadOnly = False
        Me.txtSQLPath.Size = New System.Drawing.Size(332, 23)
        Me.txtSQLPath.TabIndex = 54
        Me.toolTip.SetToolTip(Me.txtSQLPath, "Output Path")
        '
        'btnFindSQLPath
        '
        Me.btnFindSQLPath.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnFindSQLPath.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnFindSQLPath.Location = New System.Drawing.Point(464, 36)
        Me.btnFindSQLPath.Name = "btnFindSQLPath"
        Me.btnFindSQLPath.Size = New System.Drawing.Size(22, 21)
        Me.btnFindSQLPath.TabIndex = 55
        Me.btnFindSQLPath.Text = "..."
        '
        'chkDataMultipleFiles
        '
        Me.chkDataMultipleFiles.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkDataMultipleFiles.Checked = True
        Me.chkDataMultipleFiles.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDataMultipleFiles.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkDataMultipleFiles.Location = New System.Drawing.Point(11, 85)
        Me.chkDataMultipleFiles.Name = "chkDataMultipleFiles"
        Me.chkDataMultipleFiles.Size = New System.Drawing.Size(130, 24)
        Me.chkDataMultipleFiles.TabIndex = 58
        Me.chkDataMultipleFiles.Text = "Multiple Files"
        Me.toolTip.SetToolTip(Me.chkDataMultipleFiles, "Use Multiple Files In Data Access Layer Output")
        Me.chkDataMultipleFiles.Visible = False
        '
        'chkRecreateDataAccess
        '
        Me.chkRecreateDataAccess.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkRecreateDataAccess.Checked = True
        Me.chkRecreateDataAccess.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRecreateDataAccess.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkRecreateDataAccess.Location = New System.Drawing.Point(11, 111)
        Me.chkRecreateDataAccess.Name = "chkRecreateDataAccess"
        Me.chkRecreateDataAccess.Size = New System.Drawing.Size(130, 24)
        Me.chkRecreateDataAccess.TabIndex = 57
        Me.chkRecreateDataAccess.Text = "Recreate"
        Me.chkRecreateDataAccess.Visible = False
        '
        'txtDataProject
        '
        Me.txtDataProject.Anchor = CType(((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Top) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDataProject.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDataProject.Location = New System.Drawing.Point(128, 10)
        Me.txtDataProject.Name = "txtDataProject"
        Me.txtDataProject.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtDataProject.ReadOnly = False
        Me.txtDataProject.Size = New System.Drawing.Size(332, 23)
        Me.txtDataProject.TabIndex = 52
        Me.toolTip.SetToolTip(Me.txtDataProject, "Visual Studio .Net Project File")
        '
        'btnFindClassPath
        '
        Me.btnFindClassPath.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnFindClassPath.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnFindClassPath.Location = New System.Drawing.Point(464, 36)
        Me.btnFindClassPath.Name = "btnFindClassPath"
        Me.btnFindClassPath.Size = New System.Drawing.Size(22, 21)
        Me.btnFindClassPath.TabIndex = 55
        Me.btnFindClassPath.Text = "..."
        '
        'lblDataPath
        '
        Me.lblDataPath.AutoSize = True
        Me.lblDataPath.Location = New System.Drawing.Point(11, 37)
        Me.lblDataPath.Name = "lblDataPath"
        Me.lblDataPath.Size = New System.Drawing.Size(27, 16)
        Me.lblDataPath.TabIndex = 45
        Me.lblDataPath.Text = "Path"
        Me.toolTip.SetToolTip(Me.lblDataPath, "Output Path")
        '
        'lblDataProject
        '
        Me.lblDataProject.AutoSize = True
        Me.lblDataProject.Location = New System.Drawing.Point(11, 12)
        Me.lblDataProject.Name = "lblDataProject"
        Me.lblDataProject.Size = New System.Drawing.Size(39, 16)
        Me.lblDataProject.TabIndex = 50
        Me.lblDataProject.Text = "Project"
        Me.toolTip.SetToolTip(Me.lblDataProject, "Visual Studio .Net Project File")
        '
        'txtClassPath
        '
        Me.txtClassPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Top) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtClassPath.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtClassPath.Location = New System.Drawing.Point(128, 35)
        Me.txtClassPath.Name = "txtClassPath"
        Me.txtClassPath.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtClassPath.ReadOnly = False
        Me.txtClassPath.Size = New System.Drawing.Size(332, 23)
        Me.txtClassPath.TabIndex = 54
        Me.toolTip.SetToolTip(Me.txtClassPath, "Output Path")
        '
        'btnDataProject
        '
        Me.btnDataProject.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDataProject.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnDataProject.Location = New System.Drawing.Point(464, 11)
        Me.btnDataProject.Name = "btnDataProject"
        Me.btnDataProject.Size = New System.Drawing.Size(22, 21)
        Me.btnDataProject.TabIndex = 53
        Me.btnDataProject.Text = "..."
        '
        'txtDataNamespace
        '
        Me.txtDataNamespace.Anchor = CType(((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Top) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDataNamespace.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDataNamespace.Location = New System.Drawing.Point(128, 60)
        Me.txtDataNamespace.Name = "txtDataNamespace"
        Me.txtDataNamespace.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtDataNamespace.ReadOnly = False
        Me.txtDataNamespace.Size = New System.Drawing.Size(358, 23)
        Me.txtDataNamespace.TabIndex = 56
        Me.txtDataNamespace.Text = "Data"
        '
        'lblDataNamespace
        '
        Me.lblDataNamespace.AutoSize = True
        Me.lblDataNamespace.Location = New System.Drawing.Point(11, 61)
        Me.lblDataNamespace.Name = "lblDataNamespace"
        Me.lblDataNamespace.Size = New System.Drawing.Size(65, 16)
        Me.lblDataNamespace.TabIndex = 48
        Me.lblDataNamespace.Text = "Namespace"
        '
        'chkRecreateBusiness
        '
        Me.chkRecreateBusiness.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkRecreateBusiness.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkRecreateBusiness.Location = New System.Drawing.Point(11, 84)
        Me.chkRecreateBusiness.Name = "chkRecreateBusiness"
        Me.chkRecreateBusiness.Size = New System.Drawing.Size(130, 24)
        Me.chkRecreateBusiness.TabIndex = 55
        Me.chkRecreateBusiness.Text = "Recreate"
        Me.chkRecreateBusiness.Visible = False
        '
        'btnBusinessProject
        '
        Me.btnBusinessProject.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBusinessProject.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnBusinessProject.Location = New System.Drawing.Point(464, 11)
        Me.btnBusinessProject.Name = "btnBusinessProject"
        Me.btnBusinessProject.Size = New System.Drawing.Size(22, 21)
        Me.btnBusinessProject.TabIndex = 51
        Me.btnBusinessProject.Text = "..."
        '
        'txtBusinessProject
        '
        Me.txtBusinessProject.Anchor = CType(((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Top) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtBusinessProject.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBusinessProject.Location = New System.Drawing.Point(128, 10)
        Me.txtBusinessProject.Name = "txtBusinessProject"
        Me.txtBusinessProject.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtBusinessProject.ReadOnly = False
        Me.txtBusinessProject.Size = New System.Drawing.Size(332, 23)
        Me.txtBusinessProject.TabIndex = 50
        Me.toolTip.SetToolTip(Me.txtBusinessProject, "Visual Studio .Net Project File")
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(11, 12)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(39, 16)
        Me.Label23.TabIndex = 49
        Me.Label23.Text = "Project"
        Me.toolTip.SetToolTip(Me.Label23, "Visual Studio .Net Project File")
        '
        'txtBusinessPath
        '
        Me.txtBusinessPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Top) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtBusinessPath.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBusinessPath.Location = New System.Drawing.Point(128, 35)
        Me.txtBusinessPath.Name = "txtBusinessPath"
        Me.txtBusinessPath.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtBusinessPath.ReadOnly = False
        Me.txtBusinessPath.Size = New System.Drawing.Size(332, 23)
        Me.txtBusinessPath.TabIndex = 52
        Me.toolTip.SetToolTip(Me.txtBusinessPath, "Output Path")
        '
        'btnBusinessPath
        '
        Me.btnBusinessPath.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBusinessPath.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnBusinessPath.Location = New System.Drawing.Point(464, 36)
        Me.btnBusinessPath.Name = "btnBusinessPath"
        Me.btnBusinessPath.Size = New System.Drawing.Size(22, 21)
        Me.btnBusinessPath.TabIndex = 53
        Me.btnBusinessPath.Text = "..."
        '
        'lblBusinessPath
        '
        Me.lblBusinessPath.AutoSize = True
        Me.lblBusinessPath.Location = New System.Drawing.Point(11, 37)
        Me.lblBusinessPath.Name = "lblBusinessPath"
        Me.lblBusinessPath.Size = New System.Drawing.Size(27, 16)
        Me.lblBusinessPath.TabIndex = 46
        Me.lblBusinessPath.Text = "Path"
        Me.toolTip.SetToolTip(Me.lblBusinessPath, "Output Path")
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(11, 61)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(65, 16)
        Me.Label19.TabIndex = 44
        Me.Label19.Text = "Namespace"
        '
        'txtBusinessNamespace
        '
        Me.txtBusinessNamespace.Anchor = CType(((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Top) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtBusinessNamespace.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBusinessNamespace.Location = New System.Drawing.Point(128, 60)
        Me.txtBusinessNamespace.Name = "txtBusinessNamespace"
        Me.txtBusinessNamespace.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtBusinessNamespace.ReadOnly = False
        Me.txtBusinessNamespace.Size = New System.Drawing.Size(358, 23)
        Me.txtBusinessNamespace.TabIndex = 54
        Me.txtBusinessNamespace.Text = "Business"
        '
        'chkBusinessMultipleFiles
        '
        Me.chkBusinessMultipleFiles.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkBusinessMultipleFiles.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkBusinessMultipleFiles.Location = New System.Drawing.Point(11, 110)
        Me.chkBusinessMultipleFiles.Name = "chkBusinessMultipleFiles"
        Me.chkBusinessMultipleFiles.Size = New System.Drawing.Size(130, 24)
        Me.chkBusinessMultipleFiles.TabIndex = 59
        Me.chkBusinessMultipleFiles.Text = "Multiple Files"
        Me.chkBusinessMultipleFiles.Visible = False
        '
        'fileDataProject
        '
        Me.fileDataProject.Filter = "Project Files (*.vbproj)|*.vbproj"
        '
        'fldBusinessPath
        '
        Me.fldBusinessPath.Description = "Locate the path for storing the generated business files."
        '
        'fileBusinessProject
        '
        Me.fileBusinessProject.Filter = "Project Files (*.vbproj)|*.vbproj"
        '
        'fldSQLPath
        '
        Me.fldSQLPath.Description = "Locate the path for storing the generated SQL files."
        '
        'fileSQLProject
        '
        Me.fileSQLProject.Filter = "Data Project  (*.dbp)|*.dbp"
        '
        'fldControlsPath
        '
        Me.fldControlsPath.Description = "Locate the path for storing the generated controls files."
        '
        'fileBusiness
        '
        Me.fileBusiness.DefaultExt = "dll"
        Me.fileBusiness.Filter = "Component Files (*.dll)|*.dll"
        Me.fileBusiness.Title = "Business Component"
        '
        'fldClassPath
        '
        Me.fldClassPath.Description = "Locate the path for storing the generated class files."
        '
        'txtSolution
        '
        Me.txtSolution.Anchor = CType(((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Top) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSolution.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.txtSolution.Location = New System.Drawing.Point(165, 84)
        Me.txtSolution.Name = "txtSolution"
        Me.txtSolution.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtSolution.ReadOnly = False
        Me.txtSolution.Size = New System.Drawing.Size(197, 24)
        Me.txtSolution.TabIndex = 55
        Me.toolTip.SetToolTip(Me.txtSolution, "Visual Studio .Net Solution File")
        '
        'txtDataName
        '
        Me.txtDataName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Top) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDataName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDataName.Location = New System.Drawing.Point(128, 35)
        Me.txtDataName.Name = "txtDataName"
        Me.txtDataName.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtDataName.ReadOnly = False
        Me.txtDataName.Size = New System.Drawing.Size(358, 23)
        Me.txtDataName.TabIndex = 67
        Me.toolTip.SetToolTip(Me.txtDataName, "Name to be used in configuration settings, DataSets, etc. (Required)")
        '
        'lblSolution
        '
        Me.lblSolution.AutoSize = True
        Me.lblSolution.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.lblSolution.Location = New System.Drawing.Point(5, 87)
        Me.lblSolution.Name = "lblSolution"
        Me.lblSolution.Size = New System.Drawing.Size(44, 17)
        Me.lblSolution.TabIndex = 54
        Me.lblSolution.Text = "Solution"
        Me.toolTip.SetToolTip(Me.lblSolution, "Visual Studio .Net Solution File")
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblName.Location = New System.Drawing.Point(11, 37)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(38, 16)
        Me.lblName.TabIndex = 66
        Me.lblName.Text = "Name:"
        Me.toolTip.SetToolTip(Me.lblName, "Name to be used in configuration settings, DataSets, etc. (Required)")
        '
        'cboLanguage
        '
        Me.cboLanguage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Top) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboLanguage.Enabled = False
        Me.cboLanguage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.cboLanguage.ItemHeight = 13
        Me.cboLanguage.Items.AddRange(New Object() {"Visual Basic .Net", "C#"})
        Me.cboLanguage.Location = New System.Drawing.Point(127, 85)
        Me.cboLanguage.Name = "cboLanguage"
        Me.cboLanguage.Size = New System.Drawing.Size(362, 21)
        Me.cboLanguage.TabIndex = 65
        Me.cboLanguage.Text = "Visual Basic .Net"
        Me.toolTip.SetToolTip(Me.cboLanguage, "Primary Language")
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label1.Location = New System.Drawing.Point(11, 87)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(55, 16)
        Me.Label1.TabIndex = 63
        Me.Label1.Text = "Language"
        Me.toolTip.SetToolTip(Me.Label1, "Primary Language")
        '
        'txtRootNamespace
        '
        Me.txtRootNamespace.Anchor = CType(((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Top) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRootNamespace.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRootNamespace.Location = New System.Drawing.Point(128, 10)
        Me.txtRootNamespace.Name = "txtRootNamespace"
        Me.txtRootNamespace.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtRootNamespace.ReadOnly = False
        Me.txtRootNamespace.Size = New System.Drawing.Size(358, 23)
        Me.txtRootNamespace.TabIndex = 62
        Me.toolTip.SetToolTip(Me.txtRootNamespace, "Root Of The Namespace Tree (Required)")
        '
        'lblRootNamespace
        '
        Me.lblRootNamespace.AutoSize = True
        Me.lblRootNamespace.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblRootNamespace.Location = New System.Drawing.Point(11, 12)
        Me.lblRootNamespace.Name = "lblRootNamespace"
        Me.lblRootNamespace.Size = New System.Drawing.Size(95, 16)
        Me.lblRootNamespace.TabIndex = 61
        Me.lblRootNamespace.Text = "Root Namespace:"
        Me.toolTip.SetToolTip(Me.lblRootNamespace, "Root Of The Namespace Tree (Required)")
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button2.Enabled = False
        Me.Button2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Button2.Location = New System.Drawing.Point(464, 61)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(22, 21)
        Me.Button2.TabIndex = 70
        Me.Button2.Text = "..."
        Me.toolTip.SetToolTip(Me.Button2, "Visual Studio .Net Solution File")
        '
        'lblSolutionPath
        '
        Me.lblSolutionPath.AutoSize = True
        Me.lblSolutionPath.Enabled = False
        Me.lblSolutionPath.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblSolutionPath.Location = New System.Drawing.Point(10, 62)
        Me.lblSolutionPath.Name = "lblSolutionPath"
        Me.lblSolutionPath.Size = New System.Drawing.Size(118, 16)
        Me.lblSolutionPath.TabIndex = 68
        Me.lblSolutionPath.Text = "Visual Studio Solution:"
        Me.toolTip.SetToolTip(Me.lblSolutionPath, "Visual Studio .Net Solution File")
        '
        'TextBox1
        '
        Me.TextBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Top) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox1.Enabled = False
        Me.TextBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox1.Location = New System.Drawing.Point(128, 60)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.TextBox1.ReadOnly = False
        Me.TextBox1.Size = New System.Drawing.Size(331, 23)
        Me.TextBox1.TabIndex = 69
        Me.toolTip.SetToolTip(Me.TextBox1, "Visual Studio .Net Solution File")
        '
        'docProperties
        '
        Me.docProperties.Controls.Add(Me.dcProject)
        Me.docProperties.Controls.Add(Me.dcDataAccess)
        Me.docProperties.Controls.Add(Me.dcBusinessLogic)
        Me.docProperties.Controls.Add(Me.dcDatabase)
        Me.docProperties.Cursor = System.Windows.Forms.Cursors.Default
        Me.docProperties.Guid = New System.Guid("2134f8ed-b4b8-40f1-9630-6d2e72419cc9")
        Me.docProperties.LayoutSystem = New TD.SandDock.SplitLayoutSystem(250, 400, System.Windows.Forms.Orientation.Horizontal, New TD.SandDock.LayoutSystemBase() {New TD.SandDock.DocumentLayoutSystem(503, 211, New TD.SandDock.DockControl() {Me.dcProject, Me.dcDataAccess, Me.dcBusinessLogic, Me.dcDatabase}, Me.dcBusinessLogic)})
        Me.docProperties.Location = New System.Drawing.Point(0, 0)
        Me.docProperties.Manager = Nothing
        Me.docProperties.Name = "docProperties"
        Me.docProperties.Renderer = New TD.SandDock.Rendering.WhidbeyRenderer
        Me.docProperties.Sizable = False
        Me.docProperties.Size = New System.Drawing.Size(505, 213)
        Me.docProperties.TabIndex = 50
        '
        'dcProject
        '
        Me.dcProject.Closable = False
        Me.dcProject.Controls.Add(Me.Button2)
        Me.dcProject.Controls.Add(Me.lblSolutionPath)
        Me.dcProject.Controls.Add(Me.TextBox1)
        Me.dcProject.Controls.Add(Me.txtDataName)
        Me.dcProject.Controls.Add(Me.lblName)
        Me.dcProject.Controls.Add(Me.txtRootNamespace)
        Me.dcProject.Controls.Add(Me.Label1)
        Me.dcProject.Controls.Add(Me.lblRootNamespace)
        Me.dcProject.Controls.Add(Me.cboLanguage)
        Me.dcProject.Guid = New System.Guid("e03dd293-af19-42d2-973a-89cdf8d3bef1")
        Me.dcProject.Location = New System.Drawing.Point(3, 23)
        Me.dcProject.Name = "dcProject"
        Me.dcProject.Size = New System.Drawing.Size(499, 187)
        Me.dcProject.TabIndex = 0
        Me.dcProject.Text = "Project"
        '
        'dcDataAccess
        '
        Me.dcDataAccess.Closable = False
        Me.dcDataAccess.Controls.Add(Me.lblDataNamespace)
        Me.dcDataAccess.Controls.Add(Me.txtDataNamespace)
        Me.dcDataAccess.Controls.Add(Me.btnDataProject)
        Me.dcDataAccess.Controls.Add(Me.txtClassPath)
        Me.dcDataAccess.Controls.Add(Me.chkDataMultipleFiles)
        Me.dcDataAccess.Controls.Add(Me.chkRecreateDataAccess)
        Me.dcDataAccess.Controls.Add(Me.txtDataProject)
        Me.dcDataAccess.Controls.Add(Me.btnFindClassPath)
        Me.dcDataAccess.Controls.Add(Me.lblDataPath)
        Me.dcDataAccess.Controls.Add(Me.lblDataProject)
        Me.dcDataAccess.Guid = New System.Guid("479f5647-969b-4933-9ac8-1406b1deffd9")
        Me.dcDataAccess.Location = New System.Drawing.Point(3, 23)
        Me.dcDataAccess.Name = "dcDataAccess"
        Me.dcDataAccess.Size = New System.Drawing.Size(499, 187)
        Me.dcDataAccess.TabIndex = 1
        Me.dcDataAccess.Text = "Data Access"
        '
        'dcBusinessLogic
        '
        Me.dcBusinessLogic.Closable = False
        Me.dcBusinessLogic.Controls.Add(Me.chkBusinessMultipleFiles)
        Me.dcBusinessLogic.Controls.Add(Me.txtBusinessNamespace)
        Me.dcBusinessLogic.Controls.Add(Me.Label19)
        Me.dcBusinessLogic.Controls.Add(Me.lblBusinessPath)
        Me.dcBusinessLogic.Controls.Add(Me.btnBusinessPath)
        Me.dcBusinessLogic.Controls.Add(Me.txtBusinessPath)
        Me.dcBusinessLogic.Controls.Add(Me.Label23)
        Me.dcBusinessLogic.Controls.Add(Me.txtBusinessProject)
        Me.dcBusinessLogic.Controls.Add(Me.btnBusinessProject)
        Me.dcBusinessLogic.Controls.Add(Me.chkRecreateBusiness)
        Me.dcBusinessLogic.Guid = New System.Guid("d915e65f-1780-4ec0-a79d-77bb02bcf2ab")
        Me.dcBusinessLogic.Location = New System.Drawing.Point(3, 23)
        Me.dcBusinessLogic.Name = "dcBusinessLogic"
        Me.dcBusinessLogic.Size = New System.Drawing.Size(499, 187)
        Me.dcBusinessLogic.TabIndex = 2
        Me.dcBusinessLogic.Text = "Business Logic"
        '
        'dcDatabase
        '
        Me.dcDatabase.Closable = False
        Me.dcDatabase.Controls.Add(Me.Label24)
        Me.dcDatabase.Controls.Add(Me.btnSQLProject)
        Me.dcDatabase.Controls.Add(Me.lblDatabasePath)
        Me.dcDatabase.Controls.Add(Me.txtSQLPath)
        Me.dcDatabase.Controls.Add(Me.btnFindSQLPath)
        Me.dcDatabase.Controls.Add(Me.lblFilename)
        Me.dcDatabase.Controls.Add(Me.cboOutputFormat)
        Me.dcDatabase.Controls.Add(Me.lblOutputFormat)
        Me.dcDatabase.Controls.Add(Me.txtSingleStoredProcedureName)
        Me.dcDatabase.Controls.Add(Me.chkSaveToDatabase)
        Me.dcDatabase.Controls.Add(Me.chkDatabaseSingleFile)
        Me.dcDatabase.Controls.Add(Me.txtSQLProject)
        Me.dcDatabase.Guid = New System.Guid("f5b996fb-3e90-40f5-9ed5-308a5bffdb17")
        Me.dcDatabase.Location = New System.Drawing.Point(3, 23)
        Me.dcDatabase.Name = "dcDatabase"
        Me.dcDatabase.Size = New System.Drawing.Size(499, 187)
        Me.dcDatabase.TabIndex = 3
        Me.dcDatabase.Text = "Database"
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Button1.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.Button1.Location = New System.Drawing.Point(367, 84)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(22, 21)
        Me.Button1.TabIndex = 56
        Me.Button1.Text = "..."
        '
        'ProjectProperties
        '
        Me.Controls.Add(Me.docProperties)
        Me.Name = "ProjectProperties"
        Me.Size = New System.Drawing.Size(505, 213)
        Me.docProperties.ResumeLayout(False)
        Me.dcProject.ResumeLayout(False)
        Me.dcDataAccess.ResumeLayout(False)
        Me.dcBusinessLogic.ResumeLayout(False)
        Me.dcDatabase.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
