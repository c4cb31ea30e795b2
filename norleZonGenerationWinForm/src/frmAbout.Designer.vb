<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmAbout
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents lnkCopyright As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkClose As System.Windows.Forms.LinkLabel
    Friend WithEvents timerClose As System.Windows.Forms.Timer
    Friend WithEvents lnkPortions As System.Windows.Forms.LinkLabel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmAbout))
        Me.lblVersion = New System.Windows.Forms.Label
        Me.lnkCopyright = New System.Windows.Forms.LinkLabel
        Me.lnkClose = New System.Windows.Forms.LinkLabel
        Me.timerClose = New System.Windows.Forms.Timer(Me.components)
        Me.lnkPortions = New System.Windows.Forms.LinkLabel
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.SuspendLayout()
        '
        'lblVersion
        '
        Me.lblVersion.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblVersion.BackColor = System.Drawing.Color.Transparent
        Me.lblVersion.Location = New System.Drawing.Point(2, 298)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(435, 23)
        Me.lblVersion.TabIndex = 2
        Me.lblVersion.Text = "XX.XXXX.XXXX"
        Me.lblVersion.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lnkCopyright
        '
        Me.lnkCopyright.ActiveLinkColor = System.Drawing.Color.Blue
        Me.lnkCopyright.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lnkCopyright.BackColor = System.Drawing.Color.Transparent
        Me.lnkCopyright.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lnkCopyright.LinkBehavior = System.Windows.Forms.LinkBehavior.AlwaysUnderline
        Me.lnkCopyright.Location = New System.Drawing.Point(4, 320)
        Me.lnkCopyright.Name = "lnkCopyright"
        Me.lnkCopyright.Size = New System.Drawing.Size(435, 16)
        Me.lnkCopyright.TabIndex = 3
        Me.lnkCopyright.TabStop = True
        Me.lnkCopyright.Text = "nGeneration is Copyright © 2002-2004 norleZo Corporation. All Rights Reserved."
        Me.lnkCopyright.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lnkCopyright.VisitedLinkColor = System.Drawing.Color.Blue
        '
        'lnkClose
        '
        Me.lnkClose.AutoSize = True
        Me.lnkClose.BackColor = System.Drawing.Color.Transparent
        Me.lnkClose.Location = New System.Drawing.Point(4, 4)
        Me.lnkClose.Name = "lnkClose"
        Me.lnkClose.Size = New System.Drawing.Size(33, 16)
        Me.lnkClose.TabIndex = 4
        Me.lnkClose.TabStop = True
        Me.lnkClose.Text = "Close"
        '
        'timerClose
        '
        Me.timerClose.Interval = 2000
        '
        'lnkPortions
        '
        Me.lnkPortions.ActiveLinkColor = System.Drawing.Color.Blue
        Me.lnkPortions.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lnkPortions.BackColor = System.Drawing.Color.Transparent
        Me.lnkPortions.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lnkPortions.LinkBehavior = System.Windows.Forms.LinkBehavior.AlwaysUnderline
        Me.lnkPortions.Location = New System.Drawing.Point(3, 341)
        Me.lnkPortions.Name = "lnkPortions"
        Me.lnkPortions.Size = New System.Drawing.Size(434, 16)
        Me.lnkPortions.TabIndex = 5
        Me.lnkPortions.TabStop = True
        Me.lnkPortions.Text = "Portions Copyright Jordan Sample"
        Me.lnkPortions.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lnkPortions.VisitedLinkColor = System.Drawing.Color.Blue
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(2, 22)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(444, 205)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 6
        Me.PictureBox1.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Location = New System.Drawing.Point(-1, 225)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(438, 58)
        Me.Panel1.TabIndex = 7
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.White
        Me.Panel2.Location = New System.Drawing.Point(232, 2)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(203, 25)
        Me.Panel2.TabIndex = 8
        '
        'frmAbout
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.Gainsboro
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = New System.Drawing.Size(441, 364)
        Me.ControlBox = False
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.lnkPortions)
        Me.Controls.Add(Me.lnkClose)
        Me.Controls.Add(Me.lnkCopyright)
        Me.Controls.Add(Me.lblVersion)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAbout"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub

End Class
