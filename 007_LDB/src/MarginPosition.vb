
''' <summary>
''' Net position ("82") records in the per-user transaction database of the local-database mode:
''' table NetPositionMessages (NPMCode, NPMData, NPMTime), which the main window writes.
''' </summary>
Public Class MarginPosition

    ''' <summary>Fields of a net position record that the lists show beside the mapped ones.</summary>
    Public Enum MarginPositionMessage
        SCRIP_NAME = 54
        CLIENT_OWNER = 55
        ContractName = SCRIP_NAME
        ClientOwner = CLIENT_OWNER
    End Enum

    Public Shared Sub OpenTable(ByVal pobjConnection As SqlClient.SqlConnection, ByVal plngUserId As Long, ByVal pblnRecreate As Boolean)
        If pobjConnection.State <> ConnectionState.Open Then pobjConnection.Open()
        Dim lobjCommand As New SqlClient.SqlCommand("IF OBJECT_ID('NetPositionMessages', 'U') IS NULL CREATE TABLE NetPositionMessages (NPMID INT IDENTITY PRIMARY KEY, NPMCode NVARCHAR(10), NPMData NVARCHAR(MAX), NPMTime DATETIME)", pobjConnection)
        lobjCommand.ExecuteNonQuery()
    End Sub

End Class
