
''' <summary>
''' Summary of the local database (local-database mode): each table of the user's transaction
''' database with its number of rows.
''' </summary>
Public Class frmLDBSummary
    Inherits Windows.Forms.Form

    ''' <summary>
    ''' Lists each base table of the connected database with its row count. The constructor builds
    ''' the list and the Refresh button in code. The Load event and the button both call
    ''' FillSummary, which clears the list, opens the passed-in connection if needed, reads the
    ''' table names and then counts each table's rows.
    ''' </summary>
    Private WithEvents lvwSummary As New Windows.Forms.ListView
    Private WithEvents btnRefresh As New Windows.Forms.Button
    Private mobjConnection As SqlClient.SqlConnection

    Public Sub New(ByVal pobjConnection As SqlClient.SqlConnection)
        mobjConnection = pobjConnection
        Me.Text = "LDB Summary"
        Me.Name = "frmLDBSummary"
        Me.Size = New Drawing.Size(400, 320)
        lvwSummary.View = Windows.Forms.View.Details
        lvwSummary.FullRowSelect = True
        lvwSummary.Dock = Windows.Forms.DockStyle.Fill
        lvwSummary.Columns.Add("Table", 250)
        lvwSummary.Columns.Add("Rows", 100, Windows.Forms.HorizontalAlignment.Right)
        btnRefresh.Text = "&Refresh"
        btnRefresh.Dock = Windows.Forms.DockStyle.Bottom
        Me.Controls.Add(lvwSummary)
        Me.Controls.Add(btnRefresh)
    End Sub

    Private Sub frmLDBSummary_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        FillSummary()
    End Sub

    Private Sub btnRefresh_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRefresh.Click
        FillSummary()
    End Sub

    ''' <summary>Lists the tables and their row counts; a database that cannot be read shows why.</summary>
    Public Sub FillSummary()
        lvwSummary.Items.Clear()
        Try
            If mobjConnection Is Nothing Then Throw New InvalidOperationException("The local database is not connected.")
            ' Opens the connection only when it is not already open, and nothing here closes it
            ' afterwards.
            If mobjConnection.State <> ConnectionState.Open Then mobjConnection.Open()
            ' Names are collected and the reader is disposed before any counting, since the
            ' connection is still busy while a reader is open.
            Dim lstrTables As New Collections.Generic.List(Of String)
            Using lobjReader As SqlClient.SqlDataReader = New SqlClient.SqlCommand("SELECT TABLE_NAME FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_TYPE = 'BASE TABLE' ORDER BY TABLE_NAME", mobjConnection).ExecuteReader()
                While lobjReader.Read()
                    lstrTables.Add(lobjReader.GetString(0))
                End While
            End Using
            For Each lstrTable As String In lstrTables
                ' Brackets quote the name and each "]" is doubled, so a table named a]b becomes
                ' [a]]b].
                Dim lobjCount As Object = New SqlClient.SqlCommand("SELECT COUNT(*) FROM [" & lstrTable.Replace("]", "]]") & "]", mobjConnection).ExecuteScalar()
                lvwSummary.Items.Add(New Windows.Forms.ListViewItem(New String() {lstrTable, CStr(lobjCount)}))
            Next
        Catch ex As Exception
            ' A failure partway keeps the rows already listed and adds the error message after
            ' them.
            lvwSummary.Items.Add(New Windows.Forms.ListViewItem(New String() {ex.Message, ""}))
        End Try
    End Sub

End Class
