Imports System.Design


Imports System.Windows.Forms.Design


Public Class FKProperties
    Inherits System.Windows.Forms.UserControl
    ''' <summary>
    ''' Never assigned within this class; callers set Table and ForeignKey.
    ''' </summary>
    Public Table As Table
    Public ForeignKey As ForeignKey

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

End Class
