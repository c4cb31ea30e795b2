''' <summary>
''' Problem report window of Help > Report Problem.
''' </summary>
Public Class frmProblem
    Inherits System.Windows.Forms.Form
End Class
