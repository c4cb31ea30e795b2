''' <summary>
''' Drives the program's windows on the test thread as a user would: a timer of the message loop
''' finds the window that a modal call opened and acts on it.
''' </summary>
Public Module UI

    ''' <summary>
    ''' Calls act on the first visible open form that match accepts, from inside any modal loop.
    ''' </summary>
    Public Sub OnShown(ByVal match As Func(Of Form, Boolean), ByVal act As Action(Of Form))
        Dim timer As New Timer
        timer.Interval = 100
        AddHandler timer.Tick, Sub()
                                   For Each f As Form In Application.OpenForms
                                       If f.Visible AndAlso match(f) Then
                                           timer.Stop()
                                           act(f)
                                           Exit For
                                       End If
                                   Next
                               End Sub
        timer.Start()
    End Sub

    ''' <summary>
    ''' Answers the next message box with the button of that text and hands back its message.
    ''' </summary>
    Public Sub Answer(ByVal button As String, Optional ByVal said As List(Of String) = Nothing)
        OnShown(Function(f) f.GetType().Name = "MessageBoxForm", _
                Sub(f)
                    If Not IsNothing(said) Then said.Add(MessageText(f))
                    For Each c As Control In f.Controls
                        If TypeOf c Is Button AndAlso c.Text.Replace("&", "") = button Then CType(c, Button).PerformClick()
                    Next
                End Sub)
    End Sub

    Private Function MessageText(ByVal box As Form) As String
        Return CStr(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box))
    End Function

    ''' <summary>
    ''' Pumps messages until done() is True, or False after the timeout.
    ''' </summary>
    Public Function WaitFor(ByVal done As Func(Of Boolean), Optional ByVal seconds As Integer = 30) As Boolean
        Dim until As Date = Now.AddSeconds(seconds)
        Do Until done()
            If Now > until Then Return False
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Return True
    End Function

    ''' <summary>
    ''' Clicks a menu item of the form's menu bar, found by the texts along its menu path.
    ''' </summary>
    Public Sub ClickMenu(ByVal form As Form, ByVal ParamArray path() As String)
        Dim items As ToolStripItemCollection = Strips(form).Find(Function(s) TypeOf s Is MenuStrip).Items
        Dim item As ToolStripMenuItem = Nothing
        For Each text As String In path
            item = items.OfType(Of ToolStripMenuItem).First(Function(i) i.Text = text)
            items = item.DropDownItems
        Next
        item.PerformClick()
    End Sub

    ''' <summary>
    ''' Clicks the first toolbar button of that text anywhere on the form.
    ''' </summary>
    Public Sub ClickButton(ByVal form As Form, ByVal text As String)
        Strips(form).SelectMany(Function(s) s.Items.OfType(Of ToolStripButton)).First(Function(b) b.Text = text).PerformClick()
    End Sub

    ''' <summary>
    ''' Raises the link's LinkClicked as a click on it does.
    ''' </summary>
    Public Sub ClickLink(ByVal link As LinkLabel)
        GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(link, {New LinkLabelLinkClickedEventArgs(link.Links(0))})
    End Sub

    Private Function Strips(ByVal parent As Control) As List(Of ToolStrip)
        Dim found As New List(Of ToolStrip)
        For Each c As Control In parent.Controls
            If TypeOf c Is ToolStrip Then found.Add(CType(c, ToolStrip))
            found.AddRange(Strips(c))
        Next
        Return found
    End Function

    ''' <summary>
    ''' Starts the main window as Main does and closes the solution chooser that it opens.
    ''' </summary>
    Public Function StartMain() As frmMain
        Dim main As New frmMain
        Dim chooser As Form = Nothing
        OnShown(Function(f) TypeOf f Is frmProjectView, Sub(f)
                                                            chooser = f
                                                            f.Close()
                                                        End Sub)
        main.Show()
        Assert.True(WaitFor(Function() Not IsNothing(chooser)))
        Return main
    End Function

    ''' <summary>
    ''' Puts an xdg-open first on PATH that writes down the addresses it is handed; returns the file it writes.
    ''' </summary>
    Public Function RecordOpener() As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())
        Directory.CreateDirectory(folder)
        File.WriteAllText(Path.Combine(folder, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" >> """ & folder & "/opened""" & vbLf)
        Process.Start("chmod", "+x " & Path.Combine(folder, "xdg-open")).WaitForExit()
        Environment.SetEnvironmentVariable("PATH", folder & ":" & Environment.GetEnvironmentVariable("PATH"))
        Return Path.Combine(folder, "opened")
    End Function

End Module
