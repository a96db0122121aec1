' Stand-in for System.Data.OleDb, whose OleDbConnection Mono does not implement: the Jet database
' named by Data Source is opened as a SQLite file through Mono.Data.Sqlite. Only the members the
' program calls are here.
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Friend ReadOnly Conexion As SqliteConnection
        Public ReadOnly Property ConnectionString As String
        ''' <summary>The Data Source path, with \ read as the folder separator.</summary>
        Public ReadOnly Property DataSource As String

        Public Sub New(connectionString As String)
            Me.ConnectionString = connectionString
            Dim partes As New Common.DbConnectionStringBuilder With {.ConnectionString = connectionString}
            DataSource = partes("Data Source").Replace("\", IO.Path.DirectorySeparatorChar)
            Conexion = New SqliteConnection("Data Source=" & DataSource)
        End Sub

        Public ReadOnly Property Database As String
            Get
                Return Conexion.Database
            End Get
        End Property

        Public Sub Open()
            Conexion.Open()
        End Sub

        Public Sub Close()
            Conexion.Close()
        End Sub
    End Class

    Public Class OleDbCommand
        ReadOnly Comando As SqliteCommand

        Public Sub New(sql As String, conexion As OleDbConnection)
            Comando = New SqliteCommand(sql, conexion.Conexion)
        End Sub

        Public ReadOnly Property Parameters As SqliteParameterCollection
            Get
                Return Comando.Parameters
            End Get
        End Property

        Public Function ExecuteNonQuery() As Integer
            Return Comando.ExecuteNonQuery()
        End Function

        Public Function ExecuteScalar() As Object
            Return Comando.ExecuteScalar()
        End Function
    End Class

    Public Class OleDbDataAdapter
        ReadOnly Adaptador As SqliteDataAdapter

        Public Sub New(sql As String, conexion As OleDbConnection)
            Adaptador = New SqliteDataAdapter(sql, conexion.Conexion)
        End Sub

        Public Function Fill(tabla As DataTable) As Integer
            Return Adaptador.Fill(tabla)
        End Function
    End Class

End Namespace
