''' <summary>
''' A flat text box in the style of Windows XP: a UserControl around a TextBox. Text, PasswordChar
''' and ReadOnly are those of the inner box, and its TextChanged and KeyPress are raised as this
''' control's own.
''' </summary>
Public Class XPTextBox
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents TextBox As New System.Windows.Forms.TextBox

    Public Sub New()
        MyBase.New()
        Me.TextBox.BorderStyle = BorderStyle.FixedSingle
        Me.TextBox.Dock = DockStyle.Fill
        Me.Controls.Add(Me.TextBox)
    End Sub

    <System.ComponentModel.Browsable(True)> _
    Public Overrides Property Text() As String
        Get
            Return Me.TextBox.Text
        End Get
        Set(ByVal Value As String)
            Me.TextBox.Text = Value
        End Set
    End Property

    Public Property PasswordChar() As Char
        Get
            Return Me.TextBox.PasswordChar
        End Get
        Set(ByVal Value As Char)
            Me.TextBox.PasswordChar = Value
        End Set
    End Property

    Public Property [ReadOnly]() As Boolean
        Get
            Return Me.TextBox.ReadOnly
        End Get
        Set(ByVal Value As Boolean)
            Me.TextBox.ReadOnly = Value
        End Set
    End Property

    Private Sub TextBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox.TextChanged
        Me.OnTextChanged(e)
    End Sub

    Private Sub TextBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox.KeyPress
        Me.OnKeyPress(e)
    End Sub
End Class
