' Stand-in for the Oracle client (Oracle.DataAccess.Client). It hands every call on to Npgsql, so the
' program runs against PostgreSQL; Oracle's SQL dialect is rewritten by OracleDialect before it runs.

Namespace Client

    Public Class OracleConnection

        Friend ReadOnly Inner As NpgsqlConnection

        Public Sub New()
            Inner = New NpgsqlConnection()
        End Sub

        Public Sub New(connectionString As String)
            Inner = New NpgsqlConnection(connectionString)
        End Sub

        Public ReadOnly Property State As ConnectionState
            Get
                Return Inner.State
            End Get
        End Property

        Public Sub Open()
            Inner.Open()
        End Sub

        Public Sub Close()
            Inner.Close()
        End Sub
    End Class

    Public Class OracleParameter
        Public Property ParameterName As String
        Public Property Value As Object

        Public Sub New(name As String, value As Object)
            ParameterName = name
            Me.Value = value
        End Sub
    End Class

    Public Class OracleParameterCollection
        Inherits List(Of OracleParameter)

        Public Overloads Function Add(name As String, value As Object) As OracleParameter
            Dim p As New OracleParameter(name, value)
            Add(p)
            Return p
        End Function
    End Class

    Public Class OracleCommand

        Public Property CommandType As CommandType = CommandType.Text
        Public Property CommandText As String
        Public Property Connection As OracleConnection
        Public ReadOnly Property Parameters As New OracleParameterCollection

        Private Function Prepare() As NpgsqlCommand
            ' CommandType is ignored here, so the text always runs as SQL, whereas ODP.NET runs a
            ' StoredProcedure command as a procedure call.
            Dim cmd As New NpgsqlCommand(OracleDialect.ToPostgres(CommandText), Connection.Inner)
            For Each p In Parameters
                ' Parameters bind by name, with any leading colon removed, in this stub; ODP.NET
                ' binds them by position unless BindByName is set.
                cmd.Parameters.AddWithValue(p.ParameterName.TrimStart(":"c), If(p.Value, DBNull.Value))
            Next
            Return cmd
        End Function

        Public Function ExecuteReader() As OracleDataReader
            Return New OracleDataReader(Prepare().ExecuteReader())
        End Function
    End Class

    Public Class OracleDataReader

        Private ReadOnly mReader As DbDataReader

        Friend Sub New(reader As DbDataReader)
            mReader = reader
        End Sub

        Public Function Read() As Boolean
            Return mReader.Read()
        End Function

        ' Column names are found whatever their case: PostgreSQL folds unquoted names to lower case.
        Default Public ReadOnly Property Item(name As String) As Object
            Get
                Return mReader.GetValue(mReader.GetOrdinal(name))
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As Object
            Get
                Return mReader.GetValue(index)
            End Get
        End Property

        Public ReadOnly Property FieldCount As Integer
            Get
                Return mReader.FieldCount
            End Get
        End Property

        Public Sub Close()
            mReader.Close()
        End Sub
    End Class

End Namespace
