''' <summary>
''' The main window as Main starts it: menus, toolbars, panes, start page and the solution chooser.
''' </summary>
Public Class MainWindowTests

    <Fact()> _
    Public Sub StartShowsTheMainWindowWithTheChooserOverIt()
        Dim main As New frmMain
        Dim chooser As Form = Nothing
        UI.OnShown(Function(f) TypeOf f Is frmProjectView, Sub(f)
                                                               chooser = f
                                                               f.Close()
                                                           End Sub)
        main.Show()
        Assert.True(UI.WaitFor(Function() Not IsNothing(chooser)))
        Assert.Equal("Start Page", main.tabPages.Documents(0).Text)
        Assert.Equal("Error Log", main.dockErrors.Text)
        Assert.Equal("Message Log", main.dockMessages.Text)
        main.Close()
    End Sub

End Class
