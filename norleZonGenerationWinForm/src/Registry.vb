Public Class Registry
    Inherits System.Windows.Forms.UserControl
    Dim IsLoading As Boolean = True

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Controls are null until InitializeComponent runs; use them only afterwards.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region

End Class
