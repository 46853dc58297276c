' Stand-in for SQL Server Express and its System.Data.SqlClient provider, which these machines
' do not have. It declares only the members the program calls and hands the program's SQL,
' unchanged, to PostgreSQL through Npgsql. The connection string is read as SQL Server reads it:
' "." is this machine (PostgreSQL's local socket; PGHOST and PGPORT may point elsewhere on it),
' Integrated Security is the user the program runs as, and AttachDbFilename names the database after
' the file. As attaching the .mdf brings its tables, the first Open creates a missing database from
' Schema.sql beside the executable. Parameters go untyped, so the server converts them to the
' column's type as SQL Server converts an nvarchar.
Imports Npgsql
Imports NpgsqlTypes

Namespace Global.System.Data.SqlClient

    Public Class SqlConnection
        Friend Npg As NpgsqlConnection
        Private Shared Created As New List(Of String)

        Public Sub New(ByVal connectionString As String)
            Dim b As New NpgsqlConnectionStringBuilder
            Dim src As String = "", file As String = ""
            For Each part As String In connectionString.Split(";"c)
                Dim kv() As String = part.Split(New Char() {"="c}, 2)
                If kv.Length < 2 Then Continue For
                Select Case kv(0).Trim().ToLowerInvariant()
                    Case "data source", "server" : src = kv(1).Trim()
                    Case "attachdbfilename" : file = kv(1).Trim()
                    Case "initial catalog", "database" : b.Database = kv(1).Trim()
                    Case "integrated security" : b.Username = Environment.UserName
                    Case "user id" : b.Username = kv(1).Trim()
                    Case "password" : b.Password = kv(1).Trim()
                End Select
            Next
            Dim host As String = src.Split("\"c)(0)
            If host = "." OrElse host = "" OrElse host.ToLowerInvariant() = "(local)" Then
                host = If(Environment.GetEnvironmentVariable("PGHOST"), "/var/run/postgresql")
            End If
            b.Host = host
            If Environment.GetEnvironmentVariable("PGPORT") IsNot Nothing Then b.Port = CInt(Environment.GetEnvironmentVariable("PGPORT"))
            If file <> "" Then b.Database = IO.Path.GetFileNameWithoutExtension(file.Replace("\", "/"))
            Npg = New NpgsqlConnection(b.ConnectionString)
        End Sub

        Public ReadOnly Property State As ConnectionState
            Get
                Return Npg.State
            End Get
        End Property

        Public Sub Open()
            Attach()
            Npg.Open()
        End Sub

        Public Sub Close()
            Npg.Close()
        End Sub

        Public Function BeginTransaction() As SqlTransaction
            Return New SqlTransaction(Npg.BeginTransaction())
        End Function

        ' Creates the database from Schema.sql the first time it is asked for, as attaching an .mdf
        ' would bring its tables.
        Private Sub Attach()
            Dim name As String = Npg.Database
            SyncLock Created
                If Created.Contains(name) Then Return
                Dim b As New NpgsqlConnectionStringBuilder(Npg.ConnectionString) With {.Database = "postgres", .Pooling = False}
                Using c As New NpgsqlConnection(b.ConnectionString)
                    c.Open()
                    Dim ask As New NpgsqlCommand("select count(*) from pg_database where datname = @n", c)
                    ask.Parameters.AddWithValue("n", name)
                    If CLng(ask.ExecuteScalar()) = 0 Then
                        Call New NpgsqlCommand("create database """ & name & """", c).ExecuteNonQuery()
                        b.Database = name
                        Using d As New NpgsqlConnection(b.ConnectionString)
                            d.Open()
                            Dim schema As String = IO.File.ReadAllText(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Schema.sql"))
                            Call New NpgsqlCommand(schema, d).ExecuteNonQuery()
                        End Using
                    End If
                End Using
                Created.Add(name)
            End SyncLock
        End Sub
    End Class

    Public Class SqlCommand
        Public CommandText As String
        Public Connection As SqlConnection
        ' Npgsql runs each command inside its connection's open transaction, so this is only kept.
        Public Transaction As SqlTransaction
        Public ReadOnly Parameters As New SqlParameterCollection

        Public Sub New()
        End Sub

        Public Sub New(ByVal cmdText As String, ByVal conn As SqlConnection)
            CommandText = cmdText
            Connection = conn
        End Sub

        Friend Function Npg() As NpgsqlCommand
            Dim c As New NpgsqlCommand(CommandText, Connection.Npg)
            For Each p As KeyValuePair(Of String, Object) In Parameters.Values
                c.Parameters.Add(New NpgsqlParameter(p.Key, NpgsqlDbType.Unknown) With {.Value = Untyped(p.Value)})
            Next
            Return c
        End Function

        ' SQL Server converts an nvarchar parameter to the column's type; an untyped parameter is
        ' converted the same way by PostgreSQL, so every value goes as its invariant text.
        Private Shared Function Untyped(ByVal v As Object) As Object
            If v Is Nothing OrElse IsDBNull(v) Then Return DBNull.Value
            If TypeOf v Is Date Then Return CDate(v).ToString("yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
            If TypeOf v Is IFormattable Then Return CType(v, IFormattable).ToString(Nothing, Globalization.CultureInfo.InvariantCulture)
            Return v.ToString()
        End Function

        Public Function ExecuteReader() As SqlDataReader
            Return New SqlDataReader(Npg().ExecuteReader())
        End Function

        Public Function ExecuteNonQuery() As Integer
            Return Npg().ExecuteNonQuery()
        End Function

    End Class

    Public Class SqlTransaction
        Private ReadOnly T As NpgsqlTransaction

        Friend Sub New(ByVal transaction As NpgsqlTransaction)
            T = transaction
        End Sub

        Public Sub Commit()
            T.Commit()
        End Sub

        Public Sub Rollback()
            T.Rollback()
        End Sub
    End Class

    Public Class SqlParameterCollection
        Friend ReadOnly Values As New List(Of KeyValuePair(Of String, Object))

        Public Sub AddWithValue(ByVal parameterName As String, ByVal value As Object)
            Values.Add(New KeyValuePair(Of String, Object)(parameterName.TrimStart("@"c), value))
        End Sub
    End Class

    Public Class SqlDataReader
        Private ReadOnly R As NpgsqlDataReader

        Friend Sub New(ByVal reader As NpgsqlDataReader)
            R = reader
        End Sub

        Default Public ReadOnly Property Item(ByVal i As Integer) As Object
            Get
                Return R(i)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return R(name)
            End Get
        End Property

        Public ReadOnly Property HasRows As Boolean
            Get
                Return R.HasRows
            End Get
        End Property

        Public Function Read() As Boolean
            Return R.Read()
        End Function

        Public Sub Close()
            R.Close()
        End Sub
    End Class

    Public Class SqlDataAdapter
        Private ReadOnly Command As SqlCommand

        Public Sub New(ByVal selectCommandText As String, ByVal selectConnection As SqlConnection)
            Command = New SqlCommand(selectCommandText, selectConnection)
        End Sub

        Public Function Fill(ByVal dataSet As DataSet) As Integer
            Return New NpgsqlDataAdapter(Command.Npg()).Fill(dataSet)
        End Function
    End Class

End Namespace
