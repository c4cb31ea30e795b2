Public Class frmProperFormat

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' InitializeComponent must run first, since every control field is Nothing until it has run.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

End Class
