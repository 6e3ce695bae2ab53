' Stand-in for Finisar.SQLite.SQLiteCommand (Finisar's ADO.NET provider for SQLite, served by no registry).
' Hands on to Mono.Data.Sqlite.SqliteCommand.
Public NotInheritable Class SQLiteCommand
    Inherits DbCommand

    Friend ReadOnly Inner As Mono.Data.Sqlite.SqliteCommand
    Private mobjConnection As SQLiteConnection

    Public Sub New()
        Inner = New Mono.Data.Sqlite.SqliteCommand()
    End Sub

    Public Sub New(ByVal pstrCommandText As String)
        Me.New()
        Inner.CommandText = pstrCommandText
    End Sub

    Public Sub New(ByVal pstrCommandText As String, ByVal pobjConnection As SQLiteConnection)
        Me.New(pstrCommandText)
        Me.Connection = pobjConnection
    End Sub

    Public Overrides Property CommandText As String
        Get
            Return Inner.CommandText
        End Get
        Set(ByVal value As String)
            Inner.CommandText = value
        End Set
    End Property

    Public Overrides Property CommandTimeout As Integer
        Get
            Return Inner.CommandTimeout
        End Get
        Set(ByVal value As Integer)
            Inner.CommandTimeout = value
        End Set
    End Property

    Public Overrides Property CommandType As CommandType
        Get
            Return Inner.CommandType
        End Get
        Set(ByVal value As CommandType)
            Inner.CommandType = value
        End Set
    End Property

    Public Overrides Property DesignTimeVisible As Boolean
        Get
            Return Inner.DesignTimeVisible
        End Get
        Set(ByVal value As Boolean)
            Inner.DesignTimeVisible = value
        End Set
    End Property

    Public Overrides Property UpdatedRowSource As UpdateRowSource
        Get
            Return Inner.UpdatedRowSource
        End Get
        Set(ByVal value As UpdateRowSource)
            Inner.UpdatedRowSource = value
        End Set
    End Property

    Public Shadows Property Connection As SQLiteConnection
        Get
            Return mobjConnection
        End Get
        Set(ByVal value As SQLiteConnection)
            mobjConnection = value
            Inner.Connection = If(value Is Nothing, Nothing, value.Inner)
        End Set
    End Property

    Protected Overrides Property DbConnection As DbConnection
        Get
            Return mobjConnection
        End Get
        Set(ByVal value As DbConnection)
            Me.Connection = CType(value, SQLiteConnection)
        End Set
    End Property

    ''' <summary>
    ''' The parameter collection, and each parameter CreateDbParameter makes, are Mono.Data.Sqlite's
    ''' own types rather than Finisar's SQLiteParameter, so a cast to that type fails in this stub.
    ''' </summary>
    Protected Overrides ReadOnly Property DbParameterCollection As DbParameterCollection
        Get
            Return Inner.Parameters
        End Get
    End Property

    Protected Overrides Property DbTransaction As DbTransaction
        Get
            Return Inner.Transaction
        End Get
        Set(ByVal value As DbTransaction)
            Inner.Transaction = CType(value, Mono.Data.Sqlite.SqliteTransaction)
        End Set
    End Property

    Public Overrides Sub Cancel()
        Inner.Cancel()
    End Sub

    Public Overrides Function ExecuteNonQuery() As Integer
        Return Inner.ExecuteNonQuery()
    End Function

    Public Overrides Function ExecuteScalar() As Object
        Return Inner.ExecuteScalar()
    End Function

    Public Shadows Function ExecuteReader() As SQLiteDataReader
        Return New SQLiteDataReader(Inner.ExecuteReader())
    End Function

    Public Shadows Function ExecuteReader(ByVal behavior As CommandBehavior) As SQLiteDataReader
        Return New SQLiteDataReader(Inner.ExecuteReader(behavior))
    End Function

    Protected Overrides Function ExecuteDbDataReader(ByVal behavior As CommandBehavior) As DbDataReader
        Return ExecuteReader(behavior)
    End Function

    Public Overrides Sub Prepare()
        Inner.Prepare()
    End Sub

    Protected Overrides Function CreateDbParameter() As DbParameter
        Return Inner.CreateParameter()
    End Function

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then Inner.Dispose()
        MyBase.Dispose(disposing)
    End Sub
End Class
