' Builds the query parameters for the order book, and for the trade book when the combined-book
' checkbox is ticked, then shows the form and loads the list. Both OpenOrderBook overloads first
' push the requested exchange, market, segment, symbol, contract details and account into
' ctlSearchControl. They then pass those values to SetOrderBookValues and SetTradeBookValues,
' which rebuild the shared arrays mstrValueParameters, mstrTradeValueParameters and
' mstrFilterParam from scratch. SetValueParametersFromControl refills the same arrays from the
' current control state, and a background refresh is posted to the UI thread before ListOrder
' runs. GetValue answers key-map lookups by reading the selected row or the totals row of the
' inherited list.
Imports GUI
Imports KeyMaps
Imports Utilities
Imports LDB

Partial Public Class frmListOrders
    Inherits cmpForm

#Region "Controls"
    Friend WithEvents cboBookType As GUI.cmpCombobox
    Friend WithEvents txtOrderNumber As GUI.cmpTextbox
#End Region

#Region "Variables"

    ''' <summary>
    ''' Lookup table for cboBookType: row N matches combo item N, and column 0 holds the value sent
    ''' as the book type in slot 12 of both parameter arrays. A SelectedIndex of -1 would index
    ''' outside the array, so the combo must have a selection before SetValueParametersFromControl
    ''' runs.
    ''' </summary>
    Public mStrBookType(,) As String

#End Region

#Region "Methods"

    ''' <summary>
    ''' Refreshes both parameter arrays from the current search control, combo boxes and
    ''' order-number textbox. When an order number is supplied, the order book uses the caller's
    ''' user id, exchange and token in place of the control's account, exchange and a blank token;
    ''' otherwise the textbox order number is used. The trade book is rebuilt only when
    ''' chkShowCombinedBook is ticked, and it receives the trade number when one is given.
    ''' </summary>
    Private Sub SetValueParametersFromControl(Optional ByVal pstrOrdNum As String = "", Optional ByVal pstrUsId As String = "", Optional ByVal pstrExch As String = "", Optional ByVal pstrToken As String = "", Optional ByVal pstrTrdNum As String = "")

        ' A blank order number, which is the default, takes the Else branch, so calling with no
        ' arguments rebuilds everything from the controls alone.
        If pstrOrdNum.Length > 0 Then
            SetOrderBookValues(pstrUsId, pstrExch, ctlSearchControl.SelectedMarketId, ctlSearchControl.SelectedSegmentId, pstrToken, ctlSearchControl.SelectedSymbol, ctlSearchControl.SelectedSeries, ctlSearchControl.SelectedInstrumentName, ctlSearchControl.SelectedDisplayExpiryDate, ctlSearchControl.SelectedStrikePrice, ctlSearchControl.SelectedOptionType, ctlSearchControl.SelectedBuySell, ctlSearchControl.SelectDay, ctlSearchControl.SelectedGroup, mStrBookType(cboBookType.SelectedIndex, 0), ctlSearchControl.SelectedAggregate, mStrStatus(cboStatus.SelectedIndex, 0), ctlSearchControl.SelectedLongExpiryDate, pstrOrdNum)
        Else
            SetOrderBookValues(ctlSearchControl.SelectedAccount, ctlSearchControl.SelectedExchangeId, ctlSearchControl.SelectedMarketId, ctlSearchControl.SelectedSegmentId, "", ctlSearchControl.SelectedSymbol, ctlSearchControl.SelectedSeries, ctlSearchControl.SelectedInstrumentName, ctlSearchControl.SelectedDisplayExpiryDate, ctlSearchControl.SelectedStrikePrice, ctlSearchControl.SelectedOptionType, ctlSearchControl.SelectedBuySell, ctlSearchControl.SelectDay, ctlSearchControl.SelectedGroup, mStrBookType(cboBookType.SelectedIndex, 0), ctlSearchControl.SelectedAggregate, mStrStatus(cboStatus.SelectedIndex, 0), ctlSearchControl.SelectedLongExpiryDate, Me.txtOrderNumber.Text)
        End If
        ' With the checkbox clear, mstrTradeValueParameters keeps whatever a previous build left
        ' in it, apart from slot 7 set below.
        If Me.chkShowCombinedBook.Checked Then
            If pstrTrdNum.Length > 0 Then
                SetTradeBookValues(ctlSearchControl.SelectedAccount, ctlSearchControl.SelectedExchangeId, ctlSearchControl.SelectedMarketId, ctlSearchControl.SelectedSegmentId, "", ctlSearchControl.SelectedSymbol, ctlSearchControl.SelectedSeries, ctlSearchControl.SelectedInstrumentName, ctlSearchControl.SelectedDisplayExpiryDate, ctlSearchControl.SelectedStrikePrice, ctlSearchControl.SelectedOptionType, ctlSearchControl.SelectedBuySell, ctlSearchControl.SelectDay, ctlSearchControl.SelectedGroup, mStrBookType(cboBookType.SelectedIndex, 0), ctlSearchControl.SelectedAggregate, mStrStatus(cboStatus.SelectedIndex, 0), ctlSearchControl.SelectedLongExpiryDate, pstrOrdNum, pstrTrdNum)
            Else
                SetTradeBookValues(ctlSearchControl.SelectedAccount, ctlSearchControl.SelectedExchangeId, ctlSearchControl.SelectedMarketId, ctlSearchControl.SelectedSegmentId, "", ctlSearchControl.SelectedSymbol, ctlSearchControl.SelectedSeries, ctlSearchControl.SelectedInstrumentName, ctlSearchControl.SelectedDisplayExpiryDate, ctlSearchControl.SelectedStrikePrice, ctlSearchControl.SelectedOptionType, ctlSearchControl.SelectedBuySell, ctlSearchControl.SelectDay, ctlSearchControl.SelectedGroup, mStrBookType(cboBookType.SelectedIndex, 0), ctlSearchControl.SelectedAggregate, mStrStatus(cboStatus.SelectedIndex, 0), ctlSearchControl.SelectedLongExpiryDate, Me.txtOrderNumber.Text)
            End If
        End If

        'User id is used to fetch the records
        mstrValueParameters(7) = gobjUtilityLoginDetails.UserId
        ' Slot 7 is written after the Set calls, so both arrays end with the logged-in user id
        ' even when SetTradeBookValues was skipped.
        mstrTradeValueParameters(7) = gobjUtilityLoginDetails.UserId
    End Sub

    ''' <summary>
    ''' Rebuilds mstrValueParameters, the positional order-book query: 0 exchange, 1 segment, 2
    ''' symbol, 3 market, 4 series, 5 instrument type, 7 login user, 8 user or back-office id, 9
    ''' intraday, 10 buy/sell, 11 group, 12 book type, 13 aggregate, 14 status, 15 token, 16 long
    ''' expiry, 17 order number, 18 and 19 start and end time, 20 strike. Slots with no assignment
    ''' stay empty strings. It also records the search control's display texts in mstrFilterParam.
    ''' </summary>
    Private Sub SetOrderBookValues(ByVal pstrBackOfficeId As String, _
                                   ByVal pstrExchangeId As String, _
                                   ByVal pstrMarketId As String, _
                                   ByVal pstrSegmentId As String, _
                                   ByVal pstrToken As String, _
                                   ByVal pstrSymbol As String, _
                                   ByVal pstrSeries As String, _
                                   ByVal pstrInstrumentType As String, _
                                   ByVal pstrExpiryDate As String, _
                                   ByVal pstrStrikePrice As String, _
                                   ByVal pstrOptionType As String, _
                                   ByVal pstrBuySellIndicator As String, _
                                   ByVal pstrIntraDay As String, _
                                   ByVal pstrGroup As String, _
                                   ByVal pstrBookType As String, _
                                   ByVal pstrAggregate As String, _
                                   ByVal pstrStatus As String, _
                                   ByVal pstrLongExpiryDate As String, _
                                   ByVal pstrOrderNumber As String, Optional ByVal pstrStartTime As String = "", Optional ByVal pstrEndTime As String = "")
        ' mstrFilterParam takes the display texts shown by the search control, such as "ALL" or an
        ' exchange name rather than an id, so it reflects the control state and not the id
        ' arguments.
        mstrFilterParam(0) = ctlSearchControl.selectedExchange
        mstrFilterParam(1) = ctlSearchControl.SelectedAccount
        mstrFilterParam(2) = ctlSearchControl.SelectedSymbol
        mstrFilterParam(3) = ctlSearchControl.SelectedDisplayExpiryDate
        mstrFilterParam(4) = ctlSearchControl.SelectedDisplayStrikePrice
        mstrFilterParam(5) = ctlSearchControl.selectedSegment
        mstrFilterParam(6) = ctlSearchControl.selectedMarket

        ' Every slot is cleared first so no filter from an earlier query survives; optional slots
        ' such as 16, 18, 19 and 20 depend on this to stay empty when they are skipped below.
        For intCounter As Integer = 0 To mstrValueParameters.Length - 1
            mstrValueParameters(intCounter) = ""
        Next

        ' A blank or missing group defaults to "Y", and a blank aggregate below defaults to "N",
        ' so slots 11 and 13 are never empty.
        If pstrGroup Is Nothing OrElse pstrGroup.Trim.Length = 0 Then
            pstrGroup = "Y"
        End If

        If pstrAggregate Is Nothing OrElse pstrAggregate.Trim.Length = 0 Then
            pstrAggregate = "N"
        End If
        ' Because the loop above has just set slot 0 to an empty string, the first branch always
        ' runs here and slot 0 becomes pstrExchangeId.
        If Not mstrValueParameters(0) Is Nothing AndAlso mstrValueParameters(0).Length = 0 Then
            mstrValueParameters(0) = pstrExchangeId
        ElseIf mstrValueParameters(0) Is Nothing Then
            mstrValueParameters(0) = pstrExchangeId
        End If
        mstrValueParameters(1) = pstrSegmentId

        mstrValueParameters(2) = pstrSymbol
        mstrValueParameters(15) = pstrToken
        mstrValueParameters(3) = pstrMarketId
        mstrValueParameters(4) = pstrSeries
        mstrValueParameters(5) = pstrInstrumentType
        ' Strike values of "-0.01" and "-1" are treated as no strike and leave slot 20 empty; for
        ' example a strike of "250" is written but "-1" is not. Nothing also leaves it empty.
        If Not pstrStrikePrice Is Nothing AndAlso pstrStrikePrice <> "-0.01" AndAlso pstrStrikePrice <> "-1" Then
            mstrValueParameters(20) = pstrStrikePrice
        End If
        ' When either LDB flag is set, slot 8 carries a user id instead of the back-office id. It
        ' is the login user's own id if there are no sub-users, otherwise the id looked up for the
        ' selected back-office id. A blank back-office id leaves slot 8 empty in this mode.
        If gblnLDBSelf OrElse gblnLDBAll Then
            If Not pstrBackOfficeId Is Nothing AndAlso pstrBackOfficeId.Trim.Length > 0 Then
                If Not gobjUtilityLoginDetails.HasSubUsers Then      'If No SubUsers, then only one user can exist
                    mstrValueParameters(8) = gobjUtilityLoginDetails.UserId
                Else                                            'if there are Subusers then get user id for selected back office id
                    mstrValueParameters(8) = User.GetUserId(pstrBackOfficeId)
                End If
            End If
        ElseIf mstrValueParameters(8) Is Nothing OrElse mstrValueParameters(8).Length = 0 Then
            mstrValueParameters(8) = pstrBackOfficeId
        End If
        mstrValueParameters(9) = pstrIntraDay
        mstrValueParameters(10) = pstrBuySellIndicator
        mstrValueParameters(11) = pstrGroup
        mstrValueParameters(12) = pstrBookType
        mstrValueParameters(13) = pstrAggregate
        mstrValueParameters(14) = pstrStatus
        ' The string is compared numerically with 0, so "0" or Nothing leaves slot 16 empty; a
        ' value that cannot convert to a number throws InvalidCastException.
        If pstrLongExpiryDate <> 0 Then mstrValueParameters(16) = pstrLongExpiryDate
        mstrValueParameters(17) = pstrOrderNumber
        'User id is used to fetch the records
        mstrValueParameters(7) = gobjUtilityLoginDetails.UserId
        ' Start and end times are written only when they are non-blank; only the DateTime overload
        ' of OpenOrderBook passes them, formatted as "yyyy-MM-dd HH:mm:ss".
        If pstrStartTime.Trim.Length > 0 Then
            mstrValueParameters(18) = pstrStartTime
        End If
        If pstrEndTime.Trim.Length > 0 Then
            mstrValueParameters(19) = pstrEndTime
        End If
    End Sub

    ''' <summary>
    ''' Builds mstrTradeValueParameters for the combined trade book with the same defaults as
    ''' SetOrderBookValues but a different slot layout. Here token is at 14, long expiry at 15,
    ''' order number at 16, trade number at 17, strike at 18 and option type at 6, so indexes must
    ''' not be copied between the two arrays. It does not touch mstrFilterParam and takes no time
    ''' range.
    ''' </summary>
    Private Sub SetTradeBookValues(ByVal pstrBackOfficeId As String, _
                                   ByVal pstrExchangeId As String, _
                                   ByVal pstrMarketId As String, _
                                   ByVal pstrSegmentId As String, _
                                   ByVal pstrToken As String, _
                                   ByVal pstrSymbol As String, _
                                   ByVal pstrSeries As String, _
                                   ByVal pstrInstrumentType As String, _
                                   ByVal pstrExpiryDate As String, _
                                   ByVal pstrStrikePrice As String, _
                                   ByVal pstrOptionType As String, _
                                   ByVal pstrBuySellIndicator As String, _
                                   ByVal pstrIntraDay As String, _
                                   ByVal pstrGroup As String, _
                                   ByVal pstrBookType As String, _
                                   ByVal pstrAggregate As String, _
                                   ByVal pstrStatus As String, _
                                   ByVal pstrLongExpiryDate As String, _
                                   ByVal pstrOrderNumber As String, Optional ByVal pstrTrdNum As String = "")

        ' Clearing first means that skipped slots, such as 15 and 18, hold empty strings rather
        ' than values from the previous build.
        For intCounter As Integer = 0 To mstrTradeValueParameters.Length - 1
            mstrTradeValueParameters(intCounter) = ""
        Next

        If pstrGroup Is Nothing OrElse pstrGroup.Trim.Length = 0 Then
            pstrGroup = "Y"
        End If

        If pstrAggregate Is Nothing OrElse pstrAggregate.Trim.Length = 0 Then
            pstrAggregate = "N"
        End If
        mstrTradeValueParameters(0) = pstrExchangeId
        mstrTradeValueParameters(1) = pstrSegmentId
        mstrTradeValueParameters(14) = pstrToken
        mstrTradeValueParameters(2) = pstrSymbol
        mstrTradeValueParameters(4) = pstrSeries
        mstrTradeValueParameters(3) = pstrMarketId
        mstrTradeValueParameters(5) = pstrInstrumentType
        mstrTradeValueParameters(6) = pstrOptionType
        mstrTradeValueParameters(9) = pstrIntraDay
        mstrTradeValueParameters(10) = pstrBuySellIndicator
        mstrTradeValueParameters(11) = pstrGroup
        mstrTradeValueParameters(12) = pstrBookType
        mstrTradeValueParameters(13) = pstrAggregate
        'User id is used to fetch the records
        mstrTradeValueParameters(7) = gobjUtilityLoginDetails.UserId
        ' Same user-id rule as the order book, except that without the LDB flags slot 8 always
        ' takes the back-office id and overwrites whatever is there.
        If gblnLDBSelf OrElse gblnLDBAll Then
            If Not pstrBackOfficeId Is Nothing AndAlso pstrBackOfficeId.Trim.Length > 0 Then
                If Not gobjUtilityLoginDetails.HasSubUsers Then
                    mstrTradeValueParameters(8) = gobjUtilityLoginDetails.UserId
                Else                                            'if there are Subusers then get user id for selected back office id
                    mstrTradeValueParameters(8) = User.GetUserId(pstrBackOfficeId)
                End If
            End If
        Else
            mstrTradeValueParameters(8) = pstrBackOfficeId
        End If

        If pstrLongExpiryDate <> 0 Then mstrTradeValueParameters(15) = pstrLongExpiryDate
        mstrTradeValueParameters(16) = pstrOrderNumber
        ' The trade number defaults to an empty string, so callers that omit it leave slot 17
        ' empty.
        mstrTradeValueParameters(17) = pstrTrdNum
        If Not pstrStrikePrice Is Nothing AndAlso pstrStrikePrice <> "-0.01" AndAlso pstrStrikePrice <> "-1" Then
            mstrTradeValueParameters(18) = pstrStrikePrice
        End If

    End Sub

    ''' <summary>
    ''' Can be called off the UI thread after a partial download. BeginInvoke posts RefreshOrderBook
    ''' to the form's thread and returns without waiting, so the list reload happens later on the UI
    ''' thread. A failure to post, for example when the window handle does not exist yet, is only
    ''' traced.
    ''' </summary>
    Private Sub HandleOrderBookRefreshAfterPartialDownload()
        Try
            Dim objDelegate As New RefreshBook(AddressOf RefreshOrderBook)
            Me.BeginInvoke(objDelegate)
        Catch ex As Exception
            Trace.WriteLine("Error in HandleOrderBookRefreshAfterPartialDownload " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' No Set method is called here, so ListOrder runs with the parameter arrays exactly as the
    ''' last build left them.
    ''' </summary>
    Private Sub RefreshOrderBook()
        ListOrder(True, True, "", "", "", "", "", "", Nothing)
    End Sub

    ''' <summary>
    ''' Opens an unfiltered book: exchange, market and segment ids of "0" are shown as "ALL", and
    ''' every other argument is blank. The key event argument is not read.
    ''' </summary>
    Public Sub OpenOrderList(ByVal pobjEvents As System.Windows.Forms.KeyEventArgs)
        OpenOrderBook("", "0", "0", "0", "", "", "", "", "", "", "", "", "", "", "", "", "")
    End Sub
    ''' <summary>
    ''' Time-ranged variant that does the same work as the overload below and also formats the start
    ''' and end times into slots 18 and 19 of the order-book parameters. Both times are always
    ''' written, since a formatted DateTime is never blank.
    ''' </summary>
    Public Sub OpenOrderBook(ByVal pstrBackOfficeId As String, _
                        ByVal pstrExchangeId As String, _
                        ByVal pstrMarketId As String, _
                        ByVal pstrSegmentId As String, _
                        ByVal pstrToken As String, _
                        ByVal pstrSymbol As String, _
                        ByVal pstrSeries As String, _
                        ByVal pstrInstrumentType As String, _
                        ByVal pstrExpiryDate As String, _
                        ByVal pstrStrikePrice As String, _
                        ByVal pstrOptionType As String, _
                        ByVal pstrBuySellIndicator As String, _
                        ByVal pstrIntraDay As String, _
                        ByVal pstrGroup As String, _
                        ByVal pstrBookType As String, _
                        ByVal pstrAggregate As String, _
                        ByVal pstrStatus As String, _
                        ByVal pobjStartTime As DateTime, _
                        ByVal pobjEndTime As DateTime)

        SetSymbol = pstrSymbol
        SetSeries = pstrSeries
        ' An id of "0" means all exchanges and is shown as "ALL"; any other id is turned into its
        ' display name. Market and segment below follow the same rule.
        If pstrExchangeId = "0" Then
            ctlSearchControl.selectedExchange = "ALL"
        Else
            ctlSearchControl.selectedExchange = gobjUtilityEMS.GetExchangeString(pstrExchangeId)
        End If
        If pstrMarketId = "0" Then
            ctlSearchControl.selectedMarket = "ALL"
        Else
            ctlSearchControl.selectedMarket = gobjUtilityEMS.GetMarketString(pstrMarketId)
        End If
        If pstrSegmentId = "0" Then
            ctlSearchControl.selectedSegment = "ALL"
        Else
            ctlSearchControl.selectedSegment = gobjUtilityEMS.GetSegmentString(pstrSegmentId)
        End If
        ctlSearchControl.SelectedSymbol = pstrSymbol
        ' Contract-specific fields are cleared first so that a previous contract's expiry, strike
        ' or option type does not remain when the new request has no contract.
        ctlSearchControl.SelectedDisplayExpiryDate = ""
        ctlSearchControl.SelectedDisplayStrikePrice = ""
        ctlSearchControl.SelectedOptionType = ""
        Dim pdtEndTime, pdtStartTime As String
        ' The ids are compared as numbers after implicit string conversion, and AndAlso stops at
        ' the first false test. For example, OpenOrderList passes exchange "0", so its blank token
        ' is never converted. A contract is looked up only for a market id above 1 and a positive
        ' token.
        If pstrExchangeId > 0 AndAlso pstrMarketId > 1 AndAlso pstrToken > 0 Then
            Dim objContract As Contract
            objContract = gobjUtilityScript.GetScript(pstrExchangeId, pstrToken, pstrMarketId)
            If Not objContract Is Nothing Then
                ctlSearchControl.SelectedDisplayExpiryDate = objContract.DisplayExpiryDate
                ctlSearchControl.SelectedOptionType = objContract.OptionType
                ' The strikes "-0.01" and "-1" leave the display strike blank, matching the check
                ' in the Set methods.
                If objContract.DisplayStrikePrice <> "-0.01" AndAlso objContract.DisplayStrikePrice <> "-1" Then
                    ctlSearchControl.SelectedDisplayStrikePrice = objContract.DisplayStrikePrice
                End If
            End If
        End If
        ctlSearchControl.LoginDetails = gobjUtilityLoginDetails
        ' A blank account makes the control fall back to the login back-office account prefix when
        ' one exists, but pstrBackOfficeId itself stays blank, so the parameter arrays carry no
        ' back-office filter. A non-blank account is read back from the control, so the arrays use
        ' the value the control holds.
        If pstrBackOfficeId Is Nothing OrElse pstrBackOfficeId.Trim.Length = 0 Then
            pstrBackOfficeId = ""
        End If
        ctlSearchControl.SelectedAccount = pstrBackOfficeId
        If pstrBackOfficeId.Trim.Length = 0 Then
            If LoginBackOfficeIdControl.BackOffice.AccountPrefix.Trim.Length > 0 Then
                ctlSearchControl.SelectedAccount = LoginBackOfficeIdControl.BackOffice.AccountPrefix
            End If
        Else
            pstrBackOfficeId = ctlSearchControl.SelectedAccount
        End If


        ' The time part uses a 24-hour clock, so 2:05:09 PM becomes "14:05:09".
        pdtStartTime = pobjStartTime.ToString("yyyy-MM-dd HH:mm:ss")
        pdtEndTime = pobjEndTime.ToString("yyyy-MM-dd HH:mm:ss")
        ' The order number is Nothing, so slot 17 holds Nothing rather than an empty string.
        ' Expiry, strike, option type and long expiry come from the control, which the contract
        ' lookup above may have filled.
        SetOrderBookValues(pstrBackOfficeId, pstrExchangeId, pstrMarketId, pstrSegmentId, pstrToken, pstrSymbol, pstrSeries, pstrInstrumentType, ctlSearchControl.SelectedDisplayExpiryDate, ctlSearchControl.SelectedStrikePrice, ctlSearchControl.SelectedOptionType, pstrBuySellIndicator, pstrIntraDay, pstrGroup, pstrBookType, pstrAggregate, pstrStatus, ctlSearchControl.SelectedLongExpiryDate, Nothing, pdtStartTime, pdtEndTime)
        If Me.chkShowCombinedBook.Checked Then
            SetTradeBookValues(pstrBackOfficeId, pstrExchangeId, pstrMarketId, pstrSegmentId, pstrToken, pstrSymbol, pstrSeries, pstrInstrumentType, ctlSearchControl.SelectedDisplayExpiryDate, ctlSearchControl.SelectedStrikePrice, ctlSearchControl.SelectedOptionType, pstrBuySellIndicator, pstrIntraDay, pstrGroup, pstrBookType, pstrAggregate, pstrStatus, ctlSearchControl.SelectedLongExpiryDate, Nothing)
        End If

        ' The form is shown and pending window messages are processed before ListOrder runs, so it
        ' is painted before the list loads on the same thread.
        Me.Visible = True
        Application.DoEvents()
        ListOrder(False, False, "", "", "", "", "", "", Nothing)
    End Sub

    ''' <summary>
    ''' Same steps as the time-ranged overload without the time range, which leaves slots 18 and 19
    ''' empty; OpenOrderList uses this overload.
    ''' </summary>
    Public Sub OpenOrderBook(ByVal pstrBackOfficeId As String, _
                             ByVal pstrExchangeId As String, _
                             ByVal pstrMarketId As String, _
                             ByVal pstrSegmentId As String, _
                             ByVal pstrToken As String, _
                             ByVal pstrSymbol As String, _
                             ByVal pstrSeries As String, _
                             ByVal pstrInstrumentType As String, _
                             ByVal pstrExpiryDate As String, _
                             ByVal pstrStrikePrice As String, _
                             ByVal pstrOptionType As String, _
                             ByVal pstrBuySellIndicator As String, _
                             ByVal pstrIntraDay As String, _
                             ByVal pstrGroup As String, _
                             ByVal pstrBookType As String, _
                             ByVal pstrAggregate As String, _
                             ByVal pstrStatus As String)

        SetSymbol = pstrSymbol
        SetSeries = pstrSeries
        If pstrExchangeId = "0" Then
            ctlSearchControl.selectedExchange = "ALL"
        Else
            ctlSearchControl.selectedExchange = gobjUtilityEMS.GetExchangeString(pstrExchangeId)
        End If
        If pstrMarketId = "0" Then
            ctlSearchControl.selectedMarket = "ALL"
        Else
            ctlSearchControl.selectedMarket = gobjUtilityEMS.GetMarketString(pstrMarketId)
        End If
        If pstrSegmentId = "0" Then
            ctlSearchControl.selectedSegment = "ALL"
        Else
            ctlSearchControl.selectedSegment = gobjUtilityEMS.GetSegmentString(pstrSegmentId)
        End If
        ctlSearchControl.SelectedSymbol = pstrSymbol
        ctlSearchControl.SelectedDisplayExpiryDate = ""
        ctlSearchControl.SelectedDisplayStrikePrice = ""
        ctlSearchControl.SelectedOptionType = ""
        If pstrExchangeId > 0 AndAlso pstrMarketId > 1 AndAlso pstrToken > 0 Then
            Dim objContract As Contract
            objContract = gobjUtilityScript.GetScript(pstrExchangeId, pstrToken, pstrMarketId)
            If Not objContract Is Nothing Then
                ctlSearchControl.SelectedDisplayExpiryDate = objContract.DisplayExpiryDate
                ctlSearchControl.SelectedOptionType = objContract.OptionType
                If objContract.DisplayStrikePrice <> "-0.01" AndAlso objContract.DisplayStrikePrice <> "-1" Then
                    ctlSearchControl.SelectedDisplayStrikePrice = objContract.DisplayStrikePrice
                End If
            End If
        End If
        ctlSearchControl.LoginDetails = gobjUtilityLoginDetails
        If pstrBackOfficeId Is Nothing OrElse pstrBackOfficeId.Trim.Length = 0 Then
            pstrBackOfficeId = ""
        End If
        ctlSearchControl.SelectedAccount = pstrBackOfficeId
        If pstrBackOfficeId.Trim.Length = 0 Then
            If LoginBackOfficeIdControl.BackOffice.AccountPrefix.Trim.Length > 0 Then
                ctlSearchControl.SelectedAccount = LoginBackOfficeIdControl.BackOffice.AccountPrefix
            End If
        Else
            pstrBackOfficeId = ctlSearchControl.SelectedAccount
        End If
        SetOrderBookValues(pstrBackOfficeId, pstrExchangeId, pstrMarketId, pstrSegmentId, pstrToken, pstrSymbol, pstrSeries, pstrInstrumentType, ctlSearchControl.SelectedDisplayExpiryDate, ctlSearchControl.SelectedStrikePrice, ctlSearchControl.SelectedOptionType, pstrBuySellIndicator, pstrIntraDay, pstrGroup, pstrBookType, pstrAggregate, pstrStatus, ctlSearchControl.SelectedLongExpiryDate, Nothing)

        If Me.chkShowCombinedBook.Checked Then
            SetTradeBookValues(pstrBackOfficeId, pstrExchangeId, pstrMarketId, pstrSegmentId, pstrToken, pstrSymbol, pstrSeries, pstrInstrumentType, ctlSearchControl.SelectedDisplayExpiryDate, ctlSearchControl.SelectedStrikePrice, ctlSearchControl.SelectedOptionType, pstrBuySellIndicator, pstrIntraDay, pstrGroup, pstrBookType, pstrAggregate, pstrStatus, ctlSearchControl.SelectedLongExpiryDate, Nothing)
        End If

        Me.Visible = True
        Application.DoEvents()
        ListOrder(False, False, "", "", "", "", "", "", Nothing)
    End Sub

    ''' <summary>
    ''' Key-map callback that resolves pstrName to a list column through the key-map controller and
    ''' returns a value from the inherited list. A mapped name uses the map's ActualColumnName, and
    ''' a blank one makes the method return Nothing. An unmapped name is used as the column itself,
    ''' and with no controller or a blank name nothing is read. Any exception is traced and the
    ''' result stays Nothing.
    ''' </summary>
    Public Function GetValue(ByVal pstrName As String) As Object Implements KeyMaps.IKeyMappedForm.GetValue
        Dim strColumn As String = ""
        GetValue = Nothing
        Dim blnReturnActColName As Boolean = False
        Try
            If Not pstrName Is Nothing AndAlso pstrName.Trim.Length > 0 Then
                If Not gobjKeyMapController Is Nothing Then
                    Dim objKeyMap As KeyMaps.FormColumnMap = CType(MyBase.GetValue(pstrName, ""), KeyMaps.FormColumnMap)
                    If Not objKeyMap Is Nothing Then
                        strColumn = objKeyMap.ActualColumnName
                        If strColumn.Trim.Length > 0 Then blnReturnActColName = True
                    Else
                        strColumn = pstrName
                        blnReturnActColName = True
                    End If
                End If
                If blnReturnActColName Then
                    Dim pstrExchange As String
                    Dim pstrMarket As String
                    Dim pstrMarketId As String
                    Dim pstrSegment As String
                    Dim pstrSegmentId As String
                    Dim pstrInstrumentName As String
                    Dim pstrToken As String
                    Dim pstrStrNo As String
                    Dim pstrStrTok As String

                    ' Special names are matched against the upper-cased key-map constants; any
                    ' other name returns the selected row's cell text.
                    Select Case pstrName.Trim.ToUpper

                        Case KeyMapConstants.EXCHANGE.ToUpper
                            pstrExchange = ctlInheritedList.GetSelectedValue(strColumn)
                            GetValue = gobjUtilityEMS.GetExchangeId(pstrExchange)

                        ' The market cell is turned into a segment id, and the market id then
                        ' comes from that segment plus the selected row's "Inst Type" cell. If no
                        ' segment id is found, the result stays Nothing.
                        Case KeyMapConstants.MARKET.ToUpper
                            pstrMarket = ctlInheritedList.GetSelectedValue(strColumn)
                            pstrSegmentId = gobjUtilityEMS.GetSegmentId(pstrMarket)
                            If Not String.IsNullOrWhiteSpace(pstrSegmentId) Then
                                pstrInstrumentName = ctlInheritedList.GetSelectedValue("Inst Type")
                                GetValue = gobjUtilityEMS.GetMarketIDBasedOnSegmentNInstrumentName(pstrSegmentId, pstrInstrumentName)
                            End If

                        Case KeyMapConstants.SEGMENT.ToUpper
                            pstrSegment = ctlInheritedList.GetSelectedValue(strColumn)
                            GetValue = gobjUtilityEMS.GetSegmentId(pstrSegment)

                        Case KeyMapConstants.TOKEN.ToUpper
                            pstrToken = ctlInheritedList.GetSelectedValue(strColumn)
                            GetValue = pstrToken

                        ' Builds a composite key by calling GetValue again for the token, exchange
                        ' id and market id and joining them with "^". For example, token 1234,
                        ' exchange 1 and market 2 give "1234^1^2". If any part is blank or
                        ' Nothing, the result stays Nothing.
                        Case KeyMapConstants.KEY
                            pstrStrTok = CType(GetValue(KeyMapConstants.TOKEN), String)
                            pstrStrNo = CType(GetValue(KeyMapConstants.EXCHANGE), String)
                            pstrMarketId = CType(GetValue(KeyMapConstants.MARKET), String)
                            If Not pstrStrTok Is Nothing AndAlso pstrStrTok.Trim.Length > 0 AndAlso _
                                Not pstrStrNo Is Nothing AndAlso pstrStrNo.Trim.Length > 0 AndAlso _
                                Not pstrMarketId Is Nothing AndAlso pstrMarketId.Trim.Length > 0 Then
                                GetValue = pstrStrTok & "^" & pstrStrNo & "^" & pstrMarketId
                            End If
                        ' Totals are read from the last list row, in the column whose index is
                        ' held in the field. An empty list gives 0, and a negative column index
                        ' gives an empty string. The pending-quantity and value cases below work
                        ' the same way.
                        Case KeyMapConstants.TOTALQTY
                            GetValue = 0
                            If ctlInheritedList.GetItemCount > 0 Then
                                If mintTotaQtyIndex >= 0 Then
                                    GetValue = ctlInheritedList.GetItemAt(ctlInheritedList.GetItemCount - 1, CInt(mintTotaQtyIndex))
                                Else
                                    GetValue = ""
                                End If
                            End If

                        Case KeyMapConstants.TOTALPENDINGQTY
                            GetValue = 0
                            If ctlInheritedList.GetItemCount > 0 Then
                                If mintTotalPenQtyColIndx >= 0 Then
                                    GetValue = ctlInheritedList.GetItemAt(ctlInheritedList.GetItemCount - 1, CInt(mintTotalPenQtyColIndx))
                                Else
                                    GetValue = ""
                                End If
                            End If

                        Case KeyMapConstants.TOTALVALUE
                            GetValue = 0
                            If ctlInheritedList.GetItemCount > 0 Then
                                If mintTotalValueIndex >= 0 Then
                                    GetValue = ctlInheritedList.GetItemAt(ctlInheritedList.GetItemCount - 1, CInt(mintTotalValueIndex))
                                Else
                                    GetValue = ""
                                End If
                            End If

                        Case Else
                            GetValue = ctlInheritedList.GetSelectedValue(strColumn)
                    End Select
                End If
            End If
        Catch ex As Exception
            Trace.WriteLine("Error in frmListOrders.GetValue : " & ex.Message)
        End Try
    End Function

#End Region

End Class
