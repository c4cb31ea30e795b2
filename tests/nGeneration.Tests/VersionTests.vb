''' <summary>
''' Check For Update through the program's web service proxy against the version service stand-in, started on the
''' address that the .config names.
''' </summary>
Public Class VersionTests
    Implements IDisposable

    Private ReadOnly Service As Process

    Public Sub New()
        Dim exe As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../../stubs/VersionService/bin/Debug/net48/VersionService.exe")
        Dim info As New ProcessStartInfo("mono", """" & exe & """ 8090")
        info.UseShellExecute = False
        info.RedirectStandardOutput = True
        Me.Service = Process.Start(info)
        Me.Service.StandardOutput.ReadLine()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not Me.Service.HasExited Then Me.Service.Kill()
        Me.Service.WaitForExit()
    End Sub

    <Fact()> _
    Public Sub CompareAnswersWhetherTheVersionIsTheNewestAndLocationWhereToGetIt()
        Dim version As New VersionService.Version
        Assert.Equal("http://127.0.0.1:8090/Version.asmx", version.Url)
        Assert.True(version.Compare(Application.ProductVersion))
        Assert.False(version.Compare("1.0.0.0"))
        Assert.StartsWith("http://127.0.0.1:8090/", version.Location())
    End Sub

    <Fact()> _
    Public Sub CheckForUpdateSaysTheNewestIsInstalled()
        Dim main As frmMain = UI.StartMain()
        Dim said As New List(Of String)
        UI.Answer("OK", said)
        UI.ClickMenu(main, "&Help", "Check For Update")
        Assert.Equal("You already have the newest version available.", said.Single())
        main.Close()
    End Sub

    <Fact()> _
    Public Sub CheckForUpdateWithoutTheServiceTellsOfTheFirewall()
        Me.Dispose()
        Dim main As frmMain = UI.StartMain()
        Dim said As New List(Of String)
        UI.Answer("OK", said)
        UI.ClickMenu(main, "&Help", "Check For Update")
        Assert.StartsWith("An error occured while attempting to download information, probably caused by a firewall.", said.Single())
        main.Close()
    End Sub

End Class
