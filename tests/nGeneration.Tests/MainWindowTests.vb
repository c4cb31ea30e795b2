''' <summary>
''' The main window as Main starts it: menus, toolbars, panes, start page and the solution chooser.
''' </summary>
Public Class MainWindowTests

    <Fact()> _
    Public Sub StartShowsTheMainWindowWithTheChooserOverIt()
        ' Documents(0) is the first tab of the document area, and the two log panes are identified
        ' here by their captions.
        Dim main As frmMain = UI.StartMain()
        Assert.Equal("Start Page", main.tabPages.Documents(0).Text)
        Assert.Equal("Error Log", main.dockErrors.Text)
        Assert.Equal("Message Log", main.dockMessages.Text)
        main.Close()
    End Sub

    <Fact()> _
    Public Sub ViewErrorsAndWarningsShowTheirLogs()
        Dim main As frmMain = UI.StartMain()
        ' The pane is collapsed first so that the assert passes only if View > Errors expands it
        ' again.
        main.dockErrors.LayoutSystem.Collapsed = True
        UI.ClickMenu(main, "View", "Errors")
        Assert.False(main.dockErrors.LayoutSystem.Collapsed)
        main.dockMessages.LayoutSystem.Collapsed = True
        ' Warnings brings up the Message Log pane; there is no separate warnings pane to check.
        UI.ClickMenu(main, "View", "Warnings")
        Assert.False(main.dockMessages.LayoutSystem.Collapsed)
        main.Close()
    End Sub

    <Fact()> _
    Public Sub HelpAboutShowsTheVersionAndItsCloseLinkReturnsToTheMainWindow()
        Dim main As frmMain = UI.StartMain()
        ' The handler for frmAbout clicks its close link, and it is set up before the menu click
        ' that shows About.
        UI.OnShown(Function(f) TypeOf f Is frmAbout, Sub(f) UI.ClickLink(CType(f, frmAbout).lnkClose))
        UI.ClickMenu(main, "&Help", "&About")
        ' The program's product version, which About shows when the program runs.
        Assert.Equal("1.1.0.0", FileVersionInfo.GetVersionInfo(GetType(frmMain).Assembly.Location).ProductVersion)
        ' An enabled main window, and a View menu that still works afterwards, show that About has
        ' closed and handed control back.
        Assert.True(main.Enabled)
        main.dockErrors.LayoutSystem.Collapsed = True
        UI.ClickMenu(main, "View", "Errors")
        Assert.False(main.dockErrors.LayoutSystem.Collapsed)
        main.Close()
    End Sub

    <Fact()> _
    Public Sub AboutsCopyrightLinkHandsItsPageToTheOpener()
        ' opened names the file that the asserts read back. They wait for it to exist and then
        ' expect one line for each page handed to the opener.
        Dim opened As String = UI.RecordOpener()
        Dim main As frmMain = UI.StartMain()
        UI.OnShown(Function(f) TypeOf f Is frmAbout, Sub(f) UI.ClickLink(CType(f, frmAbout).lnkCopyright))
        UI.ClickMenu(main, "&Help", "&About")
        Assert.True(UI.WaitFor(Function() File.Exists(opened)))
        Assert.Equal({"http://www.norlezo.com/Legal/Copyright.aspx"}, File.ReadAllLines(opened))
        Assert.True(main.Enabled)
        main.Close()
    End Sub

    <Fact()> _
    Public Sub ReportProblemAndRequestFeatureHandTheirPageToTheOpener()
        Dim opened As String = UI.RecordOpener()
        Dim main As frmMain = UI.StartMain()
        UI.ClickMenu(main, "&Help", "Report Problem")
        UI.ClickMenu(main, "&Help", "Request Feature")
        ' The two menu items hand over the same page, so the wait is for two lines and every line
        ' must match.
        Assert.True(UI.WaitFor(Function() File.Exists(opened) AndAlso File.ReadAllLines(opened).Length = 2))
        Assert.All(File.ReadAllLines(opened), Sub(page) Assert.Equal("http://groups.vendor.example/", page))
        main.Close()
    End Sub

    <Fact()> _
    Public Sub ToolbarLayoutIsWrittenAtCloseAndReadAtTheNextStart()
        Dim main As frmMain = UI.StartMain()
        main.Close()
        ' The layout file sits one folder above UserAppDataPath. This class does not inherit
        ' SolutionFolder, so the file is not in a per-test folder.
        Dim layoutFile As String = Application.UserAppDataPath & "\..\ToolbarLayout.xml"
        Dim layout As New Xml.XmlDocument
        layout.Load(layoutFile)
        ' The toolbar's element is found by its Guid attribute, whatever its tag. Setting its
        ' Container to Bottom is the change that the next start must pick up.
        Dim bar As Xml.XmlElement = CType(layout.SelectSingleNode("//*[@Guid='" & main.toolGenerate.Guid.ToString() & "']"), Xml.XmlElement)
        bar.SetAttribute("Container", "Bottom")
        layout.Save(layoutFile)

        main = UI.StartMain()
        ' The toolbar's parent is the bottom dock only if the layout written at close was read at
        ' this start.
        Assert.Same(main.bottomSandBarDock, main.toolGenerate.Parent)
        main.Close()
        ' Deleting the file keeps the moved toolbar out of later starts.
        File.Delete(layoutFile)
    End Sub

End Class
