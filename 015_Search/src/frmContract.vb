''' <summary>
''' Contract details window (NSE derivatives; the frmContract* windows of the other exchanges and
''' markets inherit it): shows every column of the contract's row in the local masters, found by
''' its token in the exchange/market's contract table.
''' </summary>
Public Class frmContract
    Inherits GUI.cmpForm

    ''' <summary>
    ''' Set once by the constructor; ShowContracts uses this exchange/market pair to pick the
    ''' field-name map of the contract table to query.
    ''' </summary>
    Private mintExchangeId As Integer
    Private mintMarketId As Integer
    Friend WithEvents lvwDetails As ListView
    Friend WithEvents btnClose As Button

    ''' <summary>
    ''' The public parameterless form is the NSE derivatives window; each subclass calls the
    ''' protected constructor with its own exchange and market.
    ''' </summary>
    Public Sub New()
        Me.New(CInt(Constants.General.EX_NSE_VALUE), CInt(Constants.General.MKT_DERIVATIVE_VALUE))
    End Sub

    Protected Sub New(ByVal pintExchangeId As Integer, ByVal pintMarketId As Integer)
        MyBase.New()
        mintExchangeId = pintExchangeId
        mintMarketId = pintMarketId
        ' The name comes from the runtime type, so a subclass window is named after itself (e.g.
        ' frmContractMCX) rather than frmContract.
        Me.Name = Me.GetType.Name
        Me.Text = "Contract Details"
        Me.Size = New Size(360, 420)
        lvwDetails = New ListView With {.Dock = DockStyle.Fill, .View = View.Details, .FullRowSelect = True, .GridLines = True}
        lvwDetails.Columns.Add("Field", 150)
        lvwDetails.Columns.Add("Value", 180)
        Dim lpnlBottom As New Panel With {.Dock = DockStyle.Bottom, .Height = 34}
        btnClose = New Button With {.Text = "&Close", .Location = New Point(260, 5)}
        lpnlBottom.Controls.Add(btnClose)
        ' WinForms docks the last-added control first, so the bottom panel takes its 34-pixel
        ' strip before the Fill list takes the rest; adding them in the other order would let the
        ' list cover the panel.
        Me.Controls.Add(lvwDetails)
        Me.Controls.Add(lpnlBottom)
        ' Esc clicks Close, which closes the window.
        Me.CancelButton = btnClose
    End Sub

    ''' <summary>
    ''' Shows the contract of the token. The symbol, instrument, expiry and option type head the
    ''' window; a token not in the masters is said so.
    ''' </summary>
    Public Sub ShowContracts(ByVal pstrSymbol As String, ByVal pstrInstrument As String, ByVal pstrExpiryDate As String, ByVal pstrOptionType As String, ByVal plngToken As Long)
        ' The title is set before the lookup, so it shows the requested contract even when nothing
        ' is found.
        Me.Text = "Contract Details - " & pstrSymbol & " " & pstrInstrument & " " & pstrExpiryDate & " " & pstrOptionType
        ' Clearing first keeps a reused window from showing the previous contract's fields, and
        ' lets the count check at the end mean "nothing found this time".
        lvwDetails.Items.Clear()
        Try
            Dim lobjScript As Utilities.UtilitiesHelper.UtilityScript = Utilities.UtilitiesHelper.UtilityScript.GetInstance
            ' A pair with no map gives Nothing, and the query is skipped; the empty list then
            ' leads to the "not in the masters" message.
            Dim lobjFieldName As Utilities.MyContractFieldName = lobjScript.MyContractFieldNameColl.Item(mintExchangeId, mintMarketId)
            If lobjFieldName IsNot Nothing AndAlso lobjScript.ConnectToSQLLiteMasters() Then
                Dim lobjCommand As Finisar.SQLite.SQLiteCommand = Utilities.UtilitiesHelper.UtilityScript.MastersConnection.CreateCommand()
                ' Only the token value is bound as a parameter; the table and token column names
                ' are pasted in from the map.
                lobjCommand.CommandText = "SELECT * FROM " & lobjFieldName.TableName & " WHERE " & lobjFieldName.Token & " = @Token"
                Dim lobjParameter As Data.Common.DbParameter = lobjCommand.CreateParameter()
                lobjParameter.ParameterName = "@Token"
                lobjParameter.Value = plngToken
                lobjCommand.Parameters.Add(lobjParameter)
                Using lobjReader As Finisar.SQLite.SQLiteDataReader = lobjCommand.ExecuteReader()
                    ' Only the first row is read; any further rows with the same token are
                    ' ignored.
                    If lobjReader.Read() Then
                        For i As Integer = 0 To lobjReader.FieldCount - 1
                            ' One list row per column: its name and its value as text, where a
                            ' database NULL becomes an empty string.
                            lvwDetails.Items.Add(New ListViewItem(New String() {lobjReader.GetName(i), Convert.ToString(lobjReader(i))}))
                        Next
                    End If
                End Using
            End If
        Catch ex As Exception
            ' The error only goes to the trace, and control falls through to the count check, so a
            ' failed read shows the same message as a missing token.
            System.Diagnostics.Trace.WriteLine("Error while reading the contract details: " & ex.Message)
        End Try
        ' For example, token 12345 with no row gives "Contract 12345 is not in the masters".
        If lvwDetails.Items.Count = 0 Then
            CommonDialog.MyMessage.Show("Contract " & plngToken & " is not in the masters", "", GUI.Constants.MY_TITLE, CommonDialog.CustomDialogIcons.Information)
        End If
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
