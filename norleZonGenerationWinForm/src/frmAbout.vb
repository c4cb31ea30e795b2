Public Class frmAbout
#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

    Private Sub About_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' This runs on every load and overwrites the designer text, so change the version format
        ' here.
        lblVersion.Text = "Version: " & Application.ProductVersion & " Professional Edition"
    End Sub

    Private Sub lnkCopyright_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkCopyright.LinkClicked
        CType(Me.Owner, frmMain).OpenDownloadLocation("http://www.norleZo.com/Legal/Copyright.aspx")
        ' Hide keeps the form alive so it can be shown again, unlike the close paths, which
        ' dispose it. Each path sets a result first: under Mono that re-enables the main window.
        Me.DialogResult = DialogResult.OK
        Me.Hide()
    End Sub

    Private Sub lnkClose_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkClose.LinkClicked
        Me.DialogResult = DialogResult.Cancel
        Me.Dispose()
    End Sub

    Private Sub timerClose_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timerClose.Tick

    End Sub

    ''' <summary>
    ''' ControlBox is False, so this click and the Close link are the only ways out.
    ''' </summary>
    Private Sub frmAbout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Dispose()
    End Sub

    Private Sub lnkPortions_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkPortions.LinkClicked
        CType(Me.Owner, frmMain).OpenDownloadLocation("http://www.portions-author.example")
        Me.DialogResult = DialogResult.OK
        Me.Hide()
    End Sub

End Class
