' Stand-in for the Oracle client (System.Data.OracleClient): there is no Oracle server here, so each
' class hands its work to Npgsql against the local PostgreSQL database. Only what the program and its
' common library call is here; SQL parameters are written ":name" as for Oracle.
Imports Npgsql

Namespace System.Data.OracleClient

    Public NotInheritable Class OracleConnection
        Implements IDisposable

        Friend ReadOnly Inner As NpgsqlConnection

        Public Sub New()
            Inner = New NpgsqlConnection()
        End Sub

        Public Sub New(ByVal connectionString As String)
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

        Public Function BeginTransaction() As OracleTransaction
            Return New OracleTransaction(Inner.BeginTransaction())
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Inner.Dispose()
        End Sub
    End Class

    Public NotInheritable Class OracleTransaction
        Implements IDisposable

        Friend ReadOnly Inner As NpgsqlTransaction

        Friend Sub New(ByVal inner As NpgsqlTransaction)
            Me.Inner = inner
        End Sub

        Public Sub Commit()
            Inner.Commit()
        End Sub

        Public Sub Rollback()
            Inner.Rollback()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Inner.Dispose()
        End Sub
    End Class

    Public NotInheritable Class OracleCommand
        Implements IDisposable

        Friend ReadOnly Inner As NpgsqlCommand
        Private mConnection As OracleConnection
        Private mTransaction As OracleTransaction

        Public Sub New(ByVal commandText As String, ByVal connection As OracleConnection)
            Inner = New NpgsqlCommand(commandText)
            Me.Connection = connection
        End Sub

        Public Sub New(ByVal commandText As String, ByVal connection As OracleConnection, ByVal transaction As OracleTransaction)
            Me.New(commandText, connection)
            Me.Transaction = transaction
        End Sub

        Public Property CommandText As String
            Get
                Return Inner.CommandText
            End Get
            Set(ByVal value As String)
                Inner.CommandText = value
            End Set
        End Property

        Public Property Connection As OracleConnection
            Get
                Return mConnection
            End Get
            Set(ByVal value As OracleConnection)
                mConnection = value
                Inner.Connection = If(value Is Nothing, Nothing, value.Inner)
            End Set
        End Property

        Public Property Transaction As OracleTransaction
            Get
                Return mTransaction
            End Get
            Set(ByVal value As OracleTransaction)
                mTransaction = value
                Inner.Transaction = If(value Is Nothing, Nothing, value.Inner)
            End Set
        End Property

        ''' <summary>
        ''' Unlike System.Data.OracleClient, where Parameters is an OracleParameterCollection of
        ''' OracleParameter objects, this stub hands out Npgsql's own collection, so callers add
        ''' NpgsqlParameter objects and Npgsql binds them.
        ''' </summary>
        Public ReadOnly Property Parameters As NpgsqlParameterCollection
            Get
                Return Inner.Parameters
            End Get
        End Property

        Public Function ExecuteNonQuery() As Integer
            Return Inner.ExecuteNonQuery()
        End Function

        Public Function ExecuteScalar() As Object
            Return Inner.ExecuteScalar()
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Inner.Dispose()
        End Sub
    End Class

    Public NotInheritable Class OracleDataAdapter
        Implements IDisposable

        Private ReadOnly Inner As NpgsqlDataAdapter

        Public Sub New(ByVal selectCommand As OracleCommand)
            Inner = New NpgsqlDataAdapter(selectCommand.Inner)
        End Sub

        Public Function Fill(ByVal table As DataTable) As Integer
            Return Inner.Fill(table)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Inner.Dispose()
        End Sub
    End Class

End Namespace
