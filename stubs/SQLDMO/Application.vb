' Stands in for SQL-DMO: the Application object and the name list of ListAvailableSQLServers.

''' <summary>
''' The SQL-DMO application: finds the SQL Servers that answer on this machine.
''' </summary>
Public Class Application
    ''' <summary>
    ''' Kept only; there are no server groups here.
    ''' </summary>
    Public GroupRegistrationServer As String = ""

    ''' <summary>
    ''' Lists the SQL Servers that accept a TCP connection on 127.0.0.1: port 1433 as "(local)", any other port of the
    ''' comma-separated appSetting SQLDMO.Ports (of the program's .config) as "(local),port". These names are valid as
    ''' the data source of a SqlClient connection string.
    ''' </summary>
    Public Function ListAvailableSQLServers() As NameList
        Dim servers As New NameList
        Dim ports As String = ConfigurationManager.AppSettings("SQLDMO.Ports")
        If IsNothing(ports) Then ports = "1433"

        For Each port As String In ports.Split(","c)
            Dim client As New TcpClient
            Try
                If client.ConnectAsync("127.0.0.1", CInt(port)).Wait(1000) Then
                    servers.Add(If(CInt(port) = 1433, "(local)", "(local)," & CInt(port)))
                End If
            Catch ex As Exception
                ' Nothing listens on this port.
            Finally
                client.Close()
            End Try
        Next
        Return servers
    End Function
End Class

''' <summary>
''' A list of names whose Item is 1-based, as SQL-DMO lists are.
''' </summary>
Public Class NameList
    Private Names As New List(Of String)

    Friend Sub Add(ByVal name As String)
        Me.Names.Add(name)
    End Sub

    Public ReadOnly Property Count() As Integer
        Get
            Return Me.Names.Count
        End Get
    End Property

    Public ReadOnly Property Item(ByVal index As Integer) As String
        Get
            Return Me.Names(index - 1)
        End Get
    End Property
End Class
