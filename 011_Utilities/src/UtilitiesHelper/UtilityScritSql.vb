Imports System.Data.Common
Imports System.Data.SqlClient

Partial Public Class UtilitiesHelper

    ''' <summary>
    ''' UtilityScript over the SQL Server Express masters (Masters_Express), used when the login
    ''' grants a local database (LDBAll/LDBSelf).
    ''' </summary>
    <Serializable()> _
    Public Class UtilityScritSql
        Inherits UtilityScript

        Private Const MASTERS_DATABASE As String = "Masters_Express"

        ''' <summary>The open SQL Server masters database, shared by the program.</summary>
        Public Shared Shadows MastersConnection As SqlConnection

        Private Shared mobjSqlInstance As UtilityScritSql

        ''' <summary>
        ''' The single instance is created on the first read and then reused by every later caller.
        ''' </summary>
        Public Shared Shadows ReadOnly Property GetInstance() As UtilityScritSql
            Get
                If mobjSqlInstance Is Nothing Then mobjSqlInstance = New UtilityScritSql
                Return mobjSqlInstance
            End Get
        End Property

        Public Overrides Function ConnectToSQLLiteMasters() As Boolean
            Try
                If MastersConnection Is Nothing Then
                    ' When no shared connection exists yet, the answer is whatever OpenDatabase
                    ' reports for the masters database; nothing further is done here.
                    Return LocalDbUtilitySQL.OpenDatabase(MastersConnection, MASTERS_DATABASE, "")
                End If
                ' An existing connection that is not open is reopened, and an open one is reused
                ' as is; any failure, including Open on a connection in another state, is traced
                ' and becomes False.
                If MastersConnection.State <> ConnectionState.Open Then MastersConnection.Open()
                Return True
            Catch ex As Exception
                Trace.WriteLine("Error in UtilityScritSql.ConnectToSQLLiteMasters : " & ex.Message)
                Return False
            End Try
        End Function

        Public Overrides Sub DisConnectSQLLiteMasters()
            Try
                ' Closes only a connection that exists and isn't already closed; errors are
                ' traced, not thrown, so repeated calls are harmless.
                If MastersConnection IsNot Nothing AndAlso MastersConnection.State <> ConnectionState.Closed Then
                    MastersConnection.Close()
                End If
            Catch ex As Exception
                Trace.WriteLine("Error in UtilityScritSql.DisConnectSQLLiteMasters : " & ex.Message)
            End Try
        End Sub

        Protected Overrides Function GetConnection() As DbConnection
            ' Goes through ConnectToSQLLiteMasters, so callers get an open connection or Nothing
            ' when it couldn't be opened.
            If Not ConnectToSQLLiteMasters() Then Return Nothing
            Return MastersConnection
        End Function

        Protected Overrides Function LoadContractFieldNames() As MyContractFieldNameColl
            ' Uses the shared connection as it stands, without opening it first as GetConnection
            ' does.
            Return New MyContractFieldControllerSQL(MastersConnection).MyContractInfoNameColl
        End Function

        Protected Overrides Function TableExists(ByVal pstrTable As String) As Boolean
            ' Also reads the shared connection directly, without the open check.
            Return LocalDbUtilitySQL.DoesTableExist(pstrTable, MastersConnection)
        End Function

    End Class

End Class
