' Lets an operator choose which exchange–market pairs a back-office user is licensed for, and
' stores that choice as one bitmask number. InitializeControl fills the checked list with one
' MYListViewItem for each valid pair. Each item holds a bit position from
' FetchExchangeMasterBitValue. CalculateUserLicence adds 2 to the power of each checked item's
' position, and MyCheckedListBox.PopulateControl reverses that to tick items from a stored number.
' Saving sends the back-office id and the mask to the server, then raises HideControl with the
' outcome. InitializeControl must run before searching or saving, because it loads the shared
' helpers and hooks the search callback.
Imports Utilities.UtilitiesHelper
Imports Search
Imports DataForStocks
Imports CommonDialog
Imports Utilities
Imports RecordSplitter

Public Class UserLicence
    Inherits GUI.cmpUserControl
#Region "Class member"
    ''' <summary>
    ''' Request parameter names and values sent by btnSave_Click, matched by position: index 0 holds
    ''' the back-office id and index 1 holds the licence mask.
    ''' </summary>
    Private mstParameterNames(3) As String
    Private mstrParameterValues(3) As String
    Dim mobjUtilityEMS As UtilityEMS
    Dim mobjUserSearch As New Search.frmUserSearch
    Dim mobjGetDataFromServer As GetDataForStocks
    Dim mobjRecordHelper As RecordHelper
    ''' <summary>
    ''' Running licence bitmask. CalculateUserLicence rebuilds it from zero each time it is needed.
    ''' </summary>
    Private mlngUserLicenceValue As Long
#End Region

    ''' <summary>
    ''' These numbers mirror the bit positions that FetchExchangeMasterBitValue returns as literals;
    ''' for example NSEFO = 5 means bit 5, value 32.
    ''' </summary>
    Private Enum ExchangeMarket
        BSECM = 1
        BSEFO = 2
        BSECURR = 3
        NSECM = 4
        NSEFO = 5
        NSECURR = 6
        NCDEX = 7
        NMCE = 8
        MCX = 9
        MCXCURR = 10
        GBOT = 11
    End Enum

#Region "Control Events"
    Public Event HideControl(ByVal pblnSuccessFull As Boolean)
    ''' <summary>
    ''' Calling this a second time adds every pair again and hooks ReceiveSelectedUser twice,
    ''' because nothing clears the list or removes the handler.
    ''' </summary>
    Public Sub InitializeControl()
        Dim lstItm As MYListViewItem
        Dim i As Integer
        Dim strExchangeString As String = ""
        Dim strMarketString As String = ""
        Dim intListIndex As Int16
        Dim lintCount As Integer
        Dim lintExchangeCount As Integer
        Dim strExchangeStrings() As String


        mobjUtilityEMS = UtilityEMS.GetInstance
        mobjGetDataFromServer = GetDataForStocks.GetInstance

        Dim strMarkets() As String = mobjUtilityEMS.GetValidMarkets(True)
        For lintCount = 0 To strMarkets.Length - 1
            strMarketString = strMarkets(lintCount)
            ' Exchanges are fetched per market, so the list is grouped by market in the order
            ' GetValidMarkets returns.
            strExchangeStrings = mobjUtilityEMS.GetValidExchanges(mobjUtilityEMS.GetMarketId(strMarketString))
            For lintExchangeCount = 0 To strExchangeStrings.Length - 1
                strExchangeString = strExchangeStrings(lintExchangeCount)
                'Create the bit value for every exchage market pair to be added in the checked list box
                'So the control will store the bitvalue with pair of text
                intListIndex = FetchExchangeMasterBitValue(mobjUtilityEMS.GetExchangeId(strExchangeString), mobjUtilityEMS.GetMarketId(strMarketString))
                lstItm = New MYListViewItem(intListIndex, strExchangeString, strMarketString)
                chklstUserLicence.Items.Add(lstItm)
                i += 1
            Next
        Next

        AddHandler mobjUserSearch.SelectionFinished, AddressOf ReceiveSelectedUser
        UtilityKeyEvents.MapSpecialKeyPressEvent(Me.Controls)
    End Sub

    ''' <summary>
    ''' Maps an exchange id and market id to a bit position from 1 to 11. A pair matching no branch
    ''' falls through and returns 0, which becomes bit 0 (value 1). For BSE with the derivative
    ''' market the result is 2, so that item adds 4 to the mask.
    ''' </summary>
    Private Function FetchExchangeMasterBitValue(ByVal pintExchangeId As String, ByVal pintMarketId As String) As Int32
        Dim lintUserLicence As Integer
        If pintExchangeId = Constants.General.EX_BSE_VALUE AndAlso pintMarketId = Constants.General.MKT_EQUITY_VALUE Then
            lintUserLicence = 1
        ElseIf pintExchangeId = Constants.General.EX_BSE_VALUE AndAlso pintMarketId = Constants.General.MKT_DERIVATIVE_VALUE Then
            lintUserLicence = 2
        ElseIf pintExchangeId = mobjUtilityEMS.GetExchangeId(Constants.General.EX_USE) AndAlso pintMarketId = Constants.General.MKT_CURRENCY_VALUE Then
            lintUserLicence = 3
        ElseIf pintExchangeId = Constants.General.EX_NSE_VALUE AndAlso pintMarketId = Constants.General.MKT_EQUITY_VALUE Then
            lintUserLicence = 4
        ElseIf pintExchangeId = Constants.General.EX_NSE_VALUE AndAlso pintMarketId = Constants.General.MKT_DERIVATIVE_VALUE Then
            lintUserLicence = 5
        ElseIf pintExchangeId = Constants.General.EX_NSE_VALUE AndAlso pintMarketId = Constants.General.MKT_CURRENCY_VALUE Then
            lintUserLicence = 6
        ElseIf pintExchangeId = Constants.General.EX_NMCE_VALUE AndAlso pintMarketId = Constants.General.MKT_COMMODITIES_VALUE Then
            lintUserLicence = 8
        ElseIf pintExchangeId = Constants.General.EX_NCDEX_VALUE AndAlso pintMarketId = Constants.General.MKT_COMMODITIES_VALUE Then
            lintUserLicence = 7
        ElseIf pintExchangeId = Constants.General.EX_MCX_VALUE AndAlso pintMarketId = Constants.General.MKT_COMMODITIES_VALUE Then
            lintUserLicence = 9
        ElseIf pintExchangeId = Constants.General.EX_MCX_VALUE AndAlso pintMarketId = Constants.General.MKT_CURRENCY_VALUE Then
            lintUserLicence = 10
        ElseIf pintExchangeId = Constants.General.EX_GBOT_VALUE AndAlso pintMarketId = Constants.General.MKT_COMMODITIES_VALUE Then
            lintUserLicence = 11
        End If
        Return lintUserLicence
    End Function

    Private Sub btnSearchUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearchUser.Click
        mobjUserSearch.ShowDialog()
    End Sub

    ''' <summary>
    ''' Handles the search form's SelectionFinished. It copies only the back-office id of the user
    ''' at index 1 of Users, and leaves the text box unchanged when nothing was chosen.
    ''' </summary>
    Private Sub ReceiveSelectedUser(ByVal sender As Object, ByVal pobjEventArg As UserSearchEventArgs)
        'Here we receive the selected user from the UserSearch class
        If pobjEventArg.Users.Count > 0 Then
            'currently we are searching only for 1 user to display the screen
            'Search for particular user will always return only one record as BackofficeId is used.
            txtBackOfficeId.Text = CType(pobjEventArg.Users(1), SearchedUser).BackOfficeId
        End If
        ' Releases the result list and hides the search form whether or not a user was picked.
        pobjEventArg.Users = Nothing
        mobjUserSearch.Hide()
    End Sub


    Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        Dim intCount As Integer

        For intCount = 0 To chklstUserLicence.Items.Count - 1
            chklstUserLicence.SetItemChecked(intCount, True)
        Next
    End Sub

    Private Sub btnDeselectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeselectAll.Click
        DeSelectAll()
    End Sub

    Public Sub DeSelectAll()
        Dim intCount As Integer
        For intCount = 0 To chklstUserLicence.Items.Count - 1
            chklstUserLicence.SetItemChecked(intCount, False)
        Next
    End Sub

    ''' <summary>
    ''' Builds the request from the text box and the checked items, so an empty back-office id or an
    ''' empty selection is still sent. The server's reply decides success.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        'Get the status
        mstParameterNames(0) = "userbackofficeId"
        'We can use the search user search 
        mstrParameterValues(0) = txtBackOfficeId.Text
        'Fetch the user licence value
        CalculateUserLicence()
        mstParameterNames(1) = "UlLicensestatus"
        ' The Long mask is stored in a String array, so it travels as its decimal text, for
        ' example "34".
        mstrParameterValues(1) = mlngUserLicenceValue
        'Save the record
        Dim lstrResultXml As String
        lstrResultXml = mobjGetDataFromServer.GetDataFromServer("AddUserLicence", mstParameterNames, mstrParameterValues, False, Nothing)
        'Get the records from helper 
        mobjRecordHelper = New RecordHelper(lstrResultXml)
        ' The reply is read as a record set: field 0 of the first row holds the status, and on
        ' failure field 1 holds the message shown to the user.
        If mobjRecordHelper.getField(0, 0) <> Constants.General.SUCCESS_FLAG Then
            CommonDialog.MyMessage.Show(mobjRecordHelper.getField(0, 1), "", "User Licence", CommonDialog.CustomDialogIcons.Information)
            ' Checkboxes are cleared before HideControl is raised on both paths, so the host
            ' always sees an empty selection afterward.
            DeSelectAll()
            RaiseEvent HideControl(False)
        Else
            CommonDialog.MyMessage.Show("Record Successfully Saved.", "", "User Licence", CommonDialog.CustomDialogIcons.Information)
            DeSelectAll()
            RaiseEvent HideControl(True)
        End If
        mobjRecordHelper = Nothing
    End Sub

    ''' <summary>
    ''' Worked example: ticking BSE equity (bit 1) and NSE derivative (bit 5) gives 2 + 32 = 34.
    ''' </summary>
    Public Sub CalculateUserLicence()
        Dim lintIndex As Integer
        mlngUserLicenceValue = 0
        For lintIndex = 0 To chklstUserLicence.CheckedItems.Count - 1
            CalculateBitValue(mlngUserLicenceValue, (CType(chklstUserLicence.CheckedItems.Item(lintIndex), MYListViewItem)).BitValue)
        Next
    End Sub

    ''' <summary>
    ''' The ^ operator works in Double, so the sum is converted back to an integer on assignment. It
    ''' adds instead of ORing, so the result is a true mask only while no two checked items share a
    ''' bit position.
    ''' </summary>
    Private Sub CalculateBitValue(ByRef pintBitValue As Int32, ByVal pintBitPosition As Short)
        'To calculate the value we use the bittm power the btt position 
        'and add to the value
        pintBitValue = pintBitValue + 2 ^ pintBitPosition
    End Sub


    ''' <summary>
    ''' Recomputes the mask from the current ticks instead of returning the field as last
    ''' calculated.
    ''' </summary>
    Public Function FetchLicenceValue() As Int64
        CalculateUserLicence()
        Return (mlngUserLicenceValue)
    End Function

    ''' <summary>
    ''' A zero mask clears every item directly; any other value is decoded by the list box.
    ''' </summary>
    Public Sub PopulatedExMktFromUserLicence(ByVal plngUserLicence As Int64)
        If plngUserLicence <> 0 Then
            chklstUserLicence.PopulateControl(plngUserLicence)
        Else
            DeSelectAll()
        End If
    End Sub

    ''' <summary>
    ''' Puts the control into lookup mode by hiding the user search panel and the save button.
    ''' </summary>
    Public Sub ControlForSearch()
        pnlUserSearch.Visible = False
        btnSave.Visible = False
    End Sub
    Public Sub SetBackOfficeId(ByVal pstrBackOfficeId As String)
        txtBackOfficeId.Text = pstrBackOfficeId
    End Sub

    Public Sub HideSaveButton(ByVal pblnHide As Boolean)
        btnSave.Visible = Not pblnHide
    End Sub

    Public Sub RefreshControl()
        txtBackOfficeId.Text = ""
        DeSelectAll()
    End Sub

#End Region
End Class

Public Class MyCheckedListBox : Inherits CheckedListBox

    ''' <summary>
    ''' Ticks each item whose bit is set in the mask and unticks the rest. Continuing the example,
    ''' 34 matches bit 1 (34 becomes 32) and then bit 5 (32 becomes 0). Any bits left over at the
    ''' end belong to no item and are ignored.
    ''' </summary>
    Public Sub PopulateControl(ByVal pintUserLicence As Int32)
        'Here the UserLic value is passed to populate the control
        Dim lintCount As Integer

        Dim lobjItem As MYListViewItem
        For lintCount = 0 To Me.Items.Count - 1
            lobjItem = Me.Items.Item(lintCount)
            ' ^ binds tighter than And, so this tests the item's own bit, and any nonzero result
            ' counts as True.
            If (pintUserLicence And 2 ^ lobjItem.BitValue) Then
                'this part is used only for populating the control
                'remove the value and once complete user licence 
                'should be 0
                pintUserLicence = pintUserLicence - (2 ^ lobjItem.BitValue)
                Me.SetItemChecked(lintCount, True)
            Else
                Me.SetItemChecked(lintCount, False)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Both overrides only forward to the base CheckedListBox.
    ''' </summary>
    Protected Overrides Sub RefreshItem(ByVal index As Integer)
        MyBase.RefreshItem(index)
    End Sub

    Protected Overrides Sub SetItemsCore(ByVal items As System.Collections.IList)
        MyBase.SetItemsCore(items)
    End Sub
End Class

''' <summary>
''' List entry that pairs an exchange–market label with its licence bit position. The list box shows
''' it through ToString as "market , exchange".
''' </summary>
Public Class MYListViewItem
    Private mintBitValue As Short
    Private mstrExchangeString As String
    Private mstrMarketString As String

    Public Sub New(ByVal pintBitValue As Short, _
    ByVal pstrExchangeString As String, ByVal pstrMarketString As String)
        mintBitValue = pintBitValue
        mstrExchangeString = pstrExchangeString
        mstrMarketString = pstrMarketString
    End Sub


    Public ReadOnly Property BitValue() As Short
        Get
            Return mintBitValue
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return mstrMarketString & " , " & mstrExchangeString
    End Function
End Class
