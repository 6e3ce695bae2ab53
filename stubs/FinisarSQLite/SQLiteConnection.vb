' Stand-in for Finisar.SQLite.SQLiteConnection (Finisar's ADO.NET provider for SQLite, served by no registry).
' Hands on to Mono.Data.Sqlite.SqliteConnection and translates Finisar's connection string.
Public NotInheritable Class SQLiteConnection
    Inherits DbConnection

    Friend ReadOnly Inner As Mono.Data.Sqlite.SqliteConnection
    Private mstrConnectionString As String = ""

    Public Sub New()
        Inner = New Mono.Data.Sqlite.SqliteConnection()
    End Sub

    Public Sub New(ByVal pstrConnectionString As String)
        Me.New()
        Me.ConnectionString = pstrConnectionString
    End Sub

    ''' <summary>
    ''' Finisar keys: Data Source, New (True creates the file, False needs it to exist), Version,
    ''' Synchronous, Compress, UTF8Encoding. Only Data Source and New mean anything to Mono.Data.Sqlite.
    ''' </summary>
    Public Overrides Property ConnectionString As String
        Get
            Return mstrConnectionString
        End Get
        Set(ByVal value As String)
            mstrConnectionString = If(value, "")
            Dim lstrSource As String = ""
            Dim lblnNew As Boolean = False
            For Each lstrPart As String In mstrConnectionString.Split(";"c)
                Dim lintEq As Integer = lstrPart.IndexOf("="c)
                If lintEq < 0 Then Continue For
                Dim lstrKey As String = lstrPart.Substring(0, lintEq).Trim.ToUpperInvariant
                Dim lstrValue As String = lstrPart.Substring(lintEq + 1).Trim
                If lstrKey = "DATA SOURCE" Then
                    lstrSource = lstrValue
                ElseIf lstrKey = "NEW" Then
                    lblnNew = lstrValue.Equals("True", StringComparison.OrdinalIgnoreCase)
                End If
            Next
            ' For example, Data Source=a.db;New=True;Version=3 becomes Data
            ' Source=a.db;FailIfMissing=False; without New=True, opening a file that does not
            ' exist fails.
            Inner.ConnectionString = "Data Source=" & lstrSource & ";FailIfMissing=" & (Not lblnNew).ToString
        End Set
    End Property

    Public Overrides ReadOnly Property Database As String
        Get
            Return Inner.Database
        End Get
    End Property

    Public Overrides ReadOnly Property DataSource As String
        Get
            Return Inner.DataSource
        End Get
    End Property

    Public Overrides ReadOnly Property ServerVersion As String
        Get
            Return Inner.ServerVersion
        End Get
    End Property

    Public Overrides ReadOnly Property State As ConnectionState
        Get
            Return Inner.State
        End Get
    End Property

    Public Overrides Sub ChangeDatabase(ByVal databaseName As String)
        Inner.ChangeDatabase(databaseName)
    End Sub

    Public Overrides Sub Close()
        Inner.Close()
    End Sub

    Public Overrides Sub Open()
        Inner.Open()
    End Sub

    Public Shadows Function CreateCommand() As SQLiteCommand
        Return New SQLiteCommand("", Me)
    End Function

    Protected Overrides Function CreateDbCommand() As DbCommand
        Return CreateCommand()
    End Function

    Protected Overrides Function BeginDbTransaction(ByVal isolationLevel As IsolationLevel) As DbTransaction
        ' Returns Mono.Data.Sqlite's own transaction object rather than a Finisar
        ' SQLiteTransaction.
        Return Inner.BeginTransaction(isolationLevel)
    End Function

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then Inner.Dispose()
        MyBase.Dispose(disposing)
    End Sub
End Class
