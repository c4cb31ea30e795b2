''' <summary>
''' Check For Update through the program's web service proxy against the version service stand-in, started on the
''' address that the .config names.
''' </summary>
Public Class VersionTests
    Implements IDisposable

    ''' <summary>
    ''' Process started by StartService; it stays Nothing in tests that never call it, and then
    ''' Dispose does nothing.
    ''' </summary>
    Private Service As Process

    ''' <summary>
    ''' Starts the stand-in from a copy whose settings name that newest version.
    ''' </summary>
    Private Sub StartService(ByVal newest As String)
        ' Each call copies the service build into a fresh temp folder, so rewriting the config
        ' leaves the built copy unchanged.
        Dim folder As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())
        Directory.CreateDirectory(folder)
        For Each file As String In Directory.GetFiles(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../../stubs/VersionService/bin/Debug/net48"))
            IO.File.Copy(file, Path.Combine(folder, Path.GetFileName(file)))
        Next
        Dim config As String = Path.Combine(folder, "VersionService.exe.config")
        IO.File.WriteAllText(config, Text.RegularExpressions.Regex.Replace(IO.File.ReadAllText(config), "(""NewestVersion"" value="")[^""]*", "${1}" & newest))
        ' Port 8090 matches the Url the proxy is asserted to use.
        Dim info As New ProcessStartInfo("mono", """" & Path.Combine(folder, "VersionService.exe") & """ 8090")
        info.UseShellExecute = False
        info.RedirectStandardOutput = True
        Me.Service = Process.Start(info)
        ' Blocks until the service writes its first output line, so the test does not call it
        ' before that.
        Me.Service.StandardOutput.ReadLine()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not IsNothing(Me.Service) Then
            Me.Service.Kill()
            Me.Service.WaitForExit()
        End If
    End Sub

    <Fact()> _
    Public Sub CompareAnswersWhetherTheVersionIsTheNewestAndLocationWhereToGetIt()
        Me.StartService(Application.ProductVersion)
        Dim version As New VersionService.Version
        Assert.Equal("http://127.0.0.1:8090/Version.asmx", version.Url)
        Assert.True(version.Compare(Application.ProductVersion))
        Assert.False(version.Compare("1.0.0.0"))
        Assert.StartsWith("http://127.0.0.1:8090/", version.Location())
    End Sub

    <Fact()> _
    Public Sub CheckForUpdateSaysTheNewestIsInstalled()
        Me.StartService(Application.ProductVersion)
        Dim main As frmMain = UI.StartMain()
        Dim said As New List(Of String)
        ' Answer is armed before the click because the message box is modal; its timer answers
        ' from inside that loop.
        UI.Answer("OK", said)
        UI.ClickMenu(main, "&Help", "Check For Update")
        Assert.Equal("You already have the newest version available.", said.Single())
        main.Close()
    End Sub

    <Fact()> _
    Public Sub CheckForUpdateOffersTheDownloadOfANewerVersion()
        Dim opened As String = UI.RecordOpener()
        Dim main As frmMain = UI.StartMain()
        Me.StartService("9.0.0.0")
        Dim said As New List(Of String)
        UI.Answer("Yes", said)
        UI.ClickMenu(main, "&Help", "Check For Update")
        Assert.StartsWith("A new version of ", said.Single())
        Assert.True(UI.WaitFor(Function() File.Exists(opened)))
        Assert.StartsWith("http://127.0.0.1:8090/", File.ReadAllText(opened))
        main.Close()
    End Sub

    <Fact()> _
    Public Sub CheckForUpdateWithoutTheServiceTellsOfTheFirewall()
        ' Nothing is started on port 8090 here, so the check is expected to fail with the firewall
        ' message.
        Dim main As frmMain = UI.StartMain()
        Dim said As New List(Of String)
        UI.Answer("OK", said)
        UI.ClickMenu(main, "&Help", "Check For Update")
        Assert.StartsWith("An error occured while attempting to download information, probably caused by a firewall.", said.Single())
        main.Close()
    End Sub

End Class
