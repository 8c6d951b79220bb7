' Stand-in for ODP.NET's OracleConnection (no Oracle server can be had here): it opens a
' MariaDB session through MySqlConnector, with sql_mode=ORACLE, from the same connection string.
Imports MySqlConnector

Namespace Oracle.DataAccess.Client

    Public Class OracleConnection

        Friend ReadOnly Session As New MySqlConnection()

        Public Sub New()
        End Sub

        Public Sub New(ByVal connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        Public Property ConnectionString As String
            Get
                Return Session.ConnectionString
            End Get
            Set(ByVal value As String)
                Session.ConnectionString = value
            End Set
        End Property

        Public ReadOnly Property State As ConnectionState
            Get
                Return Session.State
            End Get
        End Property

        Public Sub Open()
            Session.Open()
            Using cmd As New MySqlCommand("SET SESSION sql_mode = 'ORACLE'", Session)
                cmd.ExecuteNonQuery()
            End Using
        End Sub

        Public Sub Close()
            Session.Close()
        End Sub

    End Class

End Namespace
