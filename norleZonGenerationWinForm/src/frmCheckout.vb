Public Class frmCheckout

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' The designer part sets only the size and title, so any controls must be added after
    ''' InitializeComponent.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

End Class
