Partial Class FKProperties
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents txtPropertyName As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents lblIsIdentity As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblColumnName As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblDataType As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.txtPropertyName = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.lblIsIdentity = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblColumnName = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.lblDataType = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'txtPropertyName
        '
        Me.txtPropertyName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPropertyName.Location = New System.Drawing.Point(170, 10)
        Me.txtPropertyName.Name = "txtPropertyName"
        Me.txtPropertyName.Size = New System.Drawing.Size(305, 20)
        Me.txtPropertyName.TabIndex = 13
        Me.txtPropertyName.Text = ""
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(10, 12)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(80, 16)
        Me.Label14.TabIndex = 12
        Me.Label14.Text = "Property Name"
        '
        'lblIsIdentity
        '
        Me.lblIsIdentity.AutoSize = True
        Me.lblIsIdentity.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIsIdentity.Location = New System.Drawing.Point(170, 88)
        Me.lblIsIdentity.Name = "lblIsIdentity"
        Me.lblIsIdentity.Size = New System.Drawing.Size(72, 16)
        Me.lblIsIdentity.TabIndex = 19
        Me.lblIsIdentity.Text = "XXXXXXXXX"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 38)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(69, 16)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "Parent Table"
        '
        'lblColumnName
        '
        Me.lblColumnName.AutoSize = True
        Me.lblColumnName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblColumnName.Location = New System.Drawing.Point(170, 38)
        Me.lblColumnName.Name = "lblColumnName"
        Me.lblColumnName.Size = New System.Drawing.Size(72, 16)
        Me.lblColumnName.TabIndex = 15
        Me.lblColumnName.Text = "XXXXXXXXX"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(30, 63)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(80, 16)
        Me.Label3.TabIndex = 16
        Me.Label3.Text = "Parent Column"
        '
        'lblDataType
        '
        Me.lblDataType.AutoSize = True
        Me.lblDataType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDataType.Location = New System.Drawing.Point(170, 63)
        Me.lblDataType.Name = "lblDataType"
        Me.lblDataType.Size = New System.Drawing.Size(72, 16)
        Me.lblDataType.TabIndex = 17
        Me.lblDataType.Text = "XXXXXXXXX"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(10, 88)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(43, 16)
        Me.Label7.TabIndex = 18
        Me.Label7.Text = "Column"
        '
        'FKProperties
        '
        Me.Controls.Add(Me.lblIsIdentity)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.lblDataType)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblColumnName)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtPropertyName)
        Me.Controls.Add(Me.Label14)
        Me.Name = "FKProperties"
        Me.Size = New System.Drawing.Size(485, 181)
        Me.ResumeLayout(False)

    End Sub

End Class
