''' <summary>
''' The SQL Server stand-in (stubs/SqlServer) serving stubs/SqlServer/sample.sql on a test port, started once for
''' all test classes of the "Sample database" collection and stopped after them.
''' </summary>
Public Class SampleDatabase
    Implements IDisposable

    Public Const Port As Integer = 14330
    Public Const Server As String = "(local),14330"
    Public Const Catalog As String = "Sample"
    Public Const Login As String = "sa"
    Public Const Password As String = "sql2000"

    Private Process As Diagnostics.Process

    ''' <summary>
    ''' Starts the stand-in and returns once it prints that it is listening.
    ''' </summary>
    Public Sub New()
        Dim root As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../.."))
        Dim info As New Diagnostics.ProcessStartInfo("mono")
        info.Arguments = """" & Path.Combine(root, "stubs/SqlServer/bin/Debug/net48/SqlServer.exe") & """ """ & _
            Path.Combine(root, "stubs/SqlServer/sample.sql") & """ " & Port
        info.UseShellExecute = False
        info.RedirectStandardOutput = True
        Me.Process = Diagnostics.Process.Start(info)
        Dim line As String = Me.Process.StandardOutput.ReadLine()
        If IsNothing(line) OrElse Not line.Contains("listening") Then Throw New Exception("The SQL Server stand-in did not start: " & line)
    End Sub

    ''' <summary>
    ''' A main window as Main starts it (the chooser it opens is closed), holding a new solution as the chooser's
    ''' Create makes it, set to the sample database (or another of sample.sql) as the connection dialog sets it, analyzed through
    ''' frmMain.Connect. Returns once AnalyzeComplete has run; the Project Properties dialog that it opens for a new
    ''' solution is closed. The caller closes the window (CloseWithoutSaving).
    ''' </summary>
    Public Function Analyze(Optional ByVal password As String = Password, Optional ByVal catalog As String = Catalog) As frmMain
        Dim main As frmMain = UI.StartMain()
        Dim folder As String = Path.Combine(Path.GetTempPath(), "nGeneration-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        main.frmProjectView.CurrentProject = main.frmProjectView.Projects.Create("Sample", Languages.VBNet, Path.Combine(folder, "Sample.xml"))
        main.frmSource.cboServers.Text = Server
        main.frmSource.cboCatalogs.Text = catalog
        main.frmSource.rdoSQLAuth.Checked = True
        main.frmSource.txtLogin.Text = Login
        main.frmSource.txtPassword.Text = password

        main.Connect(False)
        Analyzed(main)
        Return main
    End Function

    ''' <summary>
    ''' Waits until the analysis started on main (by Connect, Refresh, the connection dialog's OK) has run
    ''' AnalyzeComplete, closing the Project Properties dialog if it opens it (it does for a solution not yet set up).
    ''' </summary>
    Public Shared Sub Analyzed(ByVal main As frmMain)
        Dim closer As New Timer
        closer.Interval = 100
        AddHandler closer.Tick, Sub()
                                    Dim dialog As Form = Application.OpenForms.OfType(Of frmProjectProperties)().FirstOrDefault(Function(f) f.Visible)
                                    If Not IsNothing(dialog) Then dialog.Close()
                                End Sub
        closer.Start()
        Dim done As Boolean = UI.WaitFor(Function() main.IsAnalyzed AndAlso Not main.timerAnalyze.Enabled)
        closer.Stop()
        If Not done Then Throw New TimeoutException("Analyze did not end")
    End Sub

    ''' <summary>
    ''' Closes the main window without the save prompt that a changed solution raises, dropping the changes.
    ''' </summary>
    Public Shared Sub CloseWithoutSaving(ByVal main As frmMain)
        main.frmProjectView.CurrentProject.IsChanged = False
        main.Close()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Me.Process.Kill()
        Me.Process.WaitForExit()
    End Sub

End Class

''' <summary>
''' Test classes marked Collection("Sample database") share one SampleDatabase (taken in their constructor).
''' </summary>
<CollectionDefinition("Sample database")> _
Public Class SampleDatabaseCollection
    Implements ICollectionFixture(Of SampleDatabase)
End Class
