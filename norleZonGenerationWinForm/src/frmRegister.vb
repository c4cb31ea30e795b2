''' <summary>
''' Registration window of Help > Register.
''' </summary>
Public Class frmRegister
    Inherits System.Windows.Forms.Form
End Class
