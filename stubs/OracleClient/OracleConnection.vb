' Stand-in for System.Data.OracleClient.OracleConnection: Oracle の接続文字列を Npgsql (PostgreSQL) 用に変えて接続する
Namespace Global.System.Data.OracleClient
    Public Class OracleConnection
        Friend mcnn As New NpgsqlConnection
        Private mstrConnectionString As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        '"User Id=…;Password=…;Data Source=host:port/database" → Host, Port, Database, Username, Password
        Public Property ConnectionString As String
            Get
                Return mstrConnectionString
            End Get
            Set(ByVal value As String)
                mstrConnectionString = value
                Dim csb As New DbConnectionStringBuilder With {.ConnectionString = value}
                ' The real class also accepts other forms, such as a TNS alias; here anything but
                ' host:port/database fails with an index error.
                Dim strDS() As String = CStr(csb("Data Source")).Split("/"c)
                Dim strHP() As String = strDS(0).Split(":"c)
                mcnn.ConnectionString = New NpgsqlConnectionStringBuilder With {.Host = strHP(0), .Port = CInt(strHP(1)),
                    .Database = strDS(1), .Username = CStr(csb("User Id")), .Password = CStr(csb("Password"))}.ConnectionString
            End Set
        End Property

        Public ReadOnly Property State As ConnectionState
            Get
                Return mcnn.State
            End Get
        End Property

        Public Sub Open()
            mcnn.Open()
        End Sub

        Public Sub Close()
            mcnn.Close()
        End Sub
    End Class
End Namespace
