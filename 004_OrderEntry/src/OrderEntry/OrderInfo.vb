' OrderInfo holds one order's fields, mostly as strings, and cleans each value as it is set.
' Setters turn Nothing into an empty string and trim the value. Exchange, market, side, retention
' and book-type codes are translated into display strings through the General constants and
' gobjUtilityEMS. Key is rebuilt on every read from Token and the stored exchange and market, so
' it reflects whatever those were last set to. OrderInfoCollection is a CollectionBase list of
' OrderInfo with bounds-checked index access. ValidateTransactionPwd opens a lock dialog when no
' transaction password is held yet.
Imports OrderEntry.Constants

Namespace OrderEntry
''' <summary>
''' Callers read back the normalized forms, not what they assigned: a recognised exchange or market
''' code comes back as its display string.
''' </summary>
Public Class OrderInfo

    ''' <summary>
    ''' Ids of order fields that validation reports beyond the leg's own field ids; Price (90)
    ''' makes the derivatives leg ask about an order above the maximum value.
    ''' </summary>
    Public Enum AddOrderPropertyId
        Price = 90
    End Enum

    Private mintMode As Integer
    ''' <summary>
    ''' Key is built only while this is above zero, so a token of 0 or less makes Key an empty
    ''' string.
    ''' </summary>
    Private mlngToken As Long
    Private mstrBuySellIndicator As String = ""
    Private mstrExchange As String = ""
    Private mstrMarket As String = ""
    Private mstrVolume As String = ""
    Private mstrVolumeRemaining As String = ""
    Private mstrDisclosedVolume As String = ""
    Private mstrPrice As String = ""
    Private mstrTriggerPrice As String = ""
    Private mstrBackOfficeId As String = ""
    Private mstrUserId As String = ""
    Private mstrLoginId As String = ""
    Private mstrOrderType As String = ""
    Private mstrBookType As String = ""
    Private mstrKey As String = ""
    ''' <summary>
    ''' Unlike the other strings this has no initializer, so MWLegID returns Nothing until it is
    ''' assigned, and its setter stores Nothing unchanged.
    ''' </summary>
    Private mstrMWLegID As String
    Private mstrOrderRetentionStatus As String = ""
    Private mblnImmediateOrCancel As Boolean
    Private mstrOrderId As String = ""
    Private mstrOrderNumber As String = ""
    Private mstrRowState As String = ""
    Private mstrTransactionCode As String = "" 'sucessful or unsucessful
    Private mstrSource As String = "" 'Retail or deal or  IP.
    Private mblnUsedForBulkOrders As Boolean = False    '-- To be used for Bulk Orders

    Public Property Mode() As Integer
        Get
            Return mintMode
        End Get
        Set(ByVal Value As Integer)
            mintMode = Value
        End Set
    End Property

    Public Property Token() As Long
        Get
            Return mlngToken
        End Get
        Set(ByVal Value As Long)
            mlngToken = Value
        End Set
    End Property
    '-- To be used for Bulk Orders
    Public Property UsedForBulkOrders() As Boolean
        Get
            Return mblnUsedForBulkOrders
        End Get
        Set(ByVal Value As Boolean)
            mblnUsedForBulkOrders = Value
        End Set
    End Property
    Public Property BuySellIndicator() As String
        Get
            Return mstrBuySellIndicator
        End Get
        Set(ByVal Value As String)

            ' The value is trimmed before matching, so " B " and "B" behave the same; text that
            ' matches neither the buy nor the sell code, including an already translated value, is
            ' stored trimmed.
            If Value Is Nothing Then
                Value = ""
            End If

            If Value.Trim() = General.BUY_VALUE Then
                mstrBuySellIndicator = General.BUY
            ElseIf Value.Trim() = General.SELL_VALUE Then
                mstrBuySellIndicator = General.SELL
            Else
                mstrBuySellIndicator = Value.Trim
            End If

        End Set
    End Property

    ''' <summary>
    ''' Destination and Exchange write the same field, so whichever is set last wins. Value must not
    ''' be Nothing, because the later branches call Trim on it. The first four codes are compared
    ''' untrimmed, so a padded BSE code falls through to the Else branch and is stored with its
    ''' padding.
    ''' </summary>
    Public Property Destination() As String
        Get
            Return mstrExchange
        End Get
        Set(ByVal Value As String)

            If Value = General.EX_BSE_VALUE Then
                mstrExchange = gobjUtilityEMS.GetExchangeString(General.EX_BSE_VALUE)
            ElseIf Value = General.EX_NSE_VALUE Then
                mstrExchange = gobjUtilityEMS.GetExchangeString(General.EX_NSE_VALUE)
            ElseIf Value = General.EX_NCDEX_VALUE Then
                mstrExchange = gobjUtilityEMS.GetExchangeString(General.EX_NCDEX_VALUE)
            ElseIf Value = General.EX_NMCE_VALUE Then
                mstrExchange = gobjUtilityEMS.GetExchangeString(General.EX_NMCE_VALUE)
            ElseIf Value.Trim() = General.EX_MCX_VALUE Then
                mstrExchange = gobjUtilityEMS.GetExchangeString(General.EX_MCX_VALUE)
            ElseIf Value.Trim() = General.EX_GBOT_VALUE Then
                mstrExchange = gobjUtilityEMS.GetExchangeString(General.EX_GBOT_VALUE)
            ElseIf Value.Trim() = gobjUtilityEMS.GetExchangeId(General.EX_USE) Then
                mstrExchange = General.EX_USE
            Else
                mstrExchange = Value
            End If

        End Set
    End Property

    Public Property Exchange() As String
        Get
            Return mstrExchange
        End Get
        Set(ByVal Value As String)

            ' This is the same mapping as Destination, but it is safe with Nothing and trims
            ' before every comparison and in the fallback.
            If Value Is Nothing Then
                Value = ""
            End If

            If Value.Trim() = General.EX_BSE_VALUE Then
                mstrExchange = gobjUtilityEMS.GetExchangeString(General.EX_BSE_VALUE)
            ElseIf Value.Trim() = General.EX_NSE_VALUE Then
                mstrExchange = gobjUtilityEMS.GetExchangeString(General.EX_NSE_VALUE)
            ElseIf Value.Trim() = General.EX_NCDEX_VALUE Then
                mstrExchange = gobjUtilityEMS.GetExchangeString(General.EX_NCDEX_VALUE)
            ElseIf Value.Trim() = General.EX_NMCE_VALUE Then
                mstrExchange = gobjUtilityEMS.GetExchangeString(General.EX_NMCE_VALUE)
            ElseIf Value.Trim() = General.EX_MCX_VALUE Then
                mstrExchange = gobjUtilityEMS.GetExchangeString(General.EX_MCX_VALUE)
            ElseIf Value.Trim() = General.EX_GBOT_VALUE Then
                mstrExchange = gobjUtilityEMS.GetExchangeString(General.EX_GBOT_VALUE)
            ElseIf Value.Trim() = gobjUtilityEMS.GetExchangeId(General.EX_USE) Then
                mstrExchange = General.EX_USE
            Else
                mstrExchange = Value.Trim
            End If

        End Set
    End Property

    Public Property Market() As String
        Get
            Return mstrMarket
        End Get
        Set(ByVal Value As String)

            If Value Is Nothing Then
                Value = ""
            End If

            ' Recognised market codes become display strings through GetMarketString; any other
            ' text, such as a value already in display form, is kept trimmed.
            If Value.Trim() = General.MKT_EQUITY_VALUE Then
                mstrMarket = gobjUtilityEMS.GetMarketString(General.MKT_EQUITY_VALUE)
            ElseIf Value.Trim() = General.MKT_DERIVATIVE_VALUE Then
                mstrMarket = gobjUtilityEMS.GetMarketString(General.MKT_DERIVATIVE_VALUE)
            ElseIf Value.Trim() = General.MKT_CURRENCY_VALUE Then
                mstrMarket = gobjUtilityEMS.GetMarketString(General.MKT_CURRENCY_VALUE)
            ElseIf Value.Trim() = General.MKT_COMMODITIES_VALUE Then
                mstrMarket = gobjUtilityEMS.GetMarketString(General.MKT_COMMODITIES_VALUE)
            Else

                mstrMarket = Value.Trim

            End If

        End Set
    End Property

    Public Property Volume() As String
        Get
            Return mstrVolume
        End Get
        Set(ByVal Value As String)

            If Value Is Nothing Then
                Value = ""
            End If

            mstrVolume = Value.Trim

        End Set
    End Property

    Public Property VolumeRemaining() As String
        Get
            Return mstrVolumeRemaining
        End Get
        Set(ByVal Value As String)

            If Value Is Nothing Then
                Value = ""
            End If

            mstrVolumeRemaining = Value.Trim

        End Set
    End Property

    Public Property DisclosedVolume() As String
        Get
            Return mstrDisclosedVolume
        End Get
        Set(ByVal Value As String)

            If Value Is Nothing Then
                Value = ""
            End If

            mstrDisclosedVolume = Value.Trim

        End Set
    End Property

    Public Property Price() As String
        Get
            Return mstrPrice

        End Get
        Set(ByVal Value As String)

            If Value Is Nothing Then
                Value = ""
            End If

            ' A lone "/" is stored as the price "0.00"; every other value is only trimmed, with no
            ' numeric check.
            If Value.Trim() = "/" Then
                Value = "0.00"
            End If
            mstrPrice = Value.Trim

        End Set
    End Property

    Public Property TriggerPrice() As String
        Get
            Return mstrTriggerPrice
        End Get
        Set(ByVal Value As String)

            If Value Is Nothing Then
                Value = ""
            End If

            mstrTriggerPrice = Value.Trim

        End Set
    End Property

    Public Property BackOfficeId() As String
        Get
            Return mstrBackOfficeId
        End Get
        Set(ByVal Value As String)

            If Value Is Nothing Then
                Value = ""
            End If

            mstrBackOfficeId = Value.Trim

        End Set
    End Property

    Public Property OrderRetentionStatus() As String
        Get
            Return mstrOrderRetentionStatus
        End Get
        Set(ByVal Value As String)

            If Value Is Nothing Then
                Value = ""
            End If

            ' These codes are compared without trimming, so only an exact match is translated;
            ' anything else, including a padded code, is stored trimmed.
            If Value = General.EOSESS_VALUE Then
                mstrOrderRetentionStatus = General.EOSESS
            ElseIf Value = General.EOTODY_VALUE Then
                mstrOrderRetentionStatus = General.EOTODY
            ElseIf Value = General.EOSTLM_VALUE Then
                mstrOrderRetentionStatus = General.EOSTLM
            Else
                mstrOrderRetentionStatus = Value.Trim
            End If

        End Set
    End Property

    Public Property OrderId() As String
        Get
            Return mstrOrderId
        End Get
        Set(ByVal Value As String)

            If Value Is Nothing Then
                Value = ""
            End If

            mstrOrderId = Value.Trim

        End Set
    End Property

    Public Property OrderNumber() As String
        Get
            Return mstrOrderNumber
        End Get
        Set(ByVal Value As String)

            If Value Is Nothing Then
                Value = ""
            End If

            mstrOrderNumber = Value.Trim

        End Set
    End Property

    Public Property RowState() As String
        Get
            Return mstrRowState
        End Get
        Set(ByVal Value As String)

            If Value Is Nothing Then
                Value = ""
            End If

            mstrRowState = Value.Trim

        End Set
    End Property

    Public Property TransactionCode() As String
        Get
            Return mstrTransactionCode
        End Get
        Set(ByVal Value As String)

            If Value Is Nothing Then
                Value = ""
            End If

            mstrTransactionCode = Value.Trim

        End Set
    End Property

    Public Property Source() As String
        Get
            Return mstrSource
        End Get
        Set(ByVal Value As String)

            If Value Is Nothing Then
                Value = ""
            End If

            mstrSource = Value.Trim

        End Set
    End Property

    Public Property ImmediateOrCancel() As Boolean
        Get
            Return mblnImmediateOrCancel
        End Get
        Set(ByVal Value As Boolean)

            mblnImmediateOrCancel = Value

        End Set
    End Property

    Public Property UserId() As String
        Get
            Return mstrUserId
        End Get
        Set(ByVal Value As String)

            If Value Is Nothing Then
                Value = ""
            End If

            mstrUserId = Value.Trim()

        End Set
    End Property

    Public Property LoginId() As String
        Get
            Return mstrLoginId
        End Get
        Set(ByVal Value As String)

            If Value Is Nothing Then
                Value = ""
            End If

            mstrLoginId = Value.Trim()

        End Set
    End Property

    Public Property OrderType() As String
        Get
            Return mstrOrderType
        End Get
        Set(ByVal Value As String)

            If Value Is Nothing Then
                Value = ""
            End If

            mstrOrderType = Value.Trim()

        End Set
    End Property

    Public Property BookType() As String
        Get
            Return mstrBookType
        End Get
        Set(ByVal Value As String)

            ' There is no Nothing guard and no trimming here; a value that is neither the RL nor
            ' the SL code is stored exactly as given.
            If Value = General.ORDER_TYPE_RL_VALUE Then
                mstrBookType = General.ORDER_TYPE_RL
            ElseIf Value = General.ORDER_TYPE_SL_VALUE Then
                mstrBookType = General.ORDER_TYPE_SL
            Else
                mstrBookType = Value
            End If

        End Set
    End Property

    Public Property Key() As String
        Get

            ' The key is recomputed on every read, for example token 1234 gives "1234^" followed
            ' by the exchange id and the market id. Because the getter overwrites the field, a
            ' value assigned through the setter is never returned.
            If (Me.mlngToken > 0) Then
                mstrKey = Me.mlngToken & "^" & gobjUtilityEMS.GetExchangeId(mstrExchange) & "^" & gobjUtilityEMS.GetMarketId(mstrMarket)
            Else
                mstrKey = ""
            End If
            Return mstrKey

        End Get
        Set(ByVal Value As String)
            mstrKey = Value
        End Set
    End Property

    Public Property MWLegID() As String
        Get
            Return mstrMWLegID
        End Get
        Set(ByVal Value As String)
            mstrMWLegID = Value
        End Set
    End Property

    ''' <summary>
    ''' The result depends only on gstrTransactionPwd: if it is already non-empty the method returns
    ''' True without a prompt. Otherwise frmLockTerminal is shown modally in password-validation
    ''' mode, and True is returned only if the global is non-empty once the dialog closes.
    ''' </summary>
    Public Function ValidateTransactionPwd() As Boolean
        Dim blnIsPwdValidated As Boolean = False
        ' In VB a Nothing string equals "", so an unset password also opens the dialog.
        If gstrTransactionPwd = "" Then
            Dim objfrm As New frmLockTerminal

            objfrm.TransactionPwdValidation = True
            objfrm.ShowDialog()
            objfrm.Dispose()
            If Not objfrm Is Nothing Then objfrm = Nothing
        End If
        If (Not gstrTransactionPwd Is Nothing) AndAlso (gstrTransactionPwd <> "") Then
            blnIsPwdValidated = True
        End If
        Return blnIsPwdValidated
    End Function

End Class

''' <summary>
''' This is a non-generic list of OrderInfo; Item casts each entry back with DirectCast.
''' </summary>
Public Class OrderInfoCollection
    Inherits CollectionBase

    ''' <summary>
    ''' Add does no null check, so Nothing can be stored and is later returned by Item as Nothing.
    ''' </summary>
    Public Sub Add(ByRef pobjOrderInfo As OrderInfo)

        List.Add(pobjOrderInfo)

    End Sub

    Public Sub Remove(ByVal pintIndex As Integer)

        ' Valid indexes run from 0 to Count - 1, so on an empty collection every index throws a
        ' plain Exception.
        If pintIndex < 0 OrElse pintIndex > Count - 1 Then
            Throw New Exception("Index not Valid")
        Else
            List.RemoveAt(pintIndex)
        End If

    End Sub

    Default Public ReadOnly Property Item(ByVal pintIndex As Integer) As OrderInfo
        Get

            If pintIndex < 0 OrElse pintIndex > Count - 1 Then
                Throw New Exception("Index not Valid")
            Else
                Item = DirectCast(List.Item(pintIndex), OrderInfo)
            End If

        End Get
    End Property

End Class
End Namespace
