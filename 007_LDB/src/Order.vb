
''' <summary>
''' The user's orders in the per-user transaction database of the local-database mode (SQL Server):
''' table Orders, one column per order field of Constants.OrderBean.
''' </summary>
Public Class Order

    ''' <summary>Makes the Orders table when the database lacks it.</summary>
    Public Shared Sub OpenTable(ByVal pobjConnection As SqlClient.SqlConnection, ByVal plngUserId As Long, ByVal pstrAppPath As String, ByVal pblnRecreate As Boolean)
        EnsureTable(pobjConnection, "Orders", BeanFields(GetType(Constants.OrderBean)))
    End Sub

    ''' <summary>
    ''' The order as the pre-edit servlet gives it: record 0 "0|", record 1 the column names,
    ''' record 2 the values; "1|Order not found" when there is no such order.
    ''' </summary>
    Public Function GetPreEditOrderUsingOrderId(ByVal pobjConnection As SqlClient.SqlConnection, ByVal plngOrderId As Long) As String
        Dim lobjCommand As New SqlClient.SqlCommand("SELECT * FROM Orders WHERE " & Constants.OrderBean.f_Id & " = @OrderId", pobjConnection)
        lobjCommand.Parameters.AddWithValue("@OrderId", plngOrderId.ToString)
        Dim lobjTable As New DataTable
        Using lobjReader As SqlClient.SqlDataReader = lobjCommand.ExecuteReader()
            lobjTable.Load(lobjReader)
        End Using
        If lobjTable.Rows.Count = 0 Then Return "1|Order not found"
        Dim lstrNames As New Collections.Generic.List(Of String), lstrValues As New Collections.Generic.List(Of String)
        For Each lobjColumn As DataColumn In lobjTable.Columns
            lstrNames.Add(lobjColumn.ColumnName)
            lstrValues.Add(lobjTable.Rows(0)(lobjColumn).ToString)
        Next
        Return "0|~" & String.Join("|", lstrNames) & "~" & String.Join("|", lstrValues)
    End Function

    ''' <summary>
    ''' The ids of the orders in the Orders table, each once, joined by commas for an IN list
    ''' ("NULL" when there are none, so the list stays valid and matches nothing).
    ''' </summary>
    Public Shared Function GetOrderIdsToBeDisplayed(ByVal pobjConnection As SqlClient.SqlConnection) As String
        Dim lstrIds As New Collections.Generic.List(Of String)
        Using lobjReader As SqlClient.SqlDataReader = New SqlClient.SqlCommand("SELECT DISTINCT " & Constants.OrderBean.f_Id & " FROM Orders WHERE " & Constants.OrderBean.f_Id & " IS NOT NULL", pobjConnection).ExecuteReader()
            While lobjReader.Read()
                lstrIds.Add(lobjReader(0).ToString)
            End While
        End Using
        If lstrIds.Count = 0 Then Return "NULL"
        Return String.Join(",", lstrIds)
    End Function

    ''' <summary>The values of the bean's f_ fields: the column names of its table.</summary>
    Friend Shared Function BeanFields(ByVal pobjBean As Type) As String()
        Dim lstrNames As New Collections.Generic.List(Of String)
        For Each lobjField As Reflection.FieldInfo In pobjBean.GetFields(Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static)
            If lobjField.Name.StartsWith("f_") AndAlso Not lstrNames.Contains(CStr(lobjField.GetValue(Nothing))) Then lstrNames.Add(CStr(lobjField.GetValue(Nothing)))
        Next
        Return lstrNames.ToArray
    End Function

    ''' <summary>Makes the table (text columns) when the database lacks it.</summary>
    Friend Shared Sub EnsureTable(ByVal pobjConnection As SqlClient.SqlConnection, ByVal pstrTable As String, ByVal pstrColumns() As String)
        If pobjConnection.State <> ConnectionState.Open Then pobjConnection.Open()
        Dim lstrColumns As New Collections.Generic.List(Of String)
        For Each lstrColumn As String In pstrColumns
            lstrColumns.Add("[" & lstrColumn & "] NVARCHAR(255) NULL")
        Next
        Dim lobjCommand As New SqlClient.SqlCommand("IF OBJECT_ID(@Table, 'U') IS NULL EXEC('CREATE TABLE [" & pstrTable & "] (" & String.Join(", ", lstrColumns) & ")')", pobjConnection)
        lobjCommand.Parameters.AddWithValue("@Table", pstrTable)
        lobjCommand.ExecuteNonQuery()
    End Sub

End Class
