' Hosts a vertical stack of cash and derivatives order-entry child controls, one per order leg,
' and coordinates them as a group. AddOrder and EditOrder build new children from OrderInfo
' objects or reuse existing ones. Each addition runs OnControlAdded, which wires the child's
' events back to this control, hands it the business logic and shared settings, and resizes this
' control and its parent to the total child height. The shared properties relay settings to the
' static properties of the child types, and OnControlRemoved copies the retained values back from
' them. With more than one leg, children are switched to amend mode and their SaveArbitrageOrder
' event validates every leg before saving any; back-office id and quantity edits in one leg are
' copied to the others.
Imports System.Text
Imports Utilities
Imports RecordSplitter

Namespace OrderEntry
Public Class BuySellControl
    Inherits UserControl

    ''' <summary>
    ''' Business layer object handed to each child control. It is set through BusinessLogic and
    ''' assigned again in OnControlAdded, so children added later also receive it.
    ''' </summary>
    Private mobjBusinessLogic As Utilities.BusinessLogic
    ''' <summary>
    ''' Reset to False on every child addition. SaveArbitrageOrder sets it to whether every leg
    ''' passed validation.
    ''' </summary>
    Private mblnValidatedAllOrders As Boolean

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Thsi property will be used to set, if the Client ID has to be retained..
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Property RETAIN_CLIENT() As Boolean
        Get
            Return mblnRETAIN_CLIENT
        End Get
        Set(ByVal value As Boolean)
            mblnRETAIN_CLIENT = value
            ' The value is written through to the static settings of both child types, so current
            ' and future children share it. OnControlRemoved writes the child type's value back
            ' through this property, so the value flows both ways.
            BuySellCashControl.RETAIN_CLIENT = mblnRETAIN_CLIENT
            BuySellFuturesControl.RETAIN_CLIENT = mblnRETAIN_CLIENT
        End Set
    End Property
    ''' <summary>
    ''' Shared backing field: one value for all instances of this control.
    ''' </summary>
    Private Shared mblnRETAIN_CLIENT As Boolean

    ''' <summary>
    ''' This property is used to check if Validations and Controls on Order Entry is to be done.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Property CONTROL_ON_ORDER_ENTRY() As Boolean
        Get
            Return mblnControlOnOrderEntry
        End Get
        Set(ByVal value As Boolean)
            mblnControlOnOrderEntry = value
            ' Written through to both child types in the same way as RETAIN_CLIENT. OnControlAdded
            ' also copies it into the child type when a leg is added.
            BuySellCashControl.CONTROL_ON_ORDER_ENTRY = mblnControlOnOrderEntry
            BuySellFuturesControl.CONTROL_ON_ORDER_ENTRY = mblnControlOnOrderEntry
        End Set
    End Property
    Private Shared mblnControlOnOrderEntry As Boolean

    ''' <summary>
    ''' This property is used when ALWAYS_USE_DEFAULT_EXCHANGE is set in Parameter file and.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Property ALWAYS_USE_DEFAULT_EXCHANGE() As Boolean
        Get
            Return mblnAlwaysUseDefaultExchange
        End Get
        Set(ByVal value As Boolean)
            mblnAlwaysUseDefaultExchange = value
            ' Relayed to both child types. Nothing else in this class reads it back.
            BuySellCashControl.ALWAYS_USE_DEFAULT_EXCHANGE = mblnAlwaysUseDefaultExchange
            BuySellFuturesControl.ALWAYS_USE_DEFAULT_EXCHANGE = mblnAlwaysUseDefaultExchange
        End Set
    End Property
    Private Shared mblnAlwaysUseDefaultExchange As Boolean
    ''' <summary>
    ''' This property is used when ALWAYS_USE_DEFAULT_EXCHANGE is set in Parameter file and.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Property DEFAULT_EXCHANGE() As String
        Get
            Return mstrDefaultExchange
        End Get
        Set(ByVal value As String)
            mstrDefaultExchange = value
            ' Relayed to both child types. Unlike RETAIN_CLIENT, it is not copied back when a
            ' child is removed.
            BuySellCashControl.DEFAULT_EXCHANGE = mstrDefaultExchange
            BuySellFuturesControl.DEFAULT_EXCHANGE = mstrDefaultExchange
        End Set
    End Property
    Private Shared mstrDefaultExchange As String

    Public Shared Property SEGMENTVALUES() As String
        Get
            Return mstrSegmentValue
        End Get
        Set(ByVal value As String)
            ' Nothing is stored as an empty string, so readers of the getter never see Nothing
            ' after a set. Only the cash child type receives the value.
            If value Is Nothing Then value = ""
            mstrSegmentValue = value
            BuySellCashControl.SEGMENT_VALUES = mstrSegmentValue
        End Set
    End Property
    Private Shared mstrSegmentValue As String
    ''' <summary>
    ''' This property can be used to retain the backoffice id.
    ''' </summary>
    Public Shared Property BACKOFFICE_ID_OF_PREVIOUS_ORDER() As String
        Get
            Return mstrBACKOFFICE_ID_OF_PREVIOUS_ORDER
        End Get
        Set(ByVal value As String)
            mstrBACKOFFICE_ID_OF_PREVIOUS_ORDER = value
            BuySellCashControl.BACKOFFICE_ID_OF_PREVIOUS_ORDER = mstrBACKOFFICE_ID_OF_PREVIOUS_ORDER
            BuySellFuturesControl.BACKOFFICE_ID_OF_PREVIOUS_ORDER = mstrBACKOFFICE_ID_OF_PREVIOUS_ORDER

        End Set
    End Property
    ''' <summary>
    ''' Starts as an empty string rather than Nothing. OnControlRemoved overwrites it with the child
    ''' type's value whenever a leg is removed.
    ''' </summary>
    Private Shared mstrBACKOFFICE_ID_OF_PREVIOUS_ORDER As String = ""
    ''' <summary>
    ''' This property is used to initialize the business layer object.
    ''' </summary>
    Public Property BusinessLogic() As Utilities.BusinessLogic
        Get
            Return mobjBusinessLogic
        End Get
        Set(ByVal value As Utilities.BusinessLogic)
            mobjBusinessLogic = value
            ' Only direct children whose exact runtime type is BuySellCashControl or
            ' BuySellFuturesControl receive the new object. The match uses GetType, so a derived
            ' type would be skipped.
            For Each objControl As Control In Me.Controls
                Select Case objControl.GetType
                    Case GetType(BuySellCashControl)
                        CType(objControl, BuySellCashControl).BusinessLogic = mobjBusinessLogic
                    Case GetType(BuySellFuturesControl)
                        CType(objControl, BuySellFuturesControl).BusinessLogic = mobjBusinessLogic
                End Select
            Next
        End Set
    End Property

    ''' <summary>
    ''' Raised with True by OnVisibleChanged each time this control becomes hidden.
    ''' </summary>
    Public Event OrderSent(ByVal pblnOrderSent As Boolean)
    ''' <summary>
    ''' Re-raised from any child's ForceFullOrderSent event through RaiseForceFullOrderSent.
    ''' </summary>
    Public Event ForceFullOrderSent(ByVal pstrMessage As String, ByVal pstrBuySellIndicator As String)

    ''' <summary>
    ''' Re-raised from any child's SetFocusToOrderBook event through HandleOrderBookFocus.
    ''' </summary>
    Public Event SetFocusToOrderBook()

#Region "Methods for setting and getting Order Details into Buy Sell Control"
    ''' <summary>
    ''' 09-Mar: 1 Order at a time.
    ''' </summary>
    ''' <param name="pobjOrderInfo"></param>
    ''' <remarks></remarks>
    Public Sub AddOrder(ByVal pobjOrderInfo As OrderInfo)
        ' Wraps the single order in a one-element list so both overloads share one path. A
        ' one-element list never sets the arbitrage flag.
        Dim larrOrd As ArrayList
        larrOrd = New ArrayList
        larrOrd.Add(pobjOrderInfo)
        AddOrder(larrOrd)
    End Sub
    ''' <summary>
    ''' 09-Mar: ArrayList of Order objects.
    ''' </summary>
    ''' <param name="pobjOrdersDetails"></param>
    ''' <remarks></remarks>
    Public Sub AddOrder(ByVal pobjOrdersDetails As ArrayList)
        Try
            Dim j As Integer
            ' When the number of children differs from the number of orders, every existing child
            ' is disposed. Disposing a child removes it from Controls, so the collection shrinks
            ' while the loop runs. Once j passes the end it is reset to 0, and the loop stops when
            ' Controls is empty. Example with three children: j=0 leaves two, j=1 leaves one, j=2
            ' is reset to 0 and leaves none.
            If Controls.Count <> pobjOrdersDetails.Count Then
                For j = 0 To Controls.Count - 1
                    If j > Controls.Count - 1 Then j = 0
                    If Controls.Item(j) IsNot Nothing Then Controls.Item(j).Dispose()
                    If Controls.Count = 0 Then Exit For
                Next
            End If

            ' An empty Tag marks a child as free for ActivateSpecificControl, which sets it to "Y"
            ' when the child takes an order. Clearing every Tag here makes every surviving child
            ' available again.
            For Each objCtrl As Control In Me.Controls
                objCtrl.Tag = ""
            Next

            Dim blnArbitrage As Boolean = False
            ' More than one order is treated as an arbitrage group. Each leg is then loaded with
            ' AddArbitrageOrder instead of AddOrder.
            If pobjOrdersDetails.Count > 1 Then
                blnArbitrage = True
            End If


            If pobjOrdersDetails IsNot Nothing Then
                For i As Integer = 0 To pobjOrdersDetails.Count - 1
                    Dim lobjOrd As OrderInfo
                    lobjOrd = pobjOrdersDetails.Item(i)
                    If lobjOrd IsNot Nothing Then
                        'Inner Try Catchg To Add,Activate Specific ial Control And Addd The Control
                        Dim objCtrl As Control
                        objCtrl = Nothing
                        Select Case lobjOrd.GetType
                            Case GetType(DerivativesOrderInfo)
                                'If A Futures BuySellControl Is Affordably Available In The Collection Then Raise It
                                'Else Add A BuySellCashControl
                                If Me.Controls.Count <> pobjOrdersDetails.Count Then
                                    objCtrl = New BuySellFuturesControl
                                    CType(objCtrl, BuySellFuturesControl).BusinessLogic = mobjBusinessLogic
                                    If blnArbitrage Then
                                        CType(objCtrl, BuySellFuturesControl).AddArbitrageOrder(CType(lobjOrd, DerivativesOrderInfo), "")
                                    Else
                                        ' A newly built single-leg child always gets False as the
                                        ' third argument. The reuse path passes True only when the
                                        ' child already holds an order with the same key.
                                        CType(objCtrl, BuySellFuturesControl).AddOrder(CType(lobjOrd, DerivativesOrderInfo), "", False)
                                    End If
                                Else
                                    ActivateSpecificControl(lobjOrd, "FNO", blnArbitrage)
                                End If
                            Case GetType(CashOrderInfo)
                                If Me.Controls.Count <> pobjOrdersDetails.Count Then
                                    objCtrl = New BuySellCashControl
                                    CType(objCtrl, BuySellCashControl).BusinessLogic = mobjBusinessLogic
                                    If blnArbitrage Then
                                        CType(objCtrl, BuySellCashControl).AddArbitrageOrder(CType(lobjOrd, CashOrderInfo), "")
                                    Else
                                        CType(objCtrl, BuySellCashControl).AddOrder(CType(lobjOrd, CashOrderInfo), "", False)
                                    End If
                                Else
                                    ActivateSpecificControl(lobjOrd, "CASH", blnArbitrage)
                                End If
                        End Select
                        ' Docking to the top stacks legs vertically. Adding the child runs
                        ' OnControlAdded, which wires its events and resizes this control.
                        If objCtrl IsNot Nothing Then
                            objCtrl.Dock = DockStyle.Top
                            Me.Controls.Add(objCtrl)
                            objCtrl = Nothing
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            ' Any exception is shown in a message box and then swallowed. Children added before
            ' the failure stay in place.
            CommonDialog.MyMessage.Show(ex.Message, gstrMyTitle, "BuySellControl", CommonDialog.CustomDialogIcons.Exclamation)
        End Try
    End Sub
    ''' <summary>
    ''' This runs through the collection and activates the required Order entry control then adds the order to it.
    ''' </summary>
    ''' <param name="lobjOrdDtls"></param>
    ''' <param name="lstrOrdCtl"></param>
    ''' <param name="lblnArbtageOrd"></param>
    ''' <remarks></remarks>
    Private Sub ActivateSpecificControl(ByVal lobjOrdDtls As OrderInfo, ByVal lstrOrdCtl As String, ByVal lblnArbtageOrd As Boolean)
        'Use Tag Property To find the control thats currently not being used.
        Dim blnControlActivated As Boolean = False
        ' First pass: finds the first child with an empty Tag whose exact type matches the
        ' requested kind ("FNO" or "CASH"). It makes that child visible, loads the order into it
        ' and marks it taken with "Y". Only that one child is used, because the loop exits
        ' straight afterwards.
        For Each objCtrl As Control In Me.Controls
            If objCtrl IsNot Nothing Then
                If objCtrl.Tag = "" Then    'Check whether the control has already been assigned an order
                    If lstrOrdCtl = "FNO" Then
                        If objCtrl.GetType Is GetType(BuySellFuturesControl) Then
                            CType(objCtrl, Control).Visible = True
                            ' If the child currently shows a different key, the order is loaded
                            ' with False. If the key matches and the order is not arbitrage, it is
                            ' loaded with True and setPriceNQty then applies the order's price and
                            ' quantity. Arbitrage legs call AddArbitrageOrder in both cases.
                            If (CType(objCtrl, BuySellFuturesControl).CurrentKey.Trim <> lobjOrdDtls.Key) Then
                                If lblnArbtageOrd Then
                                    CType(objCtrl, BuySellFuturesControl).AddArbitrageOrder(CType(lobjOrdDtls, DerivativesOrderInfo), "")
                                Else
                                    CType(objCtrl, BuySellFuturesControl).AddOrder(CType(lobjOrdDtls, DerivativesOrderInfo), "", False)
                                End If
                            Else
                                If lblnArbtageOrd Then
                                    CType(objCtrl, BuySellFuturesControl).AddArbitrageOrder(CType(lobjOrdDtls, DerivativesOrderInfo), "")
                                Else
                                    CType(objCtrl, BuySellFuturesControl).AddOrder(CType(lobjOrdDtls, DerivativesOrderInfo), "", True)
                                    CType(objCtrl, BuySellFuturesControl).setPriceNQty(lobjOrdDtls)
                                End If
                            End If
                            ' Marking the child "Y" stops later legs in the same AddOrder call
                            ' from landing on it.
                            objCtrl.Tag = "Y"
                            blnControlActivated = True
                            Exit For
                        End If
                    ElseIf lstrOrdCtl = "CASH" Then
                        If objCtrl.GetType Is GetType(BuySellCashControl) Then
                            CType(objCtrl, Control).Visible = True
                            If (CType(objCtrl, BuySellCashControl).CurrentKey.Trim <> lobjOrdDtls.Key) Then
                                If lblnArbtageOrd Then
                                    CType(objCtrl, BuySellCashControl).AddArbitrageOrder(CType(lobjOrdDtls, CashOrderInfo), "")
                                Else
                                    CType(objCtrl, BuySellCashControl).AddOrder(CType(lobjOrdDtls, CashOrderInfo), "", False)
                                End If
                            Else
                                If lblnArbtageOrd Then
                                    CType(objCtrl, BuySellCashControl).AddArbitrageOrder(CType(lobjOrdDtls, CashOrderInfo), "")
                                Else
                                    CType(objCtrl, BuySellCashControl).AddOrder(CType(lobjOrdDtls, CashOrderInfo), "", True)
                                    CType(objCtrl, BuySellCashControl).setPriceNQty(lobjOrdDtls)
                                End If
                            End If
                            objCtrl.Tag = "Y"
                            blnControlActivated = True
                            Exit For
                        End If
                    End If
                End If
            End If
        Next

        ' Second pass, run only when no free child of the right type exists. The first free child
        ' of the other type is disposed and replaced with a new child of the requested type,
        ' loaded and marked "Y". The method exits right after this one replacement. If no free
        ' child exists at all, this order is not loaded anywhere.
        If blnControlActivated = False Then
            For Each objCtrl As Control In Me.Controls
                If lstrOrdCtl = "CASH" Then
                    If objCtrl.Tag = "" AndAlso objCtrl.GetType IsNot GetType(BuySellCashControl) Then
                        objCtrl.Dispose()
                        Dim objCashBs As BuySellCashControl
                        objCashBs = New BuySellCashControl
                        objCashBs.BusinessLogic = mobjBusinessLogic
                        If lblnArbtageOrd Then  'Arbitrage Call
                            objCashBs.AddArbitrageOrder(CType(lobjOrdDtls, CashOrderInfo), "")
                        Else    'Non Arbitrage call
                            objCashBs.AddOrder(CType(lobjOrdDtls, CashOrderInfo), "", False)
                        End If
                        ' Marked as taken so the next leg in the same AddOrder call skips it. The
                        ' Add below then runs OnControlAdded.
                        objCashBs.Tag = "Y"
                        objCashBs.Dock = DockStyle.Top
                        Me.Controls.Add(objCashBs)
                        objCashBs = Nothing
                        Exit Sub
                    End If

                ElseIf lstrOrdCtl = "FNO" Then
                    If objCtrl.Tag = "" AndAlso objCtrl.GetType IsNot GetType(BuySellFuturesControl) Then
                        objCtrl.Dispose()
                        Dim objFutBs As BuySellFuturesControl
                        objFutBs = New BuySellFuturesControl
                        objFutBs.BusinessLogic = mobjBusinessLogic
                        If lblnArbtageOrd Then  'Arbitrage Call
                            objFutBs.AddArbitrageOrder(CType(lobjOrdDtls, DerivativesOrderInfo), "")
                        Else    'Non Arbitrage call
                            objFutBs.AddOrder(CType(lobjOrdDtls, DerivativesOrderInfo), "", False)
                        End If
                        objFutBs.Tag = "Y"
                        objFutBs.Dock = DockStyle.Top
                        Me.Controls.Add(objFutBs)
                        objFutBs = Nothing
                        Exit Sub
                    End If
                End If

            Next
        End If

    End Sub


    ''' <summary>
    ''' Form a Key based on the current values in the control
    ''' </summary>
    ''' <returns>Key</returns>
    ''' <remarks></remarks>
    Public Function CurrentKey() As String
        ' Builds a composite key from the children in Controls order. A cash child adds its key
        ' followed by "|", a futures child adds its key alone, and every child of any type is
        ' followed by "~". The final character is then dropped. Example: a cash child with key A
        ' then a futures child with key B gives "A|~B~", trimmed to "A|~B". With no children the
        ' result is empty.
        Dim objCurrentKey As New StringBuilder

        For Each objCtrl As Control In Me.Controls
            If objCtrl IsNot Nothing AndAlso objCtrl.GetType Is GetType(BuySellCashControl) Then
                objCurrentKey.Append(CType(objCtrl, BuySellCashControl).CurrentKey)
                objCurrentKey.Append("|")
            End If
            If objCtrl IsNot Nothing AndAlso objCtrl.GetType Is GetType(BuySellFuturesControl) Then
                objCurrentKey.Append(CType(objCtrl, BuySellFuturesControl).CurrentKey)
            End If
            objCurrentKey.Append("~")
        Next

        If objCurrentKey.Length > 0 Then
            objCurrentKey.Remove(objCurrentKey.Length - 1, 1)
        End If
        Return objCurrentKey.ToString
    End Function


    Public Sub SetFocusOnControl()
        ' Asks each child of the two order types, in Controls order, to set its own focus. Any
        ' exception ends the loop and is ignored.
        Try
            For Each objCtrl As Control In Me.Controls
                If objCtrl IsNot Nothing AndAlso objCtrl.GetType Is GetType(BuySellCashControl) Then
                    CType(objCtrl, BuySellCashControl).setFocusOnControl()
                End If
                If objCtrl IsNot Nothing AndAlso objCtrl.GetType Is GetType(BuySellFuturesControl) Then
                    CType(objCtrl, BuySellFuturesControl).setFocusOnControl()
                End If
            Next

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' 16-June: New Method added to edit the order 
    ''' </summary>
    ''' <param name="pobjOrderInfo"></param>
    ''' <remarks></remarks>
    Public Sub EditOrder(ByVal pobjOrderInfo As OrderInfo)
        Try
            Dim j As Integer
            ' Unlike AddOrder, this disposes every child unconditionally. It uses the same
            ' shrinking-collection loop, and any failure on a single child is ignored so the loop
            ' continues.
            For j = 0 To Controls.Count - 1
                If j > Controls.Count - 1 Then j = 0
                Try
                    If Controls.Item(j) IsNot Nothing AndAlso Not Controls.Item(j).IsDisposed Then Controls.Item(j).Dispose()
                Catch ex As Exception
                End Try
                If Controls.Count = 0 Then Exit For
            Next
            ' Only the exact types CashOrderInfo and DerivativesOrderInfo are handled; any other
            ' type leaves the control empty. BusinessLogic is not set on the new child here, but
            ' OnControlAdded assigns it during Controls.Add.
            If pobjOrderInfo.GetType Is GetType(CashOrderInfo) Then
                Dim objCashBs As BuySellCashControl
                objCashBs = New BuySellCashControl
                objCashBs.EditOrder(CType(pobjOrderInfo, CashOrderInfo), "")
                objCashBs.Dock = DockStyle.Top
                Me.Controls.Add(objCashBs)
                ' Making the control visible and focusing it sends focus on to the new child
                ' through OnGotFocus.
                Me.Visible = True
                Me.Focus()
            ElseIf pobjOrderInfo.GetType Is GetType(DerivativesOrderInfo) Then
                Dim objFutBs As BuySellFuturesControl
                objFutBs = New BuySellFuturesControl
                objFutBs.EditOrder(CType(pobjOrderInfo, DerivativesOrderInfo), "")
                objFutBs.Dock = DockStyle.Top
                Me.Controls.Add(objFutBs)
                Me.Visible = True
                Me.Focus()
            End If

        Catch ex As Exception
            CommonDialog.MyMessage.Show(ex.Message, gstrMyTitle, "BuySellControl", CommonDialog.CustomDialogIcons.Exclamation)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' the method is used to Save the orders placed by the user
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SendOrder()
        ' Saves each child in Controls order without validating the other legs first.
        ' SaveArbitrageOrder, by contrast, validates every leg before saving any.
        For Each objCtrl As Control In Me.Controls
            If objCtrl.GetType Is GetType(BuySellCashControl) Then
                CType(objCtrl, BuySellCashControl).SaveOrder()
            ElseIf objCtrl.GetType Is GetType(BuySellFuturesControl) Then
                CType(objCtrl, BuySellFuturesControl).SaveOrder()
            End If
        Next
    End Sub
  
    ''' <summary>
    ''' Attached in OnControlAdded to each child's ReturnOrderValues event, so values reported by
    ''' any leg are passed out unchanged through ReturnOrderValues.
    ''' </summary>
    Public Event OnOrderAdded(ByVal pstrOrdValues() As String)
    Public Sub ReturnOrderValues(ByVal pstrOrdValues() As String)
        RaiseEvent OnOrderAdded(pstrOrdValues)
    End Sub
    Public Sub ClearControls()
        ' Runs backwards because each Dispose removes that child from Controls. Working from the
        ' end keeps the remaining indexes valid.
        For i As Integer = Me.Controls.Count - 1 To 0 Step -1
            Me.Controls.Item(i).Dispose()
        Next
    End Sub


    Protected Overrides Sub OnControlAdded(ByVal e As System.Windows.Forms.ControlEventArgs)
        Dim intHeight As Integer
        Dim intCount As Integer = 0
        ' Adding any leg clears an earlier all-legs-valid result.
        mblnValidatedAllOrders = False

        ' Counts children of the two order-entry types. A count above one means an arbitrage
        ' group.
        For Each objControl As Control In Me.Controls
            Select Case objControl.GetType
                Case GetType(BuySellCashControl)
                    intCount += 1
                Case GetType(BuySellFuturesControl)
                    intCount += 1
            End Select
        Next

        ' Each handler is removed before it is added. This method runs on every addition and walks
        ' all children, so without the removal a child present earlier would be subscribed several
        ' times.
        For Each objCtrl As Control In Me.Controls
            Select Case objCtrl.GetType
                Case GetType(BuySellCashControl)
                    RemoveHandler CType(objCtrl, BuySellCashControl).BackOfficeIdChanged, AddressOf BackOfficeIdChanged
                    AddHandler CType(objCtrl, BuySellCashControl).BackOfficeIdChanged, AddressOf BackOfficeIdChanged
                    RemoveHandler CType(objCtrl, BuySellCashControl).QuantityChanged, AddressOf QuantityChanged
                    AddHandler CType(objCtrl, BuySellCashControl).QuantityChanged, AddressOf QuantityChanged
                    RemoveHandler CType(objCtrl, BuySellCashControl).ReturnOrderValues, AddressOf ReturnOrderValues
                    AddHandler CType(objCtrl, BuySellCashControl).ReturnOrderValues, AddressOf ReturnOrderValues
                    RemoveHandler CType(objCtrl, BuySellCashControl).ForceFullOrderSent, AddressOf Me.RaiseForceFullOrderSent
                    AddHandler CType(objCtrl, BuySellCashControl).ForceFullOrderSent, AddressOf Me.RaiseForceFullOrderSent
                    RemoveHandler CType(objCtrl, BuySellCashControl).SetFocusToOrderBook, AddressOf Me.HandleOrderBookFocus
                    AddHandler CType(objCtrl, BuySellCashControl).SetFocusToOrderBook, AddressOf Me.HandleOrderBookFocus
                Case GetType(BuySellFuturesControl)
                    RemoveHandler CType(objCtrl, BuySellFuturesControl).BackOfficeIdChanged, AddressOf BackOfficeIdChanged
                    AddHandler CType(objCtrl, BuySellFuturesControl).BackOfficeIdChanged, AddressOf BackOfficeIdChanged
                    RemoveHandler CType(objCtrl, BuySellFuturesControl).QuantityChanged, AddressOf QuantityChanged
                    AddHandler CType(objCtrl, BuySellFuturesControl).QuantityChanged, AddressOf QuantityChanged
                    RemoveHandler CType(objCtrl, BuySellFuturesControl).ReturnOrderValues, AddressOf ReturnOrderValues
                    AddHandler CType(objCtrl, BuySellFuturesControl).ReturnOrderValues, AddressOf ReturnOrderValues
                    RemoveHandler CType(objCtrl, BuySellFuturesControl).ForceFullOrderSent, AddressOf Me.RaiseForceFullOrderSent
                    AddHandler CType(objCtrl, BuySellFuturesControl).ForceFullOrderSent, AddressOf Me.RaiseForceFullOrderSent
                    RemoveHandler CType(objCtrl, BuySellFuturesControl).SetFocusToOrderBook, AddressOf Me.HandleOrderBookFocus
                    AddHandler CType(objCtrl, BuySellFuturesControl).SetFocusToOrderBook, AddressOf Me.HandleOrderBookFocus
            End Select
        Next
        ' Sums the heights of all children, of any type, to size this control and its parent.
        For Each objCtrl As Control In Me.Controls
            intHeight += objCtrl.Height

            Select Case objCtrl.GetType
                Case GetType(BuySellCashControl)
                    CType(objCtrl, BuySellCashControl).BusinessLogic = mobjBusinessLogic
                    RemoveHandler CType(objCtrl, BuySellCashControl).SaveArbitrageOrder, AddressOf SaveArbitrageOrder
                    ' With two or more legs, the child's SaveArbitrageOrder event is routed here
                    ' and its order is set to Amend. With a single leg the handler stays detached.
                    If intCount > 1 Then
                        AddHandler CType(objCtrl, BuySellCashControl).SaveArbitrageOrder, AddressOf SaveArbitrageOrder
                        CType(objCtrl, BuySellCashControl).OrderInfo.Mode = OrderMode.Amend
                    End If
                    ' Copies this control's shared settings into the child type's static
                    ' properties, so the child type sees the current values.
                    BuySellCashControl.RETAIN_CLIENT = RETAIN_CLIENT
                    BuySellCashControl.BACKOFFICE_ID_OF_PREVIOUS_ORDER = BACKOFFICE_ID_OF_PREVIOUS_ORDER
                    BuySellCashControl.CONTROL_ON_ORDER_ENTRY = CONTROL_ON_ORDER_ENTRY
                Case GetType(BuySellFuturesControl)
                    CType(objCtrl, BuySellFuturesControl).BusinessLogic = mobjBusinessLogic
                    RemoveHandler CType(objCtrl, BuySellFuturesControl).SaveArbitrageOrder, AddressOf SaveArbitrageOrder
                    If intCount > 1 Then
                        AddHandler CType(objCtrl, BuySellFuturesControl).SaveArbitrageOrder, AddressOf SaveArbitrageOrder
                        CType(objCtrl, BuySellFuturesControl).OrderInfo.Mode = OrderMode.Amend
                    End If
                    BuySellFuturesControl.RETAIN_CLIENT = RETAIN_CLIENT
                    BuySellFuturesControl.BACKOFFICE_ID_OF_PREVIOUS_ORDER = BACKOFFICE_ID_OF_PREVIOUS_ORDER
                    BuySellFuturesControl.CONTROL_ON_ORDER_ENTRY = CONTROL_ON_ORDER_ENTRY

            End Select
            ' Every child is cast to BuySellControlBase. Any child that does not derive from it
            ' makes this cast throw.
            RemoveHandler CType(objCtrl, BuySellControlBase).AddBuySellControl, AddressOf AddBuySellControl
            RemoveHandler CType(objCtrl, BuySellControlBase).RemoveBuySellControl, AddressOf RemoveBuySellControl

            AddHandler CType(objCtrl, BuySellControlBase).AddBuySellControl, AddressOf AddBuySellControl
            AddHandler CType(objCtrl, BuySellControlBase).RemoveBuySellControl, AddressOf RemoveBuySellControl

            ' Reassigns the child's Parent to this control, the container it was just added to.
            objCtrl.Parent = Me
        Next
        Me.Height = intHeight
        ' Parent must not be Nothing here, because its height is set to match the stack of legs.
        Me.Parent.Height = intHeight
        ' The base class raises ControlAdded only after the wiring and resizing above are
        ' complete.
        MyBase.OnControlAdded(e)
    End Sub

    Protected Overrides Sub OnControlRemoved(ByVal e As System.Windows.Forms.ControlEventArgs)
        ' Before the child leaves, the client-retention flag and previous back-office id are read
        ' back from the removed child's type. A value changed inside a leg therefore survives, and
        ' assigning through the properties also pushes it to the other child type.
        If e IsNot Nothing AndAlso e.Control IsNot Nothing Then
            ' Retain Previous values
            If e.Control.GetType Is GetType(BuySellCashControl) Then
                RETAIN_CLIENT = BuySellCashControl.RETAIN_CLIENT
                BACKOFFICE_ID_OF_PREVIOUS_ORDER = BuySellCashControl.BACKOFFICE_ID_OF_PREVIOUS_ORDER
            ElseIf e.Control.GetType Is GetType(BuySellFuturesControl) Then
                RETAIN_CLIENT = BuySellFuturesControl.RETAIN_CLIENT
                BACKOFFICE_ID_OF_PREVIOUS_ORDER = BuySellFuturesControl.BACKOFFICE_ID_OF_PREVIOUS_ORDER
            End If
        End If

        ' Recomputes the height from the children that remain.
        Dim intHeight As Integer
        For Each objCtrl As Control In Me.Controls
            intHeight += objCtrl.Height
        Next
        Me.Height = intHeight
        Me.Parent.Height = intHeight
        MyBase.OnControlRemoved(e)
    End Sub

    Private Sub SaveArbitrageOrder(ByVal KeyPressed As Windows.Forms.Keys)
        ' Handler for a child's SaveArbitrageOrder event. It validates legs in Controls order and
        ' stops at the first failure. Only if every leg passed does it save each leg. blnValid
        ' starts True, so with no order-type children the check passes. The pressed key argument
        ' does not affect the outcome.
        Dim blnValid As Boolean = True
        For Each objCtrl As Control In Me.Controls
            If objCtrl.GetType Is GetType(BuySellCashControl) Then
                blnValid = CType(objCtrl, BuySellCashControl).ValidateOrder()
            ElseIf objCtrl.GetType Is GetType(BuySellFuturesControl) Then
                blnValid = CType(objCtrl, BuySellFuturesControl).ValidateOrder()
            End If
            If Not blnValid Then
                Exit For
            End If
        Next
        mblnValidatedAllOrders = blnValid
        If mblnValidatedAllOrders Then
            For Each objCtrl As Control In Me.Controls
                If objCtrl.GetType Is GetType(BuySellFuturesControl) Then
                    blnValid = CType(objCtrl, BuySellFuturesControl).SaveOrder()
                ElseIf objCtrl.GetType Is GetType(BuySellCashControl) Then
                    blnValid = CType(objCtrl, BuySellCashControl).SaveOrder()
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Sending the Arbitrage Order to the Server
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SendArbitrageOrder()
        ' Combines all legs into one name/value request. Each field name gets the leg's index in
        ' Controls appended; for example, name N from the child at index 1 becomes "N1".
        Dim iitem As Integer = 0

        Dim htData As New Hashtable()
        For Each objCtrl As Control In Me.Controls
            Dim lstrNames() As String = Nothing
            Dim lstrValues() As String = Nothing
            If objCtrl.GetType Is GetType(BuySellCashControl) Then
                lstrNames = CType(CType(objCtrl, BuySellCashControl).OrderInfo, CashOrderEntry).GetNames()
                lstrValues = CType(CType(objCtrl, BuySellCashControl).OrderInfo, CashOrderEntry).GetValues()
            ElseIf objCtrl.GetType Is GetType(BuySellFuturesControl) Then
                lstrNames = CType(CType(objCtrl, BuySellFuturesControl).OrderInfo, DerivativesOrderEntry).GetNames()
                lstrValues = CType(CType(objCtrl, BuySellFuturesControl).OrderInfo, DerivativesOrderEntry).GetValues()
            End If
            If Not lstrNames Is Nothing AndAlso Not lstrValues Is Nothing AndAlso lstrNames.Length > 0 AndAlso lstrValues.Length > 0 Then
                Dim ilngCount As Integer = lstrNames.Length
                For iitem2 As Integer = 0 To ilngCount - 1
                    ' Blank or Nothing names are skipped. Hashtable.Add throws if the same
                    ' suffixed name appears twice.
                    If lstrNames(iitem2) IsNot Nothing AndAlso lstrNames(iitem2).Trim <> "" Then
                        htData.Add(lstrNames(iitem2) & iitem, lstrValues(iitem2))
                    End If
                Next
            End If
            ' The index advances for every child, including children that are neither order type.
            iitem = iitem + 1
        Next

        ' VB array bounds are inclusive, so each array has Count + 4 slots. The last four stay
        ' Nothing after the copy.
        Dim lstrKeys(htData.Count + 3) As String
        Dim lstrValue(htData.Count + 3) As String

        ' A Hashtable's Keys and Values enumerate in the same order, so lstrKeys(i) pairs with
        ' lstrValue(i).
        htData.Keys.CopyTo(lstrKeys, 0)
        htData.Values.CopyTo(lstrValue, 0)
        Dim pstrData As String = GetDataFromServer(Constants.Orders.SERVLET_NAME_ARBITRAGE_ORDER_ENTRY, lstrKeys, lstrValue, False, Nothing, False, "")

        Dim objRH As RecordHelper = New RecordHelper(pstrData)
        ' Field (0,0) of the reply is converted to a number, and conversion throws if it is not
        ' numeric. A value above zero means field (0,1) holds a message to show. Otherwise the
        ' control hides, which raises OrderSent(True) through OnVisibleChanged.
        If Convert.ToInt16(objRH.getField(0, 0)) > 0 Then
            pstrData = objRH.getField(0, 1)
            CommonDialog.MyMessage.Show(pstrData, gstrMyTitle, "BuySellControl", CommonDialog.CustomDialogIcons.Exclamation)
        Else
            Me.Hide()
        End If

    End Sub

    Public Function GetOrdersInfo() As OrderInfoCollection
        ' Collects the OrderInfo of each child of the two order types, in Controls order. Other
        ' children are skipped, and the result is empty when there are no legs.
        Dim objOrders As New OrderInfoCollection
        Dim lobjOrd As OrderInfo
        For Each objCtrl As Control In Me.Controls
            If objCtrl.GetType Is GetType(BuySellCashControl) Then
                lobjOrd = CType(objCtrl, BuySellCashControl).OrderInfo
                objOrders.Add(lobjOrd)
            ElseIf objCtrl.GetType Is GetType(BuySellFuturesControl) Then
                lobjOrd = CType(objCtrl, BuySellFuturesControl).OrderInfo
                objOrders.Add(lobjOrd)
            End If
        Next
        Return objOrders
    End Function

    Protected Overrides Sub OnVisibleChanged(ByVal e As System.EventArgs)
        ' Every transition to hidden raises OrderSent(True), whatever caused the hide.
        If Not Me.Visible Then
            RaiseEvent OrderSent(True)
        End If
        MyBase.OnVisibleChanged(e)
    End Sub

#Region "Code added for adding new BuySell Control when it is raised form the BuySell Base Control"
    Public Sub AddBuySellControl(ByVal pintControltype As Integer)
        ' Attached in OnControlAdded to each child's AddBuySellControl event. Type 1 creates an
        ' empty cash leg and type 2 an empty derivatives leg, each defaulted to buy and loaded as
        ' an arbitrage leg. Any other value adds nothing.
        Dim objNewControl As Control = Nothing
        'pintControltype - 1 - Cash Control
        '                 - 2 - Derivative Control
        If pintControltype = 1 Then
            Dim lobjOrdDtls As CashOrderInfo
            lobjOrdDtls = New CashOrderInfo
            objNewControl = New BuySellCashControl

            lobjOrdDtls.BuySellIndicator = Constants.General.BUY
            CType(objNewControl, BuySellCashControl).BusinessLogic = mobjBusinessLogic
            CType(objNewControl, BuySellCashControl).AddArbitrageOrder(lobjOrdDtls, "")

        ElseIf pintControltype = 2 Then
            Dim lobjOrdDtls As DerivativesOrderInfo
            lobjOrdDtls = New DerivativesOrderInfo
            objNewControl = New BuySellFuturesControl

            lobjOrdDtls.BuySellIndicator = Constants.General.BUY
            CType(objNewControl, BuySellFuturesControl).BusinessLogic = mobjBusinessLogic
            CType(objNewControl, BuySellFuturesControl).AddArbitrageOrder(lobjOrdDtls, "")
        End If

        If pintControltype = 1 OrElse pintControltype = 2 Then
            If Not objNewControl Is Nothing Then
                objNewControl.Dock = DockStyle.Top
                ' Adding the leg runs OnControlAdded, which now counts more than one leg and
                ' switches every leg to Amend with the arbitrage save handler.
                Me.Controls.Add(objNewControl)
            End If
        End If

    End Sub

    Public Sub RemoveBuySellControl(ByRef pobjControl As Control)
        ' Counts the legs before removal, to detect the drop from two legs to one.
        Dim pControlCount As Integer = 0
        For Each objCtrl As Control In Me.Controls
            If objCtrl.GetType Is GetType(BuySellCashControl) Then
                pControlCount += 1
            ElseIf objCtrl.GetType Is GetType(BuySellFuturesControl) Then
                pControlCount += 1
            End If
        Next
        ' Children are copied to an array first, so removing one does not disturb the iteration.
        Dim arrCtrls(Me.Controls.Count - 1) As Control
        Me.Controls.CopyTo(arrCtrls, 0)
        For Each objCtrl As Control In arrCtrls
            ' With exactly two legs, removing one leaves a single order. Every leg is therefore
            ' returned to Save mode and detached from SaveArbitrageOrder.
            If pControlCount = 2 Then
                If objCtrl.GetType Is GetType(BuySellCashControl) Then
                    CType(objCtrl, BuySellCashControl).OrderInfo.Mode = OrderMode.Save
                    RemoveHandler CType(objCtrl, BuySellCashControl).SaveArbitrageOrder, AddressOf SaveArbitrageOrder
                ElseIf objCtrl.GetType Is GetType(BuySellFuturesControl) Then
                    CType(objCtrl, BuySellFuturesControl).OrderInfo.Mode = OrderMode.Save
                    RemoveHandler CType(objCtrl, BuySellFuturesControl).SaveArbitrageOrder, AddressOf SaveArbitrageOrder
                End If
            End If
            ' The target is found by comparing hash codes of window handles. Reading Handle
            ' creates a handle if the control has none yet.
            If pobjControl.Handle.GetHashCode = objCtrl.Handle.GetHashCode Then
                Me.Controls.Remove(pobjControl)
            End If
        Next
    End Sub

    Public Sub BackOfficeIdChanged(ByRef pobjBuySellControl As BuySellControlBase, ByVal pstrBackOfficeId As String)
        ' Copies a back-office id edited in one leg to every other leg of the two order types. The
        ' sender is skipped by matching handle hash codes, and a Nothing sender does nothing.
        If pobjBuySellControl IsNot Nothing Then
            For Each objCtrl As Control In Me.Controls
                If objCtrl.GetType Is GetType(BuySellCashControl) Then
                    If pobjBuySellControl.Handle.GetHashCode <> objCtrl.Handle.GetHashCode Then
                        CType(objCtrl, IBuySellControl).ReceiveBackOfficeIdChange(pstrBackOfficeId)
                    End If
                ElseIf objCtrl.GetType Is GetType(BuySellFuturesControl) Then
                    If pobjBuySellControl.Handle.GetHashCode <> objCtrl.Handle.GetHashCode Then
                        CType(objCtrl, IBuySellControl).ReceiveBackOfficeIdChange(pstrBackOfficeId)
                    End If
                End If
            Next
        End If
    End Sub
    Public Sub QuantityChanged(ByRef pobjBuySellControl As BuySellControlBase, ByVal pstrQuantity As String)
        ' Works the same way as BackOfficeIdChanged, but forwards a quantity edit to every other
        ' leg.
        If pobjBuySellControl IsNot Nothing Then
            For Each objCtrl As Control In Me.Controls
                If objCtrl.GetType Is GetType(BuySellCashControl) Then
                    If pobjBuySellControl.Handle.GetHashCode <> objCtrl.Handle.GetHashCode Then
                        CType(objCtrl, IBuySellControl).ReceiveQuantityChange(pstrQuantity)
                    End If
                ElseIf objCtrl.GetType Is GetType(BuySellFuturesControl) Then
                    If pobjBuySellControl.Handle.GetHashCode <> objCtrl.Handle.GetHashCode Then
                        CType(objCtrl, IBuySellControl).ReceiveQuantityChange(pstrQuantity)
                    End If
                End If
            Next
        End If
    End Sub

#End Region

    Protected Overrides Sub OnGotFocus(ByVal e As System.EventArgs)
        ' Focus goes straight to the first child, if there is one.
        If Me.Controls.Count > 0 Then
            Me.Controls.Item(0).Focus()
        End If
    End Sub
    ''' <summary>
    ''' Used to Raise ForceFullOrderSent Event
    ''' </summary>
    ''' <param name="pstrMessage"></param>
    ''' <remarks></remarks>
    Private Sub RaiseForceFullOrderSent(ByVal pstrMessage As String, ByVal pstrBuySellIndicator As String)
        ' Lets the owner of this control receive the ForceFullOrderSent event raised by any child
        ' leg.
        RaiseEvent ForceFullOrderSent(pstrMessage, pstrBuySellIndicator)
    End Sub
    Private Sub HandleOrderBookFocus()
        ' Passes a child's request to focus the order book up to this control's owner.
        RaiseEvent SetFocusToOrderBook()
    End Sub

End Class
End Namespace
