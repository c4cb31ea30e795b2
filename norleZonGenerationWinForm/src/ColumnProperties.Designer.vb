Partial Class ColumnProperties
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents txtPropertyName As XPTextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblColumnName As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lblDataType As System.Windows.Forms.Label
    Friend WithEvents lblIsRowGuid As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblIsIdentity As System.Windows.Forms.Label
    Friend WithEvents lblDefaultValue As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.txtPropertyName = New XPTextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblColumnName = New System.Windows.Forms.Label
        Me.lblDataType = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.lblIsRowGuid = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.lblIsIdentity = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.lblDefaultValue = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'txtPropertyName
        '
        Me.txtPropertyName.Anchor = (((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right))
        Me.txtPropertyName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPropertyName.Location = New System.Drawing.Point(170, 11)
        Me.txtPropertyName.Name = "txtPropertyName"
        Me.txtPropertyName.PasswordChar = Microsoft.VisualBasic.ChrW(0)
        Me.txtPropertyName.ReadOnly = False
        Me.txtPropertyName.Size = New System.Drawing.Size(195, 23)
        Me.txtPropertyName.TabIndex = 1
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(10, 13)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(80, 16)
        Me.Label14.TabIndex = 0
        Me.Label14.Text = "Property Name"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 39)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(76, 16)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Column Name"
        '
        'lblColumnName
        '
        Me.lblColumnName.AutoSize = True
        Me.lblColumnName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblColumnName.Location = New System.Drawing.Point(170, 39)
        Me.lblColumnName.Name = "lblColumnName"
        Me.lblColumnName.Size = New System.Drawing.Size(72, 16)
        Me.lblColumnName.TabIndex = 3
        Me.lblColumnName.Text = "XXXXXXXXX"
        '
        'lblDataType
        '
        Me.lblDataType.AutoSize = True
        Me.lblDataType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDataType.Location = New System.Drawing.Point(170, 64)
        Me.lblDataType.Name = "lblDataType"
        Me.lblDataType.Size = New System.Drawing.Size(72, 16)
        Me.lblDataType.TabIndex = 5
        Me.lblDataType.Text = "XXXXXXXXX"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(10, 64)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(56, 16)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Data Type"
        '
        'lblIsRowGuid
        '
        Me.lblIsRowGuid.AutoSize = True
        Me.lblIsRowGuid.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIsRowGuid.Location = New System.Drawing.Point(170, 116)
        Me.lblIsRowGuid.Name = "lblIsRowGuid"
        Me.lblIsRowGuid.Size = New System.Drawing.Size(72, 16)
        Me.lblIsRowGuid.TabIndex = 9
        Me.lblIsRowGuid.Text = "XXXXXXXXX"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(10, 116)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(51, 16)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "RowGuid"
        '
        'lblIsIdentity
        '
        Me.lblIsIdentity.AutoSize = True
        Me.lblIsIdentity.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIsIdentity.Location = New System.Drawing.Point(170, 89)
        Me.lblIsIdentity.Name = "lblIsIdentity"
        Me.lblIsIdentity.Size = New System.Drawing.Size(72, 16)
        Me.lblIsIdentity.TabIndex = 7
        Me.lblIsIdentity.Text = "XXXXXXXXX"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(10, 89)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(41, 16)
        Me.Label7.TabIndex = 6
        Me.Label7.Text = "Identity"
        '
        'lblDefaultValue
        '
        Me.lblDefaultValue.AutoSize = True
        Me.lblDefaultValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDefaultValue.Location = New System.Drawing.Point(170, 143)
        Me.lblDefaultValue.Name = "lblDefaultValue"
        Me.lblDefaultValue.Size = New System.Drawing.Size(72, 16)
        Me.lblDefaultValue.TabIndex = 11
        Me.lblDefaultValue.Text = "XXXXXXXXX"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(10, 143)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(72, 16)
        Me.Label9.TabIndex = 10
        Me.Label9.Text = "Default Value"
        '
        'ColumnProperties
        '
        Me.Controls.Add(Me.lblDefaultValue)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.lblIsRowGuid)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.lblIsIdentity)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.lblDataType)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblColumnName)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtPropertyName)
        Me.Controls.Add(Me.Label14)
        Me.Name = "ColumnProperties"
        Me.Size = New System.Drawing.Size(377, 410)
        Me.ResumeLayout(False)

    End Sub

End Class
