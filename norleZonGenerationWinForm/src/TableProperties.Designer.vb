<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TableProperties
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lstParentCollections = New System.Windows.Forms.ComboBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.lstParentClasses = New System.Windows.Forms.ComboBox
        Me.chkGenerateSearch = New System.Windows.Forms.CheckBox
        Me.txtSearchName = New XPTextBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.chkGenerateDelete = New System.Windows.Forms.CheckBox
        Me.txtDeleteName = New XPTextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.chkGenerateUpdate = New System.Windows.Forms.CheckBox
        Me.txtUpdateName = New XPTextBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.chkGenerateInsert = New System.Windows.Forms.CheckBox
        Me.txtInsertName = New XPTextBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.chkGenerateSelect = New System.Windows.Forms.CheckBox
        Me.txtSelectName = New XPTextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.chkReadOnly = New System.Windows.Forms.CheckBox
        Me.txtCollectionName = New XPTextBox
        Me.chkGenerateObjects = New System.Windows.Forms.CheckBox
        Me.txtClassName = New XPTextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.lblCollectionName = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblTableName = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lstParentCollections
        '
        Me.lstParentCollections.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstParentCollections.DropDownWidth = 430
        Me.lstParentCollections.ItemHeight = 13
        Me.lstParentCollections.Items.AddRange(New Object() {"[New or Existing]"})
        Me.lstParentCollections.Location = New System.Drawing.Point(170, 351)
        Me.lstParentCollections.Name = "lstParentCollections"
        Me.lstParentCollections.Size = New System.Drawing.Size(344, 21)
        Me.lstParentCollections.Sorted = True
        Me.lstParentCollections.TabIndex = 24
        Me.lstParentCollections.Text = "[New or Existing]"
        Me.lstParentCollections.Visible = False
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(14, 354)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(153, 16)
        Me.Label21.TabIndex = 23
        Me.Label21.Text = "Business or Parent Collection"
        Me.Label21.Visible = False
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(14, 326)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(131, 16)
        Me.Label20.TabIndex = 21
        Me.Label20.Text = "Business or Parent Class"
        Me.Label20.Visible = False
        '
        'lstParentClasses
        '
        Me.lstParentClasses.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstParentClasses.DropDownWidth = 430
        Me.lstParentClasses.ItemHeight = 13
        Me.lstParentClasses.Items.AddRange(New Object() {"[New or Existing]"})
        Me.lstParentClasses.Location = New System.Drawing.Point(170, 342)
        Me.lstParentClasses.Name = "lstParentClasses"
        Me.lstParentClasses.Size = New System.Drawing.Size(344, 21)
        Me.lstParentClasses.Sorted = True
        Me.lstParentClasses.TabIndex = 22
        Me.lstParentClasses.Text = "[New or Existing]"
        Me.lstParentClasses.Visible = False
        '
        'chkGenerateSearch
        '
        Me.chkGenerateSearch.Checked = True
        Me.chkGenerateSearch.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkGenerateSearch.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkGenerateSearch.Location = New System.Drawing.Point(92, 123)
        Me.chkGenerateSearch.Name = "chkGenerateSearch"
        Me.chkGenerateSearch.Size = New System.Drawing.Size(58, 24)
        Me.chkGenerateSearch.TabIndex = 12
        Me.chkGenerateSearch.Text = "Create"
        '
        'txtSearchName
        '
        Me.txtSearchName.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSearchName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSearchName.Location = New System.Drawing.Point(154, 125)
        Me.txtSearchName.Name = "txtSearchName"
        Me.txtSearchName.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtSearchName.ReadOnly = False
        Me.txtSearchName.Size = New System.Drawing.Size(343, 23)
        Me.txtSearchName.TabIndex = 11
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(8, 127)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(73, 16)
        Me.Label18.TabIndex = 18
        Me.Label18.Text = "Search Name"
        '
        'chkGenerateDelete
        '
        Me.chkGenerateDelete.Checked = True
        Me.chkGenerateDelete.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkGenerateDelete.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkGenerateDelete.Location = New System.Drawing.Point(92, 97)
        Me.chkGenerateDelete.Name = "chkGenerateDelete"
        Me.chkGenerateDelete.Size = New System.Drawing.Size(58, 24)
        Me.chkGenerateDelete.TabIndex = 10
        Me.chkGenerateDelete.Text = "Create"
        '
        'txtDeleteName
        '
        Me.txtDeleteName.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDeleteName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDeleteName.Location = New System.Drawing.Point(154, 99)
        Me.txtDeleteName.Name = "txtDeleteName"
        Me.txtDeleteName.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtDeleteName.ReadOnly = False
        Me.txtDeleteName.Size = New System.Drawing.Size(343, 23)
        Me.txtDeleteName.TabIndex = 9
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(8, 101)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(70, 16)
        Me.Label16.TabIndex = 15
        Me.Label16.Text = "Delete Name"
        '
        'chkGenerateUpdate
        '
        Me.chkGenerateUpdate.Checked = True
        Me.chkGenerateUpdate.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkGenerateUpdate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkGenerateUpdate.Location = New System.Drawing.Point(92, 71)
        Me.chkGenerateUpdate.Name = "chkGenerateUpdate"
        Me.chkGenerateUpdate.Size = New System.Drawing.Size(58, 24)
        Me.chkGenerateUpdate.TabIndex = 8
        Me.chkGenerateUpdate.Text = "Create"
        '
        'txtUpdateName
        '
        Me.txtUpdateName.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtUpdateName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUpdateName.Location = New System.Drawing.Point(154, 73)
        Me.txtUpdateName.Name = "txtUpdateName"
        Me.txtUpdateName.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtUpdateName.ReadOnly = False
        Me.txtUpdateName.Size = New System.Drawing.Size(343, 23)
        Me.txtUpdateName.TabIndex = 7
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(8, 75)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(74, 16)
        Me.Label17.TabIndex = 12
        Me.Label17.Text = "Update Name"
        '
        'chkGenerateInsert
        '
        Me.chkGenerateInsert.Checked = True
        Me.chkGenerateInsert.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkGenerateInsert.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkGenerateInsert.Location = New System.Drawing.Point(92, 45)
        Me.chkGenerateInsert.Name = "chkGenerateInsert"
        Me.chkGenerateInsert.Size = New System.Drawing.Size(58, 24)
        Me.chkGenerateInsert.TabIndex = 6
        Me.chkGenerateInsert.Text = "Create"
        '
        'txtInsertName
        '
        Me.txtInsertName.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtInsertName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtInsertName.Location = New System.Drawing.Point(154, 47)
        Me.txtInsertName.Name = "txtInsertName"
        Me.txtInsertName.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtInsertName.ReadOnly = False
        Me.txtInsertName.Size = New System.Drawing.Size(343, 23)
        Me.txtInsertName.TabIndex = 5
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(8, 49)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(66, 16)
        Me.Label15.TabIndex = 9
        Me.Label15.Text = "Insert Name"
        '
        'chkGenerateSelect
        '
        Me.chkGenerateSelect.Checked = True
        Me.chkGenerateSelect.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkGenerateSelect.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkGenerateSelect.Location = New System.Drawing.Point(92, 19)
        Me.chkGenerateSelect.Name = "chkGenerateSelect"
        Me.chkGenerateSelect.Size = New System.Drawing.Size(58, 24)
        Me.chkGenerateSelect.TabIndex = 4
        Me.chkGenerateSelect.Text = "Create"
        '
        'txtSelectName
        '
        Me.txtSelectName.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSelectName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSelectName.Location = New System.Drawing.Point(154, 21)
        Me.txtSelectName.Name = "txtSelectName"
        Me.txtSelectName.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtSelectName.ReadOnly = False
        Me.txtSelectName.Size = New System.Drawing.Size(343, 23)
        Me.txtSelectName.TabIndex = 3
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(8, 23)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(69, 16)
        Me.Label11.TabIndex = 6
        Me.Label11.Text = "Select Name"
        '
        'chkReadOnly
        '
        Me.chkReadOnly.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkReadOnly.Location = New System.Drawing.Point(11, 312)
        Me.chkReadOnly.Name = "chkReadOnly"
        Me.chkReadOnly.Size = New System.Drawing.Size(171, 24)
        Me.chkReadOnly.TabIndex = 13
        Me.chkReadOnly.Text = "ReadOnly"
        Me.chkReadOnly.Visible = False
        '
        'txtCollectionName
        '
        Me.txtCollectionName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCollectionName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCollectionName.Location = New System.Drawing.Point(168, 96)
        Me.txtCollectionName.Name = "txtCollectionName"
        Me.txtCollectionName.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtCollectionName.ReadOnly = False
        Me.txtCollectionName.Size = New System.Drawing.Size(343, 23)
        Me.txtCollectionName.TabIndex = 2
        '
        'chkGenerateObjects
        '
        Me.chkGenerateObjects.Checked = True
        Me.chkGenerateObjects.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkGenerateObjects.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkGenerateObjects.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkGenerateObjects.Location = New System.Drawing.Point(12, 11)
        Me.chkGenerateObjects.Name = "chkGenerateObjects"
        Me.chkGenerateObjects.Size = New System.Drawing.Size(124, 24)
        Me.chkGenerateObjects.TabIndex = 0
        Me.chkGenerateObjects.Text = "Generate Code"
        '
        'txtClassName
        '
        Me.txtClassName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtClassName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtClassName.Location = New System.Drawing.Point(168, 71)
        Me.txtClassName.Name = "txtClassName"
        Me.txtClassName.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtClassName.ReadOnly = False
        Me.txtClassName.Size = New System.Drawing.Size(343, 23)
        Me.txtClassName.TabIndex = 1
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label13.Location = New System.Drawing.Point(12, 70)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(66, 16)
        Me.Label13.TabIndex = 0
        Me.Label13.Text = "Class Name"
        '
        'lblCollectionName
        '
        Me.lblCollectionName.AutoSize = True
        Me.lblCollectionName.Location = New System.Drawing.Point(10, 97)
        Me.lblCollectionName.Name = "lblCollectionName"
        Me.lblCollectionName.Size = New System.Drawing.Size(87, 16)
        Me.lblCollectionName.TabIndex = 2
        Me.lblCollectionName.Text = "Collection Name"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.chkGenerateDelete)
        Me.GroupBox1.Controls.Add(Me.txtDeleteName)
        Me.GroupBox1.Controls.Add(Me.Label16)
        Me.GroupBox1.Controls.Add(Me.chkGenerateUpdate)
        Me.GroupBox1.Controls.Add(Me.txtUpdateName)
        Me.GroupBox1.Controls.Add(Me.Label18)
        Me.GroupBox1.Controls.Add(Me.Label17)
        Me.GroupBox1.Controls.Add(Me.chkGenerateInsert)
        Me.GroupBox1.Controls.Add(Me.txtInsertName)
        Me.GroupBox1.Controls.Add(Me.Label15)
        Me.GroupBox1.Controls.Add(Me.chkGenerateSearch)
        Me.GroupBox1.Controls.Add(Me.chkGenerateSelect)
        Me.GroupBox1.Controls.Add(Me.txtSelectName)
        Me.GroupBox1.Controls.Add(Me.txtSearchName)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Location = New System.Drawing.Point(14, 144)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(509, 161)
        Me.GroupBox1.TabIndex = 25
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Stored Procedures"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label1.Location = New System.Drawing.Point(12, 43)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(66, 16)
        Me.Label1.TabIndex = 26
        Me.Label1.Text = "Table Name"
        '
        'lblTableName
        '
        Me.lblTableName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTableName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTableName.Location = New System.Drawing.Point(167, 46)
        Me.lblTableName.Name = "lblTableName"
        Me.lblTableName.Size = New System.Drawing.Size(340, 15)
        Me.lblTableName.TabIndex = 27
        Me.lblTableName.Text = "lblTableName"
        '
        'TableProperties
        '
        Me.Controls.Add(Me.lblTableName)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lblCollectionName)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.txtClassName)
        Me.Controls.Add(Me.chkGenerateObjects)
        Me.Controls.Add(Me.txtCollectionName)
        Me.Controls.Add(Me.chkReadOnly)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.lstParentClasses)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.lstParentCollections)
        Me.Name = "TableProperties"
        Me.Size = New System.Drawing.Size(537, 316)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lstParentCollections As System.Windows.Forms.ComboBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents lstParentClasses As System.Windows.Forms.ComboBox
    Friend WithEvents chkGenerateSearch As System.Windows.Forms.CheckBox
    Friend WithEvents txtSearchName As XPTextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents chkGenerateDelete As System.Windows.Forms.CheckBox
    Friend WithEvents txtDeleteName As XPTextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents chkGenerateUpdate As System.Windows.Forms.CheckBox
    Friend WithEvents txtUpdateName As XPTextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents chkGenerateInsert As System.Windows.Forms.CheckBox
    Friend WithEvents txtInsertName As XPTextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents chkGenerateSelect As System.Windows.Forms.CheckBox
    Friend WithEvents txtSelectName As XPTextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents chkReadOnly As System.Windows.Forms.CheckBox
    Friend WithEvents txtCollectionName As XPTextBox
    Friend WithEvents chkGenerateObjects As System.Windows.Forms.CheckBox
    Friend WithEvents txtClassName As XPTextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents lblCollectionName As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblTableName As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label

End Class
