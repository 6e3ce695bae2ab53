
''' <summary>
''' The net position views of the local-database mode: VVNetPosition over the net position records
''' the main window keeps in NetPositionMessages (the newest first).
''' </summary>
Public Class NetPositions

    Public Shared mstrAppPath As String = ""

    Public Shared Sub CheckViews(ByVal pobjConnection As SqlClient.SqlConnection, ByVal plngUserId As Long, ByVal pstrAppPath As String, ByVal pintRecordType As Integer, ByVal pblnRecreate As Boolean)
        MarginPosition.OpenTable(pobjConnection, plngUserId, False)
        Dim lobjCommand As New SqlClient.SqlCommand("IF OBJECT_ID(@View, 'V') IS NULL EXEC('CREATE VIEW [" & Constants.General.VIEW_VVNETPOSITON_ID & "] AS SELECT NPMID, NPMCode, NPMData, NPMTime FROM NetPositionMessages')", pobjConnection)
        lobjCommand.Parameters.AddWithValue("@View", Constants.General.VIEW_VVNETPOSITON_ID)
        lobjCommand.ExecuteNonQuery()
    End Sub

End Class
