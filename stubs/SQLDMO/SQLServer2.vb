' Stands in for SQL-DMO: the SQLServer2 object, its Databases collection and Database.

''' <summary>
''' A connection to a SQL Server: Connect logs in and reads the server's databases through System.Data.SqlClient.
''' </summary>
Public Class SQLServer2
    ''' <summary>
    ''' True logs in with Windows authentication (integrated security); the login and password are then not used.
    ''' </summary>
    Public LoginSecure As Boolean = False

    ''' <summary>
    ''' Seconds to wait for the login.
    ''' </summary>
    Public LoginTimeout As Integer = 15

    Private _Application As New Application
    Private _Databases As New Databases

    Public ReadOnly Property Application() As Application
        Get
            Return Me._Application
        End Get
    End Property

    ''' <summary>
    ''' The databases read at Connect.
    ''' </summary>
    Public ReadOnly Property Databases() As Databases
        Get
            Return Me._Databases
        End Get
    End Property

    ''' <summary>
    ''' Logs in to the server and reads its databases from master.dbo.sysdatabases. A refused login or a server that
    ''' does not answer throws the SqlException.
    ''' </summary>
    Public Sub Connect(ByVal serverName As String, ByVal login As String, ByVal password As String)
        Dim builder As New SqlConnectionStringBuilder
        builder.DataSource = serverName
        builder.ConnectTimeout = Me.LoginTimeout
        If Me.LoginSecure Then
            builder.IntegratedSecurity = True
        Else
            builder.UserID = login
            builder.Password = password
        End If

        Dim databases As New Databases
        Using connection As New SqlConnection(builder.ConnectionString)
            connection.Open()
            Using reader As SqlDataReader = New SqlCommand("SELECT name FROM master.dbo.sysdatabases ORDER BY name", connection).ExecuteReader()
                While reader.Read()
                    databases.Add(New Database(reader.GetString(0)))
                End While
            End Using
        End Using
        Me._Databases = databases
    End Sub

    ''' <summary>
    ''' Ends the connection that Connect made. Connect here has already closed its connection once it read the
    ''' databases, so there is nothing left to close.
    ''' </summary>
    Public Sub DisConnect()
    End Sub
End Class

''' <summary>
''' The databases of a server; Item is 1-based.
''' </summary>
Public Class Databases
    Private List As New List(Of Database)

    Friend Sub Add(ByVal database As Database)
        Me.List.Add(database)
    End Sub

    Public ReadOnly Property Count() As Integer
        Get
            Return Me.List.Count
        End Get
    End Property

    Public ReadOnly Property Item(ByVal index As Integer) As Database
        Get
            Return Me.List(index - 1)
        End Get
    End Property
End Class

''' <summary>
''' A database of a server.
''' </summary>
Public Class Database
    Private _Name As String

    Friend Sub New(ByVal name As String)
        Me._Name = name
    End Sub

    Public ReadOnly Property Name() As String
        Get
            Return Me._Name
        End Get
    End Property
End Class
