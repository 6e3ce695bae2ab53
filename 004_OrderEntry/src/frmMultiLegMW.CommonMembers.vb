' Partial form code shared by the multi-leg and normal market watch grids. GetValue splits the
' selected row's key on "^" into token, exchange and market, and looks up the script through
' gobjUtilityScript. OpenMarketWatch and PopulateScripColl use GetValue to collect every scrip for
' the selected symbol into mobjScripColl and open a temporary market watch from it. The header
' menu item flips SHOW_HEADER and saves it, while HeaderDisplayHandler applies a given flag to the
' grid. SendSetColumnsMsg sends the column layout to the server over a socket or HTTP.
Imports System.Data.Common
Imports System.Diagnostics.CodeAnalysis
Imports Connection
Imports GUI.MultiLegMW
Imports GUI.VirtualListView
Imports nsCommonForm
Imports Utilities
Imports Constants
Imports DTO
Imports System.Runtime.InteropServices
Imports PresentationLayer.OrderWindow
Imports System.Data.SqlClient
Imports GUI


Partial Public Class frmMultiLegMW
    Inherits GUI.cmpForm
    Implements IBaseForm


#Region " Variable Declaration "

#End Region

#Region " Common Members for MultiLeg And Normal MarketWatch "
    ''' <summary>
    ''' Returns one field of the selected row, matching the name after trimming and uppercasing. For
    ''' a key "123^1^2", "TOKEN" gives "123", "EXCHANGE" gives "1" and "MARKET" gives "2". Unknown
    ''' names give Nothing. An exception inside the Try is traced, and the value set so far is
    ''' returned.
    ''' </summary>
    Public Function GetValue(ByVal pstrName As String) As Object
        Dim varReturn As Object = Nothing
        If pstrName.Trim.ToUpper = "Nothing".Trim.ToUpper Then
            Return varReturn
        Else
            Dim strKey As String = ctlMarketWatchControl.GetCurrentKey
            ' With no row selected, every field gives Nothing, including BACKOFFICEID, which does
            ' not use the key.
            If strKey Is Nothing Then Return Nothing
            Dim strKeys() As String = strKey.Split("^")
            Try
                If pstrName IsNot Nothing AndAlso pstrName.Trim.Length > 0 Then
                    Select Case pstrName.Trim.ToUpper
                        Case "EXCHANGE"
                            varReturn = strKeys(1)
                        Case "MARKET"
                            varReturn = strKeys(2)
                        Case "SEGMENT"
                            Dim ObjScript As Utilities.Contract
                            If strKey Is Nothing Then Exit Select
                            ' A Security gives the equity segment constant. A Contract gives the
                            ' segment derived from its instrument name, as a string. The type test
                            ' is an exact match, so a subclass of either type leaves the result
                            ' Nothing.
                            Dim objScr As IScript = gobjUtilityScript.GetScript(CInt(strKeys(1)), CLng(strKeys(0)), CInt(strKeys(2)))
                            If objScr IsNot Nothing Then
                                If objScr.GetType() Is GetType(Security) Then
                                    varReturn = SGT_EQUITY_VALUE
                                ElseIf objScr.GetType() Is GetType(Contract) Then
                                    ObjScript = CType(objScr, Contract)
                                    If Not ObjScript Is Nothing Then
                                        varReturn = UtilitiesHelper.UtilityEMS.GetSegmentIDBasedonInstrument(ObjScript.InstrumentName).ToString
                                    End If
                                End If
                            End If
                        Case "TOKEN"
                            varReturn = strKeys(0)
                        Case "SYMBOL"
                            Dim objScr As IScript = gobjUtilityScript.GetScript(CInt(strKeys(1)), CLng(strKeys(0)), CInt(strKeys(2)))
                            If objScr IsNot Nothing Then
                                varReturn = objScr.Symbol
                            End If
                        Case "SERIES"
                            ' If the script is not a Security, CType throws. The Catch then
                            ' returns Nothing, so contracts have no series.
                            Dim objSecurity As Security = CType(gobjUtilityScript.GetScript(CInt(strKeys(1)), CLng(strKeys(0)), CInt(strKeys(2))), Security)
                            If Not objSecurity Is Nothing Then
                                varReturn = objSecurity.Series
                            End If
                        Case "EXPIRYDATE"
                            Dim ObjScript As Utilities.Contract
                            If strKey Is Nothing Then Exit Select
                            Dim objScr As IScript = gobjUtilityScript.GetScript(CInt(strKeys(1)), CLng(strKeys(0)), CInt(strKeys(2)))
                            If objScr IsNot Nothing Then
                                ' Only an exact Contract carries an expiry date, so equity rows
                                ' return Nothing.
                                If objScr.GetType() Is GetType(Contract) Then
                                    ObjScript = CType(objScr, Contract)
                                    If Not ObjScript Is Nothing Then
                                        varReturn = ObjScript.DisplayExpiryDate
                                    End If
                                End If
                            End If
                        Case "BACKOFFICEID" 'multileg backofficeid
                            varReturn = modMDI.gobjUtilityLoginDetails.UserBackOfficeId

                    End Select
                End If
                Return varReturn

            Catch exc As Exception
                Trace.WriteLine("Error in frmMultiLegMW.GetValue : " + exc.Message)
                Return varReturn
            End Try
        End If

    End Function

    Private Sub mntClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mntClose.Click
        Me.Close()
    End Sub


    ''' <summary>
    ''' Flips the flag and saves it. The SQLite settings store is used unless both gblnLDBSelf and
    ''' gblnLDBAll are True; in that case the SQL store is used, and its connection is reopened if
    ''' it is missing or closed. This handler does not redraw the grid.
    ''' </summary>
    Private Sub mntHeaderDisplay_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mntHeaderDisplay.Click
        SHOW_HEADER = Not SHOW_HEADER
        If gblnLDBSelf = False OrElse gblnLDBAll = False Then
            UserSettings.OpenTable(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId)
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.ShowHeader, CStr(SHOW_HEADER))
        Else
            If gobjUserScreenFieldsConn Is Nothing OrElse gobjUserScreenFieldsConn.State = ConnectionState.Closed Then
                UserSettingsSQL.OpenTable(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId)
            End If
            UserSettingsSQL.SetValueForKey(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, UserSettingsSQL.ShowHeader, CStr(SHOW_HEADER))
        End If
    End Sub
#End Region

#Region " Common Events for Normal And MultiLeg  "


    ''' <summary>
    ''' The menu caption offers the opposite of the current state. The grid is then invalidated and
    ''' refilled so that the rows line up with the shown or hidden header.
    ''' </summary>
    Public Sub HeaderDisplayHandler(ByVal pblnShowHeader As Boolean)
        ctlMarketWatchControl.ShowHeader(pblnShowHeader)
        If pblnShowHeader = True Then
            mntHeaderDisplay.Text = "Hide Header"
        Else
            mntHeaderDisplay.Text = "Show Header"
        End If
        ctlMarketWatchControl.Invalidate()
        ctlMarketWatchControl.FillData(True)
    End Sub

    ''' <summary>
    ''' The socket is chosen in this order: the argument, then gobjHBSocket, then gobjReceiveSocket.
    ''' If all three are Nothing, nothing is sent.
    ''' </summary>
    Public Sub SendSetColumnsMsg(Optional ByVal pobjSocket As SocketConnection.SocketHelper = Nothing)
        Dim strMsg As String = ""
        Dim strMsgStructureToBeSent As String = ""
        Try


            If pobjSocket Is Nothing Then
                If Not gobjHBSocket Is Nothing Then
                    pobjSocket = gobjHBSocket
                ElseIf Not gobjReceiveSocket Is Nothing Then
                    pobjSocket = gobjReceiveSocket
                End If
            End If
            If Not pobjSocket Is Nothing Then
                Dim objMsgConverter As New MessageConverter()
                ' Get New 61 Message Structure as per 2.17 Version of Protocol Doc
                strMsgStructureToBeSent = objMsgConverter.GetNewMessageStructure

                ' The message reads "SETCOLUMNS|user|loginkey|61|structure". An empty structure is
                ' only traced, and NewMsgStructureSent is then not called.
                If strMsgStructureToBeSent.Trim.Length > 0 Then
                    strMsg = "SETCOLUMNS|" & gobjUtilityLoginDetails.UserId & "|" & gobjUtilityConnParameters.LoginKeyValue & _
                             "|61|" & strMsgStructureToBeSent
                    If Not gblnConnectOnHTTP Then
                        pobjSocket.send(strMsg)
                    Else
                        SendMSGOverHTTP(strMsg)
                    End If
                    ' This marks the structure as sent, and it runs after both the socket path and
                    ' the HTTP path.
                    objMsgConverter.NewMsgStructureSent()
                Else
                    System.Diagnostics.Trace.WriteLine("Columns were blank while setting 61Message.")
                End If
            End If
        Catch exc As Exception
            System.Diagnostics.Trace.WriteLine("Error in SendSetColumnMsg : " + exc.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Clicking a column points the grid search at the symbol column of the same leg.
    ''' </summary>
    Private Sub ctlMarketWatchControl_GridColumnClicked(ByVal ColumnPosition As Integer) Handles ctlMarketWatchControl.GridColumnClicked
        Dim strBaseLegName As String
        ' When the first leg has no name, the search column is left unchanged.
        If Convert.ToString(mobjMarketWatchHelper.LegNames(0)).Trim = String.Empty Then
            Exit Sub
        End If
        strBaseLegName = ctlMarketWatchControl.CurColName
        ' Keeps the leg part before the first dot. For example, "Leg1.LTP" gives "Leg1", so the
        ' search column becomes "Leg1." followed by gstrSymbolColNm.
        strBaseLegName = strBaseLegName.Substring(0, strBaseLegName.IndexOf(".")).Trim()
        ctlMarketWatchControl.SearchColumn = strBaseLegName & "." & gstrSymbolColNm

    End Sub

    ''' <summary>
    ''' Both this handler and AddBlankRow add a blank row through SetData(True).
    ''' </summary>
    Private Sub mntAddBlankRow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mntAddBlankRow.Click
        SetData(True)
    End Sub

    Private Sub AddBlankRow()
        SetData(True)
    End Sub

    ''' <summary>
    ''' Lowers mlngBlankRowImageIndex to the smallest negative token found in each row's leg keys.
    ''' Each row is scanned only up to its first positive token. For example, tokens -2, -5, 10, -9
    ''' examine -2 and -5, stop at 10, and leave at most -5. Zero tokens neither stop the scan nor
    ''' change the field.
    ''' </summary>
    Private Sub SetMaxBlackRowImageIndex()
        Dim lngChkToken As Long
        Dim strArr() As String
        Dim idx As Integer
        Dim idx2 As Integer

        Try
            For idx = 0 To ctlMarketWatchControl.MW_Rows_Array.Length - 1
                strArr = ctlMarketWatchControl.MW_Rows_Array(idx).KeysTEM
                For idx2 = 0 To strArr.Length - 1
                    lngChkToken = GetTokenFromSelectedLegKey(strArr(idx2))
                    If lngChkToken > 0 Then
                        Exit For
                    Else
                        ' The field is only ever lowered here, so its value before the call sets
                        ' the upper bound.
                        If lngChkToken < 0 AndAlso lngChkToken < mlngBlankRowImageIndex Then
                            mlngBlankRowImageIndex = lngChkToken
                        End If
                    End If
                Next
                strArr = Nothing
            Next
        Catch exc As Exception
            Trace.WriteLine("Error in SetMaxBlackRowImageIndex : " + exc.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Only markets above the equity value count as contracts. If the collection is empty, no
    ''' window opens and no message is shown.
    ''' </summary>
    Private Sub OpenMarketWatch()
        If GetValue("MARKET") > MKT_EQUITY_VALUE Then
            PopulateScripColl()
            If Not mobjScripColl Is Nothing AndAlso mobjScripColl.Count > 0 Then
                mobjSearchEventArg = New Search.SearchEventArgs(mobjScripColl, Nothing, "")
                ' The window title uses the selected symbol. The search arguments carry the whole
                ' collection gathered for that symbol.
                mobjTempMW = New TemporaryMW("MarketWatch For Symbol " & GetValue("SYMBOL"), mobjSearchEventArg)
            End If
        Else
            CommonDialog.MyMessage.Show("This is not a valid Contract.", gstrMyTitle, Me.Text, Global.CommonDialog.CustomDialogIcons.OK)
        End If
    End Sub

    ''' <summary>
    ''' Populates Script Collection from Control
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub PopulateScripColl()
        Dim strExchange As String
        Dim strMarketType As String
        Dim strSymbol As String
        strExchange = GetValue("EXCHANGE")
        strMarketType = GetValue("MARKET")
        strSymbol = GetValue("SYMBOL")
        ' Stores the scrips matching the selected row's exchange, market and symbol in
        ' mobjScripColl, which OpenMarketWatch reads right after this call.
        mobjScripColl = gobjUtilityScript.GetScrips(strExchange, strMarketType, strSymbol)
    End Sub
    Private Sub mntOpenMarketWatch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mntOpenMarketWatch.Click
        OpenMarketWatch()
    End Sub

#End Region

#Region " Methods Added For Web Deployment Project "
    ' This is done to avoid any cast exceptions in web deployment project
    Public Sub OpenMWInExcel() Implements IBaseForm.OpenMWInExcel
        ' The IBaseForm entry point always passes False to the Excel export.
        OpenMWInExcelAPI(False)
    End Sub

#End Region

End Class
